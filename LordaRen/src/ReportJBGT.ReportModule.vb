' Builds a job or category report of actuals against budgets, with optional last-year columns,
' from AccountRight data and writes it to an Excel sheet; RptNo chooses jobs or categories and
' whether balance-sheet or profit-and-loss accounts are used. Control runs in fixed stages: reset
' the shared module arrays and flags, collect choices through dialogs, load accounts, load jobs
' (or categories copied into the job arrays), and post each register amount through
' ProcessJobValues into parallel Rpt* arrays. Those rows are then rolled up to parent jobs,
' combined codes, a consolidated "CONS" job or one summary row per job, and padded with heading
' and no-activity rows. Rows that pass the filters become fixed-width sort keys, are sorted by
' QSort, and are printed either as one line per job or by a loop that detects job and account-type
' changes to emit headings, subtotals and surplus lines. All working state lives in module-level
' globals shared with helper routines, so the order of the stages matters.
Imports System.IO
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Filter
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Partial Module ReportJBGT

#Disable Warning IDE0060 ' Remove unused parameter
    ''' <summary>
    ''' RptNo decides the data source and account range: "JBGT" and "JCBS" read jobs, "CBGT" and
    ''' "CCBS" read categories, and the two balance-sheet codes "JCBS" and "CCBS" keep accounts
    ''' whose code starts with 1 to 3, while the others keep codes starting with 4 or higher. The
    ''' value is only compared, never assigned, even though it is passed ByRef.
    ''' </summary>
    Public Sub JBGTReportModule(ByRef RptNo As String)
#Enable Warning IDE0060 ' Remove unused parameter

        ' HeadingNbr is filled by SetAccountHeadings for each loaded account; it is not read again
        ' in this routine.
        Dim HeadingNbr As Short
        ' Set from ExcelInputFile only when a job budget file path and name are both present;
        ' decides whether JBGT_ReadExcelJobFile is called.
        Dim JBGTUseExcel As Short
        ' Ends the main print loop once the last sort key has been handled with no heading line or
        ' held account pending; also suppresses the final PrintReport call inside that loop.
        Dim AllDone As Boolean

        ' The account arrays start with three slots and are reset to a zero count before the API
        ' load, which hands TotAcSub and MaxAcSub to Dt_UpdateAccounts for each account kept.
        MaxAcSub = 2
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)
        ReDim AcOpBal(MaxAcSub)

        ' UseSub is a per-account flag used while building sort keys to keep only the first
        ' occurrence of an account; it is re-dimensioned after the account load so its bound
        ' matches the final MaxAcSub and every entry starts False.
        Dim UseSub(MaxAcSub) As Short
        Dim LineNbr As Integer
        ' LineNbr is zero here, so RptLine holds a single element.
        Dim RptLine(LineNbr) As String

        ' The report arrays are parallel: one subscript describes one account/job row across
        ' codes, flags and every value column. They start with one slot and, where rows are
        ' appended in this routine, are grown by IncreaseMainArrays whenever TotRptSub passes
        ' MaxRptSub. Loops run from 1, so slot 0 is not a report row.
        MaxRptSub = 0
        ReDim RptAcSub(MaxRptSub)
        ReDim RptAcCode(MaxRptSub)
        ReDim RptJobCode(MaxRptSub)
        ReDim RptJobCons(MaxRptSub)
        ReDim RptJobSub(MaxRptSub)
        ReDim RptActPd(MaxRptSub)
        ReDim RptActYtd(MaxRptSub)
        ReDim RptBgtPd(MaxRptSub)
        ReDim RptBgtYtd(MaxRptSub)
        ReDim RptBgtTot(MaxRptSub)
        ReDim RptDiffPd(MaxRptSub)
        ReDim RptDiffYtd(MaxRptSub)
        ReDim RptLyPd(MaxRptSub)
        ReDim RptLyYtd(MaxRptSub)
        ReDim RptLyAnn(MaxRptSub)
        ReDim SortArray(MaxRptSub)

        ' Twelve month columns per report row, filled when figures come from the Excel job file.
        ReDim RptAct12Mths(12, MaxRptSub)
        ReDim RptBgt12Mths(12, MaxRptSub)

        ' Subtotal slots 1 to 4 match account levels 1 to 4; the heading reset loop further down
        ' also stops at 4, so deeper account levels have no slot.
        ReDim SubTotActPd(4)
        ReDim SubTotBgtPd(4)
        ReDim SubTotDiffPD(4)
        ReDim SubTotActYtd(4)
        ReDim SubTotBgtYtd(4)
        ReDim SubTotDiffYtd(4)
        ReDim SubTotBgtTot(4)
        ReDim SubTotLyPd(4)
        ReDim SubTotLyYtd(4)
        ReDim SubTotLyAnn(4)
        ReDim SubTotEntries(4)

        ' Pending heading account per level: when a heading account is reached its code and name
        ' are parked here and HdgWaiting is set, so the heading can be printed before its first
        ' figure line.
        ReDim HdgAcName(4)
        ReDim HdgAcCode(4)
        ReDim HdgWaiting(4)
        ReDim HdgLineItems(4)

        ' Heading is indexed by section number: 1 to 6 are the profit-and-loss sections and 11 to
        ' 13 the balance-sheet sections, which is why the array needs 13 slots.
        ReDim Heading(13)

        ' NbrTypes is 13 so the job and grand-total arrays can be indexed by the same section
        ' numbers as Heading.
        NbrTypes = 13

        ReDim JobActPd(NbrTypes)
        ReDim JobBgtPd(NbrTypes)
        ReDim JobDiffPd(NbrTypes)
        ReDim JobActYtd(NbrTypes)
        ReDim JobBgtYtd(NbrTypes)
        ReDim JobDiffYtd(NbrTypes)
        ReDim JobTotBgt(NbrTypes)
        ReDim JobLyPd(NbrTypes)
        ReDim JobLyYtd(NbrTypes)
        ReDim JobLyAnn(NbrTypes)
        ReDim JobPcntPd(NbrTypes)
        ReDim JobPcntYtd(NbrTypes)

        ReDim GrActPd(NbrTypes)
        ReDim GrBgtPd(NbrTypes)
        ReDim GrDiffPd(NbrTypes)
        ReDim GrActYtd(NbrTypes)
        ReDim GrBgtYtd(NbrTypes)
        ReDim GrDiffYtd(NbrTypes)
        ReDim GrTotBgt(NbrTypes)
        ReDim GrLyPd(NbrTypes)
        ReDim GrLyYtd(NbrTypes)
        ReDim GrLyAnn(NbrTypes)
        ReDim GrPcntPd(NbrTypes)
        ReDim GrPcntYtd(NbrTypes)

        ' Ten slots for monitored accounts, printed near the end by PrintMonitorAccounts.
        ReDim MonitorAcCode(10)
        ReDim MonitorAcName(10)
        ReDim MonitorActPd(10)
        ReDim MonitorBgtPd(10)
        ReDim MonitorDiffPd(10)
        ReDim MonitorActYtd(10)
        ReDim MonitorBgtYtd(10)
        ReDim MonitorDiffYtd(10)
        ReDim MonitorBgtTot(10)
        ReDim MonitorLyPd(10)
        ReDim MonitorLyYtd(10)
        ReDim MonitorLyAnn(10)

        ' Exchange account array starts with a single slot and an empty count.
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        Heading(1) = "Income"
        Heading(2) = "Cost of Sales"
        Heading(3) = "Expenses"
        Heading(4) = "Other Income"
        Heading(5) = "Other Expenses"
        Heading(6) = "Surplus/(Deficit)"
        Heading(11) = "Assets"       'YELLOW - so don't need headings
        Heading(12) = "Liabilities"  'YELLOW -
        Heading(13) = "Equity"       'YELLOW -

        CashBasis = 0
        Tabs = 0
        CombineSubCodes = 0
        Consolidate = False
        Finishing = False
        JobsFound = False
        HoldAc = False
        ' Column width for figures; reduced by one further down when the last-month comparison
        ' column is included, to make room for the extra column.
        NbrWdth = 12        'Full page width '
        NewPage = 0         'YELLOW Force new page before account 6010 '
        ' -1 is True in VB, so a page heading is forced before the first printed line.
        NeedHdg = -1        'YELLOW Force heading before first page '
        NeedProfit = 0
        NeedtoExit = 0
        PageNbr = 0         'Used for printing csv file '
        PrintingSummary = False

        ' PrtCancelled is checked in both printing paths; once set, the one-line path skips output
        ' and the main print loop exits.
        PrtCancelled = 0    'Flag set in Progress Bar if cancel selected '
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TabFileHdg = 0
        ' Labels for the percentage lines printed after the totals.
        sNetProfitHdg = "Net Profit %"
        sSurplusHdg = "Surplus %"
        sConsFlag = ""      'YELLOW '
        sCrtAcCode = ""     'YELLOW '
        sCrtBGTJob = ""     'YELLOW '
        sCrtJob = ""        'YELLOW '
        sCrtJobCode = ""    'YELLOW '
        sCrtLD = ""         'YELLOW '
        sLastJobCode = ""
        sLastJobName = ""
        sLastLD = ""        'YELLOW '
        sCrtAcType = ""     'YELLOW '
        sXJob = ""          'YELLOW
        SortSub = 0         'YELLOW
        TotRptSub = 0       'YELLOW
        TotCrtJobSub = 0
        TotLines = 0
        TotSortRecs = 0     'YELLOW

        ' Clear the pending-heading slots for all four account levels so no heading from an
        ' earlier run is printed.
        For I = 1 To 4
            HdgAcCode(I) = ""
            HdgAcName(I) = ""
            HdgWaiting(I) = 0
            HdgLineItems(I) = 0
        Next I

        ' Only the first six grand-total slots, the profit-and-loss sections, are zeroed here;
        ' ClearJobTots resets the per-job totals over all NbrTypes slots.
        For N = 1 To 6      'Nbr of 'columns' to be summed for totals '
            GrActPd(N) = 0  'Zero cumulative values'
            GrBgtPd(N) = 0
            GrDiffPd(N) = 0
            GrActYtd(N) = 0
            GrBgtYtd(N) = 0
            GrDiffYtd(N) = 0
            GrPcntYtd(N) = 0
            GrTotBgt(N) = 0
            GrLyPd(N) = 0
            GrLyYtd(N) = 0
            GrLyAnn(N) = 0
        Next N

        Call ClearJobTots(NbrTypes)  'Just uses same arrays for both reports"

        ' Working totals used only by the UserIsEvvovik branch of the one-line-per-job output,
        ' which adds the sign-reversed row values into them.
        WKActPdV = 0
        WKBgtPdV = 0
        WKActYtdV = 0
        WKBgtYtdV = 0
        WKTotBgtV = 0
        WKLyPdV = 0
        WKLyYtdV = 0
        WKLyAnnV = 0

        ' Every dialog in this routine sets ExitOkay; when it is False the report stops here.
        DateRangeMth.ShowDialog()  'Get users Date Range & Include YTD choice'

        If Not ExitOkay Then
            Call MainWrapup()
            Exit Sub
        End If

        ' The dialog's values are copied before Dispose because the form is not used again.
        sFromDate = DateRangeMth.FromDateX
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()
        ' ReportDate is the text shown in headings, e.g. "01/07/2023 to 30/09/2023".
        ReportDate = sFromDate & " to " & sToDate
        ' Tells shared printing code that the report spans a period rather than a single date.
        MultiPeriodReport = True

        If EscapeKeyPressed Then
            Exit Sub
        End If

        ' SetDatesForODBC derives the ODBC and YMD forms of the dates through its ByRef arguments.
        ' Later code slices sStartYMD, sFromYMD and sToYMD as YYYYMMDD with Left(4), Mid(5,2) and
        ' Mid(7,2), so these must keep that layout.
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' FilterJBGT sets the report options read below, such as IncludeInActiveAcs,
        ' IncludeGPPercent, ShowSelectedYTD and PrintOneLine.
        FilterJBGT.ShowDialog()

        If Not (ExitOkay) Then
            Exit Sub
        End If

        ' Journals are always included because the figures are summed from register activity
        ' rather than taken from stored balances.
        IncludeJournals = True 'Always include Journals to calculate directly from transactions
        ' Inactive accounts are treated as no-activity accounts, which later adds a zero row for
        ' every account in range.
        If IncludeInActiveAcs Then
            IncludeNoActivityAcs = True
        Else
            IncludeNoActivityAcs = False
        End If
        IncludeGPP = IncludeGPPercent
        IncludeNPP = IncludeNPPercent

        IncludeLastMTHYTD = IncludeLastMTHYTD
        IncludeLastYTDANN = IncludeLastYear
        If ShowSelectedYTD Then
            ' DateDiff with DateInterval.Month counts month boundaries, so one is added to include
            ' both end months: 01/07/2023 to 30/09/2023 gives 2 + 1 = 3 months for the period.
            ' With a financial year starting 01/07/2023 the year-to-date count is 3 as well.
            NbrMthsPd = DateDiff(DateInterval.Month, CDate(sFromDate), CDate(sToDate)) + 1
            NbrMthsYtd = DateDiff(DateInterval.Month, CDate(sStartFY), CDate(sToDate)) + 1
        Else
            NbrMthsPd = 1
            N = NbrMthsYtd  'since only one month only to be printed'
        End If

        ' IncludeMonths decides whether the period columns are laid out before the year-to-date
        ' columns.
        If ExcludeMonths Then
            IncludeMonths = False
        Else
            IncludeMonths = True
        End If

        UserIsEvvovik = 0
        UseJobHeaders = UseJobHeaders
        UseStockAccounts = UseStockAccounts
        CombineSubCodes = CombineSubCodes
        ' One line per job is a separate output path: consolidation, no-activity rows and forced
        ' page breaks are switched off because each job prints as a single net line.
        OneLinePerJob = PrintOneLine
        If OneLinePerJob Then
            Consolidate = False
            IncludeNoActivityAcs = False
            NewPageFlag = 0
        End If

        ' Consolidated output posts every selected job's figures to the pseudo job code "CONS" and
        ' prints under ConsolidateReportHeading; the user name dialog must be confirmed first.
        If Consolidate Then
            ReportUserName.ShowDialog()
            ReportUserName.Dispose()
            If Not ExitOkay Then
                Call MainWrapup()
                Exit Sub
            End If
            sCrtJobCode = "CONS"
            sCrtJobName = ConsolidateReportHeading
        End If

        ' Short holding VB booleans: True is stored as -1. The Excel job budget file is read only
        ' when one is required and both its path and file name are set.
        Dim ReadChildJobFiles As Short
        If JobBudgetFileRqd = True Then
            If JOBBGTPath <> "" And JOBBGTFile <> "" Then
                JBGTUseExcel = ExcelInputFile
                ReadChildJobFiles = True
            Else
                ReadChildJobFiles = False
            End If
        Else
            ReadChildJobFiles = False
        End If

        ' At print level 1 only top-level totals are shown, so the account-number column is
        ' dropped.
        If PrintAcNbrs And PrintLevel = 1 Then PrintAcNbrs = False
        If PrintAcNbrs Then
            AcNbrTabComma = TabComma
        Else
            AcNbrTabComma = ""
        End If
        ' Any orientation other than portrait "P" or landscape "L" falls back to landscape.
        If (ReportOrientation <> "P" And ReportOrientation <> "L") Then ReportOrientation = "L"

        ' Account counters restart at zero so the API load rebuilds the account arrays from the
        ' first slot.
        TotAcSub = 0
        MaxAcSub = 0
        ' Accounts are fetched first because later stages look accounts up to decide headings,
        ' levels and income or expense handling.
        If APIDriver Then
            Dim MyAccountService As New AccountService(APIConfig, Nothing, APITokens)
            Dim GrpCol As New Collection

            'API Part 1
            Try
                ' The first page is ordered by DisplayID; further pages are followed through
                ' NextPageLink until it is Nothing. Every page is collected into GrpCol before any
                ' account is processed, so a failure on any page leaves no partially loaded
                ' account list.
                sX = "?$orderby=DisplayID"
                Dim grp = MyAccountService.GetRange(APIDataFile, sX, APICredentials)

                For Each acItem As Account In grp.Items
                    GrpCol.Add(acItem)
                Next

                While grp.NextPageLink IsNot Nothing
                    grp = MyAccountService.GetRange(APIDataFile, grp.NextPageLink.Query, APICredentials)
                    For Each acItem As Account In grp.Items
                        GrpCol.Add(acItem)
                    Next
                End While

            Catch Excp As Exception
                sX = "No accounts found"
                iMsgR = MsgBox(sX)
                Okay = False
                Exit Sub
            End Try

            'API Part 2
            For Each acct As Account In GrpCol
                ' Ac is filled as one record per account; header accounts get Type "H" and posting
                ' accounts "D", and that letter drives heading rows, zero rows and sort filtering
                ' later on.
                Ac.UID = acct.UID.ToString
                Ac.Code = acct.DisplayID
                Ac.Name = acct.Name
                Ac.Type = "D"
                If acct.IsHeader Then Ac.Type = "H"
                Ac.SubType = acct.Type
                Ac.Level = acct.Level
                Ac.ParentID = 0
                ' A top-level account has no parent, so reading ParentAccount.DisplayID throws and
                ' the parent code falls back to an empty string.
                Try
                    Ac.ParentCode = acct.ParentAccount.DisplayID
                Catch Excp As Exception
                    Ac.ParentCode = ""
                End Try
                AcExchID = 0

                ' The first character of the account code classifies the account; these string
                ' comparisons work on that single digit.
                sCrtLD = Left(Ac.Code, 1)
                CrtAcLevel = Ac.Level

                ' Level 0 accounts are never kept. Balance-sheet reports keep codes starting 1 to
                ' 3 and the others keep codes starting 4 or higher; e.g. code "2-1100" at level 2
                ' is kept only for "JCBS" or "CCBS".
                Okay = False ' Not printing acs at level 0
                If RptNo = "JCBS" Or RptNo = "CCBS" Then  'Job/Cat Balance Sheet'
                    If sCrtLD >= "1" And sCrtLD <= "3" And CrtAcLevel > 0 Then Okay = True
                Else
                    If sCrtLD >= "4" And CrtAcLevel > 0 Then Okay = True
                End If
                If Okay Then
                    ' Dt_UpdateAccounts appends the current Ac record and receives both counters
                    ' ByRef; the new subscript is then passed to SetAccountHeadings.
                    Call Dt_UpdateAccounts(TotAcSub, MaxAcSub)
                    AcSub = TotAcSub
                    Call SetAccountHeadings(AcSub, sCrtLD, Heading, HeadingNbr)
                End If
            Next
            'API Part 3
            AccountsLoadedByCode = False
            ' These flags tell shared lookup routines that the account arrays were loaded from the
            ' API in DisplayID order rather than by code.
            AccountsLoadedByID = True
            BSAcsLoaded = True  'Set this flag
            ReDim UseSub(MaxAcSub)
        End If

        If RptNo = "JBGT" Or RptNo = "JCBS" Then  'JOBS'
            sCostCentreDefn = "Job"
            ' Jobs are read only when no full job list is held yet, so repeated runs can reuse the
            ' list.
            If FullJobsHaveBeenRead = False Or TotJobSub = 0 Then
                Call ReadJobsByID(LongestJobCode)
                If EscapeKeyPressed Or Not ExitOkay Then
                    Exit Sub
                End If
            End If
            ' Sort keys built later use the job name when sorting by name, so two jobs with the
            ' same name would fall into one run of rows. The double loop counts every ordered
            ' pair, e.g. two jobs named "Fencing" give N = 2, and only the first duplicated name
            ' found is reported.
            If SortbyName Then
                N = 0
                sX = ""
                For I = 1 To TotJobSub
                    sCrtName = JobName(I)
                    For J = 1 To TotJobSub
                        If JobName(J) = sCrtName And J <> I Then
                            N = N + 1
                            If sX = "" Then sX = sCrtName
                        End If
                    Next J
                Next I
                If N > 0 Then
                    sX = "There is more than one Job with the same name '" & sX & "' " & vbCrLf
                    sX = sX & "Please ensure Jobs have different names, or else use the 'Sort By Job Number' option"
                    iMsgR = MsgBox(sX)
                    Exit Sub
                End If
            End If
        End If

        ' Categories are copied into the job arrays so every later stage can treat a category
        ' exactly like a job. FullJobsHaveBeenRead is cleared because the job arrays no longer
        ' hold jobs, forcing a fresh job read on the next job report.
        If RptNo = "CBGT" Or RptNo = "CCBS" Then  'CATEGORIES'
            sCostCentreDefn = "Category"
            Call ReadCategoriesByID(TotCatgySub, MaxCatgySub)
            FullJobsHaveBeenRead = False
            If (TotCatgySub = 0) Then
                iMsgR = MsgBox("No " & sCostCentreDefn & "s found", vbOKOnly, "No " & sCostCentreDefn & "s found")
                Call MainWrapup()
                Exit Sub
            End If
            ' The job arrays are re-dimensioned to the category counts; fields with no category
            ' equivalent, such as parent, level and dates, are left empty.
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
            'Load the 'Jobs' array from the Categories'
            For I = 1 To TotCatgySub
                JobUID(I) = CatgyUID(I)
                JobCode(I) = CatgyCode(I)
                JobName(I) = CatgyName(I)
                JobDescr(I) = CatgyDescr(I)
                ' "N" marks every category as a non-header, so the header filters in the selection
                ' list treat categories like ordinary jobs.
                JobHeader(I) = "N"   'Nothing else - maybe not needed'
                JobIsInactive(I) = CatgyIsInactive(I)
            Next
        End If

        'Needed for both Jobs and Categories'
        ReDim JobGotFigures(MaxJobSub)
        ReDim JobOpeningStock(MaxJobSub)
        ReDim JobBgtOpenStock(MaxJobSub)
        ReDim JobOneLineSub(MaxJobSub)
        ReDim JobIncAcs(MaxJobSub)
        ReDim JobExpAcs(MaxJobSub)
        ' LongestJobCode is recomputed over the current job or category list, e.g. codes "7" and
        ' "1095" give 4.
        LongestJobCode = 0
        JobsAdded = 0
        For I = 1 To TotJobSub
            If Len(JobCode(I)) > LongestJobCode Then
                LongestJobCode = Len(JobCode(I))
            End If
        Next I

        JnlRecsRead = 0
        JobRecsRead = 0

        ' When the selected range is shown with year-to-date figures, reading starts at the
        ' financial-year start: the selected range is kept in sPeriodFromYMD and sPeriodToYMD,
        ' sFromYMD is moved back, and sODBCFromDate is rebuilt from sStartYMD, e.g. "20230701"
        ' becomes "2023-07-01".
        If ShowSelectedYTD = False Then
            sPeriodFromYMD = ""
            YTDFormat = ""
        Else
            sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
            sPeriodFromYMD = sFromYMD
            sPeriodToYMD = sToYMD
            sFromYMD = sStartYMD
            YTDFormat = "SPYTD"
        End If

        If RptNo = "JBGT" Or RptNo = "JCBS" Then  'JOBS'

            ' N is the financial-year start year, stepped back one year when last-year columns are
            ' wanted. sLyODBCBeginDate is the earliest date of register rows accepted below: with
            ' sStartYMD "20230701" it is "2022-07-01" with last-year columns and "2023-07-01"
            ' without.
            N = Val(Left(sStartYMD, 4))
            If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                N = N - 1
                sLyStartYMD = N & Mid(sStartYMD, 5)
            End If
            sLyODBCBeginDate = N & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)

            If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                ' Last-year period bounds as YYYYMM one year earlier, e.g. sFromYMD "20230901"
                ' gives sLyFromYMD "202209".
                N = Val(Left(sFromYMD, 4)) - 1
                sLyFromYMD = N & Mid(sFromYMD, 5, 2)
                N = Val(Left(sToYMD, 4)) - 1
                sLyToYMD = N & Mid(sToYMD, 5, 2)
            End If

            ' Cash basis reads the transaction table instead of the job register and moves the
            ' results into the report arrays through TransferCashtoArrays.
            If CashBasis Then
                sArrayType = "T"
                sJobCatFlag = "J"  '..for ReadAPITableTrans'
                sEntryType = ""
                ReDim AryAcSrcID(TotRptSub)
                Call ReadAPITableTrans(TotArySub)
                If EscapeKeyPressed Then
                    Exit Sub
                End If
                Call TransferCashtoArrays()

                'If need month by month comparisons, reassign dates in 'Trans..' to last year
                If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                    GetActualsforLastYear = -1
                    Call SetLastYearDates(sODBCFromDate, sODBCToDate)
                    Call ReadAPITableTrans(TotArySub)
                    If EscapeKeyPressed Then
                        Exit Sub
                    End If
                    Call TransferCashtoArrays()
                End If
            End If

            ' Accrual figures come from the job register, which holds activity per account, job,
            ' year and month.
            If (Not CashBasis) Then
                RecCount = 0
                ReadingDBase.Msg.Text = "Requesting Job transactions ..."
                ReadingDBase.Show()
                AccountsLoadedByCode = False 'Get them by UID'

                Dim JobTrans As PagedCollection(Of Contracts.Version2.GeneralLedger.JobRegister)
                Dim JobService As New JobRegisterService(APIConfig, Nothing, APITokens)
                Dim GrpCol As New Collection

                'API Part 1
                PageTopV = 100
                PageSkipV = -100
                Do
                    Try
                        PageSkipV = PageSkipV + 100
                        sX = "$top=" & PageTopV & "&$skip=" & PageSkipV
                        JobTrans = JobService.GetRange(APIDataFile, sX, APICredentials)
                        If JobTrans.Items.Count = 0 Then
                            Exit Do
                        Else
                            For Each JT As Contracts.Version2.GeneralLedger.JobRegister In JobTrans.Items
                                GrpCol.Add(JT)
                            Next
                        End If
                    Catch Excp As Exception
                        sX = "Error while reading Job Transactions: " & vbCrLf
                        sX = sX & InterpretMYOBException(Excp)
                        If TimeOutError Then
                            sX = sX & "  Do you wish to continue? "
                            iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                            If iMsgR = vbNo Then
                                EscapeKeyPressed = True
                            End If
                        Else
                            MessageBox.Show(sX, "An Error has occured ")
                            EscapeKeyPressed = True
                        End If
                        If EscapeKeyPressed Then
                            ReadingDBase.Close()
                            Okay = False
                            Exit Sub
                        Else
                            PageTopV = 100
                            PageSkipV = -100
                            TimeOutError = False
                            GrpCol.Clear()
                        End If
                    End Try
                Loop

                'API Part 2'
                RecCount = 0
                ReadingDBase.Close()

                ' Each register row is posted once; the progress bar is set up on the first row
                ' with the collected count as its maximum.
                For Each Jnl As Contracts.Version2.GeneralLedger.JobRegister In GrpCol
                    If RecCount = 0 Then
                        ReadingDBase.Close()
                        Progress.PBar.Minimum = 0
                        Progress.PBar.Maximum = GrpCol.Count
                        Progress.Text = "Reading Job transactions ..."
                        Progress.Show()
                        ProgressShowing = True
                        Progress.PBar.Minimum = 0
                    End If
                    sCrtAcCode = Jnl.Account.DisplayID
                    sX = Left(sCrtAcCode, 1)
                    sCrtBGTJob = Jnl.Job.Number
                    ' Activity for accounts whose code starts with 2, 3, 4 or 8 is negated, so
                    ' those groups are reported with the opposite sign to the others. Rows with
                    ' zero activity are skipped.
                    CrtAmt = Convert.ToDouble(Jnl.Activity)
                    If sX = "2" Or sX = "3" Or sX = "4" Or sX = "8" Then CrtAmt = -CrtAmt
                    If CrtAmt <> 0 Then
                        YY = Jnl.Year
                        MM = Jnl.Month
                        sMM = CStr(MM)
                        If Len(sMM) = 1 Then sMM = "0" & sMM
                        ' sXDate is the first of the row's month in day/month/year form, e.g. year
                        ' 2023 month 9 gives "01/09/2023". The filter compares dates as strings,
                        ' which orders correctly only because year and month are zero-padded in
                        ' the same year-month-day layout as the bounds.
                        sXDate = "01/" & sMM & "/" & YY
                        sX1 = YY & "-" & sMM & "-" & sDD
                        If sX1 >= sLyODBCBeginDate And sX1 <= sODBCToDate Then
                            ' ProcessJobValues places the amount into the report row for this
                            ' account and job, using the date to choose the period, year-to-date
                            ' or last-year columns.
                            Call ProcessJobValues(sCrtAcCode, sCrtBGTJob, sXDate, CrtAmt)
                        End If
                    End If
                    RecCount = RecCount + 1
                    Progress.PBar.Value = RecCount
                    ' DoEvents lets the progress form process input so EscapeKeyPressed can stop
                    ' the loop between rows.
                    Application.DoEvents()
                    If EscapeKeyPressed Then
                        Exit For
                    End If

                Next
                '' END OF API
            End If
            ' The progress form is closed before the Escape check so it is not left open when the
            ' report stops.
            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If

            ReadingDBase.Close()
            If EscapeKeyPressed Then Exit Sub
        End If

        ' Category figures follow the same shape as jobs: work out last-year bounds, then read
        ' cash transactions or the category register.
        If RptNo = "CBGT" Or RptNo = "CCBS" Then  'Cat figures all put through Jnls'

            ' Year-month forms of the period bounds, e.g. "20230901" gives "202309".
            sFromYM = Left(sFromYMD, 6)
            sToYM = Left(sToYMD, 6)

            Progress.PBar.Minimum = 0
            JobRecsRead = 0
            RecCount = 0

            N = Val(Left(sStartYMD, 4))
            If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                N = N - 1
                sLyStartYMD = N & Mid(sStartYMD, 5, 2)
            End If
            sLyODBCBeginDate = N & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)

            If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                N = Val(Left(sFromYMD, 4)) - 1
                sLyFromYMD = N & Mid(sFromYMD, 5, 2)
                N = Val(Left(sToYMD, 4)) - 1
                sLyToYMD = N & Mid(sToYMD, 5, 2)
            End If

            If CashBasis Then
                ''READ ALL TRANSACTIONS, AND ASSIGN TO ARRAY UNLESS JOURNALS HAVE SELECTED.
                sJobCatFlag = "C"  '..for ReadAPITableTrans'
                ReDim AryAcSrcID(TotRptSub)
                sArrayType = "T"
                sEntryType = ""
                Call ReadAPITableTrans(TotArySub)
                If EscapeKeyPressed Then
                    Exit Sub
                End If
                Call TransferCashtoArrays()

                'If need month by month comparisons, reassign dates in 'Trans..' to last year
                If IncludeLastYTDANN Or IncludeLastMTHYTD Then
                    GetActualsforLastYear = -1
                    Call SetLastYearDates(sODBCFromDate, sODBCToDate)
                    Call ReadAPITableTrans(TotArySub)
                    If EscapeKeyPressed Then
                        Exit Sub
                    End If
                    Call TransferCashtoArrays()
                End If
            End If

            If (Not CashBasis) Then

                RecCount = 0
                ReadingDBase.Msg.Text = "Requesting Category transactions ..."
                ReadingDBase.Show()

                Dim GotCatBal As PagedCollection(Of Contracts.Version2.GeneralLedger.CategoryRegister)
                Dim CategService As New CategoryRegisterService(APIConfig, Nothing, APITokens)
                Dim GrpCol As New Collection

                'Call to API
                Try
                    ' The category register is read with an empty query and paged through
                    ' NextPageLink until none is returned. Any failure reports that no category
                    ' rows were found and ends the report without MainWrapup.
                    GotCatBal = CategService.GetRange(APIDataFile, "", APICredentials)
                    For Each grpItem As Contracts.Version2.GeneralLedger.CategoryRegister In GotCatBal.Items
                        GrpCol.Add(grpItem)
                    Next

                    'Now read from next page if required
                    While GotCatBal.NextPageLink IsNot Nothing
                        GotCatBal = CategService.GetRange(APIDataFile, GotCatBal.NextPageLink.Query, APICredentials)
                        For Each grpItem As Contracts.Version2.GeneralLedger.CategoryRegister In GotCatBal.Items
                            GrpCol.Add(grpItem)
                        Next
                    End While

                Catch Excp As Exception
                    sX = "No Category transactions found"
                    iMsgR = MsgBox(sX)
                    Okay = False
                    ReadingDBase.Close()
                    Exit Sub
                End Try

                'API Part 2'
                RecCount = 0
                ReadingDBase.Close()

                For Each catItem As Contracts.Version2.GeneralLedger.CategoryRegister In GrpCol
                    If RecCount = 0 Then
                        ReadingDBase.Close()
                        Progress.PBar.Minimum = 0
                        Progress.PBar.Maximum = GrpCol.Count
                        Progress.Text = "Reading Category transactions ..."
                        Progress.Show()
                        ProgressShowing = True
                        Progress.PBar.Minimum = 0
                    End If

                    ' The category's DisplayID takes the place of the job number, so
                    ' ProcessJobValues can file category rows exactly like job rows.
                    sCrtBGTJob = catItem.Category.DisplayID
                    sCrtAcCode = catItem.Account.DisplayID
                    CrtAmt = catItem.Activity
                    sX = Left(sCrtAcCode, 1)
                    ' Profit-and-loss category reports keep codes starting 4 or higher and the
                    ' balance-sheet report keeps codes up to 3, matching the account filter used
                    ' on load. The sign change is applied before the range test, so it affects
                    ' only rows that are kept.
                    Okay = True
                    If RptNo = "CBGT" And sX < "4" Then Okay = False   'ONLY these levels needed'
                    If RptNo = "CCBS" And sX > "3" Then Okay = False
                    If sX = "2" Or sX = "3" Or sX = "4" Or sX = "8" Then CrtAmt = -CrtAmt
                    If Okay Then
                        YY = catItem.Year
                        MM = catItem.Month
                        sMM = CStr(MM)
                        If Len(sMM) = 1 Then sMM = "0" & sMM
                        sXDate = "01/" & sMM & "/" & YY
                        sX1 = YY & "-" & sMM & "-" & sDD
                        If sX1 >= sLyODBCBeginDate And sX1 <= sODBCToDate Then
                            Call ProcessJobValues(sCrtAcCode, sCrtBGTJob, sXDate, CrtAmt)
                            ' These flags record that at least one category row fell inside the
                            ' accepted dates.
                            JobRecsRead = True
                            ValidJob = True
                        End If
                    End If
                    RecCount = RecCount + 1
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                    If EscapeKeyPressed Then
                        Exit For
                    End If
                Next
            End If
        End If

        ' Shared clean-up for both job and category reading, so no progress form outlives the
        ' read.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ReadingDBase.Close()
        If EscapeKeyPressed Then
            Exit Sub
        End If

        'Some stock Job accounts only available via input file'
        If ReadChildJobFiles Then
            If JBGTUseExcel Then
                Call JBGT_ReadExcelJobFile(RptAcCode, RptAcSub, RptJobCode, RptJobSub, RptAct12Mths, RptBgt12Mths, BudgetsFound, JBGTFileOkay)
                If Not JBGTFileOkay Then
                    Call MainWrapup()
                    Exit Sub
                End If
            End If
        Else
            JobRecsRead = 0 ' - need to check if get figures from file at end
            If RptNo = "JBGT" Or RptNo = "JCBS" Then
                JBGT_GetJobBudgets()
            End If
        End If

        'YELLOW: Need to set this flag'
        If Not FiguresFound And BudgetsFound = 0 Then
            iMsgR = MsgBox("No " & sCostCentreDefn & " figures found within date range", vbOKOnly, "No " & sCostCentreDefn & "s found")
            Call MainWrapup()
            Exit Sub
        End If

        'Where more than one Stock Account gets for same job (i.e. Opening Stock) - ignore all but 1095'
        If UseStockAccounts Then
            For iSub = 1 To TotRptSub
                JobSub = RptJobSub(iSub)
                sCrtAcCode = RptAcCode(iSub)
                If sCrtAcCode = OpeningStockAc Then
                    RptActYtd(iSub) = JobOpeningStock(JobSub)
                    RptBgtYtd(iSub) = JobBgtOpenStock(JobSub)
                    RptBgtTot(iSub) = JobBgtOpenStock(JobSub)
                End If
            Next
        End If

        'Sum each sub - used later to decide if items get printed'
        For iSub = 1 To TotRptSub
            TempTot = 0
            TempTot = TempTot + RptActPd(iSub)
            TempTot = TempTot + RptActYtd(iSub)
            TempTot = TempTot + RptBgtPd(iSub)
            TempTot = TempTot + RptBgtYtd(iSub)
            TempTot = TempTot + RptBgtTot(iSub)
            If IncludeLastYTDANN Then
                TempTot = TempTot + RptLyYtd(iSub)
                TempTot = TempTot + RptLyAnn(iSub)
            ElseIf IncludeLastMTHYTD Then
                TempTot = TempTot + RptLyPd(iSub)
                TempTot = TempTot + RptLyYtd(iSub)
                TempTot = TempTot + RptLyAnn(iSub)
            End If
            ' A non-zero Double converts to True, so any non-zero total marks the job.
            If TempTot Then
                JobSub = RptJobSub(iSub)
                JobGotFigures(JobSub) = True
            End If

            'Do for each line with activity'
            If UseJobHeaders And TempTot <> 0 Then
                Do
                    sXJobCode = JobParentCode(JobSub)  'YELLOW-get all coz maybe be multiple levels'
                    If sXJobCode = "" Then
                        Exit Do
                    End If
                    JobSub = 0 'YELLOW-arrays must be sorted by code to use Bin search'
                    For I = 1 To TotJobSub
                        If sXJobCode = JobCode(I) Then
                            JobSub = I
                            Exit For
                        End If
                    Next
                    If JobSub > 0 Then
                        sCrtAcCode = RptAcCode(iSub)
                        sCrtJobCode = JobCode(JobSub)
                        sConsFlag = "" 'YELLOW'
                        Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                        RptActPd(RptSub) = RptActPd(RptSub) + RptActPd(iSub)
                        RptActYtd(RptSub) = RptActYtd(RptSub) + RptActYtd(iSub)
                        RptBgtPd(RptSub) = RptBgtPd(RptSub) + RptBgtPd(iSub)
                        RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + RptBgtYtd(iSub)
                        RptBgtTot(RptSub) = RptBgtTot(RptSub) + RptBgtTot(iSub)
                        RptLyPd(RptSub) = RptLyPd(RptSub) + RptLyPd(iSub)
                        RptLyYtd(RptSub) = RptLyYtd(RptSub) + RptLyYtd(iSub)
                        RptLyAnn(RptSub) = RptLyAnn(RptSub) + RptLyAnn(iSub)
                        ' JobManager is reused as a marker: cleared here for jobs that received
                        ' rolled-up figures, and set to "COMBO" for combined-code jobs below.
                        JobManager(JobSub) = ""  'Reset this flag - used to identify when figures changed'
                        JobGotFigures(JobSub) = True
                    End If
                Loop
            End If
            'For 1095-01 etc - add all to Heading 0-1095 etc'
            If CombineSubCodes And TempTot <> 0 Then
                JobSub = RptJobSub(iSub)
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
                    Next

                    If JobSub = 0 Then
                        sCrtJobCode = JobCode(TotJobSub) + 1
                        Call AddNewCombinedJob(sCrtJobCode, sCrtJobName)
                        JobSub = TotJobSub
                    End If
                    sCrtJobCode = sCrtJobCode
                    sCrtAcCode = RptAcCode(iSub)
                    sConsFlag = ""
                    Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                    RptActPd(RptSub) = RptActPd(RptSub) + RptActPd(iSub)
                    RptActYtd(RptSub) = RptActYtd(RptSub) + RptActYtd(iSub)
                    RptBgtPd(RptSub) = RptBgtPd(RptSub) + RptBgtPd(iSub)
                    RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + RptBgtYtd(iSub)
                    RptBgtTot(RptSub) = RptBgtTot(RptSub) + RptBgtTot(iSub)
                    RptLyPd(RptSub) = RptLyPd(RptSub) + RptLyPd(iSub)
                    RptLyYtd(RptSub) = RptLyYtd(RptSub) + RptLyYtd(iSub)
                    RptLyAnn(RptSub) = RptLyAnn(RptSub) + RptLyAnn(iSub)
                    JobManager(JobSub) = "COMBO"  'Set this flag to identify added line'
                    JobGotFigures(JobSub) = True
                End If
            End If
        Next

        ' The selection list is rebuilt from jobs that have figures. With job headers only header
        ' jobs ("Y") are listed, otherwise only non-header jobs; AryTBItemSelected and TickBoxUID
        ' are sized to the job count so the dialog can record the choices by job subscript.
        ReDim AryTBItemSelected(TotJobSub)
        ReDim TickBoxUID(TotJobSub)

        FilterTickBoxes.CurrentArray = "JBGT"
        FilterTickBoxes.Text = JobDefinition

        sX = "Select your " & JobDefinition
        If Consolidate Then sX = sX & " for Consolidation"
        FilterTickBoxes.LblHeading.Text = sX

        FilterTickBoxes.LstGroup.Items.Clear()
        For iSub = 1 To TotJobSub
            If JobGotFigures(iSub) Then
                Okay = False
                If UseJobHeaders Then
                    If JobHeader(iSub) = "Y" Then
                        Okay = True
                    End If
                Else
                    If JobHeader(iSub) <> "Y" Then
                        Okay = True
                    End If
                End If
                If CombineSubCodes And JobManager(iSub) <> "COMBO" Then
                    Okay = False
                End If
                If UserIsEvvovik Then
                    If Left(JobCode(iSub), 2) = "90" Then
                        Okay = False
                    End If
                End If
                If Okay Then
                    sCrtJobName = JobCode(iSub) & " - " & JobName(iSub)
                    ' Each list item carries its job subscript, so a choice maps straight back to
                    ' the job arrays.
                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(sCrtJobName, iSub))
                    TickBoxUID(iSub) = JobUID(iSub)
                End If
            End If
        Next
        FilterTickBoxes.TotTBSub = TotJobSub  'set no of Tick Box array items '
        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.Showing = True

        ' The load handler is called directly so the list is prepared with CanPreSelect and the
        ' counts above before the dialog is shown.
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()

        If Not ExitOkay Then
            Call MainWrapup()
            Exit Sub
        End If

        ' With a single job chosen, NewPageFlag is set to -1; that also skips the closing job
        ' summary, because Not -1 is 0.
        If NbrSelected = 1 Then
            NewPageFlag = -1
        End If

        ' Account names are indented by three spaces unless the user preference turns indents off.
        If Preferences.NoAccountIndents Then
            sAcInDent = ""
        Else
            sAcInDent = Space(3)
        End If

        'For Heading line - modified also below for column width'
        AcNameLen = 28
        If PrintAcNbrs Then
            AcCol = 2
        Else
            AcCol = 1
        End If

        'Calculate starting column for 'Actual PD/Actual YTD/Budget PD/Budget YTD etc
        If IncludeVarPercent = 0 Then
            N = 15
        Else
            N = 8
        End If

        If IncludeLastMTHYTD Then
            N = 10
            NbrWdth = NbrWdth - 1
        End If

        'Create a string with the col letter for actual PD, Actual YTD etc '
        sAlphaCols = "ABCDEFGHIJKLMNOPQRSTU"
        If IncludeMonths Then
            ActPdCol = AcCol + 1
            sActPdCol = Mid(sAlphaCols, ActPdCol, 1)
            BgtPdCol = ActPdCol + 1
            sBgtPdCol = Mid(sAlphaCols, BgtPdCol, 1)
            VarPdCol = BgtPdCol + 1
            sVarPdCol = Mid(sAlphaCols, VarPdCol, 1)
            If IncludeVarPercent Then
                PcnPdCol = VarPdCol + 1
                sPcnPdCol = Mid(sAlphaCols, PcnPdCol, 1)
                NextTab = PcnPdCol + 2
            Else
                NextTab = VarPdCol + 2
            End If
            ActYtdCol = NextTab
            sActYtdCol = Mid(sAlphaCols, ActYtdCol, 1)
            BgtYtdCol = ActYtdCol + 1
            sBgtYtdCol = Mid(sAlphaCols, BgtYtdCol, 1)
            VarYtdCol = BgtYtdCol + 1
            sVarYtdCol = Mid(sAlphaCols, VarYtdCol, 1)
            PcnYtdCol = VarYtdCol + 1
            sPcnYtdCol = Mid(sAlphaCols, PcnYtdCol, 1)
            BgtAnnCol = PcnYtdCol + 1
            sBgtAnnCol = Mid(sAlphaCols, BgtAnnCol, 1)
            If IncludeVarPercent Then
                PcnAnnCol = BgtAnnCol + 1
                sPcnAnnCol = Mid(sAlphaCols, PcnAnnCol, 1)
                NextTab = PcnAnnCol + 1
            Else
                NextTab = BgtAnnCol + 1
            End If
            ' If both last-year options are set, the last-month block is assigned second, so it
            ' decides LyYtdCol and LyAnnCol.
            If IncludeLastYTDANN Then
                LyYtdCol = NextTab
                sLyYtdCol = Mid(sAlphaCols, LyYtdCol, 1)
                LyAnnCol = LyYtdCol + 1
                sLyAnnCol = Mid(sAlphaCols, LyAnnCol, 1)
            End If
            If IncludeLastMTHYTD Then
                LyMthCol = NextTab
                sLyMthCol = Mid(sAlphaCols, LyMthCol, 1)
                LyYtdCol = LyMthCol + 1
                sLyYtdCol = Mid(sAlphaCols, LyYtdCol, 1)
                LyAnnCol = LyYtdCol + 1
                sLyAnnCol = Mid(sAlphaCols, LyAnnCol, 1)
            End If
        Else
            ' Without period columns the year-to-date block starts right after the account column,
            ' e.g. with AcCol 1: actual B, budget C, variance D, percent E and annual budget F.
            ActYtdCol = AcCol + 1
            sActYtdCol = Mid(sAlphaCols, ActYtdCol, 1)
            BgtYtdCol = AcCol + 2
            sBgtYtdCol = Mid(sAlphaCols, BgtYtdCol, 1)
            VarYtdCol = AcCol + 3
            sVarYtdCol = Mid(sAlphaCols, VarYtdCol, 1)
            PcnYtdCol = AcCol + 4
            BgtAnnCol = AcCol + 5
            sBgtAnnCol = Mid(sAlphaCols, BgtAnnCol, 1)
            If IncludeVarPercent Then
                PcnAnnCol = AcCol + 6
                NextTab = PcnAnnCol + 1
            Else
                NextTab = BgtAnnCol + 1
            End If
            If IncludeLastYTDANN Then
                LyYtdCol = NextTab
                sLyYtdCol = Mid(sAlphaCols, LyYtdCol, 1)
                LyAnnCol = LyYtdCol + 1
                sLyAnnCol = Mid(sAlphaCols, LyAnnCol, 1)
            End If
            If IncludeLastMTHYTD Then
                LyMthCol = NextTab
                sLyMthCol = Mid(sAlphaCols, LyMthCol, 1)
                LyYtdCol = LyMthCol + 1
                sLyYtdCol = Mid(sAlphaCols, LyYtdCol, 1)
                LyAnnCol = LyYtdCol + 1
                sLyAnnCol = Mid(sAlphaCols, LyAnnCol, 1)
            End If
        End If

        ' LeftXLCol and RightXLCol bound the figure columns; the final double underline is drawn
        ' across this range.
        If IncludeMonths Then
            LeftXLCol = ActPdCol
        Else
            LeftXLCol = ActYtdCol
        End If
        If (IncludeVarPercent = False) Then
            RightXLCol = BgtAnnCol
        Else
            RightXLCol = PcnAnnCol
        End If
        If IncludeLastMTHYTD Or IncludeLastYTDANN Then RightXLCol = LyAnnCol

        ' Line counts per page depend on font size: the default 9 point gives 70 portrait and 50
        ' landscape lines. Sizes outside 7 to 12 leave PTLines at zero, and preset counts are kept
        ' as they are.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines = 0 Then
            If BodyFont = 7 Then
                PTLines = 80
                LSLines = 63
            End If
            If BodyFont = 8 Then
                PTLines = 75
                LSLines = 58
            End If
            If BodyFont = 9 Then
                PTLines = 70
                LSLines = 50
            End If
            If BodyFont = 10 Then
                PTLines = 65
                LSLines = 48
            End If
            If BodyFont = 11 Then
                PTLines = 60
                LSLines = 43
            End If
            If BodyFont = 12 Then
                PTLines = 55
                LSLines = 38
            End If
        End If

        'If ran OK, let's go to print or file'

        'Getting EXCEL file name in advance'
        If PrintToFile Then
            OutputFileType = "EXCEL"
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            Call OpenExcelFile(XLAPP, XLWB, XLWS, ReportOrientation)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = 0
        End If

        'Binary search also used for 'Mths Array' so need INTEGER subs

        'Convert 'any' combined account lines to individual lines'
        If Consolidate Then
            'Posting Totals to Parents could have resulted in same account being posted from 2 or more subsidiary Parents' Child acs
            'So, Value should be reset to 0 at next level here (250000) and values added up to it (from 5000 & 1800 etc)
            For iSub = 1 To TotRptSub
                If iSub = 1 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotRptSub 'show progress'
                    Progress.Text = "Consolidating ..."
                    Progress.Show()
                    ProgressShowing = True
                End If
                sXJob = UCase(RptJobCode(iSub))
                If RptJobCons(iSub) <> "C" Then
                    'Confirm against job arrays'
                    Okay = False
                    JobSub = 0
                    For I = 1 To TotJobSub
                        ' Job codes are compared in upper case, and only jobs ticked in the
                        ' selection list are consolidated.
                        If UCase(JobCode(I)) = sXJob And AryTBItemSelected(I) Then
                            Okay = True
                            JobSub = I
                            Exit For
                        End If
                    Next I

                    If Okay Then
                        sCrtAcCode = RptAcCode(iSub)
                        sCrtJobCode = "CONS"
                        sConsFlag = "C"
                        Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                        RptActPd(RptSub) = RptActPd(RptSub) + RptActPd(iSub)
                        RptActYtd(RptSub) = RptActYtd(RptSub) + RptActYtd(iSub)
                        RptBgtPd(RptSub) = RptBgtPd(RptSub) + RptBgtPd(iSub)
                        RptBgtYtd(RptSub) = RptBgtYtd(RptSub) + RptBgtYtd(iSub)
                        RptBgtTot(RptSub) = RptBgtTot(RptSub) + RptBgtTot(iSub)
                        If IncludeLastYTDANN Then
                            RptLyYtd(RptSub) = RptLyYtd(RptSub) + RptLyYtd(iSub)
                            RptLyAnn(RptSub) = RptLyAnn(RptSub) + RptLyAnn(iSub)
                        ElseIf IncludeLastMTHYTD Then
                            RptLyPd(RptSub) = RptLyPd(RptSub) + RptLyPd(iSub)
                            RptLyYtd(RptSub) = RptLyYtd(RptSub) + RptLyYtd(iSub)
                            RptLyAnn(RptSub) = RptLyAnn(RptSub) + RptLyAnn(iSub)
                        End If
                    End If

                End If
                Progress.PBar.Value = iSub 'show progress'
                Application.DoEvents()


            Next iSub
        End If


        ' Heading accounts get "CONS" rows appended directly, without a lookup, so one heading can
        ' have several such rows; the first-occurrence check with UseSub when building sort keys
        ' keeps only one.
        TempSub = TotRptSub
        'ALSO NEED TO CHANGE TO CONSOLIDATE HEADERS - ELSE WILL USE ORIGINAL PARENT ACCOUNT VALUES'
        If Consolidate Then
            For AcSub = 1 To TotAcSub
                If AcType(AcSub) = "H" Then
                    TotRptSub = TotRptSub + 1
                    If TotRptSub > MaxRptSub Then
                        Call IncreaseMainArrays(MaxRptSub)
                    End If
                    RptAcCode(TotRptSub) = AcCode(AcSub)
                    RptJobCode(TotRptSub) = "CONS"
                    RptJobCons(TotRptSub) = "C"
                End If
            Next
        End If

        'At this point, for reports other than Consolidated, 
        'go thru every job, and every account, and insert zero value lines'
        Dim ZeroLinesDone As Boolean
        ' For ordinary reports, every selected job gets a row for each heading account that lacks
        ' one, so headings print even where a job has no figures below them. The search over all
        ' rows runs for each job and heading, so its cost grows with jobs × accounts × rows.
        If Not Consolidate And Not OneLinePerJob Then
            'This section just inserts Zero lines for those acs without trans for selected jobs
            For JobSub = 1 To TotJobSub
                If AryTBItemSelected(JobSub) Then
                    sCrtJobCode = UCase(JobCode(JobSub))
                    sConsFlag = ""
                    For AcSub = 1 To TotAcSub
                        If AcType(AcSub) = "H" Then
                            J = 0
                            For iSub = 1 To TotRptSub
                                If RptAcCode(iSub) = AcCode(AcSub) And UCase(RptJobCode(iSub)) = sCrtJobCode Then
                                    J = iSub
                                    Exit For
                                End If
                            Next
                            If J = 0 Then
                                TotRptSub = TotRptSub + 1
                                If TotRptSub > MaxRptSub Then
                                    Call IncreaseMainArrays(MaxRptSub)
                                End If
                                RptAcCode(TotRptSub) = AcCode(AcSub)
                                RptJobCode(TotRptSub) = sCrtJobCode
                                RptJobCons(TotRptSub) = sConsFlag
                                RptJobSub(TotRptSub) = JobSub
                            End If
                        End If
                    Next
                    ZeroLinesDone = False
                End If
            Next JobSub
        End If

        Dim CalcValue As Short
        ' One line per job: a summary row with account code "0-0000" and flag "S" is created for
        ' each selected job, and its subscript is kept in JobOneLineSub for the summing pass
        ' below.
        If OneLinePerJob Then      'See NOTES Below for Subtotals'

            For iSub = 1 To TotJobSub
                If AryTBItemSelected(iSub) Then
                    sCrtJobCode = UCase(JobCode(iSub))
                    JobSub = iSub
                    sCrtAcCode = "0-0000"
                    sConsFlag = "S"
                    Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                    JobOneLineSub(JobSub) = RptSub
                End If
            Next

            ReDim JobIncAcs(TotJobSub)
            ReDim JobExpAcs(TotJobSub)

            'NEXT - GO THRU RptArray - ADDING UP SUBTOTALS INTO ONE LINE HEADER'
            For RptSub = 1 To TotRptSub
                sConsFlag = RptJobCons(RptSub)
                If sConsFlag <> "S" Then    'Skip Job Subtotal lines'
                    sXJob = UCase(RptJobCode(RptSub))
                    JobSub = RptJobSub(RptSub)
                    JobHdrSub = JobSub
                    ' With job headers, rows of header jobs and of jobs with no parent are
                    ' skipped, and child rows are posted to their parent's summary row. The parent
                    ' is found with BinarySearch, which needs JobCode sorted by code.
                    If UseJobHeaders Then
                        If JobHeader(JobSub) = "Y" Then
                            GoTo SkipToNextSub
                        End If
                        sXJobCode = JobParentCode(JobSub)  'NOTE: May have multiple levels'
                        If JobParentCode(JobSub) <> "" Then
                            JobSub = BinarySearch(JobCode, sXJobCode, TotJobSub)
                            JobHdrSub = JobSub
                        Else
                            GoTo SkipToNextSub
                        End If
                    End If
                    CalcValue = JobOneLineSub(JobSub)
                    sCrtAcCode = RptAcCode(RptSub)
                    Call FindAccountSub_FromCodeLoop(sCrtAcCode, sCrtAcName)
                    sCrtLD = Left(sCrtAcCode, 1)
                    If sCrtLD = "4" Or sCrtLD = "8" Then 'Income accts (incl Other)'
                        RptActPd(CalcValue) = RptActPd(CalcValue) + RptActPd(RptSub)
                        RptActYtd(CalcValue) = RptActYtd(CalcValue) + RptActYtd(RptSub)
                        RptBgtPd(CalcValue) = RptBgtPd(CalcValue) + RptBgtPd(RptSub)
                        RptBgtYtd(CalcValue) = RptBgtYtd(CalcValue) + RptBgtYtd(RptSub)
                        RptBgtTot(CalcValue) = RptBgtTot(CalcValue) + RptBgtTot(RptSub)
                        If IncludeLastYTDANN Then
                            RptLyYtd(CalcValue) = RptLyYtd(CalcValue) + RptLyYtd(RptSub)
                            RptLyAnn(CalcValue) = RptLyAnn(CalcValue) + RptLyAnn(RptSub)
                        ElseIf IncludeLastMTHYTD Then
                            RptLyPd(CalcValue) = RptLyPd(CalcValue) + RptLyPd(RptSub)
                            RptLyYtd(CalcValue) = RptLyYtd(CalcValue) + RptLyYtd(RptSub)
                            RptLyAnn(CalcValue) = RptLyAnn(CalcValue) + RptLyAnn(RptSub)
                        End If
                        JobIncAcs(JobHdrSub) = JobIncAcs(JobHdrSub) + 1
                    Else
                        RptActPd(CalcValue) = RptActPd(CalcValue) - RptActPd(RptSub)
                        RptActYtd(CalcValue) = RptActYtd(CalcValue) - RptActYtd(RptSub)
                        RptBgtPd(CalcValue) = RptBgtPd(CalcValue) - RptBgtPd(RptSub)
                        RptBgtYtd(CalcValue) = RptBgtYtd(CalcValue) - RptBgtYtd(RptSub)
                        RptBgtTot(CalcValue) = RptBgtTot(CalcValue) - RptBgtTot(RptSub)
                        If IncludeLastYTDANN Then
                            RptLyYtd(CalcValue) = RptLyYtd(CalcValue) - RptLyYtd(RptSub)
                            RptLyAnn(CalcValue) = RptLyAnn(CalcValue) - RptLyAnn(RptSub)
                        ElseIf IncludeLastMTHYTD Then
                            RptLyPd(CalcValue) = RptLyPd(CalcValue) - RptLyPd(RptSub)
                            RptLyYtd(CalcValue) = RptLyYtd(CalcValue) - RptLyYtd(RptSub)
                            RptLyAnn(CalcValue) = RptLyAnn(CalcValue) - RptLyAnn(RptSub)
                        End If
                        JobExpAcs(JobHdrSub) = JobExpAcs(JobHdrSub) + 1
                    End If
SkipToNextSub:
                End If

            Next
        End If


        ''OK, finally insert 'No Activity' lines if required - first for Consolidation'
        sConsFlag = "" 'Reset this flag'

        ' No-activity rows: each account in the report's range and within PrintLevel gets a row,
        ' once under "CONS" when consolidating or once per selected job otherwise, so the sort and
        ' print stages only need to scan the report arrays.
        If IncludeNoActivityAcs Then
            If Consolidate Then
                'User wants 'No Activity' lines to show - need to add to JobList what they may have missed'
                'This is so that only one list needs to be scanned at 'print' time'
                For AcSub = 1 To TotAcSub
                    sCrtAcCode = AcCode(AcSub)
                    If RptNo = "JCBS" Or RptNo = "CCBS" Then  'Job/Cat Balance Sheet'
                        If Left(sCrtAcCode, 1) > "3" Then Continue For
                    Else
                        If Left(sCrtAcCode, 1) < "4" Then Continue For
                    End If
                    If AcLevel(AcSub) > PrintLevel Then Continue For

                    'NOTE: Need to do this because Cat Bkdn will leave out in Categories not used in CCBS report
                    sCrtJobCode = "CONS"  'YELLOW - just add a line for the Grand Totals'
                    sConsFlag = "C"
                    Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)

                Next AcSub
            Else
                'THEN CHECK AGAINST EACH JOB SORTED FOR BUDGETS/ACTUALS
                'This is so that only one list needs to be scanned at 'print' time'
                For JobSub = 1 To TotJobSub

                    If JobSub = 1 Then
                        Progress.PBar.Minimum = 0
                        Progress.PBar.Maximum = TotJobSub 'show progress'
                        Progress.Text = "Including all accounts ..."
                        Progress.Show()
                        ProgressShowing = True
                    End If

                    If AryTBItemSelected(JobSub) Then
                        'Added 20/4/09 - else leaving out the 'Unallocated job numbers
                        sCrtJobCode = UCase(JobCode(JobSub))
                        For AcSub = 1 To TotAcSub
                            sCrtAcCode = AcCode(AcSub)
                            If RptNo = "JCBS" Or RptNo = "CCBS" Then  'Job/Cat Balance Sheet'
                                If Left(sCrtAcCode, 1) > "3" Then Continue For
                            Else
                                If Left(sCrtAcCode, 1) < "4" Then Continue For
                            End If
                            If AcLevel(AcSub) > PrintLevel Then Continue For
                            Call JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                        Next AcSub
                    End If

                    Progress.PBar.Value = JobSub 'show progress'
                    Application.DoEvents()

                Next JobSub
            End If
        End If

        'And the 'No Activity' Lines are added!
        'NOTE: Sort this smaller Array BEFORE printing

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        'Sort Report array not by Job code, but as specified - Jobs should be in apropriate sequence in Job array
        'Need a Sort Array (?) length = 40 long:
        '25 bytes description, 6 acode, 5 bytes sub
        Dim SortOk As Short
        ' Each sort key is SortLen 36 characters: job code or name in 1 to 25, account code in 26
        ' to 31, row subscript in 32 to 36. E.g. job "1095", account "4-1000", row 17 gives "1095"
        ' padded to 25, then "4-1000", then "17". Account codes longer than six characters are
        ' cut, and subscripts must fit in five digits.
        SortLen = 36
        TotSortRecs = 0
        ReDim SortArray(TotRptSub)
        For iSub = 1 To TotRptSub
            JobSub = RptJobSub(iSub)
            sXJob = Left(UCase(RptJobCode(iSub)), 25)
            sCrtJobName = Left(JobName(JobSub), 25)
            ' SortOk decides which rows are printed: consolidated reports keep only "C" rows,
            ' others keep rows of ticked jobs. Summary rows ("S") need one-line mode, plain rows
            ' need neither consolidation nor one-line mode, and combining keeps only "COMBO" jobs.
            SortOk = 0
            If Consolidate Then
                If RptJobCons(iSub) = "C" Then SortOk = True
                sCrtJobName = "CONS"
            Else
                'All others'
                For I = 1 To TotJobSub
                    If UCase(JobCode(I)) = sXJob Then
                        If AryTBItemSelected(I) Then
                            SortOk = True
                            Exit For
                        End If
                    End If
                Next
            End If
            'Redundant ?
            If RptJobCons(iSub) = "C" And Not Consolidate Then SortOk = False
            If RptJobCons(iSub) = "S" And Not OneLinePerJob Then SortOk = False
            If RptJobCons(iSub) = "" And (Consolidate Or OneLinePerJob) Then SortOk = False
            If CombineSubCodes And JobManager(JobSub) <> "COMBO" Then SortOk = False
            If JobSub = 0 And Not Consolidate Then SortOk = False 'Account lines brought thru - takes too long to sort'
            If UserIsEvvovik Then  'Do for revenue lines only -
                If Left(sXJob, 2) = "90" Then SortOk = False
            End If
            ' Heading rows are kept, but when consolidating only the first one per account. Detail
            ' rows are kept if any printed column is non-zero; all-zero rows are kept only when
            ' no-activity accounts are wanted. UseSub is shared across jobs, so each all-zero
            ' account is kept only for the first row that reaches it.
            If SortOk Then
                If Not OneLinePerJob Then
                    'Just used to identify if account is an income or expense account'
                    sCrtAcCode = RptAcCode(iSub)
                    Call FindAccountSub_FromCodeLoop(sCrtAcCode, sCrtAcName)
                    RptAcSub(iSub) = AcSub
                End If
                If AcType(AcSub) = "H" Then
                    If Consolidate Then
                        'Limit to first occurrence only, else everything gets duplicated
                        If (SortOk And (UseSub(AcSub) = False)) Then
                            UseSub(AcSub) = True
                        Else
                            SortOk = False
                        End If
                    End If
                Else  'Account NOT a Heading account'
                    If Consolidate Then
                        'Only want Accounts not moved
                    Else
                        If RptActPd(iSub) <> 0 Or RptActYtd(iSub) <> 0 Or RptBgtPd(iSub) <> 0 Then
                            'Do nothing
                        ElseIf RptBgtYtd(iSub) <> 0 Or RptBgtTot(iSub) <> 0 Then
                            'Do nothing
                        ElseIf IncludeLastYTDANN And (RptLyYtd(iSub) <> 0 Or RptLyAnn(iSub) <> 0) Then
                            'Do nothing
                        ElseIf IncludeLastMTHYTD And (RptLyPd(iSub) <> 0 Or RptLyYtd(iSub) <> 0 Or RptLyAnn(iSub) <> 0) Then
                            'Do nothing
                        Else
                            If IncludeNoActivityAcs Then
                                If UseSub(AcSub) = False Then
                                    UseSub(AcSub) = True
                                Else
                                    SortOk = False
                                End If
                            Else
                                SortOk = False
                            End If

                        End If
                    End If
                End If
            End If
            If SortOk Then
                ' The key stores the report subscript, not the account code, so after sorting the
                ' row is found again by reading the last five characters.
                sXSub = iSub      'Sub in ORDER not CODE!!

                TotSortRecs = TotSortRecs + 1
                SortArray(TotSortRecs) = Space(SortLen)
                If SortbyName Then
                    Mid(SortArray(TotSortRecs), 1, 25) = sCrtJobName
                Else
                    Mid(SortArray(TotSortRecs), 1, 25) = sXJob
                End If
                Mid(SortArray(TotSortRecs), 26, 6) = sCrtAcCode
                Mid(SortArray(TotSortRecs), 32, 5) = sXSub

            End If
        Next

        'Now sort 'SortArray
        Call QSort(SortArray, 1, TotSortRecs, sSortOrder)

        SortSub = 0

        ' One-line-per-job output: each sorted key is one job's summary row, printed in sort
        ' order, after which grand totals and the operating surplus line follow and the routine
        ' ends.
        If OneLinePerJob Then
            sLastJobHdrCode = ""
            For SortSub = 1 To TotSortRecs
                RptSub = Val(Right(SortArray(SortSub), 5))
                JobSub = RptJobSub(RptSub)
                sX = JobName(JobSub)
                If Not SomethingPrinted Then
                    If NeedHdg Or NewPage Then Call DoNewPage()
                    If PrtCancelled Then GoTo SkipOutputLine
                End If
                If UserIsEvvovik And SortSub = 1 Then  'Print "Trading Accounts' Heading'
                    sX = "Trading Accounts"
                    Call PrintHeading(sX)
                End If

                ' In demo mode, output stops after 30 lines: a notice is written and PrtCancelled
                ' ends further printing.
                If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                Else
                    ' A job header line is printed when the parent job changes: the parent is
                    ' found by BinarySearch on its code, and a job with no parent is its own
                    ' header.
                    If JobParentUID(JobSub) <> "" Then  ' do sub-total line to lower level lines'
                        sXJobCode = JobParentCode(JobSub)
                        ParentSub = BinarySearch(JobCode, sXJobCode, TotJobSub)
                    Else
                        ParentSub = JobSub
                    End If
                    If Not UseJobHeaders Then
                        If ParentSub > 0 Then
                            sCrtJobHdrCode = JobCode(ParentSub)
                            sCrtJobHdrName = JobName(ParentSub)
                            If sCrtJobHdrCode <> sLastJobHdrCode And sLastJobHdrCode <> "" Then
                                sLastJobHdrCode = ""
                            End If
                        End If
                        If sLastJobHdrCode = "" And sCrtJobHdrCode <> "" Then 'Printing Job Header HERE'
                            If SortbyName Then
                                sX = sCrtJobHdrName
                                If LTrim(sCrtJobHdrCode) <> "" Then
                                    sX = sX & "  (" & sCrtJobHdrCode & ")"
                                End If
                                XLWS.Cells(XLRow, "A").Value = sX
                            Else
                                sX = sCrtJobHdrCode & Space(5) & sCrtJobHdrName
                                XLWS.Cells(XLRow, "A").Value = sX
                            End If
                        End If
                    End If
                    sCrtJobCode = JobCode(JobSub)
                    sCrtJobName = JobName(JobSub)
                    HeadingType = 1 'for JOBS'
                    'Assumes Expense accounts are in Negative Budgets'
                    If UserIsEvvovik Then
                        If sCrtJobCode = "00" Then  '00 = Reserves summary'
                            WKRevSub = RptSub
                        Else
                            RptActPd(RptSub) = 0 - RptActPd(RptSub)
                            RptBgtPd(RptSub) = 0 - RptBgtPd(RptSub)
                            RptActYtd(RptSub) = 0 - RptActYtd(RptSub)
                            RptBgtYtd(RptSub) = 0 - RptBgtYtd(RptSub)
                            RptBgtTot(RptSub) = 0 - RptBgtTot(RptSub)
                            If IncludeLastYTDANN Then
                                RptLyYtd(RptSub) = 0 - RptLyYtd(RptSub)
                                RptLyAnn(RptSub) = 0 - RptLyAnn(RptSub)
                            ElseIf IncludeLastMTHYTD Then
                                RptLyPd(RptSub) = 0 - RptLyPd(RptSub)
                                RptLyYtd(RptSub) = 0 - RptLyYtd(RptSub)
                                RptLyAnn(RptSub) = 0 - RptLyAnn(RptSub)
                            End If

                            WKActPdV = WKActPdV + RptActPd(RptSub)
                            WKBgtPdV = WKBgtPdV + RptBgtPd(RptSub)
                            WKActYtdV = WKActYtdV + RptActYtd(RptSub)
                            WKBgtYtdV = WKBgtYtdV + RptBgtYtd(RptSub)
                            WKTotBgtV = WKTotBgtV + RptBgtTot(RptSub)
                            WKLyPdV = WKLyPdV + RptLyPd(RptSub)
                            WKLyYtdV = WKLyYtdV + RptLyYtd(RptSub)
                            WKLyAnnV = WKLyAnnV + RptLyAnn(RptSub)

                        End If
                    End If
                    Call LoadValues(RptSub)
                    Call PrintDollarValues()
                    If UserIsEvvovik Then
                        If sCrtJobCode = "00" Then  '00 = Reserves summary'
                            TotalLine = 1
                        Else
                            'IF INCOME LINE AND NEGATIVE TOTAL, CONSIDERED AN EXPENSE'
                            TotalLine = 2
                            RptActPd(RptSub) = 0 - RptActPd(RptSub)
                            RptBgtPd(RptSub) = 0 - RptBgtPd(RptSub)
                            RptActYtd(RptSub) = 0 - RptActYtd(RptSub)
                            RptBgtYtd(RptSub) = 0 - RptBgtYtd(RptSub)
                            RptBgtTot(RptSub) = 0 - RptBgtTot(RptSub)
                            If IncludeLastYTDANN Then
                                RptLyYtd(RptSub) = 0 - RptLyYtd(RptSub)
                                RptLyAnn(RptSub) = 0 - RptLyAnn(RptSub)
                            ElseIf IncludeLastMTHYTD Then
                                RptLyPd(RptSub) = 0 - RptLyPd(RptSub)
                                RptLyYtd(RptSub) = 0 - RptLyYtd(RptSub)
                                RptLyAnn(RptSub) = 0 - RptLyAnn(RptSub)
                            End If
                        End If
                    Else
                        'IF INCOME LINE AND NEGATIVE TOTAL, CONSIDERED AN EXPENSE'
                        If (JobIncAcs(JobSub) > 0 And RptActYtd(RptSub) < 0) Then
                            TotalLine = 1
                        Else
                            TotalLine = 2
                        End If
                    End If
                    Call AddToGrandTots(TotalLine)
                    SomethingPrinted = True
                    sLastJobHdrCode = sCrtJobHdrCode   'Not required'
                End If
SkipOutputLine:
                If UserIsEvvovik And SortSub = 1 Then Call PrintSpace()
                TotV = GrActYtd(1)
                TotV = GrActYtd(2)
            Next
            ' The operating surplus is the sum of both buckets, because expense rows were already
            ' subtracted in each summary row; the UserIsEvvovik output subtracts bucket 2 from
            ' bucket 1 instead.
            If SomethingPrinted Then
                Call DrawExcelLine()
                If UserIsEvvovik Then
                    N = 2
                    ActPdV = GrActPd(N)
                    BgtPdV = GrBgtPd(N)
                    ActYtdV = GrActYtd(N)
                    BgtYtdV = GrBgtYtd(N)
                    TotBgtV = GrTotBgt(N)
                    LyPdV = GrLyPd(N)
                    LyYtdV = GrLyYtd(N)
                    LyAnnV = GrLyAnn(N)
                    Call FormatTotals()
                    sCrtJobCode = ""
                    sCrtJobName = "Total Operating Expenditure"
                    Call PrintDollarValues()
                    Call DrawExcelLine()
                End If
                If UserIsEvvovik Then
                    ActPdV = GrActPd(1) - GrActPd(2)
                    BgtPdV = GrBgtPd(1) - GrBgtPd(2)
                    ActYtdV = GrActYtd(1) - GrActYtd(2)
                    BgtYtdV = GrBgtYtd(1) - GrBgtYtd(2)
                    TotBgtV = GrTotBgt(1) - GrTotBgt(2)
                    LyPdV = GrLyPd(1) - GrLyPd(2)
                    LyYtdV = GrLyYtd(1) - GrLyYtd(2)
                    LyAnnV = GrLyAnn(1) - GrLyAnn(2)
                Else
                    ActPdV = GrActPd(1) + GrActPd(2)
                    BgtPdV = GrBgtPd(1) + GrBgtPd(2)
                    ActYtdV = GrActYtd(1) + GrActYtd(2)
                    BgtYtdV = GrBgtYtd(1) + GrBgtYtd(2)
                    TotBgtV = GrTotBgt(1) + GrTotBgt(2)
                    LyPdV = GrLyPd(1) + GrLyPd(2)
                    LyYtdV = GrLyYtd(1) + GrLyYtd(2)
                    LyAnnV = GrLyAnn(1) + GrLyAnn(2)
                End If
                Call FormatTotals()
                sCrtJobCode = ""
                sCrtJobName = "Operating Surplus/(Deficit)"
                Call PrintDollarValues()
                ' A double bottom border is drawn under the surplus line, across the figure
                ' columns from LeftXLCol to RightXLCol.
                XLWS.Range(XLWS.Cells(XLRow - 1, LeftXLCol), XLWS.Cells(XLRow - 1, RightXLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                XLRow = XLRow + 1
            End If

            If UserIsEvvovik Then Call PrintEvvovikSummary()
            Call MainWrapup()
            Exit Sub
        End If

        'If we get this far for this report, go print it'

        Do  'Instead of GoTo - just to process all records - don't *think* you can keep going directly to next sub'

            'Set up Prog. Bar, and add 'readimg headings' or similar message '

            If PrintToFile And Not ProgressShowing Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortRecs 'show progress'
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' When HoldAc is set the current account is processed again instead of reading the
            ' next key, so the row that triggered an account-type change is still printed after
            ' its section heading.
            If Not HoldAc Then
                ' Reads keys until one is usable: rows whose "C" flag does not match the
                ' consolidation mode are skipped, and the job is found by a case-insensitive code
                ' match. The loop leaves once both a job (or consolidation) and an account are
                ' known, or when the keys run out.
                Do
                    If SortSub < TotSortRecs Then
                        SortSub = SortSub + 1
                        RptSub = Val(Right(SortArray(SortSub), 5))
                        sXJob = UCase(RptJobCode(RptSub)) 'Need to check if overflow'
                        sCrtAcCode = Mid(SortArray(SortSub), 26, 6)
                        sConsFlag = RptJobCons(RptSub)
                        Okay = True
                        If Consolidate Then
                            If sConsFlag <> "C" Then
                                'Skip this record
                                Okay = False
                                sXJob = ""
                            End If
                        Else
                            If sConsFlag = "C" Then
                                'Skip this record
                                Okay = False
                                sXJob = ""
                            End If
                        End If
                        If Okay Then
                            If Not Consolidate Then
                                JobSub = 0
                                For I = 1 To TotJobSub
                                    If UCase(JobCode(I)) = UCase(sXJob) Then
                                        JobSub = I
                                        Exit For
                                    End If
                                Next I
                                sCrtJobCode = JobCode(JobSub)
                                sCrtJobName = JobName(JobSub)
                            End If
                            AcSub = RptAcSub(RptSub)    'really only needed to identify if Income Account
                            sCrtAcName = AcName(AcSub)
                            sCrtAcType = AcType(AcSub)
                            CrtAcLevel = AcLevel(AcSub)
                            If (Consolidate Or JobSub > 0) And AcSub > 0 Then Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            Else
                sCrtAcCode = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                CrtAcLevel = AcLevel(AcSub)
            End If

            N = XLRow   'Probably not needed
            If sCrtAcType = "H" Then
                NoFigs = True
            End If

            'get here for last record then put out a Net Profit %'
            If NeedProfit Then
                Call PrintSurplusLine()
                If NeedtoExit Then
                    NeedtoExit = False
                    GoTo CheckPrintLine
                End If
            End If
            ' A change of job code starts a new job section through GotNewJob, which can also ask
            ' to leave early in the same way.
            If sXJob <> sCrtJob Then
                Call GotNewJob()
                If NeedtoExit Then
                    NeedtoExit = False
                    GoTo CheckPrintLine
                End If
            End If

            N = XLRow

            TotallingLevel = 0
            sCrtLD = Left(sCrtAcCode, 1)
            ' A change in the account code's first digit means a new account section; the current
            ' account's fields are reloaded, NoFigs stops figures printing on this pass, and
            ' HoldAc makes the next pass handle the same account.
            If sCrtLD <> sLastLD Then
                Call GotNewAcType()
                sCrtAcCode = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtLD = Left(sCrtAcCode, 1)
                sLastLD = sCrtLD
                NoFigs = True
                HoldAc = True 'Assures 'overflow' lines are lost'
            Else
                ' Rising back to a shallower level closes the deeper ones: e.g. a level-2 account
                ' after level-3 lines prints the level-3 subtotals and clears them with
                ' ClearForward.
                If CrtAcLevel < LastPrintedLevel Then
                    Call PrintLevelSubTotals() ' for other (lower) account types'
                    Call ClearForward() 'YELLOW added here 
                End If
                If LastAcLevel > 0 Then  ' can be = 0, (when end of sheet pages ), between 5 & 6'
                    'No subtotal for next account type.. 
                    If CrtAcLevel >= LastPrintedLevel Then  'shouldn't get here' compare with next top level, then add to that'
                        If sCrtAcType = "H" Or sCrtAcCode <> sLastAcCode Then
                            Call PrintLevelSubTotals() ' for other (lower) account types'
                            Call ClearForward() 'YELLOW added here 
                        End If
                    End If
                End If
                Call LoadValues(RptSub)
                sCrtAcCode = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtLD = Left(sCrtAcCode, 1)

                ' A heading account is remembered at its level and marked as waiting, and deeper
                ' levels are cleared, e.g. a new level-2 heading empties slots 3 and 4 so an old
                ' sub-heading cannot print under it.
                If sCrtAcType = "H" Then
                    NoFigs = True
                    HdgAcCode(CrtAcLevel) = sCrtAcCode
                    HdgAcName(CrtAcLevel) = sCrtAcName
                    HdgWaiting(CrtAcLevel) = True
                    For I = CrtAcLevel + 1 To 4
                        HdgAcCode(I) = ""
                        HdgAcName(I) = ""
                        HdgWaiting(I) = False
                    Next I
                End If
                LastAcLevel = CrtAcLevel
                sLastLD = sCrtLD
                sLastAcCode = sCrtAcCode
            End If

CheckPrintLine:
            ' Lines print only when they carry figures and the account level is within PrintLevel.
            If Not AllDone And Not NoFigs Then
                If CrtAcLevel <= PrintLevel Then
                    Call PrintReport()
                End If
            End If

            ' The loop ends when every key has been used and no heading line or held account is
            ' pending, or when printing was cancelled.
            If SortSub >= TotSortRecs And HeadingLine = 0 And HoldAc = 0 Then AllDone = True

            If AllDone Or PrtCancelled Then
                Exit Do
            End If
            If PrintToFile Then 'Update progress bar'
                Progress.PBar.Value = SortSub 'show progress'
                Application.DoEvents()
            End If
        Loop

        'Finish'
        If (PrtCancelled = False) Then
            If (SomethingPrinted) Then
                If sXJob <> sCrtJob Then
                    'No more read records - still need to put out Total/Subtotal/Profit line'
                    Call NewTotalLine()
                    If Not NoFigs Then Call PrintReport()
                    NeedProfit = True
                    Call PrintSurplusLine()
                    If Not NoFigs Then Call PrintReport()
                    If Not Consolidate Then
                        sCrtJob = ""
                        Call GotNewJob()
                    End If
                End If
                sCrtLD = Left(sCrtAcCode, 1)
                If sCrtLD <> sLastLD Then
                    Call GotNewAcType()
                    If Not NoFigs Then Call PrintReport()
                    Call GotNewAcType() 'Print subtotals etc for Heading line'
                    If Not NoFigs Then Call PrintReport()
                End If
                If NeedValueLine Then
                    sLastLD = sCrtLD
                    If Not RptSub = LastTotalsGotSub Then
                        ' if 5000 done ok, but no 5800 Actuals for Feb/03, still need to pick up Budget
                        Call LoadValues(RptSub)
                        If Not NoFigs Then Call PrintReport()
                    End If
                End If

                ' Level 1 with Finishing set makes PrintLevelSubTotals close every open level.
                CrtAcLevel = 1      'Print all subs - so at Total/Sub Total line to be printed'
                Finishing = True
                Call PrintLevelSubTotals() 'print final subtotal line'

                Call NewTotalLine()
                If Not NoFigs Then Call PrintReport()
                NeedProfit = True
                Call PrintSurplusLine()
                If Not NoFigs Then Call PrintReport()

                Call PrintMonitorAccounts()

                'Don't include Summary totals in Consol. Net Profit Report (cf BSHT)'
                If Not NewPageFlag And RptNo <> "JCBS" And RptNo <> "CCBS" Then  'Job/Cat Balance Sheet'
                    Call JBGTSummary()
                End If
            Else
                ' Nothing printable was found, so the user is told instead of receiving an empty
                ' sheet.
                sTxt = "No output to print for Report "  'YELLOW'
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If

        ' MainWrapup runs on this normal end of the report as well as on most early exits.
        Call MainWrapup() 'Do always'

    End Sub


End Module
