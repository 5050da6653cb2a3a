Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Sale

''' <summary>
''' Inventory Locations (INVLCN): each inventoried item's quantity at each location as at today or
''' a prior date, from the lines that name a location (item bills in, item invoices out, inventory
''' adjustments either way). Stock of the item that no such line accounts for, such as opening
''' stock, shows as "Not Allocated", so each item's locations add up to its quantity on hand. Open
''' sales and purchase orders at the location give its committed and on order quantities, and
''' Available is on hand + on order - committed. With margins, the on hand quantity is valued at
''' average cost and at the chosen price level instead.
''' </summary>
Module ReportINVLCN

    ''' <summary>By location (0 is Not Allocated) and item: on hand, on sales orders, on purchase orders; Stock Alert reads them too.</summary>
    Friend LcnQty(,), LcnSold(,), LcnBought(,) As Decimal
    ''' <summary>By item: the quantity moved after the report date.</summary>
    Private Later() As Decimal
    Private AsAtYMD As String
    Private RowLocn(), RowItem() As Integer
    Private GrpTot(6), GrdTot(6) As Decimal

    Public Sub INVLCNReportModule(ByRef RptNo As Object)
        Dim Rows As Integer, LastGroup As String = "", Group As String, RightCol As String, V(6) As Decimal

        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0
        Array.Clear(GrpTot, 0, 7) : Array.Clear(GrdTot, 0, 7)
        ' Other reports reuse TotLocnSub, so the locations are read every time.
        GetLocations(TotLocnSub, MaxLocnSub)
        If TotLocnSub = 0 Then
            iMsgR = MsgBox("No Locations found in the data file", vbOKOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop While TimeOutError
        End If

        FilterINVLCN.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        If UsePriorDate Then
            DateRange.OnlyToNeeded = True
            DateRangeLabelText = "Inventory Locations as at:"
            DateRange.ShowDialog()
            DateRange.OnlyToNeeded = 0
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sToDate = DateRange.ToDateX
            DateRange.Dispose()
        Else
            sToDate = Format(Today, If(WinDateFormat = "DMY", "dd/MM/yyyy", "MM/dd/yyyy"))
        End If
        UseOnlyToDate = True : ReportDate = sToDate
        AsAtYMD = Mid(sToDate, 7, 4) & If(WinDateFormat = "DMY", Mid(sToDate, 4, 2) & Left(sToDate, 2), Left(sToDate, 2) & Mid(sToDate, 4, 2))
        If ShowMargins And Not ItemsPriceMatrixHasBeenRead Then ReadItemPriceMatrix()

        If Not ReadLocnQuantities(AsAtYMD) Then MainWrapup() : Exit Sub

        ' Rows of the chosen items and location, sorted by location then item, or item then location.
        ReDim RowLocn((TotLocnSub + 1) * TotItemSub), RowItem((TotLocnSub + 1) * TotItemSub), SortArray((TotLocnSub + 1) * TotItemSub)
        For ItemSub = 1 To TotItemSub
            If InvItemInventory(ItemSub) <> "Y" Then Continue For
            If SelectedList = 1 And SelectedListID > 0 And InvItemList1ID(ItemSub) <> SelectedListID Then Continue For
            If SelectedList = 2 And SelectedListID > 0 And InvItemList2ID(ItemSub) <> SelectedListID Then Continue For
            If SelectedList = 3 And SelectedListID > 0 And InvItemList3ID(ItemSub) <> SelectedListID Then Continue For
            QtyV = InvItemQtyOH(ItemSub) - Later(ItemSub)
            For LocnSub = 1 To TotLocnSub : QtyV -= LcnQty(LocnSub, ItemSub) : Next
            LcnQty(0, ItemSub) = QtyV
            For LocnSub = 0 To TotLocnSub
                If SelectedLocationCode <> "" AndAlso (LocnSub = 0 OrElse Locn_Code(LocnSub) <> SelectedLocationCode) Then Continue For
                If LcnQty(LocnSub, ItemSub) = 0 And LcnSold(LocnSub, ItemSub) = 0 And LcnBought(LocnSub, ItemSub) = 0 Then Continue For
                Rows += 1 : RowLocn(Rows) = LocnSub : RowItem(Rows) = ItemSub
                sX1 = Left(LocnName(LocnSub), 30) : sX2 = Left(InvItemCode(ItemSub), 30)
                SortArray(Rows) = Space(65)
                Mid(SortArray(Rows), 1, 30) = If(SortByLocation, sX1, sX2)
                Mid(SortArray(Rows), 31, 30) = If(SortByLocation, sX2, sX1)
                Mid(SortArray(Rows), 61, 5) = CStr(Rows)
            Next
        Next
        If Rows = 0 Then
            iMsgR = MsgBox("No Items found matching your selection", vbOKOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If
        QSort(SortArray, 1, Rows, sSortOrder)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then Exit Sub
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1 : ExcelFile = True
        HdgText = "Inventory Locations" : HdgText2 = If(SelectedListText <> "", SelectedListName & ": " & SelectedListText, "") : MergeCols = "CF"
        XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then MainWrapup() : Exit Sub
        Dim Hdg() As String
        If ShowMargins Then
            Hdg = {"", "", "On Hand", "Average Cost", "Cost Value", PriceLevelName(SelectedPriceLevel), "Sale Value", "Margin", "Margin %"}
        Else
            Hdg = {"", "", "On Hand", "Committed", "On Order", "Available"}
        End If
        Hdg(0) = If(SortByLocation, "Item Number", "Location") : Hdg(1) = "Name"
        RightCol = If(ShowMargins, "I", "F")
        For I = 0 To UBound(Hdg) : XLWS.Cells(XLRow, I + 1).Value = Hdg(I) : Next I
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Columns("A:B").ColumnWidth = 20 : XLWS.Columns("C:I").ColumnWidth = 11
        XLRow += 1
        ShowPrtDialog = 0

        For SortSub = 1 To Rows
            CrtSub = Val(Right(SortArray(SortSub), 5))
            LocnSub = RowLocn(CrtSub) : ItemSub = RowItem(CrtSub)
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            If SortByLocation Then
                Group = LocnName(LocnSub) & If(LocnSub > 0, "  (" & Locn_Code(LocnSub) & ")", "")
            Else
                Group = InvItemCode(ItemSub) & "  " & InvItemName(ItemSub)
            End If
            If Group <> LastGroup Then
                If LastGroup <> "" Then
                    WriteLCNTotal("Total " & LastGroup, GrpTot, RightCol)
                    If SortByLocation And NewPageFlag Then XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 1))
                End If
                XLWS.Cells(XLRow, "A").Value = Group
                XLWS.Cells(XLRow, "A").Font.Bold = True
                XLRow += 1 : LastGroup = Group
            End If
            XLWS.Cells(XLRow, "A").Value = If(SortByLocation, InvItemCode(ItemSub), If(LocnSub > 0, Locn_Code(LocnSub), ""))
            XLWS.Cells(XLRow, "B").Value = If(SortByLocation, InvItemName(ItemSub), LocnName(LocnSub))
            Array.Clear(V, 0, 7)
            V(0) = LcnQty(LocnSub, ItemSub)
            If ShowMargins Then
                V(1) = InvItemAvCost(ItemSub) : V(2) = V(0) * V(1)
                V(3) = LevelPrice(ItemSub)
                V(4) = V(0) * V(3) : V(5) = V(4) - V(2)
            Else
                V(1) = LcnSold(LocnSub, ItemSub) : V(2) = LcnBought(LocnSub, ItemSub)
                V(3) = V(0) + V(2) - V(1)
            End If
            WriteLCNFigures(V, RightCol)
            For I = 0 To 6
                If Not (ShowMargins And (I = 1 Or I = 3)) Then GrpTot(I) += V(I) : GrdTot(I) += V(I)
            Next I
            XLRow += 1 : TotLines += 1
            SomethingPrinted = True
        Next SortSub
        If Not PrtCancelled Then
            WriteLCNTotal("Total " & LastGroup, GrpTot, RightCol)
            WriteLCNTotal("Grand Total", GrdTot, RightCol)
        End If
        MainWrapup()
    End Sub

    ''' <summary>Fills LcnQty, LcnSold and LcnBought as at AsAt (yyyyMMdd); False after a read error.</summary>
    Friend Function ReadLocnQuantities(AsAt As String) As Boolean
        AsAtYMD = AsAt
        ReDim LcnQty(TotLocnSub, TotItemSub), LcnSold(TotLocnSub, TotItemSub), LcnBought(TotLocnSub, TotItemSub), Later(TotItemSub)
        Try
            ReadLocnLines(New ItemBillService(APIConfig, Nothing, APITokens), "BillQuantity", 1, LcnQty)
            ReadLocnLines(New ItemInvoiceService(APIConfig, Nothing, APITokens), "ShipQuantity", -1, LcnQty)
            ReadLocnLines(New InventoryAdjustmentService(APIConfig, Nothing, APITokens), "Quantity", 1, LcnQty)
            ReadLocnLines(New ItemOrderService(APIConfig, Nothing, APITokens), "ShipQuantity", 1, LcnSold)
            ReadLocnLines(New ItemPurchaseOrderService(APIConfig, Nothing, APITokens), "BillQuantity", 1, LcnBought)
        Catch ex As Exception
            MessageBox.Show("Error while reading Inventory: " & vbNewLine & InterpretMYOBException(ex), "An Error has occured ")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads every record of one kind and adds each line's quantity, times Sign, to its location
    ''' and item. Lines dated after the report date go to Later instead; orders count only while
    ''' open and only when dated by the report date.
    ''' </summary>
    Private Sub ReadLocnLines(Service As Object, QtyName As String, Sign As Integer, Target(,) As Decimal)
        Dim Orders As Boolean = Target IsNot LcnQty, Dated As Boolean, UID As String
        Dim Page = Service.GetRange(APIDataFile, "", APICredentials)
        Do
            For Each Rec In Page.Items
                If Orders AndAlso Rec.Status.ToString <> "Open" Then Continue For
                Dated = Format(Rec.Date, "yyyyMMdd") <= AsAtYMD
                If (Orders And Not Dated) OrElse Rec.Lines Is Nothing Then Continue For
                For Each Ln In Rec.Lines
                    If Ln.Item Is Nothing Then Continue For
                    UID = Ln.Item.UID.ToString
                    ItemSub = BinarySearch(InvItemUID, UID, TotItemSub)
                    If ItemSub < 1 Then Continue For
                    QtyV = Sign * CallByName(Ln, QtyName, CallType.Get)
                    If Not Dated Then Later(ItemSub) += QtyV : Continue For
                    LocnSub = 0
                    If Ln.Location IsNot Nothing Then
                        UID = Ln.Location.UID.ToString
                        For I = 1 To TotLocnSub
                            If Locn_UID(I) = UID Then LocnSub = I : Exit For
                        Next I
                    End If
                    Target(LocnSub, ItemSub) += QtyV
                Next
            Next
            If Page.NextPageLink Is Nothing Then Exit Do
            Page = Service.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
        Loop
    End Sub

    Private Function LocnName(Sub1 As Integer) As String
        Return If(Sub1 = 0, "Not Allocated", Locn_Name(Sub1))
    End Function

    ''' <summary>The first price break of the chosen level; the selling price (ex tax) when the matrix has none.</summary>
    Private Function LevelPrice(Sub1 As Integer) As Decimal
        Dim Levels = {ItemPriceLevelA, ItemPriceLevelB, ItemPriceLevelC, ItemPriceLevelD, ItemPriceLevelE, ItemPriceLevelF}
        Dim P As Decimal = Levels(Math.Max(1, Math.Min(6, CInt(SelectedPriceLevel))) - 1)(1, Sub1)
        Return If(P = 0, InvItemSellPriceExcl(Sub1), P)
    End Function

    ''' <summary>Writes the figures C onward; with margins, G is the margin percent of the sale value.</summary>
    Private Sub WriteLCNFigures(V() As Decimal, RightCol As String)
        For I = 0 To If(ShowMargins, 5, 3)
            XLWS.Cells(XLRow, I + 3).Value = V(I)
        Next I
        If ShowMargins And V(4) <> 0 Then XLWS.Cells(XLRow, "I").Value = Math.Round(V(5) / V(4) * 100, 2)
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, RightCol)).NumberFormat = "#,##0.00"
    End Sub

    Private Sub WriteLCNTotal(Caption As String, Tot() As Decimal, RightCol As String)
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow - 1, "C"), XLWS.Cells(XLRow - 1, RightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, "A").Value = Caption
        WriteLCNFigures(Tot, RightCol)
        ' Unit cost and price do not add up, so their totals stay blank.
        If ShowMargins Then XLWS.Cells(XLRow, "D").Value = "" : XLWS.Cells(XLRow, "F").Value = ""
        Array.Clear(Tot, 0, 7)
        XLRow += 2
    End Sub

End Module
