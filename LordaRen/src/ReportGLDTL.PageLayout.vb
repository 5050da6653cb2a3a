' Writes the column-heading block of the general-ledger detail and exception reports onto an Excel
' worksheet and manages its page breaks, using worksheet, row and column state shared across
' ReportGLDTL. DoNewPage picks a title from RptNo. It then either returns, inserts a page break or
' prepares a fresh sheet, calls ReportHeading and writes the column headings that fit
' GLReportFormat, ShowDescr and the budget or GST options. DrawLine underlines amount cells on the
' row just above XLRow, so callers advance XLRow past a row before calling it.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Module ReportGLDTL

    Private Sub DoNewPage()
        TotLines = 0
		' Only five report codes set a title; any other RptNo leaves HdgText holding whatever it
		' held before.
		If RptNo = "GLDTL" Then
			HdgText = "General Ledger (Details)"
		Else
			If RptNo = "GLGST" Then
				HdgText = "GST Exceptions"
			Else
				If RptNo = "GLJOB" Then
					HdgText = "Job Exceptions"
				Else
					If RptNo = "GLCAT" Then
						HdgText = "Category Exceptions"
					Else
						If RptNo = "GLDSC" Then
							HdgText = "Description Search for '" & sRptSrchDscr & "'"
						End If
					End If
				End If
			End If
		End If
        MergeCols = "CE"
        ' When output already exists and no heading is needed, the call only clears NewPage and
        ' writes nothing.
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            Else
                If NewPageFlag Then
                    ' The break is placed at the current row, so the new heading starts the next
                    ' printed page, and page numbering restarts from zero.
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        Else
            ' First output on the sheet: print one page wide and as many pages tall as needed;
            ' Zoom must be False for the FitToPages settings to take effect.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
            XLRow = 1
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancelled print dialog stops before any column headings are written.
        If PrtCancelled Then
            Exit Sub
        End If
		XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, sLastCol)).Font.Bold = True
		If GLReportFormat = "P" Then
			XLWS.Range(XLWS.Cells(XLRow, AmtDrCol), XLWS.Cells(XLRow, sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
		Else
			XLWS.Range(XLWS.Cells(XLRow, TotAmtCol), XLWS.Cells(XLRow, sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
		End If
		' Formats other than "P" use two heading rows, e.g. "Total" above "(Incl GST)", "Budget"
		' above "Remaining", or the GST name above "Amount" and "Code".
		If GLReportFormat <> "P" Then
			XLWS.Cells(XLRow, TotAmtCol).Value = "Total"
			If ShowBgtCol Then
				XLWS.Cells(XLRow, BudgetCol).Value = "Budget"
			Else
				If GLReportFormat = "G" And UserCountry <> "USA" Then
					XLWS.Cells(XLRow, GSTAmtCol).Value = GSTName
					XLWS.Cells(XLRow, CodeCol).Value = GSTName
				Else
				End If
			End If

			XLRow = XLRow + 1
		End If

		XLWS.Cells(XLRow, DateCol).Value = "Date"
		XLWS.Cells(XLRow, SrcCol).Value = "Src"
		XLWS.Cells(XLRow, RefnCol).Value = "Ref"
		If GLReportFormat = "C" Then
			XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
		End If

        sX = ""
		' MemoCol takes the first match in the order M, P, L, so ShowDescr "PL" labels it "Payee".
		If InStr(ShowDescr, "M") > 0 Then
			XLWS.Cells(XLRow, MemoCol).Value = "Memo"
			sX = "M"
		Else
			If InStr(ShowDescr, "P") > 0 Then
				XLWS.Cells(XLRow, MemoCol).Value = "Payee"
				sX = "P"
			Else
				If InStr(ShowDescr, "L") > 0 Then
					XLWS.Cells(XLRow, MemoCol).Value = "Line Memo"
					sX = "L"
				Else
				End If
			End If
		End If

		If Len(ShowDescr) > 1 Then
			sX = LineMemoCol
			If InStr(ShowDescr, "M") > 0 And sX <> "M" Then
				XLWS.Cells(XLRow, LineMemoCol).Value = "Memo"
			End If
			If InStr(ShowDescr, "P") > 0 And sX <> "P" Then
				XLWS.Cells(XLRow, LineMemoCol).Value = "Payee"
			End If
			If InStr(ShowDescr, "L") > 0 And sX <> "L" Then
				XLWS.Cells(XLRow, LineMemoCol).Value = "Line Memo"
			End If
		End If

		If GLReportFormat = "P" Then
		Else
			If ShowJobs Then
				If RptNo <> "GLCAT" Then
					XLWS.Cells(XLRow, JobCol).Value = SingleJobDefinition
				Else
					XLWS.Cells(XLRow, JobCol).Value = "Category"
				End If
			End If
			XLWS.Cells(XLRow, TotAmtCol).Value = "(Incl GST)"
		End If
		XLWS.Cells(XLRow, AmtDrCol).Value = "Debit"
		XLWS.Cells(XLRow, AmtCrCol).Value = "Credit"
        If RptNo = "GLDTL" Then
            XLWS.Cells(XLRow, BalanceCol).Value = "Balance"
        End If

		If GLReportFormat = "P" Then
		Else
			If ShowBgtCol Then
				XLWS.Cells(XLRow, BudgetCol).Value = "Remaining"
			Else
				If GLReportFormat = "G" And UserCountry <> "USA" Then
					XLWS.Cells(XLRow, GSTAmtCol).Value = "Amount"
					XLWS.Cells(XLRow, CodeCol).Value = "Code"
				Else
				End If
			End If
		End If

		' Columns A to E get fixed widths; the remaining widths follow the report's column
		' variables.
		XLWS.Columns("A:C").ColumnWidth = 12
		XLWS.Columns("D:D").ColumnWidth = 4
		XLWS.Columns("E:E").ColumnWidth = 25
		If GLReportFormat = "P" Then
		Else
			If ShowJobs Then
				XLWS.Columns(JobCol & ":" & JobCol).ColumnWidth = 15
			End If
			XLWS.Columns(TotAmtCol & ":" & AmtCrCol).ColumnWidth = 12
		End If
		XLWS.Columns(MemoCol & ":" & MemoCol).ColumnWidth = 25
		If Len(ShowDescr) = 2 Then
			XLWS.Columns(LineMemoCol & ":" & LineMemoCol).ColumnWidth = 25
		End If
		' Skipped when TotAmtCol is empty, since the column address would then be just ":".
		If TotAmtCol <> "" Then
			XLWS.Columns(TotAmtCol & ":" & TotAmtCol).NumberFormat = "##,###,##0.00"
		End If
		' Set after the TotAmtCol:AmtCrCol range, so debit and credit end at width 13 rather than
		' 12.
		XLWS.Columns(AmtDrCol & ":" & AmtDrCol).ColumnWidth = 13
		XLWS.Columns(AmtCrCol & ":" & AmtCrCol).ColumnWidth = 13
		XLWS.Columns(AmtDrCol & ":" & AmtCrCol).NumberFormat = "##,###,##0.00"
		If RptNo = "GLDTL" Then
			XLWS.Columns(BalanceCol & ":" & BalanceCol).ColumnWidth = 13
			XLWS.Columns(BalanceCol & ":" & BalanceCol).NumberFormat = "##,###,##0.00"
		End If
		If GLReportFormat = "P" Then
		Else
			If ShowBgtCol Then
				XLWS.Columns(BudgetCol & ":" & BudgetCol).ColumnWidth = 13
				XLWS.Columns(BudgetCol & ":" & BudgetCol).NumberFormat = "##,###,##0.00"
			Else
				If GLReportFormat = "G" And UserCountry <> "USA" Then
					XLWS.Columns(GSTAmtCol & ":" & CodeCol).ColumnWidth = 12
				Else
				End If
			End If
		End If
		If GLReportFormat = "P" Then
			XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MemoCol)).HorizontalAlignment = Excel.Constants.xlLeft
			XLWS.Range(XLWS.Cells(XLRow, AmtDrCol), XLWS.Cells(XLRow, sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
		Else
			XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "D")).HorizontalAlignment = Excel.Constants.xlLeft
			XLWS.Range(XLWS.Cells(XLRow, TotAmtCol), XLWS.Cells(XLRow, sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
		End If
        ' Step past the heading row, unbold the row below it and underline the heading row; the
        ' second step leaves one blank row before data, and TotLines counts both rows.
        XLRow = XLRow + 1
		XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, sLastCol)).Font.Bold = False
		XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
		XLRow = XLRow + 1
		TotLines = TotLines + 2
    End Sub

    Private Sub DrawLine()
        ' Format "P" has no total column, so the line starts at the debit column; other formats
        ' start at TotAmtCol.
        If GLReportFormat = "P" Then
			XLWS.Range(XLWS.Cells(XLRow - 1, AmtDrCol), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        Else
			XLWS.Range(XLWS.Cells(XLRow - 1, TotAmtCol), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
    End Sub
End Module
