' Holds one shared instance of session-wide state: settings, the users object, the session number,
' the security list and the current security entry, plus error-email and SMTP settings. The email
' settings start from resource strings and are kept here as well as mirrored into
' GMIIdac.Sing.Instance. The machine name and a local IP address are worked out fresh on each read
' instead of being stored.
Imports System.Net.NetworkInformation

Public Class GMGlobal
    ''' <summary>
    ''' Built eagerly when the class is first used. Together with the private constructor, this is
    ''' the only instance, and every caller reaches it through Instance.
    ''' </summary>
    Private Shared m_Instance As New GMGlobal

    Private _GMset As GMsettings = Nothing
    Private _DBdir As String
    Private _sConn As String = String.Empty
    Private _Users As Users = Nothing
    Private _AccessLevel As Integer = 0
    Private _WrksName As String = String.Empty
    Private _SessionNo As Integer = 0
    Private _SecList As SecurityList = Nothing
    Private _Sec As security = Nothing

    Private _SendErrEmail As Boolean = True
    Private _FromEmailAddress As String = My.Resources.FromeMail
    Private _ToEmailAddress As String = My.Resources.TOemail
    Private _SMTPserverName As String = My.Resources.SMTPserver
    ''' <summary>
    ''' The port resource is converted with CInt while m_Instance is being built. A resource that is
    ''' not numeric throws InvalidCastException, which shows up as a type initialization failure on
    ''' the first access to GMGlobal.
    ''' </summary>
    Private _SMTPport As Integer = CInt(My.Resources.SMTPport)
    Private _SMTPuserName As String = My.Resources.SMTPuser
    Private _SMTPpassword As String = My.Resources.SMTPpass

    ''' <summary>
    ''' Private, so no other code can create a second instance.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared ReadOnly Property Instance() As GMGlobal
        Get
            Return m_Instance
        End Get
    End Property


    Public Property GMset() As GMsettings
        Get
            Return _GMset
        End Get
        Set(ByVal value As GMsettings)
            _GMset = value
        End Set
    End Property

    Public Property Users() As Users
        Get
            Return _Users
        End Get
        Set(ByVal value As Users)
            _Users = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the machine name on every call; the stored _WrksName field is not used.
    ''' </summary>
    Public ReadOnly Property WrksName() As String
        Get
            Return My.Computer.Name
        End Get

    End Property

    Public Property SessionNo() As Integer
        Get
            Return _SessionNo
        End Get
        Set(ByVal value As Integer)
            _SessionNo = value
        End Set
    End Property

    Public Property SecList() As SecurityList
        Get
            Return _SecList
        End Get
        Set(ByVal value As SecurityList)
            _SecList = value
        End Set
    End Property

    Public Property ThisSec() As security
        Get
            Return _Sec
        End Get
        Set(ByVal value As security)
            _Sec = value
        End Set
    End Property

    ''' <summary>
    ''' Get the IP address of the machine
    ''' </summary>
    ''' <value>The IP address or "none" </value>
    ''' <returns>The IP address or "none"</returns>
    ''' <remarks>none</remarks>
    Public ReadOnly Property thisIPaddress() As String
        Get
            ' Stays "none" when no network is available, no interface is up, or no up interface
            ' has a DNS-eligible address.
            Dim rY As String = "none"
            If (NetworkInterface.GetIsNetworkAvailable()) Then
                Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()

                For Each nic As NetworkInterface In nics

                    If (nic.OperationalStatus = OperationalStatus.Up) Then
                        ' Marks whether this interface has at least one DNS-eligible unicast
                        ' address. Up interfaces without one are skipped.
                        Dim gatewayFound As Boolean = False
                        For Each uniAdd As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses

                            If (uniAdd.IsDnsEligible) Then
                                gatewayFound = True
                                Exit For
                            End If

                        Next

                        If gatewayFound Then
                            ' Keeps overwriting rY, so the last eligible address listed on the
                            ' interface wins. For example, if eligible addresses X and then Y are
                            ' listed, Y is returned.
                            For Each uniAdd As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses

                                If (uniAdd.IsDnsEligible) Then
                                    rY = uniAdd.Address.ToString
                                End If

                            Next
                            ' Stops at the first up interface that has an eligible address, so
                            ' later interfaces are never examined.
                            Exit For
                        End If

                    End If

                Next

            End If

            Return rY
        End Get
    End Property

    Public Property sendErrEmail As Boolean
        Get
            Return _SendErrEmail
        End Get
        Set(value As Boolean)
            ' Each email setter writes the local field and then copies the value to
            ' GMIIdac.Sing.Instance so both stay in step. Getters return only the local copy. The
            ' starting resource values are not copied over until a setter runs.
            _SendErrEmail = value
            GMIIdac.Sing.Instance.sendErrEmail = value
        End Set
    End Property
    Public Property FromEmailAddress As String
        Get
            Return _FromEmailAddress
        End Get
        Set(value As String)
            _FromEmailAddress = value
            GMIIdac.Sing.Instance.FromEmailAddress = value
        End Set
    End Property

    Public Property ToEmailAddress As String
        Get
            Return _ToEmailAddress
        End Get
        Set(value As String)
            _ToEmailAddress = value
            GMIIdac.Sing.Instance.ToEmailAddress = value
        End Set
    End Property

    Public Property SMTPserverName As String
        Get
            Return _SMTPserverName
        End Get
        Set(value As String)
            _SMTPserverName = value
            GMIIdac.Sing.Instance.SMTPserverName = value
        End Set
    End Property

    Public Property SMTPport As Integer
        Get
            Return _SMTPport
        End Get
        Set(value As Integer)
            _SMTPport = value
            GMIIdac.Sing.Instance.SMTPport = value
        End Set
    End Property

    Public Property SMTPuserName As String
        Get
            Return _SMTPuserName
        End Get
        Set(value As String)
            _SMTPuserName = value
            GMIIdac.Sing.Instance.SMTPuserName = value
        End Set
    End Property

    Public Property SMTPpassword As String
        Get
            Return _SMTPpassword
        End Get
        Set(value As String)
            _SMTPpassword = value
            ' The password is stored and passed on as plain text.
            GMIIdac.Sing.Instance.SMTPpassword = value
        End Set
    End Property
End Class
