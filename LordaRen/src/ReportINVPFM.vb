' Builds an Excel purchase order form that lists the inventory items of one chosen supplier, with
' a blank quantity column to fill in. The main routine reads suppliers and items when they are not
' already loaded, and links each item to its supplier. It then asks for exactly one supplier, then
' for items from a pre-ticked list. The chosen items are packed into fixed-width sort keys,
' sorted, and written one row each to the worksheet. DoNewPage writes the headings and depends on
' shared state set earlier: XLWS, XLRow, SelectedSupplSub and the column letters.
Imports Microsoft.Office.Interop.Excel

Module ReportINVPFM

    Public Sub MakeInvPurchaseOrderForm(ByRef RptNo As String)

        ' Paging and cancel state is reset so that the first row written triggers DoNewPage;
        ' CreateOrderForm makes the multi-supplier warning below appear.
        NbrWdth = 11
        NewPage = 0
        NeedHdg = True
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        CreateOrderForm = True

        ' The filter dialog sets ExitOkay; when the dialog is cancelled nothing further is read or
        ' written.
        FilterINVPFM.ShowDialog()
        If Not ExitOkay Then Exit Sub

        '=======================================================================================
        '  Read the Suppliers
        '=======================================================================================
        If SuppliersHaveBeenReadByID = False Then '11/11/2019 - Use "Read by ID" cos the data has invalid characters in it
            ' BinarySearch below looks up UIDs in ArySupplUID, so that array must be in ascending
            ' UID order for lookups to succeed.
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
        End If

        '=======================================================================================
        '  Read the Inventory Items
        '=======================================================================================
        InventoryOnly = True
        If HaveReadInventoryItems = False Then
            ' The read is retried for as long as it reports TimeOutError; Escape or a cancelled
            ' read abandons the whole form.
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If

        '=======================================================================================
        '
        '  Link each inventory item to its supplier
        '
        '=======================================================================================
        ReDim SpecialItemSupplierSub(TotItemSub)
        ' A result of 0 means the supplier UID was not found, so the item's entry stays 0 and can
        ' never match a selected supplier subscript, which is at least 1.
        For ItemSub = 1 To TotItemSub
            sCrtSupplUID = InvItemSupplierUID(ItemSub)
            SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)
            If SupplSub > 0 Then SpecialItemSupplierSub(ItemSub) = SupplSub : InvItemSupplierSub(ItemSub) = SupplSub
        Next


        '=======================================================================================
        '
        '  Select the desired Supplier
        '
        '=======================================================================================
        If SortBySupplItem Then
            ' Repeats the supplier dialog until exactly one supplier is ticked, or until the user
            ' cancels.
            Do
                ReDim AryTBListSelected(TotSupplSub)
                FilterTickBoxes.LstGroup.Items.Clear()
                For SupplSub = 1 To TotSupplSub
                    ' Each entry carries the supplier subscript, so a ticked entry maps straight
                    ' back to the supplier arrays.
                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(ArySupplName(SupplSub), SupplSub))
                Next
                FilterTickBoxes.TotTBSub = TickBoxEntries
                FilterTickBoxes.CurrentArray = "INVAVL-SUPPL"
                FilterTickBoxes.Text = "Suppliers"
                FilterTickBoxes.LblHeading.Text = "Select ONE Supplier"
                FilterTickBoxes.CanPreSelect = False
                FilterTickBoxes.Showing = True
                FilterTickBoxes.ShowDialog()
                If Not ExitOkay Then MainWrapup() : Exit Sub
                ' With several suppliers ticked, Cancel ends the routine and OK shows the dialog
                ' again.
                If NbrSelected > 1 Then
                    If CreateOrderForm Then
                        sTxt = "Please select just ONE Supplier to create an Order Form" & vbCrLf
                        N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Suppliers")
                    End If
                    If N = MsgBoxResult.Cancel Then Exit Sub
                End If
                If NbrSelected = 1 Then
                    ' Re-counts the ticks in AryTBListSelected, which the dialog fills, and keeps
                    ' the subscript of the last tick found.
                    SelectedSupplSub = Nothing
                    N = Nothing
                    For SupplSub = 1 To TotSupplSub
                        If AryTBListSelected(SupplSub) Then SelectedSupplSub = SupplSub : N = N + 1
                    Next
                    If N > 1 Then
                        sTxt = "Please select just ONE Supplier" & vbCrLf
                        N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Suppliers")
                    Else
                        If SelectedSupplSub > 0 Then Exit Do
                    End If
                End If
            Loop

        End If

        '=======================================================================================
        '
        '  Select the Items
        '
        '     Reload the tickboxes with only the items for the selected Supplier
        '
        '=======================================================================================
        ReDim AryTBItemSelected(TotItemSub)
        ReDim TickBoxUID(TotItemSub)

        ' The same dialog is reused, so its list must be cleared of the supplier entries before
        ' the items are loaded.
        FilterTickBoxes.LstGroup.Items.Clear()
        TickBoxEntries = Nothing
        For ItemSub = 1 To TotItemSub
            Okay = True
            If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
            If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
            If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
            ' A SelectedListID of 0 means no list filter; otherwise the item's ID for the chosen
            ' list (1 to 3) must equal it.
            If SelectedListID > 0 And XListID <> SelectedListID Then Okay = False
            If SpecialItemSupplierSub(ItemSub) <> SelectedSupplSub Then Okay = False
            If Okay Then
                FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(InvItemCode(ItemSub) & "   " & InvItemName(ItemSub), ItemSub))
                TickBoxEntries = TickBoxEntries + 1
            End If
        Next
        ' With no matching items only a message is shown, and no workbook is opened.
        If TickBoxEntries = 0 Then
            N = MsgBox("No Items found matching your selection", MsgBoxStyle.OkCancel, "No matching Items")
        Else
            FilterTickBoxes.TotTBSub = TickBoxEntries
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True) 'Tick them all
            Next
            PartialSelection = False

            FilterTickBoxes.CurrentArray = "INVPFM"
            FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = "Select your Items"
            FilterTickBoxes.CanPreSelect = True
            FilterTickBoxes.Showing = True
            ' The load handler is called directly so the dialog sets itself up for the INVPFM
            ' array before it is shown.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New EventArgs())
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub

            BodyFont = 9
            If PTLines > 0 Then
                PtrtLines = PTLines
                LscpLines = LSLines
            Else
                ' BodyFont is always 9 here, so without configured line counts the page sizes
                ' default to 66 portrait and 48 landscape lines.
                If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            End If

            SupplItemCol = "A"
            ItemCodeCol = "B"
            ItemNameCol = "C"
            QtyCol = "D"
            ' sRightCol marks the last column that the heading bold and border formatting cover.
            sRightCol = "D"
            RptLines = PtrtLines
            PrnOrient = 1 'PtrtOrientation

            '=======================================================================================
            '
            '  Now build the Sort Array
            '
            '=======================================================================================
            ReDim SortArray(TotItemSub)
            ' Each key is 25 characters: positions 1-20 hold the code or the name, space padded,
            ' and 21-25 hold the item subscript. For example, item 37 with code AB12 gives "AB12",
            ' then 16 spaces, then "37" and 3 spaces.
            SortLen = 25
            SortSub = Nothing
            For ItemSub = 1 To TotItemSub
                sXItemCode = Left(InvItemCode(ItemSub), 20)
                sXItemName = Left(InvItemName(ItemSub), 20)
                ' The same list and supplier tests as the dialog load are repeated, and items left
                ' unticked in the item dialog are also dropped.
                If SelectedList > 0 Then
                    If SelectedList > 0 Then
                        If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
                        If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
                        If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
                    End If
                End If
                If SelectedListID > 0 And XListID <> SelectedListID Then GoTo Ignore
                If SpecialItemSupplierSub(ItemSub) <> SelectedSupplSub Then GoTo Ignore
                If Not AryTBItemSelected(ItemSub) Then GoTo Ignore
                sXSub = ItemSub
                SortSub = SortSub + 1
                SortArray(SortSub) = Space(SortLen)
                If SortbyItemCode Then
                    Mid(SortArray(SortSub), 1, 20) = sXItemCode
                Else
                    Mid(SortArray(SortSub), 1, 20) = sXItemName
                End If
                ' The Mid statement writes at most five characters, so only subscripts of up to
                ' five digits survive intact.
                Mid(SortArray(SortSub), 21, 5) = sXSub
Ignore:
            Next

            TotSortSub = SortSub

            '=======================================================================================
            '
            '  Sort the Array
            '
            '=======================================================================================
            If TotSortSub = 0 Then
                N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
            Else
                ' Sorting on the key orders rows by code or name first; the trailing subscript
                ' only separates equal prefixes.
                QSort(SortArray, 1, TotSortSub, sSortOrder)

                OutputFileType = "EXCEL"
                ' Cancelling the file-name prompt ends the routine before any workbook is opened.
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then
                    PrintToPrinter = 0
                    PrintToFile = True
                    ExcelFile = True
                    ExcelOutputFile = True
                Else
                    Exit Sub
                End If

                OpenExcelFile(XLAPP, XLWB, XLWS, "L")

                XLRow = 1
                ExcelFile = True
                ShowPrtDialog = 0
                For SortSub = 1 To TotSortSub
                    ' Headings are written before the first row and again whenever NewPage is set.
                    If NeedHdg Or NewPage Then DoNewPage()
                    ' After a cancel the remaining rows are skipped, but the loop still runs to
                    ' its end so that MainWrapup is reached.
                    If PrtCancelled Then Continue For
                    ' In Demo mode, once TotLines passes 30, a closing notice is written and the
                    ' rest of the rows are skipped through the PrtCancelled flag.
                    If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then 'Don't terminate report in Demo mode if running at Lorlaro
                        XLRow = XLRow + 1
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True
                        Continue For
                    End If

                    ' Recovers the item subscript from the last five key characters; Val ignores
                    ' the trailing spaces, so "37   " gives 37.
                    ItemSub = Val(Right(SortArray(SortSub), 5))

                    sCrtItemCode = InvItemCode(ItemSub)
                    sCrtItemName = InvItemName(ItemSub)
                    sCrtSupplItem = InvItemSupplierItem(ItemSub)

                    ' The leading apostrophe makes Excel keep the value as text, so codes such as
                    ' 00123 keep their zeros and are not turned into numbers.
                    If ShowSupplierItem <> 0 Then XLWS.Cells(XLRow, SupplItemCol).Value = "'" & sCrtSupplItem
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                    XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                    XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = XlHAlign.xlHAlignCenter
                    ' The quantity cell is left empty for the person placing the order, and is
                    ' centred to match its heading.
                    XLWS.Cells(XLRow, QtyCol).Value = ""

                    XLRow = XLRow + 1


                    SomethingPrinted = True


                Next

                MainWrapup()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the report title and the column headings at XLRow and leaves XLRow on the first data
    ''' row.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = Nothing
        HdgText = "Inventory Purchases Order Form"
        HdgText2 = "Supplier:  " & ArySupplName(SelectedSupplSub)
        MergeCols = "BC"
        NoReportDate = True
        ' Excel applies the FitToPages settings only when Zoom is False: the sheet is one page
        ' wide and as many pages tall as needed.
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        ' ReportHeading may set PrtCancelled, in which case no column headings are written.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        ' The Supplier Item heading and width are set only when that column is shown, matching the
        ' data rows, which fill column A under the same condition.
        If ShowSupplierItem Then
            XLWS.Columns(SupplItemCol & ":" & SupplItemCol).ColumnWidth = 20
            XLWS.Cells(XLRow, SupplItemCol).Value = "Supplier Item"
        End If
        XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 20
        XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
        XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 12
        XLWS.Columns(QtyCol & ":" & QtyCol).Numberformat = "#,###,###"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Our Item Code"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Our Item Name"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = XlHAlign.xlHAlignCenter
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        ' The bold text and bottom border run across A to sRightCol, so changing the last column
        ' means changing sRightCol as well.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        ' Clears bold on the next row so the data rows written there are not shown in bold.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub

End Module
