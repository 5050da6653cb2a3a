' Reads professional sale invoices dated within the report's date range from the AccountRight
' company file in pages of 400, and turns each qualifying invoice line into one entry of a set of
' parallel job-sale arrays. ReadSimpleJobProfessionalSales first gathers every page into a
' collection, offering a retry when a time-out occurs. It then walks the records behind a progress
' bar, resolving customer, job, account and tax indexes into shared module variables.
' UpdateSimpleJobSaleArrays copies those current-record variables into the arrays, so the caller
' must set them all before each call.
Imports System.Data.Odbc
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

    Public Sub ReadSimpleJobProfessionalSales()
        'Professional Sales
        Dim service As ProfessionalInvoiceService = New ProfessionalInvoiceService(APIConfig, Nothing, APITokens)
        Dim Ary As Collection = New Collection()
        Dim rec As Sale.ProfessionalInvoice = New Sale.ProfessionalInvoice()

        Dim returnValue As PagedCollection(Of Sale.ProfessionalInvoice)

        ReadingDBase.Msg.Text = "Requesting Professional Sale details ..."
        ReadingDBase.Show()

        ' Skip starts at -400 so the first increment inside the loop makes it 0; pages then run 0,
        ' 400, 800 and so on until a page comes back empty.
        PageTopV = 400
        PageSkipV = -400
        Do
            Try
                PageSkipV += 400
                ' The start date is inclusive and the end bound excludes the day after the chosen
                ' end date, so invoices on the last chosen day are still returned.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" &
                     "&$top=" & PageTopV & "&$skip=" & PageSkipV
                returnValue = service.GetRange(APIDataFile, sX, APICredentials, Nothing)

                If returnValue.Items.Count = 0 Then Exit Do

                For Each rec In returnValue.Items
                    Ary.Add(rec)
                Next
            Catch ex As Exception
                sX = "Error when reading Professional Sales - " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                ' On a time-out the user may choose to retry; any other error is shown and the
                ' read is abandoned with Okay set to False.
                If TimeOutError <> 0 Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' A retry restarts paging from the first page and clears the gathered records, so
                ' no page ends up in the collection twice.
                PageTopV = 400
                PageSkipV = -400
                TimeOutError = 0
                Ary.Clear()
            End Try
        Loop

        RecCount = 0               'record count

        ReadingDBase.Close()

        For Each rec In Ary

            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = Ary.Count
                Progress.Text = "Reading Professional Sales ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True
            sCrtUID = rec.UID.ToString

            sCardUID = rec.Customer.UID.ToString
            CustSub = 0
            If CustLoadedByID = True Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            ' Invoices whose customer is not found in the card table are skipped, as are all
            ' invoices when cards were not loaded by ID (CustSub stays 0). They are still counted
            ' for the progress bar.
            If CustSub < 1 Then GoTo L7
            'can it happen that the A/C has a different card pointer key ???

            sXDate = Left$(rec.Date, 10)
            sXRef = rec.Number

            sXSrce = "SJP"
            sXStatus = rec.Status.ToString
            XExchRate = 1

            If XExchRate = 0 Then XExchRate = 1

            ' TotalV and BalanceV are invoice-level values. Fully paid invoices (balance 0) are
            ' skipped unless IncludeAllInvoices is set.
            TotalV = rec.TotalAmount
            BalanceV = rec.BalanceDueAmount         '=== Balance due Amount may not be zero when total is non zero ???
            'if balance is the same as total - must be unpaid
            If BalanceV = 0 And Not IncludeAllInvoices Then GoTo L10
            'customer paid the invoice
            'this may cause the customer or bank account not to be shown !!!

            If rec.Lines Is Nothing Then GoTo L7

            ' Only lines with a non-zero total and a type name starting with "T" are kept. A line
            ' without a job gets an empty job code, which the JBTRN report rejects.
            For LineNbr = 0 To rec.Lines.Count - 1
                If rec.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then Continue For
                If Left$(rec.Lines.ElementAtOrDefault(LineNbr).Type.ToString, 1) <> "T" Then Continue For

                Try
                    sCrtJobCode = UCase$(rec.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For

                JobSub = 0
                ' When no job table is loaded, GetJobDetails is called instead of a search and
                ' JobSub stays 0.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    Call GetJobDetails()
                End If
                ' A line without an account fails when DisplayID is read, and the line is skipped.
                Try
                    sCrtAcCode = rec.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    'continue if no gl code
                    Continue For
                End Try

                sXDescr = rec.Lines.ElementAtOrDefault(LineNbr).Description
                ' When there is no tax code the rate is 0, so the inclusive and exclusive amounts
                ' come out equal.
                Try
                    sCrtTaxCode = rec.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                    Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = rec.Lines.ElementAtOrDefault(LineNbr).Total
                ' For example, at a 10% rate an inclusive total of 110 gives 110 / 110 * 100 = 100
                ' exclusive, and an exclusive total of 100 gives 100 * 110 / 100 = 110 inclusive.
                If rec.IsTaxInclusive = True Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If

                Call Roundup(TrnInclAmt, 2)
                Call Roundup(TrnExclAmt, 2)

                Call UpdateSimpleJobSaleArrays()
            Next LineNbr                'loop back for next detail line
L7:
L10:
            RecCount += 1

            Progress.PBar.Value = RecCount
            ' DoEvents lets the progress form repaint and handle the Escape key, which sets
            ' EscapeKeyPressed and ends the loop early.
            Application.DoEvents()

            If EscapeKeyPressed = True Then Exit For
        Next
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    Public Sub UpdateSimpleJobSaleArrays()

        ' The first entry lands at index 1. Once the index passes the upper bound, all eleven
        ' arrays grow together by 500 with their existing entries kept, so one index identifies
        ' the same invoice line in every array.
        TotJobSaleArySub += 1
        If (TotJobSaleArySub > MaxJobSaleArySub) Then
            MaxJobSaleArySub += 500                     'setup for limited instance of memory override
            ReDim Preserve SaleJobSaleJobUID(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleJobSub(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleAcSub(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleCustSub(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleSrc(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleDate(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleRef(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleDescr(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleTotal(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleLineAmt(MaxJobSaleArySub)
            ReDim Preserve SaleJobSaleBalance(MaxJobSaleArySub)
        End If
        SaleJobSaleJobUID(TotJobSaleArySub) = sCrtUID
        SaleJobSaleJobSub(TotJobSaleArySub) = JobSub
        SaleJobSaleAcSub(TotJobSaleArySub) = AcSub
        SaleJobSaleCustSub(TotJobSaleArySub) = CustSub
        SaleJobSaleSrc(TotJobSaleArySub) = sXSrce
        SaleJobSaleDate(TotJobSaleArySub) = sXDate
        SaleJobSaleRef(TotJobSaleArySub) = sXRef
        SaleJobSaleDescr(TotJobSaleArySub) = sXDescr
        SaleJobSaleTotal(TotJobSaleArySub) = TotalV
        ' The line amount stored is exclusive of tax, while TotalV and BalanceV repeat for every
        ' line of the same invoice.
        SaleJobSaleLineAmt(TotJobSaleArySub) = TrnExclAmt
        SaleJobSaleBalance(TotJobSaleArySub) = BalanceV
    End Sub
End Module
