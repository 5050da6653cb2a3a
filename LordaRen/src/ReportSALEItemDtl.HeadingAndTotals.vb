' Writes the heading block at the top of an Excel sales-detail sheet and the subtotal rows that
' close each group in the report body. Every routine writes through the shared worksheet XLWS at
' the shared row cursor XLRow, and advances both XLRow and the line counter TotLines for each row
' it uses. SetupExcelHeading runs first because it resets XLRow to 1. The two total routines turn
' HdrQtyTotal, CustAmount and CustBalance into strings with PrepareFigs and place them at the
' QtyCol, AmountCol and CrtBalCol columns.
Imports Microsoft.Office.Interop

Partial Module ReportSALEItemDtl

    Private Sub SetupExcelHeading()
        XLRow = 1

        XLWS.PageSetup.PrintGridlines = True
        ' One company serial number gets a larger bake-schedule heading with the customer group
        ' and delivery date. Every other serial number gets a single "Sales Details" title row.
        If CompanySerialNumber = "649366505900" Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 5, sRightCol)).RowHeight = 30
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 22
            XLWS.Cells(XLRow, "A").ColumnWidth = 45
            XLWS.Cells(XLRow, "B").ColumnWidth = 22
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
            XLWS.Cells(XLRow, "A").Value = "Daily Fresh Bake Schedule"
            If CustomerGroup = "CC" Then
                CustomerGroup = "CC"
            End If
            ' Short group codes are replaced with display names before being written to column B.
            ' This overwrites the shared CustomerGroup, so any later code reads the long name.
            If CustomerGroup = "BI" Then
                CustomerGroup = "Bidfoods"
            End If
            If CustomerGroup = "JO" Then
                CustomerGroup = "Joes"
            End If
            If CustomerGroup = "PR" Then
                CustomerGroup = "Prima"
            End If
            If CustomerGroup = "LS" Then
                CustomerGroup = "LSG"
            End If
            XLWS.Cells(XLRow, "B").HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, "B").Value = CustomerGroup
            XLRow = XLRow + 1
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 22
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
            XLWS.Cells(XLRow, "A").Value = "Delivery Date:"
            ' The leading apostrophe makes Excel keep the date as text instead of converting it.
            XLWS.Cells(XLRow, "B").Value = "'" & sToDate
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

            XLRow = XLRow + 2
            XLWS.Cells(XLRow, "A").Font.Bold = False
        Else
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 5, sRightCol)).RowHeight = 20
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 16
            XLWS.Cells(XLRow, "A").ColumnWidth = 45
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Cells(XLRow, "A").Value = "Sales Details"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Font.Bold = False
        End If
        ' QtyFormat 1 sets a two-column layout and 2 sets a four-column layout. Any other value
        ' keeps the widths set above.
        If QtyFormat = 1 Then
            XLWS.Cells(XLRow, "A").ColumnWidth = 45
            XLWS.Cells(XLRow, "B").ColumnWidth = 20
        ElseIf QtyFormat = 2 Then
            XLWS.Cells(XLRow, "A").ColumnWidth = 35
            XLWS.Cells(XLRow, "B").ColumnWidth = 15
            XLWS.Cells(XLRow, "C").ColumnWidth = 35
            XLWS.Cells(XLRow, "D").ColumnWidth = 15

        End If
        ' TotLines restarts at 3 here, then counts each row written after the list-1 caption.
        TotLines = 3
        XLWS.Cells(XLRow, "A").Font.Bold = True
        If (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
        End If
        XLWS.Cells(XLRow, "A").Value = sCrtList1Text
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Font.Bold = False
        TotLines = TotLines + 1
        ' The counter is raised before the store, so the list-2 text goes into the next free
        ' SheetNames slot.
        SheetNameNbr = SheetNameNbr + 1
        SheetNames(SheetNameNbr) = sCrtList2Text
    End Sub


    Private Sub PrintHeaderTotals()
        ' With totals turned off, the group only gets a blank separator row.
        If WithTotals = 0 Then
            XLRow = XLRow + 1
            TotLines = TotLines + 1
            Exit Sub
        End If
        FmtStr = HdrQtyTotal : FmtLen = 6
        ' A zero decimal setting is passed to PrepareFigs as -1 rather than 0. The formatted text
        ' is then read back from FmtStr.
        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtInvQty = FmtStr

        FmtStr = CustAmount : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotAmt = FmtStr
        FmtStr = CustBalance : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotBal = FmtStr
        ' A group with a single line gets no total row. For CustLines 3, XLRow and TotLines each
        ' rise by 2; for CustLines 1, by 1.
        If CustLines > 1 Then
            PrintTotalLine()
            If RptNo = "INVOD" Then
                If SortbyItem Then
                    ' For INVOD sorted by item, the quantity total is written in QtyFormat 0 only
                    ' when the invoice-type filter is "I". In other formats it is always written.
                    If QtyFormat = 0 Then
                        If sFilterInvType = "I" Then
                            XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
                        End If
                    Else
                        XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
                    End If
                End If
            End If

            XLWS.Cells(XLRow, AmountCol).NumberFormat = "$###,##0.00"
            XLWS.Cells(XLRow, AmountCol).Value = sTotAmt

            ' The balance total appears for INVOS or whenever the balance column is shown.
            If (RptNo = "INVOS") Or ShowBalanceCol Then
                XLWS.Cells(XLRow, CrtBalCol).NumberFormat = "$###,##0.00"
                XLWS.Cells(XLRow, CrtBalCol).Value = sTotBal
            End If
            XLRow = XLRow + 1
            TotLines = TotLines + 1
        End If
        ' The blank separator row is added whether or not a total row was printed.
        XLRow = XLRow + 1
        TotLines = TotLines + 1
    End Sub

    ''' <summary>
    ''' Works like PrintHeaderTotals but with a quantity line, a width of 10 and no balance. It also
    ''' has no WithTotals check.
    ''' </summary>
    Private Sub PrintHeaderQtyTotals()
        FmtStr = HdrQtyTotal : FmtLen = 10
        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtInvQty = FmtStr

        FmtStr = CustAmount : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotAmt = FmtStr

        If CustLines > 1 Then
            PrintQtyLine()
            XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
            ' The amount total is written only in QtyFormat 0.
            If QtyFormat = 0 Then XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
            XLRow = XLRow + 1
            TotLines = TotLines + 1
        End If
        XLRow = XLRow + 1
        TotLines = TotLines + 1
    End Sub
End Module
