' Represents one rate segment record that is read by ID and written back through stored procedures
' named in the resources and run by DAC. Create is the only way to get an instance. It returns
' either a loaded object reported Unchanged with Exist True, or a new one reported Added with
' Exist False. Setters report Modified only on a real change, and Save passes the entity state so
' one procedure can insert or update. After an insert, Save reads back the generated UnqId.
' bActive presents the Y/N text in Active as a Boolean.
Imports System.Data.SqlClient
Imports GMIIdac
Imports System.ComponentModel

Public Class RateSegment
    Inherits GMBObase

    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Active As String = "Active"
    Private Const CN_SegName As String = "SegName"
    Private Const CN_UpdDate As String = "UpdDate"
    Private Const CN_UserName As String = "UserName"

    Private _UnqId As Integer = 0
    Private _Active As String = String.Empty
    Private _SegName As String = String.Empty
    Private _UpdDate As Date = GMBObase.DefaultDate
    Private _UserName As String = String.Empty
    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private so callers go through Create, which sets the initial entity state.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            ' Writing the value already held reports nothing. Under VB string comparison, Nothing
            ' and an empty string count as equal in the string setters below.
            If _UnqId <> Value Then
                Dim PropertyName As String = CN_UnqId
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property
    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal Value As String)
            If _Active <> Value Then
                Dim PropertyName As String = CN_Active
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads True only for exactly "Y"; empty, lowercase or any other text reads False. Writing
    ''' maps True to "Y" and False to "N" through the Active setter, so writing False over an empty
    ''' Active still reports Modified, because "" differs from "N".
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim bValue As Boolean = False

            If _Active = "Y" Then
                bValue = True
            End If
            Return bValue
        End Get
        Set(ByVal Value As Boolean)
            Dim sVal As String = "N"

            If Value Then
                sVal = "Y"
            End If
            Active = sVal
        End Set
    End Property

    Public Property SegName() As String
        Get
            Return _SegName
        End Get
        Set(ByVal Value As String)
            If _SegName <> Value Then
                Dim PropertyName As String = CN_SegName
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _SegName = Value
            End If
        End Set
    End Property
    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal Value As Date)
            If _UpdDate <> Value Then
                Dim PropertyName As String = CN_UpdDate
                MyBase.DataStateChanged(EntityStateEnum.Modified)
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
                Dim PropertyName As String = CN_UserName
                MyBase.DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marked not browsable, so property grids and designers that honour the attribute leave this
    ''' flag out.
    ''' </summary>
    <Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal Value As Boolean)
            _Exist = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks the segment up by UnqId and fills the object from the first returned row. If the query
    ''' throws, the error goes to ErrorHandler and the caller gets a new Added object. CType throws
    ''' on a DBNull UnqId or UpdDate, outside the Try, while the string columns become empty through
    ''' ToString.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As RateSegment

        Dim Result As DataTable = Nothing
        Try
            Dim SqlSelect As String = My.Resources.SP_RateSegmentRetrieveByID
            Dim Parameters(0) As SqlClient.SqlParameter
            Parameters(0) = DAC.Parameter(CN_UnqId, UnqId)
            Result = DAC.ExecuteDataTable(SqlSelect, Parameters)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateSegment_Create error: " & My.Resources.SP_RateSegmentRetrieveByID)
        End Try

        Dim obj As New RateSegment

        If Not (Result Is Nothing) AndAlso Result.Rows.Count > 0 Then
            With Result.Rows(0)
                ' This is existing data row
                obj.UnqId = CType(.Item(CN_UnqId), Integer)
                obj.Active = .Item(CN_Active).ToString
                obj.SegName = .Item(CN_SegName).ToString
                obj.UpdDate = CType(.Item(CN_UpdDate), Date)
                obj.UserName = .Item(CN_UserName).ToString
                ' Comes after the assignments so the Modified each setter reported is replaced and
                ' a freshly loaded segment does not look changed.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            obj.Exist = True
        Else
            ' This is new data row
            obj.UnqId = UnqId
            obj.Exist = False
            ' Reported last so it overrides the Modified that the UnqId setter reports for a
            ' nonzero ID.
            obj.DataStateChanged(EntityStateEnum.Added)
        End If

        Return obj

    End Function

    ''' <summary>
    ''' IsSaveSuccessful starts False and becomes True only after the state reset, so either catch
    ''' branch makes the method return False. In that case the state and Exist are left as they
    ''' were.
    ''' </summary>
    Public Function Save() As Boolean

        Dim Result As DataTable
        Dim IsSaveSuccessful As Boolean = False

        Try
            Dim SqlSelect As String = My.Resources.SP_RateSegmentSave
            Dim Parameters(5) As SqlClient.SqlParameter
            Parameters(0) = DAC.Parameter(CN_UnqId, UnqId)
            Parameters(1) = DAC.Parameter(CN_Active, Active)
            Parameters(2) = DAC.Parameter(CN_SegName, SegName)
            Parameters(3) = DAC.Parameter(CN_UpdDate, UpdDate)
            Parameters(4) = DAC.Parameter(CN_UserName, UserName)
            Parameters(5) = DAC.Parameter(CN_RowState, EntityState.ToString)

            Result = DAC.ExecuteDataTable(SqlSelect, Parameters)

            ' On insert, the generated UnqId comes from the first result row. This runs before the
            ' Unchanged report below, which also replaces the Modified from the UnqId setter.
            If EntityState = EntityStateEnum.Added Then
                UnqId = CType(Result.Rows(0).Item(CN_UnqId), Integer)
            End If

            MyBase.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            IsSaveSuccessful = True

        Catch SqlEx As SqlException
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, SqlEx), "RateSegment_Create error: " & My.Resources.SP_RateSegmentSave)

        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateSegment_Create error: " & My.Resources.SP_RateSegmentSave)
            IsSaveSuccessful = False

        End Try

        Return IsSaveSuccessful

    End Function

End Class
