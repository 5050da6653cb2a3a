' Reads MYOB AccountRight inventory adjustments and customer payments for the report date range
' and turns each one into ledger lines. Each routine first collects every page from the SDK's
' paged GetRange into a Collection, then processes the records. Every record is loaded into
' module-level variables (source, date, reference, account, amounts) and written out through
' UpdateInvoiceLine. Okay, sX and those shared variables carry results between these routines and
' the rest of NewTableTrans. If fetching fails, Okay is set False and nothing is processed.
Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Validation
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory

Partial Module NewTableTrans

    Private Sub ReadInventoryAdjustment()
        Dim Rng1 As Contracts.Version2.PagedCollection(Of InventoryAdjustment)

        Dim ServiceInventoryAdjustments As New Services.Inventory.InventoryAdjustmentService(APIConfig, Nothing, APITokens)
        Dim mycol As New Collection
        Dim InventoryAdjustment As InventoryAdjustment = New InventoryAdjustment()
        Try
            ' Both bounds use strict gt and lt, so only dates strictly between the two boundary
            ' values are returned.
            sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"

            Rng1 = ServiceInventoryAdjustments.GetRange(APIDataFile, sX, APICredentials)
            For Each InventoryAdjustment In Rng1.Items
                mycol.Add(InventoryAdjustment)
            Next

            ' Each later page is fetched by passing the previous page's NextPageLink query back to
            ' GetRange until no link remains.
            Do Until Rng1.NextPageLink Is Nothing
                Rng1 = ServiceInventoryAdjustments.GetRange(APIDataFile, Rng1.NextPageLink.Query, APICredentials)
                For Each InventoryAdjustment In Rng1.Items
                    mycol.Add(InventoryAdjustment)
                Next
            Loop
            Progress.Text = "Reading Inventory Adjustments"
        Catch ex As Exception
            ' An exception on any page, including a later one, throws away everything collected so
            ' far.
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try
        For Each InventoryAdjustment In mycol
            sXSrce = "IJ"
            sXDate = Left(InventoryAdjustment.Date, 10)
            sXRef = InventoryAdjustment.InventoryJournalNumber
            sTrnMemo = InventoryAdjustment.Memo
            XSourceUID = InventoryAdjustment.UID.ToString
            XExchRate = 1
            XSpentID = 0
            Okay = True
            sCategoryCode = ""
            Try
                ' A missing Category throws here, and the empty Catch leaves the code as "".
                sCategoryCode = InventoryAdjustment.Category.DisplayID
            Catch : End Try
            ' These arrays are reset for each adjustment, so balancing totals never carry over
            ' from one adjustment to the next.
            ReDim TranInv_Amt(0 To MaxInvTrnSub)
            ReDim TranInv_ItemUID(0 To MaxInvTrnSub)
            ReDim TranInv_Code(0 To MaxInvTrnSub)
            TotInvTrnSub = 0
            If InventoryAdjustment.Lines Is Nothing Then Continue For
            For LineNbr = 0 To InventoryAdjustment.Lines.Count - 1
                ' I think we need to check at the start of each line, if
                ' it has no numeric amount, we skip it.
                If InventoryAdjustment.Lines(LineNbr).Amount.GetValueOrDefault() = 0 Then Continue For
                XLineID = InventoryAdjustment.Lines(LineNbr).RowID
                sCrtItemUID = InventoryAdjustment.Lines(LineNbr).Item.UID.ToString
                ' A line with no account is skipped entirely: it is not posted and adds nothing to
                ' the balancing totals.
                Try
                    sCrtAcCode = InventoryAdjustment.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    Continue For
                End Try
                sCrtLD = Left(sCrtAcCode, 1)
                Try
                    sTrnLineMemo = InventoryAdjustment.Lines(LineNbr).Memo
                Catch ex As Exception
                    sTrnLineMemo = ""
                End Try
                Try
                    sCrtJobCode = UCase(InventoryAdjustment.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                sCrtTaxCode = ""
                XTaxRMthd = ""
                If sTrnLineMemo <> "" Then
                    sXMemo = sTrnLineMemo
                Else
                    sXMemo = InventoryAdjustment.Memo
                End If
                sXDescr = sXMemo
                QtyV = InventoryAdjustment.Lines(LineNbr).Quantity
                sX = sXRef
                ' Amount.Value cannot be empty here because lines with no amount or a zero amount
                ' were skipped above.
                TrnTotal = InventoryAdjustment.Lines(LineNbr).Amount.Value
                TrnTotal = 0 - TrnTotal ' Value is + for adjustments that REDUCE Inventory
                XTrnAmt = TrnTotal
                XGSTAmt = 0
                XGSTCopy = XGSTAmt
                sCreditDebit = ""
                ' Posts the adjustment line itself against its own account with the negated
                ' amount.
                UpdateInvoiceLine()
                sCrtItemUID = InventoryAdjustment.Lines(LineNbr).Item.UID.ToString
                sX = InventoryAdjustment.Lines(LineNbr).Item.Number
                ' Looks up the item's linked accounts, including XInventoryAcCode, which decides
                ' whether the line needs a balancing entry.
                NT_Get_ItemAccounts(sCrtItemUID, InvItemUID, XInventoryAcCode, XIncomeAcCode, XCostofSalesAcCode, XExpenseAcCode, ItemRecsRead)

                ' The amount is negated again to give the balancing entry. For example, lines of
                ' 50 and 30 for items sharing one inventory account post -50 and -30 and add up to
                ' +80 for that account.
                If XInventoryAcCode <> "" Then
                    XTrnAmt = 0 - XTrnAmt
                    XGSTAmt = 0
                    K = 0
                    ' Linear search for an existing slot with this account code. The search stops
                    ' at the first empty code, so slots must be filled in order from 1.
                    For I = 1 To TotInvTrnSub
                        If TranInv_Code(I) = XInventoryAcCode Then
                            TranInv_Amt(I) += XTrnAmt
                            K = I
                            Exit For
                        Else
                            If TranInv_Code(I) = "" Then Exit For
                        End If
                    Next
                    ' No slot was found, so a new one is opened. Slot 0 is never used, and the
                    ' arrays grow by 20 once the count passes MaxInvTrnSub, with Preserve keeping
                    ' the totals.
                    If K = 0 Then
                        TotInvTrnSub += 1S
                        If TotInvTrnSub > MaxInvTrnSub Then
                            MaxInvTrnSub += 20S
                            ReDim Preserve TranInv_Code(0 To MaxInvTrnSub)
                            ReDim Preserve TranInv_Amt(0 To MaxInvTrnSub)
                        End If
                        TranInv_Code(TotInvTrnSub) = XInventoryAcCode
                        TranInv_Amt(TotInvTrnSub) = XTrnAmt
                    End If
                Else
                    ' Items without an inventory account add nothing to the balancing totals.
                    XAmt = 0
                    XTrnAmt = 0
                End If
            Next

            ' Writes one summary line for each inventory account touched by this adjustment, using
            ' the adjustment-level memo.
            For TrnSub = 1S To TotInvTrnSub
                sCrtAcCode = TranInv_Code(TrnSub)
                XTrnAmt = TranInv_Amt(TrnSub)
                sXMemo = InventoryAdjustment.Memo
                sCrtTaxCode = ""
                sCreditDebit = ""
                ' Line IDs continue upward from the last source line's RowID, so summary lines get
                ' IDs after it.
                XLineID += 1
                ' Totals that net to zero are not posted, for example when an increase and a
                ' decrease on the same account cancel out.
                If XTrnAmt <> 0 Then UpdateInvoiceLine()
            Next
        Next


    End Sub

    Private Sub ReadCustomerPayments()
        Dim Rng22 As Contracts.Version2.PagedCollection(Of CustomerPayment)

        Dim AService As New Services.Sale.CustomerPaymentService(APIConfig, Nothing, APITokens)
        Dim mycol As New Collection
        Dim CustPayment As CustomerPayment = New CustomerPayment()
        Try
            ' Unlike the inventory filter, the lower bound here is inclusive (ge) and uses
            ' sODBCFromDate.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"

            Rng22 = AService.GetRange(APIDataFile, sX, APICredentials)
            For Each CustPayment In Rng22.Items
                mycol.Add(CustPayment)
            Next

            Do Until Rng22.NextPageLink Is Nothing
                Rng22 = AService.GetRange(APIDataFile, Rng22.NextPageLink.Query, APICredentials)
                For Each CustPayment In Rng22.Items
                    mycol.Add(CustPayment)
                Next
            Loop
            Progress.Text = "Reading Customer Payments"
        Catch ex As Exception
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try
        For Each CustPayment In mycol
            sXSrce = "CP"
            sXTypeID = "CP"
            sCardUID = CustPayment.Customer.UID.ToString
            sXRef = CustPayment.ReceiptNumber
            sXDate = Left(CustPayment.Date, 10)
            sCashDate = sXDate
            sXDescr = CustPayment.Memo
            sXMemo = sXDescr
            XTaxRMthd = "S"
            GSTAccount = 0
            ' Cleared for each payment, so the receivables credit below is written at most once
            ' for each payment.
            LastSourceUID = ""
            ' In cash-basis mode XSourceUID is not set here; it is set later to each applied
            ' invoice's UID.
            If Not CashBasis Then XSourceUID = CustPayment.UID.ToString
            sCrtAcCode = CustPayment.Account.DisplayID.ToString
            Try
                sCrtCurrencyCode = CustPayment.ForeignCurrency.Code
            Catch ex As Exception
                sCrtCurrencyCode = ""
            End Try ' if fails, sCrtCurrencyCode will stay "" and will be treated as home curr in write
            ' Stays True while all payments are processed and is cleared only after the loop.
            FromCustPayment = True
            XAmtReceived = CustPayment.AmountReceived
            XTrnAmt = CustPayment.AmountReceived
            XAmt = XTrnAmt
            XGSTAmt = 0
            XGSTCopy = 0
            ' Foreign-currency fields can be missing; in that case all foreign amounts fall back
            ' to zero.
            Try
                XAmtReceivedForeign = CustPayment.AmountReceivedForeign
                XTrnAmtForeign = CustPayment.AmountReceivedForeign
                XAmtForeign = XTrnAmtForeign
                XGSTAmtForeign = 0
                XGSTCopyForeign = 0
            Catch ex As Exception
                XAmtReceivedForeign = 0
                XTrnAmtForeign = 0
                XAmtForeign = 0
                XGSTAmtForeign = 0
                XGSTCopyForeign = 0
            End Try
            sCrtItemUID = "" ' For now anyway
            TotalApplied = 0
            sCreditDebit = ""
            ' In accrual mode, or for RAWDATA, the receipt is posted to its deposit account and
            ' then, once per payment, balanced by a credit to the linked receivables account.
            If Not CashBasis Or RptNo = "RAWDATA" Then
                UpdateInvoiceLine()
                ' Skipped when GSTReport is True, so GST reports get only the receipt line.
                If XSourceUID <> LastSourceUID And GSTReport = False Then ' This is only done for the 1st transaction line involved in 1 receipt.
                    ' The receivables account comes from CompanyInfo, which ReadLinkedAccounts
                    ' loads if it has not been loaded yet.
                    If LinkedAccountsRead = False Then Call ReadLinkedAccounts() ' Data refreshed if needed in here.
                    sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
                    XTrnAmt = CustPayment.AmountReceived
                    Try
                        XTrnAmtForeign = CustPayment.AmountReceivedForeign
                    Catch ex As Exception
                        XTrnAmtForeign = 0
                    End Try
                    XGSTAmt = 0
                    sCrtJobCode = ""
                    ' "C" marks this line as a credit, unlike the blank value used for the receipt
                    ' line.
                    sCreditDebit = "C"
                    UpdateInvoiceLine()
                    LastSourceUID = XSourceUID
                End If
            End If
            ' In cash-basis mode each invoice the payment was applied to is read, so its lines can
            ' be reported in proportion to the amount paid.
            If CashBasis And RptNo <> "RAWDATA" Then
                ' Tax totals are rebuilt for each payment, sized to the number of linked tax
                ' codes.
                ReDim TranTaxAmt(0 To TotLinkedTaxSub)
                ReDim TranTaxAmtForeign(0 To TotLinkedTaxSub)
                For ThisLine = 0 To CustPayment.Invoices.Count - 1  ' This is the line wherein the Receipt is applied to various invoice lines
                    ' AmountReceived belongs to the whole payment, so a zero receipt skips every
                    ' invoice and prevents division by zero in the ratio below.
                    If CustPayment.AmountReceived = 0 Then Continue For ' 3rd check for skipped lines
                    XLineID = CustPayment.Invoices(ThisLine).RowID
                    TrnTotal = CustPayment.AmountReceived
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnTotal
                    ' Both values start equal and get the same rounding, so XGSTAmt here works out
                    ' to zero.
                    Call Roundup(TrnInclAmt, 2S)
                    Call Roundup(TrnExclAmt, 2S)
                    XGSTAmt = TrnInclAmt - TrnExclAmt
                    XGSTCopy = XGSTAmt
                    XTrnAmt = TrnExclAmt
                    XAmtApplied = CustPayment.Invoices(ThisLine).AmountApplied
                    ' Share of the receipt applied to this invoice. For example, 40 applied out of
                    ' 100 received gives 0.4.
                    PerCentPaid = XAmtApplied / XAmtReceived
                    XAppliedOriginal = XAmtApplied ' Just storing in case we need to refer to it
                    XAppliedSoFar = 0
                    ' for CashBasis it must be Invoice we need to look at here
                    Try  ' This can fail if the system file is not MultiCurrency and if the fields are not populated on the Invoice
                        TrnTotalForeign = CustPayment.AmountReceivedForeign
                        TrnInclAmtForeign = TrnTotalForeign
                        TrnExclAmtForeign = TrnTotalForeign
                        Call Roundup(TrnInclAmtForeign, 2S)
                        Call Roundup(TrnExclAmtForeign, 2S)
                        XGSTAmtForeign = TrnInclAmtForeign - TrnExclAmtForeign
                        XGSTCopyForeign = XGSTAmtForeign
                        XTrnAmtForeign = TrnExclAmtForeign
                        XAmtAppliedForeign = CustPayment.Invoices(ThisLine).AmountAppliedForeign
                        ' When foreign amounts are available, this foreign ratio replaces the
                        ' home-currency one. If any foreign field fails, PerCentPaid becomes 1
                        ' instead.
                        PerCentPaid = XAmtAppliedForeign / XAmtReceivedForeign
                    Catch ex As Exception ' This is fine if only 1 currency only mode
                        TrnTotalForeign = 0
                        TrnInclAmtForeign = 0
                        TrnExclAmtForeign = 0
                        XGSTAmtForeign = 0
                        XGSTCopyForeign = 0
                        XTrnAmtForeign = 0
                        XAmtAppliedForeign = 0
                        PerCentPaid = 1
                    End Try
                    ' The invoice's UID becomes the source UID, so the lines ReadSalesInvoice
                    ' writes are linked to the invoice.
                    XSourceUID = CustPayment.Invoices(ThisLine).UID.ToString
                    Call ReadSalesInvoice(XSourceUID) ' This should alter XGSTCopy and XTrnAmt when run in NewTable mode
                Next
            End If
        Next
        ' Cleared once all payments are done, so later invoice reads are not treated as coming
        ' from a payment.
        FromCustPayment = False
    End Sub


End Module
