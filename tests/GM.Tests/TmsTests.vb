Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports BRADEFEN

''' <summary>
''' The TMS (telephone exchange) jobs on the SQL Server stand-in (stubs/SqlServer/start): the
''' settings screen (GMtelSettings, in this process), and the interface (GMtmsInterface.exe, started
''' as the README starts it, with its own registry folder). Two hotel databases GMtmsA and GMtmsB are
''' made from db/GMhotel.sql when missing; GMtmsA holds extensions 101 (guest checked in) and 102 (empty),
''' the bad-call account BADTEL and the department Telephone. The settings are TMS interface id 1.
''' </summary>
Public Module TmsEnv
    Public Const HotelA As String = "GMtmsA"
    Public Const HotelB As String = "GMtmsB"
    Public Const BadAcc As String = "BADTEL"
    Public Const TelDept As String = "Telephone"

    ''' <summary>The stand-in's connection to a database, without pooling (as the settings written here give it to the programs).</summary>
    Public Function Conn(ByVal db As String) As String
        Dim b As New SqlConnectionStringBuilder(TestDb.Connection(db))
        b.Pooling = False
        Return b.ConnectionString
    End Function

    Public Function WaitFor(ByVal cond As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim until = Now.AddSeconds(seconds)
        While Now < until
            Try
                If cond() Then Return True
            Catch
            End Try
            Threading.Thread.Sleep(500)
        End While
        Return cond()
    End Function

    Private prepared As Boolean = False

    ''' <summary>Starts the stand-in, makes the two hotel databases when missing and (re)writes the test rows.</summary>
    Public Sub Prepare()
        If Not prepared Then
            TestDb.StartStandIn()
            For Each db In {HotelA, HotelB}
                TestDb.MakeHotelDatabaseIfMissing(db)
            Next
            ' Start the settings program once, as a user would: its start (LoadDatabase) registers the
            ' two databases and puts the stored procedures in place on the master and hotel databases.
            WithHotelSlots(Sub()
                               Using f As New GMtelSettings.GMtmsDB
                                   f.Show()
                               End Using
                           End Sub)
            prepared = True
        End If
        TestDb.Execute(HotelA, "DELETE FROM Extension WHERE TelExt IN ('101','102')")
        TestDb.Execute(HotelA, "INSERT INTO Extension (TelExt, DeptName, Description, OwnerName, TelType) VALUES ('101', @p0, 'Room 101', '101', 'R')", TelDept)
        TestDb.Execute(HotelA, "INSERT INTO Extension (TelExt, DeptName, Description, OwnerName, TelType) VALUES ('102', @p0, 'Room 102', '102', 'R')", TelDept)
        TestDb.Execute(HotelA, "DELETE FROM Guest WHERE Surname = 'Tmstester'")
        TestDb.Execute(HotelA, "INSERT INTO Guest (Title, Surname) VALUES ('Mr', 'Tmstester')")
        Dim addid = CInt(TestDb.Rows(HotelA, "SELECT AddID FROM Guest WHERE Surname = 'Tmstester'").Rows(0)(0))
        TestDb.Execute(HotelA, "DELETE FROM GuestRoomOccupation WHERE RoomName IN ('101','102')")
        TestDb.Execute(HotelA, "INSERT INTO GuestRoomOccupation (Guestno, ResNumber, ActiveYN, Addid, RoomName) VALUES (1, 'T101', 'Y', @p0, '101')", addid)
        TestDb.Execute(HotelA, "DELETE FROM Housekeeping WHERE RoomName = '101'")
        TestDb.Execute(HotelA, "INSERT INTO Housekeeping (RoomName, LastCleaned, LastOccupied, NonGuestYN, RoomNo, Status, UserName) VALUES ('101', GETDATE(), GETDATE(), 'N', 101, 'D', '')")
        TestDb.Execute(HotelA, "DELETE FROM Accounts WHERE AccountNumber = @p0", BadAcc)
        TestDb.Execute(HotelA, "INSERT INTO Accounts (AccountNumber, AccountHolder, ManAccount, Inactive, Balance, InternetDiscount, OpenBal) VALUES (@p0, 'TMS bad calls', 'Y', 'N', 0, 0, 0)", BadAcc)
        TestDb.Execute(HotelA, "DELETE FROM Department WHERE DeptName = @p0", TelDept)
        TestDb.Execute(HotelA, "INSERT INTO Department (DeptName, GuestDeptYN, Inactive, DeptFranch, VAT) VALUES (@p0, 'Y', 'N', 0, 15)", TelDept)
        For Each t In {"IntermediateTransactions", "CallsProcessed", "TelCallsProcessed", "TelBadRecords", "TelCallData"}
            TestDb.Execute(HotelA, "DELETE FROM " & t & If(t = "IntermediateTransactions", " WHERE UserId = 'TMS'", ""))
        Next
        TestDb.Execute(HotelB, "DELETE FROM Extension WHERE TelExt = '201'")
        TestDb.Execute(HotelB, "INSERT INTO Extension (TelExt, DeptName, Description, OwnerName, TelType) VALUES ('201', @p0, 'Room 201', '201', 'R')", TelDept)
        TestDb.Execute(HotelB, "DELETE FROM Accounts WHERE AccountNumber = @p0", BadAcc)
        TestDb.Execute(HotelB, "DELETE FROM Department WHERE DeptName = @p0", TelDept)
    End Sub

    ''' <summary>
    ''' Writes TMS interface 1's settings through BRADEFEN's Midas, the way GMtelSettings saves them:
    ''' rates 100 % markup, minimum 2, VAT 15 % (rooms), minimum call time 5 s, cost divisor 100, bad
    ''' calls to BADTEL / Telephone, and GMtmsA and GMtmsB as the active databases.
    ''' </summary>
    Public Sub Configure(ByVal type As Midas.TMStype, ByVal connType As Midas.ConnType, ByVal commonFile As String, ByVal serCom As String, ByVal gmPort As Integer)
        _Settings.DBconnG2M(Conn("GM2master"))
        _Settings.DBconnGM2(Conn(HotelA))
        Dim m = Midas.Create(1)
        m.defType = type
        m.defConn = connType
        m.defCommonDir = commonFile
        m.serCOM = serCom
        m.serParity = Midas.Parity.None
        m.GMPort = gmPort
        m.MinTime = 5
        m.RoomPerMarkup = 100
        m.RoomMinCharge = 2
        m.RoomVATRate = 15
        m.CostDivisor = 100
        m.BadCallAcc = BadAcc
        m.BadDeptName = TelDept
        For Each db In {HotelA, HotelB}
            If Not m.TMSdbs.Any(Function(t) t.DBname = db) Then
                m.TMSdbs.maxDBid += 1
                Dim t = TMSdb.Create(1, m.TMSdbs.maxDBid)
                t.DBname = db
                t.ConnString = Conn(db)
                t.CompName = db
                m.TMSdbs.Add(t)
            End If
        Next
        For Each t In m.TMSdbs
            t.isActive = (t.DBname = HotelA OrElse t.DBname = HotelB)
        Next
        m.Save()
    End Sub

    ''' <summary>A registry folder of its own for a started program: GHM\DBase1 = GMtmsA, DBase2 = GMtmsB (stubs/GHMsettings/set).</summary>
    Public Function ProgramHome() As String
        Dim home = Path.Combine(TestEnv.RunDir, "tms", "home")
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(TestDb.RepoDir, "stubs", "GHMsettings", "set") & """ " & HotelA) With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        Using p = Process.Start(psi)
            p.WaitForExit()
        End Using
        Dim slots = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "vb and vba program settings", "ghm")
        Directory.CreateDirectory(Path.Combine(slots, "dbase2"))
        File.WriteAllText(Path.Combine(slots, "dbase2", "values.xml"), File.ReadAllText(Path.Combine(slots, "dbase1", "values.xml")).Replace(">" & HotelA & "<", ">" & HotelB & "<"))
        Return home
    End Function

    Private ReadOnly SlotKeys As String() = {"Server", "UserID", "SQLpass", "Type", "DBname", "Short", "Company"}

    ''' <summary>Runs body with GHM\DBase1 = GMtmsA and DBase2 = GMtmsB in this user's settings, then puts back the old values.</summary>
    Public Sub WithHotelSlots(ByVal body As Action)
        Dim old As New Dictionary(Of String, String)
        For Each slot In {"DBase1", "DBase2"}
            For Each k In SlotKeys
                old(slot & "\" & k) = GetSetting("GHM", slot, k, Nothing)
            Next
        Next
        For Each s In {("DBase1", HotelA), ("DBase2", HotelB)}
            SaveSetting("GHM", s.Item1, "Server", TestDb.ServerName)
            SaveSetting("GHM", s.Item1, "UserID", TestDb.SaUser)
            SaveSetting("GHM", s.Item1, "SQLpass", TestDb.SaPassword)
            SaveSetting("GHM", s.Item1, "Type", "SQL Server")
            SaveSetting("GHM", s.Item1, "DBname", s.Item2)
            SaveSetting("GHM", s.Item1, "Short", s.Item2)
            SaveSetting("GHM", s.Item1, "Company", s.Item2)
        Next
        Try
            body()
        Finally
            For Each kv In old
                Dim slot = kv.Key.Split("\"c)
                If kv.Value Is Nothing Then
                    Try
                        DeleteSetting("GHM", slot(0), slot(1))
                    Catch
                    End Try
                Else
                    SaveSetting("GHM", slot(0), slot(1), kv.Value)
                End If
            Next
        End Try
    End Sub

    ''' <summary>Starts GMtmsInterface.exe /TMS1 as the README does and waits until its GM port listens.</summary>
    Public Function StartInterface(ByVal gmPort As Integer) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(TestDb.RepoDir, "GMtmsInterface", "src", "bin", "Debug", "net48", "GMtmsInterface.exe") & """ /TMS1") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = ProgramHome()
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(psi)
        Dim up = WaitFor(Function()
                             Using c As New TcpClient
                                 c.Connect("127.0.0.1", gmPort)
                                 ' A connection that sends nothing is taken as a message; a lone STX/ETX pair is ignored.
                                 c.GetStream().Write({2, 3}, 0, 2)
                                 Return True
                             End Using
                         End Function, 240)
        If Not up Then
            p.Kill()
            Throw New Exception("GMtmsInterface did not listen on " & gmPort)
        End If
        ' ResyncTMS and the file watcher are set up after the listener.
        Threading.Thread.Sleep(5000)
        Return p
    End Function

    ''' <summary>Sends one GM message (STX body ETX) to the interface and returns its reply bytes.</summary>
    Public Function SendGM(ByVal gmPort As Integer, ByVal body As String) As Byte()
        Using c As New TcpClient("127.0.0.1", gmPort)
            Dim s = c.GetStream()
            Dim msg = Text.Encoding.ASCII.GetBytes(Chr(2) & body & Chr(3))
            s.Write(msg, 0, msg.Length)
            Dim buf(16) As Byte
            Dim n = s.Read(buf, 0, buf.Length)
            Return buf.Take(n).ToArray()
        End Using
    End Function

    ''' <summary>A common-file call line in the Man3000/MStel layout.</summary>
    Public Function CallLine(ByVal number As String, ByVal ext As String, ByVal duration As String, ByVal cost As String) As String
        Return "?O," & number & ",0000,x,x,x," & ext & ",x," & Now.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "," & duration & "," & cost
    End Function
End Module

''' <summary>The interface on an MStel exchange (common file in, MSinout.txt out), started once for these tests.</summary>
Public Class MStelInterface
    Implements IDisposable
    Public ReadOnly Folder As String = Path.Combine(TestEnv.RunDir, "tms", "mstel")
    Public ReadOnly CommonFile As String
    Public ReadOnly Port As Integer
    Public ReadOnly Proc As Process

    Public Sub New()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        CommonFile = Path.Combine(Folder, "calls.txt")
        Port = FreePort()
        Prepare()
        Configure(Midas.TMStype.MStel, Midas.ConnType.File, CommonFile, "COM1", Port)
        Proc = StartInterface(Port)
    End Sub

    ''' <summary>Appends lines to the common file, as the exchange does.</summary>
    Public Sub Drop(ParamArray ByVal lines() As String)
        File.AppendAllText(CommonFile, String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Proc.Kill()
        Catch
        End Try
    End Sub
End Class

Public Class TmsInterfaceTests
    Implements IClassFixture(Of MStelInterface)
    Private ReadOnly tms As MStelInterface

    Public Sub New(ByVal fixture As MStelInterface)
        tms = fixture
    End Sub

    Private Function OutLines() As String()
        Dim f = Path.Combine(tms.Folder, "MSinout.txt")
        Return If(File.Exists(f), File.ReadAllLines(f), New String() {})
    End Function

    <Fact>
    Public Sub CheckInGetsAckAndTheMStelLine()
        ' The start-up resync sends 102 (no guest) as out; a check-in from GM then sends it in.
        Assert.True(WaitFor(Function() OutLines().Contains("102,out"), 60), "resync line 102,out")
        Dim ci = "CI" & "102".PadRight(6) & "T102".PadRight(10) & "1".PadRight(4) & "Mr Newguest".PadRight(40) & "55".PadRight(6) & Now.ToString("ddMMyy") & Now.AddDays(2).ToString("ddMMyy")
        Assert.Equal(New Byte() {6}, SendGM(tms.Port, ci))
        Assert.True(WaitFor(Function() Array.LastIndexOf(OutLines(), "102,in") > Array.IndexOf(OutLines(), "102,out"), 60), "102,in after the check-in")
        ' Check-out and test messages are acknowledged too; the check-out sends the extension out again.
        Assert.Equal(New Byte() {6}, SendGM(tms.Port, "TE"))
        Assert.Equal(New Byte() {6}, SendGM(tms.Port, "CO" & "102".PadRight(6) & "Mr Newguest".PadRight(40) & Now.ToString("ddMMyy") & Now.ToString("ddMMyy")))
        Assert.True(WaitFor(Function() OutLines().Last() = "102,out", 60), "102,out after the check-out")
    End Sub

    <Fact>
    Public Sub CallLineIsChargedToTheGuestInTheRoom()
        tms.Drop(CallLine("0215550101", "101", "00:03:25", "12.50"), CallLine("0215550104", "101", "01:00:03", "12.50"))
        ' 12.50 + 100 % markup = 25.00, above the minimum of 2; 15 % VAT gives 28.75.
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT * FROM IntermediateTransactions WHERE UserId = 'TMS' AND RoomName = '101'").Rows.Count > 0, 90), "posting for room 101")
        Dim it = TestDb.Rows(HotelA, "SELECT * FROM IntermediateTransactions WHERE UserId = 'TMS' AND RoomName = '101'").Rows(0)
        Assert.Equal(28.75D, CDec(it("Rate")))
        Assert.Equal("T101", it("ResNumber").ToString)
        Assert.Equal("R", it("ITtype").ToString)
        Assert.Equal(TelDept, it("DeptName").ToString)
        Dim tc = TestDb.Rows(HotelA, "SELECT * FROM TelCallsProcessed WHERE CalledNumber = '0215550101'").Rows(0)
        Assert.Equal("G", tc("Status").ToString)
        Assert.Equal(3.75D, CDec(tc("AmountVAT")))
        Assert.Equal(1, TestDb.Rows(HotelA, "SELECT * FROM CallsProcessed WHERE CalledNumber = '0215550101' AND Status = 'G'").Rows.Count)
        Dim cd = TestDb.Rows(HotelA, "SELECT * FROM TelCallData WHERE NoCalled = '0215550101'").Rows(0)
        Assert.Equal(12.5D, CDec(cd("Cost")))
        ' The raw line is logged in the master's TMSlog.
        Assert.True(TestDb.Rows("GM2master", "SELECT * FROM TMSlog WHERE TMStrans LIKE '%0215550101%'").Rows.Count > 0)
        ' 01:00:03 is an hour and 3 s, not a short call: charged to the room, no bad record.
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT * FROM TelCallsProcessed WHERE CalledNumber = '0215550104' AND Status = 'G'").Rows.Count = 1, 30), "the hour-long call charged")
        Assert.Equal(0, TestDb.Rows(HotelA, "SELECT * FROM TelBadRecords WHERE NoCalled = '0215550104'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ShortCallAndUnknownExtensionAreBadCalls()
        tms.Drop(CallLine("0215550102", "101", "00:00:03", "1.00"), CallLine("0215550103", "999", "00:01:00", "4.00"))
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT * FROM TelBadRecords WHERE NoCalled IN ('0215550102','0215550103')").Rows.Count = 2, 90), "two bad records")
        ' Shorter than the 5 s minimum: a bad record of type 7 and nothing posted.
        Assert.Equal(7, CInt(TestDb.Rows(HotelA, "SELECT BadType FROM TelBadRecords WHERE NoCalled = '0215550102'").Rows(0)(0)))
        Assert.Equal(0, TestDb.Rows(HotelA, "SELECT * FROM TelCallsProcessed WHERE CalledNumber = '0215550102'").Rows.Count)
        ' Unknown extension: type 5, and the charge (4.00 + 100 % = 8.00, plus 15 % = 9.20) goes to the bad-call account.
        Assert.Equal(5, CInt(TestDb.Rows(HotelA, "SELECT BadType FROM TelBadRecords WHERE NoCalled = '0215550103'").Rows(0)(0)))
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT * FROM IntermediateTransactions WHERE AccountNumber = @p0 AND PostDesc = 'Ext_Not_Found'", BadAcc).Rows.Count = 1, 30))
        Dim it = TestDb.Rows(HotelA, "SELECT * FROM IntermediateTransactions WHERE AccountNumber = @p0 AND PostDesc = 'Ext_Not_Found'", BadAcc).Rows(0)
        Assert.Equal(9.2D, CDec(it("Rate")))
        Assert.Equal("A", it("ITtype").ToString)
        Assert.Equal(TelDept, it("DeptName").ToString)
        Assert.Equal("B", TestDb.Rows(HotelA, "SELECT Status FROM CallsProcessed WHERE CalledNumber = '0215550103'").Rows(0)(0).ToString)
    End Sub

    <Fact>
    Public Sub CleanAndDirtyLinesSetHousekeeping()
        Dim stamp = Now.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        tms.Drop("?O,clean,0000,x,x,x,101,x," & stamp)
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT Status FROM Housekeeping WHERE RoomName = '101'").Rows(0)(0).ToString = "C", 90), "room 101 clean")
        tms.Drop("?O,dirty,0000,x,x,x,101,x," & stamp)
        Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT Status FROM Housekeeping WHERE RoomName = '101'").Rows(0)(0).ToString = "D", 90), "room 101 dirty")
    End Sub
End Class

''' <summary>
''' Messages and call records on a Midas exchange over TCP: a local TCP peer stands in for the exchange's service. The
''' interface sends it check-ins/outs, and the service's call records come in on the GM port.
''' </summary>
Public Class TmsTcpTests
    <Fact>
    Public Sub MidasTcpSendsRoomsAndPostsTheCallRecord()
        ' The exchange's service is down when the interface starts, and comes up after its first send.
        Dim exchange As New TcpListener(Net.IPAddress.Loopback, FreePort())
        Dim received As New List(Of String)
        Dim serve As New Threading.Thread(
            Sub()
                Try
                    While True
                        Using c = exchange.AcceptTcpClient()
                            Dim buf(1024) As Byte
                            Dim n = c.GetStream().Read(buf, 0, buf.Length)
                            SyncLock received
                                received.Add(Text.Encoding.ASCII.GetString(buf, 0, n))
                            End SyncLock
                            c.GetStream().Write({6}, 0, 1)
                        End Using
                    End While
                Catch
                End Try
            End Sub) With {.IsBackground = True}
        Dim p As Process = Nothing
        Try
            Dim port = FreePort()
            Prepare()
            Configure(Midas.TMStype.Midas, Midas.ConnType.TCP_IP, "", "COM1", port)
            _Settings.DBconnG2M(Conn("GM2master"))
            Dim m = Midas.Create(1)
            m.IPaddress = "127.0.0.1"
            m.TMSport = CType(exchange.LocalEndpoint, Net.IPEndPoint).Port
            m.Save()
            p = StartInterface(port)
            Threading.Thread.Sleep(20000)
            Assert.False(p.HasExited, "the interface stopped when the exchange could not be reached")
            exchange.Start()
            serve.Start()
            ' The start-up resync sends the exchange every extension: 101 checked in, 102 out.
            Assert.True(WaitFor(Function()
                                    SyncLock received
                                        Return received.Any(Function(r) r.Contains(",101,3,0,T101,English,01,Mr Tmstester,")) AndAlso received.Any(Function(r) r.Contains(",102,2,0,,English,01,ZZZ,"))
                                    End SyncLock
                                End Function, 60), "GuestData for 101 and 102")
            ' A record from the service (two header bytes, then SOH) is acknowledged.
            Dim send = Sub(body As String)
                           Using c As New TcpClient("127.0.0.1", port)
                               Dim rec = Text.Encoding.ASCII.GetBytes(Chr(0) & Chr(45) & Chr(1) & Chr(2) & body & Chr(3))
                               c.GetStream().Write(rec, 0, rec.Length)
                               Dim ack(0) As Byte
                               Assert.Equal(1, c.GetStream().Read(ack, 0, 1))
                               Assert.Equal(6, CInt(ack(0)))
                           End Using
                       End Sub
            send("CR1422 " & "101".PadRight(5) & " 0325 " & "02155502" & New String(" "c, 11) & "001250")
            Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT * FROM TelCallsProcessed WHERE CalledNumber = '02155502'").Rows.Count > 0, 90), "call posted")
            ' 001250 over the cost divisor 100 is 12.50; plus 100 % markup 25.00, plus 15 % VAT 28.75.
            Assert.Equal(28.75D, CDec(TestDb.Rows(HotelA, "SELECT AmountBilled FROM TelCallsProcessed WHERE CalledNumber = '02155502'").Rows(0)(0)))
            ' A room status record 02 makes the clean room 101 dirty.
            TestDb.Execute(HotelA, "UPDATE Housekeeping SET Status = 'C' WHERE RoomName = '101'")
            send("RS1422 " & "101".PadRight(5) & " 02")
            Assert.True(WaitFor(Function() TestDb.Rows(HotelA, "SELECT Status FROM Housekeeping WHERE RoomName = '101'").Rows(0)(0).ToString = "D", 90), "room 101 dirty")
        Finally
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            exchange.Stop()
        End Try
    End Sub
End Class

''' <summary>The settings screen saves what it shows, copies the bad-call account and department, and shows it again.</summary>
Public Class TmsSettingsTests
    ''' <summary>Presses a button and answers every message box it raises with OK; returns their captions.</summary>
    Private Shared Function PressAnsweringOK(ByVal f As Form, ByVal button As String) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If o IsNot f AndAlso o.Modal Then
                                           seen.Add(o.Text)
                                           o.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub
            t.Start()
            Ctl(Of Button)(f, button).PerformClick()
        End Using
        Return seen
    End Function

    ''' <summary>Types a value into a bound control and lets the binding write it to the settings.</summary>
    Private Shared Sub Enter(ByVal f As Form, ByVal name As String, ByVal value As String)
        Dim c = Ctl(Of Control)(f, name)
        If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).FindStringExact(value) >= 0 Then
            CType(c, ComboBox).SelectedIndex = CType(c, ComboBox).FindStringExact(value)
        Else
            c.Text = value
        End If
        For Each b As Binding In c.DataBindings
            b.WriteValue()
        Next
    End Sub

    <Fact>
    Public Sub SaveCopiesTheBadCallAccountAndReloads()
        Prepare()
        Configure(Midas.TMStype.MStel, Midas.ConnType.File, Path.Combine(TestEnv.RunDir, "tms", "calls.txt"), "COM1", 2032)
        WithHotelSlots(
            Sub()
                Dim common = Path.Combine(TestEnv.RunDir, "tms", "tng", "calls.txt")
                Using f As New GMtelSettings.GMtmsDB
                    f.Show()
                    Application.DoEvents()
                    ' The first active database (GMtmsA) is the current one: its bad-call account is listed.
                    Assert.Equal("TMS bad calls", Ctl(Of ComboBox)(f, "BadCallAccComboBox").Text)
                    Enter(f, "RoomVATRateTextBox", "16")
                    Enter(f, "RoomMinChargeTextBox", "3")
                    Enter(f, "RoomPerMarkupTextBox", "150")
                    Enter(f, "AccVATRateTextBox", "10")
                    Enter(f, "MinTimeTextBox", "9")
                    Enter(f, "GMPortTextBox", "2399")
                    Enter(f, "TMSportTextBox", "2400")
                    Enter(f, "IPaddressTextBox", "127.0.0.1")
                    Enter(f, "CostDivisorTextBox", "10")
                    Enter(f, "DefTypeComboBox", "TNG")
                    Enter(f, "DefConnComboBox", "File")
                    Enter(f, "DefCommonDirTextBox", common)
                    ' The serial fields are bound once their tab is shown.
                    Ctl(Of TabControl)(f, "TControl").SelectTab("Serial")
                    Application.DoEvents()
                    Enter(f, "SerBAUDComboBox", "Baud_4800")
                    Enter(f, "SerDataComboBox", "Data_7_Bits")
                    Enter(f, "SerStopComboBox", "Stop_2_bits")
                    Enter(f, "SerParityComboBox", "Odd")
                    Enter(f, "SerHandComboBox", "XonXoff")
                    Dim asked = PressAnsweringOK(f, "btnSave")
                    ' GMtmsB lacks BADTEL and Telephone: Save asks to create them, then reports.
                    Assert.Equal(2, asked.Count)
                End Using
                Dim acc = TestDb.Rows(HotelB, "SELECT * FROM Accounts WHERE AccountNumber = @p0", BadAcc)
                Assert.Equal(1, acc.Rows.Count)
                Assert.Equal("TMS bad calls", acc.Rows(0)("AccountHolder").ToString)
                Assert.Equal("Y", acc.Rows(0)("ManAccount").ToString)
                Assert.Equal(0D, CDec(acc.Rows(0)("Balance")))
                Assert.Equal(1, TestDb.Rows(HotelB, "SELECT * FROM Department WHERE DeptName = @p0", TelDept).Rows.Count)

                Using f As New GMtelSettings.GMtmsDB
                    f.Show()
                    Application.DoEvents()
                    Assert.Equal("16", Ctl(Of TextBox)(f, "RoomVATRateTextBox").Text)
                    Assert.Equal(3D, CDec(Ctl(Of TextBox)(f, "RoomMinChargeTextBox").Text))
                    Assert.Equal("150", Ctl(Of TextBox)(f, "RoomPerMarkupTextBox").Text)
                    Assert.Equal("10", Ctl(Of TextBox)(f, "AccVATRateTextBox").Text)
                    Assert.Equal("9", Ctl(Of TextBox)(f, "MinTimeTextBox").Text)
                    Assert.Equal("2399", Ctl(Of TextBox)(f, "GMPortTextBox").Text)
                    Assert.Equal("2400", Ctl(Of TextBox)(f, "TMSportTextBox").Text)
                    Assert.Equal("10", Ctl(Of TextBox)(f, "CostDivisorTextBox").Text)
                    Assert.Equal("TNG", Ctl(Of ComboBox)(f, "DefTypeComboBox").Text)
                    Assert.Equal("File", Ctl(Of ComboBox)(f, "DefConnComboBox").Text)
                    Assert.Equal(common, Ctl(Of TextBox)(f, "DefCommonDirTextBox").Text)
                    Ctl(Of TabControl)(f, "TControl").SelectTab("Serial")
                    Application.DoEvents()
                    Assert.Equal("Baud_4800", Ctl(Of ComboBox)(f, "SerBAUDComboBox").Text)
                    Assert.Equal("Data_7_Bits", Ctl(Of ComboBox)(f, "SerDataComboBox").Text)
                    Assert.Equal("Stop_2_bits", Ctl(Of ComboBox)(f, "SerStopComboBox").Text)
                    Assert.Equal("Odd", Ctl(Of ComboBox)(f, "SerParityComboBox").Text)
                    Assert.Equal("XonXoff", Ctl(Of ComboBox)(f, "SerHandComboBox").Text)
                    Assert.Equal("TMS bad calls", Ctl(Of ComboBox)(f, "BadCallAccComboBox").Text)
                    Assert.Equal(TelDept, Ctl(Of ComboBox)(f, "TypeListComboBox").Text)
                End Using
            End Sub)
    End Sub
End Class

''' <summary>
''' In this process: ReSync Rooms rebuilds the extension table from both active databases, and
''' Room Status and the queue buttons show what the table and the queues hold.
''' </summary>
Public Class TmsDisplayTests
    ''' <summary>Shows the tab page holding the button, as a user would, and clicks it.</summary>
    Private Shared Sub Press(ByVal f As Form, ByVal button As String)
        Dim b = Ctl(Of Button)(f, button)
        Dim page = TryCast(b.Parent, TabPage)
        If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
        Application.DoEvents()
        b.PerformClick()
    End Sub

    <Fact>
    Public Sub ResyncRoomStatusAndQueues()
        Prepare()
        Dim dir = Path.Combine(TestEnv.RunDir, "tms", "display")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Dim common = Path.Combine(dir, "calls.txt")
        Configure(Midas.TMStype.MStel, Midas.ConnType.File, common, "COM1", FreePort())
        ' A call line waiting in the common file is read at start-up, before the first timer tick.
        File.WriteAllText(common, CallLine("0215550190", "101", "00:01:00", "2.00") & vbCrLf)
        WithHotelSlots(
            Sub()
                Using f As New GMtmsInterface.GMtmsInt
                    f.Show()
                    Application.DoEvents()
                    Dim log = Ctl(Of TextBox)(f, "txtBox")
                    Press(f, "btnRecMidas")
                    Assert.Contains("Number of requests outstanding = 1", log.Text)
                    Assert.Contains("Posting: Tel Ext >[101]", log.Text)
                    Assert.Contains("Dialed[0215550190]", log.Text)

                    Press(f, "btnResync")
                    log.Text = ""
                    Press(f, "btmRoomStatus")
                    Assert.Contains("Tel Ext >[101] Type [R] Owner [101] Name[Mr Tmstester] ResNo[T101] Status[In] DB [" & HotelA & "]", log.Text)
                    Assert.Contains("Tel Ext >[102] Type [R] Owner [102] Status [Out] DB [" & HotelA & "]", log.Text)
                    Assert.Contains("Tel Ext >[201] Type [R] Owner [201] Status [Out] DB [" & HotelB & "]", log.Text)

                    ' The resync queues a check-in or check-out for every extension for the exchange.
                    log.Text = ""
                    Press(f, "btnShowGMQueue")
                    Assert.Contains("Number of requests outstanding = 3", log.Text)
                    Assert.Contains("GM CheckIn >[Mr Tmstester] ResNo[T101]", log.Text)
                    ' Check-outs are listed in the calls pane.
                    Assert.Contains("GM Checkout>[] TelExt[201]", Ctl(Of TextBox)(f, "tbCalls").Text)
                    Press(f, "btnSentToMidas")
                    Assert.Contains("There are no requests outstanding", log.Text)
                End Using
            End Sub)
    End Sub
End Class
