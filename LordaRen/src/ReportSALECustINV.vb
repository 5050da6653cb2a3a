' Builds a "sales by customer (invoice)" worksheet in Excel from sales lines read for a chosen
' date range. SaleInvModule first gathers dates and filters through dialogs and loads jobs, items
' and customers. It then reads the sales lines and, when asked, links item purchases to them by
' item and job code, merging summary lines that share a customer and date. Next it assigns column
' letters, builds fixed-width sort keys, sorts them and walks the sorted lines, writing a row for
' each with customer, job and currency breaks. GetInvoicePercent, PrintTotals, CustomerTotals and
' DoNewPage share module-level state with it (SalesV, AmtV, CostV, SaleTot, PurchTot, XLRow and
' the column letters), so the column letters must be set before the first heading and the totals
' fields loaded before each totals call.
Imports Microsoft.Office.Interop

Module ReportSALECustINV

    'SALES BY CUSTOMER (INVOICE)
    Dim CustInvoiceFound() As Int16
    ''' <summary>
    ''' Indexed by customer subscript and sized to TotCustSub; set once a customer has been added to
    ''' the tick-box list so it appears only once however many lines it has, while CustInvoiceFound
    ''' marks every customer with at least one sales line.
    ''' </summary>
    Dim CustDisplayed() As Int16
    ''' <summary>
    ''' Per invoice line; set (True stored as -1 in an Int16) when a summary run has folded this
    ''' line into an earlier line with the same customer and date, so the sort step leaves it out.
    ''' </summary>
    Dim InvCombined() As Int16
    ''' <summary>
    ''' Per invoice line cost: starts as the line's cost of sale, is replaced by a matched purchase
    ''' amount when purchases are linked, and is summed when summary lines are merged.
    ''' </summary>
    Dim InvMatchedPurchAmt() As Decimal
    ''' <summary>
    ''' Per invoice line; "OTHER" marks lines built from unlinked purchases, which get the "OC" tag
    ''' in the sort key and no GP percentage.
    ''' </summary>
    Dim InvType() As String
    ''' <summary>
    ''' Per purchase; set once a purchase is matched to an invoice line so it can't be matched again
    ''' or be added later as an extra job cost.
    ''' </summary>
    Dim PurchLinked() As Int16
    ''' <summary>
    ''' TotInvoiceSub counts used entries of InvoiceInvNo and InvoiceFreight from subscript 1;
    ''' MaxInvoiceSub is their capacity, grown by 200 at a time.
    ''' </summary>
    Dim TotInvoiceSub As Int16
    Dim MaxInvoiceSub As Int16
    ''' <summary>
    ''' Distinct invoice numbers that received a linked purchase, parallel to InvoiceFreight, which
    ''' holds the freight of the first purchase linked to that number; the print loop looks freight
    ''' up here by invoice number.
    ''' </summary>
    Dim InvoiceInvNo() As String
    Dim InvoiceFreight() As Decimal
    Dim BalanceTot As Decimal
    Dim CustLine As Int16
    ''' <summary>
    ''' Cust* totals are running sums for the current customer, zeroed at each customer break and,
    ''' for detail reports with linked purchases, at each job break.
    ''' </summary>
    Dim CustSaleTot As Decimal
    Dim CustPurchTot As Decimal
    Dim CustFreightTot As Decimal
    Dim CustBalanceTot As Decimal
    ''' <summary>
    ''' Foreign* totals run per currency and are zeroed each time the currency changes in the sorted
    ''' output.
    ''' </summary>
    Dim ForeignSaleTot As Decimal
    Dim ForeignPurchTot As Decimal
    Dim ForeignFreightTot As Decimal
    Dim ForeignBalanceTot As Decimal
    ''' <summary>
    ''' GT* grand totals take every printed line and are zeroed only at the start of SaleInvModule.
    ''' </summary>
    Dim GTSaleTot As Decimal
    Dim GTPurchTot As Decimal
    Dim GTFreighttot As Decimal
    Dim GTBalancetot As Decimal
    Dim FreightTot As Decimal
    Dim NeedCustHeading As Int16
    ''' <summary>
    ''' SaleTot and PurchTot, with BalanceTot and FreightTot, are loaded by callers just before
    ''' PrintTotals or CustomerTotals, which read nothing else for the figures.
    ''' </summary>
    Dim SaleTot As Decimal
    Dim PurchTot As Decimal
    Dim NbrCustItems As Int16
    Dim SubTotDescr As String
    Dim sInvType As String
    ''' <summary>
    ''' Column letters handed out in SaleInvModule from "ABCDEFGHIJKL"; DoNewPage and both totals
    ''' helpers write through them, so they must be set before the first heading.
    ''' </summary>
    Dim NameCol As String
    Dim ItemCol As String
    Dim PurchCol As String
    Dim GPCol As String

    ''' <summary>
    ''' Runs the whole report: dialogs, reads, purchase linking, merging, sorting and writing. A
    ''' cancelled dialog (ExitOkay false) or Escape ends it early, and several of those early exits
    ''' return without MainWrapup.
    ''' </summary>
    Public Sub SaleInvModule(ByRef RptNo As String)
        ' Resets module state so a second run in the same session starts with empty totals and a
        ' freight list holding only slot 0.
        TotInvoiceSub = 0
        MaxInvoiceSub = 0
        ReDim InvoiceInvNo(MaxInvoiceSub)
        ReDim InvoiceFreight(MaxInvoiceSub)
        CustLine = 0
        CustSaleTot = 0
        CustPurchTot = 0
        CustFreightTot = 0
        CustBalanceTot = 0
        FreightTot = 0
        GTSaleTot = 0
        GTPurchTot = 0
        GTFreighttot = 0
        GTBalancetot = 0
        NbrCustomers = 0
        '
        '27.1.07
        NeedHdg = True
        NewPage = False
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = False
        ShowPrtDialog = True
        SomethingPrinted = False
        sLastCurrencyCode = ""
        sLastCustName = ""
        sLastJobCode = ""
        ' DatefromKeys picks which of the two date-range dialogs is shown; both supply the same
        ' from/to dates and financial-year bounds, and each form is disposed after its values are
        ' copied out.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then Exit Sub
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        ' The chosen dates are turned into the further date strings passed here by reference and
        ' to GetFlippedDates, before any data is read.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        ' The filter dialog sets the invoice-type choice, which is copied into sInvType because
        ' sInvoiceType is overwritten below for each reader; "A" brings in every sale type, "I"
        ' item sales only.
        FilterSALEINV.ShowDialog()
        If Not ExitOkay Then Exit Sub
        sInvType = sInvoiceType
        LinkPurchases = LinkPurchases
        FilterSALEINV.Dispose()
        '
        'check we have job details
        '26.6.07
        If LinkPurchases Then
            If Not FullJobsHaveBeenRead Or TotJobSub = 0 Then
                ReadJobsByID(LongestJobCode)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            End If
            If TotJobSub = 0 Then
                iMsgR = MsgBox("No Jobs found in the data file", MsgBoxStyle.OkOnly, "No Jobs found")
                MainWrapup()
                Exit Sub
            End If
        End If
        '
        ' check if we have item details
        '
        InventoryOnly = False
        ' Item and customer reads repeat while TimeOutError stays set, so a timed-out read is
        ' simply retried; Escape or a cancelled read leaves the report.
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        '
        'see if we need to pick up any customer info
        '
        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        '
        ReDim CustInvoiceFound(TotCustSub)
        ReDim CustDisplayed(TotCustSub)
        '
        sInvoiceType = "I"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False : TotInvceSub = 0
        ReadAPI_Item_Sales_Entries()

        ' Service, professional, time-billing and miscellaneous sales are read only for the "A"
        ' choice, each reader with its own type letter in sInvoiceType.
        If sInvType = "A" Then
            sInvoiceType = "S"
            TargetTable = "INV"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If

        If sInvType = "A" Then
            sInvoiceType = "P"
            TargetTable = "INV"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If

        If sInvType = "A" Then
            sInvoiceType = "T"
            TargetTable = "INV"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If

        If sInvType = "A" Then
            sInvoiceType = "M"
            TargetTable = "INV"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If

        ' Nothing read for the whole date range ends the report with a message.
        If TotInvceSub = 0 Then
            N = MsgBox("No Sales found in the date range specified", MsgBoxStyle.OkOnly, "No Sales")
            Exit Sub
        End If

        '
        'now create array of the invoices for the selection process
        '
        ReDim InvMatchedPurchAmt(TotInvceSub)
        ReDim InvCombined(TotInvceSub)
        ReDim InvType(TotInvceSub)
        '
        'set the array to display
        '
        TotalSalesV = 0
        ' One pass marks each customer that has sales, seeds each line's cost with its cost of
        ' sale and sums InvceExclSales for the confirmation message.
        For I = 1 To TotInvceSub
            CustInvoiceFound(InvceCustSub(I)) = True
            InvMatchedPurchAmt(I) = InvceCOS(I)
            TotalSalesV = TotalSalesV + InvceExclSales(I)
        Next I
        ' For item-only runs the user must confirm that the summed total agrees with the
        ' accounting system's item sales report before anything is written; No ends the report.
        ' Lines of 100.00 and 250.50, for example, give a shown total of 350.50, formatted by
        ' PrepareFigs.
        If sInvType = "I" Then
            FmtStr = TotalSalesV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtName = "Sales - Analyse Sales [Item]"
            sTxt = "Total Sales = $" & LTrim(FmtStr) & vbCrLf & vbCrLf
            sTxt = sTxt & "This should match the total from the MYOB report:" & vbCrLf
            sTxt = sTxt & "        " & sCrtName & vbCrLf
            sTxt = sTxt & "Do you want to proceed with the report?"
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Sales Total")
            If N = vbNo Then Exit Sub
        End If
        '
        'if we need to, bring in purchase data
        '
        If LinkPurchases Then
            If Not SuppliersHaveBeenReadByID Then
                ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
                If EscapeKeyPressed Then Exit Sub
            End If
            If TotSupplSub = 0 Then
                sTxt = "No Suppliers found for this report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Suppliers for report")
                Exit Sub
            End If

            ReadAPI_Item_Purchase_Invoices()
            If TotPurchSub = 0 Then
                N = MsgBox("No Item Purchases found in the date range specified", MsgBoxStyle.OkOnly, "No Sales")
                Exit Sub
            End If
        End If
        '
        'now create array of the purchases for checking
        '
        ReDim PurchLinked(TotPurchSub)
        '
        'now make resources for use in filter tickboxes
        '
        ReDim TickBoxUID(TotCustSub)
        ReDim AryTBItemSelected(TotCustSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        ' Builds the customer tick list in order of first appearance among the sales lines, one
        ' entry per customer holding its name and subscript; N counts the entries for TotTBSub.
        N = 0
        For InvceSub = 1 To TotInvceSub
            CustSub = InvceCustSub(InvceSub)
            If CustInvoiceFound(CustSub) Then
                If Not CustDisplayed(CustSub) Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
                    CustDisplayed(CustSub) = True
                    N = N + 1
                End If
            End If
        Next InvceSub
        FilterTickBoxes.TotTBSub = N
        ' The tick-box form is given one selection code for summary runs and another for detail
        ' runs.
        If SummaryReport Then
            FilterTickBoxes.CurrentArray = "SALINVS"
        Else
            FilterTickBoxes.CurrentArray = "SALINVD"
        End If
        FilterTickBoxes.LblHeading.Text = "Select your Customers"
        ' Every customer starts ticked; the form's Load handler is called directly before
        ' ShowDialog, and the ticks come back in AryTBItemSelected, which the sort step reads per
        ' customer.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next I
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If
        '
        ' if we are bringing account codes & balances in, we need to calculate the total for the purchase
        '
        If LinkPurchases Then
            For InvceSub = 1 To TotInvceSub
                ItemSub = InvceItemSub(InvceSub)
                sCrtJobCode = InvceJob(InvceSub)
                sX = InvItemCode(ItemSub)
                If sCrtJobCode <> "" Then
                    For Purchsub = 1 To TotPurchSub
                        If PurchItemSub(Purchsub) = ItemSub And PurchJobCode(Purchsub) = sCrtJobCode And Not PurchLinked(Purchsub) Then
                            InvMatchedPurchAmt(InvceSub) = PurchAmt(Purchsub)
                            PurchLinked(Purchsub) = True
                            N = 0
                            For I = 1 To TotInvoiceSub
                                If InvoiceInvNo(I) = InvceInvNo(InvceSub) Then
                                    N = I
                                    Exit For
                                End If
                            Next I
                            ' Growth example: with MaxInvoiceSub at 0 the first new invoice number
                            ' makes TotInvoiceSub 1, which exceeds 0, so both arrays grow to 200
                            ' slots; the 201st distinct number grows them to 400.
                            If N = 0 Then
                                TotInvoiceSub = TotInvoiceSub + 1
                                If TotInvoiceSub > MaxInvoiceSub Then
                                    MaxInvoiceSub = MaxInvoiceSub + 200
                                    ReDim Preserve InvoiceInvNo(MaxInvoiceSub)
                                    ReDim Preserve InvoiceFreight(MaxInvoiceSub)
                                End If
                                InvoiceInvNo(TotInvoiceSub) = InvceInvNo(InvceSub)
                                InvoiceFreight(TotInvoiceSub) = PurchFreight(Purchsub)
                            End If
                        End If
                    Next Purchsub
                End If
            Next InvceSub
            '
            'add purchases without a linked invoice line to the total array
            '
            For Purchsub = 1 To TotPurchSub
                If Not PurchLinked(Purchsub) Then
                    ItemSub = PurchItemSub(Purchsub)
                    sCrtJobCode = PurchJobCode(Purchsub)
                    If sCrtJobCode = "" Then Continue For
                    ' Without DisplayPurchases the cost is folded into the first line whose item
                    ' code is OTHERCOSTS. The first such purchase finds none, falls through and
                    ' creates that line below; for example, unlinked purchases of 40 and 60 end as
                    ' one OTHERCOSTS line costing 100, provided the first finds a sales line for
                    ' its job.
                    If Not DisplayPurchases Then
                        N = 0
                        For I = 1 To TotInvceSub
                            If InvceItemCode(I) = "OTHERCOSTS" Then
                                InvMatchedPurchAmt(I) += PurchAmt(Purchsub)
                                GoTo NextPurchase
                            End If
                        Next I
                    End If
                    ' The new line borrows its customer and date from the first sales line with
                    ' the same job; a purchase whose job has no sales line is dropped.
                    InvceSub = 0
                    For I = 1 To TotInvceSub
                        If InvceJob(I) = sCrtJobCode Then
                            InvceSub = I
                            Exit For
                        End If
                    Next I
                    If InvceSub = 0 Then Continue For
                    ' The shared invoice arrays grow through IncreaseInvceArrays once their
                    ' capacity is passed, while this module's own per-line arrays are extended one
                    ' slot at a time.
                    TotInvceSub = TotInvceSub + 1
                    If TotInvceSub > MaxInvceSub Then IncreaseInvceArrays()
                    ReDim Preserve InvMatchedPurchAmt(TotInvceSub)
                    ReDim Preserve InvCombined(TotInvceSub)
                    ReDim Preserve InvType(TotInvceSub)
                    InvceCustSub(TotInvceSub) = InvceCustSub(InvceSub)
                    InvceJob(TotInvceSub) = sCrtJobCode
                    InvceDate(TotInvceSub) = InvceDate(InvceSub)
                    InvceInvNo(TotInvceSub) = ""
                    ' With DisplayPurchases the purchase shows as a line of its own: type "I" with
                    ' item code and quantity when it names an item, otherwise type "O" with a
                    ' blank code, which the detail output prints through the account-code branch.
                    If DisplayPurchases Then
                        If PurchItemSub(Purchsub) > 0 Then
                            InvceItemSub(TotInvceSub) = PurchItemSub(Purchsub)
                            InvceQty(TotInvceSub) = PurchQty(Purchsub)
                            sX = InvItemCode(PurchItemSub(Purchsub))
                            InvceType(TotInvceSub) = "I"
                        Else
                            sX = ""
                            InvceType(TotInvceSub) = "O"
                        End If
                        InvceItemCode(TotInvceSub) = sX
                        InvceDescr(TotInvceSub) = PurchDescr(Purchsub)
                    Else
                        InvceItemCode(TotInvceSub) = "OTHERCOSTS"
                        InvceDescr(TotInvceSub) = "Other Purchases for this Job"
                    End If
                    ' The "OTHER" mark gives the line the "OC" sort tag and makes
                    ' GetInvoicePercent leave its percentage blank.
                    InvType(TotInvceSub) = "OTHER"
                    InvMatchedPurchAmt(TotInvceSub) = PurchAmt(Purchsub)
                End If
NextPurchase:
            Next Purchsub
        End If
        '
        'if summary report, combine all lines with same date + customer
        '
        If SummaryReport Then
            For InvceSub = 1 To TotInvceSub
                For I = 1 To TotInvceSub
                    If InvCombined(InvceSub) Then Continue For
                    If I = InvceSub Then Continue For
                    If InvceCustSub(I) <> InvceCustSub(InvceSub) Then Continue For
                    If InvceDate(I) <> InvceDate(InvceSub) Then Continue For
                    InvceQty(InvceSub) += InvceQty(I)
                    InvceExclSales(InvceSub) += InvceExclSales(I)
                    InvMatchedPurchAmt(InvceSub) += InvMatchedPurchAmt(I)
                    InvCombined(I) = True
                Next I
            Next InvceSub
        End If
        '
        ' now set up column codes
        '
        sX = "ABCDEFGHIJKL"
        If SummaryReport Then
            NextCol = 1
            '
            NameCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            DateCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            InvNoCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            AmountCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = AmountCol
            If LinkPurchases Then
                PurchCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                ProfitCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                GPCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = GPCol
            Else
                BalanceCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = BalanceCol
            End If
        End If

        If DetailReport Then
            NextCol = 1
            '
            NameCol = "A"
            DateCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            InvNoCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            QtyCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            ItemCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            DescrCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            AmountCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = AmountCol
            If LinkPurchases Then
                PurchCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                GPCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = GPCol
            End If
        End If
        '
        'sort out font size
        '
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = PtrtLines
        '
        PrnOrient = 1
        '
        SelectedCurrCode = ""
        ' With foreign-currency sales and no conversion the currency dialog sets SelectedCurrCode;
        ' otherwise every amount is reported in local currency.
        If ForeignSalesFound And Not ConvertToLocal Then
            SingleCurrency = False
            FilterCurrency.ShowDialog()
            If Not ExitOkay Then Exit Sub
        Else
            ConvertToLocal = True
        End If
        '
        'now prepare for the report
        'first set up array of invoices for sorting
        '
        SortSub = 0
        SortLen = 77
        ReDim SortArray(TotInvceSub)
        For InvceSub = 1 To TotInvceSub
            CustSub = InvceCustSub(InvceSub)
            ' Lines of unticked customers, lines absorbed by a summary merge and, when purchases
            ' are linked, lines without a job code are left out of the report.
            If Not AryTBItemSelected(CustSub) Then Continue For
            If InvCombined(InvceSub) Then Continue For
            sCrtCustName = Left(DT_CustName(CustSub), 30)
            sCrtItemCode = InvceItemCode(InvceSub)
            sCrtJobCode = InvceJob(InvceSub)

            If LinkPurchases And sCrtJobCode = "" Then
                Continue For
            End If

            sCrtForeignCode = InvceForeignCode(InvceSub)
            ' With conversion off, a line is kept for "ALL", for a blank selection when the line
            ' is local, or when its code equals the selection.
            If ForeignSalesFound Then
                If ConvertToLocal = 0 Then
                    Okay = False
                    If SelectedCurrCode = "ALL" Then
                        Okay = True
                    ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                        Okay = True
                    ElseIf sCrtForeignCode = SelectedCurrCode Then
                        Okay = True
                    End If
                End If
                If Not Okay Then Continue For
                ' Local lines get "  LOC", whose leading spaces sort them ahead of codes such as
                ' "AUD"; with conversion on the code is blanked so currencies don't split the
                ' report.
                If sCrtForeignCode = "" Then
                    sCrtForeignCode = "  LOC"
                End If
                If ConvertToLocal Then
                    sCrtForeignCode = Space(5)
                End If
            Else
                sCrtForeignCode = Space(5)
            End If
            sCrtDate = InvceDate(InvceSub)
            FlipDateNZ(sCrtDate)
            sCrtInvNo = InvceInvNo(InvceSub)
            ' Zero-padding to 20 characters makes numeric invoice numbers sort by value: "57"
            ' becomes eighteen zeros then 57 and sorts ahead of "123" padded the same way.
            Do While Len(sCrtInvNo) < 20
                sCrtInvNo = "0" & sCrtInvNo
            Loop
            '
            If InvType(InvceSub) = "OTHER" Then
                sX = "OC"
            Else
                sX = "IT"
            End If
            SortSub = SortSub + 1
            sXSub = InvceSub
            SortArray(SortSub) = Space(SortLen)
            If SummaryReport And SortbyDate Then
                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                Mid(SortArray(SortSub), 6, 6) = sCrtDate
                Mid(SortArray(SortSub), 12, 30) = sCrtCustName
                Mid(SortArray(SortSub), 73, 5) = sXSub
            Else
                If SummaryReport And LinkPurchases And SortByPercent Then
                    ' Percent ordering subtracts from 1,000,000 and zero-pads to 30 digits, so
                    ' higher percentages give smaller keys: 40% gives 999960 and 25% gives 999975,
                    ' putting 40% first in an ascending sort.
                    GetInvoicePercent()
                    TotV = 1000000 - PercentV
                    sX = TotV
                    Do While Len(sX) < 30
                        sX = "0" & sX
                    Loop
                    Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                    Mid(SortArray(SortSub), 6, 30) = sX
                Else
                    Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                    Mid(SortArray(SortSub), 6, 30) = sCrtCustName
                End If
                If LinkPurchases Then
                    Mid(SortArray(SortSub), 36, 20) = sCrtJobCode
                    Mid(SortArray(SortSub), 56, 2) = sX
                    Mid(SortArray(SortSub), 58, 15) = sCrtItemCode
                Else
                    Mid(SortArray(SortSub), 36, 20) = sCrtInvNo
                    Mid(SortArray(SortSub), 56, 2) = "  "
                    Mid(SortArray(SortSub), 58, 15) = ""
                End If
                Mid(SortArray(SortSub), 73, 5) = sXSub
            End If
        Next InvceSub
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found for selected Customers")
            Exit Sub
        End If
        '
        'now do the sort
        '
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        ' For file output the user picks an Excel file, and OpenExcelFile is given "L" when
        ' purchase columns are added and "P" otherwise.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            If LinkPurchases Then
                sX = "L"
            Else
                sX = "P"
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If
        '
        For SortSub = 1 To TotSortSub
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            InvceSub = Val(Right(SortArray(SortSub), 5))
            CustSub = InvceCustSub(InvceSub)
            sCrtCustName = DT_CustName(CustSub)
            sCrtJobCode = InvceJob(InvceSub)
            sCrtInvNo = InvceInvNo(InvceSub)
            sCrtDate = InvceDate(InvceSub)
            ' A full page sets NewPage but clears NeedHdg, so in file output after the first rows
            ' DoNewPage returns without writing a new heading.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = False
            End If
            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            If PrtCancelled Then Exit For
            ' In demo run mode output stops once TotLines passes 30 unless Lorlaro is set, with
            ' sCeasePrinting written below the last row.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            ' Detail reports with linked purchases close each job with a CustomerTotals block,
            ' then zero the running totals and leave a blank row. Because this runs before the
            ' customer break, a job change at a customer change leaves CustSaleTot at zero, so the
            ' customer block below prints nothing more.
            If DetailReport And LinkPurchases Then
                If sCrtJobCode <> sLastJobCode Then
                    '
                    'print totals
                    '
                    If sLastJobCode <> "" Then
                        SaleTot = CustSaleTot
                        PurchTot = CustPurchTot
                        FreightTot = CustFreightTot
                        CustomerTotals()
                        CustSaleTot = 0
                        CustPurchTot = 0
                        CustFreightTot = 0
                        XLRow = XLRow + 2
                    End If
                End If
            End If
            '
            'if sort by date and summary report, print subtotals when date changes
            '
            If SummaryReport And SortbyDate Then
                If sCrtDate <> sLastDate Then
                End If
            End If
            '
            'if we're not sorting by date AND the customer name has changed, we must print totals
            '
            If Not SortbyDate Then
                If sCrtCustName <> sLastCustName Then
                    If sLastCustName <> "" Then
                        If (SummaryReport Or Not LinkPurchases) And Not NoTotals Then
                            SaleTot = CustSaleTot
                            PurchTot = CustPurchTot + CustFreightTot
                            BalanceTot = CustBalanceTot
                            SubTotDescr = ""
                            PrintTotals()
                        End If
                        If DetailReport And LinkPurchases And CustSaleTot > 0 Then
                            SaleTot = CustSaleTot
                            PurchTot = CustPurchTot
                            BalanceTot = CustBalanceTot
                            FreightTot = CustFreightTot
                            CustomerTotals()
                        End If
                    End If
                    CustLine = 0
                    CustSaleTot = 0
                    CustPurchTot = 0
                    CustFreightTot = 0
                    CustBalanceTot = 0
                    NbrCustItems = 0
                    NbrCustomers = NbrCustomers + 1
                    NeedCustHeading = True
                    XFreight = 0
                End If
            End If
            ' Only with unconverted foreign sales: a currency change prints the previous
            ' currency's totals shaded and tagged "FC", then writes the new currency's name in
            ' bold dark blue in column A; sCurrencyText keeps its earlier text if a code is not in
            ' the currency list.
            If ForeignSalesFound And Not ConvertToLocal Then
                If InvceForeignCode(InvceSub) = "" Then
                    sCrtForeignCode = "LOCAL"
                    sCurrencyText = "Local Currency"
                Else
                    sCrtForeignCode = InvceForeignCode(InvceSub)
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                            Exit For
                        End If
                    Next J
                End If
                'print currency totals
                If sCrtForeignCode <> sLastCurrencyCode Then
                    If sLastCurrencyCode <> "" Then
                        If SummaryReport Or Not LinkPurchases Then
                            SaleTot = ForeignSaleTot
                            PurchTot = ForeignPurchTot + ForeignFreightTot
                            BalanceTot = ForeignBalanceTot
                            SubTotDescr = sLastCurrencyText & " Total"
                            NeedRGB = True
                            sTotalType = "FC"
                            PrintTotals()
                        End If
                        If DetailReport And LinkPurchases And CustSaleTot > 0 Then
                            SaleTot = ForeignSaleTot
                            PurchTot = ForeignPurchTot
                            BalanceTot = ForeignBalanceTot
                            FreightTot = ForeignFreightTot
                            NeedRGB = True
                            sTotalType = "FC"
                            CustomerTotals()
                        End If
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)
                    XLWS.Cells(XLRow, "A").Value = sCurrencyText
                    XLRow = XLRow + 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    ForeignSaleTot = 0
                    ForeignPurchTot = 0
                    ForeignBalanceTot = 0
                    ForeignFreightTot = 0
                    ForeignTotUnits = 0
                End If
                sLastCurrencyCode = sCrtForeignCode
                sLastCurrencyText = sCurrencyText
            End If
            ' With NewPageFlag, once something has been printed, each customer starts a new page,
            ' and in detail reports DoNewPage puts the name into the page heading instead of a
            ' row. Summary reports with NoTotals put the name on the first line's own row without
            ' advancing; otherwise the name takes a bold row of its own.
            If NeedCustHeading Then
                If NewPageFlag And SomethingPrinted Then
                    NeedHdg = True
                    NewPage = True
                    PageNbr = 0
                    XLRow = XLRow + 2
                End If
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If Not NewPageFlag Then
                    If SummaryReport Then
                        If NoTotals Then
                            XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                        Else
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                            XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                            ' The extra fill applies only for one fixed CompanySerialNumber.
                            If CompanySerialNumber = "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBGR1, RGBGR2, RGBGR3)
                            XLRow = XLRow + 1
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                        End If
                    End If
                    If DetailReport Then
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                        XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                        If CompanySerialNumber = "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, NameCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBGR1, RGBGR2, RGBGR3)
                        XLRow = XLRow + 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    End If
                End If
                NeedCustHeading = False
            End If
            ' Local lines, or all lines when converting, take local sales and balance; other lines
            ' take the foreign-currency fields, and cost is InvMatchedPurchAmt either way. Sales
            ' 200 and cost 150 give AmtV 50, and a GP% of 25 on sales or about 33 on cost.
            If InvceForeignCode(InvceSub) = "" Or ConvertToLocal Then
                SalesV = InvceExclSales(InvceSub)
                AmtV = InvceExclSales(InvceSub) - InvMatchedPurchAmt(InvceSub)
                CostV = InvMatchedPurchAmt(InvceSub)
                If LinkPurchases Then GetInvoicePercent()
                sCrtAmount = SalesV
                BalanceV = InvceBalance(InvceSub)
            End If
            If InvceForeignCode(InvceSub) <> "" And Not ConvertToLocal Then
                SalesV = InvceForeignExclAmt(InvceSub)
                AmtV = InvceForeignExclAmt(InvceSub) - InvMatchedPurchAmt(InvceSub)
                CostV = InvMatchedPurchAmt(InvceSub)
                If LinkPurchases Then GetInvoicePercent()
                sCrtAmount = SalesV
                BalanceV = InvceForeignBalance(InvceSub)
            End If
            '
            'get freight (if any)
            '
            For I = 1 To TotInvoiceSub
                If InvoiceInvNo(I) = InvceInvNo(InvceSub) Then
                    XFreight = InvoiceFreight(I)
                    Exit For
                End If
            Next I
            ' Summary rows: dates and numbers carry a leading apostrophe so Excel keeps them as
            ' text; with purchases the cost shown includes freight and profit is sale minus that
            ' cost. Sale 1000, cost 600 and freight 50 show cost 650 and profit 350.
            If SummaryReport Then
                If SortbyDate Then
                    '
                    'print sale name, if required
                    '
                    XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                End If
                '
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                If LinkPurchases Then
                    XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtJobCode
                Else
                    XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                End If
                XLWS.Cells(XLRow, AmountCol).Value = sCrtAmount
                If LinkPurchases Then
                    XLWS.Cells(XLRow, PurchCol).Value = CStr(InvMatchedPurchAmt(InvceSub) + XFreight)
                    XLWS.Cells(XLRow, ProfitCol).Value = CStr(SalesV - (InvMatchedPurchAmt(InvceSub) + XFreight))
                    XLWS.Cells(XLRow, GPCol).Value = sPercent
                Else
                    XLWS.Cells(XLRow, BalanceCol).Value = CStr(BalanceV)
                End If
                XLRow = XLRow + 1
                CustLine = CustLine + 1
            End If
            ' Detail rows show quantity, item code and item name for type "I" lines, and account
            ' code with description for the rest; cost here excludes freight, which appears only
            ' in the CustomerTotals block.
            If DetailReport Then
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                If LinkPurchases Then
                    XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtJobCode
                Else
                    XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                End If
                If InvceType(InvceSub) = "I" Then
                    XLWS.Cells(XLRow, QtyCol).Value = CStr(InvceQty(InvceSub))
                    XLWS.Cells(XLRow, ItemCol).Value = "'" & InvceItemCode(InvceSub)
                    XLWS.Cells(XLRow, DescrCol).Value = "'" & InvceItemName(InvceSub)
                Else
                    XLWS.Cells(XLRow, ItemCol).Value = "'" & InvceAccountCode(InvceSub)
                    XLWS.Cells(XLRow, DescrCol).Value = InvceDescr(InvceSub)
                End If
                XLWS.Cells(XLRow, AmountCol).Value = sCrtAmount
                If LinkPurchases Then
                    XLWS.Cells(XLRow, PurchCol).Value = InvMatchedPurchAmt(InvceSub)
                    XLWS.Cells(XLRow, GPCol).Value = sPercent
                End If
                XLRow = XLRow + 1
            End If
            ' Every written line adds its sale, cost and balance to the customer, currency and
            ' grand totals that the breaks and the closing section print.
            NbrCustItems = NbrCustItems + 1
            CustSaleTot = CustSaleTot + SalesV
            CustPurchTot = CustPurchTot + InvMatchedPurchAmt(InvceSub)
            CustFreightTot = XFreight
            CustBalanceTot = CustBalanceTot + BalanceV
            '
            'keep balance for various totals or sub-totals
            '
            ForeignSaleTot = ForeignSaleTot + SalesV
            ForeignPurchTot = ForeignPurchTot + InvMatchedPurchAmt(InvceSub)
            ForeignFreightTot = XFreight
            ForeignBalanceTot = ForeignBalanceTot + BalanceV
            GTSaleTot = GTSaleTot + SalesV
            GTPurchTot = GTPurchTot + InvMatchedPurchAmt(InvceSub)
            GTFreighttot = GTFreighttot + XFreight
            GTBalancetot = GTBalancetot + BalanceV
            SomethingPrinted = True
            sLastCustName = sCrtCustName
            sLastJobCode = sCrtJobCode
            ' DoEvents lets the progress bar repaint and the form respond while rows are written.
            Progress.PBar.Value = SortSub
            System.Windows.Forms.Application.DoEvents()
        Next SortSub
        '
        If Not PrtCancelled Then
            If SomethingPrinted Then
                SaleTot = CustSaleTot
                PurchTot = CustPurchTot
                BalanceTot = CustBalanceTot
                If (SummaryReport Or Not LinkPurchases) And Not NoTotals Then
                    SubTotDescr = ""
                    PrintTotals()
                End If
                If DetailReport And LinkPurchases Then
                    SaleTot = CustSaleTot
                    PurchTot = CustPurchTot
                    FreightTot = CustFreightTot
                    CustomerTotals()
                End If
                If sLastCurrencyCode <> "" And Not ConvertToLocal Then
                    If sLastCurrencyCode <> "" Then
                        If SummaryReport Or Not LinkPurchases Then
                            SaleTot = ForeignSaleTot
                            PurchTot = ForeignPurchTot + ForeignFreightTot
                            BalanceTot = ForeignBalanceTot
                            SubTotDescr = sLastCurrencyText & " Total"
                            NeedRGB = True
                            sTotalType = "FC"
                            PrintTotals()
                        End If
                        '
                        If DetailReport And LinkPurchases And CustSaleTot > 0 Then
                            SaleTot = ForeignSaleTot
                            PurchTot = ForeignPurchTot
                            BalanceTot = ForeignBalanceTot
                            FreightTot = ForeignFreightTot
                            CustomerTotals()
                        End If
                    End If
                End If
                If NbrCustomers > 1 Or SortbyDate Then
                    If (SummaryReport Or Not LinkPurchases) And ConvertToLocal Then
                        SaleTot = GTSaleTot
                        PurchTot = GTPurchTot + GTFreighttot
                        BalanceTot = GTBalancetot
                        SubTotDescr = "Grand Total"
                        NeedRGB = True
                        sTotalType = "GT"
                        PrintTotals()
                    End If
                End If
                ' A closing note tells the reader that foreign amounts were converted.
                If ForeignSalesFound And ConvertToLocal Then
                    sTxt = "Note:  Foreign currencies have been converted to local values"
                    XLWS.Cells(XLRow, "A").Value = sTxt
                    XLRow = XLRow + 1
                End If
            End If
        End If
        ' MainWrapup runs both after normal completion and after a cancel inside the print loop.
        MainWrapup()
    End Sub
    ''' <summary>
    ''' Works from the module's SalesV, AmtV and CostV and the current InvceSub. "OTHER" lines get a
    ''' blank percentage; other lines get the margin over sales when CalculatePCSales is set,
    ''' otherwise over cost, rounded with Roundup to no places. A zero margin or zero divisor gives
    ''' 0% and avoids a division by zero; AmtV 50 over SalesV 200 gives "25%".
    ''' </summary>
    Private Sub GetInvoicePercent()
        If InvType(InvceSub) = "OTHER" Then
            PercentV = 0
            sPercent = ""
        Else
            If CalculatePCSales Then
                If AmtV <> 0 And SalesV <> 0 Then
                    PercentV = AmtV / SalesV * 100
                Else
                    PercentV = 0
                End If
            Else
                If AmtV <> 0 And CostV <> 0 Then
                    PercentV = AmtV / CostV * 100
                Else
                    PercentV = 0
                End If
            End If
            Roundup(PercentV, 0)
            sPercent = CStr(PercentV) & "%"
        End If
    End Sub
    ''' <summary>
    ''' Writes one total row at XLRow from SaleTot, PurchTot and BalanceTot, which the caller loads
    ''' first (callers fold freight into PurchTot). The percentage follows the GetInvoicePercent
    ''' rule but is left blank, not "0%", when the margin or divisor is zero.
    ''' </summary>
    Private Sub PrintTotals()
        If LinkPurchases Then
            AmtV = SaleTot - PurchTot
            CostV = PurchTot
            If CalculatePCSales Then
                If AmtV <> 0 And SaleTot <> 0 Then
                    PercentV = AmtV / SaleTot * 100
                    Roundup(PercentV, 0)
                    sPercent = PercentV & "%"
                Else
                    sPercent = ""
                End If
            Else
                If AmtV <> 0 And CostV <> 0 Then
                    PercentV = AmtV / CostV * 100
                    Roundup(PercentV, 0)
                    sPercent = PercentV & "%"
                Else
                    sPercent = ""
                End If
            End If
        End If
        '
        'total & double underline
        '
        If DetailReport Then
            XLWS.Range(XLWS.Cells(XLRow - 1, DescrCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            If sTotalType = "FC" Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)
            End If
            XLWS.Cells(XLRow, "A").Value = SubTotDescr
            If sTotalType = "FC" Or sTotalType = "GT" Then
                XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            End If
            XLWS.Cells(XLRow, AmountCol).Value = CStr(SaleTot)
            If LinkPurchases Then
                XLWS.Cells(XLRow, PurchCol).Value = CStr(PurchTot)
                XLWS.Cells(XLRow, GPCol).Value = sPercent
            End If
            If NeedRGB Then
                XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            If sTotalType = "FC" Then
                XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.DarkBlue)
            End If
            XLWS.Cells(XLRow, "A").Value = SubTotDescr
            If sTotalType = "FC" Or sTotalType = "GT" Then
                XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            End If
            XLWS.Cells(XLRow, AmountCol).Value = CStr(SaleTot)
            If LinkPurchases Then
                XLWS.Cells(XLRow, PurchCol).Value = CStr(PurchTot)
                XLWS.Cells(XLRow, ProfitCol).Value = CStr(SaleTot - PurchTot)
                XLWS.Cells(XLRow, GPCol).Value = sPercent
            Else
                XLWS.Cells(XLRow, BalanceCol).Value = CStr(BalanceTot)
            End If
            ' Summary shading uses the RGBC colours when NeedRGB is set, except for one
            ' CompanySerialNumber, which always gets the RGBGR fill.
            If NeedRGB And CompanySerialNumber <> "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            If CompanySerialNumber = "649325105092" Then XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBGR1, RGBGR2, RGBGR3)
        End If
        ' The total takes one row, plus a blank row for summary reports and currency totals;
        ' sTotalType and NeedRGB are cleared so they apply to this call only.
        XLRow = XLRow + 1
        If SummaryReport Or sTotalType = "FC" Then
            XLRow = XLRow + 1
        End If
        sTotalType = ""
        NeedRGB = False
    End Sub
    ''' <summary>
    ''' Writes a three-row block in the detail columns: "Sale Total" with sale, cost and GP% before
    ''' freight; "Purchase Total and Freight" with cost plus freight in the amount column and
    ''' freight alone in the cost column; and "Gross Profit" with sale minus cost and freight and a
    ''' recomputed GP%. Sale 1000, cost 600 and freight 50 give 40% on sales in the first row and
    ''' 350 at 35% in the last.
    ''' </summary>
    Private Sub CustomerTotals()
        AmtV = SaleTot - PurchTot
        CostV = PurchTot
        If CalculatePCSales Then
            If AmtV <> 0 And SaleTot <> 0 Then
                PercentV = AmtV / SaleTot * 100
                Roundup(PercentV, 0)
                sPercent = PercentV & "%"
            Else
                sPercent = ""
            End If
        Else
            If AmtV <> 0 And CostV <> 0 Then
                PercentV = AmtV / CostV * 100
                Roundup(PercentV, 0)
                sPercent = PercentV & "%"
            Else
                sPercent = ""
            End If
        End If
        XLWS.Range(XLWS.Cells(XLRow - 1, DescrCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        '
        'print total lines
        '
        XLWS.Cells(XLRow, DescrCol).Value = "Sale Total"
        XLWS.Cells(XLRow, AmountCol).Value = CStr(SaleTot)
        XLWS.Cells(XLRow, PurchCol).Value = CStr(PurchTot)
        XLWS.Cells(XLRow, GPCol).Value = sPercent
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, DescrCol).Value = "Purchase Total and Freight"
        XLWS.Cells(XLRow, AmountCol).Value = CStr(PurchTot + FreightTot)
        XLWS.Cells(XLRow, PurchCol).Value = CStr(FreightTot)
        XLRow = XLRow + 1
        AmtV = SaleTot - (PurchTot + FreightTot)
        CostV = PurchTot + FreightTot
        If CalculatePCSales Then
            If AmtV <> 0 And SaleTot <> 0 Then
                PercentV = AmtV / SaleTot * 100
                Roundup(PercentV, 0)
                sPercent = PercentV & "%"
            Else
                sPercent = ""
            End If
        Else
            If AmtV <> 0 And CostV <> 0 Then
                PercentV = AmtV / CostV * 100
                Roundup(PercentV, 0)
                sPercent = PercentV & "%"
            Else
                sPercent = ""
            End If
        End If
        ' Only the amount cell above the Gross Profit row is underlined, marking the subtraction
        ' shown there.
        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, AmountCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        '
        'print total lines
        '
        XLWS.Cells(XLRow, DescrCol).Value = "Gross Profit"
        XLWS.Cells(XLRow, AmountCol).Value = CStr(SaleTot - (PurchTot + FreightTot))
        XLWS.Cells(XLRow, GPCol).Value = sPercent
        If NeedRGB Then
            XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        XLRow = XLRow + 1
    End Sub
    ''' <summary>
    ''' Starts a page: zeroes TotLines and builds the heading text. In file output it then either
    ''' returns early or adds a page break, and the first call sets up the sheet's page layout.
    ''' ReportHeading writes the title, after which two bold header rows follow with column widths
    ''' and number formats, the second row underlined.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Sales by Customer (Invoice "
        If SummaryReport Then
            HdgText = HdgText & "- Summary)"
        Else
            HdgText = HdgText & "- Detail)"
            If NewPageFlag Then HdgText2 = sCrtCustName
        End If
        If PrintToFile Then
            If SummaryReport Then
                MergeCols = "BE"
            Else
                MergeCols = "CE"
            End If
            If SomethingPrinted Then
                ' When NeedHdg is off after output has begun, only NewPage is cleared, so page
                ' overflows inside the worksheet don't repeat the column headings.
                If NeedHdg = 0 Then
                    NewPage = False
                    Exit Sub
                End If
                If NewPageFlag Then
                    ' With NewPageFlag each customer starts after a manual page break at the
                    ' current row, and PageNbr restarts at 0.
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            Else
                XLCol = 1
                ' First heading only: earlier breaks are cleared, a vertical break is set at
                ' column K and the sheet is scaled to one page wide with any height; Zoom must be
                ' False for the FitToPages settings to take effect.
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If
        ' ReportHeading is given XLRow, TotLines and the merge range ("BE" for summary, "CE" for
        ' detail) and may set PrtCancelled, in which case the column headers are not written.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 25
        XLWS.Columns(InvNoCol & ":" & InvNoCol).ColumnWidth = 10
        XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 10
        ' Money columns are right-aligned with thousands separators and two decimals, reapplied
        ' with each heading.
        XLWS.Columns(AmountCol & ":" & AmountCol).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Columns(AmountCol & ":" & AmountCol).Numberformat = "###,###,##0.00"
        If LinkPurchases Then
            XLWS.Columns(PurchCol & ":" & GPCol).HorizontalAlignment = Excel.Constants.xlRight
            If SummaryReport Then
                XLWS.Columns(PurchCol & ":" & ProfitCol).Numberformat = "##,###,##0.00"
            Else
                XLWS.Columns(PurchCol & ":" & PurchCol).Numberformat = "##,###,##0.00"
            End If
        Else
            If SummaryReport Then
                XLWS.Columns(BalanceCol & ":" & BalanceCol).Numberformat = "##,###,##0.00"
                XLWS.Columns(BalanceCol & ":" & BalanceCol).HorizontalAlignment = Excel.Constants.xlRight
            End If
        End If
        '
        XLWS.Cells(XLRow, AmountCol).Value = "Sale"
        If LinkPurchases Then
            XLWS.Cells(XLRow, PurchCol).Value = "Purchase"
            If SummaryReport Then
                XLWS.Cells(XLRow, ProfitCol).Value = "Gross"
            End If
        Else
            If SummaryReport Then
                XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
            End If
        End If
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        If SummaryReport Then
            XLWS.Cells(XLRow, NameCol).Value = "   Customer"
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            If LinkPurchases Then
                XLWS.Cells(XLRow, InvNoCol).Value = "Job No"
            Else
                XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
            End If
            XLWS.Columns(AmountCol & ":" & AmountCol).ColumnWidth = 12
            XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            If LinkPurchases Then
                XLWS.Columns(PurchCol & ":" & PurchCol).ColumnWidth = 12
                XLWS.Columns(ProfitCol & ":" & ProfitCol).ColumnWidth = 12
                XLWS.Cells(XLRow, PurchCol).Value = "Cost"
                XLWS.Cells(XLRow, ProfitCol).Value = "Profit"
                XLWS.Cells(XLRow, GPCol).Value = "  GP%"
            Else
                XLWS.Cells(XLRow, BalanceCol).Value = "Owing"
                XLWS.Columns(BalanceCol & ":" & BalanceCol).ColumnWidth = 12
            End If
        End If
        If DetailReport Then
            XLWS.Columns(ItemCol & ":" & ItemCol).ColumnWidth = 12
            XLWS.Columns(DescrCol & ":" & DescrCol).ColumnWidth = 30
            XLWS.Columns(AmountCol & ":" & AmountCol).ColumnWidth = 12
            XLWS.Columns(QtyCol & ":" & QtyCol).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            If LinkPurchases Then
                XLWS.Cells(XLRow, InvNoCol).Value = "Job No"
            Else
                XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
            End If
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, ItemCol).Value = "Item"
            XLWS.Cells(XLRow, DescrCol).Value = "Description"
            XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            If LinkPurchases Then
                XLWS.Columns(PurchCol & ":" & PurchCol).ColumnWidth = 12
                XLWS.Cells(XLRow, PurchCol).Value = "Cost"
                XLWS.Cells(XLRow, GPCol).Value = "  GP%"
            End If
        End If
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        TotLines = TotLines + 1
        '
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

End Module
