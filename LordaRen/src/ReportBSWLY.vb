' Writes a comparative balance sheet (RptNo "BSWLY") or profit and loss ("PRFWLY") to an Excel
' sheet, with columns for last year end, the report month this year and last year, and year to
' date this year and last year. BSPLWLYReport takes dates and filters from dialogs, loads the
' accounts and calls GetAccountActivities, which adds account register entries into the shared Ary
' arrays by YYYYMM cutoffs. It then derives Current and Retained Earnings, rolls detail amounts up
' the heading levels, sorts the non-zero accounts and writes each row, tracking the open heading
' at each level so that totals close in order. The helpers all read the shared values LastEndV to
' LastYTDV and the row counter XLRow, so those must be set before each call.
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Module ReportBSWLY
    ''' <summary>
    ''' Per-account amounts indexed by the account subscript from ReadAccountsByID (1 to TotAcSub):
    ''' prior year end, report month this year, the same month last year, year to date this year and
    ''' year to date last year. They are resized, and so cleared, to MaxAcSub on every run.
    ''' </summary>
    Public AryLastEnd() As Decimal
    Public AryThisMth() As Decimal
    Public AryLastMth() As Decimal
    Public AryThisYtd() As Decimal
    Public AryLastYtd() As Decimal
    ''' <summary>
    ''' The X arrays are filled only for accounts whose code starts above "3". They use
    ''' financial-year windows even in a balance sheet run, so that Current Earnings can be rebuilt
    ''' from them.
    ''' </summary>
    Public AryLastEndX() As Decimal
    Public AryThisMthX() As Decimal
    Public AryLastMthX() As Decimal
    Public AryThisYtdX() As Decimal
    Public AryLastYtdX() As Decimal
    Public AryActPd() As Decimal
    Public AryActYtd() As Decimal
    Public AryBgtPd() As Decimal
    Public AryBgtYtd() As Decimal
    Public AryBgtTot() As Decimal
    Private ReportMth As Short
    ''' <summary>
    ''' Snapshot of the open heading at each account level, copied from the heading's rolled-up
    ''' totals when the heading is reached. They are not sums of the printed lines, and they are
    ''' written out later as that heading's "Total" line.
    ''' </summary>
    Private SubTotAcType() As String
    Private SubTotThisMTH() As Decimal
    Private SubTotLastMTH() As Decimal
    Private SubTotThisYTD() As Decimal
    Private SubTotLastYTD() As Decimal
    Private SubTotLastEnd() As Decimal
    Private SubTotEntries() As Integer
    Private FoundLevel() As Integer
    ''' <summary>
    ''' Code, name and type of the open heading at each level, read back when its total line is
    ''' written. A code whose text from position 3 is "0000" marks a top-level heading and gets
    ''' shaded totals.
    ''' </summary>
    Private HdgAcNbr() As String
    Private HdgName() As String
    Private HdgType() As String
    Private HdgAccounts() As Int32
    Private HdgPrinted() As String
    Private HdgLineItems() As Integer
    ''' <summary>
    ''' Indexed by the first digit of the account code. GroupName holds the names of the "X-0000"
    ''' accounts, and the amount arrays sum only lines actually printed for each digit. These sums
    ''' feed Net Assets, Gross Profit, Operating Profit and Net Surplus.
    ''' </summary>
    Private GroupName() As String = New String(9) {}
    Private GroupThisMTH() As Decimal = New Decimal(9) {}
    Private GroupLastMTH() As Decimal = New Decimal(9) {}
    Private GroupThisYTD() As Decimal = New Decimal(9) {}
    Private GroupLastYTD() As Decimal = New Decimal(9) {}
    Private GroupLastEnd() As Decimal = New Decimal(9) {}
    ''' <summary>
    ''' Level whose total is being written while a change of first digit closes every open heading.
    ''' </summary>
    Private ThisLevel As Short
    Private CrtAcTot As Decimal
    Private CrtAmtLastEnd As Decimal
    Private CrtAmtThisMTH As Decimal
    Private CrtAmtLastMTH As Decimal
    Private CrtAmtThisYTD As Decimal
    Private CrtAmtLastYTD As Decimal
    ''' <summary>
    ''' Sums of detail accounts starting "1", "2" and "3". The equity sums leave out Retained and
    ''' Current Earnings, and all of them feed the balancing figure for Retained Earnings.
    ''' </summary>
    Private CrtAssetLastEnd As Decimal
    Private CrtAssetThisMTH As Decimal
    Private CrtAssetLastMTH As Decimal
    Private CrtAssetThisYTD As Decimal
    Private CrtAssetLastYTD As Decimal
    Private CrtLiabLastEnd As Decimal
    Private CrtLiabThisMTH As Decimal
    Private CrtLiabLastMTH As Decimal
    Private CrtLiabThisYTD As Decimal
    Private CrtLiabLastYTD As Decimal
    Private CrtEquityLastEnd As Decimal
    Private CrtEquityThisMTH As Decimal
    Private CrtEquityLastMTH As Decimal
    Private CrtEquityThisYTD As Decimal
    Private CrtEquityLastYTD As Decimal
    Private CrtEarnings As Decimal
    ''' <summary>
    ''' Net profit built from the X arrays: digits 4 and 8 add and every other digit above 3
    ''' subtracts. The result becomes Current Earnings.
    ''' </summary>
    Private CrtPLLastEnd As Decimal
    Private CrtPLThisMTH As Decimal
    Private CrtPLLastMTH As Decimal
    Private CrtPLThisYTD As Decimal
    Private CrtPLLastYTD As Decimal
    ''' <summary>
    ''' Subscripts of the linked Retained and Current Earnings accounts, found by matching codes
    ''' held in CompanyInfo. They are not reset at the start of a run.
    ''' </summary>
    Private CurrentEarningsSub As Short
    Private DoubleLine As Int32
    Private EQDone As Int32
    Private IFY As Short
    ''' <summary>
    ''' The five values of the line being written. FormatFigures, ShowAccountPercents and every
    ''' percent block read them, so all five are set together before each of those calls.
    ''' </summary>
    Private LastEndV As Decimal
    Private ThisMTHV As Decimal
    Private LastMTHV As Decimal
    Private ThisYTDV As Decimal
    Private LastYTDV As Decimal
    ''' <summary>
    ''' LastAcLevel counts down the closing totals. LastHdgLevel is the deepest heading level still
    ''' open: it is set only by headings above PrintLevel and lowered by one per single-level close.
    ''' LastLevelPrinted is the level of the last account that wrote figures.
    ''' </summary>
    Private LastAcLevel As Int32
    Private LastHdgLevel As Short
    Private LastLevelPrinted As Int32
    Private LevelSub As Integer
    ''' <summary>
    ''' True once the current account wrote figures. It is cleared after every account and decides
    ''' whether that account's amounts join the Group totals.
    ''' </summary>
    Private NumbersPrinted As Short
    ''' <summary>
    ''' Set once Operating Profit has been written inside the loop, so the closing block does not
    ''' write it a second time.
    ''' </summary>
    Private OPDone As Short
    Private RetainedEarningsSub As Short
    ''' <summary>
    ''' Denominators for the "% Of" columns, summed from detail accounts starting "3" and "4". A
    ''' balance sheet run fills only balance sheet accounts and a profit and loss run fills only the
    ''' others, so the base is equity or income, matching the "Equity" and "Income" headings.
    ''' </summary>
    Private TotalThisMTHBase As Decimal
    Private TotalLastMTHBase As Decimal
    Private TotalThisYTDBase As Decimal
    Private TotalLastYTDBase As Decimal
    Private PrintAccount As Short
    Private sCrtAmtLastEnd As String
    Private sCrtAmtThisMTH As String
    Private sCrtAmtLastMTH As String
    Private sCrtAmtThisYTD As String
    Private sCrtAmtLastYTD As String
    Private sSubTotLineType As String
    Private sTotalCol As String
    Private sTotalHdg As String
    ''' <summary>
    ''' Text forms of the five current values, produced by FormatFigures and written into the cells.
    ''' </summary>
    Private sLastEnd As String
    Private sThisMTH As String
    Private sLastMTH As String
    Private sThisYTD As String
    Private sLastYTD As String
    ''' <summary>
    ''' Period cutoffs as YYYYMM text keys. They are built after the dates dialog and compared as
    ''' text in GetAccountActivities.
    ''' </summary>
    Private sLFromYMD As String
    Private sLastYearEnd As String
    Private sLastYearMTH As String
    Private sThisYearMTH As String
    Private sLastYearYTD As String
    Private sThisYearYTD As String
    Private sLastYearBegin As String
    Private sThisYearBegin As String
    ''' <summary>
    ''' Column letters assigned per run. Each percent column letter is assigned only when
    ''' ShowAccPercent is on.
    ''' </summary>
    Private LastEndCol As String
    Private ThisMTHPCCol As String
    Private LastMTHPCCol As String
    Private ThisYTDPCCol As String
    Private LastYTDPCCol As String
    Private YTDPCentCol As String

    ''' <summary>
    ''' Runs one report from start to end: the dialogs, the data load, the earnings derivation, the
    ''' heading roll-up, the sort, the Excel write loop and then MainWrapup. A cancelled dialog,
    ''' Escape or a failed register read returns before anything is written.
    ''' </summary>
    Public Sub BSPLWLYReport(RptNo)
        'Used when printing the Balance Sheet or Profit and Loss with Last Year
        'RptNo=BSWLY for Balance Sheet with Last Year 
        'or PRFWLY for Profit and Loss with Last Year

        'Reset the subtotal, heading and group arrays
        ReDim SubTotAcType(4), SubTotLastEnd(4), SubTotLastMTH(4), SubTotThisMTH(4), SubTotLastYTD(4), SubTotThisYTD(4), SubTotEntries(4)
        ' These arrays are indexed by account level. Redimensioning without Preserve clears every
        ' value left from an earlier run.
        ReDim HdgAcNbr(5), HdgName(5), HdgType(5), HdgAccounts(5), HdgPrinted(5), HdgLineItems(5)
        ReDim FoundLevel(4)
        ReDim GroupName(9), GroupThisMTH(9), GroupLastMTH(9), GroupThisYTD(9), GroupLastYTD(9), GroupLastEnd(9)

        ' Running totals restart at zero for each run, because the loops below only ever add to
        ' them.
        CrtAssetLastEnd = 0
        CrtAssetThisYTD = 0
        CrtAssetLastYTD = 0
        CrtLiabLastEnd = 0
        CrtLiabThisYTD = 0
        CrtLiabLastYTD = 0
        CrtEquityLastEnd = 0
        CrtEquityThisYTD = 0
        CrtEquityLastYTD = 0
        CrtPLLastEnd = 0
        CrtPLThisYTD = 0
        CrtPLLastYTD = 0
        CrtEarnings = 0
        EQDone = 0
        FmtBrktFound = 0
        Found4 = 0
        Found5 = 0
        Found6 = 0
        Found8 = 0
        Found9 = 0
        LastHdgLevel = 0
        NeedHdg = True
        NeedTotal = 0
        NewPage = 0
        NbrWdth = 12
        NumbersPrinted = 0
        OPDone = 0
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = False
        TotLines = 0
        TotArySub = 0
        sLastLD = ""

        ' For the balance sheet the dialog is told that only the end date matters. The profit and
        ' loss run keeps the full date range.
        If RptNo = "BSWLY" Then
            UseOnlyToDate = True
            DateRangeMth.OnlyToNeeded = True
            DateRangeMth.Label2.Text = "Select the Report Month:"
        Else   'Profit and Loss
        End If
        ' ExitOkay is the shared result flag set by the dialogs. False means the user backed out,
        ' and the report stops before reading anything.
        DateRangeMth.ShowDialog()
        If ExitOkay = False Then Exit Sub
        sFromDate = DateRangeMth.FromDateX    'If UseOnlyToDate is True, sToDate=sFromDate 
        sToDate = DateRangeMth.ToDateX
        ' The slicing below takes the year from positions 7 to 10 of these financial-year strings
        ' and the month from positions 4 to 5.
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()

        If RptNo = "BSWLY" Then   'Balance Sheet
            'Subtract 10 years from sFromDate
            YY = Val(Mid$(sStartFY, 7, 4))
            ' Moves the from date back to ten years before the financial year's start year,
            ' keeping the first six characters of the chosen date. For example, a start year Y
            ' gives a from date in year Y-10.
            YY = YY - 10
            sFromDate = Left$(sFromDate, 6) & CStr(YY)
        End If
        ' The sToYMD and sEndYMD values produced here are sliced below with the year in positions
        ' 1 to 4 and the month in positions 5 to 6.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ReportMth = Val(Mid$(sToYMD, 5, 2))

        ' Second dialog. Cancelling it stops the report through the same ExitOkay flag.
        FilterBSWLY.ShowDialog()
        If ExitOkay = False Then Exit Sub

        N = NoLevelHeadings
        N = NoTotals

        'Read the Account Master to get account data, sorted by ID
        ' An earlier report may have loaded only its own accounts, so every account is read here.
        LowestAcLD = "" : sLastDigit = ""
        ' Loads the whole chart into the shared account arrays. TotAcSub is the count used by
        ' every loop below, and MaxAcSub is the upper bound used for sizing.
        Call ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
        If EscapeKeyPressed Then Exit Sub
        ' ReDim without Preserve sets every amount to zero, so no figures carry over between runs.
        ReDim AryThisMth(MaxAcSub), AryLastMth(MaxAcSub), AryThisYtd(MaxAcSub), AryLastYtd(MaxAcSub), AryLastEnd(MaxAcSub)
        'Set up special arrays for P&L accounts for Last End
        'Year to Date
        ReDim AryThisYtdX(MaxAcSub), AryLastYtdX(MaxAcSub), AryLastEndX(MaxAcSub)

        'Get the group names and the Retained Earnings and Current Earnings Account Subscripts
        For AcSub = 1 To TotAcSub
            ' Each top-level account "X-0000" gives its name to the group of its first digit.
            ' Digit 7 has no entry, so GroupName(7) is never set here.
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
            ' If more than one account matched a linked code, the last match wins, because the
            ' loop keeps overwriting the subscript.
            If AcCode(AcSub) = CompanyInfo.LinkedRetainedEarningsAcCode Then RetainedEarningsSub = AcSub
            If AcCode(AcSub) = CompanyInfo.LinkedCurrentEarningsAcCode Then CurrentEarningsSub = AcSub
        Next AcSub

        RecCount = 0
        sLFromYMD = sFromYMD
        'Last Year End Year, Last Year Begin, Last Year To Date, This Year YTD,
        ' and This Year MTH

        IFY = Val(Right$(sStartFY, 4))
        ' Worked example: a financial year starting in month 07 of year Y gives sLastYearBegin =
        ' (Y-1) followed by "07".
        IFY = IFY - 1
        sLastYearBegin = CStr(IFY) & Mid$(sStartFY, 4, 2)

        IFY = Val(Left$(sToYMD, 4))
        IFY = IFY - 1
        ' The report month one year earlier: the year of sToYMD less one, with the month
        ' unchanged. It serves as the last-year year-to-date cutoff and, copied, as the single
        ' last-year month.
        sLastYearYTD = CStr(IFY) & Mid$(sToYMD, 5, 2)

        sLastYearMTH = sLastYearYTD

        IFY = Val(Left$(sEndYMD, 4))
        IFY = IFY - 1
        ' Last year's closing period: the financial year end month in the year before that of
        ' sEndYMD.
        sLastYearEnd = CStr(IFY) & Mid$(sEndYMD, 5, 2)

        ' This year's keys: the financial year start, and the report month itself, which serves as
        ' both the year-to-date cutoff and the single month.
        sThisYearBegin = Mid$(sStartFY, 7, 4) & Mid$(sStartFY, 4, 2)
        sThisYearYTD = Left$(sToYMD, 6)
        sThisYearMTH = sThisYearYTD

        ' Fills the Ary arrays using the keys just built, so those keys must be set before this
        ' call.
        Call GetAccountActivities()
        If Okay = False Then Exit Sub
        ' The register holds only activity: each balance sheet account's opening balance is in
        ' every closing balance.
        For AcSub = 1 To TotAcSub
            ' The month columns get no opening balance because they show one month's movement. The
            ' report-type test leaves balance sheet accounts at zero in a profit and loss run.
            If RptNo = "BSWLY" And Left$(AcCode(AcSub), 1) < "4" Then AryLastEnd(AcSub) += AcOpBal(AcSub) : AryThisYtd(AcSub) += AcOpBal(AcSub) : AryLastYtd(AcSub) += AcOpBal(AcSub)
        Next AcSub
        ' The bases for the "% Of" columns are rebuilt on every run.
        TotalThisMTHBase = 0
        TotalLastMTHBase = 0
        TotalThisYTDBase = 0
        TotalLastYTDBase = 0

        'Total Assets, Total Liabilities, Total Equity, Current Earnings & Retained Earnings
        For AcSub = 1 To TotAcSub
            ' Only detail ("D") accounts are summed here. Heading rows are cleared and rebuilt
            ' from their children further down.
            sCrtLD = Left$(AcCode(AcSub), 1)   '1=Asset .. 9=Close
            If sCrtLD < "4" And AcType(AcSub) = "D" Then
                'Do all the Asset, Liability & Equity A/Cs
                If sCrtLD = "1" Then
                    CrtAssetLastEnd = CrtAssetLastEnd + AryLastEnd(AcSub)
                    CrtAssetThisYTD = CrtAssetThisYTD + AryThisYtd(AcSub)
                    CrtAssetLastYTD = CrtAssetLastYTD + AryLastYtd(AcSub)
                ElseIf sCrtLD = "2" Then
                    CrtLiabLastEnd = CrtLiabLastEnd + AryLastEnd(AcSub)
                    CrtLiabThisYTD = CrtLiabThisYTD + AryThisYtd(AcSub)
                    CrtLiabLastYTD = CrtLiabLastYTD + AryLastYtd(AcSub)
                Else   'Do Equity except for Retained and Current Earnings A/Cs
                    ' Retained and Current Earnings are left out because both are replaced by
                    ' derived values below.
                    If AcSub <> RetainedEarningsSub And AcSub <> CurrentEarningsSub Then
                        CrtEquityLastEnd = CrtEquityLastEnd + AryLastEnd(AcSub)
                        CrtEquityThisYTD = CrtEquityThisYTD + AryThisYtd(AcSub)
                        CrtEquityLastYTD = CrtEquityLastYTD + AryLastYtd(AcSub)
                    End If
                End If
                ' The equity base is taken before Retained and Current Earnings are overwritten.
                ' It therefore uses their amounts as read from the register, not the derived ones.
                If sCrtLD = "3" Then
                    TotalThisMTHBase = TotalThisMTHBase + AryThisMth(AcSub)
                    TotalLastMTHBase = TotalLastMTHBase + AryLastMth(AcSub)
                    TotalThisYTDBase = TotalThisYTDBase + AryThisYtd(AcSub)
                    TotalLastYTDBase = TotalLastYTDBase + AryLastYtd(AcSub)
                End If
            End If
            ' Profit and loss amounts come from the X arrays, which are filled for both report
            ' types, so a balance sheet run still gets this year's and last year's profit.
            If sCrtLD > "3" And AcType(AcSub) = "D" Then
                'Add all Income and Expense accounts
                If sCrtLD = "4" Or sCrtLD = "8" Then
                    ' Sign rule: income (4) and other income (8) add, and all other digits
                    ' subtract. For example, income 1000, cost of sales 400 and expenses 300 give
                    ' a profit of 300.
                    CrtPLLastEnd = CrtPLLastEnd + AryLastEndX(AcSub)
                    CrtPLThisYTD = CrtPLThisYTD + AryThisYtdX(AcSub)
                    CrtPLLastYTD = CrtPLLastYTD + AryLastYtdX(AcSub)
                Else
                    CrtPLLastEnd = CrtPLLastEnd - AryLastEndX(AcSub)
                    CrtPLThisYTD = CrtPLThisYTD - AryThisYtdX(AcSub)
                    CrtPLLastYTD = CrtPLLastYTD - AryLastYtdX(AcSub)
                End If
                ' Only income accounts (digit 4) form the base in a profit and loss run.
                If sCrtLD = "4" Then
                    TotalThisMTHBase = TotalThisMTHBase + AryThisMth(AcSub)
                    TotalLastMTHBase = TotalLastMTHBase + AryLastMth(AcSub)
                    TotalThisYTDBase = TotalThisYTDBase + AryThisYtd(AcSub)
                    TotalLastYTDBase = TotalLastYTDBase + AryLastYtd(AcSub)
                End If
            End If

        Next AcSub

        'Put the Totals in Current and Retained Earnings in the Arrays
        If AryLastEnd(CurrentEarningsSub) <> CrtPLLastEnd Then AryLastEnd(CurrentEarningsSub) = CrtPLLastEnd
        ' Current Earnings takes the derived profit in the last-end and both year-to-date columns.
        ' Its month columns keep the amounts read from the register.
        If AryThisYtd(CurrentEarningsSub) <> CrtPLThisYTD Then AryThisYtd(CurrentEarningsSub) = CrtPLThisYTD
        If AryLastYtd(CurrentEarningsSub) <> CrtPLLastYTD Then AryLastYtd(CurrentEarningsSub) = CrtPLLastYTD

        ' Retained Earnings is the balancing figure: assets less liabilities less other equity
        ' less current profit. For example, assets 5000, liabilities 2000, other equity 1500 and
        ' profit 300 give 1200, so 1500 + 1200 + 300 equals net assets of 3000.
        TotV = CrtAssetLastEnd - CrtLiabLastEnd - CrtEquityLastEnd - CrtPLLastEnd
        If TotV <> AryLastEnd(RetainedEarningsSub) Then AryLastEnd(RetainedEarningsSub) = TotV

        TotV = CrtAssetThisYTD - CrtLiabThisYTD - CrtEquityThisYTD - CrtPLThisYTD
        If TotV <> AryThisYtd(RetainedEarningsSub) Then AryThisYtd(RetainedEarningsSub) = TotV

        TotV = CrtAssetLastYTD - CrtLiabLastYTD - CrtEquityLastYTD - CrtPLLastYTD
        If TotV <> AryLastYtd(RetainedEarningsSub) Then AryLastYtd(RetainedEarningsSub) = TotV

        'Zero the Header arrays
        For AcSub = 1 To TotAcSub
            ' Heading rows are cleared so that after the roll-up they hold only the sum of their
            ' children.
            If AcType(AcSub) = "H" Then
                AryLastEnd(AcSub) = 0 : AryThisMth(AcSub) = 0 : AryLastMth(AcSub) = 0
                AryThisYtd(AcSub) = 0 : AryLastYtd(AcSub) = 0
            End If
        Next AcSub

        'Add all the detail numbers to the headings
        For AcSub = 1 To TotAcSub
            ' Level 4 rolls up first, then level 3, then level 2. This way each heading already
            ' holds its children's totals before it is added to its parent; another order would
            ' leave the deeper amounts out of the higher headings.
            If AcLevel(AcSub) = 4 Then
                ' At level 4 only detail accounts are passed up. Each parent is found by scanning
                ' every account for a heading whose code equals AcParentCode, so the work grows
                ' with the square of the account count.
                If AcType(AcSub) = "D" And AcParentCode(AcSub) <> "" Then
                    For I = 1 To TotAcSub
                        If AcCode(I) = AcParentCode(AcSub) And AcType(I) = "H" Then
                            AryLastEnd(I) = AryLastEnd(I) + AryLastEnd(AcSub) : AryThisMth(I) = AryThisMth(I) + AryThisMth(AcSub)
                            AryLastMth(I) = AryLastMth(I) + AryLastMth(AcSub) : AryThisYtd(I) = AryThisYtd(I) + AryThisYtd(AcSub)
                            AryLastYtd(I) = AryLastYtd(I) + AryLastYtd(AcSub)
                            sX = AcCode(AcSub) : sX1 = AcCode(I)
                        End If
                    Next I
                End If
            End If
        Next AcSub

        For AcSub = 1 To TotAcSub
            ' At levels 3 and 2 both details and headings pass up. A child whose parent code
            ' matches no heading adds to no total above it.
            If AcLevel(AcSub) = 3 Then
                If AcParentCode(AcSub) <> "" Then
                    For I = 1 To TotAcSub
                        If AcCode(I) = AcParentCode(AcSub) And AcType(I) = "H" Then
                            AryLastEnd(I) = AryLastEnd(I) + AryLastEnd(AcSub) : AryThisMth(I) = AryThisMth(I) + AryThisMth(AcSub)
                            AryLastMth(I) = AryLastMth(I) + AryLastMth(AcSub) : AryThisYtd(I) = AryThisYtd(I) + AryThisYtd(AcSub)
                            AryLastYtd(I) = AryLastYtd(I) + AryLastYtd(AcSub)
                        End If
                    Next I
                End If
            End If
        Next AcSub

        For AcSub = 1 To TotAcSub
            If AcLevel(AcSub) = 2 Then
                If AcParentCode(AcSub) <> "" Then
                    For I = 1 To TotAcSub
                        If AcCode(I) = AcParentCode(AcSub) And AcType(I) = "H" Then
                            AryLastEnd(I) = AryLastEnd(I) + AryLastEnd(AcSub) : AryThisMth(I) = AryThisMth(I) + AryThisMth(AcSub)
                            AryLastMth(I) = AryLastMth(I) + AryLastMth(AcSub) : AryThisYtd(I) = AryThisYtd(I) + AryThisYtd(AcSub)
                            AryLastYtd(I) = AryLastYtd(I) + AryLastYtd(AcSub)
                        End If
                    Next I
                End If
            End If
        Next AcSub
        'All Header account Total balances have been calculated

        sX = "ABCDEFGHIJKLMNOPQRST" : NextCol = 1
        ' Letters are taken in order from the string, so each optional percent column shifts every
        ' column after it. Without percent options the layout is A last year end, B code, C name,
        ' then D to G for the four period columns. With ShowAccPercent each period column is
        ' followed by its "% Of" column (D to K), and the year-to-date percent column, if shown,
        ' comes last.
        LastEndCol = Mid$(sX, NextCol, 1) : NextCol += 1
        AcCodeCol = Mid$(sX, NextCol, 1) : NextCol += 1
        AcNameCol = Mid$(sX, NextCol, 1) : NextCol += 1
        ThisMTHCol = Mid$(sX, NextCol, 1) : NextCol += 1
        ' In a single-line If, every statement after Then, including those after a colon, runs
        ' only when the condition holds. NextCol therefore advances only when a column is actually
        ' assigned, and sRightCol ends on the rightmost letter in use.
        If ShowAccPercent Then ThisMTHPCCol = Mid$(sX, NextCol, 1) : NextCol += 1
        LastMTHCol = Mid$(sX, NextCol, 1) : NextCol += 1
        If ShowAccPercent Then LastMTHPCCol = Mid$(sX, NextCol, 1) : NextCol += 1
        ThisYTDCol = Mid$(sX, NextCol, 1) : NextCol += 1
        If ShowAccPercent Then ThisYTDPCCol = Mid$(sX, NextCol, 1) : NextCol += 1
        LastYTDCol = Mid$(sX, NextCol, 1) : NextCol += 1
        sRightCol = LastYTDCol
        If ShowAccPercent Then LastYTDPCCol = Mid$(sX, NextCol, 1) : NextCol += 1 : sRightCol = LastYTDPCCol
        If ShowPercent Then YTDPercentCol = Mid$(sX, NextCol, 1) : NextCol += 1 : sRightCol = YTDPercentCol

        ' Each sort key is 12 characters: the account code in positions 1 to 6 and the subscript,
        ' left-aligned, in positions 7 to 12. Mid$ assignment cuts off anything longer. For
        ' example, code "1-1100" at subscript 42 gives "1-110042" followed by four spaces.
        ReDim SortArray(0 To TotAcSub)
        SortLen = 12          '6 for sAcNbr, 6 for AcSub
        SortSub = 0

        For AcSub = 1 To TotAcSub
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)

            Okay = False
            ' An account is kept if its first digit is below 4 for the balance sheet or above 3
            ' for the profit and loss, and if last year end plus both year-to-date values is
            ' non-zero. Month columns are not checked, and values that cancel, such as 100, -100
            ' and 0, also drop the account.
            If RptNo = "BSWLY" And Left$(sCrtAcNbr, 1) < "4" Then Okay = True
            If RptNo = "PRFWLY" And Left$(sCrtAcNbr, 1) > "3" Then Okay = True
            AmtV = AryLastEnd(AcSub) + AryThisYtd(AcSub) + AryLastYtd(AcSub)
            If AmtV = 0 Then Okay = False
            If Okay = True Then
                SortSub = SortSub + 1
                sXSub = CStr(AcSub)
                SortArray(SortSub) = Space$(SortLen)
                Mid$(SortArray(SortSub), 1, 6) = sCrtAcNbr
                Mid$(SortArray(SortSub), 7, 6) = sXSub
            End If
        Next AcSub
        TotSortSub = SortSub
        ' QSort orders entries 1 to TotSortSub using sSortOrder. The subscript suffix rides along
        ' in each key and is read back during printing.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        'sCrtLD points to AcType $Left in Account_Mast table
        '1=Assets 2=Liabilities 3=Equity etc, 4=Income 5=COS, 6=Expense 7=Tax
        '8=OPI   9=Close
        If PrintToFile Then
            ' OpenExcelFile is passed "L" when the percent columns widen the sheet, and "P"
            ' otherwise. The rows below are written through XLWS starting at row 1.
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = False Then Exit Sub
            ExcelFile = True
            ExcelOutputFile = True
            If ShowAccPercent Then sX = "L" Else sX = "P"
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = 0
        End If
        'Print the Report
        For SortSub = 1 To TotSortSub
            ' The progress bar is set up once, on the first row, and runs over the sorted count.
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' NeedHdg starts True, so DoNewPage writes the headings before the first account row.
            If NeedHdg Or NewPage Then
                Call DoNewPage()
            End If  'End of the New Page routine

            If PrtCancelled Then
            ElseIf SKRunMode <> "Reg" And Not Lorlaro Then
                ' Outside "Reg" run mode, unless Lorlaro is set, a notice row is written after the
                ' headings and PrtCancelled ends the loop.
                sX = "Printing ceased for unregistered version"
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sX
                PrtCancelled = True
            Else
                'Continue with printing
                PrintAccount = 0   'Set TRUE if Acount has numbers to print
                ' Val reads the subscript back from the last six characters. It skips the trailing
                ' spaces left by the left-aligned number.
                AcSub = Val(Right$(SortArray(SortSub), 6))
                sCrtAcNbr = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtLD = Left$(sCrtAcNbr, 1)

                'Check for the need to print acccount hdg(s) and/or total(s)
                '===========================================================
                'Top Level = sCrtAcNbr = "X-0000" 
                'Hdg Styles sub hdgs: sCrtAcNbr="X-xy00" 000=Save ac number & name
                '                     For Checking: TopLevel=Always print Top Hdg 
                '                       for Account any parent headings
                '                     For Dollars: If any numbers exist then
                '                       print all parent A/C # & Name a/c numbers
                'If the A/C to print is a hdg or is at a higher level than the previously
                'printed A/C then see if any Subtotals are required before printing the next hdg
                '===============================================================================
                If sCrtAcType = "H" Or CrtAcLevel <= LastHdgLevel Then

                    'If LTH have changed then if needed print the heading group total
                    '----------------------------------------------------------------
                    If sCrtLD <> sLastLD Then
                        ' When the first digit changes, for example from assets to liabilities,
                        ' every open heading from LastHdgLevel down to level 1 is closed with a
                        ' total line. This happens only if figures were printed since the last
                        ' close.
                        If sLastLD <> "" And NeedTotal Then
                            'Need to print SubTotals
                            ThisLevel = LastHdgLevel + 1
                            ' The loop counts down from LastHdgLevel. With NoTotals it quits at
                            ' the first level above 2, so totals appear only when the deepest open
                            ' level is 1 or 2. A level whose three checked values sum to zero
                            ' writes nothing, but the loop still moves up.
                            Do
                                ThisLevel = ThisLevel - 1
                                If ThisLevel < 1 Then Exit Do
                                'If not printing hdgs, only print Total Cash
                                If NoTotals And ThisLevel > 2 Then Exit Do
                                AmtV = SubTotLastEnd(ThisLevel) + SubTotThisYTD(ThisLevel) + SubTotLastYTD(ThisLevel)
                                If AmtV <> 0 Then
                                    LastEndV = SubTotLastEnd(ThisLevel)
                                    ThisMTHV = SubTotThisMTH(ThisLevel)
                                    LastMTHV = SubTotLastMTH(ThisLevel)
                                    ThisYTDV = SubTotThisYTD(ThisLevel)
                                    LastYTDV = SubTotLastYTD(ThisLevel)
                                    Call FormatFigures()
                                    ' The bottom border goes on the previous figures row,
                                    ' underlining the column just before its total.
                                    XLWS.Range(XLWS.Cells(XLRow - 1, LastEndCol), XLWS.Cells(XLRow - 1, LastEndCol)). _
               Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                                    XLWS.Range(XLWS.Cells(XLRow - 1, ThisMTHCol), XLWS.Cells(XLRow - 1, sRightCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                                    ' Only totals of top-level headings get the shaded fill.
                                    If Mid$(HdgAcNbr(ThisLevel), 3) = "0000" Then
                                        XLWS.Range(XLWS.Cells(XLRow, LastEndCol), XLWS.Cells(XLRow, LastEndCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                                        XLWS.Range(XLWS.Cells(XLRow, ThisMTHCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                                    End If

                                    ' Total lines are indented two spaces for each level below
                                    ' level 1.
                                    sX = Space$((ThisLevel - 1) * 2)
                                    XLWS.Cells(XLRow, AcNameCol).Value = sX & "Total " & HdgName(ThisLevel)

                                    XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
                                    XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
                                    XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
                                    XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
                                    XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
                                    If ShowAccPercent Then ShowAccountPercents()
                                    ' If both values are positive, the cell shows this year as a
                                    ' share of last year. If either is negative, it shows the
                                    ' change relative to the size of last year's value. For
                                    ' example, 150 and 100 give 150%, and -150 and -100 give (-150
                                    ' + 100) / 100 = -50%. A zero on either side leaves the cell
                                    ' blank.
                                    If ShowPercent Then
                                        If ThisYTDV <> 0 And LastYTDV <> 0 Then
                                            If ThisYTDV > 0 And LastYTDV > 0 Then TotV1 = ThisYTDV
                                            If ThisYTDV < 0 Or LastYTDV < 0 Then TotV1 = ThisYTDV - LastYTDV
                                            PercentV = (TotV1 / Math.Abs(LastYTDV)) * 100
                                            Roundup(PercentV, 0)
                                            sPercent = CStr(PercentV) & "%"
                                        Else
                                            sPercent = ""
                                        End If
                                        XLWS.Cells(XLRow, YTDPercentCol).Value = sPercent
                                    End If
                                    ' A blank row follows every total line.
                                    XLRow += 2
                                End If
                                If ThisLevel = 1 Then Exit Do
                            Loop
                            ' Clearing NeedTotal stops the level-drop check below from writing
                            ' these totals again.
                            NeedTotal = 0
                            NumbersPrinted = 0
                        End If
                        ' Net Assets is written when equity begins. It uses the asset and
                        ' liability group sums of the lines printed so far.
                        If sCrtLD = "3" Then      'Print the Asset-Liabilities Subtot
                            LastEndV = GroupLastEnd(1) - GroupLastEnd(2)
                            ThisMTHV = GroupThisMTH(1) - GroupThisMTH(2)
                            LastMTHV = GroupLastMTH(1) - GroupLastMTH(2)
                            ThisYTDV = GroupThisYTD(1) - GroupThisYTD(2)
                            LastYTDV = GroupLastYTD(1) - GroupLastYTD(2)
                            Call FormatFigures()
                            sTotalHdg = "Net Assets"
                            Call PrintBlueTotals()
                        End If
                        ' Gross Profit is written only when both income and cost of sales lines
                        ' have printed.
                        If sCrtLD = "6" Then   'Print Gross Profit
                            If Found4 And Found5 Then
                                LastEndV = GroupLastEnd(4) - GroupLastEnd(5)
                                ThisMTHV = GroupThisMTH(4) - GroupThisMTH(5)
                                LastMTHV = GroupLastMTH(4) - GroupLastMTH(5)
                                ThisYTDV = GroupThisYTD(4) - GroupThisYTD(5)
                                LastYTDV = GroupLastYTD(4) - GroupLastYTD(5)
                                Call FormatFigures()
                                sTotalHdg = "Gross Profit"
                                Call PrintBlueTotals()
                            End If
                        End If
                        ' Operating Profit is income less cost of sales less expenses. OPDone
                        ' records that it has been written.
                        If sCrtLD = "8" Or sCrtLD = "9" And Not OPDone Then   'Print Operating Profit or Surplus
                            If Found4 And Found6 Then     '  plus 8-OPI and 9-Close
                                LastEndV = GroupLastEnd(4) - GroupLastEnd(5) - GroupLastEnd(6)
                                ThisMTHV = GroupThisMTH(4) - GroupThisMTH(5) - GroupThisMTH(6)
                                LastMTHV = GroupLastMTH(4) - GroupLastMTH(5) - GroupLastMTH(6)
                                ThisYTDV = GroupThisYTD(4) - GroupThisYTD(5) - GroupThisYTD(6)
                                LastYTDV = GroupLastYTD(4) - GroupLastYTD(5) - GroupLastYTD(6)
                                Call FormatFigures()
                                sTotalHdg = "Operating Profit"
                                Call PrintBlueTotals()
                                OPDone = True
                            End If
                        End If

                    End If

                    ' When the account is shallower than the last printed one, exactly one level
                    ' is closed: the deepest open heading's total is written and LastHdgLevel
                    ' drops by one. With NoTotals below level 1 the line is skipped, but the flags
                    ' and level still change.
                    If NeedTotal And CrtAcLevel < LastLevelPrinted And LastHdgLevel > 0 Then
                        'If not printing hdgs, only print Total Cash
                        If NoTotals And LastHdgLevel <> 1 Then
                        Else

                            LastEndV = SubTotLastEnd(LastHdgLevel)
                            ThisMTHV = SubTotThisMTH(LastHdgLevel)
                            LastMTHV = SubTotLastMTH(LastHdgLevel)
                            ThisYTDV = SubTotThisYTD(LastHdgLevel)
                            LastYTDV = SubTotLastYTD(LastHdgLevel)
                            Call FormatFigures()
                            XLWS.Range(XLWS.Cells(XLRow - 1, LastEndCol), XLWS.Cells(XLRow - 1, LastEndCol)). _
                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                            XLWS.Range(XLWS.Cells(XLRow - 1, ThisMTHCol), XLWS.Cells(XLRow - 1, sRightCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                            sX = Space$((LastHdgLevel - 1) * 2)
                            XLWS.Cells(XLRow, AcNameCol).Value = sX & "Total " & HdgName(LastHdgLevel)
                            XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
                            XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
                            XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
                            XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
                            XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
                            If ShowAccPercent Then ShowAccountPercents()
                            If ShowPercent Then
                                If ThisYTDV <> 0 And LastYTDV <> 0 Then
                                    If ThisYTDV > 0 And LastYTDV > 0 Then TotV1 = ThisYTDV
                                    If ThisYTDV < 0 Or LastYTDV < 0 Then TotV1 = ThisYTDV - LastYTDV
                                    PercentV = (TotV1 / Math.Abs(LastYTDV)) * 100
                                    Roundup(PercentV, 0)
                                    sPercent = CStr(PercentV) & "%"
                                Else
                                    sPercent = ""
                                End If
                                XLWS.Cells(XLRow, YTDPercentCol).Value = sPercent
                            End If
                            XLRow += 2
                        End If
                        NeedTotal = 0
                        NumbersPrinted = 0

                        LastHdgLevel -= 1  'Drop back one
                    End If


                    ' With NoLevelHeadings only top-level "X-0000" headings print. A heading
                    ' prints when its rolled-up sum is non-zero and its level is within
                    ' PrintLevel. Figures appear only at exactly PrintLevel, where the heading
                    ' stands in for its children, which are not printed.
                    If AcType(AcSub) = "H" Then
                        If NoLevelHeadings And Mid$(AcCode(AcSub), 3) <> "0000" Then
                            'Do not print Hdg
                        Else
                            AmtV = AryLastEnd(AcSub) + AryThisYtd(AcSub) + AryLastYtd(AcSub)
                            If AmtV <> 0 And AcLevel(AcSub) <= PrintLevel Then
                                sX = Space$((AcLevel(AcSub) - 1) * 2)
                                ' Bold is set on the heading row and then cleared on the next row
                                ' after XLRow advances, so the following line starts unbolded.
                                If Mid$(AcCode(AcSub), 3) = "0000" Then XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).Font.Bold = True
                                XLWS.Cells(XLRow, AcNameCol).Value = sX & AcName(AcSub)
                                If AcLevel(AcSub) = PrintLevel Then
                                    ' The leading apostrophe makes Excel store the code as text,
                                    ' so a code such as "1-1100" is not turned into a number or
                                    ' date.
                                    XLWS.Cells(XLRow, AcCodeCol).Value = "'" & AcCode(AcSub)
                                    LastEndV = AryLastEnd(AcSub)
                                    ThisMTHV = AryThisMth(AcSub)
                                    LastMTHV = AryLastMth(AcSub)
                                    ThisYTDV = AryThisYtd(AcSub)
                                    LastYTDV = AryLastYtd(AcSub)
                                    Call FormatFigures()
                                    XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
                                    XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
                                    XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
                                    XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
                                    XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
                                    If ShowAccPercent Then ShowAccountPercents()
                                    If ShowPercent Then
                                        If ThisYTDV <> 0 And LastYTDV <> 0 Then
                                            If ThisYTDV > 0 And LastYTDV > 0 Then TotV1 = ThisYTDV
                                            If ThisYTDV < 0 Or LastYTDV < 0 Then TotV1 = ThisYTDV - LastYTDV
                                            PercentV = (TotV1 / Math.Abs(LastYTDV)) * 100
                                            Roundup(PercentV, 0)
                                            sPercent = CStr(PercentV) & "%"
                                        Else
                                            sPercent = ""
                                        End If
                                        XLWS.Cells(XLRow, YTDPercentCol).Value = sPercent
                                    End If
                                    ' At PrintLevel 1 there is no deeper level to close, so no
                                    ' later total is requested.
                                    If PrintLevel > 1 Then NeedTotal = True
                                    NumbersPrinted = True
                                End If
                                XLRow += 1
                                If Mid$(AcCode(AcSub), 3) = "0000" Then XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).Font.Bold = False
                            End If  '/*Non Zero Heading Totals*/
                        End If

                        ' Only headings above PrintLevel open a level for later totals. A heading
                        ' at PrintLevel already shows its own figures.
                        If AcLevel(AcSub) < PrintLevel Then
                            LastHdgLevel = AcLevel(AcSub)
                        End If

                        'Save the Current LTH Header Data
                        HdgAcNbr(CrtAcLevel) = sCrtAcNbr
                        ' The snapshot is taken even when the heading was not printed. It
                        ' overwrites whatever heading was last held at this level.
                        HdgName(CrtAcLevel) = sCrtAcName
                        HdgType(CrtAcLevel) = sCrtAcType
                        SubTotAcType(CrtAcLevel) = "H"
                        SubTotLastEnd(CrtAcLevel) = AryLastEnd(AcSub)
                        SubTotThisMTH(CrtAcLevel) = AryThisMth(AcSub)
                        SubTotLastMTH(CrtAcLevel) = AryLastMth(AcSub)
                        SubTotThisYTD(CrtAcLevel) = AryThisYtd(AcSub)
                        SubTotLastYTD(CrtAcLevel) = AryLastYtd(AcSub)
                    End If
                End If  'End of If Header or at a higher level than the last A/C printed

                'Print the A/C Number & Name & the Balances (Subtotals)
                '======================================================
                If AcType(AcSub) = "D" Then
                    ' A detail account prints when its checked sum is non-zero and its level is
                    ' within PrintLevel. Printing sets NeedTotal so that the enclosing heading's
                    ' total follows later.
                    AmtV = AryLastEnd(AcSub) + AryThisYtd(AcSub) + AryLastYtd(AcSub)
                    If AmtV <> 0 And CrtAcLevel <= PrintLevel Then
                        'Print the A/C Name & Number
                        LastEndV = AryLastEnd(AcSub)
                        ThisMTHV = AryThisMth(AcSub)
                        LastMTHV = AryLastMth(AcSub)
                        ThisYTDV = AryThisYtd(AcSub)
                        LastYTDV = AryLastYtd(AcSub)
                        Call FormatFigures()
                        ' With NoLevelHeadings every detail gets a fixed three-space indent
                        ' instead of two spaces per level.
                        If NoLevelHeadings Then
                            sX = Space$(3)
                        Else
                            sX = ""
                            If AcLevel(AcSub) > 1 Then sX = Space$((AcLevel(AcSub) - 1) * 2)
                        End If
                        XLWS.Cells(XLRow, AcCodeCol).Value = "'" & AcCode(AcSub)
                        XLWS.Cells(XLRow, AcNameCol).Value = sX & AcName(AcSub)
                        XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
                        XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
                        XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
                        XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
                        XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
                        If ShowAccPercent Then ShowAccountPercents()
                        If ShowPercent Then
                            If ThisYTDV <> 0 And LastYTDV <> 0 Then
                                If ThisYTDV > 0 And LastYTDV > 0 Then TotV1 = ThisYTDV
                                If ThisYTDV < 0 Or LastYTDV < 0 Then TotV1 = ThisYTDV - LastYTDV
                                PercentV = (TotV1 / Math.Abs(LastYTDV)) * 100
                                Roundup(PercentV, 0)
                                sPercent = CStr(PercentV) & "%"
                            Else
                                sPercent = ""
                            End If
                            XLWS.Cells(XLRow, YTDPercentCol).Value = sPercent
                        End If
                        XLRow += 1
                        NeedTotal = True
                        NumbersPrinted = True
                    End If  'Not printing A/C with Zero balances
                End If  'Only print D Account Types

                If NumbersPrinted Then   'Either an account or a subtotal was printed
                    ' The Found flags record which profit and loss groups printed. They gate Gross
                    ' Profit, Operating Profit and Net Surplus.
                    If sCrtLD = "4" Then Found4 = True
                    If sCrtLD = "5" Then Found5 = True
                    If sCrtLD = "6" Then Found6 = True
                    If sCrtLD = "8" Then Found8 = True
                    If sCrtLD = "9" Then Found9 = True
                    LastLevelPrinted = CrtAcLevel
                    ' The group index is the first digit. A heading at PrintLevel adds its
                    ' rolled-up amounts, and children deeper than PrintLevel never print, so no
                    ' amount is added twice.
                    N = Val(sCrtLD)
                    GroupLastEnd(N) = GroupLastEnd(N) + AryLastEnd(AcSub)
                    GroupThisMTH(N) = GroupThisMTH(N) + AryThisMth(AcSub)
                    GroupLastMTH(N) = GroupLastMTH(N) + AryLastMth(AcSub)
                    GroupThisYTD(N) = GroupThisYTD(N) + AryThisYtd(AcSub)
                    GroupLastYTD(N) = GroupLastYTD(N) + AryLastYtd(AcSub)

                End If  'End of Totals

                ' sLastLD keeps this account's first digit for the change test on the next
                ' account.
                sLastLD = sCrtLD
                NumbersPrinted = 0
            End If  'End of no Print Cancel 

            If PrintToFile Then
                ' DoEvents lets the progress bar repaint while the rows are written.
                Progress.PBar.Value = SortSub
                Application.DoEvents()
            End If

            If PrtCancelled Then Exit For
            SomethingPrinted = True
        Next SortSub


        'Print Total Current Account(s) if Necessary
        If Not PrtCancelled Then   'Do not print the totals
            ' SomethingPrinted is set on every uncancelled pass, so it is false only when no
            ' account passed the filter.
            If SomethingPrinted Then
                If sLastLD <> "" Then
                    ' The closing pass writes totals for every open level from LastHdgLevel down
                    ' to 1. Unlike the totals inside the loop, it does not skip levels that sum to
                    ' zero.
                    LastAcLevel = LastHdgLevel + 1
                    Do
                        LastAcLevel = LastAcLevel - 1
                        If LastAcLevel < 1 Then Exit Do
                        sX = Space$((LastAcLevel - 1) * 2)
                        LastEndV = SubTotLastEnd(LastAcLevel)
                        ThisMTHV = SubTotThisMTH(LastAcLevel)
                        LastMTHV = SubTotLastMTH(LastAcLevel)
                        ThisYTDV = SubTotThisYTD(LastAcLevel)
                        LastYTDV = SubTotLastYTD(LastAcLevel)
                        Call FormatFigures()

                        XLWS.Range(XLWS.Cells(XLRow - 1, LastEndCol), XLWS.Cells(XLRow - 1, LastEndCol)). _
                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                        XLWS.Range(XLWS.Cells(XLRow - 1, ThisMTHCol), XLWS.Cells(XLRow - 1, sRightCol)). _
                            Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

                        If Mid$(HdgAcNbr(LastAcLevel), 3) = "0000" Then
                            XLWS.Range(XLWS.Cells(XLRow, LastEndCol), XLWS.Cells(XLRow, LastEndCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                            XLWS.Range(XLWS.Cells(XLRow, ThisMTHCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                        End If

                        sTotalHdg = "Total " & HdgName(LastAcLevel)
                        XLWS.Cells(XLRow, AcNameCol).Value = sTotalHdg
                        XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
                        XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
                        XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
                        XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
                        XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
                        If ShowAccPercent Then ShowAccountPercents()
                        ' A total named "Total Equity" gets a double underline to close the
                        ' balance sheet.
                        If sTotalHdg.Contains("Total Equity") Then
                            XLWS.Range(XLWS.Cells(XLRow, LastEndCol), XLWS.Cells(XLRow, LastEndCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble
                            XLWS.Range(XLWS.Cells(XLRow, ThisMTHCol), XLWS.Cells(XLRow, sRightCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble

                        End If
                        XLRow += 2

                        If LastAcLevel = 1 Then Exit Do
                    Loop
                    'End of Grouped Printing
                    'Now print the Profit or Loss depending on RptNo

                    If RptNo = "PRFWLY" Then
                        ' Operating Profit is written here only if the loop did not already write
                        ' it. It needs income plus either cost of sales or expenses.
                        If Found4 And (Found5 Or Found6) And Not OPDone Then
                            LastEndV = GroupLastEnd(4) - GroupLastEnd(5) - GroupLastEnd(6)
                            ThisMTHV = GroupThisMTH(4) - GroupThisMTH(5) - GroupThisMTH(6)
                            LastMTHV = GroupLastMTH(4) - GroupLastMTH(5) - GroupLastMTH(6)
                            ThisYTDV = GroupThisYTD(4) - GroupThisYTD(5) - GroupThisYTD(6)
                            LastYTDV = GroupLastYTD(4) - GroupLastYTD(5) - GroupLastYTD(6)
                            Call FormatFigures()
                            sTotalHdg = "Operating Profit"
                            Call PrintBlueTotals()
                        End If
                        ' Net Surplus adds other income (8) and subtracts digit 9 from operating
                        ' profit. Digit 7 does not enter it.
                        If Found4 And (Found5 Or Found6 Or Found8 Or Found9) Then
                            LastEndV = GroupLastEnd(4) - GroupLastEnd(5) - GroupLastEnd(6) + GroupLastEnd(8) - GroupLastEnd(9)
                            ThisMTHV = GroupThisMTH(4) - GroupThisMTH(5) - GroupThisMTH(6) + GroupThisMTH(8) - GroupThisMTH(9)
                            LastMTHV = GroupLastMTH(4) - GroupLastMTH(5) - GroupLastMTH(6) + GroupLastMTH(8) - GroupLastMTH(9)
                            ThisYTDV = GroupThisYTD(4) - GroupThisYTD(5) - GroupThisYTD(6) + GroupThisYTD(8) - GroupThisYTD(9)
                            LastYTDV = GroupLastYTD(4) - GroupLastYTD(5) - GroupLastYTD(6) + GroupLastYTD(8) - GroupLastYTD(9)
                            Call FormatFigures()
                            sTotalHdg = "Net Surplus / Deficit"
                            Call PrintBlueTotals()

                            'Draw a double line underneath this total
                            XLWS.Range(XLWS.Cells(XLRow - 2, LastEndCol), XLWS.Cells(XLRow - 2, LastEndCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble

                            ' PrintBlueTotals has already moved XLRow two rows on, so XLRow - 2 is
                            ' the Net Surplus row.
                            XLWS.Range(XLWS.Cells(XLRow - 2, ThisMTHCol), XLWS.Cells(XLRow - 2, sRightCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble
                        End If 'Operating Profit plus Other Items
                    End If  'Profit or Loss

                End If
            Else   'SomethingPrinted = False
                ' Shown when no account passed the filter; the sheet then holds only the headings.
                sTxt = "No output to print for the Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If  'End of Do Not Print Totals
        ' MainWrapup runs after the totals or the message. Early exits above skip it.
        Call MainWrapup()

    End Sub

    ''' <summary>
    ''' Writes each period value as a share of its base total, with the base taken as an absolute
    ''' value so the share keeps the sign of the line's own value. For example, ThisMTHV 250 with
    ''' TotalThisMTHBase -1000 gives 25. A zero value or a zero base leaves that cell empty.
    ''' </summary>
    Private Sub ShowAccountPercents()
        'Show % of lineitem entries on each account line
        'A % is not shown for Year End balance column This is shown in the Bal Check columns
        XLWS.Cells(XLRow, ThisMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
        ' Column width and number format are applied on every call, for the current row.
        XLWS.Cells(XLRow, LastMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
        XLWS.Cells(XLRow, ThisYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
        XLWS.Cells(XLRow, LastYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter

        XLWS.Cells(XLRow, ThisMTHPCCol).ColumnWidth = 6
        XLWS.Cells(XLRow, ThisMTHPCCol).Numberformat = "#0%"
        XLWS.Cells(XLRow, LastMTHPCCol).ColumnWidth = 6
        XLWS.Cells(XLRow, LastMTHPCCol).Numberformat = "#0%"
        XLWS.Cells(XLRow, ThisYTDPCCol).ColumnWidth = 6
        XLWS.Cells(XLRow, ThisYTDPCCol).Numberformat = "#0%"
        XLWS.Cells(XLRow, LastYTDPCCol).ColumnWidth = 6
        XLWS.Cells(XLRow, LastYTDPCCol).Numberformat = "#0%"

        'Prepare % calculations
        If ThisMTHV <> 0 And TotalThisMTHBase <> 0 Then
            PercentV = (ThisMTHV / Math.Abs(TotalThisMTHBase)) * 100
            Roundup(PercentV, 0)   'Round to whole percentages
            ' Str$ leaves a leading space for a non-negative number. PreparePercent turns that
            ' text into the value written to the cell.
            FmtStr = Str$(PercentV)     'Make a number $String
            Call PreparePercent(FmtStr) 'Make $String into Percentage value
            XLWS.Cells(XLRow, ThisMTHPCCol).Value = FmtStr
        End If
        If LastMTHV <> 0 And TotalLastMTHBase <> 0 Then
            PercentV = (LastMTHV / Math.Abs(TotalLastMTHBase)) * 100
            Roundup(PercentV, 0)   'Round to whole percentages
            FmtStr = Str$(PercentV)     'Make a number $String
            Call PreparePercent(FmtStr) 'Make $String into Percentage value
            XLWS.Cells(XLRow, LastMTHPCCol).Value = FmtStr
        End If
        If ThisYTDV <> 0 And TotalThisYTDBase <> 0 Then
            PercentV = (ThisYTDV / Math.Abs(TotalThisYTDBase)) * 100
            Roundup(PercentV, 0)   'Round to whole percentages
            FmtStr = Str$(PercentV)     'Make a number $String
            Call PreparePercent(FmtStr) 'Make $String into Percentage value
            XLWS.Cells(XLRow, ThisYTDPCCol).Value = FmtStr
        End If
        If LastYTDV <> 0 And TotalLastYTDBase <> 0 Then
            PercentV = (LastYTDV / Math.Abs(TotalLastYTDBase)) * 100
            Roundup(PercentV, 0)   'Round to whole percentages
            FmtStr = Str$(PercentV)     'Make a number $String
            Call PreparePercent(FmtStr) 'Make $String into Percentage value
            XLWS.Cells(XLRow, LastYTDPCCol).Value = FmtStr
        End If
    End Sub
    ''' <summary>
    ''' Turns each of the five current values into text through PrepareFigs, passing True as the
    ''' rounding flag when RoundWhole is on, and reads each result back from FmtStr. Callers write
    ''' sLastEnd to sLastYTD only after this runs.
    ''' </summary>
    Private Sub FormatFigures()
        'Format the figures and get rid of any ",", thousands point.
        'Letters & other punctuations are zeroed out as well
        'Round the figures if necessary
        'A "-" sign is show as a "-", not as brackets
        'Values according to the Output Media. 
        FmtStr = CStr(LastEndV)
        If RoundWhole Then N = True Else N = 0
        ' FmtBrktFound is shared across calls and is reset only at the start of a run.
        Call PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sLastEnd = FmtStr

        FmtStr = CStr(ThisMTHV)
        If RoundWhole Then N = True Else N = 0
        Call PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sThisMTH = FmtStr

        FmtStr = CStr(LastMTHV)
        If RoundWhole Then N = True Else N = 0
        Call PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sLastMTH = FmtStr

        FmtStr = CStr(ThisYTDV)
        If RoundWhole Then N = True Else N = 0
        Call PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sThisYTD = FmtStr

        FmtStr = CStr(LastYTDV)
        If RoundWhole Then N = True Else N = 0
        Call PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sLastYTD = FmtStr

    End Sub
    ''' <summary>
    ''' Writes a bold, shaded total row from sTotalHdg and the formatted strings. It underlines the
    ''' row above, except for Net Assets, and leaves XLRow two rows on with bold cleared on the new
    ''' row. FormatFigures must run first.
    ''' </summary>
    Private Sub PrintBlueTotals()  'Used for Net Total, Gross Profit & Operating Profit
        If Not sTotalHdg.Contains("Net Assets") Then
            XLWS.Range(XLWS.Cells(XLRow - 1, LastEndCol), XLWS.Cells(XLRow - 1, LastEndCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

            XLWS.Range(XLWS.Cells(XLRow - 1, ThisMTHCol), XLWS.Cells(XLRow - 1, sRightCol)). _
                                Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        End If
        XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, LastEndCol), XLWS.Cells(XLRow, LastEndCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Range(XLWS.Cells(XLRow, ThisMTHCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

        XLWS.Cells(XLRow, AcNameCol).Value = sTotalHdg
        XLWS.Cells(XLRow, LastEndCol).Value = sLastEnd
        XLWS.Cells(XLRow, ThisMTHCol).Value = sThisMTH
        XLWS.Cells(XLRow, LastMTHCol).Value = sLastMTH
        XLWS.Cells(XLRow, ThisYTDCol).Value = sThisYTD
        XLWS.Cells(XLRow, LastYTDCol).Value = sLastYTD
        If ShowAccPercent Then ShowAccountPercents()
        If ShowPercent Then
            If ThisYTDV <> 0 And LastYTDV <> 0 Then
                If ThisYTDV > 0 And LastYTDV > 0 Then TotV1 = ThisYTDV
                If ThisYTDV < 0 Or LastYTDV < 0 Then TotV1 = ThisYTDV - LastYTDV
                PercentV = (TotV1 / Math.Abs(LastYTDV)) * 100
                Roundup(PercentV, 0)
                sPercent = CStr(PercentV) & "%"
            Else
                sPercent = ""
            End If
            XLWS.Cells(XLRow, YTDPercentCol).Value = sPercent
        End If

        XLRow += 2
        XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).Font.Bold = False

    End Sub
    ''' <summary>
    ''' Writes the report heading through ReportHeading and then the two-row column heading. It sets
    ''' the sheet one page wide with a manual vertical break at column P, and freezes panes at the
    ''' first data row.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0

        'Build up the Column Number Headings based on sPrintLevel
        If RptNo = "BSWLY" Then
            HdgText = "Balance Sheet (With Last Year)"
        Else
            HdgText = "Profit and Loss (With Last Year)"
        End If
        ' MergeCols is passed to ReportHeading and is wider when the percent columns are present.
        MergeCols = "CF" : If ShowAccPercent Then MergeCols = "EH"

        sCrtMonth = Months(LstMthPd)

        XLWS.ResetAllPageBreaks()
        XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False     'Manual page break control, not automatic

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then
        Else

            XLRow += 1
            ' Every used column is set to width 12 first, then the code and name columns are
            ' narrowed or widened.
            XLWS.Columns("A:" & sRightCol).ColumnWidth = 12
            'Set the column widths
            XLWS.Columns(AcCodeCol & ":" & AcCodeCol).ColumnWidth = 8
            XLWS.Columns(AcCodeCol & ":" & AcCodeCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 25
            XLWS.Range("A" & XLRow, sRightCol & XLRow).Font.Bold = True
            XLWS.Range("A" & XLRow, sRightCol & XLRow).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight

            XLWS.Range(AcCodeCol & XLRow, AcNameCol & XLRow).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft

            ' Number formats apply to whole columns: last year end, and the span from this year's
            ' to last year's year to date, which includes the "% Of" column between them when
            ' shown.
            If RoundWhole Then
                XLWS.Columns(LastEndCol & ":" & LastEndCol).NumberFormat = "#,###,##0"
                XLWS.Columns(ThisYTDCol & ":" & LastYTDCol).NumberFormat = "#,###,##0"
            Else
                XLWS.Columns(LastEndCol & ":" & LastEndCol).NumberFormat = "#,###,##0.00"
                XLWS.Columns(ThisYTDCol & ":" & LastYTDCol).NumberFormat = "#,###,##0.00"
            End If

            ' This first heading row pairs with the second row below, for example "Year End" over
            ' "Last Year" and the month name over "This Year".
            XLWS.Cells(XLRow, LastEndCol).Value = "Year End"
            XLWS.Cells(XLRow, AcCodeCol).Value = "Account"
            XLWS.Cells(XLRow, AcNameCol).Value = "Account"
            XLWS.Cells(XLRow, ThisMTHCol).Value = sCrtMonth
            XLWS.Cells(XLRow, LastMTHCol).Value = sCrtMonth
            XLWS.Cells(XLRow, ThisYTDCol).Value = "Year to Date"
            XLWS.Cells(XLRow, LastYTDCol).Value = "Year to Date"
            If ShowAccPercent Then
                XLWS.Cells(XLRow, ThisMTHPCCol).Value = "% Of"
                XLWS.Cells(XLRow, LastMTHPCCol).Value = "% Of"
                XLWS.Cells(XLRow, ThisYTDPCCol).Value = "% Of"
                XLWS.Cells(XLRow, LastYTDPCCol).Value = "% Of"

                XLWS.Cells(XLRow, ThisMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, LastMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, ThisYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, LastYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter

                XLWS.Cells(XLRow, ThisMTHPCCol).ColumnWidth = 6
                ' The "@" text format keeps the heading labels in the percent columns as text.
                XLWS.Cells(XLRow, ThisMTHPCCol).Numberformat = "@"
                XLWS.Cells(XLRow, LastMTHPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, LastMTHPCCol).Numberformat = "@"
                XLWS.Cells(XLRow, ThisYTDPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, ThisYTDPCCol).Numberformat = "@"
                XLWS.Cells(XLRow, LastYTDPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, LastYTDPCCol).Numberformat = "@"
            End If

            If ShowPercent Then
                XLWS.Cells(XLRow, YTDPercentCol).Value = "Year to Date"
            End If


            XLRow += 1
            XLWS.Range("A" & XLRow, sRightCol & XLRow).Font.Bold = True
            XLWS.Range("A" & XLRow, sRightCol & XLRow).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight

            XLWS.Range(AcCodeCol & XLRow, AcNameCol & XLRow).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft

            If RoundWhole Then
                XLWS.Columns(LastEndCol & ":" & LastEndCol).NumberFormat = "#,###,##0"
                XLWS.Columns(ThisYTDCol & ":" & LastYTDCol).NumberFormat = "#,###,##0"
            Else
                XLWS.Columns(LastEndCol & ":" & LastEndCol).NumberFormat = "#,###,##0.00"
                XLWS.Columns(ThisYTDCol & ":" & LastYTDCol).NumberFormat = "#,###,##0.00"
            End If

            XLWS.Cells(XLRow, LastEndCol).Value = "Last Year"
            XLWS.Cells(XLRow, AcCodeCol).Value = "Number"
            XLWS.Cells(XLRow, AcNameCol).Value = "Name"
            XLWS.Cells(XLRow, ThisMTHCol).Value = "This Year"
            XLWS.Cells(XLRow, LastMTHCol).Value = "Last Year"
            XLWS.Cells(XLRow, ThisYTDCol).Value = "This Year"
            XLWS.Cells(XLRow, LastYTDCol).Value = "Last Year"
            If ShowAccPercent Then
                If RptNo = "BSWLY" Then
                    XLWS.Cells(XLRow, ThisMTHPCCol).Value = "Equity"
                    XLWS.Cells(XLRow, LastMTHPCCol).Value = "Equity"
                    XLWS.Cells(XLRow, ThisYTDPCCol).Value = "Equity"
                    XLWS.Cells(XLRow, LastYTDPCCol).Value = "Equity"
                Else   'PRFWLY
                    XLWS.Cells(XLRow, ThisMTHPCCol).Value = "Income"
                    XLWS.Cells(XLRow, LastMTHPCCol).Value = "Income"
                    XLWS.Cells(XLRow, ThisYTDPCCol).Value = "Income"
                    XLWS.Cells(XLRow, LastYTDPCCol).Value = "Income"
                End If
                XLWS.Cells(XLRow, ThisMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, LastMTHPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, ThisYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                XLWS.Cells(XLRow, LastYTDPCCol).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter

                XLWS.Cells(XLRow, ThisMTHPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, ThisMTHPCCol).numberformat = "@"
                XLWS.Cells(XLRow, LastMTHPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, LastMTHPCCol).numberformat = "@"
                XLWS.Cells(XLRow, ThisYTDPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, ThisYTDPCCol).numberformat = "@"
                XLWS.Cells(XLRow, LastYTDPCCol).ColumnWidth = 6
                XLWS.Cells(XLRow, LastYTDPCCol).numberformat = "@"

            End If

            If ShowPercent Then
                XLWS.Cells(XLRow, YTDPercentCol).Value = "Percent"
            End If

            XLRow += 1
            If ShowAccPercent Then

            End If

            XLWS.Range("A" & XLRow - 1, sRightCol & XLRow - 1).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            XLWS.Range("A" & XLRow, sRightCol & XLRow).Font.Bold = False
            TotLines = 10   'Prevents line count increment
        End If

        ' Excel freezes the rows above the selected cell, so selecting column A of the first data
        ' row keeps the headings in view with no columns frozen.
        sX = "A" & CStr(XLRow)
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub
    ''' <summary>
    ''' Reads the whole account register page by page into a list. It then adds each entry's
    ''' Activity and YearEndActivity to every array whose period range contains the entry's YYYYMM
    ''' key. Balance sheet accounts accumulate all activity up to each cutoff, while profit and loss
    ''' accounts are limited to a financial-year window. Okay is false after a failed request or
    ''' Escape.
    ''' </summary>
    Private Sub GetAccountActivities()

        'Get the monthly Account Activities from the account register and add them
        'to the Last End, This Month, Last Month and Year to Date arrays
        Dim YtdV As Decimal = 0
        Dim CrtOP As Decimal = 0

        RecCount = 0
        Okay = True
        ReadingDBase.Msg.Text = "Requesting Account Balances ..."
        ReadingDBase.Show()

        Dim ARCollection As PagedCollection(Of AccountRegister)
        ' The connection settings come from the shared API variables.
        Dim ARService = New AccountRegisterService(APIConfig, Nothing, APITokens)
        Dim ARList As New Collection()
        Dim AccReg As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.AccountRegister
        Try
            ' An empty query fetches the first page, and each NextPageLink query fetches the next
            ' until no link is left. Everything is loaded before processing so that the progress
            ' bar can use the full count.
            ARCollection = ARService.GetRange(APIDataFile, "", APICredentials, Nothing)
            For Each AccReg In ARCollection.Items
                ARList.Add(AccReg, Nothing, Nothing, Nothing)
            Next AccReg

            While ARCollection.NextPageLink IsNot Nothing
                ARCollection = ARService.GetRange(APIDataFile, ARCollection.NextPageLink.Query, APICredentials, Nothing)
                For Each AccReg In ARCollection.Items
                    ARList.Add(AccReg, Nothing, Nothing, Nothing)
                Next AccReg
            End While
        Catch ex As Exception
            ' Any failure while paging discards the partial list, and the caller stops on Okay
            ' being false.
            Okay = False
            ReadingDBase.Close()
            MsgBox(ex.Message, vbOKOnly, "Account Balances")
            Exit Sub
        End Try

        For Each AccReg In ARList
            ' The waiting message is replaced by the progress bar when the first entry is
            ' processed.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ARList.Count
                Progress.Text = "Reading Account Balances ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sCrtAcCode = AccReg.Account.DisplayID
            'Find the A/C Number in the AcCode array
            AcSub = 0
            ' Linear search by DisplayID. Entries for codes not in AcCode still advance the
            ' progress bar but add nothing.
            For I = 1 To TotAcSub
                If AcCode(I) = sCrtAcCode Then
                    AcSub = I   'Subsript found - Import data included in currrent Report
                    Exit For
                End If
            Next I
            If AcSub > 0 Then   'Entry included in the Report
                MM = AccReg.Month
                ' Zero-padding keeps the keys fixed width. Without it, month 7 would give a key
                ' ending "7", which sorts after a key ending "12" in the same year and breaks the
                ' text comparisons.
                sMM = CStr(MM) : If Len(sMM) = 1 Then sMM = "0" & sMM
                TotV = AccReg.Activity : YtdV = AccReg.YearEndActivity
                ' Entries with both amounts zero go straight to the progress step.
                If TotV = 0 And YtdV = 0 Then GoTo SkipAct
                ' RoundWhole rounds only the Activity amount. YearEndActivity is added as read.
                If RoundWhole Then Roundup(TotV, 0)
                XFinYr = AccReg.Year

                sX = CStr(XFinYr) & sMM
                'sX is the activity Year & Month as YYYYMM
                If RptNo = "BSWLY" And Left$(sCrtAcCode, 1) < "4" Then   'Balance Sheet
                    ' Balance sheet accounts other than Current Earnings have no lower bound, so
                    ' each column becomes the running total of all activity up to its cutoff. The
                    ' caller then adds the opening balance.
                    If AcSub <> CurrentEarningsSub Then
                        'Need to work correctly with Last End, This Mth, Last Mth etc. 
                        If sX <= sLastYearEnd Then AryLastEnd(AcSub) = AryLastEnd(AcSub) + TotV + YtdV + CrtOP
                        If sX <= sThisYearYTD Then AryThisYtd(AcSub) = AryThisYtd(AcSub) + TotV + YtdV + CrtOP
                        If sX <= sLastYearYTD Then AryLastYtd(AcSub) = AryLastYtd(AcSub) + TotV + YtdV + CrtOP
                        ' The paired bounds match only the report month key itself, so the month
                        ' columns hold one month's movement.
                        If sX >= sThisYearMTH And sX <= sThisYearMTH Then AryThisMth(AcSub) = AryThisMth(AcSub) + TotV + YtdV + CrtOP
                        If sX >= sLastYearMTH And sX <= sLastYearMTH Then AryLastMth(AcSub) = AryLastMth(AcSub) + TotV + YtdV + CrtOP
                    End If
                    If AcSub = CurrentEarningsSub Then   'Handle Current Earnings
                        ' Current Earnings gets only its month movements here. Its year-to-date
                        ' and last-end values are replaced by the derived profit in the caller.
                        If sX >= sThisYearMTH And sX <= sThisYearMTH Then AryThisMth(AcSub) = AryThisMth(AcSub) + TotV + YtdV + CrtOP
                        If sX >= sLastYearMTH And sX <= sLastYearMTH Then AryLastMth(AcSub) = AryLastMth(AcSub) + TotV + YtdV + CrtOP
                    End If

                End If
                ' Profit and loss accounts are bounded below by a financial year start. Last year
                ' end covers last year's start to last year's end, and year to date starts at this
                ' year's start.
                If RptNo = "PRFWLY" And Left$(sCrtAcCode, 1) > "3" Then   'Profit and Loss
                    'Need to correctly work with Last End, This Mth, Last Mth etc.
                    If sX >= sLastYearBegin And sX <= sLastYearEnd Then AryLastEnd(AcSub) = AryLastEnd(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sThisYearBegin And sX <= sThisYearYTD Then AryThisYtd(AcSub) = AryThisYtd(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sLastYearBegin And sX <= sLastYearYTD Then AryLastYtd(AcSub) = AryLastYtd(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sThisYearMTH And sX <= sThisYearMTH Then AryThisMth(AcSub) = AryThisMth(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sLastYearMTH And sX <= sLastYearMTH Then AryLastMth(AcSub) = AryLastMth(AcSub) + TotV + YtdV + CrtOP
                End If
                sCrtLD = Left$(sCrtAcCode, 1)
                'Set special arrays for P&L accounts for Last End Year to Date
                If Left$(sCrtAcCode, 1) > "3" Then
                    ' The X arrays repeat the profit and loss windows whatever the report type, so
                    ' a balance sheet run can still rebuild Current Earnings.
                    If sX >= sLastYearBegin And sX <= sLastYearEnd Then AryLastEndX(AcSub) = AryLastEndX(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sThisYearBegin And sX <= sThisYearYTD Then AryThisYtdX(AcSub) = AryThisYtdX(AcSub) + TotV + YtdV + CrtOP
                    If sX >= sLastYearBegin And sX <= sLastYearYTD Then AryLastYtdX(AcSub) = AryLastYtdX(AcSub) + TotV + YtdV + CrtOP
                End If
            End If  'Included Account Number
SkipAct:
            RecCount += 1
            Progress.PBar.Value = RecCount
            'DoEvents statement added to update the screen display
            Application.DoEvents()
            ' Escape stops the read partway. Okay is then set false, so the caller writes nothing.
            If EscapeKeyPressed Then Exit For
        Next AccReg
        ' The progress form is closed whether the read finished or was stopped.
        If ProgressShowing Then
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Okay = False : Exit Sub

    End Sub
End Module
