' Builds two salesperson reports on the Excel worksheet XLWS, chosen by RptNo. "SBSIGP" totals
' item sales lines by salesperson and item, optionally grouped by an item custom list, with cost,
' margin, units and average cost. "SPCUST" lists the customers under each selected salesperson
' with contact details and, optionally, their invoice sales for a date range. SBSReportModule
' collects choices through dialogs, reads the data and accumulates it into parallel module-level
' arrays, then builds fixed-width text keys in SortArray, sorts them with QSort and walks them in
' order. On each change of salesperson or group it calls the total and heading helpers. Those
' helpers share the group, salesperson and grand running totals, the formatted sCrt* figures and
' the column letters, and FormatFigures must fill the sCrt* strings before PrintFigures writes
' them.
Imports Microsoft.Office.Interop
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer
Imports LordaRen.ExcelStuff
Imports LordaRen.JSONREAD
Module ReportSBS

    ''' <summary>
    ''' Parallel SBSIGP accumulation arrays, filled from index 1 up to TotArySub; each index holds
    ''' one distinct pair of item code and ArySPersonSub, where ArySPersonSub is an index into the
    ''' local SPName list.
    ''' </summary>
    Private ArySPersonSub() As Short
    Private AryItemUID() As String
    Private AryItemCode() As String
    Private AryItemName() As String
    Private AryItemGroup() As String
    Private ArySales() As Decimal
    Private AryCost() As Decimal
    Private AryProfit() As Decimal
    Private AryQtySold() As Single
    Private AryInvType() As String
    Private AryTBItemSub() As Short
    ''' <summary>
    ''' Running invoice total per customer card, indexed by the CustSub that BinarySearch finds in
    ''' CrdRecUID; it is resized to the card count once the cards are read.
    ''' </summary>
    Private CrdBalance() As Decimal
    ''' <summary>
    ''' Per-employee flag indexed like EmplCardUID, holding True (-1) when set; slot 0 stands for
    ''' invoices with no salesperson.
    ''' </summary>
    Private EmplFound() As Short
    ''' <summary>
    ''' SPCUST sales per pair of salesperson UID and customer index, used from 1 to TotSCSub;
    ''' MaxSCSub is the current upper bound, and the arrays grow 300 slots at a time.
    ''' </summary>
    Private ArySC_SPUID() As String
    Private ArySC_CustSub() As Short
    Private ArySC_Sales() As Decimal
    ''' <summary>
    ''' Salesperson-level totals; they are zeroed in PrintNewSalesPerson and printed by
    ''' PrintSalesPersonTotals or PrintSPCustTotals.
    ''' </summary>
    Private SPSales As Decimal
    Private SPCost As Decimal
    Private SPProfit As Decimal
    Private SPUnits As Decimal
    ''' <summary>
    ''' Group-level totals, zeroed at each group break and printed by PrintGroupTotals.
    ''' </summary>
    Private GroupTotSales As Decimal
    Private GroupTotCost As Decimal
    Private GroupTotProfit As Decimal
    Private GroupTotUnits As Decimal
    ''' <summary>
    ''' Report-wide totals, printed by PrintSummary at the end of SBSIGP.
    ''' </summary>
    Private GrTotSales As Decimal
    Private GrTotCost As Decimal
    Private GrTotProfit As Decimal
    Private GrTotUnits As Decimal
    Private EmployeesFound As Short
    Private LoadingCards As Short
    Private MaxSCSub As Short
    Private TotSCSub As Short
    ''' <summary>
    ''' Number of distinct salesperson names held in SPName from index 1; index 0 is kept for lines
    ''' without a salesperson.
    ''' </summary>
    Private TotSP As Short
    Private TrnRecsRead As Short
    Private sIDGList As String
    ''' <summary>
    ''' Label written in column A for total rows; sTotalType says which kind of total row
    ''' PrintFigures is writing.
    ''' </summary>
    Private sTotalHdg As String
    Private sCrtAvCost As String
    Private sCrtContact As String
    Private sCrtEmail As String
    Private sCrtGroup As String
    Private sCrtPercent As String
    Private sCrtPhone As String
    Private sCrtProfit As String
    Private sCrtSalesPerson As String
    Private sCrtUnits As String
    Private sFilterItem As String
    Private sGroupName As String
    ''' <summary>
    ''' Control-break keys: the salesperson and group of the last row written, compared with the
    ''' current row to decide when totals and headings are due.
    ''' </summary>
    Private sLastGroup As String
    Private sLastSPerson As String
    ''' <summary>
    ''' Upper-cased salesperson chosen in FilterSBSGP, or empty when all salespersons are wanted.
    ''' </summary>
    Private sSelectedSP As String
    Private sSortListName As String
    ''' <summary>
    ''' Excel column letters assigned from the sX letter string before any output, so the column
    ''' layout can shift with the report options.
    ''' </summary>
    Private ItemCodeCol As String
    Private ItemDescrCol As String
    Private UnitsSoldCol As String
    Private AvCostCol As String

    ''' <summary>
    ''' Runs the whole report for RptNo in this order: reset arrays, read employees, show dialogs,
    ''' read sales, accumulate, build sort keys, sort, write rows, write closing totals. Each cancel
    ''' or empty-data exit returns early.
    ''' </summary>
    Public Sub SBSReportModule(ByRef RptNo As String)

        Dim Ln4 As Short
        Dim NbrSP As Short
        Dim NbrItemsPrinted As Short
        Dim SPGrpTot As Short
        Dim SPName() As String
        Dim AryIdx As Short
        Dim sListText As String
        Dim sItemGroup As String
        Dim sng As Single
        Dim GroupListNbr As Short

        ' SPName starts with slots 0 to 50 and grows by 50 when more distinct names turn up.
        SPMaxSub = 50
        ReDim SPName(SPMaxSub)
        ' Each accumulation array starts with only slot 0; real entries are added from index 1 and
        ' the arrays grow as entries are added.
        MaxSCSub = 0
        ReDim ArySC_SPUID(MaxSCSub)
        ReDim ArySC_CustSub(MaxSCSub)
        ReDim ArySC_Sales(MaxSCSub)
        ReDim CrdBalance(500)

        MaxArySub = 0
        ReDim ArySPersonSub(MaxArySub)
        ReDim AryItemUID(MaxArySub)
        ReDim AryItemCode(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryItemGroup(MaxArySub)
        ReDim ArySales(MaxArySub)
        ReDim AryCost(MaxArySub)
        ReDim AryProfit(MaxArySub)
        ReDim AryQtySold(MaxArySub)
        ReDim AryInvType(MaxArySub)
        ReDim AryTBItemSub(MaxArySub)

        ' SortArray is sized again to the real entry count just before the sort keys are built.
        ReDim SortArray(MaxArySub)

        MaxInvceSub = 0
        ReDim SortArray(MaxInvceSub)

        MaxTBItems = 0
        ReDim AryTBItemUID(MaxTBItems)
        ReDim AryTBArySub(MaxTBItems)
        ReDim AryTBoxName(MaxTBItems)

        ' The employee arrays are cleared only for SPCUST; SBSIGP takes salesperson names from the
        ' invoice lines instead.
        If RptNo = "SPCUST" Then
            MaxEmplSub = 0
            ReDim EmplCardUID(MaxEmplSub)
            ReDim EmplFirstName(MaxEmplSub)
            ReDim EmplLastName(MaxEmplSub)
            ReDim EmplName(MaxEmplSub)
            ReDim EmplAdded(MaxEmplSub)
            ReDim EmplFound(MaxEmplSub)
        End If

        GroupNameLen = 30
        IncludeNoSP = -1

        Dim FoundSales As Boolean = False
        sLastSPerson = ""
        LongestItemCode = 0
        NewPage = 0
        NeedHdg = True
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        RptItemCodeLen = 30
        RptItemNameLen = 30
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotEmplSub = 0
        TotLines = 0
        TotInvceSub = 0
        TotLines = 0
        TotArySub = 0

        TotSP = 0
        sLastSPerson = ""
        sLastGroup = ""

        GrTotSales = 0
        GrTotCost = 0
        GrTotProfit = 0
        GrTotUnits = 0

        TotEmplSub = 0
        ' Fills the employee arrays and sets TotEmplSub; the later BinarySearch calls over
        ' EmplCardUID depend on the order this read produces.
        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)

        ' With no employee cards, neither report can assign salespersons, so the run ends here.
        If TotEmplSub = 0 Then
            sTxt = "No Employees found for Salespersons "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ' Resized after the read because MaxEmplSub may have changed, and this also clears every
        ' flag.
        ReDim EmplAdded(MaxEmplSub)
        ReDim EmplFound(MaxEmplSub)

        ' Every employee slot from 0 to TotEmplSub is flagged found here, so each one, including
        ' the unallocated slot 0, is offered in the selection list.
        If RptNo = "SPCUST" Then
            EmployeesFound = 0
            For I = 0 To TotEmplSub
                EmplFound(I) = True
                If EmplFound(I) Then
                    EmployeesFound = EmployeesFound + 1
                End If
            Next I

            With FilterSPCust
                .CurrentArray = "SPCUST"
                .Text = "Salespersons"
                .LblHeading.Text = "Select your Salespersons "
                ' AryTBItemSelected is sized to the employee count; the customer sort step later
                ' reads it by EmplSub to keep only customers of the ticked salespersons.
                ReDim AryTBItemSelected(TotEmplSub)
                .LstGroup.Items.Clear()

                ' Slot 0 is listed as " Unallocated Salesperson". EmplAdded stops an employee from
                ' being added twice, and each CLstItem carries EmplSub so a selection maps back to
                ' its slot.
                For EmplSub = 0 To TotEmplSub
                    If EmplFound(EmplSub) Then
                        If EmplSub > 0 Then
                            sCrtSalesPerson = EmplName(EmplSub)
                        Else
                            sCrtSalesPerson = " Unallocated Salesperson"
                        End If
                        If EmplAdded(EmplSub) = 0 Then
                            .LstGroup.Items.Add(New CLstItem(sCrtSalesPerson, EmplSub))
                            EmplAdded(EmplSub) = True
                        End If

                    End If
                Next EmplSub

                .TotTBSub = TotEmplSub
                .Showing = True

                ' All entries start ticked, so accepting the dialog unchanged selects every
                ' salesperson.
                For I = 0 To (.LstGroup.Items.Count - 1)
                    .LstGroup.SetItemChecked(I, True)
                Next I
                .LblSel.Text = CStr(.LstGroup.Items.Count) & " entries selected"

                .ShowDialog()

                If Not ExitOkay Then
                    MainWrapup()
                    Exit Sub
                End If

            End With
        End If

        ' A date range is needed only when sales figures are read: always for SBSIGP, and for
        ' SPCUST only when IncludeSales is set.
        If RptNo = "SBSIGP" Or (RptNo = "SPCUST" And IncludeSales) Then
            ' DatefromKeys chooses which of two date dialogs is shown; both give back the same
            ' four values.
            If Not DatefromKeys Then
                DateRangeMth.ShowDialog()
                If Not ExitOkay Then
                    MainWrapup()
                    Exit Sub
                End If
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
            Else
                DateRange.ShowDialog()
                If Not ExitOkay Then
                    MainWrapup()
                    Exit Sub
                End If
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
            End If
            If EscapeKeyPressed Then Exit Sub

            ' Turns the chosen dates into the ODBC, YMD and financial-year forms used by the
            ' readers, then into the flipped forms.
            Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

            Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        End If

        If RptNo = "SBSIGP" Then
            InventoryOnly = False '  18/10/2024
            ' The item table is read once per session; the read is repeated while TimeOutError is
            ' set, and Escape or a cancel ends the report.
            If Not FullItemsHaveBeenRead Then
                Do
                    ReadItemsByID(MaxItemSub, TotItemSub)
                    If EscapeKeyPressed Or Not ExitOkay Then
                        Exit Sub
                    End If
                Loop Until Not TimeOutError
            End If

        End If

        AllEntries = True
        ' Loads every custom list entry; SBSIGP later uses them for its filter, sort and group
        ' names, and SPCUST uses them for the list column heading.
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed Then Exit Sub

        LoadingCards = 0
        ' Customer cards are read only once; CrdBalance is then sized so that every card index
        ' returned by the searches below fits.
        If Not CLST_CustomersRead Then
            CSTLST_ReadCardDetails(CLstTotCardSub)
            ReDim CrdBalance(CLstTotCardSub)
            TotCustSub = CLstTotCardSub
        End If

        If RptNo = "SBSIGP" Then
            CanCombineJobs = True

            ' Invoice-type sale lines are read, and IncludeNoSP is set True so lines without a
            ' salesperson are kept.
            sInvoiceType = "I"
            TargetTable = "INV"
            DontNeedSP = 0
            IncludeNoSP = True
            ' The sales read looks customers up in the ID-ordered customer table.
            If Not CustomersHaveBeenReadByID Then ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)

            SalesByDate = True
            SalesBySource = False
            ' Fills the Invce* line arrays and TotInvceSub, reading by date rather than by source.
            ReadAPI_Item_Sales_Entries()

            If TotInvceSub > 0 Then FoundSales = True

            ' The longest item code found later narrows the item code width in RptItemCodeLen.
            For I = 1 To TotInvceSub
                L = Len(InvceItemCode(I))
                If L > LongestItemCode Then LongestItemCode = L
            Next I

            If TotInvceSub = 0 Then
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If

        End If

        ' For SPCUST with sales, invoices are read page by page from the API and summed per
        ' customer and salesperson.
        If RptNo = "SPCUST" And IncludeSales Then
            ProgressShowing = False
            TrnRecsRead = 0
            TotSCSub = 0
            RecCount = 0

            With ReadingDBase
                .Msg.Text = "Requesting Address details ..."
                .Show()
            End With

            Dim Invoices As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice()
            Dim Invoice As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
            Dim InvoiceService = New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, , APITokens)
            Dim SaleList As New Collection
            Invoice = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
            Try
                ' The date filter uses strict gt and lt, so both bounds must lie outside the
                ' wanted range for its first and last days to be included.
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                Dim myResponse = InvoiceService.GetRange(APIDataFile, sX, APICredentials)

                Invoices = myResponse.Items
                For Each Invoice In Invoices
                    SaleList.Add(Invoice)
                Next Invoice

                ' Each page carries a NextPageLink until the last one; its query is passed back as
                ' the filter to fetch the next page. A failure on any page ends the whole report.
                While myResponse.NextPageLink IsNot Nothing
                    ' more records, loop back to get them
                    myResponse = InvoiceService.GetRange(APIDataFile, myResponse.NextPageLink.Query, APICredentials)

                    Invoices = myResponse.Items
                    For Each Invoice In Invoices
                        SaleList.Add(Invoice)
                    Next Invoice
                End While

            Catch ex As Exception
                sX = "Invoices could not be read: " & ex.Message
                iMsgR = MsgBox(sX)
                Okay = False
                ReadingDBase.Close()
                MainWrapup() : Exit Sub
            End Try

            For Each Invoice In SaleList
                ' The progress bar replaces the reading message when the first counted invoice is
                ' reached, sized to the full invoice count.
                If RecCount = 0 Then
                    ReadingDBase.Close()
                    With Progress
                        .PBar.Minimum = 0
                        .PBar.Maximum = SaleList.Count
                        .Text = "Reading Sales Invoices ..."
                        .Show()
                    End With
                    ProgressShowing = True
                End If

                sX = Invoice.Number
                sSaleUID = Invoice.UID.ToString
                Try
                    ' An invoice without a salesperson makes this lookup throw; the empty UID then
                    ' files the invoice under the unallocated salesperson.
                    sCrtSPersonUID = Invoice.Salesperson.UID.ToString
                Catch ex As Exception
                    sCrtSPersonUID = ""
                End Try

                ' Takes the amount excluding tax. For a tax-inclusive invoice with total 110 and
                ' tax 10, TotV becomes 100.
                TotV = Invoice.Subtotal
                If Invoice.IsTaxInclusive = True Then TotV = Invoice.TotalAmount - Invoice.TotalTax
                XCardUID = CType(Invoice.Customer, MYOB.AccountRight.SDK.Contracts.Version2.BaseLink).UID.ToString

                ' An invoice whose customer card is not found is skipped entirely: no totals, no
                ' progress step and no Escape check.
                CustSub = BinarySearch(CrdRecUID, XCardUID, CLstTotCardSub)
                If CustSub < 1 Then
                    ' card not found
                Else
                    CrdBalance(CustSub) += TotV

                    ' A linear search finds an existing salesperson and customer pair; if none
                    ' exists, a new pair is added below with zero sales before the invoice amount
                    ' is added.
                    N = 0
                    For I = 1 To TotSCSub
                        If ArySC_SPUID(I) = sCrtSPersonUID And ArySC_CustSub(I) = CustSub Then N = I : Exit For
                    Next I
                    If N = 0 Then
                        ' add entry for SP / customer combination
                        TotSCSub += 1
                        ' The pair arrays grow 300 slots at a time; ReDim Preserve keeps the
                        ' entries already stored.
                        If TotSCSub > MaxSCSub Then
                            MaxSCSub += 300
                            ReDim Preserve ArySC_SPUID(MaxSCSub)
                            ReDim Preserve ArySC_CustSub(MaxSCSub)
                            ReDim Preserve ArySC_Sales(MaxSCSub)
                        End If
                        ArySC_SPUID(TotSCSub) = sCrtSPersonUID
                        ArySC_CustSub(TotSCSub) = CustSub
                        ArySC_Sales(TotSCSub) = 0
                        N = TotSCSub
                    End If
                    ArySC_Sales(N) += TotV

                    sX = CrdLastName(CustSub)
                    'find the salesperson
                    If Not sCrtSPersonUID = "" Then
                        ' Marks the salesperson's employee slot, or slot 0 for invoices without a
                        ' salesperson.
                        EmplSub = BinarySearch(EmplCardUID, sCrtSPersonUID, TotEmplSub)
                        EmplFound(EmplSub) = True
                    Else
                        EmplFound(0) = True
                    End If

                    RecCount += 1
                    Progress.PBar.Value = RecCount
                    ' DoEvents keeps the progress form drawn and lets an Escape press register
                    ' during the loop.
                    System.Windows.Forms.Application.DoEvents()

                    If EscapeKeyPressed Then Exit For
                End If

            Next Invoice

            If ProgressShowing Then
                Progress.Hide()
                Progress.Close()
            End If

            If EscapeKeyPressed Then Exit Sub

        End If

        ' Builds the salesperson pick list from the distinct non-empty salesperson names on the
        ' invoice lines, in the order they first appear.
        If RptNo = "SBSIGP" Then
            'reject all but selected salesperson entries
            NbrSP = -1
            FilterSBSGP.CmbSP.Items.Clear()
            For Ln4 = 1 To TotInvceSub
                sCrtSalesPerson = InvceSalesman(Ln4)
                ' NbrSP is -1 at this point, so the test reduces to the name being non-empty.
                If NbrSP And sCrtSalesPerson <> "" Then
                    ' add salesperson to array of salespersons
                    For I = 1 To TotSP
                        If SPName(I) = sCrtSalesPerson Then GoTo NextInvoiceLine
                    Next I
                    TotSP += 1
                    If TotSP > SPMaxSub Then
                        SPMaxSub += 50
                        ReDim Preserve SPName(SPMaxSub)
                    End If
                    SPName(TotSP) = sCrtSalesPerson
                    ' The " All salespersons" entry, with value 0, is added once before the first
                    ' real name, so it is always first in the list.
                    If TotSP = 1 Then FilterSBSGP.CmbSP.Items.Add(New CLstItem(" All salespersons", 0))
                    FilterSBSGP.CmbSP.Items.Add(New CLstItem(sCrtSalesPerson, TotSP))
                Else
                    ' salesperson not allocated
                End If
NextInvoiceLine:
            Next Ln4
            NbrSP = 0

            With FilterSBSGP
                ' The first entry is preselected.
                sItem = .CmbSP.Items(0)
                .CmbSP.Text = sItem.Text

                .ShowDialog()
                If Not ExitOkay Then
                    Exit Sub
                End If

                SortListNbr = SortList
                SelectedList = SelectedList
                SelectedListID = SelectedListID

                Dim CustomerListTot As Short
                CustomerListTot = 0
                sFilterItem = ""
                ' Scans only item-type ("I") custom lists. It records the list number of the group
                ' definition list and, when a list is selected, the upper-cased text of the first
                ' entry matching SelectedListID as sFilterItem.
                For I = 1 To TotListSub
                    If CustomListType(I) = "I" Then
                        CustomerListTot += 1
                        If CustomListName(I) = GroupDefinitionItem Then GroupListNbr = CustomListNbr(I)
                        If SelectedList > 0 And CustomListNbr(I) = SelectedList Then
                            If CustomListID(I) = SelectedListID And sFilterItem = "" Then
                                sFilterItem = UCase(CustomListText(I))
                            End If
                        End If
                    End If
                Next I

                ' Grouping needs a list to group by; when neither a filter list nor a sort list is
                ' chosen, the report falls back to sorting by item.
                If SortByGroup And (SelectedList = 0 And SortListNbr = 0) Then
                    SortByGroup = False
                    SortbyItem = True
                Else
                    For I = 1 To TotListSub
                        If CustomListNbr(I) = SortListNbr And CustomListType(I) = "I" Then
                            sSortListName = CustomListName(I)
                            Exit For
                        End If
                    Next I
                End If

                sSelectedSP = ""
                ' Any choice starting "ALL SALES" means no salesperson filter; otherwise names are
                ' compared upper-cased.
                If UCase(Left(.SalesPerson, 9)) = "ALL SALES" Then
                    sSelectedSP = ""
                Else
                    sSelectedSP = UCase(.SalesPerson)
                End If
            End With
        End If
        ' Mid(sX, n, 1) gives the nth column letter. Without GroupTotalsOnly, item code is A,
        ' description B, sales C and so on to average cost in H; with it, NextCol starts at 2, so
        ' sales is B through average cost in G.
        sX = "ABCDEFGHIJKLMNO"

        If RptNo = "SBSIGP" Then

            If LongestItemCode < RptItemCodeLen Then RptItemCodeLen = LongestItemCode
            If GroupTotalsOnly Then
                NextCol = 2
            Else
                NextCol = 1
                ItemCodeCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ItemDescrCol = Mid(sX, NextCol, 1)
                NextCol += 1
            End If
            SalesCol = Mid(sX, NextCol, 1)
            NextCol += 1

            CostCol = Mid(sX, NextCol, 1)
            NextCol += 1

            ProfitCol = Mid(sX, NextCol, 1)
            NextCol += 1

            PCentCol = Mid(sX, NextCol, 1)
            NextCol += 1
            UnitsSoldCol = Mid(sX, NextCol, 1)
            NextCol += 1
            AvCostCol = Mid(sX, NextCol, 1)
            NextCol += 1
            sRightCol = AvCostCol
        End If

        ' SPCUST columns go in order: name, optional list, optional sales, then phone, contact,
        ' address and email. With both options the email column is G; with neither it is E.
        If RptNo = "SPCUST" Then
            NextCol = 1
            CustNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
            If IncludeCustomListNbr > 0 Then
                CustListCol = Mid(sX, NextCol, 1)
                NextCol += 1
            End If
            If IncludeSales Then
                SalesCol = Mid(sX, NextCol, 1)
                NextCol += 1
            End If
            PhoneCol = Mid(sX, NextCol, 1)
            NextCol += 1
            RefCol = Mid(sX, NextCol, 1)
            NextCol += 1
            AddressCol = Mid(sX, NextCol, 1)
            NextCol += 1
            EmailCol = Mid(sX, NextCol, 1)
            NextCol += 1

            sRightCol = EmailCol
        End If

        ' Page line counts come from PTLines and LSLines when set, otherwise 66 portrait and 48
        ' landscape for a 9-point body; RptLines always uses the landscape count.
        BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = LscpLines


        ' Accumulates the filtered invoice lines into one entry per item code and salesperson
        ' index.
        If RptNo = "SBSIGP" Then
            TotArySub = 0
            MaxArySub = 0
            ReDim ArySPersonSub(MaxArySub)
            ReDim AryItemUID(MaxArySub)
            ReDim AryItemCode(MaxArySub)
            ReDim AryItemName(MaxArySub)
            ReDim AryItemGroup(MaxArySub)
            ReDim ArySales(MaxArySub)
            ReDim AryCost(MaxArySub)
            ReDim AryProfit(MaxArySub)
            ReDim AryQtySold(MaxArySub)
            ReDim AryInvType(MaxArySub)
            ReDim AryTBItemSub(MaxArySub)

            'TotSP is the index to individual SalesPerson codes
            If IncludeNoSP Then SPName(0) = "No Salesperson"
            For Ln4 = 1 To TotInvceSub
                sCrtSalesPerson = InvceSalesman(Ln4)
                ' Lines without a salesperson are dropped only when IncludeNoSP is 0.
                If sCrtSalesPerson = "" And IncludeNoSP = 0 Then Continue For
                ' The substitute name matches no SPName entry, so these lines keep SPGrpTot 0 and
                ' print under SPName(0).
                If sCrtSalesPerson = "" Then sCrtSalesPerson = "Salesperson not allocated"
                ' The selected-salesperson filter drops a line only when IncludeNoSP is False.
                If (sSelectedSP <> "" And UCase(sCrtSalesPerson) <> sSelectedSP) And Not IncludeNoSP Then Continue For

                ' SPGrpTot is the position of the line's salesperson in SPName, or 0 when the name
                ' is not found.
                SPGrpTot = 0
                For I = 0 To TotSP
                    If SPName(I) = sCrtSalesPerson Then SPGrpTot = I : Exit For
                Next I
                XItemUID = InvceItemUID(Ln4)
                sCrtItemCode = InvceItemCode(Ln4)

                sListText = ""
                ' Lines whose item UID is not in the item table are skipped.
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                If ItemSub < 1L Then
                    Continue For
                Else
                    ' sListText is the item's text from the custom list chosen as a filter (1 to
                    ' 3); with no filter list it stays empty.
                    If SelectedList = 1 Then sListText = InvItemList1Text(ItemSub)
                    If SelectedList = 2 Then sListText = InvItemList2Text(ItemSub)
                    If SelectedList = 3 Then sListText = InvItemList3Text(ItemSub)
                    ' force a group heading
                    ' even if no group allocated

                    sItemGroup = Choose(SortListNbr + 1, "", InvItemList1Text(ItemSub), InvItemList2Text(ItemSub), InvItemList3Text(ItemSub))

                    If sItemGroup = "" Then sItemGroup = "No Group allocated"

                    ' With a specific list entry chosen, only items whose list text equals
                    ' SelectedListText are kept.
                    If SelectedListID <> 0 Then
                        If sListText <> SelectedListText Then Continue For
                    End If

                    TotSales = InvceExclSales(Ln4)
                    TotCost = InvceCOS(Ln4)
                    TotProfit = TotSales - TotCost
                    ' The quantity's sign is made to follow a negative sale: a credit of -50 for 2
                    ' units counts as -2 units, so returns reduce the units sold.
                    sng = CSng(InvceQty(Ln4))
                    If TotSales < 0 And sng > 0 Then sng = -sng
                    TotQtySold = sng

                    ' Linear search for an existing entry with the same item code and salesperson
                    ' index; the first line of a pair creates the entry, and later lines add to
                    ' it.
                    ArysUB = 0
                    For I = 1 To TotArySub
                        If AryItemCode(I) = sCrtItemCode Then
                            If ArySPersonSub(I) = SPGrpTot Then
                                ArysUB = I
                                Exit For
                            End If
                        End If
                    Next I
                    If ArysUB > 0 Then
                    Else
                        TotArySub = TotArySub + 1
                        If TotArySub > MaxArySub Then
                            ' Grows every parallel array together by 100 so all of them stay the
                            ' same length.
                            MaxArySub += 100
                            ReDim Preserve ArySPersonSub(MaxArySub)
                            ReDim Preserve AryItemUID(MaxArySub)
                            ReDim Preserve AryItemCode(MaxArySub)
                            ReDim Preserve AryItemName(MaxArySub)
                            ReDim Preserve AryItemGroup(MaxArySub)
                            ReDim Preserve ArySales(MaxArySub)
                            ReDim Preserve AryCost(MaxArySub)
                            ReDim Preserve AryProfit(MaxArySub)
                            ReDim Preserve AryQtySold(MaxArySub)
                            ReDim Preserve AryInvType(MaxArySub)
                            ReDim Preserve AryTBItemSub(MaxArySub)
                        End If
                        ArysUB = TotArySub
                        ArySPersonSub(ArysUB) = SPGrpTot
                        AryItemCode(ArysUB) = sCrtItemCode
                        ' The item name is stored cut to RptItemNameLen characters.
                        AryItemName(ArysUB) = Left(InvceItemName(Ln4), RptItemNameLen)
                        AryItemGroup(ArysUB) = sItemGroup
                    End If
                    ArySales(ArysUB) += TotSales
                    AryCost(ArysUB) += TotCost
                    AryProfit(ArysUB) += TotProfit
                    AryQtySold(ArysUB) += TotQtySold
                End If
            Next Ln4

            ' When every line was filtered out, the report stops here.
            If TotArySub = 0 Then
                N = MsgBox("No Item Groups matching your selection were found for the report", vbOKOnly)
                Exit Sub
            End If

        End If

        If RptNo = "SBSIGP" Then

            ' Each key is 95 characters: salesperson in 1–30, group in 31–60, item code padded to
            ' 30 in 61–90 and the array index in 91–95. Sorting the whole string therefore orders
            ' by salesperson, then group, then code. Mid assignment never changes the string's
            ' length, so longer values are cut to their slot.
            ReDim SortArray(TotArySub)

            For SortSub = 1 To TotArySub
                SPGrpTot = ArySPersonSub(SortSub)
                sCrtSalesPerson = SPName(SPGrpTot)
                sCrtUID = AryItemUID(SortSub)
                ItemSub = BinarySearch(InvItemUID, sCrtUID, TotItemSub)
                sXGroup = AryItemGroup(SortSub)
                sXItemCode = AryItemCode(SortSub)
                ' Padding keeps the index field at a fixed position however short the code is.
                If Len(sXItemCode) < 30 Then sXItemCode += Space(30 - Len(sXItemCode))
                sXSub = SortSub

                SortLen = 95
                SortArray(SortSub) = Space(95)
                Mid(SortArray(SortSub), 1, 30) = sCrtSalesPerson
                Mid(SortArray(SortSub), 31, 30) = sXGroup
                Mid(SortArray(SortSub), 61, 30) = sXItemCode
                Mid(SortArray(SortSub), 91, 5) = sXSub
            Next SortSub
            TotSortSub = TotArySub

        End If

        If RptNo = "SPCUST" Then
            ' Only customers whose salesperson is ticked get a key. Each key is 70 characters:
            ' salesperson in 1–30, then either name (31–50) and sales (51–65) or sales (31–45) and
            ' name (46–65), then the card index in 66–70.
            ReDim SortArray(TotCustSub)
            SortSub = 0
            For CustSub = 1 To TotCustSub
                sCrtCustName = CrdLastName(CustSub) & ", " & CrdFirstName(CustSub)

                XSalespersonUID = CrdSPersonUID(CustSub)
                EmplSub = BinarySearch(EmplCardUID, XSalespersonUID, TotEmplSub)
                If AryTBItemSelected(EmplSub) Then
                    If EmplSub > 0 Then
                        sCrtSalesPerson = EmplName(EmplSub)
                    Else
                        sCrtSalesPerson = "Unallocated Salesperson"
                    End If

                    SortSub += 1

                    ' The sales score is 10000000 minus the sales as text: 1500.50 gives
                    ' "9998499.50" and 500 gives "9999500", so a larger sale gives the smaller key
                    ' text.
                    If IncludeSales Then
                        sCrtSales = ""
                        For I = 1 To TotSCSub
                            If ArySC_SPUID(I) = XSalespersonUID And ArySC_CustSub(I) = CustSub Then
                                ' score ArySC_Sales high so that blank customers sort to bottom of group
                                TotV = 10000000 - ArySC_Sales(I)
                                sCrtSales = CStr(TotV)
                                Exit For
                            End If
                        Next I
                    End If

                    sXSub = CustSub

                    SortLen = 70
                    SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, 30) = Left(sCrtSalesPerson, 30)
                    ' SortbyName decides whether the name or the sales score is the second sort
                    ' field within each salesperson.
                    If SortbyName Then
                        Mid(SortArray(SortSub), 31, 20) = Left(sCrtCustName, 20)

                        Mid(SortArray(SortSub), 51, 15) = sCrtSales
                    Else
                        Mid(SortArray(SortSub), 31, 15) = sCrtSales
                        Mid(SortArray(SortSub), 46, 20) = Left(sCrtCustName, 20)

                    End If
                    Mid(SortArray(SortSub), 66, 5) = sXSub

                End If
            Next CustSub
            TotSortSub = SortSub
        End If


        ' Sorts key entries 1 to TotSortSub in place using sSortOrder; every later row lookup
        ' reads its array index back from the end of the key.
        QSort(SortArray, 1, TotSortSub, sSortOrder)



        'PrintToFile replaces every other form of output
        'if it is 1 then it is sent to Excel (and only Excel)
        'if it is 0 then the output goes to printer or screen (normal use of this multi purpose module)

        If PrintToFile Then
            ' Asks for the output file; a cancel ends the report. The workbook is then opened with
            ' a "L" argument and writing starts at row 1.
            OutputFileType = "EXCEL"
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            Call OpenExcelFile(XLAPP, XLWB, XLWS, "L")
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If

        ' Walks the sorted keys and writes one row per entry, with control breaks on salesperson
        ' and, for SBSIGP, on group.
        For SortSub = 1 To TotSortSub

            If PrintToFile And SortSub = 1 Then
                With Progress
                    .PBar.Minimum = 0
                    .PBar.Maximum = TotSortSub
                    .Text = "Writing to Excel ..."
                    .Show()
                End With
                ProgressShowing = True
            End If

            If RptNo = "SBSIGP" Then

                ' The last five characters of the key hold the array index; for example, "7    "
                ' read with Val gives 7.
                AryIdx = Val(Mid(SortArray(SortSub), SortLen - 4))
                SPGrpTot = ArySPersonSub(AryIdx)
                sCrtSalesPerson = SPName(SPGrpTot)
                sCrtGroup = RTrim(AryItemGroup(AryIdx))
                sCrtItemCode = AryItemCode(AryIdx)
                sCrtItemName = Left(AryItemName(AryIdx), RptItemNameLen)

                ' On a new salesperson, the open group total and the previous salesperson's totals
                ' are closed first. NeedRGB makes the totals row shaded, and the new heading then
                ' resets the salesperson totals.
                If sCrtSalesPerson = sLastSPerson Then
                Else
                    If sLastGroup <> "" Then PrintGroupTotals()
                    If sLastSPerson <> "" Then
                        NeedRGB = True
                        PrintSalesPersonTotals()
                    End If
                    PrintNewSalesPerson()
                    If PrtCancelled Then Exit For
                End If

                ' Group breaks happen only when sorting by group. Under GroupTotalsOnly the row is
                ' not advanced, so the group's total figures land on the same row as its name.
                If sCrtGroup <> sLastGroup And SortByGroup Then
                    If sLastGroup <> "" Then PrintGroupTotals()
                    ' A group starting within 8 lines of the page end is moved to a new page.
                    If TotLines >= (RptLines - 8) Then NewPage = True
                    If NeedHdg Or NewPage Then
                        If RptNo = "SBSIGP" Then DoNewPage_Items()
                    End If
                    XLWS.Cells(XLRow, "A").Value = sCrtGroup
                    If Not GroupTotalsOnly Then XLRow += 1
                    sLastGroup = sCrtGroup
                    GroupTotSales = 0
                    GroupTotCost = 0
                    GroupTotProfit = 0
                    GroupTotUnits = 0
                    NbrItemsPrinted = 0
                    If PrtCancelled Then Exit For

                End If

                ' Profit is recomputed from the stored sales and cost rather than read from
                ' AryProfit.
                TotSales = ArySales(AryIdx)
                TotCost = AryCost(AryIdx)
                TotProfit = TotSales - TotCost
                TotQtySold = AryQtySold(AryIdx)

                NbrItemsPrinted += 1

                ' A full page sets NewPage without NeedHdg; for file output, DoNewPage_Items then
                ' skips the heading once something has been printed.
                If TotLines >= RptLines Then
                    NewPage = True
                    NeedHdg = False
                End If

                If NeedHdg Or NewPage Then
                    DoNewPage_Items()
                    If PrtCancelled Then Exit For
                End If

                ' In Demo run mode output stops after 30 lines or rows, with a notice, unless
                ' Lorlaro is set.
                If (SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                Else

                    ' Figures are always formatted and added to the group, salesperson and grand
                    ' totals, even when item rows are hidden under GroupTotalsOnly.
                    Call FormatFigures()
                    If Not GroupTotalsOnly Then Call PrintFigures()

                    GroupTotSales += TotSales
                    GroupTotCost += TotCost
                    GroupTotProfit += TotProfit
                    GroupTotUnits += TotQtySold

                    SPSales += TotSales
                    SPCost += TotCost
                    SPProfit += TotProfit
                    SPUnits += TotQtySold

                    GrTotSales += TotSales
                    GrTotCost += TotCost
                    GrTotProfit += TotProfit
                    GrTotUnits += TotQtySold
                End If

            End If

            If RptNo = "SPCUST" Then

                ' SPCUST keys end with the customer card index.
                CustSub = Val(Mid(SortArray(SortSub), SortLen - 4))

                sX = SortArray(SortSub)

                ' Written as "Last, First", or just the last name when there is no first name.
                sCrtCustName = CrdLastName(CustSub)
                If CrdFirstName(CustSub) <> "" Then sCrtCustName += ", " & CrdFirstName(CustSub)

                ' The salesperson is found again from the card so the heading matches the key's
                ' salesperson.
                XSalespersonUID = CrdSPersonUID(CustSub)
                EmplSub = BinarySearch(EmplCardUID, XSalespersonUID, TotEmplSub)
                If EmplSub > 0 Then
                    sCrtSalesPerson = EmplName(EmplSub)
                Else
                    sCrtSalesPerson = "Unallocated Salesperson"
                End If

                ' Address parts are joined with ", " and empty parts are skipped, so "1 High St",
                ' City "Town" and PostCode "1234" give "1 High St, Town, 1234".
                sX = CrdAddr1(CustSub)
                If CrdAddr2(CustSub) <> "" Then sX += ", " & CrdAddr2(CustSub)
                If CrdAddr3(CustSub) <> "" Then sX += ", " & CrdAddr3(CustSub)
                If CrdCity(CustSub) <> "" Then sX += ", " & CrdCity(CustSub)
                If CrdState(CustSub) <> "" Then sX += ", " & CrdState(CustSub)
                If CrdPostCode(CustSub) <> "" Then sX += ", " & CrdPostCode(CustSub)
                sCrtAddress = sX

                sCrtPhone = CrdPhone1(CustSub)
                sCrtContact = CrdContact(CustSub)
                sCrtEmail = CrdEmail(CustSub)

                ' On a salesperson change, the previous salesperson's sales total is written when
                ' sales are included; otherwise a blank row is left.
                If sCrtSalesPerson = sLastSPerson Then
                Else
                    If sLastSPerson <> "" And IncludeSales Then
                        PrintSPCustTotals()
                    Else
                        XLRow += 1
                    End If

                    PrintNewSalesPerson()
                    If PrtCancelled Then Exit For
                End If

                ' Finds this customer's sales under this salesperson; with no matching pair, the
                ' sales cell stays blank and zero is added to the totals.
                If IncludeSales Then
                    ArysUB = 0
                    sCrtSales = ""
                    TotSales = 0
                    For I = 1 To TotSCSub
                        If ArySC_SPUID(I) = XSalespersonUID And ArySC_CustSub(I) = CustSub Then
                            ArysUB = I
                            TotSales = ArySC_Sales(I)
                            FmtStr = CStr(ArySC_Sales(ArysUB))
                            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                            sCrtSales = FmtStr
                            Exit For
                        End If
                    Next I
                Else
                    sCrtSales = ""
                End If

                If TotLines >= RptLines Then
                    NewPage = True
                    NeedHdg = False
                End If

                If NeedHdg Or NewPage Then
                    DoNewPage_Customers()
                    If PrtCancelled Then Exit For
                End If


                If (SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                Else
                    ' Three leading spaces indent customers under their salesperson heading.
                    XLWS.Cells(XLRow, CustNameCol).Value = "   " & sCrtCustName
                    If IncludeCustomListNbr > 0 Then
                        N = 0
                        If IncludeCustomListNbr = 1 Then N = CrdList1(CustSub)
                        If IncludeCustomListNbr = 2 Then N = CrdList2(CustSub)
                        If IncludeCustomListNbr = 3 Then N = CrdList3(CustSub)
                        ' The card's list value is used as an index into CustomListText; 0 means
                        ' no entry and leaves the cell empty.
                        If N > 0 Then XLWS.Cells(XLRow, CustListCol).Value = CustomListText(N)
                    End If

                    If IncludeSales Then
                        XLWS.Cells(XLRow, SalesCol).NumberFormat = "##,###,##0.00"
                        XLWS.Cells(XLRow, SalesCol).Value = sCrtSales
                    End If

                    ' The leading apostrophe makes Excel keep the phone number as text instead of
                    ' turning it into a number.
                    XLWS.Cells(XLRow, PhoneCol).Value = "'" & sCrtPhone
                    XLWS.Cells(XLRow, RefCol).Value = sCrtContact
                    XLWS.Cells(XLRow, AddressCol).Value = sCrtAddress
                    XLWS.Cells(XLRow, EmailCol).Value = sCrtEmail
                    XLRow += 1

                    SPSales += TotSales
                    GrTotSales += TotSales
                    SomethingPrinted = True
                End If
            End If

            ' A cancel from a heading dialog or the demo limit stops all further rows.
            If PrtCancelled Then Exit For

            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If

        Next SortSub

        ' Closes the last group and salesperson after the loop. The grand summary is written only
        ' when salespersons do not start new pages and no single salesperson was chosen.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If RptNo = "SBSIGP" Then
                    If sLastGroup <> "" Then PrintGroupTotals()
                    If sLastSPerson <> "" Then
                        NeedRGB = True
                        PrintSalesPersonTotals()
                    End If
                    ' print Summary if no salesperson selected
                    If Not NewPageFlag And sSelectedSP = "" Then PrintSummary()
                End If
                If RptNo = "SPCUST" Then
                    If sLastSPerson <> "" And IncludeSales Then PrintSPCustTotals()
                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
            End If
        End If
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Formats the current TotSales, TotCost, TotProfit and TotQtySold into the sCrt* strings
    ''' through PrepareFigs, which changes FmtStr in place. Grand total rows are recognised by their
    ''' item code or by sTotalType "GT", and they set FmtDlsn.
    ''' </summary>
    Private Sub FormatFigures()

        FmtStr = CStr(TotSales)
        If (sCrtItemCode = "Grand Totals") Or sTotalType = "GT" Then FmtDlsn = True
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtSales = FmtStr

        FmtStr = CStr(TotCost)
        If (sCrtItemCode = "Grand Totals") Or sTotalType = "GT" Then FmtDlsn = True
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        ' Costs under 1000 get two trailing spaces.
        If Math.Abs(TotCost) < 1000 Then FmtStr += "  "
        sCrtCost = FmtStr

        FmtStr = CStr(TotProfit)
        If (sCrtItemCode = "Grand Totals") Or sTotalType = "GT" Then FmtDlsn = True
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtProfit = FmtStr

        TotV = 0
        ' CalculatePCSales chooses the base: sales gives margin, cost gives markup. With sales 200
        ' and cost 150, profit 50 gives 0.25 on sales, or 50/150 on cost. A zero profit or zero
        ' base leaves 0.
        If CalculatePCSales Then
            If TotProfit <> 0 And TotSales <> 0 Then TotV = TotProfit / TotSales
        Else
            If TotProfit <> 0 And TotCost <> 0 Then TotV = TotProfit / TotCost
        End If

        Call Roundup(TotV, 2)

        ' The ratio becomes a percentage, and " %" is added only for non-zero values, so zero
        ' shows as the bare figure.
        TotPercent = TotV * 100
        FmtStr = CStr(TotPercent)
        FmtDecimals = True
        FmtLen = 4
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtPercent = FmtStr
        If TotPercent <> 0 Then sCrtPercent = sCrtPercent & " %"

        ' Units use DecimalsForQty when it is set, otherwise FmtDecimals True, with a width of 6.
        FmtStr = LTrim(Str(TotQtySold))
        If DecimalsForQty = 0 Then
            FmtDecimals = True
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 6

        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCrtUnits = FmtStr

        ' Average cost is given only for positive units: cost 150 over 4 units gives 37.5 before
        ' rounding. Zero or negative units leave it blank. It reuses the unit formatting settings.
        If TotQtySold > 0 Then
            TotV = TotCost / TotQtySold
            Call Roundup(TotV, 2)
            FmtStr = CStr(TotV)
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtAvCost = FmtStr
        Else
            sCrtAvCost = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes the current sCrt* figures to XLWS at XLRow when output goes to a file. Item rows get
    ''' an indented code and name, total rows get sTotalHdg, and under GroupTotalsOnly only the
    ''' grand total row gets a label. It then clears sTotalType, so the next call is an item row
    ''' unless a caller sets it again.
    ''' </summary>
    Private Sub PrintFigures()

        If PrintToPrinter Then
        ElseIf PrintToFile Then
            If GroupTotalsOnly Then
                If sTotalType = "GT" Then
                    XLWS.Cells(XLRow, "A").Value = sTotalHdg
                Else
                End If
            Else
                If sTotalType <> "" Then
                    XLWS.Cells(XLRow, "A").Value = sTotalHdg
                Else
                    XLWS.Cells(XLRow, "A").Value = Space(3) & Left(sCrtItemCode, 30)
                    XLWS.Cells(XLRow, "B").Value = Left(sCrtItemName, 30)
                End If
            End If
            ' Grand total figures are shown as whole-dollar currency.
            If sTotalType = "GT" Then
                XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, ProfitCol)).NumberFormat = "$#,###,##0"
                XLWS.Range(XLWS.Cells(XLRow, AvCostCol), XLWS.Cells(XLRow, AvCostCol)).NumberFormat = "$#,###,##0"
            End If

            XLWS.Cells(XLRow, SalesCol).Value = sCrtSales
            XLWS.Cells(XLRow, CostCol).Value = sCrtCost
            XLWS.Cells(XLRow, ProfitCol).Value = sCrtProfit
            XLWS.Cells(XLRow, PCentCol).Value = sCrtPercent
            XLWS.Cells(XLRow, UnitsSoldCol).Value = sCrtUnits
            XLWS.Cells(XLRow, AvCostCol).Value = sCrtAvCost
            XLRow += 1
        End If

        TotLines += 1
        SomethingPrinted = True

        ' Group and salesperson total rows are followed by one blank row, except under
        ' GroupTotalsOnly where rows stay packed.
        If sTotalType <> "" And sTotalType <> "GT" And Not GroupTotalsOnly Then
            XLRow += 1
            TotLines += 1
        End If

        sTotalType = ""
    End Sub

    ''' <summary>
    ''' Loads the group running totals into the current figures and writes them as a "GP" total row;
    ''' an underline is drawn above it unless only group totals are shown. Under GroupTotalsOnly the
    ''' row label is the group name already written in column A.
    ''' </summary>
    Private Sub PrintGroupTotals()

        TotSales = GroupTotSales
        TotCost = GroupTotCost
        TotProfit = GroupTotProfit
        TotQtySold = GroupTotUnits

        If Not GroupTotalsOnly Then Call DrawExcelLine()

        Call FormatFigures()

        If Not GroupTotalsOnly Then sTotalHdg = "Totals for " & sLastGroup

        sTotalType = "GP"
        Call PrintFigures()

    End Sub

    ''' <summary>
    ''' Starts a salesperson block. It forces a heading when NewPageFlag is set (a new page only
    ''' once something is printed) or when within 12 lines of the page end, writes the bold name and
    ''' resets the salesperson totals.
    ''' </summary>
    Private Sub PrintNewSalesPerson()

        If NewPageFlag Then
            NeedHdg = True
            If SomethingPrinted Then NewPage = True
            PageNbr = 0
        End If

        If TotLines >= RptLines - 12 Then NewPage = True
        If NeedHdg Or NewPage Then
            If RptNo = "SBSIGP" Then DoNewPage_Items()
            If RptNo = "SPCUST" Then DoNewPage_Customers()
        End If

        If Not PrtCancelled Then
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Cells(XLRow, "A").Value = sCrtSalesPerson
            XLRow += 1
        End If

        SPSales = 0
        SPCost = 0
        SPProfit = 0
        SPUnits = 0


        sLastSPerson = sCrtSalesPerson
        ' Clearing sLastGroup makes the first group under the new salesperson trigger a group
        ' break, even if it has the same name as the last group.
        sLastGroup = ""

    End Sub

    ''' <summary>
    ''' Writes the report-wide totals as the "GT" row after a blank row and an underline. The item
    ''' code "Grand Totals" is what FormatFigures checks to set FmtDlsn.
    ''' </summary>
    Private Sub PrintSummary()
        TotSales = GrTotSales
        TotCost = GrTotCost
        TotProfit = GrTotProfit
        TotQtySold = GrTotUnits

        sCrtItemCode = "Grand Totals"
        sCrtItemName = ""

        XLRow += 1
        DrawExcelLine()

        sTotalHdg = "Grand Totals "
        sTotalType = "GT"
        FormatFigures()
        PrintFigures()

        ' PrintFigures has already moved past the totals row, so XLRow - 1 is that row; it gets a
        ' double bottom border, and the row below it is shaded.
        XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlDouble

        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

    End Sub

    ''' <summary>
    ''' Writes the salesperson's sales total for SPCUST in the next row, underlining the last
    ''' customer's sales cell and shading the total. It then leaves a blank row and zeroes SPSales
    ''' for the next salesperson.
    ''' </summary>
    Private Sub PrintSPCustTotals()
        FmtStr = CStr(SPSales)

        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
        sCrtSales = FmtStr
        XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol), XLWS.Cells(XLRow - 1, SalesCol)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlContinuous

        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, SalesCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        XLWS.Cells(XLRow, SalesCol).Value = sCrtSales

        XLRow += 2

        SPSales = 0

    End Sub
    ''' <summary>
    ''' Writes the SBSIGP column headings and page setup at XLRow and resets the page line count.
    ''' For file output after the first rows, it returns at once unless NeedHdg is set, so page
    ''' overflow alone does not repeat headings.
    ''' </summary>
    Private Sub DoNewPage_Items()

        TotLines = 0
        HdgText = "SalesPerson Sales (Item Groups)"

        If PrintToFile Then
            MergeCols = "CF"
            If SomethingPrinted Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    Exit Sub
                End If
                ' With NewPageFlag set, each salesperson after the first starts after a horizontal
                ' page break at the current row.
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            Else
                ' On the first page the sheet is set to fit one page wide with unlimited height.
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If

        ' ReportHeading writes the title block and can set PrtCancelled, which ends the report.
        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        XLCol = 1

        If Not SomethingPrinted Then XLWS.ResetAllPageBreaks()
        ' A vertical page break before column 14 keeps printing to columns A to M.
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))

        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        If GroupTotalsOnly Then
            XLWS.Columns("A:A").ColumnWidth = 20
        Else
            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 20
            XLWS.Columns(ItemDescrCol & ":" & ItemDescrCol).ColumnWidth = 25
        End If
        XLWS.Columns(SalesCol & ":" & AvCostCol).ColumnWidth = 12
        XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, AvCostCol)).HorizontalAlignment = EXCEL.Constants.xlRight

        ' Sales, cost, margin, units and average cost columns use whole-number format, with grand
        ' totals reformatted as currency in PrintFigures.
        XLWS.Columns(SalesCol & ":" & ProfitCol).NumberFormat = "#,##0"
        XLWS.Columns(UnitsSoldCol & ":" & AvCostCol).NumberFormat = "#,##0"

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, AvCostCol)).Font.Bold = True

        If GroupTotalsOnly Then
            XLWS.Cells(XLRow, "A").Value = "Item Group"
        Else
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item"
            XLWS.Cells(XLRow, ItemDescrCol).Value = "Description"
        End If

        XLWS.Cells(XLRow, SalesCol).Value = "Sales"
        XLWS.Cells(XLRow, CostCol).Value = "Cost of Sales"
        XLWS.Cells(XLRow, ProfitCol).Value = "Margin $"
        XLWS.Cells(XLRow, PCentCol).Value = "Margin %"
        XLWS.Cells(XLRow, UnitsSoldCol).Value = "Units"
        XLWS.Cells(XLRow, AvCostCol).Value = "Av. Cost"

        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, AvCostCol)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlContinuous

        ' Headings are followed by a blank row; bold is then switched off for the first data row.
        XLRow += 2

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, AvCostCol)).Font.Bold = False

    End Sub
    ''' <summary>
    ''' Writes the SPCUST column headings; it works like DoNewPage_Items, but page setup is applied
    ''' only before anything has been printed, and the columns depend on the list and sales options.
    ''' </summary>
    Private Sub DoNewPage_Customers()

        TotLines = 0
        HdgText = "Salesperson Customer Details"
        If PrintToFile Then
            MergeCols = "BD"
            If SomethingPrinted Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    Exit Sub
                End If
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        Printer.FontBold = True

        If Not SomethingPrinted Then
            If ExcelFile Then
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If

        XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 25
        If IncludeCustomListNbr > 0 Then XLWS.Columns(CustListCol & ":" & CustListCol).ColumnWidth = 15
        XLWS.Columns(PhoneCol & ":" & PhoneCol).ColumnWidth = 12
        XLWS.Columns(RefCol & ":" & RefCol).ColumnWidth = 20
        XLWS.Columns(AddressCol & ":" & AddressCol).ColumnWidth = 50
        XLWS.Columns(EmailCol & ":" & EmailCol).ColumnWidth = 30

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, EmailCol)).Font.Bold = True

        XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
        ' The custom list heading comes from the customer-type ("C") list whose number is
        ' IncludeCustomListNbr, and is "Custom List" when none matches.
        If IncludeCustomListNbr > 0 Then
            sX = "Custom List"
            For I = 1 To TotListSub
                If CustomListType(I) = "C" And CustomListNbr(I) = IncludeCustomListNbr Then
                    sX = CustomListName(I)
                    Exit For
                End If
            Next I
            XLWS.Cells(XLRow, CustListCol).Value = sX
        End If

        If IncludeSales Then
            XLWS.Range(XLWS.Cells(XLRow, SalesCol), XLWS.Cells(XLRow, SalesCol)).HorizontalAlignment = EXCEL.Constants.xlRight

            XLWS.Cells(XLRow, SalesCol).Value = "Sales"
            XLWS.Columns(SalesCol & ":" & SalesCol).ColumnWidth = 12
            XLWS.Cells(XLRow, SalesCol).NumberFormat = "##,###,##0.00"
        End If
        XLWS.Cells(XLRow, PhoneCol).Value = "Phone"
        XLWS.Cells(XLRow, RefCol).Value = "Contact"
        XLWS.Cells(XLRow, AddressCol).Value = "Address"
        XLWS.Cells(XLRow, EmailCol).Value = "Email"

        XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow, EmailCol)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlContinuous

        XLRow += 2

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, EmailCol)).Font.Bold = False

    End Sub

    ''' <summary>
    ''' Writes the salesperson total row between two rules. The first rule, and shading when NeedRGB
    ''' is set, come before the figures. With item rows shown, a total written at row R leaves XLRow
    ''' at R + 2, so stepping back one row draws the second rule under row R.
    ''' </summary>
    Private Sub PrintSalesPersonTotals()

        TotSales = SPSales
        TotCost = SPCost
        TotProfit = SPProfit
        TotQtySold = SPUnits

        DrawExcelLine()
        Call FormatFigures()

        sTotalHdg = "Totals for " & sLastSPerson
        sTotalType = "SP"
        Call PrintFigures()

        XLRow -= 1
        DrawExcelLine()
        XLRow += 1
    End Sub

    ''' <summary>
    ''' Draws a bottom border under the row above XLRow, from SalesCol to sRightCol. DoubleUnderline
    ''' and NeedRGB are one-shot flags, cleared as soon as they are used, so each applies to one
    ''' call only.
    ''' </summary>
    Private Sub DrawExcelLine()

        If GroupTotalsOnly Then
            sX1 = SalesCol
            sX2 = sRightCol
        Else
            sX1 = SalesCol
            sX2 = sRightCol
        End If

        If DoubleUnderline Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlDouble
            DoubleUnderline = False
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Borders(EXCEL.XlBordersIndex.xlEdgeBottom).LineStyle = EXCEL.XlLineStyle.xlContinuous
        End If

        ' Shading goes on the current row, where the next total figures are written.
        If NeedRGB Then
            XLWS.Range(XLWS.Cells(XLRow, sX1), XLWS.Cells(XLRow, sX2)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            NeedRGB = False
        End If

    End Sub

End Module
