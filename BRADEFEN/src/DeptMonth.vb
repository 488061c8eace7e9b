' Loads and saves one department row of amounts, units and a MonthYear value, keyed by UnqId, with
' change tracking through the GMBObase state methods. Create runs the retrieve procedure. It
' either fills the object from the first row and marks it Unchanged, or returns an Added object
' that holds the requested key. A failed lookup is reported to the error handler and then handled
' the same way as a missing row. Save passes all nine fields and the state name to the save
' procedure, reads back a database key for Added objects, and ends with the object Unchanged and
' Exist True.
Imports System.Data.SqlClient

Public Class DeptMonth
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' The same strings name the result columns read in Create and the parameters sent in Save, so
    ''' each must match both the retrieve result and the save procedure.
    ''' </summary>
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_AmountExclVAT As String = "AmountExclVAT"
    Private Const CN_AmountVAT As String = "AmountVAT"
    Private Const CN_Department As String = "Department"
    Private Const CN_LastBusUpdate As String = "LastBusUpdate"
    Private Const CN_LastUpdate As String = "LastUpdate"
    Private Const CN_MonthYear As String = "MonthYear"
    Private Const CN_Total As String = "Total"
    Private Const CN_Units As String = "Units"

#End Region

#Region " Data Elements "

    Private _UnqId As Integer = 0
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Create writes the key through this setter. Loading a row with UnqId 12 into a fresh
            ' object first reports Modified (0 to 12), and only the Unchanged call after all
            ' fields are copied settles the state.
            If _UnqId <> Value Then
                Dim s As String = CN_UnqId
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property

    Private _AmountExclVAT As Decimal = 0.0@
    Public Property AmountExclVAT() As Decimal
        Get
            Return _AmountExclVAT
        End Get
        Set(ByVal Value As Decimal)
            ' The comparison is by value, so 3.50 over 3.5 is no change. Any real change reports
            ' Modified before the field is stored.
            If _AmountExclVAT <> Value Then
                Dim s As String = CN_AmountExclVAT
                DataStateChanged(EntityStateEnum.Modified)
                _AmountExclVAT = Value
            End If
        End Set
    End Property

    Private _AmountVAT As Decimal = 0.0@
    Public Property AmountVAT() As Decimal
        Get
            Return _AmountVAT
        End Get
        Set(ByVal Value As Decimal)
            If _AmountVAT <> Value Then
                Dim s As String = CN_AmountVAT
                DataStateChanged(EntityStateEnum.Modified)
                _AmountVAT = Value
            End If
        End Set
    End Property

    Private _Department As String = String.Empty
    Public Property Department() As String
        Get
            Return _Department
        End Get
        Set(ByVal Value As String)
            ' Because VB compares Nothing and String.Empty as equal, assigning Nothing to an
            ' untouched Department neither reports Modified nor stores Nothing.
            If _Department <> Value Then
                Dim s As String = CN_Department
                DataStateChanged(EntityStateEnum.Modified)
                _Department = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both date fields start at DefaultDate, and Save sends them unchanged. An object from the
    ''' not-found path of Create therefore carries DefaultDate in both unless the caller sets them.
    ''' </summary>
    Private _LastBusUpdate As DateTime = DefaultDate
    Public Property LastBusUpdate() As DateTime
        Get
            Return _LastBusUpdate
        End Get
        Set(ByVal Value As DateTime)
            If _LastBusUpdate <> Value Then
                Dim s As String = CN_LastBusUpdate
                DataStateChanged(EntityStateEnum.Modified)
                _LastBusUpdate = Value
            End If
        End Set
    End Property

    Private _LastUpdate As DateTime = DefaultDate
    Public Property LastUpdate() As DateTime
        Get
            Return _LastUpdate
        End Get
        Set(ByVal Value As DateTime)
            If _LastUpdate <> Value Then
                Dim s As String = CN_LastUpdate
                DataStateChanged(EntityStateEnum.Modified)
                _LastUpdate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' MonthYear starts at 0, and an Added object passes that 0 to the save procedure unless a
    ''' value is assigned first.
    ''' </summary>
    Private _MonthYear As Integer = 0
    Public Property MonthYear() As Integer
        Get
            Return _MonthYear
        End Get
        Set(ByVal Value As Integer)
            If _MonthYear <> Value Then
                Dim s As String = CN_MonthYear
                DataStateChanged(EntityStateEnum.Modified)
                _MonthYear = Value
            End If
        End Set
    End Property

    Private _Total As Decimal = 0.0@
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal Value As Decimal)
            If _Total <> Value Then
                Dim s As String = CN_Total
                DataStateChanged(EntityStateEnum.Modified)
                _Total = Value
            End If
        End Set
    End Property

    Private _Units As Integer = 0
    Public Property Units() As Integer
        Get
            Return _Units
        End Get
        Set(ByVal Value As Integer)
            If _Units <> Value Then
                Dim s As String = CN_Units
                DataStateChanged(EntityStateEnum.Modified)
                _Units = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exist is set only in Create and Save. It is True after a row is loaded or a save succeeds.
    ''' It is hidden from designer grids by Browsable(False).
    ''' </summary>
    Private _Exist As Boolean = False
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The private constructor leaves the shared Create as the only way to obtain an instance.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Create "

    ' Returns one instance of the class.
    Public Shared Function Create(ByVal UnqId As Integer) As DeptMonth
        ' Runs the query and get the resultset.
        Dim dt As DataTable = Nothing
        ' If the lookup throws, the exception is reported and not rethrown. dt stays Nothing, so
        ' execution continues to the not-found path, and the caller receives an Added object with
        ' the requested key and Exist False.
        Try
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptMonthRetrieveByID, _
                            GMIIdac.DAC.Parameter(CN_UnqId, UnqId))
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptMonth_Create error: " + My.Resources.SP_DeptMonthRetrieveByID)
        End Try

        ' Creates a new instance to load and return.
        Dim ret As New DeptMonth

        ' The Nothing test is reached with dt unset whenever the Catch above has run, as well as
        ' when the procedure returns no table.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' Row was found, loads data into object.
            Dim dr As DataRow = dt.Rows(0)
            ' These conversions run outside the Try. A DBNull key, amount, date, MonthYear, Total
            ' or Units raises InvalidCastException to the caller, while a DBNull Department loads
            ' as an empty string.
            ret.UnqId = CInt(dr(CN_UnqId))
            ret.AmountExclVAT = CDec(dr(CN_AmountExclVAT))
            ret.AmountVAT = CDec(dr(CN_AmountVAT))
            ret.Department = dr(CN_Department).ToString
            ret.LastBusUpdate = CDate(dr(CN_LastBusUpdate))
            ret.LastUpdate = CDate(dr(CN_LastUpdate))
            ret.MonthYear = CInt(dr(CN_MonthYear))
            ret.Total = CDec(dr(CN_Total))
            ret.Units = CInt(dr(CN_Units))

            ' All data loaded, changing state back to unchanged.
            ret.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            ' By this point the Unchanged call has replaced the Modified state raised by the
            ' setters during loading.
            ret.Exist = True
        Else
            ' Row was not found, updates the properties and 
            ' sets the object state to Added.
            ret.UnqId = UnqId
            ' For Create(0) the key setter makes no state call, because 0 is already the default.
            ' For any other key it reports Modified first. The next line replaces either state
            ' with Added.
            ret.Exist = False
            ret.DataStateChanged(EntityStateEnum.Added)
        End If

        Return ret
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Succeeds only when the procedure, the key read-back and the state reset all complete. If the
    ''' procedure call or the key read fails, the object keeps its previous key, state and Exist.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret As Boolean = False
        ' EntityState.ToString sends the member name, such as "Added" for an object built on the
        ' not-found path of Create or "Modified" after a loaded object was edited.
        Try
            ' Everytime the object is saved, an SP is called in the server
            ' to update the data, this is decided by the entity state.
            dt = GMIIdac.DAC.ExecuteDataTable(My.Resources.SP_DeptMonthSave, _
                            GMIIdac.DAC.Parameter(CN_UnqId, UnqId), _
                            GMIIdac.DAC.Parameter(CN_AmountExclVAT, AmountExclVAT), _
                            GMIIdac.DAC.Parameter(CN_AmountVAT, AmountVAT), _
                            GMIIdac.DAC.Parameter(CN_Department, Department), _
                            GMIIdac.DAC.Parameter(CN_LastBusUpdate, LastBusUpdate), _
                            GMIIdac.DAC.Parameter(CN_LastUpdate, LastUpdate), _
                            GMIIdac.DAC.Parameter(CN_MonthYear, MonthYear), _
                            GMIIdac.DAC.Parameter(CN_Total, Total), _
                            GMIIdac.DAC.Parameter(CN_Units, Units), _
                            GMIIdac.DAC.Parameter(CN_RowState, EntityState.ToString))

            ' If the row is a new row in the table, then take the created
            ' key in the database and set the primary key of this instance
            ' of the class according the key generated by the database.
            If EntityState = EntityStateEnum.Added Then
                ' The key must be read while the state is still Added, before the reset below.
                ' When the procedure returns no row, this line throws, the general handler reports
                ' it, and Save returns False with the object still Added.
                UnqId = CInt(dt.Rows(0)(CN_UnqId))
            End If
            ' The reset follows the key assignment, so the Modified raised by the UnqId setter for
            ' a new key does not survive a successful save.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlException
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptMonth_Create error: " + My.Resources.SP_DeptMonthSave)
            ret = False
        Catch ex As Exception
            Dim args As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            GMIIdac.ErrorHandler.ProcessException(My.Application, args, _
                    "DeptMonth_Create error: " + My.Resources.SP_DeptMonthSave)
            ret = False
        End Try

        ' SqlException and other exceptions are passed to the handler before False.
        Return ret
    End Function

#End Region

End Class
