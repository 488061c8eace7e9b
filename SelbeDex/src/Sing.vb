''' <summary>
''' Holds one set of program-wide settings: a database connection string and directory, a debug
''' flag, a hotel name, and the options for sending error emails over SMTP. Only one object is ever
''' created, and callers reach it through Instance, so a value set anywhere is seen by every later
''' caller. Each property reads or writes its backing field directly.
''' </summary>
Public Class Sing
    ''' <summary>
    ''' Created by a shared field initializer, so the single object exists before Instance is first
    ''' read, and the runtime builds it only once.
    ''' </summary>
    Private Shared m_Instance As New Sing

    ''' <summary>
    ''' Unlike the string fields below, this has no initializer, so sDBdir returns Nothing until it
    ''' is set.
    ''' </summary>
    Private _DBdir As String
    Private _sConn As String = String.Empty
    Private _Debug As Boolean = False
    Private _ThisHotel As String = String.Empty
    ''' <summary>
    ''' Error emails are on by default until a caller turns them off.
    ''' </summary>
    Private _SendErrEmail As Boolean = True
    Private _FromEmailAddress As String = String.Empty
    Private _ToEmailAddress As String = String.Empty
    Private _SMTPserverName As String = String.Empty
    Private _SMTPuserName As String = String.Empty
    Private _SMTPpassword As String = String.Empty
    ''' <summary>
    ''' Starts at 25, the usual SMTP port, if no caller sets another.
    ''' </summary>
    Private _SMTPport As Integer = 25

    ''' <summary>
    ''' Private so no code outside the class can create a second instance.
    ''' </summary>
    Private Sub New()
    End Sub


    ''' <summary>
    ''' Always returns the same object held in m_Instance.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As Sing
        Get
            Return m_Instance
        End Get

    End Property

    ''' <summary>
    ''' Like every setter here, it stores the given value as-is, with no checks.
    ''' </summary>
    Public Property sConn() As String
        Get
            Return _sConn
        End Get
        Set(ByVal Value As String)
            _sConn = Value
        End Set
    End Property

    Public Property sDBdir() As String
        Get
            Return _DBdir
        End Get
        Set(ByVal Value As String)
            _DBdir = Value
        End Set
    End Property

    Public Property DebugMode() As Boolean
        Get
            Return _Debug
        End Get
        Set(ByVal Value As Boolean)
            _Debug = Value
        End Set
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
