Imports System.Windows.Forms
Imports LordaRen

' Jobs JBPROF, JBORD, JBRSLT, JBWMGN and JBTRN, each run from its menu item against the
' sample company file for job J100 (Harbour Cafe Fitout), over the financial year April 2025 to
' March 2026 unless a test ends it earlier.
Public Class JobReportsTests
    Inherits JobTest

    ''' <summary>The dates, the report's own options (then OK), and the job (J100) and category NTH ticked.</summary>
    Private Shared Function Answers(filter As String, fill As Action(Of Form), Optional toMonth As Integer = 11, Optional job As String = "J100") As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"DateRangeMth", Sub(f)
                                 Dim d = CType(f, DateRangeMth)
                                 d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(x) CStr(x).EndsWith("2026"))
                                 d.FromMth.SelectedIndex = 0
                                 d.ToMth.SelectedIndex = toMonth
                                 d.CmdOkay.PerformClick()
                             End Sub},
            {filter, Sub(f)
                         fill(f)
                         Harness.Click(f, "Exit_Renamed")
                     End Sub},
            {"FilterTickBoxes", Sub(f)
                                    Dim t = CType(f, FilterTickBoxes)
                                    For i = 0 To t.LstGroup.Items.Count - 1
                                        Dim s = t.LstGroup.Items(i).ToString()
                                        t.LstGroup.SetItemChecked(i, s.StartsWith(job) Or s.StartsWith("NTH"))
                                    Next
                                    Harness.Click(f, "Exit_Renamed")
                                End Sub}}
    End Function

    <Fact>
    Public Sub JobProfitabilityGivesTheJobsProfit()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJobProf.PerformClick(),
                                Answers("FilterJBPROF", Sub(f)
                                                            Dim p = CType(f, FilterJBPROF)
                                                            p.OptSelJob.Checked = True : p.ChkLookBack.Checked = False
                                                        End Sub))
        ' Income, cost of sales, gross profit, expenses, net profit, profit %.
        Assert.Equal({3940D, 340D, 3600D, 1205D, 2395D, 60.79D}, wb.NumbersIn(wb.RowOf("J100")))
    End Sub

    <Fact>
    Public Sub JobBudgetComparisonAddsTheOpenOrders()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJobOrders.PerformClick(),
                                Answers("FilterJBOrd", Sub(f)
                                                           Dim o = CType(f, FilterJBOrd)
                                                           o.OptSummary.Checked = True : o.ChkSales.Checked = True : o.ChkPurchases.Checked = True
                                                       End Sub))
        ' Sales - Services: budget 2500, actual 3350, on order 400 + 900, total, variance.
        Assert.Equal({2500D, 3350D, 1300D, 4650D, -2150D}, wb.NumbersIn(wb.RowOf("4-2000")))
    End Sub

    <Fact>
    Public Sub JobResultsSetsTheJobsExpensesAgainstItsSales()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJobRslts.PerformClick(),
                                Answers("FilterJBRSLT", Sub(f) CType(f, FilterJBRSLT).OptJob.Checked = True, job:="J200"))
        ' J200: sales 1,780; cost of sales the 190 of goods sold on invoice 00000002, not the 1,000 of
        ' stock bill 00000002; expenses bill 00000006 (300) and the depreciation journal GJ000002 (125).
        Assert.Equal({1780D, 190D, 425D, 1165D}, wb.NumbersIn(wb.RowOf("Grand Total")))
    End Sub

    <Fact>
    Public Sub JobSalesGroupsTheJobByCategory()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJonWMGN.PerformClick(),
                                Answers("FilterJBWMGN", Sub(f)
                                                            Dim w = CType(f, FilterJBWMGN)
                                                            w.OptJob.Checked = True : w.ChkCatgy.Checked = True
                                                            w.ChkBank.Checked = True : w.ChkInclPurch.Checked = True
                                                            w.TxtBack.Text = "" : w.TxtForward.Text = ""
                                                        End Sub, 5))
        ' April to September, category NTH: invoices 00000001, 00000004, 00000006 and SM000003.
        Assert.Equal({3540D, 0D, 60D, 3480D}, wb.NumbersIn(wb.RowOf("NTH Total")))
    End Sub

    <Fact>
    Public Sub JobTransactionsTotalsTheJobsDebitsAndCredits()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptJobTrn.PerformClick(),
                                Answers("FilterJBTRN", Sub(f)
                                                           Dim t = CType(f, FilterJBTRN)
                                                           t.OptPL.Checked = True : t.OptSortJob.Checked = True : t.ChkAcCol.Checked = True
                                                           t.ChkAll.Checked = True
                                                           t.ChkSaleOrd.Checked = False : t.ChkPurchOrd.Checked = False : t.ChkSaleQuotes.Checked = False
                                                       End Sub))
        ' Debits: cost of sales 340, expenses 120 + 60 + 900, journal 125; credits: sales 3940.
        Assert.Equal({1545D, 3940D}, wb.NumbersIn(wb.RowOf("Grand Total")))
    End Sub

End Class
