' Writes the two heading rows of the budget or last-year comparison worksheet through Excel
' interop, beneath the page title that ReportHeading produces. DoNewPage reads report flags and
' column positions kept in module-level state. It builds centred hyphen-framed period captions and
' merges cells to hold them. It then writes the column subheadings, advances XLRow past both rows
' and adds 3 to TotLines. Every exit, including a cancelled print, passes through NextPage, which
' restores ReportCompany and freezes panes.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Module ReportPLBGT


    Private Sub DoNewPage()
        Dim sSaveCmpy As String

        sSaveCmpy = ""
        TotLines = 0

        If ShowLastYearAsBGT <> 0 Then
            HdgText = "Comparison with Last Year"
        Else
            HdgText = "Budget Comparison"
        End If
        If CashBasis <> 0 Then HdgText = HdgText & " - Cash Basis"

        ' In a consolidated report the consolidation heading stands in for the company name and
        ' the title while the heading is printed, and NextPage puts the saved company name back.
        If ConsolidateFiles Then
            sSaveCmpy = ReportCompany
            ReportCompany = ConsolidateReportHeading
            HdgText = ConsolidateReportHeading
        End If

        MergeCols = "DF"
        If ShowLastYearAsBGT <> 0 Then MergeCols = "DF"

        ' Once output exists, a page that needs no heading is skipped, and a forced new page
        ' inserts a page break at the current row and restarts page numbering. On the first page
        ' the sheet is set to fit one page wide with no height limit.
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = False
                GoTo NextPage
            End If
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 15))
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then GoTo NextPage

        ' Chr(64 + n) turns a column number into its letter, so AcNameColNbr = 2 gives "C". This
        ' only reaches single-letter columns.
        XLWS.Columns(Chr(64 + AcNameColNbr + 1) & ":" & Chr(64 + XLLastCol)).ColumnWidth = 9

        If (ShowLastYearYTD And Not ShowLastYearRight) <> 0 Then
            XLWS.Range(XLWS.Cells(XLRow, XLLYYTDCol), XLWS.Cells(XLRow, XLLYANNCol)).Font.Bold = True
            sX1 = Chr(64 + XLLYYTDCol)
            sX2 = Chr(64 + XLLYANNCol)
            MergeCols = sX1 & sX2
            Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, XLLYYTDCol).Value = "Last Year"
        End If

        If (ShowVarLastYear Or ShowLastYearCol) <> 0 Then
            sVarianceHdg = "Last Year"
        Else
            sVarianceHdg = "Variance"
        End If
        ' BudgetAnnual selects the extra budget column's two-line caption: 1 or 5 give Annual
        ' Budget, 2 gives Remaining Budget, 3 gives Remaining Actual, and 4 gives Lyr Actual over
        ' a month count such as "3 Months". A value of 5 also adds a Forecast column further down.
        If (BudgetAnnual > 0) Then
            sBgtColHdg2 = "Budget"
            If BudgetAnnual = 1 Or BudgetAnnual = 5 Then
                sBgtColHdg1 = "Annual" : TabAdj = 10
            End If
            If BudgetAnnual = 2 Then
                sBgtColHdg1 = "Remaining" : TabAdj = 8
            End If
            If BudgetAnnual = 3 Then
                sBgtColHdg1 = "Remaining" : TabAdj = 8
                sBgtColHdg2 = "Actual"
            End If
            If BudgetAnnual = 4 Then
                sBgtColHdg1 = "Lyr Actual" : sBgtColHdg2 = NbrMthsYtd & " Month"
                If NbrMthsYtd > 1 Then sBgtColHdg2 = sBgtColHdg2 & "s"
            End If
        End If

        ' The month number is taken from characters 6 and 7 of sODBCToDate and is used to index
        ' Months for the caption.
        M = Val(Mid(sODBCToDate, 6, 2))
        sMonth = Months(M)
        L = Len(sMonth)
        ' The hyphen count centres the month name. When ShowBoth is off, an 8-character name gives
        ' (50 - 8) / 2 = 21 hyphens on each side, or 17 when printing to file. Names shorter than
        ' 6 characters get 4 extra hyphens in total.
        If ShowBoth Then TotHyphens = 60 Else TotHyphens = 50
        If L < 6 Then TotHyphens = TotHyphens + 4

        N = (TotHyphens - L) / 2
        If PrintToFile Then N = N - 4
        If ShowLastYearBoth Then N = N + 10
        sEachSideHyph = New String("-"c, N)

        N = (TotHyphens - 20) / 2
        If PrintToFile Then N = N - 4
        If ShowLastYearBoth Then N = N + 10
        If ShowBoth Then
            sHyphens1 = New String("-"c, N)
            sHyphens2 = New String("-"c, N)
        Else
            sHyphens1 = New String("-"c, N)
            sHyphens2 = New String("-"c, N)

        End If

        If ShowLastYearMth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = "Last"

        sMonthTxt = "(" & sEachSideHyph & " " & sMonth & " " & sEachSideHyph & ")"
        sSelPdTxt = "(" & sHyphens1 & "--"
        ' For the selected-period caption, the from and to month numbers are read from characters
        ' 4 and 5 of sFromDate and sToDate.
        M = Val(Mid(sFromDate, 4, 2)) : sX1 = Mths(M)
        M = Val(Mid(sToDate, 4, 2)) : sX2 = Mths(M)
        sX = " " & sX1 & " To " & sX2 & " "
        sSelPdTxt = sSelPdTxt & sX & sHyphens2 & "-- )"
        sYTDTxt = "(" & sHyphens1 & "  Year to Date " & sHyphens2 & " )"

        ' The left caption is the month and the right caption is year to date, unless
        ' ShowSelectedYTD is set. The right caption also becomes the selected period when that
        ' period does not begin in the first reporting month.
        If ShowSelectedYTD <> 0 Then
            sLeftHdg = sSelPdTxt
            sRightHdg = sYTDTxt
        Else
            sLeftHdg = sMonthTxt
            N = Val(Mid(sFromYMD, 5, 2))
            If N = FirstMonthForReporting Then
                sRightHdg = sYTDTxt
            Else
                sRightHdg = sSelPdTxt
            End If
        End If

        If IncludeMonths Then
            ' The merge runs from the column before the budget column to the column after it, one
            ' column further when ShowLastYearBoth is set. With XLMBCol = 4 this gives "CE".
            ' MergeCells returns the left column used to place the caption.
            N = 64 + XLMBCol + 1
            If ShowLastYearBoth Then N = N + 1
            MergeCols = Chr(64 + XLMBCol - 1) & Chr(N)
            Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, sMergeLeftCol).Value = sLeftHdg
        End If


        N = 64 + XLYBCol + 1
        If ShowLastYearBoth Then N = N + 1
        MergeCols = Chr(64 + XLYBCol - 1) & Chr(N)
        Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
        XLWS.Cells(XLRow, sMergeLeftCol).Value = sRightHdg

        XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, XLLastCol)).Font.Bold = True

        If (BudgetAnnual > 0) Then XLWS.Cells(XLRow, XLBGTCol).Value = sBgtColHdg1
        If (BudgetAnnual = 5) Then XLWS.Cells(XLRow, XLFCSTCol).Value = "Forecast"
        If (((ShowLastYearYTD And ShowLastYearRight)) And (PrnOrient = 2)) Then
            sX1 = Chr(64 + XLLYYTDCol)
            sX2 = Chr(64 + XLLYANNCol)
            MergeCols = sX1 & sX2
            Call MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, XLLYYTDCol).Value = "Last Year"
        End If

        ' The second heading row holds the column names under the merged captions.
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, XLLastCol)).Font.Bold = True
        If (ShowLastYearYTD And Not ShowLastYearRight) <> 0 Then
            XLWS.Range(XLWS.Cells(XLRow, XLLYYTDCol), XLWS.Cells(XLRow, XLLYANNCol)).Font.Bold = True
            XLWS.Cells(XLRow, XLLYYTDCol).Value = "YTD"
            XLWS.Cells(XLRow, XLLYANNCol).Value = "12 Months"
        End If
        If (PrintAcNbrs) Then
            XLWS.Columns(AcCodeCol & ":" & AcCodeCol).ColumnWidth = 12
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 30
        Else
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 30
        End If

        If ShowLastYearMth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = sMonth

        If IncludeMonths Then
            XLWS.Cells(XLRow, XLMACol).Value = "Actual"
            If ShowLastYearAsBGT <> 0 Then
                XLWS.Cells(XLRow, XLMBCol).Value = "Last Year"
            Else
                XLWS.Cells(XLRow, XLMBCol).Value = "Budget"
            End If
            XLWS.Cells(XLRow, XLMVCol).Value = sVarianceHdg
            If (ShowBoth And Not UseFU) <> 0 Then XLWS.Cells(XLRow, XLMPCol).Value = "  %  "
        End If

        If ShowLastYearBoth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = "Last Year"
        XLWS.Cells(XLRow, XLYACol).Value = "Actual"
        If ShowLastYearAsBGT <> 0 Then
            XLWS.Cells(XLRow, XLYBCol).Value = "Last Year"
        Else
            XLWS.Cells(XLRow, XLYBCol).Value = "Budget"
        End If
        XLWS.Cells(XLRow, XLYVCol).Value = sVarianceHdg
        If (ShowBoth And Not UseFU) <> 0 Then XLWS.Cells(XLRow, XLYPCol).Value = "  %  "
        If ShowLastYearBoth Then XLWS.Cells(XLRow, XLLYYTDCol).Value = "Last Year"

        If (BudgetAnnual > 0) Then
            XLWS.Cells(XLRow, XLBGTCol).Value = sBgtColHdg2
            If (BudgetAnnual = 5) Then XLWS.Cells(XLRow, XLFCSTCol).Value = "Budget"
            If BudgetAnnual < 4 And PrnOrient = 2 And PrintTotPercent Then
                If ShowPercent Or ShowBoth Then XLWS.Cells(XLRow, XLBPCol).Value = "  %  "
            End If
        End If

        If (((ShowLastYearYTD And ShowLastYearRight)) And (PrnOrient = 2)) Then
            XLWS.Cells(XLRow, XLLYYTDCol).Value = "YTD"
            XLWS.Cells(XLRow, XLLYANNCol).Value = "12 Months"
        End If
        N = XLLastCol
        ' Only for this one CompanySerialNumber, an extra Comments column is added after the last
        ' column, and the bottom border is extended to include it.
        If CompanySerialNumber = "648903607285" Then
            N = XLLastCol + 1
            sX = Chr(64 + N)
            XLWS.Columns(sX & ":" & sX).ColumnWidth = 30
            XLWS.Cells(XLRow, sX).Value = "Comments"
        End If
        If (ShowLastYearYTD And Not ShowLastYearRight) <> 0 Then XLWS.Range(XLWS.Cells(XLRow, XLLYYTDCol), XLWS.Cells(XLRow, XLLYANNCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, N)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        ' Moving XLRow onto the first data row and switching bold off leaves the next writer at a
        ' plain row. The three added lines account for the two heading rows plus that row.
        XLRow = XLRow + 1 : XLWS.Range(XLWS.Cells(XLRow, FirstColNbr), XLWS.Cells(XLRow, N)).Font.Bold = False
        TotLines = TotLines + 3

        ' TabFileHdg is set only when the full heading was written, because the early jumps to
        ' NextPage skip it.
        TabFileHdg = True
NextPage:
        If ConsolidateFiles Then ReportCompany = sSaveCmpy
        ' Selecting column A of the first data row before freezing keeps the heading rows visible
        ' while scrolling. The freeze is skipped when the serial number is blank or equals this
        ' one value.
        If CompanySerialNumber <> "" And CompanySerialNumber <> "641019003510" Then
            sX = "A" & XLRow
            XLWS.Range(sX, sX).Select()
            XLAPP.ActiveWindow.FreezePanes = True
        End If

    End Sub
End Module
