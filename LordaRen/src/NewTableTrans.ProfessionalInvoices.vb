' Reads professional sale invoices from the AccountRight API and posts each one as invoice lines,
' a receivables debit and per-tax-code tax credits. A filter, either a date window or a single
' invoice UID when CashBasis is set, selects the invoices. Every page is gathered into one
' collection before any posting starts. Each line works through shared module variables that are
' set just before UpdateInvoiceLine or API_PostGST_Account runs. Tax codes, and later linked
' accounts, are loaded on first need so the tax arrays and the receivables account exist before
' they are used.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports Newtonsoft.Json
Partial Module NewTableTrans


    Private Sub ReadSaleProfessionalInvoices(ByRef XSourceUID As String) 'Private
        Dim myDataFeed As New ProfessionalInvoiceService(APIConfig, Nothing, APITokens)
        Dim myDataPage As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of ProfessionalInvoice)
        Dim sMyData As New Collection
        Dim TranTaxAmt() As Decimal
        Try
            If Not CashBasis Then
                ' Both bounds use strict gt and lt comparisons.
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            Else
                ' In cash mode only the invoice whose UID the caller passed is fetched.
                sX = "?$filter=UID eq guid" & "'" & XSourceUID & "'"
            End If


            myDataPage = myDataFeed.GetRange(APIDataFile, sX, APICredentials)
            For Each item As ProfessionalInvoice In myDataPage.Items
                sMyData.Add(item)
            Next

            ' Pages are followed through NextPageLink until it runs out, so invoices on every page
            ' are collected.
            While myDataPage.NextPageLink IsNot Nothing
                myDataPage = myDataFeed.GetRange(APIDataFile, myDataPage.NextPageLink.Query, APICredentials)
                For Each item As ProfessionalInvoice In myDataPage.Items
                    sMyData.Add(item)
                Next
            End While
            Progress.Text = "Reading Professional Sales"
        Catch ex As Exception
            Okay = False
            Return
        End Try
        ' TotLinkedTaxSub must be known before the tax arrays are sized. The loops use indexes 1
        ' to TotLinkedTaxSub.
        If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
        ReDim TranTaxAmt(TotLinkedTaxSub)
        For Each PI As ProfessionalInvoice In sMyData
            ' When called from a customer payment, the caller's source, reference and date are
            ' kept.
            If Not FromCustPayment Then
                sXSrce = "SJP"
                sXRef = PI.Number
                sXDate = Left$(PI.Date, 10)
            End If
            sCardUID = PI.Customer.UID.ToString
            XTaxRMthd = "S"
            sXStatus = PI.Status.ToString
            GSTAccount = 0
            ' Resetting this per invoice means the receivables check at the end is decided again
            ' for each invoice.
            LastSourceUID = ""
            sXCatgyCode = ""

            ' A missing category raises an exception, which is treated as no category.
            Try
                sXCatgyCode = PI.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
            End Try
            ' With flag "C", invoices that have no category are skipped entirely.
            If sJobCatFlag = "C" And sXCatgyCode = "" Then Continue For
            If CashBasis Then
                sXDate = sCashDate : sXDatePaid = sCashDate
            Else
                XSourceUID = PI.UID.ToString
            End If
            sCrtItemUID = "" 'Item number
            TotalAmount = PI.TotalAmount

            XGSTTotal = 0 : XGSTTotalForeign = 0

            ' Tax accumulators restart for each invoice.
            ReDim TranTaxAmt(TotLinkedTaxSub)
            ReDim TranTaxAmtForeign(TotLinkedTaxSub)
            If PI.Lines Is Nothing Then Continue For
            For LineNbr = 0 To PI.Lines.Count - 1 '             For each detailed line in the record
                ' Zero-total lines are skipped, and only lines whose type name begins with "T" are
                ' posted.
                If PI.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then Continue For
                If Left$(PI.Lines.ElementAtOrDefault(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                XLineID = PI.Lines.ElementAtOrDefault(LineNbr).RowID
                sCrtAcUID = PI.Lines.ElementAtOrDefault(LineNbr).Account.UID.ToString
                CheckGSTAccount()
                Try
                    sCrtAcCode = PI.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                Catch ex As Exception
                    ' A line whose account code can't be read is skipped.
                    Continue For
                End Try

                sXDescr = PI.Lines.ElementAtOrDefault(LineNbr).Description
                sXMemo = sXDescr
                Try
                    sCrtJobCode = UCase(PI.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                Try
                    sCrtTaxCode = PI.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    ' With no tax code the rate is 0, so the inclusive and exclusive amounts match
                    ' and the GST is 0.
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = PI.Lines.ElementAtOrDefault(LineNbr).Total
                sCrtLD = Left$(sCrtAcCode, 1)
                ' Example at a rate of 10: an inclusive total of 110 gives 110/110*100 = 100
                ' exclusive and 10 GST. An exclusive total of 100 gives 110 inclusive.
                If PI.IsTaxInclusive Then
                    'Note we have to be careful with PI.IsTaxInclusive as it only comes from the first line of the Sale
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If

                ' Both amounts are rounded before subtracting, so GST is the difference of the
                ' rounded values.
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                XTrnAmt = TrnExclAmt : XAmt = XTrnAmt
                XGSTAmt = TrnInclAmt - TrnExclAmt
                XGSTCopy = XGSTAmt

                XGSTTotal = XGSTTotal + XGSTAmt
                sCreditDebit = ""
                UpdateInvoiceLine()

                ' Only the first linked code matching the line's tax code receives the GST, and
                ' that slot is flagged as found.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        TranTaxAmt(I) = TranTaxAmt(I) + XGSTAmt
                        TranTaxAmtForeign(I) = TranTaxAmtForeign(I) + XGSTAmtForeign
                        LinkedGSTFound(I) = -1
                        Exit For
                    End If
                Next I

            Next LineNbr

            ' Outside GST reports, the full invoice total is debited to receivables once. Each tax
            ' slot with a nonzero total is then credited through API_PostGST_Account.
            If LastSourceUID <> XSourceUID And Not GSTReport Then
                If Not LinkedAccountsRead Then ReadLinkedAccounts()
                sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
                XTrnAmt = TotalAmount
                XGSTAmt = 0
                sCrtJobCode = ""
                sCreditDebit = "D"
                UpdateInvoiceLine()
                LastSourceUID = XSourceUID
                For LinkedTaxSub = 1 To TotLinkedTaxSub
                    If TranTaxAmt(LinkedTaxSub) <> 0 Then
                        XGSTAmt = TranTaxAmt(LinkedTaxSub)
                        XGSTAmtForeign = TranTaxAmtForeign(LinkedTaxSub)
                        sCreditDebit = ""
                        API_PostGST_Account("C", TranTaxAmt)
                    End If
                Next LinkedTaxSub
            End If
        Next

    End Sub

End Module
