' Builds an Excel listing of inventory items, one row per item, with a totals row at the end.
' INVDTLReportModule resets the shared counters and shows the filter dialog. It then loads
' suppliers and items if they are not already loaded, links each item to its supplier and skips
' items outside the selected list. It builds fixed-width sort keys that end with the item's index,
' sorts them and writes the rows in sorted order. DoNewPage writes the heading block when a row
' needs one, and PrintTotals appends the counts and sums gathered in the row loop. The
' module-level totals live between runs, so they are cleared at the start of every run.
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Module ReportINVDTL
    '###INVDTL###
    Private CrtQtyV As Decimal
    Private CrtCostV As Double
    Private CrtValueV As Decimal
    Private CrtNbrItems As Short
    Private DateIsToday As Short
    Private TotalBuy As Short
    Private TotalSell As Short
    Private TotalInventory As Short
    Private TotalQtyOH As Decimal
    Private TotalValOH As Decimal
    Private TotalCost As Decimal
    Private TotalValue As Decimal
    Private TotalType As String
    Private UseSOH As Short
    '###END OF INVDTL###
    Private ValueV As Decimal
    Public Sub INVDTLReportModule(ByRef RptNo As Object)
        '  REPORT 1 Item Details Report .    
        'INVDTLReportModule

        '91.51 Populate the rows to the new design
        '92.1b fix qty on Excel printing for item not supplied

        FirstRow = 0
        ' Page counters, flags and totals are shared state that outlive a run, so all are cleared
        ' before the dialog opens.
        LastRow = 0
        NbrWdth = 11
        ' NeedHdg starting True while SomethingPrinted is False makes the first data row call
        ' DoNewPage, which then writes the full heading block.
        NeedHdg = True
        NewPage = False
        PageNbr = 0
        PrnCopies = 0
        PrnOrient = 1
        PrtCancelled = 0
        ShowPrtDialog = True
        SomethingPrinted = False
        TotalValue = 0
        TotLines = 0
        TotArySub = 0
        TotLines = 0
        TotalBuy = 0
        TotalSell = 0
        TotalInventory = 0
        TotalQtyOH = 0
        TotalValOH = 0

        FilterINVDTL.ShowDialog()
        ' The dialog's result arrives through ExitOkay. False ends the report through MainWrapup
        ' before anything is read.
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        Else
            ' Suppliers are read once and reused while SuppliersHaveBeenReadByID stays True.
            ' Escape during the read leaves without MainWrapup.
            If SuppliersHaveBeenReadByID = False Then
                ReadSuppliersByID(ArySupplUID, ArySupplName,
                           TotSupplSub, MaxSupplSub)
                If EscapeKeyPressed Then
                    Exit Sub
                End If
            End If
            ' With no suppliers at all the report stops, even though items without a supplier
            ' could otherwise print as "Supplier unallocated".
            If TotSupplSub = 0 Then
                sTxt = "No Suppliers found for this report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Suppliers for report")
                Exit Sub
            End If
        End If

PopulatetheItems:
        ' The read repeats while TimeOutError is set afterwards, so a timed-out read is retried
        ' until it completes. Escape or a False ExitOkay abandons the report.
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until Not TimeOutError
        End If

        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Items for report")
            MainWrapup()
            Exit Sub
        End If

        ' Indexed 1 to TotItemSub. An entry stays 0 when the item's supplier UID is not found, and
        ' 0 later means a blank supplier name.
        ReDim SpecialItemSupplierSub(TotItemSub)

        For ItemSub = 1 To TotItemSub
            sCrtSupplUID = InvItemSupplierUID(ItemSub)
            ' A result above zero is taken as the supplier's position in ArySupplUID and
            ' ArySupplName. Anything else leaves the item unlinked.
            SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)
            If SupplSub > 0 Then
                SpecialItemSupplierSub(ItemSub) = SupplSub
                InvItemSupplierSub(ItemSub) = SupplSub
            End If
        Next

        ' Get the Line's max limits for standard font sizes
        If BodyFont = 0 Then BodyFont = 9

        ' A saved PTLines overrides the table. Otherwise each point above 9 takes three lines off:
        ' font 10 gives 63 portrait and 45 landscape. A font outside 9 to 12 leaves PtrtLines as
        ' it was.
        If PTLines > 0 Then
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

        '91.51 set columns for new layout
        sX = "ABCDEFGHIJ"
        ' The Name column letter is picked by position from sX, so NextCol 2 gives "B". sX is
        ' later reused to hold the supplier name.
        ItemCodeCol = "A" ' starts at column A for code
        NextCol = 2
        ItemNameCol = Mid(sX, NextCol, 1) 'starts at B for Name
        NextCol += 1 ' Now at 3

        '  Good to print the report from here
        RptLines = PtrtLines
        ReDim SortArray(TotItemSub)

        ' Key layout: positions 1 to 50 hold the sort fields and 51 to 55 the item index, so 55
        ' characters in all.
        SortLen = 55 ' .90.08 was 32 
        TotSortSub = 0

        For ItemSub = 1 To TotItemSub
            sCrtItemNbr = InvItemCode(ItemSub)
            sCrtAcCode = InvItemInvAcCode(ItemSub)

            ' SelectedList 1, 2 or 3 picks which list ID must equal SelectedListID. Any other
            ' value, including 0, keeps every item.
            If SelectedList > 0 Then
                If SelectedList = 1 Then
                    If InvItemList1ID(ItemSub) <> SelectedListID Then
                        Continue For
                    End If
                ElseIf SelectedList = 2 Then
                    If InvItemList2ID(ItemSub) <> SelectedListID Then
                        Continue For
                    End If
                ElseIf SelectedList = 3 Then
                    If InvItemList3ID(ItemSub) <> SelectedListID Then
                        Continue For
                    End If
                End If
            End If

            ' The supplier part is cut to 20 characters, so suppliers whose names share their
            ' first 20 characters sort as one group.
            If SortBySupplier Then
                SupplSub = SpecialItemSupplierSub(ItemSub)
                If SupplSub > 0 Then
                    sX = Left$(ArySupplName(SupplSub), 20)
                Else
                    sX = "Supplier unallocated"
                End If
            End If

            'Sub routine to put together the sort array

            TotSortSub = TotSortSub + 1
            sXSub = LTrim$(Str(ItemSub))
            ' The key is space-filled first because Mid assignment only overwrites existing
            ' characters and never lengthens the string. Example: supplier "Acme", item "X100",
            ' index 7 gives "Acme" plus 16 blanks, "X100" plus 26 blanks, then "    7".
            SortArray(TotSortSub) = Space(SortLen)
            If SortbyItem = True Then
                Mid(SortArray(TotSortSub), 1, 30) = Left$(sCrtItemNbr, 30)
                Mid(SortArray(TotSortSub), 31, 20) = ""
            ElseIf SortBySupplier Then
                Mid(SortArray(TotSortSub), 1, 20) = sX
                Mid(SortArray(TotSortSub), 21, 30) = Left$(sCrtItemNbr, 30)
            End If

            ' The index is trimmed of the leading blank Str adds and placed right-aligned. Five
            ' positions hold indexes up to 99999.
            Mid(SortArray(TotSortSub), 51, 5) = Right$(Space(5) & sXSub, 5)

        Next

        ' Keys are sorted over positions 1 to TotSortSub. Because the index is right-aligned at
        ' the end, equal codes stay in item order. With neither sort option set, the key is blanks
        ' plus the index, so rows keep item order.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' File output asks for a file name first. Cancelling returns without MainWrapup. A
        ' confirmed name opens the workbook and starts at row 1, and ShowPrtDialog False is later
        ' handed to ReportHeading.
        If PrintToFile Then
            OutputFileType = "EXCEL"  ' we only have excel Now .06
            GetOutputFileName(ExitOkay, OutputFileType) ' .06

            If ExitOkay = True Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True 'This means we are producing an excel file
                ExcelOutputFile = True  '.06
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True      '.06
            ShowPrtDialog = False
        End If

        For SortSub = 1 To TotSortSub ' This is the where we read the Items in loop

            ' The progress bar is shown only for file output and sized to the number of sorted
            ' keys. It is advanced after each row is written.
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If


            ' Each sort key ends with the item's index in positions 51 to 55, and Val reads it
            ' back after sorting. Leading blanks are ignored, so "  123" gives 123.
            ItemSub = CType(Val(Right(SortArray(SortSub), 5)), Long)
            sCrtItemNbr = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)
            Roundup(InvItemAvCost(ItemSub), 2)
            SupplSub = SpecialItemSupplierSub(ItemSub)
            If SupplSub > 0 Then
                sCrtSupplName = ArySupplName(SupplSub)
            Else
                sCrtSupplName = ""
            End If

            ' In Demo mode, once TotLines passes 30, sCeasePrinting goes one row below and
            ' PrtCancelled is set, so no totals row follows.
            If SKRunMode = "Demo" And TotLines > 30 And Not _
                Lorlaro Then '.51 Line limit for the Demo version
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If

            ' After a page's worth of rows, NewPage is set and NeedHdg cleared. DoNewPage then
            ' only resets TotLines and NewPage and returns early, so later pages get no heading
            ' rows.
            If TotLines >= RptLines Then
                NewPage = True
                NeedHdg = False
            End If

            If NeedHdg Or NewPage Then
                DoNewPage()
            End If

            ' PrtCancelled can be set by ReportHeading inside DoNewPage, and the loop stops before
            ' writing the row.
            If PrtCancelled Then
                Exit For
            End If

            'Code for printing

            XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemNbr
            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
            With XLWS
                .Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "E")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range(XLWS.Cells(XLRow, "I"), XLWS.Cells(XLRow, "I")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range(XLWS.Cells(XLRow, "G"), XLWS.Cells(XLRow, "G")).NumberFormat = "###,###,##0.00"
            End With
            ' Each flag is written only for "Y", leaving the cell blank otherwise. The same tests
            ' feed the counts in TotalBuy, TotalSell and TotalInventory.
            If InvItemBuy(ItemSub) = "Y" Then XLWS.Cells(XLRow, "C").Value = "B"
            If InvItemSell(ItemSub) = "Y" Then XLWS.Cells(XLRow, "D").Value = "S"
            If InvItemInventory(ItemSub) = "Y" Then XLWS.Cells(XLRow, "E").Value = "I"
            XLWS.Cells(XLRow, "F").Value = CStr(InvItemQtyOH(ItemSub))
            XLWS.Cells(XLRow, "G").Value = CStr(InvItemValOH(ItemSub))
            XLWS.Cells(XLRow, "H").Value = CStr(InvItemSellPrice(ItemSub))
            If InvItemSellIsIncl(ItemSub) = "Y" Then XLWS.Cells(XLRow, "I").Value = "Y"
            XLWS.Cells(XLRow, "J").Value = CStr(InvItemAvCost(ItemSub))
            XLWS.Cells(XLRow, "K").Value = CStr(InvItemLastCost(ItemSub))
            XLWS.Cells(XLRow, "L").Value = CStr(InvItemStdCost(ItemSub))
            XLWS.Cells(XLRow, "M").Value = sCrtSupplName
            ' A leading apostrophe makes Excel store the value as text, so a code such as 00123
            ' keeps its zeros. Column A's item code gets the same treatment.
            XLWS.Cells(XLRow, "N").Value = "'" & InvItemSupplierItem(ItemSub)
            XLWS.Cells(XLRow, "O").Value = InvItemList1Text(ItemSub)
            XLWS.Cells(XLRow, "P").Value = InvItemList2Text(ItemSub)
            XLWS.Cells(XLRow, "Q").Value = InvItemList3Text(ItemSub)
            XLWS.Cells(XLRow, "R").Value = "'" & InvItemField1(ItemSub)
            XLWS.Cells(XLRow, "S").Value = "'" & InvItemField2(ItemSub)
            XLWS.Cells(XLRow, "T").Value = "'" & InvItemField3(ItemSub)
            XLRow += 1
            SomethingPrinted = True


            ' TotLines counts rows since the last DoNewPage call and is tested against RptLines at
            ' the top of the loop.
            TotLines += 1

            If InvItemBuy(ItemSub) = "Y" Then TotalBuy += 1
            If InvItemSell(ItemSub) = "Y" Then TotalSell += 1
            If InvItemInventory(ItemSub) = "Y" Then TotalInventory += 1
            ' Sums cover only rows actually written, so items dropped by the list filter are not
            ' included.
            TotalQtyOH += InvItemQtyOH(ItemSub)
            TotalValOH += InvItemValOH(ItemSub)

            If PrintToFile And OutputFileType = "EXCEL" Then
                Progress.PBar.Value = SortSub
                Application.DoEvents()
            End If

        Next

        ' Totals need both a finished run and at least one written row. A run that wrote nothing
        ' shows a message instead, and MainWrapup runs in either case.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                Call PrintTotals()
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If

        MainWrapup()

    End Sub
    ''' <summary>
    ''' Writes the totals row at XLRow, the row just after the last item. A thin border goes under
    ''' columns C to L of the last item row, then the totals row is shaded with RGBC1 to RGBC3 and
    ''' given a double bottom border. Example: three items with quantities 2, 5 and 0 put 7 in
    ''' column F. Columns C to E hold the counts of Buy, Sell and Inventory flags.
    ''' </summary>
    Private Sub PrintTotals()
        '------------------------------------------
        With XLWS
            .Range(XLWS.Cells(XLRow - 1, "C"), XLWS.Cells(XLRow - 1, "L")).Borders _
                    (Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

            XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "L")).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            .Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "L")).Borders _
                (Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                               Microsoft.Office.Interop.Excel.XlLineStyle.xlDouble

            With XLWS
                .Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "E")).HorizontalAlignment =
                   Microsoft.Office.Interop.Excel.Constants.xlCenter
                .Range(XLWS.Cells(XLRow, "G"), XLWS.Cells(XLRow, "G")).NumberFormat = "$#,###,##0.00"

            End With
        End With
        '---------------------------------------------------
        XLWS.Cells(XLRow, "C").Value = CStr(TotalBuy)
        XLWS.Cells(XLRow, "D").Value = CStr(TotalSell)
        XLWS.Cells(XLRow, "E").Value = CStr(TotalInventory)
        XLWS.Cells(XLRow, "F").Value = CStr(TotalQtyOH)
        XLWS.Cells(XLRow, "G").Value = CStr(TotalValOH)
        XLRow += 1
        '------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Puts a thin bottom border under columns C to L of the current XLRow, without moving XLRow.
    ''' </summary>
    Private Sub DrawLine()
        '-----------------------------------------------------
        With XLWS
            .Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "L")).Borders _
                (Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                               Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

        End With
    End Sub
    ''' <summary>
    ''' Resets TotLines, then writes the heading block. If rows were already written and NeedHdg is
    ''' False, it only clears NewPage and returns. If NeedHdg is True and NewPageFlag is set, a
    ''' horizontal page break goes at the current row before the headings. It then sets page layout,
    ''' calls ReportHeading and writes two heading rows with column widths and alignments.
    ''' </summary>
    Private Sub DoNewPage()
        ' .91.51 Populate the Hdgs to suit the new design

        TotLines = 0

        HdgText = "Inventory Item Details"
        HdgText2 = ""
        MergeCols = "DG" ' .91.51 for the layout
        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                Exit Sub
            Else
                If NewPageFlag Then
                    ' The break is placed at the current row, so the repeated headings start a new
                    ' printed page.
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        XLCol = 1
        ' Old page breaks are cleared only on the first heading, so breaks added during this run
        ' are kept.
        If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
        ' The vertical break sits at column 14 (N). Setting Zoom to False makes Excel honour
        ' FitToPagesWide = 1, fitting the width to one page while the height runs over as many
        ' pages as needed.
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14)) ' .91.51 Should make it printable on the A4 Paper
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        sRightCol = "T" '.91.51 For the layout

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols,
            NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' ReportHeading may cancel, and the caller checks PrtCancelled right after this returns.
        If PrtCancelled Then
            Exit Sub
        End If

        'Col headings

        '.91.51 New layout

        XLWS.Cells(XLRow, ItemCodeCol).ColumnWidth = 15 ' Item Code Col = "A"
        ' The first heading row holds the upper words of the two-line labels, such as "Quantity"
        ' over "On Hand" in column F.
        XLWS.Cells(XLRow, ItemNameCol).ColumnWidth = 30   'ItemNameCol = "B"

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

        XLWS.Range(XLWS.Cells(XLRow, "L"), XLWS.Cells(XLRow, "M")).HorizontalAlignment =
         Microsoft.Office.Interop.Excel.Constants.xlLeft

        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "L")).HorizontalAlignment =
        Microsoft.Office.Interop.Excel.Constants.xlRight


        XLWS.Cells(XLRow, "F").Value = "Quantity"  'Col F
        XLWS.Cells(XLRow, "G").Value = "Value"
        XLWS.Cells(XLRow, "H").Value = "Base"
        XLWS.Cells(XLRow, "I").Value = "Sell Price"
        XLWS.Cells(XLRow, "J").Value = "Average"
        XLWS.Cells(XLRow, "K").Value = "Last"
        XLWS.Cells(XLRow, "L").Value = "Standard"
        XLWS.Cells(XLRow, "O").Value = "Custom"
        XLWS.Cells(XLRow, "P").Value = "Custom"
        XLWS.Cells(XLRow, "Q").Value = "Custom"
        XLWS.Cells(XLRow, "R").Value = "Custom"
        XLWS.Cells(XLRow, "S").Value = "Custom"
        XLWS.Cells(XLRow, "T").Value = "Custom"

        ' The second row holds the lower words and is the one that gets the underline and the
        ' column widths.
        XLRow += 1
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No." ' Item Code Col = "A"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"   'ItemNameCol = "B"
        XLWS.Cells(XLRow, "C").Value = "Buy"
        XLWS.Cells(XLRow, "D").Value = "Sell"
        XLWS.Cells(XLRow, "E").Value = "Inventory"
        XLWS.Cells(XLRow, "F").Value = "On Hand"
        XLWS.Cells(XLRow, "G").Value = "On Hand"
        XLWS.Cells(XLRow, "H").Value = "Selling Price"
        XLWS.Cells(XLRow, "I").Value = "Inclusive"
        XLWS.Cells(XLRow, "J").Value = "Cost"
        XLWS.Cells(XLRow, "K").Value = "Cost"
        XLWS.Cells(XLRow, "L").Value = "Cost"
        XLWS.Cells(XLRow, "M").Value = "Supplier Name"
        XLWS.Cells(XLRow, "N").Value = "Supplier Item"
        XLWS.Cells(XLRow, "O").Value = "List 1"
        XLWS.Cells(XLRow, "P").Value = "List 2"
        XLWS.Cells(XLRow, "Q").Value = "List 3"
        XLWS.Cells(XLRow, "R").Value = "Field 1"
        XLWS.Cells(XLRow, "S").Value = "Field 2"
        XLWS.Cells(XLRow, "T").Value = "Field 3"

        'Underline This
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "L"), XLWS.Cells(XLRow, "M")).HorizontalAlignment =
               Microsoft.Office.Interop.Excel.Constants.xlLeft
        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "L")).HorizontalAlignment =
       Microsoft.Office.Interop.Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "E")).HorizontalAlignment =
             Microsoft.Office.Interop.Excel.Constants.xlCenter
        XLWS.Range(XLWS.Cells(XLRow, "G"), XLWS.Cells(XLRow, "G")).NumberFormat =
                     "#,###,##0.00"
        XLWS.Cells(XLRow, "G").ColumnWidth = 11
        XLWS.Cells(XLRow, "M").ColumnWidth = 20
        XLWS.Cells(XLRow, "N").ColumnWidth = 11

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders _
           (Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                                    Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous

        ' XLRow moves to the first data row, and bold is switched off so data rows print in plain
        ' type.
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub
End Module
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
