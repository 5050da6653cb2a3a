' Prints the break totals of a twelve-month sales report: customer, group, item and salesperson
' subtotals, plus summary and running accumulated rows. Each total routine copies its twelve
' monthly units and values into ColTotUnits/ColTotValue, sets the shared label, indent, underline
' and flag fields, then calls PrepareAndPrintTotals to print from that shared state. Item and
' salesperson totals, and customer totals on CSDMC, also add into GrTotUnits/GrTotValue. Figures
' stored in XtotUnits/XtotValue feed ProcessSummaryTotals, which on a page break (NewPageFlag)
' prints monthly and accumulated rows. Each Printing...Totals flag is raised only while its own
' routine runs.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.Serialization.Formatters
Imports Microsoft.Win32
Partial Module ReportCSDMN
    Private Sub PrintCustTotalFigs()
        ' With no previous customer recorded nothing is copied or printed, but the exit label
        ' still clears PrintingCustTotals.
        If sLastCust = "" Then GoTo CustTotExit
        PrintingCustTotals = True
        ' Months 1 to 12 are copied into the print columns; units and values are each handled only
        ' when the report prints them, and only CSDMC rolls customer totals into the grand totals.
        For I = 1 To 12
            If UnitsOnly Or PrintBoth Then
                ColTotUnits(I) = CustTotUnits(I)
                If RptNo = "CSDMC" Then GrTotUnits(I) = GrTotUnits(I) + CustTotUnits(I)
            End If
            If ValueOnly Or PrintBoth Then
                ColTotValue(I) = CustTotValue(I)
                If RptNo = "CSDMC" Then GrTotValue(I) = GrTotValue(I) + CustTotValue(I)
            End If
        Next
        ' For sort options 3 and 6 with SummariseGroups, the columns and CSDMC grand totals are
        ' updated but no customer row is printed.
        If SortOption = 3 And SummariseGroups Then GoTo CustTotExit
        If SortOption = 6 And SummariseGroups Then GoTo CustTotExit
        ' TotalDone marks that a blank line was printed in place of the total row: without group
        ' sorting when no detail lines were printed, and for sort options 3 and 6 when exactly one
        ' detail line was printed.
        TotalDone = 0
        If ExcludeItems = 0 Then
            If SortByGroup = False Then
                If LinesPrinted < 1 Then PrintaBlankLine(TotLines) : TotalDone = True
            Else
                If (SortOption = 2) And (GroupsPrinted = 1) Then
                End If
                If (SortOption = 3) And (LinesPrinted = 1) Then PrintaBlankLine(TotLines) : TotalDone = True
                If (SortOption = 5) And (GroupsPrinted = 1) Then
                End If
                If (SortOption = 6) And (LinesPrinted = 1) Then PrintaBlankLine(TotLines) : TotalDone = True
            End If
        End If
        ' The row prints when no blank line replaced it and there were detail lines, or groups are
        ' summarised, or items are excluded; the "Total " prefix is used only when neither
        ' customers nor items are excluded.
        If (Not TotalDone) And ((LinesPrinted > 0) Or SummariseGroups Or ExcludeItems) Then
            If (ExcludeCustomers = 0) And (ExcludeItems = 0) Then
                sTotalText = "Total " & sLastCust
            Else
                sTotalText = sLastCust
            End If
            InDent = 3 : NeedUnderLine = True
            ' CSDMC and SSPMTH drop the underline when items are excluded, except under sort
            ' option 2.
            If (RptNo = "CSDMC" Or RptNo = "SSPMTH") And ExcludeItems And (SortOption <> 2) Then NeedUnderLine = 0
            InDent = 3
            ' Indent grows by 3 for sort option 3 and by 3 for SSPMTH, so SSPMTH sorted by option
            ' 3 is indented 9.
            If SortOption = 3 Then InDent = InDent + 3
            If RptNo = "SSPMTH" Then InDent = InDent + 3
            TotalSalesV = TotValueV
            PrepareAndPrintTotals()
        End If
        ' On a CSDMC page break only the customer values are copied to XtotValue; XtotUnits keeps
        ' whatever an earlier total stored there.
        If RptNo = "CSDMC" And NewPageFlag Then
            For I = 1 To 12 'Carry Forward Report Cumulatives when Breaking Pages for next sales person
                XtotValue(I) = CustTotValue(I)
                If UnitsOnly Or PrintBoth Then
                End If
                If ValueOnly Or PrintBoth Then
                End If
            Next
            If ValueOnly Or PrintBoth Then sTotalType = "$" Else sTotalType = ""
            ' Sort options 3 and 6 get their summary from PrintGroupTotals instead, which carries
            ' group figures forward.
            If SortOption <> 3 And SortOption <> 6 Then ProcessSummaryTotals()
            sTotalType = ""
        End If
        ' Clearing sLastGroup makes a following PrintGroupTotals call exit without printing.
        If SortByGroup = True Then If SortOption = 2 Then sLastGroup = ""
CustTotExit:
        PrintingCustTotals = 0
    End Sub
    Private Sub PrintGroupTotals()
        ' PrintingCatgyTotals is cleared at the exit label even when this early exit is taken.
        If sLastGroup = "" Then GoTo SkipGroupAccums 'Should never occur but just in Case
        PrintingCatgyTotals = True
        ' Group totals only fill the print columns; unlike item and salesperson totals they are
        ' not added to the grand totals.
        For I = 1 To 12
            If UnitsOnly Or PrintBoth Then ColTotUnits(I) = GroupTotUnits(I)
            If ValueOnly Or PrintBoth Then ColTotValue(I) = GroupTotValue(I)
        Next
        ' A group with a single detail line gets a blank line before its total, except when
        ' summarising or under sort option 2; the total row still prints afterwards.
        If (GroupLines = 1) And (Not SummariseGroups) Then If SortOption <> 2 Then PrintaBlankLine(TotLines)
        If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
            sTotalText = "Total " & sLastGroup
            ' When items are excluded or groups summarised under the listed sort options, the bare
            ' group name is the label.
            If (SortOption = 2 Or SortOption = 3) Then If ExcludeItems Or SummariseGroups Then sTotalText = sLastGroup
        End If
        If RptNo = "CSDMI" Then
            sTotalText = "Total " & sLastGroup
            If (SortOption = 5 Or SortOption = 6) Then If ExcludeItems Or SummariseGroups Then sTotalText = sLastGroup
        End If
        InDent = 3
        If SortOption = 2 Or SortOption = 5 Then InDent = 3
        If SortOption = 3 Then InDent = 3
        If SortOption = 6 Then InDent = 3
        ' With SummariseGroups the underline is dropped unless a customer or item total is in
        ' progress at the time.
        NeedUnderLine = True : If SummariseGroups Then If PrintingCustTotals = 0 And PrintingItemTotals = 0 Then NeedUnderLine = 0
        If SortOption = 2 And ExcludeItems Then NeedUnderLine = 0
        ' Final indent: 6 for sort options 2 and 5, otherwise 3.
        InDent = 3
        If SortOption = 5 Then InDent = 6
        If SortOption = 2 Then InDent = 6
        sTotalFlag = "GRP"
        TotalSalesV = TotValueV
        PrepareAndPrintTotals()

        ' A trailing blank line follows the group row except for the listed report and sort
        ' combinations.
        If RptNo = "CSDMI" Then
            Okay = True
            If SortOption = 5 And SummariseGroups Then Okay = False
            If SortOption = 6 Then Okay = False
            If Okay = True Then PrintaBlankLine(TotLines)
        End If
        If RptNo = "CSDMC" Then
            Okay = True
            If SortOption = 2 And SummariseGroups Then Okay = False
            If SortOption = 3 Then Okay = False
            If Okay = True Then PrintaBlankLine(TotLines)
        End If
        If (RptNo = "SSPMTH") Then GoTo SkipGroupAccums
        ' Sort options 3 and 6 carry group figures into Xtot so a page break prints them as the
        ' summary.
        If SortOption = 3 Or SortOption = 6 Then
            For I = 1 To 12 'Carry Forward Sub_Group Cumulatives 
                If UnitsOnly Or PrintBoth Then XtotUnits(I) = GroupTotUnits(I)
                If ValueOnly Or PrintBoth Then XtotValue(I) = GroupTotValue(I)
            Next
            If NewPageFlag Then ProcessSummaryTotals()
        End If
SkipGroupAccums:
        PrintingCatgyTotals = 0
    End Sub
    Private Sub PrintItemTotals()
        ' PrintingItemTotals is still cleared at the exit label when nothing is printed.
        If sLastItem = "" Then GoTo SkipItemPrint 'Should never occur but just in case
        PrintingItemTotals = True
        For I = 1 To 12
            ' Grand totals are updated before any skip below, so items with no printed row still
            ' count in them.
            If UnitsOnly Or PrintBoth Then ColTotUnits(I) = ItemTotUnits(I) : GrTotUnits(I) = GrTotUnits(I) + ItemTotUnits(I)
            If ValueOnly Or PrintBoth Then ColTotValue(I) = ItemTotValue(I) : GrTotValue(I) = GrTotValue(I) + ItemTotValue(I)
        Next
        'Adjust for SummariseGroups =1, SortOption=3  or 6 (Group by Sub_Group) and ExcludeItems
        If SortOption = 3 And SummariseGroups Then GoTo SkipItemPrint
        ' Under sort option 6, AryItemAvailable(LastSub) is added into GroupSOH for each item
        ' total not summarised.
        If SortOption = 6 Then
            If SummariseGroups Then GoTo SkipItemPrint
            GroupSOH = GroupSOH + AryItemAvailable(LastSub)
        End If
        TotalDone = 0
        ' This mirrors the customer routine with ExcludeCustomers in place of ExcludeItems: a
        ' blank line replaces the row when there were no detail lines, or exactly one under sort
        ' option 6.
        If ExcludeCustomers = 0 Then
            If SortByGroup = False Then
                If LinesPrinted < 1 Then PrintaBlankLine(TotLines) : TotalDone = True
            Else
                If (SortOption = 5) And (GroupsPrinted = 1) Then
                End If
                If (SortOption = 6) And (LinesPrinted = 1) Then PrintaBlankLine(TotLines) : TotalDone = True
            End If
        End If
        If (Not TotalDone) And ((LinesPrinted > 0) Or SummariseGroups Or ExcludeCustomers) Then
            If (ExcludeCustomers = 0) And (ExcludeItems = 0) Then
                sTotalText = "Total " & sLastItem
            Else
                ' Under exclusions the label depends on the sort option; sort option 5 uses the
                ' group name, and other options leave sTotalText as it was.
                If SortOption = 4 Then sTotalText = sLastItem
                If SortOption = 5 Then sTotalText = sLastGroup
                If SortOption = 6 Then sTotalText = sLastItem
            End If
            InDent = 6 : NeedUnderLine = True
            If RptNo = "CSDMI" And ExcludeCustomers And SortOption <> 5 Then NeedUnderLine = False
            ' Order totals for the item at LastItemSub are added to the grand order totals only
            ' when the item row is actually printed.
            If RptNo = "CSDMI" And IncludeSaleOrders Then
                ItemTotalOrderUnits = ItemTotOrderUnits(LastItemSub)
                ItemTotalOrderValue = ItemTotOrderValue(LastItemSub)
                GrTotalOrderUnits = GrTotalOrderUnits + ItemTotalOrderUnits
                GrTotalOrderValue = GrTotalOrderValue + ItemTotalOrderValue
            End If
            sTotalFlag = "ITEM"
            ' Unlike the other totals, which pass TotValueV, the item row takes its sales figure
            ' from the item's own slot.
            TotalSalesV = ItemTotTotal(LastItemSub) 'item totals are on Sale excl component Unit of Measure
            PrepareAndPrintTotals()
        End If
        ' Both units and values are carried forward here, whether or not a row was printed.
        For I = 1 To 12
            If UnitsOnly Or PrintBoth Then XtotUnits(I) = ItemTotUnits(I)
            If ValueOnly Or PrintBoth Then XtotValue(I) = ItemTotValue(I)
        Next
        If SortByGroup = True Then If SortOption = 5 Then sLastGroup = ""
        ' The summary for sort options 3 and 6 comes from PrintGroupTotals instead.
        If RptNo = "CSDMI" And NewPageFlag And SortOption <> 3 And SortOption <> 6 Then ProcessSummaryTotals() 'This to carry forward Report Cumulatives when Breaking Pages for next Item
SkipItemPrint:
        PrintingItemTotals = 0
    End Sub
    Private Sub PrintSalespersonTotalFigs()
        If sLastSalesperson = "" Then GoTo SalespersonTotExit
        PrintingSalespersonTotals = True
        For I = 1 To 12
            If UnitsOnly Or PrintBoth Then ColTotUnits(I) = SalesPersonTotUnits(I) : GrTotUnits(I) = GrTotUnits(I) + SalesPersonTotUnits(I)
            If ValueOnly Or PrintBoth Then ColTotValue(I) = SalesPersonTotValue(I) : GrTotValue(I) = GrTotValue(I) + SalesPersonTotValue(I)
        Next
        TotalDone = 0
        ' Same blank-line rule as the customer routine, without the exclusion check.
        If SortByGroup = False Then
            If LinesPrinted < 1 Then PrintaBlankLine(TotLines) : TotalDone = True
        Else
            If (SortOption = 2) And (GroupsPrinted = 1) Then
            End If
            If (SortOption = 3) And (LinesPrinted = 1) Then
                PrintaBlankLine(TotLines)
                TotalDone = True
            End If
            If (SortOption = 5) And (GroupsPrinted = 1) Then
            End If
            If (SortOption = 6) And (LinesPrinted = 1) Then
                PrintaBlankLine(TotLines)
                TotalDone = True
            End If
        End If
        sTotalText = "Total " & sLastSalesperson
        InDent = InDent + 3 : NeedUnderLine = True
        ' The indent always ends at 3 regardless of its previous value.
        InDent = 3
        NeedRGB = True ' Only for Sales Person Report so we define the bar at the left hand side.
        sTotalFlag = "SP"
        TotalSalesV = TotValueV
        PrepareAndPrintTotals()
        ' On a page break only the salesperson values are copied to XtotValue before the summary
        ' prints.
        If NewPageFlag Then
            For I = 1 To 12  'Carry Forward Sales Person Cumulatives when Breaking Pages 
                XtotValue(I) = SalesPersonTotValue(I)
                If UnitsOnly Or PrintBoth Then
                End If
                If ValueOnly Or PrintBoth Then
                End If
            Next
            If ValueOnly Or PrintBoth Then sTotalType = "$" Else sTotalType = ""
            ProcessSummaryTotals()
            sTotalType = ""
        End If
        If SortByGroup = True Then If SortOption = 2 Then sLastGroup = ""
SalespersonTotExit:
        PrintingSalespersonTotals = 0
    End Sub
    ''' <summary>
    ''' Prints a monthly totals row from XtotUnits/XtotValue and, for detail reports, a cumulative
    ''' row; the columns are overwritten with these figures.
    ''' </summary>
    Private Sub ProcessSummaryTotals()
        ' Advances the Excel row and draws a separator before the summary block; another separator
        ' closes it.
        XLRow = XLRow + 1 : DrawExcelLine()
        For I = 1 To 12
            ColTotUnits(I) = XtotUnits(I)
        Next I
        For I = 1 To 12
            ColTotValue(I) = XtotValue(I)
        Next I
        ' PrintingAccumTotals is raised while the summary rows print, and the underline is off for
        ' them.
        If SummaryReport = True Then sTotalText = "Totals" Else sTotalText = "Monthly Totals"
        If ValueOnly Or PrintBoth Then sTotalType = "$" Else sTotalType = ""
        PrintingAccumTotals = True
        NeedUnderLine = 0
        sTotalFlag = "GT"
        TotalSalesV = TotValueV
        PrepareAndPrintTotals()
        'Get Accumulated Totals for report.
        If DetailReport = True Then
            ' Characters 5 and 6 of sFromYMD give the starting month; one is subtracted so the
            ' first loop pass lands on it, and month 1 gives 0, turned into 12, which then wraps
            ' to 1.
            iMth = Val(Mid(sFromYMD, 5, 2)) - 1
            If iMth = 0 Then iMth = 12
            ' Months are walked in report order from the start month, wrapping after 12. A month
            ' equal to FirstMonthForReporting restarts the running total at its own figure; any
            ' other month adds its figure to the previous month's column. E.g. start 7, first 7,
            ' values 100, 50, 20 give 100, 150, 170.
            For I = 1 To 12
                iMth = iMth + 1
                If iMth = 13 Then iMth = 1
                ColTotUnits(iMth) = 0 : ColTotValue(iMth) = 0
                If iMth = FirstMonthForReporting Then
                    ColTotUnits(iMth) = XtotUnits(iMth)
                    ColTotValue(iMth) = XtotValue(iMth)
                Else
                    ' If the start month is not FirstMonthForReporting, its previous month is not
                    ' yet visited and still holds that month's monthly figure loaded above.
                    If iMth = 1 Then LastMth = 12 Else LastMth = iMth - 1
                    ColTotUnits(iMth) = ColTotUnits(LastMth)
                    ColTotUnits(iMth) = ColTotUnits(iMth) + XtotUnits(iMth)
                    ColTotValue(iMth) = ColTotValue(LastMth)
                    ColTotValue(iMth) = ColTotValue(iMth) + XtotValue(iMth)
                End If
            Next I
            sTotalFlag = "GT"
            If ValueOnly Or PrintBoth Then sTotalType = "$" Else sTotalType = ""
            sTotalText = "Accumulated Totals"
            PrepareAndPrintTotals()
        End If
        DrawExcelLine()
        PrintingAccumTotals = 0
    End Sub
    Public Sub GetListElement(ByRef sX As String, ByRef ListElement As Short)
        'Walk the Category list to find an element # to match sX
        ListElement = 0
        For ListSub = 1 To TotListSub
            If CustomListText(ListSub) = sX Then ListElement = ListSub : Exit For
        Next
    End Sub
End Module
