' Maps two database tables onto change-tracked business objects built on GMBObase:
' SegmentGrouping, keyed by an integer UnqId, and Statistics, keyed by the string StatDate. In
' each class, the Shared Create factory runs a retrieve stored procedure through DAC with the key.
' It fills a new instance from the first returned row and marks it Unchanged, or, when nothing
' comes back, keeps only the key and marks it Added with Exist False. Each property setter reports
' its column to DataStateChanged as Modified, but only when the value really differs, and before
' storing it. Save then sends every column plus the current EntityState name to a save procedure,
' and on success marks the object Unchanged with Exist True, so the expected order is Create, set
' properties, Save. Exceptions raised inside the Try blocks go to ErrorHandler.ProcessException;
' Save reports them by returning False, and Create by behaving as if no row was found.
Imports System.Data.SqlClient
Imports GMIIdac
Imports RalveRel


#Region "Business Objects (partial class) for tables w/o user-defined columns"

#Region "SegmentGrouping"
''' <summary>
''' Business object for one segment grouping row, identified by UnqId; SegGroupID and SegID are held
''' as plain integers and nothing in this class checks them against other tables.
''' </summary>
Public Class SegmentGrouping
    Inherits GMBObase
#Region "Data columns name constants"
    ''' <summary>
    ''' Each constant is used three ways at once: to read the field from the returned DataRow, to
    ''' name the stored-procedure parameter, and to name the changed column passed to
    ''' DataStateChanged, so renaming one affects all three.
    ''' </summary>
    Const CN_UnqId As String = "UnqId"
    Const CN_Active As String = "Active"
    Const CN_SegGroupID As String = "SegGroupID"
    Const CN_SegID As String = "SegID"
    Const CN_UpdDate As String = "UpdDate"
    Const CN_UserName As String = "UserName"
#End Region 'Data columns name constants

#Region "Data columns private variables"
    ''' <summary>
    ''' Backing fields start at zero, an empty string or DefaultDate; an object that Create did not
    ''' find keeps these until they are set, and Save sends them as they are.
    ''' </summary>
    Private _UnqId As Integer = 0
    Private _Active As String = String.Empty
    Private _SegGroupID As Integer = 0
    Private _SegID As Integer = 0
    Private _UpdDate As Date = DefaultDate
    Private _UserName As String = String.Empty
#End Region 'Data columns private variables

    ''' <summary>
    ''' Private so instances come only from Create, which always sets both the entity state and the
    ''' Exist flag before returning.
    ''' </summary>
    Private Sub New() 'Private constructor because class has custom factory.
    End Sub

    ''' <summary>
    ''' Never returns Nothing: it returns either a loaded object or a new Added one carrying the
    ''' requested key. Example: Create(42) with a matching row gives UnqId 42, Exist True,
    ''' Unchanged; with no row it gives UnqId 42, Exist False, Added.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As SegmentGrouping
        Dim dt As DataTable = Nothing
        Try
            ' The procedure name comes from the project resources, so what runs is whatever text
            ' that resource holds.
            Dim sqlSP As String = My.Resources.SP_SegmentGroupingRetrieveByID
            Dim params(0) As SqlParameter
            params(0) = DAC.Parameter(CN_UnqId, UnqId)
            dt = DAC.ExecuteDataTable(sqlSP, params)
        Catch ex As Exception
            Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, "SegmentGrouping_Create error: " & My.Resources.SP_SegmentGroupingRetrieveByID)
        End Try
        Dim instSegmentGrouping As New SegmentGrouping
        ' Only the first row is read; any further rows are ignored.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            ' Values go through the property setters, which raise Modified for each column that
            ' differs from its default. The Unchanged call at the end must stay after all
            ' assignments, or a freshly loaded object would look edited. Integer and date columns
            ' must not be DBNull, because CType would throw here, outside the Try, and the
            ' exception would reach the caller; string columns become an empty string, since
            ' DBNull.ToString returns one.
            With dt.Rows(0)
                instSegmentGrouping.UnqId = CType(.Item(CN_UnqId), Integer)
                instSegmentGrouping.Active = .Item(CN_Active).ToString()
                instSegmentGrouping.SegGroupID = CType(.Item(CN_SegGroupID), Integer)
                instSegmentGrouping.SegID = CType(.Item(CN_SegID), Integer)
                instSegmentGrouping.UpdDate = CType(.Item(CN_UpdDate), Date)
                instSegmentGrouping.UserName = .Item(CN_UserName).ToString()
                instSegmentGrouping.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            ' Set only after the whole row has been copied; Exist changes only inside this class.
            instSegmentGrouping.Exist = True
        Else
            ' The key is kept so that a later Save sends it; if UnqId is 0, the setter sees no
            ' change and raises nothing.
            instSegmentGrouping.UnqId = UnqId
            instSegmentGrouping.Exist = False
            ' Called last, so Added is the final state requested even when the key setter has just
            ' reported Modified.
            instSegmentGrouping.DataStateChanged(EntityStateEnum.Added)
        End If 'dt has data
        Return instSegmentGrouping
    End Function 'Create

#Region "Data Entity Properties"
    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Every setter follows this pattern: compare first, so that assigning the current
            ' value leaves the entity state alone, then report the column name to DataStateChanged
            ' before storing the new value.
            If _UnqId <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UnqId)
                _UnqId = Value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so setting Nothing
            ' over "" (or the reverse) neither raises Modified nor replaces the field.
            If _Active <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Active)
                _Active = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean view over Active: only the exact uppercase "Y" reads as True, while "N", "y", an
    ''' empty string or any other text reads as False.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim RetVal As Boolean = False
            If _Active = "Y" Then
                RetVal = True
            End If
            Return RetVal
        End Get
        Set(ByVal value As Boolean)
            ' Writes through Active rather than _Active so change tracking still runs, and from
            ' here the column only ever receives "Y" or "N". Example: Active is "" on a new
            ' object, and setting bActive to False stores "N" and raises Modified, because "N"
            ' differs from "".
            Dim instVal As String = "N"
            If value Then instVal = "Y"
            Active = instVal
        End Set
    End Property

    Public Property SegGroupID() As Integer
        Get
            Return _SegGroupID
        End Get
        Set(ByVal Value As Integer)
            If _SegGroupID <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_SegGroupID)
                _SegGroupID = Value
            End If
        End Set
    End Property

    Public Property SegID() As Integer
        Get
            Return _SegID
        End Get
        Set(ByVal Value As Integer)
            If _SegID <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_SegID)
                _SegID = Value
            End If
        End Set
    End Property

    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal Value As Date)
            If _UpdDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UpdDate)
                _UpdDate = Value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            If _UserName <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UserName)
                _UserName = Value
            End If
        End Set
    End Property
#End Region 'Data Entity Properties

#Region "Custom code"
    ''' <summary>
    ''' Because the setter below is private, only Create and Save change this flag; it is False from
    ''' construction until a row is loaded or a Save succeeds.
    ''' </summary>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Gets or sets the value indicating that data object exists in the database.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region 'Custom code

#Region "Save method"
    ''' <summary>
    ''' Returns True only when the procedure ran and, for an Added object, returned the new key;
    ''' exceptions are logged and turned into False, so the caller must check the result.
    ''' </summary>
    Public Function Save() As Boolean   'Writes the segment grouping mapping to the database
        Dim dtsave As DataTable
        ' RetVal starts False, so a SqlException, which is logged, makes Save return False.
        ' The Unchanged reset and Exist = True below are then skipped.
        Dim RetVal As Boolean = False
        Try
            Dim sqlSP As String = My.Resources.SP_SegmentGroupingSave
            ' The bound is the last index, so seven parameters fit in slots 0 to 6; a new column
            ' needs both a higher bound and its own params line.
            Dim params(6) As SqlParameter
            params(0) = DAC.Parameter(CN_UnqId, UnqId)
            params(1) = DAC.Parameter(CN_Active, Active)
            params(2) = DAC.Parameter(CN_SegGroupID, SegGroupID)
            params(3) = DAC.Parameter(CN_SegID, SegID)
            params(4) = DAC.Parameter(CN_UpdDate, UpdDate)
            params(5) = DAC.Parameter(CN_UserName, UserName)
            ' The state is sent as the text of its enum name, such as "Added" or "Modified", so
            ' renaming EntityStateEnum members changes what the procedure receives.
            params(6) = DAC.Parameter(CN_RowState, EntityState.ToString)

            dtsave = DAC.ExecuteDataTable(sqlSP, params)
            ' EntityState is read here, before the Unchanged reset below, because after that reset
            ' the Added case could no longer be recognised.
            If EntityState = EntityStateEnum.Added Then
                ' For an Added row, the first result row must carry the generated UnqId. An empty
                ' result makes Rows(0) throw; the general catch then logs it, Save returns False
                ' and the state stays Added. Assigning through the property raises Modified, which
                ' the next line follows with Unchanged.
                UnqId = CInt(dtsave.Rows(0).Item(CN_UnqId))
            End If
            ' The reset comes after the key is copied, so the object ends the call as Unchanged; a
            ' second Save without edits then sends "Unchanged" as the row state.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            RetVal = True
        Catch ex As SqlException
            'This catch block will handle validation errors.
            Dim se As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, se, "SegmentGrouping_Save error: " & My.Resources.SP_SegmentGroupingSave)
            RetVal = False
        Catch ex As Exception
            Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, "SegmentGrouping_Create error: " & My.Resources.SP_SegmentGroupingSave)
            RetVal = False
        End Try
        Return RetVal
    End Function
#End Region 'Save method
End Class
#End Region 'SegmentGrouping
#Region "Statistics"
''' <summary>
''' Business object for one statistics row, keyed by the string StatDate; unlike SegmentGrouping it
''' has no generated key, so Save reads nothing back.
''' </summary>
Public Class Statistics
    Inherits GMBObase
#Region "Data columns name constants"
    ''' <summary>
    ''' As in SegmentGrouping, each constant serves at once as the DataRow column name, the
    ''' parameter name and the changed-column name.
    ''' </summary>
    Const CN_StatDate As String = "StatDate"
    Const CN_AvailSleepers As String = "AvailSleepers"
    Const CN_FinYear As String = "FinYear"
    Const CN_nTSAvailSleepers As String = "nTSAvailSleepers"
    Const CN_nTSoccupied As String = "nTSoccupied"
    Const CN_nTSOccupiedSleepers As String = "nTSOccupiedSleepers"
    Const CN_nTSUnavailable As String = "nTSUnavailable"
    Const CN_nTSUnavailSleepers As String = "nTSUnavailSleepers"
    Const CN_nTSunoccupied As String = "nTSunoccupied"
    Const CN_Occupied As String = "Occupied"
    Const CN_OccupiedSleepers As String = "OccupiedSleepers"
    Const CN_StatDay As String = "StatDay"
    Const CN_StatMonth As String = "StatMonth"
    Const CN_StatPMonth As String = "StatPMonth"
    Const CN_StatPYear As String = "StatPYear"
    Const CN_StatYear As String = "StatYear"
    Const CN_TransDate As String = "TransDate"
    Const CN_TSAvailSleepers As String = "TSAvailSleepers"
    Const CN_TSoccupied As String = "TSoccupied"
    Const CN_TSOccupiedSleepers As String = "TSOccupiedSleepers"
    Const CN_TSUnavailable As String = "TSUnavailable"
    Const CN_TSUnavailSleepers As String = "TSUnavailSleepers"
    Const CN_TSunoccupied As String = "TSunoccupied"
    Const CN_UnAvailable As String = "UnAvailable"
    Const CN_UnAvailSleepers As String = "UnAvailSleepers"
    Const CN_UnOccupied As String = "UnOccupied"
#End Region 'Data columns name constants

#Region "Data columns private variables"
    ''' <summary>
    ''' StatDate, the key, is a String while TransDate below is a Date; Create and Save pass
    ''' StatDate as text without parsing it.
    ''' </summary>
    Private _StatDate As String = String.Empty
    Private _AvailSleepers As Integer = 0
    Private _FinYear As Integer = 0
    Private _nTSAvailSleepers As Integer = 0
    Private _nTSoccupied As Integer = 0
    Private _nTSOccupiedSleepers As Integer = 0
    Private _nTSUnavailable As Integer = 0
    Private _nTSUnavailSleepers As Integer = 0
    Private _nTSunoccupied As Integer = 0
    Private _Occupied As Integer = 0
    Private _OccupiedSleepers As Integer = 0
    Private _StatDay As Integer = 0
    Private _StatMonth As Integer = 0
    Private _StatPMonth As Integer = 0
    Private _StatPYear As Integer = 0
    Private _StatYear As Integer = 0
    ''' <summary>
    ''' TransDate holds DefaultDate until a row is loaded or the property is set.
    ''' </summary>
    Private _TransDate As Date = DefaultDate
    Private _TSAvailSleepers As Integer = 0
    Private _TSoccupied As Integer = 0
    Private _TSOccupiedSleepers As Integer = 0
    Private _TSUnavailable As Integer = 0
    Private _TSUnavailSleepers As Integer = 0
    Private _TSunoccupied As Integer = 0
    Private _UnAvailable As Integer = 0
    Private _UnAvailSleepers As Integer = 0
    Private _UnOccupied As Integer = 0
#End Region 'Data columns private variables

    Private Sub New() 'Private constructor because class has custom factory.
    End Sub

    ''' <summary>
    ''' Follows the same flow as SegmentGrouping.Create with StatDate as the key; a failed query is
    ''' logged and yields a new Added object with Exist False.
    ''' </summary>
    Public Shared Function Create(ByVal StatDate As String) As Statistics
        Dim dt As DataTable = Nothing
        Try
            Dim sqlSP As String = My.Resources.SP_StatisticsRetrieveByID
            Dim params(0) As SqlParameter
            params(0) = DAC.Parameter(CN_StatDate, StatDate)
            dt = DAC.ExecuteDataTable(sqlSP, params)
        Catch ex As Exception
            Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, "[Statistics]_Create error: " & My.Resources.SP_StatisticsRetrieveByID)
        End Try
        Dim instStatistics As New Statistics
        ' Only the first row counts. Every integer column and TransDate must be non-null, since
        ' each CType runs outside the Try; StatDate is read with ToString and becomes an empty
        ' string when DBNull.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                instStatistics.StatDate = .Item(CN_StatDate).ToString()
                instStatistics.AvailSleepers = CType(.Item(CN_AvailSleepers), Integer)
                instStatistics.FinYear = CType(.Item(CN_FinYear), Integer)
                instStatistics.nTSAvailSleepers = CType(.Item(CN_nTSAvailSleepers), Integer)
                instStatistics.nTSoccupied = CType(.Item(CN_nTSoccupied), Integer)
                instStatistics.nTSOccupiedSleepers = CType(.Item(CN_nTSOccupiedSleepers), Integer)
                instStatistics.nTSUnavailable = CType(.Item(CN_nTSUnavailable), Integer)
                instStatistics.nTSUnavailSleepers = CType(.Item(CN_nTSUnavailSleepers), Integer)
                instStatistics.nTSunoccupied = CType(.Item(CN_nTSunoccupied), Integer)
                instStatistics.Occupied = CType(.Item(CN_Occupied), Integer)
                instStatistics.OccupiedSleepers = CType(.Item(CN_OccupiedSleepers), Integer)
                instStatistics.StatDay = CType(.Item(CN_StatDay), Integer)
                instStatistics.StatMonth = CType(.Item(CN_StatMonth), Integer)
                instStatistics.StatPMonth = CType(.Item(CN_StatPMonth), Integer)
                instStatistics.StatPYear = CType(.Item(CN_StatPYear), Integer)
                instStatistics.StatYear = CType(.Item(CN_StatYear), Integer)
                instStatistics.TransDate = CType(.Item(CN_TransDate), Date)
                instStatistics.TSAvailSleepers = CType(.Item(CN_TSAvailSleepers), Integer)
                instStatistics.TSoccupied = CType(.Item(CN_TSoccupied), Integer)
                instStatistics.TSOccupiedSleepers = CType(.Item(CN_TSOccupiedSleepers), Integer)
                instStatistics.TSUnavailable = CType(.Item(CN_TSUnavailable), Integer)
                instStatistics.TSUnavailSleepers = CType(.Item(CN_TSUnavailSleepers), Integer)
                instStatistics.TSunoccupied = CType(.Item(CN_TSunoccupied), Integer)
                instStatistics.UnAvailable = CType(.Item(CN_UnAvailable), Integer)
                instStatistics.UnAvailSleepers = CType(.Item(CN_UnAvailSleepers), Integer)
                instStatistics.UnOccupied = CType(.Item(CN_UnOccupied), Integer)
                ' Must follow all 26 assignments above, because each of them may have raised
                ' Modified while loading.
                instStatistics.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            instStatistics.Exist = True
        Else
            ' ToString on a String returns the same text, but it also means StatDate must not be
            ' Nothing on this path, since the call runs outside the Try.
            instStatistics.StatDate = StatDate.ToString()
            instStatistics.Exist = False
            ' Added is requested last, after the key setter may have raised Modified; with an
            ' empty StatDate the setter raises nothing, because the field already holds an empty
            ' string.
            instStatistics.DataStateChanged(EntityStateEnum.Added)
        End If 'dt has data
        Return instStatistics
    End Function 'Create

#Region "Data Entity Properties"
    Public Property StatDate() As String
        Get
            Return _StatDate
        End Get
        Set(ByVal Value As String)
            ' Changing the key on a loaded object only marks it Modified; Save then sends the new
            ' StatDate together with the row state, and the procedure decides what that means.
            If _StatDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatDate)
                _StatDate = Value
            End If
        End Set
    End Property

    Public Property AvailSleepers() As Integer
        Get
            Return _AvailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _AvailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_AvailSleepers)
                _AvailSleepers = Value
            End If
        End Set
    End Property

    Public Property FinYear() As Integer
        Get
            Return _FinYear
        End Get
        Set(ByVal Value As Integer)
            If _FinYear <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_FinYear)
                _FinYear = Value
            End If
        End Set
    End Property

    Public Property nTSAvailSleepers() As Integer
        Get
            Return _nTSAvailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _nTSAvailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSAvailSleepers)
                _nTSAvailSleepers = Value
            End If
        End Set
    End Property

    Public Property nTSoccupied() As Integer
        Get
            Return _nTSoccupied
        End Get
        Set(ByVal Value As Integer)
            If _nTSoccupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSoccupied)
                _nTSoccupied = Value
            End If
        End Set
    End Property

    Public Property nTSOccupiedSleepers() As Integer
        Get
            Return _nTSOccupiedSleepers
        End Get
        Set(ByVal Value As Integer)
            If _nTSOccupiedSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSOccupiedSleepers)
                _nTSOccupiedSleepers = Value
            End If
        End Set
    End Property

    Public Property nTSUnavailable() As Integer
        Get
            Return _nTSUnavailable
        End Get
        Set(ByVal Value As Integer)
            If _nTSUnavailable <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSUnavailable)
                _nTSUnavailable = Value
            End If
        End Set
    End Property

    Public Property nTSUnavailSleepers() As Integer
        Get
            Return _nTSUnavailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _nTSUnavailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSUnavailSleepers)
                _nTSUnavailSleepers = Value
            End If
        End Set
    End Property

    Public Property nTSunoccupied() As Integer
        Get
            Return _nTSunoccupied
        End Get
        Set(ByVal Value As Integer)
            If _nTSunoccupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_nTSunoccupied)
                _nTSunoccupied = Value
            End If
        End Set
    End Property

    Public Property Occupied() As Integer
        Get
            Return _Occupied
        End Get
        Set(ByVal Value As Integer)
            If _Occupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_Occupied)
                _Occupied = Value
            End If
        End Set
    End Property

    Public Property OccupiedSleepers() As Integer
        Get
            Return _OccupiedSleepers
        End Get
        Set(ByVal Value As Integer)
            If _OccupiedSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_OccupiedSleepers)
                _OccupiedSleepers = Value
            End If
        End Set
    End Property

    Public Property StatDay() As Integer
        Get
            Return _StatDay
        End Get
        Set(ByVal Value As Integer)
            If _StatDay <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatDay)
                _StatDay = Value
            End If
        End Set
    End Property

    Public Property StatMonth() As Integer
        Get
            Return _StatMonth
        End Get
        Set(ByVal Value As Integer)
            If _StatMonth <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatMonth)
                _StatMonth = Value
            End If
        End Set
    End Property

    Public Property StatPMonth() As Integer
        Get
            Return _StatPMonth
        End Get
        Set(ByVal Value As Integer)
            If _StatPMonth <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatPMonth)
                _StatPMonth = Value
            End If
        End Set
    End Property

    Public Property StatPYear() As Integer
        Get
            Return _StatPYear
        End Get
        Set(ByVal Value As Integer)
            If _StatPYear <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatPYear)
                _StatPYear = Value
            End If
        End Set
    End Property

    Public Property StatYear() As Integer
        Get
            Return _StatYear
        End Get
        Set(ByVal Value As Integer)
            If _StatYear <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_StatYear)
                _StatYear = Value
            End If
        End Set
    End Property

    Public Property TransDate() As Date
        Get
            Return _TransDate
        End Get
        Set(ByVal Value As Date)
            ' Date comparison is exact to the tick, so a value that differs only in its time part
            ' still counts as a change.
            If _TransDate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TransDate)
                _TransDate = Value
            End If
        End Set
    End Property

    Public Property TSAvailSleepers() As Integer
        Get
            Return _TSAvailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _TSAvailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSAvailSleepers)
                _TSAvailSleepers = Value
            End If
        End Set
    End Property

    Public Property TSoccupied() As Integer
        Get
            Return _TSoccupied
        End Get
        Set(ByVal Value As Integer)
            If _TSoccupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSoccupied)
                _TSoccupied = Value
            End If
        End Set
    End Property

    Public Property TSOccupiedSleepers() As Integer
        Get
            Return _TSOccupiedSleepers
        End Get
        Set(ByVal Value As Integer)
            If _TSOccupiedSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSOccupiedSleepers)
                _TSOccupiedSleepers = Value
            End If
        End Set
    End Property

    Public Property TSUnavailable() As Integer
        Get
            Return _TSUnavailable
        End Get
        Set(ByVal Value As Integer)
            If _TSUnavailable <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSUnavailable)
                _TSUnavailable = Value
            End If
        End Set
    End Property

    Public Property TSUnavailSleepers() As Integer
        Get
            Return _TSUnavailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _TSUnavailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSUnavailSleepers)
                _TSUnavailSleepers = Value
            End If
        End Set
    End Property

    Public Property TSunoccupied() As Integer
        Get
            Return _TSunoccupied
        End Get
        Set(ByVal Value As Integer)
            If _TSunoccupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_TSunoccupied)
                _TSunoccupied = Value
            End If
        End Set
    End Property

    Public Property UnAvailable() As Integer
        Get
            Return _UnAvailable
        End Get
        Set(ByVal Value As Integer)
            If _UnAvailable <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UnAvailable)
                _UnAvailable = Value
            End If
        End Set
    End Property

    Public Property UnAvailSleepers() As Integer
        Get
            Return _UnAvailSleepers
        End Get
        Set(ByVal Value As Integer)
            If _UnAvailSleepers <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UnAvailSleepers)
                _UnAvailSleepers = Value
            End If
        End Set
    End Property

    Public Property UnOccupied() As Integer
        Get
            Return _UnOccupied
        End Get
        Set(ByVal Value As Integer)
            If _UnOccupied <> Value Then
                DataStateChanged(EntityStateEnum.Modified, CN_UnOccupied)
                _UnOccupied = Value
            End If
        End Set
    End Property
#End Region 'Data Entity Properties

#Region "Custom code"
    ''' <summary>
    ''' Same contract as SegmentGrouping.Exist: it is set only by Create and by a successful Save.
    ''' </summary>
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Gets or sets the value indicating that data object exists in the database.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property
#End Region 'Custom code

#Region "Save method"
    ''' <summary>
    ''' Sends all 26 columns plus the row state; returns True on success, and False after logging
    ''' any exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim dtsave As DataTable
        ' As in SegmentGrouping.Save, a SqlException is logged and leaves RetVal False,
        ' and the state and Exist stay as they were.
        Dim RetVal As Boolean = False
        Try
            Dim sqlSP As String = My.Resources.SP_StatisticsSave
            ' Bound 26 gives 27 slots: the 26 columns at indexes 0 to 25 and the row state last at
            ' 26; keep the bound and the indexes in step when columns change.
            Dim params(26) As SqlParameter
            params(0) = DAC.Parameter(CN_StatDate, StatDate)
            params(1) = DAC.Parameter(CN_AvailSleepers, AvailSleepers)
            params(2) = DAC.Parameter(CN_FinYear, FinYear)
            params(3) = DAC.Parameter(CN_nTSAvailSleepers, nTSAvailSleepers)
            params(4) = DAC.Parameter(CN_nTSoccupied, nTSoccupied)
            params(5) = DAC.Parameter(CN_nTSOccupiedSleepers, nTSOccupiedSleepers)
            params(6) = DAC.Parameter(CN_nTSUnavailable, nTSUnavailable)
            params(7) = DAC.Parameter(CN_nTSUnavailSleepers, nTSUnavailSleepers)
            params(8) = DAC.Parameter(CN_nTSunoccupied, nTSunoccupied)
            params(9) = DAC.Parameter(CN_Occupied, Occupied)
            params(10) = DAC.Parameter(CN_OccupiedSleepers, OccupiedSleepers)
            params(11) = DAC.Parameter(CN_StatDay, StatDay)
            params(12) = DAC.Parameter(CN_StatMonth, StatMonth)
            params(13) = DAC.Parameter(CN_StatPMonth, StatPMonth)
            params(14) = DAC.Parameter(CN_StatPYear, StatPYear)
            params(15) = DAC.Parameter(CN_StatYear, StatYear)
            params(16) = DAC.Parameter(CN_TransDate, TransDate)
            params(17) = DAC.Parameter(CN_TSAvailSleepers, TSAvailSleepers)
            params(18) = DAC.Parameter(CN_TSoccupied, TSoccupied)
            params(19) = DAC.Parameter(CN_TSOccupiedSleepers, TSOccupiedSleepers)
            params(20) = DAC.Parameter(CN_TSUnavailable, TSUnavailable)
            params(21) = DAC.Parameter(CN_TSUnavailSleepers, TSUnavailSleepers)
            params(22) = DAC.Parameter(CN_TSunoccupied, TSunoccupied)
            params(23) = DAC.Parameter(CN_UnAvailable, UnAvailable)
            params(24) = DAC.Parameter(CN_UnAvailSleepers, UnAvailSleepers)
            params(25) = DAC.Parameter(CN_UnOccupied, UnOccupied)
            ' The row state text reflects the state before this save, for example "Added" for an
            ' object that Create did not find.
            params(26) = DAC.Parameter(CN_RowState, EntityState.ToString)

            ' No value is read back from the result, because the key StatDate comes from the
            ' caller rather than from the database.
            dtsave = DAC.ExecuteDataTable(sqlSP, params)

            ' Reached only when the call did not throw; from then on the object counts as stored
            ' and unedited.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            RetVal = True
        Catch ex As SqlException
            'This catch block will handle validation errors.
            Dim se As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, se, "[Statistics]_Save error: " & My.Resources.SP_StatisticsSave)
            RetVal = False
        Catch ex As Exception
            Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, e, "[Statistics]_Create error: " & My.Resources.SP_StatisticsSave)
            RetVal = False
        End Try
        Return RetVal
    End Function
#End Region 'Save method
End Class
#End Region 'Statistics
#End Region 'Business Objects (partial class) for tables w/o user-defined columns
