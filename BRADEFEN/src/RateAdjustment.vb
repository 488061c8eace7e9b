' Represents one rate adjustment record keyed by an integer UnqID, with Y/N flags held as text,
' two decimal values and fields recording who changed it and when. Create runs the retrieve
' procedure for the id. It copies the first row, marking the object Unchanged with Exist True, or,
' with no row, keeps only the id and marks it Added. Setters mark the object Modified only on a
' real change, and bActive wraps Active as a Boolean through that same setter. Save sends every
' field with the state name and, for an Added record, takes the id from the procedure's result
' before resetting the state.
Imports GMIIdac

Public Class RateAdjustment
    Inherits GMBObase

    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_Active As String = "Active"
    Private Const CN_AdjDesc As String = "AdjDesc"
    Private Const CN_DateChanged As String = "DateChanged"
    Private Const CN_IncludeExtras As String = "IncludeExtras"
    Private Const CN_RateAdjName As String = "RateAdjName"
    Private Const CN_RatePerc As String = "RatePerc"
    Private Const CN_ToNearest As String = "ToNearest"
    Private Const CN_UpDown As String = "UpDown"
    Private Const CN_UserName As String = "UserName"

#Region " Entity Fields  "

    Private _UnqID As Integer = 0
    Private _Active As String = String.Empty
    Private _AdjDesc As String = String.Empty
    ''' <summary>
    ''' Starts at the shared DefaultDate until Create copies a database value or a caller assigns
    ''' one.
    ''' </summary>
    Private _DateChanged As Date = DefaultDate
    Private _IncludeExtras As String = String.Empty
    Private _RateAdjName As String = String.Empty
    Private _RatePerc As Decimal = 0
    Private _ToNearest As Decimal = 0
    Private _UpDown As String = String.Empty
    Private _UserName As String = String.Empty
    ''' <summary>
    ''' Set only by Create, after a row is found, and by a successful Save.
    ''' </summary>
    Private _Exist As Boolean = False

#End Region

    ''' <summary>
    ''' With the constructor private, instances come only from Create, which sets the starting
    ''' entity state.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Public Properties "

    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            ' VB string and number comparison here means assigning an equal value is not a change,
            ' so no Modified state is recorded.
            If _UnqID <> Value Then
                Dim propertyName As String = CN_UnqID
                DataStateChanged(EntityStateEnum.Modified)
                _UnqID = Value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim propertyName As String = CN_Active
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "Y" reads as True; "N", an empty string or a lowercase "y" all read as False.
    ''' Writing goes through the Active setter, so setting False on an empty Active stores "N" and
    ''' marks the object Modified.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim b As Boolean = False
            If _Active = "Y" Then b = True
            Return b
        End Get
        Set(ByVal Value As Boolean)
            Dim strFlag As String = "N"
            If Value Then strFlag = "Y"
            Me.Active = strFlag
        End Set
    End Property

    Public Property AdjDesc() As String
        Get
            Return _AdjDesc
        End Get
        Set(ByVal Value As String)
            If _AdjDesc <> Value Then
                Dim propertyName As String = CN_AdjDesc
                DataStateChanged(EntityStateEnum.Modified)
                _AdjDesc = Value
            End If
        End Set
    End Property

    Public Property DateChanged() As Date
        Get
            Return _DateChanged
        End Get
        Set(ByVal Value As Date)
            If _DateChanged <> Value Then
                Dim propertyName As String = CN_DateChanged
                DataStateChanged(EntityStateEnum.Modified)
                _DateChanged = Value
            End If
        End Set
    End Property

    Public Property IncludeExtras() As String
        Get
            Return _IncludeExtras
        End Get
        Set(ByVal Value As String)
            If _IncludeExtras <> Value Then
                Dim propertyName As String = CN_IncludeExtras
                DataStateChanged(EntityStateEnum.Modified)
                _IncludeExtras = Value
            End If
        End Set
    End Property

    Public Property RateAdjName() As String
        Get
            Return _RateAdjName
        End Get
        Set(ByVal Value As String)
            If _RateAdjName <> Value Then
                Dim propertyName As String = CN_RateAdjName
                DataStateChanged(EntityStateEnum.Modified)
                _RateAdjName = Value
            End If
        End Set
    End Property

    Public Property RatePerc() As Decimal
        Get
            Return _RatePerc
        End Get
        Set(ByVal Value As Decimal)
            If _RatePerc <> Value Then
                Dim propertyName As String = CN_RatePerc
                DataStateChanged(EntityStateEnum.Modified)
                _RatePerc = Value
            End If
        End Set
    End Property

    Public Property ToNearest() As Decimal
        Get
            Return _ToNearest
        End Get
        Set(ByVal Value As Decimal)
            If _ToNearest <> Value Then
                Dim propertyName As String = CN_ToNearest
                DataStateChanged(EntityStateEnum.Modified)
                _ToNearest = Value
            End If
        End Set
    End Property

    Public Property UpDown() As String
        Get
            Return _UpDown
        End Get
        Set(ByVal Value As String)
            If _UpDown <> Value Then
                Dim propertyName As String = CN_UpDown
                DataStateChanged(EntityStateEnum.Modified)
                _UpDown = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                Dim propertyName As String = CN_UserName
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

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

#Region " Create "

    Public Shared Function Create(ByVal UnqID As Integer) As RateAdjustment

        Dim dt As DataTable = Nothing
        ' If this throws, the error is reported and dt stays Nothing, which sends control to the
        ' Added branch below.
        Try
            Dim sp As String = My.Resources.SP_RateAdjustmentRetrieveByID
            Dim params(0) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_UnqID, UnqID)
            dt = DAC.ExecuteDataTable(sp, params)
        Catch ex As Exception
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs = _
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr, _
            "RateAdjustment_Create error: " & My.Resources.SP_RateAdjustmentRetrieveByID)
        End Try

        Create = New RateAdjustment
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' These columns must hold numeric values. The implicit conversions here run
                ' outside the Try, so a failed conversion leaves Create as an exception instead of
                ' reaching the error handler.
                Create.UnqID = .Item(CN_UnqID)
                ' ToString turns a database null into an empty string for the text columns.
                Create.Active = .Item(CN_Active).ToString
                Create.AdjDesc = .Item(CN_AdjDesc).ToString
                ' CDate needs a value it can read as a date. A null here raises an exception out
                ' of Create.
                Create.DateChanged = CDate(.Item(CN_DateChanged))
                Create.IncludeExtras = .Item(CN_IncludeExtras).ToString
                Create.RateAdjName = .Item(CN_RateAdjName).ToString
                Create.RatePerc = .Item(CN_RatePerc)
                Create.ToNearest = .Item(CN_ToNearest)
                Create.UpDown = .Item(CN_UpDown).ToString
                Create.UserName = .Item(CN_UserName).ToString
                ' Must follow every setter above, since each one marked the object Modified.
                Create.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            Create.Exist = True
        Else
            ' Only the id is kept, so text fields stay empty, the decimals 0 and DateChanged at
            ' DefaultDate, and bActive reads False until set.
            Create.UnqID = UnqID
            Create.Exist = False
            Create.DataStateChanged(EntityStateEnum.Added)
        End If

    End Function

#End Region

#Region " Save "

    Public Function Save() As Boolean

        Dim dt As DataTable
        ' This stays False if a SqlException is caught below. That catch reports it to the error
        ' handler.
        Save = False
        Try
            Dim sp As String = My.Resources.SP_RateAdjustmentSave
            Dim params(10) As SqlClient.SqlParameter
            params(0) = DAC.Parameter(CN_UnqID, Me.UnqID)
            params(1) = DAC.Parameter(CN_Active, Me.Active)
            params(2) = DAC.Parameter(CN_AdjDesc, Me.AdjDesc)
            params(3) = DAC.Parameter(CN_DateChanged, Me.DateChanged)
            params(4) = DAC.Parameter(CN_IncludeExtras, Me.IncludeExtras)
            params(5) = DAC.Parameter(CN_RateAdjName, Me.RateAdjName)
            params(6) = DAC.Parameter(CN_RatePerc, Me.RatePerc)
            params(7) = DAC.Parameter(CN_ToNearest, Me.ToNearest)
            params(8) = DAC.Parameter(CN_UpDown, Me.UpDown)
            params(9) = DAC.Parameter(CN_UserName, Me.UserName)
            ' The state name is read here, before the reset below, so the procedure receives
            ' "Added" or "Modified" as text.
            params(10) = DAC.Parameter(CN_RowState, Me.EntityState.ToString)
            dt = DAC.ExecuteDataTable(sp, params)

            ' For a new record the id comes from the first returned row; for example, an object
            ' created with UnqID 0 and saved as Added takes whatever UnqID that row holds. This
            ' check must run before the reset below, and that reset also clears the Modified state
            ' the UnqID setter sets. An empty result makes Rows(0) throw, and the general catch
            ' then returns False with the state still Added.
            If Me.EntityState = EntityStateEnum.Added Then
                Me.UnqID = dt.Rows(0).Item(CN_UnqID)
            End If

            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            Return True
        Catch myEx As SqlClient.SqlException
            ' Both catches report the error and return False, leaving the state and Exist
            ' untouched, so saving again sends the same state name.
            Dim HandleSqlErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, myEx)
            ErrorHandler.ProcessException(My.Application, HandleSqlErr,
            "RateAdjustment_Save error: " & My.Resources.SP_RateAdjustmentSave)
            Return False
        Catch ex As Exception
            Dim HandleErr As ApplicationServices.UnhandledExceptionEventArgs =
            New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, HandleErr,
            "RateAdjustment_Create error: " & My.Resources.SP_RateAdjustmentSave)
            Return False
        End Try

    End Function

#End Region

End Class
