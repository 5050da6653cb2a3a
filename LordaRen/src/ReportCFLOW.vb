Option Explicit On

Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

''' <summary>
''' Builds the Budget Forecast worksheet. State lives in module-level fields shared between the
''' subs, so the order in which CFlowReportModule calls them matters: accounts first, then the
''' report arrays are reset, then actuals and budgets, then the sorted print pass.
''' </summary>
Module ReportCFLow

    'New report of consolidated files - used to get the selected list
    Private AryAPIFileID() As String
    Private AryAPIFile() As CompanyFile
    Private AryAPIFileName() As String
    Private AryAPIFileVersion() As String
    Private AryAPIFileInValid() As Boolean

    Public LinkedAc As Integer
    Private AcSubClassification() As String

    'Arrays used in Cash Basis
    Private Heading() As String
    Private MTab() As Short
    Private HdgName() As String
    Private HdgWaiting() As Short
    Private HdgLineItems() As Short
    ''' <summary>
    ''' SubTot(level, column) holds running totals for account levels 1 to 4. Columns 1 to 12 are
    ''' report column positions in display order, not calendar months, and column 13 is the row
    ''' total.
    ''' </summary>
    Private SubTot(,) As Decimal
    Private SubTotAcType() As String
    Private SubTotEntries() As Short
    Private XLFstRow() As Short
    Private XLLstRow() As Short
    ''' <summary>
    ''' GPTotal, OPTotal, GroupTot and GrandTot use the same 13-column layout as SubTot: display
    ''' positions 1 to 12 and the row total at 13.
    ''' </summary>
    Private GPTotal() As Decimal
    Private OPTotal() As Decimal
    Private GroupTot() As Decimal
    Private GrandTot() As Decimal
    Private AmountV As Decimal

    'Array holding Account Numbers for Tab dividers
    Private AcNbrTabComma As String
    Private AcNameCol As String

    ''' <summary>
    ''' Excel row just after the level-1 total line of each section, keyed by the leading digit of
    ''' the account code.
    ''' </summary>
    Private AssRow As Short
    Private LibRow As Short
    Private EquRow As Short
    Private IncRow As Short
    Private COSRow As Short
    Private ExpRow As Short
    Private OIncRow As Short
    Private OExpRow As Short
    Private XRow As Short

    Private FileAcSub As Short
    Private FileNbr As Short
    Private FilesFound As Short

    Private Finished As Boolean

    Private FirstBgtMth As Short

    Private FoundFigures As Short
    Private Gap As Short
    Private GPDone As Short
    Private OPDone As Short
    Private GPRow As Short
    Private OPRow As Short

    Private LastAcLevel As Short
    ''' <summary>
    ''' Sums of columns 1 to 12 of the Other Income (8) and Other Expense (9) groups, used for the
    ''' Surplus/Deficit total column.
    ''' </summary>
    Private GrandTot8 As Decimal
    Private GrandTot9 As Decimal

    Private HeadingLine As Short
    Private HeadingNeeded As Short
    Private JnlRecsRead As Short

    Private LevelSub As Short
    Private MaxDummySub As Short
    Private NbrActuals As Short
    Private NextAc As Short
    Private NoColour As Short
    Private Original_APIDataFile As CompanyFile

    Private PrintAccount As Short

    Private SubTotLine As Short
    Private TotallingLevel As Short
    Private TotalLine As Short
    Private TotSortRecs As Short
    Private SBLFinal As Short
    'from P&L and Balance Sheet
    Private SkipLevelOne As Short
    Private SurplusDone As Short
    Private SurplusPrinted As Short

    Private StartMonth As Short
    Private V As Decimal
    Private XAcLevel As Short
    Private sAcSubClass, sInDent, sLastSortFlag, sSortFlag, sXArySub, sXCode As String

    Private sColType, sCrtTotName As String

    Private sLastAcNbr, sLastAcType As String

    Private sMthLtr, sMonthTypes, sThisCol, sThisMth, sTotalCol As String

    ''' <summary>
    ''' Entry point for the report. It returns early through MainWrapup when a dialog is cancelled,
    ''' the range is over 12 months, or no figures are found.
    ''' </summary>
    Sub CFlowReportModule(ByRef RptNo As String)

        'Reset arrays
        TotAcSub = 0
        MaxAcSub = 0
        ReDim AcUID(MaxAcSub)
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcSubClassification(MaxAcSub)
        ReDim RptAcSub(MaxAcSub)
        ReDim RptAct12Mths(12, MaxAcSub)
        ReDim RptBgt12Mths(12, MaxAcSub)
        ReDim RptBgtTot(MaxAcSub)
        ReDim RptLastMth(MaxAcSub)
        ReDim RptLastYtd(MaxAcSub)
        ReDim RptLastAnn(MaxAcSub)
        ReDim RptActPd(MaxAcSub)
        ReDim RptActYtd(MaxAcSub)
        ReDim SortArray(MaxAcSub)

        MaxDummySub = 10
        ReDim AryRef(MaxDummySub)
        ReDim ArySrc(MaxDummySub)
        ReDim AryAcSrcID(MaxDummySub)
        ReDim AryDate(MaxDummySub)
        ReDim AryInvAmt(MaxDummySub)
        ReDim AryAmtAlloc(MaxDummySub)
        ReDim AryGSTAmt(MaxDummySub)
        ReDim AryGSTCode(MaxDummySub)
        ReDim AryIsCredit(MaxDummySub)
        ReDim AryAmtPaid(MaxDummySub)
        ReDim AryDatePaid(MaxDummySub)
        ReDim AryPrePeriod(MaxDummySub)
        ReDim AryMemo(MaxDummySub)
        ReDim AryLineMemo(MaxDummySub)
        ReDim AryCatgyUID(MaxDummySub)
        ReDim AryJobCode(MaxDummySub)
        ReDim AryTaxReportingMthd(MaxDummySub)

        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        'CashBasis Arrays
        'number of lines for the lowest level
        'but also the llowest level can be replaced with Summary account totals
        'so the arrays need to be accurate
        ReDim sGroupName(10)
        ' Indexed by the leading digit of the account code. Index 7 is never set here, and 10
        ' holds the surplus heading.
        ReDim Heading(10)
        ReDim MTab(13)
        ' Sized so indexes 1 to 12 hold the month columns and 13 the row total.
        ReDim GPTotal(13) 'Level 1 total by Column
        ReDim OPTotal(13) 'Level 1 total by Column
        ReDim GroupTot(13) 'Group totals. Not allowing Summary here
        ReDim GrandTot(13) 'Is used for 9000 Surplus

        ' Levels 1 to 4 by 13 columns. Index 0 of each dimension is not used.
        ReDim SubTot(4, 13) 'Summary Account totals
        ReDim SubTotAcType(4)
        ReDim SubTotEntries(4) 'Enables totals to be used or not at each level
        ReDim HdgName(4) 'Summary account names
        ReDim HdgWaiting(4) 'Shows last Account was a Sum
        ReDim HdgLineItems(4) 'Number of details or Sums at level
        ReDim XLFstRow(4) 'First row for a level
        ReDim XLLstRow(4) 'Last row for a level

        ' Capacity for 50 company files. Entries 1 to FilesFound are used, and only the first 50
        ' files found are stored.
        ReDim AryAPIFileID(50) 'Holds the API FileID field
        ReDim AryAPIFile(50) 'Holds the API values themselves
        ReDim AryAPIFileName(50) 'holds the Company name
        ReDim AryAPIFileVersion(50) 'holds the file version (16=non-multi company file, 18=multi-comp file)
        ReDim AryAPIFileInValid(50)

        'Major heading names
        Heading(1) = "Assets"
        Heading(2) = "Liabilities"
        Heading(3) = "Equity"
        Heading(4) = "Income"
        Heading(5) = "Cost of Sales"
        Heading(6) = "Expenses"
        Heading(8) = "Other Income"
        Heading(9) = "Other Expense"
        Heading(10) = "Surplus/Deficit"
        If BodyFont = 0 Then BodyFont = 9

        ExcelFile = 0
        FoundFigures = 0

        GrandTot8 = 0 'Other Income
        GrandTot9 = 0 'Other Expense
        GPDone = 0
        OPDone = 0

        sLastLD = ""
        NewPage = 0
        NeedHdg = True
        NoColour = 0
        PageNbr = 0
        PrtCancelled = 0
        PrtCancelled = 0
        SBLFinal = 0
        ShowPrtDialog = True
        SkipLevelOne = 0
        sLastSortFlag = ""
        SomethingPrinted = 0
        SortSub = 0
        SurplusDone = 0
        TotLines = 0
        TotArySub = 0
        TotRptSub = 0
        TotSortRecs = 0

        AssRow = 0
        LibRow = 0
        EquRow = 0
        IncRow = 0
        COSRow = 0
        ExpRow = 0
        OIncRow = 0
        OExpRow = 0

        'Get date range and financial year 
        'January to December 2013  01/01/2013 12/31/2013.

        If Not DatefromKeys Then
            'From keyboard - standard

            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup() : Exit Sub
            Else
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                DateRangeMth.Dispose()
            End If

        Else
            'from Calendar
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup() : Exit Sub
            End If

            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        If EscapeKeyPressed Then Exit Sub


        'Check number of months
        If DateDiff(DateInterval.Month, CDate(sFromDate), CDate(sToDate)) > 11 Then
            ' The figure arrays hold one slot per calendar month, so ranges over 12 months are
            ' refused. DateDiff counts month boundaries, so a range from month 7 to month 6 of the
            ' next year gives 11 and passes.
            sTxt = "Please select no more than 12 months "
            iMsgR = MsgBox(sTxt, , "Date Range")
            MainWrapup() : Exit Sub
        End If

        ' Takes the month of sFromDate by WinDateFormat: characters 4 and 5 of dd/mm/yyyy, or 1
        ' and 2 of mm/dd/yyyy. A date written dd/07/yyyy or 07/dd/yyyy gives 7.
        StartMonth = Val(If(WinDateFormat = "DMY", Mid(sFromDate, 4, 2), Left(sFromDate, 2)))

        Dim StartMonthYear As Boolean
        StartMonthYear = False

        'MultiPeriodReport AFTER we say this is a 'multi-period' report
        MultiPeriodReport = True
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        'Check if Consolidate files requested
        If RptNo = "CONFC" Then ConsolidateFiles = True


        'Ask for embedded G/L budgets  - Set G/L budget option (don't ask again)
        FilterBGTFC.ShowDialog()
        If ExitOkay = False Then Exit Sub
        sColType = ColumnType 'A, B, AB
        BPFlag = "P"
        ' BPFlag controls which sections are read and printed. "B" admits codes starting below 4
        ' (balance sheet), and "P" admits codes starting above 3 (profit and loss).
        If AllAccounts Then BPFlag = "BP"
        ' Account numbers are dropped when only level 1 totals are printed.
        If PrintAcNbrs And (PrintLevel = 1) Then PrintAcNbrs = False


        Original_APIDataFile = APIDataFile

        'If not Consolidating files then at this point we should have data file.
        If ConsolidateFiles = False Then
            ' A single file is placed in slot 1 so the per-file loops below work the same way for
            ' one file or many.
            FilesFound = 1
            AryAPIFile(FilesFound) = APIDataFile
        End If

        If ConsolidateFiles Then
            'Using the list of files - ask the user to select which ones
            CFlow_SetCredentials()
            FilesFound = 0
            'Save all AR files
            Try
                'added to trap invalid folders
                For Each APIFile In APICompanyFileService.GetRange()

                    'Get the production file details
                    sX = APIFile.Id.ToString
                    sX1 = APIFile.Name
                    sX2 = APIFile.ProductVersion
                    sTxt = APIFile.LibraryPath.ToString

                    N = 0
                    ' Scans back to the last backslash so sX3 keeps only the file name. With no
                    ' backslash, N stays 0 and the whole path is kept. Example: "folder\name.myox"
                    ' gives "name.myox".
                    For I = Len(sTxt) To 1 Step -1
                        If Mid$(sTxt, I, 1) = "\" Then
                            N = I
                            Exit For
                        End If
                    Next
                    N = N + 1
                    sX3 = Mid$(sTxt, N)
                    sX = APIFile.Id.ToString
                    sX2 = APIFile.ProductVersion

                    'Only AR files here
                    Okay = True
                    If InStr(sX1, "Clearwater") > 0 Then Okay = False
                    sFileType = "AR"
                    ' Files whose UIAccessFlags equal 2 are tagged ESS and left out of the list.
                    If APIFile.UIAccessFlags = 2 Then
                        sFileType = "ESS" : Okay = False
                    End If

                    If Okay Then
                        FilesFound = FilesFound + 1
                        If FilesFound > 50 Then
                        Else
                            AryAPIFileID(FilesFound) = sX
                            AryAPIFile(FilesFound) = APIFile
                            AryAPIFileName(FilesFound) = sX3
                            AryAPIFileVersion(FilesFound) = sX2
                        End If
                    End If

                Next
            Catch ex As Exception
                N = MsgBox("Unable to read the company file list: " & ex.Message)
            End Try
            If FilesFound > 50 Then FilesFound = 50

            'Interactive Consolidate Files form
            If FilesFound = 0 Then
                N = MsgBox("No files found to consolidate")
                MainWrapup() : Exit Sub
            End If
            ' Both arrays are sized to FilesFound so the dialog can mark each ticked file with -1
            ' at its file number, which CLstItem carries as ItemData.
            ReDim AryTBItemSelected(FilesFound)
            ReDim TickBoxUID(FilesFound)
            FilterTickBoxes.CurrentArray = "CFLOW"
            FilterTickBoxes.Text = "Consolidate Files"
            sX = "Select your files to Consolidate"
            FilterTickBoxes.LblHeading.Text = sX
            FilterTickBoxes.LstGroup.Items.Clear()
            For iSub = 1 To FilesFound
                Okay = True
                sX = AryAPIFileName(iSub)
                If InStr(sX, "Clearwater") > 0 Then Okay = False
                If Okay Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, iSub))
                    TickBoxUID(iSub) = AryAPIFileID(iSub)
                End If
            Next
            FilterTickBoxes.TotTBSub = FilesFound
            FilterTickBoxes.CanPreSelect = False
            FilterTickBoxes.Showing = True
            ' The load handler is called directly so the list, count and pre-select flag set above
            ' are applied before the dialog is shown.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub

            If ConsolidateFiles Then
                'Enter Summary Report Name
                ReportUserName.ShowDialog()
                ReportUserName.Dispose()
                If ExitOkay = False Then MainWrapup() : Exit Sub
            End If
        End If


        'Read Accounts and initialise arrays for all Balance Sheet accounts
        For FileNbr = 1 To FilesFound

            ' CFlow_SetCredentials must run before reading because the account service is built
            ' from the APIConfig and APITokens it sets. In consolidated mode only files marked -1
            ' by the tick box dialog are read.
            Okay = False
            If ConsolidateFiles = False Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else
                If AryTBItemSelected(FileNbr) = -1 Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                CFlow_SetCredentials()
                CFlow_ReadAccounts()

            End If
        Next

        ' BinarySearch in LoadCFlowValues needs AcCode in ascending order, so the accounts are
        ' sorted by code here. The sort key holds the code in characters 1 to 6 and the original
        ' subscript from character 7. Example: code "1-1100" at subscript 23 gives "1-110023  ",
        ' and Val of characters 7 onward returns 23.
        If ConsolidateFiles Then

            SortLen = 10 : ReDim TempAcUID(TotAcSub) : ReDim TempAcCode(TotAcSub) : ReDim TempAcName(TotAcSub) : ReDim TempAcType(TotAcSub) : ReDim TempAcSubType(TotAcSub) : ReDim TempAcLevel(TotAcSub) : ReDim TempAcParentCode(TotAcSub) : ReDim TempAcGSTCode(TotAcSub) : ReDim TempAcOpBal(TotAcSub)
            ReDim SortArray(TotAcSub)
            For SortSub = 1 To TotAcSub
                TempAcUID(SortSub) = AcUID(SortSub) : TempAcCode(SortSub) = AcCode(SortSub) : TempAcName(SortSub) = AcName(SortSub) : TempAcType(SortSub) = AcType(SortSub)
                Try
                    ' AcSubType is not grown by CFL_UpdateCFlowAccountArray. An index past its
                    ' bound raises an error that is caught, leaving this copy empty.
                    TempAcSubType(SortSub) = AcSubType(SortSub)
                Catch ex As Exception
                End Try
                TempAcLevel(SortSub) = AcLevel(SortSub) : TempAcParentCode(SortSub) = AcParentCode(SortSub) : TempAcGSTCode(SortSub) = TempAcGSTCode(SortSub) : TempAcOpBal(SortSub) = TempAcOpBal(SortSub)
                sCrtAcNbr = AcCode(SortSub)
                sXSub = SortSub
                SortArray(SortSub) = Space(SortLen)
                Mid$(SortArray(SortSub), 1, 6) = sCrtAcNbr
                Mid$(SortArray(SortSub), 7, 4) = sXSub
            Next

            QSort(SortArray, 1, TotAcSub, sSortOrder) 'sSortOrder = "A"
            ReDim AcUID(TotAcSub) : ReDim AcCode(TotAcSub) : ReDim AcName(TotAcSub) : ReDim AcType(TotAcSub) : ReDim AcSubType(TotAcSub)
            ReDim AcLevel(TotAcSub) : ReDim AcClassType(TotAcSub) : ReDim AcParentCode(TotAcSub) : ReDim AcGSTCode(TotAcSub) : ReDim AcOpBal(TotAcSub)
            For SortSub = 1 To TotAcSub
                AcSub = Val(Mid$(SortArray(SortSub), 7))
                AcUID(SortSub) = TempAcUID(AcSub) : AcCode(SortSub) = TempAcCode(AcSub) : AcName(SortSub) = TempAcName(AcSub) : AcType(SortSub) = TempAcType(AcSub) : AcSubType(SortSub) = TempAcSubType(AcSub)
                AcLevel(SortSub) = TempAcLevel(AcSub) : AcParentCode(SortSub) = TempAcParentCode(AcSub) : AcGSTCode(SortSub) = TempAcGSTCode(AcSub) : AcOpBal(SortSub) = TempAcOpBal(AcSub)
            Next
        End If
        AccountsLoadedByID = True

        'Get Account Balances
        'Get Account Budgets
        'Calibrate array sizes
        ReDim AcOpBal(MaxAcSub)

        ' Together with the ReDim of AcOpBal just above, these ReDims without Preserve clear all
        ' report figure arrays. Every actual and budget must therefore be loaded after this point.
        ReDim RptAcSub(MaxAcSub)

        ReDim RptLastMth(MaxAcSub)
        ReDim RptLastYtd(MaxAcSub)
        ReDim RptLastAnn(MaxAcSub)
        ReDim RptActPd(MaxAcSub)
        ReDim RptBgtPd(MaxAcSub)
        ReDim RptActYtd(MaxAcSub)
        ReDim RptBgtYtd(MaxAcSub)
        ReDim RptBgtTot(MaxAcSub)
        ReDim RptAct12Mths(12, MaxAcSub)
        ReDim RptBgt12Mths(12, MaxAcSub)

        ReDim SortArray(MaxAcSub)

        MaxArySub = 0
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
        ReDim AryLineMemo(MaxArySub)
        ReDim AryCatgyUID(MaxArySub)
        ReDim AryJobUID(MaxArySub)
        ReDim AryTaxReportingMthd(MaxArySub)

        'Get transaction History
        'Cash Basis reporting now read and kept in arrays 

        'Calibrate the Transaction arrays to find all accounts
        For AcSub = 1 To TotAcSub
            ' RptAcSub is all zero at this point, so each account is appended in order and
            ' RptAcSub(n) = n for n = 1 to TotAcSub. The selection loop below relies on this when
            ' it indexes the figure arrays by AcSub.
            RptAcSub(AcSub) = 0 'Flag as being not printed
            CFLOW_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)
        Next


        If Preferences.NoAccountIndents Then
            sAcInDent = ""
        Else
            sAcInDent = Space(3)
        End If

        If PrintAcNbrs Then
            AcNameLen = 25
        Else
            AcNameLen = 25
        End If

        BodyFont = 7
        NbrWdth = 11

        Gap = 4
        If Not PrintAcNbrs Then Gap = Gap + 1

        ' Page line counts by font size are set only while PTLines is still 0. RptLines then takes
        ' the landscape count.
        If PTLines = 0 Then
            If BodyFont = 7 Then PTLines = 80 : LSLines = 63
            If BodyFont = 8 Then PTLines = 75 : LSLines = 58
            If BodyFont = 9 Then PTLines = 70 : LSLines = 53
            If BodyFont = 10 Then PTLines = 65 : LSLines = 48
            If BodyFont = 11 Then PTLines = 60 : LSLines = 43
            If BodyFont = 12 Then PTLines = 55 : LSLines = 38
        End If
        RptLines = LSLines

        PrnOrient = 2 'Landscape

        ' Actuals are read only when the column type includes A. In cash-basis mode the item list
        ' must be loaded first, and the item read is repeated while it reports a time-out.
        If sColType = "A" Or sColType = "AB" Then

            'Get Account Balances and add to Budget figures
            'so figures are only output once
            For FileNbr = 1 To FilesFound
                Okay = False
                If ConsolidateFiles = False Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else
                    If AryTBItemSelected(FileNbr) = -1 Then
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    CFlow_SetCredentials()

                    If CashBasis Then
                        InventoryOnly = False
                        If FullItemsHaveBeenRead = False Then
                            Do
                                ReadItemsByID(MaxItemSub, TotItemSub)
                                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
                                If Not TimeOutError Then Exit Do
                            Loop
                        End If
                        GetActualsforLastYear = False 'Do not get balance sheet acs
                        ReDim AryAcSrcID(TotRptSub)
                        sArrayType = "A"
                        ReadAPITableTrans(TotArySub)
                        If EscapeKeyPressed Then Exit Sub
                    Else
                        CFlow_ReadTransactions()
                    End If
                End If
            Next

        End If


        'External G/L Budgets Read if requested
        'Normally only read for Cash Basis
        If GLBudgetFileRqd And (sColType = "B" Or sColType = "AB") Then
            'Read External file if requested / relevant
            CFLOW_ReadExcelGLBudget()
            ' FileOkay is left false when the sheet is missing, has no heading row, matches no
            ' account, or the user declines to continue.
            If Not FileOkay Then Exit Sub
        End If

        'Get G/L Budget Figures
        If Not GLBudgetFileRqd Then
            ' An external budget sheet replaces the ledger budgets, so this ledger read runs only
            ' when no sheet is required.
            For FileNbr = 1 To FilesFound
                Okay = False
                If ConsolidateFiles = False Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else
                    If AryTBItemSelected(FileNbr) = -1 Then
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    CFlow_SetCredentials()
                    If sColType = "B" Or sColType = "AB" Then ReportTRDAC.TRD_ReadBudgetFigs(AcCode, AcName, AcType, TotAcSub, sStartYMD, sEndYMD, sODBCFromDate, sODBCToDate, AryAcSub, TotRptSub, RptBgt12Mths)
                End If
            Next
        End If
        APIDataFile = Original_APIDataFile

        'Check Budget test figures - allows for null option
        TotV = RptBgt12Mths(7, 5)

        ' The report continues only if some row has a non-zero actual or budget in any month.
        FoundFigures = 0
        For iSub = 1 To TotRptSub
            TempTot = 0
            For I = 1 To 12
                TempTot = TempTot + RptAct12Mths(I, iSub)
                TempTot = TempTot + RptBgt12Mths(I, iSub)
            Next
            If TempTot <> 0 Then FoundFigures = True
        Next

        If Not FoundFigures Then
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup() : Exit Sub
        End If


        'remove 9000 entries if Cash Basis reports selected
        ReDim SortArray(TotRptSub)
        ' Sort key for the print pass: flag in character 1, account code in characters 2 to 7,
        ' report row from character 8. Example: flag "1", code "6-1200" and row 42 give "16-120042
        ' ". Flag "9" records sort after every flag "1" record.
        SortLen = 12
        TotSortRecs = 0

        'EA83+ and CS30+ there is the option to post sales to 8000 not 7000
        'so for GST reporting these payee groups have to be included
        If Not LinkedAccountsRead Then ReadLinkedAccounts()

        For ArySub = 1 To TotRptSub

            AcSub = RptAcSub(ArySub)

            'Put conditions to exlcude account
            Okay = True
            sCrtAcCode = AcCode(AcSub)

            'Load Array so RCA and PCA are skipped from printing ...
            If sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode Then Okay = False
            If sCrtAcCode = CompanyInfo.LinkedPayablesAcCode Then Okay = False

            If UsingForeignCurrency Then
                CheckControlAcs()
                If LinkedAc Or ExchAdjAc Then Okay = False

                For I = 1 To TotExchSub
                    If AryExchAcCode(I) = sCrtAcCode Then
                        Okay = False : Exit For
                    End If
                Next
            End If 'End Foreign Checks

            TempTot = 0
            For I = 1 To 12
                TempTot = TempTot + RptAct12Mths(I, AcSub)
                TempTot = TempTot + RptBgt12Mths(I, AcSub)
            Next

            ' Detail accounts with no figures are dropped. Header accounts stay so the hierarchy
            ' and its totals can still be printed.
            If TempTot = 0 And AcType(AcSub) = "D" Then Okay = False

            If AcType(AcSub) = "B" Then Okay = False

            If AcSubClassification(AcSub) = "CC" Then Okay = False

            If Okay Then 'Print account


                '8000 prints after 7000
                'Change to 700, 701, 8000, 7240 , 7241, (include 7246 for GPs)
                'Need to replace 8000 with Z9999 then sort

                sXCode = AcCode(AcSub)
                sSortFlag = "1"

                ' For this one serial number, codes 9-8000 to 9-8999 get flag "9". They sort last
                ' and are printed after an interim Surplus/Deficit line.
                If CompanySerialNumber = "641019003510" Then
                    If sXCode >= "9-8000" And sXCode <= "9-8999" Then sSortFlag = "9"
                End If
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                sXArySub = ArySub

                TotSortRecs = TotSortRecs + 1
                SortArray(TotSortRecs) = Space(SortLen)

                Mid$(SortArray(TotSortRecs), 1, 1) = sSortFlag
                Mid$(SortArray(TotSortRecs), 2, 6) = sXCode
                Mid$(SortArray(TotSortRecs), 8, 5) = sXArySub

            End If 'Print output

        Next

        QSort(SortArray, 1, TotSortRecs, sSortOrder)


        If PrintToFile Then

            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            'Get Output File Name
            PrintToPrinter = False
            PrintToFile = True

            If ExitOkay Then
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            OpenExcelFile(XLAPP, XLWB, XLWS, "L")

            XLRow = 1

            'Column headings are called from inside the header process
            ExcelFile = True
            ShowPrtDialog = False

        End If


        FirstBgtMth = 0
        ' Number of months from StartMonth to the last month of the current period, wrapping over
        ' the year end. Example: StartMonth 7 and LstMthPd 3 give -3, plus 12 = 9 months (7 to 12,
        ' then 1 to 3).
        NbrActuals = (LstMthPd - StartMonth) + 1
        If NbrActuals < 1 Then NbrActuals = NbrActuals + 12

        'print work forward if required
        'only print work forward for month of input
        If NbrActuals < 12 Then
            FirstBgtMth = LstMthPd + 1
            If FirstBgtMth = 13 Then FirstBgtMth = 1
        End If

        ' sMonthTypes is indexed by calendar month. For AB the first NbrActuals months from
        ' StartMonth are actuals and the rest are budget. Example: StartMonth 7 and NbrActuals 9
        ' give "AAABBBAAAAAA".
        If sColType = "AB" Then
            sMonthTypes = "BBBBBBBBBBBB"
            MthNbr = StartMonth - 1
            For I = 1 To 12
                If I > NbrActuals Then Exit For
                MthNbr = MthNbr + 1 : If MthNbr = 13 Then MthNbr = 1
                Mid$(sMonthTypes, MthNbr, 1) = "A"
            Next
        ElseIf sColType = "A" Then
            sMonthTypes = "AAAAAAAAAAAA"
        ElseIf sColType = "B" Then
            sMonthTypes = "BBBBBBBBBBBB"
        End If

        'Set Column range for Total column
        If ExcelFile Then
            ' The total column sits just after the last month column. AB always has 12 months:
            ' months C to N with the total in O when account numbers are shown, or B to M with the
            ' total in N without them. Otherwise the letter is NbrActuals + 3 (or + 2). Example: 9
            ' months with account numbers fill C to K and put the total in L.
            sX = "ABCDEFGHIJKLMNO"
            If PrintAcNbrs Then
                AcNameCol = "B"
                sFirstCol = "C" 'First Month Column
                If sColType = "AB" Then
                    sTotalCol = "O"
                Else
                    iNbr = NbrActuals + 3
                    sTotalCol = Mid$(sX, iNbr, 1)
                End If
            Else
                AcNameCol = "A"
                sFirstCol = "B" 'First Month Column
                If sColType = "AB" Then
                    sTotalCol = "N"
                Else
                    iNbr = NbrActuals + 2
                    sTotalCol = Mid$(sX, iNbr, 1)
                End If
            End If
        End If

        'Printing loop
        For SortSub = 1 To TotSortRecs

            If PrintToFile And ExcelFile And Not ProgressShowing Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotRptSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show() : ProgressShowing = True
            End If

            ' Account level changes drive the totals. Moving back up a level closes the lower
            ' levels with PrintTotals before the new account is added. A header or new code at the
            ' same or a deeper level closes the open group first.
            PrintAccount = 0
            ' The report row is read from the last five characters of the sort key. Val ignores
            ' the trailing spaces.
            NextAc = Val(Right$(SortArray(SortSub), 5))
            AcSub = RptAcSub(NextAc)
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)
            sCrtLD = Left(sCrtAcNbr, 1)

            sSortFlag = Left$(SortArray(SortSub), 1)
            'Check if just passing into SBL
            If sSortFlag = "9" Then
                If sLastLD <> "" Then 'Print Surplus/Deficit 
                    If sLastSortFlag = "1" Then
                        sCrtLD = "P" : CrtAcLevel = 1 : PrintTotals() : SurplusPrinted = True : SurplusDone = False
                    End If
                End If
                sLastSortFlag = "9"
            End If

            'Print only Balance Sheet headers
            If sCrtLD < "4" And InStr(BPFlag, "B") = 0 Then GoTo LoopEng
            If sCrtLD > "3" And InStr(BPFlag, "P") = 0 Then GoTo LoopEng

            If CrtAcLevel < LastAcLevel Then 'Change in account level up or down a level
                If SurplusPrinted Then
                Else
                    PrintTotals()
                End If
                ClearForward()

                sCrtAcNbr = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtAcType = AcType(AcSub)

                If sCrtAcType <> "H" Then ProcessAccount()
            End If

            If CrtAcLevel = LastAcLevel Then 'Change in account level at same level

                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals()
                    End If
                    ClearForward()
                End If

                If sCrtAcType <> "H" Then ProcessAccount()
            End If

            If CrtAcLevel > LastAcLevel Then 'Change in account level down
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals()
                    End If
                    ClearForward()
                End If

                If sCrtAcType <> "H" Then ProcessAccount()
            End If


            ' A header is not printed when met. Its name is kept in HdgName and flagged waiting,
            ' so ProcessAccount prints it only once a detail account beneath it has figures.
            If sCrtAcType = "H" Then
                HdgName(CrtAcLevel) = sCrtAcName 'Save Account Name
                HdgWaiting(CrtAcLevel) = -1
                ClearForward()
            End If

            sLastAcType = Left(sCrtAcNbr, 1)
            sLastAcNbr = sCrtAcNbr
            LastAcLevel = CrtAcLevel
            sLastLD = sCrtLD
            sLastSortFlag = sSortFlag
            ' Cleared here so only the first account after an interim surplus skips PrintTotals.
            SurplusPrinted = False

LoopEng:

            ' ProcessAccount sets PrintAccount only when the account has figures. Accounts deeper
            ' than PrintLevel still add to the totals but get no line of their own.
            If PrintAccount Then
                If Not CrtAcLevel > PrintLevel Then PrintReport()
            End If

            If PrtCancelled Then Exit For

            If PrintToFile And ExcelFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If

        Next

        If Not PrtCancelled Then
            If SomethingPrinted Then
                If sLastLD <> "" Then

                    'Assets,Libilities, Equity
                    If sLastSortFlag = "1" Then
                        ' Closes the last open group. The second call, with sCrtLD "P", prints the
                        ' Surplus/Deficit line and, if requested, the running balance.
                        PrintTotals() : sCrtLD = "P" : CrtAcLevel = 1 : sCrtAcType = ""
                        PrintTotals()
                        If Not SurplusDone Then
                        End If
                    End If

                    'Print Surplus/Deficit if previously printed
                    'occurs only if 600 accounts have been printed
                    If sLastSortFlag = "9" Then
                        ' SkipLevelOne and SBLFinal make this closing pass omit the level-1 total
                        ' of the flag "9" section and label the line as the final surplus.
                        PrintTotals() : sCrtLD = "P" : CrtAcLevel = 1 : SkipLevelOne = True : SBLFinal = True : sCrtAcType = ""
                        PrintTotals()
                        If Not SurplusDone Then
                        End If
                    End If
                End If
            Else ' Nothing printed
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Adds the current account's figures to the open totals of every level above it and to
    ''' GroupTot, then prints any waiting headings. NextAc is the report row used to index the
    ''' figure arrays; MthNbr is the calendar month and iNbr the column position.
    ''' </summary>
    Private Sub ProcessAccount()

        'Get account balance and budget figures
        TempTot = 0
        For I = 1 To 12
            TempTot = TempTot + RptAct12Mths(I, NextAc) : TempTot = TempTot + RptBgt12Mths(I, NextAc)
            TotV = RptBgt12Mths(I, NextAc)
        Next


        If TempTot <> 0 Then

            PrintAccount = True

            MthNbr = StartMonth - 1
            TotV = 0
            For iNbr = 1 To 12
                ' For A or B alone only NbrActuals columns exist, while AB always has 12.
                If sColType <> "AB" And iNbr > NbrActuals Then Exit For
                MthNbr = MthNbr + 1
                If MthNbr = 13 Then MthNbr = 1

                'Add to Total lower level accounts 
                If TotalLine = 0 And SubTotLine = 0 Then
                    'but should be a minimum of 13 columns created 0)
                    'if there is already a figure in Sum account
                    GetColType(sColType, sThisCol, sThisMth, sMonthTypes, MthNbr)
                    If sThisCol = "A" Then V = RptAct12Mths(MthNbr, NextAc)
                    If sThisCol = "B" Then V = RptBgt12Mths(MthNbr, NextAc)

                    ' Example: a level-3 account adds to SubTot levels 1 and 2, while a level-1
                    ' account adds only to GroupTot.
                    For Level = 1 To (CrtAcLevel - 1)
                        SubTot(Level, iNbr) = SubTot(Level, iNbr) + V
                    Next
                    GroupTot(iNbr) = GroupTot(iNbr) + V
                End If

                TotV = TotV + V
            Next

            If TotalLine = 0 And SubTotLine = 0 Then
                For Level = 1 To (CrtAcLevel - 1)
                    SubTot(Level, 13) = SubTot(Level, 13) + TotV
                Next
                GroupTot(13) = GroupTot(13) + TotV
            End If


            'Flag that something has been printed in the Level
            For Level = (CrtAcLevel - 1) To 1 Step -1
                ' Counts one more line item at each level above the account. PrintTotals uses
                ' these counts to decide whether a total line is printed.
                HdgLineItems(Level) = HdgLineItems(Level) + 1
            Next

            'CrtAcLevel
            For Level = CrtAcLevel + 1 To 3
                ' Clears the counts for levels below the account so a new branch starts from zero.
                HdgLineItems(Level) = 0
            Next

            'Print Totals if required - at levels below print
            If CrtAcLevel > 1 Then
                For Level = 1 To (CrtAcLevel - 1)
                    'Print on any previously printed Heading with waiting flag beneath current
                    If HdgWaiting(Level) Then
                        ' Waiting headings print only above PrintLevel. The flag is cleared either
                        ' way, so each heading is handled once.
                        CrtAcLevel = Level
                        sCrtAcName = HdgName(Level)
                        sCrtAcType = "H"
                        If CrtAcLevel < PrintLevel Then PrintReport()
                        HdgWaiting(Level) = 0
                    End If
                Next
            End If

            ' Restores the current account's fields, which printing the waiting headings
            ' overwrote.
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)

        End If

    End Sub

    ''' <summary>
    ''' Writes one worksheet line: an account, heading, subtotal, GP/OP, surplus or balance line.
    ''' Nothing is written when the name is empty or the level is deeper than PrintLevel. TotalLine
    ''' is cleared on exit, so each total marker applies to one line only.
    ''' </summary>
    Private Sub PrintReport()

        'Check if should be printing account 
        'and print if required
        'Will always print higher level totals for each lower levelL1 L2 L3 L4...
        'unless user chooses to print none (ie only last or detail levels)

        'Subrtoutine used to print standard lines 
        'Or Subtotals like GP, OP, Net P/L
        'May also be used to print Surplus P/L

        If sCrtAcName = "" Then Exit Sub

        If NeedHdg Or NewPage Then DoNewPage()
        If PrtCancelled Then Exit Sub

        ' In Demo run mode, output stops after 30 lines or rows and sCeasePrinting is written
        ' instead.
        If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Clearwater Then
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
            PrtCancelled = True
            Finished = True
            Exit Sub
        End If

        If CrtAcLevel <= PrintLevel Then
            'Line between groups of detail 
            'Only all occurs when not printing subtotals
            'draw a line between detail 
            'ie Telcom/salarie under Expenses
            If PrintLevel > 1 And (TotalLine >= 1 And TotalLine <= 9) Then
                'Level one group
                If CrtAcLevel < PrintLevel And (HdgLineItems(CrtAcLevel) > 1 Or sCrtLD <> sLastLD) Then
                    If ExcelFile Then DrawExcelLine()
                End If
            End If

            'Line before each Surplus/Deficit Heading
            If TotalLine = 10 And Left$(sCrtAcName, 7) <> "Balance" Then
                If ExcelFile Then DrawExcelLine()
            End If

            'PrintAcNbr
            If PrintAcNbrs And sCrtAcType <> "H" And TotalLine = 0 Then
                ' The leading apostrophe makes Excel keep the code as text rather than read it as
                ' a number or date.
                XLWS.Cells(XLRow, "A").Value = "'" & sCrtAcNbr
            End If

            'print major heading in BOLD for Level 1
            If sCrtAcType = "H" And CrtAcLevel = 1 Then
                XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
            End If

            'Indentation in 3 spaces for detail and lower levels
            'Cash Basis Option to be programmed
            If CrtAcLevel = 1 Then sInDent = ""
            If CrtAcLevel = 2 Then sInDent = sAcInDent
            If CrtAcLevel = 3 Then sInDent = sAcInDent + sAcInDent
            If CrtAcLevel = 4 Then sInDent = sAcInDent + sAcInDent + sAcInDent

            sX = sCrtAcName

            'Bold for Level 1 AND Total for major lines ie GP, OP, Net Pft = 10
            If TotalLine = 10 Or CrtAcLevel = 1 Then
                XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
            End If


            XLWS.Cells(XLRow, AcNameCol).Value = sX

            'Heading for a Summary Account
            'Only print the heading if there is an account printed after ...
            If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then
                ' A heading above PrintLevel takes one row without figures.
                XLRow = XLRow + 1 : TotLines = TotLines + 1
            Else
                If CrtAcLevel = 1 Then
                    'Blank Line between TB Levels 1 and 2 and BS 
                    'Commented out for Summary Report        
                End If

                If TotalLine > 0 And PrintToFile Then
                    If sTotalType = "P" Then
                        XLWS.Range(XLWS.Cells(XLRow, sFirstCol), XLWS.Cells(XLRow, sTotalCol)).NumberFormat = "$#,##0"
                    Else
                        XLWS.Range(XLWS.Cells(XLRow, sFirstCol), XLWS.Cells(XLRow, sTotalCol)).NumberFormat = "#,##0"
                    End If
                End If


                'Loop through selected columns
                'for each column type A order actuals for instance 
                '   work out the Month Name and get the column value
                '   add new Column as an extra column 
                'then do for the next column type 
                'Make balancing Total column only


                'Set first Month back one
                MthNbr = StartMonth - 1
                TotV = 0
                ' The Else binds to the inner If, so XLCol is set only when ExcelFile is true. It
                ' starts one column left of the first month column because it is advanced before
                ' each write.
                If ExcelFile Then If PrintAcNbrs Then XLCol = 2 Else XLCol = 1

                For iNbr = 1 To 12

                    If sColType <> "AB" And iNbr > NbrActuals Then Exit For 'No more columns
                    MthNbr = MthNbr + 1 'New Month
                    If MthNbr = 13 Then MthNbr = 1 'Roll End of Year

                    'sThisCol = A or B
                    'Next Col Set = A or Actuals if column type = A or AB, B or Budget if column type B
                    If TotalLine = 0 And SubTotLine = 0 Then
                        If sCrtAcType = "D" Then
                            'Only print totals when necessary 
                            'but should be a minimum of 13 columns created 0
                            'if there is already a figure in Sum account
                            GetColType(sColType, sThisCol, sThisMth, sMonthTypes, MthNbr)

                            If sThisCol = "A" Then V = RptAct12Mths(MthNbr, NextAc)
                            If sThisCol = "B" Then V = RptBgt12Mths(MthNbr, NextAc)
                        Else
                            ' Header rows take their figures from SubTot by column position, not
                            ' from the account arrays.
                            V = SubTot(CrtAcLevel, iNbr) 'Print Sub Totals for Level
                        End If
                    Else
                        'Actuals for a Gross Profit line ...
                        'Print GP
                        V = SubTot(CrtAcLevel, iNbr) 'Print Sub Totals for Level
                    End If

                    FmtStr = Str(V)

                    'Set decimal places ...
                    If sTotalType = "P" Then FmtDlsn = True Else FmtDlsn = False

                    'Print value
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)

                    ' With SpacesforZeroValues set, zero cells are left blank after formatting.
                    If V = 0 And SpacesforZeroValues Then FmtStr = ""

                    XLCol = XLCol + 1
                    XLWS.Cells(XLRow, XLCol).Value = FmtStr

                    TotV = TotV + V

                Next

                'Posting to total column
                FmtStr = Str(TotV)
                FmtDlsn = False

                'For B port accounts - only print YTD column 
                If sTotalType = "P" Then
                    ' Surplus lines carry the year total from SubTot(1, 13). Other profit-type
                    ' lines, such as the Balance line, show column 12, the closing figure.
                    If Left$(sCrtAcName, 7) = "Surplus" Then
                        FmtStr = Str(SubTot(1, 13)) 'Year to date on last line
                    Else
                        FmtStr = Str(SubTot(1, 12))
                    End If
                    FmtDlsn = True
                End If
                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)

                XLCol = XLCol + 1

                'Amend for Balance
                If sTotalType = "P" And Left$(sCrtAcName, 7) = "Balance" Then
                    ' A running balance cannot be summed across months, so the Balance line gets
                    ' its closing value. Every other row gets a SUM formula over its month cells.
                    ' Example: a total in column 15 on row 5 gives "=SUM(C5:N5)".
                    sX = FmtStr
                Else
                    sMthLtr = Mid$("ABCDEFGHIJKLMNO", XLCol - 1, 1)
                    sX = "=SUM(" & sFirstCol & XLRow & ":" & sMthLtr & XLRow & ")"
                End If

                XLWS.Cells(XLRow, XLCol).Value = sX

                ' Tracks the first and last rows written under each open level.
                If XLFstRow(CrtAcLevel - 1) = 0 Then XLFstRow(CrtAcLevel - 1) = XLRow
                For Level = (CrtAcLevel - 1) To 1 Step -1
                    XLLstRow(Level) = XLRow
                Next

                XLRow = XLRow + 1

                ' XLRow has already advanced, so these keep the row following each section's
                ' level-1 line.
                If PrintToFile And ExcelFile Then
                    If CrtAcLevel = 1 Then
                        If sLastLD = "1" Then AssRow = XLRow
                        If sLastLD = "2" Then LibRow = XLRow
                        If sLastLD = "3" Then EquRow = XLRow
                        If sLastLD = "4" Then IncRow = XLRow
                        If sLastLD = "5" Then COSRow = XLRow
                        If sLastLD = "6" Then ExpRow = XLRow
                        If sLastLD = "8" Then OIncRow = XLRow
                        If sLastLD = "9" Then OExpRow = XLRow
                    End If
                End If

                SomethingPrinted = True

                SubTotLine = 0 'Derived 'Totals only
                ' While SubTotLine is set, ProcessAccount does not accumulate and PrintReport
                ' reads its figures from SubTot.
                If InStr(sCrtAcName, "Gross Profit") Then SubTotLine = True
                If InStr(sCrtAcName, "Operating Profit") Then SubTotLine = True

                If TotalLine = 10 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = False

                'Account totals on the top of the BS not pushed to Total column
                If sTotalType = "P" And TotalLine = 10 And Left$(sCrtAcName, 7) <> "Balance" Then
                    If ExcelFile Then NoColour = True : DrawExcelLine()
                End If


                ' Adds a blank row after total lines and after lines above PrintLevel.
                If (PrintLevel > 2 And TotalLine > 0) Or (PrintLevel < 3 And CrtAcLevel < PrintLevel) Or TotalLine = 10 Then
                    XLRow = XLRow + 1 : TotLines = TotLines + 1
                End If

            End If

        End If

        TotalLine = 0

    End Sub

    ''' <summary>
    ''' Adds one journal amount to the actuals for its account and calendar month. Nothing is added
    ''' when the code is not in AcCode or its leading digit is not a known section.
    ''' </summary>
    Sub LoadCFlowValues(ByRef sXDate As String, ByRef AmountV As Decimal, ByRef RptAct12Mths As Decimal(,))

        ' BinarySearch needs AcCode in ascending order. The DisplayID ordering of the account read
        ' and the consolidated sort provide that order.
        AcSub = 0

        ' This local hides the module's AcType array inside this sub.
        Dim AcType As Short
        Dim sAcNbr As String = ""

        'See if the Account is supplied with PAyee Journal
        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

        If AcSub > 0 Then
            sAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)

        Else
            'Put risk control to capture invalid account codes
        End If


        If AcSub = 0 Then Exit Sub 'Skip if no account code found 

        GetAccountType(sAcNbr, AcType)

        'Cash Basis now read into arrays
        If AcType > 0 Then

            CFLOW_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)

            If AcSub > 0 Then

                'only add once - when set search for the correct Array position
                'Check, added via GL attachment code and link to file
                If WinDateFormat = "DMY" Then
                    ' The month position depends on WinDateFormat: dd/mm/yyyy uses characters 4
                    ' and 5, and mm/dd/yyyy uses characters 1 and 2.
                    M = Val(Mid$(sXDate, 4, 2))
                Else
                    M = Val(Mid$(sXDate, 1, 2))
                End If

                ' Indexed by calendar month, so the same month of two different years would add
                ' together. The 12-month range check on entry keeps the range inside one year of
                ' slots.
                RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) + AmountV

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns in RptSub the report row that maps to AcSub, appending a new row when none matches.
    ''' RptAcSub must have room for TotRptSub + 1 entries. An index error during the search is
    ''' treated as not found.
    ''' </summary>
    Sub CFLOW_FindArrayPosition(ByRef AcSub As Short, ByRef RptAcSub As Short(), ByRef RptSub As Short, ByRef TotRptSub As Short)
        'Find the non-zero RptAcSub entry for balancesheet_datatransfer array to use

        RptSub = 0
        For I = 1 To TotRptSub 'Reporting Array

            Try
                If RptAcSub(I) = AcSub Then
                    RptSub = I
                    Exit For
                End If
            Catch ex As Exception
                RptSub = 0
            End Try

        Next

        'Add account to file if not found
        If RptSub = 0 Then
            TotRptSub = TotRptSub + 1
            If TotRptSub > MaxRptSub Then N = 0
            RptSub = TotRptSub
            RptAcSub(TotRptSub) = AcSub
        End If
    End Sub

    ''' <summary>
    ''' Adds the account staged in Ac to the Ac* arrays unless its code is already present, growing
    ''' the arrays in steps of 100. When a code repeats, the first entry is kept.
    ''' </summary>
    Public Sub CFL_UpdateCFlowAccountArray(ByRef Heading As String(), ByRef sGroupName As String(), ByRef sAcSubClass As String, ByRef TotAcSub As Short, ByRef MaxAcSub As Short, ByRef RptAcSub As Short(), ByRef AryAcSrcID As String(), ByRef RptAct12Mths As Decimal(,), ByRef RptBgt12Mths As Decimal(,), ByRef RptBgtTot As Decimal(), ByRef RptLastMth As Decimal(), ByRef RptLastYtd As Decimal(), ByRef RptLastAnn As Decimal(), ByRef RptActPd As Decimal(), ByRef RptActYtd As Decimal())

        'Set up hierarchy starting at Level 0 so that always combine for Partnership
        'maybe in time ...
        'B/S and P/L will have headings for everything at each level
        'so that user can print to a combined level easily. So if B/S prints at level 1 only
        'Level 2 or 3 totals will still be added to the appropriate level 0 total and can be fully printed.
        'Level 2...x accounts will be flagged at the head of the document with a warning/error listing 
        'the answer being FULL DETAILE or SUMMARY LEVEL 2 or 3 etc. The tool instead of destroying the detail
        'then offers another piece of reporting information.

        AcSub = 0

        'Has account been added ?
        For I = 1 To TotAcSub
            'should be same index 
            If AcCode(I) = Ac.Code Then
                AcSub = I
                Exit For
            End If
        Next

        'Add Account if it does not exist (AcName: GSTCode holds current GST on file)
        'Increment extra details if extra fields added to the account file
        If AcSub = 0 Then

            'Add Account
            'get the next spare row in the array
            TotAcSub = TotAcSub + 1

            'Resize array if needed
            If TotAcSub > MaxAcSub Then

                MaxAcSub = MaxAcSub + 100
                ReDim Preserve AcUID(MaxAcSub)
                ReDim Preserve AcCode(MaxAcSub)
                ReDim Preserve AcName(MaxAcSub)
                ReDim Preserve AcType(MaxAcSub)
                ReDim Preserve AcLevel(MaxAcSub)
                ReDim Preserve AcClassType(MaxAcSub)
                ReDim Preserve AcParentCode(MaxAcSub)
                ReDim Preserve AcSubClassification(MaxAcSub)
                ' Unlike the arrays above, these are resized without Preserve and start empty. All
                ' accounts must therefore be read before any figures are loaded.
                ReDim RptAcSub(MaxAcSub)
                ReDim AryAcSrcID(MaxAcSub)
                ReDim RptAct12Mths(12, MaxAcSub)
                ReDim RptBgt12Mths(12, MaxAcSub)
                ReDim RptBgtTot(MaxAcSub)
                ReDim RptLastMth(MaxAcSub)
                ReDim RptLastYtd(MaxAcSub)
                ReDim RptLastAnn(MaxAcSub)
                ReDim RptActPd(MaxAcSub)
                ReDim RptActYtd(MaxAcSub)
                'Set array bound for non-account tran columns
                MaxArySub = MaxAcSub
            End If


            AcUID(TotAcSub) = Ac.UID
            AcCode(TotAcSub) = Ac.Code
            AcName(TotAcSub) = Ac.Name
            AcType(TotAcSub) = Ac.Type
            AcLevel(TotAcSub) = Ac.Level
            AcParentCode(TotAcSub) = Ac.ParentCode
            AcSubClassification(TotAcSub) = sAcSubClass

            RptAcSub(TotAcSub) = 0 'Flagged - searched for when identified

            AryAcSrcID(TotAcSub) = 0

            ' The code is appended to AryExchAcCode, which grows in steps of 20. The selection
            ' loop skips any account whose code is listed there.
            If sExchAcCode <> "" Then
                TotExchSub = TotExchSub + 1
                If TotExchSub > MaxExchSub Then
                    MaxExchSub = MaxExchSub + 20
                    ReDim Preserve AryExchAcCode(MaxExchSub)
                End If
                AryExchAcCode(TotExchSub) = sExchAcCode
            End If

            ' A code ending in "0000", such as "4-0000", renames the section heading for its
            ' leading digit with that account's name.
            If Right$(AcCode(TotAcSub), 4) = "0000" Then
                If sCrtLD = "1" Then
                    Heading(1) = AcName(TotAcSub)
                    sGroupName(1) = AcName(TotAcSub)
                End If
                If sCrtLD = "2" Then
                    Heading(2) = AcName(TotAcSub)
                    sGroupName(2) = AcName(TotAcSub)
                End If
                If sCrtLD = "3" Then
                    Heading(3) = AcName(TotAcSub)
                    sGroupName(3) = AcName(TotAcSub)
                End If

                If sCrtLD = "4" Then
                    Heading(4) = AcName(TotAcSub)
                    sGroupName(4) = AcName(TotAcSub)
                End If
                If sCrtLD = "5" Then
                    Heading(5) = AcName(TotAcSub)
                    sGroupName(5) = AcName(TotAcSub)
                End If
                If sCrtLD = "6" Then
                    Heading(6) = AcName(TotAcSub)
                    sGroupName(6) = AcName(TotAcSub)
                End If
                If sCrtLD = "8" Then
                    Heading(8) = AcName(TotAcSub)
                    sGroupName(8) = AcName(TotAcSub)
                End If
                If sCrtLD = "9" Then
                    Heading(9) = AcName(TotAcSub)
                    sGroupName(9) = AcName(TotAcSub)
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Closes open groups from level 3 up to the current level, printing a total where one is
    ''' warranted, then clears them. On a change of section it also prints Gross Profit, Operating
    ''' Profit, Surplus/Deficit and the optional balance line.
    ''' </summary>
    Private Sub PrintTotals()


        'Loop through each level from here to the lowest level
        'printing the total for totalling levels
        'take the higher level total and subtract the lower total
        'That will ensure accounts totalled are consistent

        For TotallingLevel = 3 To CrtAcLevel Step -1

            If TotallingLevel > 0 Then 'Removed level 2 printing with 3
                TempTot = 0 'Check if Printing Balance sheet only
                ' Only the last assignment survives, so TempTot ends as the row total in column
                ' 13. A group whose row total is zero prints no total line.
                For I = 1 To 13
                    TempTot = SubTot(TotallingLevel, I)
                Next

                'Print Totals ..

                'Print Totals if there has been a group (like a Sum) or Detail account 
                'exists Do not print if Summary account present
                If HdgLineItems(TotallingLevel) > 1 _
                    Or TotallingLevel = PrintLevel _
                    Or sCrtLD <> sLastLD Then

                    If TempTot <> 0 Then

                        TotalLine = 0

                        If (HdgLineItems(TotallingLevel) > 1 And TotallingLevel <= PrintLevel) _
                            Or sCrtLD <> sLastLD _
                             Then
                            If sLastAcType = "1" Then TotalLine = 1
                            If sLastAcType = "2" Then TotalLine = 2
                            If sLastAcType = "3" Then TotalLine = 3
                            If sLastAcType = "4" Then TotalLine = 4
                            If sLastAcType = "5" Then TotalLine = 5
                            If sLastAcType = "6" Then TotalLine = 6
                            If sLastAcType = "8" Then TotalLine = 8
                            If sLastAcType = "9" Then TotalLine = 9
                        End If

                        If TotallingLevel <= PrintLevel Then

                            'Use the Totals if bigger than detail print
                            'Print totals for each totalling level
                            'accounts are not printed when they are detail accounts
                            'A summary account that prints can also print the account total
                            '   that ensures that the hierarchy is consistent with having the main account  
                            'account title appear in totals always
                            'Otherwise the new heading remains the same as only detail totals
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                If TotallingLevel < PrintLevel Then sX = "Total " Else sX = ""
                            End If

                            sCrtAcName = sX & HdgName(TotallingLevel)
                            XAcLevel = CrtAcLevel
                            CrtAcLevel = TotallingLevel
                            sCrtAcType = ""

                            'Level one is not printed for the sort flag 9 section when skipping
                            If TotallingLevel = 1 And sSortFlag = "9" And SkipLevelOne Then
                            Else
                                PrintReport()
                            End If

                            'Print Surplus only at the end of the B/S where Totalling level = 1
                            'and when resetting for the start of P/L after B/S
                            If TotallingLevel = 1 Then
                                ' Level-1 totals feed the profit lines with a sign set by section.
                                ' Income adds, while cost of sales and expenses subtract.
                                ' Liabilities and equity add to GrandTot and assets subtract.
                                ' Example: income 100, cost of sales 40 and expenses 30 give GP 60
                                ' and OP 30; other income 5 and other expense 2 bring the surplus
                                ' to 33.
                                For I = 1 To 13
                                    If sLastLD = "1" Then GrandTot(I) = GrandTot(I) - GroupTot(I)
                                    If sLastLD = "2" Then GrandTot(I) = GrandTot(I) + GroupTot(I)
                                    If sLastLD = "3" Then GrandTot(I) = GrandTot(I) + GroupTot(I)
                                    If sLastLD = "4" Then
                                        GrandTot(I) = GrandTot(I) + GroupTot(I)
                                        GPTotal(I) = GPTotal(I) + GroupTot(I)
                                        OPTotal(I) = OPTotal(I) + GroupTot(I)
                                    End If
                                    If sLastLD = "5" Then
                                        GrandTot(I) = GrandTot(I) - GroupTot(I)
                                        GPTotal(I) = GPTotal(I) - GroupTot(I)
                                        OPTotal(I) = OPTotal(I) - GroupTot(I)
                                    End If
                                    If sLastLD = "6" Then
                                        GrandTot(I) = GrandTot(I) - GroupTot(I)
                                        OPTotal(I) = OPTotal(I) - GroupTot(I)
                                    End If
                                    'Note Surplus not curently saved into the file - can be programmed
                                    If sLastLD = "8" Then
                                        GrandTot(I) = GrandTot(I) + GroupTot(I)
                                        ' Column 13 is left out, so these hold the sum of the
                                        ' months only.
                                        If I < 13 Then GrandTot8 = GrandTot8 + GroupTot(I)
                                    End If
                                    If sLastLD = "9" Then
                                        GrandTot(I) = GrandTot(I) - GroupTot(I)
                                        If I < 13 Then GrandTot9 = GrandTot9 + GroupTot(I)
                                    End If
                                Next
                            End If


                            CrtAcLevel = XAcLevel

                        End If
                    End If
                Else
                    'Blank if no detail has been printed
                    If HdgLineItems(TotallingLevel) > 0 And TotallingLevel < PrintLevel Then
                        XLRow = XLRow + 1
                    End If
                End If


                'Reinitialise totals in All cases where line has been processed
                For I = 1 To 13
                    SubTot(TotallingLevel, I) = 0
                Next

                HdgLineItems(TotallingLevel) = 0
            End If

        Next

        ' Runs when the section digit changes. Gross Profit prints before expenses (6). Operating
        ' Profit prints before other income (8), or before other expense (9) if it has not yet
        ' printed. The surplus prints when sCrtLD is "P".
        If sCrtLD <> sLastLD And sLastLD <> "" Then

            'Print Grosss Profit ...
            SubTotLine = 0 : If sCrtLD = "6" Then sCrtAcName = "Gross Profit" : sTotalType = "GP" : GPDone = True : SubTotLine = True : TotalLine = 10
            'Print Operation profit 
            If sCrtLD = "8" Then sCrtAcName = "Operating Profit" : sTotalType = "OP" : OPDone = True : SubTotLine = True : TotalLine = 10
            'Print Op Profit If not done
            If sCrtLD = "9" And Not OPDone Then sCrtAcName = "Operating Profit" : sTotalType = "OP" : SubTotLine = True : TotalLine = 10
            If sCrtLD = "P" Then
                If sSortFlag = "1" Then sCrtAcName = "Surplus/Deficit" : SurplusDone = True
                If sSortFlag = "9" Then
                    If SBLFinal Then sCrtAcName = "Final " & "Surplus/Deficit" : SurplusDone = True Else sCrtAcName = "Interim " & "Surplus/Deficit"
                End If
                sTotalType = "P" : SubTotLine = True : TotalLine = 10 : SurplusDone = True
            End If


            If sTotalType = "GP" Then
                If ExcelFile Then GPRow = XLRow
                For I = 1 To 13
                    SubTot(1, I) = GPTotal(I)
                Next
            End If

            If sTotalType = "OP" Then
                If ExcelFile Then OPRow = XLRow
                For I = 1 To 13
                    SubTot(1, I) = OPTotal(I)
                Next
            End If

            If sTotalType = "P" Then
                For I = 1 To 12
                    SubTot(1, I) = GrandTot(I)
                Next
                'Surplus YTD = Op Pft + GT8 - GT 9
                SubTot(1, 13) = OPTotal(13) + GrandTot8 - GrandTot9
            End If

            If SubTotLine Then PrintReport()

            SubTotLine = 0
            sTotalType = ""

            If SurplusDone And FilterBGTFC.PrintBalance Then

                'use SubTot() YTD for Balance 
                'Calculate YTD terms and insert value

                TotV = FilterBGTFC.OpeningBal

                ' Running balance from FilterBGTFC.OpeningBal, adding each month's surplus.
                ' Example: an opening 1000 and months of 200 and -50 give 1200 then 1150. The
                ' total column repeats the last month.
                For I = 1 To 12
                    TotV = TotV + GrandTot(I)
                    SubTot(1, I) = TotV
                Next
                SubTot(1, 13) = SubTot(1, 12)

                FmtStr = CStr(FilterBGTFC.OpeningBal)
                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
                sCrtAcName = "Balance " & " " & LTrim(FmtStr)
                sTotalType = "P" : SubTotLine = True : TotalLine = 10

                PrintReport()

            End If

            'Reset group totals to 0 once printed
            For I = 1 To 13
                ' GroupTot is cleared only at a section change, so a section's level-1 total
                ' accumulates all of its groups.
                GroupTot(I) = 0
            Next

        End If

        ' SkipLevelOne applies to one PrintTotals call only.
        SkipLevelOne = False

    End Sub

    ''' <summary>
    ''' Resets ExchAdjAc and LinkedAc before each account is checked.
    ''' </summary>
    Sub CheckControlAcs()

        ExchAdjAc = False
        LinkedAc = 0

        'Check if Account is a ControlAc 
        'Exclude GST Control Accounts from standard reporting
        'Only Printed Under the GST HeadSub to check GST paid
        For iSub = 1 To TotCurrencySub

            sX = CurrencyCode(iSub)

        Next

    End Sub
    ''' <summary>
    ''' Clears totals, counts and row markers for the current level and every level below it, so the
    ''' next group starts at zero.
    ''' </summary>
    Private Sub ClearForward()

        'program so that lower level arrays can be used to add
        'for next groups at higher levels ...
        'Reser lower level total, acount name and array names
        For LevelSub = CrtAcLevel To 4

            HdgLineItems(LevelSub) = 0 'Level subtotal accounts
            SubTotAcType(LevelSub) = ""
            SubTotEntries(LevelSub) = 0 'No data for accounts

            For I = 1 To 13 'Account Totals
                SubTot(LevelSub, I) = 0
            Next

            XLFstRow(LevelSub) = 0
            XLLstRow(LevelSub) = 0

        Next


    End Sub


    ''' <summary>
    ''' Maps the leading digit of a code to a section number. Profit and loss digits 4, 5, 6, 8 and
    ''' 9 give 1 to 5, balance sheet digits 1, 2 and 3 give 6 to 8, and anything else gives 0.
    ''' </summary>
    Sub GetAccountType(ByRef sCrtAcNbr As String, ByRef iAcType As Short)

        'Selects Balance Sheet accounty types. 
        'P&L retern an iAcType = 0
        sX = Left$(sCrtAcNbr, 1)
        iAcType = 0
        Select Case sX
            Case "4" : iAcType = 1
            Case "5" : iAcType = 2
            Case "6" : iAcType = 3
            Case "8" : iAcType = 4
            Case "9" : iAcType = 5
            Case "1" : iAcType = 6
            Case "2" : iAcType = 7
            Case "3" : iAcType = 8
            Case Else : Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Decides whether a month shows actuals or budget. For AB, sMonthTypes must hold "A" or "B" at
    ''' MthNbr. sThisMth is the label printed under the month name.
    ''' </summary>
    Private Sub GetColType(ByRef sColType As String, ByRef sThisCol As String, ByRef sThisMth As String, ByRef sMonthTypes As String, ByRef MthNbr As Short)

        If sColType = "A" Then sThisCol = "A"
        If sColType = "B" Then sThisCol = "B"
        If sColType = "AB" Then sThisCol = Mid$(sMonthTypes, MthNbr, 1) 'Either A or B only
        If sThisCol = "A" Then sThisMth = "(Act)" Else sThisMth = "(Bgt)"

    End Sub

    Private Sub DrawLine()

        Printer.DrawWidth = Underline  'Thicker line

        RHS = Printer.Width
        If BodyFont = 7 Then LHS = 2500
        If BodyFont = 8 Then LHS = 2750
        If BodyFont = 9 Then LHS = 3000
        If BodyFont = 10 Then LHS = 3250

        Printer.Line(LHS, Printer.CurrentY + 80, RHS, Printer.CurrentY + 80, -1, False, False)

        Printer.CurrentY = Printer.CurrentY - 100
        TotLines = TotLines + 1

    End Sub

    ''' <summary>
    ''' Underlines the previous row across the figure columns. At level 1 with NoColour off, it also
    ''' fills the current row with the RGB colour.
    ''' </summary>
    Private Sub DrawExcelLine()

        If CrtAcLevel = 1 And NoColour = 0 Then
            XLWS.Range(XLWS.Cells(XLRow, sFirstCol), XLWS.Cells(XLRow, sTotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If

        XLWS.Range(XLWS.Cells(XLRow - 1, sFirstCol), XLWS.Cells(XLRow - 1, sTotalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        TotLines = TotLines + 1

    End Sub

    ''' <summary>
    ''' Writes the report heading and the two column heading rows. For a consolidated report,
    ''' ReportCompany is swapped for the consolidated heading while ReportHeading runs and restored
    ''' afterwards.
    ''' </summary>
    Private Sub DoNewPage()

        Dim RptCompanyTemp As String

        TotLines = 0
        HdgText = "Budget Forecast"
        If CashBasis Then HdgText = HdgText + " - Cash Basis"
        HdgTabs = 5 'Budget Forecast (actuals locked)"

        'Consolidated reports prints Consolidated name as  heading
        'not it's components ...
        RptCompanyTemp = ""
        If ConsolidateFiles Then
            RptCompanyTemp = ReportCompany
            ReportCompany = ConsolidateReportHeading
            HdgText = ConsolidateReportHeading
            If CashBasis Then HdgText = HdgText + " - Cash Basis"
        End If

        'Merge cols ...
        If PrintToFile Then
            If PrintAcNbrs Then MergeCols = "FH" Else MergeCols = "EG"
        End If

        'Restart a new page only if something has been printed on the existing page
        If PrintToFile Then
            If SomethingPrinted Then
                ' Once something has been printed, a call without NeedHdg only clears NewPage and
                ' writes nothing.
                If NeedHdg = 0 Then
                    NewPage = 0 : Exit Sub
                Else
                    If NewPageFlag Then
                        ' Adds a page break above the current row when NewPageFlag is set.
                        XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                        NeedHdg = True : PageNbr = 0
                    End If
                End If
            End If
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then
        Else

            'Print column names
            If PrintToFile And Not SomethingPrinted Then
                If PrintAcNbrs Then XLCol = 2 Else XLCol = 1
            End If

            MthNbr = StartMonth - 1
            For iNbr = 1 To 12
                If sColType <> "AB" And iNbr > NbrActuals Then Exit For
                MthNbr = MthNbr + 1 : If MthNbr = 13 Then MthNbr = 1
                sX = Mths(MthNbr)
                XLCol = XLCol + 1
                XLWS.Cells(XLRow, XLCol).Value = sX
            Next

            sX = "Total"
            XLCol = XLCol + 1
            XLWS.Cells(XLRow, XLCol).Value = sX
            TotLines = TotLines + 1

            'Print whether each column holds actuals or budget
            MthNbr = StartMonth - 1

            If ExcelFile Then
                XLRow = XLRow + 1 'TotLine
                If PrintAcNbrs Then XLCol = 2 Else XLCol = 1
            End If

            For iNbr = 1 To 12

                If sColType <> "AB" And iNbr > NbrActuals Then Exit For
                MthNbr = MthNbr + 1 : If MthNbr = 13 Then MthNbr = 1

                GetColType(sColType, sThisCol, sThisMth, sMonthTypes, MthNbr)

                XLCol = XLCol + 1
                XLWS.Cells(XLRow, XLCol).Value = sThisMth

            Next

            If PrintAcNbrs Then
                XLWS.Columns("A:A").ColumnWidth = 10
                XLWS.Columns("B:B").ColumnWidth = 30
            Else
                XLWS.Columns("A:A").ColumnWidth = 30
            End If


            XLWS.Columns(sFirstCol & ":" & sTotalCol).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow - 1, sFirstCol), XLWS.Cells(XLRow, sTotalCol)).HorizontalAlignment = Excel.Constants.xlRight

            XLWS.Range(XLWS.Cells(XLRow, sFirstCol), XLWS.Cells(XLRow, sTotalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

            XLRow = XLRow + 1

            'Then Continiue Printing balance details ..

            If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 15))

            ' FitToPagesWide of 1 with Zoom off scales the sheet to one page wide. FitToPagesTall
            ' False leaves the number of pages down unlimited.
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

            TotLines = TotLines + 2
        End If

        'Start of a new page
        If ConsolidateFiles Then ReportCompany = RptCompanyTemp

    End Sub

    ''' <summary>
    ''' Builds APIConfig and the company file service for the location in APILocation: "L" local,
    ''' "N" network server, "C" cloud. It must run before any read of the file now in APIDataFile.
    ''' </summary>
    Private Sub CFlow_SetCredentials()

        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If

        If APILocation = "N" Then
            APIConfig = New ApiConfiguration(APIConfigText)

            ' For a network server, the file's Uri is rewritten from localhost to APIServerName.
            ' It is also changed from port 8080 to PortNumber when the two differ.
            APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))

            If PortNumber <> ":8080" Then
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
            End If

            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If
        If APILocation = "C" Then
            'Get the latest connection ID
            DataSource.DS_SetupCloudAPIConfig()
            ' With no cloud tokens the service is not rebuilt, and the previous one stays in
            ' place.
            If APITokens Is Nothing Then
                MsgBox("Unable to connect to cloud file", MsgBoxStyle.Critical, "MYOB Connection")
                Exit Sub
            End If
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If

    End Sub

    ''' <summary>
    ''' Reads every account of the current file, following NextPageLink until all pages are in. The
    ''' request orders by DisplayID, which BinarySearch in LoadCFlowValues depends on. Level 0
    ''' accounts and sections excluded by BPFlag are skipped.
    ''' </summary>
    Private Sub CFlow_ReadAccounts()

        Dim service As AccountService = New AccountService(APIConfig, Nothing, APITokens)
        Dim pagedCollectionAccount As PagedCollection(Of Contracts.Version2.GeneralLedger.Account)
        Dim accounts As New Collection
        Dim acc As New Contracts.Version2.GeneralLedger.Account()

        Try
            sX = "?$orderby=DisplayID"

            'Start at first 1000
            pagedCollectionAccount = service.GetRange(APIDataFile, sX, APICredentials, Nothing)
            For Each acc In pagedCollectionAccount.Items
                accounts.Add(acc)
            Next

            'Check subsequent sets of accounts
            While (pagedCollectionAccount.NextPageLink IsNot Nothing)
                pagedCollectionAccount = service.GetRange(APIDataFile, pagedCollectionAccount.NextPageLink.Query, APICredentials, Nothing)

                For Each acc In pagedCollectionAccount.Items
                    accounts.Add(acc)
                Next

            End While

        Catch ex As Exception
            sX = "No Accounts found" : iMsgR = MsgBox(sX) : Okay = False : Exit Sub
        End Try

        For Each acc In accounts

            sX = acc.Description

            Ac.Code = acc.DisplayID
            Ac.Name = acc.Name

            Ac.Type = "H"
            If acc.IsHeader = False Then Ac.Type = "D"
            Ac.Level = acc.Level
            Ac.ParentID = 0
            Try
                ' When ParentAccount is missing the access fails, and the parent code is left
                ' empty.
                Ac.ParentCode = acc.ParentAccount.DisplayID
            Catch ex As Exception
                Ac.ParentCode = ""
            End Try

            AcExchID = 0
            sAcSubClass = acc.Type.ToString

            sCrtLD = Left$(Ac.Code, 1)
            CrtAcLevel = Ac.Level

            Okay = True
            If sCrtLD < "4" And InStr(BPFlag, "B") = 0 Then Okay = False
            If sCrtLD > "3" And InStr(BPFlag, "P") = 0 Then Okay = False

            If Okay And CrtAcLevel > 0 Then
                CFL_UpdateCFlowAccountArray(Heading, sGroupName, sAcSubClass, TotAcSub, MaxAcSub, RptAcSub, AryAcSrcID, RptAct12Mths, RptBgt12Mths, RptBgtTot, RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd)
                If sCrtLD < "4" Then BSAcsLoaded = True
            End If
        Next


    End Sub

    ''' <summary>
    ''' Reads journal transactions dated from sODBCFromDate up to, but not including,
    ''' sAPIToDatePlusOne. Each non-zero line is posted to the actuals by account and month.
    ''' </summary>
    Private Sub CFlow_ReadTransactions()
        JnlRecsRead = 0

        'Initialises all arrays regardless of number of rows written out
        'Only writes out the first 12 months periods but initialises the array none-the-less
        'This is because the debtors control and retained earnings can be used 
        'in any year
        Progress.PBar.Minimum = 0

        Progress.Text = "Reading transactions ..."
        Progress.Show() : ProgressShowing = True
        RecCount = 0

        Dim service As JournalTransactionService = New JournalTransactionService(APIConfig, Nothing, APITokens)

        'Get the AcSub of the account number
        Dim pagedCollectionJournal As PagedCollection(Of Contracts.Version2.GeneralLedger.JournalTransaction)


        Dim Journals As New Collection
        Dim jv As New Contracts.Version2.GeneralLedger.JournalTransaction()

        'Start at first 1000
        Try
            ' Using "lt" with the day after the end date keeps the whole last day, whatever time
            ' of day is stored.
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            pagedCollectionJournal = service.GetRange(APIDataFile, sX, APICredentials, Nothing)

            For Each jv In pagedCollectionJournal.Items
                Journals.Add(jv)
            Next

            'Check subsequent sets of invoices
            While (pagedCollectionJournal.NextPageLink IsNot Nothing)

                pagedCollectionJournal = service.GetRange(APIDataFile, pagedCollectionJournal.NextPageLink.Query, APICredentials, Nothing)

                For Each jv In pagedCollectionJournal.Items
                    Journals.Add(jv)
                Next

            End While

        Catch ex As Exception
            sX = "No Account Budgets found" : iMsgR = MsgBox(sX) : Okay = False : Exit Sub
        End Try

        RecCount = 0
        For Each jv In Journals

            If RecCount = 0 Then
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = Journals.Count
                Progress.Text = "Reading transaction details ..."
                Progress.Show() : ProgressShowing = True
            End If

            ' The date text is taken as dd/mm/yyyy or mm/dd/yyyy by WinDateFormat and rebuilt as
            ' yyyy-mm-dd for the string comparison with sAPIToDatePlusOne.
            sXDate = Left(jv.DateOccurred.Value, 10)
            sX = Mid$(sXDate, 7, 4) & "-" & If(WinDateFormat = "DMY", Mid$(sXDate, 4, 2) & "-" & Left$(sXDate, 2), Left$(sXDate, 2) & "-" & Mid$(sXDate, 4, 2))

            If sX >= sAPIToDatePlusOne Then
            Else
                sJournalType = jv.JournalType.ToString
                sTransType = jv.SourceTransaction.TransactionType

                For LineNbr = 0 To jv.Lines.Count - 1

                    ' Zero-amount lines carry nothing for the report.
                    If jv.Lines.ElementAtOrDefault(LineNbr).Amount = 0 Then Continue For

                    Try
                        ' Lines without an account raise an error here and are skipped.
                        sCrtAcCode = jv.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try

                    Okay = True
                    'Check IsCredit is correct - works well
                    If Left(sCrtAcCode, 1) < "4" And InStr(BPFlag, "B") = 0 Then Okay = False
                    If Left(sCrtAcCode, 1) > "3" And InStr(BPFlag, "P") = 0 Then Okay = False
                    If Okay Then
                        sCrtLD = Left$(sCrtAcCode, 1)

                        AmountV = jv.Lines.ElementAtOrDefault(LineNbr).Amount
                        'Following May 2018 - log prob of amount file being unloaded
                        IsCreditValue = False
                        If jv.Lines.ElementAtOrDefault(LineNbr).IsCredit = True Then
                            IsCreditValue = True
                        End If

                        ' Amounts are turned into the natural sign of each section. Credits are
                        ' negative in the debit-balance sections 1, 5, 6 and 9, and debits are
                        ' negative in the credit-balance sections 2, 3, 4 and 8. Example: a 100
                        ' credit to a 4- account stays 100, while a 20 debit to it becomes -20.
                        If IsCreditValue Then


                            'return is based on debit rather than credit balance
                            If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then AmountV = 0 - AmountV

                        Else
                            If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then AmountV = 0 - AmountV

                        End If

                        If AmountV <> 0 Then LoadCFlowValues(sXDate, AmountV, RptAct12Mths)

                    End If 'End of BS/PL processing
                Next
            End If 'End of Date Check
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            System.Windows.Forms.Application.DoEvents()

        Next


        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False


    End Sub

    ''' <summary>
    ''' Loads budgets from the first sheet of GLBGTPath &amp; GLBGTFile. A row with at least 14
    ''' recognised month headings starts the data. Each later row whose FromField column holds an
    ''' account code supplies 12 month figures from FirstBGTCol. Reading ends at the last used row
    ''' or at a "LAST ROW" marker. FileOkay is true only when some budget was loaded.
    ''' </summary>
    Private Sub CFLOW_ReadExcelGLBudget()

        'Return account, account name, account type if account found

        Dim sAcField As String
        Dim iResp As Short
        Dim MaxField As Short
        Dim SheetNbr As Short
        Dim RowFound As Short
        Dim X As Short
        Dim FromDateYMD, ToDateYMD As String
        Dim FromField, ToField As Short

        sAcField = ""
        '100 fields max

        ReDim ColumnIsMonth(14)
        ReDim ColumnMthName(14)
        ReDim ColumnMonth(14)
        ReDim JobBgt(12)

        MaxField = 14
        LastBGTCol = 14
        ReDim ExcelField(MaxField)
        BudgetsFound = 0
        JobsFound = 0
        FileOkay = 0
        FirstBGTCol = 0

        iResp = 0
        FromDateYMD = Left(sStartYMD, 6)
        ToDateYMD = Left(sEndYMD, 6)

        If My.Computer.FileSystem.FileExists(GLBGTPath & GLBGTFile) Then N = 0 Else sTxt = "The Budget file " & GLBGTFile & " does not exist." + vbCrLf : sTxt = sTxt & " " + vbCrLf : iMsgR = MsgBox(sTxt, , "File not found") : Exit Sub

        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(GLBGTPath & GLBGTFile)
        'Read Data from Sheet
        RecCount = 0
        SheetNbr = 0
        RowFound = 0 'Used to skip to the next Phase column
        SheetNbr = SheetNbr + 1 'Check first sheet only

        Progress.Text = "Reading Budget figures ... "
        XLWS = XLWB.Worksheets(SheetNbr)
        LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row

        Started = 0
        RowFound = 0
        SheetName = XLWB.Worksheets(SheetNbr).Name

        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = LastRow
        Progress.Text = "Reading Budget figures ... "
        Progress.Show() : ProgressShowing = True


        For RowNbr = 1 To LastRow

            RowFields = 0 'Check Field names
            ColNbr = 1
            Do
                ' Only the first 14 columns of each row are stored.
                If ColNbr <= MaxField Then
                    ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                    ExcelField(ColNbr) = RTrim$(ExcelField(ColNbr)) 'Trim all fields as they are read in

                End If
                ColNbr = ColNbr + 1
            Loop Until ColNbr > 15

            'Check fields in row for Month names
            If RowFound Then
                If LTrim(ExcelField(FromField)) <> "" Then
                    sAcField = ExcelField(FromField)
                    If sAcField <> "" Then

                        ' A code must be 6 characters with a dash in position 2 and must pass
                        ' CheckNoAlpha. Other rows are ignored.
                        If Len(sAcField) = 6 And Mid$(sAcField, 2, 1) = "-" Then
                            If CheckNoAlpha(sAcField) Then
                                sCrtAcCode = sAcField
                                FindAccountSub_FromCodeBinary(sCrtAcCode, sCrtAcName)
                                If AcSub < 1 Then
                                    sTxt = "Unable to find Account " & sCrtAcCode & " in MYOB" + vbCrLf : sTxt = sTxt & "   Do you wish to continue?"
                                    N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Missing Account")
                                    ' Declining sets iResp, which suppresses the closing messages
                                    ' and leaves FileOkay false, so the caller stops the report.
                                    If N <> MsgBoxResult.Yes Then FileOkay = 0 : iResp = True
                                End If

                                ' In the section test below, And binds tighter than Or. It reads
                                ' as (B wanted and a balance sheet code) or (P wanted and a profit
                                ' code).
                                If AcSub > 0 Then
                                    'account type used for adding to total line
                                    If AcType(AcSub) = "D" Then
                                        'Program to see if account is wanted in report or not ...
                                        If InStr(BPFlag, "B") > 0 And Left$(sCrtAcCode, 1) < "4" Or InStr(BPFlag, "P") > 0 And Left$(sCrtAcCode, 1) > "3" Then

                                            'update if account needed
                                            'Always need to update if Financial order
                                            XYear = Val(Left$(FromDateYMD, 4))
                                            ColNbr = FirstBGTCol - 1
                                            For iMth = 1 To 12
                                                ColNbr = ColNbr + 1

                                                Try
                                                    X = iMth 'CFLOW report is in Y/E Order
                                                    XMth = ColumnMonth(ColNbr)
                                                    ' A blank or non-numeric cell makes CDec fail. The
                                                    ' error is caught and that month is skipped.
                                                    XAmount = CDec(ExcelField(ColNbr))
                                                    If XAmount <> 0 Then UpdateTRDAC_Budgets(XMth, XYear, XAmount, AryAcSub, RptBgt12Mths)

                                                Catch ex As Exception
                                                    'target index error - no figures set
                                                End Try
                                                ' After the December column the year rises by one,
                                                ' so a year starting in July puts January to June
                                                ' into the following year.
                                                If XMth = 12 Then XYear = XYear + 1

                                            Next
                                        End If
                                        BudgetsFound = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                'Find the heading row
                CheckExcelMonths(ColNbr, ExcelField, FromField, ToField, RowFields)
                ' No data row is read before a heading row with at least 14 recognised fields.
                If RowFields >= 14 Then Started = True : RowFound = True
            End If

            If UCase(LTrim(ExcelField(FromField))) = "LAST ROW" Then Exit For


            Progress.PBar.Value = RowNbr
            System.Windows.Forms.Application.DoEvents()
        Next

        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False

        sTxt = ""
        FileOkay = False

        If Not iResp Then

            If BudgetsFound Then FileOkay = True
            If BudgetsFound = 0 And Started Then sTxt = "No matching accounts found in the Budget file" + vbCrLf : sX = "No matching accounts"
            If BudgetsFound = 0 And Started = False Then
                sTxt = "Invalid format for Budget file." + vbCrLf
                sTxt = sTxt + vbCrLf + "Column headings required: "
                sTxt = sTxt + vbCrLf & "'Number'..'Name'.. 'Apr'..'May'..'Jun' ..etc"
                sTxt = sTxt & " " + vbCrLf
                sX = "External file for Budgets"
            End If
            If sTxt <> "" Then iMsgR = MsgBox(sTxt, , sX)

        End If

        ' Excel is closed and quit here. The early exit for a missing file returns before Excel is
        ' started.
        XLWB.Close() : XLWB = Nothing : XLAPP.Quit() : XLAPP = Nothing


    End Sub


End Module
