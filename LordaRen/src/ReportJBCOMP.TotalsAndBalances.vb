' Builds a job-by-account figures matrix for a report and writes its closing totals to an Excel
' worksheet, with a helper that draws rules on printer output. Each posted amount goes through
' JBCol_UpdateAccountBalance. It keeps the amount only if the account is known, its code starts at
' 4 or above, the amount is non-zero and the date falls in the current period (or in last year's
' period when month totals are shown). A kept amount goes into one row per job and account pair,
' which IncreaseMatrix appends when needed, and into month arrays keyed by job. ExcelListTots
' later writes the GrTot* grand totals in one of three layouts, using the shared XLWS and XLRow
' worksheet position.
Imports MYOB.AccountRight.SDK.Contracts
Imports Excel = Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports Newtonsoft.Json
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Partial Module ReportJBCOMP

    ''' <summary>
    ''' Writes the closing totals from the GrTot* grand totals in a layout chosen by ShowJobsColumn
    ''' and ShowMonthTotals. Gross profit, net profit and surplus are derived rather than stored:
    ''' income 1000, cost 400, expenses 300, other income 50 and other expense 20 give 600, 300 and
    ''' 330.
    ''' </summary>
    Private Sub ExcelListTots()

        If ShowJobsColumn = 0 Then

            ' Moves down first, so the border closes the last detail row and the shaded totals row
            ' sits beneath it.
            XLRow += 1
            CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

            CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            ' Flat layout: each chosen category goes in its own column as text with a leading
            ' dollar sign.
            If ShowMonthTotals = False Then
                If InclInc = True Then
                    XLWS.Cells(XLRow, IncCol).Value = "$" & GrTotInc
                End If
                If InclCos = True Then
                    XLWS.Cells(XLRow, CosCol).Value = "$" & GrTotCos
                End If
                TotV = GrTotInc - GrTotCos
                If InclGP = True Then
                    XLWS.Cells(XLRow, GPCol).Value = "$" & TotV
                End If
                If InclExp = True Then
                    XLWS.Cells(XLRow, ExpCol).Value = "$" & GrTotExp
                End If
                TotV = GrTotInc - GrTotCos - GrTotExp
                If InclNP = True Then
                    XLWS.Cells(XLRow, NPCol).Value = "$" & TotV
                End If
                If InclOInc = True Then
                    XLWS.Cells(XLRow, OIncCol).Value = "$" & GrTotOInc
                End If
                If InclOexp = True Then
                    XLWS.Cells(XLRow, OExpCol).Value = "$" & GrTotOExp
                End If
                TotV = GrTotInc - GrTotCos - GrTotExp + GrTotOInc - GrTotOExp
                If InclSurplus = True Then
                    XLWS.Cells(XLRow, SurplusCol).Value = "$" & TotV
                End If
                ' Steps past the totals row and gives it a double bottom border.
                XLRow += 1
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            End If

            If ShowMonthTotals = True Then
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                ' Months run from the from-month to the to-month, wrapping from 12 to 1 when the
                ' range crosses a year end.
                MthNbr = Val(Mid(sFromYMD, 5, 2)) - 1
                ' The I > 1 test matters when the range runs a full year: March to February starts
                ' MthNbr at 2, which already equals LastMonth, and without the test the loop would
                ' stop before writing any month.
                LastMonth = Val(Mid(sToYMD, 5, 2))
                For I = 1 To 12
                    If I > 1 And MthNbr = LastMonth Then Exit For
                    MthNbr = MthNbr + 1
                    If MthNbr > 12 Then MthNbr = 1
                    If IncludeThisYear <> 0 Then
                        ' Each month takes two adjacent columns after the heading columns, this
                        ' year first and last year second, so month I = 3 lands in HdgCols + 5 and
                        ' HdgCols + 6.
                        ColNbr = HdgCols + I * 2 - 1
                        XLWS.Cells(XLRow, ColNbr).Value = TotMonth(MthNbr)
                    End If
                    If IncludeLastYear <> 0 Then
                        ColNbr = HdgCols + I * 2
                        XLWS.Cells(XLRow, ColNbr).Value = TotMonthLY(MthNbr)
                    End If
                Next 'I
                XLRow += 1
                CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                ' Builds a footnote from the chosen category names in category order and writes it
                ' in column A below the totals.
                sX = "Note: The figures are "
                If InclInc Then
                    sX = sX & "Income"
                End If
                If InclCos Then
                    sX = sX & "Cost of Sales"
                End If
                If InclGP Then
                    sX = sX & "Gross Profit"
                End If
                If InclExp Then
                    sX = sX & "Expenses"
                End If
                If InclNP Then
                    sX = sX & "Net Profit"
                End If
                If InclOInc Then
                    sX = sX & "Other Income"
                End If
                If InclOexp Then
                    sX = sX & "Other Expense"
                End If
                If InclSurplus Then
                    sX = sX & "Surplus"
                End If
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow += 1
            End If

        End If

        ' Jobs layout: plain numbers go into the column after the last sorted job, on the row each
        ' category already uses; each iSub pass writes one category, so the eight rows are filled
        ' in order.
        If ShowJobsColumn <> 0 Then
            For iSub = 1 To 8
                If iSub = 1 And InclInc Then
                    XLWS.Cells(IncRow, ValueCol(TotSortedJobs + 1)).Value = GrTotInc
                End If
                If iSub = 2 And InclCos Then
                    XLWS.Cells(CosRow, ValueCol(TotSortedJobs + 1)).Value = GrTotCos
                End If
                TotV = GrTotInc - GrTotCos
                If iSub = 3 And InclGP Then
                    XLWS.Cells(GPRow, ValueCol(TotSortedJobs + 1)).Value = TotV
                End If
                If iSub = 4 And InclExp Then
                    XLWS.Cells(ExpRow, ValueCol(TotSortedJobs + 1)).Value = GrTotExp
                End If
                TotV = GrTotInc - GrTotCos - GrTotExp
                If iSub = 5 And InclNP Then
                    XLWS.Cells(NPRow, ValueCol(TotSortedJobs + 1)).Value = TotV
                End If
                If iSub = 6 And InclOInc Then
                    XLWS.Cells(OIncRow, ValueCol(TotSortedJobs + 1)).Value = GrTotOInc
                End If
                If iSub = 7 And InclOexp Then
                    XLWS.Cells(OExpRow, ValueCol(TotSortedJobs + 1)).Value = GrTotOExp
                End If
                TotV = GrTotInc - GrTotCos - GrTotExp + GrTotOInc - GrTotOExp
                If iSub = 8 And InclSurplus Then
                    XLWS.Cells(SurplusRow, ValueCol(TotSortedJobs + 1)).Value = TotV
                End If
            Next 'iSub
        End If

    End Sub

    ''' <summary>
    ''' Draws a rule below the current print line from the first job tab to past the last one,
    ''' scaling tab positions by 82 plus fixed margins. It then moves the print position up by 100
    ''' and counts the line in TotLines.
    ''' </summary>
    Private Sub PrintLine_Renamed()
        Printer.DrawWidth = Underline
        LHS = JobTab(1) * 82 + 400
        RHS = JobTab(TotSortedJobs + 1) * 82 + 1500
        Printer.Line(LHS, Printer.CurrentY + 80, RHS, Printer.CurrentY + 80, -1, False, False)
        Printer.CurrentY = Printer.CurrentY - 100
        TotLines = TotLines + 1
    End Sub

    ''' <summary>
    ''' Underlines the previous worksheet row across the job value columns only, starting at the
    ''' first value column rather than at the heading columns.
    ''' </summary>
    Private Sub DrawExcelLine()
        CType(XLWS, Excel._Worksheet).Range(XLWS.Cells(XLRow - 1, ValueCol(1)), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

    End Sub

    ''' <summary>
    ''' Adds one posted amount (XAmt dated sXDate) for the current job and account to the matrix.
    ''' Callers must set sCrtAcCode, sCrtJobCode, JobSub, XAmt and sXDate first. The outcome shows
    ''' in Okay and in the FiguresFound flags.
    ''' </summary>
    Private Sub JBCol_UpdateAccountBalance(ByRef AryAcBal() As Decimal)
        Dim ListMonths As Short
        Dim ValidFigure As Boolean
        ListMonths = 0
        Okay = True
        ' The binary search needs AcCode sorted; zero or less means the account is unknown and the
        ' figure is dropped.
        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
        If AcSub > 0 Then
            sCrtLD = Left$(AcCode(AcSub), 1)
            ' sCrtLD keeps the code's leading character for the category tests further down.
            If sCrtLD < "4" Then
                Okay = False
            End If
        Else
            Okay = False
        End If

        If XAmt = 0 Then Okay = False
        ' ValidFigure records that the account and amount passed, so the last-year test below runs
        ' only for figures rejected on date alone.
        ValidFigure = Okay
        Roundup(XAmt, 0)
        ListMonths = 0
        If Okay Then
            'Have figures - now work out Month to call figures on
            'Make sure date of figures is in the required period
            sXThisDate = Mid$(sXDate, 7, 4) & Mid$(sXDate, 4, 2) & "01"   'yyyymm01
            If sXThisDate >= sFromYMD And sXThisDate <= sToYMD Then
                'Okay
                Okay = True
            Else
                Okay = False
            End If
        End If
        ' A figure outside the current period may still count toward last year's month columns.
        ' ListMonths = -1 marks it as last-year only, so it never reaches AryAcBal or the
        ' current-year months.
        If Okay = False And ValidFigure Then
            If ShowMonthTotals Then
                If sXThisDate >= sFromYMDLY And sXThisDate <= sToYMDLY Then
                    'Okay
                    Okay = True
                    ListMonths = -1
                Else
                    Okay = False
                End If
            End If
        End If

        If Okay Then
            If JobSub <= 0 Then
                'well, shouldn't happen
            Else
                ' A linear search for an existing row holding this job and account pair, so
                ' repeated postings to one pair add up in one row.
                ArySub = 0
                For I = 1 To TotArySub
                    If AryJobCode(I) = sCrtJobCode Then
                        If AryAcCode(I) = sCrtAcCode Then
                            ArySub = I
                            Exit For
                        End If
                    End If
                Next 'I
                ' With no row yet, IncreaseMatrix appends one at TotArySub and copies the
                ' account's details from AcSub.
                If ArySub = 0 Then
                    IncreaseMatrix()
                    ArySub = TotArySub
                End If
                If ArySub > 0 And ListMonths = 0 Then AryAcBal(ArySub) = AryAcBal(ArySub) + XAmt

                If ShowMonthTotals Then
                    MM = Val(Mid(sXThisDate, 5, 2))
                    ' Okay is reused to decide whether the leading digit belongs to a chosen
                    ' category: 4 income, 5 cost of sales, 6 expenses, 8 other income and 9 other
                    ' expense. A leading 7 never enters the month figures.
                    Okay = False
                    'Include test of which A/C numbers/AccType is to be included.
                    If sCrtLD = "4" And (InclInc Or InclGP Or InclNP Or InclSurplus) Then Okay = True
                    If sCrtLD = "5" And (InclCos Or InclGP Or InclNP Or InclSurplus) Then Okay = True
                    If sCrtLD = "6" And (InclExp Or InclNP Or InclSurplus) Then Okay = True
                    If sCrtLD = "8" And (InclOInc Or InclSurplus) Then Okay = True
                    If sCrtLD = "9" And (InclOexp Or InclSurplus) Then Okay = True
                    If Okay And ListMonths = 0 Then
                        ' Digits 4 and 8 add while the rest subtract, so a month cell nets income
                        ' against costs: 500 income and 200 expense give 300. Cells are keyed by
                        ' month and JobSub, so all accounts of a job share one cell.
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            AryAcMonth(MM, JobSub) = AryAcMonth(MM, JobSub) + XAmt
                        Else
                            AryAcMonth(MM, JobSub) = AryAcMonth(MM, JobSub) - XAmt
                        End If
                    ElseIf Okay Then
                        If sCrtLD = "4" Or sCrtLD = "8" Then
                            AryAcMonthLY(MM, JobSub) = AryAcMonthLY(MM, JobSub) + XAmt
                        Else
                            AryAcMonthLY(MM, JobSub) = AryAcMonthLY(MM, JobSub) - XAmt
                        End If
                    End If
                End If
                ' These flags are also set for last-year-only figures, so a job with only last
                ' year's postings still counts as active.
                JobIsActive(JobSub) = True
                JobFiguresFound(JobSub) = True
                AcFiguresFound(AcSub) = True
                FiguresFound = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Appends a row for the current job and account in the parallel Ary* arrays, growing them all
    ''' by 200 slots once TotArySub passes MaxArySub. It relies on sCrtJobCode, JobSub and AcSub
    ''' being set by the caller.
    ''' </summary>
    Private Sub IncreaseMatrix()
        'Add to the Figures Matrix at TotArySub
        TotArySub = TotArySub + 1
        If TotArySub > MaxArySub Then
            MaxArySub = MaxArySub + 200
            ReDim Preserve AryJobCode(MaxArySub)
            ReDim Preserve AryJobSub(MaxArySub)
            ReDim Preserve AryAcCode(MaxArySub)
            ReDim Preserve AryAcSub(MaxArySub)
            ReDim Preserve AryAcLevel(MaxArySub)
            ReDim Preserve AryAcType(MaxArySub)
            ReDim Preserve AryParentAcCode(MaxArySub)
            ReDim Preserve AryParentSub(MaxArySub)
            ReDim Preserve AryAcBal(MaxArySub)
            ' ReDim Preserve can only resize the last dimension, so the month index must stay
            ' first and fixed at 12. Only the second bound grows here. The month arrays are
            ' indexed by JobSub, so they take at least one slot per job.
            ReDim Preserve AryAcMonth(12, Math.Max(MaxArySub, TotJobSub))
            ReDim Preserve AryAcMonthLY(12, Math.Max(MaxArySub, TotJobSub))
        End If
        AryJobCode(TotArySub) = sCrtJobCode
        AryJobSub(TotArySub) = JobSub
        AryAcCode(TotArySub) = AcCode(AcSub)
        AryAcSub(TotArySub) = AcSub
        AryAcLevel(TotArySub) = AcLevel(AcSub)
        AryAcType(TotArySub) = AcType(AcSub)
        AryParentAcCode(TotArySub) = AcParentCode(AcSub)

        ' Clears the new slot so it starts from zero, whatever the array held before.
        AryAcBal(TotArySub) = 0
    End Sub

End Module
