' Writes the Excel sheet for the job report: a heading with column titles at a page start, and a
' total cell (plus an optional percentage) for each figure line. DoNewPage writes the titles and,
' for a job list with jobs across, names the figure rows and records which sheet row holds each
' one. PrintLineTotal writes into the column after the per-job columns. Both methods move the
' shared XLRow forward, so each one writes below what the other last wrote.
Partial Module ReportJBCOMP

    Private Sub PrintLineTotal(ByRef TotalLineV As Decimal)
        ' A zero total writes nothing and leaves XLRow unchanged, so the next line reuses the same
        ' row.
        If TotalLineV <> 0 Then
            FmtStr = Str(TotalLineV)
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtAcBal = FmtStr

            XLWS.Cells(XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal

            If IncludePercentCols Then
                ' Divides the line total by the total sales at TotJobSub+1; for example, 250
                ' against 1000 gives 25.
                TotV = JobTotSales(TotJobSub + 1)
                If TotalLineV <> 0 And TotV <> 0 Then

                    Pcnt = (TotalLineV / TotV) * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    sCrtPC = Space(6) & FmtStr
                Else
                    FmtStr = "0"
                    PreparePercent(FmtStr)
                    sCrtPC = FmtStr
                    ' Clears the zero percentage cell when SpacesforZeroValues is set.
                    If SpacesforZeroValues <> 0 Then
                        sCrtPC = ""
                    End If
                End If

                XLWS.Cells(XLRow, PercentageCol(TotSortedJobs + 1)).Value = sCrtPC
            End If

            XLRow += 1
            ' TotalLineV is passed ByRef, so this clears the caller's running total before its
            ' next line.
            TotalLineV = 0
        End If
    End Sub

    ''' <summary>
    ''' This module's own page start, as each sibling report module has. Excel output gets one
    ''' heading: a later page change only clears NewPage.
    ''' HopOutOfNewPage (the chart sheet) writes the report heading alone. Otherwise the column
    ''' titles of the layout set above follow; with jobs across, the figure rows are named and
    ''' IncRow to SurplusRow set.
    ''' </summary>
    Private Sub DoNewPage()
        If SomethingPrinted And NeedHdg = 0 Then NewPage = 0 : Exit Sub
        TotLines = 0
        If RptNo = "JBCOL" Then HdgText = "Job Comparison" Else HdgText = "Job List"
        MergeCols = "BD"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancelled print stops here, before any title cell is written or XLRow is moved.
        If PrtCancelled Then Exit Sub
        If HopOutOfNewPage Then HopOutOfNewPage = False : Exit Sub
        If RptNo = "JBLIST" And ShowJobsColumn = 0 Then
            If InclJobCode Then XLWS.Cells(XLRow, JobCodeCol).Value = "Job No"
            If InclJobName Then XLWS.Cells(XLRow, JobNameCol).Value = "Job Name"
            For I = 1 To ColNbr
                ' Turns the left column letter into a column number; with sLeftCol "C", I=1 gives
                ' 67-65+1 = 3, which is column C.
                XLWS.Cells(XLRow, Asc(sLeftCol) - 65 + I).Value = ColumnName(I)
            Next I
        Else
            For I = 1 To TotSortedJobs
                XLWS.Cells(XLRow, ValueCol(I)).Value = RptJobCode(I)
                If IncludePercentCols And RptNo = "JBCOL" Then XLWS.Cells(XLRow, PercentageCol(I)).Value = "%"
            Next I
            XLWS.Cells(XLRow, ValueCol(TotSortedJobs + 1)).Value = "Total"
        End If
        XLRow += 1
        ' Only the figures that are included get a row, so an excluded figure leaves no gap.
        If RptNo = "JBLIST" And ShowJobsColumn Then
            If InclInc Then IncRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Income" : XLRow += 1
            If InclCos Then CosRow = XLRow : XLWS.Cells(XLRow, "A").Value = "COS" : XLRow += 1
            If InclGP Then GPRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Gross Profit" : XLRow += 1
            If InclExp Then ExpRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Expenses" : XLRow += 1
            If InclNP Then NPRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Net Profit" : XLRow += 1
            If InclOInc Then OIncRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Other Income" : XLRow += 1
            If InclOexp Then OExpRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Other Expenses" : XLRow += 1
            If InclSurplus Then SurplusRow = XLRow : XLWS.Cells(XLRow, "A").Value = "Surplus" : XLRow += 1
        End If
    End Sub
End Module
