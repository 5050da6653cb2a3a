' Lays out a new page of a sales report in an Excel worksheet through Interop. DoNewPage builds
' the heading text from the sort, salesperson and units/value flags, and sets page breaks and
' fit-to-width. It calls ReportHeading, then writes a two-row column heading whose words stack
' into labels such as "Total Sales", "Monthly Average" and "Months Cover". It then freezes panes
' above the first data row. Module-level state is shared with the rest of ReportCSDMN: XLWS,
' XLRow, XLCol, NeedHdg, NewPage and PageNbr are read and advanced here.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Sale
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.ReportBase
Partial Module ReportCSDMN

    ''' <summary>
    ''' Both heading rows must advance XLCol through the same sequence of optional columns, or the
    ''' stacked two-word labels fall out of line.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0 : HdgText = "" : sX = ""
        ' For this one user name the heading names the current customer or item rather than the
        ' sort order.
        If sThisUser = "Corvex" Then
            If SortbyCustomer = True Then sX = "Sales to " & sCustName
            If SortbyItem = True Then sX = "Sales of " & sCrtItemHandle
        Else
            ' For SSPMTH, a salesperson index of zero is titled as unallocated when pages break
            ' per salesperson.
            If RptNo = "SSPMTH" Then
                sX = "Salesperson Sales "
                If NewPageFlag <> 0 Then
                    If SalesPersonSub = 0 Then
                        sX = "Sales by Unallocated Salespersons"
                    Else : sX = "Sales by " & EmplName(SalesPersonSub)
                    End If
                End If
            Else
                If SortbyCustomer = True Then sX = "Sales by Customer"
                If SortbyItem = True Then sX = "Sales by Item"
            End If
        End If
        ' The flags are tested independently, so more than one suffix is appended if more than one
        ' is set.
        If UnitsOnly <> 0 Then sX = sX + " (Units)"
        If ValueOnly <> 0 Then sX = sX + " (Value)"
        If PrintBoth <> 0 Then sX = sX + " (Units and Value)"
        HdgText = HdgText + sX
        ' MergeCols is passed to ReportHeading and differs because a detail report has twelve
        ' extra month columns.
        If DetailReport Then MergeCols = "FH" Else MergeCols = "BD"
        If SomethingPrinted <> 0 Then
            ' Once output exists, a call with no heading pending only clears NewPage and returns,
            ' so no heading rows are written.
            If NeedHdg = 0 Then NewPage = 0 : Exit Sub
            If NewPageFlag <> 0 Then
                ' The horizontal break is placed at the current row, so the new heading starts the
                ' next printed page. PageNbr restarts at zero.
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = -1 : PageNbr = 0
            End If
        Else
            ' On the first page earlier breaks are cleared and the sheet is scaled to one page
            ' wide with unlimited height.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 18))
            XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        End If
        ' ReportHeading receives XLRow, TotLines and PrtCancelled; the code below relies on XLRow
        ' pointing at the row after that heading.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled = 0 Then
            If RptNo = "CSDMI" Then
                If SummariseGroups <> 0 Then
                    XLWS.Columns("A:A").ColumnWidth = 20
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1000, "A")).HorizontalAlignment = XlHAlign.xlHAlignLeft
                Else
                    XLWS.Columns("A:A").ColumnWidth = 12
                    XLWS.Columns("B:B").ColumnWidth = 25
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1000, "B")).HorizontalAlignment = XlHAlign.xlHAlignLeft
                End If
                ' The alignment covers a thousand rows down for the text columns but only the
                ' heading row for the numeric ones.
                XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
            Else
                XLWS.Columns("A:A").ColumnWidth = 25
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1000, "A")).HorizontalAlignment = XlHAlign.xlHAlignLeft
                XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
            End If
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            If RptNo = "CSDMI" Then
                If SummariseGroups <> 0 Then
                    ' Both branches give 2, so columns A and B are reserved for CSDMI whether a
                    ' group name or item number and name follow.
                    XLCol = 2
                Else : XLCol = 2
                End If
            Else : XLCol = 1
            End If
            If PrintTotalLeft <> 0 Then XLWS.Cells(XLRow, TotalCol).Value = "Total" : XLCol = XLCol + 1
            If DetailReport Then
                ' Months come from characters 5 and 6 of sFromYMD. With 07, iMth starts at 6, so
                ' the loop labels July first and June twelfth. With 01, iMth becomes 12 and wraps
                ' to January on the first step.
                iMth = Val(Mid(sFromYMD, 5, 2)) - 1
                If iMth = 0 Then iMth = 12
                ' The first row only moves XLCol past the month columns so that later top-row
                ' words match the second row.
                For I = 1 To 12
                    iMth = iMth + 1
                    If iMth = 13 Then iMth = 1
                    XLCol = XLCol + 1
                Next I
            End If
            If SummaryReport Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Active"
            If Not PrintTotalLeft Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Total"
            XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Monthly"
            ' Together with the second row these give "Sale Average", "Available Stock", "Months
            ' Cover" and "Back Orders".
            If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Sale"
            If RptNo = "CSDMI" And (UnitsOnly Or PrintBoth) Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Available" : XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Months"
            If RptNo = "CSDMI" And IncludeSaleOrders Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Back"
            XLRow = XLRow + 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            If RptNo = "CSDMI" Then
                If SummariseGroups <> 0 Then
                    XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
                Else
                    XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
                End If
            Else
                XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
            End If
            If RptNo = "CSDMI" Then
                If SummariseGroups <> 0 Then
                    XLWS.Cells(XLRow, "A").Value = "Group Name" : XLCol = 2
                Else : XLWS.Cells(XLRow, "A").Value = "Item Number" : XLWS.Cells(XLRow, "B").Value = "Item Name" : XLCol = 2
                End If
            Else : XLWS.Cells(XLRow, "A").Value = "Customer" : XLCol = 1
            End If
            If PrintTotalLeft <> 0 Then XLWS.Cells(XLRow, TotalCol).Value = "Sales" : XLCol = XLCol + 1
            If DetailReport Then
                iMth = Val(Mid(sFromYMD, 5, 2)) - 1
                If iMth = 0 Then iMth = 12
                For I = 1 To 12
                    iMth = iMth + 1
                    If iMth = 13 Then iMth = 1
                    XLCol = XLCol + 1
                    ' Only months up to NbrMthsYtd get a name; the remaining month columns stay
                    ' blank but still take their column.
                    If I <= NbrMthsYtd Then XLWS.Cells(XLRow, XLCol).Value = Mths(iMth)
                Next I
            End If
            If SummaryReport Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Months"
            If Not PrintTotalLeft Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Sales"
            XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Average"
            If RptNo = "CSDMI" And (ValueOnly Or PrintBoth) And ExcludeCustomers Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Average"
            If RptNo = "CSDMI" And (UnitsOnly Or PrintBoth) Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Stock" : XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Cover" : XLWS.Cells(XLRow, XLCol).NumberFormat = "##0.0"
            If RptNo = "CSDMI" And IncludeSaleOrders Then XLCol = XLCol + 1 : XLWS.Cells(XLRow, XLCol).Value = "Orders"
            ' The bottom border under the second heading row separates the headings from the data.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLRow = XLRow + 1 : XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        End If
        ' Selecting column A of the first data row before freezing keeps both heading rows visible
        ' while scrolling. This step runs even when printing was cancelled.
        sX = "A" & XLRow : XLWS.Range(sX, sX).Select() : XLAPP.ActiveWindow.FreezePanes = True
    End Sub
End Module
