Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Xml

''' <summary>
''' BririRoRES's eRes interface against the eRes stand-in (stubs/eRes) and the SQL
''' Server stand-in (stubs/SqlServer), both started with their start scripts as the README does.
''' The program's own poll cycle (BririRoResWin.Run_Comms, which the timer runs) is driven directly,
''' on a hotel database of the test's own (eResTestHotel, built from db/GMhotel.sql and the program's
''' procedures) and an eRes configuration of its own (DBid 71) in BririRoRes. Messages go into the
''' stand-in's inbox as files; replies and uploads are read back from its outbox.
''' </summary>
Public Class eResTests
    Implements IDisposable

    Private Const HotelDb As String = "eResTestHotel"
    Private Const TestDBid As Integer = 71
    Private Const OtaNs As String = "http://www.opentravel.org/OTA/2003/05"

    Private Shared eresPort As String
    Private Shared win As BririRoRES.BririRoResWin
    Private Shared busDate As Date = Date.Today
    Private Shared seqNo As Integer = 100

    Private Shared ReadOnly Property EresDir As String
        Get
            Return Path.Combine(RunDir, "eres")
        End Get
    End Property

#Region "Set-up"
    ''' <summary>
    ''' Once per run: the stand-ins; the test hotel database (tables from db/GMhotel.sql, the hotel
    ''' procedures through BRADEFEN's start check, the rooms and codes the interface reads); the
    ''' program's window (not shown) with its folders; the eRes configuration and room type map.
    ''' </summary>
    Private Shared Sub StartOnce()
        If win IsNot Nothing Then Return
        TestDb.RunScript("stubs/SqlServer/start")
        TestDb.RunScript("stubs/eRes/start")
        eresPort = File.ReadAllText(Path.Combine(EresDir, "port")).Trim()

        TestDb.MakeHotelDatabaseIfMissing(HotelDb)
        BRADEFEN._Settings.DBconnGM2(TestDb.Connection(HotelDb))
        Dim vc As New BRADEFEN._VerCheck
        Assert.True(vc.SPErrors = "", "hotel procedures: " & vc.SPErrors)
        SeedHotel()

        win = New BririRoRES.BririRoResWin
        SetField("progDir", AppContext.BaseDirectory.TrimEnd("/"c))
        Dim tmp = Path.Combine(RunDir, "eres-test-temp")
        Directory.CreateDirectory(tmp)
        SetField("DataDir", tmp & "/")
        Prepare()
        ' As the window's Load does after the database start.
        SeltaRel._Settings.debugMode(True)
        Call GetType(BririRoRES.BririRoResWin).GetMethod("LoadOTAcodes", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(win, Nothing)

        TestDb.Execute("BririRoRes", "DELETE FROM Config WHERE DBid = @p0", TestDBid)
        TestDb.Execute("BririRoRes", "INSERT INTO Config (DBid, AvailEngine, CancelReason, CheckComms, CompanyName, DBname, DBType, EnableComs, EngineType, GMuser, HotelCode, " &
             "LastAvailCheck, LastFullUpdate, LastRescheck, LastUpdate, ListGhost, LockDate, Locked, MakeAvailable, PayType, ResSubType, ResType, RoomRateDesc, RoomRateType, " &
             "SendFullUpdates, Server, ShortName, SQLpass, UserID, UserName, UserPassword) VALUES (@p0, @p1, 'eRes cancel', 1, 'eRes Test Hotel', @p2, 1, 'Y', 'eRes', 'eRes', 'TESTHOTEL', " &
             "@p3, @p4, @p3, @p3, 'N', @p3, 'N', 1, 'eRes deposit', '1', 'eRes', 'eRes', 'Rack', 1, @p5, 'ETH', @p6, @p7, 'gmres', 'gmrespw')",
             TestDBid, "127.0.0.1:" & eresPort, HotelDb, New Date(1899, 12, 31, 0, 0, 1), Now, TestDb.ServerName, TestDb.SaPassword, TestDb.SaUser)
        TestDb.Execute("BririRoRes", "DELETE FROM RoomTypes WHERE DBid = @p0", TestDBid)
        For Each rt In {"DBL", "STD"}
            TestDb.Execute("BririRoRes", "INSERT INTO RoomTypes (DBid, GMRoomType, Active, AvailPercentage, OTARoomType) VALUES (@p0, @p1, 'Y', 100, @p1)", TestDBid, rt)
        Next
    End Sub

    Private Shared Sub SeedHotel()
        For Each t In {"GuestRoomOccupation", "Reservation", "Guest", "MoreGuest", "RatePerDayAccom", "eResLog", "RatePlans", "RatePlan", "RoomStatus",
                       "Room", "RoomRate", "PaymentType", "ReservationType", "ReservationSubTypes", "CurrencyRates", "Options"}
            TestDb.Execute(HotelDb, "DELETE FROM " & t)
        Next
        TestDb.Execute(HotelDb, "INSERT INTO Options (ProcessName, AuxDate1) VALUES ('BusDate', @p0)", busDate)
        TestDb.Execute(HotelDb, "INSERT INTO Options (ProcessName, AuxS1) VALUES ('RatePerDay', 'Yes')")
        TestDb.Execute(HotelDb, "INSERT INTO Options (ProcessName, AuxL1) VALUES ('ResNumber', 0)")
        TestDb.Execute(HotelDb, "INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DBversion', '3.4.194', '3', 4, 194)")
        TestDb.Execute(HotelDb, "INSERT INTO Options (ProcessName, AuxS1, AuxS2, AuxL1, AuxL2) VALUES ('DB2version', '1.0.4', '1', 0, 4)")
        Dim rank As Integer = 0
        For Each r In {"DBL1", "DBL2", "DBL3", "DBL4", "DBL5", "DBL6", "STD1", "STD2", "STD3"}
            rank += 1
            TestDb.Execute(HotelDb, "INSERT INTO Room (RoomName, AllowMove, BabyYN, BathYN, ConfigurationName, ConfYN, CreateDate, Ghost, Inactive, KitchenetteYN, LocationName, MiniBarYN, NonGuestYN, OptimiseRank, ParaplegicYN, [Rank], RoomNo, ShowerYN, Sleepers, SmokingYN, TelephoneYN, TimeShare, TVYN, TypeName, ViewName, VingNo) " &
                 "VALUES (@p0, 'Y', 'N', 'Y', '', 'N', @p1, 'N', 'N', 'N', '', 'N', 'N', 0, 'N', @p2, @p2, 'Y', 2, 'N', 'Y', 'N', 'Y', @p3, '', 0)", r, Now, rank, r.Substring(0, 3))
        Next
        TestDb.Execute(HotelDb, "INSERT INTO RoomRate (RoomRateDesc, RoomRateType, AutoPostGuestYN, Complimentary, ConfType, ConfYN, CurrID, DepartmentContrIndYN, Dept, Flex, Inactive, MonthDay, Period, Points, Rate, Rate2, Rate3, Rate4, WebFlag, WeekDay) " &
             "VALUES ('eRes', 'Rack', 'N', 'N', 0, 'N', 35, 'N', '', 'N', 'N', '', '', 0, 500, 0, 0, 0, 'N', 0)")
        For Each pt In {"eRes deposit", "Cash"}
            TestDb.Execute(HotelDb, "INSERT INTO PaymentType (PaymentTypeName, Bankable, GLcode, MemoYN, PaymentEnabledYN, PaymentLike, PayType) VALUES (@p0, 'Y', '', 'Y', 'Y', 'Cash', '1')", pt)
        Next
        TestDb.Execute(HotelDb, "INSERT INTO ReservationType (ReservationType) VALUES ('eRes')")
        TestDb.Execute(HotelDb, "INSERT INTO ReservationSubTypes (RSTid, Active, ReservationSubType, ReservationType) VALUES (1, 'Y', 'Default', 'eRes')")
        TestDb.Execute(HotelDb, "INSERT INTO CurrencyRates (CurrID, Active, AltCurrVal, CurrCode, CurrName, CurrVal) VALUES (35, 'Y', 1, 'ZAR', 'Rand', 1)")
    End Sub

    ''' <summary>
    ''' Each test: the connections as the program's start leaves them (master, then the eRes
    ''' database through GMIIbase.LoadeResDatabase), since other tests share those settings.
    ''' </summary>
    Private Shared Sub Prepare()
        BRADEFEN._Settings.DBconnG2M(TestDb.Connection("GM2master"))
        WithTimeout("LoadeResDatabase", Sub() CallBase("LoadeResDatabase"))
        If win Is Nothing Then Return
        ' The poll cycle works through every enabled eRes configuration: while a test runs only the
        ' test's own is on; Dispose puts the others back.
        For Each r As DataRow In TestDb.Rows("BririRoRes", "SELECT DBid FROM Config WHERE EngineType = 'eRes' AND EnableComs = 'Y' AND DBid <> @p0", TestDBid).Rows
            othersOn.Add(CInt(r(0)))
            TestDb.Execute("BririRoRes", "UPDATE Config SET EnableComs = 'N' WHERE DBid = @p0", r(0))
        Next
        ' Availability goes up only in the tests that make it due.
        TestDb.Execute("BririRoRes", "UPDATE Config SET EnableComs = 'Y', LastFullUpdate = @p1 WHERE DBid = @p0", TestDBid, Now)
    End Sub

    Private Shared ReadOnly othersOn As New List(Of Integer)

    ''' <summary>After each test the test's configuration is off again and the others are back on.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If win Is Nothing Then Return
        TestDb.Execute("BririRoRes", "UPDATE Config SET EnableComs = 'N' WHERE DBid = @p0", TestDBid)
        For Each id In othersOn
            TestDb.Execute("BririRoRes", "UPDATE Config SET EnableComs = 'Y' WHERE DBid = @p0", id)
        Next
        othersOn.Clear()
    End Sub

    Private Shared Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(BririRoRES.BririRoResWin).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(win, value)
    End Sub

    Private Shared Sub CallBase(ByVal name As String)
        GetType(GMcommon.GMIIbase).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(win, Nothing)
    End Sub

    ''' <summary>
    ''' Runs the program's code on a thread of its own, so a message box it might show fails the
    ''' test instead of stopping the run.
    ''' </summary>
    Private Shared Sub WithTimeout(ByVal what As String, ByVal body As Action, Optional ByVal seconds As Integer = 300)
        Dim err As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              body()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub)
        t.IsBackground = True
        t.Start()
        If Not t.Join(seconds * 1000) Then Throw New TimeoutException(what & " did not finish within " & seconds & " s (a message box?)")
        If err IsNot Nothing Then Throw New Exception(what & " failed: " & err.ToString(), err)
    End Sub

    ''' <summary>One poll cycle of the program, as its timer runs it; returns what it posted to the stand-in.</summary>
    Private Shared Function PollCycle() As List(Of String)
        Dim before = New HashSet(Of String)(Directory.GetFiles(Path.Combine(EresDir, "outbox")))
        WithTimeout("Run_Comms", Sub() GetType(BririRoRES.BririRoResWin).GetMethod("Run_Comms", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(win, Nothing))
        Return Directory.GetFiles(Path.Combine(EresDir, "outbox")).Where(Function(f) Not before.Contains(f)).OrderBy(Function(f) f).ToList()
    End Function

    ''' <summary>Queues one OTA message in the stand-in's inbox (a file, with a fresh non-zero sequence number).</summary>
    Private Shared Sub Queue(ByVal message As String)
        seqNo += 1
        message = message.Replace("SEQ", seqNo.ToString)
        Dim name = Now.ToString("yyyyMMddHHmmssfff") & "-" & seqNo & ".xml"
        Dim tmp = Path.Combine(EresDir, "inbox", "." & name)
        File.WriteAllText(tmp, message)
        File.Move(tmp, Path.Combine(EresDir, "inbox", name))
        Threading.Thread.Sleep(20)
    End Sub

    Private Shared Function Load(ByVal file As String) As XmlDocument
        Dim x As New XmlDocument
        x.Load(file)
        Return x
    End Function

    Private Shared Function Ns(ByVal x As XmlDocument) As XmlNamespaceManager
        Dim m As New XmlNamespaceManager(x.NameTable)
        m.AddNamespace("o", OtaNs)
        Return m
    End Function
#End Region

#Region "Messages"
    Private Shared Function Ymd(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>The HotelReservation content the channel sends for a new or modified booking: one room of a type for some nights.</summary>
    Private Shared Function ReservationBody(ByVal eresNo As String, ByVal arrive As Date, ByVal nights As Integer, ByVal surname As String, ByVal comment As String, Optional ByVal currency As String = "ZAR", Optional ByVal roomType As String = "DBL") As String
        Return "<UniqueID Type=""14"" ID=""" & eresNo & """/>" &
            "<RoomStays><RoomStay IndexNumber=""1"">" &
            "<RoomTypes><RoomType RoomTypeCode=""" & roomType & """ NumberOfUnits=""1""/></RoomTypes>" &
            "<RoomRates><RoomRate RoomTypeCode=""" & roomType & """><Rates>" &
            "<Rate EffectiveDate=""" & Ymd(arrive) & """ AgeQualifyingCode=""10"" UnitMultiplier=""2"" Duration=""P" & nights & "D""><Base AmountAfterTax=""1200.00"" CurrencyCode=""" & currency & """/></Rate>" &
            "</Rates></RoomRate></RoomRates>" &
            "<GuestCounts><GuestCount AgeQualifyingCode=""10"" Count=""2""/></GuestCounts>" &
            "<TimeSpan Start=""" & Ymd(arrive) & """ Duration=""P" & nights & "D""/>" &
            "</RoomStay></RoomStays>" &
            "<ResGuests><ResGuest><Profiles><ProfileInfo><Profile><Customer>" &
            "<PersonName><NamePrefix>Mr</NamePrefix><GivenName>John</GivenName><Surname>" & surname & "</Surname></PersonName>" &
            "<Telephone PhoneTechType=""5"" PhoneNumber=""0821234567""/><Email>guest@example.com</Email>" &
            "</Customer></Profile></ProfileInfo></Profiles></ResGuest></ResGuests>" &
            "<ResGlobalInfo><Comments><Comment GuestViewable=""true""><Text>" & comment & "</Text></Comment></Comments>" &
            "<Guarantee GuaranteeType=""CC/DC/Voucher""/>" &
            "<HotelReservationIDs><HotelReservationID ResID_Type=""14"" ResID_Value=""" & eresNo & """/></HotelReservationIDs>" &
            "<Profiles><ProfileInfo><Profile/></ProfileInfo></Profiles></ResGlobalInfo>"
    End Function

    Private Shared Function NewResMessage(ByVal body As String) As String
        Return "<OTA_HotelResNotifRQ xmlns=""" & OtaNs & """ EchoToken=""echo-new"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2"">" &
            "<HotelReservations><HotelReservation>" & body & "</HotelReservation></HotelReservations></OTA_HotelResNotifRQ>"
    End Function

    Private Shared Function ModifyMessage(ByVal body As String) As String
        Return "<OTA_HotelResModifyNotifRQ xmlns=""" & OtaNs & """ EchoToken=""echo-mod"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2"">" &
            "<HotelResModifies><HotelResModify>" & body & "</HotelResModify></HotelResModifies></OTA_HotelResModifyNotifRQ>"
    End Function

    Private Shared Function CancelMessage(ByVal eresNo As String) As String
        Return "<OTA_CancelRQ xmlns=""" & OtaNs & """ EchoToken=""echo-can"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2"">" &
            "<UniqueID Type=""14"" ID=""" & eresNo & """/></OTA_CancelRQ>"
    End Function

    Private Shared Function NewEresNo() As String
        Return "E" & Guid.NewGuid().ToString("N").Substring(0, 9).ToUpper()
    End Function

    ''' <summary>Sends a new reservation through a poll cycle; returns the posted reply.</summary>
    Private Shared Function CreateReservation(ByVal eresNo As String, ByVal arrive As Date, ByVal nights As Integer, ByVal surname As String) As XmlDocument
        Queue(NewResMessage(ReservationBody(eresNo, arrive, nights, surname, "Late arrival")))
        Dim posted = PollCycle()
        Dim reply = posted.Single(Function(f) f.EndsWith("-ResResponse.xml"))
        Return Load(reply)
    End Function

    Private Shared Function Reservations(ByVal eresNo As String) As DataTable
        Return TestDb.Rows(HotelDb, "SELECT * FROM Reservation WHERE AltType = 'eRes' AND AltKey = @p0", eresNo)
    End Function
#End Region

#Region "Poll and import"
    <Fact>
    Public Sub NewReservationIsCreatedAndTheReplyCarriesItsNumber()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        Dim reply = CreateReservation(eresNo, busDate.AddDays(3), 2, "Smith")

        Dim res = Reservations(eresNo)
        Assert.Equal(1, res.Rows.Count)
        Dim resNo = res.Rows(0)("ResNumber").ToString()
        Assert.Equal(busDate.AddDays(3).Date, CDate(res.Rows(0)("ArrivalDate")).Date)
        Assert.Equal(2, CInt(res.Rows(0)("NumberOfDays")))
        Assert.Equal("eRes", res.Rows(0)("ReservationType").ToString())
        Assert.Contains("Late arrival", res.Rows(0)("SpecialInstructions").ToString())
        Dim gro = TestDb.Rows(HotelDb, "SELECT g.RoomType, g.RoomName, g.NumberOfGuests, g.Rate1, u.Surname, u.Initials FROM GuestRoomOccupation g JOIN Guest u ON u.AddID = g.Addid WHERE g.ResNumber = @p0", resNo)
        Assert.Equal(1, gro.Rows.Count)
        Assert.Equal("DBL", gro.Rows(0)("RoomType").ToString())
        Assert.StartsWith("DBL", gro.Rows(0)("RoomName").ToString())
        Assert.Equal("SMITH", gro.Rows(0)("Surname").ToString())
        Assert.Equal(2, CInt(gro.Rows(0)("NumberOfGuests")))
        ' Per-day rates (option RatePerDay = Yes): one row a night at the quoted rate.
        Dim rpd = TestDb.Rows(HotelDb, "SELECT PostDate, Rate FROM RatePerDayAccom WHERE ResNo = @p0 ORDER BY PostDate", resNo)
        Assert.Equal({CInt(busDate.AddDays(3).ToString("yyyyMMdd")), CInt(busDate.AddDays(4).ToString("yyyyMMdd"))}, rpd.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PostDate"))).ToArray())
        Assert.All(rpd.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(1200D, CDec(r("Rate"))))
        Assert.Equal(1, TestDb.Rows(HotelDb, "SELECT * FROM eResLog WHERE eResNo = @p0 AND ResNo = @p1 AND RecType = 'New reservation from eRes'", eresNo, resNo).Rows.Count)

        ' The reply: the channel's number as UniqueID Type 14 and the new GM number as HotelReservationID.
        Dim m = Ns(reply)
        Assert.Equal("ResResponse", reply.DocumentElement.LocalName)
        Assert.Equal("echo-new", reply.DocumentElement.GetAttribute("EchoToken"))
        Assert.NotNull(reply.SelectSingleNode("/o:ResResponse/o:Success", m))
        Assert.Equal(eresNo, reply.SelectSingleNode("//o:HotelReservation/o:UniqueID[@Type='14']/@ID", m).Value)
        Assert.Equal(resNo, reply.SelectSingleNode("//o:HotelReservationID[@ResID_Type='2']/@ResID_Value", m).Value)

        ' Two rooms in one stay, a room rate each: each room gets its own rate, one row a night.
        eresNo = NewEresNo()
        Queue(NewResMessage(ReservationBody(eresNo, busDate.AddDays(5), 2, "Jones", "Two rooms") _
            .Replace("</RoomTypes>", "<RoomType RoomTypeCode=""STD"" NumberOfUnits=""1""/></RoomTypes>") _
            .Replace("</RoomRates>", "<RoomRate RoomTypeCode=""STD""><Rates><Rate EffectiveDate=""" & Ymd(busDate.AddDays(5)) & """ AgeQualifyingCode=""10"" UnitMultiplier=""2"" Duration=""P2D""><Base AmountAfterTax=""800.00"" CurrencyCode=""ZAR""/></Rate></Rates></RoomRate></RoomRates>")))
        PollCycle()
        resNo = Reservations(eresNo).Rows(0)("ResNumber").ToString()
        Dim rates = TestDb.Rows(HotelDb, "SELECT g.RoomType, g.Rate1, r.PostDate, r.Rate FROM GuestRoomOccupation g JOIN RatePerDayAccom r ON r.ResNo = g.ResNumber AND r.GuestNo = g.GuestNo WHERE g.ResNumber = @p0 ORDER BY g.RoomType, r.PostDate", resNo)
        Assert.Equal({"DBL 1200 1200", "DBL 1200 1200", "STD 800 800", "STD 800 800"}, rates.Rows.Cast(Of DataRow).Select(Function(r) r("RoomType").ToString() & " " & CDec(r("Rate1")).ToString("0") & " " & CDec(r("Rate")).ToString("0")).ToArray())
    End Sub

    <Fact>
    Public Sub TheSameNewReservationTwiceGetsTheErrorReply()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        CreateReservation(eresNo, busDate.AddDays(6), 1, "Twice")
        Queue(NewResMessage(ReservationBody(eresNo, busDate.AddDays(6), 1, "Twice", "again")))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))
        Dim m = Ns(reply)
        Assert.Equal("127", reply.SelectSingleNode("//o:Errors/o:Error/@Type", m).Value)
        Assert.Equal("Reservation already exists", reply.SelectSingleNode("//o:Errors/o:Error/@ShortText", m).Value)
        Assert.Equal(1, Reservations(eresNo).Rows.Count)
    End Sub

    <Fact>
    Public Sub UnknownCurrencyGetsErrorReply61AndNothingIsSaved()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        Queue(NewResMessage(ReservationBody(eresNo, busDate.AddDays(8), 1, "Dollar", "x", currency:="XXX")))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))
        Assert.Equal("61", reply.SelectSingleNode("//o:Errors/o:Error/@Type", Ns(reply)).Value)
        Assert.Equal("Invalid currency code", reply.SelectSingleNode("//o:Errors/o:Error/@ShortText", Ns(reply)).Value)
        Assert.Equal(0, Reservations(eresNo).Rows.Count)
    End Sub

    <Fact>
    Public Sub ModifyWithTheSameDatesUpdatesTheReservationInPlace()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        CreateReservation(eresNo, busDate.AddDays(10), 2, "Before")
        Dim resNo = Reservations(eresNo).Rows(0)("ResNumber").ToString()

        Queue(ModifyMessage(ReservationBody(eresNo, busDate.AddDays(10), 2, "After", "Needs a cot")))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))
        Assert.Equal("echo-mod", reply.DocumentElement.GetAttribute("EchoToken"))
        Assert.Equal(resNo, reply.SelectSingleNode("//o:HotelReservationID[@ResID_Type='2']/@ResID_Value", Ns(reply)).Value)

        Dim res = Reservations(eresNo)
        Assert.Equal(1, res.Rows.Count)
        Assert.Equal(resNo, res.Rows(0)("ResNumber").ToString())
        Assert.Contains("Needs a cot", res.Rows(0)("SpecialInstructions").ToString())
        Assert.Equal("AFTER", TestDb.Rows(HotelDb, "SELECT u.Surname FROM GuestRoomOccupation g JOIN Guest u ON u.AddID = g.Addid WHERE g.ResNumber = @p0", resNo).Rows(0)(0).ToString())
        Assert.Equal(1, TestDb.Rows(HotelDb, "SELECT * FROM eResLog WHERE eResNo = @p0 AND RecType = 'Modified by eRes'", eresNo).Rows.Count)

        ' A modify with neither a guarantee nor profiles in its global info is applied and answered too.
        Queue(ModifyMessage(ReservationBody(eresNo, busDate.AddDays(10), 2, "After", "Sea view") _
            .Replace("<Guarantee GuaranteeType=""CC/DC/Voucher""/>", "").Replace("<Profiles><ProfileInfo><Profile/></ProfileInfo></Profiles>", "")))
        reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))
        Assert.Equal(resNo, reply.SelectSingleNode("//o:HotelReservationID[@ResID_Type='2']/@ResID_Value", Ns(reply)).Value)
        Assert.Contains("Sea view", Reservations(eresNo).Rows(0)("SpecialInstructions").ToString())
    End Sub

    <Fact>
    Public Sub ModifyWithOtherDatesCancelsAndRecreatesTheReservation()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        CreateReservation(eresNo, busDate.AddDays(13), 1, "Mover")
        Dim oldNo = Reservations(eresNo).Rows(0)("ResNumber").ToString()

        Queue(ModifyMessage(ReservationBody(eresNo, busDate.AddDays(14), 3, "Mover", "moved")))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))

        Dim all = TestDb.Rows(HotelDb, "SELECT ResNumber, ArrivalDate, NumberOfDays, YEAR(CancellationDate) AS CanYear FROM Reservation WHERE AltKey = @p0", eresNo)
        Assert.Equal(2, all.Rows.Count)
        Dim old = all.Rows.Cast(Of DataRow).Single(Function(r) r("ResNumber").ToString() = oldNo)
        Assert.NotEqual(2099, CInt(old("CanYear")))
        Dim now_ = all.Rows.Cast(Of DataRow).Single(Function(r) r("ResNumber").ToString() <> oldNo)
        Assert.Equal(2099, CInt(now_("CanYear")))
        Assert.Equal(busDate.AddDays(14).Date, CDate(now_("ArrivalDate")).Date)
        Assert.Equal(3, CInt(now_("NumberOfDays")))
        Assert.Equal(now_("ResNumber").ToString(), reply.SelectSingleNode("//o:HotelReservationID[@ResID_Type='2']/@ResID_Value", Ns(reply)).Value)
    End Sub

    <Fact>
    Public Sub ModifyOfAnUnknownReservationGetsErrorReply87()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        Queue(ModifyMessage(ReservationBody(eresNo, busDate.AddDays(20), 1, "Nobody", "x")))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ResResponse.xml")))
        Assert.Equal("87", reply.SelectSingleNode("//o:Errors/o:Error/@Type", Ns(reply)).Value)
        Assert.Equal("Booking reference invalid", reply.SelectSingleNode("//o:Errors/o:Error/@ShortText", Ns(reply)).Value)
        Assert.Equal(0, Reservations(eresNo).Rows.Count)
    End Sub

    <Fact>
    Public Sub CancelCancelsTheReservationAndRepliesCancelled()
        StartOnce()
        Prepare()
        Dim eresNo = NewEresNo()
        CreateReservation(eresNo, busDate.AddDays(16), 1, "Leaver")
        Dim resNo = Reservations(eresNo).Rows(0)("ResNumber").ToString()

        Queue(CancelMessage(eresNo))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-CancelResponse.xml")))
        Assert.Equal("Cancelled", reply.DocumentElement.GetAttribute("Status"))
        Assert.Equal(eresNo, reply.SelectSingleNode("/o:CancelResponse/o:UniqueID[@Type='14']/@ID", Ns(reply)).Value)

        Dim res = TestDb.Rows(HotelDb, "SELECT ReservationStatus, YEAR(CancellationDate) AS CanYear, SpecialInstructions FROM Reservation WHERE ResNumber = @p0", resNo)
        Assert.Equal("Cancelled", res.Rows(0)("ReservationStatus").ToString())
        Assert.NotEqual(2099, CInt(res.Rows(0)("CanYear")))
        Assert.StartsWith("Cancelled - eRes cancel", res.Rows(0)("SpecialInstructions").ToString())
        Assert.Equal(0, TestDb.Rows(HotelDb, "SELECT * FROM GuestRoomOccupation WHERE ResNumber = @p0 AND YEAR(CancellationDate) = 2099", resNo).Rows.Count)
        Assert.Equal(1, TestDb.Rows(HotelDb, "SELECT * FROM eResLog WHERE eResNo = @p0 AND RecType = 'Reservation cancelled by eRes'", eresNo).Rows.Count)
    End Sub

    <Fact>
    Public Sub CancelOfAnUnknownReservationGetsErrorReply87()
        StartOnce()
        Prepare()
        Queue(CancelMessage(NewEresNo()))
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-CancelResponse.xml")))
        Assert.Equal("87", reply.SelectSingleNode("//o:Errors/o:Error/@Type", Ns(reply)).Value)
    End Sub

    <Fact>
    Public Sub ProfileCreateIsStoredAndAcknowledged()
        StartOnce()
        Prepare()
        Dim code = "TA" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Queue("<OTA_ProfileCreateRQ xmlns=""" & OtaNs & """ EchoToken=""echo-prof"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2"">" &
              "<UniqueID Type=""3"" ID=""" & code & """/>" &
              "<Profile><Accesses><Access ActionType=""Create""/></Accesses><CompanyInfo>" &
              "<CompanyName TravelSector=""Hotel"">Sunny Travel</CompanyName>" &
              "<AddressInfo UseType=""2""><AddressLine>PO Box 12</AddressLine><CityName>Durban</CityName><PostalCode>4001</PostalCode></AddressInfo>" &
              "<TelephoneInfo PhoneTechType=""1"" PhoneNumber=""0315551234""/><TelephoneInfo PhoneTechType=""3"" PhoneNumber=""0315559999""/>" &
              "<Email>bookings@sunny.example</Email>" &
              "<PaymentForm><DirectBill DirectBill_ID=""ACC42""/></PaymentForm>" &
              "<ContactPerson><PersonName><GivenName>Jane</GivenName><Surname>Dube</Surname></PersonName></ContactPerson>" &
              "</CompanyInfo><TPA_Extensions><TaxID>4123456789</TaxID></TPA_Extensions></Profile></OTA_ProfileCreateRQ>")
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-ProfileResponse.xml")))
        Assert.Equal(code, reply.SelectSingleNode("/o:ProfileResponse/o:UniqueID[@Type='3']/@ID", Ns(reply)).Value)

        Dim p = TestDb.Rows("BririRoRes", "SELECT * FROM Profile WHERE Type = '3' AND Code = @p0", code)
        Assert.Equal(1, p.Rows.Count)
        Assert.Equal("Sunny Travel", p.Rows(0)("Name").ToString())
        Assert.Equal("PO Box 12", p.Rows(0)("PostalAdd1").ToString())
        Assert.Equal("Durban", p.Rows(0)("PostalCity").ToString())
        Assert.Equal("0315551234", p.Rows(0)("Tel").ToString())
        Assert.Equal("0315559999", p.Rows(0)("Fax").ToString())
        Assert.Equal("Direct Bill", p.Rows(0)("PayForm").ToString())
        Assert.Equal("ACC42", p.Rows(0)("AcctNo").ToString())
        Assert.Equal("Dube", p.Rows(0)("ContactSN").ToString())
        Assert.Equal("4123456789", p.Rows(0)("VatNo").ToString())
    End Sub

    <Fact>
    Public Sub RatePlanNotificationIsStoredAndAcknowledged()
        StartOnce()
        Prepare()
        Dim code = "BAR" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
        Queue("<OTA_HotelRatePlanNotifRQ xmlns=""" & OtaNs & """ EchoToken=""echo-rate"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2"">" &
              "<RatePlans HotelCode=""TESTHOTEL""><RatePlan RatePlanCode=""" & code & """ Start=""" & Ymd(busDate) & """ End=""" & Ymd(busDate.AddMonths(2)) & """ CurrencyCode=""ZAR"" IsCommissionable=""true"">" &
              "<BookingRules><BookingRule><DOW_Restrictions><AvailableDaysOfWeek Mon=""true"" Tue=""true"" Weds=""false"" Thur=""false"" Fri=""true"" Sat=""true"" Sun=""false""/></DOW_Restrictions></BookingRule></BookingRules>" &
              "<Rates><Rate MaxGuestApplicable=""2"" Mon=""true"" Tue=""true"" Fri=""true"" Sat=""true"">" &
              "<BaseByGuestAmts><BaseByGuestAmt AmountBeforeTax=""900.00"" AmountAfterTax=""1026.00"" NumberOfGuests=""2"" AgeQualifyingCode=""10"" DecimalPlaces=""2""><Taxes Amount=""126.00""/></BaseByGuestAmt></BaseByGuestAmts>" &
              "</Rate></Rates>" &
              "<SellableProducts><SellableProduct><GuestRoom><Room RoomType=""DBL""/></GuestRoom></SellableProduct></SellableProducts>" &
              "</RatePlan></RatePlans></OTA_HotelRatePlanNotifRQ>")
        Dim reply = Load(PollCycle().Single(Function(f) f.EndsWith("-RatePlanResponse.xml")))
        Assert.NotNull(reply.SelectSingleNode("/o:RatePlanResponse/o:Success", Ns(reply)))

        Dim plans = TestDb.Rows(HotelDb, "SELECT * FROM RatePlans WHERE RatePlanCode = @p0", code)
        Assert.Equal(1, plans.Rows.Count)
        Assert.Equal(TestDBid, CInt(plans.Rows(0)("DBid")))
        Assert.Equal("ZAR", plans.Rows(0)("Currency").ToString())
        Assert.Equal(busDate.Date, CDate(plans.Rows(0)("StartDate")).Date)
        Dim rate = TestDb.Rows(HotelDb, "SELECT * FROM RatePlan WHERE RatePlansID = @p0", plans.Rows(0)("Unqid"))
        Assert.Equal(1, rate.Rows.Count)
        Assert.Equal(1026D, CDec(rate.Rows(0)("AmtAfterTax")))
        Assert.Equal(900D, CDec(rate.Rows(0)("AmtBeforeTax")))
        Assert.Equal(126D, CDec(rate.Rows(0)("TaxAmt")))
        Assert.Equal(2, CInt(rate.Rows(0)("NoGuests")))
        Assert.Equal("DBL", rate.Rows(0)("RoomType").ToString())
        Assert.NotEmpty(TestDb.Rows(HotelDb, "SELECT * FROM eResLog WHERE RecType = 'New rate plans received'").Rows)
    End Sub

    <Fact>
    Public Sub UnsupportedMessageGetsThe9002Notice()
        StartOnce()
        Prepare()
        Queue("<OTA_HotelAvailNotifRQ xmlns=""" & OtaNs & """ EchoToken=""echo-x"" SequenceNmbr=""SEQ"" Target=""Production"" Version=""1.2""><AvailStatusMessages/></OTA_HotelAvailNotifRQ>")
        Dim posted = PollCycle()
        Dim notice = posted.Single(Function(f) f.EndsWith("-Notice.txt"))
        Assert.StartsWith("9002:XML Unsupported OTA Message Type", File.ReadAllText(notice))
    End Sub

    <Fact>
    Public Sub NothingWaitingPostsNothing()
        StartOnce()
        Prepare()
        Assert.Empty(Directory.GetFiles(Path.Combine(EresDir, "inbox")).Where(Function(f) Not Path.GetFileName(f).StartsWith(".")))
        Assert.Empty(PollCycle())
    End Sub
#End Region

#Region "Availability upload"
    ''' <summary>The STD room type's inventories (start, end, available, sold) in the uploads posted.</summary>
    Private Shared Function StdInventories(ByVal posted As List(Of String)) As List(Of String)
        Dim found As New List(Of String)
        For Each f In posted.Where(Function(x) x.EndsWith("-OTA_HotelInvCountNotifRQ.xml"))
            Dim x = Load(f)
            Dim m = Ns(x)
            For Each inv As XmlNode In x.SelectNodes("//o:Inventory[o:StatusApplicationControl/@InvTypeCode='STD']", m)
                Dim s = inv.SelectSingleNode("o:StatusApplicationControl", m)
                found.Add(s.Attributes("Start").Value & ".." & s.Attributes("End").Value &
                          " avail " & inv.SelectSingleNode("o:InvCounts/o:InvCount[@CountType='1']/@Count", m).Value &
                          " sold " & inv.SelectSingleNode("o:InvCounts/o:InvCount[@CountType='4']/@Count", m).Value)
            Next
        Next
        Return found
    End Function

    <Fact>
    Public Sub AvailabilityChangesAreUploadedAndAnUnchangedListSendsNothing()
        StartOnce()
        Prepare()
        Dim cache = Path.Combine(RunDir, "eres-test-temp", "AvailLst_eRes.sti" & TestDBid)
        If File.Exists(cache) Then File.Delete(cache)
        TestDb.Execute(HotelDb, "DELETE FROM RoomStatus")
        Dim dueNow = Sub() TestDb.Execute("BririRoRes", "UPDATE Config SET LastFullUpdate = @p0 WHERE DBid = @p1", Now.AddMinutes(-30), TestDBid)
        ' The period is the business date up to MakeAvailable (1) month on, less its last day.
        Dim last = busDate.AddDays((busDate.AddMonths(1) - busDate).Days - 1)

        dueNow()
        Dim first = StdInventories(PollCycle())
        Assert.Equal({Ymd(busDate) & ".." & Ymd(last) & " avail 3 sold 0"}, first.ToArray())
        Assert.True(CDate(TestDb.Rows("BririRoRes", "SELECT LastFullUpdate FROM Config WHERE DBid = @p0", TestDBid).Rows(0)(0)) > Now.AddMinutes(-5))

        ' Nothing changed: the list matches the last one sent, so nothing is uploaded.
        dueNow()
        Assert.Empty(PollCycle().Where(Function(f) f.EndsWith("-OTA_HotelInvCountNotifRQ.xml")))

        ' STD1 out of order for two nights: those days go up with one room less.
        TestDb.Execute(HotelDb, "INSERT INTO RoomStatus (RoomName, StatusID, StatusName, StartDate, EndDate) VALUES ('STD1', 1, 'Maintenance', @p0, @p1)", busDate.AddDays(5), busDate.AddDays(7))
        dueNow()
        Assert.Equal({Ymd(busDate) & ".." & Ymd(busDate.AddDays(4)) & " avail 3 sold 0",
                      Ymd(busDate.AddDays(5)) & ".." & Ymd(busDate.AddDays(6)) & " avail 2 sold 0",
                      Ymd(busDate.AddDays(7)) & ".." & Ymd(last) & " avail 3 sold 0"}, StdInventories(PollCycle()).ToArray())
        TestDb.Execute(HotelDb, "DELETE FROM RoomStatus")

        ' Due every 60 minutes and last sent two hours ago: the list, back as it was, goes up.
        TestDb.Execute("BririRoRes", "UPDATE Config SET SendFullUpdates = 60, LastFullUpdate = @p0 WHERE DBid = @p1", Now.AddMinutes(-120), TestDBid)
        Try
            Assert.Equal({Ymd(busDate) & ".." & Ymd(last) & " avail 3 sold 0"}, StdInventories(PollCycle()).ToArray())
        Finally
            TestDb.Execute("BririRoRes", "UPDATE Config SET SendFullUpdates = 1 WHERE DBid = @p0", TestDBid)
        End Try
    End Sub

    <Fact>
    Public Sub NotDueYetUploadsNothing()
        StartOnce()
        Prepare()
        TestDb.Execute("BririRoRes", "UPDATE Config SET LastFullUpdate = @p0 WHERE DBid = @p1", Now, TestDBid)
        Assert.Empty(PollCycle())
    End Sub
#End Region

#Region "eRes database start"
    <Fact>
    Public Sub LoadeResDatabaseCreatesTheSchemaAndProcedures()
        StartOnce()
        Prepare()
        Dim procs = TestDb.Rows("BririRoRes", "SELECT ROUTINE_NAME FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME LIKE '%[_]sp'").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToList()
        ' A new eRes database: no version table and none of the procedures.
        TestDb.Execute("BririRoRes", "DROP TABLE erOptions")
        For Each p In procs
            TestDb.Execute("BririRoRes", "DROP PROCEDURE " & p)
        Next
        Assert.Empty(TestDb.Rows("BririRoRes", "SELECT ROUTINE_NAME FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME LIKE '%[_]sp'").Rows)

        Prepare()

        Dim ver = TestDb.Rows("BririRoRes", "SELECT AuxS1, AuxS2, AuxL1, AuxL2 FROM erOptions WHERE ProcessName = 'DBversion'")
        Assert.Equal(1, ver.Rows.Count)
        Assert.Equal("1.0.3", ver.Rows(0)("AuxS1").ToString())
        Assert.Equal(3, CInt(ver.Rows(0)("AuxL2")))
        Dim made = TestDb.Rows("BririRoRes", "SELECT ROUTINE_NAME, ROUTINE_DEFINITION FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME LIKE '%[_]sp'")
        Assert.Equal(31, made.Rows.Count)
        Assert.All(made.Rows.Cast(Of DataRow), Sub(r) Assert.StartsWith("/**Version=", r("ROUTINE_DEFINITION").ToString().TrimStart()))
        ' The procedures the interface calls by its resource names work on the new database.
        Assert.Equal("eRes Test Hotel", SeltaRel.Config.Create(TestDBid).CompanyName)
    End Sub

    <Fact>
    Public Sub AnOutdatedProcedureIsReplaced()
        StartOnce()
        Prepare()
        TestDb.Execute("BririRoRes", "DROP PROCEDURE ConfigRetrieveByID_sp")
        TestDb.Execute("BririRoRes", "EXEC dbo.sp_executesql @statement = N'/**Version=200001011**Name=ConfigRetrieveByID_sp**/ CREATE PROCEDURE dbo.ConfigRetrieveByID_sp (@DBid int) AS SELECT DBid FROM [Config] WHERE DBid = -1'")
        Prepare()
        Dim def = TestDb.Rows("BririRoRes", "SELECT ROUTINE_DEFINITION FROM INFORMATION_SCHEMA.ROUTINES WHERE ROUTINE_NAME = 'ConfigRetrieveByID_sp'").Rows(0)(0).ToString()
        Assert.Contains("Version=200907311", def)
        Assert.True(SeltaRel.Config.Create(TestDBid).Exist)
    End Sub
#End Region

End Class
