' Reads item sale invoices dated in the range from sODBCFromDate up to sAPIToDatePlusOne through
' the AccountRight SDK, then passes their qualifying transaction lines to
' UpdateSimpleJobSaleArrays. The first phase pages through the invoice service into a local
' collection, and the second walks that collection behind a progress form. All values for a line
' are set in module-level variables before UpdateSimpleJobSaleArrays is called without arguments.
' Customer, job and account lookups need their sorted arrays and counts loaded beforehand.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale

Partial Module ODBCRoutines


    Public Sub ReadSimpleJobItemSales()

        Dim Count As Integer
        Dim itmServ1 As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim paged1 As PagedCollection(Of ItemInvoice)

        Dim ItemInvColn As New Collection
        Dim ItemInv1 As New ItemInvoice

        ReadingDBase.Msg.Text = "Requesting Item Sale details ..."
        ReadingDBase.Show()

        ' Starting the skip at minus one page size makes the first pass request skip 0, then 400,
        ' then 800.
        PageTopV = 400
        PageSkipV = -PageTopV

        Do While True
            Try
                PageSkipV = PageSkipV + PageTopV

                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & PageTopV & "&$skip=" & PageSkipV

                paged1 = itmServ1.GetRange(APIDataFile, sX, APICredentials, Nothing)

                Count = paged1.Items.Count

                ' A page with no items ends paging.
                If Count = 0 Then Exit Do

                For Each ItemInv1 In paged1.Items
                    ItemInvColn.Add(ItemInv1)
                Next

            Catch ex As Exception

                sX = "Error when reading Item Sales: " & vbNewLine
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)

                If TimeOutError <> 0 Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    ' No stops the read.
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

                ' Continuing restarts paging from the first page and discards invoices already
                ' gathered, so none are added twice.
                PageTopV = 400
                PageSkipV = -PageTopV

                TimeOutError = 0
                ItemInvColn.Clear()
            End Try

        Loop

        RecCount = 0

        ReadingDBase.Close()

        For Each ItemInv1 In ItemInvColn

            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ItemInvColn.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True

            sCrtUID = ItemInv1.UID.ToString

            sCardUID = ItemInv1.Customer.UID.ToString

            CustSub = 0
            ' When customers are not loaded by ID, CustSub stays 0 and every invoice is skipped.
            If CustLoadedByID Then
                CustSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            If CustSub < 1 Then GoTo Step3

            sXDate = Left(ItemInv1.Date, 10)

            sXRef = ItemInv1.Number
            sXSrce = "SJI"
            sXStatus = ItemInv1.Status.ToString

            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1

            TotalV = ItemInv1.TotalAmount
            BalanceV = ItemInv1.BalanceDueAmount

            ' Fully paid invoices are dropped unless IncludeAllInvoices is set.
            If (BalanceV = 0) And Not IncludeAllInvoices Then GoTo Step3

            If ItemInv1.Lines Is Nothing Then GoTo Step3

            For LineNbr = 0 To ItemInv1.Lines.Count - 1

                ' Lines with a zero total, or whose type name does not start with "Tran", are
                ' skipped.
                If ItemInv1.Lines(LineNbr).Total = 0 Then GoTo Step2

                If Left(ItemInv1.Lines(LineNbr).Type.ToString, 4) <> "Tran" Then GoTo Step2


                ' A line with no job raises here and is treated as a blank job code. The JBTRN
                ' report then skips it.
                Try
                    sCrtJobCode = UCase(ItemInv1.Lines(LineNbr).Job.Number)
                Catch

                    sCrtJobCode = ""

                End Try

                If (RptNo = "JBTRN") And (sCrtJobCode = "") Then GoTo Step2
                JobSub = 0
                ' Jobs are found by binary search only when the job table is loaded. Otherwise
                ' GetJobDetails is called and JobSub stays 0.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    Call ReportJBPLM.GetJobDetails()
                End If

                ' A line whose account cannot be read is skipped entirely.
                Try
                    sCrtAcCode = ItemInv1.Lines(LineNbr).Account.DisplayID

                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

                Catch ex As Exception
                    GoTo Step2
                End Try

                sXDescr = ItemInv1.Lines(LineNbr).Description

                ' A missing tax code gives a zero rate, so the inclusive and exclusive amounts are
                ' equal.
                Try
                    sCrtTaxCode = ItemInv1.Lines(LineNbr).TaxCode.Code

                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = ItemInv1.Lines(LineNbr).Total


                ' Example at a 10 percent rate: an inclusive total of 110 gives 110 / 110 * 100 =
                ' 100 exclusive. An exclusive total of 100 gives 100 * 110 / 100 = 110 inclusive.
                If ItemInv1.IsTaxInclusive Then

                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100

                Else

                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal

                End If

                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                Call UpdateSimpleJobSaleArrays()

Step2:
            Next LineNbr

Step3:
            ' The count rises for skipped invoices too, so the bar reaches its maximum of
            ' ItemInvColn.Count.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount

            ' Events are processed between invoices, so a change to EscapeKeyPressed can stop the
            ' loop early.
            System.Windows.Forms.Application.DoEvents()

            If EscapeKeyPressed Then Exit For

        Next ItemInv1

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
