Imports System.Data.SqlClient
Imports System.Threading
Imports BRADEFEN

''' <summary>
''' GMcommon's DBsetup program, the shared start of every GM program
''' (GMIIbase.LoadDatabase) and GMcommon's crash report. They run against the SQL Server stand-in
''' (stubs/SqlServer/start, started here as the README does), with the GHM\DBase1 settings as the
''' settings stand-in (stubs/GHMsettings/set) writes them, for a hotel database of their own.
''' </summary>
Public Class GMcommonTests

    ''' <summary>A GM program's start: the window every GM program builds on, loading its databases.</summary>
    Private Class ProgramStart
        Inherits GMcommon.GMIIbase
        Public Sub Run()
            LoadDatabase("")
        End Sub
    End Class

    ''' <summary>The hotel database of these tests; the shared start makes it anew.</summary>
    Private Const HotelDb As String = "GMcommonA"

    Private Shared ReadOnly SlotKeys As String() = {"Server", "UserID", "SQLpass", "Type", "DBname", "Short", "Company"}

    ''' <summary>Starts the SQL Server stand-in (idempotent) and makes the hotel database when missing.</summary>
    Private Shared Sub StartStandIn()
        TestDb.StartStandIn()
        _Settings.DBconnG2M(TestDb.Connection("GM2master"))
        TestDb.MakeHotelDatabaseIfMissing(HotelDb)
    End Sub

    ''' <summary>
    ''' Runs body with the GHM settings as the settings stand-in (stubs/GHMsettings/set) writes them
    ''' for the hotel database, in DBase1 only, then puts back the old ones. Written here with
    ''' SaveSetting, as this process keeps its own copy of Mono's registry once it has read it.
    ''' </summary>
    Private Shared Sub WithHotelSettings(ByVal body As Action)
        Dim old As New Dictionary(Of String, String)
        For slot = 1 To 5
            For Each k In SlotKeys
                old("DBase" & slot & "\" & k) = GetSetting("GHM", "DBase" & slot, k, Nothing)
            Next
        Next
        Dim values = {TestDb.ServerName, TestDb.SaUser, TestDb.SaPassword, "SQL Server", HotelDb, "GMH", "Guest Manager Hotel"}
        For i = 0 To SlotKeys.Length - 1
            SaveSetting("GHM", "DBase1", SlotKeys(i), values(i))
        Next
        For slot = 2 To 5
            SaveSetting("GHM", "DBase" & slot, "Type", "none")
        Next
        Try
            body()
        Finally
            For Each kv In old
                Dim key = kv.Key.Split("\"c)
                If kv.Value Is Nothing Then
                    Try
                        DeleteSetting("GHM", key(0), key(1))
                    Catch ex As ArgumentException
                    End Try
                Else
                    SaveSetting("GHM", key(0), key(1), kv.Value)
                End If
            Next
        End Try
    End Sub

    Private Shared Function Scalar(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return CInt(TestDb.Scalar(db, sql, values))
    End Function

    ''' <summary>
    ''' The error-mail options of the master database (MstOptions SendErrEmail and SendErrEmail1), as
    ''' the main Guest Manager program keeps them; no toAddress removes them.
    ''' </summary>
    Private Shared Sub SetErrorMailOptions(ByVal mailOn As Integer, ByVal toAddress As String, ByVal fromAddress As String, ByVal port As Integer,
                                           ByVal user As String, ByVal password As String, ByVal server As String)
        TestDb.Execute("GM2master", "DELETE FROM MstOptions WHERE ProcessName = @p0 OR ProcessName = @p1", "SendErrEmail", "SendErrEmail1")
        If toAddress Is Nothing Then Return
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxL1, AuxS1, AuxS2, AuxL2) VALUES (@p0, @p1, @p2, @p3, @p4)",
                "SendErrEmail", mailOn, toAddress, fromAddress, port)
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxS1, AuxS2, AuxS3) VALUES (@p0, @p1, @p2, @p3)",
                "SendErrEmail1", user, password, server)
    End Sub

    ''' <summary>Runs body, then removes the error-mail options and puts back the mail settings of before.</summary>
    Private Shared Sub WithErrorMailOptions(ByVal body As Action)
        Dim g = GMGlobal.Instance
        Dim was = New Object() {g.sendErrEmail, g.FromEmailAddress, g.ToEmailAddress, g.SMTPserverName, g.SMTPport, g.SMTPuserName, g.SMTPpassword}
        Try
            body()
        Finally
            SetErrorMailOptions(0, Nothing, Nothing, 0, Nothing, Nothing, Nothing)
            g.sendErrEmail = CBool(was(0)) : g.FromEmailAddress = CStr(was(1)) : g.ToEmailAddress = CStr(was(2))
            g.SMTPserverName = CStr(was(3)) : g.SMTPport = CInt(was(4)) : g.SMTPuserName = CStr(was(5)) : g.SMTPpassword = CStr(was(6))
        End Try
    End Sub

    Private Shared Function SecurityRows(ByVal dbName As String) As Integer
        Return Scalar("GM2master", "SELECT COUNT(*) FROM Security WHERE DBname = @p0", dbName)
    End Function

    Private Shared Sub DeleteSecurityRows(ByVal dbName As String)
        _Settings.DBconnG2M(TestDb.Connection("GM2master"))
        For Each s As security In SecurityList.Create()
            If s.DBname = dbName Then s.Delete()
        Next
    End Sub

    ''' <summary>Runs body with Mono's event log in a new folder, and gives back what was written there.</summary>
    Private Shared Function EventLogOf(ByVal body As Action) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "gm-eventlog-" & Guid.NewGuid().ToString("N"))
        Dim old = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & dir)
        Try
            body()
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", old)
        End Try
        If Not Directory.Exists(dir) Then Return ""
        Dim written = String.Join(vbLf, Directory.GetFiles(dir, "*.log", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
        Directory.Delete(dir, True)
        Return written
    End Function

    ''' <summary>
    ''' A GM program's start, on its own thread: a start that shows a message box (procedure errors)
    ''' fails the test instead of waiting for a click.
    ''' </summary>
    Private Shared Sub StartAProgram()
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Using f As New ProgramStart
                                        f.Run()
                                    End Using
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Assert.True(t.Join(TimeSpan.FromMinutes(2)), "the program's start did not end (a message box about stored procedure errors?)")
        If failure IsNot Nothing Then Throw New Exception("LoadDatabase failed", failure)
    End Sub

    ''' <summary>
    ''' Runs body with no saved DBsetup connections (the program's own .config file), then puts the
    ''' file back as it was.
    ''' </summary>
    Private Shared Sub WithNoSavedConnections(ByVal body As Action)
        Dim file_ = Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).FilePath
        Dim old As String = If(File.Exists(file_), File.ReadAllText(file_), Nothing)
        If old IsNot Nothing Then
            Dim x = Xml.Linq.XDocument.Parse(old)
            x.Root.Elements("connectionStrings").Remove()
            x.Save(file_)
        End If
        Configuration.ConfigurationManager.RefreshSection("connectionStrings")
        GMGlobal.Instance.SecList = Nothing
        Try
            body()
        Finally
            If old Is Nothing Then
                If File.Exists(file_) Then File.Delete(file_)
            Else
                File.WriteAllText(file_, old)
            End If
            Configuration.ConfigurationManager.RefreshSection("connectionStrings")
            GMGlobal.Instance.SecList = Nothing
        End Try
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        Ctl(Of Button)(f, button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Part(Of T)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(f), T)
    End Function

    Private Shared Sub Login(ByVal f As Form, ByVal password As String)
        Ctl(Of TextBox)(f, "tbSQLserver").Text = TestDb.ServerName
        Ctl(Of TextBox)(f, "tbDBUserName").Text = TestDb.SaUser
        Ctl(Of TextBox)(f, "tbDBpassword").Text = password
    End Sub

    <Fact>
    Public Sub FirstStartCreatesProceduresAndTheDatabaseList_SecondStartFindsThemCurrent()
        StartStandIn()
        TestDb.MakeDatabase(HotelDb, TestDb.HotelScripts)
        DeleteSecurityRows(HotelDb)
        Assert.Equal(0, Scalar(HotelDb, "SELECT COUNT(*) FROM INFORMATION_SCHEMA.ROUTINES"))
        WithHotelSettings(
            Sub()
                Dim firstLog = EventLogOf(AddressOf StartAProgram)

                Assert.Contains(GMGlobal.Instance.SecList, Function(s) s.DBname = HotelDb)
                Assert.Equal(1, SecurityRows(HotelDb))
                Assert.True(Scalar(HotelDb, "SELECT COUNT(*) FROM INFORMATION_SCHEMA.ROUTINES") > 0)
                Assert.Contains("Stored Procedures reCompiled", firstLog)

                Dim secondLog = EventLogOf(AddressOf StartAProgram)

                Assert.DoesNotContain("reCompiled", secondLog)
                Assert.Equal(1, SecurityRows(HotelDb))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheErrorMailOptionsOfTheMasterAreLoaded()
        StartStandIn()
        WithHotelSettings(
            Sub()
                WithErrorMailOptions(
                    Sub()
                        SetErrorMailOptions(0, "to@gm.test", "from@gm.test", 2526, "gmuser", "gmpass", "127.0.0.1")
                        GMGlobal.Instance.sendErrEmail = True

                        StartAProgram()

                        Assert.False(GMGlobal.Instance.sendErrEmail)
                        Assert.Equal("from@gm.test", GMGlobal.Instance.FromEmailAddress)
                        Assert.Equal("to@gm.test", GMGlobal.Instance.ToEmailAddress)
                        Assert.Equal(2526, GMGlobal.Instance.SMTPport)
                        Assert.Equal("gmuser", GMGlobal.Instance.SMTPuserName)
                        Assert.Equal("127.0.0.1", GMGlobal.Instance.SMTPserverName)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub DBsetupTestAddDbAndSave_KeepsTheAddedRowAndDropsRowsNoLongerListed()
        StartStandIn()
        DeleteSecurityRows(HotelDb)
        DeleteSecurityRows("GMgone")
        ' A new master database: none of its procedures are in place yet.
        For Each r As DataRow In TestDb.Rows("GM2master", "SELECT ROUTINE_NAME FROM INFORMATION_SCHEMA.ROUTINES").Rows
            TestDb.Execute("GM2master", "DROP PROCEDURE " & r(0).ToString())
        Next
        WithNoSavedConnections(
            Sub()
                Using f As New GMcommon.DBsetup
                    f.Show()
                    Login(f, TestDb.SaPassword)
                    Click(f, "btnTest")
                    Assert.Equal("Connected", Ctl(Of Label)(f, "lblStatus").Text)
                    ' On a first setup Add DB is offered once the master connection has been saved.
                    Assert.False(Ctl(Of Button)(f, "btnDBadd").Visible)
                    Click(f, "btnSaveDB")
                    Click(f, "btnTest")
                    Assert.True(Ctl(Of Button)(f, "btnDBadd").Visible)

                    Click(f, "btnDBadd")
                    Dim cb = Ctl(Of ComboBox)(f, "cbDatabases")
                    Dim offered = cb.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList
                    Assert.Contains(HotelDb, offered)
                    Assert.DoesNotContain("master", offered)
                    cb.SelectedItem = cb.Items(offered.IndexOf(HotelDb))
                    Click(f, "btnDBadd")
                    Assert.False(cb.Visible)
                    Assert.Equal(1, SecurityRows(HotelDb))
                    Assert.Contains(HotelDb, Ctl(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, security).DBname))

                    Dim row = GMGlobal.Instance.SecList.First(Function(s) s.DBname = HotelDb)
                    row.Flag = True
                    row.DefaultDB = True
                    ' A row saved elsewhere meanwhile, and so not on this screen.
                    Dim gone = security.Create(0)
                    gone.Active = "Y" : gone.DBname = "GMgone" : gone.SQLserver = TestDb.ServerName : gone.Password = TestDb.SaPassword
                    gone.TimeToRun = Now
                    Assert.True(gone.Save())
                    Assert.Equal(1, SecurityRows("GMgone"))

                    Click(f, "btnSaveDB")
                End Using
                Assert.Equal(1, SecurityRows(HotelDb))
                Assert.Equal(0, SecurityRows("GMgone"))
                Dim dbase1 = New SqlConnectionStringBuilder(DBconfig.Instance.GetConnString("DBase1").ConnectionString)
                Assert.Equal(HotelDb, dbase1.InitialCatalog)
                Assert.Equal("sa", dbase1.UserID)
                Assert.Equal("GM2master", New SqlConnectionStringBuilder(DBconfig.Instance.G2M.ConnectionString).InitialCatalog)
                Assert.Equal("GM2release", New SqlConnectionStringBuilder(DBconfig.Instance.GetConnString("GM2release").ConnectionString).InitialCatalog)
            End Sub)
    End Sub

    <Fact>
    Public Sub DBsetupTestWithAWrongPassword_ReportsNotConnected()
        StartStandIn()
        WithNoSavedConnections(
            Sub()
                Using f As New GMcommon.DBsetup
                    f.Show()
                    Login(f, TestDb.SaPassword & "-wrong")
                    Click(f, "btnTest")
                    Dim status = Ctl(Of Label)(f, "lblStatus")
                    Assert.Equal("NOT Connected", status.Text)
                    Assert.Equal(Drawing.Color.Red, status.BackColor)
                    Assert.Contains("Login failed", Part(Of ToolTip)(f, "ToolTip1").GetToolTip(status))
                    Assert.False(Ctl(Of Button)(f, "btnDBadd").Visible)
                    ' Save without a connection keeps the databases already stored.
                    DBconfig.Instance.WriteEncryptedConnectionStringSection("DBase1", "Data Source=" & TestDb.ServerName & ";Initial Catalog=" & HotelDb, "System.Data.SqlClient")
                    Click(f, "btnSaveDB")
                    Assert.Equal(HotelDb, New SqlConnectionStringBuilder(DBconfig.Instance.GetConnString("DBase1").ConnectionString).InitialCatalog)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub AnUnhandledExceptionIsReportedToTheEventLogAndByMail()
        StartStandIn()
        Dim mailsBefore = ReceivedMail().Count
        Dim log As String = ""
        WithHotelSettings(
            Sub()
                WithErrorMailOptions(
                    Sub()
                        ' The error-mail options a GM program's start loads: on, to this machine's SMTP server.
                        SetErrorMailOptions(1, "gm-errors@gm.test", "gmii@gm.test", SmtpPort, "gmii", "secret", "127.0.0.1")
                        StartAProgram()

                        ' The GMcommon program (DBsetup), where a handler of its Save button throws.
                        log = EventLogOf(Sub() WithNoSavedConnections(AddressOf CrashDBsetup))
                    End Sub)
            End Sub)

        Assert.Contains("UNX~", log)
        Assert.Contains("ThrowOnSave", log)
        Dim mail = ReceivedMail()
        Assert.True(mail.Count > mailsBefore, "no crash report mail arrived")
        Assert.Contains(mail, Function(m) m.Contains("Automated GMII Error report" & Environment.MachineName))
    End Sub

    ''' <summary>Runs the GMcommon program as its Main does, and clicks Save, which ThrowOnSave also handles.</summary>
    Private Shared Sub CrashDBsetup()
        Dim entry = GetType(GMcommon.DBsetup).Assembly.EntryPoint
        Dim program As New Thread(Sub() entry.Invoke(Nothing, New Object() {New String() {}}))
        program.SetApartmentState(ApartmentState.STA)
        program.IsBackground = True
        program.Start()
        Dim f As Form = Nothing
        For i = 1 To 300
            Thread.Sleep(100)
            Try
                f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Name = "DBsetup")
            Catch ex As InvalidOperationException
            End Try
            If f IsNot Nothing Then Exit For
        Next
        Assert.NotNull(f)
        ' Clicked from the program's own message loop, where an exception is unhandled.
        f.BeginInvoke(New Action(
            Sub()
                Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler tm.Tick, Sub()
                                        tm.Stop()
                                        AddHandler Ctl(Of Button)(f, "btnSaveDB").Click, AddressOf ThrowOnSave
                                        Ctl(Of Button)(f, "btnSaveDB").PerformClick()
                                    End Sub
                tm.Start()
            End Sub))
        Assert.True(program.Join(TimeSpan.FromMinutes(2)), "the program did not end after the exception")
    End Sub

    Private Shared Sub ThrowOnSave(ByVal sender As Object, ByVal e As EventArgs)
        Throw New InvalidOperationException("a fault in a Save handler")
    End Sub

End Class
