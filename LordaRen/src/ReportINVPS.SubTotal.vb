' Writes a subtotal row to the worksheet from the module's shared state. It formats SubTotal, and
' for INVPS with a GST column also SubGSTTotal and their sum, through FmtStr and PrepareFigs, then
' writes at XLRow and advances it.
Imports Microsoft.Office.Interop
Imports DRS = System.Data.OleDb
Imports Microsoft.Win32
Imports System

Partial Module ReportINVPS

    Private Sub PrintSubTotal()
        FmtStr = CStr(SubTotal)
        ' FmtStr is read back after the call, so each figure reuses it in turn.
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sExclTot = FmtStr
        If RptNo = "INVPS" And IncludeGSTCol Then
            FmtStr = CStr(SubGSTTotal)
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sGSTTot = FmtStr
            ' Sums raw values, not formatted strings: 100 + 10 gives 110.
            TotV = SubTotal + SubGSTTotal
            FmtStr = CStr(TotV)
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotalTot = FmtStr
        End If
        ' This mode writes unlabelled figures on the current row and advances one row.
        If RptNo = "INVPS" And SupplierTotalsOnly Then
            XLWS.Cells(XLRow, AmountCol).Value = sExclTot
            If IncludeGSTCol Then
                XLWS.Cells(XLRow, GSTCol).Value = sGSTTot
                XLWS.Cells(XLRow, TotalCol).Value = sTotalTot
            End If
            XLRow += 1
        Else
            PrintExcelTotalLines()
            If PrintSupplierFlag <> 0 Then
                ' FC totals put the label in column A, others in the supplier-name column.
                If sTotalType = "FC" Then XLWS.Cells(XLRow, "A").Value = sTxt Else XLWS.Cells(XLRow, SupplNameCol).Value = sTxt
            Else
                XLWS.Cells(XLRow, IDNoCol).Value = sTxt
            End If
            XLWS.Cells(XLRow, AmountCol).Value = sExclTot
            If RptNo = "INVPS" And IncludeGSTCol Then
                XLWS.Cells(XLRow, GSTCol).Value = sGSTTot
                XLWS.Cells(XLRow, TotalCol).Value = sTotalTot
            End If
            If sTotalType = "FC" Then
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                XLWS.Cells(XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.DarkBlue)
            End If
            ' Two rows leave a blank row after the labelled total.
            XLRow += 2
        End If
    End Sub

End Module
