' Reads service purchase orders dated within the report period from the AccountRight API, 400 per
' request, and collects them before processing any. It then walks each order's lines and sets the
' shared sX and Trn values for each qualifying line before calling DT_UpdateSimpleArrays. The
' routine depends on module state prepared elsewhere: the API settings, the date strings, the
' supplier, job and account lookup arrays, and RptNo. A failed read that the user does not retry
' closes the dialog, sets Okay to False and returns without processing anything.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Query
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Exceptions
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Reports
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.Time
Imports MYOB.AccountRight.SDK.Services.Inventory

Partial Module ODBCRoutines
    Public Sub ReadSimplePurchaseServiceOrders()

        Dim PageOfSPSOS As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(
                                Of MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ServicePurchaseOrder)
        Dim SPO_Service = New MYOB.AccountRight.SDK.Services.Purchase.ServicePurchaseOrderService(APIConfig, Nothing, APITokens)
        Dim SPSOs As New Collection
        Dim SPSO As New MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ServicePurchaseOrder

        ReadingDBase.Msg.Text = "Requesting Service Purchase Order details ..."
        ReadingDBase.Show()
        PageTopV = 400
        ' Skip starts at -400 so the first increment requests skip 0, then 400, 800 and so on.
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400

                ' The upper bound is the day after the period end with a strict less-than, so
                ' orders on the final day are included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate &
                     "' and Date lt datetime'" & sAPIToDatePlusOne &
                    "'&$top=" & PageTopV & "&$skip=" & PageSkipV
                PageOfSPSOS = SPO_Service.GetRange(APIDataFile, sX, APICredentials)
                ' Paging stops only on an empty page, so a short final page still triggers one
                ' more request.
                If PageOfSPSOS.Items.Count = 0 Then Exit Do
                For Each SPSO In PageOfSPSOS.Items
                    SPSOs.Add(SPSO)
                Next
            Catch ex As Exception
                sX = "Error when reading Purchase Orders: " & vbCrLf
                sX += InterpretMYOBException(ex)
                ' When TimeOutError is nonzero the user may choose to retry; any other error
                ' aborts the read.
                If TimeOutError <> 0 Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    ' No cancels the whole read.
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    ReadingDBase.Close()
                    Okay = False
                    Return
                Else
                    ' A retry restarts paging from skip 0 with an emptied collection, so pages
                    ' already read are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = 0
                    SPSOs.Clear()
                End If
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()
        For Each SPSO In SPSOs
            ' The progress bar is set up on the first order, with its maximum equal to the number
            ' of collected orders.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SPSOs.Count
                Progress.Text = "Reading Service Purchase Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            Okay = True

            If SPSO.Status.ToString = "ConvertedToBill" Then
                GoTo NxtSPSO
            End If

            XCardUID = SPSO.Supplier.UID.ToString
            ' A result below 1 means the supplier was not found, and the order is skipped.
            CardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
            If CardSub < 1 Then
                GoTo NxtSPSO
            End If

            sXSrce = "PJSO"
            sXDate = Left(SPSO.Date, 10)
            sXRef = SPSO.Number
            sXComment = SPSO.Comment
            sXMemo = SPSO.JournalMemo
            sXStatus = SPSO.Status.ToString
            sXSupplInv = SPSO.SupplierInvoiceNumber

            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1
            TotV = SPSO.TotalAmount
            ' XTotalLines is the order total less its tax.
            XTotalLines = SPSO.TotalAmount - SPSO.TotalTax
            XTotalTax = SPSO.TotalTax

            If SPSO.Lines Is Nothing Then
                GoTo NxtSPSO
            End If
            For LineNbr = 0 To SPSO.Lines.Count - 1
                ' Lines with a zero total, and lines whose type name does not start with "T", are
                ' ignored.
                If SPSO.Lines(LineNbr).Total = 0 Then GoTo NxtSPSO_Line

                If Left(SPSO.Lines(LineNbr).Type.ToString(), 1) <> "T" Then GoTo NxtSPSO_Line
                Try
                    ' A line without a job throws here and is given an empty job code, which the
                    ' JBTRN report then excludes.
                    sCrtJobCode = UCase(SPSO.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                If RptNo = "JBTRN" Then
                    If sCrtJobCode = "" Then GoTo NxtSPSO_Line
                End If
                JobSub = 0
                ' If no jobs are loaded yet, GetJobDetails is called and JobSub stays 0 for this
                ' line.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                Else
                    ReportJBPLM.GetJobDetails()
                End If

                Try
                    ' A line without an account is skipped.
                    sCrtAcCode = SPSO.Lines(LineNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch ex As Exception
                    GoTo NxtSPSO_Line
                End Try
                sXDescr = SPSO.Lines(LineNbr).Description
                ' sXMemo is not reset between lines, so a description replaces the order memo for
                ' this line and for every later line of the same order.
                If sXDescr <> "" Then sXMemo = sXDescr

                Try
                    sCrtTaxCode = SPSO.Lines(LineNbr).TaxCode.Code
                    ' If the tax code is missing, the rate falls back to 0, so the inclusive and
                    ' exclusive amounts are equal.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = SPSO.Lines(LineNbr).Total
                ' With a 10% rate, an inclusive 110 gives 110 / 110 * 100 = 100 exclusive; an
                ' exclusive 100 gives 100 * 110 / 100 = 110 inclusive.
                If SPSO.IsTaxInclusive = True Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                DT_UpdateSimpleArrays()
NxtSPSO_Line:
            Next LineNbr
NxtSPSO:
            ' Skipped orders still advance the counter, so the bar reaches its maximum.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the form receive a key press that sets EscapeKeyPressed, which stops
            ' processing after the current order.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next SPSO
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If


    End Sub

End Module
