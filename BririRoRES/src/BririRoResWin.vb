Imports SeltaRel
Imports SeltaRel._Settings
Imports BRADEFEN
Imports BRADEFEN._Settings
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports RO = OTA_HRNrq

Public Class BririRoResWin
    Inherits GMcommon.GMIIbase

    Dim DataDir As String = "e:\xmlin1\"
    Dim CheckCommsMins As Integer = 0
    Dim SendAvailUpdates As Integer = 60
    Dim DoAvailUpdatesMins As Integer = 10
    Dim TimerCycleSecs As Integer = 1
    Dim cfList As ConfigList = Nothing
    Dim timAvail As Date
    Dim timComms As Date
    Dim bBusy As Boolean = False '-- Busy processing queries
    Dim bldr As New System.Data.SqlClient.SqlConnectionStringBuilder
    Dim PerfTimer As Date = Now

    Dim Period As Integer = 360 '-- size of grid in days
    Dim xmlNext As String = String.Empty

    Dim SequenceNumber As Integer = 1
    Dim EchoToken As String = ""

    Dim pSeqNo As Integer = 1
    Dim pEchoToken As String = ""
    Dim EndofTransfer As Boolean = False

    Dim failed As Boolean = False
    Dim FailMess As String = String.Empty
    Dim progDir As String = String.Empty
    Dim bDebugMode As Boolean = False
    Dim DebugDBid As Integer = 1

    Dim bLastMessEnq As Boolean = False
    Dim bForced As Boolean = False

    Dim SchemaByPass As Boolean = False
    Dim LastClearDownDate As DateTime = Now

    Dim bInternetError As Boolean = False '-- indicates if there is an access to eRes Server
    Dim RepIntErrorCount As Integer = 0

    Dim bForcedClose As Boolean = False


    Private Sub BririRoRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If SystemInformation.TerminalServerSession Then End

        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
        NotifyIcon.BalloonTipText = "eRes interface Starting up"
        NotifyIcon.BalloonTipTitle = "Guest manager"
        NotifyIcon.Text = "Guest Manager eRes internet Interface"
        NotifyIcon.Icon = Me.Icon

        Dim s As String
        For Each s In My.Application.CommandLineArgs
            If s.Contains("wait") Then
                Threading.Thread.Sleep(30000)
            End If
        Next
        NotifyIcon.ShowBalloonTip(1000)

        MsgCaption = "Guest Manager eRes interface"
        Try
            LoadDatabase()
            LoadeResDatabase()
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            End
        End Try

        Try
            debugMode(True)
            '-- establishing the "program directory - for error reporting"
            progDir = My.Computer.FileSystem.CurrentDirectory.ToString

            DataDir = Environment.GetEnvironmentVariable("temp") & "\"

            '-- setting up the Config for this interface
            cfList = ConfigList.Create

            '-- if there are no config records - should terminate
            If cfList Is Nothing OrElse cfList.Count = 0 Then
                MessageBox.Show("There is nothing to interface to eRes")
                Me.Close()
            End If

            msgMess = "There are invalid OTA parameters;" & vbCrLf
            Dim cRec As Config
            For Each cRec In cfList
                If cRec.EngineType = "eRes" Then

                    bldr.DataSource = cRec.Server.ToString
                    bldr.InitialCatalog = cRec.DBname.ToString
                    bldr.IntegratedSecurity = False
                    bldr.Pooling = True
                    bldr.UserID = cRec.UserID.ToString
                    bldr.Password = cRec.SQLpass.ToString

                    DBconnGM2(bldr.ConnectionString.ToString)

                    Dim rrt As RoomRate
                    '-- Checking the roomrate type
                    rrt = RoomRate.Create(cRec.RoomRateDesc, cRec.RoomRateType)
                    If Not rrt.Exist Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  RoomRate:[" & cRec.RoomRateDesc & "] and Type [" & cRec.RoomRateType & "] do not exist. " & vbCrLf
                        bForcedClose = True
                    End If

                    Dim PT As PaymentType
                    '-- Checking the payment type
                    PT = PaymentType.Create(cRec.PayType)
                    If Not PT.Exist Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  Payment type for deposits:[" & cRec.PayType & "] does not exist. " & vbCrLf
                        bForcedClose = True
                    End If

                    If cRec.HotelCode = "" Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  There is no HotelCode. " & vbCrLf
                        bForcedClose = True
                    End If

                    If cRec.UserName = "" Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  There is no API user name. " & vbCrLf
                        bForcedClose = True
                    End If

                    If cRec.UserPassword = "" Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  There is no API user password. " & vbCrLf
                        bForcedClose = True
                    End If

                    Dim ResType As ReservationType
                    '-- Checking the Reservation Type
                    ResType = ReservationType.Create(cRec.ResType)
                    If Not ResType.Exist Then
                        msgMess = msgMess & "Company Name :[" & cRec.CompanyName & "]  The default reservation Type does not exist. " & vbCrLf
                        bForcedClose = True
                    End If
                End If
            Next

            If bForcedClose Then
                msgMess = msgMess & vbCrLf & "Please correct."
                LogEvents.Write(LogEvents.Sources.eResInt, msgMess, EventLogEntryType.Error, LogEvents.eventID.eRes_error1, 1)
                msgMess = "There are errors in the parameter files. Please see Event Log for details." & vbCrLf & "Will now terminate."
                msgButtons = MessageBoxButtons.OK
                MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
                Me.Close()
            End If

            msgMess = ""
            lblLastUpdate.Text = "Never"
            Dim bSet As Boolean = True
            Dim mostrecentdateCRS As Date = New Date(1899, 12, 31, 0, 0, 1)
            For Each cRec In cfList
                If cRec.EngineType = "eRes" Then
                    If cRec.Locked = "N" And bSet Then
                        CheckCommsMins = cRec.CheckComms - 1
                        If CheckCommsMins < 0 Then CheckCommsMins = 0
                        SendAvailUpdates = cRec.SendFullUpdates
                        If SendAvailUpdates < 0 Then SendAvailUpdates = 1
                        bSet = False
                        SeltaRel._Settings.ThisHotel(cRec.CompanyName)
                    End If
                    If cRec.LastResCheck.Year <> 1899 AndAlso cRec.LastResCheck > mostrecentdateCRS Then
                        mostrecentdateCRS = cRec.LastResCheck
                    End If
                End If
            Next
            If mostrecentdateCRS.Year <> 1899 Then
                lblLastUpdate.Text = mostrecentdateCRS.ToString(("dd/MM/yyyy HH:mm:ss"))
            End If

            LoadOTAcodes()

            Dim i As Integer = 1
            Do Until i > 5
                Try
                    If My.Computer.FileSystem.FileExists(DataDir.ToString & "AvailLst_eRes.sti" & i.ToString) Then
                        My.Computer.FileSystem.DeleteFile(DataDir.ToString & "AvailLst_eRes.sti" & i.ToString)
                    End If
                Catch xx As Exception
                End Try
                i = i + 1
            Loop
            timAvail = Now.AddMinutes(-1 * SendAvailUpdates)
            timComms = Now.AddMinutes(-1 * CheckCommsMins)

            Timer.Interval = 5000
            Timer.Start()

            Dim Rlog As eResLog
            Rlog = eResLog.Create(0)
            Rlog.UpdateTime = Now()
            Rlog.RecType = "eRes - interface has started."
            Rlog.Save()

            LogEvents.Write(LogEvents.Sources.eResInt, "eRes - interface has started:", EventLogEntryType.Information, LogEvents.eventID.Normal_Operation, 1)

        Catch ex As Exception
            msgMess = "Errors in eRes interface Startup." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            NotifyIcon.Visible = False
            End
        End Try

    End Sub

    Private Sub GMin1WIN_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not bForcedClose Then
            Dim Rlog As eResLog
            Rlog = eResLog.Create(0)
            Rlog.UpdateTime = Now()
            Rlog.RecType = "CLOSING DOWN Guest Manager to eRes interface."
            Rlog.Save()
            LogEvents.Write(LogEvents.Sources.GMUtils, "CLOSING DOWN Guest Manager to eRes interface.", EventLogEntryType.Information, LogEvents.eventID.Normal_Operation, 1)
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        '-- each time down this
        Timer.Stop()
        Try
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            Application.DoEvents()
            bDebugMode = True : DebugDBid = 2
            SchemaByPass = True
            Application.DoEvents()
            bDebugMode = False

            If Int((Now - timComms).TotalMinutes) > CheckCommsMins Then
                Run_Comms()
                timComms = Now()
            End If

        Catch ex As Exception
            '-- keep running - do not stop the service - this is vital service - want to keep it going
            Dim uh As New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrHandler(My.Application, uh, "In Timer_Tick")
        End Try
        Application.DoEvents()

        Timer.Interval = TimerCycleSecs * 1000
        Timer.Start()

    End Sub

    Private Sub Run_Availability()
        bBusy = True
        Try
            cfList = ConfigList.Create
            For Each cRec As Config In cfList
                If cRec.Locked = "N" And cRec.EngineType = "eRes" Then
                    UpdateAvailability(cRec)
                    cRec.LastUpdate = Now
                    cRec.Save()
                End If
            Next
        Catch ex As Exception
        End Try
        bBusy = False

    End Sub

    Private Sub UpdateAvailability(ByRef cfRec As Config)
        PerfTimer = Now()

        Dim vhQty(,) As Integer
        Dim ListOT As SeltaRel.Availability
        Dim vhRooms(,) As Integer
        Dim vhRS(,) As Integer
        Dim vhRA(,) As Integer

        Dim ts As TimeSpan = Now() - cfRec.LastFullUpdate

        bldr.DataSource = cfRec.Server.ToString
        bldr.InitialCatalog = cfRec.DBname.ToString
        bldr.IntegratedSecurity = False
        bldr.Pooling = True
        bldr.UserID = cfRec.UserID.ToString
        bldr.Password = cfRec.SQLpass.ToString

        DBconnGM2(bldr.ConnectionString.ToString)
        Dim DT As Date
        Dim Opt As Options = Options.Create("BusDate")
        Dim i As Integer
        DT = Opt.AuxDate1
        Dim rest As New Date(2099, 12, 31, 0, 0, 1)
        If DT = rest Then Exit Sub

        Dim DTend As Date = DT.AddMonths(cfRec.MakeAvailable)
        Dim DTS As Integer = CInt(Format(DT, "yyyyMMdd"))
        Dim DTE As Integer = CInt(Format(DTend, "yyyyMMdd"))
        ts = DTend - DT
        Period = ts.Days

        '-- ensure arrays are set to zero

        Dim vhOTAgrp As String() = Nothing
        Dim vhRTgrp As String() = Nothing
        ReDim Preserve vhOTAgrp(1)
        ReDim Preserve vhRTgrp(1)
        Dim vhActive As Boolean() = Nothing
        ReDim Preserve vhActive(1)

        Dim RTcount As Integer = 0

        Dim ListRT As RoomTypeList
        Dim RTrecs As RoomTypes
        ListRT = RoomTypeList.Create(cfRec.DBid)
        For Each RTrecs In ListRT
            If RTrecs.Active = "Y" Then
                RTcount = RTcount + 1
                ReDim Preserve vhOTAgrp(RTcount)
                ReDim Preserve vhRTgrp(RTcount)
                ReDim Preserve vhActive(RTcount)
                vhOTAgrp(RTcount) = RTrecs.GMRoomType.ToString
                vhRTgrp(RTcount) = RTrecs.OTARoomType.ToString
                vhActive(RTcount) = False
            End If
        Next

        If RTcount = 0 Then
            Dim Rlog As eResLog
            Rlog = eResLog.Create(0)
            Rlog.eResNo = "0"
            Rlog.ResNo = ""
            Rlog.UpdateTime = Now()
            Rlog.RecType = "There are no active OTA rooms ! Please fix...."
            Rlog.Save()
            Exit Sub
        End If

        Dim DTRT As DataTable
        Dim DTRO As DataTable
        Dim DTMN As DataTable

        DTRT = HelperRes.RoomTypeCount()
        DTRO = HelperRes.RoomTypeOccupied(DTS, DTE)
        DTMN = HelperRes.RoomTypeMaint(DTS)

        ReDim vhQty(Period, UBound(vhOTAgrp))
        ReDim vhRooms(Period, UBound(vhOTAgrp))
        ReDim vhRA(Period, UBound(vhOTAgrp))
        ReDim vhRS(Period, UBound(vhOTAgrp))

        Dim row As DataRow
        Dim dr As DataRow
        For Each row In DTRT.Rows

            For i = 1 To UBound(vhOTAgrp)
                If row("Ghost").ToString = "Y" Then
                    If vhOTAgrp(i) = row("RoomType").ToString Then
                        For z = 1 To Period
                            vhRooms(z, i) = CInt(row("TypeCount"))
                        Next
                        If cfRec.ListGhost = "Y" Then
                            vhActive(i) = True
                        End If
                    End If
                Else
                    If vhOTAgrp(i) = row("RoomType").ToString Then
                        For z = 1 To Period
                            vhQty(z, i) = CInt(row("TypeCount"))
                            vhRA(z, i) = CInt(row("TypeCount"))
                        Next
                    End If
                End If
            Next
        Next

        Dim AC As Integer
        Dim ind As Integer
        Dim RTname As String
        Dim RTn As Integer
        Dim RTcd As Date
        Dim StEnd As Integer
        Dim StStart As Integer
        Dim tsb As TimeSpan
        Dim DTtoS As Date
        Dim NOD As Integer
        Dim Ghost As String
        Dim NoR As Integer

        For Each dr In DTRO.Rows

            RTname = dr("RoomType").ToString

            RTn = 0
            For ind = 1 To UBound(vhOTAgrp)
                If vhOTAgrp(ind) = RTname.ToString Then
                    RTn = ind
                    Exit For
                End If
            Next

            If RTn > 0 Then

                RTcd = CDate(dr("StartDate"))
                DTtoS = CDate(dr("EndDate"))
                NOD = CInt(dr("NOD"))
                Ghost = dr("Ghost").ToString
                NoR = CInt(dr("Days"))

                If RTcd < DT Then RTcd = DT
                If DTtoS > DT.AddDays(Period) Then DTtoS = DT.AddDays(Period)

                tsb = DTtoS - RTcd
                NOD = tsb.Days

                tsb = RTcd - DT
                StStart = tsb.Days + 1

                tsb = DTtoS - DT
                StEnd = tsb.Days

                If Ghost = "Y" Then
                    For AC = StStart To StEnd
                        vhRooms(AC, RTn) = vhRooms(AC, RTn) - NoR
                    Next
                Else
                    For AC = StStart To StEnd
                        vhQty(AC, RTn) = vhQty(AC, RTn) - NoR
                        vhRS(AC, RTn) = vhRS(AC, RTn) + NoR
                    Next
                End If
            End If
        Next

        For Each dr In DTMN.Rows

            RTname = dr("RoomType").ToString

            RTn = 0
            For ind = 1 To UBound(vhOTAgrp)
                If vhOTAgrp(ind) = RTname.ToString Then
                    RTn = ind
                    Exit For
                End If
            Next

            If RTn > 0 Then

                RTcd = CDate(dr("StartDate"))
                DTtoS = CDate(dr("EndDate"))
                NOD = CInt(dr("NOD"))
                NoR = CInt(dr("Days"))

                If RTcd < DT Then RTcd = DT
                If DTtoS > DT.AddDays(Period) Then DTtoS = DT.AddDays(Period)

                tsb = DTtoS - RTcd
                NOD = tsb.Days

                tsb = RTcd - DT
                StStart = tsb.Days + 1

                tsb = DTtoS - DT
                StEnd = tsb.Days

                For AC = StStart To StEnd
                    vhQty(AC, RTn) = vhQty(AC, RTn) - NoR
                    vhRA(AC, RTn) = vhRA(AC, RTn) - NoR
                Next

            End If
        Next

        ListOT = Nothing
        Dim CalDT As Date = DT
        Dim pTime As Date = Now()

        For AC = 1 To Period
            For StEnd = 1 To UBound(vhRTgrp)
                CalDT = DT.AddDays(AC - 1)
                ListOT = SeltaRel.Availability.Create(cfRec.DBid, vhRTgrp(StEnd).ToString, CalDT, SeltaRel.Availability.ActType.Available)
                If ListOT.CalDate = pTime Then
                    ListOT.QtyCalculated = ListOT.QtyCalculated + vhQty(AC, StEnd)
                    ListOT.RoomsSold = ListOT.RoomsSold + vhRS(AC, StEnd)
                    ListOT.AvailableRooms = ListOT.AvailableRooms + vhRA(AC, StEnd)
                Else
                    ListOT.QtyCalculated = vhQty(AC, StEnd)
                    ListOT.RoomsSold = vhRS(AC, StEnd)
                    ListOT.AvailableRooms = vhRA(AC, StEnd)
                End If
                ListOT.CalDate = pTime
                ListOT.Save()

                If vhActive(StEnd) = True Then
                    ListOT = SeltaRel.Availability.Create(cfRec.DBid, vhRTgrp(StEnd).ToString, CalDT, SeltaRel.Availability.ActType.NoGhostAvail)
                    If ListOT.CalDate = pTime Then
                        ListOT.QtyCalculated = ListOT.QtyCalculated + vhRooms(AC, StEnd)
                    Else
                        ListOT.QtyCalculated = vhRooms(AC, StEnd)
                    End If
                    ListOT.CalDate = pTime
                    ListOT.Save()
                End If
                Application.DoEvents()
            Next
        Next

        '-- Clear Down old AvailabilitySumm files - to a year back
        HelperTask.AvailabilityTidy(DTS, DTE)
        HelperTask.UnusedTypeAvailability(cfRec.DBid, "", SeltaRel.Availability.ActType.Available)
        HelperTask.UnusedTypeAvailability(cfRec.DBid, "", SeltaRel.Availability.ActType.NoGhostAvail)
        For AC = 1 To UBound(vhRTgrp)
            If Not vhActive(AC) Then HelperTask.UnusedTypeAvailability(cfRec.DBid, vhRTgrp(AC).ToString, SeltaRel.Availability.ActType.NoGhostAvail)
        Next
        HelperTask.DelAvailability(cfRec.DBid)
        HelperTask.AvailabilitySummary()

        ts = Now() - PerfTimer

    End Sub

#Region "Comms"

    Private Sub Run_Comms()
        If bBusy Then Exit Sub
        bBusy = True
        Try
            cfList = ConfigList.Create
            For Each cRec As Config In cfList
                If cRec.Locked = "N" And cRec.EngineType = "eRes" Then

                    CheckCommsMins = cRec.CheckComms - 1
                    If CheckCommsMins < 0 Then CheckCommsMins = 0
                    SendAvailUpdates = cRec.SendFullUpdates
                    If SendAvailUpdates < 0 Then SendAvailUpdates = 1

                    bldr.DataSource = cRec.Server.ToString
                    bldr.InitialCatalog = cRec.DBname.ToString
                    bldr.IntegratedSecurity = False
                    bldr.Pooling = True
                    bldr.UserID = cRec.UserID.ToString
                    bldr.Password = cRec.SQLpass.ToString

                    DBconnGM2(bldr.ConnectionString.ToString)

                    ProcessCRS(cRec)

                    cRec.LastResCheck = Now
                    cRec.Save()
                    lblLastUpdate.Text = cRec.LastResCheck.ToString(("dd/MM/yyyy HH:mm:ss"))
                    lblLastUpdate.Refresh()

                End If
            Next

            If LastClearDownDate.Date <> Now.Date Then
                SeltaRel.Log.LogCleanUp(6)
                LastClearDownDate = Now
            End If

        Finally
            ' Also after an error, so that the next timer tick runs the comms again.
            bBusy = False
        End Try

    End Sub

#Region "Enquire mode"

    Private Sub ProcessCRS(ByVal CFrec As Config)
        Dim ts As TimeSpan
        '//2012_08_10 OTA 2.4

        Dim smess As String
        smess = XMLhelper.RequestCRS

        Dim sxml As SendXML
        sxml = SendXML.Create(CFrec, "", "0", eResComms.MessType.Enquiry, smess, "")
        XMLhelper.CreateEnvelope(sxml, "N")

        EndofTransfer = False

        bLastMessEnq = True
        Do
            EndofTransfer = ProcessAllCrs(sxml)
        Loop Until EndofTransfer

        ts = Now() - CFrec.LastFullUpdate

        If Int(ts.TotalMinutes) > SendAvailUpdates Then
            Dim MT As New eResComms

            UpdateAvailability(CFrec)
            Dim ListMT As AvailabilitySummList

            ListMT = AvailabilitySummList.Create(CFrec.DBid)

            If Not MT.CompareAvailSumm(ListMT, DataDir.ToString & "AvailLst_eRes.sti" & CFrec.DBid.ToString) Then

                Dim msg As Integer = 0
                Dim mess As String = String.Empty
                Dim sxmls As SendXMLlist

                sxmls = SendXMLlist.Create

                Dim smessno As String
                Dim EchoT As String

                Do While msg < ListMT.Count
                    smessno = SeqNo.SetNextLocalSeqNo(CFrec.DBid).ToString
                    EchoT = SeqNo.GetNewEcho
                    mess = XMLhelper.BuildAvailability(CFrec, ListMT, msg, EchoT, smessno)
                    sxmls.Add(SendXML.Create(CFrec, EchoT, smessno, eResComms.MessType.Availability, mess, ""))
                Loop

                Dim messc As Integer = 0
                Dim detailerr As String = String.Empty
                Dim typeerr As String = String.Empty
                Dim errtype As String = String.Empty

                For Each sxml In sxmls

                    XMLhelper.CreateEnvelope(sxml, "Y")

                    If Not MT.SendPost(sxml) Then
                        typeerr = MT.ErrorTypeMessage
                        detailerr = MT.DetailError
                        errtype = MT.ErrorType
                    Else
                        If MT.ErrorType = "" Then
                            If MT.SeqNo <> 0 Then
                                SeqNo.SetRemoteSeqNo(CFrec.DBid, MT.SeqNo)
                            End If
                        Else
                            Select Case MT.ErrorType
                                Case "1", "9000"
                                    Dim iLast As Integer = MT.ErrorTypeMessage.Length
                                    Dim iFirst As Integer = MT.ErrorTypeMessage.LastIndexOf("ID:")
                                    Dim ssn As String = MT.ErrorTypeMessage.Substring(iFirst + 3, iLast - iFirst - 3)
                                    If IsNumeric(ssn) Then
                                        'rollback sequence number - to error message value
                                        SeqNo.SetLocalSeqNo(CFrec.DBid, CInt(ssn) - 1)
                                        msg = ListMT.Count
                                    End If
                                    typeerr = MT.ErrorTypeMessage
                                    detailerr = MT.DetailError
                                    errtype = MT.ErrorType
                                Case Else
                                    My.Computer.FileSystem.WriteAllText("c:\ErrorsEres.txt", Now.ToShortDateString & "Sending Availability error#:" & MT.ErrorType & " Message:" & MT.ErrorTypeMessage.ToString, True)
                            End Select
                        End If
                    End If
                Next

                If typeerr <> String.Empty Then
                    Try
                        My.Computer.FileSystem.DeleteFile(DataDir.ToString & "AvailLst_eRes.sti" & CFrec.DBid.ToString)
                    Catch ex As Exception
                    End Try
                    ' eRes connection error..
                    If errtype = "eRes connection" Then
                        bInternetError = True
                    End If
                    If bInternetError Then
                        RepIntErrorCount = RepIntErrorCount + 1
                    End If

                    If bInternetError Then
                        If RepIntErrorCount < 2 And bInternetError Then
                            Dim Rlog As eResLog
                            Rlog = eResLog.Create(0)
                            Rlog.UpdateTime = Now()
                            Rlog.RecType = typeerr & vbCrLf & detailerr
                            Rlog.Save()
                            LogEvents.Write(LogEvents.Sources.eResInt, "GM-eRes Availability upload failed:" & vbCrLf & typeerr & vbCrLf & detailerr, EventLogEntryType.Error, LogEvents.eventID.eRes_error1, 1)
                            NotifyIcon.BalloonTipText = "Internet Connection Faulty"
                            NotifyIcon.BalloonTipIcon = ToolTipIcon.Warning
                            NotifyIcon.ShowBalloonTip(2000)
                        End If
                    Else
                        Dim Rlog As eResLog
                        Rlog = eResLog.Create(0)
                        Rlog.UpdateTime = Now()
                        Rlog.RecType = typeerr & vbCrLf & detailerr
                        Rlog.Save()
                        LogEvents.Write(LogEvents.Sources.eResInt, "GM-eRes Availability upload failed:" & vbCrLf & typeerr & vbCrLf & detailerr, EventLogEntryType.Error, LogEvents.eventID.eRes_error1, 1)
                    End If
                Else
                    Dim rlog As eResLog = Nothing
                    If bInternetError Then
                        rlog = eResLog.Create(0)
                        rlog.UpdateTime = Now()
                        rlog.RecType = "Internet connection restored."
                        rlog.Save()
                        LogEvents.Write(LogEvents.Sources.eResInt, "Internet is connected again", EventLogEntryType.Information, LogEvents.eventID.Normal_Operation, 1)
                        NotifyIcon.BalloonTipText = "Internet Connection restored"
                        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
                        NotifyIcon.ShowBalloonTip(2000)
                    End If
                    bInternetError = False
                    RepIntErrorCount = 0
                    rlog = eResLog.Create(0)
                    rlog.UpdateTime = Now()
                    rlog.RecType = "Availability successfuly sent."
                    rlog.Save()
                    LogEvents.Write(LogEvents.Sources.eResInt, "GM-eRes Availability upload success:", EventLogEntryType.Information, LogEvents.eventID.Normal_Operation, 1)
                    CFrec.LastFullUpdate = Now
                    CFrec.LastAvailCheck = Now
                    CFrec.Save()
                End If
            Else
                LogEvents.Write(LogEvents.Sources.eResInt, "GM-eRes No Availability changes detected." & vbCrLf & "No upload necessary.", EventLogEntryType.Information, LogEvents.eventID.eRes_NoChange, 1)
                CFrec.LastAvailCheck = Now
                CFrec.Save()
            End If
        End If
    End Sub

    Private Function ProcessAllCrs(ByRef sxml As SendXML) As Boolean

        Dim EndofTransfer As Boolean = False
        Dim iSeqNo As Integer = 0
        Dim MT As New eResComms
        Dim scount As Integer = 0
        Dim PError As Integer
        Dim FError As String
        Do
            If MT.SendPost(sxml) Then

                If MT.ErrorType = "" Then
                    EndofTransfer = True
                    scount = 0

                    If MT.SeqNo <> 0 Then
                        SeqNo.SetRemoteSeqNo(sxml.CFrec.DBid, MT.SeqNo)
                        SequenceNumber = MT.SeqNo
                        EchoToken = MT.EchoToken.ToString

                        Select Case MT.Type
                            Case eResComms.MessType.Response
                            Case eResComms.MessType.NewRes
                                EndofTransfer = ProcessNewRes(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                            Case eResComms.MessType.UpdateRes
                                EndofTransfer = ProcessUpdRes(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                            Case eResComms.MessType.RatePlanNotify
                                EndofTransfer = ProcessRatePlan(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                            Case eResComms.MessType.CancelRes
                                EndofTransfer = ProcessCancelRes(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                            Case eResComms.MessType.GuestCreate
                                EndofTransfer = ProcessProfileCreate(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                            Case Else
                                EndofTransfer = ProcessUnSupported(sxml.CFrec, MT, sxml)
                                bLastMessEnq = False
                        End Select

                    Else

                        If Not bLastMessEnq Then
                            Dim smess As String
                            smess = XMLhelper.RequestCRS
                            sxml = SendXML.Create(sxml.CFrec, "", "0", eResComms.MessType.Enquiry, smess, "")
                            XMLhelper.CreateEnvelope(sxml, "N")
                            bLastMessEnq = True
                            EndofTransfer = False
                        Else
                            EndofTransfer = True
                        End If

                    End If

                End If

            Else
                FError = MT.ErrorNumber
                Select Case FError
                    Case "9000"
                        '<Error Type="9000"><ErrorInfo>Incorrect sequenceID sent. Expected ID:77</ErrorInfo></Error>
                        If MT.DetailError.Contains("Incorrect sequenceID sent. Expected ID:") Then
                            Dim iLast As Integer = MT.DetailError.Length
                            Dim iFirst As Integer = MT.DetailError.LastIndexOf("ID:")
                            Dim ssn As String = MT.DetailError.Substring(iFirst + 3, iLast - iFirst - 3)
                            If IsNumeric(ssn) Then
                                'rollback sequence number - to error message value
                                SeqNo.SetLocalSeqNo(sxml.CFrec.DBid, CInt(ssn) - 1)
                                Try
                                    Dim tstr As String
                                    tstr = sxml.SequenceNumber.ToString
                                    sxml.XMLfullCode = sxml.XMLfullCode.Replace("SequenceNmbr=&quot;" & Trim(tstr) & "&quot", "SequenceNmbr=&quot;" & Trim(ssn.ToString) & "&quot")
                                    sxml.XMLcode = sxml.XMLcode.Replace("SequenceNmbr=" & Chr(34) & Trim(tstr), "SequenceNmbr=" & Chr(34) & Trim(ssn.ToString))
                                    sxml.SequenceNumber = ssn
                                    SeqNo.SetLocalSeqNo(sxml.CFrec.DBid, CInt(ssn))
                                    scount = scount + 1
                                    If scount = 1 Then Continue Do
                                Catch EX As Exception
                                End Try
                            End If
                        End If
                    Case "9002"
                End Select
                EndofTransfer = True
                Dim bOK As Boolean = False
                Try
                    Dim eln As EventLog = New EventLog
                    Dim sMessText As String = "Received unknown response from eRes:" & vbCrLf
                    sMessText = sMessText & MT.gError.ToString & vbCrLf & MT.DetailError.Trim.ToString
                    eln.Source = "BririRoResInterface"
                    eln.WriteEntry(sMessText)
                    bOK = True
                Catch ex As Exception
                End Try
            End If

            If EndofTransfer Then
                Return True
            End If

            If MT.ErrorType = "" Then Exit Do

            Select Case MT.ErrorType
                Case "1", "9000"
                    PError = MT.ErrorTypeMessage.Length
                    If PError > 0 Then
                        Dim iLast As Integer = MT.ErrorTypeMessage.Length
                        Dim iFirst As Integer = MT.ErrorTypeMessage.LastIndexOf("ID:")
                        Dim ssn As String
                        Try
                            ssn = MT.ErrorTypeMessage.Substring(iFirst + 3, iLast - iFirst - 3)
                            If IsNumeric(ssn) Then
                                'rollback sequence number - to error message value
                                SeqNo.SetLocalSeqNo(sxml.CFrec.DBid, CInt(ssn) - 1)
                                Try
                                    Dim tstr As String
                                    tstr = sxml.SequenceNumber.ToString
                                    sxml.XMLfullCode = sxml.XMLfullCode.Replace("SequenceNmbr=&quot;" & Trim(tstr) & "&quot", "SequenceNmbr=&quot;" & Trim(ssn.ToString) & "&quot")
                                    sxml.XMLcode = sxml.XMLcode.Replace("SequenceNmbr=" & Chr(34) & Trim(tstr), "SequenceNmbr=" & Chr(34) & Trim(ssn.ToString))
                                    sxml.SequenceNumber = ssn
                                    SeqNo.SetLocalSeqNo(sxml.CFrec.DBid, CInt(ssn))
                                    scount = scount + 1
                                    If scount = 1 Then Continue Do
                                Catch EX As Exception
                                End Try
                            End If
                        Catch exe As Exception
                        End Try
                    End If
                Case "0"
                Case Else
                    MessageBox.Show("Sending request error#:" & MT.ErrorType & " Message:" & MT.ErrorTypeMessage.ToString)
            End Select
            Exit Do
        Loop
        Return EndofTransfer
    End Function

#End Region

#Region "Processing->eRes via comms"

    '-- there might be more than one request at a time - they need to be processed
    '-- the OTA write process is checked in advance
    '  <UniqueID Type="14" ID="7604911HRR4535" />
    '   <ResGlobalInfo HotelReservationIDs="">
    '  <ns:UniqueID Type="14" ID="10958741HRR7347" />

    '-- a new reservation from eRes (OTA_HotelResNotifRQ): built like the modify below, saved as new
    '-- GM reservation(s) with AltType "eRes" and the eRes number as AltKey; the reply carries the GM number.
    Private Function ProcessNewRes(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean

        Dim s As String = String.Empty
        Dim m As RO.OTA_HotelResNotifRQ

        Dim failed As Boolean = True
        Dim encoding As String = ""

        Dim xdoc As XmlDocument = New XmlDocument()
        xdoc.XmlResolver = Nothing

        s = mess.Payload.ToString
        xdoc.LoadXml(s)
        failed = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_HotelResNotifRQ_Relevant.xsd")
        If s.IndexOf("xmlns:ns=") > 0 Then
            encoding = "ns:"
        End If

        sxml = SendXML.Create()
        sxml.CFrec = CFrec

        m = New RO.OTA_HotelResNotifRQ
        Dim xser As XmlSerializer = New XmlSerializer(m.GetType)

        If failed Then
            sxml.XMLfullCode = "9002:" & FailMess.ToString
            Return False
        Else
            Try
                m = CType(xser.Deserialize(New StringReader(s)), RO.OTA_HotelResNotifRQ)
            Catch ex As Exception
            End Try

            Try
                Dim i As Integer = 0
                Dim ix0 As Integer = 0
                Dim ix As Integer
                Dim RejectReason As String = String.Empty
                Dim MarketCode As String = String.Empty
                Dim GROLST1 As GROlist = GROlist.Create("")
                Dim NewResLst As ResList = ResList.Create(Reservation.Create(""))
                Dim ErrorList As ErrorLst = ErrorLst.Create
                Dim ResponseList As ResResponse = ResResponse.Create("")
                Dim Remember As String = String.Empty
                Dim CurrID As Integer = 0

                ' need to find if RatePerDay is set up
                Dim PPd1 As Options = Options.Create("RatePerDay")
                Dim PPDay As Boolean = False
                If PPd1.AuxS1 = "Yes" Then
                    PPDay = True
                End If

                Dim d As Date = Now()
                If Not m Is Nothing Then
                    sxml.EchoToken = m.EchoToken.ToString
                    sxml.MessType = eResComms.MessType.ResResponse

                    '-- an eRes reservation already in GM is not created twice
                    For Each hrmnt As RO.HotelReservationType In m.HotelReservations.HotelReservation
                        For Each hrids As RO.HotelReservationIDsTypeHotelReservationID In hrmnt.ResGlobalInfo.HotelReservationIDs
                            If hrids.ResID_Type = "14" Then
                                sxml.ResNumber = hrids.ResID_Value
                                ResponseList.eResNo = hrids.ResID_Value
                                If ResList.Create("eRes", hrids.ResID_Value).Count > 0 Then
                                    ErrorList.Add(ErrorMessage.Create(127))
                                End If
                            End If
                        Next
                    Next

                    If ErrorList.Count = 0 Then
                        Dim hmRS As RO.RoomStaysTypeRoomStay

                        For Each hrmnt As RO.HotelReservationType In m.HotelReservations.HotelReservation
                            For Each hmRS In hrmnt.RoomStays
                                If Not hmRS.SourceOfBusiness Is Nothing Then
                                    RejectReason = hmRS.SourceOfBusiness
                                End If
                                If Not hmRS.MarketCode Is Nothing Then
                                    MarketCode = hmRS.MarketCode
                                End If
                                If Not hmRS.Comments Is Nothing Then
                                    For Each hmRScomment As RO.CommentTypeComment In hmRS.Comments
                                        Dim name As RO.FormattedTextTextType = TryCast(hmRScomment.Items(0), RO.FormattedTextTextType)
                                        If TypeOf name Is RO.FormattedTextTextType Then
                                            NewResLst.Item(0).SpecialInstructions &= name.Value.ToString & vbCrLf
                                        End If
                                    Next
                                End If

                                If Not hmRS.RatePlans Is Nothing Then
                                    For Each hmRSRatePlan As RO.RatePlanType In hmRS.RatePlans
                                        NewResLst.Item(0).SpecialInstructions &= "Comm Payable: " & hmRSRatePlan.Commission.CommissionPayableAmount.Amount.ToString & vbTab
                                    Next
                                End If

                                If Not hmRS.DepositPayments Is Nothing Then
                                    For Each hmRSDeposits As RO.RequiredPaymentsTypeRequiredPayment In hmRS.DepositPayments
                                        NewResLst.Item(0).SpecialInstructions &= "Dep Rec: " & hmRSDeposits.AmountPercent.Amount.ToString
                                        NewResLst.Item(0).SpecialInstructions = NewResLst.Item(0).SpecialInstructions & " (" & SeltaRel.OTAcode.Create("PMT", hmRSDeposits.PaymentCode).CodeName.ToString & ")" & vbTab
                                    Next
                                    NewResLst.Item(0).SpecialInstructions = NewResLst.Item(0).SpecialInstructions & vbCrLf
                                End If

                                Dim ptmr As ResResponse.ResIDs = ResResponse.ResIDs.Create("", CInt(hmRS.IndexNumber))
                                ResponseList.ResLst.Add(ptmr)
                                ix0 = ix0 + 1
                                Dim ghostlist As GROlist = GROlist.Create("")

                                Dim hmRST As RO.RoomTypeType
                                i = 0
                                ' multiple units are kept - each a separate record

                                For Each hmRST In hmRS.RoomTypes
                                    For ix = 1 To CInt(hmRST.NumberOfUnits)
                                        Dim gro As GuestRoomOccupation = GuestRoomOccupation.Create("", 0)
                                        gro.IndexNumber = CInt(hmRS.IndexNumber)
                                        gro.ArrivalDate = ToDate(hmRS.TimeSpan.Start)
                                        gro.NumberOfDays = CShort(ToDuration(hmRS.TimeSpan.Duration))
                                        gro.DepartureDate = gro.ArrivalDate.AddDays(gro.NumberOfDays)
                                        gro.UserCreate = sxml.CFrec.GMuser
                                        gro.Order = ix0 ' sort order to put back together
                                        Dim rtypes As RoomTypes = RoomTypes.Create(sxml.CFrec.DBid, hmRST.RoomTypeCode, 0)
                                        If rtypes.Exist Then
                                            gro.RoomType = rtypes.GMRoomType
                                        Else
                                            ErrorList.Add(ErrorMessage.Create(116))
                                            gro.RoomType = ""
                                        End If
                                        ghostlist.Add(gro)
                                    Next
                                Next

                                Dim hmRSR As RO.RoomRateType
                                Dim stmethind As Integer
                                Dim sttime As Integer
                                Dim stoffset As Integer
                                Dim r1 As Decimal
                                Dim r3 As Decimal
                                Dim r2 As Decimal
                                Dim r4 As Decimal
                                Dim r5 As Decimal
                                Dim r6 As Decimal
                                Dim r7 As Decimal
                                Dim earray As Integer
                                Dim eDate As Date
                                sttime = 0 ' each room rate goes on to the next room of the stay
                                For Each hmRSR In hmRS.RoomRates
                                    stoffset = 0
                                    If PPDay And hmRSR Is hmRS.RoomRates(0) Then ' the day entries once, for every room
                                        For Each gro2 As GuestRoomOccupation In ghostlist
                                            Dim sttmdate As Date = gro2.ArrivalDate
                                            For stmethind = 1 To gro2.NumberOfDays
                                                Dim stime As Integer = CInt(sttmdate.ToString("yyyyMMdd"))
                                                Dim RPA As RatePerDayAccom = RatePerDayAccom.Create("0", 0, stime)
                                                gro2.RPDlist.Add(RPA)
                                                sttmdate = sttmdate.AddDays(1)
                                            Next
                                            gro2.RatePP = "N"
                                        Next
                                    End If
                                    ' need to adjust for Additional people on 16+
                                    r1 = 0
                                    r3 = 0
                                    r2 = 0
                                    r5 = 0
                                    r7 = 0
                                    r4 = 0
                                    r6 = 0
                                    d = hmRSR.Rates(0).EffectiveDate
                                    eDate = d
                                    For Each hmRSRAmt As RO.RateTypeRate In hmRSR.Rates
                                        If hmRSRAmt.EffectiveDate.ToString("yyyyMMdd") = d.ToString("yyyyMMdd") And hmRSRAmt.AgeQualifyingCode = "10" Then
                                            sttime = sttime + 1
                                        End If
                                        If eDate.ToString("yyyyMMdd") <> hmRSRAmt.EffectiveDate.ToString("yyyyMMdd") Then
                                            r1 = 0
                                            r3 = 0
                                            r2 = 0
                                            r5 = 0
                                            r7 = 0
                                            CurrID = 0
                                            eDate = hmRSRAmt.EffectiveDate
                                        End If
                                        earray = sttime - 1
                                        Select Case hmRSRAmt.AgeQualifyingCode
                                            Case "10"
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r1 = hmRSRAmt.Base.AmountAfterTax
                                                    ghostlist.Item(earray).NumberOfGuests = CShort(hmRSRAmt.UnitMultiplier)
                                                    If CDec(hmRSRAmt.UnitMultiplier) = 1 Then
                                                        r2 = r1
                                                    End If
                                                    If CDec(hmRSRAmt.UnitMultiplier) > 1 Then
                                                        r3 = r1 / CDec(hmRSRAmt.UnitMultiplier)
                                                        ghostlist.Item(earray).RatePP = ("Y")
                                                    End If
                                                End If
                                            Case "9" ' extra adult
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r4 = hmRSRAmt.Base.AmountAfterTax
                                                    r5 = r4 / CDec(hmRSRAmt.UnitMultiplier)
                                                End If
                                                ghostlist.Item(earray).NOG2 = CShort(hmRSRAmt.UnitMultiplier)
                                            Case "8" ' extra child
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r6 = hmRSRAmt.Base.AmountAfterTax
                                                    r7 = r6 / CDec(hmRSRAmt.UnitMultiplier)
                                                    ghostlist.Item(earray).NOG4 = CShort(hmRSRAmt.UnitMultiplier)
                                                End If
                                                ghostlist.Item(earray).NOG4 = CShort(hmRSRAmt.UnitMultiplier)
                                            Case Else
                                                ErrorList.Add(ErrorMessage.Create(61))
                                        End Select

                                        Dim cur As CurrencyRates = CurrencyRates.Create(hmRSRAmt.Base.CurrencyCode)
                                        If cur.Exist And cur.Active = "Y" Then
                                            CurrID = cur.CurrID
                                        Else
                                            ErrorList.Add(ErrorMessage.Create(61))
                                        End If

                                        ghostlist.Item(earray).QuotedRoomRate = r1 + r4 + r6 ' ahould be same as repeated over all
                                        If r2 = 0 Then
                                            ghostlist.Item(earray).Rate1 = r3 * 2
                                        Else
                                            ghostlist.Item(earray).Rate1 = r2
                                        End If

                                        ghostlist.Item(earray).Rate3 = r3
                                        ghostlist.Item(earray).CurrID = CurrID
                                        ghostlist.Item(earray).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                                        ghostlist.Item(earray).RoomRateType = sxml.CFrec.RoomRateType.ToString
                                        stmethind = ToDuration(hmRSRAmt.Duration)

                                        If PPDay Then
                                            Dim TSip As TimeSpan
                                            TSip = eDate.Subtract(d)
                                            stoffset = TSip.Days
                                            For rs = stoffset To stoffset + stmethind - 1
                                                ghostlist.Item(earray).RPDlist.Item(rs).Rate = r1 + r4 + r6
                                                ghostlist.Item(earray).RPDlist.Item(rs).RatePP = r3
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateAdult = r2
                                                ghostlist.Item(earray).RPDlist.Item(rs).CurrID = CurrID
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateC1 = r5
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateC2 = r7
                                                ghostlist.Item(earray).RPDlist.Item(rs).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                                                ghostlist.Item(earray).RPDlist.Item(rs).RoomRateType = sxml.CFrec.RoomRateType.ToString
                                            Next
                                        End If

                                    Next
                                Next

                                Dim hmRSOG As RO.GuestCountTypeGuestCount
                                For Each hmRSOG In hmRS.GuestCounts.GuestCount

                                    For Each gro2 As GuestRoomOccupation In ghostlist
                                        If gro2.NumberOfGuests = 0 Then
                                            gro2.NumberOfGuests = CShort(hmRSOG.Count)
                                        End If
                                    Next

                                Next

                                For Each gro2 As GuestRoomOccupation In ghostlist
                                    GROLST1.Add(gro2)
                                Next
                            Next

                            Dim SeqOK1 As RO.YesNoType = RO.YesNoType.No
                            ix0 = 0
                            Dim ResG As RO.ResGuestsTypeResGuest
                            For Each ResG In hrmnt.ResGuests
                                i = 0
                                If Not ResG.Profiles Is Nothing Then
                                    Dim hmrProfile As RO.ProfilesTypeProfileInfo

                                    For Each hmrProfile In ResG.Profiles ' CUst and Debit

                                        ix0 = ix0 + 1
                                        SeqOK1 = hmrProfile.Profile.ShareAllMarketInd
                                        SeqOK1 = hmrProfile.Profile.ShareAllSynchInd
                                        Dim ghostlist As GuestRoomOccupation = Nothing
                                        ghostlist = GROLST1.Item(ix0 - 1) ' first one is No.1

                                        If Not hmrProfile.Profile.Customer.PersonName Is Nothing Then
                                            If Not hmrProfile.Profile.Customer.PersonName.Surname Is Nothing Then
                                                ghostlist.Guest.Surname = hmrProfile.Profile.Customer.PersonName.Surname.ToUpper
                                            End If
                                            If Not hmrProfile.Profile.Customer.PersonName.GivenName Is Nothing Then
                                                ghostlist.Guest.Initials = hmrProfile.Profile.Customer.PersonName.GivenName(0).ToUpper
                                            End If
                                            If Not hmrProfile.Profile.Customer.PersonName.NamePrefix Is Nothing Then
                                                ghostlist.Guest.Title = hmrProfile.Profile.Customer.PersonName.NamePrefix(0)
                                            End If
                                        End If

                                        If Not hmrProfile.Profile.Customer.Email Is Nothing Then
                                            Dim mb As RO.EmailType = hmrProfile.Profile.Customer.Email(0)
                                            ghostlist.Guest.MoreGuest.Email = mb.Value
                                        End If

                                        i = 0
                                        If Not hmrProfile.Profile.Customer.Address Is Nothing Then
                                            Dim Ad1 As RO.AddressType
                                            For Each Ad1 In hmrProfile.Profile.Customer.Address
                                                i = i + 1
                                                Select Case i
                                                    Case 1
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.GuestHomeAddress1 = Ad1.AddressLine(0).ToString
                                                                    Case 2
                                                                        ghostlist.Guest.GuestHomeAddress2 = Ad1.AddressLine(1).ToString
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.GuestHomeAddress3 = Ad1.CityName
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.GuestHomeAddress4 = Country.GetProv(Ad1.StateProv.StateCode).Name
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.GuestHomeCountry = Country.Create2(Ad1.CountryName.Code).Name
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.GuestHomePostCode = Ad1.PostalCode
                                                        End If
                                                    Case 2
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.BillingAddressLine1 = Ad1.AddressLine(0).ToString
                                                                    Case 2
                                                                        ghostlist.Guest.BillingAddressLine2 = Ad1.AddressLine(1).ToString
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.BillingAddressLine3 = Ad1.CityName
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.BillingAddressLine4 = Country.GetProv(Ad1.StateProv.StateCode).Name
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.BillingPostalCountry = Country.Create2(Ad1.CountryName.Code).Name
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.BillingPostalCode = Ad1.PostalCode
                                                        End If
                                                    Case Else
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.AddressLine(0).ToString & vbCrLf
                                                                    Case 2
                                                                        ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.AddressLine(1).ToString & vbCrLf
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.CityName & vbCrLf
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Country.GetProv(Ad1.StateProv.StateCode).Name & vbCrLf
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Country.Create2(Ad1.CountryName.Code).Name & vbCrLf
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.PostalCode & vbCrLf
                                                        End If
                                                End Select
                                            Next
                                        End If
                                        Dim CountLoyal As Integer = 0
                                        If Not hmrProfile.Profile.Customer.CustLoyalty Is Nothing Then
                                            CountLoyal = 0
                                            For Each CLo As RO.CustLoyaltyType In hmrProfile.Profile.Customer.CustLoyalty
                                                CountLoyal = CountLoyal + 1
                                                Select Case CountLoyal
                                                    Case 1
                                                        If Not CLo.MembershipID Is Nothing Then
                                                            ghostlist.Guest.AddInfo = ghostlist.Guest.AddInfo & "MemID:" & CLo.MembershipID
                                                        End If
                                                        If Not CLo.ProgramID Is Nothing Then
                                                            ghostlist.Guest.AddInfo = ghostlist.Guest.AddInfo & "(" & CLo.ProgramID & ")"
                                                        End If
                                                    Case Else
                                                        If Not CLo.MembershipID Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & "MemID:" & CLo.MembershipID & vbCrLf
                                                        End If
                                                        If Not CLo.ProgramID Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & "Program ID :" & CLo.ProgramID & vbCrLf
                                                        End If
                                                End Select
                                            Next
                                        End If

                                        If Not hmrProfile.Profile.Customer.Document Is Nothing Then
                                            For Each Docs As RO.DocumentType In hmrProfile.Profile.Customer.Document
                                                Select Case Docs.DocType
                                                    Case "1" ' lease or rent agreement
                                                    Case "2", "5" ' id and passport number (Identity Document or Id type)
                                                        ghostlist.Guest.MoreGuest.IDnumber = Docs.DocID
                                                        If Not Docs.DocIssueCountry Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.Nationality = Docs.DocIssueCountry
                                                        End If
                                                    Case "10" ' license number(Invoice number)
                                                        ghostlist.Guest.MoreGuest.VehReg = Docs.DocID ' number
                                                End Select
                                            Next
                                        End If

                                        If Not hmrProfile.Profile.Customer.Telephone Is Nothing Then
                                            For Each tel As RO.TelephoneInfoType In hmrProfile.Profile.Customer.Telephone
                                                Select Case tel.PhoneTechType
                                                    Case "1"
                                                        ghostlist.Guest.MoreGuest.TelWork = tel.PhoneNumber
                                                    Case "3"
                                                        ghostlist.Guest.MoreGuest.TelFax = tel.PhoneNumber
                                                    Case "5"
                                                        ghostlist.Guest.MoreGuest.TelCell = tel.PhoneNumber
                                                End Select
                                            Next
                                        End If
                                    Next
                                End If
                                ' Res Guests Data
                            Next ' Res Guest

                            i = 0
                            For Each ghostlist As GuestRoomOccupation In GROLST1
                                i = i + 1
                                If i > 1 Then
                                    '-- all other parts of slist come from slist1
                                    GROLST1.Item(0).Guest.CopyToSpecial(ghostlist.Guest)
                                End If
                            Next

                            If Not AssignRooms.Create(GROLST1) Then
                                ErrorList.Add(ErrorMessage.Create(104))
                            End If

                            For Each ghostlist As GuestRoomOccupation In GROLST1
                                If ghostlist.Order > 0 Then
                                    For Each lm As Reservation In NewResLst
                                        If lm.GROlist.Count = 0 Then
                                            lm.GROlist.Add(ghostlist)
                                            lm.ArrivalDate = ghostlist.ArrivalDate
                                            lm.DepartureDate = ghostlist.DepartureDate
                                            lm.NumberOfDays = ghostlist.NumberOfDays
                                            lm.NumberofRooms += CShort(1)
                                            lm.NumberOfGuests += ghostlist.NumberOfGuests
                                            ghostlist.Order = 0
                                        Else
                                            If lm.ArrivalDate = ghostlist.ArrivalDate And lm.NumberOfDays = ghostlist.NumberOfDays Then
                                                lm.GROlist.Add(ghostlist)
                                                lm.NumberofRooms += CShort(1)
                                                lm.NumberOfGuests += ghostlist.NumberOfGuests
                                                ghostlist.Order = 0
                                            End If
                                        End If
                                    Next ' check reservations
                                End If
                                If ghostlist.Order > 0 Then
                                    '-- not found - new reservation
                                    Dim lm As Reservation = Reservation.Create("")
                                    lm.ArrivalDate = ghostlist.ArrivalDate
                                    lm.DepartureDate = ghostlist.DepartureDate
                                    lm.NumberOfDays = ghostlist.NumberOfDays
                                    lm.NumberofRooms += CShort(1)
                                    lm.NumberOfGuests += ghostlist.NumberOfGuests
                                    ghostlist.Order = 0
                                    lm.GROlist.Add(ghostlist)
                                    NewResLst.Add(lm)
                                End If
                            Next

                            For Each lm As Reservation In NewResLst
                                lm.CreateDate = Options.Create("BusDate").AuxDate1
                                lm.UserCreate = sxml.CFrec.GMuser
                                lm.CurrentUserName = sxml.CFrec.GMuser

                                ' look for General Details information for the main part of the reservation..
                                If Not hrmnt.ResGlobalInfo.Guarantee Is Nothing AndAlso hrmnt.ResGlobalInfo.Guarantee.GuaranteeType1Specified Then
                                    lm.SpecialInstructions &= "CRS G/tee: " & CType(hrmnt.ResGlobalInfo.Guarantee.GuaranteeType1, RO.GuaranteeTypeGuaranteeType).ToString
                                    If Not hrmnt.ResGlobalInfo.Guarantee.GuaranteesAccepted Is Nothing Then
                                        Dim GuarantAcc As RO.GuaranteeTypeGuaranteeAccepted
                                        Dim mvar3 As RO.PaymentFormType
                                        Dim mvar1 As RO.VoucherType
                                        Dim mvar2 As RO.PaymentCardType
                                        Dim mvar4 As RO.DirectBillType
                                        '-- not much intersted in anything but voucher, PaymentCardType, DirectBill

                                        GuarantAcc = hrmnt.ResGlobalInfo.Guarantee.GuaranteesAccepted(0)
                                        mvar3 = GuarantAcc
                                        mvar1 = TryCast(mvar3.Item, RO.VoucherType)
                                        If TypeOf mvar1 Is RO.VoucherType Then
                                            lm.SpecialInstructions &= " VoucherNo: " & mvar1.SeriesCode
                                        End If
                                        mvar2 = TryCast(mvar3.Item, RO.PaymentCardType)
                                        If TypeOf mvar2 Is RO.PaymentCardType Then
                                            lm.PaymentType = "Credit Card"
                                            lm.PayType = "3"
                                            lm.CreditCardNumber = mvar2.CardNumber
                                            lm.CreditExpiryDate = mvar2.ExpireDate
                                        End If
                                        mvar4 = TryCast(mvar3.Item, RO.DirectBillType)
                                        If TypeOf mvar4 Is RO.DirectBillType Then
                                            lm.SpecialInstructions &= " Direct Bill_ID:" & mvar4.DirectBill_ID
                                        End If
                                    End If
                                End If

                                If Not hrmnt.ResGlobalInfo.DepositPayments Is Nothing Then
                                    For Each hmrRGIDeposits As RO.RequiredPaymentsTypeRequiredPayment In hrmnt.ResGlobalInfo.DepositPayments
                                        If hmrRGIDeposits.AmountPercent.AmountSpecified Then
                                            Dim PTr As Decimal = New Decimal(0)
                                            Try
                                                PTr = hmrRGIDeposits.AmountPercent.Amount
                                                lm.PaymentType = "Cash"
                                                lm.PayType = "1"
                                                lm.DepAmt = lm.DepAmt + PTr
                                                lm.Payby = ToDate(hmrRGIDeposits.Deadline.AbsoluteDeadline.ToString)
                                                lm.DepCurrID = CurrID
                                            Catch ExPT As Exception
                                            End Try
                                        End If
                                    Next
                                End If

                                Dim CRSresid As RO.HotelReservationIDsTypeHotelReservationID
                                For Each CRSresid In hrmnt.ResGlobalInfo.HotelReservationIDs
                                    If CRSresid.ResID_Type = "14" Then
                                        lm.AltType = "eRes"
                                        lm.AltKey = CRSresid.ResID_Value
                                        lm.ContactNumber &= "CRS resno : " & CRSresid.ResID_Value & vbCrLf
                                        '-- Traveller Agent code entry - used
                                        lm.ContactNumber &= "MarketCode : " & MarketCode & vbCrLf
                                        ResponseList.eResNo = CRSresid.ResID_Value
                                    Else
                                        lm.ContactNumber &= "Other Conf #: (" & CRSresid.ResID_Type & ") " & CRSresid.ResID_Value & vbCrLf
                                    End If
                                Next

                                Dim cCust As RO.ProfilesTypeProfileInfo
                                For Each cCust In If(hrmnt.ResGlobalInfo.Profiles, New RO.ProfilesTypeProfileInfo() {})
                                    SeqOK1 = cCust.Profile.ShareAllMarketInd
                                    SeqOK1 = cCust.Profile.ShareAllSynchInd
                                    If Not cCust.UniqueID Is Nothing Then

                                        Dim X As XmlNodeList = xdoc.GetElementsByTagName(encoding & "UniqueID")
                                        Dim i1 As String = String.Empty
                                        Dim i2 As String = String.Empty
                                        If X.Count <> 0 Then
                                            Dim xn As XmlNode
                                            Dim xa As XmlAttribute
                                            For Each xn In X
                                                For Each xa In xn.Attributes
                                                    If xa.Name = "Type" Then
                                                        i1 = xa.Value
                                                    End If
                                                    If xa.Name = "ID" Then
                                                        i2 = xa.Value
                                                    End If
                                                Next
                                            Next
                                        End If

                                        Select Case i1
                                            Case "5" 'TA ID number 
                                                lm.ContactNumber &= "TA/" & i2
                                            Case "4" 'Passport or ID number - corporate ID 
                                                lm.ContactNumber &= "Corp/" & i2
                                            Case "7" 'Whole Sale ID Number 
                                                lm.ContactNumber &= "Whole/" & i2
                                            Case "11" 'Tour operator ID number 
                                                lm.ContactNumber &= "TO/" & i2
                                            Case ""
                                            Case Else
                                                lm.ContactNumber &= i1 & "/" & i2
                                        End Select
                                    End If

                                    If Not cCust.Profile.Customer Is Nothing Then
                                        If Not cCust.Profile.Customer.ContactPerson Is Nothing Then
                                            For Each CCPList As RO.ContactPersonType In cCust.Profile.Customer.ContactPerson
                                                If i = 0 Then i = 1
                                                If Not CCPList.PersonName.Surname Is Nothing Then
                                                    lm.ContactName = CCPList.PersonName.Surname.ToString
                                                End If
                                            Next
                                        End If
                                    End If

                                    If Not cCust.Profile.CompanyInfo Is Nothing Then
                                        If Not cCust.Profile.CompanyInfo.CompanyName Is Nothing AndAlso Not cCust.Profile.CompanyInfo.CompanyName Is Nothing Then
                                            lm.ContactNumber &= " " & Replace(cCust.Profile.CompanyInfo.CompanyName(0).Value, vbCr, "").Replace(vbLf, "") & vbCrLf
                                        End If
                                        If Not cCust.Profile.CompanyInfo.TelephoneInfo Is Nothing Then
                                            For Each CCPtel As RO.TelephoneInfoType In cCust.Profile.CompanyInfo.TelephoneInfo
                                                lm.ContactNumber &= "Tel: " & CCPtel.PhoneNumber & vbCrLf
                                            Next
                                        End If
                                        If Not cCust.Profile.CompanyInfo.ContactPerson Is Nothing Then
                                            For Each CCPcp As RO.ContactPersonType In cCust.Profile.CompanyInfo.ContactPerson
                                                lm.ContactName = ""
                                                If Not CCPcp.PersonName.GivenName Is Nothing Then
                                                    lm.ContactName = CCPcp.PersonName.GivenName(0)
                                                End If
                                                If Not CCPcp.PersonName.Surname Is Nothing Then
                                                    lm.ContactName &= CCPcp.PersonName.Surname.ToString
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                                '-- Comments between CRS and eRes are different - so we swap them
                                If Not hrmnt.ResGlobalInfo.Comments Is Nothing Then
                                    For Each Comt As RO.CommentTypeComment In hrmnt.ResGlobalInfo.Comments
                                        If Comt.GuestViewableSpecified Then
                                            If Comt.GuestViewable Then
                                                Dim name As RO.FormattedTextTextType = TryCast(Comt.Items(0), RO.FormattedTextTextType)
                                                If TypeOf name Is RO.FormattedTextTextType Then
                                                    lm.SpecialInstructions &= " " & name.Value.ToString & " "
                                                End If
                                            Else
                                                Dim name As RO.FormattedTextTextType = TryCast(Comt.Items(0), RO.FormattedTextTextType)
                                                If TypeOf name Is RO.FormattedTextTextType Then
                                                    Remember &= " " & name.Value.ToString & " "
                                                End If
                                            End If

                                        Else
                                            Dim name As RO.FormattedTextTextType = TryCast(Comt.Items(0), RO.FormattedTextTextType)
                                            If TypeOf name Is RO.FormattedTextTextType Then
                                                lm.SpecialInstructions &= " " & name.Value.ToString & " "
                                            End If
                                        End If
                                    Next
                                End If

                                lm.ReservationType = sxml.CFrec.ResType

                                ' do sub categorical information
                                If RejectReason = "" Or sxml.CFrec.ResSubType = "1" Then
                                    RejectReason = "Default"
                                End If

                                Dim Rs As ReservationSubTypes
                                Rs = ReservationSubTypes.Create(lm.ReservationType, RejectReason)

                                If Rs.RSTid = 0 Then
                                    Rs.Save()
                                End If

                                lm.RSTid = Rs.RSTid

                                For Each gr As GuestRoomOccupation In lm.GROlist
                                    gr.UserCreate = sxml.CFrec.GMuser
                                Next

                            Next
                        Next


                    End If

                    sxml.SequenceNumber = SeqNo.SetNextLocalSeqNo(CFrec.DBid).ToString

                    If ErrorList.Count > 0 Then
                        sxml.XMLcode = XMLhelper.BuildError(sxml, ErrorList)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    Else
                        If Remember <> "" Then
                            NewResLst.Item(0).GROlist.Item(0).Guest.AddInfo = Remember
                        End If

                        For Each lr As Reservation In NewResLst
                            lr.Save()
                            For Each gd As GuestRoomOccupation In lr.GROlist
                                For Each conx As ResResponse.ResIDs In ResponseList.ResLst
                                    If gd.IndexNumber = conx.Indexno Then
                                        conx.GMresNo = gd.ResNumber
                                        Exit For
                                    End If
                                Next
                            Next
                            Dim Return1 As eResLog
                            Return1 = eResLog.Create(0)
                            Return1.eResNo = lr.AltKey
                            Return1.ResNo = lr.ResNumber
                            Return1.UpdateTime = Now()
                            Return1.RecType = "New reservation from eRes"
                            Return1.Save()
                        Next

                        sxml.XMLcode = XMLhelper.ResResponse(sxml, ResponseList)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    End If
                    Return False
                End If
            Catch ex As Exception
                ErrHandler(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                     "ProcessNewRes XML: " & vbCrLf & s)
            End Try

        End If

        Return True

    End Function

    Private Function ProcessUpdRes(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean

        Dim XMLPath As String = "E:\XML\Log_2344_Payload.xml"
        Dim s As String = String.Empty
        Dim m As OTA_HRMNrq.HotelResModifyRequestType
        '-- CANCELLED Reservation could have mistakes like changing mail addresses....
        '-- itwill be recreated if necessary

        Dim failed As Boolean = True
        Dim encoding As String = ""

        Dim xdoc As XmlDocument = New XmlDocument()
        xdoc.XmlResolver = Nothing

        '-- will return set up postamble
        If bDebugMode Then
            s = XMLhelper.ReadinXML(XMLPath)
            Try
                xdoc.LoadXml(s.ToString)
                failed = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_HotelResModifyNotifRQ_Relevant.xsd")
            Catch ex As Exception
            End Try

            If s.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        Else
            xdoc.LoadXml(mess.Payload.ToString)
            failed = ValidateXML(mess.Payload, progDir & "\OTA2004B\FS_OTA_HotelResModifyNotifRQ_Relevant.xsd")
            If mess.Payload.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        End If

        sxml = SendXML.Create()

        If bDebugMode Then
            sxml.CFrec = Config.Create(DebugDBid)
        Else
            sxml.CFrec = CFrec
        End If

        m = New OTA_HRMNrq.HotelResModifyRequestType
        Dim xser As XmlSerializer = New XmlSerializer(m.GetType)

        If failed OrElse failed Then
            sxml.XMLfullCode = "9002:" & FailMess.ToString
            If bDebugMode Then
                My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
            End If
            Return False
        Else
            Try
                If bDebugMode Then
                    m = CType(xser.Deserialize(New StringReader(s)), OTA_HRMNrq.HotelResModifyRequestType)
                Else
                    m = CType(xser.Deserialize(New StringReader(mess.Payload)), OTA_HRMNrq.HotelResModifyRequestType)
                End If
            Catch ex As Exception
            End Try

            Try
                Dim i As Integer = 0
                Dim ix0 As Integer = 0
                Dim ix As Integer
                Dim RejectReason As String = String.Empty
                Dim MarketCode As String = String.Empty
                Dim NoClash As Boolean = False
                Dim GROLST1 As GROlist = GROlist.Create("")
                Dim ResLst As ResList = Nothing 'Modify type...
                Dim NewResLst As ResList = ResList.Create(Reservation.Create(""))
                Dim ErrorList As ErrorLst = ErrorLst.Create
                Dim ResponseList As ResResponse = ResResponse.Create("")
                Dim Remember As String = String.Empty
                Dim GMset As GMsettings = GMsettings.Create
                Dim CurrID As Integer = 0

                ' need to find if RatePerDay is set up
                Dim PPd1 As Options = Options.Create("RatePerDay")
                Dim PPDay As Boolean = False
                If PPd1.AuxS1 = "Yes" Then
                    PPDay = True
                End If

                Dim d As Date = Now()
                '-- lets see if the CRS pick up reservation exists - in eRes
                '  <UniqueID Type="14" ID="7604911HRR4535" />
                If Not m Is Nothing Then
                    sxml.EchoToken = m.EchoToken.ToString
                    sxml.MessType = eResComms.MessType.ResResponse

                    Dim hr As OTA_HRMNrq.HotelResModifyType
                    hr = m.HotelResModifies
                    For Each hrmnt As OTA_HRMNrq.HotelResModifyTypeHotelResModify In hr.HotelResModify
                        For Each hrids As OTA_HRMNrq.HotelReservationIDsTypeHotelReservationID In hrmnt.ResGlobalInfo.HotelReservationIDs
                            If hrids.ResID_Type = "14" Then
                                sxml.ResNumber = hrids.ResID_Value
                                ResLst = ResList.Create("eRes", hrids.ResID_Value)
                                If ResLst.Count = 0 Then
                                    ErrorList.Add(ErrorMessage.Create(87))
                                Else
                                    ResponseList.eResNo = hrids.ResID_Value
                                    ResLst.CurrentUserName(sxml.CFrec.GMuser)
                                End If
                            End If
                        Next
                    Next

                    If ErrorList.Count = 0 Then
                        Dim hmRS As OTA_HRMNrq.RoomStaysTypeRoomStay

                        For Each hrmnt As OTA_HRMNrq.HotelResModifyTypeHotelResModify In hr.HotelResModify
                            For Each hmRS In hrmnt.RoomStays
                                If Not hmRS.SourceOfBusiness Is Nothing Then
                                    RejectReason = hmRS.SourceOfBusiness
                                End If
                                If Not hmRS.MarketCode Is Nothing Then
                                    MarketCode = hmRS.MarketCode
                                End If
                                If Not hmRS.Comments Is Nothing Then
                                    For Each hmRScomment As OTA_HRMNrq.CommentTypeComment In hmRS.Comments
                                        Dim name As OTA_HRMNrq.FormattedTextTextType = TryCast(hmRScomment.Items(0), OTA_HRMNrq.FormattedTextTextType)
                                        If TypeOf name Is OTA_HRMNrq.FormattedTextTextType Then
                                            NewResLst.Item(0).SpecialInstructions &= name.Value.ToString & vbCrLf
                                        End If
                                    Next
                                End If

                                If Not hmRS.RatePlans Is Nothing Then
                                    For Each hmRSRatePlan As OTA_HRMNrq.RatePlanType In hmRS.RatePlans
                                        NewResLst.Item(0).SpecialInstructions &= "Comm Payable: " & hmRSRatePlan.Commission.CommissionPayableAmount.Amount.ToString & vbTab
                                    Next
                                End If

                                If Not hmRS.DepositPayments Is Nothing Then
                                    For Each hmRSDeposits As OTA_HRMNrq.RequiredPaymentsTypeRequiredPayment In hmRS.DepositPayments
                                        NewResLst.Item(0).SpecialInstructions &= "Dep Rec: " & hmRSDeposits.AmountPercent.Amount.ToString
                                        NewResLst.Item(0).SpecialInstructions = NewResLst.Item(0).SpecialInstructions & " (" & SeltaRel.OTAcode.Create("PMT", hmRSDeposits.PaymentCode).CodeName.ToString & ")" & vbTab
                                    Next
                                    NewResLst.Item(0).SpecialInstructions = NewResLst.Item(0).SpecialInstructions & vbCrLf
                                End If

                                Dim ptmr As ResResponse.ResIDs = ResResponse.ResIDs.Create("", CInt(hmRS.IndexNumber))
                                ResponseList.ResLst.Add(ptmr)
                                ix0 = ix0 + 1
                                Dim ghostlist As GROlist = GROlist.Create("")

                                Dim hmRST As OTA_HRMNrq.RoomTypeType
                                i = 0
                                ' multiple units are kept - each a separate record

                                For Each hmRST In hmRS.RoomTypes
                                    For ix = 1 To CInt(hmRST.NumberOfUnits)
                                        Dim gro As GuestRoomOccupation = GuestRoomOccupation.Create("", 0)
                                        gro.IndexNumber = CInt(hmRS.IndexNumber)
                                        gro.ArrivalDate = ToDate(hmRS.TimeSpan.Start)
                                        gro.NumberOfDays = CShort(ToDuration(hmRS.TimeSpan.Duration))
                                        gro.DepartureDate = gro.ArrivalDate.AddDays(gro.NumberOfDays)
                                        gro.UserCreate = sxml.CFrec.GMuser
                                        gro.Order = ix0 ' sort order to put back together
                                        Dim rtypes As RoomTypes = RoomTypes.Create(sxml.CFrec.DBid, hmRST.RoomTypeCode, 0)
                                        If rtypes.Exist Then
                                            gro.RoomType = rtypes.GMRoomType
                                        Else
                                            ErrorList.Add(ErrorMessage.Create(116))
                                            gro.RoomType = ""
                                        End If
                                        ghostlist.Add(gro)
                                    Next
                                Next

                                Dim hmRSR As OTA_HRMNrq.RoomRateType
                                Dim stmethind As Integer
                                Dim sttime As Integer
                                Dim stoffset As Integer
                                Dim r1 As Decimal
                                Dim r3 As Decimal
                                Dim r2 As Decimal
                                Dim r4 As Decimal
                                Dim r5 As Decimal
                                Dim r6 As Decimal
                                Dim r7 As Decimal
                                Dim earray As Integer
                                Dim eDate As Date
                                sttime = 0 ' each room rate goes on to the next room of the stay
                                For Each hmRSR In hmRS.RoomRates
                                    stoffset = 0
                                    If PPDay And hmRSR Is hmRS.RoomRates(0) Then ' the day entries once, for every room
                                        For Each gro2 As GuestRoomOccupation In ghostlist
                                            Dim sttmdate As Date = gro2.ArrivalDate
                                            For stmethind = 1 To gro2.NumberOfDays
                                                Dim stime As Integer = CInt(sttmdate.ToString("yyyyMMdd"))
                                                Dim RPA As RatePerDayAccom = RatePerDayAccom.Create("0", 0, stime)
                                                gro2.RPDlist.Add(RPA)
                                                sttmdate = sttmdate.AddDays(1)
                                            Next
                                            gro2.RatePP = "N"
                                        Next
                                    End If
                                    ' need to adjust for Additional people on 16+
                                    r1 = 0
                                    r3 = 0
                                    r2 = 0
                                    r5 = 0
                                    r7 = 0
                                    r4 = 0
                                    r6 = 0
                                    d = hmRSR.Rates(0).EffectiveDate
                                    eDate = d
                                    For Each hmRSRAmt As OTA_HRMNrq.RateTypeRate In hmRSR.Rates
                                        If hmRSRAmt.EffectiveDate.ToString("yyyyMMdd") = d.ToString("yyyyMMdd") And hmRSRAmt.AgeQualifyingCode = "10" Then
                                            sttime = sttime + 1
                                        End If
                                        If eDate.ToString("yyyyMMdd") <> hmRSRAmt.EffectiveDate.ToString("yyyyMMdd") Then
                                            r1 = 0
                                            r3 = 0
                                            r2 = 0
                                            r5 = 0
                                            r7 = 0
                                            CurrID = 0
                                            eDate = hmRSRAmt.EffectiveDate
                                        End If
                                        earray = sttime - 1
                                        Select Case hmRSRAmt.AgeQualifyingCode
                                            Case "10"
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r1 = hmRSRAmt.Base.AmountAfterTax
                                                    ghostlist.Item(earray).NumberOfGuests = CShort(hmRSRAmt.UnitMultiplier)
                                                    If CDec(hmRSRAmt.UnitMultiplier) = 1 Then
                                                        r2 = r1
                                                    End If
                                                    If CDec(hmRSRAmt.UnitMultiplier) > 1 Then
                                                        r3 = r1 / CDec(hmRSRAmt.UnitMultiplier)
                                                        ghostlist.Item(earray).RatePP = ("Y")
                                                    End If
                                                End If
                                            Case "9" ' extra adult
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r4 = hmRSRAmt.Base.AmountAfterTax
                                                    r5 = r4 / CDec(hmRSRAmt.UnitMultiplier)
                                                End If
                                                ghostlist.Item(earray).NOG2 = CShort(hmRSRAmt.UnitMultiplier)
                                            Case "8" ' extra child
                                                If hmRSRAmt.Base.AmountAfterTax <> 0 Then
                                                    r6 = hmRSRAmt.Base.AmountAfterTax
                                                    r7 = r6 / CDec(hmRSRAmt.UnitMultiplier)
                                                    ghostlist.Item(earray).NOG4 = CShort(hmRSRAmt.UnitMultiplier)
                                                End If
                                                ghostlist.Item(earray).NOG4 = CShort(hmRSRAmt.UnitMultiplier)
                                            Case Else
                                                ErrorList.Add(ErrorMessage.Create(61))
                                        End Select

                                        Dim cur As CurrencyRates = CurrencyRates.Create(hmRSRAmt.Base.CurrencyCode)
                                        If cur.Exist And cur.Active = "Y" Then
                                            CurrID = cur.CurrID
                                        Else
                                            ErrorList.Add(ErrorMessage.Create(61))
                                        End If

                                        ghostlist.Item(earray).QuotedRoomRate = r1 + r4 + r6 ' ahould be same as repeated over all
                                        If r2 = 0 Then
                                            ghostlist.Item(earray).Rate1 = r3 * 2
                                        Else
                                            ghostlist.Item(earray).Rate1 = r2
                                        End If

                                        ghostlist.Item(earray).Rate3 = r3
                                        ghostlist.Item(earray).CurrID = CurrID
                                        ghostlist.Item(earray).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                                        ghostlist.Item(earray).RoomRateType = sxml.CFrec.RoomRateType.ToString
                                        stmethind = ToDuration(hmRSRAmt.Duration)

                                        If PPDay Then
                                            Dim TSip As TimeSpan
                                            TSip = eDate.Subtract(d)
                                            stoffset = TSip.Days
                                            For rs = stoffset To stoffset + stmethind - 1
                                                ghostlist.Item(earray).RPDlist.Item(rs).Rate = r1 + r4 + r6
                                                ghostlist.Item(earray).RPDlist.Item(rs).RatePP = r3
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateAdult = r2
                                                ghostlist.Item(earray).RPDlist.Item(rs).CurrID = CurrID
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateC1 = r5
                                                ghostlist.Item(earray).RPDlist.Item(rs).RateC2 = r7
                                                ghostlist.Item(earray).RPDlist.Item(rs).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                                                ghostlist.Item(earray).RPDlist.Item(rs).RoomRateType = sxml.CFrec.RoomRateType.ToString
                                            Next
                                        End If

                                    Next
                                Next

                                Dim hmRSOG As OTA_HRMNrq.GuestCountTypeGuestCount
                                For Each hmRSOG In hmRS.GuestCounts.GuestCount

                                    For Each gro2 As GuestRoomOccupation In ghostlist
                                        If gro2.NumberOfGuests = 0 Then
                                            gro2.NumberOfGuests = CShort(hmRSOG.Count)
                                        End If
                                    Next

                                Next

                                For Each gro2 As GuestRoomOccupation In ghostlist
                                    GROLST1.Add(gro2)
                                Next
                            Next

                            Dim SeqOK1 As OTA_HRMNrq.YesNoType = OTA_HRMNrq.YesNoType.No
                            ix0 = 0
                            Dim ResG As OTA_HRMNrq.ResGuestsTypeResGuest
                            For Each ResG In hrmnt.ResGuests
                                i = 0
                                If Not ResG.Profiles Is Nothing Then
                                    Dim hmrProfile As OTA_HRMNrq.ProfilesTypeProfileInfo

                                    For Each hmrProfile In ResG.Profiles ' CUst and Debit

                                        ix0 = ix0 + 1
                                        SeqOK1 = hmrProfile.Profile.ShareAllMarketInd
                                        SeqOK1 = hmrProfile.Profile.ShareAllSynchInd
                                        Dim ghostlist As GuestRoomOccupation = Nothing
                                        ghostlist = GROLST1.Item(ix0 - 1) ' first one is No.1

                                        If Not hmrProfile.Profile.Customer.PersonName Is Nothing Then
                                            If Not hmrProfile.Profile.Customer.PersonName.Surname Is Nothing Then
                                                ghostlist.Guest.Surname = hmrProfile.Profile.Customer.PersonName.Surname.ToUpper
                                            End If
                                            If Not hmrProfile.Profile.Customer.PersonName.GivenName Is Nothing Then
                                                ghostlist.Guest.Initials = hmrProfile.Profile.Customer.PersonName.GivenName(0).ToUpper
                                            End If
                                            If Not hmrProfile.Profile.Customer.PersonName.NamePrefix Is Nothing Then
                                                ghostlist.Guest.Title = hmrProfile.Profile.Customer.PersonName.NamePrefix(0)
                                            End If
                                        End If

                                        If Not hmrProfile.Profile.Customer.Email Is Nothing Then
                                            Dim mb As OTA_HRMNrq.EmailType = hmrProfile.Profile.Customer.Email(0)
                                            ghostlist.Guest.MoreGuest.Email = mb.Value
                                        End If

                                        i = 0
                                        If Not hmrProfile.Profile.Customer.Address Is Nothing Then
                                            Dim Ad1 As OTA_HRMNrq.AddressType
                                            For Each Ad1 In hmrProfile.Profile.Customer.Address
                                                i = i + 1
                                                Select Case i
                                                    Case 1
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.GuestHomeAddress1 = Ad1.AddressLine(0).ToString
                                                                    Case 2
                                                                        ghostlist.Guest.GuestHomeAddress2 = Ad1.AddressLine(1).ToString
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.GuestHomeAddress3 = Ad1.CityName
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.GuestHomeAddress4 = Country.GetProv(Ad1.StateProv.StateCode).Name
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.GuestHomeCountry = Country.Create2(Ad1.CountryName.Code).Name
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.GuestHomePostCode = Ad1.PostalCode
                                                        End If
                                                    Case 2
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.BillingAddressLine1 = Ad1.AddressLine(0).ToString
                                                                    Case 2
                                                                        ghostlist.Guest.BillingAddressLine2 = Ad1.AddressLine(1).ToString
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.BillingAddressLine3 = Ad1.CityName
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.BillingAddressLine4 = Country.GetProv(Ad1.StateProv.StateCode).Name
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.BillingPostalCountry = Country.Create2(Ad1.CountryName.Code).Name
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.BillingPostalCode = Ad1.PostalCode
                                                        End If
                                                    Case Else
                                                        Dim AddIx As Integer = 0
                                                        If Not Ad1.AddressLine Is Nothing Then
                                                            Dim strline As String
                                                            For Each strline In Ad1.AddressLine
                                                                AddIx = AddIx + 1
                                                                Select Case AddIx
                                                                    Case 1
                                                                        ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.AddressLine(0).ToString & vbCrLf
                                                                    Case 2
                                                                        ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.AddressLine(1).ToString & vbCrLf
                                                                End Select
                                                            Next
                                                        End If
                                                        If Not Ad1.CityName Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.CityName & vbCrLf
                                                        End If
                                                        If Not Ad1.StateProv Is Nothing AndAlso Not Ad1.StateProv.StateCode Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Country.GetProv(Ad1.StateProv.StateCode).Name & vbCrLf
                                                        End If
                                                        If Not Ad1.CountryName Is Nothing AndAlso Not Ad1.CountryName.Code Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Country.Create2(Ad1.CountryName.Code).Name & vbCrLf
                                                        End If
                                                        If Not Ad1.PostalCode Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & Ad1.PostalCode & vbCrLf
                                                        End If
                                                End Select
                                            Next
                                        End If
                                        Dim CountLoyal As Integer = 0
                                        If Not hmrProfile.Profile.Customer.CustLoyalty Is Nothing Then
                                            CountLoyal = 0
                                            For Each CLo As OTA_HRMNrq.CustLoyaltyType In hmrProfile.Profile.Customer.CustLoyalty
                                                CountLoyal = CountLoyal + 1
                                                Select Case CountLoyal
                                                    Case 1
                                                        If Not CLo.MembershipID Is Nothing Then
                                                            ghostlist.Guest.AddInfo = ghostlist.Guest.AddInfo & "MemID:" & CLo.MembershipID
                                                        End If
                                                        If Not CLo.ProgramID Is Nothing Then
                                                            ghostlist.Guest.AddInfo = ghostlist.Guest.AddInfo & "(" & CLo.ProgramID & ")"
                                                        End If
                                                    Case Else
                                                        If Not CLo.MembershipID Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & "MemID:" & CLo.MembershipID & vbCrLf
                                                        End If
                                                        If Not CLo.ProgramID Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.FurtherInfo = ghostlist.Guest.MoreGuest.FurtherInfo & "Program ID :" & CLo.ProgramID & vbCrLf
                                                        End If
                                                End Select
                                            Next
                                        End If

                                        If Not hmrProfile.Profile.Customer.Document Is Nothing Then
                                            For Each Docs As OTA_HRMNrq.DocumentType In hmrProfile.Profile.Customer.Document
                                                Select Case Docs.DocType
                                                    Case "1" ' lease or rent agreement
                                                    Case "2", "5" ' id and passport number (Identity Document or Id type)
                                                        ghostlist.Guest.MoreGuest.IDnumber = Docs.DocID
                                                        If Not Docs.DocIssueCountry Is Nothing Then
                                                            ghostlist.Guest.MoreGuest.Nationality = Docs.DocIssueCountry
                                                        End If
                                                    Case "10" ' license number(Invoice number)
                                                        ghostlist.Guest.MoreGuest.VehReg = Docs.DocID ' number
                                                End Select
                                            Next
                                        End If

                                        If Not hmrProfile.Profile.Customer.Telephone Is Nothing Then
                                            For Each tel As OTA_HRMNrq.TelephoneInfoType In hmrProfile.Profile.Customer.Telephone
                                                Select Case tel.PhoneTechType
                                                    Case "1"
                                                        ghostlist.Guest.MoreGuest.TelWork = tel.PhoneNumber
                                                    Case "3"
                                                        ghostlist.Guest.MoreGuest.TelFax = tel.PhoneNumber
                                                    Case "5"
                                                        ghostlist.Guest.MoreGuest.TelCell = tel.PhoneNumber
                                                End Select
                                            Next
                                        End If
                                    Next
                                End If
                                ' Res Guests Data
                            Next ' Res Guest

                            i = 0
                            For Each ghostlist As GuestRoomOccupation In GROLST1
                                i = i + 1
                                If i > 1 Then
                                    '-- all other parts of slist come from slist1
                                    GROLST1.Item(0).Guest.CopyToSpecial(ghostlist.Guest)
                                End If
                            Next

                            If Not AssignRooms.Create(GROLST1, ResLst) Then
                                ErrorList.Add(ErrorMessage.Create(104))
                            End If

                            For Each ghostlist As GuestRoomOccupation In GROLST1
                                If ghostlist.Order > 0 Then
                                    For Each lm As Reservation In NewResLst
                                        If lm.GROlist.Count = 0 Then
                                            lm.GROlist.Add(ghostlist)
                                            lm.ArrivalDate = ghostlist.ArrivalDate
                                            lm.DepartureDate = ghostlist.DepartureDate
                                            lm.NumberOfDays = ghostlist.NumberOfDays
                                            lm.NumberofRooms += CShort(1)
                                            lm.NumberOfGuests += ghostlist.NumberOfGuests
                                            ghostlist.Order = 0
                                        Else
                                            If lm.ArrivalDate = ghostlist.ArrivalDate And lm.NumberOfDays = ghostlist.NumberOfDays Then
                                                lm.GROlist.Add(ghostlist)
                                                lm.NumberofRooms += CShort(1)
                                                lm.NumberOfGuests += ghostlist.NumberOfGuests
                                                ghostlist.Order = 0
                                            End If
                                        End If
                                    Next ' check reservations
                                End If
                                If ghostlist.Order > 0 Then
                                    '-- not found - new reservation
                                    Dim lm As Reservation = Reservation.Create("")
                                    lm.ArrivalDate = ghostlist.ArrivalDate
                                    lm.DepartureDate = ghostlist.DepartureDate
                                    lm.NumberOfDays = ghostlist.NumberOfDays
                                    lm.NumberofRooms += CShort(1)
                                    lm.NumberOfGuests += ghostlist.NumberOfGuests
                                    ghostlist.Order = 0
                                    lm.GROlist.Add(ghostlist)
                                    NewResLst.Add(lm)
                                End If
                            Next

                            For Each lm As Reservation In NewResLst
                                lm.CreateDate = Options.Create("BusDate").AuxDate1
                                lm.UserCreate = sxml.CFrec.GMuser
                                lm.CurrentUserName = sxml.CFrec.GMuser

                                ' look for General Details information for the main part of the reservation..
                                If Not hrmnt.ResGlobalInfo.Guarantee Is Nothing AndAlso hrmnt.ResGlobalInfo.Guarantee.GuaranteeType1Specified Then
                                    lm.SpecialInstructions &= "CRS G/tee: " & CType(hrmnt.ResGlobalInfo.Guarantee.GuaranteeType1, OTA_HRMNrq.GuaranteeTypeGuaranteeType).ToString
                                    If Not hrmnt.ResGlobalInfo.Guarantee.GuaranteesAccepted Is Nothing Then
                                        Dim GuarantAcc As OTA_HRMNrq.GuaranteeTypeGuaranteeAccepted
                                        Dim mvar3 As OTA_HRMNrq.PaymentFormType
                                        Dim mvar1 As OTA_HRMNrq.VoucherType
                                        Dim mvar2 As OTA_HRMNrq.PaymentCardType
                                        Dim mvar4 As OTA_HRMNrq.DirectBillType
                                        '-- not much intersted in anything but voucher, PaymentCardType, DirectBill

                                        GuarantAcc = hrmnt.ResGlobalInfo.Guarantee.GuaranteesAccepted(0)
                                        mvar3 = GuarantAcc
                                        mvar1 = TryCast(mvar3.Item, OTA_HRMNrq.VoucherType)
                                        If TypeOf mvar1 Is OTA_HRMNrq.VoucherType Then
                                            lm.SpecialInstructions &= " VoucherNo: " & mvar1.SeriesCode
                                        End If
                                        mvar2 = TryCast(mvar3.Item, OTA_HRMNrq.PaymentCardType)
                                        If TypeOf mvar2 Is OTA_HRMNrq.PaymentCardType Then
                                            lm.PaymentType = "Credit Card"
                                            lm.PayType = "3"
                                            lm.CreditCardNumber = mvar2.CardNumber
                                            lm.CreditExpiryDate = mvar2.ExpireDate
                                        End If
                                        mvar4 = TryCast(mvar3.Item, OTA_HRMNrq.DirectBillType)
                                        If TypeOf mvar4 Is OTA_HRMNrq.DirectBillType Then
                                            lm.SpecialInstructions &= " Direct Bill_ID:" & mvar4.DirectBill_ID
                                        End If
                                    End If
                                End If

                                If Not hrmnt.ResGlobalInfo.DepositPayments Is Nothing Then
                                    For Each hmrRGIDeposits As OTA_HRMNrq.RequiredPaymentsTypeRequiredPayment In hrmnt.ResGlobalInfo.DepositPayments
                                        If hmrRGIDeposits.AmountPercent.AmountSpecified Then
                                            Dim PTr As Decimal = New Decimal(0)
                                            Try
                                                PTr = hmrRGIDeposits.AmountPercent.Amount
                                                lm.PaymentType = "Cash"
                                                lm.PayType = "1"
                                                lm.DepAmt = lm.DepAmt + PTr
                                                lm.Payby = ToDate(hmrRGIDeposits.Deadline.AbsoluteDeadline.ToString)
                                                lm.DepCurrID = CurrID
                                            Catch ExPT As Exception
                                            End Try
                                        End If
                                    Next
                                End If

                                Dim CRSresid As OTA_HRMNrq.HotelReservationIDsTypeHotelReservationID
                                For Each CRSresid In hrmnt.ResGlobalInfo.HotelReservationIDs
                                    If CRSresid.ResID_Type = "14" Then
                                        lm.AltType = "eRes"
                                        lm.AltKey = CRSresid.ResID_Value
                                        lm.ContactNumber &= "CRS resno : " & CRSresid.ResID_Value & vbCrLf
                                        '-- Traveller Agent code entry - used
                                        lm.ContactNumber &= "MarketCode : " & MarketCode & vbCrLf
                                        ResponseList.eResNo = CRSresid.ResID_Value
                                    Else
                                        lm.ContactNumber &= "Other Conf #: (" & CRSresid.ResID_Type & ") " & CRSresid.ResID_Value & vbCrLf
                                    End If
                                Next

                                Dim cCust As OTA_HRMNrq.ProfilesTypeProfileInfo
                                For Each cCust In If(hrmnt.ResGlobalInfo.Profiles, New OTA_HRMNrq.ProfilesTypeProfileInfo() {})
                                    SeqOK1 = cCust.Profile.ShareAllMarketInd
                                    SeqOK1 = cCust.Profile.ShareAllSynchInd
                                    If Not cCust.UniqueID Is Nothing Then

                                        Dim X As XmlNodeList = xdoc.GetElementsByTagName(encoding & "UniqueID")
                                        Dim i1 As String = String.Empty
                                        Dim i2 As String = String.Empty
                                        If X.Count <> 0 Then
                                            Dim xn As XmlNode
                                            Dim xa As XmlAttribute
                                            For Each xn In X
                                                For Each xa In xn.Attributes
                                                    If xa.Name = "Type" Then
                                                        i1 = xa.Value
                                                    End If
                                                    If xa.Name = "ID" Then
                                                        i2 = xa.Value
                                                    End If
                                                Next
                                            Next
                                        End If

                                        Select Case i1
                                            Case "5" 'TA ID number 
                                                lm.ContactNumber &= "TA/" & i2
                                            Case "4" 'Passport or ID number - corporate ID 
                                                lm.ContactNumber &= "Corp/" & i2
                                            Case "7" 'Whole Sale ID Number 
                                                lm.ContactNumber &= "Whole/" & i2
                                            Case "11" 'Tour operator ID number 
                                                lm.ContactNumber &= "TO/" & i2
                                            Case ""
                                            Case Else
                                                lm.ContactNumber &= i1 & "/" & i2
                                        End Select
                                    End If

                                    If Not cCust.Profile.Customer Is Nothing Then
                                        If Not cCust.Profile.Customer.ContactPerson Is Nothing Then
                                            For Each CCPList As OTA_HRMNrq.ContactPersonType In cCust.Profile.Customer.ContactPerson
                                                If i = 0 Then i = 1
                                                If Not CCPList.PersonName.Surname Is Nothing Then
                                                    lm.ContactName = CCPList.PersonName.Surname.ToString
                                                End If
                                            Next
                                        End If
                                    End If

                                    If Not cCust.Profile.CompanyInfo Is Nothing Then
                                        If Not cCust.Profile.CompanyInfo.CompanyName Is Nothing AndAlso Not cCust.Profile.CompanyInfo.CompanyName Is Nothing Then
                                            lm.ContactNumber &= " " & Replace(cCust.Profile.CompanyInfo.CompanyName(0).Value, vbCr, "").Replace(vbLf, "") & vbCrLf
                                        End If
                                        If Not cCust.Profile.CompanyInfo.TelephoneInfo Is Nothing Then
                                            For Each CCPtel As OTA_HRMNrq.TelephoneInfoType In cCust.Profile.CompanyInfo.TelephoneInfo
                                                lm.ContactNumber &= "Tel: " & CCPtel.PhoneNumber & vbCrLf
                                            Next
                                        End If
                                        If Not cCust.Profile.CompanyInfo.ContactPerson Is Nothing Then
                                            For Each CCPcp As OTA_HRMNrq.ContactPersonType In cCust.Profile.CompanyInfo.ContactPerson
                                                lm.ContactName = ""
                                                If Not CCPcp.PersonName.GivenName Is Nothing Then
                                                    lm.ContactName = CCPcp.PersonName.GivenName(0)
                                                End If
                                                If Not CCPcp.PersonName.Surname Is Nothing Then
                                                    lm.ContactName &= CCPcp.PersonName.Surname.ToString
                                                End If
                                            Next
                                        End If
                                    End If
                                Next

                                '-- Comments between CRS and eRes are different - so we swap them
                                If Not hrmnt.ResGlobalInfo.Comments Is Nothing Then
                                    For Each Comt As OTA_HRMNrq.CommentTypeComment In hrmnt.ResGlobalInfo.Comments
                                        If Comt.GuestViewableSpecified Then
                                            If Comt.GuestViewable Then
                                                Dim name As OTA_HRMNrq.FormattedTextTextType = TryCast(Comt.Items(0), OTA_HRMNrq.FormattedTextTextType)
                                                If TypeOf name Is OTA_HRMNrq.FormattedTextTextType Then
                                                    lm.SpecialInstructions &= " " & name.Value.ToString & " "
                                                End If
                                            Else
                                                Dim name As OTA_HRMNrq.FormattedTextTextType = TryCast(Comt.Items(0), OTA_HRMNrq.FormattedTextTextType)
                                                If TypeOf name Is OTA_HRMNrq.FormattedTextTextType Then
                                                    Remember &= " " & name.Value.ToString & " "
                                                End If
                                            End If

                                        Else
                                            Dim name As OTA_HRMNrq.FormattedTextTextType = TryCast(Comt.Items(0), OTA_HRMNrq.FormattedTextTextType)
                                            If TypeOf name Is OTA_HRMNrq.FormattedTextTextType Then
                                                lm.SpecialInstructions &= " " & name.Value.ToString & " "
                                            End If
                                        End If
                                    Next
                                End If

                                lm.ReservationType = sxml.CFrec.ResType

                                ' do sub categorical information
                                If RejectReason = "" Or sxml.CFrec.ResSubType = "1" Then
                                    RejectReason = "Default"
                                End If

                                Dim Rs As ReservationSubTypes
                                Rs = ReservationSubTypes.Create(lm.ReservationType, RejectReason)

                                If Rs.RSTid = 0 Then
                                    Rs.Save()
                                End If

                                lm.RSTid = Rs.RSTid

                                For Each gr As GuestRoomOccupation In lm.GROlist
                                    gr.UserCreate = sxml.CFrec.GMuser
                                Next

                            Next
                        Next

                        ' clear up all duplicated reservation messages
                        ResLst.ClearFlagIdent()
                        Dim idcounter As Integer = 0

                        '-- check reservations.Count in both 
                        If ResLst.Count <> NewResLst.Count Then
                            NoClash = True
                        Else

                            ' find duplicate reservations....
                            For Each lm As Reservation In ResLst
                                For Each ll As Reservation In NewResLst
                                    If Not ll.Flag Then
                                        If lm.ArrivalDate = ll.ArrivalDate And lm.NumberOfDays = ll.NumberOfDays Then
                                            idcounter = idcounter + 1
                                            ll.Ident = idcounter
                                            lm.Ident = idcounter
                                            ll.Flag = True
                                            lm.Flag = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            Next

                            '-- not same Dates/nights
                            For Each lm As Reservation In ResLst
                                If Not lm.Flag Then
                                    NoClash = True
                                    Exit For
                                End If
                            Next
                            If Not NoClash Then
                                For Each lm As Reservation In NewResLst
                                    If Not lm.Flag Then
                                        NoClash = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If Not NoClash Then
                            '-- check number of rooms
                            For Each lm1 As Reservation In ResLst
                                For Each lm2 As Reservation In NewResLst
                                    If lm2.Ident = lm1.Ident Then
                                        If lm2.GROlist.Count <> lm1.GROlist.Count Then
                                            NoClash = True
                                            Exit For
                                        End If
                                        If lm2.GROlist.ActiveCount <> lm1.GROlist.ActiveCount Then ' replace
                                            NoClash = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            Next
                        End If

                        If Not NoClash Then
                            '-- update items..
                            For Each lm1 As Reservation In ResLst
                                For Each lm2 As Reservation In NewResLst
                                    If lm2.Ident = lm1.Ident Then
                                        If lm2.ContactName <> "" Then
                                            lm1.ContactName = lm2.ContactName
                                        End If
                                        If lm2.ContactNumber <> "" Then
                                            lm1.ContactNumber = lm2.ContactNumber
                                        End If
                                        If lm2.CreditCardNumber <> "" Then
                                            lm1.CreditCardNumber = lm2.CreditCardNumber
                                        End If
                                        If lm2.CreditExpiryDate <> "" Then
                                            lm1.CreditExpiryDate = lm2.CreditExpiryDate
                                        End If
                                        lm1.DepAmt = lm2.DepAmt
                                        lm1.DepositAmount = lm2.DepositAmount
                                        lm1.NumberOfGuests = lm2.NumberOfGuests
                                        lm1.Payby = lm2.Payby
                                        If lm2.PayMemo <> "" Then
                                            lm1.PayMemo = lm2.PayMemo
                                        End If
                                        If lm2.PaymentType <> "" Then
                                            lm1.PaymentType = lm2.PaymentType
                                        End If
                                        If lm2.PayType <> "" Then
                                            lm1.PayType = lm2.PayType
                                        End If
                                        If lm2.PayVouchNo <> "" Then
                                            lm1.PayVouchNo = lm2.PayVouchNo
                                        End If
                                        If lm2.SpecialInstructions <> "" Then
                                            lm1.SpecialInstructions = lm2.SpecialInstructions
                                        End If
                                        lm1.AmendDate = Now()
                                        lm1.GROlist.ClearFlag()
                                        lm2.GROlist.ClearFlag()
                                        '-- try to keep message rooms spot on - only can match on errors
                                        For Each gro1 As GuestRoomOccupation In lm1.GROlist
                                            For Each gro2 As GuestRoomOccupation In lm2.GROlist
                                                If Not gro2.Flag And Not gro1.Flag Then
                                                    gro1.Flag = True
                                                    gro2.Flag = True
                                                    gro1.IndexNumber = gro2.IndexNumber
                                                    gro1.RoomType = gro2.RoomType
                                                    gro1.RoomName = gro2.RoomName
                                                    gro1.RoomRateDesc = gro2.RoomRateDesc
                                                    gro1.RoomRateType = gro2.RoomRateType
                                                    gro1.CurrAmt = gro2.CurrAmt
                                                    gro1.CurrID = gro2.CurrID
                                                    gro1.NOG1 = gro2.NOG1
                                                    gro1.NOG2 = gro2.NOG2
                                                    gro1.NOG3 = gro2.NOG3
                                                    gro1.NOG4 = gro2.NOG4
                                                    gro1.NumberOfGuests = gro2.NumberOfGuests
                                                    gro1.QuotedRoomRate = gro2.QuotedRoomRate
                                                    gro1.Rate1 = gro2.Rate1
                                                    gro1.Rate2 = gro2.Rate2
                                                    gro1.Rate3 = gro2.Rate3
                                                    gro1.Rate4 = gro2.Rate4
                                                    gro1.RatePP = gro2.RatePP
                                                    gro1.VoucherNo = gro2.VoucherNo
                                                    If PPDay Then
                                                        For Each rpa1 As RatePerDayAccom In gro1.RPDlist
                                                            For Each rpa2 As RatePerDayAccom In gro2.RPDlist
                                                                If rpa1.PostDate = rpa2.PostDate Then
                                                                    rpa2.CopyTo(rpa1)
                                                                End If
                                                            Next
                                                        Next
                                                    End If
                                                    gro1.CurrentUserName = sxml.CFrec.GMuser
                                                    gro2.Guest.CopyTo(gro1.Guest)
                                                End If
                                            Next
                                        Next
                                        Dim Return1 As eResLog
                                        Return1 = eResLog.Create(0)
                                        Return1.eResNo = lm1.AltKey
                                        Return1.ResNo = lm1.ResNumber
                                        Return1.UpdateTime = Now()
                                        Return1.RecType = "Modified by eRes"
                                        Return1.Save()
                                    End If
                                Next
                            Next
                        Else
                            'cancel reservation(s) - they will be recreated without a CanIdent.
                            Dim Cr As CancelReason
                            Cr = CancelReason.Create("eRes Reassign")
                            If Not Cr.Exist Then
                                Cr.Save()
                            End If
                            For Each lr As Reservation In ResLst
                                lr.CancellationDate = Now()
                                lr.ReservationStatus = "Cancelled"
                                lr.SpecialInstructions = "Cancelled - eRes Reassign" & vbCrLf & lr.SpecialInstructions
                                For Each slcan As GuestRoomOccupation In lr.GROlist
                                    slcan.CancellationDate = Now()
                                Next
                                lr.Save()
                                Dim Return1 As eResLog
                                Return1 = eResLog.Create(0)
                                Return1.eResNo = lr.AltKey
                                Return1.ResNo = lr.ResNumber
                                Return1.UpdateTime = Now()
                                Return1.RecType = "Cancelled in GM due to complex Modify by eRes. Will be recreated"
                                Return1.Save()
                                NoClash = True
                            Next
                            ResLst = NewResLst
                        End If
                    End If

                    If bDebugMode Then
                        sxml.SequenceNumber = SeqNo.GetCurrentLocalSeqNo(sxml.CFrec.DBid).ToString
                    Else
                        sxml.SequenceNumber = SeqNo.SetNextLocalSeqNo(CFrec.DBid).ToString
                    End If

                    If ErrorList.Count > 0 Then
                        sxml.XMLcode = XMLhelper.BuildError(sxml, ErrorList)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    Else
                        If Remember <> "" Then
                            ResLst.Item(0).GROlist.Item(0).Guest.AddInfo = Remember
                        End If

                        For Each lr As Reservation In ResLst
                            lr.Save()
                            For Each gd As GuestRoomOccupation In lr.GROlist
                                For Each conx As ResResponse.ResIDs In ResponseList.ResLst
                                    If gd.IndexNumber = conx.Indexno Then
                                        conx.GMresNo = gd.ResNumber
                                        Exit For
                                    End If
                                Next
                            Next
                            If NoClash Then
                                Dim Return1 As eResLog
                                Return1 = eResLog.Create(0)
                                Return1.eResNo = lr.AltKey
                                Return1.ResNo = lr.ResNumber
                                Return1.UpdateTime = Now()
                                Return1.RecType = "Recreated GM reservation, due to complex modify by eRes"
                                Return1.Save()
                            End If
                        Next

                        sxml.XMLcode = XMLhelper.ResResponse(sxml, ResponseList)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    End If

                    '-- if serialised correctly pickup response sent
                    If bDebugMode Then
                        Dim serial As XmlSerializer = New XmlSerializer(m.GetType)
                        Dim swx As System.IO.StreamWriter = New System.IO.StreamWriter(XMLPath & ".deser.xml")
                        serial.Serialize(swx, m)
                        swx.Close()
                        My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
                    End If
                    Return False
                End If
            Catch ex As Exception
                ErrHandler(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                     "ProcessUpdRes XML: " & vbCrLf & s)
            End Try

        End If

        Return True

    End Function

    Private Function ProcessCancelRes(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean

        Dim XMLPath As String = "E:\XML\Log_2454_Payload.xml"
        Dim s As String = String.Empty
        Dim m As OTA_Crq.OTA_CancelRQ

        '-- will return set up postamble

        Dim failed As Boolean = True
        Dim xdoc As XmlDocument = New XmlDocument()
        xdoc.XmlResolver = Nothing
        Dim encoding As String = ""

        If bDebugMode Then
            s = XMLhelper.ReadinXML(XMLPath)
            xdoc.LoadXml(s.ToString)
            failed = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_CancelRQ_Relevant.xsd")
            If s.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        Else
            xdoc.LoadXml(mess.Payload.ToString)
            failed = ValidateXML(mess.Payload, progDir & "\OTA2004B\FS_OTA_CancelRQ_Relevant.xsd")
            If mess.Payload.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        End If

        sxml = SendXML.Create()

        If bDebugMode Then
            sxml.CFrec = Config.Create(DebugDBid)
        Else
            sxml.CFrec = CFrec
        End If

        m = New OTA_Crq.OTA_CancelRQ
        Dim xser As XmlSerializer = New XmlSerializer(m.GetType)

        If failed Then
            sxml.XMLfullCode = "9002:" & FailMess.ToString
            If bDebugMode Then
                My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
            End If
            Return False
        Else
            Try
                If bDebugMode Then
                    m = CType(xser.Deserialize(New StringReader(s)), OTA_Crq.OTA_CancelRQ)
                Else
                    m = CType(xser.Deserialize(New StringReader(mess.Payload)), OTA_Crq.OTA_CancelRQ)
                End If
            Catch ex As Exception
            End Try

            '-- OTA_CancelRQ
            '   <UniqueID Type="14" ID="7604911HRR4535" />
            '<UniqueID Type="109829" ID="7604911" />

            Try
                Dim ResLst As ResList = Nothing
                Dim ResLst2 As ResList = ResList.Create("", "")
                Dim ErrorList As ErrorLst = ErrorLst.Create
                Dim ResponseList As ResResponse = ResResponse.Create("")
                Dim cresno() As String = Nothing
                Dim ires As Integer = 0

                If Not m Is Nothing Then
                    sxml.EchoToken = m.EchoToken.ToString
                    sxml.MessType = eResComms.MessType.CancelResponse

                    Dim ErrorsFound As Boolean
                    Dim cm As System.Xml.XmlNodeList = xdoc.GetElementsByTagName(encoding & "UniqueID")
                    Dim b2 As Boolean = False
                    Dim i2 As String = String.Empty
                    If cm.Count <> 0 Then
                        Dim xn As XmlNode
                        Dim xa As XmlAttribute
                        For Each xn In cm
                            b2 = False : i2 = ""
                            For Each xa In xn.Attributes
                                If xa.Name = "Type" AndAlso xa.Value = "14" Then
                                    b2 = True
                                End If
                                If xa.Name = "ID" Then
                                    i2 = xa.Value
                                End If
                            Next
                            If b2 Then
                                ReDim Preserve cresno(ires)
                                cresno(ires) = i2
                                ires = ires + 1
                            End If
                        Next
                    End If

                    Dim iReady As Integer = 0
                    ErrorsFound = False

                    For Each i2 In cresno
                        sxml.ResNumber = i2.ToString
                        ResLst = ResList.Create("eRes", i2.ToString)
                        If ResLst.Count = 0 Then
                            ResLst = ResList.CreateCancelled("eRes", i2.ToString)
                            If ResLst.Count = 0 Then
                                ErrorList.Add(ErrorMessage.Create(87))
                            Else
                                ErrorsFound = True
                            End If
                        Else
                            iReady = iReady + 1
                            ResLst.CurrentUserName(sxml.CFrec.GMuser)
                            For Each lr As Reservation In ResLst
                                ResLst2.Add(lr)
                            Next
                        End If
                    Next

                    If ErrorList.Count = 0 And Not ErrorsFound Then
                        Dim Cr As CancelReason
                        Cr = CancelReason.Create(sxml.CFrec.CancelReason)
                        If Not Cr.Exist Then
                            Cr.Save()
                        End If
                        For Each lr As Reservation In ResLst2
                            lr.CancellationDate = Now()
                            lr.ReservationStatus = "Cancelled"
                            lr.SpecialInstructions = "Cancelled - " & sxml.CFrec.CancelReason.ToString & vbCrLf & lr.SpecialInstructions
                            For Each slcan As GuestRoomOccupation In lr.GROlist
                                slcan.CancellationDate = Now()
                            Next
                            lr.Save()
                            Dim Return1 As eResLog
                            Return1 = eResLog.Create(0)
                            Return1.eResNo = lr.AltKey
                            Return1.ResNo = lr.ResNumber
                            Return1.UpdateTime = Now()
                            Return1.RecType = "Reservation cancelled by eRes"
                            Return1.Save()
                        Next
                    End If

                    If bDebugMode Then
                        sxml.SequenceNumber = SeqNo.GetCurrentLocalSeqNo(sxml.CFrec.DBid).ToString
                    Else
                        sxml.SequenceNumber = SeqNo.GetNextLocalSeqNo(CFrec.DBid).ToString
                    End If

                    If ErrorList.Count > 0 Then
                        sxml.XMLcode = XMLhelper.BuildError(sxml, ErrorList)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    Else
                        sxml.XMLcode = XMLhelper.CancelResponse(sxml, cresno)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    End If

                    '-- if serialised correctly pickup response sent
                    If bDebugMode Then
                        Dim serial As XmlSerializer = New XmlSerializer(m.GetType)
                        Dim swx As System.IO.StreamWriter = New System.IO.StreamWriter(XMLPath & ".deser.xml")
                        serial.Serialize(swx, m)
                        swx.Close()
                        My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
                    End If
                    Return False
                End If
            Catch ex As Exception
                ErrHandler(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                     "ProcessCancelRes XML: " & vbCrLf & s)
            End Try
        End If
        Return True

    End Function

    Private Function ProcessProfileCreate(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean

        Dim XMLPath As String = "E:\XML\Log_3004_Payload.xml"
        Dim s As String = String.Empty
        Dim m As OTA_PCrq.OTA_ProfileCreateRQ

        '-- will return set up postamble

        Dim failed As Boolean = True
        Dim xdoc As XmlDocument = New XmlDocument()
        xdoc.XmlResolver = Nothing
        Dim encoding As String = ""

        If bDebugMode Then
            s = XMLhelper.ReadinXML(XMLPath)
            xdoc.LoadXml(s.ToString)
            failed = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_ProfileCreateRQ_Relevant.xsd")
            If s.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        Else
            xdoc.LoadXml(mess.Payload.ToString)
            failed = ValidateXML(mess.Payload, progDir & "\OTA2004B\FS_OTA_ProfileCreateRQ_Relevant.xsd")
            If mess.Payload.IndexOf("xmlns:ns=") > 0 Then
                encoding = "ns:"
            End If
        End If
        sxml = SendXML.Create()
        If bDebugMode Then
            sxml.CFrec = Config.Create(DebugDBid)
        Else
            sxml.CFrec = CFrec
        End If

        If failed Then
            sxml.XMLfullCode = "9002:XML Could not be unmarshalled to specified schema: \OTA2004B\OTA_ProfileCreateRQ"
            Return False
        Else
            m = New OTA_PCrq.OTA_ProfileCreateRQ
            Dim xser As XmlSerializer = New XmlSerializer(m.GetType)
            Try
                If bDebugMode Then
                    m = CType(xser.Deserialize(New StringReader(s)), OTA_PCrq.OTA_ProfileCreateRQ)
                Else
                    m = CType(xser.Deserialize(New StringReader(mess.Payload)), OTA_PCrq.OTA_ProfileCreateRQ)
                End If
            Catch ex As Exception
            End Try

            Try
                Dim i As Integer = 0
                Dim ResLst As ResList = Nothing
                Dim ResLst2 As ResList = ResList.Create("", "")
                Dim ErrorList As ErrorLst = ErrorLst.Create
                Dim ResponseList As ResResponse = ResResponse.Create("")
                Dim Profiles As Profile = Nothing

                '//2012_08_10 OTA 2.4
                If Not m Is Nothing Then
                    sxml.EchoToken = m.EchoToken.ToString
                    sxml.MessType = eResComms.MessType.ProfileResponse
                    Dim cm As System.Xml.XmlNodeList = xdoc.GetElementsByTagName(encoding & "UniqueID")
                    Dim GType As String = String.Empty
                    Dim key As String = String.Empty
                    If cm.Count <> 0 Then
                        Dim xn As XmlNode
                        Dim xa As XmlAttribute
                        For Each xn In cm
                            For Each xa In xn.Attributes
                                If xa.Name = "Type" Then
                                    GType = xa.Value
                                End If
                                If xa.Name = "ID" Then
                                    key = xa.Value
                                End If
                            Next
                        Next
                    End If

                    Profiles = Profile.Create(GType, key)

                    Dim AccessList As OTA_PCrq.AccessesTypeAccess 'changenew,update,delete,
                    For Each AccessList In m.Profile.Accesses.Access
                        Select Case AccessList.ActionType
                            Case OTA_PCrq.AccessesTypeAccessActionType.Delete ' Delete
                                If Not Profiles.Exist Then
                                    ErrorList.Add(ErrorMessage.Create(87))
                                Else
                                    Profiles.MarkAsDelete()
                                End If
                        End Select
                    Next

                    Dim CompName As OTA_PCrq.CompanyNameType
                    For Each CompName In m.Profile.CompanyInfo.CompanyName
                        Profiles.Name = CompName.Value
                        Profiles.TravelSector = CompName.TravelSector
                    Next

                    If Not m.Profile.CompanyInfo.AddressInfo Is Nothing Then
                        Dim addinf As OTA_PCrq.AddressInfoType
                        For Each addinf In m.Profile.CompanyInfo.AddressInfo
                            Select Case addinf.UseType
                                Case "2" ' postal
                                    Dim AddIx As Integer = 0
                                    If Not addinf.AddressLine Is Nothing Then
                                        Dim strline As String
                                        For Each strline In addinf.AddressLine
                                            AddIx = AddIx + 1
                                            Select Case AddIx
                                                Case 1
                                                    Profiles.PostalAdd1 = addinf.AddressLine(0).ToString
                                                Case 2
                                                    Profiles.PostalAdd2 = addinf.AddressLine(1).ToString
                                            End Select
                                        Next
                                    End If
                                    If Not addinf.CityName Is Nothing Then
                                        Profiles.PostalCity = addinf.CityName
                                    End If
                                    If Not addinf.PostalCode Is Nothing Then
                                        Profiles.PostalPC = addinf.PostalCode
                                    End If
                                Case "7" ' physical address
                                    Dim AddIx As Integer = 0
                                    If Not addinf.AddressLine Is Nothing Then
                                        Dim strline As String
                                        For Each strline In addinf.AddressLine
                                            AddIx = AddIx + 1
                                            Select Case AddIx
                                                Case 1
                                                    Profiles.PhysicalAdd1 = addinf.AddressLine(0).ToString
                                                Case 2
                                                    Profiles.PhysicalAdd2 = addinf.AddressLine(1).ToString
                                            End Select
                                        Next
                                    End If
                                    If Not addinf.CityName Is Nothing Then
                                        Profiles.PhysicalProv = addinf.CityName
                                    End If
                                    If Not addinf.PostalCode Is Nothing Then
                                        Profiles.PostalPC = addinf.PostalCode
                                    End If
                            End Select
                        Next
                    End If

                    If Not m.Profile.CompanyInfo.TelephoneInfo Is Nothing Then
                        Dim telinf As OTA_PCrq.TelephoneInfoType
                        For Each telinf In m.Profile.CompanyInfo.TelephoneInfo
                            Select Case telinf.PhoneTechType
                                Case "1" ' Phone
                                    Profiles.Tel = telinf.PhoneNumber
                                Case "3" 'Fax
                                    Profiles.Fax = telinf.PhoneNumber
                                Case "5"
                                    Profiles.Tel = telinf.PhoneNumber 'Phone
                            End Select
                        Next
                    End If

                    If Not m.Profile.CompanyInfo.Email Is Nothing Then
                        Dim Mailinf As OTA_PCrq.EmailType
                        For Each Mailinf In m.Profile.CompanyInfo.Email
                            Profiles.Email = Mailinf.Value
                        Next
                    End If

                    If Not m.Profile.CompanyInfo.URL Is Nothing Then
                        Dim Urlm As OTA_PCrq.URL_Type
                        For Each Urlm In m.Profile.CompanyInfo.URL
                            Profiles.Web = Urlm.Value
                        Next
                    End If

                    If Not m.Profile.CompanyInfo.PaymentForm Is Nothing Then
                        Dim pmtinf As OTA_PCrq.PaymentFormType
                        For Each pmtinf In m.Profile.CompanyInfo.PaymentForm
                            Dim mvar4 As OTA_PCrq.DirectBillType = TryCast(pmtinf.Item, OTA_PCrq.DirectBillType)
                            If TypeOf mvar4 Is OTA_PCrq.DirectBillType Then
                                Profiles.PayForm = "Direct Bill"
                                Profiles.AcctNo = mvar4.DirectBill_ID
                            End If

                            Dim mvar2 As OTA_PCrq.PaymentCardType = TryCast(pmtinf.Item, OTA_PCrq.PaymentCardType)
                            If TypeOf mvar2 Is OTA_PCrq.PaymentCardType Then
                                Profiles.PayForm = "Credit Card"
                                Profiles.CCno = mvar2.CardNumber
                                Profiles.CCexpiry = mvar2.ExpireDate
                            End If
                        Next
                    End If

                    If Not m.Profile.CompanyInfo.ContactPerson Is Nothing Then
                        Dim ConPers As OTA_PCrq.ContactPersonType
                        For Each ConPers In m.Profile.CompanyInfo.ContactPerson
                            If Not ConPers.PersonName Is Nothing Then
                                Dim persname As OTA_PCrq.PersonNameType = ConPers.PersonName
                                If Not persname.GivenName Is Nothing Then
                                    Profiles.ContactFN = persname.GivenName(0)
                                End If
                                If Not persname.Surname Is Nothing Then
                                    Profiles.ContactSN = persname.Surname
                                End If
                            End If
                        Next
                    End If

                    If Not m.Profile.TPA_Extensions Is Nothing AndAlso m.Profile.TPA_Extensions.Any(0).LocalName.ToString = "TaxID" Then
                        Profiles.VatNo = m.Profile.TPA_Extensions.Any(0).InnerText ' added tax storage
                    End If

                    If bDebugMode Then
                        sxml.SequenceNumber = SeqNo.GetCurrentLocalSeqNo(sxml.CFrec.DBid).ToString
                    Else
                        sxml.SequenceNumber = SeqNo.GetNextLocalSeqNo(CFrec.DBid).ToString
                    End If

                    If ErrorList.Count > 0 Then
                        If ErrorList.Item(0).ErrNo = 87 Then
                            sxml.XMLcode = XMLhelper.ProfileResponse(sxml, Profiles.Type, Profiles.Code)
                        Else
                            sxml.XMLcode = XMLhelper.BuildError(sxml, ErrorList)
                        End If
                        XMLhelper.CreateEnvelope(sxml, "Y")
                    Else
                        Profiles.Save()
                        sxml.XMLcode = XMLhelper.ProfileResponse(sxml, Profiles.Type, Profiles.Code)
                        XMLhelper.CreateEnvelope(sxml, "Y")
                        Dim Rlog As eResLog
                        Rlog = eResLog.Create(0)
                        Rlog.UpdateTime = Now()
                        Rlog.RecType = "New Profile Created"
                        Rlog.Save()
                    End If

                    '-- if serialised correctly pickup response sent
                    If bDebugMode Then
                        Dim serial As XmlSerializer = New XmlSerializer(m.GetType)
                        Dim swx As System.IO.StreamWriter = New System.IO.StreamWriter(XMLPath & ".deser.xml")
                        serial.Serialize(swx, m)
                        swx.Close()
                        My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
                    End If
                    Return False

                End If
            Catch ex As Exception
                ErrHandler(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                     "ProcessProfileCreate XML: " & vbCrLf & s)
            End Try
        End If

        Return True

    End Function

    Private Function ProcessRatePlan(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean
        '-- now with schema validation
        Dim XMLPath As String
        Dim s As String
        XMLPath = "C:\Program Files\Guest Manager\Log_1241_Payload.xml"
        s = String.Empty
        Dim schemaok As Boolean = True
        If bDebugMode Then
            s = XMLhelper.ReadinXML(XMLPath)
            schemaok = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_HotelRatePlanNotifRQ_Relevant.xsd")
        Else
            schemaok = ValidateXML(mess.Payload, progDir & "\OTA2004B\FS_OTA_HotelRatePlanNotifRQ_Relevant.xsd")
        End If
        sxml = SendXML.Create()

        If bDebugMode Then
            sxml.CFrec = Config.Create(DebugDBid)
        Else
            sxml.CFrec = CFrec
        End If

        If schemaok Then
            sxml.XMLfullCode = "9002:XML Could not be unmarshalled to specified schema: \OTA2004B\OTA_HotelRatePlanNotifRQ"
            Return False
        Else
            Dim m As OTA_HRPNrq.OTA_HotelRatePlanNotifRQ = New OTA_HRPNrq.OTA_HotelRatePlanNotifRQ
            Dim xser As XmlSerializer = New XmlSerializer(m.GetType)
            Try
                If bDebugMode Then
                    m = CType(xser.Deserialize(New StringReader(s)), OTA_HRPNrq.OTA_HotelRatePlanNotifRQ)
                Else
                    m = CType(xser.Deserialize(New StringReader(mess.Payload)), OTA_HRPNrq.OTA_HotelRatePlanNotifRQ)
                End If
            Catch ex As Exception
            End Try

            Try
                Dim ErrorList As ErrorLst = ErrorLst.Create
                Dim ResponseList As ResResponse = ResResponse.Create("")

                If Not m Is Nothing Then
                    sxml.EchoToken = m.EchoToken.ToString
                    sxml.MessType = eResComms.MessType.RatePlanResponse
                    Dim hrpn As OTA_HRPNrq.RatePlans
                    Dim hrpnlist As BRADEFEN.RatePlans
                    Dim multi As Integer

                    hrpn = m.RatePlans
                    For Each hrpnrop As OTA_HRPNrq.RatePlansRatePlan In hrpn.RatePlan
                        hrpnlist = BRADEFEN.RatePlans.Create(0)
                        hrpnlist.DBid = sxml.CFrec.DBid
                        hrpnlist.IsCommissionable = hrpnrop.IsCommissionable.ToString
                        hrpnlist.StartDate = ToDate(hrpnrop.Start)
                        hrpnlist.EndDate = ToDate(hrpnrop.End)
                        hrpnlist.Currency = hrpnrop.CurrencyCode.ToString
                        hrpnlist.RatePlanCode = hrpnrop.RatePlanCode.ToString
                        hrpnlist.DOWclear()
                        For Each dwm As OTA_HRPNrq.BookingRulesTypeBookingRule In hrpnrop.BookingRules.BookingRule
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Mon.ToString.ToUpper = "TRUE" Then hrpnlist.Mon = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Tue.ToString.ToUpper = "TRUE" Then hrpnlist.Tue = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Weds.ToString.ToUpper = "TRUE" Then hrpnlist.Wed = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Thur.ToString.ToUpper = "TRUE" Then hrpnlist.Thur = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Fri.ToString.ToUpper = "TRUE" Then hrpnlist.Fri = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Sat.ToString.ToUpper = "TRUE" Then hrpnlist.Sat = True
                            If dwm.DOW_Restrictions.AvailableDaysOfWeek.Sun.ToString.ToUpper = "TRUE" Then hrpnlist.Sun = True
                        Next
                        hrpnlist.Save()
                        Dim roomtype As String = String.Empty
                        Dim rt As OTA_HRPNrq.GuestRoomType
                        For Each sp As OTA_HRPNrq.SellableProductsTypeSellableProduct In hrpnrop.SellableProducts
                            rt = TryCast(sp.Item, OTA_HRPNrq.GuestRoomType)
                            If TypeOf rt Is OTA_HRPNrq.GuestRoomType Then
                                roomtype = rt.Room.RoomType.ToString
                            End If
                        Next

                        For Each hrpnrp As OTA_HRPNrq.RatePlansRatePlanRate In hrpnrop.Rates
                            multi = CInt(hrpnrp.MaxGuestApplicable)
                            ' need to check that dates in date range of one of HRPNr
                            For Each hrpnrpa As OTA_HRPNrq.RateUploadTypeBaseByGuestAmt In hrpnrp.BaseByGuestAmts
                                Dim SRP As BRADEFEN.RatePlan = Nothing
                                SRP = BRADEFEN.RatePlan.Create(0)
                                SRP.RatePlansID = hrpnlist.Unqid
                                SRP.DBid = hrpnlist.DBid
                                SRP.MaxGuests = multi
                                SRP.DOWclear()
                                If hrpnrp.Mon.ToString.ToUpper = "TRUE" Then SRP.Mon = True
                                If hrpnrp.Tue.ToString.ToUpper = "TRUE" Then SRP.Tue = True
                                If hrpnrp.Weds.ToString.ToUpper = "TRUE" Then SRP.Wed = True
                                If hrpnrp.Thur.ToString.ToUpper = "TRUE" Then SRP.Thur = True
                                If hrpnrp.Fri.ToString.ToUpper = "TRUE" Then SRP.Fri = True
                                If hrpnrp.Sat.ToString.ToUpper = "TRUE" Then SRP.Sat = True
                                If hrpnrp.Sun.ToString.ToUpper = "TRUE" Then SRP.Sun = True
                                SRP.AmtBeforeTax = hrpnrpa.AmountBeforeTax
                                SRP.AmtAfterTax = hrpnrpa.AmountAfterTax
                                SRP.NoGuests = CInt(hrpnrpa.NumberOfGuests)
                                SRP.AgeQualify = hrpnrpa.AgeQualifyingCode.ToString
                                SRP.TaxAmt = hrpnrpa.Taxes.Amount
                                SRP.DecPlaces = CInt(hrpnrpa.DecimalPlaces)
                                SRP.RoomType = roomtype
                                SRP.Save()
                            Next

                            If Not hrpnrp.AdditionalGuestAmounts Is Nothing Then
                                For Each hrpnrpag As OTA_HRPNrq.RateUploadTypeAdditionalGuestAmount In hrpnrp.AdditionalGuestAmounts
                                    '-- this is for adjusting a customer fee - like AddGuest..TestInfo_.....
                                Next
                            End If
                        Next
                    Next

                    Dim LogEvent As eResLog
                    LogEvent = eResLog.Create(0)
                    LogEvent.UpdateTime = Now()
                    LogEvent.RecType = "New rate plans received"
                    LogEvent.Save()

                    '-- if Sending more than one message at a time then multiple response is possible....
                    If bDebugMode Then
                        sxml.SequenceNumber = SeqNo.GetCurrentLocalSeqNo(sxml.CFrec.DBid).ToString
                    Else
                        sxml.SequenceNumber = SeqNo.GetNextLocalSeqNo(CFrec.DBid).ToString
                    End If

                    If ErrorList.Count > 0 Then
                        sxml.XMLcode = XMLhelper.BuildError(sxml, ErrorList)
                    Else
                        sxml.XMLcode = XMLhelper.SoapResponse(sxml, "Success")
                    End If
                    XMLhelper.CreateEnvelope(sxml, "Y")

                    '-- if serialised correctly pickup response sent
                    If bDebugMode Then
                        Dim serial As XmlSerializer = New XmlSerializer(m.GetType)
                        Dim swx As System.IO.StreamWriter = New System.IO.StreamWriter(XMLPath & ".deser.xml")
                        serial.Serialize(swx, m)
                        swx.Close()
                        My.Computer.FileSystem.WriteAllText(XMLPath & ".Response.xml", sxml.XMLfullCode, False)
                    End If
                    Return False
                End If
            Catch ex As Exception
                ErrHandler(My.Application, _
                    New Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs(True, ex), _
                     "ProcessRatePlan XML: " & vbCrLf & s)
            End Try
        End If

        Return True ' carry on with reminder process.

    End Function

    Private Function ProcessUnSupported(Optional ByVal CFrec As Config = Nothing, _
            Optional ByVal mess As eResComms = Nothing, _
            Optional ByRef sxml As SendXML = Nothing) As Boolean

        Dim sm As SendXML = SendXML.Create()
        If bDebugMode Then
            sm.CFrec = Config.Create(DebugDBid)
        Else
            sm.CFrec = CFrec
        End If
        sm.EchoToken = sxml.EchoToken
        sm.XMLfullCode = "9002:XML Unsupported OTA Message Type: " & sxml.MessType.ToString
        sxml = sm
        Return False

    End Function

    Private Sub LoadOTAcodes()
        '-- take out very rare codes - banks, resort code/postcode list
        Dim mCode As SeltaRel.OTAcode = Nothing
        mCode = SeltaRel.OTAcode.Create("ADT", "0")
        If mCode.Exist Then Exit Sub

        Dim xmlpath As String
        Dim s As String
        Dim m As OTA_Code.OTA_CodeTables
        Dim failed As Boolean
        xmlpath = progDir & "\OTA2004B\OTA_CodeTable.xml"
        s = XMLhelper.ReadinXML(xmlpath)
        failed = ValidateXML(s, progDir & "\OTA2004B\FS_OTA_HotelRatePlanNotifRQ_Relevant.xsd")

        m = New OTA_Code.OTA_CodeTables
        Dim xser As XmlSerializer = New XmlSerializer(m.GetType)
        Try
            m = CType(xser.Deserialize(New StringReader(s)), OTA_Code.OTA_CodeTables)
        Catch ex As Exception
        End Try

        Dim mct As OTA_Code.OTA_CodeTablesOTA_CodeTable
        Dim ctName As String
        Dim ctNameCode As String
        Dim cdtbCode As OTA_Code.OTA_CodeTablesOTA_CodeTableCode
        Dim bvName As String
        Dim cdtblval As String
        Dim cb As OTA_Code.CodeContentType
        For Each mct In m.OTA_CodeTable
            ctName = mct.Name
            ctNameCode = mct.NameCode
            mCode = SeltaRel.OTAcode.Create(ctNameCode, "0")
            If Not mCode.Exist Then
                mCode.CodeName = ctName
                mCode.Save()
            End If
            For Each cdtbCode In mct.Codes
                cdtblval = cdtbCode.Value
                For Each cb In cdtbCode.CodeContents
                    bvName = cb.Name
                    mCode = SeltaRel.OTAcode.Create(ctNameCode, cdtblval)
                    If Not mCode.Exist Then
                        mCode.CodeName = bvName
                        mCode.Save()
                    End If
                Next
            Next
        Next

    End Sub

    Private Sub xmls_UnknownNode(ByVal sender As Object, ByVal e As System.Xml.Serialization.XmlNodeEventArgs)
    End Sub

    Private Sub xmls_UnknownAttribute(ByVal sender As Object, ByVal e As System.Xml.Serialization.XmlAttributeEventArgs)
        Dim attr As XmlAttribute = e.Attr
    End Sub

#Region "XML verificaton"

    Private Sub HandelValidationEvents(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        failed = True
        FailMess = FailMess & args.Message.ToString
    End Sub

    Public Function ValidateXML(ByVal xmlFile As String, ByVal schemaFileName As String) As Boolean
        FailMess = String.Empty
        failed = False

        ' lets see if the FILE exists...
        If Not My.Computer.FileSystem.FileExists(schemaFileName) Then
            Return failed
        End If

        Dim customSettings = New XmlReaderSettings()

        customSettings.ValidationType = ValidationType.Schema

        Dim schemaSet = New System.Xml.Schema.XmlSchemaSet
        customSettings.Schemas = schemaSet
        Try
            schemaSet.Add(Nothing, schemaFileName)
            '-- turn on validation but no checking for valid schema 
            AddHandler customSettings.ValidationEventHandler, AddressOf HandelValidationEvents
        Catch ex As Exception
        End Try

        Dim Verb As XmlReader = Nothing
        failed = False
        Try
            Verb = XmlReader.Create(New StringReader(xmlFile), customSettings)
            Do While Verb.Read ' all the code is in the event handler(s)
            Loop
        Catch ex As Exception
            failed = True
        Finally
            Verb.Close()
        End Try
        If SchemaByPass Then failed = False
        Return failed
    End Function

    Private Function ToDate(ByVal InDate As String) As Date
        Dim mDate As Date = Now()

        Try
            mDate = New Date(CInt(InDate.Substring(0, 4)), CInt(InDate.Substring(5, 2)), CInt(InDate.Substring(8, 2)), 0, 0, 1)
        Catch ex As Exception
        End Try

        Return mDate

    End Function

    Private Function ToDuration(ByVal InDuration As String) As Integer
        '-- "P" + no of days + "D"....

        Dim mduration As String = InDuration
        Dim stemp As String = String.Empty
        Dim dur As Integer = 0

        If mduration.StartsWith("P") Then ' starts with P
            stemp = mduration.Substring(1, mduration.Length - 2)
            If IsNumeric(stemp) Then
                dur = CInt(stemp)
            End If
        End If
        Return dur

    End Function

#End Region

#End Region

#End Region

    Private Sub NotifyIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon.Click
        Dim me1 As MouseEventArgs = TryCast(e, MouseEventArgs)
        If me1 IsNot Nothing AndAlso me1.Button <> MouseButtons.Right Then
            'This is the code for a left click 
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Visible = Not Me.Visible
            End If
        End If
    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
        Me.Visible = Not Me.Visible

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
End Class
