' Turns comma-separated call records into TMScallPosting objects and marks this device as
' file-connected with nothing sent back. ProcessInQ handles only records whose first field starts
' with "?O" and returns Nothing for all others. A record it cannot fully parse is still returned,
' but with BadData set instead of an error being raised. The properties below fix the outbound
' side: no output file, no divisor, no sending, and no ACK or ENQ.
Imports FENDALIOIdac
Public Class TMSDeviceTNGser
    Inherits TMSdevice

    Public Overrides Function ProcessInQ(ByVal inMsg As String) As Object
        ProcessInQ = Nothing
        Dim sMsg As String = inMsg
        ' Fields are read by position: 1 is the telephone number, 2 the room, 3 the date, 4 the
        ' start time, 5 the duration and 6 the cost. A record with too few fields throws inside
        ' the Try and comes back flagged as bad.
        Dim msgArray() As String = sMsg.Split(New Char() {","c})
        Dim cp As TMScallPosting
        If msgArray(0).StartsWith("?O") Then

            cp = New TMScallPosting
            Try
                cp.BadData = False
                cp.TelNumber = msgArray(1).Trim
                cp.Pin = String.Empty
                cp.Room = msgArray(2).Trim
                If IsDate(msgArray(3).Trim) Then
                    cp.StartDate = msgArray(3).Trim
                Else 'they insisted to add a time to the date and Date.TryParse does not handle it
                    cp.StartDate = msgArray(3).Substring(0, 10).Trim
                End If
                cp.StartTime = msgArray(4).Trim
                cp.Duration = msgArray(5).Trim
                ' A duration of four or five characters is taken as minutes:seconds and padded to
                ' hours:minutes:seconds, so "5:10" becomes "00:05:10". Other lengths are left as
                ' they are.
                Dim iLenStartTIME As Integer = Len(cp.Duration)
                If iLenStartTIME <= 5 Then
                    If iLenStartTIME = 5 Then
                        cp.Duration = "00:" & cp.Duration
                    ElseIf iLenStartTIME = 4 Then
                        cp.Duration = "00:0" & cp.Duration
                    End If
                End If
                ' Index 2 of this split is read further down, so a duration that still has fewer
                ' than three parts throws and marks the record as bad.
                Dim aStartTIME = Split(cp.Duration, ":")

                Dim nan As Integer = 0
                Try
                    nan = aStartTIME(1)
                Catch err As Exception

                End Try

                ' The hours part is kept and minutes over 59 are carried into it. For example, "75:10" is padded to
                ' "00:75:10", and 75 minutes becomes 01 hour and 15 minutes, giving "01:15:10".
                Dim iAddHours As Integer = CInt(Val(aStartTIME(0)))
                If nan > 0 Then
                    If nan > 59 Then
                        iAddHours += nan \ 60
                        nan = nan Mod 60
                    End If
                End If
                ' For example, "1:75:10" has seven characters and is not padded. The hours are 1
                ' plus 75 \ 60 = 2, the minutes are 75 Mod 60 = 15, and the result is "02:15:10".
                cp.Duration = Format(iAddHours, "00") & ":" & Format(nan, "00") & ":" & aStartTIME(2)
                ' Semicolons are removed from the cost field. A cost that is still not numeric is
                ' stored as "0" and the record is flagged.
                cp.Cost = msgArray(6).Replace(";", "").Trim
                If Not IsNumeric(cp.Cost) Then
                    cp.Cost = "0"
                    cp.BadData = True
                End If
                ' This check covers the ten-character fallback taken above, so a date that still
                ' does not parse only flags the record.
                If Not IsDate(cp.StartDate) Then cp.BadData = True
            Catch ex As Exception
                cp.BadData = True
            End Try
            ' The posting is returned even after an error, so callers have to check BadData rather
            ' than expect an exception.
            ProcessInQ = cp

        End If

    End Function

    Public Overrides Function ProcessOutQ(ByVal inqMsg As Object) As String
        ProcessOutQ = String.Empty

    End Function

    Public Overrides ReadOnly Property TMSconn() As Midas.ConnType
        Get
            Return Midas.ConnType.File
        End Get
    End Property

    Public Overrides ReadOnly Property TMStype() As Midas.TMStype
        Get
            Return Midas.TMStype.TNG
        End Get
    End Property

    Public Overrides ReadOnly Property TMSoutFileName() As String
        Get
            TMSoutFileName = String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property UseDivisor() As Boolean
        Get
            UseDivisor = False
        End Get
    End Property

    Public Overrides ReadOnly Property CanSendToTMS() As Boolean
        Get
            CanSendToTMS = False
        End Get
    End Property

    Public Overrides ReadOnly Property SendACKonMsg() As Boolean
        Get
            SendACKonMsg = False
        End Get
    End Property

    Public Overrides ReadOnly Property SendENQbeforeMsg() As Boolean
        Get
            SendENQbeforeMsg = False
        End Get
    End Property

End Class
