' Builds an Excel budget-alert sheet that compares each account's year-to-date actuals with its
' budget, and sets open sales orders, bills and purchase orders against the budget still
' available. BgtAlertModule gathers dates and options through dialogs. It then reads accounts,
' journal actuals and budgets from one or several MYOB AccountRight company files through
' ReportPLBGT helpers, collects order lines, and walks a sorted account list writing rows.
' ProcessAccount accumulates level subtotals and releases held headings. PrintTotals emits
' subtotal and profit rows on level or group changes. PrintReport and PrintTheLine write rows from
' text that FormatFigures prepares, all through shared module state.
Imports Microsoft.Office.Interop

Module ReportPLALERT

    ''' <summary>
    ''' Per-company-file lists filled from index 1 up to a capacity of 50; entry i of each array
    ''' describes the same file, and AryAPIFile(i) becomes APIDataFile while that file is being
    ''' read.
    ''' </summary>
    Dim AryAPIFileID() As String
    Dim AryAPIFile() As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Dim AryAPIFileName() As String
    Dim AryAPIFileVersion() As String
    Dim AryAPIFileInValid() As Boolean

    ''' <summary>
    ''' One entry per qualifying order, bill or purchase-order line, indexed 1 to TotAcOrderSub;
    ''' together these arrays hold the detail printed beneath each account.
    ''' </summary>
    Dim AcOrderAccount() As String
    Dim AcOrderCardName() As String
    Dim AcOrderSrce() As String
    Dim AcOrderDate() As String
    Dim AcOrderRef() As String
    Dim AcOrderDescr() As String
    Dim AcOrderAmt() As Decimal
    ''' <summary>
    ''' Sum of order-line amounts per account, indexed by AcSub rather than by order line, so an
    ''' account's order total needs no search of the detail list.
    ''' </summary>
    Dim AcOrderTotal() As Decimal
    ''' <summary>
    ''' Fixed-width sort keys for the order lines; the last five characters point back to the
    ''' AcOrder entry they describe.
    ''' </summary>
    Dim AcOrderArray() As String

    ''' <summary>
    ''' Running subtotals per account level 1 to 4: an account at level L adds its values to every
    ''' level above it, and PrintTotals or ClearForward zero a level once it has been printed or
    ''' abandoned.
    ''' </summary>
    Dim SubTotActYtd() As Decimal
    Dim SubTotBgtYtd() As Decimal
    Dim SubTotBgtDiff() As Decimal
    Dim SubTotOrders() As Decimal
    Dim SubTotMargin() As Decimal
    Dim SubTotEntries() As Short

    ''' <summary>
    ''' Totals per account group, indexed by the leading digit of the account code, from which the
    ''' gross profit, operating profit and surplus rows are derived.
    ''' </summary>
    Dim GrActYtd() As Decimal
    Dim GrBgtYtd() As Decimal
    Dim GrBgtDiff() As Decimal
    Dim GrOrders() As Decimal
    Dim GrMargin() As Decimal

    ''' <summary>
    ''' Heading name held per level, and a flag (-1) marking a heading not yet written; a held
    ''' heading is written only when ProcessAccount finds a non-zero account beneath it.
    ''' </summary>
    Dim HdgName() As String
    Dim HdgWaiting() As Short
    ''' <summary>
    ''' Count of items counted under each level since that level's last total; PrintTotals and
    ''' PrintTheLine use it to decide on total rows and separator lines.
    ''' </summary>
    Dim HdgLineItems() As Short

    Dim PageBreakAccount() As String

    ''' <summary>
    ''' Excel column letters assigned once in BgtAlertModule, depending on whether account numbers
    ''' are printed.
    ''' </summary>
    Dim AcCodeCol As String
    Dim AcNameCol As String
    Dim AccountGroupNbr As Short
    Dim ActNameLen As Short
    Dim ActYtdV As Decimal
    Dim BgtDiffV As Decimal
    Dim BgtFigsRequired As Short
    Dim BgtTotisLYAct As Short
    Dim BgtYtdV As Decimal
    ''' <summary>
    ''' Position of the account whose code matches the company's linked current-earnings account,
    ''' set while the accounts are mapped to report rows.
    ''' </summary>
    Dim CrtEngsAcSub As Short
    Dim CrtYPos As Short
    Dim FileAcSub As Short
    Dim FileNbr As Short
    ''' <summary>
    ''' Number of company files in the AryAPIFile lists: 1 for a single-file report, at most 50 when
    ''' consolidating.
    ''' </summary>
    Dim FilesFound As Short
    ''' <summary>
    ''' Set to -1 once all rows are written, so the closing PrintTotals call emits the profit rows
    ''' whatever the last account's group.
    ''' </summary>
    Dim Finished As Short
    Dim FullYear As Short
    ''' <summary>
    ''' GPDone, OPDone and NPDone make each of the gross profit, operating profit and surplus rows
    ''' print at most once per run.
    ''' </summary>
    Dim GPDone As Short
    Dim GTLine As Short
    ''' <summary>
    ''' Level of the previously processed row; comparing it with the current level decides which
    ''' totals print before the current account.
    ''' </summary>
    Dim LastAcLevel As Short
    Dim LastNbr As Short
    Dim MarginV As Decimal
    Dim NPDone As Short
    Dim OPDone As Short
    Dim OrderV As Decimal
    Dim Original_APIDataFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Dim PrintAccount As Short
    Dim TempTotCOS As Decimal
    Dim TotallingLevel As Short
    Dim TotalLine As Short
    ''' <summary>
    ''' Used count and allocated size of the AcOrder arrays.
    ''' </summary>
    Dim TotAcOrderSub As Short
    Dim MaxAcOrderSub As Short
    Dim SkipLevelOne As Short
    Dim SurplusPrinted As Short
    Dim SurplusDone As Short
    Dim UseFU As Short
    Dim sAccountingType As String
    Dim sActYtd As String
    Dim sBgtYtd As String
    Dim sTotMargin As String
    Dim sTotOrder As String
    Dim sCrtGroupName As String
    Dim sDiffYtd As String
    Dim sInDent As String
    ''' <summary>
    ''' Holds CrtAcLevel while PrintTotals temporarily sets it to the level being totalled.
    ''' </summary>
    Dim XAcLevel As Short
    Dim sLastAcNbr As String
    Dim sLastAcType As String
    Dim sMonth As String
    Dim sSrcRef As String
    Dim ActYtdCol As String
    Dim BgtYtdCol As String
    Dim BgtDiffCol As String

    ''' <summary>
    ''' Runs the whole report. It returns early, sometimes after MainWrapup, when a dialog is
    ''' cancelled, Escape is pressed, no company file or data is found, or the output file choice is
    ''' abandoned.
    ''' </summary>
    Public Sub BgtAlertModule(ByRef RptNo As String)
        ' Shrinks the shared report and transaction arrays to a single slot so that no figures
        ' from an earlier run remain.
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        MaxRptSub = 0
        ReDim RptAcSub(MaxRptSub)

        ReDim RptAcCode(MaxRptSub)
        ReDim RptLastMth(MaxRptSub)
        ReDim RptLastYtd(MaxRptSub)
        ReDim RptLastAnn(MaxRptSub)
        ReDim RptActPd(MaxRptSub)
        ReDim RptBgtPd(MaxRptSub)
        ReDim RptActYtd(MaxRptSub)
        ReDim RptBgtYtd(MaxRptSub)
        ReDim RptBgtTot(MaxRptSub)

        ReDim RptAct12Mths(12, MaxRptSub)
        ReDim RptBgt12Mths(12, MaxRptSub)

        ReDim SortArray(MaxRptSub)

        'Initialise arrays
        ReDim RptDiffPd(MaxRptSub)
        ReDim RptDiffYtd(MaxRptSub)

        Dim B As Int16 = 0
        ReDim AryAcSub(B)
        ReDim AryAcSrcID(B)
        ReDim AryRef(B)
        ReDim ArySrc(B)
        ReDim AryDate(B)
        ReDim AryInvAmt(B)
        ReDim AryAmtAlloc(B)

        ReDim AryGSTAmt(B)
        ReDim AryGSTCode(B)
        ReDim AryIsCredit(B)
        ReDim AryAmtPaid(B)
        ReDim AryDatePaid(B)
        ReDim AryPrePeriod(B)
        ReDim AryMemo(B)
        ReDim AryJobCode(B)
        ReDim AryTaxReportingMthd(B)

        ' Group totals take indexes 1 to 10 and level subtotals 1 to 4, matching the loops that
        ' zero them further down.
        ReDim GrActYtd(10)
        ReDim GrBgtYtd(10)
        ReDim GrBgtDiff(10)
        ReDim GrOrders(10)
        ReDim GrMargin(10)

        ReDim GroupName(10)

        ReDim SubTotActYtd(4)
        ReDim SubTotBgtYtd(4)
        ReDim SubTotBgtDiff(4)
        ReDim SubTotOrders(4)
        ReDim SubTotMargin(4)
        ReDim SubTotEntries(4)


        ReDim HdgName(4)
        ReDim HdgWaiting(4)

        ReDim HdgLineItems(3)

        ' Room for 50 company files at indexes 1 to 50.
        ReDim AryAPIFileID(50)
        ReDim AryAPIFile(50)
        ReDim AryAPIFileName(50)
        ReDim AryAPIFileVersion(50)
        ReDim AryAPIFileInValid(50)

        ExcelFile = 0       'Headings & amounts posted to Excel file
        FmtBrktFound = 0

        Finished = 0                '=0 Not Finished yet
        Found5 = 0                  'Did not find account level 5 transactions
        GPDone = 0
        OPDone = 0
        NPDone = 0
        NoMore = 0                  'NoMore flag
        NeedHdg = -1                'HDG Needed after page eg
        NewPage = 0                 'Page eg flag
        NbrWdth = 12                'Column width
        PageNbr = 0                 'PageNbr
        PrtCancelled = 0            'Sub-Report print was not cancelled
        ShowPrtDialog = -1
        SkipLevelOne = 0
        SomethingPrinted = 0        'Flag for Excel file, forces printing of a Header.
        SurplusDone = 0
        SurplusPrinted = 0

        'Initialise arrays
        TotAcSub = 0                'Number of Accounts
        MaxAcSub = 0                'Array size
        TotRptSub = 0               'Number of Accounts selected for this report
        TotLines = 0                'Total lines printed in this Sub-Report
        UseFU = 0

        ' The date dialog must complete first: its from/to dates and financial-year bounds feed
        ' SetDatesForODBC, which derives the date strings every reader below uses.
        DateRangeMth.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        sFromDate = DateRangeMth.FromDateX
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()

        ' Flags in this module use -1 for True and 0 for False, matching the numeric value of True
        ' in VB.
        MultiPeriodReport = -1
        If EscapeKeyPressed Then
            Exit Sub
        End If

        SetDatesForODBC(sFromDate, sToDate, 'These are now MM yyyy 
                        sODBCStartDate, sODBCFromDate, sODBCToDate,    'These are now yyyy-MM-dd (ODBC format)
                        sFromYMD, sToYMD,    'FromDate & ToDate (Could be Dates entered or Yr & Prd Nos) 
                        sStartFY, sEndFY,   'Start & End Fin Yrs
                        sStartYMD, sEndYMD,  'First & Last day of the yr/prd selected
                        ReportDate)

        FilterPLALERT.ShowDialog()
        If Not ExitOkay Then
            Exit Sub
        End If

        ' BPFlag P makes PrintTotals treat groups 4 and 8 as income, and it lets the
        ' operating-profit and surplus rows print.
        BPFlag = "P"
        BgtFigsRequired = -1
        IncludeGrandTots = 0

        ' A consolidated report carries its own heading and the job code CONS instead of a single
        ' company's details.
        If ConsolidateFiles Then
            ReportUserName.ShowDialog()
            ReportUserName.Dispose()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sCrtJobCode = "CONS"
            sCrtJobName = ConsolidateReportHeading
        End If

        ' Customer names are needed for sales-order lines; the read is repeated while it reports a
        ' time-out, and the report stops on Escape or cancel.
        If IncludeOrders Then
            If Not CustomersHaveBeenReadByID Then
                Do
                    ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                    If EscapeKeyPressed Or Not ExitOkay Then
                        Exit Sub
                    End If
                Loop Until Not TimeOutError
            End If
        End If

        ' Supplier names label the bill and purchase-order lines; they are read only when
        ' SuppliersHaveBeenReadByID is not set.
        If IncludeBills Or IncludePurchaseOrders Then
            If Not SuppliersHaveBeenReadByID Then
                ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            End If
        End If

        '.21 Use these 2 variables to consolidate reports
        Original_APIDataFile = APIDataFile
        ' The starting data file is saved so it can be restored after the loops below switch
        ' APIDataFile from file to file; a single-file report uses just that file, at index 1.
        If Not ConsolidateFiles Then
            FilesFound = 1
            AryAPIFile(FilesFound) = APIDataFile
        End If

        If ConsolidateFiles Then
            ' Credentials are set before the company file list is requested from
            ' APICompanyFileService.
            ReportPLBGT.PLBGT_SetCredentials()
            FilesFound = 0
            Try
                For Each tmpFile As MYOB.AccountRight.SDK.Contracts.CompanyFile In APICompanyFileService.GetRange
                    APIFile = tmpFile
                    sX = APIFile.Id.ToString
                    sX1 = APIFile.Name
                    sX2 = APIFile.ProductVersion
                    sTxt = APIFile.LibraryPath.ToString
                    N = 0
                    ' Finds the last backslash in the library path so that only the file name
                    ' after it is kept. For dir\sub\name the backslash at position 8 gives N = 9
                    ' and the name "name"; a path with no backslash leaves N at 1 and keeps the
                    ' whole string.
                    For I = Len(sTxt) To 1 Step -1
                        If Mid(sTxt, I, 1) = "\" Then
                            N = I
                            Exit For
                        End If
                    Next
                    N += 1
                    sX3 = Mid(sTxt, N)
                    sX = APIFile.Id.ToString
                    sX2 = APIFile.ProductVersion

                    ' Files whose name contains the fixed marker text, and files flagged for
                    ' self-service access, are left out of the list.
                    Okay = True
                    If InStr(sX1, "Lorlaro") > 0 Then
                        Okay = False
                    End If
                    sFileType = "AR"
                    If APIFile.UIAccessFlags = MYOB.AccountRight.SDK.Contracts.CompanyFileAccessFlags.CanUseSelfServices Then
                        sFileType = "ESS"
                        Okay = False    'Dont select ESS files for conversion.
                    End If

                    If Okay Then
                        FilesFound += 1
                        ' Files past the fiftieth are counted but not stored, and the count is cut
                        ' back to 50 after the loop.
                        If FilesFound <= 50 Then
                            AryAPIFileID(FilesFound) = sX
                            AryAPIFile(FilesFound) = APIFile
                            AryAPIFileName(FilesFound) = sX3
                            AryAPIFileVersion(FilesFound) = sX2
                        End If
                    End If

                Next tmpFile
            Catch ex As Exception
                ' A failure while reading the list is reported and ends the loop; any files stored
                ' before the failure are still used.
                N = MsgBox("Unable to read the company file list: " & ex.Message)
            End Try
            If FilesFound > 50 Then FilesFound = 50
            If FilesFound = 0 Then
                N = MsgBox("No files found to consolidate")
                MainWrapup()
                Exit Sub
            Else
                ' The selection array is sized to the stored files; AryTBItemSelected(i) is tested
                ' later to decide whether file i is read.
                ReDim AryTBItemSelected(FilesFound)

                ReDim TickBoxUID(FilesFound)
                FilterTickBoxes.CurrentArray = "PLBGT"
                FilterTickBoxes.Text = "Consolidate Files"                  'Window header wording
                sX = "Select your files to Consolidate"
                FilterTickBoxes.LblHeading.Text = sX                        'Prompting & heading wording

                FilterTickBoxes.LstGroup.Items.Clear()
                ' Each list item carries the file's position iSub, which links the tick box back
                ' to the AryAPIFile entries.
                For iSub = 1 To FilesFound
                    Okay = True
                    sX = AryAPIFileName(iSub)
                    If InStr(sX, "Lorlaro") > 0 Then
                        Okay = False
                    End If
                    If Okay Then
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, iSub))
                        TickBoxUID(iSub) = AryAPIFileID(iSub)   'Global to this program so set here
                    End If
                Next
                FilterTickBoxes.TotTBSub = FilesFound
                FilterTickBoxes.CanPreSelect = 0             'Can preselect checkboxes if set true
                FilterTickBoxes.Showing = True
                FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
                FilterTickBoxes.ShowDialog()
                If Not ExitOkay Then
                    MainWrapup()
                    Exit Sub
                End If
            End If
        End If

        ' Reads the chart of accounts from each chosen file in turn; TotAcSub is handed to the
        ' reader and is used afterwards as the combined account count.
        For FileNbr = 1 To FilesFound
            Okay = False
            If Not ConsolidateFiles Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else
                If AryTBItemSelected(FileNbr) = True Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                ReportPLBGT.PLBGT_SetCredentials()
                ReportPLBGT.PLBGT_ReadAccounts(TotAcSub)
            End If
        Next

        ' After consolidation the combined accounts are copied to Temp arrays, sorted by a
        ' ten-character key, and copied back in key order. The key is the six-character code
        ' followed by the original position: code 6-1200 at position 37 gives "6-120037" plus two
        ' spaces, and Val of the text from character 7 recovers 37. A position must fit in four
        ' digits.
        If ConsolidateFiles Then
            SortLen = 10
            ReDim TempAcUID(TotAcSub)
            ReDim TempAcCode(TotAcSub)
            ReDim TempAcName(TotAcSub)
            ReDim TempAcType(TotAcSub)
            ReDim TempAcSubType(TotAcSub)
            ReDim TempAcLevel(TotAcSub)
            ReDim TempAcParentCode(TotAcSub)
            ReDim TempAcGSTCode(TotAcSub)
            ReDim TempAcOpBal(TotAcSub)

            ReDim SortArray(TotAcSub)
            For SortSub = 1 To TotAcSub
                TempAcUID(SortSub) = AcUID(SortSub)
                TempAcCode(SortSub) = AcCode(SortSub)
                TempAcName(SortSub) = AcName(SortSub)
                TempAcType(SortSub) = AcType(SortSub)
                ' Any exception while copying the sub-type is swallowed, leaving that Temp entry
                ' at its default.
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
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 6) = sCrtAcNbr
                Mid(SortArray(SortSub), 7, 4) = sXSub
            Next
            ' QSort orders the keys by sSortOrder; the loop below reads each original position
            ' back from its key.
            QSort(SortArray, 1, TotAcSub, sSortOrder)
            ReDim AcUID(TotAcSub)
            ReDim AcCode(TotAcSub)
            ReDim AcName(TotAcSub)
            ReDim AcType(TotAcSub)
            ReDim AcSubType(TotAcSub)
            ReDim AcLevel(TotAcSub)
            ReDim AcClassType(TotAcSub)
            ReDim AcParentCode(TotAcSub)
            ReDim AcGSTCode(TotAcSub)
            ReDim AcOpBal(TotAcSub)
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

            Next
        End If   '    ConsolidateFiles

        ReDim AcOpBal(MaxAcSub)
        MaxRptSub = MaxAcSub
        ' Each account is passed to PLBGT_FindArrayPosition together with RptAcSub and TotRptSub.
        ' From here on report rows are indexed by ArySub, and RptAcSub(ArySub) gives the account
        ' position AcSub.
        For AcSub = 1 To TotAcSub
            ReportPLBGT.PLBGT_FindArrayPosition(AcSub, RptAcSub, RptSub, TotRptSub)  '.16  Jun 2021 AmendmentsSecond
            If AcCode(AcSub) = CompanyInfo.LinkedCurrentEarningsAcCode Then
                CrtEngsAcSub = AcSub
            End If
        Next

        'Read the each files Gltransfers
        For FileNbr = 1 To FilesFound
            ' Second pass over the files reads journal actuals into the Rpt arrays; a consolidated
            ' file is read only when it is ticked and not marked invalid.
            Okay = False
            If Not ConsolidateFiles Then
                APIDataFile = AryAPIFile(FileNbr)
                Okay = True
            Else
                If AryTBItemSelected(FileNbr) = True And Not AryAPIFileInValid(FileNbr) Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                End If
            End If
            If Okay Then
                ReportPLBGT.PLBGT_SetCredentials()
                YTDFormat = ""
                sPeriodFromYMD = ""
                sPeriodToYMD = ""
                GetActualsforLastYear = 0
                sArrayType = "A"
                sEntryType = ""
                sJobCatFlag = ""
                ' The actuals are year to date, as the budgets: read from the start of the year.
                sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
                ' sODBCFromDate was just rebuilt from sStartYMD, so 20230701 gives 2023-07-01;
                ' sFromYMD is set to the same year start so that both forms agree and actuals run
                ' year to date.
                sFromYMD = sStartYMD
                ReadAPIJournalTrans(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
                If EscapeKeyPressed Then
                    Exit Sub
                End If
            End If
        Next

        ' Budgets come either from an Excel budget file, read once for all files, or from each
        ' MYOB file in the loop below; a failed Excel read stops the report.
        If GLBudgetFileRqd Then
            ReportPLBGT.PLBGT_ReadExcelGLBudget()
            If Not FileOkay Then
                Exit Sub
            End If
        End If

        'Read the each files BUDGETS
        If Not GLBudgetFileRqd Then
            For FileNbr = 1 To FilesFound
                Okay = False
                If Not ConsolidateFiles Then
                    APIDataFile = AryAPIFile(FileNbr)
                    Okay = True
                Else
                    If AryTBItemSelected(FileNbr) = True And Not AryAPIFileInValid(FileNbr) Then
                        APIDataFile = AryAPIFile(FileNbr)
                        Okay = True
                    End If
                End If
                If Okay Then
                    ReportPLBGT.PLBGT_SetCredentials()

                    N = TotRptSub
                    sODBCFromDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
                    sX = sPeriodFromYMD '.11
                    sX = sFromYMD       '.11

                    'MYOBBudgets cannot be sorted, they come back unsorted.
                    'The file needs to be sorted so that the Budgets 
                    'subsequently are read in the same sort order and with the same RptSub
                    'because the Budgets dont have an individual AcSub, they only have an Account Number.
                    'So sort the file before reading the Budgets.
                    ReportPLBGT.PLBGT_GetBudgetsFromMYOB(TotAcSub, TotRptSub, MaxRptSub, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartYMD, sEndYMD, sPeriodFromYMD)

                End If
            Next
        End If

        ' Restores the data file that was active before the loops switched between files.
        APIDataFile = Original_APIDataFile

        ' Sized to the account count so that AcOrderTotal(AcSub) exists, starting at zero, for
        ' every account, including those without orders.
        ReDim AcOrderTotal(TotAcSub)

        InitialiseSimpleArrays() '6 groups of Arrays to be handled separately.

        ' The loop below reads the Smpl arrays up to TotSimpleSub once these readers have run.
        If IncludeOrders Then
            ReadSimpleSaleServiceOrders()
            ReadSimpleSaleItemOrders()
            ReadSimpleSaleProfessionalOrders()
            ReadSimpleSaleTimeBillingOrders()
            ReadSimpleSaleMiscellaneousOrders()
        End If

        If IncludeBills Then    'SimplePurchaseOrders arrays far smaller than Orders.
            ReadSimplePurchaseServiceBills()
            ReadSimplePurchaseItemBills()
        End If
        If IncludePurchaseOrders Then
            ReadSimplePurchaseServiceOrders()
            ReadSimplePurchaseItemOrders()
        End If


        ' Turns each Smpl line into an AcOrder entry. Lines without both a card and an account are
        ' dropped. A source starting with P takes the supplier name, and with ShowSupplInvNo the
        ' supplier invoice number as its reference; a source starting with S takes the customer
        ' name. Closed lines are skipped unless the source contains O.
        TotAcOrderSub = 0
        MaxAcOrderSub = 0
        For I = 1 To TotSimpleSub
            JobSub = SmplJobSub(I)
            AcSub = SmplAcSub(I)
            CardSub = SmplCardSub(I)
            sXSrce = SmplSrc(I)
            sXDate = SmplDate(I)
            sXRef = SmplRef(I)
            sXMemo = SmplMemo(I)
            sXStatus = SmplStatus(I)    '14Nov2021 To identify Memorised entries and ignore them.
            sXSupplInv = SmplSupplInv(I)
            TrnExclAmt = SmplAmount(I)
            Roundup(TrnExclAmt, 0)

            If CardSub > 0 And AcSub > 0 Then
                If Left(sXSrce, 1) = "P" Then
                    sCrtName = ArySupplName(CardSub)
                    If ShowSupplInvNo Then
                        sXRef = sXSupplInv
                    End If
                End If
                If Left(sXSrce, 1) = "S" Then
                    sCrtName = DT_CustName(CardSub)
                End If

                'New 20Oct2023 Filter for Closed Bills and Orders, keep Quotes
                If sXSrce.Contains("O") Then 'Quote, Original, Backorder.
                    'Process the Orders and Backorders identically regardless of completion
                    'Accumulate totals by account and print detail lines
                Else
                    If sXStatus = "Closed" Then
                        Continue For
                    End If
                End If

                ' The arrays grow by 400 slots whenever the count passes the allocated size, and
                ' Preserve keeps earlier entries: the 401st line raises MaxAcOrderSub from 400 to
                ' 800.
                TotAcOrderSub += 1
                If TotAcOrderSub > MaxAcOrderSub Then
                    MaxAcOrderSub += 400
                    ReDim Preserve AcOrderAccount(MaxAcOrderSub)
                    ReDim Preserve AcOrderCardName(MaxAcOrderSub)
                    ReDim Preserve AcOrderSrce(MaxAcOrderSub)
                    ReDim Preserve AcOrderDate(MaxAcOrderSub)
                    ReDim Preserve AcOrderRef(MaxAcOrderSub)
                    ReDim Preserve AcOrderDescr(MaxAcOrderSub)
                    ReDim Preserve AcOrderAmt(MaxAcOrderSub)
                End If
                AcOrderAccount(TotAcOrderSub) = AcCode(AcSub)
                AcOrderCardName(TotAcOrderSub) = sCrtName
                AcOrderSrce(TotAcOrderSub) = sXSrce
                AcOrderDate(TotAcOrderSub) = sXDate
                AcOrderRef(TotAcOrderSub) = sXRef
                AcOrderDescr(TotAcOrderSub) = sXMemo
                AcOrderAmt(TotAcOrderSub) = TrnExclAmt
                AcOrderTotal(AcSub) += TrnExclAmt 'So we dont have to search through the list to get a subtotal

            End If
        Next   'I = 1 To TotSimpleSub

        ' Builds a 43-character key per order line. Characters 1-6 hold the account code and 7
        ' holds O or B. From 8 come the first 20 characters of the card name in a 25-wide slot,
        ' from 33 the date after FlipDateNZ, and in 39-43 the line number. Sorted ascending, one
        ' account's lines sit together, and because B sorts before O, bills and purchase orders
        ' come before orders, then by name and date.
        If TotAcOrderSub > 0 Then
            ReDim AcOrderArray(TotAcOrderSub)
            For I = 1 To TotAcOrderSub
                AcOrderArray(I) = Space(43)
                If AcOrderSrce(I).Contains("O") Then  'Quote, Original, Backorder.
                    sX = "O"
                Else
                    sX = "B"    'Bill, PO
                End If
                sXDate = AcOrderDate(I)
                FlipDateNZ(sXDate)
                sXSub = I
                Mid(AcOrderArray(I), 1, 6) = AcOrderAccount(I)     'Id
                Mid(AcOrderArray(I), 7, 1) = sX
                Mid(AcOrderArray(I), 8, 25) = Left(AcOrderCardName(I), 20)
                Mid(AcOrderArray(I), 33, 6) = sXDate
                Mid(AcOrderArray(I), 39, 5) = sXSub
            Next
            QSort(AcOrderArray, 1, TotAcOrderSub, sSortOrder)
        End If

        'See if there is something to print 
        'Need to test if any of these figures are +ve because some accounts may be -ve
        TempTot = 0
        ' Sums actual and budget YTD over all report rows; a zero sum ends the report with a
        ' message before Excel is opened.
        For ArySub = 1 To TotRptSub
            TempTot += RptActYtd(ArySub)
            TempTot += RptBgtYtd(ArySub)
        Next ArySub
        If TempTot = 0 Then
            sTxt = "No values found for the report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            Exit Sub
        End If

        For N = 1 To 10     'Groups
            GrActYtd(N) = 0.0
            GrBgtYtd(N) = 0.0
            GrBgtDiff(N) = 0.0
            GrOrders(N) = 0.0
            GrMargin(N) = 0.0
        Next

        For Level = 1 To 4  'Levels
            SubTotActYtd(Level) = 0.0
            SubTotBgtYtd(Level) = 0.0
            SubTotBgtDiff(Level) = 0.0
            SubTotOrders(Level) = 0.0
            SubTotMargin(Level) = 0.0
            SubTotEntries(Level) = 0
        Next
        ' First pass over the report rows: finds each row's group from its account code, stores
        ' budget minus actual as the YTD difference, and adds non-header rows into the group
        ' totals used for the profit rows.
        For ArySub = 1 To TotRptSub

            sCrtAcType = ""
            TotalLine = 0
            AcSub = RptAcSub(ArySub)
            sCrtAcCode = AcCode(AcSub)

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
            ' The group comes from the leading digit, so 6-1200 gives group 6; matching a whole
            ' header code above also picks up the group name.
            sCrtLD = Val(Left(AcCode(AcSub), 1))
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

            ActYtdV = RptActYtd(ArySub)
            BgtYtdV = RptBgtYtd(ArySub)
            ' Budget still available: a budget of 10,000 and an actual of 7,500 give 2,500, and an
            ' overspent account gives a negative figure.
            BgtDiffV = BgtYtdV - ActYtdV
            RptDiffYtd(ArySub) = BgtDiffV
            AcSub = RptAcSub(ArySub)
            OrderV = AcOrderTotal(AcSub)
            '.12 Oct 2021  Revised processing logic
            '01Dec2022 Reset the logic again
            If BPFlag.Contains("B") And sCrtLD = "1" Or (BPFlag.Contains("P") And sCrtLD = "4" Or sCrtLD = "8") Then
                'Margin is calculated and hold it.
            End If

            ' Header accounts (type H) are kept out of the group totals.
            If AccountGroupNbr >= 1 And AccountGroupNbr <= 9 And AcType(AcSub) <> "H" Then
                N = AccountGroupNbr
                GrActYtd(N) += ActYtdV
                GrBgtYtd(N) += BgtYtdV
                GrBgtDiff(N) += BgtDiffV
                GrOrders(N) += OrderV
            End If
        Next  'TotRptSub     

        ' Account numbers are dropped when only level-1 rows print.
        If PrintAcNbrs And PrintLevel = 1 Then
            PrintAcNbrs = False            '.11
        End If
        ' Page line capacity depends on the body font: 8, 9 or 10 points give 75, 70 or 65
        ' portrait lines and 58, 53 or 48 landscape lines, and any other size leaves PTLines at
        ' zero.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines = 0 Then
            If BodyFont = 8 Then
                PTLines = 75
                LSLines = 58 '.16
            End If
            If BodyFont = 9 Then
                PTLines = 70
                LSLines = 53 '.16
            End If
            If BodyFont = 10 Then
                PTLines = 65
                LSLines = 48 '.16
            End If
        End If

        ' Landscape is the default; the no-indents preference switches to an 8-point portrait
        ' layout with 10-wide numbers.
        sX = "L"
        PrnOrient = 2 'Landscape
        If Preferences.NoAccountIndents Then
            BodyFont = 8
            NbrWdth = 10
            sX = "P"
        End If
        If sX = "P" Then
            RptLines = PTLines
            PrnOrient = 1
        Else
            RptLines = LSLines
            PrnOrient = 2
        End If

        If Preferences.NoAccountIndents Then
            sAcInDent = ""
        Else
            sAcInDent = Space(3)
        End If

        ' Columns are handed out left to right from the letter string. With account numbers, A
        ' holds the code, B the name, and C to G hold Actual YTD, Budget YTD, Budget Available,
        ' Order Total and Margin. Without them everything moves one column left and Margin lands
        ' in F.
        sX = "ABCDEFGHIJKLM"
        NextCol = 1
        If PrintAcNbrs Then
            AcCodeCol = Mid(sX, NextCol, 1)
            NextCol += 1
            AcNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
        Else
            AcNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If
        sLeftCol = "A"

        ActYtdCol = Mid(sX, NextCol, 1)
        NextCol += 1
        BgtYtdCol = Mid(sX, NextCol, 1)
        NextCol += 1
        BgtDiffCol = Mid(sX, NextCol, 1)
        NextCol += 1
        OrderCol = Mid(sX, NextCol, 1)
        NextCol += 1
        MarginCol = Mid(sX, NextCol, 1)
        NextCol += 1
        sRightCol = MarginCol

        ' The writing loop reads the report row number back from the last five characters of each
        ' key with Right(...,5).
        SortLen = 6 + 10 + 5      'Acnumber + Margin + Subscript

        ReDim SortArray(MaxRptSub)
        SortSub = 0
        For ArySub = 1 To TotRptSub   'To SortArray
            AcSub = RptAcSub(ArySub)
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            sCrtLD = Left(sCrtAcNbr, 1)
            If IncludeExpenseOnly And (sCrtLD < "5" Or sCrtLD = "8") Then Continue For  '.16 24Sep21
            BgtDiffV = RptDiffYtd(ArySub)
            OrderV = AcOrderTotal(AcSub)


            ' With ShowAlertsOnly a row is kept only when orders use up the available budget.
            ' Available 2,500 and orders 3,000 give -500, so the row stays; available 2,500 and
            ' orders 1,000 give 1,500, so it is skipped.
            If ShowAlertsOnly Then
                If (BgtDiffV - OrderV) > 0 Then Continue For
            End If
            '.12 OCT Margin calculation
            If SortByMargin Then    'Reverses the sign and adds 1,000,000 to create a string for sorting in ASCII order
                ' For available minus orders of 250, TotV is 999,750 and sX is zero-padded to
                ' 0000999750, so a smaller margin gives a larger string.
                TotV = 1000000 - (BgtDiffV - OrderV)
                sX = TotV
                Do While Len(sX) < 10
                    sX = "0" & sX
                Loop
            Else
                sCrtMargin = Space(10)
            End If

            SortSub += 1
            sXSub = ArySub
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 6) = sCrtAcNbr
            Mid(SortArray(SortSub), 7, 10) = sCrtMargin
            Mid(SortArray(SortSub), 17, 5) = sXSub
        Next ArySub
        ' TotSortSub can be below TotRptSub once the filters drop rows; only the first TotSortSub
        ' keys are sorted and written.
        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        'Open Excel for formatting & headings 
        GetOutputFileName(ExitOkay, OutputFileType)
        ' A cancelled output choice ends the report. Otherwise a workbook is opened, rows start at
        ' 1, and ExcelFile is set on whichever type was chosen.
        If ExitOkay = True Then
            If OutputFileType = "EXCEL" Then
                ExcelFile = -1
                ExcelOutputFile = True
            End If
        Else
            Exit Sub
        End If
        sX = "P"                    'Portrait

        OpenExcelFile(XLAPP, XLWB, XLWS, sX)
        XLRow = 1

        ExcelFile = -1
        ShowPrtDialog = 0

        ' Main writing loop. Each key gives a report row, its account and its level. Comparing the
        ' level and number with the previous row decides whether pending subtotals are printed and
        ' cleared before the account is processed. Header accounts are never processed as figures;
        ' each is stored as the waiting heading for its level.
        For SortSub = 1 To TotSortSub
            'Immediately show (Write) the Progress Bar
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0               '.16 7 Sep 2021
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            PrintAccount = 0

            ArySub = Val(Right(SortArray(SortSub), 5))   'ArySub pointer
            AcSub = RptAcSub(ArySub)                     'AcSub pointer
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)
            sCrtLD = Left(sCrtAcNbr, 1)

            OrderV = AcOrderTotal(AcSub)

            'CALL SECTION
            'Next statement is important to keep totals with the correct account
            If CrtAcLevel < LastAcLevel Then                   'SRC call, Print Totals
                If SurplusPrinted Then
                Else
                    PrintTotals()   'Subroutine
                End If
                ClearForward()
                sCrtAcNbr = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                sCrtAcType = AcType(AcSub)
                If Not sCrtAcType = "H" Then
                    ProcessAccount() 'Subroutine
                End If
            End If

            ' At the same level, a new header or a different account number also closes the
            ' previous subtotal before this account is added.
            If CrtAcLevel = LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals() 'Subroutine
                    End If
                    ClearForward()
                End If
                If Not sCrtAcType = "H" Then
                    ProcessAccount() 'Subroutine
                End If
            End If

            ' Going deeper usually only adds the account. Totals print here only for a header or a
            ' changed number, and PrintTotals then totals levels from 3 down to the current level.
            If CrtAcLevel > LastAcLevel Then
                If sCrtAcType = "H" Or sCrtAcNbr <> sLastAcNbr Then
                    If SurplusPrinted Then
                    Else
                        PrintTotals() 'Subroutine
                    End If
                    ClearForward()
                End If
                If Not sCrtAcType = "H" Then
                    ProcessAccount() 'Subroutine
                End If
            End If

            ' A header replaces the stored name for its level and waits until ProcessAccount finds
            ' a non-zero account beneath it; ClearForward then zeroes that level and every deeper
            ' one.
            If sCrtAcType = "H" Then  'Clear the register, Description
                HdgName(CrtAcLevel) = sCrtAcName '.02 28/08/1996
                HdgWaiting(CrtAcLevel) = -1
                ClearForward()
            End If

            ' The next row's comparisons and the group tests in PrintTotals use these previous-row
            ' values.
            sLastAcType = Left(sCrtAcNbr, 1)
            sLastAcNbr = sCrtAcNbr
            LastAcLevel = CrtAcLevel
            sLastLD = sCrtLD
            SurplusPrinted = 0

            'CALL SUB-REPORT A (PRINT LINE)
            If PrintAccount Then
                ' PrintAccount is set only by ProcessAccount, for a row with a non-zero sum of
                ' actual, budget and orders; rows deeper than PrintLevel still feed the subtotals
                ' but print nothing.
                If CrtAcLevel <= PrintLevel Then
                    PrintReport()  'Subroutine  Sub-Report A
                End If
            End If
            If PrtCancelled Then Exit For 'SortSub=1 To TotSortSub

            ' DoEvents keeps the progress bar and window responsive during the long Excel write.
            Progress.PBar.Value = SortSub
            System.Windows.Forms.Application.DoEvents()
        Next    'SortSub = 1 To TotSortSub

        If Not PrtCancelled Then

            If ExcelFile Then
                If ProgressShowing = True Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If
            End If

            ' The closing PrintTotals call runs with Finished set and at level 1, so the remaining
            ' subtotals print and any profit rows not yet done are emitted. A consolidated report
            ' then lists the files it included.
            If SomethingPrinted Then
                Finished = -1

                sCrtLD = "P"
                CrtAcLevel = 1
                PrintTotals() 'Sub Routine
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

            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If

        ' Runs at the end whether or not anything was written.
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Puts a bottom border under the previous row, from the Actual column to the last column. The
    ''' subtraction is done before &amp;, so with ActYtdCol C and XLRow 12 the range starts at C11.
    ''' </summary>
    Private Sub DrawExcelLine()
        With XLWS

            .Range(ActYtdCol & XLRow - 1, sRightCol & XLRow - 1).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        End With

    End Sub

    ''' <summary>
    ''' Writes the current name and the five formatted figures to one row and advances XLRow,
    ''' without the heading, colour or order-line handling of PrintTheLine.
    ''' </summary>
    Private Sub PrintSummaryFigures()
        XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
        XLWS.Cells(XLRow, ActYtdCol).Value = sActYtd
        XLWS.Cells(XLRow, BgtYtdCol).Value = sBgtYtd
        XLWS.Cells(XLRow, BgtDiffCol).Value = sDiffYtd
        XLWS.Cells(XLRow, OrderCol).Value = sTotOrder
        XLWS.Cells(XLRow, MarginCol).Value = sTotMargin
        XLRow += 1
    End Sub

    ''' <summary>
    ''' Gate in front of PrintTheLine: it skips unnamed rows, writes the page heading when one is
    ''' pending, and stops the run in demo mode after 30 lines or rows. TotalLine is reset
    ''' afterwards so that the next account row is not treated as a total.
    ''' </summary>
    Private Sub PrintReport()
        If sCrtAcName = "" Then
            Exit Sub
        End If
        If NeedHdg Or NewPage Then
            DoNewPage() 'Sub
        End If
        If PrtCancelled Then
            Exit Sub
        End If
        ' Demo runs write a ceasing notice and set PrtCancelled, which ends the writing loop in
        ' BgtAlertModule.
        If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
            XLRow += 1
            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
            PrtCancelled = True
            Finished = True
            Exit Sub
        End If
        If CrtAcLevel <= PrintLevel Then       'Print top level account detail & account totals
            PrintTheLine()  'Sub
        End If
        TotalLine = 0
    End Sub

    ''' <summary>
    ''' Writes one account or total row, then the order lines for the current account number beneath
    ''' it. TotalLine tells rows apart: 0 for an account, 1 to 9 for a subtotal of that group, and
    ''' 10 for the gross profit, operating profit and surplus rows.
    ''' </summary>
    Private Sub PrintTheLine()
        'Test for PrintLevel and write the Boxborder line (Horizontal line).
        'This will draw a horizontal line above the row indicated by PrintLevel>1
        If PrintLevel > 1 Then
            ' A subtotal above the print level gets a separator line when its level has counted
            ' items or the group digit has changed.
            If TotalLine >= 1 AndAlso TotalLine <= 9 Then
                If CrtAcLevel < PrintLevel Then
                    If HdgLineItems(CrtAcLevel) >= 1 OrElse sCrtLD <> sLastLD Then '.04 11/03/1997  Can set either HDGs or Totals
                        DrawExcelLine()
                    End If
                End If
            End If
            If TotalLine = 10 Then '.07 12/08/2000 GP & OP Lines
                DrawExcelLine()  'Subroutine
            End If
        End If
        ' The leading apostrophe makes Excel keep the code as text rather than reading a value
        ' such as 6-1200 as a number or date.
        If PrintAcNbrs And sCrtAcType <> "H" And TotalLine = 0 Then     '.06 16/08/1999
            'Want to print account numbers
            XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcNbr 'It's a string "'"
        End If

        If sCrtAcType = "H" AndAlso CrtAcLevel = 1 Then   'Print level1 Headings in Bold
            XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
        End If

        If CrtAcLevel = 1 Then
            sInDent = ""
        ElseIf CrtAcLevel = 2 Then
            sInDent = sAcInDent
        ElseIf CrtAcLevel = 3 Then
            sInDent = sAcInDent & sAcInDent
        ElseIf CrtAcLevel = 4 Then
            sInDent = sAcInDent & sAcInDent & sAcInDent
        End If

        If TotalLine = 10 OrElse CrtAcLevel = 1 Then                'All level 1 lines are to be BOLD
            XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
        End If
        XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
        ' Headings above the print level take a row holding just the name and return before any
        ' figures are written.
        If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then 'Heading above current Print Level
            XLRow += 1 'Headings above the Print Level don't recognise the 2000 line limit
            TotLines += 1
            Exit Sub
        End If

        '.16 7 Sep 2021
        If TotalLine > 0 AndAlso CrtAcLevel = 1 Then
            ' Level-1 totals get a filled background across the figure columns.
            XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        XLWS.Cells(XLRow, ActYtdCol).Value = sActYtd  '.11 28/1/2014
        XLWS.Cells(XLRow, BgtYtdCol).Value = sBgtYtd
        XLWS.Cells(XLRow, BgtDiffCol).Value = sDiffYtd    '.11 changed to a Ytd value
        XLWS.Cells(XLRow, OrderCol).Value = sTotOrder
        XLWS.Cells(XLRow, MarginCol).Value = sTotMargin
        ' Margin is the available budget less orders; a negative value, such as 2,500 - 3,000 =
        ' -500, turns the margin red.
        If (BgtDiffV - OrderV) < 0 Then
            XLWS.Cells(XLRow, MarginCol).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Red)
        End If
        XLRow += 1
        TotLines += 1   '.13 17 Sep 2021
        SomethingPrinted = -1

        ' Order lines are found by scanning every sorted key for a matching six-character code, so
        ' they appear in key order: bills and purchase orders (B, blue) first, then orders (O,
        ' purple), with a blank row where B changes to O. J is non-zero only after a match, so a
        ' blank row follows any printed block.
        If (IncludePurchaseOrders OrElse IncludeBills OrElse IncludeOrders) AndAlso TotAcOrderSub > 0 Then
            J = 0
            sX2 = ""
            For I = 1 To TotAcOrderSub
                If Left(AcOrderArray(I), 6) = sCrtAcNbr Then
                    J = Val(Right(AcOrderArray(I), 5))
                    If AcOrderSrce(J).Contains("O") Then  'Quote, Original, Backorder.
                        sX1 = "O"
                    Else
                        sX1 = "B"
                    End If
                    If sX1 = "O" AndAlso sX2 = "B" Then
                        XLRow += 1
                        TotLines += 1
                    End If
                    XLWS.Cells(XLRow, AcNameCol).Value = "   " & AcOrderCardName(J)
                    XLWS.Cells(XLRow, ActYtdCol).Value = "'" & AcOrderDate(J)
                    XLWS.Cells(XLRow, BgtYtdCol).Value = AcOrderRef(J)
                    XLWS.Cells(XLRow, BgtDiffCol).Value = AcOrderDescr(J)
                    XLWS.Cells(XLRow, OrderCol).Value = AcOrderAmt(J)
                    XLWS.Range(AcNameCol & XLRow, OrderCol & XLRow).Interior.Color = RGB(RGBLG1, RGBLG2, RGBLG3)
                    If sX1 = "B" Then
                        XLWS.Range(AcNameCol & XLRow, OrderCol & XLRow).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.RoyalBlue)
                        sX2 = "B"
                    Else
                        XLWS.Range(AcNameCol & XLRow, OrderCol & XLRow).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Purple)
                        sX2 = "O"
                    End If
                    XLRow += 1
                    TotLines += 1
                End If
            Next
            If J > 0 Then
                XLRow += 1
                TotLines += 1
            End If
        End If
        If TotalLine = 10 Then '.03 20/01/1997
            XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
        End If
        'Box border above Totals line(s).
        'TotalLine = 10 for OP, N.PROFIT/DEF.

        '.11 Changes to the boxborder line to allow underline for surplus & deficit
        If sTotalType = "P" And TotalLine = 10 Then
            DrawExcelLine() 'Subroutine
        End If
        ' And binds tighter than OrElse. A spacer row therefore follows any total when PrintLevel
        ' exceeds 2, any row above the print level when PrintLevel is 1 or 2, and every TotalLine
        ' 10 row.
        If PrintLevel > 2 And TotalLine > 0 OrElse (PrintLevel < 3 AndAlso CrtAcLevel < PrintLevel) OrElse TotalLine = 10 Then
            XLRow += 1
            TotLines += 1
        End If

    End Sub

    ''' <summary>
    ''' Prints pending subtotals from level 3 up to the current level, then the gross profit,
    ''' operating profit and surplus rows when their turn comes. Each level's accumulators are
    ''' zeroed once considered, whether or not they printed. It overwrites the shared value and name
    ''' fields, so callers reload the account afterwards.
    ''' </summary>
    Private Sub PrintTotals()
        ' sAccountingType comes from the previous account's leading digit: in P mode groups 4 and
        ' 8 count as income (I) and all other groups as expense (E).
        If BPFlag.Contains("B") Then  'Balance Sheet
            If sLastAcType = "1" Or sLastAcType = "3" Then
                sAccountingType = "I" 'Asset &              '.16 7 Sep 2021
            Else
                sAccountingType = "E" 'Liabilities & Equity
            End If
        End If
        If BPFlag.Contains("P") Then  'Profit & Loss
            If sLastAcType = "4" Or sLastAcType = "8" Then
                sAccountingType = "I"
            Else
                sAccountingType = "E" 'Liabilities & Equity
            End If
        End If

        ' Counts down so the deepest total prints first: with CrtAcLevel 1 the order is levels 3,
        ' 2, then 1, and with CrtAcLevel above 3 the body does not run.
        For TotallingLevel = 3 To CrtAcLevel Step -1
            If TotallingLevel > 0 Then
                ActYtdV = SubTotActYtd(TotallingLevel)
                BgtYtdV = SubTotBgtYtd(TotallingLevel)
                BgtDiffV = SubTotBgtDiff(TotallingLevel)
                OrderV = SubTotOrders(TotallingLevel)
                MarginV = BgtDiffV - OrderV

                TempTot = 0
                TempTot += ActYtdV
                TempTot += BgtYtdV
                'Print totals if anything there and pl/bs change
                'TotallingLevel < CrtAcLevel then Totals are always printed for the level above
                If HdgLineItems(TotallingLevel) > 1 Or TotallingLevel <= PrintLevel Or sCrtLD <> sLastLD And sLastLD <> "" Then
                    If TempTot <> 0 Then
                        TotalLine = 0
                        ' Setting TotalLine to the group digit 1 to 9 marks the row as a subtotal
                        ' for PrintTheLine.
                        If sLastAcType = "1" Then TotalLine = 1
                        If sLastAcType = "2" Then TotalLine = 2
                        If sLastAcType = "3" Then TotalLine = 3
                        If sLastAcType = "4" Then TotalLine = 4
                        If sLastAcType = "5" Then TotalLine = 5
                        If sLastAcType = "6" Then TotalLine = 6
                        If sLastAcType = "8" Then TotalLine = 8
                        If sLastAcType = "9" Then TotalLine = 9

                        If CrtAcLevel <= PrintLevel Then  'Print top level account detail & account totals
                            FormatFigures()  'Subroutine
                            If PrintLevel = 1 Then
                                sX = ""
                            Else
                                ' Only levels above the print level say Total: with PrintLevel 3,
                                ' a level-2 total reads "Total " plus the heading name, while a
                                ' level-3 total shows the bare name.
                                If TotallingLevel < PrintLevel Then
                                    sX = "Total "
                                Else
                                    sX = ""
                                End If
                            End If
                            sCrtAcName = sX & HdgName(TotallingLevel)
                            ' CrtAcLevel is swapped to the totalled level so that PrintReport and
                            ' PrintTheLine style the row as that level; it is restored afterwards.
                            XAcLevel = CrtAcLevel
                            CrtAcLevel = TotallingLevel
                            sCrtAcType = ""
                            PrintReport()
                            CrtAcLevel = XAcLevel
                        End If
                    End If
                Else
                    ' A level with counted items but no total still gets a blank row when it lies
                    ' above the print level.
                    If HdgLineItems(TotallingLevel) > 0 And TotallingLevel < PrintLevel Then
                        XLRow += 1
                    End If
                End If

                SubTotActYtd(TotallingLevel) = 0
                SubTotBgtYtd(TotallingLevel) = 0
                SubTotBgtDiff(TotallingLevel) = 0
                SubTotOrders(TotallingLevel) = 0
                SubTotMargin(TotallingLevel) = 0
                SubTotEntries(TotallingLevel) = 0
                HdgLineItems(TotallingLevel) = 0
            End If
        Next TotallingLevel

        'Gross Profit
        If Left(sCrtAcNbr, 1) > "5" Or Finished Then
            ' Gross profit is group 4 less group 5 and prints once, at the first account past
            ' group 5 or at the end, and only if a group-5 account had figures (Found5): income of
            ' 100,000 and cost of sales of 60,000 give 40,000.
            If Found5 And Not GPDone And IncludeExpenseOnly = False Then
                ActYtdV = GrActYtd(4) - GrActYtd(5)
                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5)
                BgtDiffV = BgtYtdV - ActYtdV
                OrderV = GrOrders(4) - GrOrders(5)
                MarginV = BgtDiffV - OrderV
                TempTot += ActYtdV
                TempTot += BgtYtdV
                If TempTot <> 0 Then
                    sTotalType = "GP"
                    sAccountingType = "I"
                    FormatFigures()   'Subroutine
                    CrtAcLevel = 1
                    sCrtAcName = "Total Gross Profit"
                    sCrtAcType = ""
                    TotalLine = 10
                    PrintReport() 'Subroutine
                End If
                GPDone = True
            End If
        End If

        'Operating Profit/Loss
        If Left(sCrtAcNbr, 1) > "6" Or Finished Then
            ' Operating profit also subtracts group 6, so 40,000 gross less 25,000 of expenses
            ' gives 15,000; it prints only in P mode.
            If Not OPDone And IncludeExpenseOnly = False Then
                ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6)
                BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6)
                BgtDiffV = BgtYtdV - ActYtdV
                OrderV = GrOrders(4) - GrOrders(5) - GrOrders(6)
                MarginV = GrMargin(4) - GrMargin(5) - GrMargin(6)
                TempTot += ActYtdV
                TempTot += BgtYtdV
                If TempTot <> 0 Then
                    sTotalType = "OP"
                    sAccountingType = "I"
                    FormatFigures()   'Subroutine
                    CrtAcLevel = 1
                    If BPFlag.Contains("P") Then
                        sCrtAcName = "Total Operating Profit"
                        sCrtAcType = ""
                        TotalLine = 10
                        PrintReport()  'Subroutine
                    End If
                End If
                OPDone = True
            End If
        End If

        'Net Profit
        If Finished Then
            ' The net result is groups 4 - 5 - 6 + 8 - 9, or, with IncludeExpenseOnly, the sum of
            ' expense groups 5, 6 and 9, titled Grand Total Expenses.
            If Not NPDone Then
                If IncludeExpenseOnly Then
                    ActYtdV = GrActYtd(5) + GrActYtd(6) + GrActYtd(9)
                    BgtYtdV = GrBgtYtd(5) + GrBgtYtd(6) + GrBgtYtd(9)
                    OrderV = GrOrders(5) + GrOrders(6) + GrOrders(9)
                Else
                    ActYtdV = GrActYtd(4) - GrActYtd(5) - GrActYtd(6) + GrActYtd(8) - GrActYtd(9)
                    BgtYtdV = GrBgtYtd(4) - GrBgtYtd(5) - GrBgtYtd(6) + GrBgtYtd(8) - GrBgtYtd(9)
                    OrderV = GrOrders(4) - GrOrders(5) - GrOrders(6) + GrOrders(8) - GrOrders(9)
                End If
                BgtDiffV = BgtYtdV - ActYtdV
                MarginV = BgtDiffV - OrderV
                TempTot += ActYtdV
                TempTot += BgtYtdV

                If TempTot <> 0 And BPFlag.Contains("P") Then
                    sTotalType = "P" 'Profit & Loss
                    sAccountingType = "I"
                    FormatFigures()   'Subroutine
                    CrtAcLevel = 1
                    If IncludeExpenseOnly Then
                        sCrtAcName = "Grand Total Expenses"
                    Else
                        sCrtAcName = "Surplus/Deficit"
                    End If
                    sCrtAcType = ""
                    TotalLine = 10
                    PrintReport() 'Subroutine
                End If
                NPDone = True
            End If
        End If
        SkipLevelOne = 0
    End Sub

    ''' <summary>
    ''' Loads the current report row's figures. If actual, budget and orders sum to non-zero, it
    ''' marks the row printable and adds it to each subtotal level above it. It then formats the
    ''' figures, updates item counts, writes waiting headings and restores the account fields. A row
    ''' whose figures sum to zero changes nothing.
    ''' </summary>
    Private Sub ProcessAccount()
        'Calculate values required for the report
        ActYtdV = RptActYtd(ArySub)
        BgtYtdV = RptBgtYtd(ArySub)
        BgtDiffV = RptDiffYtd(ArySub)
        AcSub = RptAcSub(ArySub)      '.13 13/01/2020
        OrderV = AcOrderTotal(AcSub)  '.13 13/01/2020
        MarginV = BgtDiffV - OrderV               '.01
        TempTot = 0                   '.05 02/08/1999
        TempTot += RptActYtd(ArySub)
        TempTot += RptBgtYtd(ArySub)
        TempTot += OrderV     '.13 13/01/2020
        If TempTot <> 0 Then
            PrintAccount = -1
            If sCrtLD = "1" Or sCrtLD = "3" Then
                sAccountingType = "I" 'Asset &              '16  7 Sep 2021
            End If
            If sCrtLD = "2" Then
                sAccountingType = "E" 'Liabilities & Equity
            End If

            If sCrtLD = "4" Or sCrtLD = "8" Then
                sAccountingType = "I" 'Income
            End If
            If sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then  'Expenses - only
                sAccountingType = "E"  'Column E Expenses
            End If

            ' An account at level 3 adds into levels 1 and 2; a level-1 account adds to no level.
            For N = 1 To CrtAcLevel - 1
                SubTotActYtd(N) += ActYtdV
                SubTotBgtYtd(N) += BgtYtdV
                SubTotBgtDiff(N) += BgtDiffV
                SubTotOrders(N) += OrderV
                SubTotMargin(N) += MarginV
                SubTotEntries(N) += 1
            Next N
            FormatFigures()

            ' Raises the item count of each enclosing level and clears the counts of deeper levels
            ' up to 3, so the next PrintTotals knows which levels hold items.
            For Level = CrtAcLevel - 1 To 1 Step -1
                HdgLineItems(Level) += 1
            Next Level

            For Level = CrtAcLevel + 1 To 3
                HdgLineItems(Level) = 0
            Next Level

            'Print waiting headings
            If CrtAcLevel > 1 Then  'We reach this point for this condition because the previous heading was held back
                ' Held headings are released from the top down; each one is written only when it
                ' lies above the print level, and is then marked done.
                For Level = 1 To CrtAcLevel - 1
                    If HdgWaiting(Level) Then  'Waiting to be printed
                        CrtAcLevel = Level
                        sCrtAcName = HdgName(Level)
                        sCrtAcType = "H"
                        If CrtAcLevel < PrintLevel Then
                            PrintReport()              '.04 11/03/1997
                        End If
                        HdgWaiting(Level) = 0
                    End If
                Next Level
            End If

            'Now return to the original account to print its Detail Line.
            sCrtAcNbr = AcCode(AcSub)
            ' Writing the headings overwrote the shared name, level and type, so they are reloaded
            ' from AcSub before the account's own row is printed.
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)
            sCrtAcType = AcType(AcSub)
            ' A non-zero group-5 account enables the gross profit row in PrintTotals.
            If sCrtLD = "5" Then  '.05 02/08/1999
                Found5 = True   'Only print Gross Profit if this condition
            End If   '    .05 02/08/1999
        End If 'TempTot <> 0
    End Sub

    ''' <summary>
    ''' Zeroes item counts and subtotals from the current level down to level 3, so a new branch
    ''' starts from nothing while the levels above keep their running totals.
    ''' </summary>
    Private Sub ClearForward()  '.02 28/08/1996
        For Level = CrtAcLevel To 3
            HdgLineItems(Level) = 0
            SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0
            SubTotBgtDiff(Level) = 0
            SubTotOrders(Level) = 0
            SubTotMargin(Level) = 0
            SubTotEntries(Level) = 0
        Next
    End Sub

    ''' <summary>
    ''' Draws the same border as DrawExcelLine, under the previous row.
    ''' </summary>
    Private Sub DrawSingleLine()
        DrawExcelLine()   'Subroutine
    End Sub
    ''' <summary>
    ''' Turns the five current values into display text through PrepareFigs at width NbrWdth,
    ''' passing FmtDlsn as True only for the P (surplus) total; with SpacesforZeroValues a zero
    ''' value becomes an empty cell instead.
    ''' </summary>
    Private Sub FormatFigures()
        'The amount entry figures are rounded to the nearest dollar by another Sub, Fmt = $124,000
        FmtStr = LTrim(Str(ActYtdV))
        FmtDecimals = True
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) 'Pos Neg
        sActYtd = FmtStr
        If ActYtdV = 0 And SpacesforZeroValues Then
            sActYtd = ""
        End If

        FmtStr = LTrim(Str(BgtYtdV))
        FmtDecimals = True
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) 'Pos Neg
        sBgtYtd = FmtStr
        If BgtYtdV = 0 And SpacesforZeroValues Then
            sBgtYtd = ""
        End If

        FmtStr = LTrim(Str(BgtDiffV))
        FmtDecimals = True
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) 'Pos Neg
        sDiffYtd = FmtStr
        If BgtDiffV = 0 And SpacesforZeroValues Then
            sDiffYtd = ""
        End If

        FmtStr = LTrim(Str(OrderV))
        FmtDecimals = True
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) 'Pos Neg
        sTotOrder = FmtStr
        If OrderV = 0 And SpacesforZeroValues Then
            sTotOrder = ""
        End If

        FmtStr = LTrim(Str(MarginV))
        FmtDecimals = True
        If sTotalType = "P" Then
            FmtDlsn = True
        Else
            FmtDlsn = False
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) 'Pos Neg
        sTotMargin = FmtStr
        If MarginV = 0 And SpacesforZeroValues Then
            sTotMargin = ""
        End If

    End Sub

    ''' <summary>
    ''' Writes the report heading and the two-row column header. On the first page it fits the sheet
    ''' to one page wide; on later pages, with NewPageFlag, it adds a horizontal page break at the
    ''' current row. When consolidating, ReportCompany is swapped for the consolidated heading and
    ''' restored at the exit label on every path.
    ''' </summary>
    Private Sub DoNewPage()
        '.06  16/08/1999  All new code included
        '.11  10/03/2009 PrintAcNbrs moved to Page num feature
        Dim ToSavedHeading As String = ""
        TotLines = 0  'Total Lines printed on this sheet of paper.
        HdgText = "Budget Alert"
        If ConsolidateFiles Then
            ToSavedHeading = ReportCompany
            ReportCompany = ConsolidateReportHeading
            HdgText = ConsolidateReportHeading
        End If
        MergeCols = "CE"
        ' Once something has been written and no heading is pending, NewPage is cleared and
        ' nothing else is written.
        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                GoTo DoNewPageExit
            End If
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 15))
                NeedHdg = -1
                PageNbr = 0
            End If
        Else
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        ' ReportHeading can set PrtCancelled, in which case the column header is skipped.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then
            GoTo DoNewPageExit
        End If

        If PrintAcNbrs Then XLWS.Columns("A:A").ColumnWidth = 6 '.13 17 Sep 2021
        XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 25 '.16 7 Sep 2021
        XLWS.Columns(ActYtdCol & ":" & sRightCol).ColumnWidth = 9 '.16 7 Sep 2021
        ' The Available column is widened when order detail can appear, because order lines put
        ' their description in that column.
        If IncludeOrders OrElse IncludeBills OrElse IncludePurchaseOrders Then
            XLWS.Columns([BgtDiffCol] & ":" & [BgtDiffCol]).ColumnWidth = 20 '.13
        End If

        XLWS.Cells(XLRow, ActYtdCol).Value = "Actual"
        ' With fewer than 12 months the budget column is headed Budget YTD; for a full year it
        ' reads Annual Budget.
        If NbrMthsYtd < 12 Then
            XLWS.Cells(XLRow, BgtYtdCol).Value = "Budget"
        Else
            XLWS.Cells(XLRow, BgtYtdCol).Value = "Annual"
        End If
        XLWS.Cells(XLRow, BgtDiffCol).Value = "Budget"
        XLWS.Cells(XLRow, OrderCol).Value = "Order"  '.13
        XLWS.Cells(XLRow, MarginCol).Value = "Budget"
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).Font.Bold = True
        XLRow += 1
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).Font.Bold = True
        XLWS.Cells(XLRow, ActYtdCol).Value = "YTD"
        If NbrMthsYtd < 12 Then
            XLWS.Cells(XLRow, BgtYtdCol).Value = "YTD"
        Else
            XLWS.Cells(XLRow, BgtYtdCol).Value = "Budget"
        End If

        XLWS.Cells(XLRow, BgtDiffCol).Value = "Available" '.13
        XLWS.Cells(XLRow, OrderCol).Value = "Total"
        XLWS.Cells(XLRow, MarginCol).Value = "Margin"  '.10
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        XLWS.Range(ActYtdCol & XLRow, sRightCol & XLRow).Font.Bold = False
        ' The heading block counts as three lines toward the page line total.
        TotLines += 3
DoNewPageExit:
        If ConsolidateFiles Then ReportCompany = ToSavedHeading
    End Sub

End Module
