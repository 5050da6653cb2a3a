' Prints the heading lines and the 12-month summary rows of a trading-account report into an Excel
' worksheet, and keeps running totals by group and sub index. PrintHeading walks the hierarchy
' levels above the current account and writes each heading once, breaking pages when needed. At
' level 2 it can also total and print occupancy statistics for the matching trading account.
' PrintBFSummary writes one summary row across the month columns plus a total column. The two
' Update subs add the current report row into module-level arrays at (HnbyGroup, HnbySub), so
' callers must set those two indexes first.
Partial Module ReportTRDAC

    Private HnbyAcMthLY(,) As Decimal
    Private HnbyAcYtdLY(,) As Decimal
    Private HnbyAcMthAct(,) As Decimal
    Private HnbyAcBgtMth(,) As Decimal
    Private HnbyAcYtdAct(,) As Decimal
    Private HnbyAcBgtYtd(,) As Decimal
    Private HnbyAcBgtTot(,) As Decimal
    Private HnbyAct12Mths(,,) As Decimal
    Private HnbyBgt12Mths(,,) As Decimal

    Private HnbyGroup, HnbySub As Integer

    Private Sub UpdateTorvetraPLTotals()
        ' Adds the current row's figures, read at CrtSub, into the running totals. Repeated calls
        ' for the same group and sub keep summing into that slot.
        HnbyAcMthLY(HnbyGroup, HnbySub) += RptLastMth(CrtSub)
        HnbyAcYtdLY(HnbyGroup, HnbySub) += RptLastYtd(CrtSub)
        HnbyAcMthAct(HnbyGroup, HnbySub) += RptActPd(CrtSub)
        HnbyAcBgtMth(HnbyGroup, HnbySub) += RptBgtPd(CrtSub)
        HnbyAcYtdAct(HnbyGroup, HnbySub) += RptActYtd(CrtSub)
        HnbyAcBgtYtd(HnbyGroup, HnbySub) += RptBgtYtd(CrtSub)
        HnbyAcBgtTot(HnbyGroup, HnbySub) += RptBgtTot(CrtSub)
    End Sub

    Private Sub UpdateTorvetraBFTotals()
        For M = 1 To 12
            ' Reads the source row at AcSub, not CrtSub, and adds each of the 12 months into the
            ' month slot of the three-dimensional arrays.
            HnbyAct12Mths(HnbyGroup, M, HnbySub) += RptAct12Mths(M, AcSub)
            HnbyBgt12Mths(HnbyGroup, M, HnbySub) += RptBgt12Mths(M, AcSub)
        Next
    End Sub

    ' *****************************************************************************
    ' SUB NAME: PrintHeading()  
    '       DESC: This is performed for Trading Accounts Only.  But H1 to H9 accounts are printed prior to
    '             each Trading Account to keep track of hierarchy levels.
    ' *****************************************************************************
    Private Sub PrintHeading()

        ' CDbl raises an error on a non-numeric string. For trading account 1, level 1 is skipped,
        ' so headings start at level 2.
        If CDbl(sCrtTrdAc) = 1 Then
            StartSub = 2
        Else
            StartSub = 1
        End If

        ThisLevel = CrtAcLevel - 1
        SetUpHeadingLevels(LastAcSub, StartSub, AcCode, AcName, AcType, AcLevel, ThisLevel, sHeadingName, sHeadingType)

        ' Only levels above the current account are printed, and only those not yet printed whose
        ' heading type equals the first character of the current account code.
        For PrintSub = StartSub To CrtAcLevel - 1
            If HdgPrinted(PrintSub) = 0 And sHeadingType(PrintSub) = Left(sCrtAcCode, 1) Then

                ' *****************************************************************************
                ' NBR OF LINES TO DECIDE IF HEADER SHOULD BE PRINTED
                ' *****************************************************************************
                If PrintSub = 1 Then
                    ' Level 1 needs 10 free lines and lower levels need 7. For example, with
                    ' RptLines = 60, a level 1 heading forces a new page once TotLines reaches 50.
                    Adj = 10
                Else
                    Adj = 7
                End If
                If TotLines >= RptLines - Adj Then
                    NewPage = True
                End If
                ' The first heading of trading account 1 under NewPageFlag restarts page numbering
                ' and forces a heading. It breaks the page only if something is already on the
                ' sheet.
                If (NewPageFlag And (sCrtTrdAc = "1") And Not CrtTrdAcPrinted) Then
                    If sCrtTradingAcName <> "" Then
                        sTrdgText = "- " & sCrtTradingAcName
                    Else
                        sTrdgText = ""
                    End If
                    CrtTrdAcPrinted = True
                    NeedHdg = True
                    PageNbr = 0
                    If SomethingPrinted Then
                        NewPage = True
                    End If
                End If
                If NeedHdg Or (NewPage And Not MiniseGaps) Then
                    DoNewPage()
                    If PrtCancelled Then Exit Sub
                    ' Cleared after DoNewPage so the trading-account text set above is not carried
                    ' into a later call.
                    sTrdgText = ""
                End If

                ' *****************************************************************************
                ' NOW PRINT THE HEADER STUFF 
                ' *****************************************************************************
                N = 0
                Gap = 0
                If HdgLineItems(PrintSub) > 0 Then
                    ' Occupancy figures are gathered only at level 2. Because StatsPrinted is
                    ' tested inside the search, no match is found once statistics have been
                    ' printed, so they print at most once.
                    If IncludeOccupancy And (PrintSub = 2) Then 'We need to get the Output Lines for this Trading Account
                        OccupancySub = 0
                        For I = 1 To TotRoomSub
                            If OccupancySalesAc(I) = sCrtTradingAcCode And Not StatsPrinted Then
                                OccupancySub = I
                                Exit For
                            End If
                        Next
                        If OccupancySub > 0 Then
                            OccupancyActPd = 0 : OccupancyBgtPd = 0
                            OccupancyActYtd = 0 : OccupancyBgtYtd = 0 : OccupancyRightCol = 0
                            For TempSub = 1 To TotRptSub
                                I = RptAcSub(TempSub)
                                ' The account-code bounds are inclusive. Only report rows whose
                                ' account falls inside this room's range are summed.
                                If AcCode(I) >= OccupancyIncAcs(1, OccupancySub) And AcCode(I) <= OccupancyIncAcs(2, OccupancySub) Then
                                    If RptNo = "PLTRD" Then
                                        OccupancyActPd += RptActPd(TempSub)
                                        OccupancyBgtPd += RptBgtPd(TempSub)
                                        OccupancyActYtd += RptActYtd(TempSub)
                                        OccupancyBgtYtd += RptBgtYtd(TempSub)
                                        ' The right-hand column depends on BudgetAnnual. For
                                        ' BgtTot 1200, BgtYtd 700 and ActYtd 650, modes 1 to 3
                                        ' give 1200, 500 and 550, and mode 4 gives last year's
                                        ' YTD.
                                        If BudgetAnnual = 1 Then OccupancyRightCol += RptBgtTot(TempSub)
                                        If BudgetAnnual = 2 Then OccupancyRightCol += RptBgtTot(TempSub) - RptBgtYtd(TempSub)
                                        If BudgetAnnual = 3 Then OccupancyRightCol += RptBgtTot(TempSub) - RptActYtd(TempSub)
                                        If BudgetAnnual = 4 Then OccupancyRightCol += RptLastYtd(TempSub)
                                    End If
                                    If RptNo = "BFTRD" Then
                                        For J = 1 To 12
                                            ' The monthly occupancy arrays are not reset in this
                                            ' sub, so these additions build on whatever they
                                            ' already hold.
                                            OccupancyActMth(J) += RptAct12Mths(J, TempSub)
                                            OccupancyBgtMth(J) += RptBgt12Mths(J, TempSub)
                                        Next
                                    End If
                                End If
                            Next TempSub
                            If RptNo = "BFTRD" Then
                                PrintBFStatistics(BgtFigsRequired, BudgetAnnual, SubTotLevel, TotLines)
                                StatsPrinted = True
                            End If
                            If RptNo = "PLTRD" Then
                                PrintPLStatistics(BgtFigsRequired, BudgetAnnual, SubTotLevel, TotLines)
                                StatsPrinted = True
                            End If
                        End If
                    End If

                    ' The "X" heading marks the start of a new trading section, and it is skipped
                    ' when NewPageFlag is set.
                    If sHeadingTrdAc(PrintSub) = "X" And Not NewPageFlag Then 'Trading Account is not in Progress 
                        ' *****************************************************************************
                        ' Put a blank line between sections instead of the Net Profit Lines
                        ' *****************************************************************************
                        If (TrdAcNbr > 1) And GrossNetProfitPrinted = 0 Then
                            XLRow += 1
                            TotLines += 1
                        End If
                        GrossNetProfitPrinted = 0
                        L = Len(sGenericTerm)
                        ' A trailing "S" or "s" is dropped, so "Departments" becomes "Department:
                        ' " before the heading name.
                        If UCase(Right(sGenericTerm, 1)) = "S" Then
                            sX = Left(sGenericTerm, L - 1)
                        Else
                            sX = sGenericTerm
                        End If
                        ' The page break goes above the section title, so each later section
                        ' starts on a new printed page.
                        If SomethingPrinted Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, AcNameCol))
                        XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
                        XLWS.Cells(XLRow, AcNameCol).Value = sX & ":  " & sHeadingName(PrintSub)
                        XLRow += 1
                        XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
                        TotLines += 1
                    End If

                    ' The heading is indented by its level's gap in spaces and is bold only when
                    ' the current level is 2.
                    Gap = GapLevel(PrintSub)
                    If ThisLevel = 2 Then
                        XLWS.Cells(XLRow, AcNameCol).font.bold = True
                    End If
                    XLWS.Cells(XLRow, AcNameCol).Value = Space(Gap) & sHeadingName(PrintSub)
                    XLRow += 1
                    TotLines += 1
                    XLWS.Cells(XLRow, AcNameCol).font.bold = False

                End If
                ' Set even when the level has no line items, so that level is not revisited for
                ' this heading.
                HdgPrinted(PrintSub) = True
                HdgisPrinted = True
            End If
        Next PrintSub

        ' *****************************************************************************
        ' Clear the Lines for all others below the current level  (Which will include this level also).
        ' *****************************************************************************
        For I = CrtAcLevel To 3
            ' Resets line counts from the current level down to level 3. If CrtAcLevel is above 3,
            ' nothing is cleared.
            HdgLineItems(I) = 0
        Next I

    End Sub

    Private Sub PrintBFSummary()

        ' A lone line item needs no subtotal, so the row is skipped unless a total type is set.
        If HdgLineItems(CrtAcLevel) < 2 And sTotalType = "" Then
            Exit Sub
        End If

        ' The trading total types get no ruled line above them.
        If sTotalType <> "TRDACS" And sTotalType <> "TRDSUM" And sTotalType <> "TRDNET" Then
            DrawBFLine(SubTotLevel)
        End If

        If sTotalType = "TRDNET" Then
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If

        If sTotalType = "TNI" Or sTotalType = "TGP" Or sTotalType = "TRDACS" Or sTotalType = "TRDNET" Then
            XLWS.Cells(XLRow, "A").font.bold = True
        End If
        XLWS.Cells(XLRow, AcNameCol).Value = sSumName

        ' Months wrap around the year. For example, if FirstMonthForReporting is 7, column 1 is
        ' month 7 and column 7 is month 1.
        MthNbr = FirstMonthForReporting - 1
        TotV = 0

        For iNbr = 1 To 12
            If sColType = "A" Or sColType = "B" Then  'Actuals that Are available may not be part of the report if only Budgets are being used.
                ' When only some actuals are available and Print12Cols is 0, columns stop after
                ' the last actual month.
                If iNbr > NbrActuals And Print12Cols = 0 Then
                    Exit For
                End If
            End If
            MthNbr += 1
            If MthNbr = 13 Then
                MthNbr = 1
            End If
            GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)
            If sThisCol = "A" Then
                V = SumMonthAct(MthNbr)
            End If
            If sThisCol = "B" Then
                V = SumMonthBgt(MthNbr)
            End If
            ' TotV collects every printed month's value for the total column.
            TotV += V

            FmtStr = Str(V)
            If sTotalType = "GT" Then
                ' Only grand-total rows are formatted with FmtDlsn set to True.
                FmtDlsn = True
            Else
                FmtDlsn = False
            End If
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            ' A zero month shows as blank when SpacesforZeroValues is set, but the total column
            ' below is never blanked.
            If V = 0 And SpacesforZeroValues Then
                FmtStr = ""
            End If
            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
        Next iNbr

        FmtStr = Str(TotV)
        If sTotalType = "GT" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr
        XLRow += 1
        TotLines += 1

        If sTotalType = "TNI" Or sTotalType = "TGP" Or sTotalType = "TRDACS" Or sTotalType = "TRDNET" Then
            XLWS.Cells(XLRow, "A").font.bold = False
        End If

        ' Every summary row except TRDSUM gets an underline after the row advances.
        If sTotalType <> "TRDSUM" Then
            PrintUnderline()
        End If

    End Sub

End Module
