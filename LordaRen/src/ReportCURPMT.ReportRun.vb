' Builds one Excel workbook that reports purchases ("P"), sales ("S"), a monthly cash-flow summary
' ("CS") or a month-by-month cash-flow detail ("CD"), chosen by CPReportType. CurrencyPayments
' resets shared counters and totals, asks for dates and filters, and loads master data, orders,
' bills and sales into module-level arrays, gathering every currency code they use. For the
' cash-flow types the user picks one currency, its Funds account is located, and payments are
' spread into month buckets that start from an opening balance. Each type then builds fixed-width
' sort keys ending in a record subscript, sorts them with QSort, and writes rows, subtotals and
' grand totals to the worksheet before MainWrapup.
Partial Module ReportCURPMT

    ''' <summary>
    ''' Everything this report uses lives in module-level variables, so the order of steps below
    ''' matters: each read fills arrays that later loops index by shared subscripts (for example
    ''' PchCurrencyCode and PchInvOrdNbr both use Purchsub), and the sort keys store those
    ''' subscripts so a sorted key can lead back to its record.
    ''' </summary>
    Public Sub CurrencyPayments(ByRef RptNo As String)

        ' Resets print and Excel flags, page and line counters and every running total, so a
        ' second run in the same session starts from zero rather than carrying counts, page
        ' numbers or sums over from the previous report.
        PrintAcNbrs = 0
        PrintToPrinter = 0 : PrintToFile = 1
        OutputFileType = "EXCEL"
        sLastJobCode = "" : sLastLD = ""

        EscapeKeyPressed = False
        ExcelFile = 0 : FmtBrktFound = 0
        NbrCurrencies = 0 : MultipleCurrencies = False
        NoMore = 0 : NeedHdg = True : NewPage = 0 : NbrWdth = 12
        PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True : SomethingPrinted = 0
        TotAcSub = 0 : TotArySub = 0 : TotLines = 0
        sLastCurrencyCode = "" : sLastMonth = ""

        GrTotAmount = 0 : GrTotDeposit = 0 : GrTotBalance = 0 : GrTotGST = 0 : GrTotForeign = 0
        SubTotAmount = 0 : SubTotDeposit = 0 : SubTotBalance = 0 : SubTotGST = 0 : SubTotForeign = 0
        SubTotActIn = 0 : SubTotActOut = 0 : SubTotDueIn = 0 : SubTotDueOut = 0 : SubTotPredicted = 0
        SubTotNet = 0
        GrTotActIn = 0 : GrTotActOut = 0 : GrTotDueIn = 0 : GrTotDueOut = 0 : GrTotPredicted = 0
        GrTotNet = 0
        TotActIn = 0 : TotActOut = 0 : TotDueIn = 0 : TotDueOut = 0 : TotPredicted = 0
        TotNet = 0

        ' Seeds the currency table with three codes at subscripts 1 to 3. TotCrySub counts the
        ' slots in use and MaxCrySub is the array's upper bound, which grows in steps of 10
        ' whenever a newly found code would pass it.
        TotCrySub = 3 : MaxCrySub = 3
        ReDim CryCode(MaxCrySub) : ReDim CryName(MaxCrySub)
        CryCode(1) = "NZD" : CryName(1) = "NZ Dollars"
        CryCode(2) = "AUD" : CryName(2) = "AU Dollars"
        CryCode(3) = "USD" : CryName(3) = "US Dollars"
        NbrCurrencies = 3

        ' DatefromKeys decides which date dialog is shown. Both paths copy the same four values
        ' (range start and end, financial-year start and end) and dispose the form, and a false
        ' ExitOkay after either dialog ends the report through MainWrapup.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' Derives the ODBC-format and year-month-day forms of the chosen range and financial year
        ' into the module variables passed by reference, ahead of the data reads that follow.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, _
                        sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' Produces flipped copies of the range and financial-year dates; sFlippedFromDate is later
        ' the fallback for the earliest due month when no record has a due date.
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, _
                        sFlippedStartFinYear, sFlippedEndFinYear)

        ' The month horizon for the cash-flow buckets is the year-to-date month count plus three
        ' further months; for example NbrMthsYtd = 6 gives NbrMthsFwd = 9 buckets.
        NbrMthsFwd = NbrMthsYtd + 3

        ' CPReportType, SortbyDate, SortByCurrency and sSortOrder steer everything below but are
        ' not assigned anywhere in this method, so they must already hold their values once this
        ' dialog closes.
        FilterCURPMT.ShowDialog()
        If Not ExitOkay Then Exit Sub

        ' Each master-data read is skipped when it has already been loaded, and is retried for as
        ' long as TimeOutError stays set after a pass; Escape or a false ExitOkay abandons the
        ' report.
        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If

        ' Items are read with InventoryOnly set to True beforehand, and, like customers, the read
        ' repeats while a timeout is reported.
        If Not HaveReadInventoryItems Then
            InventoryOnly = True
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If

        ' With no items loaded there is nothing to report, so the user is told and the run is
        ' closed through MainWrapup.
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' Supplier names land in ArySupplName, which purchase and supplier-payment rows later
        ' index through their stored supplier subscripts.
        If Not SuppliersHaveBeenReadByID Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        End If

        ' Accounts are only needed by the cash-flow types, which later search them for the
        ' selected currency's Funds account; both digit bounds are set to "1" before the read.
        If CPReportType = "CS" Or CPReportType = "CD" Then
            sFirstDigit = "1" : sLastDigit = "1"
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then Exit Sub
        End If

        ' The Pch arrays used below hold both orders and bills (PchType "ORD" or "BILL") and the
        ' Sale arrays hold sales; each read can end the report on Escape or a false ExitOkay.
        ReadPurchaseOrders()
        If EscapeKeyPressed Or Not ExitOkay Then Exit Sub

        ReadPurchaseBills()
        If EscapeKeyPressed Or Not ExitOkay Then Exit Sub

        ReadSales()
        If EscapeKeyPressed Or Not ExitOkay Then Exit Sub

        ' Adds each purchase currency not yet in CryCode. Comparing with sLastCurrencyCode first
        ' skips the linear search when consecutive records share a code; ten NZD purchases in a
        ' row cost only one search.
        For Purchsub = 1 To TotPchSub
            If PchCurrencyCode(Purchsub) <> sLastCurrencyCode Then
                CrySub = 0
                For I = 1 To TotCrySub
                    If CryCode(I) = PchCurrencyCode(Purchsub) Then CrySub = I
                Next I
                ' A new code takes the next slot. When TotCrySub passes MaxCrySub both CryCode and
                ' CryName grow by 10 with ReDim Preserve, so existing entries keep their
                ' subscripts; the name is filled in once all sources have been scanned.
                If CrySub = 0 Then
                    TotCrySub += 1
                    If TotCrySub > MaxCrySub Then
                        MaxCrySub += 10
                        ReDim Preserve CryCode(MaxCrySub) : ReDim Preserve CryName(MaxCrySub)
                    End If
                    CryCode(TotCrySub) = PchCurrencyCode(Purchsub)
                    NbrCurrencies += 1
                End If
            End If
            ' sLastCurrencyCode carries over into the sales and supplier-payment scans, so the
            ' first record of the next source is searched only if its code differs from the last
            ' purchase's code.
            sLastCurrencyCode = PchCurrencyCode(Purchsub)
        Next Purchsub
        If NbrCurrencies > 1 Then MultipleCurrencies = True

        ' Links purchases to sales: any purchase whose order number, with leading zeros stripped,
        ' equals the sale's ShipVia text takes that sale's customer and invoice number. For
        ' example PchInvOrdNbr "000452" becomes "452" and matches SaleShipVia "452". When several
        ' sales match one purchase, the last sale scanned wins.
        For Salesub = 1 To TotSaleSub
            sTxt = SaleShipVia(Salesub)
            For Purchsub = 1 To TotPchSub
                sX = PchInvOrdNbr(Purchsub)
                StripLeftZeros(sX, sXRef)
                If sXRef = sTxt Then
                    PchCustSub(Purchsub) = SaleCustSub(Salesub)
                    PchSalesInvNo(Purchsub) = SaleInvNbr(Salesub)
                End If
            Next Purchsub

            ' Sale currencies are merged into the same table with the same search-and-grow rule
            ' used for purchases.
            If SaleCurrencyCode(Salesub) <> sLastCurrencyCode Then
                CrySub = 0
                For I = 1 To TotCrySub
                    If CryCode(I) = SaleCurrencyCode(Salesub) Then CrySub = I
                Next I
                If CrySub = 0 Then
                    TotCrySub += 1
                    If TotCrySub > MaxCrySub Then
                        MaxCrySub += 10
                        ReDim Preserve CryCode(MaxCrySub) : ReDim Preserve CryName(MaxCrySub)
                    End If
                    CryCode(TotCrySub) = SaleCurrencyCode(Salesub)
                    NbrCurrencies += 1
                End If
            End If
            sLastCurrencyCode = SaleCurrencyCode(Salesub)
        Next Salesub
        If NbrCurrencies > 1 Then MultipleCurrencies = True

        ' Applies the supplier payments currently loaded as deposits: every payment whose target
        ' invoice equals a purchase's order number, compared without stripping zeros, adds to
        ' PchDepositAmt, and PchDepositPaid keeps the date of the last such payment. Payments of
        ' 200 and 300 against order "451" leave a deposit of 500.
        For PmtSub = 1 To TotSupplPmtSub
            sTxt = SupplPmtToInv(PmtSub)
            For Purchsub = 1 To TotPchSub
                If PchInvOrdNbr(Purchsub) = sTxt Then
                    PchDepositAmt(Purchsub) += SupplPmtAmount(PmtSub)
                    PchDepositPaid(Purchsub) = SupplPmtDate(PmtSub)
                End If
            Next Purchsub
            ' Supplier-payment currencies go into the same table as the purchase and sale
            ' currencies.
            If SupplPmtCurrencyCode(PmtSub) <> sLastCurrencyCode Then
                CrySub = 0
                For I = 1 To TotCrySub
                    If CryCode(I) = SupplPmtCurrencyCode(PmtSub) Then CrySub = I
                Next I
                If CrySub = 0 Then
                    TotCrySub += 1
                    If TotCrySub > MaxCrySub Then
                        MaxCrySub += 10
                        ReDim Preserve CryCode(MaxCrySub) : ReDim Preserve CryName(MaxCrySub)
                    End If
                    CryCode(TotCrySub) = SupplPmtCurrencyCode(PmtSub)
                    NbrCurrencies += 1
                End If
            End If
            sLastCurrencyCode = SupplPmtCurrencyCode(PmtSub)
        Next PmtSub
        If NbrCurrencies > 1 Then MultipleCurrencies = True

        ' Names are resolved once all codes are known: NZD and AUD get fixed names, any other code
        ' takes its name from the CurrencyCode/CurrencyName table, and a code missing from that
        ' table keeps its earlier CryName entry, which for a newly added code was never set.
        For CrySub = 1 To TotCrySub
            If CryCode(CrySub) = "NZD" Then
                CryName(CrySub) = "NZ Dollars"
            ElseIf CryCode(CrySub) = "AUD" Then
                CryName(CrySub) = "AU Dollars"
            Else
                For I = 1 To TotCurrencySub
                    If CurrencyCode(I) = CryCode(CrySub) Then
                        CryName(CrySub) = CurrencyName(I)
                    End If
                Next I
            End If
        Next CrySub

        ' The cash-flow types work on a single currency. The tick-box dialog lists every collected
        ' code and is shown again until exactly one is ticked; the ticked index then supplies
        ' sSelectedCurrencyCode and sSelectedCurrencyName.
        If CPReportType = "CS" Or CPReportType = "CD" Then
            Do
                ' The selection arrays are re-dimensioned on every pass, so ticks from a rejected
                ' attempt do not survive into the next showing.
                ReDim AryTBItemSelected(NbrCurrencies) : ReDim TickBoxUID(NbrCurrencies)
                FilterTickBoxes.CurrentArray = "CURPMT"
                FilterTickBoxes.Text = "Currencies"
                FilterTickBoxes.LblHeading.Text = "Select your Currency"
                FilterTickBoxes.LstGroup.Items.Clear()
                For I = 1 To NbrCurrencies
                    sX = CryCode(I)
                    sX1 = ""
                    If sX = "NZD" Then sX1 = " NZ Dollars"
                    If sX = "AUD" Then sX1 = " AU Dollars"
                    If sX = "USD" Then sX1 = " US Dollars"
                    If sX1 = "" Then
                        For N = 1 To TotCurrencySub
                            If sX = CurrencyCode(N) Then
                                sX1 = CurrencyName(N)
                                Exit For
                            End If
                        Next N
                    End If
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX1, I))
                Next I
                FilterTickBoxes.ShowDialog()
                If Not ExitOkay Then MainWrapup() : Exit Sub
                ' Exactly one tick ends the loop; zero or several ticks show a warning and the
                ' dialog is rebuilt from scratch.
                If NbrSelected = 1 Then
                    For I = 1 To NbrCurrencies
                        If AryTBItemSelected(I) Then
                            sSelectedCurrencyCode = CryCode(I)
                            sSelectedCurrencyName = CryName(I)
                        End If
                    Next I
                    Exit Do
                Else
                    N = MsgBox("Please select only ONE Currency", MsgBoxStyle.OkOnly, "Only One Currency")
                End If
            Loop
            ' The Funds account is found by its description: "Funds" must start at character 5 and
            ' the first three characters must equal the selected code, so "USD Funds" gives InStr
            ' = 5 and Left = "USD". The first match in account order is used; if none matches, the
            ' report stops with a message.
            FundsAcSub = 0
            For AcSub = 1 To TotAcSub
                N = InStr(AcDescr(AcSub), "Funds")
                If N = 5 Then
                    If Left(AcDescr(AcSub), 3) = sSelectedCurrencyCode Then
                        FundsAcCode = AcCode(AcSub)
                        FundsAcName = AcName(AcSub)
                        FundsAcSub = AcSub
                        Exit For
                    End If
                End If
            Next AcSub
            If FundsAcSub = 0 Then
                sTxt = "Unable to find any Funds Account for " & sSelectedCurrencyCode & vbCrLf
                sTxt += "  Please check the Help Notes for setting up a Funds Account"
                N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Funds Account")
                Exit Sub
            End If
        End If

        ' Payments and money transactions are loaded only for the cash-flow types; the P and S
        ' reports never read them.
        If CPReportType = "CS" Or CPReportType = "CD" Then
            ReadSupplierPayments()
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            ReadCustomerPayments()
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            ReadReceiveMoney()
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            ReadSpendMoney()
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        End If

        ' Keeps the smallest four-character prefix of the flipped due date over purchases and
        ' sales in the selected currency; records without a due date, or in another currency, are
        ' ignored.
        sEarlyDueYYMM = ""
        For Purchsub = 1 To TotPchSub
            If PchCurrencyCode(Purchsub) <> sSelectedCurrencyCode Then Continue For
            If PchDueDate(Purchsub) <> "" Then
                sX = PchDueDate(Purchsub)
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sCrtDate = Left(sX, 4)
                If sEarlyDueYYMM = "" Or sCrtDate < sEarlyDueYYMM Then
                    sEarlyDueYYMM = sCrtDate
                End If
            End If
        Next Purchsub
        For Salesub = 1 To TotSaleSub
            If SaleCurrencyCode(Salesub) <> sSelectedCurrencyCode Then Continue For
            If SaleDueDate(Salesub) <> "" Then
                sX = SaleDueDate(Salesub)
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sCrtDate = Left(sX, 4)
                If sEarlyDueYYMM = "" Or sCrtDate < sEarlyDueYYMM Then
                    sEarlyDueYYMM = sCrtDate
                End If
            End If
        Next Salesub
        ' If nothing in the selected currency has a due date, the prefix of the flipped report
        ' start date is used instead.
        If sEarlyDueYYMM = "" Then sEarlyDueYYMM = Left(sFlippedFromDate, 4)

        ' Month arrays run from 0 to NbrMthsFwd: slot 0 holds only the opening balance, and slots
        ' 1 onward are the months of the horizon.
        If CPReportType = "CS" Or CPReportType = "CD" Then
            ReDim MthDate(NbrMthsFwd) : ReDim MthTransfers(NbrMthsFwd)
            ReDim MthActIn(NbrMthsFwd) : ReDim MthActOut(NbrMthsFwd)
            ReDim MthDueIn(NbrMthsFwd) : ReDim MthDueOut(NbrMthsFwd)
            ReDim MthPredicted(NbrMthsFwd) : ReDim MthNet(NbrMthsFwd)
            ReDim MthBalance(NbrMthsFwd)

            MM -= 1
            ' MthDate(I) holds "YYYYMM" for successive months from the report start, read from the
            ' day/month/year character positions of sFromDate. For example "15/11/2023" with
            ' NbrMthsFwd = 4 gives 202311, 202312, 202401, 202402: after December the month rolls
            ' to 1 and the year adds one.
            sYY = Mid$(sFromDate, 7, 4) : YY = Val(sYY)
            sMM = Mid$(sFromDate, 4, 2) : MM = Val(sMM)
            MM -= 1
            For I = 1 To NbrMthsFwd
                MM += 1
                If MM = 13 Then
                    MM = 1 : YY += 1
                End If
                sMM = CStr(MM)
                If Len(sMM) = 1 Then sMM = "0" & sMM
                sYY = CStr(YY)
                MthDate(I) = sYY & sMM
            Next I

            ' The opening balance is taken on the last day of the month before the start:
            ' "15/01/2024" gives month 0, which wraps to 12 of 2023, with the day from
            ' MthDays(12). The pieces are copied into sYY1, sMM1 and sDD1 so they can be restored
            ' for the rate lookup after ReadBalanceSheet.
            sYY = Mid$(sFromDate, 7, 4) : YY = Val(sYY)
            sMM = Mid$(sFromDate, 4, 2) : MM = Val(sMM)
            MM -= 1
            If MM = 0 Then MM = 12 : YY -= 1
            DD = MthDays(MM)
            sDD = CStr(DD) : sMM = CStr(MM) : If Len(sMM) = 1 Then sMM = "0" & sMM
            sYY = CStr(YY) : sYY1 = sYY : sMM1 = sMM : sDD1 = sDD
            sYY = CStr(YY)
            sBalanceDate = sYY & "-" & sMM & "-" & sDD
            ' ReadBalanceSheet is called once sBalanceDate is set; the Funds account's balance is
            ' then multiplied by the historical rate for that date, or by 1 when the selected
            ' currency is the user's own, and rounded to 2 places. A balance of 1000 at a rate of
            ' 0.6 becomes 600.00 in MthBalance(0).
            ReadBalanceSheet()
            AmtV = BalSheetBalance(FundsAcSub)
            If sSelectedCurrencyCode = sUserCurrencyCode Then
                XExchRate = 1
            Else
                CurrencyToForeign = -1 : CurrencytoLocal = 0
                sCrtForeignCode = sSelectedCurrencyCode : ExchangeRateType = "Historical"
                sYY = sYY1 : sMM = sMM1 : sDD = sDD1
                GetCurrencyRate(4)
            End If
            AmtV = AmtV * XExchRate
            Roundup(AmtV, 2)
            MthBalance(0) = AmtV : XPreviousBalance = AmtV

            ' Spend-money records in the selected currency add to the actual in or out column of
            ' their month, chosen by SMInwards. The month comes from matching the record's
            ' "YYYYMM" against MthDate, and records outside the horizon leave MM at 0 and are
            ' dropped.
            For PmtSub = 1 To TotSMSub
                If SMCurrencyCode(PmtSub) <> sSelectedCurrencyCode Then Continue For
                sYY = Mid(SMDate(PmtSub), 7, 4) : sMM = Mid(SMDate(PmtSub), 4, 2)
                sX = sYY & sMM
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM > 0 Then
                    If SMInwards(PmtSub) Then
                        MthActIn(MM) += SMAmount(PmtSub)
                    Else
                        MthActOut(MM) += SMAmount(PmtSub)
                    End If
                End If
            Next PmtSub

            ' Receive-money records in the selected currency count only as actual inflows of their
            ' month.
            For PmtSub = 1 To TotRMSub
                If RMCurrencyCode(PmtSub) <> sSelectedCurrencyCode Then Continue For
                sXDate = RMDate(PmtSub)
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM > 0 Then
                    MthActIn(MM) += RMAmount(PmtSub)
                End If
            Next PmtSub

            ' Customer payments add to actual inflows and, in the next loop, supplier payments to
            ' actual outflows, each by the month of the payment date.
            For PmtSub = 1 To TotCustPmtSub
                sXDate = CustPmtDate(PmtSub)
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM > 0 Then
                    MthActIn(MM) += CustPmtAmount(PmtSub)
                End If
            Next PmtSub

            For PmtSub = 1 To TotSupplPmtSub
                sXDate = SupplPmtDate(PmtSub)
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM > 0 Then
                    MthActOut(MM) += SupplPmtAmount(PmtSub)
                End If
            Next PmtSub

            ' Purchases due inside the horizon: an order counts toward Predicted only when flagged
            ' PchPredicted, using its predicted amount, while any other type adds its remaining
            ' balance to DueOut. Purchases without a due date are not bucketed.
            For Purchsub = 1 To TotPchSub
                If PchCurrencyCode(Purchsub) <> sSelectedCurrencyCode Then Continue For
                If PchDueDate(Purchsub) <> "" Then
                    sXDate = PchDueDate(Purchsub)
                    sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                    sX = sYY & sMM
                    MM = 0
                    For I = 1 To NbrMthsFwd
                        If MthDate(I) = sX Then MM = I
                    Next I
                    If MM > 0 Then
                        If PchType(Purchsub) = "ORD" Then
                            If PchPredicted(Purchsub) Then
                                MthPredicted(MM) += PchPredictedAmt(Purchsub)
                            End If
                        Else
                            MthDueOut(MM) += PchBalanceDue(Purchsub)
                        End If
                    End If
                End If
            Next Purchsub

            ' Sales in the selected currency due inside the horizon add their remaining balance to
            ' DueIn for the due month.
            For Salesub = 1 To TotSaleSub
                If SaleCurrencyCode(Salesub) <> sSelectedCurrencyCode Then Continue For
                If SaleDueDate(Salesub) <> "" Then
                    sXDate = SaleDueDate(Salesub)
                    sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                    sX = sYY & sMM
                    MM = 0
                    For I = 1 To NbrMthsFwd
                        If MthDate(I) = sX Then MM = I
                    Next I
                    If MM > 0 Then
                        MthDueIn(MM) += SaleBalanceDue(Salesub)
                    End If
                End If
            Next Salesub

            ' Net per month is inflows minus outflows, and the balance rolls forward from slot 0.
            ' For example an opening 1000 with ActIn 500, DueIn 0, ActOut 200, DueOut 100 and
            ' Predicted 50 gives net 150 and balance 1150, which then seeds the next month.
            For I = 1 To NbrMthsFwd
                MthNet(I) = MthActIn(I) + MthDueIn(I) - MthActOut(I) - MthDueOut(I) - MthPredicted(I)
            Next I
            For I = 1 To NbrMthsFwd
                MthBalance(I) = MthBalance(I - 1) + MthNet(I)
            Next I
        End If

        ' Column letters are handed out in order from this string, so each report's columns are A,
        ' B, C and so on; inserting a column shifts every later letter, and the string allows at
        ' most 16. sRightCol keeps the last letter, M for the 13 purchase columns.
        sX = "ABCDEFGHIJKLMNOP"
        If CPReportType = "P" Then
            NextCol = 1
            TypeCol = Mid(sX, NextCol, 1) : NextCol += 1
            DateCol = Mid(sX, NextCol, 1) : NextCol += 1
            RefCol = Mid(sX, NextCol, 1) : NextCol += 1
            SupplNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            SupplInvCol = Mid(sX, NextCol, 1) : NextCol += 1
            TotalCol = Mid(sX, NextCol, 1) : NextCol += 1
            DepositCol = Mid(sX, NextCol, 1) : NextCol += 1
            DepositPaidCol = Mid(sX, NextCol, 1) : NextCol += 1
            BalanceCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueDateCol = Mid(sX, NextCol, 1) : NextCol += 1
            CurrencyCol = Mid(sX, NextCol, 1) : NextCol += 1
            CustNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            InvNoCol = Mid(sX, NextCol, 1) : NextCol += 1
            sRightCol = InvNoCol
        End If

        ' The sales layout uses ten columns, A to J, ending with the currency.
        If CPReportType = "S" Then
            NextCol = 1
            TypeCol = Mid(sX, NextCol, 1) : NextCol += 1
            DateCol = Mid(sX, NextCol, 1) : NextCol += 1
            RefCol = Mid(sX, NextCol, 1) : NextCol += 1
            CustNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            OrderCol = Mid(sX, NextCol, 1) : NextCol += 1
            TotalCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueDateCol = Mid(sX, NextCol, 1) : NextCol += 1
            GSTAmtCol = Mid(sX, NextCol, 1) : NextCol += 1
            ForeignAmtCol = Mid(sX, NextCol, 1) : NextCol += 1
            CurrencyCol = Mid(sX, NextCol, 1) : NextCol += 1
            sRightCol = CurrencyCol
        End If

        ' The summary layout uses eight columns, A to H, ending with the running balance.
        If CPReportType = "CS" Then
            NextCol = 1
            MonthCol = Mid(sX, NextCol, 1) : NextCol += 1
            ActInCol = Mid(sX, NextCol, 1) : NextCol += 1
            ActOutCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueInCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueOutCol = Mid(sX, NextCol, 1) : NextCol += 1
            PredictedCol = Mid(sX, NextCol, 1) : NextCol += 1
            NetCol = Mid(sX, NextCol, 1) : NextCol += 1
            BalanceCol = Mid(sX, NextCol, 1) : NextCol += 1
            sRightCol = BalanceCol
        End If

        ' The detail layout puts the month first and then twelve columns in all, A to L, ending
        ' with the running balance.
        If CPReportType = "CD" Then
            NextCol = 1
            MonthCol = Mid(sX, NextCol, 1) : NextCol += 1
            TypeCol = Mid(sX, NextCol, 1) : NextCol += 1
            DateCol = Mid(sX, NextCol, 1) : NextCol += 1
            RefCol = Mid(sX, NextCol, 1) : NextCol += 1
            CardNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            ActInCol = Mid(sX, NextCol, 1) : NextCol += 1
            ActOutCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueInCol = Mid(sX, NextCol, 1) : NextCol += 1
            DueOutCol = Mid(sX, NextCol, 1) : NextCol += 1
            PredictedCol = Mid(sX, NextCol, 1) : NextCol += 1
            NetCol = Mid(sX, NextCol, 1) : NextCol += 1
            BalanceCol = Mid(sX, NextCol, 1) : NextCol += 1
            sRightCol = BalanceCol
        End If

        ' Page lengths come from the configured portrait and landscape line counts when set,
        ' otherwise from the body font size; font 10 gives 63 portrait and 45 landscape lines, and
        ' a size outside 9 to 12 leaves both counts unchanged. The landscape count is the page
        ' length used for breaks below.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If
        RptLines = LscpLines
        PrnOrient = 2

        ' Each sort key is a 37-character string: the leading characters carry what the rows are
        ' ordered by, and characters 32 to 36 carry the record's subscript as five digits, which
        ' is how a sorted key leads back to its record.
        SortLen = 37 : SortSub = 0
        If CPReportType = "P" Then
            ReDim SortArray(TotPchSub)
            For iSub = 1 To TotPchSub
                sX = PchDate(iSub)
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sCrtDate = sX
                sCrtCurrencyCode = PchCurrencyCode(iSub)
                ' Pads the subscript to five digits, so 12 becomes "00012". Writing it into a
                ' six-character slot replaces only five characters, leaving character 37 as a
                ' space.
                sXSub = LTrim(Str$(iSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                ' By date, the flipped date fills the front and the middle stays blank; by
                ' currency, the code goes first and the date follows at character 7, so rows group
                ' by currency and then by date. If both flags are set, the currency layout
                ' overwrites the date one.
                If SortbyDate Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtDate
                    Mid(SortArray(SortSub), 7, 25) = ""
                    Mid(SortArray(SortSub), 32, 6) = sXSub
                End If

                If SortByCurrency Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtCurrencyCode
                    Mid(SortArray(SortSub), 7, 25) = sCrtDate
                    Mid(SortArray(SortSub), 32, 6) = sXSub
                End If
            Next iSub
        End If

        ' Sales keys follow the same layout as purchases, using the sale date and sale currency.
        If CPReportType = "S" Then
            ReDim SortArray(Salesub)
            For iSub = 1 To TotSaleSub
                sX = SaleDate(iSub)
                If WinDateFormat = "DMY" Then FlipDateNZ(sX) Else FlipDateUS(sX)
                sCrtDate = sX
                sCrtCurrencyCode = SaleCurrencyCode(iSub)
                sXSub = LTrim(Str$(iSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                If SortbyDate Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtDate
                    Mid(SortArray(SortSub), 7, 25) = ""
                    Mid(SortArray(SortSub), 32, 6) = sXSub
                End If

                If SortByCurrency Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtCurrencyCode
                    Mid(SortArray(SortSub), 7, 25) = sCrtDate
                    Mid(SortArray(SortSub), 32, 6) = sXSub
                End If
            Next iSub
        End If

        ' Summary keys are just the month's "YYYYMM" and the month index, so the sorted order is
        ' calendar order and the recovered subscript is the month slot.
        If CPReportType = "CS" Then
            ReDim SortArray(NbrMthsFwd)
            For M = 1 To NbrMthsFwd
                sXSub = LTrim(Str$(M))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = MthDate(M)
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next M
        End If

        ' Detail keys need room for every record from all six sources, so the array is sized to
        ' their sum; filtered-out records leave trailing slots unused, and TotSortSub later counts
        ' only the ones filled.
        If CPReportType = "CD" Then
            N = TotPchSub + TotSaleSub + TotSMSub + TotRMSub + TotCustPmtSub + TotSupplPmtSub
            ReDim SortArray(N)
            ' A purchase is placed by its due date, or by its own date when it has none. Its key
            ' is the six-digit month index, then yymmdd, then the tag "PCH": a due date of
            ' "07/03/2024" in month slot 2 gives "000002", "240307", "PCH", so rows sort by month,
            ' then by day, then by source.
            For Purchsub = 1 To TotPchSub
                If PchCurrencyCode(Purchsub) <> sSelectedCurrencyCode Then Continue For
                If PchDueDate(Purchsub) <> "" Then
                    sXDate = PchDueDate(Purchsub)
                Else
                    sXDate = PchDate(Purchsub)
                End If
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(sXDate, 9, 2) & sMM & Left(sXDate, 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                ' Records whose month falls outside the horizon get no key and never appear in the
                ' detail.
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If
                sXSub = LTrim$(Str(Purchsub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 3) = "PCH"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next Purchsub

            ' Sales use the same key layout with tag "SAL", placed by due date or, failing that,
            ' sale date.
            For Salesub = 1 To TotSaleSub
                If SaleCurrencyCode(Salesub) <> sSelectedCurrencyCode Then Continue For
                If SaleDueDate(Salesub) <> "" Then
                    sXDate = SaleDueDate(Salesub)
                Else
                    sXDate = SaleDate(Salesub)
                End If
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(sXDate, 9, 2) & sMM & Left(sXDate, 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If
                sXSub = LTrim$(Str(Salesub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 3) = "SAL"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next Salesub

            ' Spend-money records are placed by their own date with tag "SM"; two-letter tags
            ' leave character 15 blank.
            For CrtSub = 1 To TotSMSub
                If SMCurrencyCode(CrtSub) <> sSelectedCurrencyCode Then Continue For
                sYY = Mid(SMDate(CrtSub), 7, 4) : sMM = Mid(SMDate(CrtSub), 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(SMDate(CrtSub), 9, 2) & sMM & Left(SMDate(CrtSub), 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If
                sXSub = LTrim$(Str(CrtSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 2) = "SM"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next CrtSub


            ' Receive-money records in the selected currency are keyed with tag "RM" by their own
            ' date.
            For CrtSub = 1 To TotRMSub
                If RMCurrencyCode(CrtSub) <> sSelectedCurrencyCode Then Continue For
                sYY = Mid(RMDate(CrtSub), 7, 4) : sMM = Mid(RMDate(CrtSub), 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(RMDate(CrtSub), 9, 2) & sMM & Left(RMDate(CrtSub), 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If

                sXSub = LTrim$(Str(CrtSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 2) = "RM"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next CrtSub

            ' Customer payments are keyed with tag "CP" by payment date.
            For PmtSub = 1 To TotCustPmtSub
                sXDate = CustPmtDate(PmtSub)
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(sXDate, 9, 2) & sMM & Left(sXDate, 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If

                sXSub = LTrim$(Str(PmtSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 2) = "CP"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next PmtSub

            ' Supplier payments are keyed with tag "SP" by payment date.
            For PmtSub = 1 To TotSupplPmtSub
                sXDate = SupplPmtDate(PmtSub)
                sYY = Mid(sXDate, 7, 4) : sMM = Mid(sXDate, 4, 2)
                sX = sYY & sMM
                sCrtDate = Mid(sXDate, 9, 2) & sMM & Left(sXDate, 2)
                MM = 0
                For I = 1 To NbrMthsFwd
                    If MthDate(I) = sX Then MM = I
                Next I
                If MM = 0 Then Continue For
                If MM > 0 Then
                    sXMonth = CStr(MM)
                    Do Until Len(sXMonth) = 6
                        sXMonth = "0" & sXMonth
                    Loop
                End If

                sXSub = LTrim$(Str(PmtSub))
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sXMonth
                Mid(SortArray(SortSub), 7, 6) = sCrtDate
                Mid(SortArray(SortSub), 13, 2) = "SP"
                Mid(SortArray(SortSub), 32, 6) = sXSub
            Next PmtSub
        End If

        ' No keys means no rows for any report type, so the user is told and the run ends here.
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
            Exit Sub
        End If

        ' Sorts only the filled keys, with sSortOrder passed through; keys with identical leading
        ' parts are separated by the subscript at the end.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        OutputFileType = "EXCEL"
        ' The output file is asked for only after the data is sorted; cancelling here stops before
        ' any workbook is opened.
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = 0 : PrintToFile = True : ExcelFile = True
            ExcelOutputFile = True
        Else
            Exit Sub
        End If

        ' The summary is opened with "P" and every other type with "L".
        If CPReportType = "CS" Then
            sX = "P"
        Else
            sX = "L"
        End If
        OpenExcelFile(XLAPP, XLWB, XLWS, sX)

        XLRow = 1 : ExcelFile = True : ShowPrtDialog = False
        ' "Initial" differs from any real code, so the first row always counts as a change of
        ' currency, while the subtotal is skipped for it.
        sLastCurrencyCode = "Initial"
        For SortSub = 1 To TotSortSub
            If SortSub = 1 Then
                ' The progress form is set up once, on the first sorted row, with one step per
                ' key.
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..." : Progress.Show()
                ProgressShowing = True
            End If
            ' Recovers the subscript from the key's last six characters: "00012 " gives Val = 12,
            ' which indexes the Pch, Sale, month or payment arrays depending on the report type
            ' and, for the detail, on the tag.
            CrtSub = Val(Mid(SortArray(SortSub), SortLen - 5))
            ' A page break is forced once TotLines reaches the landscape line count; if DoNewPage
            ' reports printing cancelled, the loop stops.
            If TotLines >= RptLines Then
                NewPage = True : NeedHdg = False
            End If
            If NeedHdg Or NewPage Then
                DoNewPage()
                If PrtCancelled Then Exit For
            End If

            ' In demo mode output stops after 30 lines unless Clearwater is set: sCeasePrinting is
            ' written on its own row and the loop ends.
            If SKRunMode = "Demo" And TotLines > 30 And Not Clearwater Then
                XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True : Exit For
            End If

            ' The cash-flow types jump straight past the purchase and sales row code.
            If CPReportType <> "P" And CPReportType <> "S" Then GoTo NextSort

            ' When grouped by currency, a record with no code is counted under NZD or AUD
            ' according to UserCountry, and each change of code first prints and clears the
            ' previous group's subtotal, then prints the new currency heading.
            If SortByCurrency Then
                If CPReportType = "P" Then
                    sCrtCurrencyCode = PchCurrencyCode(CrtSub)
                    If sCrtCurrencyCode = "" Then
                        If UserCountry = "NZ" Then sCrtCurrencyCode = "NZD"
                        If UserCountry = "AU" Then sCrtCurrencyCode = "AUD"
                    End If
                    If sCrtCurrencyCode <> sLastCurrencyCode Then
                        If sLastCurrencyCode <> "Initial" Then
                            TotAmount = SubTotAmount : TotDeposit = SubTotDeposit
                            TotBalance = SubTotBalance : sTotalType = "ST"
                            PrintPurchaseTotals()
                            SubTotAmount = 0 : SubTotDeposit = 0 : SubTotBalance = 0
                        End If
                        PrintCurrency()
                    End If
                    sLastCurrencyCode = sCrtCurrencyCode
                End If

                If CPReportType = "S" Then
                    sCrtCurrencyCode = SaleCurrencyCode(CrtSub)
                    If sCrtCurrencyCode = "" Then
                        If UserCountry = "NZ" Then sCrtCurrencyCode = "NZD"
                        If UserCountry = "AU" Then sCrtCurrencyCode = "AUD"
                    End If
                    If sCrtCurrencyCode <> sLastCurrencyCode Then
                        If sLastCurrencyCode <> "Initial" Then
                            TotAmount = SubTotAmount : TotGST = SubTotGST
                            TotForeign = SubTotForeign : sTotalType = "ST"
                            PrintSaleTotals()
                            SubTotAmount = 0 : SubTotGST = 0 : SubTotForeign = 0
                        End If
                        PrintCurrency()
                    End If
                    sLastCurrencyCode = sCrtCurrencyCode
                End If
            End If

            If CPReportType = "P" Then
                If PchType(CrtSub) = "ORD" Then sCrtInvoiceType = "Order"
                If PchType(CrtSub) = "BILL" Then sCrtInvoiceType = "Bill"
                sXDate = PchDate(CrtSub) : sXRef = PchInvOrdNbr(CrtSub)
                sCrtSupplInvNo = PchSupplInvNo(CrtSub)
                ' Purchases without a currency show their local amount and the rest their balance
                ' due; a predicted purchase shows its predicted amount instead, in bold blue in
                ' the Total and Balance cells.
                If PchCurrencyCode(CrtSub) = "" Then
                    AmtV = PchLocalAmt(CrtSub)
                Else
                    AmtV = PchBalanceDue(CrtSub)
                End If

                ' For Predicted Bills, overload Total amount for display
                If PchPredicted(CrtSub) Then
                    AmtV = PchPredictedAmt(CrtSub)
                    XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Font.Color = RGB(0, 0, 255)
                    XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).Font.Color = RGB(0, 0, 255)
                    XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
                    XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).Font.Bold = True
                End If

                ' Supplier and customer names come from the subscripts stored on the purchase; a
                ' zero supplier subscript gives a blank supplier name.
                SupplSub = PchSupplSub(CrtSub)
                If SupplSub > 0 Then sCrtSupplName = ArySupplName(SupplSub) Else sCrtSupplName = ""
                CustSub = PchCustSub(CrtSub)
                If CustSub > 0 Then sCrtCustName = DT_CustName(CustSub) Else sCrtCustName = ""

                ' The balance shown is the amount less deposits applied from supplier payments
                ' earlier: 1000 with 300 paid gives 700.
                TotV = PchDepositAmt(CrtSub)
                XBalance = AmtV - TotV

                ' Reference and invoice cells are set to text format so numbers with leading zeros
                ' keep them, and dates are written behind an apostrophe so Excel stores them as
                ' text.
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, DepositCol)).NumberFormat = "###,###,##0.00"
                XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "###,###,##0.00"
                XLWS.Cells(XLRow, RefCol).NumberFormat = "@"
                XLWS.Cells(XLRow, InvNoCol).NumberFormat = "@"
                XLWS.Cells(XLRow, TypeCol).Value = sCrtInvoiceType
                XLWS.Cells(XLRow, DateCol).Value = "'" & sXDate
                XLWS.Cells(XLRow, RefCol).Value = sXRef
                XLWS.Cells(XLRow, SupplNameCol).Value = sCrtSupplName
                XLWS.Cells(XLRow, SupplInvCol).Value = PchSupplInvNo(CrtSub)
                XLWS.Cells(XLRow, TotalCol).Value = CStr(AmtV)
                XLWS.Cells(XLRow, DepositCol).Value = CStr(TotV)
                XLWS.Cells(XLRow, DepositPaidCol).Value = PchDepositPaid(CrtSub)
                XLWS.Cells(XLRow, BalanceCol).Value = CStr(XBalance)
                XLWS.Cells(XLRow, DueDateCol).Value = "'" & PchDueDate(CrtSub)
                XLWS.Cells(XLRow, CurrencyCol).Value = PchCurrencyCode(CrtSub)
                XLWS.Cells(XLRow, CustNameCol).Value = DT_CustName(CustSub)
                XLWS.Cells(XLRow, InvNoCol).Value = PchSalesInvNo(CrtSub)
                XLRow += 1
                SomethingPrinted = True

                ' Bold is explicitly turned off on the row the pointer has moved to, so
                ' predicted-row styling is not taken up by the next row.
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Font.Bold = False
                XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).Font.Bold = False

                ' Each row feeds both the current currency group's subtotal and the grand total.
                SubTotAmount += AmtV
                SubTotDeposit += TotV
                SubTotBalance += XBalance
                GrTotAmount += AmtV
                GrTotDeposit += TotV
                GrTotBalance += XBalance

            End If

            ' A sale row shows its local amount in Total, its GST, and its balance due in the
            ' Foreign column only when that is non-zero; all three also feed the group and grand
            ' totals.
            If CPReportType = "S" Then
                CustSub = SaleCustSub(CrtSub)
                sXDate = SaleDate(CrtSub) : sXRef = SaleInvNbr(CrtSub) : sXPONbr = SaleOrderNo(CrtSub)
                AmtV = SaleLocalAmt(CrtSub) : TotalTax = CDec(SaleGSTAmt(CrtSub)) : ForeignV = SaleBalanceDue(CrtSub)
                sCrtForeignCode = SaleCurrencyCode(CrtSub)
                If SaleType(CrtSub) = "INV" Then sCrtInvoiceType = "Invoice"
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "###,###,##0.00"
                XLWS.Range(XLWS.Cells(XLRow, GSTAmtCol), XLWS.Cells(XLRow, ForeignAmtCol)).NumberFormat = "###,###,##0.00"
                XLWS.Cells(XLRow, DateCol).NumberFormat = "@"
                XLWS.Cells(XLRow, RefCol).NumberFormat = "@"
                XLWS.Cells(XLRow, DueDateCol).NumberFormat = "@"
                XLWS.Cells(XLRow, OrderCol).NumberFormat = "@"
                XLWS.Cells(XLRow, TypeCol).Value = sCrtInvoiceType
                XLWS.Cells(XLRow, DateCol).Value = "'" & sXDate
                XLWS.Cells(XLRow, RefCol).Value = sXRef
                XLWS.Cells(XLRow, CustNameCol).Value = DT_CustName(CustSub)
                XLWS.Cells(XLRow, OrderCol).Value = SaleOrderNo(CrtSub)
                XLWS.Cells(XLRow, TotalCol).Value = CStr(AmtV)
                XLWS.Cells(XLRow, DueDateCol).Value = "'" & SaleDueDate(CrtSub)
                XLWS.Cells(XLRow, GSTAmtCol).Value = CStr(TotalTax)
                If ForeignV <> 0 Then XLWS.Cells(XLRow, ForeignAmtCol).Value = CStr(ForeignV)
                XLWS.Cells(XLRow, CurrencyCol).Value = SaleCurrencyCode(CrtSub)
                XLRow += 1
                SomethingPrinted = True

                SubTotAmount += AmtV
                SubTotGST += TotalTax
                SubTotForeign += ForeignV
                GrTotAmount += AmtV
                GrTotGST += TotalTax
                GrTotForeign += ForeignV

            End If
' Summary rows: before the first month an Opening Balance row shows MthBalance(0), then each month
' prints its name and year, the six amounts and its running balance. MthDate "202403" gives MM = 3
' and the label Mths(3) & " 2024".
NextSort:
            If CPReportType = "CS" Then
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).NumberFormat = "@"
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$##,###,##0.00"
                If SortSub = 1 Then
                    XLWS.Cells(XLRow, MonthCol).Value = "Opening Balance"
                    XLWS.Cells(XLRow, BalanceCol).Value = MthBalance(0)
                    XLRow += 1
                End If
                sX = MthDate(CrtSub)
                sMM = Mid(sX, 5, 2) : MM = Val(sMM)
                sYY = Left(sX, 4)
                sTxt = Mths(MM) & " " & sYY
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, MonthCol)).NumberFormat = "@"
                XLWS.Cells(XLRow, MonthCol).Value = sTxt
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$##,###,##0.00"

                XLWS.Cells(XLRow, ActInCol).Value = MthActIn(CrtSub)
                XLWS.Cells(XLRow, ActOutCol).Value = MthActOut(CrtSub)
                XLWS.Cells(XLRow, DueInCol).Value = MthDueIn(CrtSub)
                XLWS.Cells(XLRow, DueOutCol).Value = MthDueOut(CrtSub)
                XLWS.Cells(XLRow, PredictedCol).Value = MthPredicted(CrtSub)
                XLWS.Cells(XLRow, NetCol).Value = MthNet(CrtSub)
                XLWS.Cells(XLRow, BalanceCol).Value = MthBalance(CrtSub)
                XLRow += 1
                SomethingPrinted = True

                ' Grand totals add up every month's columns, including the running balance.
                GrTotActIn += MthActIn(CrtSub)
                GrTotActOut += MthActOut(CrtSub)
                GrTotDueIn += MthDueIn(CrtSub)
                GrTotDueOut += MthDueOut(CrtSub)
                GrTotPredicted += MthPredicted(CrtSub)
                GrTotNet += MthNet(CrtSub)
                GrTotBalance += MthBalance(CrtSub)
            End If

            ' Detail rows decode the key: characters 1 to 6 give the month slot and characters 13
            ' to 15, trimmed, give the tag, so "SM " becomes "SM".
            If CPReportType = "CD" Then
                sArrayType = RTrim(Mid(SortArray(SortSub), 13, 3))
                sX = Val(Left(SortArray(SortSub), 6))
                MM = Val(sX)
                sX = MthDate(MM)
                sMM = Mid(sX, 5, 2) : MM = Val(sMM)
                sYY = Left(sX, 4)
                sCrtMonth = Mths(MM) & " " & sYY
                If SortSub = 1 Then
                    XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$##,###,##0.00"
                    XLWS.Cells(XLRow, MonthCol).Value = "Opening Balance"
                    XLWS.Cells(XLRow, BalanceCol).Value = MthBalance(0)
                    XLRow += 1
                End If

                ' When the month changes, the previous month's subtotal is printed with its
                ' closing balance, which becomes XPreviousBalance; the new month's heading row
                ' follows and the month subtotals are cleared. An opening 1000 and a month net of
                ' 150 close that month at 1150.
                If sCrtMonth <> sLastMonth Then
                    If sLastMonth <> "" Then
                        TotActIn = SubTotActIn : TotActOut = SubTotActOut
                        TotDueIn = SubTotDueIn : TotDueOut = SubTotDueOut
                        TotPredicted = SubTotPredicted
                        TotNet = TotActIn - TotActOut + TotDueIn - TotDueOut - TotPredicted
                        XBalance = XPreviousBalance + TotNet : sTotalType = "ST"
                        PrintCashFlowTotals()
                        XPreviousBalance = XBalance
                    End If
                    XLWS.Cells(XLRow, MonthCol).NumberFormat = "@"
                    XLWS.Cells(XLRow, MonthCol).Font.Bold = True
                    XLWS.Cells(XLRow, MonthCol).Value = sCrtMonth
                    XLRow += 1
                    XLWS.Cells(XLRow, MonthCol).font.bold = False
                    SubTotActIn = 0 : SubTotActOut = 0 : SubTotDueIn = 0 : SubTotDueOut = 0 : SubTotPredicted = 0 : SubTotNet = 0
                    sLastMonth = sCrtMonth
                End If

                ' Per-row amounts are cleared so each row shows only the amounts its own tag sets.
                TotActIn = 0 : TotActOut = 0 : TotDueIn = 0 : TotDueOut = 0 : TotPredicted = 0
                TotNet = 0 : TotV = 0

                ' An order contributes its predicted amount; a bill contributes its balance as due
                ' out only when it has a due date.
                If sArrayType = "PCH" Then
                    If PchType(CrtSub) = "ORD" Then sCrtInvoiceType = "Order" : TotPredicted = PchPredictedAmt(CrtSub)
                    If PchType(CrtSub) = "BILL" Then
                        sCrtInvoiceType = "Bill"
                        If PchDueDate(CrtSub) <> "" Then TotDueOut = PchBalanceDue(CrtSub)
                    End If
                    sXDate = PchDate(CrtSub) : sXRef = PchInvOrdNbr(CrtSub)
                    SupplSub = PchSupplSub(CrtSub) : sCrtCardName = ArySupplName(SupplSub)
                End If

                ' A sale contributes its balance as due in only when it has a due date.
                If sArrayType = "SAL" Then
                    sCrtInvoiceType = "Sale" : sXDate = SaleDate(CrtSub) : sXRef = SaleInvNbr(CrtSub)
                    CustSub = SaleCustSub(CrtSub) : sCrtCardName = DT_CustName(CustSub)
                    If SaleDueDate(CrtSub) <> "" Then TotDueIn = SaleBalanceDue(CrtSub)
                End If

                ' A spend-money record goes in or out by SMInwards, and TotV keeps its amount for
                ' the zero check below.
                If sArrayType = "SM" Then
                    sCrtInvoiceType = "Spend Money"
                    sXDate = SMDate(CrtSub) : sXRef = SMRef(CrtSub) : sCrtCardName = SMMemo(CrtSub)
                    If SMInwards(CrtSub) Then TotActIn = SMAmount(CrtSub) Else TotActOut = SMAmount(CrtSub)
                    TotV = SMAmount(CrtSub)
                End If

                If sArrayType = "RM" Then
                    sCrtInvoiceType = "Receive Money"
                    sXDate = RMDate(CrtSub) : sXRef = RMRef(CrtSub) : sCrtCardName = RMMemo(CrtSub)
                    TotActIn = RMAmount(CrtSub)
                End If

                If sArrayType = "CP" Then
                    sCrtInvoiceType = "Customer Payment"
                    sXDate = CustPmtDate(CrtSub) : sXRef = CustPmtRef(CrtSub)
                    CustSub = CustPmtCustSub(CrtSub)
                    If CustSub > 0 Then sCrtCardName = DT_CustName(CustSub) Else sCrtCardName = ""
                    TotActIn = CustPmtAmount(CrtSub)
                End If

                If sArrayType = "SP" Then
                    sCrtInvoiceType = "Supplier Payment"
                    sXDate = SupplPmtDate(CrtSub) : sXRef = SupplPmtRef(CrtSub)
                    SupplSub = SupplPmtSupplSub(CrtSub)
                    If SupplSub > 0 Then sCrtCardName = ArySupplName(SupplSub) Else sCrtCardName = ""
                    TotActOut = SupplPmtAmount(CrtSub)
                End If

                ' Rows with nothing to show are skipped and change no totals: purchases through
                ' the jump to DontFirePrint, the other tags through the empty branches below.
                If sArrayType = "PCH" Then
                    If PchType(CrtSub) = "ORD" And TotPredicted = 0 Then GoTo DontFirePrint
                    If PchType(CrtSub) = "BILL" And TotDueOut = 0 Then GoTo DontFirePrint
                End If

                If sArrayType = "SAL" And TotDueIn = 0 Then
                ElseIf sArrayType = "SM" And TotV = 0 Then
                ElseIf sArrayType = "RM" And TotActIn = 0 Then
                ElseIf sArrayType = "CP" And TotActIn = 0 Then
                ElseIf sArrayType = "SP" And TotActOut = 0 Then
                Else
                    XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).Numberformat = "###,###,##0.00"
                    XLWS.Cells(XLRow, DateCol).NumberFormat = "@"
                    XLWS.Cells(XLRow, RefCol).NumberFormat = "@"
                    XLWS.Cells(XLRow, TypeCol).Value = sCrtInvoiceType
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sXDate
                    XLWS.Cells(XLRow, RefCol).Value = sXRef
                    XLWS.Cells(XLRow, CardNameCol).Value = sCrtCardName
                    If TotActIn > 0 Then XLWS.Cells(XLRow, ActInCol).Value = TotActIn
                    If TotActOut > 0 Then XLWS.Cells(XLRow, ActOutCol).Value = TotActOut
                    If TotDueIn > 0 Then XLWS.Cells(XLRow, DueInCol).Value = TotDueIn
                    If TotDueOut > 0 Then XLWS.Cells(XLRow, DueOutCol).Value = TotDueOut
                    If TotPredicted > 0 Then XLWS.Cells(XLRow, PredictedCol).Value = TotPredicted
                    ' Each written row's net adds to the month's running net, and its balance is
                    ' the previous month-end balance plus that running net: XPreviousBalance 1150
                    ' with row nets 200 then -80 shows 1350 then 1270. Only positive amounts, nets
                    ' and balances are written, so negative values leave their cells blank.
                    TotNet = TotActIn - TotActOut + TotDueIn - TotDueOut - TotPredicted
                    SubTotNet += TotNet : TotBalance = XPreviousBalance + SubTotNet
                    If TotNet > 0 Then XLWS.Cells(XLRow, NetCol).Value = TotNet
                    If TotBalance > 0 Then XLWS.Cells(XLRow, BalanceCol).Value = TotBalance
                    XLRow += 1
                    SomethingPrinted = True

                    sLastMonth = sCrtMonth

                    ' Row amounts feed both the month subtotal printed at the next month change
                    ' and the grand totals printed after the loop.
                    SubTotActIn += TotActIn : SubTotActOut += TotActOut
                    SubTotDueIn += TotDueIn : SubTotDueOut += TotDueOut
                    SubTotPredicted += TotPredicted
                    GrTotActIn += TotActIn : GrTotActOut += TotActOut
                    GrTotDueIn += TotDueIn : GrTotDueOut += TotDueOut
                    GrTotPredicted += TotPredicted
                    GrTotNet += TotNet : GrTotBalance += TotBalance
                End If
            End If
DontFirePrint:
        Next SortSub

        ' Closing totals are written only when at least one row was.
        If SomethingPrinted Then
            If CPReportType = "P" Or CPReportType = "S" Then
                ' The loop prints a currency subtotal only when the code changes, so the last
                ' group's subtotal is printed here.
                If SortByCurrency Then
                    If CPReportType = "P" Then
                        TotAmount = SubTotAmount : TotDeposit = SubTotDeposit
                        TotBalance = SubTotBalance : sTotalType = "ST"
                        PrintPurchaseTotals()
                    End If
                    If CPReportType = "S" Then
                        TotAmount = SubTotAmount : TotGST = SubTotGST
                        TotForeign = SubTotForeign : sTotalType = "ST"
                        PrintSaleTotals()
                    End If
                End If

                ' The grand total for purchases or sales is printed only when MultipleCurrencies
                ' is false.
                If CPReportType = "P" And Not MultipleCurrencies Then
                    TotAmount = GrTotAmount : TotDeposit = GrTotDeposit
                    TotBalance = GrTotBalance : sTotalType = "GT"
                    PrintPurchaseTotals()
                End If
                If CPReportType = "S" And Not MultipleCurrencies Then
                    TotAmount = GrTotAmount : TotGST = GrTotGST
                    TotForeign = GrTotForeign : sTotalType = "GT"
                    PrintSaleTotals()
                End If
            End If

            If CPReportType = "CS" Or CPReportType = "CD" Then
                ' The detail's last month never sees a month change inside the loop, so its
                ' subtotal and closing balance are printed here.
                If CPReportType = "CD" Then
                    TotActIn = SubTotActIn : TotActOut = SubTotActOut
                    TotDueIn = SubTotDueIn : TotDueOut = SubTotDueOut
                    TotPredicted = SubTotPredicted
                    TotNet = TotActIn - TotActOut + TotDueIn - TotDueOut - TotPredicted
                    XBalance = XPreviousBalance + TotNet : sTotalType = "ST"
                    PrintCashFlowTotals()
                End If
                ' Grand cash-flow totals are printed with the net recomputed from the grand
                ' columns, followed by a line naming the Funds account used for the opening
                ' balance.
                TotActIn = GrTotActIn : TotActOut = GrTotActOut
                TotDueIn = GrTotDueIn : TotDueOut = GrTotDueOut
                TotPredicted = GrTotPredicted
                TotNet = GrTotActIn - GrTotActOut + GrTotDueIn - GrTotDueOut - GrTotPredicted
                sTotalType = "GT"
                PrintCashFlowTotals()
                XLRow += 1 : XLWS.Cells(XLRow, "A").Value = "Funds Account: " & FundsAcName
                XLRow += 1
            End If
        End If
        ' Every path that reaches the end, whatever the report type, finishes through MainWrapup.
        MainWrapup()
    End Sub


End Module
