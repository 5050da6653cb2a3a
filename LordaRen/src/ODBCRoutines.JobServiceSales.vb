' Fetches service sale invoices from the MYOB AccountRight API for the sODBCFromDate to
' sODBCToDate range, 400 at a time, into a local collection. It then walks each invoice's
' transaction lines and posts them one by one through UpdateSimpleJobSaleArrays. That routine
' reads shared module variables such as sCrtJobCode, AcSub, TrnInclAmt and TrnExclAmt, so these
' are set before each call. Customer, job and account lookups use BinarySearch over DT_CardUID,
' JobCode and AcCode, so those tables must be loaded first.
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale

Partial Module ODBCRoutines

    Public Sub ReadSimpleJobServiceSales()

        Dim ServiceInvoiceSvc As ServiceInvoiceService
        Dim ServiceInvoicePagedCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.ServiceInvoice)
        Dim ServiceInvoiceArray As New Collection
        Dim ServiceInvoice As New Version2.Sale.ServiceInvoice

        ServiceInvoiceSvc = New ServiceInvoiceService(APIConfig, Nothing, APITokens)

        If TotJobSaleArySub = 0 Then
            ReadingDBase.Msg.Text = "Requesting Service Sale details ..."
            ReadingDBase.Show()
        End If

        ' PageSkipV starts at -400 so the first increment in the loop gives skip 0. Each later
        ' pass asks for the next 400 records.
        PageTopV = 400
        PageSkipV = -400

        Do
            Try
                PageSkipV += 400

                ' The upper bound is exclusive. A To date of day D becomes "Date lt" midnight of
                ' D+1, so invoices at any time on the last day are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & Date.Parse(sODBCToDate, Globalization.CultureInfo.InvariantCulture).Date.AddDays(1).ToString("yyyy-MM-dd'T'HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'&$top=" & PageTopV & "&$skip=" & PageSkipV

                ServiceInvoicePagedCollection = ServiceInvoiceSvc.GetRange(APIDataFile, sX, APICredentials)

                ' An empty page is the only normal way out of the paging loop.
                If ServiceInvoicePagedCollection.Items.Count = 0 Then
                    Exit Do
                End If

                For Each ServiceInvoice In ServiceInvoicePagedCollection.Items
                    ServiceInvoiceArray.Add(ServiceInvoice)
                Next

            Catch e As Exception
                sX = "Error when reading Service Sales - " & vbCrLf
                sX = sX & InterpretMYOBException(e)

                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If

                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If

                ' After the user chooses to continue past a timeout, paging restarts from skip 0.
                ' The collection is cleared so invoices already fetched are not added twice.
                PageTopV = 400
                PageSkipV = -400
                TimeOutError = False

                ServiceInvoiceArray.Clear()

            End Try

        Loop

        RecCount = 0

        ReadingDBase.Close()

        For Each ServiceInvoice In ServiceInvoiceArray

            ' The progress bar is set up on the first invoice only. Its maximum is the full
            ' fetched count.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ServiceInvoiceArray.Count
                Progress.Text = "Reading Service Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True

            sCrtUID = ServiceInvoice.UID.ToString

            sCardUID = ServiceInvoice.Customer.UID.ToString

            CustSub = 0

            ' When CustLoadedByID is false, CustSub stays 0 and every invoice is skipped.
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            ' CustSub below 1 means the customer was not found. The invoice is skipped but still
            ' counted for progress.
            If CustSub < 1 Then
            Else

                sXDate = Left(ServiceInvoice.Date, 10)
                sXPONbr = ServiceInvoice.CustomerPurchaseOrderNumber
                sXRef = ServiceInvoice.Number
                sXMemo = ServiceInvoice.JournalMemo
                sXSrce = "SJS"
                sXStatus = ServiceInvoice.Status.ToString
                XExchRate = 1

                If XExchRate = 0 Then XExchRate = 1
                TotalV = ServiceInvoice.TotalAmount

                BalanceV = ServiceInvoice.BalanceDueAmount

                ' Fully paid invoices are left out unless IncludeAllInvoices is set.
                If BalanceV = 0 And Not IncludeAllInvoices Then
                    GoTo NextInvoice
                End If

                If ServiceInvoice.Lines Is Nothing Then GoTo NextInvoice

                For LineNbr = 0 To ServiceInvoice.Lines.Count - 1

                    If ServiceInvoice.Lines(LineNbr).Total = 0 Then Continue For

                    ' Only lines with a non-zero total whose Type text begins with "Tran" are
                    ' posted.
                    If Left(ServiceInvoice.Lines(LineNbr).Type.ToString, 4) <> "Tran" Then
                        Continue For
                    End If

                    ' A line with no job throws here and gets an empty job code. The JBTRN report
                    ' then drops that line.
                    Try
                        sCrtJobCode = UCase(ServiceInvoice.Lines(LineNbr).Job.Number)
                    Catch
                        sCrtJobCode = ""
                    End Try

                    If RptNo = "JBTRN" And sCrtJobCode = "" Then
                        Continue For
                    End If

                    JobSub = 0

                    ' With no jobs loaded, GetJobDetails is called instead and JobSub stays 0.
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else
                        GetJobDetails()
                    End If

                    ' A line whose account cannot be read or looked up is skipped entirely.
                    Try
                        sCrtAcCode = ServiceInvoice.Lines(LineNbr).Account.DisplayID

                        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    Catch ex As Exception
                        Continue For
                    End Try

                    sXDescr = ServiceInvoice.Lines(LineNbr).Description

                    ' A missing tax code is treated as a zero rate.
                    Try
                        sCrtTaxCode = ServiceInvoice.Lines(LineNbr).TaxCode.Code

                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = ServiceInvoice.Lines(LineNbr).Total

                    ' With a 10 rate, an inclusive total of 110 gives 110 / 110 * 100 = 100
                    ' exclusive. An exclusive total of 100 gives 100 * 110 / 100 = 110 inclusive.
                    If ServiceInvoice.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = ((TrnInclAmt / (100 + XTaxRate)) * 100)
                    Else
                        TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                        TrnExclAmt = TrnTotal
                    End If

                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)

                    UpdateSimpleJobSaleArrays()
                Next
            End If

' Skipped invoices jump here, so the progress count still covers every fetched invoice.
NextInvoice:
            RecCount += 1

            Progress.PBar.Value = RecCount
            ' This lets pending UI events run, so EscapeKeyPressed can change and end the loop
            ' early.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next

        ' The progress form is hidden only if it was shown, which happens only when at least one
        ' invoice was fetched.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False

        End If

    End Sub

End Module
