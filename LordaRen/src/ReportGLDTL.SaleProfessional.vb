' Reads every AccountRight professional sale invoice dated in the report range through the SDK's
' paged service, then turns each invoice into general-ledger detail entries through the module's
' shared transaction variables. Each income line is posted as a credit, the linked receivables
' account as a debit for the invoice total, and the GST gathered across lines as a credit to the
' linked tax accounts. Category, job and description report modes filter entries by setting Okay
' or by skipping the whole invoice. The line values are worked out in one pass and posted in a
' second.
Imports VB = Microsoft.VisualBasic
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Accounts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale

Partial Module ReportGLDTL

    Private Sub API_SaleProfessional()

        Dim TR As PagedCollection(Of Sale.ProfessionalInvoice)
        Dim Service As Sale.ProfessionalInvoiceService
        Service = New Sale.ProfessionalInvoiceService(APIConfig, Nothing, APITokens)
        Dim ProfInvcs As Collection = New Collection
        Dim ProfInv As Sale.ProfessionalInvoice = New Sale.ProfessionalInvoice

        Try
            ' The upper bound is exclusive and uses the day after the report's end date, so
            ' invoices dated on the last day are included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            TR = Service.GetRange(APIDataFile, sX, APICredentials)
            For Each ProfInv In TR.Items
                ProfInvcs.Add(ProfInv)
            Next
            ' Each further page is requested with the query string of the previous page's next
            ' link, until the service returns no link.
            Do Until TR.NextPageLink Is Nothing
                TR = Service.GetRange(APIDataFile, TR.NextPageLink.Query, APICredentials)
                For Each ProfInv In TR.Items
                    ProfInvcs.Add(ProfInv)
                Next
            Loop
            Progress.Text = "Reading Professional Sales"
        Catch ex As Exception
            ' If any page fails, nothing is posted for professional sales, and Okay is left False
            ' for the caller.
            GLD_ShowReadError("Professional Sales", ex)
            Okay = False
            Exit Sub
        End Try

        For Each ProfInv In ProfInvcs
            ' Okay is reset for each invoice, since the search and job checks below may clear it.
            Okay = True
            sTrnSrce = "SJ"
            ' Takes the first ten characters of the date's string form.
            sTrnDate = VB.Left(ProfInv.Date, 10)
            sTrnRef = ProfInv.Number
            sTrnMemo = ProfInv.JournalMemo
            sTrnCardName = ProfInv.Customer.Name

            ' Get Category
            sCategoryCode = ""
            ' A missing category raises an exception here, which leaves the code blank.
            If sJobCatFlag = "C" Or GSTReport = True Then
                Try
                    sCategoryCode = ProfInv.Category.DisplayID         ' Category number
                Catch
                    ' do nothing
                End Try
            End If

            ' Check Cat/Job Selection
            If RptNo = "GLCAT" Then
                ' The category report keeps only uncategorised invoices; any invoice with a
                ' category skips to the next one.
                If (APIDriver = True And sCategoryCode = "") Or
                    (APIDriver = False And XCostCentreID = 0) Then
                    BlankCategory = -1
                Else
                    GoTo NextTransaction
                End If
            End If

            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                Else
                    Okay = False
                End If
            End If

            ' Holds GST per linked tax code, using slots 1 to TotLinkedTaxSub, and starts at zero
            ' for each invoice.
            Dim LineGSTAmt(TotLinkedTaxSub) As Decimal
            ' These are sized for line indexes 0 to 200, or to the last line index if the
            ' invoice has more lines, and are rebuilt for each invoice.
            ReDim TrnInclValue(Math.Max(200, ProfInv.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, ProfInv.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, ProfInv.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, ProfInv.Lines.Count - 1))
            Dim LastLineNbr As Integer = ProfInv.Lines.Count - 1
            LineNbr = 0
            Do Until LineNbr > LastLineNbr
                TrnTotal4Digs = ProfInv.Lines.ElementAtOrDefault(LineNbr).Total
                If ProfInv.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = ProfInv.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                ' The posting loop reads TrnInclValue and TrnExclValue by the same line index, so
                ' this pass over every line, zero totals included, must finish first.
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
                LineNbr = LineNbr + 1
            Loop

            LastLineNbr = ProfInv.Lines.Count - 1
            LineNbr = 0
            Do Until LineNbr > LastLineNbr
                ' Lines with a zero total post nothing and add no GST.
                If ProfInv.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then
                    LineNbr = LineNbr + 1
                    Continue Do
                End If
                XLineNbr = LineNbr
                XThisAcID = 0
                XThisAcUID = ProfInv.Lines.ElementAtOrDefault(LineNbr).Account.UID.ToString

                ' A line whose account display ID can't be read is skipped entirely, posting
                ' nothing and adding nothing to GST.
                Try
                    sCrtAcCode = ProfInv.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                Catch ex As Exception
                    LineNbr = LineNbr + 1
                    Continue Do
                End Try

                TrnTotal = ProfInv.Lines.ElementAtOrDefault(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(ProfInv.Lines.ElementAtOrDefault(LineNbr))
                ' For example, inclusive 110 and exclusive 100 give 10 of GST for this line.
                XGSTAmt = TrnInclAmt - TrnExclAmt               ' get diff

                ' Income lines are credits; -1 is the value of True.
                CreditEntry = -1
                DebitEntry = 0

                Try
                    sCrtJobCode = UCase(ProfInv.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    ' In job mode the line is posted only when GLD_CheckJobCode sets BlankJob.
                    If Not BlankJob Then Okay = False Else Okay = True
                End If

                sTrnLineMemo = ProfInv.Lines.ElementAtOrDefault(LineNbr).Description
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = True
                        Okay = True
                    Else
                        ' A line whose description doesn't match is still posted if the invoice
                        ' memo matched.
                        If Not FoundInMemo Then
                            Okay = False
                        End If
                    End If
                End If

                If Okay = True Then
                    GotTrn = True
                    CommonLineUpdate()
                End If

                ' Accumulate Tax Values
                sLastAcCode = sCrtAcCode
                ' GST goes to the first linked tax code equal to the line's code; a line with an
                ' unmatched code adds nothing.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        LineGSTAmt(I) = LineGSTAmt(I) + XGSTAmt
                        Exit For
                    End If
                Next I

                LineNbr = LineNbr + 1
            Loop

            If LinkedAccountsRead = False Then
                ReadLinkedAccounts()
            End If
            ' The receivables side is posted as a single debit for the whole invoice total.
            sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            ' In description-search mode, only an invoice whose memo matched gets its receivables
            ' entry.
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                TrnInclAmt = ProfInv.TotalAmount
                TrnExclAmt = ProfInv.TotalAmount
                sCrtJobCode = ""

                DebitEntry = True
                CreditEntry = 0
                GotTrn = True
                CommonLineUpdate()
            End If
            ' posts to first linked acc with associated TaxCode
            CreditEntry = True
            DebitEntry = 0
            ' The GST totals gathered from the lines are posted as credits.
            API_PostGST_Account("C", LineGSTAmt)

NextTransaction:
        Next
    End Sub

End Module
