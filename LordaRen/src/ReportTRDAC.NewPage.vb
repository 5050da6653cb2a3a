' Starts a new page of the trading report (RptNo "BFTRD" or "PLTRD") in the Excel worksheet XLWS.
' It picks the heading text and merge columns, adds a page break if needed, and calls
' ReportHeading. If printing was not cancelled, it writes the column heading rows for that report
' type, starting at XLRow, and moves XLRow down past them. It also updates TotLines, NeedHdg and
' page setup, and finally freezes panes at the row where data will start.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Module ReportTRDAC
    Private Sub DoNewPage()

        ' TotLines counts the lines this call adds: +1 after the P&L headings, +1 and +2 in the
        ' forecast headings, and +2 at the end.
        TotLines = 0
        ' An empty trading title becomes "- " plus the generic term, but with no trading groups
        ' the title is always just "Report", e.g. "Budget Forecast Report".
        If sTrdgText = "" Then sTrdgText = "- " & sGenericTerm

        If TRDGroups = 0 Then sTrdgText = "Report"

        If RptNo = "BFTRD" Then
            If (TRDGroups > 0 And NewPageFlag) <> 0 Then
                HdgText = "Budget Forecast " & sTrdgText

            Else
                HdgText = "Budget Forecast " & sTrdgText
            End If

            ' For the forecast report, heading merge columns are only set when the output goes to
            ' a file; otherwise MergeCols keeps whatever value it already had.
            If PrintToFile Then
                MergeCols = "EI"
            End If

            ' For this one serial number, the forecast heading is printed without a date stamp.
            If CompanySerialNumber = "613380228361" Then
                NoDateStamp = True
            End If
        End If

        If RptNo = "PLTRD" Then
            If (TRDGroups > 0 And NewPageFlag) <> 0 Then
                HdgText = "Profit and Loss " & sTrdgText
            Else
                HdgText = "Profit and Loss " & sTrdgText
            End If

            ' The heading merge range follows the column layout: with last-year columns the name
            ' column sits further right, so the merge is "DH"; year-to-date only is "BD";
            ' otherwise "CF".
            If PrintLastYear Then
                MergeCols = "DH"
            ElseIf YTDFormat = "YTDONLY" Then
                MergeCols = "BD"
            Else
                MergeCols = "CF"
            End If

            ' For this serial number, both the merge range and the date stamp setting are
            ' overridden after the layout choice above.
            If CompanySerialNumber = "613380228361" Then
                MergeCols = "BF"
                NoDateStamp = True
            End If

        End If

        ' Once something is on the sheet and no heading is needed, only NewPage is cleared and the
        ' sub returns, which also skips the freeze-panes step at the end.
        If SomethingPrinted Then
            If NeedHdg = 0 Then
                NewPage = 0
                Exit Sub
            End If

            ' A manual page break goes in above the current row, and NeedHdg is set to True so
            ' ReportHeading reprints the heading. PageNbr restarts at 0.
            If NewPageFlag <> 0 Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, TotalCol))
                NeedHdg = True
                PageNbr = 0
            End If
        End If

        ' Writes the report heading from HdgText and MergeCols chosen above. PrtCancelled is
        ' tested right after the call.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)


        ' If the print dialog was cancelled, no column headings are written, but the panes are
        ' still frozen below.
        If PrtCancelled Then
        Else

            If Not SomethingPrinted Then
                XLCol = 1

            End If

            ' In the Profit and Loss layout with last-year figures, columns A:B are narrow and C
            ' holds the 30-wide account name. Otherwise the name is in column A.
            If RptNo = "PLTRD" Then
                If PrintLastYear Then
                    XLWS.Columns("A:B").ColumnWidth = 10
                    XLWS.Columns("C:C").ColumnWidth = 30
                    XLWS.Columns("D:R").ColumnWidth = 12
                Else
                    XLWS.Columns("A:A").ColumnWidth = 30
                    XLWS.Columns("B:P").ColumnWidth = 12
                End If


                ' Gap columns between the month and YTD blocks, and before the annual budget, are
                ' narrowed to 2 to act as spacers.
                If YTDFormat <> "YTDONLY" Then
                    XLWS.Columns(MthGapCol & ":" & MthGapCol).ColumnWidth = 2
                End If
                If BudgetAnnual > 0 Then XLWS.Columns(YtdGapCol & ":" & YtdGapCol).ColumnWidth = 2

                ' Only for the first output: page breaks are cleared and a vertical break goes
                ' after the last report column, so the sheet prints one page wide.
                If SomethingPrinted = False Then


                    XLWS.ResetAllPageBreaks()


                    ' Asc reads the first character of RightHandCol, so the break column is the
                    ' next letter, e.g. "P" gives "Q".
                    sX = Chr((Asc(RightHandCol)) + 1)

                    XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, sX))
                    XLWS.PageSetup.FitToPagesTall = False
                    XLWS.PageSetup.FitToPagesWide = 1
                    XLWS.PageSetup.Zoom = False
                End If

                If PrintLastYear Then
                    If YTDFormat <> "YTDONLY" Then XLWS.Range(XLWS.Cells(XLRow, MthLYCol), XLWS.Cells(XLRow, YtdLyCol)).HorizontalAlignment = Excel.Constants.xlCenter
                    XLWS.Range(XLWS.Cells(XLRow, YtdLyCol), XLWS.Cells(XLRow, YtdLyCol)).HorizontalAlignment = Excel.Constants.xlCenter
                End If
                XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).HorizontalAlignment = Excel.Constants.xlCenter   '8-4-8
                If YTDFormat <> "YTDONLY" Then XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlCenter
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True


                ' The month heading comes from characters 5–6 of sToYMD. For "03" N is 3 and
                ' Months(3) is used; non-numeric text gives 0 and leaves "This Month".
                sTxt = "This Month"

                N = Val(Mid(sToYMD, 5, 2))
                If N > 0 Then sTxt = Months(N)

                ' Heading pairs for the total budget column: 1 gives Annual/Budget, 2
                ' Remaining/Budget, 3 Remaining/Actual, 4 Last Year YTD/Actual. The first word
                ' goes on the top row and the second on the last heading row.
                sBgtColHdg2 = "Budget"
                If BudgetAnnual = 1 Then sBgtColHdg1 = "Annual"
                If BudgetAnnual = 2 Then sBgtColHdg1 = "Remaining"
                If BudgetAnnual = 3 Then
                    sBgtColHdg1 = "Remaining"
                    sBgtColHdg2 = "Actual"
                End If
                If BudgetAnnual = 4 Then
                    sBgtColHdg1 = "Last Year YTD"
                    sBgtColHdg2 = "Actual"
                End If

                If PrintLastYear Then
                    If YTDFormat <> "YTDONLY" Then XLWS.Cells(XLRow, MthLYCol).Value = "Last Year"
                    XLWS.Cells(XLRow, YtdLyCol).Value = "Last Year"
                End If

                ' N now holds the starting month of the range. It decides whether the second block
                ' is a full year to date or only a selected period.
                N = Val(Mid(sFromYMD, 5, 2))

                ' SPYTD always labels the blocks "Selected Period" and "Year to Date". Otherwise,
                ' with FirstMonthForReporting 7, a start month of 7 gives "Year to Date" and 9
                ' gives "Selected Period".
                If YTDFormat = "SPYTD" Then
                    sSelPdText = "Selected Period"
                    sYtdText = "Year to Date"
                Else
                    If N = FirstMonthForReporting Or YTDFormat = "YTDONLY" Then
                        sLYPdText = "  YTD"
                        sYtdText = "Year to Date"
                    Else
                        sLYPdText = "Period"
                        sYtdText = "Selected Period"
                    End If
                End If

                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True
                If YTDFormat <> "YTDONLY" Then XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlCenter
                XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlCenter

                ' Without budget figures, the top label is merged from the Actual column across to
                ' the last column shown. Later tests override earlier ones, so ShowPCGross wins
                ' over ShowPercent, which wins over ShowDollars.
                If BgtFigsRequired = 0 Then
                    sMergeRightCol = MthBgtCol
                    If ShowDollars Then sMergeRightCol = MthVarCol
                    If ShowPercent Then sMergeRightCol = MthPCCol
                    If ShowPCGross Then sMergeRightCol = MthPCGrossCol
                    XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, sMergeRightCol)).MergeCells = True
                    XLWS.Cells(XLRow, MthActCol).HorizontalAlignment = Excel.Constants.xlCenter
                    If YTDFormat <> "YTDONLY" Then
                        If YTDFormat = "SPYTD" Then
                            XLWS.Cells(XLRow, MthActCol).Value = sSelPdText
                        Else
                            XLWS.Cells(XLRow, MthActCol).Value = sTxt
                        End If
                    End If


                    sMergeRightCol = YtdBgtCol
                    If ShowDollars Then sMergeRightCol = YtdVarCol
                    If ShowPercent Then sMergeRightCol = YtdPcCol
                    If ShowPCGross Then sMergeRightCol = YtdPCGrossCol

                    XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, sMergeRightCol)).MergeCells = True
                    XLWS.Cells(XLRow, YtdActCol).HorizontalAlignment = Excel.Constants.xlCenter
                    XLWS.Cells(XLRow, YtdActCol).Value = sYtdText

                Else

                    If YTDFormat <> "YTDONLY" Then
                        If YTDFormat = "SPYTD" Then
                            XLWS.Cells(XLRow, MthBgtCol).Value = sSelPdText
                        Else
                            XLWS.Cells(XLRow, MthBgtCol).Value = sTxt
                        End If
                    End If

                    XLWS.Cells(XLRow, YtdBgtCol).Value = sYtdText

                End If

                If ShowPCGross Then
                    If YTDFormat <> "YTDONLY" Then XLWS.Cells(XLRow, MthPCGrossCol).Value = "% Gross"
                    XLWS.Cells(XLRow, YtdPCGrossCol).Value = "% Gross"
                    XLWS.Cells(XLRow, TotPCGrossCol).Value = "% Gross"
                End If

                If PrintLYQuarter Then
                    XLWS.Cells(XLRow, QtrLYCol).Value = "Last Year Pd"
                    If ShowPCGross Then XLWS.Cells(XLRow, QtrLYPCCol).Value = "% Gross"
                End If

                ' The total budget column only exists when BudgetAnnual > 0, so its top label is
                ' written only then.
                If BudgetAnnual > 0 Then XLWS.Cells(XLRow, TotBgtCol).Value = sBgtColHdg1

                ' Moves to the next heading row. The P&L heading is two rows with budget figures
                ' and three rows without them.
                XLRow = XLRow + 1

                ' This middle row exists only without budget figures. It puts V1 over the actual
                ' and variance columns and "Last Year" over the comparison column.
                If BgtFigsRequired = 0 Then
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True
                    If YTDFormat <> "YTDONLY" Then
                        XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, MthBgtCol)).HorizontalAlignment = Excel.Constants.xlCenter
                        XLWS.Cells(XLRow, MthActCol).Value = V1
                        XLWS.Cells(XLRow, MthBgtCol).Value = "Last Year"

                        If ShowDollars Then
                            XLWS.Range(XLWS.Cells(XLRow, MthVarCol), XLWS.Cells(XLRow, MthVarCol)).HorizontalAlignment = Excel.Constants.xlCenter
                            XLWS.Cells(XLRow, MthVarCol).Value = V1
                        End If
                        If ShowPercent Then
                            XLWS.Range(XLWS.Cells(XLRow, MthPCCol), XLWS.Cells(XLRow, MthPCCol)).HorizontalAlignment = Excel.Constants.xlCenter
                            XLWS.Cells(XLRow, MthPCCol).Value = V1
                        End If
                    End If

                    XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, YtdBgtCol)).HorizontalAlignment = Excel.Constants.xlCenter
                    XLWS.Cells(XLRow, YtdActCol).Value = V1
                    XLWS.Cells(XLRow, YtdBgtCol).Value = "Last Year"

                    If ShowDollars Then
                        XLWS.Range(XLWS.Cells(XLRow, YtdVarCol), XLWS.Cells(XLRow, YtdVarCol)).HorizontalAlignment = Excel.Constants.xlCenter
                        XLWS.Cells(XLRow, YtdVarCol).Value = V1
                    End If
                    If ShowPercent Then
                        XLWS.Range(XLWS.Cells(XLRow, YtdPcCol), XLWS.Cells(XLRow, YtdPcCol)).HorizontalAlignment = Excel.Constants.xlCenter
                        XLWS.Cells(XLRow, YtdPcCol).Value = V1
                    End If

                    XLRow = XLRow + 1
                End If

                ' The last heading row holds the per-column captions. BgtActText labels the budget
                ' or comparison column in both the month and YTD blocks.
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True
                If YTDFormat <> "YTDONLY" Then
                    XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlCenter
                Else
                    XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlCenter
                End If

                If PrintLastYear Then
                    If YTDFormat <> "YTDONLY" Then XLWS.Cells(XLRow, MthLYCol).Value = sTxt
                    XLWS.Cells(XLRow, YtdLyCol).Value = "Period"
                End If

                If YTDFormat <> "YTDONLY" Then
                    If YTDFormat = "SPYTD" Then
                        XLWS.Cells(XLRow, MthActCol).Value = "Actual"
                    Else
                        XLWS.Cells(XLRow, MthActCol).Value = "Actual"
                    End If
                    XLWS.Cells(XLRow, MthBgtCol).Value = BgtActText
                    If ShowDollars Then XLWS.Cells(XLRow, MthVarCol).Value = "Variance"
                    If ShowPercent Then XLWS.Cells(XLRow, MthPCCol).Value = "Variance"
                    If ShowPCGross Then XLWS.Cells(XLRow, MthPCGrossCol).Value = "Income"
                End If
                XLWS.Cells(XLRow, YtdActCol).Value = "Actual"
                XLWS.Cells(XLRow, YtdBgtCol).Value = BgtActText
                If ShowDollars Then XLWS.Cells(XLRow, YtdVarCol).Value = "Variance"
                If ShowPercent Then XLWS.Cells(XLRow, YtdPcCol).Value = "Variance"
                If ShowPCGross Then XLWS.Cells(XLRow, YtdPCGrossCol).Value = "Income"

                If PrintLYQuarter Then
                    XLWS.Cells(XLRow, QtrLYCol).Value = "Actual"
                    If ShowPCGross Then XLWS.Cells(XLRow, QtrLYPCCol).Value = "Income"
                End If

                If BudgetAnnual > 0 Then
                    XLWS.Cells(XLRow, TotBgtCol).Value = sBgtColHdg2
                    If BudgetAnnual > 0 Then
                        If ShowPercent Then
                            XLWS.Cells(XLRow, TotPCCol).Value = "Variance"
                        End If
                    End If
                End If

                If ShowPCGross Then XLWS.Cells(XLRow, TotPCGrossCol).Value = "Income"

                ' The underline starts at column A when last-year columns push the account name
                ' right, and at column B otherwise.
                If PrintLastYear Then
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                Else
                    XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, RightHandCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                End If

                ' XLRow now points at the first data row. Its alignment is set back to left for
                ' names and right for figures, and bold is turned off, so data is not formatted
                ' like the headings.
                XLRow = XLRow + 1
                If PrintLastYear Then
                    If YTDFormat <> "YTDONLY" Then XLWS.Range(XLWS.Cells(XLRow, MthLYCol), XLWS.Cells(XLRow, YtdLyCol)).HorizontalAlignment = Excel.Constants.xlRight
                    XLWS.Range(XLWS.Cells(XLRow, YtdLyCol), XLWS.Cells(XLRow, YtdLyCol)).HorizontalAlignment = Excel.Constants.xlRight
                End If
                XLWS.Range(XLWS.Cells(XLRow, AcNameCol), XLWS.Cells(XLRow, AcNameCol)).HorizontalAlignment = Excel.Constants.xlLeft   '8-4-8
                If YTDFormat <> "YTDONLY" Then XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).HorizontalAlignment = Excel.Constants.xlRight

                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = False


                ' Landscape pages with the wider last-year or percent layouts print at 90%, other
                ' landscape pages at 100%. Portrait turns zoom off and relies on fitting one page
                ' wide.
                If NeedLandscape Then
                    If PrintLastYear Or ShowPercent Then
                        XLWS.PageSetup.Zoom = 90
                    Else
                        XLWS.PageSetup.Zoom = 100
                    End If
                Else
                    XLWS.PageSetup.Zoom = False
                End If
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1

                TotLines = TotLines + 1

            End If

            ' The forecast layout has two heading rows: month names, then column types from
            ' GetColType. Both span columns B to MthCol(13), where the total sits.
            If RptNo = "BFTRD" Then


                If PrintToFile Then
                    XLWS.Columns("A:A").ColumnWidth = 30
                    XLWS.Columns("B:" & MthCol(13)).ColumnWidth = 10

                    If SomethingPrinted = False Then


                        XLWS.ResetAllPageBreaks()


                        ' The vertical page break goes just after the total column, e.g. "N" gives
                        ' "O", keeping the forecast one page wide.
                        sX = Chr((Asc(MthCol(13))) + 1)

                        XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, sX))
                        XLWS.PageSetup.FitToPagesTall = False
                        XLWS.PageSetup.FitToPagesWide = 1
                        XLWS.PageSetup.Zoom = False
                    End If

                    XLCol = 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MthCol(13))).Font.Bold = True

                End If

                ' Months start at FirstMonthForReporting and wrap after 12. With 7 the order is 7
                ' to 12, then 1 to 6.
                MthNbr = FirstMonthForReporting - 1
                For iNbr = 1 To 12
                    ' For column types "A" and "B", unless Print12Cols is set, the headings stop
                    ' after NbrActuals months. With NbrActuals 4 only four months are written.
                    If sColType = "A" Or sColType = "B" Then
                        If iNbr > NbrActuals And Print12Cols = 0 Then
                            Exit For
                        End If
                    End If
                    MthNbr = MthNbr + 1
                    If MthNbr = 13 Then MthNbr = 1
                    sX = Mths(MthNbr)
                    XLCol = XLCol + 1

                    XLWS.Cells(XLRow, XLCol).Value = sX
                Next

                ' The total heading goes through CheckUpperCase, so it follows UpperCaseFlag like
                ' the other headings.
                sSumName = "Total"
                sX = ""
                Call CheckUpperCase(sX, UpperCaseFlag, sSumName)
                XLWS.Cells(XLRow, MthCol(13)).Value = sSumName
                XLRow = XLRow + 1

                XLCol = 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MthCol(13))).Font.Bold = True
                TotLines = TotLines + 1

                ' Repeats the same month walk and early stop as the first row, so each type label
                ' lines up under its month name.
                MthNbr = FirstMonthForReporting - 1
                For iNbr = 1 To 12
                    If sColType = "A" Or sColType = "B" Then
                        If iNbr > NbrActuals And Print12Cols = 0 Then
                            Exit For
                        End If
                    End If
                    MthNbr = MthNbr + 1
                    If MthNbr = 13 Then MthNbr = 1

                    Call GetColType(sColType, sThisCol, sThisMth, NbrBudgets, iNbr, NbrActuals)

                    XLCol = XLCol + 1

                    XLWS.Cells(XLRow, XLCol).Value = sThisMth
                Next

                ' XLRow - 1 is the month-name row, so both heading rows are right-aligned
                ' together. Only the lower row gets the underline.
                XLWS.Range(XLWS.Cells(XLRow - 1, "B"), XLWS.Cells(XLRow, MthCol(13))).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, MthCol(13))).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

                XLRow = XLRow + 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, MthCol(13))).Font.Bold = False
                TotLines = TotLines + 2
            End If

            TotLines = TotLines + 2

            ' NeedHdg is cleared so later calls do not reprint headings unless a page break sets
            ' it True again.
            NeedHdg = False

        End If

        ' Selecting column A of the first data row and freezing panes keeps every row above it,
        ' including all headings, in view. For example, XLRow 8 freezes rows 1 to 7.
        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub
End Module
