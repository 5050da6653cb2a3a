Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Purchase

Partial Module ODBCRoutines

    ''' <summary>
    ''' Loads every item bill dated in the reporting range into the purchase tables, one row per
    ''' item line, as ReadAPI_Service_Purchase_Invoices does for service bills.
    ''' </summary>
    Public Sub ReadAPI_Item_Purchase_Invoices()
        ReadItemPurchases(False)
    End Sub

    ''' <summary>
    ''' Loads every item purchase order dated in the reporting range into the purchase tables, one
    ''' row per item line. Orders already converted to bills are left out.
    ''' </summary>
    Public Sub ReadAPI_Item_Purchase_Orders()
        ReadItemPurchases(True)
    End Sub

    ''' <summary>
    ''' Reads item bills or item purchase orders page by page, then stores each line with its item
    ''' (XItemSub), supplier (XCardSub), quantity, ex-tax price and amount through
    ''' DT_UpdatePurchaseArrays. Bills and orders share the members used, which are read
    ''' late-bound. A failed read either retries from the first page or sets Okay to False.
    ''' </summary>
    Private Sub ReadItemPurchases(ByVal Orders As Boolean)
        Dim AllPurch As New Collection
        Dim What As String = "Bills"
        ' Both services are built before the Orders flag is checked, but only the one that matches
        ' the flag is ever queried below.
        Dim OrdService As New ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
        Dim BillService As New ItemBillService(APIConfig, Nothing, APITokens)
        If Orders Then What = "Orders"
        TotPurchSub = 0 ' the tables hold this read only, not an earlier report's
        If Not SuppliersHaveBeenReadByID Then ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub) ' each line's supplier is looked up

        ReadingDBase.Msg.Text = "Requesting Item Purchase " & What & " ..."
        ReadingDBase.Show()
        ' Skip starts at -400 so the first pass through the loop raises it to 0; pages are then
        ' read at skip 0, 400, 800 and so on, 400 records each.
        PageTopV = 400 : PageSkipV = -400
        Do
            Try
                PageSkipV += 400
                ' The upper bound is strictly less than the day after the end date, so records
                ' from any time on the last day are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                If Orders Then
                    Dim OrdPage As PagedCollection(Of ItemPurchaseOrder) = OrdService.GetRange(APIDataFile, sX, APICredentials)
                    ' An empty page is the only normal way out of this loop, so the read always
                    ' ends with one extra request that returns nothing.
                    If OrdPage.Items.Count = 0 Then Exit Do
                    For Each PurchRec As ItemPurchaseOrder In OrdPage.Items
                        ' Orders whose status text is exactly ConvertedToBill are dropped here;
                        ' every other status is kept.
                        If PurchRec.Status.ToString <> "ConvertedToBill" Then AllPurch.Add(PurchRec)
                    Next
                Else
                    Dim BillPage As PagedCollection(Of ItemBill) = BillService.GetRange(APIDataFile, sX, APICredentials)
                    If BillPage.Items.Count = 0 Then Exit Do
                    For Each PurchRec As ItemBill In BillPage.Items : AllPurch.Add(PurchRec) : Next
                End If
            Catch ex As Exception
                sX = "Error when reading Item Purchases: " & vbCrLf & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                ' A non-zero TimeOutError lets the user choose to retry; any other error ends the
                ' read at once.
                If TimeOutError <> 0 Then
                    iMsgR = MsgBox(sX & "  Do you wish to continue? ", MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                ' Leaving here with Okay False leaves the purchase tables as they were before this
                ' call, apart from the TotPurchSub reset above.
                If EscapeKeyPressed Then ReadingDBase.Close() : Okay = False : Exit Sub
                ' Retrying starts again from the first page and empties the collection, so records
                ' fetched before the error are not added twice.
                PageTopV = 400 : PageSkipV = -400
                TimeOutError = 0 : AllPurch.Clear()
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()

        ' Records are typed as Object so that bills and orders can go through one loop with
        ' late-bound member access.
        For Each PurchRec As Object In AllPurch
            ' The progress bar is set up on the first record only, so no bar appears when nothing
            ' was fetched.
            If RecCount = 0 Then
                Progress.PBar.Maximum = AllPurch.Count
                Progress.Text = "Reading Item Purchase " & What & " ..."
                Progress.Show() : ProgressShowing = True
            End If
            sJournalType = "Purchase"
            sCrtRef = PurchRec.Number : sCrtUID = PurchRec.UID.ToString
            XCardUID = PurchRec.Supplier.UID.ToString
            ' XCardSub is not checked here; a supplier missing from ArySupplUID still has its
            ' lines stored.
            XCardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
            sXRef = PurchRec.Number
            sXDate = Left(PurchRec.Date, 10)
            sCrtInvNo = PurchRec.Number : sXMemo = PurchRec.JournalMemo
            XTaxRate = 0
            ' Only bills read the freight tax code, so for orders XTaxRate stays 0 and freight is
            ' taken as already ex-tax.
            If Not Orders Then
                Try
                    sCrtTaxCode = PurchRec.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try
            End If
            ' Late-bound, a nullable amount arrives as its value or Nothing (0).
            TotV = PurchRec.Freight
            If PurchRec.IsTaxInclusive Then
                ' For example, tax-inclusive freight of 110.00 at 10 percent gives 110 / 110 * 100
                ' = 100.00 ex tax.
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightExclAmt = TotV
            End If
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            ' If any foreign-currency member is missing, for example on a record with no foreign
            ' currency, all five foreign values fall back to blank or 0 together.
            Try
                ForeignCode = PurchRec.ForeignCurrency.Code
                ForeignBalanceDue = PurchRec.BalanceDueAmountForeign
                ForeignTotal = PurchRec.TotalAmountForeign
                ForeignFreight = PurchRec.FreightForeign
                ForeignTax = PurchRec.TotalTaxForeign
            Catch ex As Exception
                ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
            End Try
            If PurchRec.Lines IsNot Nothing Then
                For LineNbr = 0 To PurchRec.Lines.Count - 1
                    ' Lines with a zero total are never stored, whatever their quantity.
                    If PurchRec.Lines(LineNbr).Total = 0 Then Continue For
                    ' For bills, only lines whose Type text starts with T are kept; orders keep
                    ' lines of every type.
                    If Not Orders AndAlso Left(PurchRec.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                    Try
                        ' A line with no item makes this throw, and that line is skipped.
                        sCrtItemUID = PurchRec.Lines(LineNbr).Item.UID.ToString
                    Catch ex As Exception
                        Continue For
                    End Try
                    XItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
                    ' A search result below 1 is taken to mean the item is not in InvItemUID, and
                    ' the line is skipped.
                    If XItemSub < 1 Then Continue For
                    ItemSub = XItemSub
                    Try
                        sCrtJobCode = UCase(PurchRec.Lines(LineNbr).Job.Number)
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    sXDescr = PurchRec.Lines(LineNbr).Description
                    ' This replaces the freight tax rate in XTaxRate with the line's own rate,
                    ' which the ex-tax split and the foreign amounts below then use.
                    ReadLineTaxCode(PurchRec.Lines(LineNbr))
                    XQty = PurchRec.Lines(LineNbr).BillQuantity
                    XDiscount = 0
                    TrnTotal = PurchRec.Lines(LineNbr).Total
                    SplitTrnTotal(PurchRec.IsTaxInclusive)
                    ' The ex-tax unit price, e.g. 3 units for 30.00 ex tax gives 10.00.
                    XPrice = 0
                    If XQty <> 0 Then XPrice = TrnExclAmt / XQty
                    Roundup(XPrice, 2)
                    ForeignLineTotal = PurchRec.Lines(LineNbr).TotalForeign
                    If PurchRec.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                    Else
                        ' For example, a tax-exclusive foreign line of 200.00 at 10 percent gives
                        ' 220.00 inclusive, 200.00 exclusive and 20.00 GST.
                        ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If
                    Roundup(ForeignInclAmt, 2)
                    Roundup(ForeignExclAmt, 2)
                    ForeignGST = ForeignInclAmt - ForeignExclAmt
                    ForeignUnitPrice = 0 : ForeignCOS = 0
                    If XQty <> 0 Then ForeignUnitPrice = ForeignExclAmt / XQty
                    ' This is called once for each kept line, so a bill with three kept item lines
                    ' makes three calls.
                    DT_UpdatePurchaseArrays(XCardUID, sXRef, sXDate, sXMemo, TrnExclAmt, sXDescr, TotPurchSub, MaxPurchSub)
                Next LineNbr
            End If
            ' RecCount counts records, not lines, because the progress maximum was set to the
            ' number of records.
            RecCount += 1
            ' DoEvents lets pending window messages be handled between records, and
            ' EscapeKeyPressed is checked straight after to stop early while keeping the lines
            ' already stored.
            Progress.PBar.Value = RecCount : Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub

    ''' <summary>
    ''' Adds one simple entry (source PJIO) per item line of the open item purchase orders in the
    ''' date range, as ReadSimplePurchaseServiceOrders does for service orders. The line is posted
    ''' to the item's inventory account for inventoried items, otherwise to its expense account.
    ''' </summary>
    Public Sub ReadSimplePurchaseItemOrders()
        Dim OrdService As New ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
        Dim OrdPage As PagedCollection(Of ItemPurchaseOrder)
        Dim AllOrders As New Collection

        ReadingDBase.Msg.Text = "Requesting Item Purchase Order details ..."
        ReadingDBase.Show()
        Try
            ' No $top is given here; paging follows NextPageLink until the service returns no
            ' further link.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            OrdPage = OrdService.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each PO As ItemPurchaseOrder In OrdPage.Items
                    If PO.Status.ToString <> "ConvertedToBill" Then AllOrders.Add(PO)
                Next
                If OrdPage.NextPageLink Is Nothing Then Exit Do
                OrdPage = OrdService.GetRange(APIDataFile, OrdPage.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            ReadingDBase.Close()
            iMsgR = MsgBox("Error reading Item Purchase Orders: " & ex.Message)
            Okay = False
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()
        For Each PO As ItemPurchaseOrder In AllOrders
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllOrders.Count
                Progress.Text = "Reading Item Purchase Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            CardSub = BinarySearch(ArySupplUID, PO.Supplier.UID.ToString, TotSupplSub)
            ' Orders with an unknown supplier or no lines are skipped, but they still count
            ' towards the progress bar through NextPO.
            If CardSub < 1 Or PO.Lines Is Nothing Then GoTo NextPO
            sXSrce = "PJIO"
            sXDate = Left(PO.Date, 10)
            sXRef = PO.Number
            sXComment = PO.Comment
            sXMemo = PO.JournalMemo
            sXStatus = PO.Status.ToString
            sXSupplInv = PO.SupplierInvoiceNumber
            ' The exchange rate is fixed at 1 for every order.
            XExchRate = 1
            For LineNbr = 0 To PO.Lines.Count - 1
                If PO.Lines(LineNbr).Total = 0 Then Continue For
                Try
                    sCrtJobCode = UCase(PO.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                ' For the JBTRN report, lines without a job are left out.
                If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For
                JobSub = 0
                ' When no jobs are loaded, GetJobDetails is called and JobSub stays 0 for this
                ' line.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    ReportJBPLM.GetJobDetails()
                End If
                Try
                    sCrtItemUID = PO.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                ' The account choice depends on sXInventory being Y, checked right after the
                ' item's accounts are fetched.
                If sXInventory = "Y" Then sCrtAcCode = sInventoryAcCode Else sCrtAcCode = sExpenseAcCode
                AcSub = 0
                If TotAcSub > 0 Then AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                ' If no accounts are loaded, AcSub stays 0 and every line of every order is
                ' skipped.
                If AcSub < 1 Then Continue For
                XQty = PO.Lines(LineNbr).BillQuantity
                sXDescr = PO.Lines(LineNbr).Description
                ' A line with a description replaces the memo, and that memo then carries over to
                ' any later lines of the same order that have no description.
                If sXDescr <> "" Then sXMemo = sXDescr
                ReadLineTaxCode(PO.Lines(LineNbr))
                TrnTotal = PO.Lines(LineNbr).Total
                ' SplitTrnTotal uses the XTaxRate that ReadLineTaxCode has just set for this line.
                SplitTrnTotal(PO.IsTaxInclusive)
                DT_UpdateSimpleArrays()
            Next LineNbr
NextPO:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub

End Module
