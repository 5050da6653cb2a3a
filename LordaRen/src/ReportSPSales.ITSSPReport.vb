Option Strict Off
Option Explicit On

Partial Module ReportSPSales

    ''' <summary>
    ''' Salesperson Sales: (Customer) ITSSPC, (Item) ITSSPD, (Units) ITSSPU and (Summary) ITSSPS,
    ''' the last also as a chart when MakeChart is set. Asks for the dates and the options
    ''' (FilterITSSPC, FilterSPD or FilterSPS), reads the sales into the Invce arrays, and writes
    ''' each salesperson's lines, then the grand totals, to the workbook.
    ''' </summary>
    Public Sub ITSSPReportModule(ByRef RptNo As String)
        Dim j, k As Integer
        Dim LineTB() As Short = Nothing
        Dim SPOrder() As String
        ' ResetArrays clears the Ary line arrays at the current MaxArySub; ITSSP_BuildLines raises
        ' MaxArySub by 100 at a time through IncreaseArrays when a salesperson has more lines than
        ' that.
        ResetArrays(MaxArySub)
        ' Every report-wide total, counter and flag is a module-level value that keeps its value
        ' from an earlier run, so each one is set back to zero or empty before the dialogs open.
        ReDim SPSortArray(0), TempTotal(6), GrTempTotal(6), GrLABTotal(6), GrLAB0Total(6), GrLABPSTotal(6)
        TotSPSub = 0 : TotSPSortSub = 0 : TotSPersons = 0 : NbrSPersons = 0 : MaxSalesPersonSub = 20
        GrMthBudget = 0 : GrMthTotSales = 0 : GrMthTotCost = 0 : GrMthTotProfit = 0 : GrMthTotUnits = 0 : GrMthTotFreight = 0
        GrYtdBudget = 0 : GrTotSales = 0 : GrTotCost = 0 : GrTotProfit = 0 : GrTotUnits = 0 : GrTotFreight = 0
        GrMthSales = 0 : GrMthOpen = 0 : GrMthClosed = 0 : GrMthOrders = 0
        GrSales = 0 : GrOpen = 0 : GrClosed = 0 : GrOrders = 0 : GrBalance = 0
        ForeignTotSales = 0 : ForeignTotCost = 0 : ForeignTotProfit = 0 : ForeignTotUnits = 0 : ForeignTotFreight = 0
        ForeignTotMthSales = 0 : ForeignTotMthCost = 0 : ForeignTotMthProfit = 0 : ForeignTotMthUnits = 0 : ForeignTotMthFreight = 0
        ' NeedHdg starts at -1 so the first line written brings a heading, and ShowPrtDialog is
        ' cleared again once the workbook is open.
        NewPage = 0 : NeedHdg = -1 : PageNbr = 0 : PrtCancelled = 0 : SomethingPrinted = 0 : TotLines = 0 : ShowPrtDialog = -1
        sFirstRow = "" : sFirstRowReport = "" : sFirstRowChart = "" : sLastRowChart = "" : sLastRow = "" : sLastInvNo = ""
        sLastForeignCode = "" : sLastCustName = "" : sLastItemCode = "" : ImageTextType = "" : sTotalName = "" : sTotalType = ""
        ItemSales = 0 : ItemCost = 0 : ItemProfit = 0 : ItemQtySold = 0 : ItemLines = 0 : InvItemLines = 0 : NbrInvoices = 1
        TotInvSales = 0 : TotInvCost = 0 : TotInvProfit = 0 : TotInvUnits = 0
        ' UnitsRpt is True only for ITSSPU; ITSSPD shares every other path with it.
        PrintGrTots = 0 : PrintFreight = 0 : UnitsRpt = (RptNo = "ITSSPU") : RptCustNameLen = 30 : RptItemCodeLen = 20 : RptItemNameLen = 30

        ' Both date forms supply the same four values, so everything below works the same
        ' whichever form DatefromKeys picks.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            ' ExitOkay False means the form was cancelled, so the run ends through MainWrapup
            ' before anything is read.
            If ExitOkay = False Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        ' Escape ends the run here without MainWrapup.
        If EscapeKeyPressed Then Exit Sub
        ' Among other values this sets sODBCToDate, whose first seven characters ITSSP_InMonth
        ' compares with each line's year and month.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Employee cards are read on every run; customers and items are read only when their flags
        ' show they have not been read yet.
        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        If CustomersHaveBeenReadByID = False Then
            ' A read that ends in TimeOutError is repeated until it succeeds, is escaped or is
            ' cancelled.
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop While TimeOutError
        End If
        InventoryOnly = False
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop While TimeOutError
        End If
        ' The card's salesperson (for UseCardSPerson) and credit limit (the budget) by customer.
        ReDim CustSPersonUID(TotCustSub), CustCreditLimit(TotCustSub)
        ' Matches each customer's salesperson name against every employee name; the last match
        ' wins, and a customer whose name matches no employee keeps an empty UID and so adds to no
        ' salesperson's budget.
        For CustSub = 1 To TotCustSub
            CustCreditLimit(CustSub) = DT_CustCreditLimit(CustSub)
            CustSPersonUID(CustSub) = ""
            For EmplSub = 1 To TotEmplSub
                If EmplName(EmplSub) = DT_CustSalesPerson(CustSub) Then CustSPersonUID(CustSub) = EmplCardUID(EmplSub)
            Next EmplSub
        Next CustSub

        ' LoadSalesPersons fills the salesperson list of the filter form before it opens.
        TotInvceSub = 0 : MaxInvceSub = 0
        ' The list is cleared before LoadSalesPersons fills it, so a second run does not show each
        ' salesperson twice.
        If RptNo = "ITSSPC" Then FilterITSSPC.CmbSP.Items.Clear()
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then FilterSPD.CmbSP.Items.Clear()
        LoadSalesPersons()
        If RptNo = "ITSSPC" Then
            ' The first entry is selected only when the list has any; an empty list would reject
            ' SelectedIndex 0.
            If FilterITSSPC.CmbSP.Items.Count > 0 Then FilterITSSPC.CmbSP.SelectedIndex = 0
            FilterITSSPC.ShowDialog()
        ElseIf RptNo = "ITSSPS" Then
            FilterSPS.ShowDialog()
            ' The chart type form opens only when a chart was asked for, with BAR as its starting
            ' choice.
            If ExitOkay And MakeChart <> 0 Then
                ChartType = "BAR"
                ChartTypes.ShowDialog()
            End If
        Else
            If FilterSPD.CmbSP.Items.Count > 0 Then FilterSPD.CmbSP.SelectedIndex = 0
            FilterSPD.ShowDialog()
        End If
        If ExitOkay = False Then MainWrapup() : Exit Sub
        ' Options that belong to one report are reset here; ITSSPC and ITSSPS then set the ones
        ' they need, while the item reports leave the others as they stand.
        TotalsOnly = 0 : MergeSalesPersons = False : WantItemSubTot = 0 : SummaryFormat = ""
        If RptNo = "ITSSPC" Then
            TotalsOnly = FilterITSSPC.IncludeTotalsOnly : MergeSalesPersons = FilterITSSPC.MergeSalesPersons <> 0
            ExcludeCustomers = 0 : GroupInvoices = 0 : UnitsOnly = 0 : IncludeJobNbr = 0
        ElseIf RptNo = "ITSSPS" Then
            SummaryFormat = SPSummaryFormat : TotalsOnly = SalesPersonTotalsOnly : ReportFormat = "D"
            ExcludeCustomers = 0 : GroupInvoices = 0 : UnitsOnly = 0 : IncludeJobNbr = 0 : IncludeInvNo = 0 : NoCostCols = 0
            SortbyCustomer = False : SortbyItem = False : SortByMargin = False
            If SummaryFormat = "I" Then sInvoiceStatus = "B" Else sInvoiceStatus = "I"
        Else
            ReportFormat = "D" : WantItemSubTot = ItemSubTot : IncludeAllInvoices = 0 : IncludeBgtCols = 0
        End If
        IncludeJobCol = IncludeJobNbr

        ' Invoices, orders or both; the other invoice types only with all invoice types.
        sInvoiceType = "I" : SalesBySource = False
        ' Status OR reads orders only, B reads invoices and then orders, and any other status
        ' reads invoices only; TargetTable must be set before each ITSSP_Read call.
        If sInvoiceStatus <> "OR" Then TargetTable = "INV" : ITSSP_Read()
        If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then TargetTable = "ORD" : ITSSP_Read()
        If EscapeKeyPressed Then MainWrapup() : Exit Sub
        ' An empty read ends the report before any workbook is opened.
        If TotInvceSub = 0 Then
            iMsgR = MsgBox("No entries found in the date range. ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        TotItemlines = TotInvceSub
        ' The salesperson list is loaded again after the read, and the LAB totals are sized one
        ' past TotSalesPersonSub because ArySalesPerson starts at index 0.
        LoadSalesPersons()
        ReDim LABTotal(TotSalesPersonSub + 1, 6), LAB0Total(TotSalesPersonSub + 1, 6), LABPSTotal(TotSalesPersonSub + 1, 6)
        If IncludeBgtCols Then ExtractMonthPercents(MonthPercents, TotalPercent)

        ' The item reports offer the items sold for selection.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            MaxTBItems = 0 : TotTBItems = 0
            ' LineTB maps each invoice line to its tick-box entry; lines without an item UID keep
            ' 0 and are never dropped by the item filter in ITSSP_BuildLines.
            ReDim AryTBItemUID(0), AryTBArySub(0), AryTBoxName(0), LineTB(TotInvceSub)
            FilterTickBoxes.LstGroup.Items.Clear()
            For CrtSub = 1 To TotInvceSub
                XItemUID = InvceItemUID(CrtSub)
                If XItemUID = "" Then Continue For
                sCrtTBName = InvceItemCode(CrtSub) & "   " & InvceItemName(CrtSub)
                ITSSP_AddToTBoxFilter()
                ' Records the TBItemSub left by ITSSP_AddToTBoxFilter, so several lines for the
                ' same item can point to one entry.
                LineTB(CrtSub) = TBItemSub
            Next CrtSub
            ' AryTBItemSelected is indexed by those entries; an entry left at 0 makes
            ' ITSSP_BuildLines skip every line that points to it.
            ReDim AryTBItemSelected(TotTBItems)
            FilterTickBoxes.CurrentArray = "ITSSPD" : FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = "Select your Items" : FilterTickBoxes.TotTBSub = TotTBItems
            FilterTickBoxes.CanPreSelect = 0 : FilterTickBoxes.Showing = -1
            ' The load handler is called directly so the list is filled from the arrays above
            ' before the form is shown.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
        End If

        ' Salespersons in name order, or by their sales for the summary sorted by sales.
        ReDim ArySPTotSales(TotSalesPersonSub), SPOrder(TotSalesPersonSub + 1)
        ' Adds each line's sales to the first salesperson whose name matches; a line whose
        ' salesman matches no name adds to nobody.
        For j = 1 To TotInvceSub
            For k = 0 To TotSalesPersonSub
                If InvceSalesman(j) = ArySalesPerson(k) Then ArySPTotSales(k) += InvceExclSales(j) : Exit For
            Next k
        Next j
        For k = 0 To TotSalesPersonSub
            If RptNo = "ITSSPS" And SortbySales Then
                ' Sorts by sales, largest first, through an ascending sort: sales of 1234.56 round
                ' to 1235, and 5000000000 - 1235 gives 0004999998765, which sorts ahead of any
                ' smaller total.
                SPOrder(k + 1) = Format(5000000000D - Math.Round(ArySPTotSales(k)), "0000000000000")
            Else
                ' Names are padded to 40 characters so the index that follows always sits in the
                ' last five characters.
                SPOrder(k + 1) = Left(ArySalesPerson(k) & Space(40), 40)
            End If
            ' The five-digit index appended here is what the print loop reads back with Right(...,
            ' 5); it also keeps equal names or equal sales in index order.
            SPOrder(k + 1) &= Format(k, "00000")
        Next k
        ' Sorting runs from 1 to TotSalesPersonSub + 1 because salesperson k was stored at k + 1.
        QSort(SPOrder, 1, TotSalesPersonSub + 1, "A")

        ' Column letters depend on the options set by the filter forms, so the layout is worked
        ' out only after they close.
        ITSSP_Columns()
        BodyFont = 9
        ' PTLines and LSLines are used when they are above zero; otherwise 66 portrait and 48
        ' landscape lines apply, and the report runs to the landscape count.
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            PtrtLines = 66 : LscpLines = 48
        End If
        RptLines = LscpLines
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        ' Cancelling the file name ends the run here without MainWrapup.
        If ExitOkay = False Then Exit Sub
        PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1 : ExcelOutputFile = True
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1 : ShowPrtDialog = 0

        For j = 1 To TotSalesPersonSub + 1
            ' Takes the salesperson index from the last five characters of the sorted entry.
            SalesPersonSub = Val(Right(SPOrder(j), 5))
            If RptNo = "ITSSPS" Then
                ITSSP_SummaryLine()
            Else
                If RptNo = "ITSSPC" Then
                    ' A SalesPersonNbr of 0 prints every salesperson; any other value prints only
                    ' that index.
                    If FilterITSSPC.SalesPersonNbr <> 0 And FilterITSSPC.SalesPersonNbr <> SalesPersonSub Then Continue For
                ElseIf SalesPerson <> "" And UCase(Left(SalesPerson, 9)) <> "ALL SALES" And SalesPerson <> ArySalesPerson(SalesPersonSub) Then
                    Continue For
                End If
                ITSSP_BuildLines(LineTB)
                ' A salesperson with no lines after the item filter is skipped and not counted in
                ' TotSPersons.
                If TotSPSub = 0 Then Continue For
                TotSPersons += 1 : NewSPerson = -1
                PrintLastSPItems()
            End If
            ' A cancelled print, or the demo limit in ITSSP_SummaryLine, stops the loop so no
            ' further salesperson is written.
            If PrtCancelled Then Exit For
        Next j

        If Not PrtCancelled And SomethingPrinted Then
            ' When no detail row set sFirstRowReport, it falls back to the row after the first
            ' chart row.
            If sFirstRowReport = "" Then sFirstRowReport = CStr(Val(sFirstRowChart) + 1)
            If RptNo = "ITSSPS" And SummaryFormat = "I" Then
                sTotalType = "GT"
                PrintSPSTotals(GrMthSales, GrMthOpen, GrMthClosed, GrMthOrders, GrSales, GrOpen, GrClosed, GrOrders, GrBalance)
            ElseIf CurrencyCodeFound(1) = "" Or SelectedCurrCode <> "ALL" Or RptNo = "ITSSPS" Then
                sTotalType = "GT" : sTotalName = "" : PrintGrTots = -1 : NeedRGB = True
                SalesV = GrTotSales : CostV = GrTotCost : ProfitV = GrTotProfit : QtySoldV = GrTotUnits : FreightV = GrTotFreight
                MthSalesV = GrMthTotSales : MthCostV = GrMthTotCost : MthProfitV = GrMthTotProfit : MthQtySoldV = GrMthTotUnits
                MthFreightV = GrMthTotFreight : MthBudgetV = GrMthBudget : YtdBudgetV = GrYtdBudget
                SPQtySold = GrTotUnits : SPCost = GrTotCost
                PrintSPDTotals()
                PrintGrTots = 0
            End If
            PrintNotes()
            If RptNo <> "ITSSPS" And (Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130") Then PrintImageTextGTTotals()
            ' The chart is built only for the summary, after all rows and totals are in the sheet.
            If MakeChart <> 0 And RptNo = "ITSSPS" Then MakeSPSalesChart()
        End If
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Reads the item sales for the table in TargetTable, then the other invoice types only when
    ''' IncludeAllInvoices is set and Escape was not pressed.
    ''' </summary>
    Private Sub ITSSP_Read()
        GetItemSalesforSP()
        If IncludeAllInvoices And Not EscapeKeyPressed Then GetOtherInvoiceTypes()
    End Sub

    ''' <summary>
    ''' Puts the current salesperson's lines into the Ary arrays, 1 to TotSPSub, in print order:
    ''' one line per customer (ITSSPC) or customer and item (ITSSPD, ITSSPU), and per invoice
    ''' when invoice numbers are shown. Currency comes first when values are not converted.
    ''' </summary>
    Private Sub ITSSP_BuildLines(ByRef LineTB() As Short)
        Dim j, n, a, b As Integer
        Dim sKey, sPrevKey As String
        Dim SalesV1, CostV1 As Decimal
        ' SPSortArray is sized for every line read, though only this salesperson's lines are
        ' stored, counted by n.
        ReDim SPSortArray(TotInvceSub)
        n = 0 : TotSPSub = 0
        For j = 1 To TotInvceSub
            If InvceSalesman(j) <> ArySalesPerson(SalesPersonSub) Then Continue For
            ' Skips an item line whose tick box was left clear; LineTB is Nothing for ITSSPC and
            ' ITSSPS, so no item filter applies there.
            If LineTB IsNot Nothing AndAlso LineTB(j) > 0 AndAlso AryTBItemSelected(LineTB(j)) = 0 Then Continue For
            sKey = ""
            ' With values not converted, the currency code comes first in the key, padded to five
            ' characters, so each currency's lines stay together.
            If ConvertToLocal = 0 Then sKey = Left(InvceForeignCode(j) & Space(5), 5)
            ' Fixed widths of 30 and 20 make keys compare field by field, so a short name cannot
            ' sort between longer names that share its start.
            sX1 = Left(ITSSP_CustName(j) & Space(30), 30) : sX2 = Left(InvceItemCode(j) & Space(20), 20)
            ' Item lines stay apart from the other invoice types: only they show a margin.
            If RptNo = "ITSSPC" Then
                sKey &= sX1 & IIf(InvceType(j) = "I", "I", "X")
            ElseIf SortbyCustomer Then
                sKey &= sX1 & sX2
            Else
                sKey &= sX2 & sX1
            End If
            ' With invoice numbers shown, the invoice date as yyyyMMdd, then the number padded to
            ' 10, splits each line by invoice and puts the invoices in date order.
            If IncludeInvNo Then sKey &= ITSSP_Date(InvceDate(j), "yyyyMMdd") & Left(InvceInvNo(j) & Space(10), 10)
            n += 1
            SPSortArray(n) = sKey & Format(j, "000000")
        Next j
        If n = 0 Then Exit Sub
        QSort(SPSortArray, 1, n, "A")
        ' Sorting by margin puts each line's margin, best first, after the currency.
        If SortByMargin Then
            ' Walks through groups of equal keys, each group being one printed line, and sums its
            ' sales and cost to give the line's margin.
            a = 1
            Do While a <= n
                sKey = Left(SPSortArray(a), Len(SPSortArray(a)) - 6)
                SalesV1 = 0 : CostV1 = 0 : b = a
                Do While b <= n AndAlso Left(SPSortArray(b), Len(SPSortArray(b)) - 6) = sKey
                    j = Val(Right(SPSortArray(b), 6))
                    SalesV1 += ITSSP_Sales(j) : CostV1 += InvceCOS(j) : b += 1
                Loop
                TotV = 0
                ' The margin is worked on sales when CalculatePCSales is set and on cost
                ' otherwise: sales 200 and cost 150 give 0.25 on sales or 0.3333 on cost, and a
                ' zero divisor leaves it at 0.
                If CalculatePCSales <> 0 And SalesV1 <> 0 Then TotV = (SalesV1 - CostV1) / SalesV1
                If CalculatePCSales = 0 And CostV1 <> 0 Then TotV = (SalesV1 - CostV1) / CostV1
                ' A margin of 0.25 becomes 2500 and then 0004999997500, so higher margins give
                ' smaller strings and sort first.
                sX = Format(5000000000D - Math.Round(TotV * 10000), "0000000000000")
                For j = a To b - 1
                    ' The margin goes after the five-character currency when values are kept in
                    ' their currency, so the lines still group by currency; otherwise it leads the
                    ' key.
                    If ConvertToLocal = 0 Then SPSortArray(j) = Left(SPSortArray(j), 5) & sX & Mid(SPSortArray(j), 6) Else SPSortArray(j) = sX & SPSortArray(j)
                Next j
                a = b
            Loop
            ' A second sort puts the lines in margin order, while each group still has one key and
            ' stays together.
            QSort(SPSortArray, 1, n, "A")
        End If
        ' Starting from Nothing makes the first key differ, since every key holds at least the
        ' 30-character customer field.
        sPrevKey = Nothing
        For a = 1 To n
            j = Val(Right(SPSortArray(a), 6))
            sKey = Left(SPSortArray(a), Len(SPSortArray(a)) - 6)
            ' A new key opens a new Ary line with its fields from this Invce line and its figures
            ' at zero; lines with the same key only add to its figures.
            If sKey <> sPrevKey Then
                TotSPSub += 1
                ' The Ary arrays grow 100 lines at a time when this salesperson needs more than
                ' MaxArySub.
                If TotSPSub > MaxArySub Then
                    MaxArySub += 100
                    IncreaseArrays(MaxArySub)
                End If
                AryCustomerName(TotSPSub) = ITSSP_CustName(j)
                AryCustomerUID(TotSPSub) = DT_CardUID(InvceCustSub(j))
                AryItemCode(TotSPSub) = InvceItemCode(j) : AryItemName(TotSPSub) = InvceItemName(j)
                AryInvNo(TotSPSub) = InvceInvNo(j) : AryDate(TotSPSub) = ITSSP_Date(InvceDate(j), IIf(WinDateFormat = "MDY", "MM/dd/yy", "dd/MM/yy"))
                AryInvType(TotSPSub) = InvceType(j) : AryInvStatus(TotSPSub) = InvceStatus(j) : AryJob(TotSPSub) = InvceJob(j)
                AryCustPONbr(TotSPSub) = InvceCustPO(j) : AryForeignCode(TotSPSub) = InvceForeignCode(j)
                AryMthSales(TotSPSub) = 0 : AryMthCost(TotSPSub) = 0 : AryMthProfit(TotSPSub) = 0 : AryMthQtySold(TotSPSub) = 0
                AryMthFreight(TotSPSub) = 0 : ArySales(TotSPSub) = 0 : AryCost(TotSPSub) = 0 : AryProfit(TotSPSub) = 0
                AryQtySold(TotSPSub) = 0 : AryFreight(TotSPSub) = 0
                sPrevKey = sKey
            End If
            ' ITSSP_LineFigures leaves this line's figures in SalesV, CostV and QtySoldV, which
            ' are added to the current Ary line.
            ITSSP_LineFigures(j)
            ArySales(TotSPSub) += SalesV : AryCost(TotSPSub) += CostV : AryProfit(TotSPSub) += SalesV - CostV
            AryQtySold(TotSPSub) += QtySoldV
            ' Only lines in the last month of the period add to the month columns.
            If ITSSP_InMonth(j) Then
                AryMthSales(TotSPSub) += SalesV : AryMthCost(TotSPSub) += CostV : AryMthProfit(TotSPSub) += SalesV - CostV
                AryMthQtySold(TotSPSub) += QtySoldV
            End If
        Next a
        ' TotSPSortSub is set to the number of lines built, for the code that prints them.
        TotSPSortSub = TotSPSub
    End Sub

    ''' <summary>
    ''' ITSSPS: one salesperson. Format M writes one line of sales, cost, margin and units; format
    ''' I writes the salesperson's sales as open and closed invoices, orders and balance owing, by
    ''' sale, then the salesperson's totals (or only these with SalesPersonTotalsOnly).
    ''' </summary>
    Private Sub ITSSP_SummaryLine()
        Dim j, n As Integer
        ' The salesperson totals are module-level, so they are cleared for each salesperson before
        ' the lines are added.
        TotMthSales = 0 : TotMthCost = 0 : TotMthQtySold = 0 : TotMthFreight = 0 : TotSales = 0 : TotCost = 0 : TotQtySold = 0
        TotMthProfit = 0 : TotProfit = 0
        TotMthSPSales = 0 : TotMthSPOpen = 0 : TotMthSPClosed = 0 : TotMthSPOrders = 0
        TotSPSales = 0 : TotSPOpen = 0 : TotSPClosed = 0 : TotSPOrders = 0 : TotSPBalance = 0
        TotSPCSub = 0 : MaxSPCSub = 0
        ' The SPC arrays start empty for each salesperson and grow 50 entries at a time as new
        ' sales appear.
        ReDim SPCSaleUID(0), SPCCustSub(0), SPCAccount(0), SPCTotal(0), SPCOpen(0), SPCClosed(0), SPCOrders(0), SPCBalance(0)
        ReDim SPCMthOpen(0), SPCMthClosed(0), SPCMthOrders(0)
        For j = 1 To TotInvceSub
            If InvceSalesman(j) <> ArySalesPerson(SalesPersonSub) Then Continue For
            ITSSP_LineFigures(j)
            ' As in PrintLastSPItems, only item lines with a cost give a margin.
            If CostV = 0 Or InvceType(j) <> "I" Then ProfitV = 0 Else ProfitV = SalesV - CostV
            TotSales += SalesV : TotCost += CostV : TotQtySold += QtySoldV : TotProfit += ProfitV
            If ITSSP_InMonth(j) Then TotMthSales += SalesV : TotMthCost += CostV : TotMthQtySold += QtySoldV : TotMthProfit += ProfitV
            ' One SPC line per sale, so its balance owing is counted once.
            SPCSub = 0
            For n = 1 To TotSPCSub
                If SPCSaleUID(n) = InvceSaleUID(j) Then SPCSub = n
            Next n
            If SPCSub = 0 Then
                TotSPCSub += 1 : SPCSub = TotSPCSub
                If TotSPCSub > MaxSPCSub Then
                    MaxSPCSub += 50
                    ReDim Preserve SPCSaleUID(MaxSPCSub), SPCCustSub(MaxSPCSub), SPCAccount(MaxSPCSub), SPCTotal(MaxSPCSub), SPCOpen(MaxSPCSub)
                    ReDim Preserve SPCClosed(MaxSPCSub), SPCOrders(MaxSPCSub), SPCBalance(MaxSPCSub), SPCMthOpen(MaxSPCSub), SPCMthClosed(MaxSPCSub), SPCMthOrders(MaxSPCSub)
                End If
                SPCSaleUID(SPCSub) = InvceSaleUID(j) : SPCCustSub(SPCSub) = InvceCustSub(j) : SPCAccount(SPCSub) = InvceInvNo(j)
                ' The balance is taken once, from the first line of the sale, rather than summed
                ' over its lines; orders keep a balance of zero.
                If InvceStatus(j) <> "OR" Then SPCBalance(SPCSub) = InvceBalance(j)
            End If
            ' Status OR counts as an order, C as closed and any other status as open; orders are
            ' left out of the sale total.
            If InvceStatus(j) = "OR" Then
                SPCOrders(SPCSub) += SalesV
                If ITSSP_InMonth(j) Then SPCMthOrders(SPCSub) += SalesV
            ElseIf InvceStatus(j) = "C" Then
                SPCClosed(SPCSub) += SalesV : SPCTotal(SPCSub) += SalesV
                If ITSSP_InMonth(j) Then SPCMthClosed(SPCSub) += SalesV
            Else
                SPCOpen(SPCSub) += SalesV : SPCTotal(SPCSub) += SalesV
                If ITSSP_InMonth(j) Then SPCMthOpen(SPCSub) += SalesV
            End If
        Next j
        ' A salesperson with no lines writes nothing and is not counted in NbrSPersons.
        If TotSPCSub = 0 Then Exit Sub
        ' With fewer than four lines left on the page, a new page is started first.
        If TotLines >= RptLines - 4 Then NewPage = -1 : NeedHdg = 0
        If NeedHdg Or NewPage Then DoNewPage()
        If PrtCancelled Then Exit Sub
        ' In Demo run mode, and without Lorlaro, the report stops once more than 30 lines or rows
        ' are written, leaving sCeasePrinting in the sheet and setting PrtCancelled.
        If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
            XLRow += 1
            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
            PrtCancelled = -1
            Exit Sub
        End If
        NbrSPersons += 1 : sCurrentSPerson = ArySalesPerson(SalesPersonSub)
        If SummaryFormat <> "I" Then
            BudgetMth = 0 : BudgetYtd = 0
            If IncludeBgtCols Then
                BudgetAnnual = 0
                For CustSub = 1 To TotCustSub
                    ' The annual budget is the sum of the credit limits of the customers whose
                    ' card salesperson is this one; customers with no matching employee are left
                    ' out.
                    If CustSPersonUID(CustSub) = ArySalesPersonUID(SalesPersonSub) And CustSPersonUID(CustSub) <> "" Then BudgetAnnual += CustCreditLimit(CustSub)
                Next CustSub
                GetBudgetFigures(BudgetAnnual, BudgetMth, BudgetYtd)
            End If
            XLWS.Cells(XLRow, SPNameCol).Value = sCurrentSPerson
            PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen, sXInvNo, sXInvDate, BudgetMth, BudgetYtd,
                TotSales, TotCost, TotProfit, TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo, NewSPerson,
                SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
            XLWS.Cells(XLRow, UnitsSoldCol).Value = sCurrentUnits
            ' Average cost is cost over units, as in cost 300 over 12 units giving 25; IIf
            ' evaluates both branches, so the inner IIf keeps the division from ever using zero
            ' units.
            ITSSP_Put(AvCostCol, IIf(TotQtySold <> 0, TotCost / IIf(TotQtySold = 0, 1, TotQtySold), 0))
            If IncludeMthCols Then
                XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
                ITSSP_Put(MthAvCostCol, IIf(TotMthQtySold <> 0, TotMthCost / IIf(TotMthQtySold = 0, 1, TotMthQtySold), 0))
            End If
            XLRow += 1
            ' Month and year figures, budgets included, go into the grand totals that
            ' PrintSPDTotals writes after the last salesperson.
            GrMthBudget += BudgetMth : GrYtdBudget += BudgetYtd : GrMthTotSales += TotMthSales : GrMthTotCost += TotMthCost
            GrMthTotProfit += TotMthProfit : GrMthTotUnits += TotMthQtySold : GrTotSales += TotSales : GrTotCost += TotCost
            GrTotProfit += TotProfit : GrTotUnits += TotQtySold
            Exit Sub
        End If
        If Not SalesPersonTotalsOnly Then
            XLWS.Cells(XLRow, SPNameCol).Font.Bold = True
            XLWS.Cells(XLRow, SPNameCol).Value = sCurrentSPerson
            XLRow += 1 : TotLines += 1
            XLWS.Cells(XLRow, SPNameCol).Font.Bold = False
            ' The first sale row is stored so the totals that follow can refer to it;
            ' sFirstRowReport keeps the first such row of the whole report.
            sFirstRowSalesPerson = XLRow
            If sFirstRowReport = "" Then sFirstRowReport = XLRow
        End If
        For SPCSub = 1 To TotSPCSub
            If Not SalesPersonTotalsOnly Then
                XLWS.Cells(XLRow, CustNameCol).Value = "   " & DT_CustName(SPCCustSub(SPCSub)) & "  " & SPCAccount(SPCSub)
                ' Month sales are open plus closed, leaving orders out, the same as the sale
                ' total.
                ITSSP_Put(MthSalesCol, SPCMthOpen(SPCSub) + SPCMthClosed(SPCSub)) : ITSSP_Put(MthOpenCol, SPCMthOpen(SPCSub))
                ITSSP_Put(MthClosedCol, SPCMthClosed(SPCSub)) : ITSSP_Put(MthOrdersCol, SPCMthOrders(SPCSub))
                ITSSP_Put(SalesCol, SPCTotal(SPCSub)) : ITSSP_Put(OpenCol, SPCOpen(SPCSub)) : ITSSP_Put(ClosedCol, SPCClosed(SPCSub))
                ITSSP_Put(OrdersCol, SPCOrders(SPCSub)) : ITSSP_Put(BalanceCol, SPCBalance(SPCSub))
                sLastRow = XLRow : XLRow += 1 : TotLines += 1
            End If
            ' Totals are added whether or not each sale row was written, so a totals-only report
            ' gets the same figures.
            TotMthSPSales += SPCMthOpen(SPCSub) + SPCMthClosed(SPCSub) : TotMthSPOpen += SPCMthOpen(SPCSub)
            TotMthSPClosed += SPCMthClosed(SPCSub) : TotMthSPOrders += SPCMthOrders(SPCSub) : TotSPSales += SPCTotal(SPCSub)
            TotSPOpen += SPCOpen(SPCSub) : TotSPClosed += SPCClosed(SPCSub) : TotSPOrders += SPCOrders(SPCSub) : TotSPBalance += SPCBalance(SPCSub)
        Next SPCSub
        ' With totals only, the salesperson's name goes on the totals row itself, and an empty
        ' sTotalType marks it as a plain line rather than a salesperson total.
        If SalesPersonTotalsOnly Then
            XLWS.Cells(XLRow, SPNameCol).Value = sCurrentSPerson
            sTotalType = ""
        Else
            sTotalType = "SPTOT"
        End If
        PrintSPSTotals(TotMthSPSales, TotMthSPOpen, TotMthSPClosed, TotMthSPOrders, TotSPSales, TotSPOpen, TotSPClosed, TotSPOrders, TotSPBalance)
        GrMthSales += TotMthSPSales : GrMthOpen += TotMthSPOpen : GrMthClosed += TotMthSPClosed : GrMthOrders += TotMthSPOrders
        GrSales += TotSPSales : GrOpen += TotSPOpen : GrClosed += TotSPClosed : GrOrders += TotSPOrders : GrBalance += TotSPBalance
        SomethingPrinted = True
    End Sub

    ''' <summary>
    ''' Column letters for the report and its options, left to right.
    ''' </summary>
    Private Sub ITSSP_Columns()
        ' Letters come from this 26-letter string by position, so NextCol 2 gives B.
        sColumns = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        ItemCodeCol = "" : ItemNameCol = "" : InvNoCol = "" : InvDateCol = "" : MthBgtCol = "" : MthSalesCol = "" : MthCostCol = ""
        MthProfitCol = "" : MthPCentCol = "" : MthFreightCol = "" : MthUnitsSoldCol = "" : MthAvCostCol = "" : YtdBgtCol = ""
        SalesCol = "" : CostCol = "" : ProfitCol = "" : PCentCol = "" : FreightCol = "" : UnitsSoldCol = "" : AvCostCol = ""
        PurchOrderCol = "" : StatusCol = "" : JobCol = "" : OpenCol = "" : ClosedCol = "" : OrdersCol = "" : BalanceCol = ""
        MthOpenCol = "" : MthClosedCol = "" : MthOrdersCol = "" : GapCol = ""
        ' Salesperson and customer names both start in column A, and the first free column is B.
        SPNameCol = "A" : CustNameCol = "A" : NextCol = 2
        If RptNo = "ITSSPC" Then
            ' Merging salespersons gives customer names a column of their own next to the
            ' salesperson.
            If MergeSalesPersons Then CustNameCol = ITSSP_NextCol()
            If IncludeInvNo Then InvNoCol = ITSSP_NextCol() : InvDateCol = ITSSP_NextCol()
            ' sLeftCol is the first figure column, read before the figure columns take their
            ' letters.
            sLeftCol = Mid(sColumns, NextCol, 1)
            If IncludeMthCols Then
                If IncludeBgtCols Then MthBgtCol = ITSSP_NextCol()
                MthSalesCol = ITSSP_NextCol() : MthCostCol = ITSSP_NextCol() : MthProfitCol = ITSSP_NextCol() : MthPCentCol = ITSSP_NextCol()
            End If
            If IncludeBgtCols Then YtdBgtCol = ITSSP_NextCol()
            SalesCol = ITSSP_NextCol() : CostCol = ITSSP_NextCol() : ProfitCol = ITSSP_NextCol() : PCentCol = ITSSP_NextCol()
            If IncludeInvNo And IncludeCustPurchaseOrder Then PurchOrderCol = ITSSP_NextCol()
            If IncludeInvNo And Not TotalsOnly Then StatusCol = ITSSP_NextCol()
        ElseIf RptNo = "ITSSPS" Then
            ' The summary always starts its figures in B, after the salesperson name in A.
            sLeftCol = "B"
            If SummaryFormat = "I" Then
                If IncludeMthCols Then
                    MthSalesCol = ITSSP_NextCol() : MthOpenCol = ITSSP_NextCol() : MthClosedCol = ITSSP_NextCol()
                    MthOrdersCol = ITSSP_NextCol() : GapCol = ITSSP_NextCol()
                End If
                SalesCol = ITSSP_NextCol() : OpenCol = ITSSP_NextCol() : ClosedCol = ITSSP_NextCol()
                OrdersCol = ITSSP_NextCol() : BalanceCol = ITSSP_NextCol()
            Else
                If IncludeMthCols Then
                    If IncludeBgtCols Then MthBgtCol = ITSSP_NextCol()
                    MthSalesCol = ITSSP_NextCol() : MthCostCol = ITSSP_NextCol() : MthProfitCol = ITSSP_NextCol()
                    MthPCentCol = ITSSP_NextCol() : MthUnitsSoldCol = ITSSP_NextCol() : MthAvCostCol = ITSSP_NextCol()
                End If
                If IncludeBgtCols Then YtdBgtCol = ITSSP_NextCol()
                SalesCol = ITSSP_NextCol() : CostCol = ITSSP_NextCol() : ProfitCol = ITSSP_NextCol()
                PCentCol = ITSSP_NextCol() : UnitsSoldCol = ITSSP_NextCol() : AvCostCol = ITSSP_NextCol()
            End If
        Else
            ' Sorted by customer, the customer name stays in A and the item takes B and C;
            ' otherwise the item takes A and B and the customer, unless excluded, follows.
            If SortbyCustomer Then
                ItemCodeCol = "B" : ItemNameCol = "C" : NextCol = 4
            Else
                ItemCodeCol = "A" : ItemNameCol = "B" : NextCol = 3
                If Not ExcludeCustomers Then CustNameCol = ITSSP_NextCol()
            End If
            If IncludeInvNo Then InvDateCol = ITSSP_NextCol() : InvNoCol = ITSSP_NextCol()
            sLeftCol = Mid(sColumns, NextCol, 1)
            If IncludeMthCols Then
                MthSalesCol = ITSSP_NextCol()
                If Not NoCostCols Then MthCostCol = ITSSP_NextCol() : MthProfitCol = ITSSP_NextCol() : MthPCentCol = ITSSP_NextCol()
                MthUnitsSoldCol = ITSSP_NextCol() : MthAvCostCol = ITSSP_NextCol()
            End If
            SalesCol = ITSSP_NextCol()
            If Not NoCostCols Then CostCol = ITSSP_NextCol() : ProfitCol = ITSSP_NextCol() : PCentCol = ITSSP_NextCol()
            UnitsSoldCol = ITSSP_NextCol() : AvCostCol = ITSSP_NextCol()
            If IncludeJobNbr Then JobCol = ITSSP_NextCol()
        End If
        ' NextCol has already moved one past the last column used, so with figures in B to H it
        ' stands at 9 and sRightCol is H.
        sRightCol = Mid(sColumns, NextCol - 1, 1) : sLastCol = sRightCol : sFirstCol = "A"
        ' Without cost columns the cost, margin and percent letters still get formats, so they
        ' take the next (empty) columns.
        If CostCol = "" Then CostCol = ITSSP_NextCol() : ProfitCol = ITSSP_NextCol() : PCentCol = ITSSP_NextCol()
    End Sub

    Private Function ITSSP_NextCol() As String
        ' Returns the letter at NextCol and moves on; past Z, Mid returns an empty string.
        ITSSP_NextCol = Mid(sColumns, NextCol, 1)
        NextCol += 1
    End Function

''' <summary>
    ''' The figures of Invce line j into SalesV, CostV and QtySoldV: the foreign amount when the
    ''' currency is kept (not in the summary, which has no currency sections), and units negative
    ''' on a credit.
    ''' </summary>
    Private Sub ITSSP_LineFigures(ByVal j As Integer)
        ' Sales start as the line's local amount excluding tax.
        SalesV = InvceExclSales(j)
        If ConvertToLocal = 0 And InvceForeignCode(j) <> "" And RptNo <> "ITSSPS" Then SalesV = InvceForeignExclAmt(j)
        CostV = InvceCOS(j) : QtySoldV = InvceQty(j)
        ' Negative sales with positive units mark a credit, so units turn negative: sales of -50
        ' with 2 units give -2.
        If SalesV < 0 And QtySoldV > 0 Then QtySoldV = -QtySoldV
    End Sub

    Private Function ITSSP_Sales(ByVal j As Integer) As Decimal
        ' Besides returning the sales, this overwrites the module-level SalesV, CostV and
        ' QtySoldV.
        ITSSP_LineFigures(j)
        Return SalesV
    End Function

    Private Function ITSSP_CustName(ByVal j As Integer) As String
        ' With UseShippingAddress set, a line's non-empty ship-to customer takes the place of the
        ' card name.
        If UseShippingAddress And InvceShipCust(j) <> "" Then Return InvceShipCust(j)
        Return DT_CustName(InvceCustSub(j))
    End Function

    ''' <summary>
    ''' True when line j falls in the last month of the period, the month of the month columns.
    ''' </summary>
    Private Function ITSSP_InMonth(ByVal j As Integer) As Boolean
        ' Compares the line's date as yyyy-MM with the first seven characters of sODBCToDate, so
        ' it relies on that string starting with the year and month.
        Return ITSSP_Date(InvceDate(j), "yyyy-MM") = Left(sODBCToDate, 7)
    End Function

    Private Function ITSSP_Date(ByVal sDate As String, ByVal sFormat As String) As String
        ' A date that does not parse gives an empty string, so that line is never in the month and
        ' sorts ahead of dated lines.
        If IsDate(sDate) Then Return Format(CDate(sDate), sFormat)
        Return ""
    End Function

    Private Sub ITSSP_Put(ByVal sCol As String, ByVal V As Decimal)
        ' An empty letter means the column is not in this layout, so nothing is written.
        If sCol = "" Then Exit Sub
        FmtStr = V
        ' FmtStr starts as the value and is passed through PrepareFigs, and the text PrepareFigs
        ' leaves there is what goes into the cell.
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, 0, "", FmtBrktFound)
        XLWS.Cells(XLRow, sCol).Value = FmtStr
    End Sub

End Module
