''' <summary>
''' Sends one test email over SMTP using the values typed into the form, optionally with login
''' credentials, and reports progress and errors in tbResult. Leaving the recipient box with the
''' known test address fills in every other field, so a prefill done before clicking Send is what
''' gets sent.
''' </summary>
Public Class EmailTester

    Private Sub tbTO_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTO.Validated
        ' Only the typed text is lowercased, so any casing of the test address matches, and any
        ' other address leaves the fields unchanged.
        If tbTO.Text.ToLower = "tester@mail.example" Then
            tbFrom.Text = "sender@mail.example"
            tbSMTPserver.Text = "smtp.axxess.co.za"
            tbSMTPport.Text = "25"
            chkAuth.Checked = True
            tbUser.Text = "tester@mail.example"
            tbPassword.Text = "YOUR_PASSWORD"
            tbMsg.Text = "This is a test message"
        End If
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' The box is cleared first because later steps append with &=, so output from an earlier
        ' click would otherwise remain.
        tbResult.Text = ""
        Try
            ' CInt throws on an empty or non-numeric port, and that error reaches the general
            ' handler rather than the SMTP one.
            Dim mySmtpClient As New System.Net.Mail.SmtpClient(tbSMTPserver.Text, CInt(tbSMTPport.Text))

            ' add authentication if needed
            If chkAuth.Checked Then
                mySmtpClient.Credentials = New System.Net.NetworkCredential(tbUser.Text, tbPassword.Text)
                tbResult.Text = "Assigning Authentication. " & vbCrLf
                ' Refresh repaints the box at once, because Send blocks the UI thread and the text
                ' would otherwise not appear until it returns.
                tbResult.Refresh()
            End If

            ' create the mail message
            Using mailMessage As New System.Net.Mail.MailMessage
                ' populate the mail message
                mailMessage.From = New System.Net.Mail.MailAddress(tbFrom.Text)
                mailMessage.Subject = "VALRABEX Test Message"
                mailMessage.Body = tbMsg.Text
                ' add the recipients
                mailMessage.To.Add(New System.Net.Mail.MailAddress(tbTO.Text))
                tbResult.Text &= "Starting send: " & vbCrLf
                tbResult.Refresh()
                ' now send the message
                mySmtpClient.Send(mailMessage)
                tbResult.Text &= "Message sent successfuly" & vbCrLf
                tbResult.Refresh()
            End Using
        Catch SMTPex As Net.Mail.SmtpException
            ' SmtpException is caught before Exception because a handler for the more specific
            ' type must come first to be reached.
            tbResult.Text &= "Failed... SMTP error:" & SMTPex.Message & vbCrLf
        Catch ex As Exception
            tbResult.Text &= "Failed... General error:" & ex.Message & vbCrLf
        End Try
    End Sub

End Class
