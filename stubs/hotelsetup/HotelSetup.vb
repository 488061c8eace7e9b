' Hotel set-up stand-in: stands in for what Guest Manager's own set-up (not in this repo) would have
' entered before a channel interface runs (GMin1sol for In1, BririRoRES for eRes), for this project's tests
' and runs. It is not part of Guest Manager. Run as: HotelSetup.exe In1|eRes (stubs/hotelsetup/setup).
'
' The hotel database of the GHM\DBase1 slot is GM_HOTEL_DB (default GMhotel, which the SQL Server stand-in
' makes from db/GMhotel.sql when it is first opened). In it, where missing: the business date (today),
' per-day rates on, the channel's room types (In1: DBL with rooms 101-103 and STE without rooms; eRes: DBL
' with rooms 101-103), the room rate <channel>/Standard, the pay types Cash and "<channel> Deposit", the
' reservation type Internet, and for eRes the reservation subtype Default and the currency ZAR.
' In the channel database BririRoRes: the channel's Config row, replaced each run, pointing at that hotel
' database and at the channel's stand-in, and its RoomTypes map (each room type to itself):
'   In1:  DBid IN1_DBID (default 2), localhost:IN1_PORT (8443), IN1_USER / IN1_PASSWORD (gmin1 / gmin1pass),
'         hotel code IN1_HOTELCODE (GMH1), polling on every timer tick.
'   eRes: DBid ERES_DBID (default 1), localhost:ERES_PORT (8081), ERES_USER / ERES_PASSWORD (gmeres /
'         gmerespw), hotel code ERES_HOTELCODE (GMH1), polling every minute and sending availability for
'         one month.
' It connects to the SQL Server stand-in the way the programs do: this machine's name (with GM_SQL_PORT
' when not 1433), login GM_SA_USER / GM_SA_PASSWORD. Values go in as parameters.

Module HotelSetup

    Private ReadOnly LowDate As New Date(1899, 12, 31, 0, 0, 1)

    ''' <summary>What differs between the channels.</summary>
    Private Class Channel
        Public Name, EnvPrefix, DBid, Port, User, Password As String
        Public RoomTypes As String()
        Public CheckComms, MakeAvailable, SendFullUpdates As Integer
        Public ResSubType As String
        Public SubTypeAndCurrency As Boolean
    End Class

    Private ReadOnly Channels As New Dictionary(Of String, Channel)(StringComparer.OrdinalIgnoreCase) From {
        {"In1", New Channel With {.Name = "In1", .EnvPrefix = "IN1", .DBid = "2", .Port = "8443", .User = "gmin1", .Password = "gmin1pass",
                                  .RoomTypes = {"DBL", "STE"}, .CheckComms = 0, .MakeAvailable = 6, .SendFullUpdates = 0, .ResSubType = "2", .SubTypeAndCurrency = False}},
        {"eRes", New Channel With {.Name = "eRes", .EnvPrefix = "ERES", .DBid = "1", .Port = "8081", .User = "gmeres", .Password = "gmerespw",
                                   .RoomTypes = {"DBL"}, .CheckComms = 1, .MakeAvailable = 1, .SendFullUpdates = 1, .ResSubType = "1", .SubTypeAndCurrency = True}}}

    Function Env(ByVal name As String, ByVal def As String) As String
        Dim v As String = Environment.GetEnvironmentVariable(name)
        If String.IsNullOrEmpty(v) Then Return def
        Return v
    End Function

    Function Main(ByVal args As String()) As Integer
        Dim ch As Channel = Nothing
        If args.Length <> 1 OrElse Not Channels.TryGetValue(args(0), ch) Then
            Console.Error.WriteLine("usage: setup In1|eRes")
            Return 2
        End If
        Dim port As String = Env("GM_SQL_PORT", "1433")
        Dim server As String = Environment.MachineName & If(port = "1433", "", "," & port)
        Dim user As String = Env("GM_SA_USER", "sa")
        Dim password As String = Env("GM_SA_PASSWORD", "SaPass123")
        Dim hotelDb As String = Env("GM_HOTEL_DB", "GMhotel")
        Dim dbid As Integer = CInt(Env(ch.EnvPrefix & "_DBID", ch.DBid))
        Try
            Using c As SqlConnection = Open(server, hotelDb, user, password)
                SetUpHotel(c, ch)
            End Using
            Using c As SqlConnection = Open(server, "BririRoRes", user, password)
                SetUpChannel(c, ch, dbid, server, hotelDb, user, password)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ch.Name & " hotel set-up failed: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine(ch.Name & " channel DBid " & dbid & " -> " & server & "/" & hotelDb & ", engine localhost:" & Env(ch.EnvPrefix & "_PORT", ch.Port))
        Return 0
    End Function

    Private Function Open(ByVal server As String, ByVal db As String, ByVal user As String, ByVal password As String) As SqlConnection
        Dim b As New SqlConnectionStringBuilder
        b.DataSource = server
        b.InitialCatalog = db
        b.UserID = user
        b.Password = password
        b.Pooling = False
        Dim c As New SqlConnection(b.ConnectionString)
        c.Open()
        Return c
    End Function

    Private Sub SetUpHotel(ByVal c As SqlConnection, ByVal ch As Channel)
        If Count(c, "SELECT COUNT(*) FROM Options WHERE ProcessName = @p0", "BusDate") = 0 Then
            Exec(c, "INSERT INTO Options (ProcessName, AuxDate1, AuxDate2, AuxL1, AuxL2, AuxS1, AuxS2) VALUES (@p0, @p1, @p1, 0, 0, '', '')", "BusDate", Today)
        End If
        If Count(c, "SELECT COUNT(*) FROM Options WHERE ProcessName = @p0", "RatePerDay") = 0 Then
            Exec(c, "INSERT INTO Options (ProcessName, AuxDate1, AuxDate2, AuxL1, AuxL2, AuxS1, AuxS2) VALUES (@p0, @p1, @p1, 0, 0, @p2, '')", "RatePerDay", LowDate, "Yes")
        End If
        For Each t As String In ch.RoomTypes
            If Count(c, "SELECT COUNT(*) FROM RoomType WHERE TypeName = @p0", t) = 0 Then
                Exec(c, "INSERT INTO RoomType (TypeName, ConfYN, RoomShortType, WebRoomType) VALUES (@p0, 'N', @p0, @p0)", t)
            End If
        Next
        For i As Integer = 1 To 3
            Dim room As String = (100 + i).ToString
            If Count(c, "SELECT COUNT(*) FROM Room WHERE RoomName = @p0", room) = 0 Then
                Exec(c, "INSERT INTO Room (RoomName, AllowMove, BabyYN, BathYN, ConfigurationName, ConfYN, CreateDate, Ghost, Inactive, KitchenetteYN, LocationName, MiniBarYN, NonGuestYN, OptimiseRank, ParaplegicYN, [Rank], RoomNo, ShowerYN, Sleepers, SmokingYN, TelephoneYN, TimeShare, TVYN, TypeName, ViewName, VingNo) " &
                        "VALUES (@p0, 'Y', 'N', 'Y', '', 'N', @p1, 'N', 'N', 'N', '', 'N', 'N', 0, 'N', @p2, @p3, 'Y', 2, 'N', 'Y', 'N', 'Y', 'DBL', '', 0)", room, Now, i, 100 + i)
            End If
        Next
        If Count(c, "SELECT COUNT(*) FROM RoomRate WHERE RoomRateDesc = @p0 AND RoomRateType = @p1", ch.Name, "Standard") = 0 Then
            Exec(c, "INSERT INTO RoomRate (RoomRateDesc, RoomRateType, AutoPostGuestYN, Complimentary, ConfType, ConfYN, CurrID, DepartmentContrIndYN, Dept, Flex, Inactive, MonthDay, Period, Points, Rate, Rate2, Rate3, Rate4, WebFlag, WeekDay) " &
                    "VALUES (@p0, @p1, 'N', 'N', 0, 'N', 0, 'N', '', 'N', 'N', '', '', 0, 0, 0, 0, 0, 'N', 0)", ch.Name, "Standard")
        End If
        For Each pt As String In New String() {"Cash", ch.Name & " Deposit"}
            If Count(c, "SELECT COUNT(*) FROM PaymentType WHERE PaymentTypeName = @p0", pt) = 0 Then
                Exec(c, "INSERT INTO PaymentType (PaymentTypeName, Bankable, GLcode, MemoYN, PaymentEnabledYN, PaymentLike, PayType) VALUES (@p0, 'Y', '', 'Y', 'Y', 'Cash', '1')", pt)
            End If
        Next
        If Count(c, "SELECT COUNT(*) FROM ReservationType WHERE ReservationType = @p0", "Internet") = 0 Then
            Exec(c, "INSERT INTO ReservationType (ReservationType) VALUES (@p0)", "Internet")
        End If
        If Not ch.SubTypeAndCurrency Then Return
        If Count(c, "SELECT COUNT(*) FROM ReservationSubTypes WHERE ReservationType = @p0 AND ReservationSubType = @p1", "Internet", "Default") = 0 Then
            Exec(c, "INSERT INTO ReservationSubTypes (RSTid, Active, ReservationSubType, ReservationType) SELECT COALESCE(MAX(RSTid), 0) + 1, 'Y', @p1, @p0 FROM ReservationSubTypes", "Internet", "Default")
        End If
        If Count(c, "SELECT COUNT(*) FROM CurrencyRates WHERE CurrCode = @p0", "ZAR") = 0 Then
            Exec(c, "INSERT INTO CurrencyRates (CurrID, Active, AltCurrVal, CurrCode, CurrName, CurrVal) SELECT COALESCE(MAX(CurrID), 34) + 1, 'Y', 1, @p0, @p1, 1 FROM CurrencyRates", "ZAR", "Rand")
        End If
    End Sub

    Private Sub SetUpChannel(ByVal c As SqlConnection, ByVal ch As Channel, ByVal dbid As Integer, ByVal server As String, ByVal hotelDb As String, ByVal user As String, ByVal password As String)
        Exec(c, "DELETE FROM [Config] WHERE DBid = @p0", dbid)
        Exec(c, "INSERT INTO [Config] (DBid, AvailEngine, CancelReason, CheckComms, CompanyName, ConnectionString, DBname, DBType, EnableComs, EngineType, GMuser, HotelCode, LastAvailCheck, LastFullUpdate, LastRescheck, LastUpdate, LicenseKey, ListGhost, LockDate, Locked, MakeAvailable, PayType, PMSid, ResSubType, ResType, RoomRateDesc, RoomRateType, SendFullUpdates, Server, ShortName, SQLpass, UserID, UserName, UserPassword) " &
                "VALUES (@p0, @p1, @p11, @p12, @p2, '', @p3, 1, 'Y', @p13, @p13, @p4, @p5, @p5, @p5, @p5, '', 'N', @p5, 'N', @p14, @p15, '', @p16, 'Internet', @p13, 'Standard', @p17, @p6, 'GMH', @p7, @p8, @p9, @p10)",
             dbid, "localhost:" & Env(ch.EnvPrefix & "_PORT", ch.Port), Env("GM_HOTEL_COMPANY", "Guest Manager Hotel"), hotelDb, Env(ch.EnvPrefix & "_HOTELCODE", "GMH1"), LowDate,
             server, password, user, Env(ch.EnvPrefix & "_USER", ch.User), Env(ch.EnvPrefix & "_PASSWORD", ch.Password),
             ch.Name & " Cancelled", ch.CheckComms, ch.Name, ch.MakeAvailable, ch.Name & " Deposit", ch.ResSubType, ch.SendFullUpdates)
        Exec(c, "DELETE FROM RoomTypes WHERE DBid = @p0", dbid)
        For Each t As String In ch.RoomTypes
            Exec(c, "INSERT INTO RoomTypes (DBid, GMRoomType, Active, AvailPercentage, OTARoomType) VALUES (@p0, @p1, 'Y', 100, @p1)", dbid, t)
        Next
    End Sub

    Private Function Command(ByVal c As SqlConnection, ByVal sql As String, ByVal values() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, c)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    Private Function Count(ByVal c As SqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cmd As SqlCommand = Command(c, sql, values)
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    Private Sub Exec(ByVal c As SqlConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As SqlCommand = Command(c, sql, values)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
