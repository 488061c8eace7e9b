' Builds outgoing XML request strings and parses XML replies for the SeltaRel exchange. Each
' builder writes an indented document through an XmlTextWriter into a StringBuilder, opens its
' root with one of the AddNameSp helpers, writes a body keyed by the configured hotel code, then
' closes the elements the helper left open and returns the buffer text. StringWriterWithEncoding
' lets the XML declaration report UTF-8. GetBody and GetIn1Body go the other way: they parse a
' reply, join the inner XML of the matching elements and unescape it with DeCode, and return a
' string starting with "E " when this fails.
Imports System.Xml
Imports System.Text
Imports SeltaRel

Public Class XMLhelper

    ''' <summary>
    ''' Works as a pager: each call writes at most ten summaries, starting at lNextSumm, then
    ''' advances lNextSumm by ten even when fewer were left. With 23 summaries, calls at 0, 10 and
    ''' 20 write 10, 10 and 3 Inventory elements, and lNextSumm ends at 30. The caller can stop once
    ''' lNextSumm reaches the list count.
    ''' </summary>
    Public Shared Function BuildAvailability(ByVal CF As SeltaRel.Config, ByVal AvailSumLst As AvailabilitySummList, ByRef lNextSumm As Integer) As String

        Dim oStBox As New System.Text.StringBuilder
        ' The custom writer makes WriteStartDocument declare UTF-8 rather than the UTF-16 a plain
        ' StringWriter reports.
        Dim oStAv = New StringWriterWithEncoding(oStBox, System.Text.Encoding.UTF8)

        Dim req As New Xml.XmlTextWriter(oStAv)
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()

        AddNameSpIn1(req, SeltaRel.eResComms.MessType.HotelAvailNotifRQ, SeltaRel.eResComms.CallType.Availability, SeltaRel.eResComms.MessType.OTA_HotelAvailNotifRQ)


        req.WriteStartElement("Inventories")
        req.WriteAttributeString("HotelCode", CF.HotelCode.ToString)
        Dim bcount As Integer = AvailSumLst.Count
        Dim index As Integer = 0

        ' The room type list is loaded once per call and reused for every summary's availability
        ' percentage.
        Dim _rt As RoomTypeList = RoomTypeList.Create(CF.DBid)

        For index = lNextSumm To lNextSumm + 9
            If index < bcount Then
                Dim AvSumm As AvailabilitySumm = AvailSumLst.Item(index)

                req.WriteStartElement("Inventory")
                req.WriteStartElement("StatusApplicationControl")
                req.WriteAttributeString("Start", AvSumm.StartDate.ToString("yyyy-MM-dd"))
                req.WriteAttributeString("End", AvSumm.EndDate.ToString("yyyy-MM-dd"))
                req.WriteAttributeString("InvCode", AvSumm.RoomType.ToString)
                req.WriteEndElement()

                req.WriteStartElement("InvCounts")
                req.WriteStartElement("InvCount")
                ' The free rooms are scaled by the room type's percentage. CInt rounds halves to
                ' even, so 12 rooms with 3 sold at 50% gives 9*50/100 = 4.5, which is written as
                ' 4.
                req.WriteAttributeString("Count", CInt((AvSumm.AvailRooms - AvSumm.RoomsSold) * _rt.GetAvailPerc(AvSumm.RoomType) / 100).ToString)
                req.WriteEndElement()
                req.WriteEndElement()
                req.WriteEndElement()
            End If
        Next
        ' Three closes are needed because the OTA element passed to AddNameSpIn1 makes it open
        ' both the wrapper and the OTA_HotelAvailNotifRQ element, on top of Inventories.
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()
        req.Flush()
        req.Close()

        lNextSumm = lNextSumm + 10
        Return oStBox.ToString
    End Function

    Public Shared Function RequestPackages(ByVal CF As SeltaRel.Config) As String

        Dim oStBox As New System.Text.StringBuilder
        Dim oStPack As New StringWriterWithEncoding(oStBox, System.Text.Encoding.UTF8)

        Dim req As New Xml.XmlTextWriter(oStPack)
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()


        ' NoOta makes AddNameSpIn1 open only the wrapper element, so a single close after Property
        ' ends the document's root.
        AddNameSpIn1(req, SeltaRel.eResComms.MessType.GetProperty, SeltaRel.eResComms.CallType.Properties, SeltaRel.eResComms.MessType.NoOta)

        req.WriteStartElement("Property")
        req.WriteAttributeString("HotelCode", CF.HotelCode.ToString)
        req.WriteEndElement()
        req.WriteEndElement()

        req.Flush()
        req.Close()

        Return oStBox.ToString
    End Function

    ''' <summary>
    ''' Maps the call type to its message element. Any call type other than Properties, Summary or
    ''' Bookings is treated as a Summary request.
    ''' </summary>
    Public Shared Function RequestIn1(ByVal CF As SeltaRel.Config, ByVal In1Type As SeltaRel.eResComms.CallType) As String
        Dim oStBox As New System.Text.StringBuilder
        Dim oStIn1 As New StringWriterWithEncoding(oStBox, System.Text.Encoding.UTF8)
        Dim req As New Xml.XmlTextWriter(oStIn1)
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()
        Dim OTAtype As SeltaRel.eResComms.MessType = SeltaRel.eResComms.MessType.NoOta
        Select Case In1Type
            Case SeltaRel.eResComms.CallType.Properties
                OTAtype = SeltaRel.eResComms.MessType.GetProperty
            Case SeltaRel.eResComms.CallType.Summary
                OTAtype = SeltaRel.eResComms.MessType.GetBookingStatusSummary
            Case SeltaRel.eResComms.CallType.Bookings
                OTAtype = SeltaRel.eResComms.MessType.GetBooking
            Case Else
                OTAtype = SeltaRel.eResComms.MessType.GetBookingStatusSummary
                ' In1Type is rewritten too, so the CallType element and the body branch below
                ' match the GetBookingStatusSummary root.
                In1Type = SeltaRel.eResComms.CallType.Summary
        End Select

        AddNameSpIn1(req, OTAtype, In1Type, SeltaRel.eResComms.MessType.NoOta)

        If In1Type = eResComms.CallType.Bookings Then
            ' Bookings requests carry an empty DateSince element. Property and Summary requests
            ' share the Property body.
            req.WriteStartElement("Bookings")
            req.WriteAttributeString("HotelCode", CF.HotelCode.ToString)
            req.WriteStartElement("DateSince")
            req.WriteEndElement()

        Else
            req.WriteStartElement("Property")
            req.WriteAttributeString("HotelCode", CF.HotelCode.ToString)
            req.WriteEndElement()
        End If
        req.WriteEndElement()
        req.Flush()
        req.Close()
        Return oStBox.ToString
    End Function

    Public Shared Function RequestBookings(ByVal CF As SeltaRel.Config) As String
        Dim oStBox As New System.Text.StringBuilder
        Dim oStIn1 As New StringWriterWithEncoding(oStBox, System.Text.Encoding.UTF8)

        Dim req As New Xml.XmlTextWriter(oStIn1)
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()

        ' Writes the same document that RequestIn1 builds for the Bookings call type.
        AddNameSpIn1(req, SeltaRel.eResComms.MessType.GetBooking, SeltaRel.eResComms.CallType.Bookings, SeltaRel.eResComms.MessType.NoOta)
        req.WriteStartElement("Bookings")
        req.WriteAttributeString("HotelCode", CF.HotelCode.ToString)
        req.WriteStartElement("DateSince")
        req.WriteEndElement()
        req.WriteEndElement()
        req.WriteEndElement()

        req.Flush()
        req.Close()
        Return oStBox.ToString

    End Function

    ''' <summary>
    ''' Builds an OTA error reply that echoes the incoming message's type, token and sequence number
    ''' so the sender can match it to its request.
    ''' </summary>
    Public Shared Function BuildError(ByVal sxml As SeltaRel.SendXML, ByVal errLst As ErrorLst) As String
        Dim oStBox As New System.Text.StringBuilder
        Dim oStErr As New StringWriterWithEncoding(oStBox, System.Text.Encoding.UTF8)

        Dim req As New Xml.XmlTextWriter(oStErr)
        req.Formatting = Formatting.Indented
        req.Indentation = 4
        req.WriteStartDocument()

        AddNameSpEcho(req, sxml.MessType.ToString, sxml.EchoToken, sxml.SequenceNumber)

        req.WriteStartElement("Errors")
        ' Only the first entry of the error list is written, even when the list holds more.
        Dim oerr As ErrorMessage = errLst(0)
        req.WriteStartElement("Error")
        req.WriteAttributeString("Type", oerr.ErrNo.ToString)
        req.WriteAttributeString("ShortText", oerr.ErrMsg.ToString)
        req.WriteEndElement()

        req.Flush()
        req.Close()

        Return oStBox.ToString
    End Function

#Region "xml"
    ''' <summary>
    ''' Returns the unescaped content of every soap:Body element, or an "E " string on failure. An
    ''' empty result is also turned into "E ", so callers can test the prefix instead of checking
    ''' for an empty string.
    ''' </summary>
    Public Shared Function GetBody(ByVal inXml As String) As String
        Dim ret As String = String.Empty

        Dim xmlDoc As New Xml.XmlDocument
        ' With no resolver, LoadXml does not fetch external DTDs or entities named in the incoming
        ' text.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.LoadXml(inXml.ToString)
            ' GetElementsByTagName matches the qualified name literally, so a body using any
            ' prefix other than "soap" is not found.
            Dim nodelist As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("soap:Body")
            ' Leaving the Try with ret empty makes the check after End Try return "E ".
            If nodelist.Count = 0 Then Exit Try

            For Each node As Xml.XmlNode In nodelist
                ret &= node.InnerXml.ToString
            Next

            ret = DeCode(ret.ToString)
        Catch xex As Xml.XmlException
            ' The parse failure message embeds the whole input together with the reported line and
            ' position.
            ret = "E " & inXml.ToString & " Error:" & If(xex.InnerException Is Nothing, "", xex.InnerException.ToString) & " L:" & xex.LineNumber & " P:" & xex.LinePosition & " Mess:" & xex.Message
        Catch ex As Exception
            ret = "E " & inXml.ToString
        End Try

        If ret = "" Then
            ret = "E "
        End If

        Return ret.ToString
    End Function

    ''' <summary>
    ''' Has the same contract as GetBody, but the caller names the element whose inner XML is joined
    ''' and unescaped.
    ''' </summary>
    Public Shared Function GetIn1Body(ByVal startElement As String, ByVal inXml As String) As String
        Dim ret As String = String.Empty

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.LoadXml(inXml.ToString)
            Dim nodelist As Xml.XmlNodeList = xmlDoc.GetElementsByTagName(startElement)
            If nodelist.Count = 0 Then Exit Try

            For Each node As Xml.XmlNode In nodelist
                ret &= node.InnerXml.ToString
            Next

            ret = DeCode(ret.ToString)
        Catch xex As Xml.XmlException
            ret = "E " & inXml.ToString & " Error:" & If(xex.InnerException Is Nothing, "", xex.InnerException.ToString) & " L:" & xex.LineNumber & " P:" & xex.LinePosition & " Mess:" & xex.Message
        Catch ex As Exception
            ret = "E " & inXml.ToString
        End Try

        If ret = "" Then
            ret = "E "
        End If

        Return ret.ToString
    End Function

    ''' <summary>
    ''' Any read failure is swallowed and gives an empty string, so a missing file looks the same as
    ''' an empty one.
    ''' </summary>
    Public Shared Function ReadinXML(ByVal inFileName As String) As String
        Dim xmlString As String = String.Empty
        Try

            xmlString = My.Computer.FileSystem.ReadAllText(inFileName)

        Catch ex As Exception

        End Try
        Return xmlString
    End Function

    ''' <summary>
    ''' Escapes the five XML special characters. The ampersand goes first so the entities added by
    ''' the later replacements are not escaped again; "a&lt;b" becomes "a&amp;lt;b", not
    ''' "a&amp;amp;lt;b".
    ''' </summary>
    Friend Function EnCode(ByVal InString As String) As String
        InString = Replace(InString, "&", "&amp;")
        InString = Replace(InString, "'", "&apos;")
        InString = Replace(InString, ">", "&gt;")
        InString = Replace(InString, "<", "&lt;")
        InString = Replace(InString, """", "&quot;")

        Return InString
    End Function

    Private Shared Function DeCode(ByVal InString As String) As String
        InString = Replace(InString, "&quot;", """")
        InString = Replace(InString, "&lt;", "<")
        InString = Replace(InString, "&gt;", ">")
        InString = Replace(InString, "&apos;", "'")
        ' The ampersand is restored last, so "&amp;lt;" becomes "&lt;" and not "<".
        InString = Replace(InString, "&amp;", "&")
        Return InString
    End Function

    ''' <summary>
    ''' Opens an OTA root element named NS with the OTA namespace and the schema location NS.xsd.
    ''' The element is left open, so the caller must close it.
    ''' </summary>
    Friend Shared Sub AddNameSp(ByRef req As Xml.XmlTextWriter, ByVal NS As String)
        req.WriteStartElement(NS.ToString)
        req.WriteAttributeString("xmlns", "http://www.opentravel.org/OTA/2003/05")
        req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        req.WriteAttributeString("xsi:schemaLocation", "http://www.opentravel.org/OTA/2003/05 " & NS.ToString & ".xsd")
        req.WriteAttributeString("Target", "Production")
        req.WriteAttributeString("Version", "1.000")
    End Sub

    ''' <summary>
    ''' Opens a wrapper element named after In1Type with a CallType child. Unless OTAtype is NoOta,
    ''' it also opens a nested OTA element, so callers must close two elements instead of one.
    ''' </summary>
    Friend Shared Sub AddNameSpIn1(ByRef req As Xml.XmlTextWriter, ByVal In1Type As SeltaRel.eResComms.MessType, ByVal In1CallType As SeltaRel.eResComms.CallType, ByVal OTAtype As SeltaRel.eResComms.MessType)
        req.WriteStartElement(In1Type.ToString)
        req.WriteElementString("CallType", In1CallType.ToString)
        If OTAtype <> SeltaRel.eResComms.MessType.NoOta Then
            req.WriteStartElement(OTAtype.ToString)
            req.WriteAttributeString("xmlns", "http://www.opentravel.org/OTA/2003/05")
            req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
            req.WriteAttributeString("xsi:schemaLocation", "http://www.opentravel.org/OTA/2003/05 " & OTAtype.ToString & ".xsd")
            req.WriteAttributeString("Target", "Production")
            req.WriteAttributeString("Version", "1.000")
        End If
    End Sub

    ''' <summary>
    ''' Works like AddNameSp, but adds EchoToken and SequenceNmbr and declares version 1.2. Status
    ''' is written only when it is non-empty.
    ''' </summary>
    Friend Shared Sub AddNameSpEcho(ByRef req As Xml.XmlTextWriter, ByVal NS As String, ByVal Echo As String, ByVal SeqNo As String, Optional ByVal Status As String = "")
        req.WriteStartElement(NS.ToString)
        req.WriteAttributeString("xmlns", "http://www.opentravel.org/OTA/2003/05")
        req.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        req.WriteAttributeString("xsi:schemaLocation", "http://www.opentravel.org/OTA/2003/05 " & NS.ToString & ".xsd")
        req.WriteAttributeString("EchoToken", Echo.ToString)
        req.WriteAttributeString("SequenceNmbr", SeqNo.ToString)
        req.WriteAttributeString("Target", "Production")
        req.WriteAttributeString("Version", "1.2")

        If Status <> "" Then req.WriteAttributeString("Status", Status.ToString)
    End Sub

#End Region


End Class

''' <summary>
''' A StringWriter whose Encoding property returns the encoding given to it, because XmlTextWriter
''' reads that property when it writes the declaration.
''' </summary>
Class StringWriterWithEncoding
    Inherits System.IO.StringWriter

    Private m_encoding As System.Text.Encoding

    Public Sub New(ByVal sb As System.Text.StringBuilder, ByVal encoding As System.Text.Encoding)
        MyBase.New(sb)
        m_encoding = encoding
    End Sub

    ''' <summary>
    ''' Only the reported encoding changes. The text still goes into the StringBuilder as .NET
    ''' strings.
    ''' </summary>
    Public Overrides ReadOnly Property Encoding() As System.Text.Encoding
        Get
            Return m_encoding
        End Get
    End Property
End Class
