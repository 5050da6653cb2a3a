Imports System.Windows.Forms
Imports LordaRen
Imports Newtonsoft.Json.Linq

' Budget, Category, General Ledger and GST reports, run from their menu items against the
' sample company file for April 2025 to March 2026 on the accrual basis. Sales - Services (4-2000)
' is 450 Jun + 2,500 Sep + 400 Oct + 600 Jan + 250 Feb + 320 Mar = 4,520, budget 300 a month;
' of it, category NTH and job J100 hold 450 + 2,500 + 400 = 3,350 (J100's job budget 2,500).
Public Class BudgetLedgerGstTests
    Inherits JobTest

    Private Shared ReadOnly FilterNames As String() = {"FilterPLALERT", "FilterJBGT", "FilterPLWLY", "FilterPLBGT", "FilterPLBFC", "FilterJBGTF", "FilterBGTFC", "FilterBFTRD", "FilterJBPLS", "FilterJBPLM", "FilterBSWLY", "FilterCons", "FilterPLItem", "FilterTRDAC", "FilterGSTEXC", "FilterGST", "FilterCurrency"}

    ' Every options window is accepted as it comes (accrual basis where offered, files consolidated
    ' only by the consolidated jobs), the consolidated ones with a holding company name and title;
    ' the dates are the whole financial year.
    Private Shared Function Run(item As ToolStripMenuItem, ParamArray fills As Tuple(Of String, Action(Of Form))()) As Workbook
        Dim a As New Dictionary(Of String, Action(Of Form)) From {
            {"FilterCons", Sub(f)
                               CType(f, FilterCons).TxtName.Text = "Sample Group"
                               CType(f, FilterCons).TxtTitle.Text = "Group Report"
                               Harness.Click(f, "Exit_Renamed")
                           End Sub},
            {"ReportUserName", Sub(f)
                                   CType(f, ReportUserName).TxtName.Text = "Group Report"
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub}}
        For Each n As String In FilterNames
            If Not a.ContainsKey(n) Then a(n) = Sub(f)
                                                    Dim o = f.Controls.Find("OptAccrual", True)
                                                    If o.Length > 0 Then CType(o(0), RadioButton).Checked = True
                                                    Harness.Click(f, "Exit_Renamed")
                                                End Sub
        Next
        For Each fill In fills
            a(fill.Item1) = fill.Item2
        Next
        Return Harness.RunJob(Sub()
                                  CashBasis = 0
                                  ConsolidateFiles = False
                                  item.PerformClick()
                              End Sub, a)
    End Function

    ' The company files' tick list answered with only the first, Sample Trading Ltd.
    Private Shared ReadOnly OnlyTheSampleFile As Tuple(Of String, Action(Of Form)) = Tuple.Create(Of String, Action(Of Form))("FilterTickBoxes", Sub(f)
                                                                                                                                     Dim l = CType(f, FilterTickBoxes).LstGroup
                                                                                                                                     For n = 0 To l.Items.Count - 1
                                                                                                                                         l.SetItemChecked(n, n = 0)
                                                                                                                                     Next
                                                                                                                                     Harness.Click(f, "Exit_Renamed")
                                                                                                                                 End Sub)

    Private Shared Sub AssertServices(wb As Workbook, ParamArray expected As Decimal())
        Assert.Equal(expected, wb.NumbersIn(wb.RowOf("Sales - Services")))
    End Sub

    Private Shared ReadOnly Property Menu As Main_Form
        Get
            Return Harness.Forms.Main_Form
        End Get
    End Property

    <Fact>
    Public Sub BudgetAlertShowsYearToDateAgainstAnnualBudget()
        ' Actual 4,520, annual budget 3,600, available (920).
        Dim wb = Run(Menu.MnuBgtAlert)
        Assert.Equal({4520D, 3600D, -920D}, wb.NumbersIn(wb.RowOf("Sales - Services")).Take(3))
    End Sub

    <Fact>
    Public Sub BudgetComparisonCategoriesShowsTheCategorysActuals()
        AssertServices(Run(Menu.MnuRptBudgetCompCatPL), 3350D, 3350D)
    End Sub

    <Fact>
    Public Sub BudgetComparisonJobsShowsTheJobBudget()
        ' March budget 2,500 / 12 = 208; year to date 3,350 against 2,500.
        AssertServices(Run(Menu.MnuRptBudgetCompJobsPL), 208D, -208D, 3350D, 2500D, 850D, 2500D)
    End Sub

    ' The month column is March's (actual 320, budget 300), not the year's 4,520: in Portrait,
    ' Landscape, With Forecast, Consolidated Budget Comparison and Trading Accounts below.
    <Fact>
    Public Sub BudgetComparisonPortraitShowsYearToDateAndAnnualBudget()
        AssertServices(Run(Menu.MnuRptBgtCompPT), 320D, 4520D, 3600D, 920D, 3600D)
    End Sub

    ' A budget workbook with the headings its message asks for: Number, Name, Apr .. Mar; Sales -
    ' Services 100 a month, its December cell as given.
    Private Shared Function BudgetWorkbook(filter As String, december As String) As Tuple(Of String, Action(Of Form))
        IO.File.WriteAllText(IO.Path.Combine(Harness.OutputFolder, "glbudget.xlsx"), String.Join(vbLf, "[Budget]", "Number,Name,Apr,May,Jun,Jul,Aug,Sep,Oct,Nov,Dec,Jan,Feb,Mar",
                             "4-2000,Sales - Services,100,100,100,100,100,100,100,100," & december & ",100,100,100"))
        Return Tuple.Create(Of String, Action(Of Form))(filter, Sub(f)
                                                                    GLBGTPath = Harness.OutputFolder & "/" : GLBGTFile = "glbudget.xlsx"
                                                                    CType(f.Controls.Find("OptAccrual", True)(0), RadioButton).Checked = True
                                                                    CType(f.Controls.Find("OptBgtExcel", True)(0), RadioButton).Checked = True
                                                                    Dim o = f.Controls.Find("OptBgt", True)
                                                                    If o.Length > 0 Then CType(o(0), RadioButton).Checked = True
                                                                    Harness.Click(f, "Exit_Renamed")
                                                                End Sub)
    End Function

    ' The budget workbook's headings were never recognised ("Invalid format for Budget file").
    <Fact>
    Public Sub BudgetComparisonPortraitReadsTheBudgetWorkbook()
        Try
            AssertServices(Run(Menu.MnuRptBgtCompPT, BudgetWorkbook("FilterPLWLY", "100")), 320D, 4520D, 1200D, 3320D, 1200D)
        Finally
            ' The annual budget column the report chose would carry over to the Trading Accounts.
            GLBudgetFileRqd = 0 : BudgetColDiff = 0
        End Try
    End Sub

    ' The blank December cell skipped the step to the next year: January to March went to 2025.
    <Fact>
    Public Sub BudgetComparisonPortraitTakesJanuaryToMarchAfterABlankDecember()
        Try
            AssertServices(Run(Menu.MnuRptBgtCompPT, BudgetWorkbook("FilterPLWLY", "")), 320D, 4520D, 1100D, 3420D, 1100D)
        Finally
            GLBudgetFileRqd = 0 : BudgetColDiff = 0
        End Try
    End Sub

    ' Budget Comparison (Portrait) of April 2025 alone, short enough for its grand totals, with the
    ' options given: the rows from "Grand Totals" on, their cells trimmed.
    Private Shared Function PortraitGrandTotalsOfApril(Optional fill As Action(Of FilterPLWLY) = Nothing) As List(Of String())
        Try
            Dim wb = Run(Menu.MnuRptBgtCompPT, Months(0, 0), Tuple.Create(Of String, Action(Of Form))("FilterPLWLY", Sub(f)
                                                                                                                        Dim p = CType(f, FilterPLWLY)
                                                                                                                        p.OptAccrual.Checked = True : p.ChkGrandTots.Checked = True
                                                                                                                        If fill IsNot Nothing Then fill(p)
                                                                                                                        Harness.Click(f, "Exit_Renamed")
                                                                                                                    End Sub))
            Dim rows = wb.Sheets.Values.First()
            Return rows.Skip(rows.FindIndex(Function(r) r(0) = "Grand Totals")).Select(Function(r) r.Select(Function(c) c.Trim()).ToArray()).ToList()
        Finally
            IncludeGrandTots = 0 : BudgetColDiff = 0
        End Try
    End Function

    ' The Operating Profit line before the surplus gave the surplus row the empty name of slot 10.
    <Fact>
    Public Sub BudgetComparisonPortraitGrandTotalsNameTheSurplus()
        Assert.Equal("Surplus/Deficit", PortraitGrandTotalsOfApril().Last()(0))
    End Sub

    ' The last column as the annual budget less actual to date: the surplus's (4,800) less (2,230)
    ' is (2,570). Its annual budget was never totalled, so it gave 0 less (2,230).
    <Fact>
    Public Sub BudgetComparisonPortraitGrandTotalsGiveTheSurplusItsRemainingBudget()
        Assert.Equal("($2,570)", PortraitGrandTotalsOfApril(Sub(p) p.OptRemainingAct.Checked = True).Last().Last())
    End Sub

    ' April's freight inwards (30) booked to Depreciation: Other Expenses follows Operating Profit,
    ' which was printed again before it and before the surplus.
    <Fact>
    Public Sub BudgetComparisonPortraitGrandTotalsGiveOperatingProfitOnce()
        Dim rows As List(Of String()) = Nothing
        OnACopy(Sub() rows = PortraitGrandTotalsOfApril(),
                Replacing("GeneralLedger/JournalTransaction.json", """UID"":""55268266-d65b-5ba2-874a-415988056267"",""Name"":""Freight Inwards"",""DisplayID"":""5-2000""",
                          """UID"":""004128da-befa-5a7a-920b-4c6b41422aef"",""Name"":""Depreciation"",""DisplayID"":""9-1000"""))
        Assert.Equal({"Grand Totals", "Income", "Expenses", "Operating Profit", "Other Expenses", "Surplus/Deficit"}, rows.Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub BudgetComparisonLandscapeShowsPeriodAndYearToDate()
        AssertServices(Run(Menu.MnuRptBudgetCompLScape), 320D, 300D, 20D, 4520D, 3600D, 920D)
    End Sub

    <Fact>
    Public Sub BudgetComparisonWithForecastAddsForecastAndAnnualBudget()
        AssertServices(Run(Menu.MnuRptPLBFC), 320D, 300D, 20D, 4520D, 3600D, 920D, 4520D, 3600D)
    End Sub

    <Fact>
    Public Sub BudgetForecastCategoriesShowsTheCategorysMonths()
        AssertServices(Run(Menu.MnuRptBudgetFCastCats), 450D, 2500D, 400D, 3350D)
    End Sub

    <Fact>
    Public Sub BudgetForecastJobsShowsTheJobsMonths()
        AssertServices(Run(Menu.MnuRptBudgetFCastJobs), 450D, 2500D, 400D, 3350D)
    End Sub

    <Fact>
    Public Sub BudgetForecastTradingAccountsShowsEachMonth()
        Dim wb = Run(Menu.MnuRptBudgetForeCastTA)
        AssertServices(wb, 450D, 2500D, 400D, 600D, 250D, 320D, 4520D)
        Assert.Equal({2200D, 320D, 900D, 1200D, 155D, 900D, 300D, 5975D}, wb.NumbersIn(wb.RowOf("TOTAL EXPENSES")))
    End Sub

    <Fact>
    Public Sub CategoryProfitAndLossShowsTheCategorysTotal()
        AssertServices(Run(Menu.MnuCatgyPL), 3350D)
    End Sub

    <Fact>
    Public Sub CategoryProfitAndLossMultiPeriodShowsTheCategorysMonths()
        AssertServices(Run(Menu.MnuCatgyPLMulti), 450D, 2500D, 400D, 3350D)
    End Sub

    <Fact>
    Public Sub BalanceSheetWithLastYearStopsAtTheTrialLimit()
        Dim wb = Run(Menu.MnuRptBSWLY)
        Assert.Contains("As at 31/03/2026", wb.Text)
        Assert.Contains("Printing ceased for unregistered version", wb.Text)
    End Sub

    <Fact>
    Public Sub BalanceSheetWithLastYearIncludesTheOpeningBalances()
        ' The trial prints headings only; the balances the report computed behind that stop are
        ' read from its arrays. Cheque Account: opening balance 20,000 (last year end), and on
        ' 31 March 2026 20,000 less the year's activity of 6,575 = 13,425, its ledger balance.
        Run(Menu.MnuRptBSWLY)
        Dim cheque = Array.IndexOf(DataTransfer.AcCode, "1-1100")
        Assert.Equal({20000D, 13425D}, {ReportBSWLY.AryLastEnd(cheque), ReportBSWLY.AryThisYtd(cheque)})
    End Sub

    <Fact>
    Public Sub BalanceSheetWithLastYearAfterAProfitAndLossOnlyReport()
        ' Budget Comparison (Portrait) loads only the P&L accounts and marks the accounts loaded; the
        ' balance sheet then found no account to print ("No output to print", an empty workbook).
        Run(Menu.MnuRptBgtCompPT)
        Assert.Contains("Printing ceased for unregistered version", Run(Menu.MnuRptBSWLY).Text)
    End Sub

    <Fact>
    Public Sub ProfitAndLossWithLastYearStopsAtTheTrialLimit()
        Dim wb = Run(Menu.MnuRptPRFWLY)
        Assert.Contains("Profit and Loss (With Last Year)", wb.Text)
        Assert.Contains("Printing ceased for unregistered version", wb.Text)
    End Sub

    <Fact>
    Public Sub ConsolidatedBudgetComparisonOfTheOneFile()
        Dim wb = Run(Menu.MnuRptGLConBgtComp, OnlyTheSampleFile)
        Assert.Contains("Group Report", wb.Text)
        AssertServices(wb, 320D, 300D, 20D, 4520D, 3600D, 920D)
    End Sub

    <Fact>
    Public Sub ProfitAndLossItemSplitsSalesByItem()
        ' Sales - Goods 4,750 = kit 160 + standard 600 + deluxe 3,990, of income 9,640. Run twice, the
        ' file opened again between: the item read kept each item's description under another name,
        ' so the second run took the first run's last description for every item.
        Dim detail = Tuple.Create(Of String, Action(Of Form))("FilterPLItem", Sub(f)
                                                                                 CType(f, FilterPLItem).ChkSummary.Checked = False
                                                                                 Harness.Click(f, "Exit_Renamed")
                                                                             End Sub)
        Run(Menu.MnuRptPlItem, detail)
        OpenCompanyFile()
        Dim wb = Run(Menu.MnuRptPlItem, detail)
        Dim rows = wb.Sheets.Values.First()
        Dim i = rows.FindIndex(Function(r) r(0) = "4-1000")
        Assert.Equal({160D, 600D, 3990D}, rows.Skip(i + 1).Take(3).Select(Function(r) wb.NumbersIn(r).Single()))
        Assert.Equal({"Widget Kit (2 Standard + 1 Deluxe)", "Widget Standard", "Widget Deluxe"}, rows.Skip(i + 1).Take(3).Select(Function(r) r(1)))
        Assert.Equal("$4,750", rows(i + 4)(2).Trim())
        Assert.Contains("Percentage of Total Income ($9640)", wb.Text)
    End Sub

    <Fact>
    Public Sub ProfitAndLossTradingAccountsShowsActualsAndBudget()
        Dim wb = Run(Menu.MnuRptGLTradAc)
        AssertServices(wb, 320D, 300D, 20D, 4520D, 3600D, 920D)
        Assert.Equal({320D, 800D, -480D, 7080D, 9600D, -2520D}, wb.NumbersIn(wb.RowOf("GROSS PROFIT")))
    End Sub

    <Fact>
    Public Sub BudgetForecastProfitAndLossShowsEachMonth()
        ' Printing stopped at the trial limit and the workbook was never saved (MainWrapup skipped).
        ' The Total column is a =SUM formula.
        AssertServices(Run(Menu.MnuRptBudgetForeCast), 450D, 2500D, 400D, 600D, 250D, 320D)
    End Sub

    ' The job run with month-day-year Windows dates (mm/dd/yyyy), as a user in the US has them.
    Private Shared Function RunWithMonthDayYearDates(item As ToolStripMenuItem) As Workbook
        Dim format = WinDateFormat
        Dim culture As Globalization.CultureInfo = Nothing
        Harness.OnUi(Sub()
                         culture = Threading.Thread.CurrentThread.CurrentCulture
                         Dim us = New Globalization.CultureInfo("en-US")
                         us.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
                         Threading.Thread.CurrentThread.CurrentCulture = us
                     End Sub)
        Try
            WinDateFormat = "MDY"
            Return Run(item)
        Finally
            WinDateFormat = format
            Harness.OnUi(Sub() Threading.Thread.CurrentThread.CurrentCulture = culture)
        End Try
    End Function

    ' The start month was read from the day of 04/01/2025: the columns ran January to December,
    ' with only January to March as actuals.
    <Fact>
    Public Sub BudgetForecastProfitAndLossWithMonthDayYearDatesStartsInApril()
        Dim wb = RunWithMonthDayYearDates(Menu.MnuRptBudgetForeCast)
        Assert.Equal({"Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec", "Jan", "Feb", "Mar"}, wb.RowOf("Apr").Skip(1).Take(12))
        Assert.Equal(12, wb.RowOf("(Act)").Count(Function(c) c = "(Act)"))
    End Sub

    ' The journals' dates were rebuilt as day-month: those of January to March 2026 after the 3rd
    ' fell after the end date and were left out (600, 250 and 320).
    <Fact>
    Public Sub BudgetForecastProfitAndLossWithMonthDayYearDatesTakesJanuaryToMarch()
        AssertServices(RunWithMonthDayYearDates(Menu.MnuRptBudgetForeCast), 450D, 2500D, 400D, 600D, 250D, 320D)
    End Sub

    ' Budgets only, from the budget workbook: the blank December cell skipped the step to the next
    ' year, and January to March were lost.
    <Fact>
    Public Sub BudgetForecastProfitAndLossTakesJanuaryToMarchAfterABlankDecember()
        Try
            AssertServices(Run(Menu.MnuRptBudgetForeCast, BudgetWorkbook("FilterBGTFC", "")), 100D, 100D, 100D, 100D, 100D, 100D, 100D, 100D, 100D, 100D, 100D)
        Finally
            GLBudgetFileRqd = 0 : ColumnType = ""
        End Try
    End Sub

    <Fact>
    Public Sub ConsolidatedBudgetForecastOfTheOneFile()
        Dim wb = Run(Menu.RptMnuGLConBgtFCast, OnlyTheSampleFile)
        Assert.Contains("Group Report", wb.Text)
        Assert.Equal({300D, 190D, 40D, 2000D}, wb.NumbersIn(wb.RowOf("Cost of Goods Sold")))
    End Sub

    <Fact>
    Public Sub GstReportIncludesTheFreightsGst()
        ' GST collected 876 and paid 949.50: as in 2-1200 and 2-1300 (943.50), with 3 and 4.50 on the
        ' freight of item invoice 00000001 (20) and item bill 00000001 (30), and 6 on the broker's
        ' freight bill 00000010 (40).
        Dim wb = Run(Menu.MnuRptOtherGST, GstOptions(True))
        Assert.Equal({"$6,716.00", "$7,279.50", "$876.00", "$949.50"}, wb.RowOf("GST   Goods & Services Tax").Skip(1).Select(Function(c) c.Trim()))
        Assert.Contains("GST Refund:             $73.50", wb.Text)
    End Sub

    <Fact>
    Public Sub GstReportAfterAForeignSupplierPayment()
        ' The payments-basis report reads the supplier payments, the last of them (SP000005) in US
        ' dollars; the invoice-basis report then put every invoice line in that currency and found
        ' none in local currency.
        Run(Menu.MnuRptOtherGST, GstOptions(False))
        Dim wb = Run(Menu.MnuRptOtherGST, GstOptions(True))
        Assert.Equal({"$6,716.00", "$7,279.50", "$876.00", "$949.50"}, wb.RowOf("GST   Goods & Services Tax").Skip(1).Select(Function(c) c.Trim()))
    End Sub

    <Fact>
    Public Sub GstReportAfterACategorySearch()
        ' Find Category Exceptions (a search: its routine as the handler calls it) sets the flag that
        ' skips documents without a category; the GST report then lost the closed bills 00000003,
        ' 00000005 and 00000007 (2,420 + 363 GST).
        FindCategoryExceptions()
        Dim wb = Run(Menu.MnuRptOtherGST, GstOptions(True))
        Assert.Equal({"$6,716.00", "$7,279.50", "$876.00", "$949.50"}, wb.RowOf("GST   Goods & Services Tax").Skip(1).Select(Function(c) c.Trim()))
    End Sub

    ' Find Category Exceptions, a search: its routine as the handler calls it.
    Private Shared Sub FindCategoryExceptions()
        Harness.RunJob(Sub()
                           RptNo = "GLCAT"
                           InitialiseReport(RptNo, ReportIsValid)
                           ReportGLDTL.GLReportModule(RptNo)
                       End Sub, New Dictionary(Of String, Action(Of Form)) From {{"FilterBSPL", Sub(f)
                                                                                                    CType(f, FilterBSPL).PlAcs.Checked = True
                                                                                                    CType(f, FilterBSPL).ChkExcelFile.Checked = True
                                                                                                    Harness.Click(f, "Exit_Renamed")
                                                                                                End Sub}})
    End Sub

    ' GST Exceptions for the financial statements, all transactions, the accounts the named option picks.
    Private Shared Function GstExceptionsOptions(accounts As String) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("FilterGSTEXC", Sub(f)
                                                                            CType(f, FilterGSTEXC).OptFS.Checked = True
                                                                            CType(f, FilterGSTEXC).OptAll.Checked = True
                                                                            CType(f.Controls.Find(accounts, True)(0), RadioButton).Checked = True
                                                                            Harness.Click(f, "Exit_Renamed")
                                                                        End Sub)
    End Function

    Private Shared Function GstOptions(invoiceBasis As Boolean) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("FilterGST", Sub(f)
                                                                         CType(f, FilterGST).OptInvoice.Checked = invoiceBasis
                                                                         CType(f, FilterGST).OptPayments.Checked = Not invoiceBasis
                                                                         CType(f, FilterGST).OptSummary.Checked = True
                                                                         CType(f, FilterGST).OptGST.Checked = True
                                                                         Harness.Click(f, "Exit_Renamed")
                                                                     End Sub)
    End Function

    <Fact>
    Public Sub GstExceptionsShowsTheZeroRatedExportAgainstTheAccountsGst()
        ' Sales - Goods 4,750 includes the zero-rated AUD invoice of 3,800, so its GST is 142.50
        ' against the 712.50 of the account's GST code.
        Dim wb = Run(Menu.MnuRptGSTExceptions, GstExceptionsOptions("OptPL"))
        Assert.Equal({4750D, 712.5D, 142.5D, 570D}, wb.NumbersIn(wb.RowOf("Sales - Goods")))
        Assert.Equal({4520D, 678D, 678D, 0D}, wb.NumbersIn(wb.RowOf("Sales - Services")))
        Assert.Equal({9640D, 1446D, 876D, 570D}, wb.NumbersIn(wb.RowOf("Total Income")))
    End Sub

    <Fact>
    Public Sub GstExceptionsAfterACategorySearch()
        ' Find Category Exceptions left its flag set, and GST Exceptions then skipped the documents
        ' without a category: Sales - Goods lost item invoice 00000003 (3,800).
        FindCategoryExceptions()
        Dim wb = Run(Menu.MnuRptGSTExceptions, GstExceptionsOptions("OptPL"))
        Assert.Equal({4750D, 712.5D, 142.5D, 570D}, wb.NumbersIn(wb.RowOf("Sales - Goods")))
    End Sub

    <Fact>
    Public Sub GstExceptionsAfterAProfitAndLossOnlyReport()
        ' Budget Comparison (Portrait) loads only the P&L accounts and marks the accounts loaded; GST
        ' Exceptions then took that list for the balance sheet too and stopped on a missing account.
        Run(Menu.MnuRptBgtCompPT)
        Dim wb = Run(Menu.MnuRptGSTExceptions, GstExceptionsOptions("OptBoth"))
        Assert.Equal({876D, 0D, 0D, 0D}, wb.NumbersIn(wb.RowOf("GST Collected")))
    End Sub

    ' The consolidated reports take both company files: Sample Trading Ltd at 100% and Subsidiary
    ' Services Ltd at 50% (Cheque Account 8,000 + 3,000 services - 1,000 rent = 10,000).
    <Fact>
    Public Sub ConsolidatedBalanceSheetAddsHalfTheSubsidiary()
        Dim wb = Run(Menu.MnuRptGLConsBS)
        Assert.Contains("Consolidated Balance Sheet", wb.Text)
        Assert.Equal({18425D}, wb.NumbersIn(wb.RowOf("Cheque Account")))
        Assert.Equal({47655.1D}, wb.NumbersIn(wb.RowOf("Total Assets")))
    End Sub

    <Fact>
    Public Sub ConsolidatedProfitAndLossAddsHalfTheSubsidiary()
        Dim wb = Run(Menu.MnuRptGLConsPL)
        Assert.Equal({6020D}, wb.NumbersIn(wb.RowOf("Sales - Services")))
        Assert.Equal({2300D}, wb.NumbersIn(wb.RowOf("Rent")))
        Assert.Equal({11140D}, wb.NumbersIn(wb.RowOf("Total Income")))
    End Sub

    <Fact>
    Public Sub ConsolidatedTrialBalanceAddsHalfTheSubsidiary()
        Dim wb = Run(Menu.MnuRptGLConsTB)
        Assert.Contains("Consolidated Trial Balance", wb.Text)
        Assert.Equal({18425D}, wb.NumbersIn(wb.RowOf("Cheque Account")))
    End Sub

    <Fact>
    Public Sub BudgetAlertForOneMonthReadsTheActualsFromTheYearStart()
        ' October 2025 alone: Sales - Services April to October 450 + 2,500 + 400 = 3,350 against
        ' the budget's 7 x 300 = 2,100 (the actuals were read for October only: 400). Run after a
        ' twelve-month report (Sales by Item (With Last Year)), whose months must not carry over.
        Harness.RunJob(Sub() Menu.MnuRptItemWLY2.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"FilterITMWLY", Sub(f) Harness.Click(f, "Exit_Renamed")}})
        Dim wb = Run(Menu.MnuBgtAlert, Tuple.Create(Of String, Action(Of Form))("DateRangeMth", Sub(f)
                                                                                                 Dim d = CType(f, DateRangeMth)
                                                                                                 d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().EndsWith("2026"))
                                                                                                 d.FromMth.SelectedIndex = 6
                                                                                                 d.ToMth.SelectedIndex = 6
                                                                                                 d.CmdOkay.PerformClick()
                                                                                             End Sub))
        Assert.Equal({3350D, 2100D, -1250D}, wb.NumbersIn(wb.RowOf("Sales - Services")).Take(3))
    End Sub

    <Fact>
    Public Sub ConsolidatedBudgetForecastOfBothFilesThenTheNextReport()
        ' Cost of Goods Sold is in Sample Trading Ltd only: it was lost when the subsidiary's
        ' accounts were read. The next report then read the subsidiary (services 3,000), not the
        ' file open: year to date 4,520 against the budget's 3,600.
        Dim wb = Run(Menu.RptMnuGLConBgtFCast)
        Assert.Equal({300D, 190D, 40D, 2000D}, wb.NumbersIn(wb.RowOf("Cost of Goods Sold")))
        wb = Run(Menu.MnuRptGLTradAc)
        Assert.Equal({4520D, 3600D, 920D}, wb.NumbersIn(wb.RowOf("Sales - Services")).Skip(3))
    End Sub

    <Fact>
    Public Sub BudgetComparisonJobsReadsEveryPageOfJobBudgets()
        ' 400 empty job budgets (one page of the service's answer) ahead of J100's: its 2,500 came
        ' on the second page, which was never read.
        OnACopy(Sub() AssertServices(Run(Menu.MnuRptBudgetCompJobsPL), 208D, -208D, 3350D, 2500D, 850D, 2500D),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "GeneralLedger", "JobBudget.json")
                    Dim budgets = JArray.Parse(IO.File.ReadAllText(file))
                    Dim job = budgets.Last()("Job")
                    For n = 1 To 400
                        budgets.AddFirst(New JObject(New JProperty("UID", Guid.NewGuid()), New JProperty("Job", job), New JProperty("Budgets", New JArray())))
                    Next
                    IO.File.WriteAllText(file, budgets.ToString())
                End Sub)
    End Sub

    <Fact>
    Public Sub BudgetComparisonJobsGivesTheAnnualBudgetsGrossProfitPercent()
        ' J100's budget: gross profit 3,400 of income 4,000 is 85%, also in the annual budget
        ' column, which was formatted but left empty; the actual 3,600 of 3,940 is 91%.
        Dim wb = Run(Menu.MnuRptBudgetCompJobsPL, Tuple.Create(Of String, Action(Of Form))("FilterJBGT", Sub(f)
                                                                                                        CType(f, FilterJBGT).OptAccrual.Checked = True
                                                                                                        CType(f, FilterJBGT).ChkInclGPP.Checked = True
                                                                                                        Harness.Click(f, "Exit_Renamed")
                                                                                                    End Sub))
        Assert.Equal({"Gross Profit %", "", "85%", "", "", "91%", "85%", "", "", "85%"}, wb.RowOf("Gross Profit %").Select(Function(c) c.Trim()))
    End Sub

    ' The months of the financial year to March 2026 from one to another (0 is April).
    Private Shared Function Months(fromMonth As Integer, toMonth As Integer) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("DateRangeMth", Sub(f)
                                                                            Dim d = CType(f, DateRangeMth)
                                                                            d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().EndsWith("2026"))
                                                                            d.FromMth.SelectedIndex = fromMonth
                                                                            d.ToMth.SelectedIndex = toMonth
                                                                            d.CmdOkay.PerformClick()
                                                                        End Sub)
    End Function

    <Fact>
    Public Sub BudgetForecastTradingAccountsOfTheFirstMonthOnly()
        ' Actuals only, to April 2025, the year's first month, without all 12 columns: April and the
        ' total beside it. The total column followed a last month column that was never set, so the
        ' run stopped (or took an earlier report's).
        Dim wb = Run(Menu.MnuRptBudgetForeCastTA, Months(0, 0), Tuple.Create(Of String, Action(Of Form))("FilterBFTRD", Sub(f)
                                                                                                                          CType(f, FilterBFTRD).OptAct.Checked = True
                                                                                                                          CType(f, FilterBFTRD).Chk12Cols.Checked = False
                                                                                                                          Harness.Click(f, "Exit_Renamed")
                                                                                                                      End Sub))
        Assert.Equal({"Wages & Salaries", "2,200", "2,200"}, wb.RowOf("Wages & Salaries").Take(3).Select(Function(c) c.Trim()))
    End Sub

    <Fact>
    Public Sub ConsolidatedBudgetComparisonOfBothFilesForTheSelectedPeriod()
        ' October to March in a column of its own: Sales - Services 400 + 600 + 250 + 320 = 1,570
        ' against 6 x 300, and to date 4,520 + the subsidiary's 3,000 of June. The second file's
        ' period started at the year's start, so its June 3,000 went into October to March too.
        Try
            Dim wb = Run(Menu.MnuRptGLConBgtComp, Months(6, 11), Tuple.Create(Of String, Action(Of Form))("FilterPLBGT", Sub(f)
                                                                                                                          CType(f, FilterPLBGT).OptSelectedPd.Checked = True
                                                                                                                          Harness.Click(f, "Exit_Renamed")
                                                                                                                      End Sub))
            Assert.Equal({1570D, 1800D, -230D, 7520D, 3600D, 3920D}, wb.NumbersIn(wb.RowOf("Sales - Services")).Take(6))
        Finally
            ShowSelectedYTD = 0 ' the options window shows the choice again next time
        End Try
    End Sub

End Class
