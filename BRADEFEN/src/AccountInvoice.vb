' Represents one account invoice row and moves it between the database and memory through stored
' procedures whose text comes from the project resources. Callers get instances only through the
' shared Create functions, since the constructor is private. Create either fills every field from
' the retrieve procedure and marks the object Unchanged with Exist True, or returns an empty
' object marked Added with Exist False. Each property setter reports a real change to the base
' class as Modified. Save sends all fields plus the current state name to the save procedure, then
' resets the state to Unchanged.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports GMIIdac.ErrorHandler
Imports GMIIdac

Public Class AccountInvoice
    Inherits GMBObase

#Region " Private Constants "
    ''' <summary>
    ''' These names are used both as result-column names and as stored-procedure parameter names:
    ''' Create reads columns by them and Save names its parameters with them. Renaming one must
    ''' therefore match both the procedures' result columns and their parameters.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_AccountNumber As String = "AccountNumber"
    Private Const CN_Addid As String = "Addid"
    Private Const CN_AltInvNumber As String = "AltInvNumber"
    Private Const CN_Copies As String = "Copies"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_DatePrinted As String = "DatePrinted"
    Private Const CN_GrpCurrID As String = "GrpCurrID"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_InvoiceNumber As String = "InvoiceNumber"
    Private Const CN_InvoiceTotalExclVAT As String = "InvoiceTotalExclVAT"
    Private Const CN_InvoiceTotalInclVAT As String = "InvoiceTotalInclVAT"
    Private Const CN_InvoiceType As String = "InvoiceType"
    Private Const CN_InvoiceVAT As String = "InvoiceVAT"
    Private Const CN_LineNo As String = "LineNo"
    Private Const CN_ReprintNumber As String = "ReprintNumber"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_StatementNumber As String = "StatementNumber"
    Private Const CN_TDate As String = "TDate"
    Private Const CN_VoucherNumber As String = "VoucherNumber"
#End Region

#Region " Private variables for properties "
    ''' <summary>
    ''' Backing fields start at zero, an empty string or DefaultDate, and an object returned as
    ''' Added carries these values until the caller sets others.
    ''' </summary>
    Private _UnqID As Integer = 0
    Private _AccountNumber As String = String.Empty
    Private _Addid As Integer = 0
    Private _AltInvNumber As Integer = 0
    Private _Copies As Integer = 0
    Private _CreateDate As DateTime = DefaultDate
    Private _DatePrinted As DateTime = DefaultDate
    Private _GrpCurrID As Integer = 0
    Private _GuestNo As Integer = 0
    Private _InvoiceNumber As Integer = 0
    Private _InvoiceTotalExclVAT As Decimal = 0.0
    Private _InvoiceTotalInclVAT As Decimal = 0.0
    Private _InvoiceType As String = String.Empty
    Private _InvoiceVAT As Decimal = 0.0
    Private _LineNo As Integer = 0
    Private _ReprintNumber As Integer = 0
    Private _ResNumber As String = String.Empty
    Private _RoomName As String = String.Empty
    Private _StatementNumber As Integer = 0
    Private _TDate As DateTime = DefaultDate
    Private _VoucherNumber As String = String.Empty
    ''' <summary>
    ''' Exist records whether the last Create found a row or the last Save succeeded; it is kept
    ''' separately from the entity state held by the base class.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

#Region " Public properties "
    ''' <summary>
    ''' Every setter follows the same pattern: only a differing value calls DataStateChanged with
    ''' Modified, and the base class is told before the field changes. Setting an equal value leaves
    ''' the state untouched, so a loaded object stays Unchanged until some value really differs.
    ''' </summary>
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            ' Create assigns through this setter, so a missing-row object with a nonzero key
            ' passes through Modified before Create sets it to Added.
            If _UnqID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property
    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal value As String)
            ' The VB string = operator treats Nothing and an empty string as equal, so assigning
            ' Nothing over an empty value neither marks Modified nor stores Nothing.
            If Not (_AccountNumber = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _AccountNumber = value
            End If
        End Set
    End Property
    Public Property Addid() As Integer
        Get
            Return _Addid
        End Get
        Set(ByVal value As Integer)
            If _Addid <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Addid = value
            End If
        End Set
    End Property
    Public Property AltInvNumber() As Integer
        Get
            Return _AltInvNumber
        End Get
        Set(ByVal value As Integer)
            If _AltInvNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _AltInvNumber = value
            End If
        End Set
    End Property
    Public Property Copies() As Integer
        Get
            Return _Copies
        End Get
        Set(ByVal value As Integer)
            If _Copies <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Copies = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' DateTime equality compares ticks, so a value that differs only in milliseconds still counts
    ''' as a change and marks the object Modified.
    ''' </summary>
    Public Property CreateDate() As DateTime
        Get
            Return _CreateDate
        End Get
        Set(ByVal value As DateTime)
            If Not (_CreateDate = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _CreateDate = value
            End If
        End Set
    End Property
    Public Property DatePrinted() As DateTime
        Get
            Return _DatePrinted
        End Get
        Set(ByVal value As DateTime)
            If Not (_DatePrinted = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _DatePrinted = value
            End If
        End Set
    End Property
    Public Property GrpCurrID() As Integer
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal value As Integer)
            If _GrpCurrID <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _GrpCurrID = value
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
    Public Property InvoiceNumber() As Integer
        Get
            Return _InvoiceNumber
        End Get
        Set(ByVal value As Integer)
            If _InvoiceNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceNumber = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal equality compares values regardless of scale, so replacing 10.0 with 10.00 does not
    ''' mark the object Modified.
    ''' </summary>
    Public Property InvoiceTotalExclVAT() As Decimal
        Get
            Return _InvoiceTotalExclVAT
        End Get
        Set(ByVal value As Decimal)
            If Not (_InvoiceTotalExclVAT = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceTotalExclVAT = value
            End If
        End Set
    End Property
    Public Property InvoiceTotalInclVAT() As Decimal
        Get
            Return _InvoiceTotalInclVAT
        End Get
        Set(ByVal value As Decimal)
            If Not (_InvoiceTotalInclVAT = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceTotalInclVAT = value
            End If
        End Set
    End Property
    Public Property InvoiceType() As String
        Get
            Return _InvoiceType
        End Get
        Set(ByVal value As String)
            If Not (_InvoiceType = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceType = value
            End If
        End Set
    End Property
    Public Property InvoiceVAT() As Decimal
        Get
            Return _InvoiceVAT
        End Get
        Set(ByVal value As Decimal)
            If Not (_InvoiceVAT = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _InvoiceVAT = value
            End If
        End Set
    End Property
    Public Property LineNo() As Integer
        Get
            Return _LineNo
        End Get
        Set(ByVal value As Integer)
            If _LineNo <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _LineNo = value
            End If
        End Set
    End Property
    Public Property ReprintNumber() As Integer
        Get
            Return _ReprintNumber
        End Get
        Set(ByVal value As Integer)
            If _ReprintNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ReprintNumber = value
            End If
        End Set
    End Property
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            If Not (_ResNumber = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _ResNumber = value
            End If
        End Set
    End Property
    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            If Not (_RoomName = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _RoomName = value
            End If
        End Set
    End Property
    Public Property StatementNumber() As Integer
        Get
            Return _StatementNumber
        End Get
        Set(ByVal value As Integer)
            If _StatementNumber <> value Then
                DataStateChanged(EntityStateEnum.Modified)
                _StatementNumber = value
            End If
        End Set
    End Property
    Public Property TDate() As DateTime
        Get
            Return _TDate
        End Get
        Set(ByVal value As DateTime)
            If Not (_TDate = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _TDate = value
            End If
        End Set
    End Property
    Public Property VoucherNumber() As String
        Get
            Return _VoucherNumber
        End Get
        Set(ByVal value As String)
            If Not (_VoucherNumber = value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _VoucherNumber = value
            End If
        End Set
    End Property
#End Region

#Region " Public ReadOnly Properties "
    ''' <summary>
    ''' Browsable(False) hides this property from designer property grids, and the private setter
    ''' means only Create and Save change it.
    ''' </summary>
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Private, so instances come only from the Create functions, which always leave the state set
    ''' to either Unchanged or Added.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Public Shared Factory Methods "
    ''' <summary>
    ''' Loads the row a list reader sits on, through the key-based Create. The reader is not moved.
    ''' </summary>
    Public Shared Function Create(ByVal dr As SqlClient.SqlDataReader) As AccountInvoice
        ' CInt reads the key from the reader's current row, so the caller must already have called
        ' Read. The full record then comes from a second query by key rather than from the
        ' reader's other columns. A zero key yields a new Added object without touching the
        ' database.
        Return Create(CInt(dr(CN_UnqID)))
    End Function
    Public Shared Function Create(ByVal UnqID As Integer) As AccountInvoice
        Dim dt As DataTable = Nothing
        ' A zero key skips the query, so dt stays Nothing and the object comes back as new.
        If UnqID <> 0 Then
            Try
                Dim sql As String = My.Resources.SP_AccountInvoiceRetrieveByID
                Dim params() As SqlClient.SqlParameter = {DAC.Parameter(CN_UnqID, UnqID)}
                dt = DAC.ExecuteDataTable(sql, params)
            Catch ex As Exception
                ' A failed query is logged and not rethrown. dt stays Nothing, and the caller
                ' receives an object marked Added with Exist False, the same result as a key that
                ' matched no row.
                ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountInvoice_Create error: " & My.Resources.SP_AccountInvoiceRetrieveByID)
            End Try

        End If

        ' Create a new instance of the AccountInvoice object.
        Dim aAccountInvoice As New AccountInvoice()
        ' Only the first row is used if the procedure returns several.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.Rows(0)
            aAccountInvoice.UnqID = CType(dr(CN_UnqID), Integer)
            ' Text columns go through ToString, which turns DBNull into an empty string. Numeric
            ' and date columns go through CType, which throws on DBNull; that exception is raised
            ' outside the Try and reaches the caller.
            aAccountInvoice.AccountNumber = dr.Item(CN_AccountNumber).ToString
            aAccountInvoice.Addid = CType(dr(CN_Addid), Integer)
            aAccountInvoice.AltInvNumber = CType(dr(CN_AltInvNumber), Integer)
            aAccountInvoice.Copies = CType(dr(CN_Copies), Integer)
            aAccountInvoice.CreateDate = CType(dr(CN_CreateDate), DateTime)
            aAccountInvoice.DatePrinted = CType(dr(CN_DatePrinted), DateTime)
            aAccountInvoice.GrpCurrID = CType(dr(CN_GrpCurrID), Integer)
            aAccountInvoice.GuestNo = CType(dr(CN_GuestNo), Integer)
            aAccountInvoice.InvoiceNumber = CType(dr(CN_InvoiceNumber), Integer)
            aAccountInvoice.InvoiceTotalExclVAT = CType(dr(CN_InvoiceTotalExclVAT), Decimal)
            aAccountInvoice.InvoiceTotalInclVAT = CType(dr(CN_InvoiceTotalInclVAT), Decimal)
            aAccountInvoice.InvoiceType = dr.Item(CN_InvoiceType).ToString
            aAccountInvoice.InvoiceVAT = CType(dr(CN_InvoiceVAT), Decimal)
            aAccountInvoice.LineNo = CType(dr(CN_LineNo), Integer)
            aAccountInvoice.ReprintNumber = CType(dr(CN_ReprintNumber), Integer)
            aAccountInvoice.ResNumber = dr.Item(CN_ResNumber).ToString
            aAccountInvoice.RoomName = dr.Item(CN_RoomName).ToString
            aAccountInvoice.StatementNumber = CType(dr(CN_StatementNumber), Integer)
            aAccountInvoice.TDate = CType(dr(CN_TDate), DateTime)
            aAccountInvoice.VoucherNumber = dr.Item(CN_VoucherNumber).ToString

            ' reset the EntityState to mean the object has not been changed
            ' since it was constructed.
            aAccountInvoice.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            aAccountInvoice.Exist = True
        Else
            ' The requested key is kept so a later Save sends it. Because Save replaces UnqID from
            ' the procedure's result while the state is Added, the value read back from the
            ' database is the one that remains.
            aAccountInvoice.UnqID = UnqID
            aAccountInvoice.Exist = False
            ' reset the EntityState to mean the object has been added
            aAccountInvoice.DataStateChanged(EntityStateEnum.Added)
        End If
        Return aAccountInvoice
    End Function

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Writes every field through the save procedure and returns True only on success. It runs
    ''' whatever the current state is, including Unchanged. A SqlException is logged and returns
    ''' False, and the state and Exist are left as they were.
    ''' </summary>
    Public Function Save() As Boolean
        Dim bSaved As Boolean = False
        Dim dt As DataTable
        ' The state name sent as the last parameter, such as Added, Modified or Unchanged, is what
        ' the save procedure receives alongside the fields. It is read before the reset to
        ' Unchanged below, so that ordering must stay.
        Try
            ' get your Sql save method from the .resx file
            Dim sql As String = My.Resources.SP_AccountInvoiceSave

            ' setup your Sql parameters
            Dim params() As SqlClient.SqlParameter = { _
                DAC.Parameter(CN_UnqID, UnqID) _
                , DAC.Parameter(CN_AccountNumber, AccountNumber) _
                , DAC.Parameter(CN_Addid, Addid) _
                , DAC.Parameter(CN_AltInvNumber, AltInvNumber) _
                , DAC.Parameter(CN_Copies, Copies) _
                , DAC.Parameter(CN_CreateDate, CreateDate) _
                , DAC.Parameter(CN_DatePrinted, DatePrinted) _
                , DAC.Parameter(CN_GrpCurrID, GrpCurrID) _
                , DAC.Parameter(CN_GuestNo, GuestNo) _
                , DAC.Parameter(CN_InvoiceNumber, InvoiceNumber) _
                , DAC.Parameter(CN_InvoiceTotalExclVAT, InvoiceTotalExclVAT) _
                , DAC.Parameter(CN_InvoiceTotalInclVAT, InvoiceTotalInclVAT) _
                , DAC.Parameter(CN_InvoiceType, InvoiceType) _
                , DAC.Parameter(CN_InvoiceVAT, InvoiceVAT) _
                , DAC.Parameter(CN_LineNo, LineNo) _
                , DAC.Parameter(CN_ReprintNumber, ReprintNumber) _
                , DAC.Parameter(CN_ResNumber, ResNumber) _
                , DAC.Parameter(CN_RoomName, RoomName) _
                , DAC.Parameter(CN_StatementNumber, StatementNumber) _
                , DAC.Parameter(CN_TDate, TDate) _
                , DAC.Parameter(CN_VoucherNumber, VoucherNumber) _
                , DAC.Parameter(CN_RowState, Me.EntityState.ToString()) _
                }

            ' execute your sql.
            dt = GMIIdac.DAC.ExecuteDataTable(sql, params)

            ' if the Identity column is auto-incremented
            If Me.EntityState = EntityStateEnum.Added Then
                ' For an Added object the procedure must return at least one row carrying the new
                ' UnqID. An empty result makes Rows(0) throw; the general Catch logs it and Save
                ' returns False with the state still Added.
                Me.UnqID = CType(dt.Rows(0).Item(CN_UnqID), Integer)
            End If
            ' reset the EntityState to mean the object has not been changed
            ' since it was constructed.
            DataStateChanged(EntityStateEnum.Unchanged)
            ' Exist becomes True after any successful save, so a new object saved once is treated
            ' like a loaded one. Its next Save sends Unchanged unless a property has changed
            ' since.
            Exist = True
            bSaved = True
        Catch ex As Data.SqlClient.SqlException
            ' log and process sql errors
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountInvoice_Save error: " & My.Resources.SP_AccountInvoiceSave)
            ' Both Catch branches return False: this one sets it explicitly, while the general
            ' branch relies on the initial value of bSaved.
            bSaved = False
        Catch ex As Exception
            ' log and process all other errors
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountInvoice_Create error: " & My.Resources.SP_AccountInvoiceSave)

        End Try
        ' return the save result
        Return bSaved
    End Function
#End Region

End Class
