' eRes channel stand-in: a stand-in for the eRes channel's web service (its OTA PMS servlet), for this
' project's tests and runs. It is not part of Guest Manager and nothing here is the channel's own code.
'
' It listens on 127.0.0.1 (port: first argument, else ERES_PORT, else 8081) for
'     POST /OTAPMSWebModule/otapmsservlet
' with the SOAP 1.2 envelope around OTA_HotelGetMsgRQ that SeltaRel's XMLhelper.CreateEnvelope builds, and works
' on three folders under ${GM_RUN:-/tmp/gm-run}/eres:
'     inbox   OTA messages waiting for the PMS, one per file. A poll (OTA_HotelGetMsgRQ without Messages) gets the
'             oldest one in OTA_HotelGetMsgRS/Messages/Message/MessageContent, and the file moves to done.
'     outbox  every message the PMS posts inside MessageContent (its replies, the OTA_HotelInvCountNotifRQ
'             availability uploads), one file each, named <time>-<count>-<root element>.xml.
'     done    the inbox files already handed out.
' When nothing is waiting, and after a posted message, the answer is OTA_HotelGetMsgRS with Success and no
' Messages: SeltaRel.eResComms reads that as a successful call with sequence number 0 (nothing to process).
' A body starting with "9" is the PMS's notice convention (posted without reading a reply): it is kept in outbox.

Module eResStub

    Private Const SoapNs As String = "http://www.w3.org/2003/05/soap-envelope"
    Private Const OtaNs As String = "http://www.opentravel.org/OTA/2003/05"
    Private Const ServletPath As String = "/OTAPMSWebModule/otapmsservlet"

    Private InboxDir As String
    Private OutboxDir As String
    Private DoneDir As String
    Private OutCount As Integer = 0

    Sub Main(ByVal args() As String)
        Dim port As Integer = 8081
        If args.Length > 0 Then
            port = CInt(args(0))
        ElseIf Environment.GetEnvironmentVariable("ERES_PORT") <> "" Then
            port = CInt(Environment.GetEnvironmentVariable("ERES_PORT"))
        End If
        Dim runDir As String = Environment.GetEnvironmentVariable("GM_RUN")
        If runDir = "" Then runDir = "/tmp/gm-run"
        runDir = Path.Combine(runDir, "eres")
        InboxDir = Path.Combine(runDir, "inbox")
        OutboxDir = Path.Combine(runDir, "outbox")
        DoneDir = Path.Combine(runDir, "done")
        Directory.CreateDirectory(InboxDir)
        Directory.CreateDirectory(OutboxDir)
        Directory.CreateDirectory(DoneDir)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Note("eRes stand-in listening on 127.0.0.1:" & port & ", folders under " & runDir)
        ' One connection at a time: polls, replies and uploads are taken in the order they arrive.
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Try
                client.ReceiveTimeout = 30000
                client.SendTimeout = 30000
                Serve(client.GetStream())
            Catch ex As Exception
                Note("connection failed: " & ex.Message)
            Finally
                client.Close()
            End Try
        Loop
    End Sub

    Private Sub Serve(ByVal stream As Stream)
        Dim method As String = String.Empty
        Dim target As String = String.Empty
        Dim body As String = String.Empty
        If Not ReadRequest(stream, method, target, body) Then Exit Sub
        If target.Split("?"c)(0) <> ServletPath Then
            WriteResponse(stream, "404 Not Found", "text/plain", "No such service: " & target)
        ElseIf method <> "POST" Then
            WriteResponse(stream, "405 Method Not Allowed", "text/plain", "POST only")
        Else
            Dim status As String = "200 OK"
            Dim reply As String = Answer(body, status)
            WriteResponse(stream, status, "application/soap+xml; charset=utf-8", reply)
        End If
    End Sub

    ''' <summary>
    ''' Routes one posted body: a poll gets the oldest inbox message (or nothing waiting), anything posted
    ''' inside it is written to outbox and acknowledged.
    ''' </summary>
    Private Function Answer(ByVal body As String, ByRef status As String) As String
        If body.StartsWith("9") Then
            SaveOutbox(body, "Notice", ".txt")
            Return String.Empty
        End If
        Dim doc As New XmlDocument
        Try
            doc.LoadXml(body)
        Catch ex As XmlException
            SaveOutbox(body, "Unreadable", ".txt")
            status = "400 Bad Request"
            Return "Not XML: " & ex.Message
        End Try
        Dim nsm As New XmlNamespaceManager(doc.NameTable)
        nsm.AddNamespace("soap", SoapNs)
        Dim request As XmlElement = TryCast(doc.SelectSingleNode("/soap:Envelope/soap:Body/*", nsm), XmlElement)
        If request Is Nothing Then
            SaveOutbox(body, "Unreadable", ".txt")
            status = "400 Bad Request"
            Return "No SOAP 1.2 Body in the request"
        End If
        Dim user As XmlNode = doc.SelectSingleNode("/soap:Envelope/soap:Header/*[local-name()='UserID']", nsm)

        If request.LocalName <> "OTA_HotelGetMsgRQ" Then
            ' An OTA message posted straight in the body, not wrapped in OTA_HotelGetMsgRQ.
            Note("message " & request.LocalName & " received")
            SaveOutbox(request.OuterXml, request.LocalName, ".xml")
            Return Envelope(String.Empty)
        End If
        Dim contents As XmlNodeList = request.SelectNodes(".//*[local-name()='MessageContent']")
        If contents.Count = 0 Then
            Return HandOut(If(user Is Nothing, "", user.InnerText))
        End If
        For Each content As XmlNode In contents
            ' InnerText undoes the one level of escaping CreateEnvelope applies: this is the message as built.
            Dim message As String = content.InnerText
            Dim name As String = RootName(message)
            Note("message " & name & " received")
            SaveOutbox(message, name, ".xml")
        Next
        Return Envelope(String.Empty)
    End Function

    ''' <summary>
    ''' Answers a poll with the oldest waiting inbox file, moved to done, or with nothing waiting.
    ''' </summary>
    Private Function HandOut(ByVal user As String) As String
        Dim waiting = From f In New DirectoryInfo(InboxDir).GetFiles()
                      Where Not f.Name.StartsWith(".")
                      Order By f.LastWriteTimeUtc, f.Name
        Dim oldest As FileInfo = waiting.FirstOrDefault()
        If oldest Is Nothing Then
            Note("poll from " & user & ": nothing waiting")
            Return Envelope(String.Empty)
        End If
        ' The message goes into MessageContent as it is, less any XML declaration of its own.
        Dim message As String = File.ReadAllText(oldest.FullName).Trim()
        If message.StartsWith("<?xml") Then message = message.Substring(message.IndexOf("?>") + 2).TrimStart()
        Dim doneName As String = Path.Combine(DoneDir, oldest.Name)
        If File.Exists(doneName) Then doneName = Path.Combine(DoneDir, Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & oldest.Name)
        File.Move(oldest.FullName, doneName)
        Note("poll from " & user & ": handed out " & oldest.Name & " (" & RootName(message) & ")")
        Return Envelope(message)
    End Function

    ''' <summary>
    ''' The channel's reply envelope: OTA_HotelGetMsgRS with Success, and the message (if any) as CDATA in
    ''' Messages/Message/MessageContent. The OTA elements carry the "ns" prefix, the form eResComms.ProcessSoapBody
    ''' looks for when the body declares xmlns:ns.
    ''' </summary>
    Private Function Envelope(ByVal message As String) As String
        Dim sb As New StringBuilder
        sb.Append("<?xml version=""1.0"" encoding=""utf-8""?>")
        sb.Append("<soap:Envelope xmlns:soap=""" & SoapNs & """ xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">")
        sb.Append("<soap:Body>")
        sb.Append("<ns:OTA_HotelGetMsgRS xmlns:ns=""" & OtaNs & """ Target=""Production"" Version=""1.2"">")
        sb.Append("<ns:Success/>")
        If message <> "" Then
            sb.Append("<ns:Messages><ns:Message><ns:MessageContent><![CDATA[")
            sb.Append(message)
            sb.Append("]]></ns:MessageContent></ns:Message></ns:Messages>")
        End If
        sb.Append("</ns:OTA_HotelGetMsgRS>")
        sb.Append("</soap:Body>")
        sb.Append("</soap:Envelope>")
        Return sb.ToString()
    End Function

    Private Function RootName(ByVal message As String) As String
        Try
            Using reader As XmlReader = XmlReader.Create(New StringReader(message))
                reader.MoveToContent()
                Return reader.LocalName
            End Using
        Catch ex As XmlException
            Return "Message"
        End Try
    End Function

    ''' <summary>
    ''' Writes one outbox file under a temporary name first, so a reader never sees half a file.
    ''' </summary>
    Private Sub SaveOutbox(ByVal text As String, ByVal kind As String, ByVal extension As String)
        OutCount = OutCount + 1
        Dim name As String = Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & OutCount.ToString("0000") & "-" & kind & extension
        Dim temp As String = Path.Combine(OutboxDir, "." & name)
        File.WriteAllText(temp, text, New UTF8Encoding(False))
        File.Move(temp, Path.Combine(OutboxDir, name))
    End Sub

    Private Sub Note(ByVal text As String)
        Console.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & text)
    End Sub

End Module
