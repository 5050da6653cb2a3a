Imports System.Windows.Forms
Imports LordaRen

' Jobs ASJD, PAYTS, INVCSO, INVLCN and TBACT, each run from its menu item
' against the sample company file.
Public Class TimeBillingAndBuiltItemTests
    Inherits JobTest

    ' The report's options; OK is clicked after the answer returns, so the timer answering dialogs is
    ' free to answer PrintOptions, which OK opens (Excel output and the financial year are the
    ' harness's default answers).
    Private Shared Function Answers(filter As String, fill As Action(Of Form)) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {filter, Sub(f)
                         fill(f)
                         f.BeginInvoke(Sub() Harness.Click(f, "Exit_Renamed"))
                     End Sub}}
    End Function

    <Fact>
    Public Sub TimeBillingJobDetailListsEachSlipUnderItsJob()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptTBJob.PerformClick(),
                                Answers("FilterASD", Sub(f) CType(f, FilterASD).OptJobNbr.Checked = True))
        Assert.Contains("Taylor, John", wb.RowOf("AS000001"))
        Assert.Equal({5D, 80D, 400D, 400D}, wb.NumbersIn(wb.RowOf("AS000001")))
        Assert.Equal({8D, 760D, 640D}, wb.NumbersIn(wb.RowOf("Grand Total")))
    End Sub

    <Fact>
    Public Sub PayrollTimesheetSummaryTotalsEachEmployeesHours()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuPayTS.PerformClick(),
                                Answers("FilterPTS", Sub(f) CType(f, FilterPTS).OptSummary.Checked = True))
        Assert.Equal({3D, 360D, 240D}, wb.NumbersIn(wb.RowOf("Jones, Mary")))
        Assert.Equal({8D, 760D, 640D}, wb.NumbersIn(wb.RowOf("Grand Total")))
    End Sub

    <Fact>
    Public Sub ComponentsBySalesOrderListsTheKitsComponents()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.RptMnuINVCSO.PerformClick(), Answers("FilterINVBM2", Sub(f) f.Tag = Nothing))
        ' Order 00000021 wants 1 KIT-1: 2 x WIDGET-A (158 on hand, 30 on order, 4 committed, 154 available).
        Assert.Contains("00000021", wb.Text)
        Assert.Equal({2D, 158D, 30D, 4D, 154D, 2D, 0D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
    End Sub

    <Fact>
    Public Sub InventoryLocationsShowsStockAndOrdersByLocation()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptInvLcn.PerformClick(),
                                Answers("FilterINVLCN", Sub(f)
                                                            Dim l = CType(f, FilterINVLCN)
                                                            l.OptSortLocn.Checked = True
                                                            l.OptToday.Checked = True
                                                            l.OptAvail.Checked = True
                                                            l.CmbLocn.SelectedIndex = 0
                                                            l.CmbLstLevel.SelectedIndex = 0
                                                        End Sub))
        ' Main Warehouse: WIDGET-A bought 50 + 25, adjusted -2, sold 10 + 5; 4 on sales order, 30 on purchase order.
        Assert.Equal({58D, 4D, 30D, 84D}, wb.NumbersIn(wb.RowOf("WIDGET-A")))
        ' The 100 of opening stock no line places.
        Assert.Contains("Not Allocated", wb.Text)
    End Sub

    ' Each row of a detail report sorted by date is found again after the sort.
    <Fact>
    Public Sub TimeBillingActivityDetailByDateListsEachSlip()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptOtherTBActSum.PerformClick(),
                                Answers("FilterTBACT", Sub(f)
                                                           Dim t = CType(f, FilterTBACT)
                                                           t.OptDetail.Checked = True
                                                           t.SrtDate.Checked = True
                                                           t.SSAct.Checked = True
                                                           t.OptValBilled.Checked = True
                                                       End Sub))
        Assert.Equal({"28/09/2025", "INSTALL", "Taylor, John", "Harbour Cafe Ltd"}, wb.RowOf("AS000001").Take(4))
        Assert.Equal({5D, 80D, 400D, 400D, 0D}, wb.NumbersIn(wb.RowOf("AS000001")))
    End Sub

    ' Switched from summary to detail format, then Employee picked as the primary sort: the
    ' secondary (Customer) is kept, and the report is sorted by Employee / Customer.
    <Fact>
    Public Sub TimeBillingActivityDetailSwitchedFromSummaryKeepsTheChosenSort()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptOtherTBActSum.PerformClick(),
                                Answers("FilterTBACT", Sub(f)
                                                           Dim t = CType(f, FilterTBACT)
                                                           t.OptSummary.Checked = True
                                                           t.SrtAct.Checked = True
                                                           t.SSCust.Checked = True
                                                           t.OptDetail.Checked = True
                                                           t.SrtEmpl.Checked = True
                                                           t.OptValBilled.Checked = True
                                                       End Sub))
        Assert.Equal("EC", SortTBOption)
        Assert.Contains("Sorted by Employee / Customer", wb.Text)
    End Sub

    ' A slip of an activity that is not hourly counts its units as hours in the summary.
    ' On a copy Consulting is made not hourly under a new UID (its 3 units on 3 March 2026), so the
    ' slip is not hourly whether or not an earlier job has read the activities.
    <Fact>
    Public Sub TimeBillingActivitySummaryCountsTheUnitsOfANonHourlyActivity()
        OnACopy(Sub()
                    Dim a = Answers("FilterTBACT", Sub(f)
                                                       Dim t = CType(f, FilterTBACT)
                                                       t.OptSummary.Checked = True
                                                       t.OptDaily.Checked = True
                                                       t.SrtAct.Checked = True
                                                       t.SSCust.Checked = True
                                                       t.OptHours.Checked = True
                                                   End Sub)
                    a("DateRange") = Sub(f)
                                         CType(f, DateRange).TxtFromDate.Text = "02/03/2026"
                                         CType(f, DateRange).CmdOkay.PerformClick()
                                     End Sub
                    Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptOtherTBActSum.PerformClick(), a)
                    Assert.Equal({3D, 3D}, wb.NumbersIn(wb.RowOf("Smith, Jane")))
                End Sub,
                Sub(d)
                    For Each name In {"Activity.json", "ActivitySlip.json"}
                        Dim file = IO.Path.Combine(d, "TimeBilling", name)
                        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("fa338e06-ce57-5153-81b5-29c37631e649", "fa338e06-ce57-5153-81b5-29c37631e650").Replace("Consulting per hour"",""Type"":""Hourly", "Consulting per hour"",""Type"":""NonHourly"))
                    Next
                End Sub)
    End Sub

End Class
