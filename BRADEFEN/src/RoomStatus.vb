' Loads and saves a room status record identified by the combination of room name, status ID and
' status name, along with an allotment ID and a start and end date. Create runs the retrieve
' procedure with all three key values. It fills every field from the first row and marks the
' object Unchanged and existing, or it returns an Added object carrying only the three keys.
' Setters report Modified only on a real change. Save sends all six columns plus the entity state
' name and then marks the object Unchanged and existing.
Imports System.Data.SqlClient
Imports GMIIdac

Public Class RoomStatus
    Inherits GMBObase

#Region " Column Names "
    ''' <summary>
    ''' These names serve both as DataRow column names in Create and as parameter names in Save.
    ''' </summary>
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_StatusID As String = "StatusID"
    Private Const CN_StatusName As String = "StatusName"
    Private Const CN_AllotUnqID As String = "AllotUnqID"
    Private Const CN_EndDate As String = "EndDate"
    Private Const CN_StartDate As String = "StartDate"
#End Region

#Region " Fields "
    Private _RoomName As String = String.Empty
    Private _StatusID As Integer = 0
    Private _StatusName As String = String.Empty
    Private _AllotUnqID As Integer = 0
    ''' <summary>
    ''' Both dates start at DefaultDate and stay there for a record that is not found, until a
    ''' caller sets them.
    ''' </summary>
    Private _EndDate As DateTime = DefaultDate
    Private _StartDate As DateTime = DefaultDate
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
    Public Property RoomName() As String
        Get
            Return Me._RoomName
        End Get
        Set(ByVal Value As String)
            If Me._RoomName <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._RoomName = Value
            End If
        End Set
    End Property
    Public Property StatusID() As Integer
        Get
            Return Me._StatusID
        End Get
        Set(ByVal Value As Integer)
            If Me._StatusID <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._StatusID = Value
            End If
        End Set
    End Property
    Public Property StatusName() As String
        Get
            Return Me._StatusName
        End Get
        Set(ByVal Value As String)
            If Me._StatusName <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._StatusName = Value
            End If
        End Set
    End Property
    Public Property AllotUnqID() As Integer
        Get
            Return Me._AllotUnqID
        End Get
        Set(ByVal Value As Integer)
            If Me._AllotUnqID <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._AllotUnqID = Value
            End If
        End Set
    End Property
    Public Property EndDate() As DateTime
        Get
            Return Me._EndDate
        End Get
        Set(ByVal Value As DateTime)
            If Me._EndDate <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._EndDate = Value
            End If
        End Set
    End Property
    Public Property StartDate() As DateTime
        Get
            Return Me._StartDate
        End Get
        Set(ByVal Value As DateTime)
            If Me._StartDate <> Value Then
                Me.DataStateChanged(EntityStateEnum.Modified)
                Me._StartDate = Value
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
    Public Shared Function Create(ByVal RoomName As String, ByVal StatusID As Integer, _
    ByVal StatusName As String) As RoomStatus
        Dim dt As DataTable = Nothing
        Try
            Dim sSQL As String = My.Resources.SP_RoomStatusRetrieveByID
            ' Upper bound 2 gives three parameters, one for each key value. A row is only looked
            ' up by the full combination.
            Dim ptrs(2) As SqlParameter
            ptrs(0) = DAC.Parameter(CN_RoomName, RoomName)
            ptrs(1) = DAC.Parameter(CN_StatusID, StatusID)
            ptrs(2) = DAC.Parameter(CN_StatusName, StatusName)
            dt = DAC.ExecuteDataTable(sSQL, ptrs)
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ' This handler does not rethrow. If it returns, dt remains Nothing and Create returns
            ' an Added object built from the arguments.
            ErrorHandler.ProcessException(My.Application, rtex, "RoomStatus_Create error: " & My.Resources.SP_RoomStatusRetrieveByID)
        End Try
        Dim objRoomStatus As New RoomStatus()
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            objRoomStatus.RoomName = dr(CN_RoomName).ToString
            ' CInt and CDate run outside the Try. A DBNull or unconvertible value in any of these
            ' four columns raises an exception to the caller.
            objRoomStatus.StatusID = CInt(dr(CN_StatusID))
            objRoomStatus.StatusName = dr(CN_StatusName).ToString
            objRoomStatus.AllotUnqID = CInt(dr(CN_AllotUnqID))
            objRoomStatus.EndDate = CDate(dr(CN_EndDate))
            objRoomStatus.StartDate = CDate(dr(CN_StartDate))
            ' This comes after the assignments so it replaces the Modified each setter reported
            ' for values differing from the defaults.
            objRoomStatus.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            objRoomStatus.Exist = True
        Else
            ' Only the three key values are copied, so AllotUnqID stays 0 and both dates stay
            ' DefaultDate. RoomName and StatusName must not be Nothing, because ToString on them
            ' would throw.
            objRoomStatus.RoomName = RoomName.ToString
            objRoomStatus.StatusID = StatusID
            objRoomStatus.StatusName = StatusName.ToString
            objRoomStatus.Exist = False
            ' Reported last, so it replaces any Modified raised by the key assignments above.
            objRoomStatus.DataStateChanged(EntityStateEnum.Added)
        End If
        Return objRoomStatus
    End Function
    Public Function Save() As Boolean
        Dim rt As Boolean = False
        Try
            Dim sSQL As String = My.Resources.SP_RoomStatusSave
            ' Upper bound 6 gives seven slots. Indices 0 to 5 hold the columns and index 6 holds
            ' the entity state name.
            Dim ptrs(6) As SqlParameter

            ptrs(0) = DAC.Parameter(CN_RoomName, Me.RoomName)
            ptrs(1) = DAC.Parameter(CN_StatusID, Me.StatusID)
            ptrs(2) = DAC.Parameter(CN_StatusName, Me.StatusName)
            ptrs(3) = DAC.Parameter(CN_AllotUnqID, Me.AllotUnqID)
            ptrs(4) = DAC.Parameter(CN_EndDate, Me.EndDate)
            ptrs(5) = DAC.Parameter(CN_StartDate, Me.StartDate)
            ptrs(6) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)

            ' The result is not read. AllotUnqID is sent as currently held and is never refreshed
            ' from the database here.
            Dim dt As DataTable = DAC.ExecuteDataTable(sSQL, ptrs)

            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rt = True
        Catch sqlEx As SqlException
            Dim rtsqlex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlEx)
            ErrorHandler.ProcessException(My.Application, rtsqlex, "RoomStatus_Save error: " & My.Resources.SP_RoomStatusSave)
            rt = False
        Catch ex As Exception
            Dim rtex As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, rtex, "RoomStatus_Create error: " & My.Resources.SP_RoomStatusSave)
            rt = False
        End Try
        Return rt
    End Function

#End Region
End Class
