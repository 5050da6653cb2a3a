' Builds the trading-accounts summary block on the Excel worksheet for the two trading reports,
' PLTRD (P&L columns split into three categories) and BFTRD (twelve months split into two
' categories). PrintTradingSummary totals the per-account figures in module-level arrays. Before
' each PrintPLSummary or PrintBFSummary call it loads the shared Sum*, sSumName and sTotalType
' variables with one row's figures and label. It then prints per-account or per-category lines, a
' grand total and, in one case, a net profit/loss line. PrintUnderline reads sTotalType and
' SubTotLevel to draw a rule and add a spacing row, then resets both for the next row.
Partial Module ReportTRDAC

    'Holds the twelve months figures for the trading summary of Monthly reports

    '---------------------------INSERT---------------------------'
    Private Sub PrintTradingSummary()
        ' Clearing the page state and number before DoNewPage starts the summary on a fresh page,
        ' with "- Summary" in the heading text; the text is blanked straight after so later
        ' headings don't carry it.
        NewPage = True
        NeedHdg = True
        PageNbr = 0

        sTrdgText = "- Summary"
        DoNewPage()
        sTrdgText = ""

        ' Set here and not cleared anywhere in this routine.
        SummaryofTrdAcs = True

        XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
        XLWS.Cells(XLRow, AcNameCol).Value = "Summary of " & sGenericTerm & " :"
        XLRow = XLRow + 1

        ' The totals live outside this routine, so they are zeroed here or they would still hold
        ' figures from an earlier call; PLTRD keeps three categories per column, BFTRD two
        ' categories per month.
        If RptNo = "PLTRD" Then  '<-Trading P&L Rpt(PLTRD)
            For I = 1 To 3
                TrdAcMthLYTot(I) = 0
                TrdAcYtdLYTot(I) = 0
                TrdAcMthActTot(I) = 0
                TrdAcMthBgtTot(I) = 0
                TrdAcYtdActTot(I) = 0
                TrdAcYtdBgtTot(I) = 0
                TrdAcTotBgtTot(I) = 0
            Next I
        ElseIf RptNo = "BFTRD" Then  '<-Trading Monthly Rpt(BFTRD)
            For I = 1 To 12
                For J = 1 To 2
                    TrdAcMonthTotalAct(J, I) = 0
                    TrdAcMonthTotalBgt(J, I) = 0
                Next J
            Next I
        End If
        '---
        For TrdAc = 1 To TrdAcSub
            '<-Trading P&L Rpt(PLTRD)
            If RptNo = "PLTRD" Then
                ' With ShowSeparateGP each account gets its own line, each column being category 1
                ' minus 2 minus 3, e.g. 1000 - 400 - 250 = 350.
                If ShowSeparateGP = True Then
                    SumMthLY = (TrdAcMthLY(1, TrdAc) - TrdAcMthLY(2, TrdAc)) - TrdAcMthLY(3, TrdAc)
                    SumYtdLY = (TrdAcYtdLY(1, TrdAc) - TrdAcYtdLY(2, TrdAc)) - TrdAcYtdLY(3, TrdAc)
                    SumMthAct = (TrdAcMthAct(1, TrdAc) - TrdAcMthAct(2, TrdAc)) - TrdAcMthAct(3, TrdAc)
                    SumMthBgt = (TrdAcBgtPd(1, TrdAc) - TrdAcBgtPd(2, TrdAc)) - TrdAcBgtPd(3, TrdAc)
                    SumYtdAct = (TrdAcYtdAct(1, TrdAc) - TrdAcYtdAct(2, TrdAc)) - TrdAcYtdAct(3, TrdAc)
                    SumYtdBgt = (TrdAcBgtYtd(1, TrdAc) - TrdAcBgtYtd(2, TrdAc)) - TrdAcBgtYtd(3, TrdAc)
                    SumTotBgt = (TrdAcBgtTot(1, TrdAc) - TrdAcBgtTot(2, TrdAc)) - TrdAcBgtTot(3, TrdAc)

                    Okay = True
                    ' Only month and YTD actual and budget are tested, so an account whose sole
                    ' figures are last year or full-year budget is left out.
                    If SumMthAct = 0 And SumMthBgt = 0 And SumYtdAct = 0 And SumYtdBgt = 0 Then Okay = False
                    If Okay = True Then
                        sSumName = TrdAcName(TrdAc)
                        sTotalType = "TRDSUM"
                        PrintPLSummary()
                    End If 'Okay = True
                End If

                ' Accumulation runs whether or not the account line was printed, so skipped
                ' accounts still count in the totals.
                For I = 1 To 3
                    TrdAcMthLYTot(I) += TrdAcMthLY(I, TrdAc)
                    TrdAcYtdLYTot(I) += TrdAcYtdLY(I, TrdAc)

                    TrdAcMthActTot(I) += TrdAcMthAct(I, TrdAc)
                    TrdAcMthBgtTot(I) += TrdAcBgtPd(I, TrdAc)
                    TrdAcYtdActTot(I) += TrdAcYtdAct(I, TrdAc)
                    TrdAcYtdBgtTot(I) += TrdAcBgtYtd(I, TrdAc)
                    TrdAcTotBgtTot(I) += TrdAcBgtTot(I, TrdAc)
                Next I

            End If 'PLTRD

            '<-Trading Monthly Rpt(BFTRD)
            If RptNo = "BFTRD" Then
                If ShowSeparateGP = True Then
                    TempTotalAct = 0
                    TempTotalBgt = 0
                    For I = 1 To 12
                        ' BFTRD has only two categories, so each month is category 1 minus
                        ' category 2.
                        SumMonthAct(I) = TrdAcMonthAct(1, I, TrdAc) - TrdAcMonthAct(2, I, TrdAc)
                        SumMonthBgt(I) = TrdAcMonthBgt(1, I, TrdAc) - TrdAcMonthBgt(2, I, TrdAc)
                        For J = 1 To 2
                            TempTotalAct = TempTotalAct + TrdAcMonthAct(1, I, TrdAc) - TrdAcMonthAct(2, I, TrdAc)
                            TempTotalBgt = TempTotalBgt + TrdAcMonthBgt(1, I, TrdAc) - TrdAcMonthBgt(2, I, TrdAc)
                        Next
                    Next I

                    Okay = True
                    ' The test is on the twelve-month sums, so an account with Jan +100 and Feb
                    ' -100 and no budget sums to 0 and is left out.
                    If TempTotalAct = 0 And TempTotalBgt = 0 Then Okay = False
                    If Okay = True Then
                        sSumName = TrdAcName(TrdAc)
                        sTotalType = "TRDSUM"
                        PrintBFSummary()
                    End If 'Okay = True
                End If

                ' As with PLTRD, the monthly totals gather every account, printed or not.
                For I = 1 To 12
                    For J = 1 To 2
                        TrdAcMonthTotalAct(J, I) += TrdAcMonthAct(J, I, TrdAc)
                        TrdAcMonthTotalBgt(J, I) += TrdAcMonthBgt(J, I, TrdAc)
                    Next J
                Next I
            End If 'BFTRD
            '--------------
        Next TrdAc

        '---
        If ShowSeparateGP = False Then
            ' Without ShowSeparateGP, each category total gets its own line in place of the
            ' per-account lines.
            If RptNo = "PLTRD" Then '<-Trading P&L Rpt(PLTRD)
                SumMthLY = TrdAcMthLYTot(1)
                SumYtdLY = TrdAcYtdLYTot(1)
                SumMthAct = TrdAcMthActTot(1)
                SumMthBgt = TrdAcMthBgtTot(1)
                SumYtdAct = TrdAcYtdActTot(1)
                SumYtdBgt = TrdAcYtdBgtTot(1)
                SumTotBgt = TrdAcTotBgtTot(1)

                Okay = True
                If SumMthAct = 0 And SumMthBgt = 0 And SumYtdAct = 0 And SumYtdBgt = 0 Then Okay = False
                If Okay = True Then
                    ' FoundOtherInc picks the label for the category 1 line.
                    If FoundOtherInc = False Then
                        sSumName = "Total Income"
                    Else
                        sSumName = "Total Revenue"
                    End If
                    sTotalType = "TRDSUM"

                    PrintPLSummary()
                End If

                ' Category 2 is reloaded into the same shared variables, since PrintPLSummary
                ' reads them and not the arrays.
                SumMthLY = TrdAcMthLYTot(2)
                SumYtdLY = TrdAcYtdLYTot(2)
                SumMthAct = TrdAcMthActTot(2)
                SumMthBgt = TrdAcMthBgtTot(2)
                SumYtdAct = TrdAcYtdActTot(2)
                SumYtdBgt = TrdAcYtdBgtTot(2)
                SumTotBgt = TrdAcTotBgtTot(2)

                Okay = True
                If SumMthAct = 0 And SumMthBgt = 0 And SumYtdAct = 0 And SumYtdBgt = 0 Then Okay = False
                If Okay = True Then
                    If FoundOtherExp = False Then
                        sSumName = "Total Cost of Sales"
                    Else
                        sSumName = "Total Cost of Sales"
                    End If
                    sTotalType = "TRDSUM"

                    PrintPLSummary()
                End If

                ' Category 3 gets its own line, with the same zero test.
                SumMthLY = TrdAcMthLYTot(3)
                SumYtdLY = TrdAcYtdLYTot(3)
                SumMthAct = TrdAcMthActTot(3)
                SumMthBgt = TrdAcMthBgtTot(3)
                SumYtdAct = TrdAcYtdActTot(3)
                SumYtdBgt = TrdAcYtdBgtTot(3)
                SumTotBgt = TrdAcTotBgtTot(3)

                Okay = True
                If SumMthAct = 0 And SumMthBgt = 0 And SumYtdAct = 0 And SumYtdBgt = 0 Then Okay = False
                If Okay = True Then
                    sSumName = "Total Expenses"
                    sTotalType = "TRDSUM"

                    PrintPLSummary()
                End If

            End If

            ' BFTRD prints two category lines, each kept only if its twelve-month actual or budget
            ' sum is non-zero.
            If RptNo = "BFTRD" Then '<-Trading Monthly Rpt(BFTRD)
                TempTotalAct = 0
                TempTotalBgt = 0
                For I = 1 To 12
                    SumMonthAct(I) = TrdAcMonthTotalAct(1, I)
                    SumMonthBgt(I) = TrdAcMonthTotalBgt(1, I)
                    TempTotalAct += TrdAcMonthTotalAct(1, I)
                    TempTotalBgt += TrdAcMonthTotalBgt(1, I)
                Next I

                Okay = True
                If TempTotalAct = 0 And TempTotalBgt = 0 Then Okay = False
                If Okay = True Then
                    If FoundOtherInc = False Then
                        sSumName = "Total Income"
                    Else
                        sSumName = "Total Income"
                    End If
                    sTotalType = "TRDSUM"

                    PrintBFSummary()
                End If

                TempTotalAct = 0
                TempTotalBgt = 0
                For I = 1 To 12
                    SumMonthAct(I) = TrdAcMonthTotalAct(2, I)
                    SumMonthBgt(I) = TrdAcMonthTotalBgt(2, I)
                    TempTotalAct += TrdAcMonthTotalAct(2, I)
                    TempTotalBgt += TrdAcMonthTotalBgt(2, I)
                Next I

                Okay = True
                If TempTotalAct = 0 And TempTotalBgt = 0 Then Okay = False
                If Okay = True Then
                    ' FoundOtherExp picks the label for the category 2 line.
                    If FoundOtherExp = False Then
                        sSumName = "Total Cost of Sales"
                    Else
                        sSumName = "Total Expenses"
                    End If
                    sTotalType = "TRDSUM"

                    PrintBFSummary()
                End If

            End If
        End If
        '---
        If RptNo = "PLTRD" Then '<-Trading P&L Rpt(PLTRD)
            ' Grand net for PLTRD follows the same rule as the per-account lines: category 1 minus
            ' 2 minus 3, over the accumulated totals.
            SumMthLY = (TrdAcMthLYTot(1) - TrdAcMthLYTot(2)) - TrdAcMthLYTot(3)
            SumYtdLY = (TrdAcYtdLYTot(1) - TrdAcYtdLYTot(2)) - TrdAcYtdLYTot(3)
            SumMthAct = (TrdAcMthActTot(1) - TrdAcMthActTot(2)) - TrdAcMthActTot(3)
            SumMthBgt = (TrdAcMthBgtTot(1) - TrdAcMthBgtTot(2)) - TrdAcMthBgtTot(3)
            SumYtdAct = (TrdAcYtdActTot(1) - TrdAcYtdActTot(2)) - TrdAcYtdActTot(3)
            SumYtdBgt = (TrdAcYtdBgtTot(1) - TrdAcYtdBgtTot(2)) - TrdAcYtdBgtTot(3)
            SumTotBgt = (TrdAcTotBgtTot(1) - TrdAcTotBgtTot(2)) - TrdAcTotBgtTot(3)

        ElseIf RptNo = "BFTRD" Then '<-Trading Monthly Rpt(BFTRD)
            For I = 1 To 12
                ' BFTRD grand net per month is category 1 minus category 2.
                SumMonthAct(I) = TrdAcMonthTotalAct(1, I) - TrdAcMonthTotalAct(2, I)
                SumMonthBgt(I) = TrdAcMonthTotalBgt(1, I) - TrdAcMonthTotalBgt(2, I)
            Next I
        End If
        '---
        sSumName = ""
        sX = sGenericTerm
        ' Clearing sSumName first keeps the last account or category name from carrying into this
        ' call.
        CheckUpperCase(sX, UpperCaseFlag, sSumName)
        sTotalType = "TRDSUM-TOT"

        ' The grand-total line has no zero test, so it is printed even when every figure is 0.
        If RptNo = "BFTRD" Then '<-Trading Monthly Rpt(BFTRD)
            PrintBFSummary()
        End If
        If RptNo = "PLTRD" Then '<-Trading P&L Rpt(PLTRD)
            PrintPLSummary()
        End If

        ' N stays 0 unless some non-trading account below "8" has positive figures; that decides
        ' the NET PROFIT/LOSS line below.
        N = 0
        For AcSub = 1 To TotAcSub
            sCrtLD = Left(AcCode(AcSub), 1)
            ' This is a string comparison on the first character: a code starting "7" passes,
            ' while "8", "9" or a letter fails.
            If sCrtLD < "8" And AccountIsTrading(AcSub) = 0 Then
                If RptNo = "PLTRD" Then
                    For I = 1 To TotRptSub
                        ' Only a positive YTD actual counts, so accounts with zero or negative YTD
                        ' figures leave N at 0.
                        If RptAcSub(I) = AcSub AndAlso RptActYtd(I) > 0 Then
                            sX = AcName(AcSub)
                            N = -1
                        End If
                    Next I
                End If
                If RptNo = "BFTRD" Then
                    For I = 1 To TotRptSub
                        If RptAcSub(I) = AcSub Then
                            TempTot = 0
                            For J = 1 To 12
                                ' The months are read by AcSub, not by the report row I, and
                                ' actual and budget are added, so +50 actual and -50 budget in one
                                ' month gives 0 and does not count.
                                TempTot += RptAct12Mths(J, AcSub)
                                TempTot += RptBgt12Mths(J, AcSub)
                            Next J
                            If TempTot > 0 Then
                                sX = AcName(AcSub)
                                N = -1
                            End If
                        End If
                    Next I
                End If
            End If
        Next AcSub
        ' NET PROFIT/LOSS is printed in the trading summary only when the scan found no such
        ' account.
        If N = 0 Then '<-Printing NET PROFIT/LOSS
            sTotalType = "TRDNET"
            sSumName = "NET PROFIT/LOSS"
            If RptNo = "BFTRD" Then '<-Trading Monthly Rpt(BFTRD)
                PrintBFSummary()
            End If
            If RptNo = "PLTRD" Then '<-Trading P&L Rpt(PLTRD)
                PrintPLSummary()
            End If
        End If

        ' Heading counters for all three levels are cleared so the next section starts its
        ' headings afresh.
        For Level = 1 To 3
            HdgPrinted(Level) = 0
            HdgLineItems(Level) = 0
        Next Level

        HdgisPrinted = 0
        TradingSummaryPrinted = True
    End Sub
    '---------------------------INSERT---------------------------'
    Private Sub PrintUnderline()
        'Add net profit/net Loss/ net sales to trading type
        If sTotalType = "TGP" Or sTotalType = "NP" Or sTotalType = "NS" Or
         sTotalType = "TNI" Or sTotalType = "TRDSUM" Or sTotalType = "GT" Then
            ' Only the listed total types get a rule; TRDSUM-TOT and TRDNET are not among them.
            sLineType = "Under"

            If RptNo = "BFTRD" Then '<-Trading Monthly Rpt(BFTRD)
                ' The line is drawn by the routine for the current report, passing the current
                ' subtotal level.
                DrawBFLine(SubTotLevel)
            End If

            If RptNo = "PLTRD" Then '<-Trading P&L Rpt(PLTRD)
                DrawPLLine(BgtFigsRequired, BudgetAnnual, SubTotLevel)
            End If
        End If

        ' A spacing row is added unless the level is 2 or the type is TRDACS, TGP or TRD; TotLines
        ' counts it along with XLRow.
        If SubTotLevel <> 2 And sTotalType <> "TRDACS" And sTotalType <> "TGP" And _
           sTotalType <> "TRD" Then
            XLRow = XLRow + 1
            TotLines += 1
        End If

        ' The reset means each call uses up the type and level the caller set, and a repeat call
        ' without new values draws nothing.
        sTotalType = ""
        SubTotLevel = 1
        sLineType = ""
    End Sub
End Module
'-------------------------EOF-------------------------------'
