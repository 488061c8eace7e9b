' Loads and saves a room reason record that consists only of its ReasonName key. Create looks the
' name up through the retrieve procedure and returns an Unchanged, existing object when a row
' comes back, or an Added object holding the given name otherwise. Save sends the name with the
' current entity state and then marks the object Unchanged and existing. Failures in either method
' are passed to ErrorHandler instead of being rethrown.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class RoomReason
    Inherits GMBObase

#Region " Column Names "
    Private Const CN_ReasonName As String = "ReasonName"
#End Region

#Region " Fields "
    Private _ReasonName As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Private, so instances come only from Create.
    ''' </summary>
    Private Sub New()

    End Sub

#End Region

#Region " Properties "
    Public Property ReasonName() As String
        Get
            Return Me._ReasonName
        End Get
        Set(ByVal Value As String)
            If Me._ReasonName <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._ReasonName = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return Me._Exist
        End Get
        Private Set(ByVal Value As Boolean)
            Me._Exist = Value
        End Set
    End Property

#End Region

#Region " Methods "
    Public Shared Function Create(ByVal ReasonName As String) As RoomReason
        Dim dt As DataTable = Nothing
        Try
            Dim sSQL As String = My.Resources.SP_RoomReasonRetrieveByID
            Dim ptrs(0) As SqlParameter
            ptrs(0) = DAC.Parameter(CN_ReasonName, ReasonName)
            ' If this throws, dt stays Nothing and the Added branch below runs.
            dt = DAC.ExecuteDataTable(sSQL, ptrs)
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, rtex, "RoomReason_Create error: " & My.Resources.SP_RoomReasonRetrieveByID)
        End Try
        Dim objRoomReason As New RoomReason()
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            ' This setter reports Modified when the name differs from the empty default, which the
            ' Unchanged call on the next line replaces.
            objRoomReason.ReasonName = dr(CN_ReasonName).ToString
            objRoomReason.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            objRoomReason.Exist = True
        Else
            ' The argument must not be Nothing here, since ToString on it would throw. Added is
            ' reported after this assignment so that it wins.
            objRoomReason.ReasonName = ReasonName.ToString
            objRoomReason.Exist = False
            objRoomReason.DataStateChanged(EntityStateEnum.Added)
        End If
        Return objRoomReason
    End Function
    Public Function Save() As Boolean
        Dim rt As Boolean = False
        Try
            Dim sSQL As String = My.Resources.SP_RoomReasonSave
            ' Two slots: the name at index 0 and the entity state name at index 1.
            Dim ptrs(1) As SqlParameter

            ptrs(0) = DAC.Parameter(CN_ReasonName, Me.ReasonName)
            ptrs(1) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)

            ' The result table is not read; no value is taken back into the object.
            Dim dt As DataTable = DAC.ExecuteDataTable(sSQL, ptrs)

            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rt = True
        Catch sqlEx As SqlException
            Dim rtsqlex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlEx)
            ErrorHandler.ProcessException(My.Application, rtsqlex, "RoomReason_Save error: " & My.Resources.SP_RoomReasonSave)
            rt = False
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, rtex, "RoomReason_Create error: " & My.Resources.SP_RoomReasonSave)
            rt = False
        End Try
        Return rt
    End Function

#End Region
End Class
