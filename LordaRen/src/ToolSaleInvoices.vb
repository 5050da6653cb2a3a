' Reads sale lines from either a CSV sales file or an Excel order form into parallel module-level
' arrays, checks them against the customers, items, jobs, employees and tax codes loaded from
' MYOB, and sorts them by customer, invoice number and item. CreateSaleInvoices then walks the
' sorted rows and groups consecutive rows into invoices: SetupHeader starts an ItemInvoice for
' each group, InsertInvoiceLine adds one line per row, and CreateTheInvoice posts the finished
' group when the next group starts and once more after the loop. When a report is wanted, the same
' walk writes an Excel preview through DoNewPage and PrintTotals. Everything passes through shared
' state, both these module fields and globals kept elsewhere, so the read, check, sort and post
' steps must run in the order CreateSaleInvoices calls them.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports LordaRen.MultiCompany

Module ToolSaleInvoices
    ''' <summary>
    ''' One ItemInvoiceService is built when the module is first used, from the shared APIConfig and
    ''' APITokens, and every invoice this module posts goes through it.
    ''' </summary>
    Private APIService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
    Private APISet As PagedCollection(Of ItemInvoice)
    Private APICollection As New Collection
    ''' <summary>
    ''' The invoice being assembled. SetupHeader replaces it with a new ItemInvoice at each group
    ''' break, and CreateTheInvoice attaches the collected lines to it just before the insert.
    ''' </summary>
    Private APIRec As New ItemInvoice
    Private APIItemLink As ItemLink
    Private APIJobLink As JobLink
    Private APITaxCodeLink As TaxCodeLink
    Private APICustomerLink As New CustomerLink
    Private APISalespersonLink As New EmployeeLink
    Private APICatgyLink As CategoryLink
    Private APICurrencyLink As CurrencyLink
    ''' <summary>
    ''' Lines of the current invoice. A new list is created at each group break when UpdateMYOB is
    ''' set, and CreateTheInvoice copies it into APIRec.Lines.
    ''' </summary>
    Private APIInvoiceLineList As List(Of ItemInvoiceLine)
    Private APIInvoiceLine As ItemInvoiceLine
    ''' <summary>
    ''' Only ReadTheExcelFile assigns this, from the first cell of row 1. It becomes the comment on
    ''' every invoice header this module builds.
    ''' </summary>
    Private sFirstLine As String

    ''' <summary>
    ''' Always False by the time SetupHeader reads it, so each invoice is built as tax exclusive,
    ''' with line totals before GST.
    ''' </summary>
    Private GSTInclusiveSetting As Boolean
    ''' <summary>
    ''' Parallel arrays with one entry per sale line at the same index. Indexes run from 1 to
    ''' TotArySub and index 0 is never filled. Both readers resize them to 0 and then grow them in
    ''' steps of 500.
    ''' </summary>
    Private AryInv() As String
    Private AryInvDate() As String
    Private AryOrdNo() As String
    Private AryCustID() As String
    Private AryItemNo() As String
    Private AryItemName() As String
    Private AryJob() As String
    Private AryRep() As String
    Private AryCatgy() As String
    Private AryQty() As Decimal
    Private AryPrice() As Decimal
    Private AryGSTRate() As String
    Private AryGST() As Decimal
    Private AryTotal() As Decimal
    ''' <summary>
    ''' Positions in DataItems of the CSV columns, found by heading name in the first line of the
    ''' file. A value of 0 means the heading was not seen.
    ''' </summary>
    Private ColInv, ColInvDate, ColOrdNo, ColCust, ColItemNo, ColJob, ColRep, ColCatgy, ColQty, ColPrice As Int16
    Private ColGSTRate, ColGST, ColTotal, ColCountry As Int16

    Private OrderDescrCol, OrderPriceCol, OrderQtyCol As Int16
    ''' <summary>
    ''' Counts the order-form rows that ReadTheExcelFile accepts into the arrays.
    ''' </summary>
    Private OrderRows As Int16
    ''' <summary>
    ''' The delivery date that ReadTheExcelFile falls back on when the order form gives none or
    ''' gives one CheckTheDate rejects.
    ''' </summary>
    Private sTomorrowsDate As String

    ''' <summary>
    ''' Drives the whole run: two FilterSALECreate steps, loading and validating lookup data,
    ''' reading the source file, sorting, then one pass that both previews and posts. The run stops
    ''' early whenever ExitOkay turns False or the user declines. Nothing is posted to MYOB unless
    ''' UpdateMYOB is set.
    ''' </summary>
    Public Sub CreateSaleInvoices(ByRef RptNo As String)
        ' Report totals and paging flags are reset for this run. NeedHdg = -1 is True in VB, so
        ' the first previewed row forces a heading.
        TotCustAmount = 0
        TotCustSales = 0
        GTAmount = 0
        GTTotal = 0
        NewPage = 0
        NeedHdg = -1
        NbrWdth = 12
        PageNbr = 0
        PrtCancelled = 0

        PageNbr = 0

        PriceCol = ""
        Pricefound = 0
        SomethingPrinted = 0
        sLastCustName = ""
        sLastInvNo = ""
        sLastInvDate = ""
        sTotalType = ""
        ' The dialog is shown twice, with StepFlag 1 here and 2 later. After each showing,
        ' ExitOkay decides whether the run continues.
        StepFlag = 1
        FilterSALECreate.ShowDialog()

        If Not ExitOkay Then
            Exit Sub
        End If

        ' Items are loaded once and then kept. The loop repeats the read while TimeOutError is
        ' non-zero, and Escape or a False ExitOkay abandons the run.
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until TimeOutError = 0
        End If

        ' The CSV file is read before customers are loaded, because its rows are only checked
        ' against them later in this method.
        If TextFileFormat = "CSV" Then
            ReadTheTextFile()
        End If
        If Not ExitOkay Then
            Exit Sub
        End If

        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until TimeOutError = 0
        End If

        ' Having no employee cards ends the run, even when no row names a rep.
        If Not EmployeeCardsRead Then
            ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
            If TotEmplSub = 0 Then
                sTxt = "No Employees found for Salespersons "
                iMsgR = MsgBox(sTxt, ,
                    "No Employees for report")
                Exit Sub
            End If
        End If

        ' Only CSV rows carry job codes, so jobs are loaded only for that format.
        If TextFileFormat = "CSV" Then
            ReadJobsByID(LongestJobCode)
        End If

        If Not TaxCodesRead Then
            ReadTaxCodes(TotLinkedTaxSub)
        End If


        ' The Excel reader matches the store name against the customer list and looks up each
        ' item's selling tax code among the linked tax codes. It therefore has to run after
        ' customers and tax codes are loaded.
        If TextFileFormat = "EXCEL" Then
            ReadTheExcelFile()
        End If
        If Not ExitOkay Then
            Exit Sub
        End If

        ' Every CSV row must have a known customer ID and item number. It must also have a known
        ' job code and rep ID wherever those are non-empty. All matches ignore case. Each failure
        ' shows its own message but checking goes on, so every bad value is reported before the
        ' single abort that follows.
        ExitOkay = True
        If TextFileFormat = "CSV" Then
            For ArySub = 1 To TotArySub
                N1 = 0
                sCrtDisplayID = UCase(AryCustID(ArySub))
                For CustSub = 1 To TotCustSub
                    If UCase(DT_CustDisplayID(CustSub)) = sCrtDisplayID Then
                        N1 = 1
                        Exit For
                    End If
                Next
                If N1 = 0 Then
                    sTxt = "The Customer ID " & sCrtDisplayID & " can not be found in MYOB"
                    iMsgR = MsgBox(sTxt, vbOKOnly, "An invalid Customer ID")
                    ExitOkay = False
                End If

                sCrtItemCode = UCase(AryItemNo(ArySub))
                ItemSub = 0
                For I = 1 To TotItemSub
                    If UCase(InvItemCode(I)) = sCrtItemCode Then
                        ItemSub = I
                        Exit For
                    End If
                Next
                If ItemSub = 0 Then
                    sTxt = "The Item Number " & sCrtItemCode & " can not be found in MYOB"
                    iMsgR = MsgBox(sTxt, vbOKOnly, "An invalid Item Number")
                    ExitOkay = False
                End If

                N2 = 0
                sCrtJobCode = UCase(AryJob(ArySub))
                If sCrtJobCode <> "" Then
                    For JobSub = 1 To TotJobSub
                        If UCase(JobCode(JobSub)) = sCrtJobCode Then
                            N2 = 1
                            Exit For
                        End If
                    Next
                    If N2 = 0 Then
                        sTxt = "The Job ID" & sCrtJobCode & " can not be found in MYOB"
                        iMsgR = MsgBox(sTxt, vbOKOnly, "An invalid Job ID")
                        ExitOkay = False
                    End If
                End If

                N3 = 0
                sX1 = UCase(AryRep(ArySub))
                If sX1 <> "" Then
                    For EmplSub = 1 To TotEmplSub
                        If UCase(EmplDisplayID(EmplSub)) = sX1 Then
                            N3 = 1
                            Exit For
                        End If
                    Next
                    If N3 = 0 Then
                        sTxt = "The Rep ID" & sX1 & " can not be found in MYOB"
                        iMsgR = MsgBox(sTxt, vbOKOnly, "An invalid Rep ID")
                        ExitOkay = False
                    End If
                End If
            Next
        End If
        If Not ExitOkay Then
            Exit Sub
        End If

        ' For the Excel format, the matched customer name and delivery date are put in sX and sX1
        ' ahead of the second dialog step.
        If TextFileFormat = "EXCEL" Then
            sX = sCrtCustomer
            sX1 = sDeliveryDate
        End If
        StepFlag = 2
        FilterSALECreate.ShowDialog()

        If Not ExitOkay Then
            Exit Sub
        End If

        If UpdateMYOB Then
            sTxt = "Please confirm - do you want to create a SALES Invoice?" & vbCrLf
            N = MsgBox(sTxt, vbYesNo, "Creating a SALES Invoice")
            If N = vbNo Then
                Exit Sub
            End If
        End If

        sX = "ABCDEFGHIJKL"
        NextCol = 1
        DateCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        If TextFileFormat = "CSV" Then
            InvNoCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        If CompanySerialNumber <> "649366505900" Then
            CustCodeCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
            CustNameCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        DescrCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        If TextFileFormat = "CSV" Then
            JobCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1
        End If
        QtyCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        PriceCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        AmountCol = Mid(sX, NextCol, 1)
        NextCol = NextCol + 1
        ' sRightCol is the right edge used for number formats, widths and borders. It is the
        ' Amount column for Excel and the Total column for CSV.
        sRightCol = AmountCol
        If TextFileFormat = "CSV" Then
            TotalCol = Mid(sX, NextCol, 1)
            sRightCol = TotalCol
            NextCol = NextCol + 1
        End If

        ' With no saved layout, the body font is 9. At that font, pages hold 66 lines in portrait
        ' and 48 in landscape, unless PTLines gives saved line counts.
        If BodyFont = 0 Then
            BodyFont = 9
        End If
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

        ' Each sort key is 65 characters: the customer ID in 1-20, the invoice number in 21-40,
        ' the item code in 41-60 and the source row number in 61-65. Row 7, for example, becomes
        ' "7" at position 61, and Val(Right(key, 5)) at the top of the next loop reads it back.
        ' IDs, numbers and codes longer than 20 characters are cut to 20 in the key only, and row
        ' numbers stay within 5 digits.
        ReDim SortArray(TotArySub)
        SortLen = 65
        SortSub = 0
        TotSortSub = 0
        For ArySub = 1 To TotArySub
            sCrtDisplayID = Left(AryCustID(ArySub), 20)
            sCrtItemCode = Left(AryItemNo(ArySub), 20)
            ' For the one CompanySerialNumber tested here, item codes beginning with CCB get an X
            ' in front inside the sort key only. This moves those lines relative to the other
            ' items of the same invoice, while the row keeps its real code.
            If CompanySerialNumber = "649366505900" Then
                If Left(sCrtItemCode, 3) = "CCB" Then
                    sCrtItemCode = "X" & sCrtItemCode
                End If
            End If
            sXSub = LTrim(Str((ArySub)))
            SortSub += 1
            SortArray(SortSub) = Space(SortLen)
            Mid(SortArray(SortSub), 1, 20) = sCrtDisplayID
            Mid(SortArray(SortSub), 21, 20) = AryInv(ArySub)
            Mid(SortArray(SortSub), 41, 20) = sCrtItemCode
            Mid(SortArray(SortSub), 61, 5) = sXSub
        Next
        TotSortSub = SortSub
        ' An empty source file gives no keys, and the run stops here before any report or invoice
        ' is started.
        If TotSortSub = 0 Then
            N = MsgBox("Unable to find any entries in the Order file")
            Exit Sub
        End If
        ' QSort orders elements 1 to TotSortSub of SortArray in the direction given by sSortOrder.
        ' Because the customer ID leads the key, all of one customer's rows end up together.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        ' The preview is written to an Excel file that the user names. If no name is chosen, the
        ' run ends before anything is posted. Preview rows start at row 1 of the new sheet.
        If ReportRequired Then
            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                PrintToPrinter = 0
                PrintToFile = -1
                ExcelFile = -1
                ExcelOutputFile = True
            Else
                Exit Sub
            End If
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = -1
            ShowPrtDialog = 0
        End If

        NbrCustomers = 0
        RecCount = 0
        ' Single pass over the sorted rows. Each row may close the previous invoice, start a new
        ' header, add a preview row and add an invoice line, in that order.
        For SortSub = 1 To TotSortSub
            ' The last five characters of the key give back the row's index into the Ary arrays.
            ' Every field used below is read through that index, not from the key.
            ArySub = Val(Right(SortArray(SortSub), 5))
            sCrtStatus = Left(SortArray(SortSub), 2)
            sCrtDisplayID = AryCustID(ArySub)
            sCrtSPersonName = AryRep(ArySub)
            sCrtInvNo = AryInv(ArySub)
            sOrderPONbr = AryOrdNo(ArySub)
            sCrtDescr = AryCatgy(ArySub)
            sCrtItemCode = AryItemNo(ArySub)
            sCrtJobCode = AryJob(ArySub)
            If TextFileFormat = "EXCEL" Then
                sCrtInvDate = sDeliveryDate
                sCrtDescr = AryItemName(ArySub)
            Else
                sCrtInvDate = AryInvDate(ArySub)
                sCrtDescr = AryCatgy(ArySub)
            End If

            SPSub = 0
            For I = 1 To TotEmplSub
                If UCase(EmplDisplayID(I)) = UCase(sCrtSPersonName) Then
                    SPSub = I
                    Exit For
                End If
            Next

            ' For CSV, each row's customer ID is looked up again to get the MYOB name, the display
            ' ID with its stored case, and the card GUID that the header needs.
            If TextFileFormat = "CSV" Then
                CustSub = 0
                For I = 1 To TotCustSub
                    If UCase(DT_CustDisplayID(I)) = UCase(sCrtDisplayID) Then
                        CustSub = I
                        sCrtCustName = DT_CustName(CustSub)
                        sCrtDisplayID = DT_CustDisplayID(CustSub)
                        XCrtCustGuid = DT_CardGUID(CustSub)
                        Exit For
                    End If
                Next
            End If

            ' An Excel order form holds one customer, so the CustSub matched from the store name
            ' in ReadTheExcelFile is used for every row.
            If TextFileFormat = "EXCEL" Then
                N = CustSub
                sCrtCustName = DT_CustName(CustSub)
                sCrtDisplayID = DT_CustDisplayID(CustSub)
                XCrtCustGuid = DT_CardGUID(CustSub)
            End If

            ' An invoice is cut every time the customer name, invoice number or date changes
            ' between consecutive rows in sorted order. Rows are sorted by customer, invoice
            ' number and item, so the rows of one invoice sit next to each other.
            If sCrtCustName <> sLastCustName Or sCrtInvNo <> sLastInvNo Or sCrtInvDate <> sLastInvDate Then

                ' On the first row sLastCustName is still empty, so nothing is posted. Each later
                ' break posts the group that has just ended, before the header for the new group
                ' replaces APIRec.
                If sLastCustName <> "" Then
                    ' Create the Invoice 
                    If UpdateMYOB Then
                        CreateTheInvoice()
                    End If

                    ' TotCustAmount and TotCustSales are reset at every break, including a change
                    ' of invoice number or date alone. The subtotal printed here therefore covers
                    ' the rows since the last break.
                    If sCrtCustName <> sLastCustName Then
                        If ReportRequired Then
                            AmtV = TotCustAmount
                            TotV = TotCustSales
                            PrintTotals()
                        End If
                    End If
                End If

                TotCustAmount = 0
                TotCustSales = 0
                NbrCustLines = 0
                ' NbrCustomers goes up once per break, so it counts invoice groups. Because it
                ' rises before the first DoNewPage call, the first heading sees 1 and shows the
                ' customer's name.
                NbrCustomers += 1

                ' The currency is treated as local when the user's country is AU or NZ and the
                ' customer has no currency code. Otherwise SetupHeader attaches a foreign currency
                ' link whenever TotCurrencySub is above zero.
                If UpdateMYOB Then
                    ' Set up the Invoice Header 
                    XCrtCustGuid = DT_CardGUID(CustSub)
                    CurrencyIsLocal = False
                    If UserCountry = "AU" And DT_CustCurrencyCode(CustSub) = "" Then
                        CurrencyIsLocal = True
                    End If
                    If UserCountry = "NZ" And DT_CustCurrencyCode(CustSub) = "" Then
                        CurrencyIsLocal = True
                    End If

                    ' SPSub comes from the rep search at the top of this row. When no employee
                    ' matches, SetupHeader leaves the salesperson off, whatever XCrtSPersonGuid
                    ' still holds.
                    If SPSub > 0 Then
                        XCrtSPersonGuid = EmplGUID(SPSub)
                    End If

                    sOrderComment = sFirstLine
                    GSTInclusiveSetting = False

                    ' CatgySub is cleared here, so SetupHeader never sets a category on invoices
                    ' from this module.
                    XCatgyGUID = Nothing : CatgySub = 0
                    SetupHeader()

                    ReadingDBase.Msg.Text = "Creating a new Sales Invoice ..."
                    ReadingDBase.Show()

                    APIInvoiceLineList = New List(Of ItemInvoiceLine)
                End If
            End If

            ' The item search ignores case. When no item matches, ItemSub stays 0 and XItemGuid
            ' stays Nothing.
            ItemSub = 0
            XItemGuid = Nothing
            For I = 1 To TotItemSub
                If UCase(InvItemCode(I)) = UCase(sCrtItemCode) Then
                    ItemSub = I
                    XItemGuid = InvItemGUID(ItemSub)
                    Exit For
                End If
            Next

            JobSub = 0
            XJobGuid = Nothing
            If sCrtJobCode <> "" Then
                For I = 1 To TotJobSub
                    If UCase(JobCode(I)) = UCase(sCrtJobCode) Then
                        XJobGuid = JobGUID(I)
                        JobSub = I
                        Exit For
                    End If
                Next
            End If

            ' Amount is quantity times price, and the line's GST is added to give the total. For
            ' example, quantity 3 at price 2.50 gives 7.50, and GST of 0.75 gives a total of 8.25
            ' and an XGSTAmt of 0.75. Roundup is applied to 2 places after each step.
            QtyV = AryQty(ArySub)
            PriceV = AryPrice(ArySub)
            AmtV = QtyV * PriceV
            Roundup(AmtV, 2)
            XGST = AryGST(ArySub)
            TotV = AmtV + XGST
            Roundup(TotV, 2)
            XGSTAmt = TotV - AmtV
            GSTInclusiveSetting = False
            ' The rate text is compared with each linked rate and the search does not stop early,
            ' so the last match wins. For Excel rows the rate is the numeric GSTRate stored as
            ' text.
            GSTV = AryGSTRate(ArySub)
            XTaxCodeGUID = Nothing
            For I = 1 To TotLinkedTaxSub
                If LinkedGSTRate(I) = GSTV Then
                    XTaxCodeGUID = LinkedGSTCodeGUID(I)
                End If
            Next

            sX = UCase(AryRep(ArySub))
            SPSub = 0
            XCrtSPersonGuid = Nothing
            For I = 1 To TotEmplSub
                If UCase(EmplDisplayID(I)) = sX Then
                    SPSub = I
                    XCrtSPersonGuid = EmplGUID(I)
                End If
            Next


            CatgySub = 0

            If ReportRequired Then
                ' DoNewPage draws the heading and column titles whenever a heading is pending or a
                ' new page is flagged.
                If NeedHdg Or NewPage Then
                    DoNewPage()
                End If
                ' After printing is cancelled, each remaining row is skipped entirely. It is
                ' neither totalled nor added to any invoice.
                If PrtCancelled Then
                    Continue For
                End If

                ' In Demo mode, unless Lorlaro is set, the preview stops past row 30 and the loop
                ' ends. Later rows are neither previewed nor added to an invoice.
                If SKRunMode = "Demo" And XLRow > 30 And Lorlaro = False Then
                    XLRow += 1
                    XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                    PrtCancelled = True
                    Exit For
                End If

                ' NbrCustLines counts the rows in the current group. The date, invoice number and
                ' customer appear only on the group's first row, so later rows show just line
                ' detail.
                NbrCustLines += 1
                If NbrCustLines = 1 Then
                    ' The leading apostrophe makes Excel keep the value as text, so dates and
                    ' codes are not reinterpreted.
                    XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtInvDate
                    If TextFileFormat = "CSV" Then
                        XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                    End If
                    If CompanySerialNumber <> "649366505900" Then
                        XLWS.Cells(XLRow, CustCodeCol).Value = "'" & sCrtDisplayID
                        XLWS.Cells(XLRow, CustNameCol).Value = "'" & sCrtCustName
                    End If
                End If
                XLWS.Cells(XLRow, DescrCol).Value = sCrtDescr
                If TextFileFormat = "CSV" Then
                    XLWS.Cells(XLRow, JobCol).Value = sCrtJobCode
                End If
                ' The currency format covers every cell from Price to the right edge of this row.
                ' The values themselves are written as text through CStr.
                XLWS.Range(XLWS.Cells(XLRow, PriceCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "$###,###,##0.00"
                XLWS.Cells(XLRow, QtyCol).Value = CStr((QtyV))
                XLWS.Cells(XLRow, PriceCol).Value = CStr((PriceV))
                XLWS.Cells(XLRow, AmountCol).Value = CStr((AmtV))
                If TextFileFormat = "CSV" Then
                    XLWS.Cells(XLRow, TotalCol).Value = CStr((TotV))
                End If
                XLRow += 1
                SomethingPrinted = True
            End If

            ' Customer totals feed the subtotal printed at the next customer change. Grand totals
            ' run over every row that was not skipped.
            TotCustAmount += AmtV
            TotCustSales += TotV

            GTAmount += AmtV
            GTTotal += TotV
            ' GTGSTAmt is the running GST on the grand total.
            GTGSTAmt = GTTotal - GTAmount

            sLastCustName = sCrtCustName
            sLastInvNo = sCrtInvNo
            sLastInvDate = sCrtInvDate

            ' The item GUID is looked up again with a case-sensitive match. When that finds
            ' nothing, the case-insensitive result from above stays in place.
            If UpdateMYOB Then
                For I = 1 To TotItemSub
                    If InvItemCode(I) = sCrtItemCode Then
                        XItemGuid = InvItemGUID(I)
                        Exit For
                    End If
                Next

                ' When the item's selling tax code is among the linked codes, its GUID replaces
                ' the one found from the row's GST rate. Otherwise the rate-based GUID, or
                ' Nothing, stays.
                sX = InvItemSellTaxCode(ItemSub)
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sX Then
                        XTaxCodeGUID = LinkedGSTCodeGUID(I)
                        Exit For
                    End If
                Next

                ' RecCount counts the lines handed to invoices. It decides below whether a final
                ' invoice is posted at all.
                InsertInvoiceLine()

                RecCount += 1
            End If
        Next

        ' Group breaks only post the group that has just ended, so the last group is posted here.
        ' CreateTheInvoice resets AnErrorOccurred on each call, so the message reflects this final
        ' insert alone.
        If UpdateMYOB Then
            If RecCount > 0 Then
                CreateTheInvoice()
                If AnErrorOccurred = 0 Then
                    sTxt = "Your MYOB file has been successfully updated."
                    iMsgR = MsgBox(sTxt, vbOKOnly, "New Sale Invoice")
                Else
                    sTxt = "An error has occurred - your MYOB file has NOT been updated."
                    iMsgR = MsgBox(sTxt, vbOKOnly, "New Sale Invoice")
                End If
            Else
                sTxt = "No valid Items found in the Order file "
                iMsgR = MsgBox(sTxt, vbOKOnly, "New Sale Order")
            End If
        End If

        ReadingDBase.Close()

        ' A final customer subtotal is printed only for CSV with more than one group. The grand
        ' total is always printed.
        If ReportRequired Then
            If ReportRequired Then
                If NbrCustomers > 1 Then
                    If TextFileFormat = "CSV" Then
                        AmtV = TotCustAmount
                        TotV = TotCustSales
                        sTotalType = ""
                        PrintTotals()
                    End If

                End If

                AmtV = GTAmount
                TotV = GTTotal
                sTotalType = "GT"
                PrintTotals()
            End If

            ' The closing lines record whether MYOB was updated and which source file was used.
            ' They are written below the totals in column A.
            XLRow += 1
            sX = "Your MYOB file is NOT updated"
            If UpdateMYOB = True And RecCount > 0 And AnErrorOccurred = 0 Then
                sX = "Your MYOB file has been UPDATED"
            End If
            XLWS.Cells(XLRow, "A").Value = sX
            XLRow += 1
            XLWS.Cells(XLRow, "A").Value = "Customer Invoice file : " & CustSalesFile
            XLRow += 1
        End If

        MainWrapup()

    End Sub

    ''' <summary>
    ''' Writes a totals block starting at XLRow from AmtV and TotV, which the caller sets first. The
    ''' block has an "Invoice total" row, a "Plus GST" row holding TotV minus AmtV, and, when
    ''' sTotalType is "GT", a third row with TotV under a double border and fill colour. For
    ''' example, AmtV 100 and TotV 110 print 100, 10 and then 110. XLRow ends two rows past the
    ''' block.
    ''' </summary>
    Private Sub PrintTotals()

        If sTotalType = "GT" Then
            ' The underline goes on the row above the block, which is the last detail row written.
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        End If
        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).NumberFormat = "$###,###,##0.00"
        XLWS.Cells(XLRow, "A").Value = "Invoice total"
        XLWS.Cells(XLRow, AmountCol).Value = CStr((AmtV))
        XLRow = XLRow + 1
        XLWS.Cells(XLRow, "A").Value = "Plus GST"
        XLWS.Cells(XLRow, AmountCol).Value = CStr((TotV - AmtV))
        XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        If sTotalType = "GT" Then
            XLWS.Cells(XLRow, AmountCol).Value = CStr((TotV))
            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            XLWS.Range(XLWS.Cells(XLRow, AmountCol), XLWS.Cells(XLRow, sRightCol)).Interior.Color =
                RGB(RGBC1, RGBC2, RGBC3)
        End If
        XLRow += 2


    End Sub

    ''' <summary>
    ''' Posts the invoice built in APIRec with the lines gathered so far. With WarningsAsErrors, any
    ''' warning from MYOB rejects the insert. Communication and operation failures are reported to
    ''' the user and set AnErrorOccurred to -1. Other exception types are not caught here.
    ''' APIInvoiceLineList must already exist, which the first group break ensures when UpdateMYOB
    ''' is set.
    ''' </summary>
    Private Sub CreateTheInvoice()

        AnErrorOccurred = 0
        Try
            APIRec.Lines = APIInvoiceLineList.ToArray
            APIService.Insert(APIDataFile, APIRec, APICredentials, ErrorLevel.WarningsAsErrors)
        Catch ex As ApiCommunicationException
            MessageBox.Show(SelreliaExceptionInterpreter.InterpretMYOBException(ex), "An Error has occured ")
            AnErrorOccurred = -1
        Catch ex As ApiOperationException
            MsgBox("Operation:  " & ex.Message)
            AnErrorOccurred = -1
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new open ItemInvoice from the current shared values: customer link, date, invoice
    ''' number, customer PO, comment, and the optional salesperson, category and foreign currency.
    ''' It must run after XCrtCustGuid, SPSub, CatgySub and CurrencyIsLocal have been set for the
    ''' new group.
    ''' </summary>
    Private Sub SetupHeader()

        APIRec = New ItemInvoice
        APIRec.IsTaxInclusive = GSTInclusiveSetting
        APICustomerLink = New CustomerLink
        APICustomerLink.UID = XCrtCustGuid
        APICustomerLink.DisplayID = sCrtDisplayID
        APIRec.Customer = APICustomerLink
        ' The date arrives as text, in the form it had in the source file or from CheckTheDate,
        ' and is converted to a date on assignment.
        APIRec.Date = sCrtInvDate
        APIRec.Number = sCrtInvNo
        APIRec.CustomerPurchaseOrderNumber = sOrderPONbr
        APIRec.ShipToAddress = ""
        APIRec.Comment = sOrderComment
        ' Only the employee GUID is sent. The display ID is left empty.
        If SPSub > 0 Then
            APISalespersonLink = New EmployeeLink
            APISalespersonLink.UID = XCrtSPersonGuid
            APISalespersonLink.DisplayID = ""
            APIRec.Salesperson = APISalespersonLink
        Else
            APIRec.Salesperson = Nothing
        End If

        If CatgySub > 0 Then
            APICatgyLink = New CategoryLink
            APICatgyLink.UID = XCatgyGUID
            APIRec.Category = APICatgyLink
        Else
            APIRec.Category = Nothing
        End If

        APIRec.Status = SaleStatus.Open
        ' New Line Mar 2019 - add the Currency Guid
        If TotCurrencySub > 0 And CurrencyIsLocal = False Then
            APICurrencyLink = New CurrencyLink
            APICurrencyLink.UID = XCurrencyGuid
            APIRec.ForeignCurrency = APICurrencyLink
        Else
            APIRec.ForeignCurrency = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Turns the current row's QtyV, PriceV, AmtV, description, job and tax code into one
    ''' ItemInvoiceLine and adds it to APIInvoiceLineList. Total is the amount before GST, which
    ''' matches the tax-exclusive header. A job link is added only when the row has a job code, but
    ''' a tax code link is always set, even when XTaxCodeGUID is Nothing.
    ''' </summary>
    Private Sub InsertInvoiceLine()

        RecNbr += 1

        APIInvoiceLine = New ItemInvoiceLine
        APIItemLink = New ItemLink
        APIItemLink.UID = XItemGuid

        APIInvoiceLine.Item = APIItemLink
        APIInvoiceLine.ShipQuantity = QtyV
        APIInvoiceLine.UnitPrice = PriceV

        APIInvoiceLine.Description = sCrtDescr

        APIInvoiceLine.Total = AmtV
        If sCrtJobCode <> "" Then
            APIJobLink = New JobLink
            APIJobLink.UID = XJobGuid
            APIInvoiceLine.Job = APIJobLink
        End If
        APITaxCodeLink = New TaxCodeLink
        APITaxCodeLink.UID = XTaxCodeGUID
        APIInvoiceLine.TaxCode = APITaxCodeLink

        APIInvoiceLineList.Add(APIInvoiceLine)

    End Sub

    ''' <summary>
    ''' Writes the page heading through ReportHeading and then the bold column titles on the next
    ''' row. Page setup is done only before anything has been printed. It fits the sheet one page
    ''' wide, with a vertical page break at column P.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        sX = "Sale Invoice Preview"
        ' The heading names the customer only while the first group is being previewed.
        If NbrCustomers = 1 Then
            HdgText = sCrtCustName & " - " & sX
        Else
            HdgText = sX
        End If
        MergeCols = "BE"
        If Not SomethingPrinted Then
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            ' Excel applies FitToPagesWide only when Zoom is False, so all three settings go
            ' together.
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp,
            TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancel inside ReportHeading leaves the column titles unwritten. The caller then sees
        ' PrtCancelled and skips its rows.
        If PrtCancelled Then
            Exit Sub
        End If

        XLCol = 1

        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

        XLWS.Cells(XLRow, DateCol).Value = "Date"
        If TextFileFormat = "CSV" Then
            XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
        End If
        If CompanySerialNumber <> "649366505900" Then
            XLWS.Cells(XLRow, CustCodeCol).Value = "Customer ID"
            XLWS.Cells(XLRow, CustNameCol).Value = "Customer Name"
            XLWS.Range(XLWS.Cells(XLRow, CustCodeCol), XLWS.Cells(XLRow, CustCodeCol)).ColumnWidth = 11
            XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow, CustNameCol)).ColumnWidth = 20
        End If
        XLWS.Cells(XLRow, DescrCol).Value = "Description"
        If TextFileFormat = "CSV" Then
            XLWS.Cells(XLRow, JobCol).Value = "Job"
        End If
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, PriceCol).Value = "Price"
        XLWS.Cells(XLRow, AmountCol).Value = "Amount"
        If TextFileFormat = "CSV" Then
            XLWS.Cells(XLRow, TotalCol).Value = "Total"
        End If

        XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, DateCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, DescrCol), XLWS.Cells(XLRow, DescrCol)).ColumnWidth = 20
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).ColumnWidth = 11
        XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(
            XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, sRightCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
        XLRow += 1
        ' Bold is switched off on the next row, so detail lines written there start out plain.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub

    Private Sub ReadTheTextFile()

        Dim sData As String = ""

        TotArySub = 0
        MaxArySub = 0
        ReDim AryInv(MaxArySub)
        ReDim AryInvDate(MaxArySub)
        ReDim AryOrdNo(MaxArySub)
        ReDim AryCustID(MaxArySub)
        ReDim AryItemNo(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryJob(MaxArySub)
        ReDim AryRep(MaxArySub)
        ReDim AryCatgy(MaxArySub)
        ReDim AryQty(MaxArySub)
        ReDim AryPrice(MaxArySub)
        ReDim AryGSTRate(MaxArySub)
        ReDim AryGST(MaxArySub)
        ReDim AryTotal(MaxArySub)
        RecCount = 0

        ExitOkay = True
        ' A missing file or one that cannot be opened stops the read before any line is taken.
        If My.Computer.FileSystem.FileExists(CustSalesPath & CustSalesFile) Then
            N = 0
        Else
            sTxt = "The Sales file " & CustSalesFile &
                   " does not exist." & vbCrLf & " " & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "File not found")
            ExitOkay = False
            Exit Sub
        End If
        Dim ColNbr As Int16
        Try
            FileOpen(1, CustSalesPath & CustSalesFile, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Catch ex As Exception
            sTxt = "The Sales file " & CustSalesFile &
                   " is being used by another process." & vbCrLf & " " & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "Unable to Open File")
            ExitOkay = False
            Exit Sub
        End Try

        While Not EOF(1)
            If TextFileFormat = "CSV" Then
                '   Import the Customer Sales from the text file

                sX1 = LineInput(1)
                sData = ""
                ' Only characters with codes 32 to 90 and 97 to 122 are kept. This drops tabs and
                ' control characters, the symbols [ \ ] ^ _ ` { | } ~ and any letter beyond plain
                ' ASCII.
                For I = 1 To Len(sX1)
                    sX = Mid(sX1, I, 1)
                    If Asc(sX) >= 32 And Asc(sX) <= 90 Then
                        sData = sData & sX
                    End If
                    If Asc(sX) >= 97 And Asc(sX) <= 122 Then
                        sData = sData & sX
                    End If
                Next
                RecCount += 1
                ' A line with no comma at all stops the read, and the message names its line
                ' number.
                If sData.Contains(",") = False Then
                    sTxt = "There are no Commas in line " & RecCount & vbCrLf
                    iMsgR = MsgBox(sTxt, vbOKOnly, "No Commas found")
                    ExitOkay = False
                    Exit While
                End If
                ReDim DataItems(50)
                ColNbr = 50
                ' ParseCommas splits the filtered line into DataItems, which has room for 50
                ' fields.
                ParseCommas(sData, DataItems, ColNbr)

            End If

            ' Headings are matched in upper case. The job column is any heading containing JOB,
            ' and where several headings match, the rightmost wins. The invoice number, date and
            ' card ID columns are required.
            If RecCount = 1 Then
                For iNbr = 1 To ColNbr
                    If UCase(DataItems(iNbr)) = "INVOICE NO." Then
                        ColInv = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "DATE" Then
                        ColInvDate = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "CUSTOMER PO" Then
                        ColOrdNo = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "CARD ID" Then
                        ColCust = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "ITEM NUMBER" Then
                        ColItemNo = iNbr
                    End If
                    If UCase(DataItems(iNbr)).Contains("JOB") Then
                        ColJob = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "REP" Then
                        ColRep = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "CATEGORY" Then
                        ColCatgy = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "QUANTITY" Then
                        ColQty = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "PRICE" Then
                        ColPrice = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "GST AMOUNT" Then
                        ColGST = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "TOTAL" Then
                        ColTotal = iNbr
                    End If
                    If UCase(DataItems(iNbr)) = "COUNTRY" Then
                        ColCountry = iNbr
                    End If
                Next
                If (ColInv > 0 And ColInvDate > 0 And ColCust > 0) = False Then
                    sTxt = "The Customer Sales text file " & CustSalesFile & " is not valid" & vbCrLf
                    iMsgR = MsgBox(sTxt, vbOKOnly, "File not found")
                    ExitOkay = False
                    Exit While
                End If
            End If

            If RecCount > 1 Then
                ' Country code 1 marks an NZ file and 2 an AU file. A blank country cell keeps N
                ' from before, and a file for the other country stops the read.
                If ColCountry > 0 Then
                    sX = DataItems(ColCountry)
                    If sX <> "" Then
                        N = Val(sX)
                    End If
                    If (N = 1 And UserCountry <> "NZ") Or (N = 2 And UserCountry <> "AU") Then
                        If N = 1 Then
                            sX1 = "NZ data file"
                        Else
                            sX1 = "AU data file"
                        End If
                        sTxt = "This CSV file is for the " & sX1 & vbCrLf
                        iMsgR = MsgBox(sTxt, vbOKOnly, "Wrong Country file")
                        ExitOkay = False
                        Exit While
                    End If
                End If
                ' Arrays grow in steps of 500. The first data row takes them from 0 to 500, and
                ' row 501 takes them to 1000.
                TotArySub = TotArySub + 1
                If TotArySub > MaxArySub Then
                    MaxArySub = MaxArySub + 500
                    ReDim Preserve AryInv(MaxArySub)
                    ReDim Preserve AryInvDate(MaxArySub)
                    ReDim Preserve AryOrdNo(MaxArySub)
                    ReDim Preserve AryCustID(MaxArySub)
                    ReDim Preserve AryItemNo(MaxArySub)
                    ReDim Preserve AryItemName(MaxArySub)
                    ReDim Preserve AryJob(MaxArySub)
                    ReDim Preserve AryRep(MaxArySub)
                    ReDim Preserve AryCatgy(MaxArySub)
                    ReDim Preserve AryQty(MaxArySub)
                    ReDim Preserve AryPrice(MaxArySub)
                    ReDim Preserve AryGSTRate(MaxArySub)
                    ReDim Preserve AryGST(MaxArySub)
                    ReDim Preserve AryTotal(MaxArySub)
                End If
                AryInv(TotArySub) = DataItems(ColInv)
                AryInvDate(TotArySub) = DataItems(ColInvDate)
                AryOrdNo(TotArySub) = DataItems(ColOrdNo)
                AryCustID(TotArySub) = DataItems(ColCust)
                AryItemNo(TotArySub) = DataItems(ColItemNo)
                AryJob(TotArySub) = DataItems(ColJob)
                AryRep(TotArySub) = DataItems(ColRep)
                AryCatgy(TotArySub) = DataItems(ColCatgy)
                ' Val reads only a leading number. "12.50" gives 12.5, while "$12" gives 0.
                AryQty(TotArySub) = Val(DataItems(ColQty))
                AryPrice(TotArySub) = Val(DataItems(ColPrice))
                AryGSTRate(TotArySub) = DataItems(ColGSTRate)
                AryGST(TotArySub) = Val(DataItems(ColGST))
                AryTotal(TotArySub) = Val(DataItems(ColTotal))
                ' The country code is checked again for the stored row. On a mismatch the file is
                ' closed and the read ends at once.
                If DataItems(ColCountry) <> "" Then
                    sTxt = ""
                    N = Val(DataItems(ColCountry))
                    If UserCountry = "NZ" And N <> 1 Then
                        sTxt = "The Country Code in the text file is not for NZ"
                    End If
                    If UserCountry = "AU" And N <> 2 Then
                        sTxt = "The Country Code in the text file is not for AU"
                    End If
                    If sTxt <> "" Then
                        iMsgR = MsgBox(sTxt, vbOKOnly, "Incorrect Country Code")
                        ExitOkay = False
                        FileClose(1)
                        Exit Sub
                    End If
                End If
            End If
        End While
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Reads an order form from the first worksheet of an Excel workbook. Rows are scanned for
    ''' headings until a "Store Name:" cell names a known customer and both product and quantity
    ''' columns are found. From then on, each row with a product, description and quantity becomes
    ''' one entry, priced from MYOB. Reading stops after more than 10 blank product cells in a row,
    ''' at row 500, or at the first bad row. Excel is always closed at the end.
    ''' </summary>
    Private Sub ReadTheExcelFile()

        Dim ExcelColMax As Int16 = 26
        Dim OrderTotQty As Decimal = 0
        Dim ErrorsOutsideGST As Int16 = 0
        Dim PrepareExcel As Int16 = 0


        TotArySub = 0
        MaxArySub = 0
        ReDim AryInv(MaxArySub)
        ReDim AryInvDate(MaxArySub)
        ReDim AryOrdNo(MaxArySub)
        ReDim AryCustID(MaxArySub)
        ReDim AryItemNo(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryJob(MaxArySub)
        ReDim AryRep(MaxArySub)
        ReDim AryCatgy(MaxArySub)
        ReDim AryQty(MaxArySub)
        ReDim AryPrice(MaxArySub)
        ReDim AryGSTRate(MaxArySub)
        ReDim AryGST(MaxArySub)
        ReDim AryTotal(MaxArySub)

        ReDim ExcelField(ExcelColMax)
        DescriptionCol = 0
        UnitPriceCol = 0
        QuantityCol = 0
        FileOkay = 0
        NbrCustomers = 0
        OrderRows = 0
        OrderTotQty = 0
        sCrtCustomer = ""
        sDeliveryDate = ""

        ExitOkay = True
        PrepareExcel = 0
        ' The first ten characters of today's date are read as day, month and year in dd/mm/yyyy
        ' order. DateSerial rolls a day of 32 over into the first of the next month.
        sTodaysDate = Left(CStr(Today), 10)
        DD = Val(Mid(sTodaysDate, 1, 2))
        MM = Val(Mid(sTodaysDate, 4, 2))
        YY = Val(Mid(sTodaysDate, 7, 4))
        sTomorrowsDate = DateSerial(YY, MM, DD + 1)

        If My.Computer.FileSystem.FileExists(CustSalesPath & CustSalesFile) Then
            N = 0
        Else
            sTxt = "The Customer Order file " & CustSalesFile &
                            " does not exist." & vbCrLf & " " & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "File not found")
            ExitOkay = False
            PrepareExcel = -1
            Exit Sub
        End If
        Try
            ' The workbook is opened in a new Excel instance held in the shared XLAPP, XLWB and
            ' XLWS. They are released at the end of this method, before the preview code opens its
            ' own workbook.
            XLAPP = New Excel.Application
            XLWB = XLAPP.Workbooks.Open(CustSalesPath & CustSalesFile)
            XLWS = XLWB.Worksheets(1)
        Catch ex As Exception
            sTxt = "Sidekick is unable to open the Customer Order file " & CustSalesFile & vbCrLf
            iMsgR = MsgBox(sTxt, vbOKOnly, "Invalid file format")
            ExitOkay = False
            PrepareExcel = -1
            Exit Sub
        End Try

        Started = 0
        SheetStarted = 0
        Progress.PBar.Minimum = 0
        Progress.PBar.Maximum = 200
        Progress.Text = "Reading the Sales Order file ... "
        Progress.Show()
        ProgressShowing = True
        RowNbr = 1
        Do While True
            RowFields = 0
            For ColNbr = 1 To ExcelColMax
                ' An empty cell's value converts to an empty string. Every one of the 26 columns
                ' is then trimmed on the right.
                ExcelField(ColNbr) = CStr(XLWS.Cells(RowNbr, ColNbr).Value)
                ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
            Next

            If RowNbr = 1 Then
                sFirstLine = ExcelField(1)
            End If
            ' Once the headings are found, each row is treated as an order line.
            If Started Then
                sX = ExcelField(ProductCol)
                If sX = "" Then
                    NbrBlanks += 1
                    If NbrBlanks > 10 Then
                        Exit Do
                    End If
                Else
                    NbrBlanks = 0
                End If
                ' A row with no quantity, product or description is passed over without an error.
                ' The blank-product counter has already been updated for it.
                sX = ExcelField(QuantityCol)
                If sX = "" Then
                    GoTo NextLine
                End If
                If ExcelField(ProductCol) = "" Then GoTo NextLine
                If ExcelField(DescriptionCol) = "" Then GoTo NextLine
                ' A non-numeric quantity is reported and marks the form as failed. The rest of
                ' this row is still checked, so its other problems are reported too.
                If IsNumeric(sX) Then
                    QtyV = Val(ExcelField(QuantityCol))
                Else
                    sTxt = "Invalid Quantity on Order Form for Item " &
                           ExcelField(DescriptionCol)
                    iMsgR = MsgBox(sTxt, vbOKOnly, "Invalid Quantity")
                    FileOkay = 0
                    ExitOkay = False
                    PrepareExcel = -1
                End If

                '   Check the Item Number
                sX = ExcelField(ProductCol)
                ItemSub = 0
                For I = 1 To TotItemSub
                    If InvItemCode(I) = sX Then
                        sCrtItemNbr = InvItemCode(I)
                        sCrtItemName = InvItemName(I)
                        sX = InvItemSellTaxCode(I)
                        ' An item whose selling tax code is not in the linked list has no GST.
                        GSTRate = 0
                        For J = 1 To TotLinkedTaxSub
                            If LinkedGSTCode(J) = sX Then
                                GSTRate = LinkedGSTRate(J)
                            End If
                        Next
                        ItemSub = I
                        Exit For
                    End If
                Next

                If ItemSub = 0 Then
                    sTxt = "Unable to find Item " &
                           ExcelField(ProductCol)
                    iMsgR = MsgBox(sTxt, vbOKOnly, "No Item found")
                    FileOkay = 0
                    ExitOkay = False
                    PrepareExcel = -1
                End If

                '   Check the Unit Price
                PriceV = InvItemSellPrice(ItemSub)
                Roundup(PriceV, 2)
                If PriceV = 0 Then
                    sTxt = "Invalid Price in MYOB for Item " &
                           ExcelField(DescriptionCol)
                    iMsgR = MsgBox(sTxt, vbOKOnly, "Invalid Price")
                    FileOkay = 0
                    ExitOkay = False
                    PrepareExcel = -1
                End If

                AmtV = QtyV * PriceV
                Roundup(AmtV, 2)
                ' GST is worked from the rate as a percentage. An amount of 20.00 at rate 15 gives
                ' 3.00.
                GSTV = AmtV * (GSTRate / 100)

                ' A row is stored only while no error has been seen. The first failing row sets
                ' ErrorsOutsideGST, and that ends the loop at NextLine, so no later rows are read.
                If PrepareExcel = 0 Then
                    TotArySub = TotArySub + 1
                    If TotArySub > MaxArySub Then
                        MaxArySub = MaxArySub + 500
                        ReDim Preserve AryInv(MaxArySub)
                        ReDim Preserve AryInvDate(MaxArySub)
                        ReDim Preserve AryOrdNo(MaxArySub)
                        ReDim Preserve AryCustID(MaxArySub)
                        ReDim Preserve AryItemNo(MaxArySub)
                        ReDim Preserve AryItemName(MaxArySub)
                        ReDim Preserve AryJob(MaxArySub)
                        ReDim Preserve AryRep(MaxArySub)
                        ReDim Preserve AryCatgy(MaxArySub)
                        ReDim Preserve AryQty(MaxArySub)
                        ReDim Preserve AryPrice(MaxArySub)
                        ReDim Preserve AryGSTRate(MaxArySub)
                        ReDim Preserve AryGST(MaxArySub)
                        ReDim Preserve AryTotal(MaxArySub)
                    End If
                    ' Every entry gets the one customer and delivery date taken from the
                    ' store-name row. No invoice number, job, rep or category is set.
                    AryCustID(TotArySub) = sXCustDisplayID
                    AryInvDate(TotArySub) = sDeliveryDate
                    AryItemNo(TotArySub) = sCrtItemNbr
                    AryItemName(TotArySub) = sCrtItemName
                    AryQty(TotArySub) = QtyV
                    AryPrice(TotArySub) = PriceV
                    AryGSTRate(TotArySub) = GSTRate
                    AryGST(TotArySub) = GSTV
                    OrderRows = OrderRows + 1
                    OrderTotQty = OrderTotQty + AryQty(TotArySub)
                Else
                    ErrorsOutsideGST = -1
                End If
            Else
                ' Before the headings are found, each of columns 1 to 25 is checked for the
                ' store-name cell and for column headings.
                N = RowNbr
                For I = 1 To ExcelColMax - 1
                    If UCase(ExcelField(I)).Contains("STORE NAME") Then
                        '   Determine if the Customer ID is found
                        sTxt = UCase(ExcelField(I))
                        sX2 = ""
                        ' The customer name is the text after the first colon, trimmed on the left
                        ' and upper-cased. For example, "Store name: north shop" gives "NORTH
                        ' SHOP", which is compared with each company name, or with first name and
                        ' surname for individuals.
                        K = InStr(sTxt, ":")
                        If K > 0 Then
                            sTxt = Mid(sTxt, K + 1)
                            sTxt = LTrim(sTxt)
                            If sTxt <> "" Then
                                sCrtCustomer = UCase(sTxt)
                                CustSub = 0
                                For N = 1 To TotCustSub
                                    If DT_CustIndividual(N) = "Y" Then
                                        sX = UCase(DT_CustFirstName(N)) & " " &
                                             UCase(DT_CustSurName(N))
                                        sX1 = DT_CustFirstName(N) & " " & DT_CustSurName(N)
                                    Else
                                        sX = UCase(DT_CustName(N))
                                        sX1 = DT_CustName(N)
                                    End If
                                    ' On a match, sCrtCustomer takes the name as MYOB stores it.
                                    ' With no match it is cleared, and the final check then fails
                                    ' the form.
                                    If sX = sCrtCustomer Then
                                        CustSub = N
                                        sXCustDisplayID = DT_CustDisplayID(CustSub)
                                        sCrtCustomer = sX1
                                        Exit For
                                    End If
                                Next
                                If CustSub = 0 Then
                                    sCrtCustomer = ""
                                End If

                                '   Determine the Delivery Date is in Column E
                                sDeliveryDate = UCase(ExcelField(5))
                                If sDeliveryDate <> "" Then
                                    CheckTheDate(sDeliveryDate, sX)
                                    If sX = "" Then
                                        sDeliveryDate = ""
                                    End If
                                End If
                                If sDeliveryDate = "" Then
                                    sDeliveryDate = sTomorrowsDate
                                    sTxt = "Warning: The Delivery date has been set for TOMORROW " &
                                    sTomorrowsDate
                                    iMsgR = MsgBox(sTxt, vbOKOnly, "Delivery Date")
                                End If
                            Else
                                ErrorsOutsideGST = -1
                                ExitOkay = False
                            End If
                        Else
                            ErrorsOutsideGST = -1
                            ExitOkay = False
                        End If
                        If ExitOkay = False Then
                            GoTo NextLine
                        End If
                    End If

                    '   Determine which are the appropriate columns
                    If UCase(ExcelField(I)).Contains("PRODUCT CODE") Then
                        ProductCol = I
                    End If
                    If UCase(ExcelField(I)).Contains("DESCRIPTION") Then
                        DescriptionCol = I
                    End If
                    If UCase(ExcelField(I)).Contains("UNIT PRICE") Then
                        UnitPriceCol = I
                    End If
                    If UCase(ExcelField(I)).Contains("ORDERED") Or UCase(ExcelField(I)).Contains("QUANTITY") Then
                        QuantityCol = I
                    End If
                Next

                ' The headings and customer must be found by row 49. Reading stops at row 50 if
                ' they are not.
                If RowNbr >= 50 Then
                    Exit Do
                End If
                ' Data reading starts on the row after the one where the customer, product column
                ' and quantity column are all known.
                If sCrtCustomer <> "" And ProductCol > 0 And QuantityCol > 0 Then
                    Started = True
                    FileOkay = True
                End If
            End If
' All rows pass through here, including skipped ones. The progress bar is updated and pending
' window messages are processed before the next row.
NextLine:
            Progress.PBar.Value = RowNbr
            System.Windows.Forms.Application.DoEvents()
            If ErrorsOutsideGST Then
                Exit Do
            End If
            RowNbr += 1
            If RowNbr > 500 Then
                Exit Do
            End If
        Loop
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        sTxt = ""
        ' The form is accepted only with a customer, a delivery date, a positive total quantity
        ' and no row errors. Otherwise each missing part gets its own message and ExitOkay is
        ' False.
        If sCrtCustomer <> "" And sDeliveryDate <> "" And OrderTotQty > 0 And PrepareExcel = 0 Then
            FileOkay = True
        Else
            If sCrtCustomer = "" Then
                sTxt = "No valid Customer found on the Order Form"
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Customer found")
                FileOkay = 0
                ExitOkay = False
                PrepareExcel = -1
            End If
            If sDeliveryDate = "" Then
                sTxt = "No Delivery Date found on the Order Form"
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Delivery Date found")
                FileOkay = 0
                ExitOkay = False
                PrepareExcel = -1
            End If
            If ProductCol = 0 Then
                sTxt = "No Product Code found on the Order Form"
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Product Code found")
                FileOkay = 0
                ExitOkay = False
                PrepareExcel = -1
            End If
            ' Not PrepareExcel is True only while PrepareExcel is still 0. The no-quantity message
            ' is therefore shown only when no earlier check has failed.
            If Not PrepareExcel And OrderTotQty = 0 Then
                sTxt = "No Items found with a Quantity"
                iMsgR = MsgBox(sTxt, vbOKOnly, "No Quantities found")
                FileOkay = 0
                ExitOkay = False
                PrepareExcel = -1
            End If
            If Not PrepareExcel Then
                sTxt = "Invalid format for Sales Order file." & vbCrLf
                sTxt = sTxt & vbCrLf & "Column headings required: "
                sTxt = sTxt & vbCrLf & "'Description'...'Unit Price'...'Ordered'... "
                sTxt = sTxt & " " & vbCrLf
                sX = "External file for Sales Orders"
                iMsgR = MsgBox(sTxt, vbOKOnly, sX)
            End If
        End If

        ' The worksheet and workbook COM objects are released, the workbook is closed and Excel is
        ' quit. This lets the Excel instance opened above exit.
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        XLWB.Close(System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing


    End Sub


End Module
