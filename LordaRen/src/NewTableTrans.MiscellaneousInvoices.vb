' Reads miscellaneous sale invoices through the AccountRight SDK and posts them as journal lines
' through shared module state. On accrual basis it reads every invoice dated within the reporting
' window; on cash basis it reads only the invoice with the passed UID. All pages are gathered into
' one collection first. Then each invoice's tax-type lines are split into tax-exclusive amount and
' tax, written with UpdateInvoiceLine, and summed per linked tax code. Each invoice then gets a
' receivables debit, and API_PostGST_Account is called for each non-zero tax bucket.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Transport
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Services.File
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ComponentModel.Com2Interop

Partial Module NewTableTrans

    ''' <summary>
    ''' XSourceUID is passed by reference. On cash basis it supplies the filter. Otherwise it is
    ''' overwritten with each invoice's UID, so the caller is left holding the last one processed.
    ''' </summary>
    Private Sub ReadSaleMiscellaneousInvoices(ByRef XSourceUID As String)

        Dim InvoiceCollection1 As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.MiscellaneousInvoice)
        Dim dataService1 As MiscellaneousInvoiceService = New MiscellaneousInvoiceService(APIConfig, Nothing, APITokens)

        Dim InvoiceCollection2 As New Collection
        Dim Invoice As New MiscellaneousInvoice
        Dim TaxAmt() As Decimal

        Try

            If Not CashBasis Then
                ' Both comparisons are strict, so the bounds sit one day outside the period to
                ' include both end dates.
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            Else
                sX = "?$filter=UID eq guid'" & XSourceUID & "'"
            End If

            InvoiceCollection1 = dataService1.GetRange(APIDataFile, sX, APICredentials)

            For Each Invoice In InvoiceCollection1.Items
                InvoiceCollection2.Add(Invoice)
            Next Invoice

            ' Follows NextPageLink until none remains, so every matching invoice is held in memory
            ' before posting starts.
            Do Until InvoiceCollection1.NextPageLink Is Nothing
                InvoiceCollection1 = dataService1.GetRange(APIDataFile, InvoiceCollection1.NextPageLink.Query, APICredentials)
                For Each Invoice In InvoiceCollection1.Items
                    InvoiceCollection2.Add(Invoice)
                Next Invoice
            Loop

            Progress.Text = "Reading Miscellaneous Sales"

        Catch ex As Exception
            ' Any API failure clears Okay and returns before anything is posted.
            Okay = False
            Exit Sub
        End Try

        ' Tax codes are loaded once on first need; TotLinkedTaxSub then sizes the per-code tax
        ' arrays below.
        If TaxCodesRead = False Then ReadTaxCodes(TotLinkedTaxSub)

        ReDim TaxAmt(TotLinkedTaxSub)
        For Each Invoice In InvoiceCollection2
            ' When called from a customer payment, the source, reference and date already set by
            ' the caller are kept.
            If FromCustPayment = False Then
                sXSrce = "SJM"
                sXRef = Invoice.Number

                sXDate = Left(Invoice.Date, 10)
            End If

            sCardUID = Invoice.Customer.UID.ToString()
            XTaxRMthd = "S"
            sXStatus = Invoice.Status.ToString()
            GSTAccount = 0
            LastSourceUID = ""
            If CashBasis Then
                sXDate = sCashDate
                sXDatePaid = sCashDate
            Else
                XSourceUID = Invoice.UID.ToString()
            End If

            sXCatgyCode = ""
            Try
                sXCatgyCode = Invoice.Category.DisplayID
            Catch
                sXCatgyCode = ""
            End Try

            ' With sJobCatFlag "C", an invoice without a category is skipped entirely.
            If sJobCatFlag = "C" And sXCatgyCode = "" Then Continue For

            sCrtItemUID = ""
            TotalAmount = Invoice.TotalAmount

            XGSTTotal = 0
            XGSTTotalForeign = 0
            ' Buckets are reset per invoice, so each invoice posts only its own tax.
            ReDim TaxAmt(TotLinkedTaxSub)
            ReDim TranTaxAmtForeign(TotLinkedTaxSub)
            If Invoice.Lines Is Nothing Then Continue For
            For LineNbr = 0 To Invoice.Lines.Count - 1
                If Invoice.Lines(LineNbr).Total = 0 Then Continue For
                ' Zero-total lines and lines whose type name does not start with "T" are not
                ' posted.
                If Left(Invoice.Lines(LineNbr).Type.ToString(), 1) <> "T" Then Continue For

                XLineID = Invoice.Lines(LineNbr).RowID

                sCrtAcUID = Invoice.Lines(LineNbr).Account.UID.ToString()
                CheckGSTAccount()

                Try
                    sCrtAcCode = Invoice.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    ' A line whose account has no DisplayID is dropped, though CheckGSTAccount has
                    ' already run for it.
                    Continue For
                End Try

                sXDescr = Invoice.Lines(LineNbr).Description
                sXMemo = sXDescr
                Try
                    sCrtJobCode = UCase(Invoice.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try

                Try
                    sCrtTaxCode = Invoice.Lines(LineNbr).TaxCode.Code
                    ' If the line has no tax code, the rate falls back to 0 and the line posts
                    ' with no tax.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                XTaxRMthd = "S"

                TrnTotal = Invoice.Lines(LineNbr).Total
                sCrtLD = Left(sCrtAcCode, 1)

                ' Example at rate 10: an inclusive total of 110 gives exclusive 110/110*100 = 100
                ' and tax 10. An exclusive total of 100 gives inclusive 110.
                If Invoice.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If

                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                XTrnAmt = TrnExclAmt
                XGSTAmt = TrnInclAmt - TrnExclAmt
                XGSTCopy = XGSTAmt
                XGSTTotal = XGSTTotal + XGSTAmt
                sCreditDebit = ""
                UpdateInvoiceLine()

                ' Tax goes to the first linked code matching the line's code. An unmatched code
                ' still adds to XGSTTotal but to no bucket.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        TaxAmt(I) = TaxAmt(I) + XGSTAmt
                        TranTaxAmtForeign(I) = TranTaxAmtForeign(I) + XGSTAmtForeign
                        LinkedGSTFound(I) = True
                        Exit For
                    End If
                Next
            Next LineNbr

            ' LastSourceUID is cleared per invoice, so the receivables entry is posted at most
            ' once per invoice and never in GST report mode.
            If LastSourceUID <> XSourceUID And GSTReport = False Then

                If Not LinkedAccountsRead Then ReadLinkedAccounts()

                sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode

                ' The debit is the invoice's full TotalAmount with no tax split, posted against
                ' the linked receivables account.
                XTrnAmt = TotalAmount
                XGSTAmt = 0
                sCrtJobCode = ""
                sCreditDebit = "D"
                UpdateInvoiceLine()

                LastSourceUID = XSourceUID

                For LinkedTaxSub = 1 To TotLinkedTaxSub
                    If TaxAmt(LinkedTaxSub) <> 0 Then
                        TaxAmt(LinkedTaxSub) = TaxAmt(LinkedTaxSub)
                        TranTaxAmtForeign(LinkedTaxSub) = TranTaxAmtForeign(LinkedTaxSub)
                        sCreditDebit = ""
                        API_PostGST_Account("C", TaxAmt)
                    End If
                Next
            End If
        Next Invoice

    End Sub
End Module
