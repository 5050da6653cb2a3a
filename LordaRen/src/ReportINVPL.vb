' Builds an inventory price list as an Excel worksheet. PrintPriceList sets page line counts, runs
' the filter and item tick-box dialogs, loads suppliers, items and the price matrix, sorts the
' chosen items and writes one block of rows per item. DoNewPage writes the sheet heading and
' column headings. The two routines share this module's fields (TopBreak, the column letters,
' ItemPriceCol, the Incl/Excl flags) and program-wide globals such as XLWS, XLRow, TotLines,
' NeedHdg and NewPage. The workbook is opened before the output loop, because DoNewPage writes
' straight to XLWS whenever a heading or new page is flagged.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports Microsoft.VisualBasic.PowerPacks

Module ReportINVPL
    Dim BreakSub As Short
    ''' <summary>
    ''' FoundExcl and FoundIncl are set while items are written, and they choose the tax note in the
    ''' footer.
    ''' </summary>
    Dim FoundExcl As Boolean
    Dim FoundIncl As Boolean
    ''' <summary>
    ''' Counts item blocks written since the last manual horizontal page break.
    ''' </summary>
    Dim PageItems As Short
    Dim ShowUOM As Short
    ''' <summary>
    ''' Number of quantity price breaks per level. It sizes ItemPriceCol and bounds every break
    ''' loop.
    ''' </summary>
    Dim TopBreak As Short
    Dim PriceLevelCol As String
    Dim SellUnitCol As String
    ''' <summary>
    ''' Column letters for breaks 1 to TopBreak. Index 0 is not used.
    ''' </summary>
    Dim ItemPriceCol() As String
    Dim TotQty As Short
    Dim GrTotQty As Short

    Public Sub PrintPriceList(ByRef RptNo As String)
        TopBreak = 5 : ReDim ItemPriceCol(TopBreak) : FoundExcl = False : FoundIncl = False
        NeedHdg = -1 : NewPage = 0 : NbrWdth = 11 : PageItems = 0 : PageNbr = 0 : ProgressShowing = False : PrtCancelled = 0 : ShowPrtDialog = -1
        SomethingPrinted = 0 : TotLines = 0
        If BodyFont = 0 Then BodyFont = 9
        ' Fixed PTLines/LSLines win. Otherwise each font point above 9 drops three lines, so font
        ' 10 gives 63 portrait and 45 landscape lines. A font outside 9 to 12 leaves the earlier
        ' values.
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If
        ' The report paginates on the landscape line count.
        RptLines = LscpLines : PrnOrient = 2
        Call FilterINVPL.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ' Suppliers are read once. Their UID list is searched with BinarySearch when each item's
        ' supplier is looked up.
        If SuppliersHaveBeenReadByID = False Then Call ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub) : If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
        InventoryOnly = False
        If HaveReadInventoryItems = False Then
            ' Retries the item read while TimeOutError stays set. Escape or a failed read ends the
            ' report.
            Do
                Call ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If
        If TotItemSub = 0 Then sTxt = "No Items found in data file " : iMsgR = MsgBox(sTxt, , "No data for report") : Call MainWrapup() : Exit Sub
        If ItemsPriceMatrixHasBeenRead = False Then Call ReadItemPriceMatrix()
        If ExitOkay = False Then Exit Sub
        Call ReadPriceLevelNames()
        ReDim AryTBItemSelected(TotItemSub) : Dim AryMonTBIncl(TotItemSub) As Short : ReDim TickBoxUID(TotItemSub)
        With FilterTickBoxes : .CurrentArray = "INVPL" : TickBoxEntries = 0 : .LstGroup.Items.Clear()
            For ItemSub = 1 To TotItemSub
                ' SelectedList picks which of three item-list IDs to match. A SelectedListID of 0
                ' or less keeps every item.
                If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
                If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
                If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
                If SelectedListID > 0 And Not XListID = SelectedListID Then Continue For
                TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                ' Each entry holds the code and name text together with the item's ItemSub.
                .LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub) & "   " & InvItemName(ItemSub), ItemSub))
                TickBoxEntries += 1
            Next
            If TickBoxEntries = 0 Then sTxt = "No Items found matching your selection" : iMsgR = MsgBox(sTxt, , "No data for report") : Call MainWrapup() : Exit Sub
            ' Every listed item starts checked.
            For I = 0 To .LstGroup.Items.Count - 1 : .LstGroup.SetItemChecked(I, True) : Next I
            .Text = "Items" : .LblHeading.Text = "Select your Items" : .CanPreSelect = True : .Showing = 0
            .ShowDialog() : If ExitOkay = False Then Call MainWrapup() : Exit Sub
        End With
        ' Fixed layout: code in A, name in B, selling unit in C, level name or Incl/Excl in D, and
        ' price breaks from E.
        ReDim ItemPriceCol(TopBreak) : sX = "ABCDEFGHIJ" : ItemCodeCol = "A" : ItemNameCol = "B" : SellUnitCol = "C" : PriceLevelCol = "D"
        ' NextTab starts at 5, so breaks 1 to 5 take letters E, F, G, H and I. This matches
        ' sRightCol "I" in DoNewPage.
        NextTab = 5 : For I = 1 To TopBreak : ItemPriceCol(I) = Mid$(sX, NextTab, 1) : NextTab += 1 : Next
        ReDim SortArray(TotItemSub) : SortLen = 30 : SortSub = 0
        For ItemSub = 1 To TotItemSub
            If AryTBItemSelected(ItemSub) = 0 Then Continue For
            ' With LevelsOverBase, an item is dropped unless some level and break exceeds its base
            ' price. The base is the Excl price, or the Incl price when the item is flagged "Y".
            ' Example: base 10 with every price at or below 10 leaves Okay True, so the item is
            ' skipped; one price of 12 keeps it.
            If LevelsOverBase Then
                BasePrice = InvItemSellPriceExcl(ItemSub) : If InvItemSellIsIncl(ItemSub) = "Y" Then BasePrice = InvItemSellPriceIncl(ItemSub)
                Okay = True
                For PriceLevel = 1 To 6
                    For BreakSub = 1 To TopBreak
                        If PriceLevel = 1 Then AmtV = ItemPriceLevelA(BreakSub, ItemSub)
                        If PriceLevel = 2 Then AmtV = ItemPriceLevelB(BreakSub, ItemSub)
                        If PriceLevel = 3 Then AmtV = ItemPriceLevelC(BreakSub, ItemSub)
                        If PriceLevel = 4 Then AmtV = ItemPriceLevelD(BreakSub, ItemSub)
                        If PriceLevel = 5 Then AmtV = ItemPriceLevelE(BreakSub, ItemSub)
                        If PriceLevel = 6 Then AmtV = ItemPriceLevelF(BreakSub, ItemSub)
                        If AmtV > BasePrice Then Okay = False
                    Next
                Next
                If Okay Then Continue For
            End If
            sXItemCode = Left$(InvItemCode(ItemSub), 25) : sXItemName = Left$(InvItemName(ItemSub), 25)
            ' Sort key of 30 characters: code or name cut to 25, then ItemSub zero-padded to 5 in
            ' positions 26 to 30. For example, item 42 ends in "00042". Equal names therefore fall
            ' back to item order.
            sXSub = CStr(ItemSub) : Do While Len(sXSub) < 5 : sXSub = "0" & sXSub : Loop : SortSub += 1 : SortArray(SortSub) = Space$(SortLen)
            If SortbyItemCode Then Mid$(SortArray(SortSub), 1, 25) = sXItemCode Else Mid$(SortArray(SortSub), 1, 25) = sXItemName
            Mid$(SortArray(SortSub), 26, 5) = sXSub
        Next
        If SortSub = 0 Then sTxt = "No Items found matching your selection" : iMsgR = MsgBox(sTxt, , "No data for report") : Exit Sub
        ' Output goes only to an Excel file, so cancelling the file name ends the report.
        TotSortSub = SortSub : Call QSort(SortArray, 1, TotSortSub, sSortOrder) : OutputFileType = "EXCEL" : Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1 : ExcelOutputFile = True Else Exit Sub
        Call OpenExcelFile(XLAPP, XLWB, XLWS, "P") : XLRow = 1 : ExcelFile = -1 : ShowPrtDialog = 0                                              ' Open XL Here for Page Breaks etc
        For SortSub = 1 To TotSortSub
            ' When the lines since the last reset reach RptLines, NewPage is raised with NeedHdg
            ' 0. After output has begun, DoNewPage then only zeroes TotLines and clears NewPage.
            If TotLines >= RptLines Then NewPage = -1 : NeedHdg = 0
            If NeedHdg Or NewPage Then Call DoNewPage() : If PrtCancelled Then Continue For
            ' Each item block spans 8 rows: header, six levels and a blank. The first page takes 7
            ' blocks to leave room for the heading, and later pages take 8. A break is then added
            ' before the current row.
            If PageNbr = 1 Then
                If PageItems = 7 Then XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14)) : PageNbr += 1 : PageItems = 0
            Else
                If PageItems = 8 Then XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14)) : PageNbr += 1 : PageItems = 0
            End If
            ' In demo mode output stops once TotLines passes 30, unless Lorlaro is set. The loop
            ' still runs but every later item is skipped.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                Printer.Print() : Printer.Print(sCeasePrinting) : PrtCancelled = -1 : Continue For
            End If
            ' Recovers ItemSub from the last five characters of the sort key.
            ItemSub = Val(Right$(SortArray(SortSub), 5))
            ' A SupplSub above 0 means the supplier was found, and it is cached on the item.
            XSupplierUID = InvItemSupplierUID(ItemSub) : SupplSub = BinarySearch(ArySupplUID, XSupplierUID, TotSupplSub)
            If SupplSub > 0 Then sCrtSupplName = ArySupplName(SupplSub) : InvItemSupplierSub(ItemSub) = SupplSub Else sCrtSupplName = "None Allocated"
            ' Items whose prices are zero at every level and break are not written.
            Okay = False
            For PriceLevel = 1 To 6
                For BreakSub = 1 To TopBreak
                    If PriceLevel = 1 Then AmtV = ItemPriceLevelA(BreakSub, ItemSub)
                    If PriceLevel = 2 Then AmtV = ItemPriceLevelB(BreakSub, ItemSub)
                    If PriceLevel = 3 Then AmtV = ItemPriceLevelC(BreakSub, ItemSub)
                    If PriceLevel = 4 Then AmtV = ItemPriceLevelD(BreakSub, ItemSub)
                    If PriceLevel = 5 Then AmtV = ItemPriceLevelE(BreakSub, ItemSub)
                    If PriceLevel = 6 Then AmtV = ItemPriceLevelF(BreakSub, ItemSub)
                    If AmtV > 0 Then Okay = True
                Next
            Next
            If Okay Then
                sCrtItemCode = InvItemCode(ItemSub) : sCrtItemDescr = InvItemName(ItemSub) : sCrtUOM = InvItemSellUnitMeasure(ItemSub)
                With XLWS
                    ' The leading apostrophe makes Excel store the code as text, so it is not
                    ' turned into a number.
                    .Range(.Cells(XLRow, ItemCodeCol), .Cells(XLRow, ItemNameCol)).Font.Bold = True : .Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode : .Cells(XLRow, ItemNameCol).Value = sCrtItemDescr
                    ' The tax mode is written on the header row and recorded for the footer.
                    .Cells(XLRow, SellUnitCol).Value = sCrtUOM : If InvItemSellIsIncl(ItemSub) = "Y" Then sX = "Incl" : FoundIncl = True Else sX = "Excl" : FoundExcl = True
                    .Cells(XLRow, PriceLevelCol).Value = sX : .Range(.Cells(XLRow, "E"), .Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
                    For BreakSub = 1 To TopBreak
                        ' Header row quantities: the first break is shown plain and the later ones
                        ' get ">", for example 1, >10, >50.
                        AmtV = ItemPriceQtyOver(BreakSub, ItemSub) : sX = "" : If BreakSub > 1 Then sX = ">"
                        .Cells(XLRow, ItemPriceCol(BreakSub)).Value = sX & AmtV
                    Next : XLRow += 1 : .Range(.Cells(XLRow, ItemCodeCol), .Cells(XLRow, ItemNameCol)).Font.Bold = False
                    ' One row per price level. Rows 2 to 4 also carry stock on hand, last buy
                    ' price and supplier in the name column.
                    For PriceLevel = 1 To 6
                        .Cells(XLRow, PriceLevelCol).Value = PriceLevelName(PriceLevel)
                        If PriceLevel = 2 Then .Cells(XLRow, ItemNameCol).Value = "Current Stock = " & InvItemQtyOH(ItemSub)
                        If PriceLevel = 3 Then .Cells(XLRow, ItemNameCol).Value = "Last Buy Price = " & InvItemLastCost(ItemSub)
                        If PriceLevel = 4 Then .Cells(XLRow, ItemNameCol).Value = "Supplier = " & sCrtSupplName
                        For BreakSub = 1 To TopBreak
                            If PriceLevel = 1 Then AmtV = ItemPriceLevelA(BreakSub, ItemSub)
                            If PriceLevel = 2 Then AmtV = ItemPriceLevelB(BreakSub, ItemSub)
                            If PriceLevel = 3 Then AmtV = ItemPriceLevelC(BreakSub, ItemSub)
                            If PriceLevel = 4 Then AmtV = ItemPriceLevelD(BreakSub, ItemSub)
                            If PriceLevel = 5 Then AmtV = ItemPriceLevelE(BreakSub, ItemSub)
                            If PriceLevel = 6 Then AmtV = ItemPriceLevelF(BreakSub, ItemSub)
                            ' A zero price is left blank. Any other price is formatted by
                            ' PrepareFigs to 2 decimals within NbrWdth.
                            If Not AmtV = 0 Then FmtStr = AmtV : Call PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) Else FmtStr = ""
                            .Cells(XLRow, ItemPriceCol(BreakSub)).Numberformat = "###,###.00" : .Cells(XLRow, ItemPriceCol(BreakSub)).Value = FmtStr
                        Next : XLRow += 1 : TotLines += 1
                    Next : XLRow += 1 : TotLines += 1 : SomethingPrinted = -1 : PageItems += 1
                End With
            End If
        Next
        If Not PrtCancelled Then
            If SomethingPrinted Then
                XLRow += 1 : sTxt = ""
                ' If neither flag was set, sTxt stays empty and no tax note is written.
                If FoundIncl And FoundExcl Then sTxt = "Items marked * are Tax Inclusive"
                If FoundIncl And Not FoundExcl Then sTxt = "All Items are Tax Inclusive"
                If FoundExcl And Not FoundIncl Then sTxt = "All Items are Tax Exclusive"
                If Not sTxt = "" Then XLWS.Cells(XLRow, "A").Value = sTxt : XLRow += 1
                ' Notes that the LevelsOverBase filter shaped the list.
                If LevelsOverBase Then sTxt = "Items are included where a Price Level is Over the Base Price" : XLWS.Cells(XLRow, "A").Value = sTxt : XLRow += 1
            Else
                sTxt = "No output to print for Report " : iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If
        Call MainWrapup()
    End Sub


    ''' <summary>
    ''' Writes the report heading and column headings at XLRow. On later pages it may only reset the
    ''' line count.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0 : HdgText = "Inventory Price List" : MergeCols = "BE"
        If SomethingPrinted Then
            ' A page flagged by line count alone, with NeedHdg 0, gets no new heading once output
            ' exists. TotLines has already been zeroed above.
            If NeedHdg = 0 Then NewPage = 0 : Exit Sub
            ' With NewPageFlag set, a manual break is added, the heading is forced and PageNbr
            ' restarts at 0.
            If NewPageFlag Then XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14)) : NeedHdg = -1 : PageNbr = 0       ' New Page
        End If
        ' Before the first page earlier breaks are cleared, then a vertical break is set at column
        ' 14. Fitting one page wide keeps the price columns on the same sheet.
        XLCol = 1 : If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
        XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 14))
        With XLWS.PageSetup
            .FitToPagesTall = False : .FitToPagesWide = 1 : .Zoom = False : .BottomMargin = 1
        End With
        ' ReportHeading gets the row and line counters along with the flags. If PrtCancelled is
        ' set after it returns, no column headings are written.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        ' sRightCol "I" is the last of the five price columns, and the header row of each item
        ' block aligns to it.
        sRightCol = "I" : XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 15 : XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25 : XLWS.Columns(SellUnitCol & ":" & SellUnitCol).ColumnWidth = 12
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True : XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight       ' HGrid Col Hdg Line
        With XLWS
            .Cells(XLRow, ItemCodeCol).Value = "Item" : .Cells(XLRow, ItemNameCol).Value = "Item Name" : .Cells(XLRow, SellUnitCol).Value = "Selling Unit" : .Cells(XLRow, PriceLevelCol).Value = "Price Level"
            ' Labels the price columns "Break 1" to "Break 5" when TopBreak is 5.
            For BreakSub = 1 To TopBreak
                .Cells(XLRow, ItemPriceCol(BreakSub)).value = "Break " & BreakSub
            Next : XLRow += 1 : .Range(.Cells(XLRow, "A"), .Cells(XLRow, sRightCol)).Font.Bold = False        ' Column Headings
        End With
    End Sub
End Module
