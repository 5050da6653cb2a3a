' Writes customer subtotal rows of a report into an Excel worksheet. PrintCustHeading breaks to a
' new page when flagged and zeroes the per-customer totals its caller passes by reference.
' PrintCustTotals later passes those totals to PrintSummary, which formats the amounts through
' PrepareFigs, marks the row with DrawExcelLine and writes the values. All of them move the shared
' XLRow cursor.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports System.Windows.Forms

Partial Module ReportCPTHL

    Private Sub DrawExcelLine()
        ' Shades the current row from PmtAmtCol to sRightCol and puts a bottom border on the row
        ' above, so the line sits just over the totals.
        XLWS.Range(XLWS.Cells(XLRow, PmtAmtCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Range(XLWS.Cells(XLRow - 1, PmtAmtCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    Private Sub PrintCustHeading(ByRef CustAppliedTot As Object, ByRef CustPaidTot As Object, ByRef CustTotSales As Object, ByRef CustTotCost As Object, ByRef CustTotProfit As Object, ByRef CustTotUnits As Object, ByRef NbrCustEntries As Object, ByRef TotLines As Object, ByRef NoCostCols As Object, ByRef XLWS As Object)
        If (NeedHdg Or NewPage) Then
            DoNewPage(TotLines, XLWS)
        End If

        ' The totals are cleared after any page break, so each customer's sums start from zero.
        CustAppliedTot = 0 : CustPaidTot = 0 : CustTotSales = 0 : CustTotCost = 0
        CustTotProfit = 0 : CustTotUnits = 0 : NbrCustEntries = 0
    End Sub

    Private Sub PrintCustTotals(ByRef NbrCustEntries As Object, ByRef CustAppliedTot As Object, ByRef CustPaidTot As Object, ByRef TotLines As Object, ByRef XLWS As Object)
        ' With zero or one entry no subtotal row is written and XLRow moves down only one row.
        If NbrCustEntries > 1 Then
            AppliedV = CustAppliedTot
            PaidV = CustPaidTot
            sTotalName = ""
            PrintSummary(sTotalName, QtyV, AppliedV, PaidV, TotLines, XLWS)
        Else
            XLRow = XLRow + 1
        End If
    End Sub

    Private Sub PrintSummary(ByRef sTotalName As Object, ByRef QtyV As Decimal, ByRef AppliedV As Object, ByRef PaidV As Object, ByRef TotLines As Object, ByRef XLWS As Object)
        FmtStr = QtyV
        ' A DecimalsForQty of 0 is passed to PrepareFigs as -1. Any other value is passed
        ' unchanged and is reused for both amounts below.
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 10
        ' PrepareFigs reads FmtStr and hands the formatted text back in it.
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtQty = FmtStr

        FmtStr = PaidV
        FmtDlsn = -1
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        Dim PaidStr As String
        PaidStr = FmtStr

        FmtStr = AppliedV
        FmtDlsn = -1
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        Dim AppliedStr As String
        AppliedStr = FmtStr

        DrawExcelLine()
        If sTotalName <> "" Then
            XLWS.Cells(XLRow, "A").Value = sTotalName
        End If
        XLWS.Range(XLWS.Cells(XLRow, PmtAmtCol), XLWS.Cells(XLRow, PmtAmtCol)).NumberFormat = "$#,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, AppliedCol), XLWS.Cells(XLRow, AppliedCol)).NumberFormat = "$#,##0.00"

        XLWS.Cells(XLRow, PmtAmtCol).Value = PaidStr
        XLWS.Cells(XLRow, AppliedCol).Value = AppliedStr
        ' A grand total ("GT") row gets a double bottom border.
        If sTotalType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow, PmtAmtCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        End If
        XLRow = XLRow + 2   '   leave a blank line after subtotal
    End Sub

End Module
