' Reads a supplier order spreadsheet, matches each row's code to the inventory items loaded into
' DataTransfer, and can produce an Excel preview report, insert one item purchase order into MYOB
' AccountRight through its SDK, or both. CreatePurchaseOrders drives the whole run.
' ReadPurchaseOrderFile fills the parallel XL arrays, matching passes set XLItemSub, and a keyed
' sort puts found rows first. A single loop then writes report rows, using DoNewPage for headings,
' and for each matched row calls InsertPurchaseOrder to append a line. SetupHeader must build
' APIRec before that loop, and the one Insert call follows it.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports Excel = Microsoft.Office.Interop.Excel


Module ToolPurchOrders

    Private APISet As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of ItemPurchaseOrder)

    Dim APIItemLink As ItemLink
    Dim APILocationLink As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.LocationLink
    Dim APITaxCodeLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.TaxCodeLink
    Dim APICatgyLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryLink
    Dim APICurrencyLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CurrencyLink
    ''' <summary>
    ''' Order lines collected across the main loop. A new list is made only when an order will be
    ''' sent, and InsertPurchaseOrder adds to it, so the list must exist before the first line is
    ''' built.
    ''' </summary>
    Private APIOrderLineList As List(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemPurchaseOrderLine)
    Private APIOrderLine As MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemPurchaseOrderLine

    ''' <summary>
    ''' Built when the module is first used, from whatever APIConfig and APITokens hold at that
    ''' moment, and reused for every run afterwards.
    ''' </summary>
    Private APIService As MYOB.AccountRight.SDK.Services.Purchase.ItemPurchaseOrderService = New MYOB.AccountRight.SDK.Services.Purchase.ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
    Private APICollection As New Collection
    ''' <summary>
    ''' SetupHeader replaces this with a new record on each run that sends an order. Its Lines are
    ''' set only just before Insert.
    ''' </summary>
    Private APIRec As ItemPurchaseOrder = New ItemPurchaseOrder()
    Private APISupplierLink As MYOB.AccountRight.SDK.Contracts.Version2.Contact.SupplierLink = _
           New MYOB.AccountRight.SDK.Contracts.Version2.Contact.SupplierLink()

    ''' <summary>
    ''' Parallel arrays indexed by spreadsheet order row, from 1 to TotOrderSub, with slot 0 unused.
    ''' XLItemSub holds the matching inventory index, or 0 when no item matched.
    ''' </summary>
    Private XLBarCode() As String
    Private XLQuantity() As Decimal
    Private XLPrice() As Decimal
    Private XLNote() As String
    Private XLItemSub() As Integer
    ''' <summary>
    ''' Both are set to -1 while the sort keys are built. FoundAA records that at least one row is
    ''' usable and FoundZZ that at least one is not. An order is sent only when FoundZZ stays 0.
    ''' </summary>
    Private FoundAA As Short
    Private FoundZZ As Short
    Private GSTInclusiveSetting As Boolean
    ''' <summary>
    ''' Counts of matched items whose selling price is flagged as GST-inclusive ("Y") or not. These
    ''' counts feed GSTInclusiveSetting.
    ''' </summary>
    Private NbrItemsIncl As Short
    Private NbrItemsExcl As Short
    Private PO_Comment As String
    Private PO_Date As String
    Private PO_Number As String
    Private PO_SupplInvNbr As String
    Private OrderRows As Short
    Private NoteCol As String
    Private sBarCode As String
    ''' <summary>
    ''' Two-letter group prefix of the last report row written. A change triggers the "Items Found"
    ''' or "Items not Found" group heading.
    ''' </summary>
    Private sLastStatus As String


    ''' <summary>
    ''' Each ExitOkay False, Escape, or failed check returns early, before any MYOB change. The
    ''' report and the order are produced in the same sorted pass, so the rows printed and the lines
    ''' sent come out in the same order.
    ''' </summary>
    Public Sub CreatePurchaseOrders(ByRef RptNo As String)


        FoundAA = 0
        FoundZZ = 0
        NbrItemsIncl = 0
        NbrItemsExcl = 0

        NewPage = 0
        NeedHdg = -1
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        SomethingPrinted = 0
        sLastStatus = ""
        sLastSupplName = ""

        ' When ComingFromTALVILIX is set, the first filter dialog is skipped and its settings are taken
        ' as already chosen.
        If ComingFromTALVILIX = False Then
            ' StepFlag selects the first stage of the filter dialog. After matching, the dialog is
            ' shown again with StepFlag 2.
            StepFlag = 1
            FilterPurchOrders.ShowDialog()
            If ExitOkay = False Then Exit Sub
        End If
        ' FileOkay is set only if at least one row with a code and a positive quantity was read.
        ReadPurchaseOrderFile()
        If Not FileOkay Then Exit Sub
        If SuppliersHaveBeenReadByID = 0 Then
            ReadSuppliersByID(DataTransfer.ArySupplUID, DataTransfer.ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
        End If

        GetLocations(TotLocnSub, MaxLocnSub)

        ReadCategoriesByID(TotCatgySub, MaxCatgySub)
        InventoryOnly = True
        IncludeInactiveItems = 0
        If FullItemsHaveBeenRead = 0 Then

' Repeats the full item read for as long as it returns with TimeOutError at -1, unless Escape is
' pressed.
NextPass:

            ReadItemsByID(MaxItemSub, TotItemSub)
            If EscapeKeyPressed = True Then Exit Sub
            If TimeOutError = -1 Then
                GoTo NextPass
            End If
        End If
        If TotItemSub = 0 Then
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        ' Validation pass: each spreadsheet code must equal an InvItemCode exactly, including
        ' letter case. J counts the misses, each miss is reported, and any single miss ends the
        ' run.
        J = 0
        For OrderSub = 1 To TotOrderSub
            sCrtItemCode = XLBarCode(OrderSub)
            N = 0
            For ItemSub = 1 To TotItemSub
                If DataTransfer.InvItemCode(ItemSub) = sCrtItemCode Then
                    N = ItemSub
                    Exit For
                End If
            Next
            If N = 0 Then
                sTxt = "The Item " & sCrtItemCode & " in your Excel file is not in Inventory"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Item is not Inventory")
                J = J + 1
            End If
        Next
        If J > 0 Then
            sTxt = "Some Items not found in Inventory - unable to continue"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Item is not Inventory")
            Exit Sub
        End If
        ' Optional match against item custom field 1, 2 or 3, chosen by BarCodeFieldNbr. For each
        ' row, the first item whose field equals the code is taken.
        If BarCodeFieldNbr > 0 Then
            For OrderSub = 1 To TotOrderSub
                sBarCode = XLBarCode(OrderSub)
                ItemSub = 0
                For I = 1 To TotItemSub
                    If BarCodeFieldNbr = 1 And DataTransfer.InvItemField1(I) = sBarCode Then ItemSub = I : Exit For
                    If BarCodeFieldNbr = 2 And DataTransfer.InvItemField2(I) = sBarCode Then ItemSub = I : Exit For
                    If BarCodeFieldNbr = 3 And DataTransfer.InvItemField3(I) = sBarCode Then ItemSub = I : Exit For
                Next
                If ItemSub > 0 Then
                    XLItemSub(OrderSub) = ItemSub
                    If DataTransfer.InvItemSellIsIncl(ItemSub) = "Y" Then
                        NbrItemsIncl = NbrItemsIncl + 1
                    Else
                        NbrItemsExcl = NbrItemsExcl + 1
                    End If
                End If
            Next
        End If
        ' Case-insensitive match on item code. When both passes match a row, this one overwrites
        ' the barcode result. It also compares each matched item's supplier name with the first
        ' name seen and warns on each differing row, without stopping.
        For OrderSub = 1 To TotOrderSub

            sCrtItemCode = UCase(XLBarCode(OrderSub))
            ItemSub = 0
            For I = 1 To TotItemSub
                If UCase(DataTransfer.InvItemCode(I)) = sCrtItemCode Then ItemSub = I : Exit For
            Next
            If ItemSub > 0 Then
                XLItemSub(OrderSub) = ItemSub
                If DataTransfer.InvItemSellIsIncl(ItemSub) = "Y" Then
                    NbrItemsIncl = NbrItemsIncl + 1
                Else
                    NbrItemsExcl = NbrItemsExcl + 1
                End If
                sCrtUID = DataTransfer.InvItemSupplierUID(ItemSub)
                ' A result of 0 means the item's supplier UID was not found. In that case the
                ' item's InvItemSupplierSub is left unchanged and no comparison is made.
                SupplSub = BinarySearch(DataTransfer.ArySupplUID, sCrtUID, TotSupplSub)
                If SupplSub > 0 Then
                    sCrtSupplName = DataTransfer.ArySupplName(SupplSub)
                    DataTransfer.InvItemSupplierSub(ItemSub) = SupplSub
                    If sLastSupplName = "" Then
                        sLastSupplName = sCrtSupplName
                    Else
                        If sLastSupplName <> sCrtSupplName Then
                            N = MsgBox("Warning: Some Suppliers in MYOB Items are not the same.")
                        End If
                    End If
                End If
            End If
        Next
        ' A row counts as not found when it has no item match or a zero quantity. This count is
        ' made before the second dialog stage.
        ItemsNotFound = 0
        For OrderSub = 1 To TotOrderSub
            If XLItemSub(OrderSub) = 0 Or XLQuantity(OrderSub) = 0 Then
                ItemsNotFound = ItemsNotFound + 1
            End If
        Next
        StepFlag = 2
        ' Second stage of the same dialog. Cancelling here ends the run before any report is
        ' opened or any MYOB change is made.
        FilterPurchOrders.ShowDialog()
        If ExitOkay = False Then Exit Sub
        If UpdateMYOB Then
            sTxt = "Please confirm - do you want to create a PURCHASE Order?" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Creating a PURCHASE Order")
            If N = vbNo Then Exit Sub
        End If
        ' Report columns take the letters A to G in order: barcode (kept in DateCol), item code,
        ' name, quantity, price, total and note.
        sX = "ABCDEFGHIJKL"
        NextCol = 1
        DateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        ItemCodeCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        ItemNameCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        PriceCol = Mid(sX, NextCol, 1)    ' Price Incl GST
        NextCol = NextCol + 1
        TotalCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        NoteCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = NoteCol
        ' Explicit PTLines/LSLines settings take priority. Otherwise font size 9 gives 66 portrait
        ' and 48 landscape lines. Any other font with no explicit setting keeps the previous line
        ' counts.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = PtrtLines
        PrnOrient = 1
        FoundAA = 0
        FoundZZ = 0
        ' Sized 0 to TotOrderSub, with one key per order row from slot 1. Slot 0 is unused.
        SortArray = New String(0 To TotOrderSub) {}
        SortLen = 20
        SortSub = 0
        TotSortSub = 0
        ' Each sort key is 20 characters: "AA" plus the item code for matched rows, "ZZ" plus the
        ' spreadsheet code for the rest, with the order row number written right-aligned in
        ' positions 16 to 20 over the code's end, so matched rows sort first and by item code.
        For OrderSub = 1 To TotOrderSub
            ' A matched row with a zero quantity falls into the ZZ group, so it blocks the order
            ' in the same way an unknown code does.
            If XLItemSub(OrderSub) > 0 And XLQuantity(OrderSub) > 0 Then
                ItemSub = XLItemSub(OrderSub)
                ' The code is cut to 18 characters, but the row number overwrites positions 16 to
                ' 20, so only the first 13 characters of a code take part in the sort. For
                ' example, item WIDGET-100 on order row 7 gives "AAWIDGET-100" followed by three
                ' spaces and then "    7".
                sX = "AA" & Left(DataTransfer.InvItemCode(ItemSub), 18)
                FoundAA = -1
            Else
                sX = "ZZ" & XLBarCode(OrderSub)
                FoundZZ = -1
            End If
            sXSub = LTrim(Str(OrderSub))
            SortSub = SortSub + 1
            SortArray(SortSub) = Space(SortLen)
            ' Mid$ assignment never lengthens the 20-space string, so longer text is truncated.
            Mid$(SortArray(SortSub), 1, 20) = sX
            Mid$(SortArray(SortSub), 16, 5) = Right(Space(5) & sXSub, 5)
        Next
        TotSortSub = SortSub
        ' TotSortSub is zero only when no order rows were read at all.
        If TotSortSub = 0 Then
            N = MsgBox("Unable to find any entries in the Order file")
            Exit Sub
        End If
        ' The AA and ZZ prefixes keep found rows ahead of rows that were not found when sorted
        ' ascending. Within each group, rows order by code.
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        ' The report goes to a new Excel output file, with XLRow starting at row 1. A cancelled
        ' file choice ends the run.
        If ReportRequired Then
            OutputFileType = "EXCEL"
            PrintMessage = "Opening a file for the Report"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
            Else
                Exit Sub
            End If

            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If
        ' The order is built only when updating, at least one row is usable, and no row is
        ' unusable. With the -1/0 flag convention, And acts as a logical test here. Supplier
        ' details come from the card chosen in the dialog (SelectedCardSub), not from the items'
        ' own suppliers.
        If UpdateMYOB And FoundAA And (FoundZZ = 0) Then
            APIOrderLineList = New List(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemPurchaseOrderLine)
            sCrtCustName = DataTransfer.ArySupplName(SelectedCardSub)
            sCrtDisplayID = DataTransfer.ArySupplDisplayID(SelectedCardSub)
            XCrtGuid = DataTransfer.ArySupplGUID(SelectedCardSub)
            XCurrencyGuid = DataTransfer.ArySupplCurrencyGUID(SelectedCardSub)
            CurrencyIsLocal = False
            ' For AU and NZ users, a supplier with no currency code is treated as local currency,
            ' so SetupHeader leaves ForeignCurrency empty.
            If UserCountry = "AU" And DataTransfer.ArySupplCurrencyCode(SelectedCardSub) = "" Then CurrencyIsLocal = True
            If UserCountry = "NZ" And DataTransfer.ArySupplCurrencyCode(SelectedCardSub) = "" Then CurrencyIsLocal = True
            sShipAddress = CompanyAddress
            PO_Date = sOrderDate
            PO_Number = sOrderPONbr
            PO_SupplInvNbr = sSupplOrdNbr
            ' Appends the first 10 characters of today's date in its string form.
            PO_Comment = "Created by Sidekick " & Left(Today, 10)
            GSTInclusiveSetting = False
            If NbrItemsIncl > NbrItemsExcl > 0 Then
                GSTInclusiveSetting = True
            End If
            If CatgySub > 0 Then
                XCatgyGUID = DataTransfer.CatgyGUID(CatgySub)
            End If
            ' This must run before the loop, because it replaces APIRec. The lines built in the
            ' loop are attached to that record at Insert time.
            SetupHeader()
            ReadingDBase.Msg.Text = "Creating a new Purchase Order ..."
            ReadingDBase.Show()

        End If
        ' RecCount counts the lines appended to the order. Zero means nothing is sent.
        RecCount = 0
        For SortSub = 1 To TotSortSub
            ' The last five key characters hold the original row number, which maps the sorted key
            ' back to the parallel XL arrays.
            OrderSub = Val(Right(SortArray(SortSub), 5))
            sBarCode = XLBarCode(OrderSub)
            XQty = XLQuantity(OrderSub)
            ItemSub = XLItemSub(OrderSub)
            sCrtStatus = Left(SortArray(SortSub), 2)
            If ItemSub = 0 Then
                ' The "ICNF" marker is printed as "Item Code not found". An earlier note, such as
                ' an invalid quantity, is kept in its place.
                If XLNote(OrderSub) = "" Then XLNote(OrderSub) = "ICNF"
            Else
                sCrtItemCode = DataTransfer.InvItemCode(ItemSub)
                ' Price choice: a non-zero UseFormPrice takes the spreadsheet price, which is 0
                ' when the sheet has no price column. Otherwise the item's buy price is used,
                ' replaced by its GST-inclusive selling price when GSTInclusiveSetting is on. For
                ' example, 3 at 4.175 gives 12.525, which is then passed to Roundup with 2 places.
                If UseFormPrice <> 0 Then
                    XPrice = XLPrice(OrderSub)
                Else
                    XPrice = DataTransfer.InvItemBuyPrice(ItemSub)
                    If GSTInclusiveSetting = True Then
                        XPrice = DataTransfer.InvItemSellPriceIncl(ItemSub)
                    End If
                End If
                XTotalAmount = XQty * XPrice
                Roundup(XTotalAmount, 2)
            End If
            If ReportRequired Then
                ' NeedHdg starts at -1, so the first report row always triggers DoNewPage.
                If (NeedHdg Or NewPage) Then DoNewPage()
                If PrtCancelled Then Continue For

                ' In Demo mode without Lorlaro, output stops once the sheet passes row 30. Exit
                ' For ends the whole loop, so the remaining rows are neither printed nor added as
                ' order lines.
                If (SKRunMode = "Demo" And XLRow > 30) And Not Lorlaro Then
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = -1
                    Exit For
                End If
                If sCrtStatus <> sLastStatus Then
                    ' A blank row separates the second group from the first.
                    If sLastStatus <> "" Then XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    If sCrtStatus = "AA" Then
                        XLWS.Cells(XLRow, "A").Value = "Items Found"
                    Else
                        XLWS.Cells(XLRow, "A").Value = "Items not Found"
                    End If
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Font.Bold = False
                    sLastStatus = sCrtStatus
                End If
                XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, QtyCol)).NumberFormat = "#,##0"
                XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, TotalCol)).NumberFormat = "$###,###,##0.00"
                If ItemSub > 0 Then
                    ' The leading apostrophe makes Excel store the barcode as text, which keeps
                    ' leading zeros and long digit strings intact.
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sBarCode
                    XLWS.Cells(XLRow, ItemCodeCol).Value = DataTransfer.InvItemCode(ItemSub)
                    XLWS.Cells(XLRow, ItemNameCol).Value = DataTransfer.InvItemName(ItemSub)
                    XLWS.Cells(XLRow, QtyCol).Value = CStr(XQty)
                    XLWS.Cells(XLRow, PriceCol).Value = CStr(XPrice)
                    XLWS.Cells(XLRow, TotalCol).Value = CStr(XTotalAmount)
                Else
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sBarCode
                    XLWS.Cells(XLRow, QtyCol).Value = CStr(XQty)
                End If
                sX = XLNote(OrderSub)
                If XLNote(OrderSub) = "ICNF" Then
                    sX = "Item Code not found"
                End If
                If sX <> "" Then XLWS.Cells(XLRow, NoteCol).Value = sX
                XLRow = XLRow + 1
                SomethingPrinted = True
            End If

            ' Builds one order line for each matched row. The item GUID comes from the first item
            ' with the same code. The tax code GUID comes from the LinkedGSTCode entry equal to
            ' the item's buy tax code.
            If (UpdateMYOB And (FoundZZ = 0) And (ItemSub > 0)) Then
                sCrtItemCode = DataTransfer.InvItemCode(ItemSub)
                For I = 1 To TotItemSub
                    If DataTransfer.InvItemCode(I) = sCrtItemCode Then
                        XItemGuid = DataTransfer.InvItemGUID(I)
                        Exit For
                    End If
                Next
                ' With no locations loaded, the line gets a location link with no UID.
                XLocnGuid = Nothing
                If TotLocnSub > 0 Then
                    XLocnGuid = DataTransfer.Locn_GUID(LocnSub)
                End If
                sX = DataTransfer.InvItemBuyTaxCode(ItemSub)
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sX Then
                        XTaxCodeGUID = LinkedGSTCodeGUID(I)
                        Exit For
                    End If
                Next
                InsertPurchaseOrder()
                RecCount = RecCount + 1
            End If
        Next
        If UpdateMYOB Then

            ' All collected lines go to MYOB in one Insert call. Only the SDK communication and
            ' operation exceptions are caught here; each shows a message and sets AnErrorOccurred.
            If RecCount > 0 Then

                AnErrorOccurred = 0

                Try

                    APIRec.Lines = APIOrderLineList.ToArray()
                    ' IgnoreWarnings lets the insert go ahead when MYOB returns warnings only.
                    APIService.Insert(APIDataFile, APIRec, APICredentials, MYOB.AccountRight.SDK.Services.ErrorLevel.IgnoreWarnings)

                Catch ex As MYOB.AccountRight.SDK.ApiCommunicationException

                    MessageBox.Show(SelreliaExceptionInterpreter.InterpretMYOBException(ex), "An Error has occured ")
                    AnErrorOccurred = True

                Catch ex As MYOB.AccountRight.SDK.ApiOperationException

                    MsgBox("Operation:  " & ex.Message)
                    AnErrorOccurred = True

                End Try

                If AnErrorOccurred = 0 Then
                    sX = " Item"
                    ' The word "Item" becomes plural when more than one line was built.
                    If LinesBuilt > 1 Then sX = sX & "s"
                    sTxt = "A new Purchase Order has been added into MYOB " & vbCrLf & vbCrLf
                    sTxt = sTxt & "  The Purchase Order is for " & LinesBuilt & sX
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "New Purchase Order")
                End If
                ' The entered date, PO number and comment are cleared only after an insert was
                ' attempted.
                sOrderDate = ""
                sOrderPONbr = ""
                sOrderComment = ""
            Else
                sTxt = "No valid Items found in the Order file "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "New Sale Order")
            End If
            ReadingDBase.Close()
        End If
        If ReportRequired Then
            XLRow = XLRow + 1
            sX = "Your MYOB file is NOT updated"
            ' The trailer reports "UPDATED" only when updating was chosen, lines were added and no
            ' caught error occurred.
            If UpdateMYOB And (RecCount > 0) And (AnErrorOccurred = 0) Then sX = "Your MYOB file has been UPDATED"
            XLWS.Cells(XLRow, "A").Value = "The Report Result is: " & sX
            XLRow = XLRow + 2
            XLWS.Cells(XLRow, "A").Value = "Supplier Order file : " & SupplOrderFile
            XLRow = XLRow + 1

            MainWrapup()


        End If

    End Sub
    ''' <summary>
    ''' Starts a new APIRec from module fields that CreatePurchaseOrders set just before the call.
    ''' The supplier link is built from UID and DisplayID. The record gets status Open, a category
    ''' link only when a category was chosen, and a foreign currency link only when currencies exist
    ''' and the supplier is not local.
    ''' </summary>
    Private Sub SetupHeader()

        APIRec = New ItemPurchaseOrder()
        Dim sldk As MYOB.AccountRight.SDK.Contracts.Version2.Contact.SupplierLink = New MYOB.AccountRight.SDK.Contracts.Version2.Contact.SupplierLink()
        sldk.UID = XCrtGuid
        APISupplierLink = sldk
        APISupplierLink.DisplayID = sCrtDisplayID

        APIRec.Supplier = APISupplierLink
        APIRec.ShipToAddress = sShipAddress
        APIRec.Number = PO_Number
        APIRec.SupplierInvoiceNumber = PO_SupplInvNbr
        APIRec.Date = PO_Date
        APIRec.Comment = PO_Comment
        If CatgySub > 0 Then
            Dim sdk1 As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryLink = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryLink()
            sdk1.UID = XCatgyGUID
            APICatgyLink = sdk1
            APIRec.Category = APICatgyLink
        Else
            APIRec.Category = Nothing
        End If
        APIRec.Status = PurchaseOrderStatus.Open
        If TotCurrencySub > 0 And Not CurrencyIsLocal Then
            APICurrencyLink = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CurrencyLink
            APICurrencyLink.UID = XCurrencyGuid
            APIRec.ForeignCurrency = APICurrencyLink
        Else
            APIRec.ForeignCurrency = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Appends one line for the current row to APIOrderLineList, using XQty, XPrice, ItemSub,
    ''' XItemGuid, XLocnGuid and XTaxCodeGUID as set by the caller. Nothing is sent to MYOB here.
    ''' The total is quantity times unit price, rounded to 2 places, and the same price also fills
    ''' UnitPriceForeign.
    ''' </summary>
    Private Sub InsertPurchaseOrder()
        RecNbr = RecNbr + 1
        XQty = XQty
        XPrice = XPrice
        TotV = XQty * XPrice
        Roundup(TotV, 2)
        APIOrderLine = New ItemPurchaseOrderLine
        APIItemLink = New ItemLink
        APIItemLink.UID = XItemGuid
        APIItemLink.Number = DataTransfer.InvItemCode(ItemSub)
        APIOrderLine.Item = APIItemLink
        APIOrderLine.Description = DataTransfer.InvItemName(ItemSub)
        APIOrderLine.BillQuantity = XQty
        APIOrderLine.UnitPrice = XPrice
        APIOrderLine.UnitPriceForeign = XPrice
        APIOrderLine.Total = TotV
        APILocationLink = New Contracts.Version2.Inventory.LocationLink
        APILocationLink.UID = XLocnGuid
        APIOrderLine.Location = APILocationLink
        APITaxCodeLink = New Contracts.Version2.GeneralLedger.TaxCodeLink
        APITaxCodeLink.UID = XTaxCodeGUID
        APIOrderLine.TaxCode = APITaxCodeLink
        APIOrderLineList.Add(APIOrderLine)
        LinesBuilt = LinesBuilt + 1
    End Sub
    ''' <summary>
    ''' Writes a page heading, then the column heading row. Before anything has been printed, it
    ''' also sets up the sheet: one page wide, any number of pages tall, and a vertical page break
    ''' at column P. ReportHeading writes the title rows, can set PrtCancelled, and moves XLRow
    ''' down.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        If SelectedCardSub > 0 Then
            HdgText = "Purchase Order for: " & DataTransfer.ArySupplName(SelectedCardSub)
        Else
            HdgText = "Purchase Order Preview"
        End If
        MergeCols = "CE"
        If Not SomethingPrinted Then
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, _
                      NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub
        XLCol = 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Cells(XLRow, DateCol).Value = "Barcode"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Description"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, PriceCol).Value = "Price"
        XLWS.Cells(XLRow, TotalCol).Value = "Total"
        XLWS.Cells(XLRow, NoteCol).Value = "Notes"
        ' Width 14 is set across columns A and B, and the next line then widens B to 15.
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, ItemCodeCol)).ColumnWidth = 14
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow, ItemCodeCol)).ColumnWidth = 15
        XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow, ItemNameCol)).ColumnWidth = 25
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).ColumnWidth = 9
        XLWS.Range(XLWS.Cells(XLRow, NoteCol), XLWS.Cells(XLRow, NoteCol)).ColumnWidth = 20
        ' Quantity, price and total columns are right-aligned, and a bottom border closes the
        ' heading row.
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, TotalCol)).HorizontalAlignment = Excel.Constants.xlRight
        sRightCol = NoteCol
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
    End Sub
    ''' <summary>
    ''' Opens the order spreadsheet in its own Excel instance and scans the first sheet down to its
    ''' last used cell. Until a heading row is found, each row (up to row 30) is tested for
    ''' headings. After that, each row with a code and a positive quantity is appended to the XL
    ''' arrays. All Excel objects are closed and released at the end.
    ''' </summary>
    Private Sub ReadPurchaseOrderFile()
        Dim hdg(12) As String
        Dim cols As Short
        ' This local PriceCol holds a column number and hides the report column letter of the same
        ' name used in CreatePurchaseOrders.
        Dim BarCodeCol As Short = 0
        Dim PriceCol As Short = 0
        Dim MaxCols As Short = 20
        MaxOrderSub = 0
        TotOrderSub = 0
        ' The arrays start with slot 0 only and grow in steps of 100 as rows arrive.
        ReDim XLBarCode(0 To MaxOrderSub), XLQuantity(0 To MaxOrderSub), XLPrice(0 To MaxOrderSub), XLNote(0 To MaxOrderSub), XLItemSub(0 To MaxOrderSub)
        ReDim ExcelField(0 To MaxCols)
        FileOkay = 0
        OrderRows = 0
        sCrtCustName = ""
        ' The folder and file name are joined directly, so SupplOrderPath must already end with a
        ' path separator.
        If My.Computer.FileSystem.FileExists(SupplOrderPath & SupplOrderFile) Then
            N = 0
        Else
            sTxt = "The Supplier Order file " & SupplOrderFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")
            Exit Sub
        End If
        Try
            XLAPP = New Excel.Application
            XLWB = XLAPP.Workbooks.Open(SupplOrderPath & SupplOrderFile)
            XLWS = XLWB.Worksheets(1)
        Catch ex As Exception
            sTxt = "Sidekick is unable to open the Supplier Order file " & CUSTORDERFile & vbCrLf
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Invalid file format")
            Exit Sub
        End Try
        LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        Started = 0
        SheetStarted = 0
        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = LastRow
        Progress.Text = "Reading the Purchase Order file ... "
        Progress.Show()
        ProgressShowing = True
        For RowNbr = 1 To LastRow
            RowFields = 0
            For ColNbr = 1 To MaxCols
                ' The first 20 columns of each row are read and right-trimmed. ExcelField slot 0
                ' is unused.
                ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
            Next
            If Started Then
                ' A quantity such as "12 boxes" passes this test because Val gives 12. IsNumeric
                ' then fails, so the row is stored with quantity 0 and the note "Invalid Quantity
                ' on Order Form".
                If ExcelField(BarCodeCol) <> "" And Val(ExcelField(QuantityCol)) > 0 Then
                    TotOrderSub = TotOrderSub + 1
                    ' For example, row 1 raises the limit from 0 to 100, and row 101 raises it to
                    ' 200.
                    If TotOrderSub > MaxOrderSub Then
                        MaxOrderSub = MaxOrderSub + 100
                        ReDim Preserve XLBarCode(0 To MaxOrderSub), XLQuantity(0 To MaxOrderSub), XLPrice(0 To MaxOrderSub), XLNote(0 To MaxOrderSub), XLItemSub(0 To MaxOrderSub)
                    End If
                    XLBarCode(TotOrderSub) = ExcelField(BarCodeCol)
                    sX = ExcelField(QuantityCol)
                    If IsNumeric(sX) Then
                        XLQuantity(TotOrderSub) = ExcelField(QuantityCol)
                    Else
                        XLQuantity(TotOrderSub) = Nothing
                        XLNote(TotOrderSub) = "Invalid Quantity on Order Form"
                    End If
                    ' The price is read with Val only when a price heading was found, so
                    ' non-numeric text gives 0.
                    If PriceCol > 0 Then
                        TotV = Val(ExcelField(PriceCol))
                        Roundup(TotV, 2)
                        XLPrice(TotOrderSub) = TotV
                    End If
                    FileOkay = -1
                    OrderRows = OrderRows + 1
                End If
            Else
                N1 = 0
                N2 = 0
                N3 = 0
                cols = 0
                Pricefound = 0
                hdg = New String(0 To 12) {}
                ' The code column is the first of columns 1 to 19 whose heading contains BARCODE,
                ' PRODUCT CODE or ITEM CODE.
                For I = 1 To MaxCols - 1

                    If UCase(ExcelField(I)).Contains("BARCODE") Then N1 = I : Exit For
                    If UCase(ExcelField(I)).Contains("PRODUCT CODE") Then N1 = I : Exit For
                    If UCase(ExcelField(I)).Contains("ITEM CODE") Then N1 = I : Exit For
                Next
                N = 0
                ' The quantity column is the first heading containing QUANTITY or QTY. A REQUIRED
                ' heading also qualifies when the headings up to it include at least three exact
                ' SALES, SOLD or AVAILABLE entries, for example SALES, SOLD, AVAILABLE, REQUIRED,
                ' which selects column 4. Only the first 12 headings are kept for this count.
                For I = 1 To MaxCols
                    If cols < 12 Then
                        cols = cols + 1
                        hdg(cols) = UCase(ExcelField(I))
                    End If
                    If UCase(ExcelField(I)).Contains("QUANTITY") Then N2 = I : Exit For
                    If UCase(ExcelField(I)).Contains("QTY") Then N2 = I : Exit For
                    If UCase(ExcelField(I)).Contains("REQUIRED") Then
                        N = 0
                        For K = 1 To cols
                            If hdg(K) = "SALES" Then N = N + 1
                            If hdg(K) = "SOLD" Then N = N + 1
                            If hdg(K) = "AVAILABLE" Then N = N + 1
                        Next
                        If N >= 3 Then
                            N2 = I : Exit For
                        End If
                    End If

                Next
                ' The price column is the first of columns 1 to 19 whose heading contains PRICE.
                ' It is optional.
                For I = 1 To MaxCols - 1
                    If UCase(ExcelField(I)).Contains("PRICE") Then N3 = I : Exit For
                Next
                ' Both a code column and a quantity column are needed. Started is set after this
                ' row is tested, so the heading row itself is never stored as data.
                If N1 > 0 And N2 > 0 Then
                    BarCodeCol = N1
                    QuantityCol = N2
                    Started = -1
                    If N3 > 0 Then
                        PriceCol = N3
                        Pricefound = -1
                    End If
                End If
                ' If no heading row appears by row 30, the scan stops, FileOkay stays 0 and the
                ' format message is shown.
                If RowNbr >= 30 Then Exit For
            End If

            Progress.PBar.Value = RowNbr
            ' DoEvents lets the progress bar repaint during a long read.
            Application.DoEvents()
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If FileOkay Then
            sTxt = ""
        Else
            sTxt = "Invalid format for Sales Order file." & vbCrLf
            sTxt = sTxt & vbCrLf & "Column headings required: "
            sTxt = sTxt & vbCrLf & "'Product Code'...'Qty'... "
            sTxt = sTxt & " " & vbCrLf
            sX = "External file for Sales Orders"
        End If
        If sTxt <> "" Then iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)
        ' Releases the sheet, then the workbook, then the application, and clears the references
        ' so the Excel instance can shut down.
        If Runtime.InteropServices.Marshal.IsComObject(XLWS) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If Runtime.InteropServices.Marshal.IsComObject(XLWB) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing
    End Sub

End Module
