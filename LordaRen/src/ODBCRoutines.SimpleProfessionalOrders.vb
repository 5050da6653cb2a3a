' Reads MYOB AccountRight professional sales orders in a date range through the SDK, following
' next-page links until every page is held in one collection, then walks each order and its lines.
' Orders are skipped if they are converted to invoices, have no lines, or have a customer not
' found in the loaded card table. Each kept line has its job, account and tax code looked up and
' its inclusive and exclusive amounts worked out into module-level variables before
' DT_UpdateSimpleArrays is called. The date strings, customer, job and account tables, RptNo and
' the Okay flag are shared module state that must be set up before this runs.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Reports
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Services.Util
Partial Module ODBCRoutines

    Public Sub ReadSimpleSaleProfessionalOrders()

        Dim proFs As PagedCollection(Of ProfessionalOrder)
        Dim proFsrv As New ProfessionalOrderService(APIConfig, , APITokens)
        Dim proFlxs As New Collection
        Dim proFx As New ProfessionalOrder

        ReadingDBase.Msg.Text = "Requesting Professional Order details ..."
        ReadingDBase.Show()

        Try
            ' The OData filter keeps the start date inclusive and the end bound exclusive, since
            ' it uses "ge" and "lt".
            sX = _
            "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            proFs = proFsrv.GetRange(APIDataFile, sX, APICredentials)
            For Each proFx In proFs.Items
                proFlxs.Add(proFx)
            Next
            ' Each page reports a NextPageLink until the last one, and that link's query is passed
            ' back in unchanged to get the following page.
            While proFs.NextPageLink IsNot Nothing
                proFs = proFsrv.GetRange(APIDataFile, proFs.NextPageLink.Query, APICredentials)
                For Each proFx In proFs.Items
                    proFlxs.Add(proFx)
                Next
            End While
        Catch ex As Exception
            ' Any failure while requesting or paging is reported with its message and sets Okay
            ' to False. Pages already read are discarded.
            ReadingDBase.Close()
            sX = "Error reading Professional Orders: " & ex.Message
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()

        ' RecCount rises once per order, skipped or not, so the progress bar ends at the
        ' collection count.
        For Each proFx In proFlxs
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = proFlxs.Count
                Progress.Text = "Reading Professional Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Okay is reset for each order, so a successful read leaves it True.
            Okay = True
            If proFx.Status.ToString = "ConvertedToInvoice" Then GoTo NextOrder
            If proFx.Lines Is Nothing Then GoTo NextOrder

            sCardUID = proFx.Customer.UID.ToString

            CardSub = 0
            If CustLoadedByID Then
                CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            End If

            ' When customers are not loaded by ID, CardSub stays 0, so every order is skipped
            ' here.
            If CardSub < 1 Then GoTo NextOrder

            ' The date kept is the first ten characters of the order date's string form.
            sXDate = Left(proFx.Date, 10)
            sXPONbr = proFx.CustomerPurchaseOrderNumber
            sXRef = proFx.Number
            sXComment = proFx.Comment
            sXMemo = proFx.JournalMemo
            sXSrce = "SJPO"
            sXStatus = proFx.Status.ToString
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            TotV = proFx.TotalAmount
            XTotalLines = proFx.TotalAmount - proFx.TotalTax
            XTotalTax = proFx.TotalTax

            For LineNbr = 0 To proFx.Lines.Count - 1

                'Didn't set this so it has to be a picking slip which we don't want.
                If proFx.Lines(LineNbr).Total = 0 Then Continue For

                ' Only lines whose type name begins with "T" are kept.
                If Left(proFx.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For


                Try
                    sCrtJobCode = UCase(proFx.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try

                'Quit if we haven't got a Job Code
                If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For


                JobSub = 0
                'Find Job Subscript in Array
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    GetJobDetails()
                End If

                ' A line with no account throws on DisplayID, and the Catch drops that line.
                Try
                    sCrtAcCode = (proFx.Lines(LineNbr).Account.DisplayID)
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    Continue For
                End Try

                sXDescr = CType(proFx.Lines(LineNbr), OrderLine).Description
                ' A non-empty description replaces the order memo. The memo is only reset per
                ' order, so later lines without a description keep the earlier one.
                If sXDescr <> "" Then sXMemo = sXDescr

                ' If there is no tax code, the rate falls back to 0, so the inclusive and
                ' exclusive amounts come out equal.
                Try
                    sCrtTaxCode = proFx.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = proFx.Lines(LineNbr).Total

                ' Tax-inclusive orders strip tax out; others add it on. For example, at a 10 rate
                ' a total of 110 gives 110 / 110 * 100 = 100 exclusive, while an exclusive 100
                ' gives 100 * 110 / 100 = 110 inclusive.
                If proFx.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = ((TrnTotal * (100 + XTaxRate)) / 100)
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ForeignCOS = 0

                Try
                    sCrtTaxCode = proFx.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                ForeignLineTotal = ForeignLineTotal
                If proFx.IsTaxInclusive Then
                    ForeignInclAmt = ForeignLineTotal
                    ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                    ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100
                Else
                    ForeignInclAmt = ((ForeignLineTotal * (100 + XTaxRate)) / 100)
                    ForeignExclAmt = ForeignLineTotal
                End If
                Roundup(ForeignInclAmt, 2)
                Roundup(ForeignExclAmt, 2)
                ' The GST figure is taken as the difference of the two amounts after they pass
                ' through Roundup.
                ForeignGST = ForeignInclAmt - ForeignExclAmt

                ' The call takes no arguments, so the line's figures are left in the module-level
                ' variables set above.
                DT_UpdateSimpleArrays()
            Next

NextOrder:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            System.Windows.Forms.Application.DoEvents()
            ' DoEvents lets the form see key presses, so Escape ends the loop after the current
            ' order.
            If EscapeKeyPressed Then Exit For
        Next

        ' The progress form is only shown on the first order, so it is hidden only if there was at
        ' least one order.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If


    End Sub

End Module
