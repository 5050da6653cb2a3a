' Builds a consolidated balance sheet ("CONBS"), profit and loss ("CONPL") or trial balance
' ("CONTB") from several company files read through the AccountRight SDK. After date and filter
' dialogs it lists the company files, keeps those ticked by the user or those whose group name
' matches ConsolidateGroupName, and reads each kept file with ReadCompanyFile into per-file
' account arrays. The codes that hold a nonzero balance somewhere become a sorted base chart,
' whose balances are summed across files and rolled into section totals. A final pass over the
' base chart prints account lines, subtotals, Gross and Operating Profit, net assets and closing
' totals, to the printer or to Excel. All state lives in module-level variables shared with the
' called routines, and most exits go through MainWrapup.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MYOB.AccountRight.SDK.Contracts
Partial Module ReportCBS

    ''' <summary>
    ''' RptNo picks the report. It is passed ByRef: a trial balance run sets it to "CONBS" and then
    ''' "CONPL" while reading each file, and sets it back to "CONTB" afterwards. An Escape exit
    ''' between those reads leaves the caller holding the temporary value.
    ''' </summary>
    Public Sub CBSReport(ByRef RptNo As String)
        Dim Y As Boolean
        Dim J As Short
        Dim JInc As Boolean
        Dim KInc As Boolean
        Dim RTNCalc As Boolean
        Dim LinePrinted As Boolean
        Dim AcBalanceShown As Boolean
        Dim SectionCodesPrinted As Boolean
        Dim NewPLAcNbr As Short
        Dim OldPLAcNbr As Short
        ' GPFound and OPFound hold True (-1) once the Gross Profit or Operating Profit line is
        ' printed, so each of those lines appears at most once per run.
        Dim GPFound As Short
        Dim OPFound As Short
        Dim ThisLevel As Short
        Dim CrtBaseAcCode As String
        Dim sBaseAcType As String
        ' Besides its first use, this flag is reused in the account-copy loop. There it marks that
        ' some file holds a nonzero balance for a code that is not yet in the sort list.
        Dim CompanyFilesOpen As Short
        Dim TotalAssets As Boolean
        Dim TotalLiabilities As Boolean
        Dim TotalEquity As Boolean
        Dim TotalIncome As Boolean
        Dim TotalCOS As Boolean
        Dim TotalExpenses As Boolean
        Dim TotalOIncome As Boolean
        Dim TotalOExpenses As Boolean
        Dim CorrectedBalance As Decimal

        Y = False
        ' Slots 1 to 6 hold the data source's ODBC settings, which are captured further down
        ' before any company file is opened.
        ReDim sSavedODBC(6)

        '---------- note must allow for buffer on following arrays
        BodyFont = 9
        ' Module-level report state keeps its values between runs, so every counter, flag and
        ' section total is reset here. NeedHdg = -1 makes the first pass of the print loop call
        ' DoNewPage for a heading.
        DoingTrialBalance = False
        FiguresPrinted = 0
        FileNbr = 0
        FoundICAccounts = False
        GPFound = 0
        NeedHdg = -1
        NewPage = False
        NbrWdth = 14
        OPFound = 0
        PageNbr = 0
        PrintedNetAssets = 0
        PrintedEquityHdg = 0
        PrtCancelled = 0
        RptCompanyNbr = -1
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotAcSub = 0
        TotLines = 0
        FirstTime = True
        Found4 = False
        Found5 = False
        Found6 = False
        Found8 = False
        Found9 = False
        OldPLAcNbr = 0
        LastBSType = ""
        RptWas = ""
        sLastAcNbr = ""
        sLastLD = ""
        BaseAssetTot = 0
        BaseAssetCurrentTot = 0
        BaseAssetOtherCurrentTot = 0
        BaseAssetFixedTot = 0
        BaseAssetOtherTot = 0
        BaseLiabTot = 0
        BaseLiabCrtTot = 0
        BaseLiabTermTot = 0
        BaseEquityTot = 0
        BaseIncTot = 0
        BaseCOSTot = 0
        BaseExpTot = 0
        BaseOIncTot = 0
        BaseOExpTot = 0

        ' Balance sheet and trial balance are point-in-time reports, so the date dialog asks only
        ' for a to-date. The profit and loss report asks for a full range.
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            DateRangeMth.OnlyToNeeded = -1
            UseOnlyToDate = -1
        Else
            DateRangeMth.OnlyToNeeded = 0
            UseOnlyToDate = False
        End If

        DateRangeMth.ShowDialog()
        ' ExitOkay false after the dialog closes ends the run through MainWrapup, before any file
        ' is touched.
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        ' The chosen dates are copied out before Dispose, because the form's properties are not
        ' read after it is disposed.
        sFromDate = DateRangeMth.FromDateX
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        DateRangeMth.Dispose()
        If EscapeKeyPressed Then Exit Sub 'escape key

        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        ' The ODBC start date's year, month and day characters (positions 1-4, 6-7 and 9-10) are
        ' packed together, so "YYYY-MM-DD" becomes "YYYYMMDD". The from-date is packed the same
        ' way on the next line.
        sNewStartDate = Left$(sODBCStartDate, 4) & Mid$(sODBCStartDate, 6, 2) & Mid$(sODBCStartDate, 9, 2)
        sNewFromDate = Left$(sODBCFromDate, 4) & Mid$(sODBCFromDate, 6, 2) & Mid$(sODBCFromDate, 9, 2)
        sX = Left$(sODBCStartDate, 4)
        ' sPrevStartDate is the same start date one year earlier. A year part of N becomes N-1,
        ' and the month and day are kept unchanged.
        N = Val(sX) - 1
        sX = N
        sPrevStartDate = sX & Mid$(sODBCStartDate, 6, 2) & Mid$(sODBCStartDate, 9, 2)
        sX = sEndFinYearYMD
        ' FilterCons supplies the column options. SeparateCols becomes -1 when each company gets
        ' its own column beside the consolidated figure.
        FilterCons.ShowDialog()
        If Not ExitOkay Then Exit Sub
        If ShowSeparateColumns Then
            SeparateCols = -1
        Else
            SeparateCols = 0
        End If
        RoundWhole = RoundWhole
        sGroupColPosn = GroupColPosn
        IncludeCommonHdgs = True
        ExcludeInterCompany = FilterCons.ExcludeInterCompany
        FilterCons.Dispose()

        ' BPFlag records which account classes the report needs: "B" for balance sheet, "P" for
        ' profit and loss, and "BP" for a trial balance, which also sets DoingTrialBalance.
        If RptNo = "CONBS" Then
            BPFlag = "B"
            If IncludeCommonHdgs Then
            Else
            End If
        ElseIf RptNo = "CONPL" Then
            BPFlag = "P"
            If IncludeCommonHdgs Then
            Else
                If PrintLevel > 1 Then PrintLevel = 2
            End If
        ElseIf RptNo = "CONTB" Then
            DoingTrialBalance = True
            BPFlag = "BP"
            If IncludeCommonHdgs Then
            Else
                If PrintLevel > 1 Then PrintLevel = 2
            End If
        End If


        ' Account arrays start with only index 0 (MaxAcSub = 0) and grow as accounts are read.
        ' Per-file arrays are sized to MaxFiles (30), and index 0 of the column arrays is kept for
        ' the consolidated figure.
        MaxAcSub = 0
        MaxFiles = 30
        TotNbrFiles = 0
        MaxNbrFiles = 0
        ReDim AryAPIFileID(MaxNbrFiles)
        ReDim AryAPIFile(MaxNbrFiles)
        ReDim AryAPIFileName(MaxNbrFiles)
        ReDim AryAPIFileVersion(MaxNbrFiles)
        ReDim AryAPIFileNotValid(MaxNbrFiles)
        ReDim AryAPIFileInclude(MaxNbrFiles)
        ReDim BaseAcCode(MaxAcSub), BaseAcName(MaxAcSub), BaseAcType(MaxAcSub), BaseAcLevel(MaxAcSub)
        ReDim BaseAcClass(MaxAcSub), BaseAcInterCo(MaxAcSub), BaseAcBalance(MaxAcSub), BaseAcCommon(MaxAcSub), BaseAcParentCode(MaxAcSub), BaseAcActive(MaxAcSub)

        ReDim TempAcCode(MaxAcSub), TempAcName(MaxAcSub), TempAcType(MaxAcSub), TempAcLevel(MaxAcSub)
        ReDim TempAcClass(MaxAcSub), TempAcInterCo(MaxAcSub), TempAcBalance(MaxAcSub), TempAcCommon(MaxAcSub), TempAcParentCode(MaxAcSub)

        ReDim FileAcCode(MaxFiles, MaxAcSub), FileAcName(MaxFiles, MaxAcSub), FileAcType(MaxFiles, MaxAcSub), FileAcLevel(MaxFiles, MaxAcSub)
        ReDim FileAcClass(MaxFiles, MaxAcSub), FileAcInterCo(MaxFiles, MaxAcSub), FileAcBalance(MaxFiles, MaxAcSub), FileAcParentCode(MaxFiles, MaxAcSub)

        ReDim CompanyPercent(MaxFiles), CompanyAbbrev(MaxFiles), CompanyEarningsID(MaxFiles), CompanyEarningsAcCode(MaxFiles), CompanyRetainedID(MaxFiles), CompanyRetainedAcCode(MaxFiles)
        ReDim CompanyEarningsBal(MaxFiles), CompanyRetainedBal(MaxFiles), CompanyYear(MaxFiles), CompanyMYOBFileName(MaxFiles)

        ReDim FileAssetTot(MaxFiles), FileAssetCurrentTot(MaxFiles), FileAssetOtherCurrentTot(MaxFiles), FileAssetFixedTot(MaxFiles), FileAssetOtherTot(MaxFiles)
        ReDim FileLiabTot(MaxFiles), FileLiabCrtTot(MaxFiles), FileLiabTermTot(MaxFiles), FileEquityTot(MaxFiles), FileIncTot(MaxFiles), FileCOSTot(MaxFiles), FileExpTot(MaxFiles)
        ReDim FileOIncTot(MaxFiles), FileOExpTot(MaxFiles), FileSeqPercent(MaxFiles), FileSeqNbr(MaxFiles), FileSeqName(MaxFiles)
        ReDim TBTotalDebit(MaxFiles), TBTotalCredit(MaxFiles), TBColumnTotal(MaxFiles), RetainedEarnings(MaxFiles), CurrentEarnings(MaxFiles)

        ReDim AssetSub(MaxFiles), LiabSub(MaxFiles), EquitySub(MaxFiles), IncomeSub(MaxFiles), COSSub(MaxFiles), ExpenseSub(MaxFiles), OtherIncSub(MaxFiles), OtherExpSub(MaxFiles)
        ReDim ColValue(MaxFiles), TotalAcs(MaxFiles)
        Dim AcType(13, 3) As Short
        ReDim HeaderName(4), HeaderUserName(4), HeaderTot(4, MaxFiles), HeaderType(4), LastHdrAcNbr(4), LastHdrAcType(4), LastHdrClass(4), LastHdrBalance(4), sColTotal(30)
        ReDim HdrAssetPrinted(3), HdrLiabPrinted(3), HdrEquityPrinted(3), HdrIncPrinted(3), HdrCOSPrinted(3), HdrExpPrinted(3), HdrOIncPrinted(3), HdrOExpPrinted(3)

        ReDim PLAcID(MaxAcSub), PLAcCode(MaxAcSub), PLAcType(MaxAcSub), PLAcBal(MaxAcSub), PLPrevBal(MaxAcSub)

        ReDim ICAsset(MaxFiles), ICLiability(MaxFiles), ICEquity(MaxFiles)
        Dim ICAcctCode(MaxFiles) As String

        ' The current ODBC settings are saved here. The company-file loops below repoint the
        ' shared data source at each file in turn.
        sSavedODBC(1) = DataSource.ODBCMode
        sSavedODBC(2) = DataSource.ODBCUserID
        sSavedODBC(3) = DataSource.ODBCPassword
        sSavedODBC(4) = DataSource.ODBCDataFile
        sSavedODBC(5) = DataSource.ODBCDriver
        sSavedODBC(6) = DataSource.ODBCProduct
        FileAcSub = 0
        CompanyFilesOpen = True
        NbrFiles = 0
        FilesFound = 0
        TotAcSub = 0
        ' APIDataFile is set to each company file in turn while reading. The current one is kept
        ' so it can be restored once all files are read.
        Original_APIDataFile = APIDataFile

        SetupCompanyFileService()
        FilesFound = 0 'note need to set this in case user selects yes to use files loaded before.

        Try
            ' Gets every company file known to the company file service. Each candidate is
            ' filtered, and accepted files are stored from index 1 upward.
            Dim CompanyFiles As CompanyFile() = APICompanyFileService.GetRange
            For Each APIFile In CompanyFiles
                'if the file starts with "Lorlaro" then do not process it
                sX = APIFile.Id.ToString
                sX1 = APIFile.Name
                sX2 = APIFile.ProductVersion
                sTxt = APIFile.LibraryPath.ToString

                ' Scans the library path backwards for the last backslash. With no backslash N
                ' stays 0, so N + 1 = 1 and the whole path is used. For example, "folder\name"
                ' gives "name".
                N = 0
                For I = Len(sTxt) To 1 Step -1
                    If Mid$(sTxt, I, 1) = "\" Then
                        N = I
                        Exit For
                    End If
                Next I

                N = N + 1
                sX3 = Mid$(sTxt, N)


                sX = APIFile.Id.ToString
                sX2 = APIFile.ProductVersion
                Okay = True
                ' A file is dropped when its library path contains a fixed marker string, or when
                ' its UIAccessFlags equals 2, which is tagged "ESS". All other files are tagged
                ' "AR".
                If InStr(sTxt, "Lorlaro") > 0 Then
                    Okay = False
                End If
                sFileType = "AR"
                If APIFile.UIAccessFlags = 2 Then
                    sFileType = "ESS"
                    Okay = False
                End If

                If Okay Then
                    TotNbrFiles = TotNbrFiles + 1
                    ' Capacity grows in blocks of 30. The first accepted file (count 1 > 0) grows
                    ' the arrays to 30, and the 31st grows them to 60. Existing entries are kept
                    ' by Preserve.
                    If TotNbrFiles > MaxNbrFiles Then
                        MaxNbrFiles = MaxNbrFiles + 30
                        ReDim Preserve AryAPIFileID(MaxNbrFiles)
                        ReDim Preserve AryAPIFile(MaxNbrFiles)
                        ReDim Preserve AryAPIFileName(MaxNbrFiles)
                        ReDim Preserve AryAPIFileVersion(MaxNbrFiles)
                        ReDim Preserve AryAPIFileNotValid(MaxNbrFiles)
                        ReDim Preserve AryAPIFileInclude(MaxNbrFiles)
                    End If
                    AryAPIFileID(TotNbrFiles) = sX
                    AryAPIFile(TotNbrFiles) = APIFile
                    AryAPIFileName(TotNbrFiles) = sX3
                    AryAPIFileVersion(TotNbrFiles) = sX2
                    ' Each file starts excluded. Only the tick-box choice or a group-name match
                    ' below sets its include flag.
                    AryAPIFileInclude(TotNbrFiles) = False
                End If
            Next
        Catch ex As Exception
            ' If listing the files fails, a message is shown and the run continues with whatever
            ' files were collected before the failure. FilesFound then counts only those.
            N = MsgBox("Unable to read the company file list: " & ex.Message)
        End Try
        FilesFound = TotNbrFiles

        If FilesFound = 0 Then
            N = MsgBox("No MYOB files found to consolidate", vbOKOnly)
            MainWrapup()
            Exit Sub
        End If

        ' With no group name set, the user chooses the files. Each list item carries its iSub
        ' index, and TickBoxUID stores the file ID at that same index. This lets selections map
        ' straight back to positions in AryAPIFile.
        If ConsolidateGroupName = "" Then
            ReDim AryTBItemSelected(FilesFound)
            ReDim TickBoxUID(FilesFound)
            FilterTickBoxes.CurrentArray = "CBS"
            FilterTickBoxes.Text = "Consolidate Files"
            sX = "Select your files to Consolidate"
            FilterTickBoxes.LblHeading.Text = sX
            FilterTickBoxes.LstGroup.Items.Clear()
            For iSub = 1 To FilesFound
                Okay = True
                sX = AryAPIFileName(iSub)
                If InStr(sX, "Lorlaro") > 0 Then
                    Okay = False
                End If
                If Okay Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, iSub))
                    TickBoxUID(iSub) = AryAPIFileID(iSub)
                End If
            Next iSub
            FilterTickBoxes.TotTBSub = FilesFound
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = -1
            ' The form's load handler is called directly before ShowDialog, using the CurrentArray
            ' and TotTBSub values set above.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If

            'now run through the selected items and set the files as included
            For I = 1 To FilesFound
                ' AryTBItemSelected uses the same indexes as the file arrays, so a ticked entry
                ' includes the file at that position.
                If AryTBItemSelected(I) Then
                    AryAPIFileInclude(I) = True
                End If
            Next
        End If

        ' In group mode, each listed file is opened in turn, and FindGroupNameinFile reads its
        ' group name into sGroupName. A file is included only on an exact string match with
        ' ConsolidateGroupName.
        If ConsolidateGroupName <> "" Then
            TotGroupFiles = 0
            For FileCount = 1 To FilesFound
                APIDataFile = AryAPIFile(FileCount)
                sX = APIDataFile.Id.ToString
                sX1 = APIDataFile.Name
                SetupCompanyFileService()

                FindGroupNameinFile() 'this sets the sGroupName var
                If sGroupName = ConsolidateGroupName Then
                    AryAPIFileInclude(FileCount) = True
                    'if file groupname is same as ConsolidateGroupName then this file IS to be processed
                    'increment the nbr of a group file counter - used later to check that some files were found
                    TotGroupFiles = TotGroupFiles + 1
                End If
            Next FileCount

            If TotGroupFiles <= 0 Then
                'if none found then show error message and exit
                sTxt = "No MYOB files found in the Group " & ConsolidateGroupName
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Files found")
                MainWrapup()
                Exit Sub
            End If

        End If

        CompanyFilesOpen = True
        FileNbr = 0
        GroupsFound = 0
        PercentsFound = 0

        NewPLAcNbr = 0
        ' The trial balance total arrays are recreated with slots 0 to FilesFound, replacing the
        ' MaxFiles-sized arrays made earlier.
        TBTotalDebit = New Decimal(FilesFound) {}
        TBTotalCredit = New Decimal(FilesFound) {}
        TBColumnTotal = New Decimal(FilesFound) {}
        ' FileCount walks every listed file, but FileNbr counts only included ones, so per-file
        ' arrays stay dense. If files 1 and 3 are included, they are stored as FileNbr 1 and 2.
        For FileCount = 1 To FilesFound
            'if the file is not included then skip it
            If AryAPIFileInclude(FileCount) Then
                APIDataFile = AryAPIFile(FileCount)
                sX = APIDataFile.Id.ToString
                sX1 = APIDataFile.Name
                SetupCompanyFileService()
                FileNbr = FileNbr + 1
                'make sure that incusion code below for group files
                If RptNo = "CONBS" Or RptNo = "CONPL" Then
                    FileAcSub = 0
                    ReadCompanyFile(NbrFiles, CompanyPercent, CompanyAbbrev, TotAcSub, MaxAcSub, PercentsFound)
                    If EscapeKeyPressed Then Exit Sub
                End If

                ' A trial balance reads each file twice: first as a balance sheet starting from
                ' FileAcSub 0, then as a profit and loss starting from LastBSFileAcSub. RptWas =
                ' "CONTB" is set before the second read.
                If RptNo = "CONTB" Then
                    FileAcSub = 0
                    RptNo = "CONBS"
                    ReadCompanyFile(NbrFiles, CompanyPercent, CompanyAbbrev, TotAcSub, MaxAcSub, PercentsFound)
                    If EscapeKeyPressed Then Exit Sub
                    FileAcSub = LastBSFileAcSub
                    RptWas = "CONTB"
                    RptNo = "CONPL"
                    ReadCompanyFile(NbrFiles, CompanyPercent, CompanyAbbrev, TotAcSub, MaxAcSub, PercentsFound)
                    If EscapeKeyPressed Then Exit Sub
                    RptNo = "CONTB"
                End If

                TotV = FileAcBalance(FileNbr, ThisRetainedAcSub)
                TotV = FileAcBalance(FileNbr, ThisEarningsAcSub)
                ' ValidFile is left by ReadCompanyFile. Only a nonzero value records the file's
                ' display name for FileNbr and updates that file's header totals.
                If ValidFile <> 0 Then
                    CompanyMYOBFileName(FileNbr) = AryAPIFileName(FileCount)
                    UpdateFileHeaderTotals(FileNbr)
                End If
            End If
        Next FileCount

        Progress.Hide()
        Progress.Close()
        ProgressShowing = False
        ' The saved data file is restored now that every company file has been read.
        APIDataFile = Original_APIDataFile

        ' The run stops here if a group name was given but no file matched it, or if no file
        ' supplied a consolidation percentage. In the second case the user can open help; the help
        ' page differs for the balance sheet.
        If ConsolidateGroupName <> "" And GroupsFound = 0 Then
            sTxt = "No matching files found for Group = '" & ConsolidateGroupName & "' " & vbNewLine
            sTxt = sTxt & "  - please read the Help Notes "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Percentage found")
            MainWrapup()
            Exit Sub
        End If

        If PercentsFound = 0 Then
            sTxt = "No Percentage found for Consolidation - please read the Help notes " & vbNewLine & vbNewLine
            sTxt = sTxt & "Would you like to read the Help notes now?"
            N = MsgBox(sTxt, vbYesNo, "No Percentage found")
            If N = vbYes Then
                If RptNo = "CONBS" Then
                    HelpContextID = 1295
                Else
                    HelpContextID = 1300
                End If
                HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
            End If
            MainWrapup()
            Exit Sub
        End If
        ' NbrFiles and TotAcSub are filled by ReadCompanyFile. With no usable files, or no
        ' accounts at all, there is nothing to report.
        If NbrFiles = 0 Then
            sTxt = "No files for current MYOB version found in specified folder "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Files found")
            MainWrapup()
            Exit Sub
        End If

        If TotAcSub = 0 Then
            sTxt = "No Account values found for the report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No values found")
            MainWrapup()
            Exit Sub
        End If

        ' The account arrays are enlarged when fewer than 10 spare slots remain.
        If TotAcSub > MaxAcSub - 10 Then IncreaseArrays()
        If DebugMode = "ON" Then N = MsgBox("Checking consistency")

        ' Sums each file's detail ("D") balances with a sign taken from the code's first digit:
        ' codes starting 1, 4 or 8 add, and all others subtract. For example, asset 100, liability
        ' 60 and equity 40 give 100 - 60 - 40 = 0. AcSub is also left at the file's retained
        ' earnings account.
        For FileNbr = 1 To NbrFiles
            'verify that the Retained earnings account code = retained earnings account code and makes for correct code
            TotV = 0
            For FileAcSub = 1 To TotalAcs(FileNbr)
                If FileAcCode(FileNbr, FileAcSub) = CompanyRetainedAcCode(FileNbr) Then AcSub = FileAcSub
                sCrtLD = Left$(FileAcCode(FileNbr, FileAcSub), 1)
                Select Case FileAcType(FileNbr, FileAcSub)
                    Case "D"
                        If sCrtLD = "1" Or sCrtLD = "4" Or sCrtLD = "8" Then
                            TotV = TotV + FileAcBalance(FileNbr, FileAcSub)
                        Else
                            TotV = TotV - FileAcBalance(FileNbr, FileAcSub)
                        End If
                End Select
            Next FileAcSub
        Next FileNbr
        If DebugMode = "ON" Then N = MsgBox("Copy files")
        ' Each sort key is 18 characters. Columns 1-6 hold the account code, 7-12 the class and
        ' 13-18 the TempAc index. Mid$ assignment writes at most six characters, so longer values
        ' are cut and shorter ones leave trailing spaces.
        Dim AcSortArray(TotAcSub) As String
        SortSub = 0
        ' A temporary account joins the sort list only if a file with a percentage above zero
        ' holds a nonzero balance for it, and the code is not already listed. Accounts that are
        ' zero in every file are dropped, and a repeated code is kept only once.
        For AcSub = 1 To TotAcSub
            sCrtAcCode = TempAcCode(AcSub)
            CompanyFilesOpen = False
            For FileNbr = 1 To NbrFiles
                If CompanyPercent(FileNbr) > 0 Then
                    For FileAcSub = 1 To TotalAcs(FileNbr)
                        If FileAcCode(FileNbr, FileAcSub) = sCrtAcCode Then
                            If FileAcBalance(FileNbr, FileAcSub) <> 0 Then
                                J = 0
                                For N = 1 To SortSub
                                    If Mid$(AcSortArray(N), 1, 6) = sCrtAcCode Then
                                        J = N
                                        Exit For
                                    End If
                                Next N
                                If J = 0 Then CompanyFilesOpen = True
                            End If
                        End If
                    Next FileAcSub
                End If
            Next FileNbr

            If CompanyFilesOpen = 0 Then GoTo DoNextSub
            If JInc And IncludeCommonHdgs And TempAcType(AcSub) = "UH" Then
                sX = TempAcName(AcSub)
                For FileNbr = 1 To NbrFiles
                    For FileAcSub = 1 To TotalAcs(FileNbr)
                        If FileAcCode(FileNbr, FileAcSub) = TempAcCode(AcSub) Then
                            TotV = FileAcBalance(FileNbr, FileAcSub)
                        End If

                    Next FileAcSub
                Next FileNbr
            Else
            End If

            sAcClass = TempAcClass(AcSub)
            sXAcNbr = TempAcCode(AcSub)
            sXSub = AcSub
            SortLen = 18
            SortSub = SortSub + 1
            AcSortArray(SortSub) = Space(SortLen)
            Mid$(AcSortArray(SortSub), 1, 6) = sXAcNbr
            Mid$(AcSortArray(SortSub), 7, 6) = sAcClass
            Mid$(AcSortArray(SortSub), 13, 6) = sXSub
DoNextSub:
        Next AcSub

        TotSortSub = SortSub
        ' Sorting on the key orders accounts mainly by code, using the order in sSortOrder.
        QSort(AcSortArray, 1, TotSortSub, sSortOrder)
        ' The base chart is rebuilt from the sorted keys. Balances and active flags start at zero
        ' because the consolidation pass below fills them.
        ReDim BaseAcCode(MaxAcSub), BaseAcName(MaxAcSub), BaseAcType(MaxAcSub), BaseAcLevel(MaxAcSub)
        ReDim BaseAcClass(MaxAcSub), BaseAcInterCo(MaxAcSub), BaseAcBalance(MaxAcSub), BaseAcCommon(MaxAcSub)
        ReDim BaseAcParentCode(MaxAcSub), BaseAcActive(MaxAcSub)
        BaseAcSub = 0
        For SortSub = 1 To TotSortSub
            ' Val reads the TempAc index from column 13 onward. The trailing spaces left by Mid$
            ' are ignored, so "7     " gives 7.
            CrtSub = Val(Mid$(AcSortArray(SortSub), 13))
            BaseAcSub = BaseAcSub + 1
            BaseAcCode(BaseAcSub) = TempAcCode(CrtSub)
            BaseAcName(BaseAcSub) = TempAcName(CrtSub)
            BaseAcType(BaseAcSub) = TempAcType(CrtSub)
            BaseAcLevel(BaseAcSub) = TempAcLevel(CrtSub)
            BaseAcClass(BaseAcSub) = TempAcClass(CrtSub)
            BaseAcInterCo(BaseAcSub) = TempAcInterCo(CrtSub)
            BaseAcCommon(BaseAcSub) = TempAcCommon(CrtSub)
            BaseAcParentCode(BaseAcSub) = TempAcParentCode(CrtSub)
            BaseAcBalance(BaseAcSub) = 0
            BaseAcActive(BaseAcSub) = 0
        Next SortSub
        TotBaseSub = TotSortSub
        If TotBaseSub = 0 Then
            sTxt = "No Account values found for the report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No values found")
            MainWrapup()
            Exit Sub
        End If

        ' These flags record which profit and loss sections exist: income (4), cost of sales (5),
        ' expenses (6), other income (8) and other expenses (9). They control whether the Gross
        ' and Operating Profit lines are produced.
        For I = 1 To TotBaseSub
            If Left(BaseAcCode(I), 1) = "4" Then Found4 = True
            If Left(BaseAcCode(I), 1) = "5" Then Found5 = True
            If Left(BaseAcCode(I), 1) = "6" Then Found6 = True
            If Left(BaseAcCode(I), 1) = "8" Then Found8 = True
            If Left(BaseAcCode(I), 1) = "9" Then Found9 = True
        Next I

        If DebugMode = "ON" Then N = MsgBox("Consolidating")
        TotalPercent = 0
        ' For each base account, the balances of every file with the same code are added, as
        ' stored; CompanyPercent only skips files at zero or below. The name comes from a file
        ' holding a nonzero balance while the running total is still zero. Intercompany accounts
        ' are left out only when ExcludeInterCompany is on.
        For AcSub = 1 To TotBaseSub
            sCrtAcCode = BaseAcCode(AcSub)
            If BaseAcType(AcSub) = "UH" Then BaseAcBalance(AcSub) = 0
            sAcClass = Mid$(BaseAcClass(AcSub), 3, 2)
            If Not ExcludeInterCompany Or Not BaseAcInterCo(AcSub) Then
                For FileNbr = 1 To NbrFiles
                    If CompanyPercent(FileNbr) > 0 Then
                        For FileAcSub = 1 To TotalAcs(FileNbr)
                            If FileAcCode(FileNbr, FileAcSub) = sCrtAcCode Then

                                If FileAcBalance(FileNbr, FileAcSub) <> 0 Then
                                    If BaseAcBalance(AcSub) = 0 Then BaseAcName(AcSub) = FileAcName(FileNbr, FileAcSub)
                                    If IncludeCommonHdgs Then
                                        'this assumes that this is only called when RepMode = PL
                                        If BaseAcType(AcSub) = "UH" Then
                                            BaseAcBalance(AcSub) = BaseAcBalance(AcSub) + FileAcBalance(FileNbr, FileAcSub)
                                        Else
                                            BaseAcBalance(AcSub) = BaseAcBalance(AcSub) + FileAcBalance(FileNbr, FileAcSub)
                                        End If
                                    Else
                                        BaseAcBalance(AcSub) = BaseAcBalance(AcSub) + FileAcBalance(FileNbr, FileAcSub)
                                    End If
                                    ' Active is set to -1 whenever any file contributed a nonzero
                                    ' figure. An account with 500 in one file and -500 in another
                                    ' nets to 0 but still prints.
                                    BaseAcActive(AcSub) = -1
                                End If

                            End If
                        Next FileAcSub
                    End If
                Next FileNbr
            End If
        Next AcSub

        ' Section totals come from the header codes "1-0000", "2-0000" and "3-0000". An excluded
        ' intercompany account is subtracted from its section total by first digit, then zeroed.
        ' For example, a 1-0000 total of 1000 that includes a 200 intercompany asset ends at 800.
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            For AcSub = 1 To TotBaseSub
                If BaseAcInterCo(AcSub) And ExcludeInterCompany Then
                    If Left$(BaseAcCode(AcSub), 1) = "1" Then BaseAssetTot = BaseAssetTot - BaseAcBalance(AcSub)
                    If Left$(BaseAcCode(AcSub), 1) = "2" Then BaseLiabTot = BaseLiabTot - BaseAcBalance(AcSub)
                    If Left$(BaseAcCode(AcSub), 1) = "3" Then BaseEquityTot = BaseEquityTot - BaseAcBalance(AcSub)

                    BaseAcBalance(AcSub) = 0
                    ' FoundICAccounts later triggers the intercompany summary and the per-file
                    ' equity adjustment.
                    FoundICAccounts = True
                Else
                    If BaseAcCode(AcSub) = "1-0000" Then BaseAssetTot = BaseAssetTot + BaseAcBalance(AcSub)
                    If BaseAcCode(AcSub) = "2-0000" Then BaseLiabTot = BaseLiabTot + BaseAcBalance(AcSub)
                    If BaseAcCode(AcSub) = "3-0000" Then BaseEquityTot = BaseEquityTot + BaseAcBalance(AcSub)
                End If
            Next AcSub
        End If

        ' Profit and loss section totals are the balances of the header accounts "4-0000" to
        ' "9-0000", with no "7" section.
        If RptNo = "CONPL" Or RptNo = "CONTB" Then
            For AcSub = 1 To TotBaseSub
                If BaseAcCode(AcSub) = "4-0000" Then BaseIncTot = BaseIncTot + BaseAcBalance(AcSub)
                If BaseAcCode(AcSub) = "5-0000" Then BaseCOSTot = BaseCOSTot + BaseAcBalance(AcSub)
                If BaseAcCode(AcSub) = "6-0000" Then BaseExpTot = BaseExpTot + BaseAcBalance(AcSub)
                If BaseAcCode(AcSub) = "8-0000" Then BaseOIncTot = BaseOIncTot + BaseAcBalance(AcSub)
                If BaseAcCode(AcSub) = "9-0000" Then BaseOExpTot = BaseOExpTot + BaseAcBalance(AcSub)
            Next AcSub
        End If

        If DebugMode = "ON" Then N = MsgBox("Accumulating")
        ' The same split is done per file. Excluded intercompany balances are collected into
        ' ICAsset, ICLiability and ICEquity for that file and then zeroed, so separate columns no
        ' longer show them. Section totals again come from the header codes.
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            For FileNbr = 1 To NbrFiles
                For FileAcSub = 1 To TotalAcs(FileNbr)
                    If FileAcInterCo(FileNbr, FileAcSub) And ExcludeInterCompany Then
                        If Left$(FileAcCode(FileNbr, FileAcSub), 1) = "1" Then ICAsset(FileNbr) = ICAsset(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                        If Left$(FileAcCode(FileNbr, FileAcSub), 1) = "2" Then ICLiability(FileNbr) = ICLiability(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                        If Left$(FileAcCode(FileNbr, FileAcSub), 1) = "3" Then ICEquity(FileNbr) = ICEquity(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                        FileAcBalance(FileNbr, FileAcSub) = 0
                    Else
                        If FileAcCode(FileNbr, FileAcSub) = "1-0000" Then FileAssetTot(FileNbr) = FileAssetTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                        If FileAcCode(FileNbr, FileAcSub) = "2-0000" Then FileLiabTot(FileNbr) = FileLiabTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                        If FileAcCode(FileNbr, FileAcSub) = "3-0000" Then FileEquityTot(FileNbr) = FileEquityTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                    End If
                Next FileAcSub
            Next FileNbr
        End If
        TotV = FileAssetTot(1)
        TotV = FileLiabTot(1)
        TotV = FileEquityTot(1)

        If RptNo = "CONPL" Or RptNo = "CONTB" Then
            For FileNbr = 1 To NbrFiles
                For FileAcSub = 1 To TotalAcs(FileNbr)
                    If FileAcCode(FileNbr, FileAcSub) = "4-0000" Then FileIncTot(FileNbr) = FileIncTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                    If FileAcCode(FileNbr, FileAcSub) = "5-0000" Then FileCOSTot(FileNbr) = FileCOSTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                    If FileAcCode(FileNbr, FileAcSub) = "6-0000" Then FileExpTot(FileNbr) = FileExpTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                    If FileAcCode(FileNbr, FileAcSub) = "8-0000" Then FileOIncTot(FileNbr) = FileOIncTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                    If FileAcCode(FileNbr, FileAcSub) = "9-0000" Then FileOExpTot(FileNbr) = FileOExpTot(FileNbr) + FileAcBalance(FileNbr, FileAcSub)
                Next FileAcSub
            Next FileNbr
        End If

        BaseRetainedEarnings = 0
        BaseCurrentEarnings = 0
        ' For each file, the balances found at its retained earnings and current earnings codes
        ' are added to the base totals. When a code is absent its index stays 0 and the file adds
        ' nothing. When a code repeats, the last match is used.
        For FileNbr = 1 To NbrFiles
            I = 0
            J = 0
            For FileAcSub = 1 To TotalAcs(FileNbr)
                If FileAcCode(FileNbr, FileAcSub) = CompanyRetainedAcCode(FileNbr) Then I = FileAcSub
                If FileAcCode(FileNbr, FileAcSub) = CompanyEarningsAcCode(FileNbr) Then J = FileAcSub
            Next FileAcSub
            If I > 0 Then BaseRetainedEarnings = BaseRetainedEarnings + FileAcBalance(FileNbr, I)
            If J > 0 Then BaseCurrentEarnings = BaseCurrentEarnings + FileAcBalance(FileNbr, J)
        Next FileNbr

        ' Orders the company columns. The key starts with 100 minus the file's percentage, rounded
        ' to 2 places and zero-padded to six characters, followed by the abbreviation and then the
        ' file number. A 60% share (key 40) therefore sorts ahead of a 25% share (key 75), and
        ' equal percentages fall back to the abbreviation.
        If SeparateCols Then
            ReDim SortArray(NbrFiles)
            For FileNbr = 1 To NbrFiles
                SortArray(FileNbr) = Space(18)
                TotV = 100 - CompanyPercent(FileNbr)
                Roundup(TotV, 2)
                sX = TotV
                AddZeros(sX, 2)
                While Len(sX) < 6
                    sX = "0" & sX
                End While
                Mid$(SortArray(FileNbr), 1, 6) = sX
                Mid$(SortArray(FileNbr), 7, 10) = CompanyAbbrev(FileNbr)
                Mid$(SortArray(FileNbr), 17, 2) = FileNbr
            Next FileNbr

            QSort(SortArray, 1, NbrFiles, "A")
            TotSeqSub = 0
            ' FileSeqNbr, FileSeqPercent and FileSeqName map each column position to its file.
            ' Every later per-column loop goes through FileSeqNbr.
            For SortSub = 1 To NbrFiles
                FileNbr = Val(Mid$(SortArray(SortSub), 17, 2))
                TotSeqSub = TotSeqSub + 1
                FileSeqPercent(TotSeqSub) = CompanyPercent(FileNbr)
                sX = Mid$(SortArray(SortSub), 7, 10)
                FileSeqName(TotSeqSub) = sX
                FileSeqNbr(TotSeqSub) = FileNbr
            Next SortSub
        End If

        ' Explicit line counts from PTLines and LSLines take priority. Otherwise the counts depend
        ' on the body font; BodyFont was set to 9 at the start, giving 66 portrait and 48
        ' landscape lines.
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
        End If

        ' Fewer than 4 files print portrait, and 4 to 9 print landscape. With more than 9 files,
        ' RptLines and PrnOrient keep whatever values they already held.
        If NbrFiles < 4 Then
            RptLines = PtrtLines
            PrnOrient = 1
        ElseIf NbrFiles >= 4 And NbrFiles <= 9 Then
            RptLines = LscpLines
            PrnOrient = 2
        End If

        If SeparateCols Then
            If NbrFiles > MaxFiles Then
                sTxt = "Maximum data files for showing separate columns is " & MaxFiles
                iMsgR = MsgBox(sTxt, vbOKOnly, "Maximum data files")
                Exit Sub
            End If
        End If

        CBSRecs = 0
        ' When account numbers are printed they take column 1, which moves the account name to
        ' column 2.
        If PrintAcNbrs Then
            AcNbrCol = 1
            AcNameCol = 2
        Else
            AcNbrCol = 0
            AcNameCol = 1
        End If

        ReDim ColTab(26), LevelHdg(4)
        If RoundWhole Then
            NbrWdth = 12
        Else
            NbrWdth = 15
        End If
        ' The consolidated column sits either just after the name or after all company columns.
        ' With no account numbers and 3 files, "L" gives column 2, and otherwise 0 + 1 + 3 + 1 =
        ' 5.
        If SeparateCols Then
            If sGroupColPosn = "L" Then
                GroupColNbr = AcNbrCol + 2
            Else
                GroupColNbr = AcNbrCol + 1 + NbrFiles + 1
            End If
        Else
        End If

        ' Excel output asks for a file name, and cancelling that prompt ends the run. The sheet's
        ' orientation follows PrnOrient, rows start at 1, and the print dialog is turned off.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            If PrnOrient = 1 Then
                sX = "P"
            Else
                sX = "L"
            End If

            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If

        FiguresPrinted = 0
        ' Walks the base chart in sorted order, emitting subtotals and derived profit lines
        ' between accounts as the level or section changes.
        For CrtSub = 1 To TotBaseSub

            ' Once the line count reaches the page length, NewPage makes DoNewPage start a new
            ' page before the next line.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = 0
            End If

            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            ' After a cancel, every remaining account is skipped, but the loop still runs to its
            ' end.
            If PrtCancelled Then GoTo NextCrtSub

            ' In Demo mode without Lorlaro set, output stops after 30 lines or rows. The
            ' sCeasePrinting text goes on the next Excel row and printing is marked cancelled.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                GoTo NextCrtSub
            End If

            ' Accounts with a zero balance that no file touched are not printed.
            If BaseAcBalance(CrtSub) = 0 And BaseAcActive(CrtSub) = 0 Then
            Else
                sXAcNbr = BaseAcCode(CrtSub)
                sCrtLD = Left$(sXAcNbr, 1)
                sCrtAcName = BaseAcName(CrtSub)
                sCrtAcType = BaseAcType(CrtSub)
                sAcClass = Mid$(BaseAcClass(CrtSub), 3, 2)
                CrtLevel = BaseAcLevel(CrtSub)
                RTNCalc = False
                sCrtLD = Left$(sXAcNbr, 1)
                ' The first digit of the code sets the section type: A, L or E for the balance
                ' sheet, and IN, CO, EX, OI or OE for profit and loss. Any other digit leaves the
                ' previous type unchanged.
                If sCrtLD = "1" Then NewBSType = "A"
                If sCrtLD = "2" Then NewBSType = "L"
                If sCrtLD = "3" Then NewBSType = "E"
                If sCrtLD = "4" Then NewPLType = "IN"
                If sCrtLD = "5" Then NewPLType = "CO"
                If sCrtLD = "6" Then NewPLType = "EX"
                If sCrtLD = "8" Then NewPLType = "OI"
                If sCrtLD = "9" Then NewPLType = "OE"

                If sCrtAcType = "X" Then GoTo NextCrtSub

                If sCrtAcName = "Gross Profit" Then
                    If Found4 Or Found5 Then Okay = True
                ElseIf Left(sCrtAcName, 14) = "Operating Prof" Then
                    If Found6 Then Okay = True
                ElseIf Left(sCrtAcName, 10) = "Net Profit" Then
                    If Found8 Then Okay = True
                End If
                If IncludeCommonHdgs And sCrtAcType = "UH" Then Okay = True
                If sAcClass <> LastHdrClass(LastHdrLevel) Then Okay = True
                If RptNo = "CONBS" And NewBSType <> LastBSType Then Okay = True
                If RptNo = "CONPL" And NewPLType <> LastPLType Then Okay = True

                sX = sXAcNbr
                sX = sCrtAcName
                sX = sCrtAcType
                sX = sAcClass
                N = CrtLevel
                ThisLevel = CrtLevel
                NeedSubTot = 0
                NeedSectionTot = 0
                ' A section total is due when the first digit changes from a previous non-empty
                ' one, for example from a "1-" code to a "2-" code. The first account (sLastLD "")
                ' never triggers one.
                If sCrtLD <> sLastLD Then
                    If sLastLD <> "" Then NeedSectionTot = -1
                End If

                ' A subtotal is due when the account moves up to a shallower level than the last
                ' printed line or the last account, and the new level is above PrintLevel. With
                ' PrintLevel 3, going from a level-3 account to a level-2 account needs one.
                If IncludeCommonHdgs Then
                    sX = sCrtAcName
                    If CrtLevel < LastPrintedLevel Or (CrtLevel < LastAcLevel And LastAcLevel > 0) Then
                        'at at present this is used only for Trial Balance 
                        If LastHdrAcType(LastHdrLevel) = "UH" Then
                            If CrtLevel < PrintLevel Then
                                NeedSubTot = True
                            End If
                        End If

                        If RptNo = "CONBS" Then
                            If CrtLevel < PrintLevel Then
                                NeedSubTot = True
                            End If
                        Else
                            If CrtLevel < PrintLevel Then
                                NeedSubTot = True
                            End If
                        End If
                    End If
                End If

                ' Printing only level 1, or excluding subtotals, cancels both kinds of total.
                If (PrintLevel = 1) Or ExcludeSubTotals Then
                    NeedSubTot = False
                    NeedSectionTot = False
                End If

                If NeedSubTot Or NeedSectionTot Then

                    ' Totals are printed only once a header class has been recorded and some
                    ' figures have gone out. The subtotal is printed at the current level,
                    ' followed by a level-1 total when the section changed.
                    If (Not LastHdrClass(LastHdrLevel) = "") And FiguresPrinted Then
                        TotalPrinted = 0
                        If RptNo = "CONBS" Then
                            NewHdrLevel = CrtLevel
                            If sAcClass <> LastHdrClass(LastHdrLevel) Then 'BS section has changed
                            End If
                            NewHdrLevel = CrtLevel
                        Else
                            NewHdrLevel = CrtLevel
                        End If

                        PrintSubTotals(NewHdrLevel)
                        If NeedSectionTot Then
                            NewHdrLevel = 1
                            PrintSubTotals(NewHdrLevel)
                        End If

                        If TotalPrinted Then
                            If CrtLevel < PrintLevel Or LastPrintedHdrLevel = 1 Or LastPrintedHdrLevel < PrintLevel Then XLRow = XLRow + 1
                            TotalPrinted = 0
                        End If

                        'able to force a print of NET ASSETS - total equity
                        If RptNo <> "CONPL" Then
                            If NewBSType = "E" And LastBSType <> "E" Then PrintNetAssets()
                        End If

                        ' Gross Profit is inserted once, when the first code above "5-9999"
                        ' reaches this block and income exists. It shows income minus cost of
                        ' sales, so 1000 - 400 gives 600. The account code and level are saved and
                        ' restored around PrintAccount, which reads the Print* values and
                        ' sCrtAcName.
                        If sXAcNbr > "5-9999" And Found4 And Not GPFound Then
                            ColValue(0) = BaseIncTot - BaseCOSTot
                            If SeparateCols Then
                                For ColNbr = 1 To NbrFiles
                                    FileNbr = FileSeqNbr(ColNbr)
                                    ColValue(ColNbr) = FileIncTot(FileNbr) - FileCOSTot(FileNbr)
                                Next ColNbr
                            End If

                            sTxt = sXAcNbr
                            sXAcNbr = "6-0000"
                            sCrtAcName = "Gross Profit"
                            sCrtAcType = "Tot"
                            XLevel = CrtLevel
                            CrtLevel = 1
                            PrintAcNbr = sXAcNbr
                            PrintAcType = "Tot"
                            PrintAcLevel = CrtLevel
                            PrintAccount()
                            XLRow = XLRow + 1
                            GPFound = True
                            sXAcNbr = sTxt
                            CrtLevel = XLevel
                        End If

                        ' Operating Profit is inserted once, at the first code above "6-9999". It
                        ' shows income minus cost of sales minus expenses, so 1000 - 400 - 350
                        ' gives 250.
                        If sXAcNbr > "6-9999" And (Found4 Or Found5 Or Found6) And Not OPFound Then
                            ColValue(0) = BaseIncTot - BaseCOSTot - BaseExpTot
                            If SeparateCols Then
                                For ColNbr = 1 To NbrFiles
                                    FileNbr = FileSeqNbr(ColNbr)
                                    ColValue(ColNbr) = FileIncTot(FileNbr) - FileCOSTot(FileNbr) - FileExpTot(FileNbr)
                                Next ColNbr
                            End If

                            sTxt = sXAcNbr
                            sXAcNbr = "8-0000"
                            sCrtAcName = "Operating Profit"
                            sCrtAcType = "Tot"
                            CrtLevel = 1
                            PrintAcNbr = sXAcNbr
                            PrintAcType = "Tot"
                            PrintAcLevel = CrtLevel
                            PrintAccount()
                            XLevel = CrtLevel
                            XLRow = XLRow + 1
                            OPFound = True
                            sXAcNbr = sTxt
                            CrtLevel = XLevel
                        End If

                    Else
                    End If
                End If

                ' The current account's values are reloaded because the profit lines above
                ' overwrote the code, name, level and type.
                sXAcNbr = BaseAcCode(CrtSub)
                sCrtAcName = BaseAcName(CrtSub)
                CrtLevel = BaseAcLevel(CrtSub)
                sCrtAcType = BaseAcType(CrtSub)
                sAcClass = Mid$(BaseAcClass(CrtSub), 3, 2)

                ' The last level, code and per-level header code, type and class are read on the
                ' next pass by the subtotal and section tests above.
                LastAcLevel = CrtLevel
                sLastAcNbr = sXAcNbr

                sBaseAcType = BaseAcType(CrtSub)
                LastHdrAcNbr(CrtLevel) = sXAcNbr
                LastHdrAcType(CrtLevel) = sCrtAcType
                LastHdrClass(CrtLevel) = sAcClass
                ' Excluded intercompany accounts skip printing only after the header tracking has
                ' been updated, so they still affect the subtotal decisions.
                If ExcludeInterCompany Then
                    If BaseAcInterCo(CrtSub) Then GoTo NextCrtSub
                End If

                ' In a trial balance, the current earnings account is left out of equity, matched
                ' either by name (ignoring case) or by code.
                If RptNo = "CONTB" And sCrtLD = "3" Then
                    If UCase(BaseAcName(CrtSub)) = "CURRENT YEAR EARNINGS" Then GoTo NextCrtSub
                    If UCase(BaseAcName(CrtSub)) = "CURRENT EARNINGS" Then GoTo NextCrtSub
                    If BaseAcCode(CrtSub) = CompanyEarningsAcCode(FileNbr) Then GoTo NextCrtSub
                End If
                ' A user header at or above the print depth becomes the active header for its
                ' level. It records the header's name, class and balance, and clears HeaderTot for
                ' this level and every deeper level, so the new group's subtotals start from zero.
                If sCrtAcType = "UH" And IncludeCommonHdgs And CrtLevel <= PrintLevel Then
                    HeaderType(CrtLevel) = "User"
                    LastHdrLevel = CrtLevel
                    LastHdrClass(CrtLevel) = sAcClass
                    LastHdrBalance(CrtLevel) = BaseAcBalance(CrtSub)
                    HeaderUserName(CrtLevel) = BaseAcName(CrtSub)
                    ColValue(0) = 0

                    For I = CrtLevel To 4
                        For ColNbr = 1 To NbrFiles
                            HeaderTot(I, ColNbr) = 0
                        Next ColNbr
                    Next I
                    LivePreviousHeader = -1
                Else
                    HeaderUserName(CrtLevel) = ""
                End If

                ' The consolidated balance is added to the running header totals of every
                ' shallower level. A level-3 account of 200 adds 200 to levels 1 and 2, while a
                ' level-1 account adds nothing.
                ColValue(0) = BaseAcBalance(CrtSub)
                If IncludeCommonHdgs Then
                    For Level = 1 To CrtLevel - 1
                        HeaderTot(Level, 0) = HeaderTot(Level, 0) + BaseAcBalance(CrtSub)
                    Next Level
                End If
                ' Each company column shows the balance of the first matching code in that file,
                ' or zero if the code is absent. When common headings are on, that balance is also
                ' added to the column's header total at the account's own level.
                If SeparateCols Then
                    For ColNbr = 1 To NbrFiles
                        ColValue(ColNbr) = 0
                        FileNbr = FileSeqNbr(ColNbr)
                        sX = FileSeqName(1)
                        For FileAcSub = 1 To TotalAcs(FileNbr)
                            If FileAcCode(FileNbr, FileAcSub) = sXAcNbr Then
                                ColValue(ColNbr) = FileAcBalance(FileNbr, FileAcSub)
                                If IncludeCommonHdgs Then
                                    HeaderTot(CrtLevel, ColNbr) = HeaderTot(CrtLevel, ColNbr) + FileAcBalance(FileNbr, FileAcSub)
                                End If
                                Exit For
                            End If
                        Next
                    Next ColNbr
                End If

                sX = sCrtAcName
                PrintAcNbr = sXAcNbr
                sLastLD = sCrtLD
                sX = sCrtAcName
                PrintAcType = sCrtAcType
                PrintAcLevel = CrtLevel
                ' Only levels up to PrintLevel are printed, and with subtotals excluded only
                ' detail ("D") accounts print. LastPrintedLevel is updated even when that
                ' exclusion skips the line.
                If PrintAcLevel <= PrintLevel Then
                    If Not ExcludeSubTotals Then
                        PrintAccount()
                    Else
                        If sCrtAcType = "D" Then
                            PrintAccount()
                        End If
                    End If
                    LastPrintedLevel = CrtLevel
                End If

                ' LastBSType keeps the section of the last processed account, for the net assets
                ' test.
                If sCrtLD = "1" Then LastBSType = "A"
                If sCrtLD = "2" Then LastBSType = "L"
                If sCrtLD = "3" Then LastBSType = "E"

                ' Set for every account that reaches here, including those deeper than PrintLevel.
                SomethingPrinted = True
            End If

NextCrtSub:

        Next CrtSub

        ' The closing totals run only when printing was not cancelled.
        If Not PrtCancelled Then
            If Y Then
                MainWrapup()
                Exit Sub
            End If

            If SomethingPrinted Then
                ' A separate-column line left open is finished by moving to the next Excel row.
                If SeparateCols And LineNotFinished Then
                    XLRow = XLRow + 1
                    LineNotFinished = 0
                End If

                If RptNo = "CONBS" Or RptNo = "CONTB" Then
                    ' When intercompany accounts were removed, their summary is printed. Each
                    ' company's equity total and level-1 header total then have that file's
                    ' intercompany assets subtracted, its intercompany liabilities added, and
                    ' ICEquity(0) added.
                    If ExcludeInterCompany And FoundICAccounts Then
                        PrintICSummary()
                        If SeparateCols Then
                            For ColNbr = 1 To NbrFiles
                                FileNbr = FileSeqNbr(ColNbr)
                                FileEquityTot(FileNbr) = FileEquityTot(FileNbr) - ICAsset(FileNbr) + ICLiability(FileNbr) + ICEquity(0)
                                HeaderTot(1, FileNbr) = HeaderTot(1, FileNbr) - ICAsset(FileNbr) + ICLiability(FileNbr) + ICEquity(0)
                            Next ColNbr
                        End If
                    End If
                End If

                ' A trial balance without subtotals ends with PrintTBTotals alone. Every other
                ' report closes the open subtotal (when PrintLevel > 1) and then the level-1
                ' total, with NewBSType "FIN" marking the end of the last section.
                If RptNo = "CONTB" And ExcludeSubTotals Then
                    'this is just added to make sure that the same line ordering is correct with the Totals from separate column totals
                    PrintTBTotals()
                Else
                    NewBSType = "FIN"
                    If PrintLevel > 1 Then PrintSubTotals(NewHdrLevel)
                    NewHdrLevel = 1
                    PrintSubTotals(NewHdrLevel)
                    If RptNo = "CONPL" Or RptNo = "CONTB" Then
                        ' Net profit is income - cost of sales - expenses + other income - other
                        ' expenses, so 1000 - 400 - 350 + 50 - 20 gives 280. Each company column
                        ' is worked out the same way from its file's totals.
                        ColValue(0) = (BaseIncTot - BaseCOSTot - BaseExpTot + BaseOIncTot - BaseOExpTot)
                        If SeparateCols Then
                            For ColNbr = 1 To NbrFiles
                                FileNbr = FileSeqNbr(ColNbr)
                                ColValue(ColNbr) = FileIncTot(FileNbr) - FileCOSTot(FileNbr) - FileExpTot(FileNbr) + FileOIncTot(FileNbr) - FileOExpTot(FileNbr)
                            Next ColNbr
                        End If
                        sCrtAcName = "Net Profit/(Loss)"
                        PrintAcType = "Tot"
                        PrintAcLevel = 1
                        PrintAccount()
                        XLRow = XLRow + 1
                    End If
                End If

            Else
                ' Reached when no account line passed the filters, so the report has no output.
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If

        End If

        ' Every normal finish, and a cancelled run, ends through MainWrapup.
        MainWrapup()
    End Sub


End Module
