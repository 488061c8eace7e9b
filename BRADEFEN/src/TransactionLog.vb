' Holds one transaction log entry and tracks its change state. Objects are made only by the shared
' Create, which queries the log by LogID unless the ID is 0. A found row fills every field and
' leaves the object Unchanged with Exist True, while a zero or unmatched ID yields an Added object
' with Exist False. Setters report each real change through DataStateChanged, two of them after
' passing the text through CleanStr. Save sends all eleven fields and the state name to the save
' procedure, takes the generated LogID for new entries and resets the state.
Option Strict On
Option Explicit On

Imports GMIIdac

Public Class TransactionLog
  Inherits GMBObase

  '*** Constants
  Private Const CN_LogID As String = "LogID"
  Private Const CN_AccountNumber As String = "AccountNumber"
  Private Const CN_BusDate As String = "BusDate"
  Private Const CN_Dept As String = "Dept"
  Private Const CN_GuestNo As String = "GuestNo"
  Private Const CN_LogDate As String = "LogDate"
  Private Const CN_LogText As String = "LogText"
  Private Const CN_ResNumber As String = "ResNumber"
  Private Const CN_TransID As String = "TransID"
  Private Const CN_Type As String = "Type"
  Private Const CN_UserName As String = "UserName"

  '*** Private Variables
  Private _LogID As Integer = 0
  Private _AccountNumber As String = String.Empty
  Private _BusDate As Date = DefaultDate
  ''' <summary>
  ''' The Int16 type matches the cast used when loading GuestNo, so a column value outside -32768 to
  ''' 32767 makes Create throw an OverflowException.
  ''' </summary>
  Private _GuestNo As Int16 = 0
  ''' <summary>
  ''' Now is evaluated when the object is constructed, so an unsaved entry's LogDate is its creation
  ''' time unless a caller sets another. Loading a row replaces it, and BusDate likewise starts at
  ''' DefaultDate until set or loaded.
  ''' </summary>
  Private _LogDate As Date = Now
  Private _LogText As String = String.Empty
  Private _ResNumber As String = String.Empty
  Private _TransID As Integer = 0
  Private _Dept As String = String.Empty
  Private _Type As String = String.Empty
  Private _User As String = String.Empty

  '***** BEGIN: Constructor
  'Defeats the use of the default constructor to force use of Create to instantiate
  Private Sub New()
  End Sub
  '***** END: Constructor

  '***** BEGIN: PROPERTY: LogID  **************************************
  Public Property LogID() As Integer
    Get
      Return _LogID
    End Get
    Set(ByVal Value As Integer)
      If _LogID <> Value Then
        DataStateChanged(EntityState.Modified, CN_LogID)
        _LogID = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: LogID ***************************************

  '***** BEGIN: PROPERTY: AccountNumber  **************************************
  Public Property AccountNumber() As String
    Get
      Return _AccountNumber
    End Get
    Set(ByVal Value As String)
      ' The value is passed through CleanStr with 20 before the comparison. The change check and
      ' the stored field therefore both use the cleaned text, and assigning text that cleans to
      ' the current value reports nothing.
      Value = CleanStr(Value, 20)
      If _AccountNumber <> Value Then
        DataStateChanged(EntityState.Modified, CN_AccountNumber)
        _AccountNumber = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: AccountNumber ***************************************

  '***** BEGIN: PROPERTY: BusDate  ******************************************
  Public Property BusDate() As Date
    Get
      Return _BusDate
    End Get
    Set(ByVal Value As Date)
      If _BusDate <> Value Then
        DataStateChanged(EntityState.Modified, CN_BusDate)
        _BusDate = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: BusDate ***************************************

  '***** BEGIN: PROPERTY: Dept  **************************************
  Public Property Dept() As String
    Get
      Return _Dept
    End Get
    Set(ByVal Value As String)
      If _Dept <> Value Then
        ' Changes to Dept are reported under the name "DeptID", while Create and Save use the Dept
        ' column. Type and User below are likewise reported as TypeID and UserID.
        DataStateChanged(EntityState.Modified, "DeptID")
        _Dept = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: Dept ***************************************

  '***** BEGIN: PROPERTY: GuestNo  **************************************
  Public Property GuestNo() As Int16
    Get
      Return _GuestNo
    End Get
    Set(ByVal Value As Int16)
      If _GuestNo <> Value Then
        DataStateChanged(EntityState.Modified, CN_GuestNo)
        _GuestNo = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: GuestNo ***************************************

  '***** BEGIN: PROPERTY: LogDate  ******************************************
  Public Property LogDate() As Date
    Get
      Return _LogDate
    End Get
    Set(ByVal Value As Date)
      If _LogDate <> Value Then
        DataStateChanged(EntityState.Modified, CN_LogDate)
        _LogDate = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: LogDate ***************************************

  '***** BEGIN: PROPERTY: LogText  **************************************
  Public Property LogText() As String
    Get
      Return _LogText
    End Get
    Set(ByVal Value As String)
      Value = CleanStr(Value, 254)
      If _LogText <> Value Then
        DataStateChanged(EntityState.Modified, CN_LogText)
        _LogText = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: LogText ***************************************

  '***** BEGIN: PROPERTY: ResNumber  **************************************
  Public Property ResNumber() As String
    Get
      Return _ResNumber
    End Get
    Set(ByVal Value As String)
      If _ResNumber <> Value Then
        DataStateChanged(EntityState.Modified, CN_ResNumber)
        _ResNumber = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: ResNumber ***************************************

  '***** BEGIN: PROPERTY: TransID  **************************************
  Public Property TransID() As Integer
    Get
      Return _TransID
    End Get
    Set(ByVal Value As Integer)
      If _TransID <> Value Then
        DataStateChanged(EntityState.Modified, CN_TransID)
        _TransID = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: TransID ***************************************

  '***** BEGIN: PROPERTY: Type  **************************************
  Public Property [Type]() As String
    Get
      Return _Type
    End Get
    Set(ByVal Value As String)
      If _Type <> Value Then
        DataStateChanged(EntityState.Modified, "TypeID")
        _Type = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: Type ***************************************

  '***** BEGIN: PROPERTY: User  **************************************
  Public Property User() As String
    Get
      Return _User
    End Get
    Set(ByVal Value As String)
      If _User <> Value Then
        DataStateChanged(EntityState.Modified, "UserID")
        _User = Value
      End If
    End Set
  End Property
  '***** END: PROPERTY: User ***************************************

  '***** BEGIN: PROPERTY: Exist  ***************************************
  Private _Exist As Boolean = False
  Public Property Exist() As Boolean
    Get
      Return _Exist
    End Get
    Private Set(ByVal value As Boolean)
      _Exist = value
    End Set
  End Property
  '***** END: PROPERTY: Exist   ***************************************

  '***** BEGIN: Create
  Public Shared Function Create(ByVal LogID As Integer) As TransactionLog
    Dim dt As System.Data.DataTable = Nothing
    ' A LogID of 0 skips the query entirely, so Create(0) returns an empty Added entry without
    ' touching the database. Any other value is looked up.
    If LogID <> 0 Then
      Try
        ' A failed query goes to ProcessException and is not rethrown. dt stays Nothing, so the
        ' else branch runs and the result looks the same as an unknown ID.
        dt = DAC.ExecuteDataTable(My.Resources.SP_TransactionLogRetrieveByID, _
          DAC.Parameter(CN_LogID, LogID))
      Catch ex As Exception
        GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
          "TransactionLog_Create error:  " & My.Resources.SP_TransactionLogRetrieveByID.ToString)
      End Try
    End If

    Dim item As New TransactionLog
    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
      Dim dr As System.Data.DataRow = dt.Rows(0)
      item.LogID = CType(dr(CN_LogID), Integer)
      item.AccountNumber = dr(CN_AccountNumber).ToString
      ' The CType casts throw on DBNull and are outside the Try, so a null LogID, BusDate,
      ' GuestNo, LogDate or TransID in the row reaches the caller as an exception. The text
      ' columns become empty strings through ToString instead.
      item.BusDate = CType(dr(CN_BusDate), Date)
      item.Dept = dr(CN_Dept).ToString
      item.GuestNo = CType(dr(CN_GuestNo), Int16)
      item.LogDate = CType(dr(CN_LogDate), Date)
      item.LogText = dr(CN_LogText).ToString
      item.ResNumber = dr(CN_ResNumber).ToString
      item.TransID = CType(dr(CN_TransID), Integer)
      item.Type = dr(CN_Type).ToString
      item.User = dr(CN_UserName).ToString
      ' Loading through the setters reported Modified for each changed field, and this reset makes
      ' the freshly read entry Unchanged.
      item.DataStateChanged(EntityStateEnum.Unchanged)
      dr = Nothing
      item.Exist = True
    Else
      ' Example: Create(0), or Create(77) with no row, gives LogID 0 or 77, Exist False and state
      ' Added. For 0 the setter reports nothing, since the field is already 0.
      item.LogID = LogID
      item.Exist = False
      item.DataStateChanged(EntityStateEnum.Added)
    End If
    Return item
  End Function
  '***** END: Create

  '***** BEGIN: Save
  Public Function Save() As Boolean
    Dim isok As Boolean = False
    Dim dt As System.Data.DataTable
    Try
      ' Every field is sent regardless of which ones changed, together with the state as its enum
      ' name, such as Added or Modified.
      dt = DAC.ExecuteDataTable(My.Resources.SP_TransactionLogSave, _
        DAC.Parameter(CN_LogID, LogID), _
        DAC.Parameter(CN_AccountNumber, AccountNumber), _
        DAC.Parameter(CN_BusDate, BusDate), _
        DAC.Parameter(CN_Dept, Dept), _
        DAC.Parameter(CN_GuestNo, GuestNo), _
        DAC.Parameter(CN_LogDate, LogDate), _
        DAC.Parameter(CN_LogText, LogText), _
        DAC.Parameter(CN_ResNumber, ResNumber), _
        DAC.Parameter(CN_TransID, TransID), _
        DAC.Parameter(CN_Type, [Type]), _
        DAC.Parameter(CN_UserName, User), _
        DAC.Parameter(CN_RowState, EntityState.ToString))
      ' This has to come before the reset because it reads EntityState. For a new entry, the LogID
      ' from the first returned row replaces the local one, and an empty result makes Rows(0)
      ' throw into the general Catch.
      If EntityState = EntityStateEnum.Added Then LogID = CInt(dt.Rows(0)(CN_LogID))
      ' This clears the Modified state that setting LogID just reported, leaving the saved entry
      ' Unchanged with Exist True.
      DataStateChanged(EntityState.Unchanged)   'reset to remove state
      Exist = True
      isok = True
    Catch ex1 As System.Data.SqlClient.SqlException
      ' Either Catch reports through ProcessException and returns False. The state and Exist are
      ' left untouched, so a later Save resends the same state.
      GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), _
        "TransactionLog_Save error:  " & My.Resources.SP_TransactionLogSave.ToString)
      isok = False
    Catch ex2 As Exception
      GMIIdac.ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), _
        "TransactionLog_Save error:  " & My.Resources.SP_TransactionLogSave.ToString)
      isok = False
    End Try
    Return isok
  End Function
  '***** END: Save
End Class
