Imports GMIIdac
Imports RalveRel
''' <summary>
''' Base for each switch type. ProcessInQ turns one received message into a TMScallPosting or
''' TMSRoomStatus, or returns Nothing when the message is not wanted. ProcessOutQ turns an outgoing
''' object into the text to send. The flags describe how the link to the switch is driven.
''' </summary>
Public MustInherit Class TMSdevice

    Public MustOverride Function ProcessInQ(ByVal inMsg As String) As Object
    Public MustOverride Function ProcessOutQ(ByVal inqMsg As Object) As String
    Public MustOverride ReadOnly Property TMStype() As Midas.TMStype
    Public MustOverride ReadOnly Property TMSconn() As Midas.ConnType
    Public MustOverride ReadOnly Property TMSoutFileName() As String
    Public MustOverride ReadOnly Property UseDivisor() As Boolean
    Public MustOverride ReadOnly Property CanSendToTMS() As Boolean
    Public MustOverride ReadOnly Property SendACKonMsg() As Boolean
    Public MustOverride ReadOnly Property SendENQbeforeMsg() As Boolean

End Class

Public Class TMSDeviceMan3000
    Inherits TMSdevice

    Public Overrides Function ProcessInQ(ByVal inMsg As String) As Object
        ' Overrides of Abstract function in base class
        Dim RetObj As Object
        RetObj = Nothing
        'Process received message delimited by commas 
        'Get the array of info
        Dim UB As String()
        ' Comma separated fields. Field 1 is the number, 2 the pin, 6 the room, 8 the date and
        ' time, 9 the duration and 10 the cost. Split always returns at least one element, so
        ' UB(0) cannot fail.
        UB = inMsg.Split(New Char() {","})
        ' Only lines starting "?O" are call records; any other line returns Nothing.
        If UB(0).StartsWith("?O") Then
             ' Call posting record
            Dim TM As TMScallPosting
            TM = New TMScallPosting
            Try
                TM.BadData = False
                TM.TelNumber = UB(1).Trim
                TM.Pin = UB(2).Trim
                TM.Room = UB(6).Trim
                ' Field 8 holds the date then the time. If it is not a date as a whole, the first
                ' 10 characters are the date. The time is read from position 11 on, so a field
                ' shorter than 11 characters throws and sets BadData.
                If IsDate(UB(8).Trim) Then
                    TM.StartDate = UB(8).Trim
                Else
                    TM.StartDate = UB(8).Substring(0, 10).Trim
                End If
                TM.StartTime = UB(8).Substring(11, Len(UB(8)) - 11).Trim ' text time
                TM.Duration = UB(9).Trim ' string value, format = hh:mm:ss
                Dim Ln As Integer = Len(TM.Duration)
                ' Short durations are padded to three parts. For example, "12:34" becomes
                ' "00:12:34" and "2:34" becomes "00:02:34". Other lengths are left as they are.
                If Ln <= 5 Then
                    If Ln = 5 Then
                        TM.Duration = "00:" & TM.Duration
                    ElseIf Ln = 4 Then
                        TM.Duration = "00:0" & TM.Duration
                    End If
                End If
                Dim DA() As String
                DA = Split(TM.Duration, ":")
                Dim ss As Integer = 0
                Try
                    ss = DA(1)
                Catch ex As Exception
                End Try
                Dim mm As Integer = Val(DA(0))
                ' The middle part divided by 60 is added to the first part. For example,
                ' "00:75:10" gives "01:15:10" and "01:05:10" gives "01:05:10". A non-numeric
                ' middle or first part counts as 0. A missing third part throws and sets BadData.
                If ss > 0 Then
                    If ss > 59 Then
                        mm = mm + ss \ 60
                        ss = ss Mod 60
                    End If
                End If
                TM.Duration = Format(mm, "00") & ":" & Format(ss, "00") & ":" & DA(2)
                ' The cost is kept as text with semicolons removed. A non-numeric cost or a bad
                ' date only sets BadData.
                TM.Cost = UB(10).Replace(";", "").Trim
                If Not IsNumeric(TM.Cost) Then
                    TM.BadData = True
                End If
                If Not IsDate(TM.StartDate) Then
                    TM.BadData = True
                End If
            Catch ex As Exception
                ' The posting is still returned when parsing fails, holding whatever fields were
                ' filled before the error.
                TM.BadData = True
            End Try
            RetObj = TM
        End If
        Return RetObj
    End Function

    Public Overrides Function ProcessOutQ(ByVal inqMsg As Object) As String
        ' Translate Out msg into required format
        ' Man3000 process outbound info by reading a file of wakeups which is updated by the BPS  and uploaded to the Man 3000
        Dim outMsg As String
        outMsg = String.Empty
        Return outMsg
    End Function

    Public Overrides ReadOnly Property TMSconn() As Midas.ConnType
        Get
            Return Midas.ConnType.File
        End Get
    End Property

    Public Overrides ReadOnly Property TMStype() As Midas.TMStype
        Get
            Return Midas.TMStype.MAN3000
        End Get
    End Property

    Public Overrides ReadOnly Property TMSoutFileName() As String
        Get
            Dim strRetval As String = String.Empty
            'No File name required
            Return strRetval
        End Get
    End Property

    Public Overrides ReadOnly Property UseDivisor() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanSendToTMS() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SendACKonMsg() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SendENQbeforeMsg() As Boolean
        Get
            Return False
        End Get
    End Property

End Class

Public Class TMSDeviceMidasSER
    Inherits TMSdevice

    Public Overrides Function ProcessInQ(ByVal inMsg As String) As Object
        ' Overrides of Abstract function in base class
        Dim RetObj As Object
        RetObj = Nothing
        Try
            'Process received message
            'Get the array of info
            Dim msgPrefix As String
            ' CR, LF, NUL and ENQ are dropped anywhere in the text. Anything before the first SOH
            ' is dropped. The remaining SOH, STX and ETX are then removed, so the type code is the
            ' first two characters of the body.
            inMsg = inMsg.Replace(Chr(13), "").Replace(Chr(10), "").Replace(Chr(0), "").Replace(Chr(5), "")
            Dim start As Integer = inMsg.IndexOf(Chr(1))
            If start > 0 Then inMsg = inMsg.Substring(start, inMsg.Length - start)
            inMsg = inMsg.Trim()
            inMsg = inMsg.Replace(Chr(2), "").Replace(Chr(3), "").Replace(Chr(1), "")
            ' A body shorter than two characters throws here and yields Nothing. The type code is
            ' matched in any case.
            msgPrefix = inMsg.Substring(0, 2).ToUpper
            Select Case msgPrefix
                Case "CR"
                    RetObj = TranslateCR(inMsg)
                Case "RS"
                    RetObj = TranslateRS(inMsg)
                Case Else
                    'unknown message type or not required
            End Select
        Catch ex As Exception
        End Try
        Return RetObj
    End Function

    Private Function TranslateCR(ByVal inMsg As String) As Object
        ' Call posting record
        Dim RetObj As Object
        RetObj = Nothing

        Dim TM As TMScallPosting
        TM = New TMScallPosting
        Try
            ' Fixed positions, counted from 0: time hhmm at 2, room at 7 (5 chars), duration at 13
            ' (4 digits), number at 18 (8 chars), cost at 37 (6 chars). A shorter message throws
            ' and yields Nothing.
            TM.Room = inMsg.Substring(7, 5).Trim
            'Ignore the billiard room (room = '     ' )
            If TM.Room <> "" Then
                TM.TelNumber = inMsg.Substring(18, 8).Trim
                ' remove any # , * or ' from the number
                TM.TelNumber = TM.TelNumber.Replace("*", "").Replace("#", "").Replace("'", "")
                TM.StartTime = inMsg.Substring(2, 2) & ":" & inMsg.Substring(4, 2)
                'This device only send the call info at the end of the calll
                Dim mydate As DateTime = Now
                ' The message has no date field, so the date of processing is used. A call started
                ' before midnight but processed after it gets the later date.
                TM.StartDate = mydate.ToShortDateString
                '-- compute DUR
                Dim ss As Integer = 0
                Dim dsec As Integer = 0
                Dim mm As Integer = 0
                ' The first two digits are converted as if they were seconds over 59; the last two
                ' are hundredths of a minute. For example, "0325" gives "00:03:15" and "7550" gives
                ' "01:15:30". A non-numeric duration gives "00:00:00".
                If IsNumeric(inMsg.Substring(13, 4).Trim) Then
                    Try
                        ss = inMsg.Substring(13, 2).Trim
                        dsec = inMsg.Substring(15, 2).Trim  'Its in decimal of the minute
                        dsec = dsec * 60 \ 100
                        'convert ss to mm:ss
                    Catch ex As Exception
                    End Try
                    If ss > 59 Then
                        mm = ss \ 60
                        ss = ss - (mm * 60)
                    End If
                End If
                TM.Duration = mm.ToString("00") & ":" & ss.ToString("00") & ":" & dsec.ToString("00")
                ' The cost is passed on as a number, "001250" becomes 1250, which the interface
                ' divides by the Cost Divisor setting. A non-numeric cost sets BadData, but the
                ' record is still returned.
                TM.Cost = inMsg.Substring(37, 6).Trim
                If Not IsNumeric(TM.Cost) Then
                    TM.BadData = True
                Else
                    Dim tcst As Decimal = 0
                    Try
                        tcst = TM.Cost
                        TM.Cost = tcst.ToString
                    Catch ex As Exception
                    End Try
                End If
                RetObj = TM
            End If
        Catch ex As Exception
        End Try
        Return RetObj

    End Function

    Private Function TranslateRS(ByVal inMsg As String) As Object
        ' Room status record
        Dim RetObj As Object
        RetObj = Nothing
        Dim rs As TMSRoomStatus
        rs = New TMSRoomStatus  'in case of error creating thies objects
        Try
            ' The status code sits at positions 13 and 14.
            rs.Room = inMsg.Substring(7, 5).Trim
            If IsNumeric(inMsg.Substring(13, 2)) Then
                Select Case CInt(inMsg.Substring(13, 2))
                    Case 1
                        rs.Status = "C"
                    Case 2
                        rs.Status = "D"
                    Case Else
                        rs.Status = "XX"  'not wanted
                End Select
            Else
                rs.Status = "XX"  'not wanted
            End If
            ' Only code 1 (clean) and code 2 (dirty) are returned; every other code gives Nothing.
            If rs.Status <> "XX" Then RetObj = rs  'pass only clean and dirty
        Catch ex As Exception
            'eat the exception
        End Try
        Return RetObj
    End Function

    Public Overrides Function ProcessOutQ(ByVal inqMsg As Object) As String
        ' Translate Out msg into required format
        Dim outMsg As String
        outMsg = String.Empty
        Return outMsg
    End Function

    ''' <summary>
    ''' Serial link: an ENQ is sent before each message and an ACK on each message received.
    ''' </summary>
    Public Overrides ReadOnly Property TMSconn() As Midas.ConnType
        Get
            Return Midas.ConnType.Serial
        End Get
    End Property

    Public Overrides ReadOnly Property TMStype() As Midas.TMStype
        Get
            Return Midas.TMStype.Midas
        End Get
    End Property

    Public Overrides ReadOnly Property TMSoutFileName() As String
        Get
            Dim strRetval As String = String.Empty
            'No File name required
            Return strRetval
        End Get
    End Property

    Public Overrides ReadOnly Property UseDivisor() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanSendToTMS() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SendACKonMsg() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SendENQbeforeMsg() As Boolean
        Get
            Return True
        End Get
    End Property

End Class

Public Class TMSDeviceMidasTCP
    Inherits TMSdevice

    Private Const cCheckoutAction As String = "2"
    Private Const cCheckinAction As String = "3"
    Private Const cVIPstatus As String = "0"
    Private Const cLanguageValue As String = "English"
    Private Const cLangCodeValue As String = "01"

    Private GDobj As GuestData
    Private WUMobj As WakeUpM

    ''' <summary>
    ''' The record carries the same CR/RS body as on the serial link, so the serial parser reads it.
    ''' </summary>
    Public Overrides Function ProcessInQ(ByVal inMsg As String) As Object
        ' Overrides of Abstract function in base class
        'This message is passed from the service which closes the connection and sends an ACK
        Return New TMSDeviceMidasSER().ProcessInQ(inMsg)
    End Function

    Public Overrides Function ProcessOutQ(ByVal inqMsg As Object) As String
        ' Translate Out msg into required format
        ' in Midas the tcp service manages the translation, the data send to this service is a particular structure which depends
        ' on what range of microtel data exists in our area, if any, in the device eeprom.
        ' Midas  process outbound info by pushing messages to the Midas
        Dim outMsg As String
        outMsg = String.Empty
        ' Check-in/out as GuestData, wake-up as WakeUpM: the fields in their order, comma separated.
        If TypeOf inqMsg Is TMScheckIn OrElse TypeOf inqMsg Is TMScheckOut Then
            GDobj.MsgType = "0" : GDobj.MsgDate = Now.ToString("yyyyMMdd") : GDobj.MsgTime = Now.ToString("HHmmss") : GDobj.Room = inqMsg.TelExt
            GDobj.Action = If(TypeOf inqMsg Is TMScheckIn AndAlso UCase(inqMsg.Direction) <> "O", cCheckinAction, cCheckoutAction)
            GDobj.VIP = cVIPstatus : GDobj.Language = cLanguageValue : GDobj.LangCode = cLangCodeValue : GDobj.Pin = ""
            GDobj.ResNo = If(GDobj.Action = cCheckinAction, inqMsg.ResNumber, "")
            GDobj.GuestName = If(GDobj.Action = cCheckinAction, Left(inqMsg.GuestName, 25), "ZZZ")
            outMsg = String.Join(",", GDobj.MsgType, GDobj.MsgDate, GDobj.MsgTime, GDobj.Room, GDobj.Action, GDobj.VIP, GDobj.ResNo, GDobj.Language, GDobj.LangCode, GDobj.GuestName, GDobj.Pin)
        ElseIf TypeOf inqMsg Is TMSwakeUp Then
            WUMobj.MSgType = "4" : WUMobj.MsgDate = Now.ToString("yyyyMMdd") : WUMobj.WakeUpTime = inqMsg.WakeUpTime & "00" : WUMobj.Room = inqMsg.TelExt : WUMobj.LangCode = cLangCodeValue : WUMobj.Status = "0"
            outMsg = String.Join(",", WUMobj.MSgType, WUMobj.MsgDate, WUMobj.WakeUpTime, WUMobj.Room, WUMobj.LangCode, WUMobj.Status)
        End If
        Return outMsg
    End Function

    Public Overrides ReadOnly Property TMSconn() As Midas.ConnType
        Get
            Return Midas.ConnType.TCP_IP
        End Get
    End Property

    Public Overrides ReadOnly Property TMStype() As Midas.TMStype
        Get
            Return Midas.TMStype.Midas
        End Get
    End Property

    Public Overrides ReadOnly Property TMSoutFileName() As String
        Get
            Dim strRetval As String = String.Empty
            'No File name required
            Return strRetval
        End Get
    End Property

    Public Overrides ReadOnly Property UseDivisor() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanSendToTMS() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SendACKonMsg() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SendENQbeforeMsg() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Structure GuestData
        Public MsgType As String 'type of message, must be '0'
        Public MsgDate As String 'Date of occupation yyyymmdd
        Public MsgTime As String 'time of query hhmmss
        Public Room As String 'root no 1 to 5 chas
        Public Action As String  '2=checkout,3=checkin,6=Body service
        Public VIP As String ' puts name in red,dept inversed on screen, = '0' only here
        Public ResNo As String  'Res no for this stay
        Public Language As String 'clear text only
        Public LangCode As String '2 chars, 01,02 e t c, = "01" only here
        Public GuestName As String 'clear text name, max 25 chars, 'ZZZ' if no guest
        Public Pin As String  'Password for room status i.e. set checked in, = "" only here
    End Structure

    Private Structure WakeUpM
        Public MSgType As String 'type of message, '4'
        Public MsgDate As String 'Current date of query yyyymmdd
        Public WakeUpTime As String 'Requested wakeup time hhmmss
        Public Room As String 'root no 1 to 5 chars
        Public LangCode As String 'not used yet, = "01" only here
        Public Status As String 'status of wakeup 0=MidasCalling,1=Service Called,2=Service set, = '0' only here
    End Structure
End Class

Public Class TMSDeviceMStel
    Inherits TMSdevice

    Public Overrides Function ProcessInQ(ByVal inMsg As String) As Object
        ' Overrides of Abstract function in base class
        Dim RetObj As Object
        RetObj = Nothing
        'Process received message delimited by commas 
        'Get the array of info
        Dim UB As String()
        ' Same "?O" comma layout as the Man3000. In field 1, "clean" or "dirty" in any case gives
        ' a room status, "maintenance" gives Nothing, and anything else is read as a call posting.
        UB = inMsg.Split(New Char() {","})
        Dim RS As TMSRoomStatus
        RS = New TMSRoomStatus
        RS.MsgType = ""
        If UB(0).StartsWith("?O") Then
            ' Either RoomStatus msgs if second field is "Clean" or "dirty" or "maintenance" or a  Call posting record
            ' eat any exception - check the error msg as to the problem later
            Try
                Select Case UB(1).Trim.ToLower
                    Case "clean"
                        RS.MsgType = UB(1).Trim.ToLower
                        RS.Room = UB(6).Trim
                        RS.Status = "C"
                        If IsDate(UB(8).Trim) Then
                            RS.MsgDate = UB(8).Trim
                        Else
                            RS.MsgDate = UB(8).Substring(0, 10).Trim
                        End If
                        RS.MsgTime = UB(8).Substring(11, Len(UB(8)) - 11).Trim ' text time
                        RetObj = RS
                        GoTo ProcRet
                    Case "dirty"
                        RS.MsgType = UB(1).Trim.ToLower
                        RS.Room = UB(6).Trim
                        RS.Status = "D"
                        If IsDate(UB(8).Trim) Then
                            RS.MsgDate = UB(8).Trim
                        Else
                            RS.MsgDate = UB(8).Substring(0, 10).Trim
                        End If
                        RS.MsgTime = UB(8).Substring(11, Len(UB(8)) - 11).Trim ' text time
                        RetObj = RS
                        GoTo ProcRet
                    Case "maintenance"
                        RS.MsgType = UB(1).Trim.ToLower
                        ' MsgType is set, so the call posting branch is skipped and the result is
                        ' Nothing.
                        GoTo ProcRet
                End Select
            Catch ex As Exception
                'eat the exception - but no valid msg type detected , goto call posting 
            End Try
ProcRet:
            ' MsgType is set before any field that can fail. A clean or dirty line with bad later
            ' fields therefore returns Nothing, not a call posting. Only a line whose field 1 is
            ' missing or is not a status word is read as a call.
            If RS.MsgType = "" Then
                ' Call posting record
                Dim TM As TMScallPosting
                TM = New TMScallPosting
                Try
                    TM.BadData = False
                    TM.TelNumber = UB(1).Trim
                    TM.Pin = UB(2).Trim
                    TM.Room = UB(6).Trim
                    If IsDate(UB(8).Trim) Then
                        TM.StartDate = UB(8).Trim
                    Else
                        TM.StartDate = UB(8).Substring(0, 10).Trim
                    End If
                    TM.StartTime = UB(8).Substring(11, Len(UB(8)) - 11).Trim ' text time
                    TM.Duration = UB(9).Trim ' string value, format = hh:mm:ss
                    Dim Ln As Integer = Len(TM.Duration)
                    If Ln <= 5 Then
                        If Ln = 5 Then
                            TM.Duration = "00:" & TM.Duration
                        ElseIf Ln = 4 Then
                            TM.Duration = "00:0" & TM.Duration
                        End If
                    End If
                    Dim DA() As String
                    DA = Split(TM.Duration, ":")
                    Dim ss As Integer = 0
                    Try
                        ss = DA(1)
                    Catch ex As Exception
                    End Try
                    Dim mm As Integer = Val(DA(0))
                    If ss > 0 Then
                        If ss > 59 Then
                            mm = mm + ss \ 60
                            ss = ss Mod 60
                        End If
                    End If
                    ' Same duration rule as the Man3000: the middle part divided by 60 is added
                    ' to the first part.
                    TM.Duration = Format(mm, "00") & ":" & Format(ss, "00") & ":" & DA(2)
                    TM.Cost = UB(10).Replace(";", "").Trim
                    If Not IsNumeric(TM.Cost) Then
                        TM.BadData = True
                    End If
                    If Not IsDate(TM.StartDate) Then
                        TM.BadData = True
                    End If
                Catch ex As Exception
                    ' The posting is still returned when parsing fails, holding whatever fields
                    ' were filled before the error.
                    TM.BadData = True
                End Try
                RetObj = TM
            End If
        End If
        Return RetObj
    End Function

    Public Overrides Function ProcessOutQ(ByVal inqMsg As Object) As String
        ' Translate Out msg into required format
        ' Mstel only Posts aplhanumeric in.out iformation - in from Conf extension, out from pid ext
        Dim CkIn As TMScheckIn
        CkIn = New TMScheckIn
        Dim CkOut As TMScheckOut
        CkOut = New TMScheckOut
        Dim MSg As String
        Dim WU As TMSwakeUp
        WU = New TMSwakeUp
        MSg = String.Empty
        Dim ucc As TMScheckIn
        Dim ucO As TMScheckOut
        Try
            Dim ck As Object
            ck = inqMsg
            If Not ck Is Nothing Then
                ' A check-in is written as "<ext>,in", or as "<ext>,out" when Direction is "O" in
                ' any case. A missing or other Direction counts as in.
                If ck.GetType().IsInstanceOfType(CkIn) Then
                    ucc = ck
                    If ucc.Direction Is Nothing Then
                        MSg = ucc.TelExt & ",in"
                    Else
                        If ucc.Direction.ToUpper = "O" Then
                            MSg = ucc.TelExt & ",out"
                        Else
                            MSg = ucc.TelExt & ",in"
                        End If
                    End If
                End If
                ' A check-out is always written as "<ext>,out". Nothing or any other object type
                ' gives an empty string.
                If ck.GetType().IsInstanceOfType(CkOut) Then
                    ucO = ck
                    MSg = ucO.TelExt & ",out"
                End If
            End If
        Catch ex As Exception
            'do a little thing to prevent the car crash as the last obstacle falls
        End Try
        Return MSg
    End Function

    Public Overrides ReadOnly Property TMSconn() As Midas.ConnType
        Get
            Return Midas.ConnType.File
        End Get
    End Property

    Public Overrides ReadOnly Property TMStype() As Midas.TMStype
        Get
            Return Midas.TMStype.MStel
        End Get
    End Property

    Public Overrides ReadOnly Property TMSoutFileName() As String
        Get
            ' File link: outbound lines are written to this file name.
            Dim strRetval As String = "MSinout.txt"
            Return strRetval
        End Get
    End Property


    Public Overrides ReadOnly Property UseDivisor() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanSendToTMS() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SendACKonMsg() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SendENQbeforeMsg() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
