' Builds a sale back-orders report as an Excel worksheet. The public routine clears the shared
' report state in AllCommonStuff, gets a date range, loads customers, suppliers and items when
' they are not yet loaded, shows the filter dialog and reads the order lines into the DataTransfer
' Invce arrays. It then builds a fixed-width sort key for each line that ends with the line's
' subscript, sorts the keys, gives each column a letter with the sort field first, and writes one
' row per line. PrintTotalLine is called whenever the group key changes, and DoNewPage whenever a
' heading or page check is due. All three routines work through shared AllCommonStuff fields such
' as XLRow, TotV, TotLines, NeedHdg and NewPage, and the two helpers rely on the column letters
' the main routine has already set.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module ReportSALEBKO
    ''' <summary>
    ''' Per-item arrays, re-dimensioned to the item count on each run once the items have been
    ''' loaded.
    ''' </summary>
    Private ItemSaleOrders() As Integer
    Private ItemPurchaseOrders() As Integer
    Private ItemAvailability() As Integer
    ''' <summary>
    ''' Set once a sort field's column letter has been given out first, so the fixed-order pass
    ''' further down does not give that field a second letter. They are held as Short, so True is
    ''' stored as -1; Not turns -1 into 0 and 0 into -1.
    ''' </summary>
    Private CustDone As Short
    Private DateDone As Short
    Private PrmDateDone As Short
    Private ItemCodeDone As Short
    Private SupplDone As Short
    Private InvceMatched() As Short
    Private CustAmount As Decimal
    ''' <summary>
    ''' Rows written in the current group. A value of 0 marks the next row as the first of a group,
    ''' which is when the group's own columns are written and, for item grouping, the stock figures
    ''' as well.
    ''' </summary>
    Private HeaderLines As Short
    Private HdrQtyTotal As Decimal
    Private ShowStatus As Short
    Private sCrtTotal As String
    Private sCrtInvItem As String
    Private sCrtInvItemName As String
    Private sCrtInvQty As String
    Private sCrtInvAmt As String
    Private sCrtItem As String
    Private sCrtOrderQty As String
    Private sCrtPurchQty As String
    Private sCrtLineNbr As String
    Private sCrtSide As String
    Private sCrtType As String
    Private sTotAmt As String
    Private sTotBal As String
    ''' <summary>
    ''' Orientation letter handed to ExcelStuff.OpenExcelFile.
    ''' </summary>
    Private sXLOrientation As String
    ''' <summary>
    ''' Runs the whole report in one pass: reset, prompts, loads, order read, sort, column layout
    ''' and row writing. Each prompt or load step leaves early when AllCommonStuff.ExitOkay is False
    ''' or Escape was pressed, and nothing is written to Excel until an output file name has been
    ''' chosen.
    ''' </summary>
    Public Sub SaleBKOReportModule(ByRef RptNo As String)
        'SALE BACK ORDERS REPORT CODE

        'this code is specific to a sale back orders report, but will be generalised for similar reports


        HdrQtyTotal = 0

        ' Report state lives in AllCommonStuff and carries over from one report to the next, so
        ' every counter, flag and last-seen group key is cleared here. The empty last-seen keys
        ' stop the first row from closing a group that never began, and NeedHdg True makes the
        ' first row write the heading.
        AllCommonStuff.GTAmount = 0
        AllCommonStuff.NeedHdg = True
        AllCommonStuff.NewPage = False
        AllCommonStuff.NbrItems = 0
        AllCommonStuff.NbrWdth = 11
        AllCommonStuff.PageNbr = 0
        AllCommonStuff.PrtCancelled = False
        AllCommonStuff.ShowPrtDialog = True
        AllCommonStuff.SomethingPrinted = False
        AllCommonStuff.TotInvceSub = 0
        AllCommonStuff.TotLines = 0
        AllCommonStuff.GTAmount = 0
        AllCommonStuff.GTBalance = 0
        AllCommonStuff.sLastItem = ""
        ' Cleared so the column positions are worked out afresh for this run's sort choice.
        CustDone = 0
        DateDone = 0
        PrmDateDone = 0
        ItemCodeDone = 0
        SupplDone = 0
        AllCommonStuff.sLastCardName = ""
        AllCommonStuff.sLastDate = ""
        AllCommonStuff.sLastPrmDate = ""
        AllCommonStuff.sLastInvNo = ""
        AllCommonStuff.sLastItemCode = ""
        AllCommonStuff.sLastSupplName = ""

        'initialise the variables which govern what to print
        If Not AllCommonStuff.DatefromKeys Then
            ' DatefromKeys picks the dialog: DateRangeMth when it is False, DateRange when it is
            ' True. Both return the range and the financial-year bounds through the same four
            ' properties, which are read before the form is disposed.
            DateRangeMth.ShowDialog()
            If AllCommonStuff.ExitOkay = False Then Exit Sub
            AllCommonStuff.sFromDate = DateRangeMth.FromDateX
            AllCommonStuff.sToDate = DateRangeMth.ToDateX
            AllCommonStuff.sStartFY = DateRangeMth.StartFinancialYear
            AllCommonStuff.sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If AllCommonStuff.ExitOkay = False Then Exit Sub
            AllCommonStuff.sFromDate = DateRange.FromDateX
            AllCommonStuff.sToDate = DateRange.ToDateX
            AllCommonStuff.sStartFY = DateRange.StartFinancialYear
            AllCommonStuff.sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' Escape is checked separately from ExitOkay, after whichever dialog ran.
        If AllCommonStuff.EscapeKeyPressed = True Then Exit Sub

        ' Must follow the dialog, because it is given the from, to and financial-year values that
        ' were just stored. GetFlippedDates below is given the same values, so it must follow the
        ' dialog as well.
        AllCommonStuff.SetDatesForODBC(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sODBCStartDate, AllCommonStuff.sODBCFromDate, AllCommonStuff.sODBCToDate, AllCommonStuff.sFromYMD, AllCommonStuff.sToYMD, AllCommonStuff.sStartFY, AllCommonStuff.sEndFY, AllCommonStuff.sStartYMD, AllCommonStuff.sEndYMD, AllCommonStuff.ReportDate)

        AllCommonStuff.GetFlippedDates(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sFlippedFromDate,
                                       AllCommonStuff.sFlippedToDate, AllCommonStuff.sFlippedStartFinYear, AllCommonStuff.sFlippedEndFinYear)

        ' Customers are read only once per session, guarded by this flag. The loop repeats the
        ' read for as long as it ends with TimeOutError set, with no retry limit, and leaves the
        ' whole report on Escape or cancel.
        If AllCommonStuff.CustomersHaveBeenReadByID = False Then

            Do
                ODBCRoutines.ReadCustomersByID(AllCommonStuff.MaxCustSub, AllCommonStuff.TotCustSub, AllCommonStuff.List1ID, AllCommonStuff.List2ID, AllCommonStuff.List3ID)
                If AllCommonStuff.EscapeKeyPressed Or AllCommonStuff.ExitOkay = False Then Exit Sub
                If Not AllCommonStuff.TimeOutError Then Exit Do
            Loop
        End If

        ' Suppliers are also read only once, but without the timeout retry. ArySupplUID is later
        ' searched with BinarySearch, which relies on it being in ascending order.
        If AllCommonStuff.SuppliersHaveBeenReadByID = False Then
            ODBCRoutines.ReadSuppliersByID(DataTransfer.ArySupplUID, DataTransfer.ArySupplName, AllCommonStuff.TotSupplSub, AllCommonStuff.MaxSupplSub)
            If AllCommonStuff.EscapeKeyPressed Or AllCommonStuff.ExitOkay = False Then Exit Sub
        End If
        'Special for Sale Back Orders. If called from a linked module, then old filters are still present. 
        AllCommonStuff.InventoryOnly = False
        Dim InvceSorted() As Short
        ' Items follow the same read-once, retry-on-timeout pattern as customers. TotItemSub must
        ' be known before the per-item arrays below are sized.
        If AllCommonStuff.FullItemsHaveBeenRead = False Then
            Do
                ODBCRoutines.ReadItemsByID(AllCommonStuff.MaxItemSub, AllCommonStuff.TotItemSub)

                If AllCommonStuff.EscapeKeyPressed Or AllCommonStuff.ExitOkay = False Then Exit Sub
                If Not AllCommonStuff.TimeOutError Then Exit Do
            Loop
        End If

        ' ReDim sets an upper bound of TotItemSub, so subscripts 1 to TotItemSub are all valid and
        ' element 0 also exists.
        ReDim ItemSaleOrders(AllCommonStuff.TotItemSub)
        ReDim ItemPurchaseOrders(AllCommonStuff.TotItemSub)
        ReDim ItemAvailability(AllCommonStuff.TotItemSub)
        ' Cancelling the filter dialog leaves before any order lines are read. The Sortby flags
        ' tested below are read only after this point.
        FilterSALEBacKOrder.ShowDialog()
        If AllCommonStuff.ExitOkay = False Then Exit Sub

        'Sale Back Orders
        ODBCRoutines.CanCombineJobs = False
        ' The order read is set up only through these shared settings: the ORD table, type I,
        ' zero-quantity lines included and selection by date. TotInvceSub is zeroed first, so a
        ' zero after the read means no line matched. Each line read is then addressed by its
        ' subscript in the DataTransfer Invce arrays.
        AllCommonStuff.SalesBySource = False
        AllCommonStuff.TotInvceSub = 0
        AllCommonStuff.MaxInvceSub = 0
        AllCommonStuff.sInvoiceType = ("I")
        AllCommonStuff.TargetTable = "ORD"
        AllCommonStuff.DontNeedSP = True
        AllCommonStuff.IncludeNoSP = True
        AllCommonStuff.SalesByDate = True
        AllCommonStuff.SalesBySource = False
        AllCommonStuff.IncludeZeroLines = True
        ODBCRoutines.ReadAPI_Item_Sales_Entries()

        ' With no lines, the user is told and MainWrapup runs without any workbook being opened.
        If AllCommonStuff.TotInvceSub = 0 Then
            AllCommonStuff.sTxt = "No Sale Orders found for selected date range "
            AllCommonStuff.iMsgR = MsgBox((AllCommonStuff.sTxt), MsgBoxStyle.OkOnly, "No transactions found")
            AllCommonStuff.MainWrapup()
        Else

            ' One sort key is built per order line, so SortSub ends equal to TotInvceSub.
            ReDim InvceSorted(AllCommonStuff.TotInvceSub)
            ReDim AllCommonStuff.SortArray(AllCommonStuff.TotInvceSub)
            AllCommonStuff.SortSub = 0
            For AllCommonStuff.InvceSub = 1 To AllCommonStuff.TotInvceSub

                'Find the item details
                AllCommonStuff.CustSub = DataTransfer.InvceCustSub(AllCommonStuff.InvceSub)
                AllCommonStuff.sCrtCustName = DataTransfer.DT_CustName(AllCommonStuff.CustSub)
                AllCommonStuff.sCrtDate = DataTransfer.InvceDate(AllCommonStuff.InvceSub)
                AllCommonStuff.FlipDateNZ(AllCommonStuff.sCrtDate)
                AllCommonStuff.sCrtPrmDate = DataTransfer.InvcePrmDate(AllCommonStuff.InvceSub)
                ' A blank promised date takes the order date, so sorting by promised date still
                ' places the line among the dated ones.
                If AllCommonStuff.sCrtPrmDate = "" Then AllCommonStuff.sCrtPrmDate = AllCommonStuff.sCrtDate Else AllCommonStuff.FlipDateNZ(AllCommonStuff.sCrtPrmDate)
                AllCommonStuff.sCrtRef = DataTransfer.InvceInvNo(AllCommonStuff.InvceSub)
                AllCommonStuff.ItemSub = DataTransfer.InvceItemSub(AllCommonStuff.InvceSub)
                AllCommonStuff.sCrtItemCode = DataTransfer.InvItemCode(AllCommonStuff.ItemSub)
                ' The supplier is found from the item's supplier UID: items read before the suppliers keep SupplierSub 0.
                DataTransfer.InvItemSupplierSub(AllCommonStuff.ItemSub) = AllCommonStuff.BinarySearch(DataTransfer.ArySupplUID, DataTransfer.InvItemSupplierUID(AllCommonStuff.ItemSub), AllCommonStuff.TotSupplSub)
                ' The subscript stored on the item above is read back later by the printing loop,
                ' so no second search is needed there; ArySupplName is indexed with it directly.
                AllCommonStuff.SupplSub = DataTransfer.InvItemSupplierSub(AllCommonStuff.ItemSub)
                AllCommonStuff.sCrtSupplName = DataTransfer.ArySupplName(AllCommonStuff.SupplSub)
                ' Each key is 36 characters long. The sort fields fill positions 1 to 31, and the
                ' line's subscript sits in positions 32 to 36 so it can be read back after
                ' sorting.
                AllCommonStuff.sXSub = LTrim(Str(AllCommonStuff.InvceSub))
                AllCommonStuff.SortLen = 36
                AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1
                AllCommonStuff.SortArray(AllCommonStuff.SortSub) = Space(AllCommonStuff.SortLen)
                ' Names and codes take 25 characters and the date takes 6; the Mid statement cuts
                ' any longer value to that width. Customer, item code and supplier keys put the
                ' name first and the date at position 26, while date and promised-date keys put
                ' the date first and the name at position 7. If more than one flag is set, the
                ' later block overwrites the earlier one; with none set, only the subscript is
                ' filled in.
                If AllCommonStuff.SortbyCustomer = True Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 25) = Left(AllCommonStuff.sCrtCustName, 25)
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 26, 6) = AllCommonStuff.sCrtDate
                End If
                If AllCommonStuff.SortbyDate = True Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 6) = AllCommonStuff.sCrtDate
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 7, 25) = Left(AllCommonStuff.sCrtCustName, 25)
                End If
                If AllCommonStuff.SortbyPrmDate = True Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 6) = AllCommonStuff.sCrtPrmDate
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 7, 25) = Left(AllCommonStuff.sCrtCustName, 25)
                End If
                If AllCommonStuff.SortbyItemCode = True Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 25) = AllCommonStuff.sCrtItemCode
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 26, 6) = AllCommonStuff.sCrtDate
                End If

                If AllCommonStuff.SortBySupplier = True Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 25) = AllCommonStuff.sCrtSupplName
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 26, 6) = AllCommonStuff.sCrtDate
                End If
                ' The subscript is left-justified. For subscript 7 the key ends in "7    ", and
                ' Right(...,5) followed by Val gives back 7 because Val skips the trailing blanks.
                ' Five characters allow subscripts up to 99999.
                Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 32, 5) = AllCommonStuff.sXSub

                InvceSorted(AllCommonStuff.InvceSub) = True 'Set the array to show this one has been sorted
            Next

            AllCommonStuff.TotSortSub = AllCommonStuff.SortSub

            If AllCommonStuff.TotSortSub = 0 Then
                AllCommonStuff.N = MsgBox(("No entries found matching the selection details"), MsgBoxStyle.OkCancel, "No Sales")
            Else

                ' Sorts keys 1 to TotSortSub in the order named by sSortOrder. The subscript at
                ' the end of each key carries its order line along with it.
                Call AllCommonStuff.QSort(AllCommonStuff.SortArray, 1, AllCommonStuff.TotSortSub, AllCommonStuff.sSortOrder)
                ' Column letters are taken by position from this string, one per column. The
                ' report has twelve columns, and each field gets exactly one letter, either first
                ' as the sort field or in the fixed order below, so all twelve letters are used.
                AllCommonStuff.sX = "ABCDEFGHIJKL" 'just enough letters

                'assign headings to the requested columns
                AllCommonStuff.NextCol = 1

                ' The sort field's columns come first, and item code brings its description column
                ' with it.
                If AllCommonStuff.SortbyCustomer = True Then
                    AllCommonStuff.CustNameCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    CustDone = True
                End If

                If AllCommonStuff.SortbyDate = True Then
                    AllCommonStuff.DateCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    DateDone = True
                End If

                'PromiseDate
                If AllCommonStuff.SortbyPrmDate = True Then
                    AllCommonStuff.PrmDateCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    PrmDateDone = True
                End If


                If AllCommonStuff.SortbyItemCode = True Then
                    AllCommonStuff.ItemCodeCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    ItemCodeDone = True
                    AllCommonStuff.ItemDescrCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                End If

                If AllCommonStuff.SortBySupplier = True Then
                    AllCommonStuff.SupplCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    SupplDone = True
                End If
                If Not CustDone Then
                    AllCommonStuff.CustNameCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                End If
                If Not DateDone Then
                    AllCommonStuff.DateCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                End If
                AllCommonStuff.RefCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                If Not PrmDateDone Then
                    AllCommonStuff.PrmDateCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                End If
                If Not ItemCodeDone Then
                    AllCommonStuff.ItemCodeCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    AllCommonStuff.ItemDescrCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                End If


                AllCommonStuff.SalesCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                AllCommonStuff.OnHandCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                AllCommonStuff.OrderCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                AllCommonStuff.PurchasesCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                AllCommonStuff.AvailableCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                ' sRightCol is the last column, used for heading bold, alignment and column
                ' widths. It becomes the supplier column only when supplier was not placed first.
                AllCommonStuff.sRightCol = AllCommonStuff.AvailableCol
                If Not SupplDone Then
                    AllCommonStuff.SupplCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
                    AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
                    AllCommonStuff.sRightCol = AllCommonStuff.SupplCol

                End If

                ' A positive PTLines overrides the font-based page lengths. Otherwise fonts 9 to
                ' 12 each set a portrait and a landscape line count, three lines fewer per point;
                ' any other font leaves both counts unchanged.
                If AllCommonStuff.PTLines > 0 Then
                    AllCommonStuff.PtrtLines = AllCommonStuff.PTLines
                    AllCommonStuff.LscpLines = AllCommonStuff.LSLines
                Else

                    If AllCommonStuff.BodyFont = 9 Then
                        AllCommonStuff.PtrtLines = 66
                        AllCommonStuff.LscpLines = 48
                    End If
                    If AllCommonStuff.BodyFont = 10 Then
                        AllCommonStuff.PtrtLines = 63
                        AllCommonStuff.LscpLines = 45
                    End If
                    If AllCommonStuff.BodyFont = 11 Then
                        AllCommonStuff.PtrtLines = 60
                        AllCommonStuff.LscpLines = 42
                    End If
                    If AllCommonStuff.BodyFont = 12 Then
                        AllCommonStuff.PtrtLines = 57
                        AllCommonStuff.LscpLines = 39
                    End If
                End If
                ' RptLines drives the page check in the row loop and takes the portrait count.
                AllCommonStuff.RptLines = AllCommonStuff.PtrtLines

                AllCommonStuff.PrnOrient = 1 '.ePortrait
                sXLOrientation = "L"
                AllCommonStuff.OutputFileType = "EXCEL"
                ' Declining the output file name leaves here, before any workbook is opened.
                Call AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
                If AllCommonStuff.ExitOkay = True Then
                    AllCommonStuff.PrintToPrinter = 0
                    AllCommonStuff.PrintToFile = True
                    AllCommonStuff.ExcelFile = True
                    AllCommonStuff.ExcelOutputFile = True
                Else
                    Exit Sub
                End If

                ' Every cell written after this goes to AllCommonStuff.XLWS, starting at row 1.
                ExcelStuff.OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, sXLOrientation)

                AllCommonStuff.XLRow = 1
                AllCommonStuff.ExcelFile = True
                AllCommonStuff.ShowPrtDialog = False

                ' TotV holds the quantity total of the group in progress; PrintTotalLine prints it
                ' and clears it.
                AllCommonStuff.TotV = 0

                For AllCommonStuff.SortSub = 1 To AllCommonStuff.TotSortSub

                    ' The progress bar is set up on the first row. Its value is advanced at
                    ' NextSale for every row, skipped ones included, so it ends at TotSortSub.
                    If AllCommonStuff.SortSub = 1 And AllCommonStuff.PrintToFile Then
                        With Progress
                            .PBar.Minimum = 0
                            .PBar.Maximum = AllCommonStuff.TotSortSub
                            .Text = "Writing To Excel ..."
                            .Show()

                            AllCommonStuff.ProgressShowing = True
                        End With
                    End If

                    ' Recovers the order line's subscript from the last five characters of the
                    ' sorted key.
                    AllCommonStuff.InvceSub = Val(Right(AllCommonStuff.SortArray((AllCommonStuff.SortSub)), 5))
                    AllCommonStuff.sInvoiceType = DataTransfer.InvceType(AllCommonStuff.InvceSub)
                    AllCommonStuff.sCrtInvDate = DataTransfer.InvceDate(AllCommonStuff.InvceSub)

                    ' The order date is reformatted only when Windows uses day-month-year, and the
                    ' date-grouping test below compares this value.
                    If AllCommonStuff.WinDateFormat = "DMY" Then
                        AllCommonStuff.FixdateNZ(AllCommonStuff.sCrtInvDate, AllCommonStuff.BadDate)
                    End If


                    ' Unlike the key loop, no fallback to the order date is applied here, so a
                    ' blank promised date is written as a blank.
                    AllCommonStuff.sCrtPrmDate = DataTransfer.InvcePrmDate(AllCommonStuff.InvceSub)
                    AllCommonStuff.sCrtOrderNo = DataTransfer.InvceInvNo(AllCommonStuff.InvceSub)

                    AllCommonStuff.CustSub = DataTransfer.InvceCustSub(AllCommonStuff.InvceSub)
                    AllCommonStuff.sCrtCustName = DataTransfer.DT_CustName(AllCommonStuff.CustSub)

                    AllCommonStuff.ItemSub = DataTransfer.InvceItemSub(AllCommonStuff.InvceSub)
                    If AllCommonStuff.ItemSub > 0 Then
                        sCrtInvItemName = DataTransfer.InvItemName(AllCommonStuff.ItemSub)
                    Else
                        sCrtInvItemName = ""
                    End If

                    ' The printed item code and description come from the order line itself, and
                    ' the description replaces the item name fetched just above.
                    AllCommonStuff.sCrtItemCode = DataTransfer.InvceItemCode(AllCommonStuff.InvceSub)
                    sCrtInvItemName = DataTransfer.InvceDescr(AllCommonStuff.InvceSub)

                    AllCommonStuff.FmtStr = DataTransfer.InvceExclSales(AllCommonStuff.InvceSub)
                    Call AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
                    sCrtInvAmt = AllCommonStuff.FmtStr

                    ' Quantity is formatted for a width of 6, and a DecimalsForQty of 0 is passed
                    ' to PrepareFigs as -1 rather than 0.
                    AllCommonStuff.FmtStr = DataTransfer.InvceQty(AllCommonStuff.InvceSub)
                    AllCommonStuff.FmtLen = 6
                    If AllCommonStuff.DecimalsForQty = 0 Then
                        AllCommonStuff.FmtDecimals = -1
                    Else
                        AllCommonStuff.FmtDecimals = AllCommonStuff.DecimalsForQty
                    End If

                    Call AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, AllCommonStuff.FmtDecimals, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
                    sCrtInvQty = AllCommonStuff.FmtStr

                    ' Zero-quantity lines are read in, and their quantity cell is left empty
                    ' rather than showing 0.
                    If DataTransfer.InvceQty(AllCommonStuff.InvceSub) = 0 Then sCrtInvQty = ""
                    ' Stock figures belong to the item and are reached through the order line's
                    ' item subscript; they go into string variables unchanged. The available
                    ' figure is held in a field of ReportINVBM, so that module's value changes
                    ' too.
                    AllCommonStuff.sCrtQtyOH = DataTransfer.InvItemQtyOH(AllCommonStuff.ItemSub)
                    sCrtOrderQty = DataTransfer.InvItemQtyCommitted(AllCommonStuff.ItemSub)
                    sCrtPurchQty = DataTransfer.InvItemQtyOnOrder(AllCommonStuff.ItemSub)
                    ReportINVBM.sCrtAvailable = DataTransfer.InvItemQtyAvailable(AllCommonStuff.ItemSub)
                    ' Reuses the supplier subscript that was stored on the item while the keys
                    ' were built.
                    AllCommonStuff.SupplSub = DataTransfer.InvItemSupplierSub(AllCommonStuff.ItemSub)
                    AllCommonStuff.sCrtSupplName = DataTransfer.ArySupplName(AllCommonStuff.SupplSub)

                    'Print the lines which have been read

                    'ensure one invoice type does not fall across a page
                    If AllCommonStuff.TotLines >= AllCommonStuff.RptLines - 2 Then
                        AllCommonStuff.NewPage = True
                        AllCommonStuff.NeedHdg = False
                    End If

                    ' On the first row NeedHdg is still True from the reset, so the heading and
                    ' column titles are written before any data.
                    If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then DoNewPage()

                    ' A cancel from the heading step skips the row but still advances the progress
                    ' bar.
                    If AllCommonStuff.PrtCancelled Then
                        GoTo NextSale
                    End If

                    ' In Demo run mode, past 30 lines and without Clearwater, a second check runs
                    ' at the full page length instead of two lines short.
                    If AllCommonStuff.SKRunMode = "Demo" And AllCommonStuff.TotLines > 30 And Not AllCommonStuff.Clearwater Then
                        If AllCommonStuff.TotLines >= AllCommonStuff.RptLines Then
                            AllCommonStuff.NewPage = True
                            AllCommonStuff.NeedHdg = False
                        End If

                        If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then DoNewPage()

                        If AllCommonStuff.PrtCancelled Then GoTo NextSale

                    End If

                    ' A group ends when its key differs from the previous row's. The previous
                    ' group's total goes under it, followed by a blank row, and HeaderLines is
                    ' reset so this row writes the new group's columns. The non-empty test stops a
                    ' total from being written before the first group.
                    If AllCommonStuff.SortbyCustomer = True Then
                        If AllCommonStuff.sCrtCustName <> AllCommonStuff.sLastCardName Then
                            If AllCommonStuff.sLastCardName <> "" Then
                                PrintTotalLine()
                                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                            End If
                            HeaderLines = 0
                            AllCommonStuff.TotV = 0
                        End If
                    End If
                    ' Date, promised-date, item and supplier grouping follow the same pattern.
                    ' TotV needs no clearing in these branches because PrintTotalLine already sets
                    ' it to 0.
                    If AllCommonStuff.SortbyDate = True Then
                        If AllCommonStuff.sCrtInvDate <> AllCommonStuff.sLastDate Then
                            If AllCommonStuff.sLastDate <> "" Then
                                PrintTotalLine()
                                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                            End If
                            HeaderLines = 0
                        End If
                    End If

                    If AllCommonStuff.SortbyPrmDate = True Then
                        If AllCommonStuff.sCrtPrmDate <> AllCommonStuff.sLastPrmDate Then
                            If AllCommonStuff.sLastPrmDate <> "" Then
                                PrintTotalLine()
                                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                            End If
                            HeaderLines = 0
                        End If
                    End If


                    If AllCommonStuff.SortbyItemCode = True Then
                        If AllCommonStuff.sCrtItemCode <> AllCommonStuff.sLastItemCode Then
                            If AllCommonStuff.sLastItemCode <> "" Then
                                PrintTotalLine()
                                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                            End If
                            HeaderLines = 0
                        End If
                    End If

                    If AllCommonStuff.SortBySupplier = True Then 'SUPPLIER
                        If AllCommonStuff.sCrtSupplName <> AllCommonStuff.sLastSupplName Then
                            If AllCommonStuff.sLastSupplName <> "" Then
                                PrintTotalLine()
                                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                            End If
                            HeaderLines = 0
                        End If
                    End If

                    ' Formats this row: the quantity-to-available columns are centred (the range
                    ' also takes in the next row), and the date-to-order-number columns are set to
                    ' text. DateCol lies left of RefCol in every layout, so that range covers
                    ' both.
                    AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow + 1, AllCommonStuff.AvailableCol)).HorizontalAlignment = Excel.Constants.xlCenter
                    AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol)).NumberFormat = "@"

                    ' Group columns are written only on a group's first row, so each group value
                    ' appears once. The leading apostrophe makes Excel store the value as text.
                    If HeaderLines = 0 Then
                        If AllCommonStuff.SortbyCustomer = True Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.CustNameCol).Value = AllCommonStuff.sCrtCustName
                        If AllCommonStuff.SortbyDate = True Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "'" & AllCommonStuff.sCrtInvDate
                        If AllCommonStuff.SortbyPrmDate = True Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PrmDateCol).Value = "'" & AllCommonStuff.sCrtPrmDate
                        If AllCommonStuff.SortbyItemCode = True Then
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemCodeCol).Value = "'" & AllCommonStuff.sCrtItemCode
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemDescrCol).Value = sCrtInvItemName
                        End If
                        If AllCommonStuff.SortBySupplier = True Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SupplCol).Value = AllCommonStuff.sCrtSupplName
                    End If

                    ' The remaining descriptive columns are written on every row.
                    If AllCommonStuff.SortbyCustomer = False Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.CustNameCol).Value = AllCommonStuff.sCrtCustName
                    If AllCommonStuff.SortbyDate = False Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sCrtInvDate
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol).Value = AllCommonStuff.sCrtOrderNo
                    If AllCommonStuff.SortbyPrmDate = False Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PrmDateCol).Value = "'" & AllCommonStuff.sCrtPrmDate

                    If AllCommonStuff.SortbyItemCode = False Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemCodeCol).Value = "'" & AllCommonStuff.sCrtItemCode
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemDescrCol).Value = sCrtInvItemName
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = sCrtInvQty
                    ' The order quantity cell is shaded pink when the line asks for more than the
                    ' item has available.
                    If DataTransfer.InvceQty(AllCommonStuff.InvceSub) > DataTransfer.InvItemQtyAvailable(AllCommonStuff.ItemSub) Then
                        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol)).Interior.Color = RGB(255, 204, 204)
                    End If
                    ' When grouping by item, the per-item stock figures and supplier are written
                    ' only on the first row of each item group; otherwise they go on every row.
                    ' Available is shaded pink when it is below the item's minimum level.
                    If AllCommonStuff.SortbyItemCode = True Then
                        If HeaderLines = 0 Then
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OnHandCol).Value = AllCommonStuff.sCrtQtyOH
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OrderCol).Value = sCrtOrderQty
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PurchasesCol).Value = sCrtPurchQty
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol).Value = ReportINVBM.sCrtAvailable
                            If DataTransfer.InvItemQtyAvailable(AllCommonStuff.ItemSub) < DataTransfer.InvItemMinimumLevel(AllCommonStuff.ItemSub) Then AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol)).Interior.Color = RGB(255, 204, 204)
                            If AllCommonStuff.SortBySupplier = False Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SupplCol).Value = AllCommonStuff.sCrtSupplName
                        End If
                    Else
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OnHandCol).Value = AllCommonStuff.sCrtQtyOH
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OrderCol).Value = sCrtOrderQty
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PurchasesCol).Value = sCrtPurchQty
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol).Value = ReportINVBM.sCrtAvailable
                        If DataTransfer.InvItemQtyAvailable(AllCommonStuff.ItemSub) < DataTransfer.InvItemMinimumLevel(AllCommonStuff.ItemSub) Then AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol)).Interior.Color = RGB(255, 204, 204)
                        If AllCommonStuff.SortBySupplier = False Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SupplCol).Value = AllCommonStuff.sCrtSupplName
                    End If

                    ' Row bookkeeping. Every last-seen key is updated whatever the sort, so the
                    ' group tests above always compare against the row just written.
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    AllCommonStuff.TotLines = AllCommonStuff.TotLines + 1
                    AllCommonStuff.NbrItems = AllCommonStuff.NbrItems + 1
                    AllCommonStuff.SomethingPrinted = True
                    AllCommonStuff.TotV = AllCommonStuff.TotV + DataTransfer.InvceQty(AllCommonStuff.InvceSub)
                    HeaderLines = HeaderLines + 1
                    AllCommonStuff.sLastCardName = AllCommonStuff.sCrtCustName
                    AllCommonStuff.sLastDate = AllCommonStuff.sCrtInvDate
                    AllCommonStuff.sLastPrmDate = AllCommonStuff.sCrtPrmDate
                    AllCommonStuff.sLastInvNo = AllCommonStuff.sCrtOrderNo
                    AllCommonStuff.sLastItemCode = AllCommonStuff.sCrtItemCode
                    AllCommonStuff.sLastSupplName = AllCommonStuff.sCrtSupplName
' Skipped rows jump here. DoEvents lets the progress form repaint during the loop.
NextSale:
                    If AllCommonStuff.PrintToFile Then
                        Progress.PBar.Value = AllCommonStuff.SortSub
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next

                ' ProgressShowing is set only when the bar was shown, so the form is closed only
                ' in that case.
                If AllCommonStuff.ProgressShowing = True Then
                    Progress.Hide()
                    Progress.Close()
                    AllCommonStuff.ProgressShowing = False
                End If

                ' The last group has no later key change, so its total is written here. MainWrapup
                ' runs afterwards whether the total or the message was produced.
                If Not AllCommonStuff.PrtCancelled Then
                    If AllCommonStuff.SomethingPrinted Then
                        PrintTotalLine()
                    End If
                Else
                    AllCommonStuff.sTxt = "No output to print for Report "
                    AllCommonStuff.iMsgR = MsgBox((AllCommonStuff.sTxt), MsgBoxStyle.OkOnly, "No data for report")
                End If
                AllCommonStuff.MainWrapup()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes a group: it draws a bottom border under the sales cell of the group's last data row,
    ''' writes the total one row below, then clears TotV. With data in rows 5 to 7, XLRow is 8, so
    ''' the border goes under row 7, the total goes in row 8 and XLRow becomes 9. Mid-report, the
    ''' caller's extra increment then leaves row 9 blank, and the next group starts at row 10.
    ''' </summary>
    Private Sub PrintTotalLine()
        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = CStr(AllCommonStuff.TotV)
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
        AllCommonStuff.TotV = 0

    End Sub


    ''' <summary>
    ''' Called when NeedHdg or NewPage is set, and TotLines is reset first in every case. Once
    ''' something has been printed and no heading is needed, it only clears NewPage. The first call,
    ''' before any row, sets up the page layout and writes the heading. A later call with NeedHdg
    ''' True adds a horizontal page break when NewPageFlag is set, then rewrites the heading.
    ''' </summary>
    Private Sub DoNewPage()
        AllCommonStuff.TotLines = 0

        AllCommonStuff.HdgText = "Sales by Customer (Orders)"
        AllCommonStuff.MergeCols = "DF"
        If AllCommonStuff.SomethingPrinted Then
            If AllCommonStuff.NeedHdg = False Then
                AllCommonStuff.NewPage = 0
                Exit Sub
            Else
                If AllCommonStuff.NewPageFlag Then
                    AllCommonStuff.XLWS.HPageBreaks.Add(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "K"))
                    AllCommonStuff.NeedHdg = True
                    AllCommonStuff.PageNbr = 0
                End If
            End If
        Else

            AllCommonStuff.XLCol = 1
            'Calling ResetAllPageBreaks in 2010 & 2013 ensures that the linebreak is not just a page break
            AllCommonStuff.XLWS.ResetAllPageBreaks()

            ' A vertical break is placed before column K and the sheet is fitted to one page wide.
            ' FitToPagesTall False sets no height limit, and Zoom must be False for Excel to use
            ' the FitToPages settings.
            AllCommonStuff.XLWS.VPageBreaks.Add(Before:=AllCommonStuff.XLWS.Cells(1, "K"))
            AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
            AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
            AllCommonStuff.XLWS.PageSetup.Zoom = False

        End If
        ' ReportHeading is given XLRow, TotLines, NeedHdg, NewPage and PrtCancelled. The column
        ' titles below are written from whatever XLRow holds when it returns, and a cancel there
        ' stops them.
        AllCommonStuff.ReportHeading(AllCommonStuff.ShowPrtDialog, AllCommonStuff.NeedHdg,
                                    AllCommonStuff.NewPage, AllCommonStuff.HdgText, AllCommonStuff.HdgTabs, AllCommonStuff.MergeCols,
                                    AllCommonStuff.NoDateStamp, AllCommonStuff.TotLines, AllCommonStuff.XLRow, AllCommonStuff.PrnCopies, AllCommonStuff.PrtCancelled)


        If AllCommonStuff.PrtCancelled Then Exit Sub

        ' Column titles take two rows, a top word and a bottom word: for example, Order over Date,
        ' Promised over Date, Order over Quantity, Sale over Orders, Purchase over Orders and
        ' Quantity over Available. Both rows are bold and left-aligned from A to sRightCol, with
        ' the quantity-to-available columns centred.
        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Font.Bold = True
        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow + 1, AllCommonStuff.sRightCol)).HorizontalAlignment = Excel.Constants.xlLeft

        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow + 1, AllCommonStuff.AvailableCol)).HorizontalAlignment = Excel.Constants.xlCenter
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "Order"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PrmDateCol).Value = "Promised"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = "Order"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OrderCol).Value = "Sale"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PurchasesCol).Value = "Purchase"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol).Value = "Quantity"
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1

        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Font.Bold = True
        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow + 1, AllCommonStuff.sRightCol)).HorizontalAlignment = Excel.Constants.xlLeft

        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow + 1, AllCommonStuff.AvailableCol)).HorizontalAlignment = Excel.Constants.xlCenter

        ' Every column starts at width 11; customer and item description are then widened to 20
        ' and supplier to 15.
        AllCommonStuff.XLWS.Columns("A" & ":" & AllCommonStuff.sRightCol).ColumnWidth = 11
        AllCommonStuff.XLWS.Columns(AllCommonStuff.CustNameCol & ":" & AllCommonStuff.CustNameCol).ColumnWidth = 20
        AllCommonStuff.XLWS.Columns(AllCommonStuff.ItemDescrCol & ":" & AllCommonStuff.ItemDescrCol).ColumnWidth = 20
        AllCommonStuff.XLWS.Columns(AllCommonStuff.ItemDescrCol & ":" & AllCommonStuff.ItemDescrCol).ColumnWidth = 20
        AllCommonStuff.XLWS.Columns(AllCommonStuff.SupplCol & ":" & AllCommonStuff.SupplCol).ColumnWidth = 15


        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.CustNameCol).Value = "Customer"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "Date"

        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol).Value = "Order No."
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PrmDateCol).Value = "Date"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemCodeCol).Value = "Item No."
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.ItemDescrCol).Value = "Item Description"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = "Quantity"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OnHandCol).Value = "On Hand"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.OrderCol).Value = "Orders"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.PurchasesCol).Value = "Orders"
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.AvailableCol).Value = "Available"

        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SupplCol).Value = "Supplier"
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
        ' On the first data row, column A is unbolded and the date-to-order-number range is set to
        ' text, and a border is drawn under the bottom title row.
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.Bold = False
        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol)).NumberFormat = "@"

        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

    End Sub

End Module
