' Reads time billing orders dated within a window from the AccountRight API through the SDK and
' pulls every page into one collection before any processing starts. It then walks the collection,
' skipping orders already converted to invoices, orders without lines and orders whose customer is
' not found in the loaded card array. Each time line with a nonzero total gets its job, tax rate
' and tax-inclusive and tax-exclusive amounts worked out into module-level variables, which
' DataTransfer.DT_UpdateSimpleArrays then records. Every one of those variables must therefore be
' set before that call for each line.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Query
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Exceptions
Imports System.Reflection

Partial Module ODBCRoutines

    Public Sub ReadSimpleSaleTimeBillingOrders()

        Dim TBService As TimeBillingOrderService

        Dim IOResults As PagedCollection(Of TimeBillingOrder)
        Dim SingleIOR As TimeBillingOrder
        Dim IORColl As New Collection

        TBService = New TimeBillingOrderService(APIConfig, Nothing, APITokens)

        IOResults = Nothing
        SingleIOR = New TimeBillingOrder

        ReadingDBase.Msg.Text = "Requesting Time Billing Order details ..."
        ReadingDBase.Show()

        Try
            ' Uses an OData filter with "ge" on the from date and a strict "lt" on the day after
            ' the to date, so the whole of the to date is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            IOResults = TBService.GetRange(APIDataFile, sX, APICredentials)

            For Each SingleIOR In IOResults.Items()
                IORColl.Add(SingleIOR)
            Next

            ' Each later page is fetched with the query of the previous page's NextPageLink, and
            ' the loop stops once no further page is offered.
            While IOResults.NextPageLink IsNot Nothing
                IOResults = TBService.GetRange(APIDataFile, IOResults.NextPageLink.Query, APICredentials)
                For Each SingleIOR In IOResults.Items()
                    IORColl.Add(SingleIOR)
                Next
            End While

        Catch ex As Exception
            ' A failure on any page, even after earlier pages were read, drops everything
            ' collected and reports the error.
            ReadingDBase.Close()
            sX = "Error reading Time Billing Orders: " & ex.Message
            iMsgR = MsgBox(sX)
            ' Okay is cleared so callers can tell that nothing was read.
            Okay = False
            Exit Sub
        End Try

        RecCount = 0

        ReadingDBase.Close()

        ' The progress form is set up only on the first order, with its maximum equal to the
        ' number of collected orders. With an empty collection it never appears.
        For Each SingleIOR In IORColl
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = IORColl.Count
                Progress.Text = "Reading Time Billing Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True

            ' Converted orders and orders without lines fall through with no work, but they still
            ' advance the progress count below.
            If SingleIOR.Status.ToString = "ConvertedToInvoice" Then

            ElseIf SingleIOR.Lines Is Nothing Then

            Else

                sCardUID = SingleIOR.Customer.UID.ToString 'Vers 2.16

                ' the Card details were loaded into the array by uid, rather than by displayid, so ...
                CardSub = 0
                ' When customers were not loaded by ID, CardSub stays 0 and the whole order is
                ' skipped.
                If CustLoadedByID Then
                    CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
                End If

                If CardSub >= 1 Then

                    'Vers 2.14 add description as alternative

                    sXDate = Left(SingleIOR.Date, 10)

                    sXPONbr = SingleIOR.CustomerPurchaseOrderNumber
                    sXRef = SingleIOR.Number
                    sXComment = SingleIOR.Comment
                    sXMemo = SingleIOR.JournalMemo
                    sXSrce = "SJTO"
                    sXStatus = SingleIOR.Status.ToString

                    XExchRate = 1
                    If XExchRate = 0 Then XExchRate = 1
                    TotV = SingleIOR.TotalAmount
                    XTotalLines = SingleIOR.TotalAmount - SingleIOR.TotalTax
                    XTotalTax = SingleIOR.TotalTax


                    For LineNbr = 0 To SingleIOR.Lines.Count - 1

                        ' Zero-total lines are skipped, and so is any line whose type name does
                        ' not start with "T".
                        If SingleIOR.Lines(LineNbr).Total = 0 Then Continue For

                        If Left(SingleIOR.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For

                        Try
                            ' A line without a Job raises an exception here, which leaves the job
                            ' code empty.
                            sCrtJobCode = UCase(SingleIOR.Lines(LineNbr).Job.Number) 'Vers 2.05
                        Catch
                            sCrtJobCode = "" 'Vers 2.05 missing Job record
                        End Try

                        ' For the JBTRN report, lines without a job are left out entirely.
                        If RptNo = "JBTRN" And sCrtJobCode = "" Then Continue For

                        JobSub = 0
                        ' With no jobs loaded, GetJobDetails is called and JobSub stays 0.
                        If TotJobSub > 0 Then
                            JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                        Else
                            GetJobDetails()
                        End If

                        'VERS 2.08
                        sCrtAcCode = ""
                        AcSub = 0


                        sXDescr = SingleIOR.Lines(LineNbr).Description
                        ' sXMemo is not reset per line, so a description replaces the memo for
                        ' this line and for every later line of the same order that has none.
                        If sXDescr <> "" Then sXMemo = sXDescr

                        ' If the line has no tax code, the rate falls to 0, so the inclusive and
                        ' exclusive amounts come out equal.
                        Try
                            sCrtTaxCode = SingleIOR.Lines(LineNbr).TaxCode.Code
                            GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                        Catch ex As Exception
                            sCrtTaxCode = ""
                            XTaxRate = 0
                        End Try
                        TrnTotal = SingleIOR.Lines(LineNbr).Total 'Vers 2.25

                        If SingleIOR.IsTaxInclusive Then
                            TrnInclAmt = TrnTotal
                            ' Backs the tax out of an inclusive total. For example, 110 at 10%
                            ' gives 110 / 110 * 100 = 100. In the exclusive branch, 100 at 10%
                            ' gives 110.
                            TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                        Else
                            TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                            TrnExclAmt = TrnTotal
                        End If
                        ' Both amounts are rounded to two places only after they have been derived
                        ' from the unrounded total.
                        Roundup(TrnInclAmt, 2)
                        Roundup(TrnExclAmt, 2)

                        'VERS 2.08
                        ForeignCOS = 0
                        Try
                            sCrtTaxCode = SingleIOR.Lines(LineNbr).TaxCode.Code
                            GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                        Catch ex As Exception
                            sCrtTaxCode = ""
                            XTaxRate = 0
                        End Try

                        'Vers 2.07 store the original amount (not adjusted by OR invoice tax code)
                        ForeignLineTotal = ForeignLineTotal 'Vers 2.25 
                        If SingleIOR.IsTaxInclusive Then
                            ForeignInclAmt = ForeignLineTotal
                            ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                            ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100  'Vers 2.12 ForeignUnitPrice is also GST inclusive

                        Else
                            ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                            ForeignExclAmt = ForeignLineTotal
                        End If
                        Roundup(ForeignInclAmt, 2)
                        Roundup(ForeignExclAmt, 2)
                        ' ForeignGST is taken from the already rounded amounts, so it always
                        ' equals their difference exactly.
                        ForeignGST = ForeignInclAmt - ForeignExclAmt

                        ' Reads the order and line values set above from shared module state.
                        DataTransfer.DT_UpdateSimpleArrays()

                    Next

                End If

            End If

            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the escape key register, and pressing it leaves the remaining orders
            ' unprocessed.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For

        Next

        ' The progress form is closed only if it was shown, and the flag is reset for the next
        ' run.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()                 'VERS 2.24
            ProgressShowing = False
        End If

    End Sub


End Module
