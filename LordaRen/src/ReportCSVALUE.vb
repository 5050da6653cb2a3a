' Builds a report of customers whose sales invoices in a chosen date range reach a minimum value,
' and writes it to an Excel sheet or a delimited text file. CustSaleModule drives the flow: it
' asks for dates, reads customer cards once, then CSSAL_ReadSales pages invoices through the
' AccountRight SDK and adds each invoice's net amount into CustSales by card index. The main
' routine then offers qualifying customers in a tick-box dialog, sorts the chosen ones by name or
' by sales, and writes one row each. DoNewPage writes the headings and PrintTotals writes the
' grand total. The module-level fields carry totals, column letters and per-card arrays between
' these routines.
Imports Microsoft.Office.Interop.Excel

Module ReportCSVALUE

    ''' <summary>
    ''' Indexed by card position 1..TotMainCrdSub and ReDim'd on each run; every loop starts at 1,
    ''' so index 0 is never used. Holds the summed net sales per customer.
    ''' </summary>
    Dim CustSales() As Decimal
    ''' <summary>
    ''' Flags here use -1 for True and 0 for False, as VB does. CustDisplayed marks the cards added
    ''' to the tick-box list.
    ''' </summary>
    Dim CustDisplayed() As Short
    Dim CustLine As Short
    Dim CustSaleTot As Decimal
    Dim CustPurchTot As Decimal
    Dim FoundCust As Short
    Dim FoundSale As Short
    Dim GTSaleTot As Decimal
    Dim SaleTot As Decimal
    Dim SubTotDescr As String
    Dim sRemember As String
    ''' <summary>
    ''' Column letters are assigned on each run from the optional columns that are enabled; Name is
    ''' always column A.
    ''' </summary>
    Dim NameCol As String, AddressCol As String, EmailCol As String

    Sub CustSaleModule(ByRef RptNo As String)
        ' Resets every counter and flag the report routines read, since module and global state
        ' survives between runs. NeedHdg = -1 makes the first written row trigger a heading.
        CustLine = 0
        CustSaleTot = 0
        CustPurchTot = 0
        FoundSale = 0
        GTSaleTot = 0

        NbrCustomers = 0
        NeedHdg = -1
        NewPage = 0
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        sLastCustName = ""
        sLastJobCode = ""

        ' The Do loop runs a single pass. Exit Do abandons the report part-way, and the final Exit
        ' Do ends it after wrap-up.
        Do
            ' DatefromKeys chooses between two date dialogs. Both yield the same from/to and
            ' financial-year values, and a cancelled dialog (ExitOkay false) ends the report.
            If Not DatefromKeys Then
                DateRangeMth.ShowDialog()
                If Not ExitOkay Then Exit Sub
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                DateRangeMth.Dispose()
            Else
                DateRange.ShowDialog()
                If Not ExitOkay Then Exit Sub
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
                DateRange.Dispose()
            End If

            If EscapeKeyPressed Then Exit Sub
            ' Derives the ODBC, YMD and flipped date strings from the chosen range; the invoice
            ' filter later uses sODBCFromDate.
            SetDatesForODBC(sFromDate, sToDate,
                   sODBCStartDate, sODBCFromDate, sODBCToDate,
                   sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
            GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

            ' Cards are read only once per session. The sales arrays are sized from TotMainCrdSub
            ' after that read, so every card index is valid.
            If Not MainCardsHaveBeenRead Then
                ReadMainCards(TotMainCrdSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            End If
            ' ReDim without Preserve clears any totals left from a previous run.
            ReDim CustSales(TotMainCrdSub)
            ReDim CustDisplayed(TotMainCrdSub)

            FilterCSSAL.ShowDialog()
            If Not ExitOkay Then Exit Sub
            SortbyCustomer = True
            PrintToFile = -1
            FilterCSSAL.Dispose()

            ' Fills CustSales. Okay false means the invoice read failed and its message has
            ' already been shown. FoundSale becomes -1 only when some invoice matched a card with
            ' a non-zero amount.
            CSSAL_ReadSales()
            If Not Okay Then Exit Do
            If FoundSale = 0 Then
                N = MsgBox("No Sales found in the date range specified", ,
                "No Sales")
                Exit Do
            End If

            ReDim TickBoxUID(TotMainCrdSub)
            ReDim AryTBItemSelected(TotMainCrdSub)
            FilterTickBoxes.LstGroup.Items.Clear()

            FoundCust = 0
            ' A card qualifies when it belongs to the selected list (list 1, 2 or 3 compared with
            ' SelectedListID; no check when SelectedList is 0) and its sales are positive and at
            ' least MinimumSalesValue. For example, with a minimum of 500, sales of 499.99 are
            ' left out.
            For CustSub = 1 To TotMainCrdSub
                Okay = True
                If SelectedList > 0 Then
                    If SelectedList = 1 Then
                        If MainCrdList1ID(CustSub) <> SelectedListID Then Okay = False
                    ElseIf SelectedList = 2 Then
                        If MainCrdList2ID(CustSub) <> SelectedListID Then Okay = False
                    ElseIf SelectedList = 3 Then
                        If MainCrdList3ID(CustSub) <> SelectedListID Then Okay = False
                    End If
                End If
                If Okay Then
                    If CustSales(CustSub) > 0 And
                        CustSales(CustSub) >= MinimumSalesValue Then
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(MainCrdName(CustSub), CustSub))
                        CustDisplayed(CustSub) = -1
                        FoundCust += 1
                    End If
                End If
            Next CustSub
            If FoundCust = 0 Then
                N = MsgBox("No Customers found with specified settings", ,
                "No Customers")
                Exit Do
            End If

            ' Prepares the tick-box dialog with every qualifying customer ticked. Its Load handler
            ' is called directly before ShowDialog. AryTBItemSelected, sized above, is read
            ' afterwards so that only ticked customers are kept.
            FilterTickBoxes.TotTBSub = TotMainCrdSub
            FilterTickBoxes.CurrentArray = "CSSAL"
            FilterTickBoxes.LblHeading.Text = "Select your Customers"
            For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(I, True)
            Next I
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
            FilterTickBoxes.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Do
            End If

            ' Each sort key is 45 characters: the sort field fills columns 1-40 and the card index
            ' fills 41-45. The index is read back with Right(...,5) after sorting.
            SortSub = 0 : SortLen = 45 : ReDim SortArray(TotMainCrdSub)
            For CustSub = 1 To TotMainCrdSub
                If Not AryTBItemSelected(CustSub) Then Continue For
                If CustSales(CustSub) < MinimumSalesValue Then Continue For
                sCrtCustName = Left(MainCrdName(CustSub), 30)
                SortSub += 1
                sXSub = CustSub
                SortArray(SortSub) = Space(SortLen)
                If SortbyCustomer Then
                    Mid$(SortArray(SortSub), 1, 30) = sCrtCustName
                    Mid$(SortArray(SortSub), 31, 10) = ""
                End If

                ' Subtracting from 10,000,000 and zero-padding to 10 digits makes an ascending
                ' text sort put larger sales first. Sales of 10,000 give 0009990000, which sorts
                ' before the 0009997500 produced by sales of 2,500. The name in columns 11-40
                ' breaks ties.
                If SortbySales Then
                    TotV = 10000000 - CustSales(CustSub)
                    Roundup(TotV, 0)
                    sX = TotV
                    Do While Len(sX) < 10 : sX = "0" & sX : Loop
                    Mid$(SortArray(SortSub), 1, 10) = sX
                    Mid$(SortArray(SortSub), 11, 30) = sCrtCustName
                End If
                Mid$(SortArray(SortSub), 41, 5) = sXSub
            Next CustSub
            TotSortSub = SortSub
            If TotSortSub = 0 Then
                N = MsgBox("No entries found for selected Customers")
                Exit Do
            End If

            ' QSort orders SortArray(1..TotSortSub) using sSortOrder.
            QSort(SortArray, 1, TotSortSub, sSortOrder)

            ' After Name in A, the optional columns take the next free letter in the order Sales,
            ' Address, Email. For example, with Sales off and both others on, Address is B and
            ' Email is C. sRightCol is then C; it is the last used column and bounds the header's
            ' bold text and borders.
            sX = "ABCDEFGHIJKL"
            NameCol = "A"
            sRightCol = NameCol
            NextCol = 2
            If IncludeSales <> 0 Then
                SalesCol = Mid(sX, NextCol, 1)
                NextCol += 1
                sRightCol = SalesCol
            End If
            If IncludeAddress <> 0 Then
                AddressCol = Mid(sX, NextCol, 1)
                NextCol += 1
                sRightCol = AddressCol
            End If
            If IncludeEmail <> 0 Then
                EmailCol = Mid(sX, NextCol, 1)
                NextCol += 1
                sRightCol = EmailCol
            End If
            ' For the default 9-point font, page length defaults to 66 portrait and 48 landscape
            ' lines, unless PTLines gives explicit counts. Only the portrait count becomes
            ' RptLines.
            If BodyFont = 0 Then BodyFont = 9
            If PTLines > 0 Then
                PtrtLines = PTLines : LscpLines = LSLines
            ElseIf BodyFont = 9 Then
                PtrtLines = 66 : LscpLines = 48
            End If
            RptLines = PtrtLines : PrnOrient = 1

            ' For text output, OutputFileType is switched to the file extension only for the
            ' file-name prompt and then restored, so the row-writing code still tests for TAB or
            ' COMMA. The file is opened as file number 9, which PrintLine writes to.
            If OutputFileType = "TAB" Or OutputFileType = "COMMA" Then
                sRemember = OutputFileType
                If CSVFile Then OutputFileType = "CSV"
                If TABFile Then OutputFileType = "TXT"
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then
                    PrintToFile = True : PrintToPrinter = False
                Else
                    sTxt = "No output file created "
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                    MainWrapup()
                    Exit Sub
                End If
                OutputFileType = sRemember
                'Open the output file
                FileOpen(9, OutputFilePath & OutputFileName, OpenMode.Output, ,
                         , True)
            End If

            ' For Excel output, once a file name is chosen, OpenExcelFile receives L when
            ' LinkPurchases is set and P otherwise. Rows start at 1 and the print dialog is
            ' suppressed.
            If PrintToFile And (OutputFileType = "EXCEL") Then
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay Then
                    PrintToFile = -1 : PrintToPrinter = 0
                    ExcelFile = -1 : ExcelOutputFile = True
                Else
                    Exit Sub
                End If
                If LinkPurchases <> 0 Then
                    sX = "L"
                Else
                    sX = "P"
                End If
                OpenExcelFile(XLAPP, XLWB, XLWS, sX)
                XLRow = 1
                ExcelFile = -1
                ShowPrtDialog = 0
            End If

            For SortSub = 1 To TotSortSub
                ' Recovers the card index from the last 5 characters of the sorted key.
                CustSub = Val(Right(SortArray(SortSub), 5))
                sCrtCustName = MainCrdName(CustSub)
                Roundup(CustSales(CustSub), 2)
                sCrtAmount = CustSales(CustSub)
                AddZeros(sCrtAmount, 2)

                ' The address is the street followed by city, post code, state and country. Each
                ' part is added with a comma separator only when it is not blank.
                If IncludeAddress <> 0 Then
                    sCrtAddress = MainCrdStreet(CustSub)
                    CSTLST_GetAddressLines(sCrtAddress)

                    'Add Address
                    If MainCrdCity(CustSub) <> "" Then sCrtAddress =
                        sCrtAddress & ", " & MainCrdCity(CustSub)
                    If MainCrdPostCode(CustSub) <> "" Then sCrtAddress =
                        sCrtAddress & ", " & MainCrdPostCode(CustSub)
                    If MainCrdState(CustSub) <> "" Then sCrtAddress =
                        sCrtAddress & ", " & MainCrdState(CustSub)
                    If MainCrdCountry(CustSub) <> "" Then sCrtAddress =
                        sCrtAddress & ", " & MainCrdCountry(CustSub)
                End If
                If IncludeEmail <> 0 Then
                    sCrtEmail = MainCrdEmail(CustSub)
                End If

                ' Paging applies only to Excel. Once TotLines reaches RptLines, NewPage is set and
                ' NeedHdg cleared, and DoNewPage runs before the row. The first row also runs it,
                ' because NeedHdg starts at -1.
                If OutputFileType = "EXCEL" Then
                    If TotLines >= RptLines Then
                        NewPage = -1 : NeedHdg = 0
                    End If
                    If NeedHdg Or NewPage Then DoNewPage()
                    If PrtCancelled <> 0 Then
                        Exit For
                    End If

                    ' In Demo run mode, unless Lorlaro is set, output stops once TotLines passes
                    ' 30. It writes sCeasePrinting as a final Excel row and marks the report as
                    ' cancelled, so no totals are printed.
                    If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                        If OutputFileType = "EXCEL" Then
                            XLRow += 1
                            XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        End If
                        PrtCancelled = -1
                        Exit For
                    End If
                End If

                NbrCustomers += 1

                If OutputFileType = "EXCEL" Then
                    XLWS.Cells(XLRow, NameCol).Value = sCrtCustName
                    If IncludeSales <> 0 Then
                        XLWS.Cells(XLRow, SalesCol).Value = sCrtAmount
                    End If
                    If IncludeAddress <> 0 Then
                        XLWS.Cells(XLRow, AddressCol).Value = sCrtAddress
                    End If
                    If IncludeEmail <> 0 Then
                        XLWS.Cells(XLRow, EmailCol).Value = sCrtEmail
                    End If
                    XLRow += 1 : SomethingPrinted = -1
                End If
                ' Commas are removed from the name, which is always the first field. sDelimiter
                ' joins the enabled optional fields in the same order as the Excel columns.
                If OutputFileType = "COMMA" Then
                    sCrtCustName = Replace(sCrtCustName, ",", "")
                    sTxt = sCrtCustName : SomethingPrinted = -1

                    If IncludeSales <> 0 Then
                        If SomethingPrinted Then sTxt = sTxt & sDelimiter
                        sTxt = sTxt & sCrtAmount : SomethingPrinted = -1
                    End If
                    If IncludeAddress <> 0 Then
                        If SomethingPrinted Then sTxt = sTxt & sDelimiter
                        sTxt = sTxt & sCrtAddress : SomethingPrinted = -1
                    End If
                    If IncludeEmail <> 0 Then
                        If SomethingPrinted Then sTxt = sTxt & sDelimiter
                        sTxt = sTxt & sCrtEmail : SomethingPrinted = -1
                    End If
                    PrintLine(9, sTxt)
                End If

                ' GTSaleTot sums the sales of every written customer and feeds the Excel grand
                ' total.
                GTSaleTot += CustSales(CustSub)

                sLastCustName = sCrtCustName : sLastJobCode = sCrtJobCode
            Next SortSub

            ' A grand total is written only for Excel output with sales included, more than one
            ' customer and no cancellation. When a list filter was used, a note naming it follows
            ' the total.
            If Not PrtCancelled Then
                If SomethingPrinted <> 0 Then
                    SaleTot = CustSaleTot
                    If (OutputFileType = "EXCEL") And (NbrCustomers > 1) And
                        IncludeSales Then
                        SaleTot = GTSaleTot : SubTotDescr = "Grand Total" : NeedRGB = True
                        PrintTotals()
                        If SelectedList > 0 Then
                            sX = "Note: The report includes Customers where: "
                            sX = sX & SelectedListName & " = " & SelectedListText
                            XLRow += 1
                            XLWS.Cells(XLRow, "A").Value = sX
                            XLRow += 1
                        End If
                    End If
                End If
            End If
            MainWrapup()
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Writes a total row at XLRow under the sales column: a single underline on the last data cell
    ''' above, the SubTotDescr label in the name column, and SaleTot with a double underline. The
    ''' cell is filled with the RGBC colour when NeedRGB is set, or with the RGBGR colour when
    ''' CompanySerialNumber matches one fixed value; NeedRGB is then cleared. XLRow moves past the
    ''' row, plus one blank row for summary reports.
    ''' </summary>
    Private Sub PrintTotals()
        XLWS.Range(XLWS.Cells(XLRow - 1, SalesCol),
                XLWS.Cells(XLRow - 1, SalesCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, NameCol).Value = SubTotDescr
        XLWS.Range(XLWS.Cells(XLRow, SalesCol),
                XLWS.Cells(XLRow, SalesCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        XLWS.Cells(XLRow, SalesCol).Value = SaleTot
        If NeedRGB And CompanySerialNumber <> "649325105092" Then
            XLWS.Range(XLWS.Cells(XLRow, SalesCol),
                   XLWS.Cells(XLRow, SalesCol)).Interior.Color =
                   RGB(RGBC1, RGBC2, RGBC3)
        End If
        If CompanySerialNumber = "649325105092" Then
            XLWS.Range(XLWS.Cells(XLRow, SalesCol),
                   XLWS.Cells(XLRow, SalesCol)).Interior.Color =
                   RGB(RGBGR1, RGBGR2, RGBGR3)
        End If
        NeedRGB = False
        XLRow += 1
        If SummaryReport Then XLRow += 1
    End Sub

    ''' <summary>
    ''' Starts a page by resetting TotLines. For file output, the first call sets up the layout (fit
    ''' to one page wide, vertical break at K). Once rows exist, it returns early when no heading is
    ''' wanted, or adds a horizontal page break when NewPageFlag is set. ReportHeading then writes
    ''' the title lines and advances XLRow. Finally the column header row is written in bold, with
    ''' widths and formats for the enabled columns, underlined and counted as one line.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0

        HdgText = "Customer Sales by Value "
        HdgText2 = "Sales over $" & MinimumSalesValue

        If PrintToFile Then
            MergeCols = "BC"
            If SomethingPrinted Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    Exit Sub
                End If
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1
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
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols,
                      NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' ReportHeading may cancel through PrtCancelled. In that case no column header is written
        ' and the caller's row loop stops.
        If PrtCancelled Then Exit Sub

        XLWS.Columns(NameCol & ":" & NameCol).ColumnWidth = 25 'Name
        XLWS.Range(XLWS.Cells(XLRow, "A"),
        XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Cells(XLRow, NameCol).Value = "   Customer"

        If IncludeSales <> 0 Then
            XLWS.Columns(SalesCol & ":" & SalesCol).ColumnWidth = 12 'Sale
            XLWS.Columns(SalesCol & ":" & SalesCol).HorizontalAlignment =
                    Constants.xlRight
            XLWS.Columns(SalesCol & ":" & SalesCol).Numberformat = "###,###,##0.00"
            XLWS.Cells(XLRow, SalesCol).Value = "Sales"
        End If

        If IncludeAddress <> 0 Then
            XLWS.Columns(AddressCol & ":" & AddressCol).ColumnWidth = 40
            XLWS.Columns(AddressCol & ":" & AddressCol).HorizontalAlignment = Constants.xlLeft
            XLWS.Cells(XLRow, AddressCol).Value = "Address"
        End If
        If IncludeEmail <> 0 Then
            XLWS.Columns(EmailCol & ":" & EmailCol).ColumnWidth = 30
            XLWS.Columns(EmailCol & ":" & EmailCol).HorizontalAlignment = Constants.xlLeft
            XLWS.Cells(XLRow, EmailCol).Value = "Email Address"
        End If

        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"),
                XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
        TotLines += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"),
        XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
    End Sub

    ''' <summary>
    ''' Reads every sale invoice dated from sODBCFromDate up to but not including sAPIToDatePlusOne,
    ''' so the whole last day counts. It follows NextPageLink until the service returns no further
    ''' page. All invoices are collected first, then each one's amount excluding tax and freight is
    ''' added to its customer's CustSales entry. Any exception while fetching shows a message, sets
    ''' Okay false and leaves CustSales unchanged.
    ''' </summary>
    Private Sub CSSAL_ReadSales()
        ProgressShowing = False
        Okay = True
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Invoice details ..."
        ReadingDBase.Show()

        Dim InvsService As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim response As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)
        Dim Extractlist As New Collection
        Dim ExtractData As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice
        Dim Rtrv() As MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            response = InvsService.GetRange(APIDataFile, sX, APICredentials) 'Get first bunch of records
            Rtrv = response.Items
            For Each ExtractData In Rtrv : Extractlist.Add(ExtractData) : Next

            'Loop through all if more.
            While response.NextPageLink IsNot Nothing
                response = InvsService.GetRange(APIDataFile, response.NextPageLink.Query, APICredentials)
                Rtrv = response.Items
                For Each ExtractData In Rtrv : Extractlist.Add(ExtractData) : Next
            End While
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Unable to read Sale Invoices: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub 'Either there are no records or there are some other problems so bomb out ...
        End Try

        ' The first record swaps the waiting form for a progress bar sized to the invoice count.
        ' When no invoices came back, ProgressShowing stays false and the waiting form is closed
        ' at the end instead.
        For Each ExtractData In Extractlist

            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = Extractlist.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            sX = ExtractData.Number
            sXDate = Left(ExtractData.Date, 10)
            MM = Val(Mid(sXDate, 4, 2))
            FlipDateNZ(sXDate)

            'Backout the Freight Amount
            XFreight = ExtractData.Freight
            ' Tax-inclusive freight is converted to its ex-tax value; for example, 11.50 at a 15%
            ' rate gives 11.50 / 115 * 100 = 10.00. A missing freight tax code leaves a rate of 0,
            ' so the freight is used unchanged.
            If ExtractData.IsTaxInclusive Then
                Try
                    sCrtTaxCode = ExtractData.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    XTaxRate = 0
                End Try
                XFreight = (XFreight / (100 + XTaxRate)) * 100 : Roundup(XFreight, 2)
            End If

            ' Net sale is the total less tax less ex-tax freight; for example, a total of 230 with
            ' tax 30 and freight 10 gives 190.
            TotV = ExtractData.TotalAmount - ExtractData.TotalTax - XFreight
            sCardUID = ExtractData.Customer.UID.ToString()

            ' The customer UID is looked up in MainCrdRecordUID by binary search. Only an index
            ' above 0 with a non-zero amount is counted, and negative amounts reduce the
            ' customer's total.
            If CustLoadedByID Then CustSub = BinarySearch(MainCrdRecordUID, sCardUID, TotMainCrdSub)

            If CustSub > 0 And TotV <> 0 Then
                CustSales(CustSub) += TotV
                FoundSale = -1
            End If

            RecCount += 1
            ' DoEvents keeps the progress bar repainting and lets an Escape key press be seen.
            ' Escape stops reading early, keeping the totals gathered so far.
            Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then
            Progress.Hide() : Progress.Close()
        Else
            ReadingDBase.Close()
        End If

    End Sub

End Module
