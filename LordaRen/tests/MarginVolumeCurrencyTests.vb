Imports System.Windows.Forms
Imports LordaRen

' Jobs of margins (CSMGN, SPMGN and its chart), sales volumes (ITSVOL) and sales by
' currency details (SALCRD), each run from its menu item over the sample's year to March 2026.
Public Class MarginVolumeCurrencyTests
    Inherits JobTest

    ' The months April 2025 to March 2026, the chart type and the job's filter (the harness answers
    ' the print options and the tick boxes).
    Private Shared Function Answers(filter As String, fill As Action(Of Form)) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"DateRangeMth", Sub(f)
                                 Dim d = CType(f, DateRangeMth)
                                 d.FromMth.SelectedIndex = 0 : d.ToMth.SelectedIndex = 11
                                 Harness.DefaultAnswers("DateRangeMth")(f)
                             End Sub},
            {"ChartTypes", Sub(f) Harness.Click(f, "Exit_Renamed")},
            {filter, Sub(f)
                         fill(f)
                         Harness.Click(f, "Exit_Renamed")
                     End Sub}}
    End Function

    ' Sales, cost of sales and margin rows, sorted by name, all sales, no budget.
    Private Shared Sub MarginRows(f As Form)
        Dim m = CType(f, FilterCSMGN)
        m.ChkUseBgt.Checked = False : m.ChkMgnPercent.Checked = False : m.ChkItemOnly.Checked = False
        m.ChkSales.Checked = True : m.ChkCOS.Checked = True : m.ChkMgnValue.Checked = True
        m.OptCust.Checked = True : m.OptRight.Checked = True
    End Sub

    <Fact>
    Public Sub CustomerMarginsComeFromTheSales()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptCustMargins2.PerformClick(), Answers("FilterCSMGN", AddressOf MarginRows))
        ' Harbour Cafe: item invoice 590 (cost 300) in May, then 450, 100, 2500 and 400.
        Assert.Equal({0D, 590D, 450D, 100D, 0D, 2500D, 400D, 0D, 0D, 0D, 0D, 0D, 4040D}, wb.NumbersIn(wb.RowOf("Harbour Cafe Ltd")))
        ' The totals of all customers: sales, cost of sales and margin.
        Dim rows = wb.Sheets.Values.First(), gt = rows.FindIndex(Function(r) r(0) = "Grand Total")
        Assert.Equal({9420D, 2490D, 6930D}, rows.Skip(gt).Take(3).Select(Function(r) wb.NumbersIn(r).Last()))
    End Sub

    <Fact>
    Public Sub SalespersonMarginsChartComesFromTheSales()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuChartSPMargins.PerformClick(), Answers("FilterCSMGN", AddressOf MarginRows))
        ' Mary Jones: the three item invoices (4750), misc 100, professional 2750 and time billing 320.
        Assert.Equal(7920D, wb.NumbersIn(wb.RowOf("Jones, Mary")).Last())
        Assert.Equal(1450D, wb.NumbersIn(wb.RowOf("Taylor, John")).Last())
        Assert.Equal(50D, wb.NumbersIn(wb.RowOf("No Salesperson allocated")).Last())
        ' The chart's data: November's sales, cost of sales and margin of all salespeople.
        Assert.Equal({3800D, 2000D, 1800D}, wb.NumbersIn(wb.Sheets.Values.First().Last(Function(r) r.Contains("Nov"))))
    End Sub

    <Fact>
    Public Sub SalesVolumesComeFromTheItemSales()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptItemVol2.PerformClick(),
                                Answers("FilterITSVOL", Sub(f)
                                                            Dim v = CType(f, FilterITSVOL)
                                                            v.OptSortCustomer.Checked = True : v.SrtName.Checked = True
                                                            v.OptAverages.Checked = True : v.OptExclude.Checked = True
                                                            v.ChkOneLine.Checked = False : v.CmbField.SelectedIndex = 3
                                                        End Sub))
        ' Harbour Cafe's 10 WIDGET-A for 400; its Size field is not a number, so volume = units.
        Assert.Equal({10D, 10D, 400D, 40D, 40D}, wb.NumbersIn(wb.RowOf("Widget Standard")))
        Assert.Equal({58D, 58D, 4750D}, wb.NumbersIn(wb.RowOf("Grand Total")).Take(3))
    End Sub

    <Fact>
    Public Sub SalesByCurrencyDetailsListTheForeignItemLines()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptSalesbyCurrencyDetail.PerformClick(),
                                Answers("FilterCRYFormat", Sub(f) CType(f, FilterCRYFormat).OptDetail.Checked = True))
        ' Invoice 00000003: 40 WIDGET-B for AUD 3496, NZD 3800 then (0.92) and 3884.44 at today's
        ' rate from the rates service, 1 NZD = 0.90 AUD, as Sales by Currency values it.
        Assert.Equal({3D, 40D, 3496D, 3800D, 3884.44D, -84.44D}, wb.NumbersIn(wb.RowOf("WIDGET-B")))
    End Sub

End Class
