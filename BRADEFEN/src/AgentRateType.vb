' Holds one row that links an agent id to a rate type id, along with an update date and a user
' name, and moves it between memory and the database through stored procedures named in the
' project resources. Outside code gets instances only from the shared Create. Create either loads
' a row by id or returns a blank object marked Added; callers then change properties and call
' Save. Every setter reports Modified to the base class's state tracking, and Create and Save
' reset that state afterwards. EntityState and Exist together tell Save and its callers whether
' the row is new.
Imports GMIIdac

Public Class AgentRateType
    Inherits GMBObase

#Region " Constants "

    ''' <summary>
    ''' These column names are also the parameter names sent to both stored procedures, so they must
    ''' match what the procedures return and expect.
    ''' </summary>
    Const CN_UnqId As String = "UnqId"
    Const CN_AgentUnqID As String = "AgentUnqID"
    Const CN_RateTypeUnqID As String = "RateTypeUnqID"
    Const CN_UpdDate As String = "UpdDate"
    Const CN_UserName As String = "UserName"

#End Region

#Region " Private Members "

    Private _UnqId As Integer = 0
    Private _AgentUnqID As Integer = 0
    Private _RateTypeUnqID As Integer = 0
    Private _UpdDate As Date = DefaultDate
    Private _UserName As String = String.Empty

    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private, so instances can only come from Create and always leave it marked Unchanged or
    ''' Added.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Properties "


    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal value As Integer)
            ' Modified is reported only on a real change, so setting the same id again leaves
            ' EntityState as it was.
            If _UnqId <> value Then
                Dim f As String = CN_UnqId
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property

    Public Property AgentUnqID() As Integer
        Get
            Return _AgentUnqID
        End Get
        Set(ByVal value As Integer)
            If _AgentUnqID <> value Then
                Dim f As String = CN_AgentUnqID
                DataStateChanged(EntityStateEnum.Modified)
                _AgentUnqID = value
            End If
        End Set
    End Property

    Public Property RateTypeUnqID() As Integer
        Get
            Return _RateTypeUnqID
        End Get
        Set(ByVal value As Integer)
            If _RateTypeUnqID <> value Then
                Dim f As String = CN_RateTypeUnqID
                DataStateChanged(EntityStateEnum.Modified)
                _RateTypeUnqID = value
            End If
        End Set
    End Property

    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal value As Date)
            If _UpdDate <> value Then
                Dim f As String = CN_UpdDate
                DataStateChanged(EntityStateEnum.Modified)
                _UpdDate = value
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning
            ' Nothing to a blank UserName neither marks Modified nor replaces the field.
            If _UserName <> value Then
                Dim f As String = CN_UserName
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps Exist out of property grids, and its private setter means only Create
    ''' and Save can change it.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

#End Region

#Region " CRUD Methods "

    'returns a new Agentratetype(unqid) object
    Public Shared Function Create(ByVal UnqId As Integer) As AgentRateType
        Dim dt As DataTable = Nothing

        ' An id of 0 skips the database, so Create(0) returns a blank Added object with UnqId 0
        ' for inserting a new row.
        If UnqId <> 0 Then
            Try
                dt = DAC.ExecuteDataTable(My.Resources.SP_AgentRateTypeRetrieveByID, _
                                          DAC.Parameter(CN_UnqId, UnqId))
            Catch ex As Exception
                ' A failed lookup is reported and rethrown, so the caller never gets an Added
                ' object carrying the requested id.
                ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "AgentRateType_Create error: " & My.Resources.SP_AgentRateTypeRetrieveByID)
                Throw
            End Try

        End If

        Dim created = New AgentRateType()

        If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
            ' record exists
            Dim dr As DataRow = dt.Rows(0)
            ' CType throws if a column holds DBNull, and this code is outside the Try, so such a
            ' failure reaches the caller without going through ErrorHandler.
            created.UnqId = CType(dr.Item(CN_UnqId), Integer)
            created.AgentUnqID = CType(dr.Item(CN_AgentUnqID), Integer)
            created.RateTypeUnqID = CType(dr.Item(CN_RateTypeUnqID), Integer)

            created.UpdDate = CType(dr.Item(CN_UpdDate), Date)

            ' ToString turns a DBNull user name into an empty string instead of failing.
            created.UserName = dr.Item(CN_UserName).ToString


            ' This must follow all the assignments above, because each setter marked the object
            ' Modified; it returns the object to Unchanged, as loaded.
            created.DataStateChanged(EntityStateEnum.Unchanged)
            dr = Nothing
            created.Exist = True

        Else

            ' A nonzero id with no matching row, such as Create(42), keeps 42. Added is set
            ' afterwards, so it replaces the Modified mark from this setter.
            created.UnqId = UnqId

            created.Exist = False
            created.DataStateChanged(EntityStateEnum.Added)
        End If

        Return created

    End Function

    Public Function Save() As Boolean
        Dim dt As DataTable
        Dim ret = False
        Try
            ' EntityState.ToString sends the state name, such as Added or Modified, together with
            ' every field value.
            dt = DAC.ExecuteDataTable(My.Resources.SP_AgentRateTypeSave, _
                                      DAC.Parameter(CN_UnqId, UnqId), _
                                      DAC.Parameter(CN_AgentUnqID, AgentUnqID), _
                                      DAC.Parameter(CN_RateTypeUnqID, RateTypeUnqID), _
                                      DAC.Parameter(CN_UpdDate, UpdDate), _
                                      DAC.Parameter(CN_UserName, UserName), _
                                      DAC.Parameter(CN_RowState, EntityState.ToString))

            ' For a new row, the generated id is read from the first row the procedure returns. If
            ' that result is empty, this line throws, Save returns False and the object stays
            ' Added.
            If EntityState = EntityStateEnum.Added Then
                UnqId = CType(dt.Rows(0).Item(CN_UnqId), Integer)

            End If

            ' This comes after the id assignment, since the UnqId setter marks Modified again
            ' whenever the id changes.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True

        Catch ex1 As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex1), "AgentRateType_Create error: " & My.Resources.SP_AgentRateTypeSave)
            ret = False
        Catch ex2 As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex2), "AgentRateType_Create error: " & My.Resources.SP_AgentRateTypeSave)
            ret = False
        End Try
        ' False on any exception. A SqlException also reaches ErrorHandler, and
        ' EntityState and Exist keep their earlier values.
        Return ret

    End Function

#End Region

End Class
