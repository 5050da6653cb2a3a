' Lays out the top of a new page for one of four currency-analysis reports, chosen by
' CPReportType: "P" purchases, "S" sales, "CS" cashflow summary and "CD" cashflow detail.
' DoNewPage sets the heading text and merge columns, resets print layout and calls ReportHeading.
' Unless printing was cancelled, it then writes two bold caption rows, underlines the second and
' moves XLRow past them. It always finishes by freezing panes at the resulting row. The column
' variables, XLRow, XLWS and XLAPP are module-level state shared with the code that fills the rows
' below.
Imports Microsoft.Office.Interop.Excel      ' add a COM reference to Microsoft Excel 14.0 Object Library in Projects - References - COM - ...and add Imports to the top of any file that uses Excel
Imports Microsoft.Office.Interop.Excel.Constants
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlLineStyle

Partial Module ReportCURPMT

    ''' <summary>
    ''' A CPReportType matching none of the four codes sets no heading or merge columns here, so
    ''' HdgText and MergeCols keep whatever they held before, and no caption rows are written.
    ''' </summary>
    Private Sub DoNewPage()
        If CPReportType = "P" Then
            HdgText = "Currency Analysis - Purchases"
            MergeCols = "FH"
        End If

        If CPReportType = "S" Then
            HdgText = "Currency Analysis - Sales"
            MergeCols = "DF"
        End If

        ' The cashflow heading appends sSelectedCurrencyName. The other two headings cover every
        ' currency, so they carry no name.
        If CPReportType = "CS" Or CPReportType = "CD" Then
            HdgText = "Currency Analysis - Cashflow " & sSelectedCurrencyName
            If CPReportType = "CS" Then MergeCols = "CE"
            If CPReportType = "CD" Then MergeCols = "eh"
        End If
        ' Print layout is rebuilt on each new page. Any earlier breaks are dropped and a vertical
        ' break is set at column P, so printed width stops before that column.
        XLWS.ResetAllPageBreaks()
        XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
        XLWS.PageSetup.FitToPagesTall = False
        ' With FitToPagesTall False and FitToPagesWide 1, Excel scales the sheet to one page wide
        ' and lets it run to as many pages tall as needed. Zoom must be False for these fit
        ' settings to take effect.
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        ' Only these two serial numbers force NoDateStamp to True. For any other value the flag is
        ' left as it was, not reset to False.
        If CompanySerialNumber = "643270130032" Or CompanySerialNumber = "640001003101" Then NoDateStamp = True
        ' The caption rows below start at XLRow as it stands after this call. A non-zero
        ' PrtCancelled skips all captions, but panes are still frozen further down.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled = 0 Then
            If CPReportType = "P" Then
                ' Each report's captions span two rows that read top to bottom as one label. For
                ' example, DateCol gets "Purchase" here and "Date" on the next row. Setting
                ' ColumnWidth through a single cell widens the whole column, so it does not matter
                ' which row is used for the widths.
                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, DepositPaidCol), XLWS.Cells(XLRow, DepositPaidCol)).HorizontalAlignment = xlLeft
                ' NumberFormat, unlike ColumnWidth, applies only to the cells of this caption row.
                ' It assumes TotalCol through DepositCol, and BalanceCol, hold amounts.
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, DepositCol)).NumberFormat = "###,###,##0.00"
                XLWS.Range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "###,###,##0.00"
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, BalanceCol)).ColumnWidth = 12
                ' The text format "@" keeps the Deposit caption in this column stored as text.
                XLWS.Cells(XLRow, DepositPaidCol).NumberFormat = "@"
                XLWS.Cells(XLRow, SupplNameCol).ColumnWidth = 20
                XLWS.Cells(XLRow, CustNameCol).ColumnWidth = 20
                XLWS.Cells(XLRow, DateCol).ColumnWidth = 11
                XLWS.Cells(XLRow, DueDateCol).ColumnWidth = 11
                XLWS.Cells(XLRow, SupplInvCol).ColumnWidth = 14
                XLWS.Cells(XLRow, TypeCol).Value = "Entry"
                XLWS.Cells(XLRow, DateCol).Value = "Purchase"
                XLWS.Cells(XLRow, RefCol).Value = "Purchase"
                XLWS.Cells(XLRow, SupplNameCol).Value = "Supplier"
                XLWS.Cells(XLRow, SupplInvCol).Value = "Supplier"
                XLWS.Cells(XLRow, TotalCol).Value = "Purchase"
                XLWS.Cells(XLRow, DepositCol).Value = "Deposit"
                XLWS.Cells(XLRow, DepositPaidCol).Value = "Deposit"
                XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
                XLWS.Cells(XLRow, DueDateCol).Value = "Balance"
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
                XLWS.Cells(XLRow, InvNoCol).Value = "Sales"
                ' Moves to the second caption row. The alignment and bold settings above covered
                ' only the first row, so they are repeated for this one.
                XLRow += 1

                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, DepositPaidCol), XLWS.Cells(XLRow, DepositPaidCol)).HorizontalAlignment = xlLeft
                XLWS.Cells(XLRow, TypeCol).Value = "Type"
                XLWS.Cells(XLRow, DateCol).Value = "Date"
                XLWS.Cells(XLRow, RefCol).Value = "Invoice No"
                XLWS.Cells(XLRow, SupplNameCol).Value = "Name"
                XLWS.Cells(XLRow, SupplInvCol).Value = "Invoice No"
                XLWS.Cells(XLRow, TotalCol).Value = "Amount"
                XLWS.Cells(XLRow, DepositCol).Value = "Amount"
                XLWS.Cells(XLRow, DepositPaidCol).Value = "Paid"
                XLWS.Cells(XLRow, BalanceCol).Value = "Amount"
                XLWS.Cells(XLRow, DueDateCol).Value = "Due"
                XLWS.Cells(XLRow, CurrencyCol).Value = "Currency"
                XLWS.Cells(XLRow, CustNameCol).Value = "Name"
                XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
                XLRow += 1
                ' XLRow has already been advanced, so XLRow - 1 is the second caption row; its
                ' bottom edge gets the rule under the heading block. The next line turns bold off
                ' on the new current row, so the first data row does not start out bold.
                XLWS.Range(XLWS.Cells(XLRow - 1, TypeCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(xlEdgeBottom).LineStyle = xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False          ' so far used for type merge & composite
            End If

            ' Sales captions follow the same two-row pattern. Here DueDateCol is left-aligned
            ' within the right-aligned amount block, because it holds a date ("Due" over "Date")
            ' rather than an amount.
            If CPReportType = "S" Then
                XLWS.Cells(XLRow, CustNameCol).ColumnWidth = 20
                XLWS.Cells(XLRow, DateCol).ColumnWidth = 11
                XLWS.Cells(XLRow, DueDateCol).ColumnWidth = 11
                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                ' This range assumes TotalCol through ForeignAmtCol is the contiguous block of
                ' amount columns. If a column is moved outside it, that column loses its right
                ' alignment and its width of 12.
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, ForeignAmtCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, DueDateCol), XLWS.Cells(XLRow, DueDateCol)).HorizontalAlignment = xlLeft
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, ForeignAmtCol)).ColumnWidth = 12
                XLWS.Cells(XLRow, TypeCol).Value = "Entry"
                XLWS.Cells(XLRow, DateCol).Value = "Sale"
                XLWS.Cells(XLRow, RefCol).Value = "Sale"
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
                XLWS.Cells(XLRow, OrderCol).Value = "Customer"
                XLWS.Cells(XLRow, TotalCol).Value = "Sale"
                XLWS.Cells(XLRow, DueDateCol).Value = "Due"
                XLWS.Cells(XLRow, GSTAmtCol).Value = "GST"
                XLWS.Cells(XLRow, ForeignAmtCol).Value = "Foreign"
                XLRow += 1

                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, ForeignAmtCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, DueDateCol), XLWS.Cells(XLRow, DueDateCol)).HorizontalAlignment = xlLeft
                XLWS.Cells(XLRow, TypeCol).Value = "Type"
                XLWS.Cells(XLRow, DateCol).Value = "Date"
                XLWS.Cells(XLRow, RefCol).Value = "Invoice No"
                XLWS.Cells(XLRow, CustNameCol).Value = "Name"
                XLWS.Cells(XLRow, OrderCol).Value = "Order No"
                XLWS.Cells(XLRow, TotalCol).Value = "Amount"
                XLWS.Cells(XLRow, DueDateCol).Value = "Date"
                XLWS.Cells(XLRow, GSTAmtCol).Value = "Amount"
                XLWS.Cells(XLRow, ForeignAmtCol).Value = "Amount"
                XLWS.Cells(XLRow, CurrencyCol).Value = "Currency"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow - 1, TypeCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(xlEdgeBottom).LineStyle = xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, TypeCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False          ' so far used for type merge & composite
            End If

            ' The cashflow summary has one row per month, so bold, border and captions run from
            ' MonthCol instead of TypeCol. For example, ActInCol reads "Actual" over "Inwards",
            ' and NetCol reads "Net" over "Amount".
            If CPReportType = "CS" Then
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).ColumnWidth = 12
                XLWS.Cells(XLRow, ActInCol).Value = "Actual"
                XLWS.Cells(XLRow, ActOutCol).Value = "Actual"
                XLWS.Cells(XLRow, DueInCol).Value = "Due"
                XLWS.Cells(XLRow, DueOutCol).Value = "Due"
                XLWS.Cells(XLRow, PredictedCol).Value = "Predicted"
                XLWS.Cells(XLRow, NetCol).Value = "Net"
                XLRow += 1

                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).ColumnWidth = 12
                XLWS.Cells(XLRow, MonthCol).Value = "Month"
                XLWS.Cells(XLRow, ActInCol).Value = "Inwards"
                XLWS.Cells(XLRow, ActOutCol).Value = "Outwards"
                XLWS.Cells(XLRow, DueInCol).Value = "Inwards"
                XLWS.Cells(XLRow, DueOutCol).Value = "Outwards"
                XLWS.Cells(XLRow, PredictedCol).Value = "Outwards"
                XLWS.Cells(XLRow, NetCol).Value = "Amount"
                XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow - 1, MonthCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(xlEdgeBottom).LineStyle = xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False          ' so far used for type merge & composite
            End If


            ' The detail layout keeps the summary's amount columns and adds entry columns (type,
            ' date, invoice number, card name) with their own widths. Those entry columns get
            ' captions only on the second row, apart from "Entry" over "Type".
            If CPReportType = "CD" Then
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Cells(XLRow, TypeCol).ColumnWidth = 13
                XLWS.Cells(XLRow, DateCol).ColumnWidth = 11
                XLWS.Cells(XLRow, CardNameCol).ColumnWidth = 20
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).ColumnWidth = 12
                XLWS.Cells(XLRow, TypeCol).Value = "Entry"
                XLWS.Cells(XLRow, ActInCol).Value = "Actual"
                XLWS.Cells(XLRow, ActOutCol).Value = "Actual"
                XLWS.Cells(XLRow, DueInCol).Value = "Due"
                XLWS.Cells(XLRow, DueOutCol).Value = "Due"
                XLWS.Cells(XLRow, PredictedCol).Value = "Predicted"
                XLWS.Cells(XLRow, NetCol).Value = "Net"
                XLRow += 1

                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True          ' so far used for type merge & composite
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = xlRight
                XLWS.Range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).ColumnWidth = 12
                XLWS.Cells(XLRow, TypeCol).Value = "Type"
                XLWS.Cells(XLRow, DateCol).Value = "Date"
                XLWS.Cells(XLRow, RefCol).Value = "Invoice No"
                XLWS.Cells(XLRow, CardNameCol).Value = "Name"
                XLWS.Cells(XLRow, ActInCol).Value = "Inwards"
                XLWS.Cells(XLRow, ActOutCol).Value = "Outwards"
                XLWS.Cells(XLRow, DueInCol).Value = "Inwards"
                XLWS.Cells(XLRow, DueOutCol).Value = "Outwards"
                XLWS.Cells(XLRow, PredictedCol).Value = "Outwards"
                XLWS.Cells(XLRow, NetCol).Value = "Amount"
                XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow - 1, MonthCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(xlEdgeBottom).LineStyle = xlContinuous
                XLWS.Range(XLWS.Cells(XLRow, MonthCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False          ' so far used for type merge & composite
            End If
        End If

        ' Panes freeze above and left of the selected cell. Column A freezes no columns, and every
        ' row above XLRow stays on screen. For example, if XLRow is 6, the selection is "A6" and
        ' rows 1 to 5 stay visible. When printing was cancelled, XLRow was not advanced past any
        ' captions here, so the freeze falls at the row left by ReportHeading.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        ' FreezePanes acts on the active window's current selection, which is why the cell is
        ' selected first.
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub

End Module
