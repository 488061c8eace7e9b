' Holds one sub-department record, keyed by its name: instructions, default start and end times,
' default price, parent department, linked item, rollup name, stock quantity, usage type and two
' text flags. Create runs the retrieve procedure and returns one of two things: the first row as
' an Unchanged, existing entity, or a new Added entity with only the name set. A lookup that
' throws is reported and then handled like a name with no row. Setters mark the entity Modified
' only when a value changes. Save passes every value plus the state text to the save procedure,
' and resets the state to Unchanged on success.
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler

Public Class ConfSubDept
    Inherits GMBObase

    ''' <summary>
    ''' Create uses these names as result columns and Save uses them as parameter names, so both
    ''' uses must agree with the procedures.
    ''' </summary>
    Private Const CN_SubDeptName As String = "SubDeptName"
    Private Const CN_ConfInstr As String = "ConfInstr"
    Private Const CN_DefaultEnd As String = "DefaultEnd"
    Private Const CN_DefaultPrice As String = "DefaultPrice"
    Private Const CN_DefaultStart As String = "DefaultStart"
    Private Const CN_DeptName As String = "DeptName"
    Private Const CN_Inactive As String = "Inactive"
    Private Const CN_LinkedItem As String = "LinkedItem"
    Private Const CN_RollupName As String = "RollupName"
    Private Const CN_StockQty As String = "StockQty"
    Private Const CN_UsageType As String = "UsageType"
    Private Const CN_UseFullTime As String = "UseFullTime"

    Private _SubDeptName As String
    Private _ConfInstr As String
    ''' <summary>
    ''' The two date fields start at the base class's DefaultDate instead of zero. A new
    ''' sub-department therefore sends DefaultDate for both times unless a caller sets them.
    ''' </summary>
    Private _DefaultEnd As DateTime
    Private _DefaultPrice As Decimal
    Private _DefaultStart As DateTime
    Private _DeptName As String
    Private _Inactive As String
    Private _LinkedItem As String
    Private _RollupName As String
    Private _StockQty As Integer
    Private _UsageType As Integer
    Private _UseFullTime As String

    Private _Exist As Boolean

    ''' <summary>
    ''' The constructor is private, so only Create builds instances. It writes the fields directly,
    ''' so these defaults raise no state change.
    ''' </summary>
    Private Sub New()
        _SubDeptName = String.Empty
        _ConfInstr = String.Empty
        _DefaultEnd = DefaultDate
        _DefaultPrice = 0
        _DefaultStart = DefaultDate
        _DeptName = String.Empty
        _Inactive = String.Empty
        _LinkedItem = String.Empty
        _RollupName = String.Empty
        _StockQty = 0
        _UsageType = 0
        _UseFullTime = String.Empty
        _Exist = False
    End Sub

    Public Property SubDeptName() As String
        Get
            Return _SubDeptName
        End Get
        Set(ByVal value As String)
            If _SubDeptName <> value Then
                Dim SendingObject As String = CN_SubDeptName
                DataStateChanged(EntityStateEnum.Modified)
                _SubDeptName = value
            End If
        End Set
    End Property
    Public Property ConfInstr() As String
        Get
            Return _ConfInstr
        End Get
        Set(ByVal value As String)
            If _ConfInstr <> value Then
                Dim SendingObject As String = CN_ConfInstr
                DataStateChanged(EntityStateEnum.Modified)
                _ConfInstr = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing here checks DefaultEnd against DefaultStart, so either can be set to any DateTime.
    ''' The comparison covers the full DateTime, so changing only the time of day still marks
    ''' Modified.
    ''' </summary>
    Public Property DefaultEnd() As DateTime
        Get
            Return _DefaultEnd
        End Get
        Set(ByVal value As DateTime)
            If _DefaultEnd <> value Then
                Dim SendingObject As String = CN_DefaultEnd
                DataStateChanged(EntityStateEnum.Modified)
                _DefaultEnd = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The price has no range check, so zero and negative prices are stored and sent as given.
    ''' </summary>
    Public Property DefaultPrice() As Decimal
        Get
            Return _DefaultPrice
        End Get
        Set(ByVal value As Decimal)
            If _DefaultPrice <> value Then
                Dim SendingObject As String = CN_DefaultPrice
                DataStateChanged(EntityStateEnum.Modified)
                _DefaultPrice = value
            End If
        End Set
    End Property
    Public Property DefaultStart() As DateTime
        Get
            Return _DefaultStart
        End Get
        Set(ByVal value As DateTime)
            If _DefaultStart <> value Then
                Dim SendingObject As String = CN_DefaultStart
                DataStateChanged(EntityStateEnum.Modified)
                _DefaultStart = value
            End If
        End Set
    End Property
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set(ByVal value As String)
            If _DeptName <> value Then
                Dim SendingObject As String = CN_DeptName
                DataStateChanged(EntityStateEnum.Modified)
                _DeptName = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The flag is kept as plain text with no Boolean view, so callers compare it themselves.
    ''' </summary>
    Public Property Inactive() As String
        Get
            Return _Inactive
        End Get
        Set(ByVal value As String)
            If _Inactive <> value Then
                Dim SendingObject As String = CN_Inactive
                DataStateChanged(EntityStateEnum.Modified)
                _Inactive = value
            End If
        End Set
    End Property
    
    Public Property LinkedItem() As String
        Get
            Return _LinkedItem
        End Get
        Set(ByVal value As String)
            If _LinkedItem <> value Then
                Dim SendingObject As String = CN_LinkedItem
                DataStateChanged(EntityStateEnum.Modified)
                _LinkedItem = value
            End If
        End Set
    End Property
    
    Public Property RollupName() As String
        Get
            Return _RollupName
        End Get
        Set(ByVal value As String)
            If _RollupName <> value Then
                Dim SendingObject As String = CN_RollupName
                DataStateChanged(EntityStateEnum.Modified)
                _RollupName = value
            End If
        End Set
    End Property
    Public Property StockQty() As Integer
        Get
            Return _StockQty
        End Get
        Set(ByVal value As Integer)
            If _StockQty <> value Then
                Dim SendingObject As String = CN_StockQty
                DataStateChanged(EntityStateEnum.Modified)
                _StockQty = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a plain Integer. No set of allowed usage values is checked before it is stored.
    ''' </summary>
    Public Property UsageType() As Integer
        Get
            Return _UsageType
        End Get
        Set(ByVal value As Integer)
            If _UsageType <> value Then
                Dim SendingObject As String = CN_UsageType
                DataStateChanged(EntityStateEnum.Modified)
                _UsageType = value
            End If
        End Set
    End Property
    Public Property UseFullTime() As String
        Get
            Return _UseFullTime
        End Get
        Set(ByVal value As String)
            If _UseFullTime <> value Then
                Dim SendingObject As String = CN_UseFullTime
                DataStateChanged(EntityStateEnum.Modified)
                _UseFullTime = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only an exact "Y" reads True, and anything else, including the "" of a new entity, reads
    ''' False. The setter writes "Y" or "N" through UseFullTime, so setting False on a new entity
    ''' turns "" into "N" and marks Modified.
    ''' </summary>
    Public Property bUseFullTime() As Boolean
        Get
            Dim bol As Boolean = False
            If _UseFullTime = "Y" Then bol = True
            Return bol
        End Get
        Set(ByVal value As Boolean)
            Dim ch As String = "N"
            If value = True Then ch = "Y"
            UseFullTime = ch
        End Set
    End Property

#Region " Additional non-scalar properties "
#End Region

    ''' <summary>
    ''' The flag is hidden from designers. The private setter leaves Create and Save as the only
    ''' writers.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    ''' <summary>
    ''' Only row 0 of the result is loaded, and any further rows are ignored.
    ''' </summary>
    Public Shared Function Create(ByVal SubDeptName As String) As ConfSubDept
        'Returns ConfSubDept object with requested SubDeptName identification in database.
        Dim dt As DataTable = Nothing
        Try
            dt = ExecuteDataTable(My.Resources.SP_ConfSubDeptRetrieveByID, _
                                        Parameter(ConfSubDept.CN_SubDeptName, SubDeptName))
        Catch ex As Exception
            ' The exception is reported but not rethrown, so dt stays Nothing. The code below then
            ' returns an Added entity with Exist False, the same result as for a name with no row.
            ' The returned object alone cannot tell the two cases apart.
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                             "ConfSubDept_Create error: " & My.Resources.SP_ConfSubDeptRetrieveByID)
        End Try

        Dim newConfSubDept As New ConfSubDept()
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                ' Loading goes through the setters, so changed values raise Modified. DBNull in a
                ' text column becomes "". DBNull in a date, price or integer column makes CType
                ' throw, and that exception is outside the Try and leaves Create.
                newConfSubDept.SubDeptName = .Item(ConfSubDept.CN_SubDeptName).ToString
                newConfSubDept.ConfInstr = .Item(ConfSubDept.CN_ConfInstr).ToString
                newConfSubDept.DefaultEnd = CType(.Item(ConfSubDept.CN_DefaultEnd), Date)
                newConfSubDept.DefaultPrice = CType(.Item(ConfSubDept.CN_DefaultPrice), Decimal)
                newConfSubDept.DefaultStart = CType(.Item(ConfSubDept.CN_DefaultStart), Date)
                newConfSubDept.DeptName = .Item(ConfSubDept.CN_DeptName).ToString
                newConfSubDept.Inactive = .Item(ConfSubDept.CN_Inactive).ToString
                newConfSubDept.LinkedItem = .Item(ConfSubDept.CN_LinkedItem).ToString
                newConfSubDept.RollupName = .Item(ConfSubDept.CN_RollupName).ToString
                newConfSubDept.StockQty = CType(.Item(ConfSubDept.CN_StockQty), Integer)
                newConfSubDept.UsageType = CType(.Item(ConfSubDept.CN_UsageType), Integer)
                newConfSubDept.UseFullTime = .Item(ConfSubDept.CN_UseFullTime).ToString

                ' This clears the Modified state raised by the loads above, so it must stay after
                ' the last assignment.
                newConfSubDept.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            newConfSubDept.Exist = True
        Else
            ' A non-empty name makes the setter mark Modified first. The Added call after it
            ' decides the final state.
            newConfSubDept.SubDeptName = SubDeptName.ToString
            newConfSubDept.Exist = False
            newConfSubDept.DataStateChanged(EntityStateEnum.Added)
        End If
        Return newConfSubDept
    End Function

    ''' <summary>
    ''' True only when the call did not throw. A SqlException is reported and returns False, and
    ''' other exceptions go to the shared handler. The entity state and Exist change only on
    ''' success.
    ''' </summary>
    Public Function Save() As Boolean
        Dim rv As DataTable = Nothing
        Dim success As Boolean = False
        Try
            ' Every value is sent with the state as text. The procedure receives DefaultStart and
            ' DefaultEnd exactly as held, including DefaultDate on an entity whose times were
            ' never set.
            rv = ExecuteDataTable(My.Resources.SP_ConfSubDeptSave, _
                Parameter(CN_SubDeptName, SubDeptName), _
                Parameter(CN_ConfInstr, ConfInstr), _
                 Parameter(CN_DefaultEnd, DefaultEnd), _
                 Parameter(CN_DefaultPrice, DefaultPrice), _
                Parameter(CN_DefaultStart, DefaultStart), _
                Parameter(CN_DeptName, DeptName), _
                Parameter(CN_Inactive, Inactive), _
                Parameter(CN_LinkedItem, LinkedItem), _
                Parameter(CN_RollupName, RollupName), _
                 Parameter(CN_StockQty, StockQty), _
                 Parameter(CN_UsageType, UsageType), _
                 Parameter(CN_UseFullTime, UseFullTime), _
                       Parameter(CN_RowState, EntityState.ToString))

            ' These steps run only when the call did not throw. After them, a repeat Save sends
            ' the state set by this DataStateChanged call instead of the earlier one.
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            success = True
        Catch sex As SqlClient.SqlException
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, sex), _
                             "ConfSubDept_Save error: " & My.Resources.SP_ConfSubDeptSave)
            success = False
        Catch ex As Exception
            ProcessException(My.Application, _
                             New ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                             "ConfSubDept_Create error: " & My.Resources.SP_ConfSubDeptSave)
            success = False
        End Try
        Return success
    End Function

End Class
