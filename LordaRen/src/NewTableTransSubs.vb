' Reads sales invoices, supplier payments, purchase bills and money transfers from the
' AccountRight data file through the SDK services, fetching every page of each result set before
' processing. The methods talk to each other and to UpdateInvoiceLine through module-level
' variables (sX, XSourceUID, XTrnAmt, sCrtAcCode, PerCentPaid and others) rather than through
' return values, so callers must set things like CashBasis, PerCentPaid and the date strings
' first. Under cash basis, each supplier payment line sets XSourceUID and PerCentPaid and then
' calls ReadPurchaseInvoice, which sends each bill to a reader chosen by its type. Every failed
' service read sets Okay to False and returns.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports Newtonsoft.Json
Imports LordaRen.AllCommonStuff
Imports LordaRen.NewTableTrans
Partial Module NewTableTrans

	''' <summary>
	''' Finds one sales invoice by UID and hands it to the reader for its invoice type. Because
	''' XSourceUID is ByRef, the caller sees it overwritten with the UID of the invoice just read.
	''' TotalToApply scales the invoice total by the PerCentPaid already in shared state; for
	''' example, a total of 110 with PerCentPaid 0.5 gives 55.
	''' </summary>
	Private Sub ReadSalesInvoice(ByRef XSourceUID As String)
		' Get Invoices
		Dim InvoiceService As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)

		Dim Invoices As New Collection
		Dim Invoice As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
		Try
			' Builds an OData filter, so XSourceUID must be GUID text or the query fails and lands
			' in the Catch.
			sX = "?$filter=UID eq guid'" + XSourceUID + "'"

			' Get the first page of Invoices
			Dim InvoicePage = InvoiceService.GetRange(APIDataFile, sX, APICredentials)

			' Add the First Page of Invoices to the collection
			For Each Invoice In InvoicePage.Items
				Invoices.Add(Invoice)
			Next Invoice

			' Keep going until we don't have any more pages
			Do Until InvoicePage.NextPageLink Is Nothing

				' Get the next page of Invoices
				InvoicePage = InvoiceService.GetRange(APIDataFile, InvoicePage.NextPageLink.Query, APICredentials)

				' Add this subsequent page of Invoices to the collection
				For Each Invoice In InvoicePage.Items
					Invoices.Add(Invoice)
				Next Invoice
			Loop
		Catch ex As Exception
			' The exception is dropped without a message, and no invoice is processed after a
			' failed read.
			Okay = False
			Return
		End Try

		For Each Invoice In Invoices

			sX = Invoice.Number
			XSourceUID = Invoice.UID.ToString()

			TotalAmount = Invoice.TotalAmount
			TotalToApply = TotalAmount * (PerCentPaid)
			' sXInvTypeID is shared and not cleared here, so a type outside these five keeps the
			' letter left by the previous record.
			If Invoice.InvoiceType.ToString = "Service" Then sXInvTypeID = "S"
			If Invoice.InvoiceType.ToString = "Item" Then sXInvTypeID = "I"
			If Invoice.InvoiceType.ToString = "Professional" Then sXInvTypeID = "P"
			If Invoice.InvoiceType.ToString = "TimeBilling" Then sXInvTypeID = "T"
			If Invoice.InvoiceType.ToString = "Miscellaneous" Then sXInvTypeID = "M"

			If sXInvTypeID = "S" Then
				' Get Service Invoices
				ReadSaleServiceInvoices(XSourceUID)
			End If

			If sXInvTypeID = "I" Then
				' Get Item Invoices
				ReadSaleItemInvoices(XSourceUID)
			End If

			If sXInvTypeID = "P" Then
				' Get Professional Invoices
				ReadSaleProfessionalInvoices(XSourceUID)
			End If

			If sXInvTypeID = "T" Then
				' Get TimeBilling Invoices
				ReadSaleTimeBillingInvoices(XSourceUID)
			End If

			If sXInvTypeID = "M" Then
				' Get Miscellaneous Invoices
				ReadSaleMiscellaneousInvoices(XSourceUID)
			End If

		Next Invoice
	End Sub
	''' <summary>
	''' Collects every supplier payment dated strictly after sAPIFromDateLessOne and strictly before
	''' sAPIToDatePlusOne, then writes transaction lines for each one.
	''' </summary>
	Private Sub ReadSupplierPayments()
		Dim SupplPaymentService As New MYOB.AccountRight.SDK.Services.Purchase.SupplierPaymentService(APIConfig, Nothing, APITokens)

		Dim SupplierPayments As New Collection

		Dim SupplierPayment As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.SupplierPayment

		Try

			sX = "?$filter=Date gt datetime'" + sAPIFromDateLessOne + "' and Date lt datetime'" + sAPIToDatePlusOne + "'"

			' Get the first page of Supplier Payments
			Dim SupplierPaymentPage = SupplPaymentService.GetRange(APIDataFile, sX, APICredentials)

			' Add the First Page of Supplier Payments to the collection
			For Each SupplierPayment In SupplierPaymentPage.Items
				SupplierPayments.Add(SupplierPayment)
			Next SupplierPayment

			' Keep going until we don't have any more pages
			Do Until SupplierPaymentPage.NextPageLink Is Nothing

				' Get the next page of Supplier Payments
				SupplierPaymentPage = SupplPaymentService.GetRange(APIDataFile, SupplierPaymentPage.NextPageLink.Query, APICredentials)

				' Add this subsequent page of Supplier Payments to the collection
				For Each SupplierPayment In SupplierPaymentPage.Items
					SupplierPayments.Add(SupplierPayment)
				Next SupplierPayment
			Loop
			Progress.Text = "Reading Supplier Payments"
		Catch ex As Exception
			sX = "No Supplier payments found"

			Okay = False
			Return
		End Try

		For Each SupplierPayment In SupplierPayments
			' Every payment is tagged "SP" as both source and type, and its header fields are
			' copied into shared state for UpdateInvoiceLine.
			sXSrce = "SP"
			sXTypeID = "SP"

			sCardUID = SupplierPayment.Supplier.UID.ToString
			sXRef = SupplierPayment.PaymentNumber

			' Keeps the first ten characters of the date's string form.
			sXDate = Left(SupplierPayment.Date, 10)
			sCashDate = sXDate
			sXDescr = SupplierPayment.Memo
			sXMemo = sXDescr

			XTaxRMthd = "P"
			GSTAccount = 0
			LastSourceUID = ""
			' Under cash basis XSourceUID is left alone here, because the per-line loop below sets
			' it from each applied bill.
			If CashBasis <> True Then XSourceUID = SupplierPayment.UID.ToString()

			sCrtAcCode = SupplierPayment.Account.DisplayID.ToString

			' If ForeignCurrency is Nothing, reading Code throws and the currency code falls back
			' to blank.
			Try
				sCrtCurrencyCode = SupplierPayment.ForeignCurrency.Code
			Catch ex As Exception
				sCrtCurrencyCode = ""
			End Try

			FromSupplPayment = True

			XAmountPaid = SupplierPayment.AmountPaid
			XTrnAmt = SupplierPayment.AmountPaid
			XAmt = XTrnAmt
			XGSTAmt = 0
			XGSTCopy = 0
			' Any failure while reading the foreign amounts sets all foreign totals to zero.
			Try
				XAmountPaidForeign = SupplierPayment.AmountPaidForeign
				XTrnAmtForeign = SupplierPayment.AmountPaidForeign
				XAmtForeign = XTrnAmtForeign
				XGSTAmtForeign = 0
				XGSTCopyForeign = 0
			Catch ex As Exception
				XAmountPaidForeign = 0
				XTrnAmtForeign = 0
				XAmtForeign = XTrnAmtForeign
				XGSTAmtForeign = 0
				XGSTCopyForeign = 0
			End Try

			sCrtItemUID = ""
			sCreditDebit = "C"


			' Accrual mode (or RAWDATA) writes the payment as a credit to its bank account. It
			' then writes a matching line to the linked payables account with a blank credit/debit
			' flag. LastSourceUID was just cleared, so the second line is written for every
			' payment with a non-empty XSourceUID unless this is a GST report.
			If Not CashBasis Or RptNo = "RAWDATA" Then
				UpdateInvoiceLine()

				'if supplbills then add a matching party account line
				If XSourceUID <> LastSourceUID And Not GSTReport Then
					' Linked accounts are loaded the first time they are needed and reused after
					' that.
					If Not LinkedAccountsRead Then ReadLinkedAccounts()
					sCrtAcCode = CompanyInfo.LinkedPayablesAcCode
					XTrnAmt = SupplierPayment.AmountPaid
					XGSTAmt = 0
					sCrtJobCode = ""
					sCreditDebit = ""
					UpdateInvoiceLine()
					LastSourceUID = XSourceUID


				End If

			End If

			' Cash mode spreads the payment over the bills it was applied to. It reads each bill
			' so that its lines can be reported in proportion to the amount paid.
			If CashBasis And RptNo <> "RAWDATA" Then

				ReDim TranTaxAmt(TotLinkedTaxSub)
				ReDim TranTaxAmtForeign(TotLinkedTaxSub)

				For ThisLine = 0 To SupplierPayment.Lines.Count - 1
					' Skipping zero payments also avoids the division by AmountPaid below.
					If SupplierPayment.AmountPaid = 0 Then Continue For
					XLineID = SupplierPayment.Lines(ThisLine).RowID
					sXSupplInv = SupplierPayment.Lines(ThisLine).Purchase.Number

					TrnTotal = SupplierPayment.AmountPaid
					TrnInclAmt = TrnTotal
					' Inclusive and exclusive start equal, so after the same rounding XGSTAmt is
					' always 0 for payment lines.
					TrnExclAmt = TrnTotal
					Roundup(TrnInclAmt, 2)
					Roundup(TrnExclAmt, 2)
					XGSTAmt = TrnInclAmt - TrnExclAmt

					XGSTCopy = XGSTAmt
					XTrnAmt = TrnExclAmt


					XAmtApplied = SupplierPayment.Lines(ThisLine).AmountApplied

					' This is the share of the payment applied to this bill. For example, a
					' payment of 200 with 50 applied gives 0.25, which stays in PerCentPaid for
					' the bill processing that follows.
					PerCentPaid = XAmtApplied / XAmountPaid
					XAppliedOriginal = XAmtApplied
					XAppliedSoFar = 0
					Try
						TrnTotalForeign = SupplierPayment.AmountPaidForeign
						TrnInclAmtForeign = TrnTotalForeign
						TrnExclAmtForeign = TrnTotalForeign
						Roundup(TrnInclAmtForeign, 2)
						Roundup(TrnExclAmtForeign, 2)
						XGSTAmtForeign = TrnInclAmtForeign - TrnExclAmtForeign

						XGSTCopyForeign = XGSTAmtForeign
						XTrnAmtForeign = TrnExclAmtForeign


						XAmtAppliedForeign = SupplierPayment.Lines(ThisLine).AmountAppliedForeign
						' When the foreign amounts can be read, the ratio is recomputed from them
						' and replaces the local one.
						PerCentPaid = XAmtAppliedForeign / XAmountPaidForeign
					Catch ex As Exception
						TrnTotalForeign = 0
						TrnInclAmtForeign = 0
						TrnExclAmtForeign = 0

						XGSTAmtForeign = 0
						XGSTCopyForeign = 0

						XTrnAmtForeign = 0

						XAmtAppliedForeign = 0
						' Any exception in the foreign block sets PerCentPaid to 1.
						PerCentPaid = 1
					End Try

					TotV = TrnTotal
					AmtV = XAmtApplied
					' XSourceUID switches to the bill's UID; ReadPurchaseInvoice takes it ByRef
					' and may overwrite it again.
					XSourceUID = SupplierPayment.Lines(ThisLine).Purchase.UID.ToString
					ReadPurchaseInvoice(XSourceUID)

				Next ThisLine
			End If
		Next SupplierPayment
		' Cleared only after all payments are processed; the early Return above happens before the
		' flag is set.
		FromSupplPayment = False
	End Sub
	''' <summary>
	''' Finds one purchase bill by UID and sends it to the reader for its bill type. There is no
	''' time-billing branch, unlike the sales version. XSourceUID is ByRef, so it ends as the UID of
	''' the last bill read.
	''' </summary>
	Private Sub ReadPurchaseInvoice(ByRef XSourceUID As String)
		' Get Purchase Bills
		Dim BillService As New MYOB.AccountRight.SDK.Services.Purchase.BillService(APIConfig, Nothing, APITokens)

		Dim Bills As New Collection
		Dim Bill As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.Bill
		Try
			sX = "?$filter=UID eq guid'" + XSourceUID + "'"

			' Get the first page of Bills
			Dim BillPage = BillService.GetRange(APIDataFile, sX, APICredentials)

			' Add the First Page of Bills to the collection
			For Each Bill In BillPage.Items
				Bills.Add(Bill)
			Next Bill

			' Keep going until we don't have any more pages
			Do Until BillPage.NextPageLink Is Nothing

				' Get the next page of Bills
				BillPage = BillService.GetRange(APIDataFile, BillPage.NextPageLink.Query, APICredentials)

				' Add this subsequent page of Bills to the collection
				For Each Bill In BillPage.Items
					Bills.Add(Bill)
				Next Bill
			Loop
		Catch ex As Exception
			' Unlike the other readers, a failed read here shows the SDK error to the user and
			' closes ReadingDBase before returning.
			sX = "Error while reading Purchase Bills: " & vbCrLf
			sX += InterpretMYOBException(ex)
			MessageBox.Show(sX, "An Error has occured ")

			Okay = False
			ReadingDBase.Close()
			Return
		End Try


		For Each Bill In Bills
			XSourceUID = Bill.UID.ToString
			sX = Bill.Number

			If Bill.BillType.ToString = "Service" Then sXInvTypeID = "S"
			If Bill.BillType.ToString = "Item" Then sXInvTypeID = "I"
			If Bill.BillType.ToString = "Professional" Then sXInvTypeID = "P"
			If Bill.BillType.ToString = "Miscellaneous" Then sXInvTypeID = "M"
			If sXInvTypeID = "S" Then
				' Get Service Invoices
				ReadPurchServiceInvoices(XSourceUID)
			End If

			If sXInvTypeID = "I" Then
				' Get Item Invoices
				ReadPurchItemInvoices(XSourceUID)
			End If

			If sXInvTypeID = "P" Then
				' Get Professional Invoices
				ReadPurchProfessionalInvoices(XSourceUID)
			End If

			If sXInvTypeID = "M" Then
				' Get Miscellaneous Invoices
				ReadPurchMiscellaneousInvoices(XSourceUID)
			End If
		Next Bill
	End Sub
	''' <summary>
	''' Writes two lines per money transfer: one for the source account and one for the destination
	''' account, each carrying the full amount and no GST. Accrual mode reads every transfer in the
	''' date window, and cash mode reads only the transfer whose UID is already in XSourceUID.
	''' Nothing is done for GST reports.
	''' </summary>
	Private Sub ReadTransferMoney()
		If GSTReport = True Then Exit Sub
		' Get Transfer Money
		Dim TransferMoneyTxnService As New MYOB.AccountRight.SDK.Services.Banking.TransferMoneyTxnService(APIConfig, Nothing, APITokens)

		Dim BankTransactions As New Collection

		Dim BankTransaction As New MYOB.AccountRight.SDK.Contracts.Version2.Banking.TransferMoneyTxn
		Try
			If CashBasis <> True Then
				sX = "?$filter=Date gt datetime'" + sAPIFromDateLessOne + "' and Date lt datetime'" + sAPIToDatePlusOne + "'"
			Else
				sX = "?$filter=UID eq guid'" + XSourceUID + "'"
			End If

			' Get the first page of Transfers
			Dim BankTransactionPage = TransferMoneyTxnService.GetRange(APIDataFile, sX, APICredentials)

			' Add the First Page of Transfers to the collection
			For Each BankTransaction In BankTransactionPage.Items
				BankTransactions.Add(BankTransaction)
			Next BankTransaction

			' Keep going until we don't have any more pages
			Do Until BankTransactionPage.NextPageLink Is Nothing

				' Get the next page of Transfers
				BankTransactionPage = TransferMoneyTxnService.GetRange(APIDataFile, BankTransactionPage.NextPageLink.Query, APICredentials)

				' Add this subsequent page of Transfers to the collection
				For Each BankTransaction In BankTransactionPage.Items
					BankTransactions.Add(BankTransaction)
				Next BankTransaction
			Loop
			Progress.Text = "Reading Transfer Money"
		Catch ex As Exception
			Okay = False
			Return
		End Try

		For Each BankTransaction In BankTransactions

			sXSrce = "TFR"

			sCardUID = ""

			sXDate = Left(BankTransaction.Date, 10)
			sCashDate = sXDate

			sXRef = BankTransaction.TransferNumber

			sXDescr = BankTransaction.Memo
			sXMemo = sXDescr

			GSTAccount = 0
			LastSourceUID = ""
			If CashBasis <> True Then XSourceUID = BankTransaction.UID.ToString()

			' The tax accumulators are reset for each transfer, sized to the number of linked tax
			' codes.
			ReDim TranTaxAmt(TotLinkedTaxSub)
			ReDim TranTaxAmtForeign(TotLinkedTaxSub)

			sTrnMemo = BankTransaction.Memo

			' Under cash basis sX keeps the caller's UID, while sCrtUID is always the transfer's
			' own UID.
			sX = XSourceUID
			sCrtUID = BankTransaction.UID.ToString
			XExchRate = 1
			XSpentID = 0

			sCrtAcCode = BankTransaction.FromAccount.DisplayID
			sCrtJobCode = ""
			sCrtJobUID = ""

			XTrnAmt = BankTransaction.Amount
			XGSTAmt = 0
			UpdateInvoiceLine()

			sCrtAcCode = BankTransaction.ToAccount.DisplayID
			sCrtJobCode = ""
			XTrnAmt = BankTransaction.Amount
			XGSTAmt = 0
			UpdateInvoiceLine()
		Next BankTransaction
	End Sub
	''' <summary>
	''' Flags the current account (sCrtAcUID) as a GST account when it matches any linked GST paid
	''' or collected account. Tax codes are loaded once if needed, and the tables are scanned from
	''' index 1, so slot 0 is never checked.
	''' </summary>
	Private Sub CheckGSTAccount()
		GSTAccount = 0
		If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
		For I = 1 To TotLinkedTaxSub
			If LinkedGSTPaidAcCode(I) = sCrtAcUID Then GSTAccount = True
			If LinkedGSTCollectedAcCode(I) = sCrtAcUID Then GSTAccount = True
		Next I
	End Sub
	''' <summary>
	''' Returns, through the ByRef arguments, the collected and paid accounts linked to the given
	''' tax code. If several entries match, the last one wins; if none match, the arguments are left
	''' unchanged.
	''' </summary>
	Private Sub FindGSTAccountCode(ByRef sCrtTaxCode As String, ByRef sCollectedCode As String, ByRef sPaidCode As String)
		If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
		For I = 1 To TotLinkedTaxSub
			If LinkedGSTCode(I) = sCrtTaxCode Then
				sCollectedCode = LinkedGSTCollectedAcCode(I)
				sPaidCode = LinkedGSTPaidAcCode(I)
			End If
		Next I
	End Sub
End Module
