' A stand-in for SQL Server, for this project's tests and runs: one client connection. It answers
' PRELOGIN and LOGIN7, then runs each SQL batch and RPC request through the Engine, sending the
' reply token stream back.
Imports System.Net.Sockets
Imports MySqlConnector

Public Class Session
    Private ReadOnly _client As TcpClient
    Private ReadOnly _tds As TdsStream
    Public Engine As Engine
    Public UserName As String = ""
    Public HostName As String = ""
    Public AppName As String = ""
    Public LoginDb As String = "master"
    Public Spid As Integer

    Private Shared _nextSpid As Integer = 50

    Public Sub New(c As TcpClient)
        _client = c
        _client.NoDelay = True
        _tds = New TdsStream(c.GetStream())
        Spid = Threading.Interlocked.Increment(_nextSpid)
    End Sub

    Public Sub Run()
        Try
            Dim type As Byte
            Dim msg = _tds.ReadMessage(type)
            If msg Is Nothing Then Return
            If type = PktPrelogin Then
                _tds.WriteMessage(PktReply, PreloginReply())
                msg = _tds.ReadMessage(type)
                If msg Is Nothing Then Return
            End If
            If type <> PktLogin7 Then Return
            If Not Login(msg) Then Return
            Do
                msg = _tds.ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Dim reset = (_tds.LastStatus And &H18) <> 0
                Dim w As New TdsWriter
                Engine.Out = w
                If reset Then
                    Engine.ResetSession()
                    w.U8(&HE3) : w.U16(3) : w.U8(18) : w.U8(0) : w.U8(0)
                End If
                Select Case type
                    Case PktSqlBatch
                        Dim r As New TdsReader(msg)
                        SkipAllHeaders(r)
                        Dim text = Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos)
                        Program.Log(Spid, "batch: " & text)
                        Engine.RunClientBatch(text)
                    Case PktRpc
                        Dim calls As List(Of RpcCall)
                        Try
                            calls = ParseRpc(New TdsReader(msg))
                        Catch ex As Exception
                            Dim se = TryCast(ex, SqlError)
                            If se Is Nothing Then se = New SqlError(8009, 16, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect: " & ex.Message)
                            Engine.WriteError(se)
                            w.Done(&HFD, DoneError, 0, 0)
                            calls = Nothing
                        End Try
                        If calls IsNot Nothing Then
                            For i = 0 To calls.Count - 1
                                Program.Log(Spid, "rpc: " & calls(i).Name & "(" & String.Join(", ", calls(i).Params.Select(Function(p) p.Name & "=" & If(Values.IsNull(p.Value), "NULL", Values.ToStr(p.Value)))) & ")")
                                Engine.RunRpc(calls(i), i = calls.Count - 1)
                            Next
                        End If
                    Case PktAttention
                        w.Done(&HFD, DoneAttn, 0, 0)
                    Case PktTransMgr
                        Engine.TransactionManager(msg)
                    Case Else
                        Engine.WriteError(New SqlError(4002, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect. The stream ended unexpectedly."))
                        w.Done(&HFD, DoneError, 0, 0)
                End Select
                _tds.WriteMessage(PktReply, w.ToArray())
            Loop
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Program.Log(Spid, "session ended by error: " & ex.ToString())
        Finally
            Try
                If Engine IsNot Nothing Then Engine.Close()
            Catch
            End Try
            _client.Close()
        End Try
    End Sub

    Private Function PreloginReply() As Byte()
        ' VERSION, ENCRYPTION (not supported: no TLS at all), INSTOPT, THREADID, MARS
        Dim opts As New List(Of Tuple(Of Byte, Byte()))
        opts.Add(Tuple.Create(CByte(0), New Byte() {10, 50, &H6, &H40, 0, 0}))
        opts.Add(Tuple.Create(CByte(1), New Byte() {2}))
        opts.Add(Tuple.Create(CByte(2), New Byte() {0}))
        opts.Add(Tuple.Create(CByte(3), New Byte() {}))
        opts.Add(Tuple.Create(CByte(4), New Byte() {0}))
        Dim w As New TdsWriter
        Dim off = opts.Count * 5 + 1
        For Each o In opts
            w.U8(o.Item1)
            w.U8(off >> 8) : w.U8(off And &HFF)
            w.U8(o.Item2.Length >> 8) : w.U8(o.Item2.Length And &HFF)
            off += o.Item2.Length
        Next
        w.U8(&HFF)
        For Each o In opts
            w.Raw(o.Item2)
        Next
        Return w.ToArray()
    End Function

    Private Function Login(msg As Byte()) As Boolean
        Dim r As New TdsReader(msg)
        Dim tdsVersion = BitConverter.ToUInt32(msg, 4)
        Dim packetSize = BitConverter.ToInt32(msg, 8)
        Dim optFlags3 = msg(27)
        Dim fld = Function(pos As Integer) As String
                      Dim o = BitConverter.ToUInt16(msg, pos)
                      Dim l = BitConverter.ToUInt16(msg, pos + 2)
                      If l = 0 Then Return ""
                      Return Encoding.Unicode.GetString(msg, o, l * 2)
                  End Function
        HostName = fld(36)
        UserName = fld(40)
        Dim pwOff = BitConverter.ToUInt16(msg, 44)
        Dim pwLen = BitConverter.ToUInt16(msg, 46)
        Dim pw(pwLen * 2 - 1) As Byte
        For i = 0 To pwLen * 2 - 1
            Dim b = msg(pwOff + i) Xor &HA5
            pw(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim password = Encoding.Unicode.GetString(pw)
        AppName = fld(48)
        Dim database = fld(68)
        Dim wantsFeatureExt = (optFlags3 And &H10) <> 0

        Dim w As New TdsWriter
        If Not String.Equals(UserName, Program.SaUser, StringComparison.OrdinalIgnoreCase) OrElse password <> Program.SaPassword Then
            Program.Log(Spid, "login failed for " & UserName)
            w.Message(True, 18456, 1, 14, "Login failed for user '" & UserName & "'.", Program.ServerName, "", 1)
            w.Done(&HFD, DoneError, 0, 0)
            _tds.WriteMessage(PktReply, w.ToArray())
            Return False
        End If
        Engine = New Engine(Me)
        Engine.Out = w
        If database = "" Then database = "master"
        Dim dbName As String
        Try
            Engine.OpenConnection()
            dbName = Engine.UseDatabase(database, True)
        Catch ex As SqlError
            Program.Log(Spid, "login to " & database & " failed: " & ex.Message)
            w.Message(True, 4060, 1, 11, "Cannot open database """ & database & """ requested by the login. The login failed.", Program.ServerName, "", 1)
            w.Message(True, 18456, 1, 14, "Login failed for user '" & UserName & "'.", Program.ServerName, "", 1)
            w.Done(&HFD, DoneError, 0, 0)
            _tds.WriteMessage(PktReply, w.ToArray())
            Return False
        End Try
        LoginDb = dbName
        Program.Log(Spid, "login " & UserName & " from " & HostName & " (" & AppName & ") to " & dbName)
        w.EnvChange(1, dbName, "master")
        w.Message(False, 5701, 2, 0, "Changed database context to '" & dbName & "'.", Program.ServerName, "", 1)
        w.EnvCollation()
        w.EnvChange(2, "us_english", "")
        w.Message(False, 5703, 1, 0, "Changed language setting to us_english.", Program.ServerName, "", 1)
        w.LoginAck(If(tdsVersion >= &H74000000UI, &H74000004UI, tdsVersion))
        If packetSize < 512 OrElse packetSize > 32767 Then packetSize = 4096
        w.EnvChange(4, CStr(packetSize), "4096")
        If wantsFeatureExt Then w.FeatureExtAckEmpty()
        w.Done(&HFD, DoneFinal, 0, 0)
        _tds.WriteMessage(PktReply, w.ToArray())
        _tds.PacketSize = packetSize
        Return True
    End Function
End Class
