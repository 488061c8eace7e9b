' Loads and saves Holidays and Housekeeping records through stored procedures whose names come
' from the application resources. Each class hides its constructor, so callers get an instance
' from Create. Create looks up one row by key and either copies it into the object, marked
' Unchanged with Exist True, or returns an object holding only the key, marked Added with Exist
' False. Save sends every field and the current entity state name to the save procedure, then
' resets the state to Unchanged and sets Exist True. Failures are passed to ProcessException
' rather than rethrown.
Option Strict On
Option Explicit On

Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports RalveRel.ValidateFmt

Partial Public Class Holidays

#Region " Constants "

#End Region

#Region " Methods "

    Private Sub New()
        ' To prevent direct instantiation of this class
        ' Instead use the Create method
    End Sub

    Public Shared Function Create(ByVal UnqId As Integer) As Holidays
        Dim dt As DataTable = Nothing
        Try
            ' If the lookup throws and ProcessException returns, dt stays Nothing. The code below
            ' then takes the Added branch, so the caller gets a new-looking object instead of an
            ' error.
            dt = ExecuteDataTable(My.Resources.SP_HolidaysRetrieveByID, Parameter(CN_UnqId, UnqId))
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Holidays_Create error: " + My.Resources.SP_HolidaysRetrieveByID)
        End Try

        Dim aHolidays As New Holidays
        ' Only the first row is read; any further rows returned for the same key are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                aHolidays.UnqId = CType(.Item(CN_UnqId), Integer)
                aHolidays.Active = .Item(CN_Active).ToString
                aHolidays.Country = CType(.Item(CN_Country), Integer)
                aHolidays.HolDate = CType(.Item(CN_HolDate), Date)
                aHolidays.HolDesc = .Item(CN_HolDesc).ToString
                aHolidays.UpdDate = CType(.Item(CN_UpdDate), Date)
                aHolidays.UserName = .Item(CN_UserName).ToString

                ' This is called after the fields are copied, so the object ends in the Unchanged
                ' state whatever the assignments above did to it.
                aHolidays.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With
            aHolidays.Exist = True
        Else
            ' With no row found, the object keeps the requested key and is marked Added, so a
            ' following Save sends Added as its row state.
            aHolidays.UnqId = UnqId
            aHolidays.Exist = False
            aHolidays.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return aHolidays
    End Function

    Public Function Save() As Boolean
        Dim dt As DataTable

        ' Starting from False means the SqlException handler, which sets no result, still returns
        ' False.
        Save = False

        Try
            dt = ExecuteDataTable(My.Resources.SP_HolidaysSave, _
                Parameter(CN_UnqId, UnqId), _
                Parameter(CN_Active, Active), _
                Parameter(CN_Country, Country), _
                Parameter(CN_HolDate, HolDate), _
                Parameter(CN_HolDesc, HolDesc), _
                Parameter(CN_UpdDate, UpdDate), _
                Parameter(CN_UserName, UserName), _
                Parameter(CN_RowState, EntityState.ToString))
            ' For a new row, the key is taken from the first row the save procedure returns, so
            ' after Save the object holds the stored key. This must run before the state is reset
            ' to Unchanged below, which would hide the Added case.
            If EntityState = GMBObase.EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0).Item(CN_UnqId), Integer)
            End If
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Exist = True
            Return True
        Catch ex As SqlClient.SqlException
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Holidays_Create error: " + My.Resources.SP_HolidaysSave)
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Holidays_Create error: " + My.Resources.SP_HolidaysSave)
            ' This returns False for other exceptions too, matching the SqlException path.
            Save = False
        End Try
    End Function

#End Region

End Class

Partial Public Class Housekeeping

#Region " Constants "

#End Region

#Region " Methods "

    Private Sub New()
        ' To prevent direct instantiation of this class
        ' Instead use the Create method
    End Sub

    ''' <summary>
    ''' Follows the same pattern as Holidays.Create, but is keyed by room name instead of a numeric
    ''' id.
    ''' </summary>
    Public Shared Function Create(ByVal RoomName As String) As Housekeeping
        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(My.Resources.SP_HousekeepingRetrieveByID, Parameter(CN_RoomName, RoomName))
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Housekeeping_Create error: " + My.Resources.SP_HousekeepingRetrieveByID)
        End Try

        Dim aHousekeeping As New Housekeeping
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                aHousekeeping.RoomName = .Item(CN_RoomName).ToString
                aHousekeeping.LastCleaned = CType(.Item(CN_LastCleaned), Date)
                aHousekeeping.LastOccupied = CType(.Item(CN_LastOccupied), Date)
                aHousekeeping.NonGuestYN = .Item(CN_NonGuestYN).ToString
                aHousekeeping.RoomNo = CType(.Item(CN_RoomNo), Integer)
                aHousekeeping.Status = .Item(CN_Status).ToString
                aHousekeeping.UserName = .Item(CN_UserName).ToString

                aHousekeeping.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With
            aHousekeeping.Exist = True
        Else
            aHousekeeping.RoomName = RoomName.ToString
            aHousekeeping.Exist = False
            aHousekeeping.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return aHousekeeping
    End Function

    Public Function Save() As Boolean
        Dim dt As DataTable

        Save = False

        Try
            dt = ExecuteDataTable(My.Resources.SP_HousekeepingSave, _
                Parameter(CN_RoomName, RoomName), _
                Parameter(CN_LastCleaned, LastCleaned), _
                Parameter(CN_LastOccupied, LastOccupied), _
                Parameter(CN_NonGuestYN, NonGuestYN), _
                Parameter(CN_RoomNo, RoomNo), _
                Parameter(CN_Status, Status), _
                Parameter(CN_UserName, UserName), _
                Parameter(CN_RowState, EntityState.ToString))
            ' Unlike Holidays.Save, no key is read back: the caller's room name is the key sent to
            ' the procedure, and the returned table is not used.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Exist = True
            Return True
        Catch ex As SqlClient.SqlException
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Housekeeping_Create error: " + My.Resources.SP_HousekeepingSave)
        Catch ex As Exception
            Dim e As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, e, "Housekeeping_Create error: " + My.Resources.SP_HousekeepingSave)
            Save = False
        End Try
    End Function

#End Region

End Class
