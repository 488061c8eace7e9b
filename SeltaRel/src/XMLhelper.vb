' Builds and reads OTA hotel XML messages as strings. Every builder follows the same steps: it
' opens an indented XmlTextWriter over a StringBuilder through StringWriterWithEncoding, starts
' the root element with AddNameSp or AddNameSpEcho, writes the body, then flushes and closes the
' writer before reading the text. The response builders return that text. The envelope subs
' instead wrap a SOAP 1.2 envelope, with user credentials in its header, around the message and
' store the result in sxml.XMLfullCode. GetBody goes the other way: it takes the content of
' soap:Body from a received envelope and reverses the entity escaping.
Imports System
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema

Imports BRIRIRO = SeltaRel.eResComms

Public Class XMLhelper


    ''' <summary>
    ''' Writes one page of at most ten inventory entries into an OTA_HotelInvCountNotifRQ message,
    ''' starting at index lNextSumm, and then advances lNextSumm by ten so the caller can request
    ''' the next page. EchoToken and SequenceNo are copied onto the root element.
    ''' </summary>
    Public Shared Function BuildAvailability(ByVal CF As Config, ByVal AvailSumLst As AvailabilitySummList, ByRef lNextSumm As Integer, ByRef EchoToken As String, ByRef SequenceNo As String) As String
        Dim lCount As Integer
        Dim iNo As Integer
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        Dim Availability As AvailabilitySumm
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, BRIRIRO.MessType.OTA_HotelInvCountNotifRQ.ToString, EchoToken, SequenceNo)
        '<Inventories>
        req.WriteStartElement("Inventories")

        lCount = AvailSumLst.Count
        iNo = 0
        ' The window always spans ten indices, and indices past the end of the list are skipped.
        ' For example, with 23 entries and lNextSumm = 20, only entries 20, 21 and 22 are written,
        ' and lNextSumm becomes 30, so a caller can stop once lNextSumm >= Count.
        For iNo = lNextSumm To lNextSumm + 9
            If iNo < lCount Then
                Availability = AvailSumLst(iNo)
                'START: <Inventory>
                req.WriteStartElement("Inventory")
                'StatusApplicationControl 
                req.WriteStartElement("StatusApplicationControl")
                req.WriteAttributeString("Start", Availability.StartDate.ToString("yyyy-MM-dd"))
                req.WriteAttributeString("End", Availability.EndDate.ToString("yyyy-MM-dd"))
                req.WriteAttributeString("InvTypeCode", Availability.RoomType.ToString)
                req.WriteAttributeString("RatePlanCode", Availability.RatePlanCode.ToString)
                req.WriteAttributeString("AllInvCode", Availability.AllInvCode.ToString)
                req.WriteEndElement()
                'InvCounts
                req.WriteStartElement("InvCounts")
                ' Each Inventory gets two InvCount elements: CountType 1 carries AvailRooms and
                ' CountType 4 carries RoomsSold.
                req.WriteStartElement("InvCount")
                req.WriteAttributeString("Count", Availability.AvailRooms.ToString)
                req.WriteAttributeString("CountType", "1")
                req.WriteStartElement("InvBlockCutoff ")
                req.WriteEndElement()
                req.WriteEndElement()
                req.WriteStartElement("InvCount")
                req.WriteAttributeString("Count", Availability.RoomsSold.ToString)
                req.WriteAttributeString("CountType", "4")
                req.WriteStartElement("InvBlockCutoff ")
                req.WriteEndElement()
                req.WriteEndElement()
                req.WriteEndElement()
                'END: <Inventory>
                req.WriteEndElement()
            End If
        Next
        ' Closes Inventories, and the next call closes the root opened by AddNameSpEcho. Both are
        ' written even when the page is empty, which gives an empty Inventories element.
        req.WriteEndElement()
        '</Inventories>
        req.WriteEndElement()
        req.Flush()
        req.Close()
        ' The increment happens whether or not any entry was written, so repeated calls past the
        ' end keep returning empty pages.
        lNextSumm = lNextSumm + 10
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Produces an OTA_HotelGetMsgRQ document that holds only the root element and its namespace
    ''' attributes, with no echo token or sequence number.
    ''' </summary>
    Public Shared Function RequestCRS() As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSp(req, BRIRIRO.MessType.OTA_HotelGetMsgRQ.ToString)
        req.WriteEndElement()
        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Builds an error reply whose root takes the message type, echo token and sequence number of
    ''' sxml. Only the first entry of errLst is written, with ErrNo as Type and ErrMsg as ShortText.
    ''' </summary>
    Public Shared Function BuildError(ByVal sxml As SendXML, ByVal errLst As ErrorLst) As String


        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        Dim err As ErrorMessage

        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)
        req.WriteStartElement("Errors")
        err = errLst.Item(0)
        req.WriteStartElement("Error")
        req.WriteAttributeString("Type", err.ErrNo.ToString)
        req.WriteAttributeString("ShortText", err.ErrMsg.ToString)
        req.WriteEndElement()
        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Builds a reservation reply with a Success marker, the eResNo as a UniqueID of Type 14, and
    ''' one HotelReservationID taken from the first entry of res.ResLst. Its value is GMresNo and
    ''' its source is Indexno.
    ''' </summary>
    Public Shared Function ResResponse(ByVal sxml As SendXML, ByVal res As BRADEFEN.ResResponse) As String
        Dim ResID As BRADEFEN.ResResponse.ResIDs
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)
        req.WriteStartElement("Success")
        req.WriteEndElement()
        req.WriteStartElement("HotelReservations")
        req.WriteStartElement("HotelReservation")
        ' unique id 1st
        req.WriteStartElement("UniqueID")
        req.WriteAttributeString("Type", "14")
        req.WriteAttributeString("ID", res.eResNo)
        req.WriteEndElement()
        req.WriteStartElement("ResGlobalInfo")
        req.WriteStartElement("HotelReservationIDs")
        ' Only the first ResIDs entry is used, whatever the size of ResLst.
        ResID = res.ResLst.Item(0)
        req.WriteStartElement("HotelReservationID")
        req.WriteAttributeString("ResID_Value", ResID.GMresNo)
        req.WriteAttributeString("ResID_Type", "2")
        req.WriteAttributeString("ResID_Source", ResID.Indexno.ToString)
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()
        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Cancellation reply: the root gets Status "Cancelled", followed by Success and a UniqueID of
    ''' Type 14 holding only inResNo(0). Any other array entries are not written.
    ''' </summary>
    Public Shared Function CancelResponse(ByVal sxml As SendXML, ByVal inResNo() As String) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber, "Cancelled")
        req.WriteStartElement("Success")
        req.WriteEndElement()
        req.WriteStartElement("UniqueID")
        req.WriteAttributeString("Type", "14")
        req.WriteAttributeString("ID", inResNo(0).ToString)
        req.WriteEndElement()
        req.WriteEndElement()

        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Same shape as CancelResponse but without a status, and the UniqueID Type and ID come
    ''' straight from the caller.
    ''' </summary>
    Public Shared Function ProfileResponse(ByVal sxml As SendXML, ByVal Type As String, ByVal Code As String) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)
        req.WriteStartElement("Success")
        req.WriteEndElement()
        req.WriteStartElement("UniqueID")
        req.WriteAttributeString("Type", Type)
        req.WriteAttributeString("ID", Code)
        req.WriteEndElement()
        req.WriteEndElement()

        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Writes the echoed root with one empty child element named by inMessage, so inMessage must be
    ''' a valid XML element name.
    ''' </summary>
    Public Shared Function SoapResponse(ByVal sxml As SendXML, ByVal inMessage As String) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim req As XmlTextWriter = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)
        req.WriteStartElement(inMessage)
        req.WriteEndElement()
        req.WriteEndElement()
        req.Flush()
        req.Close()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Wraps sxml.XMLcode in a SOAP envelope whose body holds an OTA_HotelGetMsgRQ root. When
    ''' WithMessage equals "Y", the escaped message is placed under Messages/Message/MessageContent.
    ''' Because sxml is ByRef and the result goes into sxml.XMLfullCode, nothing is returned.
    ''' </summary>
    Public Shared Sub CreateEnvelope(ByRef sxml As SendXML, ByVal WithMessage As String)
        Dim req As XmlTextWriter
        Dim strXML As String = sxml.XMLcode.ToString
        ' Escape the XML Message
        If WithMessage = "Y" Then
            ' "&" must be replaced first. Otherwise the ampersands of the entities added below
            ' would be escaped again, turning "<" into "&amp;lt;".
            strXML = Replace(strXML, "&", "&amp;")
            ' This is the same substitution sequence as EnCode. After it, the embedded XML is
            ' carried as character data, and GetBody's DeCode turns it back into markup on the
            ' receiving side.
            strXML = Replace(strXML, "'", "&apos;")
            strXML = Replace(strXML, ">", "&gt;")
            strXML = Replace(strXML, "<", "&lt;")
            strXML = Replace(strXML, """", "&quot;")
        End If
        Dim sb As StringBuilder = New StringBuilder()
        req = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        req.WriteStartElement("soap:Envelope")
        req.WriteAttributeString("xmlns:soap", "http://www.w3.org/2003/05/soap-envelope")
        req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        req.WriteAttributeString("xmlns:xsd", "http://www.w3.org/2001/XMLSchema")
        req.WriteStartElement("soap:Header")
        ' The credentials come from sxml.CFrec and are written as plain element text in the SOAP
        ' header.
        req.WriteElementString("UserID", sxml.CFrec.UserName.ToString)
        req.WriteElementString("Password", sxml.CFrec.UserPassword.ToString)
        req.WriteEndElement()
        req.WriteStartElement("soap:Body")
        AddNameSp(req, BRIRIRO.MessType.OTA_HotelGetMsgRQ.ToString)
        If WithMessage = "Y" Then
            req.WriteStartElement("Messages")
            req.WriteStartElement("Message")
            req.WriteStartElement("MessageContent")
            ' WriteRaw is used because strXML has already been escaped by hand. WriteString would
            ' escape its ampersands a second time.
            req.WriteRaw(strXML.ToString)
            req.WriteEndElement()
            req.WriteEndElement()
            req.WriteEndElement()
            req.WriteEndElement()
        End If
        req.WriteEndElement()
        req.WriteEndElement()
        req.Flush()
        req.Close()
        sxml.XMLfullCode = sb.ToString
    End Sub
    ''' <summary>
    ''' Builds a SOAP response envelope: credentials in the header, then the echoed root of
    ''' sxml.MessType. Unlike in CreateEnvelope, WithMessage here is not a Y flag. It is used as the
    ''' name of an empty child element, such as a Success marker, so it must be a valid XML name.
    ''' </summary>
    Public Shared Sub CreateResponseEnvelope(ByRef sxml As SendXML, ByVal WithMessage As String)
        Dim XMLMSG As String = String.Empty
        Dim EnvReq As XmlTextWriter
        Dim sb As StringBuilder = New StringBuilder()
        EnvReq = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        Dim EnvXML As String = sxml.XMLcode.ToString
        EnvReq.Formatting = Formatting.Indented
        EnvReq.Indentation = 4
        EnvReq.WriteStartDocument()
        EnvReq.WriteStartElement("soap:Envelope")
        EnvReq.WriteAttributeString("xmlns:soap", "http://www.w3.org/2003/05/soap-envelope")
        EnvReq.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        EnvReq.WriteAttributeString("xmlns:xsd", "http://www.w3.org/2001/XMLSchema")
        EnvReq.WriteStartElement("soap:Header")
        EnvReq.WriteElementString("UserID", sxml.CFrec.UserName.ToString)
        EnvReq.WriteElementString("Password", sxml.CFrec.UserPassword.ToString)
        EnvReq.WriteEndElement()
        EnvReq.WriteStartElement("soap:Body")
        AddNameSpEcho(EnvReq, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)
        EnvReq.WriteStartElement(WithMessage.ToString)
        EnvReq.WriteEndElement()
        EnvReq.WriteEndElement()
        EnvReq.WriteEndElement()
        EnvReq.Flush()
        EnvReq.Close()
        sxml.XMLfullCode = sb.ToString
    End Sub
    ''' <summary>
    ''' SOAP error envelope whose body root is OTA_HotelGetMsgRS, with no echo token or sequence
    ''' number. As in BuildError, only the first error of errLst is written.
    ''' </summary>
    Public Shared Sub CreateErrResponseEnvelope(ByRef sxml As SendXML, ByVal errLst As ErrorLst)
        Dim XMLMSG As String = String.Empty
        Dim ErrReq As XmlTextWriter
        Dim sb As StringBuilder = New StringBuilder()
        Dim err As ErrorMessage
        ErrReq = New XmlTextWriter(New StringWriterWithEncoding(sb, System.Text.Encoding.UTF8))
        Dim EnvXML As String = sxml.XMLcode.ToString
        ErrReq.Formatting = Formatting.Indented
        ErrReq.Indentation = 4
        ErrReq.WriteStartDocument()
        ErrReq.WriteStartElement("soap:Envelope")
        ErrReq.WriteAttributeString("xmlns:soap", "http://www.w3.org/2003/05/soap-envelope")
        ErrReq.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        ErrReq.WriteAttributeString("xmlns:xsd", "http://www.w3.org/2001/XMLSchema")
        ErrReq.WriteStartElement("soap:Header")
        ErrReq.WriteElementString("UserID", sxml.CFrec.UserName.ToString)
        ErrReq.WriteElementString("Password", sxml.CFrec.UserPassword.ToString)
        ErrReq.WriteEndElement()
        ErrReq.WriteStartElement("soap:Body")
        AddNameSp(ErrReq, BRIRIRO.MessType.OTA_HotelGetMsgRS.ToString)
        ErrReq.WriteStartElement("Errors")
        err = errLst.Item(0)
        ErrReq.WriteStartElement("Error")
        ErrReq.WriteAttributeString("Type", err.ErrNo.ToString)
        ErrReq.WriteAttributeString("ShortText", err.ErrMsg.ToString)
        ErrReq.WriteEndElement()
        ErrReq.WriteEndElement()
        ErrReq.WriteEndElement()
        ErrReq.Flush()
        ErrReq.Close()
        sxml.XMLfullCode = sb.ToString
    End Sub

    ''' <summary>
    ''' Parses a SOAP envelope and returns the decoded inner XML of its body. Every failure comes
    ''' back as a string starting with "E " instead of an exception, so callers test that prefix.
    ''' </summary>
    Public Shared Function GetBody(ByVal inXml As String) As String
        Dim strBody As String = String.Empty
        Dim DocEnv As XmlDocument = New XmlDocument
        Dim BodyNodes As XmlNodeList
        Dim BodyNode As XmlNode
        Try
            DocEnv.LoadXml(inXml.ToString)
            ' GetElementsByTagName compares the qualified name, so only a body written with the
            ' "soap" prefix is found. A different prefix gives no match and therefore the "E "
            ' result.
            BodyNodes = DocEnv.GetElementsByTagName("soap:Body")
            If BodyNodes.Count = 0 Then
                Exit Try
            End If
            ' If several elements match, their contents are joined in document order.
            For Each BodyNode In BodyNodes
                strBody = strBody & BodyNode.InnerXml.ToString
            Next
            ' Reverses the escaping applied by CreateEnvelope, so an escaped message inside
            ' MessageContent becomes real markup again in the returned string.
            strBody = DeCode(strBody.ToString)
        Catch xex As XmlException
            Dim strInner As String = String.Empty
            If xex.InnerException IsNot Nothing Then
                strInner = xex.InnerException.ToString
            End If
            ' For malformed XML, the result echoes the whole input followed by the inner
            ' exception, line, position and message, to help locate the parse error.
            strBody = "E " & inXml.ToString & " Error:" & strInner & " L:" & xex.LineNumber & " P:" & xex.LinePosition & " Mess:" & xex.Message
        Catch ex As Exception
            strBody = "E " & inXml.ToString
            'General Error
        End Try
        ' Covers a missing body and a body with no content: both end up as the bare error marker
        ' "E ".
        If strBody = "" Then
            strBody = "E "
        End If
        Return strBody.ToString
    End Function

    ''' <summary>
    ''' Returns the file's entire text. Any read failure, such as a missing file, is swallowed and
    ''' yields an empty string, so callers cannot tell a failure apart from an empty file.
    ''' </summary>
    Public Shared Function ReadinXML(ByVal inFileName As String) As String
        Dim strXML As String = String.Empty
        Try
            strXML = My.Computer.FileSystem.ReadAllText(inFileName)
        Catch ex As Exception
            'do nothing
        End Try
        Return strXML
    End Function
    ''' <summary>
    ''' Escapes the five XML special characters, replacing "&amp;" first so the added entities are
    ''' not escaped again. Unlike the other helpers it is not Shared, so it needs an instance of
    ''' XMLhelper.
    ''' </summary>
    Friend Function EnCode(ByVal InString As String) As String
        InString = Replace(InString, "&", "&amp;")
        InString = Replace(InString, "'", "&apos;")
        InString = Replace(InString, ">", "&gt;")
        InString = Replace(InString, "<", "&lt;")
        InString = Replace(InString, """", "&quot;")
        EnCode = InString
    End Function
    ''' <summary>
    ''' Inverse of EnCode. For example, "&amp;lt;A x=&amp;quot;1&amp;quot;&amp;gt;" becomes "&lt;A
    ''' x="1"&gt;".
    ''' </summary>
    Private Shared Function DeCode(ByVal InString As String) As String
        InString = Replace(InString, "&quot;", """")
        InString = Replace(InString, "&lt;", "<")
        InString = Replace(InString, "&gt;", ">")
        InString = Replace(InString, "&apos;", "'")
        ' "&amp;" is decoded last so that an escaped entity survives. For example, "&amp;lt;"
        ' becomes "&lt;" and not "<".
        InString = Replace(InString, "&amp;", "&")
        DeCode = InString
    End Function
    ''' <summary>
    ''' Opens the OTA root element named NS and leaves it open. Each caller must close it later with
    ''' its own WriteEndElement. The schemaLocation pairs the OTA namespace with NS plus ".xsd", for
    ''' example OTA_HotelGetMsgRQ.xsd.
    ''' </summary>
    Friend Shared Sub AddNameSp(ByRef req As XmlTextWriter, ByVal NS As String)
        req.WriteStartElement(NS.ToString)
        req.WriteAttributeString("xmlns", "http://www.opentravel.org/OTA/2003/05")
        req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        req.WriteAttributeString("xsi:schemaLocation", "http://www.opentravel.org/OTA/2003/05 " & NS.ToString & ".xsd")
        req.WriteAttributeString("Target", "Production")
        req.WriteAttributeString("Version", "1.2")
    End Sub
    ''' <summary>
    ''' Same as AddNameSp, but also writes EchoToken and SequenceNmbr so a reply can be matched to
    ''' its request. Status is added only when it is non-empty, which currently happens only for
    ''' cancellations.
    ''' </summary>
    Friend Shared Sub AddNameSpEcho(ByRef req As XmlTextWriter, ByVal NS As String, ByVal Echo As String, ByVal SeqNo As String, Optional ByVal Status As String = "")
        req.WriteStartElement(NS.ToString)
        req.WriteAttributeString("xmlns", "http://www.opentravel.org/OTA/2003/05")
        req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        req.WriteAttributeString("xsi:schemaLocation", "http://www.opentravel.org/OTA/2003/05 " & NS.ToString & ".xsd")
        req.WriteAttributeString("EchoToken", Echo.ToString)
        req.WriteAttributeString("SequenceNmbr", SeqNo.ToString)
        req.WriteAttributeString("Target", "Production")
        req.WriteAttributeString("Version", "1.2")
        If Status <> "" Then
            req.WriteAttributeString("Status", Status.ToString)
        End If
    End Sub
End Class
''' <summary>
''' StringWriter reports UTF-16 as its Encoding, and XmlTextWriter uses that value in the XML
''' declaration. Overriding it lets the documents built here declare UTF-8, even though the text
''' itself is kept as a .NET string in the StringBuilder.
''' </summary>
Friend Class StringWriterWithEncoding
    Inherits System.IO.StringWriter
    Private m_encoding As System.Text.Encoding
    ''' <summary>
    ''' The StringBuilder passed in receives all written text, which lets the builders read the
    ''' finished document from it after the writer is closed.
    ''' </summary>
    Public Sub New(ByVal sb As System.Text.StringBuilder, ByVal encoding As System.Text.Encoding)
        MyBase.New(sb)
        Me.m_encoding = encoding
    End Sub
    Public Overrides ReadOnly Property Encoding() As System.Text.Encoding
        Get
            Return Me.m_encoding
        End Get
    End Property
End Class
