' Writes a currency heading and the purchase, sale or cash-flow total rows into the Excel
' worksheet `XLWS`, using shared module state for the current row `XLRow`, column positions and
' running totals. Each total routine first draws a bottom border under the last detail row (`XLRow
' - 1`), then writes the totals on `XLRow` and advances it. When `sTotalType` is "GT", the row
' just written gets an `RGBC1`–`RGBC3` fill and a double underline.
Imports Microsoft.Office.Interop.Excel

Partial Module ReportCURPMT

    Private Sub PrintCurrency()

        sTxt = ""
        ' If several entries match, the last one wins. If none match and the country is neither NZ
        ' nor AU, only the code is printed.
        For I = 1 To TotCurrencySub
            If CurrencyCode(I) = sCrtCurrencyCode Then sTxt = "  " & CurrencyName(I)
        Next I
        If sTxt = "" Then
            If UserCountry = "NZ" Then sTxt = "  New Zealand Dollar"
            If UserCountry = "AU" Then sTxt = "  Australian Dollar"
        End If
        sX = sCrtCurrencyCode & sTxt
        ' Bolds the heading cell, then clears bold on column A of the next row so the following
        ' lines start unbolded.
        XLWS.Cells(XLRow, "A").font.bold = True
        XLWS.Cells(XLRow, "A").Value = sX
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Font.Bold = False

    End Sub

    Private Sub PrintPurchaseTotals()

        ' `XLRow` must be above 1 here, since the border goes on the row before the totals.
        XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        ' Formats `TotalCol` through `DepositCol`, then `BalanceCol` on its own, so any columns
        ' between them stay unformatted.
        XLWS.range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, DepositCol)).NumberFormat = "$#,###,###,##0.00"
        XLWS.range(XLWS.Cells(XLRow, BalanceCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$#,###,###,##0.00"
        XLWS.Cells(XLRow, TotalCol).Value = "$" & TotAmount
        XLWS.Cells(XLRow, DepositCol).Value = "$" & TotDeposit
        XLWS.Cells(XLRow, BalanceCol).Value = "$" & TotBalance
        XLRow = XLRow + 1

        ' After the increment, `XLRow - 1` is the totals row just written.
        If sTotalType = "GT" Then
            XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, BalanceCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        End If

    End Sub

    Private Sub PrintSaleTotals()

        XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, ForeignAmtCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLWS.range(XLWS.Cells(XLRow, TotalCol), XLWS.Cells(XLRow, ForeignAmtCol)).NumberFormat = "$#,###,###,##0.00"
        XLWS.Cells(XLRow, TotalCol).Value = "$" & TotAmount
        XLWS.Cells(XLRow, GSTAmtCol).Value = "$" & TotGST
        XLWS.Cells(XLRow, ForeignAmtCol).Value = "$" & TotForeign
        XLRow = XLRow + 1

        If sTotalType = "GT" Then
            XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, ForeignAmtCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.range(XLWS.Cells(XLRow - 1, TotalCol), XLWS.Cells(XLRow - 1, ForeignAmtCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            ' Unlike purchases, a sale grand total leaves one empty row after it.
            XLRow = XLRow + 1
        End If

    End Sub

    Private Sub PrintCashFlowTotals()

        XLWS.range(XLWS.Cells(XLRow - 1, ActInCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLWS.range(XLWS.Cells(XLRow, ActInCol), XLWS.Cells(XLRow, BalanceCol)).NumberFormat = "$#,###,###,##0.00"
        XLWS.Cells(XLRow, ActInCol).Value = "$" & TotActIn
        XLWS.Cells(XLRow, ActOutCol).Value = "$" & TotActOut
        XLWS.Cells(XLRow, DueInCol).Value = "$" & TotDueIn
        XLWS.Cells(XLRow, DueOutCol).Value = "$" & TotDueOut
        XLWS.Cells(XLRow, PredictedCol).Value = "$" & TotPredicted
        XLWS.Cells(XLRow, NetCol).Value = "$" & TotNet
        ' The running balance appears only on subtotal rows. On a grand total row the balance cell
        ' stays empty.
        If sTotalType = "ST" Then XLWS.Cells(XLRow, BalanceCol).Value = "$" & XBalance
        XLRow = XLRow + 1

        If sTotalType = "GT" Then
            XLWS.range(XLWS.Cells(XLRow - 1, ActInCol), XLWS.Cells(XLRow - 1, BalanceCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.range(XLWS.Cells(XLRow - 1, ActInCol), XLWS.Cells(XLRow - 1, BalanceCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        Else
            ' Subtotals leave a blank separator row; grand totals do not.
            XLRow = XLRow + 1
        End If

    End Sub

End Module
