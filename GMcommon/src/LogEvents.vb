''' <summary>
''' Writes one entry to the event log for the GM programs (GMIIbase and the interface windows
''' built on it). Each Sources value has its event source, as GMinstall and GMIIadminLoad register
''' them ("Guest Manager II Log"); where that source is not registered, "Other" is used. A failing
''' write is ignored, as in the programs' other event log writes.
''' </summary>
Public Class LogEvents

    Public Enum Sources
        GMerror = 1
        GM = 2
        GMUtils = 3
        eResInt = 4
        eResLog = 5
    End Enum

    Public Enum eventID
        GenInfo = 1000
        Normal_Operation = 1001
        compilesp = 1100
        iicompilesp = 1101
        IIstarted = 1200
        IIsendAvailUpFail = 1201
        IInoneedAvail = 1202
        eRes_error1 = 1300
        eRes_NoChange = 1301
    End Enum

    Public Shared Sub Write(ByVal source As Sources, ByVal message As String, ByVal entryType As EventLogEntryType, ByVal id As eventID, ByVal category As Short)
        Dim sourceName As String
        Select Case source
            Case Sources.eResInt, Sources.eResLog
                sourceName = "GM_eRes"
            Case Sources.GMUtils
                sourceName = "Other"
            Case Else
                sourceName = "GMII"
        End Select
        Try
            If Not EventLog.SourceExists(sourceName) Then
                sourceName = "Other"
            End If
            ' Capped at 10,000 characters, as the crash report is.
            If message.Length > 10000 Then message = message.Substring(0, 10000)
            EventLog.WriteEntry(sourceName, message, entryType, id, category)
        Catch ex As Exception
        End Try
    End Sub

End Class
