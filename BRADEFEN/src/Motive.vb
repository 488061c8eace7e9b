' Represents one motive record (a name, a Y/N active flag, an update date and a user name) as a
' change-tracked entity, loaded by UnqId and written back through a save procedure. Create either
' loads the row or returns an object marked Added that carries the requested id. Save passes all
' fields and the row state to the procedure and, for new rows, takes the generated UnqId from the
' result. Setters only mark the object Modified and record no per-column updates.
Imports BRADEFEN.GMBObase
Imports GMIIdac.DAC
Imports GMIIdac.ErrorHandler
Imports System.ComponentModel


Public Class Motive
    Inherits GMBObase

#Region " Column Constants "
    Private Const CN_UnqId As String = "UnqId"
    Private Const CN_Active As String = "Active"
    Private Const CN_MotiveName As String = "MotiveName"
    Private Const CN_UpdDate As String = "UpdDate"
    Private Const CN_UserName As String = "UserName"
#End Region

#Region " Member Variables "
    Private _UnqId As Integer = 0
    Private _Active As String = String.Empty
    Private _MotiveName As String = String.Empty
    Private _UpdDate As DateTime = DefaultDate
    Private _UserName As String = String.Empty
    Private _Exist As Boolean = False
#End Region

#Region " Properties "

    Public Property UnqId() As Integer
        Get
            Return _UnqId
        End Get
        Set(ByVal Value As Integer)
            If _UnqId <> Value Then
                Dim Attr As String = CN_UnqId
                DataStateChanged(EntityStateEnum.Modified)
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
                Dim Attr As String = CN_Active
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wraps the text flag Active. Only an exact "Y" reads as True, so "y", "" or "N" all read as
    ''' False. Setting it writes "Y" or "N" through the Active setter. For example, if Active is ""
    ''' and bActive is set to False, Active becomes "N" and the object is marked Modified.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim bRet As Boolean = False
            If _Active = "Y" Then
                bRet = True
            End If
            Return bRet
        End Get
        Set(ByVal Value As Boolean)
            Dim sValue As String = "N"
            If Value = True Then
                sValue = "Y"
            End If
            Active = sValue
        End Set
    End Property

    Public Property MotiveName() As String
        Get
            Return _MotiveName
        End Get
        Set(ByVal Value As String)
            If _MotiveName <> Value Then
                Dim Attr As String = CN_MotiveName
                DataStateChanged(EntityStateEnum.Modified)
                _MotiveName = Value
            End If
        End Set
    End Property

    Public Property UpdDate() As DateTime
        Get
            Return _UpdDate
        End Get
        Set(ByVal Value As DateTime)
            If _UpdDate <> Value Then
                Dim Attr As String = CN_UpdDate
                DataStateChanged(EntityStateEnum.Modified)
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
                Dim Attr As String = CN_UserName
                DataStateChanged(EntityStateEnum.Modified)
                _UserName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this property from property grids and designer views.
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

#End Region

#Region " Methods "

    Private Sub New()
        ' force create via create method
    End Sub

    ' static create requires ID. If no data found then return default
    ' otherwise populate from dataset
    Public Shared Function Create(ByVal UnqId As Integer) As Motive
        ' Unlike MoreGuest.Create, there is no zero guard, so UnqId 0 is also looked up. A failed
        ' query is reported and leaves dt as Nothing, which gives an Added object.
        Dim dt As DataTable = Nothing
        Dim objret As Motive
        Try
            dt = ExecuteDataTable(My.Resources.SP_MotiveRetrieveByID, _
                Parameter(CN_UnqId, UnqId))
        Catch ex As Exception
            Dim eventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, eventArgs, _
            "Motive_Create error: " & My.Resources.SP_MotiveRetrieveByID)
        End Try
        objret = New Motive
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                objret.UnqId = CType(.Item(CN_UnqId), Integer)
                objret.Active = .Item(CN_Active).ToString
                objret.MotiveName = .Item(CN_MotiveName).ToString
                objret.UpdDate = CType(.Item(CN_UpdDate), DateTime)
                objret.UserName = .Item(CN_UserName).ToString
                ' This reset runs after all the setter calls, so a loaded motive starts out
                ' Unchanged.
                objret.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            objret.Exist = True
        Else
            objret.UnqId = UnqId
            objret.Exist = False
            objret.DataStateChanged(EntityStateEnum.Added)
        End If
        Return objret
    End Function

    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Dim dt As DataTable
        Try
            dt = ExecuteDataTable( _
                   My.Resources.SP_MotiveSave, _
                    Parameter(CN_UnqId, UnqId), _
                    Parameter(CN_Active, Active), _
                    Parameter(CN_MotiveName, MotiveName), _
                    Parameter(CN_UpdDate, UpdDate), _
                    Parameter(CN_UserName, UserName), _
                    Parameter(CN_RowState, EntityState.ToString) _
            )
            ' For a new row, the procedure must return a row containing UnqId. If the table is
            ' empty, Rows(0) throws, the general catch returns False, and the state stays Added.
            ' The check must run before the reset to Unchanged below.
            If EntityState = EntityStateEnum.Added Then UnqId = CType(dt.Rows(0).Item(CN_UnqId), Integer)

            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            Dim sqlEventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, sqlEventArgs, _
            "Motive_Save error: " & My.Resources.SP_MotiveSave)
            ret = False
        Catch ex As Exception
            Dim eventArgs As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ProcessException(My.Application, eventArgs, _
            "Motive_Create error: " & My.Resources.SP_MotiveSave)
            ret = False
        End Try
        Return ret
    End Function

#End Region
End Class
