' Writes the bold, bottom-bordered heading row of an Excel worksheet for the INVPS and INVPD
' reports, and only when ExcelFile is nonzero. Heading text goes on the current row XLRow, in
' column letters held in shared module variables such as DateCol, AmountCol and GSTCol. Those
' letters, XLWS and sRightCol must all be set before the call. Shared flags for sorting, GST,
' supplier, job, extra date and description decide which headings appear. XLRow then moves below
' the headings for the rows written next: one row for INVPS and two for INVPD.
Imports Excel = Microsoft.Office.Interop.Excel


Partial Module ReportINVPS

#Region " TextHeadings "
    Private Sub TextHeadings()

        If RptNo = "INVPS" Then
            If ExcelFile <> 0 Then
                ' Supplier-totals layout: only a supplier name and amount columns get headings.
                ' Both conditions must hold, or the detailed layout below is used.
                If SortBySupplier = True And SupplierTotalsOnly <> 0 Then
                    XLWS.Cells(XLRow, "A").Value = "Supplier"
                    XLWS.Columns("A:A").ColumnWidth = 30
                    XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                    XLWS.Columns(AmountCol & ":" & AmountCol).ColumnWidth = 11
                    XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                    ' sX records the rightmost heading written in this layout: AmountCol, or
                    ' TotalCol when the GST and Total columns are added.
                    sX = AmountCol
                    If IncludeGSTCol <> 0 Then
                        XLWS.Cells(XLRow, GSTCol).Value = "GST Amount"
                        XLWS.Columns(GSTCol & ":" & GSTCol).ColumnWidth = 11
                        XLWS.Cells(XLRow, GSTCol).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, TotalCol).Value = "Total"
                        XLWS.Columns(TotalCol & ":" & TotalCol).ColumnWidth = 11
                        XLWS.Cells(XLRow, TotalCol).HorizontalAlignment = Excel.Constants.xlRight
                        sX = TotalCol
                    End If
                Else
                    ' Every column from A to H first gets width 10, so the wider Supplier, GST and
                    ' Total widths set below override it.
                    XLWS.Columns("A:H").ColumnWidth = 10

                    ' The date heading follows the sort order. If both flags are true, due date
                    ' wins over promised date.
                    If SortbyDueDate = True Then
                        XLWS.Cells(XLRow, DateCol).Value = "Due Date"
                    ElseIf SortbyPrmDate = True Then
                        XLWS.Cells(XLRow, DateCol).Value = "Promised Date"
                    Else
                        XLWS.Cells(XLRow, DateCol).Value = "Date"
                    End If

                    ' All of column A is formatted as day/month/year dates, whatever letter
                    ' DateCol holds. The @ section shows text cells as typed.
                    XLWS.Columns("A:A").NumberFormat = "dd/mm/yyyy;@"
                    XLWS.Cells(XLRow, DateCol).HorizontalAlignment = Excel.Constants.xlLeft
                    XLWS.Cells(XLRow, IDNoCol).Value = "ID No"

                    ' The Status heading is left out only when InvStatusFlag is "OR" or "Q". Any
                    ' other value, including empty, writes it.
                    If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then
                        XLWS.Cells(XLRow, StatusCol).Value = "Status"
                    End If
                    If PrintSupplierFlag <> 0 Then
                        XLWS.Cells(XLRow, SupplNameCol).Value = "Supplier"
                        XLWS.Columns(SupplNameCol & ":" & SupplNameCol).ColumnWidth = 25
                    End If
                    XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                    XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                    If IncludeGSTCol <> 0 Then
                        XLWS.Cells(XLRow, GSTCol).Value = "GST Amount"
                        XLWS.Columns(GSTCol & ":" & GSTCol).ColumnWidth = 11
                        XLWS.Cells(XLRow, GSTCol).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, TotalCol).Value = "Total"
                        XLWS.Columns(TotalCol & ":" & TotalCol).ColumnWidth = 11
                        XLWS.Cells(XLRow, TotalCol).HorizontalAlignment = Excel.Constants.xlRight
                    End If
                    If IncludeSupplInv <> 0 Then
                        XLWS.Cells(XLRow, SupplInvCol).Value = "Suppliers Inv"
                    End If
                    If IncludeJobNbr <> 0 Then
                        XLWS.Cells(XLRow, JobCol).Value = "Job"
                    End If
                    ' IncludeDateCol picks one heading for the shared DatePaidCol: "DP", "DD" or
                    ' "PD". Any other value leaves that cell blank.
                    If IncludeDateCol = "DP" Then
                        XLWS.Cells(XLRow, DatePaidCol).Value = "Date Paid"
                    End If
                    If IncludeDateCol = "DD" Then
                        XLWS.Cells(XLRow, DatePaidCol).Value = "Due Date"
                    End If
                    If IncludeDateCol = "PD" Then
                        XLWS.Cells(XLRow, DatePaidCol).Value = "Promised Date"
                    End If
                    If IncludeDescr = True Then
                        XLWS.Cells(XLRow, DescrCol).Value = "Description"
                    End If
                End If
                ' Bold and the bottom border span column A through sRightCol. Any heading written
                ' to the right of sRightCol stays unstyled.
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                ' Whole columns are formatted, so data rows written later inherit two decimals
                ' with thousands separators. For example, 1234.5 shows as 1,234.50.
                XLWS.Columns(AmountCol).NumberFormat = "#,###,##0.00"
                If IncludeGSTCol <> 0 Then
                    XLWS.Columns(GSTCol).NumberFormat = "#,###,##0.00"
                    XLWS.Columns(TotalCol).NumberFormat = "#,###,##0.00"
                End If
                ' XLRow moves to the first data row, and bold is cleared there so data does not
                ' pick up the heading style.
                XLRow += 1
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            End If
        End If

        ' RptNo can match only one of the two report codes, so at most one block runs per call.
        If RptNo = "INVPD" Then
            If ExcelFile <> 0 Then
                XLWS.Columns("A:H").ColumnWidth = 10
                If SortbyDueDate = True Then
                    XLWS.Cells(XLRow, DateCol).Value = "Due Date"
                ElseIf SortbyPrmDate = True Then
                    XLWS.Cells(XLRow, DateCol).Value = "Promised Date"
                Else
                    XLWS.Cells(XLRow, DateCol).Value = "Date"
                End If
                XLWS.Columns("A:A").NumberFormat = "dd/mm/yyyy;@"
                ' In INVPD the date heading is right-aligned, unlike the left alignment in INVPS.
                XLWS.Cells(XLRow, DateCol).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Cells(XLRow, IDNoCol).Value = "ID No"
                If InvStatusFlag <> "OR" And InvStatusFlag <> "Q" Then
                    XLWS.Cells(XLRow, StatusCol).Value = "Status"
                End If
                If PrintSupplierFlag <> 0 Then
                    XLWS.Cells(XLRow, SupplNameCol).Value = "Supplier"
                    XLWS.Columns(SupplNameCol & ":" & SupplNameCol).ColumnWidth = 25
                End If
                XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
                XLWS.Cells(XLRow, ItemAcCol).Value = "Item/Ac"
                ' The Item/Ac column is set to text before any data lands in it. Codes such as
                ' "00123" then keep their leading zeros instead of becoming numbers.
                XLWS.Columns(ItemAcCol & ":" & ItemAcCol).NumberFormat = "@"
                XLWS.Cells(XLRow, DescrCol).Value = "Description"
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                If IncludeJobNbr <> 0 Then
                    XLWS.Cells(XLRow, JobCol).Value = "Job"
                End If
                If IncludeDateCol = "DP" Then
                    XLWS.Cells(XLRow, DatePaidCol).Value = "Date Paid"
                End If
                If IncludeDateCol = "DD" Then
                    XLWS.Cells(XLRow, DatePaidCol).Value = "Due Date"
                End If
                If IncludeDateCol = "PD" Then
                    XLWS.Cells(XLRow, DatePaidCol).Value = "Promised Date"
                End If
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                ' "#,##0.00" displays the same as the INVPS amount format. No GST or Total columns
                ' are formatted in this report.
                XLWS.Columns(AmountCol & ":" & AmountCol).NumberFormat = "#,##0.00"
                ' XLRow moves down two rows, which leaves one blank row under the headings. Bold
                ' is then cleared on the row where data starts.
                XLRow += 2
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            End If
        End If
    End Sub
#End Region

End Module
