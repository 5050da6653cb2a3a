' Reads every item sale invoice in the report's date range from the accounting API, page by page,
' and turns each one into ledger postings for the general ledger detail report. The whole range is
' fetched into one collection before any posting, so a read failure stops the run with nothing
' posted. For each invoice, values are first worked out for all lines. Each item line is then
' credited to its income account, with optional cost-of-sales entries. Freight is credited
' separately, receivables are debited with the total, and the per-code tax tallies are posted
' last. Category, job and description filters decide which entries reach CommonLineUpdate.
Imports System.Drawing.Printing

Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.Odbc
Imports Microsoft.Office.Interop

Imports System.Math
Imports System.Net.Http
Imports System.Web.Script.Serialization

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale

Partial Module ReportGLDTL

    Private Sub API_SaleItem() 'Apr2026
        Dim InvPage As PagedCollection(Of ItemInvoice)
        Dim InvService As ItemInvoiceService

        Dim AllInvoices As Collection
        Dim PageInvoice, ThisInvoice As ItemInvoice

        InvService = New ItemInvoiceService(APIConfig, Nothing, APITokens)
        AllInvoices = New Collection
        ThisInvoice = New ItemInvoice

        Try
            ' The filter keeps invoices dated at or after the from date and before the day after
            ' the to date, so sales at any time on the last day are still included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "'" &
                     " and Date lt datetime'" & sAPIToDatePlusOne & "'"
            InvPage = InvService.GetRange(APIDataFile, sX, APICredentials)
            For Each PageInvoice In InvPage.Items
                AllInvoices.Add(PageInvoice)
            Next
            ' Each page's NextPageLink query is passed back as the filter for the next request,
            ' and the loop ends when a page has no next link.
            While InvPage.NextPageLink IsNot Nothing
                InvPage = InvService.GetRange(APIDataFile, InvPage.NextPageLink.Query, APICredentials)
                For Each PageInvoice In InvPage.Items
                    AllInvoices.Add(PageInvoice)
                Next
            End While
            Progress.Text = "Reading Item Sales"
        Catch Ex As Exception
            ' On failure no invoice is processed: Okay is cleared and ReadingDBase is closed
            ' before leaving.
            GLD_ShowReadError("Item Sales", Ex)
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        'Process valid data
        For Each ThisInvoice In AllInvoices
            Okay = True

            sTrnSrce = "SJ"
            ' Only the first 10 characters of the date are kept, which drops any time part.
            sTrnDate = Left(ThisInvoice.Date, 10)
            sTrnRef = ThisInvoice.Number
            sTrnMemo = ThisInvoice.JournalMemo
            sTrnCardName = ThisInvoice.Customer.Name
            sXStatus = ThisInvoice.Status.ToString

            N = RecCount
            sCategoryCode = ""
            ' The category is read only for category runs or GST reports, and a missing category
            ' leaves the code blank instead of stopping the invoice.
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    sCategoryCode = ThisInvoice.Category.DisplayID
                Catch ex2 As Exception
                End Try
            End If

            If RptNo = "GLCAT" Then
                ' For a category report only invoices without a category go on. With the API
                ' driver that means a blank code, which is always the case when the category was
                ' not read above; otherwise it means a zero XCostCentreID. Every other invoice
                ' skips straight to the next one.
                If (APIDriver And sCategoryCode = "") Or ((Not APIDriver) And XCostCentreID = 0) Then
                    BlankCategory = True
                Else
                    GoTo NxtInvc
                End If
            End If

            If RptNo = "GLDSC" Then
                FoundInMemo = False
                ' A memo match makes every line of the invoice eligible, along with its freight
                ' and receivable entries; without a memo match, each line must match on its own
                ' description.
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                Else
                    Okay = False
                End If
            End If

            If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
            ' TaxSub holds this invoice's tax total per linked tax code, indexed from 1 to
            ' TotLinkedTaxSub, and starts at zero for each invoice.
            Dim TaxSub As Decimal() = New Decimal(TotLinkedTaxSub) {}

            ' These arrays are recreated for each invoice and sized for line indexes 0 to 200. The
            ' second loop reads them by line index, so this first pass covers every line before
            ' anything is posted.
            TrnInclValue = New Decimal(200) {}
            TrnExclValue = New Decimal(200) {}
            TrnGSTValue = New Decimal(200) {}
            TrnLineVal = New Double(10, 200) {}

            For LineNbr = 0 To ThisInvoice.Lines.Count - 1
                TrnTotal4Digs = ThisInvoice.Lines(LineNbr).Total
                If ThisInvoice.IsTaxInclusive Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    ' A line with no tax code gets a blank code.
                    sCrtTaxCode = ThisInvoice.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next

            For LineNbr = 0 To ThisInvoice.Lines.Count - 1
                Try
                    ' Lines without an item throw here and are skipped, as are lines with a zero
                    ' total.
                    sCrtItemUID = ThisInvoice.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                If ThisInvoice.Lines(LineNbr).Total = 0 Then Continue For
                XLineNbr = LineNbr

                TrnTotal = ThisInvoice.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(ThisInvoice.Lines(LineNbr))
                ' The line's tax is the inclusive amount minus the exclusive amount, so 110 and
                ' 100 give 10; XGSTCopy keeps this figure for the tax tally at the end of the
                ' line.
                XGSTAmt = TrnInclAmt - TrnExclAmt
                XGSTCopy = XGSTAmt

                CreditEntry = True
                DebitEntry = False

                ' Sales are credited to the item's income account.
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                sCrtAcCode = sIncomeAcCode
                XCOSAmt = ThisInvoice.Lines(LineNbr).CostOfGoodsSold
                Try
                    sCrtJobCode = UCase(ThisInvoice.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    Okay = BlankJob
                End If

                sTrnLineMemo = ThisInvoice.Lines(LineNbr).Description
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = True
                        Okay = True
                    Else
                        If Not FoundInMemo Then Okay = False
                    End If
                End If

                If Okay Then
                    GotTrn = True
                    CommonLineUpdate()

                    sLastAcCode = sCrtAcCode
                    ' When sXInventory is set, the cost of goods sold is posted twice at the same
                    ' amount: credited to the inventory account and debited to the expense
                    ' account.
                    If sXInventory <> "" Then
                        sCrtAcCode = sInventoryAcCode
                        TrnInclAmt = XCOSAmt
                        TrnExclAmt = XCOSAmt
                        DebitEntry = False
                        CreditEntry = True
                        CommonLineUpdate()
                        DebitEntry = True
                        CreditEntry = False
                        TrnExclAmt = XCOSAmt
                        sCrtAcCode = sExpenseAcCode
                        CommonLineUpdate()
                    End If
                End If

                If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
                ' The line's tax is added to the first linked tax slot whose code matches, and an
                ' unmatched or blank code adds nothing. This runs even when the line was filtered
                ' out of posting.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        TaxSub(I) = TaxSub(I) + XGSTCopy
                        Exit For
                    End If
                Next
            Next

            TrnTotal = ThisInvoice.Freight
            ' Freight is posted only when it is non-zero, and it bypasses the category and job
            ' filters; a description search posts it only on a memo match.
            If TrnTotal <> 0 Then GoTo 10
            GoTo 20
10:
            Try
                sCrtTaxCode = ThisInvoice.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try

            ' At a rate of 10, inclusive freight of 11.00 gives 11 / 110 * 100 = 10.00 exclusive
            ' and 1.00 tax, while exclusive freight of 10.00 gives 11.00 inclusive.
            If ThisInvoice.IsTaxInclusive Then
                TrnInclAmt = TrnTotal
                TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
            Else
                TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                TrnExclAmt = TrnTotal
            End If
            Roundup(TrnInclAmt, 2)
            Roundup(TrnExclAmt, 2)

            sCrtAcCode = CompanyInfo.LinkedReceivablesFreightAcCode
            XGSTAmt = TrnInclAmt - TrnExclAmt
            Roundup(XGSTAmt, 2)
            ' Freight carries no job or item, so the values left over from the last line are
            ' cleared.
            sCrtJobCode = ""
            sCrtItemUID = ""
            DebitEntry = False
            CreditEntry = True
            GotTrn = True
            If RptNo <> "GLDSC" Or FoundInMemo Then CommonLineUpdate()

20:
            If Not LinkedAccountsRead Then ReadLinkedAccounts()
            sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
            ' AcSub greater than zero means the linked receivables account was found in AcCode,
            ' and the receivable entry then takes that account's tax code.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                ' The receivable is debited with the invoice total, which is used as both the
                ' inclusive and the exclusive amount.
                TrnInclAmt = ThisInvoice.TotalAmount
                TrnExclAmt = ThisInvoice.TotalAmount
                sCrtJobCode = ""
                DebitEntry = True
                CreditEntry = False
                GotTrn = True
                CommonLineUpdate()
            End If
            CreditEntry = True
            DebitEntry = False
            ' Tax tallies are posted as credits after all the invoice's other entries.
            API_PostGST_Account("C", TaxSub) 'Jun2025

NxtInvc:
        Next
    End Sub

    ' Shows why a read failed: what was being read and the interpreted API error, the message
    ' kept in sX.
    Private Sub GLD_ShowReadError(sWhat As String, ex As Exception)
        sX = "Error while reading " & sWhat & ": " & vbCrLf
        sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
        MessageBox.Show(sX, "An Error has occured ")
    End Sub

End Module
