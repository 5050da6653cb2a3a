' Reads sales invoices in a date range from the MYOB AccountRight API and folds every invoice
' whose type does not start with "I" into a set of parallel Itm arrays, one row per invoice type
' and customer. ITP_GetOtherTypes first pulls every page into one collection, then walks it with a
' progress bar, looking up the customer subscript and adding amounts into the matching row. The
' arrays are shared module state indexed from 1, with TotArySub as the used count and MaxArySub as
' the allocated bound. InitialiseITMArray reallocates them to that bound and clears them.
Partial Module ReportITP
    Private Sub ITP_GetOtherTypes()

        'GET THE SALES INVOICES
        RecCount = 0
        ' The wait form stays up while paging runs; it is closed on an error or when the first
        ' invoice is processed.
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..."
        ReadingDBase.Show()
        Dim Invoices As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)
        Dim InvoiceService As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim GotAllData As New Collection
        Dim Invoice As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
        Try
            ' The range is inclusive of the from date and exclusive of the day after the to date,
            ' so the whole final day is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            Invoices = InvoiceService.GetRange(APIDataFile, sX, APICredentials)
            For Each Invoice In Invoices.Items
                GotAllData.Add(Item:=Invoice)
            Next
            ' Each response carries a NextPageLink until the last page, and its query is reused as
            ' the next filter. Collecting all pages first gives the progress bar a known maximum.
            Do Until Invoices.NextPageLink Is Nothing
                Invoices = InvoiceService.GetRange(APIDataFile, Invoices.NextPageLink.Query, APICredentials)
                For Each Invoice In Invoices.Items
                    GotAllData.Add(Item:=Invoice)
                Next
            Loop
        Catch ex As Exception
            sX = "Error while reading Invoices: " + vbCrLf
            sX += InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            ' Okay = False tells the caller that the invoice read failed.
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each Invoice In GotAllData
            ' The progress bar is set up only on the first pass, after the total count is known.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = GotAllData.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Only the first letter of the invoice type is used, both for the skip test and as
            ' half of the row key.
            sCrtInvoiceType = Left(Invoice.InvoiceType.ToString, 1)
            If sCrtInvoiceType = "I" Then GoTo Bottom
            sCardUID = Invoice.Customer.UID.ToString
            CardSub = 0
            ' The customer subscript is found only when customers were loaded by ID; otherwise
            ' CardSub stays 0 and the invoice is skipped.
            If CustLoadedByID Then
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            If CardSub < 1 Then GoTo Bottom
            AcSub = 0
            sXDate = Left(Invoice.Date, 10)
            sXPONbr = Invoice.CustomerPurchaseOrderNumber
            sXInvNo = Invoice.Number
            sXComment = Invoice.Comment
            sXMemo = Invoice.JournalMemo
            sXSrce = "SJ"
            sXStatus = Invoice.Status.ToString
            JobSub = 0
            TotV = Invoice.TotalAmount
            ' Tax and freight reads that throw are counted as zero. For example, a total of 110
            ' with tax 10 and freight 5 gives XTotalLines 100 and AmtV 95.
            Try
                XTotalTax = Invoice.TotalTax
            Catch ex As Exception
                XTotalTax = 0.0
            End Try
            Try
                XFreight = Invoice.Freight
            Catch ex As Exception
                XFreight = 0.0
            End Try
            XTotalLines = TotV - XTotalTax
            AmtV = TotV - XTotalTax - XFreight
            ' Reading the foreign currency code throws when the invoice has none, and the catch
            ' then uses home-currency values: AUD or NZD by UserCountry, a rate of 1, and the
            ' local ex-tax, ex-freight amount.
            Try
                sCrtForeignCode = Invoice.ForeignCurrency.Code
                TotForeignV = CType(Invoice.TotalAmountForeign, Decimal)
                Try
                    XTotalTaxForeign = CType(Invoice.TotalTaxForeign, Decimal)
                Catch ex As Exception
                    XTotalTaxForeign = 0.0
                End Try
                Try
                    XFreightForeign = CType(Invoice.FreightForeign, Decimal)
                Catch ex As Exception
                    XFreightForeign = 0.0
                End Try
                ForeignExclAmt = TotForeignV - XTotalTaxForeign - XFreightForeign
            Catch ex As Exception
                XExchRate = 1.0
                If UserCountry = "AU" Then
                    sCrtForeignCode = "AUD"
                Else
                    sCrtForeignCode = "NZD"
                End If
                ForeignV = AmtV
                ForeignExclAmt = AmtV
            End Try
            ' A zero rate is replaced by 1.
            If XExchRate = 0.0 Then XExchRate = 1.0
            ' This is a linear search for an existing row with the same type letter and customer,
            ' so several invoices from one customer merge into one row.
            ITSub = 0
            For I = 1 To TotArySub
                If ItmInvoiceType(I) <> sCrtInvoiceType Then Continue For
                If ItmCustSub(I) <> CardSub Then Continue For
                ITSub = I
                Exit For
            Next
            If ITSub = 0 Then
                ' When the count passes the allocation, every array grows by 200 together, so the
                ' same index stays valid in each of them.
                TotArySub += 1
                If TotArySub > MaxArySub Then
                    MaxArySub += 200
                    ReDim Preserve ItmCustSub(MaxArySub)
                    ReDim Preserve ItmItemSub(MaxArySub)
                    ReDim Preserve ItmShipSub(MaxArySub)
                    ReDim Preserve ItmShipCustSub(MaxArySub)
                    ReDim Preserve ItmInvNo(MaxArySub)
                    ReDim Preserve ItmInvDate(MaxArySub)
                    ReDim Preserve ItmJob(MaxArySub)
                    ReDim Preserve ItmSales(MaxArySub)
                    ReDim Preserve ItmCost(MaxArySub)
                    ReDim Preserve ItmProfit(MaxArySub)
                    ReDim Preserve ItmGST(MaxArySub)
                    ReDim Preserve ItmQtySold(MaxArySub)
                    ReDim Preserve ItmTotalInvTax(MaxArySub)
                    ReDim Preserve ItmCustomListCustID(MaxArySub)
                    ReDim Preserve ItmCustomListItemID(MaxArySub)
                    ReDim Preserve ItmCustGroupSub(MaxArySub)
                    ReDim Preserve ItmItemGroupSub(MaxArySub)
                    ReDim Preserve ItmCustIdent(MaxArySub)
                    ReDim Preserve ItmForeignCode(MaxArySub)
                    ReDim Preserve ItmForeignInclSales(MaxArySub)
                    ReDim Preserve ItmForeignExclSales(MaxArySub)
                    ReDim Preserve ItmLocationUID(MaxArySub)
                    ReDim Preserve ItmMerged(MaxArySub)
                    ReDim Preserve ItmStatus(MaxArySub)
                    ReDim Preserve ItmCustomerVolume(MaxArySub)
                    ReDim Preserve ItmInvoiceType(MaxArySub)
                End If
                ITSub = TotArySub
            End If
            ItmCustSub(ITSub) = CardSub
            ItmItemSub(ITSub) = 0
            ItmShipSub(ITSub) = 0
            ItmShipCustSub(ITSub) = 0
            ' Number, date and status are overwritten, so a merged row keeps the last invoice's
            ' values, while the sales, GST and foreign amounts accumulate with +=.
            ItmInvNo(ITSub) = sXInvNo
            ItmInvDate(ITSub) = sXDate
            ItmJob(ITSub) = JobSub
            ItmSales(ITSub) += AmtV
            ItmCost(ITSub) += 0
            ItmProfit(ITSub) += 0
            ItmGST(ITSub) += XTotalTax
            ItmQtySold(ITSub) += 0
            ItmForeignCode(ITSub) = sCrtForeignCode
            ItmForeignInclSales(ITSub) += 0
            ItmForeignExclSales(ITSub) += ForeignExclAmt
            ItmLocationUID(ITSub) = XLocationUID
            ItmMerged(ITSub) = 0
            ItmStatus(ITSub) = sXStatus
            ' ItmTotalInvTax is assigned and not added, so it holds only the most recent invoice's
            ' tax, unlike ItmGST.
            ItmTotalInvTax(ITSub) = XTotalTax
            ItmInvoiceType(ITSub) = sCrtInvoiceType
' Skipped invoices also land here, so the progress count covers every invoice fetched.
Bottom:
            RecCount += 1
            ' DoEvents repaints the bar and lets an Escape key press be seen, which ends the loop
            ' early and keeps the rows built so far.
            Progress.PBar.Value = RecCount : Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        ' The form is closed only if it was shown, which happens only when at least one invoice
        ' was read.
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub

    ''' <summary>
    ''' ReDim without Preserve gives every array default values, so all running totals restart at
    ''' zero and earlier rows are discarded.
    ''' </summary>
    Private Sub InitialiseITMArray()
        ReDim ItmCustSub(MaxArySub)
        ReDim ItmItemSub(MaxArySub)
        ReDim ItmShipSub(MaxArySub)
        ReDim ItmShipCustSub(MaxArySub)
        ReDim ItmInvNo(MaxArySub)
        ReDim ItmInvDate(MaxArySub)
        ReDim ItmJob(MaxArySub)
        ReDim ItmSales(MaxArySub)
        ReDim ItmCost(MaxArySub)
        ReDim ItmProfit(MaxArySub)
        ReDim ItmGST(MaxArySub)
        ReDim ItmQtySold(MaxArySub)
        ReDim ItmTotalInvTax(MaxArySub)
        ReDim ItmCustomListCustID(MaxArySub)
        ReDim ItmCustomListItemID(MaxArySub)
        ReDim ItmCustGroupSub(MaxArySub)
        ReDim ItmItemGroupSub(MaxArySub)
        ReDim ItmCustIdent(MaxArySub)
        ReDim ItmForeignCode(MaxArySub)
        ReDim ItmForeignInclSales(MaxArySub)
        ReDim ItmForeignExclSales(MaxArySub)
        ReDim ItmLocationUID(MaxArySub)
        ReDim ItmMerged(MaxArySub)
        ReDim ItmStatus(MaxArySub)
        ReDim ItmCustomerVolume(MaxArySub)
    End Sub

End Module
