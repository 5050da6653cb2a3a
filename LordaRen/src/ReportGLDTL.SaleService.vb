' Reads service sale invoices dated within the report range from the AccountRight API, following
' page links until none remain, and turns each invoice into ledger entries for the detail report.
' Each invoice gets two passes over its lines: the first splits every line total into inclusive,
' exclusive and tax values, and the second posts each non-zero line as a credit. Freight is then
' credited to the linked freight account and the invoice total is debited to receivables. Tax
' gathered per linked tax code is posted last. Module-level flags such as RptNo, Okay and
' FoundInMemo carry filter results between steps, and CommonLineUpdate posts whatever values were
' set just before it is called.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Query
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.General
Partial Module ReportGLDTL
	
	Private Sub API_SaleService()
		
		Dim MySalesServiceInvService As MYOB.AccountRight.SDK.Services.Sale.ServiceInvoiceService
		Dim MySalePagedCollection As PagedCollection(Of Sale.ServiceInvoice)
		Dim MySalesServiceInv As Sale.ServiceInvoice
		Dim MySaleColl As Collection
		
		MySalesServiceInvService = New MYOB.AccountRight.SDK.Services.Sale.ServiceInvoiceService(APIConfig, Nothing, APITokens)
		
		MySaleColl = New Collection
		
		MySalesServiceInv = New Sale.ServiceInvoice
		
		Try
			
			' The upper bound is exclusive and uses the day after the end date, so sales on the
			' final day are still included.
			sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
			
			MySalePagedCollection = MySalesServiceInvService.GetRange(APIDataFile, sX, APICredentials, Nothing)
			
			For Each MySalesServiceInv In MySalePagedCollection.Items
				
				MySaleColl.Add(MySalesServiceInv)
				
			Next 
			
			' Each later page is fetched with the query from the previous page's next link, so
			' every matching invoice is collected before any is processed.
			Do While Not (MySalePagedCollection.NextPageLink Is Nothing)
				
				MySalePagedCollection = MySalesServiceInvService.GetRange(APIDataFile, MySalePagedCollection.NextPageLink.Query, APICredentials, Nothing)
				
				For Each MySalesServiceInv In MySalePagedCollection.Items
					
					MySaleColl.Add(MySalesServiceInv)
					
				Next 
				
			Loop 
			
			Progress.Text = "Reading Service Sales"
			
		Catch Excep As Exception
			
			' On any read failure no invoices are processed, and Okay is left False for the
			' caller.
			GLD_ShowReadError("Service Sales", Excep)
			
			Okay = False
			
			Exit Sub
			
		End Try
		
		For Each MySalesServiceInv In MySaleColl
			
			' Okay is reset for each invoice because earlier filter checks may have cleared it.
			Okay = True
			
			sTrnSrce = "SJ"
			
			sTrnDate = Left(MySalesServiceInv.Date, 10)
			
			sTrnRef = MySalesServiceInv.Number
			sTrnMemo = MySalesServiceInv.JournalMemo
			sTrnCardName = MySalesServiceInv.Customer.Name
			
			sCategoryCode = ""
			
			If sJobCatFlag = "C" Or GSTReport Then
				
				Try
					
					' A missing category makes this property access throw, and the code then stays
					' blank.
					sCategoryCode = MySalesServiceInv.Category.DisplayID
					
				Catch
				End Try
				
			End If
			
			If RptNo = "GLCAT" Then
				
				' Under GLCAT only invoices with no category (or no cost centre when not using the
				' API) are reported; all others jump to Skip140 and post nothing.
				If (APIDriver And sCategoryCode = "") Or ((Not APIDriver) And XCostCentreID = 0) Then
					
					BlankCategory = -1
					
				Else
					
					GoTo Skip140
					
				End If
				
			End If
			
			If RptNo = "GLDSC" Then
				
				FoundInMemo = CShort(0)
				
				' A memo match marks the whole invoice as found. Without one, Okay stays False
				' unless a line description matches later.
				If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
					
					SearchTargetFound = -1
					FoundInMemo = -1
					
				Else
					
					Okay = False
					
				End If
				
			End If
			
			' Holds tax totals per linked tax code at indexes 1 to TotLinkedTaxSub; index 0 is not
			' filled by this code.
			Dim GstValues(TotLinkedTaxSub) As Decimal
			
			' Sized for line indexes 0 to 200, or to the last line index if the invoice has more lines.
			ReDim TrnInclValue(Math.Max(200, MySalesServiceInv.Lines.Count - 1))
			ReDim TrnExclValue(Math.Max(200, MySalesServiceInv.Lines.Count - 1))
			ReDim TrnGSTValue(Math.Max(200, MySalesServiceInv.Lines.Count - 1))
			
			ReDim TrnLineVal(10, Math.Max(200, MySalesServiceInv.Lines.Count - 1))
			
			' This first pass fills TrnInclValue and TrnExclValue for every line, and the second
			' pass below reads them by the same index.
			For LineNbr = 0 To (MySalesServiceInv.Lines.Count - 1)
				
				TrnTotal4Digs = MySalesServiceInv.Lines(LineNbr).Total
				
				If MySalesServiceInv.IsTaxInclusive Then
					
					TotalIsInclusive = True
					
				Else
					
					TotalIsInclusive = False
					
				End If
				
				Try
					
					sCrtTaxCode = MySalesServiceInv.Lines(LineNbr).TaxCode.Code
					
				Catch excTax2 As Exception
					
					sCrtTaxCode = ""
					
				End Try
				
				GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
				
			Next LineNbr
			
			For LineNbr = 0 To (MySalesServiceInv.Lines.Count - 1)
				
				' Lines with a zero total, or with no account, are skipped, and their tax is not
				' added to GstValues.
				If MySalesServiceInv.Lines(LineNbr).Total = 0 Then Continue For
				
				XLineNbr = CShort(LineNbr)
				
				Try
					
					XThisAcUID = MySalesServiceInv.Lines(LineNbr).Account.UID.ToString
					
					sCrtAcCode = MySalesServiceInv.Lines(LineNbr).Account.DisplayID
					
				Catch exc As Exception
					
					Continue For
					
				End Try
				
				TrnInclAmt = TrnInclValue(LineNbr)
				TrnExclAmt = TrnExclValue(LineNbr)
				ReadLineTaxCode(MySalesServiceInv.Lines(LineNbr))
				
				XGSTAmt = TrnInclAmt - TrnExclAmt
				
				CreditEntry = True
				DebitEntry = False
				
				Try
					
					sCrtJobCode = UCase(MySalesServiceInv.Lines(LineNbr).Job.Number)
					
				Catch
					
					sCrtJobCode = ""
					
				End Try
				
				If RptNo = "GLJOB" Then
					
					GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
					
					' Under GLJOB a line is posted only when GLD_CheckJobCode has left BlankJob
					' set.
					If Not BlankJob Then Okay = False Else Okay = True
					
				End If
				
				sTrnLineMemo = MySalesServiceInv.Lines(LineNbr).Description
				
				If RptNo = "GLDSC" Then
					
					If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
						
						SearchTargetFound = -1
						Okay = True
						
					Else
						
						' A line with no match is still posted when the invoice memo matched.
						If Not FoundInMemo Then Okay = False
						
					End If
					
				End If
				
				If Okay Then
					
					GotTrn = -1
					CommonLineUpdate()
					
				End If
				
				sLastAcCode = sCrtAcCode
				
				' Line tax goes to the first linked code equal to the line's tax code; a tax code
				' with no match adds nothing.
				For I = 1 To TotLinkedTaxSub
					
					If LinkedGSTCode(I) = sCrtTaxCode Then
						
						GstValues(I) = GstValues(I) + XGSTAmt
						
						Exit For
						
					End If
					
				Next I
				
			Next LineNbr
			
			TrnTotal = MySalesServiceInv.Freight
			
			If TrnTotal <> 0 Then
				
				Try
					
					sCrtTaxCode = MySalesServiceInv.FreightTaxCode.Code
					
					GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
					
				Catch excTaxCode As Exception
					
					sCrtTaxCode = ""
					
					XTaxRate = 0
					
				End Try
				
				If MySalesServiceInv.IsTaxInclusive Then
					
					TrnInclAmt = TrnTotal
					
					' For example, inclusive freight of 110 at a rate of 10 gives an exclusive
					' amount of 100 and tax of 10, and exclusive freight of 100 gives an inclusive
					' amount of 110.
					TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
					
				Else
					
					TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
					
					TrnExclAmt = TrnTotal
					
				End If
				
				Call Roundup(TrnInclAmt, 2)
				
				Call Roundup(TrnExclAmt, 2)
				
				sCrtAcCode = CompanyInfo.LinkedReceivablesFreightAcCode
				
				XGSTAmt = TrnInclAmt - TrnExclAmt
				
				Call Roundup(XGSTAmt, 2)
				
				sCrtJobCode = ""
				sCrtItemUID = ""
				
				DebitEntry = CShort(0)
				CreditEntry = CShort(-1)
				
				GotTrn = CShort(-1)
				
				' Under GLDSC, freight is posted only when the memo matched; a match in a line
				' description does not count.
				If RptNo <> "GLDSC" Or FoundInMemo Then CommonLineUpdate()
				
			End If
			
			If Not LinkedAccountsRead Then ReadLinkedAccounts()
			
			sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
			
			AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
			
			' The receivables debit is posted only when the linked receivables code is found in
			' AcCode.
			If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
				
				TrnTaxCode = AcGSTCode(AcSub)
				
				' Inclusive and exclusive are both set to the invoice total, so this entry carries
				' no tax split.
				TrnInclAmt = MySalesServiceInv.TotalAmount
				
				TrnExclAmt = MySalesServiceInv.TotalAmount
				
				sCrtJobCode = ""
				
				DebitEntry = CShort(-1)
				CreditEntry = CShort(0)
				
				GotTrn = CShort(-1)
				
				CommonLineUpdate()
				
			End If
			
			CreditEntry = CShort(-1)
			
			DebitEntry = CShort(0)
			
			' Tax totals are posted as credits only after all of the invoice's lines have been
			' posted.
			API_PostGST_Account("C", GstValues)
			
' Jump target for invoices that GLCAT filters out.
Skip140: 
			
		Next MySalesServiceInv
		
	End Sub
	
End Module
