' Starts a new report page in an Excel worksheet through Office interop, for the inventory
' availability report, its supplier order form variant, or otherwise the stock turn report.
' DoNewPage picks the heading text and merged columns, decides whether a page break and heading
' are needed, then calls ReportHeading to write the page heading. For the availability and stock
' turn reports it adds a two-row block of column headings with widths and number formats, and it
' ends by freezing panes at the current row. It reads and updates module-level state shared with
' the rest of ReportINVS, chiefly XLRow, NeedHdg, NewPage and PageNbr.
Imports Microsoft.Office.Interop

Partial Module ReportINVS

    Private Sub DoNewPage(ByRef TotLines, ByRef SelectedItemPrinted)
        ' TotLines is passed ByRef, so the caller's line count restarts at zero for each new page.
        TotLines = 0
        ' The order form is only offered for INVAVL and gets its own headings; any other RptNo
        ' falls through to the stock turn heading.
        If RptNo = "INVAVL" And CreateOrderForm Then
            HdgText = "Inventory Order Form"
            HdgText2 = "Supplier:  " & ArySupplName(SelectedSupplSub)
            MergeCols = "BC"
            NoReportDate = True
        Else
            If RptNo = "INVAVL" Then
                HdgText = "Inventory Availability"
                If SelectedList > 0 And SelectedListID > 0 Then HdgText2 = SelectedListName & " = " & SelectedListText
                If ShowCustomList Then
                    MergeCols = "DG"
                Else
                    MergeCols = "DG"
                End If
            Else
                HdgText = "Inventory Stock Turn"
                MergeCols = "CE"
            End If
        End If

        ' SomethingPrinted = 0 means this is the first page, so the sheet is set to fit one page
        ' wide with any number of pages tall.
        If SomethingPrinted = 0 Then
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        Else
            ' When no heading is needed the routine clears NewPage and returns early, before the
            ' headings and the pane freeze.
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            Else
                If NewPageFlag Then
                    ' The manual break is placed above row XLRow, so the new page starts at the
                    ' current write position.
                    XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        ' The column headings below are written at whatever XLRow holds once this call returns.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancelled print skips all column headings, but the pane freeze at the end still runs.
        If PrtCancelled Then
        ElseIf RptNo = "INVAVL" And CreateOrderForm Then
            OrderFormPageHdgs()
        Else

            If RptNo = "INVST" Then RightXLCol = LastCol

            ' The later checks override earlier ones, so the right edge is SupplierItemCol when
            ' shown, else LastCostCol, else RequiredCol.
            If RptNo = "INVAVL" Then
                RightXLCol = RequiredCol
                If ShowLastCost Then RightXLCol = LastCostCol
                If ShowSupplierItem Then RightXLCol = SupplierItemCol
            End If

            'Need to sort out Column Widths to spread report across all
            sRightCol = Chr(64 + RightXLCol)
            ' Chr(64 + n) turns a column number into its letter, for example 8 gives "H", which
            ' only works for columns 1 to 26.
            XLCol = 1
            ' Page breaks are reset only on the first page, so breaks added for later pages are
            ' kept.
            If SomethingPrinted = 0 Then XLWS.ResetAllPageBreaks()
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

            sX = Chr(64 + ItmCodeCol)
            sTxt = Chr(64 + ItmNameCol)
            XLWS.Columns(sX & ":" & sX).ColumnWidth = 15
            XLWS.Columns(sTxt & ":" & sTxt).ColumnWidth = 20

            If ShowCustomList Then
                sX = Chr(64 + ShowListCol)
                XLWS.Columns(sX & ":" & sX).ColumnWidth = 12
            End If

            'Create Column Headings
            If RptNo = "INVST" Then
                sX = Chr(64 + Sales_Col)
                sX1 = Chr(64 + OnHand_Col)
                sTxt = Chr(64 + RightXLCol)
                ' The whole Sales-to-right range is set to width 10 first, and then Sales and On
                ' Hand are widened to 12; reversing the order would undo the widening.
                XLWS.Columns(sX & ":" & sTxt).ColumnWidth = 10
                ' Right-aligns the first heading row so the captions line up over the numeric
                ' columns.
                XLWS.Range(XLWS.Cells(XLRow, Sales_Col), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

                XLWS.Columns(sX & ":" & sX).ColumnWidth = 12
                XLWS.Columns(sX1 & ":" & sX1).ColumnWidth = 12
                XLWS.Columns(sX & ":" & sX).NumberFormat = "#,###,##0.00"

                sTxt = Chr(64 + Units_Col)
                XLWS.Columns(sTxt & ":" & sTxt).Numberformat = "#,###,##"

                sTxt = Chr(64 + TurnCol)
                XLWS.Columns(sTxt & ":" & sTxt).Numberformat = "#,###,#0.0"

                If ShowLastPurchDate Then
                    sTxt = Chr(64 + LastPurchCol)
                    XLWS.Columns(sTxt & ":" & sTxt).Numberformat = "dd/mm/yyyy"
                End If
            End If

            If RptNo = "INVAVL" Then
                sX = Chr(64 + Sales_Col)
                XLWS.Columns(sX & ":" & sX).ColumnWidth = 10
                XLWS.Columns(sX & ":" & sX).NumberFormat = "#,###,##0.00"

                sX = Chr(64 + Units_Col)
                sTxt = Chr(64 + RightXLCol)
                ' Units through the right edge share one format and width, and then Last Cost and
                ' Supplier Item override their own columns.
                XLWS.Columns(sX & ":" & sTxt).Numberformat = "#,###,##"

                XLWS.Columns(sX & ":" & sTxt).ColumnWidth = 8
                XLWS.Range(XLWS.Cells(XLRow, Sales_Col), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

                If ShowLastCost Then
                    sTxt = Chr(64 + LastCostCol)
                    XLWS.Columns(sTxt & ":" & sTxt).Numberformat = "#,###,###.00"
                End If

                If ShowSupplierItem Then
                    sTxt = Chr(64 + SupplierItemCol)
                    XLWS.Columns(sTxt & ":" & sTxt).ColumnWidth = 15
                    ' The supplier item number is text, so it is left-aligned although it lies
                    ' inside the right-aligned range.
                    XLWS.Range(XLWS.Cells(XLRow, SupplierItemCol), XLWS.Cells(XLRow, SupplierItemCol)).HorizontalAlignment = Excel.Constants.xlLeft
                End If

            End If

            ' Each caption is split over two rows, the top word here and the bottom word after
            ' XLRow advances, for example "Units" over "Sold".
            XLWS.Cells(XLRow, Units_Col).Value = "Units"
            XLWS.Cells(XLRow, AverageCol).Value = "Average"
            XLWS.Cells(XLRow, OnHand_Col).Value = "Quantity"

            If RptNo = "INVST" Then
                If ShowCurrentStock Then
                    XLWS.Cells(XLRow, SOHCol).Value = "Value"
                End If
                XLWS.Cells(XLRow, TurnCol).Value = "Stock"
                If ShowLastPurchDate Then XLWS.Cells(XLRow, LastPurchCol).Value = "Last"
            End If

            If RptNo = "INVAVL" Then
                XLWS.Cells(XLRow, SupplyCol).Value = "Supply"
                ' SeparateOrderCols shows sales and purchase orders in two columns; otherwise a
                ' single Net On Order column is used.
                If SeparateOrderCols Then
                    XLWS.Cells(XLRow, SalesOrderCol).Value = "Sales"
                    XLWS.Cells(XLRow, PurchOrderCol).Value = "Purchase"
                Else
                    XLWS.Cells(XLRow, NetOrderCol).Value = "Net"
                End If
                XLWS.Cells(XLRow, ReOrderCol).Value = "Minimum"
                XLWS.Cells(XLRow, DefaultOrderCol).Value = "Default"
                XLWS.Cells(XLRow, RequiredCol).Value = "Quantity"
                If ShowLastCost Then XLWS.Cells(XLRow, LastCostCol).Value = "Last"
                If ShowSupplierItem Then
                    XLWS.Cells(XLRow, SupplierItemCol).Value = "Supplier"
                    XLWS.Range(XLWS.Cells(XLRow, SupplierItemCol), XLWS.Cells(XLRow, SupplierItemCol)).HorizontalAlignment = Excel.Constants.xlLeft
                End If
            End If

            ' The bold range runs from column A to sRightCol, the right edge chosen earlier.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

            XLRow += 1
            ' The second heading row needs its own right alignment because the earlier call only
            ' covered the first row.
            XLWS.Range(XLWS.Cells(XLRow, Sales_Col), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

            ' ShowItem "C", "N" or "B" labels the code column, the name column or both; any other
            ' value leaves both blank.
            If ShowItem = "C" Then
                sX = Chr(64 + ItmCodeCol)
                XLWS.Cells(XLRow, sX).Value = "Item Code"
            ElseIf ShowItem = "N" Then
                sX = Chr(64 + ItmNameCol)
                XLWS.Cells(XLRow, sX).Value = "Item Name"
            ElseIf ShowItem = "B" Then
                sX = Chr(64 + ItmCodeCol)
                sTxt = Chr(64 + ItmNameCol)
                XLWS.Cells(XLRow, sX).Value = "Item Code"
                XLWS.Cells(XLRow, sTxt).Value = "Item Name"
            End If

            If ShowCustomList Then XLWS.Cells(XLRow, ShowListCol).Value = "Item Group"

            XLWS.Cells(XLRow, Sales_Col).Value = "Sales"
            sX = Chr(64 + Sales_Col)

            XLWS.Cells(XLRow, Units_Col).Value = "Sold"
            XLWS.Cells(XLRow, AverageCol).Value = "Per Month"
            XLWS.Cells(XLRow, OnHand_Col).Value = "On Hand"

            sX1 = Chr(64 + OnHand_Col)
            If RptNo = "INVST" Then
                If ShowCurrentStock Then
                    XLWS.Cells(XLRow, SOHCol).Value = "On Hand"
                End If
                XLWS.Cells(XLRow, TurnCol).Value = "Turn"
                sX1 = Chr(64 + TurnCol)
                If ShowLastPurchDate Then
                    XLWS.Cells(XLRow, LastPurchCol).Value = "Purchased"
                    sX1 = Chr(64 + LastPurchCol)
                End If
            End If

            If RptNo = "INVAVL" Then
                XLWS.Cells(XLRow, SupplyCol).Value = "Months"
                If SeparateOrderCols Then
                    XLWS.Cells(XLRow, SalesOrderCol).Value = "Orders"
                    XLWS.Cells(XLRow, PurchOrderCol).Value = "Orders"
                    XLWS.Cells(XLRow, AvailableCol).Value = "Available"
                Else
                    XLWS.Cells(XLRow, NetOrderCol).Value = "On Order"
                    ' In the combined layout, the Available caption is written only when ShowList
                    ' is 0.
                    If ShowList = 0 Then XLWS.Cells(XLRow, AvailableCol).Value = "Available"
                End If
                XLWS.Cells(XLRow, ReOrderCol).Value = "Level"
                XLWS.Cells(XLRow, DefaultOrderCol).Value = "ReOrder"
                sX1 = Chr(64 + DefaultOrderCol)
                XLWS.Cells(XLRow, RequiredCol).Value = "Required"
                ' Centring overrides the right alignment set on this row.
                XLWS.Cells(XLRow, RequiredCol).HorizontalAlignment = Excel.Constants.xlCenter
                If ShowLastCost Then
                    XLWS.Cells(XLRow, LastCostCol).Value = "Unit Cost"
                    sX1 = Chr(64 + LastCostCol)
                End If
                If ShowSupplierItem Then
                    XLWS.Cells(XLRow, SupplierItemCol).Value = "Item Number"
                    sX1 = Chr(64 + SupplierItemCol)
                    XLWS.Range(XLWS.Cells(XLRow, SupplierItemCol), XLWS.Cells(XLRow, SupplierItemCol)).HorizontalAlignment = Excel.Constants.xlLeft
                End If
            End If

            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

            XLRow += 1
            ' After the advance, XLRow - 1 is the second heading row, so the bottom border
            ' underlines the heading block.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            ' Clears the bold from the first data row, which may still carry formatting from
            ' earlier use of the sheet.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        End If

        ' Freezing at column A of the first data row keeps every row above it in view while
        ' scrolling.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub
End Module
