' Writes the top of each page of an Excel sales report that is built through Office Interop: it
' builds the heading title, sets page breaks and page setup, and writes the column captions for
' the chosen layout. On the first call it resets the sheet's page breaks and fits the output to
' one page wide. On later calls it either returns at once or inserts a page break first, depending
' on NeedHdg and NewPageFlag. ReportHeading writes the shared heading and moves XLRow. After that,
' the code here adds captions for the current RptNo and QtyFormat, then underlines the last
' heading row.
Imports Microsoft.Office.Interop

Partial Module ReportSALEItemDtl


    Private Sub DoNewPage()
        TotLines = 0
        If RptNo = "INVOS" Then HdgText = "Sales Summary"
        If RptNo = "INVOD" Then HdgText = "Sales Details"
        ' The suffix is appended to the title, so "INVOD" with status "OR" gives "Sales Details -
        ' Orders".
        If sInvoiceStatus = "I" Then sX = " - Invoices"
        If sInvoiceStatus = "OR" Then sX = " - Orders"
        If sInvoiceStatus = "B" Then sX = " - Invoices and Orders"
        If sInvoiceStatus = "Q" Then sX = " - Quotes"
        HdgText = HdgText & sX
        ' The merge range depends on the layout: QtyFormat 0 gives "DF", 1 or 2 gives "AD", and
        ' "INVOS" overrides either with "CE". It is passed to ReportHeading.
        If QtyFormat = 0 Then
            MergeCols = "DF"
        Else
            MergeCols = "AD"
        End If
        If RptNo = "INVOS" Then MergeCols = "CE"
        ' Once output exists, nothing is written unless a heading is still needed, and in that
        ' case NewPage is cleared before returning.
        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                Return
            End If
            If NewPageFlag Then
                ' The break goes above XLRow, so the new heading starts a fresh printed page, and
                ' PageNbr is reset for it.
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            ' This branch handles the first page: it clears any breaks left from earlier runs and
            ' sets one vertical break, at column K for QtyFormat 0 or 1 and at column H for 2.
            XLCol = 1
            XLWS.ResetAllPageBreaks()
            If QtyFormat < 2 Then
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
            Else
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "H"))
            End If
            ' Turning Zoom off makes Excel use the FitTo settings, so the report is scaled to one
            ' page wide and flows over as many pages tall as needed.
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow,
                      PrnCopies, PrtCancelled)
        ' The return stops all further output for this page when the heading step reports that
        ' printing was cancelled.
        If PrtCancelled Then Exit Sub
        If QtyFormat = 0 Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            XLWS.Cells(XLRow, InvNoCol).Value = "Inv/Order"
            If PrintCustomer Then XLWS.Cells(XLRow, NameCol).Value = "Customer"
            XLWS.Cells(XLRow, CustPOCol).Value = "Cust PO"
            If RptNo = "INVOD" Then
                XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment =
                    Excel.Constants.xlRight
                XLWS.Range(XLWS.Cells(XLRow, CustPOCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 12
                If SortbyJob = False Then XLWS.Cells(XLRow, JobCol).Value = SingleJobDefinition
                XLWS.Cells(XLRow, PrmDateCol).Value = "Promised Date"
                XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
                sX = "Account"
                ' The caption is "Account" by default, "Account/Item" for filter "A" and "Item"
                ' for filter "I".
                If sFilterInvType = "A" Then sX = sX & "/Item"
                If sFilterInvType = "I" Then sX = "Item"
                XLWS.Cells(XLRow, ItemCol).Value = sX
                If IncludePriceCol Then
                    ' The checks run in order and later ones win, so if both UseItemPrice and
                    ' UseStandardCost are set, the caption reads "Standard Cost".
                    sX = "Sale Price"
                    If UseItemPrice Then sX = "Item Price"
                    If UseLastCost Then sX = "Last Cost"
                    If UseStandardCost Then sX = "Standard Cost"
                    XLWS.Cells(XLRow, PriceCol).Value = sX
                    XLWS.Cells(XLRow, PriceCol).NumberFormat = "###,##0.00"
                    XLWS.Cells(XLRow, PriceCol).HorizontalAlignment = Excel.Constants.xlRight
                End If
                XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment =
                    Excel.Constants.xlRight
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                sLeftCol = AmountCol
                If ShowBalanceCol Then XLWS.Cells(XLRow, CrtBalCol).Value = "Balance"
                If ShowStatus And (sInvoiceStatus <> "Q") Then XLWS.Cells(XLRow, StatusCol).Value = "Status"
            End If
            If RptNo = "INVOS" Then
                XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow + 1, CrtBalCol)).HorizontalAlignment =
                    Excel.Constants.xlRight
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                sLeftCol = AmountCol
                XLWS.Cells(XLRow, GSTCol).Value = "GST"
                XLWS.Cells(XLRow, TotalCol).Value = "Total"
                XLWS.Cells(XLRow, CrtBalCol).Value = "Balance"
                If ShowStatus And (sInvoiceStatus <> "Q") Then XLWS.Cells(XLRow, StatusCol).Value = "Status"
                If ShowPromisedDate Then XLWS.Cells(XLRow, PrmDateCol).Value = "Promised Date"
                If ShowMemo Then XLWS.Cells(XLRow, MemoCol).Value = "Memo"
            End If
            ' The row moves past the caption row, and bold is cleared on its first cell before
            ' SetColumns formats the columns.
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Font.Bold = False
            SetColumns()
        End If
        If QtyFormat = 1 Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Cells(XLRow, ItemNameCol).Value = "Name"
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
            If ShowBalanceCol Then
                XLWS.Range(XLWS.Cells(XLRow, CrtBalCol), XLWS.Cells(XLRow + 1, CrtBalCol)).HorizontalAlignment =
                    Excel.Constants.xlRight
                XLWS.Columns(CrtBalCol & ":" & CrtBalCol).NumberFormat = "#,##0.00"
            End If
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Font.Bold = False
            sLeftCol = QtyCol
        ElseIf QtyFormat = 2 Then
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 30
            XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 10
            XLWS.Columns(ItemName2Col & ":" & ItemName2Col).ColumnWidth = 30
            XLWS.Columns(Qty2Col & ":" & Qty2Col).ColumnWidth = 10
            sLeftCol = QtyCol
        End If
        ' The border goes on the row just above XLRow, which is the last heading row written,
        ' underlining it across columns A to sRightCol.
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(
            Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub
End Module
