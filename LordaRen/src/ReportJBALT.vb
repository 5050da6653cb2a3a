' Produces a job budget alert report that compares each job's actual activity with its budget.
' Jobs and accounts are read first, then job activity is paged in from the AccountRight API, and
' budgets come either from the API or from an external Excel budget workbook. JBALTReportModule
' drives the whole run: it gathers filters and dates and builds a flat grid with one entry per
' selected job and account. JBALT_UpdateAccountBalance and one of the two budget readers fill that
' grid, and the grid is rolled into per-job totals. Fixed-width sort keys are then built, sorted
' and written out as rows through DoNewPage and ExcelSubTots. The helpers take their inputs from
' shared fields such as JobSub, sCrtJobCode, sCrtAcCode, XAmt, sXDate and the Ary* arrays rather
' than from parameters, so each caller must set those first; the Excel budget reader also opens
' and quits its own Excel instance through the shared XLAPP, XLWB and XLWS, so it has to finish
' before the output workbook is opened.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services

''' <summary>
''' Every field here is module-level and keeps its value from one run to the next, which is why
''' JBALTReportModule resizes arrays and zeroes totals and flags before building a report.
''' </summary>
Module ReportJBALT

    ''' <summary>
    ''' Per-job rollups indexed by JobSub from 1 to TotJobSub; slot 0 is never filled. Inc, Cos,
    ''' Exp, OInc and OExp collect accounts whose code starts with 4, 5, 6, 8 and 9. Tot is the 4
    ''' amount minus all the others; for example, income 10000, cost of sales 4000 and expenses 1500
    ''' give a Tot of 4500.
    ''' </summary>
    Private RptJobCode() As String
    Private RptJobName() As String
    Private RptJobDescr() As String
    Private RptJobIncAct() As Decimal
    Private RptJobIncBgt() As Decimal
    Private RptJobCosAct() As Decimal
    Private RptJobCosBgt() As Decimal
    Private RptJobExpAct() As Decimal
    Private RptJobExpBgt() As Decimal
    Private RptJobOIncAct() As Decimal
    Private RptJobOIncBgt() As Decimal
    Private RptJobOExpAct() As Decimal
    Private RptJobOExpBgt() As Decimal
    Private RptJobTotAct() As Decimal
    Private RptJobTotBgt() As Decimal

    ''' <summary>
    ''' AcFiguresFound is indexed by AcSub and is set when an actual, or a figure from the Excel
    ''' budget file, lands on that account. In the by-account listing it is used to drop detail
    ''' accounts that received nothing.
    ''' </summary>
    Private AcFiguresFound() As Short
    Private JobFiguresFound() As Short
    Private JobOverBudget() As Short

    ''' <summary>
    ''' ExcelSubTots prints this pair; each caller loads it with the subtotal it wants shown just
    ''' before the call.
    ''' </summary>
    Private ActTotV As Decimal
    Private BgtTotV As Decimal

    ''' <summary>
    ''' Three levels of running totals: the account group (reset whenever the leading account digit
    ''' changes), the job (reset at each new job), and the grand total printed once at the end.
    ''' </summary>
    Private AcActTot As Decimal
    Private AcBgtTot As Decimal
    Private JobActTot As Decimal
    Private JobBgtTot As Decimal
    Private GrActTot As Decimal
    Private GrBgtTot As Decimal

    ''' <summary>
    ''' Column letters are assigned only when PrintToFile is set, as consecutive letters A to G in
    ''' the order code, name, actual, budget, variance value, variance percent and check mark.
    ''' </summary>
    Dim CodeCol As String
    Dim NameCol As String
    Dim ActCol As String
    Dim BgtCol As String
    Dim VarValCol As String
    Dim VarPCCol As String
    Dim CheckCol As String

    ''' <summary>
    ''' Flat job-by-account grid. Every selected job gets one entry for every account, in job order
    ''' and then account order, and all these arrays share the index ArySub from 1 to TotArySub.
    ''' AryAcActual and AryAcBudget receive the figures and are looked up by a linear scan on job
    ''' code plus account code.
    ''' </summary>
    Private AryJobCode(MaxArySub) As String
    Private AryJobSub(MaxArySub) As Short

    Private AryAcCode(MaxArySub) As String
    Private AryAcSub(MaxArySub) As Short
    Private AryAcType(MaxArySub) As String
    Private AryAcLevel(MaxArySub) As Short
    Private AryParentAcCode(MaxArySub) As String
    Private AryParentSub(MaxArySub) As Short
    Private AryAcActual(MaxArySub) As Decimal
    Private AryAcBudget(MaxArySub) As Decimal

    Private CrtJobCol As Short
    Private FiguresFound As Short
    ''' <summary>
    ''' Holds the user's job finish cut-off after FlipDateNZ, so it can be compared as a string with
    ''' each job's finish date after the same call.
    ''' </summary>
    Private FlippedJobFinishDate As String
    ''' <summary>
    ''' Set from the pre-header row of the Excel budget sheet as the column two places to the right
    ''' of the cell reading "Account"; month amounts are read from here to column LastBGTCol.
    ''' </summary>
    Private FirstMonthCol As Short
    Private BgtSub As Short

    ''' <summary>
    ''' Holds True as a Short (-1) when the Excel budget file yielded usable figures, and 0
    ''' otherwise.
    ''' </summary>
    Private JBGTFileOkay As Short

    Private TotBgtSub As Short
    Private MaxBgtSub As Short

    ''' <summary>
    ''' In the by-category filter this stays True while the job is within budget in every category
    ''' tested, and a job left with Tick True is dropped.
    ''' </summary>
    Private Tick As Boolean

    ''' <summary>
    ''' Used only when ExpensesOnly is set, to measure the overrun from cost of sales plus expenses
    ''' without income.
    ''' </summary>
    Private TotalActCosAndExp As Decimal
    Private TotalBgtCosAndExp As Decimal

    Private TotalJobs As Short

    Private VarV As Decimal
    Private sFromYM As String
    Private sToYM As String
    Private sRptType As String
    Private sTitle As String
    Private sCrtActAmt As String
    Private sCrtBgtAmt As String
    Private sCrtVarVal As String
    Private sXJobDefinition As String

    ''' <summary>
    ''' Runs the report from start to finish. The steps are: filter and date dialogs, job and
    ''' account reads, grid build, actuals from the API, budgets, per-job rollup, sort-key build and
    ''' sort, then row output and totals. Each early exit after the first dialog either calls
    ''' MainWrapup or returns straight away when EscapeKeyPressed is set.
    ''' </summary>
    Public Sub JBALTReportModule(ByRef RptNo As String)
        ' The account arrays start with 100 slots and are handed to ReadAccountsByID together with
        ' MaxAcSub.
        MaxAcSub = 100
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)

        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        ' MaxArySub starts at 0, so the first grid entry triggers the 200-slot growth step when
        ' the grid is built.
        MaxArySub = 0
        ReDim AryJobCode(MaxArySub)
        ReDim AryJobSub(MaxArySub)
        ReDim AryAcCode(MaxArySub)
        ReDim AryAcSub(MaxArySub)
        ReDim AryAcType(MaxArySub)
        ReDim AryAcLevel(MaxArySub)
        ReDim AryParentAcCode(MaxArySub)
        ReDim AryParentSub(MaxArySub)
        ReDim AryAcActual(MaxArySub)
        ReDim AryAcBudget(MaxArySub)

        ' Totals are cleared here because module fields keep the previous run's values.
        AcActTot = 0.0
        AcBgtTot = 0.0
        JobActTot = 0.0
        JobBgtTot = 0.0
        GrActTot = 0.0
        GrBgtTot = 0.0

        FiguresFound = 0

        NbrJobs = 0
        NbrWdth = 14
        NeedHdg = True
        NewPage = False
        PageNbr = 0
        PrnCopies = 0
        PrtCancelled = False
        ShowPrtDialog = True
        SomethingPrinted = False
        TotalLineV = 0.0
        TotLines = 0
        TotJnlSub = 0
        TotSelectedJobs = 0
        TotSortSub = 0
        JobCodeLen = 10
        JobNameLen = 25
        sLastJobCode = ""
        sLastLD = ""

        sRptType = ""

        ' The filter form supplies SelectJobs, PercentOver, IncludeFinishedJobs, ExpensesOnly and
        ' the report layout flags. When ExitOkay is False after it closes, the report ends with no
        ' output.
        FilterJBALT.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        End If

        ' Any PercentOver above zero turns SelectJobs off, which skips the tick-box list and
        ' brings in the over-budget filters that run only when SelectJobs is False.
        If FilterJBALT.PercentOver > 0 Then SelectJobs = False

        ' An empty finish cut-off stays empty, and the later filters treat that as "no cut-off".
        If JobFinishDate = "" Then
            FlippedJobFinishDate = ""
        Else
            sXDate = JobFinishDate
            FlipDateNZ(sXDate)
            FlippedJobFinishDate = sXDate
        End If

        N = FilterJBALT.NbrBgtYears

        ' DatefromKeys picks which of the two date forms is shown. Both supply the same four
        ' strings, and a cancel resets BodyFont to 9 before MainWrapup.
        If ReportByDate Then
            If Not DatefromKeys Then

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

            If EscapeKeyPressed Then
                Exit Sub
            End If
        Else
            ' These are the default dates when not reporting by date. The range runs from
            ' 01/01/2001 to today. The financial year is the one ending in the month before
            ' FirstMonthForReporting. The month and year are taken from Now directly.
            sX = Left(DateTime.Now, 10)
            sFromDate = "01/01/2001"
            sToDate = sX

            ' This finds the month that ends the financial year, which is the month before
            ' FirstMonthForReporting, with 0 mapped to 12 for a January start. The loop then steps
            ' MM forward from the current month until it reaches that month, rolling YY over at
            ' 13. For example, with FirstMonthForReporting 7 and the current month 9 of year Y, MM
            ' steps through 10, 11, 12, 1 (Y+1) and on to 6, giving an end of MthDays(6)/06/(Y+1).
            N = FirstMonthForReporting - 1
            If N = 0 Then
                N = 12
            End If
            MM = DateTime.Now.Month
            YY = DateTime.Now.Year
            Do While MM <> N
                MM = MM + 1
                If MM = 13 Then
                    MM = 1
                    YY = YY + 1
                End If
            Loop

            DD = MthDays(N)
            sDD = CStr(DD)
            If Len(sDD) = 1 Then
                sDD = "0" & sDD
            End If
            sMM = CStr(MM)
            If Len(sMM) = 1 Then
                sMM = "0" & sMM
            End If
            sYY = CStr(YY)
            sEndFY = sDD & "/" & sMM & "/" & sYY

            ' The start of the financial year is one year back and one month later than its end,
            ' on day 01. For example, an end of 30/06/(Y+1) gives a start of 01/07/Y; an end month
            ' of 12 rolls to month 1 of the same year.
            YY = YY - 1
            MM = MM + 1
            If MM = 13 Then
                MM = 1
                YY = YY + 1
            End If
            DD = 1
            sDD = CStr(DD)
            If Len(sDD) = 1 Then
                sDD = "0" & sDD
            End If
            sMM = CStr(MM)
            If Len(sMM) = 1 Then
                sMM = "0" & sMM
            End If
            sYY = CStr(YY)
            sStartFY = sDD & "/" & sMM & "/" & sYY

            ' The computed financial year is stored on whichever date form would normally have
            ' supplied it.
            If Not DatefromKeys Then
                DateRangeMth.StartFinancialYear = sStartFY
                DateRangeMth.EndFinancialYear = sEndFY
            Else
                DateRange.StartFinancialYear = sStartFY
                DateRange.EndFinancialYear = sEndFY
            End If

        End If

        ' SetDatesForODBC derives the range strings used later. sODBCFromDate and sODBCToDate are
        ' compared as text with YYYY-MM-01 strings in the transaction loop, and sFromYMD and
        ' sToYMD with YYYYMM01 strings in JBALT_UpdateAccountBalance.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' ReportDate is replaced after SetDatesForODBC has received it by reference.
        ReportDate = sFromDate & " to " & sToDate

        ' This takes the month number from sToDate according to the Windows date order: characters
        ' 4-5 for DMY, otherwise 1-2. For example, "15/06/..." under DMY gives 6.
        If WinDateFormat = "DMY" Then
            ReportMonth = Val(Mid(sToDate, 4, 2))
        Else
            ReportMonth = Val(Mid(sToDate, 1, 2))
        End If
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Jobs are read once and reused on later runs unless the job list is empty.
        If FullJobsHaveBeenRead = False Or TotJobSub = 0 Then
            ReadJobsByID(LongestJobCode)
            If EscapeKeyPressed Or Not ExitOkay Then
                Exit Sub
            End If
        End If

        If TotJobSub = 0 Then

            iMsgR = MsgBox("No Jobs found in the data file", MsgBoxStyle.OkOnly, "No Jobs found")
            BodyFont = 9
            MainWrapup()

        Else
            ' All per-job arrays are sized to TotJobSub, and the loops that use them run from 1,
            ' so index 0 stays unused.
            ReDim RptJobCode(TotJobSub)
            ReDim RptJobName(TotJobSub)
            ReDim RptJobDescr(TotJobSub)
            ReDim RptJobIncAct(TotJobSub)
            ReDim RptJobIncBgt(TotJobSub)
            ReDim RptJobCosAct(TotJobSub)
            ReDim RptJobCosBgt(TotJobSub)
            ReDim RptJobExpAct(TotJobSub)
            ReDim RptJobExpBgt(TotJobSub)
            ReDim RptJobOIncAct(TotJobSub)
            ReDim RptJobOIncBgt(TotJobSub)
            ReDim RptJobOExpAct(TotJobSub)
            ReDim RptJobOExpBgt(TotJobSub)
            ReDim RptJobTotAct(TotJobSub)
            ReDim RptJobTotBgt(TotJobSub)
            ReDim JobFiguresFound(TotJobSub)
            ReDim JobOverBudget(TotJobSub)
            ReDim RptAct12Mths(12, TotJobSub)
            ReDim RptBgt12Mths(12, TotJobSub)
            ReDim TickBoxUID(TotJobSub)
            ReDim AryTBJobSelected(TotJobSub)

            ' This builds the tick-box list. A job is offered when it has no finish date; when
            ' IncludeFinishedJobs is set, it is also offered when there is no cut-off, or when its
            ' finish date comes after the cut-off as a string after FlipDateNZ. Each list item
            ' carries its JobSub so that choices can be mapped back to the job arrays.
            If SelectJobs Then
                FilterTickBoxes.LstGroup.Items.Clear()
                For JobSub = 1 To TotJobSub
                    Okay = False
                    If JobFinish(JobSub) = "" Then
                        Okay = True
                    End If
                    If FilterJBALT.IncludeFinishedJobs Then
                        If JobFinishDate = "" Then
                            Okay = True
                        Else
                            sX = JobFinish(JobSub)
                            FlipDateNZ(sX)
                            If sX > FlippedJobFinishDate Then
                                Okay = True
                            End If
                        End If
                    End If
                    If Okay Then
                        sX = JobCode(JobSub)
                        ' The job code is padded to LongestJobCode so that names line up. For
                        ' example, code "AB" with LongestJobCode 5 gains three spaces, then three
                        ' more before the name.
                        If Len(sX) < LongestJobCode Then
                            sX = sX & Space(LongestJobCode - Len(sX))
                        End If
                        sX = sX & "   " & JobName(JobSub)
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
                        TickBoxUID(JobSub) = JobUID(JobSub)
                    End If
                Next JobSub
                ' The form's properties are set before FilterTickBoxes_Load is called by hand and
                ' the dialog is shown. The selection count is then taken from AryTBJobSelected
                ' once the dialog has closed.
                FilterTickBoxes.CurrentArray = "JBALT"
                FilterTickBoxes.Text = JobDefinition
                FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
                FilterTickBoxes.TotTBSub = TotJobSub
                FilterTickBoxes.CanPreSelect = True
                FilterTickBoxes.Showing = True
                FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    MainWrapup()
                    Exit Sub
                End If
                TotSelectedJobs = 0
                For I = 1 To TotJobSub
                    If AryTBJobSelected(I) Then TotSelectedJobs += 1
                Next I
            Else
                ' Without a tick-box list, every job counts as selected. TotSelectedJobs later
                ' picks the font and page orientation.
                TotSelectedJobs = TotJobSub
            End If

            TotAcSub = 0
            LowestAcLD = "4"
            ' BinarySearch is later run on AcCode, so it relies on the order in which
            ' ReadAccountsByID leaves the account codes.
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then
                Exit Sub
            End If
            ' This array is sized only after TotAcSub is known, because it is indexed by AcSub.
            ReDim AcFiguresFound(TotAcSub)

            ' This fills the grid with one entry per selected job times every account, job-major.
            ' For example, 3 selected jobs and 50 accounts give 150 entries, with entries 1-50
            ' belonging to the first job. Actuals and budgets start at zero and are only added to
            ' afterwards.
            TotArySub = 0
            For JobSub = 1 To TotJobSub
                Okay = False
                If SelectJobs Then
                    If AryTBJobSelected(JobSub) = True Then
                        Okay = True
                    End If
                Else
                    Okay = True
                End If
                If Okay Then
                    For AcSub = 1 To TotAcSub
                        TotArySub += 1
                        ' All ten grid arrays grow together by 200 with Preserve, so one ArySub
                        ' keeps indexing the same entry in each of them.
                        If TotArySub > MaxArySub Then
                            MaxArySub += 200
                            ReDim Preserve AryJobCode(MaxArySub)
                            ReDim Preserve AryJobSub(MaxArySub)
                            ReDim Preserve AryAcCode(MaxArySub)
                            ReDim Preserve AryAcSub(MaxArySub)
                            ReDim Preserve AryAcType(MaxArySub)
                            ReDim Preserve AryAcLevel(MaxArySub)
                            ReDim Preserve AryParentAcCode(MaxArySub)
                            ReDim Preserve AryParentSub(MaxArySub)
                            ReDim Preserve AryAcActual(MaxArySub)
                            ReDim Preserve AryAcBudget(MaxArySub)
                        End If
                        AryJobCode(TotArySub) = JobCode(JobSub)
                        AryJobSub(TotArySub) = JobSub
                        AryAcCode(TotArySub) = AcCode(AcSub)
                        AryAcSub(TotArySub) = AcSub
                        AryAcType(TotArySub) = AcType(AcSub)
                        AryAcLevel(TotArySub) = AcLevel(AcSub)
                        AryParentAcCode(TotArySub) = AcParentCode(AcSub)
                        AryAcActual(TotArySub) = 0.0
                        AryAcBudget(TotArySub) = 0.0
                    Next AcSub
                End If
            Next JobSub

            ' RecCount starting at 0 is what lets the first transaction swap the "Requesting"
            ' message for the progress bar.
            JobRecsRead = 0
            RecCount = 0

            ReadingDBase.Msg.Text = "Requesting Job transactions ..."
            ReadingDBase.Show()

            ' The API returns pages: the first GetRange uses an empty query, then each
            ' NextPageLink query is followed until none is left, and every item is collected
            ' before any is processed. Any exception while paging ends the report with the "No Job
            ' transactions found" message.
            Dim generalLedgerCollection As PagedCollection(Of JobRegister) = Nothing
            Dim jobTransActionService As JobRegisterService = New JobRegisterService(APIConfig, Nothing, APITokens)
            Dim JobTransCollection As Collection = New Collection
            Okay = True
            Try
                sX = ""
                generalLedgerCollection = jobTransActionService.GetRange(APIDataFile, sX, APICredentials)
                For Each r In generalLedgerCollection.Items
                    JobTransCollection.Add(r)
                Next
                While generalLedgerCollection.NextPageLink IsNot Nothing
                    generalLedgerCollection = jobTransActionService.GetRange(APIDataFile, generalLedgerCollection.NextPageLink.Query, APICredentials)
                    For Each r In generalLedgerCollection.Items
                        JobTransCollection.Add(r)
                    Next
                End While
            Catch ex As Exception
                sX = "No Job transactions found"
                iMsgR = MsgBox(sX)
                ReadingDBase.Close()
                MainWrapup()
                Exit Sub
            End Try

            ' On the first record the waiting message closes and the progress bar is sized to the
            ' full transaction count.
            For Each JT As JobRegister In JobTransCollection
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = JobTransCollection.Count
                    Progress.Text = "Reading Job transactions ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                XAmt = 0.0
                sXDate = 0
                ' The job number is upper-cased before BinarySearch on JobCode, and the same
                ' upper-cased code is later matched against AryJobCode in the grid.
                sCrtJobCode = UCase(JT.Job.Number)

                JobSub = 0
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    GetJobDetails()
                End If

                ' Transactions for jobs outside the selection are counted for progress but add
                ' nothing.
                If JobSub > 0 Then
                    Okay = False
                    If SelectJobs Then
                        If AryTBJobSelected(JobSub) = True Then
                            Okay = True
                        End If
                    Else
                        Okay = True
                    End If

                    If Okay Then
                        ' Only non-zero activity is posted. The API year and month become sXDate
                        ' as "01/MM/YYYY" and sX1 as "YYYY-MM-01"; for example, month 3 becomes
                        ' "03". sX1 is range-checked here, and JBALT_UpdateAccountBalance checks
                        ' sXDate again against the YMD range.
                        XAmt = CDbl(JT.Activity)
                        sCrtAcCode = JT.Account.DisplayID
                        sX = Left(sCrtAcCode, 1)
                        If XAmt <> 0 Then
                            YY = JT.Year
                            MM = JT.Month
                            sMM = CStr(MM)
                            If Len(sMM) = 1 Then
                                sMM = "0" & sMM
                            End If
                            sXDate = "01" & "/" & sMM & "/" & YY
                            sX1 = YY & "-" & sMM & "-01"
                            If sX1 >= sODBCFromDate And sX1 <= sODBCToDate Then
                                ' JBALT_UpdateAccountBalance reads sCrtJobCode, sCrtAcCode, XAmt,
                                ' sXDate and JobSub, all of which are set just above, and sets
                                ' FiguresFound.
                                JBALT_UpdateAccountBalance(AryAcActual)
                            End If
                        End If
                    End If
                End If
                JobRecsRead = True
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                ' DoEvents keeps the progress bar painting and lets an Escape key press be seen,
                ' which stops the loop after the current record.
                Application.DoEvents()
                If EscapeKeyPressed Then
                    Exit For
                End If
            Next JT
            If ProgressShowing Then
                Progress.Close()
                ProgressShowing = False
            End If
            ReadingDBase.Close()
            If EscapeKeyPressed Then
                Exit Sub
            End If

            ' FiguresFound becomes True only when at least one in-range actual was posted. Budgets
            ' are read only after this check.
            If Not FiguresFound Then
                sTxt = "No transaction found within date range "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()
            Else

                If JobBudgetFileRqd Then
                    ALT_ReadExcelJobFile(JBGTFileOkay)
                    If Not JBGTFileOkay Then
                        MainWrapup()
                        Exit Sub
                    End If
                Else
                    ' ALT_GetMYOBJobBudgets reports failure through the shared Okay flag rather
                    ' than a return value.
                    ALT_GetMYOBJobBudgets()
                    If Not Okay Then
                        MainWrapup()
                        Exit Sub
                    End If
                End If

                ' The per-job rollups are zeroed for every job, including those not selected, so
                ' unselected jobs keep zero totals.
                For JobSub = 1 To TotJobSub
                    RptJobCode(JobSub) = JobCode(JobSub)
                    RptJobName(JobSub) = JobName(JobSub)
                    RptJobDescr(JobSub) = JobDescr(JobSub)
                    RptJobIncAct(JobSub) = 0.0
                    RptJobIncBgt(JobSub) = 0.0
                    RptJobCosAct(JobSub) = 0.0
                    RptJobCosBgt(JobSub) = 0.0
                    RptJobExpAct(JobSub) = 0.0
                    RptJobExpBgt(JobSub) = 0.0
                    RptJobOIncAct(JobSub) = 0.0
                    RptJobOIncBgt(JobSub) = 0.0
                    RptJobOExpAct(JobSub) = 0.0
                    RptJobOExpBgt(JobSub) = 0.0
                    RptJobTotAct(JobSub) = 0.0
                    RptJobTotBgt(JobSub) = 0.0
                Next JobSub

                ' This rolls the grid into per-job totals and skips header accounts (type "H").
                ' Income (4) adds to Tot, while 5, 6, 8 and 9 all subtract, for both actual and
                ' budget. For example, a job with income actual 10000 and budget 12000 and expense
                ' actual 3000 and budget 2500 ends with TotAct 7000 and TotBgt 9500.
                For ArySub = 1 To TotArySub
                    If AryAcType(ArySub) <> "H" Then
                        JobSub = AryJobSub(ArySub)
                        AmtV = AryAcActual(ArySub)
                        BgtV = AryAcBudget(ArySub)
                        sCrtAcCode = AryAcCode(ArySub)
                        sCrtLD = Left(sCrtAcCode, 1)
                        If sCrtLD = "4" Then
                            RptJobIncAct(JobSub) = RptJobIncAct(JobSub) + AmtV
                            RptJobTotAct(JobSub) = RptJobTotAct(JobSub) + AmtV
                            RptJobIncBgt(JobSub) = RptJobIncBgt(JobSub) + BgtV
                            RptJobTotBgt(JobSub) = RptJobTotBgt(JobSub) + BgtV
                        End If
                        If sCrtLD = "5" Then
                            RptJobCosAct(JobSub) = RptJobCosAct(JobSub) + AmtV
                            RptJobTotAct(JobSub) = RptJobTotAct(JobSub) - AmtV
                            RptJobCosBgt(JobSub) = RptJobCosBgt(JobSub) + BgtV
                            RptJobTotBgt(JobSub) = RptJobTotBgt(JobSub) - BgtV
                        End If
                        If sCrtLD = "6" Then
                            RptJobExpAct(JobSub) = RptJobExpAct(JobSub) + AmtV
                            RptJobTotAct(JobSub) = RptJobTotAct(JobSub) - AmtV
                            RptJobExpBgt(JobSub) = RptJobExpBgt(JobSub) + BgtV
                            RptJobTotBgt(JobSub) = RptJobTotBgt(JobSub) - BgtV
                        End If
                        If sCrtLD = "8" Then
                            RptJobOIncAct(JobSub) = RptJobOIncAct(JobSub) + AmtV
                            RptJobTotAct(JobSub) = RptJobTotAct(JobSub) - AmtV
                            RptJobOIncBgt(JobSub) = RptJobOIncBgt(JobSub) + BgtV
                            RptJobTotBgt(JobSub) = RptJobTotBgt(JobSub) - BgtV
                        End If
                        If sCrtLD = "9" Then
                            RptJobOExpAct(JobSub) = RptJobOExpAct(JobSub) + AmtV
                            RptJobTotAct(JobSub) = RptJobTotAct(JobSub) - AmtV
                            RptJobOExpBgt(JobSub) = RptJobOExpBgt(JobSub) + BgtV
                            RptJobTotBgt(JobSub) = RptJobTotBgt(JobSub) - BgtV
                        End If

                    End If
                Next ArySub

                If PrintToFile Then
                    sX = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                    NextCol = 1
                    CodeCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    NameCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    ActCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    BgtCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    VarValCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    VarPCCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                    CheckCol = Mid(sX, NextCol, 1)
                    NextCol += 1
                End If

                ' PTLines and LSLines, when set, override the per-font page line counts. The
                ' counts are chosen from the BodyFont in effect before the job count below resets
                ' the font.
                If PTLines > 0 Then
                    PtrtLines = PTLines
                    LscpLines = LSLines
                Else
                    If BodyFont = 9 Then
                        PtrtLines = 66
                        LscpLines = 48
                    End If
                    If BodyFont = 10 Then
                        PtrtLines = 63
                        LscpLines = 45
                    End If
                    If BodyFont = 11 Then
                        PtrtLines = 60
                        LscpLines = 42
                    End If
                    If BodyFont = 12 Then
                        PtrtLines = 57
                        LscpLines = 39
                    End If
                End If
                If BodyFont = 0 Then BodyFont = 9

                ' Up to 4 selected jobs print portrait at font 9; 5 or 6 print landscape at font
                ' 8; more print landscape at font 7.
                If TotSelectedJobs <= 4 Then
                    BodyFont = 9
                    RptLines = PtrtLines
                    PrnOrient = 1
                Else
                    If TotSelectedJobs <= 6 Then
                        BodyFont = 8
                    Else
                        BodyFont = 7
                    End If
                    RptLines = LscpLines
                    PrnOrient = 2 ' Landscape
                End If

                ' Each sort key is 31 characters. Characters 1-20 hold the primary key
                ' (upper-cased job code, job name, or the GetJobSortPercent value). Characters
                ' 21-26 hold a secondary key (blank, a category tag or an account code).
                ' Characters 27-31 hold the JobSub or ArySub that is read back with Val. For
                ' example, job "J100", tag "2Cos" and JobSub 7 give "J100" padded to 20, then
                ' "2Cos  ", then "7    ".
                ReDim SortArray(MaxArySub)
                SortSub = 0

                If ReportByJob Then
                    For JobSub = 1 To TotJobSub
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = JobName(JobSub)

                        ' GetJobSortPercent reads the shared JobSub, which here is this loop's
                        ' counter.
                        GetJobSortPercent(sCrtPC)

                        ' Okay starts True here, so finish dates drop a job only when
                        ' IncludeFinishedJobs is set and a cut-off exists. In that case a job
                        ' whose flipped finish date is on or before the cut-off is dropped.
                        Okay = True
                        If JobFinish(JobSub) = "" Then
                            Okay = True
                        End If
                        If FilterJBALT.IncludeFinishedJobs Then
                            If JobFinishDate = "" Then
                                Okay = True
                            Else
                                sX = JobFinish(JobSub)
                                If sX = "" Then
                                    Okay = True
                                Else
                                    FlipDateNZ(sX)
                                    If sX <= FlippedJobFinishDate Then
                                        Okay = False
                                    End If
                                End If
                            End If
                        End If
                        ' Jobs left out of the selection have no grid entries, so their totals
                        ' stay zero and this test removes them from the by-job list.
                        If RptJobTotAct(JobSub) = 0 And RptJobTotBgt(JobSub) = 0 Then
                            Okay = False
                        End If
                        ' A job line has no account of its own, so ExpensesOnly drops no job here.
                        sCrtLD = ""
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            If FilterJBALT.ExpensesOnly Then
                                Okay = False
                            End If
                        End If
                        ' In over-budget mode a job stays only when its net actual is below its
                        ' net budget. With PercentOver, the shortfall must be at least that
                        ' percent of the budget. For example, a budget of 10000 and an actual of
                        ' 8000 give 20 percent, so a PercentOver of 25 drops the job, and a zero
                        ' or negative budget drops it too.
                        If Not SelectJobs Then
                            If RptJobTotAct(JobSub) >= RptJobTotBgt(JobSub) Then
                                Okay = False
                            Else
                                TotV = RptJobTotBgt(JobSub) - RptJobTotAct(JobSub)
                                If FilterJBALT.PercentOver > 0 Then
                                    If TotV > 0 And RptJobTotBgt(JobSub) > 0 Then
                                        PercentV = (TotV / RptJobTotBgt(JobSub)) * 100
                                        If PercentV < FilterJBALT.PercentOver Then
                                            Okay = False
                                        End If
                                    Else
                                        Okay = False
                                    End If
                                End If
                            End If
                        End If


                        If Okay Then
                            sXSub = LTrim(Str(JobSub))
                            SortSub += 1
                            SortArray(SortSub) = Space(31)
                            If SortbyJob Then
                                Mid(SortArray(SortSub), 1, 20) = UCase(Left(sCrtJobCode, 20))
                            ElseIf SortbyJobName Then
                                Mid(SortArray(SortSub), 1, 20) = Left(sCrtJobName, 20)
                            Else
                                Mid(SortArray(SortSub), 1, 20) = sCrtPC
                            End If
                            Mid(SortArray(SortSub), 21, 6) = Space(6)
                            Mid(SortArray(SortSub), 27, 5) = sXSub
                        End If


                    Next JobSub
                End If

                If ReportByCategory Then
                    For JobSub = 1 To TotJobSub
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = JobName(JobSub)

                        GetJobSortPercent(sCrtPC)

                        Okay = True
                        If JobFinish(JobSub) = "" Then
                            Okay = True
                        End If
                        If FilterJBALT.IncludeFinishedJobs Then
                            If JobFinishDate = "" Then
                                Okay = True
                            Else
                                sX = JobFinish(JobSub)
                                If sX = "" Then
                                    Okay = True
                                Else
                                    FlipDateNZ(sX)
                                    If sX <= FlippedJobFinishDate Then
                                        Okay = False
                                    End If
                                End If
                            End If
                        End If
                        If RptJobTotAct(JobSub) = 0 And RptJobTotBgt(JobSub) = 0 Then
                            Okay = False
                        End If
                        ' A job line has no account of its own, so ExpensesOnly drops no job here.
                        sCrtLD = ""
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            If FilterJBALT.ExpensesOnly Then
                                Okay = False
                            End If
                        End If
                        ' A job is kept when at least one category is off budget: income below
                        ' budget (ignored under ExpensesOnly), or cost of sales or expenses above
                        ' budget. Under ExpensesOnly the overrun is actual minus budget of cost of
                        ' sales plus expenses. The percent test still divides by the job's net
                        ' total budget.
                        If Not SelectJobs Then
                            Tick = True
                            If RptJobIncAct(JobSub) < RptJobIncBgt(JobSub) Then
                                If Not FilterJBALT.ExpensesOnly Then
                                    Tick = False
                                End If
                            End If
                            If RptJobCosAct(JobSub) > RptJobCosBgt(JobSub) Then
                                Tick = False
                            End If
                            If RptJobExpAct(JobSub) > RptJobExpBgt(JobSub) Then
                                Tick = False
                            End If
                            If Tick Then
                                Okay = False
                            End If
                            If Not FilterJBALT.ExpensesOnly Then
                                TotV = RptJobTotBgt(JobSub) - RptJobTotAct(JobSub)
                            Else
                                TotalActCosAndExp = RptJobCosAct(JobSub) + RptJobExpAct(JobSub)
                                TotalBgtCosAndExp = RptJobCosBgt(JobSub) + RptJobExpBgt(JobSub)
                                TotV = TotalActCosAndExp - TotalBgtCosAndExp
                            End If
                            If FilterJBALT.PercentOver > 0 Then
                                If TotV > 0 And RptJobTotBgt(JobSub) > 0 Then
                                    PercentV = (TotV / RptJobTotBgt(JobSub)) * 100
                                    If PercentV < FilterJBALT.PercentOver Then
                                        Okay = False
                                    End If
                                Else
                                    Okay = False
                                End If
                            End If
                        End If


                        ' Each kept job gets three keys tagged "1Inc", "2Cos" and "3Exp". The
                        ' leading digits make the categories sort in that order under the job.
                        If Okay Then
                            sXSub = LTrim(Str(JobSub))
                            For I = 1 To 3
                                SortSub += 1
                                SortArray(SortSub) = Space(31)
                                If SortbyJob Then
                                    Mid(SortArray(SortSub), 1, 20) = UCase(Left(sCrtJobCode, 20))
                                ElseIf SortbyJobName Then
                                    Mid(SortArray(SortSub), 1, 20) = Left(sCrtJobName, 20)
                                Else
                                    Mid(SortArray(SortSub), 1, 20) = sCrtPC
                                End If
                                If I = 1 Then
                                    Mid(SortArray(SortSub), 21, 6) = "1Inc"
                                End If
                                If I = 2 Then
                                    Mid(SortArray(SortSub), 21, 6) = "2Cos"
                                End If
                                If I = 3 Then
                                    Mid(SortArray(SortSub), 21, 6) = "3Exp"
                                End If
                                Mid(SortArray(SortSub), 27, 5) = sXSub
                            Next I
                        End If

                    Next JobSub
                End If

                ' This builds one key per grid entry. Entries are dropped for an income account
                ' under ExpensesOnly, a detail account with no figures, a job with no totals, or
                ' an entry with zero actual and budget.
                If ReportByAccount Then

                    For ArySub = 1 To TotArySub
                        JobSub = AryJobSub(ArySub)
                        sCrtJobCode = JobCode(JobSub)
                        sCrtJobName = JobName(JobSub)
                        GetJobSortPercent(sCrtPC)
                        Okay = False
                        If Not SelectJobs OrElse AryTBJobSelected(JobSub) Then
                            Okay = True
                        End If

                        If JobFinish(JobSub) = "" Then
                            Okay = True
                        End If
                        If FilterJBALT.IncludeFinishedJobs Then
                            If JobFinishDate = "" Then
                                Okay = True
                            Else
                                sX = JobFinish(JobSub)
                                If sX = "" Then
                                    Okay = True
                                Else
                                    FlipDateNZ(sX)
                                    If sX <= FlippedJobFinishDate Then
                                        Okay = False
                                    End If
                                End If
                            End If
                        End If

                        AcSub = AryAcSub(ArySub)
                        sCrtLD = Left(AcCode(AcSub), 1)
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            If FilterJBALT.ExpensesOnly Then
                                Okay = False
                            End If
                        End If
                        If AcFiguresFound(AcSub) = 0 And AcType(AcSub) = "D" Then
                            Okay = False
                        End If
                        If RptJobTotAct(JobSub) = 0 And RptJobTotBgt(JobSub) = 0 Then
                            Okay = False
                        End If
                        If AryAcActual(ArySub) = 0 And AryAcBudget(ArySub) = 0 Then
                            Okay = False
                        End If
                        ' In over-budget mode, income accounts (4 or 8) are kept only when the
                        ' actual is at or below budget, and never under ExpensesOnly. Other
                        ' accounts are kept only when the actual is at or above budget. For
                        ' example, an expense budget of 2000 and an actual of 2600 give a TotV of
                        ' 600, which is 30 percent of budget.
                        If Not SelectJobs Then
                            sCrtLD = Left(AcCode(AcSub), 1)
                            If sCrtLD = "4" Or sCrtLD = "8" Then
                                TotV = AryAcBudget(ArySub) - AryAcActual(ArySub)
                                If AryAcActual(ArySub) > AryAcBudget(ArySub) Then
                                    Okay = False
                                End If
                                If FilterJBALT.ExpensesOnly Then
                                    Okay = False
                                End If
                            Else
                                TotV = AryAcActual(ArySub) - AryAcBudget(ArySub)
                                If AryAcActual(ArySub) < AryAcBudget(ArySub) Then
                                    Okay = False
                                End If
                            End If
                            If FilterJBALT.PercentOver > 0 Then
                                If TotV > 0 And AryAcBudget(ArySub) > 0 Then
                                    PercentV = (TotV / AryAcBudget(ArySub)) * 100
                                    If PercentV < FilterJBALT.PercentOver Then
                                        Okay = False
                                    End If
                                Else
                                    Okay = False
                                End If
                            End If
                        End If

                        ' The account code fills characters 21-26, so entries sort by account
                        ' under each job. Six-character codes such as the X-NNNN form checked by
                        ' the Excel reader fill that field exactly.
                        If Okay Then
                            sCrtAcCode = AcCode(AcSub)
                            sXSub = LTrim(Str(ArySub))
                            SortSub += 1
                            SortArray(SortSub) = Space(31)
                            If SortbyJob Then
                                Mid(SortArray(SortSub), 1, 20) = UCase(Left(sCrtJobCode, 20))
                            ElseIf SortbyJobName Then
                                Mid(SortArray(SortSub), 1, 20) = Left(sCrtJobName, 20)
                            Else
                                Mid(SortArray(SortSub), 1, 20) = sCrtPC
                            End If
                            Mid(SortArray(SortSub), 21, 6) = sCrtAcCode
                            Mid(SortArray(SortSub), 27, 5) = sXSub
                        End If

                    Next ArySub

                End If

                TotSortSub = SortSub

                ' Keys are compared as whole strings, so the secondary key and then the index
                ' break ties within a job.
                QSort(SortArray, 1, TotSortSub, sSortOrder)

                ' If the user cancels the output file name, the report falls back to printer
                ' settings and returns without MainWrapup.
                If PrintToFile Then
                    OutputFileType = "EXCEL"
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

                    OpenExcelFile(XLAPP, XLWB, XLWS, "P")

                    XLRow = 1
                    ExcelFile = True
                    ShowPrtDialog = False

                End If

                ' In the by-job and by-category modes, a key whose job has no budget at all for
                ' the figures shown is skipped before any output.
                For SortSub = 1 To TotSortSub

                    If ReportByJob Then
                        JobSub = Val(Mid(SortArray(SortSub), 27, 5))
                        If RptJobTotBgt(JobSub) = 0 Then
                            Continue For
                        End If
                    End If
                    If ReportByCategory Then
                        JobSub = Val(Mid(SortArray(SortSub), 27, 5))
                        If RptJobIncBgt(JobSub) = 0 And
                           RptJobCosBgt(JobSub) = 0 And
                           RptJobExpBgt(JobSub) = 0 Then
                            Continue For
                        End If
                    End If
                    If ReportByAccount Then
                        ArySub = Val(Mid(SortArray(SortSub), 27, 5))
                        JobSub = AryJobSub(ArySub)
                    End If
                    ' A full page sets NewPage with NeedHdg False, so DoNewPage only clears
                    ' NewPage and zeroes TotLines.
                    If TotLines >= RptLines Then
                        NewPage = True
                        NeedHdg = False
                    End If

                    If NeedHdg Or NewPage Then
                        DoNewPage()
                    End If

                    If PrtCancelled Then
                        Exit For
                    End If

                    ' In Demo run mode, output stops after 30 lines or rows unless Lorlaro is
                    ' set. The sCeasePrinting text is then written in column A.
                    If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                        XLRow += 1
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True
                        Exit For
                    End If

                    ' The index read from characters 27-31 is a JobSub in the by-job and
                    ' by-category modes and an ArySub in the by-account mode.
                    If ReportByJob Or ReportByCategory Then
                        JobSub = Val(Mid(SortArray(SortSub), 27, 5))
                    Else
                        ArySub = Val(Mid(SortArray(SortSub), 27, 5))
                        JobSub = AryJobSub(ArySub)
                    End If
                    sCrtJobCode = Left(JobCode(JobSub), JobCodeLen)
                    sCrtJobName = Left(JobName(JobSub), JobNameLen)
                    ' " (F)" marks a job that has a finish date.
                    If JobFinish(JobSub) <> "" Then
                        sCrtJobName = sCrtJobName & " (F)"
                    End If

                    ' On a change of job in the by-category and by-account modes, the previous
                    ' job's account group subtotal and "Job Totals" row are written first, then
                    ' the new job's code and name row. sLastLD is set to "4" before "Job Totals"
                    ' so that ExcelSubTots uses budget minus actual for it, the same direction as
                    ' the rows that built the job total.
                    If sCrtJobCode <> sLastJobCode Then
                        If Not ReportByJob Then
                            If sLastJobCode <> "" Then
                                If ReportByAccount Then
                                    ActTotV = AcActTot
                                    BgtTotV = AcBgtTot
                                    If sLastLD = "4" Then sHdg = "Total Income"
                                    If sLastLD = "5" Then sHdg = "Total Cost of Sales"
                                    If sLastLD = "6" Then sHdg = "Total Expenses"
                                    If sLastLD = "8" Then sHdg = "Total Other Income"
                                    If sLastLD = "9" Then sHdg = "Total Other Expenses"
                                    ExcelSubTots(sLastLD)
                                    AcActTot = 0.0
                                    AcBgtTot = 0.0
                                End If
                                ActTotV = JobActTot
                                BgtTotV = JobBgtTot
                                sHdg = "Job Totals"
                                sLastLD = "4"
                                ExcelSubTots(sLastLD)
                                JobActTot = 0.0
                                JobBgtTot = 0.0

                                sLastLD = ""
                            End If
                            XLWS.Cells(XLRow, CodeCol).Value = "'" & sCrtJobCode
                            XLWS.Cells(XLRow, NameCol).Value = sCrtJobName

                            XLRow += 1
                        End If
                    End If

                    ' By-job variance is budget minus actual on net figures, so a positive value
                    ' means the job fell short and is later shown with a red cross. For example, a
                    ' budget of 9500 and an actual of 7000 give 2500.
                    If ReportByJob Then
                        XAmt = RptJobTotAct(JobSub)
                        BgtV = RptJobTotBgt(JobSub)

                        ' A row skipped here still sets sLastJobCode at NextSortLine but does not
                        ' set SomethingPrinted.
                        If XAmt = 0 And BgtV = 0 Then GoTo NextSortLine

                        JobActTot = JobActTot + XAmt
                        JobBgtTot = JobBgtTot + BgtV
                        GrActTot = GrActTot + XAmt
                        GrBgtTot = GrBgtTot + BgtV
                        VarV = BgtV - XAmt
                        FmtStr = Str(VarV)
                        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                        sCrtVarVal = FmtStr
                    End If

                    ' The category tag at characters 21-24 picks the figures. Income variance is
                    ' budget minus actual, and cost of sales and expenses use actual minus budget,
                    ' so a positive variance is always unfavourable. Income adds to the job and
                    ' grand totals and the other categories subtract, which keeps those totals
                    ' net.
                    If ReportByCategory Then
                        sCategoryCode = Mid(SortArray(SortSub), 21, 4)
                        If sCategoryCode = "1Inc" Then
                            XAmt = RptJobIncAct(JobSub)
                            BgtV = RptJobIncBgt(JobSub)
                            sCategoryName = "Income"
                        End If
                        If sCategoryCode = "2Cos" Then
                            XAmt = RptJobCosAct(JobSub)
                            BgtV = RptJobCosBgt(JobSub)
                            sCategoryName = "Cost of Sales"
                        End If
                        If sCategoryCode = "3Exp" Then
                            XAmt = RptJobExpAct(JobSub)
                            BgtV = RptJobExpBgt(JobSub)
                            sCategoryName = "Expenses"
                        End If

                        If sCategoryCode = "1Inc" Then
                            JobActTot = JobActTot + XAmt
                            JobBgtTot = JobBgtTot + BgtV
                            GrActTot = GrActTot + XAmt
                            GrBgtTot = GrBgtTot + BgtV
                            VarV = BgtV - XAmt
                            FmtStr = Str(VarV)
                            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtVarVal = FmtStr
                        Else
                            JobActTot = JobActTot - XAmt
                            JobBgtTot = JobBgtTot - BgtV
                            GrActTot = GrActTot - XAmt
                            GrBgtTot = GrBgtTot - BgtV
                            VarV = XAmt - BgtV
                            FmtStr = Str(VarV)
                            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtVarVal = FmtStr
                        End If
                    End If

                    If ReportByAccount Then
                        AcSub = AryAcSub(ArySub)
                        sCrtAcCode = AcCode(AcSub)
                        sCrtAcName = AcName(AcSub)
                        sCrtLD = Left(sCrtAcCode, 1)
                        sCrtAcType = AcType(AcSub)
                        CrtAcLevel = AcLevel(AcSub)

                        ' Header accounts and entries with zero actual and budget print nothing.
                        ' When the leading digit changes, the previous group's subtotal is written
                        ' first, labelled by its digit.
                        If AcType(AcSub) = "H" Then
                            GoTo NextSortLine
                        End If

                        XAmt = AryAcActual(ArySub)
                        BgtV = AryAcBudget(ArySub)

                        If XAmt = 0 And BgtV = 0 Then
                            GoTo NextSortLine
                        End If

                        If sCrtLD <> sLastLD Then
                            If sLastLD <> "" Then
                                ActTotV = AcActTot
                                BgtTotV = AcBgtTot
                                If sLastLD = "4" Then sHdg = "Total Income"
                                If sLastLD = "5" Then sHdg = "Total Cost of Sales"
                                If sLastLD = "6" Then sHdg = "Total Expenses"
                                If sLastLD = "8" Then sHdg = "Total Other Income"
                                If sLastLD = "9" Then sHdg = "Total Other Expenses"
                                ExcelSubTots(sLastLD)
                                AcActTot = 0.0
                                AcBgtTot = 0.0
                            End If
                            sLastLD = sCrtLD
                        End If

                        AcActTot = AcActTot + XAmt
                        AcBgtTot = AcBgtTot + BgtV

                        ' Income accounts (4 or 8) add to the job and grand totals with variance
                        ' budget minus actual. All others subtract, with variance actual minus
                        ' budget, so a positive variance means over budget or short of income.
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            JobActTot = JobActTot + XAmt
                            JobBgtTot = JobBgtTot + BgtV
                            GrActTot = GrActTot + XAmt
                            GrBgtTot = GrBgtTot + BgtV
                            VarV = BgtV - XAmt
                            FmtStr = Str(VarV)
                            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtVarVal = FmtStr
                        Else
                            JobActTot = JobActTot - XAmt
                            JobBgtTot = JobBgtTot - BgtV
                            GrActTot = GrActTot - XAmt
                            GrBgtTot = GrBgtTot - BgtV
                            VarV = XAmt - BgtV
                            FmtStr = Str(VarV)
                            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtVarVal = FmtStr
                        End If

                    End If

                    FmtStr = Str(XAmt)
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sCrtActAmt = FmtStr
                    TotalLineV += XAmt

                    FmtStr = Str(BgtV)
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sCrtBgtAmt = FmtStr

                    ' Both figures are rounded to whole numbers with CInt before the percent is
                    ' worked out. For example, a VarV of 600.4 and a BgtV of 2000.6 give 600 /
                    ' 2001 * 100, about 29.99. A zero budget or zero variance after rounding gives
                    ' 0.
                    If CInt(BgtV) <> 0 And CInt(VarV) <> 0 Then
                        TotV = CInt(VarV) / CInt(BgtV) * 100
                    Else
                        TotV = 0.0
                    End If
                    FmtStr = Str(TotV)
                    PreparePercent(FmtStr)
                    sCrtPC = FmtStr

                    ' The leading apostrophe makes Excel store the value as text. A variance of
                    ' zero or less gets a green tick and a positive one a red cross.
                    If PrintToFile Then

                        If ReportByJob Then
                            XLWS.Cells(XLRow, CodeCol).Value = "'" & sCrtJobCode
                            XLWS.Cells(XLRow, NameCol).Value = sCrtJobName
                            XLWS.Cells(XLRow, ActCol).Value = sCrtActAmt
                            XLWS.Cells(XLRow, BgtCol).Value = sCrtBgtAmt
                            XLWS.Cells(XLRow, VarValCol).Value = sCrtVarVal
                            XLWS.Cells(XLRow, VarPCCol).Value = sCrtPC
                            If VarV <= 0 Then
                                XLWS.Cells(XLRow, CheckCol).Value = "'✔"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(0, 255, 0)
                            Else
                                XLWS.Cells(XLRow, CheckCol).Value = "'✕"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(255, 0, 0)
                            End If
                        End If

                        If ReportByCategory Then
                            XLWS.Cells(XLRow, NameCol).Value = sCategoryName
                            XLWS.Cells(XLRow, ActCol).Value = sCrtActAmt
                            XLWS.Cells(XLRow, BgtCol).Value = sCrtBgtAmt
                            XLWS.Cells(XLRow, VarValCol).Value = sCrtVarVal
                            If VarV <= 0 Then
                                XLWS.Cells(XLRow, CheckCol).Value = "'✔"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(0, 255, 0)
                            Else
                                XLWS.Cells(XLRow, CheckCol).Value = "'✕"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(255, 0, 0)
                            End If
                            XLWS.Cells(XLRow, VarPCCol).Value = sCrtPC
                        End If

                        If ReportByAccount Then
                            ' Account rows are indented by three spaces under their job heading.
                            XLWS.Cells(XLRow, CodeCol).Value = "'   " & sCrtAcCode
                            XLWS.Cells(XLRow, NameCol).Value = sCrtAcName
                            XLWS.Cells(XLRow, ActCol).Value = sCrtActAmt
                            XLWS.Cells(XLRow, BgtCol).Value = sCrtBgtAmt
                            XLWS.Cells(XLRow, VarValCol).Value = sCrtVarVal
                            XLWS.Cells(XLRow, VarPCCol).Value = sCrtPC
                            If VarV <= 0 Then
                                XLWS.Cells(XLRow, CheckCol).Value = "'✔"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(0, 255, 0)
                            Else
                                XLWS.Cells(XLRow, CheckCol).Value = "'✕"
                                XLWS.Cells(XLRow, CheckCol).Font.color = RGB(255, 0, 0)
                            End If

                        End If

                        XLRow += 1
                    End If

                    ' SomethingPrinted is reached only by rows that were not skipped by a GoTo to
                    ' NextSortLine.
                    SomethingPrinted = True
NextSortLine:
                    sLastJobCode = sCrtJobCode
                Next SortSub

                ' After the loop, the last job's group subtotal and "Job Totals" still have to be
                ' written, because they are normally written only when the next job starts. The
                ' grand total then follows with sRptType "GT", which gives its row a double
                ' underline.
                If PrtCancelled = False Then

                    If SomethingPrinted Then

                        If sLastJobCode <> "" Then

                            If Not ReportByJob Then
                                If ReportByAccount Then
                                    ActTotV = AcActTot
                                    BgtTotV = AcBgtTot
                                    If sLastLD = "4" Then sHdg = "Total Income"
                                    If sLastLD = "5" Then sHdg = "Total Cost of Sales"
                                    If sLastLD = "6" Then sHdg = "Total Expenses"
                                    If sLastLD = "8" Then sHdg = "Total Other Income"
                                    If sLastLD = "9" Then sHdg = "Total Other Expenses"
                                    ExcelSubTots(sLastLD)
                                    AcActTot = 0.0
                                    AcBgtTot = 0.0
                                End If
                                ActTotV = JobActTot
                                BgtTotV = JobBgtTot
                                sHdg = "Job Totals"
                                sLastLD = "4"
                                ExcelSubTots(sLastLD)
                            End If

                            ActTotV = GrActTot
                            BgtTotV = GrBgtTot
                            sHdg = "Totals"
                            sRptType = "GT"
                            ExcelSubTots(sLastLD)
                        End If
                    Else
                        sTxt = "No output to print for Report "
                        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                    End If
                End If
                MainWrapup()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts a page. TotLines is zeroed, and the heading is built from JobDefinition with one
    ''' trailing S removed; for example, "Jobs" gives "Job Budget Alert - Jobs Over Budget" when
    ''' SelectJobs is off. When NeedHdg is False it only clears NewPage; otherwise it sets page
    ''' breaks and fit-to-width, calls ReportHeading, and writes one underlined row of column
    ''' headings.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0

        sXJobDefinition = JobDefinition
        If UCase(Right(JobDefinition, 1)) = "S" Then
            sXJobDefinition = Left(sXJobDefinition, Len(sXJobDefinition) - 1)
        End If
        HdgText = sXJobDefinition & " Budget Alert "
        If SelectJobs Then
            HdgText &= "- All Jobs"
        Else
            HdgText &= "- Jobs Over Budget"
        End If

        MergeCols = "BD"

        If NeedHdg = False Then
            NewPage = False
        Else
            XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

            NeedHdg = True
            PageNbr = 0

            ' ReportHeading receives XLRow, TotLines and PrtCancelled by reference, and the column
            ' headings below are written at the row it leaves in XLRow.
            ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs,
                          MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies,
                          PrtCancelled)

            If PrtCancelled Then
                Exit Sub
            End If

            If PrintToFile Then

                XLWS.Columns("A:A").ColumnWidth = 10
                XLWS.Columns("B:B").ColumnWidth = 20
                XLWS.Columns(ActCol & ":" & VarPCCol).ColumnWidth = 10

                If ReportByJob Or ReportByCategory Then
                    XLWS.Cells(XLRow, CodeCol).Value = "Job Number"
                    XLWS.Cells(XLRow, NameCol).Value = "Job Name"
                Else
                    XLWS.Cells(XLRow, CodeCol).Value = "Account No"
                    XLWS.Cells(XLRow, NameCol).Value = "Account Name"
                End If
                XLWS.Cells(XLRow, ActCol).Value = "Actual"
                XLWS.Cells(XLRow, BgtCol).Value = "Budget"
                XLWS.Cells(XLRow, VarValCol).Value = "Variance"
                XLWS.Cells(XLRow, VarPCCol).Value = "Variance"
                XLWS.Columns(CheckCol & ":" & CheckCol).ColumnWidth = 5
                XLWS.Columns(CheckCol & ":" & CheckCol).font.bold = True

                XLWS.Cells(XLRow, ActCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, BgtCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, VarValCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, VarPCCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, CheckCol).HorizontalAlignment = Excel.Constants.xlCenter
                XLWS.Columns(ActCol & ":" & VarValCol).NumberFormat = "##,###,##0.00"
                XLWS.Columns(VarPCCol & ":" & VarPCCol).NumberFormat = "#0%"

                ' sLeftCol and sRightCol are set here and used by DrawExcelLine and ExcelSubTots,
                ' so a heading has to be written before any subtotal.
                sLeftCol = CodeCol
                sRightCol = VarPCCol
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)) _
                .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle _
                = Excel.XlLineStyle.xlContinuous

                XLRow += 1

                ' On the first heading, before any row has been written, all page breaks are
                ' cleared, including the one just added. After that a vertical break is added at
                ' column 15 and the sheet is fitted to one page wide.
                If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 15))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one subtotal row from ActTotV, BgtTotV and sHdg. It draws a line under the row above,
    ''' writes the amounts, variance, percent and tick or cross, advances XLRow, adds a double
    ''' underline for the grand total, and leaves one blank row. In the by-account mode, a group
    ''' digit of "4" takes budget minus actual and any other digit actual minus budget.
    ''' </summary>
    Private Sub ExcelSubTots(ByRef sLastLD As String)

        FmtStr = Str(ActTotV)
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtActAmt = FmtStr

        FmtStr = Str(BgtTotV)
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtBgtAmt = FmtStr

        If ReportByJob Or ReportByCategory Then
            VarV = BgtTotV - ActTotV
        End If
        If ReportByAccount Then
            If sLastLD = "4" Then
                VarV = BgtTotV - ActTotV
            Else
                VarV = ActTotV - BgtTotV
            End If
        End If

        FmtStr = Str(VarV)
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtVarVal = FmtStr

        ' The same whole-number rounding is applied as for detail rows, so subtotal percents match
        ' that rule.
        If CInt(BgtTotV) <> 0 And CInt(VarV) <> 0 Then
            TotV = CInt(VarV) / CInt(BgtTotV) * 100
        Else
            TotV = 0.0
        End If

        FmtStr = Str(TotV)
        PreparePercent(FmtStr)
        sCrtPC = FmtStr

        DrawExcelLine()

        XLWS.Cells(XLRow, NameCol).Value = sHdg
        XLWS.Cells(XLRow, ActCol).Value = sCrtActAmt
        XLWS.Cells(XLRow, BgtCol).Value = sCrtBgtAmt
        XLWS.Cells(XLRow, VarValCol).Value = sCrtVarVal
        XLWS.Cells(XLRow, VarPCCol).Value = sCrtPC
        If VarV <= 0 Then
            XLWS.Cells(XLRow, CheckCol).Value = "'✔"
            XLWS.Cells(XLRow, CheckCol).Font.color = RGB(0, 255, 0)
        Else
            XLWS.Cells(XLRow, CheckCol).Value = "'✕"
            XLWS.Cells(XLRow, CheckCol).Font.color = RGB(255, 0, 0)
        End If

        XLRow += 1

        If sRptType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)) _
            .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle _
            = Excel.XlLineStyle.xlDouble
        End If

        XLRow += 1
        TempTot = 0.0
    End Sub
    ''' <summary>
    ''' Underlines the row above XLRow from sLeftCol to sRightCol, the columns set by DoNewPage.
    ''' </summary>
    Private Sub DrawExcelLine()
        XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)) _
        .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle _
        = Excel.XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Builds a job's sort key from its net variance (actual minus budget) plus 100000. Example:
    ''' actual 1500 and budget 1000 give "000000100500.00". A zero variance or a zero budget gives "0". It
    ''' reads the module-level JobSub, so the caller must set JobSub first. It also overwrites VarV
    ''' and TotV.
    ''' </summary>
    Private Sub GetJobSortPercent(ByRef sCrtPC As String)
        VarV = RptJobTotAct(JobSub) - RptJobTotBgt(JobSub)
        If VarV <> 0 And RptJobTotBgt(JobSub) <> 0 Then
            ' The 100000 offset keeps any variance above -100000 positive, so the zero-padded text
            ' has no minus sign and text order follows numeric order.
            TotV = 100000 + VarV
            sCrtPC = Format(TotV, "000000000000.00")
        Else
            sCrtPC = "0"
        End If
    End Sub

    ''' <summary>
    ''' Posts one transaction amount into the grid. It expects sCrtAcCode, sCrtJobCode, XAmt, sXDate
    ''' (as "01/MM/YYYY") and JobSub to be set by the caller. Accounts that are not found or whose
    ''' code starts below "4" are rejected, as is a zero amount. The figure flags are set even when
    ''' no grid entry matches.
    ''' </summary>
    Private Sub JBALT_UpdateAccountBalance(ByRef AryAcActual() As Decimal)

        Okay = True
        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
        If AcSub > 0 Then
            If Left(AcCode(AcSub), 1) < "4" Then
                Okay = False
            End If
        Else
            Okay = False
        End If
        If XAmt = 0 Then
            Okay = False
        End If
        Roundup(XAmt, 0)

        If Okay Then
            ' sXDate is rearranged to YYYYMM01 by taking the year from characters 7-10 and the
            ' month from characters 4-5. For example, "01/03/YYYY" becomes "YYYY0301", which is
            ' then compared as text with the YMD range.
            sXThisDate = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & "01"
            If sXThisDate >= sFromYMD And sXThisDate <= sToYMD Then
                Okay = True
            Else
                Okay = False
            End If
        End If
        If Okay Then
            ArySub = 0
            ' This is a linear scan for the first entry with both the job code and the account
            ' code; with no match the amount is not stored.
            For I = 1 To TotArySub
                If AryJobCode(I) = sCrtJobCode Then
                    If AryAcCode(I) = sCrtAcCode Then
                        ArySub = I
                        Exit For
                    End If
                End If
            Next I
            If ArySub > 0 Then
                AryAcActual(ArySub) = AryAcActual(ArySub) + XAmt
            End If

            JobFiguresFound(JobSub) = True
            AcFiguresFound(AcSub) = True
            FiguresFound = True

        End If

    End Sub
    ''' <summary>
    ''' Loads job budgets from the API into AryAcBudget. It pages with the same NextPageLink loop as
    ''' the transactions and reports a failure through Okay. Each non-zero budget line is matched to
    ''' an account by BinarySearch and then to a grid entry by a linear scan. BudgetsFound is set
    ''' for every non-zero line, whether or not it matched.
    ''' </summary>
    Sub ALT_GetMYOBJobBudgets()

        Dim budgetService As New JobBudgetService(APIConfig, Nothing, APITokens)

        Dim jobBudgets As PagedCollection(Of JobBudget)
        Dim budgetList As New List(Of JobBudget)
        BudgetsFound = 0
        Okay = True
        Try
            jobBudgets = budgetService.GetRange(APIDataFile, "", APICredentials)
            budgetList.AddRange(jobBudgets.Items)
            While jobBudgets.NextPageLink IsNot Nothing
                jobBudgets = budgetService.GetRange(APIDataFile, jobBudgets.NextPageLink.Query, APICredentials)
                budgetList.AddRange(jobBudgets.Items)
            End While
        Catch ex As Exception
            sX = "No Job Budgets found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each budget In budgetList

            sCrtJobCode = UCase(budget.Job.Number)

            For AcNbr = 0 To budget.Budgets.Count - 1
                sCrtAcCode = budget.Budgets(AcNbr).Account.DisplayID
                XAmount = budget.Budgets(AcNbr).Amount
                If XAmount <> 0 Then
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    If AcSub > 0 Then
                        ArySub = 0
                        For I = 1 To TotArySub
                            If AryJobCode(I) = sCrtJobCode Then
                                If AryAcCode(I) = sCrtAcCode Then
                                    ArySub = I
                                    Exit For
                                End If
                            End If
                        Next I
                        If ArySub > 0 Then
                            AryAcBudget(ArySub) = AryAcBudget(ArySub) + XAmount
                        End If
                    End If
                    BudgetsFound = True
                End If
            Next AcNbr
        Next budget

    End Sub

    ''' <summary>
    ''' Reads budgets from an external workbook into AryAcBudget, one sheet at a time. Each sheet
    ''' needs a header row naming a code column, a name column and month columns. Below it, a row
    ''' whose code is a job code starts that job's block, and rows with account codes carry monthly
    ''' amounts. JBGTFileOkay ends True only when some budget was found for at least one job.
    ''' </summary>
    Private Sub ALT_ReadExcelJobFile(ByRef JBGTFileOkay As Short)

        Dim sXBudgetAc As String
        Dim BgtAcNbrFld As Short
        Dim BgtAcNameFld As Short
        Dim DataStarted As Short

        Dim NbrOfExcelSheets As Short
        Dim SheetNbr As Short
        Dim sThisJobCode As String
        Dim DataRowStart As Boolean
        Dim sFromMth As String
        Dim sToMth As String

        ' Up to 28 columns are read per row, and the month bookkeeping arrays are sized to match.
        LastBGTCol = 28
        ReDim ColumnDate(LastBGTCol)
        ReDim ColumnIsMonth(LastBGTCol)
        ReDim ColumnMthName(LastBGTCol)
        ReDim ColumnMonth(LastBGTCol)

        BudgetsFound = 0
        JBGTFileOkay = 0
        JobsFound = 0
        TotBgtSub = 0
        MaxBgtSub = 0
        YearValue = 0.0

        ' The YYYYMM range and the bare MM months are cut from the YMD range for the two kinds of
        ' month test below.
        sFromYM = Left(sFromYMD, 6)
        sToYM = Left(sToYMD, 6)
        sFromMth = Mid(sFromYM, 5, 2)
        sToMth = Mid(sToYM, 5, 2)

        ' A missing file shows a message and returns with JBGTFileOkay still 0, which makes the
        ' caller end the report.
        If My.Computer.FileSystem.FileExists(JOBBGTPath & JOBBGTFile) Then
            N = 0
        Else
            sTxt = "The Job Budget file " & JOBBGTFile & " does not exist." & vbNewLine
            sTxt &= " " & vbNewLine
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")
            Exit Sub
        End If

        ' A new Excel instance is opened for this file and quit at the end. It shares XLAPP, XLWB
        ' and XLWS with the output code, so this must run before OpenExcelFile.
        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(JOBBGTPath & JOBBGTFile)

        RecCount = 0

        NbrOfExcelSheets = XLWB.Worksheets.Count
        SheetNbr = 0
        SheetStarted = 0

        With Progress
            .PBar.Minimum = 0
            .PBar.Maximum = NbrOfExcelSheets
            .Text = "Reading Budget figures ... Sheet " & SheetNbr
            .Show()
            ProgressShowing = True
        End With

        DataStarted = False

        Do
            SheetNbr += 1
            With Progress
                .Text = "Reading Budget figures ... Sheet " & SheetNbr
            End With

            XLWS = XLWB.Worksheets(SheetNbr)

            ' The last used row of each sheet bounds the row scan; a "LAST ROW" marker in the code
            ' column ends it sooner.
            LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
            DataStarted = True
            Started = 0
            SheetStarted = 0
            SheetName = XLWB.Worksheets(SheetNbr).Name
            sThisJobCode = ""
            YearValue = 0.0
            For RowNbr = 1 To LastRow

                RowFields = 0
                ' ExcelField is re-created for each row, so cells beyond LastBGTCol, and index 0
                ' used before the code column is known, stay empty.
                ReDim ExcelField(132)
                For ColNbr = 1 To LastBGTCol
                    ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                Next ColNbr

                ' Rows after the header are data. Until the header is found, each row is passed to
                ' the header checks in the Else branch.
                If SheetStarted Then
                    If LTrim(ExcelField(BgtAcNbrFld)) <> "" Then

                        sXBudgetAc = ExcelField(BgtAcNbrFld)

                        If DebugMode = "ON" Then
                            sX = "Code = " & sXBudgetAc & vbNewLine
                            sX &= "Want to keep checking?"
                            N = MsgBox(sX, MsgBoxStyle.YesNo, "Debug")
                            If N = MsgBoxResult.No Then DebugMode = ""
                        End If

                        If sXBudgetAc <> "" Then
                            ' A code that is not already X-NNNN and does not match a job is taken
                            ' as an account code without its dash. For example, "61234" becomes
                            ' "6-1234". A code matching a job is left alone so that it can start a
                            ' job block below.
                            If Len(sXBudgetAc) = 6 And Mid(sXBudgetAc, 2, 1) = "-" Then
                                'Okay
                            Else
                                N = 0
                                For I = 1 To TotJobSub
                                    If UCase(JobCode(I)) = UCase(sXBudgetAc) Then
                                        N = I
                                        Exit For
                                    End If
                                Next I

                                sXBudgetAc = RTrim(sXBudgetAc)
                                If N = 0 And Len(sXBudgetAc) = 5 Then
                                    sXBudgetAc = Left(sXBudgetAc, 1) & "-" & Mid(sXBudgetAc, 2)
                                End If
                            End If
                            If Len(sXBudgetAc) = 6 And Mid(sXBudgetAc, 2, 1) = "-" Then

                                If CheckNoAlpha(sXBudgetAc) Then
                                    If DataRowStart Then
                                        ' For an account row, the current job is looked up again
                                        ' from sThisJobCode, the code of the last job row seen.
                                        JobSub = 0
                                        For I = 1 To TotJobSub
                                            If UCase(JobCode(I)) = UCase(sThisJobCode) Then
                                                JobSub = I
                                                DataRowStart = True
                                                Exit For
                                            End If
                                        Next I

                                        ' For an unselected job, Continue For skips this row, and
                                        ' reading goes on with the next row of this sheet.
                                        If SelectJobs Then
                                            If AryTBJobSelected(JobSub) = False Then
                                                Continue For
                                            End If
                                        Else
                                            Okay = True
                                        End If

                                        ' Extra Checking for Sheet Looper
                                        sCrtAcCode = sXBudgetAc
                                        ' Only detail accounts (type "D") found by BinarySearch
                                        ' take amounts, and the grid entry is found by the same
                                        ' job-and-account linear scan used for actuals.
                                        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                                        If AcSub > 0 Then
                                            If AcType(AcSub) = "D" Then

                                                sCrtAcCode = sXBudgetAc
                                                sCrtJobCode = sThisJobCode
                                                ArySub = 0
                                                For I = 1 To TotArySub
                                                    If AryJobCode(I) = sCrtJobCode Then
                                                        If AryAcCode(I) = sCrtAcCode Then
                                                            ArySub = I
                                                            Exit For
                                                        End If
                                                    End If
                                                Next I

                                                For ColNbr = FirstMonthCol To LastBGTCol
                                                    XAmt = Val(ExcelField(ColNbr))
                                                    sXDate = ColumnDate(ColNbr)

                                                    ' Without a year in the header, ColumnDate holds
                                                    ' bare months "MM". When the from-month is later
                                                    ' than the to-month, the range wraps. For example,
                                                    ' from "07" to "03" accepts "09" and "02" but not
                                                    ' "05", while from "04" to "06" accepts "05" and
                                                    ' rejects "08". With a year, ColumnDate holds
                                                    ' "YYYYMM" and is checked against sFromYM and sToYM.
                                                    If YearValue = 0 Then
                                                        If ArySub > 0 Then
                                                            If sXDate >= sFromMth Or (sFromMth > sToMth And sXDate <= sToMth) Then
                                                                If sXDate <= sToMth Or sFromMth > sToMth Then
                                                                    If ColumnIsMonth(ColNbr) Then
                                                                        AryAcBudget(ArySub) = AryAcBudget(ArySub) + XAmt
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Else
                                                        If sXDate >= sFromYM And sXDate <= sToYM Then
                                                            If ArySub > 0 Then
                                                                If ColumnIsMonth(ColNbr) Then
                                                                    AryAcBudget(ArySub) = AryAcBudget(ArySub) + XAmt
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next ColNbr
                                                ' These flags are set for every detail account row
                                                ' of a matched job, even when no month fell in
                                                ' range.
                                                JobFiguresFound(JobSub) = True
                                                AcFiguresFound(AcSub) = True
                                                BudgetsFound = True
                                                FiguresFound = True
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' A code that is not an account code starts a new job block.
                                ' JobsFound counts only codes that exactly match a known job code.
                                sThisJobCode = RTrim(sXBudgetAc)
                                JobSub = 0
                                For I = 1 To TotJobSub
                                    If sThisJobCode = JobCode(I) Then
                                        JobSub = I
                                        Exit For
                                    End If
                                Next I
                                If JobSub > 0 Then
                                    DataRowStart = True
                                    JobsFound += 1
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A pre-header row with "Account" in one of columns 1 to 3 sets FirstMonthCol
                    ' two columns to the right. If that cell reads like a year from "2000" to
                    ' below "2099" as text, it also sets YearValue, once per sheet.
                    I = 0
                    For N = 1 To 3
                        If ExcelField(N) = "Account" Then
                            I = N
                            Exit For
                        End If
                    Next N
                    If I > 0 Then
                        FirstMonthCol = I + 2
                        sX = ExcelField(FirstMonthCol)
                        If sX >= "2000" And sX < "2099" Then
                            If YearValue = 0 Then
                                YearValue = Val(sX)
                            End If
                        End If
                    End If
                    CheckExcelMonths(ColNbr, ExcelField, BgtAcNbrFld, BgtAcNameFld, RowFields)
                    ' A row counts as the header once 14 fields are recognised, for example one
                    ' code column, one name column and twelve month columns. That starts data
                    ' reading for the rest of the sheet.
                    If RowFields >= 14 Then
                        Started = True
                        SheetStarted = True

                        If DebugMode = "ON" Then
                            sX = "Code Column = " & CStr(BgtAcNbrFld)
                            N = MsgBox(sX, MsgBoxStyle.Information, "Debug")
                        End If

                        ' With a year known, each month column gets "YYYYMM". A JAN column after
                        ' the first month column moves to the next year, so a header running Apr
                        ' to Mar from year Y gives Y04 to Y12 and then (Y+1)01 to (Y+1)03.
                        If YearValue > 2000 Then
                            For ColNbr = FirstMonthCol To LastBGTCol
                                If Left(UCase(ExcelField(ColNbr)), 3) = "APR" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "04"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "MAY" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "05"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JUN" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "06"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JUL" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "07"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "AUG" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "08"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "SEP" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "09"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "OCT" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "10"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "NOV" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "11"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "DEC" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "12"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JAN" Then
                                    If ColNbr > FirstMonthCol Then
                                        YearValue = YearValue + 1
                                    End If
                                    ColumnDate(ColNbr) = CStr(YearValue) & "01"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "FEB" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "02"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "MAR" Then
                                    ColumnDate(ColNbr) = CStr(YearValue) & "03"
                                End If
                            Next ColNbr
                        Else
                            For ColNbr = FirstMonthCol To LastBGTCol
                                If Left(UCase(ExcelField(ColNbr)), 3) = "APR" Then
                                    ColumnDate(ColNbr) = "04"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "MAY" Then
                                    ColumnDate(ColNbr) = "05"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JUN" Then
                                    ColumnDate(ColNbr) = "06"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JUL" Then
                                    ColumnDate(ColNbr) = "07"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "AUG" Then
                                    ColumnDate(ColNbr) = "08"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "SEP" Then
                                    ColumnDate(ColNbr) = "09"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "OCT" Then
                                    ColumnDate(ColNbr) = "10"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "NOV" Then
                                    ColumnDate(ColNbr) = "11"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "DEC" Then
                                    ColumnDate(ColNbr) = "12"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "JAN" Then
                                    ColumnDate(ColNbr) = "01"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "FEB" Then
                                    ColumnDate(ColNbr) = "02"
                                End If
                                If Left(UCase(ExcelField(ColNbr)), 3) = "MAR" Then
                                    ColumnDate(ColNbr) = "03"
                                End If
                            Next ColNbr
                        End If
                    End If
                End If
                ' A "LAST ROW" marker in the code column ends this sheet; reading goes on with the
                ' next sheet.
                If UCase(LTrim(ExcelField(BgtAcNbrFld))) = "LAST ROW" Then Exit For
            Next RowNbr
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Loop While SheetNbr < NbrOfExcelSheets

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        sTxt = ""

        JBGTFileOkay = 0

        ' JBGTFileOkay is True only when budgets and known jobs were both found. Otherwise the
        ' message separates a header that was found but matched no accounts from a file whose
        ' header was never recognised.
        If BudgetsFound Then
            If JobsFound > 0 Then
                JBGTFileOkay = True
            Else
                sTxt = "No Jobs found in the Budget file" & vbNewLine
                sX = "No Jobs found"
            End If

        Else
            If Started Then
                sTxt = "No matching accounts found in the Budget file" & vbNewLine
                sX = "No matching accounts"
            Else
                sTxt = "Invalid format for Job Budget file." & vbNewLine
                sTxt &= vbNewLine & "Column headings required: "
                sTxt &= vbNewLine & "'Number'..'Name'.. 'Apr'..'May'..'Jun' ..etc"
                sTxt &= " " & vbNewLine
                sX = "External file for Job Budgets"
            End If
        End If
        If sTxt <> "" Then
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)
        End If

        ' The COM objects are released worksheet first, then the workbook after Close, then the
        ' application after Quit, and the shared references are cleared so the output code starts
        ' fresh.
        If Marshal.IsComObject(XLWS) Then Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If Marshal.IsComObject(XLWB) Then Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If Marshal.IsComObject(XLAPP) Then Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

    End Sub
    ''' <summary>
    ''' Scans one row for header words and adds to RowFields for each match. A cell containing
    ''' NUMBER or CODE marks the code column, and one containing NAME or DESCRIPTION marks the name
    ''' column; the right-most match wins. An exact short or long month name marks a month column.
    ''' ColNbr is passed by reference, so the caller's ColNbr is left past LastBGTCol.
    ''' </summary>
    Private Sub CheckExcelMonths(ByRef ColNbr As Short, ByRef ExcelField() As String,
                                 ByRef BgtAcNbrFld As Short, ByRef BgtAcNameFld As Short,
                                 ByRef RowFields As Short)

        For ColNbr = 1 To LastBGTCol
            sX = RTrim(ExcelField(ColNbr))
            If InStr(UCase(sX), "NUMBER") > 0 Then
                BgtAcNbrFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "CODE") > 0 Then
                BgtAcNbrFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "NAME") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "DESCRIPTION") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields += 1
            End If

            If UCase(sX) = "APR" Or UCase(sX) = "APRIL" Then
                ColumnMthName(ColNbr) = "APR"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "MAY" Or UCase(sX) = "MAY" Then
                ColumnMthName(ColNbr) = "MAY"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "JUN" Or UCase(sX) = "JUNE" Then
                ColumnMthName(ColNbr) = "JUN"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "JUL" Or UCase(sX) = "JULY" Then
                ColumnMthName(ColNbr) = "JUL"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "AUG" Or UCase(sX) = "AUGUST" Then
                ColumnMthName(ColNbr) = "AUG"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "SEP" Or UCase(sX) = "SEPTEMBER" Then
                ColumnMthName(ColNbr) = "SEP"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "OCT" Or UCase(sX) = "OCTOBER" Then
                ColumnMthName(ColNbr) = "OCT"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "NOV" Or UCase(sX) = "NOVEMBER" Then
                ColumnMthName(ColNbr) = "NOV"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "DEC" Or UCase(sX) = "DECEMBER" Then
                ColumnMthName(ColNbr) = "DEC"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "JAN" Or UCase(sX) = "JANUARY" Then
                ColumnMthName(ColNbr) = "JAN"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "FEB" Or UCase(sX) = "FEBRUARY" Then
                ColumnMthName(ColNbr) = "FEB"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
            If UCase(sX) = "MAR" Or UCase(sX) = "MARCH" Then
                ColumnMthName(ColNbr) = "MAR"
                ColumnIsMonth(ColNbr) = True
                RowFields += 1
            End If
        Next ColNbr

    End Sub

End Module
