' Wraps one room type row keyed by TypeName, loading it through the retrieve procedure and writing
' it back, with the current row-state name, through the save procedure. Create returns a loaded
' object marked Unchanged when a row is found, or a new one marked Added that carries only the
' type name. A retrieval error is reported and swallowed, so the caller then gets that same new
' Added object. bConfYN is a Boolean view over the ConfYN text and writes through the ConfYN
' setter, sharing its change tracking.
Option Strict On
Imports GMIIdac
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class RoomType
    Inherits GMBObase

    Private Const CN_TypeName As String = "TypeName"
    Private Const CN_ConfYN As String = "ConfYN"
    Private Const CN_RoomShortType As String = "RoomShortType"
    Private Const CN_WebRoomType As String = "WebRoomType"

    Private _TypeName As String = String.Empty
    Private _ConfYN As String = String.Empty
    Private _RoomShortType As String = String.Empty
    Private _WebRoomType As String = String.Empty
    Private _Exist As Boolean = False

    Public Property TypeName() As String
        Get
            Return _TypeName
        End Get
        Set(ByVal value As String)
            If (_TypeName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _TypeName = value
            End If
        End Set
    End Property

    Public Property ConfYN() As String
        Get
            Return _ConfYN
        End Get
        Set(ByVal value As String)
            If (_ConfYN <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _ConfYN = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only an exact "Y" reads as True; "y", "N", an empty string or any other text reads as False.
    ''' The setter writes "Y" or "N", so on a new record whose ConfYN is empty, assigning False
    ''' still stores "N" and marks the record Modified.
    ''' </summary>
    Public Property bConfYN() As Boolean
        Get
            Dim bYN As Boolean = False
            If (_ConfYN = "Y") Then
                bYN = True
            End If
            Return bYN
        End Get
        Set(ByVal value As Boolean)
            Dim sYN As String = "N"
            If value Then
                sYN = "Y"
            End If
            ConfYN = sYN
        End Set
    End Property

    Public Property RoomShortType() As String
        Get
            Return _RoomShortType
        End Get
        Set(ByVal value As String)
            If (_RoomShortType <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomShortType = value
            End If
        End Set
    End Property

    Public Property WebRoomType() As String
        Get
            Return _WebRoomType
        End Get
        Set(ByVal value As String)
            If (_WebRoomType <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _WebRoomType = value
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

    ''' <summary>
    ''' Private, so every instance comes from one of the Create overloads.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As RoomType
        ' A DBNull TypeName column becomes an empty string and is looked up as such; the load
        ' itself is a separate database call through the other overload.
        Return Create(dr(CN_TypeName).ToString)
    End Function
    Public Shared Function Create(ByVal TypeName As String) As RoomType
        Dim dTbl As DataTable = Nothing
        Dim sp As String
        Dim args(0) As SqlClient.SqlParameter
        Dim o As New RoomType

        Try
            sp = My.Resources.SP_RoomTypeRetrieveByID

            args(0) = DAC.Parameter(CN_TypeName, TypeName)
            dTbl = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            ' The exception is reported but not rethrown, so dTbl stays Nothing and the method
            ' falls through to the not-found branch.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomType_Create error: " & My.Resources.SP_RoomTypeRetrieveByID)
        End Try

        ' Only the first row is read; all four columns are text, so DBNull values arrive as empty
        ' strings instead of throwing.
        If (Not dTbl Is Nothing) AndAlso (dTbl.Rows.Count > 0) Then
            Dim R As DataRow = dTbl.Rows(0)
            o.TypeName = R.Item(CN_TypeName).ToString
            o.ConfYN = R.Item(CN_ConfYN).ToString
            o.RoomShortType = R.Item(CN_RoomShortType).ToString
            o.WebRoomType = R.Item(CN_WebRoomType).ToString
            ' Unchanged comes after the setters, which each reported Modified for any value that
            ' differed from the empty defaults.
            o.DataStateChanged(EntityStateEnum.Unchanged)
            R = Nothing
            o.Exist = True
        Else
            ' A Nothing TypeName throws NullReferenceException at ToString in this branch.
            o.TypeName = CType(TypeName.ToString, String)
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If

        Return o
    End Function
    Public Function Save() As Boolean
        Dim dTbl As DataTable
        Dim sp As String
        ' Five slots, indexes 0 to 4: the four columns and the row-state name.
        Dim args(4) As SqlClient.SqlParameter
        Dim rc As Boolean = False

        Try
            sp = My.Resources.SP_RoomTypeSave

            args(0) = DAC.Parameter(CN_TypeName, TypeName)
            args(1) = DAC.Parameter(CN_ConfYN, ConfYN)
            args(2) = DAC.Parameter(CN_RoomShortType, RoomShortType)
            args(3) = DAC.Parameter(CN_WebRoomType, WebRoomType)
            args(4) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dTbl = DAC.ExecuteDataTable(sp, args)

            ' Reached only if the procedure call did not throw; the row state was already read
            ' into args(4) before this reset.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rc = True
        Catch ex As SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomType_Create error: " & My.Resources.SP_RoomTypeSave)
            rc = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomType_Create error: " & My.Resources.SP_RoomTypeSave)
            rc = False
        End Try

        Return rc
    End Function

End Class
