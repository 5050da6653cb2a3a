' Builds the top of each page of an Excel sales report by customer or by item. It sets the title
' from RptNo and the grouping flags, sets page breaks, fits the sheet one page wide and calls
' ReportHeading. It then writes bold column headings whose columns, widths and number formats
' follow the Incl*, NoCostCols, DeductionFormat and grouping switches. Everything works through
' module-level state shared with the rest of ReportITP, chiefly XLWS, XLRow and the column-letter
' fields. DrawExcelLine underlines the heading row, and it must run after XLRow has moved past
' that row.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportITP

    ''' <summary>
    ''' Starts a page or group block at XLRow; any runtime error shows a message box and execution
    ''' resumes at the next statement.
    ''' </summary>
    Private Sub DoNewPage()
        On Error GoTo ErrorHandler

        ' The line count restarts for the new page and is passed to ReportHeading.
        TotLines = 0
        If RptNo = "ITSCIT" Then 'Sales by Customer (Item)
            HdgText = "Sales by Customer (Item)"
            ' With grouping on, the title names the group, e.g. GroupDefinitionCustomer "Region"
            ' gives "Sales by Customer (Region)".
            If (FilterByCustGroup Or ReportByCustGroup) Then HdgText = "Sales by Customer (" & GroupDefinitionCustomer & ")"
        Else 'Sales by Item (Customer)
            HdgText = "Sales by Item (Customer)"
            If (FilterByItemGroup Or ReportByItemGroup) Then HdgText = "Sales by Item (" & GroupDefinitionItem & ")"
        End If
        HdgText2 = ""
        ' A second heading line is built only for a new group, e.g. "Region: " plus sCrtGroup
        ' "North" gives "Region: North"; with no grouping it is just sCrtGroup.
        If NewPageFlag Then
            If RptNo = "ITSCIT" Then 'Sales by Customer (Item)
                If (FilterByCustGroup Or ReportByCustGroup) Then HdgText2 = GroupDefinitionCustomer & ": "
            Else 'Sales by Item (Customer)
                If (FilterByItemGroup Or ReportByItemGroup) Then HdgText2 = GroupDefinitionItem & ": "
            End If
            HdgText2 = HdgText2 & sCrtGroup
        End If
        MergeCols = "DF"
        ' The merge span passed to ReportHeading narrows when the cost columns are left out.
        If NoCostCols Then MergeCols = "BD"
        ' Clears any breaks left on the sheet before the first output, so later pages keep the
        ' breaks added for earlier groups.
        If SomethingPrinted = False Then XLWS.ResetAllPageBreaks()
        ' N is the column number just right of sRightCol: for "K", Asc gives 75, 75 - 64 = 11,
        ' plus 1 = 12.
        N = Asc(sRightCol) - 64 + 1
        XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, N))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        ' Excel applies FitToPagesWide only while Zoom is False, so the sheet prints one page wide
        ' and as many pages tall as needed.
        XLWS.PageSetup.Zoom = False
        ' Once output exists, a call that needs no heading only clears NewPage and returns, so no
        ' headings are written and panes are not frozen again.
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            End If
            ' A new group after earlier output gets its own breaks at the current row, a forced
            ' heading and a page number reset to zero.
            If NewPageFlag Then
                N = Asc(sRightCol) - 64 + 1
                XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, N))
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If
        End If
        ' The column headings below are written at XLRow as it stands after this call, and only if
        ' printing was not cancelled.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled = 0 Then
            AdjSales = 0
            If InclQty Then AdjSales = 2
            ' Bolds the heading row; the row after it is set back to normal at the end, so data
            ' rows are not bold.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            ' sColA becomes the first included value column among quantity, price and sales unless
            ' it already holds a value, and sColB the last. For example, with price and sales but
            ' no quantity, sColA is RateCol and sColB is SalesCol.
            If InclQty Then
                sColA = QtyCol
                sColB = QtyCol
            End If
            If InclPrice Then
                If sColA = "" Then sColA = RateCol
                sColB = RateCol
            End If
            If (NoCostCols = False) Or InclSales Then
                If sColA = "" Then sColA = SalesCol
                sColB = SalesCol
            End If
            If RptNo = "ITSCIT" Then 'customers
                ' Customer layout: name columns are wider when no date or invoice columns share
                ' the space.
                If InclDate = False And InclInvNo = False Then
                    XLWS.Columns("A:C").ColumnWidth = 20
                Else
                    XLWS.Columns("A:C").ColumnWidth = 15
                    XLWS.Columns("D:E").ColumnWidth = 20
                End If
                If FilterByCustGroup Or ReportByCustGroup Then XLWS.Columns(GroupCol & ":" & GroupCol).ColumnWidth = 15
                XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 12
                If SalesCol <> "" And sRightCol <> "" Then XLWS.Columns(SalesCol & ":" & sRightCol).ColumnWidth = 12
                ' Grouped reports put the group label in place of the customer or item heading
                ' that the group replaces.
                If ReportByCustGroup Then XLWS.Cells(XLRow, "A") = GroupDefinitionCustomer
                If ReportByItemGroup Then XLWS.Cells(XLRow, "B") = GroupDefinitionItem
                If ReportByCustGroup = False Then XLWS.Cells(XLRow, CustNameCol) = "Customer"
                If ReportByItemGroup = False Then
                    XLWS.Cells(XLRow, ItemCodeCol) = "Item"
                    XLWS.Cells(XLRow, ItemNameCol) = "Description"
                End If
                If InclDate Then
                    XLWS.Cells(XLRow, DateCol) = "Date"
                    XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 10
                End If
                If InclInvNo Then
                    XLWS.Cells(XLRow, InvNoCol) = "Invoice"
                    XLWS.Columns(InvNoCol & ":" & InvNoCol).ColumnWidth = 10
                End If
                If SalesCol <> "" And sRightCol <> "" Then
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Columns(SalesCol & ":" & sRightCol).NumberFormat = "###,###.00"
                End If
                If PCentCol <> "" Then XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = PercentFormat
            End If
            ' Item layout uses sColA, set above, as the left edge of the 12-wide value columns.
            If RptNo = "ITSITM" Then 'Items
                XLWS.Columns("A:A").ColumnWidth = 15
                XLWS.Columns("B:C").ColumnWidth = 20
                XLWS.Columns(sColA & ":" & sRightCol).ColumnWidth = 12
                If ReportByItemGroup Then XLWS.Cells(XLRow, "A") = GroupDefinitionItem
                If ReportByCustGroup Then
                    ' The customer group label goes in B when B is not already used for the item
                    ' group, otherwise in C.
                    If ReportByItemGroup Then XLWS.Cells(XLRow, "B") = GroupDefinitionCustomer Else XLWS.Cells(XLRow, "C") = GroupDefinitionCustomer
                End If
                If ReportByItemGroup = False Then
                    XLWS.Cells(XLRow, ItemCodeCol) = "Item"
                    XLWS.Cells(XLRow, ItemNameCol) = "Description"
                End If
                If ReportByCustGroup = False Then XLWS.Cells(XLRow, CustNameCol) = "Customer"
                ' Date, invoice and a wider customer column appear in the item layout only when
                ' cost columns are off.
                If NoCostCols Then
                    If InclDate Then
                        XLWS.Cells(XLRow, DateCol) = "Date"
                        XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 10
                    End If
                    If InclInvNo Then
                        XLWS.Columns(InvNoCol & ":" & InvNoCol).ColumnWidth = 10
                        XLWS.Cells(XLRow, InvNoCol) = "Invoice"
                    End If
                    If InclDate Or InclInvNo Then
                        XLWS.Cells(XLRow, CustNameCol) = "Customer"
                        XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 25
                    End If
                End If
                If SalesCol <> "" And sRightCol <> "" Then XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            End If
            ' Quantity and price headings are written here only without cost columns; with costs,
            ' QtyCol is labelled "Units" further down.
            If NoCostCols Then
                If InclQty Then
                    XLWS.Cells(XLRow, QtyCol) = "Quantity"
                    XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 10
                    XLWS.Columns(QtyCol & ":" & QtyCol).HorizontalAlignment = Excel.Constants.xlRight
                End If
                If InclPrice Then
                    XLWS.Cells(XLRow, RateCol) = "Price"
                    XLWS.Columns(RateCol & ":" & RateCol).ColumnWidth = 10
                    XLWS.Columns(RateCol & ":" & RateCol).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Columns(RateCol & ":" & RateCol).NumberFormat = "###,###.00"
                End If
            End If
            If (NoCostCols = False) Or InclSales Then
                XLWS.Cells(XLRow, SalesCol) = "Sales"
                XLWS.Columns(SalesCol & ":" & SalesCol).NumberFormat = "###,###,###.00"
            End If
            ' The GST-inclusive column exists only in the item layout with sales and no cost
            ' columns, and it extends the underline through sColB.
            If (RptNo = "ITSITM") And (NoCostCols) And (InclSales) And (IncludeGSTCol) Then
                XLWS.Cells(XLRow, GSTCol) = "GST Inclusive"
                sColB = GSTCol
                XLWS.Columns(GSTCol & ":" & GSTCol).NumberFormat = "###,###,###.00"
            End If
            ' The deduction layout reuses the cost, profit, quantity and average-cost columns
            ' under deduction labels and skips the unit-sales column.
            If DeductionFormat Then
                XLWS.Cells(XLRow, CostCol) = sDeductionName
                XLWS.Cells(XLRow, ProfitCol) = "Net Sales"
                XLWS.Cells(XLRow, QtyCol) = "Units"
                XLWS.Cells(XLRow, AvCostCol) = "Av Net Sale"
                sColB = AvCostCol
                XLWS.Columns(CostCol & ":" & AvCostCol).NumberFormat = "###,###,###.00"
            Else
                If NoCostCols = False Then
                    XLWS.Cells(XLRow, CostCol) = "Cost of Sales"
                    XLWS.Cells(XLRow, ProfitCol) = "Margin $"
                    XLWS.Cells(XLRow, PCentCol) = "Margin %"
                    XLWS.Cells(XLRow, QtyCol) = "Units"
                    ' Labels the average-cost column from UseLastCost, then marks it as the last
                    ' column to underline.
                    If UseLastCost Then sX = "Last Cost" Else If UseLastCost Then sX = "Std Cost" Else sX = "Av Cost"
                    XLWS.Cells(XLRow, AvCostCol) = sX
                    sColB = AvCostCol
                    XLWS.Columns(CostCol & ":" & ProfitCol).NumberFormat = "###,###,###.00"
                    XLWS.Columns(AvCostCol & ":" & AvCostCol).NumberFormat = "###,###,###.00"
                End If
                If IncludeUnitSales Then
                    sX = "Units/"
                    ' Any UnitSalePeriod other than "M" is labelled as weekly, e.g. "M" gives
                    ' "Units/Month".
                    If UnitSalePeriod = "M" Then sX = sX & "Month" Else sX = sX & "Week"
                    XLWS.Cells(XLRow, UnitSalesCol) = sX
                    sColB = UnitSalesCol
                    XLWS.Columns(UnitSalesCol & ":" & UnitSalesCol).NumberFormat = "###,###"
                End If
            End If
            ' When present, the status column is the rightmost heading, so it becomes the end of
            ' the underline.
            If IncludeOrders Then
                XLWS.Cells(XLRow, StatusCol) = "Status"
                XLWS.Range(XLWS.Cells(XLRow, StatusCol), XLWS.Cells(XLRow, StatusCol)).HorizontalAlignment = Excel.Constants.xlLeft
                sColB = StatusCol
            End If
            XLRow = XLRow + 1
            ' XLRow has already moved down, so this underlines the heading row from column A to
            ' sColB.
            DrawExcelLine("A", sColB)
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        End If
        sX = "A" & XLRow
        ' Freezing at column A of the first data row keeps all rows above it visible while
        ' scrolling; this runs even when printing was cancelled.
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True
        Exit Sub

ErrorHandler:
        ' VB error 94 (invalid use of Null) is skipped without a message.
        If Err.Number = 94 Then Resume Next
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, vbOKOnly, sHdg)
        Resume Next
    End Sub
    Private Sub DrawExcelLine(ByRef sColA As String, ByRef sColB As String)
        ' Draws a continuous bottom border on row XLRow - 1 between the two given columns, so
        ' callers must advance XLRow first.
        XLWS.Range(XLWS.Cells(XLRow - 1, sColA), XLWS.Cells(XLRow - 1, sColB)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub
End Module
