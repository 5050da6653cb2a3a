' Builds a profit and loss report broken down by inventory item and writes it to an Excel
' worksheet. PLItemReportModule drives the run: it asks for a date range and filter, then totals
' every journal line by the first character of its account code to get whole-ledger figures. It
' then reads item invoices and, unless the inventory basis is "I", item bills, folding each item
' line into parallel arrays through UpdateTheArray. Those entries are filtered by custom list,
' turned into fixed-width sort keys, sorted, and printed with breaks on section, account and
' optional group. PrintGroupTotals, PrintAccountTotals and PrintSectionTotals hand running totals
' to PrintSummary through module-level fields, which also carry item income from one section
' summary to the next.
Imports Microsoft.Office.Interop

Module ReportPLItem
    Public PLITEM_ItemsRead As Short

    ''' <summary>
    ''' Parallel arrays with one slot per distinct combination of transaction type, item and
    ''' account. Index 0 is left unused, slots 1 to TotArySub hold data, and UpdateTheArray grows
    ''' all six together.
    ''' </summary>
    Private AryItemSub() As Long,
            AryAcSub() As Long,
            AryAcCode() As String,
            AryAmount() As Decimal,
            AryQtySold() As Single,
            AryType() As String

    Private Found As Boolean

    ''' <summary>
    ''' DoubleLine asks PrintSummary for an extra border. GroupTot holds the amount of the current
    ''' custom-list group until PrintGroupTotals writes and clears it.
    ''' </summary>
    Private ItemGroupID As Long,
            MaxItemGroupSub As Integer,
            DoubleLine As Integer,
            GroupTot As Decimal,
            InclQty As Integer,
            LinesPrinted As Integer

    ''' <summary>
    ''' Item-only section totals set by PrintSummary, kept so the cost-of-sales summary can compute
    ''' gross profit and margin from the income section summarised before it.
    ''' </summary>
    Private ItemIncomeV As Decimal,
            ItemCosV As Decimal,
            ItemExpenseV As Decimal,
            ItemOthIncomeV As Decimal,
            ItemOthExpenseV As Decimal

    ''' <summary>
    ''' PcntV is the working percentage reused by every PrintSummary calculation.
    ''' </summary>
    Private MaxPLItemSub As Short,
            NoUnderline As Boolean,
            QtyPrinted As Integer,
            PcntV As Decimal

    ''' <summary>
    ''' Whole-ledger totals per section, built from every journal line in the date range and used as
    ''' the denominators for the "Percentage of Total" lines.
    ''' </summary>
    Private PLInc As Decimal,
            PLCos As Decimal,
            PLExp As Decimal,
            PLOInc As Decimal,
            PLOExp As Decimal

    ''' <summary>
    ''' TotAmount is the figure PrintSummary formats; each totals routine copies its running amount
    ''' into it before calling.
    ''' </summary>
    Private TotAmount As Decimal,
            TotPLItemSub As Short

    ''' <summary>
    ''' Running totals for the current section, meaning accounts that share a first code character;
    ''' cleared by PrintSectionTotals.
    ''' </summary>
    Private SectionAmount As Decimal,
            SectionCost As Decimal,
            SectionProfit As Decimal,
            SectionUnits As Long

    ''' <summary>
    ''' Running totals for the current account; cleared by PrintAccountTotals.
    ''' </summary>
    Private AccountAmount As Decimal,
            AccountCost As Decimal,
            AccountProfit As Decimal,
            AccountUnits As Decimal

    ''' <summary>
    ''' sPCent, sPCent2 and sGMPerCent carry formatted percentages from the calculation half of
    ''' PrintSummary to its output half. sColA and sColB give the range of the double-line border.
    ''' </summary>
    Private sAddress As String,
            sColA As String,
            sColB As String,
            sCrtAvCost As String,
            sCrtCurr As String,
            sCrtCurrCode As String,
            sCrtGroup As String,
            sCrtCustGroup As String,
            sCrtItemGroup As String,
            sCrtGroupSales As String,
            sCrtPercent As String,
            sCrtProfit As String,
            sCrtRate As String,
            sCrtShortItem As String,
            sCrtUnits As String,
            sCrtUnitsPeriod As String,
            sFilterItem As String,
            sGMPerCent As String,
            sGroupName As String,
            sHdgType As String,
            sLastCustCurr As String,
            sLastGroup As String,
            sGroupType As String,
            sLastName As String,
            sNetAmt As String,
            sPCent As String,
            sPCent2 As String,
            sTrnType As String,
            sSummaryType As String,
            sXFromItem As String,
            sXIdent As String,
            sXIdents As String,
            sXIdentsFound As String,
            sXToItem As String

    Private XAdjustmentID As Long,
            XPurchID As Long

    ''' <summary>
    ''' Worksheet column letters, chosen once per run from ShowItemCode; detail rows, totals and
    ''' headings all write through them.
    ''' </summary>
    Private AcCodeCol As String,
            AcNameCol As String,
            ItemCodeCol As String,
            ItemNameCol As String,
            PCentCol As String,
            UnitsSoldCol As String

    ''' <summary>
    ''' Runs the whole report. It exits early with no output when a dialog is cancelled, Escape is
    ''' pressed, a fetch fails, or no matching item entries are found.
    ''' </summary>
    Public Sub PLItemReportModule(RptNo)

        ' set initial values
        DoubleLine = 0
        GroupTot = 0
        LongestItemCode = 0
        LongestItemName = 0
        SalesFound = 0
        TotGroupSub = 0
        TotLines = 0
        sGroupType = ""
        sLastItemCode = ""
        sLastItemName = ""
        sLastAcCode = ""
        sLastAcName = ""
        sLastName = ""
        sLastLD = ""
        sSummaryType = ""
        sXItemCode = ""
        sXItemName = ""

        ' Running totals are reset here so a second report in the same session starts from zero.
        AccountAmount = 0
        AccountCost = 0
        AccountProfit = 0
        AccountUnits = 0
        SectionAmount = 0
        SectionCost = 0
        SectionProfit = 0
        SectionUnits = 0

        ' Ledger denominators restart at zero because the journal loop below only adds to them.
        PLInc = 0
        PLCos = 0
        PLExp = 0
        PLOInc = 0
        PLOExp = 0

        MaxItemGroupSub = 0

        NbrWdth = 12
        NewPage = 0
        NeedHdg = True
        NoPageNbr = 0

        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        ShowPrtDialog = True
        SomethingPrinted = 0

        TotGroupSub = 0
        MaxGroupSub = 0
        TotItemGroupSub = 0
        TotLines = 0
        sLastGroup = ""
        sLastName = ""

        TotArySub = 0
        TotItems = 0

        ' DatefromKeys picks which date dialog is shown. Both supply the from and to dates and the
        ' financial-year bounds, and a cancel ends the run through MainWrapup.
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
        End If

        ' Derives the query-format and flipped date strings from the chosen range; the API filters
        ' below use sODBCFromDate and sAPIToDatePlusOne.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Accounts and items are read only when not already loaded. The item read is retried from
        ' the label whenever it reports a timeout.
        If Not AccountsLoadedByID Then
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed Then Exit Sub
        End If

        If Not FullItemsHaveBeenRead Then
NewItemRead:
            ReadItemsByID(MaxItemSub, TotItemSub)
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            If TimeOutError Then GoTo NewItemRead
        End If

        ' A cancel in the filter dialog ends the run here, without calling MainWrapup.
        FilterPLItem.ShowDialog()
        If ExitOkay = False Then Exit Sub

        N = SummariseGroups

        sX = "Custom list selection:  " & SelectedListName & " = " & SelectedListText

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting transactions ..."
        ReadingDBase.Show()

        ' Every journal transaction in the range is fetched before any is processed. The first
        ' page uses the date filter, then the query in NextPageLink is followed until no further
        ' page exists.
        Dim CSVService As New MYOB.AccountRight.SDK.Services.GeneralLedger.JournalTransactionService(APIConfig, Nothing, APITokens)
        Dim CSVPage As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction)
        Dim CSVItemRead As New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction
        Dim CSVReadings As New Collection

        Try
            ' Dates are inclusive ("ge") at the from-date and exclusive ("lt") at
            ' sAPIToDatePlusOne.
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            CSVPage = CSVService.GetRange(APIDataFile, sX, APICredentials)
            For Each CSVItemRead In CSVPage.Items
                CSVReadings.Add(CSVItemRead)
            Next
            While CSVPage.NextPageLink IsNot Nothing
                CSVPage = CSVService.GetRange(APIDataFile, CSVPage.NextPageLink.Query, APICredentials)
                RecCount = 0
                For Each CSVItemRead In CSVPage.Items
                    CSVReadings.Add(CSVItemRead)
                Next
                If ProgressShowing Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If
            End While
        Catch ex As Exception
            ' Any failure while paging discards what was collected and ends the run with a
            ' message, so nothing partial is reported.
            ReadingDBase.Close()
            sX = "No transactions found"
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try

        iMth = 0

        For Each CSVItemRead In CSVReadings
            ' On the first record the request window is replaced by the progress bar, which is
            ' sized to the number of transactions.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CSVReadings.Count + 1
                Progress.Show()
                Progress.Text = "Reading transactions ..."
                ProgressShowing = True
            End If

            ' Each journal line is classed by the first character of its account code. A line of
            ' 1200 on an account starting "4" adds 1200 to PLInc, and codes whose first character
            ' sorts below "4" are ignored. A code starting "7" passes the test but matches no
            ' bucket.
            For JnlRecNbr = 0 To CSVItemRead.Lines.Count - 1
                Okay = True

                sCrtAcCode = CSVItemRead.Lines.ElementAtOrDefault(JnlRecNbr).Account.DisplayID
                sCrtLD = Left(sCrtAcCode, 1)
                If sCrtLD < "4" Then Okay = False

                If Okay Then
                    AmtV = CSVItemRead.Lines.ElementAtOrDefault(JnlRecNbr).Amount
                    If CSVItemRead.Lines.ElementAtOrDefault(JnlRecNbr).IsCredit Then IsCreditValue = True
                    If sCrtLD = "4" Then PLInc += AmtV
                    If sCrtLD = "5" Then PLCos += AmtV
                    If sCrtLD = "6" Then PLExp += AmtV
                    If sCrtLD = "8" Then PLOInc += AmtV
                    If sCrtLD = "9" Then PLOExp += AmtV
                End If
            Next
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            ' Escape leaves the loop; the check after the progress bar is closed then ends the
            ' run.
            If EscapeKeyPressed Then Exit For
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub

        ReadingDBase.Close()
        ' Shrinks the entry arrays to the single unused slot 0 so no entries from an earlier run
        ' remain. UpdateTheArray grows them on the first add.
        MaxArySub = 0

        ReDim AryItemSub(MaxArySub)
        ReDim AryAcSub(MaxArySub)
        ReDim AryAcCode(MaxArySub)
        ReDim AryAmount(MaxArySub)
        ReDim AryQtySold(MaxArySub)
        ReDim AryType(MaxArySub)

        RecCount = 0

        ' ==========================================================================================================

        ' ITEM SOLD ...

        sTrnType = "Sale"

        ' Item invoices are fetched in full the same way as journals, and their lines are recorded
        ' under the type "Sale".
        ReadingDBase.Msg.Text = "Requesting Item Invoices ..."
        ReadingDBase.Show()

        Dim ItemSoldService As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim ItemSoldPage As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
        Dim ItemSoldRead As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        Dim ItemReadings As New Collection

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ItemSoldPage = ItemSoldService.GetRange(APIDataFile, sX, APICredentials)
            For Each ItemSoldRead In ItemSoldPage.Items
                ItemReadings.Add(ItemSoldRead)
            Next
            While ItemSoldPage.NextPageLink IsNot Nothing
                ItemSoldPage = ItemSoldService.GetRange(APIDataFile, ItemSoldPage.NextPageLink.Query, APICredentials)
                For Each ItemSoldRead In ItemSoldPage.Items
                    ItemReadings.Add(ItemSoldRead)
                Next
            End While
            Progress.Text = "Reading Item Sales"
        Catch ex As Exception
            ' A failure here shows the interpreted API error rather than the plain message used
            ' for journals.
            sX = "Error while reading Item Sales: " & vbCrLf
            sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each ItemSoldRead In ItemReadings
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CSVReadings.Count + 1
                Progress.Show()
                Progress.Text = "Reading Item Invoices ..."
                ProgressShowing = True
            End If

            XExchRate = 1

            ' Lines whose Item or UID cannot be read throw and are skipped, so only item lines
            ' contribute. Lines that total zero are skipped next.
            For LineNbr = 0 To ItemSoldRead.Lines.Count - 1
                Try
                    sCrtItemUID = ItemSoldRead.Lines.ElementAtOrDefault(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try

                If CDec(ItemSoldRead.Lines.ElementAtOrDefault(LineNbr).Total) = 0 Then Continue For
                TrnTotal = ItemSoldRead.Lines.ElementAtOrDefault(LineNbr).Total

                ' We must always set the Tax Code to avoid wrong values from the previous ItemSalesRead entry
                Try
                    sCrtTaxCode = ItemSoldRead.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                ' Converts the line total into both tax-inclusive and tax-exclusive amounts. At a
                ' 10% rate an inclusive total of 110 gives an exclusive 110 / 110 * 100 = 100, and
                ' an exclusive total of 100 gives an inclusive 100 * 110 / 100 = 110.
                If ItemSoldRead.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ' Gets the income, expense and inventory account codes for the line's item. Both
                ' postings below run only when ItemSub is above zero.
                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)

                ' The sales amount recorded is always the tax-exclusive figure.
                SalesV = TrnExclAmt

                If ItemSub > 0 And SalesV <> 0 Then
                    sCrtAcCode = sIncomeAcCode
                    AcSub = 0
                    ' Linear search of the loaded accounts for the item's income account. AcSub
                    ' stays 0 when the code is not found, and the sale is then left out.
                    For I = 1 To TotAcSub
                        If AcCode(I) = sCrtAcCode Then
                            AcSub = I
                            Exit For
                        End If
                    Next
                    If AcSub > 0 Then
                        TotV = SalesV
                        UpdateTheArray(sTrnType)
                    End If
                End If

                ' Cost of goods sold on the same line is posted to the item's expense account,
                ' also as type "Sale". One invoice line can therefore feed two entries.
                XCOS = ItemSoldRead.Lines.ElementAtOrDefault(LineNbr).CostOfGoodsSold
                Roundup(XCOS, 2)

                If ItemSub > 0 And XCOS <> 0 Then
                    sCrtAcCode = sExpenseAcCode
                    AcSub = 0
                    For I = 1 To TotAcSub
                        If AcCode(I) = sCrtAcCode Then
                            AcSub = I
                            Exit For
                        End If
                    Next
                    If AcSub > 0 Then
                        TotV = XCOS
                        UpdateTheArray(sTrnType)
                    End If
                End If
            Next
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub

        ReadingDBase.Close()


        ' ITEM PURCHASE ...

        If InventoryBasis = "I" Then GoTo SkipEPurch

        ' Reached only when the inventory basis is not "I". Item bills are fetched and processed
        ' like invoices but recorded under the type "Purch".
        RecCount = 0

        sTrnType = "Purch"

        ReadingDBase.Msg.Text = "Requesting Item Purchases ..."
        ReadingDBase.Show()

        Dim ItemBoughtService As New MYOB.AccountRight.SDK.Services.Purchase.ItemBillService(APIConfig, Nothing, APITokens)
        Dim ItemBoughtPage As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill)
        Dim ItemBoughtRead As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ItemBill
        Dim PurchReadings As New Collection

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ItemBoughtPage = ItemBoughtService.GetRange(APIDataFile, sX, APICredentials)
            For Each ItemBoughtRead In ItemBoughtPage.Items
                PurchReadings.Add(ItemBoughtRead)
            Next
            While ItemBoughtPage.NextPageLink IsNot Nothing
                ItemBoughtPage = ItemBoughtService.GetRange(APIDataFile, ItemBoughtPage.NextPageLink.Query, APICredentials)
                For Each ItemBoughtRead In ItemBoughtPage.Items
                    PurchReadings.Add(ItemBoughtRead)
                Next
            End While
            Progress.Text = "Reading Item Purchases"
        Catch ex As Exception
            ' A purchase fetch failure ends the whole run, so the sales already collected are not
            ' reported.
            sX = "No Purchase entries found"
            iMsgR = MsgBox(sX)
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each ItemBoughtRead In PurchReadings
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CSVReadings.Count + 1
                Progress.Show()
                Progress.Text = "Reading Item Purchases ..."
                ProgressShowing = True
            End If

            XExchRate = 1
            ' When a bill's Lines cannot be counted, its lines are skipped. The jump to EndPRead
            ' still advances the progress count.
            Try
                N = ItemBoughtRead.Lines.Count
            Catch ex As Exception
                GoTo EndPRead
            End Try
            For LineNbr = 0 To ItemBoughtRead.Lines.Count - 1
                Try
                    sCrtItemUID = ItemBoughtRead.Lines.ElementAtOrDefault(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try

                If CDec(ItemBoughtRead.Lines.ElementAtOrDefault(LineNbr).Total) = 0 Then Continue For
                TrnTotal = ItemBoughtRead.Lines.ElementAtOrDefault(LineNbr).Total

                ' We must always set the Tax Code to avoid wrong values from the previous ItemBoughtRead.Lines.ElementAtOrDefault entry
                Try
                    sCrtTaxCode = ItemBoughtRead.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                If ItemBoughtRead.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)

                ' For purchases TotV is set before the account search, and only the tax-exclusive
                ' amount is posted.
                TotV = TrnExclAmt

                If ItemSub > 0 Then
                    ' Only items flagged as bought but not as inventoried post their purchase cost
                    ' to the expense account. Other bought items produce no purchase entry.
                    If InvItemBuy(ItemSub) = "Y" And InvItemInventory(ItemSub) <> "Y" Then
                        sCrtAcCode = sExpenseAcCode
                        AcSub = 0
                        For I = 1 To TotAcSub
                            If AcCode(I) = sCrtAcCode Then
                                AcSub = I
                                Exit For
                            End If
                        Next
                        If AcSub > 0 Then
                            UpdateTheArray(sTrnType)
                        End If
                    End If
                End If
            Next
EndPRead:
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub

        ReadingDBase.Close()

SkipEPurch:

        ' Closes any progress bar still open, including when the purchase pass was skipped.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' No entries from either pass means there is nothing to report.
        If TotArySub = 0 Then
            sTxt = "No Item transactions found for the Report "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup()
            Exit Sub
        End If

        ' Each entry gets a 40-character sort key. Positions 1-6 hold the account code, 7-34 the
        ' group text or item code cut to 28 characters, and 35-40 the entry index padded to six
        ' digits. Sorting orders rows by account, then by group or item, and the index lets the
        ' print loop find the entry again.
        SortSub = 0
        TotSortSub = 0
        MaxSortSub = 0
        ReDim SortArray(MaxSortSub)
        SortLen = 40

        For ArySub = 1 To TotArySub
            ItemSub = AryItemSub(ArySub)
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)
            sCrtItemDescr = InvItemDescr(ItemSub)

            ' We must test custom List values.
            If SelectedList = 1 And SelectedListID > 0 And Not SelectedListID = InvItemList1ID(ItemSub) Then Continue For
            If SelectedList = 2 And SelectedListID > 0 And Not SelectedListID = InvItemList2ID(ItemSub) Then Continue For
            If SelectedList = 3 And SelectedListID > 0 And Not SelectedListID = InvItemList3ID(ItemSub) Then Continue For

            If SelectedList = 1 Then sCrtGroup = InvItemList1Text(ItemSub)
            If SelectedList = 2 Then sCrtGroup = InvItemList2Text(ItemSub)
            If SelectedList = 3 Then sCrtGroup = InvItemList3Text(ItemSub)
            If sCrtGroup = "" Then sCrtGroup = "Custom List not allocated"

            ' The index is padded to six characters, so entry 7 becomes "000007". Sale entries
            ' update the code and index only for items flagged as sold, and purchase entries only
            ' for items flagged as bought.
            If AryType(ArySub) = "Sale" Then
                If InvItemSell(ItemSub) = "Y" Then
                    sCrtAcCode = AryAcCode(ArySub)
                    sXSub = CStr(ArySub)
                    Do Until Len(sXSub) = 6
                        sXSub = "0" & sXSub
                    Loop
                End If
            End If

            If AryType(ArySub) = "Purch" Then
                If InvItemBuy(ItemSub) = "Y" Then
                    sCrtAcCode = AryAcCode(ArySub)
                    sXSub = CStr(ArySub)
                    Do Until Len(sXSub) = 6
                        sXSub = "0" & sXSub
                    Loop
                End If
            End If

            If AryType(ArySub) = "Adjust" Then
                sCrtAcCode = AryAcCode(ArySub)
                sXSub = CStr(ArySub)
                Do Until Len(sXSub) = 6
                    sXSub = "0" & sXSub
                Loop
            End If

            TotSortSub += 1
            ' SortArray grows in blocks of 200 and keeps index 0 unused, like the entry arrays.
            If TotSortSub > MaxSortSub Then
                MaxSortSub = MaxSortSub + 200
                ReDim Preserve SortArray(MaxSortSub)
            End If
            SortArray(TotSortSub) = Space(SortLen)

            ' With groups summarised the middle field is the group text, so all items of one group
            ' in one account sort together and share one subtotal line.
            If SummariseGroups Then
                Mid(SortArray(TotSortSub), 1, 6) = sCrtAcCode
                Mid(SortArray(TotSortSub), 7, 28) = Left(sCrtGroup, 28)
                Mid(SortArray(TotSortSub), 35, 6) = sXSub
            Else
                Mid(SortArray(TotSortSub), 1, 6) = sCrtAcCode
                Mid(SortArray(TotSortSub), 7, 28) = Left(sCrtItemCode, 28)
                Mid(SortArray(TotSortSub), 35, 6) = sXSub
            End If

            If Len(sCrtItemCode) > LongestItemCode Then LongestItemCode = Len(sCrtItemCode)
            If Len(sCrtItemName) > LongestItemName Then LongestItemName = Len(sCrtItemName)
        Next ArySub

        ' Reached when the list filter removed every entry.
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
            Exit Sub
        End If

        ' Sorts keys 1 to TotSortSub using the chosen sort order.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' File output: declining to choose a file name ends the run. Otherwise output is switched
        ' to Excel, and the workbook and sheet are opened into XLAPP, XLWB and XLWS starting at
        ' row 1.
        If PrintToFile Then
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = 0
                PrintToFile = -1
                ExcelFile = -1
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            OpenExcelFile(XLAPP, XLWB, XLWS, "L")
            XLRow = 1

            ExcelFile = True
            ' need to use either File or Printer only, so turn the dialog off
            ShowPrtDialog = 0
        End If

        M = LongestItemCode
        N = LongestItemName
        If M > 25 Then M = 25
        If N > 40 Then N = 40

        ' Assigns column letters in order from A. With item codes shown: A account, B item code
        ' (shared with account name), C item name, D amount. Without them: A account, B item name,
        ' C amount.
        sX = "ABCDEFGHI"
        NextCol = 1
        AcCodeCol = Mid(sX, NextCol, 1)
        NextCol += 1
        AcNameCol = Mid(sX, NextCol, 1)
        NextCol += 1
        If ShowItemCode Then
            ItemCodeCol = AcNameCol
            ItemNameCol = Mid(sX, NextCol, 1)
            NextCol += 1
            AmountCol = Mid(sX, NextCol, 1)
            NextCol += 1
        Else
            ItemNameCol = AcNameCol
            AmountCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If

        ' Lines per page come from PTLines and LSLines when set. Otherwise they follow the body
        ' font: 66 portrait and 48 landscape at 9 point, with three fewer of each per point up to
        ' 12. The report uses the portrait count.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If

        RptLines = PtrtLines
        PrnOrient = 1

        sLastItemCode = ""
        sLastItemName = ""
        sLastName = ""

        ' Print loop: walks the sorted keys and writes group, account and section break totals
        ' before each new key's detail.
        For SortSub = 1 To TotSortSub
            If PrintToFile And SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' In Demo run mode, unless Lorlaro is set, output stops once more than 30 lines or
            ' rows are written. The sCeasePrinting text is written and the run jumps to the end,
            ' skipping the final totals.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                XLRow += 1
                PrtCancelled = -1
                GoTo EndPrint
            End If

            ' On the printer a page is full when TotLines reaches RptLines; DoNewPage resets the
            ' count.
            If PrintToPrinter Then
                If TotLines >= RptLines Then
                    NewPage = True : NeedHdg = 0
                End If
            End If

            If NewPage Or NeedHdg Then DoNewPage()
            If PrtCancelled Then GoTo EndPrint

            ' Recovers the entry index from the trailing digits of the key, so a key ending
            ' "000012" gives ArySub 12.
            ArySub = Val(Mid(SortArray(SortSub), SortLen - 6))
            AcSub = AryAcSub(ArySub)
            sCrtAcCode = AryAcCode(ArySub)
            sCrtAcName = AcName(AcSub)
            sCrtLD = Left(sCrtAcCode, 1)

            ItemSub = AryItemSub(ArySub)
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = RTrim(InvItemName(ItemSub))
            sCrtItemDescr = RTrim(InvItemDescr(ItemSub))

            ' When the description is chosen over the name but is blank, the name is shown
            ' instead.
            If Not ShowItemName Then If sCrtItemDescr = "" Then sCrtItemDescr = sCrtItemName

            If SelectedList = 1 Then sCrtGroup = InvItemList1Text(ItemSub)
            If SelectedList = 2 Then sCrtGroup = InvItemList2Text(ItemSub)
            If SelectedList = 3 Then sCrtGroup = InvItemList3Text(ItemSub)
            If sCrtGroup = "" Then sCrtGroup = "Custom List not allocated"

            ' The amount goes through Roundup with 0 decimals before it is printed and added to
            ' the totals, so the totals are sums of these rounded amounts.
            AmtV = AryAmount(ArySub)
            Roundup(AmtV, 0)

            FmtStr = CStr(AmtV)
            PrepareFigs(FmtStr, True, FmtLen, NbrWdth, False, Currsn, FmtBrktFound)
            sNetAmt = FmtStr

            ' Section break: a new first character of the account code closes the open group and
            ' account, then the previous section. PrintAccountTotals clears sLastAcCode, so the
            ' account test below then prints the new account heading without printing totals a
            ' second time.
            If sCrtLD <> sLastLD Then
                If sLastAcCode <> "" Then
                    If SummariseGroups Then If sLastGroup <> "" Then PrintGroupTotals()
                    PrintAccountTotals()
                End If
                If sLastLD <> "" Then PrintSectionTotals()
                sLastLD = sCrtLD
            End If

            ' Account break: totals for the previous account are written before sLastAcName is
            ' replaced, because PrintSummary labels them with it. sLastGroup is cleared so the
            ' first group of the new account cannot trigger a group total.
            If sCrtAcCode <> sLastAcCode Then
                If sLastAcCode <> "" Then
                    If SummariseGroups Then If sLastGroup <> "" Then PrintGroupTotals()
                    PrintAccountTotals()
                End If

                ' when a new account key value occurs, print a line for that
                XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcCode
                XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
                XLRow += 1

                sLastAcCode = sCrtAcCode
                sLastAcName = sCrtAcName
                sLastGroup = ""

            End If
            ' In detail mode each entry gets its own row, on file output only.
            If Not SummariseGroups Then
                If PrintToFile Then
                    If ShowItemCode Then
                        XLWS.Cells(XLRow, AcNameCol).Value = sCrtItemCode
                        XLWS.Cells(XLRow, AcNameCol).HorizontalAlignment = Excel.Constants.xlLeft
                        If ShowItemName Then
                            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName
                        Else
                            XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemDescr
                        End If
                    Else
                        If ShowItemName Then
                            XLWS.Cells(XLRow, AcNameCol).Value = sCrtItemName
                        Else
                            XLWS.Cells(XLRow, AcNameCol).Value = sCrtItemDescr
                        End If
                    End If
                    XLWS.Cells(XLRow, AmountCol).Value = CStr(AmtV)
                    XLRow += 1
                End If
            End If
            ' In group mode entries only accumulate here. The subtotal is written when the group
            ' text changes, or at an account or section break.
            If SummariseGroups Then
                If sCrtGroup <> sLastGroup Then
                    If sLastGroup <> "" Then PrintGroupTotals()
                End If
                GroupTot += AmtV
                sLastGroup = sCrtGroup
            End If

            SomethingPrinted = True
            ' Adds to both account and section running totals, which PrintAccountTotals and
            ' PrintSectionTotals print and zero.
            AccountAmount += AmtV
            AccountCost += TotCost
            AccountProfit += TotProfit
            AccountUnits += TotQtySold
            SectionAmount += AmtV
            SectionCost += TotCost
            SectionProfit += TotProfit
            SectionUnits += TotQtySold

        Next SortSub

        ' After the last key, the still-open group, account and section are closed in the same
        ' order as a break, unless printing was cancelled or nothing was processed.
        If Not PrtCancelled Then
            If SomethingPrinted Then
                If sLastLD <> "" Then
                    If sLastAcCode <> "" Then
                        If SummariseGroups Then If sLastGroup <> "" Then PrintGroupTotals()
                        PrintAccountTotals()
                    End If
                    If sLastLD <> "" Then PrintSectionTotals()
                End If
            End If
        End If

EndPrint:

        ' Every path that reaches EndPrint, including the demo cutoff and cancellation, finishes
        ' through MainWrapup.
        MainWrapup()

    End Sub

    ''' <summary>
    ''' Writes the previous group's name, indented, in the item name column with its total, then
    ''' zeroes GroupTot for the next group.
    ''' </summary>
    Private Sub PrintGroupTotals()
        XLWS.Cells(XLRow, ItemNameCol).Value = "   " & sLastGroup
        XLWS.Cells(XLRow, AmountCol).Value = CStr(GroupTot)
        XLRow += 1
        GroupTot = 0
        Exit Sub
    End Sub

    ''' <summary>
    ''' Hands the account totals to PrintSummary as an "AT" line, then zeroes them and clears
    ''' sLastAcCode so the next key starts a new account.
    ''' </summary>
    Private Sub PrintAccountTotals()
        TotAmount = AccountAmount
        TotCost = AccountCost
        TotProfit = AccountProfit
        TotUnits = AccountUnits
        sCrtCurr = ""

        DoubleLine = 0
        sSummaryType = "AT"
        PrintSummary()

        AccountAmount = 0
        AccountCost = 0
        AccountProfit = 0
        AccountUnits = 0
        sLastAcCode = ""
        Exit Sub
    End Sub

    ''' <summary>
    ''' Works like PrintAccountTotals for the section, as an "ST" line that also produces the
    ''' percentage lines. Clearing sLastAcCode forces a new account heading after every section
    ''' break.
    ''' </summary>
    Private Sub PrintSectionTotals()
        TotAmount = SectionAmount
        TotCost = SectionCost
        TotProfit = SectionProfit
        TotUnits = SectionUnits
        sCrtCurr = ""

        DoubleLine = 0
        sSummaryType = "ST"
        PrintSummary()

        ' Zero the Section totals
        SectionAmount = 0
        SectionCost = 0
        SectionProfit = 0
        SectionUnits = 0
        sLastAcCode = ""
        Exit Sub
    End Sub

    ''' <summary>
    ''' Prints the current section totals as a "GT" line with DoubleLine set, so PrintSummary adds
    ''' the border from AmountCol to sRightCol.
    ''' </summary>
    Private Sub GrandSummary()
        TotAmount = SectionAmount
        TotCost = SectionCost
        TotProfit = SectionProfit
        TotUnits = SectionUnits
        sCrtCurr = ""

        DoubleLine = True
        sSummaryType = "GT"
        PrintSummary()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Formats TotAmount, then for a section summary computes the section's share of the matching
    ''' ledger total. For example, item income of 2500 against a PLInc of 10000 gives 25, shown as
    ''' "25%" on file output. It then writes a border, the total line and the percentage lines, and
    ''' clears sSummaryType.
    ''' </summary>
    Private Sub PrintSummary()
        ' prints Account & Grand Totals

        FmtStr = CStr(TotAmount)
        PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, sCrtCurr, FmtBrktFound)
        sCrtAmount = FmtStr

        FmtStr = TotUnits
        If DecimalsForQty Then
            FmtDecimals = DecimalsForQty
        Else
            FmtDecimals = True
        End If
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, True, Currsn, FmtBrktFound)
        sCrtUnits = FmtStr

        FmtStr = TotQtySold
        If DecimalsForQty Then
            FmtDecimals = DecimalsForQty
        Else
            FmtDecimals = True
        End If
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, True, "", FmtBrktFound)
        sCrtUnits = FmtStr

        ' iNbr is the number of leading spaces placed before printer-formatted percentages.
        If sSummaryType = "ST" Then
            iNbr = 14

            ' Income section: ItemIncomeV is stored for the cost-of-sales section. The ratio is
            ' computed only when both figures are non-zero, which avoids dividing by zero, and a
            ' zero result leaves the percentage blank.
            If sLastLD = "4" Then
                ItemIncomeV = TotAmount
                PcntV = 0
                Roundup(PLInc, 2)
                If TotAmount <> 0 And PLInc <> 0 Then
                    PcntV = (TotAmount / PLInc) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent = Space(iNbr) & FmtStr
                    Else
                        sPCent = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent = ""
                End If
                sX1 = "Percentage of Total Income ($" & CStr(PLInc) & ")"
            End If

            ' Cost-of-sales section: gross profit is the item income from the last income summary
            ' minus this total. With income 2500, cost 1000, PLInc 9000 and PLCos 4000: margin
            ' 1500, share of cost 1000 / 4000 = 25, gross margin 1500 / 2500 = 60, and share of
            ' ledger gross profit 1000 / 5000 = 20.
            If sLastLD = "5" Then
                ItemCosV = TotAmount
                FmtStr = CStr(ItemIncomeV - ItemCosV)
                PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
                sCrtMargin = FmtStr
                PcntV = 0
                Roundup(PLCos, 2)
                If ItemCosV <> 0 And PLCos <> 0 Then
                    PcntV = (ItemCosV / PLCos) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent = Space(iNbr) & FmtStr
                    Else
                        sPCent = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent = ""
                End If
                sX1 = "Percentage of Total Cost of Sales ($" & CStr(PLCos) & ")"

                PcntV = 0
                If ItemIncomeV <> 0 And ItemIncomeV - ItemCosV <> 0 Then
                    PcntV = ((ItemIncomeV - ItemCosV) / ItemIncomeV) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sGMPerCent = Space(iNbr) & FmtStr
                    Else
                        sGMPerCent = CStr(PcntV) & "%"
                    End If
                Else
                    sGMPerCent = ""
                End If
                PcntV = 0
                If TotAmount <> 0 And PLInc - PLCos <> 0 Then
                    PcntV = (TotAmount / (PLInc - PLCos)) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent2 = Space(iNbr) & FmtStr
                    Else
                        sPCent2 = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent2 = ""
                End If
                sX2 = "Percentage of Total Gross Profit ($" & CStr(PLInc - PLCos) & ")"
            End If

            ' The expense, other income ("8") and other expense ("9") sections follow the income
            ' pattern against PLExp, PLOInc and PLOExp.
            If sLastLD = "6" Then
                ItemExpenseV = TotAmount
                PcntV = 0
                Roundup(PLExp, 2)
                If TotAmount <> 0 And PLExp <> 0 Then
                    PcntV = (TotAmount / PLExp) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent = Space(iNbr) & FmtStr
                    Else
                        sPCent = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent = ""
                End If
                sX1 = "Percentage of Total Expense ($" & CStr(PLExp) & ")"
            End If

            If sLastLD = "8" Then
                ItemOthIncomeV = TotAmount
                PcntV = 0
                Roundup(PLOInc, 2)
                If TotAmount <> 0 And PLOInc <> 0 Then
                    PcntV = (TotAmount / PLOInc) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent = Space(iNbr) & FmtStr
                    Else
                        sPCent = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent = ""
                End If
                sX1 = "Percentage of Total Other Income ($" & CStr(PLOInc) & ")"
            End If

            If sLastLD = "9" Then
                ItemOthExpenseV = TotAmount
                PcntV = 0
                Roundup(PLOExp, 2)
                If TotAmount <> 0 And PLOExp <> 0 Then
                    PcntV = (TotAmount / PLOExp) * 100
                    Roundup(PcntV, 0)
                End If
                If PcntV <> 0 Then
                    If PrintToPrinter Then
                        FmtStr = Str(PcntV)
                        PLItem_PreparePercent(FmtStr)
                        sPCent = Space(iNbr) & FmtStr
                    Else
                        sPCent = CStr(PcntV) & "%"
                    End If
                Else
                    sPCent = ""
                End If
                sX1 = "Percentage of Total Other Expense ($" & CStr(PLOExp) & ")"
            End If
        End If

        ' Underlines the last row written, XLRow - 1, in the amount column, above where the total
        ' goes.
        DrawExcelLine(AmountCol, AmountCol)
        TotLines += 1

        ' Only "AT" and "ST" set a label here; account totals use the previous account's name.
        If sSummaryType = "AT" Then
            sX = "Total " & sLastAcName
        ElseIf sSummaryType = "ST" Then
            If sLastLD = "4" Then sX = "Total Item Income"
            If sLastLD = "5" Then sX = "Total Item Cost of Sales"
            If sLastLD = "6" Then sX = "Total Item Expenses"
            If sLastLD = "8" Then sX = "Total Item Other Income"
            If sLastLD = "9" Then sX = "Total Item Other Expenses"
        End If

        XLWS.Cells(XLRow, AcNameCol) = sX
        XLWS.Cells(XLRow, AmountCol) = sCrtAmount
        XLWS.Cells(XLRow, AmountCol).NumberFormat = "$#,###,###,##0"
        XLRow += 1
        TotLines += 1

        ' Section totals get a second border under the total row and a fill colour from RGBC1 to
        ' RGBC3 on that row.
        If sSummaryType = "ST" Then
            DrawExcelLine(AmountCol, AmountCol)
            TotLines += 1
            XLWS.Cells(XLRow - 1, AmountCol).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If

        ' An empty row separates each account block.
        If sSummaryType = "AT" Then
            XLRow += 1
            TotLines += 1
        End If

        If DoubleLine Then
            sColA = AmountCol
            sColB = sRightCol
            DrawExcelLine(sColA, sColB)
            DoubleLine = 0
        End If

        ' Percentage lines for the section. Values carry a leading apostrophe so Excel keeps them
        ' as text, such as "25%".
        If sSummaryType = "ST" Then
            If sLastLD = "4" Then
                XLWS.Cells(XLRow, AcNameCol) = sX1
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If

            ' The cost-of-sales section also writes Gross Profit, Gross Margin and the share of
            ' ledger gross profit, with a blank row before Gross Profit.
            If sLastLD = "5" Then
                XLWS.Cells(XLRow, AcNameCol) = sX1
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 2
                DrawExcelLine(AmountCol, AmountCol)
                TotLines += 1
                XLWS.Cells(XLRow, AcNameCol) = "Gross Profit"
                XLWS.Cells(XLRow, AmountCol) = sCrtMargin
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
                DrawExcelLine(AmountCol, AmountCol)
                TotLines += 1
                XLWS.Cells(XLRow - 1, AmountCol).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

                XLWS.Cells(XLRow, AcNameCol) = "Gross Margin"
                XLWS.Cells(XLRow, AmountCol) = "'" & sGMPerCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
                XLWS.Cells(XLRow, AcNameCol) = sX2
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent2
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If

            If sLastLD = "6" Then
                XLWS.Cells(XLRow, AcNameCol) = sX1
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If

            If sLastLD = "8" Then
                XLWS.Cells(XLRow, AcNameCol) = sX1
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If

            If sLastLD = "9" Then
                XLWS.Cells(XLRow, AcNameCol) = sX1
                XLWS.Cells(XLRow, AmountCol) = "'" & sPCent
                XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight
                XLRow += 1
            End If
            ' Leaves a blank row after each section summary.
            XLRow += 1
        End If
        ' Cleared so a later call cannot reuse the previous summary type.
        sSummaryType = ""
    End Sub

    ''' <summary>
    ''' Parses the value with Val, rounds it, pads it to 4 with AddSpaces, and appends "%" when it
    ''' is non-zero. A zero becomes empty when SpacesforZeroValues is set.
    ''' </summary>
    Sub PLItem_PreparePercent(FmtStr)
        Dim R As Double
        R = Val(FmtStr)
        Dim X As Decimal
        X = R
        Roundup(X, 0)
        R = CDbl(X)
        FmtStr = LTrim(Str(R))
        AddSpaces(FmtStr, 4, 0)
        If R <> 0 Then
            FmtStr += "%"
        Else
            If SpacesforZeroValues Then
                FmtStr = ""
            End If
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Draws a continuous bottom border on row XLRow - 1 across the given columns, so it marks the
    ''' row written last, not the row about to be written.
    ''' </summary>
    Private Sub DrawExcelLine(sLeftCol, sRightCol)
        XLWS.Range(XLWS.Cells(XLRow - 1, sLeftCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        Exit Sub
    End Sub

    ''' <summary>
    ''' Starts a page: resets the line count, sets the headings including the custom list selection,
    ''' and calls ReportHeading. On file output it sets column widths and writes the underlined
    ''' column heading row. It also sets sRightCol to AmountCol, which the double line in
    ''' PrintSummary uses.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Profit and Loss (by Item)"
        If PrintToFile Then
            MergeCols = "CC"
        End If

        HdgText2 = ""
        If SelectedListID > 0 Then
            HdgText2 = SelectedListName & " = " & SelectedListText
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrintToFile Then
            XLWS.Columns("A:A").ColumnWidth = 10
            XLWS.Columns(AcNameCol & ":" & AcNameCol).ColumnWidth = 20
            If ShowItemCode Then
                XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 20
                XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 40
                XLWS.Columns(AmountCol & ":" & AmountCol).ColumnWidth = 15
            Else
                XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 40
                XLWS.Columns(AmountCol & ":" & AmountCol).ColumnWidth = 15
            End If

            XLWS.Cells(XLRow, AcNameCol).HorizontalAlignment = Excel.Constants.xlLeft
            XLWS.Cells(XLRow, AmountCol).HorizontalAlignment = Excel.Constants.xlRight

            XLWS.Cells(XLRow, AcCodeCol).Value = "Account"
            If ShowItemCode Then
                XLWS.Cells(XLRow, ItemCodeCol).Value = "Item Number"
                XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            Else
                XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
                XLWS.Cells(XLRow, AmountCol).Value = "Amount"
            End If
            XLRow += 1
            sRightCol = AmountCol
            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If

        Exit Sub
    End Sub

    ''' <summary>
    ''' ItemSub, AcSub, sCrtAcCode, TotV and UnitsV must be set before calling. The match key is
    ''' type plus item plus account code, searched linearly. For example, two Sale lines of 100 and
    ''' 50 for one item on the same income account leave one entry of 150. The quantity is stored
    ''' only when the entry is created.
    ''' </summary>
    Private Sub UpdateTheArray(sTrnType)
        ' Adds to the array details for a single adjustment
        ' and if already there updates the Amount etc

        ArySub = 0
        For I = 1 To TotArySub
            If AryType(I) <> sTrnType Then Continue For
            If AryItemSub(I) <> ItemSub Then Continue For
            If AryAcCode(I) <> sCrtAcCode Then Continue For
            ArySub = I
            Exit For
        Next

        If ArySub = 0 Then
            TotArySub += 1
            ' Capacity grows by 500 entries at a time, with all six arrays resized together and
            ' existing slots preserved.
            If TotArySub > MaxArySub Then
                MaxArySub = MaxArySub + 500
                ReDim Preserve AryItemSub(MaxArySub)
                ReDim Preserve AryAcSub(MaxArySub)
                ReDim Preserve AryAcCode(MaxArySub)
                ReDim Preserve AryAmount(MaxArySub)
                ReDim Preserve AryQtySold(MaxArySub)
                ReDim Preserve AryType(MaxArySub)
            End If

            ArySub = TotArySub
            AryItemSub(ArySub) = ItemSub
            AryAcSub(ArySub) = AcSub
            AryAcCode(ArySub) = sCrtAcCode
            AryQtySold(ArySub) = CSng(UnitsV)
            AryType(ArySub) = sTrnType
        End If

        AryAmount(ArySub) = AryAmount(ArySub) + TotV
        Exit Sub
    End Sub

End Module
