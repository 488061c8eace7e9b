''' <summary>
''' Reports a handled error: to the event log (source "GMII", or "other" where GMII is not
''' registered) and, when Sing.sendErrEmail is set, by e-mail through the Sing mail settings.
''' A Module, so callers may write ErrorHandler.X or the bare member name. Nothing is rethrown.
''' </summary>
Public Module ErrorHandler

    Public Sub ProcessException(ByVal app As Microsoft.VisualBasic.ApplicationServices.ApplicationBase, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs, ByVal text As String)
        Dim strErrorDetails As New System.Text.StringBuilder()
        Dim Message As String = String.Empty

        Try
            strErrorDetails.AppendLine(text)
            strErrorDetails.AppendLine()
            strErrorDetails.AppendLine("Hotel   [" & Sing.Instance.ThisHotel & "]")
            strErrorDetails.AppendLine("Comp    [" & Environment.MachineName & "]")
            strErrorDetails.AppendLine("Date    [" & Now() & "]")
            If e IsNot Nothing AndAlso e.Exception IsNot Nothing Then
                strErrorDetails.AppendLine("Message [" & e.Exception.Message & "]")
                strErrorDetails.AppendLine()
                strErrorDetails.AppendLine("Begin Stack Trace ****************************************")
                strErrorDetails.AppendLine(e.Exception.ToString)
            End If
            If app IsNot Nothing Then
                strErrorDetails.AppendLine()
                strErrorDetails.AppendLine("Assembly Name [" & app.Info.AssemblyName & "] Version [" & app.Info.Version.ToString & "]")
            End If
            Message = strErrorDetails.ToString
        Catch ex As Exception
            Message = strErrorDetails.ToString
        End Try

        WriteToEventLog(Message, EventLogEntryType.Error)

        Try
            If Sing.Instance.sendErrEmail Then
                SendEmail("Automated GMII Error report " & Environment.MachineName, Message)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub WriteToEventLog(ByVal text As String)
        WriteToEventLog(text, EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Capped at 10,000 characters. A failing write is ignored.
    ''' </summary>
    Private Sub WriteToEventLog(ByVal text As String, ByVal entryType As EventLogEntryType)
        Try
            If text.Length > 10000 Then text = text.Substring(0, 10000)
            Dim myEventLog As New EventLog()
            If EventLog.SourceExists("GMII") Then
                myEventLog.Source = "GMII"
            Else
                myEventLog.Source = "other"
            End If
            myEventLog.WriteEntry(text, entryType)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Credentials are sent only when a user name is set.
    ''' </summary>
    Private Sub SendEmail(ByVal mail_subject As String, ByVal mail_body As String)
        Using objMM As New System.Net.Mail.MailMessage(Sing.Instance.FromEmailAddress, Sing.Instance.ToEmailAddress, mail_subject, mail_body)
            Dim objSM As New System.Net.Mail.SmtpClient(Sing.Instance.SMTPserverName, Sing.Instance.SMTPport)
            If Sing.Instance.SMTPuserName = "" Then
                objSM.UseDefaultCredentials = False
            Else
                objSM.Credentials = New System.Net.NetworkCredential(Sing.Instance.SMTPuserName, Sing.Instance.SMTPpassword)
            End If
            objSM.Send(objMM)
        End Using
    End Sub

End Module
