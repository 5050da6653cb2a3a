' Turns accumulated report totals into formatted column strings and prints total lines.
' LoadSubTotals and PrintOneLineTotals copy job totals into shared working values such as ActPdV,
' BgtPdV, ActYtdV, BgtYtdV, TotBgtV and the last-year values, and JBGTSummary does the same from
' the grand-total arrays. Each caller then runs FormatTotals before PrintDollarValues.
' FormatTotals reads those working values, TotalLine and HeadingType, and writes the s...Amt and
' s...Pcn strings. Everything passes through module-level state, so the working values and
' TotalLine must be set before FormatTotals runs, and each load overwrites the previous one.
Partial Module ReportJBGT

    ''' <summary>
    ''' Each figure goes through the same steps: convert it to text, pass it to PrepareFigs, store
    ''' the result, then blank it when the value is zero and SpacesforZeroValues is set. Variances
    ''' and percentages are derived here from the working values, so any Diff values a caller set
    ''' beforehand are replaced.
    ''' </summary>
    Private Sub FormatTotals()

        FmtStr = CStr(ActPdV)
        ' The flag handed to PrepareFigs is True only when TotalLine is 6, the net line built in
        ' JBGTSummary; TotalLine must be set by the caller beforehand.
        If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActPdAmt = FmtStr
        If (ActPdV = 0) And (SpacesforZeroValues) Then sActPdAmt = ""

        FmtStr = LTrim(Str(BgtPdV))
        If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtPdAmt = FmtStr
        If (BgtPdV = 0) And (SpacesforZeroValues) Then sBgtPdAmt = ""

        ' The variance direction depends on HeadingType. For types 1 and 4 it is actual minus
        ' budget, otherwise budget minus actual, e.g. actual 800 and budget 1000 give -200 for
        ' type 1 but 200 for type 2.
        If HeadingType = 1 Or HeadingType = 4 Then
            DiffPdV = ActPdV - BgtPdV
        Else
            DiffPdV = BgtPdV - ActPdV
        End If
        FmtStr = LTrim(Str(DiffPdV))
        ' FmtDlsn is not reset here; it still holds the value set for the budget figure, which
        ' used the same TotalLine test.
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sVarPdAmt = FmtStr
        If (DiffPdV = 0) And (SpacesforZeroValues) Then sVarPdAmt = ""

        ' Both operands pass through CInt, which rounds to the nearest integer, before the
        ' division. A zero budget or zero variance yields 0 instead of dividing by zero, e.g.
        ' variance 200 over budget 1000 gives 20.
        If (CInt(DiffPdV) <> 0) And (CInt(BgtPdV) <> 0) Then
            PcntPdV = (CInt(DiffPdV) / CInt(BgtPdV)) * 100
        Else
            PcntPdV = 0
        End If
        ' Str leaves a leading space on non-negative values, and this text reaches PreparePercent
        ' untrimmed.
        FmtStr = Str(PcntPdV)
        PreparePercent(FmtStr)
        sPcnPdAmt = FmtStr
        If (PcntPdV = 0) And (SpacesforZeroValues) Then sPcnPdAmt = ""

        FmtStr = CStr(ActYtdV)
        If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActYtdAmt = FmtStr
        If (ActYtdV = 0) And (SpacesforZeroValues) Then sActYtdAmt = ""

        FmtStr = LTrim(Str(BgtYtdV))
        If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtYtdAmt = FmtStr
        If (BgtYtdV = 0) And (SpacesforZeroValues) Then sBgtYtdAmt = ""

        If HeadingType = 1 Or HeadingType = 4 Then
            DiffYtdV = ActYtdV - BgtYtdV
        Else
            DiffYtdV = BgtYtdV - ActYtdV
        End If
        FmtStr = LTrim(Str(DiffYtdV))
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sVarYtdAmt = FmtStr
        If (DiffYtdV = 0) And (SpacesforZeroValues) Then sVarYtdAmt = ""

        If (CInt(DiffYtdV) <> 0) And (CInt(BgtYtdV) <> 0) Then
            PcntYtdV = (CInt(DiffYtdV) / CInt(BgtYtdV)) * 100
        Else
            PcntYtdV = 0
        End If
        FmtStr = Str(PcntYtdV)
        PreparePercent(FmtStr)
        sPcnYtdAmt = FmtStr
        If (PcntYtdV = 0) And (SpacesforZeroValues) Then sPcnYtdAmt = ""

        FmtStr = CStr(TotBgtV)
        If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtAnnAmt = FmtStr
        If (TotBgtV = 0) And (SpacesforZeroValues) Then sBgtAnnAmt = ""

        ' This is year-to-date actual as a share of the total budget, e.g. 4500 of 12000 gives
        ' 37.5.
        If (CInt(ActYtdV) <> 0) And (CInt(TotBgtV) <> 0) Then
            PcntBgtV = (CInt(ActYtdV) / CInt(TotBgtV)) * 100
        Else
            PcntBgtV = 0
        End If
        FmtStr = Str(PcntBgtV)
        PreparePercent(FmtStr)
        sPcnAnn = FmtStr
        If (PcntBgtV = 0) And (SpacesforZeroValues) Then sPcnAnn = ""

        ' Only one last-year layout is formatted, and IncludeLastYTDANN wins if both flags are
        ' set. These strings get no zero blanking.
        If IncludeLastYTDANN Then
            FmtStr = LTrim(Str(LyYtdV))
            If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyYtdAmt = FmtStr
            FmtStr = LTrim(Str(LyAnnV))
            If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyAnnAmt = FmtStr
        ElseIf IncludeLastMTHYTD Then
            FmtStr = LTrim(Str(LyPdV))
            If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyPdAmt = FmtStr
            FmtStr = LTrim(Str(LyYtdV))
            If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyYtdAmt = FmtStr
            FmtStr = LTrim(Str(LyAnnV))
            If TotalLine = 6 Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyAnnAmt = FmtStr
            ' PcntBgtV is reused for actual YTD as a percentage of last year's YTD. sPcnAnn was
            ' stored above, so this overwrite leaves it unchanged.
            If (CInt(ActYtdV) <> 0) And (CInt(LyYtdV) <> 0) Then
                PcntBgtV = (CInt(ActYtdV) / CInt(LyYtdV)) * 100
            Else
                PcntBgtV = 0
            End If
            FmtStr = Str(PcntBgtV)
            PreparePercent(FmtStr)
            sPcnLYTD = FmtStr
            If (PcntBgtV = 0) And (SpacesforZeroValues) Then sPcnLYTD = ""
        End If

    End Sub

    ''' <summary>
    ''' Builds the grand-total page from the Gr... arrays. It returns at once when Consolidate is
    ''' set or fewer than two jobs were found.
    ''' </summary>
    Private Sub JBGTSummary()

        ' Will produce summary page for sub totals and grand total - - already called for combined detail
        If Consolidate Or (JobsFound < 2) Then Exit Sub

        sCrtJob = ""
        sCrtJobCode = ""
        sCrtJobName = "Grand Totals"

        ' Nothing in this routine sets PrintingSummary back to False.
        PrintingSummary = True

        ' NewPageFlag forces a fresh page with PageNbr restarted. Otherwise a break is taken only
        ' when fewer than 12 lines remain, e.g. with RptLines 60, once TotLines reaches 48.
        If NewPageFlag Then NewPage = True : PageNbr = 0
        If TotLines >= RptLines - 12 Then NewPage = True
        If NewPage Then DoNewPage()

        ' Cancellation is checked after any page break, before anything is written.
        If PrtCancelled Then Exit Sub

        If PrintToFile Then
            If ExcelFile Then
                XLWS.Cells(XLRow, "A").Value = sCrtJobName : XLRow += 1
            Else
                ' For text output, the heading block goes to file number 9 only when TabComma is
                ' non-empty. The three lines are added to TotLines so later page-break tests count
                ' them.
                If TabComma <> "" Then
                    PrintLine(9, "") : PrintLine(9, sCrtJobName) : PrintLine(9, "")
                    TotLines += 3
                End If
            End If
        End If

        ' Passes 1 to 5 are the per-heading grand totals; pass 6 is the net line derived from
        ' them.
        For NSub = 1 To 6
            If NSub = 1 Then sCrtAcName = "Total " & Heading(1)
            If NSub = 2 Then sCrtAcName = "Total " & Heading(2)
            If NSub = 3 Then sCrtAcName = "Total " & Heading(3)
            If NSub = 4 Then sCrtAcName = "Total " & Heading(4)
            If NSub = 5 Then sCrtAcName = "Total " & Heading(5)
            ' TempTot sums the five current-year columns, so that a heading whose sum is zero is
            ' skipped at the Continue For below.
            If NSub < 6 Then
                TempTot = GrActPd(NSub)
                TempTot = TempTot + GrBgtPd(NSub)
                TempTot = TempTot + GrActYtd(NSub)
                TempTot = TempTot + GrBgtYtd(NSub)
                TempTot = TempTot + GrTotBgt(NSub)
            Else
                sCrtAcName = Heading(6)
                ' For the net line, headings 1 and 4 add while 2, 3 and 5 subtract, e.g. period
                ' actuals 1000, 400, 300, 50 and 100 give 1000-400-300+50-100 = 250.
                GrActPd(6) = GrActPd(1) - GrActPd(2) - GrActPd(3) + GrActPd(4) - GrActPd(5)
                GrBgtPd(6) = GrBgtPd(1) - GrBgtPd(2) - GrBgtPd(3) + GrBgtPd(4) - GrBgtPd(5)
                GrActYtd(6) = GrActYtd(1) - GrActYtd(2) - GrActYtd(3) + GrActYtd(4) - GrActYtd(5)
                GrBgtYtd(6) = GrBgtYtd(1) - GrBgtYtd(2) - GrBgtYtd(3) + GrBgtYtd(4) - GrBgtYtd(5)
                GrTotBgt(6) = GrTotBgt(1) - GrTotBgt(2) - GrTotBgt(3) + GrTotBgt(4) - GrTotBgt(5)
                ' Last-year nets are built only for the enabled layout, matching what FormatTotals
                ' formats.
                If IncludeLastYTDANN Then
                    GrLyYtd(6) = GrLyYtd(1) - GrLyYtd(2) - GrLyYtd(3) + GrLyYtd(4) - GrLyYtd(5)
                    GrLyAnn(6) = GrLyAnn(1) - GrLyAnn(2) - GrLyAnn(3) + GrLyAnn(4) - GrLyAnn(5)
                ElseIf IncludeLastMTHYTD Then
                    GrLyPd(6) = GrLyPd(1) - GrLyPd(2) - GrLyPd(3) + GrLyPd(4) - GrLyPd(5)
                    GrLyYtd(6) = GrLyYtd(1) - GrLyYtd(2) - GrLyYtd(3) + GrLyYtd(4) - GrLyYtd(5)
                    GrLyAnn(6) = GrLyAnn(1) - GrLyAnn(2) - GrLyAnn(3) + GrLyAnn(4) - GrLyAnn(5)
                End If
                DrawExcelLine()
            End If
            ' The NSub 6 net line is never skipped, even when all of its values are zero.
            If (NSub < 6) And (TempTot = 0) Then Continue For
            ActPdV = GrActPd(NSub) : BgtPdV = GrBgtPd(NSub)
            ' These variances follow NSub, but FormatTotals recomputes DiffPdV and DiffYtdV from
            ' HeadingType before anything is printed.
            If NSub = 1 Or NSub = 4 Then DiffPdV = GrActPd(NSub) - GrBgtPd(NSub) Else DiffPdV = GrBgtPd(NSub) - GrActPd(NSub)
            ActYtdV = GrActYtd(NSub) : BgtYtdV = GrBgtYtd(NSub)
            If NSub = 1 Or NSub = 4 Then DiffYtdV = GrActYtd(NSub) - GrBgtYtd(NSub) Else DiffYtdV = GrBgtYtd(NSub) - GrActYtd(NSub)
            TotBgtV = GrTotBgt(NSub) : LyPdV = GrLyPd(NSub) : LyYtdV = GrLyYtd(NSub) : LyAnnV = GrLyAnn(NSub)
            ' FormatTotals reads TotalLine, so only pass 6 changes the PrepareFigs flag.
            TotalLine = NSub
            FormatTotals()
            sInDent = ""
            PrintDollarValues()
            If NSub = 6 Then
                DrawExcelLine()
                XLRow += 1
                If IncludeNPP = True Then
                    TotalLine = 6
                    ActPdV1 = GrActPd(1) : ActPdV6 = GrActPd(6)
                    BgtPdV1 = GrBgtPd(1) : BgtPdV6 = GrBgtPd(6)
                    ActYtdV1 = GrActYtd(1) : ActYtdV6 = GrActYtd(6)
                    BgtYtdV1 = GrBgtYtd(1) : BgtYtdV6 = GrBgtYtd(6)
                    TotBgtV1 = GrTotBgt(1) : TotBgtV6 = GrTotBgt(6)
                    If IncludeLastYTDANN Then
                        LyYtdV1 = GrLyYtd(1) : LyYtdV6 = GrLyYtd(6)
                        LyAnnV1 = GrLyAnn(1) : LyAnnV6 = GrLyAnn(6)
                    ElseIf IncludeLastMTHYTD Then
                        LyPdV1 = GrLyPd(1) : LyPdV6 = GrLyPd(6)
                        LyYtdV1 = GrLyYtd(1) : LyYtdV6 = GrLyYtd(6)
                        LyAnnV1 = GrLyAnn(1) : LyAnnV6 = GrLyAnn(6)
                    End If
                    CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd,
                                      ActYtdV6, ActYtdV1, sPcActYtd, BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt,
                                      LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1, sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn,
                                      IncludeLastYTDANN, IncludeLastMTHYTD)
                    If sPcText <> "" Then PrintPercentages(sXHeading)
                End If
            End If
        Next NSub

    End Sub

    ''' <summary>
    ''' Copies the job totals at index NSub into the working values, including the stored variances,
    ''' which FormatTotals later recomputes. Last-year values are copied only for the enabled
    ''' layout, so with neither flag set the previous LyPdV, LyYtdV and LyAnnV stay in place.
    ''' </summary>
    Private Sub LoadSubTotals(ByRef NSub As Short)

        ActPdV = JobActPd(NSub) : BgtPdV = JobBgtPd(NSub) : DiffPdV = JobDiffPd(NSub)
        ActYtdV = JobActYtd(NSub) : BgtYtdV = JobBgtYtd(NSub) : DiffYtdV = JobDiffYtd(NSub)
        TotBgtV = JobTotBgt(NSub)
        If IncludeLastYTDANN Then
            LyYtdV = JobLyYtd(NSub) : LyAnnV = JobLyAnn(NSub)
        ElseIf IncludeLastMTHYTD Then
            LyPdV = JobLyPd(NSub) : LyYtdV = JobLyYtd(NSub) : LyAnnV = JobLyAnn(NSub)
        End If

    End Sub

    ''' <summary>
    ''' Prints one Group Totals line from the job totals at index 1, then clears those totals. All
    ''' three last-year values are loaded whatever the layout flags say, and FormatTotals picks
    ''' which to format.
    ''' </summary>
    Private Sub PrintOneLineTotals()

        DrawExcelLine()
        ActPdV = JobActPd(1) : BgtPdV = JobBgtPd(1)
        ActYtdV = JobActYtd(1) : BgtYtdV = JobBgtYtd(1) : TotBgtV = JobTotBgt(1)
        LyPdV = JobLyPd(1) : LyYtdV = JobLyYtd(1) : LyAnnV = JobLyAnn(1)
        ' FormatTotals uses whatever TotalLine and HeadingType were last set, since neither is
        ' assigned here.
        FormatTotals()
        sCrtJobCode = ""
        sCrtJobName = "Group Totals"
        PrintDollarValues()
        XLRow += 1
        ' Clearing must come after FormatTotals and PrintDollarValues, because index 1 is read
        ' above; NbrTypes is passed to ClearJobTots.
        ClearJobTots(NbrTypes)

    End Sub

End Module
