Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

''' <summary>
''' Sales by Item (With Volumes) ITSVOL: the item sales of the date range by customer, by item or
''' by item group (FilterITSVOL), each line with its units, its volume (units times the conversion
''' factor held in the item's chosen custom list or field, GetVolumeMultiplier) and its sales, then
''' either the average prices or the cost and margin.
''' </summary>
Module ReportITSVOL

    ' One line per customer and item; per customer only with OneLinePerCustomer, per item only
    ' (customer 0) under group sort.
    Private VolCust(), VolItem() As Integer, VolQty(), VolVolume(), VolSales(), VolGST(), VolCost() As Decimal
    Private TotVolSub As Integer

    Public Sub ITSVOLModule(ByRef RptNo As String)
        Dim L, V, K, J As Integer
        ' Resets the shared print state, so nothing left from an earlier report carries into this
        ' run.
        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0

        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
        End If
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        If Not CustomersHaveBeenReadByID Then
            ' Repeats the customer read for as long as it ends with TimeOutError. Escape or a
            ' cancel leaves the report at once.
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        InventoryOnly = False
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        ' Only the item count is checked here. Sales whose item is not found are skipped later,
        ' through the ItemSub < 1 tests.
        If TotItemSub = 0 Then
            iMsgR = MsgBox("No Items found in the data file ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        FilterITSVOL.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        ' The item custom lists give the volume factors of fields 1 to 3 and the group names.
        AllEntries = False : sListType = "I"
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)

        ' These shared settings steer ReadAPI_Item_Sales_Entries, which fills the parallel Invce
        ' arrays from 1 to TotInvceSub.
        TotInvceSub = 0 : MaxInvceSub = 0
        sInvoiceType = "I" : TargetTable = "INV" : DontNeedSP = True : IncludeNoSP = True
        SalesByDate = True : SalesBySource = False
        ReadAPI_Item_Sales_Entries()
        If TotInvceSub = 0 Then
            iMsgR = MsgBox("No Item Sales found in the date range specified ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' The items sold, all ticked, to choose from.
        ReDim AryTBItemSelected(TotItemSub) : ReDim TickBoxUID(TotItemSub)
        ' Listed keeps each item to one entry in the list, even when it was sold on many lines.
        ' CLstItem carries ItemSub, so a tick maps back to the item arrays.
        Dim Listed(TotItemSub) As Boolean
        With FilterTickBoxes
            .LstGroup.Items.Clear()
            For L = 1 To TotInvceSub
                ItemSub = InvceItemSub(L)
                If ItemSub < 1 OrElse Listed(ItemSub) Then Continue For
                Listed(ItemSub) = True
                .LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub) & "  " & InvItemName(ItemSub), ItemSub))
                TickBoxUID(ItemSub) = InvItemUID(ItemSub)
            Next
            For K = 0 To .LstGroup.Items.Count - 1
                .LstGroup.SetItemChecked(K, True)
            Next
            ' The aggregation below keeps a sale only when AryTBItemSelected is set for its item.
            .TotTBSub = TotItemSub : .CurrentArray = "ITSVOL" : .CanPreSelect = 0
            .Text = "Items" : .LblHeading.Text = "Select your Items"
            .Showing = True
            .FilterTickBoxes_Load(Nothing, New EventArgs())
            .ShowDialog()
        End With
        If Not ExitOkay Then MainWrapup() : Exit Sub

        TotVolSub = 0
        ' Each sale line opens at most one slot, so TotInvceSub is a safe size for every Vol
        ' array.
        ReDim VolCust(TotInvceSub), VolItem(TotInvceSub), VolQty(TotInvceSub), VolVolume(TotInvceSub), VolSales(TotInvceSub), VolGST(TotInvceSub), VolCost(TotInvceSub)
        For L = 1 To TotInvceSub
            ItemSub = InvceItemSub(L)
            If ItemSub < 1 OrElse Not AryTBItemSelected(ItemSub) Then Continue For
            CustSub = InvceCustSub(L)
            ' The grouping key is chosen here. Under group sort the customer is zeroed, so all
            ' customers of an item merge into one slot. With one line per customer the item is
            ' zeroed, so all items of a customer merge. Example: item 7 sold to customers 3 and 5
            ' under group sort fills the single slot (0, 7).
            If SortByGroup Then CustSub = 0
            K = ItemSub
            If SortbyCustomer And OneLinePerCustomer Then K = 0
            V = 0
            ' A linear search for an existing slot with the same customer and item key. V stays 0
            ' when there is none, and a new slot is opened.
            For J = 1 To TotVolSub
                If VolCust(J) = CustSub And VolItem(J) = K Then V = J : Exit For
            Next
            If V = 0 Then
                TotVolSub += 1 : V = TotVolSub
                VolCust(V) = CustSub : VolItem(V) = K
            End If
            ' N is set just before the parameterless call, and its result is read from
            ' VolumeMultiplier. Example: 12 units with a multiplier of 0.75 add 9 to the volume.
            N = VolumeFieldNbr
            GetVolumeMultiplier()
            VolQty(V) += InvceQty(L)
            VolVolume(V) += InvceQty(L) * CDec(VolumeMultiplier)
            VolSales(V) += InvceExclSales(L)
            ' VolGST stays zero unless GSTInclusive is set. Every later Sales + GST is then just
            ' the sales without GST.
            If GSTInclusive Then VolGST(V) += InvceGST(L)
            VolCost(V) += InvceCOS(L)
        Next
        ' This is reached when no sale line had a ticked item.
        If TotVolSub = 0 Then
            iMsgR = MsgBox("No Item Sales found in the date range specified ", MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        ' Key: the heading (ranked by the secondary sort), then the line (the same rank), then V.
        Dim HdgSales As New Dictionary(Of String, Decimal), HdgVolume As New Dictionary(Of String, Decimal)
        ' Each heading's sales with GST, and its volume, are totalled first. A heading can then
        ' rank by its own total when the sort is by sales or by volume.
        For V = 1 To TotVolSub
            sX = VolHeading(V)
            If Not HdgSales.ContainsKey(sX) Then HdgSales(sX) = 0 : HdgVolume(sX) = 0
            HdgSales(sX) += VolSales(V) + VolGST(V) : HdgVolume(sX) += VolVolume(V)
        Next
        ReDim SortArray(TotVolSub)
        For V = 1 To TotVolSub
            sX = VolHeading(V)
            ' The key is the heading rank, then the line rank, then V in five digits, which the
            ' print loop reads back with Right(..., 5). With the same heading text and rank, the
            ' lines of one heading sort together.
            SortArray(V) = VolRank(sX, HdgSales(sX), HdgVolume(sX), V, True) & VolRank(VolLine(V), VolSales(V) + VolGST(V), VolVolume(V), V, False) & Format(V, "00000")
        Next
        TotSortSub = TotVolSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then MainWrapup() : Exit Sub
        PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1 : ShowPrtDialog = 0
        HdgText = "Sales by Item (With Volumes)" : HdgText2 = "" : MergeCols = "AH"
        If GSTInclusive Then HdgText2 = "Sales include GST" Else HdgText2 = "Sales exclude GST"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        XLRow += 1
        XLWS.Columns("A:A").ColumnWidth = 28 : XLWS.Columns("B:C").ColumnWidth = 22
        ' Columns D to I, from this row through the next 400, get two-decimal number formatting.
        XLWS.Range(XLWS.Cells(XLRow, 4), XLWS.Cells(XLRow + 400, 9)).NumberFormat = "#,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, 9)).Font.Bold = True
        Dim Titles() As String
        If SortbyItem Then
            Titles = {"Item", "Customer", "", "Units", "Volume " & sUnitofMeasure, "Sales"}
        ElseIf SortByGroup Then
            Titles = {"Item Group", "Item", "Name", "Units", "Volume " & sUnitofMeasure, "Sales"}
        Else
            Titles = {"Customer", "Item", "Name", "Units", "Volume " & sUnitofMeasure, "Sales"}
        End If
        For K = 0 To 5
            XLWS.Cells(XLRow, K + 1).Value = Titles(K)
        Next
        If IncludeMargins Then
            XLWS.Cells(XLRow, 7).Value = "Cost" : XLWS.Cells(XLRow, 8).Value = "Margin" : XLWS.Cells(XLRow, 9).Value = "Margin %"
        Else
            XLWS.Cells(XLRow, 7).Value = "Av per Unit" : XLWS.Cells(XLRow, 8).Value = "Av per Volume"
        End If
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, 9)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1

        ' Slot 0 of the totals is the current heading, slot 1 the whole report.
        Dim TQ(1), TV(1), TS(1), TG(1), TC(1) As Decimal, LastHdg As String = Nothing
        For SortSub = 1 To TotSortSub
            ' In Demo run mode, output stops after 30 lines or rows unless Lorlaro is set, and the
            ' closing totals are then skipped.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            V = CInt(Val(Right(SortArray(SortSub), 5)))
            sX = VolHeading(V)
            ' This is the heading break. The previous heading's subtotal is written first; LastHdg
            ' is Nothing before the first heading. One line per customer skips the break, because
            ' each line already shows its customer.
            If Not (SortbyCustomer And OneLinePerCustomer) AndAlso sX <> LastHdg Then
                If LastHdg IsNot Nothing Then WriteVolLine("Total " & LastHdg, "", "", TQ(0), TV(0), TS(0), TG(0), TC(0))
                XLWS.Cells(XLRow, 1).Value = sX : XLWS.Cells(XLRow, 1).Font.Bold = True
                XLRow += 1
                TQ(0) = 0 : TV(0) = 0 : TS(0) = 0 : TG(0) = 0 : TC(0) = 0
                LastHdg = sX
            End If
            If SortbyCustomer And OneLinePerCustomer Then
                WriteVolLine(sX, "", "", VolQty(V), VolVolume(V), VolSales(V), VolGST(V), VolCost(V))
            ElseIf SortbyItem Then
                WriteVolLine("", VolLine(V), "", VolQty(V), VolVolume(V), VolSales(V), VolGST(V), VolCost(V))
            Else
                WriteVolLine("", InvItemCode(VolItem(V)), InvItemName(VolItem(V)), VolQty(V), VolVolume(V), VolSales(V), VolGST(V), VolCost(V))
            End If
            ' Slot 0 and slot 1 both take every line, so the heading subtotal and the grand total
            ' add up the same figures.
            For K = 0 To 1
                TQ(K) += VolQty(V) : TV(K) += VolVolume(V) : TS(K) += VolSales(V) : TG(K) += VolGST(V) : TC(K) += VolCost(V)
            Next
            TotLines += 1
        Next
        If Not PrtCancelled Then
            ' Under one line per customer, LastHdg stays Nothing, so only the Grand Total is
            ' written.
            If LastHdg IsNot Nothing Then WriteVolLine("Total " & LastHdg, "", "", TQ(0), TV(0), TS(0), TG(0), TC(0))
            ' This bolds the row the Grand Total is about to fill, since the heading total above
            ' has already moved XLRow on.
            XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, 9)).Font.Bold = True
            WriteVolLine("Grand Total", "", "", TQ(1), TV(1), TS(1), TG(1), TC(1))
        End If
        SomethingPrinted = True
        MainWrapup()
    End Sub

    ' The heading a line falls under: its customer (or tax number), its item, or its item group.
    Private Function VolHeading(V As Integer) As String
        If SortbyItem Then Return InvItemCode(VolItem(V)) & "  " & InvItemName(VolItem(V))
        If SortByGroup Then
            Dim Group As String = ""
            ' A SelectedList other than 1 to 3 leaves Group blank, and it then shows as "Group not
            ' Allocated".
            If SelectedList = 1 Then Group = InvItemList1Text(VolItem(V))
            If SelectedList = 2 Then Group = InvItemList2Text(VolItem(V))
            If SelectedList = 3 Then Group = InvItemList3Text(VolItem(V))
            If Trim(Group) = "" Then Group = "Group not Allocated"
            Return Group
        End If
        ' The tax number replaces the name only when it is not blank. The & "" turns Nothing into
        ' an empty string before the Trim.
        If UseTaxNumber AndAlso Trim(DT_CustTaxNumber(VolCust(V)) & "") <> "" Then Return DT_CustTaxNumber(VolCust(V))
        Return DT_CustName(VolCust(V))
    End Function

    ' The text of a line under its heading: the customer under item sort, else the item.
    Private Function VolLine(V As Integer) As String
        If SortbyItem Then Return DT_CustName(VolCust(V))
        ' Item 0 marks a merged one-line-per-customer slot, which has no item text.
        If VolItem(V) = 0 Then Return ""
        If SortbyItemName Then Return InvItemName(VolItem(V))
        Return InvItemCode(VolItem(V))
    End Function

    ' A sort field: largest sales or volume first, the customer's state, or the text.
    Private Function VolRank(Text As String, Sales As Decimal, Volume As Decimal, V As Integer, IsHeading As Boolean) As String
        Dim Rank As String = ""
        ' Subtracting from a fixed large number makes bigger figures give smaller keys, so an
        ' ascending sort puts them first. Example: sales of 1234.50 give "000899999998765.50",
        ' which sorts ahead of the key for sales of 100.
        If SortbySales Then Rank = Format(900000000000D - Sales, "000000000000000.00")
        If SortbyVolume Then Rank = Format(900000000000D - Volume, "000000000000000.00")
        ' The state rank applies only to customer headings, with 10 characters, and it replaces
        ' any sales or volume rank.
        If SortByState And IsHeading And SortbyCustomer Then Rank = Left(DT_CustState(VolCust(V)) & Space(10), 10)
        ' The text is upper-cased and padded or cut to 60 characters. That keeps the V suffix at a
        ' fixed place, and ordering ignores case.
        Return Rank & Left(UCase(Text) & Space(60), 60)
    End Function

    ' Sales are shown with their GST when GSTInclusive; the margin is always on the sales without it.
    Private Sub WriteVolLine(ColA As String, ColB As String, ColC As String, Qty As Decimal, Volume As Decimal, Sales As Decimal, GST As Decimal, Cost As Decimal)
        XLWS.Cells(XLRow, 1).Value = ColA : XLWS.Cells(XLRow, 2).Value = ColB : XLWS.Cells(XLRow, 3).Value = ColC
        XLWS.Cells(XLRow, 4).Value = Qty : XLWS.Cells(XLRow, 5).Value = Volume : XLWS.Cells(XLRow, 6).Value = Sales + GST
        If IncludeMargins Then
            XLWS.Cells(XLRow, 7).Value = Cost : XLWS.Cells(XLRow, 8).Value = Sales - Cost
            ' Margin % is left blank when sales are zero. Example: sales of 200 and cost of 150
            ' give a margin of 50 and 25.00 percent.
            If Sales <> 0 Then XLWS.Cells(XLRow, 9).Value = Math.Round((Sales - Cost) / Sales * 100, 2)
        Else
            ' The averages use sales with GST when it is included. Example: sales of 110, GST of
            ' 10 and 4 units give 30.00 per unit. A zero units or volume figure leaves its cell
            ' blank.
            If Qty <> 0 Then XLWS.Cells(XLRow, 7).Value = Math.Round((Sales + GST) / Qty, 2)
            If Volume <> 0 Then XLWS.Cells(XLRow, 8).Value = Math.Round((Sales + GST) / Volume, 2)
        End If
        ' Each call fills one row and moves on, so callers never advance XLRow after it
        ' themselves.
        XLRow += 1
    End Sub

End Module
