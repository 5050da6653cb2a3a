' Writes the rows of a job report into an Excel worksheet. PrintReport handles one pending line
' per call, driven by module-level state set beforehand: the current account name, code, level and
' type, the TotalLine kind, and the formatted amount strings. It decides whether the line is
' skipped, a heading, a detail line or a total. For totals it adds derived rows for Gross Profit,
' Operating Profit and Net Assets from the per-type Job* arrays, and hands each row to
' PrintDollarValues, which fills the cells and advances XLRow. Every path ends at ResetTotals,
' which clears the name and TotalLine, so each line must be set up afresh before the next call.
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports LordaRen.AllCommonStuff
Imports LordaRen.SK2Constants

Partial Module ReportJBGT

    ''' <summary>
    ''' Writes the pending line described by sCrtAcName, TotalLine, CrtAcLevel and the formatted
    ''' amounts, plus any derived rows, then clears the pending state. TotalLine 0 means a detail or
    ''' heading line; other values pick a total kind, with 2, 3, 6 and 12 adding extra rows here.
    ''' </summary>
    Private Sub PrintReport()

        ' An empty name means nothing is pending, so a repeated call with no new line set up
        ' writes nothing; NoFigs suppresses output the same way.
        If sCrtAcName = "" Or NoFigs Then
            GoTo ResetTotals
        End If

        ' At print level 1 only total lines are shown; detail lines are dropped.
        If PrintLevel = 1 And TotalLine = 0 Then GoTo ResetTotals
        ' The page or heading break happens before the row is written, and PrtCancelled is checked
        ' after it so a cancelled run writes no further rows.
        If NeedHdg Or NewPage Then DoNewPage()
        If PrtCancelled Then GoTo ResetTotals

        ' In demo mode, once more than 30 lines are counted or the sheet passes row 30, one
        ' message row is written and PrtCancelled stops all later rows, unless Clearwater is set.
        If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Clearwater Then
            'For the Demo version only ************
            XLRow += 1
            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
            PrtCancelled = True
            'EndForTheDemoVersionOnly *************
        Else

            ' Indent grows by one sAcInDent per level beyond 1; a level outside 1 to 4 keeps
            ' whatever indent was set before.
            If CrtAcLevel = 1 Then sInDent = ""
            If CrtAcLevel = 2 Then sInDent = sAcInDent
            If CrtAcLevel = 3 Then sInDent = sAcInDent & sAcInDent
            If CrtAcLevel = 4 Then sInDent = sAcInDent & sAcInDent & sAcInDent

            ' A heading line prints only its name and skips account codes, amounts and spacing;
            ' NeedValueLine marks that values are expected next. HeadingLine is cleared so the
            ' following call treats its line normally.
            If HeadingLine Then
                XLWS.Cells(XLRow, AcCol).Value = sCrtAcName
                XLRow += 1
                HeadingLine = 0
                NeedValueLine = True
                GoTo ResetTotals
            End If

            ' A rule is drawn above a subtotal only when its account sits above the lowest printed
            ' level, e.g. PrintLevel 3 with CrtAcLevel 2 draws, CrtAcLevel 3 does not. Kind 6 is
            ' excluded here and handled just below.
            If PrintLevel > 1 And (TotalLine >= 1 And TotalLine <= NbrTypes And TotalLine <> 6) Then
                If CrtAcLevel < PrintLevel Then
                    If ExcelFile Then DrawExcelLine()
                End If
            End If
            If TotalLine = 6 Then
                If ExcelFile Then DrawExcelLine()
            End If

            ' Account codes go in column 1 for detail lines, or for totals whose TotallingLevel
            ' reaches the print level. The leading apostrophe makes Excel store the code as text,
            ' so leading zeros survive.
            If PrintAcNbrs Then
                Okay = False
                If HeadingLine = 0 And TotalLine = 0 Then Okay = True
                If TotallingLevel > 0 And TotallingLevel >= PrintLevel Then Okay = True
                If Okay Then XLWS.Cells(XLRow, 1).Value = "'" & sCrtAcCode
            End If

            PrintDollarValues()
            ' LastPrintedLevel tracks only real detail accounts, not header-type accounts,
            ' headings or totals.
            If sCrtAcType <> "H" And HeadingLine = 0 And TotalLine = 0 Then LastPrintedLevel = CrtAcLevel

            'Total Line #2 = Gross Profit Total **********************************************************************
            If TotalLine = 2 And PrintLevel > 1 And CrtAcLevel = 1 Then
                If NeedHdg Or NewPage Then DoNewPage()
                PrintSpace()
                ActPdV = JobActPd(1) - JobActPd(2)
                BgtPdV = JobBgtPd(1) - JobBgtPd(2)
                DiffPdV = ActPdV - BgtPdV
                ActYtdV = JobActYtd(1) - JobActYtd(2)
                BgtYtdV = JobBgtYtd(1) - JobBgtYtd(2)
                DiffYtdV = ActYtdV - BgtYtdV
                TotBgtV = JobTotBgt(1) - JobTotBgt(2)
                ' Only the last-year columns that PrintDollarValues will show are computed. With
                ' both options set, the YTD/annual branch wins and LyPdV keeps its old value.
                If IncludeLastYTDANN Then
                    LyYtdV = JobLyYtd(1) - JobLyYtd(2)
                    LyAnnV = JobLyAnn(1) - JobLyAnn(2)
                ElseIf IncludeLastMTHYTD Then
                    LyPdV = JobLyPd(1) - JobLyPd(2)
                    LyYtdV = JobLyYtd(1) - JobLyYtd(2)
                    LyAnnV = JobLyAnn(1) - JobLyAnn(2)
                End If
                sInDent = ""
                sCrtAcName = "Gross Profit"
                ' PrintingGP is set only around FormatTotals and PrintDollarValues, so it affects
                ' just this row. UseExcelColour shades the row and is cleared by PrintDollarValues
                ' after one row.
                PrintingGP = True
                HeadingType = 1
                FormatTotals()
                UseExcelColour = True
                PrintDollarValues()
                PrintingGP = False

                If IncludeGPP Then          'Include GP Percents
                    ' The percentage row is skipped when every checked figure is zero; a nonzero
                    ' number converts to True. Only actual YTD, budget YTD and total budget of
                    ' entries 1 and 2 are checked, plus last-year annual when shown, so
                    ' period-only figures do not trigger it.
                    Okay = False
                    If JobActYtd(1) Then Okay = True
                    If JobBgtYtd(1) Then Okay = True
                    If JobTotBgt(1) Then Okay = True
                    If JobActYtd(2) Then Okay = True
                    If JobBgtYtd(2) Then Okay = True
                    If JobTotBgt(2) Then Okay = True
                    If IncludeLastYTDANN Then
                        If JobLyAnn(1) <> 0 Or JobLyAnn(2) <> 0 Then Okay = True
                    End If

                    If Okay Then
                        sXHeading = "Gross Profit %"
                        ' Each pair passed to CalculatePercents is (gross profit, entry 1 figure);
                        ' for actual YTD in the example above the pair is 400 and 1000.
                        ActPdV1 = JobActPd(1)
                        ActPdV6 = JobActPd(1) - JobActPd(2)
                        BgtPdV1 = JobBgtPd(1)
                        BgtPdV6 = JobBgtPd(1) - JobBgtPd(2)
                        ActYtdV1 = JobActYtd(1)
                        ActYtdV6 = JobActYtd(1) - JobActYtd(2)
                        BgtYtdV1 = JobBgtYtd(1)
                        BgtYtdV6 = JobBgtYtd(1) - JobBgtYtd(2)
                        TotBgtV1 = JobTotBgt(1)
                        TotBgtV6 = JobTotBgt(1) - JobTotBgt(2)
                        If IncludeLastYTDANN Then
                            LyYtdV1 = JobLyYtd(1)
                            LyYtdV6 = JobLyYtd(1) - JobLyYtd(2)
                            LyAnnV1 = JobLyAnn(1)
                            LyAnnV6 = JobLyAnn(1) - JobLyAnn(2)
                        ElseIf IncludeLastMTHYTD Then
                            LyPdV1 = JobLyPd(1)
                            LyPdV6 = JobLyPd(1) - JobLyPd(2)
                            LyYtdV1 = JobLyYtd(1)
                            LyYtdV6 = JobLyYtd(1) - JobLyYtd(2)
                            LyAnnV1 = JobLyAnn(1)
                            LyAnnV6 = JobLyAnn(1) - JobLyAnn(2)
                        End If

                        CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd, ActYtdV6, ActYtdV1, sPcActYtd,
                               BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt, LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1,
                               sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn, IncludeLastYTDANN, IncludeLastMTHYTD)

                        ' TotalLine is switched to 7 while the percentage row prints and restored
                        ' to 2 afterwards, so the spacing checks below still see the Gross Profit
                        ' total.
                        TotalLine = 7
                        PrintPercentages(sXHeading)

                    End If

                End If

                TotalLine = 2
            End If

            'Total Line #3 = Nett Profit Total **********************************************************************
            If TotalLine = 3 And PrintLevel > 1 And CrtAcLevel = 1 Then
                If NeedHdg Or NewPage Then DoNewPage()
                PrintSpace()
                ' TotalLine becomes 9 before formatting, so FormatTotals and PrintDollarValues run
                ' with 9 rather than 3; it is restored to 3 at the end of this block. OPDone
                ' records that this row was produced.
                OPDone = True
                TotalLine = 9
                ActPdV = JobActPd(1) - JobActPd(2) - JobActPd(3)
                BgtPdV = JobBgtPd(1) - JobBgtPd(2) - JobBgtPd(3)
                DiffPdV = ActPdV - BgtPdV
                ActYtdV = JobActYtd(1) - JobActYtd(2) - JobActYtd(3)
                BgtYtdV = JobBgtYtd(1) - JobBgtYtd(2) - JobBgtYtd(3)
                DiffYtdV = ActYtdV - BgtYtdV
                TotBgtV = JobTotBgt(1) - JobTotBgt(2) - JobTotBgt(3)
                If IncludeLastYTDANN Then
                    LyYtdV = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3)
                    LyAnnV = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3)
                ElseIf IncludeLastMTHYTD Then
                    LyPdV = JobLyPd(1) - JobLyPd(2) - JobLyPd(3)
                    LyYtdV = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3)
                    LyAnnV = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3)
                End If
                sInDent = ""
                sCrtAcName = "Operating Profit"
                PrintingNP = True
                HeadingType = 1
                FormatTotals()
                UseExcelColour = True
                PrintDollarValues()
                PrintingNP = False

                If IncludeNPP Then          'Include NP Percents
                    Okay = False
                    ' This is the same zero test as for Gross Profit: only entries 1 and 2 are
                    ' examined, not entry 3.
                    If JobActYtd(1) Then Okay = True
                    If JobBgtYtd(1) Then Okay = True
                    If JobTotBgt(1) Then Okay = True
                    If JobActYtd(2) Then Okay = True
                    If JobBgtYtd(2) Then Okay = True
                    If JobTotBgt(2) Then Okay = True
                    If IncludeLastYTDANN Then
                        If JobLyAnn(1) <> 0 Or JobLyAnn(2) <> 0 Then Okay = True
                    End If

                    If Okay Then
                        sXHeading = "Net Profit %"
                        ' Pairs are (operating profit, entry 1 figure), so each percent is taken
                        ' against entry 1.
                        ActPdV1 = JobActPd(1)
                        ActPdV6 = JobActPd(1) - JobActPd(2) - JobActPd(3)
                        BgtPdV1 = JobBgtPd(1)
                        BgtPdV6 = JobBgtPd(1) - JobBgtPd(2) - JobBgtPd(3)
                        ActYtdV1 = JobActYtd(1)
                        ActYtdV6 = JobActYtd(1) - JobActYtd(2) - JobActYtd(3)
                        BgtYtdV1 = JobBgtYtd(1)
                        BgtYtdV6 = JobBgtYtd(1) - JobBgtYtd(2) - JobBgtYtd(3)
                        TotBgtV1 = JobTotBgt(1)
                        TotBgtV6 = JobTotBgt(1) - JobTotBgt(2) - JobTotBgt(3)
                        If IncludeLastYTDANN Then
                            LyYtdV1 = JobLyYtd(1)
                            LyYtdV6 = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3)
                            LyAnnV1 = JobLyAnn(1)
                            LyAnnV6 = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3)
                        ElseIf IncludeLastMTHYTD Then
                            LyPdV1 = JobLyPd(1)
                            LyPdV6 = JobLyPd(1) - JobLyPd(2) - JobLyPd(3)
                            LyYtdV1 = JobLyYtd(1)
                            LyYtdV6 = JobLyYtd(1) - JobLyYtd(2) - JobLyYtd(3)
                            LyAnnV1 = JobLyAnn(1)
                            LyAnnV6 = JobLyAnn(1) - JobLyAnn(2) - JobLyAnn(3)
                        End If

                        CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd, ActYtdV6, ActYtdV1, sPcActYtd,
                               BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt, LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1,
                               sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn, IncludeLastYTDANN, IncludeLastMTHYTD)

                        TotalLine = 9
                        PrintPercentages(sXHeading)

                    End If

                End If

                TotalLine = 3
            End If

            ' Kind 6 is followed by a rule and a blank row, then a surplus percentage row when NP
            ' percents are on and sPcText holds text from an earlier CalculatePercents call.
            If TotalLine = 6 Then
                DrawExcelLine()
                XLRow += 1
                If IncludeNPP And sPcText <> "" Then
                    sXHeading = sSurplusHdg
                    PrintPercentages(sXHeading)
                End If
            End If

            'Total Line #12 = Net Assets Total **********************************************************************
            If TotalLine = 12 And PrintLevel > 1 And CrtAcLevel = 1 Then
                If NeedHdg Or NewPage Then DoNewPage()
                PrintSpace()
                ActPdV = JobActPd(11) - JobActPd(12)
                BgtPdV = JobBgtPd(11) - JobBgtPd(12)
                DiffPdV = ActPdV - BgtPdV
                ActYtdV = JobActYtd(11) - JobActYtd(12)
                BgtYtdV = JobBgtYtd(11) - JobBgtYtd(12)
                DiffYtdV = ActYtdV - BgtYtdV
                TotBgtV = JobTotBgt(11) - JobTotBgt(12)
                If IncludeLastYTDANN Then
                    LyYtdV = JobLyYtd(11) - JobLyYtd(12)
                    LyAnnV = JobLyAnn(11) - JobLyAnn(12)
                ElseIf IncludeLastMTHYTD Then
                    LyPdV = JobLyPd(11) - JobLyPd(12)
                    LyYtdV = JobLyYtd(11) - JobLyYtd(12)
                    LyAnnV = JobLyAnn(11) - JobLyAnn(12)
                End If
                sInDent = ""
                sCrtAcName = "Net Assets"
                PrintingGP = True
                FormatTotals()
                PrintDollarValues()
                PrintingGP = False
                ' Net Assets percentages use the GP percent option and check only entries 11 and
                ' 12; no last-year figure is tested.
                If IncludeGPP Then          'Include GP Percents
                    Okay = False
                    If JobActYtd(11) Then Okay = True
                    If JobBgtYtd(11) Then Okay = True
                    If JobTotBgt(11) Then Okay = True
                    If JobActYtd(12) Then Okay = True
                    If JobBgtYtd(12) Then Okay = True
                    If JobTotBgt(12) Then Okay = True
                    If Okay Then
                        sXHeading = "Net Assets %"
                        ActPdV1 = JobActPd(11)
                        ActPdV6 = JobActPd(11) - JobActPd(12)
                        BgtPdV1 = JobBgtPd(11)
                        BgtPdV6 = JobBgtPd(11) - JobBgtPd(12)
                        ActYtdV1 = JobActYtd(11)
                        ActYtdV6 = JobActYtd(11) - JobActYtd(12)
                        BgtYtdV1 = JobBgtYtd(11)
                        BgtYtdV6 = JobBgtYtd(11) - JobBgtYtd(12)
                        TotBgtV1 = JobTotBgt(11)
                        TotBgtV6 = JobTotBgt(11) - JobTotBgt(12)
                        If IncludeLastYTDANN Then
                            LyYtdV1 = JobLyYtd(11)
                            LyYtdV6 = JobLyYtd(11) - JobLyYtd(12)
                            LyAnnV1 = JobLyAnn(11)
                            LyAnnV6 = JobLyAnn(11) - JobLyAnn(12)
                        ElseIf IncludeLastMTHYTD Then
                            LyPdV1 = JobLyPd(11)
                            LyPdV6 = JobLyPd(11) - JobLyPd(12)
                            LyYtdV1 = JobLyYtd(11)
                            LyYtdV6 = JobLyYtd(11) - JobLyYtd(12)
                            LyAnnV1 = JobLyAnn(11)
                            LyAnnV6 = JobLyAnn(11) - JobLyAnn(12)
                        End If

                        CalculatePercents(sPcText, ActPdV6, ActPdV1, sPcActPd, BgtPdV6, BgtPdV1, sPcBgtPd, ActYtdV6, ActYtdV1, sPcActYtd,
                               BgtYtdV6, BgtYtdV1, sPcBgtYtd, TotBgtV6, TotBgtV1, sPcTotBgt, LyPdV6, LyPdV1, sPcLyPd, LyYtdV6, LyYtdV1,
                               sPcLyYtd, LyAnnV6, LyAnnV1, sPcLyAnn, IncludeLastYTDANN, IncludeLastMTHYTD)

                        ' TotalLine stays 7 after this block; it still falls in the spacing range
                        ' below and is zeroed at ResetTotals.
                        TotalLine = 7
                        PrintPercentages(sXHeading)

                    End If
                End If
            End If

            ' This point is reached for every written line, but not for skipped lines, heading
            ' lines or the demo cut-off.
            SomethingPrinted = True
            NeedSpace = False
            ' A blank row separates a total from what follows when its account is above the lowest
            ' printed level. This uses TotalLine as left by the blocks above: 2, 3, 7 or the
            ' incoming value. Kind 6 at print level 1 also gets a blank row.
            If PrintLevel > 1 And TotalLine > 0 And TotalLine < 13 And TotalLine <> 6 Then
                If CrtAcLevel < PrintLevel Then
                    NeedSpace = True
                End If
            End If
            If PrintLevel = 1 And TotalLine = 6 Then NeedSpace = True
            If NeedSpace Then PrintSpace()
            NeedValueLine = False
            PrintingTotals = False

        End If

' Every exit, including skips and the demo cut-off, clears the name and total kind, so the next
' call must supply a new line.
ResetTotals:
        '**** Reset Totals Indicator *****
        sCrtAcName = ""
        TotalLine = 0

    End Sub

    ''' <summary>
    ''' Writes the label and the pre-formatted amount strings into the current row, then moves XLRow
    ''' on by one. The amount strings are not reset here, so a caller must set them before each
    ''' call.
    ''' </summary>
    Private Sub PrintDollarValues()

        ' In one-line-per-job layout the label is the job, not the account, and goes in column A.
        ' Sorted by name it reads "Fitout  (J12)"; otherwise "J12   Fitout", or the name alone
        ' when the code is empty.
        If OneLinePerJob Then
            If SortbyName Then
                sX = sCrtJobName
                ' LTrim makes an all-blank code count as missing, so no empty brackets appear.
                If LTrim(sCrtJobCode) <> "" Then sX = sX & "  (" & sCrtJobCode & ")"
                XLWS.Cells(XLRow, "A").Value = sX
            Else
                If sCrtJobCode <> "" Then
                    sX = sCrtJobCode & Space(3) & sCrtJobName
                Else
                    sX = sCrtJobName
                End If
                XLWS.Cells(XLRow, "A").Value = sX
            End If
        Else
            ' TotalLine is an integer combined with a Boolean. In VB, True becomes -1, so the And
            ' is nonzero only when TotalLine is nonzero and UseExcelColour is True; shading then
            ' spans LeftXLCol to RightXLCol.
            If TotalLine And UseExcelColour Then XLWS.Range(XLWS.Cells(XLRow, LeftXLCol), XLWS.Cells(XLRow, RightXLCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Cells(XLRow, AcCol).Value = sCrtAcName
        End If

        ' Period columns appear only with IncludeMonths, and variance percent columns only with
        ' IncludeVarPercent.
        If IncludeMonths Then
            XLWS.Cells(XLRow, ActPdCol).Value = sActPdAmt
            XLWS.Cells(XLRow, BgtPdCol).Value = sBgtPdAmt
            XLWS.Cells(XLRow, VarPdCol).Value = sVarPdAmt
            If IncludeVarPercent Then XLWS.Cells(XLRow, PcnPdCol).Value = sPcnPdAmt
        End If

        XLWS.Cells(XLRow, ActYtdCol).Value = sActYtdAmt
        XLWS.Cells(XLRow, BgtYtdCol).Value = sBgtYtdAmt
        XLWS.Cells(XLRow, VarYtdCol).Value = sVarYtdAmt
        If IncludeVarPercent Then XLWS.Cells(XLRow, PcnYtdCol).Value = sPcnYtdAmt

        XLWS.Cells(XLRow, BgtAnnCol).Value = sBgtAnnAmt
        If IncludeVarPercent Then XLWS.Cells(XLRow, PcnAnnCol).Value = sPcnAnn

        ' With both last-year options on, the YTD and annual cells are written twice with the same
        ' strings; only the month cell depends on IncludeLastMTHYTD alone.
        If IncludeLastYTDANN Then
            XLWS.Cells(XLRow, LyYtdCol).Value = sLyYtdAmt
            XLWS.Cells(XLRow, LyAnnCol).Value = sLyAnnAmt
        End If

        If IncludeLastMTHYTD Then
            XLWS.Cells(XLRow, LyMthCol).Value = sLyPdAmt
            XLWS.Cells(XLRow, LyYtdCol).Value = sLyYtdAmt
            XLWS.Cells(XLRow, LyAnnCol).Value = sLyAnnAmt
        End If

        ' TotLines counts rows written here and feeds the demo limit in PrintReport.
        ' UseExcelColour is cleared so shading never carries to the next row.
        XLRow += 1
        TotLines += 1
        UseExcelColour = False

    End Sub

End Module
