' Builds a profit and loss budget comparison and writes it into an Excel worksheet: month and
' year-to-date actual, budget and variance, optional last-year columns, and an annual forecast and
' budget. PLBFCReportModule collects options through dialogs and reads accounts, actuals, budgets
' and last-year figures into shared report arrays, from one company file or several consolidated
' ones. It then sorts the accounts and walks them in code order. ProcessAccount adds each non-zero
' account into per-level subtotals, PrintTotals emits subtotal and profit rows when level or code
' changes, and PrintReport writes rows. FormatFigures fills the string fields every row writer
' reads, so it must run first.
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK

Module ReportPLBFC
    ''' <summary>
    ''' Parallel arrays describing candidate company files, filled from index 1 up to FilesFound;
    ''' element 0 is never used, and the same index is used for the tick-box selections.
    ''' </summary>
    Dim AryAPIFileID() As String
    Dim AryAPIFile() As CompanyFile
    Dim AryAPIFileName() As String
    Dim AryAPIFileVersion() As String
    Dim AryAPIFileInValid() As Boolean
    ''' <summary>
    ''' Group totals kept apart from the Gr arrays for accounts coded 9-8000 to 9-8999 under one
    ''' specific company serial number; they are added only into the final surplus line in
    ''' PrintTotals.
    ''' </summary>
    Dim GrSBLActPd(), GrSBLBgtPd(), GrSBLDiffPd(), GrSBLActYtd(), GrSBLBgtYtd() As Decimal
    Dim GrSBLDiffYtd(), GrSBLLyMth(), GrSBLLyYtd(), GrSBLLyVar(), GrSBLLyAnn(), GrSBLFCast() As Decimal
    Dim GrSBLBgtTot() As Decimal
    ''' <summary>
    ''' Holding copies of the account arrays, used while the consolidated chart of accounts is
    ''' reordered by account code.
    ''' </summary>
    Dim TempAcUID() As String
    Dim TempAcCode() As String
    Dim TempAcName() As String
    Dim TempAcType() As String
    Dim TempAcSubType() As String
    Dim TempAcLevel() As Short
    Dim TempAcParentCode() As String
    Dim TempAcGSTCode() As String
    Dim TempAcOpBal() As Decimal
    ''' <summary>
    ''' Running subtotals indexed by account level 1 to 4; ProcessAccount adds into every level
    ''' above the current account, and PrintTotals and ClearForward reset them.
    ''' </summary>
    Dim SubTotLyMth(), SubTotActPd(), SubTotBgtPd(), SubTotDiffPD(), SubTotActYtd(), SubTotDiffYtd(), SubTotLyYtd() As Decimal
    Dim SubTotLyVar(), SubTotLyAnn(), SubTotBgtYtd(), SubTotBgtAnn(), SubTotFCast() As Decimal
    Dim SubTotEntries() As Short
    ''' <summary>
    ''' Group totals indexed by the leading digit of the account code (1 to 9); slot 10 receives the
    ''' computed surplus when the grand totals are printed.
    ''' </summary>
    Dim GrActPd(), GrBgtPd(), GrDiffPd(), GrActYtd(), GrBgtYtd(), GrDiffYtd(), GrLyMth(), GrLyYtd(), GrLyVar(), GrLyAnn(), GrFCast(), GrBgtTot() As Decimal
    ''' <summary>
    ''' Per-level heading state: HdgName holds the heading text, HdgWaiting is -1 until the heading
    ''' has been printed above its first non-zero account, and HdgLineItems counts the accounts
    ''' printed under it (levels 0 to 3 only).
    ''' </summary>
    Dim HdgName() As String, HdgWaiting() As Short, HdgLineItems() As Short
    Dim AcCodeCol, AcNameCol As String
    Dim AcCodeColNbr, AcNameColNbr, AccountGroup, ActNameLen As Short
    Dim AcNbrTabComma As String
    Dim BgtTotisLYAct, CrtYPos, Gap, GPDone, GTLine As Short
    Dim IncludeMonths As Boolean
    Dim LastAcLevel, NextAc, FirstColNbr, LastNbr, XAcLevel, BgtFigsRequired As Short
    Dim BudgetAnnual, CrtEngsAcSub, FileAcSub, FileNbr, FilesFound, Finished, FirstBgtMth As Short
    Dim FullYear, LHS0, LHS3, RHS0, RHS3, NPDone, OPDone As Short
    Dim Original_APIDataFile As CompanyFile
    Dim PBrkTotal, PrintAccount, RemainingMths, SBLFinal, TabFileHdg, TotallingLevel, TotalLine As Short
    Dim TempTotCOS As Decimal
    Dim TotHyphens, TabAdj, PageBreakSub, PrintTotPercent, SkipLevelOne, SurplusPrinted, SurplusDone, UseFU As Short
    'Variables for Calculation
    Dim LyMthV, ActPdV, BgtPdV, DiffPdV, ActYtdV, BgtYtdV, DiffYtdV, BgtTotV, FCastV, TotBgtV, RemainingBgtV, AnnBgtV As Decimal
    Dim LyYtdV, LyAnnV, LyVarV As Decimal
    Dim PcntPdV, PcntBgtV, PcntYtdV As Double
    Dim PcPdV, PcYtdV As Double ' only used for prelim multi-period percent calcs
    Dim sAccountingType, sActPd, sActYtd, sBgtColHdg1, sBgtColHdg2, sBgtPd, sBgtYtd, sCrtGroupName, sDiffPd, sDiffYtd, sEachSideHyph As String
    Dim sFCast, sHyphens1, sHyphens2, sInDent, sLastAcNbr, sLastAcType, sLastSortFlag, sLyYtd, sLyAnn, sLyVar, sMonth As String
    Dim sPCentPD, sPCentYtd, sPCentBgt As String
    Dim sSrcRef, sSortFlag, sTotBgt, sVarianceHdg As String
    ''' <summary>
    ''' Excel column numbers for each figure column, worked out in PLBFCReportModule before any row
    ''' is written.
    ''' </summary>
    Dim MthActCol, MthBgtCol, MthVarCol, YtdActCol, YtdBgtCol, YtdVarCol, LastYrAnnCol, LastYrVarCol, ForeCastCol, BudgetCol As Short
    Dim sLeftHdg, sRightHdg, sMonthTxt, sSelPdTxt, sYTDTxt As String
    ''' <summary>
    ''' Entry point for the report: gathers options, loads data from every selected file,
    ''' accumulates group totals, then walks the sorted accounts writing rows, and finishes with
    ''' grand totals and the list of consolidated files.
    ''' </summary>
    Public Sub PLBFCReportModule(ByRef RptNo As String)
        '******************************************************************************
        '*************************** Budget/Forecast Version **************************
        '******************************************************************************
        MaxExchSub = 0
        ' Shrinks the shared report, exchange and transaction arrays to one element each so
        ' nothing from a previous run survives into this one.
        ReDim AryExchAcCode(MaxExchSub)
        MaxRptSub = 0
        ReDim RptAcSub(MaxRptSub), RptAcCode(MaxRptSub), RptLastMth(MaxRptSub), RptLastYtd(MaxRptSub), RptLastAnn(MaxRptSub)
        ReDim RptActPd(MaxRptSub), RptBgtPd(MaxRptSub), RptDiffPd(MaxRptSub), RptActYtd(MaxRptSub), RptBgtYtd(MaxRptSub)
        ReDim RptDiffYtd(MaxRptSub), RptBgtTot(MaxRptSub), RptFCast(MaxRptSub)
        ReDim RptAct12Mths(12, MaxRptSub), RptBgt12Mths(12, MaxRptSub)
        ReDim SortArray(MaxRptSub)
        Dim FileID, FileSub As Short
        FileSub = 0
        ReDim AryAcSub(FileSub)
        ReDim AryAcSrcID(FileSub)
        ReDim AryRef(FileSub), ArySrc(FileSub), AryDate(FileSub)
        ReDim AryInvAmt(FileSub), AryAmtAlloc(FileSub), AryGSTAmt(FileSub), AryGSTCode(FileSub), AryIsCredit(FileSub)
        ReDim AryAmtPaid(FileSub), AryDatePaid(FileSub), AryPrePeriod(FileSub), AryMemo(FileSub), AryJobCode(FileSub), AryTaxReportingMthd(FileSub)


        ' Eleven slots each: indexes 1 to 9 follow the leading account digit and 10 holds the
        ' surplus; index 0 is unused.
        ReDim GrActPd(10), GrBgtPd(10), GrDiffPd(10), GrActYtd(10), GrBgtYtd(10), GrDiffYtd(10), GrBgtTot(10), GrFCast(10)
        ReDim GrLyMth(10), GrLyYtd(10), GrLyVar(10), GrLyAnn(10)
        ReDim GrSBLActPd(10), GrSBLBgtPd(10), GrSBLDiffPd(10), GrSBLActYtd(10), GrSBLBgtYtd(10), GrSBLDiffYtd(10), GrSBLBgtTot(10), GrSBLFCast(10)
        ReDim GrSBLLyMth(10), GrSBLLyYtd(10), GrSBLLyVar(10), GrSBLLyAnn(10)
        ReDim GroupName(10)
        ' Subtotal arrays cover levels 1 to 4, while HdgLineItems stops at 3, which is why the
        ' level loops in ProcessAccount and ClearForward end at 3.
        ReDim SubTotLyMth(4), SubTotActPd(4), SubTotBgtPd(4), SubTotDiffPD(4), SubTotActYtd(4), SubTotBgtYtd(4), SubTotDiffYtd(4)
        ReDim SubTotBgtAnn(4), SubTotLyYtd(4), SubTotLyVar(4), SubTotLyAnn(4), SubTotFCast(4)
        ReDim SubTotEntries(4), HdgName(4), HdgWaiting(4), HdgLineItems(3)
        '
        ReDim AryAPIFileID(50), AryAPIFile(50), AryAPIFileName(50), AryAPIFileVersion(50), AryAPIFileInValid(50)
        ' Flags follow the -1 for true, 0 for false convention used throughout the report code.
        ExcelFile = 0 : FmtBrktFound = 0 : Finished = 0 : Found5 = 0 : GPDone = 0 : OPDone = 0 : NPDone = 0 : NoMore = 0 : NeedHdg = -1 : NewPage = 0
        NbrWdth = 12 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = -1 : SkipLevelOne = 0 : SomethingPrinted = 0 : SBLFinal = 0
        SurplusDone = 0 : SurplusPrinted = 0 : TabFileHdg = 0 : TotAcSub = 0 : MaxAcSub = 0 : TotRptSub = 0 : TotLines = 0 : UseFU = 0
        sLastSortFlag = ""
        DateRangeMth.ShowDialog()    'not current year
        If Not ExitOkay Then MainWrapup() : Exit Sub
        sFromDate = DateRangeMth.FromDateX
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()
        MultiPeriodReport = -1 '     for all multi-period reports
        If EscapeKeyPressed Then Exit Sub
        '
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        '
        RemainingMths = 12 - NbrMthsYtd
        FirstBgtMth = FirstMonthForReporting + NbrMthsYtd
        If FirstBgtMth > 12 Then FirstBgtMth = FirstBgtMth - 12
        ' The filter dialog sets options such as AllAccounts, IncludeLastYear, PrintLevel and
        ' ConsolidateFiles that drive the rest of the run.
        FilterPLBFC.ShowDialog()
        If Not ExitOkay Then Exit Sub
        If AllAccounts Then BPFlag = "BP"
        ' BPFlag ends as "P", which selects profit and loss accounts (leading digit 4 and above)
        ' in the main walk and picks the income/expense rules in PrintTotals.
        BPFlag = "P"

        ' Fixed settings for this report: month columns shown, variance shown, and the annual
        ' forecast and budget columns enabled through BudgetAnnual greater than zero.
        BgtFigsRequired = -1

        IncludeMonths = True

        ShowVariance = -1
        BudgetAnnual = 1
        PrintTotPercent = -1
        If NoTotalPercent Then PrintTotPercent = 0
        ' Consolidated output needs a report heading and user name, and marks the job as "CONS"
        ' with the consolidation heading as its name.
        If ConsolidateFiles Then
            ReportUserName.ShowDialog()
            ReportUserName.Dispose()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sCrtJobCode = "CONS"
            sCrtJobName = ConsolidateReportHeading
        End If
        ' The file that was open before the run; it is put back after the last-year pass because
        ' the loops below repoint APIDataFile at each selected file in turn.
        Original_APIDataFile = APIDataFile
        If Not ConsolidateFiles Then
            ' Single-file mode uses slot 1 only, so every later per-file loop runs once for the
            ' open file.
            FilesFound = 1
            AryAPIFile(FilesFound) = APIDataFile
        End If
        If ConsolidateFiles Then
            'Set Credentials
            PLBGT_SetCredentials()
            Dim apcount As Integer
            FilesFound = 0
            Try
                ' Lists all company files the service can see; each is screened before being
                ' offered for consolidation.
                Dim content As CompanyFile() = APICompanyFileService.GetRange()
                For apcount = 0 To content.Length - 1
                    APIFile = content(apcount)
                    sX = APIFile.Id.ToString : sX1 = APIFile.Name : sX2 = APIFile.ProductVersion
                    sTxt = APIFile.LibraryPath.ToString : N = 0
                    ' Scans the library path backwards for the last backslash so sX3 becomes the
                    ' bare file name. Example: "C:\Data\Shop.myox" has its last backslash at
                    ' position 8, so N becomes 9 and sX3 is "Shop.myox"; with no backslash N
                    ' becomes 1 and the whole path is kept.
                    For I = Len(sTxt) To 1 Step -1
                        If Mid(sTxt, I, 1) = "\" Then N = I : Exit For
                    Next I
                    N += 1 : sX3 = Mid(sTxt, N)
                    sX = APIFile.Id.ToString : sX2 = APIFile.ProductVersion
                    Okay = True
                    ' Files whose name contains "Lorlaro" and files whose UIAccessFlags equal 2
                    ' (tagged "ESS") are left out of the list.
                    If InStr(sX1, "Lorlaro") > 0 Then Okay = False
                    sFileType = "AR"
                    If APIFile.UIAccessFlags = 2 Then sFileType = "ESS" : Okay = False
                    If Okay Then
                        FilesFound += 1
                        ' Grows all five file arrays together so their indexes stay aligned.
                        If FilesFound > UBound(AryAPIFileID) Then
                            ReDim Preserve AryAPIFileID(FilesFound), AryAPIFile(FilesFound), AryAPIFileName(FilesFound), AryAPIFileVersion(FilesFound), AryAPIFileInValid(FilesFound)
                        End If
                        AryAPIFileID(FilesFound) = sX
                        AryAPIFile(FilesFound) = APIFile
                        AryAPIFileName(FilesFound) = sX3
                        AryAPIFileVersion(FilesFound) = sX2
                    End If
                Next apcount
            Catch ex As Exception
                ' A listing failure is reported and the run carries on with whatever files were
                ' collected; if none were, the check below ends the report.
                N = MsgBox("Unable to read the company file list: " & ex.Message)
            End Try
            If FilesFound = 0 Then
                N = MsgBox("No files found to consolidate")
                MainWrapup()
                Exit Sub
            End If
            ' Selection arrays are sized to FilesFound so the tick-box dialog can record each
            ' choice under the same index used by the AryAPIFile arrays.
            ReDim AryTBItemSelected(FilesFound), TickBoxUID(FilesFound)
            FilterTickBoxes.CurrentArray = "PLBGT"
            FilterTickBoxes.Text = "Consolidate Files"
            sX = "Select your files to Consolidate"
            FilterTickBoxes.LblHeading.Text = sX
            FilterTickBoxes.LstGroup.Items.Clear()
            For iSub = 1 To FilesFound
                Okay = True
                sX = AryAPIFileName(iSub)
                If InStr(sX, "Lorlaro") > 0 Then Okay = False
                If Okay Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, iSub))
                    TickBoxUID(iSub) = AryAPIFileID(iSub)
                End If
            Next
            FilterTickBoxes.TotTBSub = FilesFound
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = -1
            ' The dialog's load handler is called directly after its fields are set, so the list
            ' and counts are in place before it is shown.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
        End If
        ' First pass: reads the chart of accounts of each chosen file through PLBGT_ReadAccounts,
        ' with TotAcSub as the running account count used by every later loop.
        For FileNbr = 1 To FilesFound
            Okay = False
            If Not ConsolidateFiles Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else
                If AryTBItemSelected(FileNbr) = True Then    'File Selected
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                PLBGT_SetCredentials()
                PLBGT_ReadAccounts(TotAcSub)
            End If
        Next
        ' Accounts from several files arrive grouped by file, so they are reordered by code. Each
        ' sort key is 10 characters: the code in positions 1 to 6 and the original index in 7 to
        ' 10. Example: code "4-1000" at index 23 gives "4-100023  ", and Val of position 7 onward
        ' returns 23.
        If ConsolidateFiles Then
            'Now we save the array which sort has to sort
            SortLen = 10
            ReDim TempAcUID(TotAcSub), TempAcCode(TotAcSub), TempAcName(TotAcSub), TempAcType(TotAcSub), TempAcSubType(TotAcSub)
            ReDim TempAcLevel(TotAcSub), TempAcParentCode(TotAcSub), TempAcGSTCode(TotAcSub), TempAcOpBal(TotAcSub)

            ReDim SortArray(TotAcSub)
            For SortSub = 1 To TotAcSub
                TempAcUID(SortSub) = AcUID(SortSub)
                TempAcCode(SortSub) = AcCode(SortSub)
                TempAcName(SortSub) = AcName(SortSub)
                TempAcType(SortSub) = AcType(SortSub)
                Try
                    TempAcSubType(SortSub) = AcSubType(SortSub)
                Catch ex As Exception

                End Try
                TempAcLevel(SortSub) = AcLevel(SortSub)
                TempAcParentCode(SortSub) = AcParentCode(SortSub)
                TempAcGSTCode(SortSub) = TempAcGSTCode(SortSub)
                TempAcOpBal(SortSub) = TempAcOpBal(SortSub)

                sCrtAcNbr = AcCode(SortSub) : sXSub = SortSub
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sCrtAcNbr
                Mid(SortArray(SortSub), 7, 4) = sXSub
            Next SortSub
            ' After sorting, the account arrays are re-created and refilled in key order from the
            ' Temp copies, so index N now means the Nth account in code order.
            QSort(SortArray, 1, TotAcSub, sSortOrder)
            ReDim AcUID(TotAcSub), AcCode(TotAcSub), AcName(TotAcSub), AcType(TotAcSub), AcSubType(TotAcSub), AcLevel(TotAcSub)
            ReDim AcClassType(TotAcSub), AcParentCode(TotAcSub), AcGSTCode(TotAcSub), AcOpBal(TotAcSub)
            For SortSub = 1 To TotAcSub
                AcSub = Val(Mid(SortArray(SortSub), 7))
                AcUID(SortSub) = TempAcUID(AcSub)
                AcCode(SortSub) = TempAcCode(AcSub)
                AcName(SortSub) = TempAcName(AcSub)
                AcType(SortSub) = TempAcType(AcSub)
                AcSubType(SortSub) = TempAcSubType(AcSub)
                AcLevel(SortSub) = TempAcLevel(AcSub)
                AcParentCode(SortSub) = TempAcParentCode(AcSub)
                AcGSTCode(SortSub) = TempAcGSTCode(AcSub)
                AcOpBal(SortSub) = TempAcOpBal(AcSub)

            Next SortSub
        End If
        ReDim AcOpBal(MaxAcSub)
        ' Each account is given a report slot through PLBGT_FindArrayPosition, and the account
        ' whose code matches the company's linked current earnings account is remembered for the
        ' balance-sheet adjustment.
        MaxRptSub = MaxAcSub
        For AcSub = 1 To TotAcSub
            Call PLBGT_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)
            If AcCode(AcSub) = CompanyInfo.LinkedCurrentEarningsAcCode Then CrtEngsAcSub = AcSub
        Next AcSub
        'First Read each file looking for transactions in the Period being Reported
        For FileNbr = 1 To FilesFound
            Okay = False
            If Not ConsolidateFiles Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else
                If AryTBItemSelected(FileNbr) = True And Not AryAPIFileInValid(FileNbr) Then    'File Selected
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                PLBGT_SetCredentials()
                ' These globals select what ReadAPIJournalTrans gathers, with "A" meaning actuals
                ' and last-year reading switched off; they must be reset before each file because
                ' the budget and last-year passes change them.
                YTDFormat = ""
                sPeriodFromYMD = "" : sPeriodToYMD = ""
                GetActualsforLastYear = 0
                sArrayType = "A"
                sEntryType = ""
                sJobCatFlag = ""
                'Read Actual/Budgets for Period
                Call ReadAPIJournalTrans(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
                If EscapeKeyPressed Then Exit Sub
            End If
        Next FileNbr
        ' Budgets come either from an Excel budget file, which ends the report if it cannot be
        ' read, or from the budgets stored in each selected company file.
        If GLBudgetFileRqd Then
            Call PLBGT_ReadExcelGLBudget()
            If Not FileOkay Then Exit Sub
        End If
        If Not GLBudgetFileRqd Then
            For FileNbr = 1 To FilesFound
                Okay = False
                If Not ConsolidateFiles Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else
                    If AryTBItemSelected(FileNbr) = True And Not AryAPIFileInValid(FileNbr) Then    'File Selected
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    PLBGT_SetCredentials()
                    N = TotRptSub
                    'Read Budget for Period
                    If ShowSelectedYTD = 0 Then
                    Else
                        ' With a selected-period year to date, the budget start date becomes the
                        ' financial year start, reformatted from YYYYMMDD into YYYY-MM-DD.
                        sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
                        sX = sPeriodFromYMD : sX = sFromYMD
                    End If

                    Call PLBGT_GetBudgetsFromMYOB(TotAcSub, TotRptSub, MaxRptSub,
                                                   sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodFromYMD)
                End If
            Next FileNbr
        End If
        ' Last-year figures are read per file; SetLastYearDates recomputes the date range before
        ' each file because the call fills the sODBC date strings.
        BgtTotisLYAct = 0
        If IncludeLastYear Then
            For FileNbr = 1 To FilesFound
                Call SetLastYearDates(sODBCFromDate, sODBCToDate)
                Okay = False
                If Not ConsolidateFiles Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else
                    If AryTBItemSelected(FileNbr) = True And Not AryAPIFileInValid(FileNbr) Then    'File Selected
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    PLBGT_SetCredentials()
                    GetActualsforLastYear = -1
                    FullYear = True
                    Call GetLastYearFromMYOB(AcCode, TotAcSub, RptLastMth, RptLastYtd, RptLastAnn, RptBgtTot, AryAcSub, TotRptSub, MaxAcSub, BgtTotisLYAct, FullYear, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodLYFromYMD, sPeriodLYToYMD)
                End If
            Next FileNbr
            ' Restores the file that was open before the consolidation loops.
            APIDataFile = Original_APIDataFile
        End If
        ' Adds the main figures of every report slot; if the sum is zero there is nothing to
        ' report and the run ends with a message. Annual budget is counted twice when BudgetAnnual
        ' is positive, which only affects this zero test.
        TempTot = 0
        For NextAc = 1 To TotRptSub
            TempTot += RptActPd(NextAc) + RptActYtd(NextAc) + RptBgtTot(NextAc)
            If BudgetAnnual > 0 Then TempTot += RptBgtTot(NextAc) '  to cater for multi period 2002-09-16
            If IncludeLastYear Then TempTot += RptLastAnn(NextAc) '  to cater for multi period 2002-12-02
        Next NextAc
        If TempTot = 0 Then sTxt = "No values found for the report " : iMsgR = MsgBox(sTxt, , "No data for report") : Exit Sub
        'Initialize Variables
        For N = 1 To 10
            GrLyMth(N) = 0 : GrActPd(N) = 0 : GrBgtPd(N) = 0 : GrDiffPd(N) = 0 : GrActYtd(N) = 0
            GrBgtYtd(N) = 0 : GrDiffYtd(N) = 0 : GrBgtTot(N) = 0 : GrFCast(N) = 0
        Next N
        For Level = 1 To 4
            SubTotLyMth(Level) = 0 : SubTotActPd(Level) = 0 : SubTotBgtPd(Level) = 0 : SubTotDiffPD(Level) = 0 : SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0 : SubTotDiffYtd(Level) = 0 : SubTotBgtAnn(Level) = 0 : SubTotFCast(Level) = 0
            SubTotEntries(Level) = 0
        Next Level
        ' Accumulates each report slot into the group totals chosen by the leading digit of its
        ' account code, and stores the signed variances back into the report arrays for later use
        ' by ProcessAccount.
        For ArySub = 1 To TotRptSub
            sCrtAcType = "" : TotalLine = 0 : AcSub = RptAcSub(ArySub) : sCrtAcCode = AcCode(AcSub)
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
            ' Val strips the code to its leading digit, which is then held as a string. Example:
            ' "6-2100" yields 6, stored as "6", setting AccountGroup to 6.
            sCrtLD = Val(Left(AcCode(AcSub), 1))
            If sCrtLD = "1" Then AccountGroup = 1
            If sCrtLD = "2" Then AccountGroup = 2
            If sCrtLD = "3" Then AccountGroup = 3
            If sCrtLD = "4" Then AccountGroup = 4
            If sCrtLD = "5" Then AccountGroup = 5
            If sCrtLD = "6" Then AccountGroup = 6
            If sCrtLD = "8" Then AccountGroup = 8
            If sCrtLD = "9" Then AccountGroup = 9

            sCrtAcNbr = AcCode(ArySub)
            ActPdV = RptActPd(ArySub)
            BgtPdV = RptBgtPd(ArySub)
            ActYtdV = RptActYtd(ArySub)
            BgtYtdV = RptBgtYtd(ArySub)
            TotBgtV = RptBgtTot(ArySub)
            LyMthV = RptLastMth(ArySub)
            LyYtdV = RptLastYtd(ArySub)
            LyAnnV = RptLastAnn(ArySub)
            ' Forecast is actual to date plus the budget still to come. Example: actual YTD 700,
            ' annual budget 1200, budget YTD 800 gives 700 + 400 = 1100.
            FCastV = ActYtdV + (TotBgtV - BgtYtdV)
            ' Variance is signed so a positive figure is favourable: income (digit 4 or 8) uses
            ' actual minus budget, and others use budget minus actual. Because And binds tighter
            ' than Or, any digit-8 account takes the first branch. Example: budget 900, actual
            ' 1000 is +100 for income and -100 for an expense.
            If (BPFlag.Contains("B") And sCrtLD = "1") Or (BPFlag.Contains("P") And sCrtLD = "4" Or sCrtLD = "8") Then
                DiffPdV = ActPdV - BgtPdV : DiffYtdV = ActYtdV - BgtYtdV
                If IncludeLastYear Then LyVarV = ActYtdV - LyYtdV
                RptDiffPd(ArySub) = DiffPdV : RptDiffYtd(ArySub) = DiffYtdV
            Else
                DiffPdV = BgtPdV - ActPdV : DiffYtdV = BgtYtdV - ActYtdV
                If IncludeLastYear Then LyVarV = ActYtdV - LyYtdV
                RptDiffPd(ArySub) = DiffPdV : RptDiffYtd(ArySub) = DiffYtdV
            End If
            If AccountGroup >= 1 And AccountGroup <= 9 Then
                ' Heading accounts (type "H") are left out of group totals so each amount is
                ' counted once, through its detail accounts.
                If AcType(AcSub) <> "H" Then
                    ' For one company serial number, accounts 9-8000 to 9-8999 go into the
                    ' separate GrSBL totals instead of the normal groups; every other account goes
                    ' into the normal groups.
                    If CompanySerialNumber <> "641019003510" Or sCrtAcCode < "9-8000" Or sCrtAcCode > "9-8999" Then
                        N = AccountGroup
                        GrActPd(N) += ActPdV : GrBgtPd(N) += BgtPdV : GrDiffPd(N) += DiffPdV : GrActYtd(N) += ActYtdV : GrBgtYtd(N) += BgtYtdV
                        GrDiffYtd(N) += DiffYtdV : GrLyMth(N) += LyMthV : GrLyYtd(N) += LyYtdV : GrLyVar(N) += LyVarV : GrLyAnn(N) += LyAnnV
                        GrFCast(N) += FCastV : GrBgtTot(N) += TotBgtV
                    End If
                    If CompanySerialNumber = "641019003510" And sCrtAcCode >= "9-8000" And sCrtAcCode <= "9-8999" Then
                        N = AccountGroup
                        GrSBLActPd(N) += ActPdV : GrSBLBgtPd(N) += BgtPdV : GrSBLDiffPd(N) += DiffPdV : GrSBLActYtd(N) += ActYtdV : GrSBLBgtYtd(N) += BgtYtdV
                        GrSBLDiffYtd(N) += DiffYtdV : GrSBLLyMth(N) += LyMthV : GrSBLLyYtd(N) += LyYtdV : GrSBLLyVar(N) += LyVarV : GrSBLLyAnn(N) += LyAnnV
                        GrSBLFCast(N) += FCastV : GrSBLBgtTot(N) += TotBgtV
                    End If
                End If
            End If
        Next ArySub
        'Adjust Current Earnings Account
        If BPFlag.Contains("B") Then
            RptActPd(CrtEngsAcSub) = RptActPd(CrtEngsAcSub) + GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(4) - GrActPd(9)
            RptActYtd(CrtEngsAcSub) = RptActYtd(CrtEngsAcSub) + GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(4) - GrActYtd(9)
            RptLastMth(CrtEngsAcSub) = RptLastMth(CrtEngsAcSub) + GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
            RptLastYtd(CrtEngsAcSub) = RptLastYtd(CrtEngsAcSub) + GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
            RptLastAnn(CrtEngsAcSub) = RptLastAnn(CrtEngsAcSub) + GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)
            RptBgtPd(CrtEngsAcSub) = RptBgtPd(CrtEngsAcSub) + GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9)   '
            RptBgtYtd(CrtEngsAcSub) = RptBgtYtd(CrtEngsAcSub) + GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
            RptBgtTot(CrtEngsAcSub) = RptBgtTot(CrtEngsAcSub) + GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9)
            RptFCast(CrtEngsAcSub) = RptActYtd(CrtEngsAcSub) + (RptBgtTot(CrtEngsAcSub) - RptBgtYtd(CrtEngsAcSub))
            DiffPdV = RptActPd(CrtEngsAcSub) - RptBgtPd(CrtEngsAcSub)
            DiffYtdV = RptActYtd(CrtEngsAcSub) - RptBgtYtd(CrtEngsAcSub)
            RptDiffPd(CrtEngsAcSub) = DiffPdV : RptDiffYtd(CrtEngsAcSub) = DiffYtdV
        End If

        ' Account numbers are dropped when only level 1 is printed, and AcNbrTabComma follows that
        ' choice.
        If PrintAcNbrs And PrintLevel = 1 Then PrintAcNbrs = 0
        If PrintAcNbrs Then AcNbrTabComma = TabComma Else AcNbrTabComma = ""
        If BodyFont = 0 Then BodyFont = 9
        ' Lines per page depend on the body font: 8 point gives 75 portrait and 58 landscape, 9
        ' gives 70 and 53, 10 gives 65 and 48.
        If PTLines = 0 Then '           Set rpt line depending on body font is either 8,9 or 10
            If BodyFont = 8 Then PTLines = 75 : LSLines = 58
            If BodyFont = 9 Then PTLines = 70 : LSLines = 53
            If BodyFont = 10 Then PTLines = 65 : LSLines = 48
        End If
        'Check for screen orientation (2) to printer orientation (1) conversion
        sX = "L" : PrnOrient = 2
        ' Landscape is the default; portrait is chosen only without last-year columns and account
        ' numbers, and then only when month columns are off or indents are suppressed (which also
        ' shrinks the font and number width).
        If Not IncludeLastYear And PrintAcNbrs = 0 Then
            If Not IncludeMonths Then sX = "P" '      and no account numbers (for account names), and less than 13 figure cols
            If Preferences.NoAccountIndents Then
                BodyFont = 8 : NbrWdth = 10 : sX = "P" '      for smaller font and reduce gap between columns
            End If
        End If
        If sX = "P" Then RptLines = PTLines : PrnOrient = 1 Else RptLines = LSLines : PrnOrient = 2
        If Preferences.NoAccountIndents Then sAcInDent = "" Else sAcInDent = Space(3)
        ' Assigns column numbers left to right. With account numbers: code 1, name 2, month
        ' actual/budget/variance 3 to 5, column 6 left as a gap, YTD 7 to 9; last year adds 11 and
        ' 12; forecast and budget follow at 11 and 12, or at 14 and 15 with last year.
        FirstColNbr = 0 : LastNbr = 0
        If PrintAcNbrs Then
            AcCodeColNbr = LastNbr + 1 : AcNameColNbr = AcCodeColNbr + 1
            AcCodeCol = Mid("ABCDE", AcCodeColNbr, 1) : If FirstColNbr = 0 Then FirstColNbr = AcCodeColNbr
        Else '              No Account Numbers
            AcNameColNbr = LastNbr + 1
            If FirstColNbr = 0 Then FirstColNbr = AcNameColNbr
        End If
        LastNbr = AcNameColNbr
        AcNameCol = Mid("ABCDE", AcNameColNbr, 1)
        sLeftCol = "A"
        MthActCol = LastNbr + 1 : MthBgtCol = LastNbr + 2 : MthVarCol = LastNbr + 3
        LastNbr = MthVarCol
        YtdActCol = LastNbr + 2 : YtdBgtCol = LastNbr + 3 : YtdVarCol = LastNbr + 4
        LastNbr = YtdVarCol : XLLastCol = LastNbr : LastNbr += 1 '    to cater for either LHS1 or LHs3 being used as lHs2
        If IncludeLastYear Then LastYrAnnCol = LastNbr + 1 : LastYrVarCol = LastNbr + 2 : XLLastCol = LastYrAnnCol : LastNbr += 3
        ForeCastCol = LastNbr + 1 : BudgetCol = LastNbr + 2 : LastNbr = BudgetCol : XLLastCol = BudgetCol
        '
        SortLen = 12 : ReDim SortArray(MaxRptSub)
        For SortSub = 1 To TotRptSub
            AcSub = RptAcSub(SortSub) : AmtV = RptActYtd(SortSub)
            sCrtAcNbr = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
            sXSub = SortSub
            sSortFlag = "1"
            If CompanySerialNumber = "641019003510" Then
                If sCrtAcNbr >= "9-8000" And sCrtAcNbr <= "9-8999" Then sSortFlag = "9"
            End If
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 1) = sSortFlag
            Mid(SortArray(SortSub), 2, 6) = sCrtAcNbr
            Mid(SortArray(SortSub), 8, 5) = sXSub
        Next SortSub
        QSort(SortArray, 1, TotRptSub, sSortOrder)
        ' When writing to a file the user picks the output first; cancelling ends the report. The
        ' workbook is opened landscape when last-year columns are included, otherwise portrait.
        If PrintToFile Then
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = 0 : PrintToFile = -1
                If OutputFileType = "EXCEL" Then ExcelFile = -1 : ExcelOutputFile = True
            Else
                Exit Sub
            End If
            'setup column headings, etc in Excel
            'open workbook(s) and pages
            If IncludeLastYear Then sX = "L" Else sX = "P"
            Call OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = -1
            ShowPrtDialog = 0
        End If
        ' Main walk over accounts in sorted order. Comparing each account's level with the
        ' previous one decides when pending subtotals are printed and cleared, so level changes
        ' drive all totals.
        For SortSub = 1 To TotRptSub
            If SortSub = 1 And PrintToFile And ExcelFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotRptSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            PrintAccount = 0
            NextAc = Val(Right(SortArray(SortSub), 5))
            AcSub = RptAcSub(NextAc)
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)
            sCrtLD = Left(sCrtAcNbr, 1)
            ' Accounts outside the chosen range jump to L2 without updating the last-account
            ' fields; PrintAccount is still 0 there, so nothing is written for them.
            If BPFlag = "B" And sCrtLD > "3" Then GoTo L2 '      to cater for print selected acts only
            If BPFlag = "P" And sCrtLD < "4" Then GoTo L2
            sSortFlag = Left(SortArray(SortSub), 1)
            ' The first account of the separated range closes the normal section: totals are
            ' printed with Finished set, producing an interim surplus line before those accounts
            ' appear.
            If sSortFlag = "9" Then
                If sLastSortFlag = "1" Then
                    Finished = -1
                    sCrtLD = "P" : CrtAcLevel = 1
                    PrintTotals()
                    SurplusPrinted = -1 : SurplusDone = 0
                End If
                sLastSortFlag = "9"
            End If
            ' Moving up to a higher level closes the deeper sections. PrintTotals and ClearForward
            ' overwrite the current-account fields, so they are reloaded before ProcessAccount
            ' uses them.
            If CrtAcLevel < LastAcLevel Then '            page 60 in Developer Manual.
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

            ' On the same level, a new heading or a different account closes the current subtotals
            ' before the account is processed.
            If CrtAcLevel = LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals()
                    End If
                    ClearForward()
                End If
                If sCrtAcType <> "H" Then ProcessAccount()
            End If
            If CrtAcLevel > LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals()
                    End If
                    ClearForward()
                End If
                If sCrtAcType <> "H" Then ProcessAccount()
            End If

            ' A heading is recorded at its level and marked waiting; ProcessAccount prints it only
            ' when a non-zero account appears beneath it.
            If sCrtAcType = "H" Then
                HdgName(CrtAcLevel) = sCrtAcName : HdgWaiting(CrtAcLevel) = -1 : ClearForward()
            End If
            ' Remembered for the next account: sLastAcType (leading digit) chooses income or
            ' expense rules in PrintTotals, and sLastLD is compared with the next account's digit
            ' to force group totals.
            sLastAcType = Left(sCrtAcNbr, 1) : sLastAcNbr = sCrtAcNbr : LastAcLevel = CrtAcLevel : sLastLD = sCrtLD
            sLastSortFlag = sSortFlag
            SurplusPrinted = 0
L2:
            ' PrintAccount is set by ProcessAccount for non-zero accounts, whose formatted strings
            ' are still in the row fields.
            If PrintAccount Then If CrtAcLevel <= PrintLevel Then PrintReport()
            If PrtCancelled Then Exit For
            ' Advances the progress bar and lets the window repaint during long Excel writes.
            If PrintToFile And ExcelFile Then Progress.PBar.Value = SortSub : System.Windows.Forms.Application.DoEvents()
        Next SortSub
        If Not PrtCancelled Then
            If ExcelFile Then
                If ProgressShowing = True Then Progress.Hide() : Progress.Close() : ProgressShowing = False
            End If
            If SomethingPrinted Then
                ' If the separated range was reached, the normal closing totals were already
                ' printed at the switch, so only the final block further down runs.
                If sLastSortFlag = "9" Then '        we have already reached SBL, so dont print final totals
                Else
                    Finished = -1
                    sCrtLD = "P" : CrtAcLevel = 1
                    PrintTotals()
                    If PrintLevel > 1 Then
                        If IncludeGrandTots Then
                            sCrtAcName = "Grand Totals"
                            ' The grand totals block needs about 15 lines on a printed page, so a
                            ' new page is started when fewer remain.
                            If PrintToPrinter And (TotLines >= RptLines - 15) Then NewPage = -1 : DoNewPage()
                            XLRow = XLRow + 1
                            XLWS.Cells(XLRow, "A").Value = sCrtAcName : XLRow = XLRow + 1
                            TotLines = TotLines + 3

                            For GTLine = 4 To 10 '          for each separate group (Income thru Taxation).
                                If GTLine < 10 Then
                                    sCrtAcName = GroupName(GTLine)
                                    TempTot = 0
                                    TempTot = TempTot + GrActPd(GTLine) + GrBgtPd(GTLine) + GrActYtd(GTLine) + GrBgtYtd(GTLine)
                                    TempTot = TempTot + GrBgtTot(GTLine)
                                    ' The annual budget counts again when BudgetAnnual is 4; with
                                    ' the setting used here it counts once.
                                    If BudgetAnnual = 4 Then TempTot = TempTot + GrBgtTot(GTLine)
                                    If IncludeLastYear Then TempTot = TempTot + GrLyAnn(GTLine)
                                    If GTLine = 5 Then TempTotCOS = TempTot
                                Else
                                    '              Compute Surplus/Deficit
                                    sCrtAcName = "Surplus/(Deficit)"
                                    GrActPd(10) = (GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9))
                                    GrBgtPd(10) = (GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9))
                                    GrDiffPd(10) = (GrActPd(10) - GrBgtPd(10))
                                    GrActYtd(10) = (GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9))
                                    GrBgtYtd(10) = (GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9))
                                    GrDiffYtd(10) = (GrActYtd(10) - GrBgtYtd(10))
                                    GrLyMth(10) = (GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9))
                                    GrLyYtd(10) = (GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9))
                                    GrLyVar(10) = (GrLyVar(4) - GrLyVar(5) - GrLyVar(6) + GrLyVar(8) - GrLyVar(9))
                                    GrLyAnn(10) = (GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9))
                                    GrFCast(10) = (GrFCast(4) - GrFCast(5) - GrFCast(6) + GrFCast(8) - GrFCast(9))
                                    GrBgtTot(10) = (GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9))
                                End If
                                ' Groups whose figures sum to zero are skipped; the surplus line
                                ' is always printed.
                                If (GTLine < 10 And TempTot = 0) Then
                                Else
                                    ' Gross profit (group 4 minus group 5) is printed just before
                                    ' the cost of sales line, and only when cost of sales has
                                    ' values.
                                    If (GTLine = 5 And TempTotCOS <> 0) Then
                                        sCrtAcName = "Gross Profit"
                                        ActPdV = GrActPd(4) - GrActPd(5) : ActPdV = GrActPd(4) - GrActPd(5) : BgtPdV = GrBgtPd(4) - GrBgtPd(5) : DiffPdV = ActPdV - BgtPdV
                                        ActYtdV = GrActYtd(4) - GrActYtd(5) : BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) : DiffYtdV = ActYtdV - BgtYtdV
                                        LyMthV = GrLyMth(4) - GrLyMth(5) : LyYtdV = GrLyYtd(4) - GrLyYtd(5) : LyVarV = ActYtdV - LyYtdV : LyAnnV = GrLyAnn(4) - GrLyAnn(5)
                                        FCastV = GrFCast(4) - GrFCast(5)
                                        BgtTotV = GrBgtTot(4) - GrBgtTot(5)
                                        sAccountingType = "I" '                          Income type
                                        Call FormatFigures() : DrawSingleLine() : PrintSummaryFigures()
                                        sCrtAcName = GroupName(GTLine)
                                    End If
                                    ' Operating profit (groups 4 minus 5 minus 6) is printed just
                                    ' before the group 6 line in profit and loss mode.
                                    If (GTLine = 6 And (BPFlag.Contains("P"))) Then
                                        sCrtAcName = "Operating Profit"
                                        ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) : BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) : DiffPdV = ActPdV - BgtPdV
                                        ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) : BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) : DiffYtdV = ActYtdV - BgtYtdV
                                        LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) : LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) : LyVarV = ActYtdV - LyYtdV : LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6)
                                        FCastV = GrFCast(4) - GrFCast(5) - GrFCast(6)
                                        BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6)
                                        sAccountingType = "I" '                          Income type
                                        Call FormatFigures() : DrawSingleLine() : PrintSummaryFigures()
                                        sCrtAcName = GroupName(GTLine)
                                    End If

                                    ActPdV = GrActPd(GTLine) : BgtPdV = GrBgtPd(GTLine) : DiffPdV = GrDiffPd(GTLine)
                                    ActYtdV = GrActYtd(GTLine) : BgtYtdV = GrBgtYtd(GTLine) : DiffYtdV = GrDiffYtd(GTLine)
                                    LyMthV = GrLyMth(GTLine) : LyYtdV = GrLyYtd(GTLine) : LyVarV = ActYtdV - LyYtdV : LyAnnV = GrLyAnn(GTLine)
                                    FCastV = GrFCast(GTLine) : BgtTotV = GrBgtTot(GTLine)
                                    '
                                    sAccountingType = "I" '                          Income type
                                    Call FormatFigures() : If GTLine = 10 Then DrawSingleLine()
                                    PrintSummaryFigures()
                                End If
                            Next GTLine
                            ' Underlines the last grand-total row across the figure columns.
                            DrawExcelLine()
                        End If
                    End If
                    '               Print List of files consolidated
                    If PrintToPrinter Then
                    Else
                        ' Excel output ends with the names of the files that were consolidated.
                        If ConsolidateFiles Then
                            XLRow = XLRow + 1
                            XLWS.Cells(XLRow, "A").Value = "MYOB files consolidated:" : XLRow = XLRow + 1
                            For FileNbr = 1 To FilesFound
                                If AryTBItemSelected(FileNbr) And Not AryAPIFileInValid(FileNbr) Then
                                    XLWS.Cells(XLRow, "A").Value = Space(3) & AryAPIFileName(FileNbr) : XLRow = XLRow + 1
                                End If
                            Next
                        End If
                    End If
                End If

                ' After the separated range, its subtotals are closed without the level-1 total,
                ' then PrintTotals runs again with SBLFinal so the surplus includes the GrSBL
                ' groups and is labelled "Final Surplus/Deficit"; NPDone is cleared to allow this
                ' second surplus line.
                If sLastSortFlag = "9" Then
                    sCrtLD = "P" : CrtAcLevel = 1
                    SkipLevelOne = -1
                    PrintTotals()
                    If Not SurplusDone Then
                        sLastLD = "P"
                        NPDone = 0
                        SBLFinal = -1
                        PrintTotals()
                    End If
                End If
            Else
                sTxt = "No output to print for Report " : iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If
        MainWrapup()
    End Sub
    ''' <summary>
    ''' Draws a continuous bottom border on the row above XLRow, from the first figure column to
    ''' XLLastCol; callers run it after the row counter has advanced.
    ''' </summary>
    Private Sub DrawExcelLine()
        XLWS.Range(XLWS.Cells(XLRow - 1, AcNameColNbr + 1), XLWS.Cells(XLRow - 1, XLLastCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
    End Sub
    ''' <summary>
    ''' Writes one grand-totals row from the formatted strings; when ShowPercent is on, the percent
    ''' replaces the variance in the same column. Forecast and annual budget are not written on
    ''' these rows.
    ''' </summary>
    Private Sub PrintSummaryFigures()
        XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
        If IncludeMonths Then
            XLWS.Cells(XLRow, MthActCol).Value = sActPd
            XLWS.Cells(XLRow, MthBgtCol).Value = sBgtPd
            If ShowVariance Then XLWS.Cells(XLRow, MthVarCol).Value = sDiffPd
            If ShowPercent Then XLWS.Cells(XLRow, MthVarCol).Value = sPCentPD
        End If
        XLWS.Cells(XLRow, YtdActCol).Value = sActYtd
        XLWS.Cells(XLRow, YtdBgtCol).Value = sBgtYtd
        If ShowVariance Then XLWS.Cells(XLRow, YtdVarCol).Value = sDiffYtd
        If ShowPercent Then XLWS.Cells(XLRow, YtdVarCol).Value = sPCentYtd
        If IncludeLastYear Then
            XLWS.Cells(XLRow, LastYrAnnCol).Value = sLyYtd
            XLWS.Cells(XLRow, LastYrVarCol).Value = sLyVar
        End If
        XLRow = XLRow + 1
    End Sub
    ''' <summary>
    ''' Decides page breaks for printed output and writes one row. A level-1 heading needs 15 lines
    ''' left, other headings 10, and total lines (TotalLine 10) need 6.
    ''' </summary>
    Private Sub PrintReport()
        If PrintToPrinter Then
            If sCrtAcType = "H" And CrtAcLevel = 1 Then If TotLines >= RptLines - 15 Then NewPage = -1 : NeedHdg = 0
            If sCrtAcType = "H" And TotalLine = 0 Then If TotLines >= RptLines - 10 Then NewPage = -1 : NeedHdg = 0
            If TotalLine = 10 Then If TotLines >= RptLines - 6 Then NewPage = -1 : NeedHdg = 0
            If TotLines >= RptLines Then NewPage = -1 : NeedHdg = 0
        End If
        ' A blank name means nothing to print, so no row is written.
        If sCrtAcName = "" Then Exit Sub
        If NeedHdg Or NewPage Then DoNewPage()
        If PrtCancelled Then Exit Sub
        ' In demo mode output stops after 30 lines or rows, unless Lorlaro is set: a notice is
        ' written and the run is flagged as cancelled and finished.
        If (SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
            PrtCancelled = -1
            Finished = -1
        Else
            If CrtAcLevel <= PrintLevel Then PrintTheLine()
            TotalLine = 0
        End If
    End Sub
    ''' <summary>
    ''' Writes one account, heading or total row from the formatted strings, adding separator
    ''' borders, bold and shading according to the row kind.
    ''' </summary>
    Private Sub PrintTheLine()
        If PrintLevel > 1 Then
            ' Subtotal rows for a group (TotalLine 1 to 9) above the print level get a border
            ' above them when the heading had items or the group digit changed.
            If TotalLine >= 1 And TotalLine <= 9 Then
                If CrtAcLevel < PrintLevel Then
                    If HdgLineItems(CrtAcLevel) >= 1 Or sCrtLD <> sLastLD Then
                        DrawExcelLine()
                    End If
                End If
            End If
        End If
        If TotalLine = 10 Then DrawExcelLine()
        If PBrkTotal Then
        Else
            ' The leading apostrophe makes Excel keep the account code as text instead of reading
            ' it as a number or date.
            If PrintAcNbrs And sCrtAcType <> "H" And TotalLine = 0 Then XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcNbr
            If sCrtAcType = "H" And CrtAcLevel = 1 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
        End If
        If CrtAcLevel = 1 Then sInDent = ""
        If CrtAcLevel = 2 Then sInDent = sAcInDent
        If CrtAcLevel = 3 Then sInDent = sAcInDent & sAcInDent
        If CrtAcLevel = 4 Then sInDent = sAcInDent & sAcInDent & sAcInDent
        If PBrkTotal Then sX = "Sub-Total" Else sX = sCrtAcName
        If TotalLine = 10 Or CrtAcLevel = 1 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
        XLWS.Cells(XLRow, AcNameCol).Value = sX
        ' Headings above the print level take a row of their own with no figures and the routine
        ' returns; a page-break subtotal carries on to write figures.
        If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then XLRow = XLRow + 1 : TotLines += 1 : If Not PBrkTotal Then Exit Sub
        ' Level-1 total rows are shaded across the figure columns with the configured colour.
        If TotalLine > 0 And CrtAcLevel = 1 Then XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Cells(XLRow, MthActCol).Value = sActPd
        XLWS.Cells(XLRow, MthBgtCol).Value = sBgtPd
        If ShowVariance Then XLWS.Cells(XLRow, MthVarCol).Value = sDiffPd
        If ShowPercent Then XLWS.Cells(XLRow, MthVarCol).Value = sPCentPD
        XLWS.Cells(XLRow, YtdActCol).Value = sActYtd
        XLWS.Cells(XLRow, YtdBgtCol).Value = sBgtYtd
        If ShowVariance Then XLWS.Cells(XLRow, YtdVarCol).Value = sDiffYtd
        If ShowPercent Then XLWS.Cells(XLRow, YtdVarCol).Value = sPCentYtd
        If IncludeLastYear Then
            XLWS.Cells(XLRow, LastYrAnnCol).Value = sLyYtd
            XLWS.Cells(XLRow, LastYrVarCol).Value = sLyVar
        End If
        XLWS.Cells(XLRow, ForeCastCol).Value = sFCast
        XLWS.Cells(XLRow, BudgetCol).Value = sTotBgt
        XLRow = XLRow + 1 : SomethingPrinted = -1 : TotLines += 1
        If TotalLine = 10 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
        If sTotalType = "P" And TotalLine = 10 Then DrawExcelLine()
        ' Adds a spacer row after totals when more than two levels print, after headings/accounts
        ' above the print level in shallow reports, and after every profit total.
        If (PrintLevel > 2 And TotalLine > 0) Or (PrintLevel < 3 And CrtAcLevel < PrintLevel) Or TotalLine = 10 Then XLRow = XLRow + 1 : TotLines += 1
    End Sub
    ''' <summary>
    ''' Closes open subtotals from level 3 up to the current level, printing each that is non-zero
    ''' and resetting it, then prints gross profit, operating profit and surplus once their group
    ''' has been passed or the report is finished.
    ''' </summary>
    Private Sub PrintTotals()
        ' Income or expense rules for the variance sign come from the leading digit of the
        ' previous account, because the totals belong to the section just closed.
        If BPFlag.Contains("B") Then
            If sLastAcType = "1" Or sLastAcType = "3" Then sAccountingType = "I" Else sAccountingType = "E"
        End If
        If BPFlag.Contains("P") Then
            If sLastAcType = "4" Or sLastAcType = "8" Then sAccountingType = "I" Else sAccountingType = "E"
        End If
        ' Counts down from the deepest level. Example: CrtAcLevel 2 closes levels 3 then 2;
        ' CrtAcLevel 1 closes 3, 2 and 1; a level-4 account closes none.
        For TotallingLevel = 3 To CrtAcLevel Step -1
            If TotallingLevel > 0 Then
                ActPdV = SubTotActPd(TotallingLevel) : BgtPdV = SubTotBgtPd(TotallingLevel)
                If sAccountingType = "I" Then DiffPdV = ActPdV - BgtPdV Else DiffPdV = BgtPdV - ActPdV
                ActYtdV = SubTotActYtd(TotallingLevel) : BgtYtdV = SubTotBgtYtd(TotallingLevel)
                If sAccountingType = "I" Then DiffYtdV = ActYtdV - BgtYtdV Else DiffYtdV = BgtYtdV - ActYtdV
                LyMthV = SubTotLyMth(TotallingLevel) : LyYtdV = SubTotLyYtd(TotallingLevel) : LyVarV = SubTotLyVar(TotallingLevel) : LyAnnV = SubTotLyAnn(TotallingLevel)
                BgtTotV = SubTotBgtAnn(TotallingLevel) : FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                TempTot = 0
                TempTot = TempTot + ActPdV : TempTot = TempTot + BgtPdV : TempTot = TempTot + ActYtdV : TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV : TempTot = TempTot + LyYtdV
                If IncludeLastYear Then TempTot = TempTot + LyAnnV
                ' And binds before Or, so a change of group digit forces the total only when a
                ' previous digit exists, which covers PrintLevel 1 where headings are otherwise
                ' not totalled.
                If HdgLineItems(TotallingLevel) > 1 Or TotallingLevel <= PrintLevel Or sCrtLD <> sLastLD And sLastLD <> "" Then 'sLastLD and If sLastLD<>"" in case printinglevel=1
                    If TempTot Then
                        TotalLine = 0
                        ' TotalLine records the group digit of the subtotal so PrintTheLine can
                        ' draw the matching borders.
                        If sLastAcType = "1" Then TotalLine = 1
                        If sLastAcType = "2" Then TotalLine = 2
                        If sLastAcType = "3" Then TotalLine = 3
                        If sLastAcType = "4" Then TotalLine = 4
                        If sLastAcType = "5" Then TotalLine = 5
                        If sLastAcType = "6" Then TotalLine = 6
                        If sLastAcType = "8" Then TotalLine = 8
                        If sLastAcType = "9" Then TotalLine = 9
                        If CrtAcLevel <= PrintLevel Then
                            Call FormatFigures()
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                ' "Total " is prefixed only for levels above the print level; at
                                ' the print level the heading name alone labels the total.
                                If TotallingLevel < PrintLevel Then sX = "Total " Else sX = ""
                            End If
                            sCrtAcName = sX & HdgName(TotallingLevel)
                            ' For one company serial number, the level-1 income total printed when
                            ' moving into cost of sales is relabelled.
                            If CompanySerialNumber = "643550518081" Then
                                If BPFlag.Contains("P") Then
                                    If sLastLD = "4" And sCrtLD = "5" And TotallingLevel = 1 Then
                                        If sCrtAcName = "Total Income" Then sCrtAcName = "Total Income less Direct Contract Costs"
                                        If sCrtAcName = "Total Revenue" Then sCrtAcName = "Total Income less Direct Contract Costs"
                                    End If
                                End If
                            End If
                            ' CrtAcLevel is switched to the totalling level so PrintReport formats
                            ' the row at that level, then restored for the caller's walk.
                            XAcLevel = CrtAcLevel
                            CrtAcLevel = TotallingLevel
                            sCrtAcType = ""
                            If TotallingLevel = 1 And sSortFlag = "9" And SkipLevelOne Then
                            Else
                                PrintReport()
                            End If
                            CrtAcLevel = XAcLevel
                        End If
                    End If
                ElseIf HdgLineItems(TotallingLevel) > 0 Then 'Then we need to print a vertical line for the total, as it is skipped in Printreport sub because Total is zero and it is a totallingLevel
                    ' A zero total with printed items still takes a spacer row so the layout
                    ' matches sections that do print a total.
                    If TotallingLevel < PrintLevel Then XLRow = XLRow + 1
                End If
                SubTotLyMth(TotallingLevel) = 0 : SubTotActPd(TotallingLevel) = 0 : SubTotBgtPd(TotallingLevel) = 0 : SubTotDiffPD(TotallingLevel) = 0 : SubTotActYtd(TotallingLevel) = 0
                SubTotBgtYtd(TotallingLevel) = 0 : SubTotDiffYtd(TotallingLevel) = 0 : SubTotBgtAnn(TotallingLevel) = 0
                SubTotLyYtd(TotallingLevel) = 0 : SubTotLyVar(TotallingLevel) = 0 : SubTotLyAnn(TotallingLevel) = 0 : SubTotFCast(TotallingLevel) = 0
                SubTotEntries(TotallingLevel) = 0 : HdgLineItems(TotallingLevel) = 0
            End If
        Next TotallingLevel
        '
        If Left(sCrtAcNbr, 1) > "5" Or Finished Then
            If Found5 And Not GPDone Then '    Gross Profit
                ActPdV = GrActPd(4) - GrActPd(5) : BgtPdV = GrBgtPd(4) - GrBgtPd(5) : DiffPdV = ActPdV - BgtPdV
                ActYtdV = GrActYtd(4) - GrActYtd(5)
                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) : DiffYtdV = ActYtdV - BgtYtdV
                LyMthV = GrLyMth(4) - GrLyMth(5) : LyYtdV = GrLyYtd(4) - GrLyYtd(5) : LyAnnV = GrLyAnn(4) - GrLyAnn(5)
                LyVarV = ActYtdV - LyYtdV : BgtTotV = GrBgtTot(4) - GrBgtTot(5)
                FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                TempTot = ActPdV : TempTot = TempTot + BgtPdV : TempTot = TempTot + ActYtdV : TempTot = TempTot + BgtYtdV : TempTot = TempTot + BgtTotV
                If IncludeLastYear Then TempTot = TempTot + LyAnnV
                If TempTot Then '  to cater for zero periods
                    sTotalType = "GP" : sAccountingType = "I"
                    Call FormatFigures() '                                                    Income type
                    CrtAcLevel = 1 : sCrtAcName = "Total Gross Profit" : sCrtAcType = ""
                    TotalLine = 10 : Call PrintReport()
                End If
                GPDone = -1
            End If
        End If
        ' Operating profit is computed once the walk passes group 6 or finishes; OPDone is set
        ' even when the row is not printed so it is never computed again.
        If Left(sCrtAcNbr, 1) > "6" Or Finished Then
            If Not OPDone Then '    Operating Profit
                ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) : BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) : DiffPdV = ActPdV - BgtPdV
                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) : BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) : DiffYtdV = ActYtdV - BgtYtdV
                BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6)
                FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) : LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) : LyVarV = ActYtdV - LyYtdV
                LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6)
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV : TempTot = TempTot + ActYtdV : TempTot = TempTot + BgtYtdV
                TempTot = TempTot + BgtTotV : If IncludeLastYear Then TempTot = TempTot + LyAnnV
                If TempTot Then ' to cater for zero periods
                    sTotalType = "OP" : sAccountingType = "I"
                    Call FormatFigures() '                                                    Income type
                    CrtAcLevel = 1
                    If BPFlag.Contains("P") Then
                        sCrtAcName = "Total Operating Profit" : sCrtAcType = "" : TotalLine = 10 : Call PrintReport()
                    End If
                End If
                OPDone = -1
            End If
        End If
        ' Surplus runs once per NPDone cycle; in the final pass after the separated range, the
        ' GrSBL group totals are added to every figure before the row is printed.
        If Finished Then
            If Not NPDone Then '    Surplus/Deficit
                ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9)
                DiffPdV = ActPdV - BgtPdV
                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
                DiffYtdV = ActYtdV - BgtYtdV
                BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9)
                FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                LyVarV = ActYtdV - LyYtdV
                LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)
                If sSortFlag = "9" And SBLFinal Then
                    ActPdV = ActPdV + GrSBLActPd(4) - GrSBLActPd(5) - GrSBLActPd(6) + GrSBLActPd(8) - GrSBLActPd(9)
                    BgtPdV = BgtPdV + GrSBLBgtPd(4) - GrSBLBgtPd(5) - GrSBLBgtPd(6) + GrSBLBgtPd(8) - GrSBLBgtPd(9)
                    DiffPdV = ActPdV - BgtPdV
                    ActYtdV = ActYtdV + GrSBLActYtd(4) - GrSBLActYtd(5) - GrSBLActYtd(6) + GrSBLActYtd(8) - GrSBLActYtd(9)
                    BgtYtdV = BgtYtdV + GrSBLBgtYtd(4) - GrSBLBgtYtd(5) - GrSBLBgtYtd(6) + GrSBLBgtYtd(8) - GrSBLBgtYtd(9)
                    DiffYtdV = ActYtdV - BgtYtdV
                    BgtTotV = BgtTotV + GrSBLBgtTot(4) - GrSBLBgtTot(5) - GrSBLBgtTot(6) + GrSBLBgtTot(8) - GrSBLBgtTot(9)
                    FCastV = ActYtdV + (BgtTotV - BgtYtdV)
                    LyMthV = LyMthV + GrSBLLyMth(4) - GrSBLLyMth(5) - GrSBLLyMth(6) + GrSBLLyMth(8) - GrSBLLyMth(9)
                    LyYtdV = LyYtdV + GrSBLLyYtd(4) - GrSBLLyYtd(5) - GrSBLLyYtd(6) + GrSBLLyYtd(8) - GrSBLLyYtd(9)
                    LyVarV = ActYtdV - LyYtdV
                    LyAnnV = LyAnnV + GrSBLLyAnn(4) - GrSBLLyAnn(5) - GrSBLLyAnn(6) + GrSBLLyAnn(8) - GrSBLLyAnn(9)
                End If
                TempTot = ActPdV
                TempTot = TempTot + BgtPdV : TempTot = TempTot + ActYtdV : TempTot = TempTot + BgtYtdV : TempTot = TempTot + BgtTotV
                If IncludeLastYear Then TempTot = TempTot + LyAnnV
                If TempTot <> 0 And BPFlag.Contains("P") Then '  to cater for zero periods
                    sTotalType = "P" : sAccountingType = "I"
                    Call FormatFigures() '                     Profit type
                    CrtAcLevel = 1
                    ' The label depends on the section: plain surplus in the normal section,
                    ' interim or final once the separated range has started.
                    If sSortFlag = "1" Then sCrtAcName = "Surplus/Deficit"
                    If sSortFlag = "9" Then
                        If SBLFinal Then sCrtAcName = "Final Surplus/Deficit" Else sCrtAcName = "Interim Surplus/Deficit"
                    End If
                    sCrtAcType = "" : TotalLine = 10 : Call PrintReport()
                End If
                NPDone = -1
            End If
        End If
        ' SkipLevelOne only applies to the call that set it.
        SkipLevelOne = 0
    End Sub
    ''' <summary>
    ''' Handles one non-zero account: sets its accounting type, loads its figures from report slot
    ''' NextAc, adds them into the subtotals of every level above it, formats them, and prints any
    ''' waiting headings above it first.
    ''' </summary>
    Private Sub ProcessAccount()
        TempTot = 0
        ' The account is printed only when this sum is non-zero; the annual budget is added twice
        ' when BudgetAnnual is positive, which only affects the zero test.
        TempTot = TempTot + RptActPd(NextAc) : TempTot = TempTot + RptActYtd(NextAc) : TempTot = TempTot + RptBgtTot(NextAc)
        If IncludeLastYear Then TempTot = TempTot + RptLastAnn(NextAc)
        If BudgetAnnual > 0 Then TempTot = TempTot + RptBgtTot(NextAc) '  to cater for multi period 2002-09-16
        If TempTot Then
            PrintAccount = -1
            ' Digits 1, 3, 4 and 8 are income-type (favourable when actual exceeds budget); 2, 5,
            ' 6 and 9 are expense-type.
            If sCrtLD = "1" Or sCrtLD = "3" Then sAccountingType = "I"
            If sCrtLD = "2" Then sAccountingType = "E"
            If sCrtLD = "4" Or sCrtLD = "8" Then sAccountingType = "I"
            If sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then sAccountingType = "E"
            LyMthV = RptLastMth(NextAc) : ActPdV = RptActPd(NextAc) : BgtPdV = RptBgtPd(NextAc) : DiffPdV = RptDiffPd(NextAc)
            ActYtdV = RptActYtd(NextAc) : BgtYtdV = RptBgtYtd(NextAc) : DiffYtdV = RptDiffYtd(NextAc)
            LyMthV = RptLastMth(NextAc) : LyYtdV = RptLastYtd(NextAc) : LyAnnV = RptLastAnn(NextAc) : LyVarV = ActYtdV - LyYtdV
            BgtTotV = RptBgtTot(NextAc) : FCastV = ActYtdV + (BgtTotV - BgtYtdV)
            ' Adds into each parent level only. Example: a level-3 account adds to levels 1 and 2,
            ' and a level-1 account adds to none.
            For N = 1 To CrtAcLevel - 1
                SubTotLyMth(N) = SubTotLyMth(N) + LyMthV
                SubTotActPd(N) = SubTotActPd(N) + ActPdV
                SubTotBgtPd(N) = SubTotBgtPd(N) + BgtPdV
                SubTotDiffPD(N) = SubTotDiffPD(N) + DiffPdV
                SubTotActYtd(N) = SubTotActYtd(N) + ActYtdV
                SubTotBgtYtd(N) = SubTotBgtYtd(N) + BgtYtdV
                SubTotDiffYtd(N) = SubTotDiffYtd(N) + DiffYtdV
                SubTotLyYtd(N) = SubTotLyYtd(N) + LyYtdV
                SubTotLyVar(N) = SubTotLyVar(N) + LyVarV
                SubTotLyAnn(N) = SubTotLyAnn(N) + LyAnnV
                SubTotBgtAnn(N) = SubTotBgtAnn(N) + BgtTotV
                SubTotFCast(N) = SubTotFCast(N) + FCastV
                SubTotEntries(N) = SubTotEntries(N) + 1 '      flag entry exists at levels 1, 2, 3, & 4
            Next N
            Call FormatFigures()
            ' Counts this account under each ancestor heading and clears counts for deeper levels,
            ' which PrintTotals and PrintTheLine test to decide totals and borders.
            For Level = CrtAcLevel - 1 To 1 Step -1
                HdgLineItems(Level) += 1
            Next Level
            For Level = CrtAcLevel + 1 To 3
                HdgLineItems(Level) = 0
            Next Level
            'Print all headings so that they stay in sequence
            If CrtAcLevel > 1 Then
                For Level = 1 To CrtAcLevel - 1
                    If HdgWaiting(Level) Then
                        CrtAcLevel = Level : sCrtAcName = HdgName(Level) : sCrtAcType = "H"
                        If CrtAcLevel < PrintLevel Then PrintReport()
                        HdgWaiting(Level) = 0
                    End If
                Next Level
            End If
            ' The heading loop overwrote the current-account fields, so they are reloaded for the
            ' account row that follows.
            sCrtAcNbr = AcCode(AcSub) : sCrtAcName = AcName(AcSub) : CrtAcLevel = AcLevel(AcSub) : sCrtAcType = AcType(AcSub)
            If sCrtLD = "5" Then Found5 = -1       '    Indicate console the group of accounts is past
        End If
    End Sub
    ''' <summary>
    ''' Resets subtotals and item counts from the current level down to level 3 so a new section
    ''' starts from zero.
    ''' </summary>
    Private Sub ClearForward()

        For Level = CrtAcLevel To 3
            SubTotLyMth(Level) = 0 : SubTotActPd(Level) = 0 : SubTotBgtPd(Level) = 0 : SubTotDiffPD(Level) = 0 : SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0 : SubTotDiffYtd(Level) = 0 : SubTotBgtAnn(Level) = 0
            SubTotLyYtd(Level) = 0 : SubTotLyVar(Level) = 0 : SubTotLyAnn(Level) = 0 : SubTotFCast(Level) = 0
            SubTotEntries(Level) = 0 : HdgLineItems(Level) = 0
        Next Level
    End Sub
    Private Sub DrawSingleLine()
        DrawExcelLine()
    End Sub
    ''' <summary>
    ''' Converts the numeric ...V fields into the display strings used by the row writers, blanking
    ''' zeros when SpacesforZeroValues is set; sTotalType "P" sets FmtDlsn for every figure.
    ''' </summary>
    Private Sub FormatFigures()
        sPCentPD = "" : sPCentYtd = "" : sPCentBgt = ""
        FmtStr = LTrim(Str(ActPdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActPd = FmtStr
        If ActPdV = 0 And SpacesforZeroValues Then sActPd = ""
        FmtStr = LTrim(Str(BgtPdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtPd = FmtStr
        If BgtPdV = 0 And SpacesforZeroValues Then sBgtPd = ""
        FmtStr = LTrim(Str(DiffPdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sDiffPd = FmtStr
        If DiffPdV = 0 And SpacesforZeroValues Then sDiffPd = ""
        PcntPdV = 0
        ' Month percent is variance over budget times 100, computed only when variance, budget and
        ' actual are non-zero. Example: variance 50 on budget 200 gives 25.
        If DiffPdV <> 0 Then If Int(BgtPdV) <> 0 Then If Int(ActPdV) <> 0 Then PcntPdV = (DiffPdV / BgtPdV) * 100
        If PcntPdV Then
            FmtStr = Str(PcntPdV) : Call PreparePercent(FmtStr) : sPCentPD = "  " & FmtStr
        Else
            sPCentPD = ""
        End If
        ' When UseFU is set, the percent is replaced by F or U: actual at or above budget is
        ' favourable for income and unfavourable for expenses, and the reverse when below.
        If UseFU Then
            If DiffPdV = 0 Then
                sPCentPD = ""
            Else
                If Int(ActPdV) >= Int(BgtPdV) Then
                    If sAccountingType = "I" Then sPCentPD = "F" Else sPCentPD = "U"
                Else
                    If sAccountingType = "I" Then sPCentPD = "U" Else sPCentPD = "F"
                End If
            End If
            If PrintToPrinter Then sPCentPD = Space(4) & sPCentPD
        End If
        FmtStr = LTrim(Str(ActYtdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sActYtd = FmtStr
        If ActYtdV = 0 And SpacesforZeroValues Then sActYtd = ""
        FmtStr = LTrim(Str(BgtYtdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sBgtYtd = FmtStr
        If BgtYtdV = 0 And SpacesforZeroValues Then sBgtYtd = ""
        FmtStr = LTrim(Str(DiffYtdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sDiffYtd = FmtStr
        If DiffYtdV = 0 And SpacesforZeroValues Then sDiffYtd = ""
        PcntYtdV = 0
        ' Year-to-date percent follows the month rule but tests the integer part of the variance,
        ' so variances under 1 in size give no percent.
        If Int(DiffYtdV) <> 0 Then If Int(BgtYtdV) <> 0 Then If Int(ActYtdV) <> 0 Then PcntYtdV = (DiffYtdV / BgtYtdV) * 100
        If PcntYtdV Then
            FmtStr = Str(PcntYtdV) : Call PreparePercent(FmtStr) : sPCentYtd = "  " & FmtStr
        Else
            sPCentYtd = ""
        End If
        If UseFU Then
            If DiffYtdV = 0 Then
                sPCentYtd = ""
            Else
                If Int(ActYtdV) >= Int(BgtYtdV) Then
                    If sAccountingType = "I" Then sPCentYtd = "F" Else sPCentYtd = "U"
                Else
                    If sAccountingType = "I" Then sPCentYtd = "U" Else sPCentYtd = "F"
                End If
            End If
            If PrintToPrinter Then sPCentYtd = Space(4) & sPCentYtd
        End If
        If IncludeLastYear Then
            FmtStr = LTrim(Str(LyYtdV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyYtd = FmtStr
            If LyYtdV = 0 And SpacesforZeroValues Then sLyYtd = ""
            ' Last-year variance is recomputed here from actual and last-year YTD, so callers do
            ' not need to set it correctly.
            LyVarV = ActYtdV - LyYtdV
            FmtStr = LTrim(Str(LyVarV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sLyVar = FmtStr
            If LyVarV = 0 And SpacesforZeroValues Then sLyVar = ""
        End If
        ' Forecast and annual budget strings are produced only when BudgetAnnual is positive;
        ' otherwise the previous strings are left as they were.
        If BudgetAnnual > 0 Then '  to cater for multi period 2002-09-16
            FmtStr = LTrim(Str(FCastV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sFCast = FmtStr
            If FCastV = 0 And SpacesforZeroValues Then sFCast = ""
        End If
        PcntBgtV = 0
        If BudgetAnnual > 0 Then
            AnnBgtV = BgtTotV
            '  to cater for multi period 2002-09-09
            FmtStr = LTrim(Str(AnnBgtV)) : FmtDecimals = -1 : If sTotalType = "P" Then FmtDlsn = -1 Else FmtDlsn = 0
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBgt = FmtStr
            If AnnBgtV = 0 And SpacesforZeroValues Then sTotBgt = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes the report heading and the two rows of column headings, merges the heading cells,
    ''' sets column widths and freezes panes below the headings.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Budget Comparison (With Forecast)"
        ' Consolidated reports print the holding company name; the real company name is restored
        ' at L0.
        If ConsolidateFiles Then RememberName = ReportCompany : ReportCompany = ConsolidateHoldingCompany : HdgText2 = ConsolidateReportHeading
        If PrintToFile Then
            If IncludeLastYear Then MergeCols = "FI" Else MergeCols = "EH"
            ' Once rows exist in Excel output, new headings are written only on a forced page
            ' break (and then an Excel page break is inserted when NewPageFlag is set); otherwise
            ' the routine skips to L0.
            If SomethingPrinted Then
                If NeedHdg Then
                    If NewPageFlag Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 15)) : NeedHdg = -1 : PageNbr = 0
                Else
                    NewPage = 0 : GoTo L0
                End If
            Else
                ' Before anything is written, the sheet is set to print one page wide with as many
                ' pages tall as needed.
                XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
            End If
        End If
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then GoTo L0
        ' Chr(64 + n) turns a column number into its letter, for example 3 into "C"; this works
        ' for columns 1 to 26.
        XLWS.Columns(Chr(64 + AcNameColNbr + 1) & ":" & Chr(64 + XLLastCol)).ColumnWidth = 9
        sVarianceHdg = "Variance"
        If IncludeLastYear Then
            XLWS.Range(XLWS.Cells(XLRow, LastYrAnnCol), XLWS.Cells(XLRow, LastYrAnnCol)).Font.Bold = True
            sX1 = Chr(64 + LastYrAnnCol) : sX2 = Chr(64 + LastYrVarCol) : MergeCols = sX1 & sX2
            Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, LastYrAnnCol).Value = "Last Year"
        End If
        ' The month name comes from characters 6 and 7 of the end date in YYYY-MM-DD form.
        M = Val(Mid(sODBCToDate, 6, 2)) : sMonth = Months(M)
        L = Len(sMonth)
        ' Hyphen padding centres the month and period captions. Example: "March" (5 letters)
        ' raises the width to 54, giving CInt(49 / 2) = 24 hyphens each side, or 20 for file
        ' output; the period captions get CInt(34 / 2) = 17, or 13.
        TotHyphens = 50
        If L < 6 Then TotHyphens += 4
        N = CInt((TotHyphens - L) / 2)
        If PrintToFile Then N -= 4
        sEachSideHyph = New String("-"c, N)
        N = CInt((TotHyphens - 20) / 2)
        If PrintToFile Then N -= 4
        sHyphens1 = New String("-"c, N) : sHyphens2 = New String("-"c, N)
        N = Val(Mid(sFromYMD, 5, 2))
        sMonthTxt = "(" & sEachSideHyph & " " & sMonth & " " & sEachSideHyph & ")"
        sSelPdTxt = "(" & sHyphens1 & " Selected Period " & sHyphens2 & " )"
        sYTDTxt = "(" & sHyphens1 & "  Year to Date " & sHyphens2 & " )"
        ' The right-hand caption reads "Year to Date" when the report starts at the first
        ' reporting month, otherwise "Selected Period"; with ShowSelectedYTD both captions are
        ' used.
        If ShowSelectedYTD Then
            sLeftHdg = sSelPdTxt : sRightHdg = sYTDTxt   '  to cater for multi-year
        Else
            sLeftHdg = sMonthTxt
            N = Val(Mid(sFromYMD, 5, 2))
            If N = FirstMonthForReporting Then sRightHdg = sYTDTxt Else sRightHdg = sSelPdTxt
        End If
        If IncludeMonths Then '                         Merge month columns
            ' Merges the three month columns around the budget column. Example: MthBgtCol 4 gives
            ' "CE", so columns C to E carry the month caption.
            N = 64 + MthBgtCol + 1 : MergeCols = Chr(64 + MthBgtCol - 1) & Chr(N)
            Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, sMergeLeftCol).Value = sLeftHdg
        End If
        ' The same merge for the year-to-date columns; YtdBgtCol 8 gives "GI".
        N = 64 + YtdBgtCol + 1 : MergeCols = Chr(64 + YtdBgtCol - 1) & Chr(N)
        Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
        XLWS.Cells(XLRow, sMergeLeftCol).Value = sRightHdg : XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, XLLastCol)).Font.Bold = True
        If BudgetAnnual > 0 Then XLWS.Cells(XLRow, ForeCastCol).Value = "Annual" : XLWS.Cells(XLRow, BudgetCol).Value = "Annual"
        XLRow += 1 '                         Column headings second set of lines
        XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, XLLastCol)).Font.Bold = True
        If PrintAcNbrs Then
            XLWS.Columns(AcCodeCol & ":" & AcCodeCol).ColumnWidth = 8
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 30
        Else
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 30
        End If
        If IncludeMonths Then
            XLWS.Cells(XLRow, MthActCol).Value = "Actual"
            XLWS.Cells(XLRow, MthBgtCol).Value = "Budget"
            XLWS.Cells(XLRow, MthVarCol).Value = sVarianceHdg
        End If
        XLWS.Cells(XLRow, YtdActCol).Value = "Actual"
        XLWS.Cells(XLRow, YtdBgtCol).Value = "Budget"
        XLWS.Cells(XLRow, YtdVarCol).Value = sVarianceHdg
        If IncludeLastYear Then
            XLWS.Range(XLWS.Cells(XLRow, LastYrAnnCol), XLWS.Cells(XLRow, LastYrAnnCol)).Font.Bold = True
            XLWS.Cells(XLRow, LastYrAnnCol).Value = "Actual"
            XLWS.Cells(XLRow, LastYrVarCol).Value = sVarianceHdg
        End If
        If BudgetAnnual > 0 Then XLWS.Cells(XLRow, ForeCastCol).Value = "Forecast" : XLWS.Cells(XLRow, BudgetCol).Value = "Budget"
        ' Underlines the column headings across the figure columns.
        N = XLLastCol : XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, N)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        XLRow += 1 : XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, N)).Font.Bold = False
        TotLines += 3 : TabFileHdg = -1
L0:
        If ConsolidateFiles Then ReportCompany = RememberName
        ' Freezes panes at the row after the headings so they stay visible while scrolling.
        sX = "A" & XLRow : XLWS.Range(sX, sX).Select() : XLAPP.ActiveWindow.FreezePanes = True
    End Sub 'DoNewPage
End Module
