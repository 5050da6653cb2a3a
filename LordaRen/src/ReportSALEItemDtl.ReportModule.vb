' Builds the sales detail report (RptNo "INVOD") or the sales summary report ("INVOS") as an Excel
' workbook from sale entries read for a chosen date range. INDSReportModule runs the whole path in
' order: it shows the date and filter dialogs and loads suppliers, items, customers and employees.
' It then reads sale entries into the shared Invce* arrays and offers optional tick-box selection.
' Next it builds fixed-width sort keys, sorts them, and lays out columns and page lengths. Last,
' it writes grouped rows and totals. Nearly all state is module-level and shared with the helper
' routines it calls, which is why so much of it is reset at the start.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportSALEItemDtl

  ''' <summary>
  ''' RptNo selects the layout: "INVOD" prints one row per sale line with quantity, item and amount,
  ''' and "INVOS" prints one row per invoice with amount, GST, total and balance. Any other value
  ''' skips both filter dialogs and both column layouts.
  ''' </summary>
  Public Sub INDSReportModule(ByRef RptNo As String)
    Dim IncludeClosed As Short
    Dim NameColWidth As Short
    ' Sized from MaxInvceSub as it stands on entry; it is re-dimensioned to TotInvceSub before any
    ' key is stored.
    ReDim SortArray(MaxInvceSub)
    Dim TranSub As Short
    Dim LinesOrder As Short
    Dim SkipBalance As Short
    Dim CustName As String
    Dim CustPONbr As String
    Dim FmtStat As String
    Dim PrmDte As String
    Dim LastStat As String
    Dim LastCustName As String
    Dim PrmDate As String
    Dim InvNo As String
    Dim ItemName As String
    Dim Job As String
    Dim SupplierName As String
    ' One flag per read entry, set True for each entry that passes every filter and gets a sort
    ' key; it is indexed by transaction subscript, not by sort position.
    Dim SelectedTransaction() As Short

    ' Counters, running totals and "last seen" group values are module-level, so they are cleared
    ' here before each run. Otherwise the first group-change test would compare against the
    ' previous report's last group, and totals would carry over.
    CombineGroups = 0
    CrtSheetNbr = 0
    HdrQtyTotal = 0
    IncludeNoSP = True
    ItemQtyAmount = 0
    LongestCustName = 0
    LinesOrder = 0
    NeedHdg = True
    NewPage = 0
    NbrItems = 0
    ' NbrWdth 11 is the field width handed to PrepareFigs for every figure formatted below.
    ' RptItemCodeLen starts at 8 and only grows as longer item codes are met during selection.
    NbrWdth = 11
    PageNbr = 0
    RptItemCodeLen = 8
    PrtCancelled = 0
    LastStat = ""
    sLastInvNo = ""
    sLastJob = ""
    sLastList1Text = ""
    sLastList2Text = ""
    sLastList3Text = ""
    SheetNameNbr = 0
    ShowPrtDialog = True
    SomethingPrinted = 0
    TotLines = 0
    TotSalesPersons = 0
    GTAmount = 0
    GTGST = 0
    GTTotal = 0
    GTBalance = 0
    LastCustName = ""
    sLastItem = ""

    ' DatefromKeys picks which date dialog is shown. Both expose the same FromDateX, ToDateX and
    ' financial-year properties, and ExitOkay, set by the dialog, decides whether to continue.
    If Not DatefromKeys Then
      DateRangeMth.ShowDialog()
    Else
      DateRange.ShowDialog()
    End If

    If Not ExitOkay Then
      MainWrapup()
      Return
    Else
      If Not DatefromKeys Then
        sFromDate = DateRangeMth.FromDateX
        sToDate = DateRangeMth.ToDateX
        sStartFY = DateRangeMth.StartFinancialYear
        sEndFY = DateRangeMth.EndFinancialYear
        ' The form is disposed only after its properties have been copied into the shared date
        ' strings.
        DateRangeMth.Dispose()
      Else
        sFromDate = DateRange.FromDateX
        sToDate = DateRange.ToDateX
        sStartFY = DateRange.StartFinancialYear
        sEndFY = DateRange.EndFinancialYear
        DateRange.Dispose()
      End If
    End If
    If EscapeKeyPressed = True Then Exit Sub
    ' Derives the ODBC-style and year-month-day forms of the range and financial year from the
    ' chosen dates, so these shared values are set before any sales are read.
    SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

    ' Detail report settings: totals are always on, and when sorting by customer the name column
    ' is dropped because each customer's name is printed as a group heading instead. The balance
    ' column appears only for date, customer or promised-date sorts; item, job and supplier
    ' groupings hide it.
    If RptNo = "INVOD" Then
      FilterINV.ShowDialog()
      If Not ExitOkay Then Exit Sub
      sFilterInvType = sInvoiceType
      sInvoiceStatus = sInvoiceStatus
      IncludeClosed = IncludeClosedInvoices
      WithTotals = True
      PrintCustomer = True
      If SortbyName And WithTotals Then PrintCustomer = False
      ShowMemo = False
      If Not SortbyItem And Not SortbyJob And Not SortBySupplier Then
        ShowBalanceCol = True
      Else
        ShowBalanceCol = False
      End If
      ' Quantity format 1 without a category list never starts a new page per group.
      If QtyFormat = 1 And SelectedList = 0 Then NewPageFlag = 0
    End If
    ' The summary forces one line per transaction (QtyFormat 0) and no per-group page breaks,
    ' whatever those options held before.
    If RptNo = "INVOS" Then
      FilterINVSUM.ShowDialog()
      If Not ExitOkay Then Exit Sub
      sFilterInvType = sInvoiceType
      sInvoiceStatus = sInvoiceStatus
      IncludeClosed = IncludeClosedInvoices
      ShowMemo = ShowMemo
      ShowStatus = ShowStatus
      WithTotals = True
      PrintCustomer = True
      If SortbyName And WithTotals Then PrintCustomer = False
      QtyFormat = 0
      NewPageFlag = 0
    End If

    ' Supplier sorting needs the supplier table; if there are no suppliers, the run ends before
    ' any sales are read.
    If SortBySupplier = True Then
      If Not SuppliersHaveBeenReadByID Then
        Call ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
        If EscapeKeyPressed = True Then Exit Sub
      End If
      If TotSupplSub = 0 Then
        sTxt = "No Suppliers found for this report "
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Suppliers for report")
        Exit Sub
      End If
    End If

    ' The item table is required for every sort, since item-type lines are matched to it later.
    ' The read is retried for as long as ReadItemsByID reports a timeout, and abandoned on Escape
    ' or a cancelled dialog.
    InventoryOnly = False
    If FullItemsHaveBeenRead = False Then
      Do
        Call ReadItemsByID(MaxItemSub, TotItemSub)
        If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
      Loop Until Not TimeOutError
    End If

    If TotItemSub = 0 Then ' We must have the Item file
      sTxt = "No Items found in the data file "
      iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Items for report")
      MainWrapup()
      Exit Sub
    End If

    ' Builds a per-item supplier subscript by looking each item's supplier UID up in ArySupplUID.
    ' Items with no match keep 0 and later fall into the extra "No Supplier specified" bucket at
    ' TotSupplSub + 1.
    If SortBySupplier = True Then
      ReDim SpecialItemSupplierSub(TotItemSub)
      For ItemSub = 1 To TotItemSub
        sCrtSupplUID = InvItemSupplierUID(ItemSub)
        SupplSub = BinarySearch(ArySupplUID, sCrtSupplUID, TotSupplSub)
        If SupplSub > 0 Then
          SpecialItemSupplierSub(ItemSub) = SupplSub
          InvItemSupplierSub(ItemSub) = SupplSub
        End If
      Next ItemSub
    End If
    ' Job names are only needed when grouping by job.
    If SortbyJob And Not MainJobsHaveBeenRead Then Call ReadMainJobs()
    If Not CustomersHaveBeenReadByID Then
      Do
        Call ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
        If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
      Loop Until Not TimeOutError
    End If
    ' Employee cards are read on every run, unlike the other tables, which are read once and then
    ' flagged as read.
    Call ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
    CanCombineJobs = 0
    ' TimesRound counts runs of this report in the session. From the second run on, Yes resets the
    ' count to 1 and Cancel ends the run. No keeps the count above 1, so the entries already in
    ' memory are used as they are.
    TimesRound = TimesRound + 1
    If TimesRound > 1 Then
      sTxt = "Do you want to read all transactions again?"
      N = MsgBox(sTxt, MsgBoxStyle.YesNoCancel, "")
      If N = vbCancel Then Exit Sub
      If N = vbYes Then TimesRound = 1
    End If
    If TimesRound = 1 Then
      SalesBySource = False
      TotInvceSub = 0
      MaxInvceSub = 0
    End If

    ' Sales are read only on the first run, or after the user chose to read again.
    ' TotInvceSub and MaxInvceSub are cleared for those runs only.
    If TimesRound = 1 And (sFilterInvType = "A" Or sFilterInvType = "I") Then
      ' Each read pairs a sale type letter (here "I") with a source table: status "I" reads
      ' invoices, "OR" reads orders, "B" reads both, and "Q" reads quotes only. TargetTable and
      ' the flags are module-level, which is why they are set before every call.
      If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
        sInvoiceType = "I"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Item_Sales_Entries()
      End If
      If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then
        sInvoiceType = "I"
        TargetTable = "ORD"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Item_Sales_Entries()
      End If
      If sInvoiceStatus = "Q" Then
        sInvoiceType = "I"
        TargetTable = "QTE"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Item_Sales_Entries()
      End If
    End If
    ' Same pattern for service sales ("S"); these readers also receive the shared header variables
    ' as arguments.
    If TimesRound = 1 And (sFilterInvType = "A" Or sFilterInvType = "S") Then
      If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
        sInvoiceType = "S"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then
        sInvoiceType = "S"
        TargetTable = "ORD"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "Q" Then
        sInvoiceType = "S"
        TargetTable = "QTE"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
    End If

    ' Professional sales ("P"), with the same invoice, order and quote split.
    If TimesRound = 1 And (sFilterInvType = "A" Or sFilterInvType = "P") Then
      If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
        sInvoiceType = "P"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then
        sInvoiceType = "P"
        TargetTable = "ORD"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "Q" Then
        sInvoiceType = "P"
        TargetTable = "QTE"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
    End If

    ' Time-billing sales ("T"), with the same split.
    If TimesRound = 1 And (sFilterInvType = "A" Or sFilterInvType = "T") Then
      If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
        sInvoiceType = "T"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then
        sInvoiceType = "T"
        TargetTable = "ORD"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "Q" Then
        sInvoiceType = "T"
        TargetTable = "QTE"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
    End If

    ' Miscellaneous sales ("M"), with the same split.
    If TimesRound = 1 And (sFilterInvType = "A" Or sFilterInvType = "M") Then
      If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
        sInvoiceType = "M"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then
        sInvoiceType = "M"
        DontNeedSP = True
        IncludeNoSP = True
        TargetTable = "ORD"
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
      If sInvoiceStatus = "Q" Then
        sInvoiceType = "M"
        DontNeedSP = True
        IncludeNoSP = True

        TargetTable = "QTE"
        SalesByDate = True
        SalesBySource = False
        Call ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
      End If
    End If

    ' On a first run, a type or status value that none of the blocks above matches also lands
    ' here, since nothing is read.
    If TotInvceSub = 0 Then
      sTxt = "No entries found for selected date range "
      iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No transactions found")
      MainWrapup()
      Exit Sub
    End If

    ' Select from the list of customers if not all

    If SortbyName Then
      ' Customer choice list: one entry per customer that appears in the read entries, added in
      ' transaction order and keyed by CustSub, so later filtering can test
      ' AryTBItemSelected(CustSub).
      ReDim AryTBItemSelected(TotCustSub)
      ReDim TickBoxUID(TotCustSub)
      ' CustSub indexes both this array and AryTBItemSelected, so it must not exceed TotCustSub.
      Dim CustAdded(TotCustSub) As Short
      FilterTickBoxes.CurrentArray = "INVOD"
      FilterTickBoxes.LstGroup.Items.Clear()
      ' Entries with CustSub 0 get no list entry, and they are also exempt from the customer
      ' filter in the selection loop.
      For TranSub = 1 To TotInvceSub
        CustSub = InvceCustSub(TranSub)
        If CustSub > 0 Then
          If CustAdded(CustSub) = 0 Then
            CustAdded(CustSub) = True
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
          End If
        End If
      Next

      ' Every entry starts ticked, so accepting the dialog unchanged keeps all customers.
      For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
        FilterTickBoxes.LstGroup.SetItemChecked(I, True)
      Next
      FilterTickBoxes.Text = "Customers"
      FilterTickBoxes.LblHeading.Text = "Select your Customers"
      FilterTickBoxes.CanPreSelect = False
      FilterTickBoxes.Showing = False
      FilterTickBoxes.ShowDialog()

      If Not ExitOkay Then
        MainWrapup()
        Exit Sub
      End If
    End If

    ' Select From List of all jobs entries, as they apply for this job and the subjobs, if any
    If SortbyJob Then
      ' Jobs get one extra slot, TotMainJobSub + 1, shared by entries with a blank job or a code
      ' not found in MainJobCode.
      ReDim AryTBItemSelected(TotMainJobSub + 1)
      ReDim TickBoxUID(TotMainJobSub + 1)
      ReDim EntryAdded(TotMainJobSub + 1)
      FilterTickBoxes.CurrentArray = "INVOD"
      FilterTickBoxes.LstGroup.Items.Clear()
      For CrtSub = 1 To TotInvceSub
        ' Job codes are compared after LTrim against MainJobCode with a linear scan, and the first
        ' equal code wins.
        Job = LTrim(InvceJob(CrtSub))
        JobSub = 0
        For I = 1 To TotMainJobSub
          If MainJobCode(I) = Job Then
            JobSub = I
            Exit For
          End If
        Next
        If JobSub > 0 Then
          sX = Job & "  " & MainJobName(JobSub)
        Else
          sX = "No Job allocated"
          JobSub = TotMainJobSub + 1
        End If
        ' EntryAdded stops a job from being listed twice when many entries carry it.
        If EntryAdded(JobSub) = 0 Then
          EntryAdded(JobSub) = True
          FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, JobSub))
          TickBoxUID(JobSub) = MainJobUID(JobSub)
        End If
      Next
      For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
        FilterTickBoxes.LstGroup.SetItemChecked(I, True)
      Next
      FilterTickBoxes.Text = JobDefinition
      FilterTickBoxes.LblHeading.Text = "Select your " & JobDefinition
      FilterTickBoxes.CanPreSelect = False
      FilterTickBoxes.Showing = False
      FilterTickBoxes.ShowDialog()
      If Not ExitOkay Then
        MainWrapup()
        Exit Sub
      End If
    End If

    If SortBySupplier Then
      If Not SuppliersHaveBeenReadByID Then Call ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
      ' Suppliers use the same one-extra-slot scheme. TotSupplSub + 1 is the "No Supplier
      ' specified" entry, used both for items without a matched supplier and for entries whose
      ' item UID is not in the item table.
      ReDim AryTBItemSelected(TotSupplSub + 1)
      ReDim EntryAdded(TotSupplSub + 1)
      FilterTickBoxes.CurrentArray = "INVOD"
      FilterTickBoxes.LstGroup.Items.Clear()

      For TranSub = 1 To TotInvceSub
        XItemUID = InvceItemUID(TranSub)
        ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
        If ItemSub > 0 Then
          SupplSub = SpecialItemSupplierSub(ItemSub)
          If SupplSub > 0 Then
            If EntryAdded(SupplSub) = 0 Then
              EntryAdded(SupplSub) = True
              FilterTickBoxes.LstGroup.Items.Add(New CLstItem(ArySupplName(SupplSub), SupplSub))
            End If
          Else
            If EntryAdded(TotSupplSub + 1) = 0 Then
              EntryAdded(TotSupplSub + 1) = True
              FilterTickBoxes.LstGroup.Items.Add(New CLstItem("No Supplier specified", TotSupplSub + 1))
            End If
          End If
        Else
          If EntryAdded(TotSupplSub + 1) = 0 Then
            EntryAdded(TotSupplSub + 1) = True
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem("No Supplier specified", TotSupplSub + 1))
          End If
        End If
      Next
      For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
        FilterTickBoxes.LstGroup.SetItemChecked(I, True)
      Next
      FilterTickBoxes.Text = "Suppliers"
      FilterTickBoxes.LblHeading.Text = "Select your Suppliers"
      FilterTickBoxes.CanPreSelect = False
      FilterTickBoxes.Showing = False
      FilterTickBoxes.ShowDialog()
      If Not ExitOkay Then
        MainWrapup()
        Exit Sub
      End If
    End If

    ' Selection pass: each read entry is tested against the item, category, balance and tick-box
    ' filters. Each entry that passes gets one fixed-width sort key whose last characters hold its
    ' transaction subscript.
    ReDim SelectedTransaction(TotInvceSub)
    ReDim SortArray(TotInvceSub)
    SortSub = 0

    For CrtSub = 1 To TotInvceSub
      XItemUID = InvceItemUID(CrtSub)
      ' BinarySearch over InvItemUID finds the item, and a result above zero is a hit. Item-type
      ' entries with no matching item are dropped, while other entry types carry on with no item.
      ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
      If ItemSub > 0 Then
        sX = InvItemCode(ItemSub)
        sCrtItemName = InvItemName(ItemSub)
      Else
        If InvceType(CrtSub) = "I" Then Continue For
      End If

      ' For the company whose serial number equals this fixed value, only entries whose item code
      ' starts with the two letters in CustomerGroup are kept, compared in upper case.
      If CompanySerialNumber = "649366505900" Then
        sX = UCase(InvItemCode(ItemSub))
        sX = Left(sX, 2)
        If sX <> CustomerGroup Then Continue For
      End If
      ' With a category list selected, an item is kept only when its list 1, 2 or 3 ID equals
      ' SelectedListID, and an ID of 0 keeps every item. CombineGroups skips the ID test. The
      ' first two list texts are cut or padded to 30 characters so they sort as fixed-width
      ' fields.
      If SelectedList > 0 Then
        ItemOkay = True
        sCrtList1Text = Left(InvItemList1Text(ItemSub), 30)
        sCrtList2Text = Left(InvItemList2Text(ItemSub), 30)
        If CompanySerialNumber = "649366505900" Then
          ' For that same company, choosing "Other Categories" turns on CombineGroups and, for
          ' list 1, drops the "Fresh Baked" and "Savoury Foods" groups.
          If SelectedListText = "Other Categories" Then CombineGroups = True
          If SelectedList = 1 And SelectedListText = "Other Categories" Then
            If InvItemList1Text(ItemSub) = "Fresh Baked" Or InvItemList1Text(ItemSub) = "Savoury Foods" Then Continue For
          End If
        End If
        If CombineGroups Then GoTo XSkipXItem
        If SelectedList = 1 Then
          If SelectedListID > 0 And InvItemList1ID(ItemSub) <> SelectedListID Then ItemOkay = False
        ElseIf SelectedList = 2 Then
          If SelectedListID > 0 And InvItemList2ID(ItemSub) <> SelectedListID Then ItemOkay = False
        ElseIf SelectedList = 3 Then
          If SelectedListID > 0 And InvItemList3ID(ItemSub) <> SelectedListID Then ItemOkay = False
        End If
        If ItemOkay = False Then Continue For
XSkipXItem:
        If Len(sCrtList1Text) < 30 Then sCrtList1Text = sCrtList1Text & Space(30 - Len(sCrtList1Text))
        If Len(sCrtList2Text) < 30 Then sCrtList2Text = sCrtList2Text & Space(30 - Len(sCrtList2Text))
      End If

      ' With IncludeClosedInvoices off (IncludeClosed 0), zero-balance lines are dropped here and tested
      ' again before printing.
      If InvceBalance(CrtSub) = 0 And IncludeClosed = 0 Then Continue For
      ' Customer tick-box filter; entries with no customer pass.
      If SortbyName Then
        CustSub = InvceCustSub(CrtSub)
        If CustSub > 0 Then
          If AryTBItemSelected(CustSub) = 0 Then Continue For
        End If
      End If

      ' Supplier filter and key field. Entries without an item fall into the extra bucket and are
      ' dropped in the quantity formats. SupplierName is padded to 30 so supplier keys line up.
      If SortBySupplier Then
        If ItemSub > 0 Then
          SupplSub = SpecialItemSupplierSub(ItemSub)
          If SupplSub > 0 Then
            If AryTBItemSelected(SupplSub) = 0 Then Continue For
            SupplierName = Left(ArySupplName(SupplSub), 30)
          Else
            If AryTBItemSelected(TotSupplSub + 1) = 0 Then Continue For
            SupplierName = "NOSUPPLIER"
          End If
        Else
          If AryTBItemSelected(TotSupplSub + 1) = 0 Then Continue For
          If QtyFormat > 0 Then
            Continue For
          Else
            SupplierName = "NOSUPPLIER"
          End If
        End If
        If Len(SupplierName) < 30 Then SupplierName = SupplierName & Space(30 - Len(SupplierName))
      End If

      ' Get item name, or flag it
      If SortbyItem Or QtyFormat > 0 Then
        If ItemSub > 0 Then
          ItemName = Left(InvItemName(ItemSub), 30)
        Else
          ItemName = "NOITEM"
          If QtyFormat > 0 Then Continue For
        End If
        If Len(ItemName) < 30 Then ItemName = ItemName & Space(30 - Len(ItemName))
        If Len(InvItemCode(ItemSub)) > LongestItemCode Then
          LongestItemCode = Len(InvItemCode(ItemSub))
          RptItemCodeLen = LongestItemCode
        End If
        If Len(InvItemName(ItemSub)) > LongestItemName Then
          LongestItemName = Len(InvItemName(ItemSub))
          RptItemNameLen = LongestItemName
        End If
      End If
      ' The job filter repeats the lookup used to build the job list, so unlisted or blank jobs
      ' map to the same extra slot. The key uses "NOJOB" for a blank job, padded to 10.
      If SortbyJob Then
        Job = LTrim(InvceJob(CrtSub))
        JobSub = 0
        For I = 1 To TotMainJobSub
          If MainJobCode(I) = Job Then
            JobSub = I
            Exit For
          End If
        Next
        If JobSub = 0 Then JobSub = TotMainJobSub + 1
        If AryTBItemSelected(JobSub) = 0 Then Continue For
        If Job = "" Then Job = "NOJOB"
        If Len(Job) < 10 Then Job = Job & Space(10 - Len(Job))
      End If
      ' Customer name, invoice number and both dates become key fields. The name is padded to 30
      ' and the number to 10, and the dates are converted by FlipDateNZ or FlipDateUS according to
      ' WinDateFormat.
      CustSub = InvceCustSub(CrtSub)
      CustName = Left(DT_CustName(CustSub), 30)
      If Len(CustName) < 30 Then CustName = CustName & Space(30 - Len(CustName))
      PrmDte = InvceDate(CrtSub)
      If WinDateFormat = "DMY" Then FlipDateNZ(PrmDte) Else FlipDateUS(PrmDte)
      InvNo = Left(InvceInvNo(CrtSub), 10)
      If Len(InvNo) < 10 Then InvNo = InvNo & Space(10 - Len(InvNo))
      PrmDate = InvcePrmDate(CrtSub)
      If WinDateFormat = "DMY" Then FlipDateNZ(PrmDate) Else FlipDateUS(PrmDate)
      ' The transaction subscript as text is stored at a fixed column of each key and read back
      ' after sorting, so rows can be printed in sorted order straight from the shared arrays.
      sXSub = LTrim(Str(CrtSub))
      ' Format 0 keys are 57 characters. The key text fills from column 1, and the subscript is
      ' written at column 53, replacing any key text there. For subscript 12345, columns 53 to 57
      ' read "12345", which Val(Right(key, 5)) turns back into 12345 after the sort.
      If QtyFormat = 0 Then
        SortLen = 57
        SortSub = SortSub + 1
        SortArray(SortSub) = Space(SortLen)
        ' The sort choice decides which field leads the key, so the sorted order of whole keys is
        ' the report order, and the following fields break ties.
        If SortbyDate Then
          Mid(SortArray(SortSub), 1) = PrmDte & InvNo & CustName & PrmDate
        ElseIf SortbyItem Then
          Mid(SortArray(SortSub), 1) = ItemName & PrmDte & InvNo & PrmDate
        ElseIf SortbyName Then
          Mid(SortArray(SortSub), 1) = CustName & PrmDte & InvNo & PrmDate
        ElseIf SortbyJob Then
          Mid(SortArray(SortSub), 1) = Job & CustName & PrmDte & PrmDate
        ElseIf SortbyPrmDate Then
          Mid(SortArray(SortSub), 1) = PrmDate & PrmDte & InvNo & CustName
        ElseIf SortBySupplier Then
          If QtyFormat = 0 Then
            Mid(SortArray(SortSub), 1) = SupplierName & PrmDte & InvNo & PrmDate
          Else
            Mid(SortArray(SortSub), 1) = SupplierName & ItemName & InvNo & PrmDate
          End If
        End If
        Mid(SortArray(SortSub), 53) = sXSub
      End If
      ' Quantity formats use wider keys. With a category list, keys are 141 characters with the
      ' subscript at 137, and the first 60 columns hold the list-1 and list-2 texts for item sorts
      ' (blank for other sorts). Without a list, keys are 81 characters with the subscript at 77.
      If QtyFormat > 0 Then
        If SelectedList > 0 Then
          SortLen = 141
          SortSub = SortSub + 1
          SortArray(SortSub) = Space(SortLen)
          If SortbyItem Then
            Mid(SortArray(SortSub), 1) = sCrtList1Text & sCrtList2Text & ItemName & CustName & InvNo & PrmDte
          ElseIf SortbyName Then
            Mid(SortArray(SortSub), 1) = Space(60) & CustName & ItemName & InvNo & PrmDte
          ElseIf SortbyJob Then
            Mid(SortArray(SortSub), 1) = Space(60) & Job & Space(20) & ItemName & InvNo & PrmDte
          ElseIf SortBySupplier Then
            Mid(SortArray(SortSub), 1) = Space(60) & SupplierName & ItemName & InvNo & PrmDte
          End If
          Mid(SortArray(SortSub), 137) = sXSub
        Else
          SortLen = 81
          SortSub = SortSub + 1
          SortArray(SortSub) = Space(SortLen)
          If SortbyItem Then
            Mid(SortArray(SortSub), 1) = ItemName & CustName & InvNo & PrmDte
          ElseIf SortbyName Then
            Mid(SortArray(SortSub), 1) = CustName & ItemName & InvNo & PrmDte
          ElseIf SortbyJob Then
            Mid(SortArray(SortSub), 1) = Job & Space(20) & ItemName & InvNo & PrmDte
          ElseIf SortBySupplier Then
            Mid(SortArray(SortSub), 1) = SupplierName & ItemName & InvNo & PrmDte
          End If
          Mid(SortArray(SortSub), 77) = sXSub
        End If
      End If
      SelectedTransaction(CrtSub) = True
    Next

    ' SortSub now counts the keys built; it is reused below as the loop index over the sorted
    ' keys.
    TotSortSub = SortSub
    If TotSortSub = 0 Then
      N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No Sales")
      Exit Sub

    End If
    QSort(SortArray, 1, TotSortSub, sSortOrder)
    Dim PrintArray(TotSortSub) As String

    ' An item name width of 30 is assumed when no item names were measured; QtyFormat 2 trims
    ' names to this width.
    If LongestItemName = 0 Then LongestItemName = 30

    If RptNo = "INVOS" Then
      NameColWidth = 30
      sX = "ABCDEFGHIJKL"
      DateCol = "A"
      InvNoCol = "B"
      NextCol = 3
      If PrintCustomer <> 0 Then
        NameCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
      End If
      CustPOCol = Mid(sX, NextCol, 1)
      NextCol = NextCol + 1
      AmountCol = Mid(sX, NextCol, 1)
      NextCol = NextCol + 1
      GSTCol = Mid(sX, NextCol, 1)
      NextCol = NextCol + 1
      TotalCol = Mid(sX, NextCol, 1)
      NextCol = NextCol + 1
      CrtBalCol = Mid(sX, NextCol, 1)
      NextCol = NextCol + 1
      ' sRightCol tracks the last assigned column and serves as the right edge for full-width
      ' formatting such as the enlarged headings.
      sRightCol = CrtBalCol
      If ShowStatus And sInvoiceStatus <> "Q" Then
        StatusCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = StatusCol
      End If
      If ShowPromisedDate Then
        PrmDateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = PrmDateCol
      End If
      If ShowMemo Then
        MemoCol = Mid(sX, NextCol, 1)
        sRightCol = MemoCol
      End If
    End If

    If RptNo = "INVOD" Then
      If SortbyName Then
        NameColWidth = 30
      Else
        NameColWidth = 20
      End If
      sX = "ABCDEFGHIJKL"
      NextCol = 1
      If QtyFormat = 0 Then
        DateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        InvNoCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        If PrintCustomer <> 0 Then
          NameCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
          CustPOCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
        Else
          CustPOCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
        End If
        If Not SortbyJob Then
          JobCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
        End If

        PrmDateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        ItemCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        If IncludePriceCol Then
          PriceCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
        End If
        AmountCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = AmountCol
        If ShowBalanceCol Then
          CrtBalCol = Mid(sX, NextCol, 1)
          sRightCol = CrtBalCol
          NextCol = NextCol + 1
        End If
        If ShowStatus Then
          StatusCol = Mid(sX, NextCol, 1)
          sRightCol = StatusCol
        End If
      End If
      ' Quantity formats continue from NextCol, which is still 1 because the format-0 block was
      ' skipped. Format 1 gives A a leading column, B item name, C quantity, except that the
      ' serial-matched company omits the leading column. Format 2 lays two item/quantity pairs
      ' side by side in A to D.
      If QtyFormat = 1 Then
        If CompanySerialNumber <> "649366505900" Then
          sLeftCol = Mid(sX, NextCol, 1)
          NextCol = NextCol + 1
        End If
        ItemNameCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = QtyCol
      End If
      If QtyFormat = 2 Then
        ItemNameCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        ItemName2Col = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        Qty2Col = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = Qty2Col
      End If
    End If

    ' Lines per page come from PTLines and LSLines when they are set. Otherwise they follow the
    ' body font, losing three portrait and three landscape lines per point (9pt gives 66 and 48,
    ' 12pt gives 57 and 39). Other font sizes leave the earlier values.
    If PTLines > 0 Then
      PtrtLines = PTLines
      LscpLines = LSLines
    Else
      If BodyFont = 9 Then
        PtrtLines = 66
        LscpLines = 48
      End If
      If BodyFont = 10 Then
        PtrtLines = 63
        LscpLines = 45
      End If
      If BodyFont = 11 Then
        PtrtLines = 60
        LscpLines = 42
      End If
      If BodyFont = 12 Then
        PtrtLines = 57
        LscpLines = 39
      End If
    End If

    ' This serial number forces an 11pt body font after the line counts were already taken from
    ' the previous font.
    If CompanySerialNumber = "617957909600" Then BodyFont = 11

    ' The summary prints portrait only when neither customer names nor memos widen the row. The
    ' detail report prints portrait for the narrower quantity formats and landscape for one line
    ' per entry. RptLines becomes the page length for the chosen orientation.
    If RptNo = "INVOS" Then
      If Not PrintCustomer And Not ShowMemo Then
        RptLines = PtrtLines
        PrnOrient = 1
        sXLOrientation = "P"
      Else
        RptLines = LscpLines
        PrnOrient = 2
        sXLOrientation = "L"
      End If
    ElseIf RptNo = "INVOD" Then
      If QtyFormat > 0 Then
        RptLines = PtrtLines
        PrnOrient = 1
        sXLOrientation = "P"
      Else
        RptLines = LscpLines
        PrnOrient = 2
        sXLOrientation = "L"
      End If
    End If

    ' Output is always an Excel file; cancelling the file-name dialog ends the run here.
    OutputFileType = "EXCEL"
    GetOutputFileName(ExitOkay, OutputFileType)
    If ExitOkay Then
      PrintToPrinter = 0
      PrintToFile = True
      ExcelFile = True
      ExcelOutputFile = True
    Else
      Exit Sub
    End If

    ' Creates the application, workbook and worksheet objects used by every write below; XLRow is
    ' the next row to write.
    OpenExcelFile(XLAPP, XLWB, XLWS, sXLOrientation)

    XLRow = 1
    ExcelFile = True
    ShowPrtDialog = False

    ' The serial-matched company's quantity formats get printed gridlines; the loop below also
    ' skips DoNewPage headings for that case.
    If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then
      XLRow = 1
      XLWS.PageSetup.PrintGridlines = True
    End If
    If QtyFormat = 2 Then sCrtSide = "L"

    SheetStarted = 0

    ' Output pass over the sorted keys. Each key yields a transaction subscript, and a group
    ' change prints the previous group's totals and a new heading. The entry's row (format 0) or
    ' its running item quantities (formats 1 and 2) are then written, and all totals accumulate.
    For SortSub = 1 To TotSortSub

      If SortSub = 1 And PrintToFile Then
        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = TotSortSub
        Progress.Text = "Writing to Excel ..."
        Progress.Show()
        ProgressShowing = True
      End If
      ' Recovers the transaction subscript from the last five key characters, where the fixed key
      ' lengths put it in every format.
      CrtSub = Val(Right(SortArray(SortSub), 5))

      ' Don't include if balance is zero
      If InvceBalance(CrtSub) = 0 And IncludeClosed = 0 Then GoTo xNext
      ' The serial-matched quantity formats skip page breaking, page headings and the demo limit
      ' entirely.
      If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then GoTo XSkipHdr

      ' A page keeps two of its RptLines rows in reserve: with RptLines 48, reaching 46 written
      ' rows flags a new page before the next row.
      If Not TotLines < RptLines - 2 Then
        NewPage = True
        NeedHdg = False
      End If

      If NeedHdg Or NewPage Then DoNewPage()
      ' Once PrtCancelled is set, every remaining row is skipped, though the loop still runs to
      ' advance the progress bar.
      If PrtCancelled Then GoTo xNext

      ' In demo run mode, output stops once more than 30 lines are written unless Lorlaro is set.
      ' PrtCancelled then also stops all group and grand totals.
      If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
        PrtCancelled = True
        GoTo XSkipEverything
      End If

XSkipHdr:

      ' The current row's fields are pulled from the shared arrays by subscript. Under DMY formats
      ' the invoice date is passed through FixdateNZ, and this date later decides whether the row
      ' repeats the previous invoice.
      sInvoiceType = InvceType(CrtSub)

      sCrtInvDate = InvceDate(CrtSub)
      If WinDateFormat = "DMY" Then Call FixdateNZ(sCrtInvDate, BadDate)
      CustPONbr = InvceCustPO(CrtSub)
      sCrtInvJob = InvceJob(CrtSub)
      PrmDte = InvcePrmDate(CrtSub)
      sCrtInvNo = InvceInvNo(CrtSub)
      CustSub = InvceCustSub(CrtSub)
      sCrtCustName = Left(DT_CustName(CustSub), NameColWidth)
      sCrtMemo = InvceMemo(CrtSub)
      ' ItemSub here comes from the stored InvceItemSub, not from the UID search used during
      ' selection; the supplier grouping below searches again.
      ItemSub = InvceItemSub(CrtSub)
      If SortbyName Then
        CustName = DT_CustName(CustSub)
      End If

      ' The category texts are right-trimmed for headings, unlike the 30-character padded copies
      ' used in the keys.
      If SortbyItem Or QtyFormat > 0 Then
        sCrtList1Text = RTrim(InvItemList1Text(ItemSub))
        sCrtList2Text = RTrim(InvItemList2Text(ItemSub))
        sCrtList3Text = RTrim(InvItemList3Text(ItemSub))
      End If
      If QtyFormat > 0 Then
        If ItemSub > 0 Then
          sCrtInvItem = InvItemCode(ItemSub)
          sCrtInvItemName = InvItemName(ItemSub)
          sCrtItem = sCrtInvItem
        Else
          sCrtInvItem = ""
          sCrtInvItemName = ""
        End If

      End If
      ' In item and supplier sorts, CustName holds the group heading text, so one
      ' CustName-versus-LastCustName test drives customer, item and supplier groups. Job groups
      ' set CustName too but change on the job code.
      If SortbyItem Then
        If ItemSub > 0 Then
          CustName = InvItemCode(ItemSub) & "  " & InvItemName(ItemSub)
          sCrtInvItem = InvItemCode(ItemSub)
          sCrtInvItemName = InvItemName(ItemSub)
          sCrtItem = sCrtInvItem
        Else
          CustName = "No Item allocated"
          sCrtInvItem = ""
          sCrtInvItemName = ""
        End If
      End If

      If QtyFormat = 2 Then sCrtInvItemName = Left(sCrtInvItemName, LongestItemName)

      ' The job heading shows the code and name, or "No Job allocated" for a blank or unknown
      ' code.
      If SortbyJob Then
        If sCrtInvJob = "" Then
          CustName = "No Job allocated"
        Else
          JobSub = 0
          For I = 1 To TotMainJobSub
            If MainJobCode(I) = sCrtInvJob Then
              JobSub = I
              Exit For
            End If
          Next

          If JobSub > 0 Then
            CustName = sCrtInvJob & "  " & MainJobName(JobSub)
          Else
            CustName = "No Job allocated"
          End If
        End If
      End If

      If SortBySupplier = True Then
        XItemUID = InvceItemUID(CrtSub)
        ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
        If ItemSub > 0 Then
          SupplSub = SpecialItemSupplierSub(ItemSub)
          If SupplSub > 0 Then CustName = ArySupplName(SupplSub) Else CustName = "No Supplier allocated"
        Else
          CustName = "No Supplier allocated"
        End If
      End If

      ' Item grouping in format 0: a new item prints the previous item's totals. A fresh page is
      ' forced when NewPageFlag is on and something has been written. A group needs five spare
      ' lines rather than two, so its heading is not left alone at a page foot.
      If SortbyItem Then
        If QtyFormat = 0 Then
          If CustName <> LastCustName Then
            If LastCustName <> "" Then PrintHeaderTotals()
            If NewPageFlag And SomethingPrinted Then
              If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then GoTo XSkipXHeading
              NeedHdg = True
              NewPage = True
              PageNbr = 0
              DoNewPage()
              NbrItems = 0
            End If

            If Not TotLines < RptLines - 5 Then
              NewPage = True
              NeedHdg = False
            End If
            If NeedHdg Or NewPage Then
              If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then GoTo XSkipXHeading
              DoNewPage()
            End If
' Writes the bold group heading, then resets the group's quantity, amount, balance and line
' counters before its first row.
XSkipXHeading:
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Cells(XLRow, "A").Value = CustName
            XLRow = XLRow + 1
            XLWS.Cells(XLRow, "A").Font.Bold = False
            TotLines = TotLines + 1
            HdrQtyTotal = 0
            ItemQtyAmount = 0
            ItemQtyTotal = 0
            sCrtSide = "L"
            CustAmount = 0
            CustBalance = 0
            CustLines = 0
            LastCustName = CustName
          End If
        End If

        ' Format 1 item sorts group by category rather than by item. For list 1, a change of
        ' list-1 text flushes the last item's quantities and clears the last list-2 text, so the
        ' list-2 heading is always reprinted under the new list-1 group.
        If QtyFormat = 1 Then

          If SelectedList = 1 Then
            If sCrtList1Text <> sLastList1Text Then
              If sLastList1Text <> "" Then
                If sCrtItem <> sLastItem Then
                  If sLastItem <> "" Then PrintItemQtyTotals()
                  NbrItems = NbrItems + 1
                End If
                sLastItem = sCrtItem
                sLastItemName = sCrtInvItemName
                XLRow = XLRow + 1
              End If
              sLastList2Text = ""
            End If
            sLastList1Text = sCrtList1Text
            If sCrtList2Text <> sLastList2Text Then
              If sCrtItem <> sLastItem Then
                If sLastItem <> "" Then PrintItemQtyTotals()
                NbrItems = NbrItems + 1
              End If
              ' With NewPageFlag, each list-2 group after the first gets its own worksheet. The
              ' sheet is added after "Sheet" & CrtSheetNbr and then fetched by the next number, so
              ' new sheets must carry default "SheetN" names in step with CrtSheetNbr.
              If NewPageFlag And SomethingPrinted Then
                If CrtSheetNbr = 0 Then CrtSheetNbr = 1
                XLWB.Sheets.Add(, XLWB.Sheets("Sheet" & CrtSheetNbr))
                CrtSheetNbr = CrtSheetNbr + 1
                Dim XWorksheet As Object = XLWB.Sheets("Sheet" & CrtSheetNbr)
                XLWS = XLWB.Sheets("Sheet" & CrtSheetNbr)
                XLWS.Activate()
                SetupExcelHeading()
              ElseIf SomethingPrinted = 0 Then
                CrtSheetNbr = CrtSheetNbr + 1
                SetupExcelHeading()
              End If
              sLastItem = sCrtItem

              sLastItemName = sCrtInvItemName
              XLWS.Cells(XLRow, "A").Font.Bold = True
              If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
              XLWS.Cells(XLRow, "A").Value = sCrtList2Text
              XLRow = XLRow + 1
              XLWS.Cells(XLRow, "A").Font.Bold = False
              TotLines = TotLines + 1
            End If
            sLastList2Text = sCrtList2Text
          End If
          ' Lists 2 and 3 print a bold heading on each text change, with a blank row between
          ' groups.
          If SelectedList = 2 Then
            If sCrtList2Text <> sLastList2Text Then
              If sLastList2Text <> "" Then
                XLRow = XLRow + 1
              End If
              XLWS.Cells(XLRow, "A").Font.Bold = True
              If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
              XLWS.Cells(XLRow, "A").Value = sCrtList2Text
              XLRow = XLRow + 1
              XLWS.Cells(XLRow, "A").Font.Bold = False
              TotLines = TotLines + 1
            End If
            sLastList2Text = sCrtList2Text
          End If
          If SelectedList = 3 Then
            If sCrtList3Text <> sLastList3Text Then
              If sLastList3Text <> "" Then
                XLRow = XLRow + 1
              End If
              XLWS.Cells(XLRow, "A").Font.Bold = True
              If CompanySerialNumber = "649366505900" And QtyFormat > 0 Then XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Size = 20
              XLWS.Cells(XLRow, "A").Value = sCrtList3Text
              XLRow = XLRow + 1
              XLWS.Cells(XLRow, "A").Font.Bold = False
              TotLines = TotLines + 1
            End If
            sLastList3Text = sCrtList3Text
          End If
          ' Without a category list, the sheet heading is written once, before the first row.
          If SelectedList = 0 Then
            If SomethingPrinted = 0 Then
              SetupExcelHeading()
            End If
          End If
        End If
        If QtyFormat = 2 And CompanySerialNumber = "649366505900" Then
          If SomethingPrinted = 0 Then
            SetupExcelHeading()
          End If
        End If
      End If
      ' End of SortbyItem

      If SortbyName Then
        ' A customer change closes the previous group by format. Format 0 prints amount and
        ' balance totals, and format 1 prints the last item's quantities and the customer's
        ' quantity total. Format 2 prints the last item, then moves down one row, or two rows when
        ' sCrtSide is "R".
        If CustName <> LastCustName Then
          If LastCustName <> "" Then
            If QtyFormat = 0 Then PrintHeaderTotals()
            If QtyFormat = 1 Then
              PrintItemQtyTotals()
              PrintHeaderQtyTotals()
            End If
            If QtyFormat = 2 Then
              PrintItemQtyTotals()
              If sCrtSide = "R" Then
                XLRow = XLRow + 1
                TotLines = TotLines + 1
              End If
              XLRow = XLRow + 1
              TotLines = TotLines + 1
            End If
          End If

          ' NewPageFlag starts each later customer on a fresh page with page numbering restarted;
          ' the serial-matched quantity formats only reset the item count.
          If NewPageFlag And SomethingPrinted Then
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then
              NeedHdg = True
              NewPage = True
              PageNbr = 0
              DoNewPage()
            End If
            NbrItems = 0
          End If

          If Not TotLines < RptLines - 5 Then
            NewPage = True
            NeedHdg = False
          End If
          If NeedHdg Or NewPage Then
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then DoNewPage()
          End If
          XLWS.Cells(XLRow, "A").Font.Bold = True
          XLWS.Cells(XLRow, "A").Value = CustName
          XLRow = XLRow + 1
          XLWS.Cells(XLRow, "A").Font.Bold = False
          TotLines = TotLines + 1
          HdrQtyTotal = 0
          ItemQtyTotal = 0
          sCrtSide = "L"
          CustAmount = 0
          CustBalance = 0
          CustLines = 0
          LastCustName = CustName
        End If
      End If

      ' Job groups mirror customer groups but change on the raw job code and close with
      ' PrintJobTotals, keeping their own JobAmount, JobBalance and JobLines.
      If SortbyJob Then
        If sCrtInvJob <> sLastJob Then
          If sLastJob <> "" Then
            If QtyFormat = 0 Then PrintJobTotals()
            If QtyFormat = 1 Then
              PrintItemQtyTotals()
              PrintHeaderQtyTotals()
            End If
            If QtyFormat = 2 Then
              PrintItemQtyTotals()
              If sCrtSide = "R" Then
                XLRow = XLRow + 1
                TotLines = TotLines + 1
              End If
              XLRow = XLRow + 1
              TotLines = TotLines + 1
            End If
          End If

          If NewPageFlag And SomethingPrinted Then
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then
              NeedHdg = True
              NewPage = True
              PageNbr = 0
              DoNewPage()
            End If
            NbrItems = 0
          End If

          If Not TotLines < RptLines - 5 Then
            NewPage = True
            NeedHdg = False
          End If
          If NeedHdg Or NewPage Then
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then DoNewPage()
          End If
          XLWS.Cells(XLRow, "A").Font.Bold = True
          XLWS.Cells(XLRow, "A").Value = CustName
          XLRow = XLRow + 1
          XLWS.Cells(XLRow, "A").Font.Bold = False
          TotLines = TotLines + 1
          HdrQtyTotal = 0
          ItemQtyTotal = 0
          sCrtSide = "L"
          JobAmount = 0
          JobBalance = 0
          JobLines = 0
          sLastJob = sCrtInvJob
        End If

      End If
      ' Supplier groups add an Excel horizontal page break at the current row under NewPageFlag
      ' and need eight spare lines. They also leave a blank row after the heading, counted as two
      ' lines.
      If SortBySupplier Then
        If CustName <> LastCustName Then
          If LastCustName <> "" Then
            If QtyFormat = 0 Then PrintHeaderTotals()
            If QtyFormat = 1 Then
              PrintItemQtyTotals()
              PrintHeaderQtyTotals()
            End If
            If QtyFormat = 2 Then
              PrintItemQtyTotals()
              If sCrtSide = "R" Then
                XLRow = XLRow + 1
                TotLines = TotLines + 1
              End If
              XLRow = XLRow + 1
              TotLines = TotLines + 1
            End If
          End If

          If NewPageFlag And SomethingPrinted Then
            XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, "H"))
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then
              NeedHdg = True
              NewPage = True
              PageNbr = 0
              DoNewPage()
            End If
            NbrItems = 0
          End If

          If Not TotLines < RptLines - 8 Then
            NewPage = True
            NeedHdg = False
          End If
          If NeedHdg Or NewPage Then
            If Not (CompanySerialNumber = "649366505900" And QtyFormat > 0) Then DoNewPage()
          End If
          XLWS.Cells(XLRow, "A").Font.Bold = True
          XLWS.Cells(XLRow, "A").Value = CustName
          XLRow = XLRow + 2
          XLWS.Cells(XLRow, "A").Font.Bold = False
          TotLines = TotLines + 2
          HdrQtyTotal = 0
          ItemQtyTotal = 0
          sCrtSide = "L"
          CustAmount = 0
          CustBalance = 0
          CustLines = 0
          LastCustName = CustName
        End If
      End If

      ' The balance is formatted first into FmtStat. It fills the balance column and, for the
      ' summary, is compared with the previous row to spot a repeated invoice.
      SalesV = InvceExclSales(CrtSub)
      FmtStr = InvceBalance(CrtSub)
      PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
      FmtStat = FmtStr

      ' Detail amounts: item entries show their item code and quantity. Service and professional
      ' entries have the quantity blanked, and non-item entries show their account code instead.
      If RptNo = "INVOD" Then
        FmtStr = InvceQty(CrtSub)
        FmtLen = 6
        If DecimalsForQty = 0 Then FmtDecimals = True Else FmtDecimals = DecimalsForQty
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtInvQty = FmtStr
        If InvceType(CrtSub) = "S" Or InvceType(CrtSub) = "P" Then sCrtInvQty = ""
        If InvceType(CrtSub) = "I" Then
          sCrtInvItem = InvceItemCode(CrtSub)
          ' With a price column, each price flag in turn overrides an earlier one, so standard
          ' cost beats last cost, which beats item price, which beats sale price. Except for the
          ' sale price, the amount is recomputed as quantity times price: 3 at 12.50 gives 37.50.
          ' That SalesV also feeds every total, and a zero price or zero sale leaves the amount
          ' blank.
          If IncludePriceCol Then
            If UseSalePrice Then PriceV = InvcePrice(CrtSub)
            If UseItemPrice Then PriceV = InvItemSellPrice(ItemSub)
            If UseLastCost Then PriceV = InvItemLastCost(ItemSub)
            If UseStandardCost Then PriceV = InvItemStdCost(ItemSub)
            Roundup(PriceV, 2)
            If PriceV > 0 And SalesV <> 0 Then
              If UseSalePrice Then
                SalesV = SalesV
                Roundup(SalesV, 2)
                FmtStr = SalesV
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtInvAmt = FmtStr
              Else
                SalesV = InvceQty(CrtSub) * PriceV
                Roundup(SalesV, 2)
                FmtStr = SalesV
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtInvAmt = FmtStr
              End If
            Else
              sCrtInvAmt = ""
            End If

          Else
            FmtStr = SalesV
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtInvAmt = FmtStr
          End If

        Else
          sCrtInvItem = InvceAccountCode(CrtSub)
          FmtStr = SalesV
          PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
          sCrtInvAmt = FmtStr
        End If
      End If
      ' Summary amounts use the invoice line total and tax, and the total is their sum: 100.00 and
      ' 15.00 give 115.00.
      If RptNo = "INVOS" Then
        SalesV = InvceTotalLines(CrtSub)
        FmtStr = InvceTotalLines(CrtSub)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtInvAmt = FmtStr
        FmtStr = InvceTotalTax(CrtSub)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtGST = FmtStr
        FmtStr = InvceTotalLines(CrtSub) + InvceTotalTax(CrtSub)
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtTotal = FmtStr
      End If
      If InvceStatus(CrtSub) = "O" Then sCrtInvStatus = "Open"
      If InvceStatus(CrtSub) = "C" Then sCrtInvStatus = "Closed"
      If InvceStatus(CrtSub) = "OR" Then sCrtInvStatus = "Order"
      If InvceStatus(CrtSub) = "CR" Then sCrtInvStatus = "Credit"
      If InvceStatus(CrtSub) = "Q" Then sCrtInvStatus = "Quote"

      ' Summary rows print only when the date, invoice number or formatted balance differs from
      ' the last printed row, so several entries of one invoice collapse into one line.
      ' Zero-balance entries always print.
      Okay = False
      If RptNo = "INVOD" Then Okay = True
      If RptNo = "INVOS" Then
        If sCrtInvDate <> sLastDate Or sCrtInvNo <> sLastInvNo Or LastStat <> FmtStat Then Okay = True
      End If
      If InvceBalance(CrtSub) = 0 Then Okay = True
      ' In the detail report, a row with the same date and invoice number as the last printed row
      ' is a further line of that invoice. Its balance is left blank and not added to any balance
      ' total, so each invoice's balance counts once.
      SkipBalance = 0
      If RptNo = "INVOD" Then
        If sCrtInvDate = sLastDate Then
          If sCrtInvNo = sLastInvNo Then
            SkipBalance = True
          End If
        End If
      End If

      If Okay Then
        If QtyFormat = 0 Then
          XLWS.Cells(XLRow, DateCol).Value = sCrtInvDate
          XLWS.Cells(XLRow, InvNoCol).Value = sCrtInvNo
          If PrintCustomer Then XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
          ' The leading apostrophe makes Excel keep the PO number, cut to 12 characters, as text.
          XLWS.Cells(XLRow, CustPOCol).Value = "'" & Left(CustPONbr, 12)

          If RptNo = "INVOD" Then
            If SortbyJob = False Then XLWS.Cells(XLRow, JobCol).Value = sCrtInvJob
            XLWS.Cells(XLRow, PrmDateCol).Value = PrmDte
            If InvceType(CrtSub) = "I" Then
              XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = Excel.Constants.xlRight
              XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
              XLWS.Cells(XLRow, ItemCol).Value = sCrtInvItem
            Else
              ' Non-item entries write the account code as text for the same reason.
              XLWS.Cells(XLRow, ItemCol).Value = "'" & sCrtInvItem
            End If
            If IncludePriceCol And InvceType(CrtSub) = "I" And PriceV > 0 Then
              XLWS.Cells(XLRow, PriceCol).NumberFormat = "###,##0.00"
              XLWS.Cells(XLRow, PriceCol).HorizontalAlignment = Excel.Constants.xlRight
              XLWS.Cells(XLRow, PriceCol).Value = CStr(PriceV)
            End If
            XLWS.Cells(XLRow, AmountCol).Value = sCrtInvAmt
            If ShowBalanceCol And Not SkipBalance Then XLWS.Cells(XLRow, CrtBalCol).Value = FmtStat
            If ShowStatus And sInvoiceStatus <> "Q" Then
              XLWS.Cells(XLRow, StatusCol).HorizontalAlignment = Excel.Constants.xlLeft
              XLWS.Cells(XLRow, StatusCol).Value = sCrtInvStatus
            End If
          End If
          If RptNo = "INVOS" Then
            XLWS.Cells(XLRow, AmountCol).Value = sCrtInvAmt
            XLWS.Cells(XLRow, GSTCol).Value = sCrtGST
            XLWS.Cells(XLRow, TotalCol).Value = sCrtTotal
            XLWS.Cells(XLRow, CrtBalCol).Value = FmtStat
            If ShowStatus And sInvoiceStatus <> "Q" Then XLWS.Cells(XLRow, StatusCol).Value = sCrtInvStatus
            If ShowPromisedDate Then XLWS.Cells(XLRow, PrmDateCol).Value = PrmDte
            If ShowMemo Then XLWS.Cells(XLRow, MemoCol).Value = sCrtMemo
          End If

          XLRow = XLRow + 1

          ' HdrQtyTotal sums quantities for the current group and is reset at each group heading.
          HdrQtyTotal = HdrQtyTotal + InvceQty(CrtSub)

          TotLines = TotLines + 1
          NbrItems = NbrItems + 1
        End If ' End of QtyFormat = 0 (i.e. one line per transaction, this includes the possibility of SortByItem)

        ' Quantity formats write no row per entry. Quantities and amounts accumulate per item, and
        ' PrintItemQtyTotals writes them when the item changes, with NbrItems counting distinct
        ' items.
        If QtyFormat > 0 Then
          If sCrtItem <> sLastItem Then
            If sLastItem <> "" Then PrintItemQtyTotals()
            NbrItems = NbrItems + 1
          End If
          HdrQtyTotal = HdrQtyTotal + InvceQty(CrtSub)
          ItemQtyTotal = ItemQtyTotal + InvceQty(CrtSub)
          ItemQtyAmount = ItemQtyAmount + SalesV
          sLastItem = sCrtItem
          sLastItemName = sCrtInvItemName
        End If
        SomethingPrinted = True
        SheetStarted = True

        ' Grand, customer and job totals all add the amount, but balances only for rows that are
        ' not repeats of the same invoice. For the summary, SalesV is the invoice line total, so
        ' GTTotal equals GTAmount plus GTGST.
        GTAmount = GTAmount + SalesV
        GTGST = GTGST + InvceTotalTax(CrtSub)
        GTTotal = GTTotal + SalesV + InvceTotalTax(CrtSub)
        If Not SkipBalance Then GTBalance = GTBalance + InvceBalance(CrtSub)
        sLastDate = sCrtInvDate
        sLastInvNo = sCrtInvNo
        LastStat = FmtStat
        CustAmount = CustAmount + SalesV
        If Not SkipBalance Then CustBalance = CustBalance + InvceBalance(CrtSub)
        CustLines = CustLines + 1
        JobAmount = JobAmount + SalesV
        If Not SkipBalance Then JobBalance = JobBalance + InvceBalance(CrtSub)
        JobLines = JobLines + 1
        ' A "*" in the job code sets LinesOrder, which adds the "* Multiple Jobs" note to the
        ' summary's grand total row.
        If InStr(sCrtInvJob, "*") > 0 Then LinesOrder = True
      End If

XSkipEverything:
xNext:
      ' DoEvents lets the progress bar repaint during the write.
      Progress.PBar.Value = SortSub
      System.Windows.Forms.Application.DoEvents()


    Next

    ' The last group never meets a change inside the loop, so its totals are printed here.
    ' Quantity formats flush the last item and skip the grand total.
    If Not PrtCancelled Then
      If SomethingPrinted <> 0 Then
        If SortbyItem Or SortbyJob Or SortbyName Or SortBySupplier Then
          If QtyFormat = 0 Then
            If SortbyJob Then
              PrintJobTotals()
            Else
              PrintHeaderTotals()
            End If
          End If
          If QtyFormat = 1 Then
            PrintItemQtyTotals()
            GoTo XSkipXX
          End If
          If QtyFormat = 2 Then
            PrintItemQtyTotals()
            GoTo XSkipXX
          End If
        End If

        ' Grand totals are written only when groups are not split across pages. A bottom border
        ' closes the last row across the amount-to-balance span, and a count line names the sort.
        If NewPageFlag = 0 Then
          sX1 = AmountCol
          sX2 = sRightCol

          If RptNo = "INVOD" Then
            ' The detail border stops at the amount column whenever no balance column is shown.
            If SortbyItem = True Or SortbyJob = True Or SortBySupplier = True Or Not ShowBalanceCol Then sX2 = AmountCol Else sX2 = CrtBalCol
          End If

          If RptNo = "INVOS" Then
            sX2 = CrtBalCol
          End If
          If QtyFormat < 2 Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            If SortbyDate Then sX = "Date"
            If SortbyName Then sX = "Customer"
            If SortbyItem Then sX = "Item"
            If SortbyJob Then sX = "Job"
            If SortbyPrmDate Then sX = "Promised Date"
            If SortBySupplier Then sX = "Supplier"
            XLWS.Cells(XLRow, "A").Value = Str(NbrItems) & " items sorted by " & sX
          End If

          If RptNo = "INVOS" And LinesOrder Then XLWS.Cells(XLRow, CustPOCol).Value = "* Multiple Jobs "
          If QtyFormat = 0 Then
            FmtStr = GTAmount
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotAmt = FmtStr
            FmtStr = GTBalance
            PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sTotBal = FmtStr
            If RptNo = "INVOD" Then
              ' Totals cells get a double bottom border and a currency format; sX ends on the
              ' rightmost filled totals column, so the fill colour below covers exactly that span.
              XLWS.Cells(XLRow, AmountCol).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
              XLWS.Cells(XLRow, AmountCol).NumberFormat = "$###,##0.00"
              XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
              sX = AmountCol
              If ShowBalanceCol Then
                XLWS.Cells(XLRow, CrtBalCol).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                XLWS.Cells(XLRow, CrtBalCol).NumberFormat = "$###,##0.00"
                XLWS.Cells(XLRow, CrtBalCol).Value = sTotBal
                sX = CrtBalCol
              End If
            End If
            If RptNo = "INVOS" Then
              ' After PrintTotalLine, summary totals fill amount, GST, total and balance. Amount
              ' and balance go through PrepareFigs, while GST and total are written through CStr.
              PrintTotalLine()
              XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, CrtBalCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
              XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, CrtBalCol)).NumberFormat = "$###,##0.00"
              XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
              XLWS.Cells(XLRow, GSTCol).Value = CStr(GTGST)
              XLWS.Cells(XLRow, TotalCol).Value = CStr(GTTotal)
              XLWS.Cells(XLRow, CrtBalCol).Value = sTotBal
              sX = CrtBalCol
            End If
            XLRow = XLRow + 1
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sX)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
          Else
            XLRow = XLRow + 1
          End If
        End If
      Else
        sTxt = "No output to print for Report "
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")

      End If

    End If

XSkipXX:
    ' With per-group sheets in format 1, sheets 1 to SheetNameNbr are renamed in order from
    ' SheetNames. SheetNameNbr was zeroed at the start, so no sheet is renamed unless it grew
    ' during the run.
    If NewPageFlag And QtyFormat = 1 Then
      For I = 1 To SheetNameNbr
        XLWB.Sheets(I).name = SheetNames(I)
      Next
    End If
    ' Every path that reaches here ends with MainWrapup, including reports that printed nothing.
    MainWrapup()

  End Sub


End Module
