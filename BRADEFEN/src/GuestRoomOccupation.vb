' Loads, edits and saves one guest's room occupation within a reservation, keyed by reservation
' number and guest number, through stored procedures named in the resources. Create runs the
' retrieve procedure and fills the object through its property setters, then resets the change
' state, so a found row starts Unchanged with Exist True and a missing one starts Added with Exist
' False. Each setter that sees a new value reports Modified to the base class, and some also
' record the column and a text form of the value in UpdateInstance.UpdateList. The arrival,
' departure and cancellation setters also derive ADate, DDate and IsCancelled. Save writes the
' linked Guest first and copies its AddID into Addid. It then sends every column plus the entity
' state to the save procedure, logs Create, Cancel or Amend, resets the state, and only after that
' saves the dirty per-day rate rows.
Option Strict On
Imports System.Data.SqlClient
Imports GMIIdac


''' <summary>
''' Entity for one guest-occupation row. GMBObase supplies EntityStateEnum, the change-state type
''' this class reports through DataStateChanged. Instances are built only by the shared Create
''' functions, because the constructor is private.
''' </summary>
Public Class GuestRoomOccupation
    Inherits GMBObase


#Region "Columns Name"
    ''' <summary>
    ''' Each constant has three roles: the column name read from the retrieve procedure's result,
    ''' the parameter name passed to the save procedure, and the key recorded in UpdateList by
    ''' setters that call AddUpdate. Renaming one changes all three at once, so it must stay in step
    ''' with both stored procedures.
    ''' </summary>
    Const CN_Guestno As String = "Guestno"
    Const CN_ResNumber As String = "ResNumber"
    Const CN_UnqId As String = "UnqId"
    Const CN_ActiveYN As String = "ActiveYN"
    Const CN_ADate As String = "ADate"
    Const CN_Addid As String = "Addid"
    Const CN_AllotUnqID As String = "AllotUnqID"
    Const CN_AmendDate As String = "AmendDate"
    Const CN_ArrivalDate As String = "ArrivalDate"
    Const CN_AutoSplit As String = "AutoSplit"
    Const CN_CancellationDate As String = "CancellationDate"
    Const CN_CardLockDone As String = "CardLockDone"
    Const CN_CardQty As String = "CardQty"
    Const CN_CheckInDate As String = "CheckInDate"
    Const CN_CheckInTime As String = "CheckInTime"
    Const CN_CheckInUser As String = "CheckInUser"
    Const CN_CheckOutDate As String = "CheckOutDate"
    Const CN_CheckOutTime As String = "CheckOutTime"
    Const CN_CheckOutUser As String = "CheckOutUser"
    Const CN_ConfEnd As String = "ConfEnd"
    Const CN_ConfStart As String = "ConfStart"
    Const CN_ConfTime As String = "ConfTime"
    Const CN_ConfTitle As String = "ConfTitle"
    Const CN_CurrAmt As String = "CurrAmt"
    Const CN_CurrID As String = "CurrID"
    Const CN_DDate As String = "DDate"
    Const CN_DepartureDate As String = "DepartureDate"
    Const CN_MoveYN As String = "MoveYN"
    Const CN_Nearest As String = "Nearest"
    Const CN_NOG1 As String = "NOG1"
    Const CN_NOG2 As String = "NOG2"
    Const CN_NOG3 As String = "NOG3"
    Const CN_NOG4 As String = "NOG4"
    Const CN_NumberOfDays As String = "NumberOfDays"
    Const CN_NumberOfGuests As String = "NumberOfGuests"
    Const CN_OldRoom As String = "OldRoom"
    Const CN_PPrateNR As String = "PPrateNR"
    Const CN_QuotedRoomRate As String = "QuotedRoomRate"
    Const CN_Rate1 As String = "Rate1"
    Const CN_Rate2 As String = "Rate2"
    Const CN_Rate3 As String = "Rate3"
    Const CN_Rate4 As String = "Rate4"
    Const CN_RatePP As String = "RatePP"
    Const CN_RAunqid As String = "RAunqid"
    Const CN_RoomName As String = "RoomName"
    Const CN_RoomRateDesc As String = "RoomRateDesc"
    Const CN_RoomRateType As String = "RoomRateType"
    Const CN_RoomType As String = "RoomType"
    Const CN_SegGroupName As String = "SegGroupName"
    Const CN_SegName As String = "SegName"
    Const CN_SharingIndicatorYN As String = "SharingIndicatorYN"
    Const CN_TSweek As String = "TSweek"
    Const CN_TSyear As String = "TSyear"
    Const CN_UpDown As String = "UpDown"
    Const CN_UserCreate As String = "UserCreate"
    Const CN_VoucherNo As String = "VoucherNo"
#End Region

#Region "Ctor"
    ''' <summary>
    ''' Private so that callers get instances only through Create, which sets the change state and
    ''' assigns the Guest and RPDlist children that Save relies on.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As GuestRoomOccupation
        ' Both key columns come from the reader's current row. A DBNull ResNumber becomes an empty
        ' string through ToString, which makes the key-based Create skip the query and return a
        ' new Added object. A DBNull Guestno makes CShort throw. The full row is then fetched
        ' again by the retrieve procedure rather than read from this reader.
        Return Create(dr(CN_ResNumber).ToString, CShort(dr(CN_Guestno)))
    End Function
    ''' <summary>
    ''' Returns a loaded object when the retrieve procedure yields a row, otherwise a new one
    ''' carrying just the two key values; an object is returned on both paths. Fields are filled
    ''' through the property setters so that their derived values are computed. The change state is
    ''' reset afterwards so that loading does not count as an edit.
    ''' </summary>
    Public Shared Function Create(ByVal ResNumber As String, ByVal Guestno As Short) As GuestRoomOccupation


        ' Stays Nothing when the key is empty or the query fails, and both cases fall through to
        ' the new-object branch below.
        Dim dt As DataTable = Nothing

        ' VB compares Nothing equal to an empty string, so a Nothing reservation number also skips
        ' the query.
        If ResNumber <> "" Then
            Try
                dt = ExecuteDataTable(My.Resources.SP_GuestRoomOccupationRetrieveByID, _
                    Parameter(CN_Guestno, Guestno), _
                    Parameter(CN_ResNumber, ResNumber))
            Catch ex As Exception
                ' The error is reported and not rethrown. Because dt is then Nothing, a record
                ' that exists but failed to load comes back as a new object with Exist False and
                ' state Added, and a later Save would send it as Added.
                ProcessException(My.Application, _
                             New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                             "GuestRoomOccupation_Create error:  " & My.Resources.SP_GuestRoomOccupationRetrieveByID.ToString)
            End Try
        End If

        Dim obj As New GuestRoomOccupation

        ' Only the first row is used; any further rows the procedure returns are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Assignments go through the setters, not the fields, so their side effects run:
                ' each one reports Modified and some add UpdateList entries, and both are undone
                ' at the end of this block. Non-string columns use CType and throw on DBNull.
                ' String columns use ToString, which turns DBNull into an empty string. Exceptions
                ' here are outside the Try and reach the caller.
                obj.Guestno = CType(.Item(CN_Guestno), Short)
                obj.ResNumber = .Item(CN_ResNumber).ToString
                obj.UnqId = CType(.Item(CN_UnqId), Integer)
                obj.ActiveYN = .Item(CN_ActiveYN).ToString
                ' The ADate loaded here is overwritten when the ArrivalDate assignment below
                ' differs from the field's initial DefaultDate, because that setter recomputes
                ' ADate from the date. If the stored arrival equals DefaultDate, the setter does
                ' nothing and the loaded ADate stays.
                obj.ADate = CType(.Item(CN_ADate), Integer)
                obj.Addid = CType(.Item(CN_Addid), Integer)
                obj.AllotUnqID = CType(.Item(CN_AllotUnqID), Integer)
                obj.AmendDate = CType(.Item(CN_AmendDate), Date)
                ' Runs the setter that strips the time part and derives ADate from the date as
                ' year*10000+month*100+day.
                obj.ArrivalDate = CType(.Item(CN_ArrivalDate), Date)
                obj.AutoSplit = .Item(CN_AutoSplit).ToString
                ' The setter also sets IsCancelled: False when the loaded year is 2099, True
                ' otherwise. This happens only when the loaded value differs from the initial
                ' DefaultDate.
                obj.CancellationDate = CType(.Item(CN_CancellationDate), Date)
                obj.CardLockDone = .Item(CN_CardLockDone).ToString
                obj.CardQty = CType(.Item(CN_CardQty), Integer)
                obj.CheckInDate = CType(.Item(CN_CheckInDate), Date)
                obj.CheckInTime = CType(.Item(CN_CheckInTime), Date)
                obj.CheckInUser = .Item(CN_CheckInUser).ToString
                obj.CheckOutDate = CType(.Item(CN_CheckOutDate), Date)
                obj.CheckOutTime = CType(.Item(CN_CheckOutTime), Date)
                obj.CheckOutUser = .Item(CN_CheckOutUser).ToString
                obj.ConfEnd = CType(.Item(CN_ConfEnd), Integer)
                obj.ConfStart = CType(.Item(CN_ConfStart), Integer)
                obj.ConfTime = .Item(CN_ConfTime).ToString
                obj.ConfTitle = .Item(CN_ConfTitle).ToString
                obj.CurrAmt = CType(.Item(CN_CurrAmt), Decimal)
                obj.CurrID = CType(.Item(CN_CurrID), Integer)
                ' Works like ADate: the DepartureDate assignment on the next line recomputes DDate
                ' from the date when it changes the field, replacing this loaded value.
                obj.DDate = CType(.Item(CN_DDate), Integer)
                obj.DepartureDate = CType(.Item(CN_DepartureDate), Date)
                obj.MoveYN = .Item(CN_MoveYN).ToString
                obj.Nearest = CType(.Item(CN_Nearest), Decimal)
                obj.NOG1 = CType(.Item(CN_NOG1), Integer)
                obj.NOG2 = CType(.Item(CN_NOG2), Integer)
                obj.NOG3 = CType(.Item(CN_NOG3), Integer)
                obj.NOG4 = CType(.Item(CN_NOG4), Integer)
                obj.NumberOfDays = CType(.Item(CN_NumberOfDays), Short)
                obj.NumberOfGuests = CType(.Item(CN_NumberOfGuests), Short)
                obj.OldRoom = .Item(CN_OldRoom).ToString
                obj.PPrateNR = CType(.Item(CN_PPrateNR), Decimal)
                obj.QuotedRoomRate = CType(.Item(CN_QuotedRoomRate), Decimal)
                obj.Rate1 = CType(.Item(CN_Rate1), Decimal)
                obj.Rate2 = CType(.Item(CN_Rate2), Decimal)
                obj.Rate3 = CType(.Item(CN_Rate3), Decimal)
                obj.Rate4 = CType(.Item(CN_Rate4), Decimal)
                obj.RatePP = .Item(CN_RatePP).ToString
                obj.RAunqid = CType(.Item(CN_RAunqid), Integer)
                obj.RoomName = .Item(CN_RoomName).ToString
                obj.RoomRateDesc = .Item(CN_RoomRateDesc).ToString
                obj.RoomRateType = .Item(CN_RoomRateType).ToString
                obj.RoomType = .Item(CN_RoomType).ToString
                obj.SegGroupName = .Item(CN_SegGroupName).ToString
                obj.SegName = .Item(CN_SegName).ToString
                obj.SharingIndicatorYN = .Item(CN_SharingIndicatorYN).ToString
                obj.TSweek = CType(.Item(CN_TSweek), Integer)
                obj.TSyear = CType(.Item(CN_TSyear), Integer)
                obj.UpDown = .Item(CN_UpDown).ToString
                obj.UserCreate = .Item(CN_UserCreate).ToString
                obj.VoucherNo = .Item(CN_VoucherNo).ToString
                ' Must come after every assignment above. It reports Unchanged for the loaded
                ' object and discards the UpdateList entries the setters just recorded, so only
                ' edits made after Create are tracked.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
                obj.UpdateInstance.UpdateList.Clear()
            End With
            ' Set through the private setter; Save also sets it after a successful write.
            obj.Exist = True
            ' The guest is looked up by the Addid just loaded. Save later writes this guest first
            ' and copies its AddID back.
            obj.Guest = Guest.Create(obj.Addid)

            ' Per-day rate rows are loaded by the same key pair; Save writes the dirty ones after
            ' the occupation row.
            obj.RPDlist = RPDlist.Create(obj.ResNumber, obj.Guestno)
        Else
            ' Setting the key through the setters reports Modified, so DataStateChanged(Added) is
            ' called after them to make Added the last state passed. All other fields keep their
            ' declared defaults.
            obj.Guestno = Guestno
            obj.ResNumber = ResNumber.ToString
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
            obj.UpdateInstance.UpdateList.Clear()
            ' Created with id 0, so Save has a Guest to check for changes even on a new
            ' occupation.
            obj.Guest = Guest.Create(0)


            obj.RPDlist = RPDlist.Create(obj.ResNumber, obj.Guestno)

        End If

        Return obj

    End Function
#End Region

#Region "Members"
    ''' <summary>
    ''' Backing fields hold the declared defaults until Create or a setter replaces them. A new
    ''' object sends these defaults to the save procedure for every column not set, for example
    ''' ActiveYN as N, CurrID as 35, TSyear as 2099 and UserCreate as eRes.
    ''' </summary>
    Private _Guestno As Short = 0
    Private _ResNumber As String = String.Empty
    Private _UnqId As Integer = 0
    Private _ActiveYN As String = "N"
    Private _ADate As Integer = 0
    Private _Addid As Integer = 0
    Private _AllotUnqID As Integer = 0
    Private _AmendDate As Date = DefaultDate
    Private _ArrivalDate As Date = DefaultDate
    Private _AutoSplit As String = "N"
    ''' <summary>
    ''' Assigned directly, without the setter, so IsCancelled starts False whatever DefaultDate
    ''' holds; only a later CancellationDate change recomputes it.
    ''' </summary>
    Private _CancellationDate As Date = DefaultDate
    Private _CardLockDone As String = String.Empty
    Private _CardQty As Integer = 0
    Private _CheckInDate As Date = DefaultDate
    Private _CheckInTime As Date = DefaultDate
    Private _CheckInUser As String = String.Empty
    Private _CheckOutDate As Date = DefaultDate
    Private _CheckOutTime As Date = DefaultDate
    Private _CheckOutUser As String = String.Empty
    Private _ConfEnd As Integer = 0
    Private _ConfStart As Integer = 0
    Private _ConfTime As String = String.Empty
    Private _ConfTitle As String = String.Empty
    Private _CurrAmt As Decimal = 0D
    Private _CurrID As Integer = 35
    Private _DDate As Integer = 0
    Private _DepartureDate As Date = DefaultDate
    Private _MoveYN As String = "N"
    Private _Nearest As Decimal = 0D
    Private _NOG1 As Integer = 0
    Private _NOG2 As Integer = 0
    Private _NOG3 As Integer = 0
    Private _NOG4 As Integer = 0
    Private _NumberOfDays As Short = 0
    Private _NumberOfGuests As Short = 0
    Private _OldRoom As String = String.Empty
    Private _PPrateNR As Decimal = 0D
    Private _QuotedRoomRate As Decimal = 0D
    Private _Rate1 As Decimal = 0D
    Private _Rate2 As Decimal = 0D
    Private _Rate3 As Decimal = 0D
    Private _Rate4 As Decimal = 0D
    Private _RatePP As String = String.Empty
    Private _RAunqid As Integer = 0
    Private _RoomName As String = String.Empty
    Private _RoomRateDesc As String = String.Empty
    Private _RoomRateType As String = String.Empty
    Private _RoomType As String = String.Empty
    Private _SegGroupName As String = String.Empty
    Private _SegName As String = String.Empty
    Private _SharingIndicatorYN As String = "N"
    Private _TSweek As Integer = 0
    Private _TSyear As Integer = 2099
    Private _UpDown As String = String.Empty
    Private _UserCreate As String = "eRes"
    Private _VoucherNo As String = String.Empty

    ''' <summary>
    ''' if or not record exists in sql server
    ''' </summary>
    ''' <remarks></remarks>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' IndexNumber, Order, Flag and Ident are kept in memory only. Save passes none of them to the
    ''' procedure, and none of their setters touches the change state.
    ''' </summary>
    Private _IndexNumber As Integer = 0
    ''' <summary>
    ''' This field is used only to display data properly in GUI.
    ''' </summary>
    ''' <remarks></remarks>
    Private _Order As Integer = 0

    '''<summary>
    ''' child object
    '''</summary>
    Private _Guest As Guest = Nothing
    ''' <summary>
    ''' Child objects are assigned by Create. Save reads Guest and loops over RPDlist without
    ''' checking for Nothing, so both must be set before Save.
    ''' </summary>
    Private _RPDlist As RPDlist = Nothing

    Private _Flag As Boolean = False


    ''' <summary>
    ''' Derived from CancellationDate by its setter and read by Save to choose the Cancel log entry.
    ''' </summary>
    Private _IsCancelled As Boolean = False
    Private _Ident As Integer = 0

#End Region


#Region "Columns Get/Set"

    ''' <summary>
    ''' Part of the two-column key with ResNumber. Changing it does not reload Guest or RPDlist;
    ''' Save stamps the current value onto the guest and onto dirty per-day rows.
    ''' </summary>
    Public Property Guestno() As Short

        Get
            Return _Guestno
        End Get
        Set(ByVal value As Short)
            ' Each setter acts only when the value differs, so reassigning the same value leaves
            ' the change state alone.
            If _Guestno <> value Then
                Dim col As String = CN_Guestno

                ' Reports the change to the base class but records nothing in UpdateList. Setters
                ' in this class that call AddUpdate, such as ActiveYN, also add the column and a
                ' text form of the value there.
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Guestno = value
            End If
        End Set
    End Property

    Public Property ResNumber() As String

        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            ' With VB string comparison, Nothing and an empty string are equal, so assigning
            ' Nothing over an empty value counts as no change.
            If _ResNumber <> value Then
                Dim col As String = CN_ResNumber

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ResNumber = value
            End If
        End Set
    End Property

    Public Property UnqId() As Integer

        Get
            Return _UnqId
        End Get
        Set(ByVal value As Integer)
            If _UnqId <> value Then
                Dim col As String = CN_UnqId

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property

    Public Property ActiveYN() As String

        Get
            Return _ActiveYN
        End Get
        Set(ByVal value As String)
            If _ActiveYN <> value Then
                Dim col As String = CN_ActiveYN

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                ' Records the column and the new text before the field is updated. A Nothing value
                ' assigned over a non-empty one makes value.ToString throw.
                UpdateInstance.AddUpdate(col, value.ToString)
                _ActiveYN = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Can be written directly by callers, but the ArrivalDate setter also overwrites it.
    ''' </summary>
    Public Property ADate() As Integer

        Get
            Return _ADate
        End Get
        Set(ByVal value As Integer)
            If _ADate <> value Then
                Dim col As String = CN_ADate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ADate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links to the guest. Save replaces it with the Guest child's AddID before writing, so a value
    ''' set here does not survive a Save.
    ''' </summary>
    Public Property Addid() As Integer

        Get
            Return _Addid
        End Get
        Set(ByVal value As Integer)
            If _Addid <> value Then
                Dim col As String = CN_Addid

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Addid = value
            End If
        End Set
    End Property

    Public Property AllotUnqID() As Integer

        Get
            Return _AllotUnqID
        End Get
        Set(ByVal value As Integer)
            If _AllotUnqID <> value Then
                Dim col As String = CN_AllotUnqID

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AllotUnqID = value
            End If
        End Set
    End Property

    Public Property AmendDate() As Date

        Get
            Return _AmendDate
        End Get
        Set(ByVal value As Date)
            If _AmendDate <> value Then
                Dim col As String = CN_AmendDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AmendDate = value
            End If
        End Set
    End Property

    Public Property ArrivalDate() As Date

        Get
            Return _ArrivalDate
        End Get
        Set(ByVal value As Date)
            ' The comparison uses only the date part of the new value, so a value that differs
            ' from the stored date by time of day alone is ignored.
            If _ArrivalDate <> value.Date Then
                Dim col As String = CN_ArrivalDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                ' The UpdateList text is the day, month and two-digit year. In a custom format the
                ' slash is replaced by the current culture's date separator.
                UpdateInstance.AddUpdate(col, value.ToString("dd/MM/yy"))
                ' The stored value drops the time part, which keeps the date-only comparison above
                ' consistent.
                _ArrivalDate = value.Date

                ' Goes through the ADate setter, so it also reports Modified. The format yields
                ' eight digits for a four-digit year, equal to year*10000+month*100+day, which
                ' fits in an Integer.
                ADate = CInt(_ArrivalDate.ToString("yyyyMMdd"))


            End If
        End Set
    End Property

    Public Property AutoSplit() As String

        Get
            Return _AutoSplit
        End Get
        Set(ByVal value As String)
            If _AutoSplit <> value Then
                Dim col As String = CN_AutoSplit

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)
                _AutoSplit = value
            End If
        End Set
    End Property

    Public Property CancellationDate() As Date

        Get
            Return _CancellationDate
        End Get
        Set(ByVal value As Date)
            ' Unlike ArrivalDate, the full value including the time is compared and stored.
            If _CancellationDate <> value Then
                Dim col As String = CN_CancellationDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString("dd/MM/yy"))
                _CancellationDate = value
                ' A year of 2099 marks the occupation as not cancelled, and any other year sets
                ' IsCancelled. IsCancelled is recomputed only when the date changes.
                If _CancellationDate.Year = 2099 Then
                    IsCancelled = False
                Else
                    IsCancelled = True
                End If
            End If
        End Set
    End Property

    Public Property CardLockDone() As String

        Get
            Return _CardLockDone
        End Get
        Set(ByVal value As String)
            If _CardLockDone <> value Then
                Dim col As String = CN_CardLockDone

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CardLockDone = value
            End If
        End Set
    End Property

    Public Property CardQty() As Integer

        Get
            Return _CardQty
        End Get
        Set(ByVal value As Integer)
            If _CardQty <> value Then
                Dim col As String = CN_CardQty

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CardQty = value
            End If
        End Set
    End Property

    Public Property CheckInDate() As Date

        Get
            Return _CheckInDate
        End Get
        Set(ByVal value As Date)
            ' The full value including the time is compared and stored, while the UpdateList text
            ' keeps only day, month and two-digit year.
            If _CheckInDate <> value Then
                Dim col As String = CN_CheckInDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString("dd/MM/yy"))
                _CheckInDate = value
            End If
        End Set
    End Property

    Public Property CheckInTime() As Date

        Get
            Return _CheckInTime
        End Get
        Set(ByVal value As Date)
            ' Tracked separately from CheckInDate and adds no UpdateList entry.
            If _CheckInTime <> value Then
                Dim col As String = CN_CheckInTime

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CheckInTime = value
            End If
        End Set
    End Property

    Public Property CheckInUser() As String

        Get
            Return _CheckInUser
        End Get
        Set(ByVal value As String)
            If _CheckInUser <> value Then
                Dim col As String = CN_CheckInUser

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CheckInUser = value
            End If
        End Set
    End Property

    Public Property CheckOutDate() As Date

        Get
            Return _CheckOutDate
        End Get
        Set(ByVal value As Date)
            If _CheckOutDate <> value Then
                Dim col As String = CN_CheckOutDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString("dd/MM/yy"))
                _CheckOutDate = value
            End If
        End Set
    End Property

    Public Property CheckOutTime() As Date

        Get
            Return _CheckOutTime
        End Get
        Set(ByVal value As Date)
            If _CheckOutTime <> value Then
                Dim col As String = CN_CheckOutTime

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CheckOutTime = value
            End If
        End Set
    End Property

    Public Property CheckOutUser() As String

        Get
            Return _CheckOutUser
        End Get
        Set(ByVal value As String)
            If _CheckOutUser <> value Then
                Dim col As String = CN_CheckOutUser

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CheckOutUser = value
            End If
        End Set
    End Property

    Public Property ConfEnd() As Integer

        Get
            Return _ConfEnd
        End Get
        Set(ByVal value As Integer)
            If _ConfEnd <> value Then
                Dim col As String = CN_ConfEnd

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ConfEnd = value
            End If
        End Set
    End Property

    Public Property ConfStart() As Integer

        Get
            Return _ConfStart
        End Get
        Set(ByVal value As Integer)
            If _ConfStart <> value Then
                Dim col As String = CN_ConfStart

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ConfStart = value
            End If
        End Set
    End Property

    Public Property ConfTime() As String

        Get
            Return _ConfTime
        End Get
        Set(ByVal value As String)
            If _ConfTime <> value Then
                Dim col As String = CN_ConfTime

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ConfTime = value
            End If
        End Set
    End Property

    Public Property ConfTitle() As String

        Get
            Return _ConfTitle
        End Get
        Set(ByVal value As String)
            If _ConfTitle <> value Then
                Dim col As String = CN_ConfTitle

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ConfTitle = value
            End If
        End Set
    End Property

    Public Property CurrAmt() As Decimal

        Get
            Return _CurrAmt
        End Get
        Set(ByVal value As Decimal)
            If _CurrAmt <> value Then
                Dim col As String = CN_CurrAmt

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrAmt = value
            End If
        End Set
    End Property

    Public Property CurrID() As Integer

        Get
            Return _CurrID
        End Get
        Set(ByVal value As Integer)
            If _CurrID <> value Then
                Dim col As String = CN_CurrID

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CurrID = value
            End If
        End Set
    End Property

    Public Property DDate() As Integer

        Get
            Return _DDate
        End Get
        Set(ByVal value As Integer)
            ' Can be written directly by callers, but the DepartureDate setter also overwrites it.
            If _DDate <> value Then
                Dim col As String = CN_DDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DDate = value

            End If
        End Set
    End Property

    Public Property DepartureDate() As Date

        Get
            Return _DepartureDate
        End Get
        Set(ByVal value As Date)
            ' As with ArrivalDate, only the date part is compared and stored.
            If _DepartureDate <> value.Date Then
                Dim col As String = CN_DepartureDate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DepartureDate = value.Date
                ' Derived the same way as ADate, and the DDate setter reports Modified without
                ' adding an UpdateList entry. Here the UpdateList entry is recorded after the
                ' field changes, which makes no difference to its content.
                DDate = CInt(_DepartureDate.ToString("yyyyMMdd"))
                'update instance
                UpdateInstance.AddUpdate(col, value.ToString("dd/MM/yy"))
            End If
        End Set
    End Property

    Public Property MoveYN() As String

        Get
            Return _MoveYN
        End Get
        Set(ByVal value As String)
            If _MoveYN <> value Then
                Dim col As String = CN_MoveYN

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)
                _MoveYN = value
            End If
        End Set
    End Property

    Public Property Nearest() As Decimal

        Get
            Return _Nearest
        End Get
        Set(ByVal value As Decimal)
            If _Nearest <> value Then
                Dim col As String = CN_Nearest

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Nearest = value
            End If
        End Set
    End Property

    Public Property NOG1() As Integer

        Get
            Return _NOG1
        End Get
        Set(ByVal value As Integer)
            ' NOG1 to NOG4 all record their value in UpdateList as well as reporting Modified.
            If _NOG1 <> value Then
                Dim col As String = CN_NOG1

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)

                _NOG1 = value
            End If
        End Set
    End Property

    Public Property NOG2() As Integer

        Get
            Return _NOG2
        End Get
        Set(ByVal value As Integer)
            If _NOG2 <> value Then
                Dim col As String = CN_NOG2

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)

                _NOG2 = value
            End If
        End Set
    End Property

    Public Property NOG3() As Integer

        Get
            Return _NOG3
        End Get
        Set(ByVal value As Integer)
            If _NOG3 <> value Then
                Dim col As String = CN_NOG3

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)
                _NOG3 = value
            End If
        End Set
    End Property

    Public Property NOG4() As Integer

        Get
            Return _NOG4
        End Get
        Set(ByVal value As Integer)
            If _NOG4 <> value Then
                Dim col As String = CN_NOG4

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)
                _NOG4 = value
            End If
        End Set
    End Property

    Public Property NumberOfDays() As Short

        Get
            Return _NumberOfDays
        End Get
        Set(ByVal value As Short)
            If _NumberOfDays <> value Then
                Dim col As String = CN_NumberOfDays

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                ' Here the field is set before AddUpdate; the recorded text is the same either
                ' way.
                _NumberOfDays = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property NumberOfGuests() As Short

        Get
            Return _NumberOfGuests
        End Get
        Set(ByVal value As Short)
            If _NumberOfGuests <> value Then
                Dim col As String = CN_NumberOfGuests

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _NumberOfGuests = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property OldRoom() As String

        Get
            Return _OldRoom
        End Get
        Set(ByVal value As String)
            If _OldRoom <> value Then
                Dim col As String = CN_OldRoom

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _OldRoom = value
            End If
        End Set
    End Property

    Public Property PPrateNR() As Decimal

        Get
            Return _PPrateNR
        End Get
        Set(ByVal value As Decimal)
            If _PPrateNR <> value Then
                Dim col As String = CN_PPrateNR

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PPrateNR = value
            End If
        End Set
    End Property

    Public Property QuotedRoomRate() As Decimal

        Get
            Return _QuotedRoomRate
        End Get
        Set(ByVal value As Decimal)
            If _QuotedRoomRate <> value Then
                Dim col As String = CN_QuotedRoomRate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _QuotedRoomRate = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property Rate1() As Decimal

        Get
            Return _Rate1
        End Get
        Set(ByVal value As Decimal)
            If _Rate1 <> value Then
                Dim col As String = CN_Rate1

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                UpdateInstance.AddUpdate(col, value.ToString)
                _Rate1 = value
            End If
        End Set
    End Property

    Public Property Rate2() As Decimal

        Get
            Return _Rate2
        End Get
        Set(ByVal value As Decimal)
            If _Rate2 <> value Then
                Dim col As String = CN_Rate2

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Rate2 = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property Rate3() As Decimal

        Get
            Return _Rate3
        End Get
        Set(ByVal value As Decimal)
            If _Rate3 <> value Then
                Dim col As String = CN_Rate3

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Rate3 = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property Rate4() As Decimal

        Get
            Return _Rate4
        End Get
        Set(ByVal value As Decimal)
            If _Rate4 <> value Then
                Dim col As String = CN_Rate4

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Rate4 = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property RatePP() As String

        Get
            Return _RatePP
        End Get
        Set(ByVal value As String)
            If _RatePP <> value Then
                Dim col As String = CN_RatePP

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RatePP = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property RAunqid() As Integer

        Get
            Return _RAunqid
        End Get
        Set(ByVal value As Integer)
            If _RAunqid <> value Then
                Dim col As String = CN_RAunqid

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RAunqid = value
            End If
        End Set
    End Property

    Public Property RoomName() As String

        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            If _RoomName <> value Then
                Dim col As String = CN_RoomName

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomName = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property RoomRateDesc() As String

        Get
            Return _RoomRateDesc
        End Get
        Set(ByVal value As String)
            If _RoomRateDesc <> value Then
                Dim col As String = CN_RoomRateDesc

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomRateDesc = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property RoomRateType() As String

        Get
            Return _RoomRateType
        End Get
        Set(ByVal value As String)
            If _RoomRateType <> value Then
                Dim col As String = CN_RoomRateType

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomRateType = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property RoomType() As String

        Get
            Return _RoomType
        End Get
        Set(ByVal value As String)
            If _RoomType <> value Then
                Dim col As String = CN_RoomType

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _RoomType = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property SegGroupName() As String

        Get
            Return _SegGroupName
        End Get
        Set(ByVal value As String)
            If _SegGroupName <> value Then
                Dim col As String = CN_SegGroupName

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SegGroupName = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property SegName() As String

        Get
            Return _SegName
        End Get
        Set(ByVal value As String)
            If _SegName <> value Then
                Dim col As String = CN_SegName

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SegName = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    Public Property SharingIndicatorYN() As String

        Get
            Return _SharingIndicatorYN
        End Get
        Set(ByVal value As String)
            If _SharingIndicatorYN <> value Then
                Dim col As String = CN_SharingIndicatorYN

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _SharingIndicatorYN = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' TSweek and TSyear only report Modified; a new object keeps TSyear at its declared default
    ''' unless it is set.
    ''' </summary>
    Public Property TSweek() As Integer

        Get
            Return _TSweek
        End Get
        Set(ByVal value As Integer)
            If _TSweek <> value Then
                Dim col As String = CN_TSweek

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TSweek = value
            End If
        End Set
    End Property

    Public Property TSyear() As Integer

        Get
            Return _TSyear
        End Get
        Set(ByVal value As Integer)
            If _TSyear <> value Then
                Dim col As String = CN_TSyear

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _TSyear = value
            End If
        End Set
    End Property

    Public Property UpDown() As String

        Get
            Return _UpDown
        End Get
        Set(ByVal value As String)
            If _UpDown <> value Then
                Dim col As String = CN_UpDown

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UpDown = value
            End If
        End Set
    End Property

    Public Property UserCreate() As String

        Get
            Return _UserCreate
        End Get
        Set(ByVal value As String)
            ' Starts as eRes for new objects, and the value is sent on every Save.
            If _UserCreate <> value Then
                Dim col As String = CN_UserCreate

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserCreate = value
            End If
        End Set
    End Property

    Public Property VoucherNo() As String

        Get
            Return _VoucherNo
        End Get
        Set(ByVal value As String)
            If _VoucherNo <> value Then
                Dim col As String = CN_VoucherNo

                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _VoucherNo = value
                UpdateInstance.AddUpdate(col, value.ToString)
            End If
        End Set
    End Property
#End Region

#Region "Properties"
    ''' <summary>
    ''' Only this class sets it: Create when a row is found, and Save after a successful write.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' Held for display and never sent to the save procedure.
    ''' </summary>
    Public Property Order() As Integer
        Get
            Return _Order
        End Get
        Set(ByVal value As Integer)
            _Order = value
        End Set
    End Property

    Public Property IndexNumber() As Integer
        Get
            Return Me._IndexNumber
        End Get
        Set(ByVal value As Integer)
            Me._IndexNumber = value
        End Set
    End Property

    ''' <summary>
    ''' identifier for add rpdlist
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Flag() As Boolean
        Get
            Return Me._Flag
        End Get
        Set(ByVal value As Boolean)
            Me._Flag = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only to callers; only the CancellationDate setter changes it.
    ''' </summary>
    Public Property IsCancelled() As Boolean
        Get
            Return Me._IsCancelled
        End Get
        Private Set(ByVal value As Boolean)
            Me._IsCancelled = value
        End Set
    End Property

    Public Property Ident() As Integer
        Get
            Return Me._Ident
        End Get
        Set(ByVal value As Integer)
            Me._Ident = value
        End Set
    End Property

#End Region

#Region "child object"

    ''' <summary>
    ''' The public setter lets a caller swap the guest. Save uses whichever Guest is present and
    ''' takes its AddID.
    ''' </summary>
    Public Property Guest() As Guest
        Get
            Return Me._Guest
        End Get
        Set(ByVal value As Guest)
            Me._Guest = value
        End Set
    End Property

    ''' <summary>
    ''' Save iterates this list as RatePerDayAccom items, so its items must be of that type.
    ''' </summary>
    Public Property RPDlist() As RPDlist
        Get
            Return Me._RPDlist
        End Get
        Set(ByVal value As RPDlist)
            Me._RPDlist = value
        End Set
    End Property

#End Region

#Region "Save"
    ''' <summary>
    ''' Writes the Guest child if it changed, then the occupation row through the save procedure,
    ''' then the dirty per-day rates. Returns True only when the occupation row was written; the
    ''' per-day saves do not affect the result.
    ''' </summary>
    Public Function Save() As Boolean
        Dim result As Boolean = False
        'save guest first
        If Me.Guest.IsDirty OrElse Me.Guest.MoreGuest.IsDirty Then
            ' The guest's save runs when either the guest or its MoreGuest reports IsDirty. Before
            ' that save, the guest is stamped with the current user and this occupation's key, so
            ' it is written under the key as it stands now.
            Me.Guest.CurrentUserName = CurrentUserName
            Me.Guest.ResNo = ResNumber
            Me.Guest.GuestNo = Guestno
            Me.Guest.Save()
        End If

        ' Copied whether or not the guest was saved, so the row sent below carries the guest's
        ' current AddID. If that AddID differs, the Addid setter reports Modified.
        Me.Addid = Me.Guest.AddID


        Dim dt As DataTable
        Try
            ' Every column is sent on every call, changed or not, followed by the entity state's
            ' enum name such as Added, Modified or Unchanged. The procedure thus receives the full
            ' row and the state in one call.
            dt = ExecuteDataTable(My.Resources.SP_GuestRoomOccupationSave, _
                Parameter(CN_Guestno, Guestno), _
                Parameter(CN_ResNumber, ResNumber), _
                Parameter(CN_UnqId, UnqId), _
                Parameter(CN_ActiveYN, ActiveYN), _
                Parameter(CN_ADate, ADate), _
                Parameter(CN_Addid, Addid), _
                Parameter(CN_AllotUnqID, AllotUnqID), _
                Parameter(CN_AmendDate, AmendDate), _
                Parameter(CN_ArrivalDate, ArrivalDate), _
                Parameter(CN_AutoSplit, AutoSplit), _
                Parameter(CN_CancellationDate, CancellationDate), _
                Parameter(CN_CardLockDone, CardLockDone), _
                Parameter(CN_CardQty, CardQty), _
                Parameter(CN_CheckInDate, CheckInDate), _
                Parameter(CN_CheckInTime, CheckInTime), _
                Parameter(CN_CheckInUser, CheckInUser), _
                Parameter(CN_CheckOutDate, CheckOutDate), _
                Parameter(CN_CheckOutTime, CheckOutTime), _
                Parameter(CN_CheckOutUser, CheckOutUser), _
                Parameter(CN_ConfEnd, ConfEnd), _
                Parameter(CN_ConfStart, ConfStart), _
                Parameter(CN_ConfTime, ConfTime), _
                Parameter(CN_ConfTitle, ConfTitle), _
                Parameter(CN_CurrAmt, CurrAmt), _
                Parameter(CN_CurrID, CurrID), _
                Parameter(CN_DDate, DDate), _
                Parameter(CN_DepartureDate, DepartureDate), _
                Parameter(CN_MoveYN, MoveYN), _
                Parameter(CN_Nearest, Nearest), _
                Parameter(CN_NOG1, NOG1), _
                Parameter(CN_NOG2, NOG2), _
                Parameter(CN_NOG3, NOG3), _
                Parameter(CN_NOG4, NOG4), _
                Parameter(CN_NumberOfDays, NumberOfDays), _
                Parameter(CN_NumberOfGuests, NumberOfGuests), _
                Parameter(CN_OldRoom, OldRoom), _
                Parameter(CN_PPrateNR, PPrateNR), _
                Parameter(CN_QuotedRoomRate, QuotedRoomRate), _
                Parameter(CN_Rate1, Rate1), _
                Parameter(CN_Rate2, Rate2), _
                Parameter(CN_Rate3, Rate3), _
                Parameter(CN_Rate4, Rate4), _
                Parameter(CN_RatePP, RatePP), _
                Parameter(CN_RAunqid, RAunqid), _
                Parameter(CN_RoomName, RoomName), _
                Parameter(CN_RoomRateDesc, RoomRateDesc), _
                Parameter(CN_RoomRateType, Me.RoomRateType), _
                Parameter(CN_RoomType, Me.RoomType), _
                Parameter(CN_SegGroupName, SegGroupName), _
                Parameter(CN_SegName, SegName), _
                Parameter(CN_SharingIndicatorYN, SharingIndicatorYN), _
                Parameter(CN_TSweek, TSweek), _
                Parameter(CN_TSyear, TSyear), _
                Parameter(CN_UpDown, UpDown), _
                Parameter(CN_UserCreate, UserCreate), _
                Parameter(CN_VoucherNo, VoucherNo), _
                Parameter(CN_RowState, CType(EntityState, GMBObase.EntityStateEnum).ToString))


            ' The state is read here, before the reset below. An Added row takes its UnqId from
            ' the first row the procedure returns; if no row is returned, the indexing throws and
            ' the catch below leaves result False.
            If EntityState = EntityStateEnum.Added Then
                ' Setting UnqId reports Modified; the reset after the log entry clears that.
                UnqId = CInt(dt.Rows(0)(CN_UnqId))
                WriteLog(Me.ResNumber, Me.Guestno, "Create", 1001, "", "")
            ElseIf Me.IsCancelled = True Then
                ' Checked only for rows that were not Added, so a new row with a cancellation date
                ' still logs Create.
                WriteLog(Me.ResNumber, Me.Guestno, "Cancel", 1002, "", "")
            Else

                ' Any other state logs Amend, including Unchanged when Save is called with no
                ' edits.
                WriteLog(Me.ResNumber, Me.Guestno, "Amend", 1003, "", "")
            End If

            ' After a successful write the object is handled like a freshly loaded one: Unchanged
            ' is reported, UpdateList is cleared and Exist becomes True.
            DataStateChanged(EntityStateEnum.Unchanged)
            UpdateInstance.UpdateList.Clear()
            Exist = True

            result = True

        Catch sqlex As SqlException
            ' Reported and not rethrown, so result stays False.
            ProcessException(My.Application, _
                         New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlex), _
                         "GuestRoomOccupation_Save error:  " & My.Resources.SP_GuestRoomOccupationSave.ToString)

        Catch ex As Exception
            ' Exceptions other than SqlException are reported here. An SqlException is
            ' reported above in the same way. Both leave result False and skip the per-day
            ' rates.
            ProcessException(My.Application, _
                         New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                         "GuestRoomOccupation_Save error:  " & My.Resources.SP_GuestRoomOccupationSave.ToString)

        End Try

        ' Per-day rows are written only after the occupation row succeeds.
        If result = True Then
            'check rpd
            For Each obj As RatePerDayAccom In Me.RPDlist

                If obj.IsDirty = True Then
                    ' Each dirty row is stamped with this occupation's key before saving, so the
                    ' rows follow a key that was changed on this object. Clean rows are not
                    ' restamped.
                    obj.ResNo = Me.ResNumber
                    obj.GuestNo = Me.Guestno


                    obj.Save()
                End If

            Next
        End If

        Return result


    End Function
#End Region

End Class
