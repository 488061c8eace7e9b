' Models revenue centres as groups of revenue departments, each department backed by one
' "POSrevenue" options record keyed by centre, sales slot and time slot. RevCentreList builds one
' RevCentre per distinct centre name found in those records, and each RevCentre builds a fixed
' grid of twelve departments, four sales slots by three time slots, so slots with no stored record
' are still created in memory with their keys filled. Save and Delete cascade from list to centre
' to department to the options record. Department start and end times live in the time-of-day part
' of two date fields, and the Compare properties split a window that crosses midnight into two
' ranges.
Imports System.ComponentModel

''' <summary>
''' Names a revenue centre and owns its department grid; it keeps no options record of its own, so
''' saving or deleting it acts only through its departments.
''' </summary>
Public Class RevCentre
    Inherits GMBObase

    Private _RevCentre As String = String.Empty

    Public Property RevCentre() As String
        Get
            Return _RevCentre
        End Get
        Set(ByVal value As String)
            _RevCentre = value
        End Set
    End Property

    Public revDeptList As RevDeptList = Nothing

    Private Sub New()
    End Sub

    Public Shared Function Create(ByVal revCentre As String) As RevCentre
        Dim retValue As New RevCentre()

        ' The grid is built from the argument before the name is stored; changing RevCentre
        ' afterwards only changes the name and does not rekey the departments.
        retValue.revDeptList = RevDeptList.Create(revCentre)
        retValue.RevCentre = revCentre

        Return retValue
    End Function

    Public Function Save() As Boolean
        Dim retvalue As Boolean = False

        Try
            ' Starts True and turns False when any department's Save reports failure, yet keeps
            ' saving the rest; an exception ends the loop and returns False.
            retvalue = True
            For Each apt As RevDept In revDeptList
                If Not apt.Save() Then retvalue = False
            Next
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function

    Public Function Delete() As Boolean
        Dim retvalue As Boolean = False

        Try
            ' Same scheme as Save: one failed department Delete makes the result False while the
            ' others are still attempted.
            retvalue = True
            For Each apt As RevDept In revDeptList
                Dim ret As Boolean = apt.Delete()
                If Not ret Then retvalue = False
            Next
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function

End Class

Public Class RevCentreList
    Inherits BindingList(Of RevCentre)

    Private Sub New()
    End Sub

    Public Shared Function Create() As RevCentreList
        Dim retvalue As RevCentreList = New RevCentreList()

        Dim dt As DataTable = Nothing
        ' Distinct AuxS1 yields one centre per name, and each name then builds its own twelve
        ' departments, so n centres mean 12n MstOptions.Create calls.
        Dim SQL As String = "Select Distinct(AuxS1) from mstoptions where ProcessName='POSrevenue'"
        Try
            ' A failed query is swallowed and leaves dt Nothing, so the list comes back empty
            ' instead of throwing.
            dt = GMIIdac.DAC.ExecuteQuery(GMIIdac.DAC.Dbtype.GM2, SQL)
        Catch ex As Exception
        End Try

        Try
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    retvalue.Add(RevCentre.Create(dr.Item(0).ToString))
                Next
            End If
        Catch ex As Exception
        End Try
        Return retvalue
    End Function
    Public Function Save() As Boolean
        Dim retvalue As Boolean = False
        Try
            For Each apt As RevCentre In Me
                ' Each centre's Save result is ignored here; True only means no exception escaped
                ' the loop.
                apt.Save()
            Next
            retvalue = True
        Catch ex As Exception
            retvalue = False
        End Try
        Return retvalue
    End Function

    Public Function Delete() As Boolean
        Dim retvalue As Boolean = False
        Try
            For Each apt As RevCentre In Me
                ' As with Save, per-centre results are ignored and True only means nothing threw.
                apt.Delete()
            Next
            retvalue = True
        Catch ex As Exception
            retvalue = False
        End Try
        Return retvalue
    End Function
End Class

''' <summary>
''' One department slot of a centre; every property reads or writes straight through to fields of
''' _options, with AuxS1, AuxL1 and AuxL2 holding the key and AuxS2 the name.
''' </summary>
Public Class RevDept
    Inherits GMBObase

    Public _options As MstOptions
    Private Sub New()
    End Sub

    Public Property RevCentre() As String
        Get
            Return _options.AuxS1
        End Get
        Set(ByVal value As String)
            _options.AuxS1 = value
        End Set
    End Property
    Public Property SalesSlot() As Integer
        Get
            Return _options.AuxL1
        End Get
        Set(ByVal value As Integer)
            _options.AuxL1 = value
        End Set
    End Property
    Public Property TimeSlot() As Integer
        Get
            Return _options.AuxL2
        End Get
        Set(ByVal value As Integer)
            _options.AuxL2 = value
        End Set
    End Property
    Public Property DeptName() As String
        Get
            Return _options.AuxS2
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, which calEndTimes treats as an unused slot.
            If value Is Nothing Then
                value = ""
            End If
            _options.AuxS2 = value
        End Set
    End Property
    Public Property StartHH() As Integer
        Get
            Dim tcHH As Integer = _options.AuxD1.Hour
            Return tcHH
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range hours are ignored without error. The date part is fixed and seconds are
            ' set to 1, so only hour and minute carry meaning; setting 14 while the minute is 30
            ' stores 14:30:01.
            If value >= 0 And value <= 23 Then
                Dim tcTime As Date = New DateTime(2099, 12, 31, value, _options.AuxD1.Minute, 1)
                _options.AuxD1 = tcTime
            End If
        End Set
    End Property
    Public Property StartMM() As Integer
        Get
            Dim tcMM As Integer = _options.AuxD1.Minute
            Return tcMM
        End Get
        Set(ByVal value As Integer)
            ' Same scheme as StartHH, keeping the stored hour and ignoring minutes outside 0 to
            ' 59.
            If value >= 0 And value <= 59 Then
                Dim tcTime As Date = New DateTime(2099, 12, 31, _options.AuxD1.Hour, value, 1)
                _options.AuxD1 = tcTime
            End If
        End Set
    End Property
    Public Property EndHH() As Integer
        Get
            Dim tcHH As Integer = _options.AuxD2.Hour
            Return tcHH
        End Get
        Set(ByVal value As Integer)
            ' Same scheme as StartHH, applied to the end time in AuxD2.
            If value >= 0 And value <= 23 Then
                Dim tcTime As Date = New DateTime(2099, 12, 31, value, _options.AuxD2.Minute, 1)
                _options.AuxD2 = tcTime
            End If
        End Set
    End Property
    Public Property EndMM() As Integer
        Get
            Dim tcMM As Integer = _options.AuxD2.Minute
            Return tcMM
        End Get
        Set(ByVal value As Integer)
            If value >= 0 And value <= 59 Then
                Dim tcTime As Date = New DateTime(2099, 12, 31, _options.AuxD2.Hour, value, 1)
                _options.AuxD2 = tcTime
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minutes since midnight of the end time; 22:15 gives 22 * 60 + 15 = 1335.
    ''' </summary>
    Public ReadOnly Property EndMin() As Integer
        Get
            Dim tcMinutes As Integer = _options.AuxD2.Hour
            tcMinutes = tcMinutes * 60
            tcMinutes = tcMinutes + _options.AuxD2.Minute
            Return tcMinutes
        End Get
    End Property

    Public ReadOnly Property StartMin() As Integer
        Get
            Dim tcMinutes As Integer = _options.AuxD1.Hour
            tcMinutes = tcMinutes * 60
            tcMinutes = tcMinutes + _options.AuxD1.Minute
            Return tcMinutes
        End Get
    End Property
    Public ReadOnly Property CompareStartMin1() As Integer
        Get
            Return Me.StartMin
        End Get
    End Property
    ''' <summary>
    ''' A window whose start is later than its end crosses midnight, so its first range runs from
    ''' the start up to 1440, the end of the day; 22:00 to 06:00 gives 1320 to 1440.
    ''' </summary>
    Public ReadOnly Property CompareEndMin1() As Integer
        Get
            Dim e As Integer = Me.EndMin
            If Me.StartMin > Me.EndMin Then
                e = 1440
            End If
            Return e
        End Get
    End Property
    ''' <summary>
    ''' The second range of a midnight-crossing window starts at 0, so 22:00 to 06:00 gives 0 to
    ''' 360; a same-day window yields the same range from both pairs.
    ''' </summary>
    Public ReadOnly Property CompareStartMin2() As Integer
        Get
            Dim s As Integer = Me.StartMin
            If Me.StartMin > Me.EndMin Then
                s = 0
            End If
            Return s
        End Get
    End Property
    Public ReadOnly Property CompareEndMin2() As Integer
        Get
            Dim e As Integer = Me.EndMin
            Return e
        End Get
    End Property
    ''' <summary>
    ''' Equal start and end minutes mean the slot has no time window.
    ''' </summary>
    Public ReadOnly Property isTime() As Boolean
        Get
            Dim retval As Boolean = False
            If EndMin <> StartMin Then retval = True
            Return retval
        End Get
    End Property

    Public Property StartTime() As DateTime
        Get
            Return _options.AuxD1
        End Get
        Set(ByVal value As DateTime)
            _options.AuxD1 = value
        End Set
    End Property
    Public Property EndTime() As DateTime
        Get
            Return _options.AuxD2
        End Get
        Set(ByVal value As DateTime)
            _options.AuxD2 = value
        End Set
    End Property

    Public Shared Function Create(ByVal RevCentre As String, ByVal SalesSlot As Integer, ByVal TimeSlot As Integer) As RevDept
        Dim retvalue As New RevDept()
        ' Loads the record for these keys; only when none exists yet are the key fields written,
        ' so an existing record keeps its stored values.
        retvalue._options = MstOptions.Create("POSrevenue", RevCentre, SalesSlot, TimeSlot)
        If Not retvalue._options.Exist Then
            retvalue.RevCentre = RevCentre
            retvalue.SalesSlot = SalesSlot
            retvalue.TimeSlot = TimeSlot
        End If
        Return retvalue
    End Function

    Public Function Save() As Boolean
        Dim retvalue As Boolean = False

        Try
            _options.Save()
            retvalue = True
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function

    Public Function Delete() As Boolean
        Dim retvalue As Boolean = False

        Try
            ' Returns whatever the options record reports, or False if it throws.
            retvalue = _options.Delete()
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function

End Class


Public Class RevDeptList
    Inherits BindingList(Of RevDept)
    Private Sub New()
    End Sub

    Public Shared Function Create(ByVal RevCentre As String) As RevDeptList
        Dim retvalue As New RevDeptList()

        ' Always adds exactly 12 departments in sales-major order, index = (sales - 1) * 3 +
        ' (tslot - 1), so sales 2, slot 3 lands at index 5; calEndTimes relies on this layout.
        Dim sales As Integer = 1

        Do While sales <= 4
            Dim tslot As Integer = 1
            Do While tslot <= 3
                retvalue.Add(RevDept.Create(RevCentre, sales, tslot))
                tslot += 1
            Loop
            sales += 1
        Loop

        Return retvalue

    End Function

    Public Function Save() As Boolean
        Dim retvalue As Boolean = False

        Try
            retvalue = True
            For Each apt As RevDept In Me
                If Not apt.Save() Then retvalue = False
            Next
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function

    Public Function Delete() As Boolean
        Dim retvalue As Boolean = False

        Try
            ' Each department is deleted and then saved; per-item results are ignored and True
            ' only means no exception escaped.
            For Each apt As RevDept In Me
                apt.Delete()
                apt.Save()
            Next
            retvalue = True
        Catch ex As Exception
            retvalue = False
        End Try

        Return retvalue

    End Function
    ''' <summary>
    ''' Walks the grid in groups of three time slots, i = 0, 3, 6, 9, one group per sales slot, and
    ''' needs all 12 items. Within a group each named slot ends one minute before the next named
    ''' slot starts, and the last named slot wraps to end one minute before the group's first slot
    ''' starts; starts 06:00, 11:00, 17:00 give ends 10:59, 16:59, 05:59.
    ''' </summary>
    Public Sub calEndTimes()
        Dim i As Integer = 0
        Do While i <= 9
            If Me(i).DeptName <> "" Then
                ' If the first slot is unnamed, or only the first slot is named, no end time in
                ' the group changes.
                If Me(i + 1).DeptName <> "" Then
                    'ok get time of next slot and end today
                    Me(i).EndTime = DateAdd(DateInterval.Minute, -1, Me(i + 1).StartTime)
                    If Me(i + 2).DeptName <> "" Then
                        Me(i + 1).EndTime = DateAdd(DateInterval.Minute, -1, Me(i + 2).StartTime)
                        Me(i + 2).EndTime = DateAdd(DateInterval.Minute, -1, Me(i).StartTime)
                    Else
                        ' With only two named slots the second one wraps, so starts 06:00 and
                        ' 15:00 give ends 14:59 and 05:59.
                        Me(i + 1).EndTime = DateAdd(DateInterval.Minute, -1, Me(i).StartTime)
                    End If
                End If
            End If
            i = i + 3
        Loop
    End Sub
End Class
