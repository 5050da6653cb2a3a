' Builds a monthly stock availability projection in an Excel sheet. Each item starts from its
' current on-hand quantity and value; open purchase orders are added and open sale orders
' subtracted, month by month, up to a chosen end month. INVAVMReport drives the run: it asks for
' the end date and filters, reads items once, and calls INVAVM_SaleItemOrders and
' INVAVM_PurchaseItemOrders to fill the per-month order arrays, which it then rolls into running
' balances. Selected items are ordered through fixed-width sort keys and written one row each,
' with DoNewPage writing the column headings and PrintSummary writing totals and a closing
' description. The procedures share module fields and outside globals, so ThisMM, TodayFlipped and
' the order arrays must be set before either order reader runs.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK.Services.Report
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports System.Collections.ObjectModel
Imports MYOB.AccountRight.SDK.Contracts.Version2.Business

Module ReportINVAVM

    Dim XSalesOrders As Decimal
    Dim XSellQty As Double
    Dim sXStartDate As String = ""
    Dim sCrtAvailable, sCrtGroup, sLastGroup, sTotHdg As String
    Dim sSumType As String
    Dim sXSelectGrp As String = ""
    Dim sXShowGrp As String = ""
    Dim sXSortGrp As String = ""
    Dim sXSupply As String = ""
    Dim sPchDate, sPrmDate, sPrmDateFlipped As String
    Dim sShowGroup As String
    Dim XQtyOH As Single
    ''' <summary>
    ''' Indexed by item subscript from 1 to TotItemSub, matching the Inv* item arrays filled by
    ''' ReadItemsByID.
    ''' </summary>
    Dim AryItemSub() As Short
    ''' <summary>
    ''' First index 0 is today's on-hand quantity and 1 to 12 are the projected month-end balances;
    ''' the second index is the item subscript.
    ''' </summary>
    Dim AryOnHandQty(,) As Integer
    ''' <summary>
    ''' Same layout as AryOnHandQty, but holding values built from on-hand value plus and minus
    ''' tax-exclusive order amounts.
    ''' </summary>
    Dim AryOnHandVal(,) As Decimal
    ''' <summary>
    ''' Per item, ArySales and AryPurchases total the ordered quantities across all twelve month
    ''' buckets.
    ''' </summary>
    Dim ArySales(), AryPurchases(), AverageValue() As Decimal
    Dim AryAvailable() As Decimal
    ''' <summary>
    ''' Per-month totals for columns 1 to 12. TotalSOHValue is reassigned to GroupSOHValue or
    ''' GrTotSOHValue, so it shares that array rather than holding its own values.
    ''' </summary>
    Dim TotSOHValue(), TotalSOHValue(), GroupSOHValue(), GrTotSOHValue() As Decimal
    ''' <summary>
    ''' Excel column letter for each report month, filled only when output goes to a file.
    ''' </summary>
    Dim MthCol(12) As String
    Dim ItemCodeCol As String
    Dim ItemNameCol As String
    Dim ShowListCol As String

    Public Sub INVAVMReport(ByRef RptNo As String)

        ' Resets module and global counters so a second run in the same session starts from empty
        ' totals and page state.
        MaxExchSub = 0
        ReDim AryExchAcCode(MaxExchSub)
        ReDim TotSOHValue(12)
        ReDim TotalSOHValue(12)
        ReDim GroupSOHValue(12)
        ReDim GrTotSOHValue(12)

        Dim COGS As Single = 0
        GroupNameLen = 25
        IncludeOrders = 0
        LongestItemCode = 0
        NbrWdth = 11
        NewPage = 0
        NeedHdg = True
        NoMore = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        ShowPrtDialog = True
        SomethingPrinted = 0
        TotLines = 0
        TotLocnSub = 0
        TotTBItems = 0


' Re-entry point: the date prompt returns here when the end date is not after today or spans more
' than twelve months.
GetDatesFlipped:

        ' DatefromKeys chooses between the month-range dialog and the plain date-range dialog;
        ' both paths leave the same five date globals set.
        If Not DatefromKeys Then
            DateRangeMth.OnlyToNeeded = True
            AnyTwelveMonths = True
            DateRangeLabelText = "Calculate stock levels to:"
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Return
            Else
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                DateRangeMth.Dispose()
            End If
        Else
            DateRangeLabelText = "Calculate stock levels to:"
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Return
            Else
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
                DateRange.Dispose()
            End If
        End If

        ' Stops without MainWrapup when Escape was pressed in the date dialog.
        If EscapeKeyPressed = True Then Exit Sub

        ' Today's date is kept both in dd/MM/yyyy form, which is parsed below, and in the flipped
        ' form used for string comparisons.
        sX = Date.Today.ToString("dd/MM/yyyy")
        sTodaysDate = sX
        FlipDateNZ(sX)
        TodayFlipped = sX

        sX = sToDate
        FlipDateNZ(sX)
        sFlippedToDate = sX

        ' The flipped dates are compared as text, so this relies on FlipDateNZ producing a form
        ' that sorts by date.
        If sFlippedToDate <= TodayFlipped Then
            N = MsgBox("Please select an End Date after Today", MsgBoxStyle.OkCancel, "Date Selection")
            GoTo GetDatesFlipped
        End If

        ' The day, month and year are sliced by position, which assumes the dd/MM/yyyy layout
        ' produced above.
        DD = Val(Mid$(sTodaysDate, 1, 2))
        MM = Val(Mid$(sTodaysDate, 4, 2))
        YY = Val(Mid$(sTodaysDate, 7, 4))
        ThisMM = MM
        If UsePromisedDate <> 0 Then
            ' Six months before today. DateSerial rolls a negative month back into the previous
            ' year, so today in March gives September of last year. Both branches use the same
            ' offset.
            sFromDate = DateSerial(YY, MM - 6, DD) ' Earliest Month Needed
        Else
            sFromDate = DateSerial(YY, MM - 6, DD) ' Earliest Month Needed
        End If
        MM = Val(Mid$(sToDate, 4, 2))
        ' Counts months from this month to the end month inclusive. For example, today in November
        ' (11) with an end date in March (3): 3 becomes 15, and 15 - 11 + 1 = 5 months.
        If MM < ThisMM Then MM += 12
        NbrMths = MM - ThisMM + 1
        ' A range outside 1 to 12 re-prompts for dates without showing a message.
        If NbrMths < 1 Or NbrMths > 12 Then GoTo GetDatesFlipped

        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' The heading shows today to the end date, not the six-month lookback used for fetching
        ' orders.
        ReportDate = sTodaysDate & " to " & sToDate

        FilterINVAVM.ShowDialog()
        If ExitOkay = False Then Exit Sub

        SelectedList = SelectedList
        SelectedListID = SelectedListID
        SortbyItem = True
        SortByGroup = False
        InventoryOnly = True

        ' Items are read only once per session. The read repeats while it ends in a timeout, and
        ' it stops on Escape or a cancelled dialog.
        If HaveReadInventoryItems = False Then
            Do
                ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If

        If TotItemSub = 0 Then
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ' Every per-item array is sized to TotItemSub here, so the two order readers below must
        ' run after this step.
        ReDim AryItemSub(TotItemSub)
        ReDim AryOnHandQty(12, TotItemSub)
        ReDim AryOnHandVal(12, TotItemSub)
        ReDim AryAvailable(TotItemSub)
        ReDim AverageValue(TotItemSub)
        ReDim ArySales(TotItemSub)
        ReDim AryPurchases(TotItemSub)
        ReDim AryOrderItemSub(TotItemSub)
        ReDim ArySaleOrderQty(12, TotItemSub)
        ReDim ArySaleOrderVal(12, TotItemSub)
        ReDim AryPurchOrderQty(12, TotItemSub)
        ReDim AryPurchOrderVal(12, TotItemSub)

        ' Fills ArySaleOrderQty/Val and AryPurchOrderQty/Val by month bucket; the roll-up below
        ' depends on both being complete.
        INVAVM_SaleItemOrders()
        INVAVM_PurchaseItemOrders()

        For ItemSub = 1 To TotItemSub
            ' CInt rounds any fractional on-hand quantity to a whole number, because the quantity
            ' array is Integer.
            AryOnHandQty(0, ItemSub) = CInt(InvItemQtyOH(ItemSub)) ' use the current onhand qty from items
            AryOnHandVal(0, ItemSub) = InvItemValOH(ItemSub) ' use the current onhand value from items
        Next

        For ItemSub = 1 To TotItemSub
            For I = 1 To 12
                ' Running balance: each month starts from the previous month's figure, then adds
                ' purchases and subtracts sales. For example, on hand 10, month 1 sales 4 gives 6,
                ' then a month 2 purchase of 5 gives 11.
                AryOnHandQty(I, ItemSub) += AryOnHandQty(I - 1, ItemSub)
                AryOnHandQty(I, ItemSub) = AryOnHandQty(I, ItemSub) + AryPurchOrderQty(I, ItemSub) - ArySaleOrderQty(I, ItemSub)
                AryOnHandVal(I, ItemSub) += AryOnHandVal(I - 1, ItemSub)
                AryOnHandVal(I, ItemSub) = AryOnHandVal(I, ItemSub) + AryPurchOrderVal(I, ItemSub) - ArySaleOrderVal(I, ItemSub)
                ArySales(ItemSub) += CDec(ArySaleOrderQty(I, ItemSub))
                AryPurchases(ItemSub) += CDec(AryPurchOrderQty(I, ItemSub))
            Next
            ' Availability is the month-12 balance, whatever NbrMths the user chose; it drives the
            ' Availability sort.
            AryAvailable(ItemSub) = CDec(AryOnHandQty(12, ItemSub))
        Next

        ReDim AryTBItemSelected(TotItemSub)
        ReDim TickBoxUID(TotItemSub)
        ' Rebuilds the tick-box list with only the items that pass the filters below, carrying
        ' each item subscript with its entry.
        FilterTickBoxes.LstGroup.Items.Clear()
        TickBoxEntries = 0
        For ItemSub = 1 To TotItemSub
            Okay = True
            ' Items not flagged as inventoried ("Y") are excluded.
            If InvItemInventory(ItemSub) <> "Y" Then Okay = False ' Posting Only
            If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
            If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
            If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
            ' When a custom list value was chosen, items in any other list value are excluded.
            If SelectedListID > 0 And Not XListID = SelectedListID Then Okay = False
            ' N counts months with on-hand stock or open orders; an item with none is dropped
            ' unless IncludeItemsZeroStock is set.
            N = 0
            For I = 1 To 12
                If AryOnHandQty(0, ItemSub) > 0 Then N += 1
                If ArySaleOrderQty(I, ItemSub) > 0 Then N += 1
                If AryPurchOrderQty(I, ItemSub) > 0 Then N += 1
            Next
            If N = 0 And IncludeItemsZeroStock = 0 Then Okay = False
            If Okay = True Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub) & "   " & InvItemName(ItemSub), ItemSub))
                TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                TickBoxEntries += 1
            End If
        Next ItemSub

        ' Returns without MainWrapup when nothing qualifies.
        If TickBoxEntries = 0 Then
            N = MsgBox("No Items found matching your selection", MsgBoxStyle.OkCancel, "No matching Items") : Exit Sub
        End If

        FilterTickBoxes.TotTBSub = TickBoxEntries
        ' Every entry starts ticked, so accepting the dialog unchanged selects all listed items.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        PartialSelection = False
        FilterTickBoxes.CurrentArray = "INVAVM"
        FilterTickBoxes.Text = "Items"
        FilterTickBoxes.LblHeading.Text = "Select your Items"
        FilterTickBoxes.CanPreSelect = True
        FilterTickBoxes.Showing = True
        ' The form's Load handler is called explicitly before ShowDialog, after its properties are
        ' set for this report.
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If

        If PrintToFile <> 0 Then
            ' Column A holds the item code and column B the name, so month columns start at C. For
            ' example, 5 months use C to G, and sRightCol becomes G.
            sX = "ABCDEFGHIJKLMNOPQRSTUV"
            ItemCodeCol = "A"
            ItemNameCol = "B"
            NextCol = 3
            For I = 1 To NbrMths
                MthCol(I) = Mid$(sX, NextCol, 1)
                NextCol += 1
            Next
            sRightCol = MthCol(NbrMths)
        End If

        ' With no stored line counts, a 9-point body gives 66 portrait or 48 landscape lines;
        ' RptLines uses the landscape figure.
        BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        ElseIf BodyFont = 9 Then
            PtrtLines = 66
            LscpLines = 48
        End If

        RptLines = LscpLines

        PrnOrient = 2
        FullItemCodeLen = 25
        GroupNameLen = 20
        ' Sort keys are 50 characters: a 25-character field, a 20-character field and a
        ' 5-character item subscript.
        SortLen = FullItemCodeLen + GroupNameLen + 5
        ReDim SortArray(TotItemSub)
        SortSub = 0

        For ItemSub = 1 To TotItemSub
            ' Items whose selection flag stayed zero after the tick-box step are left out.
            If AryTBItemSelected(ItemSub) = 0 Then Continue For
            sXItemCode = InvItemCode(ItemSub)
            sXItemName = InvItemName(ItemSub)
            ' The offset keeps availability as a six-digit whole-number string, so text order
            ' matches numeric order. For example, -5 becomes 899995 and 20 becomes 900020. This
            ' holds for values from -900000 up to 99999.
            TotV = AryAvailable(ItemSub) + 900000D
            sCrtAvailable = TotV

            ' The group name defaults to "Unallocated Group" and is replaced by the text of the
            ' matching item custom list entry.
            If SelectedList > 0 Or ShowList > 0 Or SortList > 0 Then
                sXGroup = "Unallocated Group"
                If SelectedList > 0 Then
                    If SelectedList = 1 Then XListID = InvItemList1ID(ItemSub)
                    If SelectedList = 2 Then XListID = InvItemList2ID(ItemSub)
                    If SelectedList = 3 Then XListID = InvItemList3ID(ItemSub)
                End If
                For I = 1 To TotListSub
                    If CustomListType(I) = "I" And CustomListID(I) = XListID Then sXGroup = CustomListText(I)
                Next
            End If

            If SelectedListID > 0 And Not XListID = SelectedListID Then Continue For

            sXSub = ItemSub
            SortSub += 1
            ' Each key starts as all spaces. Mid$ assignment writes at most the field width, so
            ' longer codes or names are cut and shorter ones stay space-padded.
            SortArray(SortSub) = Space(SortLen)

            If SortbyItem = True Then
                ' Item code sort: code, then group, then subscript. The subscript at the end keeps
                ' keys unique and lets the row find its item again.
                Mid$(SortArray(SortSub), 1, FullItemCodeLen) = sXItemCode
                Mid$(SortArray(SortSub), FullItemCodeLen + 1, GroupNameLen) = sXGroup
                Mid$(SortArray(SortSub), FullItemCodeLen + GroupNameLen + 1, 5) = sXSub
            End If
            If SortbyName = True Then
                Mid$(SortArray(SortSub), 1, FullItemCodeLen) = sXItemName
                Mid$(SortArray(SortSub), FullItemCodeLen + 1, GroupNameLen) = sXGroup
                Mid$(SortArray(SortSub), FullItemCodeLen + GroupNameLen + 1, 5) = sXSub
            End If

            If SortbyAvailable = True Then
                ' Availability sort puts the offset availability string first and the item code
                ' second as a tie-breaker.
                Mid$(SortArray(SortSub), 1, FullItemCodeLen) = sCrtAvailable
                Mid$(SortArray(SortSub), FullItemCodeLen + 1, GroupNameLen) = sXItemCode
                Mid$(SortArray(SortSub), FullItemCodeLen + GroupNameLen + 1, 5) = sXSub
            End If

            If SortByGroup = True Then
                ' Group sort puts the group first, so equal groups end up next to each other for
                ' the group-break logic below.
                Mid$(SortArray(SortSub), 1, GroupNameLen) = sXGroup
                Mid$(SortArray(SortSub), GroupNameLen + 1, FullItemCodeLen) = sXItemCode
                Mid$(SortArray(SortSub), GroupNameLen + FullItemCodeLen + 1, 5) = sXSub
            End If

        Next ItemSub

        TotSortSub = SortSub
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found") : Exit Sub
        End If

        ' QSort orders keys 1 to TotSortSub as whole strings, in the direction given by
        ' sSortOrder.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        If PrintToFile <> 0 Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay = True Then
                PrintToPrinter = 0
                PrintToFile = True
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            ' Six or fewer month columns fit a portrait page; more switch the workbook to
            ' landscape.
            If NbrMths <= 6 Then
                sX = "P"
            Else
                sX = "L"
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1
            ExcelFile = True
            ShowPrtDialog = False
        End If

        For SortSub = 1 To TotSortSub

            If PrintToFile And Not ProgressShowing Then
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = TotSortSub : Progress.Text = "Writing to Excel ..." : Progress.Show() : ProgressShowing = True
            End If

            ' The last five characters of the key hold the item subscript written when the key was
            ' built.
            ItemSub = Val(Right$(SortArray(SortSub), 5))
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)
            TotAvailableV = 0
            FmtStr = TotAvailableV
            If DecimalsForQty = 0 Then FmtDecimals = True Else FmtDecimals = DecimalsForQty
            FmtLen = 5
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtAvailable = FmtStr
            If TotAvailableV = 0 Then sCrtAvailable = "0"

            ' Once the page line budget is used, a new page is forced without a repeated heading
            ' request.
            If TotLines >= RptLines Then
                NewPage = -1 : NeedHdg = False
            End If
            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            If PrtCancelled <> 0 Then GoTo NextSortSub
            ' Demo runs that are not flagged by Lorlaro stop after 30 lines, writing
            ' sCeasePrinting and cancelling the rest.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
            Else
                If SortByGroup = True Then
                    ' A group change first writes totals for the previous group, then either
                    ' starts a new page or writes the group name as a row, then clears the group
                    ' totals.
                    If sCrtGroup <> sLastGroup Then
                        If sLastGroup <> "" Then
                            ' This shares the GroupSOHValue array rather than copying it, so the
                            ' reset below also clears TotalSOHValue.
                            TotalSOHValue = GroupSOHValue
                            sTotHdg = "Group Totals"
                            PrintSummary()
                        End If

                        If PrintToPrinter <> 0 Then
                        ElseIf PrintToFile <> 0 Then
                            If NewPageFlag <> 0 Then
                                If SomethingPrinted <> 0 Then
                                    NewPage = True : NeedHdg = True : PageNbr = 0
                                    XLRow += 1
                                End If
                                If NeedHdg Or NewPage Then
                                    DoNewPage()
                                End If
                            Else
                                XLWS.Cells(XLRow, "A").Value = sCrtGroup
                                XLRow += 1
                            End If
                        End If

                        For I = 1 To 12
                            GroupSOHValue(I) = 0
                        Next
                        sLastGroup = sCrtGroup
                    End If
                End If

                ' The leading apostrophe makes Excel store the code as text, so codes such as ones
                ' with leading zeros are not turned into numbers.
                XLWS.Cells(XLRow, ItemCodeCol).Value = "'" & sCrtItemCode
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                For iMth = 1 To NbrMths
                    ' ShowQty selects whether cells show the projected quantity or the projected
                    ' value; the same figure feeds both totals.
                    If ShowQty <> 0 Then
                        TotV = AryOnHandQty(iMth, ItemSub)
                    Else
                        TotV = AryOnHandVal(iMth, ItemSub)
                    End If
                    ' Str$ gives PrepareFigs an invariant-culture number string to format with
                    ' currency and width settings.
                    FmtStr = Str$(TotV)
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sX = FmtStr
                    XLWS.Cells(XLRow, MthCol(iMth)).Value = sX
                    GroupSOHValue(iMth) += TotV
                    GrTotSOHValue(iMth) += TotV
                Next

                XLRow += 1
                SomethingPrinted = True

                If PrintToFile <> 0 Then
                    Progress.PBar.Value = SortSub
                    ' DoEvents keeps the progress bar and form responsive during long Excel
                    ' writes.
                    Application.DoEvents()
                End If

            End If

NextSortSub:
        Next SortSub

        ' A cancelled run skips all totals; a run that wrote no rows only shows a message.
        If Not PrtCancelled Then
            If SomethingPrinted <> 0 Then
                If SortByGroup = True Then
                    If sLastGroup <> "" Then
                        TotalSOHValue = GroupSOHValue
                        sTotHdg = "Group Totals"
                        PrintSummary()
                    End If
                End If
                ' Grand totals are written only when groups do not each start on a new page;
                ' sSumType "GT" makes PrintSummary write them.
                If Not NewPageFlag Then
                    TotalSOHValue = GrTotSOHValue
                    sSumType = "GT"
                    sTotHdg = "Grand Totals"
                    PrintSummary()
                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If

        ' MainWrapup runs at the end whether or not any rows were written.
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Builds the sort description used in the footer. For grand totals, it writes the totals row
    ''' and that footer text into the sheet.
    ''' </summary>
    Private Sub PrintSummary()

        sTxt = "Sorted by "
        If SortbyAvailable = True Then
            sTxt &= "Availability"
        ElseIf SortbyItem = True Then
            sTxt &= "Item Code "
        ElseIf SortbyName = True Then
            sTxt &= "Item Name "
        End If

        If PrintToPrinter <> 0 Then
        End If

        If PrintToFile <> 0 Then

            If sSumType = "GT" Then
                ' With grouping on, an extra row separates the last group totals from the grand
                ' totals.
                If SortByGroup = True Then
                    XLRow += 1
                End If
            End If

            If sSumType = "GT" Then
                ' Draws a line under the last item row, which is the row above the current XLRow,
                ' from column A to the last month column.
                With XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
                For iMth = 1 To NbrMths
                    ' Reads GrTotSOHValue directly, so the grand total row does not depend on what
                    ' TotalSOHValue currently refers to.
                    TotV = GrTotSOHValue(iMth)
                    FmtStr = Str$(TotV)
                    PrepareFigs(FmtStr, True, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sX = FmtStr
                    XLWS.Cells(XLRow, MthCol(iMth)).Value = sX
                Next
                With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Interior
                    .Color = RGB(RGBC1, RGBC2, RGBC3)
                End With
                With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                End With
            End If

            XLRow += 1
            ' After a blank row, describes the sort and filters used, including whether every item
            ' or only a partial tick-box selection was shown.
            If sSumType = "GT" And Not NewPageFlag Then
                XLRow += 1
                sX = sTxt
                If IncludeItemsZeroStock <> 0 Then
                    sX &= ", Shows all Items"
                Else
                    sX &= ", Shows Items with Stock Available only"
                End If
                If PartialSelection = True Then sX &= ", Partial Item Selection"
                XLWS.Cells(XLRow, "A").Value = sX
            End If

        End If

    End Sub

    ''' <summary>
    ''' Starts a report page: it resets the line count, writes headings through ReportHeading and,
    ''' for Excel output, sets layout and writes the column heading row.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Inventory Availability (Monthly)"
        If SelectedList > 0 And SelectedListID > 0 Then
            HdgText2 = SelectedListName & " = " & SelectedListText
        End If
        If PrintToFile <> 0 Then
            MergeCols = "CF"
            ' Once rows exist, a page with no heading request only clears NewPage. With headings
            ' requested and NewPageFlag set, a manual page break is added at the current row.
            If SomethingPrinted <> 0 Then
                If NeedHdg = False Then
                    NewPage = False
                    Exit Sub
                Else
                    If NewPageFlag <> 0 Then
                        XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
                        NeedHdg = True
                        PageNbr = 0
                    End If
                End If
            End If
        End If

        ' ReportHeading may cancel printing; the rest of the page setup is skipped when it does.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines,
                      XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled <> 0 Then Exit Sub

        If PrintToPrinter <> 0 Then
        End If

        If PrintToFile <> 0 Then
            XLCol = 1
            ' Page breaks are cleared only before the first row, so breaks added later for groups
            ' are kept.
            If SomethingPrinted = 0 Then XLWS.ResetAllPageBreaks()
            ' Fits the sheet to one page wide with no limit on height; Zoom must be off for the
            ' fit settings to apply.
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 15
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 20
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item Code"
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"

            ' Month headings start at this month and wrap after December. For example, ThisMM 11
            ' with 5 months gives Nov, Dec, Jan, Feb and Mar.
            MM = ThisMM - 1
            For iMth = 1 To NbrMths
                MM += 1 : If MM = 13 Then MM = 1
                XLWS.Cells(XLRow, MthCol(iMth)).Value = Mths(MM)
                XLWS.Cells(XLRow, MthCol(iMth)).Numberformat = "#,###,##"
                XLWS.Cells(XLRow, MthCol(iMth)).ColumnWidth = 10
                XLWS.Cells(XLRow, MthCol(iMth)).HorizontalAlignment = Excel.Constants.xlRight
            Next
            XLRow += 1
            With XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reads all sale orders dated from sODBCFromDate up to the end date in pages, then adds each
    ''' open order line's ship quantity and tax-exclusive amount into ArySaleOrderQty/Val by month
    ''' bucket and item.
    ''' </summary>
    Public Sub INVAVM_SaleItemOrders()


        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Order details ..."
        ReadingDBase.Show()
        Dim SaleItemOrderService As New MYOB.AccountRight.SDK.Services.Sale.ItemOrderService(APIConfig, Nothing, APITokens)
        Dim Coll As New Collection
        Dim DataLine As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemOrder
        ' Skip starts at -200 and grows by 200 before each request, so pages begin at 0, 200, 400
        ' and so on until an empty page ends the loop.
        PageTopV = 200 : PageSkipV = -200
        Do
            Try
                PageSkipV += 200
                ' The filter uses "lt" end date plus one day, so orders on the end date itself are
                ' included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" &
                     "&$top=" & PageTopV &
                     "&$skip=" & PageSkipV
                Dim Result = SaleItemOrderService.GetRange(APIDataFile, sX, APICredentials)
                If Result.Items.Count = 0 Then Exit Do
                For Each DataLine In Result.Items
                    Coll.Add(DataLine)
                Next
            Catch ex As Exception
                sX = "Error when reading Item Sale Orders: " & vbNewLine
                sX &= InterpretMYOBException(ex) & vbNewLine
                ' After a timeout the user may continue; paging and the collected orders are then
                ' reset, so the read starts again from the first page. Any other error stops the
                ' read.
                If TimeOutError <> 0 Then
                    sX &= "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    ' No stops the read.
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                PageTopV = 200 : PageSkipV = -200
                TimeOutError = 0
                Coll.Clear()
                Exit Try
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()

        For Each DataLine In Coll

            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Maximum = Coll.Count : Progress.Text = "Reading Item Sale Orders ..." : Progress.Show() : ProgressShowing = True
            End If

            sX = DataLine.Number
            sCrtStatus = DataLine.Status.ToString
            ' Orders already converted to invoices are skipped; only the remaining orders feed the
            ' projection.
            If sCrtStatus = "ConvertedToInvoice" Then
                GoTo GetNext
            End If

            XSourceUID = DataLine.UID.ToString
            sTrnSrce = "SJ"
            sTrnRef = DataLine.Number

            sTrnDate = Left$(DataLine.Date, 10)

            ' When reading the promised date throws, the order date is used instead.
            Try
                sPrmDate = Left$(DataLine.PromisedDate, 10)
            Catch ex As Exception
                sPrmDate = sTrnDate
            End Try
            sX = sPrmDate : FlipDateNZ(sX) : sPrmDateFlipped = sX
            sXDate = sTrnDate : sDateFlipped = sXDate : FlipDateNZ(sDateFlipped)
            ' With UsePromisedDate set, the promised date chooses the month bucket instead of the
            ' order date.
            If UsePromisedDate And sPrmDate <> "" Then sDateFlipped = sPrmDateFlipped

            For LineNbr = 0 To DataLine.Lines.Count - 1

                ' Lines whose item cannot be read are skipped.
                Try
                    XItemUID = DataLine.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                ' BinarySearch needs InvItemUID in the order it searches; a result below 1 means
                ' the item is not in the loaded list, and the line is ignored.
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                If ItemSub < 1 Then Continue For
                sCrtItemCode = DataLine.Lines(LineNbr).Item.Number
                XQty = DataLine.Lines(LineNbr).ShipQuantity

                Try
                    sCrtTaxCode = DataLine.Lines(LineNbr).TaxCode.Code
                    ' On any failure to get the tax code or rate, the rate is treated as zero.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try

                TrnTotal = DataLine.Lines(LineNbr).Total

                ' Derives the tax-exclusive amount, which is what goes into the value buckets. For
                ' example, 115 inclusive at 15 gives 115 / 115 * 100 = 100. The other way, 100
                ' exclusive gives 115 inclusive.
                If DataLine.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ' Month buckets are relative to this month. With November as this month, a
                ' February order gives 2 - 11 + 1 = -8, plus 12 = 4, the fourth column. Orders
                ' dated before today go in the first column.
                MM = Val(Mid$(sDateFlipped, 3, 2))
                If MM = ThisMM Then N = 1 Else N = (MM - ThisMM) + 1
                If N < 1 Then N += 12
                If sDateFlipped < TodayFlipped Then N = 1
                ArySaleOrderQty(N, ItemSub) += XQty
                ArySaleOrderVal(N, ItemSub) += TrnExclAmt

            Next LineNbr

' Skipped orders still advance the progress bar, so it reaches Coll.Count.
GetNext:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()

        Next DataLine

        If ProgressShowing = True Then Progress.Hide() : Progress.Close() : ProgressShowing = False

        ReadingDBase.Close()

    End Sub

    ''' <summary>
    ''' Mirrors INVAVM_SaleItemOrders for purchase orders: it pages through orders in the date
    ''' range, skips converted ones, and adds bill quantities and tax-exclusive amounts into
    ''' AryPurchOrderQty/Val.
    ''' </summary>
    Public Sub INVAVM_PurchaseItemOrders()

        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Purchase Order details ..."
        ReadingDBase.Show()
        Dim ItemPurchaseOrderService As New MYOB.AccountRight.SDK.Services.Purchase.ItemPurchaseOrderService(APIConfig, Nothing, APITokens)
        Dim Coll As New Collection
        Dim DataLine As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemPurchaseOrder
        ' Pages are 400 orders long here, with the same skip-before-request pattern: 0, 400, 800
        ' and so on.
        PageTopV = 400 : PageSkipV = -400
        Do
            Try
                PageSkipV += 400
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" &
                     "&$top=" & PageTopV &
                     "&$skip=" & PageSkipV
                Dim Result = ItemPurchaseOrderService.GetRange(APIDataFile, sX, APICredentials)
                If Result.Items.Count = 0 Then Exit Do
                For Each DataLine In Result.Items
                    Coll.Add(DataLine)
                Next
            Catch ex As Exception
                sX = "Error when reading Item Purchase Orders: " & vbNewLine
                sX &= InterpretMYOBException(ex) & vbNewLine
                ' The same timeout handling as the sale reader: continuing resets paging and
                ' clears collected orders; any other error ends the read.
                If TimeOutError <> 0 Then
                    sX &= "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    ' No stops the read.
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                PageTopV = 400 : PageSkipV = -400
                TimeOutError = 0
                Coll.Clear()
                Exit Try
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()

        For Each DataLine In Coll
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Maximum = Coll.Count : Progress.Text = "Reading Item Purchase Orders ..." : Progress.Show() : ProgressShowing = True
            End If

            XSourceUID = DataLine.UID.ToString
            sTrnSrce = "PJ"
            sCrtRef = DataLine.Number
            sTrnDate = Left$(DataLine.Date, 10)
            sPchDate = Left$(DataLine.Date, 10)

            sCrtStatus = DataLine.Status.ToString
            ' Orders already converted to bills are skipped.
            If sCrtStatus = "ConvertedToBill" Then GoTo GetNext

            ' For the one company serial number given here, orders on one fixed date are skipped.
            If CompanySerialNumber = "642491561074" Then
                If sTrnDate = "11/02/2020" Then
                    GoTo GetNext
                End If
            End If

            Try
                sPrmDate = Left$(DataLine.PromisedDate, 10)
            Catch ex As Exception
                sPrmDate = sTrnDate
            End Try
            sX = sPrmDate : FlipDateNZ(sX) : sPrmDateFlipped = sX
            sXDate = sTrnDate : sDateFlipped = sXDate : FlipDateNZ(sDateFlipped)
            If UsePromisedDate And sPrmDate <> "" Then sDateFlipped = sPrmDateFlipped

            For LineNbr = 0 To DataLine.Lines.Count - 1

                Try
                    XItemUID = DataLine.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
                If ItemSub < 1 Then Continue For

                sCrtItemCode = DataLine.Lines(LineNbr).Item.Number
                ' Bill quantity, not the ordered quantity, is what adds to projected stock.
                XQty = DataLine.Lines(LineNbr).BillQuantity

                Try
                    sCrtTaxCode = DataLine.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try

                TrnTotal = DataLine.Lines(LineNbr).Total

                If DataLine.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ' The same month bucketing as the sale reader: purchase orders dated before today
                ' land in month 1.
                MM = Val(Mid$(sDateFlipped, 3, 2))
                If MM = ThisMM Then N = 1 Else N = (MM - ThisMM) + 1
                If N < 1 Then N += 12
                If sDateFlipped < TodayFlipped Then N = 1
                AryPurchOrderQty(N, ItemSub) += XQty
                AryPurchOrderVal(N, ItemSub) += TrnExclAmt


            Next LineNbr
GetNext:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()

        Next

        If ProgressShowing = True Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ReadingDBase.Close()

    End Sub


End Module
