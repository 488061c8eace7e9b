' Holds one guest record: names, billing and home addresses, points, stay counts and dates. A
' Guest is obtained only through Create. Create runs the retrieval procedure for an AddID and
' loads the first row through the property setters, or returns a new guest in the Added state when
' no row comes back. A setter marks the entity Modified only when the value actually changes, and
' the name, address and CtryRes setters also queue a column/value pair in UpdateInstance. Save
' sends every field plus the entity state to the save procedure, then saves the attached MoreGuest
' when it is dirty. CopyTo and CopyToSpecial copy fields into another Guest; CopyToSpecial fills
' only name and address groups that are blank on the target.
Imports GMIIdac

Public Class Guest
    Inherits GMBObase


    ''' <summary>
    ''' Each name has three uses: the column read from the row in Create, the parameter name in
    ''' Create and Save, and the key that the queuing setters pass to UpdateInstance.AddUpdate.
    ''' Renaming one changes all three together.
    ''' </summary>
    Private Const CN_AddID As String = "AddID"
    Private Const CN_AddInfo As String = "AddInfo"
    Private Const CN_BillingAddressLine1 As String = "BillingAddressLine1"
    Private Const CN_BillingAddressLine2 As String = "BillingAddressLine2"
    Private Const CN_BillingAddressLine3 As String = "BillingAddressLine3"
    Private Const CN_BillingAddressLine4 As String = "BillingAddressLine4"
    Private Const CN_BillingPostalCode As String = "BillingPostalCode"
    Private Const CN_BillingPostalCountry As String = "BillingPostalCountry"
    Private Const CN_CareOf1 As String = "CareOf1"
    Private Const CN_CareOf2 As String = "CareOf2"
    Private Const CN_CtryRes As String = "CtryRes"
    Private Const CN_CurPoints As String = "CurPoints"
    Private Const CN_DayCount As String = "DayCount"
    Private Const CN_GCurrID As String = "GCurrID"
    Private Const CN_GuestCount As String = "GuestCount"
    Private Const CN_GuestHomeAddress1 As String = "GuestHomeAddress1"
    Private Const CN_GuestHomeAddress2 As String = "GuestHomeAddress2"
    Private Const CN_GuestHomeAddress3 As String = "GuestHomeAddress3"
    Private Const CN_GuestHomeAddress4 As String = "GuestHomeAddress4"
    Private Const CN_GuestHomeCountry As String = "GuestHomeCountry"
    Private Const CN_GuestHomePostCode As String = "GuestHomePostCode"
    Private Const CN_Initials As String = "Initials"
    Private Const CN_InterPoints As String = "InterPoints"
    Private Const CN_LastAward As String = "LastAward"
    Private Const CN_LastStay As String = "LastStay"
    Private Const CN_LastUsed As String = "LastUsed"
    Private Const CN_Profile As String = "Profile"
    Private Const CN_ProfileGroup As String = "ProfileGroup"
    Private Const CN_RoomRate1 As String = "RoomRate1"
    Private Const CN_RoomRateDesc1 As String = "RoomRateDesc1"
    Private Const CN_RoomRateType1 As String = "RoomRateType1"
    Private Const CN_Stays As String = "Stays"
    Private Const CN_Surname As String = "Surname"
    Private Const CN_Title As String = "Title"
    Private Const CN_TotPoints As String = "TotPoints"

    'Private backing fields
    Private _AddID As Integer = 0
    ''' <summary>
    ''' String fields start empty and numeric ones at zero, so a guest that Create returns without a
    ''' row saves blanks and zeros for every field it was not given.
    ''' </summary>
    Private _AddInfo As String = String.Empty
    Private _BillingAddressLine1 As String = String.Empty
    Private _BillingAddressLine2 As String = String.Empty
    Private _BillingAddressLine3 As String = String.Empty
    Private _BillingAddressLine4 As String = String.Empty
    Private _BillingPostalCode As String = String.Empty
    Private _BillingPostalCountry As String = String.Empty
    Private _CareOf1 As String = String.Empty
    Private _CareOf2 As String = String.Empty
    Private _CtryRes As Integer = 0
    Private _CurPoints As Integer = 0
    Private _DayCount As Integer = 0
    Private _GCurrID As Integer = 0
    Private _GuestCount As Integer = 0
    Private _GuestHomeAddress1 As String = String.Empty
    Private _GuestHomeAddress2 As String = String.Empty
    Private _GuestHomeAddress3 As String = String.Empty
    Private _GuestHomeAddress4 As String = String.Empty
    Private _GuestHomeCountry As String = String.Empty
    Private _GuestHomePostCode As String = String.Empty
    ''' <summary>
    ''' Initials, Surname and Title start as "." rather than empty. CopyToSpecial treats a Surname
    ''' of "." as empty, so a guest that was never loaded still gets the name copied.
    ''' </summary>
    Private _Initials As String = "."
    Private _InterPoints As Integer = 0
    ''' <summary>
    ''' LastAward and LastStay start at DefaultDate, while LastUsed starts at Now, the moment the
    ''' Guest object is built. Create overwrites all three when a row is found.
    ''' </summary>
    Private _LastAward As DateTime = DefaultDate
    Private _LastStay As DateTime = DefaultDate
    Private _LastUsed As DateTime = Now
    ''' <summary>
    ''' A new guest starts with Profile 1 rather than 0. Neither copy method copies Profile, so a
    ''' target keeps its own value.
    ''' </summary>
    Private _Profile As Integer = 1
    Private _ProfileGroup As Integer = 0
    ''' <summary>
    ''' Nothing for a Decimal is 0D, so the rate starts at zero.
    ''' </summary>
    Private _RoomRate1 As Decimal = Nothing
    Private _RoomRateDesc1 As String = String.Empty
    Private _RoomRateType1 As String = String.Empty
    Private _Stays As Integer = 0
    Private _Surname As String = "."
    Private _Title As String = "."
    Private _TotPoints As Integer = 0

    ''' <summary>
    ''' Stays False until Create finds a row or Save succeeds. Only code in this class can change
    ''' it, through the private setter of Exist.
    ''' </summary>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Create assigns this in both of its branches. Save and both copy methods use it without a
    ''' null check, so it must be set before those calls.
    ''' </summary>
    Private _MoreGuest As MoreGuest = Nothing

    ''' <summary>
    ''' Because the constructor is private, outside code can get a Guest only through Create, which
    ''' also sets the entity state and MoreGuest.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Like the other numeric and date setters except CtryRes, a change here marks the entity
    ''' Modified but queues nothing in UpdateInstance.
    ''' </summary>
    Public Property AddID() As Integer
        Get
            Return _AddID
        End Get
        Set(value As Integer)
            If _AddID <> value Then
                Dim update As String = CN_AddID
                DataStateChanged(EntityStateEnum.Modified)
                _AddID = value
            End If
        End Set
    End Property

    Public Property AddInfo() As String
        Get
            Return _AddInfo
        End Get
        Set(value As String)
            ' The value passes through CleanStr with 254 before the comparison, so the change test
            ' and the stored text both use the cleaned form. Unlike the address setters, this one
            ' queues no update.
            value = CleanStr(value, 254)
            If _AddInfo <> value Then
                Dim update As String = CN_AddInfo
                DataStateChanged(EntityStateEnum.Modified)
                _AddInfo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every queuing string setter follows this pattern. It cleans the value with a length argument
    ''' and compares it with the stored field. Only on a real change does it mark the entity
    ''' Modified, queue the column name and cleaned value, and store the value. Setting the same
    ''' value again does nothing.
    ''' </summary>
    Public Property BillingAddressLine1() As String
        Get
            Return _BillingAddressLine1
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _BillingAddressLine1 <> value Then
                Dim update As String = CN_BillingAddressLine1
                DataStateChanged(EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(update, value.ToString)
                _BillingAddressLine1 = value
            End If
        End Set
    End Property

    Public Property BillingAddressLine2() As String
        Get
            Return _BillingAddressLine2
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _BillingAddressLine2 <> value Then
                Dim update As String = CN_BillingAddressLine2
                DataStateChanged(EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(update, value.ToString)
                _BillingAddressLine2 = value
            End If
        End Set
    End Property

    Public Property BillingAddressLine3() As String
        Get
            Return _BillingAddressLine3
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _BillingAddressLine3 <> value Then
                Dim update As String = CN_BillingAddressLine3
                DataStateChanged(EntityStateEnum.Modified)
                _BillingAddressLine3 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property BillingAddressLine4() As String
        Get
            Return _BillingAddressLine4
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _BillingAddressLine4 <> value Then
                Dim update As String = CN_BillingAddressLine4
                DataStateChanged(EntityStateEnum.Modified)
                _BillingAddressLine4 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property BillingPostalCode() As String
        Get
            Return _BillingPostalCode
        End Get
        Set(value As String)
            ' The postal code gets 8 as its CleanStr argument, the smallest in the class.
            value = CleanStr(value, 8)
            If _BillingPostalCode <> value Then
                Dim update As String = CN_BillingPostalCode
                DataStateChanged(EntityStateEnum.Modified)
                _BillingPostalCode = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property BillingPostalCountry() As String
        Get
            Return _BillingPostalCountry
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _BillingPostalCountry <> value Then
                Dim update As String = CN_BillingPostalCountry
                DataStateChanged(EntityStateEnum.Modified)
                _BillingPostalCountry = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property CareOf1() As String
        Get
            Return _CareOf1
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _CareOf1 <> value Then
                Dim update As String = CN_CareOf1
                DataStateChanged(EntityStateEnum.Modified)
                _CareOf1 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property CareOf2() As String
        Get
            Return _CareOf2
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _CareOf2 <> value Then
                Dim update As String = CN_CareOf2
                DataStateChanged(EntityStateEnum.Modified)
                _CareOf2 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property CtryRes() As Integer
        Get
            Return _CtryRes
        End Get
        Set(value As Integer)
            ' CtryRes is the one numeric property that queues an update. Its integer is queued as
            ' text through ToString, so 7 becomes "7".
            If _CtryRes <> value Then
                Dim update As String = CN_CtryRes
                DataStateChanged(EntityStateEnum.Modified)
                _CtryRes = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The points, counts and dates below only mark the entity Modified. Save still sends them,
    ''' because it passes every field and not just the queued ones.
    ''' </summary>
    Public Property CurPoints() As Integer
        Get
            Return _CurPoints
        End Get
        Set(value As Integer)
            If _CurPoints <> value Then
                Dim update As String = CN_CurPoints
                DataStateChanged(EntityStateEnum.Modified)
                _CurPoints = value
            End If
        End Set
    End Property

    Public Property DayCount() As Integer
        Get
            Return _DayCount
        End Get
        Set(value As Integer)
            If _DayCount <> value Then
                Dim update As String = CN_DayCount
                DataStateChanged(EntityStateEnum.Modified)
                _DayCount = value
            End If
        End Set
    End Property

    Public Property GCurrID() As Integer
        Get
            Return _GCurrID
        End Get
        Set(value As Integer)
            If _GCurrID <> value Then
                Dim update As String = CN_GCurrID
                DataStateChanged(EntityStateEnum.Modified)
                _GCurrID = value
            End If
        End Set
    End Property

    Public Property GuestCount() As Integer
        Get
            Return _GuestCount
        End Get
        Set(value As Integer)
            If _GuestCount <> value Then
                Dim update As String = CN_GuestCount
                DataStateChanged(EntityStateEnum.Modified)
                _GuestCount = value
            End If
        End Set
    End Property

    Public Property GuestHomeAddress1() As String
        Get
            Return _GuestHomeAddress1
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _GuestHomeAddress1 <> value Then
                Dim update As String = CN_GuestHomeAddress1
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomeAddress1 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property GuestHomeAddress2() As String
        Get
            Return _GuestHomeAddress2
        End Get
        Set(value As String)
            value = CleanStr(value, 40)
            If _GuestHomeAddress2 <> value Then
                Dim update As String = CN_GuestHomeAddress2
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomeAddress2 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property GuestHomeAddress3() As String
        Get
            Return _GuestHomeAddress3
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _GuestHomeAddress3 <> value Then
                Dim update As String = CN_GuestHomeAddress3
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomeAddress3 = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property GuestHomeAddress4() As String
        Get
            Return _GuestHomeAddress4
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _GuestHomeAddress4 <> value Then
                Dim update As String = CN_GuestHomeAddress4
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomeAddress4 = value
                UpdateInstance.AddUpdate(update, value.ToString)

            End If
        End Set
    End Property

    Public Property GuestHomeCountry() As String
        Get
            Return _GuestHomeCountry
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _GuestHomeCountry <> value Then
                Dim update As String = CN_GuestHomeCountry
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomeCountry = value
                UpdateInstance.AddUpdate(update, value.ToString)

            End If
        End Set
    End Property

    Public Property GuestHomePostCode() As String
        Get
            Return _GuestHomePostCode
        End Get
        Set(value As String)
            value = CleanStr(value, 8)
            If _GuestHomePostCode <> value Then
                Dim update As String = CN_GuestHomePostCode
                DataStateChanged(EntityStateEnum.Modified)
                _GuestHomePostCode = value
                UpdateInstance.AddUpdate(update, value.ToString)

            End If
        End Set
    End Property

    Public Property Initials() As String
        Get
            Return _Initials
        End Get
        Set(value As String)
            ' Initials and Title get 10 as the CleanStr argument, Surname gets 20.
            value = CleanStr(value, 10)
            If _Initials <> value Then
                Dim update As String = CN_Initials
                DataStateChanged(EntityStateEnum.Modified)
                _Initials = value
                UpdateInstance.AddUpdate(update, value.ToString)

            End If
        End Set
    End Property

    Public Property InterPoints() As Integer
        Get
            Return _InterPoints
        End Get
        Set(value As Integer)
            If _InterPoints <> value Then
                Dim update As String = CN_InterPoints
                DataStateChanged(EntityStateEnum.Modified)
                _InterPoints = value
            End If
        End Set
    End Property

    Public Property LastAward() As DateTime
        Get
            Return _LastAward
        End Get
        Set(value As DateTime)
            If _LastAward <> value Then
                Dim update As String = CN_LastAward
                DataStateChanged(EntityStateEnum.Modified)
                _LastAward = value
            End If
        End Set
    End Property

    Public Property LastStay() As DateTime
        Get
            Return _LastStay
        End Get
        Set(value As DateTime)
            If _LastStay <> value Then
                Dim update As String = CN_LastStay
                DataStateChanged(EntityStateEnum.Modified)
                _LastStay = value
            End If
        End Set
    End Property

    Public Property LastUsed() As DateTime
        Get
            Return _LastUsed
        End Get
        Set(value As DateTime)
            If _LastUsed <> value Then
                Dim update As String = CN_LastUsed
                DataStateChanged(EntityStateEnum.Modified)
                _LastUsed = value
            End If
        End Set
    End Property

    Public Property Profile() As Integer
        Get
            Return _Profile
        End Get
        Set(value As Integer)
            If _Profile <> value Then
                Dim update As String = CN_Profile
                DataStateChanged(EntityStateEnum.Modified)
                _Profile = value
            End If
        End Set
    End Property

    Public Property ProfileGroup() As Integer
        Get
            Return _ProfileGroup
        End Get
        Set(value As Integer)
            If _ProfileGroup <> value Then
                Dim update As String = CN_ProfileGroup
                DataStateChanged(EntityStateEnum.Modified)
                _ProfileGroup = value
            End If
        End Set
    End Property

    Public Property RoomRate1() As Decimal
        Get
            Return _RoomRate1
        End Get
        Set(value As Decimal)
            If _RoomRate1 <> value Then
                Dim update As String = CN_RoomRate1
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRate1 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' RoomRateDesc1 and RoomRateType1 do not go through CleanStr, so any string that arrives is
    ''' compared and stored as is.
    ''' </summary>
    Public Property RoomRateDesc1() As String
        Get
            Return _RoomRateDesc1
        End Get
        Set(value As String)
            If _RoomRateDesc1 <> value Then
                Dim update As String = CN_RoomRateDesc1
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateDesc1 = value
            End If
        End Set
    End Property

    Public Property RoomRateType1() As String
        Get
            Return _RoomRateType1
        End Get
        Set(value As String)
            If _RoomRateType1 <> value Then
                Dim update As String = CN_RoomRateType1
                DataStateChanged(EntityStateEnum.Modified)
                _RoomRateType1 = value
            End If
        End Set
    End Property

    Public Property Stays() As Integer
        Get
            Return _Stays
        End Get
        Set(value As Integer)
            If _Stays <> value Then
                Dim update As String = CN_Stays
                DataStateChanged(EntityStateEnum.Modified)
                _Stays = value
            End If
        End Set
    End Property

    Public Property Surname() As String
        Get
            Return _Surname
        End Get
        Set(value As String)
            value = CleanStr(value, 20)
            If _Surname <> value Then
                Dim update As String = CN_Surname
                DataStateChanged(EntityStateEnum.Modified)
                _Surname = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(value As String)
            value = CleanStr(value, 10)
            If _Title <> value Then
                Dim update As String = CN_Title
                DataStateChanged(EntityStateEnum.Modified)
                _Title = value
                UpdateInstance.AddUpdate(update, value.ToString)
            End If
        End Set
    End Property

    Public Property TotPoints() As Integer
        Get
            Return _TotPoints
        End Get
        Set(value As Integer)
            If _TotPoints <> value Then
                Dim update As String = CN_TotPoints
                DataStateChanged(EntityStateEnum.Modified)
                _TotPoints = value
            End If
        End Set
    End Property

    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not call DataStateChanged. When Save decides whether to save the child, it
    ''' looks only at the child's IsDirty.
    ''' </summary>
    Public Property MoreGuest() As MoreGuest
        Get
            Return _MoreGuest
        End Get
        Set(value As MoreGuest)
            _MoreGuest = value
        End Set
    End Property

    ''' <summary>
    ''' ResNo and GuestNo are not stored in the guest row. Save uses them only for WriteLog entries
    ''' and passes them on to MoreGuest. A log entry is written only when ResNo is not empty.
    ''' </summary>
    Public Property ResNo() As String = String.Empty
    Public Property GuestNo() As Int16 = 0

    ''' <summary>
    ''' Builds a Guest for AddID by querying the retrieval procedure. If a row comes back, the guest
    ''' is loaded as existing and Unchanged; otherwise it is returned in the Added state with that
    ''' AddID. MoreGuest is created in both cases, from the same AddID for a loaded guest and from
    ''' Nothing for a new one.
    ''' </summary>
    Public Shared Function Create(AddID As Integer) As Guest

        'Actually do the datalayer stuff to retrieve this Guest given the incoming guestid

        Dim dTable As DataTable = Nothing

        ' For an Integer, Nothing means 0. So AddID 0 skips the lookup, dTable stays Nothing, and
        ' the new-guest branch below is taken.
        If AddID <> Nothing Then
            ' A database error is reported here and then raised again, so the caller gets an
            ' exception rather than a new Added guest for a key that may already exist.
            Try
                Dim retr As String = My.Resources.Resources.SP_GuestRetrieveByID
                Dim params(0) As SqlClient.SqlParameter
                ' The parameter is named with CN_AddID, the same name that is read back as the
                ' row's column.
                params(0) = DAC.Parameter(CN_AddID, AddID)
                dTable = DAC.ExecuteDataTable(retr, params)
            Catch ex As Exception
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Guest_Create error:  " & My.Resources.Resources.SP_GuestRetrieveByID.ToString)
                Throw
            End Try
        End If

        Dim guest As New Guest

        ' If the procedure returns several rows, only the first is used. An empty result is
        ' handled the same way as AddID 0.
        If dTable IsNot Nothing AndAlso dTable.Rows.Count > 0 Then
            Dim dr As DataRow = dTable.Rows(0)
            'something EXISTING is coming back 
            guest.AddID = CType(dr(CN_AddID), Integer)
            ' Loading goes through the public setters. Each value is cleaned, and any value that
            ' differs from its default marks the guest Modified and may queue an update. Those
            ' side effects are undone after the last field.
            guest.AddInfo = dr(CN_AddInfo).ToString
            guest.BillingAddressLine1 = dr(CN_BillingAddressLine1).ToString
            guest.BillingAddressLine2 = dr(CN_BillingAddressLine2).ToString
            guest.BillingAddressLine3 = dr(CN_BillingAddressLine3).ToString
            guest.BillingAddressLine4 = dr(CN_BillingAddressLine4).ToString
            guest.BillingPostalCode = dr(CN_BillingPostalCode).ToString
            guest.BillingPostalCountry = dr(CN_BillingPostalCountry).ToString
            guest.CareOf1 = dr(CN_CareOf1).ToString
            guest.CareOf2 = dr(CN_CareOf2).ToString
            ' CType throws on a DBNull in a numeric or date column, and because this is outside
            ' the Try the exception leaves Create. String columns turn a DBNull into an empty
            ' string through ToString.
            guest.CtryRes = CType(dr(CN_CtryRes), Integer)
            guest.CurPoints = CType(dr(CN_CurPoints), Integer)
            guest.DayCount = CType(dr(CN_DayCount), Integer)
            guest.GCurrID = CType(dr(CN_GCurrID), Integer)
            guest.GuestCount = CType(dr(CN_GuestCount), Integer)
            guest.GuestHomeAddress1 = dr(CN_GuestHomeAddress1).ToString
            guest.GuestHomeAddress2 = dr(CN_GuestHomeAddress2).ToString
            guest.GuestHomeAddress3 = dr(CN_GuestHomeAddress3).ToString
            guest.GuestHomeAddress4 = dr(CN_GuestHomeAddress4).ToString
            guest.GuestHomeCountry = dr(CN_GuestHomeCountry).ToString
            guest.GuestHomePostCode = dr(CN_GuestHomePostCode).ToString
            guest.Initials = dr(CN_Initials).ToString
            guest.InterPoints = CType(dr(CN_InterPoints), Integer)
            guest.LastAward = CType(dr(CN_LastAward), DateTime)
            guest.LastStay = CType(dr(CN_LastStay), DateTime)
            guest.LastUsed = CType(dr(CN_LastUsed), DateTime)
            guest.Profile = CType(dr(CN_Profile), Integer)
            guest.ProfileGroup = CType(dr(CN_ProfileGroup), Integer)
            ' A stored rate of 0 equals the default and leaves the state alone. Any other value
            ' marks it Modified until the reset below.
            guest.RoomRate1 = CType(dr(CN_RoomRate1), Decimal)
            guest.RoomRateDesc1 = dr(CN_RoomRateDesc1).ToString
            guest.RoomRateType1 = dr(CN_RoomRateType1).ToString
            guest.Stays = CType(dr(CN_Stays), Integer)
            guest.Surname = dr(CN_Surname).ToString
            guest.Title = dr(CN_Title).ToString
            guest.TotPoints = CType(dr(CN_TotPoints), Integer)

            ' This must come after all the setter calls. It returns the state to Unchanged after
            ' loading marked it Modified. Clearing UpdateList drops the pairs queued while
            ' loading, so only later edits are recorded.
            guest.DataStateChanged(EntityStateEnum.Unchanged)
            guest.UpdateInstance.UpdateList.Clear()
            dr = Nothing
            ' Exist is set to True only here and in Save.
            guest.Exist = True

            ' MoreGuest is looked up with the same AddID that was used for the query.
            guest.MoreGuest = MoreGuest.Create(AddID)

        Else
            ' For AddID 0 the setter sees no change. For a non-zero key with no row, such as 25,
            ' the setter marks the guest Modified and the next lines set it to Added. The guest
            ' keeps the requested key until Save replaces it with the key the save procedure
            ' returns.
            guest.AddID = AddID
            guest.Exist = False
            guest.DataStateChanged(EntityStateEnum.Added)
            guest.MoreGuest = MoreGuest.Create(Nothing)
        End If

        Create = guest

    End Function

    ''' <summary>
    ''' Writes the whole guest through the save procedure, whatever its state: all 35 fields plus
    ''' the entity state. On success it takes the new key for an added guest, logs when ResNo is
    ''' set, marks the guest Unchanged and existing, then saves MoreGuest if it is dirty. After any
    ''' exception it reports the error, returns False and does not save the child.
    ''' </summary>
    Public Function Save() As Boolean

        Dim result As Boolean = False
        Dim dt As DataTable

        Try
            Dim sp As String = My.Resources.Resources.SP_GuestSave
            ' The bound of 35 gives 36 slots, indices 0 to 35: one per field, then the row state.
            Dim params(35) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_AddID, AddID)
            params(1) = DAC.Parameter(CN_AddInfo, AddInfo)
            params(2) = DAC.Parameter(CN_BillingAddressLine1, BillingAddressLine1)
            params(3) = DAC.Parameter(CN_BillingAddressLine2, BillingAddressLine2)
            params(4) = DAC.Parameter(CN_BillingAddressLine3, BillingAddressLine3)
            params(5) = DAC.Parameter(CN_BillingAddressLine4, BillingAddressLine4)
            params(6) = DAC.Parameter(CN_BillingPostalCode, BillingPostalCode)
            params(7) = DAC.Parameter(CN_BillingPostalCountry, BillingPostalCountry)
            params(8) = DAC.Parameter(CN_CareOf1, CareOf1)
            params(9) = DAC.Parameter(CN_CareOf2, CareOf2)
            params(10) = DAC.Parameter(CN_CtryRes, CtryRes)
            params(11) = DAC.Parameter(CN_CurPoints, CurPoints)
            params(12) = DAC.Parameter(CN_DayCount, DayCount)
            params(13) = DAC.Parameter(CN_GCurrID, GCurrID)
            params(14) = DAC.Parameter(CN_GuestCount, GuestCount)
            params(15) = DAC.Parameter(CN_GuestHomeAddress1, GuestHomeAddress1)
            params(16) = DAC.Parameter(CN_GuestHomeAddress2, GuestHomeAddress2)
            params(17) = DAC.Parameter(CN_GuestHomeAddress3, GuestHomeAddress3)
            params(18) = DAC.Parameter(CN_GuestHomeAddress4, GuestHomeAddress4)
            params(19) = DAC.Parameter(CN_GuestHomeCountry, GuestHomeCountry)
            params(20) = DAC.Parameter(CN_GuestHomePostCode, GuestHomePostCode)
            params(21) = DAC.Parameter(CN_Initials, Initials)
            params(22) = DAC.Parameter(CN_InterPoints, InterPoints)
            params(23) = DAC.Parameter(CN_LastAward, LastAward)
            params(24) = DAC.Parameter(CN_LastStay, LastStay)
            params(25) = DAC.Parameter(CN_LastUsed, LastUsed)
            params(26) = DAC.Parameter(CN_Profile, Profile)
            params(27) = DAC.Parameter(CN_ProfileGroup, ProfileGroup)
            params(28) = DAC.Parameter(CN_RoomRate1, RoomRate1)
            params(29) = DAC.Parameter(CN_RoomRateDesc1, RoomRateDesc1)
            params(30) = DAC.Parameter(CN_RoomRateType1, RoomRateType1)
            params(31) = DAC.Parameter(CN_Stays, Stays)
            params(32) = DAC.Parameter(CN_Surname, Surname)
            params(33) = DAC.Parameter(CN_Title, Title)
            params(34) = DAC.Parameter(CN_TotPoints, TotPoints)
            ' The state is sent as its enum name, such as Added or Modified. It must be read
            ' before DataStateChanged below resets it.
            params(35) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dt = DAC.ExecuteDataTable(sp, params)

            ' This test depends on the state from before the save, so it must stay ahead of the
            ' DataStateChanged call below.
            If EntityState = EntityStateEnum.Added Then
                ' For an added guest, the key comes from the first column of the first returned
                ' row. An empty result throws here, the Catch below handles it, and Save returns
                ' False even though the procedure has already run.
                AddID = CType(dt.Rows(0)(0), Integer)
                ' The create and amend branches log with different action names and codes, each
                ' only when ResNo is not empty.
                If ResNo <> "" Then
                    WriteLog(ResNo, GuestNo, "Create", 1003, "", "")
                End If
            Else
                If ResNo <> "" Then
                    WriteLog(ResNo, GuestNo, "Amend", 1004, "", "")
                End If
            End If
            ' The state is reset after the AddID assignment above has marked it Modified, so a
            ' saved guest ends up Unchanged.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            result = True
        Catch ex As SqlClient.SqlException
            'a database error means the guest was not stored, so it is reported
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Guest_Save error: " & My.Resources.Resources.SP_GuestSave.ToString)
            result = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Guest_Save error: " & My.Resources.Resources.SP_GuestSave.ToString)
            result = False
        End Try

        'any children
        If result Then
            ' This runs only after the parent save succeeded, so the child gets the AddID the
            ' parent save left behind, including a key just assigned to an added guest.
            If MoreGuest.IsDirty Then
                MoreGuest.Addid = AddID
                MoreGuest.ResNo = ResNo
                MoreGuest.GuestNo = GuestNo
                MoreGuest.CurrentUserName = CurrentUserName
                ' The value returned is the parent's result; the outcome of MoreGuest.Save does
                ' not change it.
                MoreGuest.Save()


            End If
        End If


        Save = result

    End Function

    ''' <summary>
    ''' Copies this guest's fields into g through g's setters, so g is marked Modified and queues
    ''' updates only for values that differ. AddID, Profile, TotPoints, GuestNo and Exist are not
    ''' copied, so g keeps its own key. CurrentUserName and ResNo are carried over. Any exception
    ''' silently ends the copy, leaving g with the fields copied so far.
    ''' </summary>
    Public Sub CopyTo(ByRef g As Guest)
        Try
            g.AddInfo = AddInfo
            g.BillingAddressLine1 = BillingAddressLine1
            g.BillingAddressLine2 = BillingAddressLine2
            g.BillingAddressLine3 = BillingAddressLine3
            g.BillingAddressLine4 = BillingAddressLine4
            g.BillingPostalCode = BillingPostalCode
            g.BillingPostalCountry = BillingPostalCountry
            g.CareOf1 = CareOf1
            g.CareOf2 = CareOf2
            g.CtryRes = CtryRes
            g.CurPoints = CurPoints
            g.CurrentUserName = CurrentUserName
            g.DayCount = DayCount
            g.GCurrID = GCurrID
            g.GuestCount = GuestCount
            g.GuestHomeAddress1 = GuestHomeAddress1
            g.GuestHomeAddress2 = GuestHomeAddress2
            g.GuestHomeAddress3 = GuestHomeAddress3
            g.GuestHomeAddress4 = GuestHomeAddress4
            g.GuestHomeCountry = GuestHomeCountry
            g.GuestHomePostCode = GuestHomePostCode
            g.Initials = Initials
            g.InterPoints = InterPoints
            g.LastAward = LastAward
            g.LastStay = LastStay
            g.LastUsed = LastUsed
            g.ProfileGroup = ProfileGroup
            g.ResNo = ResNo
            g.RoomRate1 = RoomRate1
            g.RoomRateDesc1 = RoomRateDesc1
            g.RoomRateType1 = RoomRateType1
            g.Stays = Stays
            g.Surname = Surname
            g.Title = Title

            ' If this guest's MoreGuest is Nothing, the call throws and the empty Catch ends the
            ' copy after all guest fields are done.
            MoreGuest.CopyTo(g.MoreGuest)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Merges this guest into g without overwriting data g already holds. The name, billing and
    ''' home groups are each copied whole, and only when g's deciding field for that group is blank.
    ''' CtryRes, counts, dates, rates, ResNo and CurrentUserName are always copied. AddID, AddInfo,
    ''' Profile, CurPoints, InterPoints and TotPoints are never copied.
    ''' </summary>
    Public Sub CopyToSpecial(ByRef g As Guest)
        Try
            'some fields will aleady be filled in so don't overwrite them
            If g.Surname = "" OrElse g.Surname = "." Then
                ' Surname decides for the whole name group. When g's Surname is empty or the "."
                ' placeholder, Title and Initials are replaced too. For example, g.Surname "."
                ' with this Surname "ABC" copies all three, while g.Surname "ABC" keeps g's Title
                ' and Initials.
                g.Surname = Surname
                g.Title = Title
                g.Initials = Initials
            End If

            If g.BillingAddressLine1 = "" Then
                ' Only BillingAddressLine1 is tested. When it is blank, every billing line, the
                ' postal code and country, and CareOf2 are overwritten, even if g had later lines
                ' filled.
                g.BillingAddressLine1 = BillingAddressLine1
                g.BillingAddressLine2 = BillingAddressLine2
                g.BillingAddressLine3 = BillingAddressLine3
                g.BillingAddressLine4 = BillingAddressLine4
                g.BillingPostalCode = BillingPostalCode
                g.BillingPostalCountry = BillingPostalCountry
                g.CareOf2 = CareOf2
            End If

            ' CtryRes is copied without any condition, separate from the home address test below.
            g.CtryRes = CtryRes
            If g.GuestHomeAddress1 = "" Then
                ' The home group, including CareOf1, is copied as a block only when g's
                ' GuestHomeAddress1 is blank.
                g.GuestHomeAddress1 = GuestHomeAddress1
                g.GuestHomeAddress2 = GuestHomeAddress2
                g.GuestHomeAddress3 = GuestHomeAddress3
                g.GuestHomeAddress4 = GuestHomeAddress4
                g.GuestHomeCountry = GuestHomeCountry
                g.GuestHomePostCode = GuestHomePostCode
                g.CareOf1 = CareOf1
            End If

            g.CurrentUserName = CurrentUserName
            ' From here on, the fields overwrite g's values without any check.
            g.DayCount = DayCount
            g.GCurrID = GCurrID
            g.GuestCount = GuestCount

            g.LastAward = LastAward
            g.LastStay = LastStay
            g.LastUsed = LastUsed
            g.ProfileGroup = ProfileGroup
            g.ResNo = ResNo
            g.RoomRate1 = RoomRate1
            g.RoomRateDesc1 = RoomRateDesc1
            g.RoomRateType1 = RoomRateType1
            g.Stays = Stays

            ' MoreGuest is merged last through its own CopyToSpecial. If this guest's MoreGuest is
            ' Nothing, the exception is swallowed after the guest fields are done.
            MoreGuest.CopyToSpecial(g.MoreGuest)

        Catch ex As Exception

        End Try
    End Sub

End Class
