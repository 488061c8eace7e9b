''' <summary>
''' The databases of the business-object tests: a new hotel, master and eRes database made from
''' db/ (TestDb), with their stored procedures deployed by the programs' own checks.
''' </summary>
Public Class BusinessObjectDbs
    Public Const Hotel As String = "BOhotel"
    Public Const Master As String = "BOmaster"
    Public Const ERes As String = "BOeres"

    Public Sub New()
        TestDb.MakeDatabase(Hotel, TestDb.HotelScripts)
        TestDb.MakeDatabase(Master, TestDb.MasterScripts)
        TestDb.MakeDatabase(ERes, TestDb.EResScripts)
        TestDb.UseDatabases(Hotel, Master, ERes)
        Dim g As New BRADEFEN._VerCheckGM2
        Dim h As New BRADEFEN._VerCheck
        Dim e As New SeltaRel._VerCheck
        If g.SPErrors & h.SPErrors & e.SPErrors <> "" Then Throw New Exception(g.SPErrors & h.SPErrors & e.SPErrors)
    End Sub
End Class

''' <summary>
''' The schema and stored-procedure checks on new databases, and every group of
''' business objects saving and loading its rows against the SQL Server stand-in, the way the
''' programs use them: Save as Added returns the new key, Create(key) reads back what was saved,
''' a change saves as Modified, Delete removes the row, and the lists load what was saved.
''' </summary>
Public Class BusinessObjectTests
    Implements IClassFixture(Of BusinessObjectDbs)

    Public Sub New(ByVal dbs As BusinessObjectDbs)
        TestDb.UseDatabases(BusinessObjectDbs.Hotel, BusinessObjectDbs.Master, BusinessObjectDbs.ERes)
        BRADEFEN.GMGlobal.Instance.Users = BRADEFEN.Users.Create("BOTEST")
    End Sub

    <Fact>
    Public Sub ChecksOnNewDatabases_CreateEveryProcedure_SecondRunFindsThemCurrent()
        TestDb.MakeDatabase("BOnewHotel", TestDb.HotelScripts)
        TestDb.MakeDatabase("BOnewMaster", TestDb.MasterScripts)
        TestDb.MakeDatabase("BOnewERes", TestDb.EResScripts)
        TestDb.UseDatabases("BOnewHotel", "BOnewMaster", "BOnewERes")
        Dim procsBefore = CInt(TestDb.Scalar("BOnewHotel", "SELECT COUNT(*) FROM INFORMATION_SCHEMA.ROUTINES"))
        ' A new database is made at the schema versions the checks expect, so no upgrade step runs.
        Dim versions = Function() String.Join(" ", {
            TestDb.Scalar("BOnewHotel", "SELECT AuxS1 FROM Options WHERE ProcessName = 'DBversion'"),
            TestDb.Scalar("BOnewHotel", "SELECT AuxS1 FROM Options WHERE ProcessName = 'DB2version'"),
            TestDb.Scalar("BOnewMaster", "SELECT AuxS1 FROM MstOptions WHERE ProcessName = 'DBversion'"),
            TestDb.Scalar("BOnewERes", "SELECT AuxS1 FROM erOptions WHERE ProcessName = 'DBversion'")})
        Assert.Equal("3.4.194 1.0.4 1.0.2 1.0.3", versions())
        For run = 1 To 2
            Assert.True(New BRADEFEN._SchemaCheckGM2master().CheckSchema())
            Assert.True(New BRADEFEN._SchemaCheck().CheckSchema())
            Assert.True(New SeltaRel._SchemaCheckeRes().CheckSchema())
            Dim master As New BRADEFEN._VerCheckGM2
            Dim hotel As New BRADEFEN._VerCheck
            Dim eRes As New SeltaRel._VerCheck
            Assert.Equal("", master.SPErrors & hotel.SPErrors & eRes.SPErrors)
            If run = 1 Then
                Assert.Contains("SecurityRetrieveByID_sp", master.SPdone)
                Assert.Contains("GuestSave_sp", hotel.SPdone)
                Assert.Contains("ConfigRetrieveByID_sp", eRes.SPdone)
                Dim hotelProcs = CInt(TestDb.Scalar("BOnewHotel", "SELECT COUNT(*) FROM INFORMATION_SCHEMA.ROUTINES"))
                Assert.Equal(procsBefore + hotel.SPdone.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length, hotelProcs)
            Else
                Assert.Equal("", master.SPdone & hotel.SPdone & eRes.SPdone)
            End If
        Next
        Assert.Equal("3.4.194 1.0.4 1.0.2 1.0.3", versions())
    End Sub

    <Fact>
    Public Sub GuestsAndOccupations_SaveLoadAndAmend()
        ' The channel imports look a guest's country up by its two- or three-letter code.
        Dim za = BRADEFEN.Country.Create(0)
        za.Code2 = "ZA"
        za.Code3 = "ZAF"
        za.Name = "South Africa"
        Assert.True(za.Save())
        Assert.True(za.UnqId > 0)
        Assert.Equal("South Africa", BRADEFEN.Country.Create2("ZA").Name)

        Dim gro = BRADEFEN.GuestRoomOccupation.Create("2612010001", 1)
        gro.RoomName = "101"
        gro.ArrivalDate = New Date(2026, 12, 1)
        gro.DepartureDate = New Date(2026, 12, 3)
        gro.NumberOfDays = 2
        gro.ActiveYN = "Y"
        gro.Guest.Surname = "Mokoena"
        gro.Guest.Title = "Mr"
        gro.Guest.GuestHomeCountry = BRADEFEN.Country.Create2("ZAF").Name
        gro.Guest.MoreGuest.Email = "mokoena@example.com"
        Assert.True(gro.Save())
        Assert.True(gro.UnqId > 0)
        Assert.True(gro.Guest.AddID > 0)
        Assert.Equal(gro.Guest.AddID, gro.Addid)

        Dim back = BRADEFEN.GuestRoomOccupation.Create("2612010001", 1)
        Assert.True(back.Exist)
        Assert.Equal("101", back.RoomName)
        Assert.Equal(New Date(2026, 12, 3), back.DepartureDate)
        Assert.Equal("Mokoena", back.Guest.Surname)
        Assert.Equal("South Africa", back.Guest.GuestHomeCountry)
        Assert.Equal("mokoena@example.com", back.Guest.MoreGuest.Email)

        back.RoomName = "102"
        back.Guest.Surname = "Mokoena-Dlamini"
        Assert.True(back.Save())
        Dim amended = BRADEFEN.GuestRoomOccupationLst.Create("2612010001")
        Assert.Equal(1, amended.Count)
        Assert.Equal("102", amended(0).RoomName)
        Assert.Equal("Mokoena-Dlamini", BRADEFEN.Guest.Create(gro.Guest.AddID).Surname)
        Assert.Equal("mokoena@example.com", BRADEFEN.MoreGuest.Create(gro.Guest.AddID).Email)
    End Sub

    <Fact>
    Public Sub Reservations_NewNumberGuestsAndRatesPerDay_LoadAndCancel()
        Dim res = BRADEFEN.Reservation.Create("")
        res.AltType = "BO"
        res.AltKey = "BO-1"
        res.ArrivalDate = New Date(2026, 12, 20)
        res.DepartureDate = New Date(2026, 12, 22)
        res.NumberOfDays = 2
        res.ContactName = "Ms Naidoo"
        res.ReservationStatus = "Confirmed"
        Dim gro = BRADEFEN.GuestRoomOccupation.Create("", 0)
        gro.ArrivalDate = res.ArrivalDate
        gro.DepartureDate = res.DepartureDate
        gro.RoomType = "DBL"
        gro.Guest.Surname = "Naidoo"
        For Each day In {20261220, 20261221}
            Dim rpd = BRADEFEN.RatePerDayAccom.Create("0", 0, day)
            rpd.Rate = 950D
            gro.RPDlist.Add(rpd)
        Next
        res.GROlist.Add(gro)
        Assert.True(res.Save())
        Assert.Equal(10, res.ResNumber.Length)
        Assert.True(res.UnqId > 0)

        Dim back = BRADEFEN.Reservation.Create(res.ResNumber)
        Assert.True(back.Exist)
        Assert.Equal("Ms Naidoo", back.ContactName)
        Assert.Equal(1, back.GROlist.Count)
        Assert.Equal("Naidoo", back.GROlist(0).Guest.Surname)
        Assert.Equal(2, back.GROlist(0).RPDlist.Count)
        Assert.Equal(950D, BRADEFEN.RatePerDayAccomLst.Create(res.ResNumber, 1)(1).Rate)
        Assert.Equal(res.ResNumber, BRADEFEN.ResList.Create("BO", "BO-1")(0).ResNumber)

        back.ContactName = "Ms P Naidoo"
        Assert.True(back.Save())
        Assert.Equal("Ms P Naidoo", BRADEFEN.Reservation.Create(res.ResNumber).ContactName)

        Dim cancel = BRADEFEN.ReservationCancel.Create(1, res.ResNumber)
        cancel.CancelReasonID = 2
        cancel.UserName = "BOTEST"
        Assert.True(cancel.Save())
        Assert.Equal(2, BRADEFEN.ReservationCancel.Create(1, res.ResNumber).CancelReasonID)
    End Sub

    <Fact>
    Public Sub Rates_TableTypeRateAndExceptions()
        Dim table = BRADEFEN.RoomRateTable.Create("Summer")
        table.RoomRateStart = New Date(2026, 12, 1)
        table.RoomRateEnd = New Date(2027, 2, 28)
        Assert.True(table.Save())
        Dim type = BRADEFEN.RoomRateType.Create("B&B")
        type.RoomRateGroup = "Leisure"
        Assert.True(type.Save())
        Assert.True(type.UnqID > 0)
        Dim rate = BRADEFEN.RoomRate.Create("Summer", "B&B")
        Assert.False(rate.Exist)
        rate.Rate = 1200D
        rate.Dept = "Accommodation"
        Assert.True(rate.Save())

        Dim back = BRADEFEN.RoomRate.Create("Summer", "B&B")
        Assert.True(back.Exist)
        Assert.Equal(1200D, back.Rate)
        back.Rate = 1350D
        Assert.True(back.Save())
        Assert.Equal(1350D, BRADEFEN.RoomRate.Create("Summer", "B&B").Rate)
        Assert.Equal(New Date(2027, 2, 28), BRADEFEN.RoomRateTable.Create("Summer").RoomRateEnd)
        Assert.Equal("Leisure", BRADEFEN.RoomRateType.Create("B&B").RoomRateGroup)

        Dim exc = BRADEFEN.RateException.Create("20261225", "Summer")
        exc.AdultRate = 1500D
        Assert.True(exc.Save())
        Assert.Equal(1500D, BRADEFEN.RateException.Create("20261225", "Summer").AdultRate)
        Dim dept = BRADEFEN.RatePerDayDept.Create("Breakfast", 1, 20261220, "2612200001")
        dept.Amount = 120D
        Assert.True(dept.Save())
        Assert.Equal(120D, BRADEFEN.RatePerDayDept.Create("Breakfast", 1, 20261220, "2612200001").Amount)
    End Sub

    <Fact>
    Public Sub PaymentsLedgersAndBanking_SaveAndListByReservation()
        Dim pay = BRADEFEN.Payment.Create(0)
        pay.ResNumber = "2612050001"
        pay.GuestNo = 1
        pay.Amount = 500D
        pay.PaymentTypeName = "Cash"
        pay.PayDate = New Date(2026, 12, 5)
        Assert.True(pay.Save())
        Assert.True(pay.UnqId > 0)
        Assert.Equal(500D, BRADEFEN.Payment.Create(pay.UnqId).Amount)
        pay.Comment = "deposit"
        Assert.True(pay.Save())
        Assert.Equal("deposit", BRADEFEN.PaymentLst.Create("2612050001", 1, 0)(0).Comment)

        Dim post = BRADEFEN.GuestLedgerPosting.Create(0)
        post.ResNumber = "2612050001"
        post.GuestNo = 1
        post.DeptName = "Bar"
        post.InvoiceNumber = 9001
        post.AmountInclVAT = 115D
        post.GLDate = New Date(2026, 12, 5)
        Assert.True(post.Save())
        Assert.True(post.UnqId > 0)
        post.PostDesc = "Drinks"
        Assert.True(post.Save())
        Dim ledger = BRADEFEN.GuestLedgerPostingLst.Create("2612050001", 1, 9001)
        Assert.Equal(1, ledger.Count)
        Assert.Equal("Drinks", ledger(0).PostDesc)
        Assert.Equal(115D, ledger(0).AmountInclVAT)

        ' Banking: a deposit and its foreign-currency amounts, under the keys the caller gives.
        Dim dep = BRADEFEN.BankDeposit.Create(31)
        dep.BankName = "First Bank"
        dep.CashTotalAmount = 500D
        Assert.True(dep.Save())
        Assert.Equal(500D, BRADEFEN.BankDeposit.Create(31).CashTotalAmount)
        Dim fc = BRADEFEN.BankFC.Create(31, 2)
        fc.CurrVal = 40D
        Assert.True(fc.Save())
        Assert.Equal(40D, BRADEFEN.BankFC.Create(31, 2).CurrVal)

        Dim acc = BRADEFEN.AccountLedgerPosting.Create(0)
        acc.AccountNumber = "ACME"
        acc.DeptName = "Bar"
        Assert.True(acc.Save())
        Assert.Equal("ACME", BRADEFEN.AccountLedgerPosting.Create(acc.UnqID).AccountNumber)
    End Sub

    <Fact>
    Public Sub AccountsAndInvoices_SaveLoadAndList()
        Dim acc = BRADEFEN.Accounts.Create("ACME")
        Assert.False(acc.Exist)
        acc.AccountHolder = "Acme Tours"
        acc.bPayRes = True
        Assert.True(acc.Save())
        Dim back = BRADEFEN.Accounts.Create("ACME")
        Assert.True(back.Exist)
        Assert.Equal("Acme Tours", back.AccountHolder)
        Assert.True(back.bPayRes)
        back.AccountTel = "011 555 0100"
        Assert.True(back.Save())
        Assert.Equal("011 555 0100", BRADEFEN.Accounts.Create("ACME").AccountTel)

        Dim inv = BRADEFEN.AccountInvoice.Create(0)
        inv.AccountNumber = "ACME"
        inv.InvoiceNumber = 7001
        inv.InvoiceTotalInclVAT = 230D
        Assert.True(inv.Save())
        Assert.True(inv.UnqID > 0)
        Assert.Equal(230D, BRADEFEN.AccountInvoiceLst.Create(7001)(0).InvoiceTotalInclVAT)

        Dim ginv = BRADEFEN.GuestInvoice.Create(7002)
        ginv.ResNumber = "2612050001"
        ginv.InvoiceTotalInclVAT = 615D
        Assert.True(ginv.Save())
        Assert.Equal(615D, BRADEFEN.GuestInvoice.Create(7002).InvoiceTotalInclVAT)
    End Sub

    <Fact>
    Public Sub DepartmentsAndStatistics_SaveLoadAndAmend()
        Dim dept = BRADEFEN.Department.Create("Bar")
        dept.VAT = 15D
        dept.bGuestDeptYN = True
        Assert.True(dept.Save())
        Dim back = BRADEFEN.Department.Create("Bar")
        Assert.True(back.Exist)
        Assert.Equal(15D, back.VAT)
        back.GLcode = "4100"
        Assert.True(back.Save())
        Assert.Equal("4100", BRADEFEN.Department.Create("Bar").GLcode)

        Dim daily = BRADEFEN.DeptDaily.Create(0)
        daily.Department = "Bar"
        daily.GLDate = New Date(2026, 12, 5)
        daily.Total = 115D
        Assert.True(daily.Save())
        Assert.True(daily.UnqID > 0)
        Assert.Equal(115D, BRADEFEN.DeptDaily.Create(daily.UnqID).Total)

        Dim stat = BRADEFEN.Statistics.Create("20261205")
        stat.Occupied = 12
        stat.UnOccupied = 8
        Assert.True(stat.Save())
        Assert.Equal(12, BRADEFEN.Statistics.Create("20261205").Occupied)
        stat = BRADEFEN.Statistics.Create("20261205")
        stat.Occupied = 13
        Assert.True(stat.Save())
        Assert.Equal(13, BRADEFEN.Statistics.Create("20261205").Occupied)
    End Sub

    <Fact>
    Public Sub Conference_RoomsItemsAndBookings()
        Dim room = BRADEFEN.ConfRoom.Create("Boardroom")
        room.SeatTheatre = 40
        Assert.True(room.Save())
        Assert.Equal(40, BRADEFEN.ConfRoom.Create("Boardroom").SeatTheatre)
        Dim item = BRADEFEN.ConfSubDept.Create("Projector")
        item.DeptName = "Conference"
        item.DefaultPrice = 250D
        Assert.True(item.Save())
        Assert.Equal(250D, BRADEFEN.ConfSubDept.Create("Projector").DefaultPrice)

        Dim book = BRADEFEN.ConfBook.Create(0, 1, "2612080001")
        book.SubDeptName = "Projector"
        book.Units = 1
        book.Amount = 250D
        book.EventDate = New Date(2026, 12, 8)
        Assert.True(book.Save())
        Assert.True(book.UnqId > 0)
        Dim back = BRADEFEN.ConfBook.Create(book.UnqId, 1, "2612080001")
        Assert.True(back.Exist)
        Assert.Equal("Projector", back.SubDeptName)
        back.Units = 2
        Assert.True(back.Save())
        Assert.Equal(2, BRADEFEN.ConfBook.Create(book.UnqId, 1, "2612080001").Units)
    End Sub

    <Fact>
    Public Sub PosAndTmsRecords_SaveLoadListAndDelete()
        Dim pt = BRADEFEN.POStrans.Create(0)
        pt.TransID = "T1"
        pt.Room = "101"
        pt.Sales1 = 45.5D
        Assert.True(pt.Save())
        Assert.True(pt.UnqID > 0)
        Assert.Equal(45.5D, BRADEFEN.POStrans.Create(pt.UnqID).Sales1)
        Dim mpt = BRADEFEN.MstPOStrans.Create(0)
        mpt.MoveInPL(pt)
        mpt.DBname = BusinessObjectDbs.Hotel
        Assert.True(mpt.Save())
        Assert.Equal("T1", BRADEFEN.MstPOStrans.Create(mpt.UnqID).TransID)

        Dim slot = BRADEFEN.RevDept.Create("Restaurant", 1, 1)
        slot.DeptName = "Food"
        Assert.True(slot.Save())
        Assert.Equal("Food", BRADEFEN.RevDept.Create("Restaurant", 1, 1).DeptName)
        Assert.True(BRADEFEN.RevDept.Create("Restaurant", 1, 1).Delete())
        Assert.Equal("", BRADEFEN.RevDept.Create("Restaurant", 1, 1).DeptName)

        Dim ext = BRADEFEN.Extension.Create("201")
        ext.OwnerName = "101"
        ext.TelType = "R"
        Assert.True(ext.Save())
        Assert.Contains(BRADEFEN.ExtensionList.Create(), Function(x) x.TelExt = "201" AndAlso x.OwnerName = "101")
        Dim cd = BRADEFEN.TelCallData.Create(0)
        cd.TelExt = "201"
        cd.NoCalled = "0215550100"
        cd.Cost = 3.2D
        Assert.True(cd.Save())
        Assert.Equal("0215550100", BRADEFEN.TelCallData.Create(cd.UnqID).NoCalled)
        Dim log = BRADEFEN.TMSlog.Create(0)
        log.TMSid = 1
        log.TMStrans = "CHECKIN 101"
        Assert.True(log.Save())
        Assert.Contains(BRADEFEN.TMSlogLst.Create(), Function(x) x.TMStrans = "CHECKIN 101")
    End Sub

    <Fact>
    Public Sub OptionsAndGMsettings_SaveLoadByEveryKey()
        Dim opt = BRADEFEN.Options.Create("BOtest", "S1", 3, 4)
        Assert.False(opt.Exist)
        opt.AuxS2 = "second"
        Assert.True(opt.Save())
        Dim back = BRADEFEN.Options.Create("BOtest", "S1", 3, 4)
        Assert.True(back.Exist)
        Assert.Equal("second", back.AuxS2)
        back.AuxS2 = "changed"
        Assert.True(back.Save())
        Assert.Equal("changed", BRADEFEN.Options.Create("BOtest", "changed").AuxS2)
        Assert.Equal(back.UnqID, BRADEFEN.Options.Create("BOtest", 3).UnqID)

        Dim m = BRADEFEN.MstOptions.Create("BOtest", "S1", 3, 4)
        m.AuxS2 = "master"
        Assert.True(m.Save())
        Assert.Equal("master", BRADEFEN.MstOptions.Create("BOtest", 3, 4).AuxS2)
        Assert.True(BRADEFEN.MstOptions.Create("BOtest").Delete())
        Assert.False(BRADEFEN.MstOptions.Create("BOtest").Exist)

        Dim gs = BRADEFEN.GMsettings.Create()
        gs.GetStandardSettings()
        gs.Banking = Not gs.Banking
        Dim banking = gs.Banking
        gs.SaveStandardSettings()
        Dim again = BRADEFEN.GMsettings.Create()
        again.GetStandardSettings()
        Assert.Equal(banking, again.Banking)
    End Sub

    <Fact>
    Public Sub UsersSecurityAndAccessLevels_SaveLoadListAndDelete()
        Dim user = BRADEFEN.Users.Create("JDOE")
        Assert.False(user.Exist)
        user.FullName = "Jane Doe"
        user.AccessLevel = 3
        Assert.True(user.Save())
        Assert.Equal("Jane Doe", BRADEFEN.Users.Create("JDOE").FullName)
        Assert.Contains(BRADEFEN.UserList.Create(), Function(u) u.HotelUserName = "JDOE")

        Dim sec = BRADEFEN.security.Create(0)
        sec.DBname = "BOother"
        sec.ShortName = "BOO"
        sec.SQLserver = TestDb.ServerName
        sec.Active = "Y"
        sec.RunEOD = "N"
        sec.TimeToRun = Now
        Assert.True(sec.Save())
        Assert.True(sec.DBid > 0)
        Dim back = BRADEFEN.security.Create(sec.DBid)
        Assert.Equal("BOother", back.DBname)
        back.LongName = "BO Other Hotel"
        Assert.True(back.Save())
        Assert.True(BRADEFEN.SecurityList.Create().isFound("BOother"))
        Assert.Equal("BO Other Hotel", BRADEFEN.security.Create(sec.DBid).LongName)
        Assert.True(BRADEFEN.security.Create(sec.DBid).Delete())
        Assert.False(BRADEFEN.security.Create(sec.DBid).Exist)

        Dim level = BRADEFEN.GMIIAccessLevels.Create(0, BRADEFEN.GMIIAccessLevels.IDtype.UnqID)
        level.AccessID = 501
        level.AccessLevel = 2
        level.MenuName = "mnuRates"
        Assert.True(level.Save())
        Assert.True(level.UnqID > 0)
        Dim lvl = BRADEFEN.GMIIAccessLevels.Create(501, BRADEFEN.GMIIAccessLevels.IDtype.AccessID)
        Assert.Equal("mnuRates", lvl.MenuName)
        lvl.AccessLevel = 4
        Assert.True(lvl.Save())
        Assert.Contains(BRADEFEN.GMIIAccessLevelsList.Create(), Function(x) x.AccessID = 501 AndAlso x.AccessLevel = 4)
    End Sub

    <Fact>
    Public Sub VersionRegister_FilesDirectoriesAndLog()
        Dim dir = BRADEFEN.GMversionDir.Create(1)
        dir.SubDirectoryName = "Reports"
        Assert.True(dir.Save())
        Assert.Equal("Reports", BRADEFEN.GMversionDirLst.Create().GetDir(1).SubDirectoryName)

        Dim ver = BRADEFEN.GMversion.Create("GMmain.exe")
        ver.DirectoryKey = 1
        ver.FileSizeBytes = 1024
        ver.FileTimeStamp = New Date(2026, 12, 1, 8, 0, 0)
        Assert.True(ver.Save())
        Assert.True(ver.VersionKey > 0)
        Dim back = BRADEFEN.GMversion.Create(ver.VersionKey)
        Assert.Equal("GMmain.exe", back.FileName)
        back.FileSizeBytes = 2048
        Assert.True(back.Save())
        Assert.Equal(2048, BRADEFEN.GMversionLst.Create().GetVer("GMmain.exe").FileSizeBytes)

        Dim log = BRADEFEN.GMversionLog.Create(0)
        log.ProgName = "GMmain.exe"
        log.PCid = "PC1"
        Assert.True(log.Save())
        Assert.Equal("PC1", BRADEFEN.GMversionLog.Create(log.Unqid).PCid)
    End Sub

    <Fact>
    Public Sub EResRecords_ConfigProfilesCodesRoomTypesAvailabilityAndLog()
        Dim cfg = SeltaRel.Config.Create(1)
        cfg.HotelCode = "HTL1"
        cfg.DBname = BusinessObjectDbs.Hotel
        Assert.True(cfg.Save())
        Dim cback = SeltaRel.Config.Create(1)
        Assert.Equal("HTL1", cback.HotelCode)
        cback.AvailEngine = "localhost"
        Assert.True(cback.Save())
        Assert.Equal("localhost", SeltaRel.Config.Create(1).AvailEngine)

        Dim prof = SeltaRel.Profile.Create("TA", "AG1")
        prof.Name = "Agent One"
        Assert.True(prof.Save())
        Assert.True(prof.UnqID > 0)
        Assert.Equal("Agent One", SeltaRel.Profile.Create(prof.UnqID).Name)
        Dim pdel = SeltaRel.Profile.Create("TA", "AG1")
        pdel.MarkAsDelete()
        Assert.True(pdel.Save())
        Assert.False(SeltaRel.Profile.Create("TA", "AG1").Exist)

        Dim code = SeltaRel.OTAcode.Create("PMT", "5")
        code.CodeName = "Cash"
        Assert.True(code.Save())
        Assert.Equal("Cash", SeltaRel.OTAcode.Create("PMT", "5").CodeName)
        Dim rt = SeltaRel.RoomTypes.Create(1, "DBL")
        rt.OTARoomType = "DBLX"
        Assert.True(rt.Save())
        Assert.Equal("DBL", SeltaRel.RoomTypes.Create(1, "DBLX", 0).GMRoomType)
        Dim ctl = SeltaRel.Control.Create(1, "Res")
        ctl.SequenceNumber = 4
        Assert.True(ctl.Save())
        Assert.Equal(4, SeltaRel.Control.Create(1, "Res").SequenceNumber)
        Dim av = SeltaRel.Availability.Create(1, "DBL", New Date(2026, 12, 24), SeltaRel.Availability.ActType.Available)
        av.AvailableRooms = 5
        Assert.True(av.Save())
        Assert.Equal(5, SeltaRel.Availability.Create(av.UnqID).AvailableRooms)
        Dim log = SeltaRel.Log.Create(0)
        log.DBid = 1
        log.PayLoad = "<OTA_HotelResNotifRQ/>"
        Assert.True(log.Save())
        Assert.Equal("<OTA_HotelResNotifRQ/>", SeltaRel.Log.Create(log.UnqID).PayLoad)
    End Sub
End Class
