Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Xml

''' <summary>
''' GMin1sol's timer uploads availability changes to the In1 channel and turns the bookings
''' it fetches into reservations, against the SQL Server stand-in (stubs/SqlServer), the In1 stand-in
''' (stubs/In1, on its default port 8443) and the hotel and channel settings of the In1 hotel set-up
''' stand-in (stubs/hotelsetup, for In1), each started by its script as the README does. Each test opens the
''' program's window (its Load: the GM start and the channel checks), then fires the window's timer,
''' whose tick does the work. Bookings are queued in the In1 stand-in's inbox from the example booking
''' In1/Booking-IN1-1001.xml; what a test adds to the hotel database it removes again.
''' </summary>
Public Class In1Tests

    Private Shared ReadOnly HotelDb As String = If(Environment.GetEnvironmentVariable("GM_HOTEL_DB"), "GMhotel")
    ''' <summary>The In1 channel's Config DBid as stubs/hotelsetup/setup In1 writes it.</summary>
    Private Shared ReadOnly DBid As Integer = CInt(If(Environment.GetEnvironmentVariable("IN1_DBID"), "2"))

    Private Shared prepared As Boolean = False

    Private Shared ReadOnly Property In1Dir As String
        Get
            Return Path.Combine(RunDir, "in1")
        End Get
    End Property

    ''' <summary>
    ''' Starts the SQL Server and In1 stand-ins, writes the GHM\DBase1 slot and the In1 hotel and channel
    ''' settings (all idempotent). The program keeps its availability snapshot in %temp%; here that is a
    ''' folder of the run.
    ''' </summary>
    Private Shared Sub Prepare()
        If prepared Then Return
        ' A password with "&" and "+" in it reaches the channel only when the form fields are URL-encoded.
        Environment.SetEnvironmentVariable("IN1_PASSWORD", "gmin1&pass+1")
        TestDb.RunScript("stubs/SqlServer/start")
        TestDb.RunScript("stubs/In1/start")
        TestDb.RunScript("stubs/GHMsettings/set")
        TestDb.RunScript("stubs/hotelsetup/setup", "In1")
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("temp")) Then
            Directory.CreateDirectory(Path.Combine(In1Dir, "temp"))
            Environment.SetEnvironmentVariable("temp", Path.Combine(In1Dir, "temp"))
        End If
        prepared = True
    End Sub

#Region "Database"
    Private Shared Function BusDate() As Date
        Return CDate(TestDb.Scalar(HotelDb, "SELECT AuxDate1 FROM Options WHERE ProcessName = @p0", "BusDate")).Date
    End Function

    ''' <summary>The RecType texts the interface logged in the hotel's eResLog for an In1 booking.</summary>
    Private Shared Function LogFor(ByVal bookingId As String) As List(Of String)
        Return TestDb.Rows(HotelDb, "SELECT RecType FROM eResLog WHERE eResNo = @p0 ORDER BY Unqid", bookingId).Rows.Cast(Of DataRow).Select(Function(r) r("RecType").ToString).ToList()
    End Function

    Private Shared Function ReservationsFor(ByVal bookingId As String) As DataTable
        Return TestDb.Rows(HotelDb, "SELECT * FROM Reservation WHERE AltType = @p0 AND AltKey = @p1", "In1", bookingId)
    End Function

    ''' <summary>Removes what an import of these bookings left in the hotel database.</summary>
    Private Shared Sub RemoveBookings(ByVal ParamArray bookingIds() As String)
        For Each id In bookingIds
            For Each res As DataRow In ReservationsFor(id).Rows
                Dim resNo = res("ResNumber").ToString
                For Each g As DataRow In TestDb.Rows(HotelDb, "SELECT Addid FROM GuestRoomOccupation WHERE ResNumber = @p0", resNo).Rows
                    TestDb.Execute(HotelDb, "DELETE FROM MoreGuest WHERE Addid = @p0", g("Addid"))
                    TestDb.Execute(HotelDb, "DELETE FROM Guest WHERE AddID = @p0", g("Addid"))
                Next
                TestDb.Execute(HotelDb, "DELETE FROM RatePerDayAccom WHERE ResNo = @p0", resNo)
                TestDb.Execute(HotelDb, "DELETE FROM Payment WHERE ResNumber = @p0", resNo)
                TestDb.Execute(HotelDb, "DELETE FROM GuestRoomOccupation WHERE ResNumber = @p0", resNo)
                TestDb.Execute(HotelDb, "DELETE FROM Reservation WHERE ResNumber = @p0", resNo)
            Next
            TestDb.Execute(HotelDb, "DELETE FROM eResLog WHERE eResNo = @p0", id)
            Dim waiting = Path.Combine(In1Dir, "inbox", id & ".xml")
            If File.Exists(waiting) Then File.Delete(waiting)
        Next
    End Sub
#End Region

#Region "The program and the channel"
    ''' <summary>Opens GMin1sol's window (its Load runs the start-up), runs body, and closes it.</summary>
    Private Shared Sub WithInterface(ByVal body As Action(Of Global.GMin1sol.GMin1WIN))
        Prepare()
        Using f As New Global.GMin1sol.GMin1WIN
            f.Show()
            Try
                body(f)
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    ''' <summary>One tick of the window's polling timer, raised on the timer itself.</summary>
    Private Shared Sub Tick(ByVal f As Global.GMin1sol.GMin1WIN)
        Dim timer = CType(f.GetType().GetProperty("Timer", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f), Windows.Forms.Timer)
        GetType(Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A booking in the In1 feed's form: the example booking with this id, creation time, arrival and
    ''' nights, room code (InvBlockCode) and room name, one room for two adults at 120.00 a night with a
    ''' 50.00 deposit.
    ''' </summary>
    Private Shared Function Booking(ByVal id As String, ByVal created As Date, ByVal arrival As Date, ByVal nights As Integer, ByVal invCode As String, ByVal roomName As String) As String
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(AppContext.BaseDirectory, "In1", "Booking-IN1-1001.xml"))
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("o", "http://www.opentravel.org/OTA/2003/05")
        Dim res = doc.SelectSingleNode("//o:HotelReservation", ns)
        res.Attributes("CreateDateTime").Value = created.ToString("yyyy-MM-dd'T'HH:mm:ss")
        res.SelectSingleNode("o:UniqueID", ns).Attributes("ID").Value = id
        res.SelectSingleNode(".//o:RoomType", ns).Attributes("InvBlockCode").Value = invCode
        res.SelectSingleNode(".//o:RoomDescription", ns).Attributes("Name").Value = roomName
        res.SelectSingleNode(".//o:Rate", ns).Attributes("EffectiveDate").Value = arrival.ToString("yyyy-MM-dd")
        res.SelectSingleNode(".//o:TimeSpan", ns).Attributes("Start").Value = arrival.ToString("yyyy-MM-dd")
        res.SelectSingleNode(".//o:TimeSpan", ns).Attributes("End").Value = arrival.AddDays(nights).ToString("yyyy-MM-dd")
        Return doc.OuterXml
    End Function

    ''' <summary>Queues a booking file in the In1 stand-in's inbox, as the channel would hold it.</summary>
    Private Shared Sub Queue(ByVal id As String, ByVal booking As String)
        File.WriteAllText(Path.Combine(In1Dir, "inbox", id & ".xml"), booking)
    End Sub

    Private Shared Function NewId() As String
        Return "IN1-T" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>Availability uploads the In1 stand-in has received, oldest first.</summary>
    Private Shared Function AvailabilityUploads() As List(Of String)
        Return Directory.GetFiles(Path.Combine(In1Dir, "outbox"), "*-Availability.xml").OrderBy(Function(f) f).ToList()
    End Function

    ''' <summary>Where the program keeps its availability snapshot for the channel: %temp%\AvailLst.sti&lt;DBid&gt;.</summary>
    Private Shared Function SnapshotFile() As String
        Return Environment.GetEnvironmentVariable("temp") & "\" & "AvailLst.sti" & DBid.ToString
    End Function

    ''' <summary>Asserts that the booking was rejected with the OTA text of its error: logged, and no reservation.</summary>
    Private Shared Sub AssertRejected(ByVal id As String, ByVal errText As String)
        Assert.Contains("* Error: " & errText, LogFor(id))
        Assert.DoesNotContain("New reservation from In1", LogFor(id))
        Assert.Equal(0, ReservationsFor(id).Rows.Count)
        Assert.True(File.Exists(Path.Combine(In1Dir, "done", id & ".xml")), "the booking was fetched")
    End Sub
#End Region

    ' ---- Availability upload -----------------------------------------------------------------

    <Fact>
    Public Sub ChangedAvailabilityIsUploadedInPagesOfTenAndAnUnchangedOneIsNot()
        Dim room = "101"
        WithInterface(
            Sub(f)
                ' The first tick after start has no snapshot to compare with: the whole list goes.
                Tick(f)
                Assert.True(File.Exists(SnapshotFile()), "snapshot written")
                Dim snapshot = File.ReadAllBytes(SnapshotFile())
                Dim before = AvailabilityUploads()
                ' The change: room 101 out of order on six separate days late in the year ahead, which
                ' splits its type's availability into more than ten date ranges.
                Dim day0 = BusDate()
                Try
                    For i As Integer = 1 To 6
                        TestDb.Execute(HotelDb, "INSERT INTO RoomStatus (RoomName, StatusID, StatusName, AllotUnqID, StartDate, EndDate) VALUES (@p0, @p1, @p2, 0, @p3, @p4)",
                             room, 9000 + i, "In1 test", day0.AddDays(300 + 10 * i), day0.AddDays(301 + 10 * i))
                    Next
                    Tick(f)
                    Dim sent = AvailabilityUploads().Except(before).ToList()
                    Dim ranges = CInt(TestDb.Scalar("BririRoRes", "SELECT COUNT(*) FROM AvailabilitySumm WHERE DBid = @p0", DBid))
                    Assert.True(ranges > 10, "more than one page of ranges: " & ranges)
                    Assert.Equal((ranges + 9) \ 10, sent.Count)
                    Dim inventories As Integer = 0
                    For Each upload In sent
                        Dim doc As New XmlDocument
                        doc.Load(upload)
                        Assert.Equal("Availability", doc.DocumentElement("CallType").InnerText)
                        Dim page = doc.GetElementsByTagName("Inventory").Count
                        Assert.InRange(page, 1, 10)
                        inventories += page
                        Assert.Equal("GMH1", CType(doc.GetElementsByTagName("Inventories")(0), XmlElement).GetAttribute("HotelCode"))
                    Next
                    Assert.Equal(ranges, inventories)
                    ' The day room 101 is out is a range of its own, with one DBL room less to sell than
                    ' the range before it.
                    Dim dbl = sent.SelectMany(Function(u) XDocument.Load(u).Descendants().Where(Function(e) e.Name.LocalName = "Inventory")) _
                                  .Select(Function(e) New With {
                                      .Control = e.Descendants().First(Function(c) c.Name.LocalName = "StatusApplicationControl"),
                                      .Count = CInt(e.Descendants().First(Function(c) c.Name.LocalName = "InvCount").Attribute("Count").Value)}) _
                                  .Where(Function(x) x.Control.Attribute("InvCode").Value = "DBL").ToList()
                    Dim outDay = day0.AddDays(310)
                    Dim outRange = dbl.Single(Function(x) x.Control.Attribute("Start").Value = outDay.ToString("yyyy-MM-dd"))
                    Assert.Equal(outDay.ToString("yyyy-MM-dd"), outRange.Control.Attribute("End").Value)
                    Dim dayBefore = dbl.Single(Function(x) x.Control.Attribute("End").Value = outDay.AddDays(-1).ToString("yyyy-MM-dd"))
                    Assert.Equal(dayBefore.Count - 1, outRange.Count)
                    Assert.NotEqual(snapshot, File.ReadAllBytes(SnapshotFile()))
                    Assert.Contains("Availability successfuly sent.", TestDb.Rows(HotelDb, "SELECT RecType FROM eResLog WHERE UpdateTime >= @p0", Now.AddMinutes(-2)).Rows.Cast(Of DataRow).Select(Function(r) r("RecType").ToString))

                    ' Nothing changed since: nothing is sent, and only the check time moves.
                    Dim uploads = AvailabilityUploads().Count
                    Dim lastFull = CDate(TestDb.Scalar("BririRoRes", "SELECT LastFullUpdate FROM [Config] WHERE DBid = @p0", DBid))
                    Dim lastCheck = CDate(TestDb.Scalar("BririRoRes", "SELECT LastAvailCheck FROM [Config] WHERE DBid = @p0", DBid))
                    Threading.Thread.Sleep(1100)
                    Tick(f)
                    Assert.Equal(uploads, AvailabilityUploads().Count)
                    Assert.Equal(lastFull, CDate(TestDb.Scalar("BririRoRes", "SELECT LastFullUpdate FROM [Config] WHERE DBid = @p0", DBid)))
                    Assert.True(CDate(TestDb.Scalar("BririRoRes", "SELECT LastAvailCheck FROM [Config] WHERE DBid = @p0", DBid)) > lastCheck)
                Finally
                    TestDb.Execute(HotelDb, "DELETE FROM RoomStatus WHERE RoomName = @p0 AND StatusName = @p1", room, "In1 test")
                End Try
            End Sub)
    End Sub

    ' ---- Booking import ----------------------------------------------------------------------

    <Fact>
    Public Sub QueuedBookingBecomesReservationWithGuestRatesDepositAndLog()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Dim arrival = BusDate().AddDays(150)
                    Queue(id, Booking(id, Now, arrival, 2, "DBL", "Double"))
                    Tick(f)

                    Dim res = ReservationsFor(id)
                    Assert.Equal(1, res.Rows.Count)
                    Dim r = res.Rows(0)
                    Dim resNo = r("ResNumber").ToString
                    Assert.Equal(arrival, CDate(r("ArrivalDate")).Date)
                    Assert.Equal(arrival.AddDays(2), CDate(r("DepartureDate")).Date)
                    Assert.Equal(2, CInt(r("NumberOfGuests")))
                    Assert.Equal(50D, CDec(r("DepAmt")))
                    Assert.Equal("Internet", r("ReservationType").ToString)
                    Assert.Equal("In1 Deposit", r("PaymentType").ToString)
                    Assert.Contains("In1 resno : " & id, r("ContactNumber").ToString)
                    Assert.StartsWith("Bed and breakfast", r("SpecialInstructions").ToString)
                    Assert.Contains("Late arrival", r("SpecialInstructions").ToString)

                    Dim gro = TestDb.Rows(HotelDb, "SELECT * FROM GuestRoomOccupation WHERE ResNumber = @p0", resNo)
                    Assert.Equal(1, gro.Rows.Count)
                    Assert.Equal("DBL", gro.Rows(0)("RoomType").ToString)
                    Assert.Contains(gro.Rows(0)("RoomName").ToString, {"101", "102", "103"})
                    Assert.Equal(120D, CDec(gro.Rows(0)("QuotedRoomRate")))
                    Assert.Equal(60D, CDec(gro.Rows(0)("Rate1")))
                    Assert.Equal("In1", gro.Rows(0)("RoomRateDesc").ToString)

                    Dim rates = TestDb.Rows(HotelDb, "SELECT PostDate, Rate FROM RatePerDayAccom WHERE ResNo = @p0 ORDER BY PostDate", resNo)
                    Assert.Equal({CInt(arrival.ToString("yyyyMMdd")), CInt(arrival.AddDays(1).ToString("yyyyMMdd"))}, rates.Rows.Cast(Of DataRow).Select(Function(x) CInt(x("PostDate"))).ToArray())
                    Assert.All(rates.Rows.Cast(Of DataRow), Sub(x) Assert.Equal(120D, CDec(x("Rate"))))

                    Dim guest = TestDb.Rows(HotelDb, "SELECT g.Surname, g.Initials, g.GuestHomeAddress3, m.Email, m.TelCell FROM Guest g, MoreGuest m WHERE g.AddID = @p0 AND m.Addid = g.AddID", gro.Rows(0)("Addid"))
                    Assert.Equal("SMITH", guest.Rows(0)("Surname").ToString)
                    Assert.Equal("ANNA", guest.Rows(0)("Initials").ToString)
                    Assert.Equal("Cape Town", guest.Rows(0)("GuestHomeAddress3").ToString)
                    Assert.Equal("anna.smith@mail.example", guest.Rows(0)("Email").ToString)
                    Assert.Equal("082 555 0102", guest.Rows(0)("TelCell").ToString)

                    Dim pay = TestDb.Rows(HotelDb, "SELECT Amount, Comment, PayMemo, PaymentTypeName FROM Payment WHERE ResNumber = @p0", resNo)
                    Assert.Equal(1, pay.Rows.Count)
                    Assert.Equal(50D, CDec(pay.Rows(0)("Amount")))
                    Assert.Equal("Deposit Received", pay.Rows(0)("Comment").ToString)
                    Assert.Equal("Web deposit", pay.Rows(0)("PayMemo").ToString)

                    Assert.Equal({"New reservation from In1"}, LogFor(id).ToArray())
                    Assert.Equal(resNo, TestDb.Scalar(HotelDb, "SELECT ResNo FROM eResLog WHERE eResNo = @p0", id).ToString)
                    Assert.True(File.Exists(Path.Combine(In1Dir, "done", id & ".xml")), "the booking was fetched")
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ASecondRateFromTheSecondNightPricesThatNight()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Dim arrival = BusDate().AddDays(180)
                    Dim doc As New XmlDocument
                    doc.LoadXml(Booking(id, Now, arrival, 2, "DBL", "Double"))
                    Dim rate = doc.GetElementsByTagName("Rate")(0)
                    Dim second = rate.CloneNode(True)
                    second.Attributes("EffectiveDate").Value = arrival.AddDays(1).ToString("yyyy-MM-dd")
                    second.FirstChild.Attributes("AmountAfterTax").Value = "150.00"
                    rate.ParentNode.AppendChild(second)
                    Queue(id, doc.OuterXml)
                    Tick(f)

                    Dim res = ReservationsFor(id)
                    Assert.Equal(1, res.Rows.Count)
                    Dim rates = TestDb.Rows(HotelDb, "SELECT Rate FROM RatePerDayAccom WHERE ResNo = @p0 ORDER BY PostDate", res.Rows(0)("ResNumber"))
                    Assert.Equal({120D, 150D}, rates.Rows.Cast(Of DataRow).Select(Function(x) CDec(x("Rate"))).ToArray())
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UnmappedRoomCodeFallsBackToTheRoomTypeName()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Queue(id, Booking(id, Now, BusDate().AddDays(155), 1, "NOSUCHCODE", "DBL"))
                    Tick(f)
                    Dim res = ReservationsFor(id)
                    Assert.Equal(1, res.Rows.Count)
                    Assert.Equal("DBL", TestDb.Scalar(HotelDb, "SELECT RoomType FROM GuestRoomOccupation WHERE ResNumber = @p0", res.Rows(0)("ResNumber")).ToString)
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub SameBookingAgainIsRejectedAsDuplicate94()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Dim booking_ = Booking(id, Now, BusDate().AddDays(160), 2, "DBL", "Double")
                    Queue(id, booking_)
                    Tick(f)
                    Assert.Equal(1, ReservationsFor(id).Rows.Count)
                    File.Delete(Path.Combine(In1Dir, "done", id & ".xml"))
                    Queue(id, booking_)
                    Tick(f)
                    Assert.Contains("* Error: Duplicate booking", LogFor(id))
                    Assert.Equal(1, ReservationsFor(id).Rows.Count)
                    Assert.Equal(1, LogFor(id).Where(Function(t) t = "New reservation from In1").Count())
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub BookingCreatedBeforeTheBusinessDateIsRejected254()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Queue(id, Booking(id, BusDate().AddDays(-1).AddHours(12), BusDate().AddDays(165), 2, "DBL", "Double"))
                    Tick(f)
                    AssertRejected(id, "Reservation date has passed")
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UnknownRoomTypeIsRejected116()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    Queue(id, Booking(id, Now, BusDate().AddDays(170), 2, "NOSUCHCODE", "Penthouse"))
                    Tick(f)
                    AssertRejected(id, "Category of room/unit invalid")
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub BookingNoRoomCanBeAssignedToIsRejected104()
        Dim id = NewId()
        WithInterface(
            Sub(f)
                Try
                    ' STE is a mapped room type with no rooms.
                    Queue(id, Booking(id, Now, BusDate().AddDays(175), 2, "STE", "Suite"))
                    Tick(f)
                    AssertRejected(id, "Accommodation - no availability")
                    Assert.DoesNotContain("* Error: Category of room/unit invalid", LogFor(id))
                Finally
                    RemoveBookings(id)
                End Try
            End Sub)
    End Sub

End Class
