' Fetches miscellaneous sale invoices from an AccountRight data file through the MYOB SDK and
' copies each qualifying transaction line into the shared invoice arrays. It fetches either one
' invoice by UID or every invoice in the date window. All result pages are gathered into one
' collection before any filtering by status, customer, selection and salesperson. For each kept
' invoice, freight is split into inclusive and exclusive amounts, and GLD_GetValuesForThisLine
' fills the DataTransfer per-line arrays. A second pass then sends each nonzero line whose type
' starts with "T" to Dt_UpdateInvceArrays. Counters, flags, the progress form and the tax rate are
' module-level state shared with other routines.
Option Explicit On
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Partial Module ODBCRoutines
    ''' <summary>
    ''' The ByRef header parameters act as outputs and end up holding the values of the last invoice
    ''' that passed the filters. CustSub is recomputed only when CustLoadedByID is set, so otherwise
    ''' the caller's value decides the customer check.
    ''' </summary>
    Sub ReadAPI_Miscellaneous_Sales_Invoices(ByRef SalesBySource As Boolean, ByRef SalesByDate As Boolean, ByRef sSaleUID As String,
                                           ByRef sInvoiceType As String,
                                           ByRef sInvoiceStatus As String, ByRef XSaleID As Integer, ByRef XExchRate As Decimal,
                                           ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String,
                                           ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String,
                                           ByRef sXSalesPerson As String, ByRef XBalance As Decimal)
        Dim XInvoices As PagedCollection(Of MiscellaneousInvoice)
        Dim MiscSalesService As New MiscellaneousInvoiceService(APIConfig, Nothing, APITokens)

        Dim ViewCollection As New Collection
        Dim XOneInvoice As New MiscellaneousInvoice
        Try
            If SalesBySource Then
                ' With SalesBySource the filter matches a single invoice by UID. Otherwise it
                ' selects a date range whose upper bound is exclusive and set to the day after the
                ' end date, so the whole last day is included.
                sX = "?$filter=UID eq guid'" & sSaleUID & "'"
            Else
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            End If
            XInvoices = MiscSalesService.GetRange(APIDataFile, sX, APICredentials)
            For Each XOneInvoice In XInvoices.Items
                ViewCollection.Add(XOneInvoice)
            Next
            ' A non-null NextPageLink means more pages remain. Its query is fed back to GetRange
            ' until every page has been added to ViewCollection.
            While XInvoices.NextPageLink IsNot Nothing
                XInvoices = MiscSalesService.GetRange(APIDataFile, XInvoices.NextPageLink.Query, APICredentials)
                For Each XOneInvoice In XInvoices.Items
                    ViewCollection.Add(XOneInvoice)
                Next
            End While
        Catch ex As Exception
            ' Any retrieval failure is reported as no invoices found. Okay is set False and the
            ' routine leaves before the progress form or arrays are touched.
            sX = "No Miscellaneous Sales Invoices found"
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            Exit Sub
        End Try
        RecCount = 0
        ReadingDBase.Close()
        For Each XOneInvoice In ViewCollection
            ' The progress bar is set up once, on the first record, and only in by-date mode. A
            ' single-invoice lookup shows no progress form.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ViewCollection.Count
                Progress.Text = "Reading Miscellaneous Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            ' Invoices without a line collection are skipped, but still reach NextSale and are
            ' counted.
            If XOneInvoice.Lines Is Nothing Then
                GoTo NextSale
            End If
            ' Any status other than these three leaves sCrtStatus holding the previous invoice's
            ' value.
            If XOneInvoice.Status.ToString = "Open" Then sCrtStatus = "O"
            If XOneInvoice.Status.ToString = "Closed" Then sCrtStatus = "C"
            If XOneInvoice.Status.ToString = "Credit" Then sCrtStatus = "CR"
            ' Closed invoices are dropped unless IncludeClosedInvoices is nonzero, and
            ' ClosedSalesOnlyITS keeps only closed ones.
            If sCrtStatus = "C" And IncludeClosedInvoices = 0 Then GoTo NextSale
            If sCrtStatus <> "C" And ClosedSalesOnlyITS Then GoTo NextSale
            sCardUID = XOneInvoice.Customer.UID.ToString
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            ' A customer index above zero counts as found. Zero or below rejects the invoice, as
            ' do a mismatch with SelectedCardUID or an unselected entry in DT_SelectedItem.
            If CustSub > 0 Then
                If SelectedCardUID <> "" Then
                    If sCardUID <> SelectedCardUID Then
                        Okay = False
                    End If
                End If
                If UseSelectionArray Then
                    If DT_SelectedItem(CustSub) = False Then
                        Okay = False
                    End If
                End If
            Else
                Okay = False
            End If
            If Not Okay Then
                GoTo NextSale
            End If
            Try
                ' An invoice with no salesperson throws here. The catch blanks both the name and
                ' the UID, and IncludeNoSP then decides whether it is kept.
                sCrtSalesPersonUID = XOneInvoice.Salesperson.UID.ToString
                SPSub = BinarySearch(EmplCardUID, sCrtSalesPersonUID, TotEmplSub)
                sXSalesPerson = EmplName(SPSub)
            Catch ex As Exception
                sXSalesPerson = ""
                sCrtSalesPersonUID = ""
            End Try
            If sCrtSalesPersonUID = "" And Not IncludeNoSP Then
                Okay = False
            End If
            sShipCust = ""
            sShipVia = ""
            If Not Okay Then GoTo NextSale
            ' Keeps the first ten characters of the date converted to text.
            sXDate = Left(XOneInvoice.Date, 10)
            sSaleUID = XOneInvoice.UID.ToString
            sXPONbr = XOneInvoice.CustomerPurchaseOrderNumber
            sXInvNo = XOneInvoice.Number
            Try
                ' PromisedDate is nullable, and reading Value when it is empty throws, which
                ' leaves an empty string.
                sXPrmDate = XOneInvoice.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            sXComment = XOneInvoice.Comment
            sXMemo = XOneInvoice.JournalMemo
            For I = 1 To Len(sXInvNo)

            Next I
            sCrtUID = ""
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            XBalance = XOneInvoice.BalanceDueAmount
            TotV = XOneInvoice.TotalAmount
            XTotalLines = XOneInvoice.TotalAmount - XOneInvoice.TotalTax
            XTotalTax = XOneInvoice.TotalTax
            sXItemCode = ""
            sXItemName = ""
            ItemSub = 0
            XPrice = 0
            XQty = 0
            XCOS = 0
            Try
                ' The freight tax rate comes from FreightTaxCode, and a missing code gives a rate
                ' of 0.
                sCrtTaxCode = XOneInvoice.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = ""
                XTaxRate = 0
            End Try
            TotV = XOneInvoice.Freight
            ' For example, with a rate of 10, inclusive freight of 110 gives 110 / 110 * 100 = 100
            ' exclusive. Exclusive freight of 100 gives 100 * 110 / 100 = 110 inclusive. Both
            ' values are then rounded to two places.
            If XOneInvoice.IsTaxInclusive Then
                FreightInclAmt = XOneInvoice.Freight
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = XOneInvoice.Freight
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt
            ForeignCode = ""
            ForeignBalanceDue = 0
            ForeignTotal = 0
            ForeignFreight = 0
            ForeignTax = 0
            Dim LinkedTaxValue(TotLinkedTaxSub) As Decimal
            ' These arrays are re-created for each invoice, indexed 0 to 200 by line number, so no
            ' values carry over from the previous invoice.
            DataTransfer.TrnInclValue = New Decimal(200) {}
            DataTransfer.TrnExclValue = New Decimal(200) {}
            DataTransfer.TrnGSTValue = New Decimal(200) {}
            DataTransfer.TrnLineVal = New Double(10, 200) {}
            ' The first pass covers every line, zero ones included, so the array slots stay
            ' aligned with LineNbr when the second pass reads them back.
            For LineNbr = 0 To XOneInvoice.Lines.Count - 1
                DataTransfer.TrnTotal4Digs = CDbl(XOneInvoice.Lines(LineNbr).Total)
                If XOneInvoice.IsTaxInclusive Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try
                    sCrtTaxCode = XOneInvoice.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, DataTransfer.TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next
            For LineNbr = 0 To XOneInvoice.Lines.Count - 1
                If XOneInvoice.Lines(LineNbr).Total = 0 Then
                    Continue For
                End If
                ' Only lines whose type name begins with "T" produce output rows.
                If Left(XOneInvoice.Lines(LineNbr).Type.ToString, 1) <> "T" Then
                    Continue For
                End If
                sXDescr = XOneInvoice.Lines(LineNbr).Description
                Try
                    sXJobNbr = XOneInvoice.Lines(LineNbr).Job.Number
                Catch ex As Exception
                    sXJobNbr = ""
                End Try
                XAccID = 0
                sXAcCode = XOneInvoice.Lines(LineNbr).Account.DisplayID
                sCrtLocnUID = ""
                XQty = 0
                XCOS = 0
                Try
                    sCrtTaxCode = XOneInvoice.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = XOneInvoice.Lines(LineNbr).Total
                TrnInclAmt = DataTransfer.TrnInclValue(LineNbr)
                TrnExclAmt = DataTransfer.TrnExclValue(LineNbr)
                ' GST is the difference of the values prepared in the first pass. For example, 55
                ' inclusive and 50 exclusive give 5.
                XGST = TrnInclAmt - TrnExclAmt
                ForeignCOS = 0
                ForeignUnitPrice = 0
                ForeignDiscount = 0
                ForeignLineTotal = 0
                ForeignInclAmt = 0
                ForeignExclAmt = 0
                ForeignFreight = 0
                ' Writes one array entry per qualifying line, carrying the invoice header values
                ' alongside the line's description, job, account and quantities.
                Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate,
                                     sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance,
                                     sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
            Next LineNbr
NextSale:
            ' Every invoice reaches this label, skipped or not, so RecCount and the progress bar
            ' end at ViewCollection.Count.
            RecCount = RecCount + 1
            If SalesByDate Then
                Progress.PBar.Value = RecCount
                Application.DoEvents()
            End If
        Next
        ' ProgressShowing is reset so a later routine can show the form again.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' This is set True whenever retrieval succeeded, even if no invoice passed the filters,
        ' and only the early exit leaves it unset.
        API_Misc_Sales_Read = True
    End Sub
End Module
