' Turns the current account line's numeric period, year-to-date, budget and last-year figures, all
' held in module-level fields, into the display strings the report prints. Each amount goes
' through the same steps: it is made into text, run through PrepareFigs, and blanked when it is
' zero and SpacesforZeroValues is set. Variance percentages, or F/U markers when UseFU is set, are
' worked out along the way. The BudgetAnnual mode decides what goes into the budget-total column.
' The numeric fields must be filled before this runs, and the string fields are left for the
' caller to print.
Partial Module ReportPLBGT

    Private Sub FormatFigures()

        ' The last-year month figure is built only when one of these last-year options is on;
        ' otherwise sLyMth keeps whatever value it already had.
        If (ShowLastYearMth Or ShowLastYearCol Or ShowLastYearBoth) Then
            ' Str$ puts a leading space before positive numbers, and LTrim$ removes it.
            ' FmtDecimals and FmtDlsn are then set for PrepareFigs, and its result is read back
            ' from FmtStr.
            FmtStr = LTrim$(Str$(LyMthV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyMth = FmtStr
            ' With SpacesforZeroValues set, a zero amount prints as blank rather than as a
            ' formatted zero.
            If (LyMthV = 0) And SpacesforZeroValues Then sLyMth = ""
        End If

        ' These are cleared first so that a line with no percentage never shows the previous
        ' line's value. In particular, BudgetAnnual 4 never sets sPCentBgt.
        sPCentPD = ""
        sPCentYtd = ""
        sPCentBgt = ""

        FmtStr = LTrim$(Str$(ActPdV))
        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActPd = FmtStr
        If (ActPdV = 0) And SpacesforZeroValues Then sActPd = ""

        FmtStr = LTrim$(Str$(BgtPdV))
        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtPd = FmtStr
        If (BgtPdV = 0) And SpacesforZeroValues Then sBgtPd = ""

        FmtStr = LTrim$(Str$(DiffPdV))

        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sDiffPd = FmtStr
        If (DiffPdV = 0) And SpacesforZeroValues Then sDiffPd = ""

        'Only provide %change in Actual , if declines from activity happen
        PcntPdV = 0
        ' Int drops the fraction, so a budget or actual between 0 and 1 counts as zero and gives
        ' no percentage, and the division never sees a zero budget. For example, a difference of
        ' 50 on a budget of 200 gives 25.
        If DiffPdV <> 0 And Int(BgtPdV) <> 0 And Int(ActPdV) <> 0 Then
            PcntPdV = DiffPdV / BgtPdV * 100
        End If
        If PcntPdV <> 0 Then
            ' Str$ is used here without LTrim$, so a positive percentage keeps its leading sign
            ' space, and two more spaces go in front after PreparePercent.
            FmtStr = Str$(PcntPdV)
            PreparePercent(FmtStr)
            sPCentPD = "  " & FmtStr
        Else
            sPCentPD = ""
        End If
        ' With UseFU, the percentage is replaced by a favourable/unfavourable flag. For accounting
        ' type "I", an actual of 120 against a budget of 100 gives "F". For any other type, the
        ' same figures give "U".
        If UseFU Then 'variance 
            If DiffPdV = 0 Then
                sPCentPD = ""
            ElseIf Int(ActPdV) >= Int(BgtPdV) Then
                If sAccountingType = "I" Then sPCentPD = "F" Else sPCentPD = "U"
            Else
                If sAccountingType = "I" Then sPCentPD = "U" Else sPCentPD = "F"
            End If

            ' Printer output gets four extra spaces in front of the flag.
            If PrintToPrinter Then sPCentPD = Space(4) & sPCentPD 'wp61
        End If

        'YTD amounts

        FmtStr = LTrim$(Str$(ActYtdV))
        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActYtd = FmtStr
        If (ActYtdV = 0) And SpacesforZeroValues Then sActYtd = ""

        FmtStr = LTrim$(Str$(BgtYtdV))
        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtYtd = FmtStr
        If (BgtYtdV = 0) And SpacesforZeroValues Then sBgtYtd = ""

        FmtStr = LTrim$(Str$(DiffYtdV))
        FmtDecimals = -1
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sDiffYtd = FmtStr
        If (DiffYtdV = 0) And SpacesforZeroValues Then sDiffYtd = ""

        'Only provide %change in Actual , if declines from activity happen
        PcntYtdV = 0
        ' Unlike the period test, the difference also goes through Int here. A positive difference
        ' below 1 therefore gives no YTD percentage, while a small negative one still does,
        ' because Int rounds down.
        If Int(DiffYtdV) <> 0 And Int(BgtYtdV) <> 0 And Int(ActYtdV) <> 0 Then
            PcntYtdV = DiffYtdV / BgtYtdV * 100
        End If
        If PcntYtdV <> 0 Then
            FmtStr = Str$(PcntYtdV)
            PreparePercent(FmtStr)
            sPCentYtd = "  " & FmtStr
        Else
            sPCentYtd = ""
        End If

        ' The YTD flag uses the same rule as the period flag, comparing the truncated YTD actual
        ' with the YTD budget.
        If UseFU Then 'variance
            If DiffYtdV = 0 Then
                sPCentYtd = ""
            ElseIf Int(ActYtdV) >= Int(BgtYtdV) Then
                If sAccountingType = "I" Then sPCentYtd = "F" Else sPCentYtd = "U"
            Else
                If sAccountingType = "I" Then sPCentYtd = "U" Else sPCentYtd = "F"
            End If

            If PrintToPrinter Then sPCentYtd = Space(4) & sPCentYtd 'wp61
        End If

        'wp914 horrible problems with Variable Projection and Prev Year , fairly minor impact anyway 
        'baseline is the budget, PrevYear is at End of PL if requested. Must provide 
        'month or YTD figure , or if correct checks both, value was set earlier

        PcntBgtV = 0
        ' BudgetAnnual picks what sTotBgt holds. Modes 1 and 5 use the full budget, 2 the budget
        ' still to come, 3 the budget not yet reached by actuals, and 4 last year's YTD. For any
        ' other value, sTotBgt and sPCentBgt are left without a new figure.
        If BudgetAnnual = 1 Or BudgetAnnual = 5 Then
            AnnBgtV = BgtTotV
            FmtStr = LTrim$(Str$(AnnBgtV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And SpacesforZeroValues Then sTotBgt = ""


            'Assume there is some sales from which %history can develop, m,ay not be due to accounting type before business starts
            If (Int(ActYtdV) <> 0) And Int(AnnBgtV) Then
                PcntBgtV = ActYtdV / AnnBgtV * 100
                FmtStr = Str$(PcntBgtV)
                PreparePercent(FmtStr)
                sPCentBgt = "  " & FmtStr 'wp46
            Else
                sPCentBgt = ""
            End If
            ' The forecast is the actual to date plus the budget not yet used. With a YTD actual
            ' of 300, a total budget of 1200 and a YTD budget of 400, that is 300 + 800 = 1100.
            ' sFCast is set only in this mode.
            If BudgetAnnual = 5 Then ' ActYTD + Bgt - BgtYTD
                FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                FmtStr = LTrim$(Str$(FCastV))
                FmtDecimals = -1
                If sTotalType = "P" Then
                    FmtDlsn = True
                Else
                    FmtDlsn = False
                End If
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sFCast = FmtStr
                If (FCastV = 0) And SpacesforZeroValues Then sFCast = ""
            End If
        ElseIf BudgetAnnual = 2 Then ' Budget - BgtYTD
            ' The remaining budget is shown as a share of the full budget. A total of 1200 with
            ' 400 already budgeted gives 800, which is 66.67 percent.
            AnnBgtV = BgtTotV - BgtYtdV
            FmtStr = LTrim$(Str$(AnnBgtV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And SpacesforZeroValues Then sTotBgt = ""

            'Assume there is some Sales from which %history can develop
            If (Int(AnnBgtV) <> 0) And Int(BgtTotV) Then
                PcntBgtV = AnnBgtV / BgtTotV * 100
                FmtStr = Str$(PcntBgtV)
                PreparePercent(FmtStr)
                sPCentBgt = "  " & FmtStr
            Else
                sPCentBgt = ""
            End If
        ElseIf BudgetAnnual = 3 Then 'Budget - ActYTD 
            ' This is like mode 2, except that the actual YTD is taken off the total instead of
            ' the YTD budget.
            AnnBgtV = BgtTotV - ActYtdV
            FmtStr = LTrim$(Str$(AnnBgtV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And SpacesforZeroValues Then sTotBgt = ""

            'Assume there is some Sales from which %history can develop
            If (Int(AnnBgtV) <> 0) And Int(BgtTotV) Then
                PcntBgtV = AnnBgtV / BgtTotV * 100
                FmtStr = Str$(PcntBgtV)
                PreparePercent(FmtStr)
                sPCentBgt = "  " & FmtStr
            Else
                sPCentBgt = ""
            End If
        ElseIf BudgetAnnual = 4 Then 'Last Year , replace seletion of m/y with YTD
            ' Last year's YTD takes the budget column's place, and no percentage goes with it, so
            ' sPCentBgt stays empty.
            FmtStr = LTrim$(Str$(LyYtdV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (LyYtdV = 0) And SpacesforZeroValues Then sTotBgt = ""
        End If
        'Check LY as this dibol option is widely used
        'LY display changes; maybe just YTD,  all combinations plus overlays
        If (ShowLastYearYTD Or ShowLastYearCol Or ShowLastYearBoth) Then

            ' The last-year YTD and annual figures are built only under these options; otherwise
            ' sLyYtd and sLyAnn keep their earlier values.
            FmtStr = LTrim$(Str$(LyYtdV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyYtd = FmtStr
            If (LyYtdV = 0) And SpacesforZeroValues Then sLyYtd = ""

            FmtStr = LTrim$(Str$(LyAnnV))
            FmtDecimals = -1
            If sTotalType = "P" Then
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyAnn = FmtStr
            If (LyAnnV = 0) And SpacesforZeroValues Then sLyAnn = ""
        End If
    End Sub

End Module
