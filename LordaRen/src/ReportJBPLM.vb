' Builds a job or category profit-and-loss report in an Excel worksheet. The JBPLM and CTPLM
' report numbers lay it out in monthly (or weekly) columns; JBPLS and CTPLS give a period,
' year-to-date and last-year summary. JBPLMReportModule runs as one long pass over module-level
' state: it resets arrays and totals, then gathers dates and options through modal dialogs that
' signal cancel through ExitOkay. It then loads accounts and either jobs or categories, and
' categories are copied into the job arrays. Next it builds a fixed-width sort key for each
' non-zero job/account row in the Ary* arrays and sorts them. Finally it walks the sorted keys,
' writing headings, amounts, percentages and level, class and job totals with helpers such as
' PrintLevelTotals and NewSubTotalLine, which work through the same shared variables.
Partial Module ReportJBPLM
    Sub JBPLMReportModule(ByRef RptNo As String)
        ' Every work array is shrunk to a single slot so nothing from an earlier run survives;
        ' real sizes are set later, once accounts, jobs and rows are known. Most loops below use
        ' subscripts from 1.
        MaxArySub = 0
        ReDim AryAcSub(MaxArySub)
        ReDim AryJobSub(MaxArySub)
        ReDim AryCrtPd(MaxArySub)
        ' AryAct12Mths and AryLastYear are indexed (month 1-12, row), so each aggregated
        ' job/account row carries twelve monthly amounts for this year and for last year.
        ReDim AryAct12Mths(12, MaxArySub)
        ReDim AryHdgLine(MaxArySub)
        ReDim AryTotLine(MaxArySub)
        ReDim AryLastYear(12, MaxArySub)
        ReDim SortArray(MaxArySub)
        ReDim HeadingCode(6)
        ReDim HeadingName(6)
        ReDim HeadingNeeded(6)
        ReDim SectionHeading(6)
        ReDim MTab(13)
        ReDim ValidMth(12)
        ReDim ValidMthColNbr(12)
        ' Thirteen-slot totals use slots 1-12 for calendar months and slot 13 for the whole-row
        ' total, as the monthly output adds TotYTD into GroupTot(13).
        ReDim GroupTot(13)
        ReDim GrandTot(13)
        ReDim GroupTotLastYear(13)
        ReDim GrandTotLastYear(13)
        ReDim SubTot(13)
        ReDim WeekEnd(12)
        ReDim LevelTotalPd(4)
        ReDim LevelTotalYtd(4)
        ReDim LevelTotalLastYr(4)
        ' PLMLevelTotal holds per-month totals for account heading levels 1-4 and is filled for
        ' every ancestor level of an account that is output.
        ReDim PLMLevelTotal(4, 13)
        ReDim PLMLevelLastYear(4)
        ReDim PLMIncome(13)
        ReDim PLMCostSales(13)
        ReDim PLMExpenses(13)
        ReDim PLMOtherInc(13)
        ReDim PLMOtherExp(13)
        ReDim PLMIncomeMthLastYear(13)
        ReDim PLMCostSalesMthLastYear(13)
        ReDim PLMExpensesMthLastYear(13)
        ReDim PLMOtherIncMthLastYear(13)
        ReDim PLMOtherExpMthLastYear(13)
        TotCatgySub = 0
        MaxCatgySub = 0
        TotJobSub = TotCatgySub
        MaxJobSub = MaxCatgySub
        ' The job arrays start with one slot because TotJobSub and MaxJobSub were just zeroed; the
        ' later job or category read resizes and fills them.
        ReDim JobUID(MaxJobSub)
        ReDim JobCode(MaxJobSub)
        ReDim JobName(MaxJobSub)
        ReDim JobDescr(MaxJobSub)
        ReDim JobHeader(MaxJobSub)
        ReDim JobLevel(MaxJobSub)
        ReDim JobStart(MaxJobSub)
        ReDim JobFinish(MaxJobSub)
        ReDim JobManager(MaxJobSub)
        ReDim JobParentUID(MaxJobSub)
        ReDim JobParentCode(MaxJobSub)
        ReDim JobOpBal(MaxJobSub)
        ReDim JobIsInactive(MaxJobSub)
        ReDim JobFlag(MaxJobSub)
        ReDim JobIsActive(MaxJobSub)
        ' Default section captions by account class: 4 income, 5 cost of sales, 6 expenses, 8
        ' other income, 9 other expense. Header accounts ending in "0000" overwrite the first five
        ' once accounts are read.
        SectionHeading(1) = "Income"
        SectionHeading(2) = "Cost of Sales"
        SectionHeading(3) = "Expenses"
        SectionHeading(4) = "Other Income"
        SectionHeading(5) = "Other Expense"
        SectionHeading(6) = "Surplus/Deficit"
        Consolidate = False
        CombineSubCodes = False
        JobsFound = 0
        LastAcParentCode = ""
        LastParentID = 0
        LongestJobCode = 0
        NeedRGB = False
        NewPage = False
        NeedHdg = True
        Okay = False
        PageNbr = 0
        PrintPLSLastYear = 0
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        SortSub = 0
        SubTotLastYear = 0
        TotLines = 0
        TotSortSub = 0
        NbrValidMths = 0
        sLastJobCode = ""
        sLastAcType = ""
        sLastAcType = ""
        ' Running totals are zeroed here and again at each change of job in the output loop, so
        ' each job's figures start from nothing.
        For I = 1 To 13
            GrandTot(I) = 0
        Next I
        For I = 1 To 13
            GroupTot(I) = 0
        Next I
        For I = 1 To 13
            GrandTotLastYear(I) = 0
        Next I
        For I = 1 To 13
            GroupTotLastYear(I) = 0
        Next I
        For I = 1 To 13
            SubTot(I) = 0
        Next I

        For I = 1 To 4
            LevelTotalPd(I) = 0
            LevelTotalYtd(I) = 0
            LevelTotalLastYr(I) = 0
            LastHeadingPrinted(I) = 0
            LastHeadingNeedsTotal(I) = 0
            For iNbr = 1 To 12
                PLMLevelTotal(I, iNbr) = 0
            Next iNbr
        Next I
        For I = 1 To 13
            PLMIncome(I) = 0
            PLMCostSales(I) = 0
            PLMExpenses(I) = 0
            PLMOtherInc(I) = 0
            PLMOtherExp(I) = 0
            PLMIncomeMthLastYear(I) = 0
            PLMCostSalesMthLastYear(I) = 0
            PLMExpensesMthLastYear(I) = 0
            PLMOtherIncMthLastYear(I) = 0
            PLMOtherExpMthLastYear(I) = 0
        Next I
        PLMIncomeLastYear = 0
        PLMCostSalesLastYear = 0
        PLMExpensesLastYear = 0
        PLMOtherIncLastYear = 0
        PLMOtherExpLastYear = 0
        PLMGroupTotLastYear = 0
        PLSIncomePD = 0
        PLSCostSalesPD = 0
        PLSExpensesPD = 0
        PLSOtherIncPD = 0
        PLSOtherExpPD = 0
        PLSGroupTotActPd = 0
        PLSGroupTotActYtd = 0
        PLSGrandTotActPd = 0
        PLSGrandTotActYtd = 0
        SubTotActPd = 0
        SubTotActYtd = 0
        SubTotLastYear = 0
        FoundType4 = False
        FoundType5 = False
        FoundType6 = False
        FoundType8 = False
        FoundType9 = False
        ' DatefromKeys chooses which date dialog is shown. Each dialog signals cancel through the
        ' shared ExitOkay, which is checked before any dates are read, and the range and
        ' financial-year bounds are copied out before the form is disposed.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        ElseIf DatefromKeys Then
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        If EscapeKeyPressed = True Then Exit Sub
        sCopyFromDate = sFromDate

        ' The month count includes both end months. A range from the first of month 7 to the last
        ' day of month 6 of the next year gives DateDiff 11, plus 1, so 12, and is accepted. At 13
        ' or more PrintYTD is cleared, and only the monthly report numbers are refused outright.
        If DatefromKeys Then
            N = DateDiff(DateInterval.Month, CDate(sFromDate), CDate(sToDate)) + 1
            If N > 12 Then
                PrintYTD = False
                If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                    iMsgR = MsgBox("Please select no more that 12 months", MsgBoxStyle.OkOnly, "Too many Months")
                    MainWrapup()
                    Exit Sub
                End If
            End If
        End If
        ' The slicing below relies on two layouts. sODBCFromDate and sODBCToDate hold the year at
        ' positions 1-4, month at 6-7 and day at 9-10; sFromDate and sToDate hold the day at 1-2,
        ' month at 4-5 and year at 7-10.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        SetDatesForCurrentFile(sStartMYOBYearYMD, sEndMYOBYearYMD)

        ' The summary reports (JBPLS, CTPLS) and the monthly reports take their options from
        ' different filter dialogs. Both leave their choices in shared flags and report cancel
        ' through ExitOkay.
        Consolidate = False
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            FilterJBPLS.ShowDialog()
            FilterJBPLS.Dispose()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            CombineSubCodes = CombineSubCodes
            ' A loading is a per-account percentage mark-up. When it is applied and its percentage
            ' is also displayed, percentage-of-sales columns are switched off; the summary layout
            ' below places a loading column only in its non-percentage branch.
            If UseLoadFactor = True Then
                UseLoading = True
            Else
                UseLoading = False
            End If
            DisplayLoadingPC = True
            If NoDisplayLoading Then
                DisplayLoadingPC = False
            End If
            If (UseLoading And DisplayLoadingPC) Then IncludePercentCols = False
            N = PrintYTD
            M = PrintPLSLastYear
        Else
            FilterJBPLM.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            CombineSubCodes = CombineSubCodes
            ' ColumnsWeekly is read from the form after it closes and switches the monthly layout
            ' from month columns to week columns.
            ColumnsWeekly = FilterJBPLM.ColumnsWeekly
            N = PrintTwelveLastYear
            M = PrintOneLastYear
        End If
        ' Setting the financial-year end to the report end date makes year-to-date figures stop at
        ' sToDate; sEndYMD is passed to ResetENDDates alongside it.
        sEndFY = sToDate
        ResetENDDates(sEndFY, sEndYMD)

        ' Builds eight-character year-month-day strings for range tests. sThisYearFrom takes the
        ' from-date's year and day with FirstMonthForReporting as the month, zero-padded so 7
        ' becomes "07". sThisYearTo is the to-date, and sLastYearFrom is the from-date one year
        ' earlier.
        sX = FirstMonthForReporting
        If Len(sX) = 1 Then sX = "0" & sX
        sThisYearFrom = Left(sODBCFromDate, 4) & sX & Mid(sODBCFromDate, 9, 2)
        sThisYearTo = Left(sODBCToDate, 4) & Mid(sODBCToDate, 6, 2) & Mid(sODBCToDate, 9, 2)
        sX = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2) & Mid(sODBCFromDate, 9, 2)
        YY = Val(Mid(sX, 1, 4))
        YY -= 1
        sLastYearFrom = YY & Mid(sODBCFromDate, 6, 2) & Mid(sODBCFromDate, 9, 2)
        ' With twelve last-year columns, the comparison year ends on the day before the report
        ' starts. DateSerial(YY, MM, DD - 1) rolls back across month and year ends, so day 1 of
        ' month 1 becomes day 31 of month 12 of the prior year. The slicing of sX then expects
        ' CStr to give day/month/year.
        If PrintTwelveLastYear Then
            sDD = Mid(sFromDate, 1, 2)
            DD = Val(sDD)
            sMM = Mid(sFromDate, 4, 2)
            MM = Val(sMM)
            sYY = Mid(sFromDate, 7, 4)
            YY = Val(sYY)
            sX = CStr(DateSerial(YY, MM, DD - 1))
            sLastYearTo = Mid(sX, 7, 4) & Mid(sX, 4, 2) & Mid(sX, 1, 2)
        Else
            ' Otherwise last year ends exactly one year before sToDate, keeping its month and day.
            YY = Val(Mid(sToDate, 7, 4))
            YY -= 1
            sLastYearTo = YY & Mid(sToDate, 4, 2) & Mid(sToDate, 1, 2)
        End If
        ' sODBCStartDate is set to the first day of the month of sLastYearFrom, in
        ' year-dash-month-dash-day form.
        sODBCStartDate = Left(sLastYearFrom, 4) & "-" & Mid(sLastYearFrom, 5, 2) & "-01"
        sX = ReportDate

        ' Jobs are read only when a full set is not already held. The category reports clear
        ' FullJobsHaveBeenRead because they overwrite the job arrays with categories.
        If Not FullJobsHaveBeenRead Or TotJobSub = 0 Then
            ReadJobsByID(LongestJobCode)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
        End If
        If TotJobSub = 0 Then
            sTxt = "No Jobs found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Jobs for report")
            Exit Sub
        End If
        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
        If EscapeKeyPressed Then Exit Sub
        ' FoundSub marks, per account subscript, which parent headings have already been queued
        ' for the current job; it is cleared at every change of job.
        Dim FoundSub(TotAcSub) As Short
        ' Loadings are fetched only for summary reports with loading on. AcLoading is indexed by
        ' account subscript, like AcCode.
        If (RptNo = "JBPLS" Or RptNo = "CTPLS") And UseLoading Then
            ReDim AcLoading(MaxAcSub)
            GetLoadings(AcCode, AcLoading)
        End If
        ' A header account whose code ends in "0000" names its section, so an account "4-0000"
        ' named "Revenue" makes section 1 read "Revenue". Classes other than 4, 5, 6, 8 and 9 are
        ' ignored.
        For N = 1 To TotAcSub
            sCrtLD = Left(AcCode(N), 1)
            sX = Right(AcCode(N), 4)
            If sX = "0000" Then
                If sCrtLD = "4" Then
                    SectionHeading(1) = AcName(N)
                End If
                If sCrtLD = "5" Then
                    SectionHeading(2) = AcName(N)
                End If
                If sCrtLD = "6" Then
                    SectionHeading(3) = AcName(N)
                End If
                If sCrtLD = "8" Then
                    SectionHeading(4) = AcName(N)
                End If
                If sCrtLD = "9" Then
                    SectionHeading(5) = AcName(N)
                End If
            End If
        Next N


        sSavedODBCFromDate = sODBCFromDate
        sSavedODBCToDate = sODBCToDate

        ' Job reports read their journal amounts here. The job count is checked again afterwards,
        ' and an empty set ends the report.
        If RptNo = "JBPLM" Or RptNo = "JBPLS" Then
            Call Read_PLM_JournalTransactions()
            If TotJobSub = 0 Then
                iMsgR = MsgBox("No Jobs found in the data file", MsgBoxStyle.OkOnly, "No Jobs found")
                MainWrapup()
                Exit Sub
            End If
        End If
        ' Categories are copied into the job arrays so every later step treats them as jobs.
        ' JobHeader is forced to "N" so every category is offered for selection, and fields with
        ' no category counterpart stay at their defaults after the ReDim.
        If RptNo = "CTPLM" Or RptNo = "CTPLS" Then
            CategoryDefinition = "Category"
            ReadCategoriesByID(TotCatgySub, MaxCatgySub)
            FullJobsHaveBeenRead = False
            If TotCatgySub = 0 Then
                iMsgR = MsgBox("No " & CategoryDefinition & "s found", MsgBoxStyle.OkOnly, "No " & CategoryDefinition & "s found")
                MainWrapup()
                Exit Sub
            End If
            TotJobSub = TotCatgySub
            MaxJobSub = MaxCatgySub
            ReDim JobUID(MaxJobSub)
            ReDim JobCode(MaxJobSub)
            ReDim JobName(MaxJobSub)
            ReDim JobDescr(MaxJobSub)
            ReDim JobHeader(MaxJobSub)
            ReDim JobLevel(MaxJobSub)
            ReDim JobStart(MaxJobSub)
            ReDim JobFinish(MaxJobSub)
            ReDim JobManager(MaxJobSub)
            ReDim JobParentUID(MaxJobSub)
            ReDim JobParentCode(MaxJobSub)
            ReDim JobOpBal(MaxJobSub)
            ReDim JobIsInactive(MaxJobSub)
            ReDim JobFlag(MaxJobSub)
            ReDim JobIsActive(MaxJobSub)
            For I = 1 To TotCatgySub
                JobUID(I) = CatgyUID(I)
                JobCode(I) = CatgyCode(I)
                JobName(I) = CatgyName(I)
                JobDescr(I) = CatgyDescr(I)
                JobHeader(I) = "N"
                JobIsInactive(I) = CatgyIsInactive(I)
            Next I
        End If

        ' These per-job income totals are the denominators of the percentage columns. The summary
        ' reports keep one figure each for period, year-to-date and last year; the monthly reports
        ' keep one per month plus two year totals.
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            ReDim JobPeriodSalesPLS(MaxJobSub)
            ReDim JobYtdSalesPLS(MaxJobSub)
            ReDim JobLastYearSalesPLS(MaxJobSub)
        End If
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            ReDim JobMthSalesPLM(12, MaxJobSub)
            ReDim JobYtdSalesPLM(MaxJobSub)
            ReDim JobLastYtdSalesPLM(MaxJobSub)
        End If

        ' The pick list holds only non-header jobs and, for job reports, only active ones. Each
        ' item carries its job subscript, and TickBoxUID is indexed the same way so selections map
        ' back to JobSub. AryTBItemSelected, sized to the job count, is what the combine and sort
        ' passes test to decide whether a job's rows are reported.
        ReDim AryTBItemSelected(TotJobSub)
        ReDim TickBoxUID(TotJobSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        LongestJobCode = 0
        NbrItems = 0
        For JobSub = 1 To TotJobSub
            If JobHeader(JobSub) <> "Y" Then
                Okay = True
                If RptNo = "JBPLS" Or RptNo = "JBPLM" Then
                    If Not JobIsActive(JobSub) Then Okay = False
                End If
                If Okay Then
                    sX = JobCode(JobSub)
                    sX = sX & "   " & JobName(JobSub)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
                    TickBoxUID(JobSub) = JobUID(JobSub)
                    NbrItems += 1
                End If
            End If
        Next JobSub
        FilterTickBoxes.TotTBSub = TotJobSub
        ' An empty pick list ends the run before the dialog is shown.
        If NbrItems = 0 Then
            iMsgR = MsgBox("No Jobs found in the date range specified", MsgBoxStyle.OkOnly, "No Jobs found")
            Exit Sub
        End If
        ' All items start unticked, and FilterTickBoxes_Load is called directly with the settings
        ' above before ShowDialog.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, False)
        Next I
        FilterTickBoxes.CurrentArray = "JBPLM"
        FilterTickBoxes.Text = JobDefinition
        sX = "Select your " & JobDefinition
        If Consolidate Then sX &= " for Consolidation"
        If RptNo = "CTPLM" Or RptNo = "CTPLS" Then sX = "Select your Categories"
        FilterTickBoxes.LblHeading.Text = sX
        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        FilterTickBoxes.Dispose()
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If
        ' A single selected job turns on NewPageFlag. In the output loop this suppresses the bold
        ' job title row and starts a fresh page for each job.
        If NbrSelected = 1 Then NewPageFlag = True
        ' With consolidation, every row is reported under one heading taken from ReportUserName
        ' and the job code "CONS".
        If Consolidate Then
            ReportUserName.ShowDialog()
            sCrtJobName = ConsolidateReportHeading
            ReportUserName.Dispose()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sCrtJobCode = "CONS"
        End If
        ' For the summary reports, marks the months of the reporting period in ValidMth, wrapping
        ' past 12. With FstMthPd 11 and LstMthPd 2, NbrValidMths is 12 - 11 + 1 + 2 = 4, and
        ' months 11, 12, 1 and 2 are marked.
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            If LstMthPd >= FstMthPd Then
                NbrValidMths = LstMthPd - FstMthPd + 1
            Else
                NbrValidMths = 12 - FstMthPd + 1 + LstMthPd
            End If
            M = FstMthPd - 1
            For I = 1 To 12
                M = M + 1
                If M > 12 Then M = 1
                If I <= NbrValidMths Then ValidMth(M) = True
            Next I
        End If
        ' In weekly mode the twelve month slots are reused as up to twelve week columns.
        ' WeekEnd(n) holds the last day of week n as a year-first string, and ValidMth(n) marks
        ' that column in use. The comparisons with sToYMD are plain string comparisons, so both
        ' strings must share that year-first layout.
        If (RptNo = "JBPLM" Or RptNo = "CTPLM") And ColumnsWeekly = True Then
            'Get Weeks
            sTxt = sThisYearFrom
            WeekEnd(0) = sThisYearFrom
            For iSub = 1 To 12
                DDV = Val(Right(sTxt, 2))
                MMV = Val(Mid(sTxt, 5, 2))
                YYV = Val(Left(sTxt, 4))
                ' The first week ends six days after the start (day minus one, plus seven); each
                ' later week ends seven days after the previous one.
                If iSub = 1 Then DDV -= 1
                sX = CStr(DateSerial(YYV, MMV, DDV + 7))
                FixdateNZ(sX, BadDate)
                FlipDateNZ(sX)
                sX = "20" & sX
                ' When a full week would pass the report end, the last column instead steps
                ' forward one day at a time from the previous week end and stops at sToYMD, so it
                ' holds a partial week. No further weeks are built.
                If sX > sToYMD Then
                    sTxt = WeekEnd(iSub - 1)
                    For L = 1 To 7
                        DDV = Val(Right(sTxt, 2))
                        MMV = Val(Mid(sTxt, 5, 2))
                        YYV = Val(Left(sTxt, 4))
                        sX = CStr(DateSerial(YYV, MMV, DDV + 1))
                        FixdateNZ(sX, BadDate)
                        FlipDateNZ(sX)
                        sX = "20" & sX
                        If sX <= sToYMD Then
                            WeekEnd(iSub) = sX
                            ValidMth(iSub) = True
                        Else
                            Exit For
                        End If
                        sTxt = sX
                    Next L
                    Exit For
                End If
                WeekEnd(iSub) = sX
                ValidMth(iSub) = True
                sTxt = sX
            Next iSub
            ' NbrValidMths counts the week columns actually filled.
            For I = 1 To 12
                If WeekEnd(I) <> "" Then NbrValidMths += 1
            Next I
        End If
        ' Detail accounts are indented by three spaces unless the preference turns indents off.
        If Preferences.NoAccountIndents Then
            sAcInDent = ""
        Else
            sAcInDent = Space(3)
        End If

        ActNameLen = 25 'Account name length

        ' Lines per page depend on font size, for portrait (PTLines) and landscape (LSLines). The
        ' monthly reports always use 8 pt, giving 75 and 58 when no page length is already set.
        If BodyFont = 0 Then BodyFont = 9 'Default = 9pt
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then BodyFont = 8
        If PTLines = 0 Then
            If BodyFont = 7 Then PTLines = 80 : LSLines = 63
            If BodyFont = 8 Then PTLines = 75 : LSLines = 58
            If BodyFont = 9 Then PTLines = 70 : LSLines = 53
            If BodyFont = 10 Then PTLines = 65 : LSLines = 48
            If BodyFont = 11 Then PTLines = 60 : LSLines = 43
            If BodyFont = 12 Then PTLines = 55 : LSLines = 38
        End If

        ' Category reports take their amounts from the category register rather than the journal.
        ' Every page is fetched first, following NextPageLink.Query until none remains, so the
        ' progress bar can use the full count. Any error while fetching shows a message and ends
        ' the report.
        If RptNo = "CTPLM" Or RptNo = "CTPLS" Then
            JnlRecsRead = 0
            RecCount = 0
            ReadingDBase.Msg.Text = "Requesting Category transactions ..."
            ReadingDBase.Show()
            Dim reqgl = New MYOB.AccountRight.SDK.Services.GeneralLedger.CategoryRegisterService(APIConfig, , APITokens)
            Dim JnlColl As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister)
            Dim Trans = New Collection
            Try
                JnlColl = reqgl.GetRange(APIDataFile, "", APICredentials)
                For Each JnlRec As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister In JnlColl.Items
                    Trans.Add(JnlRec)
                Next JnlRec
                While JnlColl.NextPageLink IsNot Nothing
                    JnlColl = reqgl.GetRange(APIDataFile, JnlColl.NextPageLink.Query, APICredentials)
                    For Each JnlRec As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister In JnlColl.Items
                        Trans.Add(JnlRec)
                    Next JnlRec
                End While
            Catch ex As Exception
                sX = "No Category transactions found"
                iMsgR = MsgBox(sX)
                Okay = False
                ReadingDBase.Close()
                MainWrapup()
                Exit Sub
            End Try

            RecCount = 0
            ' Each register row is one account's monthly activity for one category. The category
            ' code is matched linearly against JobCode, and JobSub stays 0 when nothing matches.
            For Each JnlRec As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister In Trans
                If RecCount = 0 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = Trans.Count
                    Progress.Text = "Reading transaction details ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                'Get job details
                Okay = True
                sCrtJobCode = JnlRec.Category.DisplayID
                JobSub = 0
                For I = 1 To TotCatgySub
                    If JobCode(I) = sCrtJobCode Then
                        JobSub = I
                        Exit For
                    End If
                Next I

                AmtV = JnlRec.Activity
                DebitV = 0
                CreditV = 0
                IsCreditValue = False

                'Check acno 
                sCrtAcCode = JnlRec.Account.DisplayID
                sX = Left(sCrtAcCode, 1)
                If sX < "4" Then Okay = False
                If sX > "6" And ExcludeOther Then Continue For
                MM = JnlRec.Month
                YY = JnlRec.Year
                sMM = MM
                If Len(sMM) = 1 Then sMM = "0" & sMM
                sYY = YY
                ' sX is the year followed by a two-digit month (month 3 gives "03"), compared with
                ' the first six characters of the range strings. When any last-year option is on,
                ' the window opens at sLastYearFrom instead of sThisYearFrom, so both years are
                ' taken in one pass.
                sX = sYY & sMM
                Okay = False
                If Not (PrintPLSLastYear Or PrintTwelveLastYear Or PrintOneLastYear) Then
                    sX1 = Left(sThisYearFrom, 6)
                    sX2 = Left(sThisYearTo, 6)
                    If sX >= sX1 And sX <= sX2 Then Okay = True
                Else
                    sX1 = Left(sLastYearFrom, 6)
                    sX2 = Left(sThisYearTo, 6)
                    If sX >= sX1 And sX <= sX2 Then Okay = True
                End If
                ' Zero activity is skipped. The row is dated the first of its month, built as
                ' day/month/year and then reordered to year-month-day in sXThisDate.
                ' UpdateJobValues takes no arguments and is called after the shared JobSub, AmtV,
                ' sCrtAcCode and date values are set.
                If Okay And AmtV <> 0 Then
                    sXDate = "01/" & sMM & "/" & sYY
                    sXThisDate = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Left(sXDate, 2)
                    Call UpdateJobValues()
                End If
                RecCount += 1
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
                If EscapeKeyPressed Then Exit For
            Next JnlRec
            ReadingDBase.Close()
            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If
            If EscapeKeyPressed Then Exit Sub
        End If

        ' Sub-code combining folds each selected row of a hyphenated job into the same account's
        ' row for the job named after the first hyphen, so job "A-B" adds into job "B".
        ' JBPLM_FindArraySub is called after sCrtJobCode, sCrtAcCode and the heading and total
        ' flags are set, and the row at ArySub receives the period, monthly and last-year amounts.
        ' The target job is marked "COMBO", which the sort pass then requires of every reported
        ' row.
        If CombineSubCodes = False Then GoTo BypassCombine
        For iSub = 1 To TotArySub
            JobSub = AryJobSub(iSub)
            If Not AryTBItemSelected(JobSub) Then
            Else
                AcSub = AryAcSub(iSub)
                N = InStr(JobCode(JobSub), "-")
                If N > 0 Then
                    sX = Mid(JobCode(JobSub), N + 1)
                    sCrtJobCode = sX
                    sCrtJobName = JobName(JobSub)
                    JobSub = 0
                    For J = 1 To TotJobSub
                        If JobCode(J) = sX Then
                            JobSub = J
                            Exit For
                        End If
                    Next J
                    sCrtJobCode = sCrtJobCode
                    AcSub = AryAcSub(iSub)
                    sCrtAcCode = AcCode(AcSub)
                    HeadingLine = False
                    TotalLine = False
                    JBPLM_FindArraySub(ArySub)
                    AryCrtPd(ArySub) += AryCrtPd(iSub)
                    For I = 1 To 12
                        AryAct12Mths(I, ArySub) += AryAct12Mths(I, iSub)
                        AryLastYear(I, ArySub) += AryLastYear(I, iSub)
                    Next I
                    JobManager(JobSub) = "COMBO"
                End If
            End If
        Next iSub
BypassCombine:

        ' The monthly reports recompute the column count from the period months, so in weekly mode
        ' as well NbrValidMths comes from FstMthPd and LstMthPd.
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            If LstMthPd >= FstMthPd Then
                NbrValidMths = LstMthPd - FstMthPd + 1
            Else
                NbrValidMths = 12 - FstMthPd + 1 + LstMthPd
            End If
            NbrWdth = 10
            RptLines = LSLines
            PrnOrient = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape
            AcCodeCol = "A"
            AccountCol = "B"
            ' Column letters sit in two-character slots, so position p gives column number (p + 1)
            ' / 2: position 5 is "C", 29 is "O" and 53 is "AA". Columns A and B hold the account
            ' code and name, and values start at C.
            sX = " A B C D E F G H I J K L M N O P Q R S T U V W X Y ZAAABACADAEAFAGAHAIAJAK"
            ReDim ValueCol(NbrValidMths + 1)
            ReDim PercentageCol(NbrValidMths + 1)
            NextCol = 0
            ' Twelve last-year columns, in month order from FstMthPd, take C to N with their total
            ' in O, which pushes the current-year columns to start at P. LYMthNbr(i) records which
            ' calendar month sits in last-year column i.
            If PrintTwelveLastYear Then
                ReDim LYMthNbr(12)
                ReDim ValueLyMthCol(12)
                MthNbr = FstMthPd - 1
                NextCol = 5
                For I = 1 To 12
                    MthNbr = MthNbr + 1
                    If MthNbr > 12 Then MthNbr = 1
                    LYMthNbr(I) = MthNbr
                    ValueLyMthCol(I) = LTrim(Mid(sX, NextCol, 2))
                    NextCol += 2
                Next I
                LYTotalCol = LTrim(Mid(sX, NextCol, 2))
                NextCol += 2
            End If
            If NextCol = 0 Then NextCol = 5
            ' Each reporting month gets the next column, followed by a percentage column when
            ' IncludePercentCols is set. ValidMthColNbr maps a calendar month to its column index;
            ' with FstMthPd 7 and no percentages, month 7 goes to C, month 8 to D, and so on.
            N = 0
            MthNbr = FstMthPd - 1
            For I = 1 To 12
                N = N + 1
                If N > NbrValidMths Then
                    Exit For
                End If
                MthNbr = MthNbr + 1
                If MthNbr > 12 Then MthNbr = 1
                ValidMth(MthNbr) = True
                ValidMthColNbr(MthNbr) = N
                ValueCol(N) = LTrim(Mid(sX, NextCol, 2))
                NextCol += 2
                If IncludePercentCols Then
                    PercentageCol(N) = LTrim(Mid(sX, NextCol, 2))
                    NextCol += 2
                End If
            Next I
            ' After the month columns come the total, its percentage, the single last-year figure
            ' and its percentage, each only when enabled. sRightCol ends as the rightmost column
            ' used.
            TotalCol = LTrim(Mid(sX, NextCol, 2))
            NextCol += 2
            sRightCol = TotalCol
            If IncludePercentCols Then
                TotalPCCol = LTrim(Mid(sX, NextCol, 2))
                NextCol += 2
                sRightCol = TotalPCCol
            End If
            If PrintOneLastYear Then
                LastYearCol = LTrim(Mid(sX, NextCol, 2))
                NextCol += 2
                sRightCol = LastYearCol
                If IncludePercentCols Then
                    LastYearPCCol = LTrim(Mid(sX, NextCol, 2))
                    NextCol += 2
                    sRightCol = LastYearPCCol
                End If
            End If
        End If

        ' Summary layout, in portrait: code and name in A and B, the period in C, then
        ' year-to-date or last year in the next column, and an optional loading column. ActYtdCol
        ' and LastYearCol are given the same letter.
        If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
            If IncludePercentCols Then
                NbrWdth = 14
                AcCodeCol = "A"
                AccountCol = "B"
                ActPdCol = "C"
                ActPdPcntCol = "D"
                sRightCol = ActPdPcntCol
                If PrintYTD Or PrintPLSLastYear Then
                    ActYtdCol = "E"
                    LastYearCol = "E"
                    ActYtdPcntCol = "F"
                    sRightCol = ActYtdPcntCol
                End If
            Else
                NbrWdth = 14
                AcCodeCol = "A"
                AccountCol = "B"
                ActPdCol = "C"
                sRightCol = ActPdCol
                If PrintYTD Or PrintPLSLastYear Then
                    ActYtdCol = "D"
                    LastYearCol = "D"
                    sRightCol = ActYtdCol
                    If UseLoading Then
                        LoadingCol = "E"
                        sRightCol = LoadingCol
                    End If
                Else
                    If UseLoading Then
                        LoadingCol = "D"
                        sRightCol = LoadingCol
                    End If
                End If
            End If
            RptLines = PTLines
            PrnOrient = Microsoft.Office.Interop.Excel.XlPageOrientation.xlPortrait
        End If

        ' Nothing gathered for any job ends the report before a file is requested.
        If TotArySub = 0 Then
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        ' The sort key is 25 characters: the upper-cased job code in 1-15, the account code in
        ' 16-21 and the row subscript in 22-25. Sorting therefore groups rows by job and then by
        ' account, and the subscript is read back from the key. The Mid statement fills at most
        ' the given width, so job codes are cut at 15 characters and the subscript field is four
        ' wide.
        SortLen = 25
        'Set up sort array of Job Codes
        TotSortSub = 0
        ReDim SortArray(TotArySub)
        SortSub = 0
        For ArySub = 1 To TotArySub
            Okay = True
            JobSub = AryJobSub(ArySub)
            ' Rows are kept only for ticked jobs, for classes up to "6" when other income and
            ' expense are excluded, and, when combining sub-codes, for jobs marked "COMBO".
            ' Consolidation files every row under "CONS", so all jobs merge into one group ordered
            ' by account.
            If Not AryTBItemSelected(JobSub) Then
            Else
                AcSub = AryAcSub(ArySub)
                sCrtAcCode = AcCode(AcSub)
                If Left(sCrtAcCode, 1) > "6" And ExcludeOther Then
                Else
                    If Consolidate Then
                        sXJob = "CONS"
                    Else
                        sXJob = UCase(JobCode(JobSub))
                    End If
                    ' A row whose twelve months sum to zero is dropped; last year's months are
                    ' included in the sum when any last-year option is on. A +100 and -100 in two
                    ' months also sums to zero, so that row is dropped too.
                    TotV = 0
                    For I = 1 To 12
                        TotV += AryAct12Mths(I, ArySub)
                        If PrintPLSLastYear Or PrintTwelveLastYear Or PrintOneLastYear Then
                            TotV += AryLastYear(I, ArySub)
                        End If
                    Next I
                    If CombineSubCodes Then
                        If JobManager(JobSub) <> "COMBO" Then Okay = False
                    End If
                    sX = AcType(AcSub)
                    If TotV <> 0 And Okay Then
                        sXSub = ArySub
                        TotSortSub = TotSortSub + 1
                        SortArray(TotSortSub) = Space(SortLen)
                        Mid(SortArray(TotSortSub), 1, 15) = sXJob
                        Mid(SortArray(TotSortSub), 16, 6) = sCrtAcCode
                        Mid(SortArray(TotSortSub), 22, 4) = sXSub
                        ' Income rows (class "4") add to the job's sales totals here, before any
                        ' output, because every percentage below divides by them. The summary
                        ' period total takes only ValidMth months, while the year-to-date and
                        ' last-year totals take all twelve.
                        If IncludePercentCols And Left(sCrtAcCode, 1) = "4" Then
                            MthNbr = FirstMonthForReporting - 1
                            TotV = 0
                            For iNbr = 1 To 12
                                MthNbr = MthNbr + 1
                                If MthNbr = 13 Then MthNbr = 1
                                TotV = AryAct12Mths(MthNbr, ArySub)
                                If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                                    If ValidMth(MthNbr) Then JobPeriodSalesPLS(JobSub) += TotV
                                    JobYtdSalesPLS(JobSub) += TotV
                                    JobLastYearSalesPLS(JobSub) += AryLastYear(MthNbr, ArySub)
                                End If
                                If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                                    JobMthSalesPLM(MthNbr, JobSub) += TotV
                                    JobYtdSalesPLM(JobSub) += TotV
                                    JobLastYtdSalesPLM(JobSub) += AryLastYear(MthNbr, ArySub)
                                End If
                            Next iNbr
                        End If

                    End If
                End If
            End If
        Next ArySub

        ' QSort orders the keys from 1 to TotSortSub in the order given by sSortOrder.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Output always goes to an Excel file, and a cancelled file-name prompt ends the run.
        OutputFileType = "EXCEL"
        ExcelFile = True
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToPrinter = False
            PrintToFile = True
            ExcelFile = True
            ExcelOutputFile = True
        Else
            Exit Sub
        End If

        ' Every branch here gives "L", so the monthly reports always open in landscape and the
        ' summary reports in portrait ("P").
        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
            sX = "L"
            If IncludePercentCols Then sX = "L"
            If NbrMthsYtd > 6 Then sX = "L"
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
        Else
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        End If
        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = False
        SortSub = 0
        ' Main output loop, one pass per sorted key. The key yields the job code, account code and
        ' row subscript, from which the account name, level, heading and total flags, loading and
        ' job are read. The loop ends after the last key or when PrtCancelled is set.
        Do
            SortSub = SortSub + 1
            If SortSub > TotSortSub Then
                Finished = True
                Exit Do
            End If
            sCrtJobCode = RTrim(Left(SortArray(SortSub), 15))
            Okay = True
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ArySub = Mid(SortArray(SortSub), 22, 4)
            sCrtAcCode = Mid(SortArray(SortSub), 16, 6)
            sCrtAcType = Left(sCrtAcCode, 1)
            CrtAcSub = AryAcSub(ArySub)
            sCrtAcName = AcName(CrtAcSub)
            CrtAcLevel = AcLevel(CrtAcSub)
            HeadingLine = AryHdgLine(ArySub)
            TotalLine = AryTotLine(ArySub)
            If UseLoading Then CrtLoading = AcLoading(CrtAcSub)
            CrtJobSub = AryJobSub(ArySub)
            If Consolidate Then sCrtJobName = "Consolidated " Else sCrtJobName = JobName(CrtJobSub)

            ' On a change of job, the previous job is closed first. Open level totals are printed
            ' from the last parent's level down to level 2. NewSubTotalLine then runs for the last
            ' account class and again with sLastAcType "P" and NeedRGB set, before the per-job
            ' totals are reset.
            If sCrtJobCode <> sLastJobCode Then
                If sLastJobCode <> "" Then
                    sX = sCrtAcName
                    If LastAcParentCode <> "" Then
                        If ExcludeSubTotals = False Then
                            If LastAcParentCode <> "" Then
                                CrtLevel = LastParentAcLevel
                                Do Until CrtLevel < 2
                                    N = 0
                                    If sCrtAcType <> sLastAcType Then N = 1
                                    If CrtParentAcLevel <= PrintLevel And LastHeadingPrinted(CrtLevel) And LastHeadingNeedsTotal(CrtLevel) Then N = 2
                                    If N = 1 Or N = 2 Then
                                        PrintLevelTotals()
                                        LastHeadingPrinted(CrtLevel) = False
                                        LastHeadingNeedsTotal(CrtLevel) = False
                                    End If
                                    CrtLevel -= 1
                                Loop
                            End If
                        Else
                            If CrtParentAcLevel <= PrintLevel And LastHeadingPrinted(PrintLevel) And LastHeadingNeedsTotal(PrintLevel) Then
                                PrintLevelTotals()
                                LastHeadingPrinted(PrintLevel) = False
                            End If
                        End If
                    End If
                    If FoundType4 = False And FoundType5 = False And FoundType8 = False And FoundType9 = False Then
                        NeedRGB = True
                    End If
                    NewSubTotalLine()
                    sLastAcType = "P"
                    NeedRGB = True
                    NewSubTotalLine()
                    sLastAcType = ""
                End If
                If Consolidate Then sCrtJobName = "Consolidated "
                ' With NewPageFlag, each job after output has begun starts a new page with page
                ' numbering restarted. Otherwise a break is forced only when printing to a printer
                ' with fewer than ten lines left.
                If NewPageFlag And SomethingPrinted Then
                    PageNbr = 0
                    NewPage = True
                    NeedHdg = True
                ElseIf PrintToPrinter And TotLines >= (RptLines - 10) Then
                    NewPage = True
                End If
                If NewPage Or NeedHdg Then DoNewPage()
                If PrtCancelled Then
                    Exit Do
                End If
                ' The bold job code and name row is written only when jobs share pages, are not
                ' consolidated and no single job was requested.
                If Not NewPageFlag And Not Consolidate And sSelectedJob = "" Then
                    XLWS.Cells(XLRow, AcCodeCol).Font.Bold = True
                    XLWS.Cells(XLRow, AccountCol).Font.Bold = True
                    XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtJobCode
                    XLWS.Cells(XLRow, AccountCol).Value = sCrtJobName
                    XLRow += 1
                    TotLines = TotLines + 1
                End If

                sLastJobCode = sCrtJobCode
                JobsFound += 1
                PrintingGP = False
                NeedRGB = False
                ' Per-job reset: clearing FoundSub lets headings repeat for the new job, and every
                ' group, grand, level, class and last-year total starts again from zero.
                For I = 1 To TotAcSub
                    FoundSub(I) = False
                Next I

                sLastAcType = ""
                For I = 1 To 13
                    GrandTot(I) = 0
                Next I
                For I = 1 To 13
                    GroupTot(I) = 0
                Next I
                For I = 1 To 13
                    GrandTotLastYear(I) = 0
                Next I
                For I = 1 To 13
                    GroupTotLastYear(I) = 0
                Next I
                For I = 1 To 13
                    SubTot(I) = 0
                Next I
                For I = 1 To 3
                    LevelTotalPd(I) = 0
                    LevelTotalYtd(I) = 0
                    LevelTotalLastYr(I) = 0
                    LastHeadingPrinted(I) = 0
                    LastHeadingNeedsTotal(I) = 0
                    For iNbr = 1 To 12
                        PLMLevelTotal(I, iNbr) = 0
                    Next iNbr
                Next I
                For I = 1 To 13
                    PLMIncome(I) = 0
                    PLMCostSales(I) = 0
                    PLMExpenses(I) = 0
                    PLMOtherInc(I) = 0
                    PLMOtherExp(I) = 0
                    PLMIncomeMthLastYear(I) = 0
                    PLMCostSalesMthLastYear(I) = 0
                    PLMExpensesMthLastYear(I) = 0
                    PLMOtherIncMthLastYear(I) = 0
                    PLMOtherExpMthLastYear(I) = 0
                    PLMIncomeLastYear = 0
                    PLMCostSalesLastYear = 0
                    PLMExpensesLastYear = 0
                    PLMOtherIncLastYear = 0
                    PLMOtherExpLastYear = 0
                Next I
                PLMGroupTotLastYear = 0
                PLMGrandTotLastYear = 0
                PLSIncomePD = 0
                PLSCostSalesPD = 0
                PLSExpensesPD = 0
                PLSOtherIncPD = 0
                PLSOtherExpPD = 0
                PLSIncomeYTD = 0
                PLSCostSalesYTD = 0
                PLSExpensesYTD = 0
                PLSOtherIncYTD = 0
                PLSOtherExpYTD = 0
                PLSIncomeLastYr = 0
                PLSCostSalesLastYr = 0
                PLSExpensesLastYr = 0
                PLSOtherIncLastYr = 0
                PLSOtherExpLastYr = 0
                PLSGroupTotActPd = 0
                PLSGroupTotActYtd = 0
                PLSGrandTotActPd = 0
                PLSGrandTotActYtd = 0
                SubTotActPd = 0
                SubTotActYtd = 0
                SubTotLastYear = 0
                FoundType4 = False
                FoundType5 = False
                FoundType6 = False
                FoundType8 = False
                FoundType9 = False
                JobJustPrinted = True

                LastAcParentCode = ""
                LastAcLevel = 0
            End If

            ' Walks up the current account's parent chain, queuing each ancestor heading not yet
            ' shown for this job into HeadingCode and HeadingName at that ancestor's level. The
            ' walk stops at a level-1 ancestor or at the first ancestor already queued. For a
            ' level-3 account under parent P (level 2) and grandparent G (level 1), the first
            ' account queues P and G, and the next account under P queues nothing. BinarySearch
            ' needs AcCode in ascending order.
            sX = sCrtAcName
            K = CrtAcSub
            Do
                CrtAcParentCode = AcParentCode(K)
                ParentAcSub = BinarySearch(AcCode, CrtAcParentCode, TotAcSub)
                CrtParentAcLevel = AcLevel(ParentAcSub)
                For I = 1 To TotAcSub
                    If AcCode(I) = CrtAcParentCode Then
                        If FoundSub(I) = False Then
                            J = AcLevel(I)
                            HeadingCode(J) = AcCode(I)
                            HeadingName(J) = AcName(I)
                            HeadingNeeded(J) = True
                            AcSub = ParentAcSub
                            FoundSub(I) = True
                            If J = 1 Then Exit Do
                            K = I
                            Exit For
                        Else
                            Exit Do
                        End If
                    End If
                Next I
            Loop
            ' The walk moved K, so the current account's own parent and that parent's level are
            ' looked up again.
            CrtAcParentCode = AcParentCode(CrtAcSub)
            ParentAcSub = BinarySearch(AcCode, CrtAcParentCode, TotAcSub)
            CrtParentAcLevel = AcLevel(ParentAcSub)

            sX = sCrtAcName
            ' When the parent changes, the previous parent's total is printed if the class
            ' changed, or if that heading was printed, still owes a total and the new parent is
            ' within PrintLevel. PrintLevelTotals reads CrtLevel, so CrtLevel is set first.
            If CrtAcParentCode <> LastAcParentCode Then
                If ExcludeSubTotals = True Then
                    'Maybe Do nothing special
                Else
                    If LastAcParentCode <> "" Then
                        N = 0
                        If sCrtAcType <> sLastAcType Then N = 1
                        If CrtParentAcLevel <= PrintLevel And LastHeadingPrinted(LastParentAcLevel) And LastHeadingNeedsTotal(LastParentAcLevel) Then N = 2
                        If N = 1 Or N = 2 Then
                            CrtLevel = LastParentAcLevel
                            PrintLevelTotals()
                            LastHeadingPrinted(LastParentAcLevel) = False
                            LastHeadingNeedsTotal(LastParentAcLevel) = False
                        End If
                    End If
                End If
            End If

            ' A change of class, a step back up the levels or a new parent ID clears the level
            ' totals at the old level and the group totals. Only a change of class prints a class
            ' subtotal first.
            If sCrtAcType <> sLastAcType Or CrtAcLevel < LastAcLevel Or CrtParentID <> LastParentID Then
                If sLastAcType <> "" Then
                    LevelTotalPd(LastAcLevel) = 0
                    LevelTotalYtd(LastAcLevel) = 0
                    LevelTotalLastYr(LastAcLevel) = 0
                    If sCrtAcType <> sLastAcType Then
                        NewSubTotalLine()
                        If PrtCancelled Then
                            Exit Do
                        End If
                    End If
                End If
                sLastAcType = sCrtAcType
                sCrtAcName = AcName(CrtAcSub)
                For I = 1 To 13
                    GroupTot(I) = 0
                    GroupTotLastYear(I) = 0
                Next I
            End If
            ' In Demo run mode, output stops past row 30 with sCeasePrinting unless Lorlaro is
            ' set. PrtCancelled then ends the main loop.
            If (SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                GoTo LineDone
            End If
            If Not sCrtAcName = "" Then
                PrintRqd = True
                If NeedHdg Or NewPage Then DoNewPage()
                If PrtCancelled Then
                    GoTo LineDone
                End If

                ' Queued headings print from level 1 down, with level 1 in bold, and each is then
                ' marked as printed and owing a total. In the monthly reports, headings deeper
                ' than PrintLevel are not written, and the row advances only for levels above
                ' PrintLevel.
                For N = 1 To 3
                    If HeadingNeeded(N) Then
                        If N = 1 Then J = 12
                        If N = 2 Then J = 10
                        If N = 3 Then J = 8
                        If N = 1 Then
                            XLWS.Cells(XLRow, AcCodeCol).Font.Bold = True
                            XLWS.Cells(XLRow, AccountCol).Font.Bold = True
                        End If
                        If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                            If N <= PrintLevel Then
                                XLWS.Cells(XLRow, AcCodeCol).Value = "'" & HeadingCode(N)
                                XLWS.Cells(XLRow, AccountCol).Value = HeadingName(N)
                            End If
                            If N < PrintLevel Then XLRow += 1
                        Else
                            XLWS.Cells(XLRow, AcCodeCol).Value = "'" & HeadingCode(N)
                            XLWS.Cells(XLRow, AccountCol).Value = HeadingName(N)
                            XLRow += 1
                        End If
                        XLWS.Cells(XLRow, AcCodeCol).Font.Bold = False
                        HeadingNeeded(N) = False
                        LastHeadingPrinted(N) = True
                        LastHeadingNeedsTotal(N) = True
                        SomethingPrinted = True
                    End If
                Next N
                ' The monthly reports write the account row only when its level number is not
                ' greater than PrintLevel, yet deeper accounts still add into every total below.
                ' The summary reports write every account, and accounts of type "D" get the detail
                ' indent.
                Okay = False
                If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                    If CrtAcLevel <= PrintLevel Then Okay = True
                Else
                    Okay = True
                End If
                If Okay Then
                    LineTot = 0
                    For I = 1 To 12
                        LineTot += AryAct12Mths(I, ArySub)
                    Next I
                    N = 0
                    If AcType(CrtAcSub) <> "D" Then
                        sInDent = ""
                        If HeadingLine Then N = 1
                    Else
                        sInDent = sAcInDent
                    End If
                    sCrtAcName = AcName(CrtAcSub)
                    XLWS.Cells(XLRow, AcCodeCol).Value = "'" & AcCode(CrtAcSub)
                    XLWS.Cells(XLRow, AccountCol).Value = sInDent & sCrtAcName
                End If

                If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                    ' Monthly figures run from FstMthYtd through twelve months with wrap-around,
                    ' or straight by column index in weekly mode. Last-year amounts go to the
                    ' column whose LYMthNbr matches the month, and into the last-year totals by
                    ' month and by class.
                    MthNbr = FstMthYtd - 1
                    TotV = 0
                    TotYTD = 0
                    LastYearTotalV = 0
                    For iNbr = 1 To 12
                        If ColumnsWeekly Then
                            MthNbr = iNbr
                        Else
                            MthNbr = MthNbr + 1
                            If MthNbr = 13 Then MthNbr = 1
                        End If
                        If PrintTwelveLastYear Then
                            LastYearV = AryLastYear(MthNbr, ArySub)
                            If CrtAcLevel <= PrintLevel Then
                                FmtStr = Str(LastYearV)
                                If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                                Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                For I = 1 To 12
                                    If LYMthNbr(I) = MthNbr Then
                                        ColNbr = I
                                    End If
                                Next I
                                If IncludeCents Then
                                    XLWS.Cells(XLRow, ValueLyMthCol(ColNbr)).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                                Else
                                    XLWS.Cells(XLRow, ValueLyMthCol(ColNbr)).NumberFormat = "$###,##0;($###,##0);$0"
                                End If
                                XLWS.Cells(XLRow, ValueLyMthCol(ColNbr)).Value = FmtStr
                            End If
                            GroupTotLastYear(MthNbr) += LastYearV
                            If sCrtAcType = "4" Then PLMIncomeMthLastYear(MthNbr) += LastYearV : PLMIncomeMthLastYear(13) += LastYearV
                            If sCrtAcType = "5" Then PLMCostSalesMthLastYear(MthNbr) += LastYearV : PLMCostSalesMthLastYear(13) += LastYearV
                            If sCrtAcType = "6" Then PLMExpensesMthLastYear(MthNbr) += LastYearV : PLMExpensesMthLastYear(13) += LastYearV
                            If sCrtAcType = "8" Then PLMOtherIncMthLastYear(MthNbr) += LastYearV : PLMOtherIncMthLastYear(13) += LastYearV
                            If sCrtAcType = "9" Then PLMOtherExpMthLastYear(MthNbr) += LastYearV : PLMOtherExpMthLastYear(13) += LastYearV
                            LastYearTotalV += LastYearV
                        End If
                        ' Only non-zero amounts in valid months are shown and totalled. A loading
                        ' scales the amount: 1000 with a 12.5 loading becomes 1000 * 1.125 = 1125,
                        ' rounded to two places.
                        V = AryAct12Mths(MthNbr, ArySub)
                        If V = 0 Then
                        ElseIf ValidMth(MthNbr) Then
                            If (UseLoading And (CrtLoading <> 0)) Then
                                V = V * (1 + CrtLoading / 100)
                                Roundup(V, 2)
                            End If
                            TotV += V
                            If CrtAcLevel <= PrintLevel Then
                                FmtStr = Str(V)
                                If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                                Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                ColNbr = ValidMthColNbr(MthNbr)
                                If IncludeCents Then
                                    XLWS.Cells(XLRow, ValueCol(ColNbr)).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                                Else
                                    XLWS.Cells(XLRow, ValueCol(ColNbr)).NumberFormat = "$###,##0;($###,##0);$0"
                                End If
                                XLWS.Cells(XLRow, ValueCol(ColNbr)).Value = FmtStr
                                ' The month percentage compares the unloaded amount with the job's
                                ' income for that month, so 250 against 5000 gives 5. A zero on
                                ' either side shows 0, or a blank when SpacesforZeroValues is set.
                                If IncludePercentCols Then

                                    AmtV = AryAct12Mths(MthNbr, ArySub)
                                    TotSales = JobMthSalesPLM(MthNbr, CrtJobSub)
                                    If AmtV <> 0 And TotSales <> 0 Then
                                        Pcnt = (AmtV / TotSales) * 100
                                        FmtStr = LTrim(Str(Pcnt))
                                        PreparePercent(FmtStr)
                                        sMthPC = Space(6) & FmtStr
                                    Else
                                        FmtStr = "0"
                                        PreparePercent(FmtStr)
                                        sMthPC = FmtStr
                                        If SpacesforZeroValues Then sMthPC = ""
                                    End If
                                    XLWS.Cells(XLRow, PercentageCol(ColNbr)).Value = sMthPC
                                End If
                            End If
                            ' The loaded amount feeds the group total for the month and every
                            ' ancestor level's monthly total, from CrtAcLevel - 1 up to 1. The
                            ' class totals add the unloaded amount, both in the month slot and in
                            ' slot 13.
                            PLSGroupTotActPd = PLSGroupTotActPd + V
                            PLSGroupTotActYtd = PLSGroupTotActYtd + V
                            GroupTot(MthNbr) += V

                            For I = CrtAcLevel - 1 To 1 Step -1
                                PLMLevelTotal(I, MthNbr) += V
                            Next I

                            If sCrtAcType = "4" Then PLMIncome(MthNbr) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "4" Then PLMIncome(13) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "5" Then PLMCostSales(MthNbr) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "5" Then PLMCostSales(13) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "6" Then PLMExpenses(MthNbr) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "6" Then PLMExpenses(13) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "8" Then PLMOtherInc(MthNbr) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "8" Then PLMOtherInc(13) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "9" Then PLMOtherExp(MthNbr) += AryAct12Mths(MthNbr, ArySub)
                            If sCrtAcType = "9" Then PLMOtherExp(13) += AryAct12Mths(MthNbr, ArySub)

                            TotYTD += V
                        End If

                    Next iNbr
                    ' The row's last-year total goes into LYTotalCol and into
                    ' GroupTotLastYear(13).
                    If PrintTwelveLastYear Then
                        FmtStr = Str(LastYearTotalV)
                        GroupTotLastYear(13) += LastYearTotalV
                        If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sTotal = FmtStr
                        If CrtAcLevel <= PrintLevel Then
                            If IncludeCents Then
                                XLWS.Cells(XLRow, LYTotalCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                            Else
                                XLWS.Cells(XLRow, LYTotalCol).NumberFormat = "$###,##0;($###,##0);$0"
                            End If
                            XLWS.Cells(XLRow, LYTotalCol).Value = sTotal
                        End If
                    End If

                    ' The row total sums only the months shown and is collected in GroupTot(13).
                    ' Its percentage divides by the job's year income from the sort pass.
                    FmtStr = Str(TotYTD)
                    GroupTot(13) += TotYTD
                    If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                    Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sTotal = FmtStr
                    If CrtAcLevel <= PrintLevel Then
                        If IncludeCents Then
                            XLWS.Cells(XLRow, TotalCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                        Else
                            XLWS.Cells(XLRow, TotalCol).NumberFormat = "$###,##0;($###,##0);$0"
                        End If
                        XLWS.Cells(XLRow, TotalCol).Value = sTotal

                        If IncludePercentCols Then

                            YtdV = JobYtdSalesPLM(CrtJobSub)
                            If TotV <> 0 And YtdV <> 0 Then
                                Pcnt = (TotV / YtdV) * 100
                                FmtStr = LTrim(Str(Pcnt))
                                PreparePercent(FmtStr)
                                sMthPC = Space(6) & FmtStr
                            Else
                                FmtStr = "0"
                                PreparePercent(FmtStr)
                                sMthPC = FmtStr
                                If SpacesforZeroValues Then sMthPC = ""
                            End If
                            XLWS.Cells(XLRow, TotalPCCol).Value = sMthPC
                        End If

                    End If
                    ' The single last-year figure sums only the months marked in ValidMth, so it
                    ' covers the same span as this year's columns, and its percentage uses the
                    ' job's last-year income. The figure is also added to the ancestor levels, the
                    ' group total and its class total.
                    If PrintOneLastYear Then
                        MthNbr = FstMthPd - 1
                        TotalV = TotV
                        LastYearTotalV = 0
                        For iNbr = 1 To 12
                            MthNbr = MthNbr + 1
                            If MthNbr = 13 Then MthNbr = 1
                            If ValidMth(MthNbr) Then LastYearTotalV += AryLastYear(MthNbr, ArySub)
                        Next iNbr

                        FmtStr = LastYearTotalV
                        If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sLastYear = FmtStr
                        If CrtAcLevel <= PrintLevel Then
                            If PrintOneLastYear Then
                                If IncludeCents Then
                                    XLWS.Cells(XLRow, LastYearCol).NumberFormat = "$###,##0.00;($###,##0.00);$0.00"
                                Else
                                    XLWS.Cells(XLRow, LastYearCol).NumberFormat = "$###,##0;($###,##0);$0"
                                End If
                                XLWS.Cells(XLRow, LastYearCol).Value = sLastYear
                            End If

                            If IncludePercentCols Then
                                YtdV = JobLastYtdSalesPLM(CrtJobSub)
                                TotV = LastYearTotalV
                                If TotV <> 0 And YtdV <> 0 Then
                                    Pcnt = (TotV / YtdV) * 100
                                    FmtStr = LTrim(Str(Pcnt))
                                    PreparePercent(FmtStr)
                                    sMthPC = Space(6) & FmtStr
                                Else
                                    FmtStr = "0"
                                    PreparePercent(FmtStr)
                                    sMthPC = FmtStr
                                    If SpacesforZeroValues Then sMthPC = ""
                                End If
                                XLWS.Cells(XLRow, LastYearPCCol).Value = sMthPC
                            End If
                        End If

                        For I = CrtAcLevel - 1 To 1 Step -1
                            PLMLevelLastYear(I) += LastYearTotalV
                        Next I

                        PLMGroupTotLastYear += LastYearTotalV

                        If sCrtAcType = "4" Then
                            PLMIncomeLastYear += LastYearTotalV
                        End If
                        If sCrtAcType = "5" Then
                            PLMCostSalesLastYear += LastYearTotalV
                        End If
                        If sCrtAcType = "6" Then
                            PLMExpensesLastYear += LastYearTotalV
                        End If
                        If sCrtAcType = "8" Then
                            PLMOtherIncLastYear += LastYearTotalV
                        End If
                        If sCrtAcType = "9" Then
                            PLMOtherExpLastYear += LastYearTotalV
                        End If
                    End If

                    ' The row advances only for printed levels, so deeper accounts that are not
                    ' written leave no gap.
                    If CrtAcLevel <= PrintLevel Then
                        If PrintRqd Then XLRow += 1
                        SomethingPrinted = True
                        If PrintRqd Then TotLines = TotLines + 1
                    End If
                End If

                ' Summary figures: the period amount comes straight from AryCrtPd, while
                ' year-to-date and last year each sum all twelve monthly slots when their option
                ' is on. Each figure is scaled by the loading in the same way as the monthly
                ' amounts.
                If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                    MthNbr = FirstMonthForReporting - 1
                    ActPdV = 0
                    ActYtdV = 0
                    LastYearV = 0
                    ActPdV = AryCrtPd(ArySub)
                    For iNbr = 1 To 12
                        MthNbr = MthNbr + 1
                        If MthNbr = 13 Then MthNbr = 1
                        If PrintYTD = True Then
                            V = AryAct12Mths(MthNbr, ArySub)
                            ActYtdV = ActYtdV + V
                        End If
                        If PrintPLSLastYear Then
                            V = AryLastYear(MthNbr, ArySub)
                            LastYearV = LastYearV + V
                        End If
                    Next iNbr
                    If (UseLoading And (CrtLoading <> 0)) Then
                        ActPdV = ActPdV * (1 + CrtLoading / 100)
                        Roundup(ActPdV, 2)
                    End If
                    FmtStr = CStr(ActPdV)
                    If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                    Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sActPd = FmtStr
                    If ActPdV = 0 And SpacesforZeroValues Then sActPd = ""
                    If PrintYTD = True Then
                        If (UseLoading And (CrtLoading <> 0)) Then
                            ActYtdV = ActYtdV * (1 + CrtLoading / 100)
                            Roundup(ActYtdV, 2)
                        End If
                        FmtStr = CStr(ActYtdV)
                        If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sActYtd = FmtStr
                        If ActYtdV = 0 And SpacesforZeroValues Then sActYtd = ""
                    End If
                    If PrintPLSLastYear Then
                        If (UseLoading And (CrtLoading <> 0)) Then
                            LastYearV = LastYearV * (1 + CrtLoading / 100)
                            Roundup(LastYearV, 2)
                        End If
                        FmtStr = CStr(LastYearV)
                        If IncludeCents Then FmtDecimals = 2 Else FmtDecimals = -1
                        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sActLastYear = FmtStr
                    End If
                    ' Each percentage divides an amount by the job's income for the same span,
                    ' taken from the totals built in the sort pass.
                    If IncludePercentCols Then

                        TotV = JobPeriodSalesPLS(CrtJobSub)
                        If ActPdV <> 0 And TotV <> 0 Then
                            Pcnt = (ActPdV / TotV) * 100
                            FmtStr = LTrim(Str(Pcnt))
                            PreparePercent(FmtStr)
                            sMthPC = Space(6) & FmtStr
                        Else
                            If SpacesforZeroValues Then
                                sMthPC = ""
                            Else
                                sMthPC = "0.0%"
                            End If
                        End If
                        If PrintYTD = True Then
                            TotV = JobYtdSalesPLS(CrtJobSub)
                            If ActYtdV <> 0 And TotV <> 0 Then
                                Pcnt = (ActYtdV / TotV) * 100
                                FmtStr = LTrim(Str(Pcnt))
                                PreparePercent(FmtStr)
                                sYtdPC = Space(6) & FmtStr
                            Else
                                If SpacesforZeroValues Then
                                    sYtdPC = ""
                                Else
                                    sYtdPC = "0.0%"
                                End If
                            End If
                        End If
                        If PrintPLSLastYear Then
                            TotV = JobLastYearSalesPLS(CrtJobSub)
                            If LastYearV <> 0 And TotV <> 0 Then
                                Pcnt = (LastYearV / TotV) * 100
                                FmtStr = LTrim(Str(Pcnt))
                                PreparePercent(FmtStr)
                                sYtdPC = Space(6) & FmtStr
                            Else
                                If SpacesforZeroValues Then
                                    sYtdPC = ""
                                Else
                                    sYtdPC = "0.0%"
                                End If
                            End If
                        End If
                    End If
                    XLWS.Cells(XLRow, ActPdCol).Value = sActPd
                    If IncludePercentCols Then
                        XLWS.Cells(XLRow, ActPdPcntCol).Value = sMthPC
                    End If
                    If PrintYTD Then
                        XLWS.Cells(XLRow, ActYtdCol).Value = sActYtd
                        If IncludePercentCols Then
                            XLWS.Cells(XLRow, ActYtdPcntCol).Value = sYtdPC
                        End If
                    End If
                    If PrintPLSLastYear Then
                        XLWS.Cells(XLRow, LastYearCol).Value = sActLastYear
                        If IncludePercentCols Then
                            XLWS.Cells(XLRow, ActYtdPcntCol).Value = sYtdPC
                        End If
                    End If
                    If UseLoading And DisplayLoadingPC And (CrtLoading <> 0) Then
                        XLWS.Cells(XLRow, LoadingCol).Value = CrtLoading & " %"
                    End If

                    XLRow += 1
                    SomethingPrinted = True

                    ' Summary level totals include the account's own level as well as its
                    ' ancestors; the class and group totals then collect the period, year-to-date
                    ' and last-year amounts.
                    For I = CrtAcLevel To 1 Step -1
                        LevelTotalPd(I) = LevelTotalPd(I) + ActPdV
                        LevelTotalYtd(I) = LevelTotalYtd(I) + ActYtdV
                        LevelTotalLastYr(I) = LevelTotalLastYr(I) + LastYearV
                    Next I

                    If sCrtAcType = "4" Then
                        PLSIncomePD += ActPdV
                        PLSIncomeYTD += ActYtdV
                        PLSIncomeLastYr += LastYearV
                    End If
                    If sCrtAcType = "5" Then
                        PLSCostSalesPD += ActPdV
                        PLSCostSalesYTD += ActYtdV
                        PLSCostSalesLastYr += LastYearV
                    End If
                    If sCrtAcType = "6" Then
                        PLSExpensesPD += ActPdV
                        PLSExpensesYTD += ActYtdV
                        PLSExpensesLastYr += LastYearV
                    End If
                    If sCrtAcType = "8" Then
                        PLSOtherIncPD += ActPdV
                        PLSOtherIncYTD += ActYtdV
                        PLSOtherIncLastYr += LastYearV
                    End If
                    If sCrtAcType = "9" Then
                        PLSOtherExpPD += ActPdV
                        PLSOtherExpYTD += ActYtdV
                        PLSOtherExpLastYr += LastYearV
                    End If

                    PLSGroupTotActPd += ActPdV
                    PLSGroupTotActYtd += ActYtdV
                    PLSGroupTotActLastYr += LastYearV
                End If

                ' A blank row follows accounts whose names contain "Gross Profit" or "Operating
                ' Profit" and rows flagged as total lines, unless only subtotals are wanted.
                SubTotLine = 0
                If InStr(sCrtAcName, "Gross Profit") <> 0 Then SubTotLine = True
                If InStr(sCrtAcName, "Operating Profit") <> 0 Then SubTotLine = True
                If SubTotalsOnly = False And (TotalLine > 0 Or SubTotLine) Then
                    PrintSpace(TotLines)
                End If

                ' The current row becomes the last row, which the next pass compares class, level
                ' and parent against.
                sCrtAcName = ""
                sLastAcType = sCrtAcType
                LastAcLevel = CrtAcLevel

                LastAcParentCode = CrtAcParentCode
                LastParentAcLevel = CrtParentAcLevel
                LastParentID = CrtParentID
                LastJobSub = CrtJobSub
            End If
LineDone:
            ' The class flags record which classes this job has reached; -1 and True are the same
            ' value. If none of classes 4, 5, 8 and 9 was seen, closing the job sets NeedRGB
            ' before its subtotals.
            If sCrtAcType = "4" Then FoundType4 = -1
            If sCrtAcType = "5" Then FoundType5 = -1
            If sCrtAcType = "6" Then FoundType6 = True
            If sCrtAcType = "8" Then FoundType8 = -1
            If sCrtAcType = "9" Then FoundType9 = True

            ' The progress bar follows the sorted key position, and DoEvents keeps the window
            ' responsive.
            If PrintToFile And OutputFileType = "EXCEL" Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If

        Loop Until PrtCancelled

        'Print final Subtotal
        If PrtCancelled = True Then
        Else
            ' After the last key, the final job is closed the same way as at a change of job. A
            ' note row then lists any excluded classes or combined sub-codes.
            If SomethingPrinted Then
                If sLastAcType <> "" Then
                    sX = sCrtAcName
                    If LastAcParentCode <> "" Then
                        If Not ExcludeSubTotals Then
                            If LastAcParentCode <> "" Then
                                CrtLevel = LastParentAcLevel
                                Do Until CrtLevel < 2
                                    N = 0
                                    If sCrtAcType <> sLastAcType Then N = 1
                                    If CrtParentAcLevel <= PrintLevel And LastHeadingPrinted(CrtLevel) And LastHeadingNeedsTotal(CrtLevel) Then N = 2
                                    If N = 1 Or N = 2 Then
                                        PrintLevelTotals()
                                        LastHeadingPrinted(CrtLevel) = False
                                        LastHeadingNeedsTotal(CrtLevel) = False
                                    End If
                                    CrtLevel -= 1
                                Loop
                            End If
                        Else
                            If CrtParentAcLevel <= PrintLevel And LastHeadingPrinted(PrintLevel) And LastHeadingNeedsTotal(PrintLevel) Then
                                PrintLevelTotals()
                                LastHeadingPrinted(PrintLevel) = False
                            End If
                        End If
                    End If
                    NewSubTotalLine()
                    sLastAcType = "P"
                    NeedRGB = True
                    NewSubTotalLine()
                    sTxt = ""
                    If ExcludeOther Then sTxt = "   Other Income and Expenses have been excluded." & vbCrLf
                    If CombineSubCodes Then sTxt &= "   Sub-codes have been combined." & vbCrLf
                    If sTxt <> "" Then
                        XLWS.Cells(XLRow, "A").Value = "Note:"
                        XLWS.Cells(XLRow, "B").Value = sTxt
                        XLRow += 1
                    End If
                End If
            Else
                ' When nothing was written, a selected-job run reports that no job matched;
                ' otherwise a general no-output message is shown.
                If sSelectedJob <> "" Then
                    If SortSub >= TotSortSub And JobsFound = 0 Then
                        iMsgR = MsgBox("No matching Jobs found", MsgBoxStyle.OkOnly, "Selected Job")
                        Finished = True
                    End If
                Else
                    sTxt = "No output to print for Report "
                    iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                End If
            End If
        End If

        ' MainWrapup runs once the output loop has ended, whether it finished or was cancelled.
        MainWrapup()

    End Sub

End Module
