' Builds a "Purchases by Currency" Excel worksheet. Dialogs collect a date range and format,
' supplier purchases are read, and only purchases whose currency differs from the local currency
' are kept; local-currency amounts only add to a separate total. Kept purchases are copied into
' the module's SBC_ parallel arrays, or merged per supplier in format "S". They are then filtered
' through a currency tick-box dialog and ordered by fixed-width sort keys whose last five
' characters point back at the SBC row. The write loop emits one row per key with foreign value,
' local value then and now, difference, rate and share of total, and opens a heading block
' whenever the currency changes. Supplier, currency and grand running totals live in module
' fields; each total routine copies them into the shared Tot* variables before calling
' PrintSummary.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportPCHCRY

    Private Const V As Boolean = True

    ''' <summary>
    ''' Parallel arrays holding one summarised purchase per subscript, so the same subscript in each
    ''' of the eleven arrays describes one row. Filling starts at 1 and index 0 stays unused. The
    ''' arrays are always resized together so their bounds stay equal.
    ''' </summary>
    Dim SBC_JobSub() As Int16
    Dim SBC_AcSub() As Int16
    Dim SBC_CardSub() As Integer
    Dim SBC_Src() As String
    Dim SBC_Date() As String
    Dim SBC_Ref() As String
    Dim SBC_Memo() As String
    Dim SBC_LocalAmount() As Decimal
    Dim SBC_ForeignAmount() As Decimal
    Dim SBC_CurrCode() As String
    Dim SBC_CurrRate() As Decimal

    ''' <summary>
    ''' Flag arrays set to -1 for each supplier, item or currency subscript met among the foreign
    ''' purchases; CurrencyFound decides which currencies appear in the tick-box list.
    ''' </summary>
    Dim AryCardFound() As Short
    Dim InvItemFound() As Short
    Dim CurrencyFound() As Short
    Dim AmountV As Decimal

    Dim ConvertedAmt As Decimal = 0
    Dim CurrSub As Int16 = 0

    ''' <summary>
    ''' When nonzero, DrawExcelLine draws a double border instead of a single one; PrintSummary
    ''' raises it only around the final Total Sales line and clears it straight after.
    ''' </summary>
    Dim DoubleLine As Int16 = 0
    Dim LinesPrinted As Int16
    Dim LocalCurrencyID As Int32
    ''' <summary>
    ''' Code of the currency group being written. It is empty before the first row, which is how the
    ''' write loop knows there is no previous group to total.
    ''' </summary>
    Dim LastCurrCode As String
    Dim LastCurrName As String
    Dim LastCurrRate As Double

    Dim MixedGTCurrencies As Int16
    Dim MixedItemCurrencies As Int16

    ''' <summary>
    ''' One-shot switch: PrintSummary skips its top border when this is True and then always sets it
    ''' back to False.
    ''' </summary>
    Dim NoUnderline As Boolean
    Dim SbcSub As Int16
    Dim TicksSelected As Int16
    Dim TicksTotal As Int16

    Dim TotSbcSub As Int16 'For the total number of subs in SaleByCard
    ''' <summary>
    ''' Current upper bound of the SBC_ arrays; TotSbcSub is the count actually filled and stays at
    ''' or below this bound.
    ''' </summary>
    Dim MaxSbcSub As Int16

    Dim TotLocal As Decimal
    Dim TotNow As Decimal
    Dim TotDiff As Decimal
    Dim TotRate As Decimal
    Dim TotSuppliers As Int16
    Dim TotForeign As Decimal
    Dim AvCost As Decimal
    ''' <summary>
    ''' Per-currency running totals, cleared each time a new currency heading is written and handed
    ''' to PrintSummary by PrintCurrencyTotals.
    ''' </summary>
    Dim CurrTotForeign As Decimal
    Dim CurrTotLocal As Decimal
    Dim CurrTotNow As Decimal
    Dim CurrTotDiff As Decimal
    Dim CurrTotRate As Decimal

    ''' <summary>
    ''' Per-supplier running totals, cleared by SetupNewSupplier whenever the supplier name changes
    ''' in the sorted output.
    ''' </summary>
    Dim CustTotForeign As Decimal
    Dim CustTotLocal As Decimal
    Dim CustTotNow As Decimal
    Dim CustTotDiff As Decimal
    Dim CustTotRate As Decimal
    ''' <summary>
    ''' GrandTotForeignLocal sums the local amounts of foreign rows that pass the currency filter,
    ''' and GrandTotLocal sums purchases already in the local currency. Together they form
    ''' GrandTotalSales, the base of every percentage.
    ''' </summary>
    Dim GrandTotForeign As Decimal
    Dim GrandTotForeignLocal As Decimal
    Dim GrandTotLocal As Decimal
    Dim GrandTotNow As Decimal
    Dim GrandTotDiff As Decimal
    Dim GrandTotRate As Integer

    Dim GrandTotalSales As Decimal

    Dim sCrtCurr As String
    Dim sCrtCustIdent As String
    Dim sCrtDiff As String
    Dim sCrtPercent As String
    Dim sCrtForeign As String
    Dim sCrtLocal As String
    Dim sCrtNow As String
    Dim sDeductionName As String
    Dim sFilterItem As String
    Dim sLastName As String
    Dim sGroupName As String
    Dim XCurrUID As String

    ''' <summary>
    ''' Worksheet column letters assigned once per run from the report format, so the body rows and
    ''' the headings in DoNewPage address the same columns.
    ''' </summary>
    Dim ForeignValCol As String
    Dim LocalThenCol As String
    Dim LocalNowCol As String

    '*************************************************************************************
    '*********************Purchases by Currency*******************************************
    '*************************************************************************************


    Public Sub PURCHCRYReport(ByRef RptNo As Object)
        ' Resets the shared report state, much of it declared outside this module, so a second run
        ' in the same session starts from zero counters and empty names.
        DoubleLine = 0
        NbrCurrencies = 0
        NewPage = 0
        NeedHdg = -1
        NoPageNbr = 0
        PageNbr = 0
        PrtCancelled = 0
        PageNbr = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotLines = 0
        sLastName = ""
        TotSuppliers = 0
        TotItems = 0
        DoubleLine = 0
        LongestCustName = 0
        LongestItemCode = 0
        MixedGTCurrencies = 0
        SalesFound = 0
        TotArySub = 0
        TotCardSub = 0
        TotListSub = 0
        LastCurrCode = ""
        sLastName = ""
        sSummaryType = ""
        sXItemCode = ""
        sXItemName = ""
        UseStandardCost = 0
        GrandTotForeign = 0.0
        GrandTotForeignLocal = 0.0
        GrandTotLocal = 0.0
        GrandTotNow = 0.0
        GrandTotDiff = 0.0
        GrandTotRate = 0
        GrandTotalSales = 0.0

        '************************************   This is for new format  ********************
        If DatefromKeys <> True Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                Call MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                Call MainWrapup()
                Exit Sub
            End If

            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
        End If
        If EscapeKeyPressed = True Then Exit Sub
        ' Converts the chosen dates into the ODBC, year-month-day and flipped forms held in shared
        ' variables, before any purchase data is read.
        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)


        Call GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)


        ' A cancelled format dialog returns straight away, without calling MainWrapup.
        FilterCRYFormat.ShowDialog()
        If ExitOkay = False Then Exit Sub

        ' Supplier grouping is forced on and item grouping off here, which decides which of the
        ' later blocks run.
        ReportbySupplier = -1
        SortBySupplier = True

        ReportByItem = 0
        SortbyItem = False

        '*****************************Read Suppliers first  ****************************
        If SuppliersHaveBeenReadByID = False Then
            Call ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
        End If

        '*******************This is for Non-Sorted Items ************************
        If ReportByItem <> 0 Then
            If FullItemsHaveBeenRead = False Then
                Do
                    Call ReadItemsByID(MaxItemSub, TotItemSub)
                    If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
                Loop While TimeOutError = True
            End If


            If TotItemSub = 0 Then
                sTxt = "No Items found in the data file"
                iMsgR = MsgBox(sTxt, vbOKOnly + vbApplicationModal + vbDefaultButton1, "No data for report")
                Call MainWrapup()
                Exit Sub
            End If
            ReDim InvItemFound(TotItemSub)
        End If

        ' After this call the SmplPurch arrays, rows 1 to TotArySub, are read as the purchase
        ' list.
        Call ReadSimpleSupplierPurchases()

        If TotArySub = 0 Then
            sTxt = "No Purchases found in the date range for the Report "
            iMsgR = MsgBox(sTxt, vbOKOnly + vbApplicationModal + vbDefaultButton1, "No data for report")
            ' Unlike the dialog cancellations, this exit jumps to AllDone and so skips MainWrapup.
            GoTo AllDone
        End If
        ' The flag arrays are sized to the currency and supplier counts, so any subscript from 1
        ' up to those counts can be marked.
        ReDim CurrencyFound(TotCurrencySub)
        ReDim AryCardFound(TotSupplSub)
        '**********************************************************************************
        'This summarises the purchases by supplier
        '****************************************************************************
        TotSbcSub = 0
        MaxSbcSub = 0

        ' Arrays start with bound 0, so the first new row always exceeds MaxSbcSub and grows them
        ' to bound 500. They grow by another 500 each time the count passes the bound.
        ReDim SBC_JobSub(MaxSbcSub) '0 based
        ReDim SBC_AcSub(MaxSbcSub)
        ReDim SBC_CardSub(MaxSbcSub)
        ReDim SBC_Src(MaxSbcSub)
        ReDim SBC_Date(MaxSbcSub)
        ReDim SBC_Ref(MaxSbcSub)
        ReDim SBC_Memo(MaxSbcSub)
        ReDim SBC_LocalAmount(MaxSbcSub)
        ReDim SBC_ForeignAmount(MaxSbcSub)
        ReDim SBC_CurrCode(MaxSbcSub)
        ReDim SBC_CurrRate(MaxSbcSub)

        For ArySub = 1 To TotArySub
            SupplSub = SmplPurchCardSub(ArySub)
            sCrtForeignCode = SmplPurchCurrCode(ArySub)
            ' Purchases already in the local currency have no exchange difference. The Else branch
            ' only adds them to GrandTotLocal, so they still count in the percentage base.
            If sCrtForeignCode <> LocalCurrencyCode Then
                For I = 1 To TotCurrencySub
                    If CurrencyCode(I) = sCrtForeignCode Then
                        CurrencyFound(I) = -1
                        ' NbrCurrencies rises once per matching purchase row, not once per
                        ' distinct currency, and later becomes the dialog's TotTBSub.
                        NbrCurrencies += 1
                        Exit For
                    End If
                Next

                AryCardFound(SupplSub) = -1

                SbcSub = 0
                ' In format "S" a linear search over rows 1 to TotSbcSub finds a supplier already
                ' present, so later purchases add into that row instead of making a new one.
                If ReportFormat = "S" Then
                    'THIS IS TO BRING TOTALS WHERE SUPPLIER HAS BEEN ALREADY CREATED 
                    For I = 1 To TotSbcSub
                        If SBC_CardSub(I) = SupplSub Then
                            SbcSub = I
                            Exit For
                        End If
                    Next

                End If

                ' And binds tighter than Or, so a new row is added when the format is "S" and no
                ' row was found, or whenever the format is "D". Example: with MaxSbcSub 500 and
                ' TotSbcSub reaching 501, all arrays grow with Preserve to bound 1000.
                If ReportFormat = "S" And SbcSub = 0 Or ReportFormat = "D" Then
                    TotSbcSub += 1
                    If TotSbcSub > MaxSbcSub Then
                        MaxSbcSub += 500
                        ReDim Preserve SBC_JobSub(MaxSbcSub)
                        ReDim Preserve SBC_AcSub(MaxSbcSub)
                        ReDim Preserve SBC_CardSub(MaxSbcSub)
                        ReDim Preserve SBC_Src(MaxSbcSub)
                        ReDim Preserve SBC_Date(MaxSbcSub)
                        ReDim Preserve SBC_Ref(MaxSbcSub)
                        ReDim Preserve SBC_Memo(MaxSbcSub)
                        ReDim Preserve SBC_LocalAmount(MaxSbcSub)
                        ReDim Preserve SBC_ForeignAmount(MaxSbcSub)
                        ReDim Preserve SBC_CurrCode(MaxSbcSub)
                        ReDim Preserve SBC_CurrRate(MaxSbcSub)
                    End If
                End If
                ' SbcSub of 0 means a new row at TotSbcSub takes every field of the purchase.
                ' Otherwise only the two amounts are added, so a merged row keeps the date,
                ' reference and currency code of that supplier's first foreign purchase.
                If SbcSub = 0 Then
                    SBC_JobSub(TotSbcSub) = SmplPurchJobSub(ArySub)
                    SBC_AcSub(TotSbcSub) = SmplPurchAcSub(ArySub)
                    SBC_CardSub(TotSbcSub) = SupplSub
                    SBC_Src(TotSbcSub) = SmplPurchSrc(ArySub)
                    SBC_Date(TotSbcSub) = SmplPurchDate(ArySub)
                    SBC_Ref(TotSbcSub) = SmplPurchRef(ArySub)
                    SBC_Memo(TotSbcSub) = SmplPurchMemo(ArySub)
                    SBC_LocalAmount(TotSbcSub) = SmplPurchLocalAmount(ArySub)
                    SBC_ForeignAmount(TotSbcSub) = SmplPurchForeignAmount(ArySub)
                    SBC_CurrCode(TotSbcSub) = SmplPurchCurrCode(ArySub)

                    ' The stored rate is a fixed 1; the rate written on each row is derived later
                    ' from the two amounts.
                    SBC_CurrRate(TotSbcSub) = 1
                Else
                    SBC_LocalAmount(SbcSub) += SmplPurchLocalAmount(ArySub)
                    SBC_ForeignAmount(SbcSub) += SmplPurchForeignAmount(ArySub)
                End If

            Else 'This is when both local and foreign currencies are the same so they are excluded from the report
                GrandTotLocal += SmplPurchLocalAmount(ArySub)

            End If

        Next


        If TotSbcSub = 0 Then
            sTxt = "No Foreign Sales found for the Report "
            iMsgR = MsgBox(sTxt, vbOKOnly + vbApplicationModal + vbDefaultButton1, "No data for report")
            GoTo AllDone
        End If


        ' From here TotArySub counts SBC rows, and ArySub indexes the SBC_ arrays rather than the
        ' SmplPurch ones.
        TotArySub = TotSbcSub

        '************** Get TickBoxes for Currency *************************************
        If ReportbySupplier <> 0 Then
            ' The selection arrays are sized by currency subscript. Each list entry carries its
            ' currency subscript I, and all entries start ticked so every currency is selected by
            ' default.
            ReDim AryTBItemSelected(TotCurrencySub)
            ReDim TickBoxUID(TotCurrencySub)
            FilterTickBoxes.LstGroup.Items.Clear()
            FilterTickBoxes.CurrentArray = "SALECRY"
            FilterTickBoxes.Text = "Currencies"
            FilterTickBoxes.LblHeading.Text = "Select your Currencies"

            For I = 1 To TotCurrencySub 'Total Currencies
                If CurrencyFound(I) <> 0 Then
                    sX = CurrencyCode(I) & "  " & CurrencyName(I)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX, I))
                End If
            Next
            FilterTickBoxes.TotTBSub = NbrCurrencies
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next

            TicksTotal = TotSupplSub
            FilterTickBoxes.Text = "Currencies"
            FilterTickBoxes.LblHeading.Text = "Select your Currencies"
            FilterTickBoxes.CanPreSelect = -1
            FilterTickBoxes.Showing = -1

            ' The load handler is called directly, with the list already filled, before the form
            ' is shown modally.
            Call FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                Call MainWrapup()
                Exit Sub
            End If
        End If

        '************** Get TickBoxes for items *************************************
        If ReportByItem <> 0 Then
            ReDim AryTBItemSelected(TotItemSub)
            ReDim TickBoxUID(TotItemSub)
            FilterTickBoxes.LstGroup.Items.Clear()
            FilterTickBoxes.CurrentArray = "SALECRY"

            For ItemSub = 1 To TotItemSub
                If InvItemFound(ItemSub) <> 0 Then
                    sCrtItemCode = InvItemCode(ItemSub)
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub), ItemSub))
                    TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                End If
            Next
            FilterTickBoxes.TotTBSub = TotItemSub
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next
            TicksTotal = TotItemSub
            FilterTickBoxes.Text = "Items"
            FilterTickBoxes.LblHeading.Text = "Select your Items"
            FilterTickBoxes.CanPreSelect = -1
            FilterTickBoxes.Showing = -1
            Call FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())

            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                Call MainWrapup()
                Exit Sub
            End If

        End If
        '***************************************************************************

        sX = "ABCDEFGHIJKL"
        NextCol = 1
        CustNameCol = Mid(sX, NextCol, 1) : NextCol += 1
        If ReportFormat = "S" Then
        Else
            DateCol = Mid(sX, NextCol, 1) : NextCol += 1
            InvNoCol = Mid(sX, NextCol, 1) : NextCol += 1
        End If
        ForeignValCol = Mid(sX, NextCol, 1) : NextCol += 1
        LocalThenCol = Mid(sX, NextCol, 1) : NextCol += 1
        LocalNowCol = Mid(sX, NextCol, 1) : NextCol += 1
        DiffCol = Mid(sX, NextCol, 1) : NextCol += 1
        RateCol = Mid(sX, NextCol, 1) : NextCol += 1
        PercentCol = Mid(sX, NextCol, 1) : NextCol += 1
        sRightCol = PercentCol


        ' Lines per page default to 66 portrait and 48 landscape for the 9-point font unless
        ' PTLines supplies its own counts. RptLines feeds the new-page test of RptLines - 8 in the
        ' write loop.
        If BodyFont = 0 Then BodyFont = 9
        '***************************  These are normal font
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If

        RptLines = PtrtLines

        PrnOrient = 1

        '*****************************************************************************************
        If ReportbySupplier <> 0 Then

            ReDim SortArray(TotArySub)
            SortSub = 0
            For ArySub = 1 To TotArySub
                ' sCrtForeignCode is set before GetCurrencyValues is called, and the check after
                ' it reads AryTBItemSelected at CurrencySub. Rows skipped there get no sort key,
                ' so they are neither written nor counted in the totals.
                sCrtForeignCode = SBC_CurrCode(ArySub)
                Call GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)
                If AryTBItemSelected(CurrencySub) = 0 Then Continue For
                SupplSub = SBC_CardSub(ArySub)
                sCrtSupplName = Left(ArySupplName(SupplSub), 30)
                sXDate = SBC_Date(ArySub)
                Call FlipDateNZ(sXDate)
                sXSub = ArySub
                ' Left-pads the row subscript to five digits, so 42 becomes "00042" and fills the
                ' key's last five characters.
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop

                SortSub += 1

                ' Only rows that pass the currency filter add to GrandTotForeignLocal, so the
                ' percentage base follows the currency selection.
                GrandTotForeignLocal += SBC_LocalAmount(ArySub)

                ' The sort key is 46 characters: currency code from 1, supplier name from 6,
                ' flipped date from 36, and the five-digit row subscript as the last five
                ' characters. Sorting therefore groups rows by currency, then supplier, then date.
                If SortBySupplier = True Then
                    SortLen = 46
                    SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, 5) = sXCurrCode
                    Mid(SortArray(SortSub), 6, 30) = sCrtSupplName
                    Mid(SortArray(SortSub), 36, 6) = sXDate
                    Mid(SortArray(SortSub), SortLen - 4, 5) = sXSub
                End If

            Next

        End If

        ' Every row and summary percentage divides a local amount by this sum.
        GrandTotalSales = GrandTotForeignLocal + GrandTotLocal

        TotSortSub = SortSub

        ' Sorts entries 1 to TotSortSub; the order of rows in the workbook follows the sorted
        ' keys.
        Call QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Output always goes to Excel; a cancelled file choice leaves the sub without calling
        ' MainWrapup.
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToFile = -1
            PrintToPrinter = 0
            ExcelFile = -1

            ExcelOutputFile = True
            OutputFileType = "EXCEL"

        Else
            Exit Sub
        End If

        '********************************************************************************************************************************
        '************************************* This is for printing to Excel  ***************************************
        '****************************************************************************************************************
        sX = "P"

        'This opens an instance of Excel to allow this module to write the data to an EXCEL spreadsheet
        'This is used if the user wants to bypass the printing process and write the output directly to Excel
        '****************************************** This is for spreadsheet *********************************

        Call OpenExcelFile(XLAPP, XLWB, XLWS, sX)

        ' XLRow is the next worksheet row to write; every writer in this module reads and advances
        ' it.
        XLRow = 1
        ExcelFile = -1 '**************************************** Only to print onto Excel at this stage ***********************
        ShowPrtDialog = 0
        For SortSub = 1 To TotSortSub

            ' The progress maximum is TotArySub, the count of SBC rows, while the bar advances by
            ' SortSub. When some currencies are unticked, the bar stops short of its maximum.
            If SortSub = 1 And PrintToFile <> 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotArySub

                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Recovers the SBC row from the key: Mid from position 42 returns the five-digit
            ' suffix, e.g. "00042", which Val turns into 42.
            ArySub = Val(Mid(SortArray(SortSub), SortLen - 4))
            sCrtForeignCode = SBC_CurrCode(ArySub)
            SupplSub = SBC_CardSub(ArySub)
            sCrtSupplName = ArySupplName(SupplSub)
            sCrtDate = SBC_Date(ArySub)
            sCrtInvNo = SBC_Ref(ArySub)
            sCrtForeignCode = sCrtForeignCode
            Call GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)

            ' In demo mode, unless Lorlaro is set, writing stops once TotLines or XLRow passes 30.
            ' The cease message is written, and PrtCancelled then blocks the closing totals.
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then ' can only print max 30 lines in demo mode
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If

            ' A change of currency closes the previous group first: its totals are written before
            ' the CurrTot fields are cleared below. On the first row LastCurrCode is empty, so
            ' nothing is totalled.
            If sCrtForeignCode <> LastCurrCode Then
                If LastCurrCode <> "" Then
                    Call PrintSupplierTotals()
                    Call PrintCurrencyTotals()
                End If
                ' Example: with RptLines 66, a new page is requested once 58 lines have been used.
                If TotLines >= RptLines - 8 Then NewPage = -1 : NeedHdg = 0
                If NewPageFlag <> 0 Then
                    NeedHdg = -1 'if newpageflag is on then also need heading set
                    PageNbr = 0
                End If
                If NeedHdg <> 0 Or NewPage <> 0 Then
                    Call DoNewPage()
                End If

                CurrencyToForeign = -1
                CurrencytoLocal = 0

                ' XExchRate, read in this heading and in each row's local-now figure, is taken as
                ' it stands after this call with the direction flags set just above.
                Call GetCurrencyRate(2)

                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True

                sTxt = sCrtForeignCode & "   " & sXCurrName
                If CurrencyIsLocal = False Then sTxt &= "  " & XExchRate
                XLWS.Cells(XLRow, "A").Value = sTxt
                XLRow += 1
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = False
                ' LastCurrCode takes sXCurrCode from GetCurrencyValues, and the next row's
                ' sCrtForeignCode is compared with it to detect the next group.
                LastCurrCode = sXCurrCode
                LastCurrName = sXCurrName
                LastCurrRate = XCurrRate
                CurrTotForeign = 0.0
                CurrTotLocal = 0.0
                CurrTotNow = 0.0
                CurrTotDiff = 0.0
                CurrTotRate = 0.0
            End If


            If ReportbySupplier <> 0 Then
                ' Supplier changes are detected by name, not subscript; SetupNewSupplier clears
                ' the supplier totals and records the new name.
                If sCrtSupplName <> sLastName Then
                    '*********************************  Only do next step if more than one card  **********************
                    If sLastName <> "" Then Call PrintSupplierTotals()
                    Call SetupNewSupplier()

                End If
            End If
            sCrtDate = SBC_Date(ArySub)
            sCrtRef = SBC_Ref(ArySub)

            ' The local-now figure below revalues the foreign amount at the current rate. Example:
            ' foreign 1000 with XExchRate 0.65 gives 1000 × (1 / 0.65) ≈ 1538.46 local.
            TotForeign = SBC_ForeignAmount(ArySub)
            '*******Print Record ************************


            FmtStr = TotForeign
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtForeign = FmtStr
            '********  LOCAL AMOUNT  **************************
            TotLocal = SBC_LocalAmount(ArySub)

            ' After formatting, local amounts under 1000 in absolute value get two trailing
            ' spaces; the now figure uses the same TotLocal test.
            FmtStr = TotLocal
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            If Math.Abs(TotLocal) < 1000 Then
                FmtStr &= "  "
            End If
            sCrtLocal = FmtStr
            '*********************   LOCAL AMOUNT NOW

            TotNow = (SBC_ForeignAmount(ArySub) * (1 / XExchRate))
            FmtStr = TotNow
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            If Math.Abs(TotLocal) < 1000 Then
                FmtStr &= "  "
            End If
            sCrtNow = FmtStr
            ' Difference is booked local minus revalued local. Example: booked at 1600 and worth
            ' 1538.46 now gives 61.54.
            TotDiff = TotLocal - TotNow
            FmtStr = TotDiff
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtDiff = FmtStr

            '***************************  Rate of exchange
            If TotForeign <> 0 And TotLocal <> 0 Then
                ' The rate is foreign per unit of booked local: 1000 foreign over 1600 local gives
                ' 0.625. If either amount is zero it falls back to 1, so this division never runs
                ' on zero.
                AmtV = TotForeign / TotLocal
            Else
                AmtV = 1
            End If
            Call Roundit(AmtV, 3)
            FmtStr = AmtV
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtRate = FmtStr
            '****************************

            '****************************  Percentages
            TotPercent = TotLocal / GrandTotalSales * 100
            ' Example: 1600 local against a 20000 base gives 8, written with a trailing " %". This
            ' code does not restore FmtDecimals and FmtLen, so later PrepareFigs calls here see 3
            ' and 4 unless something else changes them.
            Call Roundit(TotPercent, 3)
            FmtStr = TotPercent
            FmtDecimals = 3
            FmtLen = 4
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtPercent = FmtStr
            '********  PRINT LINE  ****************
            If TotPercent <> 0 Then sCrtPercent &= " %"

            '********* Supplier name  *****************************************
            XLWS.Cells(XLRow, CustNameCol).Value = sCrtSupplName
            If ReportFormat = "S" Then

            Else
                ' The leading apostrophe makes Excel keep the date and reference as text instead
                ' of converting them.
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtRef
            End If

            XLWS.Cells(XLRow, ForeignValCol).Value = sCrtForeign
            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, LocalNowCol).Value = sCrtNow
            XLWS.Cells(XLRow, DiffCol).Value = sCrtDiff
            XLWS.Cells(XLRow, RateCol).Value = sCrtRate
            XLWS.Cells(XLRow, PercentCol).Value = sCrtPercent
            XLRow += 1
            '***********************************************************************************
            LinesPrinted += 1
            TotLines += 1
            SomethingPrinted = -1

            ' Each written row feeds three levels of totals: supplier, currency and grand.
            CustTotForeign += TotForeign
            CustTotLocal += TotLocal
            CustTotNow += TotNow
            CustTotDiff += TotDiff
            CustTotRate += TotRate

            CurrTotForeign += TotForeign
            CurrTotLocal += TotLocal
            CurrTotNow += TotNow
            CurrTotDiff += TotDiff
            CurrTotRate += TotQtySold '  This is used to add average
            GrandTotForeign += TotForeign
            GrandTotNow += TotNow
            GrandTotDiff += TotDiff
            GrandTotRate += TotRate
            sLastName = sCrtSupplName

            If PrintToFile <> 0 Then Progress.PBar.Value = SortSub
            ' DoEvents lets the progress form repaint and gives key handling a chance to set
            ' EscapeKeyPressed, which is checked next.
            Application.DoEvents()

            If EscapeKeyPressed = True Then
                PrtCancelled = -1
                Exit For
            End If

        Next
        '*********************************************************************************************************
        '********** NOW PRINT OUT ANY TOTALS **********************************
        '**********************************************************************
        If Not PrtCancelled Then
            ' Not on these Int16 flags acts as a test only because they hold 0 or -1: Not 0 is -1
            ' (True) and Not -1 is 0. The last supplier and currency groups are totalled here
            ' because no later change of name or currency triggers them.
            If SomethingPrinted <> 0 Then
                If ReportbySupplier <> 0 Then

                    Call PrintSupplierTotals()
                End If
                Call PrintCurrencyTotals()
                ' The grand total loads the Tot* fields from the grand figures, taking TotLocal
                ' from GrandTotForeignLocal. PrintSummary in "GT" mode then adds the local and
                ' overall lines beneath.
                If Not NewPageFlag Then
                    TotForeign = GrandTotForeign
                    TotLocal = GrandTotForeignLocal
                    TotNow = GrandTotNow
                    TotDiff = GrandTotDiff
                    TotRate = GrandTotRate
                    sCrtCurr = ""
                    sSummaryType = "GT" '"GRAND TOTAL"
                    Call PrintSummary()
                End If
            Else

                sTxt = "No output to print for Report " 'This exit can only happen here since trans have been counted for printing
                iMsgR = MsgBox(sTxt, vbOKOnly + vbApplicationModal + vbDefaultButton1, "No data for report")
            End If
        End If

        ' MainWrapup runs on the normal path and after an escape or demo stop; the no-data exits
        ' above jump past it to AllDone.
        Call MainWrapup()
AllDone:
    End Sub

    ''' <summary>
    ''' Copies the currency running totals into the shared Tot* fields that PrintSummary formats,
    ''' tagged "CRYT"; a blank row follows when NewPageFlag is set.
    ''' </summary>
    Private Sub PrintCurrencyTotals()
        TotForeign = CurrTotForeign
        TotLocal = CurrTotLocal
        TotNow = CurrTotNow
        TotDiff = CurrTotDiff
        TotRate = CurrTotRate
        sSummaryType = "CRYT"
        Call PrintSummary()
        If NewPageFlag <> 0 Then XLRow += 1
    End Sub

    ''' <summary>
    ''' Starts a supplier group by clearing the supplier totals and line count and counting the
    ''' supplier. The caller must set sCrtSupplName first, since it becomes sLastName.
    ''' </summary>
    Private Sub SetupNewSupplier()
        CustTotForeign = 0.0
        CustTotLocal = 0.0
        CustTotNow = 0.0
        CustTotDiff = 0.0
        CustTotRate = 0.0
        LinesPrinted = 0
        TotSuppliers += 1
        sLastName = sCrtSupplName

    End Sub

    Private Sub PrintSupplierTotals()
    End Sub

    ''' <summary>
    ''' Writes the page heading and the two column-title rows at XLRow. Only a call made while
    ''' nothing is printed sets the page layout; later calls add a horizontal page break only when
    ''' NeedHdg and NewPageFlag are both nonzero.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Purchases by Currency"
        HdgText2 = ""
        MergeCols = "CE"
        If SomethingPrinted <> 0 Then
            If NeedHdg = 0 Then
                NewPage = 0
            Else
                If NewPageFlag <> 0 Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1
                    PageNbr = 0
                End If
            End If
        Else

            ' Page setup happens while nothing is printed: existing breaks are cleared, a vertical
            ' break is placed at the cell at row 52, column 18, and the sheet is fitted to one
            ' page wide with no height limit. Zoom must be False for Excel to apply the FitToPages
            ' settings.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 18))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False

        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' If ReportHeading leaves PrtCancelled nonzero, the column widths and titles are not
        ' written.
        If PrtCancelled <> 0 Then Exit Sub

        XLWS.Columns("A:A").ColumnWidth = 25
        XLWS.Columns(RateCol & ":" & PercentCol).ColumnWidth = 10
        If ReportFormat = "S" Then
            XLWS.Columns(ForeignValCol & ":" & DiffCol).ColumnWidth = 12
        Else

            XLWS.Columns(DateCol & ":" & DiffCol).ColumnWidth = 11
        End If

        ' Number formats apply to whole columns, so they cover rows already written as well as
        ' rows written later.
        XLWS.Columns(ForeignValCol & ":" & DiffCol).NumberFormat = "#,##0.00"
        XLWS.Columns(RateCol & ":" & RateCol).NumberFormat = "#,##0.00"
        XLWS.Columns(PercentCol & ":" & PercentCol).NumberFormat = "0.00%"
        XLWS.Range(XLWS.Cells(XLRow, ForeignValCol), XLWS.Cells(XLRow, PercentCol)).HorizontalAlignment = Excel.Constants.xlRight

        ' Titles span two rows, e.g. "Local" over "Then" and "Local" over "Now". The second row
        ' gets a bottom border, and the row after it is unbolded for the data.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Cells(XLRow, ForeignValCol).Value = "Foreign"
        XLWS.Cells(XLRow, LocalThenCol).Value = "Local"
        XLWS.Cells(XLRow, LocalNowCol).Value = "Local"
        XLWS.Cells(XLRow, RateCol).Value = "Exchange"
        XLWS.Cells(XLRow, PercentCol).Value = "Percentage"
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, ForeignValCol), XLWS.Cells(XLRow, PercentCol)).HorizontalAlignment = Excel.Constants.xlRight

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

        XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
        If ReportFormat = "S" Then

        Else

            XLWS.Cells(XLRow, DateCol).Value = "Date"
            XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
        End If
        XLWS.Cells(XLRow, ForeignValCol).Value = "Value"
        XLWS.Cells(XLRow, LocalThenCol).Value = "Then"
        XLWS.Cells(XLRow, LocalNowCol).Value = "Now"
        XLWS.Cells(XLRow, DiffCol).Value = "Difference"
        XLWS.Cells(XLRow, RateCol).Value = "Rate"
        XLWS.Cells(XLRow, PercentCol).Value = "Of Total"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub

    ''' <summary>
    ''' Formats the shared TotForeign, TotLocal, TotNow and TotDiff like a data row, adding
    ''' AddDollar, and derives rate and percentage from them. sSummaryType "GT" adds the grand-total
    ''' block; the type is cleared at the end, so each caller must set it again.
    ''' </summary>
    Private Sub PrintSummary()
        Dim sObjStr As Object
        FmtStr = TotForeign
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        ' AddDollar takes an Object argument, so the string passes through an Object variable and
        ' is copied back.
        sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
        sCrtForeign = FmtStr
        FmtStr = TotLocal
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
        sCrtLocal = FmtStr
        FmtStr = TotNow
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
        sCrtNow = FmtStr

        FmtStr = TotDiff
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
        sCrtDiff = FmtStr
        '***************************  Rate of exchange
        If TotForeign <> 0 And TotLocal <> 0 Then
            AmtV = TotForeign / TotLocal
        Else
            AmtV = 1
        End If
        Call Roundit(AmtV, 3)
        FmtStr = AmtV
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtRate = FmtStr

        '****************************  Percentages
        TotPercent = TotLocal / GrandTotalSales * 100
        Call Roundit(TotPercent, 3)
        FmtStr = TotPercent
        FmtDecimals = 3 : FmtLen = 4
        Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtPercent = FmtStr
        If TotPercent <> 0 Then sCrtPercent &= " %"
        '*************************************************************

        If sSummaryType <> "GT" Then
            ' Non-grand summaries put a border on the row above them, closing off the rows they
            ' total, unless NoUnderline asked to skip it once.
            If NoUnderline = False Then DrawExcelLine()
        End If
        NoUnderline = False

        XLWS.Cells(XLRow, PercentCol).NumberFormat = "0.00%"
        ' For the grand total a blank row is skipped first; DrawExcelLine borders the row above
        ' XLRow, so the line falls on that blank row.
        If sSummaryType = "GT" Then
            XLRow += 1
            DrawExcelLine()
            XLWS.Cells(XLRow, "A").Value = "Total Foreign Sales"

            XLWS.Range(XLWS.Cells(XLRow, ForeignValCol), XLWS.Cells(XLRow, DiffCol)).NumberFormat = "$##,###,###.##"
        End If
        XLWS.Cells(XLRow, ForeignValCol).Value = sCrtForeign
        XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
        XLWS.Cells(XLRow, LocalNowCol).Value = sCrtNow
        XLWS.Cells(XLRow, DiffCol).Value = sCrtDiff
        XLWS.Cells(XLRow, RateCol).Value = sCrtRate
        XLWS.Cells(XLRow, PercentCol).Value = sCrtPercent
        XLRow += 1

        ' Beneath the foreign figure come two more lines: local-currency purchases with their
        ' share, then the overall total at 100%. Example: foreign rows of 15000 local and local
        ' purchases of 5000 give 75% and 25% of 20000.
        If sSummaryType = "GT" Then
            XLRow += 1
            DrawExcelLine()

            FmtStr = GrandTotLocal
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
            sCrtLocal = FmtStr
            TotPercent = GrandTotLocal / GrandTotalSales * 100
            Call Roundit(TotPercent, 3)
            FmtStr = TotPercent
            FmtDecimals = 3 : FmtLen = 4
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtPercent = FmtStr
            If TotPercent <> 0 Then sCrtPercent &= " %"
            XLWS.Cells(XLRow, "A").Value = "Total Local Sales"
            XLWS.Range(XLWS.Cells(XLRow, LocalThenCol), XLWS.Cells(XLRow, DiffCol)).NumberFormat = "$##,###,###.##"
            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, PercentCol).Value = sCrtPercent
            XLRow += 2
            DrawExcelLine()

            ' This sum equals GrandTotalSales as computed in the main routine, which is why its
            ' percentage is written as a fixed 100%.
            FmtStr = GrandTotForeignLocal + GrandTotLocal
            Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            sObjStr = FmtStr : Call AddDollar(sObjStr) : FmtStr = sObjStr
            sCrtLocal = FmtStr

            XLWS.Cells(XLRow, "A").Value = "Total Sales"
            XLWS.Range(XLWS.Cells(XLRow, LocalThenCol), XLWS.Cells(XLRow, DiffCol)).NumberFormat = "$##,###,###.##"
            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, PercentCol).Value = "100%"
            XLRow += 1
            ' DoubleLine is raised only for this border and reset at once so other lines stay
            ' single; the fill then colours the Total Sales row just written.
            DoubleLine = -1
            Call DrawExcelLine()
            DoubleLine = 0
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

        End If

        sSummaryType = ""

    End Sub

    ''' <summary>
    ''' Draws a bottom border on row XLRow - 1 from the foreign-value column to the percent column,
    ''' so callers advance XLRow past the row to underline before calling it. DoubleLine picks a
    ''' double border instead of a single one.
    ''' </summary>
    Private Sub DrawExcelLine()
        If DoubleLine <> 0 Then
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
    End Sub


End Module
