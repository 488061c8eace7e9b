' Loads, holds and saves one guest invoice row through stored procedures named in the project
' resources, and tracks whether the in-memory copy differs from the database. Instances come from
' the shared Create, which runs the retrieve procedure by invoice number. It either copies the
' first returned row into the properties or returns an empty object that carries only the searched
' number. Every property setter reports a change to the base class only when the value actually
' differs, and Create resets that state after loading, so a fetched row starts Unchanged. Save
' sends every field plus the current state name to the save procedure and, on success, marks the
' object Unchanged and existing.
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.ComponentModel
Public Class GuestInvoice
    Inherits GMBObase
    'Create this class directly from your table
    'the create function will load the information based on our mutual defaults

#Region " Table Column Names "
    'consts for each column in your table
    Private Const CN_InvoiceNumber As String = "InvoiceNumber"
    ''' <summary>
    ''' Each constant is used twice: as the column read from the retrieve result in Create and as
    ''' the parameter name in Save, so renaming one changes both the expected column and the
    ''' procedure parameter.
    ''' </summary>
    Private Const CN_AddID As String = "AddID"
    Private Const CN_AddressType As String = "AddressType"
    Private Const CN_CheckInDate As String = "CheckInDate"
    Private Const CN_CheckOutDate As String = "CheckOutDate"
    Private Const CN_Copies As String = "Copies"
    Private Const CN_CreateDate As String = "CreateDate"
    Private Const CN_DatePrinted As String = "DatePrinted"
    Private Const CN_GrpCurrID As String = "GrpCurrID"
    Private Const CN_GuestNo As String = "GuestNo"
    Private Const CN_InvoiceTotalExclVAT As String = "InvoiceTotalExclVAT"
    Private Const CN_InvoiceTotalInclVAT As String = "InvoiceTotalInclVAT"
    Private Const CN_InvoiceVat As String = "InvoiceVat"
    Private Const CN_ReprintNumber As String = "ReprintNumber"
    Private Const CN_ResNumber As String = "ResNumber"
    Private Const CN_RoomName As String = "RoomName"
    Private Const CN_TDate As String = "TDate"
#End Region
#Region " Local Variables "
    'local variables for each column in your table
    'initialise each value to a 0 or string.empty, to ensure some greater control over the logic

    Private _InvoiceNumber As Int32 = 0
    ''' <summary>
    ''' Numeric fields start at 0, strings at empty and dates at DefaultDate, so a not-found object
    ''' from Create sends these values to Save for every column except InvoiceNumber.
    ''' </summary>
    Private _AddID As Int32 = 0
    Private _AddressType As String = String.Empty
    Private _CheckInDate As Date = DefaultDate
    Private _CheckOutDate As Date = DefaultDate
    Private _Copies As Int16 = 0
    Private _CreateDate As Date = DefaultDate
    Private _DatePrinted As Date = DefaultDate
    Private _GrpCurrID As Int32 = 0
    Private _GuestNo As Int16 = 0
    Private _InvoiceTotalExclVAT As Decimal = 0
    Private _InvoiceTotalInclVAT As Decimal = 0
    Private _InvoiceVat As Decimal = 0
    Private _ReprintNumber As Int16 = 0
    Private _ResNumber As String = String.Empty
    Private _RoomName As String = String.Empty
    Private _TDate As Date = DefaultDate

    ''' <summary>
    ''' Only Create and Save set this: it is True after a row was loaded or a save succeeded, and
    ''' False for an object built from a number that matched no row.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

    ''' <summary>
    ''' Private, so code outside this class can only get an instance from Create, which sets both
    ''' the entity state and Exist before returning it.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Properties "
    'we need to set the DataStateChanged property on all public members.
    'the DataStateChanged is a protected property of the BO, but it is not ReadOnly.
    Public Property InvoiceNumber() As Int32
        Get
            Return _InvoiceNumber
        End Get
        Set(ByVal value As Int32)
            Dim fieldname As String = CN_InvoiceNumber
            ' Assigning the value already held returns before DataStateChanged, so re-setting an
            ' unchanged field never marks the object Modified; the same guard repeats in every
            ' setter below.
            If _InvoiceNumber = value Then
                Exit Property
            End If
            ' Create loads rows through these setters, so it must reset the state to Unchanged
            ' after its last assignment or a freshly loaded object would look Modified.
            DataStateChanged(EntityStateEnum.Modified)
            _InvoiceNumber = value
        End Set
    End Property
    Public Property AddID() As Int32
        Get
            Return _AddID
        End Get
        Set(ByVal value As Int32)
            Dim fieldname As String = CN_AddID
            If _AddID = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _AddID = value
        End Set
    End Property
    Public Property AddressType() As String
        Get
            Return _AddressType
        End Get
        Set(ByVal value As String)
            Dim fieldname As String = CN_AddressType
            ' VB's string = treats Nothing and an empty string as equal, so setting Nothing on an
            ' empty AddressType exits here and the field stays empty.
            If _AddressType = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _AddressType = value
        End Set
    End Property
    Public Property CheckInDate() As Date
        Get
            Return _CheckInDate
        End Get
        Set(ByVal value As Date)
            Dim fieldname As String = CN_CheckInDate
            ' Date equality compares the full tick value, so a date that differs only in time of
            ' day still counts as a change.
            If _CheckInDate = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _CheckInDate = value
        End Set
    End Property
    Public Property CheckOutDate() As Date
        Get
            Return _CheckOutDate
        End Get
        Set(ByVal value As Date)
            Dim fieldname As String = CN_CheckOutDate
            If _CheckOutDate = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _CheckOutDate = value
        End Set
    End Property
    Public Property Copies() As Int16
        Get
            Return _Copies
        End Get
        Set(ByVal value As Int16)
            Dim fieldname As String = CN_Copies
            If _Copies = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _Copies = value
        End Set
    End Property
    Public Property CreateDate() As Date
        Get
            Return _CreateDate
        End Get
        Set(ByVal value As Date)
            Dim fieldname As String = CN_CreateDate
            If _CreateDate = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _CreateDate = value
        End Set
    End Property
    Public Property DatePrinted() As Date
        Get
            Return _DatePrinted
        End Get
        Set(ByVal value As Date)
            Dim fieldname As String = CN_DatePrinted
            If _DatePrinted = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _DatePrinted = value
        End Set
    End Property
    Public Property GrpCurrID() As Int32
        Get
            Return _GrpCurrID
        End Get
        Set(ByVal value As Int32)
            Dim fieldname As String = CN_GrpCurrID
            If _GrpCurrID = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _GrpCurrID = value
        End Set
    End Property
    Public Property GuestNo() As Int16
        Get
            Return _GuestNo
        End Get
        Set(ByVal value As Int16)
            Dim fieldname As String = CN_GuestNo
            If _GuestNo = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _GuestNo = value
        End Set
    End Property
    Public Property InvoiceTotalExclVAT() As Decimal
        Get
            Return _InvoiceTotalExclVAT
        End Get
        Set(ByVal value As Decimal)
            Dim fieldname As String = CN_InvoiceTotalExclVAT
            ' Decimal equality ignores scale, so replacing 12.50 with 12.5 is not a change and
            ' leaves the state untouched.
            If _InvoiceTotalExclVAT = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _InvoiceTotalExclVAT = value
        End Set
    End Property
    Public Property InvoiceTotalInclVAT() As Decimal
        Get
            Return _InvoiceTotalInclVAT
        End Get
        Set(ByVal value As Decimal)
            Dim fieldname As String = CN_InvoiceTotalInclVAT
            If _InvoiceTotalInclVAT = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _InvoiceTotalInclVAT = value
        End Set
    End Property
    ''' <summary>
    ''' The three totals are stored independently; nothing here checks that InvoiceTotalInclVAT
    ''' equals InvoiceTotalExclVAT plus InvoiceVat, so values such as 100, 20 and 115 are all
    ''' accepted.
    ''' </summary>
    Public Property InvoiceVat() As Decimal
        Get
            Return _InvoiceVat
        End Get
        Set(ByVal value As Decimal)
            Dim fieldname As String = CN_InvoiceVat
            If _InvoiceVat = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _InvoiceVat = value
        End Set
    End Property
    Public Property ReprintNumber() As Int16
        Get
            Return _ReprintNumber
        End Get
        Set(ByVal value As Int16)
            Dim fieldname As String = CN_ReprintNumber
            If _ReprintNumber = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _ReprintNumber = value
        End Set
    End Property
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            Dim fieldname As String = CN_ResNumber
            If _ResNumber = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _ResNumber = value
        End Set
    End Property
    Public Property RoomName() As String
        Get
            Return _RoomName
        End Get
        Set(ByVal value As String)
            Dim fieldname As String = CN_RoomName
            If _RoomName = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _RoomName = value
        End Set
    End Property
    Public Property TDate() As Date
        Get
            Return _TDate
        End Get
        Set(ByVal value As Date)
            Dim fieldname As String = CN_TDate
            If _TDate = value Then
                Exit Property
            End If
            DataStateChanged(EntityStateEnum.Modified)
            _TDate = value
        End Set
    End Property

    'this is standard to every object
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            ' Browsable(False) hides Exist from property grids and designers, and the private
            ' setter keeps callers from changing it.
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region
#Region " Public Methods "

    ''' <summary>
    ''' Returns an object in one of two shapes. When a row matches, it is a loaded copy marked
    ''' Unchanged with Exist True. When no row matches, it carries only the requested InvoiceNumber
    ''' and defaults elsewhere, is marked Added and has Exist False, so Save later passes Added as
    ''' the row state.
    ''' </summary>
    Public Shared Function Create(ByVal InvoiceNumber As Int32) As GuestInvoice
        Dim dt As DataTable = Nothing
        Try
            ' Any exception here is passed to ProcessException and then rethrown, so a failed
            ' lookup never returns an Added object as if no row matched.
            dt = ExecuteDataTable(My.Resources.SP_GuestInvoiceRetrieveByID, _
                                  Parameter(CN_InvoiceNumber, InvoiceNumber))
        Catch ex As Exception
            ' Wraps the exception in the event-args type that ProcessException takes; the True
            ' argument is the ExitApplication flag of UnhandledExceptionEventArgs.
            Dim tmpAE As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, tmpAE, _
                             "GuestInvoice_Create error: " & My.Resources.SP_GuestInvoiceRetrieveByID)
            Throw
        End Try

        Dim RTN As New GuestInvoice
        ' Only the first row is read; if the procedure returned several rows for the number, the
        ' rest are ignored.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                'assign Primary Key first
                RTN.InvoiceNumber = CType(.Item(CN_InvoiceNumber), Int32)
                'load local variables
                RTN.AddID = CType(.Item(CN_AddID), Int32)
                ' ToString turns a DBNull into an empty string, whereas the CType conversions on
                ' the other columns throw InvalidCastException on DBNull. Such an exception is
                ' raised outside the Try, so it reaches the caller without passing through
                ' ProcessException.
                RTN.AddressType = .Item(CN_AddressType).ToString
                RTN.CheckInDate = CType(.Item(CN_CheckInDate), Date)
                RTN.CheckOutDate = CType(.Item(CN_CheckOutDate), Date)
                ' Copies, GuestNo and ReprintNumber are Int16, so a stored value outside -32768 to
                ' 32767 makes CType throw OverflowException.
                RTN.Copies = CType(.Item(CN_Copies), Int16)
                RTN.CreateDate = CType(.Item(CN_CreateDate), Date)
                RTN.DatePrinted = CType(.Item(CN_DatePrinted), Date)
                RTN.GrpCurrID = CType(.Item(CN_GrpCurrID), Int32)
                RTN.GuestNo = CType(.Item(CN_GuestNo), Int16)
                RTN.InvoiceTotalExclVAT = CType(.Item(CN_InvoiceTotalExclVAT), Decimal)
                RTN.InvoiceTotalInclVAT = CType(.Item(CN_InvoiceTotalInclVAT), Decimal)
                RTN.InvoiceVat = CType(.Item(CN_InvoiceVat), Decimal)
                RTN.ReprintNumber = CType(.Item(CN_ReprintNumber), Int16)
                RTN.ResNumber = .Item(CN_ResNumber).ToString
                RTN.RoomName = .Item(CN_RoomName).ToString
                RTN.TDate = CType(.Item(CN_TDate), Date)
                ' reset the object flag to unchanged because it was reloaded from the database
                RTN.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            End With
            RTN.Exist = True
        Else
            'nothing found so assign the search item 
            RTN.InvoiceNumber = InvoiceNumber
            ' The InvoiceNumber assignment above flags Modified unless the requested number is 0,
            ' where the equality guard exits first; either way the Added call below replaces that
            ' state. For example, Create(0) with no row skips the flag, then becomes Added.
            RTN.Exist = False

            RTN.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If
        Return RTN
    End Function

    ''' <summary>
    ''' Both exception branches hand the error to ProcessException without rethrowing, unlike
    ''' Create, so callers learn of a failed save only from the False result.
    ''' </summary>
    Public Function Save() As Boolean
        ' Stays False unless the procedure call returns without throwing. A SqlException is passed
        ' to the handler, returns False and leaves the entity state and Exist as they were.
        Dim RTN As Boolean = False
        Dim dt As DataTable = Nothing
        Try
            ' Parameters follow the column constants, and the last one sends the state name from
            ' EntityState.ToString. For example, it sends "Added" for an object from Create's
            ' not-found branch, or "Unchanged" when nothing was edited since loading.
            dt = ExecuteDataTable(My.Resources.SP_GuestInvoiceSave, _
                                    Parameter(CN_InvoiceNumber, InvoiceNumber), _
                                   Parameter(CN_AddID, AddID), _
                                   Parameter(CN_AddressType, AddressType), _
                                   Parameter(CN_CheckInDate, CheckInDate), _
                                   Parameter(CN_CheckOutDate, CheckOutDate), _
                                   Parameter(CN_Copies, Copies), _
                                   Parameter(CN_CreateDate, CreateDate), _
                                   Parameter(CN_DatePrinted, DatePrinted), _
                                   Parameter(CN_GrpCurrID, GrpCurrID), _
                                   Parameter(CN_GuestNo, GuestNo), _
                                   Parameter(CN_InvoiceTotalExclVAT, InvoiceTotalExclVAT), _
                                   Parameter(CN_InvoiceTotalInclVAT, InvoiceTotalInclVAT), _
                                   Parameter(CN_InvoiceVat, InvoiceVat), _
                                   Parameter(CN_ReprintNumber, ReprintNumber), _
                                   Parameter(CN_ResNumber, ResNumber), _
                                   Parameter(CN_RoomName, RoomName), _
                                   Parameter(CN_TDate, TDate), _
                                   Parameter(CN_RowState, EntityState.ToString))
            'if there are no errors then set state to unchanged
            DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            ' After a successful save of an Added object, the state is Unchanged, so a second Save
            ' of the same object sends "Unchanged" as the row state.
            Exist = True
            RTN = True
        Catch sqlex As SqlException
            'catch any messages coming from the database
            Dim tmpSqlAE As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, sqlex)
            ProcessException(My.Application, tmpSqlAE, _
                             "GuestInvoice_Save error: " & My.Resources.SP_GuestInvoiceSave)
        Catch ex As Exception
            ' Any non-SQL exception is likewise logged through ProcessException and swallowed, so
            ' Save returns False instead of throwing.
            Dim tmpAE As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, tmpAE, _
                             "GuestInvoice_Create error: " & My.Resources.SP_GuestInvoiceSave)
            RTN = False
        End Try
        Return RTN

    End Function

#End Region

End Class
