' Holds process-wide settings in one shared instance: a connection string kept in the VB settings
' store, plus a database directory and debug flag held only in memory.
Option Strict On
Option Explicit On

Public Class Sing

    ''' <summary>
    ''' Built once when the class initializes; the private constructor stops other code creating
    ''' more instances.
    ''' </summary>
    Private Shared m_Instance As New Sing
    Private _DBdir As String
    Private _sConn As String = String.Empty
    Private _Debug As Boolean = False

    Private Sub New()

    End Sub

    Shared Sub New()

    End Sub

    Public Shared ReadOnly Property Instance() As Sing
        Get
            Return m_Instance
        End Get
    End Property

    Public Property sConn() As String
        Get
            ' Reread on every get, so the stored value replaces the field; returns empty when
            ' nothing has been saved.
            _sConn = GetSetting("eResWatch", "DB", "Connection", "")
            Return _sConn
        End Get
        Set(ByVal value As String)
            _sConn = value
            SaveSetting("eResWatch", "DB", "Connection", _sConn.ToString)
        End Set
    End Property
    Public Property sDBdir() As String
        Get
            Return _DBdir
        End Get
        Set(ByVal value As String)
            _DBdir = value
        End Set
    End Property
    Public Property DebugMode() As Boolean
        Get
            Return _Debug
        End Get
        Set(ByVal value As Boolean)
            _Debug = value
        End Set
    End Property
    
End Class
