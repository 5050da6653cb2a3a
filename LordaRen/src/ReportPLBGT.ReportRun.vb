' Builds an actual-versus-budget report for one company file, or for several files consolidated
' into one, and sends it to the printer or to an Excel workbook. PLBGTReportModule runs the whole
' job in order. It resets the shared module-level arrays and flags, then collects dates and
' options from dialogs. It reads the accounts of every chosen file and fills the report rows with
' actuals, then budgets, then last-year figures. Next it works out variances and group totals,
' adds the P&L groups into the current-earnings row on balance-sheet runs, and lays out the
' columns. Finally it sorts the rows and walks them through PrintTotals, ProcessAccount and
' PrintReport, ending with grand totals. All data passes through module-level variables, so each
' step depends on globals set by the steps and dialogs before it.
Partial Module ReportPLBGT


    ''' <summary>
    ''' RptNo picks the variant: "CONBC" turns on consolidation, "BSBGT" makes a balance-sheet run
    ''' ("B"), and any other value gives a P&amp;L run ("P", or "BP" with AllAccounts). The sub
    ''' returns early whenever a dialog leaves ExitOkay False. Some of those exits call MainWrapup
    ''' first and some do not.
    ''' </summary>
    Sub PLBGTReportModule(ByRef RptNo As String)

        ' Each shared array is shrunk back to a single element (index 0). Every loop in this sub
        ' starts at 1, so slot 0 is never read here. Values left over from an earlier run are
        ' dropped.
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        MaxRptSub = 0
        ReDim RptAcSub(MaxRptSub), RptAcCode(MaxRptSub), RptLastMth(MaxRptSub), RptLastYtd(MaxRptSub), RptLastAnn(MaxRptSub), RptActPd(MaxRptSub), RptBgtPd(MaxRptSub)
        ' The two 12-month arrays are two-dimensional, with month slots 0 to 12 in the first
        ' dimension against each report row in the second.
        ReDim RptActYtd(MaxRptSub), RptBgtYtd(MaxRptSub), RptBgtTot(MaxRptSub), RptAct12Mths(12, MaxRptSub), RptBgt12Mths(12, MaxRptSub), SortArray(MaxRptSub)
        ReDim RptDiffPd(MaxRptSub), RptDiffYtd(MaxRptSub)

        ' A local bound, used only to reset every transaction array to one element before the
        ' readers run.
        Dim MaxArySub As Short = 0
        ReDim AryAcSub(MaxArySub), AryAcSrcID(MaxArySub), AryRef(MaxArySub), ArySrc(MaxArySub), AryDate(MaxArySub), AryInvAmt(MaxArySub), AryAmtAlloc(MaxArySub)
        ReDim AryGSTAmt(MaxArySub), AryGSTCode(MaxArySub), AryIsCredit(MaxArySub), AryAmtPaid(MaxArySub), AryDatePaid(MaxArySub), AryPrePeriod(MaxArySub), AryMemo(MaxArySub), AryJobCode(MaxArySub), AryTaxReportingMthd(MaxArySub)

        ' Group arrays are indexed by the leading digit of an account code (1 to 9), and slot 10
        ' holds Surplus/(Deficit). The SBL copies hold the same figures for the 9-8000 to 9-8999
        ' range of one company, which is kept out of the normal group totals.
        ReDim GrActPd(10), GrBgtPd(10), GrDiffPd(10), GrActYtd(10), GrBgtYtd(10), GrDiffYtd(10), GrBgtTot(10), GrFCast(10), GrLyMth(10), GrLyYtd(10), GrLyAnn(10)
        ReDim GrSBLActPd(10), GrSBLBgtPd(10), GrSBLDiffPd(10), GrSBLActYtd(10), GrSBLBgtYtd(10), GrSBLDiffYtd(10), GrSBLBgtTot(10), GrSBLFCast(10), GrSBLLyMth(10), GrSBLLyYtd(10), GrSBLLyAnn(10)
        ' Subtotal and heading arrays cover account levels 1 to 4, the same range the Level loop
        ' zeroes before printing.
        ReDim GroupName(10), SubTotLyMth(4), SubTotActPd(4), SubTotBgtPd(4), SubTotDiffPD(4), SubTotActYtd(4)
        ReDim SubTotBgtYtd(4), SubTotDiffYtd(4), SubTotBgtAnn(4), SubTotLyYtd(4), SubTotLyAnn(4), SubTotEntries(4), HdgName(4), HdgWaiting(4)
        ReDim HdgLineItems(3)
        ' Consolidation keeps at most 50 company files in slots 1 to 50. Files found beyond that
        ' are counted but not stored.
        ReDim AryAPIFileID(50), AryAPIFile(50), AryAPIFileName(50), AryAPIFileVersion(50), AryAPIFileInValid(50)

        ExcelFile = 0 'Output to Printer
        FmtBrktFound = 0
        Finished = 0
        Found5 = 0
        GPDone = 0
        OPDone = 0
        NPDone = 0
        NoMore = 0
        ' Integer flags in this module use -1 for on and 0 for off, and they are tested as
        ' Booleans, so NeedHdg and ShowPrtDialog start switched on.
        NeedHdg = -1
        NewPage = 0
        ' Default width of a number column; it drops to 10 when account indents are turned off.
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = -1
        SkipLevelOne = 0
        SomethingPrinted = 0
        SBLFinal = 0
        SurplusDone = 0
        SurplusPrinted = 0
        TabFileHdg = 0
        TotAcSub = 0
        MaxAcSub = 0
        TotRptSub = 0
        TotLines = 0
        UseFU = 0    'Use Fully Paid Unapplied

        sLastSortFlag = ""

        ' The date dialog sets ExitOkay. Its from/to and financial-year values must be copied out
        ' before Dispose below.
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
        MultiPeriodReport = -1

        ' Escape in the date dialog ends the run without MainWrapup, unlike the cancel path just
        ' above.
        If EscapeKeyPressed = True Then Exit Sub

        ' Turns the chosen dates into the ODBC strings (YYYY-MM-DD) and the YYYYMMDD strings, and
        ' sets the financial-year bounds and ReportDate. Every later read depends on these,
        ' including the year-start rebuild of sODBCFromDate.
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' Only "CONBC" switches consolidation on. That choice changes how files are picked,
        ' whether accounts are re-sorted, and the file list added at the end of Excel output.
        If RptNo = "CONBC" Then
            ConsolidateFiles = True
        End If

        ' Option dialog. A cancel ends the run here without MainWrapup.
        FilterPLBGT.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        End If

        'Is report P&L or Budget
        If RptNo = "BSBGT" Then
            ' BPFlag drives account selection at SkipAccount. "B" keeps leading digits 1 to 3, "P"
            ' keeps 4 and above, and "BP" keeps both because the skip test compares BPFlag
            ' exactly. The variance sign and the current-earnings step use Contains, so "BP"
            ' counts as both B and P there.
            BPFlag = "B"
        Else
            BPFlag = "P"
            If AllAccounts Then BPFlag = "BP"
        End If

        BgtFigsRequired = -1
        ' IncludeMonths is always the inverse of ExcludeMonths. It adds the period
        ' actual/budget/variance columns and helps decide portrait or landscape.
        If ExcludeMonths Then
            IncludeMonths = False
        Else
            IncludeMonths = True
        End If

        ShowLastYearAsBGT = ShowLastYearVar

        ShowLastYearBoth = ShowLastYearBoth
        ShowLastYearCol = ShowLastYearCol
        ShowLastYearMth = ShowLastYearMth
        ShowLastYearYTD = ShowLastYearYTD

        ' VarianceCol sets the difference style: "V" gives the difference only, "B" gives the
        ' difference plus a percent, and any other value gives the percent only.
        If VarianceCol = "V" Then
            ShowVariance = -1
        ElseIf VarianceCol = "B" Then
            ShowBoth = -1
        Else
            ShowPercent = -1
        End If

        ShowVarLastYear = ShowVarLastYear   'ShowVariance = Last Year
        ' A last-year variance takes the place of the chosen style, so all three style flags are
        ' cleared and the difference column carries last-year figures.
        If ShowVarLastYear Then
            ShowVariance = 0
            ShowBoth = 0
            ShowPercent = 0
        End If

        BudgetAnnual = 0
        ' BudgetAnnual copies BudgetColDiff for 0 to 5; any other value leaves it at 0, so no
        ' annual column. For example, BudgetColDiff 4 gives forecast mode, which also triggers the
        ' last-year read below.
        If BudgetColDiff = 1 Then BudgetAnnual = 1    'Actual/Budget/Diff & var
        If BudgetColDiff = 2 Then BudgetAnnual = 2    'Act/Bgt % Total Col
        If BudgetColDiff = 3 Then BudgetAnnual = 3    'Actual/Budget/Annual & Variance
        If BudgetColDiff = 4 Then BudgetAnnual = 4    'Actual/Budget/Forecast & diff
        If BudgetColDiff = 5 Then BudgetAnnual = 5    'Actual/Budget/Annual
        If BudgetColDiff = 0 Then BudgetAnnual = 0    'No Budgets

        'Total Columns
        PrintTotPercent = -1
        ' With NoTotalPercent the budget-percent column is removed from the layout worked out
        ' later.
        If NoTotalPercent Then PrintTotPercent = 0

        'Start of Page Breaks stuff
        Dim ChrSub As Integer
        ' Local list of page-break accounts filled from the comma-separated setting into slots 1
        ' to PageBreakSub, so it holds at most 40 entries. For example, "4-0000,6-0000" gives
        ' slots 1 and 2 and PageBreakSub 2. The last piece is stored only when it is not empty, so
        ' a trailing comma adds nothing.
        Dim PageBreakArray(40) As String
        If PageBreakFlag Then
            If PageBreakAcs <> "" Then
                'move page break values to array
                sX = ""
                PageBreakSub = 0
                ChrSub = Len(PageBreakAcs)
                For I = 1 To ChrSub
                    sChr = Mid(PageBreakAcs, I, 1)
                    If sChr = "," Then
                        PageBreakSub += 1
                        PageBreakArray(PageBreakSub) = sX
                        sX = ""
                    Else
                        sX = sX + sChr
                    End If
                Next
                If sX <> "" Then
                    PageBreakSub += 1
                    PageBreakArray(PageBreakSub) = sX
                    sX = ""
                End If
            End If

        End If
        'end of Page Breaks stuff


        If ConsolidateFiles Then
            ' Asks for a user name on consolidated runs. A cancel ends the run through MainWrapup.
            ReportUserName.ShowDialog()
            ReportUserName.Dispose()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            ' Consolidated output uses job code "CONS" and takes its heading from
            ' ConsolidateReportHeading.
            sCrtJobCode = "CONS"
            sCrtJobName = ConsolidateReportHeading
        End If


        ' UseFU is switched on only for one company serial number. It stays 0 for everyone else.
        If CompanySerialNumber = "610075026084" Then UseFU = -1

        'Start of Get API Data Files
        Original_APIDataFile = APIDataFile

        ' Without consolidation the current file is the only entry, so each per-file loop below
        ' runs once with it. The original is saved first because those loops overwrite
        ' APIDataFile; it is restored after the last-year pass.
        If ConsolidateFiles = False Then
            FilesFound = 1
            AryAPIFile(FilesFound) = APIDataFile
        End If

        'Start of Consolidate Files
        If ConsolidateFiles Then
            ' Credentials are set for the current file before the company file service is asked
            ' for its list. Each entry is then filtered and stored by slot number.
            PLBGT_SetCredentials()
            FilesFound = 0
            Try
                For Each APIFile In APICompanyFileService.GetRange()

                    'Repeat code from above to get APIDataFile
                    sX = APIFile.Id.ToString()
                    sX1 = APIFile.Name
                    sX2 = APIFile.ProductVersion
                    'Determine Library Path
                    sTxt = APIFile.LibraryPath.ToString()
                    ' Keeps the text after the last backslash of the library path as the display
                    ' name. For example, "C:\Files\Shop" gives "Shop". If there is no backslash, N
                    ' goes from 0 to 1 and the whole path is kept.
                    N = 0
                    ChrSub = Len(sTxt)
                    For I = ChrSub To 1 Step -1
                        If Mid$(sTxt, I, 1) = "\" Then
                            N = I
                            Exit For
                        End If
                    Next
                    N = N + 1
                    sX3 = Mid$(sTxt, N)
                    sX = APIFile.Id.ToString()
                    sX2 = APIFile.ProductVersion

                    Okay = True
                    If InStr(sX1, "Clearwater") > 0 Then Okay = False      'Ignore Clearwater files

                    sFileType = "AR"
                    ' A file with UIAccessFlags 2 is typed "ESS" and never stored.
                    If APIFile.UIAccessFlags = 2 Then     'I think this means ESS only
                        sFileType = "ESS"
                        Okay = False
                    End If
                    ' Only kept files are counted, so slot numbers run 1, 2, 3 over the kept files
                    ' with no gaps. AryTBItemSelected and the display list use the same numbering.
                    If Okay Then
                        FilesFound += 1
                        ' Storing stops at slot 50, but FilesFound keeps counting and is brought
                        ' back to 50 after the loop.
                        If FilesFound <= 50 Then
                            AryAPIFileID(FilesFound) = sX           'ID
                            AryAPIFile(FilesFound) = APIFile        'APIFile
                            AryAPIFileName(FilesFound) = sX3        'Name 
                            AryAPIFileVersion(FilesFound) = sX2     'Version
                        End If
                    End If
                Next
            Catch ex As Exception
                ' A failure while listing the files is reported, not thrown. Files stored before
                ' the error are still offered, and a count of zero ends the run below.
                N = MsgBox("Unable to read the company file list: " & ex.Message)
            End Try
            If FilesFound > 50 Then FilesFound = 50

            If FilesFound = 0 Then
                N = MsgBox("No files found to consolidate")
                MainWrapup()
                Exit Sub
            End If

            ' The selection flags and UIDs are sized to the file count. The three file loops below
            ' read AryTBItemSelected by slot number once the dialog closes.
            ReDim AryTBItemSelected(FilesFound), TickBoxUID(FilesFound)

            FilterTickBoxes.CurrentArray = "PLBGT"
            FilterTickBoxes.Text = "Consolidate Files"

            sX = "Select your files to Consolidate"
            FilterTickBoxes.LblHeading.Text = sX

            FilterTickBoxes.LstGroup.Items.Clear()
            ' Each list item carries its slot number iSub, which ties a ticked row back to the
            ' same slot in the file arrays.
            For iSub = 1 To FilesFound
                Okay = True
                sX = AryAPIFileName(iSub)
                If InStr(sX, "Clearwater") > 0 Then Okay = False      'Ignore Clearwater files
                If Okay Then
                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(sX, iSub))
                    TickBoxUID(iSub) = AryAPIFileID(iSub)
                End If
            Next
            FilterTickBoxes.TotTBSub = FilesFound
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = -1
            ' The form's Load handler is run by hand, after the settings above and before the
            ' modal show.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)          'Blank the Tudon stuff
            FilterTickBoxes.ShowDialog()

            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
        End If

        'Go through the files
        For FileNbr = 1 To FilesFound
            ' First pass: read the chart of accounts from each chosen file. Here, unlike the later
            ' passes, AryAPIFileInValid is not checked. TotAcSub is passed to each call and
            ' afterwards gives the number of accounts the sort below works over.
            Okay = False
            If ConsolidateFiles = False Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else        'files are being consolidated
                If AryTBItemSelected(FileNbr) = True Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                PLBGT_SetCredentials()
                PLBGT_ReadAccounts(TotAcSub)
            End If
        Next

        'Sort Account Numbers
        If ConsolidateFiles Then
            ' Consolidated accounts are re-sorted by code. Each 10-character key has the code in
            ' columns 1 to 6 and the original slot from column 7. For example, "4-1100" at slot 23
            ' gives "4-110023  ", and after QSort Val of column 7 onward returns 23 to pick the
            ' source slot. Slots need at most 4 digits.
            SortLen = 10
            ReDim TempAcUID(TotAcSub), TempAcCode(TotAcSub), TempAcName(TotAcSub), TempAcType(TotAcSub), TempAcSubType(TotAcSub), TempAcLevel(TotAcSub), TempAcParentCode(TotAcSub), TempAcGSTCode(TotAcSub), TempAcOpBal(TotAcSub), SortArray(TotAcSub)

            For SortSub = 1 To TotAcSub
                TempAcUID(SortSub) = AcUID(SortSub)
                TempAcCode(SortSub) = AcCode(SortSub)
                TempAcName(SortSub) = AcName(SortSub)
                TempAcType(SortSub) = AcType(SortSub)
                ' Any exception while copying the sub-type is swallowed, and the temp slot keeps
                ' its default value.
                Try
                    TempAcSubType(SortSub) = AcSubType(SortSub)
                Catch ex As Exception
                End Try

                TempAcLevel(SortSub) = AcLevel(SortSub)
                TempAcParentCode(SortSub) = AcParentCode(SortSub)
                TempAcGSTCode(SortSub) = TempAcGSTCode(SortSub)
                TempAcOpBal(SortSub) = TempAcOpBal(SortSub)

                sCrtAcNbr = AcCode(SortSub)
                sXSub = SortSub
                SortArray(SortSub) = Space(SortLen)     'Allow for Account Nbr + Sub
                Mid$(SortArray(SortSub), 1, 6) = sCrtAcNbr
                Mid$(SortArray(SortSub), 7, 4) = sXSub
            Next SortSub

            QSort(SortArray, 1, TotAcSub, sSortOrder)

            ' The account arrays are re-created at TotAcSub and filled from the temp copies in
            ' sorted order.
            ReDim AcUID(TotAcSub), AcCode(TotAcSub), AcName(TotAcSub), AcType(TotAcSub), AcSubType(TotAcSub), AcLevel(TotAcSub), AcClassType(TotAcSub), AcParentCode(TotAcSub), AcGSTCode(TotAcSub), AcOpBal(TotAcSub)
            For SortSub = 1 To TotAcSub
                AcSub = Val(Mid$(SortArray(SortSub), 7))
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
        'End Sort Account Numbers

        ReDim AcOpBal(MaxAcSub)             'Do we want this Array ? Take it out if not

        ' Report arrays use the same bound as the account arrays.
        MaxRptSub = MaxAcSub

        'Transfer the Account data from the ODBC Array to the Report Array
        For AcSub = 1 To TotAcSub
            ' Maps each account slot to its report row through RptAcSub. TotRptSub ends as the
            ' number of rows the later loops cover, and those loops use RptAcSub(row) to get back
            ' to the account.
            PLBGT_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)    'Find where in the ReportArray this account is
            ' Remembers the current-earnings account so a balance-sheet run can add the P&L group
            ' totals into it later.
            If AcCode(AcSub) = CompanyInfo.LinkedCurrentEarningsAcCode Then
                CrtEngsAcSub = AcSub
            End If
        Next
        'End of transfer of the Account data from the ODBC Array to the Report Array


        'start of Get Actuals
        sPeriodFromYMD = ""
        ' Second pass: actuals for every chosen file that is not marked invalid, read into the
        ' report arrays.
        For FileNbr = 1 To FilesFound
            Okay = False
            If ConsolidateFiles = False Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else        'files are being consolidated
                If AryTBItemSelected(FileNbr) = True And AryAPIFileInValid(FileNbr) = False Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                PLBGT_SetCredentials()
                ' With ShowSelectedYTD the read starts at the financial-year start. The ODBC
                ' from-date is rebuilt from sStartYMD (YYYYMMDD becomes YYYY-MM-DD). The chosen
                ' period is kept in sPeriodFromYMD and sPeriodToYMD, with From set only by the
                ' first file, and sFromYMD is moved to sStartYMD.
                If ShowSelectedYTD Then
                    sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
                    If sPeriodFromYMD = "" Then sPeriodFromYMD = sFromYMD
                    sPeriodToYMD = sToYMD
                    'Report from start of Financial Year to end of full period
                    sFromYMD = sStartYMD
                    YTDFormat = "SPYTD"
                Else
                    YTDFormat = ""
                    sPeriodFromYMD = ""
                    sPeriodToYMD = ""
                End If


                ' Marks this pass as current year. The last-year pass sets it to True.
                GetActualsforLastYear = 0
                sArrayType = "A"         'Actuals
                sEntryType = ""
                sJobCatFlag = ""
                ' Accrual runs read journal transactions straight into the month, YTD, annual and
                ' 12-month report arrays. Cash runs read table transactions instead. Escape during
                ' either read ends the run without MainWrapup.
                If Not CashBasis Then                       'Accrual Basis

                    'Start of Read Journal Trans 
                    NewTableTrans.ReadAPIJournalTrans(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
                    'end of Read Journal Trans 

                    If EscapeKeyPressed Then Exit Sub
                Else            'Cash Basis
                    'Start of Read Table Trans 
                    NewTableTrans.ReadAPITableTrans(TotArySub)
                    'end of Read Table Trans

                    If EscapeKeyPressed Then Exit Sub
                End If
            End If
        Next
        'end of Get Actuals

        If GLBudgetFileRqd Then
            ' A general-ledger budget file from Excel replaces reading budgets from the company
            ' files. If FileOkay comes back False, the run ends.
            PLBGT_ReadExcelGLBudget()
            'Read GeneralLedger Budget File
            If Not FileOkay Then Exit Sub
        End If

        If Not GLBudgetFileRqd Then
            For FileNbr = 1 To FilesFound
                Okay = False
                If ConsolidateFiles = False Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else        'files are being consolidated
                    If AryTBItemSelected(FileNbr) = True And AryAPIFileInValid(FileNbr) = False Then
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    PLBGT_SetCredentials()

                    N = TotRptSub
                    If ShowSelectedYTD Then                             'Need to read extra Budgets in case the Budget from the start of year is different to the one from the 'Selected Period'
                        sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
                        sX = sPeriodFromYMD
                        sX = sFromYMD
                        'start of get Budgets from MYOB
                    End If
                    ' Reads budgets for this file into the report rows, using the dates left by
                    ' the actual pass, including any ShowSelectedYTD shift, plus the original
                    ' period start.
                    PLBGT_GetBudgetsFromMYOB(TotAcSub, TotRptSub, MaxRptSub, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodFromYMD)
                End If
            Next
        End If

        'start of Get Last Years Totals
        BgtTotisLYAct = 0
        For FileNbr = 1 To FilesFound
            Okay = False
            If ConsolidateFiles = False Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else        'files are being consolidated
                If AryTBItemSelected(FileNbr) = True And AryAPIFileInValid(FileNbr) = False Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                PLBGT_SetCredentials()
                ' Third pass: last-year figures are read only when some last-year option is on or
                ' BudgetAnnual is 4 (forecast). Otherwise the loop only resets credentials.
                If ShowVarLastYear Or BudgetAnnual = 4 Or ShowLastYearYTD Or ShowLastYearMth Or ShowLastYearAsBGT Or ShowLastYearCol Or ShowLastYearBoth Then
                    GetActualsforLastYear = True
                    If CashBasis Then
                        sArrayType = "A"         'Actuals
                        sEntryType = ""
                        ' On cash basis, SetLastYearDates rewrites the two ODBC dates before the
                        ' table transactions are read again as actuals.
                        SetLastYearDates(sODBCFromDate, sODBCToDate)
                        NewTableTrans.ReadAPITableTrans(TotArySub)
                        If EscapeKeyPressed Then Exit Sub
                    Else
                        ' FullYear tells the last-year reader to start at the financial-year start
                        ' when last-year YTD is shown.
                        FullYear = 0
                        If ShowLastYearYTD Then
                            sFromYMD = sStartYMD
                            FullYear = -1
                        End If

                        ' In forecast mode RptBgtTot is cleared only on the first file (while
                        ' BgtTotisLYAct is still 0), and BgtTotisLYAct is passed to the reader for
                        ' every file after that.
                        If BudgetAnnual = 4 Then
                            If BgtTotisLYAct = 0 Then ReDim RptBgtTot(MaxRptSub)
                            BgtTotisLYAct = -1
                        End If

                        GetLastYearFromMYOB(AcCode, TotAcSub, RptLastMth, RptLastYtd, RptLastAnn, RptBgtTot, AryAcSub, TotRptSub, MaxAcSub, BgtTotisLYAct, FullYear, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodLYFromYMD, sPeriodLYToYMD)

                    End If
                End If
            End If
        Next
        'end of Get Last Years Totals
        APIDataFile = Original_APIDataFile

        ' Adds every figure the report can show across all rows. A total of exactly 0 means there
        ' is no data, so a message is shown and the sub ends without MainWrapup.
        TempTot = 0
        For NextAc = 1 To TotRptSub
            If ShowLastYearMth Then TempTot = TempTot + RptLastMth(NextAc)
            TempTot = TempTot + RptActPd(NextAc)
            TempTot = TempTot + RptActYtd(NextAc)
            TempTot = TempTot + RptBgtTot(NextAc)
            If ShowLastYearAsBGT Then
                TempTot = TempTot + RptLastMth(NextAc)
                TempTot = TempTot + RptLastYtd(NextAc)
            End If
            If ShowVarLastYear Or ShowLastYearCol Then
                TempTot = TempTot + RptDiffPd(NextAc)
                TempTot = TempTot + RptDiffYtd(NextAc)
            End If
            If BudgetAnnual > 0 Then
                TempTot = TempTot + RptBgtTot(NextAc)
            End If
            If ShowLastYearYTD Or ShowLastYearBoth Or BudgetAnnual = 4 Then
                TempTot = TempTot + RptLastYtd(NextAc)
                TempTot = TempTot + RptLastAnn(NextAc)
            End If


        Next

        'Start of Print .txt Report
        If TempTot = 0 Then
            sTxt = "No values found for the report "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
        Else

            ' Clears the group totals for slots 1 to 10 before they are built up per row below.
            For N = 1 To 10
                GrLyMth(N) = 0
                GrActPd(N) = 0
                GrBgtPd(N) = 0
                GrDiffPd(N) = 0
                GrActYtd(N) = 0
                GrBgtYtd(N) = 0
                GrDiffYtd(N) = 0
                GrBgtTot(N) = 0
            Next

            '****************************************************************
            'Set up Subtotal Fields
            '****************************************************************
            For Level = 1 To 4
                ' Clears the subtotal accumulators for levels 1 to 4.
                SubTotLyMth(Level) = 0
                SubTotActPd(Level) = 0
                SubTotBgtPd(Level) = 0
                SubTotDiffPD(Level) = 0
                SubTotActYtd(Level) = 0
                SubTotBgtYtd(Level) = 0
                SubTotDiffYtd(Level) = 0
                SubTotBgtAnn(Level) = 0
                SubTotEntries(Level) = 0
            Next

            '****************************************************************
            'Start of Setup Total Lines
            '****************************************************************
            For ArySub = 1 To TotRptSub
                ' For each report row, find its account group, work out its two differences, store
                ' them back in the report arrays and add the row into the group totals.
                sCrtAcType = ""
                TotalLine = 0
                AcSub = RptAcSub(ArySub)
                sCrtAcCode = AcCode(AcSub)

                ' A group header code such as "4-0000" picks the group name. The leading-digit
                ' test below then sets the group number for every account, header or not.
                If AcCode(AcSub) = "1-0000" Then
                    AccountGroupNbr = 1
                    sCrtGroupName = GroupName(1)
                ElseIf AcCode(AcSub) = "2-0000" Then
                    AccountGroupNbr = 2
                    sCrtGroupName = GroupName(2)
                ElseIf AcCode(AcSub) = "3-0000" Then
                    AccountGroupNbr = 3
                    sCrtGroupName = GroupName(3)
                ElseIf AcCode(AcSub) = "4-0000" Then
                    AccountGroupNbr = 4
                    sCrtGroupName = GroupName(4)
                ElseIf AcCode(AcSub) = "5-0000" Then
                    AccountGroupNbr = 5
                    sCrtGroupName = GroupName(5)
                ElseIf AcCode(AcSub) = "6-0000" Then
                    AccountGroupNbr = 6
                    sCrtGroupName = GroupName(6)
                ElseIf AcCode(AcSub) = "8-0000" Then
                    AccountGroupNbr = 8
                    sCrtGroupName = GroupName(8)
                ElseIf AcCode(AcSub) = "9-0000" Then
                    AccountGroupNbr = 9
                    sCrtGroupName = GroupName(9)
                End If

                ' Val of the first character, compared as text. For example, "4-1100" gives "4"
                ' and group 4. A code starting with 7 or with a non-digit leaves AccountGroupNbr
                ' at the previous row's value.
                sCrtLD = Val(Left$(AcCode(AcSub), 1))
                If sCrtLD = "1" Then
                    AccountGroupNbr = 1
                ElseIf sCrtLD = "2" Then
                    AccountGroupNbr = 2
                ElseIf sCrtLD = "3" Then
                    AccountGroupNbr = 3
                ElseIf sCrtLD = "4" Then
                    AccountGroupNbr = 4
                ElseIf sCrtLD = "5" Then
                    AccountGroupNbr = 5
                ElseIf sCrtLD = "6" Then
                    AccountGroupNbr = 6
                ElseIf sCrtLD = "8" Then
                    AccountGroupNbr = 8
                ElseIf sCrtLD = "9" Then
                    AccountGroupNbr = 9
                End If


                ActPdV = RptActPd(ArySub)
                BgtPdV = RptBgtPd(ArySub)
                ActYtdV = RptActYtd(ArySub)
                BgtYtdV = RptBgtYtd(ArySub)
                TotBgtV = RptBgtTot(ArySub)
                LyMthV = RptLastMth(ArySub)
                LyYtdV = RptLastYtd(ArySub)
                LyAnnV = RptLastAnn(ArySub)

                ' Codes starting with 8, codes starting with 4 on a run containing P, and codes
                ' starting with 1 on a run containing B use actual minus comparison. All other
                ' codes use comparison minus actual. For example, actual 120 and budget 100 give
                ' +20 for a 4-code and -20 for a 6-code. With a last-year variance, both kinds
                ' copy the last-year month and YTD figures unchanged.
                If (BPFlag.Contains("B") And sCrtLD = "1") Or (BPFlag.Contains("P") And sCrtLD = "4" Or sCrtLD = "8") Then     'P&L Account (eg COS), Invert
                    If ShowVarLastYear Or ShowLastYearCol Then          'This is actually Variance Last Year
                        DiffPdV = RptLastMth(ArySub)
                        DiffYtdV = RptLastYtd(ArySub)
                    Else
                        If ShowLastYearAsBGT Then
                            DiffPdV = ActPdV - LyMthV
                            DiffYtdV = ActYtdV - LyYtdV
                        Else
                            DiffPdV = ActPdV - BgtPdV
                            DiffYtdV = ActYtdV - BgtYtdV
                        End If
                    End If
                    RptDiffPd(ArySub) = DiffPdV
                    RptDiffYtd(ArySub) = DiffYtdV
                Else        'Balance Sheet Account (eg Debtors)
                    If ShowVarLastYear Or ShowLastYearCol Then          'This is actually Variance Last Year
                        DiffPdV = RptLastMth(ArySub)
                        DiffYtdV = RptLastYtd(ArySub)
                    Else
                        If ShowLastYearAsBGT Then
                            DiffPdV = LyMthV - ActPdV
                            DiffYtdV = LyYtdV - ActYtdV
                        Else
                            DiffPdV = BgtPdV - ActPdV
                            DiffYtdV = BgtYtdV - ActYtdV
                        End If
                    End If
                    RptDiffPd(ArySub) = DiffPdV
                    RptDiffYtd(ArySub) = DiffYtdV
                End If

                ' Only non-header accounts in groups 1 to 9 add to the totals. For one company
                ' serial number, the 9-8000 to 9-8999 range goes only to the SBL totals, so no
                ' account lands in both sets.
                If AccountGroupNbr >= 1 And AccountGroupNbr <= 9 And AcType(AcSub) <> "H" Then
                    If CompanySerialNumber <> "641019003510" Or sCrtAcCode < "9-8000" Or sCrtAcCode > "9-8999" Then         'For Mini subleases
                        'start of check for mini sub-leases
                        N = AccountGroupNbr
                        GrActPd(N) = GrActPd(N) + ActPdV
                        GrBgtPd(N) = GrBgtPd(N) + BgtPdV
                        GrDiffPd(N) = GrDiffPd(N) + DiffPdV
                        GrActYtd(N) = GrActYtd(N) + ActYtdV
                        GrBgtYtd(N) = GrBgtYtd(N) + BgtYtdV
                        GrDiffYtd(N) = GrDiffYtd(N) + DiffYtdV
                        GrBgtTot(N) = GrBgtTot(N) + TotBgtV
                        GrFCast(N) = GrFCast(N) + FCastV
                        GrLyMth(N) = GrLyMth(N) + LyMthV
                        GrLyYtd(N) = GrLyYtd(N) + LyYtdV
                        GrLyAnn(N) = GrLyAnn(N) + LyAnnV
                    End If
                    If CompanySerialNumber = "641019003510" And sCrtAcCode >= "9-8000" And sCrtAcCode <= "9-8999" Then         'For Mini subleases
                        N = AccountGroupNbr
                        GrSBLActPd(N) = GrSBLActPd(N) + ActPdV
                        GrSBLBgtPd(N) = GrSBLBgtPd(N) + BgtPdV
                        GrSBLDiffPd(N) = GrSBLDiffPd(N) + DiffPdV
                        GrSBLActYtd(N) = GrSBLActYtd(N) + ActYtdV
                        GrSBLBgtYtd(N) = GrSBLBgtYtd(N) + BgtYtdV
                        GrSBLDiffYtd(N) = GrSBLDiffYtd(N) + DiffYtdV
                        GrSBLBgtTot(N) = GrSBLBgtTot(N) + TotBgtV
                        GrSBLFCast(N) = GrSBLFCast(N) + FCastV
                        GrSBLLyMth(N) = GrSBLLyMth(N) + LyMthV
                        GrSBLLyYtd(N) = GrSBLLyYtd(N) + LyYtdV
                        GrSBLLyAnn(N) = GrSBLLyAnn(N) + LyAnnV
                    End If


                End If
            Next


            '**************************************************************
            'Do Surplus/(Deficit) Calculations
            '**************************************************************
            If BPFlag.Contains("B") Then            'Balance Sheet : Get Current Earnings
                '**************************************************************
                'Start of Get Current Earnings
                'Got to add all the P&L Account Groups together and add them in to the appropriate RptAc Fields
                RptActPd(CrtEngsAcSub) = RptActPd(CrtEngsAcSub) + GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                ' Current earnings equal groups 4 and 8 less groups 5, 6 and 9. For example,
                ' 4=1000, 5=400, 6=300, 8=50 and 9=100 add 250 to the earnings row. The same
                ' formula updates that row's YTD, budget (or last-year) and last-year columns.
                RptActYtd(CrtEngsAcSub) = RptActYtd(CrtEngsAcSub) + GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)

                ' When last year stands in for budget, the earnings row's budget columns get the
                ' last-year group sums instead of budget sums.
                If ShowLastYearAsBGT Then
                    RptBgtPd(CrtEngsAcSub) = RptBgtPd(CrtEngsAcSub) + GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                    RptBgtYtd(CrtEngsAcSub) = RptBgtYtd(CrtEngsAcSub) + GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                    RptBgtTot(CrtEngsAcSub) = RptBgtTot(CrtEngsAcSub) + GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)
                Else
                    RptBgtPd(CrtEngsAcSub) = RptBgtPd(CrtEngsAcSub) + GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9)
                    RptBgtYtd(CrtEngsAcSub) = RptBgtYtd(CrtEngsAcSub) + GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
                    RptBgtTot(CrtEngsAcSub) = RptBgtTot(CrtEngsAcSub) + GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9)
                End If

                RptLastMth(CrtEngsAcSub) = RptLastMth(CrtEngsAcSub) + GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                RptLastYtd(CrtEngsAcSub) = RptLastYtd(CrtEngsAcSub) + GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                RptLastAnn(CrtEngsAcSub) = RptLastAnn(CrtEngsAcSub) + GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)

                ' The earnings row's differences are recomputed after the additions, always as
                ' actual minus comparison, the income-style sign.
                If ShowVarLastYear Or ShowLastYearCol Then          'This is actually Variance Last Year
                    DiffPdV = RptLastMth(CrtEngsAcSub)
                    DiffYtdV = RptLastYtd(CrtEngsAcSub)
                Else
                    If ShowLastYearAsBGT Then
                        DiffPdV = RptActPd(CrtEngsAcSub) - RptLastMth(CrtEngsAcSub)
                        DiffYtdV = RptActYtd(CrtEngsAcSub) - RptLastYtd(CrtEngsAcSub)
                    Else
                        DiffPdV = RptActPd(CrtEngsAcSub) - RptBgtPd(CrtEngsAcSub)
                        DiffYtdV = RptActYtd(CrtEngsAcSub) - RptBgtYtd(CrtEngsAcSub)
                    End If
                End If
                RptDiffPd(CrtEngsAcSub) = DiffPdV
                RptDiffYtd(CrtEngsAcSub) = DiffYtdV
                'end of Get Current Earnings
            End If

            ' Account numbers are dropped when only level 1 is printed.
            If PrintAcNbrs And PrintLevel = 1 Then
                PrintAcNbrs = 0
            End If

            If PrintAcNbrs Then
                ' AcNbrTabComma supplies the extra separator that moves the names one field right
                ' when account numbers are printed.
                AcNbrTabComma = TabComma
            Else
                AcNbrTabComma = ""          'Use this for printing account nbrs when a Tab Comma Input File is chosen
            End If

            If BodyFont = 0 Then BodyFont = 9

            ' When no page length is set, it comes from the font: 8 gives 75 portrait and 58
            ' landscape, 9 gives 70 and 53, and 10 gives 65 and 48. Any other font leaves PTLines
            ' at 0.
            If PTLines = 0 Then
                If BodyFont = 8 Then
                    PTLines = 75
                    LSLines = 58
                End If
                If BodyFont = 9 Then
                    PTLines = 70
                    LSLines = 53
                End If
                If BodyFont = 10 Then
                    PTLines = 65
                    LSLines = 48
                End If
            End If

            '***************************************************************************************
            'start of change font if necessary
            sX = "L"
            ' Landscape is the default. Portrait is used only when last-year YTD and account
            ' numbers are both off and either months are excluded or indents are off.
            ' ShowLastYearBoth stays landscape and drops to font 8 when BudgetAnnual is 5.
            PrnOrient = 2           'Landscape
            If ShowLastYearBoth Then
                If BudgetAnnual = 5 Then BodyFont = 8   'If we are showing 5 lots of columns use font 8

            Else
                If Not ShowLastYearYTD And PrintAcNbrs = 0 Then
                    If IncludeMonths = False Then
                        sX = "P"              'change to portrait
                    End If

                    If Preferences.NoAccountIndents Then      'reduce the font size if no indenting
                        BodyFont = 8
                        NbrWdth = 10
                        sX = "P"          'change to portrait
                    End If
                End If
            End If
            ' RptLines is the usable line count for the chosen orientation. Paging tests compare
            ' TotLines against it.
            If sX = "P" Then        'Portrait
                RptLines = PTLines
                PrnOrient = 1       'Portrait
            Else
                RptLines = LSLines
                PrnOrient = 2       'Landscape
            End If

            '**************************************************************
            'Setup Indent Spacing
            '**************************************************************
            If Preferences.NoAccountIndents Then
                ' Account names are indented by three spaces unless indents are turned off.
                sAcInDent = ""
            Else
                sAcInDent = Space(3)
            End If


            ' Columns are numbered from 1 and handed out left to right. LastNbr tracks the last
            ' used column and XLLastCol the rightmost figure column. For example, with no account
            ' numbers, months included, variance only and BudgetAnnual 1: name 1, month
            ' actual/budget/variance 2 to 4, year 6 to 8, and budget 10.
            FirstColNbr = 0
            LastNbr = 0

            ' Last-year YTD and annual take columns 1 and 2 at the far left, unless
            ' ShowLastYearRight moves them after the budget columns.
            If ShowLastYearYTD And Not ShowLastYearRight Then
                XLLYYTDCol = 1
                XLLYANNCol = XLLYYTDCol + 1
                FirstColNbr = XLLYANNCol
                LastNbr = XLLYANNCol
            End If

            If PrintAcNbrs Then
                AcCodeColNbr = LastNbr + 1
                AcNameColNbr = AcCodeColNbr + 1
                ' Column letters are taken from "ABCDE", so the code and name columns must fall
                ' within A to E.
                AcCodeCol = Mid("ABCDE", AcCodeColNbr, 1)
                If FirstColNbr = 0 Then FirstColNbr = AcCodeColNbr
            Else
                AcNameColNbr = LastNbr + 1
                If FirstColNbr = 0 Then FirstColNbr = AcNameColNbr
            End If
            LastNbr = AcNameColNbr
            AcNameCol = Mid("ABCDE", AcNameColNbr, 1)
            sLeftCol = "A"


            ' The last-year month column goes straight after the name when only the month
            ' comparison is shown.
            If ShowLastYearMth Then
                XLLyMTHCol = LastNbr + 1
                LastNbr = XLLyMTHCol
            End If


            If IncludeMonths Then
                XLMACol = LastNbr + 1
                XLMBCol = LastNbr + 2
                XLMVCol = LastNbr + 3
                LastNbr = XLMVCol
                If ShowBoth Then
                    XLMPCol = XLMVCol + 1
                    LastNbr = XLMPCol
                End If
            End If

            If ShowLastYearBoth Then
                XLLyMTHCol = LastNbr + 1
                LastNbr = XLLyMTHCol
            End If

            ' The +2 leaves one empty spacer column between the month block and the year block.
            XLYACol = LastNbr + 2
            XLYBCol = LastNbr + 3
            XLYVCol = LastNbr + 4
            LastNbr = XLYVCol
            XLLastCol = LastNbr

            If ShowBoth Then
                XLYPCol = XLYVCol + 1
                LastNbr = XLYPCol
                XLLastCol = LastNbr
            End If
            If ShowLastYearBoth Then
                XLLYYTDCol = LastNbr + 1
                LastNbr = XLLYYTDCol
            End If

            LastNbr = LastNbr + 1    'End of Year Column


            ' BudgetAnnual 5 adds a forecast column after the budget column. Any other non-zero
            ' value adds a budget-percent column only for percent styles, in landscape, with
            ' PrintTotPercent on.
            If BudgetAnnual > 0 Then
                XLBGTCol = LastNbr + 1
                LastNbr = XLBGTCol
                XLLastCol = XLBGTCol
                If BudgetAnnual = 5 Then
                    XLFCSTCol = LastNbr + 1
                    LastNbr = XLFCSTCol
                    XLLastCol = XLFCSTCol
                Else
                    If (ShowPercent Or ShowBoth) And PrnOrient = 2 And PrintTotPercent Then
                        XLBPCol = LastNbr + 1
                        LastNbr = XLBPCol
                        XLLastCol = XLBPCol
                    End If

                End If
            End If

            ' Right-hand last-year columns are placed only in landscape, with one spacer column
            ' before them.
            If ShowLastYearYTD And ShowLastYearRight And PrnOrient = 2 Then
                XLLYYTDCol = LastNbr + 2
                XLLYANNCol = XLLYYTDCol + 1
                XLLastCol = XLLYANNCol
            End If

            '**************************************************************
            'Declares
            '1. Sort Array
            '**************************************************************
            SortLen = 12     'Allow for Line Nbr + Account Nbr + account sub
            ' Print sort keys are 12 characters. Column 1 holds a flag, "1" normally or "9" for
            ' one company's 9-8000 to 9-8999 range so it sorts last. Columns 2 to 7 hold the code
            ' and column 8 onward the report row. For example, row 7 for "6-1200" gives "16-12007
            ' ".
            ReDim SortArray(MaxRptSub)

            For SortSub = 1 To TotRptSub
                AcSub = RptAcSub(SortSub)
                AmtV = RptActYtd(SortSub)
                sCrtAcNbr = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sXSub = SortSub
                sSortFlag = "1"
                If CompanySerialNumber = "641019003510" Then         'For Mini subleases
                    If (sCrtAcNbr >= "9-8000" And sCrtAcNbr <= "9-8999") Then sSortFlag = "9"
                End If
                SortArray(SortSub) = Space(SortLen)         'Allow for Line Nbr + Account Nbr
                Mid$(SortArray(SortSub), 1, 1) = sSortFlag  'Sort Flag
                Mid$(SortArray(SortSub), 2, 6) = sCrtAcNbr  '6 Digit Account Number
                Mid$(SortArray(SortSub), 8, 5) = sXSub      'Sub nbr for arrays
            Next

            QSort(SortArray, 1, TotRptSub, sSortOrder)

            '*****************

            If PrintToFile Then
                '6 Create the OutPut File
                GetOutputFileName(ExitOkay, OutputFileType)
                ' Cancelling the output-file prompt ends the run with no output and no MainWrapup.
                ' An "EXCEL" type also sets the Excel flags.
                If ExitOkay Then
                    PrintToPrinter = 0
                    PrintToFile = -1
                    If OutputFileType = "EXCEL" Then
                        ExcelFile = -1
                        ExcelOutputFile = True
                    End If
                Else
                    Exit Sub
                End If

                If PrnOrient = 1 Then
                    sX = "P"
                Else
                    sX = "L"            'LANDSCAPE
                End If

                ' The workbook opens in the orientation chosen above, writing starts at row 1, and
                ' no printer dialog is shown for file output.
                Call OpenExcelFile(XLAPP, XLWB, XLWS, sX)
                XLRow = 1
                ExcelFile = -1
                ShowPrtDialog = 0
            End If

            '*****************

            For SortSub = 1 To TotRptSub
                ' The progress bar is set up on the first row only and moved on each row below
                ' while writing to Excel.
                If SortSub = 1 And PrintToFile And ExcelFile Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotRptSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' Cleared for each row. At SkipAccount a non-zero value prints the row, but only
                ' when its level is within PrintLevel.
                PrintAccount = 0
                ' The report row number is the last five characters of the sort key. Val ignores
                ' the trailing spaces.
                NextAc = Val(Right$(SortArray(SortSub), 5))
                'now transfer the array values back into the original account array
                AcSub = RptAcSub(NextAc)
                sCrtAcNbr = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtAcType = AcType(AcSub)
                sCrtLD = Left$(sCrtAcNbr, 1)

                ' A skipped row goes straight past the break logic and the last-row updates, so
                ' sLastAcNbr and LastAcLevel still describe the last kept row.
                If BPFlag = "B" And sCrtLD > "3" Then
                    GoTo SkipAccount
                ElseIf BPFlag = "P" And sCrtLD < "4" Then
                    GoTo SkipAccount
                End If


                sSortFlag = Left$(SortArray(SortSub), 1)

                ' On the first "9" row after normal rows, the level-one total is printed as if the
                ' report had ended. SurplusPrinted then stops the next break from printing totals
                ' a second time.
                If sSortFlag = "9" Then
                    If sLastSortFlag = "1" Then
                        Finished = -1       'Need this set so NeedHdg is reset
                        sCrtLD = "P"
                        CrtAcLevel = 1
                        PrintTotals()       'Let level one total be printed as usual
                        SurplusPrinted = -1 'Don;t try to print it again in SubTots
                        SurplusDone = 0
                    End If
                    sLastSortFlag = "9"
                End If

                ' A move to a smaller level number, such as from a detail account back up to a
                ' group, always prints the pending subtotal unless one was just printed.
                ' ClearForward then copies this row into the last-line state before any page-break
                ' check.
                If CrtAcLevel < LastAcLevel Then           'Changing from lower value account level to current value eg 0001 to 1400
                    'Change in Account Level    ie from 8000 to 0001
                    If SurplusPrinted Then                 'If current earnings has just been printed
                    Else
                        PrintTotals()                       'Print the Sub-Total
                    End If
                    ClearForward()                      'Copy this Lines to LastLine
                    If PageBreakFlag Then CheckPageBreak()

                    ' The row's own fields are loaded again so ProcessAccount works on this
                    ' account whatever the total printing left in the shared fields.
                    sCrtAcNbr = AcCode(AcSub)
                    sCrtAcName = AcName(AcSub)
                    CrtAcLevel = AcLevel(AcSub)
                    sCrtAcType = AcType(AcSub)
                    If sCrtAcType <> "H" Then
                        ProcessAccount()
                    End If


                End If
                ' At the same level, a subtotal is printed only for a header or a new code. Header
                ' rows are never passed to ProcessAccount.
                If CrtAcLevel = LastAcLevel Then        'same acount level as last time. 
                    If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                        If SurplusPrinted Then                 'If current earnings has just been printed
                        Else
                            PrintTotals()
                        End If
                        ClearForward()
                    End If
                    If PageBreakFlag Then CheckPageBreak()
                    If sCrtAcType <> "H" Then
                        ProcessAccount()
                    End If

                End If
                ' A deeper level follows the same rule as the same level. Levels may now jump by
                ' more than one.
                If CrtAcLevel > LastAcLevel Then        'Before, difference between accs was 1 ie eg 2100 to 2101, now it can be more.

                    If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                        If SurplusPrinted Then                 'If current earnings has just been printed
                        Else
                            PrintTotals()
                            ' we want the other header stuff
                        End If
                        ClearForward()
                    End If
                    If PageBreakFlag Then CheckPageBreak()
                    If sCrtAcType <> "H" Then
                        ProcessAccount()
                    End If
                End If

                ' A header's name waits in HdgName at its level, with HdgWaiting set, until later
                ' printing uses it.
                If sCrtAcType = "H" Then
                    HdgName(CrtAcLevel) = sCrtAcName
                    HdgWaiting(CrtAcLevel) = -1
                    ClearForward()
                End If

                ' Saves this row as the last row for the next comparison. SurplusPrinted is reset
                ' so it holds back at most one subtotal.
                sLastAcType = Left$(sCrtAcNbr, 1)
                sLastAcNbr = sCrtAcNbr
                LastAcLevel = CrtAcLevel
                sLastLD = sCrtLD
                sLastSortFlag = sSortFlag
                SurplusPrinted = 0

SkipAccount:
                If PrintAccount Then
                    If CrtAcLevel <= PrintLevel Then
                        PrintReport()       'Print PCOB, Sales, COS, Income, Expense PCST, NPL, TAX
                    End If
                End If
                ' A cancel during printing leaves the loop and skips every closing total and the
                ' file list.
                If PrtCancelled Then Exit For
                '**************************************************


                If PrintToFile And ExcelFile Then
                    ' DoEvents lets the progress form repaint during long Excel writes.
                    Progress.PBar.Value = SortSub
                    System.Windows.Forms.Application.DoEvents()
                End If


            Next

            If Not PrtCancelled Then
                If ExcelFile Then
                    If ProgressShowing Then
                        Progress.Hide()
                        Progress.Close()
                        ProgressShowing = False
                    End If
                End If

                ' Closing output runs only if something was printed. If the report ended inside
                ' the "9" block, the normal closing total, grand totals and file list are skipped,
                ' and that block's own totals follow below.
                If SomethingPrinted Then
                    If sLastSortFlag = "9" Then             'then we are in Subleases
                    Else
                        Finished = -1       'Need this set so NeedHdg is reset
                        sCrtLD = "P"
                        CrtAcLevel = 1
                        PrintTotals()       'Let level one total be printed as usual

                        'only print the following for the 1st account group of 9000's
                        If PrintLevel > 1 Then                       'Print Grand Total etc if report is summarised 
                            ' Grand totals appear only on summarised reports (PrintLevel above 1)
                            ' with IncludeGrandTots on. Groups 4 to 9 get one line each, and slot
                            ' 10 adds Surplus/(Deficit).
                            If IncludeGrandTots Then               'Want to include GT's GP and OP
                                sCrtAcName = "Grand Totals"

                                ' On paper a new page is started when fewer than 15 lines remain.
                                ' For example, RptLines 53 and TotLines 40 force one, since 40 >=
                                ' 38.
                                If PrintToPrinter And TotLines >= (RptLines - 15) Then
                                    NewPage = -1
                                    DoNewPage()
                                End If
                                XLRow += 1
                                If PrintToFile Then XLWS.Cells(XLRow, "A").Value = sCrtAcName      '"Grand Totals"
                                XLRow += 1
                                TotLines = TotLines + 3


                                For GTLine = 4 To 10
                                    If GTLine < 10 Then
                                        sCrtAcName = GroupName(GTLine)
                                        ' TempTot only checks whether a group has any figures to
                                        ' show. A group whose shown sums add to zero gets no line.
                                        TempTot = 0
                                        If ShowLastYearMth <> 0 Or ShowLastYearAsBGT <> 0 Then
                                            TempTot = TempTot + GrLyMth(GTLine)
                                        End If
                                        TempTot = TempTot + GrActPd(GTLine)

                                        TempTot = TempTot + GrBgtPd(GTLine)
                                        TempTot = TempTot + GrActYtd(GTLine)

                                        TempTot = TempTot + GrBgtYtd(GTLine)
                                        TempTot = TempTot + GrBgtTot(GTLine)
                                        If BudgetAnnual = 4 Then TempTot = TempTot + GrBgtTot(GTLine)

                                        If ShowLastYearYTD Then
                                            TempTot = TempTot + GrLyYtd(GTLine)
                                            TempTot = TempTot + GrLyAnn(GTLine)
                                        End If

                                        ' The cost-of-sales sum is kept so a Gross Profit line
                                        ' appears only when group 5 has figures.
                                        If GTLine = 5 Then TempTotCOS = TempTot

                                    Else
                                        'Surplus/(Deficit)
                                        sCrtAcName = "Surplus/(Deficit)"
                                        ' Surplus/(Deficit) uses the same 4 - 5 - 6 + 8 - 9
                                        ' formula as current earnings, for period, YTD, budget,
                                        ' forecast and last-year figures.
                                        If ShowLastYearAsBGT <> 0 Then
                                            GrActPd(10) = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                                            GrBgtPd(10) = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                                            GrDiffPd(10) = GrActPd(10) - GrBgtPd(10)
                                        Else
                                            GrActPd(10) = GrActPd(4) - GrActPd(5) - GrActPd(6) + GrActPd(8) - GrActPd(9)
                                            GrBgtPd(10) = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6) + GrBgtPd(8) - GrBgtPd(9)
                                            GrDiffPd(10) = GrActPd(10) - GrBgtPd(10)
                                        End If

                                        If ShowLastYearAsBGT <> 0 Then
                                            GrActYtd(10) = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                                            GrBgtYtd(10) = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                                            GrDiffYtd(10) = GrActYtd(10) - GrBgtYtd(10)
                                        Else
                                            GrActYtd(10) = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                                            GrBgtYtd(10) = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
                                            GrDiffYtd(10) = GrActYtd(10) - GrBgtYtd(10)
                                        End If
                                        GrBgtTot(10) = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6) + GrBgtTot(8) - GrBgtTot(9)
                                        GrFCast(10) = GrFCast(4) - GrFCast(5) - GrFCast(6) + GrFCast(8) - GrFCast(9)
                                        GrLyMth(10) = GrLyMth(4) - GrLyMth(5) - GrLyMth(6) + GrLyMth(8) - GrLyMth(9)
                                        GrLyYtd(10) = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6) + GrLyYtd(8) - GrLyYtd(9)
                                        GrLyAnn(10) = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6) + GrLyAnn(8) - GrLyAnn(9)

                                    End If

                                    ' Slot 10 is always printed. Groups 4 to 9 are printed only
                                    ' when they have figures.
                                    If (GTLine < 10 And TempTot = 0) Then
                                    Else
                                        ' Gross Profit (group 4 less 5) is printed just before the
                                        ' group 5 line. With ShowLastYearCol the difference column
                                        ' holds last year's gross profit instead of a variance.
                                        If GTLine = 5 And TempTotCOS <> 0 Then     'No COS for some Real Estate Clients
                                            sCrtAcName = "Gross Profit"
                                            ActPdV = GrActPd(4) - GrActPd(5)
                                            If ShowLastYearAsBGT <> 0 Then
                                                ActPdV = GrActPd(4) - GrActPd(5)
                                                BgtPdV = GrLyMth(4) - GrLyMth(5)
                                                DiffPdV = ActPdV - BgtPdV
                                            ElseIf ShowLastYearCol <> 0 Then
                                                ActPdV = GrActPd(4) - GrActPd(5)
                                                BgtPdV = GrBgtPd(4) - GrBgtPd(5)
                                                DiffPdV = GrLyMth(4) - GrLyMth(5)
                                            Else
                                                ActPdV = GrActPd(4) - GrActPd(5)
                                                BgtPdV = GrBgtPd(4) - GrBgtPd(5)
                                                DiffPdV = ActPdV - BgtPdV
                                            End If

                                            If ShowLastYearAsBGT <> 0 Then
                                                ActYtdV = GrActYtd(4) - GrActYtd(5)
                                                BgtYtdV = GrLyYtd(4) - GrLyYtd(5)
                                                DiffYtdV = ActYtdV - BgtYtdV
                                            ElseIf ShowLastYearCol <> 0 Then
                                                ActYtdV = GrActYtd(4) - GrActYtd(5)
                                                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5)
                                                DiffYtdV = GrLyYtd(4) - GrLyYtd(5)
                                            Else
                                                ActYtdV = GrActYtd(4) - GrActYtd(5)
                                                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5)
                                                DiffYtdV = ActYtdV - BgtYtdV
                                            End If

                                            BgtTotV = GrBgtTot(4) - GrBgtTot(5)
                                            LyMthV = GrLyMth(4) - GrLyMth(5)
                                            LyYtdV = GrLyYtd(4) - GrLyYtd(5)
                                            LyAnnV = GrLyAnn(4) - GrLyAnn(5)
                                            sAccountingType = "I"
                                            Call FormatFigures()
                                            DrawSingleLine()

                                            Call PrintSummaryFigures()
                                            'End Gross Profit Line
                                            sCrtAcName = GroupName(GTLine)

                                        End If
                                        ' Operating Profit (group 4 less 5 less 6) is printed just
                                        ' before the group 6 line, on runs containing P only.
                                        If GTLine = 6 And BPFlag.Contains("P") Then
                                            sCrtAcName = "Operating Profit"

                                            'Start Operating Profit Line
                                            ' OP = NP + Tax + Abnormal Items
                                            If ShowLastYearAsBGT <> 0 Then
                                                ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6)
                                                BgtPdV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6)
                                                DiffPdV = ActPdV - BgtPdV
                                            ElseIf ShowLastYearCol <> 0 Then
                                                ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6)
                                                BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6)
                                                DiffPdV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6)
                                            Else
                                                ActPdV = GrActPd(4) - GrActPd(5) - GrActPd(6)
                                                BgtPdV = GrBgtPd(4) - GrBgtPd(5) - GrBgtPd(6)
                                                DiffPdV = ActPdV - BgtPdV
                                            End If

                                            If ShowLastYearAsBGT <> 0 Then
                                                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                                                BgtYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                                                DiffYtdV = ActYtdV - BgtYtdV
                                            ElseIf ShowLastYearCol <> 0 Then
                                                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                                                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6)
                                                DiffYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                                            Else
                                                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                                                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6)
                                                DiffYtdV = ActYtdV - BgtYtdV
                                            End If

                                            BgtTotV = GrBgtTot(4) - GrBgtTot(5) - GrBgtTot(6)
                                            LyMthV = GrLyMth(4) - GrLyMth(5) - GrLyMth(6)
                                            LyYtdV = GrLyYtd(4) - GrLyYtd(5) - GrLyYtd(6)
                                            LyAnnV = GrLyAnn(4) - GrLyAnn(5) - GrLyAnn(6)

                                            sAccountingType = "I"
                                            Call FormatFigures()
                                            DrawSingleLine()
                                            PrintSummaryFigures()

                                            sCrtAcName = GroupName(GTLine)
                                        End If
                                        ' The group line's comparison column comes from last year,
                                        ' or from budget with last year in the difference column,
                                        ' or from budget alone, matching the three modes used for
                                        ' the profit lines.
                                        If ShowLastYearAsBGT <> 0 Then
                                            ActPdV = GrActPd(GTLine)
                                            BgtPdV = GrLyMth(GTLine)
                                            DiffPdV = GrDiffPd(GTLine)
                                        Else
                                            If ShowLastYearCol <> 0 Then
                                                ActPdV = GrActPd(GTLine)
                                                BgtPdV = GrBgtPd(GTLine)
                                                DiffPdV = GrLyMth(GTLine)   'last Year as Variance
                                            Else
                                                ActPdV = GrActPd(GTLine)
                                                BgtPdV = GrBgtPd(GTLine)
                                                DiffPdV = GrDiffPd(GTLine)
                                            End If
                                        End If

                                        If ShowLastYearAsBGT <> 0 Then
                                            ActYtdV = GrActYtd(GTLine)
                                            BgtYtdV = GrLyYtd(GTLine)
                                            DiffYtdV = GrDiffYtd(GTLine)
                                        Else
                                            If ShowLastYearCol <> 0 Then
                                                ActYtdV = GrActYtd(GTLine)
                                                BgtYtdV = GrBgtYtd(GTLine)
                                                DiffYtdV = GrLyYtd(GTLine)   'last Year as Variance
                                            Else
                                                ActYtdV = GrActYtd(GTLine)
                                                BgtYtdV = GrBgtYtd(GTLine)
                                                DiffYtdV = GrDiffYtd(GTLine)
                                            End If
                                        End If

                                        BgtTotV = GrBgtTot(GTLine)
                                        LyMthV = GrLyMth(GTLine)
                                        LyYtdV = GrLyYtd(GTLine)
                                        LyAnnV = GrLyAnn(GTLine)

                                        sAccountingType = "I"
                                        Call FormatFigures()

                                        ' Only the Surplus/(Deficit) line has a rule above it. An
                                        ' Excel rule line closes the block.
                                        If GTLine = 10 Then DrawSingleLine()
                                        Call PrintSummaryFigures()

                                    End If
                                Next           'Next GTLine
                                DrawExcelLine()

                            End If
                        End If
                        'end of Grand Total Bit
                        If PrintToPrinter Then
                        Else
                            ' Consolidated file output ends with a list of the files used, each
                            ' indented three spaces. Files that were unticked or marked invalid
                            ' are left out.
                            If ConsolidateFiles Then
                                XLRow += 1
                                XLWS.Cells(XLRow, "A").Value = "MYOB files consolidated:"
                                XLRow += 1
                                For FileNbr = 1 To FilesFound
                                    If AryTBItemSelected(FileNbr) And Not AryAPIFileInValid(FileNbr) Then
                                        XLWS.Cells(XLRow, "A").Value = Space(3) & AryAPIFileName(FileNbr)
                                        XLRow += 1
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' A report that ended inside the "9" block prints that block's level-one total
                    ' with SkipLevelOne set. A final net-profit total with SBLFinal follows unless
                    ' SurplusDone shows it was already printed.
                    If sLastSortFlag = "9" Then             'Doing SubLease figures
                        sCrtLD = "P"
                        CrtAcLevel = 1
                        SkipLevelOne = -1
                        PrintTotals()
                        'Start of Print Net Profit
                        If Not SurplusDone Then
                            sLastLD = "P"
                            NPDone = 0
                            SBLFinal = -1
                            PrintTotals()
                        End If
                    End If
                Else
                    ' Data existed but no row produced output, so a message is shown before
                    ' wrapping up.
                    sTxt = "No output to print for Report "
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                End If
            End If
            ' Every run that reaches the printing path calls MainWrapup here, whether or not
            ' anything was printed.
            MainWrapup()
        End If
        'end of Print .txt Report
    End Sub


End Module
