' Produces a sales-order report written row by row into an Excel worksheet, grouped either by
' customer or by item custom list. SaleReportModule asks for a date range and filter options and
' loads items, customers and order lines into the shared Invce arrays. When UpdateFromExcel is
' set, it calls ReadProgressDetails to load the rows of an earlier report workbook into the Old
' Excel arrays and matches them to the order lines. Both sources are then addressed through one
' index range, turned into fixed-width sort keys, sorted with QSort and written out with control
' breaks. DoNewPage, CustomerHeadings, ItemFormatHeadings, MakeNoteRow, PrintHeaderTotals and
' PrintTotalLine all write at the shared XLWS and XLRow, so a worksheet must be open before any of
' them runs.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module ReportSALEORD

    ''' <summary>
    ''' Parallel arrays with one entry per row read from a progress workbook by ReadProgressDetails,
    ''' indexed 1 to TotOldExcelSub, with element 0 left unused. DATA rows carry their own cells,
    ''' while NOTE rows copy the key fields of the entry before them. Validated is set when the row
    ''' matches a current order line, and PromDate is then overwritten with that line's promised
    ''' date.
    ''' </summary>
    Dim OldExcelCustListText() As String
    Dim OldExcelItemListText() As String
    Dim OldExcelDate() As String
    Dim OldExcelPromDate() As String
    Dim OldExcelOrderNo() As String
    Dim OldExcelCustomer() As String
    Dim OldExcelItem() As String
    Dim OldExcelQty() As Decimal
    Dim OldExcelReady() As String
    Dim OldExcelText1() As String
    Dim OldExcelText2() As String
    Dim OldExcelValidated() As Short
    Dim OldExcelNote() As String
    Dim OldExcelLineNbr() As Short
    Dim OldExcelLineType() As String

    ''' <summary>
    ''' One entry per distinct item list text met while reading separate per-list workbooks, indexed
    ''' 1 to TotListItemSub. ListFoundExcel records whether that list's workbook existed and was
    ''' read, and lines of a list marked False are not matched against Excel rows.
    ''' </summary>
    Dim ListItemText() As String
    Dim ListFoundExcel() As Boolean
    Dim TotListItemSub As Short
    Dim MaxListItemSub As Short
    ''' <summary>
    ''' Also used as the Excel row index derived from a combined index: the combined index minus
    ''' LastRealInvceSub.
    ''' </summary>
    Dim OldExcelSub As Short
    Dim TotOldExcelSub As Short
    Dim MaxOldExcelSub As Short
    ''' <summary>
    ''' Per order line flag, sized to the real line count. It is set when some Excel row has the
    ''' same date, item name, order number and customer, and flagged lines are left out of the sort
    ''' because the matching Excel row stands in for them.
    ''' </summary>
    Dim InvceMatched() As Short

    ''' <summary>
    ''' Holds "Invce" or "Excel", telling which set of arrays the current combined index points
    ''' into.
    ''' </summary>
    Dim ArrayType As String
    Dim CustAmount As Decimal
    Dim CustLines As Short

    ''' <summary>
    ''' Running sequence number given to each DATA and NOTE row read from Excel, across all files
    ''' read in one run. It becomes the zero-padded line-number part of the sort key, so rows keep
    ''' their workbook order within otherwise equal keys.
    ''' </summary>
    Dim ExcelLineNbr As Short
    Dim ExcelCustListText As String
    Dim ExcelItemListText As String

    ''' <summary>
    ''' Headings for the progress columns. They are taken from the heading row of the progress
    ''' workbook when those cells are not empty, and written back by the heading routines.
    ''' </summary>
    Dim ExcelProgressHdg1 As String
    Dim ExcelProgressHdg2 As String
    Dim ExcelProgressHdg3 As String
    Dim ExcelOrderFileRead As Short

    Dim GotNote As Short
    Dim HdrQtyTotal As Decimal
    Dim IntValue As Integer
    ''' <summary>
    ''' Set after a group heading is written and cleared after each row, so the blank note spacer is
    ''' not inserted straight after a heading.
    ''' </summary>
    Dim JustDoneHeader As Short
    ''' <summary>
    ''' Count of real order lines before Excel rows are appended to the combined index range:
    ''' indexes up to it are order lines, indexes above it are Excel rows.
    ''' </summary>
    Dim LastRealInvceSub As Integer
    Dim LastY As Short
    Dim PrintCustomer As Short
    Dim ShowStatus As Short
    Dim SpaceForNote As Short
    Dim sCrtTotal As String
    Dim sCrtInvItem As String
    Dim sCrtInvItemName As String
    Dim sCrtInvQty As String
    Dim sCrtInvAmt As String
    Dim sCrtItem As String
    Dim sCrtLineNbr As String
    Dim sCrtSide As String
    Dim sCrtType As String
    Dim sFirstBlankName As String
    Dim sFirstBlankDate As String
    Dim sLastType As String
    Dim sLineType As String
    Dim sNameNoComma As String
    Dim sProgress1 As String
    Dim sProgress2 As String
    Dim sLastCustListText As String
    Dim sLastListText As String
    Dim sCrtNote As String
    Dim sPrice As String
    Dim sReadyText As String
    Dim sTotAmt As String
    Dim sTotBal As String
    Dim sXLOrientation As String
    ''' <summary>
    ''' Excel column letters chosen in SaleReportModule from the string A to L. Columns that the
    ''' options leave out keep whatever value they held.
    ''' </summary>
    Dim CustomerCol As String
    Dim OrderNoCol As String
    Dim PrmDateCol As String
    Dim ListCol As String
    Dim ItemCol As String
    Dim TotalCol As String
    Dim ItemNoCol As String
    Dim ReadyCol As String
    Dim Progress1Col As String
    Dim Progress2Col As String
    Dim Progress3Col As String

    ''' <summary>
    ''' Runs the whole report in sequence: dialogs, data reads, validation, Excel matching, key
    ''' building, sorting and output. MainWrapup is called at the end and on the no-sales path,
    ''' while the other early exits return without it.
    ''' </summary>
    Public Sub SaleReportModule(ByRef RptNo As String)

        ' Shared counters and flags are reset first, because they are module or global state that
        ' keeps its values between report runs.
        TotInvceSub = 0
        MaxInvceSub = 0
        ReDim SortArray(MaxInvceSub)
        MaxSupplSub = 20
        Dim SplSubArray(MaxSupplSub) As Integer
        Dim SupplArray(MaxSupplSub) As String
        Dim sGDate(MaxSupplSub) As String
        Dim s As Short
        Dim w As Short
        Dim sNameFirstName As String = ""
        Dim sCrtNameFirstName As String = ""
        Dim sLastGrpHdg As String = ""
        Dim sCrtItemCodeHdg As String = ""
        Dim sCrtItemCodeNum As String = ""
        Dim sCrtCustPO As String = ""
        Dim sExcelNote As String = ""
        Dim sExcelProgress As String = ""
        HdrQtyTotal = 0
        GTAmount = 0
        IncludeNoSP = True
        JustDoneHeader = False

        LongestCustName = 0
        s = 0
        NeedHdg = True
        NewPage = False
        NbrItems = 0
        NbrWdth = 11
        PageNbr = 0
        RptItemCodeLen = 8
        PrtCancelled = False
        ShowPrtDialog = True
        SomethingPrinted = False
        SpaceForNote = False
        TotInvceSub = 0
        TotLines = 0
        TotSalesPersons = 0
        GTAmount = 0
        GTBalance = 0

        sFirstBlankName = ""
        sFirstBlankDate = ""
        sExcelNote = ""
        sLastInvNo = ""
        sLastCardName = ""
        sLastItem = ""
        sLastListText = ""
        sLastCustListText = ""
        sLastType = ""
        ' For this one company serial number, a blank note row is inserted between consecutive
        ' data rows, and further per-list features are enabled further down.
        If CompanySerialNumber = "644214014009" Then
            SpaceForNote = True
        End If

        ' Need date range for getting actions
        '============================================

        If Not DatefromKeys Then

            ' DatefromKeys chooses between the month-based and the plain date-range dialog. Both
            ' set ExitOkay, and the chosen dates and financial-year bounds are copied out before
            ' the form is disposed.
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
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
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If EscapeKeyPressed = True Then
            Exit Sub
        End If
        ' Derives the ODBC-format and year-month-day forms of the chosen range, then the flipped
        ' forms, into shared variables.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        InventoryOnly = False
        ' Item and customer tables are loaded once per session. A read that sets TimeOutError is
        ' retried until it succeeds or the user escapes or cancels.
        If FullItemsHaveBeenRead = False Then
            Do
                ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
                If Not TimeOutError Then
                    Exit Do
                End If
            Loop
        End If
        If CustomersHaveBeenReadByID = False Then
            Do
                ODBCRoutines.ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
                If Not TimeOutError Then
                    Exit Do
                End If
            Loop
        End If


        ' Shows the filter dialog for the current mode until the mode still matches after the
        ' dialog closes. If the user switches mode inside the dialog, Okay stays False and the
        ' loop shows the other dialog.
        Do
            Okay = False
            If ReportbyCustomer Then
                FilterSALEOC.ShowDialog()
                If ExitOkay = False Then Exit Sub
                If ReportbyCustomer Then
                    Okay = True
                End If
            Else
                FilterSALEOITM.ShowDialog()
                If ExitOkay = False Then Exit Sub
                If ReportByItemGroup Then
                    Okay = True
                End If
            End If
            If Okay = True Then Exit Do
        Loop

        ' Set Defaults after selection for now
        If ReportbyCustomer Then
            ' By-customer mode keeps the user's date and name sort choices but drops item and
            ' group sorting. Item-group mode forces group sorting and turns off the list column,
            ' price, and the date and name sorts.
            SortbyItem = False
            SortByGroup = False
        Else
            IncludeListSetting = False
            IncludePrice = False
            SortbyDate = False
            SortbyPrmDate = False
            SortbyName = False
            SortbyItem = False
            SortByGroup = True
        End If

        N = UpdateFromExcel
        ODBCRoutines.CanCombineJobs = False

        SalesBySource = False
        TotInvceSub = 0
        MaxInvceSub = 0

        sInvoiceType = "I"
        TargetTable = "ORD"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False
        IncludeZeroLines = True

        ODBCRoutines.ReadAPI_Item_Sales_Entries()
        If ReportbyCustomer And Not IncludeItemOnly Then
            sInvoiceType = "S"
            TargetTable = "ORD"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, _
                            sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, _
                            CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            sInvoiceType = "P"
            TargetTable = "ORD"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, _
                            sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, _
                            CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            sInvoiceType = "T"
            TargetTable = "ORD"
            DontNeedSP = True
            IncludeNoSP = True
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, _
                            sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, _
                            CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
            sInvoiceType = "M"
            DontNeedSP = True
            IncludeNoSP = True
            TargetTable = "ORD"
            SalesByDate = True
            SalesBySource = False
            ODBCRoutines.ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, _
                            sSaleUID, sInvoiceType, sInvoiceStatus, XSaleID, XExchRate, _
                            CustSub, sXDate, sXInvNo, sXPONbr, sXPrmDate, sXComment, sXMemo, sXSalesPerson, XBalance)
        End If
        ' An empty result is reported, and the report ends through MainWrapup.
        If TotInvceSub = 0 Then
            sTxt = "No sales found for selected date range "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No transactions found")
            MainWrapup()
            Exit Sub
        End If

        ' Fixes the boundary between real order lines and Excel rows before TotInvceSub is
        ' extended later. InvceMatched only needs the real lines.
        LastRealInvceSub = TotInvceSub
        ReDim InvceMatched(TotInvceSub)

        ' Check for Custom list settings on Items

        M = 0
        N = 0
        ' Validation pass that reports customers and items lacking a value for the chosen custom
        ' list. M counts customer messages and N counts item messages. Once M exceeds 10, the
        ' remaining lines are skipped entirely, item check included. Once N exceeds 10, only the
        ' item check is skipped. Each kind therefore shows at most 11 messages.
        For InvceSub = 1 To TotInvceSub
            If M > 10 Then Continue For
            Okay = False
            ' Customers need a list value only when item groups are sub-grouped by customer list.
            If ReportByItemGroup And SortbyCustomer = True Then
                Okay = True
            End If
            If Okay = True Then
                CustSub = InvceCustSub(InvceSub)
                ' SelectedCustList 1 to 3 chooses which of the customer's three list IDs applies.
                ' An ID of 0 means no value is set.
                If SelectedCustList = 1 Then
                    XListID = DT_CustList1ID(CustSub)
                End If
                If SelectedCustList = 2 Then
                    XListID = DT_CustList2ID(CustSub)
                End If
                If SelectedCustList = 3 Then
                    XListID = DT_CustList3ID(CustSub)
                End If
                If XListID = 0 Then
                    If SelectedCustListName <> "" Then
                        sX = SelectedCustListName
                    Else
                        sX = "Customer Custom List"
                    End If
                    sTxt = "Customer " & DT_CustName(CustSub) & " is not set up with a " & sX & " setting "
                    iMsgR = MsgBox(sTxt, vbOKOnly, "Missing Custom List Setting")
                    M = M + 1
                End If
            End If
            If N > 10 Then Continue For
            Okay = False
            ' Items need a list value when the list is shown as a column in the customer report or
            ' is used as the group in the item report. Items that BinarySearch cannot find are
            ' passed over.
            If ReportbyCustomer And IncludeListSetting Then
                Okay = True
            End If
            If ReportByItemGroup Then
                Okay = True
            End If
            If Okay Then
                XItemUID = InvceItemUID(InvceSub)
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                If ItemSub < 1 Then Continue For
                If SelectedList = 1 Then
                    XListID = InvItemList1ID(ItemSub)
                End If
                If SelectedList = 2 Then
                    XListID = InvItemList2ID(ItemSub)
                End If
                If SelectedList = 3 Then
                    XListID = InvItemList3ID(ItemSub)
                End If
                If XListID = 0 Then
                    If SelectedListName <> "" Then
                        sX = SelectedListName
                    Else
                        sX = "Item Custom List"
                    End If
                    sTxt = "Item " & InvItemCode(ItemSub) & " is not set up with a " & sX & " setting "
                    iMsgR = MsgBox(sTxt, vbOKOnly, "Missing Custom List Setting")
                    N = N + 1
                End If
            End If
        Next InvceSub

        ' Any missing setting stops the report here, before any workbook is opened.
        If M > 0 Or N > 0 Then
            sTxt = "Please exit Sidekick, correct the Items, and then rerun the report"
            iMsgR = MsgBox(sTxt, vbOKOnly, "Missing Custom List Settings")
            Exit Sub
        End If

        ' Get any Excel file data
        ExcelLineNbr = False
        TotOldExcelSub = 0
        MaxOldExcelSub = 0
        ReDim OldExcelCustListText(MaxOldExcelSub)
        ReDim OldExcelItemListText(MaxOldExcelSub)
        ReDim OldExcelDate(MaxOldExcelSub)
        ReDim OldExcelPromDate(MaxOldExcelSub)
        ReDim OldExcelOrderNo(MaxOldExcelSub)
        ReDim OldExcelCustomer(MaxOldExcelSub)
        ReDim OldExcelItem(MaxOldExcelSub)
        ReDim OldExcelQty(MaxOldExcelSub)
        ReDim OldExcelReady(MaxOldExcelSub)
        ReDim OldExcelText1(MaxOldExcelSub)
        ReDim OldExcelText2(MaxOldExcelSub)
        ReDim OldExcelValidated(MaxOldExcelSub)
        ReDim OldExcelNote(MaxOldExcelSub)
        ReDim OldExcelLineNbr(MaxOldExcelSub)
        ReDim OldExcelLineType(MaxOldExcelSub)
        ' Separate per-list output files are kept only for this serial number, and only when
        ' updating from Excel. In every other case one combined workbook is used.
        If CompanySerialNumber = "644214014009" Then
            If UpdateFromExcel Then
            Else
                SeparateOutputFiles = False
            End If
        Else
            SeparateOutputFiles = False
        End If


        If UpdateFromExcel Then
            ' FrmProgressFile sets ExitOkay. In combined mode the single progress workbook must
            ' already exist; otherwise the report ends here without a message.
            FrmProgressFile.ShowDialog()
            If ExitOkay = False Then Exit Sub

            If Not SeparateOutputFiles Then
                If My.Computer.FileSystem.FileExists(PROGRESSPath & "\" & PROGRESSFile) = False Then
                    Exit Sub
                Else
                    ReadProgressDetails()
                    If ExitOkay = False Then Exit Sub
                End If
            End If

            ' ONLY Required if Output Files Are Separated

            If SeparateOutputFiles Then

                ' Separate mode reads one workbook per item list, named after the list text with
                ' -Orders.xlsx appended. Each call to ReadProgressDetails appends to the same Old
                ' Excel arrays, so the rows of all lists end up together.
                TotListItemSub = 0
                MaxListItemSub = 0
                ReDim ListItemText(MaxListItemSub)
                ReDim ListFoundExcel(MaxListItemSub)

                ' Step thru Invce subs searching for new list settings
                ' to read data from the Excel file

                For InvceSub = 1 To TotInvceSub
                    XItemUID = InvceItemUID(InvceSub)
                    ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)

                    If ItemSub > 0 Then
                        If SelectedList = 1 Then
                            XListID = InvItemList1ID(ItemSub)
                            sListText = InvItemList1Text(ItemSub)
                        End If
                        If SelectedList = 2 Then
                            XListID = InvItemList2ID(ItemSub)
                            sListText = InvItemList2Text(ItemSub)
                        End If
                        If SelectedList = 3 Then
                            XListID = InvItemList3ID(ItemSub)
                            sListText = InvItemList3Text(ItemSub)
                        End If
                    End If
                    If ItemSub > 0 Then
                        ' When a specific list is chosen, lines of other lists are skipped, so
                        ' their workbooks are not read.
                        If SelectedListID > 0 And XListID <> SelectedListID Then
                            Continue For
                        End If

                        ExcelOrderFileRead = False
                        ' Linear search, so each list's workbook is read once however many lines
                        ' share that list.
                        For I = 1 To TotListItemSub
                            If ListItemText(I) = sListText Then
                                ExcelOrderFileRead = True
                            End If
                        Next I
                        If Not ExcelOrderFileRead Then  ' Read Excel file

                            ' Slashes are removed because Windows file names cannot hold them. For
                            ' example, list text "A/B" gives "AB-Orders.xlsx".
                            PROGRESSFile = sListText & "-Orders.xlsx"
                            If PROGRESSFile.Contains("/") Then
                                sX = Replace(PROGRESSFile, "/", "")
                                PROGRESSFile = sX
                            End If
                            If My.Computer.FileSystem.FileExists(PROGRESSPath & "\" & PROGRESSFile) = True Then
                                ReadProgressDetails()
                            Else
                                ' A missing file leaves ExitOkay False, which is what records the
                                ' list as not found a few lines below.
                                ExitOkay = False
                            End If
                            TotListItemSub = TotListItemSub + 1
                            ' Both list arrays grow by 100 entries at a time, so they stay the
                            ' same length.
                            If TotListItemSub > MaxListItemSub Then
                                MaxListItemSub = MaxListItemSub + 100
                                ReDim Preserve ListItemText(MaxListItemSub)
                                ReDim Preserve ListFoundExcel(MaxListItemSub)
                            End If
                            ListItemText(TotListItemSub) = sListText
                            If ExitOkay Then
                                ListFoundExcel(TotListItemSub) = True
                            Else
                                ListFoundExcel(TotListItemSub) = False
                            End If
                        End If
                    End If

                Next InvceSub
            End If
        End If

        ' Matching pass. Each real order line is compared with every Excel row, and a match marks
        ' both sides.
        If UpdateFromExcel Then
            For InvceSub = 1 To LastRealInvceSub   ' LastReal here, because at end this array is expanded to include Old Excel Subs
                ' Trailing spaces are trimmed because the Excel cells are right-trimmed on
                ' reading, and the comparisons below are exact string matches.
                InvceItemName(InvceSub) = RTrim(InvceItemName(InvceSub))
                InvceCustPO(InvceSub) = RTrim(InvceCustPO(InvceSub))

                XItemUID = InvceItemUID(InvceSub)
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)

                sListText = ""
                If ItemSub > 0 Then
                    If SelectedList = 1 Then
                        XListID = InvItemList1ID(ItemSub)
                        sListText = InvItemList1Text(ItemSub)
                    End If
                    If SelectedList = 2 Then
                        XListID = InvItemList2ID(ItemSub)
                        sListText = InvItemList2Text(ItemSub)
                    End If
                    If SelectedList = 3 Then
                        XListID = InvItemList3ID(ItemSub)
                        sListText = InvItemList3Text(ItemSub)
                    End If
                    ' Lines outside the chosen list, or whose list workbook was not found, jump to
                    ' NextInvce and stay unmatched. They are later reported as ordinary order
                    ' lines.
                    If SelectedListID > 0 And XListID <> SelectedListID Then
                        GoTo NextInvce
                    End If
                End If
                If sListText <> "" Then
                    For I = 1 To TotListItemSub
                        If ListItemText(I) = sListText Then
                            If ListFoundExcel(I) = False Then
                                GoTo NextInvce   ' Don't read this invce without a User list setting
                            End If
                        End If
                    Next I
                End If

                CustSub = InvceCustSub(InvceSub)
                ' The customer cell may hold the name as stored, or with ", " replaced by a space.
                ' For example, "Alpha, Beta" also matches "Alpha Beta".
                sX = DT_CustName(CustSub)
                sNameNoComma = sX
                N = InStr(sX, ",")
                If N > 0 Then
                    sNameNoComma = RTrim(sX.Replace(", ", " "))
                End If
                ' Every Excel row that agrees on date, item name, order number and customer is
                ' marked, not just the first. NOTE rows copy these four fields from the row above
                ' them, so a note below a matched data row is validated along with it. The Excel
                ' row also takes the order line's current promised date.
                For OldExcelSub = 1 To TotOldExcelSub
                    If OldExcelDate(OldExcelSub) <> InvceDate(InvceSub) Then
                        Continue For
                    End If
                    If OldExcelItem(OldExcelSub) <> InvceItemName(InvceSub) Then
                        Continue For
                    End If
                    If OldExcelOrderNo(OldExcelSub) <> InvceCustPO(InvceSub) Then
                        Continue For
                    End If
                    If OldExcelCustomer(OldExcelSub) <> DT_CustName(CustSub) Then
                        If OldExcelCustomer(OldExcelSub) <> sNameNoComma Then
                            Continue For
                        End If
                    End If
                    InvceMatched(InvceSub) = True
                    OldExcelValidated(OldExcelSub) = True
                    OldExcelPromDate(OldExcelSub) = InvcePrmDate(InvceSub)
                Next OldExcelSub

' Jump target for lines skipped by the list checks above.
NextInvce:
                N = InvceMatched(InvceSub)
            Next InvceSub

            ' Extends the index range so one loop covers both sources. With 40 order lines and 15
            ' Excel rows, TotInvceSub becomes 55, and index 43 refers to Excel row 43 - 40 = 3.
            TotInvceSub = LastRealInvceSub + TotOldExcelSub
        End If

        Dim Matched() As Short
        ReDim Matched(TotInvceSub)
        ' SortArray gets one slot per combined index. This is enough because at most one key is
        ' made per index.
        ReDim SortArray(TotInvceSub)
        SortSub = 0

        ' Builds one fixed-width sort key for each row that survives the filters. The combined
        ' index is stored in the last five characters, so the row can be found again after
        ' sorting.
        For InvceSub = 1 To TotInvceSub

            If InvceSub <= LastRealInvceSub Then
                ArrayType = "Invce"
            Else
                If UpdateFromExcel Then
                    OldExcelSub = (InvceSub - LastRealInvceSub)
                    ArrayType = "Excel"
                End If
            End If

            ' Lists without an Excel file are treated as Invce data

            If UpdateFromExcel And ArrayType = "Invce" Then
                If sListText <> "" Then
                    For I = 1 To TotListItemSub
                        If ListItemText(I) = sListText Then
                            If ListFoundExcel(I) = False Then
                                ArrayType = "Invce"
                            End If
                        End If
                    Next I
                End If
            End If
            ' An order line is dropped when it is outside the chosen item list, when it has a zero
            ' balance and closed invoices are not included, when a matched Excel row already
            ' stands for it, or when it is outside the chosen customer list.
            If ArrayType = "Invce" Then
                XItemUID = InvceItemUID(InvceSub)
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                sListText = ""
                If ItemSub > 0 Then
                    If SelectedList = 1 Then
                        XListID = InvItemList1ID(ItemSub)
                        sListText = InvItemList1Text(ItemSub)
                    End If
                    If SelectedList = 2 Then
                        XListID = InvItemList2ID(ItemSub)
                        sListText = InvItemList2Text(ItemSub)
                    End If
                    If SelectedList = 3 Then
                        XListID = InvItemList3ID(ItemSub)
                        sListText = InvItemList3Text(ItemSub)
                    End If
                End If
                If SelectedListID > 0 And XListID <> SelectedListID Then
                    Continue For
                End If
                CustSub = InvceCustSub(InvceSub)
                sCrtDate = InvceDate(InvceSub)
                ' FlipDateNZ rewrites the date in place before it goes into the six-character date
                ' field of the key. A missing promised date falls back to the order date.
                FlipDateNZ(sCrtDate)
                sCrtPrmDate = InvcePrmDate(InvceSub)
                If sCrtPrmDate = "" Then
                    sCrtPrmDate = sCrtDate
                Else
                    FlipDateNZ(sCrtPrmDate)
                End If
                sCrtCustPO = InvceCustPO(InvceSub)
                If InvceBalance(InvceSub) = 0 And IncludeClosedInvoices = False Then
                    Continue For
                End If

                If InvceMatched(InvceSub) Then
                    Continue For
                End If
                sCrtCustName = DT_CustName(CustSub)
                If SelectedCustList = 1 Then
                    XListID = DT_CustList1ID(CustSub)
                End If
                If SelectedCustList = 2 Then
                    XListID = DT_CustList2ID(CustSub)
                End If
                If SelectedCustList = 3 Then
                    XListID = DT_CustList3ID(CustSub)
                End If
                If ReportbyCustomer Then
                    If SelectedCustListID > 0 And XListID <> SelectedCustListID Then
                        Continue For
                    End If
                End If

                ' Maps the customer's list ID to its display text through the CustomListID and
                ' CustomListText pair. If several entries match, the last one wins.
                sTxt = ""
                For I = 1 To TotListSub
                    If CustomListID(I) = XListID Then
                        sCrtCustListText = CustomListText(I)
                    End If
                Next I
                ' In item-group mode, lines whose item is unknown are dropped. An empty list text
                ' becomes "ZNot Allocated", so the leading Z sorts those lines after the named
                ' lists. The text written to the sheet later is "Not Allocated" without the Z.
                If ReportByItemGroup Then
                    XItemUID = InvceItemUID(InvceSub)
                    ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                    If ItemSub < 1 Then
                        Continue For
                    End If
                    sCrtInvItemName = InvItemName(ItemSub)

                    If SelectedList = 1 Then
                        XListID = InvItemList1ID(ItemSub)
                        sCrtItemListText = InvItemList1Text(ItemSub)
                    End If
                    If SelectedList = 2 Then
                        XListID = InvItemList2ID(ItemSub)
                        sCrtItemListText = InvItemList2Text(ItemSub)
                    End If
                    If SelectedList = 3 Then
                        XListID = InvItemList3ID(ItemSub)
                        sCrtItemListText = InvItemList3Text(ItemSub)
                    End If
                    If SelectedListID > 0 And XListID <> SelectedListID Then
                        Continue For
                    End If
                    If sCrtItemListText = "" Then
                        sCrtItemListText = "ZNot Allocated"
                    End If
                End If
            End If
            ' Excel rows take all their fields from the Old Excel arrays, including their saved
            ' line number.
            If ArrayType = "Excel" And UpdateFromExcel Then
                sCrtDate = OldExcelDate(OldExcelSub)
                FlipDateNZ(sCrtDate)
                sCrtPrmDate = OldExcelPromDate(OldExcelSub)
                FlipDateNZ(sCrtPrmDate)
                sCrtCustName = OldExcelCustomer(OldExcelSub)
                sCrtInvItemName = OldExcelItem(OldExcelSub)
                sCrtItemListText = OldExcelItemListText(OldExcelSub)
                sCrtCustListText = OldExcelCustListText(OldExcelSub)
                sCrtLineNbr = OldExcelLineNbr(OldExcelSub)
                sX = OldExcelNote(OldExcelSub)

                ' An Excel row that matched no order line in this run is dropped. Only rows backed
                ' by a current order line are carried forward into the new report.
                If OldExcelValidated(OldExcelSub) = 0 Then
                    Continue For
                End If

                ' When the Excel row has no customer list text, the customer is found by
                ' case-insensitive name, either as stored or without the comma. The list text
                ' found is written back into OldExcelCustListText, so the output pass uses it.
                If sCrtCustListText = "" Then
                    CustSub = 0
                    For I = 1 To TotCustSub
                        If UCase(sCrtCustName) = UCase(DT_CustName(I)) Then
                            CustSub = I
                            Exit For
                        End If
                        ' Note CustSub is the CUSTOMER
                        sX = UCase(DT_CustName(I))
                        N = InStr(sX, ",")
                        If N > 0 Then
                            sNameNoComma = RTrim(sX.Replace(", ", " "))
                        End If
                        If UCase(sCrtCustName) = sNameNoComma Then
                            CustSub = I
                            Exit For
                        End If
                    Next I
                    If CustSub > 0 Then
                        If SelectedCustList = 1 Then
                            XListID = DT_CustList1ID(CustSub)
                        End If
                        If SelectedCustList = 2 Then
                            XListID = DT_CustList2ID(CustSub)
                        End If
                        If SelectedCustList = 3 Then
                            XListID = DT_CustList3ID(CustSub)
                        End If
                        If ReportbyCustomer Then
                            If SelectedCustListID > 0 And XListID <> SelectedCustListID Then
                                Continue For
                            End If
                        End If
                        sTxt = ""
                        For I = 1 To TotListSub
                            If CustomListID(I) = XListID Then
                                sCrtCustListText = CustomListText(I)
                            End If
                        Next I
                        If sCrtCustListText = "" Then
                            sCrtCustListText = "ZNot Allocated"
                        Else
                            OldExcelCustListText(OldExcelSub) = sCrtCustListText
                        End If
                    End If
                End If
                ' Same fallback for the item list, looking the item up by case-insensitive name.
                ' Without a match, the row goes under "ZNot Allocated".
                If sCrtItemListText = "" Then
                    ItemSub = 0
                    For I = 1 To TotItemSub
                        If UCase(sCrtInvItemName) = UCase(InvItemName(I)) Then
                            ItemSub = I
                            Exit For
                        End If
                    Next I

                    If ItemSub > 0 Then
                        If SelectedList = 1 Then
                            XListID = InvItemList1ID(ItemSub)
                            sCrtItemListText = InvItemList1Text(ItemSub)
                        End If
                        If SelectedList = 2 Then
                            XListID = InvItemList2ID(ItemSub)
                            sCrtItemListText = InvItemList2Text(ItemSub)
                        End If
                        If SelectedList = 3 Then
                            XListID = InvItemList3ID(ItemSub)
                            sCrtItemListText = InvItemList3Text(ItemSub)
                        End If
                    End If

                    If SelectedListID > 0 And XListID <> SelectedListID Then
                        Continue For
                    End If

                    If sCrtItemListText = "" Then
                        sCrtItemListText = "ZNot Allocated"
                    Else
                        OldExcelItemListText(OldExcelSub) = sCrtItemListText
                    End If

                End If
                ' Excel rows hold list texts rather than IDs, so the selected list is checked by
                ' comparing texts.
                If ReportbyCustomer Then
                    ' CHECK IF List Selected.  If so does it BELONG to OutputList Key
                    If SelectedCustListID > 0 And sCrtCustListText <> SelectedCustListText Then
                        Continue For
                    End If
                End If
                If ReportByItemGroup And SelectedList > 0 Then
                    ' CHECK IF Excel Item List Selected.  If so does it BELONG to OutputList Key
                    If SelectedListID > 0 And sCrtItemListText <> SelectedListText Then
                        Continue For
                    End If
                End If
            End If

            ' NEED to add leading Zeroes to ensure correct sort sequence

            Do While Len(sCrtLineNbr) < 5
                ' Example: line number 7 becomes "00007", so as text it sorts before "00012".
                sCrtLineNbr = "0" & sCrtLineNbr
            Loop
            ' Str leaves a leading space, which LTrim removes. By-customer keys are 41 characters:
            ' the customer name in 1-25 and promised date in 26-31, or a date in 1-6 and the name
            ' in 7-31 for date sorts. Then come the line number in 32-36 and the index in 37-41.
            ' With none of the three sort flags set, the first 31 characters stay blank.
            sXSub = LTrim(Str(InvceSub))
            If ReportbyCustomer Then
                SortLen = 41
                SortSub = SortSub + 1
                SortArray(SortSub) = Space(SortLen)
                If SortbyCustomer Then
                    Mid(SortArray(SortSub), 1, 25) = Left(sCrtCustName, 25)
                    Mid(SortArray(SortSub), 26, 6) = sCrtPrmDate
                End If
                If SortbyDate Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtDate
                    Mid(SortArray(SortSub), 7, 25) = Left(sCrtCustName, 25)
                End If
                If SortbyPrmDate Then
                    Mid(SortArray(SortSub), 1, 6) = sCrtPrmDate
                    Mid(SortArray(SortSub), 7, 25) = Left(sCrtCustName, 25)
                End If
                Mid(SortArray(SortSub), 32, 5) = sCrtLineNbr
                Mid(SortArray(SortSub), 37, 5) = sXSub
            End If

            If ReportByItemGroup Then
                ' Item-group keys are 66 characters. The item list text fills 1-25. Then comes
                ' either the customer list text in 26-50 with the promised date in 51-56, or the
                ' promised date in 26-31 with the customer name in 32-56. The line number fills
                ' 57-61 and the index 62-66.
                SortLen = 66

                SortSub = SortSub + 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 25) = Left(sCrtItemListText, 25)
                If SortbyCustomer Then
                    Mid(SortArray(SortSub), 26, 25) = Left(sCrtCustListText, 25)
                    Mid(SortArray(SortSub), 51, 6) = sCrtPrmDate
                Else
                    Mid(SortArray(SortSub), 26, 6) = sCrtPrmDate
                    Mid(SortArray(SortSub), 32, 25) = Left(sCrtCustName, 25)
                End If
                Mid(SortArray(SortSub), 57, 5) = sCrtLineNbr
                Mid(SortArray(SortSub), 62, 5) = sXSub

            End If
            Matched(InvceSub) = True

        Next InvceSub
        TotSortSub = SortSub

        ' Nothing left after filtering ends the report without opening a workbook.
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", vbOKCancel, "No Sales")
            Exit Sub
        End If
        ' QSort orders keys 1 to TotSortSub as plain strings. That is why every field sits at a
        ' fixed position and numbers are zero-padded.
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        If LongestItemName = 0 Then
            LongestItemName = 30
        End If
        If SortbyName Then
            w = 30
        Else
            w = 20
        End If

        ' Decide what columns to use
        ' *******************************************

        sX = "ABCDEFGHIJKL"
        ' Columns take successive letters from A, so each option that is turned on shifts every
        ' later column one place right. Example for item groups with price and progress columns:
        ' Date A, Promised B, Order C, D assigned to CustomerCol and then replaced, Customer E,
        ' Item F, Qty G, Price H, Amount I, progress J and K. sRightCol ends on the last letter
        ' used and bounds borders and headings.
        NextCol = 1
        DateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        PrmDateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        OrderNoCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        CustomerCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        If ReportbyCustomer And Not SortbyCustomer Then
            CustomerCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        If IncludeListSetting Then
            ListCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        If Not ReportbyCustomer Then
            CustomerCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        ItemCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        sRightCol = QtyCol
        If IncludePrice Then
            PriceCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            AmountCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = AmountCol
        End If
        If IncludeItemReady Then
            ReadyCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = ReadyCol
        End If

        If ReportByItemGroup And IncludeProgressCols Or ReportbyCustomer And IncludeCustProgressCols Then
            Progress1Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            Progress2Col = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            sRightCol = Progress2Col
            If CompanySerialNumber = "644214014009" Then
                Progress3Col = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = Progress3Col
            End If
        End If

        ' Now to various entries in MYOB_Env file for lines/pg
        If PTLines > 0 Then
            ' Lines per page come from the PTLines and LSLines settings when these are set.
            ' Otherwise they depend on the body font, dropping 3 lines for each extra point in
            ' both orientations: 9pt gives 66 portrait and 48 landscape, and 12pt gives 57 and 39.
            ' Any other font size leaves the previous values.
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
        ' The page length check below uses the portrait count. By-customer output is forced into
        ' one workbook.
        RptLines = PtrtLines
        PrnOrient = 1
        If ReportbyCustomer Then
            SeparateOutputFiles = False
            sXLOrientation = "P"
        End If
        If ReportByItemGroup Then
            sXLOrientation = "P"
        End If


        ' In combined mode, one workbook is opened here for the whole report and XLRow starts at
        ' 1. In separate mode, workbooks are opened at each item list break instead.
        If PrintToFile And Not SeparateOutputFiles Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                PrintToPrinter = False
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, sXLOrientation)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False  ' Only want one universal dialog & if cancel, Don't ask again
        End If
        sLastType = ""
        For SortSub = 1 To TotSortSub
            ' The progress bar is set up on the first row, sized to the number of sort keys.
            If SortSub = 1 And PrintToFile Then
                With Progress
                    .PBar.Minimum = 0
                    .PBar.Maximum = TotSortSub
                    .Text = "Writing To Excel ..."
                    .Show()
                End With
                ProgressShowing = True
            End If
            ' The combined index is read back from the last five characters of the sorted key, and
            ' Val ignores any spaces. Indexes above LastRealInvceSub select the Excel arrays.
            CrtSub = CInt(Val(Right(SortArray(SortSub), 5)))
            If CrtSub <= LastRealInvceSub Then
                ArrayType = "Invce"
                InvceSub = CrtSub
            Else
                OldExcelSub = (CrtSub - LastRealInvceSub)
                ArrayType = "Excel"
            End If

            If ArrayType = "Invce" Then
                ' Dont Include Sales already actioned unless option set

                If InvceBalance(InvceSub) = 0 And IncludeClosedInvoices = False Then
                    GoTo NextSort
                End If
                sInvoiceType = InvceType(InvceSub)
                sCrtInvDate = InvceDate(InvceSub)
                ' FixdateNZ is applied to the order date only when Windows uses day-month-year
                ' order.
                If WinDateFormat = "DMY" Then
                    FixdateNZ(sCrtInvDate, BadDate)
                End If
                sCrtPrmDate = InvcePrmDate(InvceSub)
                sCrtCustPO = InvceCustPO(InvceSub)
                CustSub = InvceCustSub(InvceSub)
                sCrtCustName = DT_CustName(CustSub)
                XItemUID = InvceItemUID(InvceSub)
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                If ItemSub > 0 Then
                    sCrtInvItemName = InvItemName(ItemSub)
                Else
                    sCrtInvItemName = ""
                End If
                If SelectedCustList = 1 Then
                    XListID = DT_CustList1ID(CustSub)
                End If
                If SelectedCustList = 2 Then
                    XListID = DT_CustList2ID(CustSub)
                End If
                If SelectedCustList = 3 Then
                    XListID = DT_CustList3ID(CustSub)
                End If
                ' The customer list text is looked up afresh for each order line, and stays empty
                ' when the ID has no text.
                sCrtCustListText = ""
                For I = 1 To TotListSub
                    If CustomListID(I) = XListID Then
                        sCrtCustListText = CustomListText(I)
                    End If
                Next I
                If SelectedList = 1 Then
                    sCrtItemListText = InvItemList1Text(ItemSub)
                End If
                If SelectedList = 2 Then
                    sCrtItemListText = InvItemList2Text(ItemSub)
                End If
                If SelectedList = 3 Then
                    sCrtItemListText = InvItemList3Text(ItemSub)
                End If
                ' Here the display text "Not Allocated" is used; the Z form only served for
                ' sorting.
                If sCrtItemListText = "" Then
                    sCrtItemListText = "Not Allocated"
                End If

                'Note each line type has qty and entry
                If InvceType(InvceSub) = "I" Then
                    ' Item lines show the quantity, the item code cut to RptItemCodeLen
                    ' characters, and the price. Other line types show their account code and
                    ' description with no quantity or price. A DecimalsForQty of 0 is passed to
                    ' PrepareFigs as -1.
                    FmtStr = InvceQty(InvceSub)
                    FmtLen = 6
                    If DecimalsForQty = 0 Then
                        FmtDecimals = -1
                    Else
                        FmtDecimals = DecimalsForQty
                    End If
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sCrtInvQty = FmtStr
                    If InvceQty(InvceSub) = 0 Then
                        sCrtInvQty = ""     ' Happens for BACK ORDER LINES
                    End If
                    sCrtInvItem = Left(InvceItemCode(InvceSub), RptItemCodeLen)
                    If ItemSub > 0 Then
                        sPrice = InvcePrice(InvceSub)
                    Else
                        sPrice = ""
                    End If

                Else
                    sCrtInvQty = ""
                    sCrtInvItem = InvceAccountCode(InvceSub)
                    sCrtInvItemName = InvceDescr(InvceSub)
                    sPrice = ""
                End If
                ' PrepareFigs formats FmtStr in place. Amounts use 2 decimals.
                FmtStr = InvceExclSales(InvceSub)
                PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtInvAmt = FmtStr

                sReadyText = ""
                sProgress1 = ""
                sProgress2 = ""
                If UpdateFromExcel And InvceMatched(InvceSub) Then
                    sReadyText = OldExcelReady(InvceSub)
                    sProgress1 = OldExcelText1(InvceSub)
                    sProgress2 = OldExcelText2(InvceSub)
                End If


                sLineType = "DATA"
            End If
            ' Excel rows bring back the Ready and progress text saved in the workbook, plus the
            ' note text and line type. Entries typed into the earlier report are therefore carried
            ' into the new one.
            If ArrayType = "Excel" Then

                sCrtInvDate = OldExcelDate(OldExcelSub)
                sCrtPrmDate = OldExcelPromDate(OldExcelSub)
                sCrtCustPO = OldExcelOrderNo(OldExcelSub)
                sCrtCustName = OldExcelCustomer(OldExcelSub)
                sCrtInvItemName = OldExcelItem(OldExcelSub)

                FmtStr = OldExcelQty(OldExcelSub)
                FmtLen = 6
                If DecimalsForQty = 0 Then
                    FmtDecimals = -1
                Else
                    FmtDecimals = DecimalsForQty
                End If
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sCrtInvQty = FmtStr
                If OldExcelQty(OldExcelSub) = 0 Then
                    sCrtInvQty = ""     ' Happens for BACK ORDER LINES
                End If
                sCrtItemListText = OldExcelItemListText(OldExcelSub)
                sCrtCustListText = OldExcelCustListText(OldExcelSub)
                sReadyText = OldExcelReady(OldExcelSub)
                sProgress1 = OldExcelText1(OldExcelSub)
                sProgress2 = OldExcelText2(OldExcelSub)
                sCrtNote = OldExcelNote(OldExcelSub)
                sLineType = OldExcelLineType(OldExcelSub)
            End If

            ' Control Breaks cant go before here. No matter what Sort Option setting

            If ReportbyCustomer Then
                ' sListText feeds the list column and the headings built by DoNewPage and
                ' ItemFormatHeadings.
                sListText = sCrtCustListText
            Else
                sListText = sCrtItemListText
            End If


            ' Once TotLines reaches RptLines - 2, NewPage is set with NeedHdg False. DoNewPage
            ' then only zeroes TotLines and returns, because something has already been printed,
            ' so no heading is repeated. Example: with RptLines 60, the counter goes back to 0
            ' when it reaches 58.
            If Not SeparateOutputFiles Then
                If TotLines < RptLines - 2 Then
                Else
                    NewPage = True
                    NeedHdg = False
                End If
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If PrtCancelled Then
                    GoTo NextSort
                End If
            End If
            ' In Demo run mode, past 30 lines and unless Lorlaro is set, the same counter reset is
            ' applied at RptLines rather than RptLines - 2.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                If TotLines < RptLines Then
                Else
                    NewPage = True
                    NeedHdg = False
                End If
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                If PrtCancelled Then
                    GoTo NextSort
                End If
            End If
            ' Note space for note only on data rows not Order Step Headings
            ' and not first row of an Invce
            If SpaceForNote And sLastType = "DATA" And sLineType = "DATA" And Not JustDoneHeader Then

                ' The spacer row goes only between two data rows, never straight after a heading.
                ' Clearing sCrtNote makes MakeNoteRow write an empty merged row.
                sCrtNote = ""
                MakeNoteRow()
            End If

            ' *****************************************

            If ReportbyCustomer And SortbyCustomer Then
                ' Customer break. The previous customer's totals are written first, then the new
                ' name as a bold heading in column A. The running quantity, amount and line
                ' counters then restart.
                If sCrtCustName <> sLastCardName Then

                    If sLastCardName <> "" Then
                        PrintHeaderTotals()
                    End If

                    XLWS.Cells(XLRow, "A").Font.Bold = True
                    XLWS.Cells(XLRow, "A").Value = sCrtCustName
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, "A")).HorizontalAlignment = Constants.xlLeft
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, "A").Font.Bold = False
                    TotLines = TotLines + 1

                    sListText = sCrtCustListText

                    HdrQtyTotal = 0.0
                    sCrtSide = "L"
                    CustAmount = 0.0
                    CustLines = 0
                    sLastCardName = sCrtCustName

                End If
                JustDoneHeader = True
            End If

            If ReportByItemGroup Then

                ' Item list break. A bottom border closes the previous group before the new one
                ' starts.
                If sCrtItemListText <> sLastListText Then

                    If sLastListText <> "" Then
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                        XLRow = XLRow + 1
                    End If

                    If SeparateOutputFiles Then
                        ' Closes the previous list's workbook under its -Temp name, deletes the
                        ' -Orders workbook of the same name in the progress folder, and renames
                        ' the temp file to take its place. The delete must come first because
                        ' Rename fails when the target file exists. The new file thus replaces the
                        ' one ReadProgressDetails read for that list.
                        If OutputFilePath <> "" And OutputFileName <> "" Then

                            If MYOBODBC.FileExists(OutputFilePath & OriginalFileName, GotError) Then
                                Kill(OutputFilePath & OriginalFileName)
                            End If

                            KeepExcelFile = True
                            CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)

                            sOldFile = OutputFilePath & OutputFileName
                            sNewFile = OutputFilePath & OriginalFileName

                            Try
                                Rename(sOldFile, sNewFile)
                            Catch ex As Exception
                                Stop
                            End Try

                        End If
                        ' Names for the next list. Output is written to a -Temp.xlsx file first
                        ' and renamed when the list is finished, with slashes removed as when
                        ' reading.
                        OutputFileType = "EXCEL"
                        OutputFilePath = PROGRESSPath & "\"
                        OutputFileName = sCrtItemListText & "-Orders-Temp.xlsx"
                        OriginalFileName = sCrtItemListText & "-Orders.xlsx"
                        If OutputFileName.Contains("/") Then
                            sX = Replace(OutputFileName, "/", "")
                            OutputFileName = sX
                        End If
                        If OriginalFileName.Contains("/") Then
                            sX = Replace(OriginalFileName, "/", "")
                            OriginalFileName = sX
                        End If

                        ' Each per-list workbook is opened in landscape and starts as a fresh
                        ' report: row 1, page 0, nothing printed. DoNewPage therefore writes the
                        ' full page setup and headings.
                        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
                        XLRow = 1
                        ExcelFile = True
                        NewPage = True
                        NeedHdg = True
                        PageNbr = 0
                        ShowPrtDialog = False  ' Only want one universal dialog & if cancel, Don't ask again
                        SomethingPrinted = False
                        DoNewPage()
                    End If
                    ' With NewPageFlag set, each later list starts on a new page, and DoNewPage
                    ' adds a horizontal page break at the current row.
                    If sLastListText <> "" And NewPageFlag And SomethingPrinted Then
                        NeedHdg = True
                        NewPage = True
                        PageNbr = 0
                        DoNewPage()
                    End If
                    ' A plain list heading is written only when not sub-grouping by customer.
                    ' Otherwise the combined heading below shows both list texts.
                    If Not SortbyCustomer Then
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtItemListText
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, "A")).HorizontalAlignment = Constants.xlLeft
                        XLRow = XLRow + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        TotLines = TotLines + 1
                    End If

                    sLastListText = sCrtItemListText
                    ' Clearing the last customer list makes the sub-heading repeat under every new
                    ' item list.
                    sLastCustListText = ""
                    JustDoneHeader = True
                End If

                If SortbyCustomer Then
                    If sCrtCustListText <> sLastCustListText Then
                        If XLRow < 11 Then
                            DoNewPage()
                        End If
                        If sLastCustListText <> "" Then
                            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                            XLRow = XLRow + 1
                            TotLines = TotLines + 2
                        End If
                        ' The sub-heading puts the item list text in A and the customer list text
                        ' in B. ReadProgressDetails reads this layout back as a list heading from
                        ' the date and promised-date cells.
                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtItemListText
                        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, "B")).HorizontalAlignment = Constants.xlLeft
                        XLWS.Cells(XLRow, "B").Font.Bold = True
                        XLWS.Cells(XLRow, "B").Value = sCrtCustListText
                        XLRow = XLRow + 1
                        TotLines = TotLines + 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        XLWS.Cells(XLRow, "B").Font.Bold = False
                        sLastCustListText = sCrtCustListText
                    End If
                    JustDoneHeader = True
                End If
            End If
            ' *****************************************
            If sLineType = "DATA" Then
                ' The apostrophe makes Excel keep each value as text. Dates and order numbers then
                ' come back unchanged when this workbook is read next time and compared as strings
                ' with the order lines.
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtInvDate
                XLWS.Cells(XLRow, PrmDateCol).Value = "'" & sCrtPrmDate
                XLWS.Cells(XLRow, OrderNoCol).Value = "'" & sCrtCustPO
                XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, OrderNoCol)).HorizontalAlignment = Constants.xlLeft
                ' In customer mode, the customer name column is filled only for date sorts, where
                ' names are not shown as group headings.
                If ReportbyCustomer And (SortbyDate Or SortbyPrmDate) Then
                    XLWS.Cells(XLRow, CustomerCol).Value = sCrtCustName
                    XLWS.Range(XLWS.Cells(XLRow, CustomerCol), XLWS.Cells(XLRow, CustomerCol)).HorizontalAlignment = Constants.xlLeft
                End If
                If IncludeListSetting Then
                    XLWS.Cells(XLRow, ListCol).Value = sListText
                    XLWS.Range(XLWS.Cells(XLRow, ListCol), XLWS.Cells(XLRow, ListCol)).HorizontalAlignment = Constants.xlLeft
                End If
                ' In item-group mode, every data row carries the customer name, because the groups
                ' are lists rather than customers.
                If ReportByItemGroup Then
                    XLWS.Cells(XLRow, CustomerCol).Value = sCrtCustName
                    XLWS.Range(XLWS.Cells(XLRow, CustomerCol), XLWS.Cells(XLRow, CustomerCol)).HorizontalAlignment = Constants.xlLeft
                End If
                XLWS.Cells(XLRow, ItemCol).Value = sCrtInvItemName
                XLWS.Range(XLWS.Cells(XLRow, ItemCol), XLWS.Cells(XLRow, ItemCol)).HorizontalAlignment = Constants.xlLeft
                XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty
                If IncludePrice Then
                    XLWS.Cells(XLRow, PriceCol).Value = sPrice
                    XLWS.Cells(XLRow, AmountCol).Value = sCrtInvAmt
                End If
                If IncludeItemReady Then
                    XLWS.Cells(XLRow, ReadyCol).Value = sReadyText
                    XLWS.Range(XLWS.Cells(XLRow, ReadyCol), XLWS.Cells(XLRow + 1, ReadyCol)).HorizontalAlignment = Constants.xlLeft
                End If

                If ReportbyCustomer And IncludeCustProgressCols Or ReportByItemGroup And IncludeProgressCols Then
                    XLWS.Cells(XLRow, Progress1Col).Value = sProgress1
                    XLWS.Cells(XLRow, Progress2Col).Value = sProgress2
                End If
                XLRow = XLRow + 1
            End If
            ' NOTE rows from the earlier workbook are written back as merged blue note rows only
            ' for this serial number.
            If CompanySerialNumber = "644214014009" And sLineType = "NOTE" Then
                MakeNoteRow()
            End If
            ' These counters advance for NOTE rows as well, so NbrItems and the footer count
            ' include note rows.
            TotLines = TotLines + 1
            NbrItems = NbrItems + 1
            SomethingPrinted = True
            CustLines = CustLines + 1

            sLastDate = sCrtInvDate
            sLastInvNo = sCrtInvNo
            ' Only order lines add to the amount totals; Excel rows add quantity alone. Customer
            ' and grand amounts therefore cover order lines only.
            If ArrayType = "Invce" Then
                CustAmount = CustAmount + InvceExclSales(InvceSub)
                GTAmount = GTAmount + InvceExclSales(InvceSub)
                HdrQtyTotal = HdrQtyTotal + InvceQty(InvceSub)
            Else
                HdrQtyTotal = HdrQtyTotal + OldExcelQty(OldExcelSub)
            End If

            JustDoneHeader = False
            sLastType = sLineType

' Skipped rows also reach this point, so the progress bar advances once per key. DoEvents lets the
' form repaint.
NextSort:
            If PrintToFile Then
                With Progress
                    .PBar.Value = SortSub
                    System.Windows.Forms.Application.DoEvents()
                End With
            End If


        Next SortSub

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' Closing section for customer mode. It writes the last customer's totals. Unless each
        ' group starts a new page, it then adds a border, a footer with the count and sort order,
        ' the grand amount when prices are shown, and the customer list selection.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If ReportbyCustomer Then
                    If sLastCardName <> "" Then
                        PrintHeaderTotals()
                    End If

                    If NewPageFlag = False Then
                        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                        ' When several sort flags are set, the last one checked names the footer.
                        If SortbyCustomer Then
                            sX = "Customer"
                        End If
                        If SortbyDate Then
                            sX = "Date"
                        End If
                        If SortbyName Then
                            sX = "Customer"
                        End If
                        If SortbyItem Then
                            sX = "Item"
                        End If
                        If SortbyPrmDate Then
                            sX = "Promised Date"
                        End If
                        XLWS.Cells(XLRow, "A").Value = Str(NbrItems) & " items sorted by " & sX

                        FmtStr = GTAmount
                        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                        sTotAmt = FmtStr
                        If IncludePrice Then
                            XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
                        End If
                        XLRow = XLRow + 1
                        If SelectedCustList > 0 Then
                            sX = "Custom List Selection:  " & SelectedCustListName & " = " & SelectedCustListText
                            XLWS.Cells(XLRow, "A").Value = sX
                            XLRow = XLRow + 1
                        End If
                    End If
                End If

                If ReportByItemGroup Then
                    If SpaceForNote And sLastType = "DATA" And sLineType = "DATA" And Not JustDoneHeader Then

                        sCrtNote = ""
                        MakeNoteRow()
                    End If
                    ' Item-group output ends with a possible spacer note row and a bottom border
                    ' across all used columns.
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    XLRow = XLRow + 1

                End If

            End If

        Else
            ' Reached when printing was cancelled through the heading dialog, which sets
            ' PrtCancelled.
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")
        End If

        ' Finally save the last open workbook
        If ReportByItemGroup And SeparateOutputFiles Then
            ' The last list's workbook is finished with the same close, delete and rename steps as
            ' at each list break.
            If OutputFilePath <> "" And OutputFileName <> "" Then
                If My.Computer.FileSystem.FileExists(OutputFilePath & OriginalFileName) = True Then
                    Kill(OutputFilePath & OriginalFileName)
                End If
                KeepExcelFile = True
                CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)

                sOldFile = OutputFilePath & OutputFileName
                sNewFile = OutputFilePath & OriginalFileName

                Rename(sOldFile, sNewFile)
                OutputFilePath = ""      ' Dont want the data saved again in MainWrapup
                OutputFileName = ""
            End If
        End If
        MainWrapup()

    End Sub

    Private Sub MakeNoteRow()
        MergeCols = CustomerCol & ItemCol & QtyCol
        If IncludePrice Then
            MergeCols = MergeCols & PriceCol & AmountCol
        End If
        If IncludeItemReady Then
            MergeCols = MergeCols & ReadyCol
        End If

        ' Progress2Col is appended when either progress option is on, which extends the merge to
        ' that column.
        If IncludeCustProgressCols Or IncludeProgressCols Then
            MergeCols = MergeCols & Progress2Col
        End If
        sX1 = Left(MergeCols, 1)
        sX2 = Right(MergeCols, 1)
        XLWS.Range(XLWS.Cells(XLRow, sX1), XLWS.Cells(XLRow, sX2)).MergeCells = True

        XLWS.Range(XLWS.Cells(XLRow, CustomerCol), XLWS.Cells(XLRow, CustomerCol)).HorizontalAlignment = Constants.xlLeft

        XLWS.Cells(XLRow, CustomerCol).Value = sCrtNote
        XLWS.Cells(XLRow, CustomerCol).Font.Color = ColorTranslator.ToOle(Drawing.Color.Blue)
        XLWS.Cells(XLRow, CustomerCol).Font.Bold = True
        ' After moving down, the next row's font is reset and its merge undone, so the following
        ' data row is written into separate cells.
        XLRow = XLRow + 1

        XLWS.Cells(XLRow, CustomerCol).Font.Color = ColorTranslator.ToOle(Drawing.Color.Black)
        XLWS.Range(XLWS.Cells(XLRow, sX1), XLWS.Cells(XLRow, sX2)).MergeCells = False
        XLWS.Cells(XLRow, CustomerCol).Font.Bold = False
    End Sub

    ''' <summary>
    ''' Writes the closing lines of a customer group. When prices are shown, the amount total goes
    ''' under a rule on its own row. A blank row always follows, so XLRow advances by 2 with prices
    ''' and by 1 without.
    ''' </summary>
    Private Sub PrintHeaderTotals()

        FmtStr = HdrQtyTotal
        FmtLen = 6
        If DecimalsForQty = 0 Then
            FmtDecimals = -1
        Else
            FmtDecimals = DecimalsForQty
        End If
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtQty = FmtStr

        FmtStr = CustAmount
        PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sTotAmt = FmtStr
        If IncludePrice Then
            PrintTotalLine()
            XLWS.Cells(XLRow, AmountCol).Value = sTotAmt
            XLRow = XLRow + 1
            TotLines = TotLines + 1
        End If

        XLRow = XLRow + 1
        TotLines = TotLines + 1

    End Sub

    ''' <summary>
    ''' Draws a bottom border under the amount cell of the row above XLRow, which is the group's
    ''' last data row, so the total written next sits below a rule.
    ''' </summary>
    Private Sub PrintTotalLine()

        XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, AmountCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' TotLines is zeroed on every call, even when nothing else happens. Heading example: by
    ''' customer with no customer list chosen gives "Sales Orders - by Customer". Item-group mode
    ''' replaces the suffix with " - by " and the list name, or for this serial number with the
    ''' current list text.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Sales Orders"
        If ReportbyCustomer Then
            sX = " - by "
        End If
        If SelectedCustList = 0 Then
            sX = sX & "Customer"
        Else
            sX = sX & SelectedCustListName
        End If
        If ReportByItemGroup Then
            sX = " - by " & SelectedListName
            If CompanySerialNumber = "644214014009" Then
                sX = " - " & sListText
            End If
        End If
        HdgText = HdgText & sX

        MergeCols = "CE"
        ' Once something has been printed, a call without NeedHdg only clears NewPage. The first
        ' call sets up the sheet instead: it resets page breaks, adds a vertical break at column
        ' K, and fits the sheet to one page wide with unlimited pages tall.
        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                Exit Sub
            End If
            If NewPageFlag Then
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, "K"))
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            XLCol = 1
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "K"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ' ReportHeading writes the title block and may set PrtCancelled. Column headings follow
        ' only for file output.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then
            Exit Sub
        End If
        If PrintToFile Then
            If ReportbyCustomer Then
                CustomerHeadings()
            End If
            If ReportByItemGroup Then
                ItemFormatHeadings()
            End If
        End If
        If CompanySerialNumber = "644214014009" Then
            XLWS.PageSetup.PrintGridlines = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the bold column heading row at XLRow for customer mode and sets column widths and
    ''' formats. The date column is formatted as text, so the apostrophe-prefixed dates stay text.
    ''' The Price-to-Amount range covers both columns because AmountCol comes right after PriceCol.
    ''' Afterwards XLRow points below the heading, which gets a bottom border.
    ''' </summary>
    Private Sub CustomerHeadings()

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment = Constants.xlLeft
        XLWS.Cells(XLRow, DateCol).Value = "Date"
        XLWS.Cells(XLRow, PrmDateCol).Value = "Promised Date"
        XLWS.Cells(XLRow, OrderNoCol).Value = "Order Number"
        XLWS.Columns(DateCol & ":" & DateCol).NumberFormat = "@"
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow + 1, DateCol)).HorizontalAlignment = Constants.xlLeft
        If ReportbyCustomer And (SortbyDate Or SortbyPrmDate) Then
            XLWS.Cells(XLRow, CustomerCol).Value = "Customer"
            XLWS.Columns(CustomerCol & ":" & CustomerCol).ColumnWidth = 25
            XLWS.Range(XLWS.Cells(XLRow, CustomerCol), XLWS.Cells(XLRow, CustomerCol)).HorizontalAlignment = Constants.xlLeft
        End If
        If IncludeListSetting Then
            XLWS.Cells(XLRow, ListCol).Value = SelectedListName
        End If
        XLWS.Cells(XLRow, ItemCol).Value = "Item"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Columns(ItemCol & ":" & ItemCol).ColumnWidth = 30

        If IncludePrice Then
            XLWS.Cells(XLRow, PriceCol).Value = "Price"
            XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            XLWS.Columns(AmountCol & ":" & PriceCol).NumberFormat = "#,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, AmountCol)).HorizontalAlignment = Constants.xlRight
            XLWS.Columns(AmountCol & ":" & AmountCol).NumberFormat = "#,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, AmountCol)).HorizontalAlignment = Constants.xlRight
        End If

        If IncludeItemReady Then
            XLWS.Cells(XLRow, ReadyCol).Value = "Ready"
            XLWS.Range(XLWS.Cells(XLRow, ReadyCol), XLWS.Cells(XLRow, ReadyCol)).HorizontalAlignment = Constants.xlRight
        End If
        If IncludeCustProgressCols Then

            ' The progress headings are the values last read from a progress workbook, or those
            ' set for this serial number.
            XLWS.Cells(XLRow, Progress1Col).Value = ExcelProgressHdg1
            XLWS.Cells(XLRow, Progress2Col).Value = ExcelProgressHdg2
            XLWS.Columns(Progress1Col & ":" & Progress2Col).ColumnWidth = 11
        End If
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Font.Bold = False

        ' Widths and right alignment are applied to the two rows below the heading, with the Ready
        ' column left-aligned.
        XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 11
        XLWS.Columns(PrmDateCol & ":" & OrderNoCol).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment = Constants.xlRight
        If IncludeItemReady Then
            XLWS.Range(XLWS.Cells(XLRow, ReadyCol), XLWS.Cells(XLRow + 1, ReadyCol)).HorizontalAlignment = Constants.xlLeft
        End If

        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Item-group version of the heading row. Here the customer column heading is always written,
    ''' and the price total column is titled Total.
    ''' </summary>
    Private Sub ItemFormatHeadings()

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment = Constants.xlLeft

        XLWS.Cells(XLRow, DateCol).Value = "Date"
        XLWS.Cells(XLRow, PrmDateCol).Value = "Promised Date"
        XLWS.Cells(XLRow, OrderNoCol).Value = "Order Number"
        XLWS.Columns(DateCol & ":" & DateCol).NumberFormat = "@"
        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow + 1, DateCol)).HorizontalAlignment = Constants.xlLeft

        If IncludeListSetting Then
            XLWS.Cells(XLRow, ListCol).Value = SelectedListName
        End If

        If ReportByItemGroup Then
            XLWS.Cells(XLRow, CustomerCol).Value = "Customer"
            XLWS.Columns(CustomerCol & ":" & CustomerCol).ColumnWidth = 25
        End If

        XLWS.Cells(XLRow, ItemCol).Value = "Item"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Columns(ItemCol & ":" & ItemCol).ColumnWidth = 30

        If IncludePrice Then
            XLWS.Cells(XLRow, PriceCol).Value = "Price"
            XLWS.Cells(XLRow, AmountCol).Value = "Total"
            XLWS.Columns(AmountCol & ":" & PriceCol).NumberFormat = "#,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, AmountCol)).HorizontalAlignment = Constants.xlRight
            XLWS.Columns(AmountCol & ":" & AmountCol).NumberFormat = "#,##0.00"
            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, AmountCol)).HorizontalAlignment = Constants.xlRight
        End If

        If IncludeItemReady Then
            XLWS.Cells(XLRow, ReadyCol).Value = "Ready"
            XLWS.Range(XLWS.Cells(XLRow, ReadyCol), XLWS.Cells(XLRow, ReadyCol)).HorizontalAlignment = Constants.xlLeft
        End If

        If IncludeProgressCols Then

            XLWS.Cells(XLRow, Progress1Col).Value = ExcelProgressHdg1
            XLWS.Cells(XLRow, Progress2Col).Value = ExcelProgressHdg2
            XLWS.Columns(Progress1Col & ":" & Progress2Col).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow, Progress1Col), XLWS.Cells(XLRow, Progress2Col)).HorizontalAlignment = Constants.xlLeft
        End If

        ' For this serial number, the progress headings are chosen from the current list text.
        ' They override those read from the workbook, and some lists get a third heading. The
        ' module values change too, so they carry over to later calls.
        If CompanySerialNumber = "644214014009" Then
            ExcelProgressHdg1 = "P/C"
            ExcelProgressHdg2 = "Notes"
            ExcelProgressHdg3 = ""
            If UCase(sListText) = "WORKSHOP A" Then
                ExcelProgressHdg1 = "At P/C"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP B" Then
                ExcelProgressHdg1 = "At P/C"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP C" Then
                ExcelProgressHdg1 = "At P/C"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP D" Then
                ExcelProgressHdg1 = "At P/C"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "OUTSIDE SUPPLIER" Then
                ExcelProgressHdg1 = "ETA"
                ExcelProgressHdg2 = "At P/C"
                ExcelProgressHdg3 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP E" Then
                ExcelProgressHdg1 = "P/C"
                ExcelProgressHdg2 = "At P/C"
                ExcelProgressHdg3 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP F" Then
                ExcelProgressHdg1 = "P/C"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "SEWERS" Then
                ExcelProgressHdg1 = "At Sewers"
                ExcelProgressHdg2 = "ASAP"
            End If
            If UCase(sListText) = "WORKSHOP G" Then
                ExcelProgressHdg1 = "Cut"
                ExcelProgressHdg2 = "ASAP"
            End If
            XLWS.Cells(XLRow, Progress1Col).Value = ExcelProgressHdg1
            XLWS.Cells(XLRow, Progress2Col).Value = ExcelProgressHdg2
            XLWS.Cells(XLRow, Progress3Col).Value = ExcelProgressHdg3
        End If
        XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 11
        XLWS.Columns(PrmDateCol & ":" & PrmDateCol).ColumnWidth = 11

        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow + 1, sRightCol)).HorizontalAlignment = Constants.xlRight
        If IncludeItemReady Then
            XLWS.Range(XLWS.Cells(XLRow, ReadyCol), XLWS.Cells(XLRow + 1, ReadyCol)).HorizontalAlignment = Constants.xlLeft
        End If
        If IncludeProgressCols Then
            XLWS.Range(XLWS.Cells(XLRow, Progress1Col), XLWS.Cells(XLRow, Progress2Col)).HorizontalAlignment = Constants.xlLeft
        End If
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Font.Bold = False
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Reads one progress workbook into the Old Excel arrays, appending after any rows already
    ''' held. The local DateCol, CustomerCol, ItemCol and QtyCol shadow the module's column letters
    ''' of the same names and hold 1-based column numbers. ExitOkay is set True when a heading row
    ''' with Quantity is found, and False when opening fails or no such heading exists.
    ''' </summary>
    Private Sub ReadProgressDetails()
        Dim BlankRow As Short
        Dim ExcelCols As Short
        Dim PromisedDateCol As Short
        Dim DateCol As Short
        Dim OrderNbrCol As Short
        Dim CustomerCol As Short
        Dim ItemCol As Short
        Dim QtyCol As Short
        Dim ExcelReadyCol As Short
        Dim ProgressCol1 As Short
        Dim ProgressCol2 As Short
        Dim SheetNbr As Short
        Dim LastSheetNbr As Short

        ' Only the first 12 columns of each row are read.
        ExcelCols = 12

        BlankRow = 0
        LastSheetNbr = 1


        ' The reading form shows the file name while the workbook loads. It is closed both after a
        ' failed open and at the end of reading.
        ReadingDBase.Msg.Text = "Reading Order details from " & PROGRESSFile & " ..."
        ReadingDBase.Show()

        If My.Computer.FileSystem.FileExists(PROGRESSPath & "\" & PROGRESSFile) = True Then
            N = 0
        Else
            sTxt = "The " & sX & " Excel file " & PROGRESSFile & _
                   " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "File not found")
            Exit Sub
        End If

        ' The workbook is opened in a new Excel instance. On failure that instance is quit and
        ' released, ExitOkay is set False, and nothing is read.
        Try
            XLAPP = Nothing
            XLAPP = New Excel.Application
            XLWB = XLAPP.Workbooks.Open(PROGRESSPath & "\" & PROGRESSFile)
        Catch ex As Exception
            sX = "Error when reading Order details in Excel " & vbCrLf
            sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            If XLAPP IsNot Nothing Then
                XLAPP.Quit()
                If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
                XLAPP = Nothing
            End If
            ExitOkay = False
            ReadingDBase.Close()
            Exit Sub

        End Try

        RecCount = 0
        SheetStarted = False

        ' Only the first worksheet is read. LastSheetNbr is 1 and SheetNbr starts at 0, so the
        ' loop ends after one pass, or earlier when a third blank row leaves it.
        Do   ' Once per sheet
            XLWS = XLWB.Worksheets(1)
            ' LastRow is the last used row that Excel reports for the sheet.
            LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row

            Started = False

            SheetStarted = False    ' Indicates if the headings have been read yet

            SheetNbr = SheetNbr + 1
            SheetName = XLWB.Worksheets(1).Name
            ExcelCustListText = ""
            ExcelItemListText = ""
            For RowNbr = 1 To LastRow

                RowFields = 0
                GotNote = False
                sTxt = ""
                sCrtType = ""
                ReDim ExcelField(ExcelCols)
                For ColNbr = 1 To ExcelCols
                    If ColNbr > ExcelCols Then Continue For
                    ' Each cell is right-trimmed, and an empty cell is stored as an empty string,
                    ' so later comparisons are exact string matches.
                    ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                    ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
                    If ExcelField(ColNbr) Is Nothing Then
                        ExcelField(ColNbr) = ""
                    End If
                Next ColNbr
                ' After the heading row, each row is classified. A quantity makes it DATA. A
                ' non-empty date cell without "/20", as a slash-separated year would contain,
                ' makes it a list heading. Otherwise, text in the customer cell with no blank row
                ' before it makes a NOTE, and an empty customer cell makes it BLANK.
                If SheetStarted Then
                    ' A quantity makes a data row; text in the date column that is not a date is a list heading

                    If ExcelField(QtyCol) <> "" Then
                        sCrtType = "DATA"
                    Else

                        If ExcelField(DateCol) <> "" And Not ExcelField(DateCol).Contains("/20") Then

                            ' List heading rows hold the main list text in the date cell and the
                            ' other list's text in the promised-date cell, matching the headings
                            ' the report writes in columns A and B. These texts are then given to
                            ' every following row until the next heading.
                            If ReportbyCustomer Then
                                ExcelCustListText = RTrim(ExcelField(DateCol))
                                ExcelItemListText = RTrim(ExcelField(PromisedDateCol))
                            Else
                                ExcelItemListText = RTrim(ExcelField(DateCol))
                                ExcelCustListText = RTrim(ExcelField(PromisedDateCol))
                            End If
                            BlankRow = 0
                            sCrtType = "HDG"

                        Else

                            sTxt = ExcelField(CustomerCol)
                            If BlankRow = 0 And sTxt <> "" Then
                                GotNote = True
                                sCrtType = "NOTE"
                            End If
                            ' BlankRow counts consecutive empty rows. A note is taken only when no
                            ' blank row precedes it, and the third consecutive blank row ends
                            ' reading of the sheet.
                            If ExcelField(CustomerCol) = "" Then
                                sCrtType = "BLANK"
                                GotNote = False
                                BlankRow = BlankRow + 1
                                If BlankRow = 2 Then
                                    GotNote = False
                                End If
                                If BlankRow > 2 Then
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                    If sCrtType = "DATA" Or sCrtType = "NOTE" Then

                        TotOldExcelSub = TotOldExcelSub + 1
                        ' All fifteen Old Excel arrays grow together by 200 entries, so they stay
                        ' the same length.
                        If TotOldExcelSub > MaxOldExcelSub Then
                            MaxOldExcelSub = MaxOldExcelSub + 200
                            ReDim Preserve OldExcelCustListText(MaxOldExcelSub)
                            ReDim Preserve OldExcelItemListText(MaxOldExcelSub)
                            ReDim Preserve OldExcelDate(MaxOldExcelSub)
                            ReDim Preserve OldExcelPromDate(MaxOldExcelSub)
                            ReDim Preserve OldExcelOrderNo(MaxOldExcelSub)
                            ReDim Preserve OldExcelCustomer(MaxOldExcelSub)
                            ReDim Preserve OldExcelItem(MaxOldExcelSub)
                            ReDim Preserve OldExcelQty(MaxOldExcelSub)
                            ReDim Preserve OldExcelReady(MaxOldExcelSub)
                            ReDim Preserve OldExcelText1(MaxOldExcelSub)
                            ReDim Preserve OldExcelText2(MaxOldExcelSub)
                            ReDim Preserve OldExcelValidated(MaxOldExcelSub)
                            ReDim Preserve OldExcelNote(MaxOldExcelSub)
                            ReDim Preserve OldExcelLineNbr(MaxOldExcelSub)
                            ReDim Preserve OldExcelLineType(MaxOldExcelSub)
                        End If
                        If sCrtType = "DATA" Then
                            OldExcelCustListText(TotOldExcelSub) = ExcelCustListText
                            OldExcelItemListText(TotOldExcelSub) = ExcelItemListText
                            OldExcelDate(TotOldExcelSub) = ExcelField(DateCol)
                            OldExcelPromDate(TotOldExcelSub) = ExcelField(PromisedDateCol)
                            OldExcelOrderNo(TotOldExcelSub) = ExcelField(OrderNbrCol)
                            OldExcelCustomer(TotOldExcelSub) = ExcelField(CustomerCol)
                            OldExcelItem(TotOldExcelSub) = ExcelField(ItemCol)
                            Try
                                ' A quantity that cannot convert to Decimal is stored as 0.
                                OldExcelQty(TotOldExcelSub) = ExcelField(QtyCol)
                            Catch ex As Exception
                                OldExcelQty(TotOldExcelSub) = 0
                            End Try
                            OldExcelReady(TotOldExcelSub) = ExcelField(ExcelReadyCol)
                            OldExcelText1(TotOldExcelSub) = ExcelField(ProgressCol1)
                            OldExcelText2(TotOldExcelSub) = ExcelField(ProgressCol2)
                            OldExcelNote(TotOldExcelSub) = ""
                            ' Each stored row gets the next running line number, which keeps
                            ' workbook order within equal sort keys.
                            ExcelLineNbr = ExcelLineNbr + 1
                            OldExcelLineNbr(TotOldExcelSub) = ExcelLineNbr
                            OldExcelLineType(TotOldExcelSub) = "DATA"
                            BlankRow = 0
                        Else
                            ' A NOTE row copies the list texts, dates, order number, customer and
                            ' item from the entry before it, so it matches and sorts with that
                            ' data row. Its text, taken from the customer cell, goes into
                            ' OldExcelNote.
                            OldExcelCustListText(TotOldExcelSub) = OldExcelCustListText(TotOldExcelSub - 1)
                            OldExcelItemListText(TotOldExcelSub) = OldExcelItemListText(TotOldExcelSub - 1)
                            OldExcelDate(TotOldExcelSub) = OldExcelDate(TotOldExcelSub - 1)
                            OldExcelPromDate(TotOldExcelSub) = OldExcelPromDate(TotOldExcelSub - 1)
                            OldExcelOrderNo(TotOldExcelSub) = OldExcelOrderNo(TotOldExcelSub - 1)
                            OldExcelCustomer(TotOldExcelSub) = OldExcelCustomer(TotOldExcelSub - 1)
                            OldExcelItem(TotOldExcelSub) = OldExcelItem(TotOldExcelSub - 1)
                            OldExcelReady(TotOldExcelSub) = ""
                            OldExcelNote(TotOldExcelSub) = sTxt
                            ExcelLineNbr = ExcelLineNbr + 1
                            OldExcelLineNbr(TotOldExcelSub) = ExcelLineNbr
                            OldExcelLineType(TotOldExcelSub) = "NOTE"
                        End If
                        sLastType = sCrtType

                    End If

                Else
                    ' Until the headings are found, only read headings

                    ReadyCol = 0
                    ' Heading detection. A cell equal to DATE, or containing PROMISED, ORDER,
                    ' CUSTOMER, ITEM or QUANTITY, sets that column, and a later match overwrites
                    ' an earlier one. Ready and the two progress columns are the three columns
                    ' right after Quantity. For example, Quantity in column 7 gives Ready 8 and
                    ' progress 9 and 10.
                    For N = 1 To ExcelCols
                        If UCase(ExcelField(N)) = "DATE" Then
                            DateCol = N
                        End If
                        If UCase(ExcelField(N)).Contains("PROMISED") Then
                            PromisedDateCol = N
                        End If
                        If UCase(ExcelField(N)).Contains("ORDER") Then
                            OrderNbrCol = N
                        End If
                        If UCase(ExcelField(N)).Contains("CUSTOMER") Then
                            CustomerCol = N
                        End If
                        If UCase(ExcelField(N)).Contains("ITEM") Then
                            ItemCol = N
                        End If
                        If UCase(ExcelField(N)).Contains("QUANTITY") Then
                            QtyCol = N
                            ExcelReadyCol = N + 1
                            ProgressCol1 = N + 2
                            ProgressCol2 = N + 3
                        End If
                    Next N
                    ' The heading row counts as found once Quantity is located. Non-empty cells in
                    ' the two progress positions become the progress headings.
                    If QtyCol > 0 And ExcelReadyCol > 0 Then
                        If ExcelField(ProgressCol1) <> "" Then
                            ExcelProgressHdg1 = ExcelField(ProgressCol1)
                        End If
                        If ExcelField(ProgressCol2) <> "" Then
                            ExcelProgressHdg2 = ExcelField(ProgressCol2)
                        End If
                        SheetStarted = True
                    End If
                End If

            Next RowNbr
            RecCount = RecCount + 1
            With Progress
                .PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
            End With
            If SheetNbr >= LastSheetNbr Then
                Exit Do
            End If
        Loop


        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        sTxt = ""
        ' ExcelReadyCol is set only when Quantity is found, so it decides whether the file had a
        ' usable heading row.
        If ExcelReadyCol > 0 Then
            ExitOkay = True
        Else
            sTxt = "Invalid format For Progress file." & vbCrLf
            sTxt = sTxt & vbCrLf & "Column headings required "
            sTxt = sTxt & vbCrLf & "'Date'..'Customer'.. 'Item'..'Quantity'..'Ready' "
            sTxt = sTxt & " " & vbCrLf
            sX = "External file for Item Progress"
            ExitOkay = False
        End If

        If sTxt <> "" Then
            iMsgR = MsgBox(sTxt, vbOKOnly, sX)
        End If

        ReadingDBase.Close()

        ' The worksheet, workbook and application COM objects are released and the application
        ' quit, so the Excel instance started above is shut down.
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

    End Sub


End Module
