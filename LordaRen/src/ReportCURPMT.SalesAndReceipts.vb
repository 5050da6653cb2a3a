' Loads open sales invoices and customer payments for the report from the MYOB AccountRight API
' into module-level parallel arrays. Both routines page through their service 100 records at a
' time with an OData date filter and buffer every page in a Collection. They then walk the buffer,
' match each record's customer UID against DT_CardUID and store only matches. They share module
' state such as RecCount, EscapeKeyPressed, TimeOutError, Okay, ExitOkay and the Progress and
' ReadingDBase forms. The customer list and the date strings must be set up before either routine
' runs, since with CustLoadedByID false every record is skipped.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System.Data.Odbc
Imports Microsoft.VisualBasic.FileIO

Partial Module ReportCURPMT

    ' Customer Payments 

    Private Sub ReadSales()

        'Readies the arrays
        TotSaleSub = 0
        ' Every Sale array starts with only index 0, and records are stored from index 1. Index 0
        ' stays unused, so TotSaleSub is both the last index and the count.
        MaxSaleSub = 0
        ReDim SaleType(0 To MaxSaleSub)
        ReDim SaleDate(0 To MaxSaleSub)
        ReDim SaleInvNbr(0 To MaxSaleSub)
        ReDim SaleOrderNo(0 To MaxSaleSub)
        ReDim SaleLocalAmt(0 To MaxSaleSub)
        ReDim SaleBalanceDue(0 To MaxSaleSub)
        ReDim SaleGSTAmt(0 To MaxSaleSub)
        ReDim SaleDueDate(0 To MaxSaleSub)
        ReDim SaleCurrencyCode(0 To MaxSaleSub)
        ReDim SaleShipVia(0 To MaxSaleSub)
        ReDim SaleCustSub(0 To MaxSaleSub)
        ExitOkay = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..."
        ReadingDBase.Show()

        ' The service is built once from the shared API configuration and tokens and reused for
        ' every page request.
        Dim InvoiceService = New InvoiceService(APIConfig, Nothing, APITokens)
        Dim InvStack As Collection = New Collection
        Dim THIS As Sale.Invoice = New Sale.Invoice
        Dim InvoicesPage As PagedCollection(Of Sale.Invoice)
        PageTopV = 100
        ' Skip starts at -100 because it is advanced before each request, so pages are fetched at
        ' skip 0, 100, 200 and so on.
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                ' Note; the company file is in Sydney so this is entered in gmt+10
                '-------------------------------------------------
                sX = "?$filter=" _
              & "Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" _
              & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                ' The filter is half-open: Date ge from and lt to-plus-one keeps invoices dated on
                ' the last day while excluding the day after.
                InvoicesPage = InvoiceService.GetRange(APIDataFile, sX, credentials:=APICredentials)
                ' Paging ends on the first empty page, so a final partial page of, say, 37 items
                ' is added and then one more request returns none.
                If InvoicesPage.Items.Count = 0 Then
                    ' End of File
                    Exit Do
                End If
                For Each THIS In InvoicesPage.Items
                    InvStack.Add(THIS)
                Next
            Catch ex As Exception
                '------------------------------------------------------
                '------------------------------------------------------
                sX = "Error while reading Invoices: " & vbNewLine
                ' Only a nonzero TimeOutError lets the user choose to retry. Any other error, or
                ' answering No, sets EscapeKeyPressed, closes the wait form and leaves with Okay
                ' False.
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                If TimeOutError <> 0 Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' Retrying restarts the whole download from skip 0 and clears the buffer, so
                ' records already fetched are not added twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = 0
                InvStack.Clear()
            End Try
        Loop

        For Each THIS In InvStack
            ' The wait form is swapped for the progress bar on the first buffered invoice.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = InvStack.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            '   --------------------------------------------------------------
            '    GOT A LINE IN TRANSREF TO CHECK
            sCardUID = THIS.Customer.UID.ToString
            CardSub = 0
            If CustLoadedByID Then
                ' The code treats a result below 1 as no match, so invoices for customers outside
                ' the loaded card list, such as cash sales, are passed over.
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            If CardSub < 1 Then ' Not    an issue
                ' Not our customer -  COULD BE CASH SALE
                GoTo EndSalesRepeat
            End If


            '   --------------------------------------------------------------
            '   GOOD ONE - READ THE FULL RECORD


            AcSub = 0


            ' Keeps only the first 10 characters of the invoice date's string form.
            sXDate = Left(THIS.Date, 10)
            sXPONbr = THIS.CustomerPurchaseOrderNumber
            sXRef = THIS.Number
            sXComment = THIS.Comment
            sXMemo = THIS.JournalMemo
            sXStatus = THIS.Status.ToString
            ' Only invoices whose status text is Open are stored.
            If sXStatus <> "Open" Then
                GoTo EndSalesRepeat
            End If
            ' Reading Terms.DueDate.Value throws when the invoice has no terms or no due date, and
            ' the catch turns that into an empty due date.
            Try
                sXDueDate = THIS.Terms.DueDate.Value
            Catch ex As Exception
                sXDueDate = ""
            End Try

            sCrtCurrencyCode = ""
            Try
                sCrtCurrencyCode = THIS.ForeignCurrency.Code
            Catch ex As Exception
                sCrtCurrencyCode = ""
            End Try
            ' Without a foreign currency the home currency is taken from UserCountry: NZ gives
            ' NZD, AU gives AUD, and any other country leaves the code empty.
            If sCrtCurrencyCode = "" Then
                If UserCountry = "NZ" Then
                    sCrtCurrencyCode = "NZD"
                End If
                If UserCountry = "AU" Then
                    sCrtCurrencyCode = "AUD"
                End If
            End If

            'Force them to go to same origianl amound...
            AmtV = THIS.BalanceDueAmount
            ' The foreign balance is used when present. If BalanceDueAmountForeign has no value,
            ' .Value throws and both totals fall back to the local BalanceDueAmount, so TotV and
            ' BalanceDue end up equal.
            Try
                TotV = THIS.BalanceDueAmountForeign.Value
                BalanceDue = THIS.BalanceDueAmountForeign.Value
            Catch ex As Exception
                TotV = AmtV
                BalanceDue = AmtV
            End Try

            ' Fully paid invoices, with a balance of zero, are not stored.
            If BalanceDue <> 0 Then
                TotSaleSub = TotSaleSub + 1
                ' Arrays grow in steps of 500: the first stored invoice raises the bound from 0 to
                ' 500, the 501st to 1000. Preserve keeps stored entries, and all eleven arrays are
                ' resized together to stay parallel.
                If TotSaleSub > MaxSaleSub Then
                    MaxSaleSub = MaxSaleSub + 500
                    ReDim Preserve SaleType(0 To MaxSaleSub)
                    ReDim Preserve SaleDate(0 To MaxSaleSub)
                    ReDim Preserve SaleInvNbr(0 To MaxSaleSub)
                    ReDim Preserve SaleOrderNo(0 To MaxSaleSub)
                    ReDim Preserve SaleLocalAmt(0 To MaxSaleSub)
                    ReDim Preserve SaleBalanceDue(0 To MaxSaleSub)
                    ReDim Preserve SaleGSTAmt(0 To MaxSaleSub)
                    ReDim Preserve SaleDueDate(0 To MaxSaleSub)
                    ReDim Preserve SaleCurrencyCode(0 To MaxSaleSub)
                    ReDim Preserve SaleShipVia(0 To MaxSaleSub)
                    ReDim Preserve SaleCustSub(0 To MaxSaleSub)
                End If
                SaleType(TotSaleSub) = "INV"
                SaleDate(TotSaleSub) = sXDate
                SaleInvNbr(TotSaleSub) = sXRef
                SaleOrderNo(TotSaleSub) = sXPONbr
                SaleLocalAmt(TotSaleSub) = TotV
                SaleBalanceDue(TotSaleSub) = BalanceDue
                SaleGSTAmt(TotSaleSub) = XTotalTax
                SaleDueDate(TotSaleSub) = sXDueDate
                SaleCurrencyCode(TotSaleSub) = sCrtCurrencyCode
                SaleShipVia(TotSaleSub) = THIS.ShippingMethod
                ' CardSub links the invoice back to its row in the customer card arrays.
                SaleCustSub(TotSaleSub) = CardSub
            End If

' Skipped invoices jump here too, so RecCount and the bar advance for every buffered invoice, not
' only stored ones.
EndSalesRepeat:
            ' --------------------------------
            ' LOOP NEXT READ
            ' --------------------------------
            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets pending window input be handled before EscapeKeyPressed is tested.
            ' Leaving here skips setting Okay and ExitOkay.
            Application.DoEvents()
            If EscapeKeyPressed Then
                Exit Sub
            End If
        Next

        Okay = True
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' ExitOkay is True only when every buffered invoice has been processed.
        ExitOkay = True


    End Sub

    ' CUSTOMER PAYMENTS | ON 0702 GET LIST ---------------------------------------------------------------------------

    Private Sub ReadCustomerPayments()

        'Readies the arrays
        TotCustPmtSub = 0
        ' As with sales, payments are stored from index 1 and index 0 stays unused.
        MaxCustPmtSub = 0
        ReDim CustPmtDate(0 To MaxCustPmtSub)
        ReDim CustPmtRef(0 To MaxCustPmtSub)
        ReDim CustPmtCustSub(0 To MaxCustPmtSub)
        ReDim CustPmtToInv(0 To MaxCustPmtSub)
        ReDim CustPmtAmount(0 To MaxCustPmtSub)
        ReDim CustPmtCurrencyCode(0 To MaxCustPmtSub)
        ExitOkay = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Payment details ..."
        ReadingDBase.Show()

        Dim CustomerPaymentService = New CustomerPaymentService(APIConfig, Nothing, APITokens)
        Dim CustomerPaymentStack As Collection = New Collection
        Dim THIS As Sale.CustomerPayment = New Sale.CustomerPayment
        Dim AcTransRef As PagedCollection(Of Sale.CustomerPayment)
        PageTopV = 100
        ' Same paging scheme as the invoices: skip 0, 100, 200 until an empty page comes back.
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                ' Note; the company file is in Sydney so this is entered in gmt+10
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                ' The date filter uses gt with the from-less-one value rather than ge with the
                ' from date, and lt with the to-plus-one value.
                AcTransRef = CustomerPaymentService.GetRange(APIDataFile, sX, credentials:=APICredentials)
                If AcTransRef.Items.Count = 0 Then
                    ' End of File
                    Exit Do
                End If
                For Each THIS In AcTransRef.Items
                    CustomerPaymentStack.Add(THIS)
                Next
            Catch ex As Exception
                '------------------------------------------------------
                '------------------------------------------------------
                sX = "Error while reading Customer Payments: " & vbNewLine
                ' Same retry rules as the invoice read: only a nonzero TimeOutError offers to
                ' continue. Otherwise the read stops with Okay False.
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbNewLine
                If TimeOutError <> 0 Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' A retry clears the buffer and starts again from the first page.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = 0
                CustomerPaymentStack.Clear()
            End Try
        Loop
        For Each THIS In CustomerPaymentStack
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = CInt(AcTransRef.Count.Value)
                Progress.Text = "Reading Customer Payments ..."
                Progress.Show()
                ProgressShowing = True
            End If
            '   --------------------------------------------------------------
            '    GOT A LINE IN TRANSREF TO CHECK
            sXDate = THIS.Date
            sXRef = THIS.ReceiptNumber
            sCrtAcCode = THIS.Account.DisplayID.ToString
            ' Only receipts whose account DisplayID matches FundsAcCode are kept, and all others
            ' are skipped.
            If sCrtAcCode <> FundsAcCode Then
                GoTo EndCustPmtRepeat
            End If
            sCardUID = THIS.Customer.UID.ToString
            CustSub = 0
            If CustLoadedByID Then
                ' As with invoices, a result below 1 means the customer is not in the loaded list
                ' and the payment is skipped.
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            If CustSub < 1 Then ' Not    an issue
                GoTo EndCustPmtRepeat
            End If


            ' Same currency rule as invoices: a missing ForeignCurrency falls back to NZD or AUD
            ' from UserCountry.
            Try
                sCrtCurrencyCode = THIS.ForeignCurrency.Code
            Catch ex As Exception
                sCrtCurrencyCode = ""
            End Try
            If sCrtCurrencyCode = "" Then
                If UserCountry = "NZ" Then
                    sCrtCurrencyCode = "NZD"
                End If
                If UserCountry = "AU" Then
                    sCrtCurrencyCode = "AUD"
                End If
            End If
            XAmountPaid = THIS.AmountReceived

            ' SET UP EVERYTHING HERE
            ' ---------------------------------------------------------------------
            TotCustPmtSub = TotCustPmtSub + 1
            ' Payment arrays grow in steps of 200: the first payment raises the bound from 0 to
            ' 200, the 201st to 400. All six arrays are resized together to stay parallel.
            If TotCustPmtSub > MaxCustPmtSub Then
                MaxCustPmtSub = MaxCustPmtSub + 200
                ReDim Preserve CustPmtDate(0 To MaxCustPmtSub)
                ReDim Preserve CustPmtRef(0 To MaxCustPmtSub)
                ReDim Preserve CustPmtCustSub(0 To MaxCustPmtSub)
                ReDim Preserve CustPmtToInv(0 To MaxCustPmtSub)
                ReDim Preserve CustPmtAmount(0 To MaxCustPmtSub)
                ReDim Preserve CustPmtCurrencyCode(0 To MaxCustPmtSub)
            End If

            ' The amount stored is AmountReceived as given by the payment, with its currency code
            ' kept alongside.
            CustPmtDate(TotCustPmtSub) = sXDate
            CustPmtRef(TotCustPmtSub) = sXRef
            CustPmtCustSub(TotCustPmtSub) = CustSub
            CustPmtToInv(TotCustPmtSub) = sCrtInvNo
            CustPmtCurrencyCode(TotCustPmtSub) = sCrtCurrencyCode
            CustPmtAmount(TotCustPmtSub) = XAmountPaid

            ' --------------------------------
            ' LOOP NEXT READ
            ' --------------------------------
            RecCount += 1
            ' Here RecCount and the bar advance only for stored payments, since skipped ones jump
            ' past this to the label.
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then
                ' Leaving the loop on Escape then exits without setting ExitOkay, which stays
                ' False.
                Exit For
            End If
EndCustPmtRepeat:
        Next

        If EscapeKeyPressed Then
            Exit Sub
        End If
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ExitOkay = True

    End Sub


End Module
