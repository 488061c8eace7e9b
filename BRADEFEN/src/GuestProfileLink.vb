' Reads and writes one guest profile link row, identified by a profile number and a rate group,
' through two SQL commands stored in the project resources. Create is the only way to get an
' instance. It looks up the key pair and returns either a filled object marked Unchanged or a new
' object holding just the key and marked Added. Each property setter reports Modified to the base
' class only when the value really changes. Save sends every field plus the current state name,
' then resets the state to Unchanged and sets Exist.
Imports System
Imports Microsoft.VisualBasic
Imports GMIIdac

'-------------------------------------------------------------------------
Public Class GuestProfileLink
    Inherits GMBObase

    ''' <summary>
    ''' These names serve three purposes: lookup parameters, DataRow column names in Create, and
    ''' save parameters. Renaming one changes all three uses.
    ''' </summary>
    Private Const CN_Profile As String = "Profile"
    Private Const CN_RateGroup As String = "RateGroup"
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_Active As String = "Active"
    Private Const CN_ProfileGroup As String = "ProfileGroup"

#Region " Attributes "
    Private _Profile As Integer = 0
    Private _RateGroup As String = String.Empty
    Private _UnqID As Integer = 0
    Private _Active As String = String.Empty
    Private _ProfileGroup As Integer = 0

    ''' <summary>
    ''' Becomes True when Create finds the row or Save succeeds; only this class sets it.
    ''' </summary>
    Private _Exist As Boolean = False


#End Region


#Region " Properties "
    ''' <summary>
    ''' As in every setter here, assigning the value already held leaves the entity state alone, so
    ''' reassigning loaded values does not mark the object Modified.
    ''' </summary>
    Public Property Profile() As Integer
        Get
            Return Me._Profile
        End Get
        Set(ByVal Value As Integer)
            If Me._Profile <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._Profile = Value
            End If
        End Set
    End Property

    Public Property RateGroup() As String
        Get
            Return Me._RateGroup
        End Get
        Set(ByVal Value As String)
            If Me._RateGroup <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._RateGroup = Value
            End If
        End Set
    End Property

    Public Property UnqID() As Integer
        Get
            Return Me._UnqID
        End Get
        Set(ByVal Value As Integer)
            If Me._UnqID <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._UnqID = Value
            End If
        End Set
    End Property

    Public Property Active() As String
        Get
            Return Me._Active
        End Get
        Set(ByVal Value As String)
            If Me._Active <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean view over Active. Only the exact string "Y" reads as True, so "N", an empty string
    ''' or a lowercase "y" all read False. The setter goes through Active, so the change is tracked.
    ''' For example, a new object with empty Active stores "N" when bActive is set to False and
    ''' becomes Modified.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim lResult As Boolean = False

            If _Active = "Y" Then
                lResult = True
            End If


            Return lResult
        End Get
        Set(ByVal Value As Boolean)
            Dim lActive As String = "N"

            If Value = True Then
                lActive = "Y"
            End If

            Active = lActive
        End Set
    End Property

    Public Property ProfileGroup() As Integer
        Get
            Return Me._ProfileGroup
        End Get
        Set(ByVal Value As Integer)
            If Me._ProfileGroup <> Value Then
                Me.DataStateChanged(GMBObase.EntityStateEnum.Modified)
                Me._ProfileGroup = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Browsable(False) hides this from designer property grids. Callers can read it, but only
    ''' Create and Save change it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property Exist() As Boolean
        Get
            Return Me._Exist
        End Get
        Private Set(ByVal Value As Boolean)
            Me._Exist = Value
        End Set
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Private so instances come only from Create, which always leaves the object in a defined
    ''' entity state.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function Create(ByVal Profile As Integer, ByVal RateGroup As String) As GuestProfileLink

        Dim lDt As DataTable = Nothing

        ' If the query fails, the error goes to the error handler and lDt stays Nothing. The check
        ' below then treats that like a missing row and returns a new Added object rather than
        ' throwing.
        Try
            Dim lSql As String = My.Resources.SP_GuestProfileLinkRetrieveByID
            Dim lParams(1) As SqlClient.SqlParameter
            lParams(0) = DAC.Parameter(GuestProfileLink.CN_Profile, Profile)
            lParams(1) = DAC.Parameter(GuestProfileLink.CN_RateGroup, RateGroup)
            lDt = DAC.ExecuteDataTable(lSql, lParams)
        Catch ex As Exception
            Dim args As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                "GuestProfileLink_Create error: " & My.Resources.SP_GuestProfileLinkRetrieveByID)
        End Try

        Dim lResult As New GuestProfileLink

        ' If the lookup returns several rows, only the first is used.
        If Not lDt Is Nothing AndAlso lDt.Rows.Count > 0 Then
            Dim lDr As DataRow = lDt.Rows(0)
            lResult.Profile = CInt(lDr.Item(GuestProfileLink.CN_Profile))
            lResult.RateGroup = lDr.Item(GuestProfileLink.CN_RateGroup).ToString
            lResult.UnqID = CInt(lDr.Item(GuestProfileLink.CN_UnqID))
            lResult.Active = lDr.Item(GuestProfileLink.CN_Active).ToString
            lResult.ProfileGroup = CInt(lDr.Item(GuestProfileLink.CN_ProfileGroup))

            ' This must follow the assignments above. Each setter marks the object Modified when
            ' it changes a default, so this reset keeps a freshly loaded object from looking
            ' edited.
            lResult.DataStateChanged(GMBObase.EntityStateEnum.Unchanged)
            lDr = Nothing
            lResult.Exist = True
        Else
            lResult.Profile = Profile
            lResult.RateGroup = RateGroup.ToString
            lResult.Exist = False
            ' Set last so it overrides the Modified state raised by the two key setters just
            ' above. Save checks for Added to read back the new UnqID.
            lResult.DataStateChanged(GMBObase.EntityStateEnum.Added)
        End If

        Return lResult
    End Function


    Public Function Save() As Boolean
        Dim lDt As DataTable
        Dim lbResult As Boolean = False
        Try
            ' All five fields are sent whatever the state, followed by the entity state name such
            ' as "Added" or "Modified". The save command therefore gets the row's state along with
            ' its data.
            Dim lSql = My.Resources.SP_GuestProfileLinkSave
            Dim lParams(5) As SqlClient.SqlParameter
            lParams(0) = DAC.Parameter(GuestProfileLink.CN_Profile, Profile)
            lParams(1) = DAC.Parameter(GuestProfileLink.CN_RateGroup, RateGroup)
            lParams(2) = DAC.Parameter(GuestProfileLink.CN_UnqID, UnqID)
            lParams(3) = DAC.Parameter(GuestProfileLink.CN_Active, Active)
            lParams(4) = DAC.Parameter(GuestProfileLink.CN_ProfileGroup, ProfileGroup)
            lParams(5) = DAC.Parameter(GuestProfileLink.CN_RowState, MyBase.EntityState.ToString)
            lDt = DAC.ExecuteDataTable(lSql, lParams)
            ' For an Added row, the first row of the returned table must hold the new UnqID. If no
            ' row comes back, the exception is caught below and the object stays Added.
            If MyBase.EntityState = EntityStateEnum.Added Then
                Me.UnqID = CInt(lDt.Rows(0).Item(GuestProfileLink.CN_UnqID))
            End If
            ' This reset comes after the UnqID assignment, because that assignment itself marks
            ' the object Modified.
            MyBase.DataStateChanged(EntityStateEnum.Unchanged)
            Me.Exist = True
            lbResult = True
        Catch SqlEx As SqlClient.SqlException
            Dim args As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, SqlEx)
            ErrorHandler.ProcessException(My.Application, args, _
                "GuestProfileLink_Save error: " & My.Resources.SP_GuestProfileLinkSave)
            lbResult = False

        Catch ex As Exception
            Dim args As New ApplicationServices. _
                UnhandledExceptionEventArgs(True, ex)
            ErrorHandler.ProcessException(My.Application, args, _
                "GuestProfileLink_Create error: " & My.Resources.SP_GuestProfileLinkSave)
            lbResult = False
        End Try

        Return lbResult
    End Function

#End Region

End Class
