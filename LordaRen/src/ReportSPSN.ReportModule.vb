' Builds a salesperson commission report and writes it row by row to an Excel worksheet. The
' routine resets the shared module-level arrays and totals, then collects the date range and
' filter choices from dialogs. Item commission rates are loaded only when they are needed, and
' SPSN_ItemsRead keeps them for later runs. Customers and employee cards are loaded next, and the
' user ticks the salespersons to report. Invoices (basis "I") or customer payments (basis "C"/"P")
' are then read page by page through the API, and each qualifying sale goes through UpdateArray or
' GetSaleInvoice into parallel arrays indexed 1..TotInvSub. Those sales are sorted on fixed-width
' keys and printed with salesperson, currency and grand totals through the shared helpers.
Imports VB = Microsoft.VisualBasic

Partial Module ReportSPSN
    ''' <summary>
    ''' RptNo is not read here; the result is the worksheet rows plus shared flags. Every early exit
    ''' leaves through Exit Sub, and most exits call MainWrapup first. The exits after a failed API
    ''' read set Okay = False instead, and the exits after an escape press leave EscapeKeyPressed
    ''' set.
    ''' </summary>
    Public Sub SPCOMMReport(ByRef RptNo As String)

        ' Each per-sale array restarts at a single element with MaxInvSub = 0. These arrays are
        ' parallel: one sale has the same subscript CrtSub in all of them, so any array added here
        ' must be resized wherever the others grow.
        MaxInvSub = 0
        ReDim ArySaleUID(MaxInvSub), ArySPSub(MaxInvSub), AryCustSub(MaxInvSub), AryPmtDate(MaxInvSub), AryPmtAmt(MaxInvSub)
        ReDim AryApplied(MaxInvSub), AryInvDate(MaxInvSub), AryInvNo(MaxInvSub), AryInvAmt(MaxInvSub), AryPONbr(MaxInvSub)
        ReDim AryTax(MaxInvSub), AryFreight(MaxInvSub), AryNet(MaxInvSub), AryItemTotal1(MaxInvSub), AryItemTotal2(MaxInvSub)
        ReDim AryItemComm(MaxInvSub), AryInvType(MaxInvSub)
        ReDim AryInvForeignCode(MaxInvSub), AryInvForeignAmt(MaxInvSub), AryInvForeignPmtAmt(MaxInvSub), AryInvForeignNet(MaxInvSub)
        ReDim AryInvForeignTax(MaxInvSub), AryInvForeignFreight(MaxInvSub), AryInvForeignAmtApplied(MaxInvSub)

        ' The salesperson arrays are filled from subscript 1 by UpdateSalesPersonArray, and
        ' TotSPSub counts them. Subscript 0 stays unused and stands for "no salesperson" wherever
        ' ArySPSub holds 0.
        MaxSPSub = 0
        ReDim ArySPersonUID(MaxSPSub), ArySPersonName(MaxSPSub), ArySPersonRate(MaxSPSub), ArySPersonGSTRate(MaxSPSub)

        ' The tick-box arrays are cleared here and resized later to TotSPSub + 1, once the number
        ' of salespersons is known.
        MaxTBItems = 0
        ReDim AryTBItemUID(MaxTBItems), AryTBArySub(MaxTBItems), AryTBoxName(MaxTBItems), AryTBItemSelected(MaxTBItems)

        ' The item rates are listed only as the items are read, so they are kept while the items
        ' read are kept.
        If Not SPSN_ItemsRead Then ReDim ItemRate(20)

        ' All counters and totals are zeroed so that a second run in the same session does not
        ' carry over figures from the first.
        CreditLineRecsRead = 0
        CurrencyPrinted = 0
        ForeignSalesFound = 0
        XItemListNbr = 0
        LongestCustName = 0
        NbrNoCode = 0
        If Not SPSN_ItemsRead Then NbrRates = 0
        NbrSPrinted = 0
        NewPage = 0
        ' -1 is VB's True. Setting NeedHdg makes the first printed row call DoNewPage, which
        ' produces the heading.
        NeedHdg = -1
        ' NbrWdth is the field width handed to PrepareFigs for every money column, and
        ' RptCustNameLen is the width that customer names are cut to at output.
        NbrWdth = 11
        RptCustNameLen = 30
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        PmtLinesRecsRead = 0
        PmtRecsRead = 0
        SalesRecsRead = 0
        sLastSPName = ""
        ' The print dialog is switched off again (ShowPrtDialog = 0) once output goes to an Excel
        ' file.
        ShowPrtDialog = -1
        SomethingPrinted = 0
        ' With SortThembyDate set, each sort key gets the salesperson name, the date and the
        ' subscript. Without it the keys stay blank.
        SortThembyDate = -1
        SPSub = 0
        TotInvSub = 0
        TotLines = 0
        TotSPSub = 0
        XLRow = 0

        ' Three levels of running totals are kept. SP* is cleared at each salesperson change, FC*
        ' builds the per-currency total, and Gr* builds the grand total printed when amounts are
        ' converted to local currency.
        SPInvAmt = 0
        SPPaidAmt = 0
        SPApplied = 0
        SPTax = 0
        SPFreight = 0
        SPNetAmt = 0
        SPComm = 0
        FCInvAmt = 0
        FCPaidAmt = 0
        FCApplied = 0
        FCTax = 0
        FCFreight = 0
        FCNetAmt = 0
        FCComm = 0
        FCRate1 = 0
        FCRate2 = 0
        GrInvAmt = 0
        GrPaidAmt = 0
        GrApplied = 0
        GrTax = 0
        GRFreight = 0
        GRNetAmt = 0
        GRComm = 0
        GrRate1 = 0
        GrRate2 = 0

        ' Configured page lengths (PTLines/LSLines) win when they are set. Otherwise, for the
        ' 9-point body font, the defaults are 66 portrait lines and 48 landscape lines.
        BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines : LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
        End If

        ' The report runs in landscape (PrnOrient = 2), so the landscape line count sets the
        ' page-break limit that TotLines is checked against.
        RptLines = LscpLines
        PrnOrient = 2

        ' DatefromKeys chooses which date dialog to show. Both dialogs return the same four
        ' values. A false ExitOkay means the user cancelled, and the run is wound up.
        If DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX : sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX : sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' An escape press leaves straight away without calling MainWrapup.
        If EscapeKeyPressed Then Exit Sub

        ' The from/to dates are turned into the query forms used below. sODBCFromDate is the start
        ' of the API date filters, and the flipped dates go into the text-driver heading lines.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' The choices from FilterSPComm come back in shared variables. CommissionBasis chooses
        ' between reading invoices ("I") and reading payments ("C" or "P"). CommissionSource
        ' chooses between salesperson rates ("S") and item rates ("I").
        FilterSPComm.ShowDialog()
        If Not ExitOkay Then
            MainWrapup()
            Exit Sub
        Else
            CommissionBasis = CommissionBasis : CommissionSource = CommissionSource
            ' Any CommissionSource other than "S" or "I", including an empty one, falls back to
            ' salesperson rates.
            If CommissionSource <> "S" And CommissionSource <> "I" Then CommissionSource = "S"
            AppliedOnly = AppliedOnly : CreditsOnly = CreditsOnly

            FilterSPComm.Dispose()
            ' Item rates are needed only for item-sourced commission. Once SPSN_ItemsRead is set,
            ' this whole inventory read is skipped on later runs.
            If CommissionSource = "I" Then
                If Not SPSN_ItemsRead Then
                    XItemListNbr = 0
                    MaxSPNItemSub = 0
                    TotSPNItemSub = 0
                    ReDim SpcItemUID(MaxSPNItemSub), SpcItemCode(MaxSPNItemSub), SpcItemName(MaxSPNItemSub)
                    ReDim SpcItemList1ID(MaxSPNItemSub), SpcItemList2ID(MaxSPNItemSub), SpcItemList3ID(MaxSPNItemSub), SpcItemCommRate(MaxSPNItemSub)
                    '          Get MYOB Inventory Item details
                    RecCount = 0
                    ReadingDBase.Msg.Text = "Requesting Item details ..." : ReadingDBase.Show()

                    Dim API2_ItemResult As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Inventory.Item)
                    Dim APIItemSvc As New MYOB.AccountRight.SDK.Services.Inventory.ItemService(APIConfig, Nothing, APITokens)
                    Dim ItemCollection As New VB.Collection
                    Dim API2_Item As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.Item
                    Try
                        ' Items are requested ordered by UID. Each further page is fetched with
                        ' the query from NextPageLink until no next page exists, and every page is
                        ' collected before any item is processed.
                        sX = "?$orderby=UID"
                        API2_ItemResult = APIItemSvc.GetRange(APIDataFile, sX, APICredentials)
                        For Each API2_Item In API2_ItemResult.Items
                            ItemCollection.Add(API2_Item)
                        Next
                        Do Until API2_ItemResult.NextPageLink Is Nothing
                            API2_ItemResult = APIItemSvc.GetRange(APIDataFile, API2_ItemResult.NextPageLink.Query, APICredentials)
                            For Each API2_Item In API2_ItemResult.Items
                                ItemCollection.Add(API2_Item)
                            Next
                        Loop
                    Catch ex As Exception
                        sX = "No Items found"
                        iMsgR = MsgBox(sX)
                        Okay = False
                        Exit Sub
                    End Try

                    ' The progress window opens on the first item. Its range is 1..Count, and
                    ' RecCount is raised after each item, inactive or not, so the bar reaches
                    ' Count at the end.
                    For Each API2_Item In ItemCollection
                        If RecCount = 0 Then
                            ReadingDBase.Close()
                            Progress.PBar.Minimum = 1 : Progress.PBar.Maximum = ItemCollection.Count
                            Progress.Text = "Reading Inventory Items ..." : Progress.Show()
                            ProgressShowing = True
                        End If
                        ' The empty Then branch drops inactive items unless IncludeInactiveItems
                        ' is set. Dropped items still advance the progress count.
                        If (Not API2_Item.IsActive) And Not IncludeInactiveItems Then
                        Else
                            XItemUID = API2_Item.UID.ToString
                            sCrtItemCode = API2_Item.Number
                            sCrtItemName = API2_Item.Name
                            XList1ID = 0 : XList2ID = 0 : XList3ID = 0
                            ' The three custom-list labels are searched, ignoring case, for
                            ' "COMMISSION RATE", and the first list that matches sets
                            ' XItemListNbr. A missing list throws and is caught. XItemListNbr is
                            ' not cleared per item, so an item with no matching label reads the
                            ' list number found on an earlier item.
                            For I = 1 To 3
                                Try
                                    If I = 1 Then sX = API2_Item.CustomList1.Label.ToString
                                    If I = 2 Then sX = API2_Item.CustomList2.Label.ToString
                                    If I = 3 Then sX = API2_Item.CustomList3.Label.ToString
                                    If InStr(UCase(sX), "COMMISSION RATE") > 0 Then XItemListNbr = I : Exit For
                                Catch ex As Exception
                                    sX = ""
                                End Try
                            Next
                            Try
                                ' Val reads the leading number of the list value. For example,
                                ' "12.5" gives 12.5 and a non-numeric value gives 0.
                                If XItemListNbr = 1 Then sX = API2_Item.CustomList1.Value.ToString
                                If XItemListNbr = 2 Then sX = API2_Item.CustomList2.Value.ToString
                                If XItemListNbr = 3 Then sX = API2_Item.CustomList3.Value.ToString
                                CommRate = Val(sX)
                            Catch ex As Exception
                                ' A list with no value gives no rate, not the previous item's.
                                sX = "" : CommRate = 0
                            End Try
                            ' UpdateItemArray takes the item through the shared XItemUID,
                            ' sCrtItemCode, sCrtItemName, XList*ID and CommRate variables, which
                            ' is why they are all set just before it.
                            UpdateItemArray()
                        End If

START_READING_NEXT_INVENTORY_ITEM:
                        ' Escape is checked after every item, and the loop stops at the next step
                        ' once it is pressed.
                        RecCount += 1
                        Progress.PBar.Value = RecCount
                        Application.DoEvents()
                        If EscapeKeyPressed Then Exit For
                    Next
                    If ProgressShowing Then
                        Progress.Close() : ProgressShowing = False
                    End If
                    If EscapeKeyPressed Then Exit Sub

                    ' If no item had a "Commission Rate" list, the run stops. SPSN_ItemsRead stays
                    ' unset, so the next run reads the items again.
                    If XItemListNbr = 0 Then
                        sTxt = "There is no Custom List set up in Items for Commission Rate "
                        iMsgR = MsgBox(sTxt, , "Commission Rate") : MainWrapup()
                        Exit Sub
                    End If

                    SPSN_ItemsRead = -1
                End If
            End If

            ' The customer read is repeated while it reports TimeOutError. It ends on success, on
            ' an escape press or when Okay is cleared.
            If Not CustomersHaveBeenReadByID Then
                Do
                    ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                    If EscapeKeyPressed Or Not Okay Then
                        Exit Sub
                    Else
                        If Not TimeOutError Then
                            Exit Do
                        End If
                    End If
                Loop
            End If

            RecordsRead = 0

            ''        Get MYOB Salespersons (Salesperson = Employees in MYOB)
            If APIDriver Then
                Dim API2_EmployeesResult As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Employee)
                Dim APIEmployeeSvc As New MYOB.AccountRight.SDK.Services.Contact.EmployeeService(APIConfig, Nothing, APITokens)
                Dim API2_Employees As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Employee
                Dim EmployeeCollection As New VB.Collection
                Try
                    ' Cards are read page by page until NextPageLink is Nothing.
                    sX = "?$orderby=UID"
                    API2_EmployeesResult = APIEmployeeSvc.GetRange(APIDataFile, sX, APICredentials)
                    For Each API2_Employees In API2_EmployeesResult.Items
                        EmployeeCollection.Add(API2_Employees)
                    Next
                    Do Until API2_EmployeesResult.NextPageLink Is Nothing
                        API2_EmployeesResult = APIEmployeeSvc.GetRange(APIDataFile, API2_EmployeesResult.NextPageLink.Query, APICredentials)
                        For Each API2_Employees In API2_EmployeesResult.Items
                            EmployeeCollection.Add(API2_Employees)
                        Next
                    Loop
                Catch ex As Exception
                    sX = "No Employee Cards found"
                    iMsgR = MsgBox(sX)
                    Okay = False
                    Exit Sub
                End Try

                ' Individuals are named "Last, First". For example, last "Smith" and first "Ann"
                ' give "Smith, Ann", and a first name alone gives "Ann". Cards that are not
                ' individuals use CompanyName.
                For Each API2_Employees In EmployeeCollection
                    XItemUID = API2_Employees.UID.ToString
                    sCrtSPName = ""
                    If API2_Employees.IsIndividual Then
                        sCrtFirstName = API2_Employees.FirstName : sCrtLastName = API2_Employees.LastName
                        If sCrtLastName <> "" Then sCrtSPName = sCrtLastName
                        If sCrtFirstName <> "" Then
                            If sCrtLastName <> "" Then
                                sCrtSPName &= ", " & sCrtFirstName
                            Else
                                sCrtSPName = sCrtFirstName
                            End If
                        End If
                    Else
                        sCrtSPName = API2_Employees.CompanyName
                    End If
                    ' UpdateSalesPersonArray reads XItemUID, sCrtSPName and sNotesText from the
                    ' shared variables.
                    sNotesText = API2_Employees.Notes
                    UpdateSalesPersonArray()
                Next
            Else

            End If

            If TotSPSub = 0 Then
                sTxt = "No Salespersons found "
                iMsgR = MsgBox(sTxt, , "No Salespersons") : MainWrapup()
                Exit Sub
            End If

            ''        Set up To Create a tick box array For Salesperson selection
            FilterTickBoxes.CurrentArray = "SPCOMM"
            FilterTickBoxes.Text = "Salespersons"
            FilterTickBoxes.LblHeading.Text = " Select your Salespersons "
            FilterTickBoxes.LstGroup.Items.Clear()
            ' Both arrays get TotSPSub + 1 slots so that subscripts 0..TotSPSub are valid.
            ReDim AryTBItemSelected(TotSPSub + 1)
            ReDim TickBoxUID(TotSPSub + 1)
            If IncludeNoSP Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem("No Salesperson allocated", 0))
            End If
            For SPSub = 1 To TotSPSub
                sX = ArySPersonName(SPSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySPersonName(SPSub), SPSub))
                TickBoxUID(SPSub) = ArySPersonUID(SPSub)
            Next
            FilterTickBoxes.TotTBSub = TotSPSub
            ' Every entry starts ticked, so the default report covers all salespersons.
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = -1
            ' The form's Load handler is called directly so the list is set up before ShowDialog
            ' displays it.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup() : Exit Sub
            Else
                ''            OK so now we Set TICKBOX array flags For selected Salespersons in all arrays
                TickBoxItemsSelected = 0
                For I = 1 To TotTBItems
                    If AryTBItemSelected(I) Then
                        TickBoxItemsSelected += 1
                    End If
                Next

                ' For basis "I", invoices dated in the range are read with $top/$skip paging. The
                ' loop ends on the first empty page.
                If CommissionBasis = "I" Then
                    CanCombineJobs = -1 : SalesByDate = True : TargetTable = "INV"

                    Dim API2_InvoicesResult As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)
                    Dim APIInvSvc As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
                    Dim InvColln As New VB.Collection
                    Dim API2_Inv As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
                    ' PageSkipV starts at -100 and gains 100 before each request, so the skips run
                    ' 0, 100, 200 and so on.
                    PageTopV = 100 : PageSkipV = 0 - PageTopV
                    Do
                        Try
                            PageSkipV += 100
                            ' The range is half-open. It includes sales on or after the from date
                            ' and excludes sales from the day after the to date onward.
                            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                            API2_InvoicesResult = APIInvSvc.GetRange(APIDataFile, sX, APICredentials)
                            If API2_InvoicesResult.Items.Count = 0 Then Exit Do
                            For Each API2_Inv In API2_InvoicesResult.Items
                                InvColln.Add(API2_Inv)
                            Next
                        Catch ex As Exception
                            Okay = False
                            sX = "Error when reading Item Sales: " & vbNewLine
                            sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                            If TimeOutError Then
                                sX &= "  Do you wish to continue? "
                                iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                                If iMsgR = vbNo Then EscapeKeyPressed = True
                            Else
                                MessageBox.Show(sX, "An Error has occured ")
                                EscapeKeyPressed = True
                            End If
                            If EscapeKeyPressed Then
                                ReadingDBase.Close() : Okay = False : Exit Sub
                            End If
                            PageTopV = 100 : PageSkipV = -100 : TimeOutError = 0 : InvColln.Clear()
                        End Try
                    Loop

                    RecCount = 0
                    For Each API2_Inv In InvColln
                        If RecCount = 0 Then
                            ' Here the bar runs from 0 to the invoice count, and it is advanced
                            ' for every invoice, including skipped ones.
                            Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = InvColln.Count
                            Progress.Text = "Reading Sales Invoices ..." : Progress.Show()
                            ProgressShowing = True
                        End If

                        sX = API2_Inv.Number
                        XSaleUID = API2_Inv.UID.ToString
                        ' Only the first letter of the invoice type is kept. Item-sourced
                        ' commission keeps only "I" invoices.
                        sInvoiceType = Left(API2_Inv.InvoiceType.ToString, 1)
                        If sInvoiceType = "I" Then sX = "Item"
                        If sInvoiceType = "S" Then sX = "Service"
                        If sInvoiceType = "P" Then sX = "Professional"
                        If sInvoiceType = "T" Then sX = "Time Billing"
                        If sInvoiceType = "M" Then sX = "Miscellaneous"

                        ' The status is reduced to a code: "O" for open, "C" for closed, "CR" for
                        ' credit. The credit check below also drives CreditsOnly and the "C"
                        ' record type.
                        If API2_Inv.Status.ToString = "Open" Then sCrtStatus = "O"
                        If API2_Inv.Status.ToString = "Closed" Then sCrtStatus = "C"
                        If API2_Inv.Status.ToString = "Credit" Then sCrtStatus = "CR"

                        If CommissionSource = "I" And sInvoiceType <> "I" Then GoTo NEXT_INVOICE
                        If CreditsOnly Then
                            If API2_Inv.Status.ToString <> "Credit" Then GoTo NEXT_INVOICE
                        End If
                        sCrtType = "I" : If API2_Inv.Status.ToString = "Credit" Then sCrtType = "C"

                        ' A sale without a salesperson throws when the UID is read. The catch
                        ' turns that into an empty UID, so it is handled as unallocated.
                        Try
                            sCrtSalesPersonUID = API2_Inv.Salesperson.UID.ToString
                        Catch ex As Exception
                            sXSalesPerson = "" : sCrtSalesPersonUID = ""
                        End Try
                        ' The salesperson is found by a linear search on UID, and CrtSub = 0 means
                        ' no match. An unmatched sale is kept only with IncludeNoSP, and a matched
                        ' one only if its salesperson was ticked.
                        LastSPSub = 1000 : CrtSPSub = 0
                        For SPSub = 1 To TotSPSub
                            If ArySPersonUID(SPSub) = sCrtSalesPersonUID Then
                                CrtSPSub = SPSub
                                Exit For
                            End If
                        Next SPSub
                        If CrtSPSub = 0 Then
                            If Not IncludeNoSP Then GoTo NEXT_INVOICE
                        Else
                            If Not AryTBItemSelected(CrtSPSub) Then GoTo NEXT_INVOICE
                        End If

                        XSaleID = 0 : XSaleUID = API2_Inv.UID.ToString : XCrtGuid = API2_Inv.UID  'MAY1017
                        sXInvDate = API2_Inv.Date
                        sCrtInvNo = API2_Inv.Number
                        ' Leading zeros are removed one character per pass, with the passes
                        ' bounded by the original length. For example, "00123" becomes "123" and
                        ' "000" becomes "".
                        For I = 1 To Len(sCrtInvNo)
                            If Left(sCrtInvNo, 1) = "0" Then sCrtInvNo = Mid(sCrtInvNo, 2)
                        Next
                        sCrtPONbr = API2_Inv.CustomerPurchaseOrderNumber
                        For I = 1 To Len(sCrtPONbr)
                            If Left(sCrtPONbr, 1) = "0" Then sCrtPONbr = Mid(sCrtPONbr, 2)
                        Next

                        ' Amounts are taken at an exchange rate of 1, so base-currency figures are
                        ' stored as the API returns them.
                        XExchRate = 1
                        If XExchRate = 0 Then XExchRate = 1
                        ' For item invoices, Get_API_ItemRates fills ItemTotal1, ItemTotal2 and
                        ' ItemComm from the sale's lines and the cached item rates.
                        If CommissionSource = "I" And sInvoiceType = "I" Then Get_API_ItemRates(XSaleUID, XSaleID, ItemTotal1, ItemTotal2, ItemComm)
                        XFreight = API2_Inv.Freight * XExchRate
                        XTax = API2_Inv.TotalTax * XExchRate
                        ' For a tax-inclusive sale, tax is taken off the subtotal. For example, a
                        ' subtotal of 115 with tax of 15 gives 100.
                        If API2_Inv.IsTaxInclusive Then
                            XTotal = (API2_Inv.Subtotal - XTax) * XExchRate
                        Else
                            XTotal = API2_Inv.Subtotal * XExchRate
                        End If

                        XSaleTot = API2_Inv.TotalAmount
                        XBalance = API2_Inv.BalanceDueAmount * XExchRate
                        sXStatus = API2_Inv.Status.ToString

                        ' Freight and tax are rounded to 2 decimal places before they are stored.
                        Roundup(XFreight, 2) : Roundup(XTax, 2)

                        ' A local-currency sale has no foreign currency, and reading it throws.
                        ' The catch zeroes all foreign figures and leaves an empty code, which
                        ' later sends the row down the local printing path.
                        Try
                            ForeignCode = API2_Inv.ForeignCurrency.Code
                            ForeignBalanceDue = API2_Inv.BalanceDueAmountForeign.Value
                            ForeignTotal = API2_Inv.TotalAmountForeign.Value
                            ForeignFreight = API2_Inv.FreightForeign.Value
                            ForeignTax = API2_Inv.TotalTaxForeign.Value
                        Catch ex As Exception
                            ForeignAmt = 0 : ForeignPmtAmt = 0 : ForeignCode = ""
                            ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
                        End Try

                        ' BinarySearch expects DT_CardUID to be sorted by UID and returns a
                        ' positive subscript when it finds the customer. 0 means an unknown
                        ' customer, which prints with a blank name.
                        XCustUID = API2_Inv.Customer.UID.ToString
                        sCrtCustName = ""
                        CustSub = BinarySearch(DT_CardUID, XCustUID, TotCustSub)
                        If CustSub > 0 Then
                            sXCustomer = DT_CustName(CustSub)
                        Else
                            CustSub = 0
                        End If

                        ' FindSPerson sets SPSub from the UID. UpdateArray then appends the sale
                        ' to the parallel arrays, using SPSub, CustSub and the shared current-sale
                        ' variables.
                        If sCrtSalesPersonUID <> "" Then
                            FindSPerson(sCrtSalesPersonUID)
                            If SPSub > 0 Then
                                UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
                            End If
                        Else
                            ' SPSub = 0 marks an unallocated sale. Later it prints as "No
                            ' Salesperson allocated".
                            SPSub = 0
                            If IncludeNoSP Then
                                UpdateArray(XSaleTot, XTax, XFreight, XApplied, ItemTotal1, ItemTotal2, ItemComm)
                            End If
                        End If   'MAY1017

' The skip jumps land here so that progress and escape checks still run for filtered invoices.
NEXT_INVOICE:
                        RecCount += 1 : Progress.PBar.Value = RecCount : Application.DoEvents()
                        If EscapeKeyPressed Then Exit For
                    Next API2_Inv

                    If ProgressShowing Then
                        Progress.Close() : ProgressShowing = False
                    End If
                    If EscapeKeyPressed Then Exit Sub
                    ' sNoRateTxt collects items found without a rate during the loop. It is shown
                    ' once, after all invoices are read.
                    If CommissionSource = "I" And sNoRateTxt <> "" Then
                        iMsgR = MsgBox(sNoRateTxt, , "Missing Commission Rates")
                    End If
                End If

                ''        Read Customer Payments
                If (CommissionBasis = "C") Or (CommissionBasis = "P") Then
                    If AppliedOnly Then GoTo ANALYSE_APPLIED_AMOUNTS
                    ' Item figures are zeroed so that payment records do not inherit values left
                    ' over from an earlier invoice read.
                    ItemTotal1 = 0 : ItemTotal2 = 0 : ItemComm = 0

                    RecCount = 0 : ReadingDBase.Msg.Text = "Requesting Payment details ..." : ReadingDBase.Show()

                    Dim API2_PaymentsResult As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.CustomerPayment)
                    Dim APIPmtSvc As New MYOB.AccountRight.SDK.Services.Sale.CustomerPaymentService(APIConfig, Nothing, APITokens)
                    Dim PmtCollection As New VB.Collection
                    Dim API2_Payment As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.CustomerPayment
                    Try
                        ' Payments are filtered on their own date with the same half-open range,
                        ' then collected page by page through NextPageLink.
                        sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                        API2_PaymentsResult = APIPmtSvc.GetRange(APIDataFile, sX, APICredentials)
                        For Each API2_Payment In API2_PaymentsResult.Items
                            PmtCollection.Add(API2_Payment)
                        Next
                        Do Until API2_PaymentsResult.NextPageLink Is Nothing
                            API2_PaymentsResult = APIPmtSvc.GetRange(APIDataFile, API2_PaymentsResult.NextPageLink.Query, APICredentials)
                            For Each API2_Payment In API2_PaymentsResult.Items
                                PmtCollection.Add(API2_Payment)
                            Next
                        Loop
                    Catch ex As Exception
                        sX = "No Customer Payments found"
                        iMsgR = MsgBox(sX)
                        Okay = False
                        Exit Sub
                    End Try

                    For Each API2_Payment In PmtCollection
                        If RecCount = 0 Then
                            ReadingDBase.Close()
                            Progress.PBar.Minimum = 1 : Progress.PBar.Maximum = CInt(API2_PaymentsResult.Count)
                            Progress.Text = "Reading Customer Payments ..." : Progress.Show()
                            ProgressShowing = True
                        End If
                        XPaymentUID = API2_Payment.UID.ToString
                        sCrtPmtDate = API2_Payment.Date
                        XPmtAmt = API2_Payment.AmountReceived
                        Try
                            ForeignPmtAmt = API2_Payment.AmountReceivedForeign.Value
                        Catch ex As Exception
                            ForeignPmtAmt = 0
                        End Try
                        ' Each invoice a payment was applied to is handled as its own line, and
                        ' zero applications are skipped. GetSaleInvoice looks up that sale and
                        ' records it with the payment date and the amount applied.
                        For LineNbr = 0 To API2_Payment.Invoices.Count - 1
                            XSaleUID = API2_Payment.Invoices(LineNbr).UID.ToString
                            XApplied = API2_Payment.Invoices(LineNbr).AmountApplied
                            Try
                                ForeignAmtApplied = API2_Payment.Invoices(LineNbr).AmountAppliedForeign.Value
                            Catch ex As Exception
                                ForeignAmtApplied = 0
                            End Try
                            If XApplied = 0 Then GoTo NEXT_PAYMENT_LINE
                            GetSaleInvoice(XSaleID, XSaleUID, sCrtPmtDate, XApplied)
NEXT_PAYMENT_LINE:
                        Next
NEXT_PAYMENT:
                        RecCount += 1 : Progress.PBar.Value = RecCount : Application.DoEvents()
                        If EscapeKeyPressed Then Exit For
                    Next
                    If EscapeKeyPressed Then Exit Sub
                End If

' The output stage starts here. Every path above, including the AppliedOnly jump, arrives with
' TotInvSub giving the number of stored sales.
ANALYSE_APPLIED_AMOUNTS:

''        Output the Report if there is output to be had
                If TotInvSub = 0 Then
                    sTxt = "No transactions found for Commission "
                    iMsgR = MsgBox(sTxt, , "No data for report") : MainWrapup()
                Else
                    SelectedCurrCode = ""
                    ' When foreign sales exist and are not being converted, the user picks one
                    ' currency. At least one stored sale must carry exactly the chosen code,
                    ' otherwise the run stops. An empty choice is reported as "LOCAL".
                    If ForeignSalesFound And Not ConvertToLocal Then
                        SingleCurrency = -1
                        FilterCurrency.ShowDialog()
                        If Not ExitOkay Then
                            Exit Sub
                        Else
                            N = 0
                            For CrtSub = 1 To TotInvSub
                                If AryInvForeignCode(CrtSub) = SelectedCurrCode Then N = -1
                            Next CrtSub
                            If N = 0 Then
                                sX = SelectedCurrCode
                                If sX = "" Then sX = "LOCAL"
                                sTxt = "No transactions found for Selected Currency = " & sX
                                iMsgR = MsgBox(sTxt, , "No data for report") : MainWrapup()
                                Exit Sub
                            End If
                        End If
                    Else
                        ' With no foreign sales, conversion is forced on, so every row takes the
                        ' local-amount path and the codes are blanked.
                        ConvertToLocal = -1
                    End If

                    ''        Data analysis done. Now prepare for print
                    Dim InvoiceNetV As Decimal
                    ReDim SortArray(TotInvSub)
                    TotSortSub = 0
                    ''        Get the 'active' arrays for selected Customers and create new arrays
                    For CrtSub = 1 To TotInvSub
                        ' Currency filter: "ALL" keeps every sale, an empty selection keeps local
                        ' sales, and otherwise the code must match. Local sales are labelled "
                        ' LOC". When converting, every sale is kept and every code is blanked to
                        ' five spaces.
                        sCrtForeignCode = AryInvForeignCode(CrtSub)
                        If ForeignSalesFound Then
                            Okay = True
                            If Not ConvertToLocal Then
                                Okay = False
                                If SelectedCurrCode = "ALL" Then
                                    Okay = True
                                ElseIf SelectedCurrCode = "" And RTrim(sCrtForeignCode) = "" Then
                                    Okay = True
                                ElseIf sCrtForeignCode = SelectedCurrCode Then
                                    Okay = True
                                End If
                            End If
                            If Not Okay Then GoTo NEXT_TBITEM
                            If sCrtForeignCode = "" Then sCrtForeignCode = "  LOC"
                            If ConvertToLocal Then sCrtForeignCode = Space(5)
                        Else
                            sCrtForeignCode = Space(5)
                        End If
                        ' AppliedOnly keeps only records whose type is "A".
                        If AppliedOnly Then
                            If AryInvType(CrtSub) <> "A" Then GoTo NEXT_TBITEM
                        End If
                        Okay = True
                        ' Unallocated sales are dropped here unless IncludeNoSP is set. Their key
                        ' name keeps the leading space of " No Salesperson".
                        SPSub = ArySPSub(CrtSub)
                        If SPSub > 0 Then
                            sCrtSPName = ArySPersonName(SPSub)
                        Else
                            If IncludeNoSP = True Then
                                sCrtSPName = " No Salesperson"
                            Else
                                Okay = False
                            End If
                        End If
                        ' Basis "P" groups by payment date, the other bases by invoice date. The
                        ' date is flipped into the six-character form that fills key positions 31
                        ' to 36.
                        If CommissionBasis = "P" Then sXDate = AryPmtDate(CrtSub) Else sXDate = AryInvDate(CrtSub)
                        If WinDateFormat = "DMY" Then
                            FlipDateNZ(sXDate)
                        Else
                            FlipDateUS(sXDate)
                        End If
                        sCrtInvNo = AryInvNo(CrtSub)
                        ' Str puts a leading space before positive numbers, and LTrim removes it,
                        ' so subscript 7 becomes "7".
                        sXSub = LTrim(Str(CrtSub))
                        If Okay Then
                            ' The key is 41 characters: name in 1 to 30, date in 31 to 36,
                            ' subscript in 37 to 41. The Mid statement never lengthens the string,
                            ' so longer names are cut at 30 characters.
                            TotSortSub += 1 : SortLen = 41  'was 2000. Line totals not huge on reports
                            ReDim Preserve SortArray(TotSortSub) : SortArray(TotSortSub) = Space(SortLen)
                            If SortThembyDate Then
                                Mid(SortArray(TotSortSub), 1, 30) = sCrtSPName
                                Mid(SortArray(TotSortSub), 31, 6) = sXDate
                                Mid(SortArray(TotSortSub), 37, 5) = sXSub
                            End If
                        End If
NEXT_TBITEM:
                    Next CrtSub
                    If TotSortSub = 0 Then
                        N = MsgBox("Unable to find selected entries in the date range")
                    Else

                        ' QSort orders entries 1..TotSortSub of SortArray using sSortOrder. Only
                        ' the keys move, and each key still carries its sale subscript.
                        QSort(SortArray, 1, TotSortSub, sSortOrder)

                        ''        Now ready to print the output
                        If DriverName = "Text Only" Then
                            sFromLine = Space(50) & "--------------------"
                            sToLine1 = Space(50) & "Records selected from " & sFlippedFromDate & " to " & sFlippedToDate
                            sToLine2 = Space(50) & "--------------------"
                            sX = "ABCDEFGHIJKL"
                            Mid(sX, 1, 6) = sXDate : N = 5
                        End If

                        If CommissionBasis = "I" Then sAmtCol = "E"
                        If CommissionBasis = "I" And CommissionSource = "I" Then
                            sRate1Col = "F"
                            If NbrRates = 2 Then
                                sRate2Col = "G" : sTaxCol = "H" : sFgtCol = "I" : sNetCol = "J" : sComCol = "K"
                            Else
                                sTaxCol = "G" : sFgtCol = "H" : sNetCol = "I" : sComCol = "J"
                            End If
                        End If
                        If CommissionBasis = "I" And CommissionSource = "S" Then sTaxCol = "F" : sFgtCol = "G" : sNetCol = "H" : sComCol = "I"

                        If CommissionBasis = "C" Then sAmtCol = "E" : sPmtDateCol = "F"
                        If CommissionBasis = "C" And CommissionSource = "I" Then
                            sRate1Col = "G"
                            If NbrRates = 2 Then
                                sRate2Col = "H" : sTaxCol = "I" : sFgtCol = "J" : sNetCol = "K" : sComCol = "L"
                            Else
                                sTaxCol = "H" : sFgtCol = "I" : sNetCol = "J" : sComCol = "K"
                            End If
                        End If
                        If CommissionBasis = "C" And CommissionSource = "S" Then sTaxCol = "G" : sFgtCol = "H" : sNetCol = "I" : sComCol = "J"

                        If CommissionBasis = "P" Then sAmtCol = "E" : sPmtDateCol = "F" : sAppCol = "G"
                        If CommissionBasis = "P" And CommissionSource = "I" Then
                            sRate1Col = "H"
                            If NbrRates = 2 Then
                                sRate2Col = "I" : sTaxCol = "J" : sFgtCol = "K" : sNetCol = "L" : sComCol = "M"
                            Else
                                sTaxCol = "I" : sFgtCol = "J" : sNetCol = "K" : sComCol = "L"
                            End If
                        End If
                        If CommissionBasis = "P" And CommissionSource = "S" Then sTaxCol = "H" : sFgtCol = "I" : sNetCol = "J" : sComCol = "K"

                        ' For file output the user picks an Excel file name, and cancelling ends
                        ' the run. The workbook opens in landscape ("L") and rows start at 1.
                        If PrintToFile Then
                            OutputFileType = "EXCEL" : GetOutputFileName(ExitOkay, OutputFileType)
                            If ExitOkay Then
                                ExcelFile = -1 : ExcelOutputFile = True
                            Else
                                Exit Sub
                            End If
                            OpenExcelFile(XLAPP, XLWB, XLWS, "L") : XLRow = 1 : ExcelFile = -1 : ShowPrtDialog = 0
                        End If

                        For SortSub = 1 To TotSortSub
                            If SortSub = 1 And PrintToFile Then
                                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotSortSub
                                Progress.Text = "Writing To Excel ..." : Progress.Show()
                                ProgressShowing = True
                            End If
                            ' When the page is full, the new-page flag is set and the heading flag
                            ' cleared, and DoNewPage handles the break before the next row.
                            If TotLines >= RptLines Then NewPage = -1 : NeedHdg = 0
                            If NeedHdg Or NewPage Then DoNewPage()
                            If PrtCancelled Then Exit For

                            ' With the Text Only driver, output stops after 30 lines unless
                            ' Lorlaro is set. sCeasePrinting is written, and the PrtCancelled
                            ' test ends the loop on the next pass.
                            If DriverName = "Text Only" And TotLines > 30 And Not Lorlaro Then
                                XLWS.Cells(XLRow, 1).Value = sCeasePrinting : PrtCancelled = True : GoTo NEXT_TB_ITEM2
                            End If

                            ' The sale subscript comes back from the last five key characters. For
                            ' example, "7    " gives Val 7, because Val ignores the trailing
                            ' spaces.
                            CrtSub = Val(Right(SortArray(SortSub), 5))
                            SPSub = ArySPSub(CrtSub)
                            If SPSub > 0 Then
                                sCrtSPName = ArySPersonName(SPSub)
                            Else
                                sCrtSPName = "No Salesperson allocated"
                            End If
                            CustSub = AryCustSub(CrtSub)
                            ' Customer names are cut to RptCustNameLen characters (30). An unknown
                            ' customer (CustSub = 0) prints blank.
                            If CustSub > 0 Then sCrtCustName = Left(DT_CustName(CustSub), RptCustNameLen) Else sCrtCustName = ""
                            sCrtPONbr = AryPONbr(CrtSub) : sCrtInvNo = AryInvNo(CrtSub) : sCrtPmtDate = AryPmtDate(CrtSub)
                            ' In DMY locales both dates are normalised by FixdateNZ before
                            ' DateValue parses them for the cells.
                            If WinDateFormat = "DMY" Then FixdateNZ(sCrtPmtDate, BadDate)
                            sCrtInvDate = AryInvDate(CrtSub)
                            If WinDateFormat = "DMY" Then FixdateNZ(sCrtInvDate, BadDate)
                            sCrtForeignCode = AryInvForeignCode(CrtSub)
                            ' The currency heading is written once per run, because
                            ' CurrencyPrinted stays set. After it, each customer cell is indented
                            ' by five spaces.
                            If ForeignSalesFound And Not ConvertToLocal And Not CurrencyPrinted Then
                                If sCrtForeignCode = "" Then
                                    sCurrencyText = "Local Currency"
                                Else
                                    For J = 1 To TotCurrencySub
                                        If CurrencyCode(J) = sCrtForeignCode Then
                                            sCurrencyText = CurrencyCode(J) & " - " & CurrencyName(J)
                                            Exit For
                                        End If
                                    Next J
                                End If
                                XLWS.Cells(XLRow, 1).Font.bold = True : XLWS.Cells(XLRow, 1).Font.Color = ColorTranslator.ToOle(Color.DarkBlue)
                                XLWS.Cells(XLRow, 1).Value = sCurrencyText
                                XLRow += 1 : XLWS.Cells(XLRow, 1).Font.bold = False : CurrencyPrinted = -1
                            End If
                            ' On a change of salesperson, the previous salesperson's summary is
                            ' printed and the SP totals are cleared. The summary for the final
                            ' salesperson is printed after the loop.
                            If sCrtSPName <> sLastSPName Then
                                If sLastSPName <> "" Then
                                    sSummaryType = "SP" : PrintSPSummary()
                                End If
                                ' With NewPageFlag, each salesperson after the first starts on a
                                ' fresh page once something has been printed.
                                If NewPageFlag And sLastSPName <> "" Then NeedHdg = -1 : If SomethingPrinted Then NewPage = -1
                                PageNbr = 0
                                ' If fewer than 10 lines remain, the salesperson heading moves to
                                ' a new page. With 48 lines, that happens once TotLines reaches
                                ' 38.
                                If TotLines >= (RptLines - 10) Then NewPage = -1 : NeedHdg = 0
                                If NeedHdg Or NewPage Then DoNewPage()
                                XLWS.Cells(XLRow, 1).Font.Bold = True
                                XLWS.Cells(XLRow, 1).Value = sCrtSPName
                                ' The rate is shown beside the name only for salesperson-rate
                                ' commission, with "0.00%" for unallocated sales.
                                If CommissionSource = "S" Then
                                    sX = "Rate = "
                                    If SPSub > 0 Then sX &= ArySPersonRate(SPSub) & "%" Else sX &= "0.00%"
                                    XLWS.Cells(XLRow, 2).Font.Bold = True
                                    XLWS.Cells(XLRow, 2).Value = sX
                                End If
                                XLRow += 1 : XLWS.Cells(XLRow, 1).Font.Bold = False : XLWS.Cells(XLRow, 2).Font.Bold = False
                                NbrSPrinted += 1 : TotLines += 2 : SPInvAmt = 0 : SPPaidAmt = 0 : SPApplied = 0 : SPTax = 0 : SPFreight = 0 : SPNetAmt = 0 : SPComm = 0
                                SPRate1 = 0 : SPRate2 = 0 : NbrSPItems = 0 : sLastSPName = sCrtSPName : LastSPSub = SPSub
                            End If  '  End of SP name change
                            ' Local or converted rows print and total the base amounts, and the
                            ' other rows use the foreign-currency arrays. Both paths add to all
                            ' three total levels and take the paid amount from AryPmtAmt.
                            If (AryInvForeignCode(CrtSub) = "") Or ConvertToLocal Then
                                FmtStr = AryInvAmt(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtInvAmt = FmtStr
                                FmtStr = AryPmtAmt(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtPmtAmt = FmtStr
                                FmtStr = AryApplied(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtAppliedAmt = FmtStr
                                FmtStr = AryTax(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtTaxAmt = FmtStr
                                FmtStr = AryFreight(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtFreight = FmtStr
                                FmtStr = AryNet(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtNetAmt = FmtStr : InvoiceNetV = AryNet(CrtSub)
                                SPInvAmt += AryInvAmt(CrtSub) : SPPaidAmt += AryPmtAmt(CrtSub) : SPApplied += AryApplied(CrtSub) : SPTax += AryTax(CrtSub)
                                SPFreight += AryFreight(CrtSub) : SPNetAmt += AryNet(CrtSub)
                                FCInvAmt += AryInvAmt(CrtSub) : FCPaidAmt += AryPmtAmt(CrtSub) : FCApplied += AryApplied(CrtSub) : FCTax += AryTax(CrtSub)
                                FCFreight += AryFreight(CrtSub) : FCNetAmt += AryNet(CrtSub)
                                GrInvAmt += AryInvAmt(CrtSub) : GrPaidAmt += AryPmtAmt(CrtSub) : GrApplied += AryApplied(CrtSub) : GrTax += AryTax(CrtSub)
                                GRFreight += AryFreight(CrtSub) : GRNetAmt += AryNet(CrtSub)
                            End If
                            If (AryInvForeignCode(CrtSub) <> "") And Not ConvertToLocal Then
                                FmtStr = AryInvForeignAmt(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtInvAmt = FmtStr
                                FmtStr = AryPmtAmt(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtPmtAmt = FmtStr
                                FmtStr = AryInvForeignAmtApplied(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtAppliedAmt = FmtStr
                                FmtStr = AryInvForeignTax(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtTaxAmt = FmtStr
                                FmtStr = AryInvForeignFreight(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtFreight = FmtStr
                                FmtStr = AryInvForeignNet(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtNetAmt = FmtStr
                                InvoiceNetV = AryInvForeignNet(CrtSub)
                                SPInvAmt += AryInvForeignAmt(CrtSub) : SPPaidAmt += AryPmtAmt(CrtSub) : SPApplied += AryInvForeignAmtApplied(CrtSub)
                                SPTax += AryInvForeignTax(CrtSub) : SPFreight += AryInvForeignFreight(CrtSub) : SPNetAmt += AryInvForeignNet(CrtSub)
                                FCInvAmt += AryInvForeignAmt(CrtSub) : FCPaidAmt += AryPmtAmt(CrtSub) : FCApplied += AryInvForeignAmtApplied(CrtSub)
                                FCTax += AryInvForeignTax(CrtSub) : FCFreight += AryInvForeignFreight(CrtSub) : FCNetAmt += AryInvForeignNet(CrtSub)
                                GrInvAmt += AryInvForeignAmt(CrtSub) : GrPaidAmt += AryPmtAmt(CrtSub) : GrApplied += AryInvForeignAmtApplied(CrtSub)
                                GrTax += AryInvForeignTax(CrtSub) : GRFreight += AryInvForeignFreight(CrtSub) : GRNetAmt += AryInvForeignNet(CrtSub)
                            End If
                            sCrtRate1 = "" : sCrtRate2 = ""
                            ' Salesperson-rate commission, or an item sale with zero item
                            ' commission, is net times rate / 100. For example, a net of 1000 at 5
                            ' gives 50. Otherwise the stored item commission and the two rate
                            ' totals are printed.
                            If CommissionSource = "S" Or AryItemComm(CrtSub) = 0 Then
                                CommRate = ArySPersonRate(SPSub)
                                CommV = InvoiceNetV * (CommRate / 100)
                                FmtStr = CommV : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtComm = FmtStr
                            Else
                                FmtStr = AryItemTotal1(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtRate1 = FmtStr
                                FmtStr = AryItemTotal2(CrtSub) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtRate2 = FmtStr
                                CommV = AryItemComm(CrtSub) : FmtStr = CommV : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound) : sCrtComm = FmtStr
                            End If
                            ' The commission and rate totals are added at all three levels for
                            ' every printed row, whichever formula produced them.
                            SPComm += CommV : SPRate1 += AryItemTotal1(CrtSub) : SPRate2 += AryItemTotal2(CrtSub)
                            FCComm += CommV : FCRate1 += AryItemTotal1(CrtSub) : FCRate2 += AryItemTotal2(CrtSub)
                            GRComm += CommV : GrRate1 += AryItemTotal1(CrtSub) : GrRate2 += AryItemTotal2(CrtSub)

                            sX = "" : If CurrencyPrinted Then sX = Space(5)
                            XLWS.Cells(XLRow, 1).Value = sX & sCrtCustName
                            ' The date cells hold real dates, parsed by DateValue and shown as
                            ' dd/mm/yyyy.
                            XLWS.Cells(XLRow, 2).NumberFormat = "dd/mm/yyyy;@" : XLWS.Cells(XLRow, 2).Value = DateValue(sCrtInvDate)
                            XLWS.Cells(XLRow, 3).Value = sCrtPONbr : XLWS.Cells(XLRow, 4).Value = sCrtInvNo
                            XLWS.Cells(XLRow, 5).Value = sCrtInvAmt
                            ' The rate columns are written only for item-sourced commission, and
                            ' the second rate only when NbrRates is 2. The payment bases also
                            ' write the payment date, and basis "P" writes the applied amount.
                            If CommissionBasis = "I" Then
                                If CommissionSource = "I" Then
                                    XLWS.Cells(XLRow, sRate1Col).Value = sCrtRate1 : If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = sCrtRate2
                                End If
                            End If
                            If CommissionBasis = "C" Then
                                XLWS.Cells(XLRow, sPmtDateCol).NumberFormat = "dd/mm/yyyy;@" : XLWS.Cells(XLRow, sPmtDateCol).Value = DateValue(sCrtPmtDate)
                                If CommissionSource = "I" Then
                                    XLWS.Cells(XLRow, sRate1Col).Value = sCrtRate1 : If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = sCrtRate2
                                End If
                            End If
                            If CommissionBasis = "P" Then
                                XLWS.Cells(XLRow, sPmtDateCol).NumberFormat = "dd/mm/yyyy;@" : XLWS.Cells(XLRow, sPmtDateCol).Value = DateValue(sCrtPmtDate)
                                XLWS.Cells(XLRow, sAppCol).Value = sCrtAppliedAmt
                                If CommissionSource = "I" Then

                                End If
                            End If
                            ' Tax, freight, net and commission go to the letters chosen above, so
                            ' they follow the optional columns without gaps.
                            XLWS.Cells(XLRow, sTaxCol).Value = sCrtTaxAmt : XLWS.Cells(XLRow, sFgtCol).Value = sCrtFreight
                            XLWS.Cells(XLRow, sNetCol).Value = sCrtNetAmt : XLWS.Cells(XLRow, sComCol).Value = sCrtComm
                            ' SomethingPrinted records that at least one row was written, which
                            ' decides whether the final summaries appear.
                            XLRow += 1 : TotLines += 1 : SomethingPrinted = -1 : NbrSPItems += 1
NEXT_TB_ITEM2:
                            ' Skipped rows still advance the progress bar, and the bar is used
                            ' only when writing to a file.
                            If PrintToFile Then
                                Progress.PBar.Value = SortSub : Application.DoEvents()
                            End If
                        Next SortSub
                        If ProgressShowing Then
                            Progress.Close() : ProgressShowing = False
                        End If
                        ' After the loop the last salesperson's summary is printed. Currency
                        ' totals follow for an unconverted single-currency report. Grand totals
                        ' follow only when converting, with more than one salesperson printed and
                        ' no page per salesperson.
                        If Not PrtCancelled Then
                            If SomethingPrinted Then
                                If sLastSPName <> "" Then
                                    sSummaryType = "SP" : PrintSPSummary()
                                End If
                                If CurrencyPrinted And Not ConvertToLocal Then
                                    CrtInvAmt = FCInvAmt : CrtPaidAmt = FCPaidAmt : CrtApplied = FCApplied : CrtRate1 = FCRate1 : CrtRate2 = FCRate2
                                    CrtTax = FCTax : CrtFreight = FCFreight : CrtNetAmt = FCNetAmt : CrtComm = FCComm : sSummaryType = "FC" : PrintTotals()
                                End If
                                If ConvertToLocal And NbrSPrinted > 1 And Not NewPageFlag Then
                                    If TotLines >= (RptLines - 3) Then NewPage = -1 : NeedHdg = 0
                                    If NeedHdg Or NewPage Then DoNewPage()
                                    CrtInvAmt = GrInvAmt : CrtPaidAmt = GrPaidAmt : CrtApplied = GrApplied : CrtRate1 = GrRate1 : CrtRate2 = GrRate2 : CrtTax = GrTax : CrtFreight = GRFreight : CrtNetAmt = GRNetAmt : CrtComm = GRComm : sSummaryType = "GT" : PrintTotals()
                                End If
                            Else
                                sTxt = "No output To print For Report " : iMsgR = MsgBox(sTxt, , "No data For report")
                            End If
                        End If
                        ' MainWrapup runs at the end of every path that reached output, including
                        ' the one where nothing matched.
                        MainWrapup()
                    End If
                End If
            End If
        End If
    End Sub
End Module
