' Shared HTTP/1.1 request reading and response writing of the channel stand-ins (stubs/In1 and stubs/eRes,
' each linking this file into its project). Not part of Guest Manager.

Module HttpMessages

    ''' <summary>
    ''' Reads one HTTP/1.1 request: request line, headers, and a body of Content-Length bytes (UTF-8).
    ''' Answers "Expect: 100-continue", which Mono's HttpWebRequest sends with a POST.
    ''' </summary>
    Friend Function ReadRequest(ByVal stream As Stream, ByRef method As String, ByRef target As String, ByRef body As String) As Boolean
        Dim head As New StringBuilder
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Return False
            head.Append(ChrW(b))
        Loop Until head.Length >= 4 AndAlso head.ToString(head.Length - 4, 4) = vbCrLf & vbCrLf
        Dim lines() As String = head.ToString().Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim parts() As String = lines(0).Split(" "c)
        If parts.Length < 2 Then Return False
        method = parts(0)
        target = parts(1)
        Dim length As Integer = 0
        Dim continueFirst As Boolean = False
        For i As Integer = 1 To lines.Length - 1
            Dim colon As Integer = lines(i).IndexOf(":"c)
            If colon > 0 Then
                Dim name As String = lines(i).Substring(0, colon).Trim().ToLowerInvariant()
                Dim value As String = lines(i).Substring(colon + 1).Trim()
                If name = "content-length" Then length = CInt(value)
                If name = "expect" AndAlso value.ToLowerInvariant() = "100-continue" Then continueFirst = True
            End If
        Next
        If continueFirst Then
            Dim goOn() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            stream.Write(goOn, 0, goOn.Length)
            stream.Flush()
        End If
        Dim data(length - 1) As Byte
        Dim got As Integer = 0
        While got < length
            Dim n As Integer = stream.Read(data, got, length - got)
            If n <= 0 Then Return False
            got = got + n
        End While
        body = Encoding.UTF8.GetString(data)
        Return True
    End Function

    Friend Sub WriteResponse(ByVal stream As Stream, ByVal status As String, ByVal contentType As String, ByVal body As String)
        Dim data() As Byte = Encoding.UTF8.GetBytes(body)
        Dim head As String = "HTTP/1.1 " & status & vbCrLf &
                             "Content-Type: " & contentType & vbCrLf &
                             "Content-Length: " & data.Length & vbCrLf &
                             "Connection: close" & vbCrLf & vbCrLf
        Dim headBytes() As Byte = Encoding.ASCII.GetBytes(head)
        stream.Write(headBytes, 0, headBytes.Length)
        stream.Write(data, 0, data.Length)
        stream.Flush()
    End Sub

End Module
