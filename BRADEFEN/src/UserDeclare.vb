' Holds one database record identified by UnqID, made up of several decimal amounts, two dates,
' two further integer ids and a user name. It is loaded and stored through procedures kept as
' resources. Create looks the id up. A found row fills every field and leaves the object Unchanged
' and existing. A miss gives an object holding only that id, marked Added. Setters flag Modified
' on real changes. Save writes every field with the state name, and for an Added object it takes
' the id returned by the procedure before resetting to Unchanged.
Imports GMIIdac
Imports GMIIdac.DAC
Imports RalveRel.Common

Public Class UserDeclare
    Inherits GMBObase

#Region " Constructors "

    ''' <summary>
    ''' Private so every instance comes from Create, which fixes the initial Exist flag and entity
    ''' state.
    ''' </summary>
    Private Sub New()
        ' require use of factory method
    End Sub

#End Region ' Constructors

#Region " Properties "

#Region "--- UnqID ---"

    Private Const CN_UnqID As String = "UnqID"

    Private _UnqID As Integer = 0
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal value As Integer)
            ' Writing the current value is ignored, so the object becomes Modified only on an
            ' actual change.
            If _UnqID <> value Then
                Dim cn As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = value
            End If
        End Set
    End Property

#End Region ' UnqID

#Region "--- BankDepId ---"

    Private Const CN_BankDepId As String = "BankDepId"

    Private _BankDepId As Integer = 0
    Public Property BankDepId() As Integer
        Get
            Return _BankDepId
        End Get
        Set(ByVal value As Integer)
            If _BankDepId <> value Then
                Dim cn As String = CN_BankDepId
                DataStateChanged(EntityStateEnum.Modified)
                _BankDepId = value
            End If
        End Set
    End Property

#End Region ' BankDepId

#Region "--- BronzeAmt ---"

    Private Const CN_BronzeAmt As String = "BronzeAmt"

    Private _BronzeAmt As Decimal = Decimal.Zero
    Public Property BronzeAmt() As Decimal
        Get
            Return _BronzeAmt
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores trailing zeros, so replacing 5.0 with 5.00 is not treated
            ' as a change.
            If _BronzeAmt <> value Then
                Dim cn As String = CN_BronzeAmt
                DataStateChanged(EntityStateEnum.Modified)
                _BronzeAmt = value
            End If
        End Set
    End Property

#End Region ' BronzeAmt

#Region "--- BusDate ---"

    Private Const CN_BusDate As String = "BusDate"

    Private _BusDate As Date = DefaultDate
    Public Property BusDate() As Date
        Get
            Return _BusDate
        End Get
        Set(ByVal value As Date)
            ' The comparison includes time of day, so the same date with a different time marks
            ' the object Modified.
            If _BusDate <> value Then
                Dim cn As String = CN_BusDate
                DataStateChanged(EntityStateEnum.Modified)
                _BusDate = value
            End If
        End Set
    End Property

#End Region ' BusDate

#Region "--- CashTotal ---"

    Private Const CN_CashTotal As String = "CashTotal"

    Private _CashTotal As Decimal = Decimal.Zero
    Public Property CashTotal() As Decimal
        Get
            Return _CashTotal
        End Get
        Set(ByVal value As Decimal)
            If _CashTotal <> value Then
                Dim cn As String = CN_CashTotal
                DataStateChanged(EntityStateEnum.Modified)
                _CashTotal = value
            End If
        End Set
    End Property

#End Region ' CashTotal

#Region "--- ChequeTotal ---"

    Private Const CN_ChequeTotal As String = "ChequeTotal"

    Private _ChequeTotal As Decimal = Decimal.Zero
    Public Property ChequeTotal() As Decimal
        Get
            Return _ChequeTotal
        End Get
        Set(ByVal value As Decimal)
            If _ChequeTotal <> value Then
                Dim cn As String = CN_ChequeTotal
                DataStateChanged(EntityStateEnum.Modified)
                _ChequeTotal = value
            End If
        End Set
    End Property

#End Region ' ChequeTotal

#Region "--- CloseDate ---"

    Private Const CN_CloseDate As String = "CloseDate"

    Private _CloseDate As Date = DefaultDate
    Public Property CloseDate() As Date
        Get
            Return _CloseDate
        End Get
        Set(ByVal value As Date)
            If _CloseDate <> value Then
                Dim cn As String = CN_CloseDate
                DataStateChanged(EntityStateEnum.Modified)
                _CloseDate = value
            End If
        End Set
    End Property

#End Region ' CloseDate

#Region "--- CreditTotal ---"

    Private Const CN_CreditTotal As String = "CreditTotal"

    Private _CreditTotal As Decimal = Decimal.Zero
    Public Property CreditTotal() As Decimal
        Get
            Return _CreditTotal
        End Get
        Set(ByVal value As Decimal)
            If _CreditTotal <> value Then
                Dim cn As String = CN_CreditTotal
                DataStateChanged(EntityStateEnum.Modified)
                _CreditTotal = value
            End If
        End Set
    End Property

#End Region ' CreditTotal

#Region "--- DeclareID ---"

    Private Const CN_DeclareID As String = "DeclareID"

    Private _DeclareID As Integer = 0
    Public Property DeclareID() As Integer
        Get
            Return _DeclareID
        End Get
        Set(ByVal value As Integer)
            If _DeclareID <> value Then
                Dim cn As String = CN_DeclareID
                DataStateChanged(EntityStateEnum.Modified)
                _DeclareID = value
            End If
        End Set
    End Property

#End Region ' DeclareID

#Region "--- LikeCashTot ---"

    Private Const CN_LikeCashTot As String = "LikeCashTot"

    Private _LikeCashTot As Decimal = Decimal.Zero
    Public Property LikeCashTot() As Decimal
        Get
            Return _LikeCashTot
        End Get
        Set(ByVal value As Decimal)
            If _LikeCashTot <> value Then
                Dim cn As String = CN_LikeCashTot
                DataStateChanged(EntityStateEnum.Modified)
                _LikeCashTot = value
            End If
        End Set
    End Property

#End Region ' LikeCashTot

#Region "--- NickelAmt ---"

    Private Const CN_NickelAmt As String = "NickelAmt"

    Private _NickelAmt As Decimal = Decimal.Zero
    Public Property NickelAmt() As Decimal
        Get
            Return _NickelAmt
        End Get
        Set(ByVal value As Decimal)
            If _NickelAmt <> value Then
                Dim cn As String = CN_NickelAmt
                DataStateChanged(EntityStateEnum.Modified)
                _NickelAmt = value
            End If
        End Set
    End Property

#End Region ' NickelAmt

#Region "--- NotesAmt ---"

    Private Const CN_NotesAmt As String = "NotesAmt"

    Private _NotesAmt As Decimal = Decimal.Zero
    Public Property NotesAmt() As Decimal
        Get
            Return _NotesAmt
        End Get
        Set(ByVal value As Decimal)
            If _NotesAmt <> value Then
                Dim cn As String = CN_NotesAmt
                DataStateChanged(EntityStateEnum.Modified)
                _NotesAmt = value
            End If
        End Set
    End Property

#End Region ' NotesAmt

#Region "--- SysCash ---"

    Private Const CN_SysCash As String = "SysCash"

    Private _SysCash As Decimal = Decimal.Zero
    Public Property SysCash() As Decimal
        Get
            Return _SysCash
        End Get
        Set(ByVal value As Decimal)
            If _SysCash <> value Then
                Dim cn As String = CN_SysCash
                DataStateChanged(EntityStateEnum.Modified)
                _SysCash = value
            End If
        End Set
    End Property

#End Region ' SysCash

#Region "--- UserName ---"

    Private Const CN_UserName As String = "UserName"

    Private _UserName As String = String.Empty
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ' Nothing and an empty string compare equal in VB, so swapping one for the other does
            ' not mark the object Modified.
            If _UserName <> value Then
                Dim cn As String = CN_UserName
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = value
            End If
        End Set
    End Property

#End Region ' UserName

#Region "--- VoucherTotal ---"

    Private Const CN_VoucherTotal As String = "VoucherTotal"

    Private _VoucherTotal As Decimal = Decimal.Zero
    Public Property VoucherTotal() As Decimal
        Get
            Return _VoucherTotal
        End Get
        Set(ByVal value As Decimal)
            If _VoucherTotal <> value Then
                Dim cn As String = CN_VoucherTotal
                DataStateChanged(EntityStateEnum.Modified)
                _VoucherTotal = value
            End If
        End Set
    End Property

#End Region ' VoucherTotal

#Region " Supportive Properties "

    ''' <summary>
    ''' Only Create, on a found row, and a completed Save set this True. The setter is private, and
    ''' Browsable(False) keeps it out of designer grids.
    ''' </summary>
    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region ' Supportive Properties

#End Region ' Properties

#Region " Factory Methods "

    ''' <summary>
    ''' Always returns an object, never Nothing. Callers use Exist to see whether UnqID matched a
    ''' stored row.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As UserDeclare
        ' attempt to retrieve the record. If found, return it.
        Dim dt As DataTable = Nothing

        Try
            ' define and execute the SQL statement
            Dim sql As String = My.Resources.SP_UserDeclareRetrieveByID
            Dim args() As SqlClient.SqlParameter = _
                     {Parameter(CN_UnqID, UnqID)}
            dt = ExecuteDataTable(sql, args)
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "UserDeclare_Create error: " & My.Resources.SP_UserDeclareRetrieveByID)
        End Try

        ' create our new object
        Dim v As New UserDeclare

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' deconstruct the datarow
            With dt.Rows(0)
                ' Each column must hold a value its conversion accepts. These lines run outside
                ' the Try, so a null in a numeric or date column raises an exception out of Create
                ' instead of going to ErrorHandler.
                v.UnqID = CInt(.Item(CN_UnqID))
                v.BankDepId = CInt(.Item(CN_BankDepId))
                v.BronzeAmt = CDec(.Item(CN_BronzeAmt))
                v.BusDate = CDate(.Item(CN_BusDate))
                v.CashTotal = CDec(.Item(CN_CashTotal))
                v.ChequeTotal = CDec(.Item(CN_ChequeTotal))
                v.CloseDate = CDate(.Item(CN_CloseDate))
                v.CreditTotal = CDec(.Item(CN_CreditTotal))
                v.DeclareID = CInt(.Item(CN_DeclareID))
                v.LikeCashTot = CDec(.Item(CN_LikeCashTot))
                v.NickelAmt = CDec(.Item(CN_NickelAmt))
                v.NotesAmt = CDec(.Item(CN_NotesAmt))
                v.SysCash = CDec(.Item(CN_SysCash))
                ' ToString is used instead of a cast, so this column does not go through a CInt,
                ' CDec or CDate conversion like the others.
                v.UserName = .Item(CN_UserName).ToString
                v.VoucherTotal = CDec(.Item(CN_VoucherTotal))

                ' Has to follow the assignments. Any column differing from its field's default,
                ' for example a CashTotal of 12.50 against zero, triggers Modified in the setter,
                ' and this call clears that so a loaded record does not look edited.
                v.DataStateChanged(EntityStateEnum.Unchanged)
            End With

            v.Exist = True
        Else
            ' set the default state for new objects
            v.UnqID = UnqID

            v.Exist = False    ' new objects do not exist
            ' Called last so it overrides the Modified raised by the UnqID setter above.
            v.DataStateChanged(EntityStateEnum.Added)
        End If

        Return v
    End Function

#End Region ' Factory Methods

#Region " Data Methods "

    ''' <summary>
    ''' Reports success as a Boolean instead of throwing. On failure the state, Exist and UnqID are
    ''' left as they were, so a retry repeats the same request.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim success As Boolean = False

        Try
            Dim sql As String = My.Resources.SP_UserDeclareSave

            ' All fifteen fields are sent whatever has changed, followed by the current state as
            ' its enum name, such as "Added" or "Modified".
            Dim args() As SqlClient.SqlParameter = _
                    {Parameter(CN_UnqID, UnqID), _
                    Parameter(CN_BankDepId, BankDepId), _
                    Parameter(CN_BronzeAmt, BronzeAmt), _
                    Parameter(CN_BusDate, BusDate), _
                    Parameter(CN_CashTotal, CashTotal), _
                    Parameter(CN_ChequeTotal, ChequeTotal), _
                    Parameter(CN_CloseDate, CloseDate), _
                    Parameter(CN_CreditTotal, CreditTotal), _
                    Parameter(CN_DeclareID, DeclareID), _
                    Parameter(CN_LikeCashTot, LikeCashTot), _
                    Parameter(CN_NickelAmt, NickelAmt), _
                    Parameter(CN_NotesAmt, NotesAmt), _
                    Parameter(CN_SysCash, SysCash), _
                    Parameter(CN_UserName, UserName), _
                    Parameter(CN_VoucherTotal, VoucherTotal), _
                    Parameter(CN_RowState, EntityState.ToString)}

            ' For an Added save the returned table must carry the new id in its first row. For
            ' other states the result is not read.
            dt = ExecuteDataTable(sql, args)

            ' Must be checked before the state is reset below. Once it is Unchanged, the new id
            ' would never be picked up.
            If EntityState = EntityStateEnum.Added Then
                ' Example: an object created for id 0 is saved, and the procedure returns a row
                ' with UnqID 57. The setter marks Modified and stores 57, and the reset below
                ' clears it. If no row comes back, Rows(0) throws, the general Catch returns
                ' False, and the object stays Added.
                UnqID = CInt(dt.Rows(0).Item(CN_UnqID))
            End If

            ' Reached only after the call, and for Added the id read, finished without throwing.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            success = True
        Catch ex As SqlClient.SqlException
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "UserDeclare_Save error: " & My.Resources.SP_UserDeclareSave)
            success = False
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, "UserDeclare_Create error: " & My.Resources.SP_UserDeclareSave)
            success = False
        End Try

        Return success
    End Function

#End Region ' Data Methods

End Class
