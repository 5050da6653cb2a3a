' Builds a sales order in MYOB AccountRight from a customer's order spreadsheet, and can also
' write an Excel preview report of the matched lines. CreateSaleOrders runs the dialog in two
' steps (StepFlag 1, then 2). Between them, ReadSaleOrderExcelFile finds the header row and loads
' the data rows into the parallel XL arrays. The routine then loads the customer, address,
' employee, location, category, item and price-matrix tables, matches each row to an item by code
' or barcode, and sorts the rows so that found rows come before unmatched ones. When saving,
' SetupHeader must build APIRec before InsertSaleOrder appends lines to APIOrderLineList. A single
' Insert at label 1200 then sends the whole order.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports Excel = Microsoft.Office.Interop.Excel


Module ToolSaleOrders

    ''' <summary>
    ''' Created when the module is first used, from the shared config and tokens; it is used only
    ''' for the single Insert at label 1200.
    ''' </summary>
    Private APIService As New ItemOrderService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
    Private APICollection As New Collection
    Private APISet As PagedCollection(Of ItemOrder)
    ''' <summary>
    ''' Order header sent to MYOB. SetupHeader replaces it each run, and its Lines are filled from
    ''' APIOrderLineList just before Insert.
    ''' </summary>
    Private APIRec As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemOrder
    Private APICustomerLink As New MYOB.AccountRight.SDK.Contracts.Version2.Contact.CustomerLink
    Private APISalespersonLink As New MYOB.AccountRight.SDK.Contracts.Version2.Contact.EmployeeLink
    Private APIItemLink As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.ItemLink
    Private APILocationLink As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.LocationLink
    Private APITaxCodeLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.TaxCodeLink
    Private APICatgyLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryLink
    Private APICurrencyLink As MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CurrencyLink
    ''' <summary>
    ''' Created only when saving with every row matched; each InsertSaleOrder call adds one line to
    ''' it.
    ''' </summary>
    Private APIOrderLineList As List(Of ItemOrderLine)
    Private APIOrderLine As ItemOrderLine

    ''' <summary>
    ''' Parallel arrays indexed by order row 1..TotOrderSub, with element 0 unused. XLItemSub holds
    ''' the matched subscript in the Inv item tables, or 0 when no item matched.
    ''' </summary>
    Private XLBarCode() As String, XLItemCode() As String, XLQuantity() As Decimal, XLNote() As String, XLPrice() As Decimal, XLItemSub() As Integer
    ''' <summary>
    ''' The Order*Col values are 1-based spreadsheet column numbers found in the header row; 0 means
    ''' the file has no such column.
    ''' </summary>
    Dim BarCodeAlpha As String, ItemCodeAlpha As String, OrderBarCodeCol As Short = 0, OrderItemCodeCol As Short, OrderQtyCol As Short = 0
    Dim OrderPriceCol As Short, CodeColumn As Short, FoundAA As Short, FoundZZ As Short
    ''' <summary>
    ''' NbrItemsIncl and NbrItemsExcl count matched rows whose item sells tax-inclusive or
    ''' tax-exclusive; the larger count decides GSTInclusiveSetting.
    ''' </summary>
    Dim GSTInclusiveSetting As Boolean, NbrItemsIncl As Short, NbrItemsExcl As Short, OrderRows As Short
    Private Const MaxAddrSub As Short = 5  ' Address slots per card, as Addr_* are declared
    ''' <summary>
    ''' UsingColumn records which match pass ran ("ITEM" or "BARCODE"), so unmatched rows are
    ''' reported by the right key. sLastStatus tracks the current AA/ZZ group heading in the report.
    ''' </summary>
    Dim NoteCol As String, UsingColumn As String, sBarCode As String, sLastStatus As String

    ''' <summary>
    ''' Each early Exit Sub leaves MYOB untouched; only the path that reaches label 1200 with saving
    ''' selected calls Insert.
    ''' </summary>
    Public Sub CreateSaleOrders(ByRef RptNo As String)
        '
        'Function to read and update a Sales Order spreadsheet received from a client
        '  for creating a Sales Order in Myob
        '
        FoundAA = 0
        FoundZZ = 0
        NbrItemsIncl = 0
        NbrItemsExcl = 0
        NewPage = False
        NeedHdg = True
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = False
        PageNbr = 0
        PriceCol = ""
        Pricefound = False
        SomethingPrinted = 0
        ' Cleared so that a row which matches nothing in this run is not labelled with the
        ' previous run's column type.
        UsingColumn = ""
        sLastStatus = ""
        '
        '
        StepFlag = 1
        ' First dialog step selects the order file. ExitOkay False means the user backed out, so
        ' nothing is read.
        FilterSaleOrders.ShowDialog()															'Screen for Customer Order file and page setup for printing
        If ExitOkay = False Then Exit Sub
        '
        ReadSaleOrderExcelFile()																'Open and read the Customer Order format
        ' FileOkay is True only when a header row was recognised within the first 50 rows and at
        ' least one data row had a positive quantity.
        If FileOkay = False Then Exit Sub
        '
        '
        If CustomersHaveBeenReadByID = False Then												'Read all Customer Cards if necessary
            ' Repeats the full customer read while TimeOutError is non-zero; Escape or a cancelled
            ' read abandons the whole run.
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)			'Read all Customer Cards
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
                If TimeOutError = 0 Then Exit Do													'Keep looping until no timeout error
            Loop
        End If
            ' Redimensioned on every run after TotCustSub is known, because the second index is
            ' the customer's subscript in the DT_ tables; this also discards any addresses from a
            ' previous run.
            ReDim Addr_RecUID(MaxAddrSub, TotCustSub)											'Dimension the Customer Address arrays
            ReDim Addr_LastName(MaxAddrSub, TotCustSub), Addr_FirstName(MaxAddrSub, TotCustSub), Addr_Salut(MaxAddrSub, TotCustSub), Addr_Address(MaxAddrSub, TotCustSub)
            ReDim Addr_Addr1(MaxAddrSub, TotCustSub), Addr_Addr2(MaxAddrSub, TotCustSub), Addr_Addr3(MaxAddrSub, TotCustSub), Addr_Addr4(MaxAddrSub, TotCustSub), Addr_City(MaxAddrSub, TotCustSub), Addr_State(MaxAddrSub, TotCustSub)
            ReDim Addr_PostCode(MaxAddrSub, TotCustSub), Addr_Phone1(MaxAddrSub, TotCustSub), Addr_Phone2(MaxAddrSub, TotCustSub), Addr_Phone3(MaxAddrSub, TotCustSub), Addr_Email(MaxAddrSub, TotCustSub), Addr_Ident(MaxAddrSub, TotCustSub)
            ReDim Addr_List1(MaxAddrSub, TotCustSub), Addr_List2(MaxAddrSub, TotCustSub), Addr_List3(MaxAddrSub, TotCustSub), Addr_ListText1(MaxAddrSub, TotCustSub), Addr_ListText2(MaxAddrSub, TotCustSub), Addr_ListText3(MaxAddrSub, TotCustSub), Addr_Contact(MaxAddrSub, TotCustSub)
            ReadCustomerAddresses()																'Read the customer shipping address(es)
        '
        If EmployeeCardsRead = False Then														'Read Employee card IDs if necessary
            ' A company file with no employees ends the run, since a salesperson may be needed on
            ' the order.
            ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
            If TotEmplSub = 0 Then
                sTxt = "No Employees found for Salespersons "
                iMsgR = MsgBox(sTxt, , "No Employees for report")
                Exit Sub
            End If
        End If
        '
        GetLocations(TotLocnSub, MaxLocnSub)													'Need these to save Sale Order
        '
        '
        ReadCategoriesByID(TotCatgySub, MaxCatgySub)											'Need these if Categories are used
        ' False asks ReadItemsByID for every item, not only inventoried ones, so non-stock codes
        ' can match too.
        InventoryOnly = False																	'Read all Items (the long one)
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)											'Read all Inventory Item Cards
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
                If TimeOutError = 0 Then Exit Do												'Keep looping until no timeout error
            Loop
        End If
        ' With no items nothing can match, so MainWrapup runs and the routine returns.
        If TotItemSub = 0 Then
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, , "No data for report")										'Exit if no items to be read
            MainWrapup()
            Exit Sub
        End If
        '
        If ItemsPriceMatrixHasBeenRead = False Then ReadItemPriceMatrix()						'Dimension the Price Matrix array
        '
        If OrderItemCodeCol > 0 Then															'First check if supplier Code was read only
            ' Code pass, case-insensitive: "abc-1" in the sheet matches item "ABC-1". The first
            ' matching item wins, so a duplicate item code later in the list is never chosen.
            UsingColumn = "ITEM"
            For Ordersub = 1 To TotOrderSub
                sCrtItemCode = UCase(XLItemCode(Ordersub))										'Get the CODE for matching
                ItemSub = 0
                For I = 1 To TotItemSub															'Look for CODE match in the full items list
                    If UCase(InvItemCode(I)) = sCrtItemCode Then
                        ItemSub = I
                        Exit For
                    End If
                Next I
                '
                If ItemSub > 0 Then																'Item has been found - increment the counter for GST incl/excl items
                    XLItemSub(Ordersub) = ItemSub
                    ' Each matched row counts once toward the inclusive/exclusive majority used
                    ' for the order header.
                    If InvItemSellIsIncl(ItemSub) = "Y" Then NbrItemsIncl = NbrItemsIncl + 1 Else NbrItemsExcl = NbrItemsExcl + 1
                End If
                ' When the code matched nothing and the sheet also has a barcode column, the row
                ' gets a second chance through the barcode.
                If ItemSub = 0 And OrderBarCodeCol > 0 Then										'If item code not found, try item's BarCode
                    sBarCode = XLBarCode(Ordersub)
                    ItemSub = 0
                    For I = 1 To TotItemSub														'Look for item barcode in the full items list
                        ' BarCodeFieldNbr (1 to 3) says which custom item field holds barcodes.
                        ' The comparison is exact and case-sensitive, and with any other value no
                        ' row matches.
                        If BarCodeFieldNbr = 1 And InvItemField1(I) = sBarCode Then
                            ItemSub = I
                            Exit For
                        End If
                        If BarCodeFieldNbr = 2 And InvItemField2(I) = sBarCode Then
                            ItemSub = I
                            Exit For
                        End If
                        If BarCodeFieldNbr = 3 And InvItemField3(I) = sBarCode Then
                            ItemSub = I
                            Exit For
                        End If
                    Next I
                    '
                    If ItemSub > 0 Then															'Item has been found - increment the counter for GST incl/excl items
                        XLItemSub(Ordersub) = ItemSub
                        If InvItemSellIsIncl(ItemSub) = "Y" Then NbrItemsIncl = NbrItemsIncl + 1 Else NbrItemsExcl = NbrItemsExcl + 1
                    End If
                End If
            Next Ordersub
        End If
        '
        If BarCodeFieldNbr > 0 And OrderBarCodeCol > 0 And OrderItemCodeCol = 0 Then			'If not supplier Code, then check the Barcode
            ' Runs only when the sheet has a barcode column but no code column, so a row is never
            ' matched twice.
            UsingColumn = "BARCODE"
            For Ordersub = 1 To TotOrderSub
                sBarCode = XLBarCode(Ordersub)
                ItemSub = 0
                For I = 1 To TotItemSub
                    If BarCodeFieldNbr = 1 And InvItemField1(I) = sBarCode Then
                        ItemSub = I
                        Exit For
                    End If
                    If BarCodeFieldNbr = 2 And InvItemField2(I) = sBarCode Then
                        ItemSub = I
                        Exit For
                    End If
                    If BarCodeFieldNbr = 3 And InvItemField3(I) = sBarCode Then
                        ItemSub = I
                        Exit For
                    End If
                Next I
                If ItemSub > 0 Then
                    XLItemSub(Ordersub) = ItemSub
                    If InvItemSellIsIncl(ItemSub) = "Y" Then NbrItemsIncl = NbrItemsIncl + 1 Else NbrItemsExcl = NbrItemsExcl + 1
                End If
            Next Ordersub
        End If
        '
        ItemsNotFound = 0
        ' Counts the same rows that are tagged ZZ in the sort below: no matched item, or a zero
        ' quantity (for example a non-numeric quantity).
        For Ordersub = 1 To TotOrderSub															'Check how many items were not found
            If XLItemSub(Ordersub) = 0 Or XLQuantity(Ordersub) = 0 Then ItemsNotFound += 1
        Next Ordersub
        '
        '
        StepFlag = 2
        ' Second dialog step comes after matching. ExitOkay False here abandons the run before any
        ' report or MYOB write.
        FilterSaleOrders.ShowDialog()															'Screen for Customer Order file and page setup for printing
        If ExitOkay = False Then Exit Sub
        '
        '
        If UpdateMYOB Then																		'Confirm creating a Sales Order 
            ' Answering No returns before any sorting, reporting or saving.
            sTxt = "Please confirm - do you want to create a SALES Order?" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Creating a SALES Order")
            If N = vbNo Then Exit Sub
        End If
        '
        '
        sX = "ABCDEFGHIJKL"																		'Set XL Column references
        ' Positions 1 to 7 of sX give report columns A to G: DateCol=A (it holds the barcode),
        ' ItemCodeCol=B, ItemNameCol=C, QtyCol=D, PriceCol=E, TotalCol=F, NoteCol=G.
        NextCol = 1 : DateCol = Mid(sX, NextCol, 1) : NextCol += 1
        ItemCodeCol = Mid(sX, NextCol, 1) : NextCol += 1
        ItemNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        QtyCol = Mid(sX, NextCol, 1) : NextCol += 1
        PriceCol = Mid(sX, NextCol, 1) : NextCol += 1
        TotalCol = Mid(sX, NextCol, 1) : NextCol += 1
        NoteCol = Mid(sX, NextCol, 1) : NextCol += 1
        sRightCol = NoteCol
        '
        If BodyFont = 0 Then BodyFont = 9														'Set number of print lines per page
        ' Explicit PTLines/LSLines take priority. Otherwise a font size of 9 gives 66 portrait and
        ' 48 landscape lines; any other font keeps the existing PtrtLines.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
        End If
        RptLines = PtrtLines
        PrnOrient = Excel.XlPageOrientation.xlPortrait
        '
        '
        '
        FoundAA = 0									 											'Codes are used to determine whether Item Names were found
        ' These two flags are read as Booleans below: FoundZZ stops a save, and FoundAA enables
        ' the order header.
        FoundZZ = 0																				'Codes are used to determine whether Item Names were found
        '
        ReDim SortArray(TotOrderSub)
        ' Each key is 20 characters: status in 1-2, item code from 3, row number right-aligned in
        ' 16-20. Row 7 with code "PEN01" gives "AAPEN01" + 8 spaces + "    7". The row number
        ' overwrites the code from position 16 on, so only the first 13 code characters affect the
        ' order, and ties fall back to row number.
        SortLen = 20
        SortSub = 0
        TotSortSub = 0
        For Ordersub = 1 To TotOrderSub
            If XLItemSub(Ordersub) > 0 And XLQuantity(Ordersub) > 0 Then						'Get the Customer Code for sorting
                ItemSub = XLItemSub(Ordersub)
                sX = "AA" & Left(InvItemCode(ItemSub), 18)										'Item found - use the ItemCode
                FoundAA = True
            Else
                ' Unmatched rows are keyed by whatever the matching pass compared, so they group
                ' by that value.
                If UsingColumn = "BARCODE" Then														'No valid item found - use item code from BarCode search
                    sX = "ZZ" & XLBarCode(Ordersub)
                Else
                    sX = "ZZ" & XLItemCode(Ordersub)
                End If
                FoundZZ = True
            End If
            sXSub = LTrim(Str(Ordersub))
            SortSub += 1
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 20) = sX
            Mid(SortArray(SortSub), 16, 5) = Right(Space(5) & sXSub, 5)
        Next Ordersub
        '
        TotSortSub = SortSub
        ' Every order row adds one key, so this fires only when TotOrderSub is 0. Just after this
        ' check, saving with any ZZ row jumps straight to 1200, skipping the sort, the report and
        ' the line loop.
        If TotSortSub = 0 Then
            N = MsgBox("Unable to find any entries in the Order file")						'Error msg if no ReconLines
            Exit Sub
        End If
        '
        If UpdateMYOB And FoundZZ Then GoTo 1200												'Can't save MYOB if an item is not found
        '
        QSort(SortArray, 1, TotSortSub, sSortOrder)												'Sort the data into order 
        '
        If ReportRequired Then																	'Only if making an Excel Report
            ' Cancelling the output file name ends the run without writing to MYOB.
            OutputFileType = "EXCEL" : GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then																'Call routine to create a new Excel workbook for the report
                PrintToPrinter = 0 : PrintToFile = -1
                ExcelFile = -1 : ExcelOutputFile = True																'Set up for printing to Excel
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False																'Set for output to Excel (no Print Dialog)
        End If
        '
        '
        If UpdateMYOB And FoundAA And Not FoundZZ Then											'Initialise the List of Sale OrderLines (AA was found)
            ' A fresh list per order, so lines from an earlier run never carry over.
            APIOrderLineList = New List(Of ItemOrderLine)
            sCrtCustName = DT_CustName(SelectedCardSub)																	'Get the Customer Name and DisplayID from Cust Card
            sCrtDisplayID = DT_CustDisplayID(SelectedCardSub)
            XCrtGUID = DT_CardGUID(SelectedCardSub)
            XCurrencyGuid = DT_CustCurrencyGUID(SelectedCardSub)
            CurrencyIsLocal = False
            ' For AU or NZ users, a customer with no currency code trades in local currency, so
            ' SetupHeader leaves ForeignCurrency empty.
            If UserCountry = "AU" And DT_CustCurrencyCode(SelectedCardSub) = "" Then CurrencyIsLocal = True
            If UserCountry = "NZ" And DT_CustCurrencyCode(SelectedCardSub) = "" Then CurrencyIsLocal = True
            '
            '
            'Get the shipping address from the Customer address array
            sX = Addr_Address(2, SelectedCardSub)												'Shipping address
            ' Uses address slot 2. Parts are joined with ", " and then every ", " becomes a line
            ' break, including any inside the street text: "1 Main St" + "Town" + empty state +
            ' "1234" gives three lines.
            If Addr_City(2, SelectedCardSub) <> "" Then sX = sX & ", " & Addr_City(2, SelectedCardSub)
            If Addr_State(2, SelectedCardSub) <> "" Then sX = sX & ", " & Addr_State(2, SelectedCardSub)
            If Addr_PostCode(2, SelectedCardSub) <> "" Then sX = sX & ", " & Addr_PostCode(2, SelectedCardSub)
            sX1 = Replace(sX, ", ", vbCrLf)														'Change commas to Crlf
            sShipAddress = sX1
            If SPSub > 0 Then XCrtSPersonGUID = EmplGUID(SPSub)
            '
            '
            sOrderComment = Left(Today, 10) & ""
            ' A tie counts as exclusive: 3 inclusive and 3 exclusive rows give an exclusive order.
            GSTInclusiveSetting = False : If NbrItemsIncl > NbrItemsExcl Then GSTInclusiveSetting = True	'Set GST setting based on majority of lines
            If CatgySub > 0 Then XCatgyGUID = CatgyGUID(CatgySub)
            '
            SetupHeader()
            '
            ReadingDBase.Msg.Text = "Creating a new Sales Order ..."
            ' The progress form stays open through the line loop and is closed after the Insert
            ' attempt at label 1200.
            ReadingDBase.Show()
        End If
        '
        '
        '
        RecCount = 0																			'Aug2020
        ' Keys are read in sorted order. The last five characters give back the row number and the
        ' first two give the AA/ZZ group.
        For SortSub = 1 To TotSortSub															'Now process each ReconLine in sorted order
            Ordersub = Val(Right(SortArray(SortSub), 5))
            sBarCode = XLBarCode(Ordersub)
            XQty = CDbl(XLQuantity(Ordersub))
            ItemSub = XLItemSub(Ordersub)
            sCrtStatus = Left(SortArray(SortSub), 2)
            '
            If ItemSub = 0 Then
                ' ICNF is set only when the row has no note yet, so an "Invalid Quantity" note
                ' from the file reader is kept.
                If XLNote(Ordersub) = "" Then XLNote(Ordersub) = "ICNF"
            Else
                sCrtItemCode = InvItemCode(ItemSub)
                '
                XPrice = InvItemSellPriceExcl(ItemSub)												'Get the Selling price
                If GSTInclusiveSetting Then XPrice = InvItemSellPriceIncl(ItemSub)
                ' Scans quantity breaks 5 down to 1 and takes the highest break whose threshold is
                ' below the quantity; break 1 qualifies even at threshold 0. With thresholds
                ' 0/10/50, qty 20 gives break 2 and qty 5 gives break 1. If no break qualifies,
                ' InvItemSellPrice is used.
                If SelectedCardSub > 0 Then															'Check if customer has Price level
                    sCrtPriceLevel = DT_CustItemPriceLevel(SelectedCardSub)
                    If sCrtPriceLevel <> "" Then
                        N = 0
                        For I = 5 To 1 Step -1
                            AmtV = ItemPriceQtyOver(I, ItemSub)
                            If (AmtV > 0 Or I = 1) And XQty > CDbl(AmtV) Then
                                N = I
                                Exit For
                            End If
                        Next I
                        If N > 0 Then
                            ' The level tests run A to F, so if sCrtPriceLevel contains several
                            ' letters, the last one present wins.
                            If sCrtPriceLevel.Contains("A") Then XPrice = ItemPriceLevelA(N, ItemSub)
                            If sCrtPriceLevel.Contains("B") Then XPrice = ItemPriceLevelB(N, ItemSub)
                            If sCrtPriceLevel.Contains("C") Then XPrice = ItemPriceLevelC(N, ItemSub)
                            If sCrtPriceLevel.Contains("D") Then XPrice = ItemPriceLevelD(N, ItemSub)
                            If sCrtPriceLevel.Contains("E") Then XPrice = ItemPriceLevelE(N, ItemSub)
                            If sCrtPriceLevel.Contains("F") Then XPrice = ItemPriceLevelF(N, ItemSub)
                        Else
                            XPrice = InvItemSellPrice(ItemSub)
                        End If
                    End If
                End If
                ' The form price overrides every rule above. When the sheet has no price column,
                ' XLPrice stays 0 for every row; the total that follows is quantity times price,
                ' rounded to 2 places.
                If UseFormPrice Then
                    XPrice = XLPrice(Ordersub)														'Using price on Form
                Else
                End If
                '
                XTotalAmount = XQty * XPrice : Roundup(XTotalAmount, 2)
            End If
            '
            If ItemSub > 0 And XQty > CDbl(InvItemQtyOH(ItemSub)) Then
                If XLNote(Ordersub) = "" Then XLNote(Ordersub) = "SOHX"
                AmtV = CDec(CDbl(InvItemQtyOH(ItemSub)) - XQty)
            End If
            '
            '
            If ReportRequired Then
                ' NeedHdg is True at the start of each run, so the first report row always gets
                ' headings.
                If NeedHdg Or NewPage Then DoNewPage()											'Only if making an Excel report - not if creting API stuff
                '
                If PrtCancelled Then Exit For
                ' In Demo mode without Clearwater, the report stops after row 30 with
                ' sCeasePrinting. Leaving the loop also stops any further order lines from being
                ' added.
                If SKRunMode = "Demo" And XLRow > 30 And Clearwater = False Then
                    XLRow = XLRow + 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                    Exit For
                End If
                '
                If sCrtStatus <> sLastStatus Then
                    ' A blank row separates the groups, and each group gets one bold heading: AA
                    ' rows come first as "Items Found", then ZZ rows.
                    If sLastStatus <> "" Then XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    If sCrtStatus = "AA" Then XLWS.Cells(XLRow, "A").Value = "Items Found" Else XLWS.Cells(XLRow, "A").Value = "Items not Found"
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Font.Bold = False
                    sLastStatus = sCrtStatus
                End If
                '
                XLWS.Range(QtyCol & XLRow, QtyCol & XLRow).NumberFormat = "#,##0"				'Set number and price cols to 0.00 format
                ' Formats price and total for this row only, so heading rows keep their own
                ' formats.
                XLWS.Range(PriceCol & XLRow, TotalCol & XLRow).NumberFormat = "$###,###,##0.00"
                If ItemSub > 0 Then
                    ' The leading apostrophe makes Excel store the value as text, so barcodes and
                    ' codes keep leading zeros and are not shown in exponent form.
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sBarCode
                    XLWS.Cells(XLRow, ItemCodeCol).Value = InvItemCode(ItemSub)
                    XLWS.Cells(XLRow, ItemNameCol).Value = InvItemName(ItemSub)
                    XLWS.Cells(XLRow, QtyCol).Value = XQty
                    XLWS.Cells(XLRow, PriceCol).Value = XPrice
                    XLWS.Cells(XLRow, TotalCol).Value = XTotalAmount
                Else
                    If UsingColumn = "BARCODE" Then
                        XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & XLBarCode(Ordersub)
                    Else
                        XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & XLItemCode(Ordersub)
                    End If
                    XLWS.Cells(XLRow, QtyCol).Value = XQty
                End If
                sX = XLNote(Ordersub)
                ' Internal markers become readable text. The SOHX shortfall comes from AmtV, which
                ' was computed for this same row just above.
                If XLNote(Ordersub) = "ICNF" Then sX = "Item Code not found"
                If XLNote(Ordersub) = "SOHX" Then sX = "Stock short " & AmtV
                If sX <> "" Then XLWS.Cells(XLRow, NoteCol).Value = sX
                XLRow = XLRow + 1
                SomethingPrinted = True				 													'Something was printed
            End If
            '
            '
            If UpdateMYOB And Not FoundZZ And ItemSub > 0 Then										'Don't update if barcode not found
                ' Re-finds the GUID by exact, case-sensitive code; with duplicate codes the first
                ' item carrying that code is used.
                sCrtItemCode = InvItemCode(ItemSub)													'Find Item card and get the GUID
                For I = 1 To TotItemSub
                    If InvItemCode(I) = sCrtItemCode Then
                        XItemGuid = InvItemGUID(I)
                        Exit For
                    End If
                Next I
                '
                XLocnGuid = Nothing
                ' With no locations loaded, XLocnGuid stays Nothing, and the line still gets a
                ' LocationLink holding that value.
                If TotLocnSub > 0 Then XLocnGuid = Locn_GUID(LocnSub)
                '
                sX = InvItemSellTaxCode(ItemSub)													'Get the GST Code for the item
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sX Then
                        XTaxCodeGUID = LinkedGSTCodeGUID(I)
                        Exit For
                    End If
                Next I
                '
                '
                InsertSaleOrder()
                ' RecCount counts only lines queued for MYOB and decides below whether Insert
                ' runs.
                RecCount += 1
            End If
            '
        Next SortSub																			'Next ReconLine to be processed
        '
1200:
        '
        If UpdateMYOB Then
            ' The whole order goes in one Insert call, after the queued lines are copied into
            ' APIRec.Lines. An error in either catch branch leaves MYOB unchanged and suppresses
            ' the success message; any other exception type is not caught here.
            If RecCount > 0 Then
                AnErrorOccurred = False
                Try
                    APIRec.Lines = APIOrderLineList.ToArray
                    APIService.Insert(APIDataFile, APIRec, APICredentials)
                Catch exAPIComms As MYOB.AccountRight.SDK.ApiCommunicationException
                    MessageBox.Show(InterpretMYOBException(exAPIComms), "An Error has occured ")
                    AnErrorOccurred = True
                    Exit Try
                Catch exApiOp As ApiOperationException
                    MsgBox("Operation:  " & exApiOp.Message)
                    AnErrorOccurred = True
                    Exit Try
                End Try
                '
                If AnErrorOccurred = False Then
                    sX = " Item"
                    If RecCount > 1 Then sX = sX & "s"
                    sTxt = "A new Sale Order has been added into MYOB " & vbCrLf & vbCrLf
                    sTxt += "  The Sale Order is for " & RecCount & sX
                    iMsgR = MsgBox(sTxt, , "New Sale Order")
                End If
                ' Cleared so that a later order cannot reuse this order's date, PO number or
                ' comment.
                sOrderDate = ""
                sOrderPONbr = ""
                sOrderComment = ""
            Else
                sTxt = "No valid Items found in the Order file "
                iMsgR = MsgBox(sTxt, , "New Sale Order")
            End If
            ReadingDBase.Close()
        End If
        '
        If ReportRequired Then
            ' The report shows "UPDATED" only when an insert was attempted with lines and raised
            ' no error.
            XLRow = XLRow + 1 : sX = "Your MYOB file is NOT updated"
            If UpdateMYOB And RecCount > 0 And AnErrorOccurred = False Then sX = "Your MYOB file has been UPDATED"
            XLWS.Cells(XLRow, "A").Value = "The Report Result is: " & sX
            XLRow = XLRow + 2 : XLWS.Cells(XLRow, "A").Value = "Customer Order file : " & CUSTORDERFile : XLRow += 1
        End If
        '
        '
        MainWrapup()
        '
        Exit Sub

    End Sub
    ''' <summary>
    ''' Reads the globals set in CreateSaleOrders (customer GUID and display ID, dates, address,
    ''' salesperson, category, currency), so it must run after them. CDate throws if sOrderDate is
    ''' empty or not a date.
    ''' </summary>
    Private Sub SetupHeader()
        '
        'Set up the Sale Order header for MYOB
        '
        APIRec = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemOrder
        APIRec.IsTaxInclusive = GSTInclusiveSetting
        APICustomerLink = New MYOB.AccountRight.SDK.Contracts.Version2.Contact.CustomerLink
        APICustomerLink.UID = XCrtGUID
        APICustomerLink.DisplayID = sCrtDisplayID
        APIRec.Customer = APICustomerLink
        APIRec.CustomerPurchaseOrderNumber = sOrderPONbr
        APIRec.Date = CDate(sOrderDate)
        APIRec.ShipToAddress = sShipAddress
        APIRec.Comment = sOrderComment

        If SPSub > 0 Then																		'Check if Salesperson ID was chosen
            APISalespersonLink = New MYOB.AccountRight.SDK.Contracts.Version2.Contact.EmployeeLink
            APISalespersonLink.UID = XCrtSPersonGUID											'Use Employee Guid value
            ' The salesperson is identified by UID alone, so DisplayID is left blank.
            APISalespersonLink.DisplayID = ""
            APIRec.Salesperson = APISalespersonLink
        Else
            APIRec.Salesperson = Nothing
        End If
        '
        If CatgySub > 0 Then
            APICatgyLink = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CategoryLink
            APICatgyLink.UID = XCatgyGUID														'Add Category - if any
            APIRec.Category = APICatgyLink
        Else
            APIRec.Category = Nothing
        End If
        '
        APIRec.Status = MYOB.AccountRight.SDK.Contracts.Version2.Sale.OrderStatus.Open
        '
        If TotCurrencySub > 0 And CurrencyIsLocal = False Then									'Add currency code - if currency used
            APICurrencyLink = New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.CurrencyLink
            APICurrencyLink.UID = XCurrencyGuid
            APIRec.ForeignCurrency = APICurrencyLink
        Else
            APIRec.ForeignCurrency = Nothing
        End If
        '
    End Sub
    ''' <summary>
    ''' Builds one order line from the values the line loop has just set (ItemSub, XItemGuid, XQty,
    ''' XPrice, XTotalAmount, XLocnGuid, XTaxCodeGUID) and appends it to APIOrderLineList. Nothing
    ''' is sent until the Insert at label 1200.
    ''' </summary>
    Private Sub InsertSaleOrder()
        '
        '
        RecNbr += 1
        '
        APIOrderLine = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemOrderLine
        APIItemLink = New MYOB.AccountRight.SDK.Contracts.Version2.Inventory.ItemLink
        APIItemLink.UID = XItemGuid
        APIItemLink.Number = sCrtItemCode
        APIOrderLine.Item = APIItemLink
        APIOrderLine.Description = InvItemName(ItemSub)

        APIOrderLine.ShipQuantity = XQty
        APIOrderLine.UnitPrice = XPrice
        APIOrderLine.UnitPriceForeign = XPrice													'Doesn't work the same as PurchaseOrder - otherwise Sale was created IsTaxInclusive = True
        APIOrderLine.Total = XTotalAmount
        '
        APILocationLink = New MYOB.AccountRight.SDK.Contracts.Version2.Inventory.LocationLink		'Add the Locn - if any 
        ' The location link is attached even when no location was chosen; its UID is then whatever
        ' XLocnGuid holds.
        APILocationLink.UID = XLocnGuid
        APIOrderLine.Location = APILocationLink
        '
        APITaxCodeLink = New TaxCodeLink
        APITaxCodeLink.UID = XTaxCodeGUID
        APIOrderLine.TaxCode = APITaxCodeLink
        '
        '
        APIOrderLineList.Add(APIOrderLine)
        '
    End Sub

    '
    Private Sub DoNewPage()
        '
        TotLines = 0
        ' HdgText names the selected customer, or reads "Preview" when none is selected.
        If SelectedCardSub > 0 Then
            HdgText = "Sale Order for: " & DT_CustName(SelectedCardSub)
        Else
            HdgText = "Sale Order Preview"
        End If
        MergeCols = "CE"
        ' Page setup runs only before the first printed row, so later page breaks keep the layout:
        ' one page wide, any number tall.
        If SomethingPrinted = 0 Then
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))										'Set the PrintPageBreak to view two screens
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ' ReportHeading writes the page heading, advances XLRow and may set PrtCancelled, so
        ' column headings are written only after it returns.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub			   											'Printing has been cancelled
        XLCol = 1
        XLWS.Range("A" & XLRow, sRightCol & XLRow).Font.Bold = True							'Bold the column headings
        XLWS.Cells(XLRow, DateCol).Value = "Barcode"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Description"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, PriceCol).Value = "Price"
        XLWS.Cells(XLRow, TotalCol).Value = "Total"
        XLWS.Cells(XLRow, NoteCol).Value = "Notes"
        '
        XLWS.Range(DateCol & XLRow, ItemCodeCol & XLRow).ColumnWidth = 14
        ' The first range set columns A and B to 14; this then widens B to 15.
        XLWS.Range(ItemCodeCol & XLRow, ItemCodeCol & XLRow).ColumnWidth = 15			 	'Set the column width
        XLWS.Range(ItemNameCol & XLRow, ItemNameCol & XLRow).ColumnWidth = 25
        XLWS.Range(QtyCol & XLRow, TotalCol & XLRow).ColumnWidth = 9
        XLWS.Range(NoteCol & XLRow, NoteCol & XLRow).ColumnWidth = 20
        XLWS.Range(QtyCol & XLRow, TotalCol & XLRow).HorizontalAlignment = Excel.Constants.xlRight
        sRightCol = NoteCol
        XLWS.Range("A" & XLRow, sRightCol & XLRow).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous	'Draw line below headings
        ' Moves to the first data row and clears bold so data rows are not bold.
        XLRow = XLRow + 1 : XLWS.Range("A" & XLRow, sRightCol & XLRow).Font.Bold = False
        '
    End Sub
    '
    Private Sub ReadSaleOrderExcelFile()													'Open and read an Excel file
        '
        Dim ArraySize As Short
        '
        '
        '
        ArraySize = 26
        ' The arrays start with only element 0 and grow in steps of 100 as rows are accepted.
        MaxOrderSub = 0
        TotOrderSub = 0
        '
        ReDim XLBarCode(MaxOrderSub), XLItemCode(MaxOrderSub), XLQuantity(MaxOrderSub), XLPrice(MaxOrderSub), XLNote(MaxOrderSub), XLItemSub(MaxOrderSub)
        '
        ReDim ExcelField(ArraySize)
        ' OrderRows counts accepted data rows; zero makes the file invalid after reading.
        FileOkay = False : OrderRows = 0
        sCrtCustName = ""
        '
        If My.Computer.FileSystem.FileExists(CUSTORDERPath & CUSTORDERFile) Then		'Check if file exists before attempting to open it
            ' The file is checked before Excel starts, so a missing file costs no Excel instance.
            N = 0
        Else
            sTxt = "The Customer Order file " & CUSTORDERFile & " does not exist." & vbCrLf
            sTxt += " " & vbCrLf
            iMsgR = MsgBox(sTxt, , "File not found")
            Exit Sub
        End If
        '
        Try																					'An error will occur if the Customer Order file can't be opened
            ' If opening fails, the Excel instance is quit and its COM object released, so no
            ' hidden Excel process is left running.
            XLAPP = Nothing
            XLAPP = New Excel.Application
            XLWB = XLAPP.Workbooks.Open(CUSTORDERPath & CUSTORDERFile)
            XLWS = XLWB.Worksheets(1)															'Get Sheet 1 of the spreadsheet
        Catch ex As Exception
            If XLAPP IsNot Nothing Then
                XLAPP.Quit()
                If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
                XLAPP = Nothing
            End If
            sTxt = "Sidekick is unable to open the Customer Order file " & CUSTORDERFile & vbCrLf
            iMsgR = MsgBox(sTxt, , "Invalid file format")
            Exit Sub
        End Try
        '
        LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        ' LastRow comes from the sheet's last used cell. Started stays False until a row is
        ' recognised as the header.
        Started = False : SheetStarted = False
        '
        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = LastRow														'Setup the progress bar
        Progress.Text = "Reading the Sales Order file ... "
        Progress.Show() : ProgressShowing = True
        '
        '
        For RowNbr = 1 To LastRow																'This code is for an individual Customer file (Order File)
            ' Reads 26 columns of every row, right-trimmed, into ExcelField(1..26); element 0 is
            ' not filled.
            RowFields = 0
            For ColNbr = 1 To ArraySize															'Do all columns in the spreadsheet
                ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value							'Move data into ExcelField array
                ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
            Next ColNbr
            '
            '
            If Started Then																		'Started - read each line until data read
                sX = ExcelField(OrderBarCodeCol)
                '
                If (ExcelField(OrderBarCodeCol) <> "" Or ExcelField(OrderItemCodeCol) <> "") And Val(ExcelField(OrderQtyCol)) > 0 Then
                    TotOrderSub += 1
                    ' Growth example: accepting the 101st row raises MaxOrderSub from 100 to 200,
                    ' and Preserve keeps the first 100 entries.
                    If TotOrderSub > MaxOrderSub Then																		'Increase size of array if necessary
                        MaxOrderSub = MaxOrderSub + 100
                        ReDim Preserve XLBarCode(MaxOrderSub), XLItemCode(MaxOrderSub), XLQuantity(MaxOrderSub), XLPrice(MaxOrderSub), XLNote(MaxOrderSub), XLItemSub(MaxOrderSub)
                    End If
                    If OrderBarCodeCol > 0 Then XLBarCode(TotOrderSub) = ExcelField(OrderBarCodeCol)						'Put values into arrays
                    If OrderItemCodeCol > 0 Then XLItemCode(TotOrderSub) = ExcelField(OrderItemCodeCol)
                    sX = ExcelField(OrderQtyCol)
                    ' Val passed but IsNumeric may not: "5 boxes" has Val 5, but it is stored as
                    ' quantity 0 with an "Invalid Quantity" note.
                    If IsNumeric(sX) Then
                        XLQuantity(TotOrderSub) = ExcelField(OrderQtyCol)
                    Else
                        XLQuantity(TotOrderSub) = 0 : XLNote(TotOrderSub) = "Invalid Quantity on Order Form"
                    End If
                    If OrderPriceCol > 0 Then
                        ' The sheet price is taken with Val (so text gives 0) and rounded to 2
                        ' places.
                        TotV = Val(ExcelField(OrderPriceCol)) : Roundup(TotV, 2)
                        XLPrice(TotOrderSub) = TotV						   													'Get price entered in spreadsheet
                    End If
                    OrderRows += 1
                End If
                '
            Else
                '
                'Looking for the header line in data - to determine which field should be used
                '
                N1 = 0 : N2 = 0 : N3 = 0
                ' Header detection: column numbers are reset for each row until a header is found.
                ' Columns 1 to 25 are tested against the layouts below in order, and the first
                ' column meeting any test ends the scan. N1 marks that a code or barcode column
                ' was found, N2 is the quantity column and N3 the price column.
                BarCodeAlpha = ""
                OrderBarCodeCol = 0
                ItemCodeAlpha = ""
                OrderItemCodeCol = 0
                OrderPriceCol = 0
                '
                For I = 1 To ArraySize - 1 													'Look for reference to Bar Code - or column title can be ItemCode
                    ' Layout 1: a barcode or item-number heading, with exact "ITEM NUMBER" and
                    ' "ITEM NAME" headings both present; Item Number is then used as the code. Any
                    ' barcode column is recorded even if this layout is rejected.
                    If UCase(ExcelField(I)).Contains("BARCODE") Or UCase(ExcelField(I)).Contains("ITEM NUMBER") Then
                        N = 0 : CodeColumn = 0
                        If UCase(ExcelField(I)).Contains("BARCODE") Then							'If value is Barcode - get Barcode column nbr
                            BarCodeAlpha = Mid(sAlphabet, I, 1)
                            OrderBarCodeCol = I
                        End If
                        For L = 1 To ArraySize - 1												'If file has an Item Number column (table load) use Item Number instead of Item Code
                            If UCase(ExcelField(L)) = "ITEM NUMBER" Then
                                N += 1 : CodeColumn = L
                                ItemCodeAlpha = Mid(sAlphabet, L, 1)
                                OrderItemCodeCol = L
                            End If
                            If UCase(ExcelField(L)) = "ITEM NAME" Then
                                N += 1														'Found Item Name heading
                            End If
                        Next L
                        If N = 2 And CodeColumn > 0 Then										'First row is both fields - use this 
                            N1 = CodeColumn
                            Exit For
                        End If
                    End If
                    ' Layout 2: a barcode heading plus exactly one "PRODUCT CODE" heading, which
                    ' becomes the code column.
                    If UCase(ExcelField(I)).Contains("BARCODE") Then					'Barcode with Product Code
                        N = 0 : CodeColumn = 0
                        For L = 1 To ArraySize - 1												'File has Barcode and Product Code
                            If UCase(ExcelField(L)) = "PRODUCT CODE" Then
                                N += 1 : CodeColumn = L
                                ItemCodeAlpha = Mid(sAlphabet, L, 1)
                                OrderItemCodeCol = L
                            End If
                        Next L
                        If N = 1 And CodeColumn > 0 Then										'First row is both fields - use this 
                            N1 = CodeColumn : ItemCodeAlpha = Mid(sAlphabet, N1, 1) : OrderItemCodeCol = N1
                            Exit For
                        End If
                    End If
                    ' Layout 3: barcode, "SUPPLIER CODE" and "UOM" headings; the supplier-code
                    ' column becomes the code. The barcode column was already recorded by the
                    ' first test.
                    If UCase(ExcelField(I)).Contains("BARCODE") Then					'Barcode with Supplier Code
                        N = 0 : CodeColumn = 0
                        For L = 1 To ArraySize - 1												'File has Barcode, Supplier Code and UOM
                            If UCase(ExcelField(L)) = "SUPPLIER CODE" Then
                                N += 1 : CodeColumn = L
                            End If
                            If UCase(ExcelField(L)) = "UOM" Then
                                N += 1
                            End If
                        Next L
                        If N = 2 And CodeColumn > 0 Then										'First row is both fields - use this 
                            N1 = CodeColumn : ItemCodeAlpha = Mid(sAlphabet, N1, 1) : OrderItemCodeCol = N1
                            Exit For
                        End If
                    End If
                    ' Layout 4: an item-number heading with "BRAND" and an RRP heading elsewhere;
                    ' the item-number column is the code.
                    If UCase(ExcelField(I)).Contains("ITEM NUMBER") Then					'Column Heading Item Number (a Barcode)
                        N = 0
                        For L = 1 To ArraySize - 1												'Order file has Brand and RRP columns
                            If UCase(ExcelField(L)) = "BRAND" Then
                                N += 1
                            End If
                            If UCase(ExcelField(L)).Contains("RRP") Then
                                N += 1
                            End If
                        Next L
                        If N = 2 Then															'Found Item Name headings
                            N1 = I : ItemCodeAlpha = Mid(sAlphabet, N1, 1) : OrderItemCodeCol = N1
                            Exit For
                        End If
                    End If
                    ' Layout 5: a single cell naming supplier code, quantity and unitprice fixes
                    ' the code at column 2 and the quantity at column 7, so no quantity search
                    ' runs.
                    If UCase(ExcelField(I)).Contains("SUPPLIER CODE") Then					'Column Heading Supplier Code (a Code)
                        If UCase(ExcelField(I)).Contains("QUANTITY") And UCase(ExcelField(I)).Contains("UNITPRICE") Then
                            N1 = 2 : N2 = 7
                            ItemCodeAlpha = Mid(sAlphabet, N1, 1) : OrderItemCodeCol = N1
                            Exit For
                        End If
                    End If
                    ' Layout 6: a quantity heading immediately followed by a heading containing
                    ' CODE; the next column is the code.
                    If InStr(UCase(ExcelField(I)), "QUANTITY") Then					        'Column Heading Quantity followed by a Code
                        If InStr(UCase(ExcelField(I + 1)), "CODE") Then
                            N1 = I + 1 : ItemCodeAlpha = Mid(sAlphabet, N1, 1) : OrderItemCodeCol = N1
                            Exit For
                        End If
                    End If
                    ' Layout 7: a supplier heading with an exact "ITEM CODE" and a description
                    ' heading; N1 only marks success, and ITEM CODE's column is the code.
                    If UCase(ExcelField(I)).Contains("SUPPLIER") Then					'Column Heading Supplier
                        N = 0
                        For L = 1 To ArraySize - 1												'Order file has Item Code and Description
                            If UCase(ExcelField(L)) = "ITEM CODE" Then
                                ItemCodeAlpha = Mid(sAlphabet, L, 1) : OrderItemCodeCol = L
                                N += 1
                            End If
                            If UCase(ExcelField(L)).Contains("DESCRIPTION") Then
                                N += 1
                            End If
                        Next L
                        If N = 2 Then															'Found Item Name headings
                            N1 = I
                            Exit For
                        End If
                    End If
                    ' Layouts 8 to 12 need only one heading: item code followed by qty, product
                    ' code, supplier code, supplier ref, article number, or (from the test after
                    ' these) barcode alone.
                    If InStr(UCase(ExcelField(I)), "ITEM CODE") > 0 And InStr(UCase(ExcelField(I + 1)), "QTY") > 0 Then					'Column Heading Item Code followed by Qty
                        N1 = I : ItemCodeAlpha = Mid(sAlphabet, I, 1) : OrderItemCodeCol = I
                        Exit For
                    End If
                    If UCase(ExcelField(I)).Contains("PRODUCT CODE") Then					'Product Code order file
                        N1 = I : ItemCodeAlpha = Mid(sAlphabet, I, 1) : OrderItemCodeCol = I
                        Exit For
                    End If
                    If UCase(ExcelField(I)).Contains("SUPPLIER CODE") Then					'Supplier Code order file
                        N1 = I : ItemCodeAlpha = Mid(sAlphabet, I, 1) : OrderItemCodeCol = I
                        Exit For
                    End If
                    If UCase(ExcelField(I)).Contains("SUPPLIER REF") Then					'Supplier Ref order file
                        N1 = I : ItemCodeAlpha = Mid(sAlphabet, I, 1) : OrderItemCodeCol = I
                        Exit For
                    End If
                    If UCase(ExcelField(I)).Contains("ARTICLE NUMBER") Then					'Article Number order file
                        N1 = I : ItemCodeAlpha = Mid(sAlphabet, I, 1) : OrderItemCodeCol = I
                        Exit For
                    End If
                    '
                    '
                    If UCase(ExcelField(I)).Contains("BARCODE") Then
                        N1 = I : BarCodeAlpha = Mid(sAlphabet, I, 1) : OrderBarCodeCol = I
                        Exit For
                    End If
                Next I
                '
                If N2 = 0 Then																	'Try to find the Quantity column if no preceding Code
                    ' Quantity search. When column 1's heading contains CODE, a "QTY ... TITLE"
                    ' heading puts the quantity in the next column; otherwise the first heading
                    ' containing QUANTITY or QTY is used.
                    For I = 1 To ArraySize																'Look for Qty Required
                        If UCase(ExcelField(1)).Contains("CODE") Then
                            If UCase(ExcelField(I)).Contains("QTY") And UCase(ExcelField(I)).Contains("TITLE") Then								'Qty Boxes + Title
                                N2 = I + 1
                                Exit For
                            End If
                            If UCase(ExcelField(I)).Contains("QTY") And Not UCase(ExcelField(I)).Contains("TITLE") Then
                                N2 = I
                                Exit For
                            End If
                        End If
                        If UCase(ExcelField(I)).Contains("QUANTITY") Then																'Order file has Quantity
                            N2 = I
                            Exit For
                        End If
                        If UCase(ExcelField(I)).Contains("QTY") Then																'Order file has Qty
                            N2 = I
                            Exit For
                        End If
                    Next I
                End If
                ' The first heading containing PRICE becomes the price column; a file with none
                ' still loads.
                For I = 1 To ArraySize - 1														'Now try to find the Price column		
                    If UCase(ExcelField(I)).Contains("PRICE") Then
                        N3 = I
                        Exit For
                    End If
                Next I
                '
                '
                If N1 > 0 And N2 > 0 Then														'See if the two columns were found
                    '
                    If BarCodeAlpha <> "" Then OrderBarCodeCol = OrderBarCodeCol		'Save valid cols for processing
                    If ItemCodeAlpha <> "" Then OrderItemCodeCol = OrderItemCodeCol
                    ' From here the following rows are read as data, using the columns just found.
                    OrderQtyCol = N2
                    Started = True										 											'Set to start processing code
                    ' In a single-line If, both statements after Then are conditional, so
                    ' Pricefound is set only when a price column exists.
                    If N3 > 0 Then OrderPriceCol = N3 : Pricefound = True
                    '
                    For I = 1 To ArraySize
                        ' sCrtCustName is set from fixed keywords in the header row; when several
                        ' match, the last one matched in the scan wins.
                        If UCase(ExcelField(I)).Contains("SCORPIO") Then sCrtCustName = "Scorpio"
                        If UCase(ExcelField(I)).Contains("GORDON") Then sCrtCustName = "Gordon Harris"
                        If UCase(ExcelField(I)).Contains("PAPER") Then sCrtCustName = "Paper Plus"
                        If UCase(ExcelField(I)).Contains("BALLANTYNES") Then sCrtCustName = "Ballantynes"
                        If UCase(ExcelField(I)).Contains("WHITCOULLS") Then sCrtCustName = "Whitcoulls"
                    Next I
                    FileOkay = True
                End If
                ' The header search gives up after row 50, leaving FileOkay False; once data
                ' reading has started this limit no longer applies.
                If RowNbr >= 50 Then Exit For
            End If
            '
            Progress.PBar.Value = RowNbr
            ' Lets the progress bar repaint during long sheets.
            Application.DoEvents()
        Next RowNbr																				'Get the next row
        '
        If ProgressShowing Then
            Progress.Hide()																	'Hide the progress bar
            Progress.Close()
            ProgressShowing = False
        End If
        '
        If FileOkay Then
            sTxt = ""
            ' A recognised header with no usable rows is still treated as a failed read.
            If OrderRows = 0 Then
                sTxt = "No Items found with a Quantity"
                iMsgR = MsgBox(sTxt, , "No Quantities found")
                FileOkay = 0
            End If
            '
        Else
            sTxt = "Invalid format for Sales Order file." & vbCrLf													'Invalid file format - alert user
            sTxt += vbCrLf & "Column headings required: "
            sTxt += vbCrLf & "'Product Code'...'Qty'... "
            sTxt += " " & vbCrLf
            sX = "External file for Sales Orders"
            iMsgR = MsgBox(sTxt, , sX)
        End If
        '
        '
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        ' The sheet, workbook and Excel instance are released in that order on every path after a
        ' successful open, including an invalid format.
        XLWB.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing
        '
    End Sub

    ''' <summary>
    ''' Fills the Addr_ arrays from every customer card: slot N holds the card's Nth address (slot 2
    ''' is the shipping address), at the card's subscript in the DT_ customer tables.
    ''' </summary>
    Private Sub ReadCustomerAddresses()
        ' Reads every customer card in pages and copies up to MaxAddrSub addresses per card into
        ' the Addr_ arrays at that card's subscript.
        Dim CardService As New MYOB.AccountRight.SDK.Services.Contact.CustomerService(APIConfig, Nothing, APITokens)
        Dim CardPage As PagedCollection(Of Customer)
        Dim SkipV As Integer = 0
        Dim CardSub, Slot As Integer

        Do
            Try
                ' Pages of 400 ordered by UID. $skip moves by 400 each pass, and an empty page
                ' ends the loop.
                CardPage = CardService.GetRange(APIDataFile, "?$orderby=UID&$top=400&$skip=" & SkipV, APICredentials)
            Catch ex As Exception
                ' On a read error the routine returns with the arrays only partly filled; later
                ' slots keep whatever they held.
                MessageBox.Show("Error while reading Customer addresses: " & vbNewLine & InterpretMYOBException(ex), "An Error has occured ")
                Exit Sub
            End Try
            If CardPage.Items.Count = 0 Then Exit Do
            For Each Card As Customer In CardPage.Items
                ' Cards not found in DT_CardUID (a result below 1) and cards without addresses are
                ' skipped, so their slots keep empty values.
                CardSub = BinarySearch(DT_CardUID, Card.UID.ToString, TotCustSub)
                If CardSub < 1 Or Card.Addresses Is Nothing Then Continue For
                ' The zero-based Addresses list maps to slots 1 to 5; addresses beyond the fifth
                ' are ignored.
                For Slot = 1 To Math.Min(Card.Addresses.Count, MaxAddrSub)
                    With Card.Addresses(Slot - 1)
                        Addr_RecUID(Slot, CardSub) = Card.UID.ToString
                        Addr_LastName(Slot, CardSub) = Card.LastName
                        Addr_FirstName(Slot, CardSub) = Card.FirstName
                        Addr_Salut(Slot, CardSub) = .Salutation
                        Addr_Address(Slot, CardSub) = .Street
                        Addr_City(Slot, CardSub) = .City
                        Addr_State(Slot, CardSub) = .State
                        Addr_PostCode(Slot, CardSub) = .PostCode
                        Addr_Phone1(Slot, CardSub) = .Phone1
                        Addr_Phone2(Slot, CardSub) = .Phone2
                        Addr_Email(Slot, CardSub) = .Email
                        Addr_Contact(Slot, CardSub) = .ContactName
                    End With
                Next
            Next
            ' Advances past the page just read; the loop relies on an empty page to stop.
            SkipV += 400
        Loop
    End Sub

End Module
