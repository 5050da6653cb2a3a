' Writes the closing summary row for one account group onto the Excel sheet XLWS at row XLRow,
' then folds the group's figures into the report's running grand totals and clears the group for
' the next one. Report codes JBPLM and CTPLM use a thirteen-slot layout: twelve period columns
' plus a total in slot 13, optionally with a last-year set, a single last-year column and
' per-column percentages of job sales. JBPLS and CTPLS use single period, year-to-date and
' last-year columns instead. All state is module-level and shared: group totals, sLastAcType,
' sCrtAcName and NeedRGB are read here, and the updated grand totals and the advanced XLRow remain
' for the next call. Every amount passes through PrepareFigs, and every percentage through
' PreparePercent, before it reaches a cell.
Partial Module ReportJBPLM

    ''' <summary>
    ''' Handles one group per call, after its totals have been accumulated. A row whose sLastAcType
    ''' is P prints the running grand totals instead of a group's own figures.
    ''' </summary>
    Private Sub PrintSummary()
        ' For the month layout, the separator and label appear only when PrintLevel is above 1 or
        ' PrintingGPOPEB is set. The same condition gates every month-layout cell below, so at
        ' level 1 the group still rolls into the grand totals and is still cleared, but nothing is
        ' written.
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            If PrintLevel > 1 Or PrintingGPOPEB Then
                DrawExcelLinePLM()
            End If
            If PrintLevel > 1 Or PrintingGPOPEB Then
                XLWS.Cells(XLRow, AccountCol).Value = sCrtAcName
            End If
        End If
        ' The single-period layout always draws its separator and label, whatever the print level.
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            DrawExcelLinePLS()
            XLWS.Cells(XLRow, AccountCol).Value = sCrtAcName
        End If

        ' A P row shows running grand totals. They are copied into the group slots, including slot
        ' 13 and the three PLS figures, so the same formatting and writing code below prints them
        ' unchanged.
        If sLastAcType = "P" Then
            For I = 1 To 13
                GroupTot(I) = GrandTot(I)
                GroupTotLastYear(I) = GrandTotLastYear(I)
            Next I
            PLSGroupTotActPd = PLSGrandTotActPd
            PLSGroupTotActYtd = PLSGrandTotActYtd
            PLSGroupTotActLastYr = PLSGrandTotActLastYr
        End If

        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            If PrintTwelveLastYear Then
                ' Starts one before the first fiscal month so that the first increment lands on
                ' it. With FstMthPd = 7, slots 1 to 6 read months 7 to 12, slot 7 wraps to month
                ' 1, and slot 12 reads month 6.
                MthNbr = FstMthPd - 1
                For iNbr = 1 To 13
                    If iNbr < 13 Then
                        MthNbr = MthNbr + 1
                        If MthNbr = 13 Then
                            MthNbr = 1
                        End If
                    Else
                        OkayToPrint = True
                        MthNbr = 13
                    End If
                    ' The cell column follows the slot position iNbr while the value follows the
                    ' rotated month, so the sheet reads in fiscal order.
                    FmtStr = Str(GroupTotLastYear(MthNbr))
                    If sLastAcType = "P" Then
                        ' PrepareFigs receives FmtDlsn as True for P rows and 0 for all others,
                        ' and a decimal count of 2 with cents or -1 without.
                        FmtDlsn = True
                    Else
                        FmtDlsn = 0
                    End If
                    If IncludeCents Then
                        FmtDecimals = 2
                    Else
                        FmtDecimals = -1
                    End If
                    ' FmtStr, as it stands after this call, is the text the cell receives.
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    If PrintLevel > 1 Or PrintingGPOPEB Then
                        If iNbr < 13 Then
                            If IncludeCents Then
                                ' Three format sections: positive amounts with thousands
                                ' separators, negatives in parentheses, and zero as a bare $0.00.
                                XLWS.Range(XLWS.Cells(XLRow, ValueLyMthCol(iNbr)), XLWS.Cells(XLRow, ValueLyMthCol(iNbr))).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                            Else
                                XLWS.Range(XLWS.Cells(XLRow, ValueLyMthCol(iNbr)), XLWS.Cells(XLRow, ValueLyMthCol(iNbr))).NumberFormat = "$###,##0;($###,##0);$0"
                            End If
                            If NeedRGB Then
                                XLWS.Range(XLWS.Cells(XLRow, ValueLyMthCol(iNbr)), XLWS.Cells(XLRow, ValueLyMthCol(iNbr))).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            End If
                            XLWS.Cells(XLRow, ValueLyMthCol(iNbr)).Value = FmtStr
                        Else
                            If IncludeCents Then
                                XLWS.Range(XLWS.Cells(XLRow, LYTotalCol), XLWS.Cells(XLRow, LYTotalCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                            Else
                                XLWS.Range(XLWS.Cells(XLRow, LYTotalCol), XLWS.Cells(XLRow, LYTotalCol)).NumberFormat = "$#,##0;($#,##0);$0"
                            End If
                            If NeedRGB Then
                                XLWS.Range(XLWS.Cells(XLRow, LYTotalCol), XLWS.Cells(XLRow, LYTotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            End If
                            XLWS.Cells(XLRow, LYTotalCol).Value = FmtStr
                        End If
                    End If

                    ' Types 4 and 8 add into the last-year grand totals, and types 5, 6 and 9
                    ' subtract; any other type, P included, leaves them unchanged. While
                    ' PrintingGPOPEB is set, rows print but never touch the grand totals.
                    If sLastAcType = "4" Or sLastAcType = "8" Then
                        If Not PrintingGPOPEB Then
                            GrandTotLastYear(MthNbr) = GrandTotLastYear(MthNbr) + GroupTotLastYear(MthNbr)
                        End If
                    End If
                    If sLastAcType = "5" Or sLastAcType = "6" Or sLastAcType = "9" Then
                        If Not PrintingGPOPEB Then
                            GrandTotLastYear(MthNbr) = GrandTotLastYear(MthNbr) - GroupTotLastYear(MthNbr)
                        End If
                    End If

                    ' Each slot is cleared as soon as it has been printed and folded in.
                    GroupTotLastYear(MthNbr) = 0
                Next iNbr
            End If

            ' TotV sums the twelve monthly group slots before the loop clears them; for example,
            ' months of 100 and 200 with the rest zero give 300. The slot-13 last-year difference
            ' below reads TotV, and the percentage blocks assign to the same variable.
            MthNbr = FstMthPd - 1
            TotV = 0
            For iNbr = 1 To 12
                TotV = TotV + GroupTot(iNbr)
            Next iNbr
            For iNbr = 1 To 13
                OkayToPrint = False
                If iNbr < 13 Then
                    ' Weekly columns skip the rotation and map slot n straight to period n.
                    If ColumnsWeekly Then
                        MthNbr = iNbr
                    Else
                        MthNbr = MthNbr + 1
                        If MthNbr = 13 Then
                            MthNbr = 1
                        End If
                    End If
                    ' Months that ValidMth rejects get no cell and are not folded into the grand
                    ' totals; their group slots are cleared only by the final loop.
                    If ValidMth(MthNbr) Then
                        OkayToPrint = True
                    End If
                Else
                    ' Slot 13, the total, always prints.
                    OkayToPrint = True
                    MthNbr = 13
                End If
                If OkayToPrint Then
                    FmtStr = Str(GroupTot(MthNbr))
                    If sLastAcType = "P" Then
                        FmtDlsn = True
                    Else
                        FmtDlsn = 0
                    End If
                    If IncludeCents Then
                        FmtDecimals = 2
                    Else
                        FmtDecimals = -1
                    End If
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    If PrintLevel > 1 Or PrintingGPOPEB Then
                        If iNbr < 13 Then
                            If IncludeCents Then
                                XLWS.Range(XLWS.Cells(XLRow, ValueCol(iNbr)), XLWS.Cells(XLRow, ValueCol(iNbr))).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                            Else
                                XLWS.Range(XLWS.Cells(XLRow, ValueCol(iNbr)), XLWS.Cells(XLRow, ValueCol(iNbr))).NumberFormat = "$###,##0;($###,##0);$0"
                            End If
                            If NeedRGB Then
                                XLWS.Range(XLWS.Cells(XLRow, ValueCol(iNbr)), XLWS.Cells(XLRow, ValueCol(iNbr))).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            End If
                            XLWS.Cells(XLRow, ValueCol(iNbr)).Value = FmtStr

                            ' Percentage of the job's sales for the same month, read from
                            ' JobMthSalesPLM at LastJobSub; a group total of 250 against sales of
                            ' 1000 gives 25. If either side is zero, no division happens: a
                            ' formatted 0 is shown, or a blank when SpacesforZeroValues is set.
                            ' Non-zero results get six leading spaces.
                            If IncludePercentCols Then
                                AmtV = GroupTot(MthNbr)
                                TotV = JobMthSalesPLM(MthNbr, LastJobSub)
                                If AmtV <> 0 And TotV <> 0 Then
                                    Pcnt = AmtV / TotV * 100
                                    FmtStr = LTrim(Str(Pcnt))
                                    PreparePercent(FmtStr)
                                    sMthPC = Space(6) & FmtStr
                                Else
                                    FmtStr = "0"
                                    PreparePercent(FmtStr)
                                    sMthPC = FmtStr
                                    If SpacesforZeroValues Then
                                        sMthPC = ""
                                    End If
                                End If
                                If NeedRGB Then
                                    XLWS.Range(XLWS.Cells(XLRow, PercentageCol(iNbr)), XLWS.Cells(XLRow, PercentageCol(iNbr))).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                                End If
                                XLWS.Cells(XLRow, PercentageCol(iNbr)).Value = sMthPC
                            End If
                        Else
                            ' The total slot goes to TotalCol, and its percentage is taken against
                            ' JobYtdSalesPLM for the job, with the same zero handling.
                            If IncludeCents Then
                                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                            Else
                                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "$#,##0;($#,##0);$0"
                            End If
                            If NeedRGB Then
                                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            End If
                            XLWS.Cells(XLRow, TotalCol).Value = FmtStr
                            If IncludePercentCols Then
                                AmtV = GroupTot(13)
                                TotV = JobYtdSalesPLM(LastJobSub)
                                If AmtV <> 0 And TotV <> 0 Then
                                    Pcnt = AmtV / TotV * 100
                                    FmtStr = LTrim(Str(Pcnt))
                                    PreparePercent(FmtStr)
                                    sMthPC = Space(6) & FmtStr
                                Else
                                    FmtStr = "0"
                                    PreparePercent(FmtStr)
                                    sMthPC = FmtStr
                                    If SpacesforZeroValues Then
                                        sMthPC = ""
                                    End If
                                End If
                                If NeedRGB Then
                                    XLWS.Range(XLWS.Cells(XLRow, TotalPCCol), XLWS.Cells(XLRow, TotalPCCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                                End If
                                XLWS.Cells(XLRow, TotalPCCol).Value = sMthPC
                            End If
                        End If
                    End If

                    ' Same add and subtract rule as the last-year loop, applied only to slots that
                    ' were printed.
                    If sLastAcType = "4" Or sLastAcType = "8" Then
                        If Not PrintingGPOPEB Then
                            GrandTot(MthNbr) = GrandTot(MthNbr) + GroupTot(MthNbr)
                        End If
                    End If
                    If sLastAcType = "5" Or sLastAcType = "6" Or sLastAcType = "9" Then
                        If Not PrintingGPOPEB Then
                            GrandTot(MthNbr) = GrandTot(MthNbr) - GroupTot(MthNbr)
                        End If
                    End If
                    ' Cleared only for printed slots; skipped months wait for the final loop.
                    GroupTot(MthNbr) = 0
                End If

                ' The single last-year column is filled once, on the total slot, and only when the
                ' row is visible. PLMGroupTotLastYear is still reset afterwards at any print
                ' level.
                If iNbr = 13 And PrintOneLastYear Then
                    If PrintLevel > 1 Or PrintingGPOPEB Then
                        If sLastAcType = "P" Then
                            ' P rows show the last-year grand total; every other row, in either
                            ' PrintingGPOPEB branch, shows the group's own last-year figure.
                            FmtStr = PLMGrandTotLastYear
                        Else
                            If PrintingGPOPEB Then
                                FmtStr = PLMGroupTotLastYear
                            Else
                                FmtStr = PLMGroupTotLastYear
                            End If
                        End If
                        If sLastAcType = "P" Then
                            FmtDlsn = True
                        Else
                            FmtDlsn = 0
                        End If
                        If IncludeCents Then
                            FmtDecimals = 2
                        Else
                            FmtDecimals = -1
                        End If
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sLastYear = FmtStr
                        ' Types 4 and 8, PrintingGP, the row named Operating Profit and P rows
                        ' take this year minus last year; all other types take last year minus
                        ' this year. PrintingGP, Operating Profit and P compare against
                        ' PLMGrandTotLastYear, and the rest against the group's figure. Example:
                        ' type 5 with TotV 900 and last year 1000 gives 100; type 4 with TotV 1200
                        ' and last year 1000 gives 200.
                        If sLastAcType = "4" Or sLastAcType = "8" Or PrintingGP Or sCrtAcName = "Operating Profit" Or sLastAcType = "P" Then
                            If PrintingGP Or sCrtAcName = "Operating Profit" Or sLastAcType = "P" Then
                                FmtStr = Str(TotV - PLMGrandTotLastYear)
                            Else
                                FmtStr = Str(TotV - PLMGroupTotLastYear)
                            End If
                        Else
                            FmtStr = Str(PLMGroupTotLastYear - TotV)
                        End If
                        If sLastAcType = "P" Then
                            FmtDlsn = True
                        Else
                            FmtDlsn = 0
                        End If
                        If IncludeCents Then
                            FmtDecimals = 2
                        Else
                            FmtDecimals = -1
                        End If
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sDiff = FmtStr
                        If NeedRGB Then
                            XLWS.Range(XLWS.Cells(XLRow, LastYearCol), XLWS.Cells(XLRow, LastYearCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                        End If
                        XLWS.Cells(XLRow, LastYearCol).Value = sLastYear

                        ' Last year's group figure as a percentage of JobLastYtdSalesPLM for the
                        ' job, with the same zero handling as the monthly percentages.
                        If IncludePercentCols Then
                            AmtV = PLMGroupTotLastYear
                            TotV = JobLastYtdSalesPLM(LastJobSub)
                            If AmtV <> 0 And TotV <> 0 Then
                                Pcnt = AmtV / TotV * 100
                                FmtStr = LTrim(Str(Pcnt))
                                PreparePercent(FmtStr)
                                sMthPC = Space(6) & FmtStr
                            Else
                                FmtStr = "0"
                                PreparePercent(FmtStr)
                                sMthPC = FmtStr
                                If SpacesforZeroValues Then
                                    sMthPC = ""
                                End If
                            End If
                            If NeedRGB Then
                                XLWS.Range(XLWS.Cells(XLRow, LastYearPCCol), XLWS.Cells(XLRow, LastYearPCCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            End If
                            XLWS.Cells(XLRow, LastYearPCCol).Value = sMthPC
                        End If

                    End If
                    ' Reset even when nothing was written, so last year's figure never carries
                    ' into the next group.
                    PLMGroupTotLastYear = 0
                End If
            Next iNbr
        End If

        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            ' Each of the three PLS figures is formatted the same way, then blanked when its raw
            ' value is zero and SpacesforZeroValues is set. The test is made on the number, not on
            ' the formatted text.
            FmtStr = PLSGroupTotActPd
            If sLastAcType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = 0
            End If
            If IncludeCents Then
                FmtDecimals = 2
            Else
                FmtDecimals = -1
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sActPd = FmtStr
            If PLSGroupTotActPd = 0 And SpacesforZeroValues Then
                sActPd = ""
            End If
            FmtStr = PLSGroupTotActYtd
            If sLastAcType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = 0
            End If
            If IncludeCents Then
                FmtDecimals = 2
            Else
                FmtDecimals = -1
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sActYtd = FmtStr
            If PLSGroupTotActYtd = 0 And SpacesforZeroValues Then
                sActYtd = ""
            End If
            ' The last-year figure is formatted only when PrintPLSLastYear is set.
            If PrintPLSLastYear Then
                FmtStr = PLSGroupTotActLastYr
                If sLastAcType = "P" Then
                    FmtDlsn = True
                Else
                    FmtDlsn = 0
                End If
                If IncludeCents Then
                    FmtDecimals = 2
                Else
                    FmtDecimals = -1
                End If
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sActLastYear = FmtStr
                If PLSGroupTotActLastYr = 0 And SpacesforZeroValues Then
                    sActLastYear = ""
                End If
            End If
            ' Unlike the month layout, a zero amount or zero sales here always gives a blank
            ' percentage, whatever SpacesforZeroValues says. Example: a period total of 300
            ' against period sales of 1200 gives 25, written with six leading spaces.
            If IncludePercentCols Then
                TotV = JobPeriodSalesPLS(LastJobSub)
                If PLSGroupTotActPd <> 0 And TotV <> 0 Then
                    Pcnt = PLSGroupTotActPd / TotV * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    sMthPC = Space(6) & FmtStr
                Else
                    sMthPC = ""
                End If

                ' The year-to-date percentage is computed only when that column will be printed.
                If PrintYTD Then
                    TotV = JobYtdSalesPLS(LastJobSub)
                    If PLSGroupTotActYtd <> 0 And TotV <> 0 Then
                        Pcnt = PLSGroupTotActYtd / TotV * 100
                        FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(FmtStr)
                        sYtdPC = Space(6) & FmtStr
                    Else
                        sYtdPC = ""
                    End If
                End If

                If PrintPLSLastYear Then
                    TotV = JobLastYearSalesPLS(LastJobSub)
                    If PLSGroupTotActLastYr <> 0 And TotV <> 0 Then
                        Pcnt = PLSGroupTotActLastYr / TotV * 100
                        FmtStr = LTrim(Str(Pcnt))
                        PreparePercent(FmtStr)
                        sLastYearPC = Space(6) & FmtStr
                    Else
                        sLastYearPC = ""
                    End If
                End If
            End If
            ' The period amount uses the same three-section currency format as the month totals,
            ' and shading comes only from NeedRGB.
            If IncludeCents Then
                XLWS.Range(XLWS.Cells(XLRow, ActPdCol), XLWS.Cells(XLRow, ActPdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
            Else
                XLWS.Range(XLWS.Cells(XLRow, ActPdCol), XLWS.Cells(XLRow, ActPdCol)).NumberFormat = "$#,##0;($#,##0);$0"
            End If
            If NeedRGB Then
                XLWS.Range(XLWS.Cells(XLRow, ActPdCol), XLWS.Cells(XLRow, ActPdCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If
            XLWS.Cells(XLRow, ActPdCol).Value = sActPd
            If IncludePercentCols Then
                If NeedRGB Then
                    XLWS.Range(XLWS.Cells(XLRow, ActPdPcntCol), XLWS.Cells(XLRow, ActPdPcntCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                End If
                XLWS.Cells(XLRow, ActPdPcntCol).Value = sMthPC
            End If

            ' Year-to-date cells are written only when PrintYTD is set.
            If PrintYTD Then
                If IncludeCents Then
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                Else
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).NumberFormat = "$#,##0;($#,##0);$0"
                End If
                If NeedRGB Then
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                End If
                XLWS.Cells(XLRow, ActYtdCol).Value = sActYtd
                If IncludePercentCols Then
                    If NeedRGB Then
                        XLWS.Range(XLWS.Cells(XLRow, ActYtdPcntCol), XLWS.Cells(XLRow, ActYtdPcntCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                    End If
                    XLWS.Cells(XLRow, ActYtdPcntCol).Value = sYtdPC
                End If
            End If

            If PrintPLSLastYear Then
                If IncludeCents Then
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).NumberFormat = "$#,##0.00;($#,##0.00);$0.00"
                Else
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).NumberFormat = "$#,##0;($#,##0);$0"
                End If
                If NeedRGB Then
                    XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, ActYtdCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                End If
                XLWS.Cells(XLRow, ActYtdCol).Value = sActLastYear
                If IncludePercentCols Then
                    If NeedRGB Then
                        XLWS.Range(XLWS.Cells(XLRow, ActYtdPcntCol), XLWS.Cells(XLRow, ActYtdPcntCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                    End If
                    XLWS.Cells(XLRow, ActYtdPcntCol).Value = sLastYearPC
                End If
            End If

            ' Types 4 and 8 add, and every other type subtracts, P included. A P row's group
            ' totals were copied from the grand totals at the top, so unless PrintingGPOPEB is
            ' set, this leaves the three PLS grand totals at zero.
            If sLastAcType = "4" Or sLastAcType = "8" Then
                If Not PrintingGPOPEB Then
                    PLSGrandTotActPd = PLSGrandTotActPd + PLSGroupTotActPd
                    PLSGrandTotActYtd = PLSGrandTotActYtd + PLSGroupTotActYtd
                    PLSGrandTotActLastYr = PLSGrandTotActLastYr + PLSGroupTotActLastYr
                End If
            Else
                If Not PrintingGPOPEB Then
                    PLSGrandTotActPd = PLSGrandTotActPd - PLSGroupTotActPd
                    PLSGrandTotActYtd = PLSGrandTotActYtd - PLSGroupTotActYtd
                    PLSGrandTotActLastYr = PLSGrandTotActLastYr - PLSGroupTotActLastYr
                End If
            End If
            ' Clears the PLS group figures for the next group.
            PLSGroupTotActPd = 0
            PLSGroupTotActYtd = 0
            PLSGroupTotActLastYr = 0
        End If

        ' Leaves a blank row after the summary, and TotLines counts the same two rows.
        ' Month-layout rows that were not shown do not advance the row.
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            If PrintLevel > 1 Or PrintingGPOPEB Then
                XLRow = XLRow + 2
                TotLines = TotLines + 2
            End If
        End If
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            XLRow = XLRow + 2
            TotLines = TotLines + 2
        End If
        ' The fill applies to this one summary row only, so NeedRGB must be set again before any
        ' later row is to be shaded.
        NeedRGB = False
        ' Clears all thirteen slots in both arrays. This covers months skipped by ValidMth, the
        ' copies made for P rows, and the PLS reports, which never print these arrays.
        For I = 1 To 13
            GroupTot(I) = 0
            GroupTotLastYear(I) = 0
        Next I
    End Sub

End Module
