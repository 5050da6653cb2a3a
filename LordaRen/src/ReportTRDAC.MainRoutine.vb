' Builds one of two profit-and-loss style reports from an AccountRight company file and writes it
' to an Excel worksheet, chosen by RptNo: "PLTRD" gives period, year-to-date, budget, variance and
' optional last-year and annual columns, while "BFTRD" gives a twelve-month grid of actuals,
' budgets or both. TRDACReport first sizes the module-level arrays and runs the date and filter
' dialogs, then reads accounts, journal lines and budgets through the SDK services and helper
' readers. From the per-account figures it builds SortArray, a list of fixed-width text keys that
' sets the print order. A single pass over the sorted keys then writes account rows, section
' totals, gross profit and net profit lines, while running totals build up in shared module
' variables. The stages must run in this order because each one reads state left by the one
' before.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportTRDAC

    ''' <summary>
    ''' RptNo is only compared in this routine, never assigned. A value other than "BFTRD" or
    ''' "PLTRD" skips both filter dialogs, both column layouts and both printing branches, although
    ''' the shared setup, reading of accounts and sorting still run.
    ''' </summary>
    Public Sub TRDACReport(ByRef RptNo As String)

        ' MaxAcSub starts as a capacity of 20 for the account arrays. ReadTRDAccountsByID is later
        ' given TotAcSub and MaxAcSub, and once it returns the transaction-detail arrays are
        ' redimensioned from whatever MaxAcSub holds at that point.
        MaxAcSub = 20
        ReDim AcCode(MaxAcSub)                         ' Array to store account codes from ODBC
        ReDim AcName(MaxAcSub)                         '                                  names
        ReDim AcType(MaxAcSub)                         '                                  types
        ReDim AcLevel(MaxAcSub)                        '                                  levels
        ReDim AcClassType(MaxAcSub)                    '                                  Class Ltr and Nbr (H and nbr id Heading)
        ReDim AcParentCode(MaxAcSub)                   '                                  ParentCode (if child)
        ReDim AcOpBal(MaxAcSub)                        '                                  opening balances

        ' The exchange-code array starts with a single slot at index 0, and TotExchSub is reset to
        ' 0 further down.
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)                     ' Allows account codes to be changed

        '--------------------------------------------------------------------------------------------------

        MaxRptSub = 0
        ' Both report branches start their per-row arrays with one element. The twelve-month
        ' arrays are two-dimensional, with the month (1-12) first and the report row second, so
        ' RptAct12Mths(3, 5) holds month 3 of report row 5. The printing loop indexes them that
        ' way through CrtSub.
        If RptNo = "BFTRD" Then                                     'Little gremlin getting into arrays, so this seems like a good idea...
            ReDim AryAcSub(MaxRptSub)                               'Array to store ODBC subs in
            ReDim AryAcSrcID(MaxRptSub)                             '                            FileIDs
            ReDim RptAct12Mths(12, MaxRptSub)                       '                            actuals for the 12 months
            ReDim RptBgt12Mths(12, MaxRptSub)                       '                            budgets for the 12 months
            ReDim SortArray(MaxRptSub)
        End If


        ' PLTRD keeps one value per report row in each single-dimension array. The same row index
        ' CrtSub is used across RptLastMth, RptActPd, RptBgtPd, RptActYtd, RptBgtYtd and
        ' RptBgtTot, both when zero rows are screened out and when a row is printed.
        If RptNo = "PLTRD" Then
            ReDim AryAcSub(MaxRptSub)                               'Array to store ODBC subs in
            ReDim RptLastMth(MaxRptSub)                             '                            last year actual month
            ReDim RptLastYtd(MaxRptSub)                             '                           last year actual YTD
            ReDim RptLastAnn(MaxRptSub)                             '                           last year actual annual
            ReDim RptActPd(MaxRptSub)                               '                            Current period actual
            ReDim RptBgtPd(MaxRptSub)                               '                            budget current period
            ReDim RptActYtd(MaxRptSub)                              '                            actual YTD
            ReDim RptBgtYtd(MaxRptSub)                              '                            budget YTD
            ReDim RptBgtTot(MaxRptSub)                              '                            budget Annual
            ReDim RptAct12Mths(12, MaxRptSub)                       '                            actuals for the 12 months
            ReDim SortArray(MaxRptSub)
        End If

        '--------------------------------------------------------------------------------------------------

        MaxArySub = 0
        ' The transaction-detail arrays start with one slot. They are redimensioned to MaxAcSub
        ' once the accounts have been read, so anything stored in them before then is discarded.
        ReDim AryRef(MaxArySub)
        ReDim ArySrc(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryInvAmt(MaxArySub)
        ReDim AryAmtAlloc(MaxArySub)
        ReDim AryGSTAmt(MaxArySub)
        ReDim AryGSTCode(MaxArySub)
        ReDim AryIsCredit(MaxArySub)
        ReDim AryAmtPaid(MaxArySub)
        ReDim AryDatePaid(MaxArySub)
        ReDim AryPrePeriod(MaxArySub)
        ReDim AryMemo(MaxArySub)
        ReDim AryJobCode(MaxArySub)

        ReDim AryTaxReportingMthd(MaxArySub)

        '----------------------------------------------------------------------------------------------
        'Totals for lines 1,2,3, see L23 subs
        ReDim L23TotMthLY(4)                                                            'last year same month previous year
        ' These totals are indexed by account level minus one. When PLTRD accumulates a row, a
        ' level 3 account adds into element 2 and a level 4 account into element 3. Levels 1 and 2
        ' never add here, because accumulation only happens when the level is above 2.
        ReDim L23TotYtdLY(4)                                                            'last year year to date same month previous year
        ReDim L23TotMthAct(4)                                                           'this year actual month
        ReDim L23TotMthBgt(4)                                                           'this year budget month
        ReDim L23TotYtdAct(4)                                                           'this year actual year to date
        ReDim L23TotYtdBgt(4)                                                           'this year budget YTD
        ReDim L23TotTotBgt(4)                                                           ' budget full year

        '----------------------------------------------------------------------------------------------

        Dim NbrOccupancyItems As Short = 2                                          'number of Occupancy desc items excluding Rentals

        ' The occupancy arrays are sized from NbrOccupancyItems (2). The monthly versions put the
        ' month (1-12) first and the item second. TRD_ReadExcelFile receives the same
        ' NbrOccupancyItems, so the reader and these bounds agree on the item count.
        ReDim OccupancySalesAc(NbrOccupancyItems)
        ReDim OccupancyIncAcs(2, NbrOccupancyItems)
        ReDim OccupancyRmsAvail(12, NbrOccupancyItems)
        ReDim OccupancyBgtRmsSold(12, NbrOccupancyItems)
        ReDim OccupancyActRmsSold(12, NbrOccupancyItems)
        ReDim OccupancyLYRmsAvail(12, NbrOccupancyItems)
        ReDim OccupancyLYBgtRmsSold(12, NbrOccupancyItems)
        ReDim OccupancyLYActRmsSold(12, NbrOccupancyItems)
        ReDim OccupancyActMth(12)
        ReDim OccupancyBgtMth(12)

        '----------------------------------------------------------------------------------------------

        MaxTrdArray = 10
        ' In the trading-account arrays, the first dimension (1-3) is the trading element and the
        ' last is the trading account number, up to MaxTrdArray (10). The month arrays add a month
        ' index of 1-12 in the middle. The matching Tot arrays hold one total per element and are
        ' zeroed again before PLTRD printing.
        ReDim TrdAcName(MaxTrdArray)
        ReDim TrdAcMthLY(3, MaxTrdArray)
        ReDim TrdAcYtdLY(3, MaxTrdArray)
        ReDim TrdAcMthAct(3, MaxTrdArray)
        ReDim TrdAcBgtPd(3, MaxTrdArray)
        ReDim TrdAcYtdAct(3, MaxTrdArray)
        ReDim TrdAcBgtYtd(3, MaxTrdArray)
        ReDim TrdAcBgtTot(3, MaxTrdArray)
        ReDim TrdAcMonthAct(3, 12, MaxTrdArray)            'Trading can have either Actuals or Budget,
        ReDim TrdAcMonthBgt(3, 12, MaxTrdArray)            'not both - who cares?
        ReDim TrdAcMthActTot(3)
        ReDim TrdAcMthBgtTot(3)
        ReDim TrdAcYtdActTot(3)
        ReDim TrdAcYtdBgtTot(3)
        ReDim TrdAcTotBgtTot(3)
        ReDim TrdAcMthLYTot(3)
        ReDim TrdAcYtdLYTot(3)

        ' The heading arrays are indexed by account level. A header row stores its name, its
        ' leading code digit and its trading cross-reference mark at its own level, and an account
        ' code ending in 0000 clears them again during printing.
        ReDim sHeadingName(5)
        ReDim sHeadingType(5)
        ReDim sHeadingTrdAc(5)
        ReDim HdgPrinted(3)
        ReDim HdgLineItems(3)

        ReDim GapLevel(4)

        ' GapLevel gives the number of indent spaces placed before an account name. A detail row
        ' uses its own level and a header row uses the level above it. For example, a level 3
        ' detail row is indented 3 spaces, a level 4 detail row 6 spaces, and a level 3 header row
        ' GapLevel(2) = 0 spaces.
        GapLevel(1) = 0
        GapLevel(2) = 0
        GapLevel(3) = 3
        GapLevel(4) = 6

        'Things to do with the PL combined report
        NbrTorvetraCombinedAcs = 4                                                  ' there are four lines in the combined PL
        ReDim JallaraAcName(NbrTorvetraCombinedAcs)                                    ' name of the account
        ' The combined-line arrays are indexed by line (1-4) and then element (1-3). Element 1 is
        ' income, 2 is cost of sales and 3 is expenses, matching the three names set for each line
        ' when the combined section prints. The twelve-month versions put the month in the middle
        ' for the BFTRD layout.
        ReDim JallaraAcMthLY(NbrTorvetraCombinedAcs, 3)                                ' values for each element (bar inc etc), for each line
        ReDim JallaraAcYtdLY(NbrTorvetraCombinedAcs, 3)
        ReDim JallaraAcMthAct(NbrTorvetraCombinedAcs, 3)
        ReDim JallaraAcBgtMth(NbrTorvetraCombinedAcs, 3)
        ReDim JallaraAcYtdAct(NbrTorvetraCombinedAcs, 3)
        ReDim JallaraAcBgtYtd(NbrTorvetraCombinedAcs, 3)
        ReDim JallaraAcBgtTot(NbrTorvetraCombinedAcs, 3)

        ' One summary value is kept for each of the three elements (income, cost of sales,
        ' expenses), for each column kind of the PL layout.
        ReDim SumryMthLY(3)                                                       'the combined GP etc values for each element
        ReDim SumryYtdLY(3)
        ReDim SumryMthAct(3)
        ReDim SumryMthBgt(3)
        ReDim SumryYtdAct(3)
        ReDim SumryYtdBgt(3)
        ReDim SumryTotBgt(3)

        ReDim JallaraAct12Mths(NbrTorvetraCombinedAcs, 12, 3)                          ' for bf actuals
        ReDim JallaraBgt12Mths(NbrTorvetraCombinedAcs, 12, 3)                          ' for bf budgets

        '----------------------------------------------------------------------------------------------
        'Initialize variables

        Consolidate = 0                                                             'flag to show reseller or individual output
        ' All print-state flags are reset so that a second run starts clean. In Visual Basic, True
        ' is -1, so NeedHdg = -1 and ShowPrtDialog = -1 start out True, and the first row that
        ' prints goes through DoNewPage.
        DebugHdgPrinted = 0
        FoundNine = 0
        FoundOtherInc = False
        FoundOtherExp = False
        FoundTradingAccount = 0
        GetActualsforLastYear = 0
        LastAcLevel = 0
        sLastAcType = ""
        ' NbrWdth is the field width given to PrepareFigs for every figure. It defaults to 11
        ' here, and the BFTRD filter narrows it to 9 because that layout has more columns.
        NbrWdth = 11
        NeedHdg = -1
        NewPage = 0
        NoPageNbr = 0
        PageNbr = 0
        PrnCopies = 0
        PrintLastYear = 0                                                           'added this here as well as in FilterTRDAC
        PrtCancelled = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotLines = 0
        TotAcSub = 0
        TotRptSub = 0
        TotExchSub = 0
        TotSortSub = 0
        TrdAcNbr = 0
        TrdAcSub = 0
        TradingProfitPrinted = 0
        TradingSummaryPrinted = 0
        sTrdgText = ""
        Underline = 2
        UseBold = 0

        sX = CompanySerialNumber

        ' When DatefromKeys is False, the single-month dialog is shown; otherwise the month-range
        ' dialog is shown. In either case, cancelling leaves ExitOkay False, and the routine calls
        ' MainWrapup and returns before anything is read.
        If Not DatefromKeys Then

            DateRangeMth.ShowDialog()                                                      'just shows start date
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            ' The dates and financial-year bounds are copied out of the form before Dispose,
            ' because later steps only use the module strings, never the form.
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear

            ' The dialog is disposed only after all four of its properties have been read.
            DateRangeMth.Dispose()

        Else

            DateRange.ShowDialog()                                                      'shows range of months
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear

            ' As with the single-month dialog, the range form is disposed only after its four date
            ' properties have been copied.
            DateRange.Dispose()

        End If


        ' Every run through here is flagged as multi-period, whichever dialog was used.
        MultiPeriodReport = True

        ' Escape returns at once. Unlike the dialog-cancel paths, MainWrapup is not called here.
        If EscapeKeyPressed Then Exit Sub

        ' SetDatesForODBC turns the chosen dates into the query-format dates, the yyyymmdd strings
        ' and the financial-year start and end. Every reader and the year arithmetic below work
        ' only on these outputs.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        If RptNo = "BFTRD" Then
            FilterBFTRD.ShowDialog()
            If ExitOkay = False Then Exit Sub

            ' BFTRD always asks for budget figures and uses a gap of 5. The column type chosen in
            ' the filter ("A" actuals, "B" budgets, "AB" both) controls which readers run and how
            ' many month columns appear.
            BgtFigsRequired = True
            ShowSeparateGP = ShowSeparateGP
            Gap = 5
            NbrWdth = 9                                                                 '9 instead of 8 for negative brackets text
            sColType = FilterBFTRD.ColType
            If FilterBFTRD.TradingOnly Then
                TradingAcsOnly = True
            Else
                TradingAcsOnly = False
            End If
            Print12Cols = FilterBFTRD.TwelveCols                                        'V6.2 - output file

            FirstBgtMth = 0
            ' NbrActuals counts the months from the first reporting month through LstMthPd,
            ' inclusive, wrapping across the year end. For example, a first month of 7 and
            ' LstMthPd of 9 gives 9 - 7 + 1 = 3 actuals, 9 budget months and FirstBgtMth 10.
            ' LstMthPd 2 gives -4, then +12 = 8 actuals. LstMthPd 12 gives FirstBgtMth 13, which
            ' wraps to 1. With 12 actuals, FirstBgtMth stays 0 and NbrBudgets keeps whatever it
            ' held before.
            NbrActuals = CShort(LstMthPd - FirstMonthForReporting) + 1
            If NbrActuals < 1 Then NbrActuals = NbrActuals + 12
            If NbrActuals < 12 Then
                NbrBudgets = 12 - NbrActuals
                FirstBgtMth = LstMthPd + 1
                If FirstBgtMth = 13 Then FirstBgtMth = 1
            End If
            FilterBFTRD.Dispose()
        End If

        If RptNo = "PLTRD" Then

            FilterTRDAC.ShowDialog()
            ' Cancelling the filter returns here without calling MainWrapup.
            If ExitOkay = False Then Exit Sub

            'Need to set the crt month & nbr for year to date if required
            If YTDFormat = "YTDONLY" Then PrintLYQuarter = False                   'YTD can't have quarter

            'For a start...
            sPeriodFromYMD = ""
            sPeriodToYMD = ""

            ' For SPYTD the original period is kept in sPeriodFromYMD and sPeriodToYMD. Last-year
            ' copies are made by subtracting 1 from the four-digit year at the front of each
            ' yyyymmdd string and keeping the remaining characters. The working from-date is then
            ' moved back to the start of the financial year, so that later reads produce
            ' year-to-date values.
            If YTDFormat = "SPYTD" Then
                'What I'm going to do here is set the From date to ODBCStartDate 
                'and the end date to the current date 
                'this will create the year to date values (just like the month budget is for the current month 
                'This is being done to make month and YTD budget figures also useable in 2014.
                sPeriodFromYMD = sFromYMD                                           'keep the original range of the report
                sPeriodToYMD = sToYMD

                'Prepare the appropriate dates
                YY = Val(Left(sFromYMD, 4))                                         'this is the year of the FROM date
                YY -= 1                                                             'make that the year of the previous year 
                sPeriodLYFromYMD = CStr(YY) & Mid(sFromYMD, 5)                      'make that the year of the previous year and save that as last year fromymd

                YY = Val(Left(sToYMD, 4))                                           'this is the year of the TO date
                YY -= 1                                                             'make that the year of the previous year 
                sPeriodLYToYMD = CStr(YY) & Mid(sToYMD, 5)                          'make that the year of the previous year and save that as last year toymd

                'Set the new dates for budgets 
                sODBCFromDate = sODBCStartDate
                ' From here on, sFromYMD and sODBCFromDate are the financial-year start, while
                ' sPeriodFromYMD still holds the period start. PLBGT_GetBudgetsFromMYOB receives
                ' both, which lets it separate period figures from year-to-date ones.
                sFromYMD = sStartYMD
                'and the number of months will go here 
                N = FirstMonthForReporting
                ' This counts the months from FirstMonthForReporting through LstMthPd, inclusive.
                ' For example, 7 to 9 steps N to 8 and then 9, giving M = 3. 11 to 2 steps through
                ' 12, 1 and 2, giving 4. Equal months skip the loop and give 1.
                M = 1
                Do Until N = LstMthPd
                    N += 1
                    If N > 12 Then N = 1
                    M += 1
                Loop
                NbrMthsYtd = M
            End If

            ShowDollars = False
            ShowPercent = False
            ' VarianceCol maps "V" to a dollar variance, "B" to both dollar and percent, "PC" to
            ' percent only and "NR" to neither. Both flags were cleared just above, so any other
            ' value also gives neither.
            If VarianceCol = "V" Then
                ShowDollars = True
            ElseIf VarianceCol = "B" Then
                ShowDollars = True
                ShowPercent = True
            ElseIf VarianceCol = "PC" Then
                ShowPercent = True
            ElseIf VarianceCol = "NR" Then
                'Nothing required
            End If

            ' Without budgets, the budget columns are filled from last year's actuals later on, so
            ' the column caption becomes "Actual" and the last-year read below is forced.
            If BudgetFigsNR Then
                BgtFigsRequired = False
                BgtActText = "Actual"
            Else
                BgtFigsRequired = True
                BgtActText = "Budget"
            End If

            ' The percent-of-gross column is offered only when the dollar and percent variances
            ' are not both shown. This keeps the column count within the letters that ColLetters
            ' provides.
            ShowPCGross = False
            If ShowDollars = False Or ShowPercent = False Then
                ShowPCGross = FilterTRDAC.IncludePCGrossInc
            End If
            If FilterTRDAC.TradingOnly Then TradingAcsOnly = True

            If IncludeLastYear Then
                PrintLastYear = True                                                'flags to PrintHeading and Account total lines
            Else
                PrintLastYear = False
            End If

            ShowSeparateGP = ShowSeparateGP
            Consolidate = Consolidate
            BudgetAnnual = 0
            ' BudgetAnnual selects the annual column: 1 annual budget, 2 annual budget less
            ' year-to-date budget, 3 annual budget less year-to-date actual, 4 last year's actual.
            ' Without budgets, modes 1 and 2 fall back to 0 (no annual column), while modes 3 and
            ' 4 remain.
            If BudgetColDiff = 1 Then BudgetAnnual = 1                              'annual budget
            If BudgetColDiff = 2 Then BudgetAnnual = 2                              'variance to annual budget
            If BudgetColDiff = 3 Then BudgetAnnual = 3                              'projected annual budget
            If BudgetColDiff = 4 Then BudgetAnnual = 4                              'annual cf last year actual
            If BgtFigsRequired = False And BudgetAnnual < 3 Then BudgetAnnual = 0

            ' Minimising gaps switches off the new-page-per-section flag, so sections run on
            ' without page breaks.
            MiniseGaps = FilterTRDAC.MinimiseGaps
            If MiniseGaps Then NewPageFlag = 0

            TradingNotRqd = TradingNotRqd                                           'Don't need a trading file (single user)
        End If

        '---------------------------------------------------------------------------------------------------

        TRDGroups = 0

        ' A consolidated run never reads the trading file. TRDGroups therefore stays 0, and the
        ' header-check loop and the gross-income lookup both do nothing.
        If Consolidate Then
            TradingNotRqd = True
        Else
            ' The trading definitions are read only when they are needed and a file name is set.
            ' TotalGroups is copied to TRDGroups because the loops further down are bounded by
            ' TRDGroups.
            If TradingNotRqd = False And TRDACFile <> "" Then
                'this will be blank when in single user mode
                TradingAcs.ReadTrdAcs()                                                 'Get names to display on the trading accounts (sales, less cost of sales = gross profit) and headers
                If ExitOkay = False Then Exit Sub
                TRDGroups = TotalGroups
            End If

        End If

        sGenericTerm = TradingAcs.TradingAcName

        For I = 1 To TotalGroups
            sX = AccountGroup(I)
            'Read Account groups to get account code combinations
        Next

        ' When occupancy is included, room figures come from a spreadsheet the user confirms in
        ' GetTRDFile. The dialog may change TargetPath and TargetFile, and the result is written
        ' back to the filter form before the read.
        IncludeOccupancy = FilterTRDAC.IncludeOccupancy
        If IncludeOccupancy Then
            'This excel file will be used instead of the database values
            TargetPath = FilterTRDAC.RSPath
            TargetFile = FilterTRDAC.RSFile
            TargetType = "XLS"
            GetTRDFile.LblFileName.Text = "Please confirm the Room Summary File"
            GetTRDFile.LblFile.Text = FilterTRDAC.RSFile
            GetTRDFile.ShowDialog()
            If ExitOkay = False Then Exit Sub

            FilterTRDAC.RSPath = TargetPath
            FilterTRDAC.RSFile = TargetFile

            XLPath = TargetPath
            XLFile = TargetFile
            XLDescr = "Room Summary"
            TotRoomSub = 0
            ' TotRoomSub is zeroed before the call so the reader starts with an empty row count.
            ' FileOkay and NbrOccupancyItems go in with it, and the reader fills the occupancy
            ' arrays.
            Call TRD_ReadExcelFile(XLPath, XLFile, XLDescr, FileOkay, TotRoomSub, NbrOccupancyItems)

            'Gets totals of rows from excel file, by date, to array for use in printing
        End If

        ' The PL filter form is disposed only at this point, after the last reads of its occupancy
        ' and gross-income properties above.
        If RptNo = "PLTRD" Then FilterTRDAC.Dispose()

        '---------------------------------------------------------------------------------------------------

        'Read accounts from ODBC data file
        'This just gets the account names, levels etc for the accounts chosen by the user

        Call ReadTRDAccountsByID(TotAcSub, MaxAcSub)

        ' These arrays are redimensioned without Preserve, so they are cleared and sized from
        ' MaxAcSub as it stands after ReadTRDAccountsByID. Any index up to the account count read
        ' is therefore valid.
        ReDim AryRef(MaxAcSub)
        ReDim ArySrc(MaxAcSub)
        ReDim AryDate(MaxAcSub)
        ReDim AryInvAmt(MaxAcSub)
        ReDim AryAmtAlloc(MaxAcSub)
        ReDim AryGSTAmt(MaxAcSub)
        ReDim AryGSTCode(MaxAcSub)
        ReDim AryIsCredit(MaxAcSub)
        ReDim AryAmtPaid(MaxAcSub)
        ReDim AryDatePaid(MaxAcSub)
        ReDim AryPrePeriod(MaxAcSub)
        ReDim AryMemo(MaxAcSub)
        ReDim AryJobCode(MaxAcSub)

        ReDim AryTaxReportingMthd(MaxAcSub)

        ' AccountIsTrading starts all False and is set True during printing for each row whose
        ' sort key marks it as a trading account.
        ReDim AccountIsTrading(MaxAcSub)


        AcNameLen = 25

        ' The quarter column is switched off before the layout is worked out. It is switched back
        ' on only for SPYTD combined with BudgetAnnual 4.
        PrintLYQuarter = False

        ' Taken together, these tests make a PL report landscape only when BudgetAnnual is above 0
        ' and YTDFormat is not "YTDONLY". The final BudgetAnnual = 0 test clears every other case.
        ' The orientation then selects LscpLines or PtrtLines as the page length.
        If RptNo = "PLTRD" Then
            NeedLandscape = 0
            If PrintLastYear And BgtFigsRequired Then NeedLandscape = True                     'landscape required only when printing last year and budget on the same line
            N = 0
            If ShowDollars Then N += 1
            If ShowPercent Then N += 1
            If ShowPCGross Then N += 1
            If N > 1 Then NeedLandscape = True                                      'One extra column for this year's month
            If BudgetAnnual > 0 Then NeedLandscape = True
            If YTDFormat = "YTDONLY" Then NeedLandscape = False
            If ShowDollars = False And BudgetAnnual = 0 Then NeedLandscape = False
            ' Gap is set from NeedLandscape before the later BudgetAnnual = 0 override, so it can
            ' be 5 for a report that ends up portrait. Row printing replaces Gap with GapLevel
            ' values anyway.
            If NeedLandscape Then Gap = 5 Else Gap = 4
            If PrintLastYear And BudgetAnnual > 0 Then                              'smaller font
                BodyFont = 8
            End If

            ' Each column letter is the character at position iNbr of ColLetters. For example,
            ' with last year and dollar variance only: A month last year, B YTD last year, C name,
            ' D month actual, E month budget, F month variance, G gap, H YTD actual, I YTD budget,
            ' J YTD variance. With an annual column, K is the gap and L the annual figure.
            ColLetters = "ABCDEFGHIJKLMNOP"
            If BudgetAnnual = 0 Then NeedLandscape = 0                             'landscape never if no full year totals
            If PrintLastYear Then
                MthLYCol = "A"
                YtdLyCol = "B"
                AcNameCol = "C"
                iNbr = 3
            Else
                AcNameCol = "A"
                iNbr = 1
            End If

            TotalCol = AcNameCol

            ' The month block (actual, budget, optional variance, percent and percent of gross,
            ' then a gap column) appears only when the format is not year-to-date only.
            If YTDFormat <> "YTDONLY" Then
                iNbr += 1
                MthActCol = Mid(ColLetters, iNbr, 1)

                iNbr += 1
                MthBgtCol = Mid(ColLetters, iNbr, 1)

                If ShowDollars Then
                    iNbr += 1
                    MthVarCol = Mid(ColLetters, iNbr, 1)
                End If

                If ShowPercent Then
                    iNbr += 1
                    MthPCCol = Mid(ColLetters, iNbr, 1)
                End If

                If ShowPCGross Then
                    iNbr += 1
                    MthPCGrossCol = Mid(ColLetters, iNbr, 1)
                End If

                iNbr += 1
                MthGapCol = Mid(ColLetters, iNbr, 1)
            End If


            ' RightHandCol follows the last column assigned, so after each optional column it
            ' names the report's right-hand edge. The YTD percent-of-gross column does not move
            ' it.
            iNbr += 1
            YtdActCol = Mid(ColLetters, iNbr, 1)
            RightHandCol = YtdActCol

            iNbr += 1
            YtdBgtCol = Mid(ColLetters, iNbr, 1)
            RightHandCol = YtdBgtCol

            If ShowDollars Then
                iNbr += 1
                YtdVarCol = Mid(ColLetters, iNbr, 1)
                RightHandCol = YtdVarCol
            End If

            If ShowPercent Then
                iNbr += 1
                YtdPcCol = Mid(ColLetters, iNbr, 1)
                RightHandCol = YtdPcCol
            End If

            If ShowPCGross Then
                iNbr += 1
                YtdPCGrossCol = Mid(ColLetters, iNbr, 1)
            End If

            If BudgetAnnual > 0 Then
                iNbr += 1
                YtdGapCol = Mid(ColLetters, iNbr, 1)
            End If

            ' iNbr is advanced by 2 so that one letter is left unused before the last-year quarter
            ' column. For example, after a YTD gap at K, the quarter column lands on M and L stays
            ' empty.
            If YTDFormat = "SPYTD" And BudgetAnnual = 4 Then
                PrintLYQuarter = True
                iNbr += 2
                QtrLYCol = Mid(ColLetters, iNbr, 1)
                RightHandCol = QtrLYCol

                If ShowPCGross Then
                    iNbr += 1
                    QtrLYPCCol = Mid(ColLetters, iNbr, 1)
                    RightHandCol = QtrLYPCCol
                End If
            End If

            If BudgetAnnual > 0 Then
                iNbr += 1
                TotBgtCol = Mid(ColLetters, iNbr, 1)
                RightHandCol = TotBgtCol

                ' The annual dollar-variance column is assigned only when occupancy is included
                ' and dollars are shown. Otherwise TotVarCol keeps any earlier value and is never
                ' written in the row output.
                If IncludeOccupancy Then                                                ' - added thing re occupancy in TRDAC report
                    If ShowDollars Then
                        iNbr += 1
                        TotVarCol = Mid(ColLetters, iNbr, 1)
                        RightHandCol = TotVarCol
                    End If
                End If

                If ShowPercent Then
                    iNbr += 1
                    TotPCCol = Mid(ColLetters, iNbr, 1)
                    RightHandCol = TotPCCol
                End If

                If ShowPCGross Then
                    iNbr += 1
                    TotPCGrossCol = Mid(ColLetters, iNbr, 1)
                    RightHandCol = TotPCGrossCol
                End If

            End If
        End If

        ' In BFTRD, month 1 is column B and each following month takes the next letter. For
        ' example, with type "A", 3 actuals and no twelve-column option, columns are B, C and D,
        ' and the total column MthCol(13) becomes E. With all twelve months the total column is N.
        If RptNo = "BFTRD" Then
            AcNameCol = "A"
            MthCol(1) = "B"
            LastMthCol = MthCol(1)
            iNbr = 2
            Do
                If sColType = "A" Or sColType = "B" Then
                    If iNbr > NbrActuals And Print12Cols = 0 Then Exit Do
                End If
                MthCol(iNbr) = Chr(Asc(MthCol(iNbr - 1)) + 1)
                LastMthCol = MthCol(iNbr)
                iNbr += 1
            Loop Until iNbr > 12
            MthCol(13) = Chr(Asc(LastMthCol) + 1)
            RightHandCol = MthCol(13)
            TotalCol = MthCol(13)
            NeedLandscape = True

        End If

        'Change of plan!

        If PTLines > 0 Then
            ' A positive PTLines overrides the built-in page lengths. Otherwise font 8 gives 85
            ' portrait or 60 landscape lines and font 9 gives 78 or 56. Any other font size leaves
            ' both values unchanged.
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 8 Then
                PtrtLines = 85
                LscpLines = 60
            End If
            If BodyFont = 9 Then
                PtrtLines = 78
                LscpLines = 56
            End If
        End If

        ' BackForBold is set only for font sizes 8 and 9, so any other size keeps its previous
        ' value.
        If BodyFont = 8 Then BackForBold = 1
        If BodyFont = 9 Then BackForBold = 2

        ' For PL reports, the page length and orientation follow NeedLandscape: 1 is portrait and
        ' 2 is landscape.
        If RptNo = "PLTRD" Then
            RptLines = PtrtLines
            PrnOrient = 1
            If NeedLandscape Then
                RptLines = LscpLines
                PrnOrient = 2
            End If
        End If

        ' A BFTRD report of actuals only or budgets only stays portrait for up to 6 actual months
        ' and turns landscape from 7. The combined "AB" type is always landscape.
        If RptNo = "BFTRD" Then
            If sColType = "A" Or sColType = "B" Then
                If NbrActuals < 7 Then
                    RptLines = PtrtLines
                    PrnOrient = 1
                Else
                    RptLines = LscpLines
                    PrnOrient = 2
                End If
            Else
                RptLines = LscpLines
                PrnOrient = 2
            End If

        End If

        'Now get accounts for the ''lstbox'' groups
        'Read each account from master file and discard if not found on ODBC data file
        'This generates the array of account subs (of the chosen accounts

        If UCase(Left(UserName, 7)) = "TRINITY" Then
            'don't need to check Excel file for headings
        Else
            ' For each trading group, up to five account codes are taken from fixed positions of
            ' the group string (1, 15, 29, 43 and 57, six characters each, with leading spaces
            ' trimmed). Each code is checked by CheckHeader, which can set AbortFlag. A segment is
            ' read only when the string is longer than its start position.
            AbortFlag = False
            For GroupSub = 1 To TRDGroups                                                   'SortSub

                sCrtAcCode = LTrim(Left(AccountGroup(GroupSub), 6))
                If sCrtAcCode <> "" Then
                    Call CheckHeader(AcSub, sCrtAcCode, AcCode, TotAcSub, GroupSub, AbortFlag)
                End If

                'Addnl Check on account using criteria from String(s) in lstBox
                'Stored as:
                'aaaaaa->aaaaaa->0->0   or
                'aaaaaa->aaaaaa->2->8
                'aaaaaa->aaaaaa->3->0

                If Len(AccountGroup(GroupSub)) > 15 Then

                    sCrtAcCode = LTrim(Mid(AccountGroup(GroupSub), 15, 6))
                    If sCrtAcCode <> "" Then
                        Call CheckHeader(AcSub, sCrtAcCode, AcCode, TotAcSub, GroupSub, AbortFlag)
                    End If
                End If

                If Len(AccountGroup(GroupSub)) > 29 Then
                    sCrtAcCode = LTrim(Mid(AccountGroup(GroupSub), 29, 6))
                    If sCrtAcCode <> "" Then
                        Call CheckHeader(AcSub, sCrtAcCode, AcCode, TotAcSub, GroupSub, AbortFlag)
                    End If
                End If


                If Len(AccountGroup(GroupSub)) > 43 Then
                    sCrtAcCode = LTrim(Mid(AccountGroup(GroupSub), 43, 6))
                    If sCrtAcCode <> "" Then
                        Call CheckHeader(AcSub, sCrtAcCode, AcCode, TotAcSub, GroupSub, AbortFlag)
                    End If
                End If

                If Len(AccountGroup(GroupSub)) > 57 Then
                    sCrtAcCode = LTrim(Mid(AccountGroup(GroupSub), 57, 6))
                    If sCrtAcCode <> "" Then
                        Call CheckHeader(AcSub, sCrtAcCode, AcCode, TotAcSub, GroupSub, AbortFlag)
                    End If
                End If

            Next                                                                            'Sortsub

        End If

        ' When any header code failed the check, the user is told, MainWrapup runs, and the report
        ' stops before any data is read.
        If AbortFlag Then
            sTxt = "Some Trading Account Headers in Excel don't exist in MYOB"
            iMsgR = MsgBox(sTxt, , "")
            MainWrapup()
            Exit Sub
        End If


        '----------------------------------------------------------------------------------------------
        'Read journal data from MYOB
        If RptNo = "BFTRD" Then
            ' Actuals for BFTRD come straight from the journal-transaction API, using types "A" or
            ' "AB". RecCount drives the switch from the waiting form to the progress bar and the
            ' progress value.
            RecCount = 0
            If sColType = "A" Or sColType = "AB" Then
                ReadingDBase.Msg.Text = "Requesting transaction details ..."
                ReadingDBase.Show()
                'This will not be very fast due to meager bandwidth available
                Dim apiService As New JournalTransactionService(APIConfig, Nothing, APITokens)
                Dim transList As New Collection
                Dim pagedItems As Contracts.Version2.PagedCollection(Of Contracts.Version2.GeneralLedger.JournalTransaction)
                Dim item As Contracts.Version2.GeneralLedger.JournalTransaction = New Contracts.Version2.GeneralLedger.JournalTransaction
                Try
                    ' The OData filter takes transactions from sODBCFromDate inclusive up to
                    ' sAPIToDatePlusOne exclusive, so the whole of the last day is included
                    ' without adding a time of day.
                    sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"       'Contra Source Transaction is always blank
                    pagedItems = apiService.GetRange(APIDataFile, sX, APICredentials)
                    For Each item In pagedItems.Items
                        transList.Add(item)
                    Next
                    ' The first page is collected, then NextPageLink is followed until it is
                    ' Nothing, so every page is gathered into transList before any line is
                    ' processed.
                    Do Until pagedItems.NextPageLink Is Nothing
                        pagedItems = apiService.GetRange(APIDataFile, pagedItems.NextPageLink.Query, APICredentials)
                        For Each item In pagedItems.Items
                            transList.Add(item)
                        Next
                    Loop
                Catch ex As Exception
                    ' Any exception while fetching pages closes the waiting form, shows a message,
                    ' sets Okay to False and returns without calling MainWrapup.
                    ReadingDBase.Close()
                    sX = "No Account Budgets found"
                    iMsgR = MsgBox(sX)
                    Okay = False
                    Exit Sub
                End Try

                For Each item In transList
                    ' On the first transaction the waiting form closes and the progress bar is
                    ' shown, sized to the number of transactions collected.
                    If RecCount = 0 Then
                        ReadingDBase.Close()
                        Progress.PBar.Minimum = 0
                        Progress.PBar.Maximum = transList.Count
                        Progress.Text = "Reading transaction details ..."
                        Progress.Show()
                        ProgressShowing = True
                    End If


                    sJournalType = item.JournalType.ToString
                    sTransType = item.SourceTransaction.TransactionType
                    ' The date text is rearranged from positions 1-2, 4-5 and 7-10 into a
                    ' year-month-day string, so that a plain string comparison with
                    ' sAPIToDatePlusOne can drop anything dated on or after it.
                    sXDate = Left(CStr(item.DateOccurred.Value), 10)
                    sX = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Left(sXDate, 2)
                    If sX < sAPIToDatePlusOne Then

                        For LineNbr = 0 To item.Lines.Count - 1
                            ' Zero-amount lines are skipped before the account lookup.
                            If item.Lines(LineNbr).Amount = 0 Then Continue For

                            ' A line with no account throws when DisplayID is read. Such a line is
                            ' skipped rather than stopping the read.
                            Try 'might be balancing line with no acount
                                sCrtAcCode = item.Lines(LineNbr).Account.DisplayID
                            Catch ex As Exception
                                Continue For
                            End Try

                            sCrtLD = Left(sCrtAcCode, 1)
                            ' Only codes whose first character is "4" or higher reach
                            ' LoadAcValues. Codes starting with 1, 2 or 3 are skipped.
                            If sCrtLD < "4" Then Continue For
                            XAmount = item.Lines(LineNbr).Amount
                            IsCreditValue = False
                            If item.Lines(LineNbr).IsCredit Then IsCreditValue = True
                            ' Credit lines are stored negated and debit lines as they are. For
                            ' example, a 500 credit to an income account is passed to LoadAcValues
                            ' as -500.
                            If IsCreditValue Then XAmount = -XAmount

                            If XAmount <> 0 Then
                                LoadAcValues(sXDate, XAmount)
                            End If
                            ReadJnl = True
                        Next
                    End If
                    RecCount += 1
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                Next

            End If

            ' For types "B" and "AB", budgets are read into RptBgt12Mths. The same call also
            ' receives the account arrays and TotRptSub.
            If sColType = "B" Or sColType = "AB" Then
                'Read Account budgets from MYOB (not Excel!)
                Call TRD_ReadBudgetFigs(AcCode, AcName, AcType, TotAcSub, sStartYMD, sEndYMD, sODBCFromDate, sODBCToDate, AryAcSub, TotRptSub, RptBgt12Mths)

            End If
        End If

        If RptNo = "PLTRD" Then

            ' GetActualsforLastYear is 0 while this year's actuals are read through
            ' ReadAPIJournalTrans. It is set True only around the last-year call below. Escape
            ' during the read returns without MainWrapup.
            GetActualsforLastYear = 0

            sArrayType = "A"
            sEntryType = ""
            sJobCatFlag = ""
            ReadAPIJournalTrans(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
            If EscapeKeyPressed Then Exit Sub

            If BgtFigsRequired Then
                'budget set to be used is always the PL budget (only one each year)
                'It will be set to only actuals if necessary when decisions are made to print budget or not
                BPFlag = "P"
                ' Budgets always come from the PL budget set ("P"), using both the year-to-date
                ' range and sPeriodFromYMD, so that period and YTD budgets can be told apart.
                Call PLBGT_GetBudgetsFromMYOB(TotAcSub, TotRptSub, MaxRptSub, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodFromYMD)
            End If

            ' Last year's actuals are needed when they are printed, when the annual column shows
            ' last year (mode 4), or when there are no budgets and last year stands in for the
            ' budget columns.
            If PrintLastYear Or BudgetAnnual = 4 Or Not BgtFigsRequired Then
                FullYear = 0                                                             'This will always be false for PL type reports
                GetActualsforLastYear = CShort(True)
                If BudgetAnnual = 4 Then
                    BgtTotisLYAct = CShort(True)
                    ' For mode 4, RptBgtTot is cleared so that GetLastYearFromMYOB can fill it
                    ' with last-year actuals instead of adding to the budget totals already
                    ' loaded. For SPYTD, the from-date goes back to the start of the financial
                    ' year.
                    ReDim RptBgtTot(MaxRptSub)                                            'these values are already calculated above - so must start fresh
                    'if full year actuals required then only dates changed are the last year range
                    If YTDFormat = "SPYTD" Then sFromYMD = sStartYMD
                Else
                    BgtTotisLYAct = False
                End If
                Call GetLastYearFromMYOB(AcCode, TotAcSub, RptLastMth, RptLastYtd, RptLastAnn, RptBgtTot, AryAcSub, TotRptSub, MaxAcSub, BgtTotisLYAct, FullYear, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodLYFromYMD, sPeriodLYToYMD)
                GetActualsforLastYear = False
            End If

        End If

        '------------------------------------------------------------------------
        'Add records for each heading so we can print account groups for which there are no transactions

        FoundFigures = 0
        ' Each report row that is non-zero, or that is a header, becomes one 21-character key in
        ' SortArray. The array starts at TotRptSub entries and grows by 100 when it is full.
        ' ZeroValue is reset for every row.
        SortSub = 0
        MaxSortSub = TotRptSub
        ReDim SortArray(TotRptSub)
        SortLen = 21                                                                                         'was 18
        For CrtSub = 1 To TotRptSub
            ZeroValue = True

            AcSub = RptAcSub(CrtSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sXCode = AcCode(AcSub)

            ' Any figure strictly between -1 and 1 counts as zero. For example, 0.75 and -1 leave
            ' ZeroValue True, while 1.5 clears it. For BFTRD, all twelve actual and budget months
            ' are tested.
            If RptNo = "BFTRD" Then
                For I = 1 To 12
                    If RptAct12Mths(I, CrtSub) < -1 Or RptAct12Mths(I, CrtSub) > 1 Then ZeroValue = False
                    If RptBgt12Mths(I, CrtSub) < -1 Or RptBgt12Mths(I, CrtSub) > 1 Then ZeroValue = False
                Next
            End If

            If RptNo = "PLTRD" Then
                If RptActPd(CrtSub) < -1 Or RptActPd(CrtSub) > 1 Then ZeroValue = False
                If RptActYtd(CrtSub) < -1 Or RptActYtd(CrtSub) > 1 Then ZeroValue = False
                ' For PLTRD, last-year figures are tested only when they were read, and budget YTD
                ' and annual figures only when budgets are in use.
                If PrintLastYear Or BudgetAnnual = 4 Or BgtFigsRequired = False Then
                    If RptLastMth(CrtSub) < -1 Or RptLastMth(CrtSub) > 1 Then ZeroValue = False
                    If RptLastYtd(CrtSub) < -1 Or RptLastYtd(CrtSub) > 1 Then ZeroValue = False
                End If
                If BgtFigsRequired Then
                    If RptBgtYtd(CrtSub) < -1 Or RptBgtYtd(CrtSub) > 1 Then ZeroValue = False
                    If RptBgtTot(CrtSub) < -1 Or RptBgtTot(CrtSub) > 1 Then ZeroValue = False
                End If
            End If

            If Not ZeroValue Then FoundFigures = True

            ' Only accounts whose code starts above "3" are kept. CheckGroup is called next and
            ' Okay decides whether the key is written. sXTendedCode, sTrdX and HighestInGroup are
            ' taken as they stand after CheckGroup.
            If Not ZeroValue Or AcType(AcSub) = "H" Then
                If Left(sXCode, 1) > "3" Then
                    Call CheckGroup()

                    If Okay Then
                        SortSub += 1
                        If SortSub > MaxSortSub Then
                            MaxSortSub += 100
                            ReDim Preserve SortArray(MaxSortSub)
                        End If
                        ' CrtSub is left-padded with zeros to five characters. For example, 42
                        ' becomes "00042", so that the row number can be read back with Val.
                        sXSub = CStr(CrtSub)
                        Do Until Len(sXSub) = 5
                            sXSub = "0" & sXSub
                        Loop
                        ' Key layout: characters 1-13 hold the extended code (1 trading flag, 2-7
                        ' group, 8-13 account code), 14 the account type, 15 the trading mark, 16
                        ' HighestInGroup, and 17-21 the padded row number.
                        SortArray(SortSub) = Space(SortLen)
                        Mid(SortArray(SortSub), 1, 13) = sXTendedCode
                        Mid(SortArray(SortSub), 14, 1) = AcType(AcSub)
                        Mid(SortArray(SortSub), 15, 1) = sTrdX
                        Mid(SortArray(SortSub), 16, 1) = HighestInGroup
                        Mid(SortArray(SortSub), 17, 5) = sXSub

                    End If
                End If

            End If

            If AcType(AcSub) = "H" Then
                ' A header flagged as a trading account also gets a second key with flag "9", and
                ' with its own code used as both group and account code. This copy is meant for
                ' the non-trading part of the report, and its blank trading mark keeps it out of
                ' the trading-account handling.
                If sTrdFlag = "1" Then                                              '(Trading account header
                    sXTendedCode = "9" & sXCode & sXCode                            'add account header on line so it prints when a inc heading found
                    sTrdX = " "                                                     'so that if formattingis sorted by trading A/c on Trading report,
                    SortSub += 1                                                    'Heading Non-Trading Accounts (Trading)
                    If SortSub > MaxSortSub Then                                    'won't get routed to trading acs
                        MaxSortSub += 100
                        ReDim Preserve SortArray(MaxSortSub)
                    End If
                    sXSub = CStr(CrtSub)
                    Do Until Len(sXSub) = 5
                        sXSub = "0" & sXSub
                    Loop
                    SortArray(SortSub) = Space(SortLen)

                    Mid(SortArray(SortSub), 1, 13) = sXTendedCode
                    Mid(SortArray(SortSub), 14, 1) = AcType(AcSub)
                    Mid(SortArray(SortSub), 15, 1) = sTrdX
                    'HighestInGroup etc
                    Mid(SortArray(SortSub), 16, 1) = HighestInGroup
                    Mid(SortArray(SortSub), 17, 5) = sXSub
                End If

            End If

        Next CrtSub

        TotSortSub = SortSub

        ' When no row has a figure outside -1 to 1, the user is told there is nothing in the
        ' range, and MainWrapup ends the run without printing.
        If FoundFigures = False Then
            sTxt = "No transactions found within date range"
            iMsgR = MsgBox(sTxt, 0 + 0, "No data to print")
            MainWrapup()

        Else
            ' The keys are sorted by QSort using sSortOrder. The later passes depend on the order
            ' it produces.
            Call QSort(SortArray, 1, TotSortSub, sSortOrder)            'Sort by Int field (first three characters) then

            TotV = TotSortSub
            NextSub = TotSortSub
            'Capture special code headers (as put on their own, not as part of the Group Headers in the SortArray 
            sLastAcCode = ""
            ' Walking the sorted keys, whenever the first digit of the account code rises and the
            ' code is not itself an x-0000 code, a key is added for that digit's 0000 account.
            ' This makes sure each section-start account (4, 5, 6, 8 and 9) is present to trigger
            ' its section totals and headings.
            For iSub = 1 To TotV
                sTrdFlag = Mid(SortArray(iSub), 1, 1)
                sGroup = Mid(SortArray(iSub), 2, 6)
                sXCode = Mid(SortArray(iSub), 8, 6)

                HighestInGroup = Mid(SortArray(iSub), 16, 1)
                sX1 = Left(sLastAcCode, 1)
                sX2 = Left(sXCode, 1)
                If sX2 > sX1 And Mid(sXCode, 3, 4) <> "0000" Then
                    If sX2 = "4" Then sX3 = "4-0000"
                    If sX2 = "5" Then sX3 = "5-0000"
                    If sX2 = "6" Then sX3 = "6-0000"
                    'just does gp etc
                    If sX2 = "8" Then sX3 = "8-0000"
                    If sX2 = "9" Then sX3 = "9-0000"

                    sXTendedCode = sTrdFlag & sGroup & sX3
                    AcSub = 0

                    ' This is a linear search of AcCode for the exact 0000 code. When it is not in
                    ' the account list, AcSub stays 0 and no key is added.
                    For I = 1 To TotAcSub
                        If AcCode(I) = sX3 Then                                 'Find the account group 0000 account
                            AcSub = I
                            Exit For
                        End If

                    Next
                    If AcSub > 0 Then
                        NextSub += 1
                        If NextSub > MaxSortSub Then
                            MaxSortSub += 100
                            ReDim Preserve SortArray(MaxSortSub)
                        End If
                        ' The new key carries the position found in AcCode in characters 17-21. It
                        ' is appended after NextSub, and the second sort puts it in place.
                        sXSub = CStr(AcSub)
                        Do Until Len(sXSub) = 5
                            sXSub = "0" & sXSub
                        Loop
                        SortArray(NextSub) = Space(SortLen)
                        Mid(SortArray(NextSub), 1, 13) = sXTendedCode
                        Mid(SortArray(NextSub), 14, 1) = AcType(AcSub)
                        Mid(SortArray(NextSub), 15, 1) = sTrdX
                        Mid(SortArray(NextSub), 16, 1) = HighestInGroup
                        Mid(SortArray(NextSub), 17, 5) = sXSub

                    End If
                End If

                sLastAcCode = sXCode
                'When move last year's actual code across to current year we get failed groups
                ' if we preserve sLastAcCode  there's a failure condition on acs like 9005
                'so sort the list again

            Next

            ' TotSortSub is updated to include the added keys before the second sort, so that the
            ' print loop sees them.
            TotSortSub = NextSub
            Call QSort(SortArray, 1, TotSortSub, sSortOrder)            'Sort by Int field (first three characters) then


            ' sLastTrdAccount becomes the account code of the key just before the first key with
            ' flag "9", which is the last trading-account row before the non-trading section.
            For SortSub = 1 To TotSortSub
                sCrtTrdAc = Left(SortArray(SortSub), 1)
                sCrtAcCode = RTrim(Mid(SortArray(SortSub), 8, 6))
                If sCrtTrdAc = "9" Then
                    sLastTrdAccount = sLastAcCode
                    Exit For
                End If
                sLastAcCode = sCrtAcCode
            Next SortSub

            '---------------------------------------------------------------------------------------
            'Print the report

            FoundTradingAccount = 0
            UpperCaseFlag = 0
            Got9Type4 = 0
            Got9Type5 = 0
            Got9Type6 = 0
            Got9Type8 = 0
            Got9Type9 = 0
            GotOther = 0
            GotTradingValues = 0
            HdgisPrinted = 0
            PrtCancelled = False
            SomethingPrinted = False
            TotLines = 0
            NetProfitPrinted = 0
            TotExpensesPrinted = 0
            TradingProfitPrinted = 0
            TradingSummaryPrinted = 0
            Type98Printed = 0
            Type99Printed = 0


            ' PLTRD totals are scalars for each column kind and are zeroed here. BFTRD uses
            ' twelve-month arrays, which are redimensioned, and so zeroed, because the BF summary
            ' and accumulation code indexes them by month.
            If RptNo = "PLTRD" Then
                NonTrdCOSMthLY = 0
                NonTrdCOSYtdLY = 0
                NonTrdCOSMthAct = 0
                NonTrdCOSMthBgt = 0
                NonTrdCOSYtdAct = 0
                NonTrdCOSYtdBgt = 0
                NonTrdCOSTotBgt = 0
                NonTrdExpMthLY = 0
                NonTrdExpYtdLY = 0
                NonTrdExpMthAct = 0
                NonTrdExpMthBgt = 0
                NonTrdExpYtdAct = 0
                NonTrdExpYtdBgt = 0
                NonTrdExpTotBgt = 0
                NonTrdOtherIncMthLY = 0
                NonTrdOtherIncYtdLY = 0
                NonTrdOtherIncMthAct = 0
                NonTrdOtherIncMthBgt = 0
                NonTrdOtherIncYtdAct = 0
                NonTrdOtherIncYtdBgt = 0
                NonTrdOtherIncTotBgt = 0
                NonTrdOtherExpMthLY = 0
                NonTrdOtherExpYtdLY = 0
                NonTrdOtherExpMthAct = 0
                NonTrdOtherExpMthBgt = 0
                NonTrdOtherExpYtdAct = 0
                NonTrdOtherExpYtdBgt = 0
                NonTrdOtherExpTotBgt = 0

                For I = 1 To 3
                    TrdAcMthLYTot(I) = 0
                    TrdAcYtdLYTot(I) = 0
                    TrdAcMthActTot(I) = 0
                    TrdAcMthBgtTot(I) = 0
                    TrdAcYtdActTot(I) = 0
                    TrdAcYtdBgtTot(I) = 0
                    TrdAcTotBgtTot(I) = 0

                Next

                GrTotMthLY = 0
                GrTotYtdLY = 0
                GrTotMthAct = 0
                GrTotMthBgt = 0
                GrTotYtdAct = 0
                GrTotYtdBgt = 0
                GrTotTotBgt = 0
                SalesMthLY = 0
                SalesYtdLY = 0
                SalesMthAct = 0
                SalesMthBgt = 0
                SalesYtdAct = 0
                SalesYtdBgt = 0
                SalesTotBgt = 0
                TotLines = 0
                TotMthLY = 0
                TotYtdLY = 0
                TotMthAct = 0
                TotMthBgt = 0
                TotYtdAct = 0
                TotYtdBgt = 0
                TotTotBgt = 0
            ElseIf RptNo = "BFTRD" Then
                'Need to set some arrays up so things don't fall over
                ReDim SalesMonthAct(12)
                ReDim SalesMonthBgt(12)
                ReDim TotMonthAct(12)
                ReDim TotMonthBgt(12)
                ReDim L3TotMonthAct(12)
                ReDim L3TotMonthBgt(12)
                ReDim NonTrdCOSMonthAct(12)
                ReDim NonTrdCOSMonthBgt(12)
                ReDim NonTrdExpMonthAct(12)
                ReDim NonTrdExpMonthBgt(12)
                ReDim NonTrdOtherIncMonthAct(12)
                ReDim NonTrdOtherIncMonthBgt(12)
                ReDim NonTrdOtherExpMonthAct(12)
                ReDim NonTrdOtherExpMonthBgt(12)
                ReDim TrdAcMonthTotalAct(2, 12)
                ReDim TrdAcMonthTotalBgt(2, 12)
                ReDim GrTotMonthAct(12)
                ReDim GrTotMonthBgt(12)
                ReDim SumMonthAct(13)
                ReDim SumMonthBgt(13)
            End If

            '---------------------------------------------------------------------------------------------

            If PrintToFile Then
                ' Only Excel output is set up here. When GetOutputFileName is cancelled, the
                ' routine returns before any workbook is opened.
                OutputFileType = "EXCEL"
                Call GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then
                    PrintToPrinter = False
                    PrintToFile = True
                    If OutputFileType = "EXCEL" Then
                        ExcelFile = True
                        ExcelOutputFile = True
                    End If


                Else
                    Exit Sub
                End If

                ' The workbook opens in landscape ("L") or portrait ("P") to match NeedLandscape,
                ' and rows start at 1.
                If NeedLandscape Then sX = "L" Else sX = "P"
                Call OpenExcelFile(XLAPP, XLWB, XLWS, sX)
                XLRow = 1
                ExcelFile = True
                ShowPrtDialog = 0
            End If

            ' Any progress form left from the transaction read is closed, so that the Excel
            ' writing can show its own progress.
            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If

            ' This is the print pass, one key at a time. Headings, totals and section summaries
            ' are decided here from the change between the previous row and the current one.
            For SortSub = 1 To TotSortSub

                If SortSub = 1 And PrintToFile And ProgressShowing = False Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                N = Progress.PBar.Maximum

                ' The key is decoded using the same positions it was built with: 1 trading flag,
                ' 8-13 code, 14 header/detail type, 15 trading mark, 16 HighestInGroup, 17-21
                ' report row.
                sCrtTrdAc = Left(SortArray(SortSub), 1)
                sCrtAcCode = RTrim(Mid(SortArray(SortSub), 8, 6))
                sCrtAcLD = Left(sCrtAcCode, 1)

                sCrtHDTFlag = Mid(SortArray(SortSub), 14, 1)
                sCrtTRDX = Mid(SortArray(SortSub), 15, 1)
                HighestInGroup = LTrim(Mid(SortArray(SortSub), 16, 1))
                CrtSub = Val(Mid(SortArray(SortSub), 17, 5))

                AcSub = RptAcSub(CrtSub)
                sCrtAcName = AcName(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtAcType = AcType(AcSub)

                FoundTrd4 = False
                FoundTrd5 = False
                FoundTrd6 = False
                FoundTrd8 = False
                FoundTrd9 = False

                ' Flag "1" marks a trading-account row. The leading digit of the code sets the
                ' matching FoundTrd flag, other income (8) and other expenses (9) are also
                ' recorded, and the row is counted in TrdAcNbr.
                If sCrtTrdAc = "1" Then
                    If sCrtAcLD = "4" Then FoundTrd4 = True
                    If sCrtAcLD = "5" Then FoundTrd5 = True
                    If sCrtAcLD = "6" Then FoundTrd6 = True
                    If sCrtAcLD = "8" Then
                        FoundOtherInc = True
                        FoundTrd8 = True
                    End If
                    If sCrtAcLD = "9" Then
                        FoundOtherExp = True
                        FoundTrd9 = True
                    End If
                    AccountIsTrading(AcSub) = True
                    TrdAcNbr += 1
                Else
                    N = 0                                                       'Non-trading account
                End If

                'Addnl Check on account using criteria from String(s) in lstBox
                If sCrtTRDX = "X" Then                                          'Trading x Ref header grouping (eg wages on 2 pages, not Total Salaries & Wages)
                    If CrtAcLevel = 2 Then                                      'Only for level 2 headers, not level 1 Group header
                        If ShowPCGross Then                                     'need to get gross figures
                            'find gross value
                            For GroupSub = 1 To TRDGroups
                                ' The group string holds the first account code at characters 1-6
                                ' and the last at 8-13. The loop stops on the first group whose
                                ' first code equals the header code.
                                sFirstLast = Mid(AccountGroup(GroupSub), 1, 13)
                                sIncFirst = Left(sFirstLast, 6)
                                sIncLast = Mid(sFirstLast, 8, 6)
                                If sCrtAcCode = sIncFirst Then Exit For
                            Next GroupSub

                            If RptNo = "PLTRD" Then
                                TotalGrossLYInc = 0
                                TotalGrossMthInc = 0
                                TotalGrossYTDInc = 0
                                TotalGrossTotInc = 0
                                ' Only detail income accounts (code starting "4", not a header)
                                ' whose code lies between the first and last codes, compared as
                                ' text, add to the gross figures. These totals are the divisors
                                ' for the percent-of-gross columns.
                                For J = 1 To TotRptSub
                                    'pick out sales accounts which are being totalled
                                    N = RptAcSub(J)
                                    sX = AcCode(N)
                                    If Left(sX, 1) = "4" And AcType(N) <> "H" Then
                                        If sX >= sIncFirst And sX <= sIncLast Then
                                            TotalGrossLYInc += RptLastMth(J)
                                            TotalGrossMthInc += RptActPd(J)
                                            TotalGrossYTDInc += RptActYtd(J)
                                            ' The gross annual figure follows BudgetAnnual. For
                                            ' example, with an annual budget of 120000, a YTD
                                            ' budget of 40000 and a YTD actual of 30000: mode 1
                                            ' adds 120000, mode 2 adds 80000, mode 3 adds 90000,
                                            ' and mode 4 adds last year's YTD.
                                            If BudgetAnnual = 0 Then
                                            ElseIf BudgetAnnual = 1 Then
                                                TotalGrossTotInc += RptBgtTot(J)
                                            ElseIf BudgetAnnual = 2 Then
                                                TotalGrossTotInc += RptBgtTot(J) - RptBgtYtd(J)
                                            ElseIf BudgetAnnual = 3 Then
                                                TotalGrossTotInc += RptBgtTot(J) - RptActYtd(J)
                                            ElseIf BudgetAnnual = 4 Then
                                                TotalGrossTotInc += RptLastYtd(J)
                                            End If
                                        End If
                                    End If
                                Next J
                            End If
                        End If
                    Else
                        ' A cross-referenced header at any level other than 2 only produces this
                        ' warning. The row is still processed.
                        sX = "Accounts used as Group headers must be Level 2 accounts in MYOB" & vbCrLf & vbCrLf
                        sX += "Please see the notes in Help"
                        N = MsgBox(sX, 0 + 0, "Header account")

                    End If
                End If

                sX = AcCode(AcSub)

                'Next part is: if leval of this account less than last then print total of last order status/group
                If CrtAcLevel < LastAcLevel Or (sCrtAcType = "H" And sLastAcType = "D") Then          '(sCrtAcType = "H" and LastAcType = "D")
                    'don't print totals here - see comments in Code 3 version
                    If CrtAcLevel = 2 Then                  'habituate recent changes, printing totals when moving to new header at level 2 (or 1 below)
                        If TotalsWaiting Then PrintTotals()
                    End If
                    If CrtAcLevel = 1 Then
                        If TotalsWaiting Then PrintTotals()
                    End If

                End If

                NeedtoExit = False

                ' Reaching 5-0000 closes the income section. Any pending trading profit is
                ' printed, and when income rows were seen, the income total is printed from the
                ' grand totals, followed by a new heading for cost of sales.
                If sCrtAcCode = "5-0000" Then
                    If GotTradingValues And Not TradingProfitPrinted Then PrintTradingProfit()
                    If Got9Type4 Then
                        If TotalsWaiting Then PrintTotals()

                        ' The Sum values (or SumMonth arrays for BFTRD) are loaded for the summary
                        ' printer, which reads them together with sSumName, sTotalType and
                        ' BoldRqd.
                        If RptNo = "PLTRD" Then
                            SumMthLY = GrTotMthLY
                            SumYtdLY = GrTotYtdLY
                            SumMthAct = GrTotMthAct
                            SumMthBgt = GrTotMthBgt
                            SumYtdAct = GrTotYtdAct
                            SumYtdBgt = GrTotYtdBgt
                            SumTotBgt = GrTotTotBgt
                        ElseIf RptNo = "BFTRD" Then
                            For I = 1 To 12
                                SumMonthAct(I) = GrTotMonthAct(I)
                                SumMonthBgt(I) = GrTotMonthBgt(I)
                            Next
                        End If

                        sSumName = ""
                        sX = "Total " & sIncNameX
                        Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                        sTotalType = "TINC"
                        BoldRqd = True

                        XLRow += 1
                        If RptNo = "BFTRD" Then PrintBFSummary()
                        If RptNo = "PLTRD" Then PrintPLSummary()
                        TotalsWaiting = 0

                    End If

                    ' Heading state is reset to the new section so that its first detail row
                    ' prints a fresh heading. LastAcLevel and sLastAcType are also cleared so the
                    ' next row does not trigger a level-drop total.
                    HdgisPrinted = 0
                    sHeadingType(1) = "5"
                    sHeadingName(1) = sCrtAcName
                    Call SetupHeading()

                    For Level = 1 To 3
                        HdgPrinted(Level) = 0
                        HdgLineItems(Level) = 0
                    Next Level

                    LastAcLevel = 0 : sLastAcType = ""
                    NeedtoExit = True

                End If

                ' Reaching 6-0000 closes cost of sales. The non-trading cost-of-sales total is
                ' printed, then gross profit from the grand totals, and then TradingProfitPrinted
                ' is set.
                If sCrtAcCode = "6-0000" Then
                    If GotTradingValues And Not TradingProfitPrinted Then PrintTradingProfit()
                    If Got9Type5 Then
                        If TotalsWaiting Then PrintTotals()
                        '-------------------------------
                        If RptNo = "PLTRD" Then
                            SumMthLY = NonTrdCOSMthLY
                            SumYtdLY = NonTrdCOSYtdLY
                            SumMthAct = NonTrdCOSMthAct
                            SumMthBgt = NonTrdCOSMthBgt
                            SumYtdAct = NonTrdCOSYtdAct
                            SumYtdBgt = NonTrdCOSYtdBgt
                            SumTotBgt = NonTrdCOSTotBgt
                        ElseIf RptNo = "BFTRD" Then
                            For I = 1 To 12
                                SumMonthAct(I) = NonTrdCOSMonthAct(I)
                                SumMonthBgt(I) = NonTrdCOSMonthBgt(I)
                            Next
                        End If
                        sSumName = ""
                        sX = "TOTAL " & sCosNameX
                        Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                        sTotalType = "TCOS"
                        BoldRqd = True


                        XLRow += 1
                        If RptNo = "BFTRD" Then PrintBFSummary()
                        If RptNo = "PLTRD" Then PrintPLSummary()
                        TotalsWaiting = 0
                        If RptNo = "PLTRD" Then
                            SumMthLY = GrTotMthLY
                            SumYtdLY = GrTotYtdLY
                            SumMthAct = GrTotMthAct
                            SumMthBgt = GrTotMthBgt
                            SumYtdAct = GrTotYtdAct
                            SumYtdBgt = GrTotYtdBgt
                            SumTotBgt = GrTotTotBgt
                        ElseIf RptNo = "BFTRD" Then
                            For I = 1 To 12
                                SumMonthAct(I) = GrTotMonthAct(I)
                                SumMonthBgt(I) = GrTotMonthBgt(I)
                            Next
                        End If

                        sSumName = ""
                        sX = "GROSS PROFIT"
                        Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                        sTotalType = "TGP"
                        BoldRqd = True
                        If RptNo = "BFTRD" Then PrintBFSummary()
                        If RptNo = "PLTRD" Then PrintPLSummary()
                        XLRow += 1
                        TotalsWaiting = 0
                        TradingProfitPrinted = True
                    End If

                    HdgisPrinted = 0
                    HdgPrinted(1) = False


                    sHeadingType(1) = "6"
                    sHeadingName(1) = sCrtAcName
                    Call SetupHeading()

                    For Level = 1 To 3
                        HdgPrinted(Level) = False
                        HdgLineItems(Level) = 0
                    Next Level
                    NeedtoExit = True
                End If

                ' Both 8-0000 and 9-0000 close the expense section. The expense total prints only
                ' once (TotExpensesPrinted), but PrintNetProfit runs each time, so a net profit
                ' line can appear before both other income and other expenses.
                If sCrtAcCode = "8-0000" Or sCrtAcCode = "9-0000" Then
                    ' The nested single-line If makes the trading-profit check apply only to
                    ' 8-0000.
                    If sCrtAcCode = "8-0000" Then If GotTradingValues And Not TradingProfitPrinted Then PrintTradingProfit()
                    If Got9Type6 Then
                        If TotalsWaiting Then PrintTotals()

                        If Not TotExpensesPrinted Then
                            If RptNo = "PLTRD" Then
                                SumMthLY = NonTrdExpMthLY
                                SumYtdLY = NonTrdExpYtdLY
                                SumMthAct = NonTrdExpMthAct
                                SumMthBgt = NonTrdExpMthBgt
                                SumYtdAct = NonTrdExpYtdAct
                                SumYtdBgt = NonTrdExpYtdBgt
                                SumTotBgt = NonTrdExpTotBgt
                            ElseIf RptNo = "BFTRD" Then
                                For I = 1 To 12
                                    SumMonthAct(I) = NonTrdExpMonthAct(I)
                                    SumMonthBgt(I) = NonTrdExpMonthBgt(I)
                                Next
                            End If
                            sSumName = ""
                            sX = "TOTAL " & UCase(sExpNameX)
                            Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                            sTotalType = "TEXP"
                            BoldRqd = True


                            If RptNo = "BFTRD" Then PrintBFSummary()
                            If RptNo = "PLTRD" Then PrintPLSummary()
                            TotalsWaiting = 0
                            TotExpensesPrinted = True
                        End If
                        PrintNetProfit()
                    End If

                    If Got9Type8 Then
                        PrintOtherInc()
                    End If

                    'kludge to get Net Profit printed more than once
                    HdgisPrinted = 0
                    HdgPrinted(1) = False
                    sHeadingType(1) = sCrtAcLD
                    sHeadingName(1) = sCrtAcName
                    Call SetupHeading()
                    ' The line counts for all three heading levels are reset so the next section
                    ' starts its own heading lines.
                    For Level = 1 To 3
                        HdgPrinted(Level) = False
                        HdgLineItems(Level) = 0
                    Next Level
                    NeedtoExit = True
                End If

                ' The first key with flag "9" marks the end of the trading accounts. Pending
                ' totals, the trading profit, the special combined section and the trading summary
                ' are printed once, and FoundNine blocks this from repeating.
                If sCrtTrdAc = "9" And FoundNine = 0 Then        'NOW - CODE NEEDS TO BE PUT IN HERE TO GET OTHER TRADING STATS
                    If TotalsWaiting Then PrintTotals()

                    If Not TradingProfitPrinted Then
                        PrintTradingProfit()
                    End If

                    'Specials:
                    If CompanySerialNumber = "641627601644" And TradingNotRqd = 0 Then

                        ' For one specific company serial number, and only when the trading file
                        ' is in use, four combined lines are printed. Each has a title, followed
                        ' by income, cost of sales and expenses rows from the combined-line
                        ' arrays. Only the income row supplies the gross figures used for percent
                        ' of gross.
                        If RptNo = "PLTRD" Then
                            For JallaraGroup = 1 To NbrTorvetraCombinedAcs                                                                          'These go on at the start
                                If JallaraGroup = 1 Then sX = "ALL BARS COMBINED"
                                If JallaraGroup = 2 Then sX = "ALL FOOD COMBINED"
                                If JallaraGroup = 3 Then sX = "LEGENDS AND PAVILION BARS"
                                If JallaraGroup = 4 Then sX = "LEGENDS AND PAVILION FOOD"

                                ' A new page with the title in the page heading is taken when a
                                ' heading is still due or sections start on new pages. Otherwise
                                ' the title is written in bold into the name column.
                                If NeedHdg Or NewPageFlag Then
                                    NewPage = True
                                    NeedHdg = True
                                    PageNbr = 0
                                    sTrdgText = "- " & sX
                                    DoNewPage()
                                Else
                                    XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
                                    XLWS.Cells(XLRow, AcNameCol).Value = sX
                                    XLRow += 1
                                    XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
                                    TotLines += 1
                                End If
                                Jallara_TotalGrossLYInc = 0
                                Jallara_TotalGrossMthInc = 0
                                Jallara_TotalGrossYTDInc = 0
                                For JallaraSub = 1 To 3
                                    If JallaraGroup = 1 Then
                                        If JallaraSub = 1 Then
                                            Jallara_CrtAcName = "All Bar Income"
                                            Jallara_TotalGrossLYInc = JallaraAcMthLY(1, 1)
                                            Jallara_TotalGrossMthInc = JallaraAcMthAct(1, 1)
                                            Jallara_TotalGrossYTDInc = JallaraAcYtdAct(1, 1)
                                        End If
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "All Bar Cost of Sales"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "All Bar Expenses"
                                    End If
                                    If JallaraGroup = 2 Then
                                        If JallaraSub = 1 Then
                                            Jallara_CrtAcName = "All Food Income"
                                            Jallara_TotalGrossLYInc = JallaraAcMthLY(2, 1)
                                            Jallara_TotalGrossMthInc = JallaraAcMthAct(2, 1)
                                            Jallara_TotalGrossYTDInc = JallaraAcYtdAct(2, 1)
                                        End If
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "All Food Cost of Sales"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "All Food Expenses"
                                    End If

                                    If JallaraGroup = 3 Then
                                        If JallaraSub = 1 Then
                                            Jallara_CrtAcName = "Legends and Pavilion Bar Income"
                                            Jallara_TotalGrossLYInc = JallaraAcMthLY(3, 1)
                                            Jallara_TotalGrossMthInc = JallaraAcMthAct(3, 1)
                                            Jallara_TotalGrossYTDInc = JallaraAcYtdAct(3, 1)
                                        End If
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "Legends and Pavilion Bar COS"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "Legends and Pavilion Bar Expenses"
                                    End If
                                    If JallaraGroup = 4 Then
                                        If JallaraSub = 1 Then
                                            Jallara_CrtAcName = "Legends and Pavilion Food Income"
                                            Jallara_TotalGrossLYInc = JallaraAcMthLY(4, 1)
                                            Jallara_TotalGrossMthInc = JallaraAcMthAct(4, 1)
                                            Jallara_TotalGrossYTDInc = JallaraAcYtdAct(4, 1)
                                        End If
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "Legends and Pavilion Food COS"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "Legends and Pavilion Food Expenses"
                                    End If
                                    PrintTorvetraPLLine()
                                    ' JallaraSub only runs from 1 to 3, so this condition always
                                    ' holds and each combined row advances the sheet row and the
                                    ' line count.
                                    If JallaraSub < 4 Then XLRow += 1 : TotLines += 1


                                    If JallaraSub = 2 Then

                                        ' After the cost-of-sales row, the last printed type is
                                        ' set to "5" for a gross-profit line, and after the
                                        ' expenses row to "6" for a net line. The real
                                        ' sLastTypePrinted is saved and restored around each call
                                        ' so that normal printing is not disturbed. TorvetraFlag
                                        ' marks these calls.
                                        sTemp = sLastTypePrinted
                                        GotTradingValues = True
                                        sLastTypePrinted = "5"
                                        TorvetraFlag = -1
                                        PrintTradingProfit()
                                        sLastTypePrinted = sTemp

                                    End If

                                    If JallaraSub = 3 Then

                                        sTemp = sLastTypePrinted
                                        GotTradingValues = True
                                        sLastTypePrinted = "6"
                                        TorvetraFlag = -1
                                        PrintTradingProfit()
                                        sLastTypePrinted = sTemp

                                    End If


                                Next
                            Next
                        End If

                        ' The BFTRD combined section prints the same titles and rows through its
                        ' own line printer, without setting any gross income figures.
                        If RptNo = "BFTRD" Then                                                                            'These go on at the start
                            For JallaraGroup = 1 To NbrTorvetraCombinedAcs
                                If JallaraGroup = 1 Then sX = "ALL BARS COMBINED"
                                If JallaraGroup = 2 Then sX = "ALL FOOD COMBINED"
                                If JallaraGroup = 3 Then sX = "LEGENDS AND PAVILION BARS"
                                If JallaraGroup = 4 Then sX = "LEGENDS AND PAVILION FOOD"

                                If NeedHdg Or NewPageFlag Then
                                    NewPage = True
                                    NeedHdg = True
                                    PageNbr = 0
                                    sTrdgText = "- " & sX
                                    DoNewPage()
                                Else
                                    XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
                                    XLWS.Cells(XLRow, AcNameCol).Value = sX
                                    XLRow += 1
                                    XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
                                    TotLines += 1
                                End If
                                For JallaraSub = 1 To 3
                                    If JallaraGroup = 1 Then
                                        If JallaraSub = 1 Then Jallara_CrtAcName = "All Bar Income"
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "All Bar Cost of Sales"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "All Bar Expenses"
                                    End If
                                    If JallaraGroup = 2 Then
                                        If JallaraSub = 1 Then Jallara_CrtAcName = "All Food Income"
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "All Food Cost of Sales"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "All Food Expenses"
                                    End If

                                    If JallaraGroup = 3 Then
                                        If JallaraSub = 1 Then Jallara_CrtAcName = "Legends and Pavilion Bar Income"
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "Legends and Pavilion Bar COS"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "Legends and Pavilion Bar Expenses"
                                    End If
                                    If JallaraGroup = 4 Then
                                        If JallaraSub = 1 Then Jallara_CrtAcName = "Legends and Pavilion Food Income"
                                        If JallaraSub = 2 Then Jallara_CrtAcName = "Legends and Pavilion Food COS"
                                        If JallaraSub = 3 Then Jallara_CrtAcName = "Legends and Pavilion Food Expenses"
                                    End If
                                    PrintHornbyBFLine()
                                    If JallaraSub < 4 Then XLRow += 1 : TotLines += 1

                                    If JallaraSub = 2 Then

                                        sTemp = sLastTypePrinted
                                        GotTradingValues = True
                                        sLastTypePrinted = "5"
                                        TorvetraFlag = -1
                                        PrintTradingProfit()
                                        sLastTypePrinted = sTemp

                                    End If

                                    If JallaraSub = 3 Then

                                        sTemp = sLastTypePrinted
                                        GotTradingValues = True
                                        sLastTypePrinted = "6"
                                        TorvetraFlag = -1
                                        PrintTradingProfit()
                                        sLastTypePrinted = sTemp

                                    End If


                                Next
                            Next
                        End If
                        ' The combined-section flag and group are cleared so that later row
                        ' printing and totals do not treat rows as combined lines.
                        TorvetraFlag = 0
                        JallaraGroup = 0
                    End If

                    If FoundTradingAccount Then PrintTradingSummary()
                    FoundNine = True
                End If

                ' Section-start rows (5-0000, 6-0000, 8-0000, 9-0000) have done all their work
                ' above and go straight to the end of the loop.
                If NeedtoExit Then GoTo SkipThings

                ' The zero test is repeated for printing. Unlike the sort-time test, it includes
                ' the period budget and tests the annual figure only when an annual column exists,
                ' still treating values between -1 and 1 as zero.
                ZeroValue = True

                If RptNo = "PLTRD" Then
                    If PrintLastYear Or BudgetAnnual = 4 Or BgtFigsRequired = False Then    'may or may not need to print last year figures
                        If RptLastMth(CrtSub) < -1 Or RptLastMth(CrtSub) > 1 Then ZeroValue = False
                        If RptLastYtd(CrtSub) < -1 Or RptLastYtd(CrtSub) > 1 Then ZeroValue = False
                    End If
                    If RptActPd(CrtSub) < -1 Or RptActPd(CrtSub) > 1 Then ZeroValue = False
                    If RptBgtPd(CrtSub) < -1 Or RptBgtPd(CrtSub) > 1 Then ZeroValue = False
                    If RptActYtd(CrtSub) < -1 Or RptActYtd(CrtSub) > 1 Then ZeroValue = False
                    If RptBgtYtd(CrtSub) < -1 Or RptBgtYtd(CrtSub) > 1 Then ZeroValue = False
                    If BudgetAnnual > 0 Then
                        If RptBgtTot(CrtSub) < -1 Or RptBgtTot(CrtSub) > 1 Then ZeroValue = False
                    End If
                End If

                If RptNo = "BFTRD" Then
                    For I = 1 To 12
                        If RptAct12Mths(I, CrtSub) < -1 Or RptAct12Mths(I, CrtSub) > 1 Then ZeroValue = False
                        If RptBgt12Mths(I, CrtSub) < -1 Or RptBgt12Mths(I, CrtSub) > 1 Then ZeroValue = False
                    Next
                End If

                ' For a header row, ZeroValue is forced True, so the row only updates heading
                ' state and then jumps to the end of the loop. The header text is printed later by
                ' PrintHeading, when a detail row below it needs it.
                If sCrtHDTFlag = "H" Then
                    ZeroValue = True
                    sX = sCrtAcCode
                    ' Leaving the cost-of-sales (5) or expense (6) section for a header of another
                    ' kind prints any pending trading profit first.
                    If sLastAcLD = "5" And sCrtAcLD <> "5" Then
                        If Not TradingProfitPrinted Then PrintTradingProfit()
                    End If
                    If sLastAcLD = "6" And sCrtAcLD <> "6" Then
                        If TotalsWaiting Then PrintTotals()
                        If Not TradingProfitPrinted Then PrintTradingProfit()
                    End If

                    ' A cross-referenced header starts a new trading-account block. Its code and
                    ' name become the current trading account, and the per-account printed and
                    ' statistics flags are cleared.
                    If sCrtTRDX = "X" Then                  'Trading x Ref header grouping (eg wages on 2 pages, not Total Salaries & Wages)
                        If GotTradingValues And Not TradingProfitPrinted Then PrintTradingProfit()
                        sCrtTradingAcCode = sCrtAcCode  'sTrdX
                        sCrtTradingAcName = sCrtAcName
                        CrtTrdAcPrinted = 0
                        FoundTradingAccount = True
                        StatsPrinted = 0
                        GotOther = 0
                    End If

                    If ZeroValue Then sHeadingName(CrtAcLevel) = sCrtAcName
                    sHeadingType(CrtAcLevel) = Left(sCrtAcCode, 1)
                    If sCrtTRDX = "X" Then
                        sHeadingTrdAc(CrtAcLevel) = "X"
                    Else
                        sHeadingTrdAc(CrtAcLevel) = ""
                    End If
                    HdgPrinted(CrtAcLevel) = 0
                    HdgisPrinted = 0
                    LastHdgLevel = CrtAcLevel
                    ' Line counts are reset from this header's level downward, so the lines under
                    ' an earlier header at the same level are no longer counted.
                    For I = CrtAcLevel To 3
                        HdgLineItems(I) = 0
                    Next
                    Call SetupHeading()

                    ' A 0000 header for other income or other expenses triggers a net profit line
                    ' even when that header has no figures.
                    If sCrtAcCode = "8-0000" Or sCrtAcCode = "9-0000" Then PrintNetProfit()     'Zero value for NET PROFIT

                    If ZeroValue Then
                        sLastAcLD = sCrtAcLD
                        GoTo SkipThings
                    End If
                End If

                '------------------------------------------------------------------------------------------------------

                If sCrtHDTFlag = "D" And ZeroValue Then GoTo SkipThings


                ' Only detail rows with figures reach this point. The previous-row state saved
                ' here drives the level-drop totals and the section-change checks for the next
                ' row.
                sLastAcCode = sCrtAcCode
                sLastAcLD = sCrtAcLD
                sLastAcType = sCrtAcType
                sLastTradingType = sCrtTrdAc
                LastAcLevel = CrtAcLevel
                LastAcSub = AcSub
                sLastTypePrinted = sCrtAcLD

                If sCrtAcType = "H" Then LastHdgLevel = CrtAcLevel

                If sCrtAcLD = "8" Then GotOther = True
                If sCrtAcLD = "9" Then GotOther = True

                ' A detail code ending in 0000 clears all heading names and types, so that
                ' headings from the previous section are not reprinted.
                If Mid(sCrtAcCode, 3) = "0000" Then
                    For I = 1 To 4
                        HdgLineItems(I) = 0
                        sHeadingName(I) = ""
                        sHeadingType(I) = ""
                    Next I
                End If


                ' Every ancestor level above this row gains one line item, and deeper levels are
                ' reset. For example, a level 3 row adds 1 to levels 2 and 1 and clears level 3.
                For Level = CrtAcLevel - 1 To 1 Step -1 'there's no 0 level
                    HdgLineItems(Level) = HdgLineItems(Level) + 1
                Next Level

                For Level = CrtAcLevel + 1 To 3
                    HdgLineItems(Level) = 0
                Next Level

                ' For BFTRD, the row total is added up over the month columns that will print.
                ' MthNbr starts at the first reporting month and wraps from 12 to 1. For example,
                ' a first month of 7 maps columns 1-6 to months 7-12 and column 7 to month 1.
                If RptNo = "BFTRD" Then
                    TotV = 0
                    MthNbr = FirstMonthForReporting - 1
                    iNbr = 1
                    Do
                        If sColType = "A" Or sColType = "B" Then
                            If iNbr > NbrActuals And Print12Cols = False Then Exit Do
                        End If
                        MthNbr += 1
                        If MthNbr = 13 Then MthNbr = 1      'MUST change this to start at FY start month

                        ' GetColType decides, for column iNbr, whether the value comes from
                        ' actuals ("A") or budgets ("B"), using the column type, NbrActuals and
                        ' NbrBudgets.
                        Call GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)

                        If sThisCol = "A" Then V = RptAct12Mths(MthNbr, CrtSub)
                        If sThisCol = "B" Then V = RptBgt12Mths(MthNbr, CrtSub)
                        TotV += V

                        iNbr += 1
                    Loop Until iNbr > 12
                    ' A BFTRD row prints, and adds to totals, only when its month values sum to a
                    ' non-zero total. For example, a row with +50 in one month and -50 in another
                    ' totals 0 and is skipped entirely.
                    If TotV <> 0 Then
                        If Not HdgisPrinted Then
                            Call PrintHeading() ' Print Total status group heading + heading
                        End If

                        ' When the page is full, a new page is forced with NeedHdg False, so
                        ' DoNewPage starts the page without asking for a heading again.
                        If TotLines >= RptLines Then
                            NewPage = True
                            NeedHdg = False
                        End If

                        If NeedHdg Or NewPage Then
                            Call DoNewPage()
                            If PrtCancelled Then GoTo SkipThings
                        End If

                        If PrtCancelled Then
                            GoTo SkipThings
                        ElseIf SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then                   'removed "quit" from condition
                            XLRow += 1
                            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                            PrtCancelled = True
                            GoTo SkipThings
                        End If

                        If sCrtHDTFlag = "D" Then
                            Gap = GapLevel(CrtAcLevel)
                        Else
                            Gap = GapLevel(CrtAcLevel - 1)
                        End If
                        XLWS.Cells(XLRow, AcNameCol).Value = Space(Gap) & sCrtAcName

                        MthNbr = FirstMonthForReporting - 1
                        iNbr = 1
                        Do
                            If sColType = "A" Or sColType = "B" Then
                                If iNbr > NbrActuals And Print12Cols = False Then Exit Do
                            End If
                            MthNbr += 1
                            If MthNbr = 13 Then MthNbr = 1
                            Call GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)

                            If sThisCol = "A" Then V = RptAct12Mths(MthNbr, CrtSub)
                            If sThisCol = "B" Then V = RptBgt12Mths(MthNbr, CrtSub)
                            FmtStr = Str(V)
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            ' When SpacesforZeroValues is on, zero months are written as blank
                            ' cells instead of a formatted zero.
                            If V = 0 And SpacesforZeroValues Then FmtStr = ""

                            XLWS.Cells(XLRow, MthCol(iNbr)).Value = FmtStr
                            iNbr += 1
                        Loop Until iNbr > 12

                        ' The row total goes in column MthCol(13), the letter following the last
                        ' month column.
                        FmtStr = Str(TotV)
                        Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)

                        XLWS.Cells(XLRow, MthCol(13)).Value = FmtStr
                        XLRow += 1
                        Call AddLines()

                    End If 'TotV

                    ' BFTRD running totals are kept by calendar month. Codes 4 and 8 add to the
                    ' grand total and all others subtract, so the grand total is net profit. Level
                    ' 3 rows also feed the level 3 totals, and non-trading rows feed the totals
                    ' for their own section.
                    If TotV <> 0 Then
                        For I = 1 To 12
                            TotMonthAct(I) += RptAct12Mths(I, CrtSub)
                            TotMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            If Left(sCrtAcCode, 1) = "4" Or Left(sCrtAcCode, 1) = "8" Then
                                GrTotMonthAct(I) += RptAct12Mths(I, CrtSub)
                                GrTotMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            Else
                                GrTotMonthAct(I) -= RptAct12Mths(I, CrtSub)
                                GrTotMonthBgt(I) -= RptBgt12Mths(I, CrtSub)
                            End If
                            If CrtAcLevel = 3 Then
                                L3TotMonthAct(I) += RptAct12Mths(I, CrtSub)
                                L3TotMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            End If
                            If sCrtTrdAc = "9" And sCrtAcLD = "5" Then
                                NonTrdCOSMonthAct(I) += RptAct12Mths(I, CrtSub)
                                NonTrdCOSMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            End If
                            If sCrtTrdAc = "9" And sCrtAcLD = "6" Then
                                NonTrdExpMonthAct(I) += RptAct12Mths(I, CrtSub)
                                NonTrdExpMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            End If
                            If sCrtTrdAc = "9" And sCrtAcLD = "8" Then
                                NonTrdOtherIncMonthAct(I) += RptAct12Mths(I, CrtSub)
                                NonTrdOtherIncMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            End If
                            If sCrtTrdAc = "9" And sCrtAcLD = "9" Then
                                NonTrdOtherExpMonthAct(I) += RptAct12Mths(I, CrtSub)
                                NonTrdOtherExpMonthBgt(I) += RptBgt12Mths(I, CrtSub)
                            End If
                        Next
                    End If

                End If 'Reportno

                ' PLTRD prints one row of columns that depend on the layout settings. When the
                ' heading print is cancelled, the row skips output but still goes to AddPLTotals,
                ' so the totals stay complete.
                If RptNo = "PLTRD" Then
                    If Not HdgisPrinted Then
                        Call PrintHeading()
                        If PrtCancelled Then GoTo AddPLTotals
                    End If

                    If TotLines >= RptLines Then
                        NewPage = True
                        NeedHdg = False
                    End If

                    If NeedHdg Or NewPage Then
                        Call DoNewPage()
                    End If

                    If PrtCancelled Then
                    ElseIf SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                        XLRow += 1
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True
                    End If

                    If PrtCancelled = False Then
                        ' In the last-year columns, the YTD last-year column shows the percent of
                        ' gross instead of the YTD figure when percent of gross is on. Zero
                        ' last-year values print as blanks.
                        If PrintLastYear Then
                            If RptLastMth(CrtSub) <> 0 Then
                                FmtStr = CStr(RptLastMth(CrtSub))
                                Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                sCrtLYMth = FmtStr
                            Else
                                sCrtLYMth = ""
                            End If
                            If RptLastYtd(CrtSub) <> 0 Then
                                FmtStr = CStr(RptLastYtd(CrtSub))
                                Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                sCrtLYYtd = FmtStr
                            Else
                                sCrtLYYtd = ""
                            End If
                            If ShowPCGross Then
                                ' Each percent is formatted by CalculatePercent from XOver, XUnder
                                ' and XLen. The resulting text is then taken from FmtStr. A zero
                                ' on either side gives a blank cell, so there is never a division
                                ' by zero.
                                If RptLastMth(CrtSub) <> 0 And TotalGrossLYInc <> 0 Then
                                    XOver = RptLastMth(CrtSub)
                                    XUnder = TotalGrossLYInc
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtLYPCGross = FmtStr
                                Else
                                    sCrtLYPCGross = ""
                                End If
                            End If
                            XLWS.Cells(XLRow, MthLYCol).Value = sCrtLYMth
                            If ShowPCGross Then
                                XLWS.Cells(XLRow, YtdLyCol).Value = sCrtLYPCGross
                            Else
                                XLWS.Cells(XLRow, YtdLyCol).Value = sCrtLYYtd
                            End If
                        End If

                        FmtStr = CStr(RptActPd(CrtSub))
                        Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtMthAct = FmtStr

                        ' Without budgets, the budget column shows last year's month actual, and
                        ' the variances and percents below compare against it.
                        If BgtFigsRequired Then
                            FmtStr = CStr(RptBgtPd(CrtSub))
                        Else
                            FmtStr = CStr(RptLastMth(CrtSub))
                        End If
                        Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtMthBgt = FmtStr

                        ' A variance is actual minus budget, or actual minus last year. For
                        ' example, an actual of 1200 against a budget of 1500 gives -300, and
                        ' FmtBrktFound is set before formatting for negatives.
                        If ShowDollars Then
                            If BgtFigsRequired Then
                                MthVarV = RptActPd(CrtSub) - RptBgtPd(CrtSub)
                            Else
                                MthVarV = RptActPd(CrtSub) - RptLastMth(CrtSub)
                            End If
                            FmtStr = CStr(MthVarV)
                            If MthVarV < 0 Then FmtBrktFound = True
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            sCrtMthVar = FmtStr
                        End If

                        If ShowPercent Then
                            If BgtFigsRequired Then
                                If RptActPd(CrtSub) <> 0 And RptBgtPd(CrtSub) <> 0 Then
                                    XOver = RptActPd(CrtSub)
                                    XUnder = RptBgtPd(CrtSub)
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtMthPc = FmtStr
                                Else
                                    sCrtMthPc = ""
                                End If
                            Else
                                If RptActPd(CrtSub) <> 0 And RptLastMth(CrtSub) <> 0 Then
                                    XOver = RptActPd(CrtSub)
                                    XUnder = RptLastMth(CrtSub)
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtMthPc = FmtStr
                                Else
                                    sCrtMthPc = ""
                                End If
                            End If
                        End If

                        If ShowPCGross Then
                            If RptActPd(CrtSub) <> 0 And TotalGrossMthInc <> 0 Then
                                XOver = RptActPd(CrtSub)
                                XUnder = TotalGrossMthInc
                                XLen = 4
                                Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                sCrtMthPCGross = FmtStr
                            Else
                                sCrtMthPCGross = ""
                            End If
                        End If

                        FmtStr = CStr(RptActYtd(CrtSub))
                        Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtYtdAct = FmtStr

                        If BgtFigsRequired Then
                            FmtStr = CStr(RptBgtYtd(CrtSub))
                        Else
                            FmtStr = CStr(RptLastYtd(CrtSub))
                        End If
                        Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sCrtYtdBgt = FmtStr

                        If ShowDollars Then
                            If BgtFigsRequired Then
                                YtdVarV = RptActYtd(CrtSub) - RptBgtYtd(CrtSub)
                                FmtStr = CStr(YtdVarV)
                                If YtdVarV < 0 Then FmtBrktFound = True
                                Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                sCrtYtdVar = FmtStr
                            Else
                                YtdVarV = RptActYtd(CrtSub) - RptLastYtd(CrtSub)
                                FmtStr = CStr(YtdVarV)
                                If YtdVarV < 0 Then FmtBrktFound = True
                                Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                sCrtYtdVar = FmtStr
                            End If
                        End If

                        If ShowPercent Then
                            If BgtFigsRequired Then
                                If RptActYtd(CrtSub) And RptBgtYtd(CrtSub) <> 0 Then
                                    XOver = RptActYtd(CrtSub)
                                    XUnder = RptBgtYtd(CrtSub)
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtYtdPC = FmtStr
                                Else
                                    sCrtYtdPC = ""
                                End If
                            Else
                                If RptActYtd(CrtSub) And RptLastYtd(CrtSub) <> 0 Then
                                    XOver = RptActYtd(CrtSub)
                                    XUnder = RptLastYtd(CrtSub)
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtYtdPC = FmtStr
                                Else
                                    sCrtYtdPC = ""
                                End If
                            End If
                        End If

                        If ShowPCGross Then
                            If RptActYtd(CrtSub) <> 0 And TotalGrossYTDInc <> 0 Then
                                XOver = RptActYtd(CrtSub)
                                XUnder = TotalGrossYTDInc
                                XLen = 4
                                Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                sCrtYtdPCGross = FmtStr
                            Else
                                sCrtYtdPCGross = ""
                            End If
                        End If

                        If PrintLYQuarter Then
                            If RptLastMth(CrtSub) <> 0 Then
                                FmtStr = CStr(RptLastMth(CrtSub))
                                Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                                sCrtLYMth = FmtStr
                            Else
                                sCrtLYMth = ""
                            End If
                            If ShowPCGross Then
                                If RptLastMth(CrtSub) <> 0 And TotalGrossLYInc <> 0 Then
                                    XOver = RptLastMth(CrtSub)
                                    XUnder = TotalGrossLYInc
                                    XLen = 4
                                    Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                    sCrtLYPCGross = FmtStr
                                Else
                                    sCrtLYPCGross = ""
                                End If
                            End If
                        End If

                        ' These four values feed the annual column. AnnBgtV and sPcntBgt are only
                        ' recalculated when BudgetAnnual is between 1 and 4.
                        ActYtdV = RptActYtd(CrtSub)
                        BgtYtdV = RptBgtYtd(CrtSub)
                        BgtTotV = RptBgtTot(CrtSub)
                        LastYtdV = RptLastYtd(CrtSub)

                        ' Mode 1 shows the annual budget and the year-to-date actual as a percent
                        ' of it. For example, 30000 of 120000 gives 25.
                        If BudgetAnnual = 1 Then
                            AnnBgtV = BgtTotV
                            FmtStr = LTrim(Str(AnnBgtV))
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            sTotBgt = FmtStr
                            If AnnBgtV = 0 And SpacesforZeroValues Then sTotBgt = ""
                            If Int(ActYtdV) <> 0 And Int(AnnBgtV) Then
                                PcntBgtV = ActYtdV / AnnBgtV * 100
                                FmtStr = Str(PcntBgtV)
                                Call PreparePercent(FmtStr)
                                sPcntBgt = FmtStr
                            Else
                                sPcntBgt = ""
                            End If
                        ElseIf BudgetAnnual = 2 Then
                            ' Mode 2 shows the budget still to come, as the annual budget less the
                            ' YTD budget, and that remainder as a percent of the annual budget.
                            ' For example, 120000 - 40000 = 80000, which is about 66.7 percent.
                            AnnBgtV = BgtTotV - BgtYtdV
                            FmtStr = LTrim(Str(AnnBgtV))
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            sTotBgt = FmtStr
                            If AnnBgtV = 0 And SpacesforZeroValues Then sTotBgt = ""
                            If Int(AnnBgtV) <> 0 And Int(BgtTotV) Then
                                PcntBgtV = AnnBgtV / BgtTotV * 100
                                FmtStr = Str(PcntBgtV)
                                Call PreparePercent(FmtStr)
                                sPcntBgt = FmtStr
                            Else
                                sPcntBgt = ""
                            End If
                        ElseIf BudgetAnnual = 3 Then
                            ' Mode 3 shows the annual budget less the YTD actual, with that as a
                            ' percent of the annual budget. For example, 120000 - 30000 = 90000,
                            ' which is 75 percent.
                            AnnBgtV = BgtTotV - ActYtdV
                            FmtStr = LTrim(Str(AnnBgtV))
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            sTotBgt = FmtStr
                            If AnnBgtV = 0 And SpacesforZeroValues Then sTotBgt = ""
                            If Int(AnnBgtV) <> 0 And Int(BgtTotV) Then
                                PcntBgtV = AnnBgtV / BgtTotV * 100
                                FmtStr = Str(PcntBgtV)
                                Call PreparePercent(FmtStr)
                                sPcntBgt = FmtStr
                            Else
                                sPcntBgt = ""
                            End If
                        ElseIf BudgetAnnual = 4 Then
                            ' Mode 4 shows last year's figure from RptLastYtd, with this year's
                            ' YTD actual as a percent of it. For example, 30000 against 24000
                            ' gives 125.
                            AnnBgtV = LastYtdV
                            FmtStr = LTrim(Str(AnnBgtV))
                            Call PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                            sTotBgt = FmtStr
                            If LastYtdV = 0 And SpacesforZeroValues Then sTotBgt = ""
                            If Int(ActYtdV) <> 0 And Int(LastYtdV) Then
                                PcntBgtV = ActYtdV / LastYtdV * 100
                                FmtStr = Str(PcntBgtV)
                                Call PreparePercent(FmtStr)
                                sPcntBgt = FmtStr
                            Else
                                sPcntBgt = ""
                            End If
                        End If

                        ' The annual percent of gross divides the annual-column value by the
                        ' group's gross annual income worked out at the cross-referenced header.
                        If ShowPCGross Then
                            If AnnBgtV <> 0 And TotalGrossTotInc <> 0 Then
                                XOver = AnnBgtV
                                XUnder = TotalGrossTotInc
                                XLen = 4
                                Call CalculatePercent(XOver, XUnder, XPC, NegativePC, XLen)
                                sCrtTotPCGross = FmtStr
                            Else
                                sCrtTotPCGross = ""
                            End If
                        End If

                        ' A row deeper than level 4 would go past GapLevel and the level totals.
                        ' The user is warned and the report ends through MainWrapup.
                        If CrtAcLevel > 4 Then
                            sX = "There may be a problem in your data file setup" & vbCrLf
                            sX += vbCrLf & "Please check that all Headers are Level 2" & vbCrLf
                            sX += vbCrLf & "Also check that all Headers have Sub-totals selected" & vbCrLf
                            iMsgR = MsgBox(sX)
                            MainWrapup()
                            Exit Sub
                        End If

                        If sCrtHDTFlag = "D" Then
                            Gap = GapLevel(CrtAcLevel)
                        Else
                            Gap = GapLevel(CrtAcLevel - 1)
                        End If

                        ' Cells are written only when output goes to a file. Month cells are
                        ' skipped for year-to-date-only layouts, and empty actual or budget text
                        ' is not written.
                        If PrintToFile Then
                            XLWS.Cells(XLRow, AcNameCol).Value = Space(Gap) & sCrtAcName
                            If YTDFormat <> "YTDONLY" Then
                                If sCrtMthAct <> "" Then XLWS.Cells(XLRow, MthActCol).Value = sCrtMthAct
                                If sCrtMthBgt <> "" Then XLWS.Cells(XLRow, MthBgtCol).Value = sCrtMthBgt
                                If ShowDollars Then XLWS.Cells(XLRow, MthVarCol).Value = sCrtMthVar
                                If ShowPercent Then XLWS.Cells(XLRow, MthPCCol).Value = sCrtMthPc
                                ' Percent-of-gross cells are filled only on trading-account rows
                                ' (flag "1"), because the gross divisor comes from the trading
                                ' header.
                                If ShowPCGross And sCrtTrdAc = "1" Then XLWS.Cells(XLRow, MthPCGrossCol).Value = sCrtMthPCGross
                            End If
                            If sCrtYtdAct <> "" Then XLWS.Cells(XLRow, YtdActCol).Value = sCrtYtdAct
                            If sCrtYtdBgt <> "" Then XLWS.Cells(XLRow, YtdBgtCol).Value = sCrtYtdBgt
                            If ShowDollars Then XLWS.Cells(XLRow, YtdVarCol).Value = sCrtYtdVar
                            If ShowPercent Then XLWS.Cells(XLRow, YtdPcCol).Value = sCrtYtdPC
                            If ShowPCGross And sCrtTrdAc = "1" Then XLWS.Cells(XLRow, YtdPCGrossCol).Value = sCrtYtdPCGross
                            If PrintLYQuarter Then
                                XLWS.Cells(XLRow, QtrLYCol).Value = sCrtLYMth
                                If ShowPCGross Then XLWS.Cells(XLRow, QtrLYPCCol).Value = sCrtLYPCGross
                            End If
                            If BudgetAnnual > 0 Then
                                XLWS.Cells(XLRow, TotBgtCol).Value = sTotBgt
                                If ShowPercent Then XLWS.Cells(XLRow, TotPCCol).Value = sPcntBgt
                                If ShowPCGross And sCrtTrdAc = "1" Then XLWS.Cells(XLRow, TotPCGrossCol).Value = sCrtTotPCGross
                            End If
                            XLRow += 1
                            Call AddLines()
                        End If
                    End If

' Every PL detail row that gets past the zero test arrives here, whether it printed or a cancelled
' heading sent it here. Its figures are added to the running totals used by the total and summary
' lines.
AddPLTotals:
                    TotMthLY += RptLastMth(CrtSub)
                    TotYtdLY += RptLastYtd(CrtSub)
                    TotMthAct += RptActPd(CrtSub)
                    If BgtFigsRequired Then
                        TotMthBgt += RptBgtPd(CrtSub)
                        TotYtdBgt += RptBgtYtd(CrtSub)
                    Else
                        TotMthBgt += RptLastMth(CrtSub)
                        TotYtdBgt += RptLastYtd(CrtSub)
                    End If
                    TotYtdAct += RptActYtd(CrtSub)
                    TotTotBgt += RptBgtTot(CrtSub)

                    ' Codes 4 and 8 are added to the grand totals and every other code is
                    ' subtracted. For example, sales of 1000 and expenses of 300 leave a grand
                    ' total of 700, which the net profit line reads.
                    If Left(sCrtAcCode, 1) = "4" Or Left(sCrtAcCode, 1) = "8" Then
                        GrTotMthLY += RptLastMth(CrtSub)
                        GrTotYtdLY += RptLastYtd(CrtSub)
                        GrTotMthAct += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            GrTotMthBgt += RptBgtPd(CrtSub)
                            GrTotYtdBgt += RptBgtYtd(CrtSub)
                        Else
                            GrTotMthBgt += RptLastMth(CrtSub)
                            GrTotYtdBgt += RptLastYtd(CrtSub)
                        End If
                        GrTotYtdAct += RptActYtd(CrtSub)
                        GrTotTotBgt += RptBgtTot(CrtSub)
                    Else
                        GrTotMthLY -= RptLastMth(CrtSub)
                        GrTotYtdLY -= RptLastYtd(CrtSub)
                        GrTotMthAct -= RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            GrTotMthBgt -= RptBgtPd(CrtSub)
                            GrTotYtdBgt -= RptBgtYtd(CrtSub)
                        Else
                            GrTotMthBgt -= RptLastMth(CrtSub)
                            GrTotYtdBgt -= RptLastYtd(CrtSub)
                        End If
                        GrTotYtdAct -= RptActYtd(CrtSub)
                        GrTotTotBgt -= RptBgtTot(CrtSub)
                    End If

                    ' Only rows at level 3 or deeper feed the level totals, at index level minus
                    ' one. For example, a level 3 row adds into element 2.
                    If CrtAcLevel > 2 Then
                        L23TotMthLY(CrtAcLevel - 1) += RptLastMth(CrtSub)
                        L23TotYtdLY(CrtAcLevel - 1) += RptLastYtd(CrtSub)
                        L23TotMthAct(CrtAcLevel - 1) += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            L23TotMthBgt(CrtAcLevel - 1) += RptBgtPd(CrtSub)
                            L23TotYtdBgt(CrtAcLevel - 1) += RptBgtYtd(CrtSub)
                        Else
                            L23TotMthBgt(CrtAcLevel - 1) += RptLastMth(CrtSub)
                            L23TotYtdBgt(CrtAcLevel - 1) += RptLastYtd(CrtSub)
                        End If
                        L23TotYtdAct(CrtAcLevel - 1) += RptActYtd(CrtSub)
                        L23TotTotBgt(CrtAcLevel - 1) += RptBgtTot(CrtSub)
                    End If

                    ' Non-trading rows (flag "9") also add into the section total for their
                    ' leading digit: 5 cost of sales, 6 expenses, 8 other income, 9 other
                    ' expenses. These feed the section summary lines.
                    If sCrtTrdAc = "9" And sCrtAcLD = "5" Then
                        NonTrdCOSMthLY += RptLastMth(CrtSub)
                        NonTrdCOSYtdLY += RptLastYtd(CrtSub)
                        NonTrdCOSMthAct += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            NonTrdCOSMthBgt += RptBgtPd(CrtSub)
                            NonTrdCOSYtdBgt += RptBgtYtd(CrtSub)
                        Else
                            NonTrdCOSMthBgt += RptLastMth(CrtSub)
                            NonTrdCOSYtdBgt += RptLastYtd(CrtSub)
                        End If
                        NonTrdCOSYtdAct += RptActYtd(CrtSub)
                        NonTrdCOSTotBgt += RptBgtTot(CrtSub)
                    End If

                    If sCrtTrdAc = "9" And sCrtAcLD = "6" Then
                        NonTrdExpMthLY += RptLastMth(CrtSub)
                        NonTrdExpYtdLY += RptLastYtd(CrtSub)
                        NonTrdExpMthAct += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            NonTrdExpMthBgt += RptBgtPd(CrtSub)
                            NonTrdExpYtdBgt += RptBgtYtd(CrtSub)
                        Else
                            NonTrdExpMthBgt += RptLastMth(CrtSub)
                            NonTrdExpYtdBgt += RptLastYtd(CrtSub)
                        End If
                        NonTrdExpYtdAct += RptActYtd(CrtSub)
                        NonTrdExpTotBgt += RptBgtTot(CrtSub)
                    End If

                    If sCrtTrdAc = "9" And sCrtAcLD = "8" Then
                        NonTrdOtherIncMthLY += RptLastMth(CrtSub)
                        NonTrdOtherIncYtdLY += RptLastYtd(CrtSub)
                        NonTrdOtherIncMthAct += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            NonTrdOtherIncMthBgt += RptBgtPd(CrtSub)
                            NonTrdOtherIncYtdBgt += RptBgtYtd(CrtSub)
                        Else
                            NonTrdOtherIncMthBgt += RptLastMth(CrtSub)
                            NonTrdOtherIncYtdBgt += RptLastYtd(CrtSub)
                        End If
                        NonTrdOtherIncYtdAct += RptActYtd(CrtSub)
                        NonTrdOtherIncTotBgt += RptBgtTot(CrtSub)
                    End If

                    If sCrtTrdAc = "9" And sCrtAcLD = "9" Then
                        NonTrdOtherExpMthLY += RptLastMth(CrtSub)
                        NonTrdOtherExpYtdLY += RptLastYtd(CrtSub)
                        NonTrdOtherExpMthAct += RptActPd(CrtSub)
                        If BgtFigsRequired Then
                            NonTrdOtherExpMthBgt += RptBgtPd(CrtSub)
                            NonTrdOtherExpYtdBgt += RptBgtYtd(CrtSub)
                        Else
                            NonTrdOtherExpMthBgt += RptLastMth(CrtSub)
                            NonTrdOtherExpYtdBgt += RptLastYtd(CrtSub)
                        End If
                        NonTrdOtherExpYtdAct += RptActYtd(CrtSub)
                        NonTrdOtherExpTotBgt += RptBgtTot(CrtSub)
                    End If

                    ' HighestInGroup is remembered for use by the total routines on the next group
                    ' change.
                    sLastHighestInGroup = HighestInGroup
                End If

                'Combined totals for the special company file
                If CompanySerialNumber = "641627601644" And sCrtTrdAc = "1" Then
                    ' For the same special serial number, trading rows are added into the combined
                    ' lines by code range: leading digit 4 is income (sub 1), 5 is cost of sales
                    ' (sub 2), and 6 is expenses (sub 3). Okay is cleared after each group so that
                    ' one match does not spill into the next test.
                    Okay = False
                    If sCrtAcLD = "4" Then
                        If sCrtAcCode >= "4-0020" And sCrtAcCode <= "4-0029" Then Okay = True
                        If sCrtAcCode >= "4-0100" And sCrtAcCode <= "4-0199" Then Okay = True
                        If sCrtAcCode >= "4-0200" And sCrtAcCode <= "4-0299" Then Okay = True
                        If sCrtAcCode >= "4-0400" And sCrtAcCode <= "4-0499" Then Okay = True
                        If sCrtAcCode >= "4-0500" And sCrtAcCode <= "4-0599" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 1 : JallaraSub = 1 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 1 : JallaraSub = 1 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "4-0030" And sCrtAcCode <= "4-0039" Then Okay = True
                        If sCrtAcCode >= "4-0600" And sCrtAcCode <= "4-0699" Then Okay = True
                        If sCrtAcCode >= "4-0700" And sCrtAcCode <= "4-0749" Then Okay = True
                        If sCrtAcCode >= "4-0750" And sCrtAcCode <= "4-0759" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 2 : JallaraSub = 1 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 2 : JallaraSub = 1 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        ' The ranges overlap on purpose in the sense of the code: a code in both
                        ' lists adds to both lines. For example, 4-0025 matches both the group 1
                        ' and the group 3 income ranges and is added to both.
                        If sCrtAcCode >= "4-0020" And sCrtAcCode <= "4-0029" Then Okay = True
                        If sCrtAcCode >= "4-0200" And sCrtAcCode <= "4-0299" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 3 : JallaraSub = 1 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 3 : JallaraSub = 1 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "4-0030" And sCrtAcCode <= "4-0039" Then Okay = True
                        If sCrtAcCode >= "4-0700" And sCrtAcCode <= "4-0749" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 4 : JallaraSub = 1 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 4 : JallaraSub = 1 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                    End If

                    If sCrtAcLD = "5" Then
                        If sCrtAcCode >= "5-0020" And sCrtAcCode <= "5-0029" Then Okay = True
                        If sCrtAcCode >= "5-0100" And sCrtAcCode <= "5-0199" Then Okay = True
                        If sCrtAcCode >= "5-0200" And sCrtAcCode <= "5-0299" Then Okay = True
                        If sCrtAcCode >= "5-0400" And sCrtAcCode <= "5-0499" Then Okay = True
                        If sCrtAcCode >= "5-0500" And sCrtAcCode <= "5-0599" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 1 : JallaraSub = 2 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 1 : JallaraSub = 2 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "5-0030" And sCrtAcCode <= "5-0039" Then Okay = True
                        If sCrtAcCode >= "5-0600" And sCrtAcCode <= "5-0699" Then Okay = True
                        If sCrtAcCode >= "5-0700" And sCrtAcCode <= "5-0749" Then Okay = True
                        If sCrtAcCode >= "5-0750" And sCrtAcCode <= "5-0759" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 2 : JallaraSub = 2 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 2 : JallaraSub = 2 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "5-0020" And sCrtAcCode <= "5-0029" Then Okay = True
                        If sCrtAcCode >= "5-0200" And sCrtAcCode <= "5-0299" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 3 : JallaraSub = 2 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 3 : JallaraSub = 2 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "5-0030" And sCrtAcCode <= "5-0039" Then Okay = True
                        If sCrtAcCode >= "5-0700" And sCrtAcCode <= "5-0749" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 4 : JallaraSub = 2 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 4 : JallaraSub = 2 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                    End If

                    If sCrtAcLD = "6" Then
                        ' Expense ranges use their own bounds, which start at 6-0019 and 6-0110
                        ' for group 1, and 6-0030 through 6-0099 for groups 2 and 4.
                        If sCrtAcCode >= "6-0019" And sCrtAcCode <= "6-0029" Then Okay = True
                        If sCrtAcCode >= "6-0110" And sCrtAcCode <= "6-0199" Then Okay = True
                        If sCrtAcCode >= "6-0200" And sCrtAcCode <= "6-0299" Then Okay = True
                        If sCrtAcCode >= "6-0400" And sCrtAcCode <= "6-0499" Then Okay = True
                        If sCrtAcCode >= "6-0510" And sCrtAcCode <= "6-0599" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 1 : JallaraSub = 3 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 1 : JallaraSub = 3 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "6-0030" And sCrtAcCode <= "6-0099" Then Okay = True
                        If sCrtAcCode >= "6-0600" And sCrtAcCode <= "6-0699" Then Okay = True
                        If sCrtAcCode >= "6-0700" And sCrtAcCode <= "6-0749" Then Okay = True
                        If sCrtAcCode >= "6-0750" And sCrtAcCode <= "6-0799" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 2 : JallaraSub = 3 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 2 : JallaraSub = 3 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "6-0020" And sCrtAcCode <= "6-0029" Then Okay = True
                        If sCrtAcCode >= "6-0200" And sCrtAcCode <= "6-0299" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 3 : JallaraSub = 3 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 3 : JallaraSub = 3 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                        If sCrtAcCode >= "6-0030" And sCrtAcCode <= "6-0099" Then Okay = True
                        If sCrtAcCode >= "6-0710" And sCrtAcCode <= "6-0749" Then Okay = True
                        If Okay Then
                            If RptNo = "PLTRD" Then JallaraGroup = 4 : JallaraSub = 3 : UpdateTorvetraPLTotals()
                            If RptNo = "BFTRD" Then JallaraGroup = 4 : JallaraSub = 3 : UpdateTorvetraBFTotals()
                            Okay = False
                        End If
                    End If
                End If

SkipThings:
                ' Cancelling ends the print pass at once, and the closing totals below are
                ' skipped.
                If PrtCancelled Then
                    Exit For
                End If

                ' Progress moves on only for file output, and DoEvents keeps the form responsive
                ' while the sheet is written.
                If PrintToFile Then
                    N = Progress.PBar.Maximum
                    Progress.PBar.Value = SortSub
                    Application.DoEvents()
                End If

            Next SortSub

            '----------------------------------------------------------------------------------------------
            If Not PrtCancelled Then
                If SomethingPrinted Then
                    ' And binds tighter than Or here, so this reads: totals waiting, or other
                    ' income not yet printed, or other expenses not yet printed.
                    If TotalsWaiting Or Got9Type8 And Not Type98Printed Or Got9Type9 And Not Type99Printed Then
                        If TotalsWaiting Then
                            ' Level 1 is set before flushing, so that PrintTotals closes every
                            ' open level at the end of the report.
                            CrtAcLevel = 1
                            PrintTotals()
                        End If
                        If Got9Type8 And Not Type98Printed Then PrintOtherInc()
                        If Got9Type9 And Not Type99Printed Then
                            If Not TotOtherExpPrinted Then
                                If RptNo = "PLTRD" Then
                                    SumMthLY = NonTrdOtherExpMthLY
                                    SumYtdLY = NonTrdOtherExpYtdLY
                                    SumMthAct = NonTrdOtherExpMthAct
                                    SumMthBgt = NonTrdOtherExpMthBgt
                                    SumYtdAct = NonTrdOtherExpYtdAct
                                    SumYtdBgt = NonTrdOtherExpYtdBgt
                                    SumTotBgt = NonTrdOtherExpTotBgt
                                ElseIf RptNo = "BFTRD" Then
                                    For I = 1 To 12
                                        SumMonthAct(I) = NonTrdOtherExpMonthAct(I)
                                        SumMonthBgt(I) = NonTrdOtherExpMonthBgt(I)
                                    Next
                                End If
                                sSumName = ""
                                sX = sOtherExpNameX
                                Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                                sTotalType = "TOEXP"
                                BoldRqd = True

                                If RptNo = "BFTRD" Then PrintBFSummary()
                                If RptNo = "PLTRD" Then PrintPLSummary()
                                TotalsWaiting = 0
                                TotOtherExpPrinted = True
                            End If
                        End If
                    End If
                    ' The final grand-total line is skipped only when net profit was already
                    ' printed and no other income or other expense rows appeared. Otherwise it
                    ' prints from the grand totals.
                    If NetProfitPrinted And Not GotOther Then
                    Else
                        If RptNo = "PLTRD" Then
                            SumMthLY = GrTotMthLY
                            SumYtdLY = GrTotYtdLY
                            SumMthAct = GrTotMthAct
                            SumMthBgt = GrTotMthBgt
                            SumYtdAct = GrTotYtdAct
                            SumYtdBgt = GrTotYtdBgt
                            SumTotBgt = GrTotTotBgt
                        ElseIf RptNo = "BFTRD" Then
                            For I = 1 To 12
                                SumMonthAct(I) = GrTotMonthAct(I)
                                SumMonthBgt(I) = GrTotMonthBgt(I)
                            Next
                        End If

                        ' The closing line is named "Surplus/Deficit" when any other income or
                        ' other expense row was printed, and "Net Profit/Loss" otherwise.
                        If GotOther Then
                            sSumName = "Surplus/Deficit"

                        Else
                            sSumName = "Net Profit/Loss"                        'PL presentations
                        End If

                        sX = ""
                        Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                        sTotalType = "GT"
                        BoldRqd = True
                        If RptNo = "BFTRD" Then PrintBFSummary()
                        If RptNo = "PLTRD" Then PrintPLSummary()
                        TotalsWaiting = 0
                    End If

                    ' A trading summary not yet printed in the pass (for example, when no
                    ' non-trading key was reached) is printed at the end.
                    If FoundTradingAccount And Not TradingSummaryPrinted Then PrintTradingSummary()

                Else
                    ' Rows existed after sorting but none were printed, so the user is told there
                    ' is nothing to print.
                    sTxt = "No report to print"
                    iMsgR = MsgBox(sTxt, 0 + 0, "No data to print")
                End If

            End If 'end PrtCancelled

            ' MainWrapup runs whether the run finished or was cancelled during printing.
            MainWrapup()

        End If

    End Sub

End Module
