' Writes one profit-and-loss total row into an Excel worksheet through Office interop. The
' monthly, year-to-date, last-year and annual-budget figures come from module-level sums. The
' routine first starts a new page if the line count nears the page limit, then optionally draws a
' separator line and shades trading-net rows. Each figure is formatted into text and written to
' its column, and afterwards XLRow and TotLines advance. All inputs, including the Sum fields,
' column indexes, sTotalType and display flags, are module-level state shared with the other
' report routines.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop


Partial Module ReportTRDAC

    Private Sub PrintPLSummary()
        ' Keeps five lines of headroom: with RptLines at 60, a total arriving at TotLines 55 or
        ' more forces a new page and clears NeedHdg.
        If TotLines >= (RptLines - 5) Then
            NewPage = True
            NeedHdg = 0
        End If
        ' NeedHdg and NewPage are combined with Or, so either being nonzero calls DoNewPage before
        ' anything is written on XLRow.
        If (NeedHdg Or NewPage) Then DoNewPage()
        ' Trading-account, trading-summary and trading-net totals skip the line drawn by
        ' DrawPLLine; every other total type gets it at its subtotal level.
        If Not (sTotalType = "TRDACS" Or sTotalType = "TRDSUM" Or sTotalType = "TRDNET") Then DrawPLLine(BgtFigsRequired, BudgetAnnual, SubTotLevel)
        If sTotalType = "TRDNET" Then
            ' Trading-net rows are shaded with the RGBC1 to RGBC3 colour from the actual column to
            ' the right-hand column, and over the last-year columns when those are printed.
            If PrintLastYear Then XLWS.Range(XLWS.Cells(XLRow, MthLYCol), XLWS.Cells(XLRow, YtdLyCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        If PrintLastYear Then
            If SumMthLY <> 0 Then
                FmtStr = SumMthLY
                ' Only "GT" rows pass True as the fourth PrepareFigs argument; the same test is
                ' repeated before every PrepareFigs call below.
                If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                ' After PrepareFigs the text left in FmtStr is kept, but a zero sum tests False
                ' here and gives an empty string instead.
                If SumMthLY Then sCrtMthAct = FmtStr Else sCrtMthAct = ""
            Else
                sCrtMthAct = ""
            End If
            If SumYtdLY Then
                FmtStr = SumYtdLY
                If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                If SumYtdLY Then sCrtYtdAct = FmtStr Else sCrtYtdAct = ""
            Else
                sCrtYtdAct = ""
            End If
            ' sCrtMthAct and sCrtYtdAct are reused for this year's actuals further down, so the
            ' last-year cells must be written here before those variables are overwritten.
            XLWS.Cells(XLRow, MthLYCol).Value = sCrtMthAct
            XLWS.Cells(XLRow, YtdLyCol).Value = sCrtYtdAct
        End If

        FmtStr = SumMthAct
        If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If SumMthAct Then sCrtMthAct = FmtStr Else sCrtMthAct = ""
        FmtStr = SumMthBgt
        If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If SumMthBgt Then sCrtMthBgt = FmtStr Else sCrtMthBgt = ""
        If ShowDollars Then
            ' Variance is actual minus budget: actual 800 against budget 1000 gives -200, which
            ' sets FmtBrktFound before formatting.
            MthVarV = SumMthAct - SumMthBgt
            FmtStr = MthVarV
            If MthVarV < 0 Then FmtBrktFound = True
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthVar = FmtStr
        End If
        If ShowPercent Then
            ' A percentage is attempted only when actual and budget are both nonzero, so no
            ' division by zero can reach CalculatePercent; otherwise the cell text is empty.
            If SumMthAct <> 0 And SumMthBgt <> 0 Then
                XOver = SumMthAct : XUnder = SumMthBgt : XLen = 4
                If SumMthAct < 0 Then NegativePC = True
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
            Else
                FmtStr = ""
            End If
            sCrtMthPc = FmtStr
        End If
        FmtStr = SumYtdAct
        If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If SumYtdAct Then sCrtYtdAct = FmtStr Else sCrtYtdAct = ""
        FmtStr = SumYtdBgt
        If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If SumYtdBgt Then sCrtYtdBgt = FmtStr Else sCrtYtdBgt = ""
        If ShowDollars Then
            YtdVarV = SumYtdAct - SumYtdBgt
            FmtStr = YtdVarV
            If YtdVarV < 0 Then FmtBrktFound = True
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtYtdVar = FmtStr
        End If
        If ShowPercent Then
            If SumYtdAct <> 0 And SumYtdBgt <> 0 Then
                XOver = SumYtdAct : XUnder = SumYtdBgt : XLen = 4
                If SumYtdAct < 0 Then NegativePC = True
                CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
            Else
                FmtStr = ""
            End If
            sCrtYtdPC = FmtStr
        End If
        If PrintLYQuarter Then
            FmtStr = SumMthLY
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            If SumMthLY Then sCrtLYMth = FmtStr Else sCrtLYMth = ""
        End If

        ' These working copies feed the four annual-budget modes below.
        ActYtdV = SumYtdAct : BgtYtdV = SumYtdBgt : BgtTotV = SumTotBgt
        ' BudgetAnnual picks the right-hand figure. Mode 1 uses the full annual budget, with YTD
        ' actual as a percent of it. Mode 2 is budget left after YTD budget. Mode 3 is budget left
        ' after YTD actual: annual 12000 and actual 9000 give 3000 and 25 percent. Mode 4 is last
        ' year's YTD.
        If BudgetAnnual = 1 Then
            AnnBgtV = BgtTotV
            ' Str puts a leading space before non-negative numbers, and LTrim strips it before
            ' formatting.
            FmtStr = LTrim(Str(AnnBgtV))
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            ' With SpacesforZeroValues set, a zero figure is blanked even after being formatted.
            If SpacesforZeroValues And AnnBgtV = 0 Then sTotBgt = ""
            ' Int truncates, so an actual between -1 and 1 counts as zero and leaves the percent
            ' blank.
            If Int(ActYtdV) <> 0 And Int(AnnBgtV) Then
                PcntBgtV = (ActYtdV / AnnBgtV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 2 Then
            AnnBgtV = BgtTotV - BgtYtdV
            FmtStr = LTrim(Str(AnnBgtV))
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If SpacesforZeroValues And AnnBgtV = 0 Then sTotBgt = ""
            If Int(AnnBgtV) <> 0 And Int(BgtTotV) Then
                PcntBgtV = (AnnBgtV / BgtTotV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 3 Then
            AnnBgtV = BgtTotV - ActYtdV
            FmtStr = LTrim(Str(AnnBgtV))
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If SpacesforZeroValues And AnnBgtV = 0 Then sTotBgt = ""
            If Int(AnnBgtV) <> 0 And Int(BgtTotV) Then
                PcntBgtV = (AnnBgtV / BgtTotV) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        ElseIf BudgetAnnual = 4 Then
            FmtStr = LTrim(Str(SumYtdLY))
            If sTotalType = "GT" Then FmtDlsn = True Else FmtDlsn = False
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If SpacesforZeroValues And SumYtdLY = 0 Then sTotBgt = ""
            If Int(ActYtdV) <> 0 And Int(SumYtdLY) Then
                PcntBgtV = (ActYtdV / SumYtdLY) * 100
                FmtStr = Str(PcntBgtV)
                PreparePercent(FmtStr)
                sPcntBgt = FmtStr
            Else
                sPcntBgt = ""
            End If
        End If

        N = 0 : Gap = 0
        If (sTotalType = "TNI" Or sTotalType = "TGP" Or sTotalType = "TRDACS" Or sTotalType = "TRDNET") Then XLWS.Cells(XLRow, TotalCol).font.bold = True
        ' The label is indented by the number of spaces GapLevel gives for this subtotal level.
        Gap = GapLevel(SubTotLevel)
        XLWS.Cells(XLRow, TotalCol).Value = Space(Gap) & sSumName
        ' In YTDONLY format the monthly columns are not written at all.
        If YTDFormat <> "YTDONLY" Then
            ' Empty strings are skipped, so zero figures leave the cell untouched rather than
            ' writing blank text.
            If sCrtMthAct <> "" Then XLWS.Cells(XLRow, MthActCol).Value = sCrtMthAct
            If sCrtMthBgt <> "" Then XLWS.Cells(XLRow, MthBgtCol).Value = sCrtMthBgt
            If ShowDollars Then XLWS.Cells(XLRow, MthVarCol).Value = sCrtMthVar
            If ShowPercent Then XLWS.Cells(XLRow, MthPCCol).Value = sCrtMthPc
        End If
        If sCrtYtdAct <> "" Then XLWS.Cells(XLRow, YtdActCol).Value = sCrtYtdAct
        If sCrtYtdBgt <> "" Then XLWS.Cells(XLRow, YtdBgtCol).Value = sCrtYtdBgt
        If ShowDollars Then XLWS.Cells(XLRow, YtdVarCol).Value = sCrtYtdVar
        If ShowPercent Then XLWS.Cells(XLRow, YtdPcCol).Value = sCrtYtdPC
        If PrintLYQuarter Then XLWS.Cells(XLRow, QtrLYCol).Value = sCrtLYMth
        ' Any nonzero BudgetAnnual mode counts as True and writes the total-budget column.
        If BudgetAnnual Then
            XLWS.Cells(XLRow, TotBgtCol).Value = sTotBgt
            If ShowPercent Then XLWS.Cells(XLRow, TotPCCol).Value = sPcntBgt
        End If
        XLRow += 1
        If (sTotalType = "TNI" Or sTotalType = "TGP" Or sTotalType = "TRDACS" Or sTotalType = "TRDNET") Then XLWS.Cells(XLRow, TotalCol).font.bold = False

        TotLines += 1
        ' Every total except trading-summary gets an underline, and SummaryofTrdAcs is then
        ' cleared for the next row.
        If sTotalType <> "TRDSUM" Then PrintUnderline()
        SummaryofTrdAcs = False
    End Sub

End Module
