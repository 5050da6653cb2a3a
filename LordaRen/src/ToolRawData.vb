' Produces a raw-data export of item sales or general-ledger transactions in one long routine. It
' first resets the shared module-level arrays, then loads the cards, jobs, accounts, items and
' suppliers that the chosen report format needs, and collects filters and a date range from
' dialogs. Those inputs fill either the AryRD* arrays (item-sales formats) or the Ary* arrays
' (GLT). Rows are put in order by building fixed-width text keys whose last seven characters hold
' the array subscript, sorting the keys with QSort, and reading each subscript back. The MTR
' format is written to a CSV file. Every other format goes to an Excel worksheet, with column
' positions kept in shared column variables as the header is laid out.
Imports Microsoft.Office.Interop

Partial Module ToolRawData

#Region "Raw Data"
    ''' <summary>
    ''' The order of the steps matters. Shared lookups are loaded before the filter dialogs so the
    ''' customer and job tick lists can be built from them. The data arrays are filled before
    ''' SortArray is sized from TotArySub. Header columns are laid out before the print loop reads
    ''' the column variables that locate each cell.
    ''' </summary>
    Public Sub RawData(ByRef RptNo As String)

#Region "Module Level Definitions"
        ' D becomes -1 once any invoice in the freight job-code check has no job code, and stops
        ' the report after that scan finishes. E marks, for one freight row, whether a job code
        ' was borrowed from another line of the same invoice.
        Dim D, E As Short

#End Region

        'Initialise Arrays
        MaxAryRDSub = 0
        ' Every AryRD* array is shrunk to one element so rows from an earlier run cannot carry
        ' over. These arrays hold one item-sale line per subscript for the MTR, STD, WPR and WSP
        ' formats, and the print loop reads them by the subscript stored in each sort key.
        ReDim AryRDInvNbr(MaxAryRDSub)
        ReDim AryRDOrderNbr(MaxAryRDSub)
        ReDim AryRDDescription(MaxAryRDSub)
        ReDim AryRDSalesVal(MaxAryRDSub)
        ReDim AryRDCOSVal(MaxAryRDSub)
        ReDim AryRDRate(MaxAryRDSub)
        ReDim AryRDTaxAmount(MaxAryRDSub)
        ReDim AryRDInclAmount(MaxAryRDSub)
        ReDim AryRDFrtTaxCodeUID(MaxAryRDSub)
        ReDim AryRDFrtTaxCode(MaxAryRDSub)
        ReDim AryRDFrtAmount(MaxAryRDSub)
        ReDim AryRDInvSubTotal(MaxAryRDSub)
        ReDim AryRDInvGST(MaxAryRDSub)
        ReDim AryRDInvTotal(MaxAryRDSub)
        ReDim AryRDDate(MaxAryRDSub)
        ReDim AryRDCustomerUID(MaxAryRDSub)
        ReDim AryRDItemUID(MaxAryRDSub)
        ReDim AryRDQtySold(MaxAryRDSub)
        ReDim AryRDQtyOrdered(MaxAryRDSub)
        ReDim AryRDUnitPrice(MaxAryRDSub)
        ReDim AryRDGrossPrice(MaxAryRDSub)
        ReDim AryRDDiscount(MaxAryRDSub)
        ReDim AryRDCategoryName(MaxAryRDSub)
        ReDim AryRDCustomList1(MaxAryRDSub)
        ReDim AryRDJobSub(MaxAryRDSub)
        ReDim AryRDJobCode(MaxAryRDSub)
        ReDim AryRDJobName(MaxAryRDSub)
        ReDim AryRDTaxCode(MaxAryRDSub)
        ReDim AryRDSalespersonID(MaxAryRDSub)
        ReDim AryRDSalespersonUID(MaxAryRDSub)

        ' The Ary* family holds the GLT transaction rows: source, date, amount allocated, memo,
        ' job, item, category and card UID per subscript. These arrays are reset here in the same
        ' way as the AryRD* ones.
        MaxArySub = 0
        ReDim AryTaxCode(MaxArySub)
        ReDim AryJobCode(MaxArySub)
        ReDim AryJobName(MaxArySub)
        ReDim AryItemUID(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryCardUID(MaxArySub)
        ReDim AryRef(MaxArySub)
        ReDim ArySrc(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryInvAmt(MaxArySub)
        ReDim AryAmtAlloc(MaxArySub)
        ReDim AryGSTAmt(MaxArySub)
        ReDim AryGSTCode(MaxArySub)
        ReDim AryIsCredit(MaxArySub)
        ReDim AryAmtPaid(MaxArySub)
        ReDim AryDatePaid(MaxArySub)
        ReDim AryPrePeriod(MaxArySub)
        ReDim AryMemo(MaxArySub)
        ReDim AryLineMemo(MaxArySub)
        ReDim AryItemUID(MaxArySub)
        ReDim AryCatgyUID(MaxArySub)
        ReDim AryTaxReportingMthd(MaxArySub)
        ReDim AryExchAcCode(MaxArySub)

        ' ColName is filled from index 1, one header per column. The widest layout below (WPR with
        ' every optional column) uses 44 entries, which fits within 50. AcHdg(1) to AcHdg(3) hold
        ' the three account heading levels found for one GLT row.
        ReDim ColName(50)
        ReDim AcHdg(3)

        ' sInvNbr is reused both as the zero-padded invoice part of a sort key and as the invoice
        ' number written to a cell. sCardID, sGSTTotal and sTotal hold text for the current output
        ' row.
        Dim sInvNbr As String = ""
        Dim s As String = ""
        Dim sCardID As String = ""
        Dim sGSTTotal As String = ""
        Dim sTotal As String = ""

        ' BalanceFound and BudgetFound each allow exactly one blank spacer row, placed before the
        ' first Balance row and the first Budget row of a GLT report.
        D = 0
        BalanceFound = 0
        BudgetFound = 0

        ' BR* totals accumulate for the fixed-layout serial number and end up in its heading row.
        ' FT* totals accumulate in the general STD layout and are written as a final totals line.
        BRNet = 0
        BRTax = 0
        BRGross = 0
        FTNetTot = 0
        FTGSTTot = 0
        FTTotTot = 0

        ' DontPrintLine holds the row pointer still when invoice-total mode suppresses a repeated
        ' invoice line. SomethingPrinted records that at least one row reached the output.
        SomethingPrinted = 0
        DontPrintLine = 0
        TotArySub = 0
        TotAryRDSub = 0

        'Get Cards and Jobs
        If CompanySerialNumber = "613920799870" Then
            ' LornetroFile adds the Brand Category and SubBrand columns to the WPR layout, and
            ' drives the GetCategory call made for each row.
            LornetroFile = True
        End If
        LornetroFile = True

        'Read all Main Cards if not done yet
        If MainCardsHaveBeenRead = False Then
            ' The card lookups further down search MainCrdRecordUID and read names, IDs, addresses
            ' and custom lists from the MainCrd* arrays filled here. An Escape press or a failed
            ' read ends the report at this point without calling MainWrapup.
            ReadMainCards(TotMainCrdSub)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
        End If

        ' Jobs are read again whenever the full read was not done or left zero jobs.
        ' LongestJobCode is passed to the read so it can report the longest job code in use.
        If FullJobsHaveBeenRead = False Or TotJobSub = 0 Then
            ReadJobsByID(LongestJobCode) 'Longest job code in use
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
        End If

        ' IDFDescr is filled here. The WPR rows use it to turn a customer's single-letter
        ' identifier into a description.
        ReadIdentifiers(IDFDescr)

#Region "Get User Input for Report"

        'Set Dates
        FilterRAW.ShowDialog()
        ' The filter dialog reports a cancel through ExitOkay. Returning here skips MainWrapup,
        ' because nothing has been opened yet.
        If ExitOkay = False Then Exit Sub

        ' A nonzero GetAllEntries skips the date dialogs entirely. A zero GetAllCustomers opens
        ' the customer tick list later, except in GLT.
        GetAllEntries = FilterRAW.GetAllEntries
        GetAllCustomers = FilterRAW.GetAllCustomers
        ReportFormat = ReportFormat

        'Set Subscripts according to Customer corresponding to CardUID
        ChosenCardSub = CardSub
        ' CardSub is shared with the filter dialog. A positive subscript picks that customer's
        ' record UID, while zero leaves ChosenCardUID unchanged.
        If ChosenCardSub > 0 Then
            ChosenCardUID = MainCrdRecordUID(ChosenCardSub)
        End If

        ' GLT needs the full chart of accounts. AcCode is searched for opening balances, AcLevel
        ' and AcType drive the heading walk, and AcOpeningBal gets one slot per account, indexed
        ' like AcCode.
        If ReportFormat = "GLT" Then
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed = True Then Exit Sub
            ReDim AcOpeningBal(TotAcSub)

            'Initialise Array AcOpBal for this report        
            ReDim AcOpBal(MaxArySub)
            ' Categories are read so each GLT row's category UID can be turned into a code for the
            ' Category column.
            ReadCategoriesByID(TotCatgySub, MaxCatgySub)
        End If

        If ReportFormat = "MTR" Then

            ' MTR cannot be produced through the ODBC interface. Otherwise a second dialog picks
            ' the custom list to filter cards by, and the output type is forced to CSV.
            If MYOBInterface = "ODBC" Then
                N = MsgBox("This option is currently not available for your MYOB version.")
                MainWrapup() : Exit Sub
            Else
                FilterRAW2.ShowDialog()
                If ExitOkay = False Then Exit Sub
                N = SelectedListID
                OutputFileType = "CSV"
            End If

        End If

        ' Taking all entries substitutes a range wide enough to cover any transaction, in both the
        ' day/month/year form and the year-month-day ODBC form. It then jumps over the date
        ' dialogs.
        If GetAllEntries <> 0 Then
            sFromDate = "01/01/2000"
            sToDate = "31/12/2099"
            sODBCFromDate = "2000-01-01"
            sODBCToDate = "2099-12-31"
            GoTo Continue0
        End If

        ' DatefromKeys chooses which of the two date dialogs is shown. Each returns from and to
        ' dates plus financial-year bounds, and is then disposed so the next reference gets a
        ' fresh default form instance.
        If Not DatefromKeys Then
            'Find Date Range
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                DateRangeMth.Dispose()
            End If
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
                DateRange.Dispose()
            End If
        End If

#End Region

' Both the all-entries jump and the normal date path meet here before the dates are converted.
Continue0:

        If EscapeKeyPressed = True Then Exit Sub
        ' The chosen dates are turned into the ODBC and YMD forms the readers use. sEndYMD is used
        ' again later to fill the Financial Year column in WPR rows.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, _
                       sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        'Get Opening Balances for GL Transactions
        If ReportFormat = "GLT" And IncludeBalances <> 0 Then
            ' Without the API driver, CheckFirstMonth must find a first month and year. If either
            ' comes back zero, the report stops.
            If APIDriver = False Then
                CheckFirstMonth(CrtYear, PriorYear, MM, YY)
                If MM = 0 Or YY = 0 Then
                    MainWrapup() : Exit Sub
                End If
            End If
            ' With the API driver, opening balances come straight from the account list. Each
            ' account's OpeningBalance is stored at the subscript whose AcCode matches its
            ' DisplayID, and accounts with no match are ignored.
            If APIDriver = True Then
                Dim AccountService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService(APIConfig, Nothing, APITokens)
                Dim AcItems = New Collection
                Dim DisplayAccount As New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account
                Dim pCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account)
                Try
                    sX = "?$orderby=DisplayID"
                    ' The OData query orders the accounts by DisplayID. Any exception from the
                    ' call is reported as finding no accounts, and the routine exits with Okay set
                    ' False and without MainWrapup.
                    pCollection = AccountService.GetRange(APIDataFile, sX, APICredentials)
                Catch ex As Exception
                    sX = "No Accounts found"
                    iMsgR = MsgBox(sX)
                    Okay = False
                    Exit Sub
                End Try
                For Each DisplayAccount In pCollection.Items
                    TotV = DisplayAccount.OpeningBalance
                    sCrtAcCode = DisplayAccount.DisplayID
                    ' BinarySearch returns the account subscript, or a value below 1 when the code
                    ' is absent, so only positive results are stored.
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    If AcSub > 0 Then AcOpeningBal(AcSub) = TotV
                Next
            End If
        End If

        ' Employee names serve two purposes: GLT card names for the MS and PJ sources when no
        ' supplier matches, and the SalesPerson column in WPR.
        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)

        'Get Suppliers
        If (ReportFormat = "GLT" Or ReportFormat = "WSP") Then
            ' Suppliers are needed for GLT card names and for the WSP Supplier Name column, which
            ' is reached through each item's supplier subscript. They are read only once per
            ' session.
            If SuppliersHaveBeenReadByID = False Then
                ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            End If
        End If

        'Exclude Inventory and Money Bin Items
        If ReportFormat = "MTR" Or ReportFormat = "STD" Or ReportFormat = "WPR" Or ReportFormat = "WSP" Then

            'Get Item Cards
            InventoryOnly = False
            ' Inactive items are included so that sales of items made inactive later still resolve
            ' to a code and name.
            IncludeInactiveItems = True
            If FullItemsHaveBeenRead = False Then
' The item read is repeated for as long as it finishes with TimeOutError set. An Escape press
' leaves the routine instead.
Try0:
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Then Exit Sub
                If TimeOutError = True Then
                    GoTo Try0
                End If
            End If

            ' Item-sales formats cannot resolve any line without item cards, so an empty item file
            ' ends the report.
            If TotItemSub = 0 Then
                sTxt = "No Items found in data file "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup() : Exit Sub
            End If
        End If

        If ReportFormat = "MTR" Then

            ' MainCrdValid starts all False after the ReDim. A card is marked True when the custom
            ' list chosen by SelectedList (1, 2 or 3) holds exactly SelectedListText. Only those
            ' cards are offered in the MTR customer tick list.
            ReDim MainCrdValid(TotMainCrdSub)
            For I = 1 To TotMainCrdSub
                If SelectedList = 1 And MainCrdList1Text(I) = SelectedListText Then
                    MainCrdValid(I) = True
                End If
                If SelectedList = 2 And MainCrdList2Text(I) = SelectedListText Then
                    MainCrdValid(I) = True
                End If
                If SelectedList = 3 And MainCrdList3Text(I) = SelectedListText Then
                    MainCrdValid(I) = True
                End If
            Next

        End If

        'Selection by Customer
        If GetAllCustomers = 0 And ReportFormat <> "GLT" Then
            ' TickBoxUID is indexed by card subscript, and each list item carries that same
            ' subscript. This lets a ticked entry be mapped back to a card even when some cards
            ' were left out by the MTR filter. TotTBSub still receives the full card count.
            ReDim AryTBItemSelected(TotMainCrdSub)
            ReDim TickBoxUID(TotMainCrdSub)
            FilterTickBoxes.LstGroup.Items.Clear()
            For CardSub = 1 To TotMainCrdSub
                Okay = True
                If ReportFormat = "MTR" Then
                    If MainCrdValid(CardSub) = False Then
                        Okay = False
                    End If
                End If
                If Okay = True Then
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(MainCrdName(CardSub), CardSub))
                    TickBoxUID(CardSub) = MainCrdRecordUID(CardSub)
                End If
            Next

            FilterTickBoxes.TotTBSub = TotMainCrdSub
            FilterTickBoxes.CurrentArray = "RAWDATA"
            FilterTickBoxes.Text = "Customers"
            FilterTickBoxes.LblHeading.Text = "Select Customers"
            FilterTickBoxes.CanPreSelect = True : FilterTickBoxes.Showing = True
            ' The form's Load handler is called directly before ShowDialog, after CurrentArray,
            ' the captions and the flags have been set, so it runs with this list's settings.
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
        End If

        'Selection of Jobs (in ODBC)
        If ReportFormat = "WPR" Then
            ' Every job is listed as its code and name separated by three spaces. Every entry
            ' starts ticked, so the user only needs to untick jobs to leave out. AryTBJobSelected
            ' is what the sort-key loop checks to drop rows of unticked jobs.
            ReDim AryTBJobSelected(TotJobSub)
            ReDim TickBoxUID(TotJobSub)
            FilterTickBoxes.CurrentArray = "JBJOB"
            N = 0
            FilterTickBoxes.LstGroup.Items.Clear()
            For JobSub = 1 To TotJobSub
                sX = JobCode(JobSub)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem( _
                 sX & "   " & JobName(JobSub), JobSub))
                N = N + 1
            Next
            'Preselect all Checkboxes
            FilterTickBoxes.TotTBSub = N
            ' List indexes run from 0 to Count - 1. A value of 1 passed to SetItemChecked converts
            ' to True.
            Nbr = FilterTickBoxes.LstGroup.Items.Count - 1
            For I = 0 To Nbr
                FilterTickBoxes.LstGroup.SetItemChecked(I, 1)
            Next
            FilterTickBoxes.Text = "Jobs"
            FilterTickBoxes.LblHeading.Text = "Select your Jobs"
            FilterTickBoxes.CanPreSelect = False : FilterTickBoxes.Showing = True
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then MainWrapup() : Exit Sub
        End If

        'Reconcile total sales with MYOB Report
        If ReportFormat = "MTR" Or ReportFormat = "STD" Or ReportFormat = "WPR" _
        Or ReportFormat = "WSP" Then
            ' GetRawDataItemSales fills the AryRD* arrays and sets TotArySub, the row count used
            ' by the sort and print loops, plus TotalSalesV. A zero count ends the report with a
            ' message.
            GetRawDataItemSales()
            If EscapeKeyPressed = True Then Exit Sub
            If TotArySub = 0 Then
                sTxt = "No Item Sales found for selected date range"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup() : Exit Sub
            End If
            ' The grand total is formatted with PrepareFigs and shown so the user can compare it
            ' with the accounting package's own item sales analysis. Answering No exits without
            ' MainWrapup.
            TotV = TotalSalesV
            FmtStr = TotV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, _
            FmtDlsn, "", FmtBrktFound)
            sCrtName = "Sales - Analyse Sales [Item]"
            sTxt = "Total Sales = $" & LTrim(FmtStr) & vbCrLf & vbCrLf
            sTxt = sTxt & "This should match the total from the MYOB report:" & vbCrLf
            sTxt = sTxt & "        " & sCrtName & vbCrLf
            sTxt = sTxt & "Do you want to proceed with the report?"
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Sales Total")
            If N = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        'Get GL Transactions
        If ReportFormat = "GLT" Then
            ' These flags are set before ReadAPITableTrans so it fills the Ary* transaction arrays
            ' in raw-data form. Opening balances and budgets are added afterwards only when
            ' requested, and the sort and print steps treat rows whose ArySrc is "Budget" or
            ' "Balance" apart from actual rows.
            sJobCatFlag = ""
            sArrayType = "T"
            RawDataMode = True
            ReadAPITableTrans(TotArySub)
            If EscapeKeyPressed = True Then Exit Sub
            If TotArySub = 0 Then
                sTxt = "No transactions found for selected date range"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup() : Exit Sub
            End If

            'Get Opening Balances
            If IncludeBalances <> 0 Then
                GetOpeningBalances()
            End If

            If IncludeBudgets <> 0 Then
                GetBudgets()
            End If

        End If

        If CompanySerialNumber = "642490059041" Then
            ' For this serial number, each freight row (one with a freight tax code UID) takes its
            ' job code and name from the first non-freight line of the same invoice that has a job
            ' code. If invoice 120 has lines with job J1 and a freight line, the freight line gets
            ' J1. Every invoice lacking such a line gets its own message, and the report stops
            ' only after the whole scan.
            For ArySub = 1 To TotAryRDSub
                If AryRDFrtTaxCodeUID(ArySub) = "" Then Continue For
                sX = AryRDInvNbr(ArySub)
                E = 0
                For N = 1 To TotAryRDSub
                    If AryRDInvNbr(N) = sX And AryRDFrtTaxCodeUID(N) = "" _
                    And AryRDJobCode(N) <> "" Then
                        AryRDJobCode(ArySub) = AryRDJobCode(N)
                        AryRDJobName(ArySub) = AryRDJobName(N)
                        E = -1
                        Exit For
                    End If
                Next
                If E = 0 Then
                    sX = "No Job Code found in invoice " & AryRDInvNbr(ArySub)
                    N = MsgBox(sX, MsgBoxStyle.Information, "No Job code")
                    D = -1
                End If
            Next
            If D <> 0 Then MainWrapup() : Exit Sub
        End If

        'Open Data File
        If ReportFormat = "MTR" Then
            ' MTR writes on file number 1. The extension check ignores case: "sales" becomes
            ' "sales.CSV" and "sales.csv" is kept as it is.
            ExcelFile = 0 : CSVFile = True
            OutputFileType = "CSV"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
            Else
                MainWrapup() : Exit Sub
            End If
            OutputFileType = "CSV"
            OutputFileExtension = ".CSV"
            If Right(UCase(OutputFileName), 4) <> ".CSV" Then
                OutputFileName = OutputFileName & ".CSV"
            End If
            FileOpen(1, OutputFilePath & OutputFileName, OpenMode.Output)
        Else
            ' PrintToFile is set True just before the test, so every non-MTR format takes the
            ' Excel path. The workbook is opened and writing starts at row 1.
            PrintToFile = True : PrintToPrinter = 0
            If PrintToFile <> 0 Then
                OutputFileType = "EXCEL"
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay = True Then
                    ExcelFile = True
                Else
                    MainWrapup() : Exit Sub
                End If
                ExcelStuff.OpenExcelFile(XLAPP, XLWB, XLWS, "L")
                XLRow = 1 : ShowPrtDialog = 0
            End If
        End If

        ' Key widths follow from the field layouts below. MTR, STD and WPR use 8 for the date, 8
        ' for the invoice and 7 for the subscript, giving 23. GLT adds one source letter for 24.
        ' WSP uses 25 for the customer name, 25 for the item code and 7 for the subscript, giving
        ' 57.
        SortLen = 23
        If ReportFormat = "GLT" Then SortLen = 24
        If ReportFormat = "WSP" Then SortLen = 57
        ReDim SortArray(TotArySub)

        'Transfer to Alphabetical Sort Array
        For ArySub = 1 To TotArySub
            ' GLT keys start with A, B or C, so actual rows sort before budgets and budgets before
            ' balances. The key then holds the account code and the date as rewritten by
            ' FlipDateNZ4. Mid never lengthens the string, so an account code longer than eight
            ' characters is cut to eight in the key.
            If ReportFormat = "GLT" Then
                sCrtAcCode = AcCode(AryAcSub(ArySub))
                sX = AryItemUID(ArySub)
                sCrtDate = AryDate(ArySub)
                FlipDateNZ4(sCrtDate)
                s = "A"
                If ArySrc(ArySub) = "Budget" Then s = "B"
                If ArySrc(ArySub) = "Balance" Then s = "C"
                SortArray(ArySub) = Space(SortLen)
                Mid(SortArray(ArySub), 1, 1) = s
                Mid(SortArray(ArySub), 2, 8) = sCrtAcCode
                Mid(SortArray(ArySub), 10, 8) = sCrtDate
                ' The subscript is converted to text and placed left-aligned in the last seven
                ' characters. For subscript 42 the tail is "42" followed by five spaces, and Val
                ' of that tail gives 42 back in the print loop.
                Mid(SortArray(ArySub), 18, 7) = ArySub
            End If

            ' Invoice numbers are left-padded with zeros to eight characters so they sort as
            ' numbers within a date: "45" becomes "00000045", which sorts before "00000123". A
            ' number already longer than eight characters is not padded and is truncated to eight
            ' by Mid.
            If ReportFormat = "MTR" Or ReportFormat = "STD" Then
                sCrtDate = AryRDDate(ArySub)
                FlipDateNZ4(sCrtDate)
                sInvNbr = AryRDInvNbr(ArySub)
                Do While Len(sInvNbr) < 8
                    sInvNbr = "0" & sInvNbr
                Loop
                SortArray(ArySub) = Space(SortLen)
                Mid(SortArray(ArySub), 1, 8) = sCrtDate
                Mid(SortArray(ArySub), 9, 8) = sInvNbr
                Mid(SortArray(ArySub), 17, 7) = ArySub
            End If

            ' The job subscript is saved on each row. A row whose job exists but was unticked is
            ' skipped before its key is built. A row whose job code matches no job (JobSub 0) is
            ' still kept.
            If ReportFormat = "WPR" Then
                sCrtJobCode = AryRDJobCode(ArySub)
                JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                If JobSub < 1 Then JobSub = 0
                AryRDJobSub(ArySub) = JobSub
                If JobSub > 0 And AryTBJobSelected(JobSub) = 0 Then
                    Continue For
                End If
                sCrtDate = AryRDDate(ArySub)
                FlipDateNZ4(sCrtDate)
                sInvNbr = AryRDInvNbr(ArySub)
                Do While Len(sInvNbr) < 8
                    sInvNbr = "0" & sInvNbr
                Loop
                SortArray(ArySub) = Space(SortLen)
                Mid(SortArray(ArySub), 1, 8) = sCrtDate
                Mid(SortArray(ArySub), 9, 8) = sInvNbr
                Mid(SortArray(ArySub), 17, 7) = ArySub
            End If

            ' WSP keys sort by customer name and then item code, each cut to 25 characters. A row
            ' whose customer is not found gets a blank name and so sorts first.
            If ReportFormat = "WSP" Then

                XCustUID = AryRDCustomerUID(ArySub)
                CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
                If CustSub > 0 Then
                    sCardID = UCase(MainCrdCardIdent(CustSub))
                    sCardName = MainCrdName(CustSub)
                Else
                    sCardName = ""
                End If

                sCrtItemUID = AryRDItemUID(ArySub)
                If sCrtItemUID <> "" Then
                    ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
                    If ItemSub > 0 Then
                        sCrtItemCode = InvItemCode(ItemSub)
                        sCrtItemName = InvItemName(ItemSub)
                    Else
                        sCrtItemCode = "" : sCrtItemName = ""
                    End If
                End If

                SortArray(ArySub) = Space(SortLen)
                Mid(SortArray(ArySub), 1, 25) = _
                Left(sCardName, 25)
                Mid(SortArray(ArySub), 26, 25) = _
                Left(sCrtItemCode, 25)
                Mid(SortArray(ArySub), 51, 7) = ArySub

            End If

        Next ArySub

        'Sort Array
        QSort(SortArray, 1, TotArySub, "A")

        'Set up Column Names for Report
        N = 0
        ' GLT has 19 columns, which the print loop writes by fixed letters A to S in this same
        ' order.
        If ReportFormat = "GLT" Then
            N = N + 1 : ColName(N) = "Act/Bgt"
            N = N + 1 : ColName(N) = "Heading1"
            N = N + 1 : ColName(N) = "Heading2"
            N = N + 1 : ColName(N) = "Heading3"
            N = N + 1 : ColName(N) = "Account Name"
            N = N + 1 : ColName(N) = "Account Code"
            N = N + 1 : ColName(N) = "Description"
            N = N + 1 : ColName(N) = "Year"
            N = N + 1 : ColName(N) = "Month"
            N = N + 1 : ColName(N) = "Source"
            N = N + 1 : ColName(N) = "Reference"
            N = N + 1 : ColName(N) = "Date"
            N = N + 1 : ColName(N) = "Memo"
            N = N + 1 : ColName(N) = "Amount"
            N = N + 1 : ColName(N) = "Item"
            N = N + 1 : ColName(N) = "Job"
            N = N + 1 : ColName(N) = "Group"
            N = N + 1 : ColName(N) = "Category"
            N = N + 1 : ColName(N) = "Card Name"
        End If
        ' MTR has 14 columns, in the same order as the comma-joined line written for each row.
        If ReportFormat = "MTR" Then
            N = N + 1 : ColName(N) = "Transaction Type"
            N = N + 1 : ColName(N) = "Invoice Date"
            N = N + 1 : ColName(N) = "Invoice Number"
            N = N + 1 : ColName(N) = "Invoice Subtotal"
            N = N + 1 : ColName(N) = "GST Total"
            N = N + 1 : ColName(N) = "Invoice Total"
            N = N + 1 : ColName(N) = "Store Code"
            N = N + 1 : ColName(N) = "Store Name"
            N = N + 1 : ColName(N) = "Order Number"
            N = N + 1 : ColName(N) = "Item Code"
            N = N + 1 : ColName(N) = "Item Description"
            N = N + 1 : ColName(N) = "Quantity Supplied"
            N = N + 1 : ColName(N) = "Unit Price"
            N = N + 1 : ColName(N) = "Line Subtotal"
        End If

        If ReportFormat = "STD" Then
            ' This serial number gets its own 12-column layout, written by fixed letters A to L.
            ' The GoTo skips the general STD column layout, so the column variables it would set
            ' are not used for these rows.
            If CompanySerialNumber = "616033120093" Then
                N = N + 1 : ColName(N) = "Document Type"
                N = N + 1 : ColName(N) = "Invoice Number"
                N = N + 1 : ColName(N) = "Document Date"
                N = N + 1 : ColName(N) = "MetCash Customer No."
                N = N + 1 : ColName(N) = "Item Code"
                N = N + 1 : ColName(N) = "Item Description"
                N = N + 1 : ColName(N) = "Quantity"
                N = N + 1 : ColName(N) = "Unit Price"
                N = N + 1 : ColName(N) = "GST"
                N = N + 1 : ColName(N) = "Net Amount"
                N = N + 1 : ColName(N) = "GST Amount"
                N = N + 1 : ColName(N) = "Gross Amount"
                GoTo Stop6
            End If
            ' In this layout the job code is shown under "Customer" and the job name under
            ' "Account Name". CategoryCol equals RDJobNameCol and CustList1Col is the next column,
            ' the Invoice Number column. Job name and invoice number are written after category
            ' and custom list in each row, so their values are the ones that stay in those cells.
            If CompanySerialNumber = "642490059041" Then
                N = N + 1 : ColName(N) = "Bill To Name"
                CustomerCol = N
                N = N + 1 : ColName(N) = "Customer"
                RDJobCodeCol = N
                N = N + 1 : ColName(N) = "Account Name"
                RDJobNameCol = N
                CategoryCol = RDJobNameCol
                CustList1Col = CategoryCol + 1
            Else
                N = N + 1 : ColName(N) = "Customer"
                CustomerCol = N
                N = N + 1 : ColName(N) = "Category Name"
                CategoryCol = N
                N = N + 1 : ColName(N) = "Custom List1"
                CustList1Col = N
                N = N + 1 : ColName(N) = "Job Code"
                RDJobCodeCol = N
                N = N + 1 : ColName(N) = "Job Name"
                RDJobNameCol = N
            End If
            ' The remaining STD columns are shared by every serial number that reaches this point.
            ' Each position is recorded so the row writer can address cells by number.
            N = N + 1 : ColName(N) = "Invoice Number"
            InvNbrCol = N
            N = N + 1 : ColName(N) = "Invoice Date"
            DateNumericCol = N
            N = N + 1 : ColName(N) = "Customer PO No."
            NumOrderCol = N
            N = N + 1 : ColName(N) = "Product Code"
            RDItemCodeCol = N
            N = N + 1 : ColName(N) = "Description"
            RDItemDescrCol = N
            ' Both Ordered and Shipped are filled from AryRDQtySold in the row writer.
            If CompanySerialNumber = "642490059041" Then
                N = N + 1 : ColName(N) = "Ordered"
                OrderedCol = N
                N = N + 1 : ColName(N) = "Shipped"
                RDQtyCol = N
            Else
                N = N + 1 : ColName(N) = "Quantity"
                RDQtyCol = N
            End If
            N = N + 1 : ColName(N) = "Unit Price"
            UnitPriceCol = N
            N = N + 1 : ColName(N) = "Net Amount"
            RDSalesCol = N
            N = N + 1 : ColName(N) = "GST Amount"
            RDGSTAmtCol = N
            N = N + 1 : ColName(N) = "Total"
            InclAmtCol = N
            N = N + 1 : ColName(N) = "GST Rate"
            GSTRateCol = N
        End If

' The fixed STD layout lands here. WPR is tested next, so that layout adds no further columns.
Stop6:
        ' Because several WPR columns are optional, every column position is kept in a variable,
        ' and the row writer must use these variables rather than fixed letters.
        If ReportFormat = "WPR" Then

            N = N + 1 : ColName(N) = "Invoice Date"
            DateNumericCol = N
            N = N + 1 : ColName(N) = "Invoice No"
            InvNbrCol = N
            N = N + 1 : ColName(N) = "Year"
            YearCol = N
            N = N + 1 : ColName(N) = "Financial Year"
            FinYearCol = N
            N = N + 1 : ColName(N) = "Month"
            FinMonthCol = N
            ' The Licence column exists only for this serial number, and the row writer fills it
            ' under the same test.
            If CompanySerialNumber = "613920799870" Then
                N = N + 1 : ColName(N) = "Licence No."
                LicenceCol = N
            End If
            N = N + 1 : ColName(N) = "Customer"
            CustomerCol = N
            N = N + 1 : ColName(N) = "Job Code"
            RDJobCodeCol = N
            N = N + 1 : ColName(N) = "Country"
            CountryCol = N
            N = N + 1 : ColName(N) = "Region"
            RegionCol = N
            N = N + 1 : ColName(N) = "Currency"
            CurrencyCol = N
            N = N + 1 : ColName(N) = "Value"
            OrigValCol = N
            N = N + 1 : ColName(N) = "Rate"
            RDRateCol = N
            N = N + 1 : ColName(N) = "AUD Value"
            AUDValCol = N
            N = N + 1 : ColName(N) = "SalesPerson"
            SalesPersCol = N
            N = N + 1 : ColName(N) = "Identifiers"
            IdentsCol = N
            N = N + 1 : ColName(N) = "Banner Group"
            BannerCol = N
            N = N + 1 : ColName(N) = "Card ID"
            CardIDCol = N
            N = N + 1 : ColName(N) = "City"
            CustCityCol = N
            N = N + 1 : ColName(N) = "State"
            StateCol = N
            N = N + 1 : ColName(N) = "Post Code"
            PostCodeCol = N
            N = N + 1 : ColName(N) = "Item Code"
            RDItemCodeCol = N
            N = N + 1 : ColName(N) = "Item Description"
            RDItemDescrCol = N
            N = N + 1 : ColName(N) = "Appellation"
            AppelCol = N
            If LornetroFile = True Then
                N = N + 1 : ColName(N) = "Brand Category"
                BrandCatgyCol = N
            End If
            N = N + 1 : ColName(N) = "Brand"
            BrandCol = N
            If LornetroFile = True Then
                N = N + 1 : ColName(N) = "SubBrand"
                BrandSubCol = N
            End If
            N = N + 1 : ColName(N) = "Vintage"
            VintageCol = N
            N = N + 1 : ColName(N) = "Varietal"
            VarietalCol = N
            N = N + 1 : ColName(N) = "Tier"
            TierCol = N
            N = N + 1 : ColName(N) = "Unit"
            RDUnitCol = N
            N = N + 1 : ColName(N) = "Quantity"
            RDQtyCol = N
            N = N + 1 : ColName(N) = "Litres/Unit"
            PerUnitCol = N
            N = N + 1 : ColName(N) = "Litres"
            LitresCol = N
            N = N + 1 : ColName(N) = "Gross Price"
            GrossPriceCol = N
            N = N + 1 : ColName(N) = "Discount"
            DiscCol = N
            N = N + 1 : ColName(N) = "Net Price"
            NetPriceCol = N
            N = N + 1 : ColName(N) = "Wine Cost"
            RDCostCol = N
            N = N + 1 : ColName(N) = "Sales Value"
            RDSalesCol = N
            N = N + 1 : ColName(N) = "Sales per Litre"
            PLSalesCol = N
            N = N + 1 : ColName(N) = "Sell Price Tier"
            SPTierCol = N
            N = N + 1 : ColName(N) = "Gross Profit"
            ProfitCol = N
            N = N + 1 : ColName(N) = "Gross Margin %"
            RDMarginCol = N
            N = N + 1 : ColName(N) = "WET 29%"
            WetCol = N
        End If

        ' WSP has 10 columns, which the row writer fills by fixed letters A to J.
        If ReportFormat = "WSP" Then

            N = N + 1 : ColName(N) = "Customer ID"
            N = N + 1 : ColName(N) = "Customer Name"
            N = N + 1 : ColName(N) = "Supplier Name"
            N = N + 1 : ColName(N) = "Item Code"
            N = N + 1 : ColName(N) = "Item Description"
            N = N + 1 : ColName(N) = "Quantity"
            N = N + 1 : ColName(N) = "Item Price"
            N = N + 1 : ColName(N) = "Amount"
            N = N + 1 : ColName(N) = "Month"
            N = N + 1 : ColName(N) = "Year"

        End If

Stop11:
        ' TotalCols is the number of headers placed in ColName. The MTR header loop joins exactly
        ' this many.
        TotalCols = N

        ' This serial number gets a fixed heading block with supplier details and shaded Total
        ' Net, Total Tax and Total Gross labels in J to L. BCTotRow remembers the row below those
        ' labels, where the BR* totals are written after the loop.
        If CompanySerialNumber = "616033120093" Then
            XLWS.Cells(XLRow, "J").HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, "K").HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, "L").HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, "A").Value = "Supplier Number"
            XLWS.Cells(XLRow, "B").Value = "'555555"
            XLWS.Cells(XLRow, "J").Value = "Total Net"
            XLWS.Cells(XLRow, "K").Value = "Total Tax"
            XLWS.Cells(XLRow, "L").Value = "Total Gross"
            XLWS.Range(XLWS.Cells(XLRow, "J"), XLWS.Cells(XLRow, "L")).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "Supplier Name"
            XLWS.Cells(XLRow, "B").Value = "Example Supplies Co"
            BCTotRow = XLRow
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "ABN Number"
            XLWS.Cells(XLRow, "B").Value = "'00000000000"
            XLRow = XLRow + 2
        End If

        ' This serial number gets a six-line letterhead in column A, followed by one blank row
        ' before the column headers.
        If CompanySerialNumber = "642490059041" Then
            XLWS.Cells(XLRow, "A").Value = "EXAMPLE TRADING COMPANY"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "PO Box 1234"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "Sampletown 1000"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "GST Number: 00-000-000"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "Phone: 00 000 0000"
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Value = "Email: accounts@trading.example"
            XLRow = XLRow + 2
        End If

        ' MTR writes its header as one comma-joined line, so the header names must not contain
        ' commas. The Excel formats hand the header to SetupExcelColumns.
        If ReportFormat = "MTR" Then
            For I = 1 To TotalCols
                If I = 1 Then
                    sX = ColName(I)
                Else
                    sX = sX & "," & ColName(I)
                End If
            Next I
            PrintLine(1, sX)
        Else
            SetupExcelColumns()
        End If

        'Load and Print Array in Order
        For SortSub = 1 To TotArySub
            ' The progress bar is set up only on the first row, with its maximum equal to the
            ' number of sorted rows.
            If SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotArySub
                Progress.Text = "Writing to Excel ..." : Progress.Show()
                ProgressShowing = True
            End If
            ' Only the last seven characters of a key are read back, so the key fields before them
            ' never affect which row is printed.
            ArySub = Val(Right(SortArray(SortSub), 7))

            ' In demo mode, output stops once the sheet passes row 30 unless Lorlaro is set. The
            ' sCeasePrinting text is written one row further down and PrtCancelled is raised.
            If SKRunMode = "Demo" And XLRow > 30 And Not Lorlaro Then
                XLRow = XLRow + 1 : XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True : Exit For
            End If

            ' Okay decides whether the row is written. GLT rows with a zero allocated amount start
            ' excluded and MTR rows start included. The item lookup below sets Okay for the other
            ' formats.
            Okay = False
            If ReportFormat = "GLT" Then
                Okay = True
                If AryAmtAlloc(ArySub) = 0 Then Okay = False
            End If
            If ReportFormat = "MTR" Then Okay = True

            If ReportFormat = "GLT" Then
                sCardName = "" ' rows of the other sources have no card name
                ' Customer card names apply only to the "MR" source and sources starting with
                ' "SJ". The "MS" and "PJ" sources are looked up among suppliers and employees
                ' further down.
                If ArySrc(ArySub) = "MR" Or Left(ArySrc(ArySub), 2) = "SJ" Then

                    XCustUID = AryCardUID(ArySub)

                    If XCustUID <> "" Then
                        CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
                        If CustSub > 0 Then
                            'MUST CONVERT CARD NUMBER NUMERIC TO STRING HERE 
                            'IF UNFORMATTED, OTHER REFERENCE TO CARDIDENT ALSO AFFECTED
                            'v3.3 Make sCardID literal
                            sCardID = UCase(MainCrdCardIdent(CustSub))
                            sCardName = MainCrdName(CustSub)
                            If ReportFormat = "MTR" Then
                                sCardName = Replace(sCardName, ",", ";") 'Cater for Order Code Field
                            End If
                        Else
                            sCardName = ""
                        End If
                    Else
                        sCardName = ""
                    End If

                End If
            Else
                ' The non-GLT formats always look up the sale's customer. For MTR, commas in the
                ' name become semicolons so the CSV line keeps exactly 14 fields.
                XCustUID = AryRDCustomerUID(ArySub)
                CustSub = BinarySearch(MainCrdRecordUID, XCustUID, TotMainCrdSub)
                If CustSub > 0 Then
                    'MUST CONVERT CARD NUMBER NUMERIC TO STRING HERE 
                    'IF UNFORMATTED, OTHER REFERENCE TO CARDIDENT ALSO AFFECTED
                    sCardID = UCase(MainCrdCardIdent(CustSub))
                    sCardName = MainCrdName(CustSub)
                    If ReportFormat = "MTR" Then
                        sCardName = Replace(sCardName, ",", ";") 'Cater for Order Code Field
                    End If
                Else
                    sCardName = ""
                End If
                'Load Inventory Item Name if Item Code from Invoice
            End If

            If ReportFormat = "GLT" Then
                sCrtItemUID = AryItemUID(ArySub)
            Else
                sCrtItemUID = AryRDItemUID(ArySub)
            End If
            ' ItemSub stays 0 when there is no item UID or no match. The WPR and WSP writers rely
            ' on this value. A non-GLT line with no item but a positive freight amount is labelled
            ' "Freight" and takes the freight tax code.
            ItemSub = 0
            If sCrtItemUID <> "" Then
                ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
                If ItemSub > 0 Then
                    sCrtItemCode = InvItemCode(ItemSub)
                    sCrtItemName = InvItemName(ItemSub)
                    If ReportFormat <> "GLT" Then
                        sCrtTaxCode = AryRDTaxCode(ArySub)
                    Else
                        sCrtTaxCode = AryTaxCode(ArySub)
                    End If
                    Okay = True
                Else
                    ' Without a matching item, the code, name and tax code are cleared, so nothing
                    ' from the previous row's item is written for this one.
                    sCrtItemCode = "" : sCrtItemName = "" : sCrtTaxCode = ""
                    If ReportFormat <> "GLT" Then
                        If AryRDFrtAmount(ArySub) > 0 Then
                            sCrtItemCode = "Freight"
                            sCrtItemName = "Freight"
                            XTaxCodeUID = AryRDFrtTaxCodeUID(ArySub)
                            sCrtTaxCode = AryRDFrtTaxCode(ArySub)
                        End If
                        Okay = True
                    End If
                End If
            Else
                sCrtItemCode = "" : sCrtItemName = "" : sCrtTaxCode = ""
                If ReportFormat <> "GLT" Then
                    If AryRDFrtAmount(ArySub) > 0 Then
                        sCrtItemCode = "Freight"
                        sCrtItemName = "Freight"
                        XTaxCodeUID = AryRDFrtTaxCodeUID(ArySub)
                        sCrtTaxCode = AryRDFrtTaxCode(ArySub)
                    End If
                    Okay = True
                End If
            End If

            If ReportFormat = "GLT" Then
                ' GLT rows from "MS" or sources starting with "PJ" look for the card among
                ' suppliers first and then among employees. Employees have no display ID, so
                ' sCardID is only updated from a supplier match.
                If ArySrc(ArySub) = "MS" Or Left(ArySrc(ArySub), 2) = "PJ" Then
                    XCardUID = AryCardUID(ArySub)
                    If XCardUID <> "" Then
                        CardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
                        If CardSub > 0 Then
                            sCardID = UCase(ArySupplDisplayID(CardSub))
                            sCardName = ArySupplName(CardSub)
                        Else
                            CardSub = BinarySearch(EmplCardUID, XCardUID, TotEmplSub)
                            If CardSub > 0 Then
                                sCardName = EmplName(CardSub)
                            Else
                                sCardName = ""
                            End If
                        End If
                    Else
                        sCardName = ""
                    End If
                End If
            End If

            If ReportFormat = "WSP" Then
                If ItemSub > 0 Then
                    ' The supplier comes through the item card's supplier subscript. A missing
                    ' item or a subscript of 0 gives a blank supplier name.
                    SupplSub = InvItemSupplierSub(ItemSub)
                    If SupplSub > 0 Then
                        sCrtSupplName = ArySupplName(SupplSub)
                    Else
                        sCrtSupplName = ""
                    End If
                Else
                    sCrtSupplName = ""
                End If
            End If

            'Load GST Rate
            If ReportFormat = "STD" Or ReportFormat = "WPR" Then
                ' The GST rate is the first LinkedGSTRate whose code equals the row's tax code. It
                ' stays blank when there is no tax code or no match.
                If sCrtTaxCode <> "" Then
                    sGSTRate = ""
                    For I = 1 To TotLinkedTaxSub
                        If LinkedGSTCode(I) = sCrtTaxCode Then
                            sGSTRate = LinkedGSTRate(I)
                            Exit For
                        End If
                    Next
                Else
                    sGSTRate = ""
                End If
                ' A line with neither quantity sold nor an amount including tax has nothing to
                ' report, so it is suppressed in STD and WPR.
                If AryRDQtySold(ArySub) = 0 And AryRDInclAmount(ArySub) = 0 Then
                    Okay = False
                End If
            End If

            If Okay = True Then

                If ReportFormat = "GLT" Then

                    ' Every source other than "Budget" or "Balance" is shown as "Actual" and
                    ' marked "A". The letter s decides below which of the columns J, K, M and P
                    ' are filled.
                    sX = ArySrc(ArySub)
                    If sX <> "Budget" And sX <> "Balance" Then
                        sX = "Actual"
                        s = "A"
                    End If
                    If sX = "Budget" Then
                        If BudgetFound = 0 Then
                            XLRow = XLRow + 1 : BudgetFound = True
                        End If
                        s = "B"
                    End If
                    If sX = "Balance" Then
                        If BalanceFound = 0 Then
                            XLRow = XLRow + 1 : BalanceFound = True
                        End If
                        s = "C"
                    End If
                    XLWS.Cells(XLRow, "A").Value = sX

                    'Process Heading Descriptions
                    AcSub = AryAcSub(ArySub)
                    sX = Left(AcCode(AcSub), 1)
                    ' The headings are found by climbing the account tree. Starting at the row's
                    ' account, each pass moves to its parent by a linear search of AcCode. A
                    ' header found at level 3, 2 or 1 fills AcHdg(3), AcHdg(2) or AcHdg(1). The
                    ' climb stops at level 1. An account with no headers on its path leaves the
                    ' heading columns blank.
                    N = AcLevel(AcSub) : L = AcSub
                    AcHdg(1) = "" : AcHdg(2) = "" : AcHdg(3) = ""
                    Do
                        sCrtAcCode = AcParentCode(L)
                        For I = 1 To TotAcSub
                            If AcCode(I) = sCrtAcCode Then
                                L = I : Exit For
                            End If
                        Next I
                        If AcType(L) = "H" And AcLevel(L) = 3 Then
                            AcHdg(3) = AcName(L)
                        End If
                        If AcType(L) = "H" And AcLevel(L) = 2 Then
                            AcHdg(2) = AcName(L)
                        End If
                        If AcType(L) = "H" And AcLevel(L) = 1 Then
                            AcHdg(1) = AcName(L)
                            Exit Do
                        End If
                        If AcLevel(L) = 1 Then Exit Do
                    Loop

                    sX = AcHdg(1) : XLWS.Cells(XLRow, "B").Value = sX
                    sX = AcHdg(2) : XLWS.Cells(XLRow, "C").Value = sX
                    sX = AcHdg(3) : XLWS.Cells(XLRow, "D").Value = sX

                    ' The leading apostrophe makes Excel store the value as text, so account names
                    ' and codes are not reinterpreted as numbers or dates.
                    sX = AcName(AcSub) : XLWS.Cells(XLRow, "E").Value = "'" & sX
                    sX = AcCode(AcSub) : XLWS.Cells(XLRow, "F").Value = "'" & sX
                    sX = AryMemo(ArySub) : XLWS.Cells(XLRow, "G").Value = sX
                    ' AryDate is read as day/month/year text: characters 7 to 10 give the year and
                    ' characters 4 to 5 give the month number, which Mths turns into a month name.
                    sX = Mid(AryDate(ArySub), 7, 4) : XLWS.Cells(XLRow, "H").Value = sX
                    N = Val(Mid(AryDate(ArySub), 4, 2))
                    sX = Mths(N) : XLWS.Cells(XLRow, "I").Value = sX
                    sX = ArySrc(ArySub)
                    ' Source, reference, memo and job are written only for actual rows. Budget and
                    ' balance rows leave those cells empty.
                    If s = "A" Then XLWS.Cells(XLRow, "J").Value = sX
                    sX = AryRef(ArySub)
                    If s = "A" Then XLWS.Cells(XLRow, "K").Value = "'" & sX
                    sX = "'" & AryDate(ArySub)
                    XLWS.Cells(XLRow, "L").Value = sX

                    sX = AryLineMemo(ArySub)
                    ' The line memo is preferred, and the transaction memo is used when the line
                    ' memo is empty.
                    If sX = "" Then sX = AryMemo(ArySub)
                    If s = "A" Then XLWS.Cells(XLRow, "M").Value = sX
                    XLWS.Cells(XLRow, "N").NumberFormat = "#,##0.00"
                    sX = AryAmtAlloc(ArySub) : XLWS.Cells(XLRow, "N").Value = sX
                    XLWS.Cells(XLRow, "O").Value = sCrtItemCode

                    sCrtJobCode = AryJobCode(ArySub)
                    If s = "A" Then XLWS.Cells(XLRow, "P").Value = sCrtJobCode

                    ' The Group column holds the company name from GetCompanyName for this serial
                    ' number, and otherwise the first ten characters of ReportCompany.
                    If CompanySerialNumber = "642932660060" Then
                        GetCompanyName(ReportCompany, sX)
                    Else
                        sX = Left(ReportCompany, 10)
                    End If

                    XLWS.Cells(XLRow, "Q").Value = sX
                    sCrtUID = AryCatgyUID(ArySub)
                    ' The category code is looked up only when both tests pass. Otherwise, or when
                    ' the UID is not found, the Category cell is left blank.
                    If XLong > 0 And TotCatgySub > 0 Then
                        CatgySub = BinarySearch(CatgyUID, sCrtUID, TotCatgySub)
                        If CatgySub > 0 Then
                            sX = CatgyCode(CatgySub)
                        Else
                            sX = ""
                        End If
                    Else
                        sX = ""
                    End If
                    XLWS.Cells(XLRow, "R").Value = sX
                    XLWS.Cells(XLRow, "S").Value = sCardName

                End If

                'MYOB Sales 
                If ReportFormat = "MTR" Then
                    ' Each MTR amount is rounded to two places and padded to two decimals as text:
                    ' 12.5 becomes "12.50" and 7 becomes "7.00". A value that already has two
                    ' decimals is left as it is.
                    TotV = AryRDInvSubTotal(ArySub)
                    Roundup(TotV, 2)
                    sX = TotV : N = InStr(sX, ".")
                    If N = 0 Then sX = sX & ".00"
                    If N = Len(sX) - 1 Then sX = sX & "0"
                    sXA1 = sX
                    TotV = AryRDInvGST(ArySub)
                    Roundup(TotV, 2)
                    sX = TotV : N = InStr(sX, ".")
                    If N = 0 Then sX = sX & ".00"
                    If N = Len(sX) - 1 Then sX = sX & "0"
                    sGSTTotal = sX
                    TotV = AryRDInvTotal(ArySub)
                    Roundup(TotV, 2)
                    sX = TotV : N = InStr(sX, ".")
                    If N = 0 Then sX = sX & ".00"
                    If N = Len(sX) - 1 Then sX = sX & "0"
                    sTotal = sX

                    TotV = AryRDUnitPrice(ArySub) : Roundup(TotV, 2)
                    sX = TotV : N = InStr(sX, ".")
                    If N = 0 Then sX = sX & ".00"
                    If N = Len(sX) - 1 Then sX = sX & "0"
                    sXA2 = sX

                    ' The line subtotal is derived as the amount including tax minus the tax
                    ' amount, for example 110 - 10 = "100.00".
                    TotV = AryRDInclAmount(ArySub) - AryRDTaxAmount(ArySub) : Roundup(TotV, 2)
                    sX = TotV : N = InStr(sX, ".")
                    If N = 0 Then sX = sX & ".00"
                    If N = Len(sX) - 1 Then sX = sX & "0"
                    sXA3 = sX

                    'Print Item Sale
                    sCrtItemName = Left(sCrtItemName, 20)
                    sCrtItemName = Replace(sCrtItemName, ",", ";") 'Cater for Order Code Field
                    If AryRDInclAmount(ArySub) > 0 Then
                        sTxt = "I"
                    Else
                        sTxt = "C"
                    End If
                    ' The fields are appended in the same order as the 14 MTR headers.
                    sX = sTxt & "," & AryRDDate(ArySub) & "," & AryRDInvNbr(ArySub)
                    sX = sX & "," & sXA1 & "," & sGSTTotal & "," & sTotal & "," & sCardID & "," & sCardName
                    sX = sX & "," & AryRDOrderNbr(ArySub) & "," & sCrtItemCode & "," & sCrtItemName & "," & AryRDQtySold(ArySub)
                    sX = sX & "," & sXA2 & "," & sXA3
                    PrintLine(1, sX)
                End If

                ' In this fixed layout a negative amount turns the document type into an
                ' adjustment note. Every money value is multiplied by AryRDRate when the rate is
                ' not 1, so a net of 100 at rate 1.5 prints "150.00".
                If ReportFormat = "STD" And CompanySerialNumber = "616033120093" Then
                    sX = "INVOICE"
                    If AryRDInclAmount(ArySub) < 0 Then sX = "ADJUSTMENT NOTE"
                    XLWS.Cells(XLRow, "A").Value = "'" & sX
                    sInvNbr = AryRDInvNbr(ArySub)
                    XLWS.Cells(XLRow, "B").Value = "'" & sInvNbr
                    sCrtDate = AryRDDate(ArySub)
                    XLWS.Cells(XLRow, "C").Value = "'" & sCrtDate
                    sCrtJobCode = AryRDJobCode(ArySub)
                    XLWS.Cells(XLRow, "D").Value = "'" & sCrtJobCode
                    XLWS.Cells(XLRow, "E").Value = "'" & sCrtItemCode
                    XLWS.Cells(XLRow, "F").Value = sCrtItemName
                    XQty = AryRDQtySold(ArySub)
                    sX = AryRDQtySold(ArySub)
                    XLWS.Cells(XLRow, "G").Value = sX
                    XLWS.Cells(XLRow, "H").NumberFormat = "#,##0.00"
                    TotV = AryRDUnitPrice(ArySub)
                    If AryRDRate(ArySub) <> 1 Then
                        TotV = TotV * AryRDRate(ArySub)
                    End If
                    Roundup(TotV, 2) : sX = TotV : AddZeros(sX, 2)
                    XLWS.Cells(XLRow, "H").Value = sX
                    If AryRDTaxAmount(ArySub) <> 0 Then
                        sX = "Y"
                    Else
                        sX = "N"
                    End If
                    XLWS.Cells(XLRow, "I").Value = sX
                    XLWS.Cells(XLRow, "J").NumberFormat = "#,##0.00"
                    SalesV = AryRDSalesVal(ArySub)
                    If AryRDRate(ArySub) <> 1 Then SalesV = SalesV * AryRDRate(ArySub)
                    Roundup(SalesV, 2) : sX = SalesV : AddZeros(sX, 2)
                    XLWS.Cells(XLRow, "J").Value = sX
                    XLWS.Cells(XLRow, "K").NumberFormat = "#,##0.00"
                    GSTAmtV = AryRDTaxAmount(ArySub)
                    If AryRDRate(ArySub) <> 1 Then GSTAmtV = GSTAmtV * AryRDRate(ArySub)
                    Roundup(GSTAmtV, 2) : sX = GSTAmtV : AddZeros(sX, 2)
                    XLWS.Cells(XLRow, "K").Value = sX
                    XLWS.Cells(XLRow, "L").NumberFormat = "#,##0.00"
                    InclAmtV = AryRDInclAmount(ArySub)
                    If AryRDRate(ArySub) <> 1 Then InclAmtV = InclAmtV * AryRDRate(ArySub)
                    Roundup(InclAmtV, 2) : sX = InclAmtV : AddZeros(sX, 2)
                    XLWS.Cells(XLRow, "L").Value = sX

                    ' The BR* totals add up the rounded, converted values, so they match the sum
                    ' of the printed cells. They are written into the heading row after the loop.
                    BRNet = BRNet + SalesV
                    BRTax = BRTax + GSTAmtV
                    BRGross = BRGross + InclAmtV

                Else

                    'Custom Report Formatting - Standard Report 
                    If ReportFormat = "STD" Then
                        ' With InvoiceTotalsOnly set, only the first line of each date-and-invoice
                        ' pair is printed. Because rows are sorted by date and then invoice,
                        ' repeats follow each other and are caught by comparing against the
                        ' previous row. The printed line clears job, item, quantity and price in
                        ' the arrays themselves, and shows invoice-level totals instead of line
                        ' values.
                        DontPrintLine = 0
                        'Get Invoice Total option if set
                        If InvoiceTotalsOnly <> 0 Then
                            sCrtDate = AryRDDate(ArySub)
                            sInvNbr = AryRDInvNbr(ArySub)
                            If sCrtDate = sLastDate And sInvNbr = sLastInvNo Then
                                DontPrintLine = True : GoTo suppress1
                            End If
                            AryRDJobCode(ArySub) = ""
                            AryRDJobName(ArySub) = ""
                            sCrtItemCode = ""
                            sCrtItemName = "Total Invoice"
                            AryRDQtySold(ArySub) = 0
                            AryRDUnitPrice(ArySub) = 0
                            DontPrintLine = False
                        End If

                        ' CustSub still holds the subscript found for this row's customer in the
                        ' card lookup above.
                        sX = MainCrdName(CustSub)
                        XLWS.Cells(XLRow, CustomerCol).Value = sX

                        sX = AryRDCategoryName(ArySub)
                        XLWS.Cells(XLRow, CategoryCol).Value = sX
                        sX = AryRDCustomList1(ArySub)
                        XLWS.Cells(XLRow, CustList1Col).Value = sX

                        sCrtJobCode = AryRDJobCode(ArySub)
                        XLWS.Cells(XLRow, RDJobCodeCol).Value = "'" & sCrtJobCode
                        sX = AryRDJobName(ArySub)
                        XLWS.Cells(XLRow, RDJobNameCol).Value = "'" & sX

                        sInvNbr = AryRDInvNbr(ArySub)
                        XLWS.Cells(XLRow, InvNbrCol).Value = "'" & sInvNbr
                        sCrtDate = AryRDDate(ArySub)
                        XLWS.Cells(XLRow, DateNumericCol).Value = "'" & sCrtDate
                        ' The order number is written only when the array slot was actually
                        ' assigned.
                        If AryRDOrderNbr(ArySub) IsNot Nothing Then
                            sX = AryRDOrderNbr(ArySub)
                            XLWS.Cells(XLRow, NumOrderCol).Value = "'" & sX
                        End If
                        XLWS.Cells(XLRow, RDItemCodeCol).Value = "'" & sCrtItemCode
                        XLWS.Cells(XLRow, RDItemDescrCol).Value = sCrtItemName

                        If CompanySerialNumber = "642490059041" Then

                            XQty = AryRDQtySold(ArySub)
                            sX = AryRDQtySold(ArySub)
                            XLWS.Cells(XLRow, OrderedCol).Value = sX

                        End If

                        XQty = AryRDQtySold(ArySub)
                        sX = AryRDQtySold(ArySub)
                        XLWS.Cells(XLRow, RDQtyCol).Value = sX

                        XLWS.Cells(XLRow, UnitPriceCol).NumberFormat = "#,##0.00"
                        TotV = AryRDUnitPrice(ArySub)
                        If AryRDRate(ArySub) <> 1 Then
                            TotV = TotV * AryRDRate(ArySub)
                        End If
                        Roundup(TotV, 2) : sX = TotV : AddZeros(sX, 2)
                        XLWS.Cells(XLRow, UnitPriceCol).Value = sX

                        XLWS.Cells(XLRow, RDSalesCol).NumberFormat = "#,##0.00"
                        ' In invoice-total mode, the net amount is the invoice total minus the
                        ' invoice GST. Otherwise it is the line's sales value. Either figure is
                        ' converted by the rate and added to FTNetTot.
                        If InvoiceTotalsOnly <> 0 Then
                            SalesV = AryRDInvTotal(ArySub) - AryRDInvGST(ArySub)
                        Else
                            SalesV = AryRDSalesVal(ArySub)
                        End If
                        If AryRDRate(ArySub) <> 1 Then SalesV = SalesV * AryRDRate(ArySub)
                        Roundup(SalesV, 2) : sX = SalesV : AddZeros(sX, 2)
                        XLWS.Cells(XLRow, RDSalesCol).Value = sX
                        FTNetTot = FTNetTot + SalesV

                        XLWS.Cells(XLRow, RDGSTAmtCol).NumberFormat = "#,##0.00"
                        ' GST follows the same choice: invoice GST in invoice-total mode,
                        ' otherwise the line tax amount, converted and added to FTGSTTot.
                        If InvoiceTotalsOnly <> 0 Then
                            GSTAmtV = AryRDInvGST(ArySub)
                        Else
                            GSTAmtV = AryRDTaxAmount(ArySub)
                        End If
                        If AryRDRate(ArySub) <> 1 Then GSTAmtV = GSTAmtV * AryRDRate(ArySub)
                        Roundup(GSTAmtV, 2) : sX = GSTAmtV : AddZeros(sX, 2)
                        XLWS.Cells(XLRow, RDGSTAmtCol).Value = sX
                        FTGSTTot = FTGSTTot + GSTAmtV


                        XLWS.Cells(XLRow, InclAmtCol).NumberFormat = "#,##0.00"
                        ' The total is the invoice total or the line amount including tax,
                        ' converted and added to FTTotTot.
                        If InvoiceTotalsOnly <> 0 Then
                            InclAmtV = AryRDInvTotal(ArySub)
                        Else
                            InclAmtV = AryRDInclAmount(ArySub)
                        End If
                        If AryRDRate(ArySub) <> 1 Then InclAmtV = InclAmtV * AryRDRate(ArySub)
                        Roundup(InclAmtV, 2) : sX = InclAmtV : AddZeros(sX, 2)
                        XLWS.Cells(XLRow, InclAmtCol).Value = sX
                        FTTotTot = FTTotTot + InclAmtV

                        'GST Rate
                        XLWS.Cells(XLRow, GSTRateCol).HorizontalAlignment = Excel.Constants.xlRight
                        XLWS.Cells(XLRow, GSTRateCol).Value = sGSTRate

' Suppressed repeats jump here, so the last date and invoice number are updated for every row,
' printed or not.
suppress1:
                        sLastDate = AryRDDate(ArySub)
                        sLastInvNo = AryRDInvNbr(ArySub)
                    End If

                    'Custom Report Formatting - Sales by Category
                    If ReportFormat = "WPR" Then

                        ' The invoice date is written in its FlipDateNZ4 form. The Year column
                        ' comes from the last four characters of the original date. Financial Year
                        ' is the same for every row, taken from the first four characters of
                        ' sEndYMD.
                        sCrtDate = AryRDDate(ArySub)
                        FlipDateNZ4(sCrtDate)
                        XLWS.Cells(XLRow, DateNumericCol).Value = "'" & sCrtDate
                        sInvNbr = AryRDInvNbr(ArySub)
                        XLWS.Cells(XLRow, InvNbrCol).Value = "'" & sInvNbr
                        sX = Right(AryRDDate(ArySub), 4)
                        XLWS.Cells(XLRow, YearCol).Value = sX
                        sX = Left(sEndYMD, 4)
                        XLWS.Cells(XLRow, FinYearCol).Value = sX
                        N = Val(Mid(AryRDDate(ArySub), 4, 2))
                        ' Shifts the calendar month so that FirstMonthForReporting becomes month
                        ' 1. Example: with FirstMonthForReporting 7, month 8 gives 8 - 7 + 1 = 2,
                        ' and month 3 gives -3, which wraps to 9.
                        N = N - FirstMonthForReporting + 1
                        If N < 1 Then
                            N = N + 12
                        End If
                        ' The calendar month is stored as text after being shifted to the
                        ' reporting year's numbering.
                        XLWS.Cells(XLRow, FinMonthCol).Value = CStr(N)

                        'Customer      
                        If CompanySerialNumber = "613920799870" Then
                            sX = MainCrdField2(CustSub)
                            XLWS.Cells(XLRow, LicenceCol).Value = sX
                        End If
                        sX = MainCrdName(CustSub)
                        XLWS.Cells(XLRow, CustomerCol).Value = sX

                        'Job Code
                        sX = AryRDJobCode(ArySub)
                        XLWS.Cells(XLRow, RDJobCodeCol).Value = sX

                        'Country for customer. If by job, decode job code
                        If CompanySerialNumber = "613920799870" Then
                            'Region for Trade is File Set
                            sTxt = UCase(AryRDJobCode(ArySub)) 'Get the job code for Region Invoices
                            ' For this serial number, the country comes from FindCTCountry applied
                            ' to the upper-cased job code. With no job code, the cell receives
                            ' that empty job code. Other serial numbers use the customer's
                            ' country.
                            sX = UCase(AryRDJobCode(ArySub)) 'Just for Trade
                            If sTxt <> "" Then
                                FindCTCountry(sTxt, sX)
                            End If
                        Else
                            sX = MainCrdCountry(CustSub)
                        End If
                        XLWS.Cells(XLRow, CountryCol).Value = sX

                        'Region
                        GetRegion(sRegion)
                        XLWS.Cells(XLRow, RegionCol).Value = sRegion

                        'Currency
                        'v3.3
                        sCrtCurrencyUID = MainCrdCurrencyUID(CustSub)
                        sX = ""
                        For I = 1 To TotCurrencySub
                            If CurrencyUID(I) = sCrtCurrencyUID Then
                                sX = CurrencyCode(I)
                                Exit For
                            End If
                        Next
                        XLWS.Cells(XLRow, CurrencyCol).Value = sX
                        'Original Sales Value if not Aust Dollars
                        sX = AryRDSalesVal(ArySub)
                        ' Value is the sales value in the invoice currency and Rate is the stored
                        ' rate. AUD Value multiplies them when the rate is not 1 and rounds to two
                        ' places, so 200 at 0.65 gives 130.
                        XLWS.Cells(XLRow, OrigValCol).Value = sX
                        sX = AryRDRate(ArySub)
                        XLWS.Cells(XLRow, RDRateCol).Value = sX
                        TotV = AryRDSalesVal(ArySub)
                        If AryRDRate(ArySub) <> 1 Then
                            TotV = TotV * AryRDRate(ArySub)
                        End If
                        Roundup(TotV, 2) : sX = TotV

                        'AUD Sales Value
                        XLWS.Cells(XLRow, AUDValCol).Value = sX

                        'SalesPerson
                        XLong = AryRDSalespersonID(ArySub)
                        ' The salesperson is matched by employee card UID. When nothing matches,
                        ' the cell reads "No Salesperson".
                        sCrtUID = AryRDSalespersonUID(ArySub)
                        sX = ""
                        For I = 1 To TotEmplSub
                            If EmplCardUID(I) = sCrtUID Then
                                sX = EmplName(I)
                                Exit For
                            End If
                        Next
                        If sX = "" Then sX = "No Salesperson"
                        XLWS.Cells(XLRow, SalesPersCol).Value = sX

                        'Identifiers
                        sX = MainCrdIdentifiers(CustSub)
                        ' A single-letter identifier maps to IDFDescr by its position in the
                        ' alphabet: "A" gives 65 - 64 = 1 and "C" gives 3. Longer identifier
                        ' strings are written unchanged.
                        If Len(sX) = 1 Then
                            N = Asc(sX) - 64
                            sX = IDFDescr(N)
                        End If
                        XLWS.Cells(XLRow, IdentsCol).Value = sX

                        'Banner
                        sX = MainCrdField1(CustSub)
                        XLWS.Cells(XLRow, BannerCol).Value = sX

                        'Card ID
                        sX = MainCrdCardIdent(CustSub)
                        XLWS.Cells(XLRow, CardIDCol).Value = sX

                        'City
                        sX = MainCrdCity(CustSub)
                        XLWS.Cells(XLRow, CustCityCol).Value = sX
                        sX = MainCrdState(CustSub)
                        XLWS.Cells(XLRow, StateCol).Value = sX
                        sX = MainCrdPostCode(CustSub)
                        XLWS.Cells(XLRow, PostCodeCol).Value = sX

                        ' Item code and name are read straight from ItemSub here.
                        sCrtItemCode = InvItemCode(ItemSub)
                        XLWS.Cells(XLRow, RDItemCodeCol).Value = "'" & sCrtItemCode
                        XLWS.Cells(XLRow, RDItemDescrCol).Value = InvItemName(ItemSub)

                        'Appellation
                        sAppellation = InvItemField2(ItemSub)
                        XLWS.Cells(XLRow, AppelCol).Value = sAppellation

                        'Brand Category
                        If LornetroFile = True Then
                            ' GetCategory runs only for a found item. sBrandCatgy is written
                            ' either way.
                            If ItemSub > 0 Then
                                GetCategory()
                            End If
                            XLWS.Cells(XLRow, BrandCatgyCol).Value = sBrandCatgy
                        End If

                        'Brand
                        XLong = InvItemList1ID(ItemSub)
                        ' Each list column sets XLong to the item's list ID, calls GetListText,
                        ' and then reads the text from sX. The brand uses list 1, vintage list 3
                        ' and varietal list 2.
                        GetListText()
                        sBrand = sX
                        XLWS.Cells(XLRow, BrandCol).Value = sBrand

                        'SubBrand
                        If LornetroFile = True Then
                            XLWS.Cells(XLRow, BrandSubCol).Value = sBrandSub
                        End If

                        'Vintage
                        XLong = InvItemList3ID(ItemSub)
                        GetListText()
                        XLWS.Cells(XLRow, VintageCol).Value = sX

                        'Varietal
                        XLong = InvItemList2ID(ItemSub)
                        GetListText()
                        XLWS.Cells(XLRow, VarietalCol).Value = sX

                        'Tier
                        sX = InvItemField1(ItemSub)
                        XLWS.Cells(XLRow, TierCol).Value = sX
                        'Unit - BREAK SALES UNIT
                        sX = InvItemSellUnitMeasure(ItemSub)
                        XLWS.Cells(XLRow, RDUnitCol).Value = sX

                        'Quantity - Locate Decimal Places Answer
                        XQty = AryRDQtySold(ArySub)
                        sX = AryRDQtySold(ArySub)
                        XLWS.Cells(XLRow, RDQtyCol).Value = sX

                        'Litres per Unit
                        XQty = AryRDQtySold(ArySub)
                        ' Litres per unit is the numeric value of the item's third custom field.
                        ' Text that does not start with a number gives 0.
                        sX = Val(InvItemField3(ItemSub))
                        XLWS.Cells(XLRow, PerUnitCol).Value = sX
                        'Litres - Calculate and Round 2 Dec
                        XSingle1 = AryRDQtySold(ArySub)
                        XSingle2 = Val(InvItemField3(ItemSub))
                        ' Litres equal quantity times litres per unit: 12 units at 0.75 give 9.00.
                        ' With no positive per-unit figure, the quantity itself is used, for
                        ' example 12. XLitres keeps the result for the per-litre price.
                        If XSingle2 > 0 Then
                            XSingle2 = XSingle1 * XSingle2
                        Else
                            XSingle2 = XSingle1
                        End If
                        Roundup(XSingle2, 2)
                        XLitres = XSingle2

                        'Print Litres
                        XLWS.Cells(XLRow, LitresCol).Value = CStr(XSingle2)

                        'Gross Price - Get for party from Item File
                        TotV = AryRDGrossPrice(ArySub)
                        ' The gross price is converted by the rate when it is not 1 and rounded.
                        ' TotV keeps this converted value for the net price below.
                        If AryRDRate(ArySub) <> 1 Then
                            TotV = TotV * AryRDRate(ArySub)
                        End If
                        Roundup(TotV, 2) : sX = TotV
                        XLWS.Cells(XLRow, GrossPriceCol).Value = sX

                        'Discount
                        sX = AryRDDiscount(ArySub)
                        XLWS.Cells(XLRow, DiscCol).Value = sX

                        'Net Price
                        XSingle1 = 100 - AryRDDiscount(ArySub)
                        ' The discount is treated as a percentage off the converted gross price: a
                        ' gross of 20 with a discount of 10 gives 20 × 90 / 100 = 18.
                        AmtV = TotV * XSingle1 / 100
                        Roundup(AmtV, 2) : sX = AmtV
                        XLWS.Cells(XLRow, NetPriceCol).Value = sX

                        'Wine Cost
                        CostV = AryRDCOSVal(ArySub) : Roundup(CostV, 2) : sX = CostV
                        ' Cost is written as stored, rounded to two places, with no rate
                        ' conversion. Profit below subtracts it from the converted sales value.
                        XLWS.Cells(XLRow, RDCostCol).Value = sX

                        'Sales Value
                        SalesV = AryRDSalesVal(ArySub)
                        If AryRDRate(ArySub) <> 1 Then
                            SalesV = SalesV * AryRDRate(ArySub)
                        End If
                        Roundup(SalesV, 2) : sX = SalesV
                        XLWS.Cells(XLRow, RDSalesCol).Value = sX

                        'Sales per Litre
                        TotV = AryRDSalesVal(ArySub)
                        If AryRDRate(ArySub) <> 1 Then
                            TotV = TotV * AryRDRate(ArySub)
                        End If
                        ' Sales per litre is computed only when both the converted sales and the
                        ' litres are positive: 90 over 9 litres gives 10. Otherwise it is 0.
                        If TotV > 0 And XLitres > 0 Then
                            TotV = TotV / XLitres
                        Else
                            TotV = 0
                        End If
                        Roundup(TotV, 2) : sX = TotV
                        XLWS.Cells(XLRow, PLSalesCol).Value = sX

                        'Sell Price Tier
                        GetSPTier(sX)
                        ' sX goes into GetSPTier holding the per-litre figure, and whatever sX
                        ' holds afterwards is written as the tier.
                        XLWS.Cells(XLRow, SPTierCol).Value = sX

                        ' Profit is the converted sales minus the cost, and the margin is rounded
                        ' to a whole percent: sales 100 and cost 60 give profit 40 and 40%. Zero
                        ' profit or zero sales leaves the margin at 0.
                        ProfitV = SalesV - CostV : Roundup(ProfitV, 2)
                        sX = ProfitV
                        XLWS.Cells(XLRow, ProfitCol).Value = sX
                        TotV = 0
                        If ProfitV <> 0 And SalesV <> 0 Then
                            TotV = (ProfitV / SalesV) * 100
                            Roundup(TotV, 0)
                        End If
                        sX = TotV
                        XLWS.Cells(XLRow, RDMarginCol).Value = sX

                        'WET 29%
                        TotV = SalesV * 0.29 : Roundup(TotV, 2) : sX = TotV
                        ' The WET column is 29% of the converted sales value, so sales of 100 show
                        ' 29.
                        XLWS.Cells(XLRow, WetCol).Value = sX

                    End If

                    'Custom Report Formatting - WSP
                    If ReportFormat = "WSP" Then

                        'Pack Report 
                        XLWS.Cells(XLRow, "A").Value = sCardID
                        ' The WSP columns are filled by fixed letters. The customer ID and name
                        ' come from the card lookup made earlier in this pass, and the supplier
                        ' comes from the item's supplier.
                        XLWS.Cells(XLRow, "B").Value = sCardName
                        XLWS.Cells(XLRow, "C").Value = sCrtSupplName
                        XLWS.Cells(XLRow, "D").Value = "'" & sCrtItemCode
                        XLWS.Cells(XLRow, "E").Value = sCrtItemName

                        XQty = AryRDQtySold(ArySub)
                        sX = AryRDQtySold(ArySub) : XLWS.Cells(XLRow, "F").Value = sX

                        TotV = AryRDUnitPrice(ArySub)
                        If AryRDRate(ArySub) <> 1 Then
                            TotV = TotV * AryRDRate(ArySub)
                        End If
                        ' Item Price is the unit price converted by the rate and padded to two
                        ' decimals.
                        Roundup(TotV, 2) : sX = TotV : AddZeros(sX, 2)
                        XLWS.Cells(XLRow, "G").NumberFormat = "#,##0.00"
                        XLWS.Cells(XLRow, "G").Value = sX
                        AmtV = XQty * TotV
                        AmtV = AryRDSalesVal(ArySub)
                        ' The Amount column shows the stored sales value rounded to two places,
                        ' without the rate conversion that is applied to Item Price.
                        Roundup(AmtV, 2) : sX = AmtV : AddZeros(sX, 2)

                        XLWS.Cells(XLRow, "H").NumberFormat = "###,##0.00"
                        XLWS.Cells(XLRow, "H").Value = sX
                        ' Month is written as a plain number and Year as four characters, both
                        ' taken from the day/month/year invoice date.
                        N = Val(Mid(AryRDDate(ArySub), 4, 2))
                        sX = N
                        XLWS.Cells(XLRow, "I").Value = sX
                        sX = Mid(AryRDDate(ArySub), 7, 4)
                        XLWS.Cells(XLRow, "J").Value = sX

                    End If
                End If

                ' The row pointer moves on only for a printed line. A suppressed invoice repeat
                ' therefore leaves the next line to reuse the same sheet row.
                If DontPrintLine = 0 Then XLRow = XLRow + 1 : SomethingPrinted = True
            End If

            ' The bar tracks the sorted position. DoEvents lets the progress form repaint and
            ' respond while the sheet is being written.
            Progress.PBar.Value = SortSub
            Windows.Forms.Application.DoEvents()
        Next SortSub

        ' After the loop, the BR* totals are written back into the heading row saved in BCTotRow,
        ' under the Total Net, Total Tax and Total Gross labels.
        If CompanySerialNumber = "616033120093" Then
            XLRow = BCTotRow
            XLWS.Cells(XLRow, "J").NumberFormat = "#,##0.00"
            sX = BRNet
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, "J").Value = sX
            XLWS.Cells(XLRow, "K").NumberFormat = "#,##0.00"
            sX = BRTax
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, "K").Value = sX
            XLWS.Cells(XLRow, "L").NumberFormat = "#,##0.00"
            sX = BRGross
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, "L").Value = sX
            XLRow = XLRow + 1
        End If

        ' A bottom border is drawn under the last printed row across the net-to-total columns. The
        ' FT* sums then go on the next row in the same columns.
        If CompanySerialNumber = "642490059041" Then
            'Totals line
            XLWS.Range(XLWS.Cells(XLRow - 1, RDSalesCol), XLWS.Cells(XLRow - 1, InclAmtCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Cells(XLRow, RDSalesCol).NumberFormat = "#,##0.00"
            sX = FTNetTot
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, RDSalesCol).Value = sX
            XLWS.Cells(XLRow, RDGSTAmtCol).NumberFormat = "#,##0.00"
            sX = FTGSTTot
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, RDGSTAmtCol).Value = sX
            XLWS.Cells(XLRow, InclAmtCol).NumberFormat = "#,##0.00"
            sX = FTTotTot
            AddZeros(sX, 2)
            XLWS.Cells(XLRow, InclAmtCol).Value = sX
            XLRow = XLRow + 1
        End If

        If ReportFormat = "MTR" Then
            OutputFileType = "CSV"
            ' File number 1 was opened only on the MTR path, so it is closed only there.
            FileClose(1)
        End If

        ' MainWrapup is called once every row has been handled, including after a demo-mode stop.
        MainWrapup()

    End Sub
#End Region

End Module
