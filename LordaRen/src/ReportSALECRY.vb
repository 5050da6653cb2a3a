' Builds an Excel workbook of foreign-currency sales for a chosen date range. It reads customer
' sales and keeps only those not in the local currency, whose amounts go into a separate local
' total. The kept sales go into the SBC_ parallel arrays, either one row per sale (format "D") or
' one merged row per customer (format "S"). A tick-box dialog picks currencies, and a fixed-width
' sort key orders rows by currency, customer name and date. The main loop then writes each row
' with foreign value, local value then and now, difference, rate and share of all sales; currency
' breaks and the end of the run call PrintSummary through shared Tot* fields. Module-level fields
' carry totals, column letters and page state between the routines, so SALCRYReport resets them
' before anything is read.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Excel

Module ReportSALECRY
    Const V As Boolean = True

    ''' <summary>
    ''' The SBC_ arrays run in parallel, are used from index 1 to TotSbcSub, and grow together by
    ''' MaxSbcSub; any new SBC_ field must be sized and preserved wherever the others are.
    ''' </summary>
    Dim SBC_JobSub() As Short
    Dim SBC_AcSub() As Short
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
    ''' InvItemFound is sized only on the item path; CurrencyFound flags, by currency index, each
    ''' currency seen in a foreign sale so only those reach the tick list.
    ''' </summary>
    Dim InvItemFound() As Short
    Dim CurrencyFound() As Short

    Dim AmountV As Decimal
    Dim ConvertedAmt As Decimal

    Dim CurrSub As Short
    Dim DoubleLine As Short
    Dim LinesPrinted As Short
    Dim LocalCurrencyID As Integer

    ''' <summary>
    ''' LastCurrCode is empty until the first currency heading is written, and a change in it marks
    ''' a currency break in the sorted output.
    ''' </summary>
    Dim LastCurrCode As String
    Dim LastCurrName As String
    Dim LastCurrRate As Double
    Dim MixedGTCurrencies As Short
    Dim MixedItemCurrencies As Short
    Dim NoUnderline As Boolean
    Dim SbcSub As Short
    Dim TicksSelected As Short
    Dim TicksTotal As Short
    Dim TotSbcSub As Short
    Dim MaxSbcSub As Short
    Dim TotLocal As Decimal
    Dim TotNow As Decimal
    Dim TotDiff As Decimal
    Dim TotRate As Decimal
    Dim TotCustomers As Short
    Dim TotForeign As Decimal
    Dim AvCost As Decimal

    ''' <summary>
    ''' CurrTot* restart at each currency heading, CardTot* restart in SetupNewCustomer, and
    ''' GrandTot* run over every printed row.
    ''' </summary>
    Dim CurrTotForeign As Decimal
    Dim CurrTotLocal As Decimal
    Dim CurrTotNow As Decimal
    Dim CurrTotDiff As Decimal
    Dim CurrTotRate As Decimal

    Dim CardTotForeign As Decimal
    Dim CardTotLocal As Decimal
    Dim CardTotNow As Decimal
    Dim CardTotDiff As Decimal
    Dim CardTotRate As Decimal

    Dim GrandTotForeign As Decimal
    ''' <summary>
    ''' GrandTotForeignLocal is summed while sort keys are built, so it covers every ticked foreign
    ''' row even if printing stops early; GrandTotLocal holds local-currency sales only.
    ''' </summary>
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

    ''' <summary>
    ''' Each of these holds one column letter, chosen in SALCRYReport according to ReportFormat.
    ''' </summary>
    Dim XCurrUID As String
    Dim ForeignValCol As String
    Dim LocalThenCol As String
    Dim LocalNowCol As String


    ''' <summary>
    ''' Runs the whole report: dialogs, data read, filtering into SBC_ rows, currency selection,
    ''' sorting, then writing rows and totals to the sheet and calling MainWrapup at the end.
    ''' </summary>
    Public Sub SALCRYReport(ByRef RptNo As String)

        ' Module fields keep their values between runs, so every counter, flag and grand total is
        ' cleared before the dialogs.
        DoubleLine = False

        NbrCurrencies = 0

        NewPage = False
        NeedHdg = True
        NoPageNbr = False

        PageNbr = 0
        PrtCancelled = False
        PageNbr = 0
        ShowPrtDialog = True
        SomethingPrinted = False
        TotLines = 0

        sLastName = ""
        TotCustomers = 0

        TotItems = 0

        DoubleLine = False
        LongestCustName = 0
        LongestItemCode = 0
        MixedGTCurrencies = False
        SalesFound = 0
        TotArySub = 0
        TotCardSub = 0
        TotListSub = 0

        LastCurrCode = ""
        sLastName = ""
        sSummaryType = ""


        sXItemCode = ""
        sXItemName = ""
        UseStandardCost = False

        GrandTotForeign = 0
        GrandTotForeignLocal = 0
        GrandTotLocal = 0
        GrandTotNow = 0
        GrandTotDiff = 0
        GrandTotRate = 0
        GrandTotalSales = 0

        ' DatefromKeys chooses which date dialog is shown; a cancel in either one leaves through
        ' MainWrapup before anything is read.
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

        If EscapeKeyPressed Then
            Exit Sub
        End If


        ' The chosen dates are converted into ODBC and year-month-day forms, then into flipped
        ' forms, before the sales read uses them.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' Cancelling the format dialog ends the report before any data is read.
        FilterCRYFormat.ShowDialog()

        If Not ExitOkay Then
            Exit Sub
        End If

        ' These settings fix the report to customers: ReportByItem is 0, so the item reading and
        ' item tick-list blocks below do not run with them.
        ReportbyCustomer = True
        SortbyCustomer = True
        ReportByItem = 0
        SortbyItem = False

        ' The customer read is repeated while TimeOutError is set; Escape or a cancel abandons the
        ' report.
        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then
                    Exit Sub
                End If
            Loop Until Not TimeOutError
        End If

        If ReportByItem Then
            If Not FullItemsHaveBeenRead Then
                Do
                    ReadItemsByID(MaxItemSub, TotItemSub)
                    If EscapeKeyPressed Or Not ExitOkay Then
                        Exit Sub
                    End If
                Loop Until Not TimeOutError
            End If
            If TotItemSub = 0 Then
                sTxt = "No Items found in the data file"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If
            ReDim InvItemFound(TotItemSub)
        End If

        ' Fills the Sale* arrays, counted by TotArySub; zero sales ends the report with a message.
        ReadSimpleCustomerSales()
        If TotArySub = 0 Then
            sTxt = "No Sales found in the date range for the Report "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            Exit Sub
        End If

        ' Sized to the currency and customer counts so any index from 1 up to those counts is
        ' valid.
        ReDim CurrencyFound(TotCurrencySub)
        ReDim AryCustFound(TotCustSub)


        ' Capacity starts at 0, so the first stored row grows the arrays to 500.
        TotSbcSub = 0
        MaxSbcSub = 0
        ReDim SBC_JobSub(MaxSbcSub)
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

            CustSub = SaleCardSub(ArySub)
            sCrtForeignCode = SaleCurrCode(ArySub)
            ' Sales in the local currency only add to GrandTotLocal; every other sale is flagged
            ' and stored below.
            If sCrtForeignCode <> LocalCurrencyCode Then

                ' A linear search over the currency table marks the sale's currency so it is
                ' offered in the tick list.
                For I = 1 To TotCurrencySub
                    If CurrencyCode(I) = sCrtForeignCode Then
                        CurrencyFound(I) = True
                        NbrCurrencies = NbrCurrencies + 1
                        Exit For
                    End If
                Next I

                AryCustFound(CustSub) = True


                ' In summary format an existing row for this customer is looked up; SbcSub stays 0
                ' for a new customer and always in detail format.
                SbcSub = 0
                If ReportFormat = "S" Then
                    'only summarising by customer
                    For I = 1 To TotSbcSub
                        If SBC_CardSub(I) = CustSub Then
                            SbcSub = I
                            Exit For
                        End If
                    Next I
                End If

                ' And binds tighter than Or, so this reads (S and no row yet) or D: a new slot per
                ' sale in detail format, per customer in summary. When the 501st row is needed,
                ' capacity goes from 500 to 1000.
                If ReportFormat = "S" And SbcSub = 0 Or ReportFormat = "D" Then
                    TotSbcSub = TotSbcSub + 1
                    If TotSbcSub > MaxSbcSub Then
                        MaxSbcSub = MaxSbcSub + 500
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

                ' A new slot copies the sale's fields; in summary format later sales for the same
                ' customer only add their amounts, so the row keeps the first sale's date,
                ' reference and currency code.
                If SbcSub = 0 Then
                    SBC_JobSub(TotSbcSub) = SaleJobSub(ArySub)
                    SBC_AcSub(TotSbcSub) = SaleAcSub(ArySub)

                    SBC_CardSub(TotSbcSub) = CustSub

                    SBC_Src(TotSbcSub) = SaleSrc(ArySub)
                    SBC_Date(TotSbcSub) = SaleDate(ArySub)
                    SBC_Ref(TotSbcSub) = SaleRef(ArySub)
                    SBC_Memo(TotSbcSub) = SaleMemo(ArySub)

                    SBC_LocalAmount(TotSbcSub) = SaleLocalAmount(ArySub)
                    SBC_ForeignAmount(TotSbcSub) = SaleForeignAmount(ArySub)
                    SBC_CurrCode(TotSbcSub) = SaleCurrCode(ArySub)
                    SBC_CurrRate(TotSbcSub) = 1
                Else
                    SBC_LocalAmount(SbcSub) = SBC_LocalAmount(SbcSub) + SaleLocalAmount(ArySub)
                    SBC_ForeignAmount(SbcSub) = SBC_ForeignAmount(SbcSub) + SaleForeignAmount(ArySub)

                End If
            Else
                'total local sales
                GrandTotLocal = GrandTotLocal + SaleLocalAmount(ArySub)
            End If
        Next

        ' Every sale being local leaves no SBC_ rows, so the report stops here.
        If TotSbcSub = 0 Then
            sTxt = "No Foreign Sales found for the Report "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            Exit Sub
        End If

        'transfer back to main arrays
        TotArySub = TotSbcSub

        ' From here ArySub indexes the SBC_ arrays, since TotArySub now holds their count.
        If ReportbyCustomer Then

            ReDim AryTBItemSelected(TotCurrencySub)
            ReDim TickBoxUID(TotCurrencySub)

            ' Each found currency is listed as code and name with its currency index as the item
            ' value, and all are pre-ticked. AryTBItemSelected is sized to the currency count and
            ' read per row below to skip currencies not chosen.
            With FilterTickBoxes
                .LstGroup.Items.Clear()
                .CurrentArray = "SALECRY"
                .Text = "Currencies"
                .LblHeading.Text = "Select your Currencies"
                For I = 1 To TotCurrencySub
                    If CurrencyFound(I) Then
                        sX = CurrencyCode(I) & "  " & CurrencyName(I)
                        .LstGroup.Items.Add(New CLstItem(sX, I))
                    End If
                Next I
                .TotTBSub = NbrCurrencies
                For I = 0 To .LstGroup.Items.Count - 1
                    .LstGroup.SetItemChecked(I, True)
                Next

                TicksTotal = TotCustSub
                .Text = "Currencies"
                .LblHeading.Text = "Select your Currencies"
                .CanPreSelect = True
                .Showing = True
                .FilterTickBoxes_Load(Nothing, New System.EventArgs)
                .ShowDialog()
            End With
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        End If


        ' Item selection runs only when ReportByItem is non-zero.
        If ReportByItem Then

            ReDim AryTBItemSelected(TotItemSub)
            ReDim TickBoxUID(TotItemSub)

            With FilterTickBoxes
                .LstGroup.Items.Clear()
                .CurrentArray = "SALECRY"

                For ItemSub = 1 To TotItemSub
                    If InvItemFound(ItemSub) Then
                        sCrtItemCode = InvItemCode(ItemSub)
                        .LstGroup.Items.Add(New CLstItem(InvItemCode(ItemSub), ItemSub))
                        TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                    End If
                Next ItemSub

                .TotTBSub = TotItemSub
                For I = 0 To .LstGroup.Items.Count - 1
                    .LstGroup.SetItemChecked(I, True)
                Next

                TicksTotal = TotItemSub

                .Text = "Items"
                .LblHeading.Text = "Select your Items"
                .CanPreSelect = True
                .Showing = True
                .FilterTickBoxes_Load(Nothing, New System.EventArgs)
                .ShowDialog()
            End With

            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
        End If

        'set column numbers
        sX = "ABCDEFGHIJKL"
        NextCol = 1
        CustNameCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        If ReportFormat = "S" Then
            'NO DATE or INVOICE
        Else
            DateCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            InvNoCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If

        ForeignValCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        LocalThenCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        LocalNowCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        DiffCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        RateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        PercentCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1

        sRightCol = PercentCol

        ' With no font set the body font is 9. With no user line counts and font 9, pages get 66
        ' portrait or 48 landscape lines; another font keeps the previous counts.
        If BodyFont = 0 Then
            BodyFont = 9
        End If

        If PTLines > 0 Then
            'user entered settings
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then
                PtrtLines = 66
                LscpLines = 48
            End If
        End If
        RptLines = PtrtLines

        PrnOrient = 1 'portrait

        If ReportbyCustomer Then

            ' One sort key is built per ticked row; rows of unticked currencies get no key, so
            ' TotSortSub can be less than TotArySub.
            ReDim SortArray(TotArySub)
            SortSub = 0
            For ArySub = 1 To TotArySub

                sCrtForeignCode = SBC_CurrCode(ArySub)
                ' sCrtForeignCode is set just before the currency lookup, and the returned
                ' sXCurrCode heads the sort key.
                GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)

                'are we reporting on this Currency ?
                If AryTBItemSelected(CurrencySub) = 0 Then Continue For

                CustSub = SBC_CardSub(ArySub)

                ' The name is cut to 30 characters to fit key positions 6 to 35.
                sXCustName = Left(DT_CustName(CustSub), 30)
                sXDate = SBC_Date(ArySub)
                FlipDateNZ(sXDate)

                ' The row index is zero-padded to five digits, so row 42 becomes "00042", and is
                ' read back from the key after sorting.
                sXSub = ArySub
                Do Until Len(sXSub) = 5
                    sXSub = "0" & sXSub
                Loop
                SortSub = SortSub + 1
                ' Only ticked foreign rows reach this sum, which later feeds the grand total used
                ' for percentages.
                GrandTotForeignLocal = GrandTotForeignLocal + SBC_LocalAmount(ArySub)

                If SortbyCustomer Then

                    ' Key layout in 46 characters: 1-5 currency code, 6-35 customer name, 36-41
                    ' date, 42-46 row index, so sorting groups by currency, then customer, then
                    ' date.
                    SortLen = 46
                    SortArray(SortSub) = Space(SortLen)
                    Mid(SortArray(SortSub), 1, 5) = sXCurrCode
                    Mid(SortArray(SortSub), 6, 30) = sXCustName
                    Mid(SortArray(SortSub), 36, 6) = sXDate
                    Mid(SortArray(SortSub), SortLen - 4, 5) = sXSub

                End If
            Next ArySub
        End If

        ' Every percentage on the sheet divides by this total of ticked foreign sales plus all
        ' local sales.
        GrandTotalSales = GrandTotForeignLocal + GrandTotLocal

        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' Only a cancel here stops the run; otherwise output is forced to an Excel file.
        GetOutputFileName(ExitOkay, OutputFileType)

        If ExitOkay Then
            PrintToFile = True
            PrintToPrinter = False
            ExcelFile = True
            ExcelOutputFile = True
            OutputFileType = "EXCEL"
        Else
            Exit Sub
        End If

        sX = "P"
        OpenExcelFile(XLAPP, XLWB, XLWS, sX)

        XLRow = 1
        ExcelFile = True

        ShowPrtDialog = False

        For SortSub = 1 To TotSortSub

            If SortSub = 1 Then
                'show progress
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotArySub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If


            ' Val of the last five key characters recovers the SBC_ row index, undoing the padding
            ' above.
            ArySub = Val(Mid(SortArray(SortSub), SortLen - 4))

            sCrtForeignCode = SBC_CurrCode(ArySub)
            CustSub = SBC_CardSub(ArySub)

            sCrtCustName = DT_CustName(CustSub)
            sCrtDate = SBC_Date(ArySub)
            sCrtInvNo = SBC_Ref(ArySub)

            GetCurrencyValues(sXCurrCode, sXCurrName, sXCurrSymbol, XCurrRate)

            ' In demo mode without Lorlaro, output stops after about 30 lines with sCeasePrinting;
            ' PrtCancelled then keeps the final totals from being written.
            If (SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30)) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If

            ' A currency break writes the previous currency's totals, unless this is the first
            ' row, and then a heading. LastCurrCode is set from sXCurrCode but compared with
            ' sCrtForeignCode, so breaks are found only while the two agree.
            If sCrtForeignCode <> LastCurrCode Then

                If LastCurrCode <> "" Then
                    'only reporting on Locals and Foreign
                    'print totals for last Customer or last Channel
                    PrintCustomerTotals()

                    'print the Totals of the Currency
                    PrintCurrencyTotals()
                End If

                ' With fewer than 8 lines left, a new page is forced without a heading; with 66
                ' report lines a break comes once TotLines reaches 58.
                If Not (TotLines < RptLines - 8) Then
                    'force a new page
                    NewPage = True
                    NeedHdg = False
                End If

                ' With NewPageFlag set, each currency starts a new headed page and page numbering
                ' restarts.
                If NewPageFlag Then
                    'no new page - new Acct only
                    NeedHdg = True
                    PageNbr = 0
                End If

                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If

                'get the currency exchange rate
                CurrencyToForeign = True
                ' XExchRate is read after this rate call and used as the current rate for the
                ' heading and the "Now" values.
                CurrencytoLocal = False
                GetCurrencyRate(2)

                'add sub-totals lines
                XLWS.Cells(XLRow, "A").Font.Bold = True

                ' The heading line shows code and name, with the current rate added when the
                ' currency is not local.
                sTxt = sCrtForeignCode & "   " & sXCurrName
                If Not CurrencyIsLocal Then
                    sTxt = sTxt & "  " & XExchRate
                End If
                XLWS.Cells(XLRow, "A").Value = sTxt
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Font.Bold = False

                LastCurrCode = sXCurrCode
                LastCurrName = sXCurrName
                LastCurrRate = XCurrRate

                ' Currency totals start from zero for the new currency group.
                CurrTotForeign = 0
                CurrTotLocal = 0
                CurrTotNow = 0
                CurrTotDiff = 0
                CurrTotRate = 0
            End If

            If ReportbyCustomer Then

                ' A change of customer name writes the previous customer's totals and opens a new
                ' customer; sLastName is not cleared at a currency heading.
                If sCrtCustName <> sLastName Then
                    'moved to new customer name
                    If sLastName <> "" Then
                        'print totals for last Customer or last Channel
                        PrintCustomerTotals()
                    End If

                    'set up for new Customer
                    SetupNewCustomer()
                End If

            End If

            sCrtDate = SBC_Date(ArySub)

            sCrtRef = SBC_Ref(ArySub)

            ' The foreign amount is formatted without a currency prefix, while the local amounts
            ' below use sCrtCurr.
            TotForeign = SBC_ForeignAmount(ArySub)
            FmtStr = TotForeign
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtForeign = FmtStr

            TotLocal = SBC_LocalAmount(ArySub)
            FmtStr = TotLocal
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)

            ' Local figures under 1000 in absolute value get two trailing spaces.
            If Math.Abs(TotLocal) < 1000 Then
                FmtStr = FmtStr & "  "
            End If
            sCrtLocal = FmtStr

            'get value converted to current exchnage rate
            TotNow = SBC_ForeignAmount(ArySub) * (1 / XExchRate)
            ' The "Now" value is the foreign amount divided by the current rate: 100 foreign at a
            ' rate of 0.6 gives 166.67 local.
            FmtStr = TotNow
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            If Math.Abs(TotLocal) < 1000 Then
                FmtStr = FmtStr & "  "
            End If
            sCrtNow = FmtStr

            ' Difference is local then minus local now; a sale booked at 170 and now worth 166.67
            ' shows 3.33, positive when the currency has lost value.
            TotDiff = TotLocal - TotNow
            FmtStr = TotDiff
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtDiff = FmtStr

            'exchange rate then
            If TotForeign <> 0 And TotLocal <> 0 Then
                ' The rate then is foreign over local, for example 100 / 170 = 0.588 after
                ' rounding to three places; a zero on either side gives 1 to avoid dividing by
                ' zero.
                AmtV = TotForeign / TotLocal
            Else
                AmtV = 1
            End If
            Roundit(AmtV, 3)
            FmtStr = AmtV
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtRate = FmtStr


            ' The row's share of all sales: 170 out of 10000 gives 1.7. FmtDecimals and FmtLen are
            ' shared, so the 3 and 4 set here also apply to later PrepareFigs calls.
            TotPercent = (TotLocal / GrandTotalSales) * 100
            Roundit(TotPercent, 3)
            FmtStr = TotPercent
            FmtDecimals = 3
            FmtLen = 4
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtPercent = FmtStr
            If TotPercent <> 0 Then
                sCrtPercent = sCrtPercent & " %"
            End If
            XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName

            If ReportFormat = "S" Then
                'NO DATE or INVOICE

            Else
                ' The leading apostrophe makes Excel store the date and invoice number as text.
                XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtRef
            End If

            XLWS.Cells(XLRow, ForeignValCol).Value = sCrtForeign
            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, LocalNowCol).Value = sCrtNow
            XLWS.Cells(XLRow, DiffCol).Value = sCrtDiff
            XLWS.Cells(XLRow, RateCol).Value = sCrtRate
            XLWS.Cells(XLRow, PercentCol).Value = sCrtPercent

            XLRow = XLRow + 1
            LinesPrinted = LinesPrinted + 1
            TotLines = TotLines + 1
            SomethingPrinted = True

            ' Each row adds into the customer, currency and grand totals, which the break and
            ' end-of-run summaries read back.
            CardTotForeign = CardTotForeign + TotForeign
            CardTotLocal = CardTotLocal + TotLocal
            CardTotNow = CardTotNow + TotNow
            CardTotDiff = CardTotDiff + TotDiff
            CardTotRate = CardTotRate + TotRate

            CurrTotForeign = CurrTotForeign + TotForeign
            CurrTotLocal = CurrTotLocal + TotLocal
            CurrTotNow = CurrTotNow + TotNow
            CurrTotDiff = CurrTotDiff + TotDiff

            CurrTotRate = CurrTotRate + TotQtySold

            GrandTotForeign = GrandTotForeign + TotForeign
            GrandTotNow = GrandTotNow + TotNow

            GrandTotDiff = GrandTotDiff + TotDiff
            GrandTotRate = GrandTotRate + TotRate

            sLastName = sCrtCustName

            ' Progress is updated per row, and DoEvents keeps the window responsive so an Escape
            ' press can be seen on the next check.
            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()

            End If

            If EscapeKeyPressed Then
                PrtCancelled = True
                Exit For
            End If
        Next SortSub

        ' After the loop the last customer and currency totals still need writing; grand totals
        ' follow only when NewPageFlag is off.
        If Not PrtCancelled Then
            If SomethingPrinted Then

                If ReportbyCustomer Then
                    'print totals for last Customer or last Channel
                    PrintCustomerTotals()

                End If

                'print the Totals of the Currency
                PrintCurrencyTotals()

                If Not NewPageFlag Then
                    'Page has room - print Grand Totals

                    TotForeign = GrandTotForeign
                    ' Local comes from the sort-phase sum, while the other grand figures were
                    ' summed from printed rows.
                    TotLocal = GrandTotForeignLocal
                    TotNow = GrandTotNow
                    TotDiff = GrandTotDiff
                    TotRate = GrandTotRate
                    sCrtCurr = ""
                    sSummaryType = ("GT")

                    PrintSummary()

                End If
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If

        MainWrapup()

    End Sub

    ''' <summary>
    ''' Copies the current currency's totals into the shared Tot* fields and writes them as a "CRYT"
    ''' summary line, leaving a blank row after it when each currency gets its own page.
    ''' </summary>
    Private Sub PrintCurrencyTotals()

        TotForeign = CurrTotForeign
        TotLocal = CurrTotLocal
        TotNow = CurrTotNow
        TotDiff = CurrTotDiff
        TotRate = CurrTotRate

        sSummaryType = "CRYT"
        PrintSummary()

        If NewPageFlag Then
            XLRow = XLRow + 1

        End If


    End Sub

    ''' <summary>
    ''' Clears the per-customer totals and line count, counts the customer and records its name for
    ''' break detection.
    ''' </summary>
    Private Sub SetupNewCustomer()

        CardTotForeign = 0
        CardTotLocal = 0
        CardTotNow = 0
        CardTotDiff = 0
        CardTotRate = 0
        LinesPrinted = 0

        TotCustomers = TotCustomers + 1
        sLastName = sCrtCustName
    End Sub
    Private Sub PrintCustomerTotals()

    End Sub
    ''' <summary>
    ''' Writes a page heading and the two column-heading rows, restarting TotLines. Before anything
    ''' is printed it clears page breaks and fits all columns to one page wide; later, without
    ''' NeedHdg it only freezes panes, and with NewPageFlag it adds a page break at the current row.
    ''' </summary>
    Private Sub DoNewPage()

        ' page heading
        TotLines = 0
        HdgText = "Sales by Currency"
        HdgText2 = ""
        MergeCols = "CE"

        If SomethingPrinted Then
            If NeedHdg = False Then
                NewPage = False
                GoTo DoNxt
            End If
            If NewPageFlag Then
                'page throw
                XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                NeedHdg = True
                PageNbr = 0
            End If
        Else
            XLWS.ResetAllPageBreaks
            XLWS.VPageBreaks.Add(XLWS.Cells(52, 18))
            With XLWS.PageSetup
                .FitToPagesTall = False 'fit all columns on one page
                .FitToPagesWide = 1
                .Zoom = False
            End With
        End If

        ' If the heading call sets PrtCancelled, the column headings are skipped.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then
            GoTo DoNxt
        End If

        With XLWS
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '                   SET COLUMN WIDTHS AND NUMBER FORMAT
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            .Columns("A:A").ColumnWidth = 25 '= lEFT COLUMN
            'SET NORMAL COLUMN WIDTHS
            .Columns(RateCol & ":" & PercentCol).ColumnWidth = 10

            If ReportFormat = "S" Then
                'NO DATE or INVOICE
                .Columns(ForeignValCol & ":" & DiffCol).ColumnWidth = 12
            Else
                .Columns(DateCol & ":" & DiffCol).ColumnWidth = 11
            End If


            .Columns(ForeignValCol & ":" & DiffCol).NumberFormat = "#,##0.00"
            .Columns(RateCol & ":" & RateCol).NumberFormat = "#,##0.00"
            .Columns(PercentCol & ":" & PercentCol).NumberFormat = "0.00%"

            ' The first heading row holds the top halves of two-line headings such as "Local" over
            ' "Then", right-aligned above the figures.
            .Range(.Cells(XLRow, ForeignValCol), .Cells(XLRow, PercentCol)).HorizontalAlignment = XlHAlign.xlHAlignRight

            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sRightCol)).Font.Bold = True


            .Cells(XLRow, ForeignValCol).Value = "Foreign"
            .Cells(XLRow, LocalThenCol).Value = "Local"
            .Cells(XLRow, LocalNowCol).Value = "Local"
            .Cells(XLRow, RateCol).Value = "Exchange"
            .Cells(XLRow, PercentCol).Value = "Percentage"
            XLRow = XLRow + 1
            .Range(.Cells(XLRow, ForeignValCol), .Cells(XLRow, PercentCol)).HorizontalAlignment = XlHAlign.xlHAlignRight
            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sRightCol)).Font.Bold = True

            .Cells(XLRow, CustNameCol).Value = "Customer"

            If ReportFormat = "S" Then
                'NO DATE or INVOICE

            Else
                .Cells(XLRow, DateCol).Value = "Date"
                .Cells(XLRow, InvNoCol).Value = "Invoice No"
            End If

            .Cells(XLRow, ForeignValCol).Value = "Value"
            .Cells(XLRow, LocalThenCol).Value = "Then"
            .Cells(XLRow, LocalNowCol).Value = "Now"
            .Cells(XLRow, DiffCol).Value = "Difference"
            .Cells(XLRow, RateCol).Value = "Rate"
            .Cells(XLRow, PercentCol).Value = "Of Total"

            ' The bottom border separates the headings from the data rows that follow.
            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous

            XLRow = XLRow + 1
            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sRightCol)).Font.Bold = False
        End With

' Selecting column A at the current row and freezing panes keeps every row above it, including the
' headings, in view while scrolling.
DoNxt:
        'freeze the top rows

        sX = "A" & XLRow
        XLWS.Range(sX, sX).Select()
        XLAPP.ActiveWindow.FreezePanes = True

    End Sub

    ''' <summary>
    ''' Formats the shared Tot* fields into a summary line using the same rate and percentage rules
    ''' as detail rows. For sSummaryType "GT" it writes three lines instead: total foreign sales,
    ''' total local sales with its share, and total sales at 100% with a double border and shading.
    ''' sSummaryType is cleared on exit.
    ''' </summary>
    Private Sub PrintSummary()

        FmtStr = TotForeign
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtForeign = FmtStr

        FmtStr = TotLocal
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtLocal = FmtStr

        FmtStr = TotNow
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtNow = FmtStr

        FmtStr = TotDiff
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
        AddDollar(FmtStr)
        sCrtDiff = FmtStr

        'exchange rate then
        If TotForeign <> 0 And TotLocal <> 0 Then
            AmtV = TotForeign / TotLocal
        Else
            AmtV = 1
        End If
        Roundit(AmtV, 3)
        FmtStr = AmtV
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtRate = FmtStr


        TotPercent = (TotLocal / GrandTotalSales) * 100
        Roundit(TotPercent, 3)
        FmtStr = TotPercent
        FmtDecimals = 3
        FmtLen = 4
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCrtPercent = FmtStr
        If TotPercent <> 0 Then
            sCrtPercent = sCrtPercent & " %"
        End If

        ' NoUnderline is cleared on each call, so it can suppress the rule above only one summary
        ' line.
        If sSummaryType <> "GT" And Not NoUnderline Then
            'print the column lines
            DrawExcelLine()
        End If
        NoUnderline = False

        XLWS.Range(XLWS.Cells(XLRow, PercentCol), XLWS.Cells(XLRow, PercentCol)).NumberFormat = "0.00%"

        If sSummaryType = "GT" Then

            ' The grand total block skips a row and rules off the row above before its first line.
            XLRow = XLRow + 1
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


        XLRow = XLRow + 1
        If sSummaryType = "GT" Then
            XLRow = XLRow + 1
            DrawExcelLine()
            'show local total sales 
            FmtStr = GrandTotLocal
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            AddDollar(FmtStr)
            sCrtLocal = FmtStr

            ' Local share of all sales: 8000 local out of 10000 total gives 80.
            TotPercent = (GrandTotLocal / GrandTotalSales) * 100
            Roundit(TotPercent, 3)
            FmtStr = TotPercent
            FmtDecimals = 3
            FmtLen = 4
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtPercent = FmtStr
            If TotPercent <> 0 Then
                sCrtPercent = sCrtPercent & " %"
            End If

            XLWS.Cells(XLRow, "A").Value = "Total Local Sales"
            XLWS.Range(XLWS.Cells(XLRow, LocalThenCol), XLWS.Cells(XLRow, DiffCol)).NumberFormat = "$##,###,###.##"

            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, PercentCol).Value = sCrtPercent
            XLRow = XLRow + 2

            DrawExcelLine()
            'show Grand total sales 
            FmtStr = GrandTotForeignLocal + GrandTotLocal
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCrtCurr, FmtBrktFound)
            AddDollar(FmtStr)
            sCrtLocal = FmtStr

            XLWS.Cells(XLRow, "A").Value = "Total Sales"
            XLWS.Range(XLWS.Cells(XLRow, LocalThenCol), XLWS.Cells(XLRow, DiffCol)).NumberFormat = "$##,###,###.##"

            XLWS.Cells(XLRow, LocalThenCol).Value = sCrtLocal
            XLWS.Cells(XLRow, PercentCol).Value = "100%"

            XLRow = XLRow + 1
            ' DoubleLine is set only around this call, so every other rule stays single.
            DoubleLine = True
            DrawExcelLine()
            DoubleLine = False

            ' The row just written, from the foreign column to the percent column, is shaded with
            ' the RGBC colour.
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        sSummaryType = ""

    End Sub
    ''' <summary>
    ''' Draws a bottom border under the row above XLRow across the figure columns, so callers move
    ''' XLRow on before calling when the line belongs under what was just written.
    ''' </summary>
    Private Sub DrawExcelLine()

        If DoubleLine Then
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, ForeignValCol), XLWS.Cells(XLRow - 1, PercentCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        End If
    End Sub

End Module
