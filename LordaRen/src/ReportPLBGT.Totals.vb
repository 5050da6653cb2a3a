' Prints the subtotal and summary lines of a profit and loss report against budget or last year,
' working entirely through module-level state shared with the rest of ReportPLBGT. PrintTotals
' first picks the variance sign from the last account's type. It then walks subtotal levels 3 down
' to the current account level, printing and clearing each level's accumulators. After that it
' emits gross profit, operating profit and net surplus lines from the per-group grand totals, once
' each, when the account number has moved past the relevant group or Finished is set. Every
' printed line is staged in the *V fields, then FormatFigures and PrintReport are called.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports System.Reflection
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Runtime.InteropServices

Partial Module ReportPLBGT

    ''' <summary>
    ''' Each level it walks is zeroed after handling, so a subtotal is reported once. The done flags
    ''' GPDone, OPDone and NPDone keep each summary block from running again while they stay True.
    ''' </summary>
    Private Sub PrintTotals()

        Dim IPT As Short

        If BPFlag.Contains("B") Then
            If sLastAcType = "1" Or sLastAcType = "3" Then
                sAccountingType = "I"
            Else
                sAccountingType = "E"
            End If
        End If

        If BPFlag.Contains("P") Then
            If sLastAcType = "4" Or sLastAcType = "8" Then
                sAccountingType = "I"
            Else
                sAccountingType = "E"
            End If
        End If

        'Totals for Section
        IPT = CrtAcLevel
        ' The deepest level goes first, so inner totals print before the totals enclosing them.
        ' With CrtAcLevel 2, levels 3 and 2 are closed and level 1 stays open; a CrtAcLevel above
        ' 3 skips the loop entirely.
        TotallingLevel = 3
        Do While TotallingLevel >= IPT
            ' Level 0 is never totalled, even when IPT is 0 or less.
            If TotallingLevel > 0 Then
                ActPdV = SubTotActPd(TotallingLevel)
                BgtPdV = SubTotBgtPd(TotallingLevel)
                If sAccountingType = "I" Then
                    DiffPdV = ActPdV - BgtPdV
                Else
                    DiffPdV = BgtPdV - ActPdV
                End If
                ActYtdV = SubTotActYtd(TotallingLevel)
                BgtYtdV = SubTotBgtYtd(TotallingLevel)
                If sAccountingType = "I" Then
                    DiffYtdV = ActYtdV - BgtYtdV
                Else
                    DiffYtdV = BgtYtdV - ActYtdV
                End If
                BgtTotV = SubTotBgtAnn(TotallingLevel)
                LyMthV = SubTotLyMth(TotallingLevel)
                LyYtdV = SubTotLyYtd(TotallingLevel)
                LyAnnV = SubTotLyAnn(TotallingLevel)
                ' With a last-year column shown, the two variance slots carry last year's period
                ' and year-to-date figures instead of variances.
                If ShowLastYearCol Then
                    DiffPdV = LyMthV
                    DiffYtdV = LyYtdV
                End If

                ' TempTot adds up the columns that will be shown, and a line whose sum is zero,
                ' such as a section with every column 0, is not printed. The variance slots count
                ' only when a variance or last-year column is on.
                TempTot = 0
                If ShowLastYearMth Then TempTot = TempTot + LyMthV
                TempTot = TempTot + ActPdV
                TempTot = TempTot + BgtPdV
                TempTot = TempTot + ActYtdV
                TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV
                If ShowVarLastYear Or ShowLastYearCol Then
                    TempTot = TempTot + DiffPdV
                    TempTot = TempTot + DiffYtdV
                End If
                If ShowLastYearYTD Then
                    TempTot = TempTot + LyYtdV
                    TempTot = TempTot + LyAnnV
                End If

                ' Print total line if value in column not zero
                ' or change of level
                ' or change of code at level = 1
                If HdgLineItems(TotallingLevel) > 1 Or TotallingLevel <= PrintLevel Or ((sCrtLD <> sLastLD) And sLastLD <> "") Then
                    If TempTot <> 0 Then
                        ' TotalLine carries the last account's type digit, 1 to 9 except 7; any
                        ' other type leaves it 0.
                        TotalLine = 0
                        If sLastAcType = "1" Then TotalLine = 1
                        If sLastAcType = "2" Then TotalLine = 2
                        If sLastAcType = "3" Then TotalLine = 3
                        If sLastAcType = "4" Then TotalLine = 4
                        If sLastAcType = "5" Then TotalLine = 5
                        If sLastAcType = "6" Then TotalLine = 6
                        If sLastAcType = "8" Then TotalLine = 8
                        If sLastAcType = "9" Then TotalLine = 9
                        ' Nothing prints when the current account sits deeper than PrintLevel,
                        ' though this level is still cleared below.
                        If CrtAcLevel <= PrintLevel Then
                            FormatFigures()
                            'Reset Indent
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                ' The Total prefix marks levels above the deepest printed level,
                                ' while PrintLevel itself uses the bare heading name. For example,
                                ' PrintLevel 3 gives the prefix at levels 1 and 2 only.
                                If TotallingLevel < PrintLevel Then
                                    sX = "Total "
                                Else
                                    sX = ""
                                End If
                            End If
                            sCrtAcName = sX & HdgName(TotallingLevel)
                            ' For one fixed company serial number, a P report renames the level-1
                            ' total printed when the ledger digit changes from 4 to 5.
                            If CompanySerialNumber = "643550518081" Then
                                If BPFlag.Contains("P") Then
                                    If sLastLD = "4" And sCrtLD = "5" And TotallingLevel = 1 Then
                                        If sCrtAcName = "Total Income" Then sCrtAcName = "Total Income less Direct Contract Costs"
                                        If sCrtAcName = "Total Revenue" Then sCrtAcName = "Total Income less Direct Contract Costs"
                                    End If
                                End If
                            End If
                            ' CrtAcLevel is switched to the totalling level only around the print
                            ' and restored from XAcLevel, so the rest of the loop sees the
                            ' account's own level again.
                            XAcLevel = CrtAcLevel
                            CrtAcLevel = TotallingLevel
                            sCrtAcType = ""
                            ' Level 1 is left unprinted when the sort flag is 9 and SkipLevelOne
                            ' is set.
                            If TotallingLevel = 1 And sSortFlag = "9" And SkipLevelOne Then
                            Else
                                PrintReport()
                            End If
                            CrtAcLevel = XAcLevel
                        End If
                    End If
                Else
                    ' When no total line is due but the level held items and sits above
                    ' PrintLevel, XLRow is advanced by one instead of printing.
                    If HdgLineItems(TotallingLevel) > 0 And TotallingLevel < PrintLevel Then XLRow += 1
                End If
                'Reset Values
                SubTotLyMth(TotallingLevel) = 0
                ' Every accumulator at this level is cleared whether or not a line printed, so the
                ' next group at this level starts from zero.
                SubTotActPd(TotallingLevel) = 0
                SubTotBgtPd(TotallingLevel) = 0
                SubTotDiffPD(TotallingLevel) = 0
                SubTotActYtd(TotallingLevel) = 0
                SubTotBgtYtd(TotallingLevel) = 0
                SubTotDiffYtd(TotallingLevel) = 0
                SubTotBgtAnn(TotallingLevel) = 0
                SubTotLyYtd(TotallingLevel) = 0
                SubTotLyAnn(TotallingLevel) = 0
                SubTotEntries(TotallingLevel) = 0
                HdgLineItems(TotallingLevel) = 0
            End If
            TotallingLevel += -1
        Loop
        'Total Gross Profit
        If Left(sCrtAcNbr, 1) > "5" Or Finished Then
            If Found5 And Not GPDone Then
                If ShowLastYearAsBGT Then
                    ' Gross profit is group 4 less group 5 in each column, e.g. GrActPd(4) 1000
                    ' and GrActPd(5) 400 give 600. ShowLastYearAsBGT puts last year's month and
                    ' YTD figures in the budget pair.
                    ActPdV = GrActPd(4) - GrActPd(5)
                    BgtPdV = GrLyMth(4) - GrLyMth(5)
                    DiffPdV = ActPdV - BgtPdV
                Else
                    ActPdV = GrActPd(4) - GrActPd(5)
                    BgtPdV = GrBgtPd(4) - GrBgtPd(5)
                    DiffPdV = ActPdV - BgtPdV
                End If
                If ShowLastYearAsBGT Then
                    ActYtdV = GrActYtd(4) - GrActYtd(5)
                    BgtYtdV = GrLyYtd(4) - GrLyYtd(5)
                    DiffYtdV = ActYtdV - BgtYtdV
                Else
                    ActYtdV = GrActYtd(4) - GrActYtd(5)
                    BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5)
                    DiffYtdV = ActYtdV - BgtYtdV
                End If
                BgtTotV = GrBgtTot(4) - GrBgtTot(5)
                LyMthV = GrLyMth(4) - GrLyMth(5)
                LyYtdV = GrLyYtd(4) - GrLyYtd(5)
                LyAnnV = GrLyAnn(4) - GrLyAnn(5)
                ' With variance or last-year columns on, the period slot is the group difference
                ' of GrDiffPd and the YTD slot holds last year's YTD difference.
                If ShowVarLastYear Or ShowLastYearCol Then
                    DiffPdV = GrDiffPd(4) - GrDiffPd(5)
                    DiffYtdV = GrLyYtd(4) - GrLyYtd(5)
                End If

                ' Unlike the section test, this sum leaves out LyMthV and the variance slots.
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV
                TempTot = TempTot + ActYtdV
                TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV
                If ShowLastYearYTD Then
                    TempTot = TempTot + LyYtdV
                    TempTot = TempTot + LyAnnV
                End If
                If TempTot <> 0 Then
                    ' sTotalType and sAccountingType are set before FormatFigures runs, and
                    ' CrtAcLevel is left at 1 afterwards rather than restored.
                    sTotalType = "GP"
                    sAccountingType = "I"
                    FormatFigures()
                    'Reset Indent
                    CrtAcLevel = 1
                    sCrtAcName = "Total Gross Profit"
                    sCrtAcType = ""
                    TotalLine = 10
                    PrintReport()
                End If
                ' GPDone is set even when nothing printed, so the block is not re-entered while it
                ' stays True.
                GPDone = True
            End If
        End If
        'Total for Operating Profit
        If Left(sCrtAcNbr, 1) > "6" Or Finished Then
            If Not OPDone Then
                If ShowLastYearAsBGT Then
                    ' Operating profit is group 4 less 5 less 6, e.g. 1000 - 400 - 250 = 350.
                    ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6)
                    BgtPdV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6)
                    DiffPdV = ActPdV - BgtPdV
                Else
                    ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6)
                    BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6)
                    DiffPdV = ActPdV - BgtPdV
                End If
                If ShowLastYearAsBGT Then
                    ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                    BgtYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                    DiffYtdV = ActYtdV - BgtYtdV
                Else
                    ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                    BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6)
                    DiffYtdV = ActYtdV - BgtYtdV
                End If
                BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6)
                LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6)
                LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6)
                If ShowVarLastYear Or ShowLastYearCol Then
                    DiffPdV = GrDiffPd(4) - GrDiffPd(5) - GrDiffPd(6)
                    DiffYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                End If
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV
                TempTot = TempTot + ActYtdV
                TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV
                If ShowLastYearYTD Then
                    TempTot = TempTot + LyYtdV
                    TempTot = TempTot + LyAnnV
                End If
                If TempTot <> 0 Then
                    sTotalType = "OP"
                    sAccountingType = "I"
                    FormatFigures()
                    'Reset Indent
                    CrtAcLevel = 1
                    ' Only P reports print this line, though figures are still formatted when
                    ' nonzero and OPDone is still set for other reports.
                    If BPFlag.Contains("P") Then
                        sCrtAcName = "Total Operating Profit"
                        sCrtAcType = ""
                        TotalLine = 10
                        PrintReport()
                    End If
                End If
                OPDone = True
            End If
        End If
        ' ' ' ' ' ' ' ' ' AFTER LAST ACCOUNT ' ' ' ' ' ' ' ' '
        If Finished Then
            ' Total Net Profit
            If Not NPDone Then
                ' The net result adds group 8 and subtracts group 9 on top of operating profit,
                ' e.g. 350 + 50 - 30 = 370.
                If ShowLastYearAsBGT Then
                    ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                    BgtPdV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                    DiffPdV = ActPdV - BgtPdV
                Else
                    ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                    BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9)
                    DiffPdV = ActPdV - BgtPdV
                End If
                If ShowLastYearAsBGT Then
                    ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                    BgtYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                    DiffYtdV = ActYtdV - BgtYtdV
                Else
                    ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                    BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
                    DiffYtdV = ActYtdV - BgtYtdV
                End If
                BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9)
                LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)
                If ShowVarLastYear Or ShowLastYearCol Then
                    DiffPdV = GrDiffPd(4) - GrDiffPd(5) - GrDiffPd(6) + GrDiffPd(8) - GrDiffPd(9)
                    DiffYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                End If

                ' With sort flag 9 and SBLFinal, the GrSBL grand totals are combined with the same
                ' signs and added to each column already worked out.
                If sSortFlag = "9" And SBLFinal Then
                    'Add SubsidiaryFigures
                    If ShowLastYearAsBGT Then
                        ActPdV = ActPdV + GrSBLActPd(4) - GrSBLActPd(5) - GrSBLActPd(6) + GrSBLActPd(8) - GrSBLActPd(9)
                        BgtPdV = BgtPdV + GrSBLLyMth(4) - GrSBLLyMth(5) - GrSBLLyMth(6) + GrSBLLyMth(8) - GrSBLLyMth(9)
                        DiffPdV = ActPdV - BgtPdV
                    Else
                        ActPdV = ActPdV + GrSBLActPd(4) - GrSBLActPd(5) - GrSBLActPd(6) + GrSBLActPd(8) - GrSBLActPd(9)
                        BgtPdV = BgtPdV + GrSBLBgtPd(4) - GrSBLBgtPd(5) - GrSBLBgtPd(6) + GrSBLBgtPd(8) - GrSBLBgtPd(9)
                        DiffPdV = ActPdV - BgtPdV
                    End If
                    If ShowLastYearAsBGT Then
                        ActYtdV = ActYtdV + GrSBLActYtd(4) - GrSBLActYtd(5) - GrSBLActYtd(6) + GrSBLActYtd(8) - GrSBLActYtd(9)
                        BgtYtdV = BgtYtdV + GrSBLLyYtd(4) - GrSBLLyYtd(5) - GrSBLLyYtd(6) + GrSBLLyYtd(8) - GrSBLLyYtd(9)
                        DiffYtdV = ActYtdV - BgtYtdV
                    Else
                        ActYtdV = ActYtdV + GrSBLActYtd(4) - GrSBLActYtd(5) - GrSBLActYtd(6) + GrSBLActYtd(8) - GrSBLActYtd(9)
                        BgtYtdV = BgtYtdV + GrSBLBgtYtd(4) - GrSBLBgtYtd(5) - GrSBLBgtYtd(6) + GrSBLBgtYtd(8) - GrSBLBgtYtd(9)
                        DiffYtdV = ActYtdV - BgtYtdV
                    End If
                    BgtTotV = BgtTotV + GrSBLBgtTot(4) - GrSBLBgtTot(5) - GrSBLBgtTot(6) + GrSBLBgtTot(8) - GrSBLBgtTot(9)
                    LyMthV = LyMthV + GrSBLLyMth(4) - GrSBLLyMth(5) - GrSBLLyMth(6) + GrSBLLyMth(8) - GrSBLLyMth(9)
                    LyYtdV = LyYtdV + GrSBLLyYtd(4) - GrSBLLyYtd(5) - GrSBLLyYtd(6) + GrSBLLyYtd(8) - GrSBLLyYtd(9)
                    LyAnnV = LyAnnV + GrSBLLyAnn(4) - GrSBLLyAnn(5) - GrSBLLyAnn(6) + GrSBLLyAnn(8) - GrSBLLyAnn(9)
                    If ShowVarLastYear Or ShowLastYearCol Then
                        ' The variance slots are rebuilt from both sets of grand totals, pairing
                        ' each group's main and GrSBL figures before applying that group's sign.
                        DiffPdV = GrDiffPd(4) + GrSBLDiffPd(4) - (GrDiffPd(5) + GrSBLDiffPd(5)) - (GrDiffPd(6) + GrSBLDiffPd(6)) + (GrDiffPd(8) + GrSBLDiffPd(8)) - (GrDiffPd(9) + GrSBLDiffPd(9))
                        DiffYtdV = GrLyYtd(4) + GrSBLLyYtd(4) - (GrLyYtd(5) + GrSBLLyYtd(5)) - (GrLyYtd(6) + GrSBLLyYtd(6)) + (GrLyYtd(8) + GrSBLLyYtd(8)) - (GrLyYtd(9) + GrSBLLyYtd(9))
                    End If
                End If
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV
                TempTot = TempTot + ActYtdV
                TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV
                If ShowLastYearYTD Then
                    TempTot = TempTot + LyYtdV
                    TempTot = TempTot + LyAnnV
                End If
                ' The line prints only for P reports with a nonzero column sum, while NPDone is
                ' set either way.
                If TempTot <> 0 And (BPFlag.Contains("P")) Then
                    sTotalType = "P"
                    sAccountingType = "I"
                    FormatFigures()
                    'Reset Indent
                    CrtAcLevel = 1
                    ' The label depends on the sort flag: 1 gives Surplus/Deficit, and 9 gives
                    ' Final or Interim according to SBLFinal. Any other flag keeps whatever
                    ' sCrtAcName last held.
                    If sSortFlag = "1" Then sCrtAcName = "Surplus/Deficit"
                    If sSortFlag = "9" Then
                        If SBLFinal Then
                            sCrtAcName = "Final Surplus/Deficit"
                        Else
                            sCrtAcName = "Interim Surplus/Deficit"
                        End If
                    End If
                    sCrtAcType = ""
                    TotalLine = 10
                    PrintReport()
                End If
                NPDone = True
            End If
        End If
        ' SkipLevelOne is cleared on every exit, so a skip of level 1 applies to a single call
        ' only.
        SkipLevelOne = 0
    End Sub

End Module
