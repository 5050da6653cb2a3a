' Builds a budget comparison report of profit-and-loss style accounts in an Excel worksheet. The
' entry routine asks for a date range and filter options, loads the chart of accounts through the
' AccountRight SDK account service, reads actuals, reads budgets from an Excel budget file or the
' ledger, and can also read last-year actuals. It then sums per-group totals, sorts the report
' slots by account code and walks them in order. During the walk, module fields hold subtotals for
' each level, waiting headers and the previous account, and these decide when PrintTotals closes a
' section and PrintReport writes a row. FormatFigures must run before every write because the
' writers read only its formatted strings; grand totals and profit lines follow the walk.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports Excel = Microsoft.Office.Interop.Excel


Module ReportPLWLY

    ''' <summary>
    ''' Per-group totals indexed by the leading digit of the account code (1 to 9), with slot 10
    ''' holding the derived surplus/deficit row; they are filled only from detail accounts in the
    ''' second pass and read by the profit lines and the grand-total section.
    ''' </summary>
    Private GrActPd() As Decimal
    Private GrBgtPd() As Decimal
    Private GrDiffPd() As Decimal
    Private GrActYtd() As Decimal
    Private GrBgtYtd() As Decimal
    Private GrDiffYtd() As Decimal
    Private GrBgtTot() As Decimal
    Private GrLastYtd() As Decimal
    ''' <summary>
    ''' Name of the latest header seen at each level, kept so the header is written only when a
    ''' detail line below it turns out to have figures.
    ''' </summary>
    Private HdgName() As String
    ''' <summary>
    ''' True while the header at that level has been seen but not yet written; cleared once it is
    ''' flushed above its first printed detail line.
    ''' </summary>
    Private HdgWaiting() As Short
    ''' <summary>
    ''' Count of printed detail lines under each open level; PrintTotals writes a level total when
    ''' this exceeds one, so a section holding a single line gets no repeated total row.
    ''' </summary>
    Private HdgLineItems() As Short
    ''' <summary>
    ''' Running subtotals for heading levels 1 to 3; each printed detail line adds into every level
    ''' above its own, and ClearForward or PrintTotals zero them when the section closes.
    ''' </summary>
    Private SubTotActPd() As Decimal
    Private SubTotBgtPd() As Decimal
    Private SubTotDiffPD() As Decimal
    Private SubTotActYtd() As Decimal
    Private SubTotBgtYtd() As Decimal
    Private SubTotDiffYtd() As Decimal
    Private SubTotBgtAnn() As Decimal
    Private SubTotLastYTD() As Decimal
    Private SubTotEntries() As Short
    ''' <summary>
    ''' Leading digit of the account's code in the second pass, used both as the group index and to
    ''' choose the sign of the variance.
    ''' </summary>
    Private AccountGroup As Short
    Private AcNbrTabComma As String
    Private ActNameLen As Short
    ''' <summary>
    ''' Variance per report slot, signed so that for groups 2, 3, 4 and 8 it is actual minus budget
    ''' and for the rest budget minus actual.
    ''' </summary>
    Private AryDiffPd() As Decimal
    Private AryDiffYtd() As Decimal
    Private AryLineMemo() As String
    Private AryCatUID() As String
    ''' <summary>
    ''' Selects what the last column holds: 1 annual budget, 2 annual budget less year-to-date
    ''' budget, 3 annual budget less year-to-date actual, 4 last year's actuals.
    ''' </summary>
    Private BudgetAnnual As Short
    ''' <summary>
    ''' When set, the year-to-date budget and variance columns are neither assigned letters nor
    ''' written.
    ''' </summary>
    Private ExcludeBgtCols As Short
    ''' <summary>
    ''' Each flag makes sure the gross profit, surplus and operating profit lines are written once
    ''' per run by PrintTotals.
    ''' </summary>
    Private GPDone As Short
    Private NPDone As Short
    Private OPDone As Short
    ''' <summary>
    ''' Counter for the grand-total loop, running over groups 1 to 9 and then 10 for
    ''' surplus/deficit.
    ''' </summary>
    Private GTLine As Short
    ''' <summary>
    ''' Level of the previously walked account, compared with the current level to decide whether
    ''' sections must be closed before continuing.
    ''' </summary>
    Private LastAcLevel As Short
    Private BgtTotisLYAct As Short
    ''' <summary>
    ''' Set after the walk so PrintTotals writes the remaining profit lines regardless of the
    ''' current account code.
    ''' </summary>
    Private Finished As Short
    Private FullYear As Short
    Private TabFileHdg As Short
    ''' <summary>
    ''' Kind of row about to be written: 0 for ordinary lines, 1 to 9 for a group total taken from
    ''' the last account's leading digit, 10 for profit lines; PrintReport reads it for page breaks,
    ''' borders and spacing and resets it to 0.
    ''' </summary>
    Private TotalLine As Short
    Private TotallingLevel As Short
    ''' <summary>
    ''' NextAc is the report slot decoded from the sorted key; PrintAccount marks that the current
    ''' detail line passed the zero test; PBrkTotal, when set, makes PrintReport label the row
    ''' Sub-Total and skip the account number.
    ''' </summary>
    Private NeedToProcessAccount, NextAc, PageBreakSub, PBrkTotal, PrintAccount As Short
    Private SubTotLine, sCrtTBName As String
    'Report only Variables:
    Private sActPd, sActYtd, sBgtColHdg1, sBgtColHdg2, sBgtPd, sBgtYtd As String
    ''' <summary>
    ''' Formatted text for the row being written, produced by FormatFigures from the Rpt*V values
    ''' and read by PrintReport and PrintSummaryFigures.
    ''' </summary>
    Private sCrtGroupName, sDiffPd, sDiffYtd, sInDent, sLastAcNbr, sLastAcType As String
    Private sPCentPD, sPCentYtd, sPCentBgt, sSelPdTxt, sThisAcName, sTotBgt As String
    ''' <summary>
    ''' Activity total of group 5 kept during the grand-total loop, so the gross profit line before
    ''' group 6 appears only when group 5 had figures.
    ''' </summary>
    Private TempTotCOS As Decimal
    ''' <summary>
    ''' Holds CrtAcLevel while PrintTotals borrows it for a total row, so the walk's level is
    ''' restored after PrintReport.
    ''' </summary>
    Private XAcLevel As Short
    ''' <summary>
    ''' Working figures for one slot during the second pass, used to build variances and group
    ''' totals.
    ''' </summary>
    Private ActPdV, BgtPdV, ActYtdV, BgtYtdV, AnnBgtV, DiffPdV, DiffYtdV, LyrYtdV As Decimal
    ''' <summary>
    ''' Figures of the row being formatted; every caller loads these before FormatFigures.
    ''' </summary>
    Private RptActPdV, RptBgtPdV, AryDiffPdV, RptActYtdV, RptBgtYtdV, AryDiffYtdV, RptBgtTotV, RptLastYtdV, LastYrV As Decimal
    Private PcntPdV, PcntYtdV, PcntBgtV As Double
    Private TotBgtV As Decimal
    ''' <summary>
    ''' Excel column letters for the name and figure columns, shifted right by one when account
    ''' numbers take column A.
    ''' </summary>
    Private sAcCol, sActMthCol, sActYtdCol, sBgtYtdCol, sBgtDiffCol, sBgtTotCol As String

    ''' <summary>
    ''' Runs the whole report: dialogs, account load, reads of actuals and budgets, group totals,
    ''' sorting, the ordered walk that writes detail and section rows, then grand totals and
    ''' cleanup.
    ''' </summary>
    Public Sub PLWLYReportModule(ByRef RptNo As Object)

        '09/12/2024  Changed BgtColHeadings to fix length problem
        On Error GoTo ErrorTrap

        ' Exchange account list starts with one slot; PLW_AddAccounts grows it by 20 at a time.
        MaxExchSub = 0 : ReDim AryExchAcCode(MaxExchSub)

        ' Indexes 1 to 9 are account groups by leading digit and index 10 is the surplus/deficit
        ' row.
        ReDim GrActPd(10), GrBgtPd(10), GrDiffPd(10) : ReDim GrActYtd(10), GrBgtYtd(10), GrDiffYtd(10), _
              GrBgtTot(10), GrLastYtd(10)
        ReDim GroupName(10)

        ' Only levels 1 to 3 of these arrays are used, as ClearForward and PrintTotals never go
        ' past level 3.
        ReDim SubTotActPd(4), SubTotBgtPd(4), SubTotDiffPD(4), SubTotActYtd(4), _
              SubTotBgtYtd(4), SubTotDiffYtd(4), SubTotBgtAnn(4), SubTotLastYTD(4)
        ReDim SubTotEntries(4), HdgName(4), HdgWaiting(4), HdgLineItems(3)

        ' Both dialogs report cancellation through ExitOkay, which stops the report.
        DateRangeMth.ShowDialog() : If ExitOkay = False Then MainWrapup() : Exit Sub
        sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
        MultiPeriodReport = True
        ' Derives the ODBC-style and year-month-day date strings from the chosen range; the month
        ' heading later reads the month from characters 5 and 6 of sToYMD.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, _
                        sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        FilterPLWLY.ShowDialog() : If ExitOkay = False Then Exit Sub

        ' With all accounts the flag covers both balance sheet and profit accounts.
        BPFlag = "P" : If AllAccounts Then BPFlag = "BP"
        IncludeJournals = IncludeJournals : ExcludeBgtCols = FilterPLWLY.ExcludeBgtCols

        ' Defaults to the annual budget, so a BudgetColDiff outside 1 to 4 leaves mode 1.
        BudgetAnnual = 1
        If BudgetColDiff = 1 Then BudgetAnnual = 1                                  'Show Annual Budget
        If BudgetColDiff = 2 Then BudgetAnnual = 2                                  'Calculate Budgets as Annual Budget - YTD Budget
        If BudgetColDiff = 3 Then BudgetAnnual = 3                                  'Calculate Budgets as Annual Budget - YTD Actuals
        If BudgetColDiff = 4 Then BudgetAnnual = 4                                  'No Budgets – Period LY Actuals

        ExcelFile = False : FmtBrktFound = False                                    'Initialisation
        Finished = False : NeedHdg = True : NewPage = False : NbrWdth = 12 : PageNbr = 0
        PrtCancelled = False : ShowPrtDialog = True : SomethingPrinted = False
        TabFileHdg = False : TotLines = 0 : TotAcSub = 0 : TotRptSub = 0
        GPDone = False : NPDone = False : OPDone = False
        For N = 1 To 10 : GrActPd(N) = Nothing : GrActYtd(N) = Nothing : GrBgtYtd(N) = Nothing : _
            GrDiffYtd(N) = Nothing : GrLastYtd(N) = Nothing : Next

        ' At print level 1 account numbers are switched off, which also moves the name to column
        ' A.
        If PrintAcNbrs And PrintLevel = 1 Then PrintAcNbrs = False
        If PrintAcNbrs Then AcNbrTabComma = TabComma Else AcNbrTabComma = ""
        If BodyFont = Nothing Then BodyFont = 9
        ' Lines per page by body font when none were set: the first figure is used with
        ' orientation 1 (fonts 9 and below), the second with orientation 2; for example font 9
        ' gives 70 lines, font 10 gives 48.
        If PTLines = Nothing Then
            If BodyFont = 7 Then PTLines = 80 : LSLines = 63
            If BodyFont = 8 Then PTLines = 75 : LSLines = 58
            If BodyFont = 9 Then PTLines = 70 : LSLines = 53
            If BodyFont = 10 Then PTLines = 65 : LSLines = 48
            If BodyFont = 11 Then PTLines = 60 : LSLines = 43
            If BodyFont = 12 Then PTLines = 55 : LSLines = 38
        End If
        If PrintToPrinter Then
            If BodyFont <= 9 Then
                RptLines = PTLines : PrnOrient = 1
            Else
                RptLines = LSLines : PrnOrient = 2
            End If
        End If
        If Preferences.NoAccountIndents Then sAcInDent = "" Else sAcInDent = Space(3)

        ' Excel column letters are only laid out when writing to a file; for example with account
        ' numbers and budget columns the name goes to B and figures to C through G, and without
        ' budget columns the last column is E.
        If Not PrintToFile Then GoTo SkipSetExcelCols

        If PrintAcNbrs Then
            sAcCol = "B"
            sActMthCol = "C" : sActYtdCol = "D"
            If Not ExcludeBgtCols Then
                sBgtYtdCol = "E" : sBgtDiffCol = "F" : sBgtTotCol = "G"
            Else
                sBgtTotCol = "E"
            End If
        Else
            sAcCol = "A"
            sActMthCol = "B" : sActYtdCol = "C"
            If Not ExcludeBgtCols Then
                sBgtYtdCol = "D" : sBgtDiffCol = "E" : sBgtTotCol = "F"
            Else
                sBgtTotCol = "D"
            End If
        End If

SkipSetExcelCols:

        ' Accounts are loaded from the first code digit onwards by string comparison; an empty
        ' last digit puts no upper bound on the range.
        If AllAccounts Then sFirstDigit = "1" Else sFirstDigit = "4"
        sLastDigit = ""

        PLW_GetAccountDetails(sFirstDigit, AcCode, AcName, AcType, AcLevel, AcParentCode)
        ' All per-slot arrays are sized to MaxAcSub, which PLW_GetAccountDetails grows in steps of
        ' 200, so every report slot fits.
        ReDim RptAcSub(MaxAcSub) : ReDim RptLastMth(MaxAcSub)
        ReDim RptLastYtd(MaxAcSub), RptLastAnn(MaxAcSub), RptActPd(MaxAcSub), RptBgtPd(MaxAcSub)
        ReDim RptActYtd(MaxAcSub), RptBgtYtd(MaxAcSub), RptBgtTot(MaxAcSub)
        ReDim RptAct12Mths(12, MaxAcSub) : ReDim RptBgt12Mths(12, MaxAcSub)
        ReDim SortArray(MaxAcSub) : ReDim AryDiffPd(MaxAcSub) : ReDim AryDiffYtd(MaxAcSub)
        ReDim AcOpBal(MaxAcSub) : ReDim AryRef(MaxAcSub), ArySrc(MaxAcSub), AryDate(MaxAcSub), _
          AryInvAmt(MaxAcSub) : ReDim AryAmtAlloc(MaxAcSub), AryGSTAmt(MaxAcSub), AryGSTCode(MaxAcSub), _
          AryIsCredit(MaxAcSub), AryAmtPaid(MaxAcSub), AryDatePaid(MaxAcSub), AryPrePeriod(MaxAcSub), _
          AryMemo(MaxAcSub) : ReDim AryLineMemo(MaxAcSub)
        ReDim AryCatUID(MaxAcSub) : ReDim AryTaxReportingMthd(MaxAcSub)

        MaxArySub = MaxAcSub
        ' First pass gives report slots to the group root accounts (codes ending -0000) and every
        ' header, in loaded order, and records each group's name from its root account.
        For AcSub = 1 To TotAcSub
            GroupSub = 0
            If AcCode(AcSub) = "1-0000" Then GroupSub = 1
            If AcCode(AcSub) = "2-0000" Then GroupSub = 2
            If AcCode(AcSub) = "3-0000" Then GroupSub = 3
            If AcCode(AcSub) = "4-0000" Then GroupSub = 4
            If AcCode(AcSub) = "5-0000" Then GroupSub = 5
            If AcCode(AcSub) = "6-0000" Then GroupSub = 6
            If AcCode(AcSub) = "8-0000" Then GroupSub = 8
            If AcCode(AcSub) = "9-0000" Then GroupSub = 9
            If GroupSub > 0 Then GroupName(GroupSub) = AcName(AcSub)
            If GroupSub > 0 Or AcType(AcSub) = "H" Then
                TotRptSub = TotRptSub + 1 : ArySub = TotRptSub : RptAcSub(ArySub) = AcSub
            End If
        Next

        ' Every account is then given a slot unless it already has one, so RptAcSub maps each slot
        ' to one account index and the Rpt* arrays are indexed by slot.
        For AcSub = 1 To TotAcSub : PLW_FindArrayPosition() : Next

        ' Flags read by the transaction readers: actuals for this period, not last year.
        GetActualsforLastYear = False
        sArrayType = "A"

        ' Accrual basis reads journal transactions into the period, year-to-date, annual and
        ' monthly arrays; cash basis reads table transactions; an Escape press ends the report.
        If Not CashBasis Then
            ReadAPIJournalTrans(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
            If EscapeKeyPressed Then Exit Sub
        Else
            ReadAPITableTrans(TotRptSub) : If EscapeKeyPressed Then Exit Sub
        End If

        ' Budgets come from an Excel budget file when one is required, and a failed read ends the
        ' report; otherwise they come from the ledger.
        If GLBudgetFileRqd Then
            PLBGT_ReadExcelGLBudget() : If Not FileOkay Then Exit Sub
        Else
            sPeriodFromYMD = "" : sPeriodToYMD = ""
            PLBGT_GetBudgetsFromMYOB(TotAcSub, TotRptSub, MaxRptSub, _
                                     sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, _
                                     sStartYMD, sEndYMD, sPeriodFromYMD)
        End If

        ' Mode 4 fetches last year's actuals: on cash basis the dates are moved back a year and
        ' transactions reread; on accrual basis the annual budget array is cleared and filled by
        ' GetLastYearFromMYOB with the flag marking it as last-year actuals.
        BgtTotisLYAct = Nothing
        If BudgetAnnual = 4 Then
            GetActualsforLastYear = True
            If CashBasis Then
                SetLastYearDates(sODBCFromDate, sODBCToDate) : sArrayType = "A"
                ReadAPITableTrans(TotRptSub)
            Else
                FullYear = False : BgtTotisLYAct = True : ReDim RptBgtTot(MaxArySub)
                GetLastYearFromMYOB(AcCode, TotAcSub, RptLastMth, RptLastYtd, RptLastAnn, _
                                    RptBgtTot, RptAcSub, TotRptSub, MaxAcSub, BgtTotisLYAct, FullYear, _
                                    sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, _
                                    sStartYMD, sEndYMD, sPeriodLYFromYMD, sPeriodLYToYMD)
            End If
        End If

        ' Second pass computes each slot's signed variances and adds detail accounts into the
        ' group totals.
        For ArySub = 1 To TotRptSub
            sCrtAcType = "" : TotalLine = Nothing : AcSub = RptAcSub(ArySub)
            sThisAcName = AcName(AcSub) : AccountGroup = Nothing
            If AcCode(AcSub) = "1-0000" Then
                AccountGroup = 1 : sCrtGroupName = GroupName(1)
            ElseIf AcCode(AcSub) = "2-0000" Then
                AccountGroup = 2 : sCrtGroupName = GroupName(2)
            ElseIf AcCode(AcSub) = "3-0000" Then
                AccountGroup = 3 : sCrtGroupName = GroupName(3)
            ElseIf AcCode(AcSub) = "4-0000" Then
                AccountGroup = 4 : sCrtGroupName = GroupName(4)
            ElseIf AcCode(AcSub) = "5-0000" Then
                AccountGroup = 5 : sCrtGroupName = GroupName(5)
            ElseIf AcCode(AcSub) = "6-0000" Then
                AccountGroup = 6 : sCrtGroupName = GroupName(6)
            ElseIf AcCode(AcSub) = "8-0000" Then
                AccountGroup = 8 : sCrtGroupName = GroupName(8)
            ElseIf AcCode(AcSub) = "9-0000" Then
                AccountGroup = 9 : sCrtGroupName = GroupName(9)
            End If
            ' Accounts other than the root ones take their group from the first character, e.g.
            ' "6-1100" gives 6.
            If AccountGroup = Nothing Then AccountGroup = Val(Left(AcCode(AcSub), 1))
            ActPdV = RptActPd(ArySub) : BgtPdV = RptBgtPd(ArySub) : ActYtdV = RptActYtd(ArySub)
            BgtYtdV = RptBgtYtd(ArySub) : TotBgtV = RptBgtTot(ArySub) : LastYrV = RptLastYtd(ArySub)
            ' For groups 2, 3, 4 and 8 the variance is actual minus budget (actual 1200, budget
            ' 1000 gives 200); for other groups it is budget minus actual, so the same figures
            ' give -200.
            If AccountGroup = 2 Or AccountGroup = 3 _
               Or AccountGroup = 4 Or AccountGroup = 8 Then
                DiffPdV = ActPdV - BgtPdV : DiffYtdV = ActYtdV - BgtYtdV
                AryDiffPd(ArySub) = DiffPdV : AryDiffYtd(ArySub) = DiffYtdV '06/06/2022
            Else
                DiffPdV = BgtPdV - ActPdV : DiffYtdV = BgtYtdV - ActYtdV
                AryDiffPd(ArySub) = DiffPdV : AryDiffYtd(ArySub) = DiffYtdV '06/06/2022
            End If
            ' Group totals take groups 1 to 9 with all accounts, otherwise only 4 to 9, and skip
            ' headers so only detail accounts are summed.
            Okay = False : If AllAccounts And (AccountGroup >= 1 And AccountGroup <= 9) Then _
               Okay = True
            If AllAccounts = False And (AccountGroup >= 4 And AccountGroup <= 9) Then Okay = True
            If Okay And AcType(AcSub) <> "H" Then
                N = AccountGroup : GrActPd(N) = GrActPd(N) + ActPdV : GrBgtPd(N) = GrBgtPd(N) + BgtPdV : _
                  GrDiffPd(N) = GrDiffPd(N) + DiffPdV : GrActYtd(N) = GrActYtd(N) + ActYtdV : _
                  GrBgtYtd(N) = GrBgtYtd(N) + BgtYtdV : GrDiffYtd(N) = GrDiffYtd(N) + DiffYtdV : _
                  GrBgtTot(N) = GrBgtTot(N) + TotBgtV : GrLastYtd(N) = GrLastYtd(N) + LastYrV
            End If

        Next

        ' Each sort key is 10 characters: the account code in positions 1 to 6 and the slot number
        ' from position 7, e.g. code "6-1100" in slot 37 gives "6-110037  ", which reads back as
        ' slot 37.
        SortLen = 10

        ReDim SortArray(0 To TotRptSub)         'Setup Sort Array:
        For SortSub = 1 To TotRptSub
            AcSub = RptAcSub(SortSub)
            AmtV = RptActYtd(SortSub) : sCrtAcNbr = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
            sXSub = SortSub
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 6) = sCrtAcNbr
            Mid(SortArray(SortSub), 7, 4) = sXSub
        Next

        ' QSort orders the keys using sSortOrder; the walk below recovers the slot from each key,
        ' so codes longer than six characters or slots beyond four digits would be cut.
        QSort(SortArray, 1, TotRptSub, sSortOrder)

        'Print Report from Array in Order:

        PrintToFile = True : PrintToPrinter = False : OutputFileType = "EXCEL"
        ' Output always goes to an Excel file here; cancelling the file name prompt ends the
        ' report.
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = False : PrintToFile = True
            If OutputFileType = "EXCEL" Then ExcelFile = True : ExcelOutputFile = True
        Else
            Exit Sub
        End If

        ' Rows are written from row 1 and XLRow always points at the next free row.
        sX = "P" : OpenExcelFile(XLAPP, XLWB, XLWS, sX) : XLRow = 1 : ShowPrtDialog = False
        For SortSub = 1 To TotRptSub

            If PrintToFile And ExcelFile Then
                If ProgressShowing = False Then
                    With Progress
                        .PBar.Minimum = 0
                        .PBar.Maximum = TotRptSub
                        .Text = "Writing to Excel ..." : .Show()
                        ProgressShowing = True
                    End With
                End If
            End If


            PrintAccount = False

            ' Decodes the slot from the key, then maps it to the account index used by the Ac
            ' arrays.
            NextAc = Val(Mid(SortArray(SortSub), 7, 4))
            AcSub = RptAcSub(NextAc)

            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub) : CrtAcLevel = AcLevel(AcSub) : sCrtAcType = AcType(AcSub)
            sCrtLD = Left(sCrtAcNbr, 1)

            ' Without all accounts, groups below 4 are skipped and nothing is printed for them,
            ' since PrintAccount stays false.
            If AllAccounts = False And sCrtLD < "4" Then GoTo NextAcc

            NeedToProcessAccount = False
            ' Moving up to a shallower level closes the deeper sections: PrintTotals totals levels
            ' 3 down to the current level and ClearForward zeroes them.
            If CrtAcLevel < LastAcLevel Then
                PrintTotals() : ClearForward()
                ' PrintTotals overwrites the current name and type and may set the level to 1 for
                ' profit lines, so the account's details are reloaded.
                sCrtAcNbr = AcCode(AcSub) : sCrtAcName = AcName(AcSub) : CrtAcLevel = AcLevel(AcSub)
                sCrtAcType = AcType(AcSub)
                If sCrtAcType <> "H" Then NeedToProcessAccount = True
            End If

            ' At the same or a deeper level a section is closed only when the account is a header
            ' or its code differs from the last one.
            If CrtAcLevel = LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    PrintTotals() : ClearForward()
                End If
                If sCrtAcType <> "H" Then NeedToProcessAccount = True
            End If

            If CrtAcLevel > LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    PrintTotals() : ClearForward()
                End If
                If sCrtAcType <> "H" Then NeedToProcessAccount = True
            End If

            If NeedToProcessAccount Then
                ' A detail line is printed only when its shown figures sum to non-zero; figures
                ' that cancel each other, such as 100 actual and -100 budget, also hide the line.
                TempTot = RptActPd(NextAc) + RptBgtPd(NextAc) + RptActYtd(NextAc) + _
                          RptBgtYtd(NextAc) + RptBgtTot(NextAc)
                If BudgetAnnual = 4 Then TempTot = TempTot + RptLastYtd(NextAc)
                If TempTot <> 0 Then
                    PrintAccount = True : RptActPdV = RptActPd(NextAc) : RptBgtPdV = RptBgtPd(NextAc) : _
                        AryDiffPdV = AryDiffPd(NextAc) : RptActYtdV = RptActYtd(NextAc) : _
                        RptBgtYtdV = RptBgtYtd(NextAc) : AryDiffYtdV = AryDiffYtd(NextAc) : _
                        RptBgtTotV = RptBgtTot(NextAc) : RptLastYtdV = RptLastYtd(NextAc)
                    ' Adds the line into every enclosing level, e.g. a level 3 account feeds the
                    ' level 1 and level 2 subtotals.
                    For N = 1 To CrtAcLevel - 1
                        SubTotActPd(N) = SubTotActPd(N) + RptActPdV : _
                            SubTotBgtPd(N) = SubTotBgtPd(N) + RptBgtPdV : _
                            SubTotDiffPD(N) = SubTotDiffPD(N) + AryDiffPdV : _
                            SubTotActYtd(N) = SubTotActYtd(N) + RptActYtdV : _
                            SubTotBgtYtd(N) = SubTotBgtYtd(N) + RptBgtYtdV : _
                            SubTotDiffYtd(N) = SubTotDiffYtd(N) + AryDiffYtdV : _
                            SubTotBgtAnn(N) = SubTotBgtAnn(N) + RptBgtTotV : _
                            SubTotLastYTD(N) = SubTotLastYTD(N) + RptLastYtdV
                        SubTotEntries(N) = SubTotEntries(N) + 1
                    Next

                    FormatFigures()
                    ' Counts the line for each enclosing level and resets counts for deeper
                    ' levels, which start fresh under this account.
                    For Level = CrtAcLevel - 1 To 1 Step -1
                        HdgLineItems(Level) = HdgLineItems(Level) + 1
                    Next
                    For Level = CrtAcLevel + 1 To 3
                        HdgLineItems(Level) = 0
                    Next

                    ' Before the first printed line under a header, any waiting headers above it
                    ' are written top-down (only when shallower than the print level) by briefly
                    ' making each one the current row.
                    If CrtAcLevel > 1 Then
                        For Level = 1 To CrtAcLevel - 1
                            If HdgWaiting(Level) Then
                                CrtAcLevel = Level : sCrtAcName = HdgName(Level)
                                sCrtAcType = "H"
                                If CrtAcLevel < PrintLevel Then PrintReport()
                                HdgWaiting(Level) = False
                            End If
                        Next
                    End If

                    ' Restores the account's own details after the header flush changed them.
                    sCrtAcNbr = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
                    CrtAcLevel = AcLevel(AcSub) : sCrtAcType = AcType(AcSub)
                End If

            End If

            ' Headers are deferred: their name is stored, marked waiting and deeper subtotals
            ' cleared, so a header with no printed lines never appears.
            If sCrtAcType = "H" Then
                HdgName(CrtAcLevel) = sCrtAcName : HdgWaiting(CrtAcLevel) = True : ClearForward()
            End If

            ' Only the first character of the code is kept as the last account type, which
            ' PrintTotals turns into TotalLine.
            sLastAcType = Left(sCrtAcNbr, 1) : sLastAcNbr = sCrtAcNbr : LastAcLevel = CrtAcLevel
            sLastLD = sCrtLD

NextAcc:
            ' Skipped accounts also arrive here, but PrintAccount is only true for a detail line
            ' that passed the zero test.
            If PrintAccount Then If CrtAcLevel <= PrintLevel Then PrintReport()

            If PrtCancelled Then Exit For

            If PrintToFile And ExcelFile Then
                Progress.PBar.Value = SortSub : Application.DoEvents()
            End If

        Next SortSub

        If Not PrtCancelled Then

            If ExcelFile Then
                If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
            End If

            If SomethingPrinted Then
                Finished = True
                ' Marks the end so PrintTotals closes every level from 3 down to 1 and writes any
                ' profit lines not yet written.
                sCrtLD = "P" : CrtAcLevel = 1 : UseExcelColour = True : PrintTotals()
                If PrintLevel > 1 Then
                    If IncludeGrandTots Then
                        ' On a printer, a new page starts when fewer than 15 lines remain for the
                        ' grand-total block.
                        If TotLines >= (RptLines - 15) Then
                            If PrintToPrinter Then NewPage = True : DoNewPage()
                        End If
                        If ExcelFile Then
                            XLRow = XLRow + 1 : XLWS.Cells(XLRow, "A").Value = "Grand Totals" : XLRow = XLRow + 1
                        ElseIf TabComma <> "" Then
                            PrintLine(9, "") : PrintLine(9, "Grand Totals") : PrintLine(9, "")
                        End If
                        TotLines = TotLines + 3
                        GTLine = 1 : OPDone = False
                        ' Walks groups 1 to 9 then the surplus row; a group whose period actual,
                        ' year-to-date actual and year-to-date budget sum to zero is skipped.
                        Do Until GTLine >= 11
                            If GTLine < 10 Then
                                sCrtAcName = GroupName(GTLine) : TempTot = GrActPd(GTLine)
                                TempTot = TempTot + GrActYtd(GTLine) + GrBgtYtd(GTLine)
                                If GTLine = 5 Then TempTotCOS = TempTot
                            Else
                                If Not AllAccounts Then
                                    ' Surplus is group 4 less 5 less 6 plus 8 less 9, e.g. 1000 -
                                    ' 400 - 300 + 50 - 20 = 330; it is computed only when not all
                                    ' accounts are reported.
                                    GroupName(10) = "Surplus/Deficit" : sCrtAcName = GroupName(10)
                                    GrActPd(10) = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9) : _
                                        GrActYtd(10) = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - _
                                        GrActYtd(9) : GrBgtYtd(10) = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + _
                                        GrBgtYtd(8) - GrBgtYtd(9) : GrDiffYtd(10) = GrActYtd(10) - GrBgtYtd(10) : _
                                        GrBgtTot(10) = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9) : _
                                        GrLastYtd(10) = GrLastYtd(4) - GrLastYtd(5) - GrLastYtd(6) + GrLastYtd(8) - GrLastYtd(9)
                                End If
                            End If
                            If (GTLine < 10 And TempTot = 0) Then GoTo NoGTPrint
                            ' Gross profit (group 4 less group 5) is written just before group 6,
                            ' only when group 5 had figures and group 6 itself is not skipped.
                            If GTLine = 6 And TempTotCOS <> 0 Then
                                sCrtAcName = "Gross Profit"
                                RptActPdV = GrActPd(4) - GrActPd(5) : RptBgtPdV = GrBgtPd(4) - GrBgtPd(5) : _
                                    AryDiffPdV = RptActPdV - RptBgtPdV : RptActYtdV = GrActYtd(4) - GrActYtd(5) : _
                                    RptBgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) : AryDiffYtdV = RptActYtdV - _
                                    RptBgtYtdV : RptBgtTotV = GrBgtTot(4) - GrBgtTot(5) : RptLastYtdV = GrLastYtd(4) - _
                                    GrLastYtd(5)
                                FormatFigures() : DrawSingleLine() : PrintSummaryFigures()
                                sCrtAcName = GroupName(GTLine)
                            End If
                            ' This block runs once, ahead of the first grand-total line beyond
                            ' group 6 that is not skipped.
                            If GTLine > 6 And Not OPDone Then
                                sCrtAcName = "Operating Profit"
                                RptActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) : RptBgtPdV = GrBgtPd(4) - _
                                    GrBgtPd(5) - GrBgtPd(6) : AryDiffPdV = RptActPdV - RptBgtPdV : _
                                    RptActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) : RptBgtYtdV = GrBgtYtd(4) - _
                                    GrBgtYtd(5) - GrBgtYtd(6) : AryDiffYtdV = RptActYtdV - RptBgtYtdV : _
                                    RptBgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) : RptLastYtdV = GrLastYtd(4) - _
                                    GrLastYtd(5) - GrLastYtd(6)
                                FormatFigures() : DrawSingleLine() : PrintSummaryFigures()
                                sCrtAcName = GroupName(GTLine) : OPDone = True
                            End If
                            RptActPdV = GrActPd(GTLine) : RptBgtPdV = GrBgtPd(GTLine) : _
                                AryDiffPdV = GrDiffPd(GTLine) : RptActYtdV = GrActYtd(GTLine) : _
                                RptBgtYtdV = GrBgtYtd(GTLine) : AryDiffYtdV = GrDiffYtd(GTLine) : _
                                RptBgtTotV = GrBgtTot(GTLine) : RptLastYtdV = GrLastYtd(GTLine)
                            ' A border is drawn above the surplus row.
                            FormatFigures() : If GTLine = 10 Then DrawSingleLine()
                            PrintSummaryFigures()
NoGTPrint:
                            GTLine = GTLine + 1
                        Loop

                        DrawExcelLine()

                    End If
                End If

            Else
                ' Nothing was written, so only a message is shown.
                sTxt = "No output to print for Report " : iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If

        MainWrapup() : Exit Sub

ErrorTrap:
        If Err.Number = 94 Then Resume Next
        sHdg = "Error Message" : sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg) : Resume Next

    End Sub

    ''' <summary>
    ''' Writes the current row using sCrtAcName, sCrtAcType, CrtAcLevel and TotalLine plus the
    ''' strings from FormatFigures, which callers set just before calling.
    ''' </summary>
    Private Sub PrintReport()

        ' Printer page breaks leave room for what follows: 20 lines for a level 1 header, 10 for
        ' any other header, 6 for a profit line.
        If PrintToPrinter Then
            If sCrtAcType = "H" And CrtAcLevel = 1 Then
                If TotLines >= RptLines - 20 Then NewPage = True : NeedHdg = False
            End If
            If sCrtAcType = "H" And TotalLine = 0 Then
                If TotLines >= RptLines - 10 Then NewPage = True : NeedHdg = False
            End If
            If TotalLine = 10 Then
                If TotLines >= RptLines - 6 Then NewPage = True : NeedHdg = False
            End If
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
        End If

        ' A blank name writes nothing and leaves TotalLine and the colour flag untouched.
        If sCrtAcName = "" Then Exit Sub

        If NeedHdg Or NewPage Then DoNewPage()

        If PrtCancelled Then Exit Sub

        ' In demo run mode output stops after 30 lines or rows, writing a notice and cancelling.
        If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Clearwater Then
            XLRow = XLRow + 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting : PrtCancelled = True : _
                      Finished = True : Exit Sub
        End If

        If CrtAcLevel <= PrintLevel Then
            ' Group totals get a border above them when they close more than one line or the group
            ' digit changed; level 1 totals are also shaded.
            If PrintLevel > 1 And (TotalLine >= 1 And TotalLine <= 9) Then
                If CrtAcLevel < PrintLevel And (HdgLineItems(CrtAcLevel) > 1 Or sCrtLD <> sLastLD) Then
                    If CrtAcLevel = 1 Then UseExcelColour = True
                    DrawExcelLine()
                End If
            End If
            If TotalLine = 10 Then UseExcelColour = True : DrawExcelLine()

            If PBrkTotal Then GoTo PBrk

            ' A leading apostrophe makes Excel store the account number as text so codes like
            ' "6-1100" are not converted.
            If PrintAcNbrs And sCrtAcType <> "H" And TotalLine = Nothing Then _
               XLWS.Cells(XLRow, "A").Value = "'" & sCrtAcNbr
            If sCrtAcType = "H" And CrtAcLevel = 1 Then XLWS.Cells(XLRow, sAcCol).Font.Bold = True

PBrk:
            If CrtAcLevel = 1 Then
                sInDent = ""
            End If
            If CrtAcLevel = 2 Then
                sInDent = sAcInDent
            End If
            If CrtAcLevel = 3 Then
                sInDent = sAcInDent & sAcInDent
            End If
            If CrtAcLevel = 4 Then
                sInDent = sAcInDent & sAcInDent & sAcInDent
            End If


            ' When PBrkTotal is set the label is replaced by Sub-Total.
            If PBrkTotal Then sX = "Sub-Total" Else sX = sCrtAcName
            If UseExcelColour Then XLWS.Range(XLWS.Cells(XLRow, sActMthCol),
               XLWS.Cells(XLRow, sBgtTotCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Cells(XLRow, sAcCol).Value = sX
            ' Headers shallower than the print level get a name-only row and skip the figure
            ' cells.
            If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then
                If PrintToPrinter Then
                ElseIf PrintToFile Then
                    XLRow = XLRow + 1
                End If
                TotLines = TotLines + 1
                If Not PBrkTotal Then GoTo NoIncLine
            End If

            If CrtAcLevel = 1 Then
            End If

            If PrintToPrinter Then

            End If

            ' Period and year-to-date actuals and the last column are always written; budget and
            ' variance cells only when budget columns are included.
            If PrintToFile Then
                XLWS.Cells(XLRow, sActMthCol).Value = sActPd
                XLWS.Cells(XLRow, sActYtdCol).Value = sActYtd
                If Not ExcludeBgtCols Then
                    XLWS.Cells(XLRow, sBgtYtdCol).Value = sBgtYtd
                    XLWS.Cells(XLRow, sBgtDiffCol).Value = sDiffYtd
                End If
                XLWS.Cells(XLRow, sBgtTotCol).Value = sTotBgt : XLRow = XLRow + 1
            End If
            SomethingPrinted = True : SubTotLine = CStr(0)
            ' InStr returns the match position, so any name containing these phrases is flagged.
            If InStr(sCrtAcName, "Gross Profit") Then SubTotLine = CStr(-1)
            If InStr(sCrtAcName, "Operating Profit") Then SubTotLine = CStr(-1)
            If sTotalType = "P" And TotalLine = 10 Then DrawExcelLine()
            ' Adds a blank row after totals at print levels above 2, after shallower rows at
            ' levels 1 and 2, and after group 6 totals.
            If (PrintLevel > 2 And TotalLine > 0) Or
               (PrintLevel < 3 And CrtAcLevel < PrintLevel) Or TotalLine = 6 _
                Then
                XLRow = XLRow + 1 : TotLines = TotLines + 1
            End If
        End If
NoIncLine:
        ' Resetting here means every caller must set TotalLine and the colour flag before each
        ' call.
        TotalLine = 0 : UseExcelColour = False

    End Sub

    ''' <summary>
    ''' Zeroes subtotals, entry counts and line counts from the current level down to level 3, so a
    ''' new section starts from zero while shallower running totals are kept.
    ''' </summary>
    Private Sub ClearForward()

        For Level = CrtAcLevel To 3
            SubTotActPd(Level) = Nothing : SubTotBgtPd(Level) = Nothing : _
                SubTotDiffPD(Level) = Nothing : SubTotActYtd(Level) = Nothing : _
                SubTotBgtYtd(Level) = Nothing : SubTotDiffYtd(Level) = Nothing : _
                SubTotBgtAnn(Level) = Nothing : SubTotLastYTD(Level) = Nothing : _
                SubTotEntries(Level) = Nothing
            HdgLineItems(Level) = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Closes sections from level 3 up to the current level, writing a total for each that
    ''' qualifies and zeroing it, then writes the gross profit, operating profit and surplus lines
    ''' once their groups are past.
    ''' </summary>
    Private Sub PrintTotals()


        For TotallingLevel = 3 To CrtAcLevel Step -1

            ' Guards level 0 when the loop reaches it because the current level is 0.
            If TotallingLevel > 0 Then
                RptActPdV = SubTotActPd(TotallingLevel) : RptBgtPdV = SubTotBgtPd(TotallingLevel) : _
                    AryDiffPdV = SubTotDiffPD(TotallingLevel) : RptActYtdV = SubTotActYtd(TotallingLevel) : _
                    RptBgtYtdV = SubTotBgtYtd(TotallingLevel) : AryDiffYtdV = SubTotDiffYtd(TotallingLevel) : _
                    RptBgtTotV = SubTotBgtAnn(TotallingLevel) : RptLastYtdV = SubTotLastYTD(TotallingLevel)
                TempTot = RptActPdV + RptBgtPdV + RptActYtdV + RptBgtYtdV + RptBgtTotV
                If BudgetAnnual = 4 Then TempTot = TempTot + RptLastYtdV
                ' A level gets a total row when it held more than one line, equals the print
                ' level, or the group digit changed.
                If HdgLineItems(TotallingLevel) > 1 Or TotallingLevel = PrintLevel Or _
                   sCrtLD <> sLastLD Then
                    If TempTot <> Nothing Then
                        TotalLine = Nothing
                        ' The row is tagged as a group total (1 to 9 from the last account's
                        ' digit) only for multi-line levels within the print level or on a group
                        ' change.
                        If (HdgLineItems(TotallingLevel) > 1 And TotallingLevel <= PrintLevel) Or _
                           (sCrtLD <> sLastLD And sLastLD <> "") Then
                            If sLastAcType = "1" Then TotalLine = 1
                            If sLastAcType = "2" Then TotalLine = 2
                            If sLastAcType = "3" Then TotalLine = 3
                            If sLastAcType = "4" Then TotalLine = 4
                            If sLastAcType = "5" Then TotalLine = 5
                            If sLastAcType = "6" Then TotalLine = 6
                            If sLastAcType = "8" Then TotalLine = 8
                            If sLastAcType = "9" Then TotalLine = 9
                        End If
                        If CrtAcLevel <= PrintLevel Then
                            FormatFigures()
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                ' Levels shallower than the print level read "Total" plus the
                                ' header name; at the print level the header name alone is used.
                                If TotallingLevel < PrintLevel Then
                                    sX = "Total "
                                Else
                                    sX = ""
                                End If
                            End If
                            sCrtAcName = sX & HdgName(TotallingLevel) : XAcLevel = CrtAcLevel : _
                               CrtAcLevel = TotallingLevel : sCrtAcType = ""
                            If CrtAcLevel = 1 Then UseExcelColour = True
                            PrintReport() : CrtAcLevel = XAcLevel
                        End If
                    End If
                Else
                    ' A single-line section below the print level gets just a blank row.
                    If HdgLineItems(TotallingLevel) > 0 And TotallingLevel < PrintLevel _
                       Then XLRow = XLRow + 1
                End If
                SubTotActPd(TotallingLevel) = Nothing : SubTotBgtPd(TotallingLevel) = Nothing : _
                    SubTotDiffPD(TotallingLevel) = Nothing : SubTotActYtd(TotallingLevel) = Nothing : _
                    SubTotBgtYtd(TotallingLevel) = Nothing : SubTotDiffYtd(TotallingLevel) = Nothing : _
                    SubTotBgtAnn(TotallingLevel) = Nothing : SubTotLastYTD(TotallingLevel) = Nothing : _
                    SubTotEntries(TotallingLevel) = Nothing
                HdgLineItems(TotallingLevel) = Nothing
            End If
        Next

        ' String comparison on the leading digit, so gross profit follows once groups 6, 8 or 9
        ' are reached or at the end; e.g. group 4 ytd 1000 and group 5 ytd 400 give 600, written
        ' only when group 5 has figures.
        If Left(sCrtAcNbr, 1) > "5" Or Finished Then
            If Not GPDone And AllAccounts = False Then
                RptActPdV = GrActPd(4) - GrActPd(5) : RptBgtPdV = GrBgtPd(4) - GrBgtPd(5) : _
                    RptActYtdV = GrActYtd(4) - GrActYtd(5) : RptBgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) : _
                    RptBgtTotV = GrBgtTot(4) - GrBgtTot(5) : RptLastYtdV = GrLastYtd(4) - GrLastYtd(5) : _
                    AryDiffPdV = RptActPdV - RptBgtPdV : AryDiffYtdV = RptActYtdV - _
                    RptBgtYtdV
                TempTot = GrActPd(5) + GrBgtPd(5) + GrActYtd(5) + GrBgtYtd(5) + GrBgtTot(5)
                If BudgetAnnual = 4 Then TempTot = TempTot + GrLastYtd(5)
                If TempTot <> Nothing Then
                    sTotalType = "GP" : FormatFigures() : CrtAcLevel = 1 : sCrtAcName = "Total Gross Profit" : _
                       sCrtAcType = ""
                    TotalLine = 10 : PrintReport()
                End If
                GPDone = True
            End If
        End If

        ' Operating profit (groups 4 less 5 less 6) follows once groups 8 or 9 are reached or at
        ' the end, and only when its figures are non-zero.
        If Left(sCrtAcNbr, 1) > "6" Or Finished Then
            If Not OPDone And AllAccounts = False Then
                RptActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) : RptBgtPdV = GrBgtPd(4) - _
                    GrBgtPd(5) - GrBgtPd(6) : RptActYtdV = GrActYtd(4) - GrActYtd(5) - _
                    GrActYtd(6) : RptBgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - _
                    GrBgtYtd(6) : RptBgtTotV = GrBgtTot(4) - GrBgtTot(5) - _
                    GrBgtTot(6) : RptLastYtdV = GrLastYtd(4) - GrLastYtd(5) - _
                    GrLastYtd(6) : AryDiffPdV = RptActPdV - RptBgtPdV : _
                    AryDiffYtdV = RptActYtdV - RptBgtYtdV
                TempTot = RptActPdV + RptBgtPdV + RptActYtdV + RptBgtYtdV + RptBgtTotV
                If BudgetAnnual = 4 Then TempTot = TempTot + RptLastYtdV
                If TempTot <> Nothing Then
                    sTotalType = "OP" : FormatFigures() : CrtAcLevel = 1 : _
                       sCrtAcName = "Total Operating Profit" : sCrtAcType = ""
                    TotalLine = 10 : PrintReport()
                End If
                OPDone = True
            End If
        End If

        ' The surplus line comes only at the end; its "P" total type switches on the extra flag in
        ' PrepareTheseFigs and a border in PrintReport.
        If Finished Then
            If Not NPDone And AllAccounts = False Then
                RptActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9) : _
                    RptBgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9) : _
                    RptActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - _
                    GrActYtd(9) : RptBgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + _
                    GrBgtYtd(8) - GrBgtYtd(9) : RptBgtTotV = GrBgtTot(4) - GrBgtTot(5) - _
                    GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9) : RptLastYtdV = GrLastYtd(4) - _
                    GrLastYtd(5) - GrLastYtd(6) + GrLastYtd(8) - GrLastYtd(9) : _
                    AryDiffPdV = RptActPdV - RptBgtPdV : _
                    AryDiffYtdV = RptActYtdV - RptBgtYtdV
                TempTot = RptActPdV + RptBgtPdV + RptActYtdV + RptBgtYtdV + RptBgtTotV
                If BudgetAnnual = 4 Then TempTot = TempTot + RptLastYtdV
                If TempTot <> Nothing Then
                    sTotalType = "P" : FormatFigures() : CrtAcLevel = 1 : _
                       sCrtAcName = "Surplus/Deficit" : sCrtAcType = ""
                    TotalLine = 10 : PrintReport()
                End If
                NPDone = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads every account from the API ordered by code, then hands each one with a code at or
    ''' after the first digit to PLW_AddAccounts; counts are zeroed first so a failed read leaves no
    ''' accounts.
    ''' </summary>
    Public Sub PLW_GetAccountDetails(ByRef sFirstDigit As String, ByRef AcCode() As String,
                                 ByRef AcName() As String, ByRef AcType() As String, ByRef AcLevel() As Short,
                                 ByRef AcParentCode() As String)

        'Get the details of each Account and load into arrays
        TotAcSub = Nothing : MaxAcSub = Nothing : RecCount = Nothing

        Dim Accounts As PagedCollection(Of Account)
        Dim AccountAPIService As New AccountService(APIConfig, Nothing, APITokens)
        Dim CollAccounts = New Collection 'of GeneralLedger.Account
        Dim Account As New Account

        Try
            sX = "?$orderby=DisplayID"
            ' The first page is fetched with the ordering query, and later pages by following
            ' NextPageLink until there is none.
            Accounts = AccountAPIService.GetRange(APIDataFile, sX, APICredentials, Nothing)

            For Each Account In Accounts.Items
                CollAccounts.Add(Account)
            Next
            While Accounts.NextPageLink IsNot Nothing
                Accounts = AccountAPIService.GetRange(APIDataFile, Accounts.NextPageLink.Query, APICredentials, Nothing)
                For Each Account In Accounts.Items
                    CollAccounts.Add(Account)
                Next
            End While

        Catch ex As Exception
            ' Any failure while reading marks the load as failed and returns with nothing added.
            Okay = False : Exit Sub
        End Try

        For Each Account In CollAccounts

            'AccountID
            Try
                Ac.UID = Account.UID.ToString
            Catch
            End Try

            'Display ID
            Ac.Code = Account.DisplayID

            'AccountName
            Ac.Name = Account.Name

            'AccountType
            sX = Account.Type

            'AccountHeader
            Ac.Type = "H"
            ' Accounts become "H" headers or "D" detail from the header flag.
            If Account.IsHeader = False Then Ac.Type = "D"

            'AccountLevel
            Ac.Level = Account.Level

            'AccountParentID
            Ac.ParentID = 0

            ' An account without a parent throws on the property access, which gives an empty
            ' parent code.
            Try
                Ac.ParentCode = Account.ParentAccount.DisplayID

            Catch
                Ac.ParentCode = ""
            End Try

            sCrtLD = Left(Ac.Code, 1) : CrtAcLevel = Ac.Level

            sExchAcCode = ""
            sCrtLD = Left(Ac.Code, 1)
            ' String comparison on the first character, e.g. with "4" an account "3-1000" is
            ' skipped and "4-1000" kept; an empty first digit keeps all.
            If sFirstDigit = "" Or sCrtLD >= sFirstDigit Then PLW_AddAccounts()
        Next

        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ' Only a read from account 1 up holds the whole ledger.
        AccountsLoadedByID = (sFirstDigit <= "1")

    End Sub

    ''' <summary>
    ''' Appends the account in Ac to the account arrays when it falls within the digit range and
    ''' type rules.
    ''' </summary>
    Private Sub PLW_AddAccounts()

        If sExchAcCode <> "" Then
            TotExchSub = TotExchSub + 1
            ' The exchange list grows 20 slots at a time and keeps existing entries.
            If TotExchSub > MaxExchSub Then MaxExchSub = MaxExchSub + 20 : ReDim Preserve AryExchAcCode(0 To MaxExchSub)
            AryExchAcCode(TotExchSub) = sExchAcCode
        End If

        Okay = True
        ' Codes beyond a non-empty last digit are excluded, and type "S" accounts are kept only
        ' for the BSWLY report.
        If sLastDigit <> "" And sCrtLD > sLastDigit Then Okay = False
        If Ac.Type = "S" Then If RptNo <> "BSWLY" Then Okay = False

        If Okay Then
            TotAcSub = TotAcSub + 1
            ' Arrays grow 200 at a time, so the first account raises MaxAcSub from 0 to 200 and
            ' the 201st to 400.
            If TotAcSub > MaxAcSub Then
                MaxAcSub = MaxAcSub + 200 : ReDim Preserve AcUID(MaxAcSub), AcCode(MaxAcSub), _
                    AcName(MaxAcSub), AcType(MaxAcSub), AcLevel(MaxAcSub), AcClassType(MaxAcSub), _
                    AcParentCode(MaxAcSub)
            End If

            AcSub = TotAcSub

            AcUID(AcSub) = Ac.UID : AcCode(AcSub) = Ac.Code : AcName(AcSub) = Ac.Name : _
               AcType(AcSub) = Ac.Type : AcLevel(AcSub) = Ac.Level : _
               AcParentCode(AcSub) = Ac.ParentCode

        End If

    End Sub

    ''' <summary>
    ''' Finds the slot already holding AcSub by linear search, or appends a new slot; slot 0 is
    ''' unused so a result of 0 means not found.
    ''' </summary>
    Private Sub PLW_FindArrayPosition()
        ArySub = Nothing
        For I = 1 To TotRptSub
            If RptAcSub(I) = AcSub Then ArySub = I : Exit For
        Next
        If ArySub = Nothing Then TotRptSub = TotRptSub + 1 : ArySub = TotRptSub : _
           RptAcSub(ArySub) = AcSub
    End Sub

    ''' <summary>
    ''' Turns the current Rpt*V figures into text for writing, blanking zeros when
    ''' SpacesforZeroValues is set, and fills the last column by budget mode.
    ''' </summary>
    Private Sub FormatFigures()

        sPCentPD = "" : sPCentYtd = "" : sPCentBgt = ""
        FmtStr = LTrim(Str(RptActPdV)) : PrepareTheseFigs() : sActPd = FmtStr
        If RptActPdV = Nothing And SpacesforZeroValues Then sActPd = ""
        FmtStr = LTrim(Str(RptBgtPdV)) : PrepareTheseFigs() : sBgtPd = FmtStr
        If RptBgtPdV = Nothing And SpacesforZeroValues Then sBgtPd = ""
        FmtStr = LTrim(Str(AryDiffPdV)) : PrepareTheseFigs() : sDiffPd = FmtStr
        If AryDiffPdV = Nothing And SpacesforZeroValues Then sDiffPd = ""
        ' Period variance percent is variance over budget times 100, e.g. 200 over 1000 gives 20;
        ' it is left blank unless variance, whole budget and whole actual are non-zero, so budgets
        ' under 1 give no percent.
        If AryDiffPdV <> Nothing And Int(RptBgtPdV) <> Nothing And Int(RptActPdV) <> 0 Then
            PcntPdV = AryDiffPdV / RptBgtPdV * 100 : FmtStr = Str(PcntPdV) : PreparePercent(FmtStr) : _
               sPCentPD = FmtStr
        Else
            sPCentPD = ""
        End If
        FmtStr = LTrim(Str(RptActYtdV)) : PrepareTheseFigs() : sActYtd = FmtStr
        If RptActYtdV = Nothing And SpacesforZeroValues Then sActYtd = ""
        FmtStr = LTrim(Str(RptBgtYtdV)) : PrepareTheseFigs() : sBgtYtd = FmtStr
        If RptBgtYtdV = Nothing And SpacesforZeroValues Then sBgtYtd = ""
        FmtStr = LTrim(Str(AryDiffYtdV)) : PrepareTheseFigs() : sDiffYtd = FmtStr
        If AryDiffYtdV = Nothing And SpacesforZeroValues Then sDiffYtd = ""
        If Int(AryDiffYtdV) <> Nothing And Int(RptBgtYtdV) <> Nothing And Int(RptActYtdV) <> 0 Then
            PcntYtdV = AryDiffYtdV / RptBgtYtdV * 100 : FmtStr = Str(PcntYtdV) : PreparePercent(FmtStr) : _
               sPCentYtd = FmtStr
        Else
            sPCentYtd = ""
        End If

        ' Mode 1 shows the annual budget and year-to-date actual as a percent of it.
        If BudgetAnnual = 1 Then
            AnnBgtV = RptBgtTotV : FmtStr = LTrim(Str(AnnBgtV)) : PrepareTheseFigs() : sTotBgt = FmtStr
            If AnnBgtV = Nothing And SpacesforZeroValues Then sTotBgt = ""
            If Int(RptActYtdV) <> Nothing And Int(AnnBgtV) Then
                PcntBgtV = RptActYtdV / AnnBgtV * 100 : FmtStr = Str(PcntBgtV) : PreparePercent(FmtStr) : _
                   sPCentBgt = FmtStr
            Else
                sPCentBgt = ""
            End If

        ElseIf BudgetAnnual = 2 Then
            AnnBgtV = RptBgtTotV - RptBgtYtdV : FmtStr = LTrim(Str(AnnBgtV)) : PrepareTheseFigs() : sTotBgt = FmtStr
            If AnnBgtV = Nothing And SpacesforZeroValues Then sTotBgt = ""
            If Int(AnnBgtV) <> Nothing And Int(RptBgtTotV) Then
                PcntBgtV = AnnBgtV / RptBgtTotV * 100 : FmtStr = Str(PcntBgtV) : PreparePercent(FmtStr) : _
                   sPCentBgt = FmtStr
            Else
                sPCentBgt = ""
            End If

        ElseIf BudgetAnnual = 3 Then
            AnnBgtV = RptBgtTotV - RptActYtdV : FmtStr = LTrim(Str(AnnBgtV)) : PrepareTheseFigs() : sTotBgt = FmtStr
            If AnnBgtV = Nothing And SpacesforZeroValues Then sTotBgt = ""
            If Int(AnnBgtV) <> Nothing And Int(RptBgtTotV) Then
                PcntBgtV = AnnBgtV / RptBgtTotV * 100 : FmtStr = Str(PcntBgtV) : PreparePercent(FmtStr) : _
                   sPCentBgt = FmtStr
            Else
                sPCentBgt = ""
            End If

        ElseIf BudgetAnnual = 4 Then
            FmtStr = LTrim(Str(RptLastYtdV)) : PrepareTheseFigs() : sTotBgt = FmtStr
            If RptLastYtdV = Nothing And SpacesforZeroValues Then sTotBgt = ""
        End If

    End Sub

    ''' <summary>
    ''' Writes a grand-total or profit row straight to the sheet, without the paging, heading and
    ''' spacing rules of PrintReport, then clears the shading flag.
    ''' </summary>
    Private Sub PrintSummaryFigures()

        If UseExcelColour = True Then XLWS.Range(XLWS.Cells(XLRow, sActMthCol), XLWS.Cells(XLRow, _
           sBgtTotCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Cells(XLRow, sAcCol).Value = sCrtAcName
        XLWS.Cells(XLRow, sActMthCol).Value = sActPd : XLWS.Cells(XLRow, sActYtdCol).Value = _
            sActYtd
        If Not ExcludeBgtCols Then XLWS.Cells(XLRow, sBgtYtdCol).Value = sBgtYtd : _
           XLWS.Cells(XLRow, sBgtDiffCol).Value = sDiffYtd
        XLWS.Cells(XLRow, sBgtTotCol).Value = sTotBgt : XLRow = XLRow + 1
        UseExcelColour = False

    End Sub

    ''' <summary>
    ''' Decimals are always on; the flag passed beside them is on only while the total type is "P".
    ''' The formatted text is read back from FmtStr.
    ''' </summary>
    Private Sub PrepareTheseFigs()
        FmtDecimals = True
        If sTotalType = "P" Then FmtDlsn = True Else FmtDlsn = False
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
    End Sub

    ''' <summary>
    ''' Borders the row above XLRow, which is the row just written because every writer advances
    ''' XLRow after writing.
    ''' </summary>
    Private Sub DrawExcelLine()
        XLWS.Range(XLWS.Cells(XLRow - 1, sActMthCol), XLWS.Cells(XLRow - 1, _
           sBgtTotCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    Private Sub DrawSingleLine()
        DrawExcelLine()
    End Sub

    ''' <summary>
    ''' Writes the report heading and the two column-heading rows, sets column widths and freezes
    ''' panes below them.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Budget Comparison" : If CashBasis Then HdgText = HdgText & " - Cash Basis"
        If PrintAcNbrs Then HdgTabs = 3 Else HdgTabs = 2   '27/08/2013
        If PrintToFile Then

            If Not ExcludeBgtCols Then MergeCols = "CE" Else MergeCols = "BD"

            ' After the first page, returns without a heading unless one is needed, adding a page
            ' break when NewPageFlag is set; the first page is fitted to one page wide.
            If SomethingPrinted Then
                If NeedHdg = False Then NewPage = False : Exit Sub
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) : NeedHdg = True : PageNbr = 0
                End If
            Else
                XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : _
                                                        XLWS.PageSetup.Zoom = False
            End If
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, _
                      TotLines, XLRow, PrnCopies, PrtCancelled)

        ' Even when cancelled, the panes are still frozen at the current row.
        If PrtCancelled Then GoTo SetFreezePanes

        If PrintToPrinter Then  '08/09/2016

        End If

        ' The month name comes from characters 5 and 6 of the to-date, e.g. "20240331" gives month
        ' 3.
        N = Val(Mid(sToYMD, 5, 2)) : sCrtMonth = Months(N)
        sBgtColHdg2 = "Budget"
        If BudgetAnnual = 1 Then sBgtColHdg1 = "   Annual"     '09/12/2024

        If BudgetAnnual = 2 Then sBgtColHdg1 = "Remaining"
        If BudgetAnnual = 3 Then sBgtColHdg1 = "Remaining" : sBgtColHdg2 = " Actual"    '09/12/2024
        ' Mode 4 heads the last column with last year's month count, pluralised, e.g. 1 gives "1
        ' Month" and 3 gives "3 Months".
        If BudgetAnnual = 4 Then sBgtColHdg1 = "Lyr Actual" : _
           sBgtColHdg2 = NbrMthsYtd & " Month" : If NbrMthsYtd > 1 Then sBgtColHdg2 = sBgtColHdg2 & "s"

        N = Val(Mid(sFromYMD, 5, 2))
        ' When the range starts in the first reporting month the column reads Year to Date,
        ' otherwise Selected Period.
        If N = FirstMonthForReporting Then sSelPdTxt = "  Year to Date" Else sSelPdTxt = "Selected Period"

        If PrintAcNbrs Then
            XLWS.Columns("A:A").ColumnWidth = 10 : XLWS.Columns("B:B").ColumnWidth = 30 : _
                XLWS.Columns("C:" & sBgtTotCol).ColumnWidth = 12
        Else
            XLWS.Columns("A:A").ColumnWidth = 30 : XLWS.Columns("B:" & sBgtTotCol).ColumnWidth = 12
        End If

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sBgtTotCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, sActMthCol), XLWS.Cells(XLRow, _
                                                 sBgtTotCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, sActMthCol).Value = "Actual" : XLWS.Cells(XLRow, sActYtdCol).Value = _
            "Actual"
        If Not ExcludeBgtCols Then XLWS.Cells(XLRow, sBgtYtdCol).Value = "Budget" : _
           XLWS.Cells(XLRow, sBgtDiffCol).Value = "Variance"
        XLWS.Cells(XLRow, sBgtTotCol).Value = sBgtColHdg1 : XLRow = XLRow + 1

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sBgtTotCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, sActMthCol), XLWS.Cells(XLRow, _
                                                 sBgtTotCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, sActMthCol).Value = sCrtMonth : XLWS.Cells(XLRow, sActYtdCol).Value = _
            sSelPdTxt
        If Not ExcludeBgtCols Then XLWS.Cells(XLRow, sBgtYtdCol).Value = sSelPdTxt : _
           XLWS.Cells(XLRow, sBgtDiffCol).Value = "Act/Bgt"
        XLWS.Cells(XLRow, sBgtTotCol).Value = sBgtColHdg2
        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sBgtTotCol)).Borders(
                  Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow = XLRow + 1

        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sBgtTotCol)).Font.Bold = False
        TabFileHdg = True

' Freezing at the row below the headings keeps them visible while scrolling.
SetFreezePanes:
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select() : XLAPP.ActiveWindow.FreezePanes = True

    End Sub

End Module
