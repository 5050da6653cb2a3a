' Splits a broker's landed-cost service bill across the stock items on chosen item purchase bills,
' posts the shares as one inventory adjustment through the AccountRight SDK, and lists them on an
' Excel worksheet. INVLNDCSTReport drives the flow. ReadPurchases and ReadAdjustments fill the
' parallel Ary* arrays with one row per bill line or adjustment. The user then picks a broker
' supplier, one of its bills and the purchase bills, and each landed-cost account is shared across
' item/location pairs by purchase value. After a successful insert the bills' memos are marked so
' that later runs skip them. All state is module-level and shared by every sub.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Math

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase


Module ReportINVLNDCST
    ''' <summary>
    ''' These services and the record fields below are built from AllCommonStuff's configuration and
    ''' tokens when the module is first used, and they live for the whole session. APIRec is reused:
    ''' ReadAdjustments uses it as the loop variable while walking existing adjustments, and later
    ''' it holds the new adjustment that SetupAdjHeader builds and the posting step inserts.
    ''' </summary>
    Private APIService As InventoryAdjustmentService = New InventoryAdjustmentService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
    Private APISet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Inventory.InventoryAdjustment)
    Private APICollection As New Collection
    Private APIRec As New Contracts.Version2.Inventory.InventoryAdjustment
    Private APIItemLink As Contracts.Version2.Inventory.ItemLink
    Private APICategoryLink As New Contracts.Version2.GeneralLedger.CategoryLink
    Private APIAccountLink As Contracts.Version2.GeneralLedger.AccountLink
    Private APILocationLink As New Contracts.Version2.Inventory.LocationLink
    Private APIAdjustmentLineList As List(Of Contracts.Version2.Inventory.InventoryAdjustmentLine)
    Private APIAdjustmentLine As Contracts.Version2.Inventory.InventoryAdjustmentLine
    Private APISBService As ServiceBillService = New ServiceBillService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
    Private APISBRec As New Contracts.Version2.Purchase.ServiceBill
    Private APISBSupplierLink As New Contracts.Version2.Contact.SupplierLink
    Private APISBTaxCodelink As New Contracts.Version2.GeneralLedger.TaxCodeLink
    Private APISBTermsPaymentType As Contracts.Version2.TermsPaymentType
    Private APISBSet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.ServiceBill)
    Private APIItemBillService As ItemBillService = New ItemBillService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
    Private APIItemBillRec As New Contracts.Version2.Purchase.ItemBill

    ''' <summary>
    ''' The Ary* arrays are parallel: one row index, from 1 to TotInvSub, describes one bill line or
    ''' one adjustment. ReadPurchases and UpdatePurchaseArray resize every array together, and row 0
    ''' is never filled. A bill with several lines owns several rows that share AryPurchNo, which is
    ''' why the selection and update loops compare purchase numbers rather than rows.
    ''' </summary>
    Private AryBillUID() As System.Guid
    Private ArySupplSub() As Short
    Private AryDate() As String
    Private AryPurchNo() As String
    Private ArySupplInvNo() As String
    Private AryBalance() As Decimal
    Private AryJnlMemo() As String
    Private AryBillType() As String
    Private AryInvoiceType() As String
    Private AryForeignCode() As String
    Private AryTotal() As Decimal
    Private AryTotalForeign() As Decimal
    Private AryBeenAdjusted() As Boolean
    Private AryHasBroker() As Boolean
    Private AryBrokerSub() As Short
    Private AryBrokerForImportSupplInvNo() As String
    Private ArySelected() As Short
    Private AryFreightTaxCode() As String
    Private AryRowversion() As String
    Private AryInvoiceSelected() As Short
    Private PurchPODisplayed() As String
    Private SupplHasBills() As Short

    ''' <summary>
    ''' These are the line-level columns of the same rows. AryAmount holds the tax-exclusive line
    ''' amount that drives the allocation. AryAcSub holds the account index as text, converted back
    ''' with CShort or CDbl. AryItemSub and AryLocnGuid identify the stock item and location, and
    ''' stay 0 and empty for service and adjustment rows.
    ''' </summary>
    Private AryAcCode() As String
    Private AryAcSub() As String
    Private AryItemUID() As String
    Private AryItemSub() As Integer
    Private AryItemQty() As String
    Private AryAmount() As Decimal
    Private AryAmountForeign() As Decimal
    Private AryCatgyGuid() As Guid
    Private AryLocnGuid() As System.Guid

    Private MaxBrokerSub As Short
    Private TotBrokerSub As Short
    Private BrokerArySub() As Short
    Private BrokerSupplSub() As Short
    Private BrokerSupplInvNo() As String
    Private BrokerAmount() As Decimal
    Private BrokerCatgyUID() As Guid

    ''' <summary>
    ''' There is one entry per distinct account on the selected broker bill that
    ''' CheckAccountisLandedCost accepts. BrokerTranAmount sums that bill's line amounts on the
    ''' account. BrokerTranArySub keeps the first row seen, so its purchase number and category can
    ''' be reused for the adjustment header. The arrays grow in steps of 300.
    ''' </summary>
    Private MaxBKTranSub As Short
    Private TotBKTranSub As Short
    Private BrokerTranArySub() As Short
    Private BrokerTranAcSub() As Short
    Private BrokerTranLandedCost() As Boolean
    Private BrokerTranAmount() As Decimal
    Private BrokerTranSupplInvNo() As String
    Private BrokerTranCatgyUID() As Guid

    ''' <summary>
    ''' There is one entry per distinct item and location pair found on the selected purchase bills,
    ''' and PurchItemTotal sums their exclusive line amounts. This total divided by PurchaseTotal
    ''' gives each pair's share of every broker account. The arrays grow in steps of 200.
    ''' </summary>
    Private MaxPurchItemSub As Short
    Private TotPurchItemSub As Short
    Private PurchItemSub() As Decimal
    Private PurchItemCode() As String
    Private PurchItemLocnUID() As System.Guid
    Private PurchItemTotal() As Decimal
    Private PurchaseItemSub As Integer

    ''' <summary>
    ''' These scalars are shared between the subs of this module. Module fields keep their values
    ''' from one run to the next, so INVLNDCSTReport clears many of them, and the array counts,
    ''' before use.
    ''' </summary>
    Private AccountIsLandedCost As Boolean
    Private AnErrorOccurred As Short
    Private BKSub As Short
    Private BKTranSub As Short
    Private AllocatedSoFar As Decimal
    Private BillUID As System.Guid
    Private BrokerAmt As Decimal
    Private BrokerTotal As Decimal
    Private DateOfImportInv As String
    Private DateOfBrokerInv As String
    Private FoundBrokerCosts As Short
    Private FoundMatch As Short
    Private HeaderSet As Short
    Private ItemsFoundZeroOH As Short
    Private LastEntrySub As Short
    Private LinesBuilt As Short
    Private MadeInvoiceLine As Short
    Private NbrReady As Short
    Private PurchaseTotal As Decimal
    Private SelectedBKSub As Short
    Private SelectedBrokerSub As Short
    Private SelectedBrokerInvoiceSub As Short
    Private SelectedBrokerPurchaseNo As String
    Private SelectedImportSupplInvNo As String
    Private StartArySub As Short
    Private SupplSubUsed As Short
    Private BrokerSubUsed As Short
    Private TotalType As String
    Private TotSupplInvSub As Short
    Private sAdjustmentNbr As String
    Private sBillType As String
    Private sCostInvoice As String
    Private sLastItemNbr As String
    Private sRowVersion As String
    ''' <summary>
    ''' Runs the whole landed-cost job in a fixed order: parameters, accounts, items, suppliers,
    ''' reading bills and adjustments, three selection dialogs, building the purchase-item and
    ''' broker arrays, sorting, allocation with optional posting, memo updates and the closing
    ''' summary. A dialog left with ExitOkay false, and most empty-data cases, end the run before
    ''' anything is posted.
    ''' </summary>
    Public Sub INVLNDCSTReport(ByRef RptNo As String)

        'Reads the Broker Service Invoice, and the Local Purchases Invoice with the matching number
        'Reduces the cost of the service on the purchases invoice, and updates the cost on the item in stock.
        'Trying to emulate MYOB invoice costing

        FoundIncl = False
        ' These counters and print flags are cleared because they are shared fields that would
        ' otherwise carry values from an earlier run. HeaderSet, LinesBuilt and MadeInvoiceLine in
        ' particular decide later whether an adjustment header exists and whether anything is
        ' posted.
        HeaderSet = 0

        ItemsFoundZeroOH = 0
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
        TotArySub = 0
        TotTaxSub = 0
        TotLines = 0
        TotLocnSub = 0
        TotOnHandQty = 0
        TotOnHandVal = 0

        '****************************************************************************************************
        'GET REPORT PARAMETERS
        '****************************************************************************************************
        If Not DatefromKeys Then
            ' DatefromKeys picks which date dialog is shown. Either way, ExitOkay decides whether
            ' to carry on. The chosen from/to and financial-year dates are copied out of the
            ' form's properties before the form is disposed.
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

        If EscapeKeyPressed = True Then Exit Sub

        ' Derives the other date forms from the chosen range. sODBCFromDate feeds the API date
        ' filters in ReadPurchases and ReadAdjustments, and sFlippedToDate is the upper bound that
        ' ReadPurchases compares each bill's flipped date against.
        Call SetDatesForODBC( _
            sFromDate, sToDate, sODBCStartDate, _
            sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, _
            sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        Call GetFlippedDates( _
            sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, _
            sFlippedStartFinYear, sFlippedEndFinYear)

        sTodaysDate = Today

        '****************************************************************************************************
        'GET ANY OTHER FILTER PARAMETERS HERE
        '****************************************************************************************************
        FilterINVLDCST.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If

        '****************************************************************************************************
        'SET UP REPORT DETAILS 
        '****************************************************************************************************
        sFirstDigit = "1"
        sLastDigit = ""

        '****************************************************************************************************
        'BUILD ACCOUNT OUTPUT/PRINTING ARRAY
        '****************************************************************************************************
        ODBCRoutines.ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)

        If EscapeKeyPressed = True Then Exit Sub

        '****************************************************************************************************
        'GET INVENTORY ITEMS
        '****************************************************************************************************
        InventoryOnly = True
        ' Items are read only once per session. The read is repeated while TimeOutError stays set
        ' after it, and Escape ends the report. InvItemQtyOH, InvItemValOH, InvItemGUID and
        ' InvItemCode, used throughout the allocation, are read after this point.
        If HaveReadInventoryItems = False Then
            Do
                ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop

            FullItemsHaveBeenRead = True
        End If

        '--------------------------------------------------------------------------------------
        If TotItemSub = 0 Then
            ' Without items nothing can receive a share of the costs, so the report ends after
            ' wrapping up.
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")

            MainWrapup()
            Exit Sub
        End If

        '****************************************************************************************************
        'GET ALL SUPPLIERS
        '****************************************************************************************************
        If SuppliersHaveBeenReadByID = False Then
            ODBCRoutines.ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed = True Then Exit Sub
        End If

        If TotSupplSub = 0 Then
            sTxt = "No Suppliers found for this report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Suppliers for report")
            Exit Sub
        End If

        ' Sized 0 to TotSupplSub so it can be indexed directly by supplier index. It is filled
        ' below so that only suppliers with service bills are offered as brokers.
        ReDim SupplHasBills(TotSupplSub)

        '****************************************************************************************************
        'READ ALL LOCAL CURRENCY PURCHASES WITHIN THE DATE RANGE
        '****************************************************************************************************
        Call ReadPurchases()

        '****************************************************************************************************
        ' READ MANUAL ADJUSTMENTS
        '****************************************************************************************************
        Call ReadAdjustments()
        '****************************************************************************************************

        If ItemsFoundZeroOH > 0 Then
            ' ItemsFoundZeroOH counts the purchase lines ReadItemLines dropped because the item
            ' had no quantity on hand. Those lines never reach the arrays, so they take no share
            ' of the broker costs.
            sTxt = "We have found " & ItemsFoundZeroOH & " Items with No Stock" & vbNewLine
            sTxt = sTxt + "   Costs will be allocated only to Items with Stock on Hand"
            iMsgR = MsgBox(sTxt, vbOKOnly, "Some Items have no stock")
        End If

        '****************************************************************************************************
        'SET ARRAY NOT-SELECTED FOR SUPPLIERS LISTED ALREADY
        '****************************************************************************************************
        For ArySub = 1 To TotInvSub
            ' Every stored service row is a broker row, because ReadPurchases keeps a service bill
            ' only when its memo names broker, customs, landed cost or freight. This loop
            ' therefore marks the suppliers that can be offered as brokers. True stored in this
            ' Short array becomes -1, which the non-zero test below accepts.
            If AryBillType(ArySub) = "Service" Then                         'Service bill
                SupplSub = ArySupplSub(ArySub)
                SupplHasBills(SupplSub) = True
            End If
        Next ArySub

        ' AryTBItemSelected is sized by supplier count because each list entry carries its
        ' supplier index as ItemID. The tick-box form is read back through AryTBItemSelected and
        ' NbrSelected after it closes.
        ReDim AryTBItemSelected(TotSupplSub)
        FilterTickBoxes.LstGroup.Items.Clear()

        For SupplSub = 1 To TotSupplSub
            If SupplHasBills(SupplSub) <> 0 Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySupplName(SupplSub), SupplSub))
            End If
        Next SupplSub

        N = FilterTickBoxes.LstGroup.Items.Count
        If N = 0 Then
            N = MsgBox("We are unable to find a Supplier (Broker) with a Service Bill within the date range", _
                       vbOKCancel, "No Supplier")
            Exit Sub
        End If

        '****************************************************************************************************
        'Select the Broker Supplier, whose invoice will be used to allocate landed costs
        '****************************************************************************************************
        FilterTickBoxes.TotTBSub = TotSupplSub
        FilterTickBoxes.CurrentArray = "LCSTSPL"
        FilterTickBoxes.LblHeading.Text = "Select ONE Supplier as Broker"


        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, False)
        Next

        ' Loops until exactly one supplier is ticked and confirmed. No re-shows the list and
        ' Cancel ends the report. Any other tick count shows a prompt and re-shows the list. The
        ' chosen supplier is the first non-zero entry of AryTBItemSelected.
        Do
            FilterTickBoxes.Showing = True
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            If NbrSelected > 0 Then
                If NbrSelected = 1 Then
                    For SupplSub = 1 To TotSupplSub
                        If AryTBItemSelected(SupplSub) <> 0 Then
                            SelectedBrokerSub = SupplSub
                            Exit For
                        End If
                    Next SupplSub

                    SupplSub = SelectedBrokerSub
                    sCrtSupplName = ArySupplName(SupplSub)

                    'Confirm the selection
                    sTxt = "Confirming - do you want to use " & sCrtSupplName & " as the Broker ?"
                    N = MsgBox(sTxt, vbYesNoCancel, "Confirming the Broker")
                    If N = vbCancel Then Exit Sub
                    If N = vbYes Then
                        Exit Do
                    End If
                Else
                    N = MsgBox("Please select ONE Broker", vbOKOnly, "Two many Brokers selected")
                End If
            Else
                N = MsgBox("Please select a Broker", vbOKOnly, "No Broker selected")
            End If
        Loop

        '****************************************************************************************************
        'Select the Broker Invoice from which the costs will be allocated
        '****************************************************************************************************
        ReDim PurchPODisplayed(TotInvSub)
        ' PurchPODisplayed records, by row, the purchase numbers already listed, so each
        ' multi-line bill appears once. The inner scan checks all rows because each number is
        ' stored at the row where it was first shown.
        ReDim AryTBItemSelected(TotInvSub)
        FilterTickBoxWide.LstGroup.Items.Clear()
        iNbr = 0

        For ArySub = 1 To TotInvSub
            If AryInvoiceType(ArySub) = "BROKER" And AryBillType(ArySub) = "Service" Then

                'If this Purchase has already been displayed do NOT display it again
                For I = 1 To TotInvSub
                    If PurchPODisplayed(I) = AryPurchNo(ArySub) Then
                        GoTo GoToNextBrokerPurchase
                    End If
                Next I

                ' Only bills of the chosen broker supplier are listed. Each list item's ID is the
                ' first row index of its bill, which later becomes SelectedBrokerInvoiceSub.
                If ArySupplSub(ArySub) = SelectedBrokerSub Then

                    'Display Supplier purchase in the ListBox for selection
                    TotV = AryTotal(ArySub)
                    ' The total is rounded to two places and formatted by PrepareFigs to width
                    ' NbrWdth, set to 11 above, so the amounts line up in the list text.
                    Call Roundup(TotV, 2)

                    FmtStr = Str(TotV)
                    Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)

                    SupplSub = ArySupplSub(ArySub)
                    sCrtSupplName = ArySupplName(SupplSub)

                    sX = AryDate(ArySub) + "   " + AryPurchNo(ArySub) + "   " + FmtStr + "   " + sCrtSupplName
                    FilterTickBoxWide.LstGroup.Items.Add(New CLstItem(sX, ArySub))
                    PurchPODisplayed(ArySub) = AryPurchNo(ArySub)
                    iNbr = iNbr + 1


                End If

                '-------------------------------------------------------------------------- 

                '*****************************************************************************************************
                ' We come here when we have found a Purchase to display or not to display
GoToNextBrokerPurchase:
                '*****************************************************************************************************
            End If
        Next ArySub


        If iNbr = 0 Then
            N = MsgBox("We are unable to find any Broker Service Bills within the date range", _
                       vbOKCancel, "No Item Purchases")
            Exit Sub
        End If

        '****************************************************************************************************
        'Select the Broker Invoice from which the costs will be allocated
        '****************************************************************************************************
        FilterTickBoxWide.TotTBSub = TotSupplSub
        FilterTickBoxWide.CurrentArray = "INVLDC"
        FilterTickBoxWide.LblHeading.Text = "Select ONE Broker Invoice to allocate costs from"

        For I = 0 To FilterTickBoxWide.LstGroup.Items.Count - 1
            FilterTickBoxWide.LstGroup.SetItemChecked(I, False)
        Next

        ' Accepts the dialog only when exactly one invoice is ticked. Other counts prompt and
        ' re-show the list, and leaving the form with ExitOkay false ends the run.
        Do
            FilterTickBoxWide.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            If NbrSelected > 0 Then
                If NbrSelected = 1 Then
                    N = 0
                    Exit Do
                Else
                    N = MsgBox("Please select ONE Broker Invoice", vbOKOnly, "Two many Invoices selected")
                End If
            Else
                N = MsgBox("Please select a Broker Invoice", vbOKOnly, "No Invoices selected")
            End If
        Loop

        ' The broker bill is taken from the entry at the list's SelectedIndex. Its row index gives
        ' SelectedBrokerPurchaseNo, which the allocation loop matches against every row of that
        ' bill.
        sItem = FilterTickBoxWide.LstGroup.Items(FilterTickBoxWide.LstGroup.SelectedIndex)
        SelectedBrokerInvoiceSub = sItem.ItemID
        SelectedBrokerPurchaseNo = AryPurchNo(SelectedBrokerInvoiceSub)

        '****************************************************************************************************
        'Select the Import Purchase Invoices to allocate
        '****************************************************************************************************
        ReDim AryTBItemSelected(TotInvSub)
        ReDim PurchPODisplayed(TotInvSub)
        FilterTickBoxWide.LstGroup.Items.Clear()
        iNbr = 0

        For ArySub = 1 To TotInvSub
            ' Only item bills are offered as purchases to receive costs. The same per-number dedup
            ' applies as for broker bills, but bills from any supplier are listed.
            If AryInvoiceType(ArySub) = "PURCHASE" And AryBillType(ArySub) = "Item" Then

                'If this Purchase has already been displayed do NOT display it again
                For I = 1 To TotInvSub
                    If PurchPODisplayed(I) = AryPurchNo(ArySub) Then
                        GoTo GoToNextItemPurchase
                    End If
                Next I

                'Display Supplier purchase in the ListBox for selection
                TotV = AryTotal(ArySub)
                Call Roundup(TotV, 2)

                FmtStr = Str(TotV)
                Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)

                SupplSub = ArySupplSub(ArySub)
                sCrtSupplName = ArySupplName(SupplSub)

                sX = AryDate(ArySub) + "   " + AryPurchNo(ArySub) + "   " + FmtStr + "   " + sCrtSupplName
                FilterTickBoxWide.LstGroup.Items.Add(New CLstItem(sX, ArySub))
                PurchPODisplayed(ArySub) = AryPurchNo(ArySub)
                iNbr = iNbr + 1
            End If
            '-------------------------------------------------------------------------- 

            '*****************************************************************************************************
            ' We come here when we have found a Purchase to display or not to display
GoToNextItemPurchase:
        Next ArySub

        If iNbr = 0 Then
            N = MsgBox("We are unable to find any Item Bills within the date range", _
                       vbOKCancel, "No Item Purchases")
            Exit Sub
        End If


        '******************************************************************************************
        ' Select the Purchase Invoices to allocate costs to
        '******************************************************************************************
        FilterTickBoxWide.TotTBSub = TotSupplSub
        FilterTickBoxWide.CurrentArray = "INVLDC"
        FilterTickBoxWide.LblHeading.Text = "Select your Purchase Invoices to allocate costs to"

        For I = 0 To FilterTickBoxWide.LstGroup.Items.Count - 1
            FilterTickBoxWide.LstGroup.SetItemChecked(I, False)
        Next

        ' Here one or more ticked bills are accepted; only an empty selection is refused.
        Do
            FilterTickBoxWide.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If

            If NbrSelected > 0 Then
                Exit Do
            End If

            N = MsgBox("Please select one or more Invoices", vbOKOnly, "No Invoices selected")
        Loop

        '---------------------------------------------------------------------------------------------

        ReDim AryInvoiceSelected(TotInvSub)

        ' Each ticked entry's ID is the first row of its bill, and the inner loop marks every row
        ' with the same purchase number, so all lines of the bill join the allocation. For
        ' example, a bill listed through row 4 with rows 4, 5 and 6 marks all three.
        For I = 0 To FilterTickBoxWide.LstGroup.Items.Count - 1
            sItem = FilterTickBoxWide.LstGroup.Items(I)
            ArySub = sItem.ItemID
            If AryTBItemSelected(ArySub) <> 0 Then
                AryInvoiceSelected(ArySub) = True

                sCrtPurchNo = AryPurchNo(ArySub)
                For J = 1 To TotInvSub
                    If AryPurchNo(J) = sCrtPurchNo Then AryInvoiceSelected(J) = True
                Next J

            End If
        Next I

        '****************************************************************************************************
        ' BUILD PURCHASE ITEM ARRAY ITEM USED IN BROKER COSTING
        '****************************************************************************************************
        MaxPurchItemSub = 0
        TotPurchItemSub = 0

        ReDim PurchItemSub(MaxPurchItemSub)
        ReDim PurchItemCode(MaxPurchItemSub)
        ReDim PurchItemLocnUID(MaxPurchItemSub)
        ReDim PurchItemTotal(MaxPurchItemSub)

        ' Groups the selected rows by item index and location GUID and sums their exclusive
        ' amounts. Two lines of one item at the same location, for 200 and 100, give a single
        ' entry of 300. The same item at a second location gets its own entry, so each location
        ' receives its own share.
        For ArySub = 1 To TotInvSub
            If AryInvoiceSelected(ArySub) <> 0 Then
                ItemSub = AryItemSub(ArySub)
                sCrtItemCode = InvItemCode(ItemSub)
                XCrtGuid = AryLocnGuid(ArySub)
                sCrtPurchNo = AryPurchNo(ArySub)

                '----------------------------------------------------------------------------

                PurchaseItemSub = 0
                For I = 1 To TotPurchItemSub
                    If PurchItemSub(I) = ItemSub And PurchItemLocnUID(I) = XCrtGuid Then
                        PurchaseItemSub = I
                        Exit For
                    End If
                Next I

                If PurchaseItemSub = 0 Then
                    TotPurchItemSub = TotPurchItemSub + 1

                    If TotPurchItemSub > MaxPurchItemSub Then
                        MaxPurchItemSub = MaxPurchItemSub + 200
                        ReDim Preserve PurchItemSub(MaxPurchItemSub)
                        ReDim Preserve PurchItemCode(MaxPurchItemSub)
                        ReDim Preserve PurchItemLocnUID(MaxPurchItemSub)
                        ReDim Preserve PurchItemTotal(MaxPurchItemSub)
                    End If

                    PurchaseItemSub = TotPurchItemSub
                    PurchItemSub(PurchaseItemSub) = ItemSub
                    PurchItemCode(PurchaseItemSub) = sCrtItemCode
                    PurchItemLocnUID(PurchaseItemSub) = XCrtGuid
                End If

                PurchItemTotal(PurchaseItemSub) = PurchItemTotal(PurchaseItemSub) + AryAmount(ArySub)

            End If
        Next ArySub

        '****************************************************************************************************
        ' BUILD BROKER ARRAY
        '****************************************************************************************************
        TotBKTranSub = 0
        MaxBKTranSub = 0

        ReDim BrokerTranArySub(MaxBKTranSub)
        ReDim BrokerTranAcSub(MaxBKTranSub)
        ReDim BrokerTranLandedCost(MaxBKTranSub)
        ReDim BrokerTranAmount(MaxBKTranSub)
        ReDim BrokerTranSupplInvNo(MaxBKTranSub)
        ReDim BrokerTranCatgyUID(MaxBKTranSub)

        TotV = 0
        BKSub = 0
        BrokerTotal = 0
        PurchaseTotal = 0
        Okay = True

        ' Walks all rows once. Selected PURCHASE rows add to PurchaseTotal, the denominator of
        ' every share. Rows of the chosen broker bill add to the per-account broker entries when
        ' their account counts as a landed cost.
        For ArySub = 1 To TotInvSub
            If AryInvoiceType(ArySub) = "PURCHASE" Then
                If AryInvoiceSelected(ArySub) <> 0 Then
                    PurchaseTotal = PurchaseTotal + AryAmount(ArySub)
                    SupplSubUsed = ArySupplSub(ArySub)              'May need Supplier Sub
                    TotV = AryTotal(ArySub)

                End If
            End If

            '------------------------------------------------------------------------------------

            If AryInvoiceType(ArySub) = "BROKER" And AryPurchNo(ArySub) = SelectedBrokerPurchaseNo Then
                DateOfBrokerInv = AryDate(ArySub)
                ' Sets AccountIsLandedCost from the row's account description. Lines on accounts
                ' that fail the test are left out of both BrokerTranAmount and BrokerTotal.
                Call CheckAccountisLandedCost(ArySub)
                '------------------------------------------------------------------------------------

                If AccountIsLandedCost Then
                    ' Lines on the same account are merged, so a bill with two lines of 40 and 60
                    ' on one account yields a single entry of 100.
                    BKTranSub = 0
                    For I = 1 To TotBKTranSub
                        If BrokerTranAcSub(I) = CDbl(AryAcSub(ArySub)) Then
                            BKTranSub = I
                            Exit For
                        End If
                    Next I

                    If BKTranSub = 0 Then
                        TotBKTranSub = TotBKTranSub + 1
                        If TotBKTranSub > MaxBKTranSub Then
                            MaxBKTranSub = MaxBKTranSub + 300
                            ReDim Preserve BrokerTranArySub(MaxBKTranSub)
                            ReDim Preserve BrokerTranAcSub(MaxBKTranSub)
                            ReDim Preserve BrokerTranLandedCost(MaxBKTranSub)
                            ReDim Preserve BrokerTranAmount(MaxBKTranSub)
                            ReDim Preserve BrokerTranSupplInvNo(MaxBKTranSub)
                            ReDim Preserve BrokerTranCatgyUID(MaxBKTranSub)
                        End If

                        BrokerTranArySub(TotBKTranSub) = ArySub
                        BrokerTranAcSub(TotBKTranSub) = CShort(AryAcSub(ArySub))
                        BrokerTranLandedCost(TotBKTranSub) = True
                        BrokerTranSupplInvNo(TotBKTranSub) = ArySupplInvNo(ArySub)
                        BrokerTranCatgyUID(TotBKTranSub) = AryCatgyGuid(ArySub)
                        BKTranSub = TotBKTranSub
                    End If

                    BrokerTranAmount(BKTranSub) = BrokerTranAmount(BKTranSub) + AryAmount(ArySub)
                    BrokerTotal = BrokerTotal + AryAmount(ArySub)
                End If
            End If

        Next ArySub

        ' An empty broker array means the chosen bill had no line on an account counted as a
        ' landed cost, so the report stops here.
        If TotBKTranSub = 0 Then
            iMsgR = MsgBox("No Supplier invoice selected", vbOKOnly, "")
            Okay = False
        End If

        If Not Okay Then Exit Sub

        '------------------------------------------------------------------------------------
        'Sort Broker array into Account Number Order
        '------------------------------------------------------------------------------------
        ReDim SortArray(TotBKTranSub)
        ' Each sort key is 30 characters: the account name, cut to 25 characters, in columns 1 to
        ' 25, and the broker index from column 26. For account Freight and index 3, the key is
        ' Freight padded to 25, then 3 and four spaces. After QSort, Val of the last five
        ' characters gives 3 back.
        SortSub = 0
        SortLen = 30
        For BKTranSub = 1 To TotBKTranSub
            AcSub = BrokerTranAcSub(BKTranSub)
            sCrtAcName = Microsoft.VisualBasic.Left(AcName(AcSub), 25)
            SortSub = SortSub + 1
            sXSub = LTrim(Str(BKTranSub))
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 25) = sCrtAcName
            Mid(SortArray(SortSub), 26, 5) = sXSub

        Next BKTranSub
        TotSortSub = SortSub

        Call QSort(SortArray, 1, TotSortSub, sSortOrder)
        '------------------------------------------------------------------------------------

        '****************************************************************************************************
        'SET UP EXCEL APPLICATION & WORKBOOK FOR OUTPUT
        '****************************************************************************************************
        If PrintToFile Then
            ' Excel output is opened only when printing to file, and cancelling GetOutputFileName
            ' ends the run. XLRow starts at 1, and every later write to XLWS advances it.
            OutputFileType = "EXCEL"                          'required for next line
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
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

        '****************************************************************************************************
        'INITIATE THE BROKER ALLOCATION
        '****************************************************************************************************
        APIAdjustmentLineList = New List(Of Contracts.Version2.Inventory.InventoryAdjustmentLine)
        ' TimesRound counts every account/item pair visited and AllocatedSoFar the amounts given
        ' so far, so that the last pair can absorb the rounding difference.
        TotLines = 0
        AllocatedSoFar = 0
        TimesRound = 0

        ' The loops visit TotSortSub times TotPurchItemSub pairs. With 2 accounts and 3 pairs, the
        ' sixth pair is the last and takes the rounding difference. If that pair is skipped for
        ' zero stock or a non-positive total, no correction is applied.
        LastEntrySub = TotSortSub * TotPurchItemSub

        'Merge the SortArray to ascending Account Number order
        For SortSub = 1 To TotSortSub
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Processing adjustments ..."
                Progress.Show()
                ProgressShowing = True

                ' The progress window and the Excel page heading are set up once, on the first
                ' account.
                Call DoNewPage()
            End If

            '----------------------------------------------------------------------------
            BKTranSub = Val(Microsoft.VisualBasic.Right(SortArray(SortSub), 5))
            AcSub = BrokerTranAcSub(BKTranSub)
            sCrtAcCode = AcCode(AcSub)
            XCrtAcGuid = AcGUID(AcSub)
            sCrtAcName = AcName(AcSub)
            BrokerAmt = BrokerTranAmount(BKTranSub)

            '------------------------------------------------------------------------------------
            For PurchaseItemSub = 1 To TotPurchItemSub
                ItemSub = PurchItemSub(PurchaseItemSub)
                XCrtGuid = InvItemGUID(ItemSub)
                sX = InvItemCode(ItemSub)

                ' TimesRound is counted before the zero-stock tests, so skipped pairs still
                ' advance it toward LastEntrySub.
                TimesRound = TimesRound + 1
                XLocnGuid = PurchItemLocnUID(PurchaseItemSub)

                ' Pairs with nothing on hand, or whose purchase total is zero or negative, get no
                ' share. Their portion is not passed to other pairs except through the last-pair
                ' correction.
                If InvItemQtyOH(ItemSub) = 0 Then                     'No QtyOH ? Do NOT ALLOCATE costs to this Item
                    GoTo NoCostsAllocatedForZeroStock
                End If

                If PurchItemTotal(PurchaseItemSub) <= 0 Then GoTo NoCostsAllocatedForZeroStock


                '------------------------------------------------------------------------------------
                TotV = PurchItemTotal(PurchaseItemSub)
                ' Each pair's share is its purchase amount divided by the whole purchase total,
                ' times this account's broker amount, rounded to two places. With TotV 300,
                ' PurchaseTotal 1000 and BrokerAmt 150, the share is 0.3 × 150 = 45.
                AmtV = (TotV / PurchaseTotal) * BrokerAmt
                Call Roundup(AmtV, 2)

                'If it is a credit (returned items) reverse the amount to minus
                '   This adds to the cost from previous purchases
                If AdjustmentCredit Then AmtV = 0 - AmtV

                '------------------------------------------------------------------------------------
                'Does the item all fit into the Import Amount amd Broker amount :  Not ?  Adjust it to fit !
                '   Be careful not to take too much away
                '------------------------------------------------------------------------------------
                If TimesRound = LastEntrySub Then
                    'If it is a credit (returned items) reverse the amount to minus
                    '   This adds to the cost from previous purchases
                    If AdjustmentCredit Then BrokerTotal = 0 - BrokerTotal

                    ' On the final pair, the amount is adjusted so that the overall allocation
                    ' equals BrokerTotal across all accounts. With BrokerTotal 100 split in
                    ' thirds, two pairs of 33.33 leave AllocatedSoFar at 66.66. The third 33.33
                    ' brings the sum to 99.99, so DiffV of 0.01 raises it to 33.34.
                    TotV = AllocatedSoFar + AmtV
                    If TotV <> BrokerTotal Then
                        DiffV = BrokerTotal - TotV
                        AmtV = AmtV + DiffV
                        Call Roundup(AmtV, 2)
                    End If
                End If

                '------------------------------------------------------------------------------------
                ' Do NOT subtract over the cost of the item from the QTY on Hand
                '------------------------------------------------------------------------------------
                DiffV = InvItemValOH(ItemSub) + AmtV

                ' If adding the amount would take the item's stock value below zero, the amount is
                ' cut to remove exactly the value on hand. With InvItemValOH 20 and AmtV -30,
                ' DiffV is -10 and AmtV becomes -20. This clamp runs after the last-pair
                ' correction.
                If DiffV < 0 Then AmtV = 0 - InvItemValOH(ItemSub)         'Do NOT subtract any more than what is in stock

                ' The running total uses the amount after clamping, which is the value that is
                ' posted and printed.
                AllocatedSoFar = AllocatedSoFar + AmtV

                '------------------------------------------------------------------------------------
                If ArySub <= TotInvSub Then DateOfImportInv = AryDate(ArySub)

                '------------------------------------------------------------------------------------
                'Set up the Adjustment details ready to be written
                '------------------------------------------------------------------------------------
                If HeaderSet = 0 Then
                    ' The adjustment header is built once, for the first pair that gets this far.
                    ' It is dated today, its memo names the broker bill's purchase number and
                    ' date, and it takes the category of the first sorted broker account's row.
                    sXDate = sTodaysDate
                    ArySub = BrokerTranArySub(BKTranSub)
                    sX = AryPurchNo(ArySub) & " " & DateOfBrokerInv
                    sCrtMemo = "Sidekick Landed Cost Adjustment from " + sX

                    XCatgyGUID = BrokerTranCatgyUID(BKTranSub)
                    Call SetupAdjHeader()

                    HeaderSet = True
                End If

                ' In Demo run mode, once TotLines passes 10 (and Lorlaro is not set), every
                ' remaining pair shows this message and is neither posted nor printed.
                If SKRunMode = "Demo" And TotLines > 10 And Not Lorlaro Then
                    sTxt = "Processing ceased For an unregistered version Of Sidekick"
                    iMsgR = MsgBox(sTxt, vbOKOnly, "Unregistered")
                Else
                    ' MakeAPIAdjustmentLine reads the module values just set: AmtV, XCrtGuid,
                    ' XCrtAcGuid, XLocnGuid and sCrtAcName. When UpdateMYOB is off, lines are only
                    ' printed.
                    If UpdateMYOB Then Call MakeAPIAdjustmentLine()

                    ' A leading apostrophe makes Excel keep the item code as text, so a code such
                    ' as 0012 is not turned into a number. The account code below is written the
                    ' same way.
                    XLWS.Cells(XLRow, "A").Value = "'" + InvItemCode(ItemSub)
                    XLWS.Cells(XLRow, "B").Value = InvItemName(ItemSub)

                    FmtStr = AmtV
                    Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)

                    XLWS.Cells(XLRow, "C").Value = FmtStr
                    XLWS.Cells(XLRow, "D").Value = "'" + sCrtAcCode
                    XLWS.Cells(XLRow, "E").Value = sCrtAcName

                    XLRow = XLRow + 1
                    SomethingPrinted = True

                    TotLines = TotLines + 1

                    iSub = BrokerTranArySub(BKTranSub)
                    sCostInvoice = ArySupplInvNo(iSub)

                End If

                '----------------------------------------------------------------------------

NoCostsAllocatedForZeroStock:
            Next PurchaseItemSub

            '----------------------------------------------------------------------------
        Next SortSub

        '-------------------------------------------------------------------------------------------------------
        ' CREATE THE ADJUSTMENT BY A API CALL 
        '   DO NOT UPDATE THE COMPANY FILE YET, WAIT UNTIL AFTER THE LOOP.
        '-------------------------------------------------------------------------------------------------------
        AnErrorOccurred = False
        ' LinesBuilt counts the lines MakeAPIAdjustmentLine actually added to the list. Raising
        ' the error flag here also skips both memo-update steps below, and the summary then writes
        ' the error line.
        If UpdateMYOB And LinesBuilt = 0 Then AnErrorOccurred = True
        If UpdateMYOB And AnErrorOccurred = False Then
            Try
                ' The collected lines are attached only now, so one insert posts the whole
                ' adjustment. ErrorLevel.WarningsAsErrors makes the SDK treat warnings as
                ' failures. Either caught exception type shows the interpreted message and sets
                ' AnErrorOccurred, which blocks the memo updates.
                APIRec.Lines = APIAdjustmentLineList

                APIService.Insert(APIDataFile, APIRec, APICredentials, ErrorLevel.WarningsAsErrors)

            Catch ex As ApiCommunicationException
                sX = "An error occurred while posting Landed Costs: " & vbNewLine
                sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            Catch ex As ApiOperationException
                sX = "An error occurred while posting Landed Costs: " & vbNewLine
                sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            End Try
        End If

        '-------------------------------------------------------------------------------------------------------
        ' Set the Number of Lines (Units) to zero and save the memo changes to the Broker invoice to avoid duplicate adjustment
        '-------------------------------------------------------------------------------------------------------
        If UpdateMYOB And AnErrorOccurred = False Then

            ' Runs only after a successful insert. The broker bill is fetched fresh by its UID,
            ' each line's UnitCount is cleared, and the memo is prefixed with UPDATED for Landed
            ' Costs. ReadPurchases skips any bill whose memo contains UPDATED, so this bill is not
            ' offered again. The adjustment already inserted is not touched if this step fails.
            BillUID = Nothing
            APISBRec = New Contracts.Version2.Purchase.ServiceBill

            BillUID = AryBillUID(SelectedBrokerInvoiceSub)
            sX = AryJnlMemo(SelectedBrokerInvoiceSub)

            Try

                APISBRec = APISBService.Get(APIDataFile, BillUID, APICredentials)

                N = APISBRec.Lines.Count
                For I = 0 To N - 1
                    APISBRec.Lines(I).UnitCount = Nothing
                Next I

                APISBRec.JournalMemo = "UPDATED for Landed Costs " + sX
                Try
                    APISBService.Update(APIDataFile, APISBRec, APICredentials, ErrorLevel.WarningsAsErrors)
                Catch ex As Exception
                    sX = "An error occurred while updating the Broker Memo: " & vbNewLine
                    sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                    MessageBox.Show(sX, "An Error has occured ")
                    Okay = False
                    AnErrorOccurred = True
                End Try

            Catch ex As Exception
                sX = "An error occurred while updating the Broker Memo: " & vbNewLine
                sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                AnErrorOccurred = True
            End Try

        End If

        '-------------------------------------------------------------------------------------------------------
        ' Set the Number of Lines (Units) to zero and save the memo changes to the Import invoice to avoid duplicate adjustment
        '-------------------------------------------------------------------------------------------------------
        If UpdateMYOB And AnErrorOccurred = False Then

            ' Each selected purchase bill is updated once, tracked through PurchPODisplayed, in
            ' the same way as the broker bill. A failure on one bill sets AnErrorOccurred, but the
            ' loop carries on with the remaining bills because the flag is tested only before the
            ' loop.
            ReDim PurchPODisplayed(TotInvSub)

            For ArySub = 1 To TotInvSub
                If AryInvoiceType(ArySub) = "PURCHASE" _
                    And AryInvoiceSelected(ArySub) Then

                    sCrtPurchNo = AryPurchNo(ArySub)

                    'If this Purchase has already been processed do NOT display it again
                    For I = 1 To TotInvSub
                        If PurchPODisplayed(I) = AryPurchNo(ArySub) Then
                            GoTo GoToNextPurchase
                        End If
                    Next I

                    APIItemBillRec = New Contracts.Version2.Purchase.ItemBill

                    BillUID = AryBillUID(ArySub)
                    sX = AryJnlMemo(ArySub)

                    Try

                        APIItemBillRec = APIItemBillService.Get(APIDataFile, BillUID, APICredentials)

                        N = APIItemBillRec.Lines.Count
                        For I = 0 To N - 1
                            APIItemBillRec.Lines(I).UnitCount = Nothing
                        Next I

                        APIItemBillRec.JournalMemo = "UPDATED for Landed Costs " + sX
                        Try
                            APIItemBillService.Update(APIDataFile, APIItemBillRec, APICredentials, ErrorLevel.WarningsAsErrors)
                        Catch ex As Exception
                            sX = "An error occurred while updating the Purchase Invoice: " & vbNewLine
                            sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                            MessageBox.Show(sX, "An Error has occured ")
                            Okay = False
                            AnErrorOccurred = True
                        End Try

                    Catch ex As Exception
                        sX = "An error occurred while updating the Purchase Invoice: " & vbNewLine
                        sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                        MessageBox.Show(sX, "An Error has occured ")
                        Okay = False
                        AnErrorOccurred = True
                    End Try

                    PurchPODisplayed(ArySub) = AryPurchNo(ArySub)

                End If
GoToNextPurchase:
            Next ArySub

        End If

        '-------------------------------------------------------------------------------------------------------
        If Not PrtCancelled Then
            ' The summary is written only when the heading was not cancelled. On an error, only
            ' the error line is added. Otherwise the total, the bills used and the update status
            ' follow the detail lines.
            If SomethingPrinted Then
                If AnErrorOccurred Then
                    XLRow = XLRow + 1
                    sX = "An error has occurred - Your MYOB file has not been updated."
                    XLWS.Cells(XLRow, "A").Value = sX
                    XLRow = XLRow + 1
                Else
                    ' Draws a single rule under the last amount, then writes BrokerTotal with a
                    ' double rule and the fill colour from RGBC1, RGBC2 and RGBC3. BrokerTotal is
                    ' the sum of the landed-cost lines of the broker bill, not of the printed
                    ' detail amounts.
                    XLWS.Range(XLWS.Cells(XLRow - 1, "C"), XLWS.Cells(XLRow - 1, "C")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

                    FmtStr = BrokerTotal
                    Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)
                    XLWS.Cells(XLRow, "C").Value = FmtStr

                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                    XLRow = XLRow + 1
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = "Import Item Invoices: "
                    XLRow = XLRow + 1

                    ReDim PurchPODisplayed(TotInvSub)

                    ' Lists each selected purchase bill once, as supplier, purchase number and
                    ' date, using the same dedup by purchase number.
                    For ArySub = 1 To TotInvSub
                        If AryInvoiceType(ArySub) = "PURCHASE" _
                            And AryInvoiceSelected(ArySub) Then

                            sCrtPurchNo = AryPurchNo(ArySub)

                            'If this Purchase has already been processed do NOT display it again
                            For I = 1 To TotInvSub
                                If PurchPODisplayed(I) = AryPurchNo(ArySub) Then
                                    GoTo GoToPurchaseInvReport
                                End If
                            Next I

                            SupplSub = ArySupplSub(ArySub)
                            sCrtSupplName = ArySupplName(SupplSub)
                            sXDate = AryDate(ArySub)
                            XLWS.Cells(XLRow, "A").Value = "   " + sCrtSupplName + "  " + sCrtPurchNo + "  " + sXDate
                            XLRow = XLRow + 1
                            PurchPODisplayed(ArySub) = AryPurchNo(ArySub)
                        End If
GoToPurchaseInvReport:
                    Next ArySub

                    XLWS.Cells(XLRow, "A").Value = "Supplier Invoice for Costs: "
                    XLRow = XLRow + 1
                    SupplSub = ArySupplSub(SelectedBrokerInvoiceSub)
                    sCrtSupplName = ArySupplName(SupplSub)
                    SelectedBrokerPurchaseNo = AryPurchNo(SelectedBrokerInvoiceSub)
                    XLWS.Cells(XLRow, "A").Value = "   " + sCrtSupplName + "  " + SelectedBrokerPurchaseNo + "  " + DateOfBrokerInv

                    ' When AdjustmentCredit is set, BrokerTotal may already have been negated at
                    ' the last pair. This flips its sign again before the broker bill amount is
                    ' printed.
                    If AdjustmentCredit Then BrokerTotal = 0 - BrokerTotal

                    FmtStr = BrokerTotal
                    Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, "", FmtBrktFound)

                    XLWS.Cells(XLRow, "C").Value = FmtStr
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


                    ' Only reached without an error, so the box reports the posted adjustment and
                    ' the changed memos whenever UpdateMYOB is on.
                    If UpdateMYOB Then
                        sTxt = "Your MYOB file has been UPDATED" & vbNewLine & vbNewLine
                        sTxt = sTxt + "  The Memo of the Broker and Import invoices have been UPDATED." & vbNewLine
                        sTxt = sTxt + "  This prevents a further adjustment for those invoices."

                        iMsgR = MsgBox(sTxt, vbOKOnly, "Journal Memo Updated")
                    End If

                End If

            Else        'Nothing was printed because the total was zero
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If

        End If

        ' MainWrapup is called on every path that reaches the end, including a cancelled printout.
        MainWrapup()


    End Sub
    ''' <summary>
    ''' Decides whether the account on row ArySub carries landed costs. The account index comes from
    ''' a binary search of AcCode for the row's stored code. AccountIsLandedCost starts True and
    ''' turns False only when the upper-cased description contains LANDED COST together with NOT or
    ''' NO anywhere. So FREIGHT is accepted and LANDED COST - NOT INCLUDED is rejected.
    ''' </summary>
    Private Sub CheckAccountisLandedCost(ByRef ArySub As Short)

        sCrtAcCode = AryAcCode(ArySub)
        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

        AccountIsLandedCost = True
        sX = UCase(AcDescr(AcSub))
        N = InStr(UCase(sX), "LANDED COST")
        If N > 0 Then
            If sX.Contains("NOT") Or sX.Contains("NO") Then
                AccountIsLandedCost = False
            End If
        End If


    End Sub
    ''' <summary>
    ''' Starts a new adjustment record in APIRec, replacing whatever it held, with the date sXDate
    ''' and memo sCrtMemo set by the caller. The category link from XCatgyGUID is added only when
    ''' CategoryTracking is RQ. Lines are attached later, just before the insert.
    ''' </summary>
    Private Sub SetupAdjHeader()

        APIRec = New Contracts.Version2.Inventory.InventoryAdjustment()
        APIRec.Date = sXDate
        APIRec.Memo = sCrtMemo

        '-------------------------------------------------------------------------
        If CategoryTracking = "RQ" Then
            APICategoryLink = New Contracts.Version2.GeneralLedger.CategoryLink()
            APICategoryLink.UID = XCatgyGUID
            APIRec.Category = APICategoryLink
        End If

        sAdjustmentNbr = APIRec.InventoryJournalNumber

    End Sub
    ''' <summary>
    ''' Builds one adjustment line from module values. Quantity and unit cost are both zero, so the
    ''' line carries only the amount AmtV. It links the item XCrtGuid, account XCrtAcGuid and
    ''' location XLocnGuid, with the account name as memo. RecNbr counts every call, including calls
    ''' that add no line.
    ''' </summary>
    Private Sub MakeAPIAdjustmentLine()

        RecNbr = RecNbr + 1
        Dim QtyV As Decimal = 0
        Dim UnitV As Decimal = 0

        APIAdjustmentLine = New Contracts.Version2.Inventory.InventoryAdjustmentLine
        APIAdjustmentLine.Quantity = QtyV
        APIAdjustmentLine.UnitCost = UnitV
        APIAdjustmentLine.Amount = AmtV

        APIItemLink = New Contracts.Version2.Inventory.ItemLink()
        APIItemLink.UID = XCrtGuid
        APIAdjustmentLine.Item = APIItemLink

        APIAccountLink = New Contracts.Version2.GeneralLedger.AccountLink()
        APIAccountLink.UID = XCrtAcGuid
        APIAdjustmentLine.Account = APIAccountLink

        APILocationLink = New Contracts.Version2.Inventory.LocationLink
        APILocationLink.UID = XLocnGuid
        APIAdjustmentLine.Location = APILocationLink

        APIAdjustmentLine.Memo = sCrtAcName

        ' Pairs whose share comes to zero build no line. An adjustment with no lines at all is
        ' not sent by the Insert that follows.
        If AmtV <> 0 Then
            APIAdjustmentLineList.Add(APIAdjustmentLine)
            LinesBuilt = LinesBuilt + 1
            MadeInvoiceLine = True
        End If


    End Sub
    ''' <summary>
    ''' Prepares the worksheet for the detail lines: it resets TotLines, sets the heading text and
    ''' fits printing to one page wide. The vertical break goes at column Asc("D") - 64 + 1 = 68 -
    ''' 64 + 1 = 5, left of column E. ReportHeading writes the heading and can set PrtCancelled.
    ''' Column captions and widths follow only when printing to file.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0


        '---------------------------------------------------------------------------
        HdgText = "Inventory Landed Costs"
        HdgText2 = ""
        sRightCol = "D"
        MergeCols = "BD"

        Call XLWS.ResetAllPageBreaks()

        N = Asc(sRightCol) - 64 + 1
        XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, N))

        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        '---------------------------------------------------------------------------
        If SomethingPrinted Then
            ' A horizontal page break is added only when something was already printed, a heading
            ' is needed and NewPageFlag is set. The detail loop calls this sub once, before any
            ' line is printed.
            If NeedHdg = False Then
                NewPage = False
            Else
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub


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
        End If


    End Sub
    ''' <summary>
    ''' Looks for an invoice reference in sTxt: the text after FOR, or else after RE, skipping four
    ''' characters instead of three when the text also contains RE:. It stops if neither is found.
    ''' The copy loop rebuilds sX2 one character at a time into the same text. Each row whose
    ''' supplier invoice number occurs in it is flagged. The INVADJ and BROKER tests read the row at
    ''' the module's ArySub, while the flags go on the matching row iSub.
    ''' </summary>
    Private Sub ProcessInvoices()

        '****************************************************************************************************
        'GET ALL THE JOURNAL MEMOS IF ANY CONTAIN THE SUPPLIER PURCHASES INVOICE NUMBER
        '----------------------------------------------------------------------------------------------------
        sX1 = ""
        sX2 = ""

        N = InStr(sTxt, "FOR ")

        If N > 0 Then sX1 = Microsoft.VisualBasic.Mid(sTxt, N + 4)

        If sX1 = "" Then
            N = InStr(sTxt, "RE ")
            If N > 0 Then

                If sTxt.Contains("RE:") Then
                    sX1 = Microsoft.VisualBasic.Mid(sTxt, N + 4)
                Else
                    sX1 = Microsoft.VisualBasic.Mid(sTxt, N + 3)
                End If
            End If
        End If

        If sX1 = "" Then Exit Sub                        'No reference to an invoice found

        Do While Len(sX1) > 0
            sX2 = sX2 + Microsoft.VisualBasic.Left(sX1, 1)
            If Len(sX1) > 1 Then
                sX1 = Microsoft.VisualBasic.Mid(sX1, 2)
            Else
                sX1 = ""
            End If
        Loop

        For iSub = 1 To TotInvSub
            If ArySupplInvNo(iSub) <> "" Then
                If sX2.Contains(UCase(ArySupplInvNo(iSub))) Then
                    If AryInvoiceType(ArySub) = "INVADJ" Then AryBeenAdjusted(iSub) = True
                    If AryInvoiceType(ArySub) = "BROKER" Then
                        AryHasBroker(iSub) = True
                        AryBrokerSub(iSub) = ArySub
                        AryBrokerForImportSupplInvNo(ArySub) = sX2
                    End If
                End If
            End If
        Next iSub


    End Sub
    ''' <summary>
    ''' Loads bills dated in the range into the parallel arrays. The arrays are reset to size 0
    ''' first, so this must run before ReadAdjustments, which appends. Pages of 100 are requested
    ''' until an empty page comes back; the skip starts at -100 so the first request uses 0. After
    ''' an error the user may stop. Otherwise the read restarts from skip 0 with the collection
    ''' cleared, so no bill is held twice.
    ''' </summary>
    Private Sub ReadPurchases()

        'REPORT PATTERN FOR READING PURCHASES USING AN ARRAY
        '***************************************************************************************************
        'READ ALL LOCAL CURRENCY PURCHASES WITHIN THE DATE RANGE
        '***************************************************************************************************
        TotInvSub = 0
        MaxInvSub = 0
        ReDim AryBillUID(MaxInvSub)
        ReDim ArySupplSub(MaxInvSub)
        ReDim AryDate(MaxInvSub)
        ReDim AryPurchNo(MaxInvSub)
        ReDim ArySupplInvNo(MaxInvSub)
        ReDim AryBalance(MaxInvSub)
        ReDim AryJnlMemo(MaxInvSub)
        ReDim AryBillType(MaxInvSub)
        ReDim AryInvoiceType(MaxInvSub)
        ReDim AryForeignCode(MaxInvSub)
        ReDim AryTotal(MaxInvSub)
        ReDim AryTotalForeign(MaxInvSub)
        ReDim AryBeenAdjusted(MaxInvSub)
        ReDim AryHasBroker(MaxInvSub)
        ReDim AryBrokerSub(MaxInvSub)
        ReDim AryBrokerForImportSupplInvNo(MaxInvSub)
        ReDim ArySelected(MaxInvSub)
        ReDim AryFreightTaxCode(MaxInvSub)
        ReDim AryRowversion(MaxInvSub)

        ReDim AryAcCode(MaxInvSub)
        ReDim AryAcSub(MaxInvSub)
        ReDim AryItemUID(MaxInvSub)
        ReDim AryItemSub(MaxInvSub)
        ReDim AryItemQty(MaxInvSub)
        ReDim AryAmount(MaxInvSub)
        ReDim AryAmountForeign(MaxInvSub)
        ReDim AryCatgyGuid(MaxInvSub)
        ReDim AryLocnGuid(MaxInvSub)

        ForeignPurchFound = False
        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Purchase Invoice details ..."
        ReadingDBase.Show()

        Dim APIPBSet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.Bill)

        Dim APIPBService As BillService = New BillService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
        Dim APIPBCollection As New Collection
        Dim APIPBRec As New Contracts.Version2.Purchase.Bill
        Dim sTaxCode As String = ""

        PageTopV = 100
        PageSkipV = -PageTopV

        Do
            Try

                PageSkipV = PageSkipV + PageTopV
                ' The filter includes the from date and uses less-than the day after the to date,
                ' so bills timed at any hour of the last day are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & _
                      "&$top=" & PageTopV & "&$skip=" & PageSkipV

                APIPBSet = APIPBService.GetRange(APIDataFile, sX, APICredentials)
                If APIPBSet.Items.Count = 0 Then Exit Do

                For Each APIPBRec In APIPBSet.Items
                    APIPBCollection.Add(APIPBRec)
                Next

            Catch ex As Exception
                Okay = False
                sX = "Error when reading Purchase Bills: " + vbNewLine
                sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)

                If TimeOutError Then
                    sX = sX + "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If

                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                APIPBCollection.Clear()
            End Try
        Loop

        '-------------------------------------------------------------------------------------------------


        For Each APIPBRec In APIPBCollection

            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APIPBCollection.Count
                Progress.Text = "Reading Purchase Invoices"
                Progress.Show()
                ProgressShowing = True
            End If

            ' A bill whose memo contains UPDATED was already used by an earlier run and is
            ' skipped. The memo updates at the end of INVLNDCSTReport write this word.
            sJournalMemo = APIPBRec.JournalMemo.ToString
            sX = UCase(sJournalMemo)
            If sX.Contains("UPDATED") Then GoTo PBItemInvalid

            XSourceUID = APIPBRec.UID.ToString
            XSupplierUID = APIPBRec.Supplier.UID.ToString
            SupplSub = BinarySearch(ArySupplUID, XSupplierUID, TotSupplSub)

            ' A result below 1 means the bill's supplier is not in the supplier arrays, so the
            ' bill is ignored.
            If SupplSub < 1 Then GoTo PBItemInvalid             'We have not added the Supplier to the setup

            sCrtInvNo = APIPBRec.Number
            sCrtSupplInvNo = APIPBRec.SupplierInvoiceNumber
            sXDate = APIPBRec.Date
            sXDate = Microsoft.VisualBasic.Left(sXDate, 10)            'Date may have time as well
            sX = sXDate
            Call FlipDateNZ(sX)

            ' The flipped date string is compared with sFlippedToDate, and bills after the end of
            ' the range are skipped.
            If sX > sFlippedToDate Then GoTo PBItemInvalid

            sXStatus = APIPBRec.Status.ToString
            sBillType = APIPBRec.BillType.ToString
            XTotalAmount = APIPBRec.TotalAmount
            XBalance = APIPBRec.BalanceDueAmount

            ' Bills without foreign-currency data make these reads fail. The catch treats such a
            ' bill as local, with an empty currency code and zero foreign amounts.
            Try
                ForeignTotalAmount = APIPBRec.TotalAmountForeign
                XBalanceForeign = APIPBRec.BalanceDueAmountForeign
                sCrtForeignCode = APIPBRec.ForeignCurrency.Code
            Catch ex As Exception
                ForeignTotalAmount = 0
                XBalanceForeign = 0
                sCrtForeignCode = ""
            End Try

            ' A local-currency service bill becomes BROKER when its memo names broker, customs,
            ' landed cost or freight. Every item bill becomes PURCHASE, whatever its currency.
            ' Anything else, foreign service bills included, is dropped.
            sInvoiceType = ""
            If sCrtForeignCode = "" And sBillType = "Service" Then
                sX = UCase(sJournalMemo)

                If sX.Contains("BROKER") Or sX.Contains("CUSTOMS") Or sX.Contains("LANDED COST") Or sX.Contains("FREIGHT") Then sInvoiceType = "BROKER"
                If sX.Contains("UPDATED") Then
                    sInvoiceType = ""
                    GoTo PBItemInvalid
                End If
            End If

            If sBillType = "Item" Then sInvoiceType = "PURCHASE"
            If sInvoiceType = "" Then GoTo PBItemInvalid

            ' Cleared so that a service bill's rows carry no item code left over from a previous
            ' bill.
            sCrtItemCode = ""                                   'Service Invoice is stored at the header level, not Line level

            ' The bill is fetched again by its UID as an item or service bill so that its lines
            ' can be read. Each kept line becomes one array row.
            If sBillType = "Item" Then
                Call ReadItemLines()
            End If

            If sBillType = "Service" Then
                Call ReadServiceLines()
            End If

            If sCrtForeignCode <> "" Then
                Call ODBCRoutines.UpdatePurchaseCurrencyCodeArray()
            End If

PBItemInvalid:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            System.Windows.Forms.Application.DoEvents()

        Next APIPBRec


        ReadingDBase.Close()
        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If

        If EscapeKeyPressed = True Then Exit Sub

        If ForeignPurchFound = False Then
            ConvertToLocal = True
        End If

        '****************************************************************************************************

    End Sub
    ''' <summary>
    ''' Reads the item bill XSourceUID and adds one row per kept line. A line is kept when its Type
    ''' starts with T, its item is found and has stock on hand, and its inventory or expense account
    ''' is found. A failed fetch sets Okay to false and adds nothing for the bill.
    ''' </summary>
    Private Sub ReadItemLines()

        Dim APIPIService As ItemBillService = New ItemBillService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
        Dim APIPICollection As New Collection
        Dim APIPIRec As New Contracts.Version2.Purchase.ItemBill
        Dim APIPISet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.ItemBill)

        Try
            sX = "?$filter=UID eq guid'" & XSourceUID & "'"
            APIPISet = APIPIService.GetRange(APIDataFile, sX, APICredentials)

            For Each APIPIRec In APIPISet.Items
                APIPICollection.Add(APIPIRec)
            Next

            Do While Not APIPISet.NextPageLink Is Nothing
                APIPISet = APIPIService.GetRange(APIDataFile, APIPISet.NextPageLink.Query, APICredentials)

                For Each APIPIRec In APIPISet.Items
                    APIPICollection.Add(APIPIRec)
                Next

            Loop

        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try

        '****************************************************************************************************
        ReadingDBase.Close()


        For Each APIPIRec In APIPICollection

            BillUID = APIPIRec.UID
            '-------------------------------------------------------------------------------------------
            Try
                If APIPIRec.Lines.Count = 0 Then
                    GoTo GetNextItemRec
                End If
            Catch ex As Exception
                GoTo GetNextItemRec
            End Try
            '-------------------------------------------------------------------------------------------

            For LineNbr = 0 To APIPIRec.Lines.Count - 1
                If Microsoft.VisualBasic.Left(APIPIRec.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo GetNextLine

                Try
                    sCrtItemUID = APIPIRec.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    sCrtItemUID = ""
                End Try

                ' After this call the line reads ItemSub, sXItemNbr and sXInventory along with the
                ' three account codes. An ItemSub below 1 drops the line.
                Call ReportGLDTL.GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                If ItemSub < 1 Then GoTo GetNextLine        'Not in our Items file

                sCrtItemCode = sXItemNbr

                ' Lines for items with no quantity on hand are counted for the warning and
                ' dropped, so they add nothing to PurchaseTotal.
                If InvItemQtyOH(ItemSub) = 0 Then
                    ItemsFoundZeroOH = ItemsFoundZeroOH + 1
                    GoTo GetNextLine
                End If

                '--------------------------------------------------------------------------------
                If sXInventory = "Y" Then
                    ' Items flagged Y in sXInventory use their inventory account and the others
                    ' their expense account. The line is dropped when the search result is below
                    ' 1.
                    sCrtAcCode = sInventoryAcCode
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    sCrtAcName = AcName(AcSub)
                Else
                    sCrtAcCode = sExpenseAcCode
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    sCrtAcName = AcName(AcSub)
                End If
                If AcSub < 1 Then GoTo GetNextLine        'Not in our Account file

                QtyV = APIPIRec.Lines(LineNbr).BillQuantity
                XLocnGuid = APIPIRec.Lines(LineNbr).Location.UID

                ' A missing tax code leaves a rate of 0, so the line total is used unchanged as
                ' both the inclusive and the exclusive amount.
                Try
                    sCrtTaxCode = APIPIRec.Lines(LineNbr).TaxCode.Code
                    Call GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try


                TrnTotal = APIPIRec.Lines(LineNbr).Total

                ' Both amounts are derived from the line total. For a tax-inclusive bill with
                ' total 115 at rate 15, the exclusive amount is 115 / 115 × 100 = 100. For an
                ' exclusive bill with total 100, the inclusive amount is 100 × 115 / 100 = 115.
                ' AryAmount stores the exclusive figure.
                If APIPIRec.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    XPrice = XPrice / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If
                Call Roundup(TrnInclAmt, 2)
                Call Roundup(TrnExclAmt, 2)
                Call Roundup(XPrice, 2)

                ForeignCOS = Nothing

                ' A line without a foreign total gives 0, and the foreign amounts then follow the
                ' same tax split as the local ones.
                Try
                    ForeignLineTotal = APIPIRec.Lines(LineNbr).TotalForeign
                Catch ex As Exception
                    ForeignLineTotal = 0
                End Try

                If APIPIRec.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                    ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                Else
                    ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If
                Call Roundup(ForeignInclAmt, 2)
                Call Roundup(ForeignExclAmt, 2)
                ForeignGST = ForeignInclAmt - ForeignExclAmt

                '------------------------------------------------------------------------

                Call UpdatePurchaseArray()

GetNextLine:
            Next LineNbr

            '-------------------------------------------------------------------------------

GetNextItemRec:
        Next APIPIRec
        '****************************************************************************************************

    End Sub
    ''' <summary>
    ''' Reads the service bill XSourceUID and adds one row per line whose total is non-zero, whose
    ''' Type starts with T and whose account code can be read. Item fields are cleared because
    ''' service bills carry no items. The bill's category GUID and row version go on each row. A
    ''' failure while walking the lines quietly ends that bill.
    ''' </summary>
    Private Sub ReadServiceLines()

        Dim APISVCService As ServiceBillService = New ServiceBillService(CType(AllCommonStuff.APIConfig, IApiConfiguration), Nothing, AllCommonStuff.APITokens)
        Dim APISVCCollection As New Collection
        Dim APISVCRec As New Contracts.Version2.Purchase.ServiceBill
        Dim APISVCSet As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.ServiceBill)

        Try
            sX = "?$filter=UID eq guid'" & XSourceUID & "'"
            APISVCSet = APISVCService.GetRange(APIDataFile, sX, APICredentials)

            For Each APISVCRec In APISVCSet.Items
                APISVCCollection.Add(APISVCRec)
            Next

            Do While Not APISVCSet.NextPageLink Is Nothing
                APISVCSet = APISVCService.GetRange(APIDataFile, APISVCSet.NextPageLink.Query, APICredentials)

                For Each APISVCRec In APISVCSet.Items
                    APISVCCollection.Add(APISVCRec)
                Next

            Loop

        Catch ex As Exception
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try

        '-------------------------------------------------------------------------------------------
        ReadingDBase.Close()

        For Each APISVCRec In APISVCCollection

            BillUID = APISVCRec.UID
            sRowVersion = APISVCRec.RowVersion

            sCrtItemCode = ""               'SERVICE bill has no line item Items
            sCrtItemUID = ""
            QtyV = 0
            ItemSub = Nothing

            Try
                sCrtTaxCode = APISVCRec.FreightTaxCode.Code
            Catch ex As Exception
                sCrtTaxCode = ""
            End Try

            Try
                XCatgyGUID = APISVCRec.Category.UID
            Catch ex As Exception
                XCatgyGUID = Nothing
            End Try

            XLocnGuid = Nothing
            Try
                For LineNbr = 0 To APISVCRec.Lines.Count - 1
                    If APISVCRec.Lines(LineNbr).Total = 0 Then GoTo GetNextServiceLine
                    If Microsoft.VisualBasic.Left(APISVCRec.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo GetNextServiceLine

                    Try
                        sCrtAcCode = APISVCRec.Lines(LineNbr).Account.DisplayID
                        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                        sCrtAcName = AcName(AcSub)
                    Catch ex As Exception
                        GoTo GetNextServiceLine
                    End Try

                    Try
                        sCrtTaxCode = APISVCRec.Lines(LineNbr).TaxCode.Code
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = APISVCRec.Lines(LineNbr).Total

                    ' Uses the same inclusive/exclusive split as item lines; with rate 0, both
                    ' amounts equal the line total.
                    If APISVCRec.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Call Roundup(TrnInclAmt, 2)
                    Call Roundup(TrnExclAmt, 2)

                    ForeignCOS = Nothing

                    Try
                        ForeignLineTotal = APISVCRec.Lines(LineNbr).TotalForeign
                    Catch ex As Exception
                        ForeignLineTotal = 0
                    End Try

                    If APISVCRec.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                        ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                    Else
                        ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If
                    Call Roundup(ForeignInclAmt, 2)
                    Call Roundup(ForeignExclAmt, 2)
                    ForeignGST = ForeignInclAmt - ForeignExclAmt

                    Call UpdatePurchaseArray()

GetNextServiceLine:
                Next LineNbr

            Catch ex As Exception           'There do not seem to be any lines
            End Try

        Next APISVCRec
        '****************************************************************************************************

    End Sub
    ''' <summary>
    ''' Appends one row from the module's current values, so every caller must set BillUID,
    ''' SupplSub, sXDate, sCrtInvNo, the amounts, and the account, item and location values first.
    ''' When the row count passes capacity, all arrays grow together by 500 and keep their contents;
    ''' row 501, for example, grows them from 500 to 1000.
    ''' </summary>
    Private Sub UpdatePurchaseArray()

        TotInvSub = TotInvSub + 1

        If TotInvSub > MaxInvSub Then
            MaxInvSub = MaxInvSub + 500
            ReDim Preserve AryBillUID(MaxInvSub)
            ReDim Preserve ArySupplSub(MaxInvSub)
            ReDim Preserve AryDate(MaxInvSub)
            ReDim Preserve AryPurchNo(MaxInvSub)
            ReDim Preserve ArySupplInvNo(MaxInvSub)
            ReDim Preserve AryBalance(MaxInvSub)
            ReDim Preserve AryJnlMemo(MaxInvSub)
            ReDim Preserve AryBillType(MaxInvSub)
            ReDim Preserve AryInvoiceType(MaxInvSub)
            ReDim Preserve AryForeignCode(MaxInvSub)
            ReDim Preserve AryTotal(MaxInvSub)
            ReDim Preserve AryTotalForeign(MaxInvSub)
            ReDim Preserve AryBeenAdjusted(MaxInvSub)
            ReDim Preserve AryHasBroker(MaxInvSub)
            ReDim Preserve AryBrokerSub(MaxInvSub)
            ReDim Preserve AryBrokerForImportSupplInvNo(MaxInvSub)
            ReDim Preserve ArySelected(MaxInvSub)
            ReDim Preserve AryFreightTaxCode(MaxInvSub)
            ReDim Preserve AryRowversion(MaxInvSub)

            ReDim Preserve AryAcCode(MaxInvSub)
            ReDim Preserve AryAcSub(MaxInvSub)
            ReDim Preserve AryItemUID(MaxInvSub)
            ReDim Preserve AryItemSub(MaxInvSub)
            ReDim Preserve AryItemQty(MaxInvSub)
            ReDim Preserve AryAmount(MaxInvSub)
            ReDim Preserve AryAmountForeign(MaxInvSub)
            ReDim Preserve AryCatgyGuid(MaxInvSub)
            ReDim Preserve AryLocnGuid(MaxInvSub)
        End If

        AryBillUID(TotInvSub) = BillUID
        ArySupplSub(TotInvSub) = SupplSub
        AryDate(TotInvSub) = sXDate
        AryPurchNo(TotInvSub) = sCrtInvNo
        ArySupplInvNo(TotInvSub) = UCase(sCrtSupplInvNo)
        AryBalance(TotInvSub) = XBalance
        AryJnlMemo(TotInvSub) = sJournalMemo
        AryBillType(TotInvSub) = sBillType
        AryInvoiceType(TotInvSub) = sInvoiceType
        AryForeignCode(TotInvSub) = sCrtForeignCode
        AryTotal(TotInvSub) = XTotalAmount
        AryTotalForeign(TotInvSub) = ForeignTotalAmount

        AryAcCode(TotInvSub) = sCrtAcCode
        ' The account index is stored as text and converted back when the broker array is built.
        AryAcSub(TotInvSub) = CStr(AcSub)
        AryItemUID(TotInvSub) = sCrtItemUID
        AryItemSub(TotInvSub) = ItemSub
        AryItemQty(TotInvSub) = CStr(QtyV)
        AryAmount(TotInvSub) = TrnExclAmt
        AryAmountForeign(TotInvSub) = ForeignExclAmt

        AryCatgyGuid(TotInvSub) = XCatgyGUID
        AryLocnGuid(TotInvSub) = XLocnGuid
        AryFreightTaxCode(TotInvSub) = sCrtTaxCode
        AryRowversion(TotInvSub) = sRowVersion

    End Sub
    ''' <summary>
    ''' Reads inventory adjustments in the same date range, with the same paging and retry rules as
    ''' ReadPurchases. It appends one INVADJ row per adjustment, holding its journal number, date
    ''' and memo but zero amounts and no supplier. It does not reset TotInvSub, so it must follow
    ''' ReadPurchases. INVADJ rows are never listed in the selection dialogs.
    ''' </summary>
    Private Sub ReadAdjustments()

        '------------------------------------------------------------------------------------------------
        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Inventory Adjustment details ..."
        ReadingDBase.Show()

        PageTopV = 100
        PageSkipV = -PageTopV

        Do
            Try
                PageSkipV = PageSkipV + PageTopV

                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & _
                  "&$top=" & PageTopV & "&$skip=" & PageSkipV

                APISet = APIService.GetRange(APIDataFile, sX, APICredentials)
                If APISet.Items.Count = 0 Then Exit Do

                ' APIRec is the module field, so after this loop it holds the last adjustment
                ' read. SetupAdjHeader replaces it before any posting.
                For Each APIRec In APISet.Items
                    APICollection.Add(APIRec)
                Next

            Catch ex As Exception
                Okay = False
                sX = "Error when reading Inventory Adjustments: " + vbNewLine
                sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)

                If TimeOutError Then
                    sX = sX + "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed = True Then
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

        '-------------------------------------------------------------------------------------------------
        RecCount = 0

        ReadingDBase.Close()

        For Each APIRec In APICollection

            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APICollection.Count
                Progress.Text = "Reading Inventory Adjustments"
                Progress.Show()
                ProgressShowing = True
            End If

            sXDate = APIRec.Date
            sXDate = Microsoft.VisualBasic.Left(sXDate, 10)            'Date may have time as well

            sCrtInvNo = APIRec.InventoryJournalNumber
            sJournalMemo = APIRec.Memo
            sBillType = ""

            sInvoiceType = "INVADJ"                        'Allows for Supplier Numbers only on Purchases, PPayments and Receipts
            SupplSub = Nothing

            XBalance = Nothing
            sCrtForeignCode = ""
            XTotalAmount = Nothing
            ForeignTotalAmount = Nothing
            sCrtAcCode = ""
            sCrtItemUID = ""
            QtyV = Nothing

            ' With zero amounts, these rows add nothing to the purchase or broker totals.
            TrnExclAmt = Nothing                'This would be value of the adjustment TrnInclAmt
            ForeignExclAmt = Nothing

            Call UpdatePurchaseArray()
            '-------------------------------------------------------------------------------------------

            '------------------------------------------------------------------------

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            System.Windows.Forms.Application.DoEvents()

        Next APIRec
        '****************************************************************************************************

        '****************************************************************************************************

        ReadingDBase.Close()
        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If

        If EscapeKeyPressed = True Then Exit Sub
        '****************************************************************************************************

    End Sub

End Module
