' Formats one report line's month and year-to-date figures (budget, sales, cost, profit, freight,
' margin percent, units and average per unit) into text, then writes them into the current Excel
' worksheet row. The layout depends on the report code in RptNo and on the customer, item or
' margin sort flags. The month totals and most settings come from module-level fields, while the
' year-to-date totals arrive as parameters. State is shared through module fields: XLWS, XLRow,
' the column indexes, the FmtStr/FmtLen/FmtDecimals scratch values used around PrepareFigs, and
' the sFirstRow/sLastRow markers. Each call moves XLRow past what it printed, updates the caller's
' last customer and item and line count, and clears ImageTextType so the next call defaults to a
' detail line.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.List
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger


Partial Module ReportSPSales

    ''' <summary>
    ''' All arguments are ByRef, so the caller's sLastCustName, sLastItemCode, TotLines, NewSPerson
    ''' and SomethingPrinted change when this routine updates them.
    ''' </summary>
    Public Sub PrintSPDetails _
   (ByRef sCrtCustName As String, ByRef RptCustNameLen As Short, _
    ByRef sCrtItemCode As String, ByRef RptItemCodeLen As Short, _
    ByRef sCrtItemName As String, ByRef RptItemNameLen As Short, _
    ByRef sXInvNo As String, ByRef sXInvDate As String, _
    ByRef BudgetMth As Decimal, ByRef BudgetYtd As Decimal, _
    ByRef TotSales As Decimal, ByRef TotCost As Decimal, ByRef TotProfit As Decimal, _
    ByRef TotQtySold As Double, ByRef TotAmtPd As Decimal, ByRef sLastCustName As String, ByRef sLastItemCode As String, _
    ByRef sCrtJob As String, ByRef IncludeInvNo As Short, ByRef NewSPerson As Short, _
    ByRef SomethingPrinted As Short, ByRef TotLines As Short, _
    ByRef NoCostCols As Short, ByRef UnitsOnly As Short, ByRef sCrtStatus As String, ByRef PrtCancelled As Short)
        ' A runtime error jumps to L_6700, which shows a message box and resumes at the statement
        ' after the failing one, so the rest of the row is still attempted.
        On Error GoTo L_6700

        ' These stay empty on total lines, so total rows write blank invoice number and date
        ' cells.
        Dim sNewInvNo As String = ""
        Dim sNewInvDate As String = ""
        Dim dPercent As Double
        Dim TotAvCost As Decimal

        ' 11 is the field width passed to PrepareFigs for every money column and later restored
        ' into FmtLen for the average column.
        NbrWdth = 11

        ' Only detail lines (ImageTextType empty) refresh the current names, cut to the report
        ' widths: for example "ABCDEFGH" with a width of 5 becomes "ABCDE". Total lines keep the
        ' names left in the module fields by the previous call.
        If ImageTextType = "" Then
            sCurrentCustName = Left(sCrtCustName, RptCustNameLen)
            sCurrentItemCode = Left(sCrtItemCode, RptItemCodeLen)
            sCurrentItemName = Left(sCrtItemName, RptItemNameLen)
            sNewInvNo = sXInvNo
            sNewInvDate = sXInvDate
        End If

        If IncludeMthCols Then
            If IncludeBgtCols Then
                ' Str puts a leading space before non-negative numbers (" 1234.5"), and LTrim
                ' removes it before formatting. Budgets pass -1 as the decimals argument, where
                ' the other money columns pass 2.
                FmtStr = LTrim(Str(BudgetMth))
                PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtMthBudget = FmtStr
            End If
            FmtStr = LTrim(Str(TotMthSales))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthSales = FmtStr
            FmtStr = LTrim(Str(TotMthCost))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            ' Costs under 1000 in either sign get two trailing spaces after formatting, so 999.99
            ' is padded and 1000 is not.
            If Math.Abs(TotMthCost) < 1000 Then
                FmtStr = FmtStr & "  "
            End If
            sCrtMthCost = FmtStr
            FmtStr = LTrim(Str(TotMthProfit))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthProfit = FmtStr
            FmtStr = LTrim(Str(TotMthFreight))
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthFreight = FmtStr

            ' Margin is profit over sales when CalculatePCSales is set, otherwise profit over
            ' cost, and it stays 0 if either value is zero so no division by zero occurs. Example:
            ' profit 25 and sales 100 give 0.25 and a TotPercent of 25, while on a cost of 75 they
            ' give 33.33.
            dPercent = 0
            If CalculatePCSales Then
                If TotMthProfit <> 0 And TotMthSales <> 0 Then
                    dPercent = TotMthProfit / TotMthSales
                End If
            Else
                If TotMthProfit <> 0 And TotMthCost <> 0 Then
                    dPercent = TotMthProfit / TotMthCost
                End If
            End If

            TotPercent = dPercent * 100
            FmtStr = LTrim(Str(TotPercent))
            ' PreparePercent takes only FmtStr, so these module-level settings are placed just
            ' before the call.
            FmtDecimals = -1
            FmtLen = 4

            PreparePercent(FmtStr)
            sCrtMthPercent = FmtStr
            FmtStr = LTrim(Str(TotMthQtySold))
            ' A DecimalsForQty of 0 is passed as -1; any other value is passed as the number of
            ' decimals for units.
            If DecimalsForQty = 0 Then
                FmtDecimals = -1
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 6
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtMthUnits = FmtStr

            ' For ITSSPD and ITSSPU the average column is sales per unit when cost columns are
            ' hidden and cost per unit otherwise, rounded to 2 places via Roundup. Example: cost
            ' 150 over 40 units gives 3.75. It shows "0.00" if either value is zero. For other
            ' reports FmtStr still holds the units text formatted just above.
            If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                If NoCostCols Then
                    If TotMthSales = 0 Or TotMthQtySold = 0 Then
                        FmtStr = "0.00"
                    Else
                        dPercent = TotMthSales / TotMthQtySold
                        Roundup(dPercent, 2)
                        FmtStr = dPercent
                    End If
                Else
                    If TotMthCost = 0 Or TotMthQtySold = 0 Then
                        FmtStr = "0.00"
                    Else
                        dPercent = TotMthCost / TotMthQtySold
                        Roundup(dPercent, 2)
                        TotMthAvCost = dPercent
                        FmtStr = TotMthAvCost
                    End If
                End If
            End If

            ' FmtLen was narrowed to 6 for units, so the full width is restored before formatting
            ' the average.
            FmtLen = NbrWdth
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtMthAvCost = FmtStr

        End If

        'Prepare formatted data fields
        If IncludeBgtCols Then
            ' The year-to-date block repeats the month steps, but it uses the parameter totals and
            ' the sCurrent* fields.
            FmtStr = LTrim(Str(BudgetYtd))
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            'prepare the text string for this line
            sCrtYtdBudget = FmtStr
        End If

        FmtStr = LTrim(Str(TotSales))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        'prepare the text string for this line
        sCurrentSales = FmtStr

        FmtStr = LTrim(Str(TotCost))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If Math.Abs(TotCost) < 1000 Then
            FmtStr = FmtStr & "  "
        End If
        'prepare the text string for this line
        sCurrentCost = FmtStr

        FmtStr = LTrim(Str(TotProfit))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        'prepare the text string for this line
        sCurrentProfit = FmtStr

        FmtStr = LTrim(Str(TotFreight))
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        'prepare the text string for this line
        sCurrentFreight = FmtStr

        dPercent = 0
        If CalculatePCSales Then
            If TotProfit <> 0 And TotSales <> 0 Then
                dPercent = TotProfit / TotSales
            End If
        Else
            If TotProfit <> 0 And TotCost <> 0 Then
                dPercent = TotProfit / TotCost
            End If
        End If

        TotPercent = dPercent * 100
        ' Here the percent is converted directly rather than through Str/LTrim, so no leading
        ' space needs removing.
        FmtStr = TotPercent
        PreparePercent(FmtStr)
        'prepare the text string for this line
        sCurrentPercent = FmtStr

        FmtStr = LTrim(Str(TotQtySold))
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        'prepare the text string for this line
        sCurrentUnits = FmtStr

        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            If NoCostCols Then
                If TotSales = 0 Or TotQtySold = 0 Then
                    FmtStr = "0.00"
                Else
                    dPercent = TotSales / TotQtySold
                    Roundup(dPercent, 2)
                    FmtStr = dPercent
                End If
            Else
                If TotCost = 0 Or TotQtySold = 0 Then
                    FmtStr = "0.00"
                Else
                    dPercent = TotCost / TotQtySold
                    Roundup(dPercent, 2)
                    TotAvCost = dPercent
                    FmtStr = TotAvCost
                End If
            End If
        End If

        FmtLen = NbrWdth
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        'prepare the text string for this line
        sCurrentAvCost = FmtStr

        'Print the line as required
        If sFirstRow = "" Then sFirstRow = XLRow
        ' The first-row markers are set only when empty, so they keep the first row written until
        ' something else clears them.
        If sFirstRowChart = "" Then sFirstRowChart = XLRow

        ' Total lines carry "TOT" in ImageTextType. The border goes on the bottom edge of the
        ' previous row, from SalesCol to AvCostCol, drawing a rule just above the totals.
        If ImageTextType.Contains("TOT") Then
            'Add single underline above group totals
            XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), _
                       XLWS.Cells(XLRow - 1, AvCostCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = _
                       Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
        End If

        If SortbyCustomer Then
            If ((RptNo = "ITSSPC") Or (RptNo = "ITSSPD")) And SortbyCustomer _
            Or (RptNo <> "ITSSPC") And (RptNo <> "ITSSPD") Then
                'Sort by top level on screen is customer
                If sCrtCustName <> sLastCustName And ImageTextType = "" Then
                    sX = ""
                    ' Names are indented three spaces when the line has a currency code and
                    ' amounts are not being converted to local currency.
                    If CurrencyCodeFound(I) <> "" And Not ConvertToLocal Then
                        sX = Space(3)
                    End If

                    XLWS.Cells(XLRow, CustNameCol).Font.Bold = True
                    XLWS.Cells(XLRow, CustNameCol).Value = sX & sCurrentCustName
                    'Start of new line for customer
                    sFirstRow = XLRow

                    ' In ITSSPD and ITSSPU the bold customer heading takes a row of its own, so
                    ' the detail moves one row down and TotLines counts the extra row.
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        XLRow = XLRow + 1
                        TotLines += 1
                    End If

                    XLWS.Cells(XLRow, CustNameCol).Font.Bold = False

                    ' A new customer resets the customer subtotals, and sFirstRowCustomer records
                    ' where that customer's rows begin.
                    sLastCustName = sCrtCustName
                    TotCustSales = 0
                    TotCustCost = 0
                    TotCustProfit = 0
                    TotCustUnits = 0
                    CustItemLines = 0
                    TotCustFreight = 0
                    sFirstRowCustomer = XLRow

                End If
                ' ITSSPC customer lines carry invoice number and date, and other reports carry
                ' item code and name. The leading apostrophe makes Excel keep the text as typed
                ' instead of converting it. An RptItemNameLen below 2 gives Left a negative
                ' length, which raises an error handled by L_6700.
                If RptNo = "ITSSPC" Then
                    If IncludeInvNo Then
                        XLWS.Cells(XLRow, InvNoCol).Value = sNewInvNo
                        XLWS.Cells(XLRow, InvDateCol).Value = "'" & sNewInvDate
                    End If
                Else
                    XLWS.Cells(XLRow, ItemCodeCol).HorizontalAlignment = Excel.Constants.xlLeft
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "'  " & Left(sCurrentItemCode, RptItemCodeLen)
                    XLWS.Cells(XLRow, ItemNameCol).Value = Left(sCurrentItemName, RptItemNameLen - 2)

                End If
            End If
        End If

        ' Sorting by margin writes the customer or item details on every line, since rows are not
        ' grouped and no change check applies.
        If ((RptNo = "ITSSPC") Or (RptNo = "ITSSPD")) And SortByMargin Then

            'Add Customer details Top level is Customer 
            If RptNo = "ITSSPC" Then
                If Not (ExcludeCustomers) Then
                    XLWS.Cells(XLRow, CustNameCol).Value = sCurrentCustName
                    sFirstRow = XLRow
                    sFirstRowCustomer = XLRow
                End If

                If IncludeInvNo Then
                    XLWS.Cells(XLRow, InvNoCol).Value = sNewInvNo
                    XLWS.Cells(XLRow, InvDateCol).Value = "'" & sNewInvDate
                End If
            End If

            If RptNo = "ITSSPD" Then
                'Add Item details Top level is Item 

                XLWS.Cells(XLRow, ItemCodeCol).HorizontalAlignment = Excel.Constants.xlLeft
                XLWS.Cells(XLRow, ItemCodeCol).Value = "'  " & Left(sCurrentItemCode, RptItemCodeLen)
                XLWS.Cells(XLRow, ItemNameCol).Value = Left(sCurrentItemName, RptItemNameLen - 2)
                If Not (ExcludeCustomers) Then
                    XLWS.Cells(XLRow, CustNameCol).Value = Left(sCurrentCustName, RptCustNameLen)
                End If

            End If
        End If

        ' The last-row markers record the row before any item heading below can advance XLRow.
        sLastRow = XLRow
        sLastRowChart = XLRow
        ' When sorting by item, a change of item code writes an item heading. If customers are
        ' shown, the customer name goes on the next row, and each later line for that item writes
        ' only the customer.
        If SortbyItem Then
            'Check if sort by top level on screen is item code
            If sCrtItemCode <> sLastItemCode Then
                'Add Item details Top level is Item Code 

                XLWS.Cells(XLRow, ItemCodeCol).HorizontalAlignment = Excel.Constants.xlLeft
                XLWS.Cells(XLRow, ItemCodeCol).Value = "'  " & Left(sCurrentItemCode, RptItemCodeLen)
                XLWS.Cells(XLRow, ItemNameCol).Value = Left(sCurrentItemName, RptItemNameLen - 2)
                sFirstRow = XLRow
                If Not (ExcludeCustomers) Then
                    XLRow = XLRow + 1
                Else
                End If
            End If
            If Not (ExcludeCustomers) Then
                XLWS.Cells(XLRow, CustNameCol).Value = Left(sCurrentCustName, RptCustNameLen)
                sFirstRow = XLRow
            End If
        End If

        ' Non-ITSSPC reports put the invoice number on the row, and the date is added only for
        ' ITSSPD and ITSSPU.
        If RptNo <> "ITSSPC" And IncludeInvNo Then
            If (RptNo = "ITSSPD" Or RptNo = "ITSSPU") Then
                XLWS.Cells(XLRow, InvDateCol).Value = "'" & sNewInvDate
            End If

            XLWS.Cells(XLRow, InvNoCol).Value = sNewInvNo
        End If

        ' UnitsOnly suppresses the month and year sales and budget columns. Month units are still
        ' written below.
        If Not UnitsOnly Then

            If IncludeMthCols Then
                If IncludeBgtCols Then
                    XLWS.Cells(XLRow, MthBgtCol) = sCrtMthBudget
                End If
                XLWS.Cells(XLRow, MthSalesCol) = sCrtMthSales
                If Not NoCostCols Then
                    XLWS.Cells(XLRow, MthCostCol) = sCrtMthCost
                    XLWS.Cells(XLRow, MthProfitCol) = sCrtMthProfit
                    XLWS.Cells(XLRow, MthPCentCol) = sCrtMthPercent
                    If RptNo = "ITSSPC" And PrintFreight Then
                        XLWS.Cells(XLRow, MthFreightCol).Value = sCrtMthFreight
                    End If
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
                        If Not UnitsOnly Then
                            XLWS.Cells(XLRow, MthAvCostCol).Value = sCrtMthAvCost
                        End If
                    End If
                Else
                    'Columns Units Sold and Av Cost both fall in same cols where profits are in summary
                    If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
                        XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
                        If Not UnitsOnly Then
                            XLWS.Cells(XLRow, MthAvCostCol).Value = sCrtMthAvCost
                        End If
                    End If
                End If
            End If

            If IncludeBgtCols Then
                XLWS.Cells(XLRow, YtdBgtCol) = sCrtYtdBudget
            End If
            XLWS.Cells(XLRow, SalesCol).Value = sCurrentSales
        End If ' UnitsOnly

        If UnitsOnly And IncludeMthCols Then
            XLWS.Cells(XLRow, MthUnitsSoldCol).Value = sCrtMthUnits
        End If

        ' Cost, profit and percent depend only on NoCostCols, so they are written even when
        ' UnitsOnly is set.
        If Not NoCostCols Then
            XLWS.Cells(XLRow, CostCol).Value = sCurrentCost
            XLWS.Cells(XLRow, ProfitCol).Value = sCurrentProfit
            XLWS.Cells(XLRow, PCentCol).Value = sCurrentPercent
        End If

        'Features on all reports
        If RptNo = "ITSSPC" Then
            If PrintFreight Then XLWS.Cells(XLRow, FreightCol).Value = sCurrentFreight
            If IncludeInvNo And IncludeCustPurchaseOrder Then XLWS.Cells(XLRow, PurchOrderCol).Value = "'" & sCurrentPONbr
        End If

        ' ITSSPC writes the status only for detail lines with invoice numbers, and in either case
        ' it advances to the next row.
        If RptNo = "ITSSPC" Then
            If Not TotalsOnly And IncludeInvNo Then
                XLWS.Cells(XLRow, StatusCol).Value = sCrtStatus
                XLRow += 1
            Else
                XLRow += 1
            End If
        End If

        ' ITSSPD and ITSSPU finish the row with units, average and job, then advance. XLRow always
        ' ends pointing at the next free row.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            XLWS.Cells(XLRow, UnitsSoldCol).Value = sCurrentUnits
            If Not UnitsOnly Then XLWS.Cells(XLRow, AvCostCol).Value = sCurrentAvCost
            If IncludeJobNbr Then XLWS.Cells(XLRow, JobCol).Value = sCrtJob
            XLRow = XLRow + 1
        End If

        ' Remembering the item code lets the next call detect an item change. SomethingPrinted -1
        ' is the VB True value.
        sLastItemCode = sCrtItemCode
        NewSPerson = 0
        SomethingPrinted = -1
        TotLines += 1
        ' Clearing the type means a caller must set ImageTextType again before each total line.
        ImageTextType = ""

        Exit Sub

' Reports the error text in a message box and resumes after the failing statement, so a failed
' cell write leaves that cell unchanged while printing continues.
L_6700:
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, , sHdg)
        Resume Next

    End Sub

End Module
