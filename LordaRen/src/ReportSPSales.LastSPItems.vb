' Prints one salesperson's block of a sales report into an Excel worksheet from parallel arrays
' that were filled and sorted beforehand, then clears those arrays for the next salesperson. Each
' pass over the rows first prints any item, customer, invoice or currency subtotal whose group has
' just ended. It then writes the detail line and adds the row into salesperson, customer, currency
' and grand accumulators held in module-level state. After the loop, the groups still open are
' closed and the salesperson total is printed. Helpers such as PrintItemTotals, PrintCustTotals
' and PrintSPDTotals read those shared totals, so they must be set before each call.
Partial Module ReportSPSales

    Private Sub PrintLastSPItems()

        ' The page-break and demo-limit checks run only when a salesperson is starting and
        ' something has already been printed, so the report's first block never triggers them.
        If (NewSPerson And SomethingPrinted) Then
            If SortbyItem Then
                PrintItemTotals()
            End If
            ' In demo mode, output stops once more than 30 lines or rows exist, unless Lorlaro is
            ' set. PrtCancelled = -1 is True in VB, and the jump to x666 skips every remaining
            ' total.
            If ((SKRunMode = "Demo") And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                GoTo x666
            End If
            ' Starts the block on a new page when eight or fewer lines remain, e.g. RptLines 60
            ' and TotLines 52 gives 52 >= 52. NeedHdg is cleared, so DoNewPage below is reached
            ' through NewPage alone.
            If TotLines >= RptLines - 8 Then
                NewPage = -1
                NeedHdg = 0
            End If
        End If
        ' With NewPageFlag, every salesperson gets a heading and page numbering restarts. NewPage
        ' is set only if something was printed, so the first salesperson does not produce an empty
        ' leading page.
        If NewPageFlag Then
            NeedHdg = True
            If SomethingPrinted Then
                NewPage = -1
            End If
            PageNbr = 0
        End If
        ' Salesperson, item and invoice counters start at zero so this block's totals hold only
        ' its own rows.
        SPMthSales = 0
        SPMthCost = 0
        SPMthProfit = 0
        SPMthQtySold = 0
        SPMthFreight = 0
        SPMthBudget = 0
        SPYtdBudget = 0
        SPSales = 0
        SPCost = 0
        SPProfit = 0
        SPQtySold = 0
        SPFreight = 0
        ItemLines = 0
        ItemTotals = 0
        InvItemLines = 0
        ' Blank last-customer and last-item values mean the first row cannot trigger a customer or
        ' item subtotal in the loop.
        sLastCustName = ""
        sLastItemCode = ""
        ' LastSPSub keeps the row count so the clearing loop after the main loop empties exactly
        ' the rows used here.
        LastSPSub = TotSPSub
        TotElements = TotSPSortSub
        If NeedHdg Or NewPage Then
            DoNewPage()
        End If
        ' DoNewPage can set PrtCancelled, so the block stops before printing any rows.
        If PrtCancelled Then
            GoTo x666
        End If
        ' The customer accumulators are reset here and again at each customer break.
        ' TotMthCustFreight is not among them.
        TotMthCustSales = 0
        TotMthCustCost = 0
        TotMthCustProfit = 0
        TotMthCustUnits = 0
        TotCustSales = 0
        TotCustCost = 0
        TotCustProfit = 0
        TotCustUnits = 0
        CustItemLines = 0
        TotCustFreight = 0

        ' An unnamed salesperson is shown and totalled as "No Salesperson".
        If ArySalesPerson(SalesPersonSub) = "" Then
            ArySalesPerson(SalesPersonSub) = "No Salesperson"
        End If

        For CrtSPSub = 1 To TotSPSub Step 1

            ' SalesPersonSub does not change inside the loop, so every row carries the same
            ' salesperson name.
            sCurrentSPerson = ArySalesPerson(SalesPersonSub)

            ' The salesperson heading is written once, before the first row, and only in detail
            ' format when salespersons are not merged. The rows after it are recorded as the first
            ' row of the salesperson and of the report.
            If MergeSalesPersons = False And CrtSPSub = 1 And ReportFormat = "D" Then 'always has a heading
                XLWS.Cells(XLRow, SPNameCol).Font.Bold = True
                If SortbyCustomer Then
                    XLWS.Cells(XLRow, SPNameCol).Value = ArySalesPerson(SalesPersonSub)
                Else
                    XLWS.Cells(XLRow, SPNameCol).Value = ArySalesPerson(SalesPersonSub)
                End If
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, SPNameCol).Font.Bold = False
                TotLines = TotLines + 1
                sFirstRowSalesPerson = XLRow
                If sFirstRowReport = "" Then sFirstRowReport = XLRow
                sCrtFirstRow = XLRow
            End If

            ' In merged mode the ITSSPC detail report puts the salesperson name on each row's line
            ' instead of a heading.
            If RptNo = "ITSSPC" And MergeSalesPersons And ReportFormat = "D" Then
                XLWS.Cells(XLRow, SPNameCol).Value = sCurrentSPerson
            End If
            ' A linear search through the employee list gives the card UID. It stays 0 when no
            ' employee name matches.
            SPRecordUID = 0
            For I = 1 To TotEmplSub Step 1
                If EmplName(I) = sCurrentSPerson Then
                    SPRecordUID = EmplCardUID(I)
                    Exit For
                End If
            Next I

            sCrtForeignCode = AryForeignCode(CrtSPSub)

            ' When amounts are not converted to local currency, rows with a blank currency code
            ' are grouped under "LOC", which later prints as "Local Currency".
            If RTrim(sCrtForeignCode) = "" And ConvertToLocal = 0 Then
                sCrtForeignCode = "LOC"
            End If

            sCrtItemCode = AryItemCode(CrtSPSub)
            sCrtItemName = Left(AryItemName(CrtSPSub), RptItemNameLen)
            sCrtCustName = RTrim(Left(AryCustomerName(CrtSPSub), RptCustNameLen))
            sX = AryInvNo(CrtSPSub)
            StripLeftZeros(sX, sXInvNo)
            sXInvDate = AryDate(CrtSPSub)
            ' A seven-character date is left-padded to eight characters, e.g. "1234567" becomes
            ' "01234567", so dates line up in the column.
            If Len(sXInvDate) = 7 Then sXInvDate = "0" + sXInvDate
            If IncludeJobCol Then
                sCrtJob = AryJob(CrtSPSub)
            End If
            sCurrentPONbr = AryCustPONbr(CrtSPSub)
            TotMthSales = AryMthSales(CrtSPSub)
            TotMthCost = AryMthCost(CrtSPSub)
            ' Profit is sales minus cost only for invoice type "I" rows with a nonzero cost, or
            ' for the serial number tested here. Otherwise it is 0. For example, sales 100 with
            ' cost 60 gives 40, but sales 100 with cost 0 gives 0, not 100.
            If (TotMthCost <> 0 And AryInvType(CrtSPSub) = "I") Or (CompanySerialNumber = "616033120093") Then
                TotMthProfit = TotMthSales - TotMthCost
            Else
                TotMthProfit = 0
            End If
            TotMthQtySold = AryMthQtySold(CrtSPSub)
            TotMthFreight = AryMthFreight(CrtSPSub)
            TotSales = ArySales(CrtSPSub)
            TotCost = AryCost(CrtSPSub)
            If (TotCost <> 0 And AryInvType(CrtSPSub) = "I") Or (CompanySerialNumber = "616033120093") Then
                TotProfit = TotSales - TotCost
            Else
                TotProfit = 0
            End If
            TotQtySold = AryQtySold(CrtSPSub)
            TotFreight = AryFreight(CrtSPSub)

            ' An item break happens when the item code differs from the previous row's code and
            ' there was one. The subtotal is printed before this row is added, so it covers only
            ' the previous item.
            If sCrtItemCode <> sLastItemCode Then
                If sLastItemCode <> "" Then
                    sTotalType = "ITEMTOT"
                    If SortbyItem Then
                        If WantItemSubTot Then
                            PrintItemTotals()
                        End If
                        ' For ITSSPD and ITSSPU sorted by item, clearing the last customer makes
                        ' the customer name print again under the new item.
                        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                            sLastCustName = ""
                        End If
                    Else
                        If RptNo = "ITSSPD" And WantItemSubTot Then
                            PrintItemTotals()
                        End If
                    End If
                End If
            End If

            sX = FirstRow
            ' The item accumulators take the current row after any item subtotal above, so the row
            ' counts toward the new item.
            ItemSales = ItemSales + TotSales
            ItemCost = ItemCost + TotCost
            ItemProfit = ItemProfit + TotProfit
            ItemQtySold = ItemQtySold + TotQtySold

            ' Customer and invoice grouping applies only to customer-sorted, unmerged detail
            ' output. Okay collects the report numbers that take part.
            If SortbyCustomer And Not MergeSalesPersons Then
                If ReportFormat = "D" Then
                    Okay = False
                    If RptNo = "ITSSPC" And SortbyCustomer Then Okay = True
                    If RptNo = "ITSSPD" And SortbyCustomer Then Okay = True
                    If RptNo = "ITSSPC" And SortByMargin And TotalsOnly Then Okay = True
                    If RptNo = "ITSSPU" Then Okay = True
                    If Okay = True Then
                        ' When the customer changes, any open invoice total and the customer total
                        ' are printed. The customer accumulators are then zeroed, with the invoice
                        ' count restarting at 1 and the item line count at 0.
                        If sCrtCustName <> sLastCustName And sLastCustName <> "" Then
                            If GroupInvoices Then
                                PrintInvoiceTotals()
                                PrintCustTotals()
                            Else
                                If RptNo = "ITSSPC" Then
                                    PrintCustTotals()
                                Else
                                    PrintCustTotals()
                                End If
                            End If
                            TotMthCustSales = 0
                            TotMthCustCost = 0
                            TotMthCustProfit = 0
                            TotMthCustUnits = 0
                            TotCustSales = 0
                            TotCustCost = 0
                            TotCustProfit = 0
                            TotCustUnits = 0
                            CustItemLines = 0
                            TotCustFreight = 0
                            NbrInvoices = 1
                            ItemLines = 0
                        End If
                        If GroupInvoices Then
                            ' A new invoice number prints the previous invoice's total before this
                            ' row is added to the invoice accumulators.
                            If sXInvNo <> sLastInvNo Then
                                PrintInvoiceTotals()
                                NbrInvoices = NbrInvoices + 1
                            End If
                            TotInvSales = TotInvSales + TotSales
                            TotInvCost = TotInvCost + TotCost
                            TotInvProfit = TotInvProfit + TotProfit
                            TotInvUnits = TotInvUnits + TotQtySold
                            InvItemLines = InvItemLines + 1
                            ' Only the first line of an invoice shows the date, which keeps
                            ' grouped invoices readable.
                            If InvItemLines > 1 Then sXInvDate = ""
                        End If
                    End If
                End If
            End If

            ' A currency break prints the previous currency's total. That total goes through the
            ' shared *V values, which PrintSPDTotals reads, and the currency accumulators are
            ' cleared afterwards. A bold dark-blue heading then names the new currency.
            If sCrtForeignCode <> sLastForeignCode And ConvertToLocal = 0 Then
                If sLastForeignCode <> "" Then
                    If sLastForeignCode = "LOC" Then
                        sCurrencyText = "Local Currency"
                    Else
                        ' The currency description comes from a linear search of the currency
                        ' table. If no code matches, sCurrencyText keeps its earlier value.
                        For J = 1 To TotCurrencySub Step 1
                            If CurrencyCode(J) = sLastForeignCode Then
                                sCurrencyText = CurrencyCode(J) + " - " + CurrencyName(J)
                                Exit For
                            End If
                        Next J
                    End If
                    sTotalName = sCurrencyText
                    NeedRGB = False
                    sTotalType = "FCTOT"
                    SalesV = ForeignTotSales
                    CostV = ForeignTotCost
                    ProfitV = ForeignTotProfit
                    QtySoldV = ForeignTotUnits
                    FreightV = ForeignTotFreight
                    MthSalesV = ForeignTotMthSales
                    MthCostV = ForeignTotMthCost
                    MthProfitV = ForeignTotMthProfit
                    MthQtySoldV = ForeignTotMthUnits
                    MthFreightV = ForeignTotMthFreight

                    PrintSPDTotals()
                    ForeignTotSales = 0
                    ForeignTotCost = 0
                    ForeignTotProfit = 0
                    ForeignTotUnits = 0
                    ForeignTotFreight = 0
                    ForeignTotMthSales = 0
                    ForeignTotMthCost = 0
                    ForeignTotMthProfit = 0
                    ForeignTotMthUnits = 0
                    ForeignTotMthFreight = 0
                End If
                If sCrtForeignCode = "LOC" Then
                    sCurrencyText = "Local Currency"
                Else
                    For J = 1 To TotCurrencySub Step 1
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) + " - " + CurrencyName(J)
                            Exit For
                        End If
                    Next J
                End If
                XLWS.Cells(XLRow, "A").Font.bold = True
                ' Excel expects an OLE colour number, so ColorTranslator.ToOle converts the .NET
                ' colour.
                XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                XLWS.Cells(XLRow, "A").Value = "  " + sCurrencyText
                XLRow = XLRow + 1
                ' sFirstRowCurrency marks the first data row under this currency heading.
                sLastForeignCode = sCrtForeignCode
                sLastCurrencyText = sCurrencyText
                sFirstRowCurrency = XLRow
            End If

            ' Budget figures are filled only for ITSSPC with budget columns. Other rows contribute
            ' zero to the budget totals.
            BudgetMth = 0
            BudgetYtd = 0
            If RptNo = "ITSSPC" And IncludeBgtCols Then
                XCustUID = AryCustomerUID(CrtSPSub)
                ' BinarySearch on DT_CardUID needs that array sorted by UID. A result of 0 or less
                ' means the customer was not found and no budget is shown.
                CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)

                If CustSub > 0 Then
                    ' The customer's credit limit serves as the annual budget, and
                    ' GetBudgetFigures derives the month and year-to-date figures from it.
                    BudgetAnnual = CustCreditLimit(CustSub)
                    GetBudgetFigures(BudgetAnnual, BudgetMth, BudgetYtd)
                End If
            End If
            If RptNo = "ITSSPC" Or RptNo = "ITSSPD" Then
                ' When sorting by margin, ITSSPC and ITSSPD add each row into the invoice
                ' accumulators as well.
                If SortByMargin Then
                    TotInvSales = TotInvSales + TotSales
                    TotInvCost = TotInvCost + TotCost
                    TotInvProfit = TotInvProfit + TotProfit
                    TotInvUnits = TotInvUnits + TotQtySold
                    InvItemLines = InvItemLines + 1
                End If
            End If
            ' The status code is turned into display text. An unrecognised or blank code leaves
            ' the status blank.
            sX = AryInvStatus(CrtSPSub)
            sCrtStatus = ""
            Select Case sX
                Case "O" : sCrtStatus = "Open"
                Case "C" : sCrtStatus = "Closed"
                Case "CR" : sCrtStatus = "Credit"
                Case "DR" : sCrtStatus = "Debit"
                Case "OR" : sCrtStatus = "Order"
            End Select
            ItemLines = ItemLines + 1
            '     if we are printing summary totals but no itemsubtotals are wanted and if it is not (s)erviceman format
            If RptNo = "ITSSPC" And SortbyCustomer And TotalsOnly And ReportFormat = "D" Then
                If sCrtCustName <> sLastCustName Then
                    XLWS.Cells(XLRow, CustNameCol) = sCrtCustName
                End If
            Else
                ' The first line of an item or invoice group records its starting row for the
                ' subtotal printed later.
                If (WantItemSubTot Or GroupInvoices) And ItemLines = 1 Then
                    sFirstRowItem = XLRow
                    sFirstRow = XLRow
                End If
                Okay = True
                ' ITSSPC in summary format "S" suppresses detail lines but still accumulates
                ' totals.
                If RptNo = "ITSSPC" And ReportFormat = "S" Then Okay = False
                If Okay Then
                    PrintSPDetails(
                        sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen, sXInvNo, sXInvDate, BudgetMth, BudgetYtd,
                        TotSales, TotCost, TotProfit, TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo, NewSPerson,
                        SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
                End If
            End If
            ' PrintSPDetails receives PrtCancelled, and any nonzero value ends the block without
            ' printing totals.
            If PrtCancelled <> 0 Then
                GoTo x666
            End If

            ' Each row is added to the salesperson, customer and currency accumulators. Their
            ' totals are printed when the group ends or after the loop.
            SPMthBudget = SPMthBudget + BudgetMth
            SPMthSales = SPMthSales + TotMthSales
            SPMthCost = SPMthCost + TotMthCost
            SPMthProfit = SPMthProfit + TotMthProfit
            SPMthQtySold = SPMthQtySold + TotMthQtySold
            SPMthFreight = SPMthFreight + TotMthFreight

            SPYtdBudget = SPYtdBudget + BudgetYtd
            SPSales = SPSales + TotSales
            SPCost = SPCost + TotCost
            SPProfit = SPProfit + TotProfit
            SPQtySold = SPQtySold + TotQtySold
            SPFreight = SPFreight + TotFreight

            TotMthCustSales = TotMthCustSales + TotMthSales
            TotMthCustCost = TotMthCustCost + TotMthCost
            TotMthCustProfit = TotMthCustProfit + TotMthProfit
            TotMthCustUnits = TotMthCustUnits + TotMthQtySold
            TotMthCustFreight = TotMthCustFreight + TotMthFreight

            TotCustSales = TotCustSales + TotSales
            TotCustCost = TotCustCost + TotCost
            TotCustProfit = TotCustProfit + TotProfit
            TotCustUnits = TotCustUnits + TotQtySold
            TotCustFreight = TotCustFreight + TotFreight

            CustItemLines = CustItemLines + 1

            ' sLastCustName is updated only after the break checks, so the next row compares
            ' against this row's customer.
            sLastCustName = sCrtCustName

            ForeignTotSales = ForeignTotSales + TotSales
            ForeignTotCost = ForeignTotCost + TotCost
            ForeignTotProfit = ForeignTotProfit + TotProfit
            ForeignTotUnits = ForeignTotUnits + TotQtySold
            ForeignTotFreight = ForeignTotFreight + TotFreight
            ForeignTotMthSales = ForeignTotMthSales + TotMthSales
            ForeignTotMthCost = ForeignTotMthCost + TotMthCost
            ForeignTotMthProfit = ForeignTotMthProfit + TotMthProfit
            ForeignTotMthUnits = ForeignTotMthUnits + TotMthQtySold
            ForeignTotMthFreight = ForeignTotMthFreight + TotMthFreight

            ' For the company and serial tested here, three labour item codes are summed into
            ' per-salesperson rows (index TotSPersons) and grand arrays. Columns 1–3 hold month
            ' sales, cost and quantity, and columns 4–6 hold period sales, cost and quantity.
            If Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130" Then
                If UCase(sCrtItemCode) = V Then
                    ' The image flag is cleared and then set to True only when this row has
                    ' positive period sales.
                    ImageLAB = 0
                    LABTotal(TotSPersons, 1) = LABTotal(TotSPersons, 1) + TotMthSales
                    LABTotal(TotSPersons, 4) = LABTotal(TotSPersons, 4) + TotSales
                    LABTotal(TotSPersons, 2) = LABTotal(TotSPersons, 2) + TotMthCost
                    LABTotal(TotSPersons, 5) = LABTotal(TotSPersons, 5) + TotCost
                    LABTotal(TotSPersons, 3) = LABTotal(TotSPersons, 3) + TotMthQtySold
                    LABTotal(TotSPersons, 6) = LABTotal(TotSPersons, 6) + TotQtySold
                    GrLABTotal(1) = GrLABTotal(1) + TotMthSales
                    GrLABTotal(4) = GrLABTotal(4) + TotSales
                    GrLABTotal(2) = GrLABTotal(2) + TotMthCost
                    GrLABTotal(5) = GrLABTotal(5) + TotCost
                    GrLABTotal(3) = GrLABTotal(3) + TotMthQtySold
                    GrLABTotal(6) = GrLABTotal(6) + TotQtySold
                    If TotSales > 0 Then
                        ImageLAB = True
                    End If
                End If
                If UCase(sCrtItemCode) = "LAB-0" Then
                    ImageLAB0 = 0
                    LAB0Total(TotSPersons, 1) = LAB0Total(TotSPersons, 1) + TotMthSales
                    LAB0Total(TotSPersons, 4) = LAB0Total(TotSPersons, 4) + TotSales
                    LAB0Total(TotSPersons, 2) = LAB0Total(TotSPersons, 2) + TotMthCost
                    LAB0Total(TotSPersons, 5) = LAB0Total(TotSPersons, 5) + TotCost
                    LAB0Total(TotSPersons, 3) = LAB0Total(TotSPersons, 3) + TotMthQtySold
                    LAB0Total(TotSPersons, 6) = LAB0Total(TotSPersons, 6) + TotQtySold
                    GrLAB0Total(1) = GrLAB0Total(1) + TotMthSales
                    GrLAB0Total(4) = GrLAB0Total(4) + TotSales
                    GrLAB0Total(2) = GrLAB0Total(2) + TotMthCost
                    GrLAB0Total(5) = GrLAB0Total(5) + TotCost
                    GrLAB0Total(3) = GrLAB0Total(3) + TotMthQtySold
                    GrLAB0Total(6) = GrLAB0Total(6) + TotQtySold
                    If TotSales > 0 Then
                        ImageLAB0 = True
                    End If
                End If
                If UCase(sCrtItemCode) = "LAB-PS" Then
                    ImageLABPS = 0
                    LABPSTotal(TotSPersons, 1) = LABPSTotal(TotSPersons, 1) + TotMthSales
                    LABPSTotal(TotSPersons, 4) = LABPSTotal(TotSPersons, 4) + TotSales
                    LABPSTotal(TotSPersons, 2) = LABPSTotal(TotSPersons, 2) + TotMthCost
                    LABPSTotal(TotSPersons, 5) = LABPSTotal(TotSPersons, 5) + TotCost
                    LABPSTotal(TotSPersons, 3) = LABPSTotal(TotSPersons, 3) + TotMthQtySold
                    LABPSTotal(TotSPersons, 6) = LABPSTotal(TotSPersons, 6) + TotQtySold
                    GrLABPSTotal(1) = GrLABPSTotal(1) + TotMthSales
                    GrLABPSTotal(4) = GrLABPSTotal(4) + TotSales
                    GrLABPSTotal(2) = GrLABPSTotal(2) + TotMthCost
                    GrLABPSTotal(5) = GrLABPSTotal(5) + TotCost
                    GrLABPSTotal(3) = GrLABPSTotal(3) + TotMthQtySold
                    GrLABPSTotal(6) = GrLABPSTotal(6) + TotQtySold
                    If TotSales > 0 Then
                        ImageLABPS = True
                    End If
                End If
            End If
        Next CrtSPSub

        ' The customer, item, amount and sort-key arrays are cleared for the rows just used, so
        ' the next salesperson starts empty.
        For I = 1 To LastSPSub Step 1
            AryCustomerName(I) = ""
            AryCustomerUID(I) = ""
            AryItemCode(I) = ""
            AryItemName(I) = ""
            ArySales(I) = 0
            AryCost(I) = 0
            AryProfit(I) = 0
            AryQtySold(I) = 0
            SPSortArray(I) = ""
        Next I
        ' Salesperson totals go into the grand totals before they are zeroed further down.
        GrMthBudget = GrMthBudget + SPMthBudget
        GrMthTotSales = GrMthTotSales + SPMthSales
        GrMthTotCost = GrMthTotCost + SPMthCost
        GrMthTotProfit = GrMthTotProfit + SPMthProfit
        GrMthTotUnits = GrMthTotUnits + SPMthQtySold
        GrMthTotFreight = GrMthTotFreight + SPMthFreight
        GrYtdBudget = GrYtdBudget + SPYtdBudget
        GrTotSales = GrTotSales + SPSales
        GrTotCost = GrTotCost + SPCost
        GrTotProfit = GrTotProfit + SPProfit
        GrTotUnits = GrTotUnits + SPQtySold
        GrTotFreight = GrTotFreight + SPFreight
        ' The loop prints a group's subtotal only when the next group begins, so the last item,
        ' invoice and customer groups are closed here.
        If Not MergeSalesPersons And ReportFormat = "D" Then
            If SortbyItem Or (RptNo = "ITSSPD" And WantItemSubTot) Then
                If sXInvNo <> sLastInvNo Then
                    sTotalType = "ITEMTOT"
                    PrintItemTotals()
                End If
            End If
            If SortbyCustomer Then
                If RptNo = "ITSSPC" And (SortbyCustomer Or TotalsOnly) Then
                    PrintCustTotals()
                Else
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        If GroupInvoices And sXInvNo <> sLastInvNo Then PrintInvoiceTotals()
                        PrintCustTotals()
                    End If
                End If
                sFirstRow = XLRow
            End If
        End If
        If Not MergeSalesPersons Then
            ' The last currency group is closed the same way. Clearing sLastForeignCode makes the
            ' next salesperson's first row print a fresh currency heading.
            If ConvertToLocal = 0 And sCrtForeignCode <> "" Then
                If CurrencyCodeFound(1) <> "" And sLastForeignCode <> "" Then
                    ' A blank code here is labelled "LOCAL" with "Local Currency" text, matching
                    ' the "LOC" heading used in the loop.
                    If RTrim(sCrtForeignCode) = "" Then
                        sCrtForeignCode = "LOCAL"
                        sCurrencyText = "Local Currency"
                    Else
                        For J = 1 To TotCurrencySub Step 1
                            If CurrencyCode(J) = sCrtForeignCode Then
                                sCurrencyText = CurrencyCode(J) + " - " + CurrencyName(J)
                                Exit For
                            End If
                        Next J
                    End If
                    sTotalName = sCurrencyText
                    NeedRGB = False
                    sTotalType = "FCTOT"
                    SalesV = ForeignTotSales
                    CostV = ForeignTotCost
                    ProfitV = ForeignTotProfit
                    QtySoldV = ForeignTotUnits
                    FreightV = ForeignTotFreight
                    MthSalesV = ForeignTotMthSales
                    MthCostV = ForeignTotMthCost
                    MthProfitV = ForeignTotMthProfit
                    MthQtySoldV = ForeignTotMthUnits
                    MthFreightV = ForeignTotMthFreight
                    PrintSPDTotals()
                    ForeignTotSales = 0
                    ForeignTotCost = 0
                    ForeignTotProfit = 0
                    ForeignTotUnits = 0
                    ForeignTotFreight = 0
                    ForeignTotMthSales = 0
                    ForeignTotMthCost = 0
                    ForeignTotMthProfit = 0
                    ForeignTotMthUnits = 0
                    ForeignTotMthFreight = 0
                    sLastCurrencyText = sCurrencyText
                End If
                sLastForeignCode = ""
            End If
            ' The salesperson total is printed when no currency was found or one currency was
            ' selected. With all currencies, mixed-currency amounts are left unsummed on screen.
            If CurrencyCodeFound(1) = "" Or SelectedCurrCode <> "ALL" Then
                sTotalName = sCurrentSPerson
                NeedRGB = False
                sTotalType = "SPTOT"
                SalesV = SPSales
                CostV = SPCost
                ProfitV = SPProfit
                QtySoldV = SPQtySold
                FreightV = SPFreight
                MthSalesV = SPMthSales
                MthCostV = SPMthCost
                MthProfitV = SPMthProfit
                MthQtySoldV = SPMthQtySold
                MthFreightV = SPMthFreight
                ' NeedRGB is True for the salesperson total line, unlike the currency totals.
                NeedRGB = True
                PrintSPDTotals()
                If Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130" Then
                    PrintImageTextSPTotals(TotSPersons)
                End If
                ' The salesperson accumulators are zeroed after printing. SomethingPrinted makes
                ' the next salesperson's start run the page-break check.
                SPMthSales = 0
                SPMthCost = 0
                SPMthProfit = 0
                SPMthQtySold = 0
                SPMthFreight = 0
                SPSales = 0
                SPCost = 0
                SPProfit = 0
                SPQtySold = 0
                SPFreight = 0
                sTotalName = ""
                TotalType = ""
                ImageTextType = ""
                SomethingPrinted = True
            End If
        End If

        ItemTotals = 0

' The single exit point for cancellation and demo stop. SalesFound is cleared on every path out.
x666:
        SalesFound = 0

    End Sub

End Module
