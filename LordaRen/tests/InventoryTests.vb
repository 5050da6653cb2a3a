Imports System.Windows.Forms
Imports LordaRen

' The Inventory reports, each run from its menu item against the sample company file.
Public Class InventoryTests
    Inherits JobTest

    ' The filter form's answer, then OK once the answer has returned; output to Excel; the
    ' financial year April 2025 to March 2026; every box ticked in the tick lists.
    Private Shared Function Answers(filter As String, Optional fill As Action(Of Form) = Nothing, Optional year As Integer = 3) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {filter, Sub(f)
                         If fill IsNot Nothing Then fill(f)
                         f.BeginInvoke(Sub() Harness.Click(f, "Exit_Renamed"))
                     End Sub},
            {"FilterTickBoxWide", Sub(f)
                                      Harness.Click(f, "CmdAll")
                                      Harness.Click(f, "Exit_Renamed")
                                  End Sub},
            {"DateRangeMth", Sub(f)
                                 Dim d = CType(f, DateRangeMth)
                                 d.CmbFinYear.SelectedIndex = year
                                 If d.FromMth.Enabled Then d.FromMth.SelectedIndex = 0
                                 d.ToMth.SelectedIndex = 11
                                 d.CmdOkay.PerformClick()
                             End Sub}}
    End Function

    Private Shared Function Run(item As ToolStripMenuItem, filter As String, Optional fill As Action(Of Form) = Nothing) As Workbook
        Return Harness.RunJob(Sub() item.PerformClick(), Answers(filter, fill))
    End Function

    ' Ticks every entry, or only the named supplier. The form then shows its item list at once,
    ' often before the timer answering dialogs sees it closed, so that list is answered here too:
    ' every item, or only the named one.
    Private Shared Function TickBoxes(Optional supplier As String = Nothing, Optional item As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim l = CType(f, FilterTickBoxes).LstGroup
                   If supplier Is Nothing OrElse f.Text <> "Suppliers" Then Harness.Click(f, "CmdAll") Else l.SetItemChecked(l.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString() = supplier), True)
                   If f.Text = "Items" Then TickOnly(l, item)
                   Dim next_ = f.Text = "Suppliers"
                   Harness.Click(f, "Exit_Renamed")
                   If Not next_ Then Return
                   Dim t As New Timer With {.Interval = 50}
                   Dim n = 0
                   AddHandler t.Tick, Sub()
                                          n += 1
                                          If n > 100 Then t.Stop()
                                          If Not (f.Visible AndAlso f.Text = "Items") Then Return
                                          t.Stop()
                                          f.BeginInvoke(Sub()
                                                            Harness.Click(f, "CmdAll")
                                                            TickOnly(l, item)
                                                            Harness.Click(f, "Exit_Renamed")
                                                        End Sub)
                                      End Sub
                   t.Start()
               End Sub
    End Function

    ' Unticks every entry but the named one; with no name, leaves the ticks as they are.
    Private Shared Sub TickOnly(l As CheckedListBox, item As String)
        If item Is Nothing Then Return
        For i = 0 To l.Items.Count - 1
            If Not l.Items(i).ToString().StartsWith(item) Then l.SetItemChecked(i, False)
        Next
    End Sub

    <Fact>
    Public Sub AgedBalancesShowsEachItemsStockAndValue()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvAB, "FilterITSAB", Sub(f) CType(f, FilterITSAB).OptOnHand.Checked = True)
        Assert.Equal({158D, 3160D}, wb.NumbersIn(wb.RowOf("WIDGET-A")).Take(2))
        Assert.Equal({190D, 4920D}, wb.NumbersIn(wb.RowOf("Grand Totals")).Take(2))
    End Sub

    <Fact>
    Public Sub AvailabilityShowsSalesStockAndOrders()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInventorySO, "FilterINVAVL", Sub(f) CType(f, FilterINVAVL).OptSales.Checked = True)
        ' WIDGET-A: 15 sold for 600, 158 on hand, 30 on order less 4 committed, 184 available.
        Assert.Equal({600D, 15D, 1D, 158D, 158D, 26D, 184D, 20D, 50D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
    End Sub

    <Fact>
    Public Sub AvailabilityMonthlyShowsStockForTheMonthsAhead()
        ' The months run from today to the end of the last year offered.
        Dim fill As Action(Of Form) = Sub(f)
                                          CType(f, FilterINVAVM).OptQty.Checked = True
                                          CType(f, FilterINVAVM).OptCode.Checked = True
                                      End Sub
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvAVM.PerformClick(), Answers("FilterINVAVM", fill, 0))
        Assert.Equal({158D, 158D, 158D, 158D}, wb.NumbersIn(wb.RowOf("WIDGET-A")).Take(4))
        Assert.Equal({28D, 28D}, wb.NumbersIn(wb.RowOf("WIDGET-B")).Take(2))
    End Sub

    <Fact>
    Public Sub BuiltItemCostCostsTheKitFromItsComponents()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvBTC, "FilterINVBTCOST", Sub(f) CType(f, FilterINVBTCOST).OptMYOB.Checked = True)
        ' KIT-1: 2 x WIDGET-A at 20 + 1 x WIDGET-B at 50 = 90, sold at 160.
        Assert.Equal({1D, 4D, 90D, 160D, 70D}, wb.NumbersIn(wb.RowOf("KIT-1")))
        Assert.Equal({2D, 158D, 20D, 40D}, wb.NumbersIn(wb.RowOf("'WIDGET-A")))
    End Sub

    <Fact>
    Public Sub BuiltItemCostRunAgainHeadsItsComponentSummary()
        Run(Harness.Forms.Main_Form.MnuRptInvBTC, "FilterINVBTCOST", Sub(f) CType(f, FilterINVBTCOST).OptMYOB.Checked = True)
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvBTC, "FilterINVBTCOST", Sub(f) CType(f, FilterINVBTCOST).OptMYOB.Checked = True)
        Assert.Equal({"Component Summary", "", "On Hand", "Orders", "Orders", "Available", "Required", "Short"}, wb.RowOf("Component Summary").Take(8))
    End Sub

    ' Runs Built Item Cost on a copy whose items the change edits, given each item by its number
    ' and a bill-of-materials line of one of an item; returns the report.
    Private Shared Function BuiltItemCostOnACopy(change As Action(Of Func(Of String, Newtonsoft.Json.Linq.JObject), Func(Of String, Newtonsoft.Json.Linq.JObject))) As Workbook
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = Run(Harness.Forms.Main_Form.MnuRptInvBTC, "FilterINVBTCOST", Sub(f) CType(f, FilterINVBTCOST).OptMYOB.Checked = True),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Inventory", "Item.json")
                    Dim items = Newtonsoft.Json.Linq.JArray.Parse(IO.File.ReadAllText(file))
                    Dim item = Function(number As String) items.Children(Of Newtonsoft.Json.Linq.JObject)().First(Function(i) CStr(i("Number")) = number)
                    change(item, Function(number As String) New Newtonsoft.Json.Linq.JObject From {{"Item", New Newtonsoft.Json.Linq.JObject From {{"UID", item(number)("UID")}, {"Number", number}, {"Name", item(number)("Name")}}}, {"Quantity", 1}})
                    IO.File.WriteAllText(file, items.ToString())
                End Sub)
        Return wb
    End Function

    <Fact>
    Public Sub BuiltItemCostListsTheComponentsOfAShortBuiltComponentOnce()
        ' On a copy, WIDGET-B is built from 1 WIDGET-A and 1 SVC-INSTALL, with none on hand or on
        ' order, and KIT-1 takes an SVC-INSTALL too: WIDGET-B is 3 short (2 committed + 1 for
        ' KIT-1), so 3 WIDGET-A (184 available) and 3 SVC-INSTALL (none, 3 short) are required.
        Dim wb = BuiltItemCostOnACopy(Sub(item, line)
                                          CType(item("KIT-1")("BillOfMaterials")("Items"), Newtonsoft.Json.Linq.JArray).Add(line("SVC-INSTALL"))
                                          item("WIDGET-B")("BillOfMaterials") = New Newtonsoft.Json.Linq.JObject From {{"Quantity", 1}, {"Items", New Newtonsoft.Json.Linq.JArray From {line("WIDGET-A"), line("SVC-INSTALL")}}}
                                          item("WIDGET-B")("QuantityOnHand") = 0
                                          item("WIDGET-B")("QuantityOnOrder") = 0
                                      End Sub)
        Dim rows = wb.Sheets.Values.First()
        Dim at = rows.FindIndex(Function(r) r.Any(Function(c) c.Trim() = "Widget Deluxe  (3)"))
        Assert.True(at > 0, wb.Text)
        Assert.Single(rows, Function(r) r.Any(Function(c) c.Trim() = "Widget Deluxe  (3)"))
        Assert.Equal({"WIDGET-A", "SVC-INSTALL"}, {rows(at + 1)(0), rows(at + 2)(0)})
        Assert.Equal({158D, 30D, 4D, 184D, 3D}, wb.NumbersIn(rows(at + 1)))
        Assert.Equal({0D, 0D, 0D, 0D, 3D, -3D}, wb.NumbersIn(rows(at + 2)))
    End Sub

    ' Runs Built Item Cost on a copy where KIT-1 is built from WIDGET-B, WIDGET-B from WIDGET-A and
    ' WIDGET-A from SVC-INSTALL, and the named items have none on hand or on order.
    Private Shared Function BuiltItemCostOfThreeLevels(ParamArray none As String()) As Workbook
        Return BuiltItemCostOnACopy(Sub(item, line)
                                        item("KIT-1")("BillOfMaterials") = New Newtonsoft.Json.Linq.JObject From {{"Quantity", 1}, {"Items", New Newtonsoft.Json.Linq.JArray From {line("WIDGET-B")}}}
                                        item("WIDGET-B")("BillOfMaterials") = New Newtonsoft.Json.Linq.JObject From {{"Quantity", 1}, {"Items", New Newtonsoft.Json.Linq.JArray From {line("WIDGET-A")}}}
                                        item("WIDGET-A")("BillOfMaterials") = New Newtonsoft.Json.Linq.JObject From {{"Quantity", 1}, {"Items", New Newtonsoft.Json.Linq.JArray From {line("SVC-INSTALL")}}}
                                        For Each number In none
                                            item(number)("QuantityOnHand") = 0
                                            item(number)("QuantityOnOrder") = 0
                                        Next
                                    End Sub)
    End Function

    <Fact>
    Public Sub BuiltItemCostListsAShortBuiltComponentOfABuiltComponent()
        ' With no WIDGET-A or WIDGET-B: WIDGET-A (level 3) is 5 short (4 committed + 1 for
        ' WIDGET-B), so 5 SVC-INSTALL (none, 5 short) are required.
        Dim wb = BuiltItemCostOfThreeLevels("WIDGET-A", "WIDGET-B")
        Dim rows = wb.Sheets.Values.First()
        Dim at = rows.FindIndex(Function(r) r.Any(Function(c) c.Trim() = "Widget Standard  (5)"))
        Assert.True(at > 0, wb.Text)
        Assert.Equal("SVC-INSTALL", rows(at + 1)(0))
        Assert.Equal({0D, 0D, 0D, 0D, 5D, -5D}, wb.NumbersIn(rows(at + 1)))
    End Sub

    <Fact>
    Public Sub BuiltItemCostListsAShortBuiltComponentBelowOneThatIsNotShort()
        ' With no WIDGET-A: WIDGET-B (level 2) has enough, WIDGET-A (level 3) is still 5 short.
        Assert.Contains("Widget Standard  (5)", BuiltItemCostOfThreeLevels("WIDGET-A").Text)
    End Sub

    <Fact>
    Public Sub BuiltItemCostOfAKitWithoutCostGivesNoMarginOnCost()
        ' On a copy, KIT-1 is built from SVC-INSTALL only, which has no cost; margins are on cost.
        CalculatePCSales = 0
        Try
            Dim wb = BuiltItemCostOnACopy(Sub(item, line) item("KIT-1")("BillOfMaterials")("Items") = New Newtonsoft.Json.Linq.JArray From {line("SVC-INSTALL")})
            ' Required, on hand, built cost, sale value and margin; no margin percent.
            Assert.Equal({1D, 4D, 0D, 160D, 160D}, wb.NumbersIn(wb.RowOf("KIT-1")))
            Assert.Equal("", wb.RowOf("KIT-1").Last().Trim())
        Finally
            CalculatePCSales = -1
        End Try
    End Sub

    <Fact>
    Public Sub ComponentsForBuiltItemsListsTheKitsComponents()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptINVCBT, "FilterINVBM2")
        Assert.Contains("KIT-1 - Widget Kit (2 Standard + 1 Deluxe)", wb.Text)
        Assert.Equal({1D, 28D}, wb.NumbersIn(wb.RowOf("'WIDGET-B")).Take(2))
        Assert.Equal({2D, 158D}, wb.NumbersIn(wb.RowOf("'WIDGET-A")).Take(2))
    End Sub

    <Fact>
    Public Sub StockTurnShowsSalesAndStock()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInventoryST, "FilterITST", Sub(f) CType(f, FilterITST).OptSales.Checked = True)
        Assert.Equal({600D, 15D, 1D, 158D, 3160D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
        Assert.Equal({160D, 1D, 4D, 360D}, wb.NumbersIn(wb.RowOf("KIT-1")))
    End Sub

    <Fact>
    Public Sub ComponentUsageCountsComponentsOfKitsSold()
        ' Invoice 00000002 sold 1 KIT-1: 2 x WIDGET-A used; 30 on order, 158 on hand.
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvUse.PerformClick(), Answers("none"))
        Assert.Equal({1D, 1D, 1D, 4D, 0D}, wb.NumbersIn(wb.RowOf("KIT-1")))
        Assert.Equal({2D, 30D, 158D, 2D, 188D, 0D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
    End Sub

    <Fact>
    Public Sub ItemDetailsShowsStockPricesAndCosts()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvDetail, "FilterINVDTL")
        Assert.Equal({158D, 3160D, 40D, 20D, 20D, 20D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
        Assert.Contains("AC-WIDGET-B", wb.RowOf("WIDGET-B"))
    End Sub

    <Fact>
    Public Sub FreightAdjustmentsSpreadsABillsFreightOverItsItems()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvFreightAdj, "FilterINVLDCST")
        ' Bill AC-5531: freight 30 over 50 x 20 of WIDGET-A and 10 x 50 of WIDGET-B.
        Assert.Contains("$20.00", wb.RowOf("WIDGET-A")(2))
        Assert.Contains("$10.00", wb.RowOf("WIDGET-B")(2))
        Assert.Contains("NOT been updated", wb.Text)
    End Sub

    <Fact>
    Public Sub PriceListShowsEachLevelsPriceBreaks()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvPrices, "FilterINVPL")
        Assert.Equal({95D, 90D}, wb.NumbersIn(wb.Sheets.First().Value.First(Function(r) r(3) = "LevelA" AndAlso r.Any(Function(c) c.Contains("95")))))
        Assert.Equal({39D, 37D}, wb.NumbersIn(wb.RowOf("Current Stock = 158")))
    End Sub

    <Fact>
    Public Sub SalesOrderFormListsTheItems()
        Dim wb = Run(Harness.Forms.Main_Form.MnuInvSaleForm, "FilterINVSFM")
        Assert.Contains("Widget Deluxe", wb.RowOf("WIDGET-B"))
        Assert.Contains("Widget Kit (2 Standard + 1 Deluxe)", wb.RowOf("KIT-1"))
    End Sub

    <Fact>
    Public Sub SalesOrderFormLeavesOutTheUntickedItems()
        ' Only WIDGET-A ticked in the item list: the form still listed every item.
        Dim a = Answers("FilterINVSFM")
        a("FilterTickBoxes") = TickBoxes(item:="WIDGET-A")
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuInvSaleForm.PerformClick(), a)
        Assert.Contains("Widget Standard", wb.RowOf("WIDGET-A"))
        Assert.DoesNotContain("KIT-1", wb.Text)
    End Sub

    <Fact>
    Public Sub PurchasesOrderFormListsTheChosenSuppliersItems()
        Dim a = Answers("FilterINVPFM", Sub(f)
                                            CType(f, FilterINVPFM).OptSortSuppl.Checked = True
                                            CType(f, FilterINVPFM).ChkSupplItem.Checked = True
                                        End Sub)
        a("FilterTickBoxes") = TickBoxes("Acme Wholesale Ltd")
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvOrderForm.PerformClick(), a)
        Assert.Contains("Supplier:  Acme Wholesale Ltd", wb.Text)
        Assert.Contains("AC-WIDGET-A", wb.RowOf("WIDGET-A"))
        Assert.Contains("Widget Deluxe", wb.RowOf("WIDGET-B"))
        Assert.DoesNotContain("KIT-1", wb.Text)
    End Sub

    <Fact>
    Public Sub PurchasesOrderFormLeavesOutTheUntickedItems()
        ' Only WIDGET-A ticked in the item list: the form still listed Acme's WIDGET-B too.
        Dim a = Answers("FilterINVPFM", Sub(f)
                                            CType(f, FilterINVPFM).OptSortSuppl.Checked = True
                                            CType(f, FilterINVPFM).ChkSupplItem.Checked = True
                                        End Sub)
        a("FilterTickBoxes") = TickBoxes("Acme Wholesale Ltd", "WIDGET-A")
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvOrderForm.PerformClick(), a)
        Assert.Contains("AC-WIDGET-A", wb.RowOf("WIDGET-A"))
        Assert.DoesNotContain("WIDGET-B", wb.Text)
    End Sub

    <Fact>
    Public Sub StatusReportShowsMonthlySalesAndAvailability()
        Dim a = Answers("FilterINVCS")
        a("FilterTickBoxes") = TickBoxes()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInventoryCompSum.PerformClick(), a)
        ' WIDGET-A: 10 sold in May and 5 in August; 158 on hand + 30 on order - 4 committed.
        Dim r = wb.NumbersIn(wb.RowOf("WIDGET-A"))
        Assert.Equal({10D, 5D, 15D}, r.Take(3))
        Assert.Equal({184D, 92D, 4D}, r.Skip(4))
        Assert.Equal(1D, wb.NumbersIn(wb.RowOf("KIT-1"))(0))
    End Sub

    <Fact>
    Public Sub ValuationValuesStockAtAverageCost()
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInventoryVal, "FilterINVVAL", Sub(f) CType(f, FilterINVVAL).OptAvCost.Checked = True)
        Assert.Equal({158D, 20D, 3160D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
        Assert.Equal({4D, 90D, 360D}, wb.NumbersIn(wb.RowOf("KIT-1")))
    End Sub

    <Fact>
    Public Sub ValuationRoundsAHalfCentAverageCostUp()
        ' WIDGET-A valued at 3,163.95 for 158 on hand: an average cost of 20.025 rounds up to 20.03.
        OnACopy(Sub()
                    Dim wb = Run(Harness.Forms.Main_Form.MnuRptInventoryVal, "FilterINVVAL", Sub(f) CType(f, FilterINVVAL).OptAvCost.Checked = True)
                    Assert.Equal({158D, 20.03D, 3163.95D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
                End Sub, Replacing("Inventory/Item.json", """CurrentValue"":3160,", """CurrentValue"":3163.95,"))
    End Sub

    <Fact>
    Public Sub StockAlertShowsStockLevelsAndLeavesTheItemFiguresForTheNextReport()
        ' Component usage reads the item file's committed and on-order figures; the alert counts
        ' its own from recent orders and must not leave them in place of the file's.
        Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvUse.PerformClick(), Answers("none"))
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvStkAlert, "FilterINVALT", Sub(f)
                                                                                 CType(f, FilterINVALT).OptSortItem.Checked = True
                                                                                 CType(f, FilterINVALT).OptAll.Checked = True
                                                                             End Sub)
        ' WIDGET-A: 158 on hand, minimum level 20, re-order 50.
        Dim r = wb.RowOf("WIDGET-A")
        Assert.Equal({158D, 20D, 50D}, wb.NumbersIn({r(2), r(6), r(7)}))
        Assert.Equal(190D, wb.NumbersIn(wb.RowOf("Grand Totals"))(0))
        Dim usage = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvUse.PerformClick(), Answers("none"))
        Assert.Equal({2D, 30D, 158D, 2D, 188D, 0D}, usage.NumbersIn(usage.RowOf("WIDGET-A")))
    End Sub

    <Fact>
    Public Sub StockAlertKeepsTheReOrderChoice()
        ' Re-order items only: no sample item is below its minimum level (WIDGET-B has 28 on hand
        ' against 20), so none is listed; the report's own copy of the choice hid the dialog's and
        ' listed every item.
        Dim messages = Harness.RunDialogJob(Sub() Harness.Forms.Main_Form.MnuRptInvStkAlert.PerformClick(),
                                            Answers("FilterINVALT", Sub(f)
                                                                        CType(f, FilterINVALT).OptSortItem.Checked = True
                                                                        CType(f, FilterINVALT).OptReOrder.Checked = True
                                                                    End Sub))
        Assert.Contains("No Items found matching your selection", messages)
    End Sub

    <Fact>
    Public Sub StockAlertByGroupLeavesOutTheUntickedGroups()
        ' On a copy, KIT-1 has no Colour. Sorted by Colour with only Red ticked: WIDGET-A is listed;
        ' Blue's WIDGET-B and KIT-1 under No Group allocated are not.
        Dim a = Answers("FilterINVALT", Sub(f)
                                            CType(f, FilterINVALT).OptSortGroup.Checked = True
                                            CType(f, FilterINVALT).OptSortCat1.Checked = True
                                            CType(f, FilterINVALT).OptAll.Checked = True
                                        End Sub)
        a("FilterTickBoxes") = Sub(f)
                                   Harness.Click(f, "CmdAll")
                                   TickOnly(CType(f, FilterTickBoxes).LstGroup, "Red")
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvStkAlert.PerformClick(), a),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Inventory", "Item.json")
                    IO.File.WriteAllLines(file, IO.File.ReadAllLines(file).Select(Function(l) If(l.Contains("""Number"":""KIT-1"""), l.Replace("""CustomList1"":{""Label"":""Colour"",""Value"":""Red""},", ""), l)))
                End Sub)
        Assert.Equal({"WIDGET-A"}, wb.Sheets.Values.First().Select(Function(r) r(0)).Where(Function(c) c = "KIT-1" Or c.StartsWith("WIDGET")))
    End Sub

    <Fact>
    Public Sub StockAlertGroupTotalsLeaveTheItemOnlyColumnsEmpty()
        ' Sorted by Colour: the Red totals row showed its last item's minimum level, re-order
        ' quantity, required quantity and supplier item.
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvStkAlert, "FilterINVALT", Sub(f)
                                                                                 CType(f, FilterINVALT).OptSortGroup.Checked = True
                                                                                 CType(f, FilterINVALT).OptSortCat1.Checked = True
                                                                                 CType(f, FilterINVALT).OptAll.Checked = True
                                                                             End Sub)
        Assert.Equal({"", "", "", ""}, wb.RowOf("Totals for Red").Skip(6).Take(4))
    End Sub

    <Fact>
    Public Sub StockAlertByLocationListsEachLocationsStock()
        ' Sorted by location: each location's figures as Inventory Locations shows them; WIDGET-A
        ' at Main Warehouse 58 on hand, 4 committed, 30 on order, 84 available; Shop Floor holds
        ' the 5 WIDGET-B moved there. Nothing filled the location rows: "No entries found".
        Dim wb = Run(Harness.Forms.Main_Form.MnuRptInvStkAlert, "FilterINVALT", Sub(f)
                                                                                 CType(f, FilterINVALT).OptSortLocn.Checked = True
                                                                                 CType(f, FilterINVALT).OptAll.Checked = True
                                                                             End Sub)
        Assert.Equal({58D, 4D, 30D, 84D}, wb.NumbersIn(wb.RowOf("WIDGET-A")).Take(4))
        Dim rows = wb.Sheets.Values.First()
        Dim shop = rows.FindIndex(Function(r) r(0) = "Location:  Shop Floor  (SHOP)")
        Assert.Equal(5D, wb.NumbersIn(rows.Skip(shop).First(Function(r) r(0) = "WIDGET-B"))(0))
    End Sub

    <Fact>
    Public Sub StockAlertByLocationShowsEachLocationsOwnSales()
        ' On a copy, the item invoices are dated a month ago, inside the 12 months of sales: Main
        ' Warehouse sold 15 WIDGET-A for 600 and 42 WIDGET-B for 3,990, Shop Floor 1 KIT-1 for 160.
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = Run(Harness.Forms.Main_Form.MnuRptInvStkAlert, "FilterINVALT", Sub(f)
                                                                                             CType(f, FilterINVALT).OptSortLocn.Checked = True
                                                                                             CType(f, FilterINVALT).OptAll.Checked = True
                                                                                             CType(f, FilterINVALT).ChkSales.Checked = True
                                                                                         End Sub),
                Sub(folder)
                    Dim file = IO.Path.Combine(folder, "Sale", "Invoice", "Item.json")
                    IO.File.WriteAllText(file, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(file), """Date"":""2025-\d\d-\d\d", """Date"":""" & Date.Today.AddMonths(-1).ToString("yyyy-MM-dd")))
                End Sub)
        Dim sales = Function(l As String) wb.NumbersIn(wb.RowOf("Totals for " & l).Skip(8).ToArray())
        Assert.Equal({57D, 4590D, 1D, 160D}, sales("Main Warehouse  (MAIN)").Concat(sales("Shop Floor  (SHOP)")))
    End Sub

    ' Ticks the broker bill, and of the import bills all but 00000001.
    Private Shared ReadOnly LandedCostBills As Action(Of Form) =
        Sub(f)
            Dim l = CType(f, FilterTickBoxWide).LstGroup
            For i = 0 To l.Items.Count - 1
                l.SetItemChecked(i, Not l.Items(i).ToString().Contains("00000001"))
            Next
            Harness.Click(f, "Exit_Renamed")
        End Sub

    <Fact>
    Public Sub LandedCostsSpreadsABrokerBillOverTheChosenImportBills()
        Dim a = Answers("FilterINVLDCST")
        a("FilterTickBoxWide") = LandedCostBills
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvCosts.PerformClick(), a)
        ' Bill AC-6188: freight 40 over bill 00000002 (WIDGET-B 1000) and 00000009 (WIDGET-A 500).
        Assert.Contains("$26.67", wb.RowOf("WIDGET-B")(2))
        Assert.Contains("$13.33", wb.RowOf("WIDGET-A")(2))
        Assert.Contains("Acme Wholesale Ltd  00000010  25/10/2025", wb.Text)
        Assert.Contains("NOT been updated", wb.Text)
    End Sub

    <Fact>
    Public Sub FreightAndLandedCostUpdatesPostAdjustmentsAndMarkTheBills()
        ' The trial turns the Update option off; ticked behind that check, both jobs post to a copy of
        ' the company file, and what they wrote is read back from it.
        Dim enabled = True
        Dim update As Action(Of Form) = Sub(f)
                                            enabled = CType(f, FilterINVLDCST).OptUpdate.Enabled
                                            CType(f, FilterINVLDCST).OptUpdate.Checked = True
                                        End Sub
        Dim a = Answers("FilterINVLDCST", update)
        a("FilterTickBoxWide") = LandedCostBills
        OnACopy(Sub()
                    Run(Harness.Forms.Main_Form.MnuRptInvFreightAdj, "FilterINVLDCST", update)
                    Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvCosts.PerformClick(), a)
                    Dim adjustments = New MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "", APICredentials).Items
                    Dim amounts = Function(start As String) adjustments.Single(Function(j) j.Memo.StartsWith(start)).Lines.Select(Function(l) l.Amount.Value)
                    Assert.Equal({20D, 10D}, amounts("Sidekick Freight Adjustment for PCH AC-5531"))
                    Assert.Equal({26.67D, 13.33D}, amounts("Sidekick Landed Cost Adjustment from 00000010"))
                    Dim bills = New MYOB.AccountRight.SDK.Services.Purchase.BillService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "", APICredentials).Items
                    Dim memo = Function(number As String) bills.Single(Function(b) b.Number = number).JournalMemo
                    Assert.Equal("Freight has been Allocated to Inventory ", memo("00000001"))
                    Assert.Equal("UPDATED for Landed Costs Freight; Acme Wholesale Ltd", memo("00000010"))
                    Assert.Equal("UPDATED for Landed Costs Purchase; Shenzhen Parts Co", memo("00000009"))
                End Sub)
        Assert.False(enabled)
    End Sub

    ' Aged Balances in six-monthly bands to March 2026 (October-March, April-September,
    ' October 2024-March 2025), unless other bands are given.
    Private Shared Function AgedBalances(basis As String, Optional ages As Integer = 2, Optional columns As String = "Three Columns") As Workbook
        Return Run(Harness.Forms.Main_Form.MnuRptInvAB, "FilterITSAB", Sub(f)
                                                                          Dim filter = CType(f, FilterITSAB)
                                                                          CType(f.Controls.Find(basis, True)(0), RadioButton).Checked = True
                                                                          filter.CmbAges.SelectedIndex = ages
                                                                          filter.CmbBands.SelectedIndex = filter.CmbBands.Items.IndexOf(columns)
                                                                      End Sub)
    End Function

    <Fact>
    Public Sub AgedBalancesOnHandAgesWhatWasBoughtLessWhatWasSold()
        ' WIDGET-A holds 158 (3,160) at the end of March 2026; October-March 25 bought (500) less
        ' the 2 written off (40) on 31/10/2025 in their own band, April-September 50 bought
        ' (1,000) less 15 sold (cost 300): 135 (2,700) at the end of September 2025 and 100
        ' (2,000), bought before the bands, at the end of March 2025. The sales were
        ' added (88, 63), and a second run added onto the first's bands.
        For pass As Integer = 1 To 2
            Dim wb = AgedBalances("OptOnHand")
            Assert.Equal({158D, 3160D, 158D, 3160D, 135D, 2700D, 100D, 2000D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
        Next
    End Sub

    <Fact>
    Public Sub AgedBalancesFifoKeepsTheStockOnHand()
        ' WIDGET-A: the 15 sold and 2 written off come out of the 100 held before the bands,
        ' leaving 83 (1,660) in the oldest band, April's 50 (1,000) and December's 25
        ' (500); on hand stays 158 (3,160), not 158 + 58.
        Dim wb = AgedBalances("OptFifo")
        Assert.Equal({158D, 3160D, 25D, 500D, 50D, 1000D, 83D, 1660D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
    End Sub

    <Fact>
    Public Sub AgedBalancesMovementsInFiveMonthsTotalTheMonths()
        ' Five monthly columns, November 2025 to March 2026. WIDGET-B: 40 sold (cost
        ' 2,000) in November; January's transfer out and back (5, 250) nets nil in January. The
        ' total is the months' movements, not the 28 on hand plus them.
        Dim wb = AgedBalances("OptMovements", 0, "Five Columns")
        Assert.Equal({-40D, -2000D, -40D, -2000D}, wb.NumbersIn(wb.RowOf("WIDGET-B")))
        Assert.Contains("Nov 2025", wb.RowOf("Mar 2026"))
    End Sub

End Class
