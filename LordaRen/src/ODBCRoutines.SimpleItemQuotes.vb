' Pulls every item quote dated within the reporting range from the accounting service page by
' page, then walks each quote's lines and passes the lines that qualify to DT_UpdateSimpleArrays.
' Nothing is passed as arguments: the customer, job, account, tax and amount values all go through
' module-level variables, so DT_UpdateSimpleArrays sees whatever this routine last set. Customer,
' job and account lookups rely on tables and counts that must already be filled before this runs.
Partial Module ODBCRoutines

    Public Sub ReadsimpleSaleItemQuotes()

        Dim myOrder As MYOB.AccountRight.SDK.Services.Sale.ItemQuoteService = New MYOB.AccountRight.SDK.Services.Sale.ItemQuoteService(APIConfig, Nothing, APITokens)
        Dim ItemQuotes As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemQuote)
        Dim AllItemQuotes As New Collection

        Dim ME_Quote As MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemQuote

        ME_Quote = New MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemQuote()

        ReadingDBase.Msg.Text = "Requesting Item Quote details ..."
        ReadingDBase.Show()

        Try

            ' The upper bound uses "lt", so quotes dated on the plus-one date itself are excluded.
            sX = "?$filter=" & "Date ge datetime'" & sODBCFromDate & _
                              "' and Date lt datetime'" & sAPIToDatePlusOne & "'"

            ItemQuotes = myOrder.GetRange(APIDataFile, sX, APICredentials)
            For Each ME_Quote In ItemQuotes.Items
                AllItemQuotes.Add(ME_Quote)
            Next

            ' Every page is gathered before any processing starts, so the full count is known for
            ' the progress bar maximum.
            While ItemQuotes.NextPageLink IsNot Nothing
                ItemQuotes = myOrder.GetRange(APIDataFile, ItemQuotes.NextPageLink.Query, APICredentials)
                For Each ME_Quote In ItemQuotes.Items
                    AllItemQuotes.Add(ME_Quote)
                Next
            End While
        Catch ex As Exception
            ' A failure on any page, even after earlier pages loaded, throws away everything,
            ' reports the error and sets Okay to False.
            ReadingDBase.Close()
            sX = "Item Quotes could not be read: " & ex.Message
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()

        For Each ME_Quote In AllItemQuotes

            ' The progress form is set up only on the first pass, once AllItemQuotes.Count is
            ' final.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllItemQuotes.Count
                Progress.Text = "Reading Service Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Skipped quotes jump to NextTranItemQuote, so they still advance the progress count.
            If ME_Quote.Lines Is Nothing Then
                GoTo NextTranItemQuote
            End If

            sCardUID = ME_Quote.Customer.UID.ToString

            CardSub = 0
            ' When customers were not loaded by ID, CardSub stays 0 and every quote is skipped.
            If CustLoadedByID Then
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If
            If CardSub < 1 Then GoTo NextTranItemQuote

            ' Keeps only the first 10 characters of the date's text form.
            sXDate = Left(ME_Quote.Date, 10)

            sXPONbr = ME_Quote.CustomerPurchaseOrderNumber
            sXRef = ME_Quote.Number
            sXComment = ME_Quote.Comment
            ' sXMemo is reset for each quote, but a line with a blank description keeps the
            ' previous line's description.
            sXMemo = ME_Quote.JournalMemo

            sXSrce = "SJIQ"
            sXStatus = ""
            XExchRate = 1
            If (XExchRate = 0) Then XExchRate = 1

            TotV = ME_Quote.TotalAmount
            XTotalLines = ME_Quote.TotalAmount - ME_Quote.TotalTax
            XTotalTax = ME_Quote.TotalTax

            For LineNbr = 0 To ME_Quote.Lines.Count - 1

                ' Only lines with a non-zero total whose type text starts with "Tran" go on.
                If ME_Quote.Lines(LineNbr).Total = 0 Then GoTo NextLine

                If Left(ME_Quote.Lines(LineNbr).Type.ToString, 4) <> "Tran" Then GoTo NextLine

                ' A line without a job makes the property access throw, which leaves the job code
                ' empty.
                Try
                    sCrtJobCode = UCase(ME_Quote.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try

                ' In the JBTRN report, lines with no job code are dropped.
                If RptNo = "JBTRN" And sCrtJobCode = "" Then GoTo NextLine

                JobSub = 0
                ' If no jobs are loaded yet, GetJobDetails is called and JobSub stays 0 for this
                ' line.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    Call GetJobDetails()
                End If

                ' Any failure while reading the item or finding its income account skips the whole
                ' line.
                Try
                    sCrtItemUID = ME_Quote.Lines(LineNbr).Item.UID.ToString
                    Call GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)

                    sCrtAcCode = sIncomeAcCode
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

                Catch ex As Exception
                    GoTo NextLine
                End Try

                sXDescr = ME_Quote.Lines(LineNbr).Description
                If sXDescr <> "" Then
                    sXMemo = sXDescr
                End If

                'Read the Sales Tax Code from the table ..
                Try
                    sCrtTaxCode = ME_Quote.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = ME_Quote.Lines(LineNbr).Total

                ' For example, at a rate of 10, an inclusive total of 110 gives 110 / 110 * 100 =
                ' 100 exclusive, and an exclusive total of 100 gives 100 * 110 / 100 = 110
                ' inclusive.
                If ME_Quote.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = ((TrnInclAmt / (100 + XTaxRate)) * 100)
                Else
                    TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                    TrnExclAmt = TrnTotal
                End If

                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ForeignCOS = 0
                ForeignLineTotal = ForeignLineTotal

                If ME_Quote.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = ((ForeignLineTotal / (100 + XTaxRate)) * 100)
                    ForeignUnitPrice = ((ForeignUnitPrice / (100 + XTaxRate)) * 100)
                Else
                    ForeignInclAmt = ((ForeignLineTotal * (100 + XTaxRate)) / 100)
                    ForeignExclAmt = ForeignLineTotal
                End If

                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)

                ' The GST is taken from the two amounts after rounding, so it matches their
                ' difference to the cent.
                ForeignGST = ForeignInclAmt - ForeignExclAmt

                Call DT_UpdateSimpleArrays()

NextLine:

            Next LineNbr

NextTranItemQuote:

            ' Every path through the loop lands here, so the progress bar advances once per quote
            ' whether or not it was used.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()

            ' Escape stops processing partway, and quotes already passed on stay recorded.
            If EscapeKeyPressed Then Exit For

        Next ME_Quote

        ' With no quotes the loop never runs, so the progress form is never shown and this block
        ' is skipped.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub


End Module
