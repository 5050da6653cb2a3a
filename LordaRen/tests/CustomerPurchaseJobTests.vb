Imports System.Windows.Forms
Imports LordaRen
Imports Newtonsoft.Json.Linq

' Jobs of the Customer, Currency, Purchases, Job, Time Billing and Other reports, each run
' from its menu item against the sample company file.
Public Class CustomerPurchaseJobTests
    Inherits JobTest

    ' The filter's answer, then OK after it returns (OK often opens PrintOptions); every
    ' currency/customer (Excel output and the financial year are the harness's default answers).
    Private Shared Function Answers(filter As String, Optional fill As Action(Of Form) = Nothing) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {filter, Sub(f)
                         If fill IsNot Nothing Then fill(f)
                         f.BeginInvoke(New Action(Sub() Harness.Click(f, "Exit_Renamed")))
                     End Sub},
            {"FilterCurrency", Sub(f) Harness.Click(f, "Exit_Renamed")},
            {"FilterCSP", Sub(f) Harness.Click(f, "Exit_Renamed")},
            {"ChartTypes", Sub(f) Harness.Click(f, "Exit_Renamed")}}
    End Function

    Private Shared Function Run(item As ToolStripMenuItem, filter As String, Optional fill As Action(Of Form) = Nothing) As Workbook
        Return Harness.RunJob(Sub() item.PerformClick(), Answers(filter, fill))
    End Function

    ' The figures of the first row holding the text, "$" signs dropped.
    Private Shared Function Figures(wb As Workbook, text As String) As List(Of Decimal)
        Return wb.NumbersIn(wb.RowOf(text).Select(Function(c) c.Replace("$", "")).ToArray())
    End Function

    Private Shared Sub Tick(f As Form, ParamArray names As String())
        For Each name As String In names
            Dim c = f.Controls.Find(name, True)(0)
            If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, CheckBox).Checked = True
        Next
    End Sub

    <Fact>
    Public Sub CustomerDetailsListsEachCustomersAddress()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptCustDetail, "FilterTALVILIX2")
        Assert.Contains("200 George Street, Sydney, 2000", wb.RowOf("Sydney Imports Pty Ltd"))
        Assert.Contains("12 Queens Wharf, Wellington, 6011", wb.RowOf("Harbour Cafe Ltd"))
    End Sub

    <Fact>
    Public Sub CustomerDetailsPutsTheAddressInColumnsWhenAsked()
        Try
            Dim wb = Run(Harness.Forms.Main_Form.MnuRptCustDetail, "FilterTALVILIX2", Sub(f) Tick(f, "ChkColumns"))
            ' Street, city and postcode each in a column of their own, not "200 George Street, Sydney, 2000".
            Dim row = wb.RowOf("Sydney Imports Pty Ltd")
            Assert.Equal({"200 George Street", "Sydney", "2000"}, row.Where(Function(c) c = "200 George Street" OrElse c = "Sydney" OrElse c = "2000"))
        Finally
            UseColumns = 0
        End Try
    End Sub

    <Fact>
    Public Sub CustomerDetailsSaysSoWhenTheAddressesCannotBeRead()
        Dim signIn = APICredentials
        Dim waiting As Boolean ' the "Requesting Address details" form still open
        Try
            ' The customers are read; then the company file refuses the sign-in, so the address request fails.
            Dim shown = Harness.RunDialogJob(Sub()
                                                 Harness.Forms.Main_Form.MnuRptCustDetail.PerformClick()
                                                 waiting = Harness.Forms.ReadingDBase.Visible
                                             End Sub, Answers("FilterTALVILIX2", Sub(f) APICredentials = New MYOB.AccountRight.SDK.CompanyFileCredentials("Administrator", "changed")))
            Assert.False(waiting)
            Assert.Contains(shown, Function(m) m.StartsWith("Error when reading Contacts"))
        Finally
            APICredentials = signIn
        End Try
    End Sub

    <Fact>
    Public Sub CustomerPaymentsListsEachPaymentAgainstItsInvoices()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptCustPmts, "FilterCPTHL", Sub(f) Tick(f, "OptSortCust"))
        ' CR000002 of 632.50 paid invoices 00000004 (517.50) and 00000010 (115).
        Assert.Equal({632.5D, 4D, 517.5D}, Figures(wb, "00000004"))
        Assert.Equal({10D, 115D}, Figures(wb, "00000010"))
    End Sub

    <Fact>
    Public Sub CustomerPaymentsShowsTheJobOfEachInvoice()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptCustPmts, "FilterCPTHL", Sub(f) Tick(f, "OptSortCust", "ChkJobs"))
        ' Invoices 00000001 and 00000004 (Harbour Cafe) carry job J100 on their lines; 00000010 none.
        Assert.Equal("J100", wb.RowOf("00000001").Last().TrimStart("'"c))
        Assert.Equal("J100", wb.RowOf("00000004").Last().TrimStart("'"c))
    End Sub

    <Fact>
    Public Sub CustomerPaymentsReadsAThresholdWithAThousandsSeparator()
        ' "1,000" was read as 1: Smith, Jane (287.50) was listed beside Harbour Cafe (1,334).
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptCustPmts, "FilterCPTHL", Sub(f)
                                                                              Tick(f, "OptSortCust")
                                                                              CType(f, FilterCPTHL).TxtTHold.Text = "1,000"
                                                                          End Sub)
        Assert.Equal({632.5D, 4D, 517.5D}, Figures(wb, "00000004"))
        Assert.DoesNotContain("Smith, Jane", wb.Text)
    End Sub

    <Fact>
    Public Sub PurchasesDetailListsEachItemLineOfEachBill()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptPurchPaid, "FilterINVP", Sub(f) Tick(f, "SrtItem"))
        Assert.Equal({20D, 1000D}, Figures(wb, "20/10/2025").Skip(1).ToList())
        Assert.Equal({3000D}, Figures(wb, "Grand Total"))
    End Sub

    <Fact>
    Public Sub PurchasesPayableAgesEachOpenBill()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptPurchPayable, "FilterPCHPAY", Sub(f) Tick(f, "OptDetail", "SrtName"))
        ' Bill 00000006 of 345 dated 28 February 2026, due 20 March: 11 days overdue on 31 March.
        Assert.Equal({6D, 345D, 0D, 345D, 0D, 0D, 11D}, Figures(wb, "00000006"))
        Dim total = wb.Sheets.Values.First().Last(Function(r) r(0) = "Total Due")
        Assert.Equal({2622D, 345D, 2277D}, wb.NumbersIn(total.Select(Function(c) c.Replace("$", "")).ToArray()))
    End Sub

    <Fact>
    Public Sub PurchasesSummaryTotalsEachBill()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptPurchSumm, "FilterINVP", Sub(f) Tick(f, "SrtItem"))
        Assert.Equal({1000D}, Figures(wb, "20/10/2025").Skip(1).ToList())
        Assert.Equal({3000D}, Figures(wb, "Grand Total"))
    End Sub

    <Fact>
    Public Sub PurchasesSummaryByItemLeavesOutTheUntickedSuppliers()
        ' Only Acme Wholesale ticked: sorted by item, the summary still listed Shenzhen Parts' bill
        ' 00000009 with Acme's 00000001 and 00000002.
        Dim a = Answers("FilterINVP", Sub(f) Tick(f, "SrtItem"))
        a("FilterTickBoxes") = Sub(f)
                                   Dim l = CType(f, FilterTickBoxes).LstGroup
                                   For i = 0 To l.Items.Count - 1
                                       l.SetItemChecked(i, l.Items(i).ToString().StartsWith("Acme"))
                                   Next
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptPurchSumm.PerformClick(), a)
        Assert.Contains("00000002", wb.Text)
        Assert.DoesNotContain("Shenzhen Parts Co", wb.Text)
    End Sub

    <Fact>
    Public Sub PurchasesSummaryEmailsEachSuppliersFile()
        ' The settings file's EmailTheFile=1 and EmailFileType=EXCEL: one workbook a supplier, each
        ' mailed through the Outlook stand-in. A trial turns separate files off; the supplier list
        ' comes after that check, and there the test turns them on again.
        Dim outbox = IO.Path.Combine(Harness.OutputFolder, "outbox-invps")
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", outbox)
        EmailTheFile = 1 : EmailFileType = "EXCEL"
        Dim a = Answers("FilterINVP", Sub(f) Tick(f, "SrtSupplier", "ChkSeparate"))
        a("FilterTickBoxes") = Sub(f)
                                   SeparateOutputFiles = -1
                                   Harness.Click(f, "CmdAll")
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        a("FrmGetPath") = Sub(f)
                              CType(f, FrmGetPath).TxtPath.Text = Harness.OutputFolder
                              Harness.Click(f, "Exit_Renamed")
                          End Sub
        Harness.RunDialogJob(Sub() Harness.Forms.Main_Form.MnuRptPurchSumm.PerformClick(), a)
        EmailTheFile = 0
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", Nothing)
        Dim mails = IO.Directory.GetFiles(outbox).Select(Function(x) IO.File.ReadAllText(x)).ToList()
        Assert.Contains(mails, Function(m) m.Contains("sales@acmewholesale.co.nz") AndAlso m.Contains("Acme Wholesale Ltd-202603.XLSX"))
        Assert.Contains(mails, Function(m) m.Contains("sales@szparts.example.cn"))
        Assert.Contains(Harness.Messages, Function(m) m.StartsWith(mails.Count & " files have now been emailed"))
    End Sub

    <Fact>
    Public Sub PurchasesSummaryAfterPurchasesPayableSaysNoEntriesMatch()
        ' Supplier Shenzhen Parts and job J100 ticked: none of Shenzhen's bills carries J100. The
        ' summary took the count of Purchases Payable's sorted lines as its own and printed an
        ' empty line ("" to Date).
        Run(Harness.Forms.Main_Form.MnuRptPurchPayable, "FilterPCHPAY", Sub(f) Tick(f, "OptDetail", "SrtName"))
        Dim a = Answers("FilterINVP", Sub(f)
                                          Tick(f, "SrtSupplier", "ChkSelectJob")
                                          CType(f, FilterINVP).ChkSeparate.Checked = False
                                      End Sub)
        a("FilterTickBoxes") = Sub(f)
                                   Dim l = CType(f, FilterTickBoxes).LstGroup
                                   For i = 0 To l.Items.Count - 1
                                       l.SetItemChecked(i, l.Items(i).ToString().StartsWith("Shenzhen") Or l.Items(i).ToString().StartsWith("J100"))
                                   Next
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        Assert.Contains("No entries found matching the selection details", Harness.RunDialogJob(Sub() Harness.Forms.Main_Form.MnuRptPurchSumm.PerformClick(), a))
    End Sub

    <Fact>
    Public Sub PurchasesSummaryWithSeparateFilesInTheTrialSavesOneWorkbook()
        ' The trial refuses separate files and makes one workbook, with the output options the tick
        ' skipped (none chosen yet in the session: nothing was saved).
        Dim wb = Harness.RunJob(Sub()
                                    OutputFileType = ""
                                    Harness.Forms.Main_Form.MnuRptPurchSumm.PerformClick()
                                End Sub, Answers("FilterINVP", Sub(f) Tick(f, "SrtSupplier", "ChkSeparate")))
        Assert.Contains(Harness.Messages, Function(m) m.StartsWith("Separate output files are available only for registered copies"))
        ' Every bill of the year, by supplier: Acme 2,540, Brown 1,500, Lambton 1,800, Office 400, Shenzhen 500.
        Assert.Equal({6740D}, Figures(wb, "Grand Total"))
    End Sub

    <Fact>
    Public Sub PurchasesDetailLeavesEveryJobToTheNextJobReport()
        ' Customer Payments reads the jobs J000, J100, J200; Purchases Detail put its bills' J200 in
        ' the first place, so Job Budget Comparison sorted by name found "Smith Residence" twice.
        Run(Harness.Forms.Main_Form.MnuRptCustPmts, "FilterCPTHL", Sub(f) Tick(f, "OptSortCust", "ChkJobs"))
        Run(Harness.Forms.Main_Form.MnuRptPurchPaid, "FilterINVP", Sub(f) Tick(f, "SrtItem"))
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobBgtCompPL, "FilterJBGT", Sub(f) Tick(f, "OptAccrual", "ChkName"))
        Assert.Equal({208D, -208D, 3350D, 2500D, 850D, 2500D}, Figures(wb, "Sales - Services"))
    End Sub

    <Fact>
    Public Sub JobActivityAfterPurchasesDetailFindsEveryJob()
        ' A third job, J300, on Shenzhen's bill 00000009: Purchases Detail met J200, J300, J100 and
        ' wrote them over the sorted job list that Customer Payments had read, and Job Activity's
        ' search for J100 in it failed, leaving J100 out.
        OnACopy(Sub()
                    Run(Harness.Forms.Main_Form.MnuRptCustPmts, "FilterCPTHL", Sub(f) Tick(f, "OptSortCust", "ChkJobs"))
                    Run(Harness.Forms.Main_Form.MnuRptPurchPaid, "FilterINVP", Sub(f) Tick(f, "SrtItem"))
                    Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobActivity, "FilterJBACT", Sub(f) Tick(f, "OptJob", "OptAll"))
                    Assert.Equal({1545D, 3940D, 2395D}, Figures(wb, "Job totals"))
                End Sub, Sub(folder)
                             Dim job = JObject.Parse("{""UID"":""0b1c2d3e-4f50-4a61-8b72-93a4b5c6d7e8"",""Number"":""J300"",""Name"":""Kelburn Deli Refit""}")
                             Dim file = IO.Path.Combine(folder, "GeneralLedger", "Job.json")
                             Dim jobs = JArray.Parse(IO.File.ReadAllText(file))
                             Dim j300 = CType(jobs(2).DeepClone(), JObject)
                             j300.Merge(job)
                             jobs.Add(j300)
                             IO.File.WriteAllText(file, jobs.ToString())
                             file = IO.Path.Combine(folder, "Purchase", "Bill", "Item.json")
                             Dim bills = JArray.Parse(IO.File.ReadAllText(file))
                             bills.Single(Function(b) CStr(b("Number")) = "00000009")("Lines")(0)("Job") = job
                             IO.File.WriteAllText(file, bills.ToString())
                         End Sub)
    End Sub

    <Fact>
    Public Sub CustomerCardListGroupsTheCustomersByIdentifier()
        Dim answers = CustomerPurchaseJobTests.Answers("FilterTALVILIX1", Sub(f) Tick(f, "OptIdent"))
        answers.Add("FilterTALVILIXIdent", Sub(f)
                                              CType(f, FilterTALVILIXIdent).TxtIdents.Text = "AB"
                                              Harness.Click(f, "Exit_Renamed")
                                          End Sub)
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptOtherCDList.PerformClick(), answers)
        ' Identifier A is "Trade" (CUS001, CUS003) and B "Retail" (CUS002).
        Dim firstCells = wb.Sheets.Values.First().Select(Function(r) r(0).Split(","c)(0)).Where(Function(c) c <> "")
        Assert.Equal({"TRADE", "HARBOUR CAFE LTD", "SYDNEY IMPORTS PTY LTD", "RETAIL", "SMITH"}, firstCells.SkipWhile(Function(c) c <> "Name").Skip(1))
    End Sub

    <Fact>
    Public Sub CustomerCardListPutsTheAddressInColumnsWhenAsked()
        Dim answers = CustomerPurchaseJobTests.Answers("FilterTALVILIX1", Sub(f) Tick(f, "OptIdent"))
        answers.Add("FilterTALVILIXIdent", Sub(f)
                                              CType(f, FilterTALVILIXIdent).TxtIdents.Text = "AB"
                                              Harness.Click(f, "CmdOpt")
                                              Harness.Click(f, "Exit_Renamed")
                                          End Sub)
        answers.Add("FilterTALVILIX2", Sub(f)
                                          Tick(f, "ChkColumns")
                                          f.BeginInvoke(New Action(Sub() Harness.Click(f, "Exit_Renamed")))
                                      End Sub)
        Try
            Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptOtherCDList.PerformClick(), answers)
            ' Street, city and postcode each in a column of their own, not "12 Queens Wharf, Wellington, 6011".
            Dim row = wb.RowOf("12 Queens Wharf")
            Assert.Equal({"12 Queens Wharf", "Wellington", "6011"}, row.Where(Function(c) c = "12 Queens Wharf" OrElse c = "Wellington" OrElse c = "6011"))
        Finally
            UseColumns = 0
        End Try
    End Sub

    <Fact>
    Public Sub JobProfitAndLossGivesEachJobsAccounts()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobPLJob, "FilterJBPLS", Sub(f)
                                                                           CType(f, FilterJBPLS).ChkCons.Checked = False
                                                                           Tick(f, "OptNoCol")
                                                                       End Sub)
        ' J100: services 450 + 2500 + 400; sales 3940 less costs 340 and expenses 1080.
        Assert.Equal({3350D}, Figures(wb, "4-2000"))
        Assert.Equal({2520D}, Figures(wb, "Operating Profit"))
    End Sub

    <Fact>
    Public Sub JobProfitAndLossMultiPeriodGivesEachMonth()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobPLJobMP, "FilterJBPLM", Sub(f) CType(f, FilterJBPLM).ChkCons.Checked = False)
        ' J100's services: June 450, September 2500, October 400.
        Assert.Equal({450D, 2500D, 400D, 3350D}, Figures(wb, "4-2000"))
        Assert.Equal({170D, 450D, 2440D, 360D, -900D, 2520D}, Figures(wb, "Operating Profit"))
    End Sub

    <Fact>
    Public Sub JobActivityListsEachJobsIncomeByAccount()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobActivity, "FilterJBACT", Sub(f) Tick(f, "OptAccount", "OptIncome"))
        ' Sales - Goods: J100 400 + 190 and J200 160 + 200 on their invoices.
        Assert.Equal({950D}, Figures(wb, "Account totals"))
        Assert.Equal({2500D}, Figures(wb, "10/09/2025"))
    End Sub

    <Fact>
    Public Sub PurchasesByItemTotalsEachItemBought()
        ' Run twice: the second run reads the bills afresh, not on top of the first run's lines.
        For pass As Integer = 1 To 2
            Dim wb = Run(Harness.Forms.Main_Form.MnuRptPurchItem, "FilterITMPUR", Sub(f) Tick(f, "OptSummary", "OptInvoices", "OptSortItem"))
            ' WIDGET-A: 50 on bill 00000001 and 25 on 00000009, at 20.
            Assert.Equal({75D, 20D, 1500D}, Figures(wb, "WIDGET-A"))
            Assert.Equal({105D, 28.57D, 3000D}, Figures(wb, "Grand Totals"))
        Next
    End Sub

    <Fact>
    Public Sub PurchasesByItemInEachCurrencyShowsItsAmounts()
        ' Sorted by currency, not converted, all currencies: the rows showed nothing but zeros.
        Dim a = Answers("FilterITMPUR", Sub(f) Tick(f, "OptSummary", "OptInvoices", "OptSortCurrency", "OptSortItemNbr", "ChkRetain"))
        a("FilterCurrency") = Sub(f)
                                  Dim l = CType(f, FilterCurrency).LstCurrency
                                  l.SelectedIndex = l.Items.Count - 1
                                  Harness.Click(f, "Exit_Renamed")
                              End Sub
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptPurchItem.PerformClick(), a)
        ' WIDGET-A: 50 on local bill 00000001, then 25 for USD 290 on bill 00000009.
        Assert.Equal({50D, 20D, 1000D}, Figures(wb, "WIDGET-A"))
        Assert.Equal({80D, 31.25D, 2500D}, Figures(wb, "Total Local Currency"))
        Assert.Equal({25D, 11.6D, 290D}, wb.NumbersIn(wb.Sheets.Values.First().Last(Function(r) r(0) = "WIDGET-A")))
    End Sub

    <Fact>
    Public Sub JobComparisonSetsTheJobsSideBySide()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobComp, "FilterJBCOL", Sub(f)
                                                                         CType(f, FilterJBCOL).CmbLevel.SelectedIndex = 3
                                                                         CType(f, FilterJBCOL).ChkPercent.Checked = False
                                                                         Tick(f, "SrtJBNbr")
                                                                     End Sub)
        Assert.Equal({"J100", "J200", "Total"}, wb.RowOf("J100").Skip(2))
        Assert.Equal({250D, 250D}, Figures(wb, "4-4000"))
        Assert.Equal({2395D, 1165D, 3560D}, Figures(wb, "Net Surplus"))
    End Sub

    <Fact>
    Public Sub JobComparisonGivesEachJobsPercentOfItsOwnSales()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobComp, "FilterJBCOL", Sub(f)
                                                                         CType(f, FilterJBCOL).CmbLevel.SelectedIndex = 3
                                                                         CType(f, FilterJBCOL).ChkPercent.Checked = True
                                                                         Tick(f, "SrtJBNbr")
                                                                     End Sub)
        ' Each job's figures are shares of its own sales (J100 3,940, J200 1,780), the total
        ' column's of all sales (5,720); cost of sales starts the second section.
        Assert.Equal({"590", "15%", "360", "20%", "950", "17%"}, wb.RowOf("Sales - Goods").Skip(2).Select(Function(c) c.Trim()))
        Assert.Equal({"340", "9%", "190", "11%", "530", "9%"}, wb.RowOf("Cost of Goods Sold").Skip(2).Select(Function(c) c.Trim()))
    End Sub

    ' The job list's layout and every figure category, jobs in order of their numbers.
    Private Shared Sub AllJobFigures(f As Form)
        Tick(f, "OptTotals", "SrtJBNbr", "ChkCode", "ChkName", "ChkInc", "ChkCos", "ChkGP", "ChkExp", "ChkNP", "ChkOInc", "ChkOExp", "ChkSurplus")
    End Sub

    <Fact>
    Public Sub JobListGivesEachJobsFiguresInItsColumn()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobList, "FilterJBList", Sub(f)
                                                                           Tick(f, "OptCol")
                                                                           AllJobFigures(f)
                                                                       End Sub)
        Assert.Equal({"", "J100", "J200", "Total"}, wb.RowOf("J100"))
        Assert.Equal({2395D, 1165D, 3560D}, Figures(wb, "Surplus"))
        Assert.Equal({125D, 125D, 250D}, Figures(wb, "Other Expenses"))
    End Sub

    <Fact>
    Public Sub JobListChartComesFromARowPerJob()
        Dim wb = Run(Harness.Forms.Main_Form.MnuChartJobList, "FilterJBList", AddressOf AllJobFigures)
        Assert.DoesNotContain("We have a problem finalising the chart", Harness.Messages)
        Assert.True(wb.Sheets.ContainsKey("Chart Sheet"))
        Dim data = wb.Sheets("Data Sheet")
        Assert.Equal({"Job No", "Job Name", "Income", "COS", "Gross Profit", "Expenses", "Net Profit", "Other Income", "Other Expenses", "Surplus"}, data.First(Function(r) r(0) = "Job No"))
        Assert.Equal({1780D, 190D, 1590D, 300D, 1290D, 0D, 125D, 1165D}, wb.NumbersIn(data.First(Function(r) r(0) = "J200")))
    End Sub

    ' Month totals over April 2025 to March 2026, a range that crosses the year end, of income only.
    <Fact>
    Public Sub JobListChartGivesEachJobsIncomeByMonth()
        Dim wb = Run(Harness.Forms.Main_Form.MnuChartJobList, "FilterJBList", Sub(f) Tick(f, "OptMonths", "ChkTY", "SrtJBNbr", "ChkCode", "ChkName", "ChkInc"))
        Dim data = wb.Sheets("Data Sheet")
        ' J200 (Smith Residence), April to March, then its income 1,780; then every job's months.
        Assert.Equal({0D, 0D, 200D, 0D, 360D, 0D, 0D, 0D, 50D, 600D, 250D, 320D, 1780D}, wb.NumbersIn(data.First(Function(r) r(1) = "Smith Residence")))
        Assert.Equal({0D, 590D, 650D, 0D, 360D, 2500D, 400D, 0D, 50D, 600D, 250D, 320D}, wb.NumbersIn(data(data.FindIndex(Function(r) r(0).StartsWith("Note:")) - 1)))
    End Sub

    ' The comparison reads the profit and loss accounts only (from 4); a job after it that reads the
    ' accounts gets the whole ledger again.
    <Fact>
    Public Sub JobComparisonLeavesTheWholeLedgerToTheNextJob()
        Run(Harness.Forms.Main_Form.MnuRptJobComp, "FilterJBCOL")
        Assert.Contains(ToolsTests.RawDataWorkbook().Sheets.First().Value, Function(r) r.Contains("SM000001") AndAlso r(5) = "1-1100")
    End Sub

    <Fact>
    Public Sub JobBudgetAlertComparesEachJobWithItsBudget()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobAlert, "FilterJBALT")
        Assert.Equal({2395D, 3400D, 1005D}, Figures(wb, "J100").Take(3).ToList())
        Assert.Equal({1165D, 1500D, 335D}, Figures(wb, "J200").Take(3).ToList())
    End Sub

    ' Over budget, expenses only, on a copy where J200's budget ends with an income account
    ' (Sales - Services): neither job is an income account, so both are still listed.
    <Theory>
    <InlineData("OptJob")>
    <InlineData("OptGroup")>
    Public Sub JobBudgetAlertForExpensesOnlyKeepsEveryJob(byWhat As String)
        Dim wb As Workbook = Nothing
        Try
            OnACopy(Sub() wb = Run(Harness.Forms.Main_Form.MnuRptJobAlert, "FilterJBALT", Sub(f) Tick(f, byWhat, "OptOver", "ChkExpenses")),
                    Sub(folder)
                        Dim file = IO.Path.Combine(folder, "GeneralLedger", "JobBudget.json")
                        Dim budgets = JArray.Parse(IO.File.ReadAllText(file))
                        Dim lines = CType(budgets.Last()("Budgets"), JArray)
                        Dim fees = lines.Last()
                        fees.Remove()
                        lines.AddFirst(fees)
                        IO.File.WriteAllText(file, budgets.ToString())
                    End Sub)
        Finally
            Harness.Forms.FilterJBALT.ExpensesOnly = False : ReportByCategory = False
        End Try
        Dim codes = wb.Sheets.Values.First().Select(Function(r) r(0))
        Assert.Contains("J100", codes)
        Assert.Contains("J200", codes)
        ' The budget total is both jobs' net budgets, 3,400 + 1,500.
        Assert.Equal(4900D, Figures(wb, "Totals")(1))
    End Sub

    ' A budget workbook whose months run July to June with no year, over April 2025 to March 2026,
    ' and whose unticked job J200 comes before the ticked J100.
    <Fact>
    Public Sub JobBudgetAlertReadsEveryTickedJobInTheBudgetWorkbook()
        IO.File.WriteAllText(IO.Path.Combine(Harness.OutputFolder, "jobbudget.xlsx"), String.Join(vbLf, "[Budgets]", "Code,Account,Name,Jul,Aug,Sep,Oct,Nov,Dec,Jan,Feb,Mar,Apr,May,Jun",
                             "J200", "4-2000,,Sales - Services,50,50,50,50,50,50,50,50,50,50,50,50", "J100", "4-2000,,Sales - Services,100,100,100,100,100,100,100,100,100,100,100,100"))
        Dim a = Answers("FilterJBALT", Sub(f)
                                           JOBBGTPath = Harness.OutputFolder & "/" : JOBBGTFile = "jobbudget.xlsx"
                                           Tick(f, "OptJob", "OptAll", "OptRange", "ChkFinished", "OptBgtExcel")
                                           CType(f, FilterJBALT).ChkExpenses.Checked = False
                                       End Sub)
        a("FilterTickBoxes") = Sub(f)
                                   Harness.Click(f, "CmdAll")
                                   Dim l = CType(f, FilterTickBoxes).LstGroup
                                   l.SetItemChecked(l.FindString("J200"), False)
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        Try
            Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJobAlert.PerformClick(), a)
            ' J100's actual 2,395 against its twelve months of 100.
            Assert.Equal({2395D, 1200D, -1195D}, Figures(wb, "J100").Take(3).ToList())
        Finally
            JobBudgetFileRqd = False : ReportByDate = False : SelectJobs = False
        End Try
    End Sub

    <Fact>
    Public Sub TimeBillingActivitySummaryTotalsEachActivity()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptOtherTBActSum, "FilterTBACT")
        Assert.Equal({3D, 120D, 360D, 240D, 120D}, Figures(wb, "AS000002"))
        Assert.Equal({8D, 760D, 640D, 120D}, Figures(wb, "Grand totals"))
    End Sub

    <Fact>
    Public Sub TimeBillingInvoiceSummaryTotalsTheBilledSlips()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptOtherTBInvSum, "FilterTBINV", Sub(f) Tick(f, "OptDetail", "SrtAct", "SSCust"))
        ' Invoice 00000008 bills 5 hours of INSTALL at 80; 00000009 bills 240 + 80.
        Assert.Equal({8D, 5D, 80D, 400D}, Figures(wb, "00000008"))
        Assert.Equal({8D, 720D}, Figures(wb, "Grand totals"))
    End Sub

    ' Switched from summary to detail format, then Job picked as the primary sort: the secondary
    ' (Customer) is kept, and the report is sorted by Job / Customer.
    <Fact>
    Public Sub TimeBillingInvoiceDetailSwitchedFromSummaryKeepsTheChosenSort()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptOtherTBInvSum, "FilterTBINV", Sub(f) Tick(f, "OptSummary", "SrtAct", "SSCust", "OptDetail", "SrtJob"))
        Assert.Equal("JC", SortTBOption)
        Assert.Contains("Sorted by Job / Customer", wb.Text)
    End Sub

    <Fact>
    Public Sub FreightManifestListsTheUnitsOnEachInvoice()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptOtherFrt, "FilterFRGT", Sub(f) Tick(f, "OptList", "Opt1"))
        ' Invoice 00000001: 10 WIDGET-A and 2 WIDGET-B; 00000003: 40 WIDGET-B; 58 in all.
        Assert.Equal({1D, 12D}, Figures(wb, "Wellington").Take(2).ToList())
        Assert.Equal({3D, 40D}, Figures(wb, "Sydney"))
        Assert.Contains("Delivery Run:  North", wb.Text)
    End Sub

    ' The freight manifest, grouped as ticked, on a copy whose file (under the company folder)
    ' has its first record (Harbour Cafe's card, invoice 00000001) changed.
    Private Shared Function FreightManifestOnACopy(file As String, change As Action(Of JObject), ParamArray ticks As String()) As Workbook
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = Run(Harness.Forms.Main_Form.MnuRptOtherFrt, "FilterFRGT", Sub(f) Tick(f, ticks)),
                Sub(folder)
                    Dim records = JArray.Parse(IO.File.ReadAllText(IO.Path.Combine(folder, file)))
                    change(CType(records(0), JObject))
                    IO.File.WriteAllText(IO.Path.Combine(folder, file), records.ToString())
                End Sub)
        Return wb
    End Function

    <Fact>
    Public Sub FreightManifestReadsTheItemLinesAfterAHeaderLine()
        ' Invoice 00000001 given a header line (no item) before its 10 WIDGET-A and 2 WIDGET-B: the
        ' header ended the invoice's lines, so Harbour Cafe was not listed.
        Dim wb = FreightManifestOnACopy(IO.Path.Combine("Sale", "Invoice", "Item.json"), Sub(i) i("Lines").First.AddBeforeSelf(JObject.Parse("{""Type"":""Header"",""Description"":""Fitout goods""}")), "OptList", "Opt1")
        Assert.Equal({1D, 12D}, Figures(wb, "Wellington").Take(2).ToList())
    End Sub

    <Fact>
    Public Sub FreightManifestByIdentifierListsTheCustomersWithoutOne()
        ' Harbour Cafe's identifier A taken off: with No Run Allocated ticked, its invoice
        ' 00000001 (12 units) was not offered among the customers, so not listed.
        Dim wb = FreightManifestOnACopy(IO.Path.Combine("Contact", "Customer.json"), Sub(c) c.Remove("Identifiers"), "OptIdent")
        Assert.Contains("Delivery Run:   No Identifier specified", wb.Text)
        Assert.Equal({1D, 12D}, Figures(wb, "Harbour Cafe Ltd, 12 Queens Wharf").Take(2).ToList())
    End Sub

    <Fact>
    Public Sub ProductionScheduleListsOrderedItemsByPromisedDate()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptProdSch, "FilterPRDSCH", Sub(f) Tick(f, "SrtItem"))
        ' WIDGET-B: 2 on J100's order for Harbour Cafe and 40 on Sydney Imports' order.
        Assert.Contains("SI-4471", wb.RowOf("Sydney Imports Pty Ltd"))
        Assert.Equal({40D}, Figures(wb, "Sydney Imports Pty Ltd"))
        Assert.Equal({10D}, Figures(wb, "HC-100").Take(1).ToList())
    End Sub

    <Fact>
    Public Sub ProductionScheduleKeepsOnlyThePickedCustomer()
        Dim a = Answers("FilterPRDSCH", Sub(f) Tick(f, "SrtName"))
        a("FilterCSP") = Sub(f)
                             Dim c = CType(f, FilterCSP).CmbCust
                             c.SelectedIndex = c.FindStringExact("Harbour Cafe Ltd")
                             Harness.Click(f, "Exit_Renamed")
                         End Sub
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptProdSch.PerformClick(), a)
        ' Harbour Cafe picked: its order HC-100 is listed, Sydney Imports' SI-4471 is not.
        Assert.Contains("HC-100", wb.Text)
        Assert.DoesNotContain("Sydney Imports", wb.Text)
    End Sub

    <Fact>
    Public Sub ProductionScheduleOfOrdersFirstAfterOpeningShowsTheOrderedQuantity()
        ' The company file just opened, the items are read with the first order line (through
        ' GLD_GetItemAccount): order 00000021's 4 WIDGET-A showed 28, WIDGET-B's on hand, the last item read.
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptProdSch, "FilterPRDSCH", Sub(f) Tick(f, "SrtItem", "OptOrd"))
        sInvoiceStatus = "I" ' orders, as chosen, stay for the next report's form (Purchases Detail would read orders)
        Assert.Equal({4D}, Figures(wb, "WIDGET-A"))
    End Sub

    <Fact>
    Public Sub ProductionScheduleInTheSecondFormatPutsEachValueUnderItsHeading()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptProdSch, "FilterPRDSCH", Sub(f) Tick(f, "SrtItem", "OptFmt2"))
        Harness.OnUi(Sub() Harness.Forms.FilterPRDSCH.PSFormat = 1) ' the format, as chosen, stays for the next run of the form
        ' Invoice 00000003 of 5 November: Sydney Imports' 40 WIDGET-B (Widget Deluxe); the date leads the row.
        Dim heading = wb.RowOf("Item Name"), row = wb.RowOf("Sydney Imports Pty Ltd")
        Assert.Equal({"Date", "Widget Deluxe"}, {heading(0), row(Array.IndexOf(heading, "Item Name"))})
    End Sub

    <Fact>
    Public Sub SalesByCurrencyValuesForeignSalesAtTodaysRate()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptSalesbyCurrency, "FilterCRYFormat", Sub(f) Tick(f, "OptSummary"))
        ' Invoice 00000003: AUD 3,496 booked as 3,800 at 0.92; today 1 NZD = 0.90 AUD makes it 3,884.44.
        Assert.Equal({3496D, 3800D, 3884.44D, -84.44D, 0.92D}, Figures(wb, "Sydney Imports Pty Ltd").Take(5).ToList())
    End Sub

    <Fact>
    Public Sub PurchasesByCurrencyValuesForeignBillsAtTodaysRate()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptPurchCurrency, "FilterCRYFormat", Sub(f) Tick(f, "OptSummary"))
        ' Bill 00000009: USD 290 booked as 500 at 0.58; today's 1 NZD = 0.625 USD, taken to two
        ' places (0.63), makes it 460.32.
        Assert.Equal({290D, 500D, 460.32D, 39.68D, 0.58D}, Figures(wb, "Shenzhen Parts Co").Take(5).ToList())
    End Sub

    <Fact>
    Public Sub CurrencyPaymentAnalysisListsEachOpenInvoiceInItsCurrency()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptOtherCurrency, "FilterCURPMT", Sub(f) Tick(f, "OptSales", "OptCurrency"))
        ' Invoice 00000003 owes AUD 1,748; 00000006, read after it, owes its own 2,875 NZD.
        ' Amount, foreign amount and currency of each:
        Dim owed = Function(invoice As String) wb.RowOf(invoice).Where(Function(c, i) i = 5 OrElse i >= 8)
        Assert.Equal({"1748", "1748", "AUD"}, owed("00000003"))
        Assert.Equal({"2875", "2875", "NZD"}, owed("00000006"))
    End Sub

    <Fact>
    Public Sub PurchasesByCurrencyDetailTotalsEveryCurrencyAtTodaysRate()
        ' Dates typed in (Preferences), March to December 2025: bill 00000017 of AUD 460 at today's
        ' 0.90 is 511.11 and bill 00000009 of USD 290 is 460.32, 971.43 in all (not the last
        ' currency's 460.32). Run twice: the second run starts its total afresh.
        Dim a = Answers("FilterCRYFormat", Sub(f) Tick(f, "OptDetail"))
        a("DateRange") = Sub(f)
                             CType(f, DateRange).TxtFromDate.Text = "01/03/2025"
                             CType(f, DateRange).TxtToDate.Text = "31/12/2025"
                             CType(f, DateRange).CmdOkay.PerformClick()
                         End Sub
        For pass As Integer = 1 To 2
            Dim wb = Harness.RunJob(Sub()
                                        DatefromKeys = -1
                                        Try
                                            Harness.Forms.Main_Form.MnuRptPurchCurrency.PerformClick()
                                        Finally
                                            DatefromKeys = 0
                                        End Try
                                    End Sub, a)
            Assert.Equal({750D, 1000D, 971.43D, 28.57D, 0.75D}, Figures(wb, "Total Foreign Sales").Take(5).ToList())
        Next
    End Sub

    <Fact>
    Public Sub JobActivityShowsTheCostOfASaleAsADebit()
        ' J100, every account: invoice 00000001's cost of goods sold (200 + 100) are debits, so the
        ' job ends at 2,395 as in the Job List (they were credits: 2,995).
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptJobActivity, "FilterJBACT", Sub(f) Tick(f, "OptJob", "OptAll"))
        Assert.Equal({1545D, 3940D, 2395D}, Figures(wb, "Job totals"))
    End Sub

End Class
