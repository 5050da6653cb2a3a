' Fetches service sale quotes dated within a chosen range from the AccountRight API into a local
' collection, then walks each quote's lines and passes qualifying lines to DT_UpdateSimpleArrays.
' Data moves through shared module-level variables rather than parameters: the sX fields, the Trn
' and Foreign amounts, AcSub, JobSub and CardSub are set here and read by the routines called. API
' config, tokens and credentials, the date strings and the customer, account and job lookup arrays
' must already be loaded. Okay reports a failed request to the caller.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Exceptions
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase

Partial Module ODBCRoutines

    '===============================================================
    Public Sub ReadSimpleSaleServiceQuotes()

        Dim ServiceQuotes As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of ServiceQuote)
        Dim objXServiceQuoteService As New ServiceQuoteService(APIConfig, Nothing, APITokens)
        Dim MyCol As New Collection
        Dim objServiceQuote As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceQuote

        ReadingDBase.Msg.Text = "Requesting Service Quote details ..."
        ReadingDBase.Show()

        Try
            ' OData filter keeps quotes on or after sODBCFromDate and strictly before
            ' sAPIToDatePlusOne, so the last day of the range is included in full.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ServiceQuotes = objXServiceQuoteService.GetRange(APIDataFile, sX, APICredentials)
            For Each objServiceQuote In ServiceQuotes.Items
                MyCol.Add(objServiceQuote)
            Next
            ' Results arrive in pages, so NextPageLink's query is followed until it is Nothing and
            ' every matching quote is gathered before any processing starts.
            While (ServiceQuotes.NextPageLink IsNot Nothing)
                ServiceQuotes = objXServiceQuoteService.GetRange(APIDataFile, ServiceQuotes.NextPageLink.Query, APICredentials)
                For Each objServiceQuote In ServiceQuotes.Items
                    MyCol.Add(objServiceQuote)
                Next
            End While

        Catch ex As Exception
            ' Any request failure closes the wait form, shows the message, sets Okay False and
            ' leaves before any quote is processed.
            ReadingDBase.Close()
            sX = "Error requesting Service Quotes: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0

        ReadingDBase.Close()

        For Each objServiceQuote In MyCol
            ' The progress bar is set up on the first quote only, with its maximum equal to the
            ' number of quotes collected.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = MyCol.Count
                Progress.Text = "Reading Service Sales Quotes ..."
                Progress.Show()
                ProgressShowing = True
            End If
            Okay = True
            ' Quotes with no lines, or whose customer is not found, jump to EndValidate, so they
            ' still advance the progress count.
            If objServiceQuote.Lines Is Nothing Then
                GoTo EndValidate
            End If
            sCardUID = objServiceQuote.Customer.UID.ToString
            CardSub = 0
            If CustLoadedByID Then
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            ' CardSub below 1 means the customer was not found; when CustLoadedByID is False,
            ' CardSub stays 0 and the quote is skipped.
            If CardSub < 1 Then
                GoTo EndValidate
            End If
            sXDate = Left(objServiceQuote.Date, 10)
            sXPONbr = objServiceQuote.CustomerPurchaseOrderNumber
            sXRef = objServiceQuote.Number
            sXComment = objServiceQuote.Comment
            sXMemo = objServiceQuote.JournalMemo
            sXSrce = "SJSQ"
            sXStatus = ""
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            TotV = objServiceQuote.TotalAmount
            XTotalLines = objServiceQuote.TotalAmount - objServiceQuote.TotalTax
            XTotalTax = objServiceQuote.TotalTax
            '========================================================
            For LineNbr = 0 To objServiceQuote.Lines.Count - 1
                ' Zero-total lines are dropped first, then any line whose Type name does not begin
                ' with "T".
                If objServiceQuote.Lines(LineNbr).Total = 0 Then Continue For
                If Left(objServiceQuote.Lines(LineNbr).Type.ToString, 1) <> "T" Then
                    Continue For
                End If
                ' A line without a job throws on Job.Number, which is treated as an empty job
                ' code.
                Try
                    sCrtJobCode = UCase(objServiceQuote.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If RptNo = "JBTRN" And sCrtJobCode = "" Then
                    GoTo NextLineNbr
                End If
                JobSub = 0
                ' With job codes loaded, the line's job is looked up; otherwise GetJobDetails is
                ' called and JobSub stays 0.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    GetJobDetails()
                End If
                '========================================================
                Try
                    ' A line whose account cannot be read is skipped entirely.
                    sCrtAcCode = objServiceQuote.Lines(LineNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    GoTo NextLineNbr
                End Try
                sXDescr = objServiceQuote.Lines(LineNbr).Description
                ' sXMemo is not reset per line, so a description also carries over to later lines
                ' of the same quote whose descriptions are empty.
                If sXDescr <> "" Then sXMemo = sXDescr
                ' A missing tax code gives a rate of 0, which makes the inclusive and exclusive
                ' amounts equal.
                Try
                    sCrtTaxCode = objServiceQuote.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = objServiceQuote.Lines(LineNbr).Total
                ' At a 10% rate, an inclusive total of 110 gives an exclusive amount of
                ' 110/110*100 = 100. An exclusive total of 100 gives an inclusive amount of
                ' 100*110/100 = 110.
                If objServiceQuote.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = ((TrnInclAmt / (100 + XTaxRate)) * 100)
                Else
                    TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                '========================================================
                ForeignCOS = 0
                Try
                    sCrtTaxCode = objServiceQuote.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                ForeignLineTotal = ForeignLineTotal
                If objServiceQuote.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = ((ForeignLineTotal / (100 + XTaxRate)) * 100)
                    ForeignUnitPrice = ((ForeignUnitPrice / (100 + XTaxRate)) * 100)
                Else
                    ForeignInclAmt = (ForeignLineTotal * (100 + XTaxRate)) / 100
                    ForeignExclAmt = ForeignLineTotal
                End If
                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)
                ' ForeignGST is the difference between the two amounts after both have been
                ' rounded to 2 places.
                ForeignGST = ForeignInclAmt - ForeignExclAmt

                ' DT_UpdateSimpleArrays reads the shared values set above for this line.
                DT_UpdateSimpleArrays()

NextLineNbr:
            Next

EndValidate:
            ' The counter and bar advance per quote, not per line. DoEvents lets the form repaint
            ' and lets EscapeKeyPressed end the loop early.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        ' The progress form is shown only once at least one quote has been read, so it is hidden
        ' only in that case.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
