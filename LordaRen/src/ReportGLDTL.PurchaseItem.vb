Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Filter
Imports MYOB.AccountRight.SDK.Services.Sort


Partial Module ReportGLDTL
    Private Sub API_PurchaseItem()
        Dim itemsResult As PagedCollection(Of ItemBill)
        Dim itemsService As ItemBillService
        itemsService = New ItemBillService(APIConfig, Nothing, APITokens)
        Dim DTFBuild As String                  'Used to build Date strings
        Dim coll As New Collection()            'ReadRange command puts records into here
        Dim itemt As New ItemBill

        Try

            ' The range is half-open: "lt" the day after the end date includes every time on the
            ' last day without counting the next day.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            itemsResult = itemsService.GetRange(APIDataFile, sX, APICredentials)

            For Each itemt In itemsResult.Items
                coll.Add(itemt)
            Next itemt

            ' Every page is fetched before any bill is posted, so an error on a later page
            ' discards the whole read.
            While itemsResult.NextPageLink IsNot Nothing
                itemsResult = itemsService.GetRange(APIDataFile, itemsResult.NextPageLink.Query, APICredentials)
                For Each itemt In itemsResult.Items
                    coll.Add(itemt)
                Next itemt
            End While

            Progress.Text = "Reading Item Purchases"

        Catch ex As Exception
            ' Any failure during the fetch, including on a later page, ends the step with Okay
            ' False and shows the cause.
            GLD_ShowReadError("Item Purchases", ex)
            Okay = False
            Exit Sub
        End Try

        For Each IT As ItemBill In coll
            ' Okay is reset for each bill, so a bill excluded by a filter does not exclude the
            ' next one.
            Okay = True
            sTrnSrce = "PJ"
            sTrnDate = Left(IT.Date, 10)
            sTrnRef = IT.Number
            sTrnMemo = IT.JournalMemo
            sTrnCardName = IT.Supplier.Name

            sCategoryCode = ""
            If sJobCatFlag = "C" Or GSTReport Then                  'Category name required (for GST report)?
                Try
                    sCategoryCode = IT.Category.DisplayID
                Catch
                End Try
            End If
            ' Only bills with a blank category are kept. The category is read only when
            ' sJobCatFlag is "C" or for the GST report, so otherwise every bill counts as blank.
            If RptNo = "GLCAT" Then
                If sCategoryCode = "" Then
                    BlankCategory = -1
                Else
                    Continue For
                End If
            End If

            If RptNo = "GLDSC" Then         'Searching for text in item line memo?
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then   'Found target in Invoice memo?
                    SearchTargetFound = -1                          '-1 = Target was found somewhere
                    FoundInMemo = -1                                '-1 = Target found in Invoice memo
                Else
                    ' This is not final. A match in any line description sets Okay back to True
                    ' below.
                    Okay = False                                    'Haven't found Search Target yet
                End If
            End If


            Try
                ' A bill with no readable Lines collection is skipped entirely.
                N = IT.Lines.Count
            Catch ex As Exception
                Continue For
            End Try

            ' GstLinked is declared inside the bill loop, so tax totals start at zero for each
            ' bill. Slots 1 to TotLinkedTaxSub are used.
            Dim GstLinked(TotLinkedTaxSub) As Decimal          'Linked GST account totals

            'Read each detail line for this item invoice
            ReDim TrnInclValue(Math.Max(200, IT.Lines.Count - 1))
            ' These arrays are sized for line indexes 0 to 200, or to the last line index if
            ' the bill has more lines.
            ReDim TrnExclValue(Math.Max(200, IT.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, IT.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, IT.Lines.Count - 1))

            ' The first pass fills the inclusive and exclusive values for every line. The posting
            ' pass below reads them by the same line index.
            For LineNbr = 0 To IT.Lines.Count - 1
                TrnTotal4Digs = IT.Lines(LineNbr).Total
                If IT.IsTaxInclusive Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try
                    sCrtTaxCode = IT.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr

            'loop number one through the Bill, posting debits and credits to linked accounts
            'also accumulating total debits for each linked tax code
            For LineNbr = 0 To IT.Lines.Count - 1
                'PostGST_Account purchase -----------------------------------------------------
                Try
                    ' Lines without an item, and lines with a zero total, post nothing and add no
                    ' tax.
                    sCrtItemUID = IT.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                If IT.Lines(LineNbr).Total = 0 Then Continue For
                XLineNbr = LineNbr
                XThisAcID = 0               'purchases
                TrnTotal = IT.Lines(LineNbr).Total                  'TrnTotal is the line total
                TrnInclAmt = TrnInclValue(LineNbr)                  'TrnInclAmt = line value inclusive of tax
                TrnExclAmt = TrnExclValue(LineNbr)                  'TrnExclAmt = line value exclusive of tax
                ReadLineTaxCode(IT.Lines(LineNbr))
                ' For example, 110.00 inclusive and 100.00 exclusive gives 10.00 tax.
                XGSTAmt = TrnInclAmt - TrnExclAmt                   'XGSTAmt = amount of tax in the line
                DebitEntry = -1
                CreditEntry = 0

                Try                                 'Line Job Code
                    sCrtJobCode = UCase(IT.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try

                If RptNo = "GLJOB" Then         'Job code specified?
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    If Not BlankJob Then Okay = False Else Okay = True
                End If

                sTrnLineMemo = IT.Lines(LineNbr).Description
                If RptNo = "GLDSC" Then         'Searching for Transaction Descriptions?
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then   'Found target in line memo?
                        SearchTargetFound = -1                              '-1 = Target was found somewhere
                        Okay = True                                         'Matching record found
                    Else        'Target not found
                        If Not FoundInMemo Then Okay = False                'Not found in Invoice memo either
                    End If
                End If
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                If Okay = True Then             'if Account Link off deny further processing 'v1.5.9'
                    If sXBought = "Y" And sInventoryAcCode = "" Then
                        'Purchased item and no inventory account, use Expense Account 
                        GotTrn = -1
                        DebitEntry = -1
                        CreditEntry = 0
                        CommonLineUpdate()
                    End If
                    'Purchased item - Post to inventory account, if any
                    If sInventoryAcCode <> "" Then
                        sCrtAcCode = sInventoryAcCode
                        ' The inventory account gets only the exclusive amount. The tax part goes
                        ' to the linked GST account.
                        TrnInclAmt = TrnExclAmt
                        TrnExclAmt = TrnExclAmt
                        DebitEntry = -1
                        CreditEntry = 0
                        CommonLineUpdate()
                    End If
                End If
                sLastAcCode = sCrtAcCode
                ' Tax is added under the first linked code that matches. A code with no match adds
                ' nothing. This runs whether or not Okay is set.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        GstLinked(I) = GstLinked(I) + XGSTAmt
                        Exit For
                    End If
                Next I
                'End PostGST_Account purchase -------------------------------------------------
            Next LineNbr

            'Create debit entry for GST
            DebitEntry = -1
            CreditEntry = 0
            ' All tax is posted as one debit per bill, after every line has been processed.
            API_PostGST_Account("P", GstLinked)

            TrnTotal = IT.Freight.Value            'Create a detail line and let commonlineupdate
            If TrnTotal = 0 Then
            Else        'sort out the totals
                Try                     'Freight Tax Code
                    sCrtTaxCode = IT.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    ' If the tax lookup fails, the freight is treated as having no tax, so the
                    ' inclusive and exclusive amounts are equal.
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                If IT.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    ' At a rate of 10, inclusive freight of 110.00 gives 110 / 110 * 100 = 100.00
                    ' exclusive.
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                sCrtAcCode = CompanyInfo.LinkedPayablesFreightAcCode
                ' Tax is taken from the already rounded amounts, so the exclusive amount plus the
                ' tax equals the inclusive amount.
                XGSTAmt = TrnInclAmt - TrnExclAmt               'XGSTAmt = amount of tax in the line
                Roundup(XGSTAmt, 2)
                sCrtJobCode = ""
                sCrtItemUID = ""
                DebitEntry = -1
                CreditEntry = 0
                GotTrn = -1
                If RptNo <> "GLDSC" Or FoundInMemo Then CommonLineUpdate()
                'End PostFreight_Account purchase
            End If


            'End of creating freight Account entries if freight was charged for this stock item
            sCrtAcCode = CompanyInfo.LinkedPayablesAcCode

            'Save current account total, then add Bill total into it -----------------
            'Save (creditor) account total in AmountSaved and add Bill total into it
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub) 'Binary searching subroutine

            ' If the payables account is not in AcCode, no credit is posted for this bill.
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                ' Payables carry the full bill total including tax, so both amounts are the same.
                TrnInclAmt = IT.TotalAmount     'TrnInclAmt = Bill amount including tax
                TrnExclAmt = IT.TotalAmount     'TrnExclAmt = Bill amount after removing tax
                sCrtJobCode = ""                'No Job Code for creditor (Creditor account) entries
                CreditEntry = -1                'CreditEntry is set to -1 for an Account credit increase
                DebitEntry = 0
                GotTrn = -1
                CommonLineUpdate()
                'End PostPayables_Account                       'for Purchase (credit & debit)
            End If
        Next IT
    End Sub

End Module
