' Loads, holds and saves one account ledger posting row through stored procedures whose names come
' from the project resources. Create is the only way to get an instance, because the constructor
' is private. It either fills the fields from the first returned row and marks the object
' Unchanged, or returns an empty Added object. Each column property's setter reports a real change
' to the GMBObase base as Modified, so the inherited EntityState follows edits. Save sends all
' seventeen columns plus the name of that state to the save procedure, adopts the returned ID for
' new rows and then resets the state to Unchanged.
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class AccountLedgerPosting
    Inherits GMBObase
    ''' <summary>
    ''' Private so that callers must go through Create, which is what sets the entity state and the
    ''' Exist flag for each instance.
    ''' </summary>
    Private Sub New()
    End Sub
#Region "Properties"
    Dim _UnqID As Integer = 0
    ''' <summary>
    ''' Each CN_ constant is used twice: as the DataRow column name in Create and as the
    ''' SqlParameter name in Save, so renaming one changes both the read and the write.
    ''' </summary>
    Const CN_UnqID As String = "UnqID"
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' The setter compares before marking, so assigning the value the property already
            ' holds leaves the entity state untouched and Save still sees the object as Unchanged.
            If _UnqID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Dim _AccountNumber As String = String.Empty
    Const CN_AccountNumber As String = "AccountNumber"
    Public Property AccountNumber() As String
        Get
            Return _AccountNumber
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing here when the field is empty marks nothing and keeps String.Empty.
            If _AccountNumber <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AccountNumber = Value
            End If
        End Set
    End Property

    Dim _AmountExclVAT As Decimal = 0
    Const CN_AmountExclVAT As String = "AmountExclVAT"
    Public Property AmountExclVAT() As Decimal
        Get
            Return _AmountExclVAT
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality ignores scale, so changing 1.0 to 1.00 counts as no change and does
            ' not mark the object Modified.
            If _AmountExclVAT <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AmountExclVAT = Value
            End If
        End Set
    End Property

    Dim _AmountInclVAT As Decimal = 0
    Const CN_AmountInclVAT As String = "AmountInclVAT"
    Public Property AmountInclVAT() As Decimal
        Get
            Return _AmountInclVAT
        End Get
        Set(ByVal Value As Decimal)
            If _AmountInclVAT <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AmountInclVAT = Value
            End If
        End Set
    End Property

    Dim _Comment As String = String.Empty
    Const CN_Comment As String = "Comment"
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal Value As String)
            If _Comment <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Comment = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both date fields start at the base class's DefaultDate rather than at the Date type's own
    ''' default, and Save sends that value as it stands when no date was set.
    ''' </summary>
    Dim _CreateDate As Date = GMBObase.DefaultDate
    Const CN_CreateDate As String = "CreateDate"
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal Value As Date)
            If _CreateDate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _CreateDate = Value
            End If
        End Set
    End Property

    Dim _DayOrder As Integer = 0
    Const CN_DayOrder As String = "DayOrder"
    Public Property DayOrder() As Integer
        Get
            Return _DayOrder
        End Get
        Set(ByVal Value As Integer)
            If _DayOrder <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DayOrder = Value
            End If
        End Set
    End Property

    Dim _DeptName As String = String.Empty
    Const CN_DeptName As String = "DeptName"
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal Value As String)
            If _DeptName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _DeptName = Value
            End If
        End Set
    End Property

    Dim _GLdate As Date = GMBObase.DefaultDate
    Const CN_GLdate As String = "GLdate"
    Public Property GLdate() As Date
        Get
            Return _GLdate
        End Get
        Set(ByVal Value As Date)
            If _GLdate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _GLdate = Value
            End If
        End Set
    End Property

    Dim _GrpCurrID As Integer = 0
    Const CN_GrpCurrID As String = "GrpCurrID"
    Public Property GrpCurrID() As Integer
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal Value As Integer)
            If _GrpCurrID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _GrpCurrID = Value
            End If
        End Set
    End Property

    Dim _IncludedInRateYN As String = String.Empty
    Const CN_IncludedInRateYN As String = "IncludedInRateYN"
    Public Property IncludedInRateYN() As String
        Get
            Return _IncludedInRateYN
        End Get
        Set(ByVal Value As String)
            If _IncludedInRateYN <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _IncludedInRateYN = Value
            End If
        End Set
    End Property

    Dim _InvoiceNumber As Integer = 0
    Const CN_InvoiceNumber As String = "InvoiceNumber"
    Public Property InvoiceNumber() As Integer
        Get
            Return _InvoiceNumber
        End Get
        Set(ByVal Value As Integer)
            If _InvoiceNumber <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _InvoiceNumber = Value
            End If
        End Set
    End Property

    Dim _PostDesc As String = String.Empty
    Const CN_PostDesc As String = "PostDesc"
    Public Property PostDesc() As String
        Get
            Return _PostDesc
        End Get
        Set(ByVal Value As String)
            If _PostDesc <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _PostDesc = Value
            End If
        End Set
    End Property

    Dim _UnitRate As Decimal = 0
    Const CN_UnitRate As String = "UnitRate"
    Public Property UnitRate() As Decimal
        Get
            Return _UnitRate
        End Get
        Set(ByVal Value As Decimal)
            If _UnitRate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnitRate = Value
            End If
        End Set
    End Property

    Dim _Units As Integer = 0
    Const CN_Units As String = "Units"
    Public Property Units() As Integer
        Get
            Return _Units
        End Get
        Set(ByVal Value As Integer)
            If _Units <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    Dim _UserName As String = String.Empty
    Const CN_UserName As String = "UserName"
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

    Dim _VATamount As Decimal = 0
    Const CN_VATamount As String = "VATamount"
    Public Property VATamount() As Decimal
        Get
            Return _VATamount
        End Get
        Set(ByVal Value As Decimal)
            If _VATamount <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _VATamount = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only after a row was loaded by Create or written by a successful Save. The setter is
    ''' private and does not touch the entity state, and Browsable(False) hides the property from
    ''' designer property grids.
    ''' </summary>
    Dim _Exist As Boolean = False
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region 'Properties
    ''' <summary>
    ''' An ID of 0 skips the query and yields a new Added object. If the query throws, the error is
    ''' reported and rethrown. A missing row gives an Added object with Exist False and the
    ''' requested ID.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As AccountLedgerPosting
        Dim dt As DataTable = Nothing
        ' With a zero ID, dt stays Nothing, and that is what sends the method into the Added
        ' branch below.
        If UnqID <> 0 Then
            Try
                Dim sp As String = My.Resources.SP_AccountLedgerPostingRetrieveByID
                Dim params(0) As SqlParameter
                params(0) = Parameter(CN_UnqID, UnqID)
                dt = ExecuteDataTable(sp, params)
            Catch ex As System.Exception
                ' The Throw below rethrows the original exception after it is reported, so callers
                ' still see the failure rather than receiving an object.
                ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountLedgerPosting_Create error: " & My.Resources.SP_AccountLedgerPostingRetrieveByID)
                Throw
            End Try
        End If
        Dim aAccountLedgerPosting As New AccountLedgerPosting()
        ' Only the first row is read. If the procedure returns more than one row, the rest are
        ' ignored.
        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim dr As DataRow = dt.Rows(0)
            ' The CType conversions sit outside the Try, so a DBNull in a numeric or date column
            ' raises InvalidCastException straight to the caller without going through
            ' ProcessException.
            aAccountLedgerPosting.UnqID = CType(dr.Item(AccountLedgerPosting.CN_UnqID), Integer)
            ' The text columns use ToString, so a DBNull value arrives as an empty string instead
            ' of failing.
            aAccountLedgerPosting.AccountNumber = dr.Item(AccountLedgerPosting.CN_AccountNumber).ToString
            aAccountLedgerPosting.AmountExclVAT = CType(dr.Item(AccountLedgerPosting.CN_AmountExclVAT), Decimal)
            aAccountLedgerPosting.AmountInclVAT = CType(dr.Item(AccountLedgerPosting.CN_AmountInclVAT), Decimal)
            aAccountLedgerPosting.Comment = dr.Item(AccountLedgerPosting.CN_Comment).ToString
            aAccountLedgerPosting.CreateDate = CType(dr.Item(AccountLedgerPosting.CN_CreateDate), Date)
            aAccountLedgerPosting.DayOrder = CType(dr.Item(AccountLedgerPosting.CN_DayOrder), Integer)
            aAccountLedgerPosting.DeptName = dr.Item(AccountLedgerPosting.CN_DeptName).ToString
            aAccountLedgerPosting.GLdate = CType(dr.Item(AccountLedgerPosting.CN_GLdate), Date)
            aAccountLedgerPosting.GrpCurrID = CType(dr.Item(AccountLedgerPosting.CN_GrpCurrID), Integer)
            aAccountLedgerPosting.IncludedInRateYN = dr.Item(AccountLedgerPosting.CN_IncludedInRateYN).ToString
            aAccountLedgerPosting.InvoiceNumber = CType(dr.Item(AccountLedgerPosting.CN_InvoiceNumber), Integer)
            aAccountLedgerPosting.PostDesc = dr.Item(AccountLedgerPosting.CN_PostDesc).ToString
            aAccountLedgerPosting.UnitRate = CType(dr.Item(AccountLedgerPosting.CN_UnitRate), Decimal)
            aAccountLedgerPosting.Units = CType(dr.Item(AccountLedgerPosting.CN_Units), Integer)
            aAccountLedgerPosting.UserName = dr.Item(AccountLedgerPosting.CN_UserName).ToString
            aAccountLedgerPosting.VATamount = CType(dr.Item(AccountLedgerPosting.CN_VATamount), Decimal)
            ' Every setter above has just marked the object Modified. Resetting to Unchanged here
            ' keeps a freshly loaded object from looking edited, so it must stay after all the
            ' assignments.
            aAccountLedgerPosting.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            dr = Nothing
            aAccountLedgerPosting.Exist = True
        Else
            ' Assigning a nonzero ID goes through the setter and marks the object Modified for a
            ' moment; the Added state set two lines below overrides that. For example, Create(42)
            ' with no matching row gives UnqID 42, Exist False and state Added.
            aAccountLedgerPosting.UnqID = UnqID
            aAccountLedgerPosting.Exist = False
            aAccountLedgerPosting.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return aAccountLedgerPosting
    End Function

    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim Success As Boolean = False
        Try
            Dim sp As String = My.Resources.SP_AccountLedgerPostingSave
            ' The array has 18 slots, indexes 0 to 17: the seventeen columns in declaration order,
            ' then the row state.
            Dim params(17) As SqlParameter
            params(0) = Parameter(AccountLedgerPosting.CN_UnqID, Me.UnqID)
            params(1) = Parameter(AccountLedgerPosting.CN_AccountNumber, Me.AccountNumber)
            params(2) = Parameter(AccountLedgerPosting.CN_AmountExclVAT, Me.AmountExclVAT)
            params(3) = Parameter(AccountLedgerPosting.CN_AmountInclVAT, Me.AmountInclVAT)
            params(4) = Parameter(AccountLedgerPosting.CN_Comment, Me.Comment)
            params(5) = Parameter(AccountLedgerPosting.CN_CreateDate, Me.CreateDate)
            params(6) = Parameter(AccountLedgerPosting.CN_DayOrder, Me.DayOrder)
            params(7) = Parameter(AccountLedgerPosting.CN_DeptName, Me.DeptName)
            params(8) = Parameter(AccountLedgerPosting.CN_GLdate, Me.GLdate)
            params(9) = Parameter(AccountLedgerPosting.CN_GrpCurrID, Me.GrpCurrID)
            params(10) = Parameter(AccountLedgerPosting.CN_IncludedInRateYN, Me.IncludedInRateYN)
            params(11) = Parameter(AccountLedgerPosting.CN_InvoiceNumber, Me.InvoiceNumber)
            params(12) = Parameter(AccountLedgerPosting.CN_PostDesc, Me.PostDesc)
            params(13) = Parameter(AccountLedgerPosting.CN_UnitRate, Me.UnitRate)
            params(14) = Parameter(AccountLedgerPosting.CN_Units, Me.Units)
            params(15) = Parameter(AccountLedgerPosting.CN_UserName, Me.UserName)
            params(16) = Parameter(AccountLedgerPosting.CN_VATamount, Me.VATamount)
            ' The row state is sent as the enum member's name, the text that ToString gives for
            ' it, so the procedure receives a word describing the current state rather than a
            ' number.
            params(17) = Parameter(GMBObase.CN_RowState, Me.EntityState.ToString)
            dt = ExecuteDataTable(sp, params)
            ' For a new row, the ID is read from the UnqID column of the first returned row. If
            ' that result has no rows, the indexer throws, the general Catch below reports it, and
            ' Save returns False with the state still Added.
            If EntityState = GMBObase.EntityStateEnum.Added Then
                UnqID = CType(dt.Rows(0).Item(AccountLedgerPosting.CN_UnqID), Integer)
            End If
            ' This must come after the ID assignment, because the UnqID setter marks the object
            ' Modified again whenever the returned ID differs.
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            Exist = True
            Success = True
        Catch ex As SqlException
            ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountLedgerPosting_Save error: " & My.Resources.SP_AccountLedgerPostingSave)
        Catch ex As System.Exception
            ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AccountLedgerPosting_Create error: " & My.Resources.SP_AccountLedgerPostingSave)

        End Try
        ' True only when the procedure ran and, for an Added object, its returned ID was read.
        ' Callers must check this value, because Save never throws.
        Return Success
    End Function


End Class
