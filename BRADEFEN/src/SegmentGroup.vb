' Wraps one segment group row keyed by the integer UnqId, loading it with the retrieve procedure
' and writing it back with the save procedure plus the current row-state name. For a new group,
' Save takes the UnqId column from the first returned row and stores it before the state is reset
' to Unchanged, so callers read the key from the same object after a successful save. A failed
' retrieval is reported and swallowed, giving back a new Added object with the requested UnqId.
' bActive offers the Active text as a Boolean.
Option Strict On
Imports GMIIdac
Imports System.ComponentModel
Imports System.Data.SqlClient
Public Class SegmentGroup
    Inherits GMBObase

    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Active As String = "Active"
    Private Const CN_SegGroupName As String = "SegGroupName"
    Private Const CN_UpdDate As String = "UpdDate"
    Private Const CN_UserName As String = "UserName"

    Private _UnqId As Integer = 0
    Private _Active As String = String.Empty
    Private _SegGroupName As String = String.Empty
    ''' <summary>
    ''' UpdDate and UserName are never filled in here; a new group keeps DefaultDate and an empty
    ''' string until the caller sets them, and Save sends whatever is held.
    ''' </summary>
    Private _UpdDate As Date = DefaultDate
    Private _UserName As String = String.Empty
    Private _Exist As Boolean = False

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal value As Integer)
            If (_UnqId <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _UnqId = value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return _Active
        End Get
        Set(ByVal value As String)
            If (_Active <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _Active = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' True only for an exact "Y". The setter writes "Y" or "N" through Active, so on a new group
    ''' with an empty Active, assigning False stores "N" and marks the object Modified.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim bYN As Boolean = False
            If (_Active = "Y") Then
                bYN = True
            End If
            Return bYN
        End Get
        Set(ByVal value As Boolean)
            Dim sYN As String = "N"
            If value Then
                sYN = "Y"
            End If
            Active = sYN
        End Set
    End Property

    Public Property SegGroupName() As String
        Get
            Return _SegGroupName
        End Get
        Set(ByVal value As String)
            If (_SegGroupName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _SegGroupName = value
            End If
        End Set
    End Property

    Public Property UpdDate() As Date
        Get
            Return _UpdDate
        End Get
        Set(ByVal value As Date)
            If (_UpdDate <> value) Then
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
            If (_UserName <> value) Then
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = value
            End If
        End Set
    End Property

    <Browsable(False)> Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property

    Private Sub New()

    End Sub

    Public Shared Function Create(ByVal UnqId As Integer) As SegmentGroup
        Dim dTbl As DataTable = Nothing
        Dim sp As String
        Dim args(0) As SqlClient.SqlParameter
        Dim o As New SegmentGroup

        Try
            sp = My.Resources.SP_SegmentGroupRetrieveByID

            args(0) = DAC.Parameter(CN_UnqId, UnqId)
            dTbl = DAC.ExecuteDataTable(sp, args)
        Catch ex As Exception
            ' Not rethrown, so after a failed query dTbl is still Nothing and the not-found branch
            ' runs.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "SegmentGroup_Create error: " & My.Resources.SP_SegmentGroupRetrieveByID)
        End Try

        If (Not dTbl Is Nothing) AndAlso (dTbl.Rows.Count > 0) Then
            Dim R As DataRow = dTbl.Rows(0)
            ' UnqId and UpdDate are converted with CType, which throws on DBNull outside any Try;
            ' Active, SegGroupName and UserName become empty strings instead.
            o.UnqId = CType(R.Item(CN_UnqId), Integer)
            o.Active = R.Item(CN_Active).ToString
            o.SegGroupName = R.Item(CN_SegGroupName).ToString
            o.UpdDate = CType(R.Item(CN_UpdDate), Date)
            o.UserName = R.Item(CN_UserName).ToString
            ' Set after the setters, whose Modified reports would otherwise remain.
            o.DataStateChanged(EntityStateEnum.Unchanged)
            R = Nothing
            o.Exist = True
        Else
            ' Only the key is copied: for example, Create(5) with no matching row returns UnqId 5,
            ' an empty Active, bActive False and Exist False.
            o.UnqId = UnqId
            o.Exist = False
            o.DataStateChanged(EntityStateEnum.Added)
        End If

        Return o
    End Function
    Public Function Save() As Boolean
        Dim dTbl As DataTable
        Dim sp As String
        ' Six slots, indexes 0 to 5: five columns and the row-state name.
        Dim args(5) As SqlClient.SqlParameter
        Dim rc As Boolean = False

        Try
            sp = My.Resources.SP_SegmentGroupSave

            args(0) = DAC.Parameter(CN_UnqId, UnqId)
            args(1) = DAC.Parameter(CN_Active, Active)
            args(2) = DAC.Parameter(CN_SegGroupName, SegGroupName)
            args(3) = DAC.Parameter(CN_UpdDate, UpdDate)
            args(4) = DAC.Parameter(CN_UserName, UserName)
            args(5) = DAC.Parameter(CN_RowState, EntityState.ToString)
            dTbl = DAC.ExecuteDataTable(sp, args)

            ' Reads EntityState before DataStateChanged(Unchanged) is called below. Assigning
            ' UnqId goes through its setter, which may report Modified, and the reset then
            ' overrides that. An empty result table makes Rows(0) throw, and the general Catch
            ' turns that into False.
            If (EntityState = EntityStateEnum.Added) Then
                UnqId = CType(dTbl.Rows(0)(CN_UnqId), Integer)
            End If
            DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            rc = True
        Catch ex As SqlException
            ' Both Catch blocks report the error and return False without rethrowing; Exist is not
            ' set, so a failed first save still shows Exist False.
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "SegmentGroup_Create error: " & My.Resources.SP_SegmentGroupSave)
            rc = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), "SegmentGroup_Create error: " & My.Resources.SP_SegmentGroupSave)
            rc = False
        End Try

        Return rc
    End Function

End Class
