' Reads item sale invoices from the AccountRight API for a date range, adds up their tax-exclusive
' totals, and keeps a set of parallel module-level arrays that hold one row per sale line.
' TestingItemSales first pages through the invoices and collects every one into a Collection, and
' only then walks each invoice's lines and freight. For each amount it works out the tax-inclusive
' and tax-exclusive values through GetTaxRate and adds the exclusive value to TotalSalesV.
' UpdateSalesArray appends one row to the arrays, but takes most of its values from shared module
' state such as Trn, sCrtTaxCode and TrnInclAmt, so callers must set that state before each call.
' The ReadingDBase and Progress forms show progress, and the EscapeKeyPressed flag ends the work
' early.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System.Windows.Forms.DataFormats

Partial Module ToolRawData


    ''' <summary>
    ''' The AryRD arrays are parallel: the same index in every array describes one sale row, so they
    ''' must always be resized together.
    ''' </summary>
    Dim AryRDDate() As String
    Dim AryRDCustomerUID() As String
    Dim AryRDItemUID() As String
    Dim AryRDInvNbr() As String
    Dim AryRDOrderNbr() As String
    Dim AryRDDescription() As String
    Dim AryRDQtySold() As Decimal
    ''' <summary>
    ''' Quantity ordered is kept as text, so the Decimal XQtyOrder is converted to a string when it
    ''' is stored.
    ''' </summary>
    Dim AryRDQtyOrdered() As String
    Dim AryRDUnitPrice() As Decimal
    Dim AryRDInvSubTotal() As Decimal
    Dim AryRDInvGST() As Decimal
    Dim AryRDInvTotal() As Decimal
    Dim AryRDGrossPrice() As Decimal
    Dim AryRDDiscount() As Decimal
    Dim AryRDSalesVal() As Decimal
    Dim AryRDCOSVal() As Decimal
    Dim AryRDRate() As Double
    Dim AryRDCategoryName() As String
    Dim AryRDCustomList1() As String
    Dim AryRDJobSub() As Integer
    Dim AryRDJobName() As String
    Dim AryRDTaxCode() As String
    Dim AryRDTaxAmount() As Decimal
    Dim AryRDInclAmount() As Decimal
    Dim AryRDFrtTaxCodeUID() As String
    Dim AryRDFrtTaxCode() As String
    Dim AryRDFrtAmount() As Decimal
    Dim AryRDSalespersonID() As Integer
    Dim AryRDSalespersonUID() As String
    Dim AryRDSupplierSub() As Int16
    ''' <summary>
    ''' Current upper bound shared by all the AryRD arrays; UpdateSalesArray raises it in steps of
    ''' 500.
    ''' </summary>
    Dim MaxAryRDSub As Integer

    ''' <summary>
    ''' Order quantity copied into each new row by UpdateSalesArray; it is not a parameter, so it
    ''' must be set before that call.
    ''' </summary>
    Dim XQtyOrder As Decimal

    Private Sub TestingItemSales()


        RecCount = 0
        TotalSalesV = 0
        TrnRecsRead = 0
        Trn2RecsRead = 0
        ReadingDBase.Msg.Text = "Requesting Item Sale invoices ..."
        ReadingDBase.Show()
        Dim result As PagedCollection(Of ItemInvoice)
        Dim customerService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim ItemInvoicelist As New Collection
        Dim ItemInvoice As New ItemInvoice

        ' Shows the requested date range and waits for the user before any request is sent.
        N = MsgBox("From " + sODBCFromDate + " to " + sAPIToDatePlusOne)
        PageTopV = 0
        PageSkipV = 0
        RunNbr = 0
        ItemInvoicelist.Clear()
        ' Paging loop: it ends only when a page comes back empty, or through Exit Sub when the
        ' user cancels after an error.
        Do
            Try
                RunNbr = RunNbr + 1
                ' The filter uses ge on the start date and lt on the day after the end date, so
                ' the whole last day is included. The first request has no $skip; later requests
                ' skip the invoices already collected, so after 400 invoices the filter ends with
                ' "&$skip=400".
                If RunNbr = 1 Then
                    sX = "?$filter=Date ge datetime'" + sODBCFromDate + "' and Date lt datetime'" + sAPIToDatePlusOne + "'"
                Else
                    sX = "?$filter=Date ge datetime'" + sODBCFromDate + "' and Date lt datetime'" + sAPIToDatePlusOne + "'&$skip=" + CStr(PageSkipV)
                End If

                result = customerService.GetRange(APIDataFile, sX, APICredentials, Nothing)

                If result.Items.Count = 0 Then Exit Do
                For Each ItemInvoice In result.Items()
                    ItemInvoicelist.Add(ItemInvoice)
                Next
                ' The next skip equals the number collected so far, so the page size is whatever
                ' the server returns.
                PageSkipV = ItemInvoicelist.Count
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Item Sales: " + vbCrLf
                sX = sX + InterpretMYOBException(ex)
                ' A timeout lets the user choose to retry, and any other error cancels the read.
                If TimeOutError <> 0 Then
                    sX = sX + "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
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

                ' Before a retry, all paging state and the collected list are reset, so paging
                ' starts again from the first page and no invoice is added twice.
                PageTopV = 0
                PageSkipV = 0
                RunNbr = 0
                TimeOutError = 0
                ItemInvoicelist.Clear()

            End Try
        Loop

        For Each ItemInvoice In ItemInvoicelist
            ' The progress form is set up once, on the first invoice, when the total count is
            ' known.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ItemInvoicelist.Count


                Progress.Text = "Reading Sales ..."
                Progress.Show()
                ProgressShowing = True
            End If


            Okay = True

            If Okay Then


                For LineNbr = 0 To ItemInvoice.Lines.Count - 1
                    TotV = ItemInvoice.Lines(LineNbr).Total
                    ' A line whose item UID cannot be read raises an error and is skipped, so only
                    ' item lines are counted.
                    Try
                        XTaxCodeUID = ""
                        Trn.ItemUID = ItemInvoice.Lines(LineNbr).Item.UID.ToString()
                    Catch ex As Exception
                        GoTo NextLineFound
                    End Try
                    Try
                            ' A ship quantity that cannot be converted counts as zero; a line with
                            ' both zero total and zero quantity is skipped.
                            XQty = Convert.ToDouble(ItemInvoice.Lines(LineNbr).ShipQuantity)
                        Catch ex As Exception
                            XQty = 0
                        End Try
                        TotV = ItemInvoice.Lines(LineNbr).Total
                        If TotV = 0 And XQty = 0 Then GoTo NextLineFound

                        If ItemInvoice.IsTaxInclusive = True Then
                            sX = "Y"
                        Else
                            sX = "N"
                        End If


                    ' The line total is treated as the inclusive or exclusive amount depending on
                    ' the invoice setting. At a rate of 10, an inclusive total of 110 gives an
                    ' exclusive amount of 110 / 110 * 100 = 100, and an exclusive total of 100
                    ' gives an inclusive amount of 100 * 110 / 100 = 110. If the tax code cannot
                    ' be read, both amounts equal the line total.
                    Try
                        sCrtTaxCode = ItemInvoice.Lines(LineNbr).TaxCode.Code
                        TrnTotal = ItemInvoice.Lines(LineNbr).Total
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                            If ItemInvoice.IsTaxInclusive = True Then
                                TrnInclAmt = TrnTotal
                                TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                                XUnitPrice = XUnitPrice / (100 + XTaxRate) * 100
                            Else
                                TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                                TrnExclAmt = TrnTotal
                                XUnitPrice = XUnitPrice

                            End If
                        Catch ex As Exception
                            sCrtTaxCode = ""
                            XTaxRate = 0
                            TrnInclAmt = TotV
                            TrnExclAmt = TotV
                        End Try


                    ' Both amounts are passed to Roundup with 2 places, and only the exclusive
                    ' amount is added to the running sales total.
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)

                    TotalSalesV = TotalSalesV + TrnExclAmt

                    If ItemSub > 0 Then

                    End If

NextLineFound:

                Next
                ' Freight goes through the same conversion, using the invoice's freight tax code;
                ' zero freight is skipped.
                If ItemInvoice.Freight <> 0 Then

                    Try
                        sCrtTaxCode = ItemInvoice.FreightTaxCode.Code
                        sCrtFrtTaxCode = sCrtTaxCode
                        XFrtTaxCodeUID = ItemInvoice.FreightTaxCode.UID.ToString()
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        sCrtFrtTaxCode = ""
                        XFrtTaxCodeUID = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = ItemInvoice.Freight
                        If ItemInvoice.IsTaxInclusive = True Then
                            TrnInclAmt = TrnTotal
                            TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                            XUnitPrice = XUnitPrice / (100 + XTaxRate) * 100
                        Else
                            TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                            TrnExclAmt = TrnTotal
                            XUnitPrice = XUnitPrice

                        End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)
                    TotalSalesV = TotalSalesV + TrnExclAmt

                End If

            End If

            ' After each invoice the bar is advanced. DoEvents lets pending UI events run, so an
            ' Escape press can set EscapeKeyPressed and stop the loop.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For

        Next

        ' With no invoices the loop body never runs, so the request window is still open and is
        ' closed here.
        If RecCount = 0 Then ReadingDBase.Close()

        If ProgressShowing Then
            Progress.Close()
            ProgressShowing = False
        End If

        ' TotArySub is set only when the read finished without cancelling.
        If EscapeKeyPressed = True Then Exit Sub
        TotArySub = 1


    End Sub

    ''' <summary>
    ''' Appends one row to the parallel arrays. The ByRef arguments supply the line's quantity, job
    ''' code, prices, discount, value, cost and exchange rate, and every other column is read from
    ''' module-level state.
    ''' </summary>
    Private Sub UpdateSalesArray(ByRef XQty As Double, ByRef sCrtJobCode As String, ByRef XUnitPrice As Decimal,
                                 ByRef XDiscount As Decimal, ByRef TotV As Decimal, ByRef XCOS As Decimal, ByRef XExchRate As Decimal)

        TotAryRDSub = TotAryRDSub + 1
        ' The counter is raised before the check, so a row is written at the new index. The arrays
        ' grow in blocks of 500, for example when the counter reaches 501 the bound becomes 1000,
        ' and ReDim Preserve keeps the rows already stored.
        If TotAryRDSub > MaxAryRDSub Then
            MaxAryRDSub = MaxAryRDSub + 500
            ReDim Preserve AryRDCustomerUID(MaxAryRDSub)
            ReDim Preserve AryRDItemUID(MaxAryRDSub)
            ReDim Preserve AryRDDate(MaxAryRDSub)
            ReDim Preserve AryRDInvNbr(MaxAryRDSub)
            ReDim Preserve AryRDOrderNbr(MaxAryRDSub)
            ReDim Preserve AryRDDescription(MaxAryRDSub)
            ReDim Preserve AryRDCategoryName(MaxAryRDSub)
            ReDim Preserve AryRDCustomList1(MaxAryRDSub)
            ReDim Preserve AryRDJobSub(MaxAryRDSub)
            ReDim Preserve AryRDJobCode(MaxAryRDSub)
            ReDim Preserve AryRDJobName(MaxAryRDSub)
            ReDim Preserve AryRDQtySold(MaxAryRDSub)
            ReDim Preserve AryRDQtyOrdered(MaxAryRDSub)
            ReDim Preserve AryRDUnitPrice(MaxAryRDSub)
            ReDim Preserve AryRDInvSubTotal(MaxAryRDSub)
            ReDim Preserve AryRDInvGST(MaxAryRDSub)
            ReDim Preserve AryRDInvTotal(MaxAryRDSub)
            ReDim Preserve AryRDGrossPrice(MaxAryRDSub)
            ReDim Preserve AryRDDiscount(MaxAryRDSub)
            ReDim Preserve AryRDSalesVal(MaxAryRDSub)
            ReDim Preserve AryRDCOSVal(MaxAryRDSub)
            ReDim Preserve AryRDRate(MaxAryRDSub)
            ReDim Preserve AryRDTaxCode(MaxAryRDSub)
            ReDim Preserve AryRDTaxAmount(MaxAryRDSub)
            ReDim Preserve AryRDInclAmount(MaxAryRDSub)
            ReDim Preserve AryRDFrtTaxCodeUID(MaxAryRDSub)
            ReDim Preserve AryRDFrtTaxCode(MaxAryRDSub)
            ReDim Preserve AryRDFrtAmount(MaxAryRDSub)
            ReDim Preserve AryRDSalespersonID(MaxAryRDSub)
            ReDim Preserve AryRDSalespersonUID(MaxAryRDSub)
            ReDim Preserve AryRDSupplierSub(MaxAryRDSub)
        End If

        AryRDCustomerUID(TotAryRDSub) = Trn.CardUID
        AryRDInvSubTotal(TotAryRDSub) = InvSubTotal
        AryRDInvGST(TotAryRDSub) = InvTax
        AryRDInvTotal(TotAryRDSub) = InvTotal
        AryRDItemUID(TotAryRDSub) = Trn.ItemUID
        AryRDDate(TotAryRDSub) = Trn.TrDate
        AryRDInvNbr(TotAryRDSub) = Trn.InvNbr
        AryRDOrderNbr(TotAryRDSub) = sCrtOrderNo
        AryRDDescription(TotAryRDSub) = sCrtDescr
        AryRDCategoryName(TotAryRDSub) = sCategoryName
        AryRDCustomList1(TotAryRDSub) = sCrtList1Text
        ' The job index is always stored as 0 here; only the job code and name are kept.
        AryRDJobSub(TotAryRDSub) = 0
        AryRDJobCode(TotAryRDSub) = sCrtJobCode
        AryRDJobName(TotAryRDSub) = sCrtJobName
        AryRDQtySold(TotAryRDSub) = XQty
        AryRDQtyOrdered(TotAryRDSub) = XQtyOrder
        AryRDUnitPrice(TotAryRDSub) = XUnitPrice
        ' Gross price gets the same value as unit price, so any difference lives only in the
        ' discount column.
        AryRDGrossPrice(TotAryRDSub) = XUnitPrice
        AryRDDiscount(TotAryRDSub) = XDiscount
        AryRDSalesVal(TotAryRDSub) = TotV
        AryRDCOSVal(TotAryRDSub) = XCOS
        AryRDRate(TotAryRDSub) = XExchRate
        AryRDTaxCode(TotAryRDSub) = sCrtTaxCode

        ' Tax and inclusive amounts come from GSTAmtV and TrnInclAmt, so these must hold the
        ' current line's figures when this is called.
        AryRDTaxAmount(TotAryRDSub) = GSTAmtV
        AryRDInclAmount(TotAryRDSub) = TrnInclAmt
        ' The freight columns hold whatever freight tax code, UID and amount were set last.
        AryRDFrtTaxCodeUID(TotAryRDSub) = XFrtTaxCodeUID
        AryRDFrtTaxCode(TotAryRDSub) = sCrtFrtTaxCode
        AryRDFrtAmount(TotAryRDSub) = XFrtAmt
        AryRDSalespersonID(TotAryRDSub) = Trn.SalespersonID
        AryRDSalespersonUID(TotAryRDSub) = Trn.SalespersonUID
        AryRDSupplierSub(TotAryRDSub) = SupplSub

    End Sub

End Module
