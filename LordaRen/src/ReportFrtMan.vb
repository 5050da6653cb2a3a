' Produces an Excel freight manifest of item sales invoices, grouped into delivery runs by
' customer identifier letters or by a customer custom list. FRTMANReport drives everything in
' order: a date-range dialog, checks that identifiers or customer lists exist, a filter dialog,
' and the item read. It then calls Frt_ReadItemSales, which fills the module's parallel customer
' and invoice-row arrays and calls ReadCardBasic for each customer not yet seen. Two tick-box
' dialogs follow, one to choose runs and one to choose customers, and then the rows are sorted
' into run order and written to the worksheet. DoNewPage draws a heading and an empty bordered
' form of TotalFormLines rows, and FinishForm writes the run totals, the footer and a page break.
' Both share the write cursor XLRow with FRTMANReport, so every form must be opened by DoNewPage
' before its lines are written and closed by FinishForm.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Company
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports Excel = Microsoft.Office.Interop.Excel
Module ReportFrtMan
    ''' <summary>
    ''' Sized after the customer arrays are filled; a nonzero entry marks a chosen run. With
    ''' identifiers, index 0 is "no identifier" and 1 to 26 are the letters A to Z; with custom
    ''' lists, the index is a slot in ListIDActive.
    ''' </summary>
    Public AryTBIdentsSelected() As Short
    ''' <summary>
    ''' Indexed by customer slot; a nonzero entry after the customer dialog puts that customer's
    ''' invoice rows into the sort.
    ''' </summary>
    Public AryTBCustSelected() As Short
    ''' <summary>
    ''' Becomes -1 when at least one of the 26 identifier descriptions is non-blank, and stays 0
    ''' otherwise.
    ''' </summary>
    Public IDentsExist As Short
    Public NbrCustLists As Short
    ''' <summary>
    ''' CustArySub is the customer slot being worked on, TotCustArySub is the number of slots in
    ''' use, and MaxCustArySub is the allocated upper bound, which grows 100 at a time.
    ''' </summary>
    Dim CustArySub As Short
    Dim TotCustArySub As Short
    Dim MaxCustArySub As Short
    ''' <summary>
    ''' Set to -1 once a customer is in the customer pick list, so a customer that matches several
    ''' chosen runs is listed only once.
    ''' </summary>
    Dim AryCustAdded() As Short
    ''' <summary>
    ''' The customer arrays are parallel and use slots 1 to TotCustArySub; slot 0 is left empty.
    ''' AryCustIdentifiers holds one capital letter per identifier, and AryCustTotal holds the sum
    ''' of the customer's invoice totals in the date range.
    ''' </summary>
    Dim AryCustAddress() As String
    Dim AryCustCity() As String
    Dim AryCustIdentifiers() As String
    Dim AryCustList1Text() As String
    Dim AryCustList2Text() As String
    Dim AryCustList3Text() As String
    Dim AryCustList1ID() As Short
    Dim AryCustList2ID() As Short
    Dim AryCustList3ID() As Short
    Dim AryCustName() As String
    Dim AryCustRunName() As String
    Dim AryCustTotal() As Decimal
    Dim AryCustUID() As String
    ''' <summary>
    ''' The invoice-row arrays are parallel and use slots 1 to TotArySub, with one slot for each
    ''' pair of customer slot and invoice number. AryQtySold adds up the converted ship quantity of
    ''' every matching line.
    ''' </summary>
    Dim AryInvCustSub() As Short
    Dim AryItemSub() As Short
    Dim AryInvNbr() As String
    Dim AryInvDate() As String
    Dim AryQtySold() As Single
    Dim AryConversion() As Double
    Dim AryComment() As String
    Dim ArySpecialCode() As String
    Dim ArySpecialDescr() As String
    Dim ArySpecialUnit() As String
    Dim ArySpecialPrice() As Decimal
    ''' <summary>
    ''' Indexed 0 to 26, in step with AryTBIdentsSelected; set to -1 once that identifier has been
    ''' added to the run list.
    ''' </summary>
    Dim IdentActive() As Short
    ''' <summary>
    ''' Maps each run-list slot, from 1 to the slot count, to a custom list ID. It grows 10 slots at
    ''' a time.
    ''' </summary>
    Dim ListIDActive() As Short
    Dim ConvertFactor As Double
    Dim ConversionFld As Short
    ''' <summary>
    ''' Combined with TotalFormLines, this sets the footer offset in FinishForm and the height of
    ''' the outer border in DoNewPage.
    ''' </summary>
    Dim HdgLines As Short
    Dim ItemActive As Short
    Dim ItemNameLen As Short
    Dim LineSub As Short
    Dim LinesPrinted As Short
    Dim MaxListActSub As Short
    ''' <summary>
    ''' The worksheet row where the current form's heading starts; FinishForm places the footer
    ''' relative to it.
    ''' </summary>
    Dim TopRow As Short
    ''' <summary>
    ''' Run totals. They are reset only when the run changes, so a form that overflows onto another
    ''' page carries the run's running total rather than a per-page one.
    ''' </summary>
    Dim TotDeliveryPieces As Double
    Dim TotDeliveryWgt As Double
    Dim ThisDeliveryWgt As Double
    ''' <summary>
    ''' The number of detail lines on one form. The next line of the same run starts a fresh form.
    ''' </summary>
    Dim TotalFormLines As Short
    Dim sCrtContact As String
    Dim sCrtCustCity As String
    Dim sCrtRunName As String
    Dim sCrtWeight As String
    Dim sCrtUOM As String
    Dim sComment As String
    Dim sFilterCustomer As String
    Dim sLastRunName As String
    Dim sLastDept As String
    Dim sMsg As String
    Dim sPackingDate As String
    Dim sPieces As String
    ''' <summary>
    ''' PiecesCol is only assigned and used for the company whose serial number is tested in this
    ''' module.
    ''' </summary>
    Dim CustCityCol, PiecesCol, WeightCol, SignCol As String

    Sub FRTMANReport(ByRef RptNo)

        ' Each invoice-row array is reset to a single unused slot 0, so the first row found
        ' triggers a grow to 200 slots.
        MaxArySub = 0
        ReDim AryInvCustSub(MaxArySub)
        ReDim AryItemSub(MaxArySub)
        ReDim AryInvNbr(MaxArySub)
        ReDim AryInvDate(MaxArySub)
        ReDim AryQtySold(MaxArySub)
        ReDim AryConversion(MaxArySub)
        ReDim AryComment(MaxArySub)
        ReDim ArySpecialCode(20)
        ReDim ArySpecialDescr(20)
        ReDim ArySpecialUnit(20)
        ReDim ArySpecialPrice(20)
        ' Slot 0 stands for customers with no identifier, and slots 1 to 26 stand for letters A to
        ' Z (Asc of the letter minus 64).
        ReDim IdentActive(26)
        MaxListActSub = 0
        ReDim ListIDActive(MaxListActSub)
        Dim W1 As Short = 0
        ' With HdgLines 5 and TotalFormLines 12, a form occupies 20 rows from TopRow up to and
        ' including its totals row, and the footer starts at TopRow + 21.
        HdgLines = 5
        Dim CurrentFormLine As Short = -1
        sCrtItemCode = ""
        sCrtItemName = ""
        sLastCustName = ""
        sLastDept = ""
        LongestCustName = 0
        LongestItemCode = 0
        NbrCustLists = 0
        NewPage = 0
        NeedHdg = -1
        NoPageNbr = 0
        PageNbr = 0
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        SortSub = 0
        TopRow = 0
        TotArySub = 0
        TotalFormLines = 12
        TotInvceSub = 0
        Dim TotListActSub As Short = 0
        Dim TotTBSub As Short = 0
        TotTBItems = 0
        TotSortSub = 0
        TotLines = 0
        XLRow = 1
        sLastRunName = ""
        Dim FldLen As Short = 30
        RptItemCodeLen = 20
        ItemNameLen = 28
        ' Each dialog signals cancel by leaving ExitOkay False, and the report then closes through
        ' MainWrapup.
        DateRange.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Return
        End If
        sFromDate = DateRange.FromDateX
        sToDate = DateRange.ToDateX
        sStartFY = DateRange.StartFinancialYear
        sEndFY = DateRange.EndFinancialYear
        ' Derives the ODBC-style and year-month-day forms of the chosen dates; sODBCFromDate
        ' becomes the lower bound of the invoice query.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        Call ReadIdentifiers(IDFDescr)
        ' Slot 0 gets a fixed description, which becomes the run name of customers without
        ' identifiers.
        IDFDescr(0) = " No Identifier specified"
        IDentsExist = 0
        I = 1

        ' Scans slots 1 to 26 only, so the fixed text in slot 0 does not count as an identifier.
        Do
            If IDFDescr(I) <> "" Then
                IDentsExist = -1
            End If
            I = I + 1
        Loop While I <= 26
        Dim CheckActive As Short = 0
        sListType = "C"
        ' Loads the custom lists; only those of type "C" count towards NbrCustLists.
        Call GetCustomLists(CheckActive, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed = True Then
            Return
        End If
        For ListSub = 1 To TotListSub
            If CustomListType(ListSub) = "C" Then
                NbrCustLists = NbrCustLists + 1
            End If
        Next
        ' The report needs at least one grouping source, either customer custom lists or
        ' identifiers.
        If NbrCustLists = 0 And IDentsExist = 0 Then
            sTxt = "No Customer Groups or Identifiers found "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Customer Groups")
            MainWrapup()
            Return
        End If

        FilterFRGT.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Return
        End If

        ' PackingDate is read before Dispose so that it comes from the dialog instance the user
        ' filled in.
        ConversionFld = ConversionField
        sPackingDate = FilterFRGT.PackingDate
        FilterFRGT.Dispose()
        If DebugMode = "ON" Then
            sX = "Start reading Items " + vbNewLine
            iMsgR = MsgBox(sX)
        End If
        InventoryOnly = False
        ' The item table is read only once per session. The read is retried while it reports a
        ' timeout, and Escape or cancel returns without MainWrapup.
        If FullItemsHaveBeenRead = False Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Return
                End If
            Loop Until Not TimeOutError
        End If

        If TotItemSub = 0 Then
            sTxt = "No Items found in data file "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup()
            Return
        End If

        ' A capacity of 0 makes the first new customer in Frt_ReadItemSales grow every customer
        ' array to 100 slots.
        TotCustArySub = 0
        MaxCustArySub = 0
        ReDim AryCustRunName(MaxCustArySub)
        ReDim AryCustAdded(MaxCustArySub)
        ReDim AryCustAddress(MaxCustArySub)
        ReDim AryCustTotal(MaxCustArySub)
        ReDim AryCustUID(MaxCustArySub)
        ' LoadingLists makes Frt_ReadItemSales add customers and their totals; IncludeInvoices
        ' makes it record invoice lines.
        LoadingLists = True
        IncludeInvoices = True
        TargetTable = "INV"
        If DebugMode = "ON" Then
            sX = "Start reading Sales " + vbNewLine
            iMsgR = MsgBox(sX)
        End If

        ' RecCount is left at 0 when the read fails, so a failed read is reported here as having
        ' no sales.
        Frt_ReadItemSales()
        If RecCount = 0 Then
            sTxt = "No Sales found in date range "
            iMsgR = MsgBox(sTxt, , "No data for report")
            MainWrapup()
            Return
        End If

        If DebugMode = "ON" Then
            sX = "Start building selection list " + vbNewLine
            iMsgR = MsgBox(sX)
        End If

        ' First pass: builds the run list. Only customers with a positive sales total take part.
        FilterTickBoxes.LstGroup.Items.Clear()
        For CustSub = 1 To TotCustArySub
            If AryCustTotal(CustSub) > 0 Then
                If GroupByIdentifier <> 0 Then
                    If AryCustIdentifiers(CustSub) <> "" Then
                        ' Each letter of the identifier string is a separate run. For example,
                        ' "AC" gives J = 1 and then J = 3, and the customer's run name ends up as
                        ' the description of the last letter.
                        Dim LenX As Integer = Len(AryCustIdentifiers(CustSub))
                        For I = 1 To LenX
                            sX = Mid(AryCustIdentifiers(CustSub), I, 1)
                            J = Asc(sX) - 64
                            If IdentActive(J) = 0 Then
                                Okay = True
                                ' For the company whose serial number is tested here, only
                                ' identifiers whose description contains "RUN" in any case are
                                ' offered as runs. The customer's run name is still set from every
                                ' letter.
                                If CompanySerialNumber = "644628069105" Then
                                    If InStr(UCase(IDFDescr(J)), "RUN") = 0 Then
                                        Okay = False
                                    End If
                                End If
                                If Okay = True Then
                                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(IDFDescr(J), J))
                                    IdentActive(J) = -1
                                End If
                            End If
                            AryCustRunName(CustSub) = IDFDescr(J)
                        Next I
                    Else
                        If IdentActive(0) = 0 Then
                            ' A tick-box value of 0 selects customers without identifiers through
                            ' AryTBIdentsSelected(0).
                            FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem("No Run Allocated", 0))
                            IdentActive(0) = -1
                        End If
                        AryCustRunName(CustSub) = IDFDescr(0)
                    End If
                End If
                ' SelectedList (1 to 3) chooses which of the three custom lists groups the
                ' customers, and the list's text becomes the run name.
                If GroupByList <> 0 Then
                    If SelectedList = 1 Then
                        sX = AryCustList1Text(CustSub)
                        XListID = AryCustList1ID(CustSub)
                    End If
                    If SelectedList = 2 Then
                        sX = AryCustList2Text(CustSub)
                        XListID = AryCustList2ID(CustSub)
                    End If
                    If SelectedList = 3 Then
                        sX = AryCustList3Text(CustSub)
                        XListID = AryCustList3ID(CustSub)
                    End If
                    AryCustRunName(CustSub) = sX
                    ' When no single list value was chosen, each distinct list ID gets a slot in
                    ' ListIDActive, and the tick-box value is that slot number. A blank list text
                    ' still takes a slot but is not offered.
                    If SelectedListID = 0 Then
                        ListSub = 0
                        For I = 1 To TotListActSub
                            If ListIDActive(I) = XListID Then
                                ListSub = I
                                Exit For
                            End If
                        Next
                        If ListSub = 0 Then
                            TotListActSub = TotListActSub + 1
                            If TotListActSub > MaxListActSub Then
                                MaxListActSub = MaxListActSub + 10
                                ReDim Preserve ListIDActive(MaxListActSub)
                            End If

                            ListIDActive(TotListActSub) = XListID
                            If sX <> "" Then
                                FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(sX, TotListActSub))
                            End If
                        End If
                    End If
                End If
            End If
        Next CustSub

        ' When one list value was already chosen, the run dialog is skipped, and slot 1 is
        ' pre-selected with that list ID.
        If GroupByList And SelectedListID > 0 Then
            TotListActSub = 1
            ReDim AryTBIdentsSelected(1)
            AryTBIdentsSelected(1) = -1
            ReDim ListIDActive(1)
            ListIDActive(1) = SelectedListID
        Else
            LoadingLists = False
            If GroupByIdentifier <> 0 Then
                ' Indexes 0 to 27 cover slot 0 for no identifier plus the letters A to Z.
                ReDim AryTBIdentsSelected(27)
                FilterTickBoxes.TotTBSub = 27
            Else
                ReDim AryTBIdentsSelected(TotListActSub)
                FilterTickBoxes.TotTBSub = TotListActSub
            End If

            ' The same tick-box form is reused for both choices; these properties set its mode,
            ' its captions and whether entries may be pre-selected.
            FilterTickBoxes.CurrentArray = "FRTMAN-D"
            FilterTickBoxes.Text = "Delivery Runs"
            FilterTickBoxes.LblHeading.Text = "Select your Delivery run"
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.Showing = -1
            FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
            FilterTickBoxes.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Return
            End If

        End If

        ' Second pass: lists customers that belong to at least one chosen run. AryCustAdded stops
        ' repeats when several of a customer's letters or list slots are chosen.
        FilterTickBoxes.LstGroup.Items.Clear()
        For CustSub = 1 To TotCustArySub
            If AryCustTotal(CustSub) > 0 Then
                If GroupByIdentifier <> 0 Then
                    If AryCustIdentifiers(CustSub) <> "" Then
                        Dim LenX As Integer = Len(AryCustIdentifiers(CustSub))
                        For I = 1 To LenX
                            sX = Mid(AryCustIdentifiers(CustSub), I, 1)
                            J = Asc(sX) - 64
                            If AryTBIdentsSelected(J) <> 0 Then
                                If AryCustAdded(CustSub) = 0 Then
                                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AryCustName(CustSub), CustSub))
                                    AryCustAdded(CustSub) = -1
                                End If
                            End If
                        Next I
                    ElseIf AryTBIdentsSelected(0) <> 0 Then
                        FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AryCustName(CustSub), CustSub))
                    End If
                End If
                If GroupByList <> 0 Then
                    If SelectedList = 1 Then
                        XListID = AryCustList1ID(CustSub)
                    End If
                    If SelectedList = 2 Then
                        XListID = AryCustList2ID(CustSub)
                    End If
                    If SelectedList = 3 Then
                        XListID = AryCustList3ID(CustSub)
                    End If
                    For I = 1 To TotListActSub
                        If AryTBIdentsSelected(I) = -1 Then
                            ' Matching SelectedListID as well covers the case where the run dialog
                            ' was skipped.
                            If XListID = ListIDActive(I) Or XListID = SelectedListID Then
                                If AryCustAdded(CustSub) = 0 Then
                                    FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AryCustName(CustSub), CustSub))

                                    AryCustAdded(CustSub) = -1
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next CustSub

        ' Both arrays are indexed by customer slot, so the tick-box values added above (CustSub)
        ' address them directly.
        ReDim AryTBCustSelected(TotCustArySub)
        ReDim TickBoxUID(TotCustArySub)
        FilterTickBoxes.TotTBSub = TotCustArySub
        FilterTickBoxes.CurrentArray = "FRTMAN-C"
        FilterTickBoxes.Text = "Customers"
        FilterTickBoxes.LblHeading.Text = "Select your Customers"
        FilterTickBoxes.CanPreSelect = -1
        FilterTickBoxes.Showing = -1
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs)
        FilterTickBoxes.ShowDialog()
        If ExitOkay = False Then
            MainWrapup()
            Return
        End If
        ' The tested company gets a Pieces column at D, which moves Weight to E and Signature to
        ' F; otherwise Weight is D and Signature is E.
        CustNameCol = "A"
        CustCityCol = "B"
        InvNoCol = "C"
        If CompanySerialNumber = "644628069105" Then
            PiecesCol = "D"
            WeightCol = "E"
            SignCol = "F"
        Else
            WeightCol = "D"
            SignCol = "E"
        End If
        NbrWdth = 11
        ' When PTLines is not set, the line counts come from the body font: each point above 9
        ' removes 3 portrait and 3 landscape lines, so 9 gives 66/48 and 12 gives 57/39.
        If BodyFont = 0 Then BodyFont = 9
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
        RptLines = PtrtLines
        Printer.Orientation = 2
        PrnOrient = 2
        ' Each sort key has fixed columns: run name in 1-30, customer name in 31-60, invoice
        ' number in 61-70, and the invoice-row index zero-padded in 71-75, so SortLen is 75. Mid
        ' assignment cuts longer values to their field. For example, row 42 is stored as "00042".
        ReDim SortArray(TotArySub)
        SortLen = 30 + FldLen + 10 + 5
        TotSortSub = 0


        For ITSub = 1 To TotArySub
            CustSub = AryInvCustSub(ITSub)
            ' Only rows of customers ticked in the customer dialog, and with a nonzero sales
            ' total, are sorted and printed.
            If AryTBCustSelected(CustSub) <> 0 Then
                If AryCustTotal(CustSub) <> 0 Then
                    sCrtCustName = Left(AryCustName(CustSub), FldLen)
                    sCrtRunName = AryCustRunName(CustSub)
                    sCrtInvNo = AryInvNbr(ITSub)
                    sXSub = ITSub
                    Do While Len(sXSub) <> 5
                        sXSub = "0" & sXSub
                    Loop
                    TotSortSub = TotSortSub + 1
                    SortArray(TotSortSub) = Space(SortLen)
                    Mid(SortArray(TotSortSub), 1, 30) = sCrtRunName
                    Mid(SortArray(TotSortSub), 31, FldLen) = sCrtCustName
                    Mid(SortArray(TotSortSub), 30 + FldLen + 1, 10) = sCrtInvNo
                    Mid(SortArray(TotSortSub), 30 + FldLen + 10 + 1, 5) = sXSub
                End If
            End If
        Next ITSub
        ' The run name leads the key, so after sorting the rows of one run are next to each other.
        ' The run-change test in the print loop relies on this.
        QSort(SortArray, 1, TotSortSub, sSortOrder)
        ' The item code width is reduced to the longest code seen in the sales.
        If LongestItemCode < RptItemCodeLen Then RptItemCodeLen = LongestItemCode
        OutputFileType = "EXCEL"
        ' Output goes only to an Excel file, and cancelling the file choice returns at once.
        Call GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            PrintToPrinter = False
            PrintToFile = True
            ExcelFile = True
            ExcelOutputFile = True
        Else
            Return
        End If

        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1
        ExcelFile = True
        ShowPrtDialog = 0
        XLWS.ResetAllPageBreaks()

        ' In demo mode, output stops as soon as the current form already holds more than six
        ' lines. PrtCancelled then skips the closing FinishForm.
        For SortSub = 1 To TotSortSub
            If SKRunMode = "Demo" And W1 > 6 Then
                sX = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If
            ' The last five characters of the key give back the invoice-row index. With SortLen
            ' 75, Mid starts at 71.
            ITSub = Val(Mid(SortArray(SortSub), SortLen - 4))
            CustArySub = AryInvCustSub(ITSub)
            sCrtRunName = AryCustRunName(CustArySub)
            sCrtCustName = AryCustName(CustArySub)
            If AryCustAddress(CustArySub) <> "" Then sCrtCustName = sCrtCustName + ", " + AryCustAddress(CustArySub)
            sCrtCity = AryCustCity(CustArySub)

            ' On a run change, the previous form is closed (there is none before the first run)
            ' and the per-run counters are cleared. TopRow is taken before DoNewPage so the footer
            ' offset is measured from the heading's first row.
            If sCrtRunName <> sLastRunName Then
                If sLastRunName <> "" Then
                    Call FinishForm()
                End If

                W1 = 0
                LinesPrinted = 0
                PageNbr = 0
                TopRow = XLRow

                Call DoNewPage()

                sLastDept = ""
                TotDeliveryPieces = 0
                TotDeliveryWgt = 0
            End If

            sCrtItemCode = Left(InvItemCode(ItemSub), RptItemCodeLen)
            sCrtItemName = Left(InvItemName(ItemSub), ItemNameLen)
            sCrtUOM = InvItemSellUnitMeasure(ItemSub)
            FmtStr = CType(InvItemSellPrice(ItemSub), String)
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, 6, FmtDlsn, "", FmtBrktFound)
            sX = FmtStr
            ' The invoice number is brought back to six characters after Frt_ReadItemSales
            ' stripped its leading zeros. A numeric value is padded with zeros ("123" becomes
            ' "000123"); any other value is padded with spaces ("A12" becomes "   A12"). Longer
            ' values are left as they are.
            sCrtInvNo = AryInvNbr(ITSub)
            If IsNumeric_Renamed(sCrtInvNo) <> 0 Then
                Do While Len(sCrtInvNo) < 6
                    sCrtInvNo = "0" & sCrtInvNo
                Loop
            Else
                Do While Len(sCrtInvNo) < 6
                    sCrtInvNo = " " & sCrtInvNo
                Loop
            End If
            sComment = AryComment(ITSub)
            sPieces = ""
            ' For the tested company, the invoice comment text before "PIECE" (any case) is the
            ' piece count. For example, "4 Pieces" gives N 3, then "4 ", which adds 4 to the run's
            ' pieces. Without that word, or with it at the start, the quantity is printed instead
            ' and is not added to the piece total.
            If CompanySerialNumber = "644628069105" Then
                N = InStr(UCase(sComment), "PIECE")
                If N > 1 Then
                    FmtStr = Left(sComment, N - 1)
                    FmtLen = 3
                    PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
                    sPieces = FmtStr
                    N = CType(Val(sPieces), Integer)
                    TotDeliveryPieces = TotDeliveryPieces + N
                Else
                    sPieces = AryQtySold(ITSub)
                End If
            End If
            ' The weight is the already converted quantity, rounded to 2 decimals, added to the
            ' run total and formatted with two decimals.
            TotQtySold = AryQtySold(ITSub)
            Call Roundup(TotQtySold, 2)
            TotDeliveryWgt = TotDeliveryWgt + TotQtySold
            FmtStr = CType(TotQtySold, String)
            AddZeros(FmtStr, 2)
            FmtLen = 6
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtWeight = FmtStr
            W1 = W1 + 1
            If W1 > TotalFormLines Then
                FinishForm()
                TopRow = XLRow
                DoNewPage()
                W1 = 1
            End If
            XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow, WeightCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 12
            XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow, WeightCol)).HorizontalAlignment = Excel.Constants.xlCenter
            XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow, WeightCol)).VerticalAlignment = Excel.Constants.xlCenter
            XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
            XLWS.Cells(XLRow, CustCityCol).Value = sCrtCity
            ' The leading apostrophe makes Excel store the padded invoice number as text, so its
            ' zeros and spaces are kept.
            XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
            If CompanySerialNumber = "644628069105" Then
                XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow, PiecesCol)).NumberFormat = "##,0"
                XLWS.Cells(XLRow, PiecesCol).Value = sPieces
                ' A rounded rectangle with a fully transparent fill is drawn 14 points right and 5
                ' points down inside the pieces cell, measuring 35 by 15 points, so it frames the
                ' value without hiding it.
                XLWS.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle,
                        XLWS.Cells(XLRow, PiecesCol).Left + 14,
                        XLWS.Cells(XLRow, PiecesCol).top + 5,
                        35, 15).Fill.Transparency = 1
            End If
            XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).NumberFormat = "##,0.00"
            XLWS.Cells(XLRow, WeightCol).Value = sCrtWeight

            ' The signature cell is left blank for the recipient.
            XLWS.Cells(XLRow, SignCol).Value = ""
            XLRow = XLRow + 1
            LinesPrinted = LinesPrinted + 1
            SomethingPrinted = -1
            ' Updated after every row so that the next row can detect a run change.
            sLastRunName = sCrtRunName


        Next SortSub

        ' The last run's form is closed here. After a demo-mode stop its totals and footer are not
        ' written.
        If Not PrtCancelled Then
            If SomethingPrinted <> 0 Then
                FinishForm()
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, , "No data for report")
            End If
        End If

        MainWrapup()

        Exit Sub

OldErrorHandler:

        If Err.Number = 94 Or Err.Number = 486 Then
            Resume Next
        End If
        N = Err.Number
        sHdg = "Error Message"
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, , sHdg)

        Resume Next

        PrtCancelled = -1

        Resume Next

    End Sub
    ''' <summary>
    ''' Writes the run totals on the row after the last detail line, then the footer at a fixed
    ''' offset from TopRow, then a page break so each form prints on its own page. It relies on
    ''' XLRow, TopRow and the run totals left by FRTMANReport.
    ''' </summary>
    Private Sub FinishForm()
        If CompanySerialNumber = "644628069105" Then
            FmtStr = CType(TotDeliveryPieces, String)
            AddZeros(FmtStr, 2)
            FmtLen = 6
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow, PiecesCol)).HorizontalAlignment = Excel.Constants.xlCenter
            XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow, PiecesCol)).VerticalAlignment = Excel.Constants.xlCenter
            XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow, PiecesCol)).NumberFormat = "##,0"
            XLWS.Cells(XLRow, PiecesCol).Value = FmtStr
            XLWS.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle,
                            XLWS.Cells(XLRow, PiecesCol).Left + 14,
                            XLWS.Cells(XLRow, PiecesCol).top + 5,
                            35, 15).Fill.Transparency = 1
        End If
        ' The weight total is shown for every company; only the piece total is limited to the
        ' tested serial number.
        FmtStr = CType(TotDeliveryWgt, String)
        AddZeros(FmtStr, 2)
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).HorizontalAlignment = Excel.Constants.xlCenter
        XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).VerticalAlignment = Excel.Constants.xlCenter
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).NumberFormat = "##,0.00"
        XLWS.Cells(XLRow, WeightCol).Value = FmtStr
        ' The same transparent rounded-rectangle frame as on the detail lines, drawn around the
        ' total.
        XLWS.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeRoundedRectangle,
                        XLWS.Cells(XLRow, WeightCol).Left + 14,
                        XLWS.Cells(XLRow, WeightCol).top + 5,
                        35, 15).Fill.Transparency = 1

        ' This moves past the totals row; the next assignment then repositions the cursor for the
        ' footer.
        XLRow = XLRow + 1

        ' The footer goes at a fixed offset from the page's first row, not after the last line
        ' printed. With TotalFormLines 12 and HdgLines 5 it starts 21 rows below TopRow, the row
        ' after the totals row of a full form.
        XLRow = TopRow + TotalFormLines + HdgLines
        XLRow = XLRow + 4
        MergeCells(XLWS, "AF", sMergeLeftCol, sMergeRightCol)
        XLWS.Cells(XLRow, "A").Font.size = 12
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = "A signature is required for Proof of Delivery."
        XLRow = XLRow + 1
        MergeCells(XLWS, "AF", sMergeLeftCol, sMergeRightCol)
        XLWS.Cells(XLRow, "A").Font.size = 12
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = "Thankyou for your order."
        XLRow = XLRow + 2
        ' The horizontal break goes before the row after the footer and its blank line, so the
        ' next form begins a new page.
        XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 1))
    End Sub

    ''' <summary>
    ''' Writes the heading rows starting at XLRow and draws an empty form below them. It leaves
    ''' XLRow on the first detail row, which is TopRow + 8 when called right after TopRow is set.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        PageNbr = PageNbr + 1
        ' Each call adds a vertical break before column 18. Width is fitted to one page while
        ' height is left free; Zoom must be False for the fit settings to apply.
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 18))
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        If FreightLogoPath <> "" And FreightLogoNot = 0 Then
        End If

        ' SignCol is sized after B:E, so when the signature is in column E its width of 20
        ' overrides the 11.
        XLWS.Columns("A:A").ColumnWidth = 60
        XLWS.Columns("B:E").ColumnWidth = 11
        XLWS.Columns(SignCol & ":" & SignCol).ColumnWidth = 20
        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Cells(XLRow, "A").Font.Size = 16
        XLWS.Cells(XLRow, "A").Value = ReportCompany
        XLWS.Cells(XLRow, WeightCol).Font.Bold = True
        XLWS.Cells(XLRow, WeightCol).Font.Size = 16
        XLWS.Cells(XLRow, WeightCol).Value = "Freight Manifest "
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 12

        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = "Phone:   " + DBasePhone

        XLRow = XLRow + 2
        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 14
        ' sCrtRunName is set by the caller before each call, so the heading shows the run of the
        ' line that opened the form.
        XLWS.Cells(XLRow, "A").Value = "Delivery Run:  " & sCrtRunName
        MergeCells(XLWS, "EF", sMergeLeftCol, sMergeRightCol)

        XLWS.Cells(XLRow, "E").Font.Bold = True
        XLWS.Cells(XLRow, "E").HorizontalAlignment = Excel.Constants.xlLeft
        ' The same date from the filter dialog is labelled as a packing date for the tested
        ' company and as a delivery date for others.
        If CompanySerialNumber = "644628069105" Then
            XLWS.Cells(XLRow, "E").Value = "Packing Date:  " + sPackingDate
        Else
            XLWS.Cells(XLRow, "E").Value = "Delivery Date:  " + sPackingDate
        End If
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 12
        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = "Sales Dated:  " + sFromDate + " to " + sToDate
        XLWS.Cells(XLRow, "E").Font.Bold = False
        XLWS.Cells(XLRow, "E").HorizontalAlignment = Excel.Constants.xlLeft
        ' PageNbr restarts at 1 for each run, so an overflowing run shows Page 2, Page 3 and so
        ' on.
        XLWS.Cells(XLRow, "E").Value = "Page " & CType(PageNbr, String)
        XLRow = XLRow + 2
        XLWS.Cells(XLRow, "A").Font.Bold = False
        ' N keeps the header row, so that after drawing borders and rules the cursor can return to
        ' write the column titles.
        N = XLRow
        ' The outer box spans N to N + 13: two header rows plus the 12 detail rows.
        XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow + TotalFormLines + HdgLines - 4, SignCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        ' Each column header is boxed over its two header rows.
        XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow + 1, InvNoCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow + 1, InvNoCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        If CompanySerialNumber = "644628069105" Then
            XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow + 1, PiecesCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        End If
        XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow + 1, WeightCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        XLWS.Range(XLWS.Cells(XLRow, SignCol), XLWS.Cells(XLRow + 1, SignCol)).BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Excel.XlColorIndex.xlColorIndexAutomatic)
        XLRow = XLRow + 2


        ' Draws a bottom rule under each of the 12 detail rows, N + 2 to N + 13.
        For I = 1 To TotalFormLines
            XLWS.Range(XLWS.Cells(XLRow, CustNameCol), XLWS.Cells(XLRow, SignCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLRow = XLRow + 1
        Next I

        XLRow = N
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 12
        XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow, WeightCol)).HorizontalAlignment = Excel.Constants.xlCenter
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Bold = True
        XLWS.Cells(XLRow, InvNoCol).Value = "Invoice"
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 12
        XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow, SignCol)).HorizontalAlignment = Excel.Constants.xlCenter
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Bold = True
        XLWS.Cells(XLRow, CustNameCol).Value = "Delivery Address"
        XLWS.Cells(XLRow, InvNoCol).Value = "Number"
        If CompanySerialNumber = "644628069105" Then
            XLWS.Cells(XLRow, PiecesCol).Value = "Pieces"
            XLWS.Cells(XLRow, WeightCol).Value = "Weight"
            XLWS.Range(XLWS.Cells(XLRow, PiecesCol), XLWS.Cells(XLRow, PiecesCol)).NumberFormat = "##,0"
            XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).NumberFormat = "##,0.00"
        Else
            XLWS.Cells(XLRow, WeightCol).Value = "Quantity"
            XLWS.Range(XLWS.Cells(XLRow, WeightCol), XLWS.Cells(XLRow, WeightCol)).NumberFormat = "##,0.00"
        End If
        XLWS.Cells(XLRow, SignCol).Value = "Signature"
        ' XLRow ends on N + 2, the first detail row, and those 12 rows get a height of 25.
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, InvNoCol), XLWS.Cells(XLRow, WeightCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Bold = False
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, SignCol)).Font.Size = 14
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + TotalFormLines - 1, SignCol)).RowHeight = 25

    End Sub

    ''' <summary>
    ''' Fetches every item invoice in the date range, page by page, into a Collection before
    ''' processing it. It then records customers (when LoadingLists is set) and one row per customer
    ''' and invoice number (when IncludeInvoices is set). If the fetch fails, it shows the error,
    ''' sets Okay False and leaves RecCount at 0.
    ''' </summary>
    Private Sub Frt_ReadItemSales()
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()
        Dim CustomerService As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim collInvoices As PagedCollection(Of Contracts.Version2.Sale.ItemInvoice)
        Dim collected As New Collection
        Dim Invoice1 As New Contracts.Version2.Sale.ItemInvoice
        Try
            ' OData filter from the start date inclusive up to, but not including, the day after
            ' the end date, so the whole end date is covered.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"

            collInvoices = CustomerService.GetRange(APIDataFile, sX, APICredentials)
            For Each Invoice1 In collInvoices.Items
                collected.Add(Invoice1)
            Next

            ' Follows NextPageLink until the service returns no further page.
            Do While collInvoices.NextPageLink IsNot Nothing
                collInvoices = CustomerService.GetRange(APIDataFile, collInvoices.NextPageLink.Query, APICredentials)
                For Each Invoice1 In collInvoices.Items
                    collected.Add(Invoice1)
                Next
            Loop
        Catch exCustomer As Exception
            sX = "Error while reading Item Sales: " & vbNewLine
            sX += InterpretMYOBException(exCustomer)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each Invoice1 In collected
            ' The progress bar is set up on the first invoice, with a maximum of the invoice count
            ' plus 1.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = collected.Count + 1
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            XSaleUID = Invoice1.UID.ToString
            sXDate = Invoice1.Date
            sXInvNo = Invoice1.Number
            Dim LenInvNo As Integer = Len(sXInvNo)
            ' Removes one leading zero per pass, up to the string's length. For example, "00123"
            ' becomes "123", and a number made only of zeros becomes empty.
            For I = 1 To LenInvNo
                If Left(sXInvNo, 1) = "0" Then
                    sXInvNo = Mid(sXInvNo, 2)
                End If
            Next

            sCrtComment = Invoice1.Comment
            sXMemo = Invoice1.JournalMemo
            ' Order, promised date and salesperson may be absent; the exception from reading them
            ' leaves the value blank.
            Try
                sXPONbr = Invoice1.Order.Number.ToString
            Catch ex As Exception
                sXPONbr = ""
            End Try
            Try
                sXPrmDate = Invoice1.PromisedDate.Value
            Catch ex As Exception
                sXPrmDate = ""
            End Try
            Try
                XSalespersonUID = Invoice1.Salesperson.UID.ToString
            Catch ex As Exception
                XSalespersonUID = ""
            End Try
            XExchRate = 1
            sCrtUID = Invoice1.Customer.UID.ToString
            CustArySub = 0
            ' Linear lookup of the customer by UID; a miss reads the card into the shared sCrt,
            ' sList and XList fields.
            For I = 1 To TotCustArySub
                If AryCustUID(I) = sCrtUID Then
                    CustArySub = I
                    Exit For
                End If
            Next I

            If CustArySub = 0 Then
                ReadCardBasic(sCrtUID, sCrtName)
            End If
            ' A new customer is appended, and all 14 customer arrays grow together by 100 slots so
            ' their indexes stay aligned. The invoice total is then added, and the pick lists use
            ' it to skip customers whose total is not positive.
            If LoadingLists Then
                If CustArySub = 0 Then
                    TotCustArySub = TotCustArySub + 1
                    If TotCustArySub > MaxCustArySub Then
                        MaxCustArySub = MaxCustArySub + 100
                        ReDim Preserve AryCustAdded(MaxCustArySub)
                        ReDim Preserve AryCustAddress(MaxCustArySub)
                        ReDim Preserve AryCustCity(MaxCustArySub)
                        ReDim Preserve AryCustIdentifiers(MaxCustArySub)
                        ReDim Preserve AryCustList1Text(MaxCustArySub)
                        ReDim Preserve AryCustList2Text(MaxCustArySub)
                        ReDim Preserve AryCustList3Text(MaxCustArySub)
                        ReDim Preserve AryCustList1ID(MaxCustArySub)
                        ReDim Preserve AryCustList2ID(MaxCustArySub)
                        ReDim Preserve AryCustList3ID(MaxCustArySub)
                        ReDim Preserve AryCustName(MaxCustArySub)
                        ReDim Preserve AryCustRunName(MaxCustArySub)
                        ReDim Preserve AryCustTotal(MaxCustArySub)
                        ReDim Preserve AryCustUID(MaxCustArySub)
                    End If
                    AryCustUID(TotCustArySub) = sCrtUID
                    AryCustName(TotCustArySub) = sCrtName
                    AryCustAddress(TotCustArySub) = sCrtAddress
                    AryCustCity(TotCustArySub) = sCrtCity
                    AryCustIdentifiers(TotCustArySub) = sCrtIdentifiers
                    AryCustList1Text(TotCustArySub) = sList1Text
                    AryCustList2Text(TotCustArySub) = sList2Text
                    AryCustList3Text(TotCustArySub) = sList3Text
                    AryCustList1ID(TotCustArySub) = XList1ID
                    AryCustList2ID(TotCustArySub) = XList2ID
                    AryCustList3ID(TotCustArySub) = XList3ID
                    CustArySub = TotCustArySub
                End If
                AryCustTotal(CustArySub) = AryCustTotal(CustArySub) + Invoice1.TotalAmount
            End If

            If IncludeInvoices = True Then
                ' Lines is zero-based.
                For LineNbr = 0 To Invoice1.Lines.Count - 1
                    ' A line without an item, or with a zero total, is skipped; the later lines of
                    ' the same invoice are still read.
                    Try
                        sCrtItemUID = Invoice1.Lines(LineNbr).Item.UID.ToString
                    Catch ex As Exception
                        Continue For
                    End Try

                    If Invoice1.Lines(LineNbr).Total = 0 Then
                        Continue For
                    End If
                    sCrtItemCode = Invoice1.Lines(LineNbr).Item.Number
                    sCrtItemName = Invoice1.Lines(LineNbr).Item.Name
                    ItemActive = 0
                    ' BinarySearch returns a positive index only for an item found in InvItemUID;
                    ' lines of items not found are left out of the report.
                    ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
                    If ItemSub > 0 Then
                        ItemActive = True
                        L = Len(sCrtItemCode)
                        If L > LongestItemCode Then LongestItemCode = L

                        ' ConversionFld (1 to 3) chooses an item custom field, and the number
                        ' after its first "=" is the factor. For example, "KG=2.5" with a ship
                        ' quantity of 4 gives 10. A field without "=" gives 1, and non-numeric
                        ' text after "=" gives 0.
                        If ConversionFld > 0 Then

                            If ConversionFld = 1 Then
                                sX = InvItemField1(ItemSub)
                            End If
                            If ConversionFld = 2 Then
                                sX = InvItemField2(ItemSub)
                            End If
                            If ConversionFld = 3 Then
                                sX = InvItemField3(ItemSub)
                            End If

                            N = InStr(sX, "=")
                            If N > 0 Then
                                ConvertFactor = Val(Mid(sX, N + 1))
                            Else
                                ConvertFactor = 1
                            End If
                        Else
                            ConvertFactor = 1
                        End If
                        TotQtySold = Invoice1.Lines(LineNbr).ShipQuantity * ConvertFactor
                        Call Roundup(TotQtySold, 2)
                        ' Lines of the same invoice for the same customer share one row, and their
                        ' quantities add up. The item index, factor and comment are taken from the
                        ' last matching line.
                        ITSub = 0
                        For I = 1 To TotArySub
                            If AryInvCustSub(I) = CustArySub And AryInvNbr(I) = sXInvNo Then
                                ITSub = I
                                Exit For
                            End If
                        Next I
                        If ITSub = 0 Then
                            TotArySub = TotArySub + 1
                            ' The invoice-row arrays grow together by 200 slots.
                            If TotArySub > MaxArySub Then
                                MaxArySub = MaxArySub + 200
                                ReDim Preserve AryInvCustSub(MaxArySub)
                                ReDim Preserve AryItemSub(MaxArySub)
                                ReDim Preserve AryInvNbr(MaxArySub)
                                ReDim Preserve AryInvDate(MaxArySub)
                                ReDim Preserve AryQtySold(MaxArySub)
                                ReDim Preserve AryConversion(MaxArySub)
                                ReDim Preserve AryComment(MaxArySub)
                            End If
                            ITSub = TotArySub
                        End If
                        AryInvCustSub(ITSub) = CustArySub
                        AryItemSub(ITSub) = ItemSub
                        AryInvNbr(ITSub) = sXInvNo
                        AryInvDate(ITSub) = sXDate
                        AryQtySold(ITSub) = AryQtySold(ITSub) + TotQtySold
                        AryConversion(ITSub) = ConvertFactor
                        AryComment(ITSub) = sCrtComment
                    End If
                Next
            End If
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the Escape key be noticed between invoices; Escape stops the loop with
            ' the invoices read so far.
            Application.DoEvents()
            If EscapeKeyPressed = True Then
                Exit For
            End If
        Next Invoice1
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reads one customer card and leaves its name ("Last, First" for individuals), first street
    ''' address and city, identifiers, custom list texts and list IDs in the shared sCrt/sList/XList
    ''' fields. A card that cannot be read leaves them blank.
    ''' </summary>
    Private Sub ReadCardBasic(ByRef sCrtUID As String, ByRef sCrtName As String)
        Dim CardService As New MYOB.AccountRight.SDK.Services.Contact.CustomerService(APIConfig, Nothing, APITokens)
        Dim CardPage As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
        Dim ListNbr As Integer

        sCrtName = "" : sCrtAddress = "" : sCrtCity = "" : sCrtIdentifiers = ""
        sList1Text = "" : sList2Text = "" : sList3Text = "" : XList1ID = 0 : XList2ID = 0 : XList3ID = 0
        Try
            ' Queries the customer by UID; if the query fails, the fields keep the blanks set
            ' above.
            CardPage = CardService.GetRange(APIDataFile, "?$filter=UID eq guid'" & sCrtUID & "'", APICredentials)
        Catch ex As Exception
            Exit Sub
        End Try
        For Each Card As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer In CardPage.Items
            If Card.IsIndividual Then sCrtName = Card.LastName & ", " & Card.FirstName Else sCrtName = Card.CompanyName
            sCrtName = Trim(sCrtName)
            If Card.Addresses IsNot Nothing AndAlso Card.Addresses.Count > 0 Then
                sCrtAddress = Card.Addresses(0).Street : sCrtCity = Card.Addresses(0).City
            End If
            If Card.Identifiers IsNot Nothing Then
                ' Identifier values are joined in order, for example A and C give "AC", which
                ' FRTMANReport reads one letter at a time.
                For Each Ident In Card.Identifiers
                    If Ident.Value IsNot Nothing Then sCrtIdentifiers &= Ident.Value.ToString
                Next
            End If
            ' A missing custom list value leaves its text blank.
            Try : sList1Text = Card.CustomList1.Value : Catch ex As Exception : End Try
            Try : sList2Text = Card.CustomList2.Value : Catch ex As Exception : End Try
            Try : sList3Text = Card.CustomList3.Value : Catch ex As Exception : End Try
            ' A list ID is looked up only for non-blank list text; a blank text keeps ID 0.
            ListNbr = 1 : If sList1Text <> "" Then FindCustomerCustomListID(ListNbr, sList1Text, XList1ID)
            ListNbr = 2 : If sList2Text <> "" Then FindCustomerCustomListID(ListNbr, sList2Text, XList2ID)
            ListNbr = 3 : If sList3Text <> "" Then FindCustomerCustomListID(ListNbr, sList3Text, XList3ID)
        Next
    End Sub

End Module
