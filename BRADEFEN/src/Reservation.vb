' Holds one reservation row as an editable business object, loads it by reservation number or by
' an AltType/AltKey pair, and writes it back through a stored procedure together with its guest
' room occupations. Instances come only from the two Create functions. These either fill every
' property from the first returned row and then reset the entity state to Unchanged and clear the
' update list, or mark an empty object as Added. Setters act only when the value changes: they
' call DataStateChanged(Modified) and, for some columns, add an entry to UpdateInstance. Save
' assigns a reservation number when none exists, sends every column plus the entity state, logs
' the outcome, and then saves each changed entry of GROlist.
Imports System.Data.SqlClient
Imports GMIIdac

'************************************************************************************* 
' 
'   Description: Reservation Business Object
' 
'************************************************************************************* 
Public Class Reservation
    Inherits GMBObase
#Region " Column Name Constants "

    ''' <summary>
    ''' Each constant serves as both the DataRow column key read in Create and the parameter name
    ''' passed to DAC.Parameter in Save, so renaming one changes both the read and the write side.
    ''' </summary>
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_AltKey As String = "AltKey"
    Private Const CN_AltType As String = "AltType"
    Private Const CN_AmendDate As String = "AmendDate"
    Private Const CN_ArrivalDate As String = "ArrivalDate"
    Private Const CN_CancellationDate As String = "CancellationDate"
    Private Const CN_ConfirmedLetter As String = "ConfirmedLetter"
    Private Const CN_ContactName As String = "ContactName"
    Private Const CN_ContactNumber As String = "ContactNumber"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_CreditCardNumber As String = "CreditCardNumber"
    Private Const CN_CreditExpiryDate As String = "CreditExpiryDate"
    Private Const CN_DepAmt As String = "DepAmt"
    Private Const CN_DepartureDate As String = "DepartureDate"
    Private Const CN_DepCurrID As String = "DepCurrID"
    Private Const CN_DepositAmount As String = "DepositAmount"
    Private Const CN_GroupID As String = "GroupID"
    Private Const CN_LateCheckInYN As String = "LateCheckInYN"
    Private Const CN_MasterAcc As String = "MasterAcc"
    Private Const CN_MotiveID As String = "MotiveID"
    Private Const CN_NumberOfDays As String = "NumberOfDays"
    Private Const CN_NumberOfGuests As String = "NumberOfGuests"
    Private Const CN_NumberofRooms As String = "NumberofRooms"
    Private Const CN_Payby As String = "Payby"
    Private Const CN_PayMemo As String = "PayMemo"
    Private Const CN_PaymentType As String = "PaymentType"
    Private Const CN_PayType As String = "PayType"
    Private Const CN_PayVouchNo As String = "PayVouchNo"
    Private Const CN_ReceivedYN As String = "ReceivedYN"
    Private Const CN_ReservationStatus As String = "ReservationStatus"
    Private Const CN_ReservationType As String = "ReservationType"
    Private Const CN_ResId As String = "ResId"
    Private Const CN_RSTid As String = "RSTid"
    Private Const CN_SpecialInstructions As String = "SpecialInstructions"
    Private Const CN_TAunqid As String = "TAunqid"
    Private Const CN_UserCreate As String = "UserCreate"

#End Region

#Region " State Variableb "
    ''' <summary>
    ''' Backing fields hold the values a new reservation is saved with, because the Added branch of
    ''' Create assigns none of them; for example a new reservation goes out with PaymentType "Cash",
    ''' ReservationStatus "Unconfirmed" and UserCreate "eRes" unless a caller changes them.
    ''' </summary>
    Private _ResNumber As String = String.Empty
    Private _UnqId As Int32 = 0
    Private _AltKey As String = String.Empty
    Private _AltType As String = String.Empty
    Private _AmendDate As Date = DefaultDate
    Private _ArrivalDate As Date = DefaultDate
    Private _CancellationDate As Date = DefaultDate
    Private _ConfirmedLetter As Short = 0
    Private _ContactName As String = String.Empty
    Private _ContactNumber As String = String.Empty
    ''' <summary>
    ''' Evaluated when the object is constructed, so a new reservation's CreateDate is the
    ''' construction time rather than the save time.
    ''' </summary>
    Private _CreateDate As Date = Now
    Private _CreditCardNumber As String = String.Empty
    Private _CreditExpiryDate As String = String.Empty
    Private _DepAmt As Decimal = 0D
    Private _DepartureDate As Date = DefaultDate
    Private _DepCurrID As Int32 = 0
    Private _DepositAmount As Decimal = 0D
    Private _GroupID As String = String.Empty
    Private _LateCheckInYN As String = String.Empty
    Private _MasterAcc As String = "N"
    Private _MotiveID As Int32 = 1
    Private _NumberOfDays As Short = 0
    Private _NumberOfGuests As Short = 0
    Private _NumberofRooms As Short = 0
    Private _Payby As Date = DefaultDate
    Private _PayMemo As String = String.Empty
    Private _PaymentType As String = "Cash"
    Private _PayType As String = "1"
    Private _PayVouchNo As String = String.Empty
    Private _ReceivedYN As String = "N"
    Private _ReservationStatus As String = "Unconfirmed"
    Private _ReservationType As String = "CRS"
    Private _ResId As Int32 = 0
    Private _RSTid As Int32 = 0
    Private _SpecialInstructions As String = String.Empty
    Private _TAunqid As Int32 = 0
    Private _UserCreate As String = "eRes"
    ''' <summary>
    ''' Exist, GROlist, Flag, IsCancelled and Ident are not among the parameters Save sends, so they
    ''' live only in memory.
    ''' </summary>
    Private _Exist As Boolean = False
    Private _GROlist As GROlist = Nothing
    Private _Flag As Boolean = False
    Private _IsCancelled As Boolean = False
    Private _Ident As Int32 = 0
#End Region

    ''' <summary>
    ''' Private, so the Create functions are the only way to obtain an instance; both of them assign
    ''' GROlist, which Save iterates without a null check.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Public Instance Varialbe "
    ''' <summary>
    ''' Besides storing the number, the setter derives ResId from it, so this property and ResId
    ''' must stay in step.
    ''' </summary>
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            ' Comparing first means assigning the same number again neither marks the object
            ' Modified nor touches ResId; Create's new-object branch assigns "" over the initial
            ' "" and so never reaches the Substring call.
            If _ResNumber <> value Then
                Dim attribute As String = CN_ResNumber
                ' The object is marked Modified before the field changes; no UpdateInstance entry
                ' is added for this column.
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = value
                ' Takes characters 6 through 9 as an integer, matching the format Save builds: six
                ' date digits followed by a four-digit sequence, so a number ending in 0042 sets
                ' ResId to 42. A value shorter than ten characters throws from Substring, and
                ' non-numeric characters there make the conversion throw.
                Dim nResId As Int32 = CType(value.Substring(6, 4), Int32)
                Me.ResId = nResId
            End If
        End Set
    End Property
    Public Property UnqId() As Int32
        Get
            Return _UnqId
        End Get
        Set(ByVal value As Int32)
            ' Save assigns this from the procedure's result after an insert; no UpdateInstance
            ' entry is recorded for this column.
            If _UnqId <> value Then
                Dim attribute As String = CN_UnqId
                Me.DataStateChanged(EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property
    Public Property AltKey() As String
        Get
            Return _AltKey
        End Get
        Set(ByVal value As String)
            If _AltKey <> value Then
                Dim attribute As String = CN_AltKey
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AltKey = value
                ' Records the column name and new value in UpdateInstance; only some setters in
                ' this class do this, so a column without such a line, like UnqId, never appears
                ' in UpdateList.
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property AltType() As String
        Get
            Return _AltType
        End Get
        Set(ByVal value As String)
            If _AltType <> value Then
                Dim attribute As String = CN_AltType
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AltType = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property AmendDate() As Date
        Get
            Return _AmendDate
        End Get
        Set(ByVal value As Date)
            If _AmendDate <> value Then
                Dim attribute As String = CN_AmendDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _AmendDate = value
            End If
        End Set
    End Property
    Public Property ArrivalDate() As Date
        Get
            Return _ArrivalDate
        End Get
        Set(ByVal value As Date)
            ' Only the date part is compared and stored, so setting the same day with a different
            ' time is not a change and leaves the entity state alone.
            If _ArrivalDate <> value.Date Then
                Dim attribute As String = CN_ArrivalDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ArrivalDate = value.Date
            End If
        End Set
    End Property
    Public Property CancellationDate() As Date
        Get
            Return _CancellationDate
        End Get
        Set(ByVal value As Date)
            If _CancellationDate <> value Then
                Dim attribute As String = CN_CancellationDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _CancellationDate = value
                ' Any cancellation date whose year is 2099 clears IsCancelled and any other date
                ' sets it. The flag is recomputed only when the date changes, so if a loaded date
                ' equals the current field value, IsCancelled keeps its earlier value.
                If _CancellationDate.Year = 2099 Then
                    Me.IsCancelled = False
                Else
                    Me.IsCancelled = True
                End If
            End If
        End Set
    End Property
    Public Property ConfirmedLetter() As Short
        Get
            Return _ConfirmedLetter
        End Get
        Set(ByVal value As Short)
            If _ConfirmedLetter <> value Then
                Dim attribute As String = CN_ConfirmedLetter
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ConfirmedLetter = value
            End If
        End Set
    End Property
    Public Property ContactName() As String
        Get
            Return _ContactName
        End Get
        Set(ByVal value As String)
            ' The value is passed through CleanStr with 50 before the comparison, so the change
            ' test and the stored value both use the cleaned text rather than the raw input.
            value = Me.CleanStr(value, 50)
            If _ContactName <> value Then
                Dim attribute As String = CN_ContactName
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ContactName = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property ContactNumber() As String
        Get
            Return _ContactNumber
        End Get
        Set(ByVal value As String)
            ' Stored after CleanerStr with 200, while UpdateInstance receives that result passed
            ' once more through CleanStr with 0, so the recorded update value can differ from the
            ' field.
            value = Me.CleanerStr(value, 200)
            If _ContactNumber <> value Then
                Dim attribute As String = CN_ContactNumber
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ContactNumber = value
                Me.UpdateInstance.AddUpdate(attribute, Me.CleanStr(value.ToString(), 0))
            End If
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal value As Date)
            If _CreateDate <> value Then
                Dim attribute As String = CN_CreateDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = value
            End If
        End Set
    End Property
    Public Property CreditCardNumber() As String
        Get
            Return _CreditCardNumber
        End Get
        Set(ByVal value As String)
            ' Cleaned with a limit of 20; this column and CreditExpiryDate are kept in the field
            ' and sent by Save but never added to UpdateInstance.
            value = Me.CleanStr(value, 20)
            If _CreditCardNumber <> value Then
                Dim attribute As String = CN_CreditCardNumber
                Me.DataStateChanged(EntityStateEnum.Modified)
                _CreditCardNumber = value
            End If
        End Set
    End Property
    Public Property CreditExpiryDate() As String
        Get
            Return _CreditExpiryDate
        End Get
        Set(ByVal value As String)
            value = Me.CleanStr(value, 5)
            If _CreditExpiryDate <> value Then
                Dim attribute As String = CN_CreditExpiryDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _CreditExpiryDate = value
            End If
        End Set
    End Property
    Public Property DepAmt() As Decimal
        Get
            Return _DepAmt
        End Get
        Set(ByVal value As Decimal)
            If _DepAmt <> value Then
                Dim attribute As String = CN_DepAmt
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DepAmt = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property DepartureDate() As Date
        Get
            Return _DepartureDate
        End Get
        Set(ByVal value As Date)
            If _DepartureDate <> value.Date Then
                Dim attribute As String = CN_DepartureDate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DepartureDate = value.Date
            End If
        End Set
    End Property
    Public Property DepCurrID() As Int32
        Get
            Return _DepCurrID
        End Get
        Set(ByVal value As Int32)
            If _DepCurrID <> value Then
                Dim attribute As String = CN_DepCurrID
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DepCurrID = value
            End If
        End Set
    End Property
    Public Property DepositAmount() As Decimal
        Get
            Return _DepositAmount
        End Get
        Set(ByVal value As Decimal)
            If _DepositAmount <> value Then
                Dim attribute As String = CN_DepositAmount
                Me.DataStateChanged(EntityStateEnum.Modified)
                _DepositAmount = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal value As String)
            ' CleanStr is called with 0 here; the comparison then runs on the returned text.
            value = Me.CleanStr(value, 0)
            If _GroupID <> value Then
                Dim attribute As String = CN_GroupID
                Me.DataStateChanged(EntityStateEnum.Modified)
                _GroupID = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property LateCheckInYN() As String
        Get
            Return _LateCheckInYN
        End Get
        Set(ByVal value As String)
            If _LateCheckInYN <> value Then
                Dim attribute As String = CN_LateCheckInYN
                Me.DataStateChanged(EntityStateEnum.Modified)
                _LateCheckInYN = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean view over LateCheckInYN: only the exact string "Y" reads True, so "", "N", "y" or
    ''' any other text reads False.
    ''' </summary>
    Public Property bLateCheckInYN() As Boolean
        Get
            Dim ret As Boolean = False
            If Me._LateCheckInYN = "Y" Then
                ret = True
            End If
            Return ret
        End Get
        Set(ByVal value As Boolean)
            ' Writes through the LateCheckInYN property so the change test and state tracking
            ' apply; setting False on the initial "" stores "N" and marks the object Modified.
            Dim s As String = "N"
            If value Then
                s = "Y"
            End If
            Me.LateCheckInYN = s
        End Set
    End Property
    Public Property MasterAcc() As String
        Get
            Return _MasterAcc
        End Get
        Set(ByVal value As String)
            If _MasterAcc <> value Then
                Dim attribute As String = CN_MasterAcc
                Me.DataStateChanged(EntityStateEnum.Modified)
                _MasterAcc = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property MotiveID() As Int32
        Get
            Return _MotiveID
        End Get
        Set(ByVal value As Int32)
            If _MotiveID <> value Then
                Dim attribute As String = CN_MotiveID
                Me.DataStateChanged(EntityStateEnum.Modified)
                _MotiveID = value
            End If
        End Set
    End Property
    Public Property NumberOfDays() As Short
        Get
            Return _NumberOfDays
        End Get
        Set(ByVal value As Short)
            If _NumberOfDays <> value Then
                Dim attribute As String = CN_NumberOfDays
                Me.DataStateChanged(EntityStateEnum.Modified)
                _NumberOfDays = value
            End If
        End Set
    End Property
    Public Property NumberOfGuests() As Short
        Get
            Return _NumberOfGuests
        End Get
        Set(ByVal value As Short)
            If _NumberOfGuests <> value Then
                Dim attribute As String = CN_NumberOfGuests
                Me.DataStateChanged(EntityStateEnum.Modified)
                _NumberOfGuests = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property NumberofRooms() As Short
        Get
            Return _NumberofRooms
        End Get
        Set(ByVal value As Short)
            If _NumberofRooms <> value Then
                Dim attribute As String = CN_NumberofRooms
                Me.DataStateChanged(EntityStateEnum.Modified)
                _NumberofRooms = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property Payby() As Date
        Get
            Return _Payby
        End Get
        Set(ByVal value As Date)
            If _Payby <> value Then
                Dim attribute As String = CN_Payby
                Me.DataStateChanged(EntityStateEnum.Modified)
                _Payby = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property PayMemo() As String
        Get
            Return _PayMemo
        End Get
        Set(ByVal value As String)
            value = Me.CleanStr(value, 200)
            If _PayMemo <> value Then
                Dim attribute As String = CN_PayMemo
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PayMemo = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property PaymentType() As String
        Get
            Return _PaymentType
        End Get
        Set(ByVal value As String)
            If _PaymentType <> value Then
                Dim attribute As String = CN_PaymentType
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PaymentType = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property PayType() As String
        Get
            Return _PayType
        End Get
        Set(ByVal value As String)
            If _PayType <> value Then
                Dim attribute As String = CN_PayType
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PayType = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property PayVouchNo() As String
        Get
            Return _PayVouchNo
        End Get
        Set(ByVal value As String)
            If _PayVouchNo <> value Then
                Dim attribute As String = CN_PayVouchNo
                Me.DataStateChanged(EntityStateEnum.Modified)
                _PayVouchNo = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property ReceivedYN() As String
        Get
            Return _ReceivedYN
        End Get
        Set(ByVal value As String)
            If _ReceivedYN <> value Then
                Dim attribute As String = CN_ReceivedYN
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ReceivedYN = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same mapping as bLateCheckInYN: only "Y" reads True, and the setter stores "Y" or "N"
    ''' through ReceivedYN.
    ''' </summary>
    Public Property bReceivedYN() As Boolean
        Get
            Dim ret As Boolean = False
            If Me._ReceivedYN = "Y" Then
                ret = True
            End If
            Return ret
        End Get
        Set(ByVal value As Boolean)
            Dim s As String = "N"
            If value Then
                s = "Y"
            End If
            Me.ReceivedYN = s
        End Set
    End Property
    Public Property ReservationStatus() As String
        Get
            Return _ReservationStatus
        End Get
        Set(ByVal value As String)
            If _ReservationStatus <> value Then
                Dim attribute As String = CN_ReservationStatus
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ReservationStatus = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property ReservationType() As String
        Get
            Return _ReservationType
        End Get
        Set(ByVal value As String)
            If _ReservationType <> value Then
                Dim attribute As String = CN_ReservationType
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ReservationType = value
                Me.UpdateInstance.AddUpdate(attribute, value.ToString())
            End If
        End Set
    End Property
    Public Property ResId() As Int32
        Get
            Return _ResId
        End Get
        Set(ByVal value As Int32)
            ' Create assigns this after ResNumber has already derived a value, so the ResId column
            ' from the row is the one that remains.
            If _ResId <> value Then
                Dim attribute As String = CN_ResId
                Me.DataStateChanged(EntityStateEnum.Modified)
                _ResId = value
            End If
        End Set
    End Property
    Public Property RSTid() As Int32
        Get
            Return _RSTid
        End Get
        Set(ByVal value As Int32)
            If _RSTid <> value Then
                Dim attribute As String = CN_RSTid
                Me.DataStateChanged(EntityStateEnum.Modified)
                _RSTid = value
            End If
        End Set
    End Property
    Public Property SpecialInstructions() As String
        Get
            Return _SpecialInstructions
        End Get
        Set(ByVal value As String)
            ' Cleaned with CleanerStr and a limit of 254 before comparing; like ContactNumber, the
            ' UpdateInstance entry gets a further CleanStr pass with 0.
            value = Me.CleanerStr(value, 254)
            If _SpecialInstructions <> value Then
                Dim attribute As String = CN_SpecialInstructions
                Me.DataStateChanged(EntityStateEnum.Modified)
                _SpecialInstructions = value
                Me.UpdateInstance.AddUpdate(attribute, Me.CleanStr(value.ToString(), 0))
            End If
        End Set
    End Property
    Public Property TAunqid() As Int32
        Get
            Return _TAunqid
        End Get
        Set(ByVal value As Int32)
            If _TAunqid <> value Then
                Dim attribute As String = CN_TAunqid
                Me.DataStateChanged(EntityStateEnum.Modified)
                _TAunqid = value
            End If
        End Set
    End Property
    Public Property UserCreate() As String
        Get
            Return _UserCreate
        End Get
        Set(ByVal value As String)
            If _UserCreate <> value Then
                Dim attribute As String = CN_UserCreate
                Me.DataStateChanged(EntityStateEnum.Modified)
                _UserCreate = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Set only inside this class: True after a successful load or save, False for a newly created
    ''' object.
    ''' </summary>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
    Public Property GROlist() As GROlist
        Get
            Return _GROlist
        End Get
        Set(ByVal value As GROlist)
            _GROlist = value
        End Set
    End Property
    ''' <summary>
    ''' Private setter; the only writer is the CancellationDate setter, so this flag follows the
    ''' year test there.
    ''' </summary>
    Public Property IsCancelled() As Boolean
        Get
            Return _IsCancelled
        End Get
        Private Set(ByVal value As Boolean)
            _IsCancelled = value
        End Set
    End Property
    Public Property Flag() As Boolean
        Get
            Return _Flag
        End Get
        Set(ByVal value As Boolean)
            _Flag = value
        End Set
    End Property
    Public Property Ident() As Int32
        Get
            Return _Ident
        End Get
        Set(ByVal value As Int32)
            _Ident = value
        End Set
    End Property

    ''' <summary>
    ''' Loads a reservation by number or builds a new one. An empty number skips the query, and a
    ''' failed query is reported and leaves tbl as Nothing; both cases fall through to the
    ''' new-object branch.
    ''' </summary>
    Public Shared Function Create(ByVal ResNumber As String) As Reservation
        Dim tbl As DataTable = Nothing

        If ResNumber <> "" Then
            Try
                Dim sp As String = My.Resources.SP_ReservationRetrieveByID()
                Dim param() As SqlParameter = {DAC.Parameter(CN_ResNumber, ResNumber)}
                ' Only this call is inside the Try; the column conversions further down run
                ' outside it, so a DBNull or unconvertible column value throws to the caller.
                tbl = DAC.ExecuteDataTable(sp, param)
            Catch ex As Exception
                Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
                GMIIdac.ErrorHandler.ProcessException(My.Application, args, "Reservation_Create error: " & My.Resources.SP_ReservationRetrieveByID)
            End Try
        End If

        Dim aReservation As New Reservation
        ' Only the first row is used, even if the procedure returns more.
        If Not tbl Is Nothing AndAlso tbl.Rows.Count > 0 Then
            Dim row As DataRow = tbl.Rows(0)
            ' Assigned through the property, so ResId is derived here and then overwritten by the
            ' row's own ResId a few lines later.
            aReservation.ResNumber = row(CN_ResNumber).ToString
            aReservation.UnqId = CType(row(CN_UnqId), Int32)
            aReservation.AltKey = row(CN_AltKey).ToString
            aReservation.AltType = row(CN_AltType).ToString
            aReservation.AmendDate = CType(row(CN_AmendDate), Date)
            aReservation.ArrivalDate = CType(row(CN_ArrivalDate), Date)
            ' Runs the year test in the setter, which is what sets IsCancelled for a loaded
            ' reservation.
            aReservation.CancellationDate = CType(row(CN_CancellationDate), Date)
            aReservation.ConfirmedLetter = CType(row(CN_ConfirmedLetter), Short)
            aReservation.ContactName = row(CN_ContactName).ToString
            aReservation.ContactNumber = row(CN_ContactNumber).ToString
            aReservation.CreateDate = CType(row(CN_CreateDate), Date)
            aReservation.CreditCardNumber = row(CN_CreditCardNumber).ToString
            aReservation.CreditExpiryDate = row(CN_CreditExpiryDate).ToString
            aReservation.DepAmt = CType(row(CN_DepAmt), Decimal)
            aReservation.DepartureDate = CType(row(CN_DepartureDate), Date)
            aReservation.DepCurrID = CType(row(CN_DepCurrID), Int32)
            aReservation.DepositAmount = CType(row(CN_DepositAmount), Decimal)
            aReservation.GroupID = row(CN_GroupID).ToString
            aReservation.LateCheckInYN = row(CN_LateCheckInYN).ToString
            aReservation.MasterAcc = row(CN_MasterAcc).ToString
            aReservation.MotiveID = CType(row(CN_MotiveID), Int32)
            aReservation.NumberOfDays = CType(row(CN_NumberOfDays), Short)
            aReservation.NumberOfGuests = CType(row(CN_NumberOfGuests), Short)
            aReservation.NumberofRooms = CType(row(CN_NumberofRooms), Short)
            aReservation.Payby = CType(row(CN_Payby), Date)
            aReservation.PayMemo = row(CN_PayMemo).ToString
            aReservation.PaymentType = row(CN_PaymentType).ToString
            aReservation.PayType = row(CN_PayType).ToString
            aReservation.PayVouchNo = row(CN_PayVouchNo).ToString
            aReservation.ReceivedYN = row(CN_ReceivedYN).ToString
            aReservation.ReservationStatus = row(CN_ReservationStatus).ToString
            aReservation.ReservationType = row(CN_ReservationType).ToString
            aReservation.ResId = CType(row(CN_ResId), Int32)
            aReservation.RSTid = CType(row(CN_RSTid), Int32)
            aReservation.SpecialInstructions = row(CN_SpecialInstructions).ToString
            aReservation.TAunqid = CType(row(CN_TAunqid), Int32)
            aReservation.UserCreate = row(CN_UserCreate).ToString
            ' Every setter above marked the object Modified and several added UpdateInstance
            ' entries, so the state is reset to Unchanged and the list cleared; these two lines
            ' must stay after all the assignments or a freshly loaded reservation would look
            ' edited.
            aReservation.DataStateChanged(EntityStateEnum.Unchanged)
            aReservation.UpdateInstance.UpdateList.Clear()
            row = Nothing

            ' The loaded reservation's occupations are fetched by its number, so GROlist holds
            ' them before any caller can call Save.
            aReservation.Exist = True
            'Get GuestRoomOccupations
            aReservation.GROlist = BRADEFEN.GROlist.Create(aReservation.ResNumber)
        Else
            ' Assigning "" over the initial "" is no change, so no substring is taken and no state
            ' change happens until the explicit Added below.
            aReservation.ResNumber = ""
            aReservation.Exist = False
            ' Marked Added so Save sends "Added" as the row state and reads back a new UnqId.
            aReservation.DataStateChanged(EntityStateEnum.Added)
            aReservation.GROlist = BRADEFEN.GROlist.Create("")
        End If

        Return aReservation
    End Function
    ''' <summary>
    ''' Finds the reservation number whose AltType and AltKey both match and then loads it through
    ''' Create(ResNumber), so the result is a new unsaved reservation whenever that lookup yields an
    ''' empty string.
    ''' </summary>
    Public Shared Function Create(ByVal AltType As String, ByVal AltKey As String) As Reservation
        Dim ret As Reservation = Nothing
        ' Each single quote in the inputs is doubled so it stays inside the SQL string literal;
        ' O'Neil becomes O''Neil. Calling ToString on a Nothing argument throws before any query
        ' runs.
        Dim sql As String = "Select ResNumber from Reservation where AltType='" & AltType.ToString().Replace("'", "''") & "' and AltKey='" & AltKey.ToString().Replace("'", "''") & "' "
        Dim ResNumber As String = GMIIdac.DAC.ExecuteScaler(sql)
        ret = Reservation.Create(ResNumber)

        Return ret
    End Function

    ''' <summary>
    ''' Returns True only when the reservation row itself was written; the outcome of each
    ''' occupation save is not reflected in the result.
    ''' </summary>
    Public Function Save() As Boolean
        Dim Success As Boolean = False

        ' Save Reservation
        If Me.ResNumber = "" Then
            ' The last issued sequence is kept in AuxL1 of the option stored under the key
            ' "ResNumber".
            Dim op As Options = Options.Create(CN_ResNumber)
            Dim seqNo As Int32 = op.AuxL1 : seqNo = seqNo + 1
            ' A stored 9998 becomes 9999 and is replaced by 1, so 9999 is never issued; a stored 0
            ' gives 1.
            If seqNo = 9999 Then seqNo = 1
            op.AuxL1 = seqNo
            ' The counter is saved before the reservation, so the number is consumed even if the
            ' save below fails.
            op.Save()
            ' Six date digits plus the zero-padded sequence give a ten-character number; sequence
            ' 7 yields a number ending in 0007, and the ResNumber setter reads that back as ResId
            ' 7. If the save then fails, the number stays assigned and a retry reuses it instead
            ' of drawing another.
            Me.ResNumber = Format(Now(), "yyMMdd") & seqNo.ToString("0000")
        End If


        ' Read only after an insert, to take the generated UnqId.
        Dim dt As DataTable
        Try
            Dim sp As String = My.Resources.SP_ReservationSave()
            ' Every column is sent on every save, whether or not it changed.
            Dim param() As SqlParameter = { _
                            DAC.Parameter(CN_ResNumber, Me.ResNumber), _
                            DAC.Parameter(CN_UnqId, Me.UnqId), _
                            DAC.Parameter(CN_AltKey, Me.AltKey), _
                            DAC.Parameter(CN_AltType, Me.AltType), _
                            DAC.Parameter(CN_AmendDate, Me.AmendDate), _
                            DAC.Parameter(CN_ArrivalDate, Me.ArrivalDate), _
                            DAC.Parameter(CN_CancellationDate, Me.CancellationDate), _
                            DAC.Parameter(CN_ConfirmedLetter, Me.ConfirmedLetter), _
                            DAC.Parameter(CN_ContactName, Me.ContactName), _
                            DAC.Parameter(CN_ContactNumber, Me.ContactNumber), _
                            DAC.Parameter(CN_CreateDate, Me.CreateDate), _
                            DAC.Parameter(CN_CreditCardNumber, Me.CreditCardNumber), _
                            DAC.Parameter(CN_CreditExpiryDate, Me.CreditExpiryDate), _
                            DAC.Parameter(CN_DepAmt, Me.DepAmt), _
                            DAC.Parameter(CN_DepartureDate, Me.DepartureDate), _
                            DAC.Parameter(CN_DepCurrID, Me.DepCurrID), _
                            DAC.Parameter(CN_DepositAmount, Me.DepositAmount), _
                            DAC.Parameter(CN_GroupID, Me.GroupID), _
                            DAC.Parameter(CN_LateCheckInYN, Me.LateCheckInYN), _
                            DAC.Parameter(CN_MasterAcc, Me.MasterAcc), _
                            DAC.Parameter(CN_MotiveID, Me.MotiveID), _
                            DAC.Parameter(CN_NumberOfDays, Me.NumberOfDays), _
                            DAC.Parameter(CN_NumberOfGuests, Me.NumberOfGuests), _
                            DAC.Parameter(CN_NumberofRooms, Me.NumberofRooms), _
                            DAC.Parameter(CN_Payby, Me.Payby), _
                            DAC.Parameter(CN_PayMemo, Me.PayMemo), _
                            DAC.Parameter(CN_PaymentType, Me.PaymentType), _
                            DAC.Parameter(CN_PayType, Me.PayType), _
                            DAC.Parameter(CN_PayVouchNo, Me.PayVouchNo), _
                            DAC.Parameter(CN_ReceivedYN, Me.ReceivedYN), _
                            DAC.Parameter(CN_ReservationStatus, Me.ReservationStatus), _
                            DAC.Parameter(CN_ReservationType, Me.ReservationType), _
                            DAC.Parameter(CN_ResId, Me.ResId), _
                            DAC.Parameter(CN_RSTid, Me.RSTid), _
                            DAC.Parameter(CN_SpecialInstructions, Me.SpecialInstructions), _
                            DAC.Parameter(CN_TAunqid, Me.TAunqid), _
                            DAC.Parameter(CN_UserCreate, Me.UserCreate), _
                            DAC.Parameter(CN_RowState, Me.EntityState.ToString()) _
                        }
            ' The stored procedure chooses between insert and update from the RowState
            ' parameter, which holds the entity state name, such as "Added". A SqlException
            ' from this call is caught and reported by the first handler below.
            ' Success stays False and no room occupations are saved.
            dt = DAC.ExecuteDataTable(sp, param)

            ' perform after insert
            If Me.EntityState = EntityStateEnum.Added Then
                ' After an insert the procedure must return a row containing UnqId; if it returns
                ' none, Rows(0) throws, the general handler reports it and Save returns False.
                ' Assigning through the setter marks the object Modified, which the reset below
                ' undoes.
                Me.UnqId = CType(dt.Rows(0)(CN_UnqId), Int32)

                If Me.ResNumber <> "" Then
                    ' An insert is logged as "Create" with code 1007.
                    Me.WriteLog(Me.ResNumber, 1, "Create", 1007, "", "")
                End If
            Else
                If Me.ResNumber <> "" Then
                    ' IsCancelled decides between the "Cancel" entry with code 1008 and the
                    ' "Amend" entry with code 1009 for any non-insert save.
                    If Me.IsCancelled Then
                        Me.WriteLog(Me.ResNumber, 1, "Cancel", 1008, "", "")
                    Else
                        Me.WriteLog(Me.ResNumber, 1, "Amend", 1009, "", "")
                    End If
                End If
            End If

            ' reset current state to Unchanged
            Me.DataStateChanged(EntityStateEnum.Unchanged)
            ' A new reservation now counts as existing, so a second Save sends "Unchanged" as its
            ' row state instead of "Added".
            Me.Exist = True
            Success = True
        Catch ex As Data.SqlClient.SqlException
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "SQL SP error: " & My.Resources.SP_ReservationSave)
            Success = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, "SQL SP error: " & My.Resources.SP_ReservationSave)
            Success = False
        End Try

        ' Occupations are saved only after the reservation row succeeds, so none are written under
        ' a number that failed to save.
        If Success = True Then
            Dim cnt As Int32 = 0
            For Each GRO As BRADEFEN.GuestRoomOccupation In Me.GROlist
                ' Counts every occupation, including those skipped below, so Guestno is the
                ' 1-based position in GROlist; the third entry gets 3 even if the first two were
                ' skipped.
                cnt = cnt + 1
                If GRO.IsDirty = False Then
                    ' An occupation is skipped only when it, its RPDlist, its Guest and that
                    ' guest's MoreGuest are all unchanged; a change in any one of them saves it.
                    If Not GRO.RPDlist.IsDirtyRPD() AndAlso Not GRO.Guest.IsDirty AndAlso Not GRO.Guest.MoreGuest.IsDirty Then Continue For
                End If
                ' Each saved occupation is stamped with this reservation's number, which for a new
                ' reservation was assigned earlier in this call.
                GRO.ResNumber = Me.ResNumber
                GRO.Guestno = CType(cnt, Short)
                ' Passes this object's CurrentUserName on to the occupation before its own Save
                ' runs.
                GRO.CurrentUserName = Me.CurrentUserName
                GRO.Save()
            Next
        End If

        Return Success
    End Function

#End Region
End Class
