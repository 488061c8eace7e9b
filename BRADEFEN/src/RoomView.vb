' Wraps one room view row whose only column, ViewName, is also its key: Create looks it up and
' returns a loaded object marked Unchanged or, when nothing is found or the lookup fails, a new
' object marked Added holding the given name. Save sends the name and the row-state name to the
' save procedure and reports success as a Boolean.
Option Strict On
Imports GMIIdac
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class RoomView
    Inherits GMBObase

    Private Const CN_ViewName As String = "ViewName"

    Private _ViewName As String = String.Empty
    Private _Exist As Boolean = False

    Public Property ViewName() As String
        Get
            Return _ViewName
        End Get
        Set(ByVal value As String)
            If (_ViewName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _ViewName = value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    Private Sub New()

    End Sub

    Public Shared Function Create(ByVal ViewName As String) As RoomView
        Dim dTbl As DataTable = Nothing
        Dim sp As String
        Dim args(0) As SqlClient.SqlParameter
        Dim o As New RoomView

        Try
            sp = My.Resources.SP_RoomViewRetrieveByID

            args(0) = DAC.Parameter(CN_ViewName, ViewName)

            dTbl = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            ' Reported but not rethrown, so a failed lookup continues with dTbl still Nothing and
            ' returns a new Added object.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomView_Create error: " & My.Resources.SP_RoomViewRetrieveByID)
        End Try

        If (Not dTbl Is Nothing) AndAlso (dTbl.Rows.Count > 0) Then
            Dim R As DataRow = dTbl.Rows(0)
            o.ViewName = R.Item(CN_ViewName).ToString
            ' Must follow the ViewName assignment, whose setter reports Modified when the loaded
            ' name differs from the empty default.
            o.DataStateChanged(EntityStateEnum.Unchanged)
            R = Nothing
            o.Exist = True
        Else
            ' A Nothing ViewName throws NullReferenceException at ToString here.
            o.ViewName = CType(ViewName.ToString, String)
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If

        Return o
    End Function
    Public Function Save() As Boolean
        Dim dTbl As DataTable
        Dim sp As String
        ' Two slots: the name and the row-state name.
        Dim args(1) As SqlClient.SqlParameter
        Dim rc As Boolean = False

        Try
            sp = My.Resources.SP_RoomViewSave

            args(0) = DAC.Parameter(CN_ViewName, ViewName)
            args(1) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dTbl = DAC.ExecuteDataTable(sp, args)

            ' Reached only when the call did not throw; afterwards Exist is True even for a record
            ' that started as Added.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rc = True
        Catch ex As SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomView_Save error: " & My.Resources.SP_RoomViewSave)
            rc = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomView_Create error: " & My.Resources.SP_RoomViewSave)
            rc = False
        End Try

        Return rc
    End Function

End Class
