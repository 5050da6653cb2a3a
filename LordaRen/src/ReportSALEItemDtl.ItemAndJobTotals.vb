' Writes subtotal rows into the Excel sheet held in XLWS, using shared module state: the write
' position XLRow, the line counter TotLines, and the running item and job totals.
' PrintItemQtyTotals is meant to run when an item group ends; it writes one quantity per row, or
' pairs items left and right across a row, then clears the item accumulators. PrintJobTotals
' formats the job amount and balance and calls PrintTotalLine to underline the row above before
' writing a total. PrintQtyLine underlines the final row, and SetColumns sets column widths,
' formats and alignment.
Imports LordaRen.AllCommonStuff
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts
Imports VB = Microsoft.VisualBasic
Imports System.Globalization.CultureInfo
Imports MYOB.AccountRight.SDK
Imports System.Math
Imports LordaRen.ReportPayrollSummary
Imports LordaRen.ReportPayrollPayg

Partial Module ReportSALEItemDtl

#Region " Declarations "
#End Region

#Region " Print Item Qty Totals "
    ''' <summary>
    ''' Writes nothing unless ItemQtyTotal is nonzero and QtyFormat is 1 or 2, but the item
    ''' accumulators are cleared at the end in every case.
    ''' </summary>
    Private Sub PrintItemQtyTotals()
        ' do we need bigger font and row depth here
        If QtyFormat = 1 And ItemQtyTotal <> 0 Then
            ' For this one serial number the font is enlarged, and the row height is set for this
            ' row and the next, before the text is written.
            If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, sRightCol)).RowHeight = 30 'default=15
                XLWS.Cells(XLRow, "A").ColumnWidth = 45
                XLWS.Cells(XLRow, "B").ColumnWidth = 20
            End If

            ' When SelectedListID is positive, item names are indented by three spaces.
            If SelectedListID > 0 Then sX = "   " Else sX = "" 'separate items
            XLWS.Cells(XLRow, ItemNameCol).Value = sX & sLastItemName

            ' The formatted text is read back from FmtStr after PrepareFigs. A DecimalsForQty of 0
            ' is passed as -1.
            FmtStr = ItemQtyTotal
            FmtLen = 10
            If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtInvQty = FmtStr
            XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty

            ' In this layout each item takes one row, so XLRow and TotLines advance together.
            XLRow += 1 : TotLines += 1
        End If
        ' In this layout two items share a row: the name and quantity go in the left or right
        ' column pair, chosen by sCrtSide.
        If QtyFormat = 2 And ItemQtyTotal <> 0 Then
            If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, sRightCol)).RowHeight = 30 'default=15
                XLWS.Cells(XLRow, "A").ColumnWidth = 35
                XLWS.Cells(XLRow, "B").ColumnWidth = 15
                XLWS.Cells(XLRow, "C").ColumnWidth = 35
                XLWS.Cells(XLRow, "D").ColumnWidth = 15
            End If

            If sCrtSide = "L" Then XLWS.Cells(XLRow, ItemNameCol).Value = sLastItemName _
            Else XLWS.Cells(XLRow, ItemName2Col).Value = sLastItemName

            FmtStr = ItemQtyTotal
            ' The width is 8 here rather than 10, because of the narrower paired columns.
            FmtLen = 8
            If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtInvQty = FmtStr
            XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Constants.xlCenter
            XLWS.Cells(XLRow, Qty2Col).HorizontalAlignment = Constants.xlCenter
            ' The row advances by two only after the right side is filled. For example, items A, B
            ' and C are written as A left on row r, B right on row r, and C left on row r+2,
            ' leaving row r+1 blank.
            If sCrtSide = "L" Then
                XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
            Else
                XLWS.Cells(XLRow, Qty2Col).Value = sCrtInvQty
                XLRow += 2 : TotLines += 2
            End If
            If sCrtSide = "L" Then sCrtSide = "R" Else sCrtSide = "L" ' flip side of the page
        End If
        ' Cleared here so the next item's totals start from zero.
        ItemQtyTotal = 0
        ItemQtyAmount = 0
    End Sub

#End Region

#Region " Print Job Totals "
    ''' <summary>
    ''' Formats JobAmount and JobBalance with 2 decimals into sTotAmt and sTotBal.
    ''' </summary>
    Private Sub PrintJobTotals()
        'prepare the amounts for printing
        FmtStr = JobAmount
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotAmt = FmtStr
        FmtStr = JobBalance
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotBal = FmtStr

        ' A job with a single line gets no total row, only the blank separator row below.
        If JobLines > 1 Then
            'print the totals line, but not if only one line in the group
            PrintTotalLine()
            ' INVOD reports total the amount column; every other report totals the balance column.
            If RptNo = "INVOD" Then
                XLWS.Cells(XLRow, AmountCol).NumberFormat = "$###,##0.00"
                XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
            Else
                XLWS.Cells(XLRow, CrtBalCol).NumberFormat = "$###,##0.00"
                XLWS.Cells(XLRow, CrtBalCol).Value = sTotBal
            End If
            ' When a total is written, XLRow advances by 2 and TotLines by 3, counting the
            ' separator row below.
            XLRow = XLRow + 1
            TotLines = TotLines + 2
        End If

        'add empty line between jobs
        XLRow = XLRow + 1
        TotLines = TotLines + 1

    End Sub
#End Region

#Region "Print Qty Line"
    ''' <summary>
    ''' Expects XLRow to already sit one row past the last written row, so the underline lands on
    ''' that last row.
    ''' </summary>
    Private Sub PrintQtyLine()
        'underline last line of the report
        Dim offset As Integer
        offset = 1

        XLWS.Range(XLWS.Cells(XLRow - offset, QtyCol), XLWS.Cells(XLRow - offset, QtyCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                Excel.XlLineStyle.xlContinuous
        If QtyFormat = 0 Then XLWS.Range(XLWS.Cells(XLRow - offset, AmountCol), XLWS.Cells(XLRow - offset, AmountCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                              Excel.XlLineStyle.xlContinuous
        TotLines = TotLines + 1
    End Sub

#End Region

#Region "Print Total Line"
    ''' <summary>
    ''' Underlines the row above XLRow in the columns that will then receive totals; which columns
    ''' depends on RptNo, QtyFormat and the sort flags.
    ''' </summary>
    Private Sub PrintTotalLine()
        If RptNo = "INVOD" Then
            If SortbyItem Then XLWS.Range(XLWS.Cells(XLRow - 1, QtyCol), XLWS.Cells(XLRow - 1, QtyCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                Excel.XlLineStyle.xlContinuous
            If QtyFormat = 0 Then XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, AmountCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                              Excel.XlLineStyle.xlContinuous
        End If
        If RptNo = "INVOS" Then
            If QtyFormat = 0 Then XLWS.Range(XLWS.Cells(XLRow - 1, GSTCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
                                Excel.XlLineStyle.xlContinuous
        End If
        If QtyFormat = 0 Then
            ' The balance column is underlined only when the report is not grouped by item, job or
            ' supplier.
            If Not SortbyItem And Not SortbyJob And Not SortBySupplier Then XLWS.Range(
                XLWS.Cells(XLRow - 1, CrtBalCol),
                XLWS.Cells(XLRow - 1, CrtBalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If


    End Sub

#End Region

#Region " Set Columns "
    Private Sub SetColumns()
        ' Column-wide settings apply to every row, whereas the HorizontalAlignment calls below
        ' affect only the cell on the current XLRow.
        XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 11

        If PrintCustomer Then XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 25
        If (RptNo = "INVOS") Or ShowBalanceCol Then
            ' Every column from InvNoCol through CrtBalCol is set to width 10.
            XLWS.Columns(InvNoCol & ":" & CrtBalCol).ColumnWidth = 10
            XLWS.Cells(XLRow, CrtBalCol).HorizontalAlignment = Constants.xlRight
            XLWS.Columns(CrtBalCol & ":" & CrtBalCol).NumberFormat = "#,##0.00"
        End If
        ' The text format "@" makes Excel keep the date cells as written rather than converting
        ' them.
        XLWS.Columns(DateCol & ":" & DateCol).NumberFormat = "@"
        If RptNo = "INVOD" Then
            XLWS.Cells(XLRow, DateCol).HorizontalAlignment = Constants.xlLeft
            XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Constants.xlRight
            XLWS.Columns(AmountCol & ":" & AmountCol).NumberFormat = "###,###0.00"
            If ShowBalanceCol Then
                XLWS.Cells(XLRow, CrtBalCol).HorizontalAlignment = Constants.xlRight
                XLWS.Columns(CrtBalCol & ":" & CrtBalCol).NumberFormat = "###,###0.00"
            End If
        End If
    End Sub
#End Region

End Module
