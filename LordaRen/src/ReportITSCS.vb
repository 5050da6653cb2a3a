Imports Excel = Microsoft.Office.Interop.Excel

Module ReportITSCS
    Public CustItemLines As Integer
    ''' <summary>
    ''' Set once when a report row is created, to the DT_ customer subscript the row belongs to.
    ''' With UseShipAddr this can be the ship-to customer rather than the invoiced one.
    ''' </summary>
    Dim AryCustSub() As Integer 'Array Sub to Customer Array (for sorting)
    ''' <summary>
    ''' Rows are found again by customer name, so two cards with the same name share a row. In
    ''' account mode a row is keyed by name plus AryAccCode.
    ''' </summary>
    Dim AryCustomerName() As String
    Dim AryCustomerIdent() As String
    Dim AryAccUID() As String
    ''' <summary>
    ''' Income account code of the row's first sales line. It is left empty for customers added with
    ''' no sales, which prints as "No Account allocated".
    ''' </summary>
    Dim AryAccCode() As String
    Dim AryItemCode() As String
    Dim AryItemName() As String
    Dim AryItemSupplierID() As Integer 'Array Sub from Items Array Supplier
    Dim AryInvNo() As String
    Dim AryDate() As String
    Dim ArySPerson() As String
    Dim AryInvType() As String
    Dim AryTBItemSub() As Short
    ''' <summary>
    ''' Running local-currency totals per report row. The foreign-currency counterparts for the same
    ''' subscript live in the DataTransfer.AryForeign* arrays.
    ''' </summary>
    Dim ArySales() As Decimal
    Dim AryCost() As Decimal
    Dim AryProfit() As Decimal
    ''' <summary>
    ''' Quantities are made negative when a line's sales value is negative, so credits reduce the
    ''' units total.
    ''' </summary>
    Dim AryQtySold() As Single
    Dim AryGST() As Decimal
    Dim AryFreight() As Decimal
    ''' <summary>
    ''' Indexed by DT_ customer subscript, not by report row. It holds the customer's rank by total
    ''' sales, counted overall or within the customer's group, and is only sized when a top cut-off
    ''' is active.
    ''' </summary>
    Dim AryCustTopNbr() As Short
    ''' <summary>
    ''' GroupTotCust counts the customers in each group for the per-group cut-off. GroupTotNbr is
    ''' the running rank counter used while ranks are handed out.
    ''' </summary>
    Dim GroupTotCust() As Short
    Dim GroupTotNbr() As Short
    ''' <summary>
    ''' Ship-to lists filled by ReadShipAddresses when sales are not read through the API driver.
    ''' Entries are matched to a sales line by invoice number and date.
    ''' </summary>
    Dim SPSSaleID() As Integer  'Begin lists of billing order details
    Dim ShipAddInvNo() As String
    Dim ShipAddDate() As String
    Dim ShipCustName() As String
    Dim ShipSaleID() As Integer
    Dim ShipSaleUID() As String
    ''' <summary>
    ''' Sum of the sales of every row that passed the filters, plus FreightSales. It is the base for
    ''' the percentage column and for the top-customers share sentence.
    ''' </summary>
    Dim AllSalesTotal As Decimal
    Dim UseShipAddr As Boolean
    Dim CrntProfit As Decimal
    Dim CrtCustSub As Short
    Dim CrtSaleSub As Integer
    Dim CustNameColNbr As Short
    ''' <summary>
    ''' 1 means TopPercent is a number of customers; 2 means it is a percentage of the ranked
    ''' customers.
    ''' </summary>
    Dim CustPCBasis As Short
    ''' <summary>
    ''' Rank limit for the top-customers cut-off. In group mode it is recomputed for each row from
    ''' that row's group size.
    ''' </summary>
    Dim CutOffNbr As Short
    Dim CutoffValue As Decimal
    ''' <summary>
    ''' Controls the blank row before each note printed under the grand total; it is cleared once a
    ''' note has been written.
    ''' </summary>
    Dim GapNeeded As Short
    Dim IncludeJobCol As Short
    ''' <summary>
    ''' -1 when only sales were asked for. That layout adds a GST column and drops the cost, margin,
    ''' percent and units columns.
    ''' </summary>
    Dim IncludeOnlySales As Short
    Dim IncludePCentCol As Short
    Dim InvSub As Short
    ''' <summary>
    ''' -1 when the item sales read returned any lines. The cost, margin, margin % and units columns
    ''' exist only in that case, and only when IncludeOnlySales is 0.
    ''' </summary>
    Dim ItemsDetected As Short
    ''' <summary>
    ''' Counts the rows reached in the non-group top-N loop, including those sent to the
    ''' remaining-customers total. Under basis 1 it is compared with CutOffNbr.
    ''' </summary>
    Dim NbrCustPrinted As Short
    Dim PrintGrTots As Short
    Dim PrintToExcel As Short
    Dim SelectedCardID As Integer
    Dim TotShipSub As Short
    Dim XAccID As Integer
    Dim XAccUID As String
    Dim XAccCode As String
    Dim XCustSub As Short
    ''' <summary>
    ''' Per-customer subtotals, printed only in account mode, when the customer changes and after
    ''' the last row.
    ''' </summary>
    Dim CustTotSales, CustTotCost, CustTotProfit As Decimal
    Dim CustTotUnits As Single
    Dim CustTotGST As Decimal
    Dim CustTotOnHand As Single
    Dim CustTotSOHValue As Decimal
    ''' <summary>
    ''' Per-group subtotals, printed when the group name changes and after the last row.
    ''' </summary>
    Dim GroupTotSales, GroupTotCost, GroupTotProfit As Decimal
    Dim GroupTotUnits As Single
    Dim GroupTotGST As Decimal
    Dim GroupTotOnHand As Single
    Dim GroupTotSOHValue As Decimal
    ''' <summary>
    ''' Totals of rows that fall beyond the top-N cut-off in non-group mode. They are printed as
    ''' "Remaining Customer Sales" only when the sales figure is positive.
    ''' </summary>
    Dim RestTotSales, RestTotCost, RestTotProfit As Decimal
    Dim RestTotUnits As Single
    Dim RestTotGST As Decimal
    Dim RestTotOnHand As Single
    Dim RestTotSOHValue As Decimal
    ''' <summary>
    ''' Totals of every detail row actually written. They are printed as the "Top ..." line when a
    ''' cut-off is active.
    ''' </summary>
    Dim TopTotSales, TopTotCost, TopTotProfit As Decimal
    Dim TopTotUnits As Single
    Dim TopTotGST As Decimal
    ''' <summary>
    ''' Freight summed over every sales line before any customer filtering. The foreign freight
    ''' amount is used for lines with a currency code.
    ''' </summary>
    Dim FreightSales As Decimal
    Dim TotAvCost As Decimal
    ''' <summary>
    ''' Grand totals. They are fed at the NextSortSub label, so entries that were skipped or sent to
    ''' the remaining total also add to them.
    ''' </summary>
    Dim GrTotSales, GrTotCost, GrTotProfit As Decimal
    Dim GrTotUnits As Single
    Dim GrTotGST As Decimal
    Dim GrTotOnHand As Single
    Dim GrTotSOHValue As Decimal
    Dim sAllSales As String
    Dim sFreightAcCode, sFreightAcName As String
    ''' <summary>
    ''' Formatted strings built by PrintTotals for the current totals row.
    ''' </summary>
    Dim sGrCost, sGrProfit, sGrPercent, sGrSales, sGrUnits, sGrGST As String
    'New revenue code
    Dim ZZMaxSub, ZZTotSub As Short
    ''' <summary>
    ''' Per-account amounts gathered by StoringCode. ZZMaxSub is the capacity and ZZTotSub the
    ''' number of slots in use.
    ''' </summary>
    Dim ZZRemainAcCode() As String
    Dim ZZRemainAmount() As Decimal

    ''' <summary>
    ''' Runs the whole report in one pass: dialogs, data reads, merging into rows, filtering and
    ''' sorting, then writing rows and totals to Excel. Any cancelled dialog or empty result leaves
    ''' through Exit Sub, so later steps can rely on the state set by earlier ones.
    ''' </summary>
    Public Sub ITSCSReportModule(ByRef RptNo As String)
        Dim CardSub As Short
        Dim LngTxt As String
        Dim sGroupName, sCrtID, sCost, sProfit, sMarginPercent, sQty, sSale, sPrevGroupName As String
        Dim XX As String
        Dim sA As String
        'General routines
        MaxArySub = 0
        ' Every row-parallel array is reset to a single element because they are module-level and
        ' would otherwise keep the previous run's rows. Element 0 is never used; rows start at 1.
        ReDim AryCustSub(MaxArySub)
        ReDim AryCustomerName(MaxArySub)
        ReDim AryCustomerIdent(MaxArySub)
        ReDim AryAccUID(MaxArySub)
        ReDim AryAccCode(MaxArySub)
        ReDim AryItemCode(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryItemSupplierID(MaxArySub)
        ReDim AryInvNo(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim ArySPerson(MaxArySub)
        ReDim ArySales(MaxArySub)
        ReDim AryCost(MaxArySub)
        ReDim AryProfit(MaxArySub)
        ReDim AryQtySold(MaxArySub)
        ReDim AryGST(MaxArySub)
        ReDim AryInvType(MaxArySub)
        ReDim AryTBItemSub(MaxArySub)
        ReDim AryFreight(MaxArySub)
        ReDim SortArray(MaxArySub)
        ' The foreign-currency arrays use the same row subscript as the Ary* arrays, so they must
        ' be sized and grown alongside them.
        ReDim DataTransfer.AryForeignCode(MaxArySub)
        ReDim DataTransfer.AryForeignSales(MaxArySub)
        ReDim DataTransfer.AryForeignCost(MaxArySub)
        ReDim DataTransfer.AryForeignProfit(MaxArySub)
        ReDim DataTransfer.AryForeignQTY(MaxArySub)
        ReDim DataTransfer.AryForeignGST(MaxArySub)
        ' Group arrays start empty and grow in steps of 10 while groups are added for ranking.
        MaxGroupSub = 0
        ReDim GroupName(MaxGroupSub)
        ReDim GroupTotCust(MaxGroupSub)
        ReDim GroupTotNbr(MaxGroupSub)
        'New variables
        ZZMaxSub = 10
        ' The ZZ arrays start with room for 10 account slots.
        ReDim ZZRemainAcCode(ZZMaxSub)
        ReDim ZZRemainAmount(ZZMaxSub)
        ZZTotSub = 0
        CardSub = 0 'Add
        LngTxt = ""
        sGroupName = ""
        sCrtID = ""
        sCost = ""
        sProfit = ""
        sMarginPercent = ""
        sQty = ""
        sSale = ""
        sPrevGroupName = ""
        XX = ""
        sA = ""
        ' Module-level totals keep their values between runs, so each one is cleared before any
        ' row is added to it.
        ForeignTotSales = 0
        ForeignTotCost = 0
        ForeignTotProfit = 0
        ForeignTotUnits = 0
        ForeignTotGST = 0
        GrTotSales = 0
        GrTotCost = 0
        GrTotProfit = 0
        GrTotUnits = 0
        GrTotGST = 0
        GrTotOnHand = 0
        GrTotSOHValue = 0
        RestTotSales = 0
        RestTotCost = 0
        RestTotProfit = 0
        RestTotUnits = 0
        RestTotGST = 0
        RestTotOnHand = 0
        RestTotSOHValue = 0
        TopTotSales = 0
        TopTotCost = 0
        TopTotProfit = 0
        TopTotUnits = 0
        TopTotGST = 0
        FreightSales = 0
        ' Flags in this module use -1 for true and 0 for false, and are tested with <> 0 or used
        ' directly in And/Or.
        IncludeNoSP = -1
        IncludePCentCol = 0
        ItemsDetected = 0
        sLastCustName = ""
        LongestCustName = 0
        LongestItemCode = 0
        MaxInvceSub = 0
        TotInvceSub = 0
        NbrCustomers = 0
        NbrCustPrinted = 0
        ' Width handed to PrepareFigs for money figures; it also replaces FmtLen whenever FmtLen
        ' is 0.
        NbrWdth = 14
        NewPage = 0
        ' NeedHdg = -1 makes the first written row call DoNewPage, which writes the report and
        ' column headings.
        NeedHdg = -1
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        PrintGrTots = 0
        ' Fixed name width used inside the sort keys. Changing it shifts every key field offset
        ' built below.
        RptCustNameLen = 30
        RptItemCodeLen = 15
        RptItemNameLen = 25
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotGroupSub = 0
        TotArySub = 0
        TotShipSub = 0
        TotLines = 0
        TotTBItems = 0
        sFirstRow = ""
        sLastCurrencyCode = ""
        UseShipAddr = False
        UnitsOnly = 0
        IncludeJobCol = 0 'Not included in version 2.6.0
        ' DatefromKeys picks which of the two date dialogs is shown; both expose the same range
        ' and financial-year properties and are disposed after they are read.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed = True Then Exit Sub
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        N = SelectedList
        ' Customers are read only once per session. The label-and-GoTo pair repeats the read for
        ' as long as it reports TimeOutError.
        If CustomersHaveBeenReadByID = False Then
RestartReadCustByID:
            ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            If TimeOutError = True Then GoTo RestartReadCustByID
        End If
        ' The DT_ per-customer totals are shared with other reports, so they are zeroed here and
        ' refilled from this run's sales lines further down.
        For CustSub = 1 To TotCustSub
            DT_CustTotSales(CustSub) = 0
            DT_CustTotUnits(CustSub) = 0
            DT_CustTotGST(CustSub) = 0
        Next CustSub
        'Part 1: Get Customer Lists if any
        AllEntries = 0
        ' "C" asks GetCustomLists for the customer lists, which supply the group names and IDs
        ' used by SelectedList.
        sListType = "C"
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed = True Then Exit Sub
        ' A chart run uses its own filter dialog, then the chart type dialog with BAR preselected.
        ' Cancelling either ends the run.
        If MakeChart <> 0 Then
            FilterITSCT.ShowDialog()
            If ExitOkay = False Then Exit Sub
            ChartType = "BAR"
            ChartTypes.ShowDialog()
            If ExitOkay = False Then Exit Sub
            ShowJobsColumn = -1
        Else
            FilterITSCS.ShowDialog()
            If ExitOkay = False Then Exit Sub
        End If
        IncludeFreight = IncludeFreight
        If IncludeItemOnly = True Then
            IncludeItemOnly = True
        Else
            IncludeItemOnly = False
        End If
        If IncludeSalesOnly <> 0 Then
            IncludeOnlySales = -1
        Else
            IncludeOnlySales = 0
        End If
        If PrintToFile And OutputFileType = "EXCEL" Then
            PrintToExcel = -1
        Else
            PrintToExcel = 0
        End If
        SalesByCustomer = SalesByCustomer
        TopPercent = TopPercent
        ' 100 means no cut-off. Values outside 1 to 100 fall back to it, and sorting by group also
        ' sets it.
        If TopPercent < 1 Or TopPercent > 100 Then TopPercent = 100
        If SortByGroup = True Then TopPercent = 100
        ' A basis of 0 is treated as 1, a count of customers.
        CustPCBasis = CustPCOption
        If CustPCBasis = 0 Then CustPCBasis = 1
        ' The sales-percentage column only exists in the sales-only layout, when percentage
        ' columns were requested.
        If IncludeOnlySales And IncludePercentCols Then IncludePCentCol = -1
        SelectedList = SelectedList
        SelectedListID = SelectedListID
        ' Ship-to lists start empty with no capacity; the read below fills them and their counts.
        If UseShippingAddress <> 0 Then
            UseShipAddr = True
            ReDim ShipAddInvNo(0)
            ReDim ShipAddDate(0)
            ReDim ShipCustName(0)
            ReDim ShipSaleID(0)
            ReDim ShipSaleUID(0)
            MaxShipSub = 0
        End If
        '----
        CustNameColNbr = 1
        CustNameCol = "A"
        sFirstCol = "A"
        sLastCol = "B"
        BodyFont = 9
        ' Configured page lengths win. Otherwise 9-point text gets 66 portrait and 48 landscape
        ' lines.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        ' The report is always portrait here, so the portrait line count is the page length tested
        ' against TotLines.
        RptLines = PtrtLines
        Printer.Orientation = 1
        PrnOrient = 1
        '----
        If UseShipAddr = True And APIDriver = False Then
            ReadShipAddresses(MaxShipSub, TotShipSub, ShipAddInvNo, ShipAddDate, ShipCustName, ShipSaleUID)
        End If
        '----
        If SalesByCustomer = "A" Then
            If AccountsLoadedByID = False Then
                ODBCRoutines.ReadAccountsByID(DataTransfer.AcCode, DataTransfer.AcName, DataTransfer.AcType, DataTransfer.AcSubType, DataTransfer.AcLevel, TotAcSub, MaxAcSub)
                If EscapeKeyPressed = True Then Exit Sub
            End If
        End If
        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        InventoryOnly = False
        ' Items are read once per session and retried on timeout in the same way as customers.
        If FullItemsHaveBeenRead = False Then
RestartItems2:
            ReadItemsByID(MaxItemSub, TotItemSub)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            If TimeOutError = True Then GoTo RestartItems2
        End If
        ' An item-only report with no items on file stops here with a message.
        If TotItemSub = 0 And IncludeItemOnly = True Then
            sTxt = "No Items found in the data file"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        'Part A: Read Sales Entries
        '----------------------------
        If IncludeJobCol <> 0 Then CanCombineJobs = 0 Else CanCombineJobs = -1
        ' The item read fills the shared Invce* arrays and TotInvceSub. The sales-type flags are
        ' set before each read because the read routines take them from shared state.
        sInvoiceType = "I"
        TargetTable = "INV"
        DontNeedSP = -1
        IncludeNoSP = -1
        '-------------------------------------
        SalesByDate = True
        SalesBySource = False
        ODBCRoutines.ReadAPI_Item_Sales_Entries()
        ' ItemsDetected reflects only the item read, which runs before any other sale type is
        ' read.
        If TotInvceSub > 0 Then ItemsDetected = -1
        ' Sums the tax-exclusive sales of the lines read so far and records the longest item code
        ' length.
        TotalSalesV = 0
        For I = 1 To TotInvceSub
            TotalSalesV += InvceExclSales(I)
            L = Len(InvceItemCode(I))
            If L > LongestItemCode Then LongestItemCode = L
        Next I
        'Part D
        If IncludeItemOnly = True Then
            ' The item-only total is formatted with PrepareFigs and shown for the user to compare
            ' with the accounting package's item sales report.
            TotV = TotalSalesV
            FmtStr = TotV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtName = "Sales - Analyse Sales [Item]"
            sTxt = "Total Sales = $" & LTrim(FmtStr) & vbCrLf & vbCrLf
            sTxt = sTxt & "This should match the total from the MYOB report:" & vbCrLf
            sTxt = sTxt & "        " & sCrtName & vbCrLf
            sTxt = sTxt & "Do you want to proceed with the report?"
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Sales Total")
            ' Choosing No cancels the report.
            If N = MsgBoxResult.No Then Exit Sub
        End If
        ' The other sale types are read in the order S, P, T, M. Each call receives its own
        ' sInvoiceType and the same flag settings.
        If IncludeItemOnly = False Then
            TargetTable = "INV"
            sInvoiceType = "S" 'I, P, S, M, T
            DontNeedSP = -1
            IncludeNoSP = -1
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            '----
            sInvoiceType = "P" 'I, P, S, M, T
            DontNeedSP = -1
            IncludeNoSP = -1
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance) 'D5.00
            '----
            sInvoiceType = "T" 'I, P, S, M, T
            DontNeedSP = -1
            IncludeNoSP = -1
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            '----
            sInvoiceType = "M" 'I, P, S, M, T
            DontNeedSP = -1
            IncludeNoSP = -1
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            ' The total is summed again from the first line so the confirmation figure covers
            ' every sale type read, not just items.
            TotalSalesV = 0
            For I = 1 To TotInvceSub
                TotalSalesV += InvceExclSales(I)
                L = Len(InvceItemCode(I))
                If L > LongestItemCode Then LongestItemCode = L
            Next I
            TotV = TotalSalesV
            FmtStr = TotV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtName = "Sales - [Customer Summary]"
            sTxt = "Total Sales = $" & LTrim(FmtStr) & vbCrLf & vbCrLf
            sTxt = sTxt & "This should match the total from the MYOB report:" & vbCrLf
            sTxt = sTxt & "        " & sCrtName & vbCrLf
            sTxt = sTxt & "Do you want to proceed with the report?"
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Sales Total")
            If N = MsgBoxResult.No Then Exit Sub
        End If
        ' No lines in the range: message, wrap-up and exit.
        If TotInvceSub = 0 Then
            sTxt = "No entries found in the date range. "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        'Part G:
        If IncludeFreight <> 0 Then
            If LinkedAccountsRead = False Then ReadLinkedAccounts()
            sCrtAcCode = CompanyInfo.LinkedReceivablesFreightAcCode
            sFreightAcCode = ""
            sFreightAcName = ""
            For AcSub = 1 To TotAcSub
                If AcCode(AcSub) = sCrtAcCode Then
                    sFreightAcCode = AcCode(AcSub)
                    sFreightAcName = AcName(AcSub)
                    Exit For
                End If
            Next AcSub
        End If
        ' Per-customer totals use the invoiced customer, not any ship-to redirect. They decide
        ' which customers the picker offers and which rows the with-sales and no-sales filters
        ' keep.
        For CrtSaleSub = 1 To TotInvceSub
            XCustSub = InvceCustSub(CrtSaleSub)
            DT_CustTotSales(XCustSub) += InvceExclSales(CrtSaleSub)
            DT_CustTotUnits(XCustSub) += InvceQty(CrtSaleSub)
            DT_CustTotGST(XCustSub) += InvceGST(CrtSaleSub)
        Next CrtSaleSub
        'Part I
        ReDim AryTBItemSelected(TotCustSub)
        ' The customer picker is offered only for customer-sales runs with SalesByCustomer blank
        ' or "A". It lists only customers with non-zero sales, each item carrying its DT_
        ' subscript.
        If (SalesByCustomer = "" Or SalesByCustomer = "A") And CustomerSales Then
            FilterTickBoxes.LstGroup.Items.Clear()
            ReDim TickBoxUID(TotCustSub)
            N = 0
            For CustSub = 1 To TotCustSub
                ' An empty Then branch: customers with zero sales are left out of the picker.
                If DT_CustTotSales(CustSub) = 0 Then
                Else
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
                    TickBoxUID(CustSub) = DT_CardUID(CustSub)
                    N = N + 1
                End If
            Next CustSub
            FilterTickBoxes.TotTBSub = N
            FilterTickBoxes.CurrentArray = "ITSCS"
            FilterTickBoxes.Text = "Customers"
            FilterTickBoxes.LblHeading.Text = "Select your Customers"
            FilterTickBoxes.CanPreSelect = -1
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
        Else
            For CustSub = 1 To TotCustSub
                AryTBItemSelected(CustSub) = True
            Next CustSub
        End If
        ' Converts the picker's flags into the Boolean DT_SelectedItem list; a customer left
        ' unticked there is dropped from the report.
        ReDim DT_SelectedItem(TotCustSub)
        For I = 1 To TotCustSub
            If AryTBItemSelected(I) <> 0 Then DT_SelectedItem(I) = True
        Next I
        UseSelectionArray = True
        ' Ranks customers by total sales for the top-N cut-off. Each customer with sales gets a
        ' key whose first RptCustNameLen characters encode the sales figure and whose next five
        ' hold its subscript.
        If TopPercent < 100 Then
            ReDim AryCustTopNbr(TotCardSub)
            ReDim SortArray(TotCardSub)
            SortLen = RptCustNameLen + 5
            SortSub = 0
            ' Builds one group per customer list entry of type "C", then a final "No Group
            ' Allocated" group for customers whose list ID matches no entry.
            If SortByGroup = True Then
                For I = 1 To TotListSub
                    If CustomListType(I) = "C" Then
                        If SelectedList = 1 Then sX = CustomListText(I)
                        If SelectedList = 2 Then sX = CustomListText(I)
                        If SelectedList = 3 Then sX = CustomListText(I)
                        TotGroupSub += 1
                        ' Group arrays grow by 10 slots at a time and keep their contents.
                        If TotGroupSub > MaxGroupSub Then
                            MaxGroupSub += 10
                            ReDim Preserve GroupName(MaxGroupSub)
                            ReDim Preserve GroupTotCust(MaxGroupSub)
                            ReDim Preserve GroupTotNbr(MaxGroupSub)
                        End If
                        GroupName(TotGroupSub) = sX
                        GroupTotCust(TotGroupSub) = 0
                        GroupTotNbr(TotGroupSub) = 0
                    End If
                Next I
                TotGroupSub += 1
                If TotGroupSub > MaxGroupSub Then
                    MaxGroupSub += 10
                    ReDim Preserve GroupName(MaxGroupSub)
                    ReDim Preserve GroupTotCust(MaxGroupSub)
                    ReDim Preserve GroupTotNbr(MaxGroupSub)
                End If
                GroupName(TotGroupSub) = "No Group Allocated"
                GroupTotCust(TotGroupSub) = 0
                GroupTotNbr(TotGroupSub) = 0
            End If
            '-------------------------------
            For XCustSub = 1 To TotCardSub
                ' Sales are turned into cents and subtracted from a fixed constant, so larger
                ' sales give smaller numbers and an ascending sort lists the best customers first.
                ' For example, 1234.56 gives 123456 and 500000000 - 123456 = 499876544.
                TotV = DT_CustTotSales(XCustSub)
                If TotV <> 0 Then
                    TotV = TotV * 100
                    sA = 500000000 - TotV
                    ' Left-padding with zeros to a fixed width makes text comparison order the
                    ' keys the same way as the numbers.
                    Do While Len(sA) < RptCustNameLen
                        sA = "0" & sA
                    Loop
                    SortSub += 1
                    SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, RptCustNameLen) = sA
                    Mid(SortArray(SortSub), RptCustNameLen + 1, 5) = CStr(XCustSub)
                End If
                ' Counts group members for every customer card, whether or not it has sales. Those
                ' counts become the group sizes the per-group cut-off is taken from.
                If SortByGroup = True Then
                    If SelectedList = 1 Then XListID = DT_CustList1ID(XCustSub)
                    If SelectedList = 2 Then XListID = DT_CustList2ID(XCustSub)
                    If SelectedList = 3 Then XListID = DT_CustList3ID(XCustSub)
                    sXGroup = ""
                    For I = 1 To TotListSub
                        If CustomListID(I) = XListID Then sXGroup = CustomListText(I)
                    Next I
                    If sXGroup = "" Then sXGroup = "No Group Allocated"
                    If sXGroup <> "" Then
                        For I = 1 To TotGroupSub
                            If GroupName(I) = sXGroup Then
                                GroupTotCust(I) = GroupTotCust(I) + 1
                                Exit For
                            End If
                        Next I
                    End If
                End If
            Next XCustSub
            ' Sorts the ranking keys using the shared sSortOrder setting.
            QSort(SortArray, 1, SortSub, sSortOrder)
            ' Basis 1 uses TopPercent directly as the number of customers. Basis 2 takes that
            ' percentage of the ranked customers, never less than 1; for example, 20% of 50
            ' customers gives 10.
            If CustPCBasis = 1 Then CutOffNbr = TopPercent
            If CustPCBasis = 2 Then
                TotV = (TopPercent / 100) * SortSub
                If TotV < 1 Then TotV = 1
                Roundup(TotV, 0)
                CutOffNbr = TotV
            End If
            ' Ranks follow the sorted key order: one running count overall, or a separate count
            ' per group, kept in GroupTotNbr.
            NbrCustomers = 0
            For iSub = 1 To SortSub
                ' The last five characters of the key hold the customer subscript; Val ignores the
                ' padding spaces.
                XCustSub = Val(Right(SortArray(iSub), 5))
                sX = DT_CustName(XCustSub)
                If SortByGroup = False Then
                    NbrCustomers += 1
                    AryCustTopNbr(XCustSub) = NbrCustomers
                Else
                    If SelectedList = 1 Then XListID = DT_CustList1ID(XCustSub)
                    If SelectedList = 2 Then XListID = DT_CustList2ID(XCustSub)
                    If SelectedList = 3 Then XListID = DT_CustList3ID(XCustSub)
                    sXGroup = ""
                    For I = 1 To TotListSub
                        If CustomListID(I) = XListID Then sXGroup = CustomListText(I)
                    Next I
                    If sXGroup = "" Then sXGroup = "No Group Allocated"
                    If sXGroup <> "" Then
                        For I = 1 To TotGroupSub
                            If GroupName(I) = sXGroup Then
                                NbrCustomers = GroupTotNbr(I) + 1
                                GroupTotNbr(I) = NbrCustomers
                                AryCustTopNbr(XCustSub) = NbrCustomers
                                Exit For
                            End If
                        Next I
                    End If
                End If
            Next iSub
        End If
        'Part 1        : Read Each invoice to pick selected customers
        CrtCustSub = 0
        ' Resets the counters before the sales lines are merged into report rows.
        AllSalesTotal = 0
        SortSub = 0
        TotSortSub = 0
        ZZTotSub = 0
        ' Each sales line is added to a report row, created on first sight. The row is chosen by
        ' customer name, adjusted for ship-to names and, in account mode, by account code.
        For CrtSaleSub = 1 To TotInvceSub

            TotSales = InvceExclSales(CrtSaleSub)
            XCustSub = InvceCustSub(CrtSaleSub)
            XAccCode = InvceAccountCode(CrtSaleSub)
            sX = InvceInvNo(CrtSaleSub)
            ' XX receives the invoice number as StripLeftZeros returns it; that form is what
            ' ShipAddInvNo is compared against.
            StripLeftZeros(sX, XX)
            ' Only the first 10 characters of the date are kept. In DMY locales FixdateNZ is
            ' applied before the date is compared with ShipAddDate.
            sXDate = Left(InvceDate(CrtSaleSub), 10)
            If WinDateFormat = "DMY" Then FixdateNZ(sXDate, BadDate)
            sCrtCustName = DT_CustName(XCustSub)
            sXCustDisplayID = DT_CustDisplayID(XCustSub)
            ' With ship-to addresses on, a found ship-to name moves the line to the customer card
            ' with exactly that name. The search does not stop early, so the last matching card
            ' wins; with no match the invoiced customer stays.
            If UseShipAddr = True Then
                sX = ""
                If APIDriver = True Then 'D5.00
                    sX = InvceShipCust(CrtSaleSub)
                Else
                    For I = 1 To TotShipSub
                        If ShipAddInvNo(I) = XX And ShipAddDate(I) = sXDate Then
                            sX = ShipCustName(I)
                            Exit For
                        End If
                    Next I
                End If
                If sX <> "" Then
                    For I = 1 To TotCardSub
                        If DT_CustName(I) = sX Then
                            XCustSub = I
                            sCrtCustName = DT_CustName(I)
                            sXCustDisplayID = DT_CustDisplayID(I)
                        End If
                    Next I
                End If
            End If
            ' Finds the row for this line. In customer mode or group mode the name alone decides;
            ' in account mode the name and the line's account code must both match. With any other
            ' setting no branch matches, so each line starts a new row.
            CrtCustSub = 0
            For I = 1 To TotArySub
                If AryCustomerName(I) = sCrtCustName Then
                    If SalesByCustomer = "C" Then
                        CrtCustSub = I
                        Exit For
                    ElseIf SortByGroup = True Then
                        CrtCustSub = I
                        Exit For
                    ElseIf SalesByCustomer = "A" Then
                        If AryAccCode(I) = InvceAccountCode(CrtSaleSub) Then
                            CrtCustSub = I
                            Exit For
                        End If
                    End If
                End If
            Next I
            ' No matching row: a new one is added, and the arrays grow by 100 when full. Only the
            ' identity fields are set here; the totals start at zero from the ReDim.
            If CrtCustSub = 0 Then
                TotArySub += 1
                If TotArySub > MaxArySub Then
                    ITSCS_IncreaseArrays() 'Must make sure arrays are defined when declared
                End If
                CrtCustSub = TotArySub
                AryCustSub(CrtCustSub) = XCustSub
                AryCustomerName(CrtCustSub) = sCrtCustName
                AryCustomerIdent(CrtCustSub) = sXCustDisplayID
                AryAccCode(CrtCustSub) = InvceAccountCode(CrtSaleSub)
            End If
            'item or service
            TotCost = InvceCOS(CrtSaleSub)
            ' Profit is counted only for item lines that carry a cost, or for the single company
            ' serial number tested. Other lines add their cost, if any, but contribute no profit.
            If TotCost <> 0 And InvceType(CrtSaleSub) = "I" Or CompanySerialNumber = "616033120093" Then
                TotProfit = TotSales - TotCost
            Else
                TotProfit = 0
            End If
            QtyV = InvceQty(CrtSaleSub)
            GSTV = InvceGST(CrtSaleSub)
            ArySales(CrtCustSub) = ArySales(CrtCustSub) + TotSales
            AryCost(CrtCustSub) = AryCost(CrtCustSub) + TotCost
            AryProfit(CrtCustSub) = AryProfit(CrtCustSub) + TotProfit
            ' A line with negative sales but a positive quantity is a credit. Its quantity is
            ' negated, so sales of -50 with a quantity of 2 count as -2 units.
            If TotSales < 0 And QtyV > 0 Then QtyV = -QtyV
            AryQtySold(CrtCustSub) = AryQtySold(CrtCustSub) + QtyV
            AryGST(CrtCustSub) = AryGST(CrtCustSub) + GSTV
            ' The currency code is overwritten by each line, so a row carries the code of its last
            ' line.
            AryForeignCode(CrtCustSub) = InvceForeignCode(CrtSaleSub)
            AryForeignSales(CrtCustSub) += InvceForeignExclAmt(CrtSaleSub)
            AryForeignCost(CrtCustSub) += InvceForeignCOS(CrtSaleSub)
            ' TotProfit is reused here for the foreign profit; the local profit has already been
            ' added above.
            TotProfit = InvceForeignExclAmt(CrtSaleSub) - InvceForeignCOS(CrtSaleSub)
            AryForeignProfit(CrtCustSub) += TotProfit
            AryForeignQTY(CrtCustSub) = AryForeignQTY(CrtCustSub) + QtyV
            AryForeignGST(CrtCustSub) += InvceForeignGST(CrtSaleSub)
            ' Lines with no currency code add local freight; the others add their foreign freight
            ' amount.
            If InvceForeignCode(CrtSaleSub) = "" Then
                FreightSales += InvceFreight(CrtSaleSub)
            Else
                FreightSales += InvceForeignFreight(CrtSaleSub)
            End If
        Next CrtSaleSub
        ' With the no-sales or all-customers option, every customer with zero sales also gets a
        ' zero row with no account code, so it can be listed.
        For CustSub = 1 To TotCustSub
            If DT_CustTotSales(CustSub) = 0 Then
                If CustomerNoSales Or CustomersAll Then
                    TotArySub += 1
                    If TotArySub > MaxArySub Then
                        ITSCS_IncreaseArrays()
                    End If
                    AryCustSub(TotArySub) = CustSub
                    AryCustomerName(TotArySub) = DT_CustName(CustSub)
                    AryCustomerIdent(TotArySub) = DT_CustDisplayID(CustSub)
                    AryAccCode(TotArySub) = ""
                    ArySales(TotArySub) = 0
                End If
            ElseIf DT_CustTotSales(CustSub) <> 0 Then
            End If
        Next CustSub
        'Part 2    : Ask for currency type
        SelectedCurrCode = ""
        ' The currency dialog appears only when foreign sales exist and conversion is off.
        ' Otherwise ConvertToLocal is forced on and every figure comes from the local arrays.
        If ForeignSalesFound And Not ConvertToLocal Then
            SingleCurrency = 0
            FilterCurrency.ShowDialog()
            If ExitOkay = False Then Exit Sub
        Else
            ConvertToLocal = True
        End If
        'Part 3    : Define the Columns and Headings
        sColumns = "ABCDEFGHIJKLMNOPQR"
        CustNameCol = "A"
        NextCol = 2
        SalesCol = Mid(sColumns, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = SalesCol
        If IncludeOnlySales <> 0 Then
            GSTCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = GSTCol
        End If
        If IncludePCentCol <> 0 Then
            PercentCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = PercentCol
        End If
        If ItemsDetected And IncludeOnlySales = 0 Then
            CostCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            MarginCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            PercentCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            UnitsCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = UnitsCol
        End If
        If CustomerNoSales Or CustomersAll Then
            PhoneCol = Mid(sColumns, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = PhoneCol
        End If
        '---
        ReDim SortArray(TotArySub)
        SortLen = 25 + RptCustNameLen + 5
        For CrtSub = 1 To TotArySub
            Okay = True
            XCustSub = AryCustSub(CrtSub)
            sCrtCustName = Left(DT_CustName(XCustSub), RptCustNameLen)
            sXCustDisplayID = Left(DT_CustIdents(XCustSub), RptCustNameLen)
            sCrtForeignCode = AryForeignCode(CrtSub)
            ' When one currency is chosen, rows in other currencies are skipped before any other
            ' filter. "ALL" keeps every row and a blank choice keeps local rows. Local rows get "
            ' LOC" so they group together, and conversion blanks the code so currency does not
            ' split the order.
            If ForeignSalesFound Then
                If ConvertToLocal = False Then
                    Okay = False
                    If SelectedCurrCode = "ALL" Then
                        Okay = True
                    ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                        Okay = True
                    ElseIf sCrtForeignCode = SelectedCurrCode Then
                        Okay = True
                    End If
                End If
                If Okay = False Then GoTo NextCrtSub2
                If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                If ConvertToLocal <> 0 Then sCrtForeignCode = Space(5)
            Else
                sCrtForeignCode = Space(5)
            End If
            ' Resolves the row's group text from the chosen customer list; customers whose list ID
            ' has no entry stay "Unallocated Group". A specific list entry in SelectedListID drops
            ' everyone else.
            If SelectedList > 0 Then
                sXGroup = "Unallocated Group   "
                If SelectedList = 1 Then XListID = DT_CustList1ID(XCustSub)
                If SelectedList = 2 Then XListID = DT_CustList2ID(XCustSub)
                If SelectedList = 3 Then XListID = DT_CustList3ID(XCustSub)
                For I = 1 To TotListSub
                    If CustomListType(I) = "C" And CustomListID(I) = XListID Then sXGroup = CustomListText(I)
                Next I
                If SelectedListID > 0 And XListID <> SelectedListID Then Okay = False
            End If
            ' With-sales and no-sales filters use the customer's invoiced total. CustomersAll
            ' re-admits rows rejected above, except those already skipped for currency. A customer
            ' unticked in the picker is always dropped.
            If CustomerSales And DT_CustTotSales(XCustSub) = 0 Then Okay = False
            If CustomerNoSales And DT_CustTotSales(XCustSub) <> 0 Then Okay = False
            If CustomersAll <> 0 Then Okay = True
            If DT_SelectedItem(XCustSub) = False Then Okay = False
            If Okay = True Then
                SortSub += 1
                sCrtAcCode = Space(6)
                ' In account mode the row's account code is checked against the account list, so
                ' only known codes reach the key; otherwise the key holds six spaces there.
                If SalesByCustomer = "A" Then
                    XAccCode = AryAccCode(CrtSub)
                    XAccUID = AryAccUID(CrtSub)
                    If XAccCode <> "" Then
                        For I = 1 To TotAcSub
                            If AcCode(I) = XAccCode Then
                                sCrtAcCode = AcCode(I)
                                sCrtAcName = AcName(I)
                                Exit For
                            End If
                        Next I
                    End If
                End If
                ' The sales key uses the customer's whole total, not the row's, so all of a
                ' customer's account rows sort together. A zero total becomes 0.01 before Roundup,
                ' and the result is zero-padded to 20 characters.
                If SortbySales = True Then
                    TotV = DT_CustTotSales(XCustSub)
                    If TotV = 0 Then TotV = 0.01
                    Roundup(TotV, 0)
                    sA = TotV
                    Do While Len(sA) < 20
                        sA = "0" & sA
                    Loop
                End If
                sX = sCrtCustName
                sXSub = LTrim(Str(CrtSub))
                SortArray(SortSub) = Space(SortLen)
                ' Name or account order puts the name after the currency code; customer-ID order
                ' puts the display ID there instead; sales order puts the 20-digit sales figure at
                ' 6 and the name at 26. Every layout ends with the row subscript at 56.
                If SortbyCustomer = True Then
                    If SortbyName = True Or SalesByCustomer = "A" Then 'Account
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, RptCustNameLen) = sCrtCustName
                        Mid(SortArray(SortSub), 5 + RptCustNameLen + 1, 20) = sCrtAcCode
                        Mid(SortArray(SortSub), 5 + RptCustNameLen + 20 + 1, 5) = sXSub
                    End If
                    If SortbyCustID = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, RptCustNameLen) = sXCustDisplayID
                        Mid(SortArray(SortSub), 5 + RptCustNameLen + 1, 20) = sCrtAcCode
                        Mid(SortArray(SortSub), 5 + RptCustNameLen + 20 + 1, 5) = sXSub
                    End If
                    If SortbySales = True Then
                        Mid(SortArray(SortSub), 1, 5) = sCrtForeignCode
                        Mid(SortArray(SortSub), 6, 20) = sA
                        Mid(SortArray(SortSub), 26, RptCustNameLen) = sCrtCustName
                        Mid(SortArray(SortSub), 5 + RptCustNameLen + 20 + 1, 5) = sXSub
                    End If
                End If
                ' Group order replaces the key with blanks, the group text at 6 to 25 and the name
                ' at 26 to 45. The print loop reads the group back from positions 6 to 25, so
                ' longer group texts are cut to 20 characters.
                If SortByGroup = True Then
                    Mid(SortArray(SortSub), 1, 5) = Space(5)
                    Mid(SortArray(SortSub), 6, 20) = sXGroup
                    Mid(SortArray(SortSub), 26, 20) = sCrtCustName
                    Mid(SortArray(SortSub), 25 + RptCustNameLen + 1, 5) = sXSub
                End If
            End If
NextCrtSub2:
        Next CrtSub
        TotSortSub = SortSub
        ' Nothing passed the filters: a message is shown and the run ends before any workbook is
        ' opened.
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selected details", MsgBoxStyle.OkCancel, "No entries found")
            Exit Sub
        End If
        ' Sales order sorts descending so the largest totals come first. Because the currency code
        ' leads the key, currency blocks are then also in descending code order.
        If SortbySales = True Then sSortOrder = "D" Else sSortOrder = "A"
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        sSortOrder = "A" ' the other reports' sorts read it too, with keys built for ascending order
        ' Output is always an Excel file; the name dialog that follows decides whether the run
        ' goes on.
        OutputFileType = "EXCEL"
        'Part 5   : Ask for Output Name
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToPrinter = 0
            PrintToFile = -1
            ExcelFile = -1
            ExcelOutputFile = True
        Else
            Exit Sub
        End If
        'Part 6   : Now begin populating the output array
        OpenExcelFile(XLAPP, XLWB, XLWS, "P")
        XLRow = 1
        ExcelFile = -1
        ShowPrtDialog = 0
        ' AllSalesTotal covers every filtered row, before any top-N cut. It uses local sales
        ' unless a specific currency was chosen, then adds freight.
        For SortSub = 1 To TotSortSub
            CrtSub = Val(Right(SortArray(SortSub), 5))
            If SelectedCurrCode = "" Then
                AllSalesTotal = AllSalesTotal + ArySales(CrtSub)
            Else
                AllSalesTotal = AllSalesTotal + AryForeignSales(CrtSub)
            End If
        Next SortSub
        AllSalesTotal = AllSalesTotal + FreightSales
        'Part : Now print out all Customer lines
        NbrCustomers = 0
        ' Writes one detail row per sort entry, in key order. Customer, group and currency totals
        ' are printed whenever the name, group or currency changes from the previous entry.
        For SortSub = 1 To TotSortSub
            CrtSub = Val(Right(SortArray(SortSub), 5))
            CrtCustSub = AryCustSub(CrtSub)
            'substituted new variable CrtCustSub
            sCrtCustName = DT_CustName(CrtCustSub)
            sCrtID = DT_CustDisplayID(CrtCustSub)
            ' The group name comes back out of the sort key, where it was placed by the group
            ' layout.
            If SortByGroup = True And SelectedList > 0 Then sGroupName = RTrim(Mid(SortArray(SortSub), 6, 20))
            ' In account mode the row's account code gives the name printed on its line. Rows
            ' without a code show "No Account allocated".
            If SalesByCustomer = "A" Then
                XAccCode = AryAccCode(CrtSub)
                If XAccCode = "" Then
                    sCrtAcName = "No Account allocated"
                Else
                    For I = 1 To TotAcSub
                        If AcCode(I) = XAccCode Then
                            sCrtAcName = AcName(I)
                            sCrtAcCode = AcCode(I)
                            Exit For
                        End If
                    Next I
                End If
            End If
            ' Non-group cut-off: basis 1 compares the running count of rows, basis 2 compares the
            ' customer's sales rank. Entries beyond the cut-off add to the remaining totals in the
            ' currency they would print in, then jump to NextSortSub.
            If TopPercent < 100 Then
                If SortByGroup = False Then
                    NbrCustPrinted = NbrCustPrinted + 1
                    Okay = True
                    If CustPCBasis = 1 And NbrCustPrinted > CutOffNbr Then
                        Okay = False
                    End If
                    If CustPCBasis = 2 And AryCustTopNbr(CrtCustSub) > CutOffNbr Then
                        Okay = False
                    End If
                    If Okay = False Then
                        If AryForeignCode(CrtSub) <> "" And Not ConvertToLocal Then
                            SalesV = AryForeignSales(CrtSub)
                            CostV = AryForeignCost(CrtSub)
                            ProfitV = AryForeignProfit(CrtSub)
                            GSTV = AryForeignGST(CrtSub)
                        Else
                            SalesV = ArySales(CrtSub)
                            CostV = AryCost(CrtSub)
                            ProfitV = AryProfit(CrtSub)
                            GSTV = AryGST(CrtSub)
                        End If
                        RestTotSales = RestTotSales + SalesV
                        RestTotCost = RestTotCost + CostV
                        RestTotProfit = RestTotProfit + ProfitV
                        RestTotUnits = RestTotUnits + AryQtySold(CrtSub)
                        RestTotGST = RestTotGST + GSTV
                        GoTo NextSortSub
                    End If
                End If
            End If
            ' Group cut-off: this runs only when groups were built for ranking. The limit is
            ' TopPercent of the group's customer count, at least 1; 50% of a group of 8 allows
            ' ranks 1 to 4.
            If SelectedList = 1 Then XListID = DT_CustList1ID(CrtCustSub)
            If SelectedList = 2 Then XListID = DT_CustList2ID(CrtCustSub)
            If SelectedList = 3 Then XListID = DT_CustList3ID(CrtCustSub)
            sGroupName = ""
            For I = 1 To TotListSub
                If CustomListID(I) = XListID Then sGroupName = CustomListText(I)
            Next I
            If sGroupName = "" Then sGroupName = "No Group Allocated"
            If sGroupName <> "" Then
                For I = 1 To TotGroupSub
                    If GroupName(I) = sGroupName Then
                        TotV = (TopPercent / 100) * GroupTotCust(I)
                        Roundup(TotV, 0)
                        CutOffNbr = TotV
                        If CutOffNbr < 1 Then CutOffNbr = 1
                        If AryCustTopNbr(CrtCustSub) > CutOffNbr Then GoTo NextSortSub
                    End If
                Next I
            End If
            ' The progress bar is set up on the first entry, with one step per sort entry.
            If SortSub = 1 And PrintToFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' A full page sets NewPage with NeedHdg 0. DoNewPage then only clears NewPage once
            ' something has been written to the file, so headings are not repeated.
            If TotLines >= RptLines Then
                NewPage = -1
                NeedHdg = 0
            End If
            If NeedHdg <> 0 Or NewPage <> 0 Then DoNewPage()
            If PrtCancelled <> 0 Then
                GoTo NextSortSub
            End If
            ' In Demo run mode output stops once more than 30 lines or rows are written, unless
            ' Lorlaro is set. The sCeasePrinting text is left after the last row.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                GoTo NextSortSub
            End If
            ' A new customer, or a new group in group mode, first closes the previous customer's
            ' account-mode subtotal. It then zeroes the customer totals and, in account mode,
            ' starts a new page if fewer than 6 lines remain.
            If sCrtCustName <> sLastCustName Or (SortByGroup = True And sGroupName <> sPrevGroupName) Then
                If sLastCustName <> "" And SalesByCustomer = "A" Then
                    TotSales = CustTotSales
                    TotCost = CustTotCost
                    TotProfit = CustTotProfit
                    TotUnits = CustTotUnits
                    TotGST = CustTotGST
                    PrintTotals()
                End If
                CustTotSales = 0
                CustTotCost = 0
                CustTotProfit = 0
                CustTotUnits = 0
                CustTotGST = 0
                CustTotOnHand = 0
                CustTotSOHValue = 0
                If SalesByCustomer = "A" Then 'Account
                    If TotLines >= (RptLines - 6) Then 'was 4
                        NewPage = -1
                        NeedHdg = 0
                    End If
                    If NeedHdg <> 0 Or NewPage <> 0 Then DoNewPage()
                End If
            End If
            ' With foreign currencies in play and no conversion, each currency block gets a
            ' heading row. A change of currency first prints the previous block's totals as an
            ' "FC" row, so the foreign totals always cover one block.
            If CurrencyCodeFound(1) <> "" And Not ConvertToLocal Then
                If AryForeignCode(CrtSub) = "" Then
                    sCrtForeignCode = "LOCAL"
                    sCurrencyText = "Local Currency"
                Else
                    sCrtForeignCode = AryForeignCode(CrtSub)
                    For J = 1 To TotCurrencySub
                        If CurrencyCode(J) = sCrtForeignCode Then
                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                            Exit For
                        End If
                    Next J
                End If
                If sCrtForeignCode <> sLastCurrencyCode Then
                    If sLastCurrencyCode <> "" Then
                        TotSales = ForeignTotSales
                        TotCost = ForeignTotCost
                        TotProfit = ForeignTotProfit
                        TotUnits = ForeignTotUnits
                        TotGST = ForeignTotGST
                        sTotalType = "FC"
                        Underline = -1
                        PrintTotals()
                    End If
                    ' The currency heading is bold in column A and coloured dark blue. The next
                    ' row's bold is cleared so the detail lines are plain.
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                    XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                    XLWS.Cells(XLRow, "A").Value = sCurrencyText
                    XLRow += 1
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    ForeignTotSales = 0
                    ForeignTotCost = 0
                    ForeignTotProfit = 0
                    ForeignTotUnits = 0
                    ForeignTotGST = 0
                End If
                sLastCurrencyCode = sCrtForeignCode
                sLastCurrencyText = sCurrencyText
            End If
            ' A new group prints the previous group's totals, underlined only when detail rows are
            ' shown, and resets the group totals. It starts a new page when fewer than 12 lines
            ' remain or when NewPageFlag asks for each group on its own page after the first
            ' output.
            If SortByGroup = True Then
                If sGroupName <> sPrevGroupName Then
                    If sPrevGroupName <> "" Then
                        TotSales = GroupTotSales
                        TotCost = GroupTotCost
                        TotProfit = GroupTotProfit
                        TotUnits = GroupTotUnits
                        TotGST = GroupTotGST
                        If GroupTotalsOnly <> 0 Then
                            Underline = 0
                        Else
                            Underline = -1
                        End If
                        PrintTotals()
                    End If
                    GroupTotSales = 0
                    GroupTotCost = 0
                    GroupTotProfit = 0
                    GroupTotUnits = 0
                    GroupTotGST = 0
                    GroupTotOnHand = 0
                    GroupTotSOHValue = 0
                    If TotLines >= RptLines - 12 Then
                        NewPage = -1
                        NeedHdg = 0
                    End If
                    If NewPageFlag And SomethingPrinted Then
                        NewPage = -1
                        NeedHdg = -1
                        PageNbr = 0
                    End If
                    If NeedHdg <> 0 Or NewPage <> 0 Then DoNewPage()
                    ' In group-totals-only mode the name is written without moving to the next
                    ' row, and detail rows are not written in that mode.
                    If Not GroupTotalsOnly Then
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
                        XLWS.Cells(XLRow, CustNameCol).Value = sGroupName
                        XLRow += 1
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                    Else
                        XLWS.Cells(XLRow, CustNameCol).Value = sGroupName
                    End If
                End If
                sPrevGroupName = sGroupName
            End If
            ' The customer name is written for every entry when SalesByCustomer is blank, and only
            ' on a change otherwise. In group mode it is indented by four spaces; in account mode
            ' the next row is taken so the account lines sit beneath the name.
            If SalesByCustomer = "" Or sCrtCustName <> sLastCustName Then
                If SortByGroup = True Then
                    sCrtID = Space(4) & sCrtID
                    sCrtCustName = Space(4) & sCrtCustName
                End If
                If Not GroupTotalsOnly Then
                    If SortbyCustID = True Then
                        If sCrtID <> "" Then
                            XLWS.Cells(XLRow, CustNameCol).Value = sCrtID & Space(5) & sCrtCustName
                        Else
                            XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                        End If
                    Else
                        XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                    End If
                    sLastCustName = sCrtCustName
                    If SalesByCustomer = "A" Then
                        XLRow += 1
                        TotLines += 1
                    End If
                End If
            End If
            'Part J: Print Detail Line
            If AryForeignCode(CrtSub) = "" Or ConvertToLocal Then
                SalesV = ArySales(CrtSub)
                CostV = AryCost(CrtSub)
                ProfitV = AryProfit(CrtSub)
                GSTV = AryGST(CrtSub)
            End If
            If AryForeignCode(CrtSub) <> "" And Not ConvertToLocal Then
                SalesV = AryForeignSales(CrtSub)
                CostV = AryForeignCost(CrtSub)
                ProfitV = AryForeignProfit(CrtSub)
                GSTV = AryForeignGST(CrtSub)
            End If
            FmtStr = SalesV
            ' PrepareFigs formats each figure into FmtStr; FmtLen falls back to NbrWdth whenever a
            ' previous call left it at 0.
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sSale = FmtStr
            FmtStr = CostV
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            If Math.Abs(TotCost) < 1000 Then FmtStr = FmtStr & "  "
            sCost = FmtStr
            FmtStr = ProfitV
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sProfit = FmtStr
            FmtStr = GSTV
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtGST = FmtStr
            ' Percentage of all sales, given only for positive sales when the base is positive.
            ' Sales of 2500 against an AllSalesTotal of 10000 give 25 %.
            If IncludePCentCol <> 0 Then
                If SalesV > 0 And AllSalesTotal > 0 Then
                    TotV = (SalesV / AllSalesTotal) * 100
                    Roundup(TotV, 0)
                    FmtStr = TotV
                    FmtLen = 10
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sPercent = FmtStr & " %"
                Else
                    sPercent = ""
                End If
            End If
            TotV = 0
            ' Margin % is profit over sales when CalculatePCSales is set, otherwise profit over
            ' cost. Profit 300 on sales of 1200 and cost of 900 gives 25 on sales or about 33.33
            ' on cost.
            If CalculatePCSales <> 0 Then
                If ProfitV <> 0 And SalesV <> 0 Then TotV = ProfitV / SalesV
            Else
                If ProfitV <> 0 And CostV <> 0 Then TotV = ProfitV / CostV
            End If
            TotPercent = TotV * 100
            FmtStr = TotPercent
            PreparePercent(FmtStr)
            sMarginPercent = FmtStr
            FmtStr = LTrim(Str(AryQtySold(CrtSub)))
            ' A DecimalsForQty of 0 passes True as the decimals setting; any other value is passed
            ' on as it is.
            If DecimalsForQty = 0 Then
                FmtDecimals = True
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 6
            If FmtLen = 0 Then FmtLen = NbrWdth
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sQty = FmtStr
            ' Sales always go in column B (CustNameColNbr + 1). In the item layout a zero-sales
            ' customer listed by the no-sales or all options gets its phone number in column 7.
            If Not GroupTotalsOnly Then
                If SalesByCustomer = "A" Then 'Account
                    XLWS.Cells(XLRow, CustNameCol).Value = Space(5) & sCrtAcCode & "  " & sCrtAcName
                End If
                XLWS.Cells(XLRow, CustNameColNbr + 1).Value = sSale
                If IncludeOnlySales <> 0 Then XLWS.Cells(XLRow, GSTCol).Value = sCrtGST
                If IncludePCentCol <> 0 Then XLWS.Cells(XLRow, PercentCol).Value = sPercent
                If ItemsDetected And IncludeOnlySales = 0 Then
                    XLWS.Cells(XLRow, CostCol).Value = sCost
                    XLWS.Cells(XLRow, MarginCol).Value = sProfit
                    XLWS.Cells(XLRow, PercentCol).Value = sMarginPercent
                    XLWS.Cells(XLRow, UnitsCol).Value = sQty
                    If SalesV = 0 And (CustomerNoSales Or CustomersAll) Then XLWS.Cells(XLRow, CustNameColNbr + 6).Value = DT_CustPhone1(CrtCustSub)
                End If
                XLRow += 1
            End If
            ' Every printed row feeds the customer, group, currency and top totals at once. Each
            ' set is printed and reset at its own break.
            CustTotSales += SalesV
            CustTotCost += CostV
            CustTotProfit += ProfitV
            CustTotUnits += AryQtySold(CrtSub)
            CustTotGST += GSTV
            GroupTotSales += SalesV
            GroupTotCost += CostV
            GroupTotProfit += ProfitV
            GroupTotUnits += AryQtySold(CrtSub)
            GroupTotGST += GSTV
            ForeignTotSales += SalesV
            ForeignTotCost += CostV
            ForeignTotProfit += ProfitV
            ForeignTotUnits += AryQtySold(CrtSub)
            ForeignTotGST += GSTV
            TopTotSales += SalesV
            TopTotCost += CostV
            TopTotProfit += ProfitV
            TopTotUnits += AryQtySold(CrtSub)
            TopTotGST += GSTV
            SomethingPrinted = True
            TotLines += 1
            'Part K: Print Grand Total Line
NextSortSub:
            ' Reached both after a printed row and by every GoTo NextSortSub, so entries sent to
            ' the remaining totals or skipped still add to the grand totals.
            GrTotSales += SalesV
            GrTotCost += CostV
            GrTotProfit += ProfitV
            GrTotUnits += AryQtySold(CrtSub)
            GrTotGST += GSTV
            If PrintToFile <> 0 Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If
            ' Tracks the last written row; the chart range ends there.
            sLastRow = XLRow - 1
        Next SortSub
        ' Closing totals come in a fixed order: the last customer subtotal, the last group, then
        ' Top, Remaining and Freight when detail rows are shown, then the currency or grand total.
        If Not PrtCancelled Then
            If SomethingPrinted <> 0 Then
                If sLastCustName <> "" And SalesByCustomer = "A" Then
                    TotSales = CustTotSales
                    TotCost = CustTotCost
                    TotProfit = CustTotProfit
                    TotUnits = CustTotUnits
                    TotGST = CustTotGST
                    Underline = -1
                    PrintTotals()
                End If
                If SortByGroup = True And sPrevGroupName <> "" Then
                    TotSales = GroupTotSales
                    TotCost = GroupTotCost
                    TotProfit = GroupTotProfit
                    TotUnits = GroupTotUnits
                    TotGST = GroupTotGST
                    If GroupTotalsOnly <> 0 Then
                        Underline = 0
                    Else
                        Underline = -1
                    End If
                    PrintTotals()
                End If
                ' In group mode with a page per group, the overall totals block is left out.
                If SortByGroup = False Or NewPageFlag = 0 Then
                    If Not GroupTotalsOnly Then
                        If TopPercent < 100 Then
                            sTotalType = "TOP"
                            TotSales = TopTotSales
                            TotCost = TopTotCost
                            TotProfit = TopTotProfit
                            TotUnits = TopTotUnits
                            TotGST = TopTotGST
                            Underline = -1
                            PrintTotals()
                        End If
                        If RestTotSales > 0 Then
                            sTotalType = "REST"
                            TotSales = RestTotSales
                            TotCost = RestTotCost
                            TotProfit = RestTotProfit
                            TotUnits = RestTotUnits
                            TotGST = RestTotGST
                            Underline = -1
                            PrintTotals()
                        End If
                        ' Freight is printed as its own row and only then added to the grand sales
                        ' figure.
                        If IncludeFreight <> 0 Then
                            sTotalType = "FREIGHT"
                            TotSales = FreightSales
                            TotGST = 0
                            Underline = -1
                            PrintTotals()
                            GrTotSales = GrTotSales + FreightSales
                        End If
                    End If
                    ' With unconverted foreign currencies, the final row is the last currency
                    ' block's total and no grand total is printed.
                    If CurrencyCodeFound(1) <> "" And Not ConvertToLocal Then
                        TotSales = ForeignTotSales
                        TotCost = ForeignTotCost
                        TotProfit = ForeignTotProfit
                        TotUnits = ForeignTotUnits
                        TotGST = ForeignTotGST
                        sTotalType = "FC"
                        Underline = -1
                        PrintTotals()
                    Else
                        TotSales = GrTotSales
                        TotCost = GrTotCost
                        TotProfit = GrTotProfit
                        TotUnits = GrTotUnits
                        TotGST = GrTotGST
                        sTotalType = "GT"
                        Underline = -1
                        PrintTotals()
                    End If
                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
            ' The chart is built after all rows and totals, so sLastRow and sFirstRow are final.
            If MakeChart <> 0 Then MakeCustSalesChart()
        End If
        MainWrapup()
    End Sub
    ''' <summary>
    ''' Writes one totals row from TotSales, TotCost, TotProfit, TotGST and TotUnits, labelled by
    ''' sTotalType and optionally underlined above. At the end it clears sTotalType, Underline and
    ''' the Tot* inputs except TotGST, so every caller sets them again before the next call.
    ''' </summary>
    Private Sub PrintTotals()
        'General Routine
        FmtStr = TotSales
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        AddDollar(FmtStr)
        sGrSales = FmtStr
        FmtStr = TotCost
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        AddDollar(FmtStr)
        sGrCost = FmtStr
        FmtStr = TotProfit
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        AddDollar(FmtStr)
        sGrProfit = FmtStr
        FmtStr = TotGST
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        AddDollar(FmtStr)
        sGrGST = FmtStr
        ' The margin ratio follows the same sales or cost basis as the detail rows, but here it
        ' passes through Roundit with 2 before being scaled to a percent.
        TotV = 0
        If CalculatePCSales <> 0 Then
            If TotProfit <> 0 And TotSales <> 0 Then TotV = TotProfit / TotSales
        Else
            If TotProfit <> 0 And TotCost <> 0 Then TotV = TotProfit / TotCost
        End If
        Roundit(TotV, 2)
        TotPercent = TotV * 100
        FmtStr = TotPercent
        PreparePercent(FmtStr)
        sGrPercent = FmtStr
        FmtStr = TotUnits
        If DecimalsForQty = 0 Then
            FmtDecimals = True
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sGrUnits = FmtStr
        ' Labelled totals rows start one row below the current position.
        If sTotalType <> "" Then XLRow += 1
        If sTotalType = "GT" Then
            NeedRGB = True
        End If
        ' sLastCol decides how far right the underline and the grand-total shading reach.
        sLastCol = SalesCol
        If IncludeOnlySales <> 0 Then sLastCol = SalesCol
        If IncludePCentCol <> 0 Then sLastCol = PercentCol
        If ItemsDetected And IncludeOnlySales = 0 Then sLastCol = sRightCol
        ' The underline goes under the row above, the last row written, across the value columns.
        If Underline <> 0 Then
            XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
        ' The freight total writes its label, then moves down one row and writes the freight
        ' account code and name on the row that receives the figures.
        If sTotalType = "FREIGHT" Then
            XLWS.Cells(XLRow, CustNameCol).Value = "Total Freight Sales"
            XLRow += 1
            XLWS.Cells(XLRow, CustNameCol).Value = Space(5) & sFreightAcCode & "  " & sFreightAcName
        End If
        If sTotalType = "GT" Then XLWS.Cells(XLRow, CustNameCol).Value = "Total Customer Sales"
        If sTotalType = "REST" Then XLWS.Cells(XLRow, CustNameCol).Value = "Remaining Customer Sales"
        ' With basis 1 the label reads like "Top 10 Customers Sales"; with basis 2 it reads like
        ' "Top 20% Sales".
        If sTotalType = "TOP" Then
            If CustPCBasis = 1 Then
                sX = " Customers"
            Else
                sX = "%"
            End If
            XLWS.Cells(XLRow, CustNameCol).Value = "Top " & TopPercent & sX & " Sales"
        End If
        XLWS.Cells(XLRow, SalesCol).Value = sGrSales
        If IncludeOnlySales <> 0 Then XLWS.Cells(XLRow, GSTCol).Value = sGrGST
        If ItemsDetected And IncludeOnlySales = 0 Then
            XLWS.Cells(XLRow, CostCol).Value = sGrCost
            XLWS.Cells(XLRow, MarginCol).Value = sGrProfit
            XLWS.Cells(XLRow, PercentCol).Value = sGrPercent
            XLWS.Cells(XLRow, UnitsCol).Value = sGrUnits
        End If
        XLRow += 1
        ' Grand and currency totals get a double bottom border and a fill colour, followed by an
        ' extra blank row.
        If sTotalType = "GT" Or sTotalType = "FC" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, sLastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLRow += 1
        End If
        'Part : Print out total for items included in group
        If sTotalType = "GT" Then
            GapNeeded = -1
            If IncludeItemOnly = True Then
                sX = "Figures are for Item sales only "
                XLRow += 1
                XLWS.Cells(XLRow, CustNameCol).Value = sX
                XLRow += 1
                GapNeeded = 0
            End If
            If ClosedSalesOnlyITS = True Then
                If GapNeeded <> 0 Then XLRow += 1
                sX = "Figures include closed sales only "
                XLWS.Cells(XLRow, CustNameCol).Value = sX
                XLRow += 1
                GapNeeded = 0
            End If
            ' The share sentence divides the top total by AllSalesTotal; 6000 of 10000 gives 0.6,
            ' and so "The top 10 Customers provided 60% of total sales".
            If TopPercent < 100 Then
                FmtStr = AllSalesTotal
                If FmtLen = 0 Then FmtLen = NbrWdth
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                AddDollar(FmtStr)
                sAllSales = FmtStr
                TotV = TopTotSales / AllSalesTotal
                Roundit(TotV, 2)
                TotV = TotV * 100
                If CustPCBasis = 1 Then
                    sX = " Customers provided "
                Else
                    sX = "% of Customers provided "
                End If
                sX = "The top " & TopPercent & sX & TotV & "% of total sales"
                If GapNeeded <> 0 Then XLRow += 1
                XLWS.Cells(XLRow, CustNameCol).Value = sX
                XLWS.Cells(XLRow, SalesCol).Value = sAllSales
            End If
        End If
        sTotalType = ""
        TotSales = 0
        TotCost = 0
        TotProfit = 0
        TotUnits = 0
        Underline = 0
    End Sub
    ''' <summary>
    ''' Starts a page or the first heading. Once something has been written to a file, a call with
    ''' NeedHdg 0 only clears NewPage; with NewPageFlag set, a horizontal page break is added at the
    ''' current row. Otherwise it calls ReportHeading and then writes the column headings, unless
    ''' HopOutOfNewPage asks to skip them once.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Sales by Customer"
        If PrintToFile <> 0 Then
            MergeCols = "BD" 'offsets are added
            If SomethingPrinted <> 0 Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    Exit Sub
                Else
                    If NewPageFlag <> 0 Then
                        XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                        NeedHdg = -1
                        PageNbr = 0
                    End If
                End If
            End If
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled = 0 Then
            If HopOutOfNewPage <> 0 Then
                HopOutOfNewPage = 0
            Else
                Printer.FontSize = BodyFont
                Printer.FontBold = True
                ' Only before the first detail row: page breaks are reset and the sheet is set to
                ' fit one page wide, with a vertical break at row 52, column 14.
                If SomethingPrinted <> True Then
                    If ExcelFile <> 0 Then
                        XLCol = 1
                        XLWS.ResetAllPageBreaks()
                        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
                        XLWS.PageSetup.FitToPagesTall = False
                        XLWS.PageSetup.FitToPagesWide = 1
                        XLWS.PageSetup.Zoom = False
                    End If
                End If
                ' Column headings follow the layout chosen in ITSCSReportModule, so the column
                ' letters must already be set before the first call.
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
                XLWS.Cells(XLRow, SalesCol).Value = "Sales"

                If IncludeOnlySales <> 0 Then XLWS.Cells(XLRow, GSTCol).Value = "GST"
                If IncludePCentCol <> 0 Then XLWS.Cells(XLRow, PercentCol).Value = "Percentage"
                If ItemsDetected And IncludeOnlySales = 0 Then
                    XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales"
                    XLWS.Cells(XLRow, MarginCol).Value = "Margin $"
                    XLWS.Cells(XLRow, PercentCol).Value = "Margin %"
                    XLWS.Cells(XLRow, UnitsCol).Value = "Units"
                End If
                If CustomerNoSales Or CustomersAll Then XLWS.Cells(XLRow, PhoneCol).Value = "Phone"
                ' Column A is widened for names, the money columns are set to 15, the percent and
                ' units columns to 11, and the heading row is right-aligned.
                XLWS.Columns("A:A").ColumnWidth = 25
                XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, MarginCol)).ColumnWidth = 15
                XLWS.Range(XLWS.Cells(XLRow, PercentCol), XLWS.Cells(XLRow, UnitsCol)).ColumnWidth = 11
                XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
                XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "##,###,###,##0.00"
                ' The percent column's format is applied to the whole column, so detail and total
                ' rows pick it up.
                XLWS.Columns(PercentCol & ":" & PercentCol).NumberFormat = PercentFormat
                XLRow += 1
            End If
        End If
        ' Records the column-heading row the first time only; the chart's data range starts there.
        If sFirstRow = "" Then sFirstRow = XLRow - 1
        sX = "A" & XLRow
        ' Selecting column A of the row below the headings before freezing panes keeps the heading
        ' rows fixed while scrolling.
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub
    ''' <summary>
    ''' Underlines the row above across Sales to sRightCol and, when NeedRGB is set, fills the
    ''' current row with the report colour and clears the flag. Underline is cleared either way.
    ''' </summary>
    Private Sub DrawExcelLine() 'Introduced 3.17
        XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        If NeedRGB = True Then
            XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            NeedRGB = False
        End If
        Underline = 0
    End Sub
    ''' <summary>
    ''' Grows every row-parallel array, SortArray and the DataTransfer foreign arrays together by
    ''' 100 slots, keeping their contents so row subscripts stay aligned. AryCustTopNbr is not grown
    ''' here because it is indexed by customer, not by row.
    ''' </summary>
    Private Sub ITSCS_IncreaseArrays()
        MaxArySub = MaxArySub + 100
        ReDim Preserve AryCustSub(MaxArySub)
        ReDim Preserve AryCustomerName(MaxArySub)
        ReDim Preserve AryCustomerIdent(MaxArySub)
        ReDim Preserve AryAccCode(MaxArySub)
        ReDim Preserve AryAccUID(MaxArySub)
        ReDim Preserve AryItemCode(MaxArySub)
        ReDim Preserve AryItemName(MaxArySub)
        ReDim Preserve AryItemSupplierID(MaxArySub)
        ReDim Preserve AryInvNo(MaxArySub)
        ReDim Preserve AryDate(MaxArySub)
        ReDim Preserve ArySPerson(MaxArySub)
        ReDim Preserve ArySales(MaxArySub)
        ReDim Preserve AryCost(MaxArySub)
        ReDim Preserve AryProfit(MaxArySub)
        ReDim Preserve AryQtySold(MaxArySub)
        ReDim Preserve AryGST(MaxArySub)
        ReDim Preserve AryInvType(MaxArySub)
        ReDim Preserve AryTBItemSub(MaxArySub)
        ReDim Preserve AryFreight(MaxArySub)
        ReDim Preserve SortArray(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignCode(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignSales(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignCost(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignProfit(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignQTY(MaxArySub)
        ReDim Preserve DataTransfer.AryForeignGST(MaxArySub)
    End Sub
    ''' <summary>
    ''' Moves a customer ranked beyond CutOffNbr to the "ZZRemaining Customers" name. For that name
    ''' it looks up the account code and adds TotSales to the ZZ slot for that code, creating a new
    ''' slot, and growing the arrays by 10 when full, on first sight of a code.
    ''' </summary>
    Private Sub StoringCode() 'just a tame place to leave some stuff
        If TopPercent < 100 Then
            If AryCustTopNbr(XCustSub) > CutOffNbr Then
                sCrtCustName = "ZZRemaining Customers"
                sXCustDisplayID = "ZZ"
            End If
        End If
        If sCrtCustName = "ZZRemaining Customers" Then
            ZZRemainAcCode(ZZMaxSub) = ""
            For I = 1 To TotAcSub
                If AcCode(I) = XAccCode Then
                    sCrtAcCode = AcCode(I)
                    Exit For
                End If
            Next I
            CrtSub = 0
            For I = 1 To ZZTotSub
                If ZZRemainAcCode(I) = sCrtAcCode Then
                    CrtSub = I
                    Exit For
                End If
            Next I
            If CrtSub = 0 Then
                ZZTotSub += 1
                If ZZTotSub > ZZMaxSub Then
                    ZZMaxSub += 10
                    ReDim Preserve ZZRemainAcCode(ZZMaxSub)
                    ReDim Preserve ZZRemainAmount(ZZMaxSub)
                End If
                ZZRemainAcCode(ZZTotSub) = sCrtAcCode
                CrtSub = ZZTotSub
            End If
            ZZRemainAmount(CrtSub) = ZZRemainAmount(CrtSub) + TotSales
        End If

    End Sub
    ''' <summary>
    ''' Adds a sheet before the first one, writes only the report heading on it through DoNewPage
    ''' with HopOutOfNewPage set, and renames the sheets. It then charts the data sheet from
    ''' sFirstCol/sFirstRow to sLastCol/sLastRow, where sLastCol is whatever PrintTotals last set.
    ''' Any failure shows a message instead of stopping the run.
    ''' </summary>
    Private Sub MakeCustSalesChart()
        Try
            XLWB.Sheets.Add(XLWB.Sheets(1))
            ' The new sheet is looked up by the name "Sheet2" and the data sheet by "Sheet1", so
            ' both names must be the workbook's defaults at this point.
            Dim NewWorkSheet = XLWB.Sheets("Sheet2")
            XLWS = XLWB.Sheets("Sheet2")
            XLWS.Activate()
            HopOutOfNewPage = -1
            PageNbr = 0
            NeedHdg = -1
            XLRow = 1
            SomethingPrinted = 0
            DoNewPage()
            XLWB.Sheets("Sheet1").Name = "Data Sheet"
            XLWB.Sheets("Sheet2").Name = "Chart Sheet"
            'Now make the chart
            ChartNbr = 0

            NHeight = 300
            NLeft = 30
            NTop = 150
            FirstRow = Val(sFirstRow)
            LastRow = Val(sLastRow)
            sRange = sFirstCol & sFirstRow & ":" & sLastCol & sLastRow
            BarChart = XLWB.Charts.Add()
            With BarChart
                .SetSourceData(XLWB.Worksheets("Data Sheet").Range(sRange))
                ' Clustered bars are the default; COLUMN, LINE and PIE replace that type.
                .ChartType = Excel.XlChartType.xlBarClustered
                If ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLine
                If ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie
                .HasTitle = True
                sX = "Customer Sales" & vbCrLf
                sX = sX & ReportDate
                .ChartTitle.Text = sX
                .ChartTitle.Font.Size = 12
                .ChartTitle.Font.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.BlueViolet)
                .HasLegend = True
                .Legend.Font.ColorIndex = 5
                .Legend.Font.Size = 12
                .PlotBy = Excel.XlRowCol.xlColumns
                With .SeriesCollection(1)
                    .Name = "Sales"
                    .HasDataLabels = True
                    With .DataLabels
                    End With
                End With
                ' The chart is moved onto the first worksheet, which after the earlier Add is the
                ' chart sheet.
                sX = XLWB.Worksheets(1).Name
                .Location(Excel.XlChartLocation.xlLocationAsObject, sX)
            End With

            ChartNbr = ChartNbr + 1

            With NewWorkSheet.ChartObjects("Chart " & ChartNbr).Chart
                ' Chart width grows with the number of sorted entries: 10 entries give 100 + 50 ×
                ' 10 = 600.
                .Parent.Width = 100 + (50 * TotSortSub)
                .Parent.Height = NHeight
                .Parent.Left = NLeft
                .parent.top = NTop
            End With
        Catch ex As Exception
            N = MsgBox("We have a problem finalising the chart", MsgBoxStyle.OkCancel)
        End Try
    End Sub
End Module
