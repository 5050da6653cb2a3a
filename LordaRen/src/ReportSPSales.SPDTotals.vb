' Writes one totals row for the salesperson sales report into the Excel sheet XLWS at row XLRow,
' then moves XLRow past it. First it turns the month and year-to-date total values into display
' strings with PrepareFigs and PreparePercent. Next it draws rules and shading and writes the row
' label in column A. Then it fills each value column with either a SUBTOTAL formula over the rows
' above or the ready-made string. Formula or string is chosen by ReportFormat and TotalsOnly, and
' which columns appear is chosen by RptNo, IncludeMthCols, IncludeBgtCols, NoCostCols, UnitsOnly
' and PrintFreight. The routine shares module-level state with the rest of the report (FmtStr,
' FmtLen, FmtDecimals, LHSCol, RHSCol, sX and the column letters), so each step sees whatever the
' previous one left. The caller must set sTotalType, sTotalName, ImageTextType and the first-row
' markers before the call; the routine clears the name, TotalType and ImageTextType on exit.
Imports Microsoft.Office.Interop.Excel

Partial Module ReportSPSales

    Public Sub PrintSPDTotals()

        '13/3/20 added the column to change subtotals format for percent columns in combined report, change 4 lines
        '21/1/26 - incorrect layout of Averae Cost column in combined report (print Averave Cost fromm Cost without Freight)

        On Error GoTo Err_Renamed

        ' Column width passed to every PrepareFigs call below that takes NbrWdth.
        NbrWdth = 11

        ' For one installation, matched by serial number and only in the ITSSPC summary format,
        ' percent columns get a two-decimal percent number format and DecimalsForPercent is raised
        ' to 2 before any percentage is formatted.
        If CompanySerialNumber = "616033120093" And RptNo = "ITSSPC" And ReportFormat = "S" Then
            If IncludeMthCols <> 0 Then
                XLWS.Columns(MthPCentCol & ":" & MthPCentCol).NumberFormat = "#,##0.00%"
            End If
            XLWS.Columns(PCentCol & ":" & PCentCol).NumberFormat = "#,##0.00%"
            DecimalsForPercent = 2
        End If

        If IncludeMthCols Then
            If IncludeBgtCols And (RptNo = "ITSSPC" Or RptNo = "ITSSPS") Then
                ' Str$ puts a leading space in front of positive numbers for the sign, so LTrim$
                ' strips it before the string is formatted.
                FmtStr = LTrim$(Str$(MthBudgetV))
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtMthBudget = FmtStr
            End If
            FmtStr = LTrim$(Str$(MthSalesV))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtMthSales = FmtStr
            FmtStr = LTrim$(Str$(MthCostV))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            ' The padding depends on SPCost, not on the month cost just formatted.
            If Math.Abs(SPCost) < 1000 Then FmtStr &= "  " 'space when print cost for salesperson to have the same lenght as for combined report 18/4/25
            sCrtMthCost = FmtStr

            FmtStr = LTrim$(Str$(MthProfitV))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtMthProfit = FmtStr

            ' FmtDecimals is worked out from DecimalsForQty here, but the freight call still
            ' passes 2 decimals.
            FmtStr = LTrim$(Str$(MthFreightV))
            If DecimalsForQty = 0 Then
                FmtDecimals = -1
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 6
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtMthFreight = FmtStr

            Dim MthPcentage As Double = 0
            ' The margin is profit over sales when CalculatePCSales is set and profit over cost
            ' otherwise. For example, profit 25 on sales 100 and cost 75 gives 0.25 or about
            ' 0.3333. A zero profit or zero divisor leaves the margin at 0, which avoids dividing
            ' by zero.
            If CalculatePCSales Then
                If MthProfitV <> 0 And MthSalesV <> 0 Then MthPcentage = Convert.ToDouble(MthProfitV / MthSalesV)
            Else
                If MthProfitV <> 0 And MthCostV <> 0 Then MthPcentage = Convert.ToDouble(MthProfitV / MthCostV)
            End If
            ' The ratio is scaled to a percent, for example 0.25 becomes 25, before PreparePercent
            ' formats it.
            TotPercent = CDec((MthPcentage * 100))
            FmtStr = LTrim$(Str$(TotPercent))
            FmtDecimals = -1
            FmtLen = 4
            PreparePercent(FmtStr)
            sCrtMthPercent = FmtStr

            FmtStr = LTrim$(Str$(MthQtySoldV))
            If DecimalsForQty = 0 Then
                FmtDecimals = -1
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 6
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtMthUnits = FmtStr
            ' The averge unit price here is calculated only if it is not 0 and dollar value is not zero
            Dim sngMthAvePrice As Single
            ' For ITSSPD/ITSSPU without cost columns the average is sales per unit. In every other
            ' case it is cost per unit. Either way a zero numerator or zero quantity gives a blank
            ' or "0.00", depending on SpacesforZeroValues, instead of a division.
            If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                If NoCostCols Then
                    If MthSalesV = 0 Or MthQtySoldV = 0 Then
                        If SpacesforZeroValues <> 0 Then
                            FmtStr = ""
                        Else
                            FmtStr = "0.00"
                        End If
                    Else
                        ' The Double quotient is stored in a Single and rounded to 2 places by
                        ' Roundup. Assigning it to FmtStr converts the number to text. For
                        ' example, sales 100 over 3 units gives about 33.33.
                        sngMthAvePrice = Convert.ToDouble(MthSalesV / MthQtySoldV)
                        Roundup(sngMthAvePrice, 2)
                        FmtStr = sngMthAvePrice
                    End If
                Else
                    'locate Average Cost amount under Profit% for combined 'By Item' and 'By Salesperson' reports
                    If MthCostV = 0 Or MthQtySoldV = 0 Then
                        If SpacesforZeroValues <> 0 Then
                            FmtStr = ""
                        Else
                            FmtStr = "0.00"
                        End If
                    Else
                        sngMthAvePrice = Convert.ToDouble(MthCostV / MthQtySoldV)
                        Roundup(sngMthAvePrice, 2)
                        FmtStr = sngMthAvePrice
                    End If
                End If
            Else
                If MthCostV = 0 Or MthQtySoldV = 0 Then
                    If SpacesforZeroValues <> 0 Then
                        FmtStr = ""
                    Else
                        FmtStr = "0.00"
                    End If
                Else
                    sngMthAvePrice = Convert.ToDouble(MthCostV / MthQtySoldV)
                    Roundup(sngMthAvePrice, 2)
                    FmtStr = sngMthAvePrice
                End If
            End If
            FmtLen = NbrWdth
            ' A blank chosen for zero values is left blank, because only a non-empty average goes
            ' through PrepareFigs.
            If FmtStr <> "" Then
                PrepareFigs(FmtStr, 2, FmtLen, -1, FmtDlsn, "", FmtBrktFound)
            End If
            sCrtMthAvCost = FmtStr
        End If

        ' The year-to-date budget string is built only for ITSSPC/ITSSPS with budget columns. It
        ' reuses whatever FmtLen the month block last set.
        If IncludeBgtCols And (RptNo = "ITSSPC" Or RptNo = "ITSSPS") Then
            FmtStr = LTrim$(Str$(YtdBudgetV))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtYtdBudget = FmtStr
        End If

        FmtStr = LTrim$(Str$(SalesV))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCurrentSales = FmtStr

        FmtStr = LTrim$(Str$(CostV))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        If Math.Abs(SPCost) < 1000 Then FmtStr &= "  " 'space when print cost for salesperson to have the same lenght as for combined report 18/4/25
        sCurrentCost = FmtStr

        FmtStr = LTrim$(Str$(ProfitV))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCurrentProfit = FmtStr


        FmtStr = LTrim$(Str$(FreightV))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCurrentFreight = FmtStr

        ' Year-to-date margin, worked out the same way as the month margin but from SalesV, CostV
        ' and ProfitV.
        Dim Pcentage As Double = 0
        If CalculatePCSales Then
            If ProfitV <> 0 And SalesV <> 0 Then Pcentage = Convert.ToDouble(ProfitV / SalesV)
        Else
            If ProfitV <> 0 And CostV <> 0 Then Pcentage = Convert.ToDouble(ProfitV / CostV)
        End If
        TotPercent = CDec((Pcentage * 100))
        FmtStr = LTrim$(Str$(TotPercent))
        FmtDecimals = -1
        FmtLen = 4
        PreparePercent(FmtStr)
        sCurrentPercent = FmtStr

        ' Units come from SPQtySold, while the average below divides by QtySoldV.
        FmtStr = LTrim$(Str$(SPQtySold))
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCurrentUnits = FmtStr
        ' The averge unit price here is calculated only if it is not 0 and dollar value is not zero
        Dim sngSPAvePrice As Single
        ' The year-to-date average is chosen on the same rules as the month average. In the
        ' cost-based branches it passes through a Decimal before being turned to text.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            If NoCostCols Then
                If SalesV = 0 Or QtySoldV = 0 Then
                    If SpacesforZeroValues <> 0 Then
                        FmtStr = ""
                    Else
                        FmtStr = "0.00"
                    End If
                Else
                    sngSPAvePrice = Convert.ToDouble(SalesV / QtySoldV)
                    Roundup(sngSPAvePrice, 2)
                    FmtStr = sngSPAvePrice
                End If
            Else
                'locate Average Cost amount under Profit% for combined 'By Item' and 'By Salesperson' reports
                If CostV = 0 Or QtySoldV = 0 Then
                    If SpacesforZeroValues <> 0 Then
                        FmtStr = ""
                    Else
                        FmtStr = "0.00"
                    End If
                Else
                    Dim SPAvCost As Decimal
                    sngSPAvePrice = Convert.ToDouble(CostV / QtySoldV)
                    Roundup(sngSPAvePrice, 2)
                    SPAvCost = sngSPAvePrice
                    FmtStr = SPAvCost
                End If
            End If
        Else
            If CostV = 0 Or QtySoldV = 0 Then
                If SpacesforZeroValues <> 0 Then
                    FmtStr = ""
                Else
                    FmtStr = "0.00"
                End If
            Else
                Dim SPAvCost As Decimal
                sngSPAvePrice = Convert.ToDouble(CostV / QtySoldV)
                Roundup(sngSPAvePrice, 2)
                SPAvCost = sngSPAvePrice
                FmtStr = SPAvCost
            End If
        End If
        FmtLen = NbrWdth
        ' Unlike the month average, this one always goes through PreparePercent, including when it
        ' is blank.
        PreparePercent(FmtStr)
        sCurrentAvCost = FmtStr

        ' Lines of the SP-LINE, GT-LINE and GTSP-LINE kinds skip all rules and shading and only
        ' get their label.
        If ImageTextType <> "SP-LINE" And ImageTextType <> "GT-LINE" And ImageTextType <> "GTSP-LINE" Then '13/3/20
            If IncludeMthCols Then
                ' 14.01.14 Added check for 'Print Freight column' option when PrintFreight is not printed in 'Print Totals' line
                If ReportFormat = "D" Or PrintGrTots Then
                    ' In detail format, or for grand totals, a rule is drawn under the row above
                    ' the month block so the totals sit under a line. The rule runs to the percent
                    ' column, or to the month freight column for ITSSPC with freight.
                    LHSCol = MthSalesCol
                    ' Print total line to MthPCentCol when no costs in Summary report. 
                    If Not NoCostCols Then
                        RHSCol = MthPCentCol
                        If RptNo = "ITSSPC" And PrintFreight Then RHSCol = MthFreightCol
                    Else
                        ' Print border to Month percentage 
                        RHSCol = MthPCentCol
                    End If
                    XLWS.Range(XLWS.Cells(XLRow - 1, LHSCol), XLWS.Cells(XLRow - 1, RHSCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                    If NeedRGB Then XLWS.Range(XLWS.Cells(XLRow, LHSCol), XLWS.Cells(XLRow, RHSCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                End If
            Else 'data at left
            End If
            ' When the block above was skipped, LHSCol and RHSCol still hold their values from
            ' earlier calls, so the shaded range comes from those.
            If IncludeMthCols And NeedRGB Then XLWS.Range(XLWS.Cells(XLRow, LHSCol), XLWS.Cells(XLRow, RHSCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            If ReportFormat = "D" Or PrintGrTots Then
                ' The year-to-date block is ruled from sLeftCol to sLastCol on the row above,
                ' under the same condition.
                LHSCol = sLeftCol : RHSCol = sLastCol
                XLWS.Range(XLWS.Cells(XLRow - 1, LHSCol), XLWS.Cells(XLRow - 1, RHSCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            Else
            End If
            If NeedRGB Then

                XLWS.Range(XLWS.Cells(XLRow, LHSCol), XLWS.Cells(XLRow, RHSCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                ' Clearing NeedRGB means the shading is applied once per request and not carried
                ' into the next totals row.
                NeedRGB = False
            End If
        End If

        If ImageTextType = "SP-LINE" Or ImageTextType = "GT-LINE" Or ImageTextType = "GTSP-LINE" Then
            ' GTSP-LINE labels are indented four spaces in the item code column. The other two
            ' line kinds are written flush.
            sX = "" : If ImageTextType = "GTSP-LINE" Then sX = Space(4)
            XLWS.Cells(XLRow, ItemCodeCol) = sX & sTotalName
        Else
            ' A label is written only for grand totals or when a total name is set. Grand totals
            ' fall back to "Grand Totals" when no name is given, and currency totals (FCTOT) are
            ' indented two spaces.
            If PrintGrTots Or sTotalName <> "" Then
                XLWS.Cells(XLRow, "A").font.bold = True
                If PrintGrTots Then
                    If sTotalName = "" Then sX = "Grand Totals" Else sX = sTotalName
                    XLWS.Cells(XLRow, "A") = sX
                Else
                    If sTotalType = "FCTOT" Then sX = "  " Else sX = ""
                    XLWS.Cells(XLRow, "A") = sX & "Totals for " & sTotalName
                End If
            End If
        End If

        ' The first row of each SUBTOTAL range depends on the kind of total: item, salesperson,
        ' report or currency. Any other kind uses sFirstRow. The range always ends at sLastRow,
        ' for example =SUBTOTAL(9,E5:E20). Function 9 sums the range and skips cells that are
        ' themselves SUBTOTAL results, so lower-level totals inside it are not counted twice.
        sCrtFirstRow = sFirstRow
        If sTotalType = "ITEMTOT" Then sCrtFirstRow = sFirstRowItem
        If sTotalType = "SPTOT" Then sCrtFirstRow = sFirstRowSalesPerson
        If sTotalType = "GT" Then sCrtFirstRow = sFirstRowReport
        If sTotalType = "FCTOT" Then sCrtFirstRow = sFirstRowCurrency
        ' Value columns (budget, sales, cost, profit) are written only when the report is not
        ' units-only.
        If Not UnitsOnly Then

            If IncludeMthCols Then
                ' Detail format with line rows gets live formulas. Summary or totals-only output
                ' gets the strings prepared above.
                If ReportFormat = "D" And Not TotalsOnly Then

                    If IncludeBgtCols And (RptNo = "ITSSPC" Or RptNo = "ITSSPS") Then
                        FmtStr = "=SUBTOTAL(9," & MthBgtCol & sCrtFirstRow & ":" & MthBgtCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthBgtCol) = FmtStr
                    End If

                    FmtStr = "=SUBTOTAL(9," & MthSalesCol & sCrtFirstRow & ":" & MthSalesCol & sLastRow & ")"
                    XLWS.Cells(XLRow, MthSalesCol) = FmtStr

                Else
                    XLWS.Cells(XLRow, MthBgtCol) = sCrtMthBudget
                    XLWS.Cells(XLRow, MthSalesCol) = sCrtMthSales
                End If

                If Not NoCostCols Then

                    If ReportFormat = "D" And Not TotalsOnly Then
                        FmtStr = "=SUBTOTAL(9," & MthCostCol & sCrtFirstRow & ":" & MthCostCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthCostCol) = FmtStr

                        FmtStr = "=SUBTOTAL(9," & MthProfitCol & sCrtFirstRow & ":" & MthProfitCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthProfitCol) = FmtStr

                        FmtStr = "=SUBTOTAL(9," & MthPCentCol & sCrtFirstRow & ":" & MthPCentCol & sLastRow & ")"
                        ' The percent cell takes the margin worked out from the totals, because a
                        ' sum of the row percentages would not give the total margin.
                        XLWS.Cells(XLRow, MthPCentCol) = sCrtMthPercent

                        If RptNo = "ITSSPC" And PrintFreight Then
                            FmtStr = "=SUBTOTAL(9," & MthFreightCol & sCrtFirstRow & ":" & MthFreightCol & sLastRow & ")"
                            XLWS.Cells(XLRow, MthFreightCol) = FmtStr
                        End If

                    Else
                        ' The month freight string is written here whether or not PrintFreight is
                        ' set.
                        XLWS.Cells(XLRow, MthCostCol) = sCrtMthCost
                        XLWS.Cells(XLRow, MthProfitCol) = sCrtMthProfit
                        XLWS.Cells(XLRow, MthFreightCol) = sCrtMthFreight
                    End If


                    ' ITSSPD/ITSSPU also get month units and average columns inside the cost
                    ' branch. With NoCostCols, the units column is filled for ITSSPC in detail
                    ' format and for any report otherwise.
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        If ReportFormat = "D" And Not TotalsOnly Then
                            FmtStr = "=SUBTOTAL(9," & MthUnitsSoldCol & sCrtFirstRow & ":" & MthUnitsSoldCol & sLastRow & ")"
                            XLWS.Cells(XLRow, MthUnitsSoldCol) = FmtStr
                            If Not UnitsOnly Then
                                FmtStr = "=SUBTOTAL(9," & MthAvCostCol & sCrtFirstRow & ":" & MthAvCostCol & sLastRow & ")"
                                XLWS.Cells(XLRow, MthAvCostCol) = FmtStr
                            End If
                        Else
                            XLWS.Cells(XLRow, MthUnitsSoldCol) = sCrtMthUnits
                            XLWS.Cells(XLRow, MthAvCostCol) = sCrtMthAvCost
                        End If
                    End If
                Else
                    If RptNo = "ITSSPC" And ReportFormat = "D" And Not TotalsOnly Then
                        FmtStr = "=SUBTOTAL(9," & MthUnitsSoldCol & sCrtFirstRow & ":" & MthUnitsSoldCol & sLastRow & ")"
                        XLWS.Cells(XLRow, MthUnitsSoldCol) = FmtStr
                        If Not UnitsOnly Then
                            FmtStr = "=SUBTOTAL(9," & MthAvCostCol & sCrtFirstRow & ":" & MthAvCostCol & sLastRow & ")"
                            XLWS.Cells(XLRow, MthAvCostCol) = FmtStr
                        End If
                    Else
                        XLWS.Cells(XLRow, MthUnitsSoldCol) = sCrtMthUnits
                        If Not UnitsOnly Then
                            XLWS.Cells(XLRow, MthAvCostCol) = sCrtMthAvCost
                        Else
                        End If
                    End If
                End If
            End If
            If IncludeBgtCols And (RptNo = "ITSSPC" Or RptNo = "ITSSPS") Then

                ' ITSSPS always gets a budget formula. ITSSPC gets one only in detail format.
                If (RptNo = "ITSSPC" And ReportFormat = "D" And Not TotalsOnly) Or RptNo = "ITSSPS" Then
                    FmtStr = "=SUBTOTAL(9," & YtdBgtCol & sCrtFirstRow & ":" & YtdBgtCol & sLastRow & ")"
                    XLWS.Cells(XLRow, YtdBgtCol) = FmtStr
                Else
                    XLWS.Cells(XLRow, YtdBgtCol) = sCrtYtdBudget
                End If
            End If
            ' Year-to-date sales follows the same choice between formula and string, with ITSSPS
            ' always using the formula.
            If (ReportFormat = "D" And Not TotalsOnly) Or RptNo = "ITSSPS" Then ' print sales as subtotal in the detail format, as the other columns, and when salespersons summary
                FmtStr = "=SUBTOTAL(9," & SalesCol & sCrtFirstRow & ":" & SalesCol & sLastRow & ")"
                XLWS.Cells(XLRow, SalesCol) = FmtStr
            Else
                XLWS.Cells(XLRow, SalesCol) = sCurrentSales
            End If

        End If

        ' In units-only reports the month units column is still filled even though the value block
        ' above was skipped.
        If UnitsOnly And IncludeMthCols Then
            If ReportFormat = "D" And Not TotalsOnly Then
                FmtStr = "=SUBTOTAL(9," & MthUnitsSoldCol & sCrtFirstRow & ":" & MthUnitsSoldCol & sLastRow & ")"
                XLWS.Cells(XLRow, MthUnitsSoldCol) = FmtStr
            Else
                XLWS.Cells(XLRow, MthUnitsSoldCol) = sCrtMthUnits
            End If
        End If
        ' ITSSPD/ITSSPU without cost columns show only units and the average price. The average
        ' formula is left out for units-only reports, and this branch advances one row.
        If (RptNo = "ITSSPD" Or RptNo = "ITSSPU") And NoCostCols Then
            If ReportFormat = "D" And Not TotalsOnly Then
                sX = sFirstRow
                FmtStr = "=SUBTOTAL(9," & UnitsSoldCol & sCrtFirstRow & ":" & UnitsSoldCol & sLastRow & ")"
                XLWS.Cells(XLRow, UnitsSoldCol) = FmtStr
                If Not UnitsOnly Then ' not printing Avg. Cost column for whole units report
                    FmtStr = "=SUBTOTAL(9," & AvCostCol & sCrtFirstRow & ":" & AvCostCol & sLastRow & ")"
                    XLWS.Cells(XLRow, AvCostCol) = FmtStr
                End If
            Else
                XLWS.Cells(XLRow, UnitsSoldCol) = sCurrentUnits
                XLWS.Cells(XLRow, AvCostCol) = sCurrentAvCost
            End If
            XLRow += 1
        Else
            ' ITSSPC without cost columns writes nothing further here. Otherwise cost, profit, the
            ' computed percent and, when requested, freight are written.
            If RptNo = "ITSSPC" And NoCostCols Then
                sX = SalesCol
            Else
                If ReportFormat = "D" And Not TotalsOnly Then
                    FmtStr = "=SUBTOTAL(9," & CostCol & sCrtFirstRow & ":" & CostCol & sLastRow & ")"
                    XLWS.Cells(XLRow, CostCol) = FmtStr

                    FmtStr = "=SUBTOTAL(9," & ProfitCol & sCrtFirstRow & ":" & ProfitCol & sLastRow & ")"
                    XLWS.Cells(XLRow, ProfitCol) = FmtStr
                    XLWS.Cells(XLRow, PCentCol) = sCurrentPercent
                Else
                    XLWS.Cells(XLRow, CostCol) = sCurrentCost
                    XLWS.Cells(XLRow, ProfitCol) = sCurrentProfit
                    XLWS.Cells(XLRow, PCentCol) = sCurrentPercent
                End If
                If RptNo = "ITSSPC" And PrintFreight Then
                    If ReportFormat = "D" And Not TotalsOnly Then
                        FmtStr = "=SUBTOTAL(9," & FreightCol & sCrtFirstRow & ":" & FreightCol & sLastRow & ")"
                        XLWS.Cells(XLRow, FreightCol) = FmtStr
                    Else
                        XLWS.Cells(XLRow, FreightCol) = sCurrentFreight
                    End If
                End If
            End If
            If RptNo = "ITSSPC" Then
                ' An ITSSPC grand total gets a single rule under the month block and a double rule
                ' under the year-to-date block. The year-to-date rule ends at PCentCol, or at
                ' FreightCol when freight is printed.
                If sTotalType = "GT" Then
                    If IncludeMthCols Then
                        LHSCol = MthSalesCol
                        RHSCol = MthPCentCol
                        If RptNo = "ITSSPC" And PrintFreight Then RHSCol = MthFreightCol
                        XLWS.Range(XLWS.Cells(XLRow, LHSCol), XLWS.Cells(XLRow, RHSCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                    End If

                    LHSCol = sLeftCol : RHSCol = PCentCol
                    If RptNo = "ITSSPC" And PrintFreight Then RHSCol = FreightCol

                    XLWS.Range(XLWS.Cells(XLRow, LHSCol), XLWS.Cells(XLRow, RHSCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
                End If
                XLRow += 1
            Else
                ' Reports other than ITSSPC add year-to-date units, and ITSSPD/ITSSPU also add the
                ' average column.
                If ReportFormat = "D" And Not TotalsOnly Then
                    FmtStr = "=SUBTOTAL(9," & UnitsSoldCol & sCrtFirstRow & ":" & UnitsSoldCol & sLastRow & ")"
                    XLWS.Cells(XLRow, UnitsSoldCol) = FmtStr
                Else
                    XLWS.Cells(XLRow, UnitsSoldCol) = sCurrentUnits
                End If

                If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                    If ReportFormat = "D" And Not TotalsOnly Then
                        FmtStr = "=SUBTOTAL(9," & AvCostCol & sCrtFirstRow & ":" & AvCostCol & sLastRow & ")"
                        XLWS.Cells(XLRow, AvCostCol) = FmtStr
                    Else
                        XLWS.Cells(XLRow, AvCostCol) = sCurrentAvCost
                    End If
                End If

                ' For grand totals, a double rule runs from sLeftCol, or MthSalesCol when that is
                ' empty, to AvCostCol. A second runs from SalesCol to YtdBgtCol when budgets are
                ' included, or covers SalesCol alone.
                If sTotalType = "GT" Then
                    If sLeftCol <> "" Then sX = sLeftCol Else sX = MthSalesCol
                    XLWS.Range(XLWS.Cells(XLRow, sX), XLWS.Cells(XLRow, AvCostCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
                    If IncludeBgtCols Then sX = YtdBgtCol Else sX = SalesCol
                    XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sX)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
                End If
                XLRow += 1
            End If
        End If

        ' Normal totals rows leave one blank row after themselves; image text lines do not.
        If ImageTextType <> "SP-LINE" And ImageTextType <> "GT-LINE" And ImageTextType <> "GTSP-LINE" Then XLRow += 1
        ' Bold was set on column A of the label row, so the now-current row is reset to normal
        ' weight.
        XLWS.Cells(XLRow, "A").font.bold = False
        SomethingPrinted = True
        ' The line count goes up by 2 on every path, however many rows were actually advanced.
        TotLines += 2
        ' The name and the line-type flags are cleared so the next totals call starts without a
        ' label or line type unless the caller sets one.
        sTotalName = ""
        TotalType = ""
        ImageTextType = ""

        Exit Sub
' Any error shows its description in a message box, and Resume Next carries on with the statement
' after the one that failed. One bad cell therefore does not stop the rest of the row.
Err_Renamed:
        sHdg = "Error Message" : sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt,, sHdg) : Resume Next

    End Sub

End Module
