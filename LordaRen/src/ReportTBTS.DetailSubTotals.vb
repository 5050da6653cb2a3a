' Writes subtotal and grand-total rows into the Excel worksheet for the billing report.
' DetailSubTotals uses SortText to choose between the running Total* figures and the Gr* grand
' totals. It labels and formats the row, turns each figure into text through PrepareFigs, and
' writes the text into fixed columns. It then moves XLRow down and zeroes the running totals.
' SecondarySubTotals does the same for the second- or third-level accumulators chosen by
' SettingTotalFlag, and it zeroes only the level it printed. Both routines share module-level
' state: the sheet, the current row, the column indexes and the accumulators.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports Microsoft.Office.Interop
Partial Module ReportTBTS

    'BILLING REPORT

    'PRINT SUBTOTAL OR GRAND TOTAL
    Private Sub DetailSubTotals()
        'GRAND TOTALS for Billing Report
        DrawExcelLine()
        ' Any sort code other than "GR" prints a group subtotal from the running Total* values.
        ' "GR" prints the grand totals instead.
        If SortText <> "GR" Then
            SubTotHours = TotalHours
            SubTotAmount = TotalAmount
            SubTotBilled = TotalBilled
            SubTotRemaining = TotalRemaining

            ' The label depends on the sort code. A code that matches none of these checks leaves
            ' column A unlabelled, but the cell is still set to bold.
            If SortText = "CA" Or SortText = "CE" Then
                XLWS.Cells(XLRow, "A").Value = "   Customer totals"
            End If
            If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Then
                XLWS.Cells(XLRow, "A").Value = "   Activity totals"
            End If
            If SortText = "EA" Or SortText = "EC" Then
                XLWS.Cells(XLRow, "A").Value = "   Employee totals"
            End If
            If SortText = "JA" Then
                XLWS.Cells(XLRow, "A").Value = SingleJobDefinition & "   Job totals"
            End If

            XLWS.Cells(XLRow, "A").font.bold = True
        Else
            SubTotHours = GrTotalHours
            SubTotAmount = GrTotalAmount
            SubTotBilled = GrTotalBilled
            SubTotRemaining = GrTotalRemaining
            XLWS.Cells(XLRow, "A").Value = "Grand totals"
            XLWS.Cells(XLRow, "A").font.bold = True
        End If
        ' Currency format is used only on a grand-total row when ShowValue is set. In that case
        ' the hours cell keeps the plain two-decimal format, and the cells from TotAmtCol through
        ' sRightCol get a dollar sign.
        If SortText = "GR" And ShowValue Then
            DollarCopy = True
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, UnitCol)).NumberFormat = "#,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, TotAmtCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "$#,###,##0.00"
        Else
            DollarCopy = False
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "#,##0.00"
        End If

        ' FmtStr goes into PrepareFigs and its result is copied out before FmtStr is reused for
        ' the next figure. Hours always pass 0 as the dollar flag.
        FmtStr = SubTotHours
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, 0, "", FmtBrktFound)
        sCrtHours = FmtStr

        FmtStr = SubTotAmount
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtTotAmt = FmtStr

        FmtStr = SubTotBilled
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtBilledAmt = FmtStr

        FmtStr = SubTotRemaining
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtRemainingAmt = FmtStr

        XLWS.Cells(XLRow, UnitCol).Value = sCrtHours
        ' The amount and remaining columns are filled only for the TBACT report. Other reports
        ' show just hours and billed.
        If RptNo = "TBACT" Then
            XLWS.Cells(XLRow, TotAmtCol).Value = sCrtTotAmt
        End If
        XLWS.Cells(XLRow, BilledAmtCol).Value = sCrtBilledAmt
        If RptNo = "TBACT" Then
            XLWS.Cells(XLRow, RemainingAmtCol).Value = sCrtRemainingAmt
        End If
        ' Both branches draw a double bottom border. Only the grand-total row also gets the fill
        ' colour built from RGBC1, RGBC2 and RGBC3.
        If SortText = "GR" Then
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        End If
        ' The row moves down by two so a blank row follows the total, while TotLines grows by
        ' three for each total block.
        XLRow = XLRow + 2
        TotLines = TotLines + 3
        ' The running totals are zeroed after every call, including the grand-total case, so the
        ' next group starts from zero.
        TotalHours = 0
        TotalAmount = 0
        TotalBilled = 0
        TotalRemaining = 0
    End Sub


    'PRINT SECONDARY SUBTOTAL
    Private Sub SecondarySubTotals()

        DrawExcelLine()
        ' SettingTotalFlag picks the accumulator level. With any value other than "S" or "T", the
        ' SubTot* values left from the previous call are printed again.
        If SettingTotalFlag = "S" Then
            SubTotHours = SecondHours
            SubTotAmount = SecondAmount
            SubTotBilled = SecondBilled
            SubTotRemaining = SecondRemaining
        End If

        If SettingTotalFlag = "T" Then
            SubTotHours = ThirdHours
            SubTotAmount = ThirdAmount
            SubTotBilled = ThirdBilled
            SubTotRemaining = ThirdRemaining
        End If

        ' Secondary totals never get currency formatting.
        DollarCopy = False
        XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "#,##0.00"

        FmtStr = SubTotHours
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtHours = FmtStr

        FmtStr = SubTotAmount
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtTotAmt = FmtStr

        FmtStr = SubTotBilled
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtBilledAmt = FmtStr

        FmtStr = SubTotRemaining
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, DollarCopy, "", FmtBrktFound)
        sCrtRemainingAmt = FmtStr

        ' Only a TBACT second-level row gets a label, taken from sLastSecondSetting. Third-level
        ' rows carry figures only.
        If RptNo = "TBACT" And SettingTotalFlag = "S" Then
            XLWS.Cells(XLRow, "A").Value = "   Totals for "
            XLWS.Cells(XLRow, "B").Value = sLastSecondSetting
            XLWS.Cells(XLRow, "A").font.bold = True
            XLWS.Cells(XLRow, "B").font.bold = True
        End If

        XLWS.Cells(XLRow, UnitCol).Value = sCrtHours
        If RptNo = "TBACT" Then
            XLWS.Cells(XLRow, TotAmtCol).Value = sCrtTotAmt
        End If

        XLWS.Cells(XLRow, BilledAmtCol).Value = sCrtBilledAmt
        If RptNo = "TBACT" Then
            XLWS.Cells(XLRow, RemainingAmtCol).Value = sCrtRemainingAmt
        End If

        XLRow = XLRow + 2 'leave a blank line after the subtotal
        TotLines = TotLines + 3
        ' Closing a second-level group clears both remembered settings. Closing a third-level
        ' group clears only the third-level setting.
        If SettingTotalFlag = "S" Then
            SecondHours = 0
            SecondAmount = 0
            SecondBilled = 0
            SecondRemaining = 0
            sLastSecondSetting = ""
            sLastThirdSetting = ""
        End If
        If SettingTotalFlag = "T" Then
            ThirdHours = 0
            ThirdAmount = 0
            ThirdBilled = 0
            ThirdRemaining = 0
            sLastThirdSetting = ""
        End If
    End Sub
End Module
