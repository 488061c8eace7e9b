' The programs' forms and shared settings are not made for several tests at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the README's test command started for the tests: the folder of the run state and the
''' local SMTP server (aiosmtpd) with its mail folder.
''' </summary>
Public Module TestEnv
    Public ReadOnly Property RunDir As String
        Get
            Dim d = Environment.GetEnvironmentVariable("GM_RUN")
            Return If(String.IsNullOrEmpty(d), "/tmp/gm-run", d)
        End Get
    End Property

    Public ReadOnly Property SmtpPort As Integer
        Get
            Return CInt(File.ReadAllText(Path.Combine(RunDir, "smtp", "port")).Trim())
        End Get
    End Property

    Public ReadOnly Property MailDir As String
        Get
            Return Path.Combine(RunDir, "smtp", "mail")
        End Get
    End Property

    ''' <summary>Every mail the local SMTP server has stored, as text.</summary>
    Public Function ReceivedMail() As List(Of String)
        Dim found As New List(Of String)
        For Each sub_ In {"new", "cur"}
            Dim d = Path.Combine(MailDir, sub_)
            If Directory.Exists(d) Then
                For Each f In Directory.GetFiles(d)
                    found.Add(File.ReadAllText(f))
                Next
            End If
        Next
        Return found
    End Function

    ''' <summary>The control of that name anywhere on a form.</summary>
    Public Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>A TCP port on loopback that is free now.</summary>
    Public Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function
End Module
