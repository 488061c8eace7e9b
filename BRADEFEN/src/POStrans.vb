' Maps three record types (POStrans, PPOR and PPORcredit) onto business objects that are loaded
' and stored only through stored procedures named in My.Resources. A caller gets an instance only
' from the shared Create factory, which runs the retrieve procedure and either fills the object
' from the first returned row, marking it Unchanged with Exist True, or returns an empty object
' marked Added. Each property setter reports Modified through the GMBObase DataStateChanged call
' whenever a value really changes. Save sends every persisted field plus the current entity state
' as text to the save procedure, takes back the new UnqID when the state was Added, then resets
' the state to Unchanged and sets Exist. Errors in either step are passed to ProcessException, and
' Save reports them to its caller as False.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

''' <summary>
''' Holds one POStrans row: account, guest, room and reservation text, four department/sales pairs,
''' a tips pair, identifiers, and the raw message text, all read and written by column name.
''' </summary>
Public Class POStrans
    Inherits GMBObase
    
#Region " Column Names "
    ''' <summary>
    ''' Each constant is used twice: as the DataRow column name in Create and as the parameter name
    ''' in Save, so renaming one changes both the column read and the parameter sent.
    ''' </summary>
    Const CN_UnqID As String = "UnqID"
    Const CN_AccountNo As String = "AccountNo"
    Const CN_CreateDate As String = "CreateDate"
    Const CN_DeptS1 As String = "DeptS1"
    Const CN_DeptS2 As String = "DeptS2"
    Const CN_DeptS3 As String = "DeptS3"
    Const CN_DeptS4 As String = "DeptS4"
    Const CN_DeptTips As String = "DeptTips"
    Const CN_GuestNo As String = "GuestNo"
    Const CN_Guid As String = "Guid"
    Const CN_POSid As String = "POSid"
    Const CN_RawMess As String = "RawMess"
    Const CN_ResNumber As String = "ResNumber"
    Const CN_Room As String = "Room"
    Const CN_Sales1 As String = "Sales1"
    Const CN_Sales2 As String = "Sales2"
    Const CN_Sales3 As String = "Sales3"
    Const CN_Sales4 As String = "Sales4"
    Const CN_Tips As String = "Tips"
    Const CN_TransID As String = "TransID"
#End Region

#Region " Properties "
    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' The equality test runs before DataStateChanged, so assigning the value already held
            ' leaves the entity state untouched; only a real change reports Modified, and it is
            ' reported before the field is overwritten.
            If _UnqID = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _UnqID = Value
        End Set
    End Property

    Private _AccountNo As String = String.Empty
    Public Property AccountNo() As String
        Get
            Return _AccountNo
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing as equal to String.Empty, so assigning Nothing to
            ' a field that still holds its empty default exits here, and the field keeps
            ' String.Empty rather than becoming Nothing.
            If _AccountNo = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _AccountNo = Value
        End Set
    End Property

    Private _CreateDate As Date = DefaultDate
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal Value As Date)
            ' Date equality compares the full date and time value, so assigning the same day with
            ' a different time still counts as a change.
            If _CreateDate = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _CreateDate = Value
        End Set
    End Property

    Private _DeptS1 As String = String.Empty
    Public Property DeptS1() As String
        Get
            Return _DeptS1
        End Get
        Set(ByVal Value As String)
            If _DeptS1 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DeptS1 = Value
        End Set
    End Property

    Private _DeptS2 As String = String.Empty
    Public Property DeptS2() As String
        Get
            Return _DeptS2
        End Get
        Set(ByVal Value As String)
            If _DeptS2 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DeptS2 = Value
        End Set
    End Property

    Private _DeptS3 As String = String.Empty
    Public Property DeptS3() As String
        Get
            Return _DeptS3
        End Get
        Set(ByVal Value As String)
            If _DeptS3 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DeptS3 = Value
        End Set
    End Property

    Private _DeptS4 As String = String.Empty
    Public Property DeptS4() As String
        Get
            Return _DeptS4
        End Get
        Set(ByVal Value As String)
            If _DeptS4 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DeptS4 = Value
        End Set
    End Property

    Private _DeptTips As String = String.Empty
    Public Property DeptTips() As String
        Get
            Return _DeptTips
        End Get
        Set(ByVal Value As String)
            If _DeptTips = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _DeptTips = Value
        End Set
    End Property

    Private _GuestNo As Integer = 0
    Public Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            If _GuestNo = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _GuestNo = Value
        End Set
    End Property

    Private _Guid As String = String.Empty
    Public Property Guid() As String
        Get
            Return _Guid
        End Get
        Set(ByVal Value As String)
            If _Guid = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Guid = Value
        End Set
    End Property

    Private _POSid As String = String.Empty
    Public Property POSid() As String
        Get
            Return _POSid
        End Get
        Set(ByVal Value As String)
            If _POSid = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _POSid = Value
        End Set
    End Property

    Private _RawMess As String = String.Empty
    Public Property RawMess() As String
        Get
            Return _RawMess
        End Get
        Set(ByVal Value As String)
            If _RawMess = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _RawMess = Value
        End Set
    End Property

    Private _ResNumber As String = String.Empty
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal Value As String)
            If _ResNumber = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _ResNumber = Value
        End Set
    End Property

    Private _Room As String = String.Empty
    Public Property Room() As String
        Get
            Return _Room
        End Get
        Set(ByVal Value As String)
            If _Room = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Room = Value
        End Set
    End Property

    Private _Sales1 As Decimal = 0
    Public Property Sales1() As Decimal
        Get
            Return _Sales1
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality ignores scale, so setting 12.50 when 12.5 is held exits early and
            ' does not mark the object Modified.
            If _Sales1 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Sales1 = Value
        End Set
    End Property

    Private _Sales2 As Decimal = 0
    Public Property Sales2() As Decimal
        Get
            Return _Sales2
        End Get
        Set(ByVal Value As Decimal)
            If _Sales2 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Sales2 = Value
        End Set
    End Property

    Private _Sales3 As Decimal = 0
    Public Property Sales3() As Decimal
        Get
            Return _Sales3
        End Get
        Set(ByVal Value As Decimal)
            If _Sales3 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Sales3 = Value
        End Set
    End Property

    Private _Sales4 As Decimal = 0
    Public Property Sales4() As Decimal
        Get
            Return _Sales4
        End Get
        Set(ByVal Value As Decimal)
            If _Sales4 = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Sales4 = Value
        End Set
    End Property

    Private _Tips As Decimal = 0
    Public Property Tips() As Decimal
        Get
            Return _Tips
        End Get
        Set(ByVal Value As Decimal)
            If _Tips = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _Tips = Value
        End Set
    End Property

    Private _TransID As String = String.Empty
    Public Property TransID() As String
        Get
            Return _TransID
        End Get
        Set(ByVal Value As String)
            If _TransID = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _TransID = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only inside this class: True once Create has loaded a row or Save has succeeded, False
    ''' for a fresh object from Create. Browsable(False) hides it from property grids and designers.
    ''' </summary>
    Private _Exist As Boolean = False
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region " Constructor "
    Private Sub New()
        'nothing to construct here 
        ' we maintain a private constructor even if nothing is to be done so client code cannot create instances using "Dim itm as New Item" 
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Returns a POStrans for the given key: a loaded, Unchanged instance when the retrieve
    ''' procedure returns at least one row, otherwise a blank Added instance carrying the requested
    ''' UnqID.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As POStrans
        Dim dt As DataTable = Nothing
        ' A key of 0 skips the database call, so Create(0) always yields a new blank record
        ' without a round trip.
        If UnqID <> 0 Then
            Try
                dt = ExecuteDataTable(My.Resources.SP_POStransRetrieveByID, Parameter(CN_UnqID, UnqID))
            Catch ex As Exception
                ' If ProcessException returns instead of throwing, dt is still Nothing here, so a
                ' failed lookup falls into the Else branch below and looks the same as a row that
                ' was not found.
                ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "POStrans_Create error: " & My.Resources.SP_POStransRetrieveByID)
            End Try
        End If

        Dim result As New POStrans

        ' Only the first row is used; any further rows returned by the procedure are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            ' Loading goes through the public setters, so each field that differs from its default
            ' reports Modified; these conversions also sit outside the Try, so a DBNull or bad
            ' value makes CInt, CDate or CDec throw straight to the caller.
            result.UnqID = CInt(row(CN_UnqID))
            ' ToString on a DBNull column gives an empty string, so the text fields load as
            ' String.Empty when the column is null.
            result.AccountNo = row(CN_AccountNo).ToString
            result.CreateDate = CDate(row(CN_CreateDate))
            result.DeptS1 = row(CN_DeptS1).ToString
            result.DeptS2 = row(CN_DeptS2).ToString
            result.DeptS3 = row(CN_DeptS3).ToString
            result.DeptS4 = row(CN_DeptS4).ToString
            result.DeptTips = row(CN_DeptTips).ToString
            result.GuestNo = CInt(row(CN_GuestNo))
            result.Guid = row(CN_Guid).ToString
            result.POSid = row(CN_POSid).ToString
            result.RawMess = row(CN_RawMess).ToString
            result.ResNumber = row(CN_ResNumber).ToString
            result.Room = row(CN_Room).ToString
            result.Sales1 = CDec(row(CN_Sales1))
            result.Sales2 = CDec(row(CN_Sales2))
            result.Sales3 = CDec(row(CN_Sales3))
            result.Sales4 = CDec(row(CN_Sales4))
            result.Tips = CDec(row(CN_Tips))
            result.TransID = row(CN_TransID).ToString

            ' Must follow all the setter calls above, since each of them reported Modified; moving
            ' it earlier would leave a freshly loaded record looking changed.
            result.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            result.Exist = True
        Else
            ' Example: Create(0) reaches here with UnqID already 0, so the setter exits without
            ' reporting Modified; the object is then Added with Exist False and UnqID 0 until Save
            ' replaces the key.
            result.UnqID = UnqID
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Writes the object through the save procedure and returns True on success; on any exception
    ''' it returns False and leaves the entity state and Exist as they were before the call.
    ''' </summary>
    Public Function Save() As Boolean
        ' Starts False, so any exception path that skips the success assignment returns False.
        Dim _Success As Boolean = False
        ' CreateDate is read by Create but is not among the parameters sent below, and RowState
        ' carries the enum member name (for example "Added" or "Modified"). The Added check has to
        ' run before the state is reset to Unchanged, or the returned UnqID would never be read;
        ' if an Added save returns no rows, the row index throws and the general handler returns
        ' False.
        Try
            ' SP accepts RowState. The SP uses that to determine whether it is to do Insert/Update/Delete 
            ' Thus all the controlling logic is left to the SP 
            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_POStransSave, _
                Parameter(CN_UnqID, UnqID), _
                Parameter(CN_AccountNo, AccountNo), _
                Parameter(CN_DeptS1, DeptS1), _
                Parameter(CN_DeptS2, DeptS2), _
                Parameter(CN_DeptS3, DeptS3), _
                Parameter(CN_DeptS4, DeptS4), _
                Parameter(CN_DeptTips, DeptTips), _
                Parameter(CN_GuestNo, GuestNo), _
                Parameter(CN_Guid, Guid), _
                Parameter(CN_POSid, POSid), _
                Parameter(CN_RawMess, RawMess), _
                Parameter(CN_ResNumber, ResNumber), _
                Parameter(CN_Room, Room), _
                Parameter(CN_Sales1, Sales1), _
                Parameter(CN_Sales2, Sales2), _
                Parameter(CN_Sales3, Sales3), _
                Parameter(CN_Sales4, Sales4), _
                Parameter(CN_Tips, Tips), _
                Parameter(CN_TransID, TransID), _
                Parameter(CN_RowState, EntityState.ToString) _
            )

            ' Retrieve ID. All INSERT SP must return ID column 
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0).Item(CN_UnqID))

            ' The Sproc returns nothing except the ID. Hence forth the object has no difference from the DB 
            DataStateChanged(EntityStateEnum.Unchanged)
            ' Set after any successful save, so an object that came from Create as Added now
            ' reports Exist True.
            Exist = True

            _Success = True
        Catch ex As SqlClient.SqlException
            ' Uses the same message prefix as Create, so log text alone does not tell a failed
            ' save from a failed load.
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "POStrans_Create error: " & My.Resources.SP_POStransSave)
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "POStrans_Create error: " & My.Resources.SP_POStransSave)
            _Success = False
        End Try
        ' A SqlException is reported to the handler like any other error, and the caller then
        ' gets False.
        Return _Success
    End Function

#End Region

End Class 'POStrans

''' <summary>
''' Holds one PPOR row keyed by UnqID: a business date and three integer counts, with the same
''' Create and Save cycle as POStrans.
''' </summary>
Public Class PPOR
    Inherits GMBObase

#Region " Column Names "
    ''' <summary>
    ''' As in POStrans, these names serve as both result column names and procedure parameter names.
    ''' </summary>
    Const CN_UnqID As String = "UnqID"
    Const CN_BusDate As String = "BusDate"
    Const CN_OccupiedRooms As String = "OccupiedRooms"
    Const CN_TotalRooms As String = "TotalRooms"
    Const CN_UnitsUsed As String = "UnitsUsed"
#End Region

#Region " Properties "
    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' Same change-detection rule as the other setters: no state report when the incoming
            ' key equals the current one.
            If _UnqID = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _UnqID = Value
        End Set
    End Property

    Private _BusDate As Date = DefaultDate
    Public Property BusDate() As Date
        Get
            Return _BusDate
        End Get
        Set(ByVal Value As Date)
            ' BusDate starts at DefaultDate, so an Added object saved without setting it sends
            ' that default to the procedure.
            If _BusDate = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _BusDate = Value
        End Set
    End Property

    Private _OccupiedRooms As Integer = 0
    Public Property OccupiedRooms() As Integer
        Get
            Return _OccupiedRooms
        End Get
        Set(ByVal Value As Integer)
            ' Integer counts start at 0; nothing here checks their range or that OccupiedRooms
            ' stays within TotalRooms.
            If _OccupiedRooms = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _OccupiedRooms = Value
        End Set
    End Property

    Private _TotalRooms As Integer = 0
    Public Property TotalRooms() As Integer
        Get
            Return _TotalRooms
        End Get
        Set(ByVal Value As Integer)
            If _TotalRooms = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _TotalRooms = Value
        End Set
    End Property

    Private _UnitsUsed As Integer = 0
    Public Property UnitsUsed() As Integer
        Get
            Return _UnitsUsed
        End Get
        Set(ByVal Value As Integer)
            If _UnitsUsed = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _UnitsUsed = Value
        End Set
    End Property

    ''' <summary>
    ''' Private setter; only Create and Save change it.
    ''' </summary>
    Private _Exist As Boolean = False
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region " Constructor "
    Private Sub New()
        'nothing to construct here 
        ' we maintain a private constructor even if nothing is to be done so client code cannot create instances using "Dim itm as New Item" 
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Unlike POStrans, the retrieve procedure runs for every key, including 0.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As PPOR
        Dim dt As DataTable = Nothing
        Try
            ' Example: Create(0) still queries the database; when no row comes back, the caller
            ' gets an Added object with UnqID 0 and Exist False.
            dt = ExecuteDataTable(My.Resources.SP_PPORRetrieveByID, Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            ' When the handler returns, dt stays Nothing, so the code below builds the blank Added
            ' object.
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPOR_Create error: " & My.Resources.SP_PPORRetrieveByID)
        End Try

        Dim result As New PPOR

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            result.UnqID = CInt(row(CN_UnqID))
            ' CDate and CInt throw on a DBNull column, and the exception is not caught here.
            result.BusDate = CDate(row(CN_BusDate))
            result.OccupiedRooms = CInt(row(CN_OccupiedRooms))
            result.TotalRooms = CInt(row(CN_TotalRooms))
            result.UnitsUsed = CInt(row(CN_UnitsUsed))

            ' Resets the Modified state reported by the five setter calls above; it has to stay
            ' after them.
            result.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            result.Exist = True
        Else
            ' Keeps the requested key on the blank object, which Save then sends as the UnqID
            ' parameter.
            result.UnqID = UnqID
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Same save protocol as POStrans: all five columns plus RowState, with the key read back only
    ''' for an Added object.
    ''' </summary>
    Public Function Save() As Boolean
        Dim _Success As Boolean = False
        ' Every PPOR column is sent, so a failed save leaves the in-memory values as the only copy
        ' of unsaved edits.
        Try
            ' SP accepts RowState. The SP uses that to determine whether it is to do Insert/Update/Delete 
            ' Thus all the controlling logic is left to the SP 
            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_PPORSave, _
                Parameter(CN_UnqID, UnqID), _
                Parameter(CN_BusDate, BusDate), _
                Parameter(CN_OccupiedRooms, OccupiedRooms), _
                Parameter(CN_TotalRooms, TotalRooms), _
                Parameter(CN_UnitsUsed, UnitsUsed), _
                Parameter(CN_RowState, EntityState.ToString) _
            )

            ' Retrieve ID. All INSERT SP must return ID column 
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0).Item(CN_UnqID))

            ' The Sproc returns nothing except the ID. Hence forth the object has no difference from the DB 
            DataStateChanged(EntityStateEnum.Unchanged)
            ' Marks the record as present in the database after any successful procedure call.
            Exist = True

            _Success = True
        Catch ex As SqlClient.SqlException
            ' The message prefix here also reads as a Create error although it comes from Save.
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPOR_Create error: " & My.Resources.SP_PPORSave)
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPOR_Create error: " & My.Resources.SP_PPORSave)
            _Success = False
        End Try
        ' A SqlException is reported to the handler like any other error, and the caller then
        ' gets False.
        Return _Success
    End Function

#End Region

End Class 'PPOR

''' <summary>
''' Holds one PPORcredit row: a business date and its text form BusDDTT, a credit code, unit count,
''' KeyUsed value and payment amount, loaded and saved by the same pattern as the other two classes.
''' </summary>
Public Class PPORcredit
    Inherits GMBObase

#Region " Column Names "
    Const CN_UnqID As String = "UnqID"
    Const CN_BusDate As String = "BusDate"
    ''' <summary>
    ''' BusDDTT is stored as free text next to BusDate; no code here keeps the two consistent.
    ''' </summary>
    Const CN_BusDDTT As String = "BusDDTT"
    Const CN_CreditCode As String = "CreditCode"
    Const CN_CreditUnits As String = "CreditUnits"
    Const CN_KeyUsed As String = "KeyUsed"
    Const CN_PaymentAmount As String = "PaymentAmount"
#End Region

#Region " Properties "
    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If _UnqID = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _UnqID = Value
        End Set
    End Property

    Private _BusDate As Date = DefaultDate
    Public Property BusDate() As Date
        Get
            Return _BusDate
        End Get
        Set(ByVal Value As Date)
            If _BusDate = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _BusDate = Value
        End Set
    End Property

    Private _BusDDTT As String = String.Empty
    Public Property BusDDTT() As String
        Get
            Return _BusDDTT
        End Get
        Set(ByVal Value As String)
            ' Setting Nothing while the field is empty exits here by VB string equality, so
            ' BusDDTT never becomes Nothing through this setter.
            If _BusDDTT = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _BusDDTT = Value
        End Set
    End Property

    Private _CreditCode As String = String.Empty
    Public Property CreditCode() As String
        Get
            Return _CreditCode
        End Get
        Set(ByVal Value As String)
            If _CreditCode = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _CreditCode = Value
        End Set
    End Property

    Private _CreditUnits As Integer = 0
    Public Property CreditUnits() As Integer
        Get
            Return _CreditUnits
        End Get
        Set(ByVal Value As Integer)
            ' Zero is the starting value, so assigning 0 to a new object reports no change.
            If _CreditUnits = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _CreditUnits = Value
        End Set
    End Property

    Private _KeyUsed As Integer = 0
    Public Property KeyUsed() As Integer
        Get
            Return _KeyUsed
        End Get
        Set(ByVal Value As Integer)
            If _KeyUsed = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _KeyUsed = Value
        End Set
    End Property

    Private _PaymentAmount As Decimal = 0
    Public Property PaymentAmount() As Decimal
        Get
            Return _PaymentAmount
        End Get
        Set(ByVal Value As Decimal)
            ' As with the sales amounts, a value that differs only in trailing zeros, such as 5.0
            ' after 5.00, does not mark the object Modified.
            If _PaymentAmount = Value Then Exit Property
            DataStateChanged(EntityStateEnum.Modified)
            _PaymentAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' False until a row has been loaded or saved.
    ''' </summary>
    Private _Exist As Boolean = False
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region " Constructor "
    Private Sub New()
        'nothing to construct here 
        ' we maintain a private constructor even if nothing is to be done so client code cannot create instances using "Dim itm as New Item" 
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Runs the retrieve procedure for any key, 0 included, and returns a loaded Unchanged object
    ''' or a blank Added one.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As PPORcredit
        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(My.Resources.SP_PPORcreditRetrieveByID, Parameter(CN_UnqID, UnqID))
        Catch ex As Exception
            ' A failed query leaves dt as Nothing, so, if ProcessException returns, the caller
            ' gets the blank Added object as if no row existed.
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPORcredit_Create error: " & My.Resources.SP_PPORcreditRetrieveByID)
        End Try

        Dim result As New PPORcredit

        ' Requires at least one row; an empty table leads to the Else branch below.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim row As DataRow = dt.Rows(0)
            result.UnqID = CInt(row(CN_UnqID))
            result.BusDate = CDate(row(CN_BusDate))
            result.BusDDTT = row(CN_BusDDTT).ToString
            result.CreditCode = row(CN_CreditCode).ToString
            result.CreditUnits = CInt(row(CN_CreditUnits))
            result.KeyUsed = CInt(row(CN_KeyUsed))
            ' CDec throws when the column is DBNull, and the Try above does not cover this line.
            result.PaymentAmount = CDec(row(CN_PaymentAmount))

            ' Clears the Modified state reported while the fields were copied in; it must come
            ' after the last setter.
            result.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing
            result.Exist = True
        Else
            ' Example: Create(42) with no matching row returns UnqID 42, Exist False and state
            ' Added, so Save sends RowState "Added" with key 42.
            result.UnqID = UnqID
            result.Exist = False
            result.DataStateChanged(EntityStateEnum.Added)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Sends the seven columns and RowState to the save procedure, updates UnqID from the result
    ''' only when the object was Added, then marks it Unchanged with Exist True.
    ''' </summary>
    Public Function Save() As Boolean
        Dim _Success As Boolean = False
        ' Anything thrown by the procedure call, the row read or the UnqID conversion leaves the
        ' method through one of the two handlers below with a False result.
        Try
            ' SP accepts RowState. The SP uses that to determine whether it is to do Insert/Update/Delete 
            ' Thus all the controlling logic is left to the SP 
            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_PPORcreditSave, _
                Parameter(CN_UnqID, UnqID), _
                Parameter(CN_BusDate, BusDate), _
                Parameter(CN_BusDDTT, BusDDTT), _
                Parameter(CN_CreditCode, CreditCode), _
                Parameter(CN_CreditUnits, CreditUnits), _
                Parameter(CN_KeyUsed, KeyUsed), _
                Parameter(CN_PaymentAmount, PaymentAmount), _
                Parameter(CN_RowState, EntityState.ToString) _
            )

            ' Retrieve ID. All INSERT SP must return ID column 
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0).Item(CN_UnqID))

            ' The Sproc returns nothing except the ID. Hence forth the object has no difference from the DB 
            DataStateChanged(EntityStateEnum.Unchanged)
            ' Reached only after the procedure call and any key read-back have both succeeded.
            Exist = True

            _Success = True
        Catch ex As SqlClient.SqlException
            ' The failure is passed to ProcessException with the save procedure name; the caller
            ' still sees only False.
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPORcredit_Create error: " & My.Resources.SP_PPORcreditSave)
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "PPORcredit_Create error: " & My.Resources.SP_PPORcreditSave)
            _Success = False
        End Try
        ' A SqlException is reported to the handler like any other error, and the caller then
        ' gets False.
        Return _Success
    End Function

#End Region

End Class 'PPORcredit
