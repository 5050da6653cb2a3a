' Tracks heading accounts while a profit report walks its account hierarchy, resets the running
' totals for the level being entered, and prints two one-off summary lines. SetupHeading captures
' section names from accounts whose code ends in 0000, forces a page break near the page end, and
' opens a new trading-account slot for a level 1 or 2 heading whose sCrtAcLD is "4".
' PrintNetProfit and PrintOtherInc each copy accumulated totals into the shared Sum fields, set
' sSumName and sTotalType, and call PrintBFSummary or PrintPLSummary according to RptNo. RptNo
' "PLTRD" uses period, year-to-date and budget columns, while "BFTRD" uses twelve monthly columns.
' Flags set at the end of each print routine make later calls skip it.
Partial Module ReportTRDAC
    Private Sub SetupHeading()
        ' Only codes ending in "0000" count as section headings, and the first character picks the
        ' name captured. For example, a code starting with 8 sets sOtherIncNameX, which
        ' PrintOtherInc later uses in its label.
        If Right(AllCommonStuff.sCrtAcCode, 4) = "0000" Then

            If Left(AllCommonStuff.sCrtAcCode, 1) = "4" Then sIncNameX = AllCommonStuff.sCrtAcName
            If Left(AllCommonStuff.sCrtAcCode, 1) = "5" Then sCosNameX = AllCommonStuff.sCrtAcName
            If Left(AllCommonStuff.sCrtAcCode, 1) = "6" Then sExpNameX = AllCommonStuff.sCrtAcName
            If Left(AllCommonStuff.sCrtAcCode, 1) = "8" Then sOtherIncNameX = AllCommonStuff.sCrtAcName
            If Left(AllCommonStuff.sCrtAcCode, 1) = "9" Then sOtherExpNameX = AllCommonStuff.sCrtAcName
            ' Starts a new page once fewer than ten lines remain. For example, with RptLines 60
            ' this triggers at TotLines 50.
            If AllCommonStuff.TotLines >= AllCommonStuff.RptLines - 10 Then
                AllCommonStuff.NewPage = -1
                AllCommonStuff.NeedHdg = 0
            End If
            ' When nothing has been printed yet and NewPageFlag is set, the heading request is
            ' dropped, so only NewPage can still call DoNewPage.
            If AllCommonStuff.SomethingPrinted = 0 And AllCommonStuff.NewPageFlag Then AllCommonStuff.NeedHdg = 0
            If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then DoNewPage()
        End If
        If AllCommonStuff.CrtAcLevel = 1 Or AllCommonStuff.CrtAcLevel = 2 Then

            ' This heading opens a new trading account, so its per-account accumulators are zeroed
            ' before the slot index advances.
            If sCrtAcLD = "4" Then
                'on the IS

                If AllCommonStuff.RptNo = "PLTRD" Then
                    ' Indexes 1 to 3 match the first dimension of the TrdAc per-account arrays.
                    For I = 1 To 3
                        TrdAcMthLYTot(I) = 0
                        TrdAcYtdLYTot(I) = 0
                        TrdAcMthActTot(I) = 0
                        TrdAcMthBgtTot(I) = 0
                        TrdAcYtdActTot(I) = 0
                        TrdAcYtdBgtTot(I) = 0
                        TrdAcTotBgtTot(I) = 0
                    Next
                    SalesMthLY = 0
                    SalesYtdLY = 0
                    SalesMthAct = 0
                    SalesMthBgt = 0
                    SalesYtdAct = 0
                    SalesYtdBgt = 0
                    SalesTotBgt = 0
                End If

                If AllCommonStuff.RptNo = "BFTRD" Then
                    For I = 1 To 12
                        SalesMonthAct(I) = 0
                        SalesMonthBgt(I) = 0
                        For J = 1 To 2
                            TrdAcMonthTotalAct(J, I) = 0
                            TrdAcMonthTotalBgt(J, I) = 0
                        Next
                    Next
                End If

                ' The arrays grow ten slots at a time. ReDim Preserve works here because only the
                ' last dimension, the slot index, changes, so the values of earlier accounts are
                ' kept.
                TrdAcSub = TrdAcSub + 1
                If TrdAcSub > MaxTrdArray Then
                    MaxTrdArray = MaxTrdArray + 10
                    ReDim Preserve TrdAcName(MaxTrdArray)
                    ReDim Preserve TrdAcMthLY(3, MaxTrdArray)
                    ReDim Preserve TrdAcYtdLY(3, MaxTrdArray)
                    ReDim Preserve TrdAcMthAct(3, MaxTrdArray)
                    ReDim Preserve TrdAcBgtPd(3, MaxTrdArray)
                    ReDim Preserve TrdAcYtdAct(3, MaxTrdArray)
                    ReDim Preserve TrdAcBgtYtd(3, MaxTrdArray)
                    ReDim Preserve TrdAcBgtTot(3, MaxTrdArray)
                    ReDim Preserve TrdAcMonthAct(3, 12, MaxTrdArray)
                    ReDim Preserve TrdAcMonthBgt(3, 12, MaxTrdArray)
                End If
                TrdAcName(TrdAcSub) = sCrtTradingAcName
                ' Clears the per-account flags so the new trading account starts with no profit
                ' line printed and no values gathered.
                TradingProfitPrinted = 0
                GotTradingValues = 0
            End If
            sCrtTradingAcName = sCrtTradingAcName


            ' Level totals are reset only for PLTRD or BFTRD; any other report number leaves them
            ' untouched.
            If AllCommonStuff.RptNo = "PLTRD" Then
                TotMthLY = 0
                TotYtdLY = 0
                TotMthAct = 0
                TotMthBgt = 0
                TotYtdAct = 0
                TotYtdBgt = 0
                TotTotBgt = 0
            Else
                If AllCommonStuff.RptNo = "BFTRD" Then
                    For I = 1 To 12
                        TotMonthAct(I) = 0
                        TotMonthBgt(I) = 0
                    Next
                End If
            End If


        End If

        If AllCommonStuff.CrtAcLevel > 2 Then
            If AllCommonStuff.RptNo = "PLTRD" Then
                ' Resets both the parent level and the current level. For example, entering level
                ' 4 zeroes the L23 totals at indexes 3 and 4.
                For Level = AllCommonStuff.CrtAcLevel - 1 To AllCommonStuff.CrtAcLevel
                    L23TotMthLY(Level) = 0
                    L23TotYtdLY(Level) = 0
                    L23TotMthAct(Level) = 0
                    L23TotMthBgt(Level) = 0
                    L23TotYtdAct(Level) = 0
                    L23TotYtdBgt(Level) = 0
                    L23TotTotBgt(Level) = 0
                Next
            Else

                If AllCommonStuff.RptNo = "BFTRD" Then
                    For I = 1 To 12
                        L3TotMonthAct(I) = 0
                        L3TotMonthBgt(I) = 0
                    Next
                End If

            End If
        End If

        LastHdgLevel = AllCommonStuff.CrtAcLevel

    End Sub
    Private Sub PrintNetProfit()
        ' Repeat calls do nothing, because NetProfitPrinted is set once the line is printed.
        If Not NetProfitPrinted Then
            ' Pending totals are printed first so they come before the net profit line.
            If TotalsWaiting Then PrintTotals()
            If AllCommonStuff.RptNo = "PLTRD" Then
                SumMthLY = GrTotMthLY
                SumYtdLY = GrTotYtdLY
                SumMthAct = GrTotMthAct
                SumMthBgt = GrTotMthBgt
                SumYtdAct = GrTotYtdAct
                SumYtdBgt = GrTotYtdBgt
                SumTotBgt = GrTotTotBgt
            Else

                If AllCommonStuff.RptNo = "BFTRD" Then
                    For I = 1 To 12
                        SumMonthAct(I) = GrTotMonthAct(I)
                        SumMonthBgt(I) = GrTotMonthBgt(I)
                    Next
                End If

            End If
            ' GotOther switches the label and total type from net profit to surplus/deficit.
            If GotOther Then
                sSumName = "SURPLUS/DEFICIT"
                AllCommonStuff.sTotalType = "NS"
            Else
                sSumName = "NET PROFIT/LOSS"
                AllCommonStuff.sTotalType = "NP"
            End If
            ' BoldRqd is set before the summary printer runs, and only the printer that matches
            ' RptNo is called.
            BoldRqd = -1
            If AllCommonStuff.RptNo = "BFTRD" Then PrintBFSummary()
            If AllCommonStuff.RptNo = "PLTRD" Then PrintPLSummary()
            TotalsWaiting = 0
            NetProfitPrinted = -1
        End If
    End Sub
    Private Sub PrintOtherInc()
        If Not TotOtherIncPrinted Then
            ' Loads the other-income totals into the same Sum fields that PrintNetProfit fills.
            ' Unlike that routine, it does not print pending totals first.
            If AllCommonStuff.RptNo = "PLTRD" Then
                SumMthLY = NonTrdOtherIncMthLY
                SumYtdLY = NonTrdOtherIncYtdLY
                SumMthAct = NonTrdOtherIncMthAct
                SumMthBgt = NonTrdOtherIncMthBgt
                SumYtdAct = NonTrdOtherIncYtdAct
                SumYtdBgt = NonTrdOtherIncYtdBgt
                SumTotBgt = NonTrdOtherIncTotBgt
            Else

                If AllCommonStuff.RptNo = "BFTRD" Then
                    For I = 1 To 12
                        SumMonthAct(I) = NonTrdOtherIncMonthAct(I)
                        SumMonthBgt(I) = NonTrdOtherIncMonthBgt(I)
                    Next
                End If

            End If
            ' sSumName is cleared before CheckUpperCase receives the built label, UpperCaseFlag
            ' and sSumName. The label uses the section name that SetupHeading captured from the
            ' heading whose code starts with 8.
            sSumName = ""
            AllCommonStuff.sX = "Total " & sOtherIncNameX
            CheckUpperCase(AllCommonStuff.sX, UpperCaseFlag, sSumName)
            AllCommonStuff.sTotalType = "TOINC"
            BoldRqd = -1
            If AllCommonStuff.RptNo = "BFTRD" Then PrintBFSummary()
            If AllCommonStuff.RptNo = "PLTRD" Then PrintPLSummary()
            TotalsWaiting = 0
            TotOtherIncPrinted = -1
        End If

    End Sub

End Module
