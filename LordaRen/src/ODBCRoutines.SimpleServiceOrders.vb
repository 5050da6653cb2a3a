' Fetches service orders in a date range from the AccountRight API and feeds their transaction
' lines into module-level arrays. All matching orders are first gathered page by page into one
' collection, and only then processed. Orders that are converted to invoices, have no lines, or
' whose customer is not found are skipped. For each remaining line the code sets shared module
' variables (card, job, account, tax and amounts) before calling DT_UpdateSimpleArrays. Okay is
' set False and the routine returns if the fetch fails.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ODBCRoutines

    Public Sub ReadSimpleSaleServiceOrders()

        Dim APIService As New ServiceOrderService(APIConfig, Nothing, APITokens)
        Dim XSaleOrders As PagedCollection(Of ServiceOrder)
        Dim XSaleOrder As New ServiceOrder
        Dim XSaleCollection As New Collection


        ReadingDBase.Msg.Text = "Requesting Service Order details ..."
        ReadingDBase.Show()

        Try

            ' The range includes the from date and excludes the day after the to date, so the
            ' whole last day is covered.
            sX = "?$filter=" _
               & "Date ge datetime'" & sODBCFromDate & "' and " _
               & "Date lt datetime'" & sAPIToDatePlusOne & "'"

            XSaleOrders = APIService.GetRange(APIDataFile, sX, APICredentials)
            For Each XSaleOrder In XSaleOrders.Items
                XSaleCollection.Add(XSaleOrder)
            Next

            ' Each NextPageLink query replaces the filter for the next request, and the loop runs
            ' until no link is returned.
            Do While XSaleOrders.NextPageLink IsNot Nothing
                XSaleOrders = APIService.GetRange(APIDataFile, XSaleOrders.NextPageLink.Query, APICredentials)
                For Each XSaleOrder In XSaleOrders.Items
                    XSaleCollection.Add(XSaleOrder)
                Next
            Loop

        Catch ex As Exception
            ' Any failure during paging abandons the whole read, so no orders are processed.
            ReadingDBase.Close()
            sX = "Error reading Service Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()

        For Each XSaleOrder In XSaleCollection

            ' The progress form is set up only on the first order, with its maximum equal to the
            ' number of collected orders.
            If RecCount = 0 Then
                With Progress
                    .PBar.Minimum = 0
                    .PBar.Maximum = XSaleCollection.Count
                    .Text = "Reading Service Sales Orders ..."
                End With
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True

            ' Skipped orders still jump to SkipOrder, so they are counted toward progress.
            If XSaleOrder.Status.ToString = "ConvertedToInvoice" Then GoTo SkipOrder

            If XSaleOrder.Lines Is Nothing Then GoTo SkipOrder

            sCardUID = XSaleOrder.Customer.UID.ToString
            CardSub = 0

            ' When customers were not loaded by ID, CardSub stays 0 and the order is skipped.
            If CustLoadedByID Then
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            If CardSub < 1 Then GoTo SkipOrder

            ' Only the first ten characters of the date are kept.
            sXDate = Left(XSaleOrder.Date, 10)
            sXPONbr = XSaleOrder.CustomerPurchaseOrderNumber
            sXRef = XSaleOrder.Number
            sXComment = XSaleOrder.Comment
            sXMemo = XSaleOrder.JournalMemo
            sXSrce = "SJSO"
            sXStatus = XSaleOrder.Status.ToString
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            TotV = XSaleOrder.TotalAmount
            XTotalLines = XSaleOrder.TotalAmount - XSaleOrder.TotalTax
            XTotalTax = XSaleOrder.TotalTax

            For LineNbr = 0 To XSaleOrder.Lines.Count - 1

                ' Lines with a zero total, and lines whose type does not begin with "Tran", are
                ' ignored.
                If XSaleOrder.Lines(LineNbr).Total = 0 Then Continue For

                If Left(XSaleOrder.Lines(LineNbr).Type.ToString, 4) <> "Tran" Then Continue For

                ' A line without a job throws here, which leaves a blank job code. Under the JBTRN
                ' report such lines are dropped.
                Try
                    sCrtJobCode = UCase$(XSaleOrder.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try

                If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For

                JobSub = 0
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    GetJobDetails()
                End If

                ' A line whose account cannot be read is skipped entirely.
                Try
                    sCrtAcCode = XSaleOrder.Lines(LineNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    GoTo NextLine
                End Try

                sXDescr = XSaleOrder.Lines(LineNbr).Description
                ' A non-empty line description replaces the memo, and that value carries over to
                ' later lines of the same order.
                If Not sXDescr = "" Then sXMemo = sXDescr

                ' A missing tax code is treated as a zero rate.
                Try
                    sCrtTaxCode = XSaleOrder.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = XSaleOrder.Lines(LineNbr).Total

                ' For example, an inclusive total of 110 at a rate of 10 gives an exclusive amount
                ' of 110 / 110 * 100 = 100. An exclusive total of 100 gives an inclusive amount of
                ' 100 * 110 / 100 = 110.
                If XSaleOrder.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If

                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ForeignCOS = 0
                Try
                    sCrtTaxCode = XSaleOrder.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                ForeignLineTotal = ForeignLineTotal

                If XSaleOrder.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                    ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                Else
                    ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If

                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)

                ' The tax is taken from the already rounded amounts, for example 110 - 100 = 10.
                ForeignGST = ForeignInclAmt - ForeignExclAmt

                ' DT_UpdateSimpleArrays reads the module variables set above for this line.
                DT_UpdateSimpleArrays()

NextLine:
            Next

SkipOrder:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the form repaint and lets EscapeKeyPressed change, so the user can
            ' stop the loop early.
            Application.DoEvents()

            If EscapeKeyPressed Then Exit For

        Next

        ' The progress form exists only if at least one order was collected.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
