''' <summary>
''' Returns whatever QuateTec.SchemaCheckeRes.CheckSchemaVersion reports. The False default is always
''' replaced by that result.
''' </summary>
Public Class _SchemaCheckeRes
    Function CheckSchema() As Boolean
        Dim bRes As Boolean = False
        Dim SCRes As New QuateTec.SchemaCheckeRes
        bRes = SCRes.CheckSchemaVersion()
        Return bRes
    End Function

End Class

''' <summary>
''' Every setter here writes to the shared SelbeDex.Sing.Instance, so each value applies to all
''' callers in the process until it is set again.
''' </summary>
Public Class _Settings
    Public Shared Sub DBconn(ByVal sConn As String)
        ' Passing Nothing throws on ToString before anything is stored.
        SelbeDex.Sing.Instance.sConn = sConn.ToString
    End Sub
    Public Shared Sub debugMode(ByVal bDebug As Boolean)
        SelbeDex.Sing.Instance.DebugMode = bDebug
    End Sub
    Public Shared Sub ThisHotel(ByVal sThisHotel As String)
        ' Only a call that finds the stored hotel empty takes effect, and later calls are ignored.
        ' Passing an empty string leaves it open for a later call to set.
        If SelbeDex.Sing.Instance.ThisHotel = "" Then
            SelbeDex.Sing.Instance.ThisHotel = sThisHotel
        End If
    End Sub
    Public Shared Sub SetSendErrEmail(ByVal inBol As Boolean)
        SelbeDex.Sing.Instance.sendErrEmail = inBol
    End Sub
    Public Shared Function GetThisHotel() As String
        Return SelbeDex.Sing.Instance.ThisHotel
    End Function
    Public Shared Sub setErrEmail(ByVal inFrom As String, ByVal inTO As String, ByVal inSMTP As String, ByVal inSMTPuser As String, ByVal inSMTPpass As String, ByVal inSMTPport As Integer)
        SelbeDex.Sing.Instance.FromEmailAddress = inFrom
        SelbeDex.Sing.Instance.ToEmailAddress = inTO
        SelbeDex.Sing.Instance.SMTPserverName = inSMTP
        SelbeDex.Sing.Instance.SMTPuserName = inSMTPuser
        SelbeDex.Sing.Instance.SMTPpassword = inSMTPpass
        SelbeDex.Sing.Instance.SMTPport = inSMTPport
    End Sub
End Class
Public Class _VerCheck
    '========================================
    '    Name:     SPErrors
    ' Returns:     System.String
    '    Type:     Read-Only
    ' Uses Var:    _SPerrors
    '========================================
    Public Property SPErrors As String
        Get
            Return _SPerrors
        End Get
        Private Set(ByVal value As String)
            _SPerrors = value
        End Set
    End Property
    Private _SPerrors As String = String.Empty
    '========================================
    '    Name:     SPdone
    ' Returns:     System.String
    '    Type:     Read/Write
    ' Uses Var:    _SPdone
    '========================================
    Public Property SPdone As String
        Get
            Return _SPdone
        End Get
        Set(ByVal value As String)
            _SPdone = value
        End Set
    End Property
    Private _SPdone As String = String.Empty


    ''' <summary>
    ''' The stored-procedure check runs inside the constructor, so SPErrors and SPdone already hold
    ''' the results when New returns.
    ''' </summary>
    Public Sub New()
        'do check
        Dim SPvercheck As New QuateTec.SPverCheck
        SPvercheck.CheckStoredProcs()
        SPErrors = SPvercheck.Errors.ToString
        SPdone = SPvercheck.ProcsDone.ToString
    End Sub

End Class
