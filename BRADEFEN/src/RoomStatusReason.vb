' Wraps one room status reason row: Create runs the retrieve procedure with a four-part key and
' returns either a loaded object or a new one carrying only that key, and Save sends every field
' plus the current row-state name to the save procedure. Each property setter reports Modified
' only when the value actually changes, so Create and Save call DataStateChanged last to leave the
' state they intend. Exist has a private setter and changes only inside Create and Save, telling
' callers whether the row was found or has since been saved.
Option Strict On
Imports GMIIdac
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class RoomStatusReason
    Inherits GMBObase

    Private Const CN_ReasonName As String = "ReasonName"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_StatusID As String = "StatusID"
    Private Const CN_StatusName As String = "StatusName"
    Private Const CN_AllotID As String = "AllotID"
    Private Const CN_AllotUnqID As String = "AllotUnqID"
    Private Const CN_EndDate As String = "EndDate"
    Private Const CN_NoOfDays As String = "NoOfDays"
    Private Const CN_StartDate As String = "StartDate"

    Private _ReasonName As String = String.Empty
    Private _RoomName As String = String.Empty
    Private _StatusID As Integer = 0
    Private _StatusName As String = String.Empty
    ''' <summary>
    ''' Unset numbers hold 0, unset strings are empty and unset dates hold DefaultDate; a Create
    ''' that finds no row copies only the four key values, so AllotID through StartDate keep these
    ''' defaults.
    ''' </summary>
    Private _AllotID As String = String.Empty
    Private _AllotUnqID As Integer = 0
    Private _EndDate As Date = DefaultDate
    Private _NoOfDays As Int16 = 0
    Private _StartDate As Date = DefaultDate
    Private _Exist As Boolean = False

    Public Property ReasonName() As String
        Get
            Return _ReasonName
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing as an empty string, so assigning Nothing to an
            ' empty field neither marks Modified nor stores Nothing; every setter below follows
            ' the same pattern.
            If (_ReasonName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _ReasonName = value
            End If
        End Set
    End Property

    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            If (_RoomName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = value
            End If
        End Set
    End Property

    Public Property StatusID() As Integer
        Get
            Return _StatusID
        End Get
        Set(ByVal value As Integer)
            If (_StatusID <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _StatusID = value
            End If
        End Set
    End Property

    Public Property StatusName() As String
        Get
            Return _StatusName
        End Get
        Set(ByVal value As String)
            If (_StatusName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _StatusName = value
            End If
        End Set
    End Property

    Public Property AllotID() As String
        Get
            Return _AllotID
        End Get
        Set(ByVal value As String)
            If (_AllotID <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _AllotID = value
            End If
        End Set
    End Property

    Public Property AllotUnqID() As Integer
        Get
            Return _AllotUnqID
        End Get
        Set(ByVal value As Integer)
            If (_AllotUnqID <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _AllotUnqID = value
            End If
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return _EndDate
        End Get
        Set(ByVal value As Date)
            If (_EndDate <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _EndDate = value
            End If
        End Set
    End Property

    Public Property NoOfDays() As Int16
        Get
            Return _NoOfDays
        End Get
        Set(ByVal value As Int16)
            If (_NoOfDays <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _NoOfDays = value
            End If
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            If (_StartDate <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _StartDate = value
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
    ''' Private, so instances only come from Create, which sets Exist and the entity state together.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function Create(ByVal ReasonName As String, ByVal RoomName As String, ByVal StatusID As Integer, ByVal StatusName As String) As RoomStatusReason
        Dim dTbl As DataTable = Nothing
        Dim sp As String
        ' args(3) declares four slots, indexes 0 to 3, one per key value.
        Dim args(3) As SqlClient.SqlParameter
        Dim o As New RoomStatusReason

        Try
            sp = My.Resources.SP_RoomStatusReasonRetrieveByID

            args(0) = DAC.Parameter(CN_ReasonName, ReasonName)
            args(1) = DAC.Parameter(CN_RoomName, RoomName)
            args(2) = DAC.Parameter(CN_StatusID, StatusID)
            args(3) = DAC.Parameter(CN_StatusName, StatusName)

            ' If this call fails, ErrorHandler receives the exception and it is then rethrown, so
            ' a failed lookup never returns a new Added record.
            dTbl = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomStatusReason_Create error: " & My.Resources.SP_RoomStatusReasonRetrieveByID)
            Throw
        End Try

        ' Only the first row is used; any further rows the procedure returns are ignored.
        If (Not dTbl Is Nothing) AndAlso (dTbl.Rows.Count > 0) Then
            Dim R As DataRow = dTbl.Rows(0)
            o.ReasonName = R.Item(CN_ReasonName).ToString
            o.RoomName = R.Item(CN_RoomName).ToString
            ' CType on a DBNull column throws InvalidCastException, and this code is outside the
            ' Try, so StatusID, AllotUnqID, EndDate, NoOfDays and StartDate must be non-null in
            ' the returned row; the string columns turn DBNull into an empty string through
            ' ToString instead.
            o.StatusID = CType(R.Item(CN_StatusID), Integer)
            o.StatusName = R.Item(CN_StatusName).ToString
            o.AllotID = R.Item(CN_AllotID).ToString
            o.AllotUnqID = CType(R.Item(CN_AllotUnqID), Integer)
            o.EndDate = CType(R.Item(CN_EndDate), Date)
            ' A NoOfDays value outside -32768 to 32767 makes the Int16 conversion throw
            ' OverflowException.
            o.NoOfDays = CType(R.Item(CN_NoOfDays), Int16)
            o.StartDate = CType(R.Item(CN_StartDate), Date)
            ' Each setter above reported Modified for every value that differed from its default,
            ' so Unchanged has to come after all of them; moving this line up would leave a
            ' freshly loaded record marked Modified.
            o.DataStateChanged(EntityStateEnum.Unchanged)
            R = Nothing
            o.Exist = True
        Else
            ' ToString on a Nothing argument throws NullReferenceException here, so a lookup that
            ' finds no row needs non-Nothing strings.
            o.ReasonName = CType(ReasonName.ToString, String)
            o.RoomName = CType(RoomName.ToString, String)
            o.StatusID = CType(StatusID, Integer)
            o.StatusName = CType(StatusName.ToString, String)
            o.Exist = False
            ' Set after the setters so that their Modified reports are overridden and the last
            ' state recorded for the new object is Added.
            o.DataStateChanged(EntityStateEnum.Added)
        End If

        Return o
    End Function
    Public Function Save() As Boolean
        Dim dTbl As DataTable
        Dim sp As String
        ' Ten slots: the nine columns in args(0) to args(8) and the row-state name in args(9),
        ' where EntityState.ToString gives the enum member's name.
        Dim args(9) As SqlClient.SqlParameter
        Dim rc As Boolean = False

        Try
            sp = My.Resources.SP_RoomStatusReasonSave

            args(0) = DAC.Parameter(CN_ReasonName, ReasonName)
            args(1) = DAC.Parameter(CN_RoomName, RoomName)
            args(2) = DAC.Parameter(CN_StatusID, StatusID)
            args(3) = DAC.Parameter(CN_StatusName, StatusName)
            args(4) = DAC.Parameter(CN_AllotID, AllotID)
            args(5) = DAC.Parameter(CN_AllotUnqID, AllotUnqID)
            args(6) = DAC.Parameter(CN_EndDate, EndDate)
            args(7) = DAC.Parameter(CN_NoOfDays, NoOfDays)
            args(8) = DAC.Parameter(CN_StartDate, StartDate)
            args(9) = DAC.Parameter(CN_RowState, EntityState.ToString)
            ' The returned table is not inspected; success means only that the call did not throw.
            dTbl = DAC.ExecuteDataTable(sp, args)

            ' Reset only after the procedure returns, so the row state sent above is the pre-save
            ' one; a failure jumps to a Catch and leaves both the state and Exist as they were.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rc = True
        Catch ex As SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomStatusReason_Save error: " & My.Resources.SP_RoomStatusReasonSave)
            rc = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RoomStatusReason_Create error: " & My.Resources.SP_RoomStatusReasonSave)
            rc = False
        End Try

        Return rc
    End Function

End Class
