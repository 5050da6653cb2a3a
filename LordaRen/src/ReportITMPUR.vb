' Builds a "Purchases by Item" report on an Excel worksheet, as a summary (one row per item and
' currency) or as detail (one row per purchase line). ITMPURCHReportModule gathers dates and
' options through dialogs, loads suppliers and items if needed, and reads purchase lines from
' invoices or from orders. It then adds them into per-item totals and per-item-per-currency slots
' held in this module's arrays, builds fixed-width text sort keys, sorts them with QSort and
' writes the rows. DoNewPage writes headings whenever a page is needed. PrintItemTotals and
' PrintSubTotal write total rows from shared values (QtyV, TrnExclAmt, ForeignSubTotal, sTxt,
' sTotalType), which the caller must set just before each call. The accumulation pass must finish
' before sorting, because the summary keys and every output row read those arrays back.
Imports Microsoft.Office.Interop.Excel

Module ReportITMPUR
    ''' <summary>
    ''' Never assigned in this module, so it keeps the Short default of 0 and acts as the zero that
    ''' counts, subscripts and amounts are compared against.
    ''' </summary>
    Private ZeroValue As Short

    ''' <summary>
    ''' Per-item running totals indexed by item subscript 1..TotItemSub, matching InvItemCode;
    ''' element 0 is allocated but the loops start at 1.
    ''' </summary>
    Dim ItemQuantity() As Decimal
    Dim ItemTotal() As Decimal
    Dim ItemTotalForeign() As Decimal
    ''' <summary>
    ''' Two-dimensional [item, currency slot] arrays; slot numbers 1..TotItemCurrSub are one
    ''' numbering shared by all items, so an item may have empty slots where other items used that
    ''' number.
    ''' </summary>
    Dim AryItmForeignItemCode(,) As String
    Dim AryItmForeignFXCode(,) As String
    Dim AryItmForeignQty(,) As Decimal
    Dim AryItmForeignPurch(,) As Decimal
    ''' <summary>
    ''' Detail lines printed since the last total row; the total printers clear it.
    ''' </summary>
    Dim ItemLines As Short
    ''' <summary>
    ''' Grand totals over every row actually written, added to after each detail or summary row.
    ''' </summary>
    Dim GTQty As Decimal
    Dim GTTotal As Decimal
    ''' <summary>
    ''' MaxItemCurrSub is the allocated upper bound of the currency dimension and grows in steps of
    ''' 10; TotItemCurrSub is how many slots are in use.
    ''' </summary>
    Dim MaxItemCurrSub As Short
    Dim TotItemCurrSub As Short

    ''' <summary>
    ''' Runs the whole report in one pass. A cancelled dialog returns early: some exits call
    ''' MainWrapup first and others return directly. Otherwise it reads the data, accumulates,
    ''' sorts, writes the rows and totals, and ends with MainWrapup.
    ''' </summary>
    Sub ITMPURCHReportModule(ByRef RptNo As String)

        'Purchases by Item
        '************************************************

        GTQty = Nothing
        ' This state is module-level or shared and lives between runs, so it is reset here;
        ' assigning Nothing gives 0 to numbers and False to Booleans.
        GTTotal = Nothing
        IncludeOrders = 0
        ItemLines = 0
        NbrWdth = 11
        NewPage = Nothing
        NeedHdg = True
        NoMore = Nothing
        PageNbr = Nothing
        PrtCancelled = Nothing
        PageNbr = Nothing
        RptItemCodeLen = 15
        RptItemNameLen = 25
        ShowPrtDialog = True
        SomethingPrinted = Nothing
        TotLines = Nothing
        TotLocnSub = Nothing
        TotTBItems = Nothing
        sLastItemCode = ""
        sLastDate = ""
        sLastRef = ""
        sLastSupplName = ""
        sLastCurrencyCode = ""

        ' DatefromKeys picks the dialog; both dialogs return the same four values (from/to dates
        ' and financial-year bounds).
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            ' The values are copied out before Dispose, so these lines must stay in this order.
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
        ' Escape after a date dialog ends the run without calling MainWrapup.
        If EscapeKeyPressed Then Exit Sub

        ' Converts the chosen range into the ODBC and YMD forms that the purchase readers below
        ' use.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' The filter dialog comes before any data is read; the options used later (ReportFormat,
        ' the Sortby flags, UseOrders, NoTotals, SelectedList, ConvertToLocal) are read only after
        ' it.
        FilterITMPUR.ShowDialog()
        If Not ExitOkay Then Exit Sub

        ' Suppliers are read once and reused on later runs while the flag stays True; the detail
        ' sort needs ArySupplName.
        If SuppliersHaveBeenReadByID = False Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        End If

        LongestItemCode = Nothing
        LongestItemName = Nothing
        InventoryOnly = False
        If FullItemsHaveBeenRead = False Then
            ' Retries the item read for as long as TimeOutError stays True, and stops at once on
            ' escape or cancel.
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop While TimeOutError = True
        End If

        'check for no data
        '****************
        If TotItemSub = ZeroValue Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' Sized 0..TotItemSub so that item subscripts index directly; ReDim without Preserve also
        ' clears totals left from a previous run.
        ReDim ItemQuantity(0 To CInt(TotItemSub)), ItemTotal(0 To CInt(TotItemSub)), ItemTotalForeign(0 To CInt(TotItemSub))
        TotItemCurrSub = ZeroValue
        MaxItemCurrSub = ZeroValue
        ' The currency dimension starts with upper bound 0 and only grows when the first slot is
        ' needed.
        ReDim AryItmForeignItemCode(0 To CInt(TotItemSub), 0 To TotItemCurrSub)
        ReDim AryItmForeignFXCode(0 To CInt(TotItemSub), 0 To TotItemCurrSub)
        ReDim AryItmForeignQty(0 To CInt(TotItemSub), 0 To TotItemCurrSub)
        ReDim AryItmForeignPurch(0 To CInt(TotItemSub), 0 To TotItemCurrSub)

        If Not UseOrders Then ReadAPI_Item_Purchase_Invoices()
        If UseOrders Then ReadAPI_Item_Purchase_Orders()

        N = TotInvceSub

        ' For each purchase line, take its item code and add the line to every item whose code
        ' matches. Example: a line of qty 3 and amount 30 adds 3 to ItemQuantity and 30 to
        ' ItemTotal for that item. Duplicate item codes would each receive the line.
        For ArySub = 1 To TotPurchSub
            ItemSub = PurchItemSub(ArySub)
            sCrtItemCode = InvItemCode(ItemSub)
            ' ItemSub is reused as the loop variable, so the code must be captured in sCrtItemCode
            ' first, as the line above does.
            For ItemSub = 1 To TotItemSub
                If InvItemCode(ItemSub) = sCrtItemCode Then
                    ItemQuantity(ItemSub) = ItemQuantity(ItemSub) + PurchQty(ArySub)
                    ItemTotal(ItemSub) = ItemTotal(ItemSub) + PurchAmt(ArySub)
                    ItemTotalForeign(ItemSub) = ItemTotalForeign(ItemSub) + PurchForeignExclAmt(ArySub)
                    ' When converting to local currency, every line goes into slot 1; the first
                    ' time, MaxItemCurrSub grows from 0 to 10.
                    If ConvertToLocal Then
                        TotItemCurrSub = 1
                        If TotItemCurrSub > MaxItemCurrSub Then
                            MaxItemCurrSub = CShort(MaxItemCurrSub + 10)
                            ' ReDim Preserve can only change the last dimension, which is why the
                            ' currency slot is the second index.
                            ReDim Preserve AryItmForeignItemCode(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                            ReDim Preserve AryItmForeignFXCode(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                            ReDim Preserve AryItmForeignQty(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                            ReDim Preserve AryItmForeignPurch(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                        End If
                        CurrencySub = TotItemCurrSub
                    Else
                        CurrencySub = ZeroValue
                        ' Otherwise look for a slot of this item already holding the line's
                        ' currency code. If none is found, a new slot number is taken from the
                        ' shared count. Example: item A's USD uses slot 1, then item B's EUR takes
                        ' slot 2, leaving B's slot 1 empty.
                        For I = 1 To TotItemCurrSub
                            If AryItmForeignFXCode(ItemSub, I) = PurchForeignCode(ArySub) Then
                                CurrencySub = I
                                Exit For
                            End If
                        Next I
                        If CurrencySub = ZeroValue Then
                            TotItemCurrSub = CShort(TotItemCurrSub + 1)
                            If TotItemCurrSub > MaxItemCurrSub Then
                                MaxItemCurrSub = CShort(MaxItemCurrSub + 10)
                                ReDim Preserve AryItmForeignItemCode(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                                ReDim Preserve AryItmForeignFXCode(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                                ReDim Preserve AryItmForeignQty(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                                ReDim Preserve AryItmForeignPurch(0 To CInt(TotItemSub), 0 To MaxItemCurrSub)
                            End If
                            CurrencySub = TotItemCurrSub
                        End If
                    End If
                    ' Storing the item code marks the slot as used; the summary sort skips slots
                    ' whose stored code differs from the item's.
                    AryItmForeignItemCode(ItemSub, CurrencySub) = InvItemCode(PurchItemSub(ArySub))
                    AryItmForeignFXCode(ItemSub, CurrencySub) = PurchForeignCode(ArySub)
                    ' Quantity accumulates per currency slot, whichever currency it is.
                    AryItmForeignQty(ItemSub, CurrencySub) += PurchQty(ArySub)
                    ' Local purchases carry no foreign amount, so their slot takes the local amount.
                    If PurchForeignCode(ArySub) = "" Then AryItmForeignPurch(ItemSub, CurrencySub) += PurchAmt(ArySub) Else AryItmForeignPurch(ItemSub, CurrencySub) += PurchForeignExclAmt(ArySub)
                End If
            Next
        Next ArySub

        'assign the report columns
        '*****************************
        sX = "ABCDEFGHIJKLMNOP"
        ' Summary layout: A code, B name, C quantity, D price, E total.
        If ReportFormat = "S" Then
            ItemCodeCol = "A"
            NextCol = 2
            ItemNameCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            QtyCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            PriceCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            TotalCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
        End If
        ' Detail layout shares columns A/B between item heading rows (code, name) and date/ref
        ' rows. With NoTotals an item-name column is added: Qty D, Price E, Total F; without it:
        ' Qty C, Price D, Total E.
        If ReportFormat = "D" Then
            ItemCodeCol = "A"
            ItemNameCol = "B"
            DateCol = "A"
            NextCol = 2
            RefCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            If NoTotals Then
                DescrCol = Mid(sX, NextCol, 1)
                NextCol = CShort(NextCol + 1)
            End If
            QtyCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            PriceCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
            TotalCol = Mid(sX, NextCol, 1)
            NextCol = CShort(NextCol + 1)
        End If
        sLeftCol = "A"
        ' The header underline runs from column A to the total column.
        sRightCol = TotalCol

        ' Explicit PTLines/LSLines win; otherwise the page length follows the body font size, and
        ' any other font size leaves the previous values in place.
        If PTLines > ZeroValue Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
            If BodyFont = 10 Then
                PtrtLines = 63
                LscpLines = 45
            End If
            If BodyFont = 11 Then
                PtrtLines = 60
                LscpLines = 42
            End If
            If BodyFont = 12 Then
                PtrtLines = 57
                LscpLines = 39
            End If
        End If
        ' RptLines is the limit that TotLines is checked against before each output row.
        RptLines = PtrtLines

        PrnOrient = 1


        'choose currency code
        '*******************
        SelectedCurrCode = ""
        ' The currency choice is offered only when foreign purchases exist and no conversion was
        ' requested; otherwise conversion is forced on. SelectedCurrCode is blank beforehand, and
        ' the checks below treat "" as local only and "ALL" as every currency.
        If ForeignPurchFound And ConvertToLocal = False Then
            SingleCurrency = False
            FilterCurrency.ShowDialog()
            If Not ExitOkay Then Exit Sub
        Else
            ConvertToLocal = True
        End If

        'SUMMARY IS READY - NOW SORT into ASCENDING ORDER
        '******************************
        If ReportFormat = "S" Then
            ' One key slot per item × currency slot; each key is 31 characters: currency 1-5, code
            ' or name 6-25, item subscript 26-31 (or code or name 1-20 and blanks 21-25 when
            ' sorting by item).
            ReDim SortArray(0 To CInt(TotItemSub) * CInt(TotItemCurrSub))
            SortLen = 31
            SortSub = ZeroValue
            For CurrencySub = 1 To TotItemCurrSub
                For ItemSub = 1 To TotItemSub
                    sCrtItemCode = InvItemCode(ItemSub)
                    sCrtItemName = InvItemName(ItemSub)
                    ' Items with no local total are left out of the summary altogether.
                    If ItemTotal(ItemSub) = 0 Then GoTo MovingOnS
                    ' Empty slots (no stored item code) are skipped.
                    If AryItmForeignItemCode(ItemSub, CurrencySub) <> InvItemCode(ItemSub) Then GoTo MovingOnS
                    ' A slot passes if "ALL" was chosen, if local was chosen ("") and its code is
                    ' blank, or if its code equals the choice.
                    If ConvertToLocal = False Then
                        sCrtForeignCode = AryItmForeignFXCode(ItemSub, CurrencySub)
                        Okay = False
                        If SelectedCurrCode = "ALL" Then Okay = True
                        If SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then Okay = True
                        If sCrtForeignCode = SelectedCurrCode Then Okay = True
                    End If
                    ' The local slot gets "  LOC", padded to fill the 5-character currency field;
                    ' a blank-code slot beyond slot 1 is skipped.
                    If AryItmForeignFXCode(ItemSub, CurrencySub) = "" Then
                        sCrtForeignCode = "  LOC"
                        If CurrencySub > 1 Then GoTo MovingOnS
                    Else
                        sCrtForeignCode = AryItmForeignFXCode(ItemSub, CurrencySub)
                        ' A foreign slot whose foreign amount adds to zero is left out.
                        If AryItmForeignPurch(ItemSub, CurrencySub) = ZeroValue Then GoTo MovingOnS
                    End If
                    If Not Okay Then GoTo MovingOnS
                    'If found in above, see if list is specifid
                    '******************************************
                    If ConvertToLocal Then sCrtForeignCode = "  LOC"
                    ' SelectedList 1, 2 or 3 picks which of the item's list IDs must equal
                    ' SelectedListID.
                    If SelectedList > 0 Then
                        If SelectedList = 1 Then If InvItemList1ID(ItemSub) <> SelectedListID Then GoTo MovingOnS
                        If SelectedList = 2 Then If InvItemList2ID(ItemSub) <> SelectedListID Then GoTo MovingOnS
                        If SelectedList = 3 Then If InvItemList3ID(ItemSub) <> SelectedListID Then GoTo MovingOnS
                    End If
                    sXSub = CStr(ItemSub)
                    SortSub = CShort(SortSub + 1)
                    ' The Mid$ statement overwrites characters in place and never lengthens the
                    ' string, so text longer than a field is cut to the field width. Example: item
                    ' subscript 42 becomes "42" at position 26, and Right$(key, 6) with Val gives
                    ' 42 back at output.
                    SortArray(SortSub) = Space(SortLen)
                    If SortByCurrency = True Then
                        If SortbyItemCode = True Then
                            Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid$(SortArray(SortSub), 6, 20) = Left(InvItemCode(ItemSub), 20)
                            Mid$(SortArray(SortSub), 26, 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode
                            Mid$(SortArray(SortSub), 6, 20) = Left(InvItemName(ItemSub), 20)
                            Mid$(SortArray(SortSub), 26, 6) = sXSub
                        End If
                    End If
                    If SortbyItem = True Then
                        If SortbyItemCode = True Then
                            Mid$(SortArray(SortSub), 1, 20) = InvItemCode(ItemSub)
                            Mid$(SortArray(SortSub), 21, 5) = Space(5)
                            Mid$(SortArray(SortSub), 26, 6) = sXSub
                        End If
                        If SortbyName = True Then
                            Mid$(SortArray(SortSub), 1, 20) = InvItemName(ItemSub)
                            Mid$(SortArray(SortSub), 21, 5) = Space(5)
                            Mid$(SortArray(SortSub), 26, 6) = sXSub
                        End If
                    End If
MovingOnS:
                Next ItemSub
            Next CurrencySub
            ' TotSortSub may be smaller than the array size, because filtered entries take no key.
            TotSortSub = SortSub
        End If

        If ReportFormat = "D" Then
            ' Detail keys: one 45-character key per purchase line, with the purchase line index
            ' always in positions 40-45.
            ReDim SortArray(0 To TotPurchSub)
            SortLen = 45
            SortSub = ZeroValue
            For ArySub = 1 To TotPurchSub

                ItemSub = PurchItemSub(ArySub)
                sCrtItemCode = InvItemCode(ItemSub)
                sCrtItemName = InvItemName(ItemSub)

                CardSub = PurchCardSub(ArySub)
                sCrtSupplName = Left(ArySupplName(CardSub), 20)

                sCrtForeignCode = PurchForeignCode(ArySub)
                ' Without foreign purchases the currency field is blank and no currency filter
                ' applies.
                If ForeignPurchFound Then
                    If ConvertToLocal = False Then
                        Okay = False
                        If SelectedCurrCode = "ALL" Then Okay = True
                        If SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then Okay = True
                        If sCrtForeignCode = SelectedCurrCode Then Okay = True
                    End If
                    If PurchForeignCode(ArySub) = "" Then
                        sCrtForeignCode = "  LOC"
                    Else
                        sCrtForeignCode = PurchForeignCode(ArySub)
                        ' Foreign lines with a zero foreign amount are not listed.
                        If PurchForeignExclAmt(ArySub) = ZeroValue Then GoTo MovingOn
                    End If
                    If Not Okay Then GoTo MovingOn
                    If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                    ' When converting, the currency field is blanked so lines sort without
                    ' currency grouping.
                    If ConvertToLocal Then sCrtForeignCode = Space(5)
                Else
                    sCrtForeignCode = Space(5)
                End If

                If SelectedList > 0 Then
                    ' With a list filter active, lines whose item subscript is below 1 are dropped
                    ' before the list arrays are indexed.
                    If ItemSub < 1 Then GoTo MovingOn
                    If SelectedList = 1 Then
                        If InvItemList1ID(ItemSub) <> SelectedListID Then GoTo MovingOn
                    ElseIf SelectedList = 2 Then
                        If InvItemList2ID(ItemSub) <> SelectedListID Then GoTo MovingOn
                    ElseIf SelectedList = 3 Then
                        If InvItemList3ID(ItemSub) <> SelectedListID Then GoTo MovingOn
                    End If
                End If

                sCrtRef = PurchRef(ArySub)
                ' References are right-aligned to 8 characters so they compare as text in numeric
                ' order: "95" becomes "      95", which sorts before "     120".
                While Len(sCrtRef) < 8
                    sCrtRef = " " & sCrtRef
                End While

                sCrtDate = PurchDate(ArySub)
                ' sCrtDate is passed through FlipDateNZ before it goes into the key's 6-character
                ' date field.
                FlipDateNZ(sCrtDate)

                sXSub = CStr(ArySub)
                SortSub = CShort(SortSub + 1)
                SortArray(SortSub) = Space(SortLen)
                ' Each Sortby option sets which fields come first after the currency prefix; the
                ' pointer stays at 40-45 in every layout.
                If SortByCurrency = True Then
                    If SortbyItemCode = True Then
                        Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode 'Forex 
                        Mid$(SortArray(SortSub), 6, 20) = sCrtItemCode  'Item
                        Mid$(SortArray(SortSub), 26, 6) = sCrtDate      'Date
                        Mid$(SortArray(SortSub), 32, 8) = sCrtRef       'Ref
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyName = True Then
                        Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode 'Forex 
                        Mid$(SortArray(SortSub), 6, 20) = sCrtItemName  'Item
                        Mid$(SortArray(SortSub), 26, 6) = sCrtDate      'Date
                        Mid$(SortArray(SortSub), 32, 8) = sCrtRef       'Ref
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyDate = True Then
                        Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode 'Forex 
                        Mid$(SortArray(SortSub), 6, 6) = sCrtDate       'Date
                        Mid$(SortArray(SortSub), 12, 8) = sCrtRef       'Ref
                        Mid$(SortArray(SortSub), 20, 20) = sCrtItemCode 'Item
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyReference = True Then
                        Mid$(SortArray(SortSub), 1, 5) = sCrtForeignCode 'Forex 
                        Mid$(SortArray(SortSub), 6, 8) = sCrtRef        'Ref
                        Mid$(SortArray(SortSub), 14, 6) = sCrtDate      'Date
                        Mid$(SortArray(SortSub), 20, 20) = sCrtItemCode 'Item
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                End If
                ' Sorting by item leaves the currency field (35-39) blank, so currencies mix
                ' within an item.
                If SortbyItem = True Then
                    If SortbyItemCode = True Then
                        Mid$(SortArray(SortSub), 1, 20) = sCrtItemCode  'Item
                        Mid$(SortArray(SortSub), 21, 6) = sCrtDate      'Date
                        Mid$(SortArray(SortSub), 27, 8) = sCrtRef       'Ref
                        Mid$(SortArray(SortSub), 35, 5) = Space(5)  'Forex 
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyName = True Then
                        Mid$(SortArray(SortSub), 1, 20) = sCrtItemName  'Item
                        Mid$(SortArray(SortSub), 21, 6) = sCrtDate      'Date
                        Mid$(SortArray(SortSub), 27, 8) = sCrtRef       'Ref 
                        Mid$(SortArray(SortSub), 35, 5) = Space(5)  'Forex 
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyDate = True Then
                        Mid$(SortArray(SortSub), 1, 6) = sCrtDate       'Date 
                        Mid$(SortArray(SortSub), 7, 8) = sCrtRef        'Ref 
                        Mid$(SortArray(SortSub), 15, 20) = sCrtItemCode 'Item
                        Mid$(SortArray(SortSub), 35, 5) = Space(5)  'Forex 
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                    If SortbyReference = True Then
                        Mid$(SortArray(SortSub), 1, 8) = sCrtRef        'Ref 
                        Mid$(SortArray(SortSub), 9, 6) = sCrtDate       'Date 
                        Mid$(SortArray(SortSub), 15, 20) = sCrtItemCode 'Item
                        Mid$(SortArray(SortSub), 35, 5) = Space(5)  'Forex 
                        Mid$(SortArray(SortSub), 40, 6) = sXSub         'Pointer
                    End If
                End If
MovingOn:
            Next ArySub
            TotSortSub = SortSub
        End If

        ' Sorts keys 1..TotSortSub in place; rows are written in this order.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Output goes to an Excel workbook; cancelling the file-name prompt ends the run before
        ' anything is written.
        If PrintToFile Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = 0
        End If

        For SortSub = 1 To TotSortSub

            ' The progress bar is set up on the first row only, with its maximum equal to the
            ' number of keys.
            If (SortSub = 1) And PrintToFile Then
                Progress.PBar.Minimum = ZeroValue
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Reaching the page length asks for a new page without a full heading; DoNewPage then
            ' decides whether to insert a page break.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = False
            End If
            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then GoTo MovingOnP
            ' In Demo run mode output stops with sCeasePrinting once more than 30 lines are
            ' counted, unless Lorlaro is set.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                GoTo MovingOnP
            End If

            'DETAIL LINE
            '***********
            If ReportFormat = "S" Then
                ' Summary keys carry the item subscript in their last 6 characters; when grouping
                ' by currency, the first 5 give the currency, trimmed so "  LOC" stays intact.
                ItemSub = CLng(Val(Right$(SortArray(SortSub), 6)))
                sCrtItemCode = InvItemCode(ItemSub)
                sCrtItemName = InvItemName(ItemSub)
                If SortByCurrency = True Then sCrtForeignCode = RTrim(Left(SortArray(SortSub), 5))
            End If

            If ReportFormat = "D" Then
                ' Detail keys point at a purchase line, from which the item and its currency are
                ' taken.
                CrtSub = CInt(Val(Right$(SortArray(SortSub), 6)))
                ItemSub = PurchItemSub(CrtSub)
                sCrtItemCode = InvItemCode(ItemSub)
                sCrtItemName = InvItemName(ItemSub)
                sCrtForeignCode = PurchForeignCode(CrtSub)
                If SortByCurrency = True Then sCrtForeignCode = RTrim(Left(SortArray(SortSub), 5))
            End If

            ' Finds this item's slot for the row's currency, where "  LOC" matches a blank stored
            ' code. If none matches, CurrencySub stays 0, a column the accumulation loop never
            ' writes.
            CurrencySub = ZeroValue
            For I = 1 To TotItemCurrSub
                If AryItmForeignFXCode(ItemSub, I) = sCrtForeignCode Or (sCrtForeignCode = "  LOC" And AryItmForeignFXCode(ItemSub, I) = "") Then
                    CurrencySub = I
                    Exit For
                End If
            Next I

            ' Currency headings and per-currency totals apply only when grouping by currency, with
            ' a currency found and no conversion.
            If SortByCurrency And CurrencyCodeFound(1) <> "" And Not ConvertToLocal Then
                If sCrtForeignCode = "  LOC" Then
                    sCurrencyText = "Local Currency"
                Else
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                            Exit For
                        End If
                    Next J
                End If
                ' On a currency change, the previous currency's total is printed from
                ' ForeignTotUnits/ForeignTotSales, a new heading row follows, and those running
                ' totals restart. sLastItemCode is cleared so the first item of the new currency
                ' gets its own heading.
                If sCrtForeignCode <> sLastCurrencyCode Then
                    If sLastCurrencyCode <> "" Then
                        QtyV = ForeignTotUnits
                        TrnExclAmt = ForeignTotSales
                        sTxt = "Total " & sLastCurrencyText
                        sTotalType = "FC"
                        PrintItemTotals()
                        sLastItemCode = ""
                    End If
                    ' The heading row is bold dark blue, and the next row is set back to normal
                    ' weight.
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                    XLWS.Cells(XLRow, "A").Value = sCurrencyText
                    XLRow = XLRow + 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    ForeignTotUnits = Nothing
                    ForeignTotSales = Nothing
                End If
                sLastCurrencyCode = sCrtForeignCode
                sLastCurrencyText = sCurrencyText
            End If

            ' The amount comes from the item's local total when converting, and from this currency
            ' slot otherwise. The average price is total ÷ quantity, rounded to 2 places; for
            ' example 125.50 / 4 gives 31.375 before Roundup. A zero total or zero quantity leaves
            ' the price at 0.
            If ReportFormat = "S" Then
                If ConvertToLocal Then
                    TrnExclAmt = ItemTotal(ItemSub)
                    Roundup(TrnExclAmt, 2)
                    QtyV = ItemQuantity(ItemSub)
                    If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
                        XPrice = TrnExclAmt / QtyV
                        Roundup(XPrice, 2)
                    Else
                        XPrice = Nothing
                    End If
                End If
                If sCrtForeignCode = "  LOC" And Not ConvertToLocal Then
                    TrnExclAmt = AryItmForeignPurch(ItemSub, CurrencySub)
                    Roundup(TrnExclAmt, 2)
                    QtyV = AryItmForeignQty(ItemSub, CurrencySub)
                    If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
                        XPrice = TrnExclAmt / QtyV
                        Roundup(XPrice, 2)
                    Else
                        XPrice = Nothing
                    End If
                End If
                If sCrtForeignCode <> "  LOC" And Not ConvertToLocal Then
                    TrnExclAmt = AryItmForeignPurch(ItemSub, CurrencySub)
                    Roundup(TrnExclAmt, 2)
                    QtyV = AryItmForeignQty(ItemSub, CurrencySub)
                    If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
                        XPrice = TrnExclAmt / QtyV
                        Roundup(XPrice, 2)
                    Else
                        XPrice = Nothing
                    End If
                End If
                ' The leading apostrophe makes Excel store the code as text, keeping leading
                ' zeros.
                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
                XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice)
                XLWS.Cells(XLRow, TotalCol).Value = CStr(TrnExclAmt)
                XLRow = XLRow + 1
            End If

            ' When sorting by code or name, a change of item first prints the previous item's
            ' totals (unless NoTotals) and then writes a bold heading row for the new item.
            If ReportFormat = "D" Then
                sCrtRef = PurchRef(CrtSub)
                sCrtDate = PurchDate(CrtSub)
                If SortbyItemCode = True Or SortbyName = True Then
                    If sCrtItemCode <> sLastItemCode Then
                        If sLastItemCode <> "" Then
                            If Not NoTotals Then
                                sTxt = "Item Totals"
                                ' FindItemTotals returns the item's whole-period totals from the
                                ' accumulation pass, not a sum of the rows just printed.
                                FindItemTotals()
                                PrintItemTotals()
                            End If
                            ItemLines = 0
                        End If
                        If Not NoTotals Then
                            XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = True
                            XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                            XLRow = XLRow + 1
                            XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).Font.Bold = False
                        End If
                    End If
                End If
                QtyV = PurchQty(CrtSub)
                ' The Price column shows the purchase line's own unit price, rounded to 2 places.
                XUnitPrice = CDbl(PurchPrice(CrtSub))
                Roundup(XUnitPrice, 2)
                ' Local lines, or any line when converting, use the local amount; foreign lines
                ' use their foreign amount excluding tax.
                If sCrtForeignCode = "  LOC" Or ConvertToLocal Then
                    TrnExclAmt = PurchAmt(CrtSub)
                    Roundup(TrnExclAmt, 2)
                    If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
                        XPrice = TrnExclAmt / QtyV
                        Roundup(XPrice, 2)
                    Else
                        XPrice = Nothing
                    End If
                End If
                If sCrtForeignCode <> "  LOC" And Not ConvertToLocal Then
                    TrnExclAmt = PurchForeignExclAmt(CrtSub)
                    Roundup(TrnExclAmt, 2)
                    If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
                        XPrice = TrnExclAmt / QtyV
                        Roundup(XPrice, 2)
                    Else
                        XPrice = Nothing
                    End If
                End If
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                XLWS.Cells(XLRow, RefCol).Value = "'" & sCrtRef
                If NoTotals Then XLWS.Cells(XLRow, DescrCol).Value = sCrtItemName
                XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
                XLWS.Cells(XLRow, PriceCol).Value = CStr(XUnitPrice)
                XLWS.Cells(XLRow, TotalCol).Value = CStr(TrnExclAmt)
                XLRow = XLRow + 1
                ItemLines = CShort(ItemLines + 1)
            End If
            ' Every written row adds to the grand totals, the subtotal used by PrintSubTotal and
            ' the per-currency totals.
            GTQty = GTQty + QtyV
            GTTotal = GTTotal + TrnExclAmt
            TotQty = TotQty + QtyV
            ForeignSubTotal = ForeignSubTotal + TrnExclAmt
            ForeignTotUnits = ForeignTotUnits + QtyV
            ForeignTotSales = ForeignTotSales + TrnExclAmt
            sLastItemCode = sCrtItemCode
            SomethingPrinted = True
' Skipped or cancelled rows still move the progress bar, and DoEvents keeps the window responsive
' during long exports.
MovingOnP:
            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If
        Next

        'wrap up and print summary for last item
        '***************************************
        If SomethingPrinted Then
            If ReportFormat = "D" Then
                If SortbyItemCode = True Or SortbyName = True Then
                    If sLastItemCode <> "" Then
                        sTxt = "Item Totals"
                        FindItemTotals()
                        PrintItemTotals()
                    End If
                End If
                If ForeignPurchFound And Not ConvertToLocal Then
                    If sLastCurrencyCode <> "" Then
                        QtyV = TotQty
                        sTxt = "Total " & sLastCurrencyText
                        sTotalType = "FC"
                        PrintSubTotal()
                    End If
                End If
            End If
            If CurrencyCodeFound(1) = "" Or ConvertToLocal Then
                QtyV = GTQty
                TrnExclAmt = GTTotal
                sTotalType = "GT"
                sTxt = "Grand Totals"
                PrintItemTotals()
            End If
            If SelectedList > 0 Then
                sX = "Selected Items:  " & SelectedListName & " = " & SelectedListText
                XLWS.Cells(XLRow, "A").Value = sX
            End If
        Else
            N = MsgBox("No entries found in the dates selected")
        End If

        MainWrapup()

    End Sub

    ''' <summary>
    ''' Scans every item for sLastItemCode and loads its quantity and total into QtyV/TrnExclAmt. If
    ''' codes repeat, the last match wins; if none matches, both keep their earlier values.
    ''' </summary>
    Private Sub FindItemTotals()
        For ItemSub = 1 To TotItemSub
            If InvItemCode(ItemSub) = sLastItemCode Then
                QtyV = ItemQuantity(ItemSub)
                TrnExclAmt = ItemTotal(ItemSub)
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each purchase line whose date equals sLastDate, copies the totals of the item ItemSub
    ''' currently points at; the loop changes only ArySub.
    ''' </summary>
    Private Sub FindDateTotals()
        For ArySub = 1 To TotPurchSub
            If PurchDate(ArySub) = sLastDate Then
                QtyV = ItemQuantity(ItemSub)
                TrnExclAmt = ItemTotal(ItemSub)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as FindDateTotals, matching purchase references against sLastRef.
    ''' </summary>
    Private Sub FindRefTotals()
        For ArySub = 1 To TotPurchSub
            If PurchRef(ArySub) = sLastRef Then
                QtyV = ItemQuantity(ItemSub)
                TrnExclAmt = ItemTotal(ItemSub)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same pattern again, matching the line's supplier name, looked up through PurchCardSub,
    ''' against sLastSupplName.
    ''' </summary>
    Private Sub FindSupplTotals()
        For ArySub = 1 To TotPurchSub
            SupplSub = CShort(PurchCardSub(ArySub))
            If ArySupplName(SupplSub) = sLastSupplName Then
                QtyV = ItemQuantity(ItemSub)
                TrnExclAmt = ItemTotal(ItemSub)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a total row from the shared QtyV, TrnExclAmt, sTxt and sTotalType. Example: 200 over
    ''' 8 units gives a price of 25, shown as "$25". The row above gets a thin underline. "FC" rows
    ''' get a bold dark-blue label, and "GT" rows get a double underline and a fill colour. XLRow
    ''' advances by 2, leaving a blank row.
    ''' </summary>
    Private Sub PrintItemTotals()
        Roundup(TrnExclAmt, 2)
        If TrnExclAmt <> ZeroValue And QtyV <> ZeroValue Then
            XPrice = TrnExclAmt / QtyV
            Roundup(XPrice, 2)
        Else
            XPrice = Nothing
        End If
        With XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(XlBordersIndex.xlEdgeBottom)
            .LineStyle = XlLineStyle.xlContinuous
        End With
        If sTotalType = "FC" Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
            XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
        End If
        XLWS.Cells(XLRow, "A").Value = sTxt
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
        XLWS.Cells(XLRow, PriceCol).Value = "$" & XPrice
        XLWS.Cells(XLRow, TotalCol).Value = "$" & TrnExclAmt
        If sTotalType = "GT" Then
            With XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).Borders(XlBordersIndex.xlEdgeBottom)
                .LineStyle = XlLineStyle.xlDouble
            End With
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        XLRow = XLRow + 2
        ItemLines = Nothing
        ' Clearing the type stops the formatting from carrying over into the next call.
        sTotalType = ""
    End Sub

    ''' <summary>
    ''' Writes the last currency's subtotal from ForeignSubTotal and QtyV, always with a bold
    ''' dark-blue label and plain numbers without "$"; it advances two rows like PrintItemTotals.
    ''' </summary>
    Private Sub PrintSubTotal()
        Roundup(ForeignSubTotal, 2)
        If ForeignSubTotal <> ZeroValue And QtyV <> ZeroValue Then
            XPrice = ForeignSubTotal / QtyV
            Roundup(XPrice, 2)
        Else
            XPrice = Nothing
        End If
        With XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(XlBordersIndex.xlEdgeBottom)
            .LineStyle = XlLineStyle.xlContinuous
        End With
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
        XLWS.Cells(XLRow, "A").Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
        XLWS.Cells(XLRow, "A").Value = sTxt
        XLWS.Cells(XLRow, QtyCol).Value = CStr(QtyV)
        XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice)
        XLWS.Cells(XLRow, TotalCol).Value = CStr(ForeignSubTotal)
        XLRow = XLRow + 2
        ItemLines = Nothing
    End Sub


    ''' <summary>
    ''' Resets the page line count and picks the title from the data source (orders or invoices) and
    ''' the format.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = Nothing
        If UseOrders Then
            If ReportFormat = "S" Then HdgText = "Purchases by Item Order (Summary)"
            If ReportFormat = "D" Then HdgText = "Purchases by Item Order (Detail)"
        Else
            If ReportFormat = "S" Then HdgText = "Purchases by Item Invoice (Summary)"
            If ReportFormat = "D" Then HdgText = "Purchases by Item Invoice (Detail)"
        End If
        If ReportFormat = "S" Then MergeCols = "BD" Else MergeCols = "BD"

        ' The first call, before any row is printed, sets up the sheet: page breaks are cleared, a
        ' vertical break goes at column K, and the print fits one page wide with any number of
        ' pages tall.
        If SomethingPrinted Then
            ' A page overflow without a heading request only clears NewPage and skips straight to
            ' freezing panes; with NewPageFlag set, a real page break is inserted and page
            ' numbering restarts.
            If NeedHdg = False Then NewPage = Nothing : GoTo TakeItFromHere
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = Nothing
            End If
        Else
            XLCol = 1
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        ' The title rows are written here; XLRow, TotLines and PrtCancelled are passed in, and
        ' PrtCancelled is checked right after.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then GoTo TakeItFromHere

        ' Summary column widths, right alignment for the numbers, a two-decimal format for price
        ' and total, and the header row.
        If ReportFormat = "S" Then
            XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow + 1, ItemCodeCol)).ColumnWidth = 15
            XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow + 1, ItemNameCol)).ColumnWidth = 25
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow + 1, TotalCol)).ColumnWidth = 11
            XLWS.Columns(PriceCol & ":" & TotalCol).NumberFormat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No"
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, PriceCol).Value = "Price"
            XLWS.Cells(XLRow, TotalCol).Value = "Total"
            XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLRow = XLRow + 1
        End If

        If ReportFormat = "D" Then
            XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, DateCol)).ColumnWidth = 12
            XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow, ItemNameCol)).ColumnWidth = 20
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).ColumnWidth = 11
            XLWS.Columns(PriceCol & ":" & PriceCol).NumberFormat = "###,###,##0.00"
            ' Builds "##0", "##0.0" or "##0.00" followed by "%" from DecimalsForPercent.
            sX = "##0"
            If DecimalsForPercent = 1 Then sX += ".0"
            If DecimalsForPercent = 2 Then sX += ".00"
            sX += "%"
            XLWS.Columns(TotalCol & ":" & TotalCol).NumberFormat = "###,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            XLWS.Cells(XLRow, RefCol).Value = "Ref"
            If NoTotals Then XLWS.Cells(XLRow, DescrCol).Value = "Item Name"
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, PriceCol).Value = "Price"
            XLWS.Cells(XLRow, TotalCol).Value = "Total"
            XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLRow = XLRow + 1
        End If

' Selecting column A of the current row sets the active cell, which FreezePanes splits at, so the
' heading rows above stay visible while scrolling.
TakeItFromHere:

        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub
End Module
