' Builds a Job Activity report in an Excel worksheet. It reads journal transactions for a chosen
' date range from the accounting API and stores every line that has both a job and an account in a
' set of parallel module arrays. The user then picks jobs, and each kept line is written as one
' row, grouped by account, job or customer, with a total row whenever the group changes.
' JBACTReportModule runs the steps in a fixed order: dialogs, account list, Read_ACT_TransJournal
' (which calls UpdateJBArray for each line), job selection, sort keys, column layout, detail rows
' and closing totals. The print helpers take no arguments and instead read the module fields and
' globals that the output loop last set (XLWS, XLRow, TotLines, the sCrt values and the running
' totals).
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2

''' <summary>
''' Keeps the report's state in module-level fields, and JBACTReportModule resets the arrays and
''' totals at the start of each run. The column letters and the sCrt values carry data between the
''' output loop and the helper routines that print headings and totals.
''' </summary>
Module ReportJBACT
    ''' <summary>
    ''' Parallel arrays that share one index: entry n of every AryJB array describes the same
    ''' journal line. Slot 0 is never filled, and the used entries run from 1 to TotArySub.
    ''' UpdateJBArray grows all of them together, and the sort key stores this index so the loop can
    ''' read the line back.
    ''' </summary>
    Private AryJBSourceUID() As String
    Private AryJBDate() As String
    Private AryJBLineNbr() As Short
    Private AryJBJobSub() As Integer
    Private AryJBJobCode() As String
    Private AryJBJobName() As String
    Private AryJBAcCode() As String
    Private AryJBAcSub() As Short
    Private AryJBCardIdent() As String
    Private AryJBCardName() As String
    Private AryJBRef() As String
    Private AryJBJournal() As String
    Private AryJBSource() As String
    ''' <summary>
    ''' Each entry fills only one of AryJBDebit and AryJBCredit, depending on IsCreditValue. The
    ''' other one stays zero, because ReDim Preserve zero-fills the new slots.
    ''' </summary>
    Private AryJBDebit() As Decimal
    Private AryJBCredit() As Decimal
    ''' <summary>
    ''' Receives whatever TransactionTotV holds when UpdateJBArray stores the line.
    ''' </summary>
    Private AryJBInvTotal() As Decimal
    Private AryJBMemo() As String
    Private AryJBDescr() As String
    ''' <summary>
    ''' Holds the first ten characters of the transaction's DateOccurred as text. This is the same
    ''' value that is stored in AryJBDate.
    ''' </summary>
    Private AryJBTrnDate() As String
    Private AryJBGSTCode() As String
    Private AryJBGSTAmt() As Decimal

    Private MaxJbySub, TotJbySub, JbySub As Short
    Private BlankLinePrinted As Boolean
    Private CustNameLen As Short
    Private AcDebitTot, AcCreditTot As Decimal
    Private CrdTotSub, CrdMaxSub As Short
    Private CustDebitTot, CustCreditTot As Decimal
    Private JobDebitTot, JobCreditTot As Decimal
    ''' <summary>
    ''' Running balance of credit minus debit inside the current job. It is reset at each job break
    ''' and shown in the Total column when the report is sorted by job.
    ''' </summary>
    Private JobRunningTot As Decimal
    Private FoundTransaction As Short
    Private GrDebitTot, GrCreditTot As Decimal
    Private InvDescrSub As Short
    ''' <summary>
    ''' Sub-total accumulators used by PrintSubAcTotals in customer sort. They are cleared at each
    ''' customer change and after each sub-total row is printed.
    ''' </summary>
    Private SubAcDrTot, SubAcCrTot As Decimal
    Private GrFlag As Short
    ''' <summary>
    ''' LinesPerSubTot counts the detail rows written since the last sub-total. PrintSubAcTotals
    ''' prints nothing while the count is below 2.
    ''' </summary>
    Private ItemRecsRead, LinesPerSubTot, MaxInvDescrSub, NbrAccounts As Short
    Private NbrCusts As Integer
    Private PrintCustomer, PrintingSubTot As Short
    Private TempTotV As Decimal
    Private TotInvDescrSub As Short
    Private TransactionTotV As Decimal
    Private TryItem As Short
    ''' <summary>
    ''' sIncludeAccountsFlag comes from FilterJBACT. The values "I" and "E" are tested in three
    ''' places: when reading lines, when storing them and when building sort keys.
    ''' </summary>
    Private sCrtCustIdent, sCrtSource, sCrtJournal, sIncludeAccountsFlag, sInvNbr As String
    Private sCrtDebit, sCrtCredit, sSummaryHdg, sXJobName As String
    ''' <summary>
    ''' Excel column letters, worked out once per run from the chosen options. DoNewPage, the detail
    ''' writer and the total routines all use the same letters.
    ''' </summary>
    Private DebitCol, CreditCol, TotalCol, GSTCol, CardIDCol, CardNameCol As String
    Private SumCol As String
    Private JobSheetCol As String

    ''' <summary>
    ''' Runs the whole report. It collects the dates and filters, loads the data, lets the user
    ''' select jobs, builds and sorts fixed-width keys, then walks the sorted keys writing headings,
    ''' detail rows and control-break totals to XLWS. Any cancelled dialog calls MainWrapup and
    ''' leaves. Both empty-data checks show a message.
    ''' </summary>
    Public Sub JBACTReportModule(ByRef RptNo As Object)
        ' Shrinks every array back to the single slot 0, so a second run does not reuse entries
        ' from the previous one. UpdateJBArray grows them again as lines are stored.
        MaxArySub = 0
        TotArySub = 0
        ReDim AryJBSourceUID(MaxArySub)
        ReDim AryJBLineNbr(MaxArySub)
        ReDim AryJBJobSub(MaxArySub)
        ReDim AryJBJobCode(MaxArySub)
        ReDim AryJBJobName(MaxArySub)
        ReDim AryJBAcCode(MaxArySub)
        ReDim AryJBAcSub(MaxArySub)
        ReDim AryJBCardIdent(MaxArySub)
        ReDim AryJBCardName(MaxArySub)
        ReDim AryJBRef(MaxArySub)
        ReDim AryJBJournal(MaxArySub)
        ReDim AryJBSource(MaxArySub)
        ReDim AryJBDebit(MaxArySub)
        ReDim AryJBCredit(MaxArySub)
        ReDim AryJBInvTotal(MaxArySub)
        ReDim AryJBMemo(MaxArySub)
        ReDim AryJBDescr(MaxArySub)
        ReDim AryJBTrnDate(MaxArySub)
        ReDim AryJBGSTCode(MaxArySub)
        ReDim AryJBGSTAmt(MaxArySub)

        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)

        AcDebitTot = 0
        AcCreditTot = 0
        CustDebitTot = 0
        CustCreditTot = 0
        JobDebitTot = 0
        JobCreditTot = 0
        GrFlag = 0
        GrDebitTot = 0
        GrCreditTot = 0
        SubAcDrTot = 0
        SubAcCrTot = 0
        sLastJobCode = ""
        Dim RptNumb As Short = 0
        NbrAccounts = 0
        NbrJobs = 0
        NbrCusts = 0
        NbrWdth = 11

        NeedHdg = True
        NewPage = False
        PageNbr = 0
        PrnCopies = 0
        PrtCancelled = False
        ShowPrtDialog = True
        SomethingPrinted = False
        TotCatgySub = 0
        TotLines = 0
        TotArySub = 0
        TotLines = 0
        sLastAcCode = ""
        sLastJobCode = ""
        sLastCustomer = ""
        sSummaryHdg = ""

        ' Chooses between two date dialogs based on DatefromKeys. Both set ExitOkay and expose the
        ' same four values. On cancel the report is closed through MainWrapup before any data is
        ' read.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
            End If
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
            End If
        End If

        If EscapeKeyPressed Then Exit Sub

        ' Turns the chosen range into the other date forms that later steps use, such as
        ' sODBCFromDate, which Read_ACT_TransJournal puts in its API filter.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        ReportDate = sFromDate & " to " & sToDate

        ' Reads the month from the end date according to the Windows date order. For "dd/mm/yyyy"
        ' the month is characters 4-5; for "mm/dd/yyyy" it is characters 1-2.
        Dim EndMonth As Short
        If WinDateFormat = "DMY" Then
            EndMonth = Val(Mid(sToDate, 4, 2))
        Else
            EndMonth = Val(Mid(sToDate, 1, 2))
        End If

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        sODBCBeginDate = "2000-01-01"

        ' The include flag is copied from the form before Dispose, because the form's property is
        ' read here and not again later.
        FilterJBACT.ShowDialog()
        If Not ExitOkay Then Exit Sub
        If EscapeKeyPressed Then Exit Sub
        sIncludeAccountsFlag = FilterJBACT.IncludeAccountsFlag
        FilterJBACT.Dispose()

        sFirstDigit = "1"
        sLastDigit = ""
        ' Reloads the chart of accounts only when it is not already held by ID or is empty. Every
        ' account lookup in this module is a BinarySearch over AcCode, so this is the list those
        ' lookups search.
        If Not AccountsLoadedByID Or TotAcSub = 0 Then
            ODBCRoutines.ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then Exit Sub
        End If
        ' Fills the AryJB arrays from the API. If the read throws, it returns early with whatever
        ' has been stored, which leaves TotArySub at 0 when the request itself fails.
        Call Read_ACT_TransJournal()

        ReadingDBase.Close()

        ' No stored lines means there is nothing to select or print, so the user is told and the
        ' report closes.
        If TotArySub = 0 Then
            sTxt = "No Job details found in the date range provided"
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ' Both arrays are indexed by JobSub from 1 to TotJobSub. After the dialog closes, the loop
        ' below reads AryTBJobSelected(JobSub) for each line to decide whether its job was ticked.
        ReDim TickBoxUID(TotJobSub)
        ReDim AryTBJobSelected(TotJobSub)

        FilterTickBoxes.LstGroup.Items.Clear()
        For JobSub = 1 To TotJobSub
            sX = JobCode(JobSub) & "  " & JobName(JobSub)
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
            TickBoxUID(JobSub) = JobUID(JobSub)
        Next

        ' Every job starts ticked, so accepting the dialog unchanged keeps every job.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next

        FilterTickBoxes.CurrentArray = "JBACT"
        FilterTickBoxes.Text = JobDefinition
        FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
        FilterTickBoxes.TotTBSub = TotJobSub
        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.Showing = True
        ' The Load handler is called directly, with Showing and the other properties already set,
        ' before ShowDialog.
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        ' Each sort key is 58 characters wide. Its layout depends on the sort mode, but the last
        ' six characters (53-58) always hold the array index. For example, sort by job gives job
        ' code 1-20, account 21-26, date 27-32 and index 53-58. QSort orders these strings as
        ' plain text.
        SortLen = 58
        SortSub = 0
        ReDim SortArray(TotArySub)

        For ArySub = 1 To TotArySub
            Okay = True
            sCrtCustomer = ""

            JobSub = AryJBJobSub(ArySub)
            ' Lines whose job was unticked in the dialog get no sort key and so never print.
            If Not AryTBJobSelected(JobSub) Then Continue For

            sXJob = Left(AryJBJobCode(ArySub), 20)
            ' For this one CompanySerialNumber value, lines whose job code is SUSPENSE in any
            ' letter case are dropped.
            If CompanySerialNumber = "642122182068" Then
                If UCase(sXJob) = "SUSPENSE" Then Okay = False
            End If
            sCrtAcCode = AryJBAcCode(ArySub)
            sCrtLD = Left(sCrtAcCode, 1)

            ' This filter uses the account's first character. With "I", accounts starting 5, 6 or
            ' 9 are dropped; with "E", accounts starting 4 or 8 are dropped.
            If sIncludeAccountsFlag = "I" And (sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9") Then Okay = False
            If sIncludeAccountsFlag = "E" And (sCrtLD = "4" Or sCrtLD = "8") Then Okay = False

            If Okay Then
                ' The customer part of the key is filled only when card details are included.
                ' Otherwise it stays blank, and every line sorts as if it had the same customer.
                If IncludeCardDetails Then sCrtCustomer = Left(AryJBCardName(ArySub), 20)

                sXJob = Left(AryJBJobCode(ArySub), 20)

                sCrtDate = AryJBTrnDate(ArySub)
                ' FlipDateNZ rewrites the date in place so it can be compared as text. Only its
                ' first six characters fit the date slot in the key.
                Call FlipDateNZ(sCrtDate)

                sXSub = CStr(ArySub)

                SortSub += 1
                ' The Mid statement overwrites characters without changing the string's length, so
                ' the key must first be created at its full 58-character width.
                SortArray(SortSub) = Space(SortLen)

                If SortbyAccount Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtAcCode
                    Mid(SortArray(SortSub), 7, 20) = sXJob

                    Mid(SortArray(SortSub), 27, 6) = sCrtDate
                    Mid(SortArray(SortSub), 33, 20) = Space(20)

                ElseIf SortbyCustomer Then
                    ' Customer sort: customer name in 1-20. With TotalByAccount, the account goes
                    ' in 21-26 and the job in 27-46; otherwise the job goes in 21-40 and the
                    ' account from 42. In both cases the date is written from 47.
                    Mid(SortArray(SortSub), 1, 20) = sCrtCustomer

                    If TotalByAccount Then
                        Mid(SortArray(SortSub), 21, 6) = sCrtAcCode
                        Mid(SortArray(SortSub), 27, 20) = sXJob
                    Else
                        Mid(SortArray(SortSub), 21, 20) = sXJob
                        Mid(SortArray(SortSub), 42, 6) = sCrtAcCode
                    End If

                    Mid(SortArray(SortSub), 47, 6) = sCrtDate

                ElseIf SortbyJob Then
                    Mid(SortArray(SortSub), 1, 20) = sXJob
                    Mid(SortArray(SortSub), 21, 6) = sCrtAcCode

                    Mid(SortArray(SortSub), 27, 6) = sCrtDate
                    Mid(SortArray(SortSub), 33, 20) = Space(20)
                End If

                ' CStr gives a left-aligned number, so index 42 is stored as "42" followed by
                ' spaces. Val ignores the spaces when the loop reads it back, and six characters
                ' allow indexes up to 999999.
                Mid(SortArray(SortSub), 53, 6) = sXSub
            End If
        Next

        ' When no line passed the filters, the message is shown and the sub returns.
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", vbOKCancel, "No entries found")
            Exit Sub
        End If

        Call QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Column letters are taken from this string by position, and NextCol is that 1-based
        ' position. Example: sort by job with totals uses A and B for account code and name, C for
        ' date, D for source if included, and then Debit, Credit and Total in the next three
        ' letters.
        sX = "ABCDEFGHIJKLMNOPQRST"

        If SortbyAccount Then
            ' With totals, each account gets its own heading row, so detail rows only need the job
            ' columns. Without totals, the account code and name are repeated on every row in A
            ' and B.
            If Not NoTotals Then
                JobCodeCol = "A"
                JobNameCol = "B"
                NextCol = 3
            Else
                AcCodeCol = "A"
                AcNameCol = "B"
                JobCodeCol = "C"
                JobNameCol = "D"
                NextCol = 5
            End If
        End If

        If SortbyJob Then
            ' Mirrors the account case: with totals, the job appears in its heading row and each
            ' detail row shows only the account.
            If Not NoTotals Then
                AcCodeCol = "A"
                AcNameCol = "B"
                NextCol = 3
            Else
                JobCodeCol = "A"
                JobNameCol = "B"
                AcCodeCol = "C"
                AcNameCol = "D"
                NextCol = 5
            End If
        End If

        ' Customer sort always shows all four code and name columns, because the customer appears
        ' in the heading row.
        If SortbyCustomer Then
            AcCodeCol = "A"
            AcNameCol = "B"
            JobCodeCol = "C"
            JobNameCol = "D"
            NextCol = 5
        End If

        DateCol = Mid(sX, NextCol, 1)
        NextCol += 1

        If IncludeSource Then
            SrcCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeInvNo Then
            RefCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeMemo Then
            MemoCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        ' The Job Sheet column exists only for this CompanySerialNumber value and sits just before
        ' Description.
        If CompanySerialNumber = "642122182068" Then
            JobSheetCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeDescription Then
            DescrCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        DebitCol = Mid(sX, NextCol, 1)
        NextCol += 1
        CreditCol = Mid(sX, NextCol, 1)
        NextCol += 1

        ' Only sort by job has a Total column, which shows JobRunningTot after Debit and Credit.
        If SortbyJob Then
            TotalCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeGSTCode Then
            GSTCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeCardID Or SortbyCustomer Then
            CardIDCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        If IncludeCardName Or SortbyCustomer Then
            CardNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        ' SumCol is the column that holds the label text on total rows. It is set to D for job
        ' sub-totals and returns to B afterwards.
        SumCol = "B"

        ' A configured portrait line count overrides the default. Otherwise 72 portrait and 52
        ' landscape lines are used for a 9-point body font. With any other font, the existing
        ' PtrtLines value is kept.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 72
                LscpLines = 52
            End If
        End If

        RptLines = PtrtLines
        PrnOrient = Excel.XlPageOrientation.xlPortrait

        ' Output goes only to an Excel workbook. If the user cancels the file name prompt, the sub
        ' returns, and otherwise the workbook is opened and writing starts at row 1.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            Call OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If

        ' Writes one row per sort key. The control breaks below compare the current account, job
        ' or customer with the sLast values left by the previous row, then print the previous
        ' group's totals and a heading for the new group.
        For SortSub = 1 To TotSortSub
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' In demo run mode without Lorlaro, output stops once TotLines passes 30.
            ' sCeasePrinting is written in column A, and PrtCancelled makes the sub end through
            ' MainWrapup.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If

            ' When the line count reaches RptLines, NewPage is set with NeedHdg False. DoNewPage
            ' then zeroes TotLines and, once something has been printed, returns without writing
            ' another heading, so only the counter restarts.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = False
            End If
            If NeedHdg Or NewPage Then
                Call DoNewPage()
            End If
            If PrtCancelled Then Exit For

            ' Recovers the array index from the last six characters of the key. Every value for
            ' this row is then read from that AryJB entry.
            CrtSub = Val(Microsoft.VisualBasic.Right(SortArray(SortSub), 6))
            sCrtAcCode = AryJBAcCode(CrtSub)
            AcSub = AryJBAcSub(CrtSub)
            sCrtAcName = AcName(AcSub)

            sCrtJobCode = AryJBJobCode(CrtSub)
            sCrtJobName = AryJBJobName(CrtSub)

            sCrtDate = AryJBTrnDate(CrtSub)
            sCrtRef = AryJBRef(CrtSub)
            sCrtSource = AryJBSource(CrtSub)

            sCrtJournal = AryJBJournal(CrtSub)
            sCrtGSTCode = AryJBGSTCode(CrtSub)
            XGSTAmt = AryJBGSTAmt(CrtSub)

            If IncludeCardDetails Then
                sCrtCustIdent = AryJBCardIdent(CrtSub)
                sCrtCustomer = AryJBCardName(CrtSub)
            End If

            ' Account break: the previous account's totals are printed first, and only if there
            ' was one. Then comes a bold heading row for the new account. The row after it is set
            ' back to normal weight so the detail row written there is not bold.
            If SortbyAccount Then
                If Not NoTotals Then
                    If sCrtAcCode <> sLastAcCode Then
                        If sLastAcCode <> "" Then
                            Call PrintAccountTotals()
                        End If
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = "'" & sCrtAcCode
                        XLWS.Cells(XLRow, "B").Value = sCrtAcName
                        XLRow += 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = False
                        AcDebitTot = 0
                        AcCreditTot = 0
                    End If
                End If
            End If

            ' Job break: with NewPageFlag, each new job starts on a fresh page with page numbering
            ' restarted. The job totals and the running total are reset for the new job.
            If SortbyJob Then
                If Not NoTotals Then
                    If sCrtJobCode <> sLastJobCode Then
                        If sLastJobCode <> "" Then
                            Call PrintJobTotals()
                            If NewPageFlag Then
                                NeedHdg = True
                                PageNbr = 0
                                DoNewPage()
                            End If
                        End If

                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = "'" & sCrtJobCode
                        XLWS.Cells(XLRow, "B").Value = sCrtJobName
                        XLRow += 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = False
                        JobDebitTot = 0
                        JobCreditTot = 0
                        JobRunningTot = 0
                    End If
                Else
                    ' Without totals, a job change still forces the page break when NewPageFlag is
                    ' set and clears the job totals, but no heading row is written.
                    If sCrtJobCode <> sLastJobCode Then
                        If sLastJobCode <> "" Then
                            If NewPageFlag Then
                                NeedHdg = True
                                PageNbr = 0
                                DoNewPage()
                            End If
                            JobDebitTot = 0
                            JobCreditTot = 0
                        End If
                    End If
                End If
            End If

            ' Customer break, used only when card details are included. The previous customer's
            ' open account and job sub-totals are closed before its customer total. Setting
            ' sLastAcCode and sLastJobCode to the new values stops the checks below from printing
            ' a second sub-total on the first row of the new customer.
            If SortbyCustomer And IncludeCardDetails Then
                If Not NoTotals Then
                    If sCrtCustomer <> sLastCustomer Then
                        If sLastCustomer <> "" Then
                            If TotalByAccount Then
                                If sLastAcCode <> "" Then
                                    sSummaryHdg = "Account Sub-Total"
                                    PrintingSubTot = True
                                    Call PrintSubAcTotals()
                                End If
                                sLastAcCode = sCrtAcCode
                            End If

                            If TotalByJob Then
                                If sLastJobCode <> "" Then
                                    sSummaryHdg = "Job Sub-Total"
                                    ' Job sub-totals put their label in column D. PrintSubAcTotals
                                    ' sets SumCol back to B after printing.
                                    SumCol = "D"
                                    If Not NoTotals Then
                                        PrintingSubTot = True
                                        Call PrintSubAcTotals()
                                    End If
                                End If
                                sLastJobCode = sCrtJobCode
                            End If

                            PrintingSubTot = False
                            Call PrintCustomerTotals()
                        End If

                        ' A new customer block needs room for its heading and first rows. With
                        ' fewer than six lines left, NewPage is set so DoNewPage handles the
                        ' break.
                        If TotLines > RptLines - 6 Then
                            NewPage = True
                        End If
                        If NeedHdg Or NewPage Then
                            Call DoNewPage()
                        End If
                        If PrtCancelled Then Exit For

                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = "'" & sCrtCustIdent
                        XLWS.Cells(XLRow, "B").Value = sCrtCustomer
                        XLRow += 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = False

                        ' Clearing sLastJobCode means the TotalByJob check below records the first
                        ' job without printing an empty sub-total.
                        sLastJobCode = ""
                        NbrCusts = 0
                        CustDebitTot = 0
                        CustCreditTot = 0
                        SubAcDrTot = 0
                        SubAcCrTot = 0
                        sLastCustomer = sCrtCustomer
                    End If

                    ' Within one customer, a change of account (or of job, in the next block)
                    ' closes the running sub-total for the previous one.
                    If TotalByAccount Then
                        If sCrtAcCode <> sLastAcCode Then
                            If sLastAcCode <> "" Then
                                sSummaryHdg = "Account Sub-Total"
                                PrintingSubTot = True
                                Call PrintSubAcTotals()
                            End If
                            sLastAcCode = sCrtAcCode
                        End If
                    End If

                    If TotalByJob Then
                        If sCrtJobCode <> sLastJobCode Then
                            If sLastJobCode <> "" Then
                                sSummaryHdg = "Job Sub-Total"
                                SumCol = "D"
                                PrintingSubTot = True
                                Call PrintSubAcTotals()
                            End If
                            sLastJobCode = sCrtJobCode
                        End If
                    End If
                End If
            End If

            ' When GSTInclusive is set, the line's GST amount is added to a non-zero debit before
            ' formatting. Negative results get brackets, and a zero prints as blank when
            ' SpacesforZeroValues is set. The totals further down add the stored AryJBDebit value,
            ' not this adjusted one.
            DebitV = AryJBDebit(CrtSub)
            If DebitV <> 0 And GSTInclusive Then DebitV += XGSTAmt
            FmtStr = CStr(DebitV)
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtDebit = FmtStr
            If DebitV = 0 Then
                If SpacesforZeroValues Then
                    sCrtDebit = ""
                End If
            End If

            CreditV = AryJBCredit(CrtSub)
            If CreditV <> 0 And GSTInclusive Then CreditV += XGSTAmt
            FmtStr = CStr(CreditV)
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtCredit = FmtStr
            If CreditV = 0 Then
                If SpacesforZeroValues Then
                    sCrtCredit = ""
                End If
            End If

            ' Credits raise the running total and debits lower it. For example, a credit of 100
            ' followed by a debit of 30 leaves 70 on the second row.
            JobRunningTot = JobRunningTot + CreditV - DebitV

            If SortbyAccount Then
                If NoTotals Then
                    XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcCode
                    XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
                End If

                XLWS.Cells(XLRow, JobCodeCol).Value = "'" & sCrtJobCode
                XLWS.Cells(XLRow, JobNameCol).Value = sCrtJobName
            End If

            If SortbyJob Then
                If NoTotals Then
                    XLWS.Cells(XLRow, JobCodeCol).Value = "'" & sCrtJobCode
                    XLWS.Cells(XLRow, JobNameCol).Value = sCrtJobName
                End If

                XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcCode
                XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
            End If

            If SortbyCustomer Then
                XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcCode
                XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
                XLWS.Cells(XLRow, JobCodeCol).Value = "'" & sCrtJobCode
                XLWS.Cells(XLRow, JobNameCol).Value = sCrtJobName
            End If

            ' The leading apostrophe makes Excel store dates, codes and references as text, so
            ' values such as leading-zero codes are kept as typed.
            XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
            If IncludeSource Then XLWS.Cells(XLRow, SrcCol).Value = sCrtSource
            If IncludeInvNo Then XLWS.Cells(XLRow, RefCol).Value = "'" & sCrtRef
            If IncludeMemo Then XLWS.Cells(XLRow, MemoCol).Value = AryJBMemo(CrtSub)

            ' FindJobSheetRef must run before the Description cell is written, because it removes
            ' the job sheet part from AryJBDescr(CrtSub) and returns that part in sTxt.
            If CompanySerialNumber = "642122182068" Then
                Call FindJobSheetRef()
                XLWS.Cells(XLRow, JobSheetCol).Value = sTxt
            End If

            If IncludeDescription Then XLWS.Cells(XLRow, DescrCol).Value = AryJBDescr(CrtSub)

            XLWS.Cells(XLRow, DebitCol).Value = sCrtDebit
            XLWS.Cells(XLRow, CreditCol).Value = sCrtCredit
            If SortbyJob Then XLWS.Cells(XLRow, TotalCol).Value = CStr(JobRunningTot)
            If IncludeGSTCode Then XLWS.Cells(XLRow, GSTCol).Value = sCrtGSTCode
            ' In customer sort the card is already shown in the heading row, so the card columns
            ' on detail rows are written only in the other sort modes.
            If IncludeCardDetails And Not SortbyCustomer Then
                If IncludeCardID Then XLWS.Cells(XLRow, CardIDCol).Value = "'" & sCrtCustIdent
                If IncludeCardName Then XLWS.Cells(XLRow, CardNameCol).Value = sCrtCustomer
            End If

            XLRow += 1
            TotLines += 1

            NbrAccounts += 1
            NbrCusts += 1
            NbrJobs += 1

            ' The same stored amounts go into all five total pairs. Each pair is cleared by its
            ' own break routine, so they hold the running sums at account, job, customer,
            ' sub-total and grand levels at once.
            AcDebitTot += AryJBDebit(CrtSub)
            AcCreditTot += AryJBCredit(CrtSub)

            JobDebitTot += AryJBDebit(CrtSub)
            JobCreditTot += AryJBCredit(CrtSub)

            CustDebitTot += AryJBDebit(CrtSub)
            CustCreditTot += AryJBCredit(CrtSub)

            SubAcDrTot += AryJBDebit(CrtSub)
            SubAcCrTot += AryJBCredit(CrtSub)

            GrDebitTot += AryJBDebit(CrtSub)
            GrCreditTot += AryJBCredit(CrtSub)

            ' These become the comparison values for the next row's control breaks.
            sLastAcCode = sCrtAcCode
            sLastJobCode = sCrtJobCode
            sLastCustomer = sCrtCustomer
            LinesPerSubTot += 1
            SomethingPrinted = True

            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        If PrtCancelled Then
            MainWrapup()
            Exit Sub
        End If

        ' Breaks only fire when a value changes, so the last group of each kind is closed here
        ' after the loop. Customer sort prints the account and job sub-totals before the customer
        ' total, in the same order as inside the loop.
        If SomethingPrinted Then
            If SortbyAccount And sLastAcCode <> "" Then
                If Not NoTotals Then Call PrintAccountTotals()
            End If

            If SortbyJob And sLastJobCode <> "" Then
                If Not NoTotals Then Call PrintJobTotals()
            End If

            If SortbyCustomer And sLastCustomer <> "" Then
                If TotalByAccount Then
                    If sLastAcCode <> "" Then
                        sSummaryHdg = "Account Sub-Total"
                        SumCol = "B"
                        If Not NoTotals Then
                            Call PrintSubAcTotals()
                        End If
                    End If
                End If

                If TotalByJob Then
                    If sLastJobCode <> "" Then
                        sSummaryHdg = "Job Sub-Total"
                        SumCol = "D"
                        If Not NoTotals Then
                            Call PrintSubAcTotals()
                        End If
                    End If
                End If

                If Not NoTotals Then Call PrintCustomerTotals()
            End If
        End If

        ' Okay is forced True here. Grand totals are therefore printed whenever NewPageFlag is
        ' off, and the no-output message appears only when NewPageFlag is on and nothing was
        ' printed.
        Okay = True

        If Okay And Not NewPageFlag Then
            Call PrintGrTotals()
        ElseIf Not SomethingPrinted Then
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
        End If

        RptNumb += 1
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Splits a job sheet reference off the front of the current line's description. Both "JS-" and
    ''' "|" must occur, with the bar not as the last character. For "JS-12 | Fit pump", N1 = 1 and
    ''' N2 = 7: sTxt becomes "JS-12" and the stored description becomes "Fit pump". When there is no
    ''' match, sTxt is empty and the description is left unchanged.
    ''' </summary>
    Private Sub FindJobSheetRef()
        sX = AryJBDescr(CrtSub)
        N1 = 0
        N2 = 0
        sTxt = ""
        N1 = InStr(sX, "JS-")
        N2 = InStr(sX, "|")

        If N1 > 0 And N2 > 0 And N2 < Len(AryJBDescr(CrtSub)) Then

            sTxt = RTrim(Left(sX, N2 - 1))
            AryJBDescr(CrtSub) = LTrim(Mid(AryJBDescr(CrtSub), N2 + 1))
        End If
    End Sub

    ''' <summary>
    ''' Starts a page and writes the column heading row. The first call, before any detail row, sets
    ''' the sheet to fit one page wide. Later calls with NeedHdg False only reset TotLines. With
    ''' NewPageFlag, a manual page break is added before the title rows that ReportHeading writes.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Job Activity"
        MergeCols = "CF"

        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                Exit Sub
            End If

            If NewPageFlag Then
                ' The horizontal page break is placed above the current row, using the cell in
                ' column 14 as its anchor.
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If

        Else
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        ' ReportHeading writes the title block and moves XLRow and TotLines forward. It can set
        ' PrtCancelled from its print dialog, in which case no column headings are written.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        XLWS.Cells(XLRow, DebitCol).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, CreditCol).HorizontalAlignment = Excel.Constants.xlRight
        If SortbyJob Then XLWS.Cells(XLRow, TotalCol).HorizontalAlignment = Excel.Constants.xlRight

        If SortbyAccount Then
            If NoTotals Then
                XLWS.Cells(XLRow, AcCodeCol).Value = "Account No"
                XLWS.Cells(XLRow, AcNameCol).Value = "Account Name"
            End If

            XLWS.Cells(XLRow, JobCodeCol).Value = "Job No"
            XLWS.Cells(XLRow, JobNameCol).Value = "Job Name"
        End If

        If SortbyJob Then
            If NoTotals Then
                XLWS.Cells(XLRow, JobCodeCol).Value = "Job No"
                XLWS.Cells(XLRow, JobNameCol).Value = "Job Name"
            End If

            XLWS.Cells(XLRow, AcCodeCol).Value = "Account No"
            XLWS.Cells(XLRow, AcNameCol).Value = "Account Name"
        End If

        If SortbyCustomer Then
            XLWS.Cells(XLRow, AcCodeCol).Value = "Account No"
            XLWS.Cells(XLRow, AcNameCol).Value = "Account Name"
            XLWS.Cells(XLRow, JobCodeCol).Value = "Job No"
            XLWS.Cells(XLRow, JobNameCol).Value = "Job Name"
        End If

        XLWS.Cells(XLRow, DateCol).Value = "Date"
        If IncludeSource Then XLWS.Cells(XLRow, SrcCol).Value = "Source"
        If IncludeInvNo Then XLWS.Cells(XLRow, RefCol).Value = "Reference"
        If IncludeMemo Then XLWS.Cells(XLRow, MemoCol).Value = "Memo"

        If CompanySerialNumber = "642122182068" Then
            XLWS.Cells(XLRow, JobSheetCol).Value = "Job Sheet"
        End If

        If IncludeDescription Then XLWS.Cells(XLRow, DescrCol).Value = "Description"
        XLWS.Cells(XLRow, DebitCol).Value = "Debit"
        XLWS.Cells(XLRow, CreditCol).Value = "Credit"
        ' sRightCol follows the rightmost heading written. The bold range, the bottom border and
        ' DrawExcelLine all stop at this column, so the order of these checks decides the edge.
        sRightCol = CreditCol
        If SortbyJob Then
            XLWS.Cells(XLRow, TotalCol).Value = "Total"
            sRightCol = TotalCol
        End If
        If IncludeGSTCode Then
            XLWS.Cells(XLRow, GSTCol).Value = "GST Code"
            sRightCol = GSTCol
        End If
        If IncludeCardDetails And Not SortbyCustomer Then
            If IncludeCardID Then
                XLWS.Cells(XLRow, CardIDCol).Value = "Card ID"
                sRightCol = CardIDCol
            End If
            If IncludeCardName Then
                XLWS.Cells(XLRow, CardNameCol).Value = "Card Name"
                sRightCol = CardNameCol
            End If
        End If
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

        With XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol))
            .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End With

        ' Adds two lines, counting the heading row and the line added for its bottom border,
        ' towards the page limit.
        TotLines += 2

        If SortbyAccount Then
            With XLWS.Columns(JobCodeCol & ":" & JobCodeCol)
                .ColumnWidth = 10
            End With

            With XLWS.Columns(JobNameCol & ":" & JobNameCol)
                .ColumnWidth = 20
            End With
        End If

        If SortbyJob Then
            With XLWS.Columns(AcCodeCol & ":" & AcCodeCol)
                .ColumnWidth = 10
            End With

            With XLWS.Columns(AcNameCol & ":" & AcNameCol)
                .ColumnWidth = 20
            End With
        End If

        If SortbyJob Then
            With XLWS.Columns(TotalCol & ":" & TotalCol)
                .ColumnWidth = 11
                .NumberFormat = "###,###,##0.00"
            End With
        End If

        If SortbyCustomer Then
            With XLWS.Columns(AcCodeCol & ":" & AcCodeCol)
                .ColumnWidth = 10
            End With

            With XLWS.Columns(AcNameCol & ":" & AcNameCol)
                .ColumnWidth = 20
            End With

            With XLWS.Columns(JobCodeCol & ":" & JobCodeCol)
                .ColumnWidth = 10
            End With

            With XLWS.Columns(JobNameCol & ":" & JobNameCol)
                .ColumnWidth = 20
            End With
        End If

        ' Sets every column from Date to Credit to width 11, including the optional columns
        ' between them. The Source, Memo and Description widths that follow override this, so they
        ' must stay after it.
        With XLWS.Columns(DateCol & ":" & CreditCol)
            .ColumnWidth = 11
        End With

        If IncludeSource Then
            With XLWS.Columns(SrcCol & ":" & SrcCol)
                .ColumnWidth = 8
            End With
        End If

        If IncludeMemo Then
            With XLWS.Columns(MemoCol & ":" & MemoCol)
                .ColumnWidth = 20
            End With
        End If

        If IncludeDescription Then
            With XLWS.Columns(DescrCol & ":" & DescrCol)
                .ColumnWidth = 20
            End With
        End If

        If IncludeCardDetails Then
            If Not SortbyCustomer Then
                If IncludeCardName Then
                    With XLWS.Columns(CardNameCol & ":" & CardNameCol)
                        .ColumnWidth = 20
                    End With
                End If
            End If
        End If

        ' Debit and Credit cells get a thousands-separated two-decimal format, so numeric text
        ' written into them shows as 1,234.50.
        With XLWS.Columns(DebitCol & ":" & CreditCol)
            .NumberFormat = "###,###,##0.00"
        End With

    End Sub

    ''' <summary>
    ''' Prints the grand totals with the PrepareFigs flag set True. Setting GrFlag to a non-zero
    ''' value stops PrintSummary from adding its blank spacer row. A final line is then drawn under
    ''' the totals row.
    ''' </summary>
    Private Sub PrintGrTotals()
        FmtStr = CStr(GrDebitTot)
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
        If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
        sCrtDebit = FmtStr
        If GrDebitTot = 0 Then
            If SpacesforZeroValues Then
                sCrtDebit = ""
            End If
        End If

        FmtStr = CStr(GrCreditTot)
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
        If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
        sCrtCredit = FmtStr
        If GrCreditTot = 0 Then
            If SpacesforZeroValues Then
                sCrtCredit = ""
            End If
        End If

        GrFlag = True
        sSummaryHdg = "Totals"
        Call PrintSummary()
        Call DrawExcelLine()

    End Sub
    ''' <summary>
    ''' Writes one total row using sSummaryHdg, sCrtDebit and sCrtCredit from the caller. Sub-totals
    ''' get only a thin rule under the Debit and Credit cells above them. Other totals get a
    ''' full-width rule and a shaded Debit-to-Credit (or Total) fill. PrintingSubTot is cleared at
    ''' the end, so each caller must set it again before every call.
    ''' </summary>
    Private Sub PrintSummary()
        If PrintingSubTot = True Then
            With XLWS.Range(XLWS.Cells(XLRow - 1, DebitCol), XLWS.Cells(XLRow - 1, CreditCol))
                .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            End With
        Else
            Call DrawExcelLine()
        End If

        XLWS.Cells(XLRow, SumCol).Value = sSummaryHdg
        XLWS.Cells(XLRow, DebitCol).Value = sCrtDebit
        XLWS.Cells(XLRow, CreditCol).Value = sCrtCredit
        If SortbyJob Then
            ' The Total column on a summary row repeats JobRunningTot, which at that point is the
            ' running balance after the last line of the job.
            XLWS.Cells(XLRow, TotalCol).Value = CStr(JobRunningTot)
        End If

        If Not PrintingSubTot Then
            sX = CreditCol
            If SortbyJob Then
                sX = TotalCol
            End If

            With XLWS.Range(XLWS.Cells(XLRow, DebitCol), XLWS.Cells(XLRow, sX)).Interior
                .Color = RGB(RGBC1, RGBC2, RGBC3)
            End With
        End If

        XLRow += 1
        TotLines += 1

        ' A blank row follows every total except the grand total. Both XLRow and TotLines move
        ' past it so the page count stays correct.
        If GrFlag = 0 Then
            XLRow += 1
            TotLines += 1
        End If

        PrintingSubTot = False
    End Sub

    ''' <summary>
    ''' Prints a customer sub-total from SubAcDrTot and SubAcCrTot and then clears them. If fewer
    ''' than two lines have been written since the last sub-total, it exits before that reset, so
    ''' the sums, SumCol and LinesPerSubTot carry forward into the next group.
    ''' </summary>
    Private Sub PrintSubAcTotals()
        If LinesPerSubTot < 2 Then Exit Sub

        FmtStr = CStr(SubAcDrTot)
        Dim DollarSign As Short
        ' DollarSign is a Short and becomes True (-1) only when NewPageFlag is set. It is passed
        ' as the same PrepareFigs argument that PrintGrTotals always sets to True.
        If NewPageFlag Then DollarSign = True
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
        If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
        sCrtDebit = FmtStr
        If SubAcDrTot = 0 Then
            If SpacesforZeroValues Then
                sCrtDebit = ""
            End If
        End If

        FmtStr = CStr(SubAcCrTot)
        If NewPageFlag Then DollarSign = True
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
        If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
        sCrtCredit = FmtStr
        If SubAcCrTot = 0 Then
            If SpacesforZeroValues Then
                sCrtCredit = ""
            End If
        End If

        Call PrintSummary()

        SubAcDrTot = 0
        SubAcCrTot = 0
        SumCol = "B"
        LinesPerSubTot = 0

    End Sub
    ''' <summary>
    ''' Formats and prints the previous account's totals, then clears them. The check on sLastAcCode
    ''' means nothing is printed before the first account. NbrAccounts is copied into NbrJobs before
    ''' printing and then cleared.
    ''' </summary>
    Private Sub PrintAccountTotals()
        Dim DollarSign As Short
        If sLastAcCode <> "" Then
            FmtStr = CStr(AcDebitTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtDebit = FmtStr
            If AcDebitTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtDebit = ""
                End If
            End If

            FmtStr = CStr(AcCreditTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtCredit = FmtStr
            If AcCreditTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtCredit = ""
                End If
            End If

            NbrJobs = NbrAccounts
            sSummaryHdg = "Account totals"
            Call PrintSummary()
            NbrAccounts = 0
            AcDebitTot = 0
            AcCreditTot = 0
        End If

    End Sub
    ''' <summary>
    ''' Same pattern for the previous job. JobRunningTot is not cleared here; the caller resets it
    ''' when the next job's heading is written.
    ''' </summary>
    Private Sub PrintJobTotals()
        Dim DollarSign As Short
        If sLastJobCode <> "" Then

            FmtStr = CStr(JobDebitTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtDebit = FmtStr
            If JobDebitTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtDebit = ""
                End If
            End If

            FmtStr = CStr(JobCreditTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtCredit = FmtStr
            If JobCreditTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtCredit = ""
                End If
            End If

            NbrJobs = NbrJobs
            sSummaryHdg = "Job totals"
            Call PrintSummary()
            NbrJobs = 0
            JobDebitTot = 0
            JobCreditTot = 0

        End If
    End Sub
    ''' <summary>
    ''' Prints the previous customer's totals. NbrCusts is copied into NbrJobs here, but NbrCusts
    ''' itself is cleared at the customer break in the output loop.
    ''' </summary>
    Private Sub PrintCustomerTotals()
        Dim DollarSign As Short
        If sLastCustomer <> "" Then

            FmtStr = CStr(CustDebitTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtDebit = FmtStr
            If CustDebitTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtDebit = ""
                End If
            End If

            FmtStr = CStr(CustCreditTot)
            If NewPageFlag Then DollarSign = True
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarSign, Currsn, FmtBrktFound)
            If Val(FmtStr) < 0 Then Call AddBrackets(FmtStr, -1)
            sCrtCredit = FmtStr
            If CustCreditTot = 0 Then
                If SpacesforZeroValues Then
                    sCrtCredit = ""
                End If
            End If

            NbrJobs = NbrCusts
            sSummaryHdg = "Customer totals"
            Call PrintSummary()
            CustDebitTot = 0
            CustCreditTot = 0
        End If

    End Sub
    ''' <summary>
    ''' Draws a bottom border under the last written row, from the Date column to sRightCol. It
    ''' relies on DoNewPage having set sRightCol.
    ''' </summary>
    Private Sub DrawExcelLine()
        With XLWS.Range(XLWS.Cells(XLRow - 1, DateCol), XLWS.Cells(XLRow - 1, sRightCol))
            .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End With

    End Sub

    ''' <summary>
    ''' Reads every journal transaction in the date range and passes each line that has a job and an
    ''' account to UpdateJBArray. The filter runs from sODBCFromDate up to but not including
    ''' sAPIToDatePlusOne, so the whole last day is included. All pages are collected before any
    ''' line is processed. If the request fails, Okay is set False and nothing is stored.
    ''' </summary>
    Private Sub Read_ACT_TransJournal()
        RecCount = 0
        Progress.PBar.Minimum = 0
        Progress.Text = "Reading transactions ..."
        Progress.Show()
        ProgressShowing = True

        Dim MyRange As PagedCollection(Of GeneralLedger.JournalTransaction)
        Dim Service As New Services.GeneralLedger.JournalTransactionService(APIConfig, Nothing, APITokens)

        Dim TrnItems As New Collection
        Dim TrnItem As New GeneralLedger.JournalTransaction

        Try
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate _
                & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            MyRange = Service.GetRange(APIDataFile, sX, APICredentials)

            For Each TrnItem In MyRange.Items
                TrnItems.Add(TrnItem)
            Next

            ' The API returns results in pages. NextPageLink carries the query for the next page
            ' and becomes Nothing after the last one.
            Do Until MyRange.NextPageLink Is Nothing

                MyRange = Service.GetRange(APIDataFile, MyRange.NextPageLink.Query, APICredentials)
                For Each TrnItem In MyRange.Items
                    TrnItems.Add(TrnItem)
                Next
            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        For Each TrnItem In TrnItems
            If RecCount = 0 Then
                With Progress.PBar
                    .Minimum = 0
                    .Maximum = TrnItems.Count
                End With
                Progress.Text = "Reading transaction details ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' The first ten characters of DateOccurred are treated as day, month and year at
            ' positions 1-2, 4-5 and 7-10, then rearranged to "yyyy-mm-dd". This lets the text
            ' comparison with sAPIToDatePlusOne order dates correctly.
            sXDate = Microsoft.VisualBasic.Left(TrnItem.DateOccurred, 10)
            sX = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Microsoft.VisualBasic.Left(sXDate, 2)
            If sX < sAPIToDatePlusOne Then

                sJournalType = TrnItem.JournalType.ToString
                sTransType = TrnItem.SourceTransaction.TransactionType
                sCrtRef = TrnItem.DisplayID
                sXMemo = TrnItem.Description

                ' A line with no job throws when Job.Number is read. The Catch blanks the code so
                ' the line is skipped.
                For LineNbr = 0 To TrnItem.Lines.Count - 1
                    Try
                        sCrtJobCode = UCase(TrnItem.Lines(LineNbr).Job.Number)
                        XCrtGuid = TrnItem.Lines(LineNbr).Job.UID
                        XSourceUID = TrnItem.Lines(LineNbr).Job.UID.ToString
                    Catch
                        sCrtJobCode = ""
                    End Try

                    If sCrtJobCode = "" Then
                        Continue For
                    End If

                    ' Looks up the job by code with BinarySearch. If no jobs are loaded yet, or
                    ' the code is not found, ReportJBPLM.GetJobDetails is called using the job's
                    ' UID in XCrtGuid, and TotJobSub is then used as this job's index.
                    JobSub = 0
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else
                        Call ReportJBPLM.GetJobDetails()
                    End If

                    If JobSub = 0 Then
                        XCrtGuid = TrnItem.Lines(LineNbr).Job.UID
                        Call ReportJBPLM.GetJobDetails()
                        JobSub = TotJobSub
                    End If

                    sCrtCardID = ""
                    sCrtCardName = ""

                    ' Card names are needed only for customer sort. Each line of a sale, purchase,
                    ' receipt or payment makes its own API request for the source transaction's
                    ' card, so a transaction with several job lines is looked up once per line.
                    If SortbyCustomer Then
                        If sJournalType = "Sale" Then
                            XCrtGuid = TrnItem.SourceTransaction.UID
                            Call GetInvoiceCustomer()
                        End If

                        If sJournalType = "Purchase" Then
                            XCrtGuid = TrnItem.SourceTransaction.UID
                            Call GetBillSupplier()
                        End If

                        If sJournalType = "CashReceipt" Then
                            XCrtGuid = TrnItem.SourceTransaction.UID
                            Call GetReceiptCard()
                        End If

                        If sJournalType = "CashPayment" Then
                            XCrtGuid = TrnItem.SourceTransaction.UID
                            Call GetPaymentCard()
                        End If

                    End If

                    ' A line whose account cannot be read or looked up is skipped. AcSub may still
                    ' be 0 here; UpdateJBArray searches again and stores nothing in that case.
                    Try
                        sCrtAcCode = TrnItem.Lines(LineNbr).Account.DisplayID
                        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    Catch ex As Exception
                        Continue For
                    End Try

                    sCrtLD = Microsoft.VisualBasic.Left(sCrtAcCode, 1)

                    ' Read-time account filter on the first character: "I" keeps only accounts
                    ' starting with 4 or "*", and "E" keeps only those starting with 5, 6 or 9.
                    If sIncludeAccountsFlag = "I" And sCrtLD <> "4" And sCrtLD <> "*" Then
                        Continue For
                    End If

                    If (sIncludeAccountsFlag = "E" And (sCrtLD <> "5") And (sCrtLD <> "6") And (sCrtLD <> "9")) Then
                        Continue For
                    End If

                    XAmount = TrnItem.Lines(LineNbr).Amount
                    ' XSourceUID is replaced here with the whole transaction's UID, so the stored
                    ' source UID is the same for every line of one transaction.
                    XSourceUID = TrnItem.UID.ToString
                    Try
                        sXDescr = TrnItem.Lines(LineNbr).LineDescription

                    Catch ex As Exception
                        sXDescr = ""
                    End Try

                    If IncludeGSTCode Then
                    End If

                    ' For purchases, a positive amount is stored as a debit and a negative one
                    ' as a credit. Other journals keep the line's own flag: a sale's cost of
                    ' goods sold is a debit.
                    IsCreditValue = TrnItem.Lines(LineNbr).IsCredit
                    ' The amount itself is stored unchanged. A purchase line of -50 therefore
                    ' lands in the credit column as -50 and is printed in brackets. A zero amount
                    ' counts as a credit here but is never stored.
                    If sJournalType = "Purchase" Or sJournalType = "CashPayment" Then
                        If XAmount > 0 Then
                            IsCreditValue = False
                        Else
                            IsCreditValue = True
                        End If
                    End If

                    UpdateJBArray()
                Next
            End If

            ' Progress updates are wrapped in Try so a failure in the progress form cannot stop
            ' the read. DoEvents keeps the form responsive during long reads.
            Try
                RecCount += 1
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
            End Try

        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    ''' <summary>
    ''' Fetches the sale invoice whose UID is in XCrtGuid and copies its customer's display ID and
    ''' name into sCrtCardID and sCrtCardName. Only the first result is used. If the request fails
    ''' or finds nothing, both stay blank and, on failure, Okay is set False.
    ''' </summary>
    Private Sub GetInvoiceCustomer()
        sCrtCardID = ""
        sCrtCardName = ""
        Dim MyRange As PagedCollection(Of Sale.Invoice)

        Dim Service As New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim Items As New Collection
        Dim Item As New Sale.Invoice

        Try
            sX = "?$filter=UID eq guid'" & XCrtGuid.ToString & "'"
            MyRange = Service.GetRange(APIDataFile, sX, APICredentials)

            For Each Item In MyRange.Items
                Items.Add(Item)
            Next

            Do Until MyRange.NextPageLink Is Nothing

                MyRange = Service.GetRange(APIDataFile, MyRange.NextPageLink.Query, APICredentials)
                For Each Item In MyRange.Items
                    Items.Add(Item)
                Next
            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        For Each Item In Items
            sCrtCardID = Item.Customer.DisplayID
            sCrtCardName = Item.Customer.Name
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Same lookup for a purchase bill. The supplier's ID and name become the card values for lines
    ''' from purchase journals.
    ''' </summary>
    Private Sub GetBillSupplier()
        sCrtCardID = ""
        sCrtCardName = ""
        Dim MyRange As PagedCollection(Of Purchase.Bill)

        Dim Service As New Services.Purchase.BillService(APIConfig, Nothing, APITokens)
        Dim Items As New Collection
        Dim Item As New Purchase.Bill

        Try
            sX = "?$filter=UID eq guid'" & XCrtGuid.ToString & "'"
            MyRange = Service.GetRange(APIDataFile, sX, APICredentials)

            For Each Item In MyRange.Items
                Items.Add(Item)
            Next

            Do Until MyRange.NextPageLink Is Nothing

                MyRange = Service.GetRange(APIDataFile, MyRange.NextPageLink.Query, APICredentials)
                For Each Item In MyRange.Items
                    Items.Add(Item)
                Next
            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        For Each Item In Items
            sCrtCardID = Item.Supplier.DisplayID
            sCrtCardName = Item.Supplier.Name
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Same lookup for a receive-money transaction, taking the card from its Contact.
    ''' </summary>
    Private Sub GetReceiptCard()

        sCrtCardID = ""
        sCrtCardName = ""
        Dim MyRange As PagedCollection(Of Banking.ReceiveMoneyTxn)
        Dim Service As New Services.Banking.ReceiveMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim Items As New Collection
        Dim Item As New Banking.ReceiveMoneyTxn

        Try
            sX = "?$filter=UID eq guid'" & XCrtGuid.ToString & "'"
            MyRange = Service.GetRange(APIDataFile, sX, APICredentials)

            For Each Item In MyRange.Items
                Items.Add(Item)
            Next

            Do Until MyRange.NextPageLink Is Nothing

                MyRange = Service.GetRange(APIDataFile, MyRange.NextPageLink.Query, APICredentials)
                For Each Item In MyRange.Items
                    Items.Add(Item)
                Next
            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        For Each Item In Items
            sCrtCardID = Item.Contact.DisplayID
            sCrtCardName = Item.Contact.Name
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Same lookup for a spend-money transaction, taking the card from its Contact.
    ''' </summary>
    Private Sub GetPaymentCard()

        sCrtCardID = ""
        sCrtCardName = ""

        Dim MyRange As PagedCollection(Of Banking.SpendMoneyTxn)
        Dim Service As New Services.Banking.SpendMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim Items As New Collection
        Dim Item As New Banking.SpendMoneyTxn

        Try
            sX = "?$filter=UID eq guid'" & XCrtGuid.ToString & "'"
            MyRange = Service.GetRange(APIDataFile, sX, APICredentials)

            For Each Item In MyRange.Items
                Items.Add(Item)
            Next

            Do Until MyRange.NextPageLink Is Nothing

                MyRange = Service.GetRange(APIDataFile, MyRange.NextPageLink.Query, APICredentials)
                For Each Item In MyRange.Items
                    Items.Add(Item)
                Next
            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        For Each Item In Items
            sCrtCardID = Item.Contact.DisplayID
            sCrtCardName = Item.Contact.Name
            Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Adjusts TransactionTotV by the line amount, with the direction set by credit or debit and by
    ''' the source code. Credits from SJ, CR, GJ or IJ add; other credits subtract. Debits from PJ
    ''' or CD add, SJ debits leave the total unchanged, and other debits subtract. For example, a
    ''' 100 debit from GJ lowers the total by 100.
    ''' </summary>
    Private Sub AddTransactionTotal(ByRef XAmount As Decimal)
        If IsCreditValue Then
            If sCrtSource = "SJ" Or sCrtSource = "CR" Or sCrtSource = "GJ" Or sCrtSource = "IJ" Then
                TransactionTotV += XAmount
            Else
                TransactionTotV -= XAmount
            End If
        Else
            If sCrtSource = "PJ" Or sCrtSource = "CD" Then
                TransactionTotV += XAmount
            ElseIf sCrtSource = "SJ" Then
            Else
                TransactionTotV -= XAmount
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the current line in the next AryJB slot. It uses the globals set by
    ''' Read_ACT_TransJournal: journal type, account, job, amount, reference, memo, description and
    ''' card. The journal type becomes a two-letter source code, and the line is dropped on source,
    ''' account or job rules or when the amount is zero.
    ''' </summary>
    Private Sub UpdateJBArray()
        sCrtSource = ""
        If sJournalType = "General" Then sCrtSource = "GJ"
        If sJournalType = "Sale" Then sCrtSource = "SJ"
        If sJournalType = "Purchase" Then sCrtSource = "PJ"
        If sJournalType = "CashPayment" Then sCrtSource = "CD"
        If sJournalType = "CashReceipt" Then sCrtSource = "CR"
        If sJournalType = "Inventory" Then sCrtSource = "IJ"
        Okay = True

        ' Source filter: "I" drops purchase and cash payment lines, and "E" drops sale and cash
        ' receipt lines.
        If sIncludeAccountsFlag = "I" Then
            If sCrtSource = "PJ" Then Okay = False
            If sCrtSource = "CD" Then Okay = False
        End If

        If sIncludeAccountsFlag = "E" Then
            If sCrtSource = "SJ" Then Okay = False
            If sCrtSource = "CR" Then Okay = False
        End If
        If Okay Then

            sCrtLD = Microsoft.VisualBasic.Left(sCrtAcCode, 1)
            ' Accounts whose first character sorts before "4" (including an empty code) are
            ' skipped as text. Codes starting with 1, 2 or 3 never reach the arrays.
            If sCrtLD < "4" Then
                Exit Sub
            End If
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

            If sCrtJobCode = "" Then
                Exit Sub
            End If

            If JobSub < 1 Then
                Exit Sub
            End If

            Try
            Catch ex As Exception
                sCrtGSTCode = ""
            End Try

            ' Both lookups must have succeeded, since index 0 means not found, and the amount must
            ' be non-zero before a slot is used.
            If AcSub > 0 And JobSub > 0 Then
                XGSTAmt = 0
                If Not XAmount = 0 Then
                    TotArySub += 1
                    ' Capacity grows 500 slots at a time. On the first store TotArySub becomes 1,
                    ' which exceeds MaxArySub 0, so every array is resized to 0..500 and keeps its
                    ' existing values.
                    If TotArySub > MaxArySub Then
                        MaxArySub += 500
                        ReDim Preserve AryJBSourceUID(MaxArySub)
                        ReDim Preserve AryJBLineNbr(MaxArySub)
                        ReDim Preserve AryJBJobSub(MaxArySub)
                        ReDim Preserve AryJBJobCode(MaxArySub)
                        ReDim Preserve AryJBJobName(MaxArySub)
                        ReDim Preserve AryJBAcCode(MaxArySub)
                        ReDim Preserve AryJBAcSub(MaxArySub)
                        ReDim Preserve AryJBCardIdent(MaxArySub)
                        ReDim Preserve AryJBCardName(MaxArySub)
                        ReDim Preserve AryJBDate(MaxArySub)
                        ReDim Preserve AryJBRef(MaxArySub)
                        ReDim Preserve AryJBJournal(MaxArySub)
                        ReDim Preserve AryJBSource(MaxArySub)
                        ReDim Preserve AryJBDebit(MaxArySub)
                        ReDim Preserve AryJBCredit(MaxArySub)
                        ReDim Preserve AryJBInvTotal(MaxArySub)
                        ReDim Preserve AryJBMemo(MaxArySub)
                        ReDim Preserve AryJBDescr(MaxArySub)
                        ReDim Preserve AryJBTrnDate(MaxArySub)
                        ReDim Preserve AryJBGSTCode(MaxArySub)
                        ReDim Preserve AryJBGSTAmt(MaxArySub)
                    End If
                    AryJBSourceUID(TotArySub) = XSourceUID
                    AryJBLineNbr(TotArySub) = LineNbr
                    AryJBTrnDate(TotArySub) = sXDate
                    AryJBJobSub(TotArySub) = JobSub
                    AryJBJobCode(TotArySub) = sCrtJobCode
                    AryJBJobName(TotArySub) = JobName(JobSub)
                    AryJBAcCode(TotArySub) = AcCode(AcSub)
                    AryJBAcSub(TotArySub) = AcSub
                    AryJBSource(TotArySub) = sCrtSource
                    AryJBDate(TotArySub) = sXDate
                    AryJBRef(TotArySub) = sCrtRef

                    ' The journal field is filled only for General journals, with the
                    ' transaction's display reference. It stays blank for all other sources.
                    If sJournalType = "General" Then AryJBJournal(TotArySub) = sCrtRef

                    AryJBCardIdent(TotArySub) = sCrtCardID
                    AryJBCardName(TotArySub) = sCrtCardName

                    ' IsCreditValue decides which single column receives the amount, so each
                    ' stored line has either a debit or a credit, never both.
                    If IsCreditValue Then AryJBCredit(TotArySub) = XAmount Else AryJBDebit(TotArySub) = XAmount

                    AryJBInvTotal(TotArySub) = TransactionTotV
                    AryJBMemo(TotArySub) = sXMemo
                    AryJBDescr(TotArySub) = sXDescr
                    AryJBGSTCode(TotArySub) = sXGSTCode
                End If
            End If
        End If
    End Sub

End Module
