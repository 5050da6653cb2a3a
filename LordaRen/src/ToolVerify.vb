' Checks a delimited import file of sales or purchases against data read from an AccountRight
' company file, and lists every problem found as worksheet rows. VerifyFile gets the file, its
' type and its format from the FilterVerify dialog. It then loads suppliers, cards, employees,
' accounts, jobs, existing bill numbers and inventory items as the type needs them, and reads the
' file one line at a time, checking each column named in the header row. Each failed check goes
' through AddProblem, which appends to the module's parallel Prob arrays. DoNewPage writes the
' heading and column titles before the problem rows, and MainWrapup runs last.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2

Module ToolVerify

    ''' <summary>
    ''' Parallel problem tables filled from index 1 by AddProblem, so index 0 is never used. All
    ''' five share TotProbSub as the count in use and MaxProbSub as the allocated upper bound.
    ''' </summary>
    Public ProbRecord() As Short, ProbInvNbr() As String, ProbText() As String, ProbData() As String
    Public ProbPrice() As Decimal
    Private ImportFile As String, ImportPath As String, LastInvNbr As String
    Private MaxProbSub As Short, ProblemFound As Short, TotProbSub As Short, RecsRead As Integer
    Private PrtLoc As Single
    ''' <summary>
    ''' sSupplInvNbr and sPrice hold the current record's values. They are set before the column
    ''' checks run, so AddProblem can stamp them on every problem from that record.
    ''' </summary>
    Private sCrtSalutation As String, sDataRec As String, sFileType As String, sFileFormat As String, sXCardIdents As String
    Private sXIdents As String, sSupplInvNbr As String, sPrice As String

    ''' <summary>
    ''' Returns early, without reaching MainWrapup, when the dialog is cancelled, Escape is pressed,
    ''' a cloud read fails or the import file is missing.
    ''' </summary>
    Public Sub VerifyFile(ByRef RptNo)

        'This amended to read Suppliers or Customers depending on file type
        Dim iRow As Short, TotalPurchases As Short, EOFin As Short
        Dim Qty As Double, Price As Decimal, Total As Decimal, GST As Decimal, IncTotal As Decimal
        Dim InvItemBO() As String, SupplUID() As Integer, SupplNbr() As String, SupplName() As String
        Dim InvoiceNbrs() As String, TestCol() As String
        Dim IncPrice As Decimal
        Dim RecsRead As Short, NbrDataItems As Short
        Dim sLastName As String

        ' Item arrays start with only slot 0 and grow in steps of 100 as items are loaded.
        MaxItemSub = 0
        ReDim ItemUID(MaxItemSub), ItemNbr(MaxItemSub), ItemName(MaxItemSub)
        ReDim InvItemBO(MaxItemSub)
        MaxSupplSub = 1
        ReDim SupplUID(MaxSupplSub), SupplNbr(MaxSupplSub), SupplName(MaxSupplSub)
        MaxProbSub = 0
        ReDim ProbRecord(MaxProbSub), ProbText(MaxProbSub), ProbInvNbr(MaxProbSub)
        ReDim ProbData(MaxProbSub), ProbPrice(MaxProbSub)
        ' TotalPurchases is still 0 here, so InvoiceNbrs starts with a single slot and grows in
        ' steps of 300 in the bill loop.
        ReDim InvoiceNbrs(TotalPurchases)
        ' TestCol holds the header-row titles in slots 1 to 50, matching the 50 columns the
        ' parsers are allowed to fill.
        ReDim TestCol(50)

        Dim rsSupplier As ADODB.Recordset = Nothing
        Dim rsCustomer As ADODB.Recordset = Nothing

        TotalPurchases = 0
        MaxProbSub = 0
        ProblemFound = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotProbSub = 0 ' sub of the problem being traced

        BodyFont = 9
        ' BodyFont has just been set to 9, so when PTLines is not set the fallback is always 66
        ' portrait lines and 48 landscape lines.
        If PTLines > 0 Then
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
        End If
        RptLines = PtrtLines
        PrnOrient = 1 'set to portrait

        FilterVerify.ShowDialog()
        ' Dialog values are copied out before Dispose, because the form's properties are read
        ' again below.
        If ExitOkay = False Then Exit Sub
        ImportPath = FilterVerify.ImportPath
        ImportFile = FilterVerify.ImportFile
        sFileType = FilterVerify.ImportFileType
        sFileFormat = FilterVerify.ImportFileFormat
        FilterVerify.Dispose()

        ' Suppliers are read only once; the SuppliersHaveBeenReadByID flag skips later reads.
        If sFileType = "IP" Or sFileType = "SP" Then
            If SuppliersHaveBeenReadByID = False Then
                ReadSuppliersByID(SupplNbr, SupplName, TotSupplSub, MaxSupplSub)
            End If
        End If
        If sFileType = "IS" Or sFileType = "SS" Then
            ' The reader counts the cards in its module's CLstTotCardSub, so that count is passed and copied.
            ReportCSTLST.CSTLST_ReadCardDetails(ReportCSTLST.CLstTotCardSub) : TotCardSub = ReportCSTLST.CLstTotCardSub
            ' Employee cards back the Salesperson Last Name check.
            ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
        End If
        If sFileType = "SP" Or sFileType = "SS" Then
            ' Accounts are needed only for types that carry an Account column.
            ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)
            If EscapeKeyPressed = True Then Exit Sub
        End If

        ' Jobs are read again when only a partial list was loaded or the list is empty.
        If FullJobsHaveBeenRead = False Or TotJobSub = 0 Then
            ReadJobsByID(LongestJobCode)
            If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
        End If

        ' For the purchase types, every existing bill number is gathered so the Purchase No column
        ' can be checked for duplicates.
        If sFileType = "IP" Or sFileType = "SP" Then

            iRow = 0
            TotalPurchases = 0
            RecsRead = 0
            Dim SourceData2 As PagedCollection(Of Contracts.Version2.Purchase.Bill)
            Dim apiController2 As New Services.Purchase.BillService(APIConfig, Nothing, APITokens)
            Dim InvoiceList2 As New Collection
            Dim Invoice = New Contracts.Version2.Purchase.Bill

            Try
                ' GetRange returns one page; the loop follows NextPageLink until it is Nothing, so
                ' all pages are collected before any are processed. Any exception aborts the whole
                ' verification.
                sX = "?$orderby=UID"
                SourceData2 =
                    apiController2.GetRange(APIDataFile, sX, APICredentials, Nothing)
                For Each Invoice In SourceData2.Items
                    InvoiceList2.Add(Invoice)
                Next
                While SourceData2.NextPageLink IsNot Nothing
                    SourceData2 =
                        apiController2.GetRange(APIDataFile, SourceData2.NextPageLink.Query, APICredentials, Nothing)
                    For Each Invoice In SourceData2.Items
                        InvoiceList2.Add(Invoice)
                    Next
                End While
            Catch ex As Exception
                sX = "Error while reading Purchase Bills: " & vbNewLine
                sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                MessageBox.Show(sX, "An Error has occured ")
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try

            For Each Invoice In InvoiceList2
                ' The progress bar is set up on the first bill, once the total count is known.
                If RecsRead = 0 Then
                    Progress.PBar.Minimum = 0
                    Progress.PBar.Maximum = InvoiceList2.Count
                    Progress.Text = "Reading Purchases ..."

                    Progress.Show()
                    ProgressShowing = True
                End If

                iRow = iRow + 1
                ' Grows the array ahead of need. The first bill raises the bound from 0 to 300,
                ' and bill 301 raises it to 600. Afterwards iRow equals the number of bills and
                ' bounds the duplicate search.
                If iRow > TotalPurchases Then
                    TotalPurchases = TotalPurchases + 300
                    ReDim Preserve InvoiceNbrs(TotalPurchases)
                End If

                InvoiceNbrs(iRow) = Invoice.Number
                RecsRead = RecsRead + 1

                Progress.PBar.Value = RecsRead
                Application.DoEvents()
            Next

            If ProgressShowing = True Then
                Progress.Hide()
                Progress.Close()
                ProgressShowing = False
            End If

        End If

        ' RecCount drives the item progress bar and is counted only when a bar is shown.
        RecCount = 0

        'Here we read the items from the Cloud
        If APIDriver = True Then

            'Load the item list
            Dim SourceData As PagedCollection(Of Contracts.Version2.Inventory.Item)
            ' Items are loaded only when APIDriver is True; otherwise the Item Num check searches
            ' whatever ItemNbr already holds.
            Dim apiController As New Services.Inventory.ItemService(APIConfig, Nothing, APITokens)
            Dim ItemList As New Collection
            Dim cItem = New Contracts.Version2.Inventory.Item

            Try
                sX = "?$orderby=UID"
                SourceData = apiController.GetRange(APIDataFile, sX, APICredentials, Nothing)
                For Each cItem In SourceData.Items
                    ItemList.Add(cItem)
                Next
                While SourceData.NextPageLink IsNot Nothing
                    SourceData = apiController.GetRange(APIDataFile, SourceData.NextPageLink.Query, APICredentials, Nothing)
                    For Each cItem In SourceData.Items
                        ItemList.Add(cItem)
                    Next
                End While

            Catch ex As Exception
                ' Any failure while paging is reported as no items found, and verification stops.
                sX = "No Inventory Items found"
                iMsgR = MsgBox(sX, vbOKOnly)
                Okay = False
                Exit Sub
            End Try

            'Now process the retrieved Items
            For Each cItem In ItemList

                If RecCount = 0 And NoProgressBar = False Then
                    Progress.PBar.Minimum = 1
                    Progress.PBar.Maximum = ItemList.Count
                    Progress.Text = "Reading Item details"

                    Progress.Show()
                    ProgressShowing = True
                End If

                ' Inactive items are skipped unless IncludeInactiveItems is set, so they would
                ' then be reported as not in MYOB.
                If cItem.IsActive = False And Not IncludeInactiveItems Then

                    'Item has been marked as Inactive, so ignore it, except...
                    'Include inactive Items if so directed    
                Else
                    sCrtUID = cItem.UID.ToString
                    sXItemCode = cItem.Number
                    sXItemName = cItem.Name
                    ' Tabs and line breaks are removed so the name fits in a single cell or report
                    ' line.
                    sXItemName = Replace(sXItemName, Chr(09), "")
                    sXItemName = Replace(sXItemName, Chr(10), "")
                    sXItemName = Replace(sXItemName, Chr(13), "")
                    sCrtDescr = cItem.Description

                    TotItemSub += 1

                    ' Adds capacity 100 at a time: item 101 raises the bound from 100 to 200.
                    If TotItemSub > MaxItemSub Then
                        MaxItemSub = MaxItemSub + 100
                        ReDim Preserve ItemUID(MaxItemSub), ItemNbr(MaxItemSub), ItemName(MaxItemSub), InvItemBO(MaxItemSub)
                    End If

                    ItemUID(TotItemSub) = sCrtUID
                    ItemNbr(TotItemSub) = sXItemCode
                    ItemName(TotItemSub) = sXItemName

                    ' Only bought items get "Y". Other slots stay Nothing, which the Item Num
                    ' check treats as not bought.
                    If cItem.IsBought = True Then
                        InvItemBO(TotItemSub) = "Y"
                    End If

                End If

                If NoProgressBar = False Then
                    RecCount = RecCount + 1  'holds the record count to pass
                    Progress.PBar.Value = RecCount
                    Application.DoEvents()
                End If

            Next cItem


        Else
        End If

        ' The file is checked only after all lookup data is loaded, so a missing file still costs
        ' those reads.
        If Not MYOBODBC.FileExists(ImportPath & ImportFile, GotError) Then
            sX = "The Import file " & ImportFile & " does not exist." & vbNewLine
            sX += " " & vbNewLine
            N = MsgBox(sX, vbOKOnly, "File not found") : Exit Sub
        End If

        ' File number 2 is used. The Finally block calls FileClose with no arguments, which closes
        ' every file opened with FileOpen.
        FileOpen(2, ImportPath & ImportFile, OpenMode.Input)
        Try
        RecsRead = 0
        LastInvNbr = ""

        Do
            If EOF(2) = False Then

                sDataRec = LineInput(2) : RecsRead = RecsRead + 1
                ' DataItems is cleared for each record so values from the previous line cannot
                ' leak into this one.
                ReDim DataItems(50)

                ' Blank lines are skipped but still counted, so record numbers in the report match
                ' line positions in the file.
                If LTrim(sDataRec) = "" Then GoTo Bypass

                If InStr(sFileFormat, "C") > 0 Then 'It's a comma delimited file, so parse it
                    ' A comma-format line without any comma stops the whole scan. EOFin makes
                    ' Bypass leave the loop, and ProblemFound sends control to the report path
                    ' even if no problem was added.
                    If InStr(sDataRec, ",") = 0 Then
                        sX = "No commas found in the Import record" & vbNewLine & vbNewLine
                        sX += "Please check the file format and try again. " & vbNewLine
                        N = MsgBox(sX, vbOKOnly, "Check File Format")
                        EOFin = -1 : ProblemFound = -1 : GoTo Bypass
                    End If
                    ' The value is reset to 50 before each parse, the bound of DataItems and
                    ' TestCol; the loops below use whatever value it holds afterwards.
                    NbrDataItems = 50
                    ParseCommas(sDataRec, DataItems, NbrDataItems)
                Else
                    NbrDataItems = 50
                    ParseTabs(sDataRec, DataItems, NbrDataItems) 'assume it is a tab delimited file
                End If

                ' With H in the format, the first record only supplies the column titles and is
                ' not checked.
                If InStr(sFileFormat, "H") > 0 And RecsRead = 1 Then ' We are using the Header Row to set up the columns
                    For I = 1 To NbrDataItems
                        TestCol(I) = DataItems(I)
                    Next
                Else

                    ' This first pass picks up Price and Supplier Invoice No. before any check
                    ' runs, so problems carry them whatever the column order.
                    For ColNbr = 1 To NbrDataItems
                        If TestCol(ColNbr) = "Price" Then sPrice = DataItems(ColNbr)
                        If (sFileType = "IS" Or sFileType = "SS" Or sFileType = "IP" Or sFileType = "SP") Then
                            If TestCol(ColNbr) = "Supplier Invoice No." Then sSupplInvNbr = UCase(DataItems(ColNbr))
                        End If
                    Next ColNbr

                    For ColNbr = 1 To NbrDataItems
                        ' begin inspections on the fields ...................

                        If (sFileType = "IS" Or sFileType = "SS" Or sFileType = "IP" Or sFileType = "SP") Then
                            ' Date, Quantity, Price and similar titles must match exactly. Last
                            ' Name for purchases, Item Num, Account, Purchase No, Job and GST Code
                            ' match any title that contains the text.
                            If TestCol(ColNbr) = "Date" Then
                                sX = UCase(DataItems(ColNbr))
                                If CheckDate(sX) = False Then
                                    sX1 = "Invalid Date" : sX2 = sX
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                            End If
                        End If

                        If (sFileType = "IS" Or sFileType = "SS") Then
                            If TestCol(ColNbr) = "Last Name" Then
                                sX = UCase(DataItems(ColNbr))
                                N = 0
                                For I = 1 To TotCardSub
                                    ' The comparison ignores case. N stays 0 only when nothing
                                    ' matched, since real entries start at index 1.
                                    If UCase(CrdLastName(I)) = sX Then N = I : Exit For
                                Next I
                                If N = 0 Then
                                    sX1 = "Customer not in MYOB"
                                    sX2 = sX
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                            End If
                        End If

                        If (sFileType = "IP" Or sFileType = "SP") Then
                            If InStr(TestCol(ColNbr), "Last Name") > 0 Then
                                sLastName = UCase(DataItems(ColNbr))
                                N = 0
                                For I = 1 To TotSupplSub
                                    ' Supplier names are compared ignoring case against SupplName,
                                    ' filled by ReadSuppliersByID.
                                    If UCase(SupplName(I)) = sLastName Then
                                        N = I
                                        Exit For
                                    End If
                                Next I
                                If N = 0 Then
                                    sX1 = "Supplier not in MYOB"
                                    sX2 = sLastName
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                            End If
                        End If

                        If sFileType = "IP" Or sFileType = "IS" Then
                            If InStr(TestCol(ColNbr), "Item Num") > 0 Then
                                sX = UCase(DataItems(ColNbr))
                                N = 0
                                ' Item numbers are compared ignoring case.
                                For I = 1 To TotItemSub
                                    If UCase(ItemNbr(I)) = sX Then N = I : Exit For
                                Next I
                                If N = 0 Then
                                    sX1 = "Item not in MYOB"
                                    sX2 = DataItems(ColNbr)
                                    AddProblem(RecsRead, sX1, sX2)
                                Else
                                    If InvItemBO(I) <> "Y" Then
                                        sX1 = "Item is not Bought"
                                        sX2 = DataItems(ColNbr)
                                        AddProblem(RecsRead, sX1, sX2)
                                    End If
                                End If
                            End If
                        End If

                        If (sFileType = "SP" Or sFileType = "SS") Then
                            If InStr(TestCol(ColNbr), "Account") > 0 Then
                                sX = DataItems(ColNbr)
                                ' A five-character code gets a dash after its first character, so
                                ' "61000" becomes "6-1000" before the exact comparison with
                                ' AcCode. The problem shows the text as it was imported.
                                If Len(sX) = 5 Then sX = Left(sX, 1) & "-" & Mid(sX, 2)
                                N = 0
                                For I = 1 To TotAcSub
                                    If AcCode(I) = sX Then N = I : Exit For
                                Next I
                                If N = 0 Then
                                    sX1 = "Account Code not in MYOB"
                                    sX2 = DataItems(ColNbr)
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                            End If
                        End If

                        If (sFileType = "IP" Or sFileType = "SP") Then
                            ' Both spellings are accepted, one with a double space.
                            If InStr(TestCol(ColNbr), "Purchase No") > 0 Or InStr(TestCol(ColNbr), "Purchase  No") > 0 Then
                                sX = DataItems(ColNbr)
                                If Len(DataItems(ColNbr)) > 8 Then
                                    sX1 = "Purchase No - Max 8 chars" : sX2 = sX
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                                N = 0
                                ' The number is compared exactly with every existing bill number,
                                ' and each match adds its own problem row.
                                For I = 1 To iRow
                                    If InvoiceNbrs(I) = sX Then
                                        sX1 = "Purchase No - Duplicate found"
                                        sX2 = sX
                                        AddProblem(RecsRead, sX1, sX2)
                                    End If
                                Next I
                            End If
                        End If

                        If InStr(TestCol(ColNbr), "Job") > 0 Then
                            sX = DataItems(ColNbr)

                            ' An empty Job cell is allowed; a non-empty one must match a JobCode
                            ' exactly, including case.
                            If LTrim(sX) <> "" Then  'need to know if this job has been defined
                                N = 0
                                For I = 1 To TotJobSub
                                    If JobCode(I) = DataItems(ColNbr) Then N = I : Exit For
                                Next I
                                If N = 0 Then
                                    sX1 = "Job not in MYOB"
                                    sX2 = DataItems(ColNbr)
                                    AddProblem(RecsRead, sX1, sX2)
                                End If
                            End If
                        End If

                        ' Unlike Job, an empty GST Code cell is still looked up and is reported
                        ' unless a linked code is also empty.
                        If InStr(TestCol(ColNbr), "GST Code") > 0 Then
                            N = 0
                            For I = 1 To TotLinkedTaxSub
                                If LinkedGSTCode(I) = DataItems(ColNbr) Then N = I : Exit For
                            Next I
                            If N = 0 Then
                                sX1 = "GST Code not in MYOB"
                                sX2 = DataItems(ColNbr)
                                AddProblem(RecsRead, sX1, sX2)
                            End If
                        End If

                        If (sFileType = "IS" Or sFileType = "SS") Then
                            If TestCol(ColNbr) = "Salesperson Last Name" Then
                                sX = DataItems(ColNbr)
                                ' An empty salesperson is allowed; otherwise the name must match
                                ' an employee last name exactly.
                                If LTrim(sX) <> "" Then  'need to know if this employee has been defined
                                    N = 0
                                    For I = 1 To (TotEmplSub)
                                        If EmplLastName(I) = sX Then N = I : Exit For
                                    Next I
                                    If N = 0 Then
                                        sX1 = "Customer not in MYOB"
                                        sX2 = sX
                                        AddProblem(RecsRead, sX1, sX2)
                                    End If
                                End If
                            End If
                        End If

                        ' Amounts are read with Val, which stops at the first character it can't
                        ' treat as a number, so "$12.50" would give 0. The dollar sign is removed
                        ' only here, after the checks above.
                        ReplaceChar(DataItems(ColNbr), "$", "")

                        ' These variables are declared once for the whole file. A record without
                        ' one of these columns keeps the previous record's value.
                        If TestCol(ColNbr) = "Quantity" Then Qty = Val(DataItems(ColNbr))
                        If TestCol(ColNbr) = "Price" Then Price = Val(DataItems(ColNbr))
                        If TestCol(ColNbr) = "Total" Then Total = Val(DataItems(ColNbr))
                        If TestCol(ColNbr) = "GST Amount" Then GST = Val(DataItems(ColNbr))
                        If TestCol(ColNbr) = "Inc-GST Price" Then IncPrice = Val(DataItems(ColNbr))
                        If TestCol(ColNbr) = "Inc-GST Total" Then IncTotal = Val(DataItems(ColNbr))
                    Next ColNbr

                    'Test if Qty * Price = Total

                    If sFileType = "IS" Or sFileType = "IP" Then
                        ' Example: Quantity 3 times Price 2.50 gives 7.50, rounded to 2 places. A
                        ' Total of 7.50 passes and 7.45 adds a problem. Likewise an Inc-GST Total
                        ' of 8.25 less GST of 0.75 must equal the Total of 7.50.
                        TotV = Qty * Price : Roundup(TotV, 2) 'round the result
                        If TotV <> Total Then
                            sX1 = "Quantity times price not equal Total" : sX2 = Total
                            AddProblem(RecsRead, sX1, sX2)
                        End If
                        If IncTotal - GST <> Total Then
                            sX1 = "GST Amount not correct" : sX2 = GST
                            AddProblem(RecsRead, sX1, sX2)
                        End If

                    End If

                End If
Bypass:
                If EOFin Then Exit Do
            End If
        Loop Until EOF(2)
        Finally
            FileClose()
        End Try

        ' ProblemFound holds only 0 or -1, because True stored in a Short is -1, so Not works here
        ' as a logical test.
        If Not ProblemFound Then
            sX = "No problems were found in the Import file" & vbNewLine
            sX += " " & vbNewLine
            N = MsgBox(sX, vbOKOnly, "No Problems")
            PrintToFile = 0 ' no workbook was opened, so MainWrapup has none to save
        Else
            ' TotProbSub can be 0 when the scan stopped on a line without commas.
            If TotProbSub <= 0 Then GoTo Wrapup

            ' A workbook is opened only when writing to a file of type EXCEL. ShowPrtDialog is
            ' then passed to ReportHeading as 0 instead of -1.
            If PrintToFile Then
                If OutputFileType = "EXCEL" Then
                    OpenExcelFile(XLAPP, XLWB, XLWS, ReportOrientation)
                    XLRow = 1 : ExcelFile = True
                End If
                ShowPrtDialog = 0
            End If

            ' Forcing NeedHdg means the heading is written once, and all problem rows follow it
            ' without further page breaks.
            NeedHdg = -1

            If NeedHdg Or NewPage Then
                DoNewPage()
                If PrtCancelled Then GoTo Wrapup
                For iSub = 1 To TotProbSub

                    ' A blank row separates problems from different supplier invoices. LastInvNbr
                    ' starts empty, so no gap comes before the first group.
                    If ProbInvNbr(iSub) <> LastInvNbr And LastInvNbr <> "" Then
                        XLRow = XLRow + 1
                    End If

                    XLWS.Cells(XLRow, "A").value = "Record " & ProbRecord(iSub)
                    ' The leading apostrophe makes Excel keep the invoice number as text, so
                    ' leading zeros survive.
                    XLWS.Cells(XLRow, "B").value = "'" & ProbInvNbr(iSub)
                    XLWS.Cells(XLRow, "C").value = ProbText(iSub)
                    XLWS.Cells(XLRow, "D").value = ProbData(iSub)
                    ' Only "Item not in MYOB" problems carry a price, and a zero price leaves the
                    ' Buy Price cell empty.
                    If ProbPrice(iSub) > 0 Then
                        XLWS.Cells(XLRow, "E").value = ProbPrice(iSub)
                    End If
                    XLRow = XLRow + 1
                    LastInvNbr = ProbInvNbr(iSub)
                    TotLines += 1

                Next iSub
                SomethingPrinted = True
            End If
        End If

' Every path that finishes the scan arrives here, including the one with no problems, where
' PrintToFile was cleared first.
Wrapup:
        'Do final tidy up and move to next Report
        MainWrapup()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Parameters are untyped and passed ByRef. The table grows 50 rows at a time: the first call
    ''' raises the bound from 0 to 50, and the 51st raises it to 100.
    ''' </summary>
    Private Sub AddProblem(ByRef RecsRead, ByRef sX1, ByRef sX2)
        'This sub builds the Problem Tables
        TotProbSub += 1

        If TotProbSub > MaxProbSub Then
            MaxProbSub += 50
            ReDim Preserve ProbRecord(MaxProbSub), ProbInvNbr(MaxProbSub)
            ReDim Preserve ProbText(MaxProbSub), ProbData(MaxProbSub), ProbPrice(MaxProbSub)
        End If

        ProbRecord(TotProbSub) = RecsRead
        ' Each problem is stamped with the invoice number of the record being checked, which the
        ' report uses to group rows.
        ProbInvNbr(TotProbSub) = sSupplInvNbr
        ProbText(TotProbSub) = sX1
        ProbData(TotProbSub) = sX2
        If sX1 = "Item not in MYOB" Then
            ' A missing or non-numeric price is stored as 0, which leaves the report's price cell
            ' empty.
            ProbPrice(TotProbSub) = If(IsNumeric(sPrice), CDec(sPrice), 0D)
        Else
            ProbPrice(TotProbSub) = 0
        End If
        ' Assigning True to this Short stores -1, which the Not test in VerifyFile depends on.
        ProblemFound = True

    End Sub

    Private Sub DoNewPage()

        HdgText = "File Validation Report"
        MergeCols = "BD"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, 5, XLRow, PrnCopies, PrtCancelled)

        PrtLoc = 65.5
        If PrtCancelled = True Then Exit Sub
        ' Column titles are written only for file output. XLRow then moves past a blank row so the
        ' problem rows start two rows below the titles.
        If PrintToFile = True Then

            XLWS.Columns("A:E").ColumnWidth = 15
            sX = "Import File:  " & ImportPath & ImportFile
            XLWS.Cells(XLRow, "A").value = sX
            XLRow += 2
            XLWS.Cells(XLRow, "A").value = "Record"
            XLWS.Cells(XLRow, "B").value = "Supplier Invoice"
            XLWS.Cells(XLRow, "C").value = "Problem"
            XLWS.Cells(XLRow, "D").value = "Data to Check"
            XLWS.Cells(XLRow, "E").value = "Buy Price"
            ' Underline the column titles.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "E")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            XLRow += 2
            ' TotLines restarts after the heading, and VerifyFile adds one for each problem row
            ' written.
            TotLines = 12

        End If

    End Sub

End Module
