Imports System.Windows.Forms
Imports LordaRen

' Sales and Salesperson report jobs, each run from its menu item against the sample
' company file, April 2025 to March 2026, with the filter forms' own options.
Public Class SalesReportTests
    Inherits JobTest

    ' Runs the job; the filter form gets the named boxes and buttons ticked and the others named
    ' cleared first, as the forms start from options that earlier jobs left behind.
    Private Shared Function Run(menu As Func(Of Main_Form, ToolStripMenuItem), Optional tick As String = "", Optional clear As String = "") As Workbook
        Return Harness.RunJob(Sub() menu(Harness.Forms.Main_Form).PerformClick(), Answers(tick, clear))
    End Function

    ' OK on each filter form after the ticks, Excel output, and the financial year by months.
    Private Shared Function Answers(Optional tick As String = "", Optional clear As String = "") As Dictionary(Of String, Action(Of Form))
        Dim d As New Dictionary(Of String, Action(Of Form))
        For Each nm As String In "FilterITSCS FilterITSCT FilterSALEDTL FilterSALEINV FilterCSDMC FilterSALEBacKOrder FilterCSTRN FilterCSSAL FilterCSVAR FilterITMSAL FilterCSDMI FilterITMSHIP FilterITMVAR FilterITMWLY FilterSALEJOB FIlterSALELCN FilterSALSPL FilterINV FilterSALEOC FilterSALEOITM FilterSALER FilterINVSUM FilterSPComm FilterSPCust FilterSBSGP FilterSPRate FilterCurrency ChartTypes".Split(" "c)
            d(nm) = Sub(f)
                        For Each c In clear.Split({","c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(x) f.Controls.Find(x, True))
                            CType(c, CheckBox).Checked = False
                        Next
                        For Each c In tick.Split({","c}, StringSplitOptions.RemoveEmptyEntries).SelectMany(Function(x) f.Controls.Find(x, True))
                            If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, CheckBox).Checked = True
                        Next
                        f.BeginInvoke(New Action(Sub() Harness.Click(f, "Exit_Renamed")))
                    End Sub
        Next
        d("PrintOptions") = Sub(f)
                                CType(f.Controls.Find("OptExcel", True)(0), RadioButton).Checked = True
                                Harness.Click(f, "Exit_Renamed")
                            End Sub
        d("DateRangeMth") = Sub(f)
                                Dim m = CType(f, DateRangeMth)
                                m.CmbFinYear.SelectedIndex = m.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x).EndsWith("2026"))
                                m.FromMth.SelectedIndex = 0
                                m.ToMth.SelectedIndex = 11
                                m.CmdOkay.PerformClick()
                            End Sub
        Return d
    End Function

    ' The figures of the first row (of the sheet) holding the text; "$" signs are dropped.
    Private Shared Function Figures(wb As Workbook, text As String, Optional sheet As String = Nothing) As List(Of Decimal)
        Dim rows = If(sheet Is Nothing, wb.Sheets.Values.First(), wb.Sheets(sheet))
        Dim row = rows.First(Function(r) r.Any(Function(c) c.Trim() = text))
        Return wb.NumbersIn(row.Select(Function(c) c.Replace("$", "")).ToArray())
    End Function

    ' All sales (not item sales only), ex freight, open and closed invoices, a line per customer.
    Private Const ItscsTicks = "OptCust,SrtName,OptSales,OptNone"
    Private Const ItscsClears = "OptItemOnly,OptFreight,ChkSalesOnly,ChkClosed,ChkTotalsOnly,ChkRetain,ChkNewPage,ChkShipAddr"

    <Fact>
    Public Sub SalesByCustomerTotalsEachCustomer()
        Dim wb = Run(Function(m) m.MnuRptSalesSBC2, ItscsTicks, ItscsClears)
        ' Harbour Cafe: invoices 1, 4, 6, 8, 10 (4,040 ex GST); cost and margin from its item lines.
        Assert.Equal({4040D, 300D, 290D}, Figures(wb, "Harbour Cafe Ltd").Take(3))
        Assert.Equal(9420D, Figures(wb, "Total Customer Sales").First())
    End Sub

    <Fact>
    Public Sub SalesByCustomerSalesAndGstOnlyTotalsTheGstAndCountsFreightOnce()
        Dim wb = Run(Function(m) m.MnuRptSalesSBC2, ItscsTicks & ",ChkSalesOnly,ChkPCent,OptFreight", "OptItemOnly,ChkClosed,ChkTotalsOnly,ChkRetain,ChkNewPage,ChkShipAddr")
        ' Freight of 40 counts once in all sales (9,460), so Harbour Cafe's 4,040 is 43 %.
        Assert.Equal("43 %", wb.RowOf("Harbour Cafe Ltd")(3).Trim())
        Assert.Equal({9460D, 843D}, Figures(wb, "Total Customer Sales"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerGroupTotalsOnlyListsNoCustomers()
        Dim wb = Run(Function(m) m.MnuRptSalesSBC2, "OptGroup,Opt1,ChkTotalsOnly,OptSales", "OptItemOnly,OptFreight,ChkSalesOnly,ChkClosed,ChkRetain,ChkNewPage,ChkShipAddr")
        ' Grouped by Region (customer list 1), totals only: a line per region, no customer rows.
        Assert.Equal(4040D, Figures(wb, "North").First())
        Assert.DoesNotContain("Harbour Cafe Ltd", wb.Text)
    End Sub

    <Fact>
    Public Sub SalesByCustomerReadsACardWithNoAddresses()
        ' Harbour Cafe's card has an empty address list: the customers are still read.
        OnACopy(Sub() Assert.Equal(4040D, Figures(Run(Function(m) m.MnuRptSalesSBC2, ItscsTicks, ItscsClears), "Harbour Cafe Ltd").First()),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Contact", "Customer.json")
                    Dim cards = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(file))
                    cards.Children(Of Newtonsoft.Json.Linq.JObject)().First(Function(c) CStr(c("DisplayID")) = "CUS001")("Addresses") = New Newtonsoft.Json.Linq.JArray()
                    IO.File.WriteAllText(file, cards.ToString())
                End Sub)
    End Sub

    <Fact>
    Public Sub CustomerSalesChartHasItsDataSheet()
        ' The chart's options form has no sales choices: they are those last given for the report.
        Run(Function(m) m.MnuRptSalesSBC2, ItscsTicks, ItscsClears)
        Dim wb = Run(Function(m) m.MnuChartCustSales)
        Assert.True(wb.Sheets.ContainsKey("Chart Sheet"))
        Assert.Equal(9420D, Figures(wb, "Total Customer Sales", "Data Sheet").First())
    End Sub

    <Fact>
    Public Sub SalesByCustomerItemDetailListsEachItemLine()
        Dim wb = Run(Function(m) m.MnuRptSalesSBCItemDtl2)
        Assert.Equal({40D, 3800D, 2000D, 1800D}, Figures(wb, "Sydney Imports Pty Ltd").Skip(2))
    End Sub

    <Fact>
    Public Sub SalesByCustomerInvoiceListsEachInvoiceOnce()
        Dim wb = Run(Function(m) m.MnuRptSalesItemInvoice2, "OptSummary,OptAll,OptSortCust", "ChkLink,ChkDisplayPurch,ChkNoTotals")
        ' Invoice amounts ex GST and balances owing; service invoice 00000004 is read as a service sale.
        Assert.Equal({3D, 3800D, 1900D}, Figures(wb, "00000003"))
        Assert.Equal({4D, 450D, 0D}, Figures(wb, "00000004"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerMonthlyItemsTotalsTheMonths()
        Dim wb = Run(Function(m) m.MnuRptSalesSBCustMonthly2, "OptValue,SortName,OptSortCustItem", "ChkSummary,ChkSummGrp,ChkExclItem,ChkExclCust")
        Assert.Equal({590D, 360D, 3800D, 4750D, 396D}, Figures(wb, "Monthly Totals"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerMonthlyUnitsRankedOverallListsEachCustomer()
        Dim wb = Run(Function(m) m.MnuRptSalesSBCustMonthly2, "OptQty,SortName,OptSortCustItem,ChkRankOverAll", "ChkSummary,ChkSummGrp,ChkExclItem,ChkExclCust,ChkLeft,ChkRankPerCust")
        SortByUnitsOverAll = False ' the ranking stays for later runs of the form
        ' Units: Harbour Cafe 12 in May, Jane Smith 6 in July, Sydney Imports 40 in November.
        Assert.Equal({12D, 6D, 40D, 58D, 5D}, Figures(wb, "Monthly Totals"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerMonthlyWithTheTotalLeftPutsEachMonthUnderItsName()
        Dim wb = Run(Function(m) m.MnuRptSalesSBCustMonthly2, "OptValue,SortName,OptSortCustItem,ChkLeft", "ChkSummary,ChkSummGrp,ChkExclItem,ChkExclCust")
        PrintTotalLeft = 0 ' the choice stays for later runs of the form
        ' Harbour Cafe's WIDGET-B (190) and all of that month's sales (590) were in May.
        Dim may = Array.IndexOf(wb.RowOf("May"), "May")
        Assert.Equal({"$190", "$590"}, {wb.RowOf("'WIDGET-B  Widget Deluxe")(may).Trim(), wb.RowOf("Monthly Totals")(may).Trim()})
    End Sub

    <Fact>
    Public Sub SalesByItemMonthlySummaryWithUnitsAndValueCountsAMonthOnce()
        ' Summary ticked, then "both" as the Load's restore of a saved choice does. KIT-1 sells
        ' only to Smith, Jane, in one month: 1 active month on her row and on the item's total row.
        Dim wb = Run(Function(m) m.MnuRptSalesSBItemMonthly2, "ChkSummary,OptBoth,SortName,OptSortItemCust", "ChkSummGrp,ChkExclCust,ChkInclOrders")
        Dim rows = wb.Sheets.Values.First()
        Dim k = rows.FindIndex(Function(r) r(0) = "KIT-1")
        Assert.Equal({"Smith, Jane", "1", "1"}, {rows(k + 1)(1), rows(k + 1)(2), rows(k + 3)(2)})
    End Sub

    <Fact>
    Public Sub SalesByCustomerOrdersListsOpenOrders()
        Dim wb = Run(Function(m) m.MnuRptSaleBackOrders)
        ' Order 00000021: 4 WIDGET-A, of 158 on hand.
        Assert.Equal({21D, 4D, 158D}, Figures(wb, "WIDGET-A").Take(3))
    End Sub

    <Fact>
    Public Sub SalesByCustomerOrdersAfterAnotherSalesReportNamesTheSuppliers()
        ' Just opened, the suppliers are unread; Sales by Item (Shipping) reads the items without them.
        Assert.False(SuppliersHaveBeenReadByID)
        Run(Function(m) m.MnuRptItemShip2)
        Dim wb = Run(Function(m) m.MnuRptSaleBackOrders)
        ' Order 00000021: WIDGET-A from Acme Wholesale Ltd, KIT-1 from Shenzhen Parts Co (both were blank).
        Assert.Contains("Acme Wholesale Ltd", wb.RowOf("WIDGET-A"))
        Assert.Contains("Shenzhen Parts Co", wb.RowOf("KIT-1"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerValueListsEachCustomer()
        Dim wb = Run(Function(m) m.MnuRptSalesValue2)
        Assert.Equal({4040D}, Figures(wb, "Harbour Cafe Ltd"))
        Assert.Equal({9420D}, Figures(wb, "Grand Total"))
    End Sub

    <Fact>
    Public Sub SalesByItemTotalsEachItem()
        Dim wb = Run(Function(m) m.MnuRptSalesItem2, "OptSummary,OptInvoices,OptSortItemNbr,OptSelectNone", "ChkNoTotals,ChkRetain")
        Assert.Equal({42D, 95D, 3990D, 2100D, 1890D}, Figures(wb, "WIDGET-B"))
    End Sub

    <Fact>
    Public Sub SalesByItemKeepingCurrenciesListsEachItemOnce()
        ' WIDGET-B, sold in NZD and AUD, took a full row for each currency.
        Dim wb = Run(Function(m) m.MnuRptSalesItem2, "OptSummary,OptInvoices,OptSortItem,OptSortItemNbr,OptSelectNone,ChkRetain", "ChkNoTotals")
        Assert.Single(wb.Sheets.Values.First().Where(Function(r) r(0) = "WIDGET-B"))
        Assert.Equal({58D, 81.9D, 4750D, 2490D, 2260D}, Figures(wb, "Grand Totals"))
    End Sub

    <Fact>
    Public Sub SalesByItemMonthlyTotalsTheMonths()
        Dim wb = Run(Function(m) m.MnuRptSalesSBItemMonthly2, "OptValue,SortName,OptSortItemCust", "ChkSummary,ChkSummGrp,ChkExclCust,ChkInclOrders")
        Assert.Equal({590D, 360D, 3800D, 4750D, 396D}, Figures(wb, "Monthly Totals"))
    End Sub

    ' Sorted by item group (Colour): on a copy WIDGET-A, last of the Red group, has nothing
    ' available (4 on hand, 4 committed), while KIT-1 has 3; the group row still shows its 3.
    <Fact>
    Public Sub SalesByItemMonthlyByItemGroupShowsTheGroupsStockWhenItsLastItemHasNone()
        OnACopy(Sub()
                    Dim a = Answers("OptQty,SortNbr,OptSortItemGroupCust", "ChkSummary,ChkSummGrp,ChkExclCust,ChkInclOrders")
                    a("DefineGroupODBC") = Sub(f)
                                               Dim g = CType(f, DefineGroupODBC)
                                               g.CmbList.SelectedIndex = g.CmbList.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = "Colour")
                                               Harness.Click(f, "Exit_Renamed")
                                           End Sub
                    Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesSBItemMonthly2.PerformClick(), a)
                    ' Units 10 (May) and 6 (Aug), 16 in all, 1 a month; 3 available, 2 months' cover.
                    Assert.Equal({10D, 6D, 16D, 1D, 3D, 2D}, Figures(wb, "Total Red"))
                End Sub,
                Replacing("Inventory/Item.json", """QuantityOnHand"":158,""QuantityCommitted"":4,""QuantityOnOrder"":30", """QuantityOnHand"":4,""QuantityCommitted"":4,""QuantityOnOrder"":0"))
    End Sub

    <Fact>
    Public Sub SalesByItemShippingListsEachInvoiceLine()
        Dim wb = Run(Function(m) m.MnuRptItemShip2)
        Assert.Equal({3D, 40D, 3800D}, Figures(wb, "00000003"))
    End Sub

    <Fact>
    Public Sub SalesByItemShippingGivesEachInvoicesShipVia()
        Dim wb = Run(Function(m) m.MnuRptItemShip2, "OptSortShipVia")
        ' Item invoice 00000003 is shipped by Courier (its ShippingMethod).
        Assert.Equal("Courier", wb.RowOf("00000003").Last())
    End Sub

    <Fact>
    Public Sub SalesByJobListsTheJobsInvoices()
        Dim wb = Run(Function(m) m.MnuRptSalesJob, "OptSummary,Open")
        ' Job J100: professional invoice 00000006, 2,875 incl GST, unpaid.
        Assert.Equal({2875D, 2875D}, Figures(wb, "Harbour Cafe Ltd"))
    End Sub

    <Fact>
    Public Sub SalesByLocationListsEachInvoiceLine()
        Dim wb = Run(Function(m) m.MnuRptSalesLocn, "OptDetail,OptSortLocation")
        Assert.Equal({3D, 40D, 95D, 3800D, 2000D, 1800D}, Figures(wb, "00000003"))
    End Sub

    <Fact>
    Public Sub SalesByLocationPutsEachLineUnderItsLocation()
        Dim wb = Run(Function(m) m.MnuRptSalesLocn, "OptDetail,OptSortLocation")
        ' The first location, MAIN: every item line of invoices 1-3 (4,750) but invoice 2's KIT-1 (160) sold at SHOP.
        Assert.Equal({57D, 67.5D, 4590D}, Figures(wb, "Location Totals").Take(3))
    End Sub

    <Fact>
    Public Sub SalesByLocationTotalsALocationOfLocalSalesInLocalCurrency()
        ConvertToLocal = 0 ' as a report that asks for it leaves it; this report has no choice of its own
        Dim wb = Run(Function(m) m.MnuRptSalesLocn, "OptDetail,OptSortLocation")
        ConvertToLocal = -1 ' the setting's default, for the later reports
        ' SHOP, the second location, sold only invoice 2's KIT-1: 1 at 160, cost 90.
        Dim totals = wb.Sheets.Values.First().Where(Function(r) r(0).Trim() = "Location Totals").ToList()
        Assert.Equal({1D, 160D, 160D, 90D, 70D}, wb.NumbersIn(totals(1)))
    End Sub

    <Fact>
    Public Sub SalesBySupplierListsItemsBoughtFromSuppliers()
        Dim wb = Run(Function(m) m.MnuRptSaleSuppl)
        Assert.Equal({40D, 3800D}, Figures(wb, "CUS003"))
    End Sub

    <Fact>
    Public Sub SalesReceivableGivesEachCustomersBalance()
        Dim wb = Run(Function(m) m.MnuRptSalesRecv)
        Assert.Equal({6D, 2875D}, Figures(wb, "00000006").Take(2))
        Assert.Equal({3D, 1900D}, Figures(wb, "00000003").Take(2))
    End Sub

    <Fact>
    Public Sub SalesReceivableInLocalCurrencyListsTheInvoicesWhenTheLastOneReadIsPaid()
        ConvertToLocal = -1 ' the setting's default: foreign invoices in local currency, no currency to pick
        ' Time billing invoice 00000009, the last one read, paid in full: the other open invoices stay listed.
        OnACopy(Sub() Assert.Equal({6D, 2875D}, Figures(Run(Function(m) m.MnuRptSalesRecv, "OptDetail"), "00000006").Take(2)),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Sale", "Invoice", "TimeBilling.json")
                    Dim invoices = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(file))
                    invoices.Children(Of Newtonsoft.Json.Linq.JObject)().First(Function(i) CStr(i("Number")) = "00000009")("BalanceDueAmount") = 0
                    IO.File.WriteAllText(file, invoices.ToString())
                End Sub)
    End Sub

    <Fact>
    Public Sub SalespersonCommissionTotalsEachSalesperson()
        Dim wb = Run(Function(m) m.MnuRptSPCommission, "OptSalesperson,OptInvoice")
        Assert.Equal({8561D, 621D, 20D, 7920D}, Figures(wb, "Totals for Jones, Mary"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionInACurrencyIsTheSameOnTheNextRun()
        ' On a copy where Mary Jones earns 10%: 10% of her 4,120 of local sales, on each run.
        OnACopy(Sub()
                    For pass As Integer = 1 To 2
                        Dim wb = Run(Function(m) m.MnuRptSPCommission, "OptSalesperson,OptInvoice", "ChkLocal,ChkIncludeNoSP")
                        Assert.Equal({6428.5D, 838.5D, 20D, 5570D, 412D}, Figures(wb, "Totals for Local Currency"))
                    Next
                End Sub, MarysNotes("Commission Rate 10%"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionReadsTheRatesRightAfterTheirLabels()
        ' Notes with no space after the labels: 10% of Mary Jones's 4,120 is 412, plus 15% GST
        ' (the first digit of each rate was skipped: 0% and 5%).
        OnACopy(Sub()
                    Dim wb = Run(Function(m) m.MnuRptSPCommission, "OptSalesperson,OptInvoice", "ChkLocal,ChkIncludeNoSP")
                    Assert.Equal({412D, 61.8D}, {Figures(wb, "Totals for Jones, Mary").Last(), Figures(wb, "Plus GST").Single()})
                End Sub, MarysNotes("Commission Rate10% GST Rate15%"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionReadsTheEmployeeCardsPastTheFirstPage()
        ' A page's worth (400) more employee cards come before the sample's two in UID order; only
        ' the first page of cards was read, so no transactions were found for Commission.
        OnACopy(Sub()
                    Dim wb = Run(Function(m) m.MnuRptSPCommission, "OptSalesperson,OptInvoice")
                    Assert.Equal({8561D, 621D, 20D, 7920D}, Figures(wb, "Totals for Jones, Mary"))
                End Sub, MoreRecords(IO.Path.Combine("Contact", "Employee.json"), 400, "LastName"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionByItemRateReadsMoreThan500ItemsAgain()
        ' No item has a commission rate list, so each run reads the 504 items again and says so
        ' (the second run wrote past the item arrays, read afresh, after the first run's 504).
        OnACopy(Sub()
                    For pass As Integer = 1 To 2
                        Dim said = RunDialogJob(Sub() Forms.Main_Form.MnuRptSPCommission.PerformClick(), Answers("OptItem,OptInvoice,ChkLocal", "ChkIncludeNoSP"))
                        Assert.Contains("There is no Custom List set up in Items for Commission Rate ", said)
                    Next
                End Sub, MoreRecords(IO.Path.Combine("Inventory", "Item.json"), 500, "Number"))
    End Sub

    ' Edits the copy's file (a list of records): adds copies of its first record, with UIDs before
    ' the others' and the field numbered.
    Private Shared Function MoreRecords(file As String, count As Integer, field As String) As Action(Of String)
        Return Sub(folder)
                   Dim f = IO.Path.Combine(folder, file)
                   Dim records = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(f))
                   For n = 1 To count
                       Dim record = records(0).DeepClone()
                       record("UID") = "00000000-0000-0000-0000-" & n.ToString("D12")
                       record(field) = "Copy " & n
                       records.Add(record)
                   Next
                   IO.File.WriteAllText(f, records.ToString())
               End Sub
    End Function

    <Fact>
    Public Sub SalespersonCommissionByItemRateGivesNoRateToAnItemWithoutOne()
        ' Mary Jones earns 10% of Widget Standard's 400 and 200 (the items read after it, with no
        ' rate, took its 10%: 475).
        OnACopy(Sub() Assert.Equal(60D, Figures(RunByItemRate(), "Totals for Jones, Mary").Last()), WidgetStandardAtTenPercent)
    End Sub

    <Fact>
    Public Sub SalespersonCommissionByItemRateTotalsTheItemsOnTheNextRun()
        ' The items are read on the first run only; the next run still gives the total of the
        ' item lines of all rates, 4,750 (it lost the rates listed, leaving out the 10% lines:
        ' 4,150).
        OnACopy(Sub()
                    For pass As Integer = 1 To 2
                        Assert.Equal({4915.5D, 4750D, 145.5D, 20D, 4750D, 60D}, Figures(RunByItemRate(), "Totals for Jones, Mary"))
                    Next
                End Sub, WidgetStandardAtTenPercent)
    End Sub

    ' Salesperson commission on invoices at the items' rates, in local currency.
    Private Shared Function RunByItemRate() As Workbook
        Return Run(Function(m) m.MnuRptSPCommission, "OptItem,OptInvoice,ChkLocal", "ChkIncludeNoSP")
    End Function

    ' Edits the copy's items: only Widget Standard has a value in list 2, Commission Rate, of 10.
    Private Shared ReadOnly WidgetStandardAtTenPercent As Action(Of String) = Replacing(IO.Path.Combine("Inventory", "Item.json"), """Name"":""Widget Standard"",""IsActive""", """Name"":""Widget Standard"",""CustomList2"":{""Label"":""Commission Rate"",""Value"":""10""},""IsActive""")

    <Fact>
    Public Sub SalespersonCommissionOnPaymentsInLocalCurrencyListsThePayments()
        ' With a sale in another currency paid, the rows were all left out ("Unable to find
        ' selected entries").
        Assert.Equal({517.5D, 517.5D, 67.5D, 450D}, Figures(RunOnPayments("OptSalesperson"), "Totals for Taylor, John"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionOnPaymentsInLocalCurrencyTakesTheTaxOfTheSaleInAnotherCurrency()
        ' Mary Jones's sale in Australian dollars has no GST, so her payments' GST is 144 and net
        ' 2,840 (that sale took the 37.50 GST of the payment read before it: 181.50 and 2,802.50).
        Assert.Equal({4904D, 3004D, 144D, 20D, 2840D}, Figures(RunOnPayments("OptSalesperson"), "Totals for Jones, Mary"))
    End Sub

    <Fact>
    Public Sub SalespersonCommissionByItemRateOnPaymentsGivesOtherSalesNoItemCommission()
        ' John Taylor's service sale, paid after Mary Jones's item sale, earns nothing (it took
        ' her sale's 40 of item commission).
        OnACopy(Sub() Assert.Equal({517.5D, 517.5D, 67.5D, 450D}, Figures(RunOnPayments("OptItem"), "Totals for Taylor, John")), WidgetStandardAtTenPercent)
    End Sub

    ' Salesperson commission on any payment, in local currency, at the rates of the option given.
    Private Shared Function RunOnPayments(rates As String) As Workbook
        Return Run(Function(m) m.MnuRptSPCommission, rates & ",OptPayment,ChkLocal", "ChkIncludeNoSP")
    End Function

    ' Edits the copy's employee card of Mary Jones to hold the notes.
    Private Shared Function MarysNotes(notes As String) As Action(Of String)
        Return Sub(folder)
                   Dim file = IO.Path.Combine(folder, "Contact", "Employee.json")
                   Dim employees = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(file))
                   employees.Children(Of Newtonsoft.Json.Linq.JObject)().First(Function(e) CStr(e("FirstName")) = "Mary")("Notes") = notes
                   IO.File.WriteAllText(file, employees.ToString())
               End Sub
    End Function

    <Fact>
    Public Sub SalespersonCustomerDetailsGivesEachCustomersSales()
        Dim wb = Run(Function(m) m.MnuRptSPCust)
        Assert.Equal(3800D, Figures(wb, "Sydney Imports Pty Ltd").First())
        Assert.Equal(3190D, Figures(wb, "Harbour Cafe Ltd").First())
    End Sub

    <Fact>
    Public Sub SalesByCustomerTurnoverStopsAfterLastYearInTheTrial()
        Dim wb = Run(Function(m) m.MnuRptSBCTurn2)
        Assert.Equal({2025D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D}, Figures(wb, "2025"))
        Assert.Contains("Printing ceased for unregistered version", wb.Text)
    End Sub

    <Fact>
    Public Sub CustomerTurnoverChartGivesThisYearsMonths()
        Dim wb = Run(Function(m) m.MnuChartCustTurnover)
        ' The chart's figures follow the last row of month names: invoices ex GST, by invoice date.
        Dim rows = wb.Sheets.Values.First()
        Dim months = rows.FindLastIndex(Function(r) r.Contains("Apr"))
        Assert.Equal({0D, 590D, 450D, 100D, 360D, 2500D, 400D, 3800D, 50D, 600D, 250D, 320D}, wb.NumbersIn(rows(months + 1)))
    End Sub

    <Fact>
    Public Sub SalesByCustomerVarianceComparesWithLastYear()
        Dim wb = Run(Function(m) m.MnuRptSalesVar2)
        ' Invoice 00000003 of 5 November (a one-digit day) counts in its month.
        Assert.Equal({0D, 3800D, 3800D, 0D, 3800D, 3800D}, Figures(wb, "Sydney Imports Pty Ltd"))
        Assert.Equal({4040D, 4040D}, Figures(wb, "Harbour Cafe Ltd").Skip(1).Take(2))
    End Sub

    <Fact>
    Public Sub SalesByItemVarianceComparesWithLastYear()
        Dim wb = Run(Function(m) m.MnuRptSalesItmVar2)
        Assert.Equal({0D, 3990D, 3990D, 0D, 3990D, 3990D}, Figures(wb, "WIDGET-B"))
    End Sub

    <Fact>
    Public Sub SalesByItemWithLastYearGivesThisYearsSales()
        Dim wb = Run(Function(m) m.MnuRptItemWLY2, "OptValue,OptSortItem,OptSelectNone", "ChkCustomer,ChkSummGrp,ChkVar")
        Assert.Equal({3990D}, Figures(wb, "WIDGET-B"))
    End Sub

    <Fact>
    Public Sub SalespersonStrikeRateCountsEachMonth()
        Dim wb = Run(Function(m) m.MnuRptSPRate)
        ' Mary Jones in November: invoice 00000003 (3,800) and an order.
        Assert.Equal({0D, 4120D, 1D, 1D, 2D, 0D, 2D, 0D}, Figures(wb, "Nov"))
    End Sub

    <Fact>
    Public Sub SalesDetailsListsEachInvoice()
        Dim wb = Run(Function(m) m.MnuRptSalesDetails)
        Assert.Equal({3D, 40D, 3800D, 1900D}, Figures(wb, "00000003"))
    End Sub

    <Fact>
    Public Sub SalesSummaryGivesEachInvoicesTotals()
        Dim wb = Run(Function(m) m.MnuRptSalesSummary)
        Assert.Equal({1D, 610D, 91.5D, 701.5D}, Figures(wb, "00000001"))
    End Sub

    <Fact>
    Public Sub SalesSummaryTotalsAddTheInvoiceRows()
        Dim wb = Run(Function(m) m.MnuRptSalesSummary, "OptItem,OptInv,SrtDate,ChkClosed")
        ' Item invoices 1-3 as their rows show them: 610 (590 of lines and 20 freight), 360 (two locations), 3,800.
        Assert.Equal({4770D, 145.5D, 4915.5D}, Figures(wb, "3 items sorted by Date").Take(3))
    End Sub

    <Fact>
    Public Sub SalesSummaryAfterTheDetailsNotesAJobCodeWithAnAsterisk()
        ' On a copy invoice 00000001's job is J*100. The details (job in column E) run first: the
        ' summary's note went to that column, its amount column, and was written over by the total.
        OnACopy(Sub()
                    Run(Function(m) m.MnuRptSalesDetails, "OptItem,OptInv,SrtDate,ChkClosed")
                    Dim wb = Run(Function(m) m.MnuRptSalesSummary, "OptItem,OptInv,SrtDate,ChkClosed")
                    Assert.Equal("* Multiple Jobs", wb.RowOf("3 items sorted by Date")(3).Trim())
                End Sub,
                Replacing("Sale/Invoice/Item.json", """Number"":""J100""", """Number"":""J*100"""))
    End Sub

    <Fact>
    Public Sub SalesDetailsQuantitiesByItemListThreeHeadTheItemsWithTheirListValue()
        ' On a copy the Red items, KIT-1 and WIDGET-A, are on the "Top Shelf" of item list 3: the
        ' report for that shelf has its heading over them (it was left out).
        OnACopy(Sub()
                    Dim a = Answers("OptItem,OptInv,SrtItem,ChkClosed,ChkQty,Opt3", "ChkQty2,ChkNewPage")
                    Dim ok = a("FilterINV")
                    a("FilterINV") = Sub(f)
                                         CType(f, FilterINV).CmbList3.SelectedIndex = 1
                                         ok(f)
                                     End Sub
                    Dim rows = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesDetails.PerformClick(), a).Sheets.Values.First()
                    QtyFormat = 0 : SelectedList = 0 : SelectedListID = 0 : SortbyItem = False ' the choices stay for later reports
                    Dim k = rows.FindIndex(Function(r) r(1) = "Name")
                    Assert.Equal({"Top Shelf", "Widget Kit (2 Standard + 1 Deluxe)", "Widget Standard"}, rows.Skip(k + 1).Select(Function(r) r(0) & r(1)))
                End Sub,
                Sub(folder)
                    Replacing("Inventory/Item.json", """Value"":""Red""}", """Value"":""Red""},""CustomList3"":{""Label"":""Shelf"",""Value"":""Top Shelf""}")(folder)
                    Replacing("Company/CustomList.json", "[" & vbLf, "[" & vbLf & "{""UID"":""5d0e7c1a-9b3f-4e2a-8c61-0f2b3a4d5e6f"",""ListType"":""Item"",""ListIndex"":2,""ListName"":""Shelf"",""Values"":[{""Value"":""Top Shelf""}]}," & vbLf)(folder)
                End Sub)
    End Sub

    <Fact>
    Public Sub SalesDetailsNotReadAgainKeepsItsTotals()
        Const ticks = "OptAll,OptInv,SrtDate,ChkClosed"
        Dim first = Run(Function(m) m.MnuRptSalesDetails, ticks)
        ' Answering No to "read all transactions again?" reports the lines just read, as they are.
        Dim no = Answers(ticks)
        no("MessageBoxForm") = Sub(m) CType(If(m.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.Text = "No"), m.Controls(0)), Button).PerformClick()
        Dim again = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesDetails.PerformClick(), no)
        Assert.Equal(Figures(first, "12 items sorted by Date"), Figures(again, "12 items sorted by Date"))
    End Sub

    <Fact>
    Public Sub SalesDetailsGrandTotalCountsAnInvoicesBalanceOnce()
        Dim wb = Run(Function(m) m.MnuRptSalesDetails, "OptAll,OptInv,SrtName,ChkClosed")
        ' Invoice 00000002 has lines at MAIN and SHOP: two rows, its 414 balance on the first only.
        ' The customers' balances: 3,335 + 1,529.50 + 1,900 (was 7,178.50, the 414 twice).
        Assert.Equal({9420D, 6764.5D}, Figures(wb, "12 items sorted by Customer"))
    End Sub

    <Fact>
    Public Sub SalesOrdersListsTheOrders()
        Dim wb = Run(Function(m) m.MnuRptSalesOrders, "OptCust,Opt1")
        ' Order 00000022: 2 WIDGET-B for Jane Smith.
        Assert.Equal({2D}, Figures(wb, "Widget Deluxe"))
    End Sub

    <Fact>
    Public Sub SalespersonItemGroupsTotalsEachItem()
        Dim wb = Run(Function(m) m.MnuRptSPSalesItemGroups, "Opt1")
        Assert.Contains("WIDGET-B", wb.Text)
    End Sub

    ' Sales Orders by item for item list 1 (Colour) = Red: order 00000021's WIDGET-A (4) and KIT-1
    ' (1) are Red; order 00000022's WIDGET-B is Blue (stand-in Inventory/Item.json, Sale/Order/Item.json).
    <Fact>
    Public Sub SalesOrdersByItemRunsForOneColour()
        Dim a = Answers("OptItem")
        a("FilterSALEOITM") = Sub(f)
                                  Dim o = CType(f, FilterSALEOITM)
                                  o.OptItem.Checked = True : o.Opt1.Checked = True
                                  o.CmbList1.SelectedIndex = o.CmbList1.FindStringExact("Red")
                                  f.BeginInvoke(New Action(Sub() Harness.Click(f, "Exit_Renamed")))
                              End Sub
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesOrders.PerformClick(), a)
        SelectedList = 0 : SelectedListID = 0 ' the list chosen stays for later reports (Sales Summary takes it)
        Assert.Equal({4D}, Figures(wb, "Widget Standard"))
        Assert.DoesNotContain("Widget Deluxe", wb.Text)
    End Sub

    ' Salesperson Sales (Item Groups) with the form's own choice, no selection and sorted by item
    ' list 1 (Colour): Red holds KIT-1 (160) and WIDGET-A (600) of Mary Jones's invoices; items
    ' were all under "No Group allocated".
    <Fact>
    Public Sub SalespersonItemGroupsGroupsByListOne()
        Dim wb = Run(Function(m) m.MnuRptSPSalesItemGroups, "OptSelectNone,OptSortCat1")
        Assert.Equal({760D, 390D, 370D}, Figures(wb, "Totals for Red").Take(3))
    End Sub

    <Fact>
    Public Sub SalespersonMonthlyItemsTotalsTheSalesperson()
        Dim wb = Run(Function(m) m.SalespersonSalesMonthlyToolStripMenuItem, "OptValue,SortName,OptSortCustItem", "ChkSummary,ChkSummGrp,ChkExclItem,ChkExclCust")
        Assert.Equal({590D, 360D, 3800D, 4750D, 396D}, Figures(wb, "Total Jones, Mary"))
    End Sub

    ' Figures left behind for the next run or report, and rows out of place.

    <Fact>
    Public Sub SalesByCustomerInvoiceGrandTotalIsTheSameOnTheNextRun()
        ' Balances owing: Harbour Cafe 3,335 + Jane Smith 1,529.50 + Sydney Imports 1,900, each run.
        For pass As Integer = 1 To 2
            Dim wb = Run(Function(m) m.MnuRptSalesItemInvoice2, "OptSummary,OptAll,OptSortCust", "ChkLink,ChkDisplayPurch,ChkNoTotals")
            Assert.Equal({9420D, 6764.5D}, Figures(wb, "Grand Total"))
        Next
    End Sub

    <Fact>
    Public Sub SalesBySupplierSubtotalsKeepTheirPlaces()
        ' By item, with subtotals, run twice: the headings stay, WIDGET-B's subtotal (190 + 3,800)
        ' comes before Acme's total (4,590), and only the last total is the grand total.
        For pass As Integer = 1 To 2
            Dim wb = Run(Function(m) m.MnuRptSaleSuppl, "OptSortItemCode,ChkSubTots", "ChkAddress")
            Dim rows = wb.Sheets.Values.First()
            Assert.Contains("Item No.", wb.RowOf("Item Name"))
            Assert.True(rows.FindIndex(Function(r) r.Last() = "3990") < rows.FindIndex(Function(r) r.Last() = "4590"), wb.Text)
            Assert.Single(rows, Function(r) r.Contains("Grand Total"))
        Next
    End Sub

    <Fact>
    Public Sub SalesBySupplierSubtotalsACustomerOfTwoSuppliersUnderEach()
        ' On a copy Jane Smith also has invoice 00000003 (40 WIDGET-B, 3,800): she is Acme's last
        ' customer and Shenzhen's first. Her Acme subtotal (200 + 3,800) comes before Acme's total;
        ' it was left out, and Shenzhen's KIT-1 (160) got a subtotal of both (4,160).
        OnACopy(Sub()
                    Dim wb = Run(Function(m) m.MnuRptSaleSuppl, "OptSortCust,ChkSubTots", "ChkAddress")
                    IncludeSubTotals = False ' the choice stays for later runs of the form
                    Dim totals = wb.Sheets.Values.First().Where(Function(r) r(0) = "" AndAlso r(2) = "" AndAlso r.Last() <> "")
                    Assert.Equal({"590", "4000", "4590", "160", "4750"}, totals.Select(Function(r) r.Last()))
                End Sub,
                Replacing("Sale/Invoice/Item.json", """UID"":""cd6eed5e-9d47-5c43-81db-43aaa5c0d619"",""Name"":""Sydney Imports Pty Ltd"",""DisplayID"":""CUS003""", """UID"":""5041cb0a-d8ef-563a-8692-98515094bb8b"",""Name"":""Smith, Jane"",""DisplayID"":""CUS002"""))
    End Sub

    <Fact>
    Public Sub SalesByJobLeavesOutLinesWithNoJob()
        Dim wb = Run(Function(m) m.MnuRptSalesJob, "OptSummary,Open")
        ' Open invoices incl GST: J100 2,875 and J200 414 + 690; Sydney Imports' 00000003 has no job.
        Assert.Equal({3979D, 3979D}, Figures(wb, "Grand totals (Incl)"))
    End Sub

    <Fact>
    Public Sub SalesByCustomerValueBySalesListsLargestFirstAfterSalesByCustomerBySales()
        Run(Function(m) m.MnuRptSalesSBC2, ItscsTicks.Replace("SrtName", "SrtSales"), ItscsClears)
        Dim wb = Run(Function(m) m.MnuRptSalesValue2, "OptSales")
        ' Harbour Cafe 4,040, Sydney Imports 3,800, Jane Smith 1,580, then the grand total.
        Assert.Equal({4040D, 3800D, 1580D, 9420D}, wb.NumbersIn(wb.Sheets.Values.First().Select(Function(r) r(1)).ToArray()))
    End Sub

End Class
