' Posts prepared XML messages to a booking service and turns each reply into results that callers
' read back through properties. SendPost sends a raw XML body over http. SendPostIn1 sends
' URL-encoded form fields over https. Each sender clears the per-call results and logs the
' outgoing message in debug mode. It then sorts the reply into one of these cases: empty, a
' responder error starting with "9", a body starting with "E ", or XML. XML replies go to
' ProcessSoapBody, which fills the payload, EchoToken, sequence number, message type, reservation
' number and error fields. All of these live in instance fields, so each send overwrites the
' previous one's results. CompareAvailSumm separately keeps an availability summary in a binary
' file and reports whether a new summary matches it.
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Text
Imports System

Imports SelbeDex
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Sends XML messages to the booking engine over HTTP and processes the responses.
''' </summary>

Public Class eResComms
    Public Sub New()

    End Sub
#Region " Variables "
    ''' <summary>
    ''' Holds the HTTP reply of the latest send that got one; each sender resets it to Nothing
    ''' first.
    ''' </summary>
    Private _Response As HttpWebResponse = Nothing
    Private _Error As String = String.Empty
    Private _Detailerror As String = String.Empty
    Private _EchoToken As String = String.Empty
    Private _SeqNo As Integer
    Private _SoapBodyRec As String = String.Empty
    Private _SoapBodySnd As String = String.Empty
    ''' <summary>
    ''' Stays None unless a processed reply's root element name parses as a MessType name.
    ''' </summary>
    Private _MessType As MessType = eResComms.MessType.None
    ''' <summary>
    ''' Written only by the SoapBodyRec setter; the senders test it right after assigning the
    ''' received body.
    ''' </summary>
    Private _EmptyBody As Boolean = True
    ''' <summary>
    ''' Holds the first four characters of a reply that starts with "9". The senders do not clear it
    ''' at the start, so it keeps its value until another such reply arrives.
    ''' </summary>
    Private _ErrorNumber As String = String.Empty
    ''' <summary>
    ''' Built by ProcessSoapBody from the decoded inner XML of the MessageContent elements.
    ''' </summary>
    Private _Payload As String = String.Empty
    Private _ErrorType As String = String.Empty
    Private _ErrorTypeMessage As String = String.Empty
    ''' <summary>
    ''' Starts True on every send. It is set False only when an In1 reply holds an Error element, so
    ''' it is independent of the senders' Boolean result.
    ''' </summary>
    Private _Success As Boolean = False
    ''' <summary>
    ''' Points at the most recently saved log: the send log in debug mode, then the receive log once
    ''' it is saved with its payload.
    ''' </summary>
    Private _LastLogID As Integer = 0
    Private _ResNumber As String = String.Empty
#End Region

#Region " Enum "
    ''' <summary>
    ''' ProcessSoapBody maps a reply's root element name to this enum with Enum.Parse, which is
    ''' case-sensitive, so member names must match element names exactly. From 1 to 16 and from 51
    ''' to 62, each reply's value is its request's value plus one.
    ''' </summary>
    Enum MessType
        None = 0
        OTA_HotelResNotifRQ = 1
        OTA_HotelResNotifRS = 2
        OTA_HotelGetMsgRQ = 3
        OTA_HotelGetMsgRS = 4
        OTA_HotelResModifyNotifRQ = 5
        OTA_HotelResModifyNotifRS = 6
        OTA_CancelRQ = 7 'Cancel Reservation
        OTA_CancelRS = 8
        OTA_ProfileCreateRQ = 9
        OTA_ProfileCreateRS = 10
        OTA_HotelRatePlanNotifRQ = 11  'Rate Amount Notif
        OTA_HotelRatePlanNotifRS = 12
        OTA_HotelInvCountNotifRQ = 13  'Inv Count
        OTA_HotelInvCountNotifRS = 14
        OTA_HotelBookingRuleNotifRQ = 15
        OTA_HotelBookingRuleNotifRS = 16
        In1_InvCountNotifRQ = 51
        In1_InvCountNotifRS = 52
        In1_PkgNotifRQ = 53
        In1_PkgNotifRS = 54
        In1_RateAmountNotifRQ = 55
        In1_RateAmountNotifRS = 56
        In1_FetchBookingsRQ = 57
        In1_FetchBookingsRS = 58
        In1_PackagesRQ = 59
        In1_PackagesRS = 60
        In1_ReservationRQ = 61
        In1_ReservationRS = 62
        In1_XMLAPI = 63
        In1_RoomsRQ = 64
        In1_ViewRoomsRS = 65
        ' The names the interfaces dispatch on. A received message keeps the value of its root
        ' element, so each of these equals the message it stands for.
        NewRes = OTA_HotelResNotifRQ
        UpdateRes = OTA_HotelResModifyNotifRQ
        CancelRes = OTA_CancelRQ
        GuestCreate = OTA_ProfileCreateRQ
        RatePlanNotify = OTA_HotelRatePlanNotifRQ
        BookingsRequestedIn1RS = In1_FetchBookingsRS
        ViewDailyRoomStatusIn1RS = In1_ViewRoomsRS
        ' Names of their own: each is written as an element name (replies, In1 requests) or kept
        ' as the logged type of what is sent.
        Enquiry = 101
        Availability = 102
        Response = 103
        ResResponse = 104
        CancelResponse = 106
        ProfileResponse = 108
        RatePlanResponse = 110
        AvailabilityUpload = 151
        RequestIn1 = 152
        NoBookingsIn1RS = 154
        HotelAvailNotifRQ = 155
        OTA_HotelAvailNotifRQ = 157
        GetProperty = 159
        GetBookingStatusSummary = 161
        GetBooking = 163
        NoOta = 199
    End Enum

    Enum OTAmessType
        none = 0
        OTA_HotelInvCountNotifRQ = 1
    End Enum
    Enum PackageModeID
        PerPerson = 0
        PerNight = 1
    End Enum
    Enum CallType
        DELETE_PACKAGE = 1
        UPDATE_AVAIL = 2
        UPDATE_PACKAGE = 3
        UPDATE_RATE = 4
        VIEW_FETCHBOOKINGS = 5
        VIEW_PACKAGES = 6
        VIEW_RESERVATION = 7
        VIEW_ROOMS = 8
        ' The call types GMin1BO writes into its requests' CallType element.
        Availability = 9
        Properties = 10
        Summary = 11
        Bookings = 12
        NotifyReportRQ = 13
    End Enum

    ''' <summary>
    ''' Values start at 2, so a Language variable left at its default holds 0, which has no name
    ''' here.
    ''' </summary>
    Enum Language
        Dutch = 2
        Spanish = 3
        German = 4
        Italian = 5
        French = 6

    End Enum

#End Region

#Region " Properties "
    Public ReadOnly Property EmptyBody() As Boolean
        Get
            Return _EmptyBody
        End Get
    End Property

    Public ReadOnly Property Payload() As String
        Get
            Return _Payload
        End Get
    End Property

    Public ReadOnly Property Response() As HttpWebResponse
        Get
            Return _Response
        End Get
    End Property
    ''' <summary>
    ''' A short error category set by the senders, such as "General Error" or "Parse Error";
    ''' DetailError holds the exception message or reply text behind it.
    ''' </summary>
    Public ReadOnly Property gError() As String
        Get
            Return _Error
        End Get
    End Property
    ''' <summary>
    ''' Set by SendPostIn1 for a bad status or a transport failure. ProcessSoapBody sets it from an
    ''' Error element, as "In1" or from that element's Type attribute.
    ''' </summary>
    Public ReadOnly Property ErrorType() As String
        Get
            Return _ErrorType
        End Get
    End Property

    Public ReadOnly Property ErrorTypeMessage() As String
        Get
            Return _ErrorTypeMessage
        End Get
    End Property
    Public ReadOnly Property Success() As Boolean
        Get
            Return _Success
        End Get
    End Property


    Public ReadOnly Property DetailError() As String
        Get
            Return _Detailerror
        End Get
    End Property

    Public Property EchoToken() As String
        Get
            Return _EchoToken
        End Get
        Set(ByVal value As String)
            _EchoToken = value
        End Set
    End Property

    Public Property SeqNo() As Integer
        Get
            Return _SeqNo
        End Get
        Set(ByVal value As Integer)
            _SeqNo = value
        End Set
    End Property

    ''' <summary>
    ''' The private setter clears EchoToken and SeqNo, so values from the previous message do not
    ''' carry over to one that lacks them. Text that is blank after trimming counts as an empty
    ''' body.
    ''' </summary>
    Public Property SoapBodyRec() As String
        Get
            Return _SoapBodyRec
        End Get
        Private Set(ByVal value As String)
            _EchoToken = ""
            _SeqNo = 0
            If Trim(value) = "" Then
                _EmptyBody = True
                _SoapBodyRec = ""
            Else
                ' A body starting with "E " (a body that could not be read) is not empty either, so
                ' the senders report it as an error.
                _EmptyBody = False
                _SoapBodyRec = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the XML-escaped form, so assigning "a&lt;b" stores "a&amp;lt;b"; only code
    ''' inside the class can read it back.
    ''' </summary>
    Public Property SoapBodySnd() As String
        Private Get
            Return _SoapBodySnd

        End Get
        Set(ByVal value As String)
            _SoapBodySnd = Me.EnCode(value)

        End Set
    End Property
    Public Property Type() As MessType
        Get
            Return _MessType
        End Get
        Set(ByVal value As MessType)
            _MessType = value
        End Set
    End Property
    Public ReadOnly Property ErrorNumber() As String
        Get
            Return _ErrorNumber
        End Get

    End Property
    ''' <summary>
    ''' Only this class can set it, in the two senders.
    ''' </summary>
    Public Property LastLogID() As Integer
        Get
            Return _LastLogID
        End Get

        Private Set(ByVal value As Integer)
            _LastLogID = value

        End Set
    End Property
    ''' <summary>
    ''' ProcessSoapBody overwrites it only when it finds an id of type "14", so otherwise it keeps
    ''' the previous value, which callers may also set.
    ''' </summary>
    Public Property ResNumber() As String
        Get
            Return _ResNumber
        End Get
        Set(ByVal value As String)
            _ResNumber = value
        End Set
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Sends an xml message via the httpRequest (eRes)
    ''' </summary>
    ''' <param name="sxml">The xml is already constructed on the senxml instance.</param>
    ''' <returns></returns>
    ''' <remarks>Sends the xml to the service via the class eResComms</remarks>
    Public Function SendPost(ByVal sxml As SendXML) As Boolean
        ' Returns True when the reply body is empty, or when both the reply and its body parse as
        ' XML. A request starting with "9" also returns True at once. Every other case returns
        ' False and leaves a reason in gError and DetailError.
        Dim Rtn As Boolean = False
        Dim eResLogR As Log
        Dim eResLogS As Log

        Dim request As HttpWebRequest

        ' Results are cleared first, so properties read after the call describe only this
        ' exchange; ErrorNumber and ResNumber are not cleared here.
        _SoapBodyRec = ""
        _Error = ""
        _Response = Nothing
        _Detailerror = ""
        _Payload = ""
        _ErrorType = ""
        _ErrorTypeMessage = ""
        _Success = True

        ' The receive log is created before the Try, so the final Save can run on every path that
        ' reaches the end label, including after an exception.
        eResLogR = Log.Create(0)
        eResLogR.InText = "Receive"
        ' In debug mode the outgoing message is saved as its own send log before anything goes on
        ' the wire.
        If SelbeDex.Sing.Instance.DebugMode Then
            eResLogS = Log.Create(0)
            eResLogS.sxml = sxml
            eResLogS.InText = "Send"
            eResLogS.Save()
            Me.LastLogID = eResLogS.UnqID
        End If
        Try
            'Write the request
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(sxml.XMLfullCode)

            ' Uses plain http to a fixed servlet path on the host and port given by AvailEngine.
            request = DirectCast(WebRequest.Create("http://" & sxml.CFrec.AvailEngine.ToString() & "/OTAPMSWebModule/otapmsservlet"), HttpWebRequest)

            ' The timeout is in milliseconds (120000 ms is two minutes) and applies to both
            ' GetRequestStream and GetResponse.
            request.Timeout = 120000
            request.Method = "POST"
            ' ContentLength must equal the byte count, not the character count. For example, "é"
            ' is one character but two bytes in UTF-8.
            request.ContentLength = sendBytes.Length
            request.ContentType = "text/xml"
            Dim RequestStream As Stream = request.GetRequestStream
            RequestStream.Write(sendBytes, 0, sendBytes.Length)
            RequestStream.Close()

            ' A request starting with "9" is posted without reading any reply (the reply is only
            ' closed, which frees the connection), and the call returns True. The receive log is
            ' not saved on this path.
            If sxml.XMLfullCode.StartsWith("9") Then
                request.GetResponse().Close()
                SendPost = True
                Exit Function
            Else
                ' HttpWebRequest throws a WebException for error statuses, so those end in
                ' "General Error". The status check below only sees non-error codes other than
                ' 200.
                Dim Response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                _Response = Response
                If Response.StatusCode = HttpStatusCode.OK Then
                    Dim ResponseStream As Stream = Response.GetResponseStream()
                    Dim reader As New StreamReader(ResponseStream)
                    Dim ll As String = reader.ReadToEnd()
                    ' Closing the reply frees its connection; only two are open to a host at a time.
                    reader.Close()
                    ' An empty reply goes straight to the end label with a False result.
                    If ll = "" Then
                        Rtn = False
                        _Error = "Error detected by responder"
                        _Detailerror = "A NULL RESPONSE HAS BEEN RECIEVED"
                        GoTo ExitFn
                    End If
                    ' The reply is logged through a SendXML built with type OTA_HotelGetMsgRS and
                    ' the reply text, whatever message the reply actually is.
                    Dim sxmlr As SendXML = sxml.Create(sxml.CFrec, "", "0", eResComms.MessType.OTA_HotelGetMsgRS, ll, "")
                    eResLogR.sxml = sxmlr
                    eResLogR.xmlCode = ll.ToString()
                    ' The responder reports errors as text starting with "9" whose first four
                    ' characters are the code. For example, "9012 bad rate" gives ErrorNumber
                    ' "9012".
                    If ll.StartsWith("9") Then
                        Rtn = False
                        _Error = "Error detected by responder"
                        _ErrorNumber = ll.Substring(0, 4)
                        _Detailerror = ll.ToString()
                    Else
                        ' The document is used only to check that the reply and its body parse.
                        Dim xmlDoc As XmlDocument = New XmlDocument()
                        Try
                            ' Assigning the property, not the field, runs the setter that sets
                            ' _EmptyBody and clears EchoToken and SeqNo. The log is saved here
                            ' with the extracted body, before any parsing.
                            SoapBodyRec = XMLhelper.GetBody(ll)
                            eResLogR.PayLoad = SoapBodyRec.ToString()
                            eResLogR.Save()
                            Me.LastLogID = eResLogR.UnqID
                            If Not Me._EmptyBody Then
                                If SoapBodyRec.StartsWith("E ") Then
                                    _Error = "Error in soap body"
                                    _Detailerror = SoapBodyRec.Remove(0, 2).ToString()

                                Else
                                    ' The whole reply is parsed first and the body second. A
                                    ' failure in the first goes to the outer "Parse Error"; a
                                    ' failure in the second goes to "Soap Body Parse Error".
                                    xmlDoc.LoadXml(ll.ToString())
                                    Try
                                        xmlDoc.LoadXml(SoapBodyRec.ToString())
                                        ' Rtn is set before ProcessSoapBody, so an exception
                                        ' inside it still returns True while reporting "Soap Body
                                        ' Parse Error".
                                        Rtn = True
                                        Me.ProcessSoapBody(eResLogR)
                                    Catch ex As Exception
                                        _Error = "Soap Body Parse Error"
                                        _Detailerror = ex.Message.ToString()
                                    End Try
                                End If
                            Else
                                Rtn = True
                            End If
                        Catch ex As Exception
                            _Error = "Parse Error"
                            _Detailerror = ex.Message.ToString()
                        End Try


                    End If
                Else
                    ' A non-200 status leaves Rtn False and DetailError empty.
                    _Error = "Status Code Error"
                End If
                GoTo ExitFn
            End If
        Catch ex As Exception
            ' Connection failures, timeouts and WebExceptions from error statuses all end here.
            Rtn = False
            _Error = "General Error"
            _Detailerror = ex.Message.ToString()

        End Try
ExitFn:
        ' On parsed replies this is the second Save, made after ProcessSoapBody has set the
        ' EchoToken, sequence number, message type and reservation number on the log.
        eResLogR.Save()
        Return Rtn

    End Function
    ''' <summary>
    ''' Sends an xml message via the httpRequest (in1)
    ''' </summary>
    ''' <param name="sxml">The xml is already constructed on the senxml instance.</param>
    ''' <returns></returns>
    ''' <remarks>Sends the xml to the service via the class eResComms</remarks>
    Public Function SendPostIn1(ByVal sxml As SendXML) As Boolean
        ' Follows SendPost, with these differences: it uses https and a form-encoded body, has a
        ' four-minute timeout, takes the whole reply as the body, and reports status and transport
        ' failures through ErrorType and ErrorTypeMessage.
        Dim Rtn As Boolean = False
        Dim eResLogR As Log
        Dim eResLogS As Log


        Dim request As HttpWebRequest

        _SoapBodyRec = ""
        _Error = ""
        _Response = Nothing
        _Detailerror = ""
        _Payload = ""
        _ErrorType = ""
        _ErrorTypeMessage = ""
        _Success = True

        eResLogR = Log.Create(0)
        eResLogR.InText = "Receive"
        If SelbeDex.Sing.Instance.DebugMode Then
            eResLogS = Log.Create(0)
            ' In1 messages have no envelope: the logged full code is the message itself.
            sxml.XMLfullCode = sxml.XMLcode
            eResLogS.sxml = sxml
            eResLogS.InText = "Send"
            eResLogS.Save()
            Me.LastLogID = eResLogS.UnqID
        End If
        Try
            ' Each value is URL-encoded, so "&" or "=" inside the name, password or XML cannot
            ' split the fields. For example, "a b&c" is sent as "a+b%26c".
            Dim body As String
            ' The In1 service takes credentials and the XML as URL-encoded form fields rather than
            ' a raw XML body.
            body = "apiusername=" & WebUtility.UrlEncode(sxml.CFrec.UserName.ToString) & "&apipassword=" & WebUtility.UrlEncode(sxml.CFrec.UserPassword.ToString) & "&data=" & WebUtility.UrlEncode(sxml.XMLcode.ToString)

            'Write the request
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(body)

            Dim httpsUrl As String = "https://" & sxml.CFrec.AvailEngine.ToString & "/in1api-interface/XMLFeedServlet"

            request = DirectCast(WebRequest.Create(httpsUrl), HttpWebRequest)

            request.Timeout = 240000
            request.Method = "POST"
            request.ContentLength = sendBytes.Length
            request.ContentType = "text/xml"
            ' The later assignment is the one in effect, so the request goes out as form data.
            request.ContentType = "application/x-www-form-urlencoded"

            ' This callback is set on ServicePointManager, so it applies to every https request in
            ' the process from now on, not only this one. It accepts only certificates with no
            ' policy errors.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf eResComms.ValidateServerCertificate)

            Dim RequestStream As Stream = request.GetRequestStream
            RequestStream.Write(sendBytes, 0, sendBytes.Length)
            RequestStream.Close()

            ' Here the "9" test looks at XMLcode, the unwrapped message, rather than XMLfullCode.
            If sxml.XMLcode.StartsWith("9") Then
                request.GetResponse().Close()
                SendPostIn1 = True
                Exit Function
            Else
                Dim Response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                _Response = Response
                If Response.StatusCode = HttpStatusCode.OK Then
                    Dim ResponseStream As Stream = Response.GetResponseStream()
                    Dim reader As New StreamReader(ResponseStream)
                    Dim ll As String = reader.ReadToEnd()
                    ' Closing the reply frees its connection; only two are open to a host at a time.
                    reader.Close()
                    If ll = "" Then
                        Rtn = False
                        _Error = "Error detected by responder"
                        _Detailerror = "A NULL RESPONSE HAS BEEN RECIEVED"
                        GoTo ExitFn
                    End If
                    Dim sxmlr As SendXML = sxml.Create(sxml.CFrec, "", "0", eResComms.MessType.OTA_HotelGetMsgRS, ll, "")
                    eResLogR.sxml = sxmlr
                    eResLogR.xmlCode = ll.ToString()
                    If ll.StartsWith("9") Then
                        Rtn = False
                        _Error = "Error detected by responder"
                        _ErrorNumber = ll.Substring(0, 4)
                        _Detailerror = ll.ToString()
                    Else
                        Dim xmlDoc As XmlDocument = New XmlDocument()
                        Try
                            eResLogR.PayLoad = ll
                            ' With no envelope to strip, the whole reply is both the logged
                            ' payload and the body handed to the setter.
                            SoapBodyRec = ll
                            eResLogR.Save()
                            Me.LastLogID = eResLogR.UnqID
                            If Not Me._EmptyBody Then
                                If SoapBodyRec.StartsWith("E ") Then
                                    _Error = "Error in soap body"
                                    _Detailerror = SoapBodyRec.Remove(0, 2).ToString()
                                Else
                                    ' Both loads parse the same text here, because the body is the
                                    ' reply.
                                    xmlDoc.LoadXml(ll.ToString())
                                    Try
                                        xmlDoc.LoadXml(SoapBodyRec.ToString())
                                        Rtn = True
                                        Me.ProcessSoapBody(eResLogR)
                                    Catch ex As Exception
                                        _Error = "Soap Body Parse Error"
                                        _Detailerror = ex.Message.ToString()
                                    End Try
                                End If
                            Else
                                Rtn = True
                            End If
                        Catch ex As Exception
                            _Error = "Parse Error"
                            _Detailerror = ex.Message.ToString()
                        End Try
                    End If
                Else
                    ' A non-200 status sets only the type fields; gError stays empty.
                    _ErrorType = "In1"
                    _ErrorTypeMessage = "Invalid response from In1 web site"
                End If
                GoTo ExitFn
            End If
        Catch ex As Exception
            ' Every exception in the exchange is reported as a connection problem, with the
            ' exception message in DetailError.
            Rtn = False
            _ErrorType = "In1 connection"
            _ErrorTypeMessage = "Internet error (Check internet connection)"
            _Detailerror = ex.Message.ToString()

        End Try
ExitFn:
        ' A failure while saving the log is ignored, so logging cannot change the result already
        ' decided.
        Try
            eResLogR.Save()
        Catch ex As Exception

        End Try

        Return Rtn

    End Function
#Region "Mod Availability cache"
    ''' <summary>
    ''' Returns True only when the file exists, deserializes, and matches the new list item by item,
    ''' in the same order, on StartDate, RoomsSold, RoomType, EndDate and AvailRooms. On any
    ''' mismatch or missing file the new list is written over the file. So a first call returns
    ''' False and writes the file, and a repeat call with the same list returns True.
    ''' </summary>
    Public Function CompareAvailSumm(ByRef newSummList As AvailabilitySummList, ByVal strFilename As String) As Boolean
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim fs As System.IO.FileStream = Nothing
        Dim readSumm As AvailabilitySummList = Nothing
        Dim Rtn As Boolean = False
        If System.IO.File.Exists(strFilename) Then

            Try

                fs = New System.IO.FileStream(strFilename, IO.FileMode.Open)
                readSumm = TryCast(bf.Deserialize(fs), AvailabilitySummList)
                ' Rtn first marks a successful read; from the count check on, it means the list
                ' still matches.
                Rtn = True
            Catch ex As ArgumentNullException

            Catch ex As System.Runtime.Serialization.SerializationException
            Finally
                fs.Close()
            End Try
        Else
            Rtn = False
        End If

        If Rtn Then
            If newSummList.Count <> readSumm.Count Then
                Rtn = False
            End If
            If Rtn Then
                For i As Integer = 0 To newSummList.Count - 1
                    ' Unlike the later checks this one does not leave the loop, but once Rtn is
                    ' False it stays False.
                    If newSummList.Item(i).StartDate <> readSumm.Item(i).StartDate Then
                        Rtn = False
                    End If
                    If newSummList.Item(i).RoomsSold <> readSumm.Item(i).RoomsSold Then
                        Rtn = False
                        Exit For
                    End If
                    If newSummList.Item(i).RoomType <> readSumm.Item(i).RoomType Then
                        Rtn = False
                        Exit For
                    End If
                    If newSummList.Item(i).EndDate <> readSumm.Item(i).EndDate Then
                        Rtn = False
                        Exit For
                    End If
                    If newSummList.Item(i).AvailRooms <> readSumm.Item(i).AvailRooms Then
                        Rtn = False
                        Exit For
                    End If
                Next

            End If
        End If

        If Not Rtn Then
            ' FileMode.Create truncates an existing file, so the cache holds only the latest list.
            Dim fs2 As New System.IO.FileStream(strFilename, IO.FileMode.Create)
            Try
                bf.Serialize(fs2, newSummList)
            Catch ex As ArgumentNullException

            Catch ex As System.Runtime.Serialization.SerializationException

            Finally
                fs2.Close()
            End Try
        End If
        Return Rtn

    End Function
#End Region
#Region "Private Methods"

#Region "GetString"
    ''' <summary>
    ''' With "HEADER", returns the name of the first node read, without its prefix, so
    ''' "ns:OTA_CancelRQ" gives "OTA_CancelRQ". Otherwise it scans the attributes of the first four
    ''' nodes read for a matching local name. A match on a later node replaces an earlier one, and
    ''' an empty string means none was found.
    ''' </summary>
    Private Function GetAtt(ByVal inXml As String, ByVal inTag As String) As String
        Dim Rtn As String = String.Empty
        Dim cnt As Integer = 0
        Dim vName As String
        Dim DocReader As System.Xml.XmlReader = Xml.XmlReader.Create(New System.IO.StringReader(inXml.ToString()))
        vName = String.Empty
        While DocReader.Read()
            cnt = cnt + 1
            vName = DocReader.Name.ToString()
            ' The first node read is the root only when the text starts with its element; a
            ' leading declaration would be read first instead.
            If inTag = "HEADER" And cnt = 1 Then
                If vName.Contains(":") Then
                    vName = vName.Substring(vName.IndexOf(":") + 1, vName.Length - vName.IndexOf(":") - 1)
                End If
                Rtn = vName.ToString
                Exit While
            End If
            ' cnt counts every node read, including whitespace, text and end tags, so the limit is
            ' on nodes, not elements.
            If cnt < 5 AndAlso DocReader.HasAttributes Then
                While DocReader.MoveToNextAttribute()
                    If DocReader.LocalName = inTag.ToString Then
                        Rtn = DocReader.Value.ToString
                        ' This leaves only the attribute loop; the node loop goes on, so later
                        ' nodes can still overwrite Rtn.
                        Exit While
                    End If
                End While
            End If
        End While
        Return Rtn
    End Function

    ''' <summary>
    ''' Same as GetAtt, but it scans attributes on the first nine nodes read.
    ''' </summary>
    Private Function GetAttIn1(ByVal inXml As String, ByVal inTag As String) As String
        Dim Rtn As String = String.Empty
        Dim cnt As Integer = 0
        Dim vName As String
        Dim DocReader As System.Xml.XmlReader = Xml.XmlReader.Create(New System.IO.StringReader(inXml.ToString()))
        vName = String.Empty
        While DocReader.Read()
            cnt = cnt + 1
            vName = DocReader.Name.ToString()
            If inTag = "HEADER" And cnt = 1 Then
                If vName.Contains(":") Then
                    vName = vName.Substring(vName.IndexOf(":") + 1, vName.Length - vName.IndexOf(":") - 1)
                End If
                Rtn = vName.ToString
                Exit While
            End If
            If cnt < 10 AndAlso DocReader.HasAttributes Then
                While DocReader.MoveToNextAttribute
                    If DocReader.LocalName = inTag.ToString Then
                        Rtn = DocReader.Value.ToString
                        Exit While
                    End If
                End While
            End If
        End While
        Return Rtn
    End Function

    ''' <summary>
    ''' "&amp;amp;" is replaced last, so "&amp;amp;lt;" becomes "&amp;lt;" rather than "&lt;".
    ''' </summary>
    Private Function DeCode(ByVal InString As String) As String
        InString = Replace(InString, "&quot;", ControlChars.Quote)
        InString = Replace(InString, "&lt;", "<")
        InString = Replace(InString, "&gt;", ">")
        InString = Replace(InString, "&apos;", "'")
        InString = Replace(InString, "&amp;", "&")
        Return InString
    End Function

    Private Function EnCode(ByVal InString As String) As String
        ' "&" is replaced first, so the entities added below are not escaped again. For example,
        ' "a<b&c" becomes "a&lt;b&amp;c".
        InString = Replace(InString, "&", "&amp;")
        InString = Replace(InString, "'", "&apos;")
        InString = Replace(InString, ">", "&gt;")
        InString = Replace(InString, "<", "&lt;")
        InString = Replace(InString, ControlChars.Quote, "&quot;")
        Return InString
    End Function
    ' Access Message Type from Body and cast to integer

    Private Sub ProcessSoapBody(ByRef eResLogR As Log)

        ' Handles three reply shapes. An OTA message wrapped in MessageContent yields the payload,
        ' EchoToken, sequence, type and reservation number. A body starting with "<In1_" yields
        ' the type and In1 errors. Any other body is read for Success and Error elements.
        Dim myXml As XmlDocument = New XmlDocument()
        Dim mylist As Xml.XmlNodeList
        Dim MessageContent As String = "MessageContent"
        Dim Pre As String = ""
        myXml.LoadXml(Me._SoapBodyRec.ToString())
        ' GetElementsByTagName matches qualified names, so when the body declares the "ns" prefix
        ' the element names must carry it.
        If Me._SoapBodyRec.IndexOf("xmlns:ns=") > 0 Then
            Pre = "ns:"
        End If
        mylist = myXml.GetElementsByTagName(Pre & MessageContent)
        Me._MessType = MessType.None
        If mylist.Count > 0 Then   ' Tagastatakse MessageContent alguse ja lõpu soap tag vahelt
            For Each node As Xml.XmlNode In mylist
                ' The inner XML of every MessageContent element is appended; the senders clear
                ' _Payload before each send.
                Me._Payload = Me._Payload & node.InnerXml.ToString()
            Next
            ' The CDATA markers are removed, and the entities are then decoded, so escaped XML
            ' inside becomes real markup. Replace removes every "]]>" in the payload, not only the
            ' last one.
            If Me._Payload.StartsWith("<![CDATA[") Then
                Me._Payload = Me._Payload.Replace("<![CDATA[", "")
                Me._Payload = Me._Payload.Replace("]]>", "")

            End If
            Me._Payload = DeCode(Me._Payload.ToString())

            eResLogR.PayLoad = Me._Payload

            Me._EchoToken = GetAtt(Me._Payload, "EchoToken").ToString
            eResLogR.EchoToken = Me._EchoToken

            Dim li_seq As String = GetAtt(Me._Payload, "SequenceNmbr").ToString
            If li_seq = "" Then
                Me._SeqNo = 0
            Else
                ' CInt throws on non-numeric text; the sender's enclosing Try reports that as
                ' "Soap Body Parse Error".
                Me._SeqNo = CInt(li_seq)
            End If
            eResLogR.SeqNo = Me._SeqNo
            Dim htmp As String = GetAtt(Me._Payload, "HEADER").ToString
            Me._MessType = MessType.None
            Try
                ' A name that matches no member throws and leaves the type as None.
                Me._MessType = CInt([Enum].Parse(GetType(MessType), htmp))
            Catch ex As Exception

            End Try
            eResLogR.MessType = Me._MessType.ToString

            Select Case Me._MessType
                ' Only ids whose ResID_Type is "14" count, whatever the attribute order. When
                ' several match, the last one read wins.
                Case MessType.OTA_HotelResNotifRQ, MessType.OTA_HotelResModifyNotifRQ
                    ' The ids are in the message itself (the payload), under any prefix.
                    Dim payXml As New XmlDocument : payXml.LoadXml(Me._Payload)
                    Dim HotelResIDList As Xml.XmlNodeList = payXml.GetElementsByTagName("HotelReservationID", "*")  'BookingID
                    Dim found As Boolean = False
                    Dim val As String = String.Empty
                    If HotelResIDList.Count <> 0 Then
                        For Each nodes As Xml.XmlNode In HotelResIDList
                            found = False
                            val = ""
                            For Each attribs As Xml.XmlAttribute In nodes.Attributes
                                If attribs.Name = "ResID_Type" AndAlso attribs.Value = "14" Then
                                    found = True
                                End If
                                If attribs.Name = "ResID_Value" Then
                                    val = attribs.Value
                                End If
                            Next
                            If found Then
                                Me.ResNumber = val
                            End If
                        Next
                    End If
                ' Cancel messages carry the id as UniqueID Type and ID in place of ResID_Type and ResID_Value.
                Case MessType.OTA_CancelRQ
                    Dim payXml As New XmlDocument : payXml.LoadXml(Me._Payload)
                    Dim HotelResIDList As Xml.XmlNodeList = payXml.GetElementsByTagName("UniqueID", "*")  'BookingID
                    Dim found As Boolean = False
                    Dim val As String = String.Empty
                    If HotelResIDList.Count <> 0 Then
                        For Each nodes As Xml.XmlNode In HotelResIDList
                            found = False
                            val = ""
                            For Each attribs As Xml.XmlAttribute In nodes.Attributes
                                If attribs.Name = "Type" AndAlso attribs.Value = "14" Then
                                    found = True
                                End If
                                If attribs.Name = "ID" Then
                                    val = attribs.Value
                                End If
                            Next
                            If found Then
                                Me.ResNumber = val
                            End If
                        Next
                    End If

            End Select
            eResLogR.ResNumber = Me.ResNumber
        Else ' Tagastatse kogu SoapBody ilma MessageContent tagita
            ' The In1 check is on the raw text, so a body starting with whitespace or a
            ' declaration goes to the OTA branch instead.
            If Me._SoapBodyRec.StartsWith("<In1_") Then

                Dim htmp As String = GetAtt(Me._SoapBodyRec, "HEADER").ToString
                Me._MessType = MessType.None
                Try
                    Me._MessType = CInt([Enum].Parse(GetType(MessType), htmp))
                Catch ex As Exception
                End Try
                eResLogR.MessType = Me._MessType.ToString
                Me._SeqNo = 0
                Me._EchoToken = ""
                eResLogR.SeqNo = Me._SeqNo
                eResLogR.EchoToken = Me._EchoToken
                ' Any Error element in the body marks the In1 reply as failed; its Message
                ' attribute is looked for in the first nine nodes only.
                mylist = myXml.GetElementsByTagName(Pre & "Error")
                If mylist.Count > 0 Then
                    Me._ErrorType = "In1"
                    Me._ErrorTypeMessage = GetAttIn1(Me._SoapBodyRec, "Message").ToString
                    Me._Success = False
                End If
                Select Case Me._MessType
                    Case MessType.In1_XMLAPI
                        Dim DetailError As String = GetAttIn1(Me._SoapBodyRec, "LocationOfInvalidXML").ToString()
                        ' The In1_XMLAPI reply points at the invalid part of the sent XML;
                        ' DetailError gets a labelled copy.
                        If DetailError <> String.Empty Then
                            Me._Detailerror = "[LocationOfInvalidXML]: " & GetAttIn1(Me._SoapBodyRec, "LocationOfInvalidXML").ToString()
                        End If
                End Select

            Else

                ' The EchoToken, sequence and type are read only when a Success element is
                ' present; otherwise they stay as the SoapBodyRec setter left them.
                mylist = myXml.GetElementsByTagName(Pre & "Success")
                If mylist.Count > 0 Then
                    Me._Success = True
                    Me._EchoToken = GetAtt(Me._SoapBodyRec, "EchoToken").ToString
                    eResLogR.EchoToken = Me._EchoToken
                    Dim li_seq As String = GetAtt(Me._SoapBodyRec, "SequenceNmbr").ToString
                    If li_seq = "" Then
                        Me._SeqNo = 0
                    Else
                        Me._SeqNo = CInt(li_seq)
                    End If
                    eResLogR.SeqNo = Me._SeqNo
                    Dim htmp As String = GetAtt(Me._SoapBodyRec, "HEADER").ToString
                    Me._MessType = MessType.None
                    Try
                        Me._MessType = CInt([Enum].Parse(GetType(MessType), htmp))
                    Catch ex As Exception
                    End Try
                    eResLogR.MessType = Me._MessType.ToString
                End If
                mylist = myXml.GetElementsByTagName(Pre & "Error")
                If mylist.Count > 0 Then
                    ' Type and ShortText are found only if the Error element is among the first
                    ' four nodes read.
                    Me._ErrorType = GetAtt(Me._SoapBodyRec, "Type").ToString
                    Me._ErrorTypeMessage = GetAtt(Me._SoapBodyRec, "ShortText").ToString
                End If
            End If
        End If
    End Sub

    Public Shared Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Returns True only when there are no SSL policy errors, the same outcome as the
        ' platform's default check.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
#End Region
#End Region
#End Region
End Class
