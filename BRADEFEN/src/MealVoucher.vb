' Loads, tracks and stores one meal voucher record through stored procedures named in the project
' resources, using the shared data-access and error-reporting helpers imported here. Callers
' obtain an instance only through Create, which reads the row by its unique id and either fills
' the properties or returns a blank voucher flagged as Added. Each property setter reports a
' change to the base class's entity state, and Save sends every field plus that state to a single
' save procedure. After a successful Save the voucher is marked Unchanged and Exist becomes True,
' so a later Save of an unedited voucher sends the state Unchanged.
Imports System.Data.SqlClient

Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class MealVoucher
    Inherits GMBObase

#Region " Private Constants "

    ''' <summary>
    ''' These names serve twice: as DataRow column names when Create reads a row, and as parameter
    ''' names when Save calls the save procedure. Renaming one affects both the read and the write.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_Amount As String = "Amount"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_CreateUser As String = "CreateUser"
    Private Const CN_Dept As String = "Dept"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_InclYN As String = "InclYN"
    Private Const CN_PAX As String = "PAX"
    Private Const CN_RedeemAmount As String = "RedeemAmount"
    Private Const CN_RedeemBatch As String = "RedeemBatch"
    Private Const CN_RedeemBatchTotal As String = "RedeemBatchTotal"
    Private Const CN_RedeemDate As String = "RedeemDate"
    Private Const CN_Redeemed As String = "Redeemed"
    Private Const CN_RedeemUser As String = "RedeemUser"
    Private Const CN_ResNo As String = "ResNo"
    Private Const CN_VDate As String = "VDate"
    Private Const CN_Vendor As String = "Vendor"
    Private Const CN_Vno As String = "Vno"

#End Region

#Region " Private Member Variables "


	''' <summary>
	''' A voucher created for an id with no matching row keeps these defaults for every field except
	''' UnqID.
	''' </summary>
	Private _UnqID As Integer = 0
	Private _Amount As Decimal = 0
	Private _CreateDate As DateTime = DefaultDate
	Private _CreateUser As String = String.Empty
	Private _Dept As String = String.Empty
	Private _GuestNo As Integer = 0
	Private _InclYN As String = String.Empty
	Private _PAX As Integer = 0
	Private _RedeemAmount As Decimal = 0
	Private _RedeemBatch As Integer = 0
	Private _RedeemBatchTotal As Decimal = 0
	Private _RedeemDate As DateTime = DefaultDate
	Private _Redeemed As String = String.Empty
	Private _RedeemUser As String = String.Empty
	Private _ResNo As String = String.Empty
	Private _VDate As DateTime = DefaultDate
	Private _Vendor As String = String.Empty
	Private _Vno As Integer = 0
	''' <summary>
	''' Set only by Create and Save; True means the record was read from or written to the database.
	''' </summary>
	Private _Exist As Boolean = False

#End Region

#Region " Properties "

    ''' <summary>
    ''' Every setter here follows the same rule: the entity is marked Modified only when the new
    ''' value differs, so assigning the current value leaves the state untouched. For strings, VB's
    ''' &lt;&gt; treats Nothing and an empty string as equal.
    ''' </summary>
    Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If _UnqID <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property Amount() As Decimal
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Decimal)
            If _Amount <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Amount = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property CreateDate() As DateTime
        Get
            Return _CreateDate
        End Get
        Set(ByVal Value As DateTime)
            If _CreateDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property CreateUser() As String
        Get
            Return _CreateUser
        End Get
        Set(ByVal Value As String)
            If _CreateUser <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _CreateUser = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property Dept() As String
        Get
            Return _Dept
        End Get
        Set(ByVal Value As String)
            If _Dept <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Dept = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property GuestNo() As Integer
        Get
            Return _GuestNo
        End Get
        Set(ByVal Value As Integer)
            If _GuestNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GuestNo = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property InclYN() As String
        Get
            Return _InclYN
        End Get
        Set(ByVal Value As String)
            If _InclYN <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _InclYN = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of InclYN: the string "Y" means True.
    ''' </summary>
    Property bInclYN() As Boolean
        Get
            Dim b As Boolean = False
            ' Any other stored value, including empty or "N", reads as False.
            If _InclYN = "Y" Then b = True
            Return b
        End Get
        Set(ByVal Value As Boolean)
            Dim s As String = "N"
            If Value Then s = "Y"
            ' Routing through InclYN keeps change tracking. Setting False on a voucher whose
            ' InclYN is empty stores "N" and marks it Modified, even though the Boolean value
            ' reads False both before and after.
            InclYN = s
        End Set
    End Property

    Property PAX() As Integer
        Get
            Return _PAX
        End Get
        Set(ByVal Value As Integer)
            If _PAX <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _PAX = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property RedeemAmount() As Decimal
        Get
            Return _RedeemAmount
        End Get
        Set(ByVal Value As Decimal)
            If _RedeemAmount <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RedeemAmount = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property RedeemBatch() As Integer
        Get
            Return _RedeemBatch
        End Get
        Set(ByVal Value As Integer)
            If _RedeemBatch <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RedeemBatch = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property RedeemBatchTotal() As Decimal
        Get
            Return _RedeemBatchTotal
        End Get
        Set(ByVal Value As Decimal)
            If _RedeemBatchTotal <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RedeemBatchTotal = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property RedeemDate() As DateTime
        Get
            Return _RedeemDate
        End Get
        Set(ByVal Value As DateTime)
            If _RedeemDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RedeemDate = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property Redeemed() As String
        Get
            Return _Redeemed
        End Get
        Set(ByVal Value As String)
            If _Redeemed <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Redeemed = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of Redeemed, with the same "Y"/"N" mapping and change-tracking behaviour as
    ''' bInclYN.
    ''' </summary>
    Property bRedeemed() As Boolean
        Get
            Dim b As Boolean = False
            If _Redeemed = "Y" Then b = True
            Return b
        End Get
        Set(ByVal Value As Boolean)
            Dim s As String = "N"
            If Value Then s = "Y"
            Redeemed = s
        End Set
    End Property


    Property RedeemUser() As String
        Get
            Return _RedeemUser
        End Get
        Set(ByVal Value As String)
            If _RedeemUser <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _RedeemUser = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property ResNo() As String
        Get
            Return _ResNo
        End Get
        Set(ByVal Value As String)
            If _ResNo <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ResNo = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property VDate() As DateTime
        Get
            Return _VDate
        End Get
        Set(ByVal Value As DateTime)
            If _VDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _VDate = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property Vendor() As String
        Get
            Return _Vendor
        End Get
        Set(ByVal Value As String)
            If _Vendor <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Vendor = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    Property Vno() As Integer
        Get
            Return _Vno
        End Get
        Set(ByVal Value As Integer)
            If _Vno <> Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Vno = Value						'toggle IsDirty flag
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer property grids. Its setter is private, so only Create and Save can
    ''' change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Private, so the only way to get an instance is the shared Create factory.
    ''' </summary>
    Private Sub New()
        ' force to use Create method to create class
    End Sub

    ''' <summary>
    ''' Returns a voucher for the given id in one of two states. If a row is found, the voucher is
    ''' filled, marked Unchanged and Exist is True. If no row is found, it is blank apart from
    ''' UnqID, marked Added and Exist is False.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As MealVoucher

        Dim dt As DataTable = Nothing
        Try
            ' If this call throws, the error is reported and raised to the caller, so a failed
            ' read is not mistaken for a missing row.
            dt = ExecuteDataTable(My.Resources.SP_MealVoucherRetrieveByID _
            , Parameter(CN_UnqID, UnqID) _
            )
        Catch ex As Exception
            ' The exception is wrapped and passed to ProcessException for reporting. The bare
            ' Throw then rethrows it, keeping the original stack trace.
            Dim udhEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, udhEx, "MealVoucher_Create error: " & My.Resources.SP_MealVoucherRetrieveByID)
            Throw
        End Try

        Dim instance As New MealVoucher

        ' A Nothing table and an empty table are handled the same way. When several rows come
        ' back, only the first is used.
        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim dr As DataRow = dt.Rows(0)


            ' Numeric and date columns go through CInt, CDec and CDate, which throw on DBNull. A
            ' row with a null in any of these columns therefore makes Create fail here.
            instance.UnqID = CInt(dr(CN_UnqID))
            instance.Amount = CDec(dr(CN_Amount))
            instance.CreateDate = CDate(dr(CN_CreateDate))
            ' Text columns use ToString, so a DBNull value becomes an empty string instead of an
            ' error.
            instance.CreateUser = dr(CN_CreateUser).ToString
            instance.Dept = dr(CN_Dept).ToString
            instance.GuestNo = CInt(dr(CN_GuestNo))
            instance.InclYN = dr(CN_InclYN).ToString
            instance.PAX = CInt(dr(CN_PAX))
            instance.RedeemAmount = CDec(dr(CN_RedeemAmount))
            instance.RedeemBatch = CInt(dr(CN_RedeemBatch))
            instance.RedeemBatchTotal = CDec(dr(CN_RedeemBatchTotal))
            instance.RedeemDate = CDate(dr(CN_RedeemDate))
            instance.Redeemed = dr(CN_Redeemed).ToString
            instance.RedeemUser = dr(CN_RedeemUser).ToString
            instance.ResNo = dr(CN_ResNo).ToString
            instance.VDate = CDate(dr(CN_VDate))
            instance.Vendor = dr(CN_Vendor).ToString
            instance.Vno = CInt(dr(CN_Vno))

            ' Each assignment above went through a setter and marked the voucher Modified.
            ' Resetting to Unchanged afterwards makes a freshly loaded voucher clean. Doing this
            ' before the assignments would leave it dirty.
            instance.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            instance.Exist = True
        Else
            ' Example: Create(42) with no matching row gives UnqID 42, Exist False and all other
            ' fields at their defaults.
            instance.UnqID = UnqID
            instance.Exist = False
            ' This runs last, so it overrides the Modified state that the UnqID setter raises for
            ' a nonzero id. Save relies on the Added state to pick up the new id afterwards.
            instance.DataStateChanged(EntityStateEnum.Added)
        End If

        Return instance

    End Function

    ''' <summary>
    ''' Writes the whole voucher in one procedure call and returns True on success. Failures are
    ''' reported through ProcessException and never rethrown, so callers must check the return
    ''' value.
    ''' </summary>
    Function Save() As Boolean
        Dim bSuccess As Boolean = False
        Try
            ' Every field is sent on each call. The RowState parameter carries the enum name, such
            ' as "Added", "Modified" or "Unchanged", which the procedure receives along with the
            ' data.
            Dim dt As DataTable = ExecuteDataTable(My.Resources.SP_MealVoucherSave _
                , Parameter(CN_UnqID, UnqID) _
                , Parameter(CN_Amount, Amount) _
                , Parameter(CN_CreateDate, CreateDate) _
                , Parameter(CN_CreateUser, CreateUser) _
                , Parameter(CN_Dept, Dept) _
                , Parameter(CN_GuestNo, GuestNo) _
                , Parameter(CN_InclYN, InclYN) _
                , Parameter(CN_PAX, PAX) _
                , Parameter(CN_RedeemAmount, RedeemAmount) _
                , Parameter(CN_RedeemBatch, RedeemBatch) _
                , Parameter(CN_RedeemBatchTotal, RedeemBatchTotal) _
                , Parameter(CN_RedeemDate, RedeemDate) _
                , Parameter(CN_Redeemed, Redeemed) _
                , Parameter(CN_RedeemUser, RedeemUser) _
                , Parameter(CN_ResNo, ResNo) _
                , Parameter(CN_VDate, VDate) _
                , Parameter(CN_Vendor, Vendor) _
                , Parameter(CN_Vno, Vno) _
                , Parameter(CN_RowState, EntityState.ToString) _
            )

            ' For an Added voucher, the id is read from the first returned row. This must happen
            ' before the state is reset on the next line, because the check depends on EntityState
            ' still being Added. If no row is returned, the indexing throws and is caught below.
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0)(CN_UnqID))
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            bSuccess = True
        Catch se As SqlException
            'problem writing data
            Dim udhSqlEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, se)
            ProcessException(My.Application, udhSqlEx, "MealVoucher_Save error: " & My.Resources.SP_MealVoucherSave)
        Catch ex As Exception
            Dim udhEx As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ' Any non-SQL exception is also reported and swallowed, so Save returns False without
            ' changing state or Exist.
            ProcessException(My.Application, udhEx, "MealVoucher_Create error: " & My.Resources.SP_MealVoucherSave)
            bSuccess = False
        End Try
        ' A SqlException is reported and skips the state changes above. The voucher keeps its
        ' dirty state, Exist is unchanged, and this returns False.
        Return bSuccess
    End Function

End Class
