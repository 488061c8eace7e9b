Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' The POS hotels, guests and settings on the SQL Server stand-in (stubs/SqlServer, started with its
''' start script as the README does): hotel databases GMposA (room P101 with guests SMITH and JONES
''' checked in, room P102 empty, the POS departments) and GMposB (hotel tables only), and the
''' master's POS option rows (POSsetings, POSdb, POSrevenue).
''' </summary>
Public NotInheritable Class PosHotel
    Public Const HotelA As String = "GMposA"
    Public Const HotelB As String = "GMposB"
    Public Shared ReadOnly Departments As String() = {"POSbreakfast", "POSlunch", "POSdinner", "POSbar", "POStips"}

    Private Shared ready As Boolean = False

    ''' <summary>Starts the stand-in (idempotent) and makes both hotel databases, once per run.</summary>
    Public Shared Sub Prepare()
        If ready Then Return
        TestDb.StartStandIn()
        For Each db In {HotelA, HotelB}
            TestDb.MakeHotelDatabaseIfMissing(db)
        Next
        ready = True
    End Sub

    ''' <summary>GMposA: the POS departments, room P101 with SMITH and JONES checked in, and room P102 empty.</summary>
    Public Shared Sub SeedHotelA()
        For Each d In Departments
            TestDb.Execute(HotelA, "DELETE FROM Department WHERE DeptName = @p0", d)
            TestDb.Execute(HotelA, "INSERT INTO Department (DeptName, DebitCredit, GuestDeptYN, Inactive, InclExcl, VAT, DeptFranch, NonRevenue, GLcode, ConfYN, DeptGroup, BudgetYN) VALUES (@p0, 'D', 'Y', 'N', 'I', 14, 0, 'N', @p1, 'N', 'POS', 'N')", d, "GL-" & d)
        Next
        TestDb.Execute(HotelA, "DELETE FROM GuestRoomOccupation WHERE RoomName IN ('P101', 'P102')")
        TestDb.Execute(HotelA, "DELETE FROM Room WHERE RoomName IN ('P101', 'P102')")
        TestDb.Execute(HotelA, "DELETE FROM Guest WHERE Surname IN ('SMITH', 'JONES')")
        For Each r In {"P101", "P102"}
            TestDb.Execute(HotelA, "INSERT INTO Room (RoomName, NonGuestYN, Inactive) VALUES (@p0, 'N', 'N')", r)
        Next
        Dim guestNo = 1
        For Each g In {"SMITH", "JONES"}
            TestDb.Execute(HotelA, "INSERT INTO Guest (Surname, Title, Initials) VALUES (@p0, 'Mr', 'J')", g)
            Dim addid = CInt(TestDb.Rows(HotelA, "SELECT MAX(AddID) FROM Guest WHERE Surname = @p0", g).Rows(0)(0))
            TestDb.Execute(HotelA, "INSERT INTO GuestRoomOccupation (Guestno, ResNumber, ActiveYN, Addid, RoomName, RoomRateType, RoomRateDesc, RAunqid, ArrivalDate, DepartureDate) VALUES (@p0, 'R9001', 'Y', @p1, 'P101', 'BB', 'Bed and breakfast', 7, @p2, @p3)", guestNo, addid, Today, Today.AddDays(2))
            guestNo += 1
        Next
    End Sub

    ''' <summary>
    ''' The master's POS rows as the settings program saves them: the POSsetings row, one POSdb row
    ''' per hotel (GMposA active) and the 12 POSrevenue slots of revenue centre BAR.
    ''' </summary>
    Public Shared Sub SeedSettings(ByVal socket As Integer, ByVal bActive As Boolean, ByVal slots As IEnumerable(Of (sales As Integer, slot As Integer, dept As String, startMin As Integer, endMin As Integer)))
        TestDb.Execute("GM2master", "DELETE FROM MstOptions WHERE ProcessName IN ('POSsetings', 'POSdb', 'POSrevenue')")
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxL1, AuxS1, AuxS2, AuxS3) VALUES ('POSsetings', @p0, 'No', 'No', 'POStips')", socket)
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxL1, AuxL2, AuxS1, AuxS2, AuxS3) VALUES ('POSdb', 1, 1, @p0, @p1, 'POS Hotel A')", HotelA, TestDb.Connection(HotelA))
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxL1, AuxL2, AuxS1, AuxS2, AuxS3) VALUES ('POSdb', 2, @p0, @p1, @p2, 'POS Hotel B')", If(bActive, 1, 0), HotelB, TestDb.Connection(HotelB))
        If slots Is Nothing Then Return
        Dim day = New DateTime(2099, 12, 31)
        For Each s In slots
            TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxS1, AuxL1, AuxL2, AuxS2, AuxD1, AuxD2) VALUES ('POSrevenue', 'BAR', @p0, @p1, @p2, @p3, @p4)",
                 s.sales, s.slot, s.dept, day.AddMinutes(s.startMin Mod 1440), day.AddMinutes(s.endMin Mod 1440))
        Next
    End Sub

    ''' <summary>A GHM\DBaseN registry slot (Mono's values.xml) under a user registry folder.</summary>
    Public Shared Sub WriteSlot(ByVal registryRoot As String, ByVal slot As Integer, ByVal db As String, ByVal company As String)
        Dim keyDir = Path.Combine(registryRoot, "CurrentUser", "software", "vb and vba program settings", "ghm", "dbase" & slot)
        Directory.CreateDirectory(keyDir)
        Dim doc As New System.Xml.Linq.XElement("values")
        For Each kv In {("Server", TestDb.ServerName), ("UserID", TestDb.SaUser), ("SQLpass", TestDb.SaPassword), ("Type", "SQL Server"), ("DBname", db), ("Short", db), ("Company", company)}
            doc.Add(New System.Xml.Linq.XElement("value", New System.Xml.Linq.XAttribute("name", kv.Item1), New System.Xml.Linq.XAttribute("type", "string"), kv.Item2))
        Next
        doc.Save(Path.Combine(keyDir, "values.xml"))
    End Sub

    Private Shared ReadOnly SlotKeys As String() = {"Server", "UserID", "SQLpass", "Type", "DBname", "Short", "Company"}

    ''' <summary>Runs body with DBase1/DBase2 pointing at the two POS hotels, then restores them.</summary>
    Public Shared Sub WithHotelSlots(ByVal body As Action)
        Dim old As New Dictionary(Of String, String)
        For Each s In {1, 2}
            For Each k In SlotKeys
                old(s & k) = GetSetting("GHM", "DBase" & s, k, Nothing)
            Next
        Next
        Dim vals = Function(db As String, company As String) New String() {TestDb.ServerName, TestDb.SaUser, TestDb.SaPassword, "SQL Server", db, db, company}
        For Each s In {(1, vals(HotelA, "POS Hotel A")), (2, vals(HotelB, "POS Hotel B"))}
            For i = 0 To SlotKeys.Length - 1
                SaveSetting("GHM", "DBase" & s.Item1, SlotKeys(i), s.Item2(i))
            Next
        Next
        Try
            body()
        Finally
            For Each s In {1, 2}
                For Each k In SlotKeys
                    If old(s & k) Is Nothing Then
                        Try
                            DeleteSetting("GHM", "DBase" & s, k)
                        Catch
                        End Try
                    Else
                        SaveSetting("GHM", "DBase" & s, k, old(s & k))
                    End If
                Next
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Runs an action on the window thread and answers each message box it shows by pressing the
    ''' button for the answer; returns their texts.
    ''' </summary>
    Public Shared Function Answering(ByVal action As Action, ByVal answer As DialogResult) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick,
            Sub()
                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.GetType().Name = "MessageBoxForm").ToList()
                    If handled.Add(box) Then
                        seen.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                        Dim buttons = CType(box.GetType().GetField("buttons", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box), Button())
                        buttons.First(Function(b) b IsNot Nothing AndAlso String.Equals(b.Text.Replace("&", ""), answer.ToString(), StringComparison.OrdinalIgnoreCase)).PerformClick()
                    End If
                Next
            End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

End Class

''' <summary>
''' GMposInterface.exe run as its users run it (a process, its settings in the master database and
''' GHM\DBase1 in its user registry), with the POS terminal played by a socket: one message per
''' connection, no terminator, the reply read to the close. Revenue centre BAR is set up so that the
''' time slot that holds the current time is the second Food slot.
''' </summary>
Public Class PosInterfaceFixture
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Proc As Process
    Public ReadOnly Output As New StringBuilder

    Public Sub New()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        Port = FreePort()
        Dim nowMin = Now.Hour * 60 + Now.Minute
        ' Food: three named slots, the second holds now. Bev: only its first slot is named.
        ' Spare1: its first slot is unnamed, so the centre's very first slot is used.
        PosHotel.SeedSettings(Port, False, {
            (1, 1, "POSbreakfast", nowMin + 120, nowMin + 180), (1, 2, "POSlunch", nowMin + 1380, nowMin + 60), (1, 3, "POSdinner", nowMin + 240, nowMin + 300),
            (2, 1, "POSbar", 0, 0), (2, 2, "", 0, 0), (2, 3, "", 0, 0),
            (3, 1, "", 0, 0), (3, 2, "", 0, 0), (3, 3, "", 0, 0),
            (4, 1, "", 0, 0), (4, 2, "", 0, 0), (4, 3, "", 0, 0)})
        Dim home = Path.Combine(TestEnv.RunDir, "pos", Guid.NewGuid().ToString("N"))
        PosHotel.WriteSlot(Path.Combine(home, ".mono", "registry"), 1, PosHotel.HotelA, "POS Hotel A")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "GMposInterface.exe") & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(home, "eventlog")
        Proc = Process.Start(psi)
        AddHandler Proc.OutputDataReceived, AddressOf Collect
        AddHandler Proc.ErrorDataReceived, AddressOf Collect
        Proc.BeginOutputReadLine()
        Proc.BeginErrorReadLine()
        ' Its start checks the databases and compiles their procedures; then it listens.
        Dim until = Now.AddSeconds(600)
        While Now < until AndAlso Not Proc.HasExited
            Try
                If Send("AREUTHERE") = "Success" Then Return
            Catch ex As SocketException
            End Try
            Threading.Thread.Sleep(500)
        End While
        Throw New Exception("GMposInterface did not answer on port " & Port & ": " & Output.ToString)
    End Sub

    Private Sub Collect(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock Output
            Output.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>Sends one message the way a POS terminal does and returns the reply.</summary>
    Public Function Send(ByVal message As String) As String
        Using c As New TcpClient()
            c.Connect(IPAddress.Loopback, Port)
            c.ReceiveTimeout = 60000
            Dim s = c.GetStream()
            Dim b = Encoding.ASCII.GetBytes(message)
            s.Write(b, 0, b.Length)
            Using ms As New MemoryStream
                s.CopyTo(ms)
                Return Encoding.ASCII.GetString(ms.ToArray())
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Proc.HasExited Then Proc.Kill()
            Proc.WaitForExit(10000)
        Catch
        End Try
    End Sub
End Class

Public Class PosInterfaceTests
    Implements IClassFixture(Of PosInterfaceFixture)

    Private ReadOnly pos As PosInterfaceFixture

    Public Sub New(ByVal fixture As PosInterfaceFixture)
        pos = fixture
    End Sub

    <Fact>
    Public Sub RequestForAnOccupiedRoomGivesItsGuests()
        Assert.Equal("Success~P101~SMITH~JONES", pos.Send("POS1~REQUEST~p101"))
    End Sub

    <Fact>
    Public Sub RequestForAnEmptyRoomFails()
        Assert.Equal("Fail~P102~INVALID ROOM 1", pos.Send("POS1~REQUEST~P102"))
    End Sub

    <Fact>
    Public Sub AnythingElseIsAnInvalidFormat()
        Assert.Equal("Fail~INVALID FORMAT", pos.Send("HELLO"))
    End Sub

    <Fact>
    Public Sub PostSplitsByRevenueCentreAndTimeSlotWithTheTip()
        Dim trans = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Total 28.00 = food 15.00 + bev 8.00 + spare1 3.00 + tip 2.00 (amounts in cents).
        Dim msg = "POS1~POST~P101~SMITH~BAR~" & trans & "~2800~1500~100~0~800~50~0~300~0~0~0~0~0~200"
        Dim reply = pos.Send(msg).Split("~"c)
        Assert.Equal(4, reply.Length)
        Assert.Equal({"Success", "BAR", trans}, reply.Take(3).ToArray())
        Dim guid_ = reply(3)

        Dim its = TestDb.Rows(PosHotel.HotelA, "SELECT DeptName, Rate, ITtype, ResNumber, GuestNo, RoomName, RoomRateType, RAunqid FROM IntermediateTransactions WHERE PostDesc = @p0", "#" & trans)
        Dim byDept = its.Rows.Cast(Of DataRow)().ToDictionary(Function(r) r("DeptName").ToString(), Function(r) CDec(r("Rate")))
        Assert.Equal(4, its.Rows.Count)
        Assert.Equal(15D, byDept("POSlunch"))      ' the Food slot that holds now
        Assert.Equal(8D, byDept("POSbar"))         ' Bev: only its first slot is named
        Assert.Equal(3D, byDept("POSbreakfast"))   ' Spare1: unnamed first slot, the centre's first slot
        Assert.Equal(2D, byDept("POStips"))        ' the tip, to the tips department
        For Each r As DataRow In its.Rows
            Assert.Equal("N", r("ITtype").ToString())
            Assert.Equal("R9001", r("ResNumber").ToString())
            Assert.Equal(1, CInt(r("GuestNo")))
            Assert.Equal("P101", r("RoomName").ToString())
            Assert.Equal("BB", r("RoomRateType").ToString())
            Assert.Equal(7, CInt(r("RAunqid")))
        Next

        Dim sel = "SELECT POSid, TransID, Guid, Tips, DeptTips, Sales1, DeptS1, Sales2, DeptS2, Sales3, DeptS3, Sales4, Room, ResNumber, GuestNo, RawMess FROM {0} WHERE TransID = @p0"
        Dim pt = TestDb.Rows(PosHotel.HotelA, String.Format(sel, "POStrans"), trans)
        Dim mpt = TestDb.Rows("GM2master", String.Format(sel, "MstPOStrans") & " AND DBname = @p1", trans, PosHotel.HotelA)
        For Each t In {pt, mpt}
            Assert.Equal(1, t.Rows.Count)
            Dim r = t.Rows(0)
            Assert.Equal("BAR", r("POSid").ToString())
            Assert.Equal(guid_, r("Guid").ToString())
            Assert.Equal(2D, CDec(r("Tips")))
            Assert.Equal("POStips", r("DeptTips").ToString())
            Assert.Equal(15D, CDec(r("Sales1")))
            Assert.Equal("POSlunch", r("DeptS1").ToString())
            Assert.Equal(8D, CDec(r("Sales2")))
            Assert.Equal("POSbar", r("DeptS2").ToString())
            Assert.Equal(3D, CDec(r("Sales3")))
            Assert.Equal("POSbreakfast", r("DeptS3").ToString())
            Assert.Equal(0D, CDec(If(r("Sales4") Is DBNull.Value, 0D, r("Sales4"))))
            Assert.Equal("P101", r("Room").ToString())
            Assert.Equal("R9001", r("ResNumber").ToString())
            Assert.Equal(1, CInt(r("GuestNo")))
            Assert.Equal(msg, r("RawMess").ToString())
        Next
    End Sub

    <Fact>
    Public Sub PilotPosIgnoresTheTip()
        Dim trans = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim reply = pos.Send("PP01~POST~P101~JONES~BAR~" & trans & "~800~0~0~0~800~0~0~0~0~0~0~0~0~500")
        Assert.StartsWith("Success~BAR~" & trans & "~", reply)
        Dim its = TestDb.Rows(PosHotel.HotelA, "SELECT DeptName, Rate, GuestNo FROM IntermediateTransactions WHERE PostDesc = @p0", "#" & trans)
        Assert.Equal(1, its.Rows.Count)
        Assert.Equal("POSbar", its.Rows(0)("DeptName").ToString())
        Assert.Equal(2, CInt(its.Rows(0)("GuestNo")))
    End Sub

    <Fact>
    Public Sub PostForAGuestNotInTheRoomIsRejectedAndWritesNothing()
        Dim trans = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.Equal("Fail~BAR~" & trans & "~INVALID ROOM 1", pos.Send("POS1~POST~P102~SMITH~BAR~" & trans & "~1500~1500~0~0~0~0~0~0~0~0~0~0~0~0"))
        Assert.Equal(0, TestDb.Rows(PosHotel.HotelA, "SELECT * FROM IntermediateTransactions WHERE PostDesc = @p0", "#" & trans).Rows.Count)
        Assert.Equal(0, TestDb.Rows(PosHotel.HotelA, "SELECT * FROM POStrans WHERE TransID = @p0", trans).Rows.Count)
    End Sub

    <Fact>
    Public Sub MalformedPostsFail()
        Dim trans = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' A tax field that is not a number.
        Assert.Equal("Fail~BAR~" & trans & "~INVALID FORMAT", pos.Send("POS1~POST~P101~SMITH~BAR~" & trans & "~1500~1500~x~0~0~0~0~0~0~0~0~0~0~0"))
        ' Parts (15.00 food + 8.00 bev + 2.00 tip) that do not add up to the total of 99.99.
        Assert.Equal("Fail~BAR~" & trans & "~INVALID FORMAT", pos.Send("POS1~POST~P101~SMITH~BAR~" & trans & "~9999~1500~0~0~800~0~0~0~0~0~0~0~0~200"))
        ' Too few fields: with six or more, POSid and TransNo are echoed.
        Assert.Equal("Fail~BAR~" & trans & "~INVALID FORMAT", pos.Send("POS1~POST~P101~SMITH~BAR~" & trans & "~1500"))
        Assert.Equal("Fail~POST~INVALID ROOM 1", pos.Send("POS1~POST~P101~SMITH"))
        Assert.Equal(0, TestDb.Rows(PosHotel.HotelA, "SELECT * FROM POStrans WHERE TransID = @p0", trans).Rows.Count)
    End Sub
End Class

''' <summary>
''' Test mode of the POST job: the interface window GMposInt in this process (GHM\DBase1 = GMposA in this user's
''' registry, put back afterwards) with Test ticked; the terminal's socket runs beside the window's
''' message loop, which the listener hands each message to.
''' </summary>
Public Class PosTestModeTests

    Private Shared Function SendPumping(ByVal port As Integer, ByVal message As String) As String
        Dim t = Threading.Tasks.Task.Run(
            Function()
                Using c As New TcpClient()
                    c.Connect(IPAddress.Loopback, port)
                    Dim s = c.GetStream()
                    Dim b = Encoding.ASCII.GetBytes(message)
                    s.Write(b, 0, b.Length)
                    Using ms As New MemoryStream
                        s.CopyTo(ms)
                        Return Encoding.ASCII.GetString(ms.ToArray())
                    End Using
                End Using
            End Function)
        Dim until = Now.AddSeconds(60)
        While Not t.IsCompleted AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return t.Result
    End Function

    <Fact>
    Public Sub TestModeAnswersFromItsBuiltInNamesAndOnlyWritesTheTestFile()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        Dim port = FreePort()
        PosHotel.SeedSettings(port, False, Nothing)
        Dim testFile = Path.Combine(Path.GetTempPath(), "GMposTEST.txt")
        PosHotel.WithHotelSlots(
            Sub()
                Using f As New Global.GMposInterface.GMposInt
                    PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                    Application.DoEvents()
                    Dim results = Ctl(Of Button)(f, "btnViewResults")
                    Ctl(Of CheckBox)(f, "cbTest").Checked = True
                    Assert.True(results.Visible)
                    Dim before = If(File.Exists(testFile), File.ReadAllText(testFile).Length, 0)

                    Assert.Equal("Success~123~PARKER A.~HUGHES B.~LOPEZ C.~MORGAN D.", SendPumping(port, "POS1~REQUEST~123"))
                    Assert.Equal("Success~GREEN ROOM~NOLAN F.G.~BAKER H.J.", SendPumping(port, "PP01~REQUEST~green room"))
                    ' The hotel's rooms are not looked up in test mode.
                    Assert.Equal("Fail~P101~INVALID ROOM 1", SendPumping(port, "POS1~REQUEST~P101"))

                    Dim trans = "M" & Guid.NewGuid().ToString("N").Substring(0, 8)
                    Assert.StartsWith("Success~BAR~" & trans & "~", SendPumping(port, "POS1~POST~0709~CARTER E.~BAR~" & trans & "~1250~1000~0~0~0~0~0~0~0~0~0~0~0~250"))
                    Assert.Equal("Fail~BAR~" & trans & "X~INVALID ROOM 1", SendPumping(port, "POS1~POST~P101~SMITH~BAR~" & trans & "X~1250~1000~0~0~0~0~0~0~0~0~0~0~0~250"))
                    Dim added = File.ReadAllText(testFile).Substring(before)
                    Assert.Contains("Trans ID    :[" & trans & "]", added)
                    Assert.Contains("Gratuity    :[2.5]", added)
                    Assert.Contains("Room        :[P101] *error [Room name is Invalid]", added)
                    Assert.Equal(0, TestDb.Rows(PosHotel.HotelA, "SELECT * FROM POStrans WHERE TransID = @p0", trans).Rows.Count)

                    Ctl(Of CheckBox)(f, "cbTest").Checked = False
                    Assert.False(results.Visible)
                End Using
            End Sub)
    End Sub
End Class

''' <summary>
''' The POS setup form GMposDB, in this process with GHM\DBase1 = GMposA and DBase2 = GMposB in
''' this user's registry (put back afterwards). Message boxes are answered by pressing their button.
''' </summary>
Public Class PosSettingsTests

    ''' <summary>Presses a button and answers each message box it shows; returns their texts.</summary>
    Private Shared Function PressAnswering(ByVal f As Form, ByVal button As String, ByVal answer As DialogResult) As List(Of String)
        Return PosHotel.Answering(AddressOf Ctl(Of Button)(f, button).PerformClick, answer)
    End Function

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As DataGridView
        Return Ctl(Of DataGridView)(f, name)
    End Function

    ''' <summary>The row of the active-hotel grid for a database.</summary>
    Private Shared Function HotelRow(ByVal f As Form, ByVal db As String) As DataGridViewRow
        Return Grid(f, "POSdbListDataGridView").Rows.Cast(Of DataGridViewRow)().First(Function(r) CType(r.DataBoundItem, BRADEFEN.POSdb).DBname = db)
    End Function

    Private Shared Function Centres(ByVal f As Form) As List(Of String)
        Return Ctl(Of ListBox)(f, "RevCentreListBox").Items.Cast(Of BRADEFEN.RevCentre)().Select(Function(r) r.RevCentre).ToList()
    End Function

    Private Shared Sub SelectCentre(ByVal f As Form, ByVal name As String)
        Dim lb = Ctl(Of ListBox)(f, "RevCentreListBox")
        lb.SelectedIndex = -1
        lb.SelectedIndex = Centres(f).IndexOf(name)
    End Sub

    Private Shared Function SlotRows(ByVal f As Form) As List(Of BRADEFEN.RevDept)
        Return CType(Grid(f, "RevDeptListDataGridView").DataSource, BRADEFEN.RevDeptList).Cast(Of BRADEFEN.RevDept)().ToList()
    End Function

    Private Shared Function At(ByVal hh As Integer, ByVal mm As Integer) As Date
        Return New DateTime(2099, 12, 31, hh, mm, 1)
    End Function

    <Fact>
    Public Sub SaveThenReloadShowsTheSameSettingsAndCreatesMissingDepartments()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        For Each d In PosHotel.Departments
            TestDb.Execute(PosHotel.HotelB, "DELETE FROM Department WHERE DeptName = @p0", d)
        Next
        PosHotel.SeedSettings(2334, False, Nothing)
        Dim port = FreePort()
        PosHotel.WithHotelSlots(
            Sub()
                Using f As New Global.GMposSettings.GMposDB
                    PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                    Application.DoEvents()
                    ' GMposB is listed but not active; make it active beside GMposA.
                    Assert.True(CType(HotelRow(f, PosHotel.HotelA).DataBoundItem, BRADEFEN.POSdb).isActive)
                    Dim rowB = HotelRow(f, PosHotel.HotelB)
                    Assert.False(CType(rowB.DataBoundItem, BRADEFEN.POSdb).isActive)
                    Grid(f, "POSdbListDataGridView").CurrentCell = rowB.Cells(0)
                    rowB.Cells(0).Value = True
                    Grid(f, "POSdbListDataGridView").EndEdit()
                    Assert.True(CType(rowB.DataBoundItem, BRADEFEN.POSdb).isActive)

                    Dim sock = Ctl(Of TextBox)(f, "POSsocketTextBox")
                    sock.Text = port.ToString
                    sock.DataBindings("Text").WriteValue()
                    For Each cb In {"POSallowManCheckBox", "POSallowNonGuestRoomsCheckBox"}
                        Ctl(Of CheckBox)(f, cb).Checked = True
                        Ctl(Of CheckBox)(f, cb).DataBindings("Checked").WriteValue()
                    Next
                    ' The tips list holds the current hotel's guest departments.
                    Dim tips = Ctl(Of ComboBox)(f, "TypeListComboBox")
                    tips.SelectedValue = "POStips"
                    tips.DataBindings("SelectedValue").WriteValue()

                    Ctl(Of TextBox)(f, "tbRevCentre").Text = "BAR"
                    Ctl(Of Button)(f, "btnNewRev").PerformClick()
                    Assert.Contains("BAR", Centres(f))
                    SelectCentre(f, "BAR")
                    Dim slots = SlotRows(f)
                    Assert.Equal(12, slots.Count)
                    ' Food: breakfast 06:00, lunch 11:00, dinner 17:00; Bev: bar all day.
                    slots(0).DeptName = "POSbreakfast" : slots(0).StartTime = At(6, 0)
                    slots(1).DeptName = "POSlunch" : slots(1).StartTime = At(11, 0)
                    slots(2).DeptName = "POSdinner" : slots(2).StartTime = At(17, 0)
                    slots(3).DeptName = "POSbar"
                    ' The fourth sales slot: breakfast 07:00, lunch 12:00.
                    slots(9).DeptName = "POSbreakfast" : slots(9).StartTime = At(7, 0)
                    slots(10).DeptName = "POSlunch" : slots(10).StartTime = At(12, 0)
                    Ctl(Of Button)(f, "btnCalEnd").PerformClick()
                    Assert.Equal({At(10, 59), At(16, 59), At(5, 59)}, slots.Take(3).Select(Function(s) s.EndTime).ToArray())
                    Assert.Equal({At(11, 59), At(6, 59)}, {slots(9).EndTime, slots(10).EndTime})

                    Dim said = PressAnswering(f, "btnSave", DialogResult.OK)
                    Assert.Equal({"These departments do not exist in all the active databases." & vbCrLf & "Select <OK> to create them", "Settings have been saved successfuly."}, said.ToArray())
                End Using

                ' The departments were copied into GMposB from GMposA.
                Dim made = TestDb.Rows(PosHotel.HotelB, "SELECT DeptName, GLcode, GuestDeptYN FROM Department WHERE DeptName IN ('POSbreakfast', 'POSlunch', 'POSdinner', 'POSbar', 'POStips') ORDER BY DeptName")
                Assert.Equal({"POSbar", "POSbreakfast", "POSdinner", "POSlunch", "POStips"}, made.Rows.Cast(Of DataRow)().Select(Function(r) r("DeptName").ToString()).ToArray())
                Assert.Equal("GL-POSbar", made.Rows(0)("GLcode").ToString())
                Assert.Equal(12, TestDb.Rows("GM2master", "SELECT * FROM MstOptions WHERE ProcessName = 'POSrevenue' AND AuxS1 = 'BAR'").Rows.Count)

                Using f As New Global.GMposSettings.GMposDB
                    PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                    Application.DoEvents()
                    Assert.True(CType(HotelRow(f, PosHotel.HotelA).DataBoundItem, BRADEFEN.POSdb).isActive)
                    Assert.True(CType(HotelRow(f, PosHotel.HotelB).DataBoundItem, BRADEFEN.POSdb).isActive)
                    Assert.Equal(port.ToString, Ctl(Of TextBox)(f, "POSsocketTextBox").Text)
                    Assert.True(Ctl(Of CheckBox)(f, "POSallowManCheckBox").Checked)
                    Assert.True(Ctl(Of CheckBox)(f, "POSallowNonGuestRoomsCheckBox").Checked)
                    Assert.Equal("POStips", Ctl(Of ComboBox)(f, "TypeListComboBox").Text)
                    Assert.Equal({"BAR"}, Centres(f).ToArray())
                    SelectCentre(f, "BAR")
                    Dim slots = SlotRows(f)
                    Assert.Equal({"POSbreakfast", "POSlunch", "POSdinner", "POSbar", ""}, slots.Take(5).Select(Function(s) s.DeptName).ToArray())
                    Assert.Equal({"06:00-10:59", "11:00-16:59", "17:00-05:59"}, slots.Take(3).Select(Function(s) s.StartTime.ToString("HH:mm") & "-" & s.EndTime.ToString("HH:mm")).ToArray())
                    Assert.Equal({1, 1, 1, 2}, slots.Take(4).Select(Function(s) s.SalesSlot).ToArray())
                    Assert.Equal({1, 2, 3, 1}, slots.Take(4).Select(Function(s) s.TimeSlot).ToArray())
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ATimeTypedIntoTheGridIsStoredAsThatTime()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        PosHotel.SeedSettings(2334, False, Enumerable.Range(0, 12).Select(Function(i) (i \ 3 + 1, i Mod 3 + 1, "", 0, 0)).ToList())
        PosHotel.WithHotelSlots(
            Sub()
                Using f As New Global.GMposSettings.GMposDB
                    PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                    Application.DoEvents()
                    SelectCentre(f, "BAR")
                    ' The Begin Time cell of the first slot, edited as a click on it does, and typed into.
                    Dim g = Grid(f, "RevDeptListDataGridView")
                    g.CurrentCell = g.Rows(0).Cells(g.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = "Begin Time").Index)
                    Assert.True(g.BeginEdit(True))
                    g.EditingControl.Text = "06:00"
                    Assert.True(g.EndEdit())
                    Assert.Equal("06:00", SlotRows(f)(0).StartTime.ToString("HH:mm"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub RemoveRevenueCentreDeletesItsTwelveRows()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        PosHotel.SeedSettings(2334, False, Enumerable.Range(0, 12).Select(Function(i) (i \ 3 + 1, i Mod 3 + 1, If(i = 0, "POSbar", ""), 0, 0)).ToList())
        TestDb.Execute("GM2master", "INSERT INTO MstOptions (ProcessName, AuxS1, AuxL1, AuxL2, AuxS2) VALUES ('POSrevenue', 'POOL', 1, 1, 'POSbar')")
        PosHotel.WithHotelSlots(
            Sub()
                Using f As New Global.GMposSettings.GMposDB
                    PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                    Application.DoEvents()
                    Assert.Equal({"BAR", "POOL"}, Centres(f).OrderBy(Function(c) c).ToArray())
                    SelectCentre(f, "BAR")
                    Assert.Equal("BAR", Ctl(Of TextBox)(f, "tbRevCentre").Text)
                    Ctl(Of Button)(f, "btnDelRev").PerformClick()
                    Assert.Equal({"POOL"}, Centres(f).ToArray())
                End Using
            End Sub)
        ' Removed at once, without Save; the other centre stays.
        Assert.Equal(0, TestDb.Rows("GM2master", "SELECT * FROM MstOptions WHERE ProcessName = 'POSrevenue' AND AuxS1 = 'BAR'").Rows.Count)
        Assert.Equal(1, TestDb.Rows("GM2master", "SELECT * FROM MstOptions WHERE ProcessName = 'POSrevenue' AND AuxS1 = 'POOL'").Rows.Count)
    End Sub

    <Fact>
    Public Sub TestPortTellsWhetherTheSocketIsInUse()
        PosHotel.Prepare()
        PosHotel.SeedHotelA()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim busy = CType(l.LocalEndpoint, IPEndPoint).Port
        Try
            PosHotel.SeedSettings(busy, False, Nothing)
            PosHotel.WithHotelSlots(
                Sub()
                    Using f As New Global.GMposSettings.GMposDB
                        PosHotel.Answering(AddressOf f.Show, DialogResult.OK)
                        Application.DoEvents()
                        Assert.Equal({"Socket " & busy & " is ALREADY in use."}, PressAnswering(f, "btnSockCheck", DialogResult.OK).ToArray())
                        l.Stop()
                        Assert.Equal({"Socket " & busy & " is NOT in use."}, PressAnswering(f, "btnSockCheck", DialogResult.OK).ToArray())
                    End Using
                End Sub)
        Finally
            l.Stop()
        End Try
    End Sub
End Class
