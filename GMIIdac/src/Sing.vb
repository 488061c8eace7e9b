''' <summary>
''' Setters only assign, so each value lasts until overwritten. BRADEFEN._Settings sets the
''' connections (DBconnG2M, DBconnGM2) and GMGlobal copies the error-mail settings in.
''' </summary>
Public Class Sing
    Private Shared m_Instance As New Sing

    Private _sConnG2M As String = String.Empty
    Private _sConnGM2 As String = String.Empty
    Private _ThisHotel As String = String.Empty
    Private _SendErrEmail As Boolean = True
    Private _FromEmailAddress As String = String.Empty
    Private _ToEmailAddress As String = String.Empty
    Private _SMTPserverName As String = String.Empty
    Private _SMTPuserName As String = String.Empty
    Private _SMTPpassword As String = String.Empty
    Private _SMTPport As Integer = 25

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance() As Sing
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>
    ''' The master database (GM2master).
    ''' </summary>
    Public Property sConnG2M() As String
        Get
            Return _sConnG2M
        End Get
        Set(ByVal Value As String)
            _sConnG2M = Value
        End Set
    End Property

    ''' <summary>
    ''' The current hotel database.
    ''' </summary>
    Public Property sConnGM2() As String
        Get
            Return _sConnGM2
        End Get
        Set(ByVal Value As String)
            _sConnGM2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The catalog named in the current hotel connection.
    ''' </summary>
    Public ReadOnly Property sConnGM2dbname() As String
        Get
            Dim bldr As New SqlClient.SqlConnectionStringBuilder(_sConnGM2)
            Return bldr.InitialCatalog
        End Get
    End Property

    Public Property ThisHotel() As String
        Get
            Return _ThisHotel
        End Get
        Set(ByVal Value As String)
            _ThisHotel = Value
        End Set
    End Property

    Public Property sendErrEmail() As Boolean
        Get
            Return _SendErrEmail
        End Get
        Set(ByVal Value As Boolean)
            _SendErrEmail = Value
        End Set
    End Property

    Public Property FromEmailAddress() As String
        Get
            Return _FromEmailAddress
        End Get
        Set(ByVal Value As String)
            _FromEmailAddress = Value
        End Set
    End Property

    Public Property ToEmailAddress() As String
        Get
            Return _ToEmailAddress
        End Get
        Set(ByVal Value As String)
            _ToEmailAddress = Value
        End Set
    End Property

    Public Property SMTPserverName() As String
        Get
            Return _SMTPserverName
        End Get
        Set(ByVal Value As String)
            _SMTPserverName = Value
        End Set
    End Property

    Public Property SMTPuserName() As String
        Get
            Return _SMTPuserName
        End Get
        Set(ByVal Value As String)
            _SMTPuserName = Value
        End Set
    End Property

    Public Property SMTPpassword() As String
        Get
            Return _SMTPpassword
        End Get
        Set(ByVal Value As String)
            _SMTPpassword = Value
        End Set
    End Property

    Public Property SMTPport() As Integer
        Get
            Return _SMTPport
        End Get
        Set(ByVal Value As Integer)
            _SMTPport = Value
        End Set
    End Property
End Class
