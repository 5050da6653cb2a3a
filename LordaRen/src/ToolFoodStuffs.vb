''' <summary>
''' Builds a CSV statement of open Foodstuffs sales invoices for the upload path and file named in
''' FSTUploadPath and FSTUploadFile. FoodStuffs_CSV gets the date range from a dialog and finds the
''' Foodstuffs customer. It then calls the item-invoice and service-invoice readers, which page
''' through the MYOB AccountRight API and append kept invoices to four parallel module arrays. It
''' totals the balances, sorts the entries by date through a key array, and writes the three heading
''' rows plus one row per invoice to file number 1. The readers depend on FoodstuffsUID and the
''' reset array counters being set first, and SetUpHeadings depends on ClosingBal and the open file.
''' </summary>
Module ToolFoodStuffs

    ''' <summary>
    ''' Card UID of the first customer whose name contains FOODSTUFFS; both readers compare each
    ''' invoice's customer UID against it.
    ''' </summary>
    Public FoodstuffsUID As String
    ''' <summary>
    ''' Parallel arrays indexed from 1 to TotArySub, so element 0 is never filled; the same index
    ''' identifies one invoice across all four arrays.
    ''' </summary>
    Private SaleDate() As String
    Private SaleRef() As String
    Private SaleTotal() As Decimal
    Private SaleBalance() As Decimal
    ''' <summary>
    ''' Sum of SaleBalance over all kept invoices, written as CLOSING_BALANCE in the statement row.
    ''' </summary>
    Private ClosingBal As Decimal

    Sub FoodStuffs_CSV(ByRef RptNo As String)

        ' Clears the print flags and subscripts so a previous run's values do not carry over.
        SomethingPrinted = 0
        TotTBSub = 0 : MaxTBSub = 0

        ' DatefromKeys picks which of the two date dialogs supplies the range; both fill the same
        ' four date variables.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup() : Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup() : Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        ' The ODBC and flipped date strings derived here feed the API filter used by both readers.
        If EscapeKeyPressed Then Exit Sub
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        FilterUPLFST.ShowDialog()
        If ExitOkay = False Then
            MainWrapup() : Exit Sub
        End If

        ' Customers are loaded only once per session; the loop repeats the read while it ends in a
        ' timeout, and stops on escape or cancel.
        If CustomersHaveBeenReadByID = False Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If

        'Now find the account details for Foodstuffs
        CustSub = 0
        ' The first case-insensitive name match wins, so if two customers contain FOODSTUFFS only
        ' the lower-numbered one is used.
        For I = 1 To TotCustSub
            If UCase(DT_CustName(I)).Contains("FOODSTUFFS") Then
                FoodstuffsUID = DT_CardUID(I)
                CustSub = I
                Exit For
            End If
        Next I
        If CustSub = 0 Then
            sTxt = "Unable to find Foodstuffs as a Customer in the data file "
            iMsgR = MsgBox(sTxt, , "No Foodstuffs Customer")
            MainWrapup() : Exit Sub
        End If
        'OK so we've got Foodstuffs as a customer successfully, now we have to read the invoices for this customer.
        'There will be a couple of separate transaction files to be read into an array. For each we have to extract
        'just those items which have the Foodstuffs Card UID, while at the same time ensuring that the status of that
        'inoice is NOT Closed, and Not ConvertedToInvoice.

        TotArySub = 0
        ' Starting capacity 0 forces the readers to grow the arrays on the first kept invoice,
        ' from 0 to 500 elements.
        MaxArySub = 0
        ReDim SaleDate(MaxArySub)
        ReDim SaleRef(MaxArySub)
        ReDim SaleTotal(MaxArySub)
        ReDim SaleBalance(MaxArySub)

        ' Both readers append to the same arrays, so item invoices come before service invoices
        ' until the date sort below.
        ReadFSItemInvoices()
        If EscapeKeyPressed Then Exit Sub
        ReadFSServiceInvoices()
        If EscapeKeyPressed Then Exit Sub

        ' A zero here means neither read kept an invoice.
        If TotArySub = 0 Then
            sTxt = "Unable to find Foodstuffs Sales in the data file "
            iMsgR = MsgBox(sTxt, , "No Foodstuffs Sales")
            MainWrapup() : Exit Sub
        End If

        ' The closing balance is the plain sum of outstanding balances, for example balances of
        ' 10.50 and 4.25 give 14.75.
        ClosingBal = 0
        For ArySub = 1 To TotArySub
            ClosingBal = ClosingBal + SaleBalance(ArySub)
        Next ArySub

        'Prepare to sort the entries for this report
        SortLen = 11
        SortSub = 0
        ReDim SortArray(TotArySub)
        For ArySub = 1 To TotArySub
            sCrtDate = SaleDate(ArySub)
            FlipDateNZ(sCrtDate)
            sXSub = ArySub
            SortSub = SortSub + 1
            SortArray(SortSub) = Space(SortLen)
            ' Mid writes only as many characters as the source has, so index 12 fills positions 7
            ' and 8 and leaves 9 to 11 as spaces.
            sXSub = ArySub : Mid(SortArray(SortSub), 1, 6) = sCrtDate : Mid(SortArray(SortSub), 7, 5) = sXSub
        Next ArySub
        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        'Now we'll try to create the upload file
        If FSTUploadPath <> "" And FSTUploadFile <> "" Then
            Try
                If My.Computer.FileSystem.FileExists(FSTUploadPath & FSTUploadFile) Then Kill(FSTUploadPath & FSTUploadFile)
            Catch ex As Exception
            End Try
        End If
        FileOpen(1, FSTUploadPath & FSTUploadFile, OpenMode.Output)
        ' The heading rows must go first and need ClosingBal, which is why the totals loop runs
        ' before the file is written.
        SetUpHeadings()
        'Now read the file in the required order
        For SortSub = 1 To TotSortSub
            ' Recovers the array index from the key's last five characters, for example "12   "
            ' gives 12 through Val, which ignores trailing spaces.
            ArySub = Val(Microsoft.VisualBasic.Right(SortArray(SortSub), 5))
            ' Twelve fields match the transaction heading: an empty type, reference, date, three
            ' empty columns, the reference again as REFERENCE2, empty net and GST, total, balance,
            ' and a single space for LINETEXT.
            sTxt = ","
            sTxt = sTxt & SaleRef(ArySub) & ","
            sTxt = sTxt & SaleDate(ArySub) & ","
            sTxt = sTxt & "" & ","
            sTxt = sTxt & "" & ","
            sTxt = sTxt & "" & ","
            sTxt = sTxt & SaleRef(ArySub) & ","
            sTxt = sTxt & ","
            sTxt = sTxt & ","
            sX = SaleTotal(ArySub)
            AddZeros(sX, 2)
            sTxt = sTxt & sX & ","
            sX = SaleBalance(ArySub)
            AddZeros(sX, 2)
            sTxt = sTxt & sX & ","
            sTxt = sTxt & " "
            PrintLine(1, sTxt)
        Next SortSub
        ' On success the output details are stored and MainWrapup runs. A cancelled run only shows
        ' a message, and the written file is left in place.
        If Not ProcessCancelled Then
            CSVFile = True
            SomethingPrinted = True
            OutputFilePath = FSTUploadPath
            OutputFileName = FSTUploadFile
            OutputFileType = "CSV"
            MainWrapup()
        Else
            sX = "Processing has been cancelled " & vbCrLf
            N = MsgBox(sX, MsgBoxStyle.OkCancel, "Processing cancelled")
        End If

    End Sub

    ''' <summary>
    ''' Writes the statement heading row, its value row and the transaction heading row to file
    ''' number 1, which the caller must have opened already.
    ''' </summary>
    Private Sub SetUpHeadings()

        sTxt = "CUSTOMER_COMPANY,"
        sTxt = sTxt & "SUPPLIER_COMPANY,"
        sTxt = sTxt & "GST_NUMBER,"
        sTxt = sTxt & "CURRENCY,"
        sTxt = sTxt & "STMT_DATE,"
        sTxt = sTxt & "OPENING_BALANCE,"
        sTxt = sTxt & "CLOSING_BALANCE,"
        sTxt = sTxt & "STMT_REFERENCE"
        PrintLine(1, sTxt)

        sTxt = "123,"
        sTxt = sTxt & FoodstuffsID & ","
        sTxt = sTxt & CompanyGSTNo & ","
        sTxt = sTxt & "NZD,"
        ' The statement date is the end of the selected range, and the opening balance is always
        ' written as 0.
        sTxt = sTxt & sToDate & ","
        sTxt = sTxt & 0 & ","
        sTxt = sTxt & ClosingBal & ","
        sX = sToDate
        ' The month is read from characters 4 and 5 and the year from 7 to 10 of sToDate, then the
        ' reference is built as Mths(month) followed by "-" and the year.
        sMM = Mid(sX, 4, 2)
        MM = Val(sMM)
        sYY = Mid(sX, 7, 4)
        sCrtMonth = Mths(MM)
        sTxt = sTxt & sCrtMonth & "-" & sYY
        PrintLine(1, sTxt)

        sTxt = "TRANSACTION_TYPE,"
        sTxt = sTxt & "TRANSACTION_REFERENCE,"
        sTxt = sTxt & "TRANSACTION_DATE,"
        sTxt = sTxt & "SUB_STMT,"
        sTxt = sTxt & "SUPPLIER_STORE_CODE,"
        sTxt = sTxt & "PO_NO,"
        sTxt = sTxt & "REFERENCE2,"
        sTxt = sTxt & "TRANSACTION_NET_AMOUNT,"
        sTxt = sTxt & "TRANSACTION_GST,"
        sTxt = sTxt & "TRANSACTION_TOTAL,"
        sTxt = sTxt & "TRANSACTION_OUTSTANDING_BALANCE,"
        sTxt = sTxt & "LINETEXT"
        PrintLine(1, sTxt)

    End Sub

    ''' <summary>
    ''' Fetches item invoices in the date range page by page into a collection, then keeps only the
    ''' open Foodstuffs ones and appends them to the sale arrays.
    ''' </summary>
    Private Sub ReadFSItemInvoices()

        Dim service As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim ApiQuery As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice)
        Dim result As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice
        Dim SalesC As New Collection

        'We need to find those invoices which have not been closed, and those which are not the status ConvertedToInvoice.
        'These will be put into arrays to be sorted into the required order.

        ReadingDBase.Msg.Text = "Requesting Item Invoice details ..."
        ReadingDBase.Show()
        ' PageSkipV starts at -100 so the first request skips 0; later requests skip 100, 200 and
        ' so on until a page comes back empty.
        PageTopV = 100 : PageSkipV = -100

        Do
            Try
                PageSkipV = PageSkipV + 100
                ' The date range is applied by the API filter: from sODBCFromDate inclusive up to,
                ' but not including, sAPIToDatePlusOne.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                ApiQuery = service.GetRange(APIDataFile, sX, APICredentials)
                If ApiQuery.Items.Count() = 0 Then Exit Do
                For Each result In ApiQuery.Items
                    SalesC.Add(result)
                Next
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Item Sales: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                ' After a timeout the user may retry; any other error ends the read with
                ' EscapeKeyPressed set, which the caller checks.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close() : Okay = False : Exit Sub
                End If
                ' A retry restarts paging from the first page and empties the collection so pages
                ' already read are not added twice.
                PageTopV = 100 : PageSkipV = -100 : TimeOutError = False
                SalesC.Clear()
            End Try
        Loop

        RecCount = 0
        ReadingDBase.Close()

        For Each result In SalesC

            If RecCount = 0 Then
                Progress.PBar.Minimum = (0) : Progress.PBar.Maximum = SalesC.Count()
                Progress.Text = "Reading Item Sales Orders ..." : Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            ' Invoices marked ConvertedToInvoice or with no lines are skipped before their
            ' customer is looked up.
            If result.Status.ToString = "ConvertedToInvoice" Then Okay = False
            If result.Lines Is Nothing Then Okay = False
            If Okay = False Then GoTo NextEntry
            sCardUID = result.Customer.UID.ToString
            CardSub = 0
            ' When CustLoadedByID is false, CardSub stays 0 and every invoice is rejected.
            If CustLoadedByID Then CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CardSub < 1 Then Okay = False
            If sCardUID <> FoodstuffsUID Then Okay = False
            sXDate = result.Date

            If Okay Then
                'This transaction lies within date range. If the type is Ok we'll record it in the array.
                'Also need to check that the status is not Closed
                sXRef = result.Number
                sXStatus = result.Status.ToString
                ' Closed invoices are dropped, so only those still open reach the arrays.
                If sXStatus = "Closed" Then Okay = False
                If Okay Then
                    TotV = result.TotalAmount : Roundup(TotV, 2)
                    BalanceV = result.BalanceDueAmount : Roundup(BalanceV, 2)
                    TotArySub = TotArySub + 1
                    ' Capacity grows in steps of 500 with Preserve, so indexes 1 to 500 fit before
                    ' the second growth.
                    If TotArySub > MaxArySub Then
                        'Redimension array
                        MaxArySub = MaxArySub + 500
                        ReDim Preserve SaleDate(MaxArySub)
                        ReDim Preserve SaleRef(MaxArySub)
                        ReDim Preserve SaleTotal(MaxArySub)
                        ReDim Preserve SaleBalance(MaxArySub)
                    End If
                    SaleDate(TotArySub) = sXDate
                    SaleRef(TotArySub) = sXRef
                    SaleTotal(TotArySub) = TotV
                    SaleBalance(TotArySub) = BalanceV
                End If
            End If

NextEntry:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the escape key be seen during a long pass; leaving early keeps the
            ' invoices already appended.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For

        Next

        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False

    End Sub

    ''' <summary>
    ''' Same steps as ReadFSItemInvoices, but for service invoices, appending to the same arrays
    ''' after the item invoices.
    ''' </summary>
    Private Sub ReadFSServiceInvoices()

        Dim service As New MYOB.AccountRight.SDK.Services.Sale.ServiceInvoiceService(APIConfig, Nothing, APITokens)
        Dim ApiQuery As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceInvoice)
        Dim result As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceInvoice
        Dim SalesC As New Collection

        'We need to find those invoices which have not been closed, and those which are not the status ConvertedToInvoice.
        'These will be put into arrays to be sorted into the required order.

        ReadingDBase.Msg.Text = "Requesting Service Invoice details ..."
        ReadingDBase.Show()
        ' Paging starts at a skip of 0 and advances by 100 until an empty page ends the loop.
        PageTopV = 100 : PageSkipV = -100

        Do
            Try
                PageSkipV = PageSkipV + 100
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                ApiQuery = service.GetRange(APIDataFile, sX, APICredentials)
                If ApiQuery.Items.Count() = 0 Then Exit Do
                For Each result In ApiQuery.Items
                    SalesC.Add(result)
                Next
            Catch ex As Exception
                Okay = False
                sX = "Error when reading Service Sales: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close() : Okay = False : Exit Sub
                End If
                ' A retry clears the collected pages and starts again from skip 0 so no invoice is
                ' collected twice.
                PageTopV = 100 : PageSkipV = -100 : TimeOutError = False
                SalesC.Clear()
            End Try
        Loop

        RecCount = 0
        ReadingDBase.Close()

        For Each result In SalesC

            If RecCount = 0 Then
                Progress.PBar.Minimum = (0) : Progress.PBar.Maximum = SalesC.Count()
                Progress.Text = "Reading Service Sales Orders ..." : Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            ' The same filters apply as for item invoices: not ConvertedToInvoice, has lines,
            ' customer found, UID equal to FoodstuffsUID, and not Closed.
            If result.Status.ToString = "ConvertedToInvoice" Then Okay = False
            If result.Lines Is Nothing Then Okay = False
            If Okay = False Then GoTo NextEntry
            sCardUID = result.Customer.UID.ToString
            CardSub = 0
            If CustLoadedByID Then CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CardSub < 1 Then Okay = False
            If sCardUID <> FoodstuffsUID Then Okay = False
            sXDate = result.Date

            If Okay Then
                'This transaction lies within date range. If the type is Ok we'll record it in the array.
                'Also need to check that the status is not Closed
                sXRef = result.Number
                sXStatus = result.Status.ToString
                If sXStatus = "Closed" Then Okay = False
                If Okay Then
                    TotV = result.TotalAmount : Roundup(TotV, 2)
                    BalanceV = result.BalanceDueAmount : Roundup(BalanceV, 2)
                    TotArySub = TotArySub + 1
                    ' TotArySub carries on from the item-invoice count, so growth here extends the
                    ' arrays already filled by the other reader.
                    If TotArySub > MaxArySub Then
                        'Redimension array
                        MaxArySub = MaxArySub + 500
                        ReDim Preserve SaleDate(MaxArySub)
                        ReDim Preserve SaleRef(MaxArySub)
                        ReDim Preserve SaleTotal(MaxArySub)
                        ReDim Preserve SaleBalance(MaxArySub)
                    End If
                    SaleDate(TotArySub) = sXDate
                    SaleRef(TotArySub) = sXRef
                    SaleTotal(TotArySub) = TotV
                    SaleBalance(TotArySub) = BalanceV
                End If
            End If

NextEntry:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For

        Next

        ' The progress form is shown only if at least one invoice was examined, so it is closed
        ' only in that case.
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False

    End Sub

End Module
