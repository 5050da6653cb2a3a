' Builds the INVPS purchase summary report and the INVPD purchase detail report into an Excel
' worksheet, in one long procedure that runs as a fixed sequence of stages. It first resets the
' module-wide arrays and counters. It then collects a date range and filter choices through
' dialogs, and reads purchase rows for the chosen status types into parallel Ary* arrays indexed
' from 1. Suppliers, identifiers and jobs are narrowed with tick-box dialogs, and each kept row
' gets a fixed-width string key ending in its five-digit array subscript, which QSort orders. The
' print loop recovers each row from that subscript, writes headings and subtotals whenever the
' supplier, job, month, item or currency changes, and accumulates running totals. Output goes
' either to one workbook or, with separate output files, to one workbook per supplier that may be
' emailed in turn.
Partial Module ReportINVPS
    '====================================================
    'report INVPS and INVPD code
    Sub INDPReportModule(ByRef RptNo As String)
        ' Every shared array is shrunk back to a single slot and its counter zeroed, so a second
        ' run in the same session starts empty. Slot 0 is never filled, because all loops below
        ' start at subscript 1 and run to the matching Tot counter.
        MaxAcSub = 0
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)
        MaxINDPItemSub = 0
        ReDim Indp_ItemUID(MaxINDPItemSub)
        ReDim Indp_ItemCode(MaxINDPItemSub)
        ReDim Indp_ItemName(MaxINDPItemSub)
        MaxINDPJobSub = 0
        ReDim Indp_JobUID(MaxINDPJobSub)
        ReDim Indp_JobCode(MaxINDPJobSub)
        ReDim Indp_JobName(MaxINDPJobSub)
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)
        TotArySub = 0
        MaxArySub = 0
        ReDim ArySupplSub(MaxArySub)
        ReDim AryPurchUID(MaxArySub)
        ReDim AryIDNo(MaxArySub)
        ReDim AryStatus(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryQty(MaxArySub)
        ReDim AryItemCode(MaxArySub)
        ReDim AryItemDescr(MaxArySub)
        ReDim AryAmt(MaxArySub)
        ReDim AryGSTAmount(MaxArySub)
        ReDim AryGSTCode(MaxArySub)
        ReDim ArySupplInv(MaxArySub)
        ReDim AryComment(MaxArySub)
        ReDim AryJob(MaxArySub)
        ReDim AryCrtBal(MaxArySub)
        ReDim AryDatePaid(MaxArySub)
        ReDim AryDueDate(MaxArySub)
        ReDim AryPrmDate(MaxArySub)
        ReDim AryTotalExcltot(MaxArySub)
        ReDim AryTotalGSTTot(MaxArySub)
        ReDim AryTotalAmount(MaxArySub)
        ReDim AryTotalForeignExcltot(MaxArySub)
        ReDim AryTotalForeignGSTTot(MaxArySub)
        ReDim AryTotalForeignAmount(MaxArySub)
        ReDim AryForeignCode(MaxArySub)
        ReDim AryForeignPrice(MaxArySub)
        ReDim AryForeignInclAmt(MaxArySub)
        ReDim AryForeignExclAmt(MaxArySub)
        ReDim AryForeignCOS(MaxArySub)
        ReDim AryForeignBalance(MaxArySub)
        ReDim AryForeignFreight(MaxArySub)
        ReDim AryForeignGST(MaxArySub)
        ReDim SortArray(MaxArySub)
        ' Identifier letters map to slots 1 to 26, one for each capital letter from A to Z. Slot 0
        ' is unused.
        ReDim IdentifierUsed(26)
        ActiveIdentifiers = 0
        ArySub = 0
        CrtTotal = 0
        FilesSent = 0
        ' A value of -1 is True in VB, so the first row of an item-sorted report clears TypeTotal
        ' and TypeGSTTotal once before anything accumulates.
        FirstItem = -1
        GTAmount = 0
        GTGSTTot = 0
        InvTotal = 0
        JobRecSetUsed = False
        sLastInvNo = "Initial"
        sLastMonth = "Initial"
        sLastItemNbr = "Initial"
        NeedHdg = True
        NewPage = 0
        NbrItems = 0
        ' These widths feed the formatting and the sort key. MaxName = 20 fixes the supplier-name
        ' part of every key and so fixes where the row subscript lands at the end of the key.
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = 0
        MaxAcLen = 25
        MaxDescr = 50
        MaxJobLen = 15
        MaxName = 20
        MaxSupplInv = 12
        MaxSupplSub = 0
        MaxCommentLen = 20
        PrintCurrency = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        SortSub = 0
        TotArySub = 0
        TotINDPItemSub = 0
        TotINDPJobSub = 0
        TotLines = 0
        TrnRecSetUsed = 0
        TypeTotal = 0
        TypeGSTTotal = 0
        sLastCurrencyCode = ""
        sLastCurrencyText = ""
        ' These group trackers start empty, and the subtotal code treats an empty value as "no
        ' previous group". The first row therefore opens a group without printing a subtotal for a
        ' group that does not exist.
        sLastInvNo = ""
        sLastDatePaid = ""
        sLastItemNbr = ""
        sLastMonth = ""
        sLastJob = ""
        sLastName = ""
        '----------------
        If BodyFont = 0 Then BodyFont = 9
        ' Page depth comes from stored line counts when they are set. Otherwise it comes from the
        ' body font size. For example, font 10 gives 63 portrait lines and 45 landscape lines. A
        ' font size other than 9 to 12 leaves both counts unchanged.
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
            If BodyFont = 11 Then
                PtrtLines = 60
                LscpLines = 42
            End If
            If BodyFont = 12 Then
                PtrtLines = 57
                LscpLines = 39
            End If
        End If
        ' DatefromKeys chooses which of the two date dialogs is shown. Both expose the same four
        ' values, which are copied out before the form is disposed. Cancelling either dialog ends
        ' the report through MainWrapup.
        If Not DatefromKeys Then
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

        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub

        ' This runs only after one of the dialogs above has filled sFromDate, sToDate and the
        ' financial-year bounds. Every value it receives comes from those dialogs.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        ' The supplier list is read only once per session while the flag is set. It supplies the
        ' ArySupplName and ArySupplUID arrays and the TotSupplSub count used throughout.
        If Not SuppliersHaveBeenReadByID Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Then Exit Sub
        End If
        ' An empty supplier list stops the report before any filter dialog is shown.
        If TotSupplSub = 0 Then
            sTxt = "No Suppliers found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Suppliers for report")
            Exit Sub
        End If
        ' SupplierActive has one entry per supplier and starts all False. A supplier appears in
        ' the identifier and supplier tick lists below only when its entry has been set True.
        ReDim SupplierActive(TotSupplSub)
        If RptNo = "INVPS" Then
            FilterINVP.ShowDialog()
            If Not ExitOkay Then Exit Sub
            ' The summary report prints portrait and the detail report prints landscape, so each
            ' takes the page depth worked out above.
            RptLines = PtrtLines
        End If

        If RptNo = "INVPD" Then
            FilterINVP.ShowDialog()
            If Not ExitOkay Then Exit Sub
            RptLines = LscpLines
            ClosedFileFlag = 0
        End If

        ' In demo mode, separate output files are turned off and the print options dialog is shown
        ' again so another output choice can be made.
        If SKRunMode = "Demo" And SeparateOutputFiles And Not Clearwater Then
            sTxt = "Separate output files are available only for registered copies of Sidekick "
            iMsgR = MsgBox(sTxt, vbOKOnly, "Unregistered Sidekick")
            SeparateOutputFiles = 0
            PrintOptions.ShowDialog()
        End If

        IncludeAllTypes = False
        If IncludeAllTypes Then IncludeAllTypes = True

        IncludeDateCol = FilterINVP.IncludeDateCol
        If IncludeGSTCol Then N = IncludeGSTCol

        ' Subtotals follow the filter dialog. Separate output files force them on, because the
        ' code that closes one supplier's file and opens the next sits inside the
        ' IncludeTotalsFlag branch of the supplier break.
        If FilterINVP.IncludeSubTotals Then
            IncludeTotalsFlag = True
        Else
            IncludeTotalsFlag = False
        End If
        If SeparateOutputFiles Then IncludeTotalsFlag = True
        N = IncludeJobNbr
        ' When the report is sorted by job, the job appears in the group headings, so the per-line
        ' job column is dropped.
        If SortbyJob Then IncludeJobNbr = 0

        IncludeZeroValues = IncludeZeroValues
        PaidPurchasesFlag = FilterINVP.PaidPurchases
        InvStatusFlag = sInvoiceStatus
        If IncludeAllTypes Then InvStatusFlag = "ALL"
        PrintSupplierFlag = True
        ' When the report is sorted by supplier with subtotals, each group already starts with the
        ' supplier's name. The supplier column is then hidden, which also shifts every column
        ' after it one letter to the left.
        If SortBySupplier And IncludeTotalsFlag Then PrintSupplierFlag = 0
        IncludeDescr = False
        If RptNo = "INVPS" Then
            If IncludeDescription Then IncludeDescr = True
        End If
        ' Only the supplier sort groups rows by currency. Every other sort order therefore reports
        ' in local amounts.
        If SortBySupplier Then
        Else
            ConvertToLocal = True
        End If
        TotAcSub = 0
        MaxAcSub = 0
        If RptNo = "INVPS" Or RptNo = "INVPD" Then
            If Not AccountsLoadedByID Then
                ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
                If EscapeKeyPressed Then Exit Sub
            End If
        End If
        SalesByDate = True
        SalesBySource = False
        ' The status flag decides which tables are read. "I" reads invoices, "OR" reads orders,
        ' "B" reads both, "Q" reads quotes and "ALL" reads all three. TargetTable is set before
        ' each group of reads, and those reads use it.
        If InvStatusFlag = "I" Or InvStatusFlag = "B" Or InvStatusFlag = "ALL" Then
            TargetTable = "INV"
            If SortbyItem Then
                ' An item sort reads only item lines. Any other sort also reads service,
                ' professional and miscellaneous lines. All of these reads append to the Ary*
                ' arrays, and TotArySub is checked once they finish.
                INDP_API_PurchaseItem()
            Else
                INDP_API_PurchaseItem()
                INDP_API_PurchaseService()
                INDP_API_PurchaseProfessional()
                INDP_API_PurchaseMiscellaneous()
            End If
        End If
        If InvStatusFlag = "OR" Or InvStatusFlag = "B" Or InvStatusFlag = "ALL" Then
            TargetTable = "ORD"
            If SortbyItem Then
                INDP_API_PurchaseItem()
            Else
                INDP_API_PurchaseItem()
                INDP_API_PurchaseService()
                INDP_API_PurchaseProfessional()
                INDP_API_PurchaseMiscellaneous()
            End If
        End If
        If InvStatusFlag = "Q" Or InvStatusFlag = "ALL" Then
            TargetTable = "QTE"
            If SortbyItem Then
                INDP_API_PurchaseItem()
            Else
                INDP_API_PurchaseItem()
                INDP_API_PurchaseService()
                INDP_API_PurchaseProfessional()
                INDP_API_PurchaseMiscellaneous()
            End If
        End If
        ' The database reader is closed once, after every table has been read. An empty result
        ' then ends the report with a message.
        ReadingDBase.Close()
        If TotArySub = 0 Then
            sTxt = "No transactions found for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        'Set some variables
        If RptNo = "INVPD" And MaxDescr > 40 Then MaxDescr = 40
        If RptNo = "INVPS" And MaxDescr > 70 Then MaxDescr = 70
        ' If no foreign-currency row was read, there are no currencies to group by, so everything
        ' is reported in local amounts.
        If Not ForeignPurchFound Then ConvertToLocal = True


        '===========================================================
        '===========================================================
        If SelectIdentifiers Then
            ' The identifier tick list is built from the distinct letters found in active
            ' suppliers' identifier strings. IdentifierUsed stops a letter from being listed
            ' twice. For example, suppliers holding "AC" and "CD" give the entries A, C and D.
            ActiveIdentifiers = 0
            ReDim TBIdentifier(26)
            FilterTickBoxes.CurrentArray = "INDPID"
            FilterTickBoxes.Text = "Identifiers"
            FilterTickBoxes.LblHeading.Text = "Select your Identifiers"
            FilterTickBoxes.LstGroup.Items.Clear()
            '---------------------------------------------------------
            For SupplSub = 1 To TotSupplSub
                If SupplierActive(SupplSub) And ArySupplIdentifiers(SupplSub) <> "" Then
                    For I = 1 To Len(ArySupplIdentifiers(SupplSub))
                        sX = Mid(ArySupplIdentifiers(SupplSub), I, 1)
                        ' The character code minus 64 turns "A" into 1 and "Z" into 26. The code
                        ' relies on identifiers being single capital letters, because the result
                        ' is used directly as a subscript into the 26-slot arrays.
                        N = Asc(sX) - 64
                        If IdentifierUsed(N) = 0 Then
                            sX1 = IDFDescr(N)
                            sX2 = sX & "  " & sX1
                            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX2, N))
                            IdentifierUsed(N) = True
                            ActiveIdentifiers = True
                        End If
                    Next I
                End If
            Next SupplSub
            '------------------------------------------------------------------------
            If Not ActiveIdentifiers Then MsgBox("No Suppliers found in the date range specified with Identifiers")
            ' Every listed identifier starts ticked, so accepting the dialog unchanged keeps every
            ' identifier. The ticked letters come back in TBIdentifier, which is read when
            ' building the supplier list.
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.TotTBSub = 26
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = True

            ' The load handler is called directly before ShowDialog so that the list sees the
            ' CurrentArray, TotTBSub and CanPreSelect values set just above.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        End If
        '=====================================================
        ActiveIdentifiers = 0

        ' The supplier tick list holds the supplier subscript as each entry's data.
        ' AryTBItemSelected is sized here and is later read per supplier to drop unselected
        ' suppliers' rows.
        ReDim AryTBItemSelected(TotSupplSub)
        ReDim TickBoxUID(TotSupplSub)
        FilterTickBoxes.CurrentArray = "INDPS"
        FilterTickBoxes.Text = "Suppliers"
        FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
        FilterTickBoxes.LstGroup.Items.Clear()
        '---------------------------------------------------------
        For SupplSub = 1 To TotSupplSub
            If SupplierActive(SupplSub) Then
                ' With identifiers in use, a supplier qualifies if its identifier string contains
                ' any ticked letter. Here ActiveIdentifiers is reused to record whether at least
                ' one supplier matched.
                If SelectIdentifiers Then
                    Okay = False
                    For N = 1 To 26
                        sX = Chr(64 + N)
                        If TBIdentifier(N) Then
                            If ArySupplIdentifiers(SupplSub).Contains(sX) Then
                                Okay = True
                                ActiveIdentifiers = True
                            End If
                        End If
                    Next N
                Else
                    Okay = True
                End If

                If Okay Then
                    ' Suppliers with a blank name are never listed, so they cannot be ticked and
                    ' their rows are later skipped.
                    sX = ArySupplName(SupplSub).ToString
                    If sX <> "" Then
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, SupplSub))
                    End If
                End If
            End If
        Next
        If SelectIdentifiers Then
            If Not ActiveIdentifiers Then MsgBox("No Suppliers found in the date range with selected Identifiers")
        End If
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        FilterTickBoxes.TotTBSub = TotSupplSub
        FilterTickBoxes.CanPreSelect = 0
        FilterTickBoxes.Showing = True

        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If
        ' The number of ticked suppliers is kept for the end of the report, where a grand total is
        ' printed only when more than one supplier was selected.
        NbrSuppliers = NbrSelected
        '******************************************
        If RptNo = "INVPS" And SeparateOutputFiles Then
            TargetPath = PCHSUMPath
            TargetFile = PCHSUMFile
            FrmGetPath.ShowDialog()
            If Not ExitOkay Then Exit Sub
            PCHSUMPath = TargetPath
            PCHSUMFile = TargetFile
        End If

        '================================
        '==============================================
        If SeparateOutputFiles Then
            ' With separate output files, selected suppliers without an email address are counted
            ' first. More than 20 such suppliers gives a single summary message and clears the
            ' selection of every supplier with no address. Twenty or fewer gives one message for
            ' each selected supplier before deselecting it.
            N = 0
            For SupplSub = 1 To TotSupplSub
                If AryTBItemSelected(SupplSub) Then
                    If ArySupplEmail(SupplSub) = "" Then
                        N = N + 1
                    End If
                End If
            Next
            If N > 0 Then
                If N > 20 Then
                    sX = "There are " & N & " Suppliers with no Email address" & vbCrLf & vbCrLf
                    sX = sX & "  Please add the required email addresses."
                    MsgBox("There are " & N & " Suppliers with no Email address", MsgBoxStyle.OkOnly, "Missing Email Address")
                    For SupplSub = 1 To TotSupplSub
                        If ArySupplEmail(SupplSub) = "" Then AryTBItemSelected(SupplSub) = 0
                    Next SupplSub
                Else
                    For SupplSub = 1 To TotSupplSub
                        If AryTBItemSelected(SupplSub) And ArySupplEmail(SupplSub) = "" Then
                            sX = "Supplier " & ArySupplName(SupplSub) & " has no Email address" & vbCrLf & vbCrLf
                            sX = sX & "  Please add the required email address."
                            N = MsgBox(sX, vbOKOnly, "Missing Email Address")
                            AryTBItemSelected(SupplSub) = 0
                        End If
                    Next SupplSub
                End If
            End If
        End If
        '==============================================
        If SelectJobs Then
            ' An empty job list stops the report here, before the job dialog is shown.
            If TotINDPJobSub = 0 Then
                sTxt = "No Jobs found for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                Exit Sub
            End If

            ' TBJobSelect receives the ticked jobs and is indexed by position in the Indp_Job
            ' arrays. TickBoxUID pairs each position with the job's UID for the dialog. Unlike the
            ' other lists, this one allows pre-selection.
            ReDim TBJobSelect(TotINDPJobSub)
            ReDim TickBoxUID(TotINDPJobSub)
            FilterTickBoxes.CurrentArray = "INDPJ"
            FilterTickBoxes.Text = JobDefinition
            FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
            FilterTickBoxes.LstGroup.Items.Clear()
            For JobSub = 1 To TotINDPJobSub
                sX = Indp_JobCode(JobSub) & "  " & Indp_JobName(JobSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
                TickBoxUID(JobSub) = Indp_JobUID(JobSub)
            Next
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.TotTBSub = TotINDPJobSub
            FilterTickBoxes.CanPreSelect = True
            FilterTickBoxes.Showing = True

            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        End If

        ' Column letters are handed out in order from this ten-letter string, and NextTab points
        ' at the next free letter. sRightCol always ends up holding the last letter used.
        sColLetter = "ABCDEFGHIJ"
        If RptNo = "INVPS" Then
            If SortBySupplier And SupplierTotalsOnly Then
                ' A supplier-totals summary has at most four columns: name A, amount B, and with
                ' GST, GST C and total D.
                NextTab = 1
                SupplNameCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                AmountCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                sRightCol = AmountCol
                If IncludeGSTCol Then
                    GSTCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    TotalCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    sRightCol = TotalCol
                End If

            Else
                ' For example, an INVPS run that shows status, supplier and GST and nothing else
                ' gives date A, number B, status C, supplier D, amount E, GST F and total G, so
                ' sRightCol becomes "G". Orders and quotes have no status column.
                DateCol = "A"
                IDNoCol = "B"
                NextTab = 3
                If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then
                    StatusCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                End If
                If PrintSupplierFlag Then
                    SupplNameCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                End If
                AmountCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                sRightCol = AmountCol
                If IncludeGSTCol Then
                    GSTCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    TotalCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    sRightCol = TotalCol
                End If
                If IncludeDescr Then
                    DescrCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    sRightCol = DescrCol
                End If
                If IncludeSupplInv Then
                    SupplInvCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    sRightCol = SupplInvCol
                End If
                If IncludeJobNbr Then
                    JobCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                    sRightCol = JobCol
                End If
                If IncludeDateCol <> "" Then
                    ' The paid, due or promised date column is always last, so NextTab is not
                    ' advanced after it.
                    DatePaidCol = Mid(sColLetter, NextTab, 1)
                    sRightCol = DatePaidCol
                End If
            End If
        End If
        If RptNo = "INVPD" Then
            DateCol = "A"
            IDNoCol = "B"
            NextTab = 3
            If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then
                StatusCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            End If
            If PrintSupplierFlag Then
                SupplNameCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            End If
            QtyCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            ItemAcCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            DescrCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            AmountCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
            sRightCol = AmountCol
            If IncludeJobNbr Then
                JobCol = Mid(sColLetter, NextTab, 1) : NextTab = NextTab + 1
                sRightCol = JobCol
            End If
            If IncludeDateCol <> "" Then
                DatePaidCol = Mid(sColLetter, NextTab, 1)
                sRightCol = DatePaidCol
            End If
        End If
        '********************************************************
        'Code to fill in Suppliers Struct
        If SortBySupplier And SupplierTotalsOnly And SortByTurnover Then
            ' Turnover is kept by the supplier's own subscript, which the sort keys below read.
            ReDim SupplierName(TotSupplSub)
            ' Each supplier's turnover is summed over every row read, before the supplier, job and
            ' currency filters below are applied.
            ReDim SupplierTurnover(TotSupplSub)
            For ArySub = 1 To TotArySub
                SupplSub = ArySupplSub(ArySub)
                SupplierName(SupplSub) = ArySupplName(SupplSub)
                'Turnover
                SupplierTurnover(SupplSub) += AryAmt(ArySub)
            Next ArySub
        End If
        SelectedCurrCode = ""
        ' The currency dialog is offered only when foreign rows exist, the report is sorted by
        ' supplier and conversion to local amounts is off. SelectedCurrCode is cleared first and
        ' is then read by the row filter below.
        If ForeignPurchFound And SortBySupplier And ConvertToLocal = False Then
            SingleCurrency = 0
            FilterCurrency.ShowDialog()
            If Not ExitOkay Then Exit Sub
        Else
            ConvertToLocal = True
        End If
        '==========================================================
        '==========================================================
        ReDim SortArray(MaxArySub)
        ' The key-building loop below adds one SortArray entry for each row that passes the
        ' supplier, job and currency filters. TotSortSub ends as the number of kept rows.
        SortSub = 0
        TotSortSub = 0
        sSortOrder = "A"
        For ArySub = 1 To TotArySub
            SupplSub = ArySupplSub(ArySub)
            '********************************************************
            sXName = Left(ArySupplName(SupplSub), MaxName)
            ' The supplier name is cut or padded to exactly MaxName characters, so every key field
            ' after it starts at a fixed position.
            If Len(sXName) < MaxName Then sXName = sXName & Space(MaxName - Len(sXName))
            '********************************************************
            If AryTBItemSelected(SupplSub) = False Then Continue For

            'Check if we want this job
            If SelectJobs Then
                ' A row whose job code is not found in the job list gets JobSub 0 and is dropped
                ' along with rows for unticked jobs. The search is linear and stops at the first
                ' match.
                sX = AryJob(ArySub)
                JobSub = 0
                For I = 1 To TotINDPJobSub
                    If Indp_JobCode(I) = sX Then
                        JobSub = I
                        Exit For
                    End If
                Next I
                If JobSub = 0 Or Not TBJobSelect(JobSub) Then Continue For
            End If

            '*******************************************
            sCrtForeignCode = AryForeignCode(ArySub)
            ' Without conversion, "ALL" keeps every currency, an empty selection keeps only local
            ' rows and any other code keeps exact matches. Local rows then get the code "  LOC" in
            ' their key. When converting, the code is replaced by blanks so currency does not
            ' split the sort.
            If ForeignPurchFound Then
                Okay = True
                If ConvertToLocal = False Then
                    Okay = False
                    If SelectedCurrCode = "ALL" Then
                        Okay = True
                    ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                        Okay = True
                    ElseIf sCrtForeignCode = SelectedCurrCode Then
                        Okay = True
                    End If
                End If
                If Not Okay Then Continue For
                If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                If ConvertToLocal Then sCrtForeignCode = Space(5)
            Else
                sCrtForeignCode = Space(5)
            End If
            '*******************************************
            sXDate = AryDate(ArySub)
            ' The date used in the key follows the sort choice. The flip routine is chosen by the
            ' Windows date order, and only the first six characters of the result are placed in
            ' the key.
            If SortbyDate Then sXDate = AryDate(ArySub)
            If SortbyDueDate Then sXDate = AryDueDate(ArySub)
            If SortbyPrmDate Then sXDate = AryPrmDate(ArySub)
            If WinDateFormat = "DMY" Then
                FlipDateNZ(sXDate)
            Else
                FlipDateUS(sXDate)
            End If

            ' Supplier invoice numbers are cut to ten characters and left-padded with zeros so
            ' that numeric invoice numbers sort by value. For example, "123" becomes "0000000123",
            ' which sorts before "0000001000".
            sCrtInvSuppInv = Left(ArySupplInv(ArySub), 10)
            Do While Len(sCrtInvSuppInv) < 10
                sCrtInvSuppInv = "0" & sCrtInvSuppInv
            Loop

            ' Only when sInvType is "I" does the item code go into the key. Otherwise that field
            ' is blank, so item keys do not split the rows.
            If sInvType = "I" Then
                sXItemCode = Left(AryItemCode(ArySub), 20)
            Else
                sXItemCode = Space(20)
            End If

            sTxt = Left(AryIDNo(ArySub), 20)
            If Len(sTxt) < 20 Then sTxt = sTxt & Space(20 - Len(sTxt))

            sXJob = Left(AryJob(ArySub), 20)
            If Len(sXJob) < 20 Then sXJob = sXJob & Space(20 - Len(sXJob))

            ' Str puts a leading space before positive numbers and LTrim removes it. The result is
            ' then zero-padded to five digits, so subscript 42 becomes "00042", and only the last
            ' five digits are kept.
            sXSub = Right("00000" & LTrim(Str(ArySub)), 5)

            ' With MaxName = 20 the key is 51 characters long. Because the Mid statement never
            ' lengthens a string, fields written past character 51 are cut short.
            SortLen = MaxName + 31 '(+5 if SortBySupplier = True)
            SortSub = SortSub + 1
            SortArray(SortSub) = Space(SortLen)
            ' In the date-based layouts, characters 1 to 6 hold the date, 7 to 26 the padded
            ' purchase number and 27 to 46 the supplier name. The subscript then fills 47 to 51.
            If SortbyItem Then
                Mid(SortArray(SortSub), 1, 20) = sXItemCode
                Mid(SortArray(SortSub), 21, 6) = sXDate
                Mid(SortArray(SortSub), 27, MaxName) = Left(sXName, MaxName)
            ElseIf SortbyDate Then
                Mid(SortArray(SortSub), 1, 6) = sXDate
                Mid(SortArray(SortSub), 7, 20) = sTxt
                Mid(SortArray(SortSub), 27, MaxName) = Left(sXName, MaxName)
            ElseIf SortbyDueDate Then
                Mid(SortArray(SortSub), 1, 6) = sXDate
                Mid(SortArray(SortSub), 7, 20) = sTxt
                Mid(SortArray(SortSub), 27, MaxName) = Left(sXName, MaxName)
            ElseIf SortbyPrmDate Then
                Mid(SortArray(SortSub), 1, 6) = sXDate
                Mid(SortArray(SortSub), 7, 20) = sTxt
                Mid(SortArray(SortSub), 27, MaxName) = Left(sXName, MaxName)
            ElseIf SortBySupplier Then
                SortLen = SortLen + 5 'Make room for additional data
                ' Turnover is rounded and subtracted from 1000000, so a larger turnover gives a
                ' smaller key and the ascending sort lists the biggest suppliers first. For
                ' example, 1500 gives 998500, padded to "00000000000000998500".
                If SupplierTotalsOnly And SortByTurnover Then
                    sX = ArySupplName(SupplSub)
                    If SupplSub > 0 Then
                        Roundup(SupplierTurnover(SupplSub), 0)
                        sX1 = Left(CStr(1000000 - SupplierTurnover(SupplSub)), 20)
                        Do While Len(sX1) < 20
                            sX1 = "0" & sX1
                        Loop
                    Else
                        sX1 = ""
                    End If
                    sSortOrder = "A"
                    Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                    Mid(SortArray(SortSub), 6, 20) = Left(sX1, 20)
                    Mid(SortArray(SortSub), 26, MaxName) = Left(sXName, MaxName)
                    Mid(SortArray(SortSub), 25 + MaxName + 1, 6) = sXDate
                Else
                    ' With supplier invoices shown, SubSortOption "D" orders each supplier's rows
                    ' by date. Any other value orders them by the zero-padded supplier invoice
                    ' number.
                    If IncludeSupplInv Then
                        If SubSortOption = "D" Then
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), 6, MaxName) = Left(sXName, MaxName)
                            Mid(SortArray(SortSub), 5 + MaxName + 1, 10) = sXDate
                            Mid(SortArray(SortSub), 5 + MaxName + 10 + 1, 15) = Left(sXJob, 15)
                        Else
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), 6, MaxName) = Left(sXName, MaxName)
                            Mid(SortArray(SortSub), 5 + MaxName + 1, 10) = sCrtInvSuppInv
                            Mid(SortArray(SortSub), 5 + MaxName + 10 + 1, 15) = Left(sXJob, 15)
                        End If
                    Else
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, MaxName) = Left(sXName, MaxName)
                        Mid(SortArray(SortSub), 5 + MaxName + 1, 6) = sXDate
                        Mid(SortArray(SortSub), 5 + MaxName + 6 + 1, 20) = Left(sXJob, 20)
                    End If
                End If
            ElseIf SortbyJob Then
                Mid(SortArray(SortSub), 1, 20) = Left(sXJob, 20)
                Mid(SortArray(SortSub), 21, 6) = sXDate
                Mid(SortArray(SortSub), 27, MaxName) = Left(sXName, MaxName)
            End If

            ' The row subscript always goes at characters MaxName + 27 onward, which are the last
            ' five of the key. After sorting, this is the only part of the key that is read back.
            Mid(SortArray(SortSub), MaxName + 26 + 1, 5) = sXSub
            TotSortSub = SortSub
        Next

        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", vbOKCancel, "No entries found")
            Exit Sub
        End If
        ' The keys are sorted ascending from position 1 to TotSortSub, and slot 0 stays out of the
        ' range.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' A single combined workbook is opened once here. With separate output files, a workbook
        ' is opened instead for each supplier at its supplier break.
        If PrintToFile And Not SeparateOutputFiles Then
            GetOutputFileName(ExitOkay, OutputFileType)
            If Not ExitOkay Then Exit Sub
            ExcelFile = True
            ExcelOutputFile = True
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If

        For ArySub = 1 To TotSortSub
            ' The last five characters of each sorted key give back the subscript into the Ary*
            ' arrays. Every later read in this loop uses CrtSub rather than the loop counter.
            CrtSub = Val(Right(SortArray(ArySub), 5))

            SupplSub = ArySupplSub(CrtSub)
            sInvComment = AryComment(CrtSub)
            sCrtDescr = AryItemDescr(CrtSub)
            sCrtInvNo = AryIDNo(CrtSub)
            sCrtDate = AryDate(CrtSub)
            If SortbyDueDate Then sCrtDate = AryDueDate(CrtSub)
            If SortbyPrmDate Then sCrtDate = AryPrmDate(CrtSub)
            sCrtInvSupplName = ArySupplName(SupplSub)
            sCrtInvSuppInv = Left(ArySupplInv(CrtSub), MaxSupplInv)
            ' The heading is drawn only before the first row has been written. If printing is
            ' cancelled at that point, the loop ends.
            If Not SeparateOutputFiles Then
                If Not SomethingPrinted Then
                    If NeedHdg Or NewPage Then DoNewPage()
                End If
                If PrtCancelled Then Exit For
            End If
            ' A demo run stops after 30 lines or worksheet rows. It writes sCeasePrinting to the
            ' sheet or to the print channel and marks the run as cancelled.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Clearwater Then
                If ExcelFile Then
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                Else
                    PrintLine(9, sX)
                End If
                PrtCancelled = True
                Exit For
            End If
            '*********************
            Okay = True
            ' The item code's first character decides its label. A leading space means "Non Item
            ' Sales" with no name, and a leading "=" is removed before display. Any other code is
            ' looked up in the item list for its name when sorting by item.
            If Okay Then
                sCrtSortedItem = AryItemCode(CrtSub)
                If Left(sCrtSortedItem, 1) = " " Then
                    sCrtSortedItem = "Non Item Sales"
                    sCrtItemName = ""
                ElseIf Left(sCrtSortedItem, 1) = "=" Then
                    sCrtSortedItem = Mid(sCrtSortedItem, 2)
                Else
                    If SortbyItem Then
                        For ItemSub = 1 To TotINDPItemSub
                            If Indp_ItemCode(ItemSub) = sCrtSortedItem Then
                                sCrtItemName = Indp_ItemName(ItemSub)
                                Exit For
                            End If
                        Next
                        If FirstItem Then
                            TypeTotal = 0
                            TypeGSTTotal = 0
                            FirstItem = 0
                        End If
                    End If
                End If
                sCrtItemAc = LTrim(AryItemCode(CrtSub))
                sCrtInvJob = AryJob(CrtSub)
                ' An empty job is stored as a single space. It then differs from the empty
                ' sLastJob at the start, so the first job heading is still written, while the
                ' LTrim tests treat it as having no job.
                If sCrtInvJob = "" Then sCrtInvJob = " "

                If SortbyJob And LTrim(sCrtInvJob) <> "" Then
                    For JobSub = 1 To TotINDPJobSub
                        If Indp_JobCode(JobSub) = sCrtInvJob Then
                            sCrtJobName = Indp_JobName(JobSub)
                            Exit For
                        End If
                    Next
                End If
                ' Status codes O, C, OR and Q map to Open, Closed, Order and Quote. Every other
                ' code is labelled "Debit".
                sTrnStatus = ""
                If AryStatus(CrtSub) = "O" Then sTrnStatus = "Open"
                If AryStatus(CrtSub) = "C" Then sTrnStatus = "Closed"
                If AryStatus(CrtSub) = "OR" Then sTrnStatus = "Order"
                If AryStatus(CrtSub) = "Q" Then sTrnStatus = "Quote"
                If sTrnStatus = "" Then sTrnStatus = "Debit"

                If SelectJobs Then
                    ' When jobs are selected and subtotals are on, a change of job first prints
                    ' the previous job's totals. It then writes the new job heading straight to
                    ' the worksheet and clears the running group totals.
                    If IncludeTotalsFlag Then
                        If sCrtInvJob <> sLastJob Then
                            If sLastJob <> "" Then
                                SubGSTTotal = CrtGSTTotal
                                SubTotal = CrtTotal
                                SubLines = CrtLines
                                sTxt = "Job Total"
                                PrintSubTotal()
                            End If

                            If LTrim(sCrtInvJob) <> "" Then
                                sX = "Job:  " & sCrtInvJob & "  " & sCrtJobName
                            Else
                                sX = "No Job allocated"
                            End If

                            XLWS.Cells(XLRow, "A").Value = sX

                            XLRow = XLRow + 1
                            CrtTotal = 0
                            CrtGSTTotal = 0
                            CrtLines = 0
                            sLastJob = sCrtInvJob
                        End If
                    End If
                End If
                If RptNo = "INVPD" Then
                    ' On the detail report, a change of purchase number restarts InvTotal and
                    ' InvLines, which count the lines that belong to the current purchase.
                    If sCrtInvNo <> sLastInvNo Then
                        If sLastInvNo <> "" Then
                            If InvLines > 1 Then
                                SubTotal = InvTotal
                                SubLines = InvLines
                                sTxt = ""
                            End If
                        End If
                        InvTotal = 0
                        InvLines = 0
                    End If
                    sLastInvNo = sCrtInvNo
                End If
                '***********************
                If SortbyDate Or SortbyDueDate Or SortbyPrmDate Then
                    ' The month is taken from characters 4 and 5 of the date, which expects a
                    ' day-first layout such as dd/mm/yyyy. At each month change the previous
                    ' month's total is printed. For example, "03" gives Val 3 and the label
                    ' Months(3) followed by " Total".
                    sCrtMonth = Mid(sCrtDate, 4, 2)
                    If IncludeTotalsFlag Then
                        If sCrtMonth <> sLastMonth Then
                            If sLastMonth <> "" Then
                                SubGSTTotal = CrtGSTTotal
                                SubTotal = CrtTotal
                                SubLines = 2
                                sTxt = "Total"
                                If sLastMonth <> "" Then sTxt = Months(Val(sLastMonth)) & " Total"
                                PrintSubTotal()
                            End If
                            CrtTotal = 0.0
                            CrtGSTTotal = 0.0
                            CrtLines = 0
                        End If
                    End If
                    sLastMonth = sCrtMonth
                End If
                '********************************
                If SortbyItem Then
                    ' An item sort prints an item total at each change of item and then writes an
                    ' item heading row with the code and name.
                    If IncludeTotalsFlag Then
                        If sCrtSortedItem <> sLastItemNbr Then
                            If sLastItemNbr <> "" Then
                                SubGSTTotal = CrtGSTTotal
                                SubTotal = CrtTotal
                                SubLines = CrtLines
                                sTxt = "Item Total"
                                PrintSubTotal()
                            End If
                            If ExcelFile Then
                                XLWS.Cells(XLRow, "A").Value = sCrtSortedItem & "  " & sCrtItemName
                                XLRow = XLRow + 1
                            End If
                            CrtTotal = 0.0
                            CrtGSTTotal = 0
                            CrtLines = 0
                            sLastItemNbr = sCrtSortedItem
                        End If
                    End If
                End If
                If SortBySupplier Then

                    If IncludeTotalsFlag Then
                        If sCrtInvSupplName <> sLastName Then
                            If sLastName <> "" Then
                                SubGSTTotal = CrtGSTTotal
                                SubTotal = CrtTotal
                                SubLines = CrtLines
                                sTxt = "Supplier Total"
                                PrintSubTotal()
                                ' In separate-file mode each supplier break ends the previous
                                ' supplier's workbook. Any existing file of that name is deleted,
                                ' the workbook is closed under that path and, if requested,
                                ' emailed. A "CANCEL" left in sX after EmailFile ends the whole
                                ' report.
                                If SeparateOutputFiles Then
                                    If OutputFilePath <> "" And OutputFileName <> "" Then
                                        If My.Computer.FileSystem.FileExists(OutputFilePath & OutputFileName) Then Kill(OutputFilePath & OutputFileName)
                                        CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)
                                        If EmailTheFile Then
                                            EmailFile()
                                            If sX = "CANCEL" Then
                                                OutputFileType = ""
                                                MainWrapup()
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' A new workbook is opened for the incoming supplier, with paging
                            ' reset and a fresh heading. Setting sLastName here means the
                            ' supplier-name row further down is not written again in this mode.
                            If SeparateOutputFiles Then
                                SetupOutPutFileName()
                                OpenExcelFile(XLAPP, XLWB, XLWS, "P")
                                XLRow = 1
                                ExcelFile = True
                                NewPage = True
                                NeedHdg = True
                                PageNbr = 0
                                ShowPrtDialog = False
                                DoNewPage()
                                CrtTotal = 0
                                CrtGSTTotal = 0
                                CrtLines = 0
                                sLastName = sCrtInvSupplName
                            End If
                        End If
                    End If

                    ' Within a supplier sort without conversion, rows are also grouped by
                    ' currency. A blank code is shown as "LOCAL". Any other code takes its text
                    ' from the currency list, and keeps the previous text when the code is not in
                    ' the list.
                    If ForeignPurchFound And Not ConvertToLocal Then
                        If AryForeignCode(CrtSub) = "" Then
                            sCrtForeignCode = "LOCAL"
                            sCurrencyText = "Local Currency"
                        Else
                            sCrtForeignCode = AryForeignCode(CrtSub)
                            For J = 1 To TotCurrencySub
                                If CurrencyCode(J) = sCrtForeignCode Then
                                    sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                                    Exit For
                                End If
                            Next J
                        End If
                        ' A currency change prints the previous currency's total, flagged with
                        ' sTotalType "FC". It then writes the new currency as a bold dark-blue
                        ' heading and clears the foreign running totals.
                        If sCrtForeignCode <> sLastCurrencyCode Then
                            If sLastCurrencyCode <> "" Then
                                SubGSTTotal = ForeignGSTTotal
                                SubTotal = ForeignTotal
                                sTxt = "Total " & sLastCurrencyText
                                sTotalType = "FC"
                                PrintSubTotal()
                            End If
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                            XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.DarkBlue)
                            XLWS.Cells(XLRow, "A").Value = sCurrencyText
                            XLRow = XLRow + 1
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                            ForeignGSTTotal = 0.0
                            ForeignTotal = 0.0
                            ForeignTotUnits = 0
                        End If
                        sLastCurrencyCode = sCrtForeignCode
                        sLastCurrencyText = sCurrencyText
                    End If

                    ' This writes the supplier-name row whenever the supplier changes and no
                    ' earlier branch has already updated sLastName. With supplier totals only,
                    ' XLRow is not advanced, so the next write lands on the same row as the name.
                    If sCrtInvSupplName <> sLastName Then
                        XLWS.Cells(XLRow, "A").Value = sCrtInvSupplName
                        If Not SupplierTotalsOnly Then XLRow = XLRow + 1
                        CrtTotal = 0
                        CrtGSTTotal = 0
                        CrtLines = 0
                        sLastName = sCrtInvSupplName
                    End If
                End If
                '*************
                If SortbyJob And Not SelectJobs Then
                    ' This job break runs only when jobs were not selected, because the SelectJobs
                    ' branch above already handles job changes.
                    If IncludeTotalsFlag Then
                        If sCrtInvJob <> sLastJob Then
                            If sLastJob <> "" Then
                                SubGSTTotal = CrtGSTTotal
                                SubTotal = CrtTotal
                                SubLines = CrtLines
                                sTxt = "Job Total"
                                PrintSubTotal()
                            End If
                            If LTrim(sCrtInvJob) <> "" Then
                                sX = "Job:  " & sCrtInvJob & "  " & sCrtJobName
                            Else
                                sX = "No Job allocated"
                            End If

                            XLWS.Cells(XLRow, "A").Value = sX
                            XLRow = XLRow + 1
                            CrtTotal = 0
                            CrtGSTTotal = 0
                            CrtLines = 0
                            sLastJob = sCrtInvJob
                        End If
                    End If
                End If
                'Print the Details Line
                '**********************

                If AryQty(CrtSub) <> 0 Then
                    ' A quantity of zero prints as blank. When DecimalsForQty is 0, the value -1
                    ' is passed as the decimals argument instead.
                    FmtStr = AryQty(CrtSub)
                    If DecimalsForQty = 0 Then
                        N = -1
                    Else
                        N = DecimalsForQty
                    End If
                    FmtLen = 6
                    PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtQty = FmtStr
                Else
                    sCrtQty = ""
                End If

                ' This branch and the foreign branch below are exact opposites, so each row is
                ' formatted exactly once. Local figures are used for rows with no currency code or
                ' when converting.
                If AryForeignCode(CrtSub) = "" Or ConvertToLocal Then
                    FmtStr = AryCrtBal(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sInvCrtBal = FmtStr
                    ' On the summary report, unless sorted by job, the line amount and GST are
                    ' replaced by the purchase's totals, so each summary line shows the whole
                    ' purchase.
                    If RptNo = "INVPS" And Not SortbyJob Then
                        AryAmt(CrtSub) = AryTotalExcltot(CrtSub)
                        AryGSTAmount(CrtSub) = AryTotalGSTTot(CrtSub)
                    End If
                    If RptNo = "INVPD" Then
                        If AryGSTCode(CrtSub) <> "" And AryGSTCode(CrtSub) <> "X" Then
                            TrnTaxCode = AryGSTCode(CrtSub)
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                            AryGSTAmount(CrtSub) = AryAmt(CrtSub) * (XTaxRate / 100)
                            Roundup(AryGSTAmount(CrtSub), 2)
                        End If
                    End If
                    FmtStr = AryAmt(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtInvAmt = FmtStr

                    FmtStr = AryGSTAmount(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sGSTTot = FmtStr
                    TotV = AryAmt(CrtSub) + AryGSTAmount(CrtSub)
                    FmtStr = CStr(TotV)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sTotalTot = FmtStr
                End If

                If AryForeignCode(CrtSub) <> "" And Not ConvertToLocal Then
                    FmtStr = AryForeignBalance(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sInvCrtBal = FmtStr
                    ' The foreign branch follows the same steps as the local one, but uses the
                    ' foreign excluding, GST and balance arrays.
                    If RptNo = "INVPS" And Not SortbyJob Then
                        AryForeignExclAmt(CrtSub) = AryTotalForeignExcltot(CrtSub)
                        AryForeignGST(CrtSub) = AryTotalForeignGSTTot(CrtSub)
                    End If
                    If RptNo = "INVPD" Then
                        If AryGSTCode(CrtSub) <> "" And AryGSTCode(CrtSub) <> "X" Then
                            TrnTaxCode = AryGSTCode(CrtSub)
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                            AryForeignGST(CrtSub) = AryForeignExclAmt(CrtSub) * (XTaxRate / 100)
                            Roundup(AryForeignGST(CrtSub), 2)
                        End If
                    End If
                    FmtStr = AryForeignExclAmt(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtInvAmt = FmtStr

                    FmtStr = AryForeignGST(CrtSub)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sGSTTot = FmtStr

                    TotV = AryForeignExclAmt(CrtSub) + AryForeignGST(CrtSub)
                    FmtStr = CStr(TotV)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sTotalTot = FmtStr
                End If

                ' The extra date column shows the paid date for "DP", the due date for "DD", the
                ' promised date for "PD" and the sorted date for "ID".
                If IncludeDateCol = "DP" Then sInvDateCol = AryDatePaid(CrtSub)
                If IncludeDateCol = "DD" Then sInvDateCol = AryDueDate(CrtSub)
                If IncludeDateCol = "PD" Then sInvDateCol = AryPrmDate(CrtSub)
                If IncludeDateCol = "ID" Then sInvDateCol = sCrtDate

                If RptNo = "INVPS" Then
                    ' A supplier-totals-only run writes no detail lines. The leading apostrophe
                    ' stops Excel from turning dates and purchase numbers into values of its own.
                    If Not SupplierTotalsOnly Then
                        XLWS.Cells(XLRow, DateCol).Value = "'" & DateValue(sCrtDate)
                        XLWS.Cells(XLRow, IDNoCol).Value = "'" & sCrtInvNo
                        If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then XLWS.Cells(XLRow, StatusCol).Value = sTrnStatus
                        If IncludeDescr Then XLWS.Cells(XLRow, DescrCol).Value = "'" & sCrtDescr
                        XLWS.Cells(XLRow, AmountCol).Value = sCrtInvAmt
                        If IncludeGSTCol Then
                            XLWS.Cells(XLRow, GSTCol).Value = sGSTTot
                            XLWS.Cells(XLRow, TotalCol).Value = sTotalTot
                        End If

                        If PrintSupplierFlag Then XLWS.Cells(XLRow, SupplNameCol).Value = sCrtInvSupplName

                        If IncludeSupplInv Then XLWS.Cells(XLRow, SupplInvCol).Value = Left(sCrtInvSuppInv, 12)
                        If IncludeJobNbr Then XLWS.Cells(XLRow, JobCol).Value = sCrtInvJob
                        If IncludeDateCol <> "" Then XLWS.Cells(XLRow, DatePaidCol).Value = "'" & sInvDateCol
                        XLRow = XLRow + 1
                    End If
                End If

                ' Detail lines are always written. Their quantity, item or account, and
                ' description columns are always present.
                If RptNo = "INVPD" Then
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                    XLWS.Cells(XLRow, IDNoCol).Value = "'" & sCrtInvNo
                    If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then XLWS.Cells(XLRow, StatusCol).Value = sTrnStatus
                    If PrintSupplierFlag Then XLWS.Cells(XLRow, SupplNameCol).Value = sCrtInvSupplName
                    XLWS.Cells(XLRow, QtyCol).Value = sCrtQty
                    XLWS.Cells(XLRow, ItemAcCol).Value = sCrtItemAc
                    XLWS.Cells(XLRow, DescrCol).Value = sCrtDescr
                    XLWS.Cells(XLRow, AmountCol).Value = sCrtInvAmt
                    If IncludeJobNbr Then XLWS.Cells(XLRow, JobCol).Value = sCrtInvJob
                    If IncludeDateCol <> "" Then XLWS.Cells(XLRow, DatePaidCol).Value = "'" & sInvDateCol
                    XLRow = XLRow + 1
                End If
                '========================
                LastSupplSub = SupplSub
                ' SomethingPrinted being set stops further heading calls at the top of the loop.
                ' TotLines feeds the demo line limit.
                SomethingPrinted = True
                TotLines = TotLines + 1
                NbrItems = NbrItems + 1
                '***************
                InvTotal = InvTotal + AryAmt(CrtSub)
                ' InvTotal always adds the local amount, whatever the row's currency.
                InvLines = InvLines + 1
                '*************
                CrtLines = CrtLines + 1
                ' The group and currency totals add foreign amounts for foreign rows when not
                ' converting. TypeTotal and the grand totals always add the local AryAmt and
                ' AryGSTAmount.
                If AryForeignCode(CrtSub) = "" Or ConvertToLocal Then

                    CrtTotal = CrtTotal + AryAmt(CrtSub)
                    CrtGSTTotal = CrtGSTTotal + AryGSTAmount(CrtSub)

                    ForeignTotal = ForeignTotal + AryAmt(CrtSub)
                    ForeignGSTTotal = ForeignGSTTotal + AryGSTAmount(CrtSub)

                Else
                    CrtTotal = CrtTotal + AryForeignExclAmt(CrtSub)
                    CrtGSTTotal = CrtGSTTotal + AryForeignGST(CrtSub)

                    ForeignTotal = ForeignTotal + AryForeignExclAmt(CrtSub)
                    ForeignGSTTotal = ForeignGSTTotal + AryForeignGST(CrtSub)
                End If
                TypeTotal += AryAmt(CrtSub)
                TypeGSTTotal += AryGSTAmount(CrtSub)

                GTAmount += AryAmt(CrtSub)
                GTGSTTot += AryGSTAmount(CrtSub)
            End If
        Next ArySub

        ' After the loop, the last open group never reached a break, so its subtotal is printed
        ' here, followed by the last currency total when currencies were grouped.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If IncludeTotalsFlag Then
                    If SortbyItem Then
                        SubGSTTotal = CrtGSTTotal
                        SubTotal = CrtTotal
                        SubLines = CrtLines
                        sTxt = "Item Total"
                        PrintSubTotal()
                    Else
                        SubGSTTotal = CrtGSTTotal
                        SubTotal = CrtTotal
                        SubLines = 2
                        If SortbyDate Or SortbyDueDate Or SortbyPrmDate Then
                            sTxt = "Total"
                            If sLastMonth <> "" Then sTxt = Months(Val(sLastMonth)) & " Total"
                        End If
                        If SortBySupplier Then sTxt = "Suppler Total"
                        If SortbyJob Then sTxt = "Job Total"
                        PrintSubTotal()
                        If sLastCurrencyCode <> "" Then
                            SubGSTTotal = ForeignGSTTotal
                            SubTotal = ForeignTotal
                            sTxt = "Total " & sLastCurrencyText
                            sTotalType = "FC"
                            PrintSubTotal()
                        End If
                    End If
                End If
                ' Separate-file runs jump past the grand total and the report basis line, which
                ' belong only to the single combined workbook.
                If SeparateOutputFiles Then GoTo Separate

                '*********************************
                If NbrSuppliers > 1 And ConvertToLocal Then
                    ' A grand total is printed only when more than one supplier was selected and
                    ' amounts are local, since GTAmount adds local amounts only. The "Grand Total"
                    ' label is written on the detail report, or on the summary when its supplier
                    ' or status column is shown.
                    PrintExcelTotalLines()
                    HdgText = "Grand Total"
                    TextPrinted = False
                    If RptNo = "INVPD" Then
                        TextPrinted = True
                    Else
                        If PrintSupplierFlag Then TextPrinted = True
                        If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then TextPrinted = True
                    End If
                    If TextPrinted Then XLWS.Cells(XLRow, "A").Value = HdgText
                    FmtStr = GTAmount
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sExclTot = FmtStr

                    If RptNo = "INVPS" And IncludeGSTCol Then
                        FmtStr = GTGSTTot
                        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sGSTTot = FmtStr
                        FmtStr = GTAmount + GTGSTTot
                        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sTotalTot = FmtStr
                    End If

                    XLWS.Cells(XLRow, AmountCol).Value = sExclTot
                    ' The grand total cells are shaded with the colour made from RGBC1, RGBC2 and
                    ' RGBC3. GST and total cells are included only on a summary report that has
                    ' the GST column.
                    XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, AmountCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

                    If RptNo = "INVPS" And IncludeGSTCol Then
                        XLWS.Cells(XLRow, GSTCol).Value = sGSTTot
                        XLWS.Cells(XLRow, TotalCol).Value = sTotalTot
                        XLWS.Range(XLWS.Cells(XLRow, GSTCol), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                    End If

                    XLRow = XLRow + 1

                End If

                '**************
                HdgText = "Report basis: "
                ' The basis line is put together from the filters. For example, paid purchases
                ' with status "I" sorted by date give "Report basis: Paid Invoices, Sorted by
                ' Date".
                If PaidPurchasesFlag = "" And InvStatusFlag <> "ALL" Then HdgText = HdgText & "All "
                If PaidPurchasesFlag = "P" Then HdgText = HdgText & "Paid "
                If PaidPurchasesFlag = "U" Then HdgText = HdgText & "Unpaid "
                If InvStatusFlag = "ALL" Then HdgText = HdgText & "All Purchase Types"
                If InvStatusFlag = "I" Then HdgText = HdgText & "Invoices"
                If InvStatusFlag = "B" Then HdgText = HdgText & "Invoices and Orders"
                If InvStatusFlag = "OR" Then HdgText = HdgText & "Orders"
                If InvStatusFlag = "Q" Then HdgText = HdgText & "Quotes"
                If SortbyItem Then sX = "Item"
                If SortbyDate Then sX = "Date"
                If SortbyDueDate Then sX = "Due Date"
                If SortbyPrmDate Then sX = "Promised Date"
                If SortBySupplier Then
                    sX = "Supplier"
                    If SortByTurnover Then sX = sX & " Value"
                End If
                If SortbyJob Then sX = "Job"
                HdgText = HdgText & ", Sorted by " & sX

                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = HdgText
                XLRow = XLRow + 1
' Separate-file runs jump to this label from the GoTo above, skipping the combined workbook's
' totals and notes.
Separate:
            End If
        Else
            ' This message is reached when printing was cancelled, including when the demo line
            ' limit was hit.
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
        End If

        ' A single combined workbook is finished by MainWrapup. With separate files, the last
        ' supplier's workbook has not yet been closed by a break, so it is closed and emailed
        ' here, followed by a message giving the FilesSent count.
        If Not SeparateOutputFiles Then
            MainWrapup()
            Exit Sub
        Else  'We have print to Files
            If FileExists(OutputFilePath & OutputFileName, GotError) Then Kill(OutputFilePath & OutputFileName)
            CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)
            If EmailTheFile Then
                sLastName = sCrtInvSupplName
                EmailFile()
                sTxt = FilesSent & " files have now been emailed"
                iMsgR = MsgBox(sTxt, vbOKOnly, "Files Emailed")
            End If
        End If

    End Sub
End Module
