' Prints the trading-profit summary row of a trading-account report, in either the period and
' year-to-date layout (RptNo "PLTRD") or the twelve-month layout ("BFTRD"). It first turns the
' group accumulators into the Sum* values: the TrdAc* totals when TorvetraFlag is zero, otherwise
' the Jallara arrays for JallaraGroup. It then picks a caption from sLastTypePrinted and hands off
' to PrintPLSummary or PrintBFSummary. When IncludeVarPercent is set, it writes a percentage row
' into XLWS at XLRow, taking each figure from FmtStr after calling CalculatePercent. Every path
' ends at LoadQueries, which clears the accumulators once the group's highest type has printed and
' resets the pending-totals flags.
Partial Module ReportTRDAC
#Region "Print Trading Profit Summary"
    Private Sub PrintTradingProfit()
        ' With no trading values gathered, nothing is printed; the jump still runs the reset at
        ' LoadQueries, so the flags are cleared either way.
        If Not GotTradingValues Then GoTo LoadQueries
        If RptNo = "PLTRD" Then
            If TorvetraFlag = 0 Then
                ' Each summary is element 1 minus elements 2 and 3; for example, month totals
                ' 1000, 600 and 150 give SumMthLY = 250.
                SumMthLY = TrdAcMthLYTot(1) - TrdAcMthLYTot(2) - TrdAcMthLYTot(3)
                SumYtdLY = TrdAcYtdLYTot(1) - TrdAcYtdLYTot(2) - TrdAcYtdLYTot(3)
                SumMthAct = TrdAcMthActTot(1) - TrdAcMthActTot(2) - TrdAcMthActTot(3)
                SumMthBgt = TrdAcMthBgtTot(1) - TrdAcMthBgtTot(2) - TrdAcMthBgtTot(3)
                SumYtdAct = TrdAcYtdActTot(1) - TrdAcYtdActTot(2) - TrdAcYtdActTot(3)
                SumYtdBgt = TrdAcYtdBgtTot(1) - TrdAcYtdBgtTot(2) - TrdAcYtdBgtTot(3)
                SumTotBgt = TrdAcTotBgtTot(1) - TrdAcTotBgtTot(2) - TrdAcTotBgtTot(3)
                ' Copies the three group totals into column TrdAcSub of the per-column arrays, so
                ' TrdAcSub must be a valid second index for all seven arrays.
                For I = 1 To 3
                    TrdAcMthLY(I, TrdAcSub) = TrdAcMthLYTot(I)
                    TrdAcYtdLY(I, TrdAcSub) = TrdAcYtdLYTot(I)
                    TrdAcMthAct(I, TrdAcSub) = TrdAcMthActTot(I)
                    TrdAcBgtPd(I, TrdAcSub) = TrdAcMthBgtTot(I)
                    TrdAcYtdAct(I, TrdAcSub) = TrdAcYtdActTot(I)
                    TrdAcBgtYtd(I, TrdAcSub) = TrdAcYtdBgtTot(I)
                    TrdAcBgtTot(I, TrdAcSub) = TrdAcTotBgtTot(I)
                Next
            Else
                ' Only elements 1 and 2 go into the Jallara summaries here; element 3 is brought
                ' in below, and only when the last type is "6".
                SumMthLY = JallaraAcMthLY(JallaraGroup, 1) - JallaraAcMthLY(JallaraGroup, 2)
                SumYtdLY = JallaraAcYtdLY(JallaraGroup, 1) - JallaraAcYtdLY(JallaraGroup, 2)
                SumMthAct = JallaraAcMthAct(JallaraGroup, 1) - JallaraAcMthAct(JallaraGroup, 2)
                SumMthBgt = JallaraAcBgtMth(JallaraGroup, 1) - JallaraAcBgtMth(JallaraGroup, 2)
                SumYtdAct = JallaraAcYtdAct(JallaraGroup, 1) - JallaraAcYtdAct(JallaraGroup, 2)
                SumYtdBgt = JallaraAcBgtYtd(JallaraGroup, 1) - JallaraAcBgtYtd(JallaraGroup, 2)
                SumTotBgt = JallaraAcBgtTot(JallaraGroup, 1) - JallaraAcBgtTot(JallaraGroup, 2)
                ' Besides filling Sumry*, this loop overwrites elements 1 and 2 of the TrdAc*Tot
                ' accumulators, so the percentage code further down reads the Jallara group's
                ' figures from them; element 3 of the accumulators is not touched.
                For I = 1 To 2
                    SumryMthLY(I) = JallaraAcMthLY(JallaraGroup, I)
                    SumryYtdLY(I) = JallaraAcYtdLY(JallaraGroup, I)
                    SumryMthAct(I) = JallaraAcMthAct(JallaraGroup, I)
                    SumryMthBgt(I) = JallaraAcBgtMth(JallaraGroup, I)
                    SumryYtdAct(I) = JallaraAcYtdAct(JallaraGroup, I)
                    SumryYtdBgt(I) = JallaraAcBgtYtd(JallaraGroup, I)
                    SumryTotBgt(I) = JallaraAcBgtTot(JallaraGroup, I)
                    TrdAcMthLYTot(I) = JallaraAcMthLY(JallaraGroup, I)
                    TrdAcYtdLYTot(I) = JallaraAcYtdLY(JallaraGroup, I)
                    TrdAcMthActTot(I) = JallaraAcMthAct(JallaraGroup, I)
                    TrdAcMthBgtTot(I) = JallaraAcBgtMth(JallaraGroup, I)
                    TrdAcYtdActTot(I) = JallaraAcYtdAct(JallaraGroup, I)
                    TrdAcYtdBgtTot(I) = JallaraAcBgtYtd(JallaraGroup, I)
                    TrdAcTotBgtTot(I) = JallaraAcBgtTot(JallaraGroup, I)
                Next
                ' Element 3 is subtracted from each Sum and added into element 2 of Sumry* and
                ' TrdAc*Tot; with 1000, 400 and 100 the Sum becomes 500 and element 2 becomes 500.
                If sLastTypePrinted = "6" Then '32860 remove cost of sales from summaries
                    SumMthLY -= JallaraAcMthLY(JallaraGroup, 3)
                    SumYtdLY -= JallaraAcYtdLY(JallaraGroup, 3)
                    SumMthAct -= JallaraAcMthAct(JallaraGroup, 3)
                    SumMthBgt -= JallaraAcBgtMth(JallaraGroup, 3)
                    SumYtdAct -= JallaraAcYtdAct(JallaraGroup, 3)
                    SumYtdBgt -= JallaraAcBgtYtd(JallaraGroup, 3)
                    SumTotBgt -= JallaraAcBgtTot(JallaraGroup, 3)
                    SumryMthLY(2) += JallaraAcMthLY(JallaraGroup, 3)
                    SumryYtdLY(2) += JallaraAcYtdLY(JallaraGroup, 3)
                    SumryMthAct(2) += JallaraAcMthAct(JallaraGroup, 3)
                    SumryMthBgt(2) += JallaraAcBgtMth(JallaraGroup, 3)
                    SumryYtdAct(2) += JallaraAcYtdAct(JallaraGroup, 3)
                    SumryYtdBgt(2) += JallaraAcBgtYtd(JallaraGroup, 3)
                    SumryTotBgt(2) += JallaraAcBgtTot(JallaraGroup, 3)
                    TrdAcMthLYTot(2) += JallaraAcMthLY(JallaraGroup, 3)
                    TrdAcYtdLYTot(2) += JallaraAcYtdLY(JallaraGroup, 3)
                    TrdAcMthActTot(2) += JallaraAcMthAct(JallaraGroup, 3)
                    TrdAcMthBgtTot(2) += JallaraAcBgtMth(JallaraGroup, 3)
                    TrdAcYtdActTot(2) += JallaraAcYtdAct(JallaraGroup, 3)
                    TrdAcYtdBgtTot(2) += JallaraAcBgtYtd(JallaraGroup, 3)
                    TrdAcTotBgtTot(2) += JallaraAcBgtTot(JallaraGroup, 3)
                End If
            End If
        ElseIf RptNo = "BFTRD" Then
            If TorvetraFlag = 0 Then
                For I = 1 To 12
                    SumMonthAct(I) = TrdAcMonthTotalAct(1, I) - TrdAcMonthTotalAct(2, I)
                    SumMonthBgt(I) = TrdAcMonthTotalBgt(1, I) - TrdAcMonthTotalBgt(2, I)
                    For J = 1 To 2
                        TrdAcMonthAct(J, I, TrdAcSub) = TrdAcMonthTotalAct(J, I)
                        TrdAcMonthBgt(J, I, TrdAcSub) = TrdAcMonthTotalBgt(J, I)
                    Next
                Next
            Else
                For I = 1 To 12
                    ' Per-month difference of elements 1 and 2 for the Jallara group, stored in
                    ' the same SumMonth* arrays as the other branch.
                    SumMonthAct(I) = JallaraAct12Mths(JallaraGroup, I, 1) - JallaraAct12Mths(JallaraGroup, I, 2)
                    SumMonthBgt(I) = JallaraBgt12Mths(JallaraGroup, I, 1) - JallaraBgt12Mths(JallaraGroup, I, 2)
                    ' The monthly layout subtracts index 3 only when JallaraSub is 3, not by the
                    ' last printed type.
                    If JallaraSub = 3 Then
                        SumMonthAct(I) -= JallaraAct12Mths(JallaraGroup, I, 3)
                        SumMonthBgt(I) -= JallaraBgt12Mths(JallaraGroup, I, 3)
                    End If
                Next
            End If
        End If
        ' The caption tests run in order, so a later match wins: "8", "9" or GotOther overrides
        ' "4" to "6". sSumName is not cleared here, so "Surplus" applies only when it is still
        ' empty.
        If sLastTypePrinted = "4" Then
            sSumName = "Total Income"
        End If
        If sLastTypePrinted = "5" Then sSumName = "Gross Profit"
        If sLastTypePrinted = "6" Then sSumName = "Net Profit "
        If sLastTypePrinted = "8" Or sLastTypePrinted = "9" Or GotOther Then sSumName = "Surplus "
        If sSumName = "" Then sSumName = "Surplus"
        ' sTotalType is set before either summary routine is called.
        sTotalType = "TRD"
        If RptNo = "BFTRD" Then PrintBFSummary()
        If RptNo = "PLTRD" Then PrintPLSummary()
        ' String comparison: "5" to "9" sort above "4". -1 is the numeric True value.
        If sLastTypePrinted > "4" Then GrossNetProfitPrinted = -1
        ' The percentage row is produced only with IncludeVarPercent on and a last type above "4".
        If IncludeVarPercent And sLastTypePrinted > "4" Then
            ' When CompanySerialNumber equals this literal, a last type of "6" or above skips the
            ' percentage row and goes straight to the reset.
            If CompanySerialNumber = "613380228361" Then If Not (sLastTypePrinted < "6") Then GoTo LoadQueries
            If RptNo = "PLTRD" Then
                ' Last-year percentages are recomputed only in these two cases; otherwise
                ' sCrtMthLYPc and sCrtYtdLYPc keep the values they already held.
                If PrintLastYear Or (YTDFormat = "SPYTD" And BudgetAnnual = 4) Then
                    ' Each block follows one pattern. Numerator = element 1 minus element 2 (minus
                    ' element 3 for type "6"). Denominator = element 1 under CalculatePCSales,
                    ' else element 2. With 1000 and 600, CalculatePercent receives 400 over 1000.
                    If TrdAcMthLYTot(1) <> 0 And SumMthLY <> 0 Then
                        XOver = TrdAcMthLYTot(1) - TrdAcMthLYTot(2)
                        If sLastTypePrinted = "6" Then XOver -= TrdAcMthLYTot(3)
                        ' In the single-line If, the blanking and GoTo belong to the inner Else,
                        ' so they run only when CalculatePCSales is off and element 2 is zero,
                        ' which avoids a zero divisor.
                        If CalculatePCSales Then XUnder = TrdAcMthLYTot(1) Else If TrdAcMthLYTot(2) <> 0 Then XUnder = TrdAcMthLYTot(2) Else sCrtMthLYPc = "" : GoTo nxtpc1
                        XLen = 7
                        ' The last-year blocks set NegativePC from the sign of element 1, while
                        ' the later blocks test the sign of XOver.
                        If TrdAcMthLYTot(1) < 0 Then NegativePC = True
                        CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                        sCrtMthLYPc = FmtStr
                    Else
                        sCrtMthLYPc = ""
                    End If
' Reached either by falling through or by the GoTo from the month block when its denominator was
' zero.
nxtpc1:             If TrdAcYtdLYTot(1) <> 0 And SumYtdLY <> 0 Then
                        XOver = TrdAcYtdLYTot(1) - TrdAcYtdLYTot(2)
                        If sLastTypePrinted = "6" Then XOver -= TrdAcYtdLYTot(3)
                        If CalculatePCSales Then XUnder = TrdAcYtdLYTot(1) Else If TrdAcYtdLYTot(2) <> 0 Then XUnder = TrdAcYtdLYTot(2) Else sCrtYtdLYPc = "" : GoTo nxtpc2
                        XLen = 7
                        If TrdAcYtdLYTot(1) < 0 Then NegativePC = True
                        CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                        sCrtYtdLYPc = FmtStr
                    Else
                        sCrtYtdLYPc = ""
                    End If
                End If
' The actual and budget blocks run whatever the last-year setting is, each skipping to the next
' label when its divisor would be zero.
nxtpc2:         If TrdAcMthActTot(1) <> 0 And SumMthAct <> 0 Then
                    XOver = TrdAcMthActTot(1) - TrdAcMthActTot(2)
                    If sLastTypePrinted = "6" Then XOver -= TrdAcMthActTot(3)
                    If CalculatePCSales Then XUnder = TrdAcMthActTot(1) Else If TrdAcMthActTot(2) <> 0 Then XUnder = TrdAcMthActTot(2) Else sCrtMthActPc = "" : GoTo nxtpc3
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtMthActPc = FmtStr
                Else
                    sCrtMthActPc = ""
                End If
nxtpc3:         If TrdAcMthBgtTot(1) <> 0 And SumMthBgt <> 0 Then
                    XOver = TrdAcMthBgtTot(1) - TrdAcMthBgtTot(2)
                    If sLastTypePrinted = "6" Then XOver -= TrdAcMthBgtTot(3)
                    If CalculatePCSales Then XUnder = TrdAcMthBgtTot(1) Else If TrdAcMthBgtTot(2) <> 0 Then XUnder = TrdAcMthBgtTot(2) Else sCrtMthBgtPc = "" : GoTo nxtpc4
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtMthBgtPc = FmtStr
                Else
                    sCrtMthBgtPc = ""
                End If
nxtpc4:         If TrdAcYtdActTot(1) <> 0 And SumYtdAct <> 0 Then
                    XOver = TrdAcYtdActTot(1) - TrdAcYtdActTot(2)
                    If sLastTypePrinted = "6" Then XOver -= TrdAcYtdActTot(3)
                    If CalculatePCSales Then XUnder = TrdAcYtdActTot(1) Else If TrdAcYtdActTot(2) <> 0 Then XUnder = TrdAcYtdActTot(2) Else sCrtYtdActPc = "" : GoTo nxtpc5
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtYtdActPc = FmtStr
                Else
                    sCrtYtdActPc = ""
                End If
nxtpc5:         If TrdAcYtdBgtTot(1) <> 0 And SumYtdBgt <> 0 Then
                    XOver = TrdAcYtdBgtTot(1) - TrdAcYtdBgtTot(2)
                    If sLastTypePrinted = "6" Then XOver -= TrdAcYtdBgtTot(3)
                    If CalculatePCSales Then XUnder = TrdAcYtdBgtTot(1) Else If TrdAcYtdBgtTot(2) <> 0 Then XUnder = TrdAcYtdBgtTot(2) Else sCrtYtdBgtPc = "" : GoTo nxtpc6
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtYtdBgtPc = FmtStr
                Else
                    sCrtYtdBgtPc = ""
                End If
' Annual budget total; a zero divisor skips to the cell-writing step.
nxtpc6:         If TrdAcTotBgtTot(1) <> 0 And SumTotBgt <> 0 Then
                    XOver = TrdAcTotBgtTot(1) - TrdAcTotBgtTot(2)
                    If sLastTypePrinted = "6" Then XOver = XOver - TrdAcTotBgtTot(3)
                    If CalculatePCSales Then XUnder = TrdAcTotBgtTot(1) Else If TrdAcTotBgtTot(2) <> 0 Then XUnder = TrdAcTotBgtTot(2) Else sCrtTotBgtPc = "" : GoTo Continueonfrmthpc
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtTotBgtPc = FmtStr
                Else
                    sCrtTotBgtPc = ""
                End If
Continueonfrmthpc:

                ' Blank strings are not written, so those cells keep whatever they already
                ' contain.
                If PrintLastYear Then
                    If sCrtMthLYPc <> "" Then XLWS.Cells(XLRow, MthLYCol).Value = sCrtMthLYPc
                    If sCrtYtdLYPc <> "" Then XLWS.Cells(XLRow, YtdLyCol).Value = sCrtYtdLYPc
                End If
                ' The last-year cells are written before PrintGPHeading is called, and the
                ' remaining cells after it.
                PrintGPHeading()
                ' The YTDONLY layout leaves the two month cells untouched.
                If YTDFormat <> "YTDONLY" Then '35639
                    If sCrtMthActPc <> "" Then XLWS.Cells(XLRow, MthActCol).Value = sCrtMthActPc
                    If sCrtMthBgtPc <> "" Then XLWS.Cells(XLRow, MthBgtCol).Value = sCrtMthBgtPc
                End If
                If sCrtYtdActPc <> "" Then XLWS.Cells(XLRow, YtdActCol).Value = sCrtYtdActPc
                If sCrtYtdBgtPc <> "" Then XLWS.Cells(XLRow, YtdBgtCol).Value = sCrtYtdBgtPc
                ' The total-budget percentage needs an annual budget setting above zero and
                ' ShowPercent.
                If BudgetAnnual > 0 Then
                    If sCrtTotBgtPc <> "" And ShowPercent Then
                        XLWS.Cells(XLRow, TotBgtCol).Value = sCrtTotBgtPc
                    End If
                End If
                ' With this layout the last-year percentages also go into QtrLYCol and TotBgtCol;
                ' when both are non-blank, the TotBgtCol value replaces the total-budget
                ' percentage written above.
                If YTDFormat = "SPYTD" And BudgetAnnual = 4 Then ' special request
                    If sCrtMthLYPc <> "" Then XLWS.Cells(XLRow, QtrLYCol).Value = sCrtMthLYPc
                    If sCrtYtdLYPc <> "" Then XLWS.Cells(XLRow, TotBgtCol).Value = sCrtYtdLYPc
                End If
                XLRow += 1
            End If
            ' Twelve-month percentage row. MthNbr starts one before FirstMonthForReporting and
            ' wraps from 13 to 1; for example, a start of 7 visits months 7 to 12, then 1 to 6.
            If RptNo = "BFTRD" Then
                PrintGPHeading()
                MthNbr = CShort(FirstMonthForReporting - 1) : SalesV = 0 : SalesTot = 0 : TrdAcV = 0 : TrdAcTot = 0 : TempTot = 0
                For iNbr = 1 To 12
                    ' For column types A and B the walk stops after NbrActuals columns, unless
                    ' Print12Cols is non-zero.
                    If sColType = "A" Or sColType = "B" Then If iNbr > NbrActuals And Print12Cols = 0 Then Exit For
                    MthNbr += 1 : If MthNbr = 13 Then MthNbr = 1
                    ' GetColType sets sThisCol for column iNbr, which decides whether actual or
                    ' budget figures are read below.
                    GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)
                    If TorvetraFlag = 0 Then
                        If sThisCol = "A" Then XOver = TrdAcMonthTotalAct(1, MthNbr) - TrdAcMonthTotalAct(2, MthNbr) : SalesV = CDec(TrdAcMonthTotalAct(1, MthNbr)) : TrdAcV = CDec(TrdAcMonthTotalAct(2, MthNbr))
                        If sThisCol = "B" Then XOver = TrdAcMonthTotalBgt(1, MthNbr) - TrdAcMonthTotalBgt(2, MthNbr) : SalesV = CDec(TrdAcMonthTotalBgt(1, MthNbr)) : TrdAcV = CDec(TrdAcMonthTotalBgt(2, MthNbr))
                    Else
                        If sThisCol = "A" Then
                            XOver = JallaraAct12Mths(JallaraGroup, MthNbr, 1) - JallaraAct12Mths(JallaraGroup, MthNbr, 2)
                            If JallaraSub = 3 Then XOver -= JallaraAct12Mths(JallaraGroup, MthNbr, 3)
                            SalesV = CDec(JallaraAct12Mths(JallaraGroup, MthNbr, 1)) : TrdAcV = CDec(TrdAcMonthTotalAct(2, MthNbr))
                        ElseIf sThisCol = "B" Then
                            XOver = JallaraBgt12Mths(JallaraGroup, MthNbr, 1) - JallaraBgt12Mths(JallaraGroup, MthNbr, 2)
                            If JallaraSub = 3 Then XOver -= JallaraBgt12Mths(JallaraGroup, MthNbr, 3)
                            SalesV = CDec(JallaraBgt12Mths(JallaraGroup, MthNbr, 1)) : TrdAcV = CDec(TrdAcMonthTotalBgt(2, MthNbr))
                        End If
                    End If
                    ' Running totals feed the thirteenth, whole-year column.
                    TempTot += XOver : SalesTot += SalesV : TrdAcTot += TrdAcV
                    ' Unlike the PLTRD cells, a blank result here is still written, so the cell is
                    ' cleared.
                    If TrdAcV <> 0 And SalesV <> 0 Then
                        If CalculatePCSales Then XUnder = SalesV Else XUnder = TrdAcV
                        XLen = 7
                        If XOver < 0 Then NegativePC = True
                        CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                        sCrtMthPc = FmtStr
                    Else
                        sCrtMthPc = ""
                    End If
                    XLWS.Cells(XLRow, MthCol(iNbr)).Value = sCrtMthPc
                Next
                ' The total is the sum of the monthly numerators over summed sales or summed cost;
                ' for example, months of 300 over 1000 and 200 over 800 give 500 over 1800.
                If TrdAcTot <> 0 And SalesTot <> 0 Then
                    XOver = TempTot
                    If CalculatePCSales Then XUnder = SalesTot Else XUnder = TrdAcTot
                    XLen = 7
                    If XOver < 0 Then NegativePC = True
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                Else
                    FmtStr = ""
                End If
                ' Column 13 receives the whole-year figure, which is blank when either running
                ' total is zero.
                XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr
                XLRow += 1 : TotLines += 1
            End If
            ' This second increment follows the row advance inside each layout, leaving an empty
            ' row after the percentage line.
            XLRow += 1 : TotLines += 1
        End If
LoadQueries:
        ' The accumulators are cleared only when a highest type is recorded and it matches the
        ' last type printed, so later groups do not inherit earlier totals.
        If sLastHighestInGroup <> "" And sLastTypePrinted = sLastHighestInGroup Then
            If RptNo = "PLTRD" Then
                For I = 1 To 3      'initialise Group Total Accumulators for a new company
                    TrdAcMthLYTot(I) = 0        'PL only
                    TrdAcYtdLYTot(I) = 0        'PL only
                    TrdAcMthActTot(I) = 0
                    TrdAcMthBgtTot(I) = 0
                    TrdAcYtdActTot(I) = 0
                    TrdAcYtdBgtTot(I) = 0
                    TrdAcTotBgtTot(I) = 0
                Next
            End If
            If RptNo = "BFTRD" Then
                For I = 1 To 3
                Next
            End If
        End If
        ' These resets run on every path, so a later call with no new values goes straight to this
        ' reset.
        TotalsWaiting = 0
        TradingProfitPrinted = True
        GotTradingValues = 0
    End Sub
#End Region
End Module
