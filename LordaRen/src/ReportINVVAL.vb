' Builds an inventory valuation worksheet in Excel. Items are filtered, keyed into fixed-width
' strings and sorted, then written one row each with quantity on hand, unit cost and value, plus
' price, margin and supplier when those options are on. INVVALReportModule drives the run.
' GetCostandTotal computes each item's figures into shared variables that the caller and
' PrintSubTotals read, and DoNewPage writes the two heading rows. Group and supplier breaks are
' found by comparing each row with the previous one, so the sort key must keep rows of the same
' group or supplier together. Subtotal and grand total cells are SUBTOTAL formulas over the sheet
' rows recorded while writing.
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' All report state lives in module fields, which keep their values between runs, so the main
''' routine resets them before each report.
''' </summary>
Module ReportINVVAL

    'This report prints MYOB Item Valuation listing. Data can be selected for Item Groups and (if required) Supplier

    Dim CrtQtyV As Decimal, CrtCostV As Double, CrtValueV As Decimal
    ''' <summary>
    ''' DateIsToday is read only to decide whether sales and purchase entries are loaded; zero means
    ''' they are.
    ''' </summary>
    Dim CrtNbrItems As Short, DateIsToday As Short
    ''' <summary>
    ''' Running quantity and value for the current group block, and the first sheet row of the
    ''' current block; GroupFirstRow is shared by group and supplier breaks and starts the block's
    ''' subtotal formula range.
    ''' </summary>
    Dim GroupQty As Decimal, GroupValue As Decimal, GroupFirstRow As Short
    Dim IncludeZeroValues As Boolean, GroupLastRow As Short
    ''' <summary>
    ''' Running quantity and value for the current supplier block, zeroed at each supplier break.
    ''' </summary>
    Dim SupplierQty As Decimal, SupplierValue As Decimal
    ''' <summary>
    ''' Grand totals across every written row; TotalCost is also reused by PrintSubTotals to hold a
    ''' block's average unit cost.
    ''' </summary>
    Dim TotalQty As Decimal, TotalCost As Decimal, TotalValue As Decimal
    ''' <summary>
    ''' UseSOH chooses whether GetCostandTotal takes the quantity on hand or zero; the main routine
    ''' sets it true.
    ''' </summary>
    Dim TotalType As String, UseSOH As Short
    Dim ValueV As Decimal, sCrtGroup As String, sCrtUnit As String
    Dim sCrtValue As String, sTaxIncl As String
    ''' <summary>
    ''' Runs the whole report: the filter dialog, loading suppliers and items, building and sorting
    ''' the keys, then writing the rows, breaks and totals to the worksheet.
    ''' </summary>
    Sub INVVALReportModule(ByRef RptNo As Object)
        ' Main code for Value Inventory report
        FirstRow = 0
        GroupFirstRow = 0
        GroupLastRow = 0
        GroupQty = 0
        GroupValue = 0
        SupplierQty = 0
        SupplierValue = 0
        LastRow = 0
        NbrWdth = 11
        NeedHdg = True
        NewPage = 0
        PageNbr = 0
        PrnCopies = 0
        PrnOrient = 1
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotalCost = 0
        TotalQty = 0
        TotalValue = 0
        TotLines = 0
        TotArySub = 0
        TotLines = 0
        sCrtLocnCode = ""
        sCrtLocnName = ""
        sLastGroup = ""
        sLastSupplName = ""
        sTotalType = ""

        ' The filter form sets ExitOkay and the sort, selection and column options read below; a
        ' cancelled dialog ends the report through MainWrapup.
        FilterINVVAL.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        End If

        If SortByGroup Then N = SelectedGroupNbr

        UseSOH = True : IncludeZeroValues = False

        GetTaxCodes(TotTaxSub, MaxTaxSub)

        ' Suppliers are loaded once and reused; if none exist the report stops, because supplier
        ' sorting or display would have nothing to match.
        If SortBySupplier Or ShowSupplier Then
            If Not SuppliersHaveBeenReadByID Then
                ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
                If EscapeKeyPressed Then
                    Exit Sub
                End If
            End If

            If TotSupplSub = 0 Then
                sTxt = "No Suppliers found for this report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Suppliers for report")
                Exit Sub
            End If
        End If

        If Not FullItemsHaveBeenRead Then

            ' The item read is repeated while it reports a timeout, and abandoned if the user
            ' presses Escape or the read clears ExitOkay.
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError

        End If

        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No Items for report")
            MainWrapup() : Exit Sub
        End If

        ' SpecialItemSupplierSub maps each item index to its supplier's index in ArySupplName; a
        ' BinarySearch result of zero or less leaves the entry at zero, which later counts as no
        ' supplier.
        If SortBySupplier Or ShowSupplier Then
            ReDim SpecialItemSupplierSub(TotItemSub)
            For ItemSub = 1 To TotItemSub

                sCrtSupplUID = InvItemSupplierUID(ItemSub)
                SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)

                If SupplSub > 0 Then
                    SpecialItemSupplierSub(ItemSub) = SupplSub
                    InvItemSupplierSub(ItemSub) = SupplSub
                End If

            Next
        End If


        If Not DateIsToday Then
            sInvoiceType = "I" : TargetTable = "INV" : DontNeedSP = True
            IncludeNoSP = True : SalesByDate = True : SalesBySource = False
            ReadAPI_Item_Sales_Entries()
        End If

        If Not DateIsToday Then
            ReadAPI_Item_Purchase_Invoices()
        End If

        ' Page length follows font size when no portrait line count is given: 9 point gives 66
        ' portrait and 48 landscape lines, and each larger point size removes three lines from
        ' both.
        If BodyFont = 0 Then BodyFont = 9 'Use 9 point font as default
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If
        ' Columns are taken in order from this letter list: A item number, B name, C quantity, D
        ' cost, E value, then F price and G margin when prices are shown, and the supplier in the
        ' next free letter (F or H). sRightCol ends as the rightmost used column and bounds the
        ' borders and heading formats.
        sX = "ABCDEFGHIJ"
        ItemCodeCol = Mid(sX, 1, 1) : NextCol = 2
        ItemNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        QtyCol = Mid(sX, NextCol, 1) : NextCol += 1
        CostCol = Mid(sX, NextCol, 1) : NextCol += 1
        ValueCol = Mid(sX, NextCol, 1) : NextCol += 1
        sRightCol = ValueCol
        If IncludePrice Then
            PriceCol = Mid$(sX, NextCol, 1) : NextCol += 1
            MarginCol = Mid$(sX, NextCol, 1) : NextCol += 1
            sRightCol = MarginCol
        End If

        If ShowSupplier Then
            SupplCol = Mid(sX, NextCol, 1) : NextCol += 1
            sRightCol = SupplCol
        End If
        RptLines = PtrtLines

        ' In the first loop, each item that passes the stock and list filters gets one
        ' 55-character sort record. Characters 1 to 20 hold the break key (group, supplier name or
        ' margin), 21 to 50 the item number, and 51 to 55 the item's index. When sorting by item,
        ' the item number takes 1 to 30 and the group 31 to 50.
        ReDim SortArray(TotItemSub)
        SortLen = 55 : TotSortSub = 0

        For ItemSub = 1 To TotItemSub

            sCrtItemNbr = InvItemCode(ItemSub)
            ' Items with no stock on hand are dropped unless the filter asked to include zero
            ' stock.
            If InvItemQtyOH(ItemSub) = 0 And Not IncludeItemsZeroStock Then Continue For

            sCrtAcCode = InvItemInvAcCode(ItemSub)

            ' Only items whose chosen custom list (1, 2 or 3) holds the selected entry are kept.
            If SelectedList > 0 Then
                If SelectedList = 1 Then
                    If Not InvItemList1ID(ItemSub) = SelectedListID Then Continue For
                ElseIf SelectedList = 2 Then
                    If Not InvItemList2ID(ItemSub) = SelectedListID Then Continue For
                    sCrtGroup = Left$(CustomListName(2), 20)
                ElseIf SelectedList = 3 Then
                    If Not InvItemList3ID(ItemSub) = SelectedListID Then Continue For
                    sCrtGroup = Left$(CustomListName(3), 20)
                End If
            End If

            ' Items with no matched supplier all share the key Supplier unallocated, so they sort
            ' together as one block.
            If SortBySupplier Then
                SupplSub = SpecialItemSupplierSub(ItemSub)

                If SupplSub > 0 Then
                    sX = Left$(ArySupplName(SupplSub), 20)
                Else
                    sX = "Supplier unallocated"
                End If
            End If

            ' GetCostandTotal reads the shared ItemSub, so here it works on the current item.
            ' Subtracting the margin from 100000 and zero-padding to ten characters gives a larger
            ' margin a smaller key: a margin of 60 gives 0000099940 and a margin of 25 gives
            ' 0000099975, so text order follows margin order.
            If SortByMargin Then
                GetCostandTotal()
                sX = 100000 - PercentV
                Do Until Len(sX) = 10
                    sX = "0" & sX
                Loop
            End If

            ' The group key is padded to 20 spaces so every record has a full-width group field;
            ' CustomListText is indexed by the item's entry ID in the chosen list.
            sCrtGroup = Space(20)
            If SortByGroup Then

                If SortList = 1 Then
                    N = InvItemList1ID(ItemSub)
                    sCrtGroup = Left$(CustomListText(N), 20)

                End If

                If SortList = 2 Then
                    N = InvItemList2ID(ItemSub)
                    sCrtGroup = Left$(CustomListText(N), 20)

                End If

                If SortList = 3 Then
                    N = InvItemList3ID(ItemSub)
                    sCrtGroup = Left$(CustomListText(N), 20)

                End If
            End If

            ' sXSub holds the item index as text without the leading space that Str adds; at
            ' position 51 it leaves room for indexes of up to five digits.
            TotSortSub += 1
            sXSub = LTrim$(Str(ItemSub))
            SortArray(TotSortSub) = Space(SortLen)
            If SortbyItem Then
                Mid$(SortArray(TotSortSub), 1) = Left$(sCrtItemNbr, 30)
                Mid$(SortArray(TotSortSub), 31) = sCrtGroup
            Else
                If SortByMargin Then
                    Mid$(SortArray(TotSortSub), 1) = sX
                    Mid$(SortArray(TotSortSub), 21) = Left$(sCrtItemNbr, 30)
                Else
                    If SortBySupplier Then
                        Mid$(SortArray(TotSortSub), 1) = sX
                        Mid$(SortArray(TotSortSub), 21) = Left$(sCrtItemNbr, 30)
                    Else
                        If SortByGroup Then
                            Mid$(SortArray(TotSortSub), 1) = sCrtGroup
                            Mid$(SortArray(TotSortSub), 21) = Left$(sCrtItemNbr, 30)
                        End If
                    End If
                End If
            End If
            Mid$(SortArray(TotSortSub), 51) = sXSub

        Next

        ' End of 1st loop

        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' For file output the user picks an Excel file name, and cancelling ends the report. The
        ' workbook is then opened and writing starts at row 1.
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
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True : ShowPrtDialog = False
        End If

        ' ============================================

        ' Start of 2nd Loop
        For SortSub = 1 To TotSortSub

            ' The progress bar is sized on the first record so its value can follow SortSub up to
            ' TotSortSub.
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..." : Progress.Show()
                ProgressShowing = True
            End If

            ' The last five characters of the record are the item index written in the first loop:
            ' a record ending in 123 followed by two spaces gives 123.
            CrtSub = Val(Right$(SortArray(SortSub), 5))
            ItemSub = CrtSub

            sCrtItemNbr = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)

            ' Unmatched items print with a blank supplier name, while their sort key used Supplier
            ' unallocated.
            If SortBySupplier Or ShowSupplier Then
                SupplSub = SpecialItemSupplierSub(ItemSub)

                If SupplSub > 0 Then
                    sCrtSupplName = ArySupplName(SupplSub)
                Else
                    sCrtSupplName = ""
                End If
            End If

            ' A non-matching item or an index below 1 ends the whole listing rather than skipping
            ' one row.
            If SelectedList > 0 Then

                If ItemSub < 1 Then Exit For

                If SelectedList = 1 Then
                    If Not InvItemList1ID(ItemSub) = SelectedListID Then Exit For
                ElseIf SelectedList = 2 Then
                    If Not InvItemList2ID(ItemSub) = SelectedListID Then Exit For
                ElseIf SelectedList = 3 Then
                    If Not InvItemList3ID(ItemSub) = SelectedListID Then Exit For
                End If
            End If

            ' The group here is the full list text, not the 20-character key, and it is compared
            ' with sLastGroup to detect a break.
            sCrtGroup = ""
            If SortByGroup Then

                If SortList = 1 Then
                    N = InvItemList1ID(ItemSub)
                    sCrtGroup = CustomListText(N)
                End If


                If SortList = 2 Then
                    N = InvItemList2ID(ItemSub)
                    sCrtGroup = CustomListText(N)

                End If

                If SortList = 3 Then
                    N = InvItemList3ID(ItemSub)
                    sCrtGroup = CustomListText(N)

                End If
            End If

            ' In demo mode the run stops once TotLines passes 30 without Lorlaro set, writing
            ' sCeasePrinting below the last row; TotLines counts rows since the last heading.
            If SKRunMode = "Demo" And TotLines > 30 Then
                If Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True : Exit For
                End If
            End If

            ' On a full page NeedHdg is cleared, so DoNewPage only resets the line count and
            ' writes no new heading.
            If TotLines >= RptLines Then NewPage = True : NeedHdg = False

            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then Exit For
            If SortByGroup Then
                If sCrtGroup <> sLastGroup Or SortSub = 1 Then
                    ' The previous group's subtotal is written before the new group's heading.
                    ' Nothing is written before the first group.
                    If SortSub > 1 Then
                        QtyV = GroupQty : ValueV = GroupValue
                        PrintSubTotals()
                    End If
                    ' The group name goes on its own bold row; GroupFirstRow then points at the
                    ' first item row below it, where the group's SUBTOTAL formula starts.
                    XLWS.Cells(XLRow, ItemCodeCol).font.bold = True
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtGroup
                    XLRow += 1
                    XLWS.Cells(XLRow, ItemCodeCol).font.bold = False : GroupFirstRow = XLRow
                    GroupQty = 0
                    GroupValue = 0
                End If
                sLastGroup = sCrtGroup
            End If
            ' Supplier breaks work the same way and reuse GroupFirstRow, so the later subtotal
            ' formula covers the current supplier's rows.
            If SortBySupplier Then
                If sCrtSupplName <> sLastSupplName Or SortSub = 1 Then
                    If SortSub > 1 Then
                        QtyV = SupplierQty : ValueV = SupplierValue
                        PrintSubTotals()
                    End If
                    XLWS.Cells(XLRow, ItemCodeCol).font.bold = True
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtSupplName : XLRow += 1
                    XLWS.Cells(XLRow, ItemCodeCol).font.bold = False : GroupFirstRow = XLRow
                    SupplierQty = 0 : SupplierValue = 0
                End If
                sLastSupplName = sCrtSupplName
            End If


            ' Fills XQty, XPrice, TotV, PercentV and the formatted sCrtCost and sCrtValue for the
            ' current ItemSub.
            GetCostandTotal()

            ' A zero quantity prints as blank; otherwise it is formatted with DecimalsForQty
            ' places when that is set, or -1 is passed to PrepareFigs.
            If XQty = 0 Then
                sCrtQty = ""
            Else
                FmtStr = Str(XQty)
                If DecimalsForQty Then
                    FmtDecimals = DecimalsForQty
                Else
                    FmtDecimals = -1
                End If
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, 8, FmtDlsn, Currsn, FmtBrktFound)
                sCrtQty = FmtStr
            End If

            ' The leading apostrophe makes Excel store the item number as text, so codes such as
            ' 00123 keep their leading zeros.
            XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemNbr
            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
            XLWS.Cells(XLRow, QtyCol).Value = sCrtQty
            XLWS.Cells(XLRow, CostCol).Value = sCrtCost
            XLWS.Cells(XLRow, ValueCol).Value = sCrtValue

            XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, ValueCol)).NumberFormat = "#,###,##0.00"

            If IncludePrice Then
                XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, PriceCol)).NumberFormat = "#,###,##0.00"
                XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice)
                XLWS.Cells(XLRow, MarginCol).Value = PercentV & "%"
            End If

            If ShowSupplier And Not SortBySupplier Then
                XLWS.Cells(XLRow, SupplCol).Value = sCrtSupplName
            End If

            XLRow += 1

            ' FirstRow, LastRow and GroupLastRow record the sheet rows of written items; the
            ' SUBTOTAL formulas in PrintSubTotals are built from them.
            If FirstRow = 0 Then FirstRow = XLRow - 1
            LastRow = XLRow - 1
            GroupLastRow = XLRow - 1

            SomethingPrinted = True
            TotLines += 1
            ' The same row adds to the group, supplier and grand totals; the group and supplier
            ' figures are zeroed at each break.
            GroupQty += XQty
            GroupValue += TotV

            SupplierQty += XQty
            SupplierValue += TotV

            TotalQty += XQty
            TotalValue += TotV

            If PrintToFile And OutputFileType = "EXCEL" Then
                Progress.PBar.Value = SortSub
                Application.DoEvents()
            End If

        Next

        ' After the last row, the open group and supplier blocks get their subtotals. The grand
        ' total is then written with sTotalType set to GT, which switches the formula range to all
        ' item rows.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If SortByGroup Then
                    ' Print sub - totals
                    QtyV = GroupQty : ValueV = GroupValue
                    PrintSubTotals()
                End If

                If SortBySupplier Then
                    ' Print sub - totals
                    QtyV = SupplierQty : ValueV = SupplierValue
                    PrintSubTotals()
                End If

                ' Print final totals
                QtyV = TotalQty : ValueV = TotalValue
                sTotalType = "GT"
                PrintSubTotals()
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If

        MainWrapup() : Exit Sub

' Messages containing Location ignored and error 94 (invalid use of Null) resume silently; any
' other error is shown, and the run continues with the next statement.
PrintError:     If InStr(Err.Description, "Location ignored") > 0 Then Resume Next
        If Err.Number = 94 Then Resume Next
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        Resume Next

    End Sub

    ''' <summary>
    ''' Writes one total row from QtyV and ValueV, which the caller sets just before the call;
    ''' sTotalType decides whether the value cell sums the current block or every item row.
    ''' </summary>
    Private Sub PrintSubTotals()
        ' Prints sub-totals for Grouos and/or supplier
        If QtyV Then
            FmtStr = Str(QtyV)
            PrepareFigs(FmtStr, True, FmtLen, 8, 0, Currsn, FmtBrktFound)
            sCrtQty = FmtStr
        Else
            sCrtQty = ""
        End If
        ' Average unit cost is value over quantity: a block worth 500 with 20 on hand shows 25.
        ' With no positive quantity the cost cell stays blank.
        If QtyV > 0 Then
            TotalCost = ValueV / QtyV
            If TotalCost Then
                FmtStr = Str(TotalCost)
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
                sCrtCost = FmtStr
            Else
                sCrtCost = ""
            End If
        Else
            sCrtCost = ""
        End If

        If ValueV Then
            FmtStr = Str(ValueV)
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
            sCrtValue = FmtStr
        Else
            sCrtValue = ""
        End If

        ' A grand total first skips a row. The border then goes under the row just above the
        ' total, from the quantity column to sRightCol.
        If sTotalType = "GT" Then XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        If SortbyItem Then
            XLWS.Cells(XLRow, "A").Value = "Totals"
        Else
        End If
        XLWS.Cells(XLRow, QtyCol).Value = sCrtQty : XLWS.Cells(XLRow, CostCol).Value = sCrtCost

        ' SUBTOTAL with function 9 sums its range and ignores other SUBTOTAL cells inside it, so
        ' the grand total over FirstRow to LastRow does not count group subtotals twice. With
        ' value in column E and a group on rows 5 to 8, the block formula is =SUBTOTAL(9,E5:E8).
        If sTotalType = "" Then
            FmtStr = "=SUBTOTAL(9," & ValueCol & GroupFirstRow & ":" & ValueCol & GroupLastRow & ")"
        Else
            FmtStr = "=SUBTOTAL(9," & ValueCol & FirstRow & ":" & ValueCol & LastRow & ")"
        End If

        XLWS.Cells(XLRow, ValueCol) = FmtStr
        XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, ValueCol)).NumberFormat = "$#,###,##0.00"
        XLRow += 1

        ' The grand total row gets a double bottom border and a fill colour built from RGBC1,
        ' RGBC2 and RGBC3.
        If sTotalType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If

        ' When the report was limited to one list entry, the row after the grand total names that
        ' list and entry.
        If sTotalType = "GT" And SelectedList > 0 Then
            sX = "Selected Items:  " & SelectedListName & " = " & SelectedListText
            XLWS.Cells(XLRow, "A").Value = sX
        End If

        TotalType = ""
    End Sub

    ''' <summary>
    ''' Computes the current item's quantity, unit cost, value and margin from the shared ItemSub
    ''' and CostBasis, and leaves the results in shared variables for the caller.
    ''' </summary>
    Private Sub GetCostandTotal()

        XPrice = InvItemSellPrice(ItemSub)

        If UseSOH Then
            XQty = InvItemQtyOH(ItemSub)
        Else
            XQty = 0
        End If

        CrtCostV = 0 : TotV = 0
        ' On the average basis, value is the stored value on hand and unit cost is value over
        ' quantity, so 500 over 20 gives 25; unless both are positive, cost is zero.
        If CostBasis = "A" Then
            TotV = InvItemValOH(ItemSub)
            If TotV > 0 And XQty > 0 Then CrtCostV = CDbl(TotV) / XQty Else CrtCostV = 0
        End If

        ' On the last or standard basis, value is quantity times that cost when both are non-zero,
        ' so 20 at 12.50 gives 250; otherwise it falls back to the stored value on hand.
        If CostBasis = "L" Or CostBasis = "S" Then

            If CostBasis = "L" Then CrtCostV = InvItemLastCost(ItemSub)
            If CostBasis = "S" Then CrtCostV = InvItemStdCost(ItemSub)
            If XQty <> 0 And CrtCostV <> 0 Then TotV = CDec(XQty * CrtCostV)
            If TotV = 0 Then TotV = InvItemValOH(ItemSub)
        End If

        ' A zero cost or value prints as a blank cell rather than 0.00.
        If CrtCostV Then
            Roundup(CrtCostV, 2)
            FmtStr = Str(CrtCostV)
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtCost = FmtStr
        Else
            sCrtCost = ""
        End If

        Roundup(TotV, 2)
        If TotV Then
            FmtStr = Str(TotV)
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtValue = FmtStr
        Else
            sCrtValue = ""
        End If

        ' Margin is the percentage above cost, rounded to a whole number, so a price of 40 against
        ' a cost of 25 gives 60. When price or cost is not positive, PercentV is set to zero.
        If XPrice > 0 And CrtCostV > 0 Then
            PercentV = CDec((CDbl(XPrice) / CrtCostV - 1) * 100)
            Roundup(PercentV, 0)
        Else
            PercentV = 0
        End If
    End Sub

    ''' <summary>
    ''' Draws a single bottom border on the current row from the quantity column to sRightCol.
    ''' </summary>
    Private Sub DrawLine()
        ' Draw under total line
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Resets the page line count and writes the two heading rows with column widths and formats.
    ''' On a page overflow after output has started, it only resets the count; before a fresh
    ''' heading it adds a horizontal page break when NewPageFlag is on.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0 : HdgText = "Inventory Valuation" : HdgText2 = ""
        MergeCols = "BD"
        If SomethingPrinted Then
            If NeedHdg = False Then NewPage = False : Exit Sub
            If NewPageFlag Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) : NeedHdg = True : PageNbr = 0
        End If

        ' ReportHeading writes the title block and moves XLRow on; a cancel there stops the
        ' heading.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        ' Column widths are set through the heading row's cells, which sizes the whole column.
        XLWS.Cells(XLRow, ItemCodeCol).ColumnWidth = 15
        XLWS.Cells(XLRow, ItemNameCol).ColumnWidth = 30
        XLWS.Cells(XLRow, QtyCol).ColumnWidth = 10
        XLWS.Cells(XLRow, CostCol).ColumnWidth = 10
        XLWS.Cells(XLRow, ValueCol).ColumnWidth = 12
        XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, CostCol)).NumberFormat = "#,###,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, ValueCol), XLWS.Cells(XLRow, ValueCol)).NumberFormat = "#,###,##0.00"

        If IncludePrice Then
            XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, PriceCol)).NumberFormat = "#,###,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, MarginCol), XLWS.Cells(XLRow, MarginCol)).NumberFormat = "#,##0%"
        End If

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        If ShowSupplier Then
            XLWS.Cells(XLRow, SupplCol).ColumnWidth = 20
            XLWS.Range(XLWS.Cells(XLRow, SupplCol), XLWS.Cells(XLRow, SupplCol)).HorizontalAlignment = Excel.Constants.xlLeft
        End If

        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        ' The first heading row names the cost basis above Cost: Average, Last or Standard.
        If CostBasis = "A" Then sX = "Average"
        If CostBasis = "L" Then sX = "Last"
        If CostBasis = "S" Then sX = "Standard"
        XLWS.Cells(XLRow, CostCol).Value = sX : XLWS.Cells(XLRow, ValueCol).Value = "Value"
        If IncludePrice Then XLWS.Cells(XLRow, PriceCol).Value = "Current" : XLWS.Cells(XLRow, MarginCol).Value = "Margin"

        XLRow += 1
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No." : XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
        XLWS.Cells(XLRow, QtyCol).Value = "On Hand" : XLWS.Cells(XLRow, CostCol).Value = "Cost" : XLWS.Cells(XLRow, ValueCol).Value = "On Hand"
        If IncludePrice Then XLWS.Cells(XLRow, PriceCol).Value = "Price" : XLWS.Cells(XLRow, MarginCol).Value = "Percent"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        If ShowSupplier Then
            XLWS.Cells(XLRow, SupplCol).Value = "Supplier"
            XLWS.Range(XLWS.Cells(XLRow, SupplCol), XLWS.Cells(XLRow, SupplCol)).HorizontalAlignment = Excel.Constants.xlLeft
        End If
        ' A continuous border closes the heading, and the next row, the first item row, is set
        ' back to normal weight.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        If IncludePrice Then XLWS.Range(XLWS.Cells(XLRow, CostCol), XLWS.Cells(XLRow, PriceCol)).NumberFormat = "#,###,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub


End Module
