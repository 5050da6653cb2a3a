' Builds a twelve-month actuals-versus-budget profit-and-loss report, either by job (RptNo
' "JBGTF") or by category ("CBGTF"), and sends it to the printer or an Excel workbook. One routine
' runs the stages in a fixed order: the date-range dialog, the account load from the API, the job
' or category load, the options dialog, a paged download of register activity filtered to the
' chosen months, the budget load, and a tickbox dialog that picks jobs. It then builds, sorts and
' prints the report rows. Rows are held in parallel Rpt* arrays, one entry per job and account;
' the Cons* arrays take one entry per account when all selected jobs are consolidated. Almost all
' state is shared through AllCommonStuff and module fields, so each dialog's results must be
' copied out before the next stage reads them. Most flags are Shorts where -1 means true and 0
' means false.
Imports Microsoft.Office.Interop

Partial Module ReportJBGTF

    ''' <summary>
    ''' RptNo picks the data source. "JBGTF" loads jobs and job register activity. "CBGTF" loads
    ''' categories and category register activity, then copies them into the Job arrays so the rest
    ''' of the routine treats both alike. Any other value loads neither set, and the selection, sort
    ''' and print stages then work on whatever the shared arrays hold.
    ''' </summary>
    Public Sub JBGTFReportModule(ByRef RptNo As String)
        '********************************************************************************************************
        '*                                                                                                      *
        '* THIS SUBROUTINE - JobActsBgtVsTime      - PRODUCES AN ACTUALS vs BUDGET REPORT BY JOB AND ACCOUNT    *
        '*                     CategoryActsBgtTime % PRODUCES AN ACTUALS vs BUDGET REPORT BY CATEGORY AND ACCOUNT *
        '*                                           USING THE ChartOfAccounts FILE                             *
        '*                                                                                                      *
        '********************************************************************************************************

        'Initialise Saved Report Flags
        AllCommonStuff.MaxRptSub = 0
        ' With MaxRptSub at zero, each report array is recreated with only element 0, which
        ' discards every row left by an earlier run. The loops below use subscripts from 1 up to
        ' TotRptSub.
        RptAcCode = New String(AllCommonStuff.MaxRptSub) {}
        RptAcSub = New Short(AllCommonStuff.MaxRptSub) {}
        RptJobCode = New String(AllCommonStuff.MaxRptSub) {}
        RptJobCons = New String(AllCommonStuff.MaxRptSub) {}
        RptJobSub = New Short(AllCommonStuff.MaxRptSub) {}
        ' The 12-month arrays are indexed (month, row). Month slots 1 to 12 are used by the loops
        ' in this routine, and slot 0 is left idle.
        RptAct12Mths = New Decimal(12, AllCommonStuff.MaxRptSub) {}
        RptBgt12Mths = New Decimal(12, AllCommonStuff.MaxRptSub) {}
        AllCommonStuff.SortArray = New String(AllCommonStuff.MaxRptSub) {}

        ' 200 is only the starting capacity. When accounts are loaded through the API, the Cons
        ' arrays are recreated with one slot per account, because consolidation indexes them by
        ' account subscript.
        Dim MaxConsSub As Short = 200 'Dimension of the Consolidation arrays for this Module
        ConsAcCode = New String(MaxConsSub) {}
        ConsAcSub = New Short(MaxConsSub) {}
        ConsAct12Mths = New Decimal(12, MaxConsSub) {}
        ConsBgt12Mths = New Decimal(12, MaxConsSub) {}

        ExcelField = New String(20) {}
        AllCommonStuff.JobBgt = New Decimal(12) {}
        GroupName = New String(6) {}
        MTab = New Short(13) {}
        MthVal = New Decimal(13) {}
        ' JobTot and GrandTot are indexed (group, column). Groups 1 to 6 line up with the Heading
        ' entries below, and columns 1 to 13 match the 13 entries of MthVal.
        JobTot = New Decimal(6, 13) {}
        GPTotal = New Decimal(13) {}
        OPTotal = New Decimal(13) {}
        GroupTot = New Decimal(13) {}
        GrandTot = New Decimal(6, 13) {}
        ' SubTot, HdgName, HdgWaiting, HdgLineItems and the Excel first/last row arrays are
        ' indexed by account level. They have slots for levels 1 to 4.
        SubTot = New Decimal(4, 13) {}
        SubTotAcType = New String(4) {}
        SubTotEntries = New Short(4) {}
        HdgName = New String(4) {}
        HdgWaiting = New Short(4) {}
        HdgLineItems = New Short(4) {}
        Heading = New String(6) {}
        XLFstRow = New Short(4) {}
        XLLstRow = New Short(4) {}

        ' Heading(1) to Heading(5) pair with account codes whose leading digit is 4, 5, 6, 8 and 9
        ' in that order, which is the mapping the one-line branch uses to fill GrandTot.
        ' Heading(6) names the net line.
        Heading(1) = "Income"
        Heading(2) = "Cost of Sales"
        Heading(3) = "Expenses"
        Heading(4) = "Other Income"
        Heading(5) = "Other Expenses"
        Heading(6) = "Surplus/Deficit"
        AllCommonStuff.Tabs = 0
        AllCommonStuff.Consolidate = 0
        ActualsFound = 0  'Will be incremented if any transactions fall within the required date range
        AllCommonStuff.BudgetsFound = 0 'Will be incremented if any budgets fall within the required date range
        'Reset variables also used in similar Modules
        AllCommonStuff.sLastJobCode = ""
        AllCommonStuff.sLastLD = ""
        AllCommonStuff.sCrtJobCode = ""
        AllCommonStuff.sCrtAcType = ""
        Finished = False
        JobsFound = 0 'Will be incremented if any figures are found that qualify for inclusion on the report
        JobRecsRead = 0
        NbrJobsAdded = 0
        ' This width is replaced by 9 further down, once the column layout is chosen.
        AllCommonStuff.NbrWdth = 12 'A setting higher than the default of 8
        AllCommonStuff.NewPage = 0
        ' NeedHdg starts true, so the first line written calls DoNewPage and a page heading comes
        ' out before any figures.
        AllCommonStuff.NeedHdg = -1
        AllCommonStuff.PageNbr = 0
        PrintingSummary = False
        AllCommonStuff.PrtCancelled = 0
        AllCommonStuff.SortSub = 0
        AllCommonStuff.TotRptSub = 0
        AllCommonStuff.TotLines = 0
        TotSortRecs = 0
        AllCommonStuff.ShowPrtDialog = -1
        AllCommonStuff.SomethingPrinted = 0

        'Reset Job/Category selection flags
        UseJobBudgetFile = 0
        UseJobHeaders = 0
        OneLinePerJob = 0
        GPDone = 0
        OPDone = 0
        sConsFlag = ""

        'Get date range
        DateRangeMth.OnlyToNeeded = 0
        AllCommonStuff.UseOnlyToDate = -1
        DateRangeMth.ShowDialog()

        ' ExitOkay carries the dialog's outcome. On cancel the run is wound up through MainWrapup
        ' before any data is read.
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If

        'User has entered  valid date range so save their data entry...
        AllCommonStuff.sFromDate = DateRangeMth.FromDateX
        AllCommonStuff.sToDate = DateRangeMth.ToDateX
        AllCommonStuff.sStartFY = DateRangeMth.StartFinancialYear
        AllCommonStuff.sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()

        AllCommonStuff.ReportDate = AllCommonStuff.sFromDate & " to " & AllCommonStuff.sToDate

        AllCommonStuff.MultiPeriodReport = -1
        If AllCommonStuff.EscapeKeyPressed Then Exit Sub

        ' Derives the ODBC-style dates from the chosen range. sODBCFromDate and sODBCToDate are
        ' later cut at characters 1-4 and 6-7 to get the year and month, so the year must come
        ' first, followed by a one-character separator.
        AllCommonStuff.SetDatesForODBC(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sODBCStartDate, AllCommonStuff.sODBCFromDate, AllCommonStuff.sODBCToDate, AllCommonStuff.sFromYMD, AllCommonStuff.sToYMD, AllCommonStuff.sStartFY, AllCommonStuff.sEndFY, AllCommonStuff.sStartYMD, AllCommonStuff.sEndYMD, AllCommonStuff.ReportDate)
        AllCommonStuff.GetFlippedDates(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sFlippedFromDate, AllCommonStuff.sFlippedToDate, AllCommonStuff.sFlippedStartFinYear, AllCommonStuff.sFlippedEndFinYear)

        'Initialise variables to be used in later processing
        AllCommonStuff.NbrMthsPd = 1
        ' N starts as the year-to-date month count. On layouts other than AB it is overwritten
        ' when the last Excel column is worked out.
        AllCommonStuff.N = AllCommonStuff.NbrMthsYtd
        StartMonth = AllCommonStuff.FirstMonthForReporting
        AllCommonStuff.TotAcSub = 0 'Set the initial number of entries in the Account array
        AllCommonStuff.MaxAcSub = 0

        'Initialise the Account Arrays
        If AllCommonStuff.APIDriver Then
            Dim Recnum As Short

            'We need to get the Account records
            Dim PgdAccounts As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account) = Nothing
            ' The service, the Collection that gathers every page, and the loop variable are
            ' created before the Try, so the loading loop after the Try can walk the collected
            ' accounts.
            Dim vAccount As MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
            Dim ClstAccount As Collection = New Collection
            Dim ik As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account

            Try
                AllCommonStuff.sX = "?$orderby=DisplayID" 'Must always be listed in Account Number order
                PgdAccounts = vAccount.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)
                For Each ik In PgdAccounts.Items
                    ClstAccount.Add(ik)
                Next
                ' Paging continues until the server returns no NextPageLink. Each later request
                ' reuses the query from that link, and every page's items are appended to
                ' ClstAccount in arrival order.
                While PgdAccounts.NextPageLink IsNot Nothing
                    PgdAccounts = vAccount.GetRange(AllCommonStuff.APIDataFile, PgdAccounts.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                    For Each ik In PgdAccounts.Items
                        ClstAccount.Add(ik)
                    Next
                End While
            Catch ex As Exception
                ' Any failure while paging lands here, not only an empty result. Okay is cleared
                ' and the routine returns without calling MainWrapup.
                AllCommonStuff.sX = "No accounts found"
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
                AllCommonStuff.Okay = False
                Exit Sub
            End Try

            ' Each account is copied into the shared Ac record and handed to JBGTFLoadAccounts.
            ' That call is also given the running count and the capacity of the account arrays.
            For Each ik In ClstAccount
                Ac.UID = ik.UID.ToString
                Ac.Code = ik.DisplayID
                Ac.Name = ik.Name
                AllCommonStuff.sX = ik.Type
                ' Header accounts become type "H" and posting accounts "D". Later stages add
                ' heading rows for H accounts and print figures only for D accounts.
                Ac.Type = "H"
                If ik.IsHeader = False Then Ac.Type = "D"
                Ac.Level = ik.Level
                Ac.ParentID = 0
                ' The parent read has its own Try, so an account whose ParentAccount cannot be
                ' read still loads. The error is ignored.
                Try
                    Ac.ParentCode = ik.ParentAccount.DisplayID
                Catch ex As Exception
                    'Do nothing
                End Try

                ' The first character of the account code is its class digit. The digits 4, 5, 6,
                ' 8 and 9 decide the report group, and this digit is passed along with the level
                ' through shared fields.
                AllCommonStuff.sCrtLD = Left(Ac.Code, 1)
                CrtAcLevel = Ac.Level
                JBGTFLoadAccounts(AllCommonStuff.TotAcSub, AllCommonStuff.MaxAcSub) 'To return the Account arrays

            Next

            ' Records that the account arrays are now loaded in code order rather than ID order,
            ' and that no balance-sheet set is held.
            AllCommonStuff.AccountsLoadedByCode = True
            AllCommonStuff.AccountsLoadedByID = False
            AllCommonStuff.BSAcsLoaded = False

            ' Recnum and MaxConsSub both take the account count, so the Cons arrays below get one
            ' slot per account subscript. For example, 180 accounts gives slots 0 to 180.
            Recnum = AllCommonStuff.TotAcSub
            MaxConsSub = AllCommonStuff.TotAcSub

            'Re-dimension arrays to hold Account Consolidations
            ConsAcCode = New String(Recnum) {}
            ConsAcSub = New Short(Recnum) {}
            ConsAct12Mths = New Decimal(12, Recnum) {}
            ConsBgt12Mths = New Decimal(12, Recnum) {}

        End If

        'Check that this is a Job P&L Report
        If RptNo = "JBGTF" Then
            'Get all the Jobs from this ODBC datafile
            If Not AllCommonStuff.FullJobsHaveBeenRead Or AllCommonStuff.TotJobSub = 0 Then
                ODBCRoutines.ReadJobsByID(AllCommonStuff.LongestJobCode)
                'All the Job records have now been read into arrays. LongestJobCode will be updated as each record is read
                If AllCommonStuff.EscapeKeyPressed Or Not AllCommonStuff.ExitOkay Then Exit Sub
            End If
            ' An empty job list ends the run with a message and MainWrapup.
            If AllCommonStuff.TotJobSub = 0 Then
                AllCommonStuff.iMsgR = MsgBox("No Jobs found in the data file", , "No Jobs found")
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If

            'Initialise field(s) that have already been passed once through the Job arrays
            AllCommonStuff.LongestJobCode = 0
            NbrJobsAdded = 0
            For AllCommonStuff.I = 1 To AllCommonStuff.TotJobSub
                If Len(JobCode(AllCommonStuff.I)) > AllCommonStuff.LongestJobCode Then AllCommonStuff.LongestJobCode = CShort(Len(JobCode(AllCommonStuff.I)))
            Next
            ' ReDim without Preserve empties these per-job arrays, dropping any ticks, figure
            ' flags and one-line subscripts from a previous run. Sizing them to MaxJobSub lets any
            ' job subscript index them.
            ReDim JobIncluded(AllCommonStuff.MaxJobSub) 'Re-dimension this array to clear previous selections
            ReDim JobOneLineSub(AllCommonStuff.MaxJobSub) 'Re-dimension this array
            ReDim JobGotFigures(AllCommonStuff.MaxJobSub)
            ReDim JobGotBalance(AllCommonStuff.MaxJobSub)
        End If

        If RptNo = "CBGTF" Then
            'Get all the Categories from this datafile
            ODBCRoutines.ReadCategoriesByID(AllCommonStuff.TotCatgySub, AllCommonStuff.MaxCatgySub)
            AllCommonStuff.FullJobsHaveBeenRead = False
            If AllCommonStuff.TotCatgySub = 0 Then
                AllCommonStuff.iMsgR = MsgBox("No Categories found", , "No Categories found")
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If

            ' From here on, the category count and capacity stand in for the job ones, so the
            ' shared selection, sort and print code works unchanged.
            AllCommonStuff.TotJobSub = AllCommonStuff.TotCatgySub
            AllCommonStuff.MaxJobSub = AllCommonStuff.MaxCatgySub

            'Dimension Category arrays and transfer data from the ClstCategory List into Category arrays
            ReDim JobUID(AllCommonStuff.MaxJobSub) 'ALL GL JOBS - ACTIVE AND INACTIVE
            ReDim JobCode(AllCommonStuff.MaxJobSub)
            ReDim JobName(AllCommonStuff.MaxJobSub)
            ReDim JobDescr(AllCommonStuff.MaxJobSub)
            ReDim JobHeader(AllCommonStuff.MaxJobSub)
            ReDim JobLevel(AllCommonStuff.MaxJobSub)
            ReDim JobStart(AllCommonStuff.MaxJobSub)
            ReDim JobFinish(AllCommonStuff.MaxJobSub)
            ReDim JobManager(AllCommonStuff.MaxJobSub)
            ReDim JobParentUID(AllCommonStuff.MaxJobSub)
            ReDim JobParentCode(AllCommonStuff.MaxJobSub)
            ReDim JobOpBal(AllCommonStuff.MaxJobSub)
            ReDim JobIsInactive(AllCommonStuff.MaxJobSub)
            ReDim JobFlag(AllCommonStuff.MaxJobSub)

            'Dimension Category arrays and transfer ClstCategory data into the Category arrays
            For AllCommonStuff.I = 1 To AllCommonStuff.TotCatgySub
                JobUID(AllCommonStuff.I) = CatgyUID(AllCommonStuff.I)
                JobCode(AllCommonStuff.I) = CatgyCode(AllCommonStuff.I)
                JobName(AllCommonStuff.I) = CatgyName(AllCommonStuff.I)
                JobDescr(AllCommonStuff.I) = CatgyDescr(AllCommonStuff.I)
                ' Every category is marked as a non-header, so none counts as a header in the
                ' job-header roll-up or in the tickbox filtering.
                JobHeader(AllCommonStuff.I) = "N"
                JobIsInactive(AllCommonStuff.I) = CatgyIsInactive(AllCommonStuff.I)
            Next

            'Initialise field(s) that have already been passed once through the Category arrays
            AllCommonStuff.LongestJobCode = 0
            NbrJobsAdded = 0
            For AllCommonStuff.I = 1 To AllCommonStuff.TotJobSub
                If Len(JobCode(AllCommonStuff.I)) > AllCommonStuff.LongestJobCode Then AllCommonStuff.LongestJobCode = CShort(Len(JobCode(AllCommonStuff.I)))
            Next
            ReDim JobIncluded(AllCommonStuff.MaxJobSub) 'Re-dimension this array to clear previous selections
            ReDim JobOneLineSub(AllCommonStuff.MaxJobSub) 'Re-dimension this array
            ReDim JobGotFigures(AllCommonStuff.MaxJobSub)
            ReDim JobOneLineSub(AllCommonStuff.MaxJobSub) 'Re-dimension this array
            ReDim JobGotBalance(AllCommonStuff.MaxJobSub)

        End If

        'Get Report Options
        FilterJBGTF.ShowDialog() 'this form feeds the options back to the various source form options and the module level options in the original module.

        ' Cancelling the options dialog ends the run. Otherwise, the shared option fields read
        ' next are taken as the user's choices.
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If

        sColType = AllCommonStuff.ColumnType         'no longer prompted for
        UseJobHeaders = UseJobHeaders  'The original source forms did not prompt for Job Headers
        OneLinePerJob = AllCommonStuff.PrintOneLine

        ' A one-line-per-job report cannot be consolidated and does not force a new page for each
        ' job.
        If OneLinePerJob Then
            AllCommonStuff.Consolidate = 0 'Don't allow consolidation, for detail reports
            AllCommonStuff.NewPageFlag = 0
        End If

        If AllCommonStuff.Consolidate Then
            'Get user name
            ReportUserName.ShowDialog()

            ' The user-name dialog runs only for consolidated reports. Its ExitOkay result is
            ' checked after the form is disposed.
            ReportUserName.Dispose()
            If Not AllCommonStuff.ExitOkay Then
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If

            ' "CONS" matches the job code written into every consolidated sort key, so the
            ' printing stage sees the whole consolidation as a single job.
            AllCommonStuff.sCrtJobCode = "CONS" 'Used to determine when to print Job total
            AllCommonStuff.sCrtJobName = AllCommonStuff.ConsolidateReportHeading
        End If

        ' Budgets come from the Excel file only when JobBudgetFileRqd is -1 and both the path and
        ' the file name are set. In every other case UseJobBudgetFile is 0 and budgets come from
        ' the API.
        If AllCommonStuff.JobBudgetFileRqd = -1 Then 'We will be attempting to read an Excel back up file so will print 12 IE and 12 BE columns
            'Read all budgets by Job for the specified month from the appropriate Excel budget file into the data arrays
            'but record what the user has selected f/the FilterJBGTF form
            If AllCommonStuff.JOBBGTPath <> "" And AllCommonStuff.JOBBGTFile <> "" Then
                ExcelChosen = FilterJBGTF.ExcelInputFile
                UseJobBudgetFile = -1
            Else
                UseJobBudgetFile = 0
                '    This should never happen as there will always be a path and file
            End If
        Else    '    We are not attempting to use an Excel back up file
            UseJobBudgetFile = 0
        End If

        ' NbrActuals counts the months from StartMonth to LstMthPd inclusive, wrapping round the
        ' year end. StartMonth 7 and LstMthPd 9 give 3; StartMonth 7 and LstMthPd 3 give -3, plus
        ' 12, which is 9. FirstBgtMth is the month after the last actual, with 13 rolled to 1, and
        ' stays 0 when all twelve months are actuals.
        FirstBgtMth = 0
        NbrActuals = CShort(AllCommonStuff.LstMthPd - StartMonth + 1)
        If NbrActuals < 1 Then NbrActuals = CShort(NbrActuals + 12)
        If NbrActuals < 12 Then
            FirstBgtMth = CShort(AllCommonStuff.LstMthPd + 1)
            If FirstBgtMth = 13 Then FirstBgtMth = 1
        End If
        ' sMonthTypes holds one character per calendar month: A for actual, B for budget. For AB,
        ' the NbrActuals months starting at StartMonth are set to A. With StartMonth 7 and
        ' NbrActuals 3, positions 7, 8 and 9 are marked, giving BBBBBBAAABBB.
        If sColType = "AB" Then
            sMonthTypes = "BBBBBBBBBBBB"
            AllCommonStuff.MthNbr = CShort(StartMonth - 1)
            For AllCommonStuff.I = 1 To 12
                If AllCommonStuff.I > NbrActuals Then Exit For
                AllCommonStuff.MthNbr = CShort(AllCommonStuff.MthNbr + 1)
                If AllCommonStuff.MthNbr = 13 Then AllCommonStuff.MthNbr = 1
                Mid(sMonthTypes, AllCommonStuff.MthNbr, 1) = "A"
            Next
        ElseIf sColType = "A" Then
            sMonthTypes = "AAAAAAAAAAAA"
        ElseIf sColType = "B" Then
            sMonthTypes = "BBBBBBBBBBBB"
        End If

        ' AB layouts always show all twelve months, so the last Excel column is fixed at N, or O
        ' when an account-number column is added. Other layouts size to NbrActuals: 3 actual
        ' months with account numbers gives N = 6, which is column F.
        If sColType = "AB" Then
            If AllCommonStuff.PrintAcNbrs Then
                AllCommonStuff.sLastCol = "O"
            Else
                AllCommonStuff.sLastCol = "N"
            End If
        Else
            If AllCommonStuff.PrintAcNbrs Then
                AllCommonStuff.N = CShort(NbrActuals + 3)
            Else
                AllCommonStuff.N = CShort(NbrActuals + 2)
            End If
            AllCommonStuff.sLastCol = Mid("ABCDEFGHIJKLMNO", AllCommonStuff.N, 1)
        End If

        If RptNo = "JBGTF" Then

            AllCommonStuff.RecCount = 0
            ' A "requesting" form is shown while the first page downloads. It is swapped for the
            ' progress bar once records start being processed.
            ReadingDBase.Msg.Text = "Requesting Job transactions ..."
            ReadingDBase.Show()
            Dim pgdJobTrans As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JobRegister) = Nothing
            Dim vJobTrans As MYOB.AccountRight.SDK.Services.GeneralLedger.JobRegisterService = New MYOB.AccountRight.SDK.Services.GeneralLedger.JobRegisterService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
            Dim ClstJobTrans As Collection = New Collection
            Dim ik As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JobRegister
            Try
                AllCommonStuff.sX = ""
                ' An empty query fetches the whole job register. Filtering to the report's months
                ' happens record by record below, not on the server.
                pgdJobTrans = vJobTrans.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)
                For Each ik In pgdJobTrans.Items
                    ClstJobTrans.Add(ik)
                Next
                ' Paging works the same way as for accounts, following NextPageLink until the
                ' server stops returning one.
                While pgdJobTrans.NextPageLink IsNot Nothing
                    pgdJobTrans = vJobTrans.GetRange(AllCommonStuff.APIDataFile, pgdJobTrans.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                    For Each ik In pgdJobTrans.Items
                        ClstJobTrans.Add(ik)
                    Next
                End While
            Catch ex As Exception
                ' Any paging error ends the run here, without calling MainWrapup.
                AllCommonStuff.sX = "No Job transactions found in the data file"
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
                Exit Sub
            End Try

            For Each ik In ClstJobTrans
                ' The progress bar is set up only on the first record, with its maximum at the
                ' collection count. With no records it is never shown, and the requesting form is
                ' closed after the loop.
                If AllCommonStuff.RecCount = 0 Then 'This is the first record that has been read so switch from ReadingDBase to Reading
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = ClstJobTrans.Count
                    Progress.Text = "Reading Job transactions ..."
                    Progress.Show()
                    AllCommonStuff.ProgressShowing = True
                    Progress.PBar.Minimum = 0
                End If
                'Process each Transaction for this Job code
                AllCommonStuff.MM = CShort(ik.Month)
                AllCommonStuff.YY = CShort(ik.Year)
                AllCommonStuff.sMM = CStr(AllCommonStuff.MM)
                If Len(AllCommonStuff.sMM) = 1 Then AllCommonStuff.sMM = "0" & AllCommonStuff.sMM
                AllCommonStuff.sYY = CStr(AllCommonStuff.YY)
                AllCommonStuff.sX = AllCommonStuff.sYY & AllCommonStuff.sMM
                AllCommonStuff.sX1 = Left(AllCommonStuff.sODBCFromDate, 4) & Mid(AllCommonStuff.sODBCFromDate, 6, 2)
                AllCommonStuff.sX2 = Left(AllCommonStuff.sODBCToDate, 4) & Mid(AllCommonStuff.sODBCToDate, 6, 2)
                If AllCommonStuff.sX >= AllCommonStuff.sX1 And AllCommonStuff.sX <= AllCommonStuff.sX2 Then
                    ' sXDate is set to the first day of the record's month.
                    AllCommonStuff.sXDate = "01/" & AllCommonStuff.sMM & "/" & AllCommonStuff.sYY

                    AllCommonStuff.sCrtAcUID = ik.Account.UID.ToString
                    AllCommonStuff.sCrtAcCode = ik.Account.DisplayID
                    sXAcName = ik.Account.Name
                    ' Activity is this record's amount for its account, job and month.
                    AllCommonStuff.XAmount = ik.Activity

                    AllCommonStuff.sCrtJobUID = ik.Job.UID.ToString
                    AllCommonStuff.sCrtJobCode = UCase(ik.Job.Number)


                    ' Only records with a non-empty job UID are passed to JBGTF_UpdateGroups,
                    ' along with the account code, account name, amount and upper-cased job
                    ' number.
                    If AllCommonStuff.sCrtJobUID <> "" Then 'Only process activities on Jobs at this point (and not on Banking fees!)
                        JBGTF_UpdateGroups(AllCommonStuff.sCrtAcCode, sXAcName, AllCommonStuff.XAmount, AllCommonStuff.sCrtJobCode, AllCommonStuff.sXJob)
                    End If
                End If
                ' The counter also drives the progress bar. DoEvents lets the form repaint and
                ' lets an Escape key press register; Escape stops the loop and then the run.
                AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
                Progress.PBar.Value = AllCommonStuff.RecCount
                Application.DoEvents()
                If AllCommonStuff.EscapeKeyPressed Then Exit For
            Next
            If AllCommonStuff.ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                AllCommonStuff.ProgressShowing = False
            End If
            ReadingDBase.Close()
            If AllCommonStuff.EscapeKeyPressed Then Exit Sub

        End If

        If RptNo = "CBGTF" Then

            AllCommonStuff.RecCount = 0
            ReadingDBase.Msg.Text = "Requesting Category transactions ..."
            ReadingDBase.Show()

            Dim pgdCatgyTrans As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister) = Nothing
            Dim vCatgyTrans As MYOB.AccountRight.SDK.Services.GeneralLedger.CategoryRegisterService = New MYOB.AccountRight.SDK.Services.GeneralLedger.CategoryRegisterService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
            Dim ClstCatTrans As Collection = New Collection
            Dim ik As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryRegister
            Try

                ' As with jobs, the category register is fetched in full and filtered by month in
                ' the loop below.
                pgdCatgyTrans = vCatgyTrans.GetRange(AllCommonStuff.APIDataFile, "", AllCommonStuff.APICredentials, Nothing)
                For Each ik In pgdCatgyTrans.Items
                    ClstCatTrans.Add(ik)
                Next
                While pgdCatgyTrans.NextPageLink IsNot Nothing
                    pgdCatgyTrans = vCatgyTrans.GetRange(AllCommonStuff.APIDataFile, pgdCatgyTrans.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                    For Each ik In pgdCatgyTrans.Items
                        ClstCatTrans.Add(ik)
                    Next
                End While
            Catch ex As Exception
                AllCommonStuff.sX = "No Category transactions found"
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
                ' Okay is cleared and the routine returns, as it does for a failed account load.
                AllCommonStuff.Okay = False
                Exit Sub
            End Try

            For Each ik In ClstCatTrans
                If AllCommonStuff.RecCount = 0 Then 'This is the first record that has been read so switch from ReadingDBase to Reading
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = ClstCatTrans.Count
                    Progress.Text = "Reading Category transactions ..."
                    Progress.Show()
                    AllCommonStuff.ProgressShowing = True
                    Progress.PBar.Minimum = 0
                End If
                'Process each Transaction for this Category code
                AllCommonStuff.MM = CShort(ik.Month)
                AllCommonStuff.YY = CShort(ik.Year)
                AllCommonStuff.sMM = CStr(AllCommonStuff.MM)
                If Len(AllCommonStuff.sMM) = 1 Then AllCommonStuff.sMM = "0" & AllCommonStuff.sMM
                AllCommonStuff.sYY = CStr(AllCommonStuff.YY)
                AllCommonStuff.sX = AllCommonStuff.sYY & AllCommonStuff.sMM
                AllCommonStuff.sX1 = Left(AllCommonStuff.sODBCFromDate, 4) & Mid(AllCommonStuff.sODBCFromDate, 6, 2)
                AllCommonStuff.sX2 = Left(AllCommonStuff.sODBCToDate, 4) & Mid(AllCommonStuff.sODBCToDate, 6, 2)
                If AllCommonStuff.sX >= AllCommonStuff.sX1 And AllCommonStuff.sX <= AllCommonStuff.sX2 Then
                    AllCommonStuff.sXDate = "01/" & AllCommonStuff.sMM & "/" & AllCommonStuff.sYY

                    AllCommonStuff.sCrtAcCode = ik.Account.DisplayID
                    sXAcName = ik.Account.Name
                    AllCommonStuff.XAmount = ik.Activity

                    ' The category's DisplayID is used as the job code, matching the codes copied
                    ' into JobCode above.
                    AllCommonStuff.sCrtJobCode = ik.Category.DisplayID


                    If AllCommonStuff.sCrtJobCode <> "" Then 'Only process activities on Categories at this point
                        JBGTF_UpdateGroups(AllCommonStuff.sCrtAcCode, sXAcName, AllCommonStuff.XAmount, AllCommonStuff.sCrtJobCode, AllCommonStuff.sXJob)
                    End If
                End If
                AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
                Progress.PBar.Value = AllCommonStuff.RecCount
                Application.DoEvents()
                If AllCommonStuff.EscapeKeyPressed Then Exit For
            Next
            If AllCommonStuff.ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                AllCommonStuff.ProgressShowing = False
            End If
            ReadingDBase.Close()
            If AllCommonStuff.EscapeKeyPressed Then Exit Sub

        End If


        ' Budgets come either from the Excel file, which is also given the report arrays and
        ' BudgetsFound, or, for job reports only, from JBGTF_GetJobBudgets. Category reports
        ' without a budget file get no budgets at this stage.
        If UseJobBudgetFile Then
            ReportJBGT.JBGT_ReadExcelJobFile(RptAcCode, RptAcSub, RptJobCode, RptJobSub, RptAct12Mths, RptBgt12Mths, AllCommonStuff.BudgetsFound, JBGTFileOkay)
            ' A failed file read ends the run through MainWrapup.
            If Not JBGTFileOkay Then
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If
        Else
            If RptNo = "JBGTF" Then JBGTF_GetJobBudgets()

        End If

        ' If neither actuals nor budgets were found in the range, there is nothing to report. The
        ' message uses the configured name for jobs or for categories.
        If ActualsFound = 0 And AllCommonStuff.BudgetsFound = 0 Then
            If RptNo = "JBGTF" Then
                AllCommonStuff.sX = AllCommonStuff.JobDefinition
            Else
                AllCommonStuff.sX = AllCommonStuff.CategoryDefinition
            End If
            AllCommonStuff.iMsgR = MsgBox("No " & AllCommonStuff.sX & " figures found within date range", , "No Jobs found")
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If

        'Build a sorted array for the report - variables are initialised in earlier processing
        For AllCommonStuff.iSub = 1 To AllCommonStuff.TotRptSub
            AllCommonStuff.TempTot = 0
            For AllCommonStuff.I = 1 To 12
                AllCommonStuff.TempTot += RptAct12Mths(AllCommonStuff.I, AllCommonStuff.iSub)
                AllCommonStuff.TempTot += RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.iSub)
            Next
            If AllCommonStuff.TempTot <> 0 Then
                AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.iSub)
                JobGotFigures(AllCommonStuff.JobSub) = True
            End If

            ' With job headers in use, a row that belongs to a child job is added onto a row for
            ' the same account under the parent job, found by matching the parent code.
            ' JBGTF_FindArraySub returns that row in RptSub, and the parent is then flagged as
            ' having figures.
            If UseJobHeaders Then  'If we need to print for Job Headers then flag Jobs that are children of Job Headers
                sXJobCode = JobParentCode(AllCommonStuff.JobSub)
                If AllCommonStuff.XJobUID <> "" Then  'This job belongs to a Job Header - so find it and mark it and add un-included accounts to the RptXxx arrays
                    AllCommonStuff.JobSub = 0
                    For AllCommonStuff.I = 1 To AllCommonStuff.TotJobSub
                        If sXJobCode = JobCode(AllCommonStuff.I) Then
                            AllCommonStuff.JobSub = AllCommonStuff.I
                            Exit For
                        End If
                    Next

                    ' If no job carries the parent code, JobSub stays 0 and nothing is rolled up.
                    If AllCommonStuff.JobSub > 0 Then
                        AllCommonStuff.AcSub = RptAcSub(AllCommonStuff.iSub)
                        AllCommonStuff.sCrtAcCode = RptAcCode(AllCommonStuff.iSub)
                        AllCommonStuff.sCrtJobCode = JobCode(AllCommonStuff.JobSub)
                        sConsFlag = ""
                        JBGTF_FindArraySub(AllCommonStuff.RptSub, AllCommonStuff.TotRptSub, AllCommonStuff.sCrtAcCode, sConsFlag, AllCommonStuff.AcSub, AllCommonStuff.sCrtJobCode, RptAcCode, RptAcSub, RptJobCode, RptAct12Mths, RptBgt12Mths) 'and add un-included accounts to the arrays and return the array sub
                        AllCommonStuff.sX = RptAcCode(AllCommonStuff.RptSub)
                        AllCommonStuff.sX1 = RptJobCode(AllCommonStuff.RptSub)
                        For AllCommonStuff.I = 1 To 12
                            RptAct12Mths(AllCommonStuff.I, AllCommonStuff.RptSub) += RptAct12Mths(AllCommonStuff.I, AllCommonStuff.iSub)
                            RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.RptSub) += RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.iSub)
                        Next

                        JobGotFigures(AllCommonStuff.JobSub) = True
                    End If
                End If
            End If
        Next

        ' Both arrays are recreated empty, one slot per job subscript, so no earlier tick
        ' survives.
        ReDim AryTBItemSelected(AllCommonStuff.TotJobSub) 'Re-dim array to disregard any previous selections
        ReDim TickBoxUID(AllCommonStuff.TotJobSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        ' Only jobs with figures reach the list: header jobs when headers are in use, otherwise
        ' non-header jobs. Each list item carries its display text and the job subscript.
        For AllCommonStuff.JobSub = 1 To AllCommonStuff.TotJobSub
            AllCommonStuff.sX = JobCode(AllCommonStuff.JobSub) 'This code makes a copy of how the Job appears on the tickboxes
            ' When headers are in use, header jobs have their manager cleared.
            If UseJobHeaders And JobHeader(AllCommonStuff.JobSub) = "Y" Then JobManager(AllCommonStuff.JobSub) = ""
            If JobGotFigures(AllCommonStuff.JobSub) Then
                AllCommonStuff.Okay = False
                If UseJobHeaders Then
                    If JobHeader(AllCommonStuff.JobSub) = "Y" Then AllCommonStuff.Okay = True
                Else
                    If JobHeader(AllCommonStuff.JobSub) <> "Y" Then AllCommonStuff.Okay = True
                End If
                If Not JobGotFigures(AllCommonStuff.JobSub) Then AllCommonStuff.Okay = False
                If AllCommonStuff.Okay Then  'Add this job to the Tickbox List and save its sub in the TickBox array
                    AllCommonStuff.sCrtJobName = JobCode(AllCommonStuff.JobSub) & " - " & JobName(AllCommonStuff.JobSub)
                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sCrtJobName, AllCommonStuff.JobSub))
                    TickBoxUID(AllCommonStuff.JobSub) = JobUID(AllCommonStuff.JobSub)
                End If
            End If
        Next

        ' TotTBSub, CurrentArray and the caption tell the shared tickbox form which array it is
        ' filling. The caption reads "Jobs" for categories too.
        FilterTickBoxes.TotTBSub = AllCommonStuff.TotJobSub
        FilterTickBoxes.CurrentArray = "JBGTF"
        FilterTickBoxes.Text = "Jobs"

        If RptNo = "JBGTF" Then
            AllCommonStuff.sX = "Select your " & AllCommonStuff.JobDefinition
            If AllCommonStuff.Consolidate Then AllCommonStuff.sX = AllCommonStuff.sX & " for Consolidation"
        Else
            AllCommonStuff.sX = "Select your Categories "
            If AllCommonStuff.Consolidate Then AllCommonStuff.sX = AllCommonStuff.sX & "for Consolidation"
        End If
        FilterTickBoxes.LblHeading.Text = AllCommonStuff.sX

        'Set flags to most probably choices
        FilterTickBoxes.CanPreSelect = -1
        ' The form's load handler is called directly, with CanPreSelect and Showing already set,
        ' before the form is shown modally.
        FilterTickBoxes.Showing = -1
        'Show the form
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
        FilterTickBoxes.ShowDialog() 'This Form passes back the selected number of Jobs
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If

        ' With a single job chosen, NewPageFlag makes each job section start its own page.
        If AllCommonStuff.NbrSelected = 1 Then AllCommonStuff.NewPageFlag = -1

        'Add the header accounts of each selected Job to the report arrays
        If Not OneLinePerJob Then
            For AllCommonStuff.JobSub = 1 To AllCommonStuff.TotJobSub
                If AryTBItemSelected(AllCommonStuff.JobSub) Then
                    AllCommonStuff.sCrtJobCode = UCase(JobCode(AllCommonStuff.JobSub))
                    For AllCommonStuff.AcSub = 1 To AllCommonStuff.TotAcSub
                        If AcType(AllCommonStuff.AcSub) = "H" Then
                            AllCommonStuff.sCrtAcCode = AcCode(AllCommonStuff.AcSub)
                            sConsFlag = ""
                            JBGTF_FindArraySub(AllCommonStuff.RptSub, AllCommonStuff.TotRptSub, AllCommonStuff.sCrtAcCode, sConsFlag, AllCommonStuff.AcSub, AllCommonStuff.sCrtJobCode, RptAcCode, RptAcSub, RptJobCode, RptAct12Mths, RptBgt12Mths) 'and add un-included accounts to the arrays and return the array sub
                        End If
                    Next
                End If
            Next
        End If

        ' One-line mode gives each selected job a summary row with account code 0-0000 and flag S,
        ' and stores its subscript in JobOneLineSub. Every other row for that job is then folded
        ' into the summary row.
        If OneLinePerJob Then

            For AllCommonStuff.JobSub = 1 To AllCommonStuff.TotJobSub
                If AryTBItemSelected(AllCommonStuff.JobSub) Then
                    sXJobCode = UCase(JobCode(AllCommonStuff.JobSub))
                    AllCommonStuff.sCrtAcCode = "0-0000"
                    sConsFlag = "S"
                    JBGTF_FindArraySub(AllCommonStuff.RptSub, AllCommonStuff.TotRptSub, AllCommonStuff.sCrtAcCode, sConsFlag, AllCommonStuff.AcSub, sXJobCode, RptAcCode, RptAcSub, RptJobCode, RptAct12Mths, RptBgt12Mths) 'and add un-included accounts to the arrays and return the array sub
                    JobOneLineSub(AllCommonStuff.JobSub) = CShort(AllCommonStuff.RptSub)
                End If
            Next

            'Now transfer all non-selected accounts to the profit line
            For AllCommonStuff.RptSub = 1 To AllCommonStuff.TotRptSub

                ' The summary rows themselves are skipped, so no summary is added to itself.
                sConsFlag = RptJobCons(AllCommonStuff.RptSub)
                If sConsFlag = "S" Then Continue For
                AllCommonStuff.sXJob = UCase(RptJobCode(AllCommonStuff.RptSub))

                AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.RptSub)
                ' With headers, header rows are skipped and a child's figures go to its parent's
                ' summary row. A job with no parent contributes nothing.
                If UseJobHeaders Then
                    If JobHeader(AllCommonStuff.JobSub) = "Y" Then GoTo EndOfAccount
                    sXJobCode = JobParentCode(AllCommonStuff.JobSub)
                    If JobParentCode(AllCommonStuff.JobSub) <> "" Then
                        AllCommonStuff.JobSub = 0
                        For AllCommonStuff.I = 1 To AllCommonStuff.TotJobSub
                            If sXJobCode = JobCode(AllCommonStuff.I) Then
                                AllCommonStuff.JobSub = AllCommonStuff.I
                                Exit For
                            End If
                        Next
                    Else
                        GoTo EndOfAccount
                    End If
                End If

                ' OneLineSub is 0 for jobs that were not selected, so their rows are left out.
                OneLineSub = JobOneLineSub(AllCommonStuff.JobSub)
                If OneLineSub > 0 Then
                    AllCommonStuff.sCrtAcCode = RptAcCode(AllCommonStuff.RptSub)
                    AllCommonStuff.FindAccountSub_FromCodeLoop(AllCommonStuff.sCrtAcCode, AllCommonStuff.sCrtAcName)
                    AllCommonStuff.sCrtLD = Left(AllCommonStuff.sCrtAcCode, 1)

                    ' Income accounts (leading digit 4 or 8) add to the summary row and all others
                    ' subtract, so the row holds a net surplus. For example, income 1,000 less
                    ' costs 600 gives 400.
                    If AllCommonStuff.sCrtLD = "4" Or AllCommonStuff.sCrtLD = "8" Then  'Income = Plus
                        For AllCommonStuff.I = 1 To 12
                            RptAct12Mths(AllCommonStuff.I, OneLineSub) += RptAct12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                            RptBgt12Mths(AllCommonStuff.I, OneLineSub) += RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                        Next
                    Else    'These must all be on the negative size
                        For AllCommonStuff.I = 1 To 12
                            RptAct12Mths(AllCommonStuff.I, OneLineSub) -= RptAct12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                            RptBgt12Mths(AllCommonStuff.I, OneLineSub) -= RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                        Next
                    End If

                    ' GetMonthValues fills MthVal for this row. All 13 slots are added to the
                    ' GrandTot group for the account's class digit, mapping digits 4, 5, 6, 8 and
                    ' 9 to groups 1 to 5.
                    GetMonthValues(AllCommonStuff.RptSub, AllCommonStuff.AcSub, AllCommonStuff.sCrtAcCode)

                    For AllCommonStuff.I = 1 To 13
                        If AllCommonStuff.sCrtLD = "4" Then GrandTot(1, AllCommonStuff.I) += MthVal(AllCommonStuff.I)
                        If AllCommonStuff.sCrtLD = "5" Then GrandTot(2, AllCommonStuff.I) += MthVal(AllCommonStuff.I)
                        If AllCommonStuff.sCrtLD = "6" Then GrandTot(3, AllCommonStuff.I) += MthVal(AllCommonStuff.I)
                        If AllCommonStuff.sCrtLD = "8" Then GrandTot(4, AllCommonStuff.I) += MthVal(AllCommonStuff.I)
                        If AllCommonStuff.sCrtLD = "9" Then GrandTot(5, AllCommonStuff.I) += MthVal(AllCommonStuff.I)
                    Next
                End If
EndOfAccount:
            Next
        End If

        ' Consolidation sums every row of a ticked job into one row per account, indexed by the
        ' account's position in AcCode. A non-empty ConsAcCode marks the slots that received
        ' figures.
        If AllCommonStuff.Consolidate Then  'Note that Consolidation can not be selected if producing a detail report
            For AllCommonStuff.RptSub = 1 To AllCommonStuff.TotRptSub
                If AllCommonStuff.RptSub = 1 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = AllCommonStuff.TotRptSub
                    Progress.Text = "Consolidating ..."
                    Progress.Show()
                    AllCommonStuff.ProgressShowing = True
                End If
                AllCommonStuff.sXJob = UCase(RptJobCode(AllCommonStuff.RptSub))
                AllCommonStuff.Okay = False
                ' A row counts only if its job code matches a ticked job, compared in upper case.
                For AllCommonStuff.I = 1 To AllCommonStuff.TotJobSub
                    If UCase(JobCode(AllCommonStuff.I)) = AllCommonStuff.sXJob And AryTBItemSelected(AllCommonStuff.I) Then
                        AllCommonStuff.Okay = True : Exit For
                    End If
                Next
                If AllCommonStuff.Okay Then
                    AllCommonStuff.sCrtAcCode = RptAcCode(AllCommonStuff.RptSub)
                    AllCommonStuff.AcSub = 0
                    For AllCommonStuff.I = 1 To AllCommonStuff.TotAcSub
                        If AcCode(AllCommonStuff.I) = AllCommonStuff.sCrtAcCode Then
                            AllCommonStuff.AcSub = CShort(AllCommonStuff.I)
                            Exit For
                        End If
                    Next
                    ' A row whose account code is not in AcCode is dropped from the consolidation.
                    If AllCommonStuff.AcSub > 0 Then
                        ConsAcCode(AllCommonStuff.AcSub) = AllCommonStuff.sCrtAcCode
                        ConsAcSub(AllCommonStuff.AcSub) = AllCommonStuff.AcSub
                        For AllCommonStuff.I = 1 To 12
                            ConsAct12Mths(AllCommonStuff.I, AllCommonStuff.AcSub) += RptAct12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                            ConsBgt12Mths(AllCommonStuff.I, AllCommonStuff.AcSub) += RptBgt12Mths(AllCommonStuff.I, AllCommonStuff.RptSub)
                        Next
                    End If
                End If
                ' The bar advances once per report row, whether or not the row was consolidated.
                Progress.PBar.Value = AllCommonStuff.RptSub
                Application.DoEvents() 'This confirms to Windows that it can process other events
            Next
            'After Consolidate ends
        End If

        ' At print level 1, account numbers are turned off. That flag then sets the name column (2
        ' with numbers, 1 without), the name width, the font size and the column gap.
        If AllCommonStuff.PrintLevel = 1 And AllCommonStuff.PrintAcNbrs Then AllCommonStuff.PrintAcNbrs = 0
        If AllCommonStuff.PrintAcNbrs Then
            AcNbrTabComma = AllCommonStuff.TabComma
        Else
            AcNbrTabComma = ""
        End If
        If AllCommonStuff.PrintAcNbrs Then
            AcNameCol = 2
            AllCommonStuff.AcNameLen = 25
        Else
            AcNameCol = 1
            AllCommonStuff.AcNameLen = 23
        End If
        ' Account names are indented by three spaces unless the preference turns indents off.
        If Preferences.NoAccountIndents Then
            AllCommonStuff.sAcInDent = ""
        Else
            AllCommonStuff.sAcInDent = Space(3)
        End If

        AllCommonStuff.NbrWdth = 9


        If AllCommonStuff.PrintAcNbrs Then
            AllCommonStuff.BodyFont = 8
            Gap = 5
            AllCommonStuff.NbrWdth = 9
        Else
            AllCommonStuff.BodyFont = 9
            Gap = 4
            AllCommonStuff.NbrWdth = 9
        End If

        If AllCommonStuff.BodyFont = 0 Then AllCommonStuff.BodyFont = 9
        If AllCommonStuff.PTLines = 0 Then
            AllCommonStuff.PTLines = 70
            AllCommonStuff.LSLines = 50
        End If

        ' Printer output is landscape. Both branches use the landscape line count. Non-printer
        ' output clears ExcelFile here, and file output sets it again below.
        If AllCommonStuff.PrintToPrinter Then
            AllCommonStuff.RptLines = AllCommonStuff.LSLines
            AllCommonStuff.PrnOrient = 2 'Landscape
        Else
            AllCommonStuff.RptLines = AllCommonStuff.LSLines
            AllCommonStuff.ExcelFile = 0
        End If

        ' File output asks for a file name, and cancelling leaves the routine without MainWrapup.
        ' An Excel workbook is opened with option "L" and writing starts at row 1. Otherwise, when
        ' a delimiter is set, a text file is opened on file number 9. The print dialog is
        ' suppressed either way.
        If AllCommonStuff.PrintToFile Then
            AllCommonStuff.OutputFileType = "EXCEL"
            AllCommonStuff.ExcelFile = -1
            AllCommonStuff.ExcelOutputFile = True 'The Excel file has to be created here so set this flag
            AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
            If AllCommonStuff.ExitOkay Then
                AllCommonStuff.PrintToPrinter = 0
                AllCommonStuff.PrintToFile = -1
            Else
                Exit Sub
            End If

            If AllCommonStuff.OutputFileType = "EXCEL" Then
                OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, "L")
                AllCommonStuff.XLRow = 1
                AllCommonStuff.ExcelFile = -1
            ElseIf AllCommonStuff.TabComma <> "" Then
                FileOpen(9, AllCommonStuff.OutputFilePath & AllCommonStuff.OutputFileName, OpenMode.Output)
            End If
            AllCommonStuff.ShowPrtDialog = 0
        End If

        ' Each sort key is 35 characters and space-filled: job code in 1-25, account code in
        ' 26-31, and a subscript in 32-35. Mid cuts off anything longer than its field. For
        ' example, job J1, account 4-1000 and subscript 17 give J1 padded to 25, then 4-1000, then
        ' "17  ".
        AllCommonStuff.SortLen = 35
        TotSortRecs = 0
        ReDim AllCommonStuff.SortArray(AllCommonStuff.TotRptSub)

        ' Consolidated keys use CONS as the job and carry the account subscript, one key per used
        ' Cons slot. Job keys carry the report row subscript instead.
        If AllCommonStuff.Consolidate Then

            For AllCommonStuff.AcSub = 1 To AllCommonStuff.TotAcSub

                AllCommonStuff.sXJob = "CONS"

                If ConsAcCode(AllCommonStuff.AcSub) <> "" Then
                    AllCommonStuff.sCrtAcCode = ConsAcCode(AllCommonStuff.AcSub)
                    AllCommonStuff.sXSub = CStr(AllCommonStuff.AcSub)
                    TotSortRecs += 1
                    AllCommonStuff.SortArray(TotSortRecs) = Space(AllCommonStuff.SortLen)
                    Mid(AllCommonStuff.SortArray(TotSortRecs), 1, 25) = AllCommonStuff.sXJob
                    Mid(AllCommonStuff.SortArray(TotSortRecs), 26, 6) = AllCommonStuff.sCrtAcCode
                    Mid(AllCommonStuff.SortArray(TotSortRecs), 32, 4) = AllCommonStuff.sXSub
                End If
            Next
        Else

            For AllCommonStuff.RptSub = 1 To AllCommonStuff.TotRptSub
                AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.RptSub)

                If AryTBItemSelected(AllCommonStuff.JobSub) = 0 Then Continue For 'Only include selected jobs

                AllCommonStuff.Okay = True
                ' In one-line mode only summary rows (flag S) are kept; in detailed mode only
                ' ordinary rows are kept.
                If RptJobCons(AllCommonStuff.RptSub) <> "S" And OneLinePerJob Then AllCommonStuff.Okay = False
                If RptJobCons(AllCommonStuff.RptSub) = "S" And Not OneLinePerJob Then AllCommonStuff.Okay = False
                If Not AllCommonStuff.Okay Then Continue For

                AllCommonStuff.AcSub = RptAcSub(AllCommonStuff.RptSub)
                AllCommonStuff.sCrtAcType = AcType(AllCommonStuff.AcSub)
                AllCommonStuff.sXJob = UCase(RptJobCode(AllCommonStuff.RptSub))
                AllCommonStuff.sCrtAcCode = RptAcCode(AllCommonStuff.RptSub)
                AllCommonStuff.sXSub = CStr(AllCommonStuff.RptSub)

                TotSortRecs += 1
                AllCommonStuff.SortArray(TotSortRecs) = Space(AllCommonStuff.SortLen)
                Mid(AllCommonStuff.SortArray(TotSortRecs), 1, 25) = AllCommonStuff.sXJob
                Mid(AllCommonStuff.SortArray(TotSortRecs), 26, 6) = AllCommonStuff.sCrtAcCode
                Mid(AllCommonStuff.SortArray(TotSortRecs), 32, 4) = AllCommonStuff.sXSub
            Next


        End If

        ' QSort orders keys 1 to TotSortRecs using sSortOrder. Compared as text, these keys group
        ' rows by job code and then by account code.
        AllCommonStuff.QSort(AllCommonStuff.SortArray, 1, TotSortRecs, AllCommonStuff.sSortOrder)
        If OneLinePerJob Then
            JobsFound = 0
            For AllCommonStuff.SortSub = 1 To TotSortRecs
                ' The last four characters of the key give back the row subscript; for example,
                ' "17" followed by two spaces evaluates to 17.
                AllCommonStuff.RptSub = CInt(Val(Right(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 4)))
                AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.RptSub)
                If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then DoNewPage()
                If AllCommonStuff.PrtCancelled Then Continue For

                ' In Demo mode, unless Lorlaro is set, output stops after 30 lines or rows,
                ' writing sCeasePrinting and flagging the print as cancelled.
                If AllCommonStuff.SKRunMode = "Demo" And (AllCommonStuff.TotLines > 30 Or AllCommonStuff.XLRow > 30) And Not AllCommonStuff.Lorlaro Then
                    AllCommonStuff.XLRow += 1
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCeasePrinting
                    AllCommonStuff.PrtCancelled = -1
                Else
                    AllCommonStuff.sCrtJobCode = JobCode(AllCommonStuff.JobSub)
                    AllCommonStuff.sCrtJobName = JobName(AllCommonStuff.JobSub)
                    HeadingType = 1

                    ' On the printer, room is kept at the foot of the page: 8 lines when
                    ' sCrtJobHdrCode is set, 2 otherwise. With NewPageFlag in that first case,
                    ' page numbering also restarts.
                    If AllCommonStuff.PrintToPrinter Then
                        If sCrtJobHdrCode <> "" Then
                            If AllCommonStuff.NewPageFlag Then
                                AllCommonStuff.NewPage = -1
                                AllCommonStuff.PageNbr = 0
                            End If
                            If AllCommonStuff.TotLines < AllCommonStuff.RptLines - 8 Then
                            Else
                                AllCommonStuff.NewPage = -1
                            End If
                        Else
                            If AllCommonStuff.TotLines < AllCommonStuff.RptLines - 2 Then
                            Else
                                AllCommonStuff.NewPage = -1
                            End If
                        End If
                        If AllCommonStuff.NewPage Then DoNewPage()
                    End If

                    ' Sorting by name shows the job name with the code in brackets; otherwise it
                    ' shows the code, five spaces and the name. In Excel the brackets are left out
                    ' when the code is blank.
                    If AllCommonStuff.PrintToPrinter Then
                        If AllCommonStuff.SortbyName Then
                            AllCommonStuff.Printer.Write(TAB(3), AllCommonStuff.sCrtJobName & "  (" & AllCommonStuff.sCrtJobCode & ")")
                        Else
                            AllCommonStuff.Printer.Write(TAB(3), AllCommonStuff.sCrtJobCode & Space(5) & AllCommonStuff.sCrtJobName)
                        End If
                    Else
                        If AllCommonStuff.SortbyName Then
                            AllCommonStuff.sX = AllCommonStuff.sCrtJobName
                            If LTrim(AllCommonStuff.sCrtJobCode) <> "" Then AllCommonStuff.sX = AllCommonStuff.sX & "  (" & AllCommonStuff.sCrtJobCode & ")"
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sX
                        Else
                            AllCommonStuff.sX = AllCommonStuff.sCrtJobCode & Space(5) & AllCommonStuff.sCrtJobName
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sX
                        End If
                    End If

                    ' VTotal is reset before GetMonthValues, so month values are printed only for
                    ' a non-zero row. The job line itself has already been written either way.
                    VTotal = 0
                    GetMonthValues(AllCommonStuff.RptSub, AllCommonStuff.AcSub, AllCommonStuff.sCrtAcCode)
                    If VTotal <> 0 Then
                        PrintAccount = -1
                        PrintRqd = -1
                        PrintMonthValues()
                    End If

                    ' Every job line written counts toward JobsFound, TotLines and
                    ' SomethingPrinted, whether or not its figures were printed.
                    JobsFound += 1
                    TotalLine = 1
                    AllCommonStuff.TotLines += 1
                    AllCommonStuff.SomethingPrinted = -1
                End If

            Next

            ' The surplus row is Income - Cost of Sales - Expenses + Other Income - Other Expenses
            ' for each of the 13 columns; for example, 1,000 - 400 - 300 + 50 - 20 = 330.
            If AllCommonStuff.SomethingPrinted Then

                For AllCommonStuff.I = 1 To 13
                    MthVal(AllCommonStuff.I) = GrandTot(1, AllCommonStuff.I) - GrandTot(2, AllCommonStuff.I) - GrandTot(3, AllCommonStuff.I) + GrandTot(4, AllCommonStuff.I) - GrandTot(5, AllCommonStuff.I)
                Next
                AllCommonStuff.sX = "Surplus/Deficit"
                DrawExcelLine()

                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sX
                PrintMonthValues()

                ' A double bottom border is drawn on the row above XLRow, from the first figure
                ' column to the last report column.
                AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AcNameCol + 1), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble

                ' The monthly balance is optional. Grand totals are added only when more than one
                ' job was printed.
                If AllCommonStuff.PrintBalance Then
                    AllCommonStuff.XLRow += 1
                    PrintMonthlyBalance()
                End If
                If AllCommonStuff.IncludeGrandTots And JobsFound > 1 Then PrintGrandTotals()
            End If
            AllCommonStuff.MainWrapup()
        Else
            'Produce a Summary style report with only Totals for each Job
            AllCommonStuff.SortSub = 0
NextSortSub3:
            ' HoldAc set means the previous pass closed a job and printed its profit. The same key
            ' is then processed again without advancing SortSub, so its account opens the next
            ' job.
            If Not HoldAc Then  'Not HoldAc means that the account had not changed so we need to print a Total line and increment Line and Page counters
                ' In consolidated mode, the key's last field is an account subscript. In job mode
                ' it is a row subscript that leads to both the account and the job.
                If AllCommonStuff.Consolidate Then
                    If AllCommonStuff.SortSub < TotSortRecs Then
                        AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1
                        AllCommonStuff.sCrtJobCode = "CONS"
                        AllCommonStuff.AcSub = CShort(Val(Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 32, 4)))
                        AllCommonStuff.sCrtJobName = AllCommonStuff.ConsolidateReportHeading
                        AllCommonStuff.sCrtAcCode = AcCode(AllCommonStuff.AcSub)
                        AllCommonStuff.sCrtAcName = AcName(AllCommonStuff.AcSub)
                        CrtAcLevel = AcLevel(AllCommonStuff.AcSub)
                        AllCommonStuff.sCrtAcType = AcType(AllCommonStuff.AcSub)
                    End If
                Else 'Report by job
                    If AllCommonStuff.SortSub < TotSortRecs Then
                        AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1
                        AllCommonStuff.RptSub = CInt(Val(Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 32, 4)))
                        AllCommonStuff.AcSub = RptAcSub(AllCommonStuff.RptSub)
                        AllCommonStuff.sCrtAcCode = AcCode(AllCommonStuff.AcSub)
                        AllCommonStuff.sCrtAcName = AcName(AllCommonStuff.AcSub)
                        AllCommonStuff.JobSub = RptJobSub(AllCommonStuff.RptSub)
                        AllCommonStuff.sCrtJobCode = UCase(JobCode(AllCommonStuff.JobSub))
                        AllCommonStuff.sCrtJobName = JobName(AllCommonStuff.JobSub)
                        CrtAcLevel = AcLevel(AllCommonStuff.AcSub)
                        AllCommonStuff.sCrtAcType = AcType(AllCommonStuff.AcSub)
                    End If

                End If
            Else
                'This is a HoldAc i.e. we had just transferred an Account Suppressed balance to the Profit line so the account codes have not changed
                AllCommonStuff.sCrtAcCode = AcCode(AllCommonStuff.AcSub)
                AllCommonStuff.sCrtAcName = AcName(AllCommonStuff.AcSub)
                CrtAcLevel = AcLevel(AllCommonStuff.AcSub)
                AllCommonStuff.sCrtAcType = AcType(AllCommonStuff.AcSub)
                HoldAc = 0
            End If

            ' When NeedProfit and NeedtoExit are both set, the flags are cleared and this pass
            ' jumps to the end-of-record handling.
            If NeedProfit Then
                If NeedtoExit Then
                    NeedtoExit = 0
                    HoldAc = 0
                    GoTo EndOfSub3
                End If
            End If

            ' A change of job code either starts a new job section, when sLastJobCode is empty, or
            ' closes the previous one.
            If AllCommonStuff.sCrtJobCode <> AllCommonStuff.sLastJobCode Then
                If AllCommonStuff.sLastJobCode = "" Then

                    'This is the beginning of the first report
                    If AllCommonStuff.Consolidate Then
                        ' Consolidated reports have no manager. Otherwise the current job's
                        ' manager is shown, with placeholder text when none is set.
                        sCrtManager = ""    'No manager for this Job
                        AllCommonStuff.sCrtJobName = AllCommonStuff.ConsolidateReportHeading
                        AllCommonStuff.NewPageFlag = -1
                    Else
                        sCrtManager = JobManager(AllCommonStuff.JobSub)
                        If sCrtManager = "" Then sCrtManager = "Manager not allocated"
                    End If
                    ' A new page with numbering reset is forced when NewPageFlag is set and
                    ' something has already been printed. On the printer, a new page also starts
                    ' when 20 or fewer lines remain.
                    If AllCommonStuff.NewPageFlag And AllCommonStuff.SomethingPrinted Then
                        'Code used if we are congested (Code 2a)
                        AllCommonStuff.NeedHdg = -1 : AllCommonStuff.NewPage = -1 : AllCommonStuff.PageNbr = 0
                    ElseIf AllCommonStuff.PrintToPrinter And AllCommonStuff.TotLines >= AllCommonStuff.RptLines - 20 Then
                        AllCommonStuff.NewPage = -1
                    End If
                    If AllCommonStuff.NewPage Or AllCommonStuff.NeedHdg Then DoNewPage()
                    If AllCommonStuff.PrtCancelled Then
                    Else

                        If AllCommonStuff.PrintToPrinter Then AllCommonStuff.Printer.FontBold = True

                        ' With NewPageFlag set, only the manager goes in column A. Otherwise the
                        ' job name and code go in A and the manager in B.
                        If AllCommonStuff.sCrtJobName = "Grand Totals" Then
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.Bold = True
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCrtJobName
                        Else
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.Bold = True
                            If Not AllCommonStuff.NewPageFlag Then
                                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCrtJobName & "  (" & AllCommonStuff.sCrtJobCode & ")"
                                If sCrtManager <> "" Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "B").Value = "Manager:  " & sCrtManager
                            Else
                                If sCrtManager <> "" Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Manager:  " & sCrtManager
                            End If
                            AllCommonStuff.XLRow += 1
                        End If
                        AllCommonStuff.TotLines += 1

                        AllCommonStuff.XLRow += 1
                        ' The job's group totals are zeroed, and sLastJobCode is set so later keys
                        ' for the same job do not open another section.
                        For AllCommonStuff.I = 1 To 6
                            For AllCommonStuff.J = 1 To 13
                                JobTot(AllCommonStuff.I, AllCommonStuff.J) = 0
                            Next
                        Next
                        AllCommonStuff.sLastJobCode = AllCommonStuff.sCrtJobCode
                        JobsFound += 1
                        PrintingGP = False
                    End If
                Else
                    'End of Job processing. If Last Job had GP or OP
                    CrtAcLevel = 1 'This is the trick that bypasses a Profit figure as there is already one at GP
                    ' Closing a job prints the outstanding totals, its profit line and its report.
                    ' It then clears sLastJobCode and sets HoldAc and NeedtoExit, so the next pass
                    ' reopens the current key as the first line of the new job.
                    PrintTotals()
                    NeedProfit = -1
                    PrintProfitLinE()
                    PrintReport()
                    AllCommonStuff.sLastJobCode = "" : HoldAc = -1 : NeedProfit = 0 : NeedtoExit = -1
                End If
                If NeedtoExit Then
                    NeedtoExit = 0
                    GoTo EndOfSub3
                End If
            End If

            ' A change of class digit, for example from 4 to 5, is handed to GotNewAcType before
            ' any level handling.
            AllCommonStuff.sCrtLD = Left(AllCommonStuff.sCrtAcCode, 1)

            'Check for a change in account type
            If AllCommonStuff.sCrtLD <> AllCommonStuff.sLastLD Then GotNewAcType()

            'Now print Totals if necessary
            If CrtAcLevel < LastAcLevel Then
                PrintTotals()
                ClearForward()
                AllCommonStuff.sCrtAcNbr = AcCode(AllCommonStuff.AcSub)
                AllCommonStuff.sCrtAcName = AcName(AllCommonStuff.AcSub)
                CrtAcLevel = AcLevel(AllCommonStuff.AcSub)
                AllCommonStuff.sCrtAcType = AcType(AllCommonStuff.AcSub)
                If AllCommonStuff.sCrtAcType <> "H" Then ProcessAccount()
            End If

            ' At the same or a deeper level, totals are printed first when the account is a header
            ' or its number differs from the last one.
            If CrtAcLevel = LastAcLevel Then
                If AllCommonStuff.sCrtAcType = "H" Or AllCommonStuff.sCrtAcNbr <> sLastAcNbr Then PrintTotals() : ClearForward()
                If AllCommonStuff.sCrtAcType <> "H" Then ProcessAccount()
            End If

            If CrtAcLevel > LastAcLevel Then
                If AllCommonStuff.sCrtAcType = "H" Or AllCommonStuff.sCrtAcNbr <> sLastAcNbr Then PrintTotals() : ClearForward()
                If AllCommonStuff.sCrtAcType <> "H" Then ProcessAccount()
            End If

            ' A header account's name is stored at its level and marked as waiting, and the levels
            ' below are cleared.
            If AllCommonStuff.sCrtAcType = "H" Then
                HdgName(CrtAcLevel) = AllCommonStuff.sCrtAcName
                HdgWaiting(CrtAcLevel) = -1
                ClearForward()
            End If

            ' These fields remember the account just handled, so the next key can be compared by
            ' level, number and class digit.
            sLastAcType = Left(AllCommonStuff.sCrtAcNbr, 1)
            sLastAcNbr = AllCommonStuff.sCrtAcNbr
            LastAcLevel = CrtAcLevel
            AllCommonStuff.sLastLD = AllCommonStuff.sCrtLD
EndOfSub3:
            ' When PrintAccount is set, posting accounts at levels up to PrintLevel are written
            ' out.
            If PrintAccount Then
                If AllCommonStuff.sCrtAcType = "D" And CrtAcLevel <= AllCommonStuff.PrintLevel Then PrintReport()
            End If

            If AllCommonStuff.PrtCancelled Then GoTo PrintedCancelled3

            ' The walk finishes after the last key or on cancellation. A P-type account with a
            ' single selected job also stops the loop and falls through to the end.
            If AllCommonStuff.SortSub < TotSortRecs Then
            Else
                Finished = True
            End If
            If Finished Or AllCommonStuff.PrtCancelled Then GoTo EndSort3

            If AllCommonStuff.sCrtAcType = "P" And AllCommonStuff.NbrSelected = 1 Then
                'Do nothing program goes to the bottom at Sub4
            Else
                GoTo NextSortSub3
            End If
PrintedCancelled3:
EndSort3:
            ' Unless the print was cancelled, the final job's totals and profit line are printed,
            ' except in that P-type single-job case. Grand totals follow when more than one job
            ' was printed. If nothing was printed, a message is shown instead.
            If Not AllCommonStuff.PrtCancelled Then
                If AllCommonStuff.SomethingPrinted Then
                    If AllCommonStuff.sCrtAcType = "P" And AllCommonStuff.NbrSelected = 1 Then
                    Else
                        'This code prints final surplus to reconcile figures to the financial statements
                        CrtAcLevel = 1
                        PrintTotals()
                        NeedProfit = -1
                        PrintProfitLinE()
                        HeadingLine = 0
                        PrintReport()
                    End If
                    If AllCommonStuff.IncludeGrandTots And JobsFound > 1 Then PrintGrandTotals()
                Else
                    AllCommonStuff.sTxt = "No output to print for Report "
                    AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No data for report")
                End If

            End If
            ' Both the one-line and the detailed branch finish through MainWrapup.
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
    End Sub

End Module
