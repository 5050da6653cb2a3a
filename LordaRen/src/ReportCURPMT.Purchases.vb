' Loads item purchase orders and item bills dated within the report range from the AccountRight
' API and appends the ones for known suppliers to a set of parallel Pch arrays. Each reader pulls
' the records in pages of 100 into a collection, then walks it with a progress bar. For each
' record it fills module-level fields (sXSrce, sXDate, AmtV, BalanceDue and others), and
' UpdatePchArray copies them into the next array slot. ReadPurchaseOrders resets the arrays and
' ReadPurchaseBills does not, so when bills are read after orders they are stored after the
' orders.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sales
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sales
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase

Partial Module ReportCURPMT

#Enable Warning BC42016 ' Conversion from 'Decimal' to 'Single' may lose precision.

    ''' <summary>
    ''' Fetches every item purchase order in the date range, then stores each one whose supplier is
    ''' found as a row of type "ORD", keeping the full order total.
    ''' </summary>
    Private Sub ReadPurchaseOrders()

        Dim NextItemPtr As PagedCollection(Of ItemPurchaseOrder)
        Dim ItemPOService As New ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
        Dim ItemPurchase As ItemPurchaseOrder = New ItemPurchaseOrder
        Dim ItemPurchases As New Collection
        '' Read all Item Purchase Order Records
        ExitOkay = False
        ReadingDBase.Msg.Text = "Requesting Item Purchase Orders ..."
        ReadingDBase.Show()
        RecCount = 0
        ' PageSkipV starts at -100 because the loop adds 100 before each request, so the pages use
        ' skip 0, 100, 200 and so on.
        PageTopV = 100
        PageSkipV = -100
        TotPchSub = 0
        MaxPchSub = 0
        ' With MaxPchSub at 0 each array holds only index 0, and UpdatePchArray increments the
        ' count before writing, so stored rows start at index 1.
        ReDim PchType(MaxPchSub)
        ReDim PchDate(MaxPchSub)
        ReDim PchInvOrdNbr(MaxPchSub)
        ReDim PchSupplInvNo(MaxPchSub)
        ReDim PchLocalAmt(MaxPchSub)
        ReDim PchBalanceDue(MaxPchSub)
        ReDim PchPredicted(MaxPchSub)
        ReDim PchPredictedAmt(MaxPchSub)
        ReDim PchDepositAmt(MaxPchSub)
        ReDim PchDepositPaid(MaxPchSub)
        ReDim PchDueDate(MaxPchSub)
        ReDim PchCurrencyCode(MaxPchSub)
        ReDim PchSupplSub(MaxPchSub)
        ReDim PchCustSub(MaxPchSub)
        ReDim PchSalesInvNo(MaxPchSub)
        Do
            Try
                PageSkipV += 100
                ' The filter keeps dates on or after the from date and before the day after the to
                ' date, so the whole to date is included. For example, the third request ends
                ' "&$top=100&$skip=200".
                sX = "?$filter=Date ge datetime'" + sODBCFromDate + "' and Date lt datetime'" + sAPIToDatePlusOne + "'&$top=" + CStr(PageTopV) + "&$skip=" + CStr(PageSkipV)
                NextItemPtr = ItemPOService.GetRange(APIDataFile, sX, APICredentials)
                ' Only an empty page stops paging, so a short last page is still followed by one
                ' more request that returns nothing.
                If NextItemPtr.Items.Count = 0 Then Exit Do
                For Each ItemPurchase In NextItemPtr.Items
                    ItemPurchases.Add(ItemPurchase)
                Next
            Catch ex As Exception
                sX = "Error while reading Item Purchase Orders: " + vbNewLine
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
#Disable Warning BC42319 ' The equality operator '=' is ambiguous as it suppresses a standard reference comparison between two 'Object' values. Use the slightly different 'Is' operator for reference comparisons or cast as a specific operand type to suppress this warning.
                ' When TimeOutError is set, the user may choose to continue. Answering No, or any
                ' other error, sets EscapeKeyPressed and the sub returns with Okay = False.
                If TimeOutError Then
#Enable Warning BC42319 ' The equality operator '=' is ambiguous as it suppresses a standard reference comparison between two 'Object' values. Use the slightly different 'Is' operator for reference comparisons or cast as a specific operand type to suppress this warning.
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' Continuing restarts from the first page and discards what was already collected,
                ' so retried pages are not added twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                ItemPurchases.Clear()
            End Try
        Loop
        ReadingDBase.Close()

        For Each ItemPurchase In ItemPurchases
            ' RecCount is still 0 only for the first record, so the progress bar is set up once,
            ' with its maximum equal to the number of collected orders.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ItemPurchases.Count
                Progress.Text = "Reading Item Purchase Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            XCardUID = ItemPurchase.Supplier.UID.ToString
            ' ArySupplUID is searched in its first TotSupplSub entries, and a result of 1 or more
            ' counts as a match. Orders from other suppliers are skipped but still advance the
            ' progress bar.
            SupplSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
            If SupplSub >= 1 Then
                sXSrce = "ORD"
                sXRef = ItemPurchase.Number
                sCrtUID = ItemPurchase.UID.ToString
                sXDate = Left(ItemPurchase.Date, 10)
                sXRef = ItemPurchase.Number
                sXMemo = ItemPurchase.JournalMemo
                sXStatus = ItemPurchase.Status.ToString
                sXSupplInv = ItemPurchase.SupplierInvoiceNumber
                ' A missing due date makes the Value access throw, and that leaves an empty
                ' string.
                Try
                    sXDueDate = ItemPurchase.Terms.DueDate.Value
                Catch ex As Exception
                    sXDueDate = ""
                End Try

                Try
                    sCrtCurrencyCode = ItemPurchase.ForeignCurrency.Code
                Catch ex As Exception
                    sCrtCurrencyCode = ""
                End Try
                ' With no foreign currency, the local code is taken from UserCountry. Only NZ and
                ' AU are mapped, so any other country leaves the code empty.
                If sCrtCurrencyCode = "" Then
                    If UserCountry = "NZ" Then
                        sCrtCurrencyCode = "NZD"
                    End If
                    If UserCountry = "AU" Then
                        sCrtCurrencyCode = "AUD"
                    End If
                End If
                sX = ItemPurchase.Comment
                Predicted = 0
                PredictedAmt = 0D
                ' A comment containing "predict" in any case marks the order as predicted, and the
                ' amount is Val of the text after the first "$". For example, "Predicted $1250.50
                ' est" gives 1250.5, because Val stops at the first character that cannot continue
                ' a number.
                If UCase(sX).Contains("PREDICT") Then
                    Predicted = True
                    N = InStr(sX, "$")
                    If N > 0 Then
                        sX1 = Mid(sX, N + 1)
                        PredictedAmt = Val(sX1)
                    End If
                End If
                AmtV = ItemPurchase.TotalAmount
                Try
                    ForeignTotal = ItemPurchase.TotalAmountForeign.Value
                Catch ex As Exception
                    ForeignTotal = 0D
                End Try
                ' UpdatePchArray reads the module-level fields set above, so they must all be
                ' assigned before this call.
                UpdatePchArray()
            End If
            ' RecCount counts every order, matched or not, so the bar reaches its maximum.
            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the progress form repaint and lets pending input be handled during a
            ' long loop.
            Application.DoEvents()
        Next
        ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ExitOkay = True
    End Sub
    ''' <summary>
    ''' Appends one row at index TotPchSub to the parallel Pch arrays, taking values from the
    ''' module-level fields. When the count passes the capacity, every array grows by 500. For
    ''' example, the first call raises the count to 1, which is greater than 0, so capacity becomes
    ''' 500, and the 501st row raises it to 1000. Any new Pch array must be resized both here and in
    ''' ReadPurchaseOrders so that all arrays keep the same bounds.
    ''' </summary>
    Private Sub UpdatePchArray()
        TotPchSub += 1S
        If TotPchSub > MaxPchSub Then
            MaxPchSub += 500S
            ReDim Preserve PchType(MaxPchSub)
            ReDim Preserve PchDate(MaxPchSub)
            ReDim Preserve PchInvOrdNbr(MaxPchSub)
            ReDim Preserve PchSupplInvNo(MaxPchSub)
            ReDim Preserve PchLocalAmt(MaxPchSub)
            ReDim Preserve PchBalanceDue(MaxPchSub)
            ReDim Preserve PchPredicted(MaxPchSub)
            ReDim Preserve PchPredictedAmt(MaxPchSub)
            ReDim Preserve PchDepositAmt(MaxPchSub)
            ReDim Preserve PchDepositPaid(MaxPchSub)
            ReDim Preserve PchDueDate(MaxPchSub)
            ReDim Preserve PchCurrencyCode(MaxPchSub)
            ReDim Preserve PchSupplSub(MaxPchSub)
            ReDim Preserve PchCustSub(MaxPchSub)
            ReDim Preserve PchSalesInvNo(MaxPchSub)
        End If
        ' PchDepositAmt, PchDepositPaid, PchCustSub and PchSalesInvNo are resized but never
        ' written here, so these rows keep their default values.
        PchType(TotPchSub) = sXSrce
        PchDate(TotPchSub) = sXDate
        PchInvOrdNbr(TotPchSub) = sXRef
        PchSupplInvNo(TotPchSub) = sXSupplInv
        PchLocalAmt(TotPchSub) = AmtV
        PchBalanceDue(TotPchSub) = BalanceDue
        PchPredicted(TotPchSub) = Predicted
        PchPredictedAmt(TotPchSub) = PredictedAmt
        PchDueDate(TotPchSub) = sXDueDate
        PchCurrencyCode(TotPchSub) = sCrtCurrencyCode
        PchSupplSub(TotPchSub) = SupplSub
        ' The predicted fields are cleared after each row so that the next record does not inherit
        ' them.
        Predicted = 0
        PredictedAmt = 0D
    End Sub
    ''' <summary>
    ''' Uses the same paging and error handling as the order reader, but stores only open item bills
    ''' with a nonzero balance, as rows of type "BILL".
    ''' </summary>
    Public Sub ReadPurchaseBills()

        Dim NextBillPtr As PagedCollection(Of ItemBill)
        Dim BillsService As New ItemBillService(APIConfig, Nothing, APITokens)
        Dim Bill As ItemBill = New ItemBill
        Dim Bills As New Collection

        ' Bills never parse comments for predictions, so these fields are cleared up front and
        ' rows added here are never marked predicted.
        Predicted = 0
        PredictedAmt = 0D
        '' Read all Item Bills Records
        ReadingDBase.Msg.Text = "Requesting Purchase Item Bills ..."
        ReadingDBase.Show()
        RecCount = 0
        ExitOkay = False
        PageTopV = 100
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                sX = "?$filter=Date ge datetime'" + sODBCFromDate + "' and Date lt datetime'" + sAPIToDatePlusOne + "'&$top=" + CStr(PageTopV) + "&$skip=" + CStr(PageSkipV)
                NextBillPtr = BillsService.GetRange(APIDataFile, sX, APICredentials)
                If NextBillPtr.Items.Count = 0 Then Exit Do
                For Each Bill In NextBillPtr.Items
                    Bills.Add(Bill)
                Next
            Catch ex As Exception
                sX = "Error while reading Purchase Item Bills: " + vbNewLine
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
#Disable Warning BC42319 ' The equality operator '=' is ambiguous as it suppresses a standard reference comparison between two 'Object' values. Use the slightly different 'Is' operator for reference comparisons or cast as a specific operand type to suppress this warning.
                If TimeOutError Then
#Enable Warning BC42319 ' The equality operator '=' is ambiguous as it suppresses a standard reference comparison between two 'Object' values. Use the slightly different 'Is' operator for reference comparisons or cast as a specific operand type to suppress this warning.
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                Bills.Clear()
            End Try
        Loop
        ReadingDBase.Close()

        For Each Bill In Bills
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = Bills.Count
                Progress.Text = "Reading Purchase Item Bills ..."
                Progress.Show()
                ProgressShowing = True
            End If
            XCardUID = Bill.Supplier.UID.ToString
            SupplSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
            If SupplSub >= 1 Then
                sXSrce = "BILL"
                sXRef = Bill.Number
                sCrtUID = Bill.UID.ToString
                sXDate = Left(Bill.Date, 10)
                sXRef = Bill.Number
                sXSupplInv = Bill.SupplierInvoiceNumber
                sXMemo = Bill.JournalMemo
                sXStatus = Bill.Status.ToString
                ' The status is compared as text against the enum name, so bills in any other
                ' state are skipped entirely.
                If sXStatus = "Open" Then
                    Try
                        sXDueDate = Bill.Terms.DueDate.Value
                    Catch ex As Exception
                        sXDueDate = ""
                    End Try

                    Try
                        sCrtCurrencyCode = Bill.ForeignCurrency.Code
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
                    ' AmtV takes the local balance due. BalanceDue uses the foreign balance when
                    ' one exists; on a local-currency bill the Value access throws and the local
                    ' balance is used instead. For example, a bill with a foreign balance of 500
                    ' stores 500 as BalanceDue and its local balance as AmtV.
                    AmtV = Bill.BalanceDueAmount
                    Try
                        TotV = Bill.BalanceDueAmountForeign.Value
                        BalanceDue = Bill.BalanceDueAmountForeign.Value
                    Catch ex As Exception
                        ForeignTotal = 0D
                        BalanceDue = AmtV
                    End Try
                    ' Bills with a zero balance due are left out of the arrays.
                    If BalanceDue <> 0 Then
                        UpdatePchArray()
                    End If
                End If
            End If
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            ' EscapeKeyPressed stops the loop early, and ExitOkay then stays False so the caller
            ' can tell the read was cut short.
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If Not EscapeKeyPressed Then ExitOkay = True
    End Sub
End Module
