' Builds an Excel component-usage report from item sales. For each sale line whose item has a bill
' of materials, it queries the AccountRight API for that item and walks its components up to four
' levels deep, recording one row per item or component in the shared Rpt arrays.
' INVUSEReportModule drives the run: it gets a date range, loads items, customers and sale lines,
' then calls ReadItemDetails for the sold item and for each queued component level by level. It
' then sorts the rows and writes them to a worksheet, followed by a per-component summary.
' ReadItemDetails takes its inputs from state the caller sets first (sCrtUID, Level, Salesub,
' PrimaryQtyReqd, CompNbrRequiredPerItem, BuiltItemCode, BuiltItemUID) and hands each item's
' components back through the NextLevel arrays.
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory

Module ReportINVUSAGE

    Dim ArySaleDate() As String
    Dim ArySaleRef() As String
    Dim ArySaleMemo() As String
    Dim ArySaleItemSub() As Int16
    Dim ArySaleQtyRequired() As Int32
    Dim ArySaleIsBuiltItem() As Int16
    Dim ArySaleIsComponent() As Int16
    Dim ArySaleSelected() As Int16
    ''' <summary>
    ''' TotCompUsedSub counts entries in the AryCompUsed arrays, which are 1-based with index 0
    ''' unused; MaxCompUsedSub is their current upper bound, grown in steps of 100.
    ''' </summary>
    Dim TotCompUsedSub, MaxCompUsedSub As Int16
    ''' <summary>
    ''' Parallel arrays sharing one index, one entry per component code found in the report rows;
    ''' the summary section is written from these totals.
    ''' </summary>
    Dim AryCompUsedCode() As String
    Dim AryCompUsedName() As String
    Dim AryCompUsedByItem() As Single
    Dim AryCompUsedQtyOnHand() As Single
    Dim AryCompUsedQtyOnOrder() As Single
    Dim AryCompUsedQtyAvailable() As Single
    Dim AryCompUsedRequired() As Single
    ''' <summary>
    ''' Entry count and upper bound of the second dimension of the NextLevel arrays; ReadItemDetails
    ''' grows that dimension in steps of 200.
    ''' </summary>
    Dim TotNextLevelSub, MaxNextLevelSub As Int16
    ''' <summary>
    ''' Queue of components still to be read, indexed (level, entry). ReadItemDetails appends an
    ''' item's bill-of-materials lines at row Level + 1, and the main routine reads them back at
    ''' that level. All six arrays share one entry counter across levels, so entries for different
    ''' levels sit at different entry indexes.
    ''' </summary>
    Dim NextLevelItemCode(,) As String
    Dim NextLevelItemUID(,) As String
    Dim NextLevelBuiltCode(,) As String
    Dim NextLevelBuiltUID(,) As String
    Dim NextLevelRequiredPerItem(,) As String
    Dim NextLevelLastNbrItems(,) As String
    Dim BuiltItemSold As Int16
    Dim FoundLevel As Int16
    ''' <summary>
    ''' Set once the matching heading block has been written, so each heading appears only once per
    ''' run; both are reset to 0 at the start of INVUSEReportModule.
    ''' </summary>
    Dim HeadingSet1Printed As Int16
    Dim HeadingSet2Printed As Int16
    ''' <summary>
    ''' Line count read from the newest queue entry, which tells the main loop how many entries to
    ''' step back over.
    ''' </summary>
    Dim LastNbrItems As Int16
    Dim RequiredThisItem As Int16
    ''' <summary>
    ''' Carry the sort codes of the most recent level-1 and level-2 rows between ReadItemDetails
    ''' calls, so deeper rows inherit their ancestors' codes.
    ''' </summary>
    Dim SortCode1 As String
    Dim SortCode2 As String
    Dim SortCode3 As String
    Dim SortCode4 As String
    Dim sItemUID As String
    ''' <summary>
    ''' Column letters are assigned in INVUSEReportModule before any heading or row is written; some
    ''' share a letter, because the detail and summary sections reuse columns G and I.
    ''' </summary>
    Dim CompUsedCol, POrderCol As String
    Dim SOrderCol As String
    Dim AvailableCol As String
    Dim PerBuiltCol As String
    Dim QtyReqdCol As String
    Dim CompRequireCol As String
    Dim CompOrderCol As String

    ''' <summary>
    ''' Runs the whole report. It exits early without output when the date dialog is cancelled, no
    ''' items or sale lines are loaded, no sold item has a bill of materials, or no output file is
    ''' chosen. Only the date-dialog, no-items and final exits call MainWrapup; the other early
    ''' exits leave directly.
    ''' </summary>
    Public Sub INVUSEReportModule(ByRef RptNo As Object)
        Dim DoRound As Boolean

        ' Resets the shared report state so that a second run in the same session starts from
        ' empty counters and flags.
        GroupNameLen = 25
        HeadingSet1Printed = 0
        HeadingSet2Printed = 0
        LastBuiltItemNbr = 0
        LongestItemCode = 0
        LongestItemName = 0
        NbrBuiltItems = 0
        NbrWdth = 9
        NewPage = 0
        NeedHdg = True
        NoMore = False
        PrimaryItemsPrinted = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        SelectedList = 0
        ShowPrtDialog = True  'make false for debugging
        SomethingPrinted = 0
        TotLines = 0
        RptItemCodeLen = 15
        RptItemNameLen = 25
        sLastGroup = "Initial"
        sLastItemCode = ""
        sLastOrder = ""
        sSumType = ""
        'subscripts
        ItemSub = 0
        TotRptSub = 0
        TotSortSub = 0
        TotTBItems = 0
        TotNextLevelSub = 0
        MaxNextLevelSub = 0

        ' Each pass discards the previous ReDim, so the arrays end up sized (4, 0); the first
        ' dimension is indexed by level 1 to 4.
        For N = 1 To 4
            ReDim NextLevelItemCode(N, MaxNextLevelSub)
            ReDim NextLevelItemUID(N, MaxNextLevelSub)
            ReDim NextLevelBuiltCode(N, MaxNextLevelSub)
            ReDim NextLevelBuiltUID(N, MaxNextLevelSub)
            ReDim NextLevelRequiredPerItem(N, MaxNextLevelSub)
            ReDim NextLevelLastNbrItems(N, MaxNextLevelSub)
        Next

        ' DatefromKeys picks which date dialog is shown. Both dialogs expose the same From, To and
        ' financial-year values, and ExitOkay False means the user cancelled.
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
        End If

        'need to set up the Dates for SQL and ODBC
        'this makes the sFromDate = earliest date and sToDate = sTo date
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        'this makes the sFromDate = sToDate and sToDate = earliest date 
        'to sort the data in reverse date order
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        If Not ExitOkay Then Exit Sub        '* Here if all inputs reset on User-defined dates

        SplitComponents = True

        ' The item list is read only once per session. The read is retried while it reports a
        ' timeout, and is abandoned if the user presses Escape or the read clears ExitOkay.
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If
        If TotItemSub = 0 Then

            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Items for report")
            MainWrapup()
            Exit Sub
        Else
            ' Customers are loaded once and kept for later runs; ReadSimpleSaleItemInvoice then
            ' fills the Smpl arrays with one row per sale line, counted by TotSimpleSub.
            If Not CustLoadedByID Then ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            ReadSimpleSaleItemInvoice()

            If TotSimpleSub = 0 Then
                sTxt = "No Item sale records found "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                Exit Sub
            End If

            ' Report rows are 1-based; MaxRptSub starts at 0, so the first row written by
            ' ReadItemDetails triggers IncreaseRPTArrays.
            TotRptSub = 0
            MaxRptSub = 0
            ReDim RptOrderRef(MaxRptSub)
            ReDim RptItemCode(MaxRptSub)
            ReDim RptItemSub(MaxRptSub)
            ReDim RptIsPrimaryItem(MaxRptSub)
            ReDim RptPrimaryItemSub(MaxRptSub)
            ReDim RptIsBuiltItem(MaxRptSub)
            ReDim RptIsComponent(MaxRptSub)
            ReDim RptPurchaseOrders(MaxRptSub)
            ReDim RptSaleOrders(MaxRptSub)
            ReDim RptQtyOnHand(MaxRptSub)
            ReDim RptQtyRequired(MaxRptSub)
            ReDim RptQtyNeededPerItem(MaxRptSub)
            ReDim RptQtySold(MaxRptSub)
            ReDim RptLevel(MaxRptSub)
            ReDim RptLevel1Code(MaxRptSub)
            ReDim RptLevel2Code(MaxRptSub)
            ReDim RptLevel3Code(MaxRptSub)
            ReDim RptLevel4Code(MaxRptSub)
            ReDim RptBuiltItemNbr(MaxRptSub)
            ReDim RptBuiltItemCode(MaxRptSub)
            ReDim RptBuiltItemUID(MaxRptSub)
            ReDim RptHasAttachedComps(MaxRptSub)
            ReDim RptSortCode1(MaxRptSub)
            ReDim RptSortCode2(MaxRptSub)
            ReDim RptSortCode3(MaxRptSub)
            ReDim RptSortCode4(MaxRptSub)


            ' One pass per sale line. The values set here are the inputs ReadItemDetails reads:
            ' the item's UID, the sale reference, the line's quantity via Salesub, and
            ' PrimaryQtyReqd. PrimaryQtyReqd is the item's committed quantity, not the quantity on
            ' the sale line.
            For Salesub = 1 To TotSimpleSub
                Okay = False
                PrimaryItemSub = 0
                InvItemSub = SmplItemSub(Salesub)
                PrimaryQtyReqd = InvItemQtyCommitted(InvItemSub)
                sCrtItemCode = InvItemCode(InvItemSub)
                sCrtUID = InvItemUID(InvItemSub)
                PrimaryItemUID = InvItemUID(InvItemSub)
                sCrtRef = SmplRef(Salesub)
                sCrtDate = SmplDate(Salesub)
                BuiltItemCode = ""
                BuiltItemUID = ""
                CompNbrRequiredPerItem = 1
                Level = 1
                'bm items
                TotNextLevelSub = 0
                MaxNextLevelSub = 0


                For N = 1 To 4
                    ReDim NextLevelItemCode(N, MaxNextLevelSub)
                    ReDim NextLevelItemUID(N, MaxNextLevelSub)
                    ReDim NextLevelBuiltCode(N, MaxNextLevelSub)
                    ReDim NextLevelBuiltUID(N, MaxNextLevelSub)
                    ReDim NextLevelRequiredPerItem(N, MaxNextLevelSub)
                    ReDim NextLevelLastNbrItems(N, MaxNextLevelSub)
                Next

                ' Level 1 reads the sold item itself. If it has no bill of materials, no row is
                ' added and ThisItemIsBuilt stays False, so plain items drop out here.
                ReadItemDetails()
                If ThisItemIsBuilt Then
                    Level = 2
                    ' Walks levels 2 to 4. Each queue entry holds its parent's bill-of-materials
                    ' line count, so the count is read off the newest entry and that many entries
                    ' are stepped back over. For example, with TotNextLevelSub 5 and a count of 3,
                    ' CrtSub visits 3, 4 and 5.
                    Do
                        LastNbrItems = NextLevelLastNbrItems(Level, TotNextLevelSub)
                        If LastNbrItems > 0 Then
                            'print items
                            CrtSub = TotNextLevelSub - LastNbrItems
                            For CompSub = 1 To LastNbrItems
                                CrtSub += 1
                                'copy a component item to current item
                                sCrtItemCode = NextLevelItemCode(Level, CrtSub)
                                sCrtUID = NextLevelItemUID(Level, CrtSub)
                                BuiltItemCode = NextLevelBuiltCode(Level, CrtSub)
                                BuiltItemUID = NextLevelBuiltUID(Level, CrtSub)
                                CompNbrRequiredPerItem = NextLevelRequiredPerItem(Level, CrtSub)
                                ReadItemDetails()
                            Next
                        End If
                        Level += 1
                    Loop While Level <= 4
                End If
            Next
            ' Reached when no sold item had a bill of materials, since only built items add rows
            ' at level 1.
            If TotRptSub = 0 Then
                sTxt = "Unable to find built items in Sale invoices"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                Exit Sub
            End If

            'now add to array for usage report
            TotCompUsedSub = 0
            MaxCompUsedSub = 0
            ReDim AryCompUsedCode(MaxCompUsedSub)
            ReDim AryCompUsedName(MaxCompUsedSub)
            ReDim AryCompUsedByItem(MaxCompUsedSub)
            ReDim AryCompUsedQtyOnHand(MaxCompUsedSub)
            ReDim AryCompUsedQtyOnOrder(MaxCompUsedSub)
            ReDim AryCompUsedQtyAvailable(MaxCompUsedSub)
            ReDim AryCompUsedRequired(MaxCompUsedSub)
            For RptSub = 1 To TotRptSub
                If RptIsPrimaryItem(RptSub) Then Continue For
                sX = RptItemCode(RptSub)
                CompSub = 0
                For I = 1 To TotCompUsedSub
                    If AryCompUsedName(I) = sX Then
                        CompSub = I
                        Exit For
                    End If
                Next
                If CompSub = 0 Then
                    'zero not found - need to add to array
                    TotCompUsedSub += 1
                    If TotCompUsedSub > MaxCompUsedSub Then
                        MaxCompUsedSub += 100
                        'allocate more space for item arrays
                        ReDim Preserve AryCompUsedCode(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedName(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedByItem(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedQtyOnHand(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedQtyOnOrder(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedQtyAvailable(MaxCompUsedSub)
                        ReDim Preserve AryCompUsedRequired(MaxCompUsedSub)
                    End If
                    AryCompUsedCode(TotCompUsedSub) = RptItemCode(RptSub)
                    'now find the name for this item
                    For ItemSubInAry = 1 To TotItemSubInAry
                        If AryItemCode(ItemSubInAry) = RptItemCode(RptSub) Then
                            AryCompUsedName(TotCompUsedSub) = AryItemName(ItemSubInAry)
                        End If
                    Next
                End If
            Next
            'weeds out duplicate items
            For CompSub = 1 To TotCompUsedSub
                sX = AryCompUsedCode(CompSub)
                For J = CompSub + 1 To TotCompUsedSub
                    If AryCompUsedCode(J) = sX Then
                        AryCompUsedCode(J) = ""
                    End If
                Next
            Next
            DoRound = False
            BodyFont = 9
            ' PTLines and LSLines override the line counts when set. Otherwise BodyFont is fixed
            ' at 9 just above, so portrait gets 66 lines and landscape 48.
            If PTLines > 0 Then
                'use user-inputted values
                PtrtLines = PTLines
                LscpLines = LSLines
            Else
                'these stuff just to for the PTLines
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

            ' The report is landscape, so RptLines takes the landscape line count.
            RptLines = LscpLines
            PrnOrient = Excel.XlPageOrientation.xlLandscape
            sX = "ABCDEFGHIJKLMNO"
            ItemCodeCol = "A"

            NextCol = 2
            ItemNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
            SalesCol = Mid(sX, NextCol, 1)
            NextCol += 1
            CompUsedCol = Mid(sX, NextCol, 1)
            NextCol += 1
            OrderCol = Mid(sX, NextCol, 1)
            NextCol += 1
            OnHandCol = Mid(sX, NextCol, 1)
            NextCol += 1
            PerBuiltCol = Mid(sX, NextCol, 1)
            NextCol += 1
            CompRequireCol = PerBuiltCol
            AvailableCol = Mid(sX, NextCol, 1)
            NextCol += 1
            QtyReqdCol = Mid(sX, NextCol, 1)
            NextCol += 1
            CompOrderCol = QtyReqdCol
            sRightCol = QtyReqdCol
            OutputFileType = "EXCEL"
            ' When ExitOkay comes back False, the run ends below without writing anything.
            GetOutputFileName(ExitOkay, OutputFileType)

            'Report Loop Starts
            If ExitOkay Then
                PrintToPrinter = 0
                PrintToFile = -1
                ExcelFile = -1
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            ' Opens the workbook and sheet into XLAPP, XLWB and XLWS, which every later cell write
            ' uses; rows start at 1.
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = -1
            ShowPrtDialog = False
            SortSub = 0
            ' Each sort key is 105 characters: four 25-character sort codes at positions 1, 26, 51
            ' and 76, then the report row number zero-padded to five digits at 101. Row 7 becomes
            ' 00007, which Val(Right(key, 5)) turns back into 7 after sorting.
            SortLen = 105
            ReDim SortArray(TotRptSub)
            N = 0

            For RptSub = 1 To TotRptSub
                'copy dynamic code to report code
                CrtLevel = RptLevel(RptSub)
                ' A primary row keys on its own code with the lower three fields blank, so it
                ' groups with its components, whose first sort code is that same code.
                If CrtLevel = 1 Then
                    RptSortCode1(RptSub) = RptItemCode(RptSub)
                    RptSortCode2(RptSub) = ""
                    RptSortCode3(RptSub) = ""
                    RptSortCode4(RptSub) = ""
                Else

                    RptSortCode1(RptSub) = RptSortCode1(RptSub)
                    RptSortCode2(RptSub) = RptSortCode2(RptSub)
                    RptSortCode3(RptSub) = RptSortCode3(RptSub)
                    RptSortCode4(RptSub) = RptSortCode4(RptSub)
                End If
                sXSub = RptSub
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 25) = Left(RptSortCode1(RptSub), 25)
                Mid(SortArray(SortSub), 26, 25) = Left(RptSortCode2(RptSub), 25)
                Mid(SortArray(SortSub), 51, 25) = Left(RptSortCode3(RptSub), 25)
                Mid(SortArray(SortSub), 76, 25) = Left(RptSortCode4(RptSub), 25)
                Mid(SortArray(SortSub), 101, 5) = sXSub

            Next
            TotSortSub = SortSub

            ' QSort orders the keys from position 1 to TotSortSub using sSortOrder; codes longer
            ' than 25 characters compare only on their first 25.
            QSort(SortArray, 1, TotSortSub, sSortOrder)
            'print Primary and Built items first
            For SortSub = 1 To TotSortSub
                ' The progress window is shown once, on the first row written to file, and its
                ' flag stays set afterwards.
                If PrintToFile And Not ProgressShowing Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If
                ' Recovers the report row number from the last five characters of the sorted key.
                RptSub = Val(Right(SortArray(SortSub), 5))

                InvItemSub = RptItemSub(RptSub)
                sCrtItemCode = RptItemCode(RptSub)
                sCrtItemName = InvItemName(InvItemSub)
                ' DoNewPage resets TotLines and writes the page heading whenever a heading is
                ' pending or a new page was flagged.
                If NeedHdg Or CInt(NewPage) Then
                    DoNewPage()
                End If
                If PrtCancelled Then Exit For
                ' Demo runs stop after 30 lines unless Lorlaro is set. Marking the run cancelled
                ' also suppresses the no-output message at the end.
                If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                    Exit For
                End If
                If HeadingSet1Printed = 0 Then PrintHeadingSet1()
                If RptIsPrimaryItem(RptSub) Then
                    ' A blank row separates one primary item from the next; none is added before
                    ' the first, because sLastItemCode starts empty.
                    If sCrtItemCode <> sLastItemCode Then
                        If sLastItemCode <> "" Then XLRow += 1
                    End If
                    BuiltItemSold = RptQtySold(RptSub)
                    ' Components used for a primary row is quantity sold times its per-item
                    ' figure; for a level-1 row, ReadItemDetails stores the committed quantity in
                    ' that per-item figure.
                    AmtV = BuiltItemSold * RptQtyNeededPerItem(RptSub)
                    ' The leading apostrophe makes Excel store the code as text, which keeps a
                    ' code such as 00123 from turning into a number.
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                    XLWS.Cells(XLRow, SalesCol).Value = CStr(RptQtySold(RptSub))
                    XLWS.Cells(XLRow, CompUsedCol).Value = CStr(AmtV)
                    XLWS.Cells(XLRow, OrderCol).Value = CStr(InvItemQtyCommitted(InvItemSub))
                    XLWS.Cells(XLRow, OnHandCol).Value = CStr(InvItemQtyOH(InvItemSub))

                    'required here

                    TotV1 = InvItemQtyCommitted(InvItemSub)
                    TotV2 = InvItemQtyOH(InvItemSub)
                    If TotV1 > TotV2 Then
                        AmtV = TotV1 - TotV2
                    Else
                        AmtV = 0
                    End If
                    XLWS.Cells(XLRow, QtyReqdCol).Value = CStr(AmtV)

                    XLRow += 1
                    RequiredThisItem = InvItemQtyCommitted(InvItemSub)
                    sLastItemCode = sCrtItemCode
                End If
                ' Component rows are indented by level (4, 6 or 8 spaces for levels 2 to 4) and
                ' show the total quantity required and the quantity per built item.
                If Not RptIsPrimaryItem(RptSub) Then
                    CrtLevel = RptLevel(RptSub)
                    sX = ""
                    If CrtLevel = 2 Then sX = "    "
                    If CrtLevel = 3 Then sX = "      "
                    If CrtLevel = 4 Then sX = "        "
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sX & "'" & sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                    QtyV = RptQtyRequired(RptSub)
                    XLWS.Cells(XLRow, CompUsedCol).Value = CStr(QtyV)
                    XLWS.Cells(XLRow, PerBuiltCol).Value = CStr(RptQtyNeededPerItem(RptSub))
                    XLRow += 1
                    ' Adds this row into the summary totals for its code. The lookup takes the
                    ' first entry with the code, which the de-duplication pass left as the only
                    ' one. Totals accumulate once per report row carrying the code, and that
                    ' includes the on-hand and on-order figures.
                    CompSub = 0
                    For I = 1 To TotCompUsedSub
                        If AryCompUsedCode(I) = sCrtItemCode Then
                            CompSub = I
                            Exit For
                        End If
                    Next
                    If CompSub > 0 Then
                        AryCompUsedByItem(CompSub) += QtyV
                        AryCompUsedRequired(CompSub) += RptQtyRequired(RptSub)
                        AryCompUsedQtyOnOrder(CompSub) += RptPurchaseOrders(RptSub)
                        AryCompUsedQtyOnHand(CompSub) += RptQtyOnHand(RptSub)

                    End If
                End If
                TotLines += 1
                SomethingPrinted = True
                Progress.PBar.Value = SortSub
                ' DoEvents lets the progress bar repaint and the window respond while the sheet is
                ' written.
                System.Windows.Forms.Application.DoEvents()
            Next
            'now do second summary page
            SortSub = 0
            SortLen = 30
            ReDim SortArray(TotCompUsedSub)
            N = 0
            For CompSub = 1 To TotCompUsedSub
                If AryCompUsedCode(CompSub) <> "" Then
                    sCrtItemCode = AryCompUsedCode(CompSub)
                    sXSub = CompSub
                    Do Until Len(sXSub) = 5
                        sXSub = "0" & sXSub
                    Loop
                    SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, 25) = Left(sCrtItemCode, 25)
                    Mid(SortArray(SortSub), 26, 5) = sXSub
                End If
            Next

            TotSortSub = SortSub
            QSort(SortArray, 1, TotSortSub, sSortOrder)
            'print summary items
            XLRow += 1
            For SortSub = 1 To TotSortSub
                ' ProgressShowing is still set from the detail pass, so the bar keeps that pass's
                ' maximum. That maximum cannot be exceeded here, because every summary entry comes
                ' from at least one component row of the detail pass.
                If PrintToFile And Not ProgressShowing Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If
                CompSub = Val(Right(SortArray(SortSub), 5))
                sCrtItemCode = AryCompUsedCode(CompSub)
                sCrtItemName = AryCompUsedName(CompSub)

                If NeedHdg Or CInt(NewPage) Then
                    DoNewPage()
                End If
                If PrtCancelled Then Exit For
                ' If the detail pass already hit the demo limit, PrtCancelled is set and the check
                ' just above ends this loop first.
                If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                    Exit For
                End If
                If HeadingSet2Printed = 0 Then PrintHeadingSet2()
                XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                XLWS.Cells(XLRow, CompUsedCol).Value = CStr(AryCompUsedByItem(CompSub))
                XLWS.Cells(XLRow, OrderCol).Value = CStr(AryCompUsedQtyOnOrder(CompSub))
                XLWS.Cells(XLRow, OnHandCol).Value = CStr(AryCompUsedQtyOnHand(CompSub))
                XLWS.Cells(XLRow, CompRequireCol).Value = CStr(AryCompUsedRequired(CompSub))
                ' Available is on hand plus on order, and To Order is the required total minus
                ' that, floored at zero. With 20 required, 8 on hand and 5 on order, Available is
                ' 13 and To Order is 7.
                TotV1 = AryCompUsedQtyOnHand(CompSub) + AryCompUsedQtyOnOrder(CompSub)
                XLWS.Cells(XLRow, AvailableCol).Value = CStr(TotV1)
                TotV1 = AryCompUsedRequired(CompSub)
                TotV2 = AryCompUsedQtyOnHand(CompSub) + AryCompUsedQtyOnOrder(CompSub)
                If TotV1 > TotV2 Then
                    AmtV = TotV1 - TotV2
                Else
                    AmtV = 0
                End If
                XLWS.Cells(XLRow, CompOrderCol).Value = CStr(AmtV)

                XLRow += 1
                TotLines += 1
                SomethingPrinted = True
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()

            Next

        End If

        ' A cancelled run, including a demo run cut short, shows no message even if nothing was
        ' written.
        If Not PrtCancelled AndAlso Not CBool(SomethingPrinted) Then
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
        End If
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Starts a page: it resets the line count, clears page breaks, adds a vertical break at row
    ''' 52, column 14, and fits the sheet to one page wide with any number of pages tall. Zoom has
    ''' to be False for the fit settings to apply. ReportHeading then writes the heading with
    ''' MergeCols "CF" and can set PrtCancelled, which the caller checks after this returns.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Inventory Component Usage"
        HdgText2 = ""
        MergeCols = "CF"
        XLCol = 1
        XLWS.ResetAllPageBreaks()
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))

        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        XLWS.PageSetup.BottomMargin = 1.0
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
    End Sub
    ''' <summary>
    ''' Writes the two-row detail heading at XLRow, bold and right-aligned from the sales column to
    ''' column I, and underlines the second row. It leaves XLRow on the first data row with bold
    ''' turned off. Setting HeadingSet1Printed stops the main loop from writing the heading again.
    ''' </summary>
    Private Sub PrintHeadingSet1()
        XLWS.Cells(XLRow, ItemCodeCol).ColumnWidth = 15
        XLWS.Cells(XLRow, ItemNameCol).ColumnWidth = 20
        XLWS.Cells(XLRow, "E").ColumnWidth = 11
        XLWS.Cells(XLRow, "F").ColumnWidth = 11
        XLWS.Cells(XLRow, "G").ColumnWidth = 11
        XLWS.Cells(XLRow, "H").ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, QtyReqdCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
        XLWS.Cells(XLRow, ItemNameCol).Value = ""
        XLWS.Cells(XLRow, SalesCol).Value = "Built Items"
        XLWS.Cells(XLRow, CompUsedCol).Value = "Components"
        XLWS.Cells(XLRow, OrderCol).Value = "Sale"
        XLWS.Cells(XLRow, OnHandCol).Value = ""
        XLWS.Cells(XLRow, PerBuiltCol).Value = "Components"
        XLWS.Cells(XLRow, AvailableCol).Value = ""
        XLWS.Cells(XLRow, QtyReqdCol).Value = ""
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, QtyReqdCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Number"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Name"
        XLWS.Cells(XLRow, SalesCol).Value = "Sold"
        XLWS.Cells(XLRow, CompUsedCol).Value = "Used"
        XLWS.Cells(XLRow, OrderCol).Value = "Orders"
        XLWS.Cells(XLRow, OnHandCol).Value = "On Hand"
        XLWS.Cells(XLRow, PerBuiltCol).Value = "Per Item"
        XLWS.Cells(XLRow, AvailableCol).Value = ""
        XLWS.Cells(XLRow, QtyReqdCol).Value = "Required"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, QtyReqdCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

        PrimaryItemsPrinted = 0
        HeadingSet1Printed = True
    End Sub

    ''' <summary>
    ''' Writes the two-row summary heading in the same layout. Its Require, Available and To Order
    ''' labels sit in columns G, H and I, which CompRequireCol, AvailableCol and CompOrderCol share
    ''' with the detail section.
    ''' </summary>
    Private Sub PrintHeadingSet2()
        XLWS.Cells(XLRow, ItemCodeCol).ColumnWidth = 15
        XLWS.Cells(XLRow, ItemNameCol).ColumnWidth = 20
        XLWS.Cells(XLRow, "E").ColumnWidth = 11
        XLWS.Cells(XLRow, "F").ColumnWidth = 11
        XLWS.Cells(XLRow, "G").ColumnWidth = 11
        XLWS.Cells(XLRow, "H").ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, QtyReqdCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, ItemCodeCol).Value = ""
        XLWS.Cells(XLRow, ItemNameCol).Value = ""
        XLWS.Cells(XLRow, SalesCol).Value = ""
        XLWS.Cells(XLRow, CompUsedCol).Value = "Components"
        XLWS.Cells(XLRow, OrderCol).Value = "Purchase"
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, QtyReqdCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, QtyReqdCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Component Summary"
        XLWS.Cells(XLRow, ItemNameCol).Value = ""
        XLWS.Cells(XLRow, SalesCol).Value = ""
        XLWS.Cells(XLRow, CompUsedCol).Value = "Used"
        XLWS.Cells(XLRow, OrderCol).Value = "Orders"
        XLWS.Cells(XLRow, OnHandCol).Value = "On Hand"
        XLWS.Cells(XLRow, CompRequireCol).Value = "Require"
        XLWS.Cells(XLRow, AvailableCol).Value = "Available"
        XLWS.Cells(XLRow, CompOrderCol).Value = "To Order"


        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, CompOrderCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        PrimaryItemsPrinted = 0
        HeadingSet2Printed = True
    End Sub

    ''' <summary>
    ''' Reads the current item (sCrtUID) from the AccountRight API with its bill of materials,
    ''' appends one report row for it, and queues its bill-of-materials lines in the NextLevel
    ''' arrays at Level + 1. Its inputs are values the caller sets beforehand, and it leaves
    ''' BuiltItemCode, BuiltItemUID and CompNbrRequiredPerItem changed.
    ''' </summary>
    Public Sub ReadItemDetails()
        Dim response As Contracts.Version2.PagedCollection(Of Item)

        Dim ItemService As New ItemService(APIConfig, Nothing, APITokens)
        Dim vItems As New Collection
        Dim TestItem As New Item()

        Try
            PageSkipV += 100
            ' OData query that selects the item with this UID and expands its BillOfMaterials, so
            ' the component lines come back in the same response.
            sX = "?$filter=UID eq guid'" & sCrtUID & "'" & "&$expand=BillOfMaterials"

            response = ItemService.GetRange(APIDataFile, sX, APICredentials)
            ' No match ends the call with no row added. Exceptions from the request are caught and
            ' ignored, and the code below then runs on whatever TestItem holds.
            If response.Items.Count = 0 Then
                Exit Sub
            Else
                ' TestItem is the loop variable, so after the loop it holds the last item
                ' returned.
                For Each TestItem In response.Items
                    vItems.Add(TestItem)
                Next
            End If
        Catch ex As Exception
        End Try
        sCrtItemCode = TestItem.Number
        sCrtItemUID = TestItem.UID.ToString
        ParentUID = TestItem.UID.ToString
        ' Finds the item's index in the loaded item arrays by UID; the quantities copied below
        ' come from that index.
        InvItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
        ThisItemIsBuilt = False
        ' A level-1 item with no bill-of-materials lines, or whose BillOfMaterials access throws,
        ' is skipped. At deeper levels the component is still recorded, just not marked as built.
        Try
            NbrItems = TestItem.BillOfMaterials.Items.Count
            If Level = 1 And NbrItems = 0 Then Exit Sub
            If NbrItems > 0 Then
                ThisItemIsBuilt = True
            End If
        Catch ex As Exception
            If Level = 1 Then Exit Sub
        End Try

        'Records the details for this item
        TotRptSub += 1
        If TotRptSub > MaxRptSub Then IncreaseRPTArrays()
        sItemUID = TestItem.UID.ToString
        ' When an earlier row has the same code, the UID gets a repeat prefix: a plain earlier UID
        ' gives 1-UID, and an earlier 1-UID gives 2-UID. Only the first earlier match and a
        ' one-digit prefix are read.
        For J = 1 To TotRptSub - 1
            If RptItemCode(J) = sCrtItemCode Then
                If Mid(RptItemUID(J), 2, 1) = "-" Then
                    sX = Left(RptItemUID(J), 1)
                    N = Val(sX)
                    N += 1
                    sItemUID = N & "-" & sItemUID
                Else
                    sItemUID = 1 & "-" & sItemUID
                End If
                Exit For
            End If
        Next
        RptOrderRef(TotRptSub) = sCrtRef

        RptItemUID(TotRptSub) = sItemUID
        RptItemCode(TotRptSub) = sCrtItemCode
        RptItemSub(TotRptSub) = InvItemSub

        If Level = 1 Then
            RptIsPrimaryItem(TotRptSub) = True
            RptPrimaryItemSub(TotRptSub) = InvItemSub
            RptLevel1Code(TotRptSub) = sCrtItemCode
            RptIsComponent(TotRptSub) = False
        Else
            RptIsPrimaryItem(TotRptSub) = False
            RptIsComponent(TotRptSub) = True
        End If
        RptIsBuiltItem(TotRptSub) = ThisItemIsBuilt
        RptQtyRequired(TotRptSub) = 0
        RptQtyNeededPerItem(TotRptSub) = CompNbrRequiredPerItem
        RptLevel(TotRptSub) = Level
        RptBuiltItemNbr(TotRptSub) = 0
        RptBuiltItemCode(TotRptSub) = BuiltItemCode
        RptBuiltItemUID(TotRptSub) = BuiltItemUID
        ' Quantity sold comes from the sale line indexed by Salesub, the caller's loop variable,
        ' so the row reflects the sale line currently being processed.
        RptQtySold(TotRptSub) = SmplQty(Salesub)
        'a built item and remember the step number etc
        BuiltItemSub = InvItemSub
        BuiltItemCode = sCrtItemCode
        BuiltItemUID = RptItemUID(TotRptSub)
        ' At level 1 the per-item figure becomes the committed quantity, so the primary row stores
        ' PrimaryQtyReqd as its per-item value; its required quantity is overwritten further down.
        If Level = 1 Then
            CompNbrRequiredPerItem = PrimaryQtyReqd
        End If
        QtyNeeded = CompNbrRequiredPerItem
        RptQtyRequired(TotRptSub) = QtyNeeded * PrimaryQtyReqd
        RptQtyNeededPerItem(TotRptSub) = CompNbrRequiredPerItem
        RptPurchaseOrders(TotRptSub) = InvItemQtyOnOrder(InvItemSub)
        RptSaleOrders(TotRptSub) = InvItemQtyCommitted(InvItemSub)
        RptQtyOnHand(TotRptSub) = InvItemQtyOH(InvItemSub)
        ' Sort codes trace the path down from the sold item. Level 2 uses the sold item's code and
        ' its own code. Level 3 adds its parent's code. Level 4 finds its grandparent by scanning
        ' earlier rows whose code matches its parent and taking the last match's parent code.
        If Level = 1 Then
            RptSortCode1(TotRptSub) = RptItemCode(TotRptSub)
            SortCode1 = RptItemCode(TotRptSub)
        End If
        If Level = 2 Then
            RptSortCode1(TotRptSub) = SortCode1
            RptSortCode2(TotRptSub) = RptItemCode(TotRptSub)
            SortCode2 = RptItemCode(TotRptSub)
        End If
        If Level = 3 Then
            RptSortCode1(TotRptSub) = SortCode1
            RptSortCode2(TotRptSub) = RptBuiltItemCode(TotRptSub)
            RptSortCode3(TotRptSub) = RptItemCode(TotRptSub)
            SortCode3 = RptItemCode(TotRptSub)
        End If
        If Level = 4 Then
            For J = 1 To TotRptSub - 1
                If RptItemCode(J) = RptBuiltItemCode(TotRptSub) Then
                    SortCode2 = RptBuiltItemCode(J)
                End If
            Next
            RptSortCode1(TotRptSub) = SortCode1
            RptSortCode2(TotRptSub) = SortCode2
            RptSortCode3(TotRptSub) = RptBuiltItemCode(TotRptSub)
            RptSortCode4(TotRptSub) = RptItemCode(TotRptSub)

        End If
        'NOW copy the bill of mats to RptAry next row
        NbrToBuild = 0
        ItemIsAComponent = False
        'now go through bill of mat elements
        N = -1
        Do
            Try
                NbrToBuild = TestItem.BillOfMaterials.Quantity
                NbrItems = TestItem.BillOfMaterials.Items.Count
                N += 1
                If N >= NbrItems Then
                    Exit Do
                Else
                    AmtV = TestItem.BillOfMaterials.Items(N).Quantity
                    If NbrToBuild > 0 Then
                        CompNbrRequiredPerItem = AmtV / NbrToBuild
                    Else
                        CompNbrRequiredPerItem = 1
                    End If
                    sCompItemNumber = TestItem.BillOfMaterials.Items(N).Item.Number
                    sCompItemName = TestItem.BillOfMaterials.Items(N).Item.Name
                    sCompItemUID = TestItem.BillOfMaterials.Items(N).Item.UID.ToString
                    sCrtItemUID = TestItem.UID.ToString
                    ParentUID = TestItem.UID.ToString
                    ItemIsAComponent = True
                    BuiltItemCode = sCrtItemCode
                    BuiltItemUID = sItemUID
                    ' Each queued entry stores the bill's line count so the caller can read it off
                    ' the newest entry. At level 4 CrtLevel is 5, past the first bound of 4, so
                    ' the write throws and the Catch ends the loop; nothing below level 4 is
                    ' queued.
                    CrtLevel = Level + 1
                    TotNextLevelSub += 1
                    ' ReDim Preserve can only change the last dimension, so the level bound stays
                    ' at 4 while the entry bound grows by 200.
                    If TotNextLevelSub > MaxNextLevelSub Then
                        MaxNextLevelSub += 200
                        ReDim Preserve NextLevelItemCode(4, MaxNextLevelSub)
                        ReDim Preserve NextLevelItemUID(4, MaxNextLevelSub)
                        ReDim Preserve NextLevelBuiltCode(4, MaxNextLevelSub)
                        ReDim Preserve NextLevelBuiltUID(4, MaxNextLevelSub)
                        ReDim Preserve NextLevelRequiredPerItem(4, MaxNextLevelSub)
                        ReDim Preserve NextLevelLastNbrItems(4, MaxNextLevelSub)
                    End If
                    NextLevelItemCode(CrtLevel, TotNextLevelSub) = sCompItemNumber
                    NextLevelItemUID(CrtLevel, TotNextLevelSub) = sCompItemUID
                    NextLevelBuiltCode(CrtLevel, TotNextLevelSub) = BuiltItemCode
                    NextLevelBuiltUID(CrtLevel, TotNextLevelSub) = BuiltItemUID
                    NextLevelRequiredPerItem(CrtLevel, TotNextLevelSub) = CompNbrRequiredPerItem
                    NextLevelLastNbrItems(CrtLevel, TotNextLevelSub) = NbrItems
                End If
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        ' Sets the total required for the row. A primary row takes PrimaryQtyReqd; a component
        ' multiplies PrimaryQtyReqd by its own per-item figure and by each ancestor's per-item
        ' figure, found by code among earlier rows.
        sX = RptItemCode(TotRptSub)
        If Not RptIsComponent(TotRptSub) Then
            RptQtyRequired(TotRptSub) = PrimaryQtyReqd
        Else
            ' Level 2: the parent is the first earlier row with the parent's code, normally a
            ' primary row whose per-item figure is PrimaryQtyReqd. With PrimaryQtyReqd 3 and 2 per
            ' item, required is 3 × 2 × 3 = 18.
            If Level = 2 Then
                CompNbrRequiredPerItem = RptQtyNeededPerItem(TotRptSub)
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = RptBuiltItemCode(TotRptSub) Then
                        Value1 = RptQtyNeededPerItem(J)
                        Exit For
                    End If
                Next
                RptQtyRequired(TotRptSub) = PrimaryQtyReqd * CompNbrRequiredPerItem * Value1
            End If
            ' Level 3 takes the parent's per-item figure, and the parent's own parent code, from
            ' the first earlier row with the parent's code, then looks up the grandparent's
            ' per-item figure the same way. Value1, Value2 and Value3 keep their previous values
            ' when no row matches.
            If Level = 3 Then
                CompNbrRequiredPerItem = RptQtyNeededPerItem(TotRptSub)
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = RptBuiltItemCode(TotRptSub) Then
                        Value2 = RptQtyNeededPerItem(J)
                        sX3 = RptBuiltItemCode(J)
                        Exit For
                    End If
                Next
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = sX3 Then
                        Value1 = RptQtyNeededPerItem(J)
                        Exit For
                    End If
                Next
                RptQtyRequired(TotRptSub) = PrimaryQtyReqd * CompNbrRequiredPerItem * Value1 * Value2
            End If
            ' Level 4 climbs three rows the same way, reusing sX3 to hold each next ancestor's
            ' code.
            If Level = 4 Then
                CompNbrRequiredPerItem = RptQtyNeededPerItem(TotRptSub)
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = RptBuiltItemCode(TotRptSub) Then
                        Value3 = RptQtyNeededPerItem(J)
                        sX3 = RptBuiltItemCode(J)
                        Exit For
                    End If
                Next
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = sX3 Then
                        Value2 = RptQtyNeededPerItem(J)
                        sX3 = RptBuiltItemCode(J)
                        Exit For
                    End If
                Next
                For J = 1 To TotRptSub - 1
                    If RptItemCode(J) = sX3 Then
                        Value1 = RptQtyNeededPerItem(J)
                        Exit For
                    End If
                Next
                RptQtyRequired(TotRptSub) = PrimaryQtyReqd * CompNbrRequiredPerItem * Value1 * Value2 * Value3

            End If
        End If
    End Sub

    ''' <summary>
    ''' Grows every per-row report array by 200 entries, keeping existing values. The arrays must
    ''' stay the same size because they share the row index TotRptSub.
    ''' </summary>
    Private Sub IncreaseRPTArrays()
        MaxRptSub += 200
        ReDim Preserve RptOrderRef(MaxRptSub)
        ReDim Preserve RptItemUID(MaxRptSub)
        ReDim Preserve RptItemCode(MaxRptSub)
        ReDim Preserve RptItemSub(MaxRptSub)
        ReDim Preserve RptIsPrimaryItem(MaxRptSub)
        ReDim Preserve RptPrimaryItemSub(MaxRptSub)
        ReDim Preserve RptIsBuiltItem(MaxRptSub)
        ReDim Preserve RptIsComponent(MaxRptSub)
        ReDim Preserve RptQtyRequired(MaxRptSub)
        ReDim Preserve RptPurchaseOrders(MaxRptSub)
        ReDim Preserve RptSaleOrders(MaxRptSub)
        ReDim Preserve RptQtyOnHand(MaxRptSub)
        ReDim Preserve RptQtyNeededPerItem(MaxRptSub)
        ReDim Preserve RptQtySold(MaxRptSub)
        ReDim Preserve RptLevel(MaxRptSub)
        ReDim Preserve RptLevel1Code(MaxRptSub)
        ReDim Preserve RptLevel2Code(MaxRptSub)
        ReDim Preserve RptLevel3Code(MaxRptSub)
        ReDim Preserve RptLevel4Code(MaxRptSub)
        ReDim Preserve RptBuiltItemNbr(MaxRptSub)
        ReDim Preserve RptBuiltItemCode(MaxRptSub)
        ReDim Preserve RptBuiltItemUID(MaxRptSub)
        ReDim Preserve RptHasAttachedComps(MaxRptSub)
        ReDim Preserve RptSortCode1(MaxRptSub)
        ReDim Preserve RptSortCode2(MaxRptSub)
        ReDim Preserve RptSortCode3(MaxRptSub)
        ReDim Preserve RptSortCode4(MaxRptSub)
    End Sub

End Module
