' Loads the customer sale invoices for a date period from the AccountRight API into parallel
' module-level arrays, one slot for each invoice whose customer is found in the loaded card list.
' Invoices are fetched in pages of 400 into a VB Collection, and each is then converted. The local
' amount leaves out tax and freight, and the foreign amount and rate fall back to local figures
' when the invoice has no foreign currency. A wait form shows during fetching and a progress bar
' during conversion. Okay is cleared when the user abandons the read after an error.
Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports System.Linq

Partial Module ODBCRoutines


    Sub ReadSimpleCustomerSales()

        '    Standard Sale Invoices (in AR - Customer Sales journal)

        '    retrieve Customer Sales journal invoices for specified period

        MaxArySub = 0 : TotArySub = 0           'index of last entry in data dim arrays
        ' Each array starts with one slot. TotArySub is incremented before each write, so entries
        ' run from 1 to TotArySub and index 0 stays unused.
        ReDim SaleJobSub(MaxArySub) : ReDim SaleAcSub(MaxArySub) : ReDim SaleCardSub(MaxArySub)
        ReDim SaleSrc(MaxArySub) : ReDim SaleDate(MaxArySub) : ReDim SaleRef(MaxArySub) : ReDim SaleMemo(MaxArySub)
        ReDim SaleLocalAmount(MaxArySub) : ReDim SaleForeignAmount(MaxArySub)
        ReDim SaleCurrCode(MaxArySub) : ReDim SaleCurrRate(MaxArySub)

        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..." : ReadingDBase.Show()

        Dim results As PagedCollection(Of Sale.Invoice)

        Dim oService = New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)

        Dim mycollection As Collection = New Collection()       'declare vb collection to add items to 
        Dim APIInvoice As New Sale.Invoice

        ' PageSkipV starts at -400 so that the first increment after the label gives a skip of 0.
        PageTopV = 400 : PageSkipV = -400

Getmore2:

        Try
            PageSkipV = PageSkipV + 400

            '    commence by retrieving list of invoices for specified Y-start# from sTransDate

            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne +
             "'&$top=" & PageTopV & "&$skip=" & PageSkipV
            ' The filter takes dates on or after sODBCFromDate and strictly before
            ' sAPIToDatePlusOne.
            results = oService.GetRange(APIDataFile, sX, APICredentials,)

            ' An empty first page means there are no invoices in the period, so conversion is
            ' skipped. An empty later page just ends paging.
            If results.Items.Count = 0 AndAlso mycollection.Count = 0 Then ReadingDBase.Close() : GoTo Done2

            For Each APIInvoice In results.Items
                mycollection.Add(APIInvoice)                'add record to myCollection
            Next
            ' A full page suggests more invoices remain. For example, 950 invoices arrive as pages
            ' of 400, 400 and 150.
            If results.Items.Count = PageTopV Then GoTo Getmore2

        Catch ex As Exception
            sX = "Error while reading Invoices: " & vbNewLine
            sX = sX & InterpretMYOBException(ex)
            ' After a timeout the user may retry. Any other error ends the read.
            If TimeOutError Then
                ' No ends the read.
                sX = sX & "  Do you wish to continue? " : iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                If iMsgR = vbNo Then EscapeKeyPressed = True
            Else
                MessageBox.Show(sX, "An Error has occured ") : EscapeKeyPressed = True
            End If

            ' A retry restarts from the first page and clears the collection, so no invoice is
            ' added twice.
            If EscapeKeyPressed Then ReadingDBase.Close() : Okay = False : Exit Sub

            '    but if they click Yes then we will try to restart the load procedure
            PageTopV = 400 : PageSkipV = -400 : TimeOutError = False : mycollection.Clear() : GoTo Getmore2
        End Try

        For Each APIInvoice In mycollection         'for each invoice record
            ' RecCount counts stored invoices only, so this block repeats for each skipped invoice
            ' before the first stored one.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = mycollection.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show() : ProgressShowing = True
            End If
            sCardUID = APIInvoice.Customer.UID.ToString
            CardSub = 0
            If CustLoadedByID Then
                ' BinarySearch needs DT_CardUID sorted by UID. A result below 1 skips the invoice,
                ' and when cards were not loaded by ID every invoice is skipped.
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            If CardSub < 1 Then GoTo SkipRead

            '    print this record
            AcSub = 0
            sXDate = Left(APIInvoice.Date, 10)
            sXPONbr = APIInvoice.CustomerPurchaseOrderNumber
            sXRef = APIInvoice.Number : sXComment = APIInvoice.Comment
            sXMemo = APIInvoice.JournalMemo : sXSrce = "SJ"
            sXStatus = APIInvoice.Status.ToString
            JobSub = 0
            TotalV = APIInvoice.TotalAmount
            ' If tax or freight cannot be read, it is taken as zero.
            Try
                XTotalTax = APIInvoice.TotalTax
            Catch ex As Exception
                XTotalTax = 0
            End Try
            Try
                XFreight = APIInvoice.Freight
            Catch ex As Exception
                XFreight = 0
            End Try
            XTotalLines = TotalV - XTotalTax
            ' For example, a total of 115 with tax 15 and freight 10 gives XTotalLines 100 and
            ' AmtV 90.
            AmtV = TotalV - XTotalTax - XFreight       'amount is derived

            ' Any failure reading the foreign fields falls to the catch. There the local amount
            ' and a rate of 1 are used, with AUD or NZD chosen by UserCountry.
            Try
                sCrtForeignCode = APIInvoice.ForeignCurrency.Code : TotForeignV = APIInvoice.TotalAmountForeign.Value
                Try
                    XTotalTaxForeign = APIInvoice.TotalTaxForeign.Value
                Catch ex As Exception
                    XTotalTaxForeign = 0
                End Try
                Try
                    XFreightForeign = APIInvoice.FreightForeign.Value
                Catch ex As Exception
                    XFreightForeign = 0
                End Try
                ForeignV = TotForeignV - XTotalTaxForeign - XFreightForeign    'derived
                XExchRate = APIInvoice.CurrencyExchangeRate
            Catch ex As Exception
                XExchRate = 1
                If UserCountry = "AU" Then sCrtForeignCode = "AUD" Else sCrtForeignCode = "NZD"
                ForeignV = AmtV
            End Try
            ' A zero rate is stored as 1, the same as the no-currency case.
            If XExchRate = 0 Then XExchRate = 1

            '    determine areas to dimension array to
            TotArySub += 1 : If TotArySub > MaxArySub Then
                ' Arrays grow by 500 slots. The first record makes MaxArySub 500, and the next
                ' growth happens at record 501.
                MaxArySub += 500
                ReDim Preserve SaleJobSub(MaxArySub) : ReDim Preserve SaleAcSub(MaxArySub) : ReDim Preserve SaleCardSub(MaxArySub)
                ReDim Preserve SaleSrc(MaxArySub) : ReDim Preserve SaleDate(MaxArySub) : ReDim Preserve SaleRef(MaxArySub) : ReDim Preserve SaleMemo(MaxArySub)
                ReDim Preserve SaleLocalAmount(MaxArySub) : ReDim Preserve SaleForeignAmount(MaxArySub)
                ReDim Preserve SaleCurrCode(MaxArySub) : ReDim Preserve SaleCurrRate(MaxArySub)
            End If
            SaleJobSub(TotArySub) = JobSub : SaleAcSub(TotArySub) = AcSub : SaleCardSub(TotArySub) = CardSub
            SaleSrc(TotArySub) = sXSrce : SaleDate(TotArySub) = sXDate
            SaleRef(TotArySub) = sXRef : SaleMemo(TotArySub) = sXMemo
            SaleLocalAmount(TotArySub) = AmtV : SaleForeignAmount(TotArySub) = ForeignV
            SaleCurrCode(TotArySub) = sCrtForeignCode : SaleCurrRate(TotArySub) = XExchRate

            ' DoEvents lets the forms process input, so an Escape press can stop the loop and keep
            ' the records already stored.
            RecCount += 1 : Progress.PBar.Value = RecCount : Application.DoEvents()
            If EscapeKeyPressed Then Exit For
SkipRead:
        Next

        '    end of simple option read

Done2:
        ' This is also reached by the jump from the empty-result case, where the progress form was
        ' never shown.
        If ProgressShowing Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If
        Exit Sub
    End Sub


End Module
