' Writes a salesperson sales report into an Excel worksheet through Office interop, using
' module-level state such as XLWS, XLRow, TotLines, the column variables and the
' Underline/DoubleUnderline flags. LoadSalesPersons fills in missing invoice salesperson names and
' rebuilds the salesperson arrays and filter combo box. ITSSP_AddToTBoxFilter registers items in
' the tick-box filter list. CheckNewPage decides when DoNewPage must run and repeats the current
' salesperson after a break. PrintSPSTotals writes either formatted values or SUBTOTAL formulas
' over the rows held in the first/last row markers, then clears those markers for the next group.
Imports Microsoft.Office.Interop

Partial Module ReportSPSales

    ' 8 Mar 2019

    ' This routine draws a single or double line, depending on the value of DoubleUnderline
    Private Sub DrawExcelLine()
        ' XLRow is the next free row, so the border goes under row XLRow - 1, the last row
        ' written. A double line is used once and then DoubleUnderline is cleared. With a single
        ' line and Underline at CISNo, the shading goes on row XLRow instead.
        If DoubleUnderline Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            DoubleUnderline = False
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            If Underline = CISNo Then
                XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If
        End If
        ' Underline is reset after every draw, so each caller must set it again before the next
        ' line.
        Underline = CISNo
    End Sub

    ''' <summary>
    ''' TBItemSub ends up holding the entry's position in the tick-box arrays. Only ITSSPD and
    ''' ITSSPU search for an existing UID; every other report adds a new entry each call, even for a
    ''' repeated item.
    ''' </summary>
    Private Sub ITSSP_AddToTBoxFilter()
        ' Item to tick box - Add to filter
        TBItemSub = CISNo
        Dim SPDFlag As Short = CISNo
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then SPDFlag = CISYes
        If SPDFlag Then
            For I = 1 To TotTBItems
                If AryTBItemUID(I) = XItemUID Then
                    TBItemSub = I
                    Exit For
                End If
            Next
        End If
        If TBItemSub = CISNo Then
            TotTBItems = TotTBItems + 1
            ' All three arrays grow together in steps of 1000, which keeps the same index pointing
            ' at one item. ReDim Preserve keeps the existing entries.
            If TotTBItems > MaxTBItems Then
                MaxTBItems = MaxTBItems + 1000
                ReDim Preserve AryTBItemUID(MaxTBItems)
                ReDim Preserve AryTBArySub(MaxTBItems)
                ReDim Preserve AryTBoxName(MaxTBItems)
            End If
            AryTBItemUID(TotTBItems) = XItemUID
            AryTBArySub(TotTBItems) = CrtSub
            AryTBoxName(TotTBItems) = sCrtTBName
            ' The value stored with the list item is normally the tick-box position. CSDMC and
            ' SSPMTH with SortOption 1, and SALESR, store CrtSub instead, which is the position in
            ' the caller's data array.
            If (RptNo = "CSDMC" Or RptNo = "SSPMTH") And SortOption = 1 Then
                iSub = CrtSub
            ElseIf RptNo = "SALESR" Then
                iSub = CrtSub
            Else
                iSub = TotTBItems
            End If
            ' N holds the item count before the add, which is the zero-based index the new item
            ' receives.
            N = FilterTickBoxes.LstGroup.Items.Count
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sCrtTBName, iSub))
            TBItemSub = TotTBItems
        End If
    End Sub

    ' Checks if a NEW Page is needed
    Private Sub CheckNewPage()
        ' A page break is forced once TotLines reaches RptLines - 4. For example, with RptLines at
        ' 66 the break comes at TotLines 62.
        If TotLines < (RptLines - 4) Then ' was 60, but this is 66 scanned lines less footer and header lines
            ' OK
        Else
            NewPage = CISYes
            NeedHdg = CISNo
        End If
        If NeedHdg Or NewPage Then
            DoNewPage()
            If PrtCancelled Then Exit Sub
            ' After DoNewPage, the current salesperson is written on the next row, except when
            ' printing to file once something has already been printed. It goes in the name column
            ' or the item code column depending on the sort, and counts as one line.
            If PrintToFile And SomethingPrinted Then ' don't need this in CSDMC due to its structure
                Exit Sub
            End If
            If SortbyCustomer Then
                XLWS.Cells(XLRow, SPNameCol) = sCurrentSPerson
            Else
                XLWS.Cells(XLRow, ItemCodeCol) = sCurrentSPerson
            End If
            XLRow = XLRow + 1
            TotLines = TotLines + 1 ' to incorporate the carried forward lines - August 2013
        End If
        If PrtCancelled Then
            Exit Sub
        End If
        ' In Demo run mode without Lorlaro, output stops once TotLines or XLRow passes 30. A
        ' message is written one row down and PrtCancelled is set, so callers that check it stop
        ' printing.
        If (SKRunMode = "Demo") And (TotLines > 30 Or XLRow > 30) And (Not Lorlaro) Then
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A") = sCeasePrinting
            PrtCancelled = CISYes
            Exit Sub
        End If
    End Sub

    ' This routine draws a single or double line, depending on the value of DoubleUnderline
    Private Sub DrawSPSLine()
        ' Only delegates to DrawExcelLine, so both routines behave the same.
        DrawExcelLine()
        Exit Sub
    End Sub

    Private Sub LoadSalesPersons()
        ' 10 Feb 2023 - added in CardUID - Shifted down below - 20 Dec 2024
        ' Need to load all sales persons so Combo Box for selecting same can be populated
        ' 28 Feb 2020 - to allow the salespersoon hyper-link to tb000123 to occur, EmplSub has to relate to location in array
        SPDLoading = CISYes ' first read in Excel
        ' Names are changed only for the four ITSSP report codes. Invoices in other reports keep
        ' InvceSalesman unchanged.
        For CrtSaleSub = 1 To TotInvceSub
            If RptNo = "ITSSPD" Or RptNo = "ITSSPC" Or RptNo = "ITSSPS" Or RptNo = "ITSSPU" Then
                ' For ITSSPS using the card salesperson, the customer's salesperson UID is looked
                ' up with BinarySearch in EmplCardUID. When the result is not above CISNo, the
                ' existing name is kept. A blank UID clears the name.
                If RptNo = "ITSSPS" And UseCardSPerson Then
                    CustSub = InvceCustSub(CrtSaleSub)
                    XCardUID = CustSPersonUID(CustSub)
                    If XCardUID <> "" Then
                        ' 28 Feb 2020 - to allow the salespersoon hyper-link to tb000123 to occur, EmplSub has to relate to location in array
                        EmplSub = BinarySearch(EmplCardUID, XCardUID, TotEmplSub)
                        If EmplSub > CISNo Then
                            InvceSalesman(CrtSaleSub) = EmplName(EmplSub)
                        End If
                    Else    ' this clears any salesperson information that may have been placed in the InvceSalesman string in this code
                        ' This was necessary due to performance and functionality requirements
                        InvceSalesman(CrtSaleSub) = ""
                    End If
                End If
                ' Any invoice still without a name is labelled "No Salesperson", so grouping never
                ' sees an empty name.
                If InvceSalesman(CrtSaleSub) = "" Then ' 4 Dec 2014
                    InvceSalesman(CrtSaleSub) = "No Salesperson"
                End If
            End If
        Next

        ' We have the list of salespersons with transactions in the current period
        If SPDLoading Then ' now get ALL sales persons as data has been loaded.
            TotSalesPersonSub = CISNo
            ' ReDim without Preserve empties both arrays. They are then refilled from every
            ' employee in order, so entry n matches EmplName(n) and EmplCardUID(n), and
            ' TotSalesPersonSub finishes equal to TotEmplSub.
            ReDim ArySalesPerson(MaxSalesPersonSub)

            ReDim ArySalesPersonUID(MaxSalesPersonSub) ' 20 Dec 2024
            For EmplSub = 1 To TotEmplSub
                TotSalesPersonSub = TotSalesPersonSub + 1
                ' The arrays grow 20 entries at a time, together.
                If TotSalesPersonSub > MaxSalesPersonSub Then
                    MaxSalesPersonSub = MaxSalesPersonSub + 20
                    ReDim Preserve ArySalesPerson(MaxSalesPersonSub)
                    ReDim Preserve ArySalesPersonUID(MaxSalesPersonSub) ' 20 Dec 2024
                End If
                ArySalesPerson(TotSalesPersonSub) = EmplName(EmplSub)
                '20 Dec 2024
                ArySalesPersonUID(TotSalesPersonSub) = EmplCardUID(EmplSub)
                If RptNo <> "ITSSPS" Then
                    ' ITSSPC fills its own filter combo, and the other codes except ITSSPS fill
                    ' FilterSPD's. The first entry, " All salespersons" with value CISNo, is added
                    ' before the first employee. Each later item carries that employee's EmplSub.
                    Dim SPCombo As ComboBox = If(RptNo = "ITSSPC", FilterITSSPC.CmbSP, FilterSPD.CmbSP)
                    If TotSalesPersonSub = 1 Then
                        SPCombo.Items.Add(New CLstItem(" All salespersons", CISNo))
                    End If
                    SPCombo.Items.Add(New CLstItem(ArySalesPerson(TotSalesPersonSub), EmplSub))
                End If
            Next EmplSub
            ' The slot indexed by CISNo holds the label used for invoices with no salesperson.
            ArySalesPerson(CISNo) = "No Salesperson" ' 4 Dec 2014
        End If
        SPDLoading = CISNo
    End Sub

    ''' <summary>
    ''' Each total is turned into a string through PrepareFigs, which takes FmtStr and returns the
    ''' formatted text in the same variable. FmtLen falls back to NbrWdth whenever it is CISNo.
    ''' </summary>
    Private Sub PrintSPSTotals(ByRef TotMthSPSales As Object, ByRef TotMthSPOpen As Object, ByRef TotMthSPClosed As Object, ByRef TotMthSPOrders As Object, ByRef TotSPSales As Object, ByRef TotSPOpen As Object, ByRef TotSPClosed As Object, ByRef TotSPOrders As Object, ByRef TotSPBalance As Object)

        ' TotMth figures only if IncludeMthCols
        If IncludeMthCols Then
            FmtStr = CStr(TotMthSPSales)
            If FmtLen = CISNo Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
            sCrtMthSales = FmtStr
            FmtStr = CStr(TotMthSPOpen)
            If FmtLen = CISNo Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
            sCrtMthOpen = FmtStr
            FmtStr = CStr(TotMthSPClosed)
            If FmtLen = CISNo Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
            sCrtMthClosed = FmtStr
            FmtStr = CStr(TotMthSPOrders)
            If FmtLen = CISNo Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
            sCrtMthOrders = FmtStr
        End If

        FmtStr = CStr(TotSPSales)
        If FmtLen = CISNo Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
        sCurrentSales = FmtStr
        FmtStr = CStr(TotSPOpen)
        If FmtLen = CISNo Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
        sCurrentOpen = FmtStr
        FmtStr = CStr(TotSPClosed)
        If FmtLen = CISNo Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
        sCurrentClosed = FmtStr
        FmtStr = CStr(TotSPOrders)
        If FmtLen = CISNo Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
        sCurrentOrders = FmtStr
        FmtStr = CStr(TotSPBalance)
        If FmtLen = CISNo Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, CISYes, "", FmtBrktFound)
        sCurrentBalance = FmtStr

        ' The start of the summed range depends on sTotalType. "SPTOT" starts at the salesperson's
        ' first row, "GT" starts at the report's first row, and anything else uses sFirstRow.
        sCrtFirstRow = sFirstRow
        If sTotalType = "SPTOT" Then
            sCrtFirstRow = sFirstRowSalesPerson
        End If
        If sTotalType = "GT" Then
            sCrtFirstRow = sFirstRowReport
        End If

        ' The "Totals" label and the line above it appear for every total when full detail is
        ' shown. In totals-only mode they appear only for the grand total.
        If Not SalesPersonTotalsOnly Or sTotalType = "GT" Then
            Underline = CISNo
            DrawExcelLine()
            XLWS.Cells(XLRow, CustNameCol).Value = "Totals"
        End If

        If IncludeMthCols Then
            If SalesPersonTotalsOnly Then
                XLWS.Cells(XLRow, MthSalesCol).Value = sCrtMthSales
                XLWS.Cells(XLRow, MthOpenCol).Value = sCrtMthOpen
                XLWS.Cells(XLRow, MthClosedCol).Value = sCrtMthClosed
                XLWS.Cells(XLRow, MthOrdersCol).Value = sCrtMthOrders
            Else
                ' Column variables are joined straight onto row numbers, so they must hold column
                ' letters. For example, "F" with rows "5" to "12" gives =SUBTOTAL(9,F5:F12).
                ' Function 9 sums the range and skips cells that are themselves SUBTOTAL results,
                ' so group totals inside a grand-total range are not counted twice.
                FmtStr = "=SUBTOTAL(9," & MthSalesCol & sCrtFirstRow & ":" & MthSalesCol & sLastRow & ")"
                XLWS.Cells(XLRow, MthSalesCol) = FmtStr
                FmtStr = "=SUBTOTAL(9," & MthOpenCol & sCrtFirstRow & ":" & MthOpenCol & sLastRow & ")"
                XLWS.Cells(XLRow, MthOpenCol) = FmtStr
                FmtStr = "=SUBTOTAL(9," & MthClosedCol & sCrtFirstRow & ":" & MthClosedCol & sLastRow & ")"
                XLWS.Cells(XLRow, MthClosedCol) = FmtStr
                FmtStr = "=SUBTOTAL(9," & MthOrdersCol & sCrtFirstRow & ":" & MthOrdersCol & sLastRow & ")"
                XLWS.Cells(XLRow, MthOrdersCol) = FmtStr
            End If
        End If

        ' In totals-only mode no detail rows exist to sum, so the formatted figures are written as
        ' values.
        If SalesPersonTotalsOnly Then
            XLWS.Cells(XLRow, SalesCol).Value = sCurrentSales
            XLWS.Cells(XLRow, OpenCol).Value = sCurrentOpen
            XLWS.Cells(XLRow, ClosedCol).Value = sCurrentClosed
            XLWS.Cells(XLRow, OrdersCol).Value = sCurrentOrders
            XLWS.Cells(XLRow, BalanceCol).Value = sCurrentBalance
        Else
            FmtStr = "=SUBTOTAL(9," & SalesCol & sCrtFirstRow & ":" & SalesCol & sLastRow & ")"
            XLWS.Cells(XLRow, SalesCol) = FmtStr
            FmtStr = "=SUBTOTAL(9," & OpenCol & sCrtFirstRow & ":" & OpenCol & sLastRow & ")"
            XLWS.Cells(XLRow, OpenCol) = FmtStr
            FmtStr = "=SUBTOTAL(9," & ClosedCol & sCrtFirstRow & ":" & ClosedCol & sLastRow & ")"
            XLWS.Cells(XLRow, ClosedCol) = FmtStr
            FmtStr = "=SUBTOTAL(9," & OrdersCol & sCrtFirstRow & ":" & OrdersCol & sLastRow & ")"
            XLWS.Cells(XLRow, OrdersCol) = FmtStr
            FmtStr = "=SUBTOTAL(9," & BalanceCol & sCrtFirstRow & ":" & BalanceCol & sLastRow & ")"
            XLWS.Cells(XLRow, BalanceCol) = FmtStr
        End If

        If Left(UCase(ReportCompany), 9) = "ALSAVIK" Or CompanySerialNumber = "647243218130" Then
            ' Removed expired CustomSK2 instructions 17 Sep 2014
            ' Removed expired CustomSK2 instructions 23 Dec 2016
            If UCase(sXItemCode) = V Or UCase(sXItemCode) = "LAB-0" Or UCase(sXItemCode) = "LAB-PS" Then ' 27 Nov 2018
            End If
        End If

        ' A grand total gets a double bottom border that extends to sLastCol.
        If sTotalType = "GT" Then ' Final total
            XLWS.Range(XLWS.Cells(XLRow, sLeftCol), XLWS.Cells(XLRow, sLastCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        End If

        ' Full detail leaves a blank row after the totals, and totals-only mode does not.
        If SalesPersonTotalsOnly Then
            XLRow = XLRow + 1
        Else
            XLRow = XLRow + 2
        End If

        ' Only a plain total updates sLastRow and sLastRowChart, setting both to the row before
        ' the new XLRow.
        If sTotalType = "" Then
            sLastRow = CStr(XLRow - 1)
            sLastRowChart = CStr(XLRow - 1)
        End If
        ' The type and first-row markers are cleared for the next group. TotLines always rises by
        ' 2, even when only one row was used.
        sTotalType = ""
        TotLines = TotLines + 2
        sFirstRow = ""
    End Sub

End Module
