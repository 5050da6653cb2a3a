Imports System.Windows.Forms
Imports LordaRen

' Jobs ITSCIT, ITSITM, ITSSPC, ITSSPD, ITSSPS (report and chart) and ITSSPU, each run
' from its menu item against the sample company file, April 2025 to March 2026.
Public Class SalesItemAndSalespersonTests
    Inherits JobTest

    ' The report's options; Excel output, the financial year and the item list (all ticked) are the
    ' harness's default answers.
    Private Shared Function Answers(filter As String, Optional fill As Action(Of Form) = Nothing) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {filter, Sub(f)
                         If fill IsNot Nothing Then fill(f)
                         ' OK opens PrintOptions, so it is clicked after this answer returns.
                         f.BeginInvoke(New Action(Sub() Harness.Click(f, "Exit_Renamed")))
                     End Sub},
            {"ChartTypes", Sub(f) Harness.Click(f, "Exit_Renamed")}}
    End Function

    ' Ticks the named boxes and buttons of a form and clears the others named, so a test does not
    ' depend on the options an earlier job left behind.
    Private Shared Function Choose(tick As String, clear As String) As Action(Of Form)
        Return Sub(f As Form)
                   For Each n As String In clear.Split(","c)
                       CType(f.Controls.Find(n, True)(0), CheckBox).Checked = False
                   Next
                   For Each n As String In tick.Split(","c)
                       Dim c As Control = f.Controls.Find(n, True)(0)
                       If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, CheckBox).Checked = True
                   Next
               End Sub
    End Function

    ' The figures of the first row (of the sheet) holding the text; "$" signs are dropped.
    Private Shared Function Figures(wb As Workbook, text As String, Optional sheet As String = Nothing) As List(Of Decimal)
        Dim rows = If(sheet Is Nothing, wb.Sheets.Values.First(), wb.Sheets(sheet))
        Dim row = rows.First(Function(r) r.Any(Function(c) c.Trim() = text))
        Return wb.NumbersIn(row.Select(Function(c) c.Replace("$", "")).ToArray())
    End Function

    <Fact>
    Public Sub SalesByCustomerItemListsEachCustomersItemsAndOtherSales()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesSBCItem2.PerformClick(),
                                Answers("FilterITSC", Choose("ChkInvoices,ChkOther,SrtName", "ChkOrders,ChkRetain,ChkInvNo,ChkNoCost,ChkInvoiceOnly,ChkMergeCust,ChkShipAddr,ChkDeduction,ChkPeriod,ChkFilterGrp,ChkCustGroup,ChkItemGroup")))
        ' Invoice 00000001: 10 WIDGET-A for 400 at a cost of 200, to Harbour Cafe.
        Assert.Equal({400D, 200D, 200D, 10D, 20D}, Figures(wb, "Widget Standard"))
        Assert.Equal({2500D}, Figures(wb, "Professional sales"))
        Assert.Equal({9420D, 2490D, 2260D}, Figures(wb, "Total all Customers").Take(3))
    End Sub

    <Fact>
    Public Sub SalesByCustomerItemByShippingAddressJoinsTheSalesToANameWithNoCard()
        ' On a copy, invoices 00000001 (2 WIDGET-B for 190) and 00000003 (40 for 3,800) ship to
        ' Wellington Depot, which no card is named: one WIDGET-B line, 42 for 3,990 at a cost of
        ' 2,100.
        OnACopy(Sub()
                    Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesSBCItem2.PerformClick(),
                                            Answers("FilterITSC", Choose("ChkInvoices,ChkShipAddr,SrtName", "ChkOrders,ChkOther,ChkRetain,ChkInvNo,ChkNoCost,ChkInvoiceOnly,ChkMergeCust,ChkDeduction,ChkPeriod,ChkFilterGrp,ChkCustGroup,ChkItemGroup")))
                    Assert.Equal({3990D, 2100D, 1890D, 42D}, Figures(wb, "Widget Deluxe").Take(4))
                End Sub,
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Sale", "Invoice", "Item.json")
                    IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("Harbour Cafe Ltd\r\n", "Wellington Depot\r\n").Replace("Sydney Imports Pty Ltd\r\n", "Wellington Depot\r\n"))
                End Sub)
    End Sub

    <Fact>
    Public Sub SalesByCustomerItemOrdersCostNothingForAnItemWithNoneOnHand()
        ' Orders only, with their cost of sales set from the value on hand: KIT-1, with none on
        ' hand, costs nothing on order 00000021 (1 at 160), not its price.
        OnACopy(Sub()
                    Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesSBCItem2.PerformClick(),
                                            Answers("FilterITSC", Choose("ChkOrders,ChkSetCOS,SrtName", "ChkInvoices,ChkOther,ChkLastCost,ChkStdCost,ChkRetain,ChkInvNo,ChkNoCost,ChkInvoiceOnly,ChkMergeCust,ChkShipAddr,ChkDeduction,ChkPeriod,ChkFilterGrp,ChkCustGroup,ChkItemGroup")))
                    ' Cost of sales: 80 for WIDGET-A and 100 for WIDGET-B, none for KIT-1.
                    Assert.Equal({510D, 180D, 330D}, Figures(wb, "Total all Customers").Take(3))
                End Sub,
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Inventory", "Item.json")
                    Dim items = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(file))
                    Dim kit = items.Children(Of Newtonsoft.Json.Linq.JObject)().First(Function(i) CStr(i("Number")) = "KIT-1")
                    kit("QuantityOnHand") = 0 : kit("CurrentValue") = 0
                    IO.File.WriteAllText(file, items.ToString())
                End Sub)
    End Sub

    <Fact>
    Public Sub SalesByCustomerItemAfterAGroupSortedReportKeepsEachItem()
        ' Sales by Item (With Last Year) sorted by item group leaves the group sort set; Sales by
        ' Customer (Item) then put all of a customer's items on one line (WIDGET-B 590, 12 units).
        Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptItemWLY2.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                           {"FilterITMWLY", Sub(f)
                                                CType(f, FilterITMWLY).OptSortGroup.Checked = True
                                                Harness.Click(f, "Exit_Renamed")
                                            End Sub}})
        SalesByCustomerItemListsEachCustomersItemsAndOtherSales()
    End Sub

    <Fact>
    Public Sub SalesByItemCustomerListsEachItemsCustomers()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesSBItem2.PerformClick(),
                                Answers("FilterITSM", Choose("ChkInvoices,OptSortItem", "ChkOrders,ChkNoCost,ChkTotalsOnly,ChkClosed,ChkShipAddr,ChkDeduction,ChkPeriod,ChkFilterGrp,ChkCustGroup,ChkItemGroup")))
        Assert.Equal({160D, 90D, 70D, 1D, 90D}, Figures(wb, "KIT-1"))
        Assert.Equal({400D, 200D, 200D, 10D, 20D}, Figures(wb, "Harbour Cafe Ltd"))
    End Sub

    <Fact>
    Public Sub SalespersonSalesByCustomerListsEachSalespersonsCustomers()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSPCustomer.PerformClick(),
                                Answers("FilterITSSPC", Choose("OptAll,OptInvoice,OptDetail,OptSortCust,OptSPInv", "ChkMthCols,ChkInvNo,ChkTotalsOnly,ChkNoCost,ChkMerge,ChkShipAddr,ChkBgtCol,ChkClosed,ChkNewPage")))
        ' Under Jones, Mary: Harbour Cafe's item invoice (590, cost 300), then its other sales.
        Assert.Equal({590D, 300D, 290D}, Figures(wb, "Harbour Cafe Ltd"))
        Assert.Contains("Totals for Jones, Mary", wb.Text)
    End Sub

    Private Shared ReadOnly ByCustomer As Action(Of Form) = Choose("OPtShowCust,SrtName,OptInv", "ChkMthCols,ChkInvNo,ChkNoCost,ChkUnits,ChkShipAddr,ChkJob,ChkNewPage")

    <Fact>
    Public Sub SalespersonSalesByItemShowsUnitsAndAverageCost()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSPSalesItem.PerformClick(), Answers("FilterSPD", ByCustomer))
        Assert.Contains("SalesPerson Sales (Item)", wb.Text)
        Assert.Equal({400D, 200D, 200D, 10D, 20D}, Figures(wb, "Widget Standard"))
    End Sub

    <Fact>
    Public Sub SalespersonSalesUnitsListsTheUnitsSold()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSPSalesUnits.PerformClick(), Answers("FilterSPD", ByCustomer))
        Assert.Contains("SalesPerson Sales (Units)", wb.Text)
        Assert.Equal({160D, 90D, 70D, 1D, 90D}, Figures(wb, "Widget Kit (2 Standard + 1 D"))
    End Sub

    <Fact>
    Public Sub SalespersonSummaryGivesALinePerSalespersonAndAChart()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSPSummary.PerformClick(),
                                Answers("FilterSPS", Choose("OptAll,OptMargin,SrtName,OptSPInv", "ChkMthCols,ChkBgtCol")))
        Assert.Equal(1450D, Figures(wb, "Taylor, John").First())
        ' The chart uses the invoice format: sales, open and closed invoices, orders, balance owing.
        Dim chart = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuChartSPSumm.PerformClick(),
                                   Answers("FilterSPS", Choose("OptAll,SrtName,OptSPInv", "ChkIncludeNoSP")))
        Assert.True(chart.Sheets.ContainsKey("Chart Sheet"))
        Assert.Equal({1450D, 1000D, 450D, 1110D, 1150D}, Figures(chart, "Taylor, John", "Data Sheet"))
    End Sub

    ' Harbour Cafe's subtotal (the row above Jane Smith's name) as Excel sums it, its item
    ' subtotals left out: WIDGET-A 400 + WIDGET-B 190.
    <Fact>
    Public Sub SalespersonSalesByItemCustomerSubtotalCountsItsItemsOnce()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSPSalesItem.PerformClick(), Answers("FilterSPD", ByCustomer))
        Dim rows = wb.Sheets.Values.First()
        Assert.Equal(590D, SubTotal(rows, rows(rows.FindIndex(Function(r) r(0) = "Smith, Jane") - 1)(3)))
    End Sub

    ' What Excel shows for a cell "=SUBTOTAL(9,D13:D16)": the figures of the range, other SUBTOTAL
    ' cells left out (the Excel stand-in saves formulas as their text).
    Private Shared Function SubTotal(rows As List(Of String()), formula As String) As Decimal
        Dim m = System.Text.RegularExpressions.Regex.Match(formula, "^=SUBTOTAL\(9,([A-Z])(\d+):[A-Z](\d+)\)$")
        Dim first = CInt(m.Groups(2).Value), col = AscW(m.Groups(1).Value(0)) - AscW("A"c)
        Dim cells = rows.Skip(first - 1).Take(CInt(m.Groups(3).Value) - first + 1).Select(Function(r) r(col).Replace("$", "").Trim())
        Return cells.Where(Function(c) c <> "" AndAlso Not c.StartsWith("=")).Sum(Function(c) Decimal.Parse(c, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture))
    End Function

End Class
