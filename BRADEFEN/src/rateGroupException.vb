' Loads and saves the exception settings of one rate group, keyed by the group name, through
' stored procedures named in the application's resources. Create runs the retrieve procedure and
' either copies the first row into a new instance and resets its state to Unchanged, or keeps only
' the name and marks it Added. Each of the two Y/N text columns has a Boolean companion that reads
' and writes through the text property, so change tracking is done in one place. Save sends all
' three columns with the state name, and on success marks the object Unchanged and existing.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports GMIIdac
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.ComponentModel

Public Class RateGroupException
    Inherits GMBObase

    Private Const CN_RateGroupName As String = "RateGroupName"              ' char(20)
    Private Const CN_AllowRateException As String = "AllowRateException"  ' char(1)
    Private Const CN_ExceptionOnlyRate As String = "ExceptionOnlyRate"  ' char(1)

    Private _RateGroupName As String = String.Empty
    Private _AllowRateException As String = String.Empty
    Private _ExceptionOnlyRate As String = String.Empty

    ''' <summary>
    ''' Private so that instances come only from Create, which sets Exist and the tracked state.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property RateGroupName() As String
        Get
            Return _RateGroupName
        End Get
        Set(ByVal Value As String)
            ' An equal value records nothing, so reassigning the current name leaves the state
            ' untouched.
            If _RateGroupName <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_RateGroupName))
                _RateGroupName = Value
            End If
        End Set
    End Property

    Public Property AllowRateException() As String
        Get
            Return _AllowRateException
        End Get
        Set(ByVal Value As String)
            If _AllowRateException <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_AllowRateException))
                _AllowRateException = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the exact text "Y" reads True. Setting False writes "N", so a row loaded with an empty
    ''' AllowRateException reads False, yet becomes "N" and records a change once it is set to
    ''' False.
    ''' </summary>
    Public Property bAllowRateException() As Boolean
        Get
            Dim RValue As Boolean = False
            If _AllowRateException = "Y" Then RValue = True
            Return RValue
        End Get
        Set(ByVal Value As Boolean)
            Dim vS As String = "N"
            If Value = True Then vS = "Y"
            Me.AllowRateException = vS
        End Set
    End Property

    Public Property ExceptionOnlyRate() As String
        Get
            Return _ExceptionOnlyRate
        End Get
        Set(ByVal Value As String)
            If _ExceptionOnlyRate <> Value Then
                DataStateChanged(EntityStateEnum.Modified, (CN_ExceptionOnlyRate))
                _ExceptionOnlyRate = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same mapping as bAllowRateException. For example, ExceptionOnlyRate "Y" set to
    ''' False writes "N" and records a change for ExceptionOnlyRate.
    ''' </summary>
    Public Property bExceptionOnlyRate() As Boolean
        Get
            Dim RValue As Boolean = False
            If _ExceptionOnlyRate = "Y" Then RValue = True
            Return RValue
        End Get
        Set(ByVal Value As Boolean)
            Dim vS As String = "N"
            If Value = True Then vS = "Y"
            Me.ExceptionOnlyRate = vS
        End Set
    End Property

    ''' <summary>
    ''' Hidden from property grids and designers. It becomes True once Create has found a row or
    ''' Save has succeeded.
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

    Private _Exist As Boolean = False

    Public Shared Function Create(ByVal RateGroupName As String) As RateGroupException
        ' Create an instance of the entity class
        ' And populate it with data from DB
        Dim rc As DataTable = Nothing
        Try
            rc = DAC.ExecuteDataTable(My.Resources.SP_RateGroupExceptionRetrieveByID, _
                                    Parameter(CN_RateGroupName, RateGroupName))
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateGroupException_Create error: " & My.Resources.SP_RateGroupExceptionRetrieveByID)
        End Try
        Dim obj As New RateGroupException()

        ' rc is still Nothing when the retrieve failed and ProcessException returned, so a failed
        ' query is handled like an unknown group name. Only the first row is read.
        If Not rc Is Nothing AndAlso rc.Rows.Count > 0 Then
            With rc.Rows(0)
                obj.RateGroupName = (.Item(CN_RateGroupName)).ToString()
                obj.AllowRateException = (.Item(CN_AllowRateException)).ToString()
                obj.ExceptionOnlyRate = (.Item(CN_ExceptionOnlyRate)).ToString()
                ' Runs after the three setters, which each reported Modified, so a freshly loaded
                ' group reads Unchanged.
                obj.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            rc = Nothing
            obj.Exist = True
        Else
            ' Only the group name is kept, and both flags stay empty, which their Boolean views
            ' read as False.
            obj.RateGroupName = RateGroupName.ToString()
            obj.Exist = False
            obj.DataStateChanged(EntityStateEnum.Added)
        End If
        Return obj
    End Function


    ''' <summary>
    ''' Returns True only when the procedure call completes. A SqlException is reported and
    ''' returns False. The row state goes to the procedure as its enum name, such as "Added" or
    ''' "Modified".
    ''' </summary>
    Public Function Save() As Boolean
        Dim rc As DataTable

        Dim result As Boolean = False

        Try
            rc = DAC.ExecuteDataTable(My.Resources.SP_RateGroupExceptionSave, _
            Parameter(CN_RateGroupName, RateGroupName), Parameter(CN_AllowRateException, AllowRateException), _
            Parameter(CN_ExceptionOnlyRate, ExceptionOnlyRate), _
            Parameter(CN_RowState, EntityState.ToString()))
            ' Reached only when the call did not throw. The object then reads Unchanged, so a
            ' later Save with no edits sends "Unchanged" as the row state.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            result = True
        Catch ex As SqlException
            ' Handle all SQL exceptions
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateGroupException_Save error: " & My.Resources.SP_RateGroupExceptionSave)
            ' The tracked state is not reset on failure, so a retry sends the same state name
            ' again.
            result = False
        Catch ex As Exception
            ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "RateGroupException_Create error: " & My.Resources.SP_RateGroupExceptionSave)
            ' Both catch paths leave Exist as it was before the call.
            result = False
        End Try
        Return result

    End Function

End Class
