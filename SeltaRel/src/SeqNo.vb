''' <summary>
''' Keeps the local and remote message sequence numbers for one DBid at a time, in a single shared
''' instance made by the shared constructor. Each number lives in a Control record, loaded through
''' Control.Create with "L" or "R" and saved at once the first time it is needed. Asking for a
''' different DBid reloads the requested control and discards the other one. The Get functions only
''' read, the SetNext functions add one and save, and the Set functions overwrite and save.
''' GetNewEcho hands out a fresh GUID string as the echo token.
''' </summary>
Public Class SeqNo
    Private Shared m_Instance As SeqNo
    Private _Echo As String
    Private _DBid As Integer = 0

    Private _LocalControl As Control = Nothing
    Private _RemoteControl As Control = Nothing


    Shared Sub New()
        m_Instance = New SeqNo
    End Sub

    Private Sub New()

    End Sub

    Public Shared ReadOnly Property Instance() As SeqNo
        Get
            Return m_Instance
        End Get

    End Property

    Property Echo() As String
        Get
            Return _Echo
        End Get
        Private Set(ByVal value As String)
            _Echo = value
        End Set
    End Property

    Private Property LocalControl() As Control
        Get
            Return _LocalControl
        End Get
        Set(ByVal value As Control)
            _LocalControl = value
        End Set
    End Property

    Private Property RemoteControl() As Control
        Get
            Return _RemoteControl
        End Get
        Set(ByVal value As Control)
            _RemoteControl = value
        End Set
    End Property

    Public Shared Function GetCurrentLocalSeqNo(ByVal DBid As Integer) As Integer
        ' The control is reloaded when nothing is cached yet or the cached control belongs to
        ' another DBid. Save is called right after Create, before the number is read.
        If m_Instance.LocalControl Is Nothing OrElse m_Instance._DBid <> DBid Then
            ' it is the 1st time is called
            ' Both controls belong to the DBid in _DBid, so a new DBid drops the other one too.
            If m_Instance._DBid <> DBid Then m_Instance.RemoteControl = Nothing
            m_Instance._DBid = DBid
            m_Instance.LocalControl = Control.Create(DBid, "L")
            m_Instance.LocalControl.Save()
        End If

        Return m_Instance.LocalControl.SequenceNumber
    End Function

    Public Shared Function GetCurrentRemoteSeqNo(ByVal DBid As Integer) As Integer
        If m_Instance.RemoteControl Is Nothing OrElse m_Instance._DBid <> DBid Then
            ' it is the 1st time is called
            ' Both controls belong to the DBid in _DBid, so a new DBid drops the other one too.
            If m_Instance._DBid <> DBid Then m_Instance.LocalControl = Nothing
            m_Instance._DBid = DBid
            m_Instance.RemoteControl = Control.Create(DBid, "R")
            m_Instance.RemoteControl.Save()
        End If

        Return m_Instance.RemoteControl.SequenceNumber
    End Function

    ''' <summary>
    ''' Preview only: with 41 stored this returns 42 but the stored value stays 41, so repeated
    ''' calls return the same number.
    ''' </summary>
    Public Shared Function GetNextLocalSeqNo(ByVal DBid As Integer) As Integer

        Dim Seq As Integer = GetCurrentLocalSeqNo(DBid)
        Return Seq + 1
    End Function

    Public Shared Function GetNextRemoteSeqNo(ByVal DBid As Integer) As Integer

        Dim Seq As Integer = GetCurrentRemoteSeqNo(DBid)
        Return Seq + 1
    End Function

    ''' <summary>
    ''' The first call matters only for its side effect of loading the control for this DBid. With
    ''' 41 stored, this function saves and returns 42.
    ''' </summary>
    Public Shared Function SetNextLocalSeqNo(ByVal DBid As Integer) As Integer

        Dim Seq As Integer = GetCurrentLocalSeqNo(DBid)
        m_Instance.LocalControl.SequenceNumber += 1
        m_Instance.LocalControl.Save()

        Return m_Instance.LocalControl.SequenceNumber
    End Function

    ''' <summary>
    ''' Same as the local version but on the "R" control. Moving to another DBid here discards the
    ''' cached local control.
    ''' </summary>
    Public Shared Function SetNextRemoteSeqNo(ByVal DBid As Integer) As Integer

        Dim Seq As Integer = GetCurrentRemoteSeqNo(DBid)
        m_Instance.RemoteControl.SequenceNumber += 1
        m_Instance.RemoteControl.Save()

        Return m_Instance.RemoteControl.SequenceNumber
    End Function

    ''' <summary>
    ''' Overwrites the remote number with RseqNo and saves it. The preceding lookup only makes sure
    ''' RemoteControl is loaded for this DBid.
    ''' </summary>
    Public Shared Sub SetRemoteSeqNo(ByVal DBid As Integer, ByVal RseqNo As Integer)

        Dim Seq As Integer = GetCurrentRemoteSeqNo(DBid)
        m_Instance.RemoteControl.SequenceNumber = RseqNo
        m_Instance.RemoteControl.Save()
    End Sub

    Public Shared Sub SetLocalSeqNo(ByVal DBid As Integer, ByVal RseqNo As Integer)

        Dim Seq As Integer = GetCurrentLocalSeqNo(DBid)
        m_Instance.LocalControl.SequenceNumber = RseqNo
        m_Instance.LocalControl.Save()
    End Sub

    ''' <summary>
    ''' Each call stores a new GUID in Echo and returns it, replacing the previous token.
    ''' </summary>
    Public Shared Function GetNewEcho() As String

        m_Instance.Echo = System.Guid.NewGuid.ToString

        Return m_Instance.Echo
    End Function




End Class
