Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer
Imports LordaRen.ODBCRoutines
Imports LordaRen.ExcelStuff

''' <summary>
''' Builds the "Sales by Item (With Last Year)" worksheet. Sales invoices are read from the API and
''' totalled per item, or per customer and item pair, into parallel arrays that share one index. The
''' rows are then sorted through text keys and written to Excel, with group, customer and grand
''' totals. Int16 flags in this module use -1 for true and 0 for false and are tested directly with
''' If.
''' </summary>
Module ReportITMWLY

    Private ItemGroup() As String
    Private AryItemUID() As String
    Private AryCustUID() As String
    Private AryPdThisYrVal() As Decimal
    Private AryPdLastYrVal() As Decimal
    Private AryYtdThisYrVal() As Decimal
    Private AryYtdThisYrCos() As Decimal
    Private AryYtdLastYrVal() As Decimal
    Private AryYtdLastYrCos() As Decimal
    Private AryPdThisYrQty() As Decimal
    Private AryPdLastYrQty() As Decimal
    Private AryYtdThisYrQty() As Decimal
    Private AryYtdLastYrQty() As Decimal
    Private AryMthQty(,) As Decimal             'Array dimensioned for months ... Jan to the left here, so all are shown Jan to Dec
    Private AryMthVal(,) As Decimal             'Array dimensioned for months ... Jan to the left here, so all are shown Jan to Dec
    Private AryMthCOS(,) As Decimal             'Array dimensioned for months ... Jan to the left here, so all are shown Jan to Dec
    Private AryTotalQty() As Decimal
    Private AryTotalVal() As Decimal
    Private AryTotalCOS() As Decimal
    Private AryMthSOHQty(,) As Decimal          'Array dimensioned for months ... Jan to the left here, so all are shown Jan to Dec
    Private AryMthSOHVal(,) As Decimal          'Array dimensioned for months ... Jan to the left here, so all are shown Jan to Dec
    Private AryTurnTot() As Decimal
    Private AryMargin() As Decimal
    Private AryMarkup() As Decimal
    Private AryFound() As Int16
    Private ColumnVal() As Decimal
    Private GPColumnVal() As Decimal
    Private GTColumnVal() As Decimal
    Private StockTurnMonth() As Decimal 'Added v2.4 for Stock Turn Per Month and Group

    Private ColTab(20) As Int16 'Dynamic use of Integer Columns
    Private ColCol(20) As String 'Dynamic use of String Column Letters

    Private ShowBothVal() As Decimal 'Added v2.4
    Private ShowBothStr() As String  'Added v2.4
    Private ShowBothCustVal() As Decimal 'Added v2.4
    Private ShowBothGPVal() As Decimal 'Added v2.4
    Private ShowBothGTVal() As Decimal 'Added v2.4
    Private CrtItemTotalQty As Decimal
    Private CrtItemTotalVal As Decimal
    Private CrtItemTotalCOS As Decimal
    Private CrtItemSOHQty As Decimal
    Private CrtItemSOHVal As Decimal
    Private CrtItemTurnTot As Decimal
    Private CrtItemMargin As Decimal
    Private CrtItemMarkup As Decimal
    Private CrtItemCostVal As Decimal   'Added v2.4 to hold running cost value
    Private CustAmount As Decimal
    Private CustBalance As Decimal
    Private CustLines As Int16
    Private CustPdTy As Decimal
    Private CustPdLy As Decimal
    Private CustYtdTy As Decimal
    Private CustYtdLy As Decimal
    Private DetailSub As Int16
    Private GPPdTy As Decimal
    Private GPPdLy As Decimal
    Private GPYtdTy As Decimal
    Private GPYtdLy As Decimal
    Private GTPdTy As Decimal
    Private GTPdLy As Decimal
    Private GTYtdTy As Decimal
    Private GTYtdLy As Decimal
    Private GPItemTotalQty As Decimal
    Private GPItemTotalVal As Decimal
    Private GPItemTotalCOS As Decimal
    Private GPItemSOHQty As Decimal
    Private GPItemSOHVal As Decimal
    Private GPItemTurnTot As Decimal
    Private GPItemMargin As Decimal
    Private GPItemMarkup As Decimal
    Private GTItemTotalQty As Decimal
    Private GTItemTotalVal As Decimal
    Private GTItemTotalCOS As Decimal
    Private GTItemSOHQty As Decimal
    Private GTItemSOHVal As Decimal
    Private GTItemTurnTot As Decimal
    Private GTItemMargin As Decimal
    Private GTItemMarkup As Decimal
    Private ItemQtyAmount As Decimal
    Private ItemQtyTotal As Decimal
    Private LastColLtr As String
    Private LastColNbr As String
    Private LastY As Int16
    Private Nx As Int16
    Private PrintCustomer As Int16
    Private PrintDollars As Int16
    Private OptionBracketNegatives As Short
    Private PrintTheLine As Int16
    Private COSV As Decimal  'Added v2.4
    Private ValueV As Decimal
    Private WithTotals As Int16
    Private PdTyVal As Decimal
    Private PdLyVal As Decimal
    Private YtdTyVal As Decimal
    Private YtdLyVal As Decimal
    Private ShowBoth As Int16
    Private ShowUnits As Int16
    Private ShowValue As Int16
    Private ShowSub As Int16
    Private Spx As Int16
    Private UseUnits As Int16
    Private Val1 As Decimal
    Private Val2 As Decimal
    Private iAdjust As Int16
    Private iFM As Int16
    Private iFY As Int16
    Private iFYNbr As Int16
    Private iMthNbr As Int16
    Private iPDNbr As Int16
    Private iStartFM As Int16
    Private iStartFY As Int16
    Private sThisYrFromDate As String 'Current Year Start Date for the selected To date - To 1 January
    Private sThisYrToDate As String   'Current Year To Date for the selected To date - To 31 December
    Private sLastYrFromDate As String   'Last Year's Start Date for this year
    Private sLastYrToDate As String     'Last Year's End Date for this year
    Private sLastYrStartFinYear As String
    Private sODBCLastYrFromYMD As String

    Private sAdjustStr As String
    Private sCrtGroup As String
    Private sCrtPdTy As String
    Private sCrtPdLy As String
    Private sCrtYtdTy As String
    Private sCrtYtdLy As String
    Private sCrtPdVar As String
    Private sCrtPdPC As String
    Private sCrtYtdVar As String
    Private sCrtYtdPC As String
    Private sCrtTotCode As String
    Private sCrtTotName As String
    Private sCrtYM As String
    Private sTotAmt As String
    Private sTotBal As String
    Private sXLOrientation As String
    Private sXSelectGrp As String 'Holds Selected Group details
    Private sXShowGrp As String 'Holds Show Group details
    Private sXSortGrp As String 'Holds Sort by Group details

    Private TyQtyCol As String 'Added v2.4 ... These columns could be variable ... TyQtyCol=This Year Quantity, etc
    Private TyValCol As String
    Private TyMgnCol As String
    Private TyGapCol As String 'Gap between This Year and Last Year
    Private LyQtyCol As String
    Private LyValCol As String
    Private LyMgnCol As String
    Private VarQtyCol As String
    Private VarValCol As String
    Private VarMgnCol As String
    Private PdTyCol As String
    Private PdLyCol As String
    Private PdVarCol As String
    Private PdPcCol As String
    Private PdGapCol As String
    Private YtdTyCol As String
    Private YtdLyCol As String
    Private YtdVarCol As String
    Private YtdPcCol As String

    Private LeftCol As String     'Added v2.4 Column letters used in excel to do a double line above the totals

    ''' <summary>
    ''' Runs the whole report: prompts for dates and options, reads items, customers and invoices,
    ''' lets the user pick rows, then sorts and writes them. RptNo is compared with "ITMWLY" as
    ''' text.
    ''' </summary>
    Public Sub ITMWLYReportModule(ByRef RptNo)

        Dim Ux As Int16
        Dim Year1 As String
        Dim Year2 As String

        ' Starting sizes only. The per-row arrays are sized again once the item count is known.
        MaxInvceSub = 0
        ReDim SortArray(MaxInvceSub)
        MaxArySub = 0
        ReDim AryItemUID(MaxArySub)                                  'Holds Item UIDs
        ReDim AryCustUID(MaxArySub)                                  'Holds Customer UIDs
        ReDim AryPdThisYrVal(MaxArySub)                              'Holds Item Value This Year for Period
        ReDim AryPdLastYrVal(MaxArySub)                              'Holds Item Value Last Year for Period
        ReDim AryYtdThisYrVal(MaxArySub)                             'Holds Item Value This Year to Date
        ReDim AryYtdThisYrCos(MaxArySub)                             'Holds Item Cost Value This Year to Date
        ReDim AryYtdLastYrVal(MaxArySub)                             'Holds Item Value Last Year to Date
        ReDim AryYtdLastYrCos(MaxArySub)                             'Holds Item Cost Value Last Year to Date
        ReDim AryPdThisYrQty(MaxArySub)                              'Holds Item Qty This Year for Period
        ReDim AryPdLastYrQty(MaxArySub)                              'Holds Item Qty Last Year for Period
        ReDim AryYtdThisYrQty(MaxArySub)                             'Holds Item Qty This Year to Date
        ReDim AryYtdLastYrQty(MaxArySub)                             'Holds Item Qty Last Year to Date
        ReDim AryMthQty(12, MaxArySub)                               'Holds Item Qty for Each Month Jan .. Dec
        ReDim AryMthVal(12, MaxArySub)                               'Holds Item Val for Each Month Jan .. Dec
        ReDim AryMthCOS(12, MaxArySub)                               'Holds Item Cost for Each Month Jan .. Dec
        ReDim AryTotalQty(MaxArySub)                                 'Holds Item Total qty for Each Month Jan .. Dec
        ReDim AryTotalVal(MaxArySub)                                 'Holds Item Total val for Each Month Jan .. Dec
        ReDim AryTotalCOS(MaxArySub)                                 'Holds Item Total cost for Each Month Jan .. Dec
        ReDim AryMthSOHQty(12, MaxArySub)                            'Holds Stock on Hand Qty for Each Month Jan .. Dec
        ReDim AryMthSOHVal(12, MaxArySub)                            'Holds Stock on Hand Value for Each Month Jan .. Dec
        ReDim AryTurnTot(MaxArySub)                                  'Holds Item Stock Turnover for Each Month Jan .. Dec
        ReDim AryMargin(MaxArySub)
        ReDim AryMarkup(MaxArySub)
        ReDim AryFound(MaxArySub)
        MaxSupplSub = 20
        Dim SupplierTab(MaxSupplSub) As Integer
        Dim SupplierCol(MaxSupplSub) As String
        ReDim ColumnVal(20)
        ReDim GPColumnVal(20)
        ReDim GTColumnVal(20)
        ReDim StockTurnMonth(12)
        ReDim ShowBothVal(9)
        ReDim ShowBothStr(9)
        ReDim ShowBothCustVal(6)
        ReDim ShowBothGPVal(6)
        ReDim ShowBothGTVal(6)

        Dim iOption As Int16, Ix As Int16, Lx As Int16, Px As Int16, Gx As Int16, Qx As Int16
        Dim Zx As Int16, AWx As Int16, AHx As Int16, Rx As Int16
        Dim CrtUnits As Decimal, CrtValue As Decimal, CrtCOS As Decimal
        Dim CurrTotal As Decimal, CurrSalesTotal As Decimal, CrtQuoteTotal As Decimal, CrtSpoolTotal As Decimal
        Dim CurrTotalQty As Decimal, CurrTotalVal As Decimal, CrtGrandTotal As Decimal
        Dim BinTotalQty As Decimal, BinTotalVal As Decimal
        Dim TotalsFound As Int16, CrtCust As String
        Dim sCrtYMD As String, sPDStartYMD As String, sFYStartYMD As String, sLYFYStartYMD As String
        Dim sPDEndYMD As String, sFYEndYMD As String
        Dim LastYrPDFromDate As String, LastYrPDToDate As String
        Dim X1 As String
        Dim GPTotal As Decimal, GTTotal As Decimal, PrtCode As String, PrtJob As String
        Dim VarPC As Decimal
        Dim x As String = ""
        Dim y As Int16
        Dim Y1 As String
        Dim PLine As String = "", PCol As String = "", sCol As Int16
        Dim PrintOK As Int16
        Dim LastGroup As String = ""
        Dim CrtGroup As String
        Dim SelectedID As String = ""
        Dim SelectedGroup As String = ""
        Dim SelectBy As String = ""
        Dim SortBy As String = ""
        Dim CrtIrc As String
        Dim sCrtPdStart As String
        Dim sCrtPdEnd As String
        Dim sLastCustCode As String
        Dim sLastGroup As String
        Dim ItemTemp() As Int16

        'v2.4 Added additional variables for Sales with Last Year with value of units both to show value and units concurrently
        IncludeNoSP = -1
        ItemQtyAmount = 0
        LongestCustName = 0
        NeedHdg = -1
        NewPage = 0
        NbrItems = 0
        NbrWdth = 11
        PageNbr = 0
        PrintTheLine = 0
        RptItemCodeLen = 8
        PrtCancelled = 0
        SalesFound = 0
        sLastCustCode = ""
        sLastInvNo = ""
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotInvceSub = 0
        TotLines = 0
        TotSalesPersons = 0
        sLastCustName = ""
        sLastGroup = ""
        sLastItem = ""
        CustPdTy = 0
        CustPdLy = 0
        CustYtdTy = 0
        CustYtdLy = 0
        GPPdTy = 0
        GPPdLy = 0
        GPYtdTy = 0
        GPYtdLy = 0
        GTPdTy = 0
        GTPdLy = 0
        GTYtdTy = 0
        GTYtdLy = 0
        For I = 1 To 20
            GPColumnVal(I) = 0
            GTColumnVal(I) = 0
        Next
        GPItemTotalQty = 0
        GPItemTotalVal = 0
        GPItemTotalCOS = 0
        GPItemSOHQty = 0
        GPItemSOHVal = 0
        GPItemTurnTot = 0
        GPItemMargin = 0
        GPItemMarkup = 0
        GTItemTotalQty = 0
        GTItemTotalVal = 0
        GTItemTotalCOS = 0
        GTItemSOHQty = 0
        GTItemSOHVal = 0
        GTItemTurnTot = 0
        GTItemMargin = 0
        GTItemMarkup = 0
        AnyDateRange = -1
        AnyTwelveMonths = -1

        ' Both dialogs return the same four date strings. Cancelling either one ends the report
        ' through MainWrapup before anything is read.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then                            'v4.3.9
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
            If Not ExitOkay Then                            'v4.3.9
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed Then Exit Sub

        ' These two calls set every date string used below. The flipped dates are sliced here as a
        ' two-digit year followed by month and day.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        'Now get last year's to date
        N = Val(Left(sFlippedFromDate, 2))
        N -= 1
        sLastYrFromDate = CStr(N) & Mid(sFlippedFromDate, 3, 4)
        If Mid(sFlippedFromDate, 3, 4) = "0229" Then sLastYrFromDate = CStr(N) & "0228"
        N = Val(Left(sFlippedToDate, 2))
        N -= 1
        YY = 2000 + N
        DD = Val(Mid(sFlippedToDate, 5, 2))
        sDD = CStr(DD)
        ' The day is padded to two digits so sLastYrToDate stays in the six-character year, month,
        ' day form.
        If Len(sDD) = 1 Then sDD = "0" & sDD
        MM = Val(Mid(sFlippedToDate, 3, 2))
        If MM = 2 Then
            If DateTime.IsLeapYear(YY) Then
                DD = 29
            End If
        End If
        sMM = CStr(MM)
        If Len(sMM) = 1 Then sMM = "0" & sMM

        sLastYrToDate = CStr(N) & sMM & sDD
        ' Builds the "20YY-MM-DD" form the API filter needs. For example, "240301" gives
        ' "2024-03-01".
        sODBCLastYrFromYMD = "20" & Left(sLastYrFromDate, 2) & "-" & Mid(sLastYrFromDate, 3, 2) & "-" & Mid(sLastYrFromDate, 5, 2)

        If RptNo = "ITMWLY" Then
            'report already set
            'MYOB also had an "Item Sales with Last Year report by Total Quantity Sold for each Item per Month.
            'This would need a major restructuring from the current Module
            FilterITMWLY.ShowDialog()                    'Added v4.3.41 to allow selection of hiding the extra columns next to the result
            If Not ExitOkay Then Exit Sub
            ' ShowBoth puts quantity, value and margin side by side. Otherwise exactly one of
            ' ShowValue and ShowUnits is -1, chosen by ShowQty.
            If FilterITMWLY.ShowBoth <> 0 Then
                ShowBoth = -1
            Else
                ShowBoth = 0
            End If
            ShowValue = -1
            ShowUnits = 0
            If ShowQty <> 0 Then
                ShowUnits = -1
                ShowValue = 0
            End If
            SortByTurnover = False                              'Added v4.1.11
        End If


        'Do we have to provide a filter screen ??
        SelectedList = SelectedList
        SelectedListID = SelectedListID

        ' SelectBy and SelectedGroup are used only in the footnote printed under the grand total.
        If SelectedList > 0 Then
            For I = 1 To TotListSub
                If CustomListNbr(I) = SelectedList And CustomListType(I) = "I" Then
                    SelectBy = CustomListName(I)    '"Customer Type"
                    If CustomListID(I) = SelectedListID Then
                        SelectedGroup = CustomListText(I)   '"YYY "
                        Exit For                                'v3.9.8
                    End If
                End If

            Next
        End If
        ' SortListNbr of 0 leaves the group fields of every sort key blank.
        If SortByGroup Then
            SortListNbr = SortList
            For I = 1 To TotListSub
                If CustomListNbr(I) = SortListNbr And CustomListType(I) = "I" Then
                    SortBy = CustomListName(I)
                    Exit For                                      '"Customer Type"
                End If
            Next
            SortbyItem = 0                                  'Sort by Group
        Else
            SortListNbr = 0
        End If

        ' Reading is retried while TimeOutError stays set. An Escape or a cancelled dialog ends
        ' the report.
        If ReportbyCustomer And Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub   'v4.3.9
            Loop Until Not TimeOutError
        End If

        ' Used as a seen flag per customer, so each customer is added to the tick list only once,
        ' however many items they bought.
        ReDim ItemTemp(TotCustSub)                                      'v3.7.3 Moved from below
        LongestItemCode = 0                                             'Added v3.9.3
        LongestItemName = 0                                             'added v4.2.1
        Lx = 0
        InventoryOnly = 0
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If
        'Check that there is at least 1 Item in the array
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If
        ReDim ItemGroup(TotItemSub)         'New array from 1

        'Read the Invoices 
        'For each line, get TotalQty and TotalVal Adjust the Array
        'Save the data in arrays like
        ' Item, Col 
        ' Item, Mth,  get Position in the Array, Save Qty and value
        ' Item, CustUID .. Next Level down.
        RecCount = 0
        Rx = 0
        SalesFound = 0                                          'v4.2.9
        TotArySub = 0
        MaxArySub = TotItemSub
        ReDim AryItemUID(MaxArySub)                                  'Holds Item UIDs
        ReDim AryCustUID(MaxArySub)                                  'Holds Customer UIDs
        ReDim AryPdThisYrVal(MaxArySub)                              'Holds Item Value This Year for Period
        ReDim AryPdLastYrVal(MaxArySub)                              'Holds Item Value Last Year for Period
        ReDim AryYtdThisYrVal(MaxArySub)                             'Holds Item Value This Year to Date
        ReDim AryYtdThisYrCos(MaxArySub)                             'Holds Item Cost Value This Year to Date
        ReDim AryYtdLastYrVal(MaxArySub)                             'Holds Item Value Last Year to Date
        ReDim AryYtdLastYrCos(MaxArySub)                             'Holds Item Cost Value Last Year to Date
        ReDim AryPdThisYrQty(MaxArySub)                              'Holds Item Qty This Year for Period
        ReDim AryPdLastYrQty(MaxArySub)                              'Holds Item Qty Last Year for Period
        ReDim AryYtdThisYrQty(MaxArySub)                             'Holds Item Qty This Year to Date
        ReDim AryYtdLastYrQty(MaxArySub)                             'Holds Item Qty Last Year to Date
        ReDim AryMthQty(12, MaxArySub)                               'Holds Item Qty for Each Month Jan .. Dec
        ReDim AryMthVal(12, MaxArySub)                               'Holds Item Val for Each Month Jan .. Dec
        ReDim AryMthCOS(12, MaxArySub)                               'Holds Item Cost for Each Month Jan .. Dec
        ReDim AryTotalQty(MaxArySub)                                 'Holds Item Total qty for Each Month Jan .. Dec
        ReDim AryTotalVal(MaxArySub)                                 'Holds Item Total val for Each Month Jan .. Dec
        ReDim AryTotalCOS(MaxArySub)                                 'Holds Item Total cost for Each Month Jan .. Dec
        ReDim AryMthSOHQty(12, MaxArySub)                            'Holds Stock on Hand Qty for Each Month Jan .. Dec
        ReDim AryMthSOHVal(12, MaxArySub)                            'Holds Stock on Hand Value for Each Month Jan .. Dec
        ReDim AryTurnTot(MaxArySub)                                  'Holds Item Stock Turnover for Each Month Jan .. Dec
        ReDim AryMargin(MaxArySub)
        ReDim AryMarkup(MaxArySub)
        ReDim AryFound(MaxArySub)
        ' In item mode the arrays are indexed directly by the item's position, so they are sized
        ' to TotItemSub. In customer mode rows are appended in order of first sale, so the arrays
        ' start at size 0 and grow through ExpandArrays.
        If ReportbyCustomer Then                                     'v4.2.9
            TotArySub = 0
            MaxArySub = 0                                                'v4.2.9 zero first time, then increment in chunks of 200
            ReDim AryItemUID(MaxArySub)                                  'Holds Item UIDs
            ReDim AryCustUID(MaxArySub)                                  'Holds Customer UIDs
            ReDim AryPdThisYrVal(MaxArySub)                              'Holds Item Value This Year for Period
            ReDim AryPdLastYrVal(MaxArySub)                              'Holds Item Value Last Year for Period
            ReDim AryYtdThisYrVal(MaxArySub)                             'Holds Item Value This Year to Date
            ReDim AryYtdThisYrCos(MaxArySub)                             'Holds Item Cost Value This Year to Date
            ReDim AryYtdLastYrVal(MaxArySub)                             'Holds Item Value Last Year to Date
            ReDim AryYtdLastYrCos(MaxArySub)                             'Holds Item Cost Value Last Year to Date
            ReDim AryPdThisYrQty(MaxArySub)                              'Holds Item Qty This Year for Period
            ReDim AryPdLastYrQty(MaxArySub)                              'Holds Item Qty Last Year for Period
            ReDim AryYtdThisYrQty(MaxArySub)                             'Holds Item Qty This Year to Date
            ReDim AryYtdLastYrQty(MaxArySub)                             'Holds Item Qty Last Year to Date
            ReDim AryMthQty(12, MaxArySub)                               'Holds Item Qty for Each Month Jan .. Dec
            ReDim AryMthVal(12, MaxArySub)                               'Holds Item Val for Each Month Jan .. Dec
            ReDim AryMthCOS(12, MaxArySub)                               'Holds Item Cost for Each Month Jan .. Dec
            ReDim AryTotalQty(MaxArySub)                                 'Holds Item Total qty for Each Month Jan .. Dec
            ReDim AryTotalVal(MaxArySub)                                 'Holds Item Total val for Each Month Jan .. Dec
            ReDim AryTotalCOS(MaxArySub)                                 'Holds Item Total cost for Each Month Jan .. Dec
            ReDim AryMthSOHQty(12, MaxArySub)                            'Holds Stock on Hand Qty for Each Month Jan .. Dec
            ReDim AryMthSOHVal(12, MaxArySub)                            'Holds Stock on Hand Value for Each Month Jan .. Dec
            ReDim AryTurnTot(MaxArySub)                                  'Holds Item Stock Turnover for Each Month Jan .. Dec
            ReDim AryMargin(MaxArySub)
            ReDim AryMarkup(MaxArySub)
            ReDim AryFound(MaxArySub)
        End If                                                       'v4.2.9

        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()
        Dim APIItemInvoices As New Collection
        Dim oItemInvoices As PagedCollection(Of ItemInvoice)
        Dim APIInvoiceService As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim oItemInvoice As New ItemInvoice
        Dim InvceLines As Integer
        Dim InvceDate As String
        Dim InvceCustCode As String

        PageTopV = 100                  'v3.7.3 TEST SUGGESTS 100 IS FASTEST
        PageSkipV = -100
        Do
            Try
                PageSkipV += 100
                ' The OData filter asks for invoices dated on or after last year's start and before the
                ' day after the To date, so the whole To day is included. $skip starts at -100 and
                ' gains 100 before each request, so the first page is read with skip 0. Reading
                ' stops when a page comes back empty.
                sX = "?$filter=Date ge datetime'" & sODBCLastYrFromYMD & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                oItemInvoices = APIInvoiceService.GetRange(APIDataFile, sX, APICredentials, Nothing)
                If oItemInvoices.Items.Count = 0 Then Exit Do
                For Each oItemInvoice In oItemInvoices.Items
                    APIItemInvoices.Add(oItemInvoice)
                Next
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Item Sales: " & vbCrLf
                sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                If TimeOutError Then
                    sX &= "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbOKOnly + vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                ' A non-timeout error, or a No answer, ends the report here with the reading
                ' message closed.
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If

                ' After a timeout the user chose to continue, so paging restarts from the first
                ' page. The invoices collected so far are cleared so that none are added twice.
                PageTopV = 100                  'v3.7.3 TEST SUGGESTS 100 IS FASTEST
                PageSkipV = -100
                TimeOutError = 0
                APIItemInvoices.Clear()
            End Try
        Loop
        ' The progress bar is set up on the first invoice, once the total number of invoices
        ' downloaded is known.
        For Each oItemInvoice In APIItemInvoices
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APIItemInvoices.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sXDate = Format(oItemInvoice.Date, "dd/MM/yyyy")

            ' Lines.Count - 1 is the upper bound, so an invoice with no lines gives -1 and the
            ' loop body never runs.
            InvceLines = oItemInvoice.Lines.Count - 1
            For LineNbr = 0 To InvceLines
                ' Reading the UID of a line with no Item raises an exception, and that line is
                ' skipped. Lines such as descriptions or freight therefore never reach the item
                ' totals.
                Try
                    XItemUID = oItemInvoice.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                QtyV = oItemInvoice.Lines(LineNbr).ShipQuantity
                ' A line with neither quantity nor total carries nothing to add, so it is dropped
                ' before any tax lookup.
                If oItemInvoice.Lines(LineNbr).Total = 0 And QtyV = 0 Then Continue For
                COSV = oItemInvoice.Lines(LineNbr).CostOfGoodsSold
                ' A line with no tax code is treated as rate 0, so its inclusive and exclusive
                ' amounts are the same.
                Try
                    sCrtTaxCode = oItemInvoice.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = oItemInvoice.Lines(LineNbr).Total
                ' Every reported value is tax exclusive. With a 10% rate, an inclusive total of
                ' 110 gives 110 / 110 * 100 = 100. An exclusive total of 100 gives an inclusive
                ' amount of 100 * 110 / 100 = 110.
                If oItemInvoice.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                ValueV = TrnExclAmt                             'v4.2.1

                ' The test is repeated after rounding because a tiny exclusive amount can round to
                ' zero.
                If QtyV = 0 And ValueV = 0 Then Continue For

                ' A result of zero or less means the item UID was not found among the items read.
                ' Sales of such items are left out of the report.
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)    'Finds the location before the insertion point   'v3.9.1
                If ItemSub <= 0 Then
                    'Ignore
                Else
                    ' The invoice date is sliced as DD/MM/YYYY and rebuilt as a fixed-width
                    ' YYYYMMDD string. For example, "15/03/2024" gives "20240315". All the period
                    ' tests below compare these strings as text, which only orders correctly
                    ' because every date has the same width and field order.
                    sCrtDate = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & Mid(sXDate, 1, 2)
                    sCrtYM = Left(sCrtDate, 6)
                    iFM = Val(Mid(sXDate, 4, 2))
                    ' Last year's comparison range has the same month and day as the selected
                    ' range with one taken off the year. With sFromYMD "20240701" and sToYMD
                    ' "20250331", sPDStartYMD becomes "20230701" and sPDEndYMD "20240331". The
                    ' start day is always forced to 01. These values depend only on the selected
                    ' dates, not on the invoice line.
                    iFY = Val(Mid(sFromYMD, 3, 2))
                    iFY -= 1
                    ' A single-digit year is padded back to two digits so the result stays eight
                    ' characters long. For example, 10 - 1 gives 9, which becomes "09".
                    sX = iFY : If Len(sX) = 1 Then sX = "0" & sX
                    sPDStartYMD = "20" & sX & Mid(sFromYMD, 5, 2) & "01"
                    iFY = Val(Mid(sToYMD, 3, 2))
                    iFY -= 1
                    sX = iFY : If Len(sX) = 1 Then sX = "0" & sX
                    sPDEndYMD = "20" & sX & Mid(sToYMD, 5, 2) & Mid(sToYMD, 7, 2)
                    Px = 0
                    Qx = 0
                    PdOkay = 0
                    YtdOkay = 0
                    ' The four flags mark separate buckets for this sale. Px is the To month one
                    ' year earlier ("202403" in the example above). Qx is last year's range.
                    ' PdOkay is the To month this year. YtdOkay is the selected From..To range.
                    ' The "period" is always the single month of the To date, not the selected
                    ' range.
                    sX = Left(sPDEndYMD, 6)
                    If sCrtYM = sX Then Px = -1
                    ' Both bounds are inclusive, because the dates are compared as equal-width
                    ' text.
                    If sCrtDate >= sPDStartYMD And sCrtDate <= sPDEndYMD Then Qx = -1
                    sX1 = Left(sToYMD, 6)
                    If sCrtYM = sX1 Then PdOkay = -1

                    If sCrtDate >= sFromYMD And sCrtDate <= sToYMD Then YtdOkay = -1

                    If Not ReportbyCustomer Then
                        ' A line that falls in neither this year's range nor last year's range
                        ' adds nothing to any total.
                        If RptNo = "ITMWLY" And YtdOkay = 0 And Qx = 0 Then
                            'Ignore this one
                        Else
                            'v4.0.64 The YTD and the Previous Year Date fields should already be calculated for this line. Use them
                            If PdOkay Then
                                AryPdThisYrVal(ItemSub) += ValueV
                                AryPdThisYrQty(ItemSub) += QtyV
                            End If
                            If Px Then
                                AryPdLastYrVal(ItemSub) += ValueV
                                AryPdLastYrQty(ItemSub) += QtyV
                            End If
                            If YtdOkay Then
                                AryYtdThisYrVal(ItemSub) += ValueV
                                AryYtdThisYrCos(ItemSub) += COSV    'V2.4
                                AryYtdThisYrQty(ItemSub) += QtyV
                            End If
                            If Qx Then
                                AryYtdLastYrVal(ItemSub) += ValueV
                                AryYtdLastYrCos(ItemSub) += COSV    'v2.4
                                AryYtdLastYrQty(ItemSub) += QtyV
                            End If
                            ' The month index is the calendar month of the invoice, 1 to 12, so
                            ' row 0 of the monthly arrays is never used.
                            If YtdOkay Then                     'This code used for totals by Month
                                AryMthQty(iFM, ItemSub) = QtyV
                                AryMthVal(iFM, ItemSub) = ValueV
                                AryMthCOS(iFM, ItemSub) = COSV
                            End If

                            AryFound(ItemSub) = -1
                        End If
                        ' SalesFound counts lines that landed in at least one bucket. If it is
                        ' still zero after all invoices, the report stops with a message instead
                        ' of producing an empty sheet.
                        If PdOkay Or Px Or YtdOkay Or Qx Then SalesFound += 1

                    End If
                    If ReportbyCustomer Then

                        ' Customer mode keeps one array row per customer and item pair, so the
                        ' same item appears once under each customer who bought it.
                        sCrtUID = oItemInvoice.Customer.UID.ToString   ' Add sCrtUID to the Invoice Report Array
                        CustSub = BinarySearch(DT_CardUID, sCrtUID, TotCustSub)   'Find Customer 
                        ArySub = 0                                          'Added v4.0.7
                        ' This is a linear search over the rows built so far. Its cost grows with
                        ' the number of pairs times the number of invoice lines.
                        For I = 1 To TotArySub                              'v4.2.9 Check to ensure the Invoice is not already in the array
                            If AryCustUID(I) = sCrtUID And AryItemUID(I) = XItemUID Then
                                ArySub = I
                                Exit For
                            End If
                        Next
                        If ArySub = 0 Then
                            TotArySub += 1
                            ' The arrays grow in steps of 200 before the new row is written.
                            ' AryCustUID and AryItemUID must already have room at TotArySub.
                            If TotArySub > MaxArySub Then ExpandArrays()
                            AryCustUID(TotArySub) = sCrtUID                 'Add Customer
                            AryItemUID(TotArySub) = XItemUID                 'Add Item 
                            ArySub = TotArySub
                        End If

                        If PdOkay Then
                            AryPdThisYrVal(ArySub) += ValueV
                            AryPdThisYrQty(ArySub) += QtyV
                        End If
                        If Px Then
                            AryPdLastYrVal(ArySub) += ValueV
                            AryPdLastYrQty(ArySub) += QtyV
                        End If
                        If YtdOkay Then
                            AryYtdThisYrVal(ArySub) += ValueV
                            AryYtdThisYrCos(ArySub) += COSV
                            AryYtdThisYrQty(ArySub) += QtyV
                        End If
                        If Qx Then
                            AryYtdLastYrVal(ArySub) += ValueV
                            AryYtdLastYrCos(ArySub) += COSV
                            AryYtdLastYrQty(ArySub) += QtyV
                        End If
                        If YtdOkay Then     'v4.0.7 This code used for totals by Customer by Item by Month
                            AryMthQty(iFM, ArySub) = QtyV
                            AryMthVal(iFM, ArySub) = ValueV
                            AryMthCOS(iFM, ArySub) = COSV
                        End If
                        If PdOkay Or Px Or YtdOkay Or Qx Then SalesFound += 1
                        AryFound(ArySub) = -1
                    End If
                End If
            Next
            RecCount += 1

            Progress.PBar.Value = RecCount
            Application.DoEvents()

            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then
            Progress.Close()
            ProgressShowing = False
        End If

        If EscapeKeyPressed Then Exit Sub
        If SalesFound = 0 Then
            sTxt = "No sales found for selected date range "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No transactions found")
            MainWrapup()
            Exit Sub
        End If
        If ReportbyCustomer Then                                        'v4.3.13
            'Customer Selection
            'We need to get a UIControl Customer listing with check boxes
            'This array is customised for this specific report and data filename
            FilterTickBoxes.LstGroup.Items.Clear()
            For I = 1 To TotArySub
                XCardUID = AryCustUID(I)                                    ' Add sCrtUID to the Invoice Report Array
                CustSub = BinarySearch(DT_CardUID, XCardUID, TotCustSub)   'Find Customer 
                If CustSub > 0 And ItemTemp(CustSub) = 0 Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
                    ItemTemp(CustSub) = -1
                End If
            Next
            ' AryTBItemSelected is indexed by customer position in customer mode and by item
            ' position in item mode. The later loops read it with the matching index.
            ReDim AryTBItemSelected(TotCustSub)
            ReDim TickBoxUID(TotCustSub)
            FilterTickBoxes.TotTBSub = TotCustSub
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.CurrentArray = "ITMWLY"
            FilterTickBoxes.Text = "Customers"
            FilterTickBoxes.LblHeading.Text = "Select your Customers"
            FilterTickBoxes.CanPreSelect = -1
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        Else
            FilterTickBoxes.LstGroup.Items.Clear()
            ReDim AryTBItemSelected(TotItemSub)
            ReDim TickBoxUID(TotItemSub)
            ' Only items with a sale in any bucket, and in the selected list if one is chosen, are
            ' offered for ticking.
            For ItemSub = 1 To TotItemSub      'v4.3.5
                Okay = False
                If AryFound(ItemSub) Then Okay = True
                If SelectedList > 0 Then
                    If SelectedList = 1 Then
                        If Not InvItemList1ID(ItemSub) = SelectedListID Then Okay = False
                    ElseIf SelectedList = 2 Then
                        If Not InvItemList2ID(ItemSub) = SelectedListID Then Okay = False
                    ElseIf SelectedList = 3 Then
                        If Not InvItemList3ID(ItemSub) = SelectedListID Then Okay = False
                    End If
                End If
                If Okay Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub) & "   " & InvItemName(ItemSub), ItemSub))
                    TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                End If
            Next
            FilterTickBoxes.TotTBSub = CInt(TotItemSub)
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.CurrentArray = "ITMWLY"
            FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = "Select your Items"
            FilterTickBoxes.CanPreSelect = -1
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        End If


        If ReportbyCustomer Then
            ReDim SortArray(TotArySub)
            SortSub = 0
            For ArySub = 1 To TotArySub
                XCardUID = AryCustUID(ArySub)
                CustSub = BinarySearch(DT_CardUID, XCardUID, TotCustSub)   'Find Customer 
                If CustSub <= 0 OrElse AryTBItemSelected(CustSub) = 0 Then Continue For

                sCrtCustName = Left(DT_CustName(CustSub), 30)
                XItemUID = AryItemUID(ArySub)
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)    'Finds the location before the insertion point   'v3.9.1
                If ItemSub = 0 Then Continue For
                If SelectedList = 1 And Not InvItemList1ID(ItemSub) = SelectedListID Then Continue For
                If SelectedList = 2 And Not InvItemList2ID(ItemSub) = SelectedListID Then Continue For
                If SelectedList = 3 And Not InvItemList3ID(ItemSub) = SelectedListID Then Continue For

                sCrtItemNbr = Left(InvItemCode(ItemSub), 20)
                If Len(InvItemCode(ItemSub)) > LongestItemCode Then                 'Added v3.9.3
                    LongestItemCode = Len(InvItemCode(ItemSub))
                    RptItemCodeLen = LongestItemCode
                End If
                If Len(InvItemName(ItemSub)) > LongestItemName Then                 'Added v4.2.1
                    LongestItemName = Len(InvItemName(ItemSub))
                    RptItemNameLen = LongestItemName
                End If
                ' Numeric item codes are left-padded with zeros to 20 characters so they sort by
                ' number as text. "9" and "10" become "00000000000000000009" and
                ' "00000000000000000010". Other codes are padded on the right with spaces.
                If IsNumeric_Renamed(sCrtItemNbr) Then
                    Do Until Len(sCrtItemNbr) = 20 : sCrtItemNbr = "0" & sCrtItemNbr : Loop
                Else
                    If Len(sCrtItemNbr) < 20 Then sCrtItemNbr = sCrtItemNbr & Space(20 - Len(sCrtItemNbr))
                End If

                GetGroupDetails(ItemSub)
                ' Customer sort key, 75 characters wide. Positions 1-30 hold the customer name.
                ' Positions 31-50 and 51-70 hold the item code and group, in the order the sort
                ' option requires. The array row number starts at position 71.
                sXSub = LTrim(Str(ArySub))
                SortLen = 75
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                If SortbyItem Then
                    Mid(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid(SortArray(SortSub), 31, 20) = sCrtItemNbr
                    Mid(SortArray(SortSub), 51, 20) = sCrtGroup         'added v4.1.21
                End If

                If SortByGroup And SortListNbr > 0 Then
                    Mid(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid(SortArray(SortSub), 31, 20) = sCrtGroup
                    Mid(SortArray(SortSub), 51, 20) = sCrtItemNbr
                End If

                Mid(SortArray(SortSub), 71) = sXSub


            Next
        End If


        If Not ReportbyCustomer Then                                        'v4.3.13
            ReDim SortArray(TotItemSub)
            SortSub = 0


            For ItemSub = 1 To TotItemSub
                If AryTBItemSelected(ItemSub) = 0 Then Continue For

                ' In item mode an item is sorted only when at least one of its four value totals
                ' is non-zero. Quantities alone do not qualify it here.
                Okay = False
                If AryPdThisYrVal(ItemSub) Then Okay = True
                If AryPdLastYrVal(ItemSub) Then Okay = True
                If AryYtdThisYrVal(ItemSub) Then Okay = True
                If AryYtdLastYrVal(ItemSub) Then Okay = True
                If Not Okay Then Continue For

                GetGroupDetails(ItemSub)

                sCrtItemNbr = Left(InvItemCode(ItemSub), 20)
                If Len(InvItemCode(ItemSub)) > LongestItemCode Then                 'Added v3.9.3
                    LongestItemCode = Len(InvItemCode(ItemSub))
                    RptItemCodeLen = LongestItemCode
                End If
                If Len(InvItemName(ItemSub)) > LongestItemName Then                 'Added v4.2.1
                    LongestItemName = Len(InvItemName(ItemSub))
                    RptItemNameLen = LongestItemName
                End If
                If IsNumeric_Renamed(sCrtItemNbr) Then
                    Do Until Len(sCrtItemNbr) = 20 : sCrtItemNbr = "0" & sCrtItemNbr : Loop
                Else
                    If Len(sCrtItemNbr) < 20 Then sCrtItemNbr = sCrtItemNbr & Space(20 - Len(sCrtItemNbr))
                End If

                If SortByTurnover Then      'Added v4.1.11 Do we sort by Stock Turnover
                    'Note that we save the magnitude of 10,000,000 minus the stock turnover.  
                    'We have to work back to an integer of 10,000,000 as the Text cannot handle the decimal point, 
                    'so we multiply by 1000 to create the integer for text handling
                    XLong = 10000000 - CInt(AryTurnTot(ItemSub) * 1000)
                    sTxt = XLong
                    Do While Len(sTxt) < 10 : sTxt = "0" & sTxt : Loop
                Else
                    sTxt = Space(10)
                End If
                sXSub = CStr(ItemSub)
                ' Item sort key, 55 characters wide. Positions 1-50 hold the item code, the group
                ' and an optional turnover field, ordered by the sort options. The item index
                ' starts at position 51, inside the last five characters read back when printing.
                SortLen = 55

                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                If SortbyItem Then
                    If SortByTurnover Then
                        Mid(SortArray(SortSub), 1, 10) = sTxt
                        Mid(SortArray(SortSub), 11, 20) = sCrtItemNbr
                        Mid(SortArray(SortSub), 31, 20) = sCrtGroup         'added v4.1.21
                    Else
                        Mid(SortArray(SortSub), 1, 20) = sCrtItemNbr
                        Mid(SortArray(SortSub), 21, 10) = sTxt
                        Mid(SortArray(SortSub), 31, 20) = sCrtGroup         'added v4.1.21
                    End If

                End If

                If SortByGroup And SortListNbr > 0 Then
                    Mid(SortArray(SortSub), 1, 20) = sCrtGroup      'added v4.1.21
                    If SortByTurnover Then
                        Mid(SortArray(SortSub), 21, 10) = sTxt
                        Mid(SortArray(SortSub), 31, 20) = sCrtItemNbr
                    Else
                        Mid(SortArray(SortSub), 21, 20) = sCrtItemNbr
                        Mid(SortArray(SortSub), 41, 10) = Space(10)
                    End If
                End If

                Mid(SortArray(SortSub), 51) = sXSub

            Next
        End If
        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", vbOKCancel, "No entries found")
        Else
            ' QSort orders only positions 1 to TotSortSub, which are the keys actually filled.
            QSort(SortArray, 1, TotSortSub, sSortOrder)

            'Set up the length of the columns
            If LongestItemCode > 20 Then LongestItemCode = 20
            If LongestItemName = 0 Then LongestItemName = 30
            If LongestItemName > 30 Then LongestItemName = 30   'maximum width of description is 30
            ' Column letters are taken from "A".."P", so the layout can use at most 16 columns.
            ' With ShowBoth and variance, the last column is L. Without ShowBoth but with
            ' variance, the period columns are C-F, the gap is G, the year-to-date columns run
            ' H-K, and the last column is K.
            sX = "ABCDEFGHIJKLMNOP"
            ItemCodeCol = "A" : NextCol = 2

            ItemNameCol = Mid(sX, NextCol, 1) : NextCol += 1
            If ShowBoth Then
                'The quantities spread
                TyQtyCol = Mid(sX, NextCol, 1) : NextCol += 1
                TyValCol = Mid(sX, NextCol, 1) : NextCol += 1
                TyMgnCol = Mid(sX, NextCol, 1) : NextCol += 1
                TyGapCol = Mid(sX, NextCol, 1) : NextCol += 1

                LyQtyCol = Mid(sX, NextCol, 1) : NextCol += 1
                LyValCol = Mid(sX, NextCol, 1) : NextCol += 1
                LyMgnCol = Mid(sX, NextCol, 1) : NextCol += 1

                ' LeftCol and sRightCol bound the underline and fill drawn on total and heading
                ' rows, so they must match the outermost figure columns of the layout in use.
                LeftCol = TyQtyCol
                sRightCol = LyMgnCol

                If ShowVariance Then
                    VarQtyCol = Mid(sX, NextCol, 1) : NextCol += 1
                    VarValCol = Mid(sX, NextCol, 1) : NextCol += 1
                    VarMgnCol = Mid(sX, NextCol, 1) : NextCol += 1
                    sRightCol = VarMgnCol
                End If
            Else
                PdTyCol = Mid(sX, NextCol, 1) : NextCol += 1
                PdLyCol = Mid(sX, NextCol, 1) : NextCol += 1
                LeftCol = PdTyCol
                If ShowVariance Then
                    PdVarCol = Mid(sX, NextCol, 1) : NextCol += 1
                    PdPcCol = Mid(sX, NextCol, 1) : NextCol += 1
                End If
                PdGapCol = Mid(sX, NextCol, 1) : NextCol += 1
                YtdTyCol = Mid(sX, NextCol, 1) : NextCol += 1
                YtdLyCol = Mid(sX, NextCol, 1) : NextCol += 1

                sRightCol = YtdLyCol
                If ShowVariance Then
                    YtdVarCol = Mid(sX, NextCol, 1) : NextCol += 1
                    YtdPcCol = Mid(sX, NextCol, 1) : NextCol += 1
                    sRightCol = YtdPcCol
                End If
            End If

            ' Page line counts are given per font size. The report always uses the landscape
            ' count.
            If PTLines > 0 Then
                PtrtLines = PTLines
                LscpLines = LSLines
            Else
                If BodyFont = 9 Then : PtrtLines = 66 : LscpLines = 48 : End If
                If BodyFont = 10 Then : PtrtLines = 63 : LscpLines = 45 : End If
                If BodyFont = 11 Then : PtrtLines = 60 : LscpLines = 42 : End If
                If BodyFont = 12 Then : PtrtLines = 57 : LscpLines = 39 : End If
            End If
            RptLines = LscpLines : PrnOrient = 2 : sXLOrientation = "L"


            ' Cancelling the file name prompt ends the report before Excel is opened.
            If PrintToFile Then
                OutputFileType = "EXCEL"
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then            'v4.0.46
                    PrintToPrinter = 0
                    PrintToFile = -1
                    ExcelFile = -1
                    ExcelOutputFile = True
                Else
                    Exit Sub
                End If
                OpenExcelFile(XLAPP, XLWB, XLWS, "P")
                XLRow = 1
                ExcelFile = -1
                ShowPrtDialog = 0
            End If

            For SortSub = 1 To TotSortSub
                If SortSub = 1 And PrintToFile Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = TotSortSub
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' A full page forces a page break without repeating the headings.
                If TotLines >= RptLines Then
                    NewPage = -1 : NeedHdg = 0
                End If
                If NeedHdg Or NewPage Then DoNewPage()

                If PrtCancelled Then GoTo NextSubP

                ' In Demo run mode, output stops after 30 lines and a notice is written in column
                ' A.
                If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = -1
                    GoTo NextSubP
                End If

                ' The row index is read from the last five characters of the key, so it has to fit
                ' in five digits. Val skips the trailing spaces left after the number.
                CrtSub = Val(Right(SortArray(SortSub), 5))
                If ReportbyCustomer Then
                    ArySub = CrtSub 'Points to row in the array
                    XCardUID = AryCustUID(ArySub)                                    ' Add sCrtUID to the Invoice Report Array
                    CustSub = BinarySearch(DT_CardUID, XCardUID, TotCustSub)   'Find Customer 
                    sCrtCustName = Left(DT_CustName(CustSub), 30)
                    XItemUID = AryItemUID(ArySub)
                    ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)    'Finds the location before the insertion point   'v3.9.1
                    ' Rows whose item can no longer be found are skipped without printing.
                    If ItemSub = 0 Then GoTo NextSubP
                    DetailSub = ArySub
                Else
                    ItemSub = CrtSub
                    DetailSub = CrtSub
                End If


                If ItemSub > 0 Then
                    sCrtItemNbr = InvItemCode(ItemSub)
                    sCrtItemName = InvItemName(ItemSub)
                    CrtGroup = ItemGroup(ItemSub)
                Else
                    'Handle the no item scenario here
                    CrtGroup = "No Item allocated"
                    sCrtItemNbr = ""
                    sCrtItemName = ""
                End If
                ' Values and quantities are added together only to test for an all-zero row. The
                ' total is never shown, so the mixed units do not matter.
                TotV = AryPdThisYrVal(DetailSub) + AryPdLastYrVal(DetailSub) + AryYtdThisYrVal(DetailSub) + AryYtdLastYrVal(DetailSub)
                TotV = TotV + AryPdThisYrQty(DetailSub) + AryPdLastYrQty(DetailSub) + AryYtdThisYrQty(DetailSub) + AryYtdLastYrQty(DetailSub)

                'If zero values, then do not print this Item
                If TotV = 0 Then GoTo NextSubP 'Added v4.2.8

                ' When the customer changes, the previous customer's open group total is printed
                ' first, then that customer's total. Both must be printed before the accumulators
                ' are reset just below.
                If ReportbyCustomer Then        'Added v4.2.9
                    If sCrtCustName <> sLastCustName Then
                        If sLastCustName <> "" Then
                            If SortByGroup Then
                                If sLastGroup <> "" Then ITMWLYGroupTotals()          'v4.3.2
                            End If
                            ' Total rows copy only slots 1-6. PrintWLYTotals rebuilds the
                            ' percentages from those six, so totals get ratios of the totals
                            ' rather than sums of ratios.
                            If ShowBoth Then
                                For I = 1 To 6
                                    ShowBothVal(I) = ShowBothCustVal(I)
                                Next
                            Else
                                PdTyVal = CustPdTy
                                PdLyVal = CustPdLy
                                YtdTyVal = CustYtdTy
                                YtdLyVal = CustYtdLy
                            End If
                            sCrtTotCode = ""
                            sCrtTotName = "Customer Totals"
                            sTotalType = "CT"
                            PrintTheLine = -1
                            If ShowValue Then PrintDollars = -1
                            PrintWLYTotals()
                        End If
                        CustPdTy = 0            'Added v4.2.9
                        CustPdLy = 0
                        CustYtdTy = 0
                        CustYtdLy = 0
                        For I = 1 To 6
                            ShowBothCustVal(I) = 0
                        Next
                        GPPdTy = 0            'Added v4.2.9
                        GPPdLy = 0
                        GPYtdTy = 0
                        GPYtdLy = 0
                        For I = 1 To 6
                            ShowBothGPVal(I) = 0
                        Next
                        ' With NewPageFlag set, each customer after the first starts on a fresh
                        ' page with its page number reset to 0.
                        If NewPageFlag And SomethingPrinted Then
                            NeedHdg = -1 'This might already be -1 on the first page of the report
                            NewPage = -1
                            PageNbr = 0
                            DoNewPage()
                            NbrItems = 0
                        End If
                        ' A heading is only started when at least five lines are left on the page.
                        ' Otherwise a new page is taken first, so the heading is not left alone at
                        ' the foot of a page.
                        If TotLines >= (RptLines - 5) Then
                            NewPage = -1 : NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage()
                        If PrintToPrinter Then
                        Else
                            XLWS.Cells(XLRow, "A").Font.Bold = True
                            XLWS.Cells(XLRow, "A").Value = sCrtCustName
                            XLRow += 1
                            TotLines += 1
                            XLWS.Cells(XLRow, "A").Font.Bold = False

                        End If

                        sLastCustName = sCrtCustName
                        ' Clearing the last group forces a group heading for the first group under
                        ' the new customer, even if that group name matches the last one.
                        sLastGroup = ""
                    End If
                End If

                If SortByGroup Then
                    If CrtGroup <> sLastGroup Then
                        If sLastGroup <> "" Then
                            ITMWLYGroupTotals()
                        End If
                        If NewPageFlag And SomethingPrinted And Not ReportbyCustomer Then
                            NeedHdg = -1 'This might already be -1 on the first page of the report
                            NewPage = -1
                            PageNbr = 0
                            DoNewPage()
                            NbrItems = 0
                        End If
                        If TotLines >= (RptLines - 5) Then
                            NewPage = -1 : NeedHdg = 0
                        End If
                        If NeedHdg Or NewPage Then DoNewPage()
                        If PrintToPrinter Then
                        Else
                            ' When groups are summarised, the row is not advanced, so the group
                            ' totals written later land on the same row as the group name.
                            If Not SummariseGroups Then XLWS.Cells(XLRow, "A").Font.Bold = True
                            XLWS.Cells(XLRow, "A").Value = CrtGroup
                            If Not SummariseGroups Then
                                XLRow += 1
                                TotLines += 1
                            End If
                            XLWS.Cells(XLRow, "A").Font.Bold = False

                        End If
                        ItemQtyAmount = 0
                        ItemQtyTotal = 0
                        CustAmount = 0
                        CustBalance = 0
                        CustLines = 0

                        sLastGroup = CrtGroup
                    End If
                End If

                'Now Print Lines of Sales With Last Year
                If ShowBoth Then
                    ' ShowBoth slots, all year to date: 1-3 hold this year's quantity, value and
                    ' margin (value less cost). 4-6 hold the same for last year. 7-9 hold this
                    ' year as a percentage of last year for each pair. With a value of 1200
                    ' against 1000, slot 8 is 120. A slot is left at 0 when either side is zero.
                    ShowBothVal(1) = AryYtdThisYrQty(DetailSub)
                    ShowBothVal(2) = AryYtdThisYrVal(DetailSub)
                    ShowBothVal(3) = AryYtdThisYrVal(DetailSub) - AryYtdThisYrCos(DetailSub)
                    ShowBothVal(4) = AryYtdLastYrQty(DetailSub)
                    ShowBothVal(5) = AryYtdLastYrVal(DetailSub)
                    ShowBothVal(6) = AryYtdLastYrVal(DetailSub) - AryYtdLastYrCos(DetailSub)
                    ' The item row's own percentages are worked out here the same way
                    ' PrintWLYTotals rebuilds them.
                    Val1 = AryYtdThisYrQty(DetailSub)
                    Val2 = AryYtdLastYrQty(DetailSub)
                    If Val1 <> 0 And Val2 <> 0 Then
                        ShowBothVal(7) = Val1 / Val2 * 100
                    Else
                        ShowBothVal(7) = 0
                    End If
                    Val1 = AryYtdThisYrVal(DetailSub)
                    Val2 = AryYtdLastYrVal(DetailSub)
                    If Val1 <> 0 And Val2 <> 0 Then
                        ShowBothVal(8) = Val1 / Val2 * 100
                    Else
                        ShowBothVal(8) = 0
                    End If
                    Val1 = AryYtdThisYrVal(DetailSub) - AryYtdThisYrCos(DetailSub)
                    Val2 = AryYtdLastYrVal(DetailSub) - AryYtdLastYrCos(DetailSub)
                    If Val1 <> 0 And Val2 <> 0 Then
                        ShowBothVal(9) = Val1 / Val2 * 100
                    Else
                        ShowBothVal(9) = 0
                    End If

                Else
                    If ShowValue Then
                        PdTyVal = AryPdThisYrVal(DetailSub)
                        PdLyVal = AryPdLastYrVal(DetailSub)
                        YtdTyVal = AryYtdThisYrVal(DetailSub)
                        YtdLyVal = AryYtdLastYrVal(DetailSub)
                    Else
                        PdTyVal = AryPdThisYrQty(DetailSub)
                        PdLyVal = AryPdLastYrQty(DetailSub)
                        YtdTyVal = AryYtdThisYrQty(DetailSub)
                        YtdLyVal = AryYtdLastYrQty(DetailSub)
                    End If
                End If
                sCrtTotCode = sCrtItemNbr
                sCrtTotName = sCrtItemName
                ' In summary mode item rows are not written but are still added to the totals
                ' below.
                If Not SummariseGroups Then PrintWLYTotals()

                If ShowBoth Then
                    'TyQty, TyVal, TyMargin, TwoSpace
                    ShowBothCustVal(1) += AryYtdThisYrQty(DetailSub)
                    ShowBothCustVal(2) += AryYtdThisYrVal(DetailSub)
                    ' Margin slots add value less cost, so each total margin equals total value
                    ' less total cost.
                    ShowBothCustVal(3) = ShowBothCustVal(3) + AryYtdThisYrVal(DetailSub) - AryYtdThisYrCos(DetailSub)
                    ShowBothCustVal(4) += AryYtdLastYrQty(DetailSub)
                    ShowBothCustVal(5) += AryYtdLastYrVal(DetailSub)
                    ShowBothCustVal(6) = ShowBothCustVal(6) + AryYtdLastYrVal(DetailSub) - AryYtdLastYrCos(DetailSub)
                    ShowBothGTVal(1) += AryYtdThisYrQty(DetailSub)
                    ShowBothGTVal(2) += AryYtdThisYrVal(DetailSub)
                    ShowBothGTVal(3) = ShowBothGTVal(3) + AryYtdThisYrVal(DetailSub) - AryYtdThisYrCos(DetailSub)
                    ShowBothGTVal(4) += AryYtdLastYrQty(DetailSub)
                    ShowBothGTVal(5) += AryYtdLastYrVal(DetailSub)
                    ShowBothGTVal(6) = ShowBothGTVal(6) + AryYtdLastYrVal(DetailSub) - AryYtdLastYrCos(DetailSub)
                    ShowBothGPVal(1) += AryYtdThisYrQty(DetailSub)
                    ShowBothGPVal(2) += AryYtdThisYrVal(DetailSub)
                    ShowBothGPVal(3) = ShowBothGPVal(3) + AryYtdThisYrVal(DetailSub) - AryYtdThisYrCos(DetailSub)
                    ShowBothGPVal(4) += AryYtdLastYrQty(DetailSub)
                    ShowBothGPVal(5) += AryYtdLastYrVal(DetailSub)
                    ShowBothGPVal(6) = ShowBothGPVal(6) + AryYtdLastYrVal(DetailSub) - AryYtdLastYrCos(DetailSub)
                Else
                    ' Totals accumulate whichever measure the rows show, values or quantities, so
                    ' each total is in the same units as the rows above it.
                    If ShowValue Then
                        CustPdTy += AryPdThisYrVal(DetailSub)
                        CustPdLy += AryPdLastYrVal(DetailSub)
                        CustYtdTy += AryYtdThisYrVal(DetailSub)
                        CustYtdLy += AryYtdLastYrVal(DetailSub)
                        GPPdTy += AryPdThisYrVal(DetailSub)
                        GPPdLy += AryPdLastYrVal(DetailSub)
                        GPYtdTy += AryYtdThisYrVal(DetailSub)
                        GPYtdLy += AryYtdLastYrVal(DetailSub)
                        GTPdTy += AryPdThisYrVal(DetailSub)
                        GTPdLy += AryPdLastYrVal(DetailSub)
                        GTYtdTy += AryYtdThisYrVal(DetailSub)
                        GTYtdLy += AryYtdLastYrVal(DetailSub)
                    Else
                        CustPdTy += AryPdThisYrQty(DetailSub)
                        CustPdLy += AryPdLastYrQty(DetailSub)
                        CustYtdTy += AryYtdThisYrQty(DetailSub)
                        CustYtdLy += AryYtdLastYrQty(DetailSub)
                        GPPdTy += AryPdThisYrQty(DetailSub)
                        GPPdLy += AryPdLastYrQty(DetailSub)
                        GPYtdTy += AryYtdThisYrQty(DetailSub)
                        GPYtdLy += AryYtdLastYrQty(DetailSub)
                        GTPdTy += AryPdThisYrQty(DetailSub)
                        GTPdLy += AryPdLastYrQty(DetailSub)
                        GTYtdTy += AryYtdThisYrQty(DetailSub)
                        GTYtdLy += AryYtdLastYrQty(DetailSub)
                    End If
                End If
                SomethingPrinted = -1
NextSubP:
                If PrintToFile Then
                    Progress.PBar.Value = SortSub
                    Application.DoEvents()
                End If
            Next

            ' At the end, the last group total is printed before the last customer total, and the
            ' grand total comes after both, matching the nesting used inside the loop.
            If Not PrtCancelled Then
                If SomethingPrinted Then
                    If SortByGroup Or SelectedList > 0 Then
                        If SortByGroup Then
                            If ShowBoth Then
                                For I = 1 To 6
                                    ShowBothVal(I) = ShowBothGPVal(I)
                                Next
                            Else
                                PdTyVal = GPPdTy
                                PdLyVal = GPPdLy
                                YtdTyVal = GPYtdTy
                                YtdLyVal = GPYtdLy
                            End If
                            sCrtTotCode = ""
                            sCrtTotName = "Group Totals"
                            PrintTheLine = -1
                            If ShowValue Then PrintDollars = -1
                            PrintWLYTotals()
                        End If
                    End If
                    If ReportbyCustomer Then
                        If sLastCustName <> "" Then
                            If ShowBoth Then
                                For I = 1 To 6
                                    ShowBothVal(I) = ShowBothCustVal(I)
                                Next
                            Else
                                PdTyVal = CustPdTy
                                PdLyVal = CustPdLy
                                YtdTyVal = CustYtdTy
                                YtdLyVal = CustYtdLy
                            End If

                            sCrtTotCode = ""
                            sCrtTotName = "Customer Totals"
                            sTotalType = "CT"
                            PrintTheLine = -1
                            If ShowValue Then PrintDollars = -1
                            PrintWLYTotals()
                        End If
                    End If

                    Okay = True
                    ' The grand total and the notes under it are left out when each group or
                    ' customer starts on its own page.
                    If NewPageFlag Then Okay = False       'Added v4.1.25
                    If Okay Then                            'Added v4.1.25
                        If ShowBoth Then
                            For I = 1 To 6
                                ShowBothVal(I) = ShowBothGTVal(I)
                            Next
                        Else
                            PdTyVal = GTPdTy
                            PdLyVal = GTPdLy
                            YtdTyVal = GTYtdTy
                            YtdLyVal = GTYtdLy
                        End If

                        sCrtTotCode = ""
                        sCrtTotName = "Grand Totals"
                        sTotalType = "GT"
                        PrintTheLine = -1
                        If ShowValue Then PrintDollars = -1
                        NeedRGB = True              'v4.3.3 Certain conditions require us to reset the Excel Color
                        PrintWLYTotals()


                        XLRow += 1

                        sX = ""
                        If SelectedList > 0 Then sX = "Items include " & SelectBy & " = " & SelectedGroup & " only. "
                        If SortByGroup Then sX &= "Sorted by " & SortBy
                        If sX <> "" Then
                            XLWS.Cells(XLRow, "B").Value = sX : XLRow += 1
                        End If


                        If Not ShowBoth Then

                            If ShowValue Then
                                sX = "The reported figures are Values sold"
                            Else
                                sX = "The reported figures are Quantities sold"
                            End If
                            XLWS.Cells(XLRow, "B").Value = sX : XLRow += 1
                        End If
                    End If

                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
            MainWrapup()
        End If
    End Sub

    ''' <summary>
    ''' Prints the running group total and then resets it. Every group and customer break calls this
    ''' before the next group's rows are added.
    ''' </summary>
    Private Sub ITMWLYGroupTotals()
        If ShowBoth Then
            ShowBothVal(1) = ShowBothGPVal(1)
            ShowBothVal(2) = ShowBothGPVal(2)
            ShowBothVal(3) = ShowBothGPVal(3)
            ShowBothVal(4) = ShowBothGPVal(4)
            ShowBothVal(5) = ShowBothGPVal(5)
            ShowBothVal(6) = ShowBothGPVal(6)
        Else
            PdTyVal = GPPdTy
            PdLyVal = GPPdLy
            YtdTyVal = GPYtdTy
            YtdLyVal = GPYtdLy
        End If
        sCrtTotCode = ""
        sCrtTotName = "Group Totals"
        PrintTheLine = -1
        If ShowValue Then PrintDollars = -1
        PrintWLYTotals()
        GPPdTy = 0            'Added v4.2.9
        GPPdLy = 0
        GPYtdTy = 0
        GPYtdLy = 0
        For I = 1 To 6
            ShowBothGPVal(I) = 0
        Next
    End Sub

    ''' <summary>
    ''' Formats and writes one row, either an item or a total, from ShowBothVal or the four Pd/Ytd
    ''' values, depending on ShowBoth.
    ''' </summary>
    Private Sub PrintWLYTotals()
        Dim PdTyStr As String, PdLyStr As String, PdVarStr As String, PdPCStr As String, PdDlrsY As Int16
        Dim YtdTyStr As String, YtdLyStr As String, YtdVarStr As String, YtdPCStr As String

        'This means that we will print in Dollars to this line even though it is a quantity.  

        'v2.4 Added for Value or Units to be printed or concurrently
        'v2.4 Note that we can do similar here for Variance and Percent if we want to in the future by passing and extra variable.
        If ShowBoth Then
            ShowSub = 1
            Do
                If ShowSub <= 6 Then
                    ' Slots 1-6 are formatted as figures. The dollar sign option applies only to
                    ' the value and margin slots, 2, 3, 5 and 6.
                    FmtStr = ShowBothVal(ShowSub)
                    If ShowSub = 2 Or ShowSub = 3 Or ShowSub = 5 Or ShowSub = 6 Then
                        FmtDlsn = PrintDollars
                    Else
                        FmtDlsn = 0
                    End If
                    PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    ShowBothStr(ShowSub) = FmtStr
                End If
                ' Slots 7-9 are built from the pairs (1,4), (2,5) and (3,6). In ShowBoth mode
                ' YtdTyVal and YtdLyVal serve only as scratch space here. A percentage is left
                ' blank when either side is zero, so there is no division by zero.
                If ShowSub = 7 Or ShowSub = 8 Or ShowSub = 9 Then
                    If ShowSub = 7 Then YtdTyVal = ShowBothVal(1) : YtdLyVal = ShowBothVal(4)
                    If ShowSub = 8 Then YtdTyVal = ShowBothVal(2) : YtdLyVal = ShowBothVal(5)
                    If ShowSub = 9 Then YtdTyVal = ShowBothVal(3) : YtdLyVal = ShowBothVal(6)
                    If YtdTyVal <> 0 And YtdLyVal <> 0 Then
                        AmtV = YtdTyVal / YtdLyVal * 100
                        FmtStr = Str(AmtV) : FmtDlsn = 0 : PreparePercent(FmtStr)
                        ShowBothStr(ShowSub) = FmtStr
                    Else
                        ShowBothStr(ShowSub) = Space(5)
                    End If
                End If
                ShowSub += 1
            Loop Until ShowSub > 9
        Else
            ' Customer and grand totals of values get a whole-dollar number format across this row
            ' and the next. All other rows get a plain number format.
            If (sTotalType = "GT" Or sTotalType = "CT") And ShowValue Then
                'We are printing a Grand Total which in in Dollars and very unlikely to include more than 9 million
                PdDlrsY = -1 : DoublePageNbrMargin(0) : XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).NumberFormat = "$###,###,##0"
            Else
                PdDlrsY = 0 : DoublePageNbrMargin(0) : XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).NumberFormat = "###,###,##0"
            End If
            FmtStr = Str(PdTyVal)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)   'The str value is returned in FmtStr
            sCrtPdTy = FmtStr

            FmtStr = Str(PdLyVal)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)   'The str value is returned in FmtStr
            sCrtPdLy = FmtStr

            AmtV = Val(Str(PdTyVal - PdLyVal))
            FmtStr = Str(AmtV)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)   'The str value is returned in FmtStr
            sCrtPdVar = FmtStr

            ' This is a ratio, not a change. 150 this year against 120 last year gives 125,
            ' meaning 25% more. The cell is left blank when either figure is zero.
            If PdTyVal <> 0 And PdLyVal <> 0 Then
                AmtV = PdTyVal / PdLyVal * 100
                FmtStr = Str(AmtV)
                If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
                PreparePercent(FmtStr)
                sCrtPdPC = FmtStr
            Else
                sCrtPdPC = Space(5)
            End If

            FmtStr = Str(YtdTyVal)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)   'The str value is returned in FmtStr
            sCrtYtdTy = FmtStr

            FmtStr = Str(YtdLyVal)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)   'The str value is returned in FmtStr
            sCrtYtdLy = FmtStr

            FmtStr = Str(YtdTyVal - YtdLyVal)
            If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
            PrepareFigs(FmtStr, OptionBracketNegatives, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtYtdVar = FmtStr

            If YtdTyVal <> 0 And YtdLyVal <> 0 Then
                AmtV = YtdTyVal / YtdLyVal * 100
                FmtStr = Str(AmtV)
                If ShowValue And PdDlrsY Then FmtDlsn = -1 Else FmtDlsn = 0
                PreparePercent(FmtStr)
                sCrtYtdPC = FmtStr
            Else
                sCrtYtdPC = Space(5)
            End If
        End If

        ' A blank row is left above the grand total.
        If Left(sCrtTotName, 5) = "Grand" Then XLRow += 1 'Added v3.7.1
        ' PrintWLYTotalLine draws on the row above XLRow. Called here, before the row is written,
        ' it puts a single line under the last detail row.
        If PrintTheLine And (SummariseGroups = 0 Or sTotalType = "GT" Or sTotalType = "CT") Then
            PrintWLYTotalLine()
            If ShowBoth Then
                XLWS.Range(XLWS.Cells(XLRow, TyQtyCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            Else
                XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            End If
            NeedRGB = False
        End If

        If SummariseGroups = 0 Or sTotalType = "GT" Or sTotalType = "CT" Then
            XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtTotCode
            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtTotName
        End If

        'Quantity or Value with Value and not ShowBoth
        'v4.2.7 show quantity or value regardless ... on Customer report for the value of a quantity sold to the customer
        If ShowBoth Then
            XLWS.Cells(XLRow, TyQtyCol).Value = ShowBothStr(1)
            XLWS.Cells(XLRow, TyValCol).Value = ShowBothStr(2)
            XLWS.Cells(XLRow, TyMgnCol).Value = ShowBothStr(3)
            XLWS.Cells(XLRow, LyQtyCol).Value = ShowBothStr(4)
            XLWS.Cells(XLRow, LyValCol).Value = ShowBothStr(5)
            XLWS.Cells(XLRow, LyMgnCol).Value = ShowBothStr(6)
            If ShowVariance Then
                XLWS.Cells(XLRow, VarQtyCol).Value = ShowBothStr(7)
                XLWS.Cells(XLRow, VarValCol).Value = ShowBothStr(8)
                XLWS.Cells(XLRow, VarMgnCol).Value = ShowBothStr(9)
            End If
        Else
            XLWS.Cells(XLRow, PdTyCol).Value = sCrtPdTy
            XLWS.Cells(XLRow, PdLyCol).Value = sCrtPdLy
            XLWS.Cells(XLRow, YtdTyCol).Value = sCrtYtdTy
            XLWS.Cells(XLRow, YtdLyCol).Value = sCrtYtdLy
            If ShowVariance Then
                XLWS.Columns(PdPcCol & ":" & PdPcCol).NumberFormat = LeftPad("#,###,##0%")
                XLWS.Columns(YtdPcCol & ":" & YtdPcCol).NumberFormat = LeftPad("#,###,##0%")
                XLWS.Cells(XLRow, PdVarCol).Value = sCrtPdVar
                XLWS.Cells(XLRow, PdPcCol).Value = sCrtPdPC
                XLWS.Cells(XLRow, YtdVarCol).Value = sCrtYtdVar
                XLWS.Cells(XLRow, YtdPcCol).Value = sCrtYtdPC
            End If
        End If
        XLRow += 1
        TotLines += 1

        ' Customer totals are followed by an extra blank row, which separates one customer's block
        ' from the next.
        If sTotalType = "CT" Then
            XLRow += 1
            TotLines += 1
        End If

        NbrItems += 1

        ' XLRow has now moved past the total row, so the double underline lands under the total
        ' itself.
        If PrintTheLine And (SummariseGroups = 0 Or sTotalType = "GT" Or sTotalType = "CT") Then
            DoubleUnderline = -1
            PrintWLYTotalLine()
        End If
        ' These two flags affect one call only. Callers must set sTotalType and PrintTheLine again
        ' before every total row. Group totals never set sTotalType.
        PrintTheLine = 0
        sTotalType = ""

    End Sub

    ''' <summary>
    ''' This always draws on row XLRow - 1 from LeftCol to sRightCol. DoubleUnderline is a one-shot
    ''' flag that is cleared after a double line is drawn, so the next call draws a single line
    ''' unless it is set again.
    ''' </summary>
    Private Sub PrintWLYTotalLine()
        If DoubleUnderline Then
            XLWS.Range(XLWS.Cells(XLRow - 1, LeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            DoubleUnderline = False
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, LeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
    End Sub

    ''' <summary>
    ''' TotLines restarts at 0 for the new page. Once something has been printed, a page break taken
    ''' with NeedHdg at 0 skips the headings completely. Page setup runs only before the first row:
    ''' one page wide, any number of pages tall, with a vertical break at column K.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Sales by Item (With Last Year)" 'v3.7.2
        'v2.4 "Margin" column added in both columns
        'The rest of the columns actually exist in the Excel work sheet and can be used there are very well as here.

        If PrintToFile Then
            MergeCols = "DF"
            If SomethingPrinted Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    GoTo DontCont
                End If
                ' With NewPageFlag set, a manual page break is added at the current row before the
                ' headings are repeated.
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1 'This might already be -1 on the first page of the report
                    PageNbr = 0
                End If
            Else
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
                XLWS.PageSetup.FitToPagesTall = 0
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If

        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then
            Exit Sub
        End If
        XLRow += 1 : TotLines += 1
        If ShowBoth Then
            XLWS.Range(XLWS.Cells(XLRow, TyValCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, TyValCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 10
            XLWS.Cells(XLRow, TyGapCol).ColumnWidth = 4
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, TyValCol).Value = "This Year"
            XLWS.Cells(XLRow, LyValCol).Value = "Last Year"
            If ShowVariance Then
                XLWS.Cells(XLRow, VarValCol).Value = "Variance"
            End If
            XLRow += 1 : TotLines += 1
            XLWS.Range(XLWS.Cells(XLRow, TyValCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, TyValCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 10
            XLWS.Cells(XLRow, TyGapCol).ColumnWidth = 4
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
            XLWS.Cells(XLRow, TyQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, TyValCol).Value = "Value"
            XLWS.Cells(XLRow, TyMgnCol).Value = "Margin"
            XLWS.Cells(XLRow, LyQtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, LyValCol).Value = "Value"
            XLWS.Cells(XLRow, LyMgnCol).Value = "Margin"
            If ShowVariance Then
                XLWS.Cells(XLRow, VarQtyCol).Value = "Quantity"
                XLWS.Cells(XLRow, VarValCol).Value = "Value"
                XLWS.Cells(XLRow, VarMgnCol).Value = "Margin"
            End If
            XLRow += 1 : TotLines += 1
            PrintWLYTotalLine()
            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 10
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
            XLRow += 1 : TotLines += 1
        Else
            XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 10
            XLWS.Cells(XLRow, PdGapCol).ColumnWidth = 4
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            ' The period headings use the month of the To date, which matches the single month
            ' held in the period columns.
            iMth = Val(Mid(sToYMD, 5, 2))
            sX = Months(iMth)
            MergeCols = PdTyCol & PdLyCol
            MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
            XLWS.Cells(XLRow, sMergeLeftCol).Value = sX

            MergeCols = YtdTyCol & YtdLyCol
            MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol) : XLWS.Cells(XLRow, sMergeLeftCol).Value = "Selected Period"
            XLRow += 1 : TotLines += 1
            XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 10
            XLWS.Cells(XLRow, PdGapCol).ColumnWidth = 4
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
            XLWS.Cells(XLRow, PdTyCol).Value = "This Year"
            XLWS.Cells(XLRow, PdLyCol).Value = "Last Year"
            If ShowVariance Then
                XLWS.Cells(XLRow, PdVarCol).Value = "Variance $"
                XLWS.Cells(XLRow, PdPcCol).Value = "Variance %"
            End If

            XLWS.Cells(XLRow, YtdTyCol).Value = "This Year"
            XLWS.Cells(XLRow, YtdLyCol).Value = "Last Year"
            If ShowVariance Then
                XLWS.Cells(XLRow, YtdVarCol).Value = "Variance $"
                XLWS.Cells(XLRow, YtdPcCol).Value = "Variance %"
            End If
            XLRow += 1 : TotLines += 1
            XLWS.Range("A" & XLRow).Font.Bold = False 'We don't want the Item Heading to be in Bold
            SetWLYColumns()
            ' The heading row is already behind XLRow, so the line goes under the column headings.
            PrintWLYTotalLine() : TotLines += 1
            ' These widths are set after SetWLYColumns, so the item name width of 25 here replaces
            ' the 30 set there.
            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 10
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25
            XLWS.Cells(XLRow, PdGapCol).ColumnWidth = 4
            XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Columns(PdTyCol & ":" & sRightCol).NumberFormat = LeftPad("###,###,##0")

            If ShowVariance Then
                XLWS.Columns(PdPcCol & ":" & PdPcCol).NumberFormat = LeftPad("###,###,##0%")
                XLWS.Columns(YtdPcCol & ":" & YtdPcCol).NumberFormat = "###,###,##0%"
            End If

            XLRow += 1 : TotLines += 1
            XLWS.Range("A" & XLRow).Font.Bold = False
        End If

DontCont:
        ' The cell at the start of the row just written is selected so that freezing panes keeps
        ' the headings and column A in view.
        sX = "A" & XLRow - 1
        XLWS.Range(sX, sX).Select()       'added v3.7.2

        XLAPP.ActiveWindow.FreezePanes = True 'This freezes the cell selected and the ones left and above.

    End Sub

    ''' <summary>
    ''' The number format is applied from the first figure column through YtdPcCol, and the two
    ''' percentage columns are then overridden. Reversing these steps would leave the percentage
    ''' columns as plain numbers.
    ''' </summary>
    Private Sub SetWLYColumns()

        XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 10
        XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 30
        XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, ItemCodeCol), XLWS.Cells(XLRow + 1, ItemNameCol)).HorizontalAlignment = Excel.Constants.xlLeft
        XLWS.Range(XLWS.Cells(XLRow, PdTyCol), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        If ShowVariance Then
            XLWS.Columns(PdTyCol & ":" & YtdPcCol).NumberFormat = LeftPad("###,###,##0")
            XLWS.Columns(PdPcCol & ":" & PdPcCol).NumberFormat = LeftPad("###,##0%")
            XLWS.Columns(YtdPcCol & ":" & YtdPcCol).NumberFormat = LeftPad("###,##0%")
        End If
    End Sub

    ''' <summary>
    ''' This sets sCrtGroup and ItemGroup(ItemSub) from the item's sort list. An item outside the
    ''' selected list leaves with 20 spaces in sCrtGroup and its ItemGroup entry unchanged. An item
    ''' in the sort list but with no group gets "No Group allocated", and a blank group becomes 25
    ''' spaces. The sort keys hold only 20 characters of it.
    ''' </summary>
    Private Sub GetGroupDetails(ByRef ItemSub)
        'Called by Sales reports to get "sCrtGroup".  This is based on either the Select or the Sort variables

        sCrtGroup = Space(20)
        If SelectedList > 0 Then
            If SelectedList = 1 Then
                If Not InvItemList1ID(ItemSub) = SelectedListID Then Exit Sub
            ElseIf SelectedList = 2 Then
                If Not InvItemList2ID(ItemSub) = SelectedListID Then Exit Sub
            ElseIf SelectedList = 3 Then
                If Not InvItemList3ID(ItemSub) = SelectedListID Then Exit Sub
            End If
        End If
        SortListID = 0
        If SortByGroup And SortListNbr > 0 Then
            If SortListNbr = 1 Then SortListID = InvItemList1ID(ItemSub)
            If SortListNbr = 2 Then SortListID = InvItemList2ID(ItemSub)
            If SortListNbr = 3 Then SortListID = InvItemList3ID(ItemSub)
        End If
        sCrtGroup = ""

        Call GetCustomListText(CustomListID, TotListSub, SelectedListID, SortListID, ShowListID, sXSelectGrp, sXSortGrp, sXShowGrp, 25)
        If SelectedList > 0 And sXSelectGrp = "" Then sXSelectGrp = "No Group allocated" : sCrtGroup = sXSelectGrp

        If SortByGroup And SortListNbr > 0 And sXSortGrp = "" Then sXSortGrp = "No Group allocated"
        ' The sort group always overwrites whatever was set from the select group just above.
        sCrtGroup = sXSortGrp
        If sCrtGroup = "" Then sCrtGroup = Space(25)
        ItemGroup(ItemSub) = sCrtGroup
    End Sub

    ''' <summary>
    ''' This grows every per-row array by 200 while keeping the existing entries. Any new array
    ''' indexed by the same row number must be added here too, or it falls out of step with the
    ''' others. ReDim Preserve can only change the last dimension, so the month index must stay
    ''' first in the 2-D arrays.
    ''' </summary>
    Private Sub ExpandArrays()
        MaxArySub += 200
        ReDim Preserve AryItemUID(MaxArySub)                                  'Holds Item UIDs
        ReDim Preserve AryCustUID(MaxArySub)                                  'Holds Customer UIDs
        ReDim Preserve AryPdThisYrVal(MaxArySub)                              'Holds Item Value This Year for Period
        ReDim Preserve AryPdLastYrVal(MaxArySub)                              'Holds Item Value Last Year for Period
        ReDim Preserve AryYtdThisYrVal(MaxArySub)                             'Holds Item Value This Year to Date
        ReDim Preserve AryYtdThisYrCos(MaxArySub)                             'Holds Item Cost Value This Year to Date
        ReDim Preserve AryYtdLastYrVal(MaxArySub)                             'Holds Item Value Last Year to Date
        ReDim Preserve AryYtdLastYrCos(MaxArySub)                             'Holds Item Cost Value Last Year to Date
        ReDim Preserve AryPdThisYrQty(MaxArySub)                              'Holds Item Qty This Year for Period
        ReDim Preserve AryPdLastYrQty(MaxArySub)                              'Holds Item Qty Last Year for Period
        ReDim Preserve AryYtdThisYrQty(MaxArySub)                             'Holds Item Qty This Year to Date
        ReDim Preserve AryYtdLastYrQty(MaxArySub)                             'Holds Item Qty Last Year to Date
        ReDim Preserve AryMthQty(12, MaxArySub)                               'Holds Item Qty for Each Month Jan .. Dec
        ReDim Preserve AryMthVal(12, MaxArySub)                               'Holds Item Val for Each Month Jan .. Dec
        ReDim Preserve AryMthCOS(12, MaxArySub)                               'Holds Item Cost for Each Month Jan .. Dec
        ReDim Preserve AryTotalQty(MaxArySub)                                 'Holds Item Total qty for Each Month Jan .. Dec
        ReDim Preserve AryTotalVal(MaxArySub)                                 'Holds Item Total val for Each Month Jan .. Dec
        ReDim Preserve AryTotalCOS(MaxArySub)                                 'Holds Item Cost Total val for Each Month Jan .. Dec
        ReDim Preserve AryMthSOHQty(12, MaxArySub)                            'Holds Stock on Hand Qty for Each Month Jan .. Dec
        ReDim Preserve AryMthSOHVal(12, MaxArySub)                            'Holds Stock on Hand Value for Each Month Jan .. Dec
        ReDim Preserve AryTurnTot(MaxArySub)                                  'Holds Item Stock Turnover for Each Month Jan .. Dec
        ReDim Preserve AryMargin(MaxArySub)
        ReDim Preserve AryMarkup(MaxArySub)
        ReDim Preserve AryFound(MaxArySub)

    End Sub

    ''' <summary>
    ''' Gives an Excel number format a one-space left margin, so figures in narrow columns do not
    ''' run into the column to their left.
    ''' </summary>
    Private Function LeftPad(ByVal sFormat As String) As String
        Return " " & sFormat
    End Function

    ''' <summary>
    ''' Kept for the printed layout, where totals take a double page-number margin. The report now
    ''' goes to Excel, which sets its own margins, so there is nothing to adjust.
    ''' </summary>
    Private Sub DoublePageNbrMargin(ByVal Extra As Short)
    End Sub
End Module
