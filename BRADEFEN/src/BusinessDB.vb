' Maps three database tables to in-memory entities: balancing entries, bank deposits and the
' foreign-currency amounts held by a deposit. Each class is built only through its shared Create,
' which runs the retrieve command named in the resources and copies the first returned row into
' the properties. If no row comes back, Create returns a blank entity marked Added. Every property
' setter flags the entity Modified when the value changes, and Save sends all fields plus the
' current state name to the resource's save command, then marks the entity Unchanged and existing.
Imports RalveRel, GMIIdac
Imports System.Data.SqlClient

''' <summary>
''' One balancing row, keyed by UnqID, whose value is assigned by the save command when the row is
''' inserted.
''' </summary>
Public Class BalancingTemp : Inherits GMBObase

  ''' <summary>
  ''' These names serve both as column names read in Create and as parameter names sent in Save, so
  ''' a column and its parameter must keep the same name.
  ''' </summary>
  Private Const CN_UnqID As String = "UnqID",
    CN_AccountRoom As String = "AccountRoom",
CN_BusDate As String = "BusDate",
CN_CloseBal As String = "CloseBal",
CN_Deposit As String = "Deposit",
CN_GuestNo As String = "GuestNo",
CN_OpenBal As String = "OpenBal",
CN_Payments As String = "Payments",
CN_PCid As String = "PCid",
CN_Postings As String = "Postings",
CN_RecType As String = "RecType",
CN_ResNo As String = "ResNo"
  ''' <summary>
  ''' Defaults are what an entity returned for a missing row keeps until the caller sets values;
  ''' strings start empty rather than Nothing.
  ''' </summary>
  Private _UnqID As Integer = 0,
    _AccountRoom As String = String.Empty,
_BusDate As DateTime = DefaultDate,
_CloseBal As Decimal = 0D,
_Deposit As Decimal = 0D,
_GuestNo As Integer = 0,
_OpenBal As Decimal = 0D,
_Payments As Decimal = 0D,
_PCid As String = String.Empty,
_Postings As Decimal = 0D,
_RecType As String = String.Empty,
_ResNo As String = String.Empty
  ''' <summary>
  ''' Set only by Create and Save, never by callers, so it reflects whether a row was read or
  ''' written.
  ''' </summary>
  Private _Exist As Boolean = False

  ''' <summary>
  ''' Private so that instances come only from Create, which always leaves the entity state set.
  ''' </summary>
  Private Sub New()
  End Sub
  Public Property UnqID() As Integer
    Get
      Return _UnqID
    End Get
    Set(ByVal value As Integer)
      ' Comparing first means that assigning the current value again leaves the entity state
      ' alone, so a reload of the same data does not flag a change.
      If _UnqID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _UnqID = value
      End If
    End Set
  End Property
  Public Property AccountRoom() As String
    Get
      Return _AccountRoom
    End Get
    Set(ByVal value As String)
      ' VB's <> treats Nothing and "" as equal, so assigning Nothing to an empty AccountRoom
      ' neither flags Modified nor stores Nothing; the field stays "".
      If _AccountRoom <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _AccountRoom = value
      End If
    End Set
  End Property
  Public Property BusDate() As DateTime
    Get
      Return _BusDate
    End Get
    Set(ByVal value As DateTime)
      If _BusDate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _BusDate = value
      End If
    End Set
  End Property
  Public Property CloseBal() As Decimal
    Get
      Return _CloseBal
    End Get
    Set(ByVal value As Decimal)
      If _CloseBal <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CloseBal = value
      End If
    End Set
  End Property
  Public Property Deposit() As Decimal
    Get
      Return _Deposit
    End Get
    Set(ByVal value As Decimal)
      If _Deposit <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Deposit = value
      End If
    End Set
  End Property
  Public Property GuestNo() As Integer
    Get
      Return _GuestNo
    End Get
    Set(ByVal value As Integer)
      If _GuestNo <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _GuestNo = value
      End If
    End Set
  End Property
  Public Property OpenBal() As Decimal
    Get
      Return _OpenBal
    End Get
    Set(ByVal value As Decimal)
      If _OpenBal <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _OpenBal = value
      End If
    End Set
  End Property
  Public Property Payments() As Decimal
    Get
      Return _Payments
    End Get
    Set(ByVal value As Decimal)
      If _Payments <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Payments = value
      End If
    End Set
  End Property
  Public Property PCid() As String
    Get
      Return _PCid
    End Get
    Set(ByVal value As String)
      If _PCid <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _PCid = value
      End If
    End Set
  End Property
  Public Property Postings() As Decimal
    Get
      Return _Postings
    End Get
    Set(ByVal value As Decimal)
      If _Postings <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _Postings = value
      End If
    End Set
  End Property
  Public Property RecType() As String
    Get
      Return _RecType
    End Get
    Set(ByVal value As String)
      If _RecType <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _RecType = value
      End If
    End Set
  End Property
  Public Property ResNo() As String
    Get
      Return _ResNo
    End Get
    Set(ByVal value As String)
      If _ResNo <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ResNo = value
      End If
    End Set
  End Property
  ''' <summary>
  ''' Browsable(False) hides this flag from property grids and designers that list the entity's
  ''' properties.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property

  ''' <summary>
  ''' An UnqID of 0 skips the lookup and yields a new entity to insert; any other ID is looked up,
  ''' and a missing row also yields an Added entity carrying that ID.
  ''' </summary>
  Public Shared Function Create(ByVal UnqID As Integer) As BalancingTemp
    Dim DR As DataTable = Nothing
    If UnqID <> 0 Then 'UnqID=0 indicates insert case
      Try
        ' A failure here is reported and swallowed, leaving DR as Nothing, so a failed read
        ' returns the same Added entity as a missing row.
        DR = ExecuteDataTable(My.Resources.Resources.SP_BalancingTempRetrieveByID, Parameter(CN_UnqID, UnqID))
      Catch ex As Exception
        ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BalancingTemp_Create error: " + My.Resources.Resources.SP_BalancingTempRetrieveByID)
      End Try
    End If
    Create = New BalancingTemp
    With Create
      ' Only the first row is used; any further rows returned by the retrieve command are ignored.
      If Not DR Is Nothing AndAlso DR.Rows.Count > 0 Then
        With DR.Rows(0)
          ' These conversions sit outside the Try, so a NULL in a numeric or date column makes
          ' CInt, CDec or CDate throw out of Create to the caller.
          Create.UnqID = CInt(.Item(CN_UnqID))
          ' ToString turns a NULL column into an empty string, so text fields never receive
          ' DBNull.
          Create.AccountRoom = .Item(CN_AccountRoom).ToString
          Create.BusDate = CDate(.Item(CN_BusDate))
          Create.CloseBal = CDec(.Item(CN_CloseBal))
          Create.Deposit = CDec(.Item(CN_Deposit))
          Create.GuestNo = CInt(.Item(CN_GuestNo))
          Create.OpenBal = CDec(.Item(CN_OpenBal))
          Create.Payments = CDec(.Item(CN_Payments))
          Create.PCid = .Item(CN_PCid).ToString
          Create.Postings = CDec(.Item(CN_Postings))
          Create.RecType = .Item(CN_RecType).ToString
          Create.ResNo = .Item(CN_ResNo).ToString
          ' Each setter above flagged the entity Modified while loading, so the state is reset
          ' here to show the loaded values match the database.
          Create.DataStateChanged(EntityStateEnum.Unchanged)
        End With

        .Exist = True
      Else
        ' For UnqID 0 this matches the default and the setter flags nothing; a non-zero ID flags
        ' Modified, which the Added call below then replaces.
        .UnqID = UnqID
        .Exist = False
        .DataStateChanged(EntityStateEnum.Added)
      End If
    End With
  End Function

  ''' <summary>
  ''' Returns True on success and False after reporting any error; on failure the entity keeps its
  ''' state and Exist value, so it can be saved again.
  ''' </summary>
  Public Function Save() As Boolean
    Try
      ' The state is passed as its enum name, for example "Added" or "Modified", telling the save
      ' command whether the row is new or changed.
      Dim DR As DataTable = ExecuteDataTable(My.Resources.Resources.SP_BalancingTempSave,
                                             Parameter(CN_UnqID, Me.UnqID),
Parameter(CN_AccountRoom, Me.AccountRoom),
Parameter(CN_BusDate, Me.BusDate),
Parameter(CN_CloseBal, Me.CloseBal),
Parameter(CN_Deposit, Me.Deposit),
Parameter(CN_GuestNo, Me.GuestNo),
Parameter(CN_OpenBal, Me.OpenBal),
Parameter(CN_Payments, Me.Payments),
Parameter(CN_PCid, Me.PCid),
Parameter(CN_Postings, Me.Postings),
Parameter(CN_RecType, Me.RecType),
Parameter(CN_ResNo, Me.ResNo),
Parameter(CN_RowState, Me.EntityState.ToString))
      ' The check must come before the state reset below, since afterwards the state is no longer
      ' Added; it requires the save command to return a row with UnqID on insert.
      If Me.EntityState = EntityStateEnum.Added Then
        ' Assigning the new key flags Modified through the setter, which the next line clears.
        Me.UnqID = CInt(DR.Rows(0).Item(CN_UnqID))
      End If
      ' After a successful write the in-memory values match the stored row, so later edits start
      ' from Unchanged.
      DataStateChanged(EntityStateEnum.Unchanged)
      Exist = True
      Return True

    Catch ex As SqlClient.SqlException
      ' Database errors are caught apart from other errors so each is reported with the save
      ' command's resource name.
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BalancingTemp_Save error: " + My.Resources.Resources.SP_BalancingTempSave)
      Return False
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BalancingTemp_Create error: " + My.Resources.Resources.SP_BalancingTempSave)
      Return False
    End Try
  End Function
End Class
''' <summary>
''' One bank deposit, keyed by BankDepID; unlike BalancingTemp, its Save never reads a key back, so
''' the ID given to Create is the one saved.
''' </summary>
Public Class BankDeposit : Inherits GMBObase

  Private Const CN_BankDepID As String = "BankDepID",
    CN_AccountBranch As String = "AccountBranch",
CN_AccountNumber As String = "AccountNumber",
CN_BankName As String = "BankName",
CN_BronzeAmount As String = "BronzeAmount",
CN_CashTotalAmount As String = "CashTotalAmount",
CN_ChequeTotalAmount As String = "ChequeTotalAmount",
CN_CreditTotalAmount As String = "CreditTotalAmount",
CN_DepositDate As String = "DepositDate",
CN_DepositNumber As String = "DepositNumber",
CN_LikeCashTot As String = "LikeCashTot",
CN_NameToCredit As String = "NameToCredit",
CN_NickelAmount As String = "NickelAmount",
CN_NotesAmount As String = "NotesAmount",
CN_PaidInByName As String = "PaidInByName",
CN_SysCash As String = "SysCash",
CN_VoucherTotalAmount As String = "VoucherTotalAmount"
  ''' <summary>
  ''' Same default rules as BalancingTemp; DepositNumber is a Short, so it holds values only up to
  ''' 32767.
  ''' </summary>
  Private _BankDepID As Integer = 0,
    _AccountBranch As String = String.Empty,
_AccountNumber As String = String.Empty,
_BankName As String = String.Empty,
_BronzeAmount As Decimal = 0D,
_CashTotalAmount As Decimal = 0D,
_ChequeTotalAmount As Decimal = 0D,
_CreditTotalAmount As Decimal = 0D,
_DepositDate As DateTime = DefaultDate,
_DepositNumber As Short = 0,
_LikeCashTot As Decimal = 0D,
_NameToCredit As String = String.Empty,
_NickelAmount As Decimal = 0D,
_NotesAmount As Decimal = 0D,
_PaidInByName As String = String.Empty,
_SysCash As Decimal = 0D,
_VoucherTotalAmount As Decimal = 0D
  Private _Exist As Boolean = False

  ''' <summary>
  ''' Private so instances come only through Create.
  ''' </summary>
  Private Sub New()
  End Sub
  Public Property BankDepID() As Integer
    Get
      Return _BankDepID
    End Get
    Set(ByVal value As Integer)
      If _BankDepID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _BankDepID = value
      End If
    End Set
  End Property
  Public Property AccountBranch() As String
    Get
      Return _AccountBranch
    End Get
    Set(ByVal value As String)
      If _AccountBranch <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _AccountBranch = value
      End If
    End Set
  End Property
  Public Property AccountNumber() As String
    Get
      Return _AccountNumber
    End Get
    Set(ByVal value As String)
      If _AccountNumber <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _AccountNumber = value
      End If
    End Set
  End Property
  Public Property BankName() As String
    Get
      Return _BankName
    End Get
    Set(ByVal value As String)
      If _BankName <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _BankName = value
      End If
    End Set
  End Property
  Public Property BronzeAmount() As Decimal
    Get
      Return _BronzeAmount
    End Get
    Set(ByVal value As Decimal)
      If _BronzeAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _BronzeAmount = value
      End If
    End Set
  End Property
  Public Property CashTotalAmount() As Decimal
    Get
      Return _CashTotalAmount
    End Get
    Set(ByVal value As Decimal)
      If _CashTotalAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CashTotalAmount = value
      End If
    End Set
  End Property
  Public Property ChequeTotalAmount() As Decimal
    Get
      Return _ChequeTotalAmount
    End Get
    Set(ByVal value As Decimal)
      If _ChequeTotalAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _ChequeTotalAmount = value
      End If
    End Set
  End Property
  Public Property CreditTotalAmount() As Decimal
    Get
      Return _CreditTotalAmount
    End Get
    Set(ByVal value As Decimal)
      If _CreditTotalAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CreditTotalAmount = value
      End If
    End Set
  End Property
  Public Property DepositDate() As DateTime
    Get
      Return _DepositDate
    End Get
    Set(ByVal value As DateTime)
      If _DepositDate <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DepositDate = value
      End If
    End Set
  End Property
  Public Property DepositNumber() As Short
    Get
      Return _DepositNumber
    End Get
    Set(ByVal value As Short)
      ' A Short comparison; values above 32767 cannot reach this setter because they fail to
      ' convert first.
      If _DepositNumber <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _DepositNumber = value
      End If
    End Set
  End Property
  Public Property LikeCashTot() As Decimal
    Get
      Return _LikeCashTot
    End Get
    Set(ByVal value As Decimal)
      If _LikeCashTot <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _LikeCashTot = value
      End If
    End Set
  End Property
  Public Property NameToCredit() As String
    Get
      Return _NameToCredit
    End Get
    Set(ByVal value As String)
      If _NameToCredit <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _NameToCredit = value
      End If
    End Set
  End Property
  Public Property NickelAmount() As Decimal
    Get
      Return _NickelAmount
    End Get
    Set(ByVal value As Decimal)
      If _NickelAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _NickelAmount = value
      End If
    End Set
  End Property
  Public Property NotesAmount() As Decimal
    Get
      Return _NotesAmount
    End Get
    Set(ByVal value As Decimal)
      If _NotesAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _NotesAmount = value
      End If
    End Set
  End Property
  Public Property PaidInByName() As String
    Get
      Return _PaidInByName
    End Get
    Set(ByVal value As String)
      If _PaidInByName <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _PaidInByName = value
      End If
    End Set
  End Property
  Public Property SysCash() As Decimal
    Get
      Return _SysCash
    End Get
    Set(ByVal value As Decimal)
      If _SysCash <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _SysCash = value
      End If
    End Set
  End Property
  Public Property VoucherTotalAmount() As Decimal
    Get
      Return _VoucherTotalAmount
    End Get
    Set(ByVal value As Decimal)
      If _VoucherTotalAmount <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _VoucherTotalAmount = value
      End If
    End Set
  End Property
  <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property

  ''' <summary>
  ''' The lookup always runs, including for ID 0, and a missing or failed read returns an Added
  ''' entity carrying the requested ID.
  ''' </summary>
  Public Shared Function Create(ByVal BankDepID As Integer) As BankDeposit
    Dim DR As DataTable = Nothing
    Try
      DR = ExecuteDataTable(My.Resources.Resources.SP_BankDepositRetrieveByID, Parameter(CN_BankDepID, BankDepID))
    Catch ex As Exception
      ' Reported and swallowed, so a failed read looks the same as a missing row to the caller.
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankDeposit_Create error: " + My.Resources.Resources.SP_BankDepositRetrieveByID)
    End Try
    Create = New BankDeposit
    With Create
      If Not DR Is Nothing AndAlso DR.Rows.Count > 0 Then
        With DR.Rows(0)
          Create.BankDepID = CInt(.Item(CN_BankDepID))
          Create.AccountBranch = .Item(CN_AccountBranch).ToString
          Create.AccountNumber = .Item(CN_AccountNumber).ToString
          Create.BankName = .Item(CN_BankName).ToString
          Create.BronzeAmount = CDec(.Item(CN_BronzeAmount))
          Create.CashTotalAmount = CDec(.Item(CN_CashTotalAmount))
          Create.ChequeTotalAmount = CDec(.Item(CN_ChequeTotalAmount))
          Create.CreditTotalAmount = CDec(.Item(CN_CreditTotalAmount))
          Create.DepositDate = CDate(.Item(CN_DepositDate))
          ' CShort throws OverflowException if the column holds a value outside the Short range,
          ' such as 40000, and this throw leaves Create.
          Create.DepositNumber = CShort(.Item(CN_DepositNumber))
          Create.LikeCashTot = CDec(.Item(CN_LikeCashTot))
          Create.NameToCredit = .Item(CN_NameToCredit).ToString
          Create.NickelAmount = CDec(.Item(CN_NickelAmount))
          Create.NotesAmount = CDec(.Item(CN_NotesAmount))
          Create.PaidInByName = .Item(CN_PaidInByName).ToString
          Create.SysCash = CDec(.Item(CN_SysCash))
          Create.VoucherTotalAmount = CDec(.Item(CN_VoucherTotalAmount))
          ' Clears the Modified flag set by each setter during loading.
          Create.DataStateChanged(EntityStateEnum.Unchanged)
        End With

        .Exist = True
      Else
        ' Setting the ID flags Modified when it differs from 0; the Added call two lines down
        ' replaces that state.
        .BankDepID = BankDepID
        .Exist = False
        .DataStateChanged(EntityStateEnum.Added)
      End If
    End With
  End Function

  ''' <summary>
  ''' Sends every field and the state name; the returned table is not read, so no generated key
  ''' comes back.
  ''' </summary>
  Public Function Save() As Boolean
    Try
      Dim DR As DataTable = ExecuteDataTable(My.Resources.Resources.SP_BankDepositSave,
                                             Parameter(CN_BankDepID, Me.BankDepID),
Parameter(CN_AccountBranch, Me.AccountBranch),
Parameter(CN_AccountNumber, Me.AccountNumber),
Parameter(CN_BankName, Me.BankName),
Parameter(CN_BronzeAmount, Me.BronzeAmount),
Parameter(CN_CashTotalAmount, Me.CashTotalAmount),
Parameter(CN_ChequeTotalAmount, Me.ChequeTotalAmount),
Parameter(CN_CreditTotalAmount, Me.CreditTotalAmount),
Parameter(CN_DepositDate, Me.DepositDate),
Parameter(CN_DepositNumber, Me.DepositNumber),
Parameter(CN_LikeCashTot, Me.LikeCashTot),
Parameter(CN_NameToCredit, Me.NameToCredit),
Parameter(CN_NickelAmount, Me.NickelAmount),
Parameter(CN_NotesAmount, Me.NotesAmount),
Parameter(CN_PaidInByName, Me.PaidInByName),
Parameter(CN_SysCash, Me.SysCash),
Parameter(CN_VoucherTotalAmount, Me.VoucherTotalAmount),
Parameter(CN_RowState, Me.EntityState.ToString))
      ' Reached only if the command did not throw, so state and Exist change only on success.
      DataStateChanged(EntityStateEnum.Unchanged)
      Exist = True
      Return True

    Catch ex As SqlClient.SqlException
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankDeposit_Save error: " + My.Resources.Resources.SP_BankDepositSave)
      Return False
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankDeposit_Create error: " + My.Resources.Resources.SP_BankDepositSave)
      Return False
    End Try
  End Function
End Class
''' <summary>
''' A foreign-currency amount within a bank deposit, identified by the pair of deposit ID and
''' currency ID.
''' </summary>
Public Class BankFC : Inherits GMBObase

  Private Const CN_BankDepID As String = "BankDepID",
    CN_CurrID As String = "CurrID",
CN_CurrVal As String = "CurrVal"
  Private _BankDepID As Integer = 0,
    _CurrID As Integer = 0,
_CurrVal As Decimal = 0D
  Private _Exist As Boolean = False

  Private Sub New()
  End Sub
  Public Property BankDepID() As Integer
    Get
      Return _BankDepID
    End Get
    Set(ByVal value As Integer)
      If _BankDepID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _BankDepID = value
      End If
    End Set
  End Property
  Public Property CurrID() As Integer
    Get
      Return _CurrID
    End Get
    Set(ByVal value As Integer)
      If _CurrID <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CurrID = value
      End If
    End Set
  End Property
  Public Property CurrVal() As Decimal
    Get
      Return _CurrVal
    End Get
    Set(ByVal value As Decimal)
      If _CurrVal <> value Then
        DataStateChanged(EntityStateEnum.Modified)
        _CurrVal = value
      End If
    End Set
  End Property
  <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property

  ''' <summary>
  ''' Both keys are sent to the lookup; a missing pair produces an Added entity with both keys set,
  ''' ready to insert.
  ''' </summary>
  Public Shared Function Create(ByVal BankDepID As Integer, ByVal CurrID As Integer) As BankFC
    Dim DR As DataTable = Nothing
    Try
      ' Errors are reported and DR stays Nothing, so the Added branch below runs.
      DR = ExecuteDataTable(My.Resources.Resources.SP_BankFCRetrieveByID, Parameter(CN_BankDepID, BankDepID), Parameter(CN_CurrID, CurrID))
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankFC_Create error: " + My.Resources.Resources.SP_BankFCRetrieveByID)
    End Try
    Create = New BankFC
    With Create
      If Not DR Is Nothing AndAlso DR.Rows.Count > 0 Then
        With DR.Rows(0)
          Create.BankDepID = CInt(.Item(CN_BankDepID))
          Create.CurrID = CInt(.Item(CN_CurrID))
          Create.CurrVal = CDec(.Item(CN_CurrVal))
          ' Resets the Modified state left by the three setters above.
          Create.DataStateChanged(EntityStateEnum.Unchanged)
        End With

        .Exist = True
      Else
        ' Each key setter may flag Modified; the Added call below overrides it.
        .BankDepID = BankDepID
        .CurrID = CurrID
        .Exist = False
        .DataStateChanged(EntityStateEnum.Added)
      End If
    End With
  End Function

  ''' <summary>
  ''' Sends both keys, the amount and the state name; the result table is not read, since the keys
  ''' are already known.
  ''' </summary>
  Public Function Save() As Boolean
    Try
      Dim DR As DataTable = ExecuteDataTable(My.Resources.Resources.SP_BankFCSave,
                                             Parameter(CN_BankDepID, Me.BankDepID),
Parameter(CN_CurrID, Me.CurrID),
Parameter(CN_CurrVal, Me.CurrVal),
Parameter(CN_RowState, Me.EntityState.ToString))
      ' Only after the command succeeds is the entity marked Unchanged and existing.
      DataStateChanged(EntityStateEnum.Unchanged)
      Exist = True
      Return True

    Catch ex As SqlClient.SqlException
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankFC_Save error: " + My.Resources.Resources.SP_BankFCSave)
      Return False
    Catch ex As Exception
      ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "BankFC_Create error: " + My.Resources.Resources.SP_BankFCSave)
      Return False
    End Try
  End Function
End Class
