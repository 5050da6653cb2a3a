Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ReportINVBM

    ''' <summary>
    ''' Inventory Components by Sales Order (INVCSO). Every open item sales order line for a built
    ''' item gives a row for the built item, then a row for each of its components (a nested built
    ''' item's own components follow it, indented), with the quantity needed per built item, the
    ''' quantity the order needs, the item's stock figures and the quantity to order. Rows are
    ''' grouped by order, in order number order. Laid out as Components for Built Items (INVCBT).
    ''' </summary>
    Public Sub INVBMReportModule(ByRef RptNo As Object)
        ' LastRef holds the order reference of the previous row, so a "Sales Order:" heading is
        ' written only when the reference changes.
        Dim LastRef As String = "", RightCol As String

        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0 : TotRptSub = 0 : MaxRptSub = 0
        FilterINVBM2.ShowDialog()
        If Not ExitOkay Then Exit Sub
        If ShowSupplier And Not SuppliersHaveBeenReadByID Then ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
        If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        ' Read_INVBM_Items fills the Ary and Comp arrays that the row builders below read;
        ' BuiltItemsFound of 0 means no item has bill-of-materials lines.
        Read_INVBM_Items()
        If BuiltItemsFound = 0 Then
            MsgBox("No built items found")
            MainWrapup() : Exit Sub
        End If

        ' Sizing the row arrays to 0 drops rows left from an earlier run, since module fields keep
        ' their values; AddINVCSORow grows them and leaves index 0 unused.
        ReDim RptOrderRef(0), RptItemSub(0), RptLevel(0), RptIsBuiltItem(0), RptQtyNeededPerItem(0), RptQtyRequired(0)
        Dim Service As New ItemOrderService(APIConfig, Nothing, APITokens)
        Try
            ' Orders come back sorted by number, so rows are appended in that order and each
            ' order's rows stay together for the grouping loop below.
            Dim Page = Service.GetRange(APIDataFile, "?$orderby=Number", APICredentials)
            Do
                For Each Ord In Page.Items
                    If Ord.Status <> OrderStatus.Open OrElse Ord.Lines Is Nothing Then Continue For
                    For Each Ln In Ord.Lines
                        If Ln.Item Is Nothing Then Continue For
                        ' A result below 1 counts as not found; only lines whose item is typed "B"
                        ' produce rows.
                        ItemSub = BinarySearch(InvItemUID, Ln.Item.UID.ToString, TotItemSub)
                        If ItemSub < 1 OrElse AryItemTypeB(ItemSub) <> "B" Then Continue For
                        ' sCrtRef is module-level and AddINVCSORow copies it into every row it
                        ' adds, so it must be set before the two calls that follow.
                        sCrtRef = Ord.Number & "  " & If(Ord.Customer Is Nothing, "", Ord.Customer.Name) & "  " & Format(Ord.Date, If(WinDateFormat = "DMY", "dd/MM/yyyy", "MM/dd/yyyy"))
                        ' The ordered built item is the level 1 row, with 0 per built item and the
                        ' shipped quantity as required; its components start at level 2.
                        AddINVCSORow(ItemSub, 1, 0, Ln.ShipQuantity)
                        AddINVCSOComponents(ItemSub, Ln.ShipQuantity, 2)
                    Next
                Next
                If Page.NextPageLink Is Nothing Then Exit Do
                Page = Service.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            MessageBox.Show("Error while reading Sales Orders: " & vbNewLine & InterpretMYOBException(ex), "An Error has occured ")
            MainWrapup() : Exit Sub
        End Try
        If TotRptSub = 0 Then
            iMsgR = MsgBox("No open Sales Orders for built items found", vbOKOnly, "No data for report")
            MainWrapup() : Exit Sub
        End If

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then Exit Sub
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1 : ExcelFile = True
        HdgText = "Inventory Components by Sales Order" : HdgText2 = "" : MergeCols = "CF"
        XLWS.PageSetup.FitToPagesTall = False : XLWS.PageSetup.FitToPagesWide = 1 : XLWS.PageSetup.Zoom = False
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then MainWrapup() : Exit Sub
        RightCol = If(ShowSupplier, "K", "J")
        Dim Hdg1() As String = {"Item", "", "Item Is", "Required Per", "", "Purchase", "Sale", "Quantity", "Quantity", "Quantity", ""}
        Dim Hdg2() As String = {"Number", "Name", "Built", "Built Item", "On Hand", "Orders", "Orders", "Available", "Required", "To Order", "Supplier"}
        ' Ten heading columns are written, or eleven when the supplier column is shown; index 10
        ' of both heading arrays is the supplier heading.
        For I = 0 To If(ShowSupplier, 10, 9)
            XLWS.Cells(XLRow, I + 1).Value = Hdg1(I)
            XLWS.Cells(XLRow + 1, I + 1).Value = Hdg2(I)
        Next I
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, RightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow + 1, "A"), XLWS.Cells(XLRow + 1, RightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Columns("A:B").ColumnWidth = 20 : XLWS.Columns("C:K").ColumnWidth = 10
        XLRow += 2
        ShowPrtDialog = 0

        For RptSub = 1 To TotRptSub
            ' In Demo mode, output stops once more than 30 lines have been written, unless Lorlaro
            ' is set.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            ' A blank row separates groups, except before the first.
            If RptOrderRef(RptSub) <> LastRef Then
                If LastRef <> "" Then XLRow += 1
                XLWS.Cells(XLRow, "A").Value = "Sales Order:"
                XLWS.Cells(XLRow, "B").Value = RptOrderRef(RptSub)
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                XLRow += 1 : LastRef = RptOrderRef(RptSub)
            End If
            ItemSub = RptItemSub(RptSub)
            ' Two spaces of indent per level below 1, so a level 3 component gets four spaces.
            XLWS.Cells(XLRow, "A").Value = Space(2 * (RptLevel(RptSub) - 1)) & AryItemCode(ItemSub)
            XLWS.Cells(XLRow, "B").Value = AryItemName(ItemSub)
            If RptIsBuiltItem(RptSub) Then XLWS.Cells(XLRow, "C").Value = "Built"
            If RptLevel(RptSub) > 1 Then XLWS.Cells(XLRow, "D").Value = RptQtyNeededPerItem(RptSub)
            XLWS.Cells(XLRow, "E").Value = AryItemQtyOH(ItemSub)
            XLWS.Cells(XLRow, "F").Value = AryItemPurchOrders(ItemSub)
            XLWS.Cells(XLRow, "G").Value = AryItemSalesOrders(ItemSub)
            XLWS.Cells(XLRow, "H").Value = AryItemAvailable(ItemSub)
            XLWS.Cells(XLRow, "I").Value = RptQtyRequired(RptSub)
            ' To order is required less on hand, never below zero.
            TotV = RptQtyRequired(RptSub) - AryItemQtyOH(ItemSub)
            XLWS.Cells(XLRow, "J").Value = If(TotV < 1, 0, TotV)
            If ShowSupplier Then
                ' SupplSub is 0 when the item's supplier was not found among the suppliers read.
                SupplSub = AryItemSupplierSub(ItemSub)
                XLWS.Cells(XLRow, "K").Value = If(SupplSub > 0, ArySupplName(SupplSub), "Not Allocated")
            End If
            If RptLevel(RptSub) = 1 Then XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "B")).Font.Bold = True
            XLRow += 1 : TotLines += 1
            SomethingPrinted = True
        Next RptSub
        MainWrapup()
    End Sub

    ''' <summary>Adds the components of one built item, and theirs below any that are built.</summary>
    Private Sub AddINVCSOComponents(BuiltSub As Integer, Qty As Decimal, Lvl As Short)
        ' Every Comp entry is scanned on each call, and the entries whose built item is BuiltSub
        ' are picked out.
        For C As Integer = 1 To CompTotSub
            If CompBuiltItemSubInAry(C) <> BuiltSub Then Continue For
            ' The required figure is the per-item quantity times the parent's required quantity.
            ' With 4 of A ordered, 2 of built B per A and 3 of C per B, B needs 8 at level 2 and C
            ' needs 24 at level 3.
            AddINVCSORow(CompItemSubInAry(C), Lvl, CompQtyNeeded(C), CompQtyNeeded(C) * Qty)
            ' A built component's own components are added next, multiplied by its required
            ' quantity. Lvl < 10 stops the nesting, so level 10 is the deepest row.
            If AryItemTypeB(CompItemSubInAry(C)) = "B" And Lvl < 10 Then AddINVCSOComponents(CompItemSubInAry(C), CompQtyNeeded(C) * Qty, Lvl + 1)
        Next C
    End Sub

    Private Sub AddINVCSORow(Sub1 As Integer, Lvl As Short, PerItem As Decimal, Required As Decimal)
        TotRptSub += 1
        ' When the next row passes the upper bound, all six row arrays grow to 100 beyond it
        ' together, which keeps them parallel.
        If TotRptSub > UBound(RptItemSub) Then
            K = TotRptSub + 100
            ReDim Preserve RptOrderRef(K), RptItemSub(K), RptLevel(K), RptIsBuiltItem(K), RptQtyNeededPerItem(K), RptQtyRequired(K)
        End If
        RptOrderRef(TotRptSub) = sCrtRef : RptItemSub(TotRptSub) = Sub1 : RptLevel(TotRptSub) = Lvl
        ' Marks the row as built when the item is typed "B", whatever its level.
        RptIsBuiltItem(TotRptSub) = AryItemTypeB(Sub1) = "B"
        RptQtyNeededPerItem(TotRptSub) = PerItem : RptQtyRequired(TotRptSub) = Required
    End Sub

End Module
