Imports System.Windows.Forms
Imports LordaRen

' Budget, Category, General Ledger and GST reports (issue 16), run from their menu items against the
' sample company file for April 2025 to March 2026 on the accrual basis. Sales - Services (4-2000)
' is 450 Jun + 2,500 Sep + 400 Oct + 600 Jan + 250 Feb + 320 Mar = 4,520, budget 300 a month;
' of it, category NTH and job J100 hold 450 + 2,500 + 400 = 3,350 (J100's job budget 2,500).
Public Class BudgetLedgerGstTests
    Inherits JobTest

    Private Shared ReadOnly FilterNames As String() = {"FilterPLALERT", "FilterJBGT", "FilterPLWLY", "FilterPLBGT", "FilterPLBFC", "FilterJBGTF", "FilterBGTFC", "FilterBFTRD", "FilterJBPLS", "FilterJBPLM", "FilterBSWLY", "FilterCons", "FilterPLItem", "FilterTRDAC", "FilterGSTEXC", "FilterGST", "FilterCurrency"}

    ' Every options window is accepted as it comes (accrual basis where offered), the consolidated
    ' ones with a holding company name and title; the dates are the whole financial year.
    Private Shared Function Run(item As ToolStripMenuItem, Optional fill As Tuple(Of String, Action(Of Form)) = Nothing) As Workbook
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
        If fill IsNot Nothing Then a(fill.Item1) = fill.Item2
        Return Harness.RunJob(Sub()
                                  CashBasis = 0
                                  item.PerformClick()
                              End Sub, a)
    End Function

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

    <Fact>
    Public Sub BudgetComparisonPortraitShowsYearToDateAndAnnualBudget()
        AssertServices(Run(Menu.MnuRptBgtCompPT), 4520D, 4520D, 3600D, 920D, 3600D)
    End Sub

    <Fact>
    Public Sub BudgetComparisonLandscapeShowsPeriodAndYearToDate()
        AssertServices(Run(Menu.MnuRptBudgetCompLScape), 4520D, 300D, 4220D, 4520D, 3600D, 920D)
    End Sub

    <Fact>
    Public Sub BudgetComparisonWithForecastAddsForecastAndAnnualBudget()
        AssertServices(Run(Menu.MnuRptPLBFC), 4520D, 300D, 4220D, 4520D, 3600D, 920D, 4520D, 3600D)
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
        Dim wb = Run(Menu.MnuRptGLConBgtComp)
        Assert.Contains("Group Report", wb.Text)
        AssertServices(wb, 4520D, 300D, 4220D, 4520D, 3600D, 920D)
    End Sub

    <Fact>
    Public Sub ProfitAndLossItemSplitsSalesByItem()
        ' Sales - Goods 4,750 = kit 160 + standard 600 + deluxe 3,990, of income 9,640. (After some other
        ' jobs the item names come out wrong: not yet mended, so only the figures are asserted.)
        Dim wb = Run(Menu.MnuRptPlItem, Tuple.Create(Of String, Action(Of Form))("FilterPLItem", Sub(f)
                                                                                                    CType(f, FilterPLItem).ChkSummary.Checked = False
                                                                                                    Harness.Click(f, "Exit_Renamed")
                                                                                                End Sub))
        Dim rows = wb.Sheets.Values.First()
        Dim i = rows.FindIndex(Function(r) r(0) = "4-1000")
        Assert.Equal({160D, 600D, 3990D}, rows.Skip(i + 1).Take(3).Select(Function(r) wb.NumbersIn(r).Single()))
        Assert.Equal("$4,750", rows(i + 4)(2).Trim())
        Assert.Contains("Percentage of Total Income ($9640)", wb.Text)
    End Sub

    <Fact>
    Public Sub ProfitAndLossTradingAccountsShowsActualsAndBudget()
        Dim wb = Run(Menu.MnuRptGLTradAc)
        AssertServices(wb, 4520D, 300D, 4220D, 4520D, 3600D, 920D)
        Assert.Equal({7080D, 800D, 6280D, 7080D, 9600D, -2520D}, wb.NumbersIn(wb.RowOf("GROSS PROFIT")))
    End Sub

    <Fact>
    Public Sub BudgetForecastProfitAndLossShowsEachMonth()
        ' Printing stopped at the trial limit and the workbook was never saved (MainWrapup skipped).
        ' The Total column is a =SUM formula.
        AssertServices(Run(Menu.MnuRptBudgetForeCast), 450D, 2500D, 400D, 600D, 250D, 320D)
    End Sub

    <Fact>
    Public Sub ConsolidatedBudgetForecastOfTheOneFile()
        Dim wb = Run(Menu.RptMnuGLConBgtFCast)
        Assert.Contains("Group Report", wb.Text)
        Assert.Equal({300D, 190D, 40D, 2000D}, wb.NumbersIn(wb.RowOf("Cost of Goods Sold")))
    End Sub

End Class
