Imports BRADEFEN

Namespace My

    Partial Class MyApplication
        ''' <summary>
        ''' Reports any exception the application did not catch, then ends the program. Each stage
        ''' (building the report, writing the event log, mailing, showing the message) sits in its
        ''' own Try, so a failure in one stage does not stop the later ones.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

            Dim UnhandledErrorText As String = String.Empty
            Dim strBuffer As New System.Text.StringBuilder

            Dim AppMessage As String = String.Empty


            ' Build the error message
            strBuffer.Length = 0

            ' Any failure while building the report keeps the partial text and adds the full
            ' exception text, which is then logged and mailed.
            Try
                ' Passing True asks for file and line details; frame 0 is the innermost frame,
                ' where the exception was thrown. Any exception from these lookups lands in the
                ' Catch below, so the report then holds only the full exception text.
                Dim st As New System.Diagnostics.StackTrace(e.Exception, True)

                Dim strFileName As String = System.IO.Path.GetFileNameWithoutExtension(st.GetFrame(0).GetFileName)
                Dim strFuncName As String = st.GetFrame(0).GetMethod.Name
                Dim intLineNumber As String = CStr(st.GetFrame(0).GetFileLineNumber)
                Dim strColumnNumber As String = CStr(st.GetFrame(0).GetFileColumnNumber)
                Dim strMessage As String = e.Exception.Message.ToString
                Dim strSource As String = e.Exception.Source.ToString
                Dim strComputerName As String = My.Computer.Name
                ' Tilde-delimited summary line with fields in this order: UNX, source, file,
                ' method, line, column, computer, message, and a timestamp. The timestamp is 14
                ' digits with no separators: day, month, four-digit year, then 24-hour hours,
                ' minutes and seconds.
                strBuffer.AppendLine("UNX~" & strSource & "~" & strFileName & "~" & strFuncName & "~" & intLineNumber & "~" & strColumnNumber & "~" & strComputerName & "~" & strMessage & "~" & Now.ToString("ddMMyyyyHHmmss"))
                strBuffer.AppendLine()
                strBuffer.AppendLine("Source  [" & strSource & "]")
                strBuffer.AppendLine("Fname   [" & strFileName & "]")
                strBuffer.AppendLine("Method  [" & strFuncName & "]")
                strBuffer.AppendLine("Line    [" & intLineNumber & "]")
                strBuffer.AppendLine("Comp    [" & strComputerName & "]")
                strBuffer.AppendLine("Message [" & strMessage & "]")
                strBuffer.AppendLine("Date    [" & Now & "]")
                strBuffer.AppendLine()
                strBuffer.AppendLine("Begin Stack Trace ****************************************")
                strBuffer.AppendLine(CreateExceptionText(e.Exception))


                Dim App As Microsoft.VisualBasic.ApplicationServices.ApplicationBase
                ' TryCast yields Nothing when sender is not an ApplicationBase, so the assembly
                ' line is skipped instead of throwing.
                App = TryCast(sender, Microsoft.VisualBasic.ApplicationServices.ApplicationBase)
                If App IsNot Nothing Then
                    strBuffer.AppendLine()
                    strBuffer.AppendLine("Assembly Name [" & App.Info.AssemblyName & "] Version [" & App.Info.Version.ToString & "] Prog Dir [" & App.Info.DirectoryPath.ToString & "]")
                End If

                UnhandledErrorText = strBuffer.ToString
            Catch wtf As Exception
                UnhandledErrorText = strBuffer.ToString & e.Exception.ToString
            End Try

            ' Save error information to event log
            Try
                ' Keeps only the first 10000 characters of the report; a 12000-character report
                ' loses its last 2000 before it is logged and mailed.
                If UnhandledErrorText.Length > 10000 Then
                    UnhandledErrorText = UnhandledErrorText.Substring(0, 10000)
                End If
                ' If neither check below sets a source, "Other" is used before writing.
                ' GMII is tried only when checking for GMpos throws, not when
                ' GMpos is simply absent.
                Dim elog As New System.Diagnostics.EventLog
                ' SourceExists searches every event log and can throw when some logs are not
                ' readable, which is why each check is wrapped.
                Try
                    ' Set to "GMpos" based on product name in Visual Studio
                    If System.Diagnostics.EventLog.SourceExists("GMpos") Then
                        elog.Source = "GMpos"
                    End If

                Catch ex As Exception
                    Try
                        ' if GMpos is not found, try to use GMII
                        If System.Diagnostics.EventLog.SourceExists("GMII") Then
                            elog.Source = "GMII"
                        End If

                    Catch ex2 As Exception
                        ' Other is used whenever no source was set.
                        Try
                            ' if all else fails .. use "Other"
                            If elog.Source = "" Then
                                elog.Source = "Other"
                            End If
                        Catch ex3 As Exception

                        End Try
                    End Try

                End Try

                ' A new EventLog starts with an empty Source, and WriteEntry needs one. Writing
                ' under a source that is not registered makes the library try to register it. Any
                ' failure there is swallowed by the outer Catch.
                If elog.Source = "" Then
                    elog.Source = "Other"
                End If
                elog.WriteEntry(UnhandledErrorText)
            Catch wtf As Exception

            End Try

            Try
                ' Mail goes out only when the global flag is set. Send failures are ignored, so
                ' the message box still appears.
                If GMGlobal.Instance.sendErrEmail Then
                    ' The computer name is appended to the subject with no separator.
                    SendEmail("Automated GMII Error report" & My.Computer.Name, UnhandledErrorText)
                End If
            Catch wtf As Exception

            End Try

            ' Display error message
            MsgBox("Unexpected error has occured. " & e.Exception.Message.ToString & vbCrLf & "Application will now terminate.")
            ' Setting this to True makes the application close once this handler returns.
            e.ExitApplication = True

        End Sub

        ''' <summary>
        ''' Builds the message from the sender and recipient addresses in GMGlobal and sends it
        ''' synchronously. Using disposes the message after Send returns or throws.
        ''' </summary>
        Private Shared Sub SendEmail(ByVal mail_subject As String, ByVal mail_body As String)
            Using mail As New System.Net.Mail.MailMessage(GMGlobal.Instance.FromEmailAddress,
                          GMGlobal.Instance.ToEmailAddress, mail_subject, mail_body)

                Dim smtp As System.Net.Mail.SmtpClient = Nothing


                ' Credentials are used only when a user name is set.
                If GMGlobal.Instance.SMTPuserName = "" Then
                    smtp = New System.Net.Mail.SmtpClient(GMGlobal.Instance.SMTPserverName, GMGlobal.Instance.SMTPport)
                    ' With no user name set, default credentials are turned off, so the server is
                    ' contacted without logging in.
                    smtp.UseDefaultCredentials = False
                Else
                    smtp = New System.Net.Mail.SmtpClient(GMGlobal.Instance.SMTPserverName, GMGlobal.Instance.SMTPport)
                    smtp.Credentials = New System.Net.NetworkCredential(GMGlobal.Instance.SMTPuserName, GMGlobal.Instance.SMTPpassword)
                End If

                smtp.Send(mail)
            End Using
        End Sub

        ''' <summary>
        ''' Flattens an exception and its chain of inner exceptions into one block of text for the
        ''' stack-trace section.
        ''' </summary>
        Private Function CreateExceptionText(ByVal ex As Exception) As String
            Return formatException(ex).ToString
        End Function

        ''' <summary>
        ''' Works recursively: each level appends ex.ToString, a line of stars, and then the text of
        ''' its inner exception. The recursion stops at Nothing, which returns an empty string. With
        ''' one inner exception, the result is the outer text, stars, the inner text, stars, and a
        ''' blank line. Exception.ToString already includes inner exceptions, so inner text appears
        ''' more than once.
        ''' </summary>
        Private Function formatException(ByVal ex As Exception) As String
            Dim retval As String = String.Empty

            If ex Is Nothing Then
                retval = ""
            Else
                Dim strBuffer As New System.Text.StringBuilder
                strBuffer.AppendLine(ex.ToString)
                strBuffer.AppendLine("*******************************************")
                strBuffer.AppendLine(formatException(ex.InnerException).ToString)
                retval = strBuffer.ToString
            End If

            Return retval
        End Function

    End Class

End Namespace
