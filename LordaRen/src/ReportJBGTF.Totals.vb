' Produces the total lines of a job budget report and loads the budget figures behind them.
' PrintTotals closes subtotal levels as the account level changes, posts level-1 group figures
' into GrandTot, GPTotal and OPTotal, and prints the Gross Profit, Operating Profit, Surplus and
' Balance lines when the ledger type changes. PrintMonthValues writes whatever sits in MthVal
' (twelve months in fiscal order plus column 13) to the printer or the Excel sheet.
' PrintGrandTotals then rebuilds MthVal from GrandTot for each heading and a net line.
' GetBGTRecords reads the budget file, taking job codes from some rows and loading account figures
' from others.
Imports Excel = Microsoft.Office.Interop.Excel


Partial Module ReportJBGTF

    Public GotGap As Short

    Private HdgName() As String
    ''' <summary>
    ''' GPTotal and OPTotal are 13-column running results: ledger 4 adds to both, ledger 5 subtracts
    ''' from both and ledger 6 subtracts only from OPTotal, so OPTotal is GPTotal less ledger 6.
    ''' </summary>
    Private GPTotal() As Decimal
    Private OPTotal() As Decimal
    Private GroupTot() As Decimal
    Private BgtAcNbrFld As Short
    ''' <summary>
    ''' These flags use -1 for set; once set, the matching profit line is not produced again by
    ''' PrintTotals.
    ''' </summary>
    Private GPDone As Short
    Private OPDone As Short
    Private GPRow As Short
    Private OPRow As Short
    ''' <summary>
    ''' Sums of months 1 to 12 only of ledgers 8 and 9, used to build column 13 of the surplus line.
    ''' </summary>
    Private GrandTot8 As Decimal
    Private GrandTot9 As Decimal
    Private NbrBgtItems As Short
    ''' <summary>
    ''' Count of records taken from the budget file; GetBGTRecords skips this many lines before
    ''' reading and adds one per record.
    ''' </summary>
    Private NbrJBGTRecs As Short
    Private SubTotLine As Short
    Private SurplusDone As Short
    Private TotallingLevel As Short

    Private sBgtAcNbr As String
    Private sCrtBGTJob As String
    Private sJBGTDlmtr As String
    Private sLastAcType As String

    Private Sub PrintTotals()

        Dim X1 As Short

        X1 = CrtAcLevel
        ' Levels are closed innermost first; with CrtAcLevel 1 the loop runs 3, 2, 1, and a level
        ' of 0 is stopped by the guard below.
        For TotallingLevel = 3 To X1 Step -1
            If TotallingLevel > 0 Then
                TempTot = 0
                For I = 1 To 13
                    TempTot = SubTot(TotallingLevel, I)
                Next I
                If TempTot <> 0 Then
                    TotalLine = 0
                    ' The line style comes from the last account type, mapping types 4, 5, 6, 8, 9
                    ' to 1 to 5, and is set only when the level printed heading items or the
                    ' ledger has changed.
                    If (HdgLineItems(TotallingLevel) > 0 And TotallingLevel <= PrintLevel) _
                    Or (sCrtLD <> sLastLD) Then
                        If sLastAcType = "4" Then TotalLine = 1
                        If sLastAcType = "5" Then TotalLine = 2
                        If sLastAcType = "6" Then TotalLine = 3
                        If sLastAcType = "8" Then TotalLine = 4
                        If sLastAcType = "9" Then TotalLine = 5
                    End If
                    If TotallingLevel <= PrintLevel Then

                        ' "Total " prefixes only levels above the print level; with PrintLevel 3,
                        ' level 2 gets "Total " and level 3 gets none.
                        If PrintLevel = 1 Then sX = ""
                        If PrintLevel <> 1 Then
                            If TotallingLevel < PrintLevel Then
                                sX = "Total "
                            Else
                                sX = ""
                            End If
                        End If
                        sCrtAcName = sX & HdgName(TotallingLevel)
                        XAcLevel = CrtAcLevel
                        ' PrintReport formats by CrtAcLevel, so it is switched to the level being
                        ' totalled and put back after printing.
                        CrtAcLevel = TotallingLevel
                        sCrtAcType = ""
                        HeadingLine = 0
                        ' Months are copied in fiscal order: with StartMonth 4 the loop fills 4 to
                        ' 12, then wraps to 1, 2, 3.
                        MthNbr = StartMonth - 1
                        For iNbr = 1 To 12
                            MthNbr = MthNbr + 1
                            If MthNbr = 13 Then MthNbr = 1
                            MthVal(MthNbr) = SubTot(TotallingLevel, MthNbr)
                        Next iNbr
                        MthVal(13) = SubTot(TotallingLevel, 13)

                        PrintReport()

                        ' Only level-1 totals feed the grand totals, with the sign rules of
                        ' GPTotal and OPTotal.
                        If TotallingLevel = 1 Then
                            For I = 1 To 13
                                If sLastLD = "4" Then
                                    GrandTot(1, I) = GrandTot(1, I) + GroupTot(I)
                                    GPTotal(I) = GPTotal(I) + GroupTot(I)
                                    OPTotal(I) = OPTotal(I) + GroupTot(I)
                                End If
                                If sLastLD = "5" Then
                                    GrandTot(2, I) = GrandTot(2, I) + GroupTot(I)
                                    GPTotal(I) = GPTotal(I) - GroupTot(I)
                                    OPTotal(I) = OPTotal(I) - GroupTot(I)
                                End If
                                If sLastLD = "6" Then
                                    GrandTot(3, I) = GrandTot(3, I) + GroupTot(I)
                                    OPTotal(I) = OPTotal(I) - GroupTot(I)
                                End If
                                If sLastLD = "8" Then
                                    GrandTot(4, I) = GrandTot(4, I) + GroupTot(I)
                                    If I < 13 Then
                                        GrandTot8 = GrandTot8 + GroupTot(I)
                                    End If
                                End If
                                If sLastLD = "9" Then
                                    GrandTot(5, I) = GrandTot(5, I) + GroupTot(I)
                                    If I < 13 Then
                                        GrandTot9 = GrandTot9 + GroupTot(I)
                                    End If
                                End If
                            Next I
                        End If

                        CrtAcLevel = XAcLevel

                    End If

                End If

                ' Subtotals and the heading item count are cleared for every level passed, printed
                ' or not, so the next group starts from zero.
                For I = 1 To 13
                    SubTot(TotallingLevel, I) = 0
                Next I

                HdgLineItems(TotallingLevel) = 0

            End If

        Next TotallingLevel

        If sCrtLD <> sLastLD And sLastLD <> "" Then
            SubTotLine = 0
            ' These are string comparisons, so "6", "8", "9" and "P" all rank above "5" and
            ' trigger the profit checks.
            If sCrtLD > "5" And Not GPDone Then
                sCrtAcName = "Gross Profit"
                sTotalType = "GP"
                GPDone = -1
                SubTotLine = -1
                TotalLine = 5
            End If

            If sCrtLD > "6" And Not OPDone Then
                sCrtAcName = "Operating Profit"
                sTotalType = "OP"
                OPDone = -1
                SubTotLine = -1
                TotalLine = 5
            End If

            If sCrtLD = "P" Then
                sCrtAcName = "Surplus/Deficit"
                sTotalType = "P"
                SubTotLine = -1
                TotalLine = 6
                SurplusDone = -1
            End If

            If sTotalType = "GP" Then
                If ExcelFile Then GPRow = XLRow
                For I = 1 To 13
                    SubTot(1, I) = GPTotal(I)
                    MthVal(I) = GPTotal(I)
                Next I
            End If

            If sTotalType = "OP" Then
                If ExcelFile Then OPRow = XLRow
                For I = 1 To 13
                    SubTot(1, I) = OPTotal(I)
                    MthVal(I) = OPTotal(I)
                Next I
            End If


            If sTotalType = "P" Then
                For I = 1 To 12
                    SubTot(1, I) = GrandTot(1, I)
                    MthVal(I) = GrandTot(1, I)
                Next I
                ' Column 13 of the surplus is operating profit plus ledger 8 less ledger 9.
                SubTot(1, 13) = OPTotal(13) + GrandTot8 - GrandTot9
                MthVal(I) = OPTotal(13) + GrandTot8 - GrandTot9
            End If

            If SubTotLine Then
                PrintReport()
            End If

            SubTotLine = 0
            sTotalType = ""

            ' The balance line runs from the opening balance, adding GrandTot(1, I) month by
            ' month; column 13 repeats the month 12 closing figure.
            If SurplusDone And PrintBalance Then
                TotV = FilterBGTFC.OpeningBal
                For I = 1 To 12
                    TotV = TotV + GrandTot(1, I)
                    SubTot(1, I) = TotV
                Next I
                SubTot(1, 13) = SubTot(1, 12)
                FmtStr = FilterBGTFC.OpeningBal
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, -1, "", FmtBrktFound)
                sCrtAcName = "Balance  " & LTrim$(FmtStr)
                sTotalType = "P"
                SubTotLine = -1
                TotalLine = 6

                PrintReport()
            End If

            ' GroupTot is cleared so the next ledger group accumulates from zero.
            For I = 1 To 13
                GroupTot(I) = 0
            Next I

        End If

    End Sub

    ''' <summary>
    ''' Writes MthVal as one report line, on the printer with tab stops or into the current Excel
    ''' row.
    ''' </summary>
    Private Sub PrintMonthValues()

        If ExcelFile Then
            XLCol = AcNameCol

            ' Colour covers the cells right of the name column up to sRightCol, and is switched
            ' off at the end so it affects one row only.
            If UseExcelColour Then
                With XLWS
                    .Range(.Cells(XLRow, AcNameCol + 1), .Cells(XLRow, sRightCol)).Interior.Color = _
                    RGB(RGBC1, RGBC2, RGBC3)
                End With
            End If
        End If

        MthNbr = StartMonth - 1
        For iNbr = 1 To 12
            MthNbr = MthNbr + 1
            If MthNbr = 13 Then MthNbr = 1

            Call GetColType()
            ' iNbr is the position in the fiscal year, so with NbrMthsYtd 3 only the first three
            ' fiscal months print unless the column type is "AB".
            If sColType = "AB" Or iNbr <= NbrMthsYtd Then
                FmtStr = Str$(MthVal(MthNbr))
                ' Lines of style 6 (surplus, balance, net) pass -1 as the fifth PrepareFigs
                ' argument; all others pass 0.
                If TotalLine = 6 Then
                    FmtDlsn = -1
                Else
                    FmtDlsn = 0
                End If
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                If MthVal(MthNbr) = 0 And SpacesforZeroValues Then
                    FmtStr = ""
                End If
                If PrintToPrinter Then
                    If PrintRqd Then
                        Printer.Write(TAB(MTab(iNbr)), FmtStr)
                    End If
                Else
                    If ExcelFile Then
                        ' The column moves only for months that are shown, so column 13 lands just
                        ' after the last shown month.
                        XLCol = XLCol + 1
                        If PrintRqd Then
                            XLWS.Cells(XLRow, XLCol).Value = FmtStr
                        End If
                    End If
                End If

            End If

        Next iNbr

        FmtStr = Str$(MthVal(13))
        If TotalLine = 6 Then
            FmtDlsn = -1
        Else
            FmtDlsn = 0
        End If
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If PrintRqd Then
            XLCol = XLCol + 1
            XLWS.Cells(XLRow, XLCol).Value = FmtStr
            XLRow = XLRow + 1
        End If

        SomethingPrinted = -1

        If PrintRqd Then
            TotLines = TotLines + 1
        End If

        UseExcelColour = False

    End Sub

    ''' <summary>
    ''' Prints the Grand Totals block: one total per heading from GrandTot, then the net line from
    ''' Heading(6).
    ''' </summary>
    Private Sub PrintGrandTotals()

        Dim GTLine As Short

        sLastJobCode = ""
        sCrtJobCode = ""
        sCrtJobName = "Grand Totals"
        PrintingSummary = True

        If NewPageFlag Then
            NewPage = -1
            PageNbr = 0
        End If
        ' A new page is forced when fewer than six lines remain; with RptLines 60 and TotLines 54
        ' the block starts a new page.
        If TotLines >= RptLines - 6 Then
            NewPage = -1
        End If

        If NewPage Then
            DoNewPage()
        End If

        If PrtCancelled Then Exit Sub

        XLWS.Cells(XLRow, "A").Value = sCrtJobName
        XLRow = XLRow + 1

        For GTLine = 1 To 6

            If GTLine = 1 Then sCrtAcName = "Total " & Heading(1)
            If GTLine = 2 Then sCrtAcName = "Total " & Heading(2)
            If GTLine = 3 Then sCrtAcName = "Total " & Heading(3)
            If GTLine = 4 Then sCrtAcName = "Total " & Heading(4)
            If GTLine = 5 Then sCrtAcName = "Total " & Heading(5)
            TempTot = 0
            NoFigs = -1

            ' Column 13 is recomputed from the months and written back to GrandTot, where the net
            ' line reads it.
            If GTLine < 6 Then
                MthNbr = StartMonth - 1
                For I = 1 To 12
                    MthNbr = MthNbr + 1
                    If MthNbr = 13 Then MthNbr = 1
                    MthVal(MthNbr) = GrandTot(GTLine, MthNbr)
                    TempTot = TempTot + GrandTot(GTLine, MthNbr)
                    If MthVal(MthNbr) <> 0 Then
                        NoFigs = 0
                    End If
                Next I
                MthVal(13) = TempTot
                GrandTot(GTLine, 13) = TempTot

            Else
                sCrtAcName = Heading(6)
                MthNbr = StartMonth - 1
                For I = 1 To 12
                    MthNbr = MthNbr + 1
                    If MthNbr = 13 Then MthNbr = 1
                    ' The net line is ledger 1 less 2 and 3, plus 4, less 5, for each month and
                    ' for column 13.
                    MthVal(MthNbr) = GrandTot(1, MthNbr) - GrandTot(2, MthNbr) _
                    - GrandTot(3, MthNbr) + GrandTot(4, MthNbr) - GrandTot(5, MthNbr)
                    TempTot = TempTot + MthVal(MthNbr)
                    If MthVal(MthNbr) <> 0 Then
                        NoFigs = 0
                    End If
                Next I
                MthVal(13) = GrandTot(1, 13) - GrandTot(2, 13) - GrandTot(3, 13) _
                + GrandTot(4, 13) - GrandTot(5, 13)
                If PrintToPrinter Then
                    DrawLine()
                Else
                    If ExcelFile Then
                        DrawExcelLine()
                    End If
                End If
            End If

            ' Heading lines whose months are all zero are skipped; the net line always prints.
            If GTLine < 6 And NoFigs Then
                'Nothing
            Else
                XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
                TotalLine = GTLine
                PrintMonthValues()
                ' MthVal is cleared after each line so figures cannot carry into the next one.
                For I = 1 To 13
                    MthVal(I) = 0
                Next I
                If GTLine = 6 Then
                    If PrintToPrinter Then
                        DrawLine()
                        LineGap = 140
                        DrawLine()
                    ElseIf PrintToFile Then
                        DrawExcelLine()
                        XLRow = XLRow + 2
                    End If
                End If
            End If

        Next GTLine

    End Sub

    ''' <summary>
    ''' Reads budget rows from file number 2, tracking the current job from job rows and loading
    ''' figures for account rows under a known job.
    ''' </summary>
    Private Sub GetBGTRecords()

        Dim sData As String = ""
        Dim Quotes As Short

        FileOpen(2, JOBBGTPath & JOBBGTFile, OpenMode.Input)

        ' Lines already consumed by earlier reads are skipped before reading resumes.
        For iNbr = 1 To NbrJBGTRecs
            sX = LineInput(2)
        Next iNbr

        Do While True

            ' DataItems is rebuilt for each record so fields from the previous row cannot remain.
            ReDim DataItems(NbrBgtItems)

            If sJBGTDlmtr = vbTab Then
                Call GetTABData(2, sData, DataItems, NbrBgtItems, GotGap, _
                iRslt, FmtBrktFound, Quotes)
            Else
                Call GetCSVData(2, sData, DataItems, NbrBgtItems, GotGap, _
                iRslt, FmtBrktFound, Quotes)
            End If

            NbrJBGTRecs = NbrJBGTRecs + 1

            sBgtAcNbr = LTrim$(DataItems(BgtAcNbrFld))

            If sBgtAcNbr <> "" Then
                ' An account row has a six-character number with a dash second, such as "4-1000";
                ' anything else in this field is taken as a job code.
                If Len(sBgtAcNbr) = 6 And Mid$(sBgtAcNbr, 2, 1) = "-" Then
                    If CheckNoAlpha(sBgtAcNbr) Then
                        ' Figures load only when the latest job row matched a known job.
                        If ValidJob Then
                            Call ReportJBGT.ExtractExcelMonths(TotV, JobBgt)
                            sCrtAcCode = sBgtAcNbr
                            sXJobCode = sCrtBGTJob
                            sConsFlag = ""
                            JBGTF_FindArraySub(RptSub, TotRptSub, sCrtAcCode, sConsFlag, _
                            AcSub, sXJobCode, RptAcCode, RptAcSub, RptJobCode, _
                            RptAct12Mths, RptBgt12Mths)

                            LoadJBGTFBgtFigs(sCrtAcCode, JobBgt, RptBgt12Mths, RptSub, _
                            AccountTypeNbr)
                        End If
                    End If

                Else
                    ' A job row is matched case-insensitively against JobCode; with no match
                    ' ValidJob stays False and the accounts that follow are ignored.
                    sCrtBGTJob = RTrim$(sBgtAcNbr)
                    ValidJob = False

                    If sCrtBGTJob <> "" Then
                        JobSub = 0
                        For I = 1 To TotJobSub
                            If UCase$(JobCode(I)) = UCase$(sCrtBGTJob) Then
                                JobSub = I
                                sXJobCode = JobCode(JobSub)
                                ValidJob = True
                                Exit For
                            End If
                        Next I
                    End If
                End If

            End If

            ' End of file is tested after the row is handled, so the last record is processed.
            If EOF(2) Then Exit Do
        Loop

        FileClose(2)

    End Sub


End Module
