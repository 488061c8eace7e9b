' eRes hotel set-up stand-in: stands in for what Guest Manager's own set-up (not in this repo) would have
' entered before BririRoRES runs, for this project's tests and runs. It is not part of Guest Manager.
'
' The hotel database of the GHM\DBase1 slot (GM_HOTEL_DB, default GMhotel) is made from db/parts
' (GM_DB_PARTS) when it does not exist. In it, where missing: the business date (today), per-day rates
' on, room type DBL with rooms 101-103, the room rate eRes/Standard, the pay types Cash and "eRes Deposit",
' the reservation type Internet with its subtype Default, and the currency ZAR.
' In the channel database BririRoRes: the eRes channel's Config row for DBid ERES_DBID (default 1),
' replaced each run, pointing at that hotel database and at the eRes stand-in (localhost:ERES_PORT,
' ERES_USER / ERES_PASSWORD, hotel code ERES_HOTELCODE), polling every minute and sending availability
' for one month; and its RoomTypes map DBL->DBL.
' It connects to the SQL Server stand-in the way the programs do: this machine's name (with GM_SQL_PORT
' when not 1433), login GM_SA_USER / GM_SA_PASSWORD. Values go in as parameters.

Module eResHotel

    Private ReadOnly LowDate As New Date(1899, 12, 31, 0, 0, 1)

    Function Env(ByVal name As String, ByVal def As String) As String
        Dim v As String = Environment.GetEnvironmentVariable(name)
        If String.IsNullOrEmpty(v) Then Return def
        Return v
    End Function

    Function Main() As Integer
        Dim port As String = Env("GM_SQL_PORT", "1433")
        Dim server As String = Environment.MachineName & If(port = "1433", "", "," & port)
        Dim user As String = Env("GM_SA_USER", "sa")
        Dim password As String = Env("GM_SA_PASSWORD", "SaPass123")
        Dim hotelDb As String = Env("GM_HOTEL_DB", "GMhotel")
        Dim dbid As Integer = CInt(Env("ERES_DBID", "1"))
        Try
            Using c As SqlConnection = Open(server, "master", user, password)
                If Count(c, "SELECT COUNT(*) FROM sys.databases WHERE name = @p0", hotelDb) = 0 Then
                    Exec(c, "CREATE DATABASE [" & hotelDb & "]")
                    c.ChangeDatabase(hotelDb)
                    For Each part As String In Directory.GetFiles(Env("GM_DB_PARTS", "db/parts"), "hotel-*.sql").OrderBy(Function(f) f)
                        RunScript(c, part)
                    Next
                End If
            End Using
            Using c As SqlConnection = Open(server, hotelDb, user, password)
                SetUpHotel(c)
            End Using
            Using c As SqlConnection = Open(server, "BririRoRes", user, password)
                SetUpChannel(c, dbid, server, hotelDb, user, password)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("eRes hotel set-up failed: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("eRes channel DBid " & dbid & " -> " & server & "/" & hotelDb & ", engine localhost:" & Env("ERES_PORT", "8081"))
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

    ''' <summary>A script of GO-separated batches, as SQL Server's tools run it.</summary>
    Private Sub RunScript(ByVal c As SqlConnection, ByVal file As String)
        For Each batch As String In Text.RegularExpressions.Regex.Split(System.IO.File.ReadAllText(file), "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
            If batch.Trim() <> "" Then Exec(c, batch)
        Next
    End Sub

    Private Sub SetUpHotel(ByVal c As SqlConnection)
        If Count(c, "SELECT COUNT(*) FROM Options WHERE ProcessName = @p0", "BusDate") = 0 Then
            Exec(c, "INSERT INTO Options (ProcessName, AuxDate1, AuxDate2, AuxL1, AuxL2, AuxS1, AuxS2) VALUES (@p0, @p1, @p1, 0, 0, '', '')", "BusDate", Today)
        End If
        If Count(c, "SELECT COUNT(*) FROM Options WHERE ProcessName = @p0", "RatePerDay") = 0 Then
            Exec(c, "INSERT INTO Options (ProcessName, AuxDate1, AuxDate2, AuxL1, AuxL2, AuxS1, AuxS2) VALUES (@p0, @p1, @p1, 0, 0, @p2, '')", "RatePerDay", LowDate, "Yes")
        End If
        If Count(c, "SELECT COUNT(*) FROM RoomType WHERE TypeName = @p0", "DBL") = 0 Then
            Exec(c, "INSERT INTO RoomType (TypeName, ConfYN, RoomShortType, WebRoomType) VALUES (@p0, 'N', @p0, @p0)", "DBL")
        End If
        For i As Integer = 1 To 3
            Dim room As String = (100 + i).ToString
            If Count(c, "SELECT COUNT(*) FROM Room WHERE RoomName = @p0", room) = 0 Then
                Exec(c, "INSERT INTO Room (RoomName, AllowMove, BabyYN, BathYN, ConfigurationName, ConfYN, CreateDate, Ghost, Inactive, KitchenetteYN, LocationName, MiniBarYN, NonGuestYN, OptimiseRank, ParaplegicYN, [Rank], RoomNo, ShowerYN, Sleepers, SmokingYN, TelephoneYN, TimeShare, TVYN, TypeName, ViewName, VingNo) " &
                        "VALUES (@p0, 'Y', 'N', 'Y', '', 'N', @p1, 'N', 'N', 'N', '', 'N', 'N', 0, 'N', @p2, @p3, 'Y', 2, 'N', 'Y', 'N', 'Y', 'DBL', '', 0)", room, Now, i, 100 + i)
            End If
        Next
        If Count(c, "SELECT COUNT(*) FROM RoomRate WHERE RoomRateDesc = @p0 AND RoomRateType = @p1", "eRes", "Standard") = 0 Then
            Exec(c, "INSERT INTO RoomRate (RoomRateDesc, RoomRateType, AutoPostGuestYN, Complimentary, ConfType, ConfYN, CurrID, DepartmentContrIndYN, Dept, Flex, Inactive, MonthDay, Period, Points, Rate, Rate2, Rate3, Rate4, WebFlag, WeekDay) " &
                    "VALUES (@p0, @p1, 'N', 'N', 0, 'N', 0, 'N', '', 'N', 'N', '', '', 0, 0, 0, 0, 0, 'N', 0)", "eRes", "Standard")
        End If
        For Each pt As String In New String() {"Cash", "eRes Deposit"}
            If Count(c, "SELECT COUNT(*) FROM PaymentType WHERE PaymentTypeName = @p0", pt) = 0 Then
                Exec(c, "INSERT INTO PaymentType (PaymentTypeName, Bankable, GLcode, MemoYN, PaymentEnabledYN, PaymentLike, PayType) VALUES (@p0, 'Y', '', 'Y', 'Y', 'Cash', '1')", pt)
            End If
        Next
        If Count(c, "SELECT COUNT(*) FROM ReservationType WHERE ReservationType = @p0", "Internet") = 0 Then
            Exec(c, "INSERT INTO ReservationType (ReservationType) VALUES (@p0)", "Internet")
        End If
        If Count(c, "SELECT COUNT(*) FROM ReservationSubTypes WHERE ReservationType = @p0 AND ReservationSubType = @p1", "Internet", "Default") = 0 Then
            Exec(c, "INSERT INTO ReservationSubTypes (RSTid, Active, ReservationSubType, ReservationType) SELECT COALESCE(MAX(RSTid), 0) + 1, 'Y', @p1, @p0 FROM ReservationSubTypes", "Internet", "Default")
        End If
        If Count(c, "SELECT COUNT(*) FROM CurrencyRates WHERE CurrCode = @p0", "ZAR") = 0 Then
            Exec(c, "INSERT INTO CurrencyRates (CurrID, Active, AltCurrVal, CurrCode, CurrName, CurrVal) SELECT COALESCE(MAX(CurrID), 34) + 1, 'Y', 1, @p0, @p1, 1 FROM CurrencyRates", "ZAR", "Rand")
        End If
    End Sub

    Private Sub SetUpChannel(ByVal c As SqlConnection, ByVal dbid As Integer, ByVal server As String, ByVal hotelDb As String, ByVal user As String, ByVal password As String)
        Exec(c, "DELETE FROM [Config] WHERE DBid = @p0", dbid)
        Exec(c, "INSERT INTO [Config] (DBid, AvailEngine, CancelReason, CheckComms, CompanyName, ConnectionString, DBname, DBType, EnableComs, EngineType, GMuser, HotelCode, LastAvailCheck, LastFullUpdate, LastRescheck, LastUpdate, LicenseKey, ListGhost, LockDate, Locked, MakeAvailable, PayType, PMSid, ResSubType, ResType, RoomRateDesc, RoomRateType, SendFullUpdates, Server, ShortName, SQLpass, UserID, UserName, UserPassword) " &
                "VALUES (@p0, @p1, 'eRes Cancelled', 1, @p2, '', @p3, 1, 'Y', 'eRes', 'eRes', @p4, @p5, @p5, @p5, @p5, '', 'N', @p5, 'N', 1, 'eRes Deposit', '', '1', 'Internet', 'eRes', 'Standard', 1, @p6, 'GMH', @p7, @p8, @p9, @p10)",
             dbid, "localhost:" & Env("ERES_PORT", "8081"), Env("GM_HOTEL_COMPANY", "Guest Manager Hotel"), hotelDb, Env("ERES_HOTELCODE", "GMH1"), LowDate,
             server, password, user, Env("ERES_USER", "gmeres"), Env("ERES_PASSWORD", "gmerespw"))
        Exec(c, "DELETE FROM RoomTypes WHERE DBid = @p0", dbid)
        Exec(c, "INSERT INTO RoomTypes (DBid, GMRoomType, Active, AvailPercentage, OTARoomType) VALUES (@p0, @p1, 'Y', 100, @p1)", dbid, "DBL")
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
