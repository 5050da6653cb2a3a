' Prints the summary section of the ReportJBGT report in three parts. First comes a "Non-Trading
' Accounts" block, one line per criteria level, then a Profit/(Loss) line built from the
' whole-area totals saved at the start. Next, after main items and inventory adjustments are read,
' comes a "Results per Ounce" block for the 9-99xx accounts under job "90-000". Last come
' per-ounce ratio lines and a Total Cost % line built from slots 1 and 3 of the SubTot arrays.
' Each printed line is staged in module-level fields (sCrt*, the *V values, the s*Amt strings)
' before FormatTotals and PrintDollarValues are called, so the order of those assignments matters.
Option Strict Off
Option Explicit On

Partial Module ReportJBGT

    Private Sub PrintEvvovikSummary()
        ' N sizes the eight SubTot arrays. ReDim without Preserve resets them to zero on every
        ' call, so a ratio slot that is never written below stays 0.
        N = 7 'Summary Criteria Levels
        Dim CnL As Short = 7
        ReDim SubTotActPd(N), SubTotBgtPd(N), SubTotActYtd(N), SubTotBgtYtd(N), SubTotBgtTot(N), SubTotLyPd(N), SubTotLyYtd(N), SubTotLyAnn(N)
        ' Per criteria level 1 to CnL these hold the report-row index and the account-row index
        ' read by the loops below; element 0 is not read.
        Dim aRptSub(CnL) As Short
        Dim aAcSub(CnL) As Short

        'Temporarily store grand total values (Whole Area) in Level 1:
        GrActPd(1) = ActPdV
        GrBgtPd(1) = BgtPdV
        GrActYtd(1) = ActYtdV
        GrBgtYtd(1) = BgtYtdV
        GrTotBgt(1) = TotBgtV
        GrLyPd(1) = LyPdV
        GrLyYtd(1) = LyYtdV
        GrLyAnn(1) = LyAnnV

        ' These hold report-row indexes found by the scan further down; a code with no match
        ' leaves its index at 0, the default for a local Short.
        Dim iLand, iSilver, iPrjSal, iCushEx, iMinRev, iMinDevAmt, iOverhead, iTempL As Short
        Dim OpStkSub As Short = 0
        Dim UnSoldSub As Short = 0
        Dim ClsStkSub As Short = 0
        Dim UnMinSub As Short = 0
        Dim CriteriaLevel, R As Short
        ' Scans every account row for the four 9-99xx codes; if a code occurs twice, the later row
        ' wins, and an absent code leaves its index at 0.
        For I = 1 To TotAcSub
            If AcCode(I) = "9-9910" Then ClsStkSub = I
            If AcCode(I) = "9-9920" Then OpStkSub = I
            If AcCode(I) = "9-9930" Then UnMinSub = I
            If AcCode(I) = "9-9940" Then UnSoldSub = I
        Next I
        ' Only 9-9910 is mandatory; the procedure stops here, before anything has been printed.
        If ClsStkSub = 0 Then
            iMsgR = MsgBox("No Account '9-9910' found for Gold Weights")
            Exit Sub
        End If

        sCrtJobCode = "90-000"

        For CriteriaLevel = 1 To CnL

        Next CriteriaLevel

        PrintSpace()
        PrintSpace()
        sX = "Non-Trading Accounts"
        PrintHeading(sX)

        ' For each level, copies the account's code, name, type and level into the current-line
        ' fields. LoadValues then fills the period, YTD, budget and last-year values from the
        ' report row, and the blank job code makes the line show the account name.
        For CriteriaLevel = 1 To CnL
            RptSub = aRptSub(CriteriaLevel)
            AcSub = aAcSub(CriteriaLevel)
            sCrtAcCode = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            sCrtAcType = AcType(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtLD = Left(sCrtAcCode, 1)

            sCrtJobCode = ""
            sCrtJobName = sCrtAcName
            LoadValues(RptSub)
            ' Only these two account codes get the sign flip, and FormatTotals runs again so the
            ' formatted strings match the flipped budget values before printing.
            If sCrtAcCode = "4-9999" Or sCrtAcCode = "8-8203" Then
                'Cost of Sales and Net Profit - The Budget is an Income Item:
                BgtPdV = -BgtPdV
                BgtYtdV = -BgtYtdV
                TotBgtV = -TotBgtV
                FormatTotals()
            End If

            PrintDollarValues()
            ' The line is printed with its original signs, then all eight values are negated
            ' before AddToGrandTots with TotalLine 1. For example, ActPdV 500 prints as 500 but is
            ' passed on as -500.
            ActPdV = -ActPdV : ActYtdV = -ActYtdV
            LyPdV = -LyPdV : LyYtdV = -LyYtdV : LyAnnV = -LyAnnV
            BgtPdV = -BgtPdV : BgtYtdV = -BgtYtdV : TotBgtV = -TotBgtV
            TotalLine = 1
            AddToGrandTots(TotalLine)

        Next CriteriaLevel

        If ExcelFile Then DrawExcelLine()

        ' Reloads the level-1 grand totals as they stand after the loop's AddToGrandTots calls,
        ' then reformats and prints them under the label Profit/(Loss).
        ActPdV = GrActPd(1)
        BgtPdV = GrBgtPd(1)
        ActYtdV = GrActYtd(1)
        BgtYtdV = GrBgtYtd(1)
        TotBgtV = GrTotBgt(1)
        LyPdV = GrLyPd(1)
        LyYtdV = GrLyYtd(1)
        LyAnnV = GrLyAnn(1)
        FormatTotals()
        sCrtJobCode = ""
        sCrtJobName = "Profit/(Loss)"
        PrintDollarValues()

        ' Reset so that, if no 9-9910 row under job 90-000 exists, the per-ounce divisors below
        ' read report row 0.
        iTempL = 0
        'Read in the Main Accounts and Jobs as they are used for Gold Weights, etc.
        If Not MainItemsHaveBeenRead Then
            ' Main items are read at most once while the flag stays set; an Escape press or a
            ' failed read ends the summary after the Profit/(Loss) line.
            Call ReadMainItems()
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        End If
        'Read in the Adjustments
        JBGT_ReadInvAdjustments(TotAdjSub, MaxAdjSub, RptSub)

        PrintSpace()
        PrintSpace()
        sX = "Results per Ounce"
        PrintHeading(sX)

        ' Matches both account code and job "90-000"; the last matching report row wins, and any
        ' unmatched index stays 0.
        For RptSub = 1 To TotRptSub
            If RptAcCode(RptSub) = "9-9910" And RptJobCode(RptSub) = "90-000" Then iTempL = RptSub
            If RptAcCode(RptSub) = "9-9920" And RptJobCode(RptSub) = "90-000" Then iOverhead = RptSub
            If RptAcCode(RptSub) = "9-9930" And RptJobCode(RptSub) = "90-000" Then iLand = RptSub
            If RptAcCode(RptSub) = "9-9940" And RptJobCode(RptSub) = "90-000" Then iSilver = RptSub
        Next RptSub

        ' Prints four lines, pairing each account row with its report row: 9-9910 with iTempL,
        ' 9-9920 with iOverhead, 9-9930 with iLand and 9-9940 with iSilver.
        For R = 1 To 4
            Select Case R
                Case 1 : AcSub = ClsStkSub : RptSub = iTempL
                Case 2 : AcSub = OpStkSub : RptSub = iOverhead
                Case 3 : AcSub = UnMinSub : RptSub = iLand
                Case 4 : AcSub = UnSoldSub : RptSub = iSilver

            End Select

            sCrtAcCode = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            sCrtAcType = AcType(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtLD = Left(sCrtAcCode, 1)

            sCrtJobCode = ""
            sCrtJobName = sCrtAcName
            LoadValues(RptSub)
            ' All seven amount strings are cleared after LoadValues; only the iSilver row refills
            ' them below, each through PrepareFigs with argument 3.
            sActPdAmt = "" : sBgtPdAmt = "" : sVarPdAmt = "" : sActYtdAmt = "" : sBgtYtdAmt = "" : sVarYtdAmt = "" : sBgtAnnAmt = ""
            If RptSub = iSilver Then
                FmtStr = CStr(RptActPd(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sActPdAmt = " " & FmtStr
                If RptActPd(RptSub) = 0 And SpacesforZeroValues Then sActPdAmt = ""

                FmtStr = CStr(RptBgtPd(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sBgtPdAmt = " " & FmtStr
                If RptBgtPd(RptSub) = 0 And SpacesforZeroValues Then sBgtPdAmt = ""

                FmtStr = CStr(RptActPd(RptSub) - RptBgtPd(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sVarPdAmt = " " & FmtStr
                If RptActPd(RptSub) - RptBgtPd(RptSub) = 0 And SpacesforZeroValues Then sVarPdAmt = ""

                ' The year-to-date actual column shows a monthly average. For example, 1200 over 6
                ' months gives 200, and with a YTD budget of 180 the YTD variance below is 20. It
                ' is 0 when either the actual or the month count is zero.
                If RptActYtd(RptSub) <> 0 And NbrMthsYtd <> 0 Then
                    TotV = RptActYtd(RptSub) / NbrMthsYtd
                Else : TotV = 0
                End If
                FmtStr = CStr(TotV)
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sActYtdAmt = " " & FmtStr
                If TotV = 0 And SpacesforZeroValues Then sActYtdAmt = ""

                FmtStr = CStr(RptBgtYtd(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sBgtYtdAmt = " " & FmtStr
                If RptBgtYtd(RptSub) = 0 And SpacesforZeroValues Then sBgtYtdAmt = ""

                FmtStr = CStr(TotV - RptBgtYtd(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sVarYtdAmt = " " & FmtStr
                If RptActYtd(RptSub) - RptBgtYtd(RptSub) = 0 And SpacesforZeroValues Then sVarYtdAmt = ""

                FmtStr = CStr(RptBgtTot(RptSub))
                PrepareFigs(FmtStr, 3, FmtLen, NbrWdth, 0, "", FmtBrktFound)
                sBgtAnnAmt = " " & FmtStr
                If RptBgtTot(RptSub) = 0 And SpacesforZeroValues Then sBgtAnnAmt = ""

            End If

            PrintDollarValues()

        Next R

        ' RptSub and sCrtAcCode still hold the values of the R = 4 iteration here.
        ActPdV = RptActPd(RptSub) : BgtPdV = RptBgtPd(RptSub) : ActYtdV = RptActYtd(RptSub)
        'Calling Amount is for the Whole Year and they wanted Closing Stock - Opening Stock:
        If UseStockAccounts Then If sCrtAcCode = OpeningStockAc Then TotV = ActYtdV
        BgtYtdV = RptBgtYtd(RptSub) : TotBgtV = RptBgtTot(RptSub)

        ' Each column divides the revenue row at WKRevSub by the 9-9910 row. For example, 50000 /
        ' 25 gives 2000 per ounce. If either figure is zero the value stays 0 and SubTot slot 1
        ' keeps its reset value.
        sCrtJobName = "Net Revenue per oz Gold"

        ActPdV = 0

        If RptActPd(WKRevSub) <> 0 And RptActPd(iTempL) <> 0 Then
            ActPdV = RptActPd(WKRevSub) / RptActPd(iTempL)
            SubTotActPd(1) = ActPdV
        End If

        BgtPdV = 0
        If RptBgtPd(WKRevSub) <> 0 And RptBgtPd(iTempL) <> 0 Then
            BgtPdV = RptBgtPd(WKRevSub) / RptBgtPd(iTempL)
            SubTotBgtPd(1) = BgtPdV
        End If

        ActYtdV = 0
        'Note that this Year to Date is calculated based on the Sales Revenue divided by the Gold Sold
        If RptActYtd(WKRevSub) <> 0 And RptActYtd(iTempL) <> 0 Then
            ActYtdV = RptActYtd(WKRevSub) / RptActYtd(iTempL)
            SubTotActYtd(1) = ActYtdV
        End If

        BgtYtdV = 0
        If RptBgtYtd(WKRevSub) <> 0 And RptBgtYtd(iTempL) <> 0 Then
            BgtYtdV = RptBgtYtd(WKRevSub) / RptBgtYtd(iTempL)
            SubTotBgtYtd(1) = BgtYtdV
        End If


        TotBgtV = 0
        If RptBgtTot(WKRevSub) <> 0 And RptBgtTot(iTempL) <> 0 Then
            TotBgtV = RptBgtTot(WKRevSub) / RptBgtTot(iTempL)
            SubTotBgtTot(1) = TotBgtV
        End If

        LyPdV = 0
        If RptLyPd(WKRevSub) <> 0 And RptLyPd(iTempL) <> 0 Then
            LyPdV = RptLyPd(WKRevSub) / RptLyPd(iTempL)
            SubTotLyPd(1) = LyPdV
        End If

        LyYtdV = 0
        If RptLyYtd(WKRevSub) <> 0 And RptLyYtd(iTempL) <> 0 Then
            LyYtdV = RptLyYtd(WKRevSub) / RptLyYtd(iTempL)
            SubTotLyYtd(1) = LyYtdV
        End If


        LyAnnV = 0
        If RptLyAnn(WKRevSub) <> 0 And RptLyAnn(iTempL) <> 0 Then
            LyAnnV = RptLyAnn(WKRevSub) / RptLyAnn(iTempL)
            SubTotLyAnn(1) = LyAnnV
        End If

        TotalLine = 6 : FormatTotals()

        PrintDollarValues()
        ' Operating cost per ounce divides the module-level WK totals by the 9-9910 figures; these
        ' results are printed but not kept in the SubTot arrays.
        sCrtJobName = "Operating Cost per oz Gold"
        ActPdV = 0
        If WKActPdV <> 0 And RptActPd(iTempL) <> 0 Then ActPdV = WKActPdV / RptActPd(iTempL)

        BgtPdV = 0
        If WKBgtPdV <> 0 And RptBgtPd(iTempL) <> 0 Then BgtPdV = WKBgtPdV / RptBgtPd(iTempL)

        ActYtdV = 0
        If WKActYtdV <> 0 And RptActYtd(iTempL) <> 0 Then ActYtdV = WKActYtdV / RptActYtd(iTempL)

        BgtYtdV = 0
        If WKBgtYtdV <> 0 And RptBgtYtd(iTempL) <> 0 Then BgtYtdV = WKBgtYtdV / RptBgtYtd(iTempL)

        TotBgtV = 0
        If WKTotBgtV <> 0 And RptBgtTot(iTempL) <> 0 Then TotBgtV = WKTotBgtV / RptBgtTot(iTempL)

        LyPdV = 0
        If WKLyPdV <> 0 And RptLyPd(iTempL) <> 0 Then LyPdV = WKLyPdV / RptLyPd(iTempL)

        LyYtdV = 0
        If WKLyYtdV <> 0 And RptLyYtd(iTempL) Then LyYtdV = WKLyYtdV / RptLyYtd(iTempL)

        LyAnnV = 0
        If WKLyAnnV <> 0 And RptLyAnn(iTempL) <> 0 Then LyAnnV = WKLyAnnV / RptLyAnn(iTempL)

        TotalLine = 6 : FormatTotals()

        PrintDollarValues()
        ' Adds the report rows of criteria levels 3 to 6 onto the WK totals in place, so from here
        ' on the WK fields hold operating cost plus those levels. For example, 30000 + 10000 gives
        ' 40000, and 40000 / 25 oz gives 1600.
        sCrtJobName = "Total Cost per oz Gold"
        For R = 3 To 6
            RptSub = aRptSub(R)
            WKActPdV = WKActPdV + RptActPd(RptSub)
            WKBgtPdV = WKBgtPdV + RptBgtPd(RptSub)
            WKActYtdV = WKActYtdV + RptActYtd(RptSub)
            WKBgtYtdV = WKBgtYtdV + RptBgtYtd(RptSub)
            WKTotBgtV = WKTotBgtV + RptBgtTot(RptSub)
            WKLyPdV = WKLyPdV + RptLyPd(RptSub)
            WKLyYtdV = WKLyYtdV + RptLyYtd(RptSub)
            WKLyAnnV = WKLyAnnV + RptLyAnn(RptSub)
        Next R

        ' Here the cost sum must be strictly positive, not merely nonzero; a zero or negative sum
        ' leaves the value at 0 and SubTot slot 3 unwritten, which then blanks the matching
        ' percentage.
        ActPdV = 0
        If WKActPdV > 0 And RptActPd(iTempL) <> 0 Then
            ActPdV = WKActPdV / RptActPd(iTempL)
            SubTotActPd(3) = ActPdV
        End If

        BgtPdV = 0
        If WKBgtPdV > 0 And RptBgtPd(iTempL) <> 0 Then
            BgtPdV = WKBgtPdV / RptBgtPd(iTempL)
            SubTotBgtPd(3) = BgtPdV
        End If

        ActYtdV = 0
        If WKActYtdV > 0 And RptActYtd(iTempL) <> 0 Then
            ActYtdV = WKActYtdV / RptActYtd(iTempL)
            SubTotActYtd(3) = ActYtdV
        End If

        BgtYtdV = 0
        If WKBgtYtdV > 0 And RptBgtYtd(iTempL) <> 0 Then
            BgtYtdV = WKBgtYtdV / RptBgtYtd(iTempL)
            SubTotBgtYtd(3) = BgtYtdV
        End If


        TotBgtV = 0
        If WKTotBgtV > 0 And RptBgtTot(iTempL) <> 0 Then
            TotBgtV = WKTotBgtV / RptBgtTot(iTempL)
            SubTotBgtTot(3) = TotBgtV
        End If

        LyPdV = 0
        If WKLyPdV > 0 And RptLyPd(iTempL) <> 0 Then
            LyPdV = WKLyPdV / RptLyPd(iTempL)
            SubTotLyPd(3) = LyPdV
        End If

        LyYtdV = 0
        If WKLyYtdV > 0 And RptLyYtd(iTempL) Then
            LyYtdV = WKLyYtdV / RptLyYtd(iTempL)
            SubTotLyYtd(3) = LyYtdV
        End If

        LyAnnV = 0
        If WKLyAnnV > 0 And RptLyAnn(iTempL) <> 0 Then
            LyAnnV = WKLyAnnV / RptLyAnn(iTempL)
            SubTotLyAnn(3) = LyAnnV
        End If


        TotalLine = 6 : FormatTotals()

        PrintDollarValues()

        ' Each percentage is slot 3 divided by the absolute value of slot 1, times 100. For
        ' example, 1600 / 2000 * 100 gives 80. A zero in either slot blanks the column, and both
        ' variance columns are always blank on this line.
        sCrtJobName = "Total Cost %"

        If SubTotActPd(3) <> 0 And SubTotActPd(1) <> 0 Then
            TotV = SubTotActPd(3) / (Math.Abs(SubTotActPd(1))) * 100
            ' Str puts a leading space before non-negative numbers; LTrim removes it before
            ' PreparePercent, and Space(9) then pads the result into the column.
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sActPdAmt = Space(9) & FmtStr
        Else : sActPdAmt = ""
        End If

        If SubTotBgtPd(3) <> 0 And SubTotBgtPd(1) <> 0 Then
            TotV = SubTotBgtPd(3) / (Math.Abs(SubTotBgtPd(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sBgtPdAmt = Space(9) & FmtStr
        Else : sBgtPdAmt = ""
        End If

        sVarPdAmt = ""

        If SubTotActYtd(3) <> 0 And SubTotActYtd(1) <> 0 Then
            TotV = SubTotActYtd(3) / (Math.Abs(SubTotActYtd(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sActYtdAmt = Space(9) & FmtStr
        Else : sActYtdAmt = ""
        End If

        If SubTotBgtYtd(3) <> 0 And SubTotBgtYtd(1) <> 0 Then
            TotV = SubTotBgtYtd(3) / (Math.Abs(SubTotBgtYtd(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sBgtYtdAmt = Space(9) & FmtStr
        Else : sBgtYtdAmt = ""
        End If
        sVarYtdAmt = ""

        If SubTotBgtTot(3) <> 0 And SubTotBgtTot(1) <> 0 Then
            TotV = SubTotBgtTot(3) / (Math.Abs(SubTotBgtTot(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sBgtAnnAmt = Space(9) & FmtStr
        Else : sBgtAnnAmt = ""
        End If

        If SubTotLyPd(3) <> 0 And SubTotLyPd(1) <> 0 Then
            TotV = SubTotLyPd(3) / (Math.Abs(SubTotLyPd(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sLyPdAmt = Space(9) & FmtStr
        Else : sLyPdAmt = ""
        End If

        If SubTotLyYtd(3) <> 0 And SubTotLyYtd(1) <> 0 Then
            TotV = SubTotLyYtd(3) / (Math.Abs(SubTotLyYtd(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sLyYtdAmt = Space(9) & FmtStr
        Else : sLyYtdAmt = ""
        End If

        If SubTotLyAnn(3) <> 0 And SubTotLyAnn(1) <> 0 Then
            TotV = SubTotLyAnn(3) / (Math.Abs(SubTotLyAnn(1))) * 100
            FmtStr = LTrim(Str(TotV))
            PreparePercent(FmtStr)
            sLyAnnAmt = Space(9) & FmtStr
        Else : sLyAnnAmt = ""
        End If

        PrintDollarValues()
        ' Advances the spreadsheet row counter and draws the closing rule under the summary.
        XLRow = XLRow + 1 : DrawExcelLine()

    End Sub

End Module
