' Builds the salesperson sales chart for the report workbook. A new worksheet is inserted ahead of
' the first sheet and DoNewPage is called. The sheets are renamed Data Sheet and Chart Sheet. A
' chart is built from the chart rows of the data sheet, styled, moved onto the first worksheet and
' sized by the number of salespeople. Any failure ends in one OK/Cancel message box.
Imports Microsoft.Office.Interop
Partial Module ReportSPSales

    Private Sub MakeSPSalesChart()
        Try
            ' The first argument of Sheets.Add is Before, so the new sheet becomes item 1; the
            ' lines below fetch it by the name Sheet2.
            AllCommonStuff.XLWB.Sheets.Add(AllCommonStuff.XLWB.Sheets.Item(1))
            Dim XLWSngl As Object = AllCommonStuff.XLWB.Sheets.Item("Sheet2")
            AllCommonStuff.XLWS = CType(AllCommonStuff.XLWB.Sheets.Item("Sheet2"), Excel.Worksheet)
            AllCommonStuff.XLWS.Activate()
            AllCommonStuff.HopOutOfNewPage = CShort(-1)
            AllCommonStuff.PageNbr = CShort(0)
            AllCommonStuff.NeedHdg = CShort(-1)
            AllCommonStuff.XLRow = CShort(1)
            AllCommonStuff.SomethingPrinted = CShort(0)
            DoNewPage()

            AllCommonStuff.sLastCol = "B"
            AllCommonStuff.XLWB.Sheets("Sheet1").Name = "Data Sheet"
            AllCommonStuff.XLWB.Sheets("Sheet2").Name = "Chart Sheet"

            AllCommonStuff.ChartNbr = CShort(0)
            AllCommonStuff.NHeight = CShort(300)
            AllCommonStuff.NLeft = CShort(30)
            AllCommonStuff.NTop = CShort(150)

            'Assumes that data w/ labels appear in these rows of the active worksheet.
            AllCommonStuff.FirstRow = CShort(Val(AllCommonStuff.sFirstRowChart))
            AllCommonStuff.LastRow = CInt(Val(AllCommonStuff.sLastRowChart))
            ' For example, first column A with chart rows 5 and 12 gives A5:B12, two columns of
            ' labels and values.
            AllCommonStuff.sRange = AllCommonStuff.sFirstCol & AllCommonStuff.sFirstRowChart & ":" & AllCommonStuff.sLastCol & AllCommonStuff.sLastRowChart

            AllCommonStuff.BarChart = CType(AllCommonStuff.XLWB.Charts.Add(), Excel.Chart)
            With AllCommonStuff.BarChart
                .SetSourceData(AllCommonStuff.XLWB.Worksheets("Data Sheet").Range(AllCommonStuff.sRange))
                ' Clustered bar is the default; only COLUMN, LINE or PIE replace it, so any other
                ' type string keeps bars.
                .ChartType = Excel.XlChartType.xlBarClustered
                If AllCommonStuff.ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If AllCommonStuff.ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLineMarkers
                If AllCommonStuff.ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie
                .HasTitle = True
                AllCommonStuff.sX = "Salesperson Sales" & vbCrLf
                AllCommonStuff.sX = AllCommonStuff.sX & AllCommonStuff.ReportDate
                .ChartTitle.Text = AllCommonStuff.sX
                .ChartTitle.Font.Size = 12
                .ChartTitle.Font.Color = Drawing.ColorTranslator.ToOle(Drawing.Color.BlueViolet)
                .HasLegend = True
                .Legend.Font.ColorIndex = 5
                .Legend.Font.Size = 12
                .PlotBy = Excel.XlRowCol.xlColumns
                With .SeriesCollection(1)
                    .HasDataLabels = True
                End With
                ' For pie charts N holds the row span, so rows 5 to 12 give 7.
                If AllCommonStuff.ChartType = "PIE" Then AllCommonStuff.N = AllCommonStuff.LastRow - AllCommonStuff.FirstRow
            End With

            AllCommonStuff.sX = AllCommonStuff.XLWB.Worksheets(1).Name
            ' Worksheets(1) is the inserted sheet, so the chart is embedded there.
            AllCommonStuff.BarChart.Location(Excel.XlChartLocation.xlLocationAsObject, AllCommonStuff.sX)

            AllCommonStuff.ChartNbr += 1
            ' The embedded chart is found by the name Chart 1; its width grows 50 points per
            ' salesperson, so four give 300.
            With XLWSngl.ChartObjects("Chart " & AllCommonStuff.ChartNbr).Chart
                .Parent.Width = 100 + (50 * NbrSPersons)
                .Parent.Height = AllCommonStuff.NHeight
                .Parent.Left = AllCommonStuff.NLeft
                .parent.top = AllCommonStuff.NTop
            End With
        Catch ex As Exception
            ' N keeps the button clicked; the exception detail is not shown.
            AllCommonStuff.N = MsgBox("We have a problem finalising the chart", MsgBoxStyle.OkCancel)
        Finally
        End Try
    End Sub

End Module
