' Spreads the freight on one purchase bill across that bill's inventory item lines, in proportion
' to each line's tax-exclusive amount. It writes the result to an Excel sheet and, when UpdateMYOB
' is set, posts it to the MYOB AccountRight file as one inventory adjustment.
' INVFreightAdjustments asks for dates and filters and loads accounts, items and suppliers. It
' then calls ReadPurchasesBelow and ReadAdjustmentsBelow, which both flatten records into the
' module's parallel arrays through UpdatePurchArray. After the user picks one bill, the routine
' computes each line's share and calls SetupAdjHeader once and MakeAPIAdjustmentLine per line. It
' then inserts the adjustment and rewrites the bill's journal memo. Values pass between these
' routines through module and shared globals such as AmtV, XCrtGuid and sCrtLocnGuid, so each must
' be set before the routine that reads it is called.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services


Module ReportINVFRADJ

    ''' <summary>
    ''' One service object both reads existing adjustments in ReadAdjustmentsBelow and inserts the
    ''' new adjustment at the end of INVFreightAdjustments.
    ''' </summary>
    Dim APIService As New MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)

    ''' <summary>
    ''' Gathers every page of adjustments read by ReadAdjustmentsBelow before they are turned into
    ''' array rows; it is cleared only when a read fails and paging restarts.
    ''' </summary>
    Dim APICollection As New Collection
    Dim APISet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Inventory.InventoryAdjustment)
    ''' <summary>
    ''' Serves as the loop variable while adjustments are read, then is replaced by SetupAdjHeader
    ''' with the new adjustment that is finally inserted.
    ''' </summary>
    Dim APIRec As New Contracts.Version2.Inventory.InventoryAdjustment
    ''' <summary>
    ''' Used only after a successful posting, to fetch the selected bill again and rewrite its
    ''' journal memo.
    ''' </summary>
    Dim APIPCHService As New MYOB.AccountRight.SDK.Services.Purchase.ItemBillService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
    Dim APIPCHSet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.ItemBill)
    Dim APIPCHRec As New Contracts.Version2.Purchase.ItemBill
    Dim APIItemLink As Contracts.Version2.Inventory.ItemLink
    Dim APIAccountLink As Contracts.Version2.GeneralLedger.AccountLink
    Dim APICategoryLink As New Contracts.Version2.GeneralLedger.CategoryLink

    ''' <summary>
    ''' Lines built by MakeAPIAdjustmentLine collect here and are attached to APIRec just before the
    ''' insert.
    ''' </summary>
    Dim APIAdjustmentLineList As List(Of Contracts.Version2.Inventory.InventoryAdjustmentLine)
    Dim APIAdjustmentLine As Contracts.Version2.Inventory.InventoryAdjustmentLine
    Dim APILocationLink As Contracts.Version2.Inventory.LocationLink

    ''' <summary>
    ''' These Short flags are assigned True, which stores -1, and are tested as non-zero. HeaderSet
    ''' makes SetupAdjHeader run once per run. LastEntrySub is the last array row of the selected
    ''' bill, the row that absorbs rounding differences.
    ''' </summary>
    Private HeaderSet, LastEntrySub, LinesBuilt, MadeInvoiceLine, NbrReady As Short
    Private PurchaseTotal As Decimal
    ''' <summary>
    ''' The Ary arrays are parallel and indexed 1 to TotInvSub, with element 0 left unused. Each row
    ''' is one item line of a purchase bill (type PURCH) or one existing adjustment (type INVADJ).
    ''' Bill-level values such as the UID, date, number and freight repeat on every row of the same
    ''' bill.
    ''' </summary>
    Private AryBillGUID As Guid()
    Private ArySupplSub As Short()
    Private AryDate As String()
    Private AryPurchNo As String()
    Private ArySupplInvNo As String()
    Private AryBalance As Decimal()
    Private AryJnlMemo As String()
    Private AryBillType As String()
    Private AryInvoiceType As String()
    Private AryForeignCode As String()
    Private AryLocnGuid As Guid()
    Private AryTotal As Decimal()
    Private AryTotalForeign As Decimal()
    Private ArySelected As Short()
    Private AryBeenAdjusted As Boolean()
    Private AryItemUID As String()
    ''' <summary>
    ''' AryAmount holds each line's tax-exclusive amount, and AryFreight holds the bill's
    ''' tax-exclusive freight repeated on each of its rows.
    ''' </summary>
    Private AryAmount As Decimal()
    Private AryAmountForeign As Decimal()
    Private AryFreight As Decimal()
    Private AryFreightForeign As Decimal()
    Private AryFreightTaxCode As String()
    Private AryCatgyGuid As Guid()
    ''' <summary>
    ''' These support the invoice picker list: ShowSupplInvNo grows in steps of 50 and keeps one
    ''' entry per bill UID already listed.
    ''' </summary>
    Private ShowSub, TotShowSub, MaxShowSub As Short
    Private ShowSupplInvNo As String()
    Private ShowListed As String()
    ''' <summary>
    ''' Running signed total of the amounts already allocated, so the last line of the bill can take
    ''' up the rounding remainder.
    ''' </summary>
    Private AllocatedSoFar As Decimal
    Private DateOfImportInvoice As String
    Private FreightAcSub As Short
    Private FreightFound As Short
    Private FreightTotal As Decimal
    Private SelectedInvSub As Short
    Private SupplSubUsed As Short
    ''' <summary>
    ''' Sum of every allocated AmtV, written as the total under the Amount column.
    ''' </summary>
    Private TotalFreight As Decimal
    Private sAdjustmentNbr As String
    Private sBillType As String
    Private sSelectedSupplInvNo As String

    Public Sub INVFreightAdjustments(ByRef RptNo As String)
        ' Resets the shared report counters and flags, because they keep their values from
        ' whatever report ran before.
        FoundIncl = False
        FreightFound = 0
        HeaderSet = 0
        LinesBuilt = 0
        MadeInvoiceLine = 0
        MaxArySub = 0
        NbrWdth = 11
        NeedHdg = True
        NewPage = 0
        PageNbr = 0
        PrnCopies = 0
        PrnOrient = 1
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotLines = 0
        TotalFreight = 0
        TotArySub = 0
        TotTaxSub = 0
        TotLines = 0
        TotLocnSub = 0
        TotOnHandQty = 0
        TotOnHandVal = 0

        ' DatefromKeys chooses which date dialog is shown; both set ExitOkay, and a cancel ends
        ' the report through MainWrapup.
        If Not DatefromKeys Then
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
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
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

        ' These calls derive the date strings used later; the bill and adjustment queries use
        ' sODBCFromDate, and the bill date check uses sFlippedToDate.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        sTodaysDate = Today

        FilterINVLDCST.ShowDialog()

        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If
        sFirstDigit = "1"
        sLastDigit = ""

        ' The account arrays are needed later to find the linked payables freight account and its
        ' GUID and name.
        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)            'Now read the Accounts into arrays for use by other reports
        If EscapeKeyPressed Then Exit Sub

        InventoryOnly = True
        ' Items are read only once per session; the read repeats for as long as it reports
        ' TimeOutError.
        If HaveReadInventoryItems = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)                                      'Populate ItemUID/Description/QtyOH/ShownOH/Total for each entry in Inventory table
                If EscapeKeyPressed Then Exit Sub
            Loop Until Not TimeOutError
            FullItemsHaveBeenRead = True
        End If

        If TotItemSub = 0 Then
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ' Supplier UIDs loaded here are looked up with BinarySearch for every bill in
        ' ReadPurchasesBelow, and bills whose supplier is not found are skipped.
        If SuppliersHaveBeenReadByID = False Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Then Exit Sub
        End If

        If TotSupplSub = 0 Then
            sTxt = "No Suppliers found for this report "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Suppliers for report")
            Exit Sub
        End If
        ' Purchases are read first and adjustments second, so every PURCH row comes before every
        ' INVADJ row in the arrays.
        ReadPurchasesBelow()
        If TotInvSub = 0 And FreightFound = 0 Then
            sTxt = "Unable to find any Purchase Invoice to Adjust"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Invoices found")
            Exit Sub
        End If

        ReadAdjustmentsBelow()

        ' The picker form uses these per-row arrays, so they are sized to the full row count
        ' rather than the number of listed bills.
        ReDim AryTBItemSelected(TotInvSub)
        ReDim TickBoxUID(TotInvSub)

        TotShowSub = 0
        MaxShowSub = 0
        ReDim ShowSupplInvNo(MaxShowSub)
        ReDim ShowListed(MaxShowSub)

        FilterTickBoxWide.LstGroup.Items.Clear()
        ' Purchase rows are stored one per bill line, so one bill appears on many rows.
        ' ShowSupplInvNo holds the UID of each bill listed, so each bill is listed only once, and
        ' the list item carries I, the first row of that bill. Only PURCH rows are listed; the
        ' INVADJ rows added by ReadAdjustmentsBelow are never offered.
        For I = 1 To TotInvSub
            ShowSub = 0
            If AryInvoiceType(I) = "PURCH" Then
                For iSub = 1 To TotShowSub
                    If ShowSupplInvNo(iSub) = AryBillGUID(I).ToString Then ShowSub = iSub : Exit For
                Next
                If ShowSub = 0 Then
                    sX = "Add Freight to Items in Invoice " & AryPurchNo(I) & " Dated " & AryDate(I)
                    FilterTickBoxWide.LstGroup.Items.Add(New DataTransfer.CLstItem(sX, I))
                    TotShowSub = TotShowSub + 1
                    ' Both show arrays grow together in steps of 50, so one index addresses the
                    ' same bill in each.
                    If TotShowSub > MaxShowSub Then
                        MaxShowSub = MaxShowSub + 50
                        ReDim Preserve ShowSupplInvNo(MaxShowSub)
                        ReDim Preserve ShowListed(MaxShowSub)
                    End If
                    ShowSupplInvNo(TotShowSub) = AryBillGUID(I).ToString
                    ShowListed(TotShowSub) = True
                End If
            End If
        Next I

' The picker is reopened until exactly one bill is ticked, and every tick is cleared before each
' showing.
SelectInvoice:
        FilterTickBoxWide.CurrentArray = "INVFRA"
        FilterTickBoxWide.Text = "Purchase Invoices"
        FilterTickBoxWide.LblHeading.Text = "Select your Invoice"
        For I = 0 To FilterTickBoxWide.LstGroup.Items.Count - 1
            FilterTickBoxWide.LstGroup.SetItemChecked(I, False)
        Next I
        FilterTickBoxWide.TotTBSub = TotInvSub
        FilterTickBoxWide.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If
        Okay = True
        If NbrSelected <> 1 Then
            sTxt = "Please select one Purchase Invoice to Adjust"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Select an invoice")
        End If
        If NbrSelected = 1 Then
            ' The chosen list item's ItemID is the first array row of that bill, stored when the
            ' list was filled.
            sItem = FilterTickBoxWide.LstGroup.Items(FilterTickBoxWide.LstGroup.SelectedIndex)
            SelectedInvSub = sItem.ItemID
            ' From here on, rows are matched by supplier invoice number and by bill UID.
            sSelectedSupplInvNo = ArySupplInvNo(SelectedInvSub)
            SupplSubUsed = ArySupplSub(SelectedInvSub)
        Else
            GoTo SelectInvoice
        End If

        ' Output always goes to an Excel file; cancelling the file name prompt ends the report.
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = False
            PrintToFile = True
            ExcelFile = True
            ExcelOutputFile = True
        Else
            Exit Sub
        End If
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = False

        APIAdjustmentLineList = New List(Of Contracts.Version2.Inventory.InventoryAdjustmentLine)
        TotLines = 0

        AllocatedSoFar = 0
        FreightTotal = 0
        PurchaseTotal = 0
        ' Finds the index of the company's linked payables freight account, which is then credited
        ' on every adjustment line.
        For I = 1 To TotAcSub
            If AcCode(I) = CompanyInfo.LinkedPayablesFreightAcCode Then
                FreightAcSub = I
                Exit For
            End If
        Next I
        ' First pass: sums the tax-exclusive line amounts of the selected bill and notes its last
        ' row. For example, lines of 300 and 100 give a PurchaseTotal of 400.
        LastEntrySub = 0
        For ArySub = 1 To TotInvSub
            If AryInvoiceType(ArySub) = "PURCH" And ArySupplInvNo(ArySub) = sSelectedSupplInvNo And AryBillGUID(ArySub).Equals(AryBillGUID(SelectedInvSub)) Then
                PurchaseTotal = PurchaseTotal + AryAmount(ArySub)
                LastEntrySub = ArySub
            End If
        Next
        ' Second pass: computes each line's share. The progress bar and the sheet heading are set
        ' up on the first row only.
        For ArySub = 1 To TotInvSub
            If ArySub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Processing adjustments ..."
                Progress.Show()
                ProgressShowing = True
                DoNewPage()
            End If

            sCrtAcCode = CompanyInfo.LinkedPayablesFreightAcCode
            XCrtAcGuid = AcGUID(FreightAcSub)
            sCrtAcName = AcName(FreightAcSub)
            FreightTotal = AryFreight(ArySub)

            ' Rows are matched by type, supplier invoice number and bill UID, the same test as the
            ' first pass, so PurchaseTotal covers exactly these rows.
            If AryInvoiceType(ArySub) = "PURCH" And ArySupplInvNo(ArySub) = sSelectedSupplInvNo And AryBillGUID(ArySub).Equals(AryBillGUID(SelectedInvSub)) Then
                sCrtItemUID = AryItemUID(ArySub)
                ' Finds the item's GUID, code, quantity and value on hand from its UID.
                ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
                XCrtGuid = InvItemGUID(ItemSub)
                sX = InvItemCode(ItemSub)
                ArySelected(ArySub) = True
                ' An item with nothing on hand gets no share, and that share is not handed to the
                ' other lines. The row is still marked selected, which later helps find the bill's
                ' UID.
                If InvItemQtyOH(ItemSub) = 0 Then
                    GoTo NextInvoice
                End If
                TotV = AryAmount(ArySub)
                ' Share equals the line amount over the bill total times the freight. With lines
                ' of 300 and 100 and freight of 40, the shares are 30 and 10.
                AmtV = (TotV / PurchaseTotal) * AryFreight(ArySub)                                          ' This is the portion to be allocated
                Roundup(AmtV, 2)
                ' On the last row the running total plus this share is compared with the bill
                ' freight, and the difference is added here. For three equal lines and freight of
                ' 10, the shares are 3.33, 3.33 and then 3.34.
                If ArySub = LastEntrySub Then
                    ' In credit mode the earlier amounts were stored negated, so they are negated
                    ' back before being compared with the positive freight.
                    TotV = If(AdjustmentCredit, 0 - AllocatedSoFar, AllocatedSoFar) + AmtV
                    If TotV <> AryFreight(SelectedInvSub) Then
                        DiffV = AryFreight(SelectedInvSub) - TotV
                        AmtV = AmtV + DiffV
                        Roundup(AmtV, 2)
                    End If
                End If
                If AdjustmentCredit Then
                    AmtV = 0 - AmtV
                End If
                ' A negative amount is limited so the item's value on hand stops at zero. With a
                ' value of 5 and an amount of -8, the amount becomes -5.
                DiffV = InvItemValOH(ItemSub) + AmtV
                If DiffV < 0 Then
                    AmtV = 0 - InvItemValOH(ItemSub)
                End If

                DateOfImportInvoice = AryDate(ArySub)

                sCrtLocnGuid = AryLocnGuid(ArySub)


                TotalFreight = TotalFreight + AmtV
                ' The adjustment header is built only once, on the first line that gets an amount.
                ' It uses today's date, a memo naming the supplier invoice and its date, and the
                ' selected bill's category.
                If HeaderSet = 0 Then
                    sXDate = sTodaysDate
                    sCrtMemo = "Sidekick Freight Adjustment for PCH " & sSelectedSupplInvNo & " " & DateOfImportInvoice
                    XCatgyGUID = AryCatgyGuid(SelectedInvSub)
                    SetupAdjHeader()
                    HeaderSet = True
                End If
                ' In Demo run mode, once more than 10 lines have been written, each further line
                ' shows a message and is neither posted nor written to the sheet, unless Lorlaro
                ' is set.
                If SKRunMode = "Demo" And TotLines > 10 And Not Lorlaro Then
                    sTxt = "Processing ceased for an unregistered version of Sidekick"
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Unregistered")
                Else
                    ' MakeAPIAdjustmentLine reads AmtV, XCrtGuid, XCrtAcGuid, sCrtLocnGuid and
                    ' sCrtAcName, all set above in this pass.
                    If UpdateMYOB Then
                        MakeAPIAdjustmentLine()
                    End If
                    ' The leading apostrophe makes Excel keep the code as text, so codes with
                    ' leading zeros or that look numeric stay as they are.
                    XLWS.Cells(XLRow, "A").Value = "'" + InvItemCode(ItemSub)
                    XLWS.Cells(XLRow, "B").Value = InvItemName(ItemSub)

                    ' PrepareFigs formats the amount string in place to two decimals at NbrWdth
                    ' width.
                    FmtStr = CStr(AmtV)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)
                    XLWS.Cells(XLRow, "C").Value = FmtStr
                    XLWS.Cells(XLRow, "D").Value = "'" + sCrtAcCode
                    XLWS.Cells(XLRow, "E").Value = sCrtAcName

                    XLRow = XLRow + 1

                    ' Adds the signed amount after any limit is applied, which the last-row check
                    ' above relies on.
                    AllocatedSoFar = AllocatedSoFar + AmtV

                    SomethingPrinted = True
                    TotLines = TotLines + 1
                End If
            End If
NextInvoice:
        Next ArySub

        ' All lines are posted as a single adjustment; WarningsAsErrors makes the service refuse
        ' the insert on warnings as well as errors.
        AnErrorOccurred = False
        If UpdateMYOB Then
            Try
                APIRec.Lines = APIAdjustmentLineList
                APIService.Insert(APIDataFile, APIRec, APICredentials, ErrorLevel.WarningsAsErrors)
            Catch ex As MYOB.AccountRight.SDK.ApiCommunicationException
                sX = "An error occurred while posting Freight Adjustments: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            Catch ex As MYOB.AccountRight.SDK.ApiOperationException
                sX = "An error occurred while posting Freight Adjustments: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            End Try
        End If

        ' Only after a posting without errors is the bill's UID taken from its first selected row
        ' and a fresh copy fetched. Its memo then gets both FREIGHT and ALLOCATED, which
        ' ReadPurchasesBelow checks to leave the bill out of later runs.
        If UpdateMYOB And AnErrorOccurred = False Then
            XCrtGuid = System.Guid.Empty
            APIPCHRec = New Contracts.Version2.Purchase.ItemBill
            For ArySub = 1 To TotInvSub
                If ArySelected(ArySub) Then
                    XCrtGuid = AryBillGUID(ArySub)
                    sX = AryJnlMemo(ArySub)
                    Exit For
                End If
            Next
            Try
                APIPCHRec = APIPCHService.Get(APIDataFile, XCrtGuid, APICredentials)
                APIPCHRec.JournalMemo = "Freight has been Allocated to Inventory "
                ' The inner handler reports a failed update and the outer one a failed fetch; both
                ' set AnErrorOccurred, which changes the footer below.
                Try
                    APIPCHService.Update(APIDataFile, APIPCHRec, APICredentials, ErrorLevel.WarningsAsErrors)
                Catch ex As Exception
                    sX = "An error occurred while updating the Journal Memo: " & vbCrLf
                    sX = sX & InterpretMYOBException(ex)
                    MessageBox.Show(sX, "An Error has occured ")
                    Okay = False
                    AnErrorOccurred = True
                End Try
            Catch ex As Exception
                sX = "An error occurred while updating the Journal Memo: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            End Try
        End If


        ' Totals and the footer are written only when the heading was not cancelled and at least
        ' one line went to the sheet; after an error only a not-updated note is written.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If AnErrorOccurred = False Then
                    ' The last amount is underlined, and the total goes below it with a double
                    ' bottom border and a fill colour from the RGBC globals.
                    XLWS.Range(XLWS.Cells(XLRow - 1, "C"), XLWS.Cells(XLRow - 1, "C")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    FmtStr = CStr(TotalFreight)
                    PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)
                    XLWS.Cells(XLRow, "C").Value = FmtStr
                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

                    XLRow = XLRow + 1
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = "Supplier Invoice for Items: "
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = "   " & ArySupplName(SupplSubUsed) & ",  Supplier Invoice " & sSelectedSupplInvNo & ", Dated " & DateOfImportInvoice
                    XLRow = XLRow + 1

                    If UpdateMYOB Then
                        XLRow = XLRow + 1
                        sX = "Your MYOB file has been UPDATED with the Inventory Adjustment"
                    Else
                        XLRow = XLRow + 1
                        sX = "Your MYOB file has NOT been updated."
                    End If
                    XLWS.Cells(XLRow, "A").Value = sX
                    XLRow = XLRow + 1
                    If UpdateMYOB Then
                        sTxt = "Your MYOB file has been UPDATED" & vbCrLf & vbCrLf
                        sTxt = sTxt & "  The Memo of the Invoice has been updated." & vbCrLf
                        sTxt = sTxt & "  This prevents a further adjustment for that invoice."
                        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Updated Journal Memo")
                    End If
                Else
                    XLRow = XLRow + 1
                    sX = "An error has occurred - Your MYOB file has not been updated."
                    XLWS.Cells(XLRow, "A").Value = sX
                    XLRow = XLRow + 1
                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If
        MainWrapup()
    End Sub
    ''' <summary>
    ''' Starts a fresh adjustment record, dropping whatever the adjustment reading loop left in
    ''' APIRec.
    ''' </summary>
    Private Sub SetupAdjHeader()
        APIRec = New Contracts.Version2.Inventory.InventoryAdjustment
        APIRec.Date = sXDate
        APIRec.Memo = sCrtMemo
        ' A category is attached only when CategoryTracking equals RQ; the GUID comes from the
        ' selected bill's row.
        If CategoryTracking = "RQ" Then
            APICategoryLink = New Contracts.Version2.GeneralLedger.CategoryLink
            APICategoryLink.UID = XCatgyGUID
            APIRec.Category = APICategoryLink
        End If
        sAdjustmentNbr = APIRec.InventoryJournalNumber
    End Sub
    ''' <summary>
    ''' Builds one adjustment line from globals set by INVFreightAdjustments. Quantity and unit cost
    ''' are zero, so only Amount carries the change in value.
    ''' </summary>
    Private Sub MakeAPIAdjustmentLine()
        RecNbr = RecNbr + 1
        Dim ApplDiscAc As Decimal = 0
        Dim ApplDiscInvAc As Decimal = 0
        APIAdjustmentLine = New Contracts.Version2.Inventory.InventoryAdjustmentLine
        APIAdjustmentLine.Quantity = 0
        APIAdjustmentLine.UnitCost = 0
        APIAdjustmentLine.Amount = AmtV                                         'No GST must be applied
        Dim ItemLnk As New Contracts.Version2.Inventory.ItemLink
        ' Links the line to the item, to the freight account it is charged against, and to the
        ' location taken from the bill line.
        ItemLnk.UID = XCrtGuid
        APIItemLink = ItemLnk
        APIAdjustmentLine.Item = APIItemLink
        APIAccountLink = New Contracts.Version2.GeneralLedger.AccountLink
        APIAccountLink.UID = XCrtAcGuid
        APIAdjustmentLine.Account = APIAccountLink
        Dim LocnLink As New Contracts.Version2.Inventory.LocationLink
        LocnLink.UID = sCrtLocnGuid
        APILocationLink = LocnLink
        APIAdjustmentLine.Location = APILocationLink
        APIAdjustmentLine.Memo = sCrtAcName


        '           ----- now add the complete line for the adjustment
        If AmtV = 0 Then Exit Sub
        ' Reached only for a non-zero amount; a share that rounds to 0.00 is still written to the
        ' sheet but never posted.
        APIAdjustmentLineList.Add(APIAdjustmentLine)
        LinesBuilt = LinesBuilt + 1
        MadeInvoiceLine = True

    End Sub
    ''' <summary>
    ''' Sets the report heading, page layout and column heading row; TotLines restarts at zero.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
RedoHdg:
        HdgText = "Inventory Freight Adjustments"
        HdgText2 = ""
        sRightCol = "D"
        MergeCols = "BD"

        XLWS.ResetAllPageBreaks()
        ' Asc("D") - 64 + 1 gives 5, so the vertical page break falls at column E.
        N = Asc(sRightCol) - 64 + 1
        XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, N))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        ' After output has started, a call with NeedHdg clear writes nothing more. With
        ' NewPageFlag set, a horizontal page break is added and page numbering restarts.
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            Else
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If
        ' ReportHeading can set PrtCancelled, which stops the column heading here and suppresses
        ' the totals at the end.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        ' The RedoHdg branch applies only when PrintToFile is False; INVFreightAdjustments sets it
        ' True before the first call.
        If PrintToFile Then
            XLWS.Cells(XLRow, "A").ColumnWidth = 15
            XLWS.Cells(XLRow, "B").ColumnWidth = 25
            XLWS.Cells(XLRow, "C").ColumnWidth = 12
            XLWS.Cells(XLRow, "D").ColumnWidth = 12
            XLWS.Cells(XLRow, "E").ColumnWidth = 20

            XLWS.Cells(XLRow, "C").HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, "C").NumberFormat = "#,##0.00"

            XLWS.Cells(XLRow, "A").Value = "Item Code"
            XLWS.Cells(XLRow, "B").Value = "Item Description"
            XLWS.Cells(XLRow, "C").Value = "Amount"
            XLWS.Cells(XLRow, "D").Value = "Account"
            XLWS.Cells(XLRow, "E").Value = "Memo"
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "E")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLRow = XLRow + 1
        Else
            GoTo RedoHdg
        End If
    End Sub
    ''' <summary>
    ''' Fills the arrays with one row for each qualifying item line of bills in the date range that
    ''' carry freight.
    ''' </summary>
    Private Sub ReadPurchasesBelow()
        ' The row count and all arrays are reset to size 0, so only element 0 exists until
        ' UpdatePurchArray grows them.
        TotInvSub = 0
        MaxInvSub = 0
        ReDim AryBillGUID(MaxInvSub)
        ReDim ArySupplSub(MaxInvSub)
        ReDim AryDate(MaxInvSub)
        ReDim AryPurchNo(MaxInvSub)
        ReDim ArySupplInvNo(MaxInvSub)
        ReDim AryBalance(MaxInvSub)
        ReDim AryJnlMemo(MaxInvSub)
        ReDim AryBillType(MaxInvSub)
        ReDim AryInvoiceType(MaxInvSub)
        ReDim AryForeignCode(MaxInvSub)
        ReDim AryLocnGuid(MaxInvSub)
        ReDim AryTotal(MaxInvSub)
        ReDim AryTotalForeign(MaxInvSub)
        ReDim ArySelected(MaxInvSub)
        ReDim AryBeenAdjusted(MaxInvSub)
        ReDim AryItemUID(MaxInvSub)
        ReDim AryAmount(MaxInvSub)
        ReDim AryAmountForeign(MaxInvSub)
        ReDim AryFreight(MaxInvSub)
        ReDim AryFreightForeign(MaxInvSub)
        ReDim AryFreightTaxCode(MaxInvSub)
        ReDim AryCatgyGuid(MaxInvSub)

        ForeignPurchFound = False
        '           -----      first we need to get the invoices with the freight issue
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Purchase Invoice details ..."
        ReadingDBase.Show()

        Dim sQueryText As String = ""
        Dim ItemBillSet As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill)
        Dim ItemBillService As New MYOB.AccountRight.SDK.Services.Purchase.ItemBillService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim ItemBillCol As New Collection
        Dim ItemBillRec As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill

        ' Paging starts at -100 and adds 100 before each request, so skips run 0, 100, 200 and
        ' stop at the first empty page.
        PageTopV = 100
        PageSkipV = -PageTopV
        Do
            Try
                PageSkipV = PageSkipV + 100
                ' The filter takes dates from the from date up to but not including
                ' sAPIToDatePlusOne, so the whole to date is included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV

                ItemBillSet = ItemBillService.GetRange(APIDataFile, sX, APICredentials)

                If ItemBillSet.Items.Count = 0 Then Exit Do

                For Each ItemBillRec In ItemBillSet.Items
                    ItemBillCol.Add(ItemBillRec)
                Next
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Purchase Bills: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' After a failure the user chose to continue, paging restarts from the first page
                ' and the gathered bills are discarded, so no bill is kept twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                ItemBillCol.Clear()
            End Try
        Loop
        '   ------- end of the Do Loop that reads the bills into ItemBillCol
        For Each ItemBillRec In ItemBillCol
            ' The first bill closes the waiting message and opens a progress bar sized to the
            ' bills gathered.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ItemBillCol.Count
                Progress.Text = "Reading Purchase Invoices"
                Progress.Show()
                ProgressShowing = True
            End If

            XCrtGuid = ItemBillRec.UID                                                          '2019-08-20
            XSupplierUID = ItemBillRec.Supplier.UID.ToString                                    '2020-02-12
            SupplSub = BinarySearch(ArySupplUID, XSupplierUID, TotSupplSub)
            If SupplSub < 1 Then
            Else
                sCrtInvNo = ItemBillRec.Number
                sCrtSupplInvNo = ItemBillRec.SupplierInvoiceNumber                              '2019-04-29
                ' Only the first 10 characters of the bill date are kept. FlipDateNZ converts that
                ' copy for a string comparison with sFlippedToDate, and bills past the end date
                ' are skipped.
                sXDate = Left(ItemBillRec.Date, 10)
                sX = sXDate : FlipDateNZ(sX)
                If sX > sFlippedToDate Then GoTo EndOfPCH

                sInvoiceType = "PURCH"
                sXStatus = ItemBillRec.Status.ToString

                sBillType = ItemBillRec.BillType.ToString

                ' JournalMemo is where INVFreightAdjustments leaves its FREIGHT and ALLOCATED
                ' marker after posting.
                sJournalMemo = ItemBillRec.JournalMemo.ToString

                If UCase(sJournalMemo).Contains("FREIGHT") And UCase(sJournalMemo).Contains("ALLOCATED") Then           ' Already updated. Skip this one
                    GoTo EndOfPCH
                End If

                XTotalLines = ItemBillRec.Subtotal
                If ItemBillRec.IsTaxInclusive Then
                Else

                End If

                XTotalAmount = ItemBillRec.TotalAmount
                XBalance = ItemBillRec.BalanceDueAmount
                ' A bill without a freight tax code raises an exception here, and its freight is
                ' then treated as having a 0 rate.
                Try
                    sCrtTaxCode = ItemBillRec.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try


                ' With a 15 rate, inclusive freight of 115 gives 115 / 115 * 100 = 100 exclusive;
                ' exclusive freight of 100 gives 100 * 115 / 100 = 115 inclusive.
                TotV = ItemBillRec.Freight.Value

                If ItemBillRec.IsTaxInclusive Then                                                                  ' if the supplier invoice was entered as tax inclusive

                    FreightInclAmt = ItemBillRec.Freight.Value
                    FreightExclAmt = (TotV / ((100 + XTaxRate))) * 100

                Else                                                                                                '-  value is tax exclusive

                    FreightInclAmt = ((TotV * (100 + XTaxRate)) / 100)
                    FreightExclAmt = ItemBillRec.Freight.Value

                End If                                                                                              'end of testing Tax Inclusive of Supplier Invoice Amounts        

                Roundup(FreightInclAmt, 2)
                Roundup(FreightExclAmt, 2)

                ' Only the tax-exclusive freight is stored and allocated; bills with no freight
                ' are skipped.
                XFreight = FreightExclAmt
                If XFreight = 0 Then GoTo EndOfPCH
                FreightFound = True
                ' The scan stops at the first line whose Type name does not begin with T, so only
                ' the leading run of such lines is stored.
                For LineNbr = 0 To ItemBillRec.Lines.Count - 1
                    If Left(ItemBillRec.Lines(LineNbr).Type.ToString, 1) <> "T" Then Exit For
                    ' A line without an item, or without a location, raises an exception when
                    ' read; the item UID then becomes empty and the location becomes Nothing.
                    Try
                        sCrtItemUID = ItemBillRec.Lines(LineNbr).Item.UID.ToString
                    Catch ex As Exception
                        sCrtItemUID = ""
                    End Try
                    Try
                        sCrtLocnGuid = ItemBillRec.Lines(LineNbr).Location.UID
                    Catch ex As Exception
                        sCrtLocnGuid = Nothing
                    End Try
                    Try

                        sCrtTaxCode = ItemBillRec.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = ItemBillRec.Lines(LineNbr).Total

                    ' Line amounts use the same conversion as the freight, using the line's own
                    ' tax rate; for example, an exclusive 200 at 15 gives 230 inclusive.
                    If ItemBillRec.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = (TrnInclAmt / ((100 + XTaxRate))) * 100
                    Else
                        '  OK, so the supplier invoice was entered as tax exclusive
                        TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)

                    ' Each stored line copies the bill-level values into its row. Lines without an
                    ' item are not stored, and a negative freight passes the zero check above but
                    ' stores no rows.
                    If XFreight > 0 And sCrtItemUID <> "" Then UpdatePurchArray()

                Next LineNbr
            End If
EndOfPCH:
            ' The progress count rises for every bill, including those skipped.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next
        If RecCount = 0 Then ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub
    ''' <summary>
    ''' Adds one INVADJ row for each existing inventory adjustment in the date range, paged and
    ''' retried in the same way as the bill read.
    ''' </summary>
    Private Sub ReadAdjustmentsBelow()
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Inventory Adjustment details ..."
        ReadingDBase.Show()

        PageTopV = 100
        PageSkipV = -PageTopV
        Do
            Try
                PageSkipV = PageSkipV + 100
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV

                APISet = APIService.GetRange(APIDataFile, sX, APICredentials)

                If APISet.Items.Count = 0 Then Exit Do

                ' The loop variable is the module-level APIRec, so after this read it holds the
                ' last adjustment until SetupAdjHeader replaces it.
                For Each APIRec In APISet.Items
                    APICollection.Add(APIRec)
                Next
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Inventory Adjustments: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                APICollection.Clear()
            End Try
        Loop
        For Each APIRec In APICollection
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APICollection.Count
                Progress.Text = "Reading Inventory Adjustments"
                Progress.Show()
                ProgressShowing = True
            End If

            ' Only the fields reset below change per adjustment; other values UpdatePurchArray
            ' stores, such as sCrtSupplInvNo, XFreight and sCrtLocnGuid, keep whatever the
            ' purchase read left.
            XCrtGuid = APIRec.UID
            sCrtItemUID = ""
            sXDate = Left(APIRec.Date, 10)
            sCrtInvNo = APIRec.InventoryJournalNumber
            sJournalMemo = APIRec.Memo
            sInvoiceType = "INVADJ"
            SupplSub = 0
            XBalance = 0
            sCrtForeignCode = ""
            XTotalAmount = 0
            ForeignTotalAmount = 0
            TrnExclAmt = 0
            ForeignExclAmt = 0
            ' These rows have type INVADJ, which neither the picker nor the allocation passes
            ' match, so they never receive freight.
            UpdatePurchArray()
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next
        ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub
    End Sub
    ''' <summary>
    ''' Appends one row from the current globals, so every caller sets those globals first.
    ''' </summary>
    Private Sub UpdatePurchArray()
        TotInvSub += 1
        ' All 22 arrays grow together in steps of 500, which keeps them the same length so one
        ' index addresses a single row in every array.
        If TotInvSub > MaxInvSub Then
            MaxInvSub = MaxInvSub + 500
            ReDim Preserve AryBillGUID(MaxInvSub)
            ReDim Preserve ArySupplSub(MaxInvSub)
            ReDim Preserve AryDate(MaxInvSub)
            ReDim Preserve AryPurchNo(MaxInvSub)
            ReDim Preserve ArySupplInvNo(MaxInvSub)
            ReDim Preserve AryBalance(MaxInvSub)
            ReDim Preserve AryJnlMemo(MaxInvSub)
            ReDim Preserve AryBillType(MaxInvSub)
            ReDim Preserve AryInvoiceType(MaxInvSub)
            ReDim Preserve AryForeignCode(MaxInvSub)
            ReDim Preserve AryLocnGuid(MaxInvSub)
            ReDim Preserve AryTotal(MaxInvSub)
            ReDim Preserve AryTotalForeign(MaxInvSub)
            ReDim Preserve ArySelected(MaxInvSub)
            ReDim Preserve AryBeenAdjusted(MaxInvSub)
            ReDim Preserve AryItemUID(MaxInvSub)
            ReDim Preserve AryAmount(MaxInvSub)
            ReDim Preserve AryAmountForeign(MaxInvSub)
            ReDim Preserve AryFreight(MaxInvSub)
            ReDim Preserve AryFreightForeign(MaxInvSub)
            ReDim Preserve AryFreightTaxCode(MaxInvSub)
            ReDim Preserve AryCatgyGuid(MaxInvSub)

        End If
        AryBillGUID(TotInvSub) = XCrtGuid
        ArySupplSub(TotInvSub) = SupplSub
        AryDate(TotInvSub) = sXDate
        AryPurchNo(TotInvSub) = sCrtInvNo
        ArySupplInvNo(TotInvSub) = sCrtSupplInvNo                           '2019-02-28
        AryBalance(TotInvSub) = XBalance
        AryJnlMemo(TotInvSub) = sJournalMemo
        AryBillType(TotInvSub) = sBillType
        AryInvoiceType(TotInvSub) = sInvoiceType
        AryForeignCode(TotInvSub) = sCrtForeignCode
        AryLocnGuid(TotInvSub) = sCrtLocnGuid
        AryTotal(TotInvSub) = XTotalAmount
        AryTotalForeign(TotInvSub) = ForeignTotalAmount
        ' Each new row starts unselected and not adjusted; only the allocation pass sets
        ' ArySelected.
        ArySelected(TotInvSub) = 0
        AryBeenAdjusted(TotInvSub) = False
        AryItemUID(TotInvSub) = sCrtItemUID
        AryAmount(TotInvSub) = TrnExclAmt
        AryAmountForeign(TotInvSub) = ForeignExclAmt
        AryFreight(TotInvSub) = XFreight
        AryFreightForeign(TotInvSub) = XFreightForeign
        AryFreightTaxCode(TotInvSub) = sFreightTaxCode
        AryCatgyGuid(TotInvSub) = XCatgyGUID
    End Sub
End Module
