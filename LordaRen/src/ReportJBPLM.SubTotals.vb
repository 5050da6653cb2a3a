' Prints the section totals and the derived profit lines of a report in two layouts: a 13-column
' layout for report codes JBPLM and CTPLM, and a period, year-to-date and last-year layout for
' JBPLS and CTPLS. NewSubTotalLine reads the per-type accumulators for the account type in
' sLastAcType and copies them into GroupTot and GroupTotLastYear or into the SubTotAct fields. It
' then calls PrintSummary, computes and prints any profit line that follows that type, and clears
' the current totals. JBPLM_FindArraySub maps the current AcSub and JobSub to a slot in a set of
' parallel arrays and grows those arrays in blocks of 200.
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer

Partial Module ReportJBPLM
    ''' <summary>
    ''' Parallel arrays indexed 1 to TotArySub, with slots handed out by JBPLM_FindArraySub. In the
    ''' two-dimensional arrays the slot is the last index, because ReDim Preserve can only resize
    ''' the last dimension.
    ''' </summary>
    Dim AryJobSub() As Integer
    Dim AryCrtPd() As Decimal
    Dim AryAct12Mths(,) As Decimal
    Dim AryLastYear(,) As Decimal
    Dim AryHdgLine() As Short
    Dim AryTotLine() As Short
    Dim SectionHeading() As String
    ''' <summary>
    ''' Read here at indices 1 to 13. NewSubTotalLine zeroes GroupTot and SubTot after each section
    ''' but leaves GroupTotLastYear set.
    ''' </summary>
    Dim GroupTot() As Decimal
    Dim GroupTotLastYear() As Decimal
    Dim SubTot() As Decimal
    ''' <summary>
    ''' Summary-layout accumulators, one period, year-to-date and last-year value for each of the
    ''' account types 4, 5, 6, 8 and 9.
    ''' </summary>
    Dim PLSIncomePD As Decimal
    Dim PLSCostSalesPD As Decimal
    Dim PLSExpensesPD As Decimal
    Dim PLSOtherIncPD As Decimal
    Dim PLSOtherExpPD As Decimal
    Dim PLSIncomeYTD As Decimal
    Dim PLSCostSalesYTD As Decimal
    Dim PLSExpensesYTD As Decimal
    Dim PLSOtherIncYTD As Decimal
    Dim PLSOtherExpYTD As Decimal
    Dim PLSIncomeLastYr As Decimal
    Dim PLSCostSalesLastYr As Decimal
    Dim PLSExpensesLastYr As Decimal
    Dim PLSOtherIncLastYr As Decimal
    Dim PLSOtherExpLastYr As Decimal

    ''' <summary>
    ''' Layout accumulators for the 13-column report, with one array per account type.
    ''' NewSubTotalLine reads them at indices 1 to 13.
    ''' </summary>
    Dim PLMIncome() As Decimal
    Dim PLMCostSales() As Decimal
    Dim PLMExpenses() As Decimal
    Dim PLMOtherInc() As Decimal
    Dim PLMOtherExp() As Decimal
    Dim PLMIncomeMthLastYear() As Decimal
    Dim PLMCostSalesMthLastYear() As Decimal
    Dim PLMExpensesMthLastYear() As Decimal
    Dim PLMOtherIncMthLastYear() As Decimal
    Dim PLMOtherExpMthLastYear() As Decimal
    Dim PLMIncomeLastYear As Decimal
    Dim PLMCostSalesLastYear As Decimal
    Dim PLMExpensesLastYear As Decimal
    Dim PLMOtherIncLastYear As Decimal
    Dim PLMOtherExpLastYear As Decimal
    Dim PLMGroupTotLastYear As Decimal
    Dim PLMGrandTotLastYear As Decimal
    Dim PLSGroupTotActPd As Decimal
    Dim PLSGroupTotActYtd As Decimal
    Dim PLSGroupTotActLastYr As Decimal

    Dim HeadingLine As Short
    Dim PrintingGP As Boolean
    ''' <summary>
    ''' Holds VB Boolean values, -1 for True and 0 for False, and is tested directly with If
    ''' PrintingGPOPEB.
    ''' </summary>
    Dim PrintingGPOPEB As Short
    Dim SubTotActPd As Decimal
    Dim SubTotActYtd As Decimal
    Dim SubTotActLastYr As Decimal
    Dim SubTotLastYear As Decimal
    Dim TotalLine As Short
    Dim sCrtHeading As String
    Dim sCrtTotHdg As String
    Dim sLastAcType As String

    Private Sub NewSubTotalLine()
        Dim SkipTotals As Boolean = False
        PrintingGPOPEB = 0
        ' Any other value, including "P", leaves sCrtHeading as it was set by an earlier call.
        Select Case sLastAcType
            Case "4" : sCrtHeading = SectionHeading(1)
            Case "5" : sCrtHeading = SectionHeading(2)
            Case "6" : sCrtHeading = SectionHeading(3)
            Case "8" : sCrtHeading = SectionHeading(4)
            Case "9" : sCrtHeading = SectionHeading(5)
        End Select
        sCrtTotHdg = "Total " & sCrtHeading
        ' For "P", the grand total line is printed only when type 8 or type 9 accounts were found.
        ' For example, 100 income, 40 cost of sales, 30 expenses, 5 other income and 10 other
        ' expenses give 100-40-30+5-10 = 25.
        If sLastAcType = "P" Then
            If Not (FoundType8 = 0 And FoundType9 = 0) Then
                sCrtAcName = SectionHeading(6)
                TotalLine = 6
                PrintingGPOPEB = -1
                PLMGrandTotLastYear = PLMIncomeLastYear - PLMCostSalesLastYear - PLMExpensesLastYear + PLMOtherIncLastYear - PLMOtherExpLastYear
            Else
                SkipTotals = True
            End If
        Else
            sCrtAcName = sCrtTotHdg
        End If
        If Not SkipTotals Then
            ' Copies the section's 13 columns and their last-year counterparts. No case matches
            ' "P", so nothing is copied for it.
            If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                For I = 1 To 13
                    Select Case sLastAcType
                        Case "4"
                            GroupTot(I) = PLMIncome(I)
                            GroupTotLastYear(I) = PLMIncomeMthLastYear(I)
                        Case "5"
                            GroupTot(I) = PLMCostSales(I)
                            GroupTotLastYear(I) = PLMCostSalesMthLastYear(I)
                        Case "6"
                            GroupTot(I) = PLMExpenses(I)
                            GroupTotLastYear(I) = PLMExpensesMthLastYear(I)
                        Case "8"
                            GroupTot(I) = PLMOtherInc(I)
                            GroupTotLastYear(I) = PLMOtherIncMthLastYear(I)
                        Case "9"
                            GroupTot(I) = PLMOtherExp(I)
                            GroupTotLastYear(I) = PLMOtherExpMthLastYear(I)
                    End Select
                Next
            End If
            If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                Select Case sLastAcType
                    Case "4"
                        SubTotActPd = PLSIncomePD
                        SubTotActYtd = PLSIncomeYTD
                        SubTotActLastYr = PLSIncomeLastYr
                    Case "5"
                        SubTotActPd = PLSCostSalesPD
                        SubTotActYtd = PLSCostSalesYTD
                        SubTotActLastYr = PLSCostSalesLastYr
                    Case "6"
                        SubTotActPd = PLSExpensesPD
                        SubTotActYtd = PLSExpensesYTD
                        SubTotActLastYr = PLSExpensesLastYr
                    Case "8"
                        SubTotActPd = PLSOtherIncPD
                        SubTotActYtd = PLSOtherIncYTD
                        SubTotActLastYr = PLSOtherIncLastYr
                    Case "9"
                        SubTotActPd = PLSOtherExpPD
                        SubTotActYtd = PLSOtherExpYTD
                        SubTotActLastYr = PLSOtherExpLastYr
                End Select
            End If
            ' Prints the section total before any derived profit line, so the profit line appears
            ' beneath it.
            If NeedHdg Or NewPage Then DoNewPage()
            PrintSummary()

            PrintingGPOPEB = 0
            ' The empty branches skip the Gross Profit line when no type 4 accounts were found.
            ' They skip the Operating Profit line when neither type 4 nor type 5 accounts were
            ' found.
            If sLastAcType = "5" And FoundType4 = 0 Then
            ElseIf sLastAcType = "6" And FoundType4 = 0 And FoundType5 = 0 Then
            Else
                If sLastAcType = "5" Then
                    sCrtAcName = "Gross Profit"
                    If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                        For I = 1 To 13
                            ' Each column is income minus cost of sales, for example 500 - 320 =
                            ' 180 in column 3.
                            GroupTot(I) = PLMIncome(I) - PLMCostSales(I)
                            GroupTotLastYear(I) = PLMIncomeMthLastYear(I) - PLMCostSalesMthLastYear(I)
                        Next
                        PLMGroupTotLastYear = PLMIncomeLastYear - PLMCostSalesLastYear
                    End If
                    If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                        PLSGroupTotActPd = PLSIncomePD - PLSCostSalesPD
                        PLSGroupTotActYtd = PLSIncomeYTD - PLSCostSalesYTD
                        PLSGroupTotActLastYr = PLSIncomeLastYr - PLSCostSalesLastYr
                    End If
                    PrintingGPOPEB = -1
                    PrintingGP = True
                    ' NeedRGB is set when no type 6, 8 or 9 accounts were found to follow this
                    ' line.
                    If FoundType6 = 0 And FoundType8 = 0 And FoundType9 = 0 Then NeedRGB = True
                End If
                If sLastAcType = "6" Then
                    sCrtAcName = "Operating Profit"
                    If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                        For I = 1 To 13
                            GroupTot(I) = PLMIncome(I) - PLMCostSales(I) - PLMExpenses(I)
                            GroupTotLastYear(I) = PLMIncomeMthLastYear(I) - PLMCostSalesMthLastYear(I) - PLMExpensesMthLastYear(I)
                        Next
                        PLMGroupTotLastYear = PLMIncomeLastYear - PLMCostSalesLastYear - PLMExpensesLastYear
                    End If
                    If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                        PLSGroupTotActPd = PLSIncomePD - PLSCostSalesPD - PLSExpensesPD
                        PLSGroupTotActYtd = PLSIncomeYTD - PLSCostSalesYTD - PLSExpensesYTD
                        PLSGroupTotActLastYr = PLSIncomeLastYr - PLSCostSalesLastYr - PLSExpensesLastYr
                    End If
                    PrintingGPOPEB = -1
                    ' NeedRGB is set only when no type 8 or 9 accounts were found.
                    If FoundType8 = 0 And FoundType9 = 0 Then NeedRGB = True
                End If
                If sLastAcType = "8" Then
                    sCrtAcName = "Earnings before Int & Tax"
                    If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                        For I = 1 To 13
                            GroupTot(I) = PLMIncome(I) - PLMCostSales(I) - PLMExpenses(I) + PLMOtherInc(I)
                            GroupTotLastYear(I) = PLMIncomeMthLastYear(I) - PLMCostSalesMthLastYear(I) - PLMExpensesMthLastYear(I) + PLMOtherIncMthLastYear(I)
                        Next
                        PLMGroupTotLastYear = PLMIncomeLastYear - PLMCostSalesLastYear - PLMExpensesLastYear + PLMOtherIncLastYear
                    End If
                    If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                        PLSGroupTotActPd = PLSIncomePD - PLSCostSalesPD - PLSExpensesPD + PLSOtherIncPD
                        PLSGroupTotActYtd = PLSIncomeYTD - PLSCostSalesYTD - PLSExpensesYTD + PLSOtherIncYTD
                        PLSGroupTotActLastYr = PLSIncomeLastYr - PLSCostSalesLastYr - PLSExpensesLastYr + PLSOtherIncLastYr
                    End If
                    PrintingGPOPEB = -1
                    ' NeedRGB is set only when no type 9 accounts were found.
                    If FoundType9 = 0 Then NeedRGB = True
                End If
                ' A derived line was chosen above, so it is printed in bold. PrintingGP is True
                ' during this PrintSummary call only for the Gross Profit line.
                If PrintingGPOPEB Then
                    If NeedHdg Or NewPage Then DoNewPage()
                    Printer.FontBold = True
                    PrintSummary()
                    PrintingGPOPEB = 0
                End If
                PrintingGP = False
            End If
        End If
        ' The spreadsheet row steps back one for the line drawing and then forward two, a net
        ' advance of one row after the grand total.
        If sLastAcType = "P" Then
            XLRow -= 1
            If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                DrawExcelLinePLM()
            Else
                DrawExcelLinePLS()
            End If
            XLRow += 2
        End If
        ' Clears the current-section totals so the next section starts from zero. SubTotActLastYr
        ' and GroupTotLastYear are not cleared here.
        For I = 1 To 13 : GroupTot(I) = 0 : Next I
        For I = 1 To 13 : SubTot(I) = 0 : Next I
        SubTotActPd = 0
        SubTotActYtd = 0
        SubTotLastYear = 0
    End Sub

    ''' <summary>
    ''' Does a linear search over slots 1 to TotArySub for the current AcSub and returns the slot
    ''' index in ArySub. Without Consolidate, slots of other JobSub values are skipped, so the same
    ''' AcSub gets one slot per job. With Consolidate, the first slot whose AcSub matches is reused
    ''' across jobs. When nothing matches, a new slot is appended, so ArySub is never left at 0.
    ''' </summary>
    Private Sub JBPLM_FindArraySub(ByRef ArySub As Short)
        ArySub = 0
        For I = 1 To TotArySub
            If Not Consolidate And AryJobSub(I) <> JobSub Then Continue For
            If AryAcSub(I) = AcSub Then
                ArySub = I
                Exit For
            End If
        Next I
        If ArySub = 0 Then
            TotArySub += 1
            ' Capacity grows by 200 at a time. For example, with MaxArySub at 200, the 201st slot
            ' raises it to 400, and Preserve keeps the existing contents.
            If TotArySub > MaxArySub Then
                MaxArySub += 200
                ReDim Preserve AryAcSub(MaxArySub)
                ReDim Preserve AryJobSub(MaxArySub)
                ReDim Preserve AryCrtPd(MaxArySub)
                ReDim Preserve AryAct12Mths(12, MaxArySub)
                ReDim Preserve AryLastYear(12, MaxArySub)
                ReDim Preserve AryHdgLine(MaxArySub)
                ReDim Preserve AryTotLine(MaxArySub)
            End If
            ArySub = TotArySub

            AryJobSub(ArySub) = JobSub
            AryAcSub(ArySub) = AcSub
            ' A new slot records the TotalLine and HeadingLine values current at the moment it is
            ' created.
            AryTotLine(ArySub) = TotalLine
            AryHdgLine(ArySub) = HeadingLine
        End If
    End Sub

    ''' <summary>
    ''' Advances the spreadsheet row and the caller's line count by one each, with nothing written
    ''' to the row.
    ''' </summary>
    Private Sub PrintSpace(ByRef TotLines As Short)
        XLRow += 1
        TotLines += 1
    End Sub

End Module
