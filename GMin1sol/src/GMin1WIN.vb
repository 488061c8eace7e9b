' Runs a tray-resident Windows form that links Guest Manager databases to the In1 booking service
' on a timer. Load checks every In1 configuration record and exits on any missing setting. It then
' starts Timer, whose ticks call Run_Avail and Run_Comms once their minute intervals have passed;
' both share the bBusy flag and the connection builder bldr. Run_Avail recalculates a year of room
' availability per hotel and uploads it only when the summary differs from a cached file in the
' temp folder. Run_Comms asks In1 for bookings and turns each returned booking into saved
' reservations, guests and a deposit payment, while Timer1 animates the tray icon during an
' outage.
Imports GMcommon
Imports BRADEFEN
Imports SeltaRel
Imports GMin1BO
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Partial Public Class GMin1WIN
    Inherits GMIIbase
    ''' <summary>
    ''' Only the starting value; Load replaces it with the TEMP environment folder, where the
    ''' per-database AvailLst.sti cache files are kept.
    ''' </summary>
    Private DataDir As String = "e:\xmlin1\"

    ''' <summary>
    ''' Minutes between booking checks, taken as the config's CheckComms less one and never below
    ''' zero; at zero Run_Comms is due on every timer tick.
    ''' </summary>
    Private CheckCommsMins As Integer = 0
    ''' <summary>
    ''' Read from SendFullUpdates on each availability run; a negative setting is replaced by 1.
    ''' </summary>
    Private SendAvailUpdates As Integer = 60 'Minutes
    Private DoAvailUpdatesMins As Integer = 10 'Refresh Availability every couple of minutes

    ''' <summary>
    ''' After the first five-second tick, Timer_Tick resets the interval to this many seconds, so
    ''' both schedules are tested at this granularity.
    ''' </summary>
    Private TimerCycleSecs As Integer = 30
    ''' <summary>
    ''' Reloaded from the database by Load, Run_Avail and Run_Comms, so configuration edits take
    ''' effect on the next run without a restart.
    ''' </summary>
    Private cfList As ConfigList = Nothing
    ''' <summary>
    ''' Times of the last availability and booking runs; Load backdates them by one full interval so
    ''' the first tick runs both jobs.
    ''' </summary>
    Private timAvail As Date
    Private timComms As Date
    ''' <summary>
    ''' Shared guard for Run_Avail and Run_Comms: each returns at once while it is set, so only one
    ''' of them works with the shared fields and connection at a time.
    ''' </summary>
    Private bBusy As Boolean = False
    ''' <summary>
    ''' One builder shared by every method; each caller overwrites all six settings from the current
    ''' config before calling DBconnGM2, so no connection detail is carried over from one hotel
    ''' record to the next.
    ''' </summary>
    Private bldr As New SqlConnectionStringBuilder

    ''' <summary>
    ''' Reset at the start of UpdateAvailability to time the run.
    ''' </summary>
    Private PerfTimer As Date = Now

    ''' <summary>
    ''' Number of days in the availability window; UpdateAvailability sets it to the day count from
    ''' the business date to 364 days later, which is 364.
    ''' </summary>
    Private Period As Integer = 360

    Private xmlNext As String = String.Empty
    Private SequenceNumber As Integer = 1
    Private EchoToken As String = ""
    Private pSeqNo As Integer = 1
    Private pEchoToken As String = ""
    Private EndofTransfer As Boolean = False
    ''' <summary>
    ''' Set by HandelValidationEvents while ValidateXML reads a document; FailMess collects every
    ''' validation message and is also what ProcessViewRooms stores after a parse failure.
    ''' </summary>
    Private failed As Boolean = False
    Private FailMess As String = String.Empty
    Private progDir As String = String.Empty
    ''' <summary>
    ''' When True, ProcessBookings and ProcessViewRooms read their XML from fixed local log files
    ''' instead of the live response; Timer_Tick leaves it False by the end of its opening lines.
    ''' </summary>
    Private DebugMode As Boolean = False
    Private bLastMessEnq As Boolean = False
    Private bForced As Boolean = False
    ''' <summary>
    ''' When True, ValidateXML reports every document as valid whatever the schema errors.
    ''' </summary>
    Private SchemaByPass As Boolean = False
    ''' <summary>
    ''' Starts at launch time, so the daily log clean-up in Run_Avail and ProcessAvail first runs
    ''' after the calendar date changes.
    ''' </summary>
    Private LastClearDownDate As Date = Now
    ''' <summary>
    ''' Outage state: bInternetError is raised by an 'In1 connection' error and cleared by the next
    ''' successful upload, and RepIntErrorCount counts failed uploads meanwhile so that only the
    ''' first one is logged.
    ''' </summary>
    Private bInternetError As Boolean = False
    Private RepIntErrorCount As Integer = 0
    ''' <summary>
    ''' Animation frames for the tray icon; Load fills indexes 0 to 4 and Timer1_Tick cycles through
    ''' them.
    ''' </summary>
    Private images(5) As System.Drawing.Icon
    Private offset As Integer = 0
    ''' <summary>
    ''' Set when the form is closed on purpose (Exit menu or missing parameters); FormClosing then
    ''' writes no shutdown record.
    ''' </summary>
    Private bForcedClose As Boolean = False

    ''' <summary>
    ''' Startup: connect to the databases, validate every In1 configuration, take the schedule from
    ''' the first unlocked one, clear cached availability files and start Timer. Any exception
    ''' during connection or setup shows a message and ends the process, so the interface does not
    ''' run with only part of its setup done.
    ''' </summary>
    Private Sub GMin1WIN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Ends the process at once when started inside a remote desktop session.
        If SystemInformation.TerminalServerSession Then
            End
        End If
        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
        NotifyIcon.BalloonTipText = "In1 interface Starting up"
        NotifyIcon.BalloonTipTitle = "Guest manager"
        NotifyIcon.Text = "Guest Manager In1Solutions internet Interface"
        NotifyIcon.Icon = Me.Icon
        ' A command-line argument containing 'wait' delays startup by 30 seconds, before any
        ' database connection is tried.
        For Each s As String In My.Application.CommandLineArgs
            If s.Contains("wait") Then
                System.Threading.Thread.Sleep(30000)
            End If
        Next
        NotifyIcon.ShowBalloonTip(1000)
        msgCaption = "Guest Manager In1 Solutions interface"

        ' Both connections must open before the configuration list can be read; a failure here
        ' shows a message and ends the process.
        Try
            LoadDatabase()
            LoadeResDatabase()
        Catch ex As Exception
            msgMess = "There are errors in connecting to Guest Manager." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            NotifyIcon.Visible = False
            End
        End Try


        Try
            SeltaRel._Settings.debugMode(True)

            progDir = My.Computer.FileSystem.CurrentDirectory.ToString

            ' Availability summary cache files go to the user's TEMP folder, replacing the default
            ' value of DataDir.
            DataDir = Environment.GetEnvironmentVariable("temp") & "\"

            cfList = ConfigList.Create

            'Make sure that config list is populated
            If cfList Is Nothing OrElse cfList.Count = 0 Then
                ' With no configuration rows there is nothing to serve; bForcedClose is set along
                ' with the close request so FormClosing writes no shutdown record.
                LogEvents.Write(LogEvents.Sources.eResLog, "The interface parameters have not been completed. Please complete.", EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
                bForcedClose = True
                Me.Close()
            End If

            'Make sure that all the OTA parameters are correct
            msgMess = "There are invalid OTA parameters;" & vbCrLf
            ' Validation pass: every record with EngineType 'In1' is checked after connecting with
            ' its own server, database and SQL login. Each failure appends a line to msgMess and
            ' sets bForcedClose, so all problems across all hotels are reported together in one
            ' event log entry rather than one at a time.
            For Each Config As SeltaRel.Config In cfList
                If Config.EngineType = "In1" Then
                    bldr.DataSource = Config.Server.ToString
                    bldr.InitialCatalog = Config.DBname.ToString
                    bldr.IntegratedSecurity = False
                    bldr.Pooling = True
                    bldr.UserID = Config.UserID.ToString
                    bldr.Password = Config.SQLpass.ToString
                    DBconnGM2(bldr.ConnectionString.ToString)

                    'RoomRateDesc
                    Dim RR As RoomRate = RoomRate.Create(Config.RoomRateDesc, Config.RoomRateType)
                    If Not RR.Exist Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  RoomRate:[" & Config.RoomRateDesc & "] and Type [" & Config.RoomRateType & "] do not exist. " & vbCrLf
                        bForcedClose = True
                    End If
                    'PayType
                    Dim PT As PaymentType = PaymentType.Create(Config.PayType)
                    If Not PT.Exist Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  Payment type for deposits:[" & Config.PayType & "] does not exist. " & vbCrLf
                        bForcedClose = True
                    End If

                    'HotelCode
                    If Config.HotelCode = "" Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  There is no HotelCode. " & vbCrLf
                        bForcedClose = True
                    End If

                    'APIuser
                    If Config.UserName = "" Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  There is no API user name. " & vbCrLf
                        bForcedClose = True
                    End If

                    'API user password
                    If Config.UserPassword = "" Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  There is no API user password. " & vbCrLf
                        bForcedClose = True
                    End If
                    'ReservationType
                    Dim RT As ReservationType = ReservationType.Create(Config.ResType)
                    If Not RT.Exist Then
                        msgMess = msgMess & "Company Name :[" & Config.CompanyName & "]  The default reservation Type does not exist. " & vbCrLf
                        bForcedClose = True
                    End If
                End If

            Next
            ' Any single failure found above ends the program here, after the full list has been
            ' written to the event log.
            If bForcedClose Then
                msgMess = msgMess & vbCrLf & "Please correct."
                LogEvents.Write(LogEvents.Sources.eResLog, msgMess, EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
                msgMess = "There are errors in the parameter files. Please see Event Log for details." & vbCrLf & "Will now terminate."
                msgButtons = MessageBoxButtons.OK
                MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
                End
            End If


            msgMess = ""

            lblLastUpdate.Text = "Never"
            ' Acts as a first-match flag: only the first unlocked In1 record sets the check
            ' intervals and the hotel name; later records only feed the last-checked date.
            Dim bIsInitialised As Boolean = True
            ' Sentinel value: a LastResCheck falling in its year counts as never checked, and the
            ' label keeps 'Never' if every record is like that.
            Dim dtLastChecked As New Date(1899, 12, 31, 0, 0, 1)


            For Each Config As SeltaRel.Config In cfList
                If Config.EngineType = "In1" Then

                    If Config.Locked = "N" And bIsInitialised Then
                        ' Example: CheckComms of 5 gives 4 minutes; 0 gives -1, clamped to 0,
                        ' which makes Run_Comms due on every tick.
                        CheckCommsMins = Config.CheckComms - 1
                        If CheckCommsMins < 0 Then CheckCommsMins = 0

                        SendAvailUpdates = Config.SendFullUpdates
                        If SendAvailUpdates < 0 Then SendAvailUpdates = 1

                        bIsInitialised = False
                        ThisHotel(Config.CompanyName)
                    End If

                    Dim dLastCheck As Date = Config.LastResCheck
                    If dLastCheck.Year <> 1899 Then
                        If Config.LastResCheck > dtLastChecked Then
                            dtLastChecked = Config.LastResCheck
                        End If
                    End If

                End If
            Next
            ' Shows the latest LastResCheck among all In1 records, locked or not.
            If dtLastChecked.Year <> 1899 Then
                lblLastUpdate.Text = dtLastChecked.ToString("dd/MM/yyyy HH:mm:ss")
            End If

            ' Deletes the cached summaries AvailLst.sti1 to AvailLst.sti5, so CompareAvailSumm has
            ' nothing to match and the first availability run uploads in full. Only database ids 1
            ' to 5 are cleared, and a failed delete is ignored.
            For i As Integer = 1 To 5
                Try
                    If My.Computer.FileSystem.FileExists(DataDir.ToString & "AvailLst.sti" & i.ToString) Then
                        My.Computer.FileSystem.DeleteFile(DataDir.ToString & "AvailLst.sti" & i.ToString)
                    End If
                Catch ex As Exception
                End Try
            Next

            ' Backdating by one interval makes the elapsed-minute tests in Timer_Tick true on the
            ' first tick.
            timAvail = Now.AddMinutes(-1 * SendAvailUpdates)
            timComms = Now.AddMinutes(-1 * CheckCommsMins)
            ' The first tick comes after five seconds; Timer_Tick then switches to TimerCycleSecs.
            Timer.Interval = 5000
            Timer.Start()

            images(0) = My.Resources.D12
            images(1) = My.Resources.D13
            images(2) = My.Resources.D14
            images(3) = My.Resources.D15
            images(4) = My.Resources.D16

            ' The startup entry goes both to the eResLog table and to the Windows event log.
            Dim eRes As eResLog = eResLog.Create(0)
            eRes.UpdateTime = Now
            eRes.RecType = "GMin1 - interface has started."
            eRes.Save()
            LogEvents.Write(LogEvents.Sources.eResLog, "GMin1 - interface has started:", EventLogEntryType.Information, LogEvents.eventID.IIstarted, 1)
        Catch ex As Exception
            msgMess = "Errors in GMin1 interface Startup." & vbCrLf & ex.Message & vbCrLf & "Will now TERMINATE."
            msgButtons = MessageBoxButtons.OK
            MessageBox.Show(msgMess, msgCaption, msgButtons, MessageBoxIcon.Error)
            NotifyIcon.Visible = False
            End
        End Try

    End Sub
    ''' <summary>
    ''' Writes a closing record for any close not flagged by bForcedClose, both to eResLog and to
    ''' the event log.
    ''' </summary>
    Private Sub GMin1WIN_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Record the time of closure
        If Not bForcedClose Then
            Dim eRes As eResLog = eResLog.Create(0)
            eRes.UpdateTime = Now
            eRes.RecType = "CLOSING DOWN Guest Manager to In1Solutions interface."
            eRes.Save()
            LogEvents.Write(LogEvents.Sources.eResLog, "CLOSING DOWN Guest Manager to In1Solutions interface.", EventLogEntryType.Information, LogEvents.eventID.IIstarted, 1)
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer for the whole tick so a long availability or booking run cannot overlap the
    ''' next tick. Exceptions are routed to ErrHandler, and the timer is restarted after the Try
    ''' block with the normal cycle length.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Timer.Stop()
        Try
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            Application.DoEvents()
            DebugMode = True
            Application.DoEvents()
            DebugMode = False

            ' Each job runs once its interval has elapsed since its last run. Example: with
            ' SendAvailUpdates 60 and timAvail 61 minutes ago, Run_Avail runs and timAvail becomes
            ' now. When both are due, availability goes first, then bookings in the same tick.
            If (Now - timAvail).TotalMinutes >= SendAvailUpdates Then
                Run_Avail()
                timAvail = Now
            End If
            If (Now - timComms).TotalMinutes >= CheckCommsMins Then
                Run_Comms()
                timComms = Now
            End If

        Catch ex As Exception
            ' Wraps the exception as an unhandled-exception event so the shared ErrHandler can
            ' report it with a location label.
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrHandler(My.Application, args, "In Timer_Tick")
        End Try
        Application.DoEvents()
        Timer.Interval = TimerCycleSecs * 1000
        Timer.Start()

    End Sub

    ''' <summary>
    ''' Reloads the configuration list and, for each unlocked In1 record, refreshes
    ''' SendAvailUpdates, connects to that hotel's database and calls ProcessAvail, then stamps and
    ''' saves LastAvailCheck and shows it on the label. An exception ends the loop silently,
    ''' skipping later hotels for that run, but bBusy is still cleared.
    ''' </summary>
    Private Sub Run_Avail()
        If bBusy Then
            Exit Sub
        End If
        bBusy = True

        Try
            cfList = ConfigList.Create

            For Each Config As SeltaRel.Config In cfList
                If Config.Locked = "N" And Config.EngineType = "In1" Then
                    ' Re-read on every run, so the last unlocked record processed decides the wait
                    ' before the next availability run.
                    SendAvailUpdates = Config.SendFullUpdates
                    If SendAvailUpdates < 0 Then SendAvailUpdates = 1
                    bldr.DataSource = Config.Server.ToString
                    bldr.InitialCatalog = Config.DBname.ToString
                    bldr.IntegratedSecurity = False
                    bldr.Pooling = True
                    bldr.UserID = Config.UserID.ToString
                    bldr.Password = Config.SQLpass.ToString
                    DBconnGM2(bldr.ConnectionString.ToString)
                    ProcessAvail(Config)
                    Config.LastAvailCheck = Now
                    Config.Save()
                    lblLastUpdate.Text = Config.LastAvailCheck.ToString("dd/MM/yyyy HH:mm:ss")
                    lblLastUpdate.Refresh()
                End If
            Next

            ' Runs once per calendar day, passing 6 as it stands to Log.LogCleanUp.
            If LastClearDownDate.Date <> Now.Date Then
                Log.LogCleanUp(6)
                LastClearDownDate = Now
            End If


        Catch
        End Try
        bBusy = False
    End Sub

    ''' <summary>
    ''' Rebuilds stored availability for one hotel over the year from its business date. It loads
    ''' active room types, fills day-by-type arrays with room totals, subtracts bookings and
    ''' maintenance, and writes one Availability row per OTA type and day. It then asks HelperTask
    ''' to tidy, zero unused types, delete last year's day and rebuild the summary that ProcessAvail
    ''' reads. Arrays are indexed from 1 for both day and type; index 0 stays unused.
    ''' </summary>
    Private Sub UpdateAvailability(ByRef cfRec As SeltaRel.Config)
        PerfTimer = Now
        Dim FullStart As Date = cfRec.LastFullUpdate
        Dim ElapsedTime As TimeSpan = Now - FullStart

        bldr.DataSource = cfRec.Server.ToString
        bldr.InitialCatalog = cfRec.DBname.ToString
        bldr.IntegratedSecurity = False
        bldr.Pooling = True
        bldr.UserID = cfRec.UserID.ToString
        bldr.Password = cfRec.SQLpass.ToString
        DBconnGM2(bldr.ConnectionString.ToString)

        'NOTE Start at the first day.Change.
        Dim BusDate As Date = Options.Create("BusDate").AuxDate1
        ' Marker business date meaning the hotel has not been initialised; no availability is
        ' written for such a hotel.
        Dim NABD As Date = New Date(2099, 12, 31, 0, 0, 1)
        If BusDate = NABD Then Exit Sub  'This hotel is not initialised
        ' The window runs from the business date to 364 days later; StartSelection and
        ' endSelection hold the same two dates as yyyyMMdd integers for the HelperRes and
        ' HelperTask queries.
        Dim StartDate As Date = BusDate.AddDays(364)
        Dim tsp As TimeSpan

        Dim StartSelection As Integer = CInt(BusDate.ToString("yyyyMMdd"))
        Dim endSelection As Integer = CInt(StartDate.ToString("yyyyMMdd"))
        tsp = StartDate - BusDate
        Period = tsp.Days

        Dim gmRoomTypes() As String
        Dim otaRoomTypes() As String
        Dim bGhost() As Boolean
        ' Slot 0 of these parallel arrays stays empty; active room type n is stored at index n, so
        ' ix ends as the number of active types.
        ReDim Preserve gmRoomTypes(1)
        ReDim Preserve otaRoomTypes(1)
        ReDim Preserve bGhost(1)
        Dim ix As Integer = 0

        ' Only active room types of this database are kept; their GM and OTA names sit at the same
        ' index in the two arrays, with bGhost starting False.
        Dim rtl As RoomTypeList = RoomTypeList.Create(cfRec.DBid)
        For Each rt As RoomTypes In rtl
            If rt.Active = "Y" Then
                ix = ix + 1
                ReDim Preserve gmRoomTypes(ix)
                ReDim Preserve otaRoomTypes(ix)
                ReDim Preserve bGhost(ix)
                gmRoomTypes(ix) = rt.GMRoomType.ToString
                otaRoomTypes(ix) = rt.OTARoomType.ToString
                bGhost(ix) = False
            End If
        Next

        ' With no active room types there is nothing to publish: the problem is logged and shown
        ' as an error balloon, and none of the arrays or HelperTask calls below run.
        If ix = 0 Then
            Dim eRes As eResLog = eResLog.Create(0)
            eRes.eResNo = "0"
            eRes.ResNo = ""
            eRes.UpdateTime = Now
            eRes.RecType = "There are no active OTA rooms ! Please fix...."
            eRes.Save()
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Error
            NotifyIcon.BalloonTipText = "There are no active OTA rooms ! Please fix...."
            NotifyIcon.ShowBalloonTip(1000)
            Exit Sub
        End If

        ' TypeCount supplies the room count per type with its Ghost flag; OccArr (by the window's
        ' start and end) and MaintArr (by its start) supply RoomType, StartDate, EndDate, Days and
        ' more per row.
        Dim TypeCount As DataTable = HelperRes.RoomTypeCount
        Dim OccArr As DataTable = HelperRes.RoomTypeOccupied(StartSelection, endSelection)
        Dim MaintArr As DataTable = HelperRes.RoomTypeMaint(StartSelection)

        ' Arrays are indexed (day, room type). Quantity holds rooms left to sell, AvRooms rooms
        ' not under maintenance, AvSold rooms booked, and AvGhost the ghost-room count. Day s
        ' stands for BusDate plus s-1 days.
        Dim Quantity(Period, UBound(gmRoomTypes)) As Integer
        Dim AvGhost(Period, UBound(gmRoomTypes)) As Integer
        Dim AvRooms(Period, UBound(gmRoomTypes)) As Integer
        Dim AvSold(Period, UBound(gmRoomTypes)) As Integer


        ' Seeds every day of each matching room type with its TypeCount: ghost rows go to AvGhost,
        ' others to both Quantity and AvRooms. bGhost is raised only when the hotel's ListGhost is
        ' 'Y', and it decides later whether ghost rows are written.
        For Each OccRow As DataRow In TypeCount.Rows
            For i As Integer = 1 To UBound(gmRoomTypes)
                If OccRow("Ghost").ToString = "Y" Then
                    If gmRoomTypes(i) = OccRow("RoomType").ToString Then
                        For d As Integer = 1 To Period
                            AvGhost(d, i) = OccRow("TypeCount")
                        Next
                        If cfRec.ListGhost = "Y" Then
                            bGhost(i) = True
                        End If
                    End If
                Else
                    If gmRoomTypes(i) = OccRow("RoomType").ToString Then
                        For d As Integer = 1 To Period
                            Quantity(d, i) = OccRow("TypeCount")
                            AvRooms(d, i) = OccRow("TypeCount")
                        Next
                    End If
                End If

            Next
        Next

        ' Each booking row is matched to its array column by GM room type; rows for inactive or
        ' unknown types leave KeyRoomType at 0 and are skipped.
        For Each OccRow As DataRow In OccArr.Rows
            Dim RoomType As String = OccRow("RoomType").ToString
            Dim KeyRoomType As Integer = 0

            For i As Integer = 1 To UBound(gmRoomTypes)
                If gmRoomTypes(i) = RoomType.ToString Then
                    KeyRoomType = i
                    Exit For
                End If
            Next

            If KeyRoomType > 0 Then
                Dim s1, startday As Integer
                Dim st As Date = OccRow("StartDate")
                Dim e1 As Date = OccRow("EndDate")
                Dim nod As Integer
                nod = OccRow("NOD")
                Dim ghost As String = OccRow("Ghost").ToString
                Dim Days As Integer = OccRow("Days")
                ' Clamps the stay into the window, then converts it into day indexes. Example: a
                ' stay from BusDate+2 to BusDate+5 gives startday 3 and s1 5, covering BusDate+2
                ' to BusDate+4, so the departure day is not counted. A stay ending after the
                ' window stops at BusDate+Period.
                If st < BusDate Then st = BusDate
                If e1 > BusDate.AddDays(Period) Then e1 = BusDate.AddDays(Period)
                tsp = e1 - st
                nod = tsp.Days

                tsp = st - BusDate
                startday = tsp.Days + 1
                tsp = e1 - BusDate
                s1 = tsp.Days

                ' Ghost bookings only reduce AvGhost. Other bookings reduce Quantity and raise
                ' AvSold by the row's Days value on each day covered.
                If ghost = "Y" Then
                    For i As Integer = startday To s1
                        AvGhost(i, KeyRoomType) = AvGhost(i, KeyRoomType) - Days
                    Next
                Else
                    For i As Integer = startday To s1
                        Quantity(i, KeyRoomType) = Quantity(i, KeyRoomType) - Days
                        AvSold(i, KeyRoomType) = AvSold(i, KeyRoomType) + Days
                    Next
                End If
            End If
        Next

        ' Maintenance reduces Quantity and AvRooms but not AvSold, over the same day range a
        ' booking would cover.
        For Each MaintRow As DataRow In MaintArr.Rows
            Dim RoomType As String = MaintRow("RoomType").ToString
            Dim KeyRoomType As Integer = 0

            For i As Integer = 1 To UBound(gmRoomTypes)
                If gmRoomTypes(i) = RoomType.ToString Then
                    KeyRoomType = i
                    Exit For
                End If
            Next

            If KeyRoomType > 0 Then
                Dim s1, startday As Integer
                Dim st As Date = MaintRow("StartDate")
                Dim e1 As Date = MaintRow("EndDate")
                Dim nod As Integer
                nod = MaintRow("NOD")
                Dim Days As Integer = MaintRow("Days")
                If st < BusDate Then st = BusDate
                If e1 > BusDate.AddDays(Period) Then e1 = BusDate.AddDays(Period)
                tsp = e1 - st
                nod = tsp.Days

                tsp = st - BusDate
                startday = tsp.Days + 1
                tsp = e1 - BusDate
                s1 = tsp.Days

                For i As Integer = startday To s1
                    Quantity(i, KeyRoomType) = Quantity(i, KeyRoomType) - Days
                    AvRooms(i, KeyRoomType) = AvRooms(i, KeyRoomType) - Days

                Next
            End If
        Next

        ' DTS is one time stamp for the whole run. Availability.Create fetches the row for this
        ' database, OTA type, day and kind; if that row was already written in this run (CalDate
        ' equals DTS), the new figures are added, otherwise they replace the old ones. Example:
        ' two GM types mapped to the same OTA type with 4 and 3 rooms left give a stored quantity
        ' of 7.
        Dim Avail As Availability = Nothing
        Dim ThisDay As Date = BusDate
        Dim DTS As Date = Now
        For s As Integer = 1 To Period
            For i As Integer = 1 To UBound(otaRoomTypes)
                ThisDay = BusDate.AddDays(s - 1)
                Avail = Availability.Create(cfRec.DBid, otaRoomTypes(i).ToString, ThisDay, Availability.ActType.Quantity)
                If Avail.CalDate = DTS Then
                    Avail.QtyCalculated = Avail.QtyCalculated + Quantity(s, i)
                    Avail.RoomsSold = Avail.RoomsSold + AvSold(s, i)
                    Avail.AvailableRooms = Avail.AvailableRooms + AvRooms(s, i)
                Else
                    Avail.QtyCalculated = Quantity(s, i)
                    Avail.RoomsSold = AvSold(s, i)
                    Avail.AvailableRooms = AvRooms(s, i)
                End If
                Avail.CalDate = DTS
                Avail.Save()

                'Availability by Ghost Room
                If bGhost(i) Then

                    ' Ghost rows are written only for types flagged in bGhost; the other types are
                    ' handed to UnusedTypeAvailability below.
                    Avail = Availability.Create(cfRec.DBid, otaRoomTypes(i).ToString, ThisDay, Availability.ActType.Ghost)
                    If Avail.CalDate = DTS Then
                        Avail.QtyCalculated = Avail.QtyCalculated + AvGhost(s, i)
                    Else
                        Avail.QtyCalculated = AvGhost(s, i)
                    End If
                    Avail.CalDate = DTS
                    Avail.Save()
                End If

                ' Pumps window messages so the tray form stays responsive during the day-by-type
                ' loop.
                Application.DoEvents()

            Next
        Next

        'Tidy up Availability
        HelperTask.AvailabilityTidy(StartSelection, endSelection)

        '3. For each unused OTA room type - create a st availability of zero
        HelperTask.UnusedTypeAvailability(cfRec.DBid, "", Availability.ActType.Quantity)
        HelperTask.UnusedTypeAvailability(cfRec.DBid, "", Availability.ActType.Ghost)

        ' Called above with an empty type for both kinds, and here once per OTA type that has no
        ' ghost figures in this run.
        For i As Integer = 1 To UBound(otaRoomTypes)
            If Not bGhost(i) Then
                HelperTask.UnusedTypeAvailability(cfRec.DBid, otaRoomTypes(i).ToString, Availability.ActType.Ghost)
            End If
        Next

        'Last work task of the day - delete this day in previous year.
        HelperTask.DelAvailability(cfRec.DBid)
        'Then update summary availability which later responds to query availability
        HelperTask.AvailabilitySummary()

        'Timing Section
        Dim totalTime As TimeSpan = Now - PerfTimer
    End Sub


    ''' <summary>
    ''' Refreshes availability, then compares the summary list with the cached AvailLst.sti file for
    ''' this database id. If they match, only LastAvailCheck is saved. Otherwise the list is cut
    ''' into upload messages and all are posted, and the outcome drives the error log, the outage
    ''' state and the tray icon. A failed upload deletes the cache file, so the next run cannot
    ''' match the old summary and sends again.
    ''' </summary>
    Private Sub ProcessAvail(ByVal CFrec As SeltaRel.Config)
        Dim comms As New eResComms
        'Make sure Availability is up to date.
        UpdateAvailability(CFrec)

        'Retrieve AvailabilitySummList and compare with the last Avaliability Summary that 
        'this hotel received (5 sets that are stored). If the same, do not send updates.

        Dim availList As AvailabilitySummList = AvailabilitySummList.Create(CFrec.DBid)
        If Not comms.CompareAvailSumm(availList, DataDir.ToString & "AvailLst.sti" & CFrec.DBid.ToString) Then
            Dim thisone As Integer = 0
            Dim xmlString As String = String.Empty
            Dim sendList As SendXMLlist = SendXMLlist.Create
            ' Each pass asks XMLhelper.BuildAvailability for the next message starting from index
            ' thisone; the loop ends only once thisone reaches availList.Count.
            While thisone < availList.Count
                xmlString = GMin1BO.XMLhelper.BuildAvailability(CFrec, availList, thisone)
                sendList.Add(SendXML.Create(CFrec, "0", "0", eResComms.MessType.AvailabilityUpload, xmlString, ""))
            End While

            Dim ErrMess As String = String.Empty
            Dim Detail As String = String.Empty
            Dim errType As String = String.Empty
            ' Every message is posted even after a failure, and ErrMess, Detail and errType keep
            ' the details of the last failed one. A post that succeeds with a nonzero SeqNo stores
            ' it as the hotel's remote sequence number; a reply not marked Success counts as a
            ' failure too.
            For Each sendRec As SendXML In sendList
                If Not comms.SendPostIn1(sendRec) Then
                    ErrMess = comms.ErrorTypeMessage
                    Detail = comms.DetailError
                    errType = comms.ErrorType
                Else
                    'Very good update. Store new seqNo and echotoken. 
                    If comms.Success Then
                        If comms.SeqNo <> 0 Then
                            SeqNo.SetRemoteSeqNo(CFrec.DBid, comms.SeqNo)
                        End If
                    Else
                        ErrMess = comms.ErrorTypeMessage
                        Detail = comms.DetailError
                        errType = comms.ErrorType
                    End If
                End If
            Next

            ' Removing the cache file keeps an unchanged summary from being taken as already
            ' delivered on the next run.
            If ErrMess <> String.Empty Then
                Try
                    My.Computer.FileSystem.DeleteFile(DataDir.ToString & "AvailLst.sti" & CFrec.DBid.ToString)
                Catch ex As Exception
                End Try
                ' Outage handling: a connection error starts an outage, and while it lasts every
                ' failed upload increments RepIntErrorCount. Only the first failure (count 1) is
                ' logged and starts the Timer1 icon animation; later ones stay silent until a
                ' success. Failures outside an outage are logged each time.
                If errType = "In1 connection" Then
                    bInternetError = True
                End If
                If bInternetError Then
                    RepIntErrorCount = RepIntErrorCount + 1
                End If
                If bInternetError Then
                    If RepIntErrorCount < 2 And bInternetError Then
                        Dim eRes As eResLog = eResLog.Create(0)
                        eRes.UpdateTime = Now
                        eRes.RecType = ErrMess & vbCrLf & Detail
                        eRes.Save()
                        LogEvents.Write(LogEvents.Sources.eResLog, "GM-In1 Availability upload failed:" & vbCrLf & ErrMess & vbCrLf & Detail, EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
                        NotifyIcon.BalloonTipText = "Internet Connection Faulty"
                        NotifyIcon.BalloonTipIcon = ToolTipIcon.Warning
                        NotifyIcon.ShowBalloonTip(2000)
                        Timer1.Enabled = True
                    End If
                Else
                    Dim eRes As eResLog = eResLog.Create(0)
                    eRes.UpdateTime = Now
                    eRes.RecType = ErrMess & vbCrLf & Detail
                    eRes.Save()
                    LogEvents.Write(LogEvents.Sources.eResLog, "GM-In1 Availability upload failed:" & vbCrLf & ErrMess & vbCrLf & Detail, EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
                End If
            Else
                ' Success: if an outage was active, its end is logged, the animation stops and the
                ' form's icon returns. The outage state is then reset and LastFullUpdate and
                ' LastAvailCheck are saved.
                Dim eRes As eResLog = Nothing
                If bInternetError Then
                    eRes = eResLog.Create(0)
                    eRes.UpdateTime = Now
                    eRes.RecType = "Internet connection restored."
                    eRes.Save()
                    Timer1.Enabled = False
                    LogEvents.Write(LogEvents.Sources.eResLog, "Internet is connected again", EventLogEntryType.Information, LogEvents.eventID.IIstarted, 1)
                    NotifyIcon.BalloonTipText = "Internet Connection restored"
                    NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
                    NotifyIcon.ShowBalloonTip(2000)
                    NotifyIcon.Icon = Me.Icon

                End If
                bInternetError = False
                RepIntErrorCount = 0
                eRes = eResLog.Create(0)
                eRes.UpdateTime = Now
                eRes.RecType = "Availability successfuly sent."
                eRes.Save()
                LogEvents.Write(LogEvents.Sources.eResLog, "GM-In1 Availability upload success:", EventLogEntryType.Information, LogEvents.eventID.IIstarted, 1)
                CFrec.LastFullUpdate = Now
                CFrec.LastAvailCheck = Now
                CFrec.Save()
            End If

        Else
            ' No change since the cached summary: nothing is posted and only LastAvailCheck moves,
            ' so LastFullUpdate keeps the time of the last real upload.
            LogEvents.Write(LogEvents.Sources.eResLog, "GM-In1 No Availability changes detected." & vbCrLf & "No upload necessary.", EventLogEntryType.Information, LogEvents.eventID.IInoneedAvail, 1)
            CFrec.LastAvailCheck = Now
            CFrec.Save()
        End If
        ' Daily clean-up, shared with Run_Avail through LastClearDownDate: whichever of the two
        ' reaches it first on a new day runs it, and the other then skips.
        If LastClearDownDate.Date <> Now.Date Then
            Log.LogCleanUp(CFrec.MakeAvailable)
            LastClearDownDate = Now
        End If
    End Sub


    ''' <summary>
    ''' Reloads the configuration and, for each unlocked In1 record, refreshes CheckCommsMins,
    ''' connects to its database and calls RequestIn1, then stamps and shows LastResCheck. An
    ''' exception goes to ErrHandler and ends the loop for this run; bBusy is cleared afterwards.
    ''' </summary>
    Private Sub Run_Comms()
        If bBusy Then
            Exit Sub
        End If
        bBusy = True
        Try
            cfList = ConfigList.Create
            For Each Config As SeltaRel.Config In cfList
                If Config.Locked = "N" And Config.EngineType = "In1" Then
                    CheckCommsMins = Config.CheckComms - 1
                    If CheckCommsMins < 0 Then CheckCommsMins = 0
                    bldr.DataSource = Config.Server.ToString
                    bldr.InitialCatalog = Config.DBname.ToString
                    bldr.IntegratedSecurity = False
                    bldr.Pooling = True
                    bldr.UserID = Config.UserID.ToString
                    bldr.Password = Config.SQLpass.ToString
                    DBconnGM2(bldr.ConnectionString.ToString)

                    RequestIn1(Config)

                    Config.LastResCheck = Now
                    Config.Save()
                    lblLastUpdate.Text = Config.LastResCheck.ToString("dd/MM/yyyy HH:mm:ss")
                    lblLastUpdate.Refresh()
                End If
            Next

        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrHandler(My.Application, args, "In Timer_Tick")
        End Try

        bBusy = False
    End Sub


    ''' <summary>
    ''' Builds a NotifyReportRQ request for the hotel, wraps it as a RequestIn1 message and hands it
    ''' to ProcessIn1; the Boolean result is not used here.
    ''' </summary>
    Private Sub RequestIn1(ByVal CFrec As SeltaRel.Config)

        Dim xml As String = GMin1BO.XMLhelper.RequestIn1(CFrec, eResComms.CallType.NotifyReportRQ)
        Dim sxml As SendXML = SendXML.Create(CFrec, "0", "0", eResComms.MessType.RequestIn1, xml, "")

        ProcessIn1(sxml)
    End Sub

    ''' <summary>
    ''' Posts the message and dispatches on the reply type: bookings go to ProcessBookings, room
    ''' status to ProcessViewRooms, and a no-bookings reply returns True with nothing done. A
    ''' transport failure is written to the event log and returns False. A reply carrying an
    ''' ErrorType is shown in a modal message box and returns False, and the timer tick does not
    ''' finish until the box is dismissed.
    ''' </summary>
    Private Function ProcessIn1(ByRef sxml As SendXML) As Boolean

        Dim bOK As Boolean = False
        Dim CallIn1 As Integer = 0
        Dim comms1 As New eResComms
        If Not comms1.SendPostIn1(sxml) Then
            bOK = False
            Dim mBox As Boolean = False
            Try
                Dim mess As String = "Received unknown response from In1:" & vbCrLf
                mess = mess & comms1.gError.ToString & vbCrLf & comms1.DetailError.Trim.ToString
                LogEvents.Write(LogEvents.Sources.eResLog, mess, EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
                mBox = True
            Catch ex As Exception
            End Try
        Else
            If comms1.ErrorType <> "" Then
                Dim s As String = comms1.ErrorType
                MessageBox.Show("Sending request error#:" & comms1.ErrorType & " Message:" & comms1.ErrorTypeMessage.ToString)
            Else
                bOK = True
                Select Case comms1.Type

                    Case eResComms.MessType.BookingsRequestedIn1RS
                        ' sxml is passed by reference and ProcessBookings replaces it with a new
                        ' SendXML, so the caller's object changes during this call.
                        bOK = ProcessBookings(sxml.CFrec, comms1, sxml)


                    Case eResComms.MessType.NoBookingsIn1RS
                        'nothing happens
                    Case eResComms.MessType.ViewDailyRoomStatusIn1RS
                        bOK = ProcessViewRooms(sxml.CFrec, comms1, sxml)
                End Select
            End If
        End If

        Return bOK

    End Function


    ''' <summary>
    ''' Only checks that the room-status reply parses as XML and notes whether it uses the 'ns:'
    ''' prefix; nothing is saved. On a parse failure the message code becomes '9002:' followed by
    ''' FailMess, and in debug mode it is also written next to the debug input file.
    ''' </summary>
    Private Function ProcessViewRooms(Optional ByVal CFrec As SeltaRel.Config = Nothing, Optional ByVal mess As SeltaRel.eResComms = Nothing, Optional ByRef sxml As SendXML = Nothing) As Boolean
        Dim DbugFileName As String = "E:\XML\Log_RoomView.xml"
        Dim xml As String = String.Empty
        Dim ERR1 As System.Xml.XmlDocument
        Dim Diderror As Boolean
        Dim bSuccess As Boolean = True
        Diderror = True
        ERR1 = New System.Xml.XmlDocument
        ERR1.XmlResolver = Nothing
        Dim suffix As String = ""

        If DebugMode Then
            xml = SeltaRel.XMLhelper.ReadinXML(DbugFileName)
            Try
                ERR1.LoadXml(xml.ToString)
                If xml.IndexOf("xmlns:ns=") > 0 Then
                    suffix = "ns:"
                End If
                Diderror = False
            Catch ex As Exception
                Diderror = True
            End Try
        Else
            Try
                ERR1.LoadXml(mess.Payload.ToString)
                If mess.Payload.IndexOf("xmlns:ns=") > 0 Then
                    suffix = "ns:"
                End If
                Diderror = False
            Catch ex As Exception
                Diderror = True
            End Try
        End If

        If Diderror Then
            sxml.XMLfullCode = "9002:" & FailMess.ToString
            If DebugMode Then
                My.Computer.FileSystem.WriteAllText(DbugFileName & ".Response.xml", sxml.XMLfullCode, False)
            End If
            bSuccess = False
        End If
        Return bSuccess
    End Function


    ''' <summary>
    ''' Turns an In1 bookings reply into Guest Manager reservations. The reply is deserialised into
    ''' In1_FetchBookingsRS, and each OTA_HotelResNotifRQ in it carries one HotelReservation,
    ''' handled on its own. Its room stays become GuestRoomOccupation records with guests, rates and
    ''' rooms, and these are grouped by arrival and length into Reservation objects. If no error was
    ''' recorded they are saved with a deposit payment. The result is False when the reply cannot be
    ''' read or a booking has errors or fails to save.
    ''' </summary>
    Private Function ProcessBookings(Optional ByVal CFrec As SeltaRel.Config = Nothing, Optional ByVal mess As SeltaRel.eResComms = Nothing, Optional ByRef sxml As SendXML = Nothing) As Boolean
        Dim DbugFileName As String = "E:\XML\Log_3489.xml"
        Dim xml As String = String.Empty
        Dim NoResponse As in1_FB.In1_FetchBookingsRS
        Dim ERR1 As System.Xml.XmlDocument
        Dim Diderror As Boolean
        Dim bSuccess As Boolean = True
        Diderror = True
        ERR1 = New System.Xml.XmlDocument
        ERR1.XmlResolver = Nothing
        Dim suffix As String = ""

        If DebugMode Then
            xml = GMin1BO.XMLhelper.ReadinXML(DbugFileName)
        Else
            xml = mess.SoapBodyRec
        End If

        ' LoadXml throws on malformed input outside any Try here, so such a reply reaches the
        ' exception handler in Run_Comms instead of returning False.
        ERR1.LoadXml(xml.ToString)

        If xml.IndexOf("xmlns:ns=") > 0 Then
            suffix = "ns:"
        End If

        ' A fresh SendXML replaces the caller's object; in debug mode its configuration is record
        ' 1, otherwise the hotel passed in, and later steps read the GM user, rate and payment
        ' settings from it.
        sxml = SendXML.Create
        If DebugMode Then
            sxml.CFrec = SeltaRel.Config.Create(1)
        Else
            sxml.CFrec = CFrec
        End If
        NoResponse = New in1_FB.In1_FetchBookingsRS
        Dim xmls As New Xml.Serialization.XmlSerializer(NoResponse.GetType)

        Try
            NoResponse = DirectCast(xmls.Deserialize(New StringReader(xml)), in1_FB.In1_FetchBookingsRS)
        Catch ex As Exception
            bSuccess = False
            LogEvents.Write(LogEvents.Sources.eResLog, "GM-In1 bookings response could not be read:" & vbCrLf & ex.Message, EventLogEntryType.Error, LogEvents.eventID.IIsendAvailUpFail, 1)
        End Try

        Try
            ' The booking loop runs only when a response with a reservation list is present;
            ' otherwise any False set by a failed deserialisation stands.
            If Not (NoResponse Is Nothing) And Not (NoResponse.OTA_HotelResNotifRQ Is Nothing) Then

                Dim OTAmsg As in1_FB.OTA_HotelResNotifRQ
                For Each OTAmsg In NoResponse.OTA_HotelResNotifRQ

                    Dim Hreserv As in1_FB.HotelReservations = OTAmsg.HotelReservations
                    Dim HotelRes As in1_FB.HotelReservation = Hreserv.HotelReservation


                    Dim gROcount As Integer = 0
                    Dim rCount As Integer = 0
                    Dim Rtype As String = String.Empty
                    Dim grolist As GROlist = GROlist.Create("")
                    Dim reslist As ResList = ResList.Create(Reservation.Create(""))
                    Dim errlist As ErrorLst = ErrorLst.Create
                    Dim resp As ResResponse = ResResponse.Create("")
                    Dim pkg As String = String.Empty
                    Dim pkgDesc As String = String.Empty
                    Dim gmset As GMsettings = GMsettings.Create
                    ' The currency for rates and deposit comes from option MCurr, with 35 used as
                    ' it stands when that option holds 0.
                    Dim CurrID As Integer = Options.Create("MCurr").AuxL1
                    If CurrID = 0 Then CurrID = 35
                    ' When option RatePerDay holds 'Yes', each room also gets one RatePerDayAccom
                    ' entry per night, filled in the rate loop below.
                    Dim o1 As Options = Options.Create("RatePerDay")
                    Dim RPDOriginal As Boolean = False

                    If o1.AuxS1 = "Yes" Then
                        RPDOriginal = True
                    End If

                    sxml.ResNumber = HotelRes.UniqueID.ID
                    ' A non-empty key from Qlookup.CreateAltKey for this booking ID records error
                    ' 94 and points the ResLst entries at that key; because errlist is then not
                    ' empty, nothing is saved for this booking.
                    Dim AltKey As String = Qlookup.CreateAltKey("In1", HotelRes.UniqueID.ID).ToString
                    If AltKey <> "" Then
                        errlist.Add(ErrorMessage.Create(94))
                        resp.eResNo = HotelRes.UniqueID.ID
                        For Each s As ResResponse.ResIDs In resp.ResLst
                            s.GMresNo = AltKey
                            s.Indexno = 1
                        Next
                    End If
                    ' A booking created before the current business date records error 254 and is
                    ' likewise not saved.
                    If Options.Create("BusDate").AuxDate1 > ToDate(HotelRes.CreateDateTime) Then
                        errlist.Add(ErrorMessage.Create(254))
                        resp.eResNo = HotelRes.UniqueID.ID
                    End If
                    If Not (HotelRes.Package Is Nothing) Then
                        pkgDesc = (HotelRes.Package.PackageName & "")
                    End If

                    Dim GuestCount As Integer = 0
                    Dim ad2 As Integer = 0
                    Dim ad4 As Integer = 0
                    Dim ch As Integer = 0
                    Dim Tot As Decimal = 0
                    ' First pass over the room stays: GuestCount ends as the number of stays.
                    ' Age-code counts come from the first stay only (code 10 into ad2, 8 into ad4,
                    ' 7 into ch), and Tot sums each stay's numeric deposit after tax.
                    For Each puk3 As in1_FB.RoomStays In HotelRes.RoomStays
                        GuestCount = GuestCount + 1
                        If GuestCount = 1 Then
                            Dim xg1 As in1_FB.GuestCount
                            For Each xg1 In puk3.RoomStay.GuestCounts
                                Select Case xg1.AgeQualifyingCode
                                    Case "10"
                                        ad2 = xg1.Count
                                    Case "8"
                                        ad4 = xg1.Count
                                    Case "7"
                                        ch = xg1.Count
                                End Select
                            Next
                        End If
                        Dim StayD As in1_FB.RoomStay = puk3.RoomStay
                        Dim RateD As in1_FB.RoomRate = StayD.RoomRates.RoomRate
                        If IsNumeric(RateD.Deposit.AmountAfterTax) Then
                            Tot = Tot + CDec(RateD.Deposit.AmountAfterTax)
                        End If
                    Next
                    ' Splits the ad2 count across the stays as evenly as integer rounding allows:
                    ' each share is Remain divided by the stays still left, rounded on assignment.
                    ' Example: ad2 of 4 over 3 stays gives 4/3 to 1, 3/2 to 2 (round to even),
                    ' then 1/1 to 1, so 1, 2, 1; ad2 of 5 over 2 stays gives 2 then 3.
                    Dim alloc(GuestCount) As Integer
                    Dim Remain As Integer = ad2
                    For i As Integer = 1 To GuestCount
                        alloc(i - 1) = Remain / (GuestCount - i + 1)
                        Remain = Remain - alloc(i - 1)
                    Next


                    ' Second pass: each stay becomes NumberOfUnits occupations in GRO11 that share
                    ' its dates, order number (rCount), room type and adult share, then receive
                    ' rates and are moved into grolist.
                    For Each puk2 As in1_FB.RoomStays In HotelRes.RoomStays


                        Dim StayDetails As in1_FB.RoomStay = puk2.RoomStay
                        Rtype = "In1Sol"

                        Dim tspDetails As in1_FB.TimeSpan = StayDetails.TimeSpan
                        rCount = rCount + 1
                        Dim GRO11 As GROlist = GROlist.Create("")
                        gROcount = 0

                        Dim GRO As GuestRoomOccupation
                        Dim stayRoomTypes As in1_FB.RoomTypes = StayDetails.RoomTypes
                        Dim stayRoomType As in1_FB.RoomType = stayRoomTypes.RoomType
                        For icnt As Integer = 1 To stayRoomType.NumberOfUnits
                            GRO = GuestRoomOccupation.Create("", 0)
                            GRO.ArrivalDate = ToDate(StayDetails.TimeSpan.Start)
                            GRO.NumberOfDays = ToDuration(StayDetails.TimeSpan.Start, StayDetails.TimeSpan.End)
                            GRO.DepartureDate = ToDate(StayDetails.TimeSpan.End)
                            GRO.UserCreate = sxml.CFrec.GMuser
                            GRO.Order = rCount
                            ' Room type lookup tries the hotel's OTA-to-GM mapping by InvBlockCode
                            ' first, then a GM room type whose name equals the room description.
                            ' RTOK stays True only when both fail, and then error 116 is recorded
                            ' and the room type is left blank.
                            Dim RTList As RoomTypes = RoomTypes.Create(sxml.CFrec.DBid, stayRoomType.InvBlockCode, 1)
                            Dim RTOK As Boolean = True
                            If RTList.Exist Then
                                GRO.RoomType = RTList.GMRoomType
                                RTOK = False
                            Else
                                If Not stayRoomType.RoomDescription.Name = "" Then
                                    Dim rt As RoomType = RoomType.Create(stayRoomType.RoomDescription.Name)
                                    If rt.Exist Then
                                        GRO.RoomType = rt.TypeName
                                        RTOK = False
                                    End If
                                End If
                            End If

                            If RTOK Then
                                errlist.Add(ErrorMessage.Create(116))
                                GRO.RoomType = ""
                            End If


                            ' Every unit of stay n takes the nth adult share; the ad4 and ch
                            ' counts go only onto units of the first stay.
                            GRO.NumberOfGuests = alloc(rCount - 1)
                            If rCount = 1 Then
                                GRO.NOG2 = ad4
                                GRO.NOG4 = ch
                            End If

                            GRO11.Add(GRO)
                        Next
                        Dim currentday As Date = Now
                        Dim day As Integer = 0
                        Dim rday As Integer = 0
                        ' Builds the per-night list for each unit: one entry per night from
                        ' arrival, keyed by the night as a yyyyMMdd integer with zero rates, and
                        ' marks the unit with RatePP 'N'.
                        If RPDOriginal = True Then
                            Dim GIcnt As Integer = 0
                            For Each r As GuestRoomOccupation In GRO11
                                Dim [CDate] As Date = r.ArrivalDate
                                For f As Integer = 1 To r.NumberOfDays
                                    Dim YYYYMMdd As Integer = CInt([CDate].ToString("yyyyMMdd"))
                                    Dim rpdal As RatePerDayAccom = RatePerDayAccom.Create("0", 0, YYYYMMdd)
                                    r.RPDlist.Add(rpdal)
                                    [CDate] = [CDate].AddDays(1)
                                Next
                                r.RatePP = "N"
                            Next
                        End If
                        Dim aftDay As Decimal = 0
                        Dim aftChange As Decimal = 0
                        Dim bftDay As Decimal = 0
                        Dim ftDay As Decimal = 0
                        Dim bftChange As Decimal = 0
                        Dim ftChange As Decimal = 0
                        Dim DrChange As Decimal = 0
                        ' Rates are spread over units by effective date. rday counts the rates
                        ' dated the same day as the first rate, and allgo = rday - 1 picks the
                        ' unit, so first-dated rates go one per unit in order and each later-dated
                        ' rate lands on the last unit reached. Rates(0) must exist, and there can
                        ' be no more first-dated rates than units.
                        Dim orRate As in1_FB.RoomRate = StayDetails.RoomRates.RoomRate

                        currentday = ToDate(orRate.Rates(0).EffectiveDate)
                        Dim prevday As Date = currentday
                        For Each adRate As in1_FB.Rate In orRate.Rates
                            If ToDate(adRate.EffectiveDate).ToString("yyyyMMdd") = currentday.ToString("yyyyMMdd") Then
                                rday = rday + 1
                            End If
                            ' On a new effective date the working figures are reset and prevday
                            ' moves to it, which sets the night offset used below.
                            If prevday.ToString("yyyyMMdd") <> ToDate(adRate.EffectiveDate).ToString("yyyyMMdd") Then
                                aftDay = 0
                                bftDay = 0
                                aftChange = 0
                                ftDay = 0
                                bftChange = 0
                                prevday = ToDate(adRate.EffectiveDate)
                            End If
                            Dim allgo As Integer = rday - 1
                            aftDay = adRate.Total.AmountAfterTax
                            ' A unit with NumberOfGuests of zero takes the whole room rate as
                            ' its adult rate.
                            If GRO11(allgo).NumberOfGuests > 0 Then
                                aftChange = aftDay / GRO11(allgo).NumberOfGuests
                            Else
                                aftChange = aftDay
                            End If
                            ' Example: a total after tax of 300 for a unit with 2 guests stores
                            ' 300 as QuotedRoomRate and 150 in Rate1 and Rate3.
                            GRO11(allgo).QuotedRoomRate = aftDay
                            GRO11(allgo).Rate1 = aftChange
                            GRO11(allgo).Rate3 = aftChange
                            GRO11(allgo).CurrID = CurrID
                            GRO11(allgo).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                            GRO11(allgo).RoomRateType = sxml.CFrec.RoomRateType.ToString
                            Dim DOR As Integer = ToDuration(StayDetails.TimeSpan.Start, StayDetails.TimeSpan.End)
                            ' day is the offset of this rate's date from the first rate's date,
                            ' and entries from that night to the last are overwritten, so a
                            ' later-dated rate replaces the tail. Example: over 4 nights, a rate
                            ' dated one day after the first rewrites nights 1 to 3. DrChange,
                            ' ftChange, bftDay, ftDay and bftChange are zero here on every path,
                            ' so Rate equals aftDay and the other figures are stored as 0.
                            If RPDOriginal = True Then
                                Dim hp As TimeSpan = prevday.Subtract(currentday)
                                day = hp.Days
                                For kl As Integer = day To DOR - 1
                                    GRO11(allgo).RPDlist(kl).Rate = aftDay + DrChange + ftChange
                                    GRO11(allgo).RPDlist(kl).RatePP = bftDay
                                    GRO11(allgo).RPDlist(kl).RateAdult = aftChange
                                    GRO11(allgo).RPDlist(kl).CurrID = CurrID
                                    GRO11(allgo).RPDlist(kl).RateC1 = ftDay
                                    GRO11(allgo).RPDlist(kl).RateC2 = bftChange
                                    GRO11(allgo).RPDlist(kl).RoomRateDesc = sxml.CFrec.RoomRateDesc.ToString
                                    GRO11(allgo).RPDlist(kl).RoomRateType = sxml.CFrec.RoomRateType.ToString
                                Next
                            End If
                        Next
                        For Each G2 As GuestRoomOccupation In GRO11
                            grolist.Add(G2)

                        Next

                    Next
                    ' Details from the single ResGuest profile go onto the first occupation in
                    ' grolist and are then copied to every other occupation in the booking.
                    gROcount = 0
                    Dim GG As in1_FB.ResGuest = HotelRes.ResGuests.ResGuest
                    rCount = 0
                    If Not GG.Profiles.ProfileInfo Is Nothing Then
                        Dim GG1 As in1_FB.Profile = GG.Profiles.ProfileInfo.Profile
                        gROcount = gROcount + 1
                        Dim GRO1a As GuestRoomOccupation = Nothing
                        GRO1a = grolist.Item(gROcount - 1)
                        If Not GG1.Customer.PersonName Is Nothing Then
                            If Not GG1.Customer.PersonName.Surname Is Nothing Then
                                GRO1a.Guest.Surname = GG1.Customer.PersonName.Surname.ToUpper
                            End If
                            If Not GG1.Customer.PersonName.GivenName Is Nothing Then
                                GRO1a.Guest.Initials = GG1.Customer.PersonName.GivenName.ToUpper
                            End If
                            GRO1a.Guest.Title = "."
                        End If
                        If Not GG1.Customer.Email Is Nothing Then
                            GRO1a.Guest.MoreGuest.Email = GG1.Customer.Email
                        End If
                        rCount = 0
                        ' The first address line fills GuestHomeAddress1 and a second one, when
                        ' present, GuestHomeAddress4; city and country go to address 3 and home
                        ' country.
                        If Not GG1.Customer.Address Is Nothing Then
                            If Not GG1.Customer.Address.AddressLine Is Nothing Then
                                If Not GG1.Customer.Address.AddressLine(0) Is Nothing Then
                                    GRO1a.Guest.GuestHomeAddress1 = GG1.Customer.Address.AddressLine(0)
                                End If
                                If GG1.Customer.Address.AddressLine.Length > 1 AndAlso Not GG1.Customer.Address.AddressLine(1) Is Nothing Then
                                    GRO1a.Guest.GuestHomeAddress4 = GG1.Customer.Address.AddressLine(1)
                                End If
                            End If

                            If Not GG1.Customer.Address.CityName Is Nothing Then
                                GRO1a.Guest.GuestHomeAddress3 = GG1.Customer.Address.CityName
                            End If

                            If Not GG1.Customer.Address.CountryName Is Nothing Then
                                GRO1a.Guest.GuestHomeCountry = GG1.Customer.Address.CountryName
                            End If
                        End If
                        If Not GG1.Customer.Address Is Nothing AndAlso Not GG1.Customer.Address.PostalCode Is Nothing Then
                            GRO1a.Guest.GuestHomePostCode = GG1.Customer.Address.PostalCode.Trim()
                        End If

                        ' Phone numbers are filed by PhoneTechType: 1 to TelWork, 3 to TelFax, 5
                        ' to TelCell. Other types are dropped, and a later number of the same type
                        ' replaces an earlier one.
                        If Not GG1.Customer.Telephone Is Nothing Then
                            For Each gg2 As in1_FB.Telephone In GG1.Customer.Telephone
                                Select Case gg2.PhoneTechType
                                    Case "1" 'gg2-PhoneTechType
                                        GRO1a.Guest.MoreGuest.TelWork = gg2.PhoneNumber
                                    Case "3" 'gg2-PhoneTechType
                                        GRO1a.Guest.MoreGuest.TelFax = gg2.PhoneNumber
                                    Case "5" 'gg2-PhoneTechType
                                        GRO1a.Guest.MoreGuest.TelCell = gg2.PhoneNumber
                                End Select
                            Next
                        End If
                        rCount = 0
                        For Each Gr As GuestRoomOccupation In grolist
                            rCount = rCount + 1
                            If rCount > 1 Then
                                GRO1a.Guest.CopyTo(Gr.Guest)
                            End If

                        Next

                    End If

                    ' A False result from AssignRooms records error 104, which stops the save
                    ' below.
                    If Not AssignRooms.Create(grolist) Then
                        errlist.Add(ErrorMessage.Create(104))
                    End If
                    ' Groups occupations into reservations: the first goes into the empty
                    ' reservation reslist was created with, and each later one joins any
                    ' reservation with the same arrival date and number of days. Order is set to 0
                    ' once placed, and one still above 0 after the scan starts a new reservation.
                    ' Example: two rooms for the same nights share a reservation, while a third
                    ' with another departure gets its own.
                    For Each roro As GuestRoomOccupation In grolist
                        If roro.Order > 0 Then
                            Dim bFound As Boolean = False

                            For Each r As Reservation In reslist

                                If r.GROlist.Count = 0 Then
                                    r.GROlist.Add(roro)
                                    r.ArrivalDate = roro.ArrivalDate
                                    r.DepartureDate = roro.DepartureDate
                                    r.NumberOfDays = roro.NumberOfDays
                                    r.NumberofRooms += 1
                                    r.NumberOfGuests += roro.NumberOfGuests
                                    roro.Order = 0

                                Else
                                    If r.ArrivalDate = roro.ArrivalDate And r.NumberOfDays = roro.NumberOfDays Then
                                        r.GROlist.Add(roro)
                                        r.NumberofRooms += 1
                                        r.NumberOfGuests += roro.NumberOfGuests
                                        roro.Order = 0
                                    End If

                                End If
                            Next
                            If roro.Order > 0 Then
                                Dim EXT As Reservation = Reservation.Create("")
                                EXT.ArrivalDate = roro.ArrivalDate
                                EXT.DepartureDate = roro.DepartureDate
                                EXT.NumberOfDays = roro.NumberOfDays
                                EXT.NumberofRooms += 1
                                EXT.NumberOfGuests += roro.NumberOfGuests
                                roro.Order = 0
                                EXT.GROlist.Add(roro)
                                reslist.Add(EXT)

                            End If
                        End If
                    Next

                    ' Every reservation gets the business date as creation date, the hotel's GM
                    ' user, AltType 'In1' with the In1 booking ID as AltKey, and that ID put in
                    ' front of ContactNumber.
                    For Each res1 As Reservation In reslist
                        res1.CreateDate = Options.Create("BusDate").AuxDate1
                        res1.UserCreate = sxml.CFrec.GMuser
                        res1.CurrentUserName = sxml.CFrec.GMuser
                        res1.AltType = "In1"
                        res1.AltKey = HotelRes.UniqueID.ID
                        res1.ContactNumber = " In1 resno : " & HotelRes.UniqueID.ID & vbCrLf & res1.ContactNumber
                        resp.eResNo = HotelRes.UniqueID.ID
                        If Not HotelRes.ResGlobalInfo.Comments Is Nothing Then

                            ' Comments are joined with ' : ' and the final separator is cut off;
                            ' the package name goes in front on its own line, and '<br>' tags are
                            ' removed. Example: comments 'A' and 'B' give 'A : B'.
                            For Each c As in1_FB.Comment In HotelRes.ResGlobalInfo.Comments
                                res1.SpecialInstructions = res1.SpecialInstructions & c.Text & " : "
                            Next
                            res1.SpecialInstructions = res1.SpecialInstructions.Substring(0, res1.SpecialInstructions.Length - 3)
                            If pkgDesc <> "" Then
                                res1.SpecialInstructions = pkgDesc & vbCrLf & res1.SpecialInstructions
                            End If
                            res1.SpecialInstructions = res1.SpecialInstructions.Replace("<br>", "")

                        End If
                        res1.ReservationType = sxml.CFrec.ResType
                        ' Rtype is 'In1Sol' once any stay was processed, and a ResSubType of '1'
                        ' replaces it with 'Default'. The sub-type is saved first when it does not
                        ' yet exist (RSTid 0).
                        If Rtype = "" Or sxml.CFrec.ResSubType = "1" Then

                            Rtype = "Default"
                        End If

                        Dim rt4 As ReservationSubTypes = ReservationSubTypes.Create(res1.ReservationType, Rtype)
                        If rt4.RSTid = 0 Then
                            rt4.Save()
                        End If
                        res1.RSTid = rt4.RSTid

                        For Each g3 As GuestRoomOccupation In res1.GROlist
                            g3.UserCreate = sxml.CFrec.GMuser
                        Next

                        ' Each reservation carries the full deposit total Tot summed over all
                        ' stays, in the MCurr currency, with a pay-by time of now.
                        res1.DepAmt = Tot
                        res1.DepCurrID = CurrID
                        res1.Payby = Now
                        Dim PT1 As PaymentType = Nothing
                        ' The payment type is the hotel's PayType, or 'In1_deposit' when that is
                        ' empty. A missing type is created as an enabled, bankable, cash-like type
                        ' with memo, and PayType is then taken from the type named by PaymentLike.
                        If sxml.CFrec.PayType <> "" Then
                            PT1 = PaymentType.Create(sxml.CFrec.PayType)
                        Else
                            PT1 = PaymentType.Create("In1_deposit")
                        End If

                        If Not PT1.Exist Then
                            PT1.PaymentLike = "Cash"
                            PT1.PaymentEnabledYN = "Y"
                            PT1.bBankable = True
                            PT1.bMemoYN = True
                            PT1.Save()
                        End If
                        res1.PaymentType = PT1.PaymentTypeName
                        res1.PayType = PaymentType.Create(PT1.PaymentLike).PayType
                        res1.bReceivedYN = True
                    Next


                    ' Any recorded error cancels the whole booking: each error is logged against
                    ' the In1 booking ID (and AltKey when found) with the text cut to 100
                    ' characters, and nothing is saved.
                    If errlist.Count > 0 Then
                        Dim e As ErrorMessage
                        For Each e In errlist
                            Dim eRes As eResLog = eResLog.Create(0)
                            eRes.eResNo = HotelRes.UniqueID.ID
                            If AltKey <> "" Then
                                eRes.ResNo = AltKey
                            End If
                            eRes.UpdateTime = Now

                            Dim rclen As String = ("* Error: " & e.ErrMsg)
                            If rclen.Length > 100 Then
                                rclen = rclen.Substring(0, 100)
                            End If
                            eRes.RecType = rclen
                            eRes.Save()
                        Next
                        bSuccess = False

                    Else
                        Dim saveOK As Boolean = True
                        For Each r2 As Reservation In reslist

                            ' For each saved reservation a deposit payment is recorded against the
                            ' first guest's address id, the ResLst entries receive GM reservation
                            ' numbers by matching IndexNumber, and a log entry is written. A
                            ' failed save makes the result False, but the remaining reservations
                            ' are still attempted.
                            If r2.Save() Then
                                Dim pay As Payment = Payment.Create(0)

                                pay.AddID = r2.GROlist(0).Guest.AddID
                                pay.Amount = r2.DepAmt
                                pay.PayDate = Now
                                pay.PaymentTypeName = r2.PaymentType
                                pay.PayType = r2.PayType
                                pay.ResNumber = r2.ResNumber
                                pay.GuestNo = 1
                                pay.Comment = "Deposit Received"
                                pay.UserName = sxml.CFrec.UserName
                                pay.CurrID = r2.DepCurrID
                                pay.PayMemo = "Web deposit"
                                pay.Save()

                                For Each ggRoo As GuestRoomOccupation In r2.GROlist
                                    For Each ss As ResResponse.ResIDs In resp.ResLst
                                        ' GoTo out1 leaves the inner loop at the first matching
                                        ' ResIDs entry and moves on to the next occupation.
                                        If ggRoo.IndexNumber = ss.Indexno Then
                                            ss.GMresNo = ggRoo.ResNumber
                                            GoTo out1
                                        End If
                                    Next
out1:
                                Next

                                Dim eRes As eResLog = eResLog.Create(0)
                                eRes.eResNo = r2.AltKey
                                eRes.ResNo = r2.ResNumber
                                eRes.UpdateTime = Now
                                eRes.RecType = "New reservation from In1"
                                eRes.Save()
                            Else
                                saveOK = False

                            End If
                        Next
                        If Not saveOK Then
                            bSuccess = False

                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Dim args As New ApplicationServices.UnhandledExceptionEventArgs(True, ex)
            ErrHandler(My.Application, args, "Process Bookings XML: " & vbCrLf & xml)
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Take no action on unknown nodes or attributes.
    ''' </summary>
    Private Sub xmls_UnknownNode(ByVal sender As Object, ByVal e As System.Xml.Serialization.XmlNodeEventArgs)
    End Sub
    Private Sub xmls_UnknownAttribute(ByVal sender As Object, ByVal e As System.Xml.Serialization.XmlAttributeEventArgs)
        Dim attr As XmlAttribute = e.Attr
    End Sub
    ''' <summary>
    ''' Schema validation callback: raises failed and appends the message to FailMess, so one pass
    ''' collects every error.
    ''' </summary>
    Private Sub HandelValidationEvents(ByVal sender As Object, _
    ByVal args As Xml.Schema.ValidationEventArgs)
        failed = True
        FailMess = FailMess & args.Message.ToString
    End Sub

    ''' <summary>
    ''' Validates an XML string (xmlFile holds the text, not a path) against a schema file and
    ''' returns True when the document is invalid. A missing schema file returns False, as does any
    ''' document while SchemaByPass is set. Reading the whole document raises HandelValidationEvents
    ''' for each error, and a parse exception also counts as a failure.
    ''' </summary>
    Public Function ValidateXML(ByVal xmlFile As String, ByVal schemaFileName As String) As Boolean
        FailMess = String.Empty
        failed = False
        If Not My.Computer.FileSystem.FileExists(schemaFileName) Then
            Return failed
        End If

        Dim xrs As New XmlReaderSettings
        xrs.ValidationType = ValidationType.Schema
        Dim xss As New Schema.XmlSchemaSet
        xrs.Schemas = xss

        Try
            xss.Add(Nothing, schemaFileName)
            AddHandler xrs.ValidationEventHandler, AddressOf HandelValidationEvents
        Catch ex As Exception

        End Try


        Dim xr As Xml.XmlReader = Nothing
        failed = False
        Try
            xr = XmlReader.Create(New StringReader(xmlFile), xrs)
            While xr.Read
            End While
        Catch ex As Exception
            failed = True
        Finally
            xr.Close()
        End Try
        If SchemaByPass Then
            failed = False
        End If
        Return failed

    End Function

    ''' <summary>
    ''' Reads the date from fixed positions: year from characters 0 to 3, month from 5 and 6, day
    ''' from 8 and 9, so text shaped like yyyy-MM-dd with anything after it works. The time is one
    ''' second past midnight, and unparsable or short input returns the current date and time
    ''' instead of failing.
    ''' </summary>
    Private Function ToDate(ByVal InDate As String) As Date
        Dim rDate As Date = Now
        Try
            rDate = New Date((InDate.Substring(0, 4)), (InDate.Substring(5, 2)), (InDate.Substring(8, 2)), 0, 0, 1)
        Catch ex As Exception
        End Try
        Return rDate

    End Function
    ''' <summary>
    ''' Whole days between two such strings via ToDate, negative when the end comes first; since
    ''' both times are one second past midnight, the result is the exact count of nights.
    ''' </summary>
    Private Function ToDuration(ByVal startDate As String, ByVal endDate As String) As Integer
        Dim sd As Date = ToDate(startDate)
        Dim ed As Date = ToDate(endDate)
        Dim iDur As Integer = 0
        Try
            iDur = DateDiff(DateInterval.Day, sd, ed)
        Catch ex As Exception

        End Try
        Return iDur
    End Function

    ''' <summary>
    ''' A left click restores a minimized form or otherwise toggles its visibility; a right click
    ''' does nothing here.
    ''' </summary>
    Private Sub NotifyIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon.Click
        Dim mouse As MouseEventArgs = TryCast(e, MouseEventArgs)
        Try
            If Not mouse Is Nothing Then
                If mouse.Button = Windows.Forms.MouseButtons.Right Then

                Else
                    If Me.WindowState = FormWindowState.Minimized Then
                        Me.WindowState = FormWindowState.Normal
                    Else
                        Me.Visible = Not Me.Visible
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the normal window state and then toggles visibility, so choosing it while the form is
    ''' shown hides it.
    ''' </summary>
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        Try
            Me.WindowState = FormWindowState.Normal
            Me.Visible = Not Me.Visible
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Marks the close as intended so FormClosing writes no shutdown record.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        bForcedClose = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Advances the tray icon through images 0 to 4 and wraps, giving the outage animation that
    ''' ProcessAvail starts and stops through Timer1.Enabled.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            NotifyIcon.Icon = images(offset)
            offset = offset + 1
            If offset > 4 Then
                offset = 0
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
