' Builds a sales-by-item report for a chosen date range, in summary ("S") or detail ("D") form,
' and writes it to an Excel worksheet through the Interop library. ITMSALEReportModule drives the
' whole run. It asks for dates and filters, loads customers, items and invoice or order lines, and
' totals each item both overall and per currency slot. It then encodes each report row as a
' fixed-width string key, sorts the keys and prints them in key order. The module-level arrays and
' column letters are filled by that routine and read by FindTotals, FirstItemSlot, PrintItemTotals
' and DoNewPage, so those helpers must only run after it has set them.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportITMSALE
    ''' <summary>
    ''' Per-item totals for the whole period, indexed by the item's position 1 to TotItemSub in the
    ''' item list, with index 0 unused. ItemMargin adds sales minus cost line by line, so it equals
    ''' ItemSales minus ItemCOS.
    ''' </summary>
    Private ItemQuantity() As Decimal
    Private ItemSales() As Decimal
    Private ItemCOS() As Decimal
    Private ItemMargin() As Decimal

    ''' <summary>
    ''' Per-item, per-currency-slot totals, indexed (item position, slot). A slot belongs to an item
    ''' only once AryItmForeignItemCode holds that item's code. Slot numbers come from one shared
    ''' counter, so different items can hold different currencies under the same slot number.
    ''' </summary>
    Private AryItmForeignItemCode(,) As String
    Private AryItmForeignFXCode(,) As String
    Private AryItmForeignQty(,) As Decimal
    Private AryItmForeignSales(,) As Decimal
    Private AryItmForeignCost(,) As Decimal
    Private AryItmForeignProfit(,) As Decimal

    ''' <summary>
    ''' Set when any item in the item list is flagged "Y" in InvItemInventory. It adds the
    ''' cost-of-sales and margin columns to every heading, row and total.
    ''' </summary>
    Private UsingInventoryItems As Boolean
    ''' <summary>
    ''' Counts detail rows written since the last total row; PrintItemTotals resets it to zero.
    ''' </summary>
    Private ItemLines As Int16
    ''' <summary>
    ''' MaxItemCurrSub is the allocated capacity of the slot dimension and TotItemCurrSub the number
    ''' of slots handed out so far; capacity grows in steps of 10.
    ''' </summary>
    Private MaxItemCurrSub As Int16
    Private TotItemCurrSub As Int16

    ''' <summary>
    ''' Worksheet column letters chosen by the layout code in ITMSALEReportModule; DiscCol is only
    ''' assigned for the detail format.
    ''' </summary>
    Private DiscCol As String
    Private TotalCol As String
    Private COSCol As String

    ''' <summary>
    ''' Runs the whole report in order: gather inputs, accumulate totals, build sort keys, sort,
    ''' then print. Early exits happen when a dialog is cancelled or no data is found.
    ''' </summary>
    Public Sub ITMSALEReportModule(ByRef RptNo As String)

        ' Module-level and global report state survives between runs, so every total, counter and
        ' last-seen code is cleared here before any data is read.
        GTQty = 0
        GTTotal = 0
        GTCOS = 0
        GTMargin = 0
        IncludeOrders = 0
        UsingInventoryItems = False
        ItemLines = 0
        MaxItemCurrSub = 0

        ' NbrWdth is passed to PrepareFigs as the field width when the sales total is formatted
        ' for the confirmation message.
        NbrWdth = 11
        NewPage = 0
        NeedHdg = True
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        ' Code and name widths of 15 and 25 match the column widths DoNewPage sets for the summary
        ' layout.
        RptItemCodeLen = 15
        RptItemNameLen = 25
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotItemCurrSub = 0
        TotLines = 0
        TotLocnSub = 0
        TotTBItems = 0
        sLastCurrencyCode = ""
        sLastItemCode = ""
        ForeignTotSales = 0
        ForeignTotCost = 0
        ForeignTotProfit = 0
        ForeignTotUnits = 0

        ' DatefromKeys chooses which date dialog is shown. Both expose the same from/to and
        ' financial-year properties, which are copied out before the form is disposed. A false
        ' ExitOkay after ShowDialog ends the run through MainWrapup.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub
        ' Turns the chosen dates into the ODBC, year-month-day and flipped forms used by the read
        ' routines and headings; the results come back through the arguments.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Customer and item lists are loaded only if not already read. Each read is repeated for
        ' as long as it reports TimeOutError, and escape or a false ExitOkay abandons the report.
        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If

        LongestItemCode = 0
        LongestItemName = 0
        InventoryOnly = False
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If

        ' With no items there is nothing to match sales lines against, so the report stops here.
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        ' ReDim gives indices 0 to TotItemSub with every value zero; the code uses 1-based
        ' positions matching the item list.
        ReDim ItemQuantity(TotItemSub)
        ReDim ItemSales(TotItemSub)
        ReDim ItemCOS(TotItemSub)
        ReDim ItemMargin(TotItemSub)

        ' The slot dimension starts with a single element (index 0) and is widened when the
        ' accumulation loop hands out the first slot.
        TotItemCurrSub = 0
        MaxItemCurrSub = 0
        ReDim AryItmForeignItemCode(TotItemSub, TotItemCurrSub)
        ReDim AryItmForeignFXCode(TotItemSub, TotItemCurrSub)
        ReDim AryItmForeignQty(TotItemSub, TotItemCurrSub)
        ReDim AryItmForeignSales(TotItemSub, TotItemCurrSub)
        ReDim AryItmForeignCost(TotItemSub, TotItemCurrSub)
        ReDim AryItmForeignProfit(TotItemSub, TotItemCurrSub)

        '  Allow user to specify Item List and to request use of Orders
        ' *************************************************************
        FilterITMSAL.ShowDialog()
        If Not ExitOkay Then Exit Sub
        ' TotInvceSub is cleared so the read routine starts with empty invoice arrays; it is
        ' checked afterwards to detect an empty date range.
        TotInvceSub = 0

        ' The two branches differ only in TargetTable, which selects invoices ("INV") or orders
        ' ("ORD"). Both ask for all sales persons and selection by date.
        If Not UseOrders Then
            sInvoiceType = "I"      'specify we want Invoices
            TargetTable = "INV"     'tells which file we're looking for
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True      'tell read routine we want to select by Invoice date
            SalesBySource = False
            '  Read the sales and order entries into Invoice array
            ReadAPI_Item_Sales_Entries()
        End If
        If UseOrders Then
            sInvoiceType = "I"
            TargetTable = "ORD"     'tells which file we're looking for
            DontNeedSP = True
            IncludeNoSP = True      'specify we want all Sales Persons
            SalesByDate = True      'tell read routine we want to select by Invoice date
            SalesBySource = False
            '  Read the sales and order entries into Invoice array
            ReadAPI_Item_Sales_Entries()
        End If

        ' No lines in the range means there is nothing to report.
        If TotInvceSub = 0 Then
            sTxt = "No Item Sales found in the date range specified "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            Exit Sub
        End If

        ' Each sales line is matched to items by item code with a full scan of the item list, so
        ' the work grows as lines times items. A code that appears twice in the item list is
        ' counted into both entries.
        UsingInventoryItems = False
        TotalSalesV = 0
        For ArySub = 1 To TotInvceSub
            For ItemSub = 1 To TotItemSub
                If InvceItemCode(ArySub) = InvItemCode(ItemSub) Then
                    ItemQuantity(ItemSub) += InvceQty(ArySub)
                    ItemSales(ItemSub) += InvceExclSales(ArySub)
                    ItemCOS(ItemSub) += InvceCOS(ArySub)
                    ItemMargin(ItemSub) += (InvceExclSales(ArySub) - InvceCOS(ArySub))
                    ' When converting to local currency, every line of every item goes to slot 1,
                    ' so each item ends up with one slot holding all its lines. The first time
                    ' this happens, capacity grows from 0 to 10.
                    If ConvertToLocal Then
                        TotItemCurrSub = 1
                        If TotItemCurrSub > MaxItemCurrSub Then
                            MaxItemCurrSub += 10
                            ReDim Preserve AryItmForeignItemCode(TotItemSub, MaxItemCurrSub)
                            ReDim Preserve AryItmForeignFXCode(TotItemSub, MaxItemCurrSub)
                            ReDim Preserve AryItmForeignQty(TotItemSub, MaxItemCurrSub)
                            ReDim Preserve AryItmForeignSales(TotItemSub, MaxItemCurrSub)
                            ReDim Preserve AryItmForeignCost(TotItemSub, MaxItemCurrSub)
                            ReDim Preserve AryItmForeignProfit(TotItemSub, MaxItemCurrSub)
                        End If
                        CurrencySub = TotItemCurrSub
                    Else
                        CurrencySub = 0
                        ' Looks in this item's row for a slot with the same currency code. An
                        ' element never assigned is Nothing, and VB string equality treats Nothing
                        ' as equal to "", so a local line (empty code) can match the first slot
                        ' this item has not filled yet.
                        For I = 1 To TotItemCurrSub
                            If AryItmForeignFXCode(ItemSub, I) = InvceForeignCode(ArySub) Then
                                CurrencySub = I
                                Exit For
                            End If
                        Next
                        ' No matching slot, so the next shared slot number is taken. Example: item
                        ' 1's USD line gets slot 1. Item 2's first USD line finds no USD in its
                        ' own row and gets slot 2, leaving item 2's slot 1 unused. ReDim Preserve
                        ' may only change the last dimension, which is why the slot is the second
                        ' index.
                        If CurrencySub = 0 Then
                            TotItemCurrSub += 1
                            If TotItemCurrSub > MaxItemCurrSub Then
                                MaxItemCurrSub += 10
                                ReDim Preserve AryItmForeignItemCode(TotItemSub, MaxItemCurrSub)
                                ReDim Preserve AryItmForeignFXCode(TotItemSub, MaxItemCurrSub)
                                ReDim Preserve AryItmForeignQty(TotItemSub, MaxItemCurrSub)
                                ReDim Preserve AryItmForeignSales(TotItemSub, MaxItemCurrSub)
                                ReDim Preserve AryItmForeignCost(TotItemSub, MaxItemCurrSub)
                                ReDim Preserve AryItmForeignProfit(TotItemSub, MaxItemCurrSub)
                            End If
                            CurrencySub = TotItemCurrSub
                        End If
                    End If
                    ' Writing the item code marks the slot as belonging to this item; the summary
                    ' pass tests this before using the slot.
                    AryItmForeignItemCode(ItemSub, CurrencySub) = InvceItemCode(ArySub)
                    AryItmForeignFXCode(ItemSub, CurrencySub) = InvceForeignCode(ArySub)
                    AryItmForeignQty(ItemSub, CurrencySub) += InvceQty(ArySub)
                    If InvceForeignCode(ArySub) = "" Then
                        ' Local lines carry no foreign amounts, so their slot takes the local ones.
                        AryItmForeignSales(ItemSub, CurrencySub) += InvceExclSales(ArySub)
                        AryItmForeignCost(ItemSub, CurrencySub) += InvceCOS(ArySub)
                    Else
                        ' Foreign lines add their foreign-currency amounts, so a foreign slot's
                        ' sales and cost are expressed in that currency.
                        AryItmForeignSales(ItemSub, CurrencySub) += InvceForeignExclAmt(ArySub)
                        AryItmForeignCost(ItemSub, CurrencySub) += InvceForeignCOS(ArySub)
                    End If
                    TotProfit = AryItmForeignSales(ItemSub, CurrencySub) - InvceForeignCOS(ArySub)
                    AryItmForeignProfit(ItemSub, CurrencySub) += TotProfit
                End If
                If InvItemInventory(ItemSub) = "Y" Then UsingInventoryItems = True
            Next
            ' TotalSalesV sums every line read, whether or not it matched an item, for the
            ' confirmation message below.
            TotalSalesV += InvceExclSales(ArySub)
        Next

        ' For invoices only, the overall total is shown so the user can compare it with the
        ' external report named in the message. Answering No stops the run before any output is
        ' made.
        If Not UseOrders Then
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

        ' Columns are assigned left to right by taking the NextCol-th letter of sX. Summary
        ' example with inventory items: A code, B name, C quantity, D price, E sales, F cost, G
        ' margin, so sRightCol is G. Without inventory items, sRightCol is E.
        sX = "ABCDEFGHIJKLMNOP"
        If ReportFormat = "S" Then
            ItemCodeCol = "A"
            NextCol = 2
            ItemNameCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            QtyCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            PriceCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            TotalCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            sRightCol = TotalCol
            If UsingInventoryItems Then
                COSCol = Mid(sX, NextCol, 1.0#)
                NextCol += 1
                MarginCol = Mid(sX, NextCol, 1.0#)
                NextCol += 1
                sRightCol = MarginCol
            End If
        End If
        ' Detail rows put the date in column A, under the item heading that also starts in A.
        ' Example with NoTotals off and inventory items: B ref, C quantity, D price, E discount, F
        ' sales, G cost, H margin. With NoTotals on, an item-name column C is inserted and the
        ' later columns shift right by one.
        If ReportFormat = "D" Then
            ItemCodeCol = "A"
            ItemNameCol = "B"
            DateCol = "A"
            NextCol = 2
            RefCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            If NoTotals Then
                DescrCol = Mid(sX, NextCol, 1.0#)
                NextCol += 1
            End If
            QtyCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            PriceCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            DiscCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            TotalCol = Mid(sX, NextCol, 1.0#)
            NextCol += 1
            sRightCol = TotalCol
            If UsingInventoryItems Then
                COSCol = Mid(sX, NextCol, 1.0#)
                NextCol += 1
                MarginCol = Mid(sX, NextCol, 1.0#)
                NextCol += 1
                sRightCol = MarginCol
            End If
        End If
        sLeftCol = "A"
        ' A configured PTLines overrides the built-in page lengths. Otherwise lines per page
        ' follow the body font size; for example, font 10 gives 63 portrait and 45 landscape
        ' lines. A font size outside 9 to 12 leaves the previous values in place.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If
        ' RptLines, which the print loop compares with TotLines to start a new page, takes the
        ' portrait count.
        RptLines = PtrtLines
        PrnOrient = 1
        SelectedCurrCode = ""
        ' Separate currency groups are only possible when sorting by currency, foreign sales exist
        ' and conversion is off; the currency dialog then chooses what to show. In every other
        ' case ConvertToLocal is forced on here. The slot arrays were already built per currency
        ' by then, which is why the summary pass uses FirstItemSlot to give one row per item.
        If SortByCurrency And ForeignSalesFound And Not ConvertToLocal Then
            SingleCurrency = False
            FilterCurrency.ShowDialog()
            If Not ExitOkay Then Exit Sub
        Else
            ConvertToLocal = True
        End If

        ' Summary: one key per (slot, item) pair that passes the filters, 36 characters long. With
        ' currency first, the layout is 1-5 currency, 6-25 code, name or value key, 26-30 slot,
        ' 31-36 item position. With item first, the first two fields become 1-20 and 21-25. The
        ' print loop reads the item position back from the last six characters.
        If ReportFormat = "S" Then
            ReDim SortArray(TotItemSub * TotItemCurrSub)
            SortLen = 36
            SortSub = 0
            For CurrencySub = 1 To TotItemCurrSub
                For ItemSub = 1 To TotItemSub
                    ' Items with no sales in the period produce no row.
                    If System.Math.Abs(ItemSales(ItemSub)) = 0 Then
                        ' With conversion to local, only the item's first used slot gives a row,
                        ' since the row carries the item's full totals.
                    ElseIf ConvertToLocal AndAlso CurrencySub <> FirstItemSlot(ItemSub) Then
                    ElseIf AryItmForeignItemCode(ItemSub, CurrencySub) = InvItemCode(ItemSub) Then
                        ' When not converting, a slot is kept only if its currency passes the
                        ' selection. "ALL" accepts any code, an empty selection accepts only local
                        ' slots (blank code), and any other value must equal the slot's code
                        ' exactly. Local slots are labelled "  LOC"; the two leading spaces fill
                        ' the five-character field and sort ahead of letters.
                        If ConvertToLocal = 0 Then
                            sCrtForeignCode = AryItmForeignFXCode(ItemSub, CurrencySub)
                            Okay = False
                            If SelectedCurrCode = "ALL" Then
                                Okay = True
                            ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                                Okay = True
                            ElseIf sCrtForeignCode = SelectedCurrCode Then
                                Okay = True
                            End If
                            If AryItmForeignFXCode(ItemSub, CurrencySub) = "" Then
                                sCrtForeignCode = "  LOC"
                            Else
                                sCrtForeignCode = AryItmForeignFXCode(ItemSub, CurrencySub)
                                If AryItmForeignSales(ItemSub, CurrencySub) = 0 Then Continue For 'currency not sold in this time frame
                            End If
                        End If
                        If Not Okay Then Continue For
                        If ConvertToLocal Then sCrtForeignCode = "  LOC"
                        ' List filtering: SelectedList 1, 2 or 3 picks which of the item's three
                        ' list IDs must equal SelectedListID, and 0 means no list filter.
                        If SelectedList > 0 Then
                            If SelectedList = 1 Then
                                If InvItemList1ID(ItemSub) <> SelectedListID Then Continue For
                            ElseIf SelectedList = 2 Then
                                If InvItemList2ID(ItemSub) <> SelectedListID Then Continue For
                            ElseIf SelectedList = 3 Then
                                If InvItemList3ID(ItemSub) <> SelectedListID Then Continue For
                            End If
                        End If
                        ' Largest-first order is made from a string sort. The value, passed
                        ' through Roundup with 0 places, is subtracted from 50000000 and
                        ' left-padded with zeros to 20 characters. Example: sales of 1234 give
                        ' 49998766, stored as "00000000000049998766", which sorts before the key
                        ' for sales of 900 (49999100). Keys stay non-negative and of one width
                        ' while values are below 50000000.
                        If SortbySales Then
                            TotV = ItemSales(ItemSub) : Roundup(TotV, 0) : TotV = 50000000 - TotV
                            sCrtSales = TotV
                            Do While Len(sCrtSales) < 20 : sCrtSales = "0" & sCrtSales : Loop
                        End If
                        If SortByMargin Then
                            TotV = ItemMargin(ItemSub) : Roundup(TotV, 0) : TotV = 50000000 - TotV
                            sCrtMargin = TotV
                            Do While Len(sCrtMargin) < 20 : sCrtMargin = "0" & sCrtMargin : Loop
                        End If
                        ' The item position goes into the key so the print loop can find the item
                        ' after sorting. Each Mid statement overwrites a fixed field of the
                        ' space-filled key and truncates longer values to the field width.
                        sXSub = CStr(ItemSub)
                        If SortByCurrency Then
                            SortSub += 1
                            SortArray(SortSub) = Space(SortLen)
                            If SortbyItemCode Then
                                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 6, 20) = Left(InvItemCode(ItemSub), 20)
                                Mid(SortArray(SortSub), 26, 5) = CStr(CurrencySub)
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortbyName Then
                                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 6, 20) = Left(InvItemName(ItemSub), 20)
                                Mid(SortArray(SortSub), 26, 5) = CStr(CurrencySub)
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortbySales Then
                                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 6, 20) = sCrtSales
                                Mid(SortArray(SortSub), 26, 5) = CStr(CurrencySub)
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortbyMargin Then
                                Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 6, 20) = sCrtMargin
                                Mid(SortArray(SortSub), 26, 5) = CStr(CurrencySub)
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                        End If
                        If SortbyItem Then
                            SortSub += 1
                            SortArray(SortSub) = Space(SortLen)
                            If SortbyItemCode Then
                                Mid(SortArray(SortSub), 1, 20) = Left(InvItemCode(ItemSub), 20)
                                Mid(SortArray(SortSub), 21, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 26, 5) = CurrencySub
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortbyName Then
                                Mid(SortArray(SortSub), 1, 20) = Left(InvItemName(ItemSub), 20)
                                Mid(SortArray(SortSub), 21, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 26, 5) = CurrencySub
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortbySales Then
                                Mid(SortArray(SortSub), 1, 20) = sCrtSales
                                Mid(SortArray(SortSub), 21, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 26, 5) = CurrencySub
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                            If SortByMargin Then
                                Mid(SortArray(SortSub), 1, 20) = sCrtMargin
                                Mid(SortArray(SortSub), 21, 5) = sCrtForeignCode
                                Mid(SortArray(SortSub), 26, 5) = CurrencySub
                                Mid(SortArray(SortSub), 31, 6) = sXSub
                            End If
                        End If
                    End If
                Next
            Next
            ' TotSortSub records how many keys were built, which is the range QSort sorts and the
            ' print loop walks.
            TotSortSub = SortSub
        End If

        ' Detail: one 50-character key per sales line, with the line's position in the invoice
        ' arrays in the last six characters. The line's item is found by UID through BinarySearch
        ' over InvItemUID, and lines for which it returns less than 1 are skipped.
        If ReportFormat = "D" Then
            ReDim SortArray(TotInvceSub)
            SortLen = 50
            SortSub = 0
            For ArySub = 1 To TotInvceSub
                sCrtItemCode = InvceItemCode(ArySub)
                sCrtItemName = InvceItemName(ArySub)
                sCrtUID = InvceItemUID(ArySub)
                ItemSub = BinarySearch(InvItemUID, sCrtUID, TotItemSub)
                If Not ItemSub >= 1 Then Continue For
                ' Currency selection follows the same rule as the summary pass, applied to the
                ' line's own code. Foreign lines with a zero foreign amount are dropped.
                If ConvertToLocal = 0 Then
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
                        If InvceForeignExclAmt(ArySub) = 0 Then Continue For 'currency not sold in this time frame
                    End If
                End If
                If Not Okay Then Continue For
                If ConvertToLocal Then sCrtForeignCode = "  LOC"
                ' Same list filter as the summary pass, using the item found by UID.
                If SelectedList > 0 Then
                    If SelectedList = 1 Then
                        If InvItemList1ID(ItemSub) <> SelectedListID Then Continue For
                    ElseIf SelectedList = 2 Then
                        If InvItemList2ID(ItemSub) <> SelectedListID Then Continue For
                    ElseIf SelectedList = 3 Then
                        If InvItemList3ID(ItemSub) <> SelectedListID Then Continue For
                    End If
                End If
                ' The reference and the date, after FlipDateNZ, fill the eight- and six-character
                ' key fields used by the date and reference orderings.
                sCrtRef = InvceInvNo(ArySub)
                sCrtDate = InvceDate(ArySub)
                FlipDateNZ(sCrtDate)
                sXSub = CStr(ArySub)
                If SortbySales Then
                    TotV = InvceExclSales(ArySub) : Roundup(TotV, 0) : TotV = 50000000 - TotV
                    sCrtSales = CStr(TotV)
                    Do While Len(sCrtSales) < 20 : sCrtSales = "0" & sCrtSales : Loop
                End If
                If SortByMargin Then
                    TotV = InvceExclSales(ArySub) - InvceCOS(ArySub) : Roundup(TotV, 0) : TotV = 50000000 - TotV
                    sCrtMargin = CStr(TotV)
                    Do While Len(sCrtMargin) < 20 : sCrtMargin = "0" & sCrtMargin : Loop
                End If
                ' Currency-first layouts: 1-5 currency, then the chosen ordering field (code,
                ' name, date then ref, ref then date, or the sales or margin key), with the slot
                ' at 40-44 and the line position at 45-50.
                If SortByCurrency Then
                    SortSub += 1
                    SortArray(SortSub) = Space(SortLen)
                    If SortbyItemCode Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 26, 6) = sCrtDate
                        Mid(SortArray(SortSub), 32, 8) = sCrtRef
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyName Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 20) = sCrtItemName
                        Mid(SortArray(SortSub), 26, 6) = sCrtDate
                        Mid(SortArray(SortSub), 32, 8) = sCrtRef
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyDate Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 6) = sCrtDate
                        Mid(SortArray(SortSub), 12, 8) = sCrtRef
                        Mid(SortArray(SortSub), 20, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyReference Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 8) = sCrtRef
                        Mid(SortArray(SortSub), 14, 6) = sCrtDate
                        Mid(SortArray(SortSub), 20, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbySales Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 20) = sCrtSales
                        Mid(SortArray(SortSub), 26, 6) = sCrtDate
                        Mid(SortArray(SortSub), 32, 8) = sCrtRef
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortByMargin Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 20) = sCrtMargin
                        Mid(SortArray(SortSub), 26, 6) = sCrtDate
                        Mid(SortArray(SortSub), 32, 8) = sCrtRef
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                End If
                ' Item-first layouts start with the 20-character code or name, followed by date
                ' and ref (or ref and date) and the currency at 35-39. For sales or margin
                ' ordering, the value key follows the code at 21-40, so lines are ordered by value
                ' within each item code.
                If SortbyItem Then
                    SortSub += 1
                    SortArray(SortSub) = Space(SortLen)
                    If SortbyItemCode Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 21, 6) = sCrtDate
                        Mid(SortArray(SortSub), 27, 8) = sCrtRef
                        Mid(SortArray(SortSub), 35, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyName Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemName
                        Mid(SortArray(SortSub), 21, 6) = sCrtDate
                        Mid(SortArray(SortSub), 27, 8) = sCrtRef
                        Mid(SortArray(SortSub), 35, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyDate Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 21, 6) = sCrtDate
                        Mid(SortArray(SortSub), 27, 8) = sCrtRef
                        Mid(SortArray(SortSub), 35, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbyReference Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 21, 8) = sCrtRef
                        Mid(SortArray(SortSub), 29, 6) = sCrtDate
                        Mid(SortArray(SortSub), 35, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 40, 5) = CStr(CurrencySub)
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortbySales Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 21, 20) = sCrtSales
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                    If SortByMargin Then
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemCode
                        Mid(SortArray(SortSub), 21, 20) = sCrtMargin
                        Mid(SortArray(SortSub), 45, 6) = sXSub
                    End If
                End If
            Next
            TotSortSub = SortSub
        End If
        '   Finished assembling array

        If SortSub = 0 Then
            ' SortSub still holds the key count from whichever builder ran; zero means every line
            ' was filtered out.
            N = MsgBox("No Item sales found in the date range", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Sorts keys 1 to TotSortSub as plain strings in the order given by sSortOrder. All later
        ' grouping depends on equal currencies and items ending up next to each other.
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        ' For file output, the user picks an Excel file name, and cancelling ends the run.
        ' OpenExcelFile supplies the application, workbook and worksheet objects the rest of the
        ' module writes through, and writing starts at row 1.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
            Else
                Exit Sub    ' user cancelled at Excel file name selection
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1 : ExcelFile = True : ShowPrtDialog = False
        End If

        ' The progress bar is set up on the first key only, when writing to a file, and is
        ' advanced after each key.
        For SortSub = 1 To TotSortSub
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' A full page calls DoNewPage with NeedHdg off. For file output, once something has
            ' been printed, that resets NewPage and TotLines and continues without a new heading.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False
            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled <> 0 Then
                ' printing was cancelled; the remaining entries are skipped
            ElseIf SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
            Else
                ' Decodes the key: Val of the last six characters gives the item position
                ' (summary) or the sales-line position (detail). With currency-first keys, the
                ' currency code and slot come from their fixed fields.
                If ReportFormat = "S" Then
                    ItemSub = Val(Right(SortArray(SortSub), 6))
                    sCrtItemCode = InvItemCode(ItemSub)
                    sCrtItemName = InvItemName(ItemSub)
                    If SortByCurrency Then
                        sCrtForeignCode = RTrim(Left(SortArray(SortSub), 5))
                        CurrencySub = Val(Mid(SortArray(SortSub), 26, 5))
                    End If
                End If
                If ReportFormat = "D" Then
                    CrtSub = Val(Right(SortArray(SortSub), 6))
                    sCrtItemCode = InvceItemCode(CrtSub)
                    sCrtItemName = InvceItemName(CrtSub)
                    If SortByCurrency Then
                        sCrtForeignCode = RTrim(Left(SortArray(SortSub), 5))
                        CurrencySub = Val(Mid(SortArray(SortSub), 40, 5))
                    End If
                End If
                ' Currency grouping: when the code changes, the previous group's running totals
                ' are printed under its label, kept in sLastCurrencyText. The new header is then
                ' written in bold dark blue and the running totals restart. Example: keys LOC,
                ' LOC, USD print two local rows, the local total, then the USD header. Clearing
                ' sLastItemCode makes the detail item heading repeat in the new group.
                If SortByCurrency And CurrencyCodeFound(1) <> "" And Not ConvertToLocal Then
                    If sCrtForeignCode = "  LOC" Then
                        sCurrencyText = "Local Currency"
                    Else
                        For J = 1 To TotCurrencySub
                            If CurrencyCode(J) = sCrtForeignCode Then
                                sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                                Exit For
                            End If
                        Next
                    End If
                    If sCrtForeignCode <> sLastCurrencyCode Then
                        If sLastCurrencyCode <> "" Then
                            QtyV = ForeignTotUnits
                            TrnExclAmt = ForeignTotSales
                            TrnCOS = ForeignTotCost
                            TrnMargin = ForeignTotProfit
                            sTxt = "Total " & sLastCurrencyText
                            sTotalType = "FC"
                            PrintItemTotals()
                            sLastItemCode = ""
                        End If
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                        XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.[Color].DarkBlue)
                        XLWS.Cells(XLRow, "A").Value = sCurrencyText
                        XLRow = XLRow + 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                        ForeignTotSales = 0
                        ForeignTotCost = 0
                        ForeignTotProfit = 0
                        ForeignTotUnits = 0
                    End If
                    sLastCurrencyCode = sCrtForeignCode
                    sLastCurrencyText = sCurrencyText
                End If
                ' Summary amounts: with conversion, the item's whole-period totals are used;
                ' otherwise the slot's totals, in the slot's currency. Average price is rounded
                ' sales over quantity; for example, 150.00 over 4 units gives 37.50. Zero sales or
                ' zero quantity gives 0, which also avoids dividing by zero.
                If ReportFormat = "S" Then
                    If ConvertToLocal Then
                        TrnExclAmt = ItemSales(ItemSub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = ItemCOS(ItemSub)
                        TrnMargin = TrnExclAmt - TrnCOS
                        QtyV = ItemQuantity(ItemSub)
                        If TrnExclAmt <> 0 And QtyV <> 0 Then
                            XPrice = TrnExclAmt / QtyV : Roundup(XPrice, 2)
                        Else
                            XPrice = 0
                        End If
                    End If
                    If sCrtForeignCode = "  LOC" And Not ConvertToLocal Then
                        TrnExclAmt = AryItmForeignSales(ItemSub, CurrencySub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = AryItmForeignCost(ItemSub, CurrencySub)
                        TrnMargin = TrnExclAmt - TrnCOS
                        QtyV = AryItmForeignQty(ItemSub, CurrencySub)
                        If TrnExclAmt <> 0 And QtyV <> 0 Then
                            XPrice = TrnExclAmt / QtyV : Roundup(XPrice, 2)
                        Else
                            XPrice = 0
                        End If
                    End If
                    If sCrtForeignCode <> "  LOC" And Not ConvertToLocal Then
                        TrnExclAmt = AryItmForeignSales(ItemSub, CurrencySub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = AryItmForeignCost(ItemSub, CurrencySub)
                        TrnMargin = TrnExclAmt - TrnCOS
                        QtyV = AryItmForeignQty(ItemSub, CurrencySub)
                        If TrnExclAmt <> 0 And QtyV <> 0 Then
                            XPrice = TrnExclAmt / QtyV : Roundup(XPrice, 2)
                        Else
                            XPrice = 0
                        End If
                    End If
                    ' The leading apostrophe makes Excel store the code as text, so codes such as
                    ' 00123 keep their leading zeros.
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                    XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
                    XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice)
                    XLWS.Cells(XLRow, TotalCol).Value = CStr(TrnExclAmt)
                    If UsingInventoryItems Then
                        XLWS.Cells(XLRow, COSCol).Value = CStr(TrnCOS)
                        XLWS.Cells(XLRow, MarginCol).Value = CStr(TrnMargin)
                    End If
                    XLRow += 1
                End If
                ' Detail item grouping applies to item or name sorts only. On a new item code, the
                ' previous item's totals from FindTotals are printed unless NoTotals is set, then
                ' a bold code-and-name heading follows. Those totals are the whole-period
                ' ItemQuantity and ItemSales figures, not a sum of the printed lines, so they
                ' include lines the currency or list filters left out.
                If ReportFormat = "D" Then
                    If SortbyItem Or SortbyName Then
                        If sCrtItemCode <> sLastItemCode Then
                            If sLastItemCode <> "" Then
                                If Not NoTotals Then
                                    FindTotals()
                                    sTxt = "Item Totals"
                                    PrintItemTotals()
                                End If
                            End If
                            If Not NoTotals Then
                                XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = True
                                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                                XLRow += 1
                                XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = False
                            End If
                        End If
                    End If

                    sCrtRef = InvceInvNo(CrtSub)
                    sCrtDate = InvceDate(CrtSub)
                    QtyV = InvceQty(CrtSub)
                    XUnitPrice = InvcePrice(CrtSub)
                    Roundup(XUnitPrice, 2)
                    ' Discount is held as a percentage number. Dividing by 100 suits the % format
                    ' set in DoNewPage; for example, 12.5 becomes 0.125 and shows as 12.5% with
                    ' one decimal. A zero discount leaves the cell blank.
                    XDiscount = InvceDiscount(CrtSub) / 100
                    ' Local or converted lines use local amounts, and foreign lines their foreign
                    ' amounts; margin is rounded sales minus cost.
                    If sCrtForeignCode = "  LOC" Or ConvertToLocal Then
                        TrnExclAmt = InvceExclSales(CrtSub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = InvceCOS(CrtSub)
                        TrnMargin = TrnExclAmt - TrnCOS
                    End If
                    If sCrtForeignCode <> "  LOC" And Not ConvertToLocal Then
                        TrnExclAmt = InvceForeignExclAmt(CrtSub) : Roundup(TrnExclAmt, 2)
                        TrnCOS = InvceForeignCOS(CrtSub)
                        TrnMargin = TrnExclAmt - TrnCOS
                    End If
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                    XLWS.Cells(XLRow, RefCol).Value = "'" & sCrtRef
                    If NoTotals Then XLWS.Cells(XLRow, DescrCol).Value = sCrtItemName
                    XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
                    XLWS.Cells(XLRow, PriceCol).Value = CStr(XUnitPrice)
                    If XDiscount <> 0 Then XLWS.Cells(XLRow, DiscCol).Value = CStr(XDiscount)
                    XLWS.Cells(XLRow, TotalCol).Value = CStr(TrnExclAmt)
                    If UsingInventoryItems Then
                        XLWS.Cells(XLRow, COSCol).Value = CStr(TrnCOS)
                        TotV = TrnMargin : Roundup(TotV, 2)
                        XLWS.Cells(XLRow, MarginCol).Value = CStr(TotV)
                    End If
                    XLRow += 1
                    ItemLines += 1
                End If

                ' Running totals for the current currency group and for the grand total. Profit
                ' and margin are recomputed as sales minus cost each time rather than added up
                ' line by line.
                ForeignTotSales += TrnExclAmt
                ForeignTotCost += TrnCOS
                ForeignTotProfit = ForeignTotSales - ForeignTotCost
                ForeignTotUnits = ForeignTotUnits + QtyV

                GTQty += QtyV
                GTTotal += TrnExclAmt
                GTCOS += TrnCOS
                GTMargin = GTTotal - GTCOS

                ' sLastItemCode drives the item-change test above, and SomethingPrinted enables
                ' the closing totals.
                sLastItemCode = sCrtItemCode
                SomethingPrinted = True
            End If
            ' DoEvents lets the progress bar repaint during a long export.
            If PrintToFile Then Progress.PBar.Value = SortSub : Application.DoEvents()
        Next

        ' The last currency group, and in detail mode the last item, has no following key to
        ' trigger its total, so those totals are printed here. They come in the order item total,
        ' then currency total, then grand total.
        If SomethingPrinted Then
            If ReportFormat = "S" Then
                If SortByCurrency And Not ConvertToLocal Then
                    QtyV = ForeignTotUnits
                    TrnExclAmt = ForeignTotSales
                    TrnCOS = ForeignTotCost
                    TrnMargin = ForeignTotProfit
                    sTxt = "Total " & sLastCurrencyText
                    sTotalType = "FC"
                    PrintItemTotals()
                End If
            End If
            If ReportFormat = "D" Then
                If SortbyItem Or SortbyName Then
                    If sLastItemCode <> "" Then
                        If Not NoTotals Then
                            FindTotals()
                            sTxt = "Item Totals"
                            PrintItemTotals()
                        Else
                            XLRow += 1
                        End If
                    End If
                End If
                If SortByCurrency And Not ConvertToLocal Then
                    QtyV = ForeignTotUnits
                    TrnExclAmt = ForeignTotSales
                    TrnCOS = ForeignTotCost
                    TrnMargin = ForeignTotProfit
                    sTxt = "Total " & sLastCurrencyText
                    sTotalType = "FC"
                    PrintItemTotals()
                End If
            End If
            ' Grand totals are printed only when no foreign currency was found or everything was
            ' converted, so amounts in different currencies are never shown added together.
            If CurrencyCodeFound(1) = "" Or ConvertToLocal Then
                QtyV = GTQty
                TrnExclAmt = GTTotal
                TrnCOS = GTCOS
                TrnMargin = GTMargin
                sTxt = "Grand Totals"
                sTotalType = "GT"
                PrintItemTotals()
            End If
            ' When a list filter is active, its name and value are written below the totals so the
            ' output states which items it covers.
            If SelectedList > 0 Then
                sX = "Selected Items:  " & SelectedListName & " = " & SelectedListText
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow = XLRow + 1
            End If
            If CurrencyCodeFound(1) <> "" And ConvertToLocal Then
                sX = "Foreign values are converted to Local values"
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow = XLRow + 1
            End If
        Else
            N = MsgBox("No entries found in the dates selected")
        End If
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Loads QtyV, TrnExclAmt, TrnCOS and TrnMargin with the whole-period totals of the item whose
    ''' code is sLastItemCode, ready for PrintItemTotals. The scan does not stop at a match, so with
    ''' duplicate codes the last match wins. With no match, the four globals keep their previous
    ''' values.
    ''' </summary>
    Private Sub FindTotals()
        For ItemSub = 1 To TotItemSub
            If InvItemCode(ItemSub) = sLastItemCode Then
                QtyV = ItemQuantity(ItemSub)
                TrnExclAmt = ItemSales(ItemSub)
                TrnCOS = ItemCOS(ItemSub)
                TrnMargin = ItemMargin(ItemSub)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the lowest currency slot that holds the given item, or 0 if none does.
    ''' </summary>
    Private Function FirstItemSlot(ByVal ItmSub As Integer) As Integer
        For Slot As Integer = 1 To TotItemCurrSub
            If AryItmForeignItemCode(ItmSub, Slot) = InvItemCode(ItmSub) Then Return Slot
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Writes one total row from QtyV, TrnExclAmt, TrnCOS, TrnMargin, sTxt and sTotalType, which
    ''' the caller must set first. The average price is recomputed from the totals the same way as
    ''' for summary rows.
    ''' </summary>
    Private Sub PrintItemTotals()
        Roundup(TrnExclAmt, 2)
        If TrnExclAmt <> 0 And QtyV <> 0 Then
            XPrice = TrnExclAmt / QtyV : Roundup(XPrice, 2)
        Else
            XPrice = 0
        End If

        ' Underlines the previous row from the quantity column to the rightmost column, so the
        ' total sits below a rule.
        XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        ' "FC" (currency total) labels are bold dark blue like the currency headers; "GT" adds a
        ' double bottom border and a fill colour built from RGBC1, RGBC2 and RGBC3.
        If sTotalType = "FC" Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
            XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.[Color].DarkBlue)
        End If
        XLWS.Cells(XLRow, "A").Value = sTxt
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
        ' Price and sales are written as text with a "$" prefix; quantity, cost and margin are
        ' written as plain CStr values.
        XLWS.Cells(XLRow, PriceCol).Value = "$" & XPrice
        XLWS.Cells(XLRow, TotalCol).Value = "$" & TrnExclAmt
        If UsingInventoryItems Then
            XLWS.Cells(XLRow, COSCol).Value = CStr(TrnCOS)
            XLWS.Cells(XLRow, MarginCol).Value = CStr(TrnMargin)
        End If
        If sTotalType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        ' Leaves one blank row after each total. Resetting sTotalType means the next call must set
        ' the type again.
        XLRow = XLRow + 2
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
        ItemLines = 0
        sTotalType = ""
    End Sub

    ''' <summary>
    ''' Starts a page: resets TotLines, picks the heading text for orders or invoices and for
    ''' summary or detail, writes the report and column headings, and freezes panes below them.
    ''' </summary>
    Private Sub DoNewPage()
        Dim SkipHeading As Boolean = False

        TotLines = 0
        If UseOrders Then
            If ReportFormat = "S" Then HdgText = "Sales by Item Order (Summary)"
            If ReportFormat = "D" Then HdgText = "Sales by Item Order (Detail)"
        Else
            If ReportFormat = "S" Then HdgText = "Sales by Item (Summary)"
            If ReportFormat = "D" Then HdgText = "Sales by Item (Detail)"
        End If

        ' For file output after something has printed, NeedHdg off means carrying on with no new
        ' heading. With NeedHdg on and NewPageFlag set, a horizontal page break is added at the
        ' current row. On the first page, page breaks are reset, a vertical break is set at K, and
        ' the sheet is set to fit one page wide.
        If PrintToFile Then
            If ReportFormat = "S" Then MergeCols = "BD" Else MergeCols = "CE"
            If SomethingPrinted Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    SkipHeading = True
                ElseIf NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            Else
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If
        If Not SkipHeading Then
            ' ReportHeading receives the heading text, merge columns and print state, and
            ' PrtCancelled is tested after it; column headings are written only if printing was
            ' not cancelled.
            ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
            If PrtCancelled = 0 Then

                ' Summary headings: fixed widths of 15 for code, 25 for name and 11 for figure
                ' columns, and a two-decimal number format from price through sales. The labels
                ' are bold, with a bottom border from column A to sRightCol.
                If ReportFormat = "S" Then
                    XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow + 1, ItemCodeCol)).ColumnWidth = 15
                    XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow + 1, ItemNameCol)).ColumnWidth = 25
                    XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow + 1, TotalCol)).ColumnWidth = 11
                    XLWS.Columns(PriceCol & ":" & TotalCol).NumberFormat = "###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No"
                    XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
                    XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
                    XLWS.Cells(XLRow, PriceCol).Value = "Price"
                    XLWS.Cells(XLRow, TotalCol).Value = "Sales"
                    If UsingInventoryItems Then
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow, MarginCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow + 1, MarginCol)).ColumnWidth = 11
                        XLWS.Columns(COSCol & ":" & MarginCol).NumberFormat = "###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow, MarginCol)).Font.Bold = True
                        XLWS.Cells(XLRow, COSCol).Value = "Cost of Sales"
                        XLWS.Cells(XLRow, MarginCol).Value = "Margin"
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    XLRow += 1
                End If

                If ReportFormat = "D" Then
                    XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow + 1, DateCol)).ColumnWidth = 12
                    If NoTotals Then XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow + 1, DescrCol)).ColumnWidth = 20
                    XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow + 1, TotalCol)).ColumnWidth = 11
                    XLWS.Columns(PriceCol & ":" & PriceCol).NumberFormat = "###,###,##0.00"
                    ' The discount format follows DecimalsForPercent: 1 gives "##0.0%", 2 gives
                    ' "##0.00%", and any other value gives "##0%".
                    sX = "##0" : If DecimalsForPercent = 1 Then sX += ".0"
                    If DecimalsForPercent = 2 Then sX += ".00"
                    sX += "%" : XLWS.Columns(DiscCol & ":" & DiscCol).NumberFormat = sX
                    XLWS.Columns(TotalCol & ":" & TotalCol).NumberFormat = "###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
                    XLWS.Cells(XLRow, DateCol).Value = "Date"
                    XLWS.Cells(XLRow, RefCol).Value = "Ref"
                    If NoTotals Then XLWS.Cells(XLRow, DescrCol).Value = "Item Name"
                    XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
                    XLWS.Cells(XLRow, PriceCol).Value = "Price"
                    XLWS.Cells(XLRow, DiscCol).Value = "Discount"
                    XLWS.Cells(XLRow, TotalCol).Value = "Sales"
                    If UsingInventoryItems Then
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow, MarginCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow + 1, MarginCol)).ColumnWidth = 11
                        XLWS.Columns(COSCol & ":" & MarginCol).NumberFormat = "###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, COSCol), XLWS.Cells(XLRow, MarginCol)).Font.Bold = True
                        XLWS.Cells(XLRow, COSCol).Value = "Cost of Sales"
                        XLWS.Cells(XLRow, MarginCol).Value = "Margin"
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    XLRow += 1
                End If
            End If
        End If
        ' Freezing at column A of the current row keeps the rows above, including the headings, in
        ' view while scrolling. This runs even when the heading was skipped.
        sX = "A" & CStr(XLRow)
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub

End Module
