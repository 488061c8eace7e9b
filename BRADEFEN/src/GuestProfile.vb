' Holds one guest profile row and loads and saves it through a retrieve procedure and a save
' procedure named in the project resources. Construction is private, a shared Create retrieves by
' key, setters track changes, and Save passes the row state along with the fields. The Active and
' DefaultYN columns hold Y/N text. The bActive and bDefaultYN properties present them as Booleans
' and write back through the text properties, so edits made either way are tracked.
Option Strict Off
Imports System.Data.SqlClient
Imports GMIIdac

Public Class GuestProfile
    Inherits GMBObase

#Region " Private Class constants "
    ''' <summary>
    ''' Each name serves as the column name when loading and the parameter name when saving.
    ''' </summary>
    Private Const CN_UnqID As String = "UnqID"
    Private Const CN_Active As String = "Active"
    Private Const CN_DefaultYN As String = "DefaultYN"
    Private Const CN_Profile As String = "Profile"
    Private Const CN_ProfileGroup As String = "ProfileGroup"
    Private Const CN_ShortName As String = "ShortName"
#End Region

    ' Class state
    Private _UnqID As Integer = 0
    Private _Active As String = String.Empty
    Private _DefaultYN As String = String.Empty
    Private _Profile As String = String.Empty
    Private _ProfileGroup As Integer = 0
    Private _ShortName As String = String.Empty

    Private _Exist As Boolean = False

    ''' <summary>
    ''' Private so that every instance comes from Create, already loaded or marked Added.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Properties "
    Public Property UnqID() As Integer
        Get
            Return _UnqID
        End Get
        Set(ByVal Value As Integer)
            If Not _UnqID = Value Then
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
            If Not _Active = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Active = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "Y" reads as True; "N", an empty string or any other text reads as False.
    ''' </summary>
    Public Property bActive() As Boolean
        Get
            Dim ret As Boolean = False
            If _Active = "Y" Then ret = True
            Return ret
        End Get
        Set(ByVal value As Boolean)
            Dim s As String = "N"
            If value Then s = "Y" Else s = "N"
            ' Writing through Me.Active instead of the field keeps change tracking. On a new
            ' object Active is empty, so setting bActive to False still writes "N" and reports
            ' Modified because the text differs.
            Me.Active = s
        End Set
    End Property

    Public Property DefaultYN() As String
        Get
            Return _DefaultYN
        End Get
        Set(ByVal Value As String)
            If Not _DefaultYN = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _DefaultYN = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same mapping as bActive: only an exact "Y" is True, and the setter writes "Y" or
    ''' "N" through DefaultYN.
    ''' </summary>
    Public Property bDefaultYN() As Boolean
        Get
            Dim ret As Boolean = False
            If _DefaultYN = "Y" Then ret = True
            Return ret
        End Get
        Set(ByVal value As Boolean)
            Dim s As String = "N"
            If value Then s = "Y" Else s = "N"
            Me.DefaultYN = s
        End Set
    End Property

    Public Property Profile() As String
        Get
            Return _Profile
        End Get
        Set(ByVal Value As String)
            If Not _Profile = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _Profile = Value
            End If
        End Set
    End Property

    Public Property ProfileGroup() As Integer
        Get
            Return _ProfileGroup
        End Get
        Set(ByVal Value As Integer)
            If Not _ProfileGroup = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ProfileGroup = Value
            End If
        End Set
    End Property

    Public Property ShortName() As String
        Get
            Return _ShortName
        End Get
        Set(ByVal Value As String)
            If Not _ShortName = Value Then
                DataStateChanged(EntityStateEnum.Modified)
                _ShortName = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Exist() As Boolean
        Get
            Return _Exist
        End Get
        Private Set(ByVal value As Boolean)
            _Exist = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns a loaded, Unchanged object with Exist True when a row is found. When the retrieve
    ''' fails or finds nothing, it returns a new object holding the requested key, with Exist False
    ''' and state Added; retrieve errors are reported, not rethrown.
    ''' </summary>
    Public Shared Function Create(ByVal UnqID As Integer) As GuestProfile
        Dim dt As DataTable = Nothing
        Try
            Dim cmdText As String = My.Resources.SP_GuestProfileRetrieveByID
            Dim prm(0) As SqlParameter
            prm(0) = DAC.Parameter(CN_UnqID, UnqID)
            dt = DAC.ExecuteDataTable(cmdText, prm)
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                    "GuestProfile_Create error: " & My.Resources.SP_GuestProfileRetrieveByID)
        End Try

        Dim GuestProfileRet As New GuestProfile

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            With dt.Rows(0)
                GuestProfileRet.UnqID = CInt(.Item(CN_UnqID))
                GuestProfileRet.Active = .Item(CN_Active).ToString
                GuestProfileRet.DefaultYN = .Item(CN_DefaultYN).ToString
                GuestProfileRet.Profile = .Item(CN_Profile).ToString
                ' CInt throws on a DBNull ProfileGroup and this runs outside the Try, while the
                ' text columns become empty strings instead.
                GuestProfileRet.ProfileGroup = CInt(.Item(CN_ProfileGroup))
                GuestProfileRet.ShortName = .Item(CN_ShortName).ToString

                ' Comes after every assignment, because each setter above reported Modified.
                GuestProfileRet.DataStateChanged(EntityStateEnum.Unchanged)
            End With
            GuestProfileRet.Exist = True
        Else
            GuestProfileRet.UnqID = UnqID
            GuestProfileRet.Exist = False
            GuestProfileRet.DataStateChanged(EntityStateEnum.Added)
        End If
        Return GuestProfileRet
    End Function

    Public Function Save() As Boolean
        Dim ret As Boolean = False
        Dim dt As DataTable

        Try
            Dim cmdText As String
            cmdText = My.Resources.SP_GuestProfileSave

            ' Seven slots: the six field values in constant order, then the row state name in the
            ' last slot.
            Dim prm(6) As SqlParameter
            prm(0) = DAC.Parameter(CN_UnqID, UnqID)
            prm(1) = DAC.Parameter(CN_Active, Active)
            prm(2) = DAC.Parameter(CN_DefaultYN, DefaultYN)
            prm(3) = DAC.Parameter(CN_Profile, Profile)
            prm(4) = DAC.Parameter(CN_ProfileGroup, ProfileGroup)
            prm(5) = DAC.Parameter(CN_ShortName, ShortName)
            ' Additional parameters
            prm(6) = DAC.Parameter(CN_RowState, EntityState.ToString)

            dt = DAC.ExecuteDataTable(cmdText, prm)

            ' Has to run while EntityState is still Added, before the Unchanged call; it reads the
            ' generated key from the first returned row.
            If EntityState = EntityStateEnum.Added Then UnqID = CInt(dt.Rows(0).Item(CN_UnqID))

            ' Reached only on success, so a failed save keeps the previous state and Exist and can
            ' be retried.
            DataStateChanged(EntityStateEnum.Unchanged)
            Exist = True
            ret = True
        Catch ex As SqlClient.SqlException
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "GuestProfile_Create error: " & My.Resources.SP_GuestProfileSave)
            ret = False
        Catch ex As Exception
            ErrorHandler.ProcessException(My.Application, _
                            New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                            "GuestProfile_Create error: " & My.Resources.SP_GuestProfileSave)
            ret = False
        End Try
        Return ret
    End Function

End Class
