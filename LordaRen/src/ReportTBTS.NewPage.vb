' Starts each new page of the time billing activity or invoice ledger in an Excel worksheet. It
' builds the heading text from RptNo and the summary and value flags, then decides whether a page
' break or headings are needed. It passes control to ReportHeading, and then writes the summary
' column headings, the detail column headings or both. It works through module-level state such as
' XLWS, XLRow, the column letters and the print flags, which must be set before it is called.
' XLRow is left on the first data row below the headings.
Imports Microsoft.Office.Interop

Partial Module ReportTBTS
#Region "Module Level Declarations"

    'SWITCHES

    'COLUMN HEADINGS

#End Region

#Region "Row Printing"

    ''' <summary>
    ''' TotLines is ByRef so the caller's line count restarts at zero, and ReportHeading may then
    ''' change it.
    ''' </summary>
    Private Sub DoNewPage(ByRef TotLines As Short)

        '---------------------------------------------------------------------------------------------------------------------------
        'This routine begins a new page in a report. It prints column headings and will fit the report width to one page.
        '---------------------------------------------------------------------------------------------------------------------------

        TotLines = 0

        'SET AND PRINT HEADINGS
        If RptNo = "TBACT" Then 'TIME BILLING - ACTIVITY LEDGER (SUMMARY/DETAIL)
            ' Example: RptNo "TBACT", SummaryReport True, ShowValue True and TotalBilledFlag "B"
            ' give "Time Billing - Activity Summary (Billed)". Any flag other than "T" gives
            ' "(Billed)".
            If SummaryReport = True Then HdgText = "Time Billing - Activity Summary" Else HdgText = "Time Billing - Activity Details"
            If SummaryReport = True Then
                If ShowValue Then
                    If TotalBilledFlag = "T" Then HdgText &= " (Total)" Else HdgText &= " (Billed)"
                Else
                    HdgText &= " (Hours)"
                End If
            End If
        Else 'TIME BILLING - INVOICE LEDGER (SUMMARY/DETAIL)
            ' Every RptNo other than "TBACT" takes this invoice branch.
            If SummaryReport = True Then HdgText = "Time Billing - Invoice Summary" Else HdgText = "Time Billing - Invoice Details"
            If SummaryReport = True Then
                If ShowValue Then HdgText &= " (Value)" Else HdgText &= " (Hours)"
            End If
        End If

        MergeCols = "CF" 'COLUMN WHERE REPORT NAME ETC. GOES
        If SomethingPrinted Then
            ' After output has started, a page that needs no heading just clears NewPage and
            ' returns, so no heading rows are written.
            If NeedHdg = False Then NewPage = False : Exit Sub
            If NewPageFlag Then
                ' The break goes before the current row, taken from column 14. NeedHdg is then
                ' forced so ReportHeading repeats the headings, and PageNbr restarts.
                XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            ' This runs only before anything is printed, so the first call sets the fit to one
            ' page wide with any height. Zoom must be False for Excel to apply the FitToPages
            ' settings.
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        ReportHeading(
            ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' If the print dialog was cancelled in ReportHeading, no column headings are written.
        If PrtCancelled Then Exit Sub

        If SummaryReport = True Then
            ' The summary header row is right-aligned and bolded from B to TotalCol before the
            ' period labels are written into it.
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = True

            If DailyCols <> 0 Then PrintDays()
            If WeeklyCols <> 0 Then PrintDays()
            If MonthlyCols <> 0 Then
                PrintNameHdg(SortText)
                For I = 1 To NbrMthsYtd
                    ' The month number comes from characters 5 and 6 of RptCol(I, 1). For example,
                    ' "xxxx03" gives MM 3, so Mths(3) heads column ColumnCol(I).
                    MM = Val(Mid(RptCol(I, 1), 5, 2))
                    XLWS.Cells(XLRow, ColumnCol(I)).Value = Mths(MM)
                Next I
                XLWS.Cells(XLRow, TotalCol).Value = "Total"
                XLRow += 1
            End If

            XLWS.Columns("A:A").ColumnWidth = 20
            XLWS.Columns("B:" & TotalCol).ColumnWidth = 12

            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "#,##0.00"

            sLeftCol = "B" : sRightCol = TotalCol
            ' XLRow has already moved past the header, so the underline goes on the row above.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders _
                (Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            ' The first data row is unbolded so figures print in normal weight.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, TotalCol)).Font.Bold = False
        End If

        If DetailReport = True Then
            XLWS.Columns("A:A").ColumnWidth = 20
            XLWS.Columns("B:B").ColumnWidth = 14
            XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 11
            XLWS.Columns(UnitCol & ":" & sRightCol).ColumnWidth = 10
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight

            ' The first and last letters of SortText name the two grouping columns, so "CE" gives
            ' Customer then Employee. A letter other than A, C, E or J leaves the earlier text in
            ' place.
            sX1 = Left(SortText, 1)
            sX2 = Right(SortText, 1)
            If sX1 = "A" Then sTxt1 = "Activity"
            If sX1 = "C" Then sTxt1 = "Customer"
            If sX1 = "E" Then sTxt1 = "Employee"
            If sX1 = "J" Then sTxt1 = "Job"
            If sX2 = "A" Then sTxt2 = "Activity"
            If sX2 = "C" Then sTxt2 = "Customer"
            If sX2 = "E" Then sTxt2 = "Employee"
            If sX2 = "J" Then sTxt2 = "Job"

            ' The "D" sort codes replace those labels with fixed sets. Only TBACT gets the third
            ' label, and it is shown only when DateReport is set.
            If SortText = "DA" Then
                If RptNo = "TBACT" Then
                    sTxt1 = "Activity" : sTxt2 = "Employee" : sTxt3 = "Customer"
                Else
                    sTxt1 = "Activity" : sTxt2 = "Customer"
                End If
            End If
            If SortText = "DC" Then
                If RptNo = "TBACT" Then
                    sTxt1 = "Customer" : sTxt2 = "Employee" : sTxt3 = "Activity"
                Else
                    sTxt1 = "Customer" : sTxt2 = "Activity"
                End If
            End If
            If SortText = "DE" Then
                If RptNo = "TBACT" Then
                    sTxt1 = "Employee" : sTxt2 = "Activity" : sTxt3 = "Customer"
                Else
                    sTxt1 = "Employee" : sTxt2 = "Activity"
                End If
            End If

            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            ' These words form the first heading line. The second row adds "Amount" under each
            ' one, and the invoice report shows only Billed.
            If RptNo = "TBACT" Then XLWS.Cells(XLRow, TotAmtCol).Value = "Total"
            XLWS.Cells(XLRow, BilledAmtCol).Value = "Billed"
            If RptNo = "TBACT" Then XLWS.Cells(XLRow, RemainingAmtCol).Value = "Remaining"
            XLRow += 1

            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, NameCol).Value = sTxt1
            XLWS.Cells(XLRow, OtherCol).Value = sTxt2
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            If DateReport Then
                If RptNo = "TBACT" Then XLWS.Cells(XLRow, Other2Col).Value = sTxt3
            End If
            XLWS.Cells(XLRow, RefCol).Value = "ID No"
            XLWS.Cells(XLRow, UnitCol).Value = "Hours"
            XLWS.Cells(XLRow, RateCol).Value = "Rate"
            If RptNo = "TBACT" Then XLWS.Cells(XLRow, TotAmtCol).Value = "Amount"
            XLWS.Cells(XLRow, BilledAmtCol).Value = "Amount"
            If RptNo = "TBACT" Then XLWS.Cells(XLRow, RemainingAmtCol).Value = "Amount"
            XLRow += 1

            ' The second heading row is underlined. The next row is unbolded and formatted as
            ' #,##0.00 from UnitCol to sRightCol for the data.
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders _
                (Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            XLWS.Range(XLWS.Cells(XLRow, UnitCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "#,##0.00"
        End If

    End Sub

#End Region

End Module
