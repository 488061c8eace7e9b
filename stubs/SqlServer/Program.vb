' A stand-in for SQL Server, for this project's tests and runs: listens on 127.0.0.1:1433 (TDS 7.4,
' no encryption), takes the one SQL login it was started with, and runs the project's T-SQL on a
' private MariaDB server (see the start script beside this file).
'   dotnet SqlServer.dll           run the listener
'   dotnet SqlServer.dll --check   exit 0 when a login to the running listener works
' Settings (environment): GM_SA_USER, GM_SA_PASSWORD, GM_SQL_PORT, GM_MARIADB_SOCKET, GM_DB_SCRIPTS.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public SaUser As String = Env("GM_SA_USER", "sa")
    Public SaPassword As String = Env("GM_SA_PASSWORD", "SaPass123")
    Public Port As Integer = CInt(Env("GM_SQL_PORT", "1433"))
    Public MariaSocket As String = Env("GM_MARIADB_SOCKET", "/tmp/gm-run/sqlserver/mariadb.sock")
    Public DbScripts As String = Env("GM_DB_SCRIPTS", "")
    Public ServerName As String = Environment.MachineName.ToUpperInvariant()
    Private ReadOnly LogLock As New Object
    Private ReadOnly LogLimit As Integer = CInt(Env("GM_SQL_LOG_CHARS", "400"))

    Function Env(name As String, def As String) As String
        Dim v = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(v), def, v)
    End Function

    Sub Log(spid As Integer, text As String)
        If LogLimit <= 0 Then Return
        If text.Length > LogLimit Then text = text.Substring(0, LogLimit) & "..."
        SyncLock LogLock
            Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " [" & spid & "] " & text.Replace(vbCr, "").Replace(vbLf, " "))
        End SyncLock
    End Sub

    Function Main(args As String()) As Integer
        If args.Length > 0 AndAlso args(0) = "--check" Then Return CheckLogin()
        Catalog.Init()
        Dim addrs As New List(Of IPAddress) From {IPAddress.Loopback}
        Dim threads As New List(Of Thread)
        For Each a In addrs
            Dim listener As New TcpListener(a, Port)
            listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            listener.Start()
            Log(0, "SQL Server stand-in listening on " & a.ToString() & ":" & Port & " (MariaDB at " & MariaSocket & ")")
            Dim t As New Thread(Sub() AcceptLoop(listener))
            t.Start()
            threads.Add(t)
        Next
        For Each t In threads
            t.Join()
        Next
        Return 0
    End Function

    Private Sub AcceptLoop(listener As TcpListener)
        Do
            Dim c = listener.AcceptTcpClient()
            Dim s As New Session(c)
            Dim t As New Thread(AddressOf s.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ''' <summary>A minimal TDS client: PRELOGIN, LOGIN7 as the configured login, look for LOGINACK.</summary>
    Function CheckLogin() As Integer
        Try
            Using c As New TcpClient()
                c.Connect(IPAddress.Loopback, Port)
                c.ReceiveTimeout = 10000
                Dim t As New TdsStream(c.GetStream())
                Dim pre As New TdsWriter
                pre.U8(0) : pre.U8(0) : pre.U8(11) : pre.U8(0) : pre.U8(6)
                pre.U8(1) : pre.U8(0) : pre.U8(17) : pre.U8(0) : pre.U8(1)
                pre.U8(&HFF)
                pre.Raw(New Byte() {10, 0, 0, 0, 0, 0}) : pre.U8(2)
                t.WriteMessage(PktPrelogin, pre.ToArray())
                Dim type As Byte
                If t.ReadMessage(type) Is Nothing Then Return 1
                Dim strs = {"check", SaUser, SaPassword, "check", "127.0.0.1", "", "check", "", "master"}
                Dim fixedLen = 94
                Dim data As New TdsWriter
                Dim offs As New List(Of Integer)
                For i = 0 To strs.Length - 1
                    offs.Add(fixedLen + CInt(data.Ms.Length))
                    Dim b = Encoding.Unicode.GetBytes(strs(i))
                    If i = 2 Then
                        For j = 0 To b.Length - 1
                            Dim x = CInt(b(j))
                            b(j) = CByte((((x << 4) Or (x >> 4)) And &HFF) Xor &HA5)
                        Next
                    End If
                    data.Raw(b)
                Next
                Dim body = data.ToArray()
                Dim w As New TdsWriter
                w.I32(fixedLen + body.Length) : w.U32(&H74000004UI) : w.I32(4096) : w.I32(0) : w.I32(0) : w.I32(0)
                w.U8(&HE0) : w.U8(3) : w.U8(0) : w.U8(0) : w.I32(0) : w.I32(&H409)
                For i = 0 To strs.Length - 1
                    w.U16(offs(i)) : w.U16(strs(i).Length)
                Next
                w.Raw(New Byte(5) {})
                w.U16(0) : w.U16(0) : w.U16(0) : w.U16(0) : w.U16(0) : w.U16(0) : w.I32(0)
                w.Raw(body)
                t.WriteMessage(PktLogin7, w.ToArray())
                Dim reply = t.ReadMessage(type)
                If reply Is Nothing Then Return 1
                Return If(reply.Contains(CByte(&HAD)) AndAlso Not reply.Contains(CByte(&HAA)), 0, 1)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module
