' Formats one account's figures and writes them as a single worksheet row, reading month,
' year-to-date, budget and last-year values from the HnbyAc arrays at the current HnbyGroup and
' HnbySub. Each number goes through PrepareFigs or CalculatePercent, which work on the shared
' FmtStr, and the result is copied into an sCrt string before FmtStr is reused for the next
' figure. Flags such as ShowDollars, ShowPercent, ShowPCGross, PrintLastYear, PrintLYQuarter and
' BudgetAnnual decide which figures are built and which columns are filled. The caller must set
' the indexes, XLWS and XLRow first, and the row counter advances by one at the end.
Partial Module ReportTRDAC

    ''' <summary>
    ''' Builds the display strings first and writes most cells only after the level check. The
    ''' last-year cells are the exception and are written straight away.
    ''' </summary>
    Private Sub PrintTorvetraPLLine()
        If PrintLastYear <> 0 Then
            ' A zero last-year value leaves the string empty, so the cell shows blank rather than
            ' a formatted zero.
            If HnbyAcMthLY(HnbyGroup, HnbySub) <> 0 Then
                FmtStr = HnbyAcMthLY(HnbyGroup, HnbySub)
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtLYMth = FmtStr
            Else
                sCrtLYMth = ""
            End If
            If HnbyAcYtdLY(HnbyGroup, HnbySub) <> 0 Then
                FmtStr = HnbyAcYtdLY(HnbyGroup, HnbySub)
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtLYYtd = FmtStr
            Else
                sCrtLYYtd = ""
            End If
            ''''YTD % Of Gross
            If ShowPCGross <> 0 Then
                ' Percent of gross is skipped when either figure is zero, which keeps a zero
                ' divisor out of CalculatePercent. The result is read back from the shared FmtStr
                ' after the call.
                If ((HnbyAcMthLY(HnbyGroup, HnbySub) <> 0) And (Hnby_TotalGrossLYInc <> 0)) Then
                    XOver = HnbyAcMthLY(HnbyGroup, HnbySub)
                    XUnder = Hnby_TotalGrossLYInc
                    XLen = 4
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtLYPCGross = FmtStr
                Else
                    sCrtLYPCGross = ""
                End If
            End If
            ' Last-year cells are written here, before the quarter section reuses sCrtLYMth and
            ' sCrtLYPCGross. Moving this write later would put quarter figures in these columns.
            XLWS.Cells(XLRow, MthLYCol).Value = sCrtLYMth
            ' The YTD last-year column holds either the percent of gross or the YTD amount, never
            ' both.
            If ShowPCGross <> 0 Then
                XLWS.Cells(XLRow, YtdLyCol).Value = sCrtLYPCGross
            Else
                XLWS.Cells(XLRow, YtdLyCol).Value = sCrtLYYtd
            End If
        End If
        FmtStr = HnbyAcMthAct(HnbyGroup, HnbySub)
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtMthAct = FmtStr
        FmtStr = HnbyAcBgtMth(HnbyGroup, HnbySub)
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtMthBgt = FmtStr
        If ShowDollars <> 0 Then
            ' Variance is actual minus budget. For example, actual 800 and budget 1000 give -200,
            ' which sets FmtBrktFound before formatting.
            MthVarV = HnbyAcMthAct(HnbyGroup, HnbySub) - HnbyAcBgtMth(HnbyGroup, HnbySub)
            FmtStr = MthVarV
            If MthVarV < 0 Then FmtBrktFound = -1
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthVar = FmtStr
        End If
        ''''Month %
        If ShowPercent <> 0 Then
            ' Month percent compares actual with budget and is left blank when either is zero.
            If (HnbyAcMthAct(HnbyGroup, HnbySub) <> 0) And (HnbyAcBgtMth(HnbyGroup, HnbySub) <> 0) Then
                XOver = HnbyAcMthAct(HnbyGroup, HnbySub)
                XUnder = HnbyAcBgtMth(HnbyGroup, HnbySub)
                XLen = 4
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                sCrtMthPc = FmtStr
            Else
                sCrtMthPc = ""
            End If
        End If
        ''''% Of GROSS
        If ShowPCGross <> 0 Then
            If ((HnbyAcMthAct(HnbyGroup, HnbySub) <> 0) And (Hnby_TotalGrossMthInc <> 0)) Then
                XOver = HnbyAcMthAct(HnbyGroup, HnbySub)
                XUnder = Hnby_TotalGrossMthInc
                XLen = 4
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                sCrtMthPCGross = FmtStr
            Else
                sCrtMthPCGross = ""
            End If
        End If
        '''''YTD
        FmtStr = HnbyAcYtdAct(HnbyGroup, HnbySub)
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtYtdAct = FmtStr
        FmtStr = HnbyAcBgtYtd(HnbyGroup, HnbySub)
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtYtdBgt = FmtStr
        If ShowDollars <> 0 Then
            ' Year-to-date variance and percents repeat the month steps, using the YTD arrays and
            ' the YTD gross total.
            YtdVarV = HnbyAcYtdAct(HnbyGroup, HnbySub) - HnbyAcBgtYtd(HnbyGroup, HnbySub)
            FmtStr = YtdVarV
            If YtdVarV < 0 Then FmtBrktFound = -1
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtYtdVar = FmtStr
        End If
        If ShowPercent <> 0 Then
            If (HnbyAcYtdAct(HnbyGroup, HnbySub) <> 0) And (HnbyAcBgtYtd(HnbyGroup, HnbySub) <> 0) Then
                XOver = HnbyAcYtdAct(HnbyGroup, HnbySub)
                XUnder = HnbyAcBgtYtd(HnbyGroup, HnbySub)
                XLen = 4
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                sCrtYtdPC = FmtStr
            Else
                sCrtYtdPC = ""
            End If
        End If
        If ShowPCGross <> 0 Then
            If ((HnbyAcYtdAct(HnbyGroup, HnbySub) <> 0) And (Hnby_TotalGrossYTDInc <> 0)) Then
                XOver = HnbyAcYtdAct(HnbyGroup, HnbySub)
                XUnder = Hnby_TotalGrossYTDInc
                XLen = 4
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                sCrtYtdPCGross = FmtStr
            Else
                sCrtYtdPCGross = ""
            End If
        End If
        '''''QUARTER
        If PrintLYQuarter <> 0 Then
            ' The quarter figure comes from RptLastMth at CrtSub, not from the HnbyAc arrays, and
            ' overwrites the last-year strings already written above.
            If RptLastMth(CrtSub) <> 0 Then
                FmtStr = RptLastMth(CrtSub)
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtLYMth = FmtStr
            Else
                sCrtLYMth = ""
            End If
            If ShowPCGross <> 0 Then
                If ((RptLastMth(CrtSub) <> 0) And (Hnby_TotalGrossLYInc <> 0)) Then
                    XOver = RptLastMth(CrtSub)
                    XUnder = Hnby_TotalGrossLYInc
                    XLen = 4
                    CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                    sCrtLYPCGross = FmtStr
                Else
                    sCrtLYPCGross = ""
                End If
            End If
        End If
        '''''BUDGET SECTION (available for P&L only)
        AryActMthV = HnbyAcMthAct(HnbyGroup, HnbySub)
        ' These local copies feed both the budget modes and the zero tests that decide which cells
        ' get written further down.
        AryActYtdV = HnbyAcYtdAct(HnbyGroup, HnbySub)
        AryBgtMthV = HnbyAcBgtMth(HnbyGroup, HnbySub)
        AryBgtYtdV = HnbyAcBgtYtd(HnbyGroup, HnbySub)
        AryBgtTotV = HnbyAcBgtTot(HnbyGroup, HnbySub)
        AryLastYtdV = HnbyAcYtdLY(HnbyGroup, HnbySub)
        ' BudgetAnnual picks the total column. Mode 1 shows the annual budget, with YTD actual as
        ' a percent of it. Mode 2 shows the budget still to come (total less YTD budget). Mode 3
        ' shows the total less YTD actual. Mode 4 shows last year's YTD, with this year's YTD as a
        ' percent of it. Any other value leaves these strings unchanged.
        If BudgetAnnual = 1 Then
            AnnBgtV = AryBgtTotV
            FmtStr = LTrim(Str(AnnBgtV))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And (SpacesforZeroValues <> 0) Then sTotBgt = ""
            ' Int truncates, so values whose whole part is zero, such as 0.4, skip the percent.
            ' For example, YTD actual 600 against an annual 1200 gives 50.
            If ((Int(AryActYtdV) <> 0) And (Int(AnnBgtV) <> 0)) Then
                PcntBgtV = (AryActYtdV / AnnBgtV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 2 Then
            AnnBgtV = AryBgtTotV - AryBgtYtdV
            FmtStr = LTrim(Str(AnnBgtV))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And (SpacesforZeroValues <> 0) Then sTotBgt = ""
            If ((Int(AnnBgtV) <> 0) And (Int(AryBgtTotV) <> 0)) Then
                PcntBgtV = (AnnBgtV / AryBgtTotV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 3 Then
            ' For example, a total of 1200 and YTD actual of 900 leave 300, which is 25 percent of
            ' the total.
            AnnBgtV = AryBgtTotV - AryActYtdV
            FmtStr = LTrim(Str(AnnBgtV))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If (AnnBgtV = 0) And (SpacesforZeroValues <> 0) Then sTotBgt = ""
            If ((Int(AnnBgtV) <> 0) And (Int(AryBgtTotV) <> 0)) Then
                PcntBgtV = (AnnBgtV / AryBgtTotV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 4 Then
            AnnBgtV = AryLastYtdV
            FmtStr = LTrim(Str(AnnBgtV))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            ' The blank-for-zero test here uses last year's YTD, which equals AnnBgtV in this
            ' branch.
            If (AryLastYtdV = 0) And (SpacesforZeroValues <> 0) Then sTotBgt = ""
            If ((Int(AryActYtdV) <> 0) And (Int(AryLastYtdV) <> 0)) Then
                PcntBgtV = (AryActYtdV / AryLastYtdV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        End If
        '''''% Of GROSS
        If ShowPCGross <> 0 Then
            ' AnnBgtV holds whatever the chosen BudgetAnnual mode put there, so its percent of
            ' gross follows that mode.
            If ((AnnBgtV <> 0) And (TotalGrossTotInc <> 0)) Then
                XOver = AnnBgtV
                XUnder = TotalGrossTotInc
                XLen = 4
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                sCrtTotPCGross = FmtStr
            Else
                sCrtTotPCGross = ""
            End If
        End If
        ' Levels above 4 stop the report: a message is shown, MainWrapup runs and the sub exits
        ' without writing the rest of the row or moving XLRow.
        If CrtAcLevel > 4 Then
            sX = "There may be a problem in your data file setup" & vbCrLf
            sX = sX & vbCrLf & "Please check that all Headers are Level 2" & vbCrLf
            sX = sX & vbCrLf & "Also check that all Headers have Sub-totals selected" & vbCrLf
            iMsgR = MsgBox(sX)
            MainWrapup()
            Exit Sub
        End If
        ' Detail lines (flag D) use the gap for their own level, and other lines use the level
        ' above.
        If sCrtHDTFlag = "D" Then
            Gap = GapLevel(CrtAcLevel)
        Else
            Gap = GapLevel(CrtAcLevel - 1)
        End If
        XLWS.Cells(XLRow, AcNameCol).Value = Hnby_CrtAcName
        '''''MONTH ACTUAL
        If AryActMthV <> 0 Then XLWS.Cells(XLRow, MthActCol).Value = sCrtMthAct
        ' Budget columns are filled only when budget figures are wanted. A zero month actual or
        ' budget leaves its cell empty.
        If BgtFigsRequired <> 0 Then
            '''''Month BGT
            If AryBgtMthV <> 0 Then XLWS.Cells(XLRow, MthBgtCol).Value = sCrtMthBgt
            If ShowDollars <> 0 Then XLWS.Cells(XLRow, MthVarCol).Value = sCrtMthVar
            If ShowPercent <> 0 Then XLWS.Cells(XLRow, MthPCCol).Value = sCrtMthPc
        End If
        ' ShowPCGross is combined bitwise with the Boolean test, where True is -1. For example, 1
        ' And -1 gives 1, so the cell is written only when sCrtTrdAc is "1"; a False test gives 0.
        If (ShowPCGross And (sCrtTrdAc = "1")) <> 0 Then XLWS.Cells(XLRow, MthPCGrossCol).Value = sCrtMthPCGross
        '''''YTD ACTUAL
        If AryActYtdV <> 0 Then XLWS.Cells(XLRow, YtdActCol).Value = sCrtYtdAct
        If BgtFigsRequired <> 0 Then
            ''YTD bgt
            If RptBgtYtd(CrtSub) <> 0 Then XLWS.Cells(XLRow, YtdBgtCol).Value = sCrtYtdBgt
            If ShowDollars <> 0 Then XLWS.Cells(XLRow, YtdVarCol).Value = sCrtYtdVar
            If ShowPercent <> 0 Then XLWS.Cells(XLRow, YtdPcCol).Value = sCrtYtdPC
        End If
        If (ShowPCGross And (sCrtTrdAc = "1")) <> 0 Then XLWS.Cells(XLRow, YtdPCGrossCol).Value = sCrtYtdPCGross
        '''''QUARTER
        If PrintLYQuarter <> 0 Then
            ' These strings now hold the quarter values set in the quarter section, not the
            ' last-year ones.
            XLWS.Cells(XLRow, QtrLYCol).Value = sCrtLYMth
            If ShowPCGross <> 0 Then XLWS.Cells(XLRow, QtrLYPCCol).Value = sCrtLYPCGross
        End If
        ''''''BUDGET SECTION
        If BudgetAnnual > 0 Then
            ' The total budget cells are written only when a BudgetAnnual mode above zero is set.
            XLWS.Cells(XLRow, TotBgtCol).Value = sTotBgt
            If ShowPercent <> 0 Then XLWS.Cells(XLRow, TotPCCol).Value = sPcntBgt
            If (ShowPCGross And (sCrtTrdAc = "1")) <> 0 Then XLWS.Cells(XLRow, TotPCGrossCol).Value = sCrtTotPCGross
        End If
        ' Advancing the row here means each completed call fills exactly one row.
        XLRow = XLRow + 1
    End Sub
End Module
