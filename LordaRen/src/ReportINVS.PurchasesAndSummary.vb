Imports Microsoft.Office.Interop

Partial Module ReportINVS

    Private Sub Get_API_Purchases()
        INDP_API_PurchaseItem()
        INDP_API_PurchaseService()
        INDP_API_PurchaseProfessional()
        INDP_API_PurchaseMiscellaneous()
    End Sub
    Public Sub INVS_UpdatePurchases()
        '.10 & later, totally revamped
        '14/4/19
        ItemSub = BinarySearch(AryItemUID, XItemUID, INVSTotItemSub)
        ' A result of 0 means the item UID was not found. The transaction is then skipped, so slot
        ' 0 of the item tables is never updated here.
        If ItemSub > 0 Then
            Okay = True
            If Okay Then
                If TargetTable = "INV" Then 'Add Units to the ItemQty array
                    'Purchases are entered as negative, but Accum files accept positive values, so we'll switch the Credit NegativeV to positive.
                    If AmtV < 0 And QtyV > 0 Then
                        'Only if QtyV is positive
                        QtyV = -QtyV
                        ' This only runs when the amount is negative and the quantity positive.
                        ' Quantity and received amount change sign together, so QtyV 3 becomes -3.
                        AmtRcvdV = -AmtRcvdV
                    End If
                    If Not ShowCurrentStock Then 'We're obtaining an end month stck on hand figure
                        AryQtyOnHand(ItemSub) += Decimal.ToDouble(QtyV)
                    End If
                    'Here we are writing to the ItemQty array directly from the Purch/Receipt lines!
                    'This is quite different from INV sales amounts & qtys which has to come from (hopefully) the SordL file.
                    'That's because we read ItmMisc for Purchases & write (but not read) to ItmQty.
                    'We do it this way to mimic INV, Crunch up subsidiary totals from the base levels in ItmQty.
                    If Not AmtRcvdV = 0 Then 'we will assume that this Amt will change the Qty
                        If Not ShowCurrentStock Then 'We're obtaining an end month stck on hand figure
                            ' This adds to on-hand as well as QtyV above, and only when the
                            ' received amount is non-zero.
                            AryQtyOnHand(ItemSub) += Decimal.ToDouble(AmtRcvdV)
                        End If
                    End If
                End If
                If TargetTable = "ORD" Then
                    ' The INV and ORD checks are independent, and the last purchase date below is
                    ' updated for either table.
                    AryPurchaseOrders(ItemSub) += Decimal.ToDouble(QtyV)
                End If
                sX = sTrnDate
                FlipDateNZ(sX)
                sX1 = AryLastPurchDate(ItemSub)
                ' The later date wins by plain string comparison, so this relies on FlipDateNZ
                ' giving a form that sorts in date order. An empty slot always takes the first
                ' date seen.
                If sX1 = "" Or sX > sX1 Then AryLastPurchDate(ItemSub) = sX
            End If
        End If
    End Sub
    ''' <summary>
    ''' The ByRef XSupplUID and SupplNameLen parameters hide the module fields of the same name
    ''' inside this Sub.
    ''' </summary>
    Private Sub GetSupplierName(ByRef XSupplUID As String, ByRef ArySub As Short, ByRef SupplSub As Short, ByRef TotSupplSub As Short, ByRef MaxSupplSub As Short, ByRef SupplNameLen As Short, ByRef ArySupplName() As String)
        Dim SupplierName As String = ""
        SupplSub = BinarySearch(ArySupplUID, XSupplUID, TotSupplSub)
        If SupplSub > 0 Then
            SupplierName = ArySupplName(SupplSub) 'don't overwrite AryName2
            If SupplierName = "" Then SupplierName = "No Supplier allocated"
        Else
            SupplSub = 0
            SupplierName = "No Supplier allocated"
        End If
        ' When the UID is not found, the fallback text is written into slot 0. When a found
        ' supplier has an empty name, the fallback replaces it in the table.
        ArySupplName(SupplSub) = SupplierName
    End Sub
    ''' <summary>
    ''' Every per-item array must be grown here. Any one left out is shorter than the others once
    ''' item subscripts pass the old bound. From 200 the bound becomes 400, giving indices 0 to 400
    ''' with values kept.
    ''' </summary>
    Private Sub IncreaseArrays()
        INVSMaxItemSub += 200
        ReDim Preserve AryItemUID(INVSMaxItemSub)
        ReDim Preserve AryItemCode(INVSMaxItemSub)
        ReDim Preserve AryItemName(INVSMaxItemSub)
        ReDim Preserve AryBuySellInv(INVSMaxItemSub)
        ReDim Preserve AryItemSupplierUID(INVSMaxItemSub)
        ReDim Preserve ArySales(INVSMaxItemSub)
        ReDim Preserve AryCosCost(INVSMaxItemSub)
        ReDim Preserve AryProfit(INVSMaxItemSub)
        ReDim Preserve AryQtySold(INVSMaxItemSub)
        ReDim Preserve AryInvType(INVSMaxItemSub)
        ReDim Preserve AryTBItemSub(INVSMaxItemSub)
        ReDim Preserve AryQtyOnHand(INVSMaxItemSub)
        ReDim Preserve AryValOnHand(INVSMaxItemSub)
        ReDim Preserve AryAvCost(INVSMaxItemSub)
        ReDim Preserve AryAvStockValue(INVSMaxItemSub)
        ReDim Preserve AryLastUnitCost(INVSMaxItemSub)
        ReDim Preserve AryMonthlyQty(INVSMaxItemSub)
        ReDim Preserve ArySupply(INVSMaxItemSub)
        ReDim Preserve AryMinimumLevel(INVSMaxItemSub)
        ReDim Preserve AryDefaultOrder(INVSMaxItemSub)
        ReDim Preserve AryList1ID(INVSMaxItemSub)
        ReDim Preserve AryList2ID(INVSMaxItemSub)
        ReDim Preserve AryList3ID(INVSMaxItemSub)
        ReDim Preserve ArySelectGroup(INVSMaxItemSub)
        ReDim Preserve ArySortGroup(INVSMaxItemSub)
        ReDim Preserve AryShowGroup(INVSMaxItemSub)
        ReDim Preserve AryPurchaseOrders(INVSMaxItemSub)
        ReDim Preserve ArySalesOrders(INVSMaxItemSub)
        ReDim Preserve ArySupplSub(INVSMaxItemSub)
        ReDim Preserve ArySupplItemNo(INVSMaxItemSub)
        ReDim Preserve AryBuyUnitQty(INVSMaxItemSub)
        ReDim Preserve ArySellUnitQty(INVSMaxItemSub)
        ReDim Preserve AryLastPurchDate(INVSMaxItemSub)
        ReDim Preserve AryRequired(INVSMaxItemSub)
    End Sub
    ''' <summary>
    ''' The totals arrive as Object, so the arithmetic and comparisons below are late-bound.
    ''' </summary>
    Private Sub PrintSTSummary(ByRef TotalSales As Object, ByRef TotalCost As Object, ByRef TotalUnits As Object, ByRef TotalOnHand As Object, ByRef TotalSOHValue As Object, ByRef sTotHdg As Object, ByRef sSumType As Object, ByRef TotLines As Object)
        Dim fTurn As Double
        Dim Sales1 As String = ""
        Dim Cost1 As String = ""
        Dim Profit As String = ""
        Dim Units1 As String = ""
        Dim OnHand1 As String = ""
        Dim AveStock As String = ""
        Dim STVal As String = ""
        Dim STurn As String = ""

        'the reason only recent COS is shown for 'ITM' reports (with the new reporting system using REPCOS) is that
        'only those transactions are available to this program to calculate this field. Older ones are not.
        'In INV, the very first program of the system to be written, the figure for the whole year is kept in the INV file
        'Everything else is worked out based on the year to date or month to date information.

        FmtStr = TotalSales
        ' FmtDecimals and FmtLen are shared state, so sales are formatted with whatever values
        ' they held on entry.
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        AddDollar(FmtStr)
        Sales1 = FmtStr

        FmtStr = TotalUnits
        Units1 = RJustSpace(FmtStr, 6)
        FmtStr = TotalOnHand
        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
        FmtLen = 8
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        OnHand1 = FmtStr
        If TotalUnits > 0 Then
            ' This is the average units per month, reached only when TotalUnits is positive. For
            ' example, 24 units over 6 months gives 4.
            TotV = TotalUnits / NbrMthsPd
            Roundup(TotV, 0)
            FmtStr = TotV
            If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
            FmtLen = 8
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            AveStock = FmtStr
        Else
            'This stays blank
            AveStock = ""
        End If
        If IncludeStockTurn Then
            'we are showing the figure so we can see where it came from
            FmtStr = TotalCost
            ' Cost, profit and stock value reuse the FmtDecimals and FmtLen last set for the
            ' quantity figures above, so changing those settings also changes these amounts.
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            AddDollar(FmtStr)
            Cost1 = FmtStr
            FmtStr = TotalSales - TotalCost
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            AddDollar(FmtStr)
            Profit = FmtStr
            'StockValue is never negative
            FmtStr = TotalSOHValue
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            AddDollar(FmtStr)
            STVal = FmtStr
            If UseSales Then
                TotV = TotalSales
            Else
                TotV = TotalCost
            End If
            ' The turn is zero unless both the chosen total and the stock value are positive,
            ' which also avoids dividing by zero. For example, 12000 cost over 3000 stock value
            ' gives 4.0.
            If TotV > 0 And TotalSOHValue > 0 Then
                fTurn = TotV / TotalSOHValue
            Else
                fTurn = 0
            End If

            FmtStr = fTurn
            FmtDecimals = 1
            FmtLen = 8
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            STurn = FmtStr
        End If
        sX = ""
        If SortbyAvailable Then
            sX &= "Availability"
        ElseIf SortbyItem Then
            If Not SortByTurnover Then sX &= "Item" Else If SortByTurnover Then sX &= "Turnover"
        ElseIf SortBySupplier Then
            sX &= "Supplier"
        ElseIf SortByGroup Then
            sX &= "Item Group"
        ElseIf SortByTurnover Then
            If RptNo = "INVAVL" Then sX &= "Units sold" Else sX &= "Stock Turn"
        End If

        ' On a grand total sorted by group or supplier, one row is skipped. The rule below then
        ' lands on that blank row.
        If sSumType = "GT" Then If SortByGroup Or SortBySupplier Then XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, Sales_Col), XLWS.Cells(XLRow - 1, RightXLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        If sSumType = "GT" Then XLWS.Range(XLWS.Cells(XLRow, Sales_Col), XLWS.Cells(XLRow, RightXLCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Cells(XLRow, Sales_Col).Value = Sales1
        XLWS.Cells(XLRow, Units_Col).Value = Units1
        XLWS.Cells(XLRow, AverageCol).Value = AveStock
        XLWS.Cells(XLRow, OnHand_Col).Value = OnHand1
        If IncludeStockTurn Then
            ' The stock value cell is filled only when current stock is shown, even though STVal
            ' is always built.
            If ShowCurrentStock Then XLWS.Cells(XLRow, SOHCol).Value = STVal
            XLWS.Cells(XLRow, TurnCol).Value = STurn
        End If
        XLRow += 1
        If sSumType = "GT" Then
            ' A grand total is closed with a double rule and a subtotal with a single rule.
            XLWS.Range(XLWS.Cells(XLRow - 1, Sales_Col), XLWS.Cells(XLRow - 1, RightXLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, Sales_Col), XLWS.Cells(XLRow - 1, RightXLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
        ' sX still holds the sort name from above. The note is added only for a grand total that
        ' does not start a new page.
        If sSumType = "GT" And Not NewPageFlag Then
            XLRow += 1
            sX = "Sorted by " & sX
            If RptNo = "INVST" Then
                sX &= ", Stock Turn calculation uses "
                If UseSales Then sX &= "sales" Else sX &= "COS"
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow += 1
            Else
                If IncludeSales Then
                    sX &= ", Shows all Sales and Orders"
                ElseIf ShowBelowReOrder Then
                    sX &= ", Shows Items Below ReOrder Level"
                ElseIf ShowNegativeOnly Then
                    sX &= ", Shows Negative Stock only"
                Else
                    sX &= ", Shows Sales Orders only" 'Positive
                End If
                If IncludeBuiltItems Then sX &= ", Includes Built Items"
                'may have excluded some on hold
                sX &= ", " & SelectedListName & " = " & SelectedListText
                If PartialSelection Then sX &= ", Partial Item Selection"
                XLWS.Cells(XLRow, "A").Value = sX
                XLRow += 1
            End If
            ' For example, StockSaleMonths 3 adds "...for the next 3 Months".
            If RptNo = "INVAVL" And StockSaleMonths > 0 Then
                sMM = CStr(StockSaleMonths) & " Months"
                sTxt = "The Quantity required includes forecast sale units for the next " & sMM
                XLWS.Cells(XLRow, "A").Value = sTxt
                XLRow += 1
            End If
        End If
    End Sub

End Module
