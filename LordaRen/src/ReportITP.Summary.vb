' Writes the total rows and group heading rows of a sales report into the Excel worksheet XLWS,
' advancing the shared XLRow and TotLines counters as rows are used. PrintSummary turns the
' running totals into display strings with PrepareFigs and AddDollar, derives a margin percentage
' and per-unit and per-period averages, then writes them into whichever columns NoCostCols,
' InclQty, InclSales and DeductionFormat enable. The label, underlines and footer notes depend on
' sSummaryType, which the caller sets before each call and which is cleared at the end.
' PrintGroupHeading handles page breaks, writes the group caption, and resets the group totals and
' currency tracking.
Partial Module ReportITP
    '''---------------------------------------------------------------------------------------------------------------------- Items That Purchased Report

    Private Sub PrintSummary()
        FmtStr = TotQtySold
        ' A quantity setting of 0 decimals is passed to PrepareFigs as -1 rather than 0; the same
        ' rule is repeated for units and units per period below.
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtUnits = FmtStr
        FmtStr = TotSales
        ' The money totals reuse the FmtDecimals and FmtLen left by the quantity step; only the
        ' currency argument differs.
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtSales = FmtStr
        FmtStr = TotCost
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtCost = FmtStr
        FmtStr = TotProfit
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtProfit = FmtStr

        FmtStr = TotGST
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtGST = FmtStr

        AmtV = 0
        ' The margin is taken over sales or over cost depending on CalculatePCSales, and a zero
        ' numerator or divisor leaves it at 0. For example, profit 25 on sales 100 gives 0.25,
        ' which becomes 25 and shows as "25 %".
        If CalculatePCSales Then
            If TotProfit <> 0 And TotSales <> 0 Then AmtV = TotProfit / TotSales
        Else
            If TotProfit <> 0 And TotCost <> 0 Then AmtV = TotProfit / TotCost
        End If
        Roundup(AmtV, 2)
        TotPercent = AmtV * 100
        ' For a non-negative number Str puts a leading space where the sign would go, so Mid
        ' starts at 2 to drop it; a negative value starts at 1 to keep its minus sign.
        If TotPercent < 0 Then N = 1 Else N = 2
        FmtStr = Mid(Str(TotPercent), N)
        FmtDecimals = -1 : FmtLen = 4 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtPercent = FmtStr
        ' A zero margin is shown without the percent sign.
        If Not TotPercent = 0 Then sCrtPercent &= " %"
        FmtStr = TotUnits
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtUnits = FmtStr

        ' Average cost per unit is only worked out when cost columns are shown; zero cost or zero
        ' units gives 0.
        If NoCostCols = 0 Then
            If TotCost <> 0 And TotUnits <> 0 Then AmtV = TotCost / TotUnits Else AmtV = 0
            Roundit(AmtV, 2)
            TotAvCost = AmtV
            FmtStr = TotAvCost
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            sCrtAvCost = FmtStr
        End If

        ' In deduction format the average column holds profit per unit, replacing any cost average
        ' from the step above.
        If DeductionFormat Then
            If TotProfit <> 0 And TotUnits <> 0 Then AmtV = TotProfit / TotUnits Else AmtV = 0
            Roundit(AmtV, 2)
            TotAvCost = AmtV
            FmtStr = TotAvCost
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtAvCost = FmtStr
        End If

        ' TotAvCost is reused here to hold units per period. The DateDiff result plus 1 counts
        ' both end periods, so a range running from the first month to the third gives 2 + 1 = 3
        ' months. When IncludeUnitSales is off, TotAvCost keeps the earlier average, but that
        ' value is only written at the unit-sales column under the same flag.
        If IncludeUnitSales Then
            If UnitSalePeriod = "M" Then
                N = DateDiff(DateInterval.Month, CDate(sFromDate), CDate(sToDate)) + 1
                TotAvCost = TotUnits / N
            Else
                N = DateDiff(DateInterval.Weekday, CDate(sFromDate), CDate(sToDate)) + 1
                TotAvCost = TotUnits / N
            End If
        End If
        FmtStr = TotAvCost
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6 : PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtUnitsPeriod = FmtStr

        ' A "GRPT" summary skips this underline because it draws its own further down.
        If Not NoUnderline And sSummaryType <> "GRPT" Then

            ' NoCostCols is tested both as a truth value and against 0; any nonzero value means
            ' the cost columns are hidden.
            If NoCostCols Then
                If InclQty Then
                    sColA = QtyCol : sColB = sRightCol
                ElseIf InclPrice Then
                    sColA = RateCol : sColB = sRightCol
                End If
            End If
            If NoCostCols = 0 Or InclSales Then
                sColA = SalesCol : sColB = sRightCol
            End If
            DrawExcelLine(sColA, sColB)
            TotLines += 1
        End If
        ' NoUnderline only suppresses the line for one summary, so it is cleared after use.
        NoUnderline = False


        If sSummaryType = "FC" Then XLWS.Cells(XLRow, "A") = "Total " & sLastCurrencyText
        If sSummaryType = "IDF" Then XLWS.Cells(XLRow, "A") = "Identifier Total "
        ' A group total uses one row for the underline and a second row for the label and figures,
        ' so TotLines counts both.
        If sSummaryType = "GRPT" Then
            TotLines += 1
            If NoCostCols And InclQty Then
                sColA = QtyCol
            Else
                sColA = SalesCol
            End If
            sColB = sRightCol
            DrawExcelLine(sColA, sColB)
            TotLines += 1
            XLWS.Cells(XLRow, GroupCol) = "Total " & sLastGroup & " sales"
        End If

        If sSummaryType = "GT" Then
            If RptNo = "ITSCIT" Then
                XLWS.Cells(XLRow, "A") = "Total all Customers "
            Else
                XLWS.Cells(XLRow, "A") = "Total all Items "
            End If
            If DeductionFormat Then
                FmtStr = "$" & DeductionAmount
                AddZeros(FmtStr, 2)
                sX = sDeductionName & " = " & FmtStr & " per unit"
                XLWS.Cells(XLRow, GroupCol) = sX
            End If
        End If

        ' Units and sales go into their own columns only when the layout includes them; the cost
        ' block below also writes units.
        If NoCostCols And InclQty Then XLWS.Cells(XLRow, QtyCol) = sCrtUnits
        If NoCostCols = 0 Or InclSales Then XLWS.Cells(XLRow, SalesCol) = sCrtSales

        If RptNo = "ITSITM" And NoCostCols And InclSales And IncludeGSTCol Then XLWS.Cells(XLRow, GSTCol) = sCrtGST

        ' The cost block appears with cost columns or in deduction format, but deduction format
        ' leaves out the percentage.
        If NoCostCols = 0 Or DeductionFormat Then
            XLWS.Cells(XLRow, CostCol) = sCrtCost
            XLWS.Cells(XLRow, ProfitCol) = sCrtProfit
            If DeductionFormat = 0 Then XLWS.Cells(XLRow, PCentCol) = sCrtPercent
            XLWS.Cells(XLRow, QtyCol) = sCrtUnits
            XLWS.Cells(XLRow, AvCostCol) = sCrtAvCost
        End If

        If IncludeUnitSales Then XLWS.Cells(XLRow, UnitSalesCol) = sCrtUnitsPeriod

        ' The figures row is finished here, so the double underline falls on the next row.
        XLRow += 1 : TotLines += 1
        If DoubleLine Then
            If NoCostCols = 0 Or InclSales Or InclQty Then
                If NoCostCols And InclQty Then
                    sColA = QtyCol
                Else
                    sColA = SalesCol
                End If
                sColB = sRightCol
            End If
            ' With cost columns hidden and sales included, the double line always extends to
            ' sRightCol.
            If NoCostCols And InclSales Then sColB = sRightCol
            DrawExcelDoubleLine(sColA, sColB)
            ' DoubleLine applies to one summary only and is cleared once drawn.
            DoubleLine = 0
        End If

        If sSummaryType = "FC" Or sSummaryType = "IDF" Then XLRow += 1 : TotLines += 1

        ' Only the grand total is followed by a footer describing the report's options, built from
        ' the same flags that shaped its layout.
        If sSummaryType = "GT" Then
            If RptNo = "ITSCIT" Then
                If UseShippingAddress Then
                    HdgText = "Sales by Shipping Address "
                Else
                    HdgText = "Sales by Customer (Item)"
                End If
                If FilterByCustGroup Then HdgText &= ", Filtered by " & GroupDefinitionCustomer
                If ReportByCustGroup Then HdgText &= ", Summarised by " & GroupDefinitionCustomer
                If ReportByItemGroup Then HdgText &= ", Summarised by " & GroupDefinitionItem
                If GroupByIdentifier Then HdgText = HdgText & ", Grouped by Identifier"
            Else
                HdgText = "Sales by Item (Customer)"
                If SortByLocation Then HdgText &= ", Filtered by Location"
                If SummariseByLocn Then HdgText &= ", Summarised by Location"
                If FilterByItemGroup Then HdgText &= ", Filtered by " & GroupDefinitionItem
                If ReportByItemGroup Then HdgText &= ", Summarised by " & GroupDefinitionItem
                If ReportByCustGroup Then HdgText &= ", Summarised by " & GroupDefinitionCustomer
                If UseShippingAddress Then HdgText &= ", Sales by Shipping Address "
            End If

            ' The footer starts one blank row below the totals.
            XLRow += 1 : XLWS.Cells(XLRow, "A") = HdgText
            XLRow += 1
            If IncludeInvoices And IncludeOrders Then
                sX = "Sale types: Invoices and Orders"
            Else
                If IncludeInvoices Then sX = "Sale types: Invoices only"
                If IncludeOrders Then sX = "Sale types: Orders only"
            End If
            XLWS.Cells(XLRow, "A") = sX
            XLRow += 1
            If ForeignSalesFound And ConvertToLocal Then
                XLWS.Cells(XLRow, "A") = "Foreign Currency values have been converted to Local values"
                XLRow += 1
            End If


        End If

        ' After the cost-basis note for the customer report, XLRow is not advanced, so that note
        ' is the last row written.
        If sSummaryType = "GT" And RptNo = "ITSCIT" Then
            If ShipCustNotFound > 0 Then
                sX = "Note: " & ShipCustNotFound & " Shipping addresses with no Customer Cards excluded"
                XLWS.Cells(XLRow, "A") = sX : XLRow += 1
            End If
            If UseLastCost Then
                sX = "Note: Cost of Sales based on Last Cost"
            ElseIf UseStandardCost Then
                sX = "Note: Cost of Sales based on Standard Cost"
            Else
                sX = "Note: Cost of Sales based on Average Cost"
            End If
            XLWS.Cells(XLRow, "A") = sX
        End If

        If sSummaryType = "GT" And RptNo = "ITSITM" Then
            If NoCostCols = 0 Or DeductionFormat Then
                If UseLastCost Then
                    sX = "Note: Cost of Sales based on Last Cost"
                ElseIf UseStandardCost Then
                    sX = "Note: Cost of Sales based on Standard Cost"
                Else
                    sX = "Note: Cost of Sales based on Average Cost"
                End If
                XLWS.Cells(XLRow, "A") = sX : XLRow += 1
            End If
            If ClosedSalesOnlyITP Then
                sX = "Note: Includes Sales closed within the period only"
                XLWS.Cells(XLRow, "A") = sX
            End If
        End If
        ' Clearing sSummaryType means the caller has to set it again before the next summary, or
        ' no label or footer is written.
        sSummaryType = ""
    End Sub

    Private Sub PrintGroupHeading()
        ' With NewPageFlag set, each group after the first printed output begins a fresh page with
        ' headings, and PageNbr is reset. Otherwise a page break without a heading is forced once
        ' TotLines reaches 10 lines short of RptLines.
        If NewPageFlag And SomethingPrinted Then
            NewPage = -1 : NeedHdg = -1 : PageNbr = 0
        Else
            If TotLines >= RptLines - 10 Then NewPage = -1 : NeedHdg = 0
        End If
        If NeedHdg Or NewPage Then DoNewPage()
        ' A cancelled print skips all of the heading output and the state resets below.
        If Not PrtCancelled Then
            If Not NewPageFlag Then
                XLWS.Cells(XLRow, "A").Font.Bold = True
                ' The report's main dimension, customer for ITSCIT and item for ITSITM, goes in
                ' column A and sets Okay. The other dimension goes in column B and clears it. If
                ' neither heading type matches, Okay keeps its value from the previous call.
                If RptNo = "ITSCIT" Then
                    If sHdgType = "Cust" Then
                        XLWS.Cells(XLRow, "A") = sCrtGroup : Okay = True
                    End If
                    If sHdgType = "Item" Then
                        XLWS.Cells(XLRow, "B") = sCrtGroup : Okay = False
                    End If
                End If

                If RptNo = "ITSITM" Then
                    If sHdgType = "Item" Then
                        XLWS.Cells(XLRow, "A") = sCrtGroup : Okay = True
                    End If
                    If sHdgType = "Cust" Then
                        XLWS.Cells(XLRow, "B") = sCrtGroup : Okay = False
                    End If
                End If
                ' Only a main-dimension heading takes a row of its own; a column-B heading shares
                ' its row with the data that follows.
                If Okay Then XLRow += 1 : TotLines += 1

                XLWS.Cells(XLRow, "A").Font.Bold = False
            End If

            sLastGroup = sCrtGroup
            ' Clearing sLastItemCode at a main heading means the first item of the new group is
            ' never treated as a repeat of the previous group's last item.
            If Okay Then sLastItemCode = ""
            ' Group totals and the printed-line count are zeroed only when no group type is
            ' pending, so a heading given a group type keeps accumulating into the current totals.
            If sGroupType = "" Then
                GroupTotSales = 0
                GroupTotCost = 0
                GroupTotProfit = 0
                GroupTotUnits = 0
                LinesPrinted = 0
            End If
            sGroupType = "" : sHdgType = ""

            sCrtUID = ""

            ' Currency tracking restarts empty for each group, with the first and last group
            ' currency set to match and the mixed-currency flag cleared.
            sCrtCurr = ""
            FirstGroupCurrCode = sCrtCurr : sLastGroupCurr = sCrtCurr
            MixedGroupCurrencies = 0
        End If

    End Sub

End Module
