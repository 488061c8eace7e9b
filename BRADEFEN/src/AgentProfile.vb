' Holds one agent-profile row, keyed by an integer UnqId, as a change-tracked object loaded and
' saved through stored-procedure text from the project resources. Create skips the lookup for
' UnqId 0 and otherwise fills the properties from the first row returned. Save sends every field
' with the current state name, and for an Added object it takes the new UnqId from the first row
' the save returns. Setters report Modified only on real changes, and both methods reset the state
' after their own assignments.
Imports GMIIdac

Public Class AgentProfile
    Inherits GMBObase

#Region "Member Variables"

    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_AgentUnqID As String = "AgentUnqID"
    Private Const CN_ProfileUnqID As String = "ProfileUnqID"
    Private Const CN_UpdDate As String = "UpdDate"
    Private Const CN_UserName As String = "UserName"

    Private _UnqId As Integer = 0
    Private _AgentUnqID As Integer = 0
    Private _ProfileUnqID As Integer = 0
    Private _UpdDate As Date = DefaultDate
    Private _UserName As String = String.Empty
    Private _Exist As Boolean = False

#End Region

#Region "Constructor"

    Private Sub New()
    End Sub

#End Region

#Region "Properties"

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            If _UnqId <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UnqId = Value
            End If
        End Set
    End Property
    Public Property AgentUnqID() As Integer
        Get
            Return _AgentUnqID
        End Get
        Set(ByVal Value As Integer)
            If _AgentUnqID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _AgentUnqID = Value
            End If
        End Set
    End Property
    Public Property ProfileUnqID() As Integer
        Get
            Return _ProfileUnqID
        End Get
        Set(ByVal Value As Integer)
            If _ProfileUnqID <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _ProfileUnqID = Value
            End If
        End Set
    End Property
    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal Value As Date)
            If _UpdDate <> Value Then
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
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
                DataStateChanged(GMBObase.EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property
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

#Region "Methods"

    ''' <summary>
    ''' Returns an object in every case. For Create(0) no query runs, and the UnqId setter sees no
    ''' change from the field's 0, so the result is an Added object with Exist False. A nonzero id
    ''' with no matching row, or a failed query, gives the same result carrying that id.
    ''' </summary>
    Public Shared Function Create(ByVal UnqId As Integer) As AgentProfile
        Dim dt As DataTable = Nothing

        'an existing BO will have a UnqId.  If "0" is passed, don't bother retrieving
        If UnqId <> 0 Then
            Try
                Dim sql As String = My.Resources.SP_AgentProfileRetrieveByID
                Dim parms() As SqlClient.SqlParameter = _
                {DAC.Parameter(CN_UnqId, UnqId)}

                dt = DAC.ExecuteDataTable(sql, parms)
            Catch ex As Exception
                ErrorHandler.ProcessException(My.Application, _
                New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                "AgentProfile_Create error: " & My.Resources.SP_AgentProfileRetrieveByID)
            End Try
        End If

        'object to be returned
        Dim bo As New AgentProfile
        Dim row As DataRow

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            row = dt.Rows(0) 'there will only be a single row

            ' CType here needs non-null values in these columns, and UpdDate must convert to a
            ' Date; a DBNull would throw outside the Try and reach the caller.
            bo.UnqId = CType(row(CN_UnqId), Integer)
            bo.AgentUnqID = CType(row(CN_AgentUnqID), Integer)
            bo.ProfileUnqID = CType(row(CN_ProfileUnqID), Integer)
            bo.UpdDate = CType(row(CN_UpdDate), Date)
            bo.UserName = row(CN_UserName).ToString()

            ' Undoes the Modified state set by the loads above.
            bo.DataStateChanged(EntityStateEnum.Unchanged)
            row = Nothing

            bo.Exist = True
        Else
            bo.UnqId = UnqId 'on the object put the unique id that was passed to retrieve -- possibly a new one

            bo.Exist = False
            bo.DataStateChanged(EntityStateEnum.Added) ' new objects are 'added' by default
        End If

        Return bo
    End Function

    ''' <summary>
    ''' Returns True only if the call succeeds and, for an Added object, the id read-back succeeds
    ''' too. Otherwise the error is reported, and the state, Exist and UnqId keep their earlier
    ''' values.
    ''' </summary>
    Public Function Save() As Boolean
        Dim result As Boolean = False
        Try

            Dim sql As String = My.Resources.SP_AgentProfileSave

            Dim parms() As SqlClient.SqlParameter = _
                {
                DAC.Parameter(CN_UnqId, _UnqId),
                DAC.Parameter(CN_AgentUnqID, _AgentUnqID),
                DAC.Parameter(CN_ProfileUnqID, _ProfileUnqID),
                DAC.Parameter(CN_UpdDate, _UpdDate),
                DAC.Parameter(CN_UserName, _UserName),
                DAC.Parameter(CN_RowState, EntityState.ToString())
                }

            Dim dt As DataTable = DAC.ExecuteDataTable(sql, parms)
            ' The state is checked before it is reset below, so only an insert takes the id from
            ' the result. If the result has no rows, dt.Rows(0) throws and the general handler
            ' returns False with the state still Added.
            If Me.EntityState = EntityStateEnum.Added Then
                ' Assigning through the UnqId setter marks Modified, which the following reset to
                ' Unchanged overwrites.
                UnqId = CType(dt.Rows(0)(CN_UnqId), Integer) 'return value from the row inserted
            End If

            Me.DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True 'successfully created and saved
            result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "AgentProfile_Create error: " & My.Resources.SP_AgentProfileSave)
            result = False
        Catch ex As Exception
            ' A SqlException is caught by the clause above, reported there, and returns False.
            ' That clause must stay first.
            ErrorHandler.ProcessException(My.Application, _
            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
            "AgentProfile_Create error: " & My.Resources.SP_AgentProfileSave)
            result = False
        End Try
        Return result
    End Function

#End Region

End Class
