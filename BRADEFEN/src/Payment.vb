' Holds one payment row in memory, loads it by key through a stored procedure named in the project
' resources, and writes it back through a second resource-named procedure. A caller gets an
' instance only from Create. Create either copies a found row into the properties and marks the
' object Unchanged and existing, or returns an empty object that carries the requested key and is
' marked Added. Every property setter reports a real change to the base class before storing it,
' so the tracked state follows edits made after loading. Save sends every column plus that state,
' and on success resets the object to Unchanged and existing.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports GMIIdac

''' <summary>
''' Change tracking is inherited from GMBObase. DataStateChanged and EntityState are instance
''' members used here but not declared here, so the state Save sends is whatever the setters and
''' Create last reported.
''' </summary>
Public Class Payment
	Inherits GMBObase

#Region " DTO Column Names Constants "
	'The property name is the column name in the database,
	' So these constants also serve as a property name
	Private Const CN_UnqId As String = "UnqId"
	Private Const CN_AccountNo As String = "AccountNo"
	Private Const CN_AddID As String = "AddID"
    Private Const CN_AltInvNo As String = "AltInvNo"
	Private Const CN_Amount As String = "Amount"
	Private Const CN_Bank As String = "Bank"
    Private Const CN_BankDepID As String = "BankDepID"
	Private Const CN_CashieredYN As String = "CashieredYN"
	Private Const CN_CheqAccNo As String = "CheqAccNo"
	Private Const CN_CheqBranchNo As String = "CheqBranchNo"
	Private Const CN_CheqDrawer As String = "CheqDrawer"
    Private Const CN_CheqNo As String = "CheqNo"
	Private Const CN_Comment As String = "Comment"
	Private Const CN_CurrAmt As String = "CurrAmt"
    Private Const CN_CurrID As String = "CurrID"
	Private Const CN_DeclareID As String = "DeclareID"
    Private Const CN_GrpCurrID As String = "GrpCurrID"
	Private Const CN_GuestNo As String = "GuestNo"
	Private Const CN_IncludedYN As String = "IncludedYN"
    Private Const CN_InvoiceNumber As String = "InvoiceNumber"
	Private Const CN_PayDate As String = "PayDate"
	Private Const CN_PayMemo As String = "PayMemo"
	Private Const CN_PaymentTypeName As String = "PaymentTypeName"
    Private Const CN_PayRejectReason As String = "PayRejectReason"
	Private Const CN_PayType As String = "PayType"
	Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_UserName As String = "UserName"
#End Region

#Region " Member Variables "
	Private _UnqId As Integer = 0
	Private _AccountNo As String = String.Empty
	Private _AddID As Integer = 0
    Private _AltInvNo As Integer = 0
	Private _Amount As Decimal = 0D
	Private _Bank As String = String.Empty
    Private _BankDepID As Integer = 0
	''' <summary>
	''' Flag columns hold "Y" or "N" text. A new object starts at "N", which the boolean wrapper
	''' reads as False.
	''' </summary>
	Private _CashieredYN As String = "N"
	Private _CheqAccNo As String = String.Empty
	Private _CheqBranchNo As String = String.Empty
	Private _CheqDrawer As String = String.Empty
    Private _CheqNo As String = String.Empty
	Private _Comment As String = String.Empty
	Private _CurrAmt As Decimal = 0D
	Private _CurrID As Integer = 0
	Private _DeclareID As Integer = 0
    Private _GrpCurrID As Integer = 0
	Private _GuestNo As Short = 0
	Private _IncludedYN As String = "N"
    Private _InvoiceNumber As Integer = 0
	Private _PayDate As Date = DefaultDate
	Private _PayMemo As String = String.Empty
	Private _PaymentTypeName As String = String.Empty
    Private _PayRejectReason As String = String.Empty
	Private _PayType As Short = 0
	Private _ResNumber As String = String.Empty
	Private _UserName As String = String.Empty
	''' <summary>
	''' Set only by Create and Save. True means the row was found in or written to the database, not
	''' that there are no unsaved edits.
	''' </summary>
	Private _Exist As Boolean = False
#End Region

#Region " Constructors "
	''' <summary>
	''' Because the constructor is private, code outside the class can build a Payment only through
	''' Create, so every instance has gone through either the load path or the new-record path.
	''' </summary>
	Private Sub New()
		'Force using Create method for a new instance
	End Sub
#End Region

#Region " Properties "
	Public Property UnqId() As Integer
		Get
			Return _UnqId
		End Get
		Set(ByVal Value As Integer)
			' The setter reports the change before storing it and skips equal values, so assigning
			' the current value leaves the entity state alone. Every other column setter below
			' follows this same pattern with its own column name.
			If Not _UnqId = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_UnqId)
				_UnqId = Value
			End If
		End Set
	End Property

	Public Property AccountNo() As String
		Get
			Return _AccountNo
		End Get
		Set(ByVal Value As String)
			If Not _AccountNo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_AccountNo)
				_AccountNo = Value
			End If
		End Set
	End Property

	Public Property AddID() As Integer
		Get
			Return _AddID
		End Get
		Set(ByVal Value As Integer)
			If Not _AddID = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_AddID)
				_AddID = Value
			End If
		End Set
	End Property

    Public Property AltInvNo() As Integer
        Get
            Return _AltInvNo
        End Get
        Set(ByVal Value As Integer)
            If Not _AltInvNo = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_AltInvNo)
                _AltInvNo = Value
            End If
        End Set
    End Property

	Public Property Amount() As Decimal
		Get
			Return _Amount
		End Get
		Set(ByVal Value As Decimal)
			If Not _Amount = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_Amount)
				_Amount = Value
			End If
		End Set
	End Property

	Public Property Bank() As String
		Get
			Return _Bank
		End Get
		Set(ByVal Value As String)
			If Not _Bank = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_Bank)
				_Bank = Value
			End If
		End Set
	End Property

    Public Property BankDepID() As Integer
        Get
            Return _BankDepID
        End Get
        Set(ByVal Value As Integer)
            If Not _BankDepID = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_BankDepID)
                _BankDepID = Value
            End If
        End Set
    End Property

	Public Property CashieredYN() As String
		Get
			Return _CashieredYN
		End Get
		Set(ByVal Value As String)
			If Not _CashieredYN = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CashieredYN)
				_CashieredYN = Value
			End If
		End Set
	End Property 

	''' <summary>
	''' Reads True only when the stored text equals "Y"; "N", an empty string or any other value
	''' reads False. Writes go through CashieredYN, so setting True on a row already holding "Y"
	''' does not mark the object modified.
	''' </summary>
	Public Property bCashieredYN() As Boolean
		Get
			bCashieredYN = False
			If _CashieredYN = "Y" Then
				bCashieredYN = True
			End If
		End Get
        Set(ByVal Value As Boolean)
            Dim YorN As String = "N"
            If Value Then
                YorN = "Y"
            End If
            CashieredYN = YorN
        End Set
	End Property

	Public Property CheqAccNo() As String
		Get
			Return _CheqAccNo
		End Get
		Set(ByVal Value As String)
			If Not _CheqAccNo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CheqAccNo)
				_CheqAccNo = Value
			End If
		End Set
	End Property

	Public Property CheqBranchNo() As String
		Get
			Return _CheqBranchNo
		End Get
		Set(ByVal Value As String)
			If Not _CheqBranchNo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CheqBranchNo)
				_CheqBranchNo = Value
			End If
		End Set
	End Property

	Public Property CheqDrawer() As String
		Get
			Return _CheqDrawer
		End Get
		Set(ByVal Value As String)
			If Not _CheqDrawer = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CheqDrawer)
				_CheqDrawer = Value
			End If
		End Set
	End Property

	Public Property CheqNo() As String
		Get
			Return _CheqNo
		End Get
		Set(ByVal Value As String)
			If Not _CheqNo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CheqNo)
				_CheqNo = Value
			End If
		End Set
	End Property

	Public Property Comment() As String
		Get
			Return _Comment
		End Get
		Set(ByVal Value As String)
			If Not _Comment = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_Comment)
				_Comment = Value
			End If
		End Set
	End Property

	Public Property CurrAmt() As Decimal
		Get
			Return _CurrAmt
		End Get
		Set(ByVal Value As Decimal)
			If Not _CurrAmt = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CurrAmt)
				_CurrAmt = Value
			End If
		End Set
	End Property

	Public Property CurrID() As Integer
		Get
			Return _CurrID
		End Get
		Set(ByVal Value As Integer)
			If Not _CurrID = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_CurrID)
				_CurrID = Value
			End If
		End Set
	End Property

	Public Property DeclareID() As Integer
		Get
			Return _DeclareID
		End Get
		Set(ByVal Value As Integer)
			If Not _DeclareID = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_DeclareID)
				_DeclareID = Value
			End If
		End Set
	End Property

    Public Property GrpCurrID() As Integer
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal Value As Integer)
            If Not _GrpCurrID = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_GrpCurrID)
                _GrpCurrID = Value
            End If
        End Set
    End Property

	Public Property GuestNo() As Short
		Get
			Return _GuestNo
		End Get
		Set(ByVal Value As Short)
			If Not _GuestNo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_GuestNo)
				_GuestNo = Value
			End If
		End Set
	End Property

	Public Property IncludedYN() As String
		Get
			Return _IncludedYN
		End Get
		Set(ByVal Value As String)
			If Not _IncludedYN = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_IncludedYN)
				_IncludedYN = Value
			End If
		End Set
	End Property

	''' <summary>
	''' Uses the same Y/N mapping as bCashieredYN, applied to IncludedYN. A loaded value other than
	''' "Y" reads False but is kept as it was until the property is set.
	''' </summary>
	Public Property bIncludedYN() As Boolean
		Get
			bIncludedYN = False
			If _IncludedYN = "Y" Then
				bIncludedYN = True
			End If
		End Get
        Set(ByVal Value As Boolean)
            Dim YorN As String = "N"
            If Value Then
                YorN = "Y"
            End If
            IncludedYN = YorN
        End Set
	End Property

    Public Property InvoiceNumber() As Integer
        Get
            Return _InvoiceNumber
        End Get
        Set(ByVal Value As Integer)
            If Not _InvoiceNumber = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_InvoiceNumber)
                _InvoiceNumber = Value
            End If
        End Set
    End Property

	Public Property PayDate() As Date
		Get
			Return _PayDate
		End Get
		Set(ByVal Value As Date)
			If Not _PayDate = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_PayDate)
				_PayDate = Value
			End If
		End Set
	End Property

	Public Property PayMemo() As String
		Get
			Return _PayMemo
		End Get
		Set(ByVal Value As String)
			If Not _PayMemo = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_PayMemo)
				_PayMemo = Value
			End If
		End Set
	End Property

	Public Property PaymentTypeName() As String
		Get
			Return _PaymentTypeName
		End Get
		Set(ByVal Value As String)
			If Not _PaymentTypeName = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_PaymentTypeName)
				_PaymentTypeName = Value
			End If
		End Set
	End Property

    Public Property PayRejectReason() As String
        Get
            Return _PayRejectReason
        End Get
        Set(ByVal Value As String)
            If Not _PayRejectReason = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_PayRejectReason)
                _PayRejectReason = Value
            End If
        End Set
    End Property

	Public Property PayType() As Short
		Get
			Return _PayType
		End Get
		Set(ByVal Value As Short)
			If Not _PayType = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_PayType)
				_PayType = Value
			End If
		End Set
	End Property

	Public Property ResNumber() As String
		Get
			Return _ResNumber
		End Get
		Set(ByVal Value As String)
			If Not _ResNumber = Value Then
				DataStateChanged(EntityStateEnum.Modified, CN_ResNumber)
				_ResNumber = Value
			End If
		End Set
	End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If Not _UserName = Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UserName)
                _UserName = Value
            End If
        End Set
    End Property

	''' <summary>
	''' Hidden from property grids by Browsable(False). The private setter leaves Create and Save as
	''' the only places that decide it.
	''' </summary>
	<Browsable(False)> _
	Public Property Exist() As Boolean
		Get
			Return _Exist
		End Get
		Private Set(ByVal Value As Boolean)
			_Exist = Value
		End Set
	End Property
#End Region

#Region " Methods "
	''' <summary>
	''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
	''' </summary>
	Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As Payment
		' CInt throws if the UnqId column is DBNull, and nothing here catches it. Each call runs a
		' full retrieval by key, so loading n rows from a list reader costs n extra database
		' calls.
		Return Create(CInt(dr(CN_UnqId)))
	End Function
	''' <summary>
	''' Loads by key. A failed query is logged and then handled the same way as a missing row, so
	''' callers must test Exist rather than expect an exception or Nothing.
	''' </summary>
	Public Shared Function Create(ByVal UnqId As Integer) As Payment
		Dim DT As DataTable = Nothing
		Try
			Dim SelectCmd As String = My.Resources.SP_PaymentRetrieveByID

            'Define the parameters
            Dim SQLParams(0) As SqlParameter
            ' The retrieval procedure receives exactly one parameter, the key, paired with the
            ' UnqId column constant.
            SQLParams(0) = DAC.Parameter(CN_UnqId, UnqId)

            ' Retrieve the record from the database
            DT = DAC.ExecuteDataTable(SelectCmd, SQLParams)

		Catch ex As Exception
            ' After logging, execution continues with DT still Nothing, so the code below builds a
            ' new-record object instead of rethrowing.
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Payment_Create error: " & My.Resources.SP_PaymentRetrieveByID)
		End Try
		
		' Assigning to the function name creates the result early, so both With blocks can fill it
		' in place.
		Create = New Payment
		' Only the first row is used; any further rows the procedure returns are ignored.
		If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
			Dim DR As DataRow = DT.Rows(0)

            With Create
                ' Numeric and date columns are assigned through implicit conversion, so a DBNull
                ' in any of them throws outside the Try and reaches the caller. String columns use
                ' ToString, which turns DBNull into an empty string. Each assignment runs its
                ' setter and marks the object Modified.
                .UnqId = DR.Item(CN_UnqId)
				.AccountNo = DR.Item(CN_AccountNo).ToString
				.AddID = DR.Item(CN_AddID)
                .AltInvNo = DR.Item(CN_AltInvNo)
				.Amount = DR.Item(CN_Amount)
				.Bank = DR.Item(CN_Bank).ToString
                .BankDepID = DR.Item(CN_BankDepID)
				.CashieredYN = DR.Item(CN_CashieredYN).ToString
				.CheqAccNo = DR.Item(CN_CheqAccNo).ToString
				.CheqBranchNo = DR.Item(CN_CheqBranchNo).ToString
				.CheqDrawer = DR.Item(CN_CheqDrawer).ToString
                .CheqNo = DR.Item(CN_CheqNo).ToString
				.Comment = DR.Item(CN_Comment).ToString
				.CurrAmt = DR.Item(CN_CurrAmt)
                .CurrID = DR.Item(CN_CurrID)
                .DeclareID = DR.Item(CN_DeclareID)
                .GrpCurrID = DR.Item(CN_GrpCurrID)
				.GuestNo = DR.Item(CN_GuestNo)
				.IncludedYN = DR.Item(CN_IncludedYN).ToString
                .InvoiceNumber = DR.Item(CN_InvoiceNumber)
				.PayDate = DR.Item(CN_PayDate)
				.PayMemo = DR.Item(CN_PayMemo).ToString
				.PaymentTypeName = DR.Item(CN_PaymentTypeName).ToString
                .PayRejectReason = DR.Item(CN_PayRejectReason).ToString
				.PayType = DR.Item(CN_PayType)
				.ResNumber = DR.Item(CN_ResNumber).ToString
                .UserName = DR.Item(CN_UserName).ToString
                ' Must stay after all the assignments. It clears the Modified state the setters
                ' raised while copying, so a freshly loaded payment counts as unedited.
                .DataStateChanged(EntityStateEnum.Unchanged)

                ' drop reference to the datarow so it can be disposed of by the garbage collector
                DR = Nothing
                ' Setting Exist after the state reset does not affect tracking, because Exist's
                ' setter does not call DataStateChanged.
                .Exist = True
            End With
		Else
            ' When no row is found, the key is kept so a later Save can send it. Added is set last
            ' so it replaces the Modified state raised by the UnqId setter. Example: Create(42)
            ' with no match gives UnqId 42, Exist False and state Added.
            With Create
                .UnqId = UnqId
                .Exist = False
                .DataStateChanged(EntityStateEnum.Added)
            End With
		End If
	End Function

	''' <summary>
	''' Returns True only when the procedure ran and, for an Added object, returned a row carrying
	''' the new key. Any exception is logged and gives False, leaving the object's state and Exist
	''' as they were.
	''' </summary>
	Public Function Save() As Boolean
		Dim DT As DataTable
        Save = False
		Try
			Dim SpName As String = My.Resources.SP_PaymentSave

            'Define the parameters
            Dim SQLParams(27) As SqlParameter
            ' The array holds 28 parameters, indexes 0 to 27. Adding a column means enlarging the
            ' array and appending a parameter, or the indexes overrun.
            SQLParams(0) = DAC.Parameter(CN_UnqId, UnqId)
            SQLParams(1) = DAC.Parameter(CN_AccountNo, AccountNo)
            SQLParams(2) = DAC.Parameter(CN_AddID, AddID)
            SQLParams(3) = DAC.Parameter(CN_AltInvNo, AltInvNo)
            SQLParams(4) = DAC.Parameter(CN_Amount, Amount)
            SQLParams(5) = DAC.Parameter(CN_Bank, Bank)
            SQLParams(6) = DAC.Parameter(CN_BankDepID, BankDepID)
            SQLParams(7) = DAC.Parameter(CN_CashieredYN, CashieredYN)
            SQLParams(8) = DAC.Parameter(CN_CheqAccNo, CheqAccNo)
            SQLParams(9) = DAC.Parameter(CN_CheqBranchNo, CheqBranchNo)
            SQLParams(10) = DAC.Parameter(CN_CheqDrawer, CheqDrawer)
            SQLParams(11) = DAC.Parameter(CN_CheqNo, CheqNo)
            SQLParams(12) = DAC.Parameter(CN_Comment, Comment)
            SQLParams(13) = DAC.Parameter(CN_CurrAmt, CurrAmt)
            SQLParams(14) = DAC.Parameter(CN_CurrID, CurrID)
            SQLParams(15) = DAC.Parameter(CN_DeclareID, DeclareID)
            SQLParams(16) = DAC.Parameter(CN_GrpCurrID, GrpCurrID)
            SQLParams(17) = DAC.Parameter(CN_GuestNo, GuestNo)
            SQLParams(18) = DAC.Parameter(CN_IncludedYN, IncludedYN)
            SQLParams(19) = DAC.Parameter(CN_InvoiceNumber, InvoiceNumber)
            SQLParams(20) = DAC.Parameter(CN_PayDate, PayDate)
            SQLParams(21) = DAC.Parameter(CN_PayMemo, PayMemo)
            SQLParams(22) = DAC.Parameter(CN_PaymentTypeName, PaymentTypeName)
            SQLParams(23) = DAC.Parameter(CN_PayRejectReason, PayRejectReason)
            SQLParams(24) = DAC.Parameter(CN_PayType, PayType)
            SQLParams(25) = DAC.Parameter(CN_ResNumber, ResNumber)
            SQLParams(26) = DAC.Parameter(CN_UserName, UserName)
            ' EntityState.ToString passes the enum member's name, such as "Added" or "Modified",
            ' not its number.
            SQLParams(27) = DAC.Parameter(CN_RowState, EntityState.ToString)

            DT = DAC.ExecuteDataTable(SpName, SQLParams)

            ' Only an Added save reads back the key, from the first row of the returned table. If
            ' that table is empty, the index access throws, the catch returns False, and the
            ' object stays Added.
            If Me.EntityState = EntityStateEnum.Added Then
                Me.UnqId = DT.Rows(0)(CN_UnqId)
            End If

			' Change the object state to unchanged since we have saved it
			DataStateChanged(EntityStateEnum.Unchanged)
			' Reached only after the procedure succeeded, so Exist and the Unchanged state are
			' never set for a failed write.
			Me.Exist = True
			Save = True
		Catch ex As SqlException
			' Both handlers log through the application error handler with the save procedure name
			' attached, and return False instead of rethrowing.
			ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Payment_Create error: " & My.Resources.SP_PaymentSave)
			Save = False
		Catch ex As Exception
			ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "Payment_Create error: " & My.Resources.SP_PaymentSave)
			Save = False
		End Try
	End Function
#End Region

End Class
