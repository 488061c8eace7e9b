' Last-chance handler for exceptions that nothing else caught. It builds a report of the failing
' frame, the settings and the whole exception chain, writes it to the Windows event log,
' optionally emails it, and then ends the program. Each stage sits in its own Try with an empty
' Catch, so a failure while reporting never stops the later stages or the exit. The report text
' passes to the later stages through Message.
Namespace My
Partial Class MyApplication

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        Dim results As String = String.Empty
        Dim strErrorDetails As New System.Text.StringBuilder()
        Dim Message As String = String.Empty
        Dim strfname As String = String.Empty
        Dim strErrorMethod As String
        Dim strErrorLineNumber As String
        Dim strErrorColNum As String
        Dim strErrorMessage As String
        Dim strErrorSource As String
        Dim strThisComp As String
        Dim strThisHotel As String = String.Empty
        strErrorDetails.Length = 0

        Try

            Dim thisTrace As New StackTrace(e.Exception, True)
            ' Frame 0 is the method where the exception was thrown; passing True makes the trace
            ' read file, line and column from debug symbols, and these come back empty or zero
            ' without symbols.
            strfname = IO.Path.GetFileNameWithoutExtension(thisTrace.GetFrame(0).GetFileName)
            strErrorMethod = thisTrace.GetFrame(0).GetMethod.Name
            strErrorLineNumber = thisTrace.GetFrame(0).GetFileLineNumber.ToString
            strErrorColNum = thisTrace.GetFrame(0).GetFileColumnNumber.ToString
            strErrorMessage = e.Exception.Message.ToString
            strErrorSource = e.Exception.Source.ToString
            strThisComp = My.Computer.Name
            Try
                ' A failure to read the hotel setting is swallowed, and the report goes out with
                ' an empty hotel field.
                strThisHotel = SeltaRel._Settings.GetThisHotel
            Catch ex As Exception

            End Try

            ' The first line holds every field as one tilde-separated record ending in a
            ' ddMMyyyyHHmmss timestamp; the same values then follow one per line.
            strErrorDetails.AppendLine("UNX~" & strThisHotel & "~" & strErrorSource & "~" & strfname & "~" & strErrorMethod & "~" & strErrorLineNumber & "~" & strErrorColNum & "~" & strThisComp & "~" & strErrorMessage & "~" & Now().ToString("ddMMyyyyHHmmss"))

            strErrorDetails.AppendLine()
            strErrorDetails.AppendLine("Hotel   [" & strThisHotel & "]")
            strErrorDetails.AppendLine("Source  [" & strErrorSource & "]")
            strErrorDetails.AppendLine("Fname   [" & strfname & "]")
            strErrorDetails.AppendLine("Method  [" & strErrorMethod & "]")
            strErrorDetails.AppendLine("Line    [" & strErrorLineNumber & "]")
            strErrorDetails.AppendLine("Comp    [" & strThisComp & "]")
            strErrorDetails.AppendLine("Message [" & strErrorMessage & "]")
            strErrorDetails.AppendLine("Date    [" & Now() & "]")
            strErrorDetails.AppendLine()
            strErrorDetails.AppendLine("Begin Stack Trace ****************************************")
            strErrorDetails.AppendLine(CreateExceptionText(e.Exception))
            Dim app As Microsoft.VisualBasic.ApplicationServices.ApplicationBase = TryCast(sender, Microsoft.VisualBasic.ApplicationServices.ApplicationBase)
            If app IsNot Nothing Then
                strErrorDetails.AppendLine()
                strErrorDetails.AppendLine("Assembly Name [" & app.Info.AssemblyName & "] Version [" & app.Info.Version.ToString & "] Prog Dir [" & app.Info.DirectoryPath.ToString & "]")
            End If
            ' Message is assigned only here, so any exception earlier in this block leaves it
            ' empty for the log and mail stages.
            Message = strErrorDetails.ToString

        Catch ex As Exception

        End Try
        Try

            ' Keeps only the first 10000 characters, e.g. a 12500-character report loses its last
            ' 2500, since event log entries are limited in size.
            If Message.Length > 10000 Then Message = Message.Substring(0, 10000)

            Dim myEventLog As New System.Diagnostics.EventLog()
            If System.Diagnostics.EventLog.SourceExists("GMII") Then
                myEventLog.Source = "GMII".ToString
            Else
                myEventLog.Source = "other"
            End If
            myEventLog.WriteEntry(Message)
        Catch ex As Exception
        End Try
        Try
            If BRADEFEN.GMGlobal.Instance.sendErrEmail Then
                SendEmail("Automated GMII Error report" & My.Computer.Name, Message)
            End If

        Catch ex As Exception

        End Try

        ' Always set, so the program closes after the report whether or not logging or mailing
        ' worked.
        e.ExitApplication = True

    End Sub
    ''' <summary>
    ''' With no SMTP user name the client gets only the host and sends without credentials;
    ''' otherwise it connects on the configured port and logs in with the configured name and
    ''' password. Finally disposes the client even when Send throws, and Using disposes the message.
    ''' </summary>
    Private Shared Sub SendEmail(ByVal mail_subject As String, ByVal mail_body As String)

        Using objMM As New System.Net.Mail.MailMessage(BRADEFEN.GMGlobal.Instance.FromEmailAddress, BRADEFEN.GMGlobal.Instance.ToEmailAddress, mail_subject, mail_body)
            Dim objSM As System.Net.Mail.SmtpClient = Nothing
            If BRADEFEN.GMGlobal.Instance.SMTPuserName = "" Then
                objSM = New System.Net.Mail.SmtpClient(BRADEFEN.GMGlobal.Instance.SMTPserverName)
                objSM.UseDefaultCredentials = False
            Else
                objSM = New System.Net.Mail.SmtpClient(BRADEFEN.GMGlobal.Instance.SMTPserverName, BRADEFEN.GMGlobal.Instance.SMTPport)
                objSM.Credentials = New System.Net.NetworkCredential(BRADEFEN.GMGlobal.Instance.SMTPuserName, BRADEFEN.GMGlobal.Instance.SMTPpassword)

            End If
            Try
                objSM.Send(objMM)
            Finally
                objSM.Dispose()
            End Try
        End Using
    End Sub
    Private Function CreateExceptionText(ByVal ex As Exception) As String
        Return formatException(ex).ToString
    End Function
    ''' <summary>
    ''' Recursive: it appends the exception's ToString and a line of stars, then does the same for
    ''' InnerException, and it stops at Nothing, which yields an empty string. One inner exception
    ''' gives outer text, stars, inner text, stars, then an empty line.
    ''' </summary>
    Private Function formatException(ByVal ex As Exception) As String
        Dim ExString As String = String.Empty
        If ex Is Nothing Then
            ExString = ""
        Else
            Dim ExMessage As New System.Text.StringBuilder
            ExMessage.AppendLine(ex.ToString)
            ExMessage.AppendLine("*******************************************")
            ExMessage.AppendLine(formatException(ex.InnerException).ToString)
            ExString = ExMessage.ToString
        End If
        Return ExString
    End Function

End Class

End Namespace
