' In1 channel stand-in: a stand-in for the In1 web service's XML feed, for this project's tests and runs. It is
' not part of Guest Manager and nothing here is the channel's own code.
'
' It listens with HTTPS on 127.0.0.1 (port: first argument, else IN1_PORT, else 8443; certificate: the .pfx in
' IN1_PFX with password IN1_PFX_PASSWORD, made by ./start) for
'     POST /in1api-interface/XMLFeedServlet
' with the form fields apiusername, apipassword and data, URL-encoded as SeltaRel.eResComms.SendPostIn1 posts
' them (a raw form with data last, holding the XML as it is, is read too). The credentials must be IN1_USER / IN1_PASSWORD.
' Folders under ${GM_RUN:-/tmp/gm-run}/in1:
'     inbox   bookings waiting to be fetched, one OTA_HotelResNotifRQ per file (a file holding a whole
'             In1_FetchBookingsRS gives its bookings). A bookings request gets every waiting file for its
'             HotelCode in one In1_FetchBookingsRS, and those files move to done; with none it gets
'             <In1_FetchBookingsRS/>.
'     outbox  every other request (availability uploads and the rest), one file each: <time>-<count>-<CallType>.xml.
'     done    the inbox files already fetched.
' Replies are the bare XML the code reads (no envelope, no XML declaration). Wrong credentials, a missing data
' field and unreadable XML get an In1_XMLAPI reply with an Error element (Message, and LocationOfInvalidXML for
' unreadable XML), which eResComms reports as ErrorType "In1".

Module In1Stub

    Private Const FeedPath As String = "/in1api-interface/XMLFeedServlet"

    ' CallType values (SeltaRel.eResComms.CallType names, as GMin1BO.XMLhelper writes them) grouped by what the
    ' feed does with them. GMin1sol's booking poll goes out as Summary unless its CallType maps to Bookings.
    Private ReadOnly BookingCalls() As String = {"Bookings", "Summary", "NotifyReportRQ", "VIEW_FETCHBOOKINGS"}
    Private ReadOnly AvailabilityCalls() As String = {"Availability", "UPDATE_AVAIL"}

    Private ApiUser As String
    Private ApiPassword As String
    Private InboxDir As String
    Private OutboxDir As String
    Private DoneDir As String
    Private OutCount As Integer = 0

    Sub Main(ByVal args() As String)
        Dim port As Integer = 8443
        If args.Length > 0 Then
            port = CInt(args(0))
        ElseIf Environment.GetEnvironmentVariable("IN1_PORT") <> "" Then
            port = CInt(Environment.GetEnvironmentVariable("IN1_PORT"))
        End If
        ApiUser = Environment.GetEnvironmentVariable("IN1_USER")
        ApiPassword = Environment.GetEnvironmentVariable("IN1_PASSWORD")
        If ApiUser = "" OrElse ApiPassword = "" Then
            Console.Error.WriteLine("IN1_USER and IN1_PASSWORD must give the API credentials the feed accepts.")
            Environment.Exit(2)
        End If
        Dim runDir As String = Environment.GetEnvironmentVariable("GM_RUN")
        If runDir = "" Then runDir = "/tmp/gm-run"
        runDir = Path.Combine(runDir, "in1")
        InboxDir = Path.Combine(runDir, "inbox")
        OutboxDir = Path.Combine(runDir, "outbox")
        DoneDir = Path.Combine(runDir, "done")
        Directory.CreateDirectory(InboxDir)
        Directory.CreateDirectory(OutboxDir)
        Directory.CreateDirectory(DoneDir)
        Dim pfx As String = Environment.GetEnvironmentVariable("IN1_PFX")
        If pfx = "" Then pfx = Path.Combine(runDir, "cert", "server.pfx")
        Dim cert As New X509Certificate2(pfx, Environment.GetEnvironmentVariable("IN1_PFX_PASSWORD"))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Note("In1 stand-in listening on 127.0.0.1:" & port & " (" & cert.Subject & "), folders under " & runDir)
        ' One connection at a time: requests are taken in the order they arrive.
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Try
                client.ReceiveTimeout = 30000
                client.SendTimeout = 30000
                Using tls As New SslStream(client.GetStream(), False)
                    tls.AuthenticateAsServer(cert, False, System.Security.Authentication.SslProtocols.Tls12, False)
                    Serve(tls)
                End Using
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
        If target.Split("?"c)(0) <> FeedPath Then
            WriteResponse(stream, "404 Not Found", "text/plain", "No such service: " & target)
        ElseIf method <> "POST" Then
            WriteResponse(stream, "405 Method Not Allowed", "text/plain", "POST only")
        Else
            WriteResponse(stream, "200 OK", "text/xml; charset=utf-8", Answer(body))
        End If
    End Sub

    ''' <summary>
    ''' Checks the credentials, reads the XML in data and routes it by its CallType: bookings come from the
    ''' inbox, everything else goes to the outbox.
    ''' </summary>
    Private Function Answer(ByVal body As String) As String
        Dim user As String = Nothing
        Dim password As String = Nothing
        Dim data As String = Nothing
        ReadForm(body, user, password, data)
        If user <> ApiUser OrElse password <> ApiPassword Then
            Note("refused: wrong credentials for user '" & user & "'")
            Return In1Error("Invalid API username or password", Nothing)
        End If
        If String.IsNullOrEmpty(data) Then
            Note("refused: no data")
            Return In1Error("No XML data in the request", Nothing)
        End If
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        Try
            doc.LoadXml(data)
        Catch ex As XmlException
            Note("refused: unreadable XML")
            SaveOutbox(data, "Unreadable", ".txt")
            Return In1Error("Invalid XML: " & ex.Message, "Line " & ex.LineNumber & ", position " & ex.LinePosition)
        End Try
        Dim callNode As XmlNode = doc.DocumentElement.SelectSingleNode("*[local-name()='CallType']")
        Dim callType As String = If(callNode Is Nothing, doc.DocumentElement.LocalName, callNode.InnerText.Trim())
        Dim hotelNode As XmlNode = doc.SelectSingleNode("//@HotelCode")
        Dim hotelCode As String = If(hotelNode Is Nothing, String.Empty, hotelNode.Value)

        If IsIn(callType, BookingCalls) Then
            Return FetchBookings(hotelCode, callType)
        End If
        Note(callType & " request (" & doc.DocumentElement.LocalName & ") for hotel " & hotelCode & " received")
        SaveOutbox(data, callType, ".xml")
        If IsIn(callType, AvailabilityCalls) Then
            Return "<In1_InvCountNotifRS><Success/></In1_InvCountNotifRS>"
        End If
        Return "<In1_XMLAPI><Success/></In1_XMLAPI>"
    End Function

    ''' <summary>
    ''' Every waiting booking for the hotel (a file naming no HotelCode is for any hotel), oldest first, in one
    ''' In1_FetchBookingsRS; the files move to done.
    ''' </summary>
    Private Function FetchBookings(ByVal hotelCode As String, ByVal callType As String) As String
        Dim waiting = From f In New DirectoryInfo(InboxDir).GetFiles()
                      Where Not f.Name.StartsWith(".")
                      Order By f.LastWriteTimeUtc, f.Name
        Dim sb As New StringBuilder
        Dim count As Integer = 0
        For Each f As FileInfo In waiting
            Dim booking As String = File.ReadAllText(f.FullName).Trim()
            If booking.StartsWith("<?xml") Then booking = booking.Substring(booking.IndexOf("?>") + 2).TrimStart()
            Dim codes As MatchCollection = Regex.Matches(booking, "HotelCode\s*=\s*[""']([^""']*)[""']")
            If hotelCode <> "" AndAlso codes.Count > 0 AndAlso Not codes.Cast(Of Match).Any(Function(m) m.Groups(1).Value = hotelCode) Then
                Continue For
            End If
            If booking.StartsWith("<In1_FetchBookingsRS") Then
                Dim whole As New XmlDocument
                whole.LoadXml(booking)
                booking = whole.DocumentElement.InnerXml
            End If
            sb.Append(booking)
            Dim doneName As String = Path.Combine(DoneDir, f.Name)
            If File.Exists(doneName) Then doneName = Path.Combine(DoneDir, Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & f.Name)
            File.Move(f.FullName, doneName)
            count = count + 1
        Next
        Note(callType & " request for hotel " & hotelCode & ": " & count & " booking file(s) handed out")
        If count = 0 Then Return "<In1_FetchBookingsRS/>"
        Return "<In1_FetchBookingsRS>" & sb.ToString() & "</In1_FetchBookingsRS>"
    End Function

    Private Function In1Error(ByVal message As String, ByVal location As String) As String
        Dim sb As New StringBuilder
        Using w As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            w.WriteStartElement("In1_XMLAPI")
            w.WriteStartElement("Error")
            w.WriteAttributeString("Message", message)
            If location IsNot Nothing Then w.WriteAttributeString("LocationOfInvalidXML", location)
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A body without any "&lt;" is a URL-encoded form, as SendPostIn1 posts it. In a raw form
    ''' "apiusername=..&amp;apipassword=..&amp;data=&lt;xml&gt;" data runs to the end of the body whatever it holds.
    ''' </summary>
    Private Sub ReadForm(ByVal body As String, ByRef user As String, ByRef password As String, ByRef data As String)
        Dim raw As Boolean = body.Contains("<")
        Dim fields As String = body
        If raw Then
            If body.StartsWith("data=") Then
                data = body.Substring(5)
                fields = String.Empty
            ElseIf body.IndexOf("&data=") >= 0 Then
                data = body.Substring(body.IndexOf("&data=") + 6)
                fields = body.Substring(0, body.IndexOf("&data="))
            End If
        End If
        For Each pair As String In fields.Split("&"c)
            Dim eq As Integer = pair.IndexOf("="c)
            If eq > 0 Then
                Dim value As String = pair.Substring(eq + 1)
                If Not raw Then value = Uri.UnescapeDataString(value.Replace("+", " "))
                Select Case pair.Substring(0, eq)
                    Case "apiusername"
                        user = value
                    Case "apipassword"
                        password = value
                    Case "data"
                        data = value
                End Select
            End If
        Next
    End Sub

    Private Function IsIn(ByVal value As String, ByVal names() As String) As Boolean
        Return names.Any(Function(n) String.Equals(n, value, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Writes one outbox file under a temporary name first, so a reader never sees half a file.
    ''' </summary>
    Private Sub SaveOutbox(ByVal text As String, ByVal kind As String, ByVal extension As String)
        OutCount = OutCount + 1
        Dim name As String = Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & OutCount.ToString("0000") & "-" & Regex.Replace(kind, "[^A-Za-z0-9_]", "_") & extension
        Dim temp As String = Path.Combine(OutboxDir, "." & name)
        File.WriteAllText(temp, text, New UTF8Encoding(False))
        File.Move(temp, Path.Combine(OutboxDir, name))
    End Sub

    Private Sub Note(ByVal text As String)
        Console.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & text)
    End Sub

End Module
