' Builds the heading block of a profit and loss worksheet page in Excel, for either the monthly
' layout (RptNo JBPLM or CTPLM) or the summary layout (JBPLS or CTPLS). DoNewPage first picks
' heading text, tab count and merge columns from the report type and module-level options. It then
' inserts a page break if one is due and calls ReportHeading with those values. Afterwards it
' writes one or two rows of column captions starting at XLRow, sets their widths, alignment and
' number formats, and moves XLRow past them. It shares all state through module fields, so the
' column letters and option flags must be set before it runs.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportJBPLM
    Private Sub DoNewPage()
        ' do new page
        TotLines = 0 : NewPage = -1
        ' Job reports head the page with the job definition; every other report number falls back
        ' to the category definition.
        If RptNo = "JBPLM" Or RptNo = "JBPLS" Then sHdg = JobDefinition Else sHdg = CategoryDefinition
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            If ExcelFile Then
                sX = "ABCDEFGHIJKL"
                J = 2
                ' The merge range widens as more months are shown. For example, NbrValidMths = 6
                ' passes the tests for 3 and 5 but not 8, so J = 4 and MergeCols becomes "DF"
                ' (letter 4 and letter 6 of sX).
                If NbrValidMths > 3 Then J = 3
                If NbrValidMths > 5 Then J = 4
                If NbrValidMths > 8 Then J = 5
                MergeCols = Mid(sX, J, 1) & Mid(sX, J + 2, 1)
            End If
            HdgText = sHdg & " Profit and Loss " : If UseLoading Then HdgText = HdgText & "- Loaded"
            ' The job name line is filled when a page is forced per job, when consolidating, or
            ' when one job is selected; otherwise it is cleared so a name from an earlier page is
            ' not carried over. The job code in brackets is dropped for consolidated output, since
            ' no single job applies.
            If NewPageFlag Or Consolidate Or sSelectedJob <> "" Then
                HdgText2 = sCrtJobName : If Not Consolidate Then HdgText2 = HdgText2 & " (" & sCrtJobCode & ")"
            Else
                HdgText2 = ""
            End If
            ' Consolidated reports replace the heading built above with ConsolidateReportHeading,
            ' including any "- Loaded" suffix.
            If Consolidate Then HdgText = ConsolidateReportHeading
            HdgTabs = 5
            ' In a one-line If, everything after the colon belongs to Then, so LastYearPCCol can
            ' only replace sX when PrintOneLastYear is set.
            If PrintOneLastYear Then sX = LastYearCol : If IncludePercentCols Then sX = LastYearPCCol
            ' Asc and Chr step to the next column letter, for example "K" gives "L". Only the
            ' first character of sX is read, so this works for single-letter columns only.
            N = Asc(sX) : N = N + 1 : sX = Chr(N)
        End If
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            ' The summary layout always merges columns B to E and uses fewer heading tabs than the
            ' monthly layout.
            MergeCols = "BE"
            HdgText = sHdg & " Profit and Loss " : If UseLoading Then HdgText = HdgText & "- Loaded"
            If NewPageFlag Or Consolidate Or sSelectedJob <> "" Then
                HdgText2 = sCrtJobName : If Not Consolidate Then HdgText2 = HdgText2 & " (" & sCrtJobCode & ")"
            Else
                HdgText2 = ""
            End If
            If Consolidate Then HdgText = ConsolidateReportHeading
            HdgTabs = 3
            N = Asc(sRightCol) : N = N + 1 : sX = Chr(N)
        End If
        ' With no heading due, NewPage goes back to 0 and no rows are written.
        If Not NeedHdg Then
            NewPage = 0
        Else
            ' A page break is added only when a new page per job is wanted and something is
            ' already on the sheet, so the first job does not start with an empty page. The break
            ' goes in the column just right of sRightCol, on the current row.
            If NewPageFlag And SomethingPrinted Then
                N = Asc(sRightCol) : N = N + 1 : sX = Chr(N)
                XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, sX))
                ' Scaling is switched from zoom to one page wide with no limit on height, so the
                ' printed pages keep the breaks added here.
                XLWS.PageSetup.Zoom = False : XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1
                NeedHdg = True : PageNbr = 0
            End If
            ' The heading text, tab count and merge columns prepared above are passed here, so
            ' they must be set before this call.
            ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
            ' If the user cancelled printing, no column captions are written.
            If PrtCancelled Then Exit Sub
            If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                If ExcelFile Then XLWS.Cells(XLRow, AccountCol).ColumnWidth = 25
                XLWS.Range("A" & XLRow & ":" & sRightCol & XLRow).Font.Bold = True
                ' Monthly columns get a two-row caption: a "Last Year" or "This Year" row, then
                ' month names, with "To Date" and "Total" added on the second row below.
                If ColumnsWeekly = False Then
                    If PrintOneLastYear Then
                        XLWS.Range(LastYearCol & XLRow, LastYearCol & XLRow).ColumnWidth = 10
                        XLWS.Range(LastYearCol & XLRow, LastYearCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, LastYearCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                        XLWS.Cells(XLRow, LastYearCol).Value = "Last Year"
                    End If
                    If PrintTwelveLastYear Then
                        XLWS.Range(LYTotalCol & XLRow, LYTotalCol & XLRow).ColumnWidth = 10
                        XLWS.Range(LYTotalCol & XLRow, LYTotalCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, LYTotalCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                        XLWS.Cells(XLRow, LYTotalCol).Value = "Last Year"
                    End If
                    XLWS.Range(TotalCol & XLRow, TotalCol & XLRow).ColumnWidth = 10
                    XLWS.Range(TotalCol & XLRow, TotalCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, TotalCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                    XLWS.Cells(XLRow, TotalCol).Value = "This Year"
                    XLRow = XLRow + 1
                    XLWS.Range("A" & XLRow & ":" & sRightCol & XLRow).Font.Bold = True
                    XLWS.Range("C" & XLRow & ":" & sRightCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    If PrintTwelveLastYear Then
                        ' The months start at FstMthPd and wrap after December. For example,
                        ' FstMthPd = 7 labels the twelve last-year columns 7 to 12, then 1 to 6.
                        M = FstMthPd - 1
                        For I = 1 To 12
                            M = M + 1 : If M > 12 Then M = 1
                            XLWS.Cells(XLRow, ValueLyMthCol(I)).Value = Mths(M)
                        Next
                    End If
                    MthNbr = FstMthPd - 1
                    For iNbr = 1 To 12
                        ' MthNbr follows the same wrap as above, while iNbr stays the column slot
                        ' from 1 to 12. Months that ValidMth rejects leave their slot without a
                        ' caption.
                        MthNbr = MthNbr + 1 : If MthNbr = 13 Then MthNbr = 1
                        If ValidMth(MthNbr) Then
                            sX = Mths(MthNbr)
                            ' When output goes to the printer, the Excel captions for the month
                            ' are skipped by jumping to the end of this If block.
                            If PrintToPrinter = True Then GoTo SkipPeriod
                            XLWS.Range(ValueCol(iNbr) & XLRow & ":" & ValueCol(iNbr) & XLRow).ColumnWidth = 10
                            XLWS.Range(ValueCol(iNbr) & XLRow & ":" & ValueCol(iNbr) & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                            XLWS.Cells(XLRow, ValueCol(iNbr)).Value = sX
                            If IncludePercentCols Then
                                ' The percentage format is applied to the whole column, so data
                                ' rows written later show as percentages too.
                                XLWS.Columns(PercentageCol(iNbr) & ":" & PercentageCol(iNbr)).NumberFormat = PercentFormat
                                XLWS.Range(PercentageCol(iNbr) & XLRow & ":" & PercentageCol(iNbr) & XLRow).ColumnWidth = 7
                                XLWS.Range(PercentageCol(iNbr) & XLRow & ":" & PercentageCol(iNbr) & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                                XLWS.Cells(XLRow, PercentageCol(iNbr)).Value = " % "
                            End If
SkipPeriod:
                        End If
                    Next
                Else
                    ' In the weekly layout a slot is used only when WeekEnd holds a value for it.
                    ' The first row says "Week" and the second row gives that week's end date.
                    XLWS.Range("A" & XLRow & ":" & sRightCol & XLRow).Font.Bold = True
                    MthNbr = 0
                    For iNbr = 1 To 12
                        MthNbr = MthNbr + 1
                        If WeekEnd(MthNbr) <> "" Then
                            sX = "Week"
                            XLWS.Range(ValueCol(iNbr) & XLRow & ":" & ValueCol(iNbr) & XLRow).ColumnWidth = 10
                            XLWS.Range(ValueCol(iNbr) & XLRow & ":" & ValueCol(iNbr) & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                            XLWS.Cells(XLRow, ValueCol(iNbr)).Value = sX
                            If IncludePercentCols Then
                                XLWS.Columns(PercentageCol(iNbr) & ":" & PercentageCol(iNbr)).NumberFormat = PercentFormat
                                XLWS.Range(PercentageCol(iNbr) & XLRow & ":" & PercentageCol(iNbr) & XLRow).ColumnWidth = 7
                                XLWS.Range(PercentageCol(iNbr) & XLRow & ":" & PercentageCol(iNbr) & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                                XLWS.Cells(XLRow, PercentageCol(iNbr)).Value = " % "
                            End If
                        End If
                    Next
                    XLWS.Cells(XLRow, TotalCol).Value = "This Year"
                    If PrintOneLastYear Then XLWS.Cells(XLRow, LastYearCol).Value = "Last Year"
                    XLRow = XLRow + 1
                    MthNbr = 0
                    For iNbr = 1 To 12
                        MthNbr = MthNbr + 1
                        If WeekEnd(MthNbr) <> "" Then
                            ' MthNbr and iNbr both count 1 to 12 together here, so WeekEnd(iNbr)
                            ' is the same entry that was tested. A value laid out as YYYYMMDD is
                            ' rewritten as DD/MM/YYYY.
                            sX = Right(WeekEnd(iNbr), 2) & "/" & Mid$(WeekEnd(iNbr), 5, 2) & "/" & Left(WeekEnd(iNbr), 4)
                            ' The leading apostrophe makes Excel store the date as text, so it is
                            ' not turned into a date value or reformatted.
                            XLWS.Cells(XLRow, ValueCol(iNbr)).Value = "'" & sX
                            If IncludePercentCols Then
                                XLWS.Cells(XLRow, PercentageCol(iNbr)).Value = " % "
                            End If
                        End If
                    Next
                End If
                ' These captions go on the second caption row in both the monthly and weekly
                ' layouts.
                XLWS.Range(TotalCol & XLRow, TotalCol & XLRow).ColumnWidth = 10
                XLWS.Range(TotalCol & XLRow, TotalCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, TotalCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                XLWS.Cells(XLRow, TotalCol).Value = "To Date"
                If IncludePercentCols Then
                    XLWS.Range(TotalPCCol & XLRow, TotalPCCol & XLRow).ColumnWidth = 7
                    XLWS.Range(TotalPCCol & XLRow, TotalPCCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, TotalPCCol).Value = " % "
                End If
                If PrintOneLastYear Then
                    XLWS.Range(LastYearCol & XLRow, LastYearCol & XLRow).ColumnWidth = 10
                    XLWS.Range(LastYearCol & XLRow, LastYearCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, LastYearCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                    XLWS.Cells(XLRow, LastYearCol).Value = "To Date"
                    If IncludePercentCols Then
                        XLWS.Range(LastYearPCCol & XLRow, LastYearPCCol & XLRow).ColumnWidth = 7
                        XLWS.Range(LastYearPCCol & XLRow, LastYearPCCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, LastYearPCCol).Value = " % "
                    End If
                End If
                If PrintTwelveLastYear Then
                    XLWS.Range(LYTotalCol & XLRow, LYTotalCol & XLRow).ColumnWidth = 10
                    XLWS.Range(LYTotalCol & XLRow, LYTotalCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, LYTotalCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                    XLWS.Cells(XLRow, LYTotalCol).Value = "Total"
                End If
                ' XLRow moves past the caption rows before DrawExcelLinePLM runs, so its line is
                ' drawn below them.
                XLRow = XLRow + 1
                DrawExcelLinePLM()
            End If
            ' The summary layout has one caption row: account code and name, the selected period,
            ' and optionally a year-to-date or last-year column, each with a "% of Sales" column
            ' when IncludePercentCols is set.
            If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                XLWS.Range("A" & XLRow & ":" & sRightCol & XLRow).Font.Bold = True
                XLWS.Cells(XLRow, AcCodeCol).Value = "Account No."
                XLWS.Cells(XLRow, AccountCol).Value = "Account Name"
                If IncludePercentCols Then
                    XLWS.Range(AccountCol & XLRow & ":" & AccountCol & XLRow).ColumnWidth = 25
                    XLWS.Range(ActPdCol & XLRow & ":" & ActPdCol & XLRow).ColumnWidth = 11
                    XLWS.Range(ActPdCol & XLRow & ":" & ActPdCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Range(ActPdPcntCol & XLRow & ":" & ActPdPcntCol & XLRow).ColumnWidth = 8
                    XLWS.Range(ActPdPcntCol & XLRow & ":" & ActPdPcntCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    ' The currency format has three sections: positive, negative in brackets, and
                    ' zero. IncludeCents only decides whether two decimals are shown.
                    If IncludeCents Then
                        XLWS.Columns(ActPdCol & ":" & ActPdCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                    Else
                        XLWS.Columns(ActPdCol & ":" & ActPdCol).NumberFormat = "$###,##0;($###,##0);$0"
                    End If
                    XLWS.Cells(XLRow, ActPdCol).Value = "Selected Period"
                    XLWS.Columns(ActPdPcntCol & ":" & ActPdPcntCol).NumberFormat = PercentFormat
                    XLWS.Cells(XLRow, ActPdPcntCol).Value = "% of Sales"
                    ' sX2 always holds the rightmost caption column written so far, which sets
                    ' where the border below ends.
                    sX2 = ActPdPcntCol
                    ' YTD takes the column caption over last year when both flags are set, because
                    ' PrintYTD is tested first.
                    If PrintYTD Or PrintPLSLastYear Then
                        If IncludeCents Then
                            XLWS.Columns(ActYtdCol & ":" & ActYtdCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                        Else
                            XLWS.Columns(ActYtdCol & ":" & ActYtdCol).NumberFormat = "$###,##0;($###,##0);$0"
                        End If
                        XLWS.Range(ActYtdCol & XLRow & ":" & ActYtdCol & XLRow).ColumnWidth = 11
                        XLWS.Range(ActYtdCol & XLRow & ":" & ActYtdCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Range(ActYtdPcntCol & XLRow & ":" & ActYtdPcntCol & XLRow).ColumnWidth = 8
                        XLWS.Range(ActYtdPcntCol & XLRow & ":" & ActYtdPcntCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        If PrintYTD Then
                            XLWS.Cells(XLRow, ActYtdCol).Value = "Year To Date"
                        Else
                            XLWS.Cells(XLRow, ActYtdCol).Value = "Last Year"
                        End If
                        XLWS.Columns(ActYtdPcntCol & ":" & ActYtdPcntCol).NumberFormat = PercentFormat
                        XLWS.Cells(XLRow, ActYtdPcntCol).Value = "% of Sales"
                        sX2 = ActYtdPcntCol
                    End If
                Else
                    XLWS.Range(AccountCol & XLRow & ":" & AccountCol & XLRow).ColumnWidth = 25
                    XLWS.Range(ActPdCol & XLRow & ":" & ActPdCol & XLRow).ColumnWidth = 13
                    XLWS.Range(ActPdCol & XLRow & ":" & ActPdCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                    If IncludeCents Then
                        XLWS.Columns(ActPdCol & ":" & ActPdCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                    Else
                        XLWS.Columns(ActPdCol & ":" & ActPdCol).NumberFormat = "$###,##0;($###,##0);$0"
                    End If
                    XLWS.Cells(XLRow, ActPdCol).Value = "Selected Period"
                    sX2 = ActPdCol
                    If PrintYTD Or PrintPLSLastYear Then
                        XLWS.Range(ActYtdCol & XLRow & ":" & ActYtdCol & XLRow).ColumnWidth = 13
                        XLWS.Range(ActYtdCol & XLRow & ":" & ActYtdCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
                        If IncludeCents Then
                            XLWS.Columns(ActYtdCol & ":" & ActYtdCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                        Else
                            XLWS.Columns(ActYtdCol & ":" & ActYtdCol).NumberFormat = "$###,##0;($###,##0);$0"
                        End If
                        If PrintYTD Then
                            XLWS.Cells(XLRow, ActYtdCol).Value = "Year To Date"
                        Else
                            XLWS.Cells(XLRow, ActYtdCol).Value = "Last Year"
                        End If
                        ' The loading factor caption appears only in the layout without
                        ' percentages, and only when a YTD or last-year column is also printed.
                        If UseLoading And DisplayLoadingPC Then
                            XLWS.Cells(XLRow, LoadingCol).Value = "Loading Factor"
                        End If
                        sX2 = ActYtdCol
                    End If
                End If
                XLRow = XLRow + 1
                ' XLRow has already been advanced, so XLRow - 1 is the caption row. The bottom
                ' border runs from AcCodeCol to sX2.
                XLWS.Range(XLWS.Cells(XLRow - 1, AcCodeCol), XLWS.Cells(XLRow - 1, sX2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            End If
            ' When only subtotals are printed, PrintSpace is called with the line count before the
            ' first data row.
            If SubTotalsOnly Then PrintSpace(TotLines)
        End If
    End Sub
End Module
