' Builds the page heading and the column-title rows of the salesperson sales report in an Excel
' worksheet, as part of the ReportSPSales module. DoNewPage picks the heading text and a
' two-letter merge pair from RptNo and the option flags. It then uses SomethingPrinted, NeedHdg
' and NewPageFlag to decide whether a heading is needed and whether to add page breaks, and calls
' ReportHeading. Unless printing was cancelled or HopOutOfNewPage is set, it writes one to three
' bold title rows for the customer, summary, or item/units layout at XLRow, advancing XLRow and
' TotLines. It ends by recording the first heading position once and freezing panes below the
' titles.
Imports Microsoft.Office.Interop
Imports System.Math
Imports Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts

Partial Module ReportSPSales

    ''' <summary>
    ''' Works entirely on module-level state shared with the rest of ReportSPSales, so RptNo, the
    ''' column-letter variables, the option flags, XLWS and XLRow must all be set before it is
    ''' called.
    ''' </summary>
    Private Sub DoNewPage()

        ' TotLines counts lines written for this page; it restarts at zero here and is passed on
        ' to ReportHeading.
        TotLines = 0

        ' Heading text is set by successive If statements, so a later match wins. When the
        ' uppercased first eight characters of ReportCompany are "SPORTS T", the customer or
        ' item/units title is replaced. The ITSSPS test comes after that check, so the summary
        ' title survives it.
        If RptNo = "ITSSPC" Then HdgText = "SalesPerson Sales (Customer)"
        ' For ITSSPD and ITSSPU, UnitsRpt alone chooses between the units title and the item
        ' title.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then If UnitsRpt Then HdgText = "SalesPerson Sales (Units)" Else HdgText = "SalesPerson Sales (Item)"
        If UCase(Left(ReportCompany, 8)) = "SPORTS T" Then HdgText = "Ticket Reconciliation Report"
        If RptNo = "ITSSPS" Then HdgText = "SalesPerson Sales (Summary)"

        ' MergeCols is a two-letter column pair handed to ReportHeading, and later assignments
        ' override earlier ones. For ITSSPC with both IncludeInvNo and IncludeMthCols set, the
        ' result is "DF", not "CE".
        If RptNo = "ITSSPC" Then
            MergeCols = "BD"
            If IncludeInvNo Then MergeCols = "CE"
            If IncludeMthCols Then MergeCols = "DF"
        End If

        If RptNo = "ITSSPD" Then
            MergeCols = "CE"
            If IncludeMthCols Then MergeCols = "EG"
        End If

        If RptNo = "ITSSPS" Then
            MergeCols = "CE"
            ' With month columns the pair depends on the summary layout: "DF" for the "I" format,
            ' "EG" for any other.
            If IncludeMthCols Then
                If SummaryFormat = "I" Then MergeCols = "DF" Else MergeCols = "EG"
            Else
                ' Without month columns the summary sheet gets a vertical page break before column
                ' H on the current row and is scaled to one page wide. Zoom must be False for the
                ' FitToPages settings to take effect in Excel.
                XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, "H"))
                XLWS.PageSetup.Zoom = False
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
            End If
        End If

        If RptNo = "ITSSPU" Then MergeCols = "BB"

        ' Once output exists but NeedHdg is zero (False), NewPage is cleared and the method
        ' returns without touching the sheet. When NewPageFlag is set, page breaks are added and a
        ' heading is forced. With nothing printed yet, or with NeedHdg set and NewPageFlag clear,
        ' control falls through to ReportHeading without new breaks.
        If SomethingPrinted = 0 Then
        ElseIf NeedHdg = 0 Then
            NewPage = False
            Exit Sub
        ElseIf NewPageFlag Then
            ' Breaks are placed at the current row: a vertical break before column I (N = 9) and a
            ' horizontal break above XLRow, taken from the cell in column 14. The new heading
            ' therefore starts a fresh printed page.
            N = 9
            XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, N))
            XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
            ' NeedHdg is forced True before ReportHeading runs, so the heading is written on this
            ' new page whatever state the flag was left in.
            NeedHdg = True
            PageNbr = 0
        End If

        ' ReportHeading gets the title, tab settings and merge pair together with the row counters
        ' and print-dialog flags. PrtCancelled and HopOutOfNewPage are read right after it to
        ' decide whether column titles follow.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        ' When printing was cancelled, no column titles are written; only the first-row
        ' bookkeeping and freeze panes at the end still run. HopOutOfNewPage skips the titles for
        ' this one call and is cleared, so the next page gets them again.
        If PrtCancelled Then
        ElseIf HopOutOfNewPage Then
            HopOutOfNewPage = False
        Else

            ' On the first output to an Excel file, the column cursor returns to 1. A vertical
            ' page break is also added at row 52, column 14 (N), and the sheet is again fitted to
            ' one page wide.
            If Not SomethingPrinted Then
                If ExcelFile Then
                    XLCol = 1
                    XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
                    XLWS.PageSetup.Zoom = False
                    XLWS.PageSetup.FitToPagesTall = False
                    XLWS.PageSetup.FitToPagesWide = 1
                End If
            End If

            If RptNo = "ITSSPC" Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                ' The month name and "Year to Date" captions go over the cost columns when cost
                ' columns are shown, otherwise over the sales columns. For example, with
                ' NoCostCols set, Months(LstMthPd) lands in MthSalesCol and "Year to Date" in
                ' SalesCol.
                If IncludeMthCols Then
                    If Not NoCostCols Then
                        sX1 = MthCostCol
                        sX2 = CostCol
                    Else
                        sX1 = MthSalesCol
                        sX2 = SalesCol
                    End If
                    XLWS.Columns(MthPCentCol & ":" & MthPCentCol).ColumnWidth = 7
                    XLWS.Columns(MthPCentCol & ":" & MthPCentCol).NumberFormat = "#,##0%"
                    XLWS.Cells(XLRow, sX1).Value = Months(LstMthPd)
                    XLWS.Cells(XLRow, sX2).Value = "Year to Date"
                    XLWS.Range(XLWS.Cells(XLRow, sX1), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLRow += 1
                End If
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                XLWS.Columns("A:A").ColumnWidth = 25
                ' With MergeSalesPersons, both a salesperson column and a name column are titled,
                ' and numbers right-align from column C. Otherwise a single name column, titled
                ' Customer for ReportFormat "D" and Salesperson otherwise, right-aligns from
                ' column B.
                If MergeSalesPersons Then
                    XLWS.Cells(XLRow, SPNameCol).Value = "Salesperson"
                    If ReportFormat = "D" Then sX = "Customer" Else sX = "Salesperson"
                    XLWS.Cells(XLRow, CustNameCol).Value = sX
                    ' Number formats are set on whole columns, so every data row written later
                    ' inherits the currency format without per-cell formatting.
                    XLWS.Columns(SalesCol & ":" & ProfitCol).NumberFormat = "$###,###,##0.00"
                    If PrintFreight Then XLWS.Columns(FreightCol & ":" & FreightCol).NumberFormat = "$###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                Else
                    XLWS.Columns("A:A").ColumnWidth = 25
                    If ReportFormat = "D" Then sX = "Customer" Else sX = "Salesperson"
                    XLWS.Cells(XLRow, SPNameCol).Value = sX
                    XLWS.Columns(SalesCol & ":" & ProfitCol).NumberFormat = "$###,###,##0.00"
                    If PrintFreight Then XLWS.Columns(FreightCol & ":" & FreightCol).NumberFormat = "$###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                End If
                XLWS.Columns(PCentCol & ":" & PCentCol).ColumnWidth = 7
                ' Invoice number and date titles only appear for detail listings (not TotalsOnly)
                ' that include invoice numbers; the Status column further down uses the same
                ' condition.
                If Not TotalsOnly Then
                    If IncludeInvNo Then
                        XLWS.Columns(InvNoCol & ":" & InvDateCol).ColumnWidth = 10
                        XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
                        XLWS.Cells(XLRow, InvDateCol).Value = "Date"
                    End If
                End If
                ' sX now becomes the amount title: "Orders" when sInvoiceStatus is "OR", otherwise
                ' "Sales". It labels both the monthly and the year-to-date sales columns.
                If sInvoiceStatus = "OR" Then sX = "Orders" Else sX = "Sales"
                ' The monthly block mirrors the yearly one: an optional Budget, then Sales, then
                ' cost, margin amount and margin percent unless NoCostCols is set.
                If IncludeMthCols Then
                    If IncludeBgtCols Then
                        XLWS.Columns(MthBgtCol & ":" & MthBgtCol).ColumnWidth = 10
                        XLWS.Cells(XLRow, MthBgtCol).Value = "Budget"
                        XLWS.Columns(MthBgtCol & ":" & MthBgtCol).NumberFormat = "$###,###,##0.00"
                    End If
                    XLWS.Columns(MthSalesCol & ":" & MthSalesCol).ColumnWidth = 12
                    XLWS.Cells(XLRow, MthSalesCol).Value = sX
                    XLWS.Columns(MthSalesCol & ":" & MthProfitCol).NumberFormat = "$###,###,##0.00"
                    If Not NoCostCols Then
                        XLWS.Columns(MthCostCol & ":" & MthProfitCol).ColumnWidth = 12
                        XLWS.Columns(MthPCentCol & ":" & MthPCentCol).ColumnWidth = 8
                        XLWS.Cells(XLRow, MthCostCol).Value = "Cost of Sales"
                        XLWS.Cells(XLRow, MthProfitCol).Value = "Margin $"
                        XLWS.Cells(XLRow, MthPCentCol).Value = "Margin %"
                    End If
                    If PrintFreight Then XLWS.Cells(XLRow, MthFreightCol).Value = "Freight"
                End If
                If IncludeBgtCols Then
                    XLWS.Columns(YtdBgtCol & ":" & YtdBgtCol).ColumnWidth = 10
                    XLWS.Cells(XLRow, YtdBgtCol).Value = "Budget"
                    XLWS.Columns(YtdBgtCol & ":" & YtdBgtCol).NumberFormat = "$###,###,##0.00"
                End If
                XLWS.Columns(SalesCol & ":" & SalesCol).ColumnWidth = 12
                XLWS.Cells(XLRow, SalesCol).Value = sX
                If Not NoCostCols Then
                    XLWS.Columns(CostCol & ":" & ProfitCol).ColumnWidth = 12
                    XLWS.Columns(PCentCol & ":" & PCentCol).ColumnWidth = 8
                    XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales"
                    XLWS.Cells(XLRow, ProfitCol).Value = "Margin $"
                    XLWS.Cells(XLRow, PCentCol).Value = "Margin %"
                    XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = PercentFormat
                End If
                ' The freight title needs PrintFreight. The customer order number title needs both
                ' IncludeInvNo and IncludeCustPurchaseOrder, and it is left-aligned, unlike the
                ' amount titles.
                If RptNo = "ITSSPC" And PrintFreight Then
                    XLWS.Cells(XLRow, FreightCol).ColumnWidth = 12
                    XLWS.Cells(XLRow, FreightCol).Value = "Freight"
                End If
                If RptNo = "ITSSPC" And IncludeInvNo And IncludeCustPurchaseOrder Then
                    XLWS.Cells(XLRow, PurchOrderCol).ColumnWidth = 12
                    XLWS.Cells(XLRow, PurchOrderCol).HorizontalAlignment = Excel.Constants.xlLeft
                    XLWS.Cells(XLRow, PurchOrderCol).Value = "Order No."
                End If
                If Not TotalsOnly And IncludeInvNo Then
                    XLWS.Columns(StatusCol & ":" & StatusCol).ColumnWidth = 10
                    XLWS.Cells(XLRow, StatusCol).Value = "Status"
                End If
                ' The title row is finished: move down, count the line, and unbold the row below
                ' so data written there is not bold.
                XLRow += 1
                TotLines = TotLines + 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            End If

            ' The summary report has two layouts chosen by SummaryFormat. "M" shows sales, cost,
            ' margin, units and average cost per salesperson. "I" shows sales with open and closed
            ' invoices, orders and the balance owing.
            If RptNo = "ITSSPS" Then
                XLWS.Columns("A:A").ColumnWidth = 30
                XLWS.Columns("B:" & sLastCol).ColumnWidth = 12
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                ' In the "M" layout, the caption row works as in the customer report but, unlike
                ' it, is counted in TotLines.
                If SummaryFormat = "M" Then
                    If IncludeMthCols Then
                        If Not NoCostCols Then
                            sX1 = MthCostCol
                            sX2 = CostCol
                        Else
                            sX1 = MthSalesCol
                            sX2 = SalesCol
                        End If
                        XLWS.Cells(XLRow, sX1).Value = Months(LstMthPd)
                        XLWS.Cells(XLRow, sX2).Value = "Year to Date"
                        XLRow += 1
                        TotLines = TotLines + 1
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                    XLWS.Cells(XLRow, SPNameCol).Value = "Salesperson"
                    If IncludeMthCols Then
                        ' The right-alignment range runs from the first monthly column to the
                        ' yearly AvCostCol, so it covers both blocks of the title row.
                        XLWS.Range(XLWS.Cells(XLRow, MthSalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, MthSalesCol).Value = "Sales"
                        XLWS.Cells(XLRow, MthCostCol).Value = "Cost of Sales"
                        XLWS.Cells(XLRow, MthProfitCol).Value = "Margin $"
                        XLWS.Cells(XLRow, MthPCentCol).Value = "Margin %"
                        XLWS.Cells(XLRow, MthUnitsSoldCol).Value = "Units"
                        XLWS.Cells(XLRow, MthAvCostCol).Value = "Av. Cost"
                        XLWS.Columns(MthSalesCol & ":" & MthAvCostCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Columns(MthPCentCol & ":" & MthPCentCol).NumberFormat = "#,##0%"
                        If IncludeBgtCols Then
                            XLWS.Cells(XLRow, MthBgtCol).Value = "Budget"
                            XLWS.Columns(MthBgtCol & ":" & MthBgtCol).NumberFormat = "$###,###,##0.00"
                        End If
                        XLWS.Columns(MthUnitsSoldCol & ":" & MthUnitsSoldCol).NumberFormat = "###,###,##0.00"
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, SalesCol).Value = "Sales"
                    XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales"
                    XLWS.Cells(XLRow, ProfitCol).Value = "Margin $"
                    XLWS.Cells(XLRow, PCentCol).Value = "Margin %"
                    XLWS.Cells(XLRow, UnitsSoldCol).Value = "Units"
                    XLWS.Cells(XLRow, AvCostCol).Value = "Av. Cost"
                    XLWS.Columns(SalesCol & ":" & AvCostCol).NumberFormat = "$###,###,##0.00"
                    XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = "#,##0%"
                    If IncludeBgtCols Then
                        XLWS.Cells(XLRow, YtdBgtCol).Value = "Budget"
                        XLWS.Columns(YtdBgtCol & ":" & YtdBgtCol).NumberFormat = "$###,###,##0.00"
                    End If
                    XLWS.Columns(UnitsSoldCol & ":" & UnitsSoldCol).NumberFormat = "###,###,##0.00"
                    XLRow += 1
                    TotLines = TotLines + 1
                    ' The row below the titles is right-aligned across the amount columns before
                    ' any data is written to it.
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                End If
                ' The "I" layout stacks up to three title rows: month and year captions (only with
                ' month columns), then Open/Closed/Balance, then
                ' Sales/Invoices/Invoices/Orders/Owing. Read downwards, the titles give "Open
                ' Invoices", "Closed Invoices" and "Balance Owing".
                If SummaryFormat = "I" Then
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
                    If IncludeMthCols Then
                        XLWS.Range(XLWS.Cells(XLRow, MthSalesCol), XLWS.Cells(XLRow, OrdersCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, MthOpenCol).Font.Bold = True
                        XLWS.Cells(XLRow, MthClosedCol).Font.Bold = True
                        ' J and K reduce to the character code of each column letter, because 64 +
                        ' (code − 65) + 1 = code. For example, MthOpenCol "D" gives 68, which is
                        ' "D" again, and with MthClosedCol "E" MergeCols becomes "DE". Only the
                        ' first character of each column name is used.
                        J = 64 + (Asc(MthOpenCol) - 65) + 1
                        K = 64 + (Asc(MthClosedCol) - 65) + 1
                        MergeCols = Chr(J) & Chr(K)
                        ' MergeCols is overwritten here after ReportHeading has already used it;
                        ' the top of the next call recomputes it. The month name is then written
                        ' into the left cell of the pair.
                        MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                        XLWS.Cells(XLRow, MthOpenCol).Value = Months(LstMthPd)
                        XLWS.Cells(XLRow, OpenCol).Font.Bold = True
                        XLWS.Cells(XLRow, ClosedCol).Font.Bold = True
                        ' The same letter-pair step is repeated for the yearly open and closed
                        ' columns, which get the "Year to Date" caption.
                        J = 64 + (Asc(OpenCol) - 65) + 1
                        K = 64 + (Asc(ClosedCol) - 65) + 1
                        MergeCols = Chr(J) & Chr(K)
                        MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                        XLWS.Cells(XLRow, OpenCol).Value = "Year to Date"
                        XLRow += 1
                        TotLines = TotLines + 1
                        ' On the next row, the open and closed cells are set non-bold before their
                        ' Open and Closed subtitles are written.
                        XLWS.Cells(XLRow, MthOpenCol).Font.Bold = False
                        XLWS.Cells(XLRow, MthClosedCol).Font.Bold = False
                        XLWS.Cells(XLRow, OpenCol).Font.Bold = False
                        XLWS.Cells(XLRow, ClosedCol).Font.Bold = False
                        XLWS.Range(XLWS.Cells(XLRow, MthSalesCol), XLWS.Cells(XLRow, OrdersCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, MthOpenCol).Value = "Open"
                        XLWS.Cells(XLRow, MthClosedCol).Value = "Closed"
                    End If
                    XLWS.Range(XLWS.Cells(XLRow, OpenCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Cells(XLRow, OpenCol).Value = "Open"
                    XLWS.Cells(XLRow, ClosedCol).Value = "Closed"
                    XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
                    XLRow += 1
                    TotLines = TotLines + 1
                    ' Third title row: bold salesperson and amount titles, with GapCol set to
                    ' width 5 between the monthly and yearly titles.
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                    XLWS.Cells(XLRow, SPNameCol).Value = "Salesperson"
                    If IncludeMthCols Then
                        XLWS.Range(XLWS.Cells(XLRow, MthSalesCol), XLWS.Cells(XLRow, BalanceCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Columns(MthSalesCol & ":" & MthOrdersCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Columns(GapCol & ":" & GapCol).ColumnWidth = 5
                        XLWS.Cells(XLRow, MthSalesCol).Value = "Sales"
                        XLWS.Cells(XLRow, MthOpenCol).Value = "Invoices"
                        XLWS.Cells(XLRow, MthClosedCol).Value = "Invoices"
                        XLWS.Cells(XLRow, MthOrdersCol).Value = "Orders"
                    End If
                    XLWS.Cells(XLRow, SalesCol).Value = "Sales"
                    XLWS.Cells(XLRow, OpenCol).Value = "Invoices"
                    XLWS.Cells(XLRow, ClosedCol).Value = "Invoices"
                    XLWS.Cells(XLRow, OrdersCol).Value = "Orders"
                    XLWS.Cells(XLRow, BalanceCol).Value = "Owing"
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                    ' The currency format covers every yearly column from SalesCol through
                    ' BalanceCol, including the invoice, order and balance columns.
                    XLWS.Columns(SalesCol & ":" & BalanceCol).NumberFormat = "$###,###,##0.00"
                    XLRow += 1
                    TotLines = TotLines + 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
                End If
            End If

            If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                If IncludeMthCols Then
                    ' With UnitsOnly, the month and year captions sit over the units columns
                    ' rather than over the cost or sales columns.
                    If UnitsOnly Then
                        sX1 = MthUnitsSoldCol
                        sX2 = UnitsSoldCol
                    Else
                        If Not NoCostCols Then
                            sX1 = MthCostCol
                            sX2 = CostCol
                        Else
                            sX1 = MthSalesCol
                            sX2 = SalesCol
                        End If
                    End If
                    XLWS.Cells(XLRow, sX1).Value = Months(LstMthPd)
                    XLWS.Cells(XLRow, sX2).Value = "Year to Date"
                    XLRow += 1
                    TotLines = TotLines + 1
                End If
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                ' SortbyCustomer is tested first, so it wins if several sort flags are set. Item
                ' and margin sorts add a Customer column unless ExcludeCustomers is set.
                If SortbyCustomer Then
                    XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemNameCol)).HorizontalAlignment = Excel.Constants.xlLeft
                    XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 15
                    XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
                    XLWS.Cells(XLRow, ItemNameCol).Value = "Description"
                    XLWS.Columns("D:I").ColumnWidth = 12
                ElseIf SortbyItem Or SortByMargin Then
                    If Not ExcludeCustomers Then
                        XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 25
                        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, CustNameCol)).HorizontalAlignment = Excel.Constants.xlLeft
                        XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
                    End If
                    XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 15
                    XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
                    XLWS.Cells(XLRow, ItemNameCol).Value = "Description"
                    XLWS.Columns("D:I").ColumnWidth = 12
                End If
                ' With invoice numbers, the row gets Date and Invoice titles and, unless
                ' UnitsOnly, a single Sales title. Monthly amount titles are written only on the
                ' path without invoice numbers.
                If IncludeInvNo Then
                    XLWS.Columns(InvDateCol & ":" & InvNoCol).ColumnWidth = 10
                    XLWS.Cells(XLRow, InvDateCol).Value = "Date"
                    XLWS.Cells(XLRow, InvNoCol).Value = "Invoice"
                    If Not UnitsOnly Then
                        XLWS.Cells(XLRow, SalesCol).Value = "Sales"
                        XLWS.Columns(SalesCol & ":" & SalesCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, SalesCol)).HorizontalAlignment = Excel.Constants.xlRight
                    End If
                Else
                    If Not UnitsOnly Then
                        ' Without cost columns, the monthly average column is titled "Av. Price"
                        ' instead of "Av. Cost", and no cost or margin titles are written.
                        If IncludeMthCols Then
                            XLWS.Range(XLWS.Cells(XLRow, MthSalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                            XLWS.Columns(MthSalesCol & ":" & AvCostCol).ColumnWidth = 11
                            XLWS.Cells(XLRow, MthSalesCol).Value = "Sales"
                            XLWS.Columns(MthSalesCol & ":" & MthSalesCol).NumberFormat = "$###,###,##0.00"
                            If Not NoCostCols Then
                                XLWS.Cells(XLRow, MthCostCol).Value = "Cost of Sales"
                                XLWS.Cells(XLRow, MthProfitCol).Value = "Margin $"
                                XLWS.Cells(XLRow, MthPCentCol).Value = "Margin %"
                                XLWS.Cells(XLRow, MthUnitsSoldCol).Value = "Units"
                                XLWS.Cells(XLRow, MthAvCostCol).Value = "Av. Cost"
                                XLWS.Columns(MthCostCol & ":" & MthProfitCol).NumberFormat = "$###,###,##0.00"
                                XLWS.Columns(MthPCentCol & ":" & MthPCentCol).NumberFormat = "#,##0%"
                                XLWS.Columns(MthAvCostCol & ":" & MthAvCostCol).NumberFormat = "$###,###,##0.00"
                            Else
                                XLWS.Cells(XLRow, MthUnitsSoldCol).Value = "Units"
                                XLWS.Cells(XLRow, MthAvCostCol).Value = "Av. Price"
                                XLWS.Columns(MthAvCostCol & ":" & MthAvCostCol).NumberFormat = "$###,###,##0.00"
                            End If
                        End If
                        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Columns(SalesCol & ":" & AvCostCol).ColumnWidth = 11
                        XLWS.Cells(XLRow, SalesCol).Value = "Sales"
                        XLWS.Columns(SalesCol & ":" & AvCostCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = "#,##0%"
                    Else
                        ' In units-only mode only the monthly Units title is written here; the
                        ' yearly Units title is set in the block below.
                        If UnitsOnly And IncludeMthCols Then XLWS.Cells(XLRow, MthUnitsSoldCol).Value = "Units"
                    End If
                End If
                ' With cost columns, the yearly cost, margin and units titles are written, plus
                ' "Av. Cost" unless UnitsOnly. Without them, Units and "Av. Price" titles take
                ' their place, and the job column is titled from SingleJobDefinition only on that
                ' path.
                If Not NoCostCols Then
                    XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales"
                    XLWS.Cells(XLRow, ProfitCol).Value = "Margin $"
                    XLWS.Cells(XLRow, PCentCol).Value = "Margin %"
                    XLWS.Cells(XLRow, UnitsSoldCol).Value = "Units"
                    XLWS.Columns(CostCol & ":" & ProfitCol).NumberFormat = "$###,###,##0.00"
                    XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = "#,##0%"
                    XLWS.Columns(UnitsSoldCol & ":" & UnitsSoldCol).NumberFormat = "###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, UnitsSoldCol)).HorizontalAlignment = Excel.Constants.xlRight
                    If Not UnitsOnly Then
                        XLWS.Cells(XLRow, AvCostCol).Value = "Av. Cost"
                        XLWS.Columns(AvCostCol & ":" & AvCostCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, AvCostCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                    End If
                Else
                    If IncludeMthCols Then
                        XLWS.Cells(XLRow, MthUnitsSoldCol).Value = "Units"
                        XLWS.Columns(MthUnitsSoldCol & ":" & MthUnitsSoldCol).NumberFormat = "###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, MthUnitsSoldCol), XLWS.Cells(XLRow, MthUnitsSoldCol)).HorizontalAlignment = Excel.Constants.xlRight
                        If Not UnitsOnly Then
                            XLWS.Cells(XLRow, MthAvCostCol).Value = "Av. Price"
                            XLWS.Columns(MthAvCostCol & ":" & MthAvCostCol).NumberFormat = "$###,###,##0.00"
                            XLWS.Range(XLWS.Cells(XLRow, MthAvCostCol), XLWS.Cells(XLRow, MthAvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                        End If
                    End If
                    XLWS.Cells(XLRow, UnitsSoldCol).Value = "Units"
                    XLWS.Columns(UnitsSoldCol & ":" & UnitsSoldCol).NumberFormat = "###,###,##0.00"
                    XLWS.Range(XLWS.Cells(XLRow, UnitsSoldCol), XLWS.Cells(XLRow, UnitsSoldCol)).HorizontalAlignment = Excel.Constants.xlRight
                    If Not UnitsOnly Then
                        XLWS.Cells(XLRow, AvCostCol).Value = "Av. Price"
                        XLWS.Columns(AvCostCol & ":" & AvCostCol).NumberFormat = "$###,###,##0.00"
                        XLWS.Range(XLWS.Cells(XLRow, AvCostCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = Excel.Constants.xlRight
                    End If
                    If IncludeJobCol Then
                        XLWS.Cells(XLRow, JobCol).Value = SingleJobDefinition
                    End If
                End If
                ' Moves past the title row and unbolds the row below, which receives the first
                ' data.
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            End If

            ' A continuous bottom border is drawn under the last title row, XLRow − 1, from column
            ' A to sLastCol. For example, with titles on row 5, XLRow is 6 and the line goes under
            ' row 5.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        End If

        ' sFirstRow and sFirstRowChart are only set while still empty, so each keeps the last
        ' title row of the first heading written (XLRow − 1), stored as text.
        If sFirstRow = "" Then sFirstRow = XLRow - 1
        If sFirstRowChart = "" Then sFirstRowChart = XLRow - 1

        ' Selecting column A of the first row below the titles before setting FreezePanes makes
        ' Excel freeze every row above it and no columns, so the headings stay visible while
        ' scrolling. This also runs when printing was cancelled, but not on the early return.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub

End Module
