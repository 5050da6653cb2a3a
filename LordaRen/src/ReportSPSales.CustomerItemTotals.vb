' Writes one customer's or one item's subtotal row into an Excel worksheet for a sales report.
' PrintCustTotals first turns the customer's accumulated totals into formatted strings through
' PrepareFigs and PreparePercent. When month columns are on, it does the same for the month
' totals. It then writes either SUBTOTAL formulas over the customer's detail rows or, in
' totals-only mode, the formatted strings. Both methods share module-level state: the Fmt*
' variables carry values into and out of the formatting helpers, and XLRow and TotLines advance by
' one for each row used. PrintItemTotals passes the item accumulators to PrintSPDTotals and then
' zeroes them, so it has to run after an item's last line and before the next item's lines are
' added in.
Partial Module ReportSPSales

    Private Sub PrintCustTotals()

        ' An empty last-customer name means no customer group has been read, so no row is written
        ' and XLRow is left unchanged.
        If sLastCustName = "" Then Exit Sub
        Dim i As Decimal
        Dim si As Short
        ' The month block builds the sCrtMth* strings in the same way as the sCurrent* strings
        ' built further down, but from the TotMthCust* totals.
        If IncludeMthCols <> 0 Then
            FmtStr = TotMthCustSales
            ' FmtLen is shared state, and a zero left from earlier is replaced by the standard
            ' number width before each figure is formatted.
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthSales = FmtStr
            FmtStr = TotMthCustCost
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            ' Costs below 1000 in magnitude, such as 250 or -250, get two trailing spaces appended
            ' after formatting.
            If Math.Abs(TotMthCustCost) < 1000 Then FmtStr = FmtStr & "  "
            sCrtMthCost = FmtStr
            FmtStr = TotMthCustProfit
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthProfit = FmtStr
            Xrs = 0
            ' The percentage is profit over sales when CalculatePCSales is set, otherwise profit
            ' over cost. If either operand is zero the ratio stays 0, which avoids a division by
            ' zero. For example, profit 250 and sales 1000 give 0.25, which is stored as 25.
            If CalculatePCSales <> 0 Then
                If TotMthCustProfit <> 0 And TotMthCustSales <> 0 Then Xrs = TotMthCustProfit / TotMthCustSales
            Else
                If TotMthCustProfit <> 0 And TotMthCustCost <> 0 Then Xrs = TotMthCustProfit / TotMthCustCost
            End If
            TotPercent = CDec(Xrs * 100)
            ' Str puts a leading space before non-negative numbers, and LTrim strips it before
            ' PreparePercent.
            FmtStr = LTrim(Str(TotPercent))
            ' PreparePercent receives only the string, so the decimals and width it works with are
            ' set in the shared variables first.
            FmtDecimals = -1 : FmtLen = 4
            PreparePercent(FmtStr)
            sCrtMthPercent = FmtStr
            FmtStr = LTrim(Str(TotMthCustUnits))
            ' A DecimalsForQty of zero is turned into -1 before quantities are formatted. Any
            ' other value is passed on as the number of quantity decimals.
            If DecimalsForQty = 0 Then
                FmtDecimals = -1
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 6
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtMthUnits = FmtStr
            ' The average column exists only for ITSSPD and ITSSPU. It is sales per unit when
            ' there are no cost columns, and cost per unit otherwise. A zero in either operand
            ' yields the literal "0.00".
            If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                If NoCostCols <> 0 Then
                    If TotMthCustSales = 0 Or TotMthCustUnits = 0 Then
                        FmtStr = "0.00"
                    Else
                        Xrs = TotMthCustSales / TotMthCustUnits
                        ' The quotient is moved to Decimal for Roundup with 2, and the result
                        ' comes back through Double.
                        i = CDec(Xrs) : si = 2 : Roundup(i, si)
                        Xrs = CDbl(i)
                        FmtStr = Xrs
                    End If
                Else
                    If TotMthCustCost = 0 Or TotMthCustUnits = 0 Then
                        FmtStr = "0.00"
                    Else
                        Xrs = TotMthCustCost / TotMthCustUnits
                        i = CDec(Xrs) : si = 2 : Roundup(i, si)
                        Xrs = CDbl(i) : TotAvCost = CDec(Xrs)
                        FmtStr = TotAvCost
                    End If
                End If
            End If
            FmtLen = NbrWdth
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthAvCost = FmtStr
        End If
        ' The full-period figures reuse whatever FmtDecimals holds at this point, which is the
        ' quantity setting whenever the month block has run.
        FmtStr = TotCustSales
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCurrentSales = FmtStr
        FmtStr = TotCustCost
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If Math.Abs(TotCustCost) < 1000 Then FmtStr = FmtStr & "  "
        sCurrentCost = FmtStr
        FmtStr = TotCustProfit
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCurrentProfit = FmtStr
        Xrs = 0
        ' This uses the same percentage rule as the month block, applied to the full-period
        ' totals.
        If CalculatePCSales <> 0 Then
            If TotCustProfit <> 0 And TotCustSales <> 0 Then Xrs = TotCustProfit / TotCustSales
        Else
            If TotCustProfit <> 0 And TotCustCost <> 0 Then Xrs = TotCustProfit / TotCustCost
        End If
        TotPercent = CDec(Xrs * 100)
        FmtStr = LTrim(Str(TotPercent))
        FmtDecimals = -1 : FmtLen = 4
        PreparePercent(FmtStr)
        sCurrentPercent = FmtStr
        If RptNo = "ITSSPC" Then
            If PrintFreight <> 0 Then
                FmtStr = LTrim(Str(TotCustFreight))
                ' Freight is formatted with 2 decimals and with the FmtLen of 4 left by the
                ' percent step.
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
                sCurrentFreight = FmtStr
            End If
        End If
        FmtStr = LTrim(Str(TotCustUnits))
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCurrentUnits = FmtStr
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            If NoCostCols <> 0 Then
                If TotCustSales = 0 Or TotCustUnits = 0 Then
                    FmtStr = "0.00"
                Else
                    Xrs = TotCustSales / TotCustUnits
                    i = CDec(Xrs) : si = 2 : Roundup(i, si)
                    Xrs = CDbl(i)
                    FmtStr = Xrs
                End If
            Else
                If TotCustCost = 0 Or TotCustUnits = 0 Then
                    FmtStr = "0.00"
                Else
                    Xrs = TotCustCost / TotCustUnits
                    i = CDec(Xrs) : si = 2 : Roundup(i, si)
                    Xrs = CDbl(i) : TotAvCost = CDec(Xrs)
                    FmtStr = TotAvCost
                End If
            End If
        End If
        FmtLen = NbrWdth
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCurrentAvCost = FmtStr
        ' A separator line is drawn only above rows that total visible detail lines. ITSSPC passes
        ' Underline -1 and the other reports pass 0.
        If Not TotalsOnly Then
            If RptNo = "ITSSPC" Then
                Underline = -1 : DoubleUnderline = False
                DrawExcelLine()
            Else
                Underline = 0 : DoubleUnderline = False
                DrawExcelLine()
            End If
        End If
        If Not UnitsOnly Then
            If IncludeMthCols <> 0 Then
                If Not TotalsOnly Then
                    ' This builds a formula such as "=SUBTOTAL(9,D5:D12)" from the column letter
                    ' and the customer's first and last detail rows. Function 9 sums the range and
                    ' skips other SUBTOTAL cells, so item subtotals inside the range are not
                    ' counted twice.
                    FmtStr = "=SUBTOTAL(9," & MthSalesCol & sFirstRowCustomer & ":" & MthSalesCol & sLastRow & ")"
                    XLWS.Cells(XLRow, MthSalesCol) = FmtStr
                Else
                    ' In totals-only mode no detail rows exist for a formula to sum, so the
                    ' pre-formatted total is written as the value.
                    XLWS.Cells(XLRow, MthSalesCol).Value = sCrtMthSales
                End If
                ' Cost, profit and percent columns are written only when the report has cost
                ' columns. Without them, only the month units and average columns are filled.
                If Not NoCostCols Then
                    If Not TotalsOnly Then
                        FmtStr = "=SUBTOTAL(9," & MthCostCol & sFirstRowCustomer & ":" & MthCostCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthCostCol) = FmtStr
                        FmtStr = "=SUBTOTAL(9," & MthProfitCol & sFirstRowCustomer & ":" & MthProfitCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthProfitCol) = FmtStr
                    Else
                        XLWS.Cells(XLRow, MthCostCol).Value = sCrtMthCost
                        XLWS.Cells(XLRow, MthProfitCol).Value = sCrtMthProfit
                    End If
                    XLWS.Cells(XLRow, MthPCentCol).Value = sCrtMthPercent
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        If Not TotalsOnly Then
                            FmtStr = "=SUBTOTAL(9," & MthUnitsSoldCol & sFirstRowCustomer & ":" & MthUnitsSoldCol & sLastRow & ")"
                            XLWS.Cells(XLRow, MthUnitsSoldCol) = FmtStr
                        Else
                            XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
                        End If
                        If UnitsOnly = 0 Then
                            If Not TotalsOnly Then
                                FmtStr = "=SUBTOTAL(9," & MthAvCostCol & sFirstRowCustomer & ":" & MthAvCostCol & sLastRow & ")"
                                XLWS.Cells(XLRow, MthAvCostCol) = FmtStr
                            Else
                                XLWS.Cells(XLRow, MthAvCostCol).Value = sCrtMthAvCost
                            End If
                        End If
                    End If
                Else
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        If TotalsOnly = 0 Then
                            FmtStr = "=SUBTOTAL(9," & MthUnitsSoldCol & sFirstRowCustomer & ":" & MthUnitsSoldCol & sLastRow & ")"
                            XLWS.Cells(XLRow, MthUnitsSoldCol) = FmtStr
                        Else
                            XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
                        End If
                        If UnitsOnly = 0 Then
                            If TotalsOnly = 0 Then
                                FmtStr = "=SUBTOTAL(9," & MthAvCostCol & sFirstRowCustomer & ":" & MthAvCostCol & sLastRow & ")"
                                XLWS.Cells(XLRow, MthAvCostCol) = FmtStr
                            Else
                                XLWS.Cells(XLRow, MthAvCostCol).Value = sCrtMthAvCost
                            End If
                        End If
                    End If
                End If
            End If
            If TotalsOnly = 0 Then
                FmtStr = "=SUBTOTAL(9," & SalesCol & sFirstRowCustomer & ":" & SalesCol & sLastRow & ")"
                XLWS.Cells(XLRow, SalesCol) = FmtStr
            Else
                XLWS.Cells(XLRow, SalesCol).Value = sCurrentSales
            End If
        End If
        If Not NoCostCols Then
            If TotalsOnly = 0 Then
                FmtStr = "=SUBTOTAL(9," & CostCol & sFirstRowCustomer & ":" & CostCol & sLastRow & ")"
                XLWS.Cells(XLRow, CostCol) = FmtStr
                FmtStr = "=SUBTOTAL(9," & ProfitCol & sFirstRowCustomer & ":" & ProfitCol & sLastRow & ")"
                XLWS.Cells(XLRow, ProfitCol) = FmtStr
            Else
                XLWS.Cells(XLRow, CostCol).Value = sCurrentCost
                XLWS.Cells(XLRow, ProfitCol).Value = sCurrentProfit
            End If
            ' The percent cell always gets the computed string, because a ratio cannot be produced
            ' by summing the rows above.
            XLWS.Cells(XLRow, PCentCol).Value = sCurrentPercent
        End If
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            If Not TotalsOnly Then
                FmtStr = "=SUBTOTAL(9," & UnitsSoldCol & sFirstRowCustomer & ":" & UnitsSoldCol & sLastRow & ")"
                XLWS.Cells(XLRow, UnitsSoldCol) = FmtStr
            Else
                XLWS.Cells(XLRow, UnitsSoldCol).Value = sCurrentUnits
            End If
            ' Only ITSSPD with UnitsOnly off gets a summing formula for the average column.
            ' ITSSPU, and totals-only mode, get the averaged value computed above.
            If (RptNo = "ITSSPD" And UnitsOnly = 0) And Not TotalsOnly Then
                FmtStr = "=SUBTOTAL(9," & AvCostCol & sFirstRowCustomer & ":" & AvCostCol & sLastRow & ")"
                XLWS.Cells(XLRow, AvCostCol) = FmtStr
            Else
                XLWS.Cells(XLRow, AvCostCol).Value = sCurrentAvCost
            End If
        End If
        If RptNo = "ITSSPC" Then
            If PrintFreight <> 0 Then
                If TotalsOnly <> 0 Then
                    ' Freight follows the same choice: the formatted total in totals-only mode, a
                    ' SUBTOTAL formula otherwise.
                    XLWS.Cells(XLRow, FreightCol) = sCurrentFreight
                Else
                    FmtStr = "=SUBTOTAL(9," & FreightCol & sFirstRowCustomer & ":" & FreightCol & sLastRow & ")"
                    XLWS.Cells(XLRow, FreightCol) = FmtStr
                End If
            End If
        End If
        ' Clearing sFirstRow lets the next group record its own first detail row.
        XLRow = XLRow + 1 : TotLines = TotLines + 1 : sFirstRow = ""
        ' A non-totals-only ITSSPC report leaves one extra blank row after each customer total.
        If RptNo = "ITSSPC" And Not TotalsOnly Then
            XLRow = XLRow + 1 : TotLines = TotLines + 1
        End If

    End Sub

    ''' <summary>
    ''' Closes off one item. It prints the item's subtotal row or skips a row, counts the item, and
    ''' resets the item accumulators.
    ''' </summary>
    Private Sub PrintItemTotals()

        ' Items with no sales and no quantity are neither printed nor counted, even if cost was
        ' accumulated. Their accumulators are still cleared below.
        If ItemSales <> 0 Or ItemQtySold <> 0 Then
            ' When items are sorted first and item subtotals are not wanted, a blank row takes the
            ' place of the subtotal.
            If WantItemSubTot = 0 And SortbyItem Then
                XLRow = XLRow + 1
                TotLines = TotLines + 1
            Else
                ' PrintSPDTotals reads the SalesV, CostV, ProfitV and QtySoldV values, and
                ' sTotalType "ITEMTOT" marks the row as an item total.
                SalesV = ItemSales : CostV = ItemCost : ProfitV = ItemProfit
                QtySoldV = CDec(ItemQtySold) : sTotalType = "ITEMTOT"
                PrintSPDTotals()
            End If
            ItemTotals = ItemTotals + 1
        End If
        ' The reset runs on every call, so the next item starts from zero whether or not a row was
        ' printed.
        ItemSales = 0 : ItemCost = 0 : ItemProfit = 0 : ItemQtySold = 0 : ItemLines = 0

    End Sub

End Module
