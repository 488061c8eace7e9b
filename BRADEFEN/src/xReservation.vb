' Loads, edits and saves one reservation row and its list of guest-room occupations through stored
' procedures. The shared Create overloads fetch a row by reservation number, or first look the
' number up from an alternate type and key. They copy the row in through the property setters,
' then reset the entity state to Unchanged and clear the recorded updates; when no row is found
' they return a fresh object in Added state. Setters mark the entity Modified on real changes, and
' some of them also record the column and value with UpdateInstance. Save takes a reservation
' number from a stored counter when none is set, sends every column, writes a log entry, and then
' saves each changed child occupation.
Option Strict Off
Option Explicit On
Imports GMIIdac
Imports GMIIdac.DAC
Imports System.Data.SqlClient
Imports RalveRel
''' <summary>
''' Objects come only from the shared Create methods because the constructor is private;
''' DataStateChanged, EntityState and UpdateInstance come from GMBObase.
''' </summary>
Public Class xReservation  'xReservation
  Inherits GMBObase


#Region "inhouse data"
  ''' <summary>
  ''' Each name serves as the row column read in Create, the stored-procedure parameter name in Save
  ''' and, for some setters, the key recorded with UpdateInstance, so renaming one changes all of
  ''' these uses.
  ''' </summary>
  Private Const CN_ResNumber = "ResNumber"
  Private Const CN_UnqId = "UnqId"
  Private Const CN_AltKey = "AltKey"
  Private Const CN_AltType = "AltType"
  Private Const CN_AmendDate = "AmendDate"
  Private Const CN_ArrivalDate = "ArrivalDate"
  Private Const CN_CancellationDate = "CancellationDate"
  Private Const CN_ConfirmedLetter = "ConfirmedLetter"
  Private Const CN_ContactName = "ContactName"
  Private Const CN_ContactNumber = "ContactNumber"
  Private Const CN_CreateDate = "CreateDate"
  Private Const CN_CreditCardNumber = "CreditCardNumber"
  Private Const CN_CreditExpiryDate = "CreditExpiryDate"
  Private Const CN_DepAmt = "DepAmt"
  Private Const CN_DepartureDate = "DepartureDate"
  Private Const CN_DepCurrID = "DepCurrID"
  Private Const CN_DepositAmount = "DepositAmount"
  Private Const CN_GroupID = "GroupID"
  Private Const CN_LateCheckInYN = "LateCheckInYN"
  Private Const CN_MasterAcc = "MasterAcc"
  Private Const CN_MotiveID = "MotiveID"
  Private Const CN_NumberOfDays = "NumberOfDays"
  Private Const CN_NumberOfGuests = "NumberOfGuests"
  Private Const CN_NumberofRooms = "NumberofRooms"
  Private Const CN_Payby = "Payby"
  Private Const CN_PayMemo = "PayMemo"
  Private Const CN_PaymentType = "PaymentType"
  Private Const CN_PayType = "PayType"
  Private Const CN_PayVouchNo = "PayVouchNo"
  Private Const CN_ReceivedYN = "ReceivedYN"
  Private Const CN_ReservationStatus = "ReservationStatus"
  Private Const CN_ReservationType = "ReservationType"
  Private Const CN_ResId = "ResId"
  Private Const CN_RSTid = "RSTid"
  Private Const CN_SpecialInstructions = "SpecialInstructions"
  Private Const CN_TAunqid = "TAunqid"
  Private Const CN_UserCreate = "UserCreate"
  Private Const CN_ResId6 = "ResId6"
  Private Const CN_PostMaster = "PostMaster"

#End Region

  ''' <summary>
  ''' These defaults are what a reservation built for a missing row carries into Save: status
  ''' "Unconfirmed", type "CRS", MasterAcc, ReceivedYN and PostMaster "N", MotiveID 1, and user
  ''' "eRes"; _CreateDate takes the clock time when the object is constructed.
  ''' </summary>
  Private _ResNumber As String = String.Empty
  Private _UnqId As Integer = 0
  Private _AltKey As String = String.Empty
  Private _AltType As String = String.Empty
  Private _AmendDate As Date = DefaultDate
  Private _ArrivalDate As Date = DefaultDate
  Private _CancellationDate As Date = DefaultDate
  Private _ConfirmedLetter As Short = 0
  Private _ContactName As String = String.Empty
  Private _ContactNumber As String = String.Empty
  Private _CreateDate As Date = Now()
  Private _CreditCardNumber As String = String.Empty
  Private _CreditExpiryDate As String = String.Empty
  Private _DepAmt As Decimal = 0
  Private _DepartureDate As Date = DefaultDate
  Private _DepCurrID As Integer = 0
  Private _DepositAmount As Decimal = 0
  Private _GroupID As String = String.Empty
  Private _LateCheckInYN As String = String.Empty
  Private _MasterAcc As String = "N"
  Private _MotiveID As Integer = 1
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
  Private _ResId As Integer = 0
  Private _RSTid As Integer = 0
  Private _SpecialInstructions As String = String.Empty
  Private _TAunqid As Integer = 0
  Private _UserCreate As String = "eRes"
  ''' <summary>
  ''' Only Create and Save change this; it becomes True after a row is loaded or a save succeeds.
  ''' </summary>
  Private _Exist As Boolean = False
  Private _ResId6 As Integer = 0
  Private _PostMaster As String = "N"
  ''' <summary>
  ''' Create always fills this, from the loaded reservation number or from "" when no row was found,
  ''' so Save can loop over it without a Nothing check.
  ''' </summary>
  Private _GROlist As xGROlist = Nothing
  Private _Flag As Boolean = False
  Private _IsCancelled As Boolean = False
  Private _Ident As Integer = 0

#Region "properties"
  ''' <summary>
  ''' Besides storing the number, the setter derives ResId and ResId6 from it but records no update;
  ''' when the value equals the current one nothing happens, so assigning "" to a fresh object never
  ''' reaches the Substring calls.
  ''' </summary>
  Property ResNumber() As String
    Get
      Return _ResNumber
    End Get
    Set(ByVal Value As String)
      If _ResNumber <> Value Then
        Dim l_data As String = CN_ResNumber
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ResNumber = Value
        ' The value must be at least 10 characters, which Save's yyMMdd-plus-four-digit format
        ' provides; for "1234560042", Substring(6,4) gives "0042" so ResId is 42, and
        ' Substring(4,6) gives "560042" so ResId6 is 560042.
        ResId = CInt(Value.Substring(6, 4))
        ResId6 = CInt(Value.Substring(4, 6))
      End If
    End Set
  End Property

  Property UnqId() As Integer
    Get
      Return _UnqId
    End Get
    Set(ByVal Value As Integer)
      ' Setters in this region follow one pattern: act only when the value differs, mark the
      ' entity Modified, store the field; this one, like several others, does not call
      ' UpdateInstance.AddUpdate, so the change appears only in EntityState.
      If _UnqId <> Value Then
        Dim l_data As String = CN_UnqId
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _UnqId = Value
      End If
    End Set
  End Property

  Property AltKey() As String
    Get
      Return _AltKey
    End Get
    Set(ByVal Value As String)
      If _AltKey <> Value Then
        Dim l_data As String = CN_AltKey
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _AltKey = Value
        ' AltKey is one of the columns whose change is recorded, by column name and text value, in
        ' the update list.
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property AltType() As String
    Get
      Return _AltType
    End Get
    Set(ByVal Value As String)
      If _AltType <> Value Then
        Dim l_data As String = CN_AltType
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _AltType = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property AmendDate() As Date
    Get
      Return _AmendDate
    End Get
    Set(ByVal Value As Date)
      If _AmendDate <> Value Then
        Dim l_data As String = CN_AmendDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _AmendDate = Value
      End If
    End Set
  End Property

  Property ArrivalDate() As Date
    Get
      Return _ArrivalDate
    End Get
    Set(ByVal Value As Date)
      ' Only the date part is kept and compared, so setting the stored day again with a time of
      ' 14:30 is no change and leaves the entity state alone.
      If _ArrivalDate <> Value.Date Then
        Dim l_data As String = CN_ArrivalDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ArrivalDate = Value.Date
      End If
    End Set
  End Property

  Property CancellationDate() As Date
    Get
      Return _CancellationDate
    End Get
    Set(ByVal Value As Date)
      If _CancellationDate <> Value Then
        Dim l_data As String = CN_CancellationDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _CancellationDate = Value
        ' A cancellation date in year 2099 counts as not cancelled and any other year as
        ' cancelled; IsCancelled changes only here and only when the date itself changes, and Save
        ' uses it to pick the log entry.
        If _CancellationDate.Year = 2099 Then
          IsCancelled = False
        Else
          IsCancelled = True
        End If
      End If
    End Set
  End Property

  Property ConfirmedLetter() As Short
    Get
      Return _ConfirmedLetter
    End Get
    Set(ByVal Value As Short)
      If _ConfirmedLetter <> Value Then
        Dim l_data As String = CN_ConfirmedLetter
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ConfirmedLetter = Value
      End If
    End Set
  End Property

  Property ContactName() As String
    Get
      Return _ContactName
    End Get
    Set(ByVal Value As String)
      ' Cleaning comes before the comparison, so equality is judged on the cleaned text and both
      ' the field and the update list receive that cleaned value.
      Value = CleanStr(Value, 50)
      If _ContactName <> Value Then
        Dim l_data As String = CN_ContactName
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ContactName = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property ContactNumber() As String
    Get
      Return _ContactNumber
    End Get
    Set(ByVal Value As String)
      ' The field keeps the CleanerStr result, but the update list gets a further CleanStr pass
      ' with 0, so the recorded text can differ from the stored one.
      Value = CleanerStr(Value, 200)
      If _ContactNumber <> Value Then
        Dim l_data As String = CN_ContactNumber
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ContactNumber = Value
        UpdateInstance.AddUpdate(l_data, CleanStr(Value.ToString(), 0))
      End If
    End Set
  End Property

  Property CreateDate() As Date
    Get
      Return _CreateDate
    End Get
    Set(ByVal Value As Date)
      If _CreateDate <> Value Then
        Dim l_data As String = CN_CreateDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _CreateDate = Value
      End If
    End Set
  End Property

  Property CreditCardNumber() As String
    Get
      Return _CreditCardNumber
    End Get
    Set(ByVal Value As String)
      ' The card number is cleaned with limit 20 and stored, but is not recorded in the update
      ' list.
      Value = CleanStr(Value, 20)
      If _CreditCardNumber <> Value Then
        Dim l_data As String = CN_CreditCardNumber
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _CreditCardNumber = Value
      End If
    End Set
  End Property

  Property CreditExpiryDate() As String
    Get
      Return _CreditExpiryDate
    End Get
    Set(ByVal Value As String)
      ' The expiry text is cleaned with limit 5 before comparison; like the card number it is not
      ' recorded as an update.
      Value = CleanStr(Value, 5)
      If _CreditExpiryDate <> Value Then
        Dim l_data As String = CN_CreditExpiryDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _CreditExpiryDate = Value
      End If
    End Set
  End Property

  Property DepAmt() As Decimal
    Get
      Return _DepAmt
    End Get
    Set(ByVal Value As Decimal)
      If _DepAmt <> Value Then
        Dim l_data As String = CN_DepAmt
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _DepAmt = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property DepartureDate() As Date
    Get
      Return _DepartureDate
    End Get
    Set(ByVal Value As Date)
      If _DepartureDate <> Value.Date Then
        Dim l_data As String = CN_DepartureDate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _DepartureDate = Value.Date
      End If
    End Set
  End Property

  Property DepCurrID() As Integer
    Get
      Return _DepCurrID
    End Get
    Set(ByVal Value As Integer)
      If _DepCurrID <> Value Then
        Dim l_data As String = CN_DepCurrID
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _DepCurrID = Value
      End If
    End Set
  End Property

  Property DepositAmount() As Decimal
    Get
      Return _DepositAmount
    End Get
    Set(ByVal Value As Decimal)
      If _DepositAmount <> Value Then
        Dim l_data As String = CN_DepositAmount
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _DepositAmount = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property GroupID() As String
    Get
      Return _GroupID
    End Get
    Set(ByVal Value As String)
      ' GroupID is cleaned with limit argument 0 before the comparison and again is stored and
      ' recorded in that cleaned form.
      Value = CleanStr(Value, 0)
      If _GroupID <> Value Then
        Dim l_data As String = CN_GroupID
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _GroupID = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property LateCheckInYN() As String
    Get
      Return _LateCheckInYN
    End Get
    Set(ByVal Value As String)
      If _LateCheckInYN <> Value Then
        Dim l_data As String = CN_LateCheckInYN
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _LateCheckInYN = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property bLateCheckInYN() As Boolean
    Get
      ' Only an exact "Y" reads as True; "N", "", "y" or any other text reads as False.
      Dim result As Boolean = False
      If _LateCheckInYN = "Y" Then
        result = True
      End If
      Return result
    End Get
    Set(ByVal Value As Boolean)
      Dim result As String = "N"
      If Value Then
        result = "Y"
      End If
      ' Writing through LateCheckInYN rather than the field keeps the Modified marking and update
      ' recording of that setter.
      LateCheckInYN = result
    End Set
  End Property

  Property MasterAcc() As String
    Get
      Return _MasterAcc
    End Get
    Set(ByVal Value As String)
      If _MasterAcc <> Value Then
        Dim l_data As String = CN_MasterAcc
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _MasterAcc = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property MotiveID() As Integer
    Get
      Return _MotiveID
    End Get
    Set(ByVal Value As Integer)
      If _MotiveID <> Value Then
        Dim l_data As String = CN_MotiveID
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _MotiveID = Value
      End If
    End Set
  End Property

  Property NumberOfDays() As Short
    Get
      Return _NumberOfDays
    End Get
    Set(ByVal Value As Short)
      If _NumberOfDays <> Value Then
        Dim l_data As String = CN_NumberOfDays
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _NumberOfDays = Value
      End If
    End Set
  End Property

  Property NumberOfGuests() As Short
    Get
      Return _NumberOfGuests
    End Get
    Set(ByVal Value As Short)
      If _NumberOfGuests <> Value Then
        Dim l_data As String = CN_NumberOfGuests
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _NumberOfGuests = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property NumberofRooms() As Short
    Get
      Return _NumberofRooms
    End Get
    Set(ByVal Value As Short)
      If _NumberofRooms <> Value Then
        Dim l_data As String = CN_NumberofRooms
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _NumberofRooms = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property Payby() As Date
    Get
      Return _Payby
    End Get
    Set(ByVal Value As Date)
      If _Payby <> Value Then
        Dim l_data As String = CN_Payby
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _Payby = Value
        ' The update list receives Date.ToString(), which formats with the current culture.
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property PayMemo() As String
    Get
      Return _PayMemo
    End Get
    Set(ByVal Value As String)
      Value = CleanStr(Value, 200)
      If _PayMemo <> Value Then
        Dim l_data As String = CN_PayMemo
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _PayMemo = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property PaymentType() As String
    Get
      Return _PaymentType
    End Get
    Set(ByVal Value As String)
      If _PaymentType <> Value Then
        Dim l_data As String = CN_PaymentType
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _PaymentType = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property PayType() As String
    Get
      Return _PayType
    End Get
    Set(ByVal Value As String)
      If _PayType <> Value Then
        Dim l_data As String = CN_PayType
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _PayType = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property PayVouchNo() As String
    Get
      Return _PayVouchNo
    End Get
    Set(ByVal Value As String)
      If _PayVouchNo <> Value Then
        Dim l_data As String = CN_PayVouchNo
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _PayVouchNo = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property ReceivedYN() As String
    Get
      Return _ReceivedYN
    End Get
    Set(ByVal Value As String)
      If _ReceivedYN <> Value Then
        Dim l_data As String = CN_ReceivedYN
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ReceivedYN = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property bReceivedYN() As Boolean
    Get
      Dim result As Boolean = False
      ' Same mapping as bLateCheckInYN: only "Y" is True, and the setter routes through ReceivedYN
      ' so the change is tracked and recorded.
      If _ReceivedYN = "Y" Then
        result = True
      End If
      Return result
    End Get
    Set(ByVal Value As Boolean)
      Dim result As String = "N"
      If Value Then
        result = "Y"
      End If
      ReceivedYN = result
    End Set
  End Property

  Property ReservationStatus() As String
    Get
      Return _ReservationStatus
    End Get
    Set(ByVal Value As String)
      If _ReservationStatus <> Value Then
        Dim l_data As String = CN_ReservationStatus
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ReservationStatus = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property


  Property ReservationType() As String
    Get
      Return _ReservationType
    End Get
    Set(ByVal Value As String)
      If _ReservationType <> Value Then
        Dim l_data As String = CN_ReservationType
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ReservationType = Value
        UpdateInstance.AddUpdate(l_data, Value.ToString())
      End If
    End Set
  End Property

  Property ResId() As Integer
    Get
      Return _ResId
    End Get
    Set(ByVal Value As Integer)
      If _ResId <> Value Then
        Dim l_data As String = CN_ResId
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        ' ResId is also written by the ResNumber setter, so assigning ResNumber afterwards
        ' replaces any value set here.
        _ResId = Value
      End If
    End Set
  End Property

  Property RSTid() As Integer
    Get
      Return _RSTid
    End Get
    Set(ByVal Value As Integer)
      If _RSTid <> Value Then
        Dim l_data As String = CN_RSTid
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _RSTid = Value
      End If
    End Set
  End Property

  Property SpecialInstructions() As String
    Get
      Return _SpecialInstructions
    End Get
    Set(ByVal Value As String)
      ' The stored text is cleaned by CleanerStr with limit 254, while the update list receives an
      ' extra CleanStr pass with 0, as with ContactNumber.
      Value = CleanerStr(Value, 254)
      If _SpecialInstructions <> Value Then
        Dim l_data As String = CN_SpecialInstructions
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _SpecialInstructions = Value
        UpdateInstance.AddUpdate(l_data, CleanStr(Value.ToString(), 0))
      End If
    End Set
  End Property

  Property TAunqid() As Integer
    Get
      Return _TAunqid
    End Get
    Set(ByVal Value As Integer)
      If _TAunqid <> Value Then
        Dim l_data As String = CN_TAunqid
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _TAunqid = Value
      End If
    End Set
  End Property

  Property UserCreate() As String
    Get
      Return _UserCreate
    End Get
    Set(ByVal Value As String)
      If _UserCreate <> Value Then
        Dim l_data As String = CN_UserCreate
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _UserCreate = Value
      End If
    End Set
  End Property

  Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal Value As Boolean)
      _Exist = Value
    End Set
  End Property

  Property ResId6() As Integer
    Get
      Return _ResId6
    End Get
    Set(ByVal Value As Integer)
      If _ResId6 <> Value Then
        Dim l_data As String = CN_ResId6
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _ResId6 = Value
      End If
    End Set
  End Property

  Property PostMaster() As String
    Get
      Return _PostMaster
    End Get
    Set(ByVal Value As String)
      If _PostMaster <> Value Then
        Dim l_data As String = CN_PostMaster
        MyBase.DataStateChanged(EntityStateEnum.Modified)
        _PostMaster = Value
      End If
    End Set
  End Property

  Property PostMasterInd() As Boolean
    Get
      Dim result As Boolean = False
      ' Only "Y" maps to True; the setter goes through PostMaster, which marks the entity Modified
      ' but records no update.
      If _PostMaster = "Y" Then
        result = True
      End If
      Return result
    End Get
    Set(ByVal Value As Boolean)
      If Not Value Then
        Me.PostMaster = "N"
      Else
        Me.PostMaster = "Y"
      End If
    End Set
  End Property

  Property GROlist() As xGROlist
    Get
      Return _GROlist
    End Get
    Set(ByVal Value As xGROlist)
      ' Assigning the child list does not change the entity state; Save reads it only after the
      ' reservation itself has been saved.
      _GROlist = Value
    End Set
  End Property

  Property IsCancelled() As Boolean
    Get
      Return _IsCancelled
    End Get
    Private Set(ByVal Value As Boolean)
      _IsCancelled = Value
    End Set
  End Property

  Property Flag() As Boolean
    Get
      Return _Flag
    End Get
    Set(ByVal Value As Boolean)
      _Flag = Value
    End Set
  End Property

  Property Ident() As Integer
    Get
      Return _Ident
    End Get
    Set(ByVal Value As Integer)
      _Ident = Value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Private so that every instance goes through Create and gets its state, Exist flag and child
  ''' list set there.
  ''' </summary>
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Returns a loaded object when the procedure yields a row, otherwise a new object in Added
  ''' state; it never returns Nothing.
  ''' </summary>
  Public Shared Function Create(ByVal ResNumber As String) As xReservation
    Dim l_Sp As String
    Dim l_Params() As SqlParameter
    Dim l_DataTable As DataTable = Nothing
    ' An empty number skips the database call entirely, which leaves l_DataTable as Nothing and
    ' yields a new reservation.
    If ResNumber <> "" Then
      Try
        l_Sp = My.Resources.SP_ReservationRetrieveByID
        ReDim l_Params(0)
        l_Params(0) = DAC.Parameter(CN_ResNumber, ResNumber)
        l_DataTable = DAC.ExecuteDataTable(l_Sp, l_Params)
      Catch ex As Exception
        ' A failed retrieval is passed to ErrorHandler and not rethrown; l_DataTable stays
        ' Nothing, so the caller receives a new, unsaved reservation.
        ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Reservation_Create error: " & My.Resources.SP_ReservationRetrieveByID)
      End Try
    End If
    Dim l_xReservation As New xReservation
    If (l_DataTable Is Nothing) OrElse (l_DataTable.Rows.Count <= 0) Then
      With l_xReservation
        ' On a fresh object this assignment equals the current value and changes nothing; the
        ' explicit Added state that follows is what makes Save insert and read back UnqId.
        .ResNumber = ""
        .Exist = False
        .DataStateChanged(EntityStateEnum.Added)
        .GROlist = xGROlist.Create("")
      End With
    Else
      ' Only the first returned row is used; any further rows are ignored.
      Dim l_datarow As DataRow = l_DataTable.Rows(0)
      With l_xReservation
        ' ResNumber is assigned first and derives ResId and ResId6, which the row values at the
        ' ResId and ResId6 assignments below then overwrite with the stored ones.
        .ResNumber = l_datarow(CN_ResNumber).ToString
        ' The columns converted with CInt, CDate, CShort and CDec must not be DBNull, since those
        ' conversions throw on it and this block has no handler.
        .UnqId = CInt(l_datarow(CN_UnqId))
        .AltKey = l_datarow(CN_AltKey).ToString
        .AltType = l_datarow(CN_AltType).ToString
        .AmendDate = CDate(l_datarow(CN_AmendDate))
        .ArrivalDate = CDate(l_datarow(CN_ArrivalDate))
        ' Going through the setter also derives IsCancelled from the loaded date.
        .CancellationDate = CDate(l_datarow(CN_CancellationDate))
        .ConfirmedLetter = CShort(l_datarow(CN_ConfirmedLetter))
        ' The text setters clean their input, so loaded values can differ from the stored column
        ' text and a later Save writes the cleaned form.
        .ContactName = l_datarow(CN_ContactName).ToString
        .ContactNumber = l_datarow(CN_ContactNumber).ToString
        .CreateDate = CDate(l_datarow(CN_CreateDate))
        .CreditCardNumber = l_datarow(CN_CreditCardNumber).ToString
        .CreditExpiryDate = l_datarow(CN_CreditExpiryDate).ToString
        .DepAmt = CDec(l_datarow(CN_DepAmt))
        .DepartureDate = CDate(l_datarow(CN_DepartureDate))
        .DepCurrID = CInt(l_datarow(CN_DepCurrID))
        .DepositAmount = CDec(l_datarow(CN_DepositAmount))
        .GroupID = l_datarow(CN_GroupID).ToString
        .LateCheckInYN = l_datarow(CN_LateCheckInYN).ToString
        .MasterAcc = l_datarow(CN_MasterAcc).ToString
        .MotiveID = CInt(l_datarow(CN_MotiveID))
        .NumberOfDays = CShort(l_datarow(CN_NumberOfDays))
        .NumberOfGuests = CShort(l_datarow(CN_NumberOfGuests))
        .NumberofRooms = CShort(l_datarow(CN_NumberofRooms))
        .Payby = CDate(l_datarow(CN_Payby))
        .PayMemo = l_datarow(CN_PayMemo).ToString
        .PaymentType = l_datarow(CN_PaymentType).ToString
        .PayType = l_datarow(CN_PayType).ToString
        .PayVouchNo = l_datarow(CN_PayVouchNo).ToString
        .ReceivedYN = l_datarow(CN_ReceivedYN).ToString
        .ReservationStatus = l_datarow(CN_ReservationStatus).ToString
        .ReservationType = l_datarow(CN_ReservationType).ToString
        .ResId = CInt(l_datarow(CN_ResId))
        .RSTid = CInt(l_datarow(CN_RSTid))
        .SpecialInstructions = l_datarow(CN_SpecialInstructions).ToString
        .ResId6 = CInt(l_datarow(CN_ResId6))
        .PostMaster = l_datarow(CN_PostMaster).ToString
        .TAunqid = CInt(l_datarow(CN_TAunqid))
        .UserCreate = l_datarow(CN_UserCreate).ToString
        ' Every setter above marked the entity Modified and some recorded updates, so the state is
        ' reset and the list cleared only after the copy; swapping the order would leave a freshly
        ' loaded object looking fully edited.
        .DataStateChanged(EntityStateEnum.Unchanged)
        .UpdateInstance.UpdateList.Clear()
        l_datarow = Nothing
        .Exist = True
        ' Children are loaded by the reservation's own number, after the object is marked as
        ' existing.
        .GROlist = xGROlist.Create(.ResNumber)
      End With
    End If

    Return l_xReservation
  End Function

  ''' <summary>
  ''' Finds the reservation number for an alternate type and key and then delegates to Create by
  ''' number, so a lookup with no match produces the same new object as an empty number.
  ''' </summary>
  Public Shared Function Create(ByVal AltType As String, ByVal AltKey As String) As xReservation
    Dim l_xReservation As xReservation = Nothing
    Dim ResNumber As String
    ' Each single quote in the inputs is doubled so it stays inside the SQL string literal, e.g.
    ' A'B becomes A''B.
    Dim SQL As String = "Select ResNumber from Reservation where AltType='" & AltType.ToString.Replace("'", "''") & "' and AltKey='" & AltKey.ToString.Replace("'", "''") & "' "
    ' With Option Strict Off the scalar result converts implicitly to String before it is passed
    ' on.
    ResNumber = DAC.ExecuteScaler(SQL)
    l_xReservation = xReservation.Create(ResNumber)
    Return l_xReservation
  End Function

  ''' <summary>
  ''' Returns True only when the reservation row itself was saved; child saves run afterwards and do
  ''' not change the result.
  ''' </summary>
  Public Function Save() As Boolean
    Dim l_Sp As String
    Dim l_Params() As SqlParameter
    Dim l_DataTable As DataTable
    Dim l_result = False


    ' A reservation without a number draws the next value from the counter kept in the Options
    ' entry named ResNumber and saves that counter before the reservation is written.
    If Me.ResNumber = "" Then
      Dim xOp As Options
      Dim recnno As Integer
      xOp = BRADEFEN.Options.Create(CN_ResNumber)
      recnno = xOp.AuxL1
      recnno = recnno + 1
      ' The counter wraps before reaching 9999: a stored 9998 becomes 9999 and is reset to 1, so
      ' numbers run from 0001 to 9998.
      If recnno = 9999 Then
        recnno = 1
      End If
      xOp.AuxL1 = recnno
      xOp.Save()
      ' The number is the current yyMMdd plus the four-digit counter, e.g. counter 42 gives a
      ' suffix "0042"; setting it also derives ResId and ResId6.
      Me.ResNumber = Format(Now(), "yyMMdd") & recnno.ToString("0000")
    End If

    Try
      l_Sp = My.Resources.SP_ReservationSave
      ' ReDim with upper bound 39 makes 40 slots, one per parameter below, so adding a column
      ' means raising this bound and adding another assignment.
      ReDim l_Params(39)
      l_Params(0) = DAC.Parameter(CN_ResNumber, Me.ResNumber)
      l_Params(1) = DAC.Parameter(CN_UnqId, Me.UnqId)
      l_Params(2) = DAC.Parameter(CN_AltKey, Me.AltKey)
      l_Params(3) = DAC.Parameter(CN_AltType, Me.AltType)
      l_Params(4) = DAC.Parameter(CN_AmendDate, Me.AmendDate)
      l_Params(5) = DAC.Parameter(CN_ArrivalDate, Me.ArrivalDate)
      l_Params(6) = DAC.Parameter(CN_CancellationDate, Me.CancellationDate)
      l_Params(7) = DAC.Parameter(CN_ConfirmedLetter, Me.ConfirmedLetter)
      l_Params(8) = DAC.Parameter(CN_ContactName, Me.ContactName)
      l_Params(9) = DAC.Parameter(CN_ContactNumber, Me.ContactNumber)
      l_Params(10) = DAC.Parameter(CN_CreateDate, Me.CreateDate)
      l_Params(11) = DAC.Parameter(CN_CreditCardNumber, Me.CreditCardNumber)
      l_Params(12) = DAC.Parameter(CN_CreditExpiryDate, Me.CreditExpiryDate)
      l_Params(13) = DAC.Parameter(CN_DepAmt, Me.DepAmt)
      l_Params(14) = DAC.Parameter(CN_DepartureDate, Me.DepartureDate)
      l_Params(15) = DAC.Parameter(CN_DepCurrID, Me.DepCurrID)
      l_Params(16) = DAC.Parameter(CN_DepositAmount, Me.DepositAmount)
      l_Params(17) = DAC.Parameter(CN_GroupID, Me.GroupID)
      l_Params(18) = DAC.Parameter(CN_LateCheckInYN, Me.LateCheckInYN)
      l_Params(19) = DAC.Parameter(CN_MasterAcc, Me.MasterAcc)
      l_Params(20) = DAC.Parameter(CN_MotiveID, Me.MotiveID)
      l_Params(21) = DAC.Parameter(CN_NumberOfDays, Me.NumberOfDays)
      l_Params(22) = DAC.Parameter(CN_NumberOfGuests, Me.NumberOfGuests)
      l_Params(23) = DAC.Parameter(CN_NumberofRooms, Me.NumberofRooms)
      l_Params(24) = DAC.Parameter(CN_Payby, Me.Payby)
      l_Params(25) = DAC.Parameter(CN_PayMemo, Me.PayMemo)
      l_Params(26) = DAC.Parameter(CN_PaymentType, Me.PaymentType)
      l_Params(27) = DAC.Parameter(CN_PayType, Me.PayType)
      l_Params(28) = DAC.Parameter(CN_PayVouchNo, Me.PayVouchNo)
      l_Params(29) = DAC.Parameter(CN_PostMaster, Me.PostMaster)
      l_Params(30) = DAC.Parameter(CN_ReceivedYN, Me.ReceivedYN)
      l_Params(31) = DAC.Parameter(CN_ReservationStatus, Me.ReservationStatus)
      l_Params(32) = DAC.Parameter(CN_ReservationType, Me.ReservationType)
      l_Params(33) = DAC.Parameter(CN_ResId, Me.ResId)
      l_Params(34) = DAC.Parameter(CN_ResId6, Me.ResId6)
      l_Params(35) = DAC.Parameter(CN_RSTid, Me.RSTid)
      l_Params(36) = DAC.Parameter(CN_SpecialInstructions, Me.SpecialInstructions)
      l_Params(37) = DAC.Parameter(CN_TAunqid, Me.TAunqid)
      l_Params(38) = DAC.Parameter(CN_UserCreate, Me.UserCreate)
      ' The entity state's name goes as the last parameter, so the procedure receives the current
      ' state of this object with the column values.
      l_Params(39) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)
      l_DataTable = DAC.ExecuteDataTable(l_Sp, l_Params)

      ' For a new row the procedure's first returned row must hold the generated UnqId, which is
      ' copied back into this object.
      If Me.EntityState = EntityStateEnum.Added Then
        Me.UnqId = CInt(l_DataTable.Rows(0)(CN_UnqId))
        If Me.ResNumber <> "" Then
          WriteLog(Me.ResNumber, 1, "Create", 1007, "", "")
        End If
      Else
        ' Existing rows are logged as a cancel when IsCancelled is set, otherwise as an amendment.
        If Me.ResNumber <> "" Then
          If Me.IsCancelled Then
            WriteLog(Me.ResNumber, 1, "Cancel", 1008, "", "")
          Else
            WriteLog(Me.ResNumber, 1, "Amend", 1009, "", "")
          End If
        End If
      End If


      ' Only after the procedure and the log call succeed is the entity marked Unchanged and as
      ' existing, so a later Save of this object updates rather than inserts.
      DataStateChanged(EntityStateEnum.Unchanged)
      Me.Exist = True

      l_result = True
    Catch SqlEx As SqlException
      ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, SqlEx), "SQL SP error: " & My.Resources.SP_ReservationSave)
      l_result = False
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "SQL SP error: " & My.Resources.SP_ReservationSave)
      l_result = False
    End Try

    If l_result Then
      Dim GN As Integer
      GN = 0
      ' Children are visited only after a successful save, so new ones can take the reservation
      ' number that was just assigned.
      For Each l_GRO As xGuestRoomOccupation In Me.GROlist
        ' GN counts every child, including skipped ones, so it equals the child's 1-based position
        ' in the list.
        GN = GN + 1
        ' A child that is not dirty is still saved when its RPD list, its guest or the guest's
        ' MoreGuest is dirty; otherwise it is skipped.
        If l_GRO.IsDirty = False Then
          If l_GRO.RPDlist.IsDirtyRPD Then
          ElseIf l_GRO.Guest.IsDirty Then
          ElseIf l_GRO.Guest.MoreGuest.IsDirty Then
          Else
            Continue For
          End If
        End If
        ' Only children not yet in the database get the reservation number and a guest number
        ' equal to their list position.
        If l_GRO.Exist = False Then
          l_GRO.ResNumber = Me.ResNumber
          l_GRO.Guestno = CShort(GN)
        End If
        l_GRO.CurrentUserName = Me.CurrentUserName
        ' The child's Save result is not checked, so a failed child save leaves the method's
        ' return value unchanged.
        l_GRO.Save()
      Next
    End If
    Return l_result
  End Function


End Class 'xReservation
