' Builds the job-by-job budget report as rows in an Excel worksheet, handling the breaks where the
' account type, the job or the account level changes. TransferCashtoArrays first copies each
' transaction row that passes the account and job filters into the report arrays through
' UpdateAmount. During printing, GotNewJob, GotNewAcType and PrintLevelSubTotals react to each
' break: they print headings and subtotal lines and reset the accumulators for the next group.
' They share module-level state such as XLRow, sCrtLD/sLastLD, sCrtJob and the SubTot* arrays, so
' each break depends on values left by the previous one.
Partial Module ReportJBGT

    '==================================

    Private Sub PrintHeading(ByRef sX As String)

        'Excel will print the heading inline with the data at the moment it is encountered, so
        'just set the font to bold, write the text and turn bold off again.
        ' Keep code to reset row for excel.

        XLWS.Cells(XLRow, "A").Font.Bold = True
        ' Bold is set on the heading's cell before the row advances; it is then switched off on
        ' the following row so the next data line is written plain.
        XLWS.Cells(XLRow, "A").Value = sX
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Font.Bold = False

    End Sub


    '=================================
    ' JBGT/JCBS/CCBS ONLY
    '=================================
    Private Sub TransferCashtoArrays()

        'Both the Allocation and DatePaid (CashFlag) options on the MJBS/CBGT/MCBS reports have effectively been removed.

        For ArySub = 1 To TotArySub
            'Transfer the data to the arrays to be sorted/printed.
            N = AryAcSub(ArySub)
            ' AryAcSub holds an index into the account arrays, not the code itself.
            sCrtAcCode = AcCode(N)

            FindAccountFromCode(sCrtAcCode, sCrtAcName)
            ' Rows whose account cannot be found (AcSub below 1) are skipped.
            If AcSub < 1 Then Continue For
            sCrtLD = Left(sCrtAcCode, 1)

            ' The first character of the account code selects the report side. JCBS and CCBS keep
            ' only codes starting "0" to "3" (balance sheet types), and the other reports keep
            ' codes from "4" up. For example, "1-2345" is kept by JCBS but skipped by JBGT.
            If RptNo = "JCBS" Or RptNo = "CCBS" Then
                If sCrtLD > "3" Then Continue For
            Else
                If sCrtLD < "4" Then Continue For
            End If

            'Always print JOB name, no matter what the user has chosen on the Report Options page.
            sXJob = ""
            ' sXJob was cleared just above, so a job code from the previous row cannot carry over
            ' into this one.
            sCrtUID = AryJobUID(ArySub)
            sCrtJobCode = RptJobCode(ArySub)

            JBGT_GetJobSub_FromID("Code", sCrtUID, sCrtJobCode)
            ' Rows whose job fails the lookup are dropped before any amount or date is read.
            If ValidJob = False Then Continue For

            CrtAmt = AryAmtAlloc(ArySub)

            'NOTE: In JBGT reports, if CashBasis = 0 then use the Invoice Date. CashBasis never = 1 (the date paid
            'would not be available for journal entries)
            If CashBasis <> 0 Then
                sXDate = AryDatePaid(ArySub)
            Else
                sXDate = AryDate(ArySub)

            End If

            ' Both flag routines run after CrtAmt and sXDate are set for this row, since those
            ' values are read from module state.
            SetAmountFlags()
            SetPeriodFlags()

            ' Rows with a blank job code or a zero amount are never added, so they cannot create
            ' empty report lines.
            If sCrtJobCode <> "" And CrtAmt <> 0 Then
                If ValidJob = True Then
                    sCrtJobCode = sXJob
                    sConsFlag = ""
                    ' sConsFlag is passed empty. The located report-array slot is then updated by
                    ' UpdateAmount with this row's amount.
                    JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                    UpdateAmount()
                End If
            End If
        Next ArySub

    End Sub

    ''' <summary>
    ''' Called when the account type (first code character) changes; it closes the previous type,
    ''' then prepares the heading for the new one.
    ''' </summary>
    Private Sub GotNewAcType()

        'Print 'Totals' at the end of the current Level.
        If sLastLD <> "" Then      'Column 1 Type #, but because of consolidation code in the access, it calls it LD (Lvl Div).
            ' sLastLD is empty only before the first type, so totals are printed only when an
            ' earlier type is being closed.
            PrintLevelSubTotals()

            ClearForward()

            'Initialise for new type.
            NewTotalLine()
        End If

        ' Each known type digit is mapped to a HeadingType index (4→1 up to 9→5, and 1→11, 2→12,
        ' 3→13). These are the same numbers PrintLevelSubTotals uses for TotalLine. A digit with
        ' no branch here, such as "7", leaves HeadingLine and HeadingType unchanged.
        If sCrtLD <> "" Then
            If sCrtLD = "4" Then
                HeadingLine = -1
                HeadingType = 1         'Revenue
            ElseIf sCrtLD = "5" Then
                HeadingLine = -1
                HeadingType = 2         'Sales
            ElseIf sCrtLD = "6" Then
                HeadingLine = -1
                HeadingType = 3         'Other Income
            ElseIf sCrtLD = "8" Then
                HeadingLine = -1
                HeadingType = 4         'Cost of sales
            ElseIf sCrtLD = "9" Then
                HeadingLine = -1
                HeadingType = 5         'Expenses
            ElseIf sCrtLD = "1" Then
                HeadingLine = -1
                HeadingType = 11        'Assets
            ElseIf sCrtLD = "2" Then
                HeadingLine = -1
                HeadingType = 12        'Liabilities
            ElseIf sCrtLD = "3" Then
                HeadingLine = -1
                HeadingType = 13        'Equity
            End If
        End If

        If HeadingLine Then
            Try
                ' If Heading has no entry for HeadingType, the exception is swallowed and
                ' sCrtAcName keeps its current value.
                sCrtAcName = Heading(HeadingType)
            Catch ex As Exception
            End Try
            ' NoFigs marks the line as a heading with no figures.
            NoFigs = -1
        End If

        ' Recorded last so the next call can detect the change by comparing against this type.
        sLastLD = sCrtLD

    End Sub

    Private Sub GotNewJob()

        ' An empty sCrtJob means no job is open; PrintSurplusLine clears it after each job, so
        ' this branch runs for the first record of every job.
        If sCrtJob = "" Then
            'First Record for Job.
            sCrtJob = sXJob

            ' A consolidated report prints one combined heading instead of job details. CBGT never
            ' sets the manager in either branch.
            If Consolidate Then
                sCrtJobCode = ""
                sCrtJobName = ConsolidateReportHeading
                If RptNo <> "CBGT" Then
                    sCrtJobManager = ""
                End If
            Else
                sCrtJobCode = JobCode(JobSub)
                sCrtJobName = JobName(JobSub)
                If RptNo <> "CBGT" Then
                    sCrtJobManager = JobManager(JobSub)
                End If
                If CombineSubCodes Then
                    sCrtJobManager = ""
                End If
                sLastJobCode = sCrtJobCode
                sLastJobName = sCrtJobName
            End If

            ' When each job starts on its own page, the page number restarts at 0 for each job
            ' after the first.
            If NewPageFlag And SomethingPrinted Then
                NeedHdg = -1
                NewPage = -1
                PageNbr = 0
            End If

            If NewPage Or NeedHdg Then
                DoNewPage()
                ' If printing is cancelled during the page break, the rest of first-record setup
                ' is skipped. The subtotal reset after the If still runs.
                If PrtCancelled Then GoTo JobStartDone
            ElseIf Not (NewPageFlag) And SomethingPrinted Then
                PrintSpace()
            End If


            ' The Grand Totals caption is written without advancing XLRow, so the next output
            ' shares that row.
            If sCrtJobName = "Grand Totals" Then
                XLWS.Cells(XLRow, "A").Font.Bold = True
                XLWS.Cells(XLRow, "A").Value = sCrtJobName

            Else
                If Not (Consolidate) Then
                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    If Not (NewPageFlag) Then
                        ' Sorting by name gives "Name  (CODE)", for example "Main St  (J01)".
                        ' Otherwise the result is the code, five spaces, then the name, as in "J01
                        ' Main St".
                        If SortbyName = True Then
                            sX = sCrtJobName
                            If LTrim(sCrtJobCode) <> "" Then
                                sX = sX + "  (" + sCrtJobCode + ")"
                            End If
                            XLWS.Cells(XLRow, "A").Value = sX
                        Else
                            sX = sCrtJobCode + Space(5) + sCrtJobName
                            XLWS.Cells(XLRow, "A").Value = sX
                        End If
                        If sCrtJobManager <> "" Then
                            XLWS.Cells(XLRow, "B").Value = "Manager:  " & sCrtJobManager
                        End If

                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                    Else
                        'Xlrow is done elsewhere
                        If sCrtJobManager <> "" Then
                            ' With a page per job, the job title is written by the page heading,
                            ' so only the manager line is added here.
                            XLWS.Cells(XLRow, "A").Value = "Manager:  " & sCrtJobManager
                            XLRow = XLRow + 1
                            TotLines = TotLines + 1
                        End If
                    End If
                End If
                sLastJobCode = sCrtJobCode
                sLastJobName = sCrtJobName
            End If

            sActPdAmt = ""
            sBgtPdAmt = ""
            sVarPdAmt = ""
            sPcnPdAmt = ""
            sActYtdAmt = ""
            sBgtYtdAmt = ""
            sVarYtdAmt = ""
            sPcnYtdAmt = ""
            sBgtAnnAmt = ""
            sLyYtdAmt = ""
            sLyAnnAmt = ""
            sPcnAnn = ""
            sPcnLYTD = ""
            sLastAcCode = ""
            LastPrintedLevel = 0

            ' Clears the pending heading flags for levels 1 to 4 so headings print again for the
            ' new job.
            For I = 1 To 4
                HdgWaiting(I) = 0   'Reset heading print each time job changes.
            Next I

            For N = 1 To NbrTypes
                JobActPd(N) = 0
                JobBgtPd(N) = 0
                JobDiffPd(N) = 0
                JobPcntPd(N) = 0
                JobActYtd(N) = 0
                JobBgtYtd(N) = 0
                JobDiffYtd(N) = 0
                JobPcntYtd(N) = 0
                JobTotBgt(N) = 0
                ' The last-year accumulators are cleared only when those columns are in the
                ' report; the period figure is used only by the month/YTD option.
                If IncludeLastYTDANN Then
                    JobLyYtd(N) = 0
                    JobLyAnn(N) = 0
                Else
                    If IncludeLastMTHYTD Then
                        JobLyPd(N) = 0
                        JobLyYtd(N) = 0
                        JobLyAnn(N) = 0
                    End If
                End If
            Next N

            PrintingGP = False
            PrintingNP = False

            JobsFound = JobsFound + 1

            'Print monitor accounts, either on heading line or by itself depending printing of sub-codes.
            If RptNo <> "JCBS" And RptNo <> "CCBS" Then

                If Consolidate Then
                    sX = UCase(sCrtJobName)
                Else
                    ' Monitor accounts are read from the job description, or from the consolidated
                    ' heading when consolidating.
                    sX = UCase(JobDescr(JobSub))
                End If

                'Clear Xlineup arrays.
                For I = 1 To 10
                    MonitorAcCode(I) = ""
                    MonitorAcName(I) = ""

                    'New way.
                    MonitorActPd(I) = 0
                    MonitorBgtPd(I) = 0
                    MonitorDiffPd(I) = 0
                    MonitorActYtd(I) = 0
                    MonitorBgtYtd(I) = 0
                    MonitorDiffYtd(I) = 0
                    MonitorBgtTot(I) = 0
                Next I

                sTxt = ""

                GotHypen = 0
                TotMonitorSub = 0

                ' Only text from the first "MONITOR" onward is scanned.
                MPos = InStr(sX, "MONITOR")
                If MPos > 0 Then
                    sX = Mid(sX, MPos)
                    Do
                        sXMonAcCode = ""
                        sXMonAcName = ""
                        MPos = InStr(UCase(sX), "MONITOR")
                        If MPos = 0 Then Exit Do
                        sX = Mid(sX, MPos)
                        sTxt = ""
                        J = InStr(UCase(sX), "ACCOUNT")
                        If J = 0 Then Exit Do
                        K = InStr(sX, "-")
                        ' The first hyphen must come at least nine characters after the start of
                        ' "ACCOUNT". For "MONITOR ACCOUNT 1-2345", J is 9 and K is 18, so the
                        ' check passes.
                        If K < J + 9 Then Exit Do
                        ' Six characters are scanned, from the one before the hyphen to four after
                        ' it, and only digits and hyphens are kept. In the example, positions 17
                        ' to 22 give "1-2345". Past the end of the string, Mid returns "", which
                        ' the length check guards before Asc is called.
                        For I = K - 1 To K + 4
                            sChr = Mid(sX, I, 1)
                            If sChr = "-" Then
                                GotHypen = -1
                                sTxt = sTxt & sChr
                            End If
                            If Len(sChr) = 1 AndAlso Asc(sChr) >= 48 AndAlso Asc(sChr) <= 57 Then sTxt = sTxt & sChr
                        Next I

                        'So do we have an account code.
                        If Not (Len(sTxt) = 6) Then Exit Do
                        'Code may consist of 3 LetterS & 3 digits.
                        If InStr(sTxt, "-") = 0 Then Exit Do

                        sXMonAcCode = sTxt

                        ' The candidate must exactly match a known account code; if it does not,
                        ' it is silently ignored.
                        For N = 1 To TotAcSub
                            If AcCode(N) = sXMonAcCode Then
                                sXMonAcName = AcName(N)
                                Exit For
                            End If
                        Next N

                        'Now either build up code AND name or ignore,
                        If sXMonAcCode <> "" And sXMonAcName <> "" Then
                            TotMonitorSub = TotMonitorSub + 1
                            ' At most 10 monitor accounts are kept; an eleventh match ends the
                            ' scan.
                            If TotMonitorSub <= 10 Then
                                MonitorAcCode(TotMonitorSub) = sXMonAcCode
                                MonitorAcName(TotMonitorSub) = sXMonAcName
                            Else
                                'Too many entries so Exit Do .
                                Exit Do
                            End If
                        End If

                        'Knock off first "-" and try again.
                        sX = Mid(sX, K + 5)
                        ' Scanning resumes after the consumed code, from position K+5, and stops
                        ' when no further "MONITOR" remains.
                        MPos = InStr(UCase(sX), "MONITOR")
                        If MPos = 0 Then Exit Do
                    Loop

                End If


            End If
JobStartDone:
        Else
            'Entering new Job so print off totals for previous job.
            NewTotalLine()

            ' A job change while a job is still open only starts a total line and raises these
            ' flags. sCrtJob stays set until PrintSurplusLine clears it.
            HoldAc = -1
            NeedProfit = -1
            NeedtoExit = -1

        End If

        'Added 05/04/01.
        'Always make sure subtotal arrays are initialised for each new job, otherwise if level drops to a lower level
        'then Sutotals will not be printed as same level printed previously

        For Level = 1 To 4
            ' Reset in both branches so a later, lower-level group does not inherit totals from
            ' the previous job.
            SubTotActPd(Level) = 0
            SubTotBgtPd(Level) = 0
            SubTotDiffPD(Level) = 0
            SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0
            SubTotDiffYtd(Level) = 0
            SubTotBgtTot(Level) = 0
            SubTotEntries(Level) = 0
        Next Level

    End Sub

    ''' <summary>
    ''' Works as a two-step toggle on sLastLD = "S". The first call starts the surplus total line
    ''' and holds output. The second prints the monitor accounts and clears the flags.
    ''' </summary>
    Private Sub PrintSurplusLine()

        If sLastLD <> "S" Then

            sLastLD = "S"

            'Initialise for new type.
            NewTotalLine()
            HoldAc = -1
            NeedtoExit = -1

        ElseIf sLastLD = "S" Then

            PrintMonitorAccounts()
            sLastLD = ""
            HoldAc = 0
            NeedProfit = 0
            TotalLine = 0

        End If
        ' Cleared on both steps so the next GotNewJob call takes its first-record branch.
        sCrtJob = ""

    End Sub

    Private Sub PrintLevelSubTotals()

        ' Levels are closed from the deepest (3) upward to the current level. Level 1 is never
        ' totalled here, and if CrtAcLevel is above 3 the loop does not run. For example, with
        ' CrtAcLevel 2, levels 3 and 2 are closed.
        For TotallingLevel = 3 To CrtAcLevel Step -1
            If TotallingLevel = 1 Then Exit Sub
            If TotallingLevel > 0 Then

                ActPdV = SubTotActPd(TotallingLevel)
                BgtPdV = SubTotBgtPd(TotallingLevel)
                DiffPdV = SubTotDiffPD(TotallingLevel)
                ActYtdV = SubTotActYtd(TotallingLevel)
                BgtYtdV = SubTotBgtYtd(TotallingLevel)
                DiffYtdV = SubTotDiffYtd(TotallingLevel)
                TotBgtV = SubTotBgtTot(TotallingLevel)
                LyPdV = SubTotLyPd(TotallingLevel)
                LyYtdV = SubTotLyYtd(TotallingLevel)
                LyAnnV = SubTotLyAnn(TotallingLevel)

                'Changed 05/04/01. For JCBS report, total budget figure only required for FULL-YEAR (Annual).
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV
                TempTot = TempTot + ActYtdV
                TempTot = TempTot + BgtYtdV
                TempTot = TempTot + TotBgtV

                If IncludeLastYTDANN Then
                    TempTot = TempTot + LyYtdV
                    TempTot = TempTot + LyAnnV
                Else
                    If IncludeLastMTHYTD Then
                        TempTot = TempTot + LyPdV
                        TempTot = TempTot + LyYtdV
                        TempTot = TempTot + LyAnnV
                    End If
                End If

                ' A total is considered when the heading grouped more than one item, when this is
                ' the print level, when the account type changed, or when the report is finishing.
                If HdgLineItems(TotallingLevel) > 1 Or TotallingLevel = PrintLevel Or sCrtLD <> sLastLD Or Finishing Then
                    If TempTot <> 0 Or IncludeNoActivityAcs Then
                        NoFigs = 0
                        TotalLine = 0
                        ' TotalLine receives the type's total code only for multi-item headings
                        ' within the print level or at a type change; otherwise it stays 0.
                        If (HdgLineItems(TotallingLevel) > 1 And TotallingLevel <= PrintLevel) Or sCrtLD <> sLastLD Then
                            If sLastLD = "1" Then TotalLine = 11
                            If sLastLD = "2" Then TotalLine = 12
                            If sLastLD = "3" Then TotalLine = 13
                            If sLastLD = "4" Then TotalLine = 1
                            If sLastLD = "5" Then TotalLine = 2
                            If sLastLD = "6" Then TotalLine = 3
                            If sLastLD = "8" Then TotalLine = 4
                            If sLastLD = "9" Then TotalLine = 5
                        End If
                        ' A level with no recorded heading code prints nothing, which also stops
                        ' the same heading being totalled twice.
                        If TotallingLevel <= PrintLevel And HdgAcCode(TotallingLevel) <> "" Then
                            FormatTotals()
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                ' Levels above the print level get a "Total " prefix; for example,
                                ' with PrintLevel 3, level 2 prints "Total " plus its name. At the
                                ' print level itself, or when PrintLevel is 1, the name is printed
                                ' alone.
                                If TotallingLevel < PrintLevel Then
                                    sX = "Total "
                                Else
                                    sX = ""
                                End If
                            End If
                            PrintingTotals = True
                            sCrtAcCode = HdgAcCode(TotallingLevel)
                            sCrtAcName = sX + HdgAcName(TotallingLevel)
                            XAcLevel = CrtAcLevel
                            ' CrtAcLevel is swapped so PrintReport formats the line at the
                            ' totalling level, and is restored straight after.
                            CrtAcLevel = TotallingLevel
                            PrintReport()
                            CrtAcLevel = XAcLevel
                        End If
                    End If
                Else
                    ' A single-item heading above the print level gets only a spacer: an empty
                    ' Excel row, or a blank line in text output when TabComma is set.
                    If HdgLineItems(TotallingLevel) > 0 And TotallingLevel < PrintLevel Then
                        If ExcelFile Then
                            XLRow = XLRow + 1
                        Else
                            If TabComma <> "" Then
                                PrintLine(9, "")
                                TotLines = TotLines + 1
                            End If
                        End If
                    End If
                End If

                'Reset Sub Totals & flags.
                SubTotActPd(TotallingLevel) = 0
                ' Every accumulator, item count and heading code for the level is cleared, whether
                ' or not a line was printed, so the next group at this level starts from zero.
                SubTotBgtPd(TotallingLevel) = 0
                SubTotDiffPD(TotallingLevel) = 0
                SubTotActYtd(TotallingLevel) = 0
                SubTotBgtYtd(TotallingLevel) = 0
                SubTotDiffYtd(TotallingLevel) = 0
                SubTotBgtTot(TotallingLevel) = 0
                SubTotLyPd(TotallingLevel) = 0
                SubTotLyYtd(TotallingLevel) = 0
                SubTotLyAnn(TotallingLevel) = 0

                SubTotEntries(TotallingLevel) = 0
                HdgLineItems(TotallingLevel) = 0
                HdgAcCode(TotallingLevel) = ""

            End If
        Next TotallingLevel

    End Sub

End Module
