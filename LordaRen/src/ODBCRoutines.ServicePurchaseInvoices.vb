' Reads service purchase bills, locations and tax codes from an AccountRight company file through
' the MYOB SDK and loads them into the module's shared arrays and global variables. Each reader
' builds an SDK service from APIConfig and APITokens and fetches pages with GetRange against
' APIDataFile and APICredentials. It gathers the items in a Collection and then walks that
' collection to fill the arrays. Bills are paged by hand with $top/$skip over a date window, while
' locations follow NextPageLink. Failures are reported in a message box and signalled through Okay
' and EscapeKeyPressed.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts

Partial Module ODBCRoutines


    Public Sub ReadAPI_Service_Purchase_Invoices()

        ReadingDBase.Msg.Text = "Requesting Service Purchase details ..."
        ReadingDBase.Show()

        Dim data As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ServiceBill)
        Dim service As New MYOB.AccountRight.SDK.Services.Purchase.ServiceBillService(APIConfig, Nothing, APITokens)
        Dim c As New Collection
        Dim co As Purchase.ServiceBill = New Purchase.ServiceBill()

        ' PageSkipV starts at -400 so the increment at nextPage gives skips of 0, 400, 800 and so
        ' on, each page asking for 400 bills.
        PageTopV = 400 : PageSkipV = -400
nextPage:
        Try
            PageSkipV += 400
            ' The window includes sODBCFromDate and excludes the day after the end date, so every
            ' bill on the last day is still taken.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
            data = service.GetRange(APIDataFile, sX, APICredentials)
            ' An empty page is the only normal way out of the paging loop; until then control
            ' jumps back to nextPage.
            If data.Items.Count = 0 Then GoTo APIPurchFINISHED
            For Each co In data.Items
                c.Add(co)
            Next
        Catch ex As Exception
            sX = "Error when reading Service Purchases: " & vbCrLf
            sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            ' A non-zero TimeOutError lets the user choose to retry, while any other error ends
            ' the read.
            If TimeOutError <> 0 Then
                sX += "  Do you wish to continue? "
                iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                If iMsgR = vbNo Then EscapeKeyPressed = True
            Else
                MessageBox.Show(sX, "An Error has occured ")
                EscapeKeyPressed = True
            End If
            If EscapeKeyPressed Then
                ReadingDBase.Close() : Okay = False : Exit Sub
            End If
            ' On a retry, paging restarts from the first page and c is cleared, so bills already
            ' gathered are not added twice.
            PageTopV = 400 : PageSkipV = -400
            TimeOutError = 0 : c.Clear()
        End Try

        GoTo nextPage

APIPurchFINISHED:

        RecCount = 0
        ReadingDBase.Close()

        ' The Progress form is set up only when RecCount is still 0, with its maximum equal to the
        ' number of bills gathered.
        For Each co In c
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Maximum = c.Count
                Progress.Text = "Reading Service Purchase Bills ..."
                Progress.Show() : ProgressShowing = True
            End If

            sJournalType = "Purchase"

            sCrtRef = co.Number : sCrtUID = co.UID.ToString
            XCardUID = co.Supplier.UID.ToString
            ' Finds the supplier's subscript among the TotSupplSub entries of ArySupplUID, using
            ' the bill's supplier UID.
            XCardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)

            ' Keeps the first ten characters of the date's string form.
            sXDate = Left(co.Date, 10)
            sCrtInvNo = co.Number : sXMemo = co.JournalMemo
            ItemSub = 0 : XQty = 0 : XPrice = 0 : XDiscount = 0
            Try
                ' If the freight tax code cannot be read, the exception sets a blank code and a
                ' zero rate, so freight is then taken as untaxed.
                sCrtTaxCode = co.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = "" : XTaxRate = 0
            End Try

            'Freight is output in the Transfer File assuming Freight is TaxExclusive
            TotV = co.Freight
            ' Splits freight by the rate. At a 10 rate, 110 inclusive gives 110 / 110 * 100 = 100
            ' exclusive, and 100 exclusive gives 110 inclusive.
            If co.IsTaxInclusive Then
                FreightInclAmt = co.Freight
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = co.Freight
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            XFreight = FreightExclAmt

            'Foreign Currency Conversion
            Try
                ' If any of these foreign-currency fields fails to read, all five foreign values
                ' are set to blank or zero.
                ForeignCode = co.ForeignCurrency.Code
                ForeignBalanceDue = co.BalanceDueAmountForeign
                ForeignTotal = co.TotalAmountForeign
                ForeignFreight = co.FreightForeign
                ForeignTax = co.TotalTaxForeign
            Catch ex As Exception
                ForeignCode = "" : ForeignBalanceDue = 0
                ForeignTotal = 0 : ForeignFreight = 0
                ForeignTax = 0
            End Try

            ' Bills with no Lines collection don't advance RecCount or the progress bar.
            If co.Lines Is Nothing Then
                'Just continue to the next Invoice

            Else
                For LineNbr = 0 To co.Lines.Count - 1
                    'Before storing the details I must check for a blank Code
                    'which when converted to English it means that it is a Description Line)
                    If co.Lines(LineNbr).Total = 0 Then Continue For 'Already got the values at the Header Level
                    ' Only lines whose Type text begins with "T" are stored, and zero-total lines
                    ' are already skipped above.
                    If Not (Left(co.Lines(LineNbr).Type.ToString, 1) = "T") Then Continue For
                    sCrtAcCode = co.Lines(LineNbr).Account.DisplayID
                    Try
                        ' A line without a job throws here and falls back to a blank job code and
                        ' JobSub 0.
                        sCrtJobCode = UCase(co.Lines(LineNbr).Job.Number)
                        JobSub = 0
                        ' With no job table loaded, GetJobDetails is called instead and JobSub
                        ' stays 0.
                        If TotJobSub > 0 Then
                            JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                        Else 'This is used when EXECUTIVE or higher API users are using this function
                            ReportJBPLM.GetJobDetails()
                        End If
                    Catch ex As Exception
                        sCrtJobCode = "" : JobSub = 0
                    End Try
                    sCrtDescr = co.Lines(LineNbr).Description
                    Try
                        sCrtTaxCode = co.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = "" : XTaxRate = 0
                    End Try

                    'When IsTaxInclusive is false the Line Entered is Tax Exclusive, or when IsTaxInclusive is true the Line is Tax Inclusive
                    TrnTotal = co.Lines(LineNbr).Total
                    ' Applies the same split as for freight, this time to the line total and the
                    ' line's own tax rate.
                    If co.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                        XPrice = XPrice / (100 + XTaxRate) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)
                    Roundup(XPrice, 2)

                    ' Splits the foreign line amount the same way. ForeignGST is the inclusive
                    ' amount minus the exclusive amount after both are rounded to 2 places.
                    If co.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                        ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                    Else
                        ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If
                    Roundup(ForeignInclAmt, 2)
                    Roundup(ForeignExclAmt, 2)
                    ForeignGST = ForeignInclAmt - ForeignExclAmt
                    ForeignFreight = ForeignFreight
                    ' Each kept line is passed to DT_UpdatePurchaseArrays with its tax-exclusive
                    ' amount and the bill's card UID, date and memo.
                    DT_UpdatePurchaseArrays(XCardUID, sXRef, sXDate, sXMemo, TrnExclAmt, sXDescr, TotPurchSub, MaxPurchSub)
                Next LineNbr
                ' The count rises once per bill that has lines. DoEvents lets a pressed Escape key
                ' set EscapeKeyPressed, which stops the loop.
                RecCount += 1
                Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
                If EscapeKeyPressed Then Exit For
            End If
        Next co
        ReadingDBase.Close()
        ' The progress form is hidden only if it was shown, and the flag is reset for the next
        ' reader.
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False


    End Sub
    ''' <summary>
    ''' Fills IDFDescr(1) to IDFDescr(26) with "Identifier A" to "Identifier Z", since Chr(64 + 1)
    ''' is "A". The array needs an upper bound of at least 26.
    ''' </summary>
    Public Sub ReadIdentifiers(ByRef IDFDescr() As String)

        For N = 1 To 26
            IDFDescr(N) = "Identifier " & Chr(64 + N)
        Next N

    End Sub
    ''' <summary>
    ''' Reads every location and stores it in 1-based parallel Locn_ arrays. TotLocnSub holds the
    ''' count and MaxLocnSub the allocated upper bound.
    ''' </summary>
    Public Sub GetLocations(ByRef TotLocnSub As Short, ByRef MaxLocnSub As Short)

        TotLocnSub = 0 : MaxLocnSub = 0

        ' Resets each array to one unused slot at index 0, discarding any earlier contents.
        ReDim Locn_GUID(MaxLocnSub)
        ReDim Locn_UID(MaxLocnSub)
        ReDim Locn_Code(MaxLocnSub)
        ReDim Locn_Name(MaxLocnSub)
        ReDim Locn_Notes(MaxLocnSub)

        Dim data As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of Inventory.Location) = Nothing
        Dim service As New MYOB.AccountRight.SDK.Services.Inventory.LocationService(APIConfig, Nothing, APITokens)
        Dim c As New Collection
        Dim co As Inventory.Location
        Try
            sX = "?$orderby=UID"
            data = service.GetRange(APIDataFile, sX, APICredentials)
            For Each co In data.Items
                c.Add(co)
            Next
            ' Keeps requesting the next page until the service returns no NextPageLink.
            While data.NextPageLink IsNot Nothing
                data = service.GetRange(APIDataFile, data.NextPageLink.Query, APICredentials)
                For Each co In data.Items
                    c.Add(co)
                Next
            End While

        Catch ex As Exception
            sX = "Error while reading Locations: " & vbCrLf
            sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            ' On failure the arrays stay empty and LocationsHaveBeenRead is not set.
            Okay = False : ReadingDBase.Close() : Exit Sub
        End Try

        'By the time I get here, collection c contains all the Locations on the file
        For Each co In c
            TotLocnSub += 1S
            ' The arrays grow 20 slots at a time. The 1st location raises MaxLocnSub to 20 and the
            ' 21st raises it to 40.
            If TotLocnSub > MaxLocnSub Then
                MaxLocnSub += 20S 'More than the usual
                ReDim Preserve Locn_GUID(MaxLocnSub)
                ReDim Preserve Locn_UID(MaxLocnSub)
                ReDim Preserve Locn_Code(MaxLocnSub)
                ReDim Preserve Locn_Name(MaxLocnSub)
                ReDim Preserve Locn_Notes(MaxLocnSub)
            End If
            ' The UID is kept both as its original value and as a string, at the same subscript.
            Locn_GUID(TotLocnSub) = co.UID
            Locn_UID(TotLocnSub) = co.UID.ToString
            Locn_Code(TotLocnSub) = co.Identifier
            Locn_Name(TotLocnSub) = co.Name
            Locn_Notes(TotLocnSub) = co.Notes
        Next
        LocationsHaveBeenRead = True

    End Sub
    ''' <summary>
    ''' The body is empty, so every argument is returned unchanged.
    ''' </summary>
    Public Sub DatedStockOnHand(ByRef sFlippedEndFinYear As String, ByRef sFlippedFromDate As String,
                                ByRef sFlippedToDate As String, ByRef Qty As Double, ByRef ValueV As Decimal,
                                ByRef FoundBalance As Short, ByRef ItemOBRecsRead As Short, ByRef ItemIMRecsRead As Short)
    End Sub
    ''' <summary>
    ''' Stores the tax codes from a single GetRange call with no query. Each code's UID, rate, code
    ''' and description go to Dt_UpdateTaxCodes with the running counters.
    ''' </summary>
    Public Sub GetTaxCodes(ByRef TotTaxSub As Integer, ByRef MaxTaxSub As Integer)

        TotTaxSub = 0 : MaxTaxSub = 0
        Dim data As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of GeneralLedger.TaxCode)
        Dim service As New MYOB.AccountRight.SDK.Services.GeneralLedger.TaxCodeService(APIConfig, Nothing, APITokens)
        Try
            data = service.GetRange(APIDataFile, "", APICredentials)
        Catch ex As Exception
            sX = "No Tax Codes found"
            ' Any exception is reported as no tax codes found, and the routine sets Okay to False
            ' and returns.
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False : Exit Sub
        End Try

        For Each co In data.Items
            sCrtTaxCodeUID = co.UID.ToString
            XTaxRate = co.Rate
            sTaxCode = co.Code
            sTaxDescr = co.Description
            Dt_UpdateTaxCodes(sCrtTaxCodeUID, XTaxRate, sTaxCode, sTaxDescr, TotTaxSub, MaxTaxSub)
        Next co

    End Sub


End Module
