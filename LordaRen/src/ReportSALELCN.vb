' Builds a Sales by Location report in an Excel worksheet from invoice item lines in a chosen date
' range. SALELCNReportModule gathers dates, customers, items and invoice lines, then sums them per
' item and per location. It packs each kept line into a fixed-width sort key that ends with the
' line's index. After QSort orders the keys, one pass writes the rows and uses control breaks on
' currency, location and item to call PrintCurrencyTotals, PrintLocnTotals and PrintItemTotals,
' each of which writes a total row and clears its own accumulators. DoNewPage writes the page
' setup and column headings, and all of these routines share the module's running totals, column
' letters and the current row XLRow.
Imports Microsoft.Office.Interop.Excel

Module ReportSALELCN
    ''' <summary>
    ''' Per-item sums indexed like InvItemCode, from 1 to TotItemSub, filled in the invoice pass
    ''' from every line whose item code matches.
    ''' </summary>
    Private ItemQuantity() As Decimal, ItemSales() As Decimal, ItemCOS() As Decimal, ItemMargin() As Decimal
    ''' <summary>
    ''' Running totals for the current item group; PrintItemTotals writes them and sets them back to
    ''' zero.
    ''' </summary>
    Private ItemTotLines As Int16, ItemTotQty, ItemTotPrice, ItemTotSales, ItemTotCost, ItemTotProfit As Decimal
    ''' <summary>
    ''' Running totals for the current location group, written and cleared by PrintLocnTotals.
    ''' </summary>
    Private LocnTotLines As Int16, LocnTotQty, LocnTotPrice, LocnTotSales, LocnTotCost, LocnTotProfit As Decimal
    ''' <summary>
    ''' Running totals for the current currency group, cleared when a new currency heading starts
    ''' and by PrintCurrencyTotals.
    ''' </summary>
    Private ForeignTotLines As Int16, ForeignTotQty, ForeignTotPrice As Decimal
    ''' <summary>
    ''' Location tables indexed by LocnSub in first-seen order. AryLocnFXCode holds the last
    ''' currency code seen at that location, and AryLocnMixedCurrency becomes -1 once a code follows
    ''' a different non-empty one.
    ''' </summary>
    Private AryLocnName() As String, AryLocnFXCode() As String, AryLocnMixedCurrency() As String
    ''' <summary>
    ''' Location-by-item tables: the first index is LocnSub and the second is the same ItemSub used
    ''' for ItemQuantity, so each cell holds one item's sums at one location, with local and foreign
    ''' amounts kept apart.
    ''' </summary>
    Private AryLocnItemCode(,) As String, AryLocnLocalSales(,) As Decimal, AryLocnLocalCost(,) As Decimal
    Private AryLocnLocalProfit(,) As Decimal, AryLocnForeignSales(,) As Decimal, AryLocnForeignCost(,) As Decimal
    Private AryLocnForeignProfit(,) As Decimal, UsingInventoryItems As Boolean
    ''' <summary>
    ''' Grand totals over every printed line, plus counts of lines with a positive quantity and
    ''' price, which are used to average prices per item, location and currency group.
    ''' </summary>
    Private GTQty, GTTotal, GTCOS, GTMargin As Decimal, NbrItemPrices, NbrLocnPrices, NbrForeignPrices As Int16
    Private MaxItemCurrSub, TotItemCurrSub As Int16
    '====================================================================================================
    'Hve included filters for location and class etc
    Public Sub SALELCNReportModule(ByRef RptNo As String)
        '====================================================================================================
        Dim endloop As Int64, Xendloop As Int64
        ' Runs the whole report in a fixed order: the dates must be set before the ODBC reads, the
        ' items must be read before the arrays are sized, and the sums and location tables must
        ' exist before the sort and print pass. These counters and totals live outside this
        ' method, so they are zeroed first or they would carry over from an earlier run.
        GTQty = 0 : GTTotal = 0 : GTCOS = 0 : GTMargin = 0
        IncludeOrders = 0 'always exclude unposted invoices (orders) from mgmt reports
        UsingInventoryItems = False : MaxItemCurrSub = 0 : NbrWdth = 11 : NewPage = 0 : NeedHdg = True : NoMore = False : PageNbr = 0
        PrtCancelled = 0 : PageNbr = 0 : RptItemCodeLen = 15 : RptItemNameLen = 25 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotItemCurrSub = 0 : TotLines = 0 : TotLocnSub = 0 : TotTBItems = 0
        sLastCurrencyCode = "" : sLastItemCode = "" : sLastLocation = ""

        ForeignTotLines = 0 : ForeignTotQty = 0 : ForeignTotPrice = 0 : ForeignTotSales = 0
        ForeignTotCost = 0 : ForeignTotProfit = 0 : ForeignTotUnits = 0 : NbrForeignPrices = 0
        ItemTotLines = 0 : ItemTotQty = 0 : ItemTotPrice = 0 : ItemTotSales = 0 : ItemTotCost = 0 : ItemTotProfit = 0
        NbrItemPrices = 0 : LocnTotLines = 0 : LocnTotQty = 0 : LocnTotPrice = 0
        LocnTotSales = 0 : LocnTotCost = 0 : LocnTotProfit = 0 : NbrLocnPrices = 0

        'Just used for MYOB callbacks
        If Not DatefromKeys Then
            ' DatefromKeys picks which date form is shown; both forms supply the same four date
            ' values, and cancelling either one ends the run through MainWrapup.
            DateRangeMth.ShowDialog() : If ExitOkay = False Then MainWrapup() : Exit Sub 'exit immediate
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX : sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear : DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog() : If ExitOkay = False Then MainWrapup() : Exit Sub 'exit immediate
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX : sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear : DateRange.Dispose()
        End If
        ' An Escape pressed in the date form leaves at once, without MainWrapup.
        If EscapeKeyPressed = True Then Exit Sub 'back to Module
        ' Turns the chosen dates into the ODBC and year-month-day forms that the reads below use;
        ' GetFlippedDates fills the flipped copies.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD,
 sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Customers are read only if not already read. The Do loop repeats the read for as long as
        ' TimeOutError is set, and Escape or a cleared ExitOkay ends the report.
        If CustomersHaveBeenReadByID = False Then
            Do
                ODBCRoutines.ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = True Then Exit Sub '6Mar2017
                If ExitOkay = False Then Exit Sub '6Mar2017
                If Not TimeOutError Then Exit Do
            Loop
        End If

        LongestItemCode = 0 : LongestItemName = 0 : InventoryOnly = False
        ' The same retry pattern loads the item list, which fills TotItemSub and the InvItemCode
        ' table that every later item lookup scans.
        If FullItemsHaveBeenRead = False Then
            Do
                ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Then Exit Sub '6Mar2017
                If ExitOkay = False Then Exit Sub '6Mar2017
                If Not TimeOutError Then Exit Do
            Loop
        End If

        ' Without items there is nothing to match invoice lines against, so the report stops here
        ' with a message.
        If TotItemSub = 0 Then sTxt = "No Items found in the data file " : iMsgR = MsgBox(sTxt,
        MsgBoxStyle.OkOnly, "No data for report") : MainWrapup() : Exit Sub
        ' Sized from 0 to TotItemSub; slot 0 stays empty because item indexes start at 1.
        ReDim ItemQuantity(TotItemSub), ItemSales(TotItemSub), ItemCOS(TotItemSub), ItemMargin(TotItemSub)

        ' Up to 20 distinct locations can be tracked. The location tables below are sized from
        ' this value, and the invoice pass stops the report when one more location appears.
        TotLocnSub = 0 : MaxLocnSub = 20 'Extra Locations added (was 10)
        ReDim AryLocnName(MaxLocnSub), AryLocnFXCode(MaxLocnSub), AryLocnMixedCurrency(MaxLocnSub)
        ReDim AryLocnItemCode(MaxLocnSub, TotItemSub), AryLocnLocalSales(MaxLocnSub, TotItemSub)
        ReDim AryLocnLocalCost(MaxLocnSub, TotItemSub), AryLocnLocalProfit(MaxLocnSub, TotItemSub)
        ReDim AryLocnForeignSales(MaxLocnSub, TotItemSub), AryLocnForeignCost(MaxLocnSub, TotItemSub)
        ReDim AryLocnForeignProfit(MaxLocnSub, TotItemSub)

        ' Because UseOrders is zeroed just above, only the invoice read with TargetTable "INV"
        ' runs and the order block below is skipped.
        UseOrders = 0 'Temporarily turn off UseOrders flag
        If Not UseOrders Then
            'Read invoice data
            sInvoiceType = "I" : TargetTable = "INV" : DontNeedSP = True : IncludeNoSP = True : SalesByDate = True : SalesBySource = False : TotInvceSub = 0
            ' The flags on the line above set the read's options, and the code below takes its
            ' results from the Invce arrays and TotInvceSub.
            ODBCRoutines.ReadAPI_Item_Sales_Entries()
        End If

        If UseOrders Then
            'Read order data
            sInvoiceType = "I" : TargetTable = "ORD" : DontNeedSP = True : IncludeNoSP = True : SalesByDate = True : SalesBySource = False
            ODBCRoutines.ReadAPI_Item_Sales_Entries()
        End If

        If TotInvceSub = 0 Then
            sTxt = "No Item Sales found in the date range specified " : iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
        Else
            ' The filter dialog runs before any sums are built; cancelling it leaves without
            ' MainWrapup.
            FIlterSALELCN.ShowDialog() : If ExitOkay = False Then Exit Sub

            UsingInventoryItems = True
            'As well as summing the items, also create an array of locations used
            UsingInventoryItems = False
            ' For each invoice line the inner loop scans the whole item list. A matching item gets
            ' the line's quantity, sales, cost and margin, and the line's location is found or
            ' added. The same scan sets UsingInventoryItems when any listed item is flagged "Y",
            ' whether or not it matched, and that flag later decides whether Cost and Margin
            ' columns are laid out.
            For ArySub = 1 To TotInvceSub
                endloop = TotItemSub : ItemSub = 1
                Do While ItemSub <= endloop
                    If InvItemCode(ItemSub) = InvceItemCode(ArySub) Then
                        ItemQuantity(ItemSub) += InvceQty(ArySub)
                        ItemSales(ItemSub) += InvceExclSales(ArySub)
                        ItemCOS(ItemSub) += InvceCOS(ArySub)
                        ItemMargin(ItemSub) += (InvceExclSales(ArySub) - InvceCOS(ArySub))
                        ' Linear search of the location names seen so far; LocnSub stays 0 for a
                        ' new name. An empty location name is stored and matched like any other.
                        LocnSub = 0 : Xendloop = TotLocnSub
                        For I = 1 To Xendloop
                            If AryLocnName(I) = InvceLocnName(ArySub) Then LocnSub = I : Exit For
                        Next I
                        ' A new location takes the next slot. Going past MaxLocnSub shows a
                        ' message and leaves before the Excel sheet is opened.
                        If LocnSub = 0 Then
                            TotLocnSub += 1
                            If TotLocnSub > MaxLocnSub Then
                                sTxt = "Maximum Locations currently set to " & MaxLocnSub & Chr(13) & Chr(10)
                                sTxt &= "Please contact the Sidekick Developers - support@vendor.example "
                                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Exceeded Maximum Locations") : Exit Sub
                            End If
                            LocnSub = TotLocnSub
                            AryLocnName(LocnSub) = InvceLocnName(ArySub)
                            AryLocnItemCode(LocnSub, ItemSub) = InvceItemCode(ArySub)
                        End If
                        ' Local lines, which have an empty foreign code, go to the local tables
                        ' and foreign lines go to the foreign tables. The mixed check only fires
                        ' when the stored code is non-empty: a USD line followed by a local line
                        ' sets -1, but a local line followed by a USD line does not.
                        If InvceForeignCode(ArySub) = "" Then
                            If AryLocnFXCode(LocnSub) <> "" And InvceForeignCode(ArySub) <> AryLocnFXCode(LocnSub) Then
                                AryLocnMixedCurrency(LocnSub) = -1
                            End If
                            AryLocnFXCode(LocnSub) = InvceForeignCode(ArySub)
                            AryLocnLocalSales(LocnSub, ItemSub) += InvceExclSales(ArySub)
                            AryLocnLocalCost(LocnSub, ItemSub) += InvceCOS(ArySub)
                            TotProfit = (InvceExclSales(ArySub) - InvceCOS(ArySub))
                            AryLocnLocalProfit(LocnSub, ItemSub) += TotProfit
                        End If
                        If InvceForeignCode(ArySub) <> "" Then
                            If AryLocnFXCode(LocnSub) <> "" And InvceForeignCode(ArySub) <> AryLocnFXCode(LocnSub) Then
                                AryLocnMixedCurrency(LocnSub) = -1
                            End If
                            AryLocnFXCode(LocnSub) = InvceForeignCode(ArySub)
                            AryLocnForeignSales(LocnSub, ItemSub) += InvceForeignExclAmt(ArySub)
                            AryLocnForeignCost(LocnSub, ItemSub) += InvceForeignCOS(ArySub)
                            TotProfit = (InvceForeignExclAmt(ArySub) - InvceForeignCOS(ArySub))
                            AryLocnForeignProfit(LocnSub, ItemSub) += TotProfit
                        End If
                    End If
                    If InvItemInventory(ItemSub) = "Y" Then UsingInventoryItems = True
                    ItemSub += 1
                Loop
            Next ArySub

            ' Column letters are taken from sX by position, so NextCol 3 gives "C". The summary
            ' layout is A code, B name, C quantity, D price and E sales, plus F cost and G margin
            ' when inventory items exist. sRightCol marks the last column used, for borders.
            sX = "ABCDEFGHIJKLMNOP"
            If ReportFormat = "S" Then
                ItemCodeCol = "A" : NextCol = 2 : ItemNameCol = "B" : NextCol = 3
                QtyCol = Mid(sX, NextCol, 1) : NextCol += 1 : PriceCol = Mid(sX, NextCol, 1) : NextCol += 1
                SalesCol = Mid(sX, NextCol, 1) : NextCol += 1 : sRightCol = SalesCol
                If UsingInventoryItems = True Then
                    CostCol = Mid(sX, NextCol, 1) : NextCol += 1 : MarginCol = Mid(sX, NextCol, 1) : NextCol += 1 : sRightCol = MarginCol
                End If
            End If
            ' The detail layout starts NextCol at 2, so DateCol shares column B with ItemNameCol:
            ' B holds the date on transaction rows and the name on item heading rows. It then uses
            ' C reference, D quantity, E price, F sales, G cost and H margin.
            If ReportFormat = "D" Then
                ItemCodeCol = "A" : ItemNameCol = "B" : NextCol = 2 : DateCol = Mid(sX, NextCol, 1) : NextCol += 1
                RefCol = Mid(sX, NextCol, 1) : NextCol += 1 : QtyCol = Mid(sX, NextCol, 1) : NextCol += 1
                PriceCol = Mid(sX, NextCol, 1) : NextCol += 1 : SalesCol = Mid(sX, NextCol, 1) : NextCol += 1
                sRightCol = SalesCol
                If UsingInventoryItems = True Then
                    CostCol = Mid(sX, NextCol, 1) : NextCol += 1 : MarginCol = Mid(sX, NextCol, 1) : NextCol += 1 : sRightCol = MarginCol
                End If
            End If
            sLeftCol = "A"

            ' PTLines overrides the page lengths when set. Otherwise the portrait and landscape
            ' counts fall by 3 for each font point, so font 10 gives 63 and 45; any other font
            ' size leaves both unchanged.
            If PTLines > 0 Then
                PtrtLines = PTLines : LscpLines = LSLines
            Else
                If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
                If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
                If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
                If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
            End If

            ' Page length uses the portrait count. SelectedCurrCode starts empty, which the
            ' currency filters below treat as local lines only unless FilterCurrency changes it.
            RptLines = PtrtLines : PrnOrient = 1 : SelectedCurrCode = ""
            If (SortByCurrency = True) And ForeignSalesFound Then
                SingleCurrency = False : FilterCurrency.ShowDialog() : If ExitOkay = False Then Exit Sub
            Else
            End If
            ' Summary keys. The location key is 46 characters: location in 1-20, item code in
            ' 21-40 and line index in 41-46. The currency key is 51 characters, with a 5-character
            ' code in front of the same fields. Lines with zero local sales are left out of the
            ' summary.
            If ReportFormat = "S" Then
                If SortByLocation = True Then
                    ReDim SortArray(TotInvceSub) : SortLen = 46
                End If
                If SortByCurrency = True Then
                    ReDim SortArray(TotInvceSub) : SortLen = 51
                End If
                ' SortbyName is cleared here, so with these settings only the item-code key
                ' layouts are built.
                SortSub = 0 : SortbyItemCode = True : SortbyName = False : SortbySales = False : SortByMargin = False
                For ArySub = 1 To TotInvceSub
                    If InvceExclSales(ArySub) = 0 Then GoTo InvSumNxtLine
                    sXSub = CStr(ArySub)
                    If SortByLocation = True Then
                        SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                        If SortbyItemCode = True Then
                            Mid(SortArray(SortSub), 1, 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), 21, 20) = Left(InvceItemCode(ArySub), 20)
                            Mid(SortArray(SortSub), (41), 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid(SortArray(SortSub), 1, 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), 21, 20) = Left(InvceItemName(ArySub), 20)
                            Mid(SortArray(SortSub), (41), 6) = sXSub
                        End If
                    End If
                    'Now test for any Foreign Currencies and set up a suitable Sort Array
                    If SortByCurrency = True Then
                        ' A line is kept when "ALL" was chosen, when the empty choice meets a
                        ' local line, or when the codes match, and ConvertToLocal keeps every
                        ' line. Kept local lines, and every line under ConvertToLocal, are keyed
                        ' as "  LOC" so they group together. The leading spaces put that key ahead
                        ' of codes starting with a letter in a plain ascending string order.
                        sCrtForeignCode = InvceForeignCode(ArySub)
                        Okay = False
                        If SelectedCurrCode = "ALL" Then
                            Okay = True
                        ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                            Okay = True
                        ElseIf sCrtForeignCode = SelectedCurrCode Then
                            Okay = True
                        End If
                        If Okay = False And Not ConvertToLocal Then GoTo InvSumNxtLine
                        If InvceForeignCode(ArySub) = "" Then
                            sCrtForeignCode = "  LOC"
                        Else
                            sCrtForeignCode = InvceForeignCode(ArySub)
                        End If
                        If ConvertToLocal Then sCrtForeignCode = "  LOC"
                        SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                        If SortbyItemCode = True Then
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (5 + 1), 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 1), 20) = Left(InvceItemCode(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 1), 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (5 + 1), 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 1), 20) = Left(InvceItemName(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 1), 6) = sXSub
                        End If
                    End If
InvSumNxtLine:
                Next ArySub
                TotSortSub = SortSub
            End If

            ' Detail keys are 65 characters. The location key holds location in 1-20, item code in
            ' 21-40, flipped date in 41-46, reference in 47-54, a currency code in 55-59 and the
            ' index in 60-65. The currency key holds code in 1-5, location in 6-25, item in 26-45,
            ' date in 46-51, reference in 52-59 and the index in 60-65. Either way, an item's
            ' lines order by the flipped date text and then by reference.
            If ReportFormat = "D" Then 'Sales Detail by Location
                'It's probably more scientific to use InvceSub instead of TotInvceSub
                'but AFAICS - they are always the same!
                ReDim SortArray(TotInvceSub) : SortLen = 65 : SortSub = 0
                SortSub = 0 : SortbyItemCode = True : SortbyName = False : SortbySales = False : SortByMargin = False
                For ArySub = 1 To InvceSub
                    sCrtItemCode = InvceItemCode(ArySub) : sCrtItemName = InvceItemName(ArySub) : sCrtRef = InvceInvNo(ArySub)
                    sCrtDate = InvceDate(ArySub) : FlipDateNZ(sCrtDate) : sXSub = CStr(ArySub)
                    If SortByLocation = True Then
                        SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                        If SortbyItemCode = True Then
                            Mid(SortArray(SortSub), 1, 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (20 + 1), 20) = Left(sCrtItemCode, 20)
                            Mid(SortArray(SortSub), (20 + 20 + 1), 6) = sCrtDate
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 1), 8) = sCrtRef
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 8 + 1), 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 8 + 5 + 1), 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid(SortArray(SortSub), 1, 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (20 + 1), 20) = Left(sCrtItemName, 20)
                            Mid(SortArray(SortSub), (20 + 20 + 1), 6) = sCrtDate
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 1), 8) = sCrtRef
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 8 + 1), 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 8 + 5 + 1), 5) = CStr(CurrencySub)
                            Mid(SortArray(SortSub), (20 + 20 + 6 + 8 + 5 + 5 + 1), 6) = sXSub
                        End If
                    End If
                    If SortByCurrency = True Then
                        Okay = True
                        ' Without ConvertToLocal the same currency filter applies, and foreign
                        ' lines with a zero foreign amount are also dropped. With ConvertToLocal,
                        ' Okay stays True and every line is kept under "  LOC".
                        If ConvertToLocal = False Then

                            sCrtForeignCode = InvceForeignCode(ArySub)
                            Okay = False
                            If SelectedCurrCode = "ALL" Then
                                Okay = True
                            ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                                Okay = True
                            ElseIf sCrtForeignCode = SelectedCurrCode Then
                                Okay = True
                            End If
                            If InvceForeignCode(ArySub) = "" Then
                                sCrtForeignCode = "  LOC"
                            Else
                                sCrtForeignCode = InvceForeignCode(ArySub)
                                If InvceForeignExclAmt(ArySub) = 0 Then GoTo InvDetNxtLine
                            End If
                        End If
                        If Okay = False Then GoTo InvDetNxtLine
                        If ConvertToLocal Then sCrtForeignCode = "  LOC"

                        SortSub += 1 : SortArray(SortSub) = Space(SortLen)
                        If SortbyItemCode = True Then
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (5 + 1), 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 1), 20) = Left(sCrtItemCode, 20)
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 1), 6) = sCrtDate
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 6 + 1), 8) = sCrtRef
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 6 + 8 + 1), 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid(SortArray(SortSub), (5 + 1), 20) = Left(InvceLocnName(ArySub), 20)
                            Mid(SortArray(SortSub), (5 + 20 + 1), 20) = Left(sCrtItemName, 20)
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 1), 6) = sCrtDate
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 6 + 1), 8) = sCrtRef
                            Mid(SortArray(SortSub), (5 + 20 + 20 + 6 + 8 + 1), 6) = sXSub
                        End If
                    End If
InvDetNxtLine:
                Next ArySub
                TotSortSub = SortSub
            End If

            ' Orders the keys so that lines sharing currency, location and item sit next to each
            ' other, which the control breaks below depend on.
            QSort(SortArray, 1, TotSortSub, sSortOrder)

            ' Excel output needs a file name first, and cancelling that dialog ends the report.
            ' The sheet is then opened with XLRow at 1, and every later write goes through XLWS.
            If PrintToFile Then
                OutputFileType = "EXCEL" : GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay = True Then
                    PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
                Else
                    Exit Sub
                End If
                OpenExcelFile(XLAPP, XLWB, XLWS, "P") : XLRow = 1 : ExcelFile = True : ShowPrtDialog = False
            End If

            For SortSub = 1 To TotSortSub
                If SortSub = 1 And PrintToFile Then 'Has the user requested Excel output
                    ' The progress bar counts sorted keys and is advanced at the end of each pass.
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show() : ProgressShowing = True
                End If
                'The string SKRunMode = "Demo" will be set by Program if running in demo Mode.

                If Not (TotLines < RptLines) Then
                    ' Once the line count reaches the page length, a new page is requested without
                    ' a heading, so DoNewPage only resets the count.
                    NewPage = True : NeedHdg = False
                End If
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If PrtCancelled Then
                ElseIf SKRunMode = "Demo" And (TotLines > 30) And Not Lorlaro Then
                    XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting : PrtCancelled = True
                Else
                    If ReportFormat = "S" Then
                        ' The last six characters of the key give back the index into the Invce
                        ' arrays, so every value below comes from the original line and not from
                        ' the truncated key fields.
                        ArySub = Val(Right(SortArray(SortSub), 6)) 'This is pointer to original Array
                        sCrtLocation = InvceLocnName(ArySub) : sCrtForeignCode = InvceForeignCode(ArySub)
                        sCrtItemCode = InvceItemCode(ArySub) : sCrtItemName = InvceItemName(ArySub)
                    End If
                    If ReportFormat = "D" Then
                        ArySub = Val(Right(SortArray(SortSub), 6)) 'This is pointer to original Array
                        sCrtLocation = InvceLocnName(ArySub) : sCrtForeignCode = InvceForeignCode(ArySub)
                        sCrtItemCode = InvceItemCode(ArySub) : sCrtItemName = InvceItemName(ArySub)
                    End If
                    ' An empty currency becomes "LOCAL" for grouping and headings, which differs
                    ' from the "  LOC" used inside the keys.
                    If sCrtForeignCode = "" Then sCrtForeignCode = "LOCAL"

                    ' The location lookup runs before an empty name is replaced, so a line with no
                    ' location still finds the slot stored under the empty name.
                    LocnSub = 0 : endloop = TotLocnSub
                    For I = 1 To endloop
                        If AryLocnName(I) = sCrtLocation Then LocnSub = I : Exit For
                    Next I
                    If sCrtLocation = "" Then sCrtLocation = "No Location specified"
                    ' Currency sections apply only when sorting by currency, some foreign code
                    ' exists, and values are not converted to local. A code missing from
                    ' CurrencyCode leaves sCurrencyText as it was.
                    If (SortByCurrency = True) And (CurrencyCodeFound(1) <> "") And Not ConvertToLocal Then
                        'Ok we have a report based on Currency
                        'First Print totals for current group
                        If sCrtForeignCode = "LOCAL" Then
                            sCurrencyText = "Local Currency"
                        Else
                            endloop = TotCurrencySub
                            For J = 1 To endloop
                                If CurrencyCode(J) = sCrtForeignCode Then
                                    sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J) : Exit For
                                End If
                            Next J
                        End If
                        ' On a change of currency, the previous group's item, location and
                        ' currency totals are written in that order. A dark blue heading then
                        ' opens the new group, whose foreign sums are cleared. The last item and
                        ' location are also cleared so the group's first rows always get fresh
                        ' headings.
                        If sCrtForeignCode <> sLastCurrencyCode Then
                            If sLastCurrencyCode <> "" Then
                                If Not NoTotals Then PrintItemTotals() 'So unless instructed, Print the last Tems for this group. After all you might
                                'want to do subsequent manipulations with the Excel file and you might miss this last group
                                PrintLocnTotals() : PrintCurrencyTotals()
                            End If
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True : XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                            XLWS.Cells(XLRow, "A").Value = sCurrencyText : XLRow += 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                            NbrForeignPrices = 0 : ForeignTotQty = 0
                            ForeignTotPrice = 0 : ForeignTotSales = 0 : ForeignTotCost = 0 : ForeignTotProfit = 0 : ForeignTotLines = 0
                            sLastItemCode = "" : sLastLocation = "" : sLastCurrencyText = sCurrencyText
                        End If
                        sLastCurrencyCode = sCrtForeignCode
                    End If

                    ' A change of location first closes the item totals, unless NoTotals is set,
                    ' and then the location totals, before writing the new location's ident in A
                    ' and its name in B.
                    If sCrtLocation <> sLastLocation Then
                        If sLastLocation <> "" Then
                            If Not NoTotals Then PrintItemTotals()
                            PrintLocnTotals()
                        End If
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True : XLWS.Cells(XLRow, "A").Value = InvceLocnIdent(ArySub)
                        XLWS.Cells(XLRow, "B").Value = sCrtLocation : XLRow += 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    End If
                    ' LastLocnSub is set only after the flush above, so PrintLocnTotals still sees
                    ' the location just ended when it decides on the mixed-currency note.
                    sLastLocation = sCrtLocation : LastLocnSub = LocnSub

                    ' In the summary format the code and name go on the current row without
                    ' advancing it, so PrintItemTotals later writes that item's totals on the same
                    ' row, giving one row per item. In the detail format a bold heading row is
                    ' written and the transaction rows follow beneath it.
                    If sCrtItemCode <> sLastItemCode Then
                        If sLastItemCode <> "" Then If Not NoTotals Then PrintItemTotals()
                        If ReportFormat = "S" Then
                            XLWS.Cells(XLRow, ItemCodeCol).Value = Space(3) & "'" & sCrtItemCode
                            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                        End If
                        If ReportFormat = "D" Then
                            If Not NoTotals Then
                                XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = True
                                XLWS.Cells(XLRow, ItemCodeCol).Value = Space(3) & "'" & sCrtItemCode
                                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName : XLRow += 1
                                XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = False
                            End If
                        End If
                    End If

                    'Now are the values we are using as Foreign based or factoring the sales returned
                    'as Since we have an array of Currencies to calc we have to address the shortfall
                    'which demands we drop back to the original Sales array and work out the
                    'the ratio between Excl sales of item and Excl sales of the current Currency code
                    'to get the actual Excl sales of the item.
                    'We could do this for both cases to display the same result BUT it's a lot of
                    'rigmarole and we are not displaying FX rates.
                    'Two methods in choden.one because Excl Amt does have FX but for Pay Book in local
                    'curr we have amount but no code!! - so assume that the Excl amout there is
                    'is the local amount.
                    If (InvceForeignCode(ArySub) = "") Or ConvertToLocal Or
                        AryLocnMixedCurrency(LocnSub) Then
                        ' Local amounts are used for local lines, under ConvertToLocal, and at a
                        ' mixed location, so that a mixed location's rows and totals share one
                        ' currency. Margin is sales less cost of whichever pair is chosen.
                        TrnExclAmt = InvceExclSales(ArySub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = InvceCOS(ArySub) : TrnMargin = (TrnExclAmt - TrnCOS)
                    End If
                    ' Only an unmixed location, with a foreign line and no conversion, reports the
                    ' foreign amount and foreign cost.
                    If (InvceForeignCode(ArySub) <> "") And Not ConvertToLocal And
                        Not AryLocnMixedCurrency(LocnSub) Then
                        TrnExclAmt = InvceForeignExclAmt(ArySub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = InvceForeignCOS(ArySub) : TrnMargin = (TrnExclAmt - TrnCOS)
                    End If

                    If ReportFormat = "S" Then
                        ' Unit price is sales divided by quantity, so 150.00 over 3 gives 50.00; a
                        ' zero on either side gives 0 instead of dividing.
                        QtyV = InvceQty(ArySub)
                        If (TrnExclAmt <> 0) And (QtyV <> 0) Then
                            XPrice = (TrnExclAmt / QtyV) : Roundup(XPrice, 2)
                        Else
                            XPrice = 0
                        End If
                    End If

                    If ReportFormat = "D" Then
                        ' The detail format writes one row per invoice line: reference and date as
                        ' text, then quantity, price, sales, cost and margin, and then advances
                        ' XLRow.
                        sCrtRef = InvceInvNo(ArySub) : sCrtDate = InvceDate(ArySub) : QtyV = InvceQty(ArySub)
                        If (TrnExclAmt <> 0) And (QtyV <> 0) Then
                            XPrice = (TrnExclAmt / QtyV) : Roundup(XPrice, 2)
                        Else
                            XPrice = 0
                        End If
                        Roundup(XPrice, 2) : XDiscount = (InvceDiscount(ArySub) / 100)
                        XLWS.Cells(XLRow, RefCol).Value = "'" & sCrtRef : XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                        If NoTotals Then XLWS.Cells(XLRow, DescrCol).Value = sCrtItemName
                        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
                        XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice) : XLWS.Cells(XLRow, SalesCol).Value = CStr(TrnExclAmt)
                        XLWS.Cells(XLRow, CostCol).Value = CStr(TrnCOS) : TotV = (TrnExclAmt - TrnCOS) : Roundup(TotV, 2)
                        XLWS.Cells(XLRow, MarginCol).Value = CStr(TotV) : XLRow += 1 : ItemTotLines += 1
                    End If
                    ' Every level adds the same values. Prices are averaged only over lines with a
                    ' positive quantity and price: lines priced 10 and 20 plus a zero-quantity
                    ' line give 30 over 2, which is 15. The single-line If covers both statements
                    ' after Then.
                    ItemTotQty += QtyV : If (QtyV > 0) And (XPrice > 0) Then NbrItemPrices += 1 : ItemTotPrice += XPrice
                    ItemTotSales += TrnExclAmt : ItemTotCost += TrnCOS : ItemTotProfit += TrnMargin
                    LocnTotLines += 1 : LocnTotQty += QtyV : If (QtyV > 0) And (XPrice > 0) Then NbrLocnPrices += 1 : LocnTotPrice += XPrice
                    LocnTotSales += TrnExclAmt : LocnTotCost += TrnCOS : LocnTotProfit += TrnMargin
                    ForeignTotLines += 1 : ForeignTotQty += QtyV : If (QtyV > 0) And (XPrice > 0) Then NbrForeignPrices += 1 : ForeignTotPrice += XPrice
                    ForeignTotSales += TrnExclAmt : ForeignTotCost += TrnCOS : ForeignTotProfit += TrnMargin
                    GTQty += QtyV : GTTotal += TrnExclAmt : GTCOS += TrnCOS : GTMargin += TrnMargin
                    sLastItemCode = sCrtItemCode : SomethingPrinted = True
                End If
                If PrintToFile Then Progress.PBar.Value = SortSub : System.Windows.Forms.Application.DoEvents()
            Next SortSub
            ' After the last key, the open groups are closed in the same item, location, currency
            ' order; currency totals apply only in the by-currency mode without conversion.
            If SomethingPrinted Then
                If Not NoTotals Then PrintItemTotals() 'final enties
                PrintLocnTotals()
                If (SortByCurrency = True) And (ConvertToLocal = False) Then PrintCurrencyTotals()
            Else
                N = MsgBox("No entries found in the dates selected")
            End If
            MainWrapup()
        End If
    End Sub

    ''' <summary>
    ''' Looks up sLastItemCode in the item list and loads that item's summed quantity, sales, cost
    ''' and margin into the shared QtyV, TrnExclAmt, TrnCOS and TrnMargin. The whole list is
    ''' scanned, so a later duplicate code wins; with no match the four values keep what they held.
    ''' </summary>
    Private Sub FindTotals()
        Dim endloop As Int64
        endloop = TotItemSub : ItemSub = 1
        Do While ItemSub <= endloop
            If InvItemCode(ItemSub) = sLastItemCode Then
                QtyV = ItemQuantity(ItemSub) : TrnExclAmt = ItemSales(ItemSub) : TrnCOS = ItemCOS(ItemSub) : TrnMargin = ItemMargin(ItemSub)
            End If
            ItemSub += 1
        Loop
    End Sub

    ''' <summary>
    ''' Writes the current item group's totals on XLRow: quantity, average price, sales, cost and
    ''' margin. In the detail format a thin border first closes the rows above and two rows are
    ''' advanced to leave a gap; the summary format advances one. The item accumulators are then
    ''' cleared so the next item starts from zero.
    ''' </summary>
    Private Sub PrintItemTotals() 'This is PRINTED for each change of Item
        QtyV = ItemTotQty
        If (ItemTotPrice > 0) And (NbrItemPrices > 0) Then PriceV = ItemTotPrice / NbrItemPrices Else PriceV = 0
        Roundup(PriceV, 2)
        SalesV = ItemTotSales : CostV = ItemTotCost : ProfitV = ItemTotProfit
        If ReportFormat = "D" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        End If
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV) : XLWS.Cells(XLRow, PriceCol).Value = CStr(PriceV)
        XLWS.Cells(XLRow, SalesCol).Value = CStr(SalesV) : XLWS.Cells(XLRow, CostCol).Value = CStr(CostV)
        XLWS.Cells(XLRow, MarginCol).Value = CStr(ProfitV)
        If ReportFormat = "D" Then XLRow += 2 Else XLRow += 1
        NbrItemPrices = 0 : ItemTotLines = 0 : ItemTotQty = 0 : ItemTotPrice = 0 : ItemTotSales = 0 : ItemTotCost = 0 : ItemTotProfit = 0
    End Sub

    ''' <summary>
    ''' Writes "Location Totals" under a thin border on the row above. Without currency grouping the
    ''' location is the top level, so it also gets a double border and a fill from RGBC1 to RGBC3.
    ''' The mixed-currency note reads LastLocnSub, which still points at the location just ended.
    ''' Clearing sLastItemCode forces an item heading at the next location even when the item code
    ''' repeats.
    ''' </summary>
    Private Sub PrintLocnTotals() 'This is PRINTED for each change of Item
        QtyV = LocnTotQty
        If (LocnTotPrice > 0) And (NbrLocnPrices > 0) Then PriceV = LocnTotPrice / NbrLocnPrices Else PriceV = 0
        Roundup(PriceV, 2)
        SalesV = LocnTotSales : CostV = LocnTotCost : ProfitV = LocnTotProfit
        XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True : XLWS.Cells(XLRow, "A").Value = "Location Totals"
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV) : XLWS.Cells(XLRow, PriceCol).Value = CStr(PriceV)
        XLWS.Cells(XLRow, SalesCol).Value = CStr(SalesV) : XLWS.Cells(XLRow, CostCol).Value = CStr(CostV)
        XLWS.Cells(XLRow, MarginCol).Value = CStr(ProfitV)

        If SortByCurrency = False Then
            'Make The Blank columns RED - if no CURRENCY sub-totals
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If

        XLRow += 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
        If CurrencyCodeFound(1) <> "" And CDbl(AryLocnMixedCurrency(LastLocnSub)) = -1 Then
            sX = "  Note: Foreign values are converted to Local values due to mixed currencies"
            XLWS.Cells(XLRow, "A").Value = sX : XLRow += 1
        End If
        XLRow += 1 : NbrLocnPrices = 0
        LocnTotQty = 0 : LocnTotPrice = 0 : LocnTotSales = 0 : LocnTotCost = 0 : LocnTotProfit = 0 : sLastItemCode = ""
    End Sub

    ''' <summary>
    ''' Writes the currency group's totals, labelled with the sLastCurrencyText saved when the group
    ''' began, in dark blue with a double border and fill, and then leaves a blank row. The foreign
    ''' sums are cleared here; the foreign price count is reset where the next currency group
    ''' starts.
    ''' </summary>
    Private Sub PrintCurrencyTotals()
        QtyV = ForeignTotQty : If (ForeignTotPrice > 0) And (NbrForeignPrices > 0) Then PriceV = ForeignTotPrice / NbrForeignPrices Else PriceV = 0
        Roundup(PriceV, 2) : SalesV = ForeignTotSales : CostV = ForeignTotCost : ProfitV = ForeignTotProfit
        XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue) : XLWS.Cells(XLRow, "A").Value = "Total " & sLastCurrencyText
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV) : XLWS.Cells(XLRow, PriceCol).Value = CStr(PriceV)
        XLWS.Cells(XLRow, SalesCol).Value = CStr(SalesV) : XLWS.Cells(XLRow, CostCol).Value = CStr(CostV)
        XLWS.Cells(XLRow, MarginCol).Value = CStr(ProfitV)
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLRow += 2 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
        NbrLocnPrices = 0 : ForeignTotQty = 0 : ForeignTotPrice = 0 : ForeignTotSales = 0 : ForeignTotCost = 0 : ForeignTotProfit = 0 : sLastForeignCode = "" 'Must clear these for next location
    End Sub

    ''' <summary>
    ''' Starts a page: clears the line count, picks the heading text and merge range for the format,
    ''' and hands them to ReportHeading. On the first call, before anything is printed, the sheet's
    ''' page breaks are reset and it is set to one page wide. Once printing has begun, a call with
    ''' NeedHdg False only clears NewPage and returns, and NewPageFlag adds a page break at the
    ''' current row and asks for a heading.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0 'Moved back here to pick up the original Heading
        If ReportFormat = "S" Then HdgText = "Sales by Location (Summary)"
        If ReportFormat = "D" Then HdgText = "Sales by Location (Detail)"

        If ReportFormat = "S" Then MergeCols = "BD" Else MergeCols = "CE"
        If SomethingPrinted Then
            If NeedHdg = False Then NewPage = 0 : Exit Sub
            If NewPageFlag Then 'Has this user requested a Page break after every group
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = (-1) : PageNbr = 0
            End If
        Else
            XLCol = 1 : XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "K")) : XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp,
                      TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        ' Heading row: column widths, right alignment and a two-decimal number format for the
        ' money columns, with labels matching each layout's column letters.
        If ReportFormat = "S" Then
            XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemCodeCol)).ColumnWidth = 15 : XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow, ItemNameCol)).ColumnWidth = 25
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).HorizontalAlignment = Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MarginCol)).Font.Bold = True : XLWS.Columns(PriceCol & ":" & MarginCol).NumberFormat = "###,###,##0.00"
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No." : XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
        End If
        If ReportFormat = "D" Then
            XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemCodeCol)).ColumnWidth = 15 : XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, DateCol)).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).HorizontalAlignment = Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, MarginCol)).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MarginCol)).Font.Bold = True : XLWS.Columns(PriceCol & ":" & MarginCol).NumberFormat = "###,###,##0.00"
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No." : XLWS.Cells(XLRow, DateCol).Value = "Date" : XLWS.Cells(XLRow, RefCol).Value = "Reference"
        End If
        ' The quantity, price, sales, cost and margin headings and formats are shared by both
        ' layouts. A border then closes the heading row and XLRow moves past it.
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity" : XLWS.Cells(XLRow, PriceCol).Value = "Price" : XLWS.Cells(XLRow, SalesCol).Value = "Sales"
        XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, MarginCol)).HorizontalAlignment = Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow + 1, MarginCol)).ColumnWidth = 11
        XLWS.Columns(CostCol & ":" & MarginCol).NumberFormat = "###,###,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, MarginCol)).Font.Bold = True
        XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales" : XLWS.Cells(XLRow, MarginCol).Value = "Margin"
        XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow += 1
    End Sub
End Module
