' Builds an Excel stock report in one of two forms chosen by RptNo: INVAVL, an availability and
' reorder listing that takes in sales and purchase orders, or INVST, a stock turn listing. Dialogs
' collect the dates, the filters, the suppliers and the ticked items. The item, sales and order
' data then drive a per-item pass that works out monthly usage, months of supply and a required
' order quantity. Each kept item gets a fixed-width sort key that ends in its subscript; the keys
' are sorted and then walked to write one worksheet row per item, with supplier or group subtotals
' and grand totals. Nearly all state is shared through AllCommonStuff and module-level arrays
' indexed by item subscript from 1, so the order of the steps matters. INVAVL can also write an
' order form and hand off to purchase order creation.
Imports Microsoft.Office.Interop

Partial Module ReportINVS

    ''' <summary>
    ''' RptNo picks the INVAVL or INVST branches throughout. It is passed ByRef because the purchase
    ''' order hand-off at the end replaces it with PORDEXL, and the caller then sees that value.
    ''' </summary>
    Public Sub INVAVLReportModule(ByRef RptNo As String)
        'This is a stock control usage report
        'It gives stock holdings

        Dim YesNo As Integer
        Dim ShowPrevious As Boolean, CalcSpan As Boolean, FleshOutMonth As Boolean
        Dim CrtNameLen As Short, RptNameLen As Short
        Dim SortByGroup As Boolean
        Dim SortByTurnover As Boolean, RankByTurnover As Boolean
        Dim MidYearDate As String
        Dim ForFYCodeLen As Short, ForCustCodeLen As Short
        Dim StockAtDate As Boolean
        Dim DontNeedRows As Boolean
        Dim TransFound As Boolean
        Dim OrderText As String
        Dim SortedBy As String
        Dim FromMM As Short, ToMM As Short
        Dim TotMthsPd As Decimal
        Dim XLRowIn As Short, Ending As Object
        Dim TotItemQty As Decimal, TotItemAmt As Decimal
        Dim NewPage As Short, TotalLines As Short
        Dim ItmCodeLen As Short, ItmNameLen As Short
        Dim sXGrpUID As String
        Dim InXLRow As Short

        Dim ItemName As String, QtyAvail As Decimal, QtyAvail1 As Decimal, QtyAvail2 As Decimal
        Dim sCrdLimit As String
        Dim FirstFleshOutMonth As Short, LastFleshOutMonth As Short, TotFleshOutMonths As Short
        Dim TotNbrItems As Decimal
        Dim sRunMode As String, sBusiness As String
        Dim QtyOnPO As Decimal, QtyOutOnPO As Decimal
        Dim CurrentASXDate As Decimal, CurrentASXYear As Short
        Dim ThisMonth As Short, NbrMonths As Short, NbrThisYear As Short
        Dim CrtInvoiceYear As Short, CrtInvoiceMM As Short, CrtInvoiceDD As Short
        Dim InvoiceDefcn As Boolean
        Dim sDateDiff As String
        Dim OutputLen As Short, SortLen As Short
        Dim SortbyFinancial As Boolean
        Dim WSMultiSummTitle As Boolean, WSMultiSummCol As Boolean
        Dim sRepeat As String
        Dim FirstSupplierOnly As String, FirstSupplierName As String
        Dim LocationsUsed As Boolean
        Dim gTotQty As Decimal, gTotVal As Decimal
        Dim iTotQty As Decimal, iTotVal As Decimal
        Dim TotAmount As Decimal, TotAverage As Decimal
        Dim sGrandTotals As String
        Dim ExtraCaption As String

        Dim sSortItemCode As String, sSorted As String
        Dim sShowListText As String, sSortListText As String

        Dim sa As String, sb As String, sc As String, le As String, lf As String
        Dim TtlSales As String, TtlCost As String, TtlMargin As String
        Dim TtlQuantity As String, TtlOnHand As String, TtlAverage As String
        Dim TtlOrd As String, YrNo As Short, STMargin As String
        Dim STQtySold As String, STOnHand As String, STAverage As String
        Dim GTSales As String, GTCost As String, GTMargin As String
        Dim GTQtySold As String, GTOnHand As String, GTAverage As String
        Dim sCrtOrdered As String, sMly As String
        Dim ICode As String, IName As String, GDesc As String, STMonthly As Single
        Dim RCpuv As String, RGrpn As String, STrnov As String, CostTotals As String
        Dim QtyOrd As String, Pur_Ord As String, Avail As String, SaleOrds As String, sPOrds As String

        Dim DoubleSpace As Short, ItemSub As Short, TotItemsSub As Integer
        Dim SupplyMonths As Decimal, StockValue As Decimal, XTRNOver As Double
        Dim TotCost As Decimal, TotMargin As Decimal, TotMtlyUnits As Decimal, TotSupply As Decimal
        Dim TotAvailable As Single, TotOrds As Single, ItemStockValue As Decimal
        Dim STSales As Decimal, STCost As Decimal, STQty As Decimal, STOHQty As Decimal, STOHVal As Decimal
        Dim SupSTSales As Decimal, SupSTCost As Decimal, SupSTQty As Decimal, SupSTOHQty As Decimal, SupSTOHVal As Decimal
        Dim TotSalevalue As Decimal, TotCostValue As Decimal, TotSaleQty As Single, TotOnHandQty As Single, TotOnHandValue As Decimal
        Dim TtlSupply As String, sCrtItemSupplier As String, sSTCode As String

        ' Empties the exchange account list to a single element, so codes from an earlier run do
        ' not carry into this one.
        AllCommonStuff.MaxExchSub = 0 : ReDim DataTransfer.AryExchAcCode(AllCommonStuff.MaxExchSub)

        ' AllCommonStuff fields keep their values between reports, so layout widths, page
        ' counters, print flags and running totals are reset here before any dialog runs.
        AllCommonStuff.CreateOrderForm = 0 : AllCommonStuff.CreatePurchaseOrder = 0 : AllCommonStuff.GroupNameLen = 25
        AllCommonStuff.HdgText2 = "" : AllCommonStuff.IncludeNoSP = True
        IncludeJobCol = False : AllCommonStuff.IncludeOrders = False : AllCommonStuff.LongestItemCode = 0
        AllCommonStuff.NbrWdth = 11 : AllCommonStuff.NewPage = 0 : AllCommonStuff.NeedHdg = True
        AllCommonStuff.NoMore = 0 : AllCommonStuff.PageNbr = 0 : AllCommonStuff.PrtCancelled = 0
        AllCommonStuff.PageNbr = 0 : YrNo = 0 : AllCommonStuff.RptCustNameLen = 30
        AllCommonStuff.RptItemCodeLen = 15 : AllCommonStuff.RptItemNameLen = 25 : AllCommonStuff.ShowPrtDialog = True
        AllCommonStuff.SomethingPrinted = False : AllCommonStuff.TotLines = 0 : AllCommonStuff.TotLocnSub = 0
        sGrandTotals = "" : SupplNameLen = 25 : AllCommonStuff.TotTBItems = 0 : sSorted = ""
        AllCommonStuff.sLastSupplName = "" : TotAmount = 0 : TotAverage = 0 : gTotVal = 0 : gTotQty = 0 : iTotVal = 0 : iTotQty = 0


        ' DatefromKeys picks the dialog: the month-range form when it is off, the plain date range
        ' form when it is on. Both give back from/to dates and financial year bounds. A cancel,
        ' seen as ExitOkay False, ends the report through MainWrapup.
        If Not AllCommonStuff.DatefromKeys Then
            DateRangeMth.ShowDialog()
            If AllCommonStuff.ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            ' The dialog's values are copied into shared fields before Dispose, because later
            ' steps read only AllCommonStuff.
            AllCommonStuff.sFromDate = DateRangeMth.FromDateX
            AllCommonStuff.sToDate = DateRangeMth.ToDateX
            AllCommonStuff.sStartFY = DateRangeMth.StartFinancialYear
            AllCommonStuff.sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If AllCommonStuff.ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            AllCommonStuff.sFromDate = DateRange.FromDateX
            AllCommonStuff.sToDate = DateRange.ToDateX
            AllCommonStuff.sStartFY = DateRange.StartFinancialYear
            AllCommonStuff.sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        ' An Escape press ends the report without calling MainWrapup, unlike a cancel in the
        ' dialog.
        If AllCommonStuff.EscapeKeyPressed Then Exit Sub
        ' sX is a scratch field. FlipDateNZ rewrites it in place, so each date is loaded into sX,
        ' flipped, and then copied out to its own field.
        AllCommonStuff.sX = Today.ToString("dd/MM/yyyy") : AllCommonStuff.sTodaysDate = AllCommonStuff.sX
        AllCommonStuff.FlipDateNZ(AllCommonStuff.sX) : AllCommonStuff.TodayFlipped = AllCommonStuff.sX
        AllCommonStuff.sX = AllCommonStuff.sToDate : AllCommonStuff.FlipDateNZ(AllCommonStuff.sX) : AllCommonStuff.sFlippedToDate = AllCommonStuff.sX


        ' Derives the ODBC-style and year-month-day forms of the period and financial year bounds
        ' from the chosen dates. The sales reads below use sODBCFromDate.
        AllCommonStuff.SetDatesForODBC(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sODBCStartDate, AllCommonStuff.sODBCFromDate, AllCommonStuff.sODBCToDate, AllCommonStuff.sFromYMD, AllCommonStuff.sToYMD, AllCommonStuff.sStartFY, AllCommonStuff.sEndFY, AllCommonStuff.sStartYMD, AllCommonStuff.sEndYMD, AllCommonStuff.ReportDate)
        AllCommonStuff.GetFlippedDates(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sFlippedFromDate, AllCommonStuff.sFlippedToDate, AllCommonStuff.sFlippedStartFinYear, AllCommonStuff.sFlippedEndFinYear)

        ' INVAVL uses its own filter dialog. Every other code uses the INVST dialog and always
        ' shows current stock, which changes how on-hand quantities are cleared and which columns
        ' are laid out.
        If RptNo = "INVAVL" Then
            FilterINVAVL.ShowDialog()
            FilterINVAVL.Dispose()
        Else
            FilterITST.ShowDialog()
            FilterITST.Dispose() : AllCommonStuff.ShowCurrentStock = True
        End If

        If AllCommonStuff.ExitOkay = False Then
            Exit Sub
        End If

        ' The sort list number matters only when sorting by group; otherwise it is forced to 0 so
        ' no group lookup is driven by it.
        If AllCommonStuff.SortByGroup = True Then AllCommonStuff.SortListNbr = AllCommonStuff.SortList Else AllCommonStuff.SortListNbr = 0

        If AllCommonStuff.ShowList <> 0 Then
            ShowCustomList = True : AllCommonStuff.ShowList = AllCommonStuff.ShowList
        Else
            ShowCustomList = False : AllCommonStuff.ShowList = 0
        End If

        ShowItem = "B"
        If AllCommonStuff.DoubleSpacing Then DoubleSpace = True Else DoubleSpace = False
        AllCommonStuff.SelectedList = AllCommonStuff.SelectedList : AllCommonStuff.SelectedListID = AllCommonStuff.SelectedListID
        ' INVAVL turns on order figures and turns off stock turn; INVST does the reverse and also
        ' forces sales and purchase orders into one net column.
        If RptNo = "INVAVL" Then
            AllCommonStuff.IncludeOrders = True : AllCommonStuff.IncludeStockTurn = False
        Else
            AllCommonStuff.IncludeOrders = False : AllCommonStuff.IncludeStockTurn = True : AllCommonStuff.SeparateOrderCols = False
        End If
        ' Showing a custom list column also forces the combined order column, keeping the
        ' landscape row within its width.
        If AllCommonStuff.ShowList > 0 Then AllCommonStuff.SeparateOrderCols = False
        ' Suppliers are read by ID only once; later reports reuse the cached ArySupplUID and
        ' ArySupplName arrays and TotSupplSub.
        If AllCommonStuff.SuppliersHaveBeenReadByID = False Then
            ODBCRoutines.ReadSuppliersByID(DataTransfer.ArySupplUID, DataTransfer.ArySupplName, AllCommonStuff.TotSupplSub, AllCommonStuff.MaxSupplSub)
        End If

        AllCommonStuff.IncludeInactiveItems = False
        ' For this one company serial number inactive items are included; for all others they are
        ' left out.
        If AllCommonStuff.CompanySerialNumber = "648006124542" Then AllCommonStuff.IncludeInactiveItems = True

#Disable Warning BC42016 ' Conversion from 'Short' to 'Boolean' is not allowed. Did you mean to use a 'Not a = 0' instead? If not, use 'CType(a, Boolean)' to suppress this warning.
        ' INVS_ItemsRead is a Short used as a Boolean, which is why the warning is switched off
        ' around this block. The item read is retried for as long as TimeOutError comes back set.
        ' An Escape or a cancel during the read leaves at once.
        If Not INVS_ItemsRead Then
            Do
                INVAL_ReadItems()
                If AllCommonStuff.EscapeKeyPressed = True _
                  Or AllCommonStuff.ExitOkay = False Then
                    Exit Sub
                End If
                If Not AllCommonStuff.TimeOutError Then Exit Do
            Loop
        End If
#Enable Warning BC42016 ' Conversion from 'Short' to 'Boolean' is not allowed. Did you mean to use a 'Not a = 0' instead? If not, use 'CType(a, Boolean)' to suppress this warning.

        ' With no items there is nothing to report, so the user is told and the run ends through
        ' MainWrapup.
        If INVSTotItemSub = 0 Then
            AllCommonStuff.sTxt = "No Items found in the data file"
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        ' Copies each item's UID and code into the DataTransfer arrays, starting at subscript 1 to
        ' match the module arrays; element 0 is left empty.
        AllCommonStuff.TotItemSub = INVSTotItemSub
        ReDim DataTransfer.InvItemUID(INVSTotItemSub)
        ReDim DataTransfer.InvItemCode(INVSTotItemSub)
        ' The loops in this routine use shared fields (ItemSub, I, ArySub, SupplSub) as counters,
        ' so anything called inside such a loop that also uses one of these fields would disturb
        ' the loop.
        For AllCommonStuff.ItemSub = 1 To INVSTotItemSub
            DataTransfer.InvItemUID(AllCommonStuff.ItemSub) = AryItemUID(AllCommonStuff.ItemSub)
            DataTransfer.InvItemCode(AllCommonStuff.ItemSub) = AryItemCode(AllCommonStuff.ItemSub)
        Next AllCommonStuff.ItemSub : ReDim ArySales(INVSMaxItemSub) : ReDim AryCosCost(INVSMaxItemSub)
        ReDim AryQtySold(INVSMaxItemSub)
        ' On-hand quantities are cleared only when current stock is not shown. On the INVST path,
        ' which always sets ShowCurrentStock, the quantities already held in AryQtyOnHand are
        ' kept.
        If Not AllCommonStuff.ShowCurrentStock Then ReDim AryQtyOnHand(INVSMaxItemSub)
        ' With no job column, the ODBC layer may combine job lines.
        If IncludeJobCol Then ODBCRoutines.CanCombineJobs = False Else ODBCRoutines.CanCombineJobs = True

        AllCommonStuff.sInvoiceType = "I" : AllCommonStuff.DontNeedSP = True

        AllCommonStuff.SalesByDate = True : AllCommonStuff.SalesBySource = False
        If AllCommonStuff.IncludeSales Then
            AllCommonStuff.sInvoiceStatus = "I" : AllCommonStuff.TargetTable = "INV"
            sXStartDate = AllCommonStuff.sODBCFromDate
            INVS_ReadItemSales()
        End If

        If RptNo = "INVAVL" Then
            ' INVAVL needs per-item order data, so these arrays are sized to the item count, with
            ' a first dimension of 0 to 12 for the months.
            ReDim DataTransfer.AryOrderItemSub(INVSTotItemSub)
            ReDim DataTransfer.ArySaleOrderQty(12, INVSTotItemSub) : ReDim DataTransfer.ArySaleOrderVal(12, INVSTotItemSub)   'Qty & Val for 12 months + overdue C-Os
            ReDim DataTransfer.AryPurchOrderQty(12, INVSTotItemSub) : ReDim DataTransfer.AryPurchOrderVal(12, INVSTotItemSub)   'Qty & Val for 12 months + overdue C-Os 

            ' Splits the to-date as dd/MM/yyyy by position: characters 1-2 are the day, 4-5 the
            ' month and 7-10 the year.
            AllCommonStuff.sX = AllCommonStuff.sToDate
            AllCommonStuff.DD = Val(Mid$(AllCommonStuff.sX, 1, 2))
            AllCommonStuff.MM = Val(Mid$(AllCommonStuff.sX, 4, 2))
            AllCommonStuff.YY = Val(Mid$(AllCommonStuff.sX, 7, 4))
            ' The from-date is moved back 183 days from the to-date. The day argument is negative
            ' for any day of the month, and DateSerial counts back through the earlier months,
            ' giving about six months of history.
            AllCommonStuff.sFromDate = DateSerial(AllCommonStuff.YY, AllCommonStuff.MM, AllCommonStuff.DD - 183)
            ' Rebuilds the new from-date as yyyy-MM-dd by taking the last four characters as the
            ' year, characters 4-5 as the month and 1-2 as the day, so it depends on sFromDate
            ' being in dd/MM/yyyy form.
            AllCommonStuff.sODBCFromDate = Right$(AllCommonStuff.sFromDate, 4) + "-" + Mid$(AllCommonStuff.sFromDate, 4, 2) + "-" +
                         Mid$(AllCommonStuff.sFromDate, 1, 2)

            ' Counts months from today's month to the to-date month, wrapping into the next year
            ' when the to-date month is not later. Example: to-date month 3 and today month 5 give
            ' 15 − 5 + 1 = 11. The same month gives 17 − 5 + 1 = 13.
            AllCommonStuff.ThisMM = Val(Mid(AllCommonStuff.sTodaysDate, 4, 2))
            AllCommonStuff.MM = Val(Mid(AllCommonStuff.sToDate, 4, 2))
            If AllCommonStuff.MM <= AllCommonStuff.ThisMM Then AllCommonStuff.MM = AllCommonStuff.MM + 12
            AllCommonStuff.NbrMths = AllCommonStuff.MM - AllCommonStuff.ThisMM + 1
            ' Any count from 1 to 12 becomes 12, so NbrMths ends as 12, or as 13 when the to-date
            ' falls in the current month.
            If AllCommonStuff.NbrMths >= 1 And AllCommonStuff.NbrMths <= 12 Then AllCommonStuff.NbrMths = 12
            AllCommonStuff.sX = AllCommonStuff.sAPIToDatePlusOne
            ' The two order reads take no arguments, so the month count, dates and sX set just
            ' above reach them only through AllCommonStuff.
            ReportINVAVM.INVAVM_SaleItemOrders() : ReportINVAVM.INVAVM_PurchaseItemOrders()
        End If

        ' For INVST with last purchase dates, the period start is saved to sXStartDate and then
        ' replaced by a fixed early start, so the purchase read covers the full history rather
        ' than the report period.
        If RptNo = "INVST" And AllCommonStuff.ShowLastPurchDate Then
            AllCommonStuff.RecCount = 0
            sXStartDate = AllCommonStuff.sODBCFromDate
            AllCommonStuff.SalesByDate = True : AllCommonStuff.SalesBySource = False : AllCommonStuff.sODBCFromDate = "2015-01-01"
            INDP_API_PurchaseItem()
        End If
        AllCommonStuff.RecCount = 0
        ' Finds the length of the longest left-trimmed item code over all items, whether or not
        ' they are later ticked.
        For AllCommonStuff.I = 1 To INVSTotItemSub
            AllCommonStuff.L = Len(LTrim(AryItemCode(AllCommonStuff.I)))
            If AllCommonStuff.L > AllCommonStuff.LongestItemCode Then AllCommonStuff.LongestItemCode = AllCommonStuff.L
        Next AllCommonStuff.I
        If AllCommonStuff.SortBySupplier Then
            ' Shows the supplier pick until it gives a usable answer. The dialog's result comes
            ' back in NbrSelected and AryTBListSelected. Several suppliers are fine for a plain
            ' report. An order form or purchase order needs exactly one; otherwise the user is
            ' warned and the dialog shows again, and Cancel on the warning ends the report.
            Do
                ' Resized before each showing so the ticks start fresh on every pass of the loop.
                ReDim DataTransfer.AryTBListSelected(AllCommonStuff.TotSupplSub)
                LordaRen.FilterTickBoxes.LstGroup.Items.Clear()
                For AllCommonStuff.SupplSub = 1 To AllCommonStuff.TotSupplSub
                    ' Each entry carries its supplier subscript as its value, linking a tick back
                    ' to ArySupplName and AryTBListSelected.
                    LordaRen.FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(DataTransfer.ArySupplName(AllCommonStuff.SupplSub), CInt(AllCommonStuff.SupplSub)))
                Next AllCommonStuff.SupplSub
                LordaRen.FilterTickBoxes.TotTBSub = AllCommonStuff.TickBoxEntries
                ' Every supplier starts ticked, so accepting the dialog unchanged keeps all of
                ' them.
                For AllCommonStuff.I = 0 To LordaRen.FilterTickBoxes.LstGroup.Items.Count - 1
                    LordaRen.FilterTickBoxes.LstGroup.SetItemChecked(AllCommonStuff.I, True)
                Next AllCommonStuff.I
                ' Tags this use of the shared tick-box dialog as a supplier pick; the item pick
                ' below uses INVITS instead.
                LordaRen.FilterTickBoxes.CurrentArray = "INVAVL-SUPPL"
                LordaRen.FilterTickBoxes.Text = "Suppliers"
                LordaRen.FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
                LordaRen.FilterTickBoxes.CanPreSelect = False : LordaRen.FilterTickBoxes.Showing = True

                LordaRen.FilterTickBoxes.ShowDialog()
                If AllCommonStuff.ExitOkay = False Then
                    MainWrapup()
                    Exit Sub
                End If
                ' With several suppliers picked and both order flags set, both warnings are shown
                ' and only the reply to the second one is tested for Cancel. OK returns to the top
                ' of the loop.
                If AllCommonStuff.NbrSelected > 1 Then
                    If AllCommonStuff.CreateOrderForm = False And AllCommonStuff.CreatePurchaseOrder = False Then
                        Exit Do
                    End If
                    If AllCommonStuff.CreateOrderForm Then
                        AllCommonStuff.sTxt = "Please select just ONE Supplier to create an Order Form" & vbCrLf
                        AllCommonStuff.N = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.OkCancel, "Suppliers")
                    End If
                    If AllCommonStuff.CreatePurchaseOrder Then
                        AllCommonStuff.sTxt = "Please select just ONE Supplier to create a Purchase Order for" & vbCrLf
                        AllCommonStuff.N = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.OkCancel, "Suppliers")
                    End If
                    If AllCommonStuff.N = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
                ' With one supplier picked for an order, the ticked subscript is found by
                ' scanning. Exactly one tick ends the loop. More than one gives a warning whose
                ' reply is not tested, so the dialog shows again either way. No tick found also
                ' shows the dialog again.
                If AllCommonStuff.NbrSelected = 1 Then
                    AllCommonStuff.SelectedSupplSub = 0 : AllCommonStuff.N = 0
                    If (AllCommonStuff.CreateOrderForm Or AllCommonStuff.CreatePurchaseOrder) Then
                        For AllCommonStuff.SupplSub = 1 To AllCommonStuff.TotSupplSub
                            If DataTransfer.AryTBListSelected(AllCommonStuff.SupplSub) Then
                                AllCommonStuff.SelectedSupplSub = AllCommonStuff.SupplSub
                                AllCommonStuff.SelectedSupplier = DataTransfer.ArySupplName(AllCommonStuff.SupplSub)
                                AllCommonStuff.N = AllCommonStuff.N + 1
                            End If
                        Next AllCommonStuff.SupplSub
                        If AllCommonStuff.N > 1 Then
                            AllCommonStuff.sTxt = "Please select just ONE Supplier" & vbCrLf
                            AllCommonStuff.N = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.OkCancel, "Suppliers")
                        ElseIf AllCommonStuff.SelectedSupplSub > 0 Then
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If

        ' Rebuilds the item tick list, keeping only items that pass the report's filters.
        ' TickBoxUID and AryTBItemSelected are indexed by item subscript, not by list position.
        ReDim DataTransfer.AryTBItemSelected(INVSTotItemSub)
        ReDim AllCommonStuff.TickBoxUID(INVSTotItemSub)
        LordaRen.FilterTickBoxes.LstGroup.Items.Clear()
        AllCommonStuff.TickBoxEntries = 0

        For AllCommonStuff.ArySub = 1 To INVSTotItemSub
            AllCommonStuff.Okay = True
            ' XListID takes the item's ID in list 1, 2 or 3. When no list is selected it keeps its
            ' last value, but the SelectedListID test applies only when an ID was chosen.
            If AllCommonStuff.SelectedList = 1 Then AllCommonStuff.XListID = AryList1ID(AllCommonStuff.ArySub)
            If AllCommonStuff.SelectedList = 2 Then AllCommonStuff.XListID = AryList2ID(AllCommonStuff.ArySub)
            If AllCommonStuff.SelectedList = 3 Then AllCommonStuff.XListID = AryList3ID(AllCommonStuff.ArySub)
            If AllCommonStuff.SelectedListID > 0 And AllCommonStuff.XListID <> AllCommonStuff.SelectedListID Then AllCommonStuff.Okay = False
            ' INVST drops items with no sales value unless items with no sales are asked for.
            If RptNo = "INVST" Then
                If ArySales(AllCommonStuff.ArySub) = 0 And Not AllCommonStuff.IncludeNoSales Then AllCommonStuff.Okay = False
            End If
            If RptNo = "INVAVL" Then
                ' Available = on hand + on purchase order − on sales order. Example: 10 on hand, 5
                ' on order from suppliers and 8 sold but not sent gives 7.
                AllCommonStuff.TotAvailableV = AryQtyOnHand(AllCommonStuff.ArySub) + AryPurchaseOrders(AllCommonStuff.ArySub) - ArySalesOrders(AllCommonStuff.ArySub)
                XMinimumLevel = AryMinimumLevel(AllCommonStuff.ArySub) : XDefaultOrder = AryDefaultOrder(AllCommonStuff.ArySub)
                AllCommonStuff.sX = AryItemCode(AllCommonStuff.ArySub)
                ' Without sales figures, an INVAVL item with no open orders of either kind has
                ' nothing to show and is dropped.
                If Not AllCommonStuff.IncludeSales And AryPurchaseOrders(AllCommonStuff.ArySub) = 0 And ArySalesOrders(AllCommonStuff.ArySub) = 0 Then AllCommonStuff.Okay = False
                ' Together with the similar test further down, below-reorder mode keeps only items
                ' strictly under their minimum level. With a minimum of 7, an available quantity
                ' of 7 is dropped.
                If AllCommonStuff.ShowBelowReOrder = True And AllCommonStuff.TotAvailableV > XMinimumLevel Then AllCommonStuff.Okay = False
                If AllCommonStuff.ShowNegativeOnly = True And AllCommonStuff.TotAvailableV >= 0 Then AllCommonStuff.Okay = False

                ' When built items are not wanted, only items whose buy/sell flags contain B are
                ' kept.
                If Not AllCommonStuff.IncludeBuiltItems And Not AryBuySellInv(AllCommonStuff.ArySub).Contains("B") Then AllCommonStuff.Okay = False
                If AllCommonStuff.ShowBelowReOrder = True And AllCommonStuff.TotAvailableV >= XMinimumLevel Then AllCommonStuff.Okay = False
                ' When sorting by supplier, the item's supplier must be ticked. For an order form
                ' or purchase order it must also be the single chosen supplier.
                If AllCommonStuff.SortBySupplier Then
                    AllCommonStuff.SupplSub = ArySupplSub(AllCommonStuff.ArySub)
                    If Not DataTransfer.AryTBListSelected(AllCommonStuff.SupplSub) Then AllCommonStuff.Okay = False
                    If (AllCommonStuff.CreateOrderForm Or AllCommonStuff.CreatePurchaseOrder) Then
                        If ArySupplSub(AllCommonStuff.ArySub) <> AllCommonStuff.SelectedSupplSub Then AllCommonStuff.Okay = False
                    End If
                End If
            End If
            If AllCommonStuff.Okay = True Then
                ' Shows code, three spaces and name, and carries the item subscript as the value
                ' so the dialog can mark AryTBItemSelected at that subscript.
                LordaRen.FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AryItemCode(AllCommonStuff.ArySub) & "   " & AryItemName(AllCommonStuff.ArySub), AllCommonStuff.ArySub))
                AllCommonStuff.TickBoxUID(AllCommonStuff.ArySub) = AryItemUID(AllCommonStuff.ArySub) : AllCommonStuff.TickBoxEntries = AllCommonStuff.TickBoxEntries + 1
            End If
        Next AllCommonStuff.ArySub
        ' Nothing passed the filters. The reply to the message is not tested and the report ends
        ' either way, without MainWrapup.
        If AllCommonStuff.TickBoxEntries = 0 Then
            AllCommonStuff.N = MsgBox("No Items found matching your selection", MsgBoxStyle.OkCancel, "No matching Items")
            Exit Sub
        End If

        LordaRen.FilterTickBoxes.TotTBSub = AllCommonStuff.TickBoxEntries
        ' Every listed item starts ticked, and PartialSelection is cleared before the dialog may
        ' set it.
        For AllCommonStuff.I = 0 To LordaRen.FilterTickBoxes.LstGroup.Items.Count - 1
            LordaRen.FilterTickBoxes.LstGroup.SetItemChecked(AllCommonStuff.I, True)
        Next AllCommonStuff.I

        AllCommonStuff.PartialSelection = False

        LordaRen.FilterTickBoxes.CurrentArray = "INVITS"
        LordaRen.FilterTickBoxes.Text = "Items"
        LordaRen.FilterTickBoxes.LblHeading.Text = "Select your Items"
        LordaRen.FilterTickBoxes.CanPreSelect = True : LordaRen.FilterTickBoxes.Showing = True
        ' The Load handler is called directly after the captions and CurrentArray are set, so the
        ' dialog sets itself up for the item pick before it is shown.
        LordaRen.FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
        LordaRen.FilterTickBoxes.ShowDialog()
        If AllCommonStuff.ExitOkay = False Then MainWrapup() : Exit Sub

        AllCommonStuff.RecCount = 0
        ' Works out monthly usage, months of supply and required quantity for each ticked item.
        ' The progress bar is set up on the first pass, while RecCount is still 0.
        For AllCommonStuff.ItemSub = 1 To INVSTotItemSub
            If AllCommonStuff.RecCount = 0 Then
                LordaRen.Progress.PBar.Minimum = 0
                LordaRen.Progress.PBar.Maximum = INVSTotItemSub
                LordaRen.Progress.Text = "Calculating Supply Months ..." : LordaRen.Progress.Show() : AllCommonStuff.ProgressShowing = True
            End If
            AllCommonStuff.sX = DataTransfer.InvItemCode(AllCommonStuff.ItemSub)
            ' Unticked items jump past the calculations, but still get their stock value copied
            ' and still advance the progress bar.
            If DataTransfer.AryTBItemSelected(AllCommonStuff.ItemSub) = 0 Then GoTo SkipThru
            AryMonthlyQty(AllCommonStuff.ItemSub) = 0
            ' Quantity sold is turned into units when the sell unit quantity is set, then spread
            ' over NbrMthsPd months and rounded to the quantity decimals. Example: 24 packs of 6
            ' is 144 units; over 6 months that is 24 a month.
            AllCommonStuff.TotQtySold = AryQtySold(AllCommonStuff.ItemSub)
            If ArySellUnitQty(AllCommonStuff.ItemSub) > 0 Then AllCommonStuff.TotQtySold = AllCommonStuff.TotQtySold * ArySellUnitQty(AllCommonStuff.ItemSub)
            AryMonthlyQty(AllCommonStuff.ItemSub) = AllCommonStuff.TotQtySold / AllCommonStuff.NbrMthsPd
            AllCommonStuff.Roundup(AryMonthlyQty(AllCommonStuff.ItemSub), AllCommonStuff.DecimalsForQty)

            ' Months of supply is on hand divided by monthly usage, with the fraction dropped: 60
            ' on hand at 24 a month gives Fix(2.5) = 2. A zero on either side gives 0 rather than
            ' dividing.
            If AryQtyOnHand(AllCommonStuff.ItemSub) <> 0 And AryMonthlyQty(AllCommonStuff.ItemSub) <> 0 Then
                ArySupply(AllCommonStuff.ItemSub) = Fix(AryQtyOnHand(AllCommonStuff.ItemSub) / AryMonthlyQty(AllCommonStuff.ItemSub))
            Else
                ArySupply(AllCommonStuff.ItemSub) = 0
            End If

            AllCommonStuff.TotAvailableV = AryQtyOnHand(AllCommonStuff.ItemSub) + AryPurchaseOrders(AllCommonStuff.ItemSub) - ArySalesOrders(AllCommonStuff.ItemSub)

            TotMtlyUnits = AryMonthlyQty(AllCommonStuff.ItemSub)
            ' Forecast use over StockSaleMonths is taken from available stock. Nothing is needed
            ' while the remainder stays above the minimum level; otherwise the order is the
            ' largest of the remainder, the minimum and the default order. Example: 30 available,
            ' 24 a month over 2 months leaves −18; with a minimum of 10 and a default of 20 the
            ' order is 20.
            ForecastSales = AllCommonStuff.StockSaleMonths * TotMtlyUnits
            UnitsLeft = AllCommonStuff.TotAvailableV - ForecastSales
            If UnitsLeft > AryMinimumLevel(AllCommonStuff.ItemSub) Then
                XRequired = 0
            Else
                XRequired = UnitsLeft
                If XRequired < AryMinimumLevel(AllCommonStuff.ItemSub) Then XRequired = AryMinimumLevel(AllCommonStuff.ItemSub)
                If XRequired < AryDefaultOrder(AllCommonStuff.ItemSub) Then XRequired = AryDefaultOrder(AllCommonStuff.ItemSub)
            End If
            Roundup(XRequired, 0)
            AryRequired(AllCommonStuff.ItemSub) = XRequired
SkipThru:
            ' The value on hand becomes the item's average stock value for every item, ticked or
            ' not; the turnover sort key divides by it.
            AryAvStockValue(AllCommonStuff.ItemSub) = CDec(AryValOnHand(AllCommonStuff.ItemSub))
            AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
            LordaRen.Progress.PBar.Value = AllCommonStuff.RecCount
            ' Lets the progress form repaint during the loop.
            System.Windows.Forms.Application.DoEvents()
        Next AllCommonStuff.ItemSub

        ' Looks up, among the item-type custom lists, the entry whose number matches the selected
        ' list, and separately the one matching the sort list. The first match ends each search.
        If AllCommonStuff.SelectedList > 0 Then
            For AllCommonStuff.I = 1 To AllCommonStuff.TotListSub
                If AllCommonStuff.CustomListNbr(AllCommonStuff.I) = AllCommonStuff.SelectedList And AllCommonStuff.CustomListType(AllCommonStuff.I) = "I" Then
                    sXGrpUID = AllCommonStuff.CustomListName(AllCommonStuff.I) : Exit For
                End If
            Next AllCommonStuff.I
        End If
        If AllCommonStuff.SortListNbr > 0 Then
            For AllCommonStuff.I = 1 To AllCommonStuff.TotListSub
                If AllCommonStuff.CustomListNbr(AllCommonStuff.I) = AllCommonStuff.SortListNbr And AllCommonStuff.CustomListType(AllCommonStuff.I) = "I" Then
                    sShowListText = AllCommonStuff.CustomListName(AllCommonStuff.I) : Exit For
                End If
            Next AllCommonStuff.I
        End If
        If AllCommonStuff.ProgressShowing Then LordaRen.Progress.Hide() : LordaRen.Progress.Close() : AllCommonStuff.ProgressShowing = False

        ' InXLRow is reused below as a width of 20 characters when the selected group text is cut
        ' down.
        InXLRow = 20 : AllCommonStuff.BodyFont = 9

        ' Page lengths from PTLines and LSLines are used when set; otherwise, with body font 9,
        ' portrait pages hold 66 lines and landscape pages 48.
        If AllCommonStuff.PTLines > 0 Then
            AllCommonStuff.PtrtLines = AllCommonStuff.PTLines
            AllCommonStuff.LscpLines = AllCommonStuff.LSLines
        ElseIf AllCommonStuff.BodyFont = 9 Then
            AllCommonStuff.PtrtLines = 66
            AllCommonStuff.LscpLines = 48
        End If

        ' Columns are numbered left to right, each one placed after the last and moving LastCol
        ' on. When sorting by supplier or group, column 1 is kept for the break heading. Example:
        ' INVAVL by supplier with a custom list and combined orders puts code in 2, name 3, list
        ' 4, sales 5, units 6, average 7, on hand 8, supply 9, net orders 10, available 11,
        ' reorder 12, default 13 and required 14.
        If Not AllCommonStuff.CreateOrderForm Then
            If AllCommonStuff.SortBySupplier Or AllCommonStuff.SortByGroup Then
                ItmCodeCol = 2 : ItmNameCol = 3 : AllCommonStuff.LastCol = 3
            Else
                ItmCodeCol = 1 : ItmNameCol = 2 : AllCommonStuff.LastCol = 2
            End If
            If ShowCustomList Then ShowListCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = ShowListCol
            Sales_Col = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = Sales_Col
            Units_Col = AllCommonStuff.LastCol + 1
            AverageCol = Units_Col + 1
            OnHand_Col = AverageCol + 1 : AllCommonStuff.LastCol = OnHand_Col

            If RptNo = "INVST" Then
                ' INVST adds a current stock value column before the turnover column when current
                ' stock is shown, then the last purchase date column if asked for.
                If AllCommonStuff.ShowCurrentStock Then SOHCol = AllCommonStuff.LastCol + 1 : TurnCol = SOHCol + 1 : AllCommonStuff.LastCol = TurnCol Else TurnCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = TurnCol
                If AllCommonStuff.ShowLastPurchDate Then LastPurchCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = LastPurchCol
            End If
            If RptNo = "INVAVL" Then
                SupplyCol = AllCommonStuff.LastCol + 1
                If AllCommonStuff.SeparateOrderCols Then
                    SalesOrderCol = SupplyCol + 1 : PurchOrderCol = SalesOrderCol + 1 : AvailableCol = PurchOrderCol + 1 : AllCommonStuff.LastCol = AvailableCol
                Else
                    NetOrderCol = SupplyCol + 1 : AvailableCol = NetOrderCol + 1 : AllCommonStuff.LastCol = AvailableCol
                End If
                ReOrderCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = ReOrderCol
                DefaultOrderCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = DefaultOrderCol
                RequiredCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = RequiredCol
                If AllCommonStuff.ShowLastCost Then LastCostCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = LastCostCol
                If AllCommonStuff.ShowSupplierItem Then SupplierItemCol = AllCommonStuff.LastCol + 1 : AllCommonStuff.LastCol = SupplierItemCol
            End If

            ' ShowItem is always B at this point, so landscape is always chosen here.
            If ShowCustomList Or AllCommonStuff.SeparateOrderCols Or ShowItem = "B" Then
                AllCommonStuff.RptLines = AllCommonStuff.LscpLines : AllCommonStuff.PrnOrient = 2
            Else

                AllCommonStuff.RptLines = AllCommonStuff.PtrtLines : AllCommonStuff.PrnOrient = 1
            End If

        End If
        ' The order form uses a fixed four-column portrait layout: supplier item number, item
        ' code, item name and quantity, in columns A to D.
        If AllCommonStuff.SortBySupplier And AllCommonStuff.CreateOrderForm Then
            AllCommonStuff.SupplItemCol = "A" : AllCommonStuff.ItemCodeCol = "B" : AllCommonStuff.ItemNameCol = "C" : AllCommonStuff.QtyCol = "D"
            AllCommonStuff.sRightCol = "D"
            AllCommonStuff.RptLines = AllCommonStuff.PtrtLines : AllCommonStuff.PrnOrient = 1
        End If

        ' Builds one sort key for each item that is kept. Each key is a space-filled fixed-width
        ' string of the sort fields followed by the item subscript. The printing loop reads the
        ' subscript back from the last five characters after sorting.
        TotItemsSub = INVSTotItemSub
        ReDim AllCommonStuff.SortArray(INVSTotItemSub)
        ItemSub = 0
        AllCommonStuff.SortSub = 0
        For AllCommonStuff.ArySub = 1 To INVSTotItemSub
            If DataTransfer.AryTBItemSelected(AllCommonStuff.ArySub) = 0 Then GoTo SkipRecord
            If RptNo = "INVAVL" And AllCommonStuff.CreateOrderForm Then
                ' On an order form, items whose required quantity is under 1 are left off unless
                ' zero quantities are asked for.
                If AllCommonStuff.IncludeZeroQty = 0 And AryRequired(AllCommonStuff.ArySub) < 1 Then GoTo SkipRecord
            End If
            If RptNo = "INVST" Then

                ' INVST's activity test uses sales value or cost of sales, depending on UseSales.
                ' Open orders of either kind also count as activity. Zero-stock items are then
                ' left out unless asked for.
                If AllCommonStuff.UseSales Then
                    If ArySales(AllCommonStuff.ArySub) = 0 And ArySalesOrders(AllCommonStuff.ArySub) = 0 And AryPurchaseOrders(AllCommonStuff.ArySub) = 0 And AllCommonStuff.IncludeNoSales = 0 Then GoTo SkipRecord
                Else
                    If AryCosCost(AllCommonStuff.ArySub) = 0 And ArySalesOrders(AllCommonStuff.ArySub) = 0 And AryPurchaseOrders(AllCommonStuff.ArySub) = 0 And AllCommonStuff.IncludeNoSales = 0 Then GoTo SkipRecord
                End If
                If AryQtyOnHand(AllCommonStuff.ArySub) = 0 And Not AllCommonStuff.IncludeItemsZeroStock Then GoTo SkipRecord
            End If
            ' Available is stored as text and zero-padded on the left to 15 characters so that it
            ' sorts as text: 7 becomes fourteen zeros followed by 7.
            Avail = AryQtyOnHand(AllCommonStuff.ArySub) + AryPurchaseOrders(AllCommonStuff.ArySub) - ArySalesOrders(AllCommonStuff.ArySub)
            Do While Len(Avail) < 15 : Avail = "0" & Avail : Loop
            ' The code is cut to FullItemCodeLen so that it fits its slot in the key.
            AllCommonStuff.sXItemCode = Left(AryItemCode(AllCommonStuff.ArySub), AllCommonStuff.FullItemCodeLen)
            ' Finds the item's group text. The list ID comes from the selected list first, else
            ' the show list, else the sort list. It is matched against the item-type custom list
            ' entries, and the last matching entry wins. Unmatched items keep the space-padded
            ' Unallocated Group text.
            If AllCommonStuff.SelectedList > 0 Or AllCommonStuff.ShowList > 0 Or AllCommonStuff.SortList > 0 Then
                AllCommonStuff.sXGroup = "Unallocated Group   "
                If AllCommonStuff.SelectedList > 0 Then
                    If AllCommonStuff.SelectedList = 1 Then AllCommonStuff.XListID = AryList1ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.SelectedList = 2 Then AllCommonStuff.XListID = AryList2ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.SelectedList = 3 Then AllCommonStuff.XListID = AryList3ID(AllCommonStuff.ArySub)
                End If
                If AllCommonStuff.SelectedList = 0 And AllCommonStuff.ShowList > 0 Then
                    If AllCommonStuff.ShowList = 1 Then AllCommonStuff.XListID = AryList1ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.ShowList = 2 Then AllCommonStuff.XListID = AryList2ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.ShowList = 3 Then AllCommonStuff.XListID = AryList3ID(AllCommonStuff.ArySub)
                End If
                If AllCommonStuff.SelectedList = 0 And AllCommonStuff.SortList > 0 Then
                    If AllCommonStuff.SortList = 1 Then AllCommonStuff.XListID = AryList1ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.SortList = 2 Then AllCommonStuff.XListID = AryList2ID(AllCommonStuff.ArySub)
                    If AllCommonStuff.SortList = 3 Then AllCommonStuff.XListID = AryList3ID(AllCommonStuff.ArySub)
                End If
                For AllCommonStuff.I = 1 To AllCommonStuff.TotListSub
                    If AllCommonStuff.CustomListType(AllCommonStuff.I) = "I" And AllCommonStuff.CustomListID(AllCommonStuff.I) = AllCommonStuff.XListID Then
                        AllCommonStuff.sXGroup = AllCommonStuff.CustomListText(AllCommonStuff.I)
                    End If
                Next AllCommonStuff.I
            End If
            ' The selected-list filter is applied again here, because list IDs may have been read
            ' with a different list than the one used in the tick-box pass.
            If AllCommonStuff.SelectedListID > 0 And AllCommonStuff.XListID <> AllCommonStuff.SelectedListID Then GoTo SkipRecord
            If AllCommonStuff.ShowList > 0 Then AryShowGroup(AllCommonStuff.ArySub) = AllCommonStuff.sXGroup
            If AllCommonStuff.SortList > 0 Then ArySortGroup(AllCommonStuff.ArySub) = AllCommonStuff.sXGroup
            AllCommonStuff.SupplSub = ArySupplSub(AllCommonStuff.ArySub)
            If AllCommonStuff.SupplSub > 0 Then sCrtItemSupplier = DataTransfer.ArySupplName(AllCommonStuff.SupplSub) Else sCrtItemSupplier = "No Supplier"
            ' Turnover keys are inverted from 50,000,000 so that an ascending sort puts the
            ' highest turnover first. INVST uses sales or cost over average stock value, times 100
            ' and rounded; INVAVL uses quantity sold. Example: a value of 250 gives 49999750,
            ' padded to 0049999750.
            If AllCommonStuff.SortByTurnover Or AllCommonStuff.RankByTurnover Then
                If RptNo = "INVST" Then
                    If AllCommonStuff.UseSales Then AllCommonStuff.TotV = ArySales(AllCommonStuff.ArySub) Else AllCommonStuff.TotV = AryCosCost(AllCommonStuff.ArySub)
                    StockValue = AryAvStockValue(AllCommonStuff.ArySub)
                    If AllCommonStuff.TotV > 0 And StockValue > 0 Then STVal = AllCommonStuff.TotV / StockValue Else STVal = 0
                    STVal = STVal * 100
                    AllCommonStuff.Roundup(STVal, 0)
                Else
                    If RptNo = "INVAVL" Then
                        STVal = AryQtySold(AllCommonStuff.ArySub)
                    End If
                End If
                XTRNOver = Int(50000000 - STVal)

                sXTRNOver = XTRNOver
                Do While Len(sXTRNOver) < 10 : sXTRNOver = "0" & sXTRNOver : Loop
                ' The same inversion is applied to the sales or cost total and padded to the item
                ' code width, for ranking within an item sort.
                AllCommonStuff.TotV = 50000000 - AllCommonStuff.TotV
                sStockSales = AllCommonStuff.TotV
                Do While Len(sStockSales) < AllCommonStuff.FullItemCodeLen : sStockSales = "0" & sStockSales : Loop
            Else
                sXTRNOver = ""
            End If
            ' SortLen sums the widths of the chosen sort fields plus 5 for the subscript, so the
            ' subscript always ends the key. Example: by group gives 25 for the group, then the
            ' code width, then 5.
            AllCommonStuff.sXSub = CStr(AllCommonStuff.ArySub)
            AllCommonStuff.SortLen = 0
            If AllCommonStuff.SortbyAvailable Then AllCommonStuff.SortLen = AllCommonStuff.SortLen + 20
            If AllCommonStuff.SortbyItem Then
                If AllCommonStuff.SortByTurnover Then
                    AllCommonStuff.SortLen = AllCommonStuff.SortLen + AllCommonStuff.FullItemCodeLen + 5
                Else
                    AllCommonStuff.SortLen = AllCommonStuff.SortLen + AllCommonStuff.FullItemCodeLen + 5
                End If
            End If
            If AllCommonStuff.SortBySupplier Then
                AllCommonStuff.SortLen = AllCommonStuff.SortLen + SupplNameLen + AllCommonStuff.FullItemCodeLen + 5 'Total Supplier + ItemCode + ArySub
            End If

            If AllCommonStuff.SortByGroup Then
                AllCommonStuff.SortLen = AllCommonStuff.SortLen + AllCommonStuff.GroupNameLen + AllCommonStuff.FullItemCodeLen + 5 'Total Group + ItemCode + ArySub
            End If
            If AllCommonStuff.SortByTurnover And (Not AllCommonStuff.SortByGroup And Not AllCommonStuff.SortBySupplier And Not AllCommonStuff.SortbyItem) Then _
         AllCommonStuff.SortLen = AllCommonStuff.SortLen + 10 + AllCommonStuff.FullItemCodeLen + 5

            AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1
            ' If more keys are needed than were sized, the array grows in steps of 200, keeping
            ' its contents.
            If AllCommonStuff.SortSub > TotItemsSub Then
                TotItemsSub = TotItemsSub + 200 : ReDim Preserve AllCommonStuff.SortArray(TotItemsSub)
            End If

            ' Mid assignment writes over part of an existing string and never lengthens it, so
            ' each key is first filled with spaces to its full length.
            AllCommonStuff.SortArray(AllCommonStuff.SortSub) = Space(AllCommonStuff.SortLen)

            If AllCommonStuff.SortbyAvailable Then
                ' Available sort: the 15-character padded quantity, then the subscript in
                ' positions 16 to 20.
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 15) = Left(Avail, 15)
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 16, 5) = AllCommonStuff.sXSub
            End If

            If AllCommonStuff.SortbyItem Then
                ' Item sort: the slot holds either the inverted sales figure, when ranking by
                ' turnover, or the item code. The subscript follows it.
                If AllCommonStuff.RankByTurnover Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, AllCommonStuff.FullItemCodeLen) = sStockSales
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), AllCommonStuff.FullItemCodeLen + 1, 5) = AllCommonStuff.sXSub
                Else
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, AllCommonStuff.FullItemCodeLen) = AllCommonStuff.sXItemCode
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), AllCommonStuff.FullItemCodeLen + 1, 5) = AllCommonStuff.sXSub
                End If
            End If

            ' Supplier sort: the name is cut or padded to SupplNameLen, followed by the inverted
            ' turnover or the item code, then the subscript, so items group by supplier.
            If AllCommonStuff.SortBySupplier Then
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, SupplNameLen) = sCrtItemSupplier
                If AllCommonStuff.RankByTurnover Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), SupplNameLen + 1, AllCommonStuff.FullItemCodeLen) = sXTRNOver
                Else
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), SupplNameLen + 1, AllCommonStuff.FullItemCodeLen) = AllCommonStuff.sXItemCode
                End If
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), SupplNameLen + AllCommonStuff.FullItemCodeLen + 1, 5) = AllCommonStuff.sXSub
            End If

            ' Group sort: the group text is fitted to GroupNameLen, followed by the inverted
            ' turnover or the item code, then the subscript.
            If AllCommonStuff.SortByGroup Then
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, AllCommonStuff.GroupNameLen) = AllCommonStuff.sXGroup
                If AllCommonStuff.RankByTurnover Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), AllCommonStuff.GroupNameLen + 1, AllCommonStuff.FullItemCodeLen) = sXTRNOver
                Else
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), AllCommonStuff.GroupNameLen + 1, AllCommonStuff.FullItemCodeLen) = AllCommonStuff.sXItemCode
                End If
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), AllCommonStuff.GroupNameLen + AllCommonStuff.FullItemCodeLen + 1, 5) = AllCommonStuff.sXSub
            End If

            ' Turnover-only sort: the 10-character inverted turnover first, the code after it,
            ' then the subscript, so equal turnovers fall back to code order.
            If AllCommonStuff.SortByTurnover And (Not AllCommonStuff.SortbyItem And Not AllCommonStuff.SortByGroup And Not AllCommonStuff.SortBySupplier) Then
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 10) = sXTRNOver
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 11, AllCommonStuff.FullItemCodeLen) = AllCommonStuff.sXItemCode
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 10 + AllCommonStuff.FullItemCodeLen + 1, 5) = AllCommonStuff.sXSub
            End If
SkipRecord:
        Next AllCommonStuff.ArySub
        AllCommonStuff.TotSortSub = AllCommonStuff.SortSub
        ' No keys were built. The message wording depends on whether an order form was asked for,
        ' and the report ends whatever the reply, without MainWrapup.
        If AllCommonStuff.TotSortSub = 0 Then
            If AllCommonStuff.CreateOrderForm Then
                AllCommonStuff.N = MsgBox("No Items found with Quantity to Order", MsgBoxStyle.OkCancel, "No entries found")

            Else
                AllCommonStuff.N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
            End If
            Exit Sub
        End If
        ' Sorts keys 1 to TotSortSub in place in the direction given by sSortOrder; element 0 is
        ' not part of the sort.
        Call QSort(AllCommonStuff.SortArray, 1, AllCommonStuff.TotSortSub, AllCommonStuff.sSortOrder)

        AllCommonStuff.OutputFileType = "EXCEL"
        If (AllCommonStuff.CreateOrderForm Or AllCommonStuff.CreatePurchaseOrder) Then AllCommonStuff.PrintMessage = "Opening an Excel file for the Order Form"
        ' The user picks the Excel output file. Cancelling ends the report; otherwise output goes
        ' to a file rather than a printer.
        AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
        If AllCommonStuff.ExitOkay Then
            AllCommonStuff.PrintToPrinter = 0 : AllCommonStuff.PrintToFile = -1 : AllCommonStuff.ExcelFile = True : AllCommonStuff.ExcelOutputFile = True
        Else
            Exit Sub
        End If


        OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, "L")

        ' Writing starts at row 1 and SortSub goes back to 0, because the loop below adds 1 before
        ' it reads each key.
        AllCommonStuff.XLRow = 1 : AllCommonStuff.ExcelFile = -1 : AllCommonStuff.ShowPrtDialog = 0 : AllCommonStuff.SortSub = 0

LoopHere:
        ' Top of the row loop, driven by GoTo. It clears the per-row totals and moves to the next
        ' sorted key. Once the keys run out, NoMore sends control to the close-out label and on to
        ' the totals.
        AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1 : AllCommonStuff.TotSales = 0 : TotCost = 0 : AllCommonStuff.TotProfit = 0 : ItemOkay = 0 : AllCommonStuff.LocnSub = 0
        If AllCommonStuff.SortSub > AllCommonStuff.TotSortSub Then AllCommonStuff.NoMore = True : GoTo InXLCloseOut
        If AllCommonStuff.PrintToFile And Not AllCommonStuff.ProgressShowing Then
            LordaRen.Progress.PBar.Minimum = 0
            LordaRen.Progress.PBar.Maximum = AllCommonStuff.TotSortSub
            LordaRen.Progress.Text = "Writing to Excel ..."
            LordaRen.Progress.Show() : AllCommonStuff.ProgressShowing = True
        End If
        ' Val reads the last five key characters back into the item subscript; trailing spaces are
        ' ignored, so a subscript of 12 written as 12 with three spaces reads back as 12.
        AllCommonStuff.ArySub = Val(Right$(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 5)) : AllCommonStuff.sCrtItemCode = AryItemCode(AllCommonStuff.ArySub)
        AllCommonStuff.sCrtItemName = AryItemName(AllCommonStuff.ArySub)
        If AllCommonStuff.sCrtItemCode = "" Then GoTo LoopHere
        SupplyMonths = CDec(CStr(ArySupply(AllCommonStuff.ArySub)))

        AllCommonStuff.SupplSub = ArySupplSub(AllCommonStuff.ArySub)
        If AllCommonStuff.SupplSub > 0 Then sCrtItemSupplier = DataTransfer.ArySupplName(AllCommonStuff.SupplSub) Else sCrtItemSupplier = "No Supplier"

        If AllCommonStuff.ShowList > 0 Then
            sShowGroup = AryShowGroup(AllCommonStuff.ArySub)
            If sShowGroup = "" Then sShowGroup = "Group not Allocated"
        End If
        If AllCommonStuff.SortList > 0 Then
            sSortGroup = ArySortGroup(AllCommonStuff.ArySub)
            If sSortGroup = "" Then sSortGroup = "Group not Allocated"
        End If

        AryPurchaseOrders(AllCommonStuff.ArySub) = AryPurchaseOrders(AllCommonStuff.ArySub)
        ' Purchase and sales orders are turned into units here, in place, using the buy and sell
        ' unit quantities. The earlier filters and the required quantity worked out before sorting
        ' used the stored figures.
        If AryBuyUnitQty(AllCommonStuff.ArySub) > 0 Then AryPurchaseOrders(AllCommonStuff.ArySub) = AryPurchaseOrders(AllCommonStuff.ArySub) * AryBuyUnitQty(AllCommonStuff.ArySub)
        ArySalesOrders(AllCommonStuff.ArySub) = ArySalesOrders(AllCommonStuff.ArySub)
        If ArySellUnitQty(AllCommonStuff.ArySub) > 0 Then ArySalesOrders(AllCommonStuff.ArySub) = ArySalesOrders(AllCommonStuff.ArySub) * ArySellUnitQty(AllCommonStuff.ArySub)
        AllCommonStuff.TotSales = ArySales(AllCommonStuff.ArySub)

        ' PrepareFigs takes the value in FmtStr and gives back formatted text in the same field,
        ' so each figure is copied into its own string before FmtStr is reused. FmtLen sets the
        ' width for each kind of figure.
        AllCommonStuff.FmtStr = AllCommonStuff.TotSales : Call PrepareFigs(AllCommonStuff.FmtStr, 0, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlSales = AllCommonStuff.FmtStr : TotCost = AryCosCost(AllCommonStuff.ArySub) : AllCommonStuff.FmtStr = TotCost : Call PrepareFigs(AllCommonStuff.FmtStr, 0, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlCost = AllCommonStuff.FmtStr : TotMargin = AllCommonStuff.TotSales - TotCost : AllCommonStuff.FmtStr = TotMargin : Call PrepareFigs(AllCommonStuff.FmtStr, 0, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlMargin = AllCommonStuff.FmtStr : AllCommonStuff.TotQtySold = AryQtySold(AllCommonStuff.ArySub)
        If ArySellUnitQty(AllCommonStuff.ArySub) > 0 Then AllCommonStuff.TotQtySold = AllCommonStuff.TotQtySold * ArySellUnitQty(AllCommonStuff.ArySub)
        AllCommonStuff.FmtStr = LTrim(Str(AllCommonStuff.TotQtySold))
        ' A DecimalsForQty of 0 passes True as the decimals argument; otherwise the configured
        ' count is passed.
        If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
        AllCommonStuff.FmtLen = 6 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlQuantity = AllCommonStuff.FmtStr : TotAvailable = AryQtyOnHand(AllCommonStuff.ArySub)
        AllCommonStuff.FmtStr = TotAvailable
        If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
        AllCommonStuff.FmtLen = 8 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlOnHand = AllCommonStuff.FmtStr : TotMtlyUnits = AryMonthlyQty(AllCommonStuff.ArySub)
        AllCommonStuff.FmtStr = TotMtlyUnits
        If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
        AllCommonStuff.FmtLen = 8 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        TtlAverage = AllCommonStuff.FmtStr : TotSupply = ArySupply(AllCommonStuff.ArySub)
        AllCommonStuff.FmtStr = TotSupply : AllCommonStuff.FmtDecimals = True : AllCommonStuff.FmtLen = 8
        Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound) : TtlSupply = AllCommonStuff.FmtStr

        If RptNo = "INVST" Then

            ' INVST shows the value on hand and a turnover of sales, or cost when UseSales is off,
            ' divided by that value and rounded to one decimal. Example: 1,200 over 400 shows 3.0.
            ' A zero on either side shows 0.
            ItemStockValue = CDec(AryValOnHand(AllCommonStuff.ArySub))
            AllCommonStuff.FmtStr = ItemStockValue : Call PrepareFigs(AllCommonStuff.FmtStr, 0, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
            STOnHand = AllCommonStuff.FmtStr
            ' In a one-line If, the statement after the colon belongs to the Else part, so AmtV is
            ' set only when cost is used.
            If AllCommonStuff.UseSales Then AllCommonStuff.TotV = ArySales(AllCommonStuff.ArySub) Else AllCommonStuff.TotV = AryCosCost(AllCommonStuff.ArySub) : AllCommonStuff.AmtV = AryAvCost(AllCommonStuff.ArySub)
            If AllCommonStuff.TotV > 0 And ItemStockValue > 0 Then XTRNOver = AllCommonStuff.TotV / ItemStockValue Else XTRNOver = 0
            AllCommonStuff.Roundup(XTRNOver, 1)
            AllCommonStuff.FmtStr = CStr(XTRNOver)
            ' For this one company serial number, turnover is formatted with exactly one decimal.
            If AllCommonStuff.CompanySerialNumber = "642491561074" Then AllCommonStuff.FmtDecimals = 1 Else AllCommonStuff.FmtDecimals = True
            AllCommonStuff.FmtLen = 8
            Call LordaRen.PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
            STrnov = AllCommonStuff.FmtStr

        End If

        If RptNo = "INVAVL" Then

            ' Orders are shown either as separate sales and purchase columns or as one net figure,
            ' purchases minus sales. Example: 12 on order from suppliers against 20 sold gives −8.
            If AllCommonStuff.SeparateOrderCols Then

                AllCommonStuff.TotV = ArySalesOrders(AllCommonStuff.ArySub)
                AllCommonStuff.FmtStr = AllCommonStuff.TotV
                If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
                AllCommonStuff.FmtLen = 5 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
                SaleOrds = AllCommonStuff.FmtStr
                AllCommonStuff.TotV = AryPurchaseOrders(AllCommonStuff.ArySub)
                AllCommonStuff.FmtStr = AllCommonStuff.TotV
                If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
                AllCommonStuff.FmtLen = 5 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
                sPOrds = AllCommonStuff.FmtStr
            Else
                TotOrds = AryPurchaseOrders(AllCommonStuff.ArySub) - ArySalesOrders(AllCommonStuff.ArySub) : AllCommonStuff.FmtStr = TotOrds
                AllCommonStuff.FmtDecimals = True : AllCommonStuff.FmtLen = 6 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
                TtlOrd = AllCommonStuff.FmtStr
            End If
            AllCommonStuff.sX = AllCommonStuff.sCrtItemCode
            ' Available is worked out again from the unit-converted orders, and a zero is written
            ' as a plain 0.
            AllCommonStuff.TotAvailableV = AryQtyOnHand(AllCommonStuff.ArySub) + AryPurchaseOrders(AllCommonStuff.ArySub) - ArySalesOrders(AllCommonStuff.ArySub)
            AllCommonStuff.FmtStr = AllCommonStuff.TotAvailableV
            If AllCommonStuff.DecimalsForQty = 0 Then AllCommonStuff.FmtDecimals = True Else AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
            AllCommonStuff.FmtLen = 5 : Call PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
            Avail = AllCommonStuff.FmtStr
            If AllCommonStuff.TotAvailableV = 0 Then Avail = "0"

            ' The required quantity is worked out again with the same rule as before, now from
            ' unit-converted orders. Zero is written as blank so that only quantities to order
            ' appear.
            TotMtlyUnits = AryMonthlyQty(AllCommonStuff.ArySub)
            ForecastSales = AllCommonStuff.StockSaleMonths * TotMtlyUnits
            UnitsLeft = AllCommonStuff.TotAvailableV - ForecastSales
            If UnitsLeft > AryMinimumLevel(AllCommonStuff.ArySub) Then
                XRequired = 0
            Else
                XRequired = UnitsLeft
                If XRequired < AryMinimumLevel(AllCommonStuff.ArySub) Then XRequired = AryMinimumLevel(AllCommonStuff.ArySub)
                If XRequired < AryDefaultOrder(AllCommonStuff.ArySub) Then XRequired = AryDefaultOrder(AllCommonStuff.ArySub)
            End If
            Roundup(XRequired, 0)
            If XRequired > 0 Then sRequired = XRequired Else sRequired = ""
        End If
        ' The selected group text is cut to InXLRow (20) characters.
        If AllCommonStuff.SelectedList > 0 Then AllCommonStuff.sSelectedItems = Left$(ArySelectGroup(AllCommonStuff.ArySub), InXLRow)
        If ShowCustomList Then
            sShowGroup = AryShowGroup(AllCommonStuff.ArySub)
        End If
        If RptNo = "INVAVL" Then
            If AllCommonStuff.ShowLastCost Then XLastCost = AryLastUnitCost(AllCommonStuff.ArySub)
            If AllCommonStuff.ShowSupplierItem Then sSupplItemNo = ArySupplItemNo(AllCommonStuff.ArySub)
        End If

        ItemOkay = True
        ' INVST drops a row at output time when it has neither sales value nor quantity sold,
        ' unless items with no sales are included. It also drops rows with nothing on hand, unless
        ' zero-stock items are included.
        If AllCommonStuff.IncludeStockTurn Then
            If AllCommonStuff.TotSales = 0 And AllCommonStuff.TotQtySold = 0 And AllCommonStuff.IncludeNoSales = 0 Then ItemOkay = False
            If TotAvailable = 0 And AllCommonStuff.IncludeItemsZeroStock = 0 Then ItemOkay = False
        End If
        If AllCommonStuff.PrintToFile Then LordaRen.Progress.PBar.Value = AllCommonStuff.SortSub : System.Windows.Forms.Application.DoEvents()

InXLCloseOut:
        If AllCommonStuff.NoMore Then GoTo InExcelClose
        If ItemOkay Then
            ' A full page starts a new page; NeedHdg is cleared because the new page itself brings
            ' the heading.
            If AllCommonStuff.TotLines >= AllCommonStuff.RptLines Then AllCommonStuff.NewPage = True : AllCommonStuff.NeedHdg = False
            ' With a page per break, the page heading's second line carries the current supplier
            ' or group.
            If AllCommonStuff.NewPageFlag Then
                If AllCommonStuff.SortBySupplier Then AllCommonStuff.HdgText2 = sCrtItemSupplier
                If AllCommonStuff.SortByGroup Then AllCommonStuff.HdgText2 = sSortGroup
            End If
            If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then
                ' DoNewPage receives the line count and the local NewPage, a separate variable
                ' from AllCommonStuff.NewPage, which is set after each row when a selected list is
                ' active.
                Call DoNewPage(AllCommonStuff.TotLines, NewPage)
            End If
            If AllCommonStuff.PrtCancelled Then GoTo InExcelClose
            ' In demo mode, output stops after 30 lines with the cease message unless Lorlaro is
            ' set.
            If (AllCommonStuff.SKRunMode = "Demo" And AllCommonStuff.TotLines > 30) And Not AllCommonStuff.Lorlaro Then
                ' PrtCancelled also makes the close-out skip all totals and the no-output message.
                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1 : AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCeasePrinting : AllCommonStuff.PrtCancelled = True : GoTo InExcelClose
            End If

            ' Sets Calibri 10 across the row from column A to the right-hand column.
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Font.Name = "Calibri"
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Font.Size = 10

            ' A change of supplier first writes the previous supplier's totals; the first supplier
            ' has none, since sLastSupplName starts empty. It then starts a new page or writes the
            ' supplier name on its own row, and clears the supplier totals. The current item is
            ' added after its row is written, so the totals cover only earlier rows.
            If AllCommonStuff.SortBySupplier And Not AllCommonStuff.CreateOrderForm Then
                If sCrtItemSupplier <> AllCommonStuff.sLastSupplName Then
                    If AllCommonStuff.sLastSupplName <> "" Then
                        TotSalevalue = SupSTSales : TotCostValue = SupSTCost : TotSaleQty = SupSTQty : TotOnHandQty = SupSTOHQty : TotOnHandValue = SupSTOHVal

                        sSTCode = "Supplier Totals"
                        Call PrintSTSummary(TotSalevalue, TotCostValue, TotSaleQty, TotOnHandQty, TotOnHandValue, sSTCode, sGrandTotals, AllCommonStuff.TotLines)
                    End If

                    If AllCommonStuff.NewPageFlag Then
                        ' A new page is forced only once something has been written, so the first
                        ' supplier does not get an extra page. PageNbr goes back to 0 and a row is
                        ' skipped.
                        If AllCommonStuff.SomethingPrinted Then AllCommonStuff.NewPage = True : AllCommonStuff.NeedHdg = True : AllCommonStuff.PageNbr = 0 : AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                        If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then
                            Call DoNewPage(AllCommonStuff.TotLines, NewPage)
                        End If
                    Else
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sCrtItemSupplier : AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    End If
                    AllCommonStuff.sLastSupplName = sCrtItemSupplier
                    SupSTSales = 0 : SupSTCost = 0 : SupSTQty = 0 : SupSTOHQty = 0 : SupSTOHVal = 0
                End If
            End If
            ' Group breaks work like supplier breaks, comparing against sSorted and using the
            ' group totals.
            If AllCommonStuff.SortByGroup Then
                If sSortGroup <> sSorted Then
                    If sSorted <> "" Then
                        TotSalevalue = STSales : TotCostValue = STCost : TotSaleQty = STQty : TotOnHandQty = STOHQty : TotOnHandValue = STOHVal
                        sSTCode = "Group Totals"
                        Call PrintSTSummary(TotSalevalue, TotCostValue, TotSaleQty, TotOnHandQty, TotOnHandValue, sSTCode, sGrandTotals, AllCommonStuff.TotLines)
                    End If
                    If AllCommonStuff.NewPageFlag Then
                        If AllCommonStuff.SomethingPrinted Then AllCommonStuff.NewPage = True : AllCommonStuff.NeedHdg = True : AllCommonStuff.PageNbr = 0 : AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                        If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then
                            Call DoNewPage(AllCommonStuff.TotLines, NewPage)
                        End If
                    Else
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sSortGroup : AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    End If
                    sSorted = sSortGroup
                    STSales = 0 : STCost = 0 : STQty = 0 : STOHQty = 0 : STOHVal = 0
                End If
            End If
            ' Order form rows: the apostrophe makes Excel keep codes as text, so leading zeros
            ' survive. The required quantity is centred in column D.
            If RptNo = "INVAVL" And AllCommonStuff.CreateOrderForm Then
                If AllCommonStuff.ShowSupplierItem Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SupplItemCol).Value = "'" & sSupplItemNo
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemCodeCol).Value = "'" & AllCommonStuff.sCrtItemCode
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemNameCol).Value = AllCommonStuff.sCrtItemName
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.QtyCol).HorizontalAlignment = Excel.Constants.xlCenter
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.QtyCol).Value = sRequired

                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1 : AllCommonStuff.SomethingPrinted = True
            Else
                ' With repeated headings, every row also carries its supplier or group in column
                ' A.
                If AllCommonStuff.RepeatHeadings Then
                    If AllCommonStuff.SortBySupplier Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sCrtItemSupplier
                    If AllCommonStuff.SortByGroup Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = sSortGroup
                End If

                ' Turns a column number into its letter, 64 plus the number: 2 gives B. This holds
                ' for columns 1 to 26.
                AllCommonStuff.sX = Chr(64 + ItmCodeCol) : AllCommonStuff.sTxt = Chr(64 + ItmNameCol)
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sX).Value = "'" + AllCommonStuff.sCrtItemCode : AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sTxt).Value = AllCommonStuff.sCrtItemName
                If ShowCustomList Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ShowListCol).Value = sShowGroup

                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Sales_Col).Value = TtlSales
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Units_Col).Value = TtlQuantity
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AverageCol).Value = TtlAverage
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, OnHand_Col).Value = TtlOnHand
                If RptNo = "INVST" Then
                    If AllCommonStuff.ShowCurrentStock Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, SOHCol).Value = STOnHand
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, TurnCol).Value = STrnov
                    If AllCommonStuff.ShowLastPurchDate Then
                        If AryLastPurchDate(AllCommonStuff.ArySub) <> "" Then
                            ' The stored last purchase date is read as year, month and day in
                            ' pairs and rewritten as day/month/20 plus the year. The apostrophe
                            ' keeps Excel from turning it into a date.
                            AllCommonStuff.sX = Mid(AryLastPurchDate(AllCommonStuff.ArySub), 5, 2) + "/" + Mid(AryLastPurchDate(AllCommonStuff.ArySub), 3, 2) +
                       "/20" + Left$(AryLastPurchDate(AllCommonStuff.ArySub), 2)
                        Else
                            AllCommonStuff.sX = ""
                        End If
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, LastPurchCol).Value = "'" + AllCommonStuff.sX
                    End If
                End If
                If RptNo = "INVAVL" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, SupplyCol).Value = TtlSupply
                    If AllCommonStuff.SeparateOrderCols Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, SalesOrderCol).Value = SaleOrds
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PurchOrderCol).Value = sPOrds
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AvailableCol).Value = Avail
                    Else
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, NetOrderCol).Value = TtlOrd
                        ' In the combined layout, the available cell is left blank when a list
                        ' column is shown.
                        If AllCommonStuff.ShowList = 0 Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AvailableCol).Value = Avail
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, ReOrderCol).Value = CStr(AryMinimumLevel(AllCommonStuff.ArySub))
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, DefaultOrderCol).Value = CStr(AryDefaultOrder(AllCommonStuff.ArySub))
                    ' Available stock under the minimum level is shaded light red.
                    If AllCommonStuff.TotAvailableV < AryMinimumLevel(AllCommonStuff.ArySub) Then
                        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AvailableCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AvailableCol)).Interior.Color = RGB(255, 204, 204)
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, RequiredCol).HorizontalAlignment = Excel.Constants.xlCenter
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, RequiredCol).Value = sRequired
                    If AllCommonStuff.ShowLastCost Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, LastCostCol).Value = CStr(XLastCost)
                    If AllCommonStuff.ShowSupplierItem Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, SupplierItemCol).Value = "'" & sSupplItemNo

                End If
                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1 : AllCommonStuff.SomethingPrinted = True
                If AllCommonStuff.SelectedList > 0 Then NewPage = True
                ' Each written row adds to three sets of totals: group, supplier and grand. In the
                ' grand set, TotAverage holds cost, iTotVal holds the quantity on hand and iTotQty
                ' the stock value; the mapping back to totals at the end follows those contents.
                STSales = STSales + AllCommonStuff.TotSales : STCost = STCost + TotCost : STQty = STQty + AllCommonStuff.TotQtySold : STOHQty = STOHQty + TotAvailable : STOHVal = STOHVal + ItemStockValue
                SupSTSales = SupSTSales + AllCommonStuff.TotSales : SupSTCost = SupSTCost + TotCost : SupSTQty = SupSTQty + AllCommonStuff.TotQtySold : SupSTOHQty = SupSTOHQty + TotAvailable : SupSTOHVal = SupSTOHVal + ItemStockValue
                TotAmount = TotAmount + AllCommonStuff.TotSales : TotAverage = TotAverage + TotCost : gTotQty = gTotQty + AllCommonStuff.TotQtySold : iTotVal = iTotVal + TotAvailable : iTotQty = iTotQty + ItemStockValue
            End If
        End If
        If AllCommonStuff.PrtCancelled Then GoTo InExcelClose
        ' Back to the top for the next sorted key.
        GoTo LoopHere
' Close-out: nothing more is written after a cancel. An order form has no totals. Otherwise the
' last open supplier and group totals are written. Grand totals and the INVST guide note follow
' only when breaks do not start new pages.
InExcelClose:
        If Not AllCommonStuff.PrtCancelled Then
            If AllCommonStuff.SomethingPrinted Then
                If RptNo = "INVAVL" And AllCommonStuff.CreateOrderForm Then GoTo SkipTotals
                If AllCommonStuff.SortBySupplier Or AllCommonStuff.SortByGroup Then
                    If AllCommonStuff.SortBySupplier Then
                        If AllCommonStuff.sLastSupplName <> "" Then
                            TotSalevalue = SupSTSales : TotCostValue = SupSTCost : TotSaleQty = SupSTQty : TotOnHandQty = SupSTOHQty : TotOnHandValue = SupSTOHVal
                            sSTCode = "Supplier Totals"
                            Call PrintSTSummary(TotSalevalue, TotCostValue, TotSaleQty, TotOnHandQty, TotOnHandValue, sSTCode, sGrandTotals, AllCommonStuff.TotLines)
                        End If
                    End If
                    If AllCommonStuff.SortByGroup Then
                        If sSorted <> "" Then
                            TotSalevalue = STSales : TotCostValue = STCost : TotSaleQty = STQty : TotOnHandQty = STOHQty : TotOnHandValue = STOHVal
                            sSTCode = "Group Totals"
                            Call PrintSTSummary(TotSalevalue, TotCostValue, TotSaleQty, TotOnHandQty, TotOnHandValue, sSTCode, sGrandTotals, AllCommonStuff.TotLines)
                        End If
                    End If
                End If
                If Not AllCommonStuff.NewPageFlag Then
                    TotSalevalue = TotAmount : TotCostValue = TotAverage : TotSaleQty = gTotQty : TotOnHandQty = iTotVal : TotOnHandValue = iTotQty
                    sGrandTotals = "GT" : sSTCode = "Grand Totals"
                    Call PrintSTSummary(TotSalevalue, TotCostValue, TotSaleQty, TotOnHandQty, TotOnHandValue, sSTCode, sGrandTotals, AllCommonStuff.TotLines)
                    If RptNo = "INVST" Then
                        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1 : AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").value = "Note:  The Stock Turn result should be used as a guide only, as Stock on Hand value is current."
                        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    End If
                End If
SkipTotals:
            Else
                ' No row passed the output tests, so the user is told nothing was written.
                AllCommonStuff.sTxt = "No output to print for Report " : AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If
        If RptNo = "INVAVL" Then

            ' After an INVAVL purchase order run, a Yes closes the workbook, records its path and
            ' name as the supplier order file, and switches RptNo to PORDEXL for the hand-off.
            ' Control then jumps past MainWrapup.
            If AllCommonStuff.CreatePurchaseOrder Then
                AllCommonStuff.sHdg = "Create a Purchase Order" : AllCommonStuff.sTxt = "Sidekick can create a Purchase Order for you. " & vbCrLf
                AllCommonStuff.sTxt = AllCommonStuff.sTxt & "   You can do it now or later " & vbCrLf & vbCrLf
                AllCommonStuff.sTxt = AllCommonStuff.sTxt & "Would you like to create a Purchase Order Now ?"
                AllCommonStuff.N = MsgBox(AllCommonStuff.sTxt, MsgBoxStyle.YesNo, AllCommonStuff.sHdg)
                If AllCommonStuff.N = MsgBoxResult.Yes Then
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    Call CloseOutputFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, AllCommonStuff.OutputFilePath, AllCommonStuff.OutputFileName, AllCommonStuff.iRslt)
                    AllCommonStuff.SupplOrderPath = AllCommonStuff.OutputFilePath : AllCommonStuff.SupplOrderFile = AllCommonStuff.OutputFileName
                    RptNo = "PORDEXL" : AllCommonStuff.ComingFromTALVILIX = True
                    Call CreatePurchaseOrders(RptNo)
                    GoTo AllDone
                End If
            End If

        End If

        ' Every other way through the close-out ends in MainWrapup; the early exits above leave
        ' without it.
        Call MainWrapup()
AllDone:
    End Sub

End Module
