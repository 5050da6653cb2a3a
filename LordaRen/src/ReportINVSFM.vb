' Builds an Excel order form that lists inventory items with an empty Quantity column for the user
' to fill in. MakeInvSalesOrderForm checks ExitOkay after each dialog and stops when it is False.
' It then loads the items if needed, offers the filtered items in a tick-box list, and builds sort
' keys for the chosen items. It sorts those keys and writes one row per item into the worksheet
' opened by OpenExcelFile. DoNewPage writes the report heading and the bold column header row, and
' is called whenever NeedHdg or NewPage is nonzero. Both routines share module-level state such as
' XLWS, XLRow, the column letters and PrtCancelled.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportINVSFM
    Sub MakeInvSalesOrderForm(ByRef RptNo As String)
        'Preset defaults and constants
        NbrWdth = 11
        NewPage = 0
        ' -1 is True in VB, so the first pass of the row loop calls DoNewPage before any item is
        ' written.
        NeedHdg = -1
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        CreateOrderForm = -1
        FilterINVSFM.ShowDialog()
        If ExitOkay = False Then Exit Sub    'User pressed cancel
        InventoryOnly = True
        If HaveReadInventoryItems = False Then
            ' Repeats the item read while TimeOutError is set, and leaves the routine if Escape
            ' was pressed or ExitOkay went False.
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If
        ' Both arrays are indexed by item subscript, and that subscript runs from 1, so element 0
        ' is not used.
        ReDim AryTBItemSelected(0 To TotItemSub)
        ReDim TickBoxUID(0 To TotItemSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        TickBoxEntries = 0
        For ItemSub = 1 To TotItemSub
            Okay = True
            If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
            If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
            If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
            ' A SelectedListID of zero or less turns the list filter off. XListID changes only
            ' when SelectedList is 1, 2 or 3.
            If SelectedListID > 0 And XListID <> SelectedListID Then Okay = False
            If Okay = True Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub) + "   " + InvItemName(ItemSub), ItemSub))
                TickBoxEntries = TickBoxEntries + 1
            End If
        Next
        If TickBoxEntries = 0 Then
            N = MsgBox("No Items found matching your selection", vbOKCancel, "No matching Items") : Exit Sub
        End If
        FilterTickBoxes.TotTBSub = TickBoxEntries
        ' Every entry starts ticked, and PartialSelection is cleared. The row filter below reads
        ' AryTBItemSelected only when PartialSelection is True.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1    'Set it to all checked
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        PartialSelection = False

        FilterTickBoxes.CurrentArray = "INVSFM"
        FilterTickBoxes.Text = "Items"
        FilterTickBoxes.LblHeading.Text = "Select your Items"
        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        If ExitOkay = False Then        'User pressed cancel
            MainWrapup() : Exit Sub
        End If

        BodyFont = 9
        ' A positive PTLines overrides the built-in page lengths of 66 portrait and 48 landscape
        ' lines for the 9-point body font.
        If PTLines > 0 Then             'Potrait
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
        End If
        ' Columns are handed out left to right from sX. With a barcode column the layout is A
        ' barcode, B code, C name, D quantity. Without it, the layout is A code, B name, C
        ' quantity.
        sX = "ABCDEFGHIJ"                     'Alpha Line
        NextTab = 1     'Moves across the columns
        If IncludeBarCodeCol Then
            BarCodeCol = Mid(sX, NextTab, 1)             'Col to print barcode in
            NextTab = NextTab + 1       'Next column across
        End If
        ItemCodeCol = Mid(sX, NextTab, 1)             'Col to print item number in
        NextTab = NextTab + 1       'Next column across
        ItemNameCol = Mid(sX, NextTab, 1)             'Col to print item name in
        NextTab = NextTab + 1       'Next column across
        QtyCol = Mid(sX, NextTab, 1)            'Col to print Free Item Quantity in
        NextTab = NextTab + 1       'Next column across
        ' sRightCol bounds the header ranges that DoNewPage bolds, borders and filters.
        sRightCol = QtyCol
        RptLines = PtrtLines
        PrnOrient = 1           '1=Potrait
        ReDim SortArray(TotItemSub)
        ' Each key is 25 characters: positions 1-20 hold the code or the name, cut to 20
        ' characters, and positions 21-25 hold the item subscript. For item 7 with code ABC, ABC
        ' is padded to 20 characters, followed by the subscript in position 21.
        SortLen = 25            'Key(20) & Subscript
        SortSub = 0
        For ItemSub = 1 To TotItemSub
            sXItemCode = Left(InvItemCode(ItemSub), 20)
            sXItemName = Left(InvItemName(ItemSub), 20)
            If SelectedList > 0 Then        'Optional List selection 130306
                If SelectedList > 0 Then        'Optional List selection 130306
                    If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
                    If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
                    If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
                End If
            End If
            ' This repeats the list filter used for the tick box list, so the sheet gets a row for
            ' every item that passed that filter and is still ticked.
            If SelectedListID > 0 And XListID <> SelectedListID Then GoTo NextItem1
            If PartialSelection And AryTBItemSelected(ItemSub) = False Then GoTo NextItem1
            sXSub = ItemSub
            SortSub = SortSub + 1
            SortArray(SortSub) = Space(SortLen)
            If SortbyItemCode Then
                Mid$(SortArray(SortSub), 1, 20) = sXItemCode
            Else
                Mid$(SortArray(SortSub), 1, 20) = sXItemName
            End If
            Mid$(SortArray(SortSub), 21, 5) = sXSub
NextItem1:
        Next
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", vbOKCancel, "No entries found") : Exit Sub
        End If
        ' Sorts entries 1 to TotSortSub, so rows come out ordered by the first 20 characters of
        ' the code or the name.
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
        Else
            Exit Sub        'User pressed Cancel (Don't want no toffy print stuff, yah)
        End If
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1
        ExcelFile = True : ShowPrtDialog = False
        For SortSub = 1 To TotSortSub
            ' The header row must be written first, because DoNewPage moves XLRow to the first
            ' free item row.
            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            If PrtCancelled Then GoTo NextItemX
            ' In Demo run mode, unless Clearwater is set, once TotLines passes 30 the
            ' sCeasePrinting text is written and PrtCancelled skips all remaining rows.
            If SKRunMode = "Demo" And TotLines > 30 And Not Clearwater Then 'Output the cut-off lines
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True : GoTo NextItemX
            End If  'To Here Caution
            ' Val reads back the item subscript stored in the last five key characters and ignores
            ' the padding spaces.
            ItemSub = Val(Right(SortArray(SortSub), 5))
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)
            If IncludeBarCodeCol Then
                If BarCodeFieldNbr = 1 Then sX1 = InvItemField1(ItemSub)
                If BarCodeFieldNbr = 2 Then sX1 = InvItemField2(ItemSub)
                If BarCodeFieldNbr = 3 Then sX1 = InvItemField3(ItemSub)
                ' The leading apostrophe makes Excel store the value as text, so codes keep their
                ' leading zeros and are not turned into numbers.
                XLWS.Cells(XLRow, BarCodeCol).Value = "'" + sX1
            End If
            XLWS.Cells(XLRow, ItemCodeCol).Value = "'" + sCrtItemCode
            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
            XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Excel.Constants.xlCenter
            ' The Quantity cell is left blank and centred, for the user to fill in.
            XLWS.Cells(XLRow, QtyCol).Value = ""
            XLRow = XLRow + 1
            SomethingPrinted = True
NextItemX:
        Next
        MainWrapup()        'Close up the form
    End Sub
    ''' <summary>
    ''' Writes the page heading through ReportHeading, then the column header row, and leaves XLRow
    ''' on the first item row.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        'Row 1 = Heading
        HdgText = "Inventory Sales Order Form"
        MergeCols = "BC"
        NoReportDate = True
        ' Fits the sheet one page wide and any number of pages tall. Zoom must be False for Excel
        ' to apply the FitToPages settings.
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancel inside ReportHeading stops the page setup, and the caller then skips every row
        ' through PrtCancelled.
        If PrtCancelled Then Exit Sub
        ' XLRow, as left by ReportHeading, is the column header row, so the AutoFilter drop-downs
        ' sit on the header cells from A to the quantity column.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).AutoFilter()
        If IncludeBarCodeCol Then XLWS.Columns(BarCodeCol & ":" & BarCodeCol).ColumnWidth = 15
        XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 20
        XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
        XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 12
        ' The format applies to the whole quantity column, so any quantity typed in later shows
        ' with thousands separators.
        XLWS.Columns(QtyCol & ":" & QtyCol).Numberformat = "#,###,###"
        If IncludeBarCodeCol Then XLWS.Cells(XLRow, BarCodeCol).Value = "Barcode"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item Number"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Excel.Constants.xlCenter
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol))
            .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End With
        ' Moves past the header row and clears bold on the first item row, so item text is not
        ' shown in bold.
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
    End Sub
End Module
