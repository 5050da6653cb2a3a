' Reads item sales invoices dated within the report's date range from an AccountRight company file
' through the SDK's ItemInvoiceService, and feeds each qualifying invoice and its lines into the
' report's shared invoice arrays. The work runs in two passes. The first pass pulls every invoice
' in pages of 400 into one local collection. The second pass filters each invoice by customer,
' selection list and date or payment status, converts every kept line's amounts between
' tax-inclusive and tax-exclusive, adjusts cost of sales, and hands the line to
' Dt_UpdateInvceArrays before calling ITP_UpdateSalesInfo for the invoice. All results and flags
' pass through module-level variables such as RptNo, Okay and EscapeKeyPressed.
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Partial Module ReportITP

    ''' <summary>
    ''' Of the parameters, the body shown reads only ItemTotalsOnly. The caller learns the outcome
    ''' through Okay, which is set False when the user abandons the read after an error, and through
    ''' EscapeKeyPressed.
    ''' </summary>
    Sub ITP_GetSalesInvoices _
        (ByRef SelectByIdent As Short,
         ByRef InvoiceTotalsOnly As Short,
         ByRef ItemTotalsOnly As Short,
         ByRef XCustListNbr As Short,
         ByRef MergeCustomers As Short,
         ByRef TotShipSub As Short)
        ' ******************************************* Version 2 API Version ******************************************************

        If RptNo = "ITSVOL" Then
            ' For the ITSVOL report, the list the user picked becomes the item list used for
            ' selection.
            XItemListNbr = SelectedList
        End If

        ' The item arrays are set up only when MaxArySub is still zero, so arrays that are already
        ' filled are not reinitialised.
        If MaxArySub = 0 Then
            InitialiseITMArray()
        End If


        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()

        ' Only the INV target table is read. For any other value the sub just closes the status
        ' form.
        If TargetTable = "INV" Then

            Dim APIService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
            Dim APICollection As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
            Dim APICollection2 As New Collection
            Dim Oneline As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice

            PageTopV = 400
            ' The skip starts at -400 so that the first increment at the top of the loop asks for
            ' page offset 0, followed by 400, 800 and so on.
            PageSkipV = -400
            Do
                Try
                    PageSkipV += 400
                    ' The OData filter keeps invoices dated on or after the from-date and before
                    ' the day after the to-date, so the whole to-date is included.
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                    APICollection = APIService.GetRange(APIDataFile, sX, APICredentials)

                    ' An empty page means every invoice has been fetched, which ends the paging
                    ' loop.
                    If APICollection.Items.Count = 0 Then Exit Do

                    For Each Oneline In APICollection.Items
                        APICollection2.Add(Oneline)
                    Next

                Catch ex As Exception
                    sX = "Error while reading Item Sales: " & vbCrLf
                    sX &= InterpretMYOBException(ex)

                    If TimeOutError <> 0 Then
                        sX &= "  Do you wish to continue? "
                        ' Only a time-out error offers the choice to carry on. Answering No sets
                        ' the escape flag, while any other error always sets it.
                        iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")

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

                    ' To continue after a time-out, paging restarts from the first page and
                    ' everything collected so far is discarded, so no invoice is counted twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = 0
                    APICollection2.Clear()
                End Try
            Loop

            For Each Oneline In APICollection2

                ' The progress bar is set up only for the first invoice. Its maximum is the total
                ' number of invoices collected, because RecCount counts every invoice, including
                ' skipped ones.
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = APICollection2.Count
                    Progress.Text = "Reading Item Sales Invoices ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' Okay is reset for each invoice, and the filters below may clear it again.
                Okay = True
                sCrtDate = Oneline.Date
                sXInvNo = Oneline.Number

                ' Strips leading zeros from the invoice number, one per pass, with at most as many
                ' passes as the number has characters. For example, "00123" becomes "123", and
                ' "000" becomes an empty string.
                For I = 1 To Len(sXInvNo)
                    If Left(sXInvNo, 1) = "0" Then
                        sXInvNo = Mid(sXInvNo, 2)
                    End If
                Next

                TotSales = Oneline.TotalAmount
                sSaleUID = Oneline.UID.ToString
                XCustUID = Oneline.Customer.UID.ToString

                ' Finds the customer by UID in the card array. A result below 1 means the customer
                ' is not known, and the invoice is skipped.
                CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)

                If CustSub < 1 Then GoTo Processed

                If RptNo = "ITSCIT" Then
                    If UseSelectionArray Then
                        ' For ITSCIT with a selection array, customers who were not selected are
                        ' skipped.
                        If DT_SelectedItem(CustSub) = False Then
                            GoTo Processed
                        End If
                    End If
                End If

                If RptNo = "ITSITM" Then
                    ' When only item totals are wanted, CustSub is set to 0, so the lines are
                    ' recorded against subscript 0 rather than against the customer.
                    If ItemTotalsOnly <> 0 Then CustSub = 0
                End If

                If TotSales > 0 Then
                    ' For ITSITM with closed sales only, a positive invoice is kept only if it is
                    ' fully paid and its last payment date, after FlipDateNZ, falls within the
                    ' flipped from and to dates. A missing or unreadable payment date drops the
                    ' invoice.
                    If RptNo = "ITSITM" And ClosedSalesOnlyITP = True Then
                        If Oneline.BalanceDueAmount <> 0 Then
                            Okay = False
                        Else
                            Try
                                sX = Left(Oneline.LastPaymentDate, 10)
                                FlipDateNZ(sX)

                                If sX < sFlippedFromDate Or sX > sFlippedToDate Then
                                    Okay = False
                                End If

                            Catch ex As Exception
                                Okay = False
                            End Try
                        End If
                    End If
                Else
                    ' Invoices with a total of zero or less are checked against the range by their
                    ' own invoice date instead.
                    sX = sCrtDate
                    FlipDateNZ(sX)

                    If sX < sFlippedFromDate Or sX > sFlippedToDate Then
                        Okay = False
                    End If
                End If

                If okay = True Then

                    If Oneline.IsTaxInclusive Then
                        LineisTaxInclusive = True
                    Else
                        LineisTaxInclusive = False
                    End If

                    sXDate = Oneline.Date
                    sXPONbr = Oneline.CustomerPurchaseOrderNumber
                    sXComment = Oneline.Comment

                    Try
                        XSalespersonUID = Oneline.Salesperson.UID.ToString
                    Catch ex As Exception
                        XSalespersonUID = ""
                    End Try

                    sCrtUID = ""
                    XExchRate = 1

                    If XExchRate = 0 Then XExchRate = 1

                    TotalTax = Oneline.TotalTax

                    Try
                        ' Each optional field below is read inside a Try block, so an invoice
                        ' without a promised date, currency or salesperson gets an empty string
                        ' instead of halting the read.
                        sXPrmDate = Oneline.PromisedDate.ToString
                    Catch ex As Exception
                        sXPrmDate = ""
                    End Try

                    Try
                        sCrtForeignCode = Oneline.ForeignCurrency.Code
                    Catch ex As Exception
                        sCrtForeignCode = ""
                    End Try


                    If (RptNo = "ITSCIT" Or RptNo = "ITSITM" Or RptNo = "SCSHIP") And UseShippingAddress Then
                        sSplitAddr = New String(7) {}

                        Try
                            sSplitAddr = Split(Oneline.ShipToAddress, vbCrLf)
                            sShipCustName = sSplitAddr(0)
                        Catch ex As Exception
                            sSplitAddr(0) = ""
                            sShipCustName = ""
                        End Try

                        Try
                            sShipLine2 = sSplitAddr(1)
                        Catch ex As Exception
                            sShipLine2 = ""
                        End Try

                        Try
                            sShipLine3 = sSplitAddr(2)
                        Catch ex As Exception
                            sShipLine3 = ""
                        End Try

                        Try
                            sShipLine4 = sSplitAddr(3)
                        Catch ex As Exception
                            sShipLine4 = ""
                        End Try

                    End If

                    Call PrepareSalesDetails()

                    ' Okay is tested again after PrepareSalesDetails, so that call can still
                    ' exclude the invoice.
                    If Okay = True Then

                        TotInvceSub = 0
                        MaxInvceSub = 0
                        IncludeNoSP = True
                        sInvoiceType = "I"
                        sXStatus = "I"
                        CanCombineJobs = True
                        sInvoiceType = "I"

                        For LineNbr = 0 To Oneline.Lines.Count - 1

                            XQty = Oneline.Lines(LineNbr).ShipQuantity

                            Try
                                sXJobNbr = Oneline.Lines(LineNbr).Job.Number
                            Catch ex As Exception
                                sXJobNbr = ""
                            End Try

                            If Oneline.Lines(LineNbr).Total = 0 Then
                                ' A line with a zero total and a zero ship quantity is dropped
                                ' unless IncludeZeroLines is set.
                                If XQty = 0 And IncludeZeroLines = False Then GoTo NextLine
                            End If

                            Try
                                sCrtItemUID = Oneline.Lines(LineNbr).Item.UID.ToString
                            Catch ex As Exception
                                sCrtItemUID = ""
                            End Try

                            Call GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)

                            ' ItemSub is checked straight after the account lookup. A value below
                            ' 1 skips the line.
                            If ItemSub < 1& Then GoTo NextLine

                            If RptNo = "ITSITM" And ItemSub > 0& Then
                                If UseSelectionArray Then
                                    ' For ITSITM with a selection array, lines for items that were
                                    ' not selected are skipped.
                                    If DT_SelectedItem(ItemSub) = False Then GoTo NextLine
                                End If
                            End If

                            sXItemCode = sXItemNbr
                            sXItemName = sXItemName
                            sXAcCode = sIncomeAcCode
                            sXDescr = Oneline.Lines(LineNbr).Description
                            XPrice = Oneline.Lines(LineNbr).UnitPrice
                            XDiscount = Oneline.Lines(LineNbr).DiscountPercent

                            sCrtLocnUID = ""

                            Try
                                sXLocnIdent = Oneline.Lines(LineNbr).Location.Identifier
                                sXLocnName = Oneline.Lines(LineNbr).Location.Name
                            Catch ex As Exception
                                sXLocnIdent = ""
                                sXLocnName = ""

                            End Try

                            Try
                                ' A line with no tax code falls back to a tax rate of 0, which
                                ' makes the inclusive and exclusive amounts equal.
                                sCrtTaxCode = Oneline.Lines(LineNbr).TaxCode.Code
                                Call GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                            Catch ex As Exception
                                sCrtTaxCode = ""
                                XTaxRate = 0
                            End Try

                            TrnTotal = Oneline.Lines(LineNbr).Total

                            ' Converts the line total using the tax rate as a percentage. At 15%,
                            ' a tax-inclusive total of 115 gives 115 / 115 * 100 = 100 exclusive,
                            ' and the unit price is reduced the same way. A tax-exclusive total of
                            ' 100 gives 100 * 115 / 100 = 115 inclusive.
                            If Oneline.IsTaxInclusive Then
                                TrnInclAmt = TrnTotal
                                TrnExclAmt = TrnTotal / (100 + XTaxRate) * 100
                                XPrice = XPrice / (100 + XTaxRate) * 100
                            Else
                                TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                                TrnExclAmt = TrnTotal
                            End If

                            Call Roundup(TrnInclAmt, 2)
                            Call Roundup(TrnExclAmt, 2)

                            ' The GST is taken from the two rounded amounts, so that the inclusive
                            ' amount always equals the exclusive amount plus the GST to the cent.
                            XGST = TrnInclAmt - TrnExclAmt

                            If RptNo = "SALINV" And LinkPurchases Then
                                ' For SALINV with linked purchases, inventoried items get a cost
                                ' of sales of zero here. Every other report takes the line's cost
                                ' of goods sold.
                                If InvItemInventory(ItemSub) = "Y" Then
                                    XCOS = 0
                                End If

                            Else
                                XCOS = Oneline.Lines(LineNbr).CostOfGoodsSold

                            End If

                            ' For one particular company, matched by the start of its name or by
                            ' serial number, labour item codes add their quantity times HourlyRate
                            ' to the cost. For example, 2.5 hours at 40 adds 100.
                            If Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130" Then
                                If UCase(sXItemCode) = "LAB" Or UCase(sXItemCode) = "LAB-0" Or UCase(sXItemCode) = "LAB-PS" Then
                                    XCOS += (XQty * HourlyRate)
                                End If
                            End If

                            ' An item whose Field2 holds a percentage has its cost reduced by that
                            ' percentage. "20%" gives Val = 20, so TotV1 = 0.8, and a cost of 50
                            ' becomes 40. TotV1 is assigned only when the percentage lies strictly
                            ' between 0 and 100.
                            If InvItemField2(ItemSub).Contains("%") Then
                                AmtV = Val(InvItemField2(ItemSub))

                                If AmtV > 0 And AmtV < 100 Then
                                    TotV1 = (100 - AmtV) / 100
                                End If

                                XCOS *= TotV1
                            End If

                            Call Roundup(XCOS, 2)

                            ' The foreign cost takes the line's cost of goods sold before the
                            ' labour and percentage adjustments above.
                            ForeignCOS = Oneline.Lines(LineNbr).CostOfGoodsSold

                            Try
                                ' Reading .Value on foreign amounts that are absent throws an
                                ' exception, which sets all three foreign figures to zero.
                                ForeignUnitPrice = Oneline.Lines(LineNbr).UnitPriceForeign.Value
                                ForeignDiscount = Oneline.Lines(LineNbr).DiscountPercent
                                ForeignLineTotal = Oneline.Lines(LineNbr).TotalForeign.Value
                            Catch ex As Exception
                                ForeignUnitPrice = 0
                                ForeignDiscount = 0
                                ForeignLineTotal = 0
                            End Try

                            ForeignLineTotal = ForeignLineTotal

                            ' The foreign amounts follow the same inclusive and exclusive
                            ' conversion and rounding as the local amounts above.
                            If Oneline.IsTaxInclusive Then
                                ForeignInclAmt = ForeignLineTotal
                                ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                                ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                            Else
                                ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                                ForeignExclAmt = ForeignLineTotal
                            End If

                            Call Roundup(ForeignInclAmt, 2)
                            Call Roundup(ForeignExclAmt, 2)

                            ForeignGST = ForeignInclAmt - ForeignExclAmt

                            If sXInvNo.Contains("612969") Then
                                N = MsgBox("Hit 612969 " & "Value= " & TrnExclAmt)
                            End If

                            sX = sXItemCode
                            ' Each line that gets through the filters is written once to the
                            ' invoice arrays, under the invoice type "I".
                            Call Dt_UpdateInvceArrays(sInvoiceType, sCrtStatus, sSaleUID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance, sXDescr, XSales, XQty, XCOS, sXJobNbr, sXAcCode, sCrtLocnUID)
NextLine:
                        Next LineNbr

                    End If

                    ' After the lines are processed, the customer's name is looked up by CustSub,
                    ' which may be 0 when only item totals are wanted. The invoice summary is
                    ' updated only if Okay is still True.
                    sXCustName = DT_CustName(CustSub)

                    If Okay = True Then
                        Call ITP_UpdateSalesInfo()
                    End If

                End If

                ' These lines run only for invoices that did not jump straight to Processed.
                sXRef = Oneline.Number
                TotalAmount = Oneline.TotalAmount

Processed:
                ' Every invoice, whether kept or skipped, advances the progress bar.
                RecCount += 1
                Progress.PBar.Value = RecCount

                ' DoEvents keeps the forms responsive, so a press of the escape key can set
                ' EscapeKeyPressed and stop the loop early.
                System.Windows.Forms.Application.DoEvents()

                If EscapeKeyPressed = True Then Exit For


            Next Oneline

        End If

        ' The status form is closed here as well, because the loop closes it only when there is at
        ' least one invoice to process.
        ReadingDBase.Close()

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub


End Module
