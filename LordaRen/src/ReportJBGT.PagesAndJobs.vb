' Builds the heading rows of a budget comparison report on an Excel worksheet, and screens posted
' amounts before they are added to the report. DoNewPage chooses the heading text and, when
' printing to file, handles page breaks and page setup. It then calls ReportHeading and writes a
' period/YTD banner row and a caption row, sets column widths and number formats, and freezes
' panes below the headings. Module-level state links the steps, including XLRow, NeedHdg,
' SomethingPrinted, JobsFound and the column indexes. ProcessJobValues checks the account and job
' before calling JBGT_FindCurrentArraySub and UpdateAmount.
Imports Microsoft.Office.Interop.Excel

Partial Module ReportJBGT

    Private Sub DoNewPage()

        ' The line count restarts at zero for each new page.
        TotLines = 0

        ' With a page per job, or when consolidating, the heading is the current job name. The job
        ' code is appended only when not consolidating and the name is not empty.
        If NewPageFlag Or Consolidate Then
            HdgText = sCrtJobName
            If Not Consolidate And HdgText <> "" Then HdgText = HdgText & " (" & sLastJobCode & ")"
        Else
            ' On the first page (PageNbr = 0) a generic title is used, naming jobs or categories
            ' according to the report number. Later pages show the last job's name and code, or a
            ' blank heading if there is no name.
            If RptNo = "JBGT" Or RptNo = "JCBS" Then
                sX = JobDefinition
            Else
                sX = CategoryDefinition
            End If
            If PageNbr = 0 Then
                HdgText = "Budget Comparison (" & sX & ")"
            ElseIf sLastJobName = "" Then
                HdgText = ""
            Else
                HdgText = sLastJobName & " (" & sLastJobCode & ")"
            End If
        End If

        If CashBasis And HdgText <> "" Then HdgText = HdgText & " - Cash Basis"
        If IncludeMonths Then HdgTabs = 5 Else HdgTabs = 2

        If PrintToFile Then

            If IncludeMonths Then
                MergeCols = "DF"
            Else
                MergeCols = "CE"
            End If

            ' Once output exists and NeedHdg is 0, NewPage is cleared and the sub exits before any
            ' heading rows are written or panes frozen. With NewPageFlag, a horizontal break is
            ' added at the current row and NeedHdg is set to -1 so a heading follows.
            If SomethingPrinted Then
                If NeedHdg = 0 Then NewPage = 0 : Exit Sub
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1
                    PageNbr = 0
                End If
            Else
                ' Zoom must be False for the fit-one-page-wide, unlimited-height setting to take
                ' effect.
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If

        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, _
            TotLines, XLRow, PrnCopies, PrtCancelled)

        ' When printing is cancelled, every heading row below is skipped, but panes are still
        ' frozen at XLRow.
        If PrtCancelled = 0 Then

            If SomethingPrinted = 0 Then
                ' On first output, existing breaks are cleared and a vertical break at column P
                ' limits the print width.
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If

            'Set column widths and align the heading row
            If IncludeMonths Then
                M = ActPdCol
            Else
                M = ActYtdCol
            End If

            ' N is the last heading column: BgtAnnCol, or PcnAnnCol when percentages are shown,
            ' replaced by LyAnnCol when last-year YTD/annual is included. Chr(64 + col) turns a
            ' column number from 1 to 26 into its letter, for example 1 gives "A".
            If IncludeVarPercent = 0 Then
                N = BgtAnnCol
            Else
                N = PcnAnnCol
            End If
            If IncludeLastYTDANN Then N = LyAnnCol
            XLWS.Columns(Chr(64 + AcCol) & ":" & Chr(64 + AcCol)).ColumnWidth = 30
            XLWS.Columns(Chr(64 + M) & ":" & Chr(64 + N)).ColumnWidth = 9
            XLWS.Columns("D:F").ColumnWidth = 12

            XLWS.Range(XLWS.Cells(XLRow, M), XLWS.Cells(XLRow, N)).HorizontalAlignment = XlHAlign.xlRight

            If IncludeMonths Then

                'Show "From month to month" if user has selected YTD filter
                If ShowSelectedYTD Then
                    ' Months are read from positions 4-5 of the display dates. In the else branch
                    ' they come from positions 6-7 of the ODBC date, which is mm in yyyy-mm-dd.
                    M = CInt(Val(Mid(sFromDate, 4, 2)))
                    N = CInt(Val(Mid(sToDate, 4, 2)))
                    sXMonth = Mths(M) & " to " & Mths(N)
                Else
                    MM = CShort(Val(Mid(sODBCToDate, 6, 2)))
                    sXMonth = Months(MM)
                End If

                ' Worked example: "March" has L = 5, which is under 6, so TotHyphens is 64.
                ' Without percentages it becomes 47, and N = CInt((47 - 5) / 2) = 21 hyphens on
                ' each side.
                L = Len(sXMonth)
                TotHyphens = 60
                If L < 6 Then TotHyphens = TotHyphens + 4
                If IncludeVarPercent = 0 Then TotHyphens = TotHyphens - 17
                N = CInt((TotHyphens - L) / 2)
                sEachSideHyph = New String("-"c, N)
                sX = "(" & sEachSideHyph & " " & sXMonth & " " & sEachSideHyph & ")"
                If ExcelFile Then
                    XLWS.Range(XLWS.Cells(XLRow, ActPdCol), XLWS.Cells(XLRow, ActPdCol)).Font.Bold = True
                    XLWS.Cells(XLRow, ActPdCol).HorizontalAlignment = XlHAlign.xlLeft
                    XLWS.Cells(XLRow, ActPdCol).Value = sX
                End If
            End If
            ' The banner says "Year to Date" when the from-month (position 5-6 of sFromYMD) equals
            ' FirstMonthForReporting, otherwise "Period to Date".
            MM = CShort(Val(Mid(sFromYMD, 5, 2)))
            If MM = FirstMonthForReporting Then
                sX = "- Year"
            Else
                sX = "Period"
            End If
            sX = "(-----------" & sX & " to Date from "
            ' Extra hyphens widen the banner to span the added percentage columns.
            If IncludeVarPercent Then sX = sX & "--------"
            MM = CShort(Val(Mid(sFromYMD, 5, 2)))
            sX = sX & Mths(MM) & " --------"
            If IncludeVarPercent Then sX = sX & "--------"
            sX = sX & ")"

            XLWS.Range(XLWS.Cells(XLRow, ActYtdCol), XLWS.Cells(XLRow, RightXLCol)).Font.Bold = True
            XLWS.Cells(XLRow, ActYtdCol).HorizontalAlignment = XlHAlign.xlLeft
            XLWS.Cells(XLRow, ActYtdCol).Value = sX
            XLWS.Cells(XLRow, BgtAnnCol).HorizontalAlignment = XlHAlign.xlRight
            XLWS.Cells(XLRow, BgtAnnCol).Value = "Annual"

            If IncludeLastMTHYTD Or IncludeLastYTDANN Then
                XLWS.Cells(XLRow, LyYtdCol).HorizontalAlignment = XlHAlign.xlLeft
                XLWS.Cells(XLRow, LyYtdCol).Value = "     Last Year Actual"
            End If

            ' The caption row follows the banner row.
            XLRow = XLRow + 1

            'Right align headings and make bold
            If IncludeMonths Then
                M = ActPdCol
            Else
                M = ActYtdCol
            End If
            If IncludeVarPercent = 0 Then
                N = BgtAnnCol
            Else
                N = PcnAnnCol
            End If
            If IncludeLastYTDANN Then N = LyAnnCol
            XLWS.Range(XLWS.Cells(XLRow, M), XLWS.Cells(XLRow, N)).HorizontalAlignment = XlHAlign.xlRight
            XLWS.Range(XLWS.Cells(XLRow, M), XLWS.Cells(XLRow, RightXLCol)).Font.Bold = True

            'Insert headings
            If IncludeMonths Then
                XLWS.Cells(XLRow, ActPdCol).Value = "Actual"
                XLWS.Cells(XLRow, BgtPdCol).Value = "Budget"
                XLWS.Cells(XLRow, VarPdCol).Value = "Variance"
                ' Column number formats are applied only while JobsFound is zero. Negatives show
                ' red in parentheses, and zero shows as 0.
                If JobsFound = 0 Then XLWS.Columns(sActPdCol & ":" & sVarPdCol).NumberFormat = "#,##0;[Red](#,##0);0"
                If IncludeVarPercent Then XLWS.Cells(XLRow, PcnPdCol).Value = "  %  "
                If IncludeVarPercent Then XLWS.Columns(sPcnPdCol & ":" & sPcnPdCol).NumberFormat = "#,##0%;[Red](#,##0%);0%"
            End If

            XLWS.Cells(XLRow, ActYtdCol).Value = "Actual"
            XLWS.Cells(XLRow, BgtYtdCol).Value = "Budget"
            XLWS.Cells(XLRow, VarYtdCol).Value = "Variance"
            If JobsFound = 0 Then XLWS.Columns(sActYtdCol & ":" & sVarYtdCol).NumberFormat = "#,##0;[Red](#,##0);0"
            If IncludeVarPercent Then XLWS.Cells(XLRow, PcnYtdCol).Value = "  %  "
            If IncludeVarPercent Then XLWS.Columns(sPcnYtdCol & ":" & sPcnYtdCol).NumberFormat = "#,##0%;[Red](#,##0%);0%"

            XLWS.Cells(XLRow, BgtAnnCol).Value = "Budget"
            If JobsFound = 0 Then XLWS.Columns(sBgtAnnCol & ":" & sBgtAnnCol).NumberFormat = "#,##0;[Red](#,##0);0"
            If IncludeVarPercent Then XLWS.Cells(XLRow, PcnAnnCol).Value = "  %  "
            If IncludeVarPercent Then XLWS.Columns(sPcnAnnCol & ":" & sPcnAnnCol).NumberFormat = "#,##0%;[Red](#,##0%);0%"

            ' Both last-year options write LyYtdCol and LyAnnCol, so if both are set, the second
            ' block rewrites the same captions.
            If IncludeLastMTHYTD Then
                XLWS.Cells(XLRow, LyMthCol).Value = "MTH"
                XLWS.Cells(XLRow, LyYtdCol).Value = "YTD"
                XLWS.Cells(XLRow, LyAnnCol).Value = "Annual"
                If JobsFound = 0 Then XLWS.Columns(sLyYtdCol & ":" & sLyAnnCol).NumberFormat = "#,##0;[Red](#,##0);0"
            End If

            If IncludeLastYTDANN Then
                XLWS.Cells(XLRow, LyYtdCol).Value = "YTD"
                XLWS.Cells(XLRow, LyAnnCol).Value = "Annual"
                If JobsFound = 0 Then XLWS.Columns(sLyYtdCol & ":" & sLyAnnCol).NumberFormat = "#,##0;[Red](#,##0);0"
            End If

            XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, RightXLCol)).Borders( _
                XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

            ' The next row is the first data row, so bold is cleared there. TabFileHdg = -1
            ' records that the heading was written.
            XLRow = XLRow + 1
            XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, RightXLCol)).Font.Bold = False
            TabFileHdg = -1

        End If

        ' Selecting column A at the first data row before FreezePanes keeps every heading row
        ' visible while scrolling.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub

    ''' <summary>
    ''' Underlines the row above XLRow, so it is called after XLRow has moved past the row to
    ''' underline.
    ''' </summary>
    Private Sub DrawExcelLine()
        XLWS.Range(XLWS.Cells(XLRow - 1, LeftXLCol), XLWS.Cells(XLRow - 1, _
            RightXLCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
    End Sub

    Private Sub ProcessJobValues(ByRef sCrtAcCode As String, ByRef sCrtBGTJob As String, _
        ByRef sXDate As String, ByRef CrtAmt As Decimal)

        ' The account lookup sets AcSub. A value below 1 means the account was not found, and the
        ' amount is dropped.
        FindAccountSub_FromCodeBinary(sCrtAcCode, sCrtAcName)
        If AcSub < 1 Then Exit Sub

        'Costing reports take balance sheet accounts, the others income/COG/expense accounts
        If RptNo = "JCBS" Or RptNo = "CCBS" Then
            If Left(sCrtAcCode, 1) > "3" Then Exit Sub
        Else
            If Left(sCrtAcCode, 1) < "4" Then Exit Sub
        End If

        'Get job sub
        sXJob = ""
        JBGT_GetJobSub_FromID("Code", sCrtUID, sCrtBGTJob)
        If Not ValidJob Then Exit Sub

        ' These flags must be set before the test below, which reads PdOkay, YtdOkay, LyYTDOkay
        ' and LyAnnOkay.
        SetAmountFlags()
        SetPeriodFlags()

        ' Zero amounts, and amounts falling in none of the reported periods, are skipped.
        If JobSub > 0 And CrtAmt <> 0 And (PdOkay Or YtdOkay Or LyYTDOkay Or LyAnnOkay) Then
            If ValidJob Then
                sCrtJobCode = sXJob
                sConsFlag = ""
                ' This locates the report row for the account/job pair in RptAcCode/RptJobCode and
                ' sets RptSub before UpdateAmount is called.
                JBGT_FindCurrentArraySub(RptAcCode, RptJobCode, RptSub, sCrtAcCode, sCrtJobCode, sConsFlag)
                UpdateAmount()
            End If
        End If

    End Sub

End Module
