' Fetches miscellaneous sale orders in a date range from the AccountRight API, then sends
' qualifying lines of each order to DT_UpdateSimpleArrays through shared module-level variables.
' All pages are fetched into a Collection first, behind the ReadingDBase message form. Only after
' the fetch succeeds are the orders walked under a progress form. Customer, job and account
' lookups use BinarySearch against the DT_CardUID, JobCode and AcCode arrays, so those arrays must
' be loaded and sorted beforehand. If the fetch fails, the message form closes, the error is shown
' and Okay is set to False.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK

Partial Module ODBCRoutines
    Public Sub ReadSimpleSaleMiscellaneousOrders()
        Dim MOS As New Services.Sale.MiscellaneousOrderService(APIConfig, Nothing, APITokens)
        Dim MiscellaneousOrders = New Collection
        Dim MiscellaneousOrder As New Contracts.Version2.Sale.MiscellaneousOrder

        ReadingDBase.Msg.Text = "Requesting Miscellaneous Sale details ..."
        ReadingDBase.Show()

        Try
            ' The filter takes dates from sODBCFromDate inclusive up to, but not including,
            ' sAPIToDatePlusOne. This keeps every time of day on the final day: if the end date is
            ' the 31st, anything dated the 31st is still less than the 1st.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            Dim Current = MOS.GetRange(APIDataFile, sX, APICredentials)
            For Each MiscellaneousOrder In Current.Items
                MiscellaneousOrders.Add(MiscellaneousOrder)
            Next MiscellaneousOrder
            ' Later pages are requested with the query string of NextPageLink, which already
            ' carries the filter, until the API returns no further link.
            Do While Current.NextPageLink IsNot Nothing
                Current = MOS.GetRange(APIDataFile, Current.NextPageLink.Query, APICredentials)
                For Each MiscellaneousOrder In Current.Items
                    MiscellaneousOrders.Add(MiscellaneousOrder)
                Next MiscellaneousOrder
            Loop
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error reading Miscellaneous Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            ' Okay False tells the caller the read failed; no orders are processed.
            Okay = False
            Exit Sub
        End Try
        ' RecCount counts every order visited, skipped or not, and drives the progress bar.
        RecCount = 0
        ReadingDBase.Close()
        For Each MiscellaneousOrder In MiscellaneousOrders
            ' The progress form is set up on the first pass only. Its maximum is the total order
            ' count, so the bar is full once every order has been visited. With no orders, the
            ' form is never shown.
            If RecCount = 0 Then
                With Progress.PBar
                    .Minimum = 0
                    .Maximum = MiscellaneousOrders.Count
                End With
                Progress.Text = "Reading Miscellaneous Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            Okay = True

            ' Orders already converted to an invoice contribute no lines but still advance the
            ' progress count.
            If MiscellaneousOrder.Status.ToString = "ConvertedToInvoice" Then
            Else
                '==========================================================================================
                If MiscellaneousOrder.Lines Is Nothing Then GoTo nxtMiscellaneousOrder
                '==========================================================================================
                sCardUID = MiscellaneousOrder.Customer.UID.ToString
                CardSub = 0
                ' CardSub stays 0 unless customers were loaded by ID. Any result below 1 is
                ' treated as "customer not found", and the whole order is skipped.
                If CustLoadedByID Then CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
                If CardSub < 1 Then GoTo nxtMiscellaneousOrder
                '==========================================================================================
                sXDate = Microsoft.VisualBasic.Left(MiscellaneousOrder.Date, 10)
                sXPONbr = MiscellaneousOrder.CustomerPurchaseOrderNumber
                sXRef = MiscellaneousOrder.Number
                sXComment = MiscellaneousOrder.Comment
                sXMemo = MiscellaneousOrder.JournalMemo
                ' The source tag SJMO marks the rows produced by this routine.
                sXSrce = "SJMO"
                sXStatus = MiscellaneousOrder.Status.ToString
                XExchRate = 1
                If XExchRate = 0 Then XExchRate = 1
                TotV = MiscellaneousOrder.TotalAmount
                XTotalLines = MiscellaneousOrder.TotalAmount - MiscellaneousOrder.TotalTax
                XTotalTax = MiscellaneousOrder.TotalTax
                For LineNbr = 0 To MiscellaneousOrder.Lines.Count - 1
                    ' Lines with a zero total are dropped, and so are lines whose type name does
                    ' not begin with "T".
                    If MiscellaneousOrder.Lines(LineNbr).Total = 0 Then GoTo nxtMiscellaneousOrderLine
                    If Microsoft.VisualBasic.Left(MiscellaneousOrder.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo nxtMiscellaneousOrderLine
                    Try
                        ' A line without a job throws here, so the job code falls back to blank.
                        sCrtJobCode = UCase(MiscellaneousOrder.Lines(LineNbr).Job.Number)
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    ' For the JBTRN report, only lines that carry a job are kept.
                    If RptNo = "JBTRN" And sCrtJobCode = "" Then
                        GoTo nxtMiscellaneousOrderLine
                    End If
                    JobSub = 0
                    ' If no jobs are loaded, GetJobDetails is called instead of searching, and
                    ' JobSub stays 0 for this line.
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else
                        Call ReportJBPLM.GetJobDetails()
                    End If
                    Try
                        ' A line with no account throws here and is skipped.
                        sCrtAcCode = MiscellaneousOrder.Lines(LineNbr).Account.DisplayID
                        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    Catch ex As Exception
                        GoTo nxtMiscellaneousOrderLine
                    End Try
                    sXDescr = MiscellaneousOrder.Lines(LineNbr).Description
                    ' sXMemo is not reset for each line. A non-empty description therefore also
                    ' carries over to later lines of the same order whose descriptions are blank.
                    If sXDescr <> "" Then sXMemo = sXDescr
                    '=====================================================================
                    Try
                        sCrtTaxCode = MiscellaneousOrder.Lines(LineNbr).TaxCode.Code
                        ' GetTaxRate fills XTaxRate and TrnTaxCode. With no tax code the rate is
                        ' 0, so the inclusive and exclusive amounts come out equal.
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    '=====================================================================
                    TrnTotal = MiscellaneousOrder.Lines(LineNbr).Total
                    ' Example at a rate of 10: an inclusive total of 110 gives 110 / 110 * 100 =
                    ' 100 exclusive, and an exclusive total of 100 gives 100 * 110 / 100 = 110
                    ' inclusive.
                    If MiscellaneousOrder.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                    Else
                        TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Call Roundup(TrnInclAmt, 2)
                    Call Roundup(TrnExclAmt, 2)
                    '====================================================================================
                    ForeignCOS = 0
                    '====================================================================================
                    Try
                        sCrtTaxCode = MiscellaneousOrder.Lines(LineNbr).TaxCode.Code
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    ForeignLineTotal = ForeignLineTotal
                    If MiscellaneousOrder.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                        ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100
                    Else
                        ForeignInclAmt = (ForeignLineTotal * (100 + XTaxRate)) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If
                    Call Roundup(ForeignInclAmt, 2)
                    Call Roundup(ForeignExclAmt, 2)
                    ' The foreign tax is the difference of the two rounded amounts, so it always
                    ' matches them to the cent.
                    ForeignGST = ForeignInclAmt - ForeignExclAmt
                    '-----------------------------------------------------------------------------------
                    Call DT_UpdateSimpleArrays()
nxtMiscellaneousOrderLine:
                Next LineNbr
            End If
            '===========================================================================================
nxtMiscellaneousOrder:
            ' Skipped orders jump here too, so the progress bar still advances for them.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the form repaint and lets an Escape key press register. Escape then
            ' ends the loop, and the remaining orders are left unprocessed.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next MiscellaneousOrder
        ' The progress form is hidden and closed only if it was shown.
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub
End Module
