' Reads item purchase bills (when TargetTable is "INV") or open item purchase orders (when it is
' "ORD") from an AccountRight company file through the SDK services. It fetches either one
' transaction by UID or every transaction in a date range, collects them, and then walks each
' line. For each line it fills module-level variables: dates, supplier, totals, the tax-inclusive
' and tax-exclusive split and the foreign-currency amounts. It then calls UpdatePurchArray or
' INVS_UpdatePurchases, chosen by RptNo, and those routines read the variables just set. Along the
' way each new item is appended to the Indp_Item arrays and each line's job is passed to
' UpdateJobArray. The ReadingDBase and Progress forms are used only when SalesByDate is set.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.CRM
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Exceptions
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportINVPS

    ''' <summary>
    ''' Returns nothing directly; its results are the shared variables and arrays it fills and the
    ''' Okay flag. Okay ends True when the routine reaches Close_AllFiles and False when a fetch
    ''' error makes it exit early.
    ''' </summary>
    Public Sub INDP_API_PurchaseItem()

        If TargetTable = "INV" Then

            Dim MyService As New ItemBillService(APIConfig, Nothing, APITokens)
            Dim CollectBills As New Collection
            Dim TmpBill = New Contracts.Version2.Purchase.ItemBill
            Dim XBills As PagedCollection(Of Contracts.Version2.Purchase.ItemBill)

            ' Paging starts one page before zero because the first pass adds 100 before building
            ' the query. The passes therefore request $skip=0, then 100, then 200 and so on, in
            ' pages of 100.
            PageTopV = 100 : PageSkipV = -100

            RecCount = 0
            If SalesByDate Then
                With ReadingDBase
                    .Msg.Text = "Requesting Item Purchase details ..."
                    .Show()
                End With
            End If

' Each jump back to this label fetches the next page of bills.
Skip_GetItemBills:

            Try

                ' Source mode asks for a single bill by its UID, with no paging.
                If SalesBySource Then
                    sX = "?$filter=UID eq guid'" & XSourceUID & "'"

                Else
                    PageSkipV += 100
                    ' The range runs from the from-date inclusive up to the day after the to-date
                    ' exclusive, so the whole last day is included.
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV

                    RecCount = 0
                End If

                XBills = MyService.GetRange(APIDataFile, sX, APICredentials)

                ' A page with no items ends the paging. If the very first page is empty,
                ' CollectBills stays empty and the line loop below does nothing.
                If XBills.Items.Count = 0 Then GoTo Skip_ItemPurchase

                For Each TmpBill In XBills.Items
                    CollectBills.Add(TmpBill)
                Next

                ' Source mode needs only one request, so it goes straight to processing.
                If SalesBySource Then GoTo Skip_ItemPurchase

                ' Loops until a page comes back empty.
                GoTo Skip_GetItemBills

            Catch MYex As Exception

                Okay = False

                sX = "Error when reading Item Purchases - " & vbNewLine
                sX &= InterpretMYOBException(MYex)

                ' On a timeout the user may choose to retry. Any other error ends the read.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True

                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True

                End If

                If EscapeKeyPressed Then
                    ReadingDBase.Close() : Okay = False
                    Exit Sub

                Else
                    ' A retry resets paging and clears what was already collected, so fetching
                    ' restarts from the first page. Without the Clear, bills from earlier pages
                    ' would be added twice.
                    PageTopV = 100 : PageSkipV = -100
                    TimeOutError = False
                    CollectBills.Clear()
                    GoTo Skip_GetItemBills

                End If

            End Try

Skip_ItemPurchase:

            ' CollectBills is an untyped Collection, so each element is assigned into TmpBill,
            ' which is typed as ItemBill by its initializer.
            For Each TmpBill In CollectBills

                ' RecCount only grows at Skip_NextTransaction in date mode, so this swap from the
                ' reading form to the progress bar happens once, on the first bill.
                If RecCount = 0 And SalesByDate Then
                    ReadingDBase.Close()
                    Progress.PBar.Maximum = CollectBills.Count
                    Progress.Text = "Reading Item Purchase Bills ..."
                    Progress.Show() : ProgressShowing = True

                End If

                XSourceUID = TmpBill.UID.ToString
                TrnPurchaseUID = TmpBill.UID.ToString

                sTrnSrce = "PJ"
                ' Keeps the first ten characters of the date's string form.
                sTrnDate = Left(TmpBill.Date, 10)
                sPchDate = Left(TmpBill.Date, 10)
                sXTrnRef = TmpBill.Number

                sTrnMemo = TmpBill.JournalMemo
                sXCardName = TmpBill.Supplier.Name
                sCrtInvSuppInv = TmpBill.SupplierInvoiceNumber       ' could be vbNullString
                sInvComment = TmpBill.Comment                        ' could be vbNullString
                TrnBalance = TmpBill.BalanceDueAmount                ' could be Nothing

                ' Keeps the first letter of the status name. A "D" is widened to "DR".
                sTrnStatus = Left(TmpBill.Status.ToString, 1)        ' was Open/Closed, now O or C
                If sTrnStatus = "D" Then sTrnStatus = "DR"

                XExchRate = 1.0                            ' obsolete v2 field
                sInvType = "I"                             ' purchase Item Transaction
                XQty = 0

                sCrtSupplUID = TmpBill.Supplier.UID.ToString  ' could be vbNullString
                TrnPurchaseID = 0


                Try
                    ' A nullable with no value throws on .Value. The Catch turns that into an
                    ' empty date string.
                    sBalDueDate = Left(TmpBill.Terms.DueDate.Value, 10)      ' could be Nothing for "" obsolete v2 field
                Catch ex As Exception
                    sBalDueDate = ""
                End Try

                Try
                    sPrmDate = Left(TmpBill.PromisedDate.Value, 10)        ' could be Nothing
                Catch ex As Exception
                    sPrmDate = ""
                End Try

                Try
                    sLastDatePaid = Left(TmpBill.LastPaymentDate.Value, 10) ' could be Nothing -- ignore for now
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try

                sCrtItemAc = ""

                ' Freight is read without a guard. As an example, a total of 115 with tax 15 and
                ' freight 10 gives an exclusive total of 90.
                TotV = TmpBill.Freight.Value
                TotalGSTTot = TmpBill.TotalTax
                TotalAmount = TmpBill.TotalAmount
                TotalExclTot = TotalAmount - TotalGSTTot - TotV

                ' When the bill has no foreign currency, the first access throws, and every
                ' foreign header figure is zeroed instead.
                Try
                    ForeignCode = TmpBill.ForeignCurrency.Code
                    ForeignBalanceDue = TmpBill.BalanceDueAmountForeign.Value
                    ForeignTotal = TmpBill.TotalAmountForeign.Value
                    ForeignFreight = TmpBill.FreightForeign.Value
                    ForeignTax = TmpBill.TotalTaxForeign.Value

                    TotalForeignAmount = TmpBill.TotalAmountForeign.Value
                    TotalForeignGSTTot = ForeignTax
                    TotalForeignExclTot = TotalForeignAmount - ForeignTax - ForeignFreight

                Catch ex As Exception
                    ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0
                    ForeignFreight = 0 : ForeignTax = 0
                    TotalForeignGSTTot = 0 : TotalForeignAmount = 0 : TotalForeignExclTot = 0
                End Try

                ' A bill whose Lines cannot be counted skips straight to the progress update, so
                ' the line loop below never touches a missing list.
                Try
                    N = TmpBill.Lines.Count  '  N = Transaction.Lines.Count

                Catch ex As Exception
                    GoTo Skip_NextTransaction

                End Try

                For LineNbr = 0 To TmpBill.Lines.Count - 1   'Total Number of Lines - 1

                    ' Lines whose item UID cannot be read are skipped entirely.
                    Try
                        XItemUID = TmpBill.Lines(LineNbr).Item.UID.ToString()
                    Catch ex As Exception
                        Continue For
                    End Try

                    ' A line is dropped only when both its quantity and its total are zero.
                    If TmpBill.Lines(LineNbr).BillQuantity = 0 And TmpBill.Lines(LineNbr).Total = 0 Then Continue For

                    sCrtItemCode = TmpBill.Lines(LineNbr).Item.Number
                    sCrtItemName = TmpBill.Lines(LineNbr).Item.Name

                    ' Linear search of the 1-based item arrays; index 0 is not used.
                    ' TotINDPItemSub is not reset here, so an item already recorded by an earlier
                    ' call or an earlier bill is not added again.
                    For I = 1 To TotINDPItemSub
                        If Indp_ItemUID(I) = XItemUID Then GoTo Skip_Item
                    Next I

                    TotINDPItemSub += 1
                    ' When the arrays are full they grow by 200 slots. ReDim Preserve keeps the
                    ' existing entries in all three arrays, which stay the same length.
                    If TotINDPItemSub > MaxINDPItemSub Then
                        MaxINDPItemSub += 200
                        ReDim Preserve Indp_ItemUID(MaxINDPItemSub), Indp_ItemCode(MaxINDPItemSub),
                            Indp_ItemName(MaxINDPItemSub)
                    End If
                    Indp_ItemUID(TotINDPItemSub) = XItemUID
                    Indp_ItemCode(TotINDPItemSub) = sCrtItemCode
                    Indp_ItemName(TotINDPItemSub) = sCrtItemName

' Reached both for new items and for items already listed. The code and name still come from the
' current line.
Skip_Item:

                    XLIneID = TmpBill.Lines(LineNbr).RowID

                    sCrtItemAc = sCrtItemCode

                    sCrtDescr = LTrim(TmpBill.Lines(LineNbr).Description)         ' Purchase Item Description
                    AryExchAcCode(0) = ""
                    XQty = TmpBill.Lines(LineNbr).BillQuantity                    ' purchase item bill Quantity

                    ' A line without a job throws here, and UpdateJobArray is then called with an
                    ' empty code.
                    Try
                        sCrtJobCode = UCase(TmpBill.Lines(LineNbr).Job.Number)
                        sCrtJobName = TmpBill.Lines(LineNbr).Job.Name
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    UpdateJobArray(sCrtJobCode, sCrtJobName)

                    ' With no tax code the rate is taken as 0, so the inclusive and exclusive
                    ' amounts come out equal.
                    Try
                        sCrtTaxCode = TmpBill.Lines(LineNbr).TaxCode.Code      ' could be Nothing
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = "" : XTaxRate = 0
                    End Try

                    TrnTotal = TmpBill.Lines(LineNbr).Total    ' should ALWAYS be exclusive of tax

                    ' On a tax-inclusive bill, a line total of 110 at a rate of 10 gives 110 / 110
                    ' * 100 = 100 exclusive. On an exclusive bill, 100 at a rate of 10 gives 100 *
                    ' 110 / 100 = 110 inclusive.
                    If TmpBill.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal

                        TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100

                    Else
                        TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                        TrnExclAmt = TrnTotal

                    End If

                    ' GST is taken as the difference of the two amounts after the Roundup calls.
                    ' In the example above that difference is 10.
                    Roundup(TrnInclAmt, 2) : Roundup(TrnExclAmt, 2)
                    TrnGst = TrnInclAmt - TrnExclAmt


                    ' Foreign line values are reset first, so a line without TotalForeign reports
                    ' zeros rather than the previous line's figures. This also replaces the header
                    ' ForeignFreight read earlier with 0.
                    ForeignCOS = 0
                    ForeignUnitPrice = 0 : ForeignDiscount = 0 : ForeignLineTotal = 0
                    ForeignInclAmt = 0 : ForeignExclAmt = 0 : ForeignFreight = 0 : ForeignGST = 0

                    ' Applies the same inclusive and exclusive split to the foreign line total,
                    ' using the local tax rate. A missing TotalForeign throws and leaves the zeros
                    ' in place.
                    Try
                        ForeignLineTotal = TmpBill.Lines(LineNbr).TotalForeign.Value

                        If TmpBill.IsTaxInclusive Then
                            ForeignInclAmt = ForeignLineTotal
                            ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                            ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100

                        Else
                            ForeignInclAmt = ((ForeignLineTotal * (100 + XTaxRate)) / 100)
                            ForeignExclAmt = ForeignLineTotal

                        End If

                        Roundup(ForeignInclAmt, 2) : Roundup(ForeignExclAmt, 2)
                        ForeignGST = ForeignInclAmt - ForeignExclAmt

                        ForeignFreight = ForeignFreight

                    Catch ex As Exception
                    End Try


                    ' The callees take their input from the variables set above. For INVAVL and
                    ' INVST the status, the exclusive amount and the quantity are copied into the
                    ' fields INVS_UpdatePurchases uses, and the received amount is set to 0.
                    If RptNo = "INVPD" Or RptNo = "INVPS" Then UpdatePurchArray()

                    If RptNo = "INVAVL" Or RptNo = "INVST" Then    ' INVS_UpdatePurchases
                        sCrtStatus = sTrnStatus
                        AmtV = TrnExclAmt
                        QtyV = XQty
                        AmtRcvdV = 0
                        INVS_UpdatePurchases()

                    End If

                Next LineNbr

' Bills skipped because their Lines could not be read are still counted, so the progress bar still
' reaches its maximum.
Skip_NextTransaction:

                If SalesByDate Then
                    RecCount += 1
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                End If

            Next

        End If

        ' Unlike the bills branch, orders are paged by following the service's NextPageLink rather
        ' than by building $top and $skip values.
        If TargetTable = "ORD" Then

            Dim CollectOrders As New Collection
            Dim XOrders As PagedCollection(Of Contracts.Version2.Purchase.ItemPurchaseOrder)  ' V2
            Dim MyService As New ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
            Dim TmpOrder = New Contracts.Version2.Purchase.ItemPurchaseOrder

            RecCount = 0
            If SalesByDate Then
                With ReadingDBase
                    .Msg.Text = "Requesting Purchase Order details ..."
                    .Show()
                End With
            End If

Skip_V2ReadOrders:
            Try
                If SalesBySource Then
                    sX = "?$filter=UID eq guid'" & XSourceUID & "'"

                Else
                    ' Same date window as for bills: the from-date inclusive up to the day after
                    ' the to-date exclusive.
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                    RecCount = 0

                End If

                XOrders = MyService.GetRange(APIDataFile, sX, APICredentials)

                For Each TmpOrder In XOrders.Items
                    CollectOrders.Add(TmpOrder)
                Next

                ' Keeps requesting pages with the query the service supplies until no further page
                ' link is returned.
                While Not IsNothing(XOrders.NextPageLink)
                    XOrders = MyService.GetRange(APIDataFile, XOrders.NextPageLink.Query, APICredentials)

                    For Each TmpOrder In XOrders.Items
                        CollectOrders.Add(TmpOrder)
                    Next
                End While

            Catch MYex As Exception
                ' Any error while fetching orders ends the routine with Okay False. No message is
                ' shown, and orders already collected are discarded.
                Okay = False : ReadingDBase.Close()
                Exit Sub
            End Try


            For Each TmpOrder In CollectOrders

                ' Shown once, on the first order, because RecCount only grows in date mode.
                If RecCount = 0 And SalesByDate Then
                    ReadingDBase.Close()
                    Progress.PBar.Maximum = CollectOrders.Count
                    Progress.Text = "Reading Item Purchase Orders ..."
                    Progress.Show() : ProgressShowing = True

                End If

                ' Only open orders are processed. Skipped orders still advance the progress bar.
                If TmpOrder.Status.ToString = "ConvertedToBill" Then
                    GoTo Skip_OrderRecord
                End If

                If TmpOrder.Status.ToString <> "Open" Then GoTo Skip_OrderRecord

                XSourceUID = TmpOrder.UID.ToString 'TrnUID
                TrnPurchaseUID = TmpOrder.UID.ToString 'TrnUID

                sTrnSrce = "PJ"
                sTrnDate = Left(TmpOrder.Date, 10)
                sPchDate = Left(TmpOrder.Date, 10)
                sXTrnRef = TmpOrder.Number

                sTrnMemo = TmpOrder.JournalMemo
                sXCardName = TmpOrder.Supplier.Name
                sCrtInvSuppInv = TmpOrder.SupplierInvoiceNumber

                sInvComment = TmpOrder.Comment
                TrnBalance = TmpOrder.BalanceDueAmount

                ' Every order is tagged "OR", whatever its status.
                sTrnStatus = "OR"
                If sTrnStatus = "D" Then sTrnStatus = "DR"

                XExchRate = 1.0                ' obsolete v2 field
                sInvType = "I"

                XQty = 0

                sCrtSupplUID = TmpOrder.Supplier.UID.ToString
                TrnPurchaseID = 0

Skip_SuppliderDetails_V2:
                Try
                    ' As for bills, a missing nullable date becomes an empty string.
                    sBalDueDate = Left(TmpOrder.Terms.DueDate.Value, 10)      ' could be Nothing
                Catch ex As Exception
                    sBalDueDate = ""
                End Try

                Try
                    sPrmDate = Left(TmpOrder.PromisedDate.Value, 10)        ' could be Nothing
                Catch ex As Exception
                    sPrmDate = ""
                End Try

                Try
                    sLastDatePaid = Left(TmpOrder.LastPaymentDate.Value, 10) ' could be Nothing -- ignore for now
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try

                sCrtItemAc = ""

                TotV = TmpOrder.Freight.Value
                TotalGSTTot = TmpOrder.TotalTax
                TotalAmount = TmpOrder.TotalAmount
                TotalExclTot = TotalAmount - TotalGSTTot - TotV

                ' An order in local currency throws on the first access and gets zeroed foreign
                ' totals.
                Try
                    ForeignCode = TmpOrder.ForeignCurrency.Code
                    ForeignBalanceDue = TmpOrder.BalanceDueAmountForeign.Value
                    ForeignTotal = TmpOrder.TotalAmountForeign.Value
                    ForeignFreight = TmpOrder.FreightForeign.Value
                    ForeignTax = TmpOrder.TotalTaxForeign.Value

                    TotalForeignAmount = TmpOrder.TotalAmountForeign.Value
                    TotalForeignGSTTot = ForeignTax
                    TotalForeignExclTot = TotalForeignAmount - ForeignTax - ForeignFreight

                Catch ex As Exception
                    ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0
                    ForeignFreight = 0 : ForeignTax = 0
                    TotalForeignGSTTot = 0 : TotalForeignAmount = 0 : TotalForeignExclTot = 0
                End Try

                Try
                    N = TmpOrder.Lines.Count  '  N = Transaction.Lines.Count

                Catch ex As Exception
                    GoTo Skip_OrderRecord

                End Try

                For LineNbr = 0 To TmpOrder.Lines.Count - 1

                    ' An order line is skipped when its total alone is zero, even if it has a
                    ' quantity. A bill line is skipped only when both its quantity and its total
                    ' are zero.
                    If TmpOrder.Lines(LineNbr).Total = 0 Then
                        Continue For
                    End If

                    Try
                        XItemUID = TmpOrder.Lines(LineNbr).Item.UID.ToString()
                    Catch ex As Exception
                        Continue For
                    End Try
                    sCrtItemCode = TmpOrder.Lines(LineNbr).Item.Number
                    sCrtItemName = TmpOrder.Lines(LineNbr).Item.Name

                    ' Uses the same shared item list and the same grow-by-200 rule as the bills
                    ' branch.
                    For I = 1 To TotINDPItemSub
                        If Indp_ItemUID(I) = XItemUID Then GoTo Skip_PurchOrderItem
                    Next I

                    TotINDPItemSub += 1
                    If TotINDPItemSub > MaxINDPItemSub Then
                        MaxINDPItemSub += 200
                        ReDim Preserve Indp_ItemUID(MaxINDPItemSub), Indp_ItemCode(MaxINDPItemSub),
                            Indp_ItemName(MaxINDPItemSub)
                    End If
                    Indp_ItemUID(TotINDPItemSub) = XItemUID
                    Indp_ItemCode(TotINDPItemSub) = sCrtItemCode
                    Indp_ItemName(TotINDPItemSub) = sCrtItemName

Skip_PurchOrderItem:

                    XLIneID = TmpOrder.Lines(LineNbr).RowID

                    sCrtItemAc = sCrtItemCode

                    sCrtDescr = TmpOrder.Lines(LineNbr).Description

                    AryExchAcCode(0) = ""
                    ' Quantity is taken from the line's BillQuantity.
                    XQty = TmpOrder.Lines(LineNbr).BillQuantity

                    Try
                        sCrtJobCode = UCase(TmpOrder.Lines(LineNbr).Job.Number)
                        sCrtJobName = TmpOrder.Lines(LineNbr).Job.Name
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    UpdateJobArray(sCrtJobCode, sCrtJobName)

                    Try
                        sCrtTaxCode = TmpOrder.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = "" : XTaxRate = 0
                    End Try

                    TrnTotal = TmpOrder.Lines(LineNbr).Total    ' should ALWAYS be exclusive of tax

                    ' Same split as for bills. For example, 220 inclusive at a rate of 10 gives
                    ' 200 exclusive and 20 GST.
                    If TmpOrder.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal

                        TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100

                    Else
                        TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                        TrnExclAmt = TrnTotal

                    End If

                    Roundup(TrnInclAmt, 2) : Roundup(TrnExclAmt, 2)
                    TrnGst = TrnInclAmt - TrnExclAmt


                    ' Resets the foreign values per line so one line's figures never carry over to
                    ' the next.
                    ForeignCOS = 0
                    ForeignUnitPrice = 0 : ForeignDiscount = 0 : ForeignLineTotal = 0
                    ForeignInclAmt = 0 : ForeignExclAmt = 0 : ForeignFreight = 0 : ForeignGST = 0

                    Try
                        ForeignLineTotal = TmpOrder.Lines(LineNbr).TotalForeign.Value

                        If TmpOrder.IsTaxInclusive Then
                            ForeignInclAmt = ForeignLineTotal
                            ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                            ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100

                        Else
                            ForeignInclAmt = ((ForeignLineTotal * (100 + XTaxRate)) / 100)
                            ForeignExclAmt = ForeignLineTotal

                        End If

                        Roundup(ForeignInclAmt, 2) : Roundup(ForeignExclAmt, 2)
                        ForeignGST = ForeignInclAmt - ForeignExclAmt

                        ForeignFreight = ForeignFreight

                    Catch ex As Exception       ' must not have Line.TotalForeign value
                    End Try

                    ' Hands each order line to the same report routines used for bills, through
                    ' the same shared variables.
                    If RptNo = "INVPD" Or RptNo = "INVPS" Then UpdatePurchArray()

                    If RptNo = "INVAVL" Or RptNo = "INVST" Then    ' INVS_UpdatePurchases

                        sCrtStatus = sTrnStatus

                        AmtV = TrnExclAmt
                        QtyV = XQty
                        AmtRcvdV = 0
                        INVS_UpdatePurchases()

                    End If

                Next LineNbr

Skip_OrderRecord:

                ' Counts every order, skipped or not, against the progress maximum.
                If SalesByDate Then
                    RecCount += 1
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                End If

            Next

        End If

' Reached after either branch, or directly when TargetTable is neither "INV" nor "ORD".
Close_AllFiles:

        If SalesByDate And ProgressShowing Then
            Progress.Hide() : Progress.Close()
            ProgressShowing = False

        End If

        ' Closed unconditionally, even though the reading form may already be closed or may never
        ' have been shown.
        ReadingDBase.Close()

        ' Reaching here sets Okay to True, even after a bill-fetch error that was retried and had
        ' earlier set Okay to False.
        Okay = True

    End Sub

End Module
