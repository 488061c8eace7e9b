' Prints an invoice by turning it into numbered TempPrint rows, saving them under a per-call user
' key, writing a report entry to the registry and starting an external report runner. Create first
' looks the number up as a guest invoice, and only that case reaches PrintGuestInvoice.
' PrintGuestInvoice writes header rows with LineOrder 1 to 4, rolled-up charge rows from 5,
' detailed charge rows from 2000 and payment rows from 5000, then saves them all in one call
' before the report setting is written and the runner started. The user key built in Create is
' both the save key for the rows and the value of the report's PCid parameter.
Imports System.IO
Imports BRADEFEN

Public Class InvoicePrint
    ''' <summary>
    ''' Returns True only when a guest invoice exists for InvoiceNumber and PrintGuestInvoice
    ''' reports success; every other path returns the initial False.
    ''' </summary>
    Public Shared Function Create(ByVal InvoiceNumber As Integer) As Boolean
        Dim GuestInv As GuestInvoice
        Dim RandomVal As Integer
        Dim RandomGen As Random

        Dim OK As Boolean = False

        RandomGen = New Random()
        RandomVal = RandomGen.Next(10, 99)
        ' The key joins the workstation name, a random number from 10 to 98 (Next excludes its
        ' upper bound) and the session number with '@'. For example, workstation WS1 in session 7
        ' drawing 42 gives WS1@42@7, so repeated prints in one session usually get different keys.
        Dim UserID As String = GMGlobal.Instance.WrksName & "@" & RandomVal.ToString & "@" & GMGlobal.Instance.SessionNo.ToString
        GuestInv = GuestInvoice.Create(InvoiceNumber)
        If GuestInv.Exist Then
            OK = InvoicePrint.PrintGuestInvoice(GuestInv, UserID)
        Else
            ' When the number is not a guest invoice, the account invoice list is loaded but no
            ' rows are built, so the result stays False.
            Dim AccountInvLst As AccountInvoiceLst
            AccountInvLst = AccountInvoiceLst.Create(InvoiceNumber)
            If AccountInvLst.Count > 0 Then
            End If
        End If
        Return OK

    End Function
    ''' <summary>
    ''' Builds and saves the print rows for one guest invoice, then starts the report runner.
    ''' Returns the result of TempPrintLst.Save, or False when the report file is not found, and
    ''' rethrows any exception to the caller unchanged.
    ''' </summary>
    Private Shared Function PrintGuestInvoice(ByVal GuestInv As GuestInvoice, ByVal UserID As String) As Boolean
        Dim OK As Boolean = False

        Dim bImage As Boolean, sFile As String, sImage As String
        Dim Guest As Guest, GuestLedgerPostingLst As GuestLedgerPostingLst, InvoiceFulne As String
        Dim Occupation As GuestRoomOccupation
        Dim RollUp As Integer, RollUpDate As Date, RollUpPrice As Decimal
        Dim RollUpQty As Decimal, UnitPrice As Decimal
        Dim Qty As Integer, VATtotal As Decimal
        Dim MoreGuest As MoreGuest
        Dim PaymentLst As PaymentLst, RollUpName As String
        Dim LineOrder As Integer
        Dim TempPrint As TempPrint, TempPrintLst As TempPrintLst
        Dim runTotal As Decimal

        Try
            TempPrintLst = TempPrintLst.Create
            TempPrint = TempPrint.Create(0)
            Guest = Guest.Create(GuestInv.AddID)
            MoreGuest = MoreGuest.Create(GuestInv.AddID)
            Occupation = GuestRoomOccupation.Create(GuestInv.ResNumber, GuestInv.GuestNo)
            ' Row 1 is the guest header: room, reservation, guest number and name. Field8 holds
            ' the VAT number that matches the invoice's address type, and stays unset when there
            ' is no MoreGuest record or the type is not Billing, Home or More.
            TempPrint.LineOrder = 1
            TempPrint.Field1 = "Guest"
            TempPrint.Field2 = GuestInv.RoomName
            TempPrint.Field3 = GuestInv.ResNumber
            TempPrint.Field4 = CStr(GuestInv.GuestNo)
            TempPrint.Field5 = Guest.Title
            TempPrint.Field6 = Guest.Initials
            TempPrint.Field7 = Guest.Surname
            If MoreGuest.Exist Then
                Select Case GuestInv.AddressType
                    Case "Billing"
                        TempPrint.Field8 = MoreGuest.VATnoBill
                    Case "Home"
                        TempPrint.Field8 = MoreGuest.VATnoHome
                    Case "More"
                        TempPrint.Field8 = MoreGuest.VATno
                End Select
            End If
            TempPrintLst.Add(TempPrint)

            TempPrint = TempPrint.Create(0)
            TempPrint.LineOrder = 2
            ' Row 2 is the postal block chosen by the address type. For More its fields stay empty
            ' when no MoreGuest record exists, and any other type leaves them all empty.
            Select Case GuestInv.AddressType
                Case "Billing"
                    TempPrint.Field1 = Guest.CareOf2
                    TempPrint.Field2 = Guest.BillingAddressLine1
                    TempPrint.Field3 = Guest.BillingAddressLine2
                    TempPrint.Field4 = Guest.BillingAddressLine3
                    TempPrint.Field5 = Guest.BillingPostalCode
                    TempPrint.Field6 = Guest.BillingPostalCountry
                Case "Home"
                    TempPrint.Field1 = Guest.CareOf1
                    TempPrint.Field2 = Guest.GuestHomeAddress1
                    TempPrint.Field3 = Guest.GuestHomeAddress2
                    TempPrint.Field4 = Guest.GuestHomeAddress3
                    TempPrint.Field5 = Guest.GuestHomePostCode
                    TempPrint.Field6 = Guest.GuestHomeCountry
                Case "More"
                    If MoreGuest.Exist Then
                        TempPrint.Field1 = MoreGuest.CompanyName
                        TempPrint.Field2 = MoreGuest.CmpyAdd1
                        TempPrint.Field3 = MoreGuest.CmpyAdd2
                        TempPrint.Field4 = MoreGuest.CmpyAdd3
                        TempPrint.Field5 = MoreGuest.CmpyPC
                        TempPrint.Field6 = MoreGuest.CmpyCountry
                    End If
            End Select
            TempPrintLst.Add(TempPrint)

            TempPrint = TempPrint.Create(0)
            TempPrint.LineOrder = 3
            TempPrint.Field1 = Now.ToLongDateString
            TempPrint.Field2 = Occupation.ArrivalDate.ToShortDateString
            TempPrint.Field3 = Occupation.DepartureDate.ToShortDateString
            ' Nights are the whole-day difference between arrival and departure, e.g. arriving on
            ' the 3rd and leaving on the 7th gives 4.
            TempPrint.Field4 = DateDiff(DateInterval.Day, Occupation.ArrivalDate, Occupation.DepartureDate).ToString

            ' The quoted rate is shown only for a nonzero guest number whose rate type does not
            ' suppress printing. When the MCurr option's bAuxS1 is set, the currency code is
            ' prefixed, giving e.g. 'EUR 120.00'.
            If GuestInv.GuestNo <> 0 AndAlso Not RoomRateType.Create(Occupation.RoomRateType).bSuppressPrint Then
                If Options.Create("MCurr").bAuxS1 Then
                    TempPrint.Field5 = CurrencyRates.Create(Occupation.CurrID).CurrCode & " " & Occupation.QuotedRoomRate.ToString("0.00")
                Else
                    TempPrint.Field5 = Occupation.QuotedRoomRate.ToString("0.00")
                End If
            End If
            TempPrintLst.Add(TempPrint)

            ' Payments and postings are both filtered by the same reservation, guest and invoice
            ' number.
            PaymentLst = PaymentLst.Create(GuestInv.ResNumber, GuestInv.GuestNo, GuestInv.InvoiceNumber)
            GuestLedgerPostingLst = GuestLedgerPostingLst.Create(GuestInv.ResNumber, GuestInv.GuestNo, GuestInv.InvoiceNumber)

            TempPrint = TempPrint.Create(0)

            runTotal = 0.0
            ' Detail rows start at LineOrder 2000, one per posting in list order. Amount1 carries
            ' the running total including VAT, so postings of 100.00 and 50.00 give rows with
            ' 100.00 and 150.00.
            LineOrder = 2000
            For Each Posting As GuestLedgerPosting In GuestLedgerPostingLst
                TempPrint = TempPrint.Create(0)
                TempPrint.LineOrder = LineOrder
                TempPrint.Field1 = Posting.RoomName
                TempPrint.Field2 = Posting.GLDate.ToShortDateString
                TempPrint.Field3 = Posting.DeptName
                TempPrint.Field4 = CStr(Posting.Units)
                TempPrint.Field6 = Posting.UnitRate.ToString("0.00")
                TempPrint.Field7 = Posting.VATAmount.ToString("0.00")
                TempPrint.Field8 = Posting.AmountInclVAT.ToString("0.00")
                runTotal = runTotal + Posting.AmountInclVAT
                TempPrint.Amount1 = runTotal
                TempPrint.Amount2 = Posting.AmountInclVAT
                TempPrint.Amount3 = Posting.VATAmount
                TempPrint.Field9 = Posting.IncludedInRateYN
                TempPrint.Dept = Posting.DeptName
                TempPrint.SubDept = Posting.SubDeptName
                TempPrintLst.Add(TempPrint)
                LineOrder = LineOrder + 1
            Next
            ' The running total restarts for the rolled-up rows, and its final value becomes the
            ' total on row 4.
            runTotal = 0.0

            RollUpPrice = 0.0 : VATtotal = 0.0 : RollUpQty = 0.0 : UnitPrice = 0.0 : Qty = 0
            RollUpName = "" : sImage = ""
            RollUpDate = Now : RollUp = 0

            ' Rolled-up rows start at LineOrder 5. bImage marks the first posting, which seeds the
            ' current group. Later postings with the same RollUp value add their VAT, amount and
            ' unit rate into that group, and a change of RollUp writes the group as a row and
            ' seeds a new one. Only consecutive postings merge, so a RollUp value that reappears
            ' after another one starts a separate row.
            LineOrder = 5 : bImage = True
            For Each Posting As GuestLedgerPosting In GuestLedgerPostingLst
                If bImage Then
                    RollUpPrice = Posting.VATAmount
                    VATtotal = VATtotal + Posting.VATAmount
                    RollUpQty = Posting.AmountInclVAT
                    RollUpName = Posting.DeptName
                    RollUp = Posting.RollUp
                    sImage = Posting.RoomName
                    RollUpDate = Posting.GLDate
                    UnitPrice = Posting.UnitRate
                    ' Room, date, name and Qty come from the first posting of a group and are
                    ' never summed.
                    Qty = Posting.Units
                    bImage = False
                Else

                    ' Example: RollUp values 1, 1, 2 with amounts 100, 20 and 50 merge the first
                    ' two into one row of 120 with running total 120. The group for 2 is written
                    ' after the loop with running total 170.
                    If RollUp = Posting.RollUp Then
                        RollUpPrice = RollUpPrice + Posting.VATAmount
                        VATtotal = VATtotal + Posting.VATAmount
                        RollUpQty = RollUpQty + Posting.AmountInclVAT
                        ' UnitPrice becomes the sum of the group's unit rates, not their average.
                        UnitPrice = UnitPrice + Posting.UnitRate
                    Else
                        TempPrint = TempPrint.Create(0)
                        TempPrint.LineOrder = LineOrder
                        TempPrint.Field1 = sImage
                        TempPrint.Field2 = RollUpDate.ToShortDateString
                        TempPrint.Field3 = RollUpName
                        TempPrint.Field4 = CStr(Qty)
                        TempPrint.Field6 = UnitPrice.ToString("0.00")
                        TempPrint.Field7 = RollUpPrice.ToString("0.00")
                        runTotal = runTotal + RollUpQty
                        TempPrint.Field8 = runTotal.ToString("0.00")
                        TempPrint.Amount1 = runTotal
                        TempPrint.Amount2 = RollUpPrice
                        TempPrint.Amount3 = RollUpQty
                        TempPrint.Field9 = ""
                        TempPrint.Dept = RollUpName
                        TempPrint.SubDept = ""
                        TempPrintLst.Add(TempPrint)
                        LineOrder = LineOrder + 1
                        RollUp = Posting.RollUp
                        RollUpPrice = Posting.VATAmount
                        VATtotal = VATtotal + Posting.VATAmount
                        RollUpQty = Posting.AmountInclVAT
                        RollUpName = Posting.DeptName
                        sImage = Posting.RoomName
                        RollUpDate = Posting.GLDate
                        UnitPrice = Posting.UnitRate
                        Qty = Posting.Units
                    End If
                End If
            Next

            ' The last open group is written after the loop. With no postings at all this still
            ' adds one row at LineOrder 5, with empty room and name, zero amounts and the current
            ' date.
            TempPrint = TempPrint.Create(0)
            TempPrint.LineOrder = LineOrder
            TempPrint.Field1 = sImage
            TempPrint.Field2 = RollUpDate.ToShortDateString
            TempPrint.Field3 = RollUpName
            TempPrint.Field4 = CStr(Qty)
            TempPrint.Field6 = UnitPrice.ToString("0.00")
            TempPrint.Field7 = RollUpPrice.ToString("0.00")
            runTotal = runTotal + RollUpQty
            TempPrint.Field8 = runTotal.ToString("0.00")
            TempPrint.Amount1 = runTotal
            TempPrint.Amount2 = RollUpPrice
            TempPrint.Amount3 = RollUpQty
            TempPrint.Field9 = ""
            TempPrint.Dept = RollUpName
            TempPrint.SubDept = ""
            TempPrintLst.Add(TempPrint)

            ' Payment rows start at LineOrder 5000 with Field8 fixed at 0.00, and they change
            ' neither runTotal nor VATtotal.
            LineOrder = 5000

            For Each Posting As Payment In PaymentLst
                TempPrint = TempPrint.Create(0)
                TempPrint.LineOrder = LineOrder
                TempPrint.Field1 = Posting.PayDate.ToShortDateString

                TempPrint.Field2 = Posting.PaymentTypeName
                TempPrint.Field7 = Posting.Amount.ToString("0.00")
                TempPrint.Field8 = "0.00"
                TempPrint.Field9 = Posting.PayMemo.Trim
                ' Field3 describes the payment according to PayType. Type 0 gives the account
                ' holder, account number and CheqDrawer after a 'Vch No:' label; types 1 and 99
                ' give the comment; type 2 gives bank, account and branch; type 3 gives the
                ' account number alone. Any other type leaves Field3 empty.
                Select Case Posting.PayType
                    Case 0
                        TempPrint.Field3 = (Accounts.Create(Posting.CheqAccNo).AccountHolder & " " & Posting.CheqAccNo & " Vch No: " & Posting.CheqDrawer)
                    Case 1
                        TempPrint.Field3 = Posting.Comment
                    Case 2
                        TempPrint.Field3 = ("Bnk: " & Posting.Bank & " Acc: " & Posting.CheqAccNo & " Brn:" & Posting.CheqBranchNo)
                    Case 3
                        TempPrint.Field3 = (Posting.CheqAccNo)


                    Case 99
                        TempPrint.Field3 = Posting.Comment
                        ' A positive alternative invoice number is appended, e.g. ' [INV:123]'.
                        If Posting.AltInvNo > 0 Then TempPrint.Field3 &= " [INV:" & CStr(Posting.AltInvNo) & "]"


                End Select
                TempPrintLst.Add(TempPrint)
                LineOrder = LineOrder + 1
            Next
            TempPrint = TempPrint.Create(0)
            ' Row 4 is the totals row, added last: the invoice number, the rolled-up total
            ' including VAT in Amount1 and the VAT summed over all postings in Amount2.
            TempPrint.LineOrder = 4
            TempPrint.Field1 = GuestInv.InvoiceNumber.ToString
            TempPrint.Amount1 = runTotal
            TempPrint.Amount2 = VATtotal
            TempPrintLst.Add(TempPrint)

            ' All rows are stored in one call under UserID. This result is returned unless the
            ' report file turns out to be missing, in which case False is returned after the rows
            ' are already saved.
            OK = TempPrintLst.Save(UserID)

            ' The report file name comes from this workstation's CustomInv1 option; when it is
            ' empty, 'Guest Invoice Print.rpt' is used.
            InvoiceFulne = Options.Create("CustomInv1", 9, GMGlobal.Instance.WrksName).Auxs2

            If InvoiceFulne = "" Then InvoiceFulne = "Guest Invoice Print.rpt"

            sFile = "Data\Custom\SS\"
            Dim Path As String = System.Windows.Forms.Application.StartupPath
            ' When the startup path contains hotel_gmii in any letter case, the fixed install
            ' folder becomes the base for both the report file and the runner.
            If Path.ToLower.Contains("hotel_gmii") Then
                Path = "c:\Program Files (x86)\Guest Manager"
            End If
            sFile = IO.Path.Combine(Path, sFile)
            sFile = IO.Path.Combine(sFile, InvoiceFulne)
            If Not IO.File.Exists(sFile) Then
                Return False
            End If

            Dim i As Integer

            For i = 1 To 200  'scan report setting headers for the first free one
                ' A section counts as free when its ReportFileName is unset. If all 200 REP
                ' sections are taken, no entry is written, but the runner is still started.
                If GetSetting("GHM", "REP" & i, "ReportFileName", Nothing) = Nothing Then
                    SaveSetting("GHM", "REP" & i, "ReportFileName", InvoiceFulne)
                    SaveSetting("GHM", "REP" & i, "PrintFileName", "TestInv.pdf")
                    SaveSetting("GHM", "REP" & i, "Destination", "File")
                    SaveSetting("GHM", "REP" & i, "DBase", "DBase1")
                    SaveSetting("GHM", "REP" & i, "ReportName", "Invoice Details")
                    SaveSetting("GHM", "REP" & i, "Source", "GM")
                    SaveSetting("GHM", "REP" & i, "Format", "pdf")
                    SaveSetting("GHM", "REP" & i, "Type", "Save")
                    For t As Integer = 0 To 20
                        SaveSetting("GHM", "REP" & i, "ParamName0", "PCid")
                        ' The single PCid parameter carries UserID, the same key the rows were
                        ' saved under.
                        SaveSetting("GHM", "REP" & i, "Param0", "PCid;" & UserID & ";true")
                        SaveSetting("GHM", "REP" & i, "ParamData0", UserID)
                    Next
                    Exit For
                End If
            Next

            Dim myProcess As Process
            ' The runner is started from the same base folder and is not waited on, so the method
            ' returns without waiting for it to exit.
            myProcess = System.Diagnostics.Process.Start(IO.Path.Combine(Path, "GMrunCrystalRDC.exe"))

        Catch ex As Exception
            Throw
        End Try

        Return OK
    End Function

End Class
