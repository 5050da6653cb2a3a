' Reads Receive Money, customer payment and supplier payment transactions for the report's date
' range from an AccountRight data file through the MYOB SDK, and turns each one into ledger
' postings. Each method first pages through GetRange results into a Collection, then walks that
' collection, loads the shared module fields (source code, date, reference, card, account,
' amounts, debit/credit flags) and calls CommonLineUpdate once per posting. RptNo picks the
' filter: GLCAT keeps uncategorised transactions, GLDSC matches the search text in memos, and
' GLJOB asks GLD_CheckJobCode. Receive Money also splits line tax and posts it per tax code
' through API_PostGST_Account. A read failure leaves Okay False and posts nothing from that
' source.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2

Partial Module ReportGLDTL
    ''' <summary>
    ''' Works in two passes over each transaction's lines: the first fills the inclusive and
    ''' exclusive value arrays, and the second posts every non-zero line as a credit. The receiving
    ''' account and the tax totals are posted after that.
    ''' </summary>
    Private Sub API_ReceiveMoney()
        Dim x As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Banking.ReceiveMoneyTxn)
        Dim txnService = New MYOB.AccountRight.SDK.Services.Banking.ReceiveMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim MasterCol As New Collection()
        Dim trn As New MYOB.AccountRight.SDK.Contracts.Version2.Banking.ReceiveMoneyTxn()
        ' Indexed 1 to TotLinkedTaxSub and kept in step with LinkedGSTCode, holding one tax total
        ' per linked tax code.
        Dim GSTValAC(TotLinkedTaxSub) As Decimal
        Try
            ' The start date is inclusive and the day after the end date is exclusive, so the
            ' whole last day of the range is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ' Every page is gathered before any posting starts, so an exception on a later page
            ' posts nothing for Receive Money.
            x = txnService.GetRange(APIDataFile, sX, APICredentials)
            For Each trn In x.Items
                MasterCol.Add(trn)
            Next trn
            While x.NextPageLink IsNot Nothing
                x = txnService.GetRange(APIDataFile, x.NextPageLink.Query, APICredentials)
                For Each trn In x.Items
                    MasterCol.Add(trn)
                Next trn
            End While
            Progress.Text = "Reading Receive Money"
        Catch ex As Exception
            GLD_ShowReadError("Receive Money", ex)
            ' Okay is shared module state, so it carries this failure past the return.
            Okay = False
            Exit Sub
        End Try
        ' MasterCol is an untyped Collection, so each item is assigned back into trn as a
        ' ReceiveMoneyTxn.
        For Each trn In MasterCol
            sTrnSrce = "CR"
            ' Keeps the first ten characters of the date's string form.
            sTrnDate = Left(trn.Date, 10)
            sTrnRef = trn.ReceiptNumber
            sTrnMemo = trn.Memo

            ' ============ NAME LINK =================================
            ' The transaction memo can be up to 255 chars
            Try
                ' A transaction with no contact throws on .Name, and the catch turns that into an
                ' empty card name.
                sTrnCardName = trn.Contact.Name
            Catch ex As Exception
                sTrnCardName = ""
            End Try
            ' sX is reused and now holds XSourceUID, since the filter text is no longer needed.
            sX = XSourceUID
            sCrtUID = trn.UID.ToString
            RecipientAcID = Nothing
            ' This holds the DisplayID, while the payment methods put the account UID string into
            ' IssuingAcCode.
            RecipientAcCode = trn.Account.DisplayID
            Try
                sCardUID = trn.Contact.UID.ToString
            Catch ex As Exception
                sCardUID = ""
            End Try
            XExchRate = 1
            XSpentID = 0
            Okay = True
            sCategoryCode = ""
            ' The category is read only for category-flagged jobs or GST reports, so otherwise it
            ' stays empty.
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    sCategoryCode = trn.Category.DisplayID
                Catch ex As Exception
                End Try
            End If
            ' GLCAT keeps only transactions without a category and jumps every other one to
            ' NextID, which skips its lines, its receiving account and its tax posting.
            If RptNo = "GLCAT" Then
                If (APIDriver And sCategoryCode = "") Or (Not APIDriver And XCostCentreID = 0) Then
                    BlankCategory = True
                Else
                    GoTo NextID
                End If
            End If
            ' FoundInMemo records a header memo match, and the line loop reads it to decide
            ' whether lines with unmatched memos still post.
            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                End If
            End If

            ' Clears the per-code tax totals, so each transaction posts only its own tax.
            ReDim GSTValAC(TotLinkedTaxSub)

            ' Upper bound is at least 200 and grows with the line count, e.g. 250 lines give 249.
            ' That keeps LineNbr in range in both passes.
            ReDim TrnInclValue(Math.Max(200, trn.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, trn.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, trn.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, trn.Lines.Count - 1))

            LineNbr = 0
            ' The second pass reads TrnInclValue and TrnExclValue, which GLD_GetValuesForThisLine
            ' fills here, so this pass has to finish first.
            While LineNbr <= trn.Lines.Count - 1
                TrnTotal4Digs = trn.Lines.ElementAtOrDefault(LineNbr).Amount

                TotalIsInclusive = trn.IsTaxInclusive
                ' If the transaction total is tax-inclusive remove the included tax from the amount
                ' and throw away the calculated included (or rounded-off) tax value 
                Try
                    sCrtTaxCode = trn.Lines.ElementAtOrDefault(LineNbr).taxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
                LineNbr += 1
            End While

            LineNbr = 0

            While LineNbr <= trn.Lines.Count - 1
                If trn.Lines(LineNbr).Amount = 0 Then
                    ' A zero-amount line jumps to NextLine, so it adds nothing to the tax totals
                    ' either.
                    GoTo NextLine
                Else
                    XLineNbr = LineNbr
                End If
                Try
                    sCrtAcCode = trn.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                Catch ex As Exception
                    ' A line with no account throws on DisplayID and is skipped entirely, tax
                    ' included.
                    GoTo NextLine
                End Try
                sCrtAccountUID = trn.Lines.ElementAtOrDefault(LineNbr).Account.UID.ToString
                sCrtLD = Left(sCrtAcCode, 1)
                TrnTotal = trn.Lines.ElementAtOrDefault(LineNbr).Amount
                ' Every Receive Money line is posted as a credit.
                DebitEntry = 0
                CreditEntry = True
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(trn.Lines.ElementAtOrDefault(LineNbr))
                ' The line's tax is the difference from the first pass, e.g. 110 inclusive and 100
                ' exclusive give 10.
                XGSTAmt = TrnInclAmt - TrnExclAmt
                ' Note: rounding errors with GST could occur, e.g., if the GST rate changes
                '     during the year. We're hoping that by summing the tax from both 
                '     Dr and Cr line a later contra entry also sums properly
                Try
                    sCrtJobCode = UCase(trn.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try

                ' For GLJOB a line posts only when GLD_CheckJobCode leaves BlankJob True.
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    If Not BlankJob Then
                        Okay = False
                    Else
                        Okay = True
                    End If
                End If

                Try
                    sTrnLineMemo = trn.Lines.ElementAtOrDefault(LineNbr).Memo
                Catch ex As Exception
                    sTrnLineMemo = ""
                End Try
                ' A line passes the description search when its own memo matches or the header
                ' memo already matched. Otherwise Okay goes False for that line.
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = True
                        Okay = True
                    Else
                        If Not FoundInMemo Then
                            Okay = False
                        End If
                    End If
                End If

                If Okay Then
                    GotTrn = True
                    CommonLineUpdate()
                End If

                ' Now accumulate the included tax in the appropriate tax code arrays
                For I = 1 To TotLinkedTaxSub
                    ' Tax is added even for lines the report filters left unposted, and only to
                    ' the first code that matches; a code with no match adds nothing.
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        GSTValAC(I) += XGSTAmt
                        Exit For
                    End If
                Next I
NextLine:
                LineNbr += 1
            End While

            ' =================== (receiving) account STUFF ========================
            sCrtAcCode = trn.Account.DisplayID
            sCrtAccountUID = trn.Account.UID.ToString
            ' AcSub is 0 when the receiving account's code is not in AcCode.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            ' AcSub > 0 means the account code was found. The receiving account is posted only
            ' then, and in a description search only on a memo match; the search needs AcCode sorted.
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                ' The receiving account posts under its own default tax code.
                TrnTaxCode = AcGSTCode(AcSub)
                ' Negated so it offsets the credited lines, e.g. 110 received is posted as -110.
                TrnInclAmt = -trn.AmountReceived
                TrnExclAmt = -trn.AmountReceived
                sCrtJobCode = ""
                GotTrn = True
                CommonLineUpdate()
            End If
            'Next step is to post the net tax amounts for this transaction from the 
            '               unincluded code and the linked tax liability account
            API_PostGST_Account("C", GSTValAC)
' GLCAT skips land here and move on to the next transaction.
NextID:
        Next
    End Sub
    ''' <summary>
    ''' A customer payment has no lines, so it gives two postings: the bank account for
    ''' AmountReceived, then the same amount as a credit to the linked receivables account.
    ''' </summary>
    Private Sub API_CustomerPayment()
        Dim x As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.CustomerPayment)
        Dim txnService = New MYOB.AccountRight.SDK.Services.Sale.CustomerPaymentService(APIConfig, Nothing, APITokens)
        Dim MasterCol As New Collection()
        Dim trn As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.CustomerPayment()

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            x = txnService.GetRange(APIDataFile, sX, APICredentials)
            For Each trn In x.Items
                MasterCol.Add(trn)
            Next trn
            While x.NextPageLink IsNot Nothing
                x = txnService.GetRange(APIDataFile, x.NextPageLink.Query, APICredentials)
                For Each trn In x.Items
                    MasterCol.Add(trn)
                Next trn
            End While
            Progress.Text = "Reading Customer Payments"
        Catch ex As Exception
            GLD_ShowReadError("Customer Payments", ex)
            Okay = False
            Exit Sub
        End Try
        For Each trn In MasterCol
            ' Uses the same source code as supplier payments.
            sTrnSrce = "CP"
            sTrnDate = Left(trn.Date, 10)
            sTrnRef = trn.ReceiptNumber
            sTrnMemo = trn.Memo

            ' ============ NAME LINK =================================
            ' The transaction memo can be up to 255 chars
            Try
                sTrnCardName = trn.Customer.Name
            Catch ex As Exception
                sTrnCardName = ""
            End Try
            sX = XSourceUID
            sCrtUID = trn.UID.ToString
            IssuingAcID = Nothing
            ' This stores the account UID string, not its DisplayID.
            IssuingAcCode = trn.Account.UID.ToString
            Try
                sCardUID = trn.Customer.UID.ToString
            Catch ex As Exception
                sCardUID = ""
            End Try
            XExchRate = 1
            XSpentID = 0
            Okay = True
            sCategoryCode = ""
            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                End If
                ' Skipping here drops both postings for this payment.
                If Not FoundInMemo Then Continue For ' A payment has no lines: no memo match, no posting
            End If

            ' LineNbr is not set in this method, so this keeps whatever value the shared field
            ' already holds.
            XLineNbr = LineNbr
            sCrtAcCode = trn.Account.DisplayID ' AC Row DebitAcCode(0)
            TrnInclAmt = trn.AmountReceived
            TrnExclAmt = TrnInclAmt ' Unincluded amount (no tax)
            XGSTAmt = 0
            ' The sign decides the side: 500 is a debit and -500 a credit. Zero falls to credit.
            If TrnInclAmt > 0 Then
                DebitEntry = True
                CreditEntry = False
            Else
                CreditEntry = True
                DebitEntry = False
            End If
            sCrtJobCode = ""
            sTrnLineMemo = ""
            If Okay Then
                GotTrn = True
                CommonLineUpdate()
            End If

            'Create second set of variables for linked accounts:
            If Not LinkedAccountsRead Then
                ' The linked accounts are read only while LinkedAccountsRead is False, before
                ' CompanyInfo's codes are used.
                MYOBODBC.ReadLinkedAccounts()
            End If
            ' Unlike supplier payments, this code is posted without checking it against AcCode,
            ' and GotTrn is not set again.
            sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
            TrnInclAmt = trn.AmountReceived
            TrnExclAmt = TrnInclAmt
            XGSTAmt = 0
            CreditEntry = True
            DebitEntry = False
            CommonLineUpdate()
        Next
    End Sub
    ''' <summary>
    ''' Mirrors customer payments in the other direction: the bank account is credited with
    ''' AmountPaid and the linked payables account is debited.
    ''' </summary>
    Private Sub API_SupplierPayment()
        Dim x As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.SupplierPayment)
        Dim txnService = New MYOB.AccountRight.SDK.Services.Purchase.SupplierPaymentService(APIConfig, Nothing, APITokens)
        Dim MasterCol As New Collection()
        Dim trn As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.SupplierPayment()

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            x = txnService.GetRange(APIDataFile, sX, APICredentials)
            For Each trn In x.Items
                MasterCol.Add(trn)
            Next trn
            While x.NextPageLink IsNot Nothing
                x = txnService.GetRange(APIDataFile, x.NextPageLink.Query, APICredentials)
                For Each trn In x.Items
                    MasterCol.Add(trn)
                Next trn
            End While
            Progress.Text = "Reading Supplier Payments"
        Catch ex As Exception
            GLD_ShowReadError("Supplier Payments", ex)
            Okay = False
            Exit Sub
        End Try
        For Each trn In MasterCol
            ' Shares source code "CP" with customer payments.
            sTrnSrce = "CP"
            sTrnDate = Left(trn.Date, 10)
            sTrnRef = trn.PaymentNumber
            sTrnMemo = trn.Memo

            ' ============ NAME LINK =================================
            ' The transaction memo can be up to 255 chars
            Try
                sTrnCardName = trn.Supplier.Name
            Catch ex As Exception
                sTrnCardName = ""
            End Try
            sX = XSourceUID
            sCrtUID = trn.UID.ToString
            IssuingAcID = Nothing
            IssuingAcCode = trn.Account.UID.ToString
            Try
                sCardUID = trn.Supplier.UID.ToString
            Catch ex As Exception
                sCardUID = ""
            End Try
            XExchRate = 1
            XSpentID = 0
            Okay = True
            sCategoryCode = ""
            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                End If
                If Not FoundInMemo Then Continue For ' A payment has no lines: no memo match, no posting
            End If

            XLineNbr = LineNbr
            sCrtAcCode = trn.Account.DisplayID ' AC Row CreditAcCode(0)
            ' Always posted as a credit, whatever the sign of AmountPaid.
            TrnInclAmt = trn.AmountPaid ' Credit
            TrnExclAmt = TrnInclAmt ' Unincluded amount (no tax)
            XGSTAmt = 0
            CreditEntry = True
            DebitEntry = False
            sCrtJobCode = ""
            sTrnLineMemo = ""
            If Okay Then
                GotTrn = True
                CommonLineUpdate()
            End If

            'Create second set of variables for linked accounts:
            If Not LinkedAccountsRead Then
                MYOBODBC.ReadLinkedAccounts()
            End If
            sCrtAcCode = CompanyInfo.LinkedPayablesAcCode
            sCrtAccountUID = CompanyInfo.LinkedPayablesAcUID
            ' The payables posting happens only when the linked code is found in AcCode. It then
            ' uses the code as stored there.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 Then
                sCrtAcCode = AcCode(AcSub)
                TrnInclAmt = trn.AmountPaid
                TrnExclAmt = TrnInclAmt
                XGSTAmt = 0
                CreditEntry = False
                DebitEntry = True
                CommonLineUpdate()
            End If
        Next
    End Sub

End Module
