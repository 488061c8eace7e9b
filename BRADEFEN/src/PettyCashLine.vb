' Loads and saves one petty cash line entry (period, input date, amount, reason, type and user),
' keyed by an integer UnqId, through retrieve and save procedures named in the project resources.
' Create returns an object that is Unchanged when a row is found, or Added with only the requested
' id set when none is. Save sends all seven fields plus the state name and returns True or False
' instead of throwing. When the object was Added, Save replaces UnqId with the id in the first
' returned row. The private constructor routes all construction through Create, and Exist reflects
' whether the row was found or saved.
Imports System.Data
Imports System.Data.SqlClient
Imports GMIIdac.DAC
Imports RalveRel.Session

Public Class PettyCashLine
    Inherits GMBObase
#Region "Class Property"
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_ActivePeriod As String = "ActivePeriod"
    Private Const CN_DateInput As String = "DateInput"
    Private Const CN_PAmount As String = "PAmount"
    Private Const CN_Reason As String = "Reason"
    Private Const CN_Type As String = "Type"
    Private Const CN_UserID As String = "UserID"
    Private _UnqId As Integer = 0
    Private _ActivePeriod As Integer = 0
    ''' <summary>
    ''' Unloaded lines keep these defaults: DefaultDate for the input date, 0 for amount and period,
    ''' and empty strings for the text fields.
    ''' </summary>
    Private _DateInput As Date = DefaultDate
    Private _PAmount As Decimal = 0
    Private _Reason As String = String.Empty
    Private _Type As String = String.Empty
    Private _UserID As String = String.Empty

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
            ' As with every setter here, only a differing value raises Modified, so repeated equal
            ' assignments are harmless to the state.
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
    Public Property DateInput() As Date
        Get
            Return _DateInput
        End Get
        Set(ByVal Value As Date)
            If _DateInput <> Value Then
                Dim fldName As String = CN_DateInput
                DataStateChanged(EntityStateEnum.Modified)
                _DateInput = Value
            End If
        End Set
    End Property
    Public Property PAmount() As Decimal
        Get
            Return _PAmount
        End Get
        Set(ByVal Value As Decimal)
            If _PAmount <> Value Then
                Dim fldName As String = CN_PAmount
                DataStateChanged(EntityStateEnum.Modified)
                _PAmount = Value
            End If
        End Set
    End Property
    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(ByVal Value As String)
            If _Reason <> Value Then
                Dim fldName As String = CN_Reason
                DataStateChanged(EntityStateEnum.Modified)
                _Reason = Value
            End If
        End Set
    End Property
    Public Property Type() As String
        Get
            Return _Type
        End Get
        Set(ByVal Value As String)
            If _Type <> Value Then
                Dim fldName As String = CN_Type
                DataStateChanged(EntityStateEnum.Modified)
                _Type = Value
            End If
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal Value As String)
            If _UserID <> Value Then
                Dim fldName As String = CN_UserID
                DataStateChanged(EntityStateEnum.Modified)
                _UserID = Value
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
    Public Shared Function Create(ByVal UnqId As Integer) As PettyCashLine
        Dim dt As DataTable = Nothing

        ' Any exception from the lookup goes to the error handler and leaves dt Nothing, so the
        ' caller still gets an object, marked Added.
        Try
            Dim sSQL As String = My.Resources.Resources.SP_PettyCashLineRetrieveByID
            Dim params(0) As SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            dt = ExecuteDataTable(sSQL, params)
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashLine_Create error: " & My.Resources.Resources.SP_PettyCashLineRetrieveByID)
        End Try

        Dim obj As New PettyCashLine
        If Not (dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
            Dim dr As DataRow = dt.Rows(0)
            ' The integer, date and decimal casts throw on DBNull and are not inside the Try, so
            ' such a row makes Create throw to its caller.
            obj.UnqId = CType(dr(CN_UnqId), Integer)
            obj.ActivePeriod = CType(dr(CN_ActivePeriod), Integer)
            obj.DateInput = CType(dr(CN_DateInput), Date)
            obj.PAmount = CType(dr(CN_PAmount), Decimal)
            ' The text columns use ToString instead, so a DBNull there becomes an empty string
            ' rather than an error.
            obj.Reason = dr(CN_Reason).ToString
            obj.Type = dr(CN_Type).ToString
            obj.UserID = dr(CN_UserID).ToString
            ' Loading through the setters marked the object Modified; this reset makes a freshly
            ' loaded line count as unchanged.
            obj.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            obj.Exist = True
        Else
            ' Only the id is carried over for a line that was not found; the setter raises
            ' Modified only if the id is non-zero, and the Added call below overrides it either
            ' way.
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
            Dim sSQL As String = My.Resources.Resources.SP_PettyCashLineSave
            ' Eight parameters: the seven fields in column order, then the row state last.
            Dim params(7) As SqlParameter
            params(0) = Parameter(CN_UnqId, UnqId)
            params(1) = Parameter(CN_ActivePeriod, ActivePeriod)
            params(2) = Parameter(CN_DateInput, DateInput)
            params(3) = Parameter(CN_PAmount, PAmount)
            params(4) = Parameter(CN_Reason, Reason)
            params(5) = Parameter(CN_Type, Type)
            params(6) = Parameter(CN_UserID, UserID)
            ' The state name tells the procedure how to treat the row and is read before the reset
            ' below changes it to Unchanged.
            params(7) = Parameter(CN_RowState, EntityState.ToString)

            Dim dt As DataTable = ExecuteDataTable(sSQL, params)
            ' Evaluated after the call but before the reset, so it still reports Added. The new id
            ' comes from the first row; an empty result makes Rows(0) throw into the general
            ' Catch, and Save returns False with the object still Added.
            If EntityState = EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0)(CN_UnqId), Integer)
            End If
            ' Clears both the original state and any Modified raised by assigning the returned id,
            ' so a saved line reads as Unchanged with Exist true.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As System.Data.SqlClient.SqlException
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashLine_Create error: " & My.Resources.Resources.SP_PettyCashLineSave)
            ret = False
        Catch ex As Exception
            Dim x As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, x, "PettyCashLine_Create error: " & My.Resources.Resources.SP_PettyCashLineSave)
            ret = False
        End Try
        Return ret
    End Function
End Class
