' Starts a new page of the payments report on an Excel worksheet by writing its title and two-row
' column captions. It relies on shared module state such as XLRow, NeedHdg, NewPage,
' SomethingPrinted and the column letters. The steps run in order: reset the line count, decide
' whether a heading is needed, call ReportHeading, then write captions and formats. It finishes
' with XLRow on the first data row.
Imports LordaRen.AllCommonStuff
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportCPTHL

    Private Sub DoNewPage(ByRef TotLines, ByRef XLWS)

        TotLines = 0  ' reset for new page

        sX = "Customer "
        If CompanySerialNumber = "618703700186" Then sX = "Member "
        sX = ThresholdV
        ' A zero threshold is shown as "0.00", so the title reads "Payments Over $0.00".
        If ThresholdV = 0 Then sX = "0.00"
        HdgText = "Payments Over $" & sX
        If IncludeAddress Then MergeCols = "CF" Else MergeCols = "CE"
        If SomethingPrinted Then
            ' Once output exists and no heading is requested, NewPage is cleared and the sub
            ' returns without writing captions.
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            Else
                If NewPageFlag Then
                    ' When a page break is wanted, a horizontal break goes above the current row.
                    ' The heading is then forced with NeedHdg = -1, and page numbering restarts.
                    XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 9))
                    NeedHdg = -1
                    PageNbr = 0
                End If
            End If
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' If ReportHeading reports a cancelled print, nothing further is written.
        If PrtCancelled Then Exit Sub
        XLWS.Range(XLWS.Cells._Default(XLRow, "A"), XLWS.Cells._Default(XLRow, AppliedCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells._Default(XLRow, "A"), XLWS.Cells._Default(XLRow, AppliedCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).ColumnWidth = 20
        XLWS.Range(XLWS.Cells(XLRow, PmtDateCol), XLWS.Cells(XLRow, AppliedCol)).ColumnWidth = 11
        If IncludeJobs Then XLWS.Range(XLWS.Cells(XLRow, JobCol), XLWS.Cells(XLRow, JobCol)).ColumnWidth = 11

        ' Each caption spans two rows, for example "Payment" over "Date" or "Invoice" over
        ' "Number", so both rows are right-aligned over the numeric columns.
        XLWS.Range(XLWS.Cells(XLRow, PmtDateCol), XLWS.Cells(XLRow, AppliedCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, PmtDateCol).Value = "Payment"
        XLWS.Cells(XLRow, PmtAmtCol).Value = "Payment"
        XLWS.Cells(XLRow, InvDateCol).Value = "Invoice"
        XLWS.Cells(XLRow, InvNoCol).Value = "Invoice"
        XLWS.Cells(XLRow, AppliedCol).Value = "Amount"

        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells._Default(XLRow, "A"), XLWS.Cells._Default(XLRow, AppliedCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).ColumnWidth = 20
        XLWS.Range(XLWS.Cells(XLRow, PmtDateCol), XLWS.Cells(XLRow, InvNoCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, PmtDateCol), XLWS.Cells(XLRow, AppliedCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, "A").Value = "Customer"
        If IncludeAddress Then XLWS.Cells(XLRow, AddressCol).Value = "Address" : XLWS.Range(XLWS.Cells(XLRow, AddressCol), XLWS.Cells(XLRow, AddressCol)).ColumnWidth = 25

        If IncludeABN Then
            sX = "GST"
            If UserCountry = "AUS" Then sX = "ABN"
            XLWS.Cells(XLRow, ABNCol).Value = sX & " No."
        End If
        XLWS.Cells(XLRow, PmtDateCol).Value = "Date"
        XLWS.Cells(XLRow, PmtAmtCol).Value = "Amount"
        XLWS.Cells(XLRow, InvDateCol).Value = "Date"
        XLWS.Cells(XLRow, InvNoCol).Value = "Number"
        XLWS.Cells(XLRow, AppliedCol).Value = "Applied"
        If IncludeJobs Then XLWS.Cells(XLRow, JobCol).Value = "Job"

        ' Underlines the second caption row from column A to sRightCol.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        XLWS.Columns(PmtDateCol & ":" & PmtDateCol).NumberFormat = "dd/mm/yyyy;@"
        XLWS.Columns(InvDateCol & ":" & InvDateCol).NumberFormat = "dd/mm/yyyy;@"
        XLWS.Columns(PmtAmtCol & ":" & PmtAmtCol).NumberFormat = "#,##0.00"
        XLWS.Columns(AppliedCol & ":" & AppliedCol).NumberFormat = "#,##0.00"

        ' Do page break 
        If Not SomethingPrinted Then
            XLWS.ResetAllPageBreaks
            XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 9))
        End If
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        ' Zoom must be False for the FitToPages settings to take effect: one page wide, any number
        ' tall.
        XLWS.PageSetup.Zoom = False
        XLRow = XLRow + 1
        ' Moves past the captions and unbolds the first data row.
        XLWS.Range(XLWS.Cells._Default(XLRow, "A"), XLWS.Cells._Default(XLRow, AppliedCol)).Font.Bold = False
    End Sub

End Module
