' Writes the closing rows of each account section of a job-comparison report to an Excel
' worksheet, with one value column per sorted job and a final all-jobs column. ExcelSubTots is
' given a section code (4, 5, 6, 8 or 9). It adds up that section's per-job totals, keeps the sum
' in the matching SectionTotal variable, and writes a subtotal row when the sum is non-zero. For
' section 5 it may add Gross Profit rows, for section 6 Net Profit rows, and when Finishing is set
' a Net Surplus row, each with a Contribution % row under it. Every row is written at the shared
' AllCommonStuff.XLRow, which this code moves down as it writes.
Partial Module ReportJBCOMP

    ''' <summary>
    ''' Takes a section code and writes that section's subtotal row, then any derived profit rows.
    ''' sLastLD is only read, never assigned. The profit labels read SectionTotal4, 5 and 6, which
    ''' are only set by earlier calls with those codes. So sections must be processed in order 4, 5,
    ''' 6, 8, 9 before the gross, net and surplus tests give current results.
    ''' </summary>
    Private Sub ExcelSubTots(ByRef sLastLD As String)
        ' First pass only sums the section across jobs so the code can tell whether the section is
        ' empty before writing anything.
        AllCommonStuff.TempTot = 0
        For AllCommonStuff.ColNbr = 1 To TotSortedJobs
            ' Only codes 4, 5, 6, 8 and 9 select an array. With any other code, XAmt keeps
            ' whatever value it last held on each pass.
            If sLastLD = "4" Then
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr)
            End If
            If sLastLD = "5" Then
                AllCommonStuff.XAmt = RptJobTot5(AllCommonStuff.ColNbr)
            End If
            If sLastLD = "6" Then
                AllCommonStuff.XAmt = RptJobTot6(AllCommonStuff.ColNbr)
            End If
            If sLastLD = "8" Then
                AllCommonStuff.XAmt = RptJobTot8(AllCommonStuff.ColNbr)
            End If
            If sLastLD = "9" Then
                AllCommonStuff.XAmt = RptJobTot9(AllCommonStuff.ColNbr)
            End If
            AllCommonStuff.TempTot += AllCommonStuff.XAmt
        Next AllCommonStuff.ColNbr
        ' The section's sum is stored here even when it is zero and no row is written. The Gross
        ' Profit, Net Profit and Net Surplus label tests depend on these stored values.
        If sLastLD = "4" Then
            SectionTotal4 = AllCommonStuff.TempTot
        End If
        If sLastLD = "5" Then
            SectionTotal5 = AllCommonStuff.TempTot
        End If
        If sLastLD = "6" Then
            SectionTotal6 = AllCommonStuff.TempTot
        End If
        If sLastLD = "8" Then
            SectionTotal8 = AllCommonStuff.TempTot
        End If
        If sLastLD = "9" Then
            SectionTotal9 = AllCommonStuff.TempTot
        End If


        ' A section whose jobs net to exactly zero gets no subtotal row and no row advance. The
        ' later profit blocks also test TempTot, so they are skipped too for sections 5 and 6.
        If AllCommonStuff.TempTot <> 0 Then
            ' At print level 1 the subtotal row only carries the section name in column A. At
            ' higher levels the row is instead preceded by a drawn line and shaded from sLeftCol
            ' to sRightCol with the configured RGB colour.
            If AllCommonStuff.PrintLevel = 1 Then
                If sLastLD = "4" Then
                    sTitle = "Income"
                End If
                If sLastLD = "5" Then
                    sTitle = "Cost of Sales"
                End If
                If sLastLD = "6" Then
                    sTitle = "Expenses"
                End If
                If sLastLD = "8" Then
                    sTitle = "Other Income"
                End If
                If sLastLD = "9" Then
                    sTitle = "Other Expenses"
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sTitle
            Else
                DrawExcelLine()
                With AllCommonStuff.XLWS
                    .Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLeftCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
                End With
            End If
            ' The loop recomputes the same sum while writing cells, so TempTot again holds the
            ' section total when the loop ends.
            AllCommonStuff.TempTot = 0
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                If sLastLD = "4" Then
                    AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr)
                End If
                If sLastLD = "5" Then
                    AllCommonStuff.XAmt = RptJobTot5(AllCommonStuff.ColNbr)
                End If
                If sLastLD = "6" Then
                    AllCommonStuff.XAmt = RptJobTot6(AllCommonStuff.ColNbr)
                End If
                If sLastLD = "8" Then
                    AllCommonStuff.XAmt = RptJobTot8(AllCommonStuff.ColNbr)
                End If
                If sLastLD = "9" Then
                    AllCommonStuff.XAmt = RptJobTot9(AllCommonStuff.ColNbr)
                End If
                ' Str gives a leading space for non-negative numbers. PrepareFigs is then given
                ' the text together with the shared format settings, and FmtStr is read back as
                ' the cell text.
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
                sCrtAcBal = AllCommonStuff.FmtStr
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = sCrtAcBal
                ' A job's percentage is its amount over that job's sales figure. RptJobSub maps
                ' the report column to its index in JobTotSales. For example, 250 against sales of
                ' 1000 gives 25.
                If AllCommonStuff.IncludePercentCols = True Then
                    AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.ColNbr)
                    AllCommonStuff.TotV = JobTotSales(AllCommonStuff.JobSub)
                    ' Both operands are checked so the division is never by zero. A zero amount or
                    ' zero sales shows a formatted "0", or a blank cell when SpacesforZeroValues
                    ' is non-zero.
                    If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TotV <> 0 Then
                        Pcnt = AllCommonStuff.XAmt / AllCommonStuff.TotV * 100
                        ' LTrim drops the sign space that Str adds, so Pcnt 25 becomes "25" before
                        ' PreparePercent. The non-zero result is then padded with six leading
                        ' spaces; the zero case is not.
                        AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                    Else
                        AllCommonStuff.FmtStr = "0"
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                        If AllCommonStuff.SpacesforZeroValues <> 0 Then
                            AllCommonStuff.sCrtPC = ""
                        End If
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.sCrtPC
                End If
                AllCommonStuff.TempTot += AllCommonStuff.XAmt
            Next AllCommonStuff.ColNbr
            AllCommonStuff.FmtStr = Str(AllCommonStuff.TempTot)
            PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
            sCrtAcBal = AllCommonStuff.FmtStr
            ' The all-jobs total goes one column past the last job, at ValueCol(TotSortedJobs +
            ' 1).
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal
            If AllCommonStuff.IncludePercentCols = True Then
                ' The all-jobs sales figure is read from JobTotSales at TotJobSub + 1.
                AllCommonStuff.TotV = JobTotSales(TotJobSub + 1)
                If AllCommonStuff.TempTot <> 0 And AllCommonStuff.TotV <> 0 Then
                    Pcnt = AllCommonStuff.TempTot / AllCommonStuff.TotV * 100
                    AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                Else
                    AllCommonStuff.FmtStr = "0"
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                    If AllCommonStuff.SpacesforZeroValues <> 0 Then
                        AllCommonStuff.sCrtPC = ""
                    End If
                End If
                ' After the For loop, ColNbr is one past TotSortedJobs, so this writes to the
                ' total percent column. If TotSortedJobs is below 1 the loop never runs and ColNbr
                ' is 1.
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.sCrtPC
            End If
            ' Print levels above 1 leave an extra blank row under the subtotal.
            AllCommonStuff.XLRow += 1
            If AllCommonStuff.PrintLevel > 1 Then
                AllCommonStuff.XLRow += 1
            End If
        End If

        ' TempTot here still holds the cost-of-sales total from the section loops. So Gross Profit
        ' is written only when both income and cost of sales were found and cost of sales did not
        ' net to zero.
        If sLastLD = "5" And AllCommonStuff.Found4 And AllCommonStuff.Found5 And AllCommonStuff.TempTot <> 0 Then
            ' Gross Profit Line

            If AllCommonStuff.PrintLevel > 1 Then
                DrawExcelLine()
            End If
            sTitle = "Gross Profit"
            ' The label test uses the stored section totals, not the per-job figures below. For
            ' example, income 800 less cost of sales 1000 gives -200 and the label "Gross
            ' Profit/Loss".
            If SectionTotal4 - SectionTotal5 < 0 Then
                sTitle = sTitle & "/Loss"
            End If
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sTitle
            AllCommonStuff.TempTot = 0
            With AllCommonStuff.XLWS
                .Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLeftCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
            End With
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                ' Each job's gross profit is income minus cost of sales for that column, e.g. 1200
                ' - 700 = 500.
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr)
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
                sCrtAcBal = AllCommonStuff.FmtStr
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = sCrtAcBal
                If AllCommonStuff.IncludePercentCols = True Then
                    AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.ColNbr)
                    AllCommonStuff.TotV = JobTotSales(AllCommonStuff.JobSub)
                    If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TotV <> 0 Then
                        Pcnt = AllCommonStuff.XAmt / AllCommonStuff.TotV * 100
                        AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                    Else
                        AllCommonStuff.FmtStr = "0"
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                        If AllCommonStuff.SpacesforZeroValues <> 0 Then
                            AllCommonStuff.sCrtPC = ""
                        End If
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.sCrtPC
                End If
                AllCommonStuff.TempTot += AllCommonStuff.XAmt
            Next AllCommonStuff.ColNbr
            AllCommonStuff.FmtStr = Str(AllCommonStuff.TempTot)
            PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
            sCrtAcBal = AllCommonStuff.FmtStr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal
            If AllCommonStuff.IncludePercentCols = True Then
                AllCommonStuff.TotV = JobTotSales(TotJobSub + 1)
                If AllCommonStuff.TempTot <> 0 And AllCommonStuff.TotV <> 0 Then
                    Pcnt = AllCommonStuff.TempTot / AllCommonStuff.TotV * 100
                    AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                Else
                    AllCommonStuff.FmtStr = "0"
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                    If AllCommonStuff.SpacesforZeroValues <> 0 Then
                        AllCommonStuff.sCrtPC = ""
                    End If
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(TotSortedJobs + 1)).Value = AllCommonStuff.sCrtPC
            End If
            ' Only one row is advanced here, because the Contribution % row sits directly under
            ' the Gross Profit row.
            AllCommonStuff.XLRow += 1

            ' Contribution cents in the revenue $
            AllCommonStuff.TempTot = 0
            ' This total is the same all-jobs gross profit just written. It is rebuilt because the
            ' loop that follows reuses XAmt for each job's share.
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.TempTot = AllCommonStuff.TempTot + RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr)
            Next AllCommonStuff.ColNbr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Contribution %"
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr)
                ' Each job's share is its gross profit over the all-jobs gross profit. For
                ' example, jobs of 300 and 700 against 1000 give 30 and 70. A zero job figure or a
                ' zero total shows 0 and avoids dividing by zero.
                If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TempTot <> 0 Then
                    ' calculate the 'cents'
                    AllCommonStuff.XAmt = AllCommonStuff.XAmt / AllCommonStuff.TempTot * 100
                Else
                    AllCommonStuff.XAmt = 0
                End If
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PreparePercent(AllCommonStuff.FmtStr)
                ' A zero share is blanked when SpacesforZeroValues is set. Because PreparePercent
                ' has already run, this replaces the formatted text.
                If AllCommonStuff.XAmt = 0 And AllCommonStuff.SpacesforZeroValues Then
                    AllCommonStuff.FmtStr = ""
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.FmtStr
            Next AllCommonStuff.ColNbr
            ' The total column of a Contribution % row is always 100, set as a number and turned
            ' into text before PreparePercent formats it.
            AllCommonStuff.FmtStr = 100
            PreparePercent(AllCommonStuff.FmtStr)
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = AllCommonStuff.FmtStr
            ' Two rows are advanced, leaving a gap after the Contribution % row.
            AllCommonStuff.XLRow += 2
        End If

        ' TempTot holds the expenses total here, so Net Profit is written only when income and
        ' expenses were found and expenses did not net to zero. Whether cost of sales was found is
        ' not tested; RptJobTot5 is subtracted regardless.
        If sLastLD = "6" And AllCommonStuff.Found4 And AllCommonStuff.Found6 And AllCommonStuff.TempTot <> 0 Then
            ' Net Profit Line


            If AllCommonStuff.PrintLevel > 1 Then
                DrawExcelLine()
            End If
            sTitle = "Net Profit"
            ' For example, income 1000, cost of sales 400 and expenses 700 give -100, and the
            ' label becomes "Net Profit/Loss".
            If SectionTotal4 - SectionTotal5 - SectionTotal6 < 0 Then
                sTitle = sTitle & "/Loss"
            End If
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sTitle
            AllCommonStuff.TempTot = 0
            With AllCommonStuff.XLWS
                .Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLeftCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
            End With
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                ' Each job's net profit is income less cost of sales less expenses, e.g. 1000 -
                ' 400 - 300 = 300.
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr)
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
                sCrtAcBal = AllCommonStuff.FmtStr
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = sCrtAcBal
                ' Unlike the other loops, the total is accumulated before the percent cells. This
                ' does not change any result, because the percent uses XAmt and not TempTot.
                AllCommonStuff.TempTot += AllCommonStuff.XAmt
                If AllCommonStuff.IncludePercentCols = True Then
                    AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.ColNbr)
                    AllCommonStuff.TotV = JobTotSales(AllCommonStuff.JobSub)
                    If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TotV <> 0 Then
                        Pcnt = AllCommonStuff.XAmt / AllCommonStuff.TotV * 100
                        AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                    Else
                        AllCommonStuff.FmtStr = "0"
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                        If AllCommonStuff.SpacesforZeroValues <> 0 Then
                            AllCommonStuff.sCrtPC = ""
                        End If
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.sCrtPC
                End If
            Next AllCommonStuff.ColNbr
            AllCommonStuff.FmtStr = Str(AllCommonStuff.TempTot)
            PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
            sCrtAcBal = AllCommonStuff.FmtStr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal
            If AllCommonStuff.IncludePercentCols = True Then
                AllCommonStuff.TotV = JobTotSales(TotJobSub + 1)
                If AllCommonStuff.TempTot <> 0 And AllCommonStuff.TotV <> 0 Then
                    Pcnt = AllCommonStuff.TempTot / AllCommonStuff.TotV * 100
                    AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                Else
                    AllCommonStuff.FmtStr = "0"
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                    If AllCommonStuff.SpacesforZeroValues <> 0 Then
                        AllCommonStuff.sCrtPC = ""
                    End If
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(TotSortedJobs + 1)).Value = AllCommonStuff.sCrtPC
            End If
            AllCommonStuff.XLRow += 1

            ' Contribution cents in the revenue $
            AllCommonStuff.TempTot = 0
            ' The all-jobs net profit is rebuilt as the divisor for each job's share of net profit
            ' on the Contribution % row.
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.TempTot = AllCommonStuff.TempTot + RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr)
            Next AllCommonStuff.ColNbr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Contribution %"
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr)
                ' The share is a job's net profit over the all-jobs net profit times 100. A zero
                ' on either side gives 0 and avoids dividing by zero.
                If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TempTot <> 0 Then
                    ' calculate the 'cents'
                    AllCommonStuff.XAmt = AllCommonStuff.XAmt / AllCommonStuff.TempTot * 100
                Else
                    AllCommonStuff.XAmt = 0
                End If
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PreparePercent(AllCommonStuff.FmtStr)
                If AllCommonStuff.XAmt = 0 And AllCommonStuff.SpacesforZeroValues Then
                    AllCommonStuff.FmtStr = ""
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.FmtStr
            Next AllCommonStuff.ColNbr
            AllCommonStuff.FmtStr = 100
            PreparePercent(AllCommonStuff.FmtStr)
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = AllCommonStuff.FmtStr
            AllCommonStuff.XLRow += 2
        End If


        ' The surplus block needs Finishing set, other income or other expenses found, and TempTot
        ' strictly above zero. TempTot is whatever the steps above left in it. That is the current
        ' section's total, or, after a Gross Profit or Net Profit block ran, that block's all-jobs
        ' contribution divisor. A negative or zero value skips the block.
        If Finishing And (AllCommonStuff.Found8 Or AllCommonStuff.Found9) And AllCommonStuff.TempTot > 0 Then

            If AllCommonStuff.PrintLevel > 1 Then
                DrawExcelLine()
            End If
            sTitle = "Net Surplus"
            ' The surplus combines all five stored section totals. For example, 1000 - 400 - 300 +
            ' 50 - 20 = 330 keeps "Net Surplus"; any result below zero adds "/Deficit".
            If SectionTotal4 - SectionTotal5 - SectionTotal6 + SectionTotal8 - SectionTotal9 < 0 Then
                sTitle = sTitle & "/Deficit"
            End If
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sTitle
            AllCommonStuff.TempTot = 0
            With AllCommonStuff.XLWS
                .Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLeftCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
            End With
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                ' The per-job surplus uses the same sign pattern as the label test: income, less
                ' cost of sales, less expenses, plus other income, less other expenses.
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr) + RptJobTot8(AllCommonStuff.ColNbr) - RptJobTot9(AllCommonStuff.ColNbr)
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
                sCrtAcBal = AllCommonStuff.FmtStr
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = sCrtAcBal
                If AllCommonStuff.IncludePercentCols = True Then
                    AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.ColNbr)
                    AllCommonStuff.TotV = JobTotSales(AllCommonStuff.JobSub)
                    If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TotV <> 0 Then
                        Pcnt = AllCommonStuff.XAmt / AllCommonStuff.TotV * 100
                        AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                    Else
                        AllCommonStuff.FmtStr = "0"
                        PreparePercent(AllCommonStuff.FmtStr)
                        AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                        If AllCommonStuff.SpacesforZeroValues <> 0 Then
                            AllCommonStuff.sCrtPC = ""
                        End If
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.sCrtPC
                End If
                AllCommonStuff.TempTot += AllCommonStuff.XAmt
            Next AllCommonStuff.ColNbr
            AllCommonStuff.FmtStr = Str(AllCommonStuff.TempTot)
            PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, AllCommonStuff.Currsn, AllCommonStuff.FmtBrktFound)
            sCrtAcBal = AllCommonStuff.FmtStr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal
            If AllCommonStuff.IncludePercentCols = True Then
                AllCommonStuff.TotV = JobTotSales(TotJobSub + 1)
                If AllCommonStuff.TempTot <> 0 And AllCommonStuff.TotV <> 0 Then
                    Pcnt = AllCommonStuff.TempTot / AllCommonStuff.TotV * 100
                    AllCommonStuff.FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = Space(6) & AllCommonStuff.FmtStr
                Else
                    AllCommonStuff.FmtStr = "0"
                    PreparePercent(AllCommonStuff.FmtStr)
                    AllCommonStuff.sCrtPC = AllCommonStuff.FmtStr
                    If AllCommonStuff.SpacesforZeroValues <> 0 Then
                        AllCommonStuff.sCrtPC = ""
                    End If
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PercentageCol(TotSortedJobs + 1)).Value = AllCommonStuff.sCrtPC
            End If
            AllCommonStuff.XLRow += 1
            ' make it a double
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, ValueCol(1)), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble

            ' Contribution cents in the revenue $
            AllCommonStuff.TempTot = 0
            ' The all-jobs surplus is rebuilt as the divisor for each job's share on the
            ' Contribution % row that follows.
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.TempTot = AllCommonStuff.TempTot + RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr) + RptJobTot8(AllCommonStuff.ColNbr) - RptJobTot9(AllCommonStuff.ColNbr)
            Next AllCommonStuff.ColNbr
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Contribution %"
            For AllCommonStuff.ColNbr = 1 To TotSortedJobs
                AllCommonStuff.XAmt = RptJobTot4(AllCommonStuff.ColNbr) - RptJobTot5(AllCommonStuff.ColNbr) - RptJobTot6(AllCommonStuff.ColNbr) + RptJobTot8(AllCommonStuff.ColNbr) - RptJobTot9(AllCommonStuff.ColNbr)
                ' As in the other contribution rows, a zero job surplus or a zero total shows 0
                ' instead of dividing.
                If AllCommonStuff.XAmt <> 0 And AllCommonStuff.TempTot <> 0 Then
                    ' calculate the 'cents'
                    AllCommonStuff.XAmt = AllCommonStuff.XAmt / AllCommonStuff.TempTot * 100
                Else
                    AllCommonStuff.XAmt = 0
                End If
                AllCommonStuff.FmtStr = Str(AllCommonStuff.XAmt)
                PreparePercent(AllCommonStuff.FmtStr)
                If AllCommonStuff.XAmt = 0 And AllCommonStuff.SpacesforZeroValues Then
                    AllCommonStuff.FmtStr = ""
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(AllCommonStuff.ColNbr)).Value = AllCommonStuff.FmtStr
            Next AllCommonStuff.ColNbr
            ' The total column again shows 100. XLRow is not advanced after this final
            ' Contribution % row, so the next write would land on it.
            AllCommonStuff.FmtStr = 100
            PreparePercent(AllCommonStuff.FmtStr)
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ValueCol(TotSortedJobs + 1)).Value = AllCommonStuff.FmtStr

        End If


    End Sub
End Module
