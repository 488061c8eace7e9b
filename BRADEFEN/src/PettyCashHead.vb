' Loads and saves one petty cash header row (period, open and close dates, opening balance), keyed
' by an integer UnqId, through stored procedures named in the project resources. Create fills a
' new object from the retrieve procedure. It marks the object Unchanged when a row comes back, or
' Added carrying the requested id when none does. Save passes every field plus the state name. For
' an Added object it takes the id from the first row the procedure returns, so a header created
' with an unused id gets its real id only after Save. The private constructor keeps construction
' inside Create, and Exist is set only by Create and Save.
Imports System.Data
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports RalveRel.Session

Public Class PettyCashHead
    Inherits GMBObase
#Region "Class Property"
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_ActivePeriod As String = "ActivePeriod"
    Private Const CN_DateClosed As String = "DateClosed"
    Private Const CN_DateCreate As String = "DateCreate"
    Private Const CN_OpeningBal As String = "OpeningBal"
    ''' <summary>
    ''' Defaults hold for a header that was not found: id 0, period 0, both dates DefaultDate and
    ''' balance 0, and these are what Save sends unless the caller sets them.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _ActivePeriod As Integer = 0
    Private _DateClosed As Date = DefaultDate
    Private _DateCreate As Date = DefaultDate
    Private _OpeningBal As Decimal = 0

#End Region
#Region "Property Overloading"
#Region "Primary Key"
    Private _Exist As Boolean = False

    'Primary field should be set to Private if the field should be
    'invisible in the property window.
    Private Sub New()
    End Sub

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Each setter raises Modified only when the value really differs, which is why loading
            ' in Create needs the explicit reset that follows it.
            If _UnqId <> Value Then
                Dim fldName As String = CN_UnqId
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property
#End Region
    Public Property ActivePeriod() As Integer
        Get
            Return _ActivePeriod
        End Get
        Set(ByVal Value As Integer)
            If _ActivePeriod <> Value Then
                Dim fldName As String = CN_ActivePeriod
                DataStateChanged(EntityStateEnum.Modified)
                _ActivePeriod = Value
            End If
        End Set
    End Property
    Public Property DateClosed() As Date
        Get
            Return _DateClosed
        End Get
        Set(ByVal Value As Date)
            If _DateClosed <> Value Then
                Dim fldName As String = CN_DateClosed
                DataStateChanged(EntityStateEnum.Modified)
                _DateClosed = Value
            End If
        End Set
    End Property
    Public Property DateCreate() As Date
        Get
            Return _DateCreate
        End Get
        Set(ByVal Value As Date)
            If _DateCreate <> Value Then
                Dim fldName As String = CN_DateCreate
                DataStateChanged(EntityStateEnum.Modified)
                _DateCreate = Value
            End If
        End Set
    End Property
    Public Property OpeningBal() As Decimal
        Get
            Return _OpeningBal
        End Get
        Set(ByVal Value As Decimal)
            If _OpeningBal <> Value Then
                Dim fldName As String = CN_OpeningBal
                DataStateChanged(EntityStateEnum.Modified)
                _OpeningBal = Value
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region

#Region "Constructor, destructor"
    Public Shared Function Create(ByVal UnqId As Integer) As PettyCashHead
        Dim dt As DataTable = Nothing

        ' A failed lookup is handed to the error handler and leaves dt as Nothing, which yields an
        ' Added object just as a missing row does.
        Try
            Dim sSQL As String = My.Resources.Resources.SP_PettyCashHeadRetrieveByID
            Dim params(0) As SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            dt = ExecuteDataTable(sSQL, params)
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashHead_Create error: " & My.Resources.Resources.SP_PettyCashHeadRetrieveByID)
        End Try

        Dim obj As New PettyCashHead
        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim dr As DataRow = dt.Rows(0)
            ' These casts run outside the Try, so a DBNull or wrongly typed column throws straight
            ' to the caller of Create.
            obj.UnqId = CType(dr(CN_UnqId), Integer)
            obj.ActivePeriod = CType(dr(CN_ActivePeriod), Integer)
            obj.DateClosed = CType(dr(CN_DateClosed), Date)
            obj.DateCreate = CType(dr(CN_DateCreate), Date)
            obj.OpeningBal = CType(dr(CN_OpeningBal), Decimal)
            obj.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            obj.Exist = True
        Else
            ' For example Create(0) with no row: the setter sees 0 equal to the default 0 and
            ' raises nothing, then the state is set to Added.
            obj.UnqId = UnqId
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return obj
    End Function
#End Region

    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sSQL As String = My.Resources.Resources.SP_PettyCashHeadSave
            Dim params(5) As SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            params(1) = Parameter(CN_ActivePeriod, ActivePeriod)
            params(2) = Parameter(CN_DateClosed, DateClosed)
            params(3) = Parameter(CN_DateCreate, DateCreate)
            params(4) = Parameter(CN_OpeningBal, OpeningBal)
            ' The state must still be Added or Modified here; the procedure receives it by name,
            ' and it is read before the reset below.
            params(5) = Parameter(CN_RowState, EntityState.ToString)

            Dim dt As DataTable = ExecuteDataTable(sSQL, params)
            ' This check comes after the call but before the reset, so it still sees Added. If the
            ' procedure returns no row, Rows(0) throws into the general Catch and Save returns
            ' False. Assigning the new id goes through the setter and may raise Modified, which
            ' the reset below clears. Example: Create(0) not found, then Save, and a returned
            ' UnqId of 57 becomes the object's id.
            If EntityState = EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0)(CN_UnqId), Integer)
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As System.Data.SqlClient.SqlException
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashHead_Save error: " & My.Resources.Resources.SP_PettyCashHeadSave)
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashHead_Create error: " & My.Resources.Resources.SP_PettyCashHeadSave)
            ret = False
        End Try
        Return ret
    End Function
End Class
