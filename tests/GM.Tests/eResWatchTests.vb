Imports System.Data.SqlClient

''' <summary>
''' eResWatch sets up, tests and saves its log database connection, and browses the eRes
''' Log table of BririRoRes on the SQL Server stand-in (stubs/SqlServer, started with its start
''' script as the README does). The connection lives where the program keeps it, in the user's
''' "eResWatch\DB\Connection" setting; each test puts back what was there before.
''' </summary>
Public Class eResWatchTests

    Private Shared ReadOnly Property StandInConnection As String
        Get
            Return TestDb.Connection("BririRoRes")
        End Get
    End Property

    Private Shared started As Boolean = False

    ''' <summary>
    ''' Starts the stand-in (stubs/SqlServer/start, idempotent) and deploys the eRes procedures the
    ''' way every GM program's start does, through QuateTec's SPverCheck (LogRetrieveByID_sp for the
    ''' viewer, LogSave_sp for writing rows).
    ''' </summary>
    Private Shared Sub StartStandIn()
        If started Then Return
        TestDb.StartStandIn()
        SelbeDex.Sing.Instance.sConn = StandInConnection
        Dim chk As New QuateTec.SPverCheck
        chk.CheckStoredProcs()
        Assert.DoesNotContain("Error in Log", chk.Errors)
        started = True
    End Sub

    ''' <summary>Runs body with the saved connection as given (empty: none), then restores the old one.</summary>
    Private Shared Sub WithSavedConnection(ByVal conn As String, ByVal body As Action)
        Dim old = GetSetting("eResWatch", "DB", "Connection", "")
        SaveSetting("eResWatch", "DB", "Connection", conn)
        Try
            body()
        Finally
            SaveSetting("eResWatch", "DB", "Connection", old)
        End Try
    End Sub

    ''' <summary>The main window's status bar text, as its start-up connection test left it.</summary>
    Private Shared Function MainWindowStatus() As String
        Using m As New Global.eResWatch.eResWatch
            m.Show()
            Return Ctl(Of StatusStrip)(m, "StatusStrip").Items("ToolStripStatusLabel").Text
        End Using
    End Function

    ''' <summary>A component of a form (tool tip, error provider), which Controls does not hold.</summary>
    Private Shared Function Part(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>Fills the Database form for SQL authentication and presses Test.</summary>
    Private Shared Sub FillAndTest(ByVal f As Global.eResWatch.Database, ByVal password As String)
        Ctl(Of TextBox)(f, "ServerNameTextBox").Text = TestDb.ServerName
        Ctl(Of TextBox)(f, "DBNameTextBox").Text = "BririRoRes"
        Ctl(Of CheckBox)(f, "ISCheckBox").Checked = False
        Ctl(Of TextBox)(f, "UserIDTextBox").Text = TestDb.SaUser
        Ctl(Of TextBox)(f, "PasswordTextBox").Text = password
        Ctl(Of Button)(f, "TestButton").PerformClick()
    End Sub

    <Fact>
    Public Sub RightPasswordTestsSavesAndConnects()
        StartStandIn()
        WithSavedConnection("",
            Sub()
                Using f As New Global.eResWatch.Database
                    f.Show()
                    FillAndTest(f, TestDb.SaPassword)
                    Assert.Equal("SUCCESS", Ctl(Of Label)(f, "lblTest").Text)
                    Ctl(Of Button)(f, "SaveButton").PerformClick()
                    Assert.True(f.IsDisposed OrElse Not f.Visible, "Save closes the form")
                End Using
                Dim saved As New SqlConnectionStringBuilder(GetSetting("eResWatch", "DB", "Connection", ""))
                Assert.Equal(TestDb.ServerName.ToUpper, saved.DataSource)
                Assert.Equal("BririRoRes", saved.InitialCatalog)
                Assert.Equal(TestDb.SaUser, saved.UserID)
                Assert.Equal(TestDb.SaPassword, saved.Password)
                Assert.False(saved.IntegratedSecurity)
                ' The same string is also written next to the program (here: the test host).
                Assert.Equal(saved.ConnectionString, New SqlConnectionStringBuilder(File.ReadAllText(Path.Combine(Application.StartupPath, "DTTR.DB"))).ConnectionString)
                Assert.Equal("Server:" & TestDb.ServerName.ToUpper & " (Connected)", MainWindowStatus())
            End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsWithTheLoginError()
        StartStandIn()
        WithSavedConnection("",
            Sub()
                Using f As New Global.eResWatch.Database
                    f.Show()
                    FillAndTest(f, TestDb.SaPassword & "-wrong")
                    Dim lbl = Ctl(Of Label)(f, "lblTest")
                    Assert.Equal("FAILED", lbl.Text)
                    Assert.Contains("Login failed for user '" & TestDb.SaUser & "'", Part(Of ToolTip)(f, "ToolTip1").GetToolTip(lbl))
                    ' Save keeps the last tested connection even though it failed.
                    Ctl(Of Button)(f, "SaveButton").PerformClick()
                End Using
                Assert.Equal(TestDb.SaPassword & "-wrong", New SqlConnectionStringBuilder(GetSetting("eResWatch", "DB", "Connection", "")).Password)
                Dim status = MainWindowStatus()
                Assert.StartsWith("Server:" & TestDb.ServerName.ToUpper & " (NOT Connected) [", status)
                Assert.Contains("Login failed for user '" & TestDb.SaUser & "'", status)
            End Sub)
    End Sub

    <Fact>
    Public Sub SqlLoginWithoutUserAndPasswordIsRefusedAndNothingIsSaved()
        WithSavedConnection("",
            Sub()
                Using f As New Global.eResWatch.Database
                    f.Show()
                    FillAndTest(f, "")
                    Ctl(Of TextBox)(f, "UserIDTextBox").Text = ""
                    Ctl(Of Button)(f, "TestButton").PerformClick()
                    Dim errs = Part(Of ErrorProvider)(f, "errProv")
                    Assert.Equal("Must be specified for SQL server Authentication", errs.GetError(Ctl(Of TextBox)(f, "UserIDTextBox")))
                    Assert.Equal("Must be specified for SQL server Authentication", errs.GetError(Ctl(Of TextBox)(f, "PasswordTextBox")))
                    ' No connection was tested, so Save has nothing to store and the form stays open.
                    Ctl(Of Button)(f, "SaveButton").PerformClick()
                    Assert.False(f.IsDisposed)
                    Assert.True(f.Visible)
                End Using
                Assert.Equal("", GetSetting("eResWatch", "DB", "Connection", ""))
            End Sub)
    End Sub

    ' ---- The Log Viewer -------------------------------------------------------------------

    ''' <summary>
    ''' Writes one Log row the way the interfaces do, through the project's Log class (SeltaRel.Log,
    ''' over SelbeDex's connection); returns its new UnqID.
    ''' </summary>
    Private Shared Function WriteLog(ByVal dbid As Integer, ByVal inText As String, ByVal messType As String, ByVal payload As String) As Integer
        Dim l = SeltaRel.Log.Create(0)
        l.DBid = dbid
        l.InText = inText
        l.EchoToken = "echo-" & inText
        l.SeqNo = 7
        l.LogDate = New DateTime(2024, 3, 5, 14, 30, 0)
        l.xmlCode = "<Full>" & inText & "</Full>"
        l.PayLoad = payload
        l.MessType = messType
        l.ResNumber = "R-" & inText
        Assert.True(l.Save())
        Return l.UnqID
    End Function

    ''' <summary>Removes the test's rows again through LogSave_sp (RowState Deleted).</summary>
    Private Shared Sub DeleteLog(ByVal ids As IEnumerable(Of Integer))
        For Each id In ids
            Global.eResWatch.DAC.ExecuteDataTable("LogSave_sp",
                Global.eResWatch.DAC.Parameter("UnqID", id), Global.eResWatch.DAC.Parameter("DBid", 0),
                Global.eResWatch.DAC.Parameter("InText", ""), Global.eResWatch.DAC.Parameter("EchoToken", ""),
                Global.eResWatch.DAC.Parameter("SeqNo", 0), Global.eResWatch.DAC.Parameter("LogDate", Now),
                Global.eResWatch.DAC.Parameter("xmlCode", ""), Global.eResWatch.DAC.Parameter("Payload", ""),
                Global.eResWatch.DAC.Parameter("MessType", ""), Global.eResWatch.DAC.Parameter("ResNumber", ""),
                Global.eResWatch.DAC.Parameter("RowState", "Deleted"))
        Next
    End Sub

    ''' <summary>A DBid no other run uses, so the viewer's per-DBid browsing sees only this test's rows.</summary>
    Private Shared Function FreshDBid() As Integer
        Return 100000 + New Random().Next(1, 900000)
    End Function

    ''' <summary>
    ''' Opens the Log Viewer on the stand-in with rows written for a fresh DBid, selects that DBid and
    ''' runs body; the rows are removed afterwards.
    ''' </summary>
    Private Shared Sub WithLogView(ByVal rows As (inText As String, messType As String, payload As String)(), ByVal body As Action(Of Global.eResWatch.LogView, Integer, List(Of Integer)))
        StartStandIn()
        ' Windows always has %TEMP%; the viewer writes the entry it shows there.
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("temp")) Then Environment.SetEnvironmentVariable("temp", Path.GetTempPath().TrimEnd("/"c))
        WithSavedConnection(StandInConnection,
            Sub()
                Dim dbid = FreshDBid()
                Dim ids = rows.Select(Function(r) WriteLog(dbid, r.inText, r.messType, r.payload)).ToList()
                Try
                    Using v As New Global.eResWatch.LogView
                        v.Show()
                        Dim cb = Ctl(Of ComboBox)(v, "cbDBid")
                        cb.SelectedIndex = cb.Items.IndexOf(dbid.ToString)
                        body(v, dbid, ids)
                    End Using
                Finally
                    DeleteLog(ids)
                End Try
            End Sub)
    End Sub

    Private Shared Function Shown(ByVal v As Form) As Integer
        Return CInt(Ctl(Of TextBox)(v, "LogId").Text)
    End Function

    Private Shared Sub Press(ByVal v As Form, ByVal button As String)
        Ctl(Of Button)(v, button).PerformClick()
    End Sub

    Private Shared ReadOnly ThreeRows As (inText As String, messType As String, payload As String)() = {
        ("first", "OTA_HotelResNotifRQ", "<Res>Smith</Res>"),
        ("second", "OTA_HotelResNotifRQ", "<Res>Jones</Res>"),
        ("third", "OTA_HotelResNotifRQ", "<Res>O'Brien and Smith</Res>")}

    <Fact>
    Public Sub NextPreviousLastAndShowTheEntry()
        WithLogView(ThreeRows,
            Sub(v, dbid, ids)
                ' Opening places the viewer on the DBid's first entry; Previous there shows it.
                Press(v, "BtnUp")
                Assert.Equal(ids(0), Shown(v))
                Press(v, "Button1")
                Assert.Equal(ids(1), Shown(v))
                Assert.Equal(dbid.ToString, Ctl(Of TextBox)(v, "DBidTB").Text)
                Assert.Equal("second", Ctl(Of TextBox)(v, "MessTypeTB").Text)
                Assert.Equal("echo-second", Ctl(Of TextBox)(v, "tbEcho").Text)
                Assert.Equal("7", Ctl(Of TextBox)(v, "tbSeqNo").Text)
                Assert.Equal("OTA_HotelResNotifRQ", Ctl(Of TextBox)(v, "tbType").Text)
                Assert.Equal("R-second", Ctl(Of TextBox)(v, "tbResNo").Text)
                Assert.Equal(New DateTime(2024, 3, 5, 14, 30, 0).ToString, Ctl(Of TextBox)(v, "DTtb").Text)
                ' The entry shown is written out for the browser pane: the full message and its payload.
                Dim temp = Environment.GetEnvironmentVariable("temp")
                Assert.Equal("<Full>second</Full>", File.ReadAllText(Path.Combine(temp, "BririRoResxml.xml")))
                Assert.Equal("<Res>Jones</Res>", File.ReadAllText(Path.Combine(temp, "BririRoResxmlPAY.xml")))
                Press(v, "btnPayload")
                Assert.Equal("Full XML", Ctl(Of Button)(v, "btnPayload").Text)
                Press(v, "btnPayload")
                Assert.Equal("Payload", Ctl(Of Button)(v, "btnPayload").Text)

                Press(v, "btnEnd")
                Assert.Equal(ids(2), Shown(v))
                ' Next at the last entry stays there; Previous never goes before the first.
                Press(v, "Button1")
                Assert.Equal(ids(2), Shown(v))
                Press(v, "BtnUp")
                Press(v, "BtnUp")
                Press(v, "BtnUp")
                Assert.Equal(ids(0), Shown(v))
            End Sub)
    End Sub

    <Fact>
    Public Sub SearchMovesOnlyBetweenEntriesWhosePayloadHasTheText()
        WithLogView(ThreeRows,
            Sub(v, dbid, ids)
                Ctl(Of TextBox)(v, "txtSearch").Text = "O'Brien"
                ' Text alone does not filter until Use Text is ticked.
                Press(v, "Button1")
                Assert.Equal(ids(1), Shown(v))
                Ctl(Of CheckBox)(v, "chkSearch").Checked = True
                Press(v, "Button1")
                Assert.Equal(ids(2), Shown(v))
                ' No later or earlier match: the entry stays.
                Press(v, "Button1")
                Assert.Equal(ids(2), Shown(v))
                Press(v, "BtnUp")
                Assert.Equal(ids(2), Shown(v))

                Ctl(Of TextBox)(v, "txtSearch").Text = "Smith"
                Press(v, "BtnUp")
                Assert.Equal(ids(0), Shown(v))
                Press(v, "Button1")
                Assert.Equal(ids(2), Shown(v))
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveLogWritesTheEntryOrItsPayloadToAFile()
        ' The program saves under c:\MSSQL (as made by GMinstall); here that is the folder c:/MSSQL
        ' under a scratch working folder, which Mono (MONO_IOMAP=all) maps the file name onto.
        Assert.True(Environment.GetEnvironmentVariable("MONO_IOMAP") = "all", "run the tests with MONO_IOMAP=all, as test.sh does")
        Dim work = Path.Combine(RunDir, "eResWatch", "cwd")
        Dim saveDir = Path.Combine(work, "c:", "MSSQL")
        Directory.CreateDirectory(saveDir)
        Dim oldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = work
        Try
            WithLogView(ThreeRows,
                Sub(v, dbid, ids)
                    Press(v, "Button1")
                    Press(v, "btnSaveLog")
                    Assert.Equal("<Full>second</Full>", File.ReadAllText(Path.Combine(saveDir, "Log_" & ids(1) & ".xml")))
                    Press(v, "btnPayload")
                    Press(v, "btnSaveLog")
                    Assert.Equal("<Res>Jones</Res>", File.ReadAllText(Path.Combine(saveDir, "Log_" & ids(1) & "_Payload.xml")))
                End Sub)
        Finally
            Environment.CurrentDirectory = oldDir
        End Try
    End Sub

    <Fact>
    Public Sub ClearLogRemovesPollingTrafficAndEmptyBookingFetches()
        Dim rows As (inText As String, messType As String, payload As String)() = {
            ("poll", "OTA_HotelGetMsgRQ", "<OTA_HotelGetMsgRQ/>"),
            ("booking", "OTA_HotelResNotifRQ", "<Res>kept</Res>"),
            ("nothing fetched", "In1_FetchBookingsRS", "<In1_FetchBookingsRS/>"),
            ("untyped", "", "<x/>"),
            ("fetched", "In1_FetchBookingsRS", "<In1_FetchBookingsRS><Booking/></In1_FetchBookingsRS>"),
            ("upload", "In1_InvCountNotifRQ", "<Inventories/>")}
        WithLogView(rows,
            Sub(v, dbid, ids)
                Press(v, "Button2")
                ' Only the booking and the non-empty fetch are left for this DBid.
                Dim cb = Ctl(Of ComboBox)(v, "cbDBid")
                cb.SelectedIndex = -1
                cb.SelectedIndex = cb.Items.IndexOf(dbid.ToString)
                Press(v, "BtnUp")
                Assert.Equal(ids(1), Shown(v))
                Press(v, "Button1")
                Assert.Equal(ids(4), Shown(v))
                Press(v, "Button1")
                Assert.Equal(ids(4), Shown(v))
                Press(v, "btnEnd")
                Assert.Equal(ids(4), Shown(v))
            End Sub)
    End Sub
End Class
