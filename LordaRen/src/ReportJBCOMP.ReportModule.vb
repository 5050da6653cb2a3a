' Produces a job comparison report written to Excel cells, in one of two layouts chosen by RptNo.
' "JBCOL" gives one row per account with a value column for each selected job; "JBLIST" gives one
' row per job with income, cost, expense and surplus figures, or month-by-month totals, or lays
' the jobs out as columns. The routine resets the module-level arrays and counters, asks for a
' date range, reads jobs, accounts and journal transactions, and lets the user tick the jobs to
' include. Figures are then rolled up: to parent accounts for "JBCOL", or into per-job buckets by
' the leading digit of the account code for "JBLIST". They become fixed-width sort keys whose last
' five characters hold an array subscript, are sorted with QSort, are mapped to spreadsheet column
' letters, and are written out, followed by the closing totals and MainWrapup.
Partial Module ReportJBCOMP


    ''' <summary>
    ''' RptNo is only compared, never assigned. Only "JBCOL" and "JBLIST" trigger variant-specific
    ''' work; any other value runs just the shared reading, selection and page-setup steps.
    ''' </summary>
    Public Sub JBCOLReportModule(ByRef RptNo As String)

        'Account arrays, used for reading accounts from Myofile and then for indenting
        MaxAcSub = 100
        ' Slot 0 of these arrays goes unused, because every loop in this routine counts from 1.
        ' Only AcCode, AcName, AcType, AcSubType and AcLevel are handed to ReadAccountsByID,
        ' together with MaxAcSub as the current bound.
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)

        'Array holds transactions for the selected jobs converted from Local to Foreign
        'Exchange Arrays are in module DeclareExchangeArrays
        'Read transactions for exchange into memory
        MaxExchSub = 0
        ' The exchange array starts with a single slot, index 0, and no entries.
        ReDim AryExchAcCode(MaxExchSub)
        'Has to be an array of accounts because checking fin at header can add an account
        'Has to be an array otherwise last account only will be available for selection

        'Array holds History transactions
        MaxArySub = 0
        ' With MaxArySub at 0, each history array holds only slot 0. TotArySub is set to 0 below
        ' and is not changed anywhere else in this routine, so every history row processed later
        ' comes from Read_COMP_JournalTransactions.
        ReDim AryJobCode(MaxArySub)
        ReDim AryJobSub(MaxArySub)
        ReDim AryAcCode(MaxArySub)
        ReDim AryAcSub(MaxArySub)
        ReDim AryAcLevel(MaxArySub)
        ReDim AryAcType(MaxArySub)
        ReDim AryParentAcCode(MaxArySub)
        ReDim AryParentSub(MaxArySub)
        ReDim AryAcBal(MaxArySub)
        ' The first index is a month from 1 to 12. In the "JBLIST" month-totals path the second
        ' index is read with a job subscript, as AryAcMonth(MthNbr, JobSub).
        ReDim AryAcMonth(12, MaxArySub)
        ReDim AryAcMonthLY(12, MaxArySub)
        ' These hold column totals for each month, 1 to 12, across all listed jobs: this year in
        ' TotMonth, last year in TotMonthLY.
        ReDim TotMonth(12)
        ReDim TotMonthLY(12)

        ' SortArray is redimensioned again before each of its two sorts, so this size only matters
        ' until then.
        ReDim SortArray(MaxArySub)

        'Dimension variables
        Dim MaxRptSub As Integer
        MaxRptSub = 20
        ReDim RptJobSub(MaxRptSub)
        ReDim RptJobCode(MaxRptSub)
        ReDim RptJobName(MaxRptSub)
        ReDim RptJobDescr(MaxRptSub)
        ReDim RptJobTot4(MaxRptSub)
        ReDim RptJobTot5(MaxRptSub)
        ReDim RptJobTot6(MaxRptSub)
        ReDim RptJobTot8(MaxRptSub)
        ReDim RptJobTot9(MaxRptSub)

        ' These flags and counters are module-level and keep their values between report runs, so
        ' all of them are reset here. Flags such as Finishing, Found4 and PrtCancelled use 0 for
        ' False.
        FiguresFound = 0
        Finishing = 0
        Found4 = 0
        Found5 = 0
        Found6 = 0
        Found8 = 0
        Found9 = 0
        HdgCols = 0
        NbrJobs = 0
        ' NbrWdth is passed to PrepareFigs as the field width for formatted amounts.
        NbrWdth = 14
        NeedHdg = True
        NewPage = 0
        PageNbr = 0
        PrnCopies = 0
        PrtCancelled = 0
        SectionTotal4 = 0
        SectionTotal5 = 0
        SectionTotal6 = 0
        SectionTotal8 = 0
        SectionTotal9 = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotArySub = 0
        TotalLineV = 0
        TotLines = 0
        TotJob = 0
        TotJobLY = 0
        TotSelectedJobs = 0
        TotSortSub = 0
        sLastAcCode = ""
        sLastAcType = ""
        sLastLD = ""
        sFirstCol = ""
        sLastCol = ""
        sFirstRow = ""
        sLastRow = ""
        ' JobNameLen is the number of characters of a job name kept when a row is written.
        JobCodeLen = 10
        JobNameLen = 25

        ' These are grand totals for the "JBLIST" variant, summed over every job row that gets
        ' written.
        GrTotInc = 0
        GrTotCos = 0
        GrTotExp = 0
        GrTotOInc = 0
        GrTotOExp = 0

        ' Grand totals of the month figures (this year and last year) for "JBLIST" month-totals
        ' output.
        GrJobTotal = 0
        GrJobTotalLY = 0

        ' When "JBLIST" shows jobs as columns, these are the sheet rows that receive each figure.
        IncRow = 0
        CosRow = 0
        GPRow = 0
        ExpRow = 0
        NPRow = 0
        OIncRow = 0
        OExpRow = 0
        SurplusRow = 0

        'Get report dates

        If Not DatefromKeys Then
            ' DatefromKeys picks which date dialog is shown. Both dialogs supply the same four
            ' values. A cancel leaves ExitOkay False, which resets the font and calls MainWrapup
            ' before leaving.
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                BodyFont = 9
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                BodyFont = 9
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' This exit leaves without calling MainWrapup.
        If EscapeKeyPressed Then Exit Sub

        ' Overwrites the day characters with "01", which moves the start to the first day of its
        ' month. Under DMY the day is the first two characters, under the other format the next two.
        If WinDateFormat = "DMY" Then Mid(sFromDate, 1, 2) = "01" Else Mid(sFromDate, 4, 2) = "01"
        ' This call runs after the day has been forced to "01", so every derived start date covers
        ' the whole first month. ReportDate is passed in and then overwritten on the next line.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ReportDate = sFromDate & " to " & sToDate
        ' The month is the middle two characters under DMY and the first two under the other
        ' format. For example, a DMY string with "03" in positions 4 and 5 gives ReportMonth 3.
        If WinDateFormat = "DMY" Then
            ReportMonth = Val(Mid(sToDate, 4, 2))
        Else
            ReportMonth = Val(Mid(sToDate, 1, 2))
        End If

        'and flip them for Balance Sheet accounts
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        'Read the jobs
        If FullJobsHaveBeenRead = False Or TotJobSub = 0 Then
            ' Jobs are re-read only when a full read has not been done or no jobs are held.
            ' LongestJobCode comes back from the read and is used to pad codes in the selection
            ' list.
            ReadJobsByID(LongestJobCode)
            If EscapeKeyPressed Then Exit Sub
            If ExitOkay = False Then Exit Sub
        End If

        ' With no jobs the report ends here. Everything after this point lives in the Else branch.
        If TotJobSub = 0 Then
            iMsgR = MsgBox("No Jobs found in the data file", , "No Jobs found")
            BodyFont = 9
            MainWrapup()
        Else

            ' These job arrays are indexed by JobSub, from 1 to TotJobSub.
            ReDim JobFiguresFound(TotJobSub)
            ' One more slot than the other job arrays. The grand sales total is accumulated in
            ' slot TotJobSub + 1, past every job's own slot.
            ReDim JobTotSales(TotJobSub + 1)
            ReDim JobTotInc(TotJobSub)
            ReDim JobTotCos(TotJobSub)
            ReDim JobTotExp(TotJobSub)
            ReDim JobTotOInc(TotJobSub)
            ReDim JobTotOExp(TotJobSub)

            ' The filter dialog for the chosen variant is shown and disposed before the accounts
            ' are read. A cancel from either dialog is caught by the single ExitOkay test that
            ' follows them.
            If RptNo = "JBCOL" Then
                FilterJBCOL.ShowDialog()
                FilterJBCOL.Dispose()
            End If

            If RptNo = "JBLIST" Then
                FilterJBList.ShowDialog()
                FilterJBList.Dispose()
                ' When charting, the chart type is preset to "BAR" before the chart dialog is
                ' shown. ShowJobsColumn is cleared afterwards, so a charted list always lays the
                ' jobs out as rows.
                If MakeChart Then ChartType = "BAR" : ChartTypes.ShowDialog() : ShowJobsColumn = 0
            End If

            If ExitOkay = False Then Exit Sub

            ' The account count starts from zero so that ReadAccountsByID fills the arrays from
            ' the beginning. LowestAcLD is set before that read.
            TotAcSub = 0
            LowestAcLD = "4"
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then Exit Sub

            ' AcFiguresFound is indexed by account subscript. It is later tested to drop detail
            ' accounts that have no figures.
            ReDim AcFiguresFound(TotAcSub)

            'Now Read transactions
            Read_COMP_JournalTransactions()
            ' FiguresFound is tested after Read_COMP_JournalTransactions has run. With no
            ' transactions in range, the report ends after a message.
            If Not FiguresFound Then
                sTxt = "No Job transactions found within the date range "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()
            Else

                'Let the user select the Jobs
                ReDim TickBoxUID(TotJobSub)
                ' This loop wraps the job-selection dialog and the column-count check, and repeats
                ' only while Okay is False.
                Do
                    'Set up the Listbox
                    FilterTickBoxes.LstGroup.Items.Clear()
                    ' The list is cleared before it is refilled, so showing it again does not
                    ' duplicate entries. Only active jobs are listed and given a TickBoxUID.
                    For JobSub = 1 To TotJobSub
                        If JobIsActive(JobSub) Then
                            sX = JobCode(JobSub)
                            ' Codes are padded to LongestJobCode so the names line up. For
                            ' example, with a longest code of 6, "AB1" gets 3 pad spaces and then
                            ' the 3-space separator before its name.
                            If Len(sX) < LongestJobCode Then sX = sX & Space(LongestJobCode - Len(sX))
                            sX = sX & "   " & JobName(JobSub)
                            ' Each list item carries its JobSub, which ties a tick back to its
                            ' slot in AryTBJobSelected.
                            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
                            TickBoxUID(JobSub) = JobUID(JobSub)
                        End If
                    Next JobSub
                    ' ReDim Preserve keeps any selections already held while sizing the array to
                    ' the current job count.
                    ReDim Preserve AryTBJobSelected(TotJobSub)
                    FilterTickBoxes.CurrentArray = "JBCOL"
                    FilterTickBoxes.Text = JobDefinition
                    FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
                    FilterTickBoxes.TotTBSub = TotJobSub
                    FilterTickBoxes.CanPreSelect = True
                    FilterTickBoxes.Showing = True
                    ' The form's Load handler is called directly before the form is shown as a
                    ' dialog.
                    FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
                    FilterTickBoxes.ShowDialog()
                    If ExitOkay = False Then
                        MainWrapup()
                        Exit Sub
                    End If
                    'Store selected Job numbers and get a count of selected jobs

                    TotSelectedJobs = 0
                    ' AryTBJobSelected is indexed by JobSub, so this counts the ticked jobs across
                    ' all job slots.
                    For I = 1 To TotJobSub
                        If AryTBJobSelected(I) Then
                            TotSelectedJobs = TotSelectedJobs + 1
                        End If
                    Next I
                    'Figure out how many cols to a page
                    TotJobSets = 0
                    ' NbrColsNeeded = 2 + (jobs × N) + 2. For example, 5 jobs with percent columns
                    ' need 2 + 10 + 2 = 14.
                    If IncludePercentCols Then N = 2 Else N = 1
                    'N takes into account if Report width is to be doubled since
                    'each job also produces a % figure
                    NbrColsNeeded = 2 + (TotSelectedJobs * N) + 2
                    'The +2 is for the account code and name and total cols

                    Do
                        ' Sets of 26 columns are added until they exceed the need. For 14 columns
                        ' one set is enough; for 30 it takes two. Because the test is strictly
                        ' greater, a need of exactly 26 also gives two sets.
                        TotJobSets = TotJobSets + 1
                        NbrCols = TotJobSets * 26
                        If NbrCols > NbrColsNeeded Then Exit Do
                    Loop
                    TotJobsAllowed = TotSelectedJobs
                    Okay = True
                    sTxt = "for Excel output"
                    If TotSelectedJobs > TotJobsAllowed Then
                        sX = "Please limit the number of selected Jobs to " & TotJobsAllowed & " for " & sTxt
                        N = MsgBox(sX, , "Too many Jobs")
                        Okay = False
                    End If
                Loop Until Okay

                ' Balances are pushed up one level at a time, deepest first. A level-3 row
                ' therefore already includes its level-4 children before it is added to its
                ' level-2 parent. A parent row must share both the parent account code and the job
                ' code; if none matches, the amount is not carried up.
                If RptNo = "JBCOL" Then
                    'Assign account figures (AryAcBal) to the appropriate Parent Accounts (Level 3) Jan 2012
                    For Level = 4 To 1 Step -1
                        ' For every row, the whole history array is scanned to find the parent
                        ' row.
                        For ArySub = 1 To TotArySub
                            'Assign account figures (AryAcBal) to the appropriate Parent Level 3 Accounts needed for Ratios
                            'this will either be the last word in IncomeAccounts/Expense/OIncome/OExpense/Surplus
                            'See notes in ReportJB COMP for Sept 2012 re Surplus
                            If AryAcLevel(ArySub) = Level Then
                                sCrtAcCode = AryParentAcCode(ArySub)
                                sCrtJobCode = AryJobCode(ArySub)
                                ' Zero balances are skipped, so AryParentSub is only recorded for
                                ' rows whose balance is not zero.
                                XAmt = AryAcBal(ArySub)
                                If XAmt <> 0 Then
                                    For N = 1 To TotArySub
                                        If AryAcCode(N) = sCrtAcCode Then
                                            If AryJobCode(N) = sCrtJobCode Then
                                                AryAcBal(N) = AryAcBal(N) + XAmt
                                                ' The first matching parent row receives the amount,
                                                ' and its index is stored against the child row.
                                                AryParentSub(ArySub) = N
                                                Exit For
                                            End If
                                        End If
                                    Next N
                                End If
                            End If
                        Next ArySub
                    Next Level
                End If

                ' Each history row is added to its job's bucket according to the first character
                ' of its account code: 4 income, 5 cost of sales, 6 expenses, 8 other income, 9
                ' other expenses. Any other leading character is ignored.
                If RptNo = "JBLIST" Then
                    'Aug 29 - Move figures into one bucket per job code
                    For ArySub = 1 To TotArySub
                        ' AryJobSub gives the job slot directly. The job code read here is not
                        ' used again in this loop.
                        sCrtJobCode = AryJobCode(ArySub)
                        JobSub = AryJobSub(ArySub)
                        sCrtLD = Left(AryAcCode(ArySub), 1)
                        If sCrtLD = "4" Then JobTotInc(JobSub) = JobTotInc(JobSub) + (AryAcBal(ArySub))
                        If sCrtLD = "5" Then JobTotCos(JobSub) = JobTotCos(JobSub) + (AryAcBal(ArySub))
                        If sCrtLD = "6" Then JobTotExp(JobSub) = JobTotExp(JobSub) + (AryAcBal(ArySub))
                        If sCrtLD = "8" Then JobTotOInc(JobSub) = JobTotOInc(JobSub) + (AryAcBal(ArySub))
                        If sCrtLD = "9" Then JobTotOExp(JobSub) = JobTotOExp(JobSub) + (AryAcBal(ArySub))
                    Next ArySub
                End If

                '1 - Sort by Account or Description
                '2 - Assign the figures found to each of the selected jobs
                ReDim SortArray(TotSelectedJobs)
                ' Each key is 25 characters: the uppercased job code in positions 1 to 20 and
                ' JobSub in 21 to 25. Only jobs that are both ticked and have figures get a key.
                SortSub = 0
                For JobSub = 1 To TotJobSub
                    If (AryTBJobSelected(JobSub) And JobFiguresFound(JobSub)) Then
                        sXSub = LTrim(JobSub)
                        SortSub = SortSub + 1
                        ' Right(key, 5) then returns the JobSub text, for example "7    ", and Val
                        ' reads that as 7.
                        SortArray(SortSub) = Space(25)
                        Mid(SortArray(SortSub), 1, 20) = UCase(JobCode(JobSub))
                        Mid(SortArray(SortSub), 21, 5) = sXSub
                    End If
                Next JobSub
                TotSortedJobs = SortSub
                ' This sort fixes the left-to-right order of the job columns. TotSortedJobs can be
                ' smaller than TotSelectedJobs when a ticked job has no figures.
                QSort(SortArray, 1, TotSortedJobs, sSortOrder)

                ' The RptJob arrays are indexed by report column position. RptJobSub maps each
                ' position back to the job slot.
                For I = 1 To TotSortedJobs
                    JobSub = Val(Right(SortArray(I), 5))
                    If I > MaxRptSub Then
                        MaxRptSub = MaxRptSub + 40
                        ReDim Preserve RptJobSub(MaxRptSub)
                        ReDim Preserve RptJobCode(MaxRptSub)
                        ReDim Preserve RptJobName(MaxRptSub)
                        ReDim Preserve RptJobDescr(MaxRptSub)
                        ReDim Preserve RptJobTot4(MaxRptSub)
                        ReDim Preserve RptJobTot5(MaxRptSub)
                        ReDim Preserve RptJobTot6(MaxRptSub)
                        ReDim Preserve RptJobTot8(MaxRptSub)
                        ReDim Preserve RptJobTot9(MaxRptSub)
                    End If
                    RptJobSub(I) = JobSub
                    RptJobCode(I) = JobCode(JobSub)
                    RptJobName(I) = JobName(JobSub)
                    RptJobDescr(I) = JobDescr(JobSub)
                    ' Per-column totals start at zero and are accumulated in the "JBCOL" print
                    ' loop.
                    RptJobTot4(I) = 0
                    RptJobTot5(I) = 0
                    RptJobTot6(I) = 0
                    RptJobTot8(I) = 0
                    RptJobTot9(I) = 0
                Next I

                ' One key is built per history row. A row is dropped when its job is not among the
                ' sorted jobs, when it is a detail account with no figures, or when it is an
                ' income detail row with a zero balance.
                If RptNo = "JBCOL" Then
                    'Now assign account figures to each of the sorted jobs (array sequence)
                    '1 - Sort by Account or Description
                    '2 - Assign the figures found to each of the selected jobs
                    ReDim SortArray(MaxArySub)
                    SortSub = 0
                    ' Each key is 31 characters: account code in 1 to 6, job code or job name in 7
                    ' to 26, and the history row index in 27 to 31. Rows therefore sort by account
                    ' first and by job within each account.
                    SortLen = 31

                    For ArySub = 1 To TotArySub
                        ' Every slot up to ArySub is filled with spaces before use, and SortSub
                        ' never exceeds ArySub. Every Mid write below therefore lands in a
                        ' 31-character string.
                        SortArray(ArySub) = Space(31)
                        JobSub = AryJobSub(ArySub)
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = JobName(JobSub)
                        Okay = False
                        For I = 1 To TotSortedJobs
                            If RptJobCode(I) = sCrtJobCode Then Okay = True : Exit For
                        Next I
                        AcSub = AryAcSub(ArySub)
                        ' Okay = 0 here has the same effect as False.
                        If AcFiguresFound(AcSub) = 0 And AcType(AcSub) = "D" Then Okay = 0
                        ' Sales for each job sum its income detail rows, whether or not the row
                        ' survives the filters, as long as that job is among the sorted jobs or
                        ' not. These totals are the base for the percent columns.
                        If Left(AryAcCode(ArySub), 1) = "4" And AryAcType(ArySub) = "D" Then
                            XAmt = AryAcBal(ArySub)
                            If XAmt = 0 Then Okay = 0
                            JobTotSales(JobSub) = JobTotSales(JobSub) + XAmt
                        End If
                        If Okay Then
                            sCrtAcCode = AcCode(AcSub)
                            sXSub = LTrim(ArySub)
                            SortSub = SortSub + 1
                            ' Mid writes only as many characters as the target length allows, so
                            ' account codes longer than 6 characters are cut to 6.
                            Mid(SortArray(SortSub), 1, 6) = sCrtAcCode
                            If SortbyJob Then
                                Mid(SortArray(SortSub), 7, 20) = UCase(Left(sCrtJobCode, 20))
                            Else
                                Mid(SortArray(SortSub), 7, 20) = Left(sCrtJobName, 20)
                            End If
                            ' The same row index is later read back from positions 27 to 31.
                            Mid(SortArray(SortSub), 27, 5) = sXSub
                        End If
                    Next ArySub
                    ' TotSortSub counts only the rows that passed the filters.
                    TotSortSub = SortSub
                End If

                If RptNo = "JBLIST" Then
                    ' Each key is 25 characters: the sort field in 1 to 20 and JobSub in 21 to 25.
                    ' Only jobs that appear in RptJobCode get a key.
                    ReDim SortArray(TotJobSub)
                    SortSub = 0
                    SortLen = 25

                    For JobSub = 1 To TotJobSub
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = JobName(JobSub)
                        Okay = 0
                        For I = 1 To TotSortedJobs
                            If RptJobCode(I) = sCrtJobCode Then Okay = 1 : Exit For
                        Next I
                        ' TotV is the job's surplus: income - cost - expenses + other income -
                        ' other expenses.
                        TotV = JobTotInc(JobSub) - JobTotCos(JobSub) - JobTotExp(JobSub) + JobTotOInc(JobSub) - JobTotOExp(JobSub)
                        ' Subtracting from 1000000 reverses the order, so a larger surplus gives a
                        ' smaller key. For example, a surplus of 2500 gives 997500 and one of 500
                        ' gives 999500, so an ascending sort lists the 2500 job first.
                        TotV = 1000000 - TotV

                        ' The offset of 100000000000 keeps the value positive and fixed-width. For
                        ' example, 997500 becomes "100000997500.00", 15 characters, so the strings
                        ' compare like numbers.
                        sX1 = Format(TotV + 100000000000D, "000000000000.00")
                        ' This pads the string with leading zeros until it is at least 15
                        ' characters long.
                        Do While Len(sX1) < 15 : sX1 = "0" & sX1 : Loop
                        If Okay Then
                            SortSub = SortSub + 1
                            SortArray(SortSub) = Space(SortLen)
                            sXSub = JobSub
                            ' These tests run in sequence, so if more than one sort flag is set,
                            ' the last true one decides the key.
                            If SortbyJob Then Mid(SortArray(SortSub), 1, 20) = UCase(Left(sCrtJobCode, 20))
                            If SortbyName Then Mid(SortArray(SortSub), 1, 20) = Left(sCrtJobName, 20)
                            If SortByProfit Then Mid(SortArray(SortSub), 1, 20) = Left(sX1, 20)
                            ' sXSub holds JobSub converted to text, which is read back later from
                            ' positions 21 to 25.
                            Mid(SortArray(SortSub), 21, 5) = sXSub
                        End If
                    Next JobSub
                    TotSortSub = SortSub
                End If

                ' The same QSort and order serve both variants. Each key stands for one output
                ' row: a history row for "JBCOL" and a job for "JBLIST".
                QSort(SortArray, 1, TotSortSub, sSortOrder)

                ' The grand sales total in slot TotJobSub + 1 sums only the sorted jobs' sales.
                For I = 1 To TotSortedJobs
                    'Ouch - forgot the FY r totals Aug 30
                    'Accumulate the Gr Total figure
                    'Used in For Excel (Write Sub Tots)
                    JobTotSales(TotJobSub + 1) = JobTotSales(TotJobSub + 1) + JobTotSales(RptJobSub(I))
                    'one extra accumulator since Jobs are the columns
                Next I


                ' Each account level below 1 adds one more indent unit, which is 3 spaces unless
                ' indents are turned off.
                If Preferences.NoAccountIndents Then sAcInDent = "" Else sAcInDent = Space(3)

                'Now Write each line to Excel (XLRow)
                'There is no sub total when sorting by Job Code/Description
                If RptNo = "JBCOL" Then

                    'Assume max 30 Jobs.  This is for horizontal jobs only (20 currently)
                    N = TotJobsAllowed
                    ' Every column takes two characters in sX. The first set is "A " to "Z ", and
                    ' each later set is a letter prefix followed by A to Z, so "AA" to "AZ", then
                    ' "BA" onwards. Mid(sX, p, 2) followed by RTrim then gives a name such as "C"
                    ' or "AB".
                    sX1 = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                    sX2 = ""
                    sX = ""
                    For JobSet = 1 To TotJobSets
                        If JobSet = 1 Then
                            For I = 1 To 26
                                sX = sX & Mid(sX1, I, 1) & " "
                            Next I
                        Else
                            ' For the second set the prefix is "A", for the third "B", and so on.
                            sX2 = Mid(sX1, JobSet - 1, 1)
                            For I = 1 To 26
                                sX = sX & sX2 & Mid(sX1, I, 1)
                            Next I
                        End If
                    Next JobSet

                    ' Slot TotSortedJobs + 1 holds the total column.
                    ReDim ValueCol(TotSortedJobs + 2)
                    ReDim PercentageCol(TotSortedJobs + 2)
                    ColNbr = 0
                    ' Position 3 is column B and position 5 is column C. Account code and name
                    ' fill A and B only when PrintLevel is above 1, so values start at B at level
                    ' 1 and at C otherwise.
                    If PrintLevel = 1 Then NextCol = 3 Else NextCol = 5
                    ' For example, at PrintLevel 2 with 2 jobs and percent columns: job 1 gets C
                    ' with D, job 2 gets E with F, the total gets G, and its percent gets H.
                    For I = 1 To TotSortedJobs
                        ColNbr = ColNbr + 1
                        ValueCol(ColNbr) = RTrim(Mid(sX, NextCol, 2))
                        NextCol = NextCol + 2
                        If ColNbr = 1 Then sLeftCol = ValueCol(ColNbr)
                        If IncludePercentCols Then
                            PercentageCol(ColNbr) = RTrim(Mid(sX, NextCol, 2))
                            NextCol = NextCol + 2
                        End If
                    Next I
                    ' The total column comes right after the last job column, or after its percent
                    ' column when percent columns are included.
                    ValueCol(TotSortedJobs + 1) = RTrim(Mid(sX, NextCol, 2))
                    NextCol = NextCol + 2
                    sRightCol = ValueCol(TotSortedJobs + 1)

                    ' When percent columns are included, sRightCol moves to the total's percent
                    ' column, so it always names the rightmost column used.
                    If IncludePercentCols Then
                        'We need to insert the % col for the Total col as well
                        PercentageCol(TotSortedJobs + 1) = RTrim(Mid(sX, NextCol, 2))
                        NextCol = NextCol + 2
                        sRightCol = PercentageCol(TotSortedJobs + 1)
                    End If

                End If

                If RptNo = "JBLIST" Then
                    ' With jobs as rows, only the included items get letters, assigned left to
                    ' right in a fixed order. ColumnName collects the matching headings. For
                    ' example, code, name, income and gross profit get A, B, C and D.
                    If ShowJobsColumn = 0 Then
                        ReDim ColumnName(10)
                        ColNbr = 0
                        sX = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                        NextCol = 1
                        ' Job code and name get columns even when month totals are shown. The
                        ' figure columns below are assigned only when month totals are off.
                        If InclJobCode Then
                            JobCodeCol = Mid(sX, NextCol, 1)
                            NextCol = NextCol + 1
                        End If
                        If InclJobName Then
                            JobNameCol = Mid(sX, NextCol, 1)
                            NextCol = NextCol + 1
                        End If

                        If ShowMonthTotals = False Then
                            sLeftCol = ""
                            ' sLeftCol takes the first included figure column, and sRightCol ends
                            ' on the last one.
                            If InclInc Then
                                IncCol = Mid(sX, NextCol, 1)
                                sRightCol = IncCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Income"
                                If sLeftCol = "" Then sLeftCol = IncCol
                            End If
                            If InclCos Then
                                CosCol = Mid(sX, NextCol, 1)
                                sRightCol = CosCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "COS"
                                If sLeftCol = "" Then sLeftCol = CosCol
                            End If
                            If InclGP Then
                                GPCol = Mid(sX, NextCol, 1)
                                sRightCol = GPCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Gross Profit"
                                If sLeftCol = "" Then sLeftCol = GPCol
                            End If
                            If InclExp Then
                                ExpCol = Mid(sX, NextCol, 1)
                                sRightCol = ExpCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Expenses"
                                If sLeftCol = "" Then sLeftCol = ExpCol
                            End If
                            If InclNP Then
                                NPCol = Mid(sX, NextCol, 1)
                                sRightCol = NPCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Net Profit"
                                If sLeftCol = "" Then sLeftCol = NPCol
                            End If
                            If InclOInc Then
                                OIncCol = Mid(sX, NextCol, 1)
                                sRightCol = OIncCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Other Income"
                                If sLeftCol = "" Then sLeftCol = OIncCol
                            End If
                            If InclOexp Then
                                OExpCol = Mid(sX, NextCol, 1)
                                sRightCol = OExpCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Other Expenses"
                                If sLeftCol = "" Then sLeftCol = OExpCol
                            End If
                            If InclSurplus Then
                                SurplusCol = Mid(sX, NextCol, 1)
                                sRightCol = SurplusCol
                                NextCol = NextCol + 1
                                ColNbr = ColNbr + 1
                                ColumnName(ColNbr) = "Surplus"
                                If sLeftCol = "" Then sLeftCol = SurplusCol
                            End If

                        End If
                        ' In the month-totals path the cells are addressed by column number, based
                        ' on HdgCols, rather than by letter.
                        If ShowMonthTotals Then sX = ""

                        ' sFirstCol is fixed at "A". sLastCol copies sRightCol as it stands at
                        ' this point.
                        sFirstCol = "A"
                        sLastCol = sRightCol
                    End If

                    ' With jobs as columns, the letter string always has at least the first two
                    ' sets, A to Z and then AA to AZ, because of Math.Max. Values start at B
                    ' (position 3), and a percent column slot is skipped after each job when
                    ' percent columns are included.
                    If ShowJobsColumn Then
                        'We need 2 alpha chars for each alpha (double width) in case %% cols are included
                        sX1 = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                        sX = ""
                        For I = 1 To 26
                            sX = sX & Mid(sX1, I, 1) & " "
                        Next I
                        ' Starting at 2 means only the prefixed sets are added here, because the
                        ' single letters were added just above.
                        For JobSet = 2 To Math.Max(TotJobSets, 2)
                            ' Each further set adds 26 two-letter columns, AA to AZ, then BA to BZ, and so on.
                            sX2 = Mid(sX1, JobSet - 1, 1)
                            For I = 1 To 26
                                sX = sX & sX2 & Mid(sX1, I, 1)
                            Next I
                        Next JobSet

                        ' Only ValueCol is used for writing in this layout. The figure rows come
                        ' from IncRow to SurplusRow.
                        ReDim ValueCol(TotSortedJobs + 2)
                        ReDim PercentageCol(TotSortedJobs + 2)
                        ColNbr = 0
                        NextCol = 3
                        For I = 1 To TotSortedJobs
                            ColNbr = ColNbr + 1
                            ValueCol(ColNbr) = RTrim(Mid(sX, NextCol, 2))
                            NextCol = NextCol + 2
                            If ColNbr = 1 Then sLeftCol = ValueCol(ColNbr)
                            If IncludePercentCols Then
                                PercentageCol(ColNbr) = RTrim(Mid(sX, NextCol, 2))
                                NextCol = NextCol + 2
                            End If
                        Next I
                        ValueCol(TotSortedJobs + 1) = RTrim(Mid(sX, NextCol, 2))
                        NextCol = NextCol + 2
                        sRightCol = ValueCol(TotSortedJobs + 1)
                    End If

                End If

                ' A nonzero PTLines reuses the customised lines per page. Otherwise each font size
                ' maps to a line count: from 9 to 12 points, portrait drops from 66 to 57 and
                ' landscape from 48 to 39, 3 lines per point. Any other size leaves both counts as
                ' they were.
                If PTLines > 0 Then
                    'If the program has been restarted after a screen size increase
                    'then there is no need to check - just reload the array with
                    'the customised values
                    PtrtLines = PTLines
                    LscpLines = LSLines
                Else
                    'set the array up with the suggested number of lines per page
                    If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
                    If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
                    If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
                    If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
                End If

                ' This runs after the line counts are chosen, so a font of 0 gets its line counts
                ' from earlier state rather than the 9-point values.
                If BodyFont = 0 Then BodyFont = 9

                'Horizontal printing
                If TotSortedJobs > 4 Then
                    ' With more than 4 jobs the report turns landscape: 7 point above 6 jobs, 8
                    ' point for 5 or 6. Otherwise it is portrait at 9 point. RptLines follows the
                    ' orientation.
                    If TotSortedJobs > 6 Then
                        BodyFont = 7
                    Else
                        BodyFont = 8
                    End If
                    RptLines = LscpLines
                    Printer.Orientation = 2 'Landscape
                    PrnOrient = 2
                Else
                    BodyFont = 9
                    RptLines = PtrtLines
                    Printer.Orientation = 1 'Portrait
                    PrnOrient = 1
                End If


                ' This branch opens the Excel workbook that receives every cell write below.
                If PrintToFile Then
                    OutputFileType = "EXCEL"
                    ' ExitOkay is set by GetOutputFileName. A cancel switches back to printer
                    ' output and leaves without MainWrapup.
                    GetOutputFileName(ExitOkay, OutputFileType)
                    If ExitOkay Then
                        ExcelFile = True
                        ExcelOutputFile = True
                    Else
                        OutputFileType = ""
                        PrintToPrinter = True
                        PrintToFile = False
                        Exit Sub
                    End If
                    ' The workbook is opened with "L", and writing starts at row 1. The print
                    ' dialog is suppressed for file output.
                    ExcelStuff.OpenExcelFile(XLAPP, XLWB, XLWS, "L")
                    XLRow = 1
                    ExcelFile = True
                    ShowPrtDialog = False
                End If

                'Print the lines for the report to the printer
                For SortSub = 1 To TotSortSub
                    '----------Check if end of page----------
                    If TotLines >= RptLines Then
                        ' The main loop walks the sorted keys, and each key produces at most one
                        ' output row. When TotLines reaches RptLines, NewPage is set and NeedHdg
                        ' cleared before DoNewPage is called.
                        NewPage = True
                        NeedHdg = False
                    End If

                    If NeedHdg Or NewPage Then
                        DoNewPage()
                    End If

                    ' A cancel during DoNewPage ends the loop, and the finishing totals are then
                    ' skipped.
                    If PrtCancelled Then Exit For

                    ' In demo mode, output stops after 30 lines or rows unless Lorlaro is set,
                    ' and sCeasePrinting is written instead.
                    If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                        XLRow = XLRow + 1
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True
                        Exit For
                    End If

                    If RptNo = "JBCOL" Then

                        ' The history row index comes from positions 27 to 31 of the key. The job,
                        ' account and level are all taken from that row.
                        ArySub = Val(Mid(SortArray(SortSub), 27, 5))
                        JobSub = AryJobSub(ArySub)
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = Left(JobName(JobSub), JobNameLen)
                        AcSub = AryAcSub(ArySub)
                        sCrtAcCode = AcCode(AcSub)
                        sCrtAcName = AcName(AcSub)
                        sCrtLD = Left(sCrtAcCode, 1)
                        sCrtAcType = AcType(AcSub)
                        CrtAcLevel = AcLevel(AcSub)
                        ' Rows deeper than PrintLevel write nothing and add to no totals. Their
                        ' amounts already sit in their parents because of the roll-up.
                        If CrtAcLevel > PrintLevel Then
                            'Do nothing  - don't print lines below the PrintLevel
                        Else


                            ' When the account changes, the line total for the previous account is
                            ' printed. This happens before the section test below, so that the
                            ' last account's total comes ahead of its section subtotals.
                            If sCrtAcCode <> sLastAcCode Then
                                If sLastAcCode <> "" Then
                                    PrintLineTotal(TotalLineV)
                                End If
                            End If
                            ' When the leading digit changes, a section has ended and ExcelSubTots
                            ' runs for the previous digit. sLastLD is updated only after that.
                            If sCrtLD <> sLastLD Then
                                If sLastLD <> "" Then
                                    'This is a big deal!!
                                    'Can't be done in a data transfer - must take place when ready to print Totals
                                    ExcelSubTots(sLastLD)
                                End If
                                sLastLD = sCrtLD
                            End If

                            'If this is a top level item (eg. INCOME/EXPENSES)
                            'and it isn't the first element in the array
                            'then at least 8 blank lines are needed before another major
                            'heading can be printed
                            If Mid(sCrtAcCode, 3) = "0000" Then
                                ' A code whose characters from 3 onwards are "0000", such as
                                ' "400000", starts a major group. If fewer than 8 lines are left,
                                ' a new page is started first. For example, with RptLines 48 a new
                                ' page starts once TotLines is 40 or more.
                                If TotLines < (RptLines - 8) Then
                                Else
                                    NewPage = True
                                    DoNewPage()
                                End If
                            End If

                            ' This finds the report column for the row's job. Rows whose job is
                            ' not in RptJobCode were dropped when the keys were built.
                            For I = 1 To TotSortedJobs
                                If RptJobCode(I) = sCrtJobCode Then
                                    CrtJobCol = I
                                    Exit For
                                End If
                            Next I

                            ' XAmt is used as a condition below: any nonzero amount counts as
                            ' true.
                            XAmt = AryAcBal(ArySub)

                            ' The heading is written once for each account code, and TotalLineV
                            ' restarts there. The leading apostrophe makes Excel keep the code as
                            ' text, which preserves leading zeros.
                            If sCrtAcCode <> sLastHdgPrinted Then
                                TotalLineV = 0
                                If CrtAcLevel > PrintLevel Then
                                    'Do nothing here
                                Else
                                    ' An account whose amount on this row is zero gets no heading
                                    ' here.
                                    If XAmt Then
                                        'The start of a major group. Print the leading headings
                                        If CrtAcLevel = 1 Then sCrtIndent = ""
                                        If CrtAcLevel = 2 Then sCrtIndent = sAcInDent
                                        If CrtAcLevel = 3 Then sCrtIndent = sAcInDent & sAcInDent
                                        If CrtAcLevel = 4 Then sCrtIndent = sAcInDent & sAcInDent & sAcInDent

                                        ' At PrintLevel 1 columns A and B stay empty, which
                                        ' matches values starting at column B.
                                        If PrintLevel > 1 Then
                                            XLWS.Cells(XLRow, "A").Value = "'" & sCrtAcCode
                                            XLWS.Cells(XLRow, "B").Value = sCrtIndent & sCrtAcName
                                        End If
                                        'This used later in the routine PrintDetailLine to prevent 2 lines from being printed
                                        sLastHdgPrinted = sCrtAcCode

                                        ' A header account above the print level writes only its
                                        ' heading. The row then advances and the value and total
                                        ' logic is skipped.
                                        If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then
                                            XLRow = XLRow + 1
                                            GoTo DetailsFinished
                                        End If
                                    End If
                                End If
                            End If

                            ' Header accounts above PrintLevel that reach this point only update
                            ' sLastAcCode and write no value.
                            If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then
                                sLastAcCode = sCrtAcCode
                            Else

                                'Avoid E format casting in large nos (FmtLen = 13)
                                FmtStr = Str(XAmt)
                                ' PrepareFigs turns the Str text of the amount into the display
                                ' string, using NbrWdth as the width.
                                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                                sCrtAcBal = FmtStr

                                'Accumulate Income and Expenses for the Totals Line
                                'so sums and deduction lines do not upset the figures
                                If sCrtAcType = "D" Then TotalLineV = TotalLineV + XAmt

                                ' A zero amount leaves the job's cell empty but still passes
                                ' through the total accumulation below.
                                If XAmt Then
                                    'When including Subgroup Accounts again sCrtAcBal will be used for %% calcs
                                    XLWS.Cells(XLRow, ValueCol(CrtJobCol)).Value = sCrtAcBal
                                    If IncludePercentCols Then
                                        ' The percent base is the job's summed income detail. For
                                        ' example, 250 against sales of 1000 gives 25.
                                        TotV = JobTotSales(AryJobSub(ArySub))
                                        If TotV Then
                                            Pcnt = (XAmt / TotV) * 100
                                            FmtStr = LTrim(Str(Pcnt))
                                            PreparePercent(FmtStr)
                                            ' Six leading spaces are added to a nonzero percent.
                                            sCrtPC = Space(6) & FmtStr
                                        Else
                                            ' With zero sales no division is made. A formatted "0"
                                            ' is shown, or the cell is left blank when
                                            ' SpacesforZeroValues is set.
                                            FmtStr = "0"
                                            PreparePercent(FmtStr)
                                            sCrtPC = FmtStr
                                            If SpacesforZeroValues Then sCrtPC = ""
                                        End If
                                        XLWS.Cells(XLRow, PercentageCol(CrtJobCol)).Value = sCrtPC
                                    End If
                                End If

                                ' sLastAcCode is recorded after the value is written, and the
                                ' account-change test at the top of the next pass uses it.
                                sLastAcCode = sCrtAcCode

                                ' The per-column section totals are keyed by leading digit 4, 5,
                                ' 6, 8 or 9. The Found flags record that a section had at least
                                ' one nonzero amount.
                                If sCrtLD = 4 Then
                                    RptJobTot4(CrtJobCol) = RptJobTot4(CrtJobCol) + XAmt
                                    If XAmt Then Found4 = True
                                End If

                                If sCrtLD = 5 Then
                                    RptJobTot5(CrtJobCol) = RptJobTot5(CrtJobCol) + XAmt
                                    If XAmt Then Found5 = True
                                End If

                                If sCrtLD = 6 Then
                                    RptJobTot6(CrtJobCol) = RptJobTot6(CrtJobCol) + XAmt
                                    If XAmt Then Found6 = True
                                End If

                                If sCrtLD = 8 Then
                                    RptJobTot8(CrtJobCol) = RptJobTot8(CrtJobCol) + XAmt
                                    If XAmt Then Found8 = True
                                End If

                                If sCrtLD = 9 Then
                                    RptJobTot9(CrtJobCol) = RptJobTot9(CrtJobCol) + XAmt
                                    If XAmt Then Found9 = True
                                End If

                                ' SomethingPrinted decides later whether the closing totals run or
                                ' the "No output" message is shown.
                                SomethingPrinted = True

                            End If

                        End If
DetailsFinished:
                    End If

                    ' In "JBLIST", each key stands for one job, and JobSub is read back from
                    ' positions 21 to 25.
                    If RptNo = "JBLIST" Then

                        JobSub = Val(Mid(SortArray(SortSub), 21, 5))
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = Left(JobName(JobSub), JobNameLen)

                        'Jan 2013 Amended to cope with having the Gross/net figures in cols rather than rows
                        TotV = 0

                        'Start the Row for the next group of figures

                        If ShowJobsColumn = 0 Then
                            'Set rows for figures
                            If InclJobCode Then XLWS.Cells(XLRow, JobCodeCol).Value = "'" & sCrtJobCode
                            ' Column letters come from the jobs-as-rows mapping, and an excluded
                            ' item writes nothing.
                            If InclJobName Then XLWS.Cells(XLRow, JobNameCol).Value = sCrtJobName
                            If ShowMonthTotals = False Then
                                If InclInc Then XLWS.Cells(XLRow, IncCol).Value = CStr(JobTotInc(JobSub))
                                If InclCos Then XLWS.Cells(XLRow, CosCol).Value = CStr(JobTotCos(JobSub))

                                ' Gross profit is income - cost of sales. For example, 1000 - 400
                                ' = 600.
                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub)
                                If InclGP Then XLWS.Cells(XLRow, GPCol).Value = CStr(TotV)

                                If InclExp Then XLWS.Cells(XLRow, ExpCol).Value = CStr(JobTotExp(JobSub))

                                ' Net profit is gross profit - expenses.
                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub) - JobTotExp(JobSub)
                                If InclNP Then XLWS.Cells(XLRow, NPCol).Value = CStr(TotV)

                                If InclOInc Then XLWS.Cells(XLRow, OIncCol).Value = CStr(JobTotOInc(JobSub))
                                If InclOexp Then XLWS.Cells(XLRow, OExpCol).Value = CStr(JobTotOExp(JobSub))

                                ' Surplus adds other income to net profit and subtracts other
                                ' expenses, the same figure used for the profit sort key.
                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub) - JobTotExp(JobSub) + JobTotOInc(JobSub) - JobTotOExp(JobSub)
                                If InclSurplus Then XLWS.Cells(XLRow, SurplusCol).Value = CStr(TotV)
                            End If

                            If ShowMonthTotals Then
                                ' The months run from the start month to the end month and wrap
                                ' past 12. For example, from month 11 to month 2 they go 11, 12,
                                ' 1, 2, and then the loop stops. When both months are the same, a
                                ' single month is written.
                                MthNbr = Val(Mid(sFromYMD, 5, 2)) - 1
                                LastMonth = Val(Mid(sToYMD, 5, 2))
                                TotJob = 0
                                TotJobLY = 0
                                For I = 1 To 12
                                    If I > 1 And MthNbr = LastMonth Then Exit For
                                    MthNbr = MthNbr + 1
                                    If MthNbr > 12 Then MthNbr = 1
                                    If IncludeThisYear Then
                                        ' Each month takes a pair of columns after HdgCols: this
                                        ' year at HdgCols + 2I - 1 and last year at HdgCols + 2I.
                                        ' For example, with HdgCols 2, the first month uses
                                        ' columns 3 and 4.
                                        ColNbr = HdgCols + (I * 2) - 1
                                        XLWS.Cells(XLRow, ColNbr).Value = AryAcMonth(MthNbr, JobSub)
                                        TotMonth(MthNbr) = TotMonth(MthNbr) + AryAcMonth(MthNbr, JobSub)
                                        TotJob = TotJob + AryAcMonth(MthNbr, JobSub)
                                    End If
                                    If IncludeLastYear Then
                                        ColNbr = HdgCols + (I * 2)
                                        XLWS.Cells(XLRow, ColNbr).Value = AryAcMonthLY(MthNbr, JobSub)
                                        TotMonthLY(MthNbr) = TotMonthLY(MthNbr) + AryAcMonthLY(MthNbr, JobSub)
                                        TotJobLY = TotJobLY + AryAcMonthLY(MthNbr, JobSub)
                                    End If
                                Next I
                                ' The job totals go in the next columns after the last month
                                ' column written.
                                If IncludeThisYear Then XLWS.Cells(XLRow, ColNbr + 1).Value = TotJob
                                If IncludeLastYear Then XLWS.Cells(XLRow, ColNbr + 2).Value = TotJobLY
                            End If
                            ' TotJob and TotJobLY stay at their starting 0 unless month totals are
                            ' shown, so these grand totals only grow in that path.
                            GrJobTotal = GrJobTotal + TotJob
                            GrJobTotalLY = GrJobTotalLY + TotJobLY
                            ' One sheet row is used per job in this layout.
                            XLRow = XLRow + 1


                        End If

                        ' With jobs as columns, each job fills its own column down the fixed
                        ' figure rows. Each pass of iSub writes at most one of the eight figures.
                        If ShowJobsColumn Then

                            For I = 1 To TotSortedJobs
                                If RptJobCode(I) = sCrtJobCode Then
                                    CrtJobCol = I
                                    Exit For
                                End If
                            Next I
                            For iSub = 1 To 8
                                If iSub = 1 And InclInc Then XLWS.Cells(IncRow, ValueCol(CrtJobCol)).Value = CStr(JobTotInc(JobSub))
                                If iSub = 2 And InclCos Then XLWS.Cells(CosRow, ValueCol(CrtJobCol)).Value = CStr(JobTotCos(JobSub))

                                ' TotV is recomputed on every pass, but each version is written
                                ' only on the pass that matches it.
                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub)
                                If iSub = 3 And InclGP Then XLWS.Cells(GPRow, ValueCol(CrtJobCol)).Value = CStr(TotV)

                                If iSub = 4 And InclExp Then XLWS.Cells(ExpRow, ValueCol(CrtJobCol)).Value = CStr(JobTotExp(JobSub))


                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub) - JobTotExp(JobSub)
                                If iSub = 5 And InclNP Then XLWS.Cells(NPRow, ValueCol(CrtJobCol)).Value = CStr(TotV)

                                If iSub = 6 And InclOInc Then XLWS.Cells(OIncRow, ValueCol(CrtJobCol)).Value = CStr(JobTotOInc(JobSub))
                                If iSub = 7 And InclOexp Then XLWS.Cells(OExpRow, ValueCol(CrtJobCol)).Value = CStr(JobTotOExp(JobSub))

                                TotV = JobTotInc(JobSub) - JobTotCos(JobSub) - JobTotExp(JobSub) + JobTotOInc(JobSub) - JobTotOExp(JobSub)
                                If iSub = 8 And InclSurplus Then XLWS.Cells(SurplusRow, ValueCol(CrtJobCol)).Value = CStr(TotV)

                            Next iSub

                        End If

                        ' The grand totals accumulate for every listed job, whichever layout is
                        ' used.
                        GrTotInc = GrTotInc + JobTotInc(JobSub)
                        GrTotCos = GrTotCos + JobTotCos(JobSub)
                        GrTotExp = GrTotExp + JobTotExp(JobSub)
                        GrTotOInc = GrTotOInc + JobTotOInc(JobSub)
                        GrTotOExp = GrTotOExp + JobTotOExp(JobSub)

                        SomethingPrinted = True

                    End If

                    ' sFirstRow is set only once, to the row before XLRow after the first key.
                    ' sLastRow tracks the last row reached.
                    If sFirstRow = "" Then sFirstRow = XLRow - 1
                    sLastRow = XLRow - 1
                Next SortSub

                ' The closing totals run only when the loop was not cancelled.
                If PrtCancelled Then
                    'Nothing more needs to be done
                Else
                    If SomethingPrinted Then
                        Finishing = True
                        ' The last account and the last section have no later change to trigger
                        ' their totals, so both are printed here, in the same order as in the
                        ' loop.
                        If RptNo = "JBCOL" And sLastLD <> "" Then
                            PrintLineTotal(TotalLineV)
                            ExcelSubTots(sLastLD)
                        End If

                        If RptNo = "JBLIST" Then ExcelListTots()

                    Else
                        'Unlikely situation that everything is filtered out

                        sTxt = "No output to print for Report "
                        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                    End If
                End If

                ' Any chart is made after the output, and MainWrapup ends the run.
                If MakeChart Then MakeJobListChart()

                MainWrapup()

            End If

        End If '_NbrJobs = 0

    End Sub


End Module
