Imports GMemailTest

''' <summary>The SMTP test tool sends a test mail, or shows the error.</summary>
Public Class EmailTestTests

    Private Shared Function FillAndSend(ByVal port As String, ByVal body As String) As String
        Using f As New EmailTester
            f.Show()
            Ctl(Of TextBox)(f, "tbTO").Text = "frontdesk@hotel.test"
            Ctl(Of TextBox)(f, "tbFrom").Text = "gm@hotel.test"
            Ctl(Of TextBox)(f, "tbSMTPserver").Text = "127.0.0.1"
            Ctl(Of TextBox)(f, "tbSMTPport").Text = port
            Ctl(Of TextBox)(f, "tbMsg").Text = body
            Ctl(Of Button)(f, "btnSend").PerformClick()
            Return Ctl(Of TextBox)(f, "tbResult").Text
        End Using
    End Function

    <Fact>
    Public Sub SendsTheTestMessageToTheServer()
        Dim body = "GMemailTest test " & Guid.NewGuid().ToString("N")
        Dim result = FillAndSend(SmtpPort.ToString(), body)
        Assert.Contains("Message sent successfuly", result)
        Dim mail = ReceivedMail().FirstOrDefault(Function(m) m.Contains(body))
        Assert.NotNull(mail)
        Assert.Contains("VALRABEX Test Message", mail)
        Assert.Contains("frontdesk@hotel.test", mail)
    End Sub

    <Fact>
    Public Sub EmptyPortIsAGeneralError()
        Dim result = FillAndSend("", "never sent")
        Assert.StartsWith("Failed... General error:", result)
    End Sub
End Class
