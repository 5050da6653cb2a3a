' Pulls the MYOB purchase service bills dated in the chosen range through the AccountRight SDK and
' passes each qualifying bill line to the routine chosen by RptNo. The first phase pages through
' the service 400 bills at a time, collecting them in PBSlsList until a page comes back empty. The
' second phase walks that list behind a progress bar. For each line it works out tax-inclusive and
' tax-exclusive amounts and leaves them, with job, account, memo and header details, in
' module-level variables that UpdateSaleStuff, LoadJobTransItems or DT_UpdateSimpleArrays then
' read. If the user declines to retry after a read error, the status window closes, Okay becomes
' False and the routine returns.
Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports System.Data.Odbc

Partial Module ODBCRoutines

    ''' <summary>
    ''' Needs sODBCFromDate and sAPIToDatePlusOne set to date text the OData filter accepts, and the
    ''' API config, tokens, data file and credentials already prepared.
    ''' </summary>
    Public Sub ReadSimplePurchaseServiceBills()

        'Read the list of all MYOB Purchases (Service Bills) via the SDK

        Dim PurchaseServiceBillService As New Purchase.ServiceBillService(APIConfig, Nothing, APITokens)
        Dim PagedEntries As Contracts.Version2.PagedCollection(Of Contracts.Version2.Purchase.ServiceBill)
        Dim SB As New Contracts.Version2.Purchase.ServiceBill
        Dim PBSlsList As New Collection

        ReadingDBase.Msg.Text = "Requesting Purchase Service Bills ..."
        ReadingDBase.Show()
        RecCount = 0
        ' Skip starts one page below zero, so the increment at the top of the loop makes the first
        ' request skip 0; later pages skip 400, 800 and so on.
        PageTopV = 400
        PageSkipV = -400

READAGAIN:
        Try
            'loop until all MYOB purchases have been read
            PageSkipV = PageSkipV + 400

            ' Keeps bills on or after the from date and before the day after the to date, so the
            ' whole last day is included; $top and $skip pick the current page.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)

            PagedEntries = PurchaseServiceBillService.GetRange(APIDataFile, sX, APICredentials)

            ' Only an empty page ends the read, so a partly full page still leads to one more
            ' request.
            If PagedEntries.Items.Count = 0 Then
                GoTo EndOfPurchases
            End If

            For Each SB In PagedEntries.Items
                PBSlsList.Add(SB, , , )
            Next
        Catch ex As Exception
            'maybe time out error
            sX = "Error when reading Purchase Service Bills: " & vbNewLine
            sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            ' When TimeOutError is non-zero the user may retry; any other error abandons the read.
            If TimeOutError <> 0 Then
                sX += "  Do you wish to continue? "
                iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                ' No stops the read.
                If iMsgR = vbNo Then
                    EscapeKeyPressed = True
                End If
            Else
                'other error in reading data file - cannot recover
                MessageBox.Show(sX, "An Error has occured ")
                EscapeKeyPressed = True
            End If
            If EscapeKeyPressed Then
                ReadingDBase.Close()
                Okay = False
                Exit Sub
            End If
            ' A retry restarts from the first page with an emptied list, so bills already
            ' collected are not added twice.
            PageTopV = 400
            PageSkipV = -400
            TimeOutError = 0
            PBSlsList.Clear()
        End Try
        GoTo READAGAIN

EndOfPurchases:
        RecCount = 0
        ReadingDBase.Close()

        For Each SB In PBSlsList

            ' The progress bar is set up on the first bill only, with its maximum equal to the
            ' number of bills collected.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = PBSlsList.Count
                Progress.Text = "Reading Purchase Service Bills ..."
                Progress.Show()
                ProgressShowing = True
            End If
            'PURCHASES
            'Header
            'LINES
            If SB.Lines Is Nothing Then
                GoTo NextBill
            End If


            'GET SUPPLIER CARD DETAILS

            'SB.Supplier.UID=supplier card UID  SB.Supplier.Name=supplier card name
            If RptNo <> "JBWMGN" Then

                ' For every report except JBWMGN, the supplier must be found in the loaded
                ' supplier UID table; a search result below 1 skips the bill, otherwise the result
                ' becomes SupplSub.
                XCardUID = SB.Supplier.UID.ToString
                CardSub = BinarySearch(DataTransfer.ArySupplUID, XCardUID, TotSupplSub)

                If CardSub < 1 Then
                    GoTo NextBill
                End If
                SupplSub = CardSub
            End If

            sXSrce = "PJS"
            ' Later code treats these ten characters as dd/mm/yyyy when it reorders them.
            sXDate = Left(CStr(SB.Date), 10)
            sXRef = SB.Number
            sXComment = SB.Comment
            sXMemo = SB.JournalMemo
            sXSupplInv = SB.SupplierInvoiceNumber
            sXStatus = SB.Status.ToString

            'Category
            Try
                ' A bill without a category gets a blank code, and for JBWMGN such a bill is
                ' skipped.
                sXCatgyCode = SB.Category.DisplayID
            Catch excpt As Exception
                sXCatgyCode = ""
                If RptNo = "JBWMGN" Then GoTo NextBill
            End Try

            If CompanySerialNumber = "618609929902" And RptNo = "JBWMGN" Then
                ' Reorders dd/mm/yyyy into yyyy-mm-dd so the text comparison with SaleStartDate
                ' follows date order; bills before the sale start get PriorPurchase -1.
                sX = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Microsoft.VisualBasic.Left(sXDate, 2)
                If sX < SaleStartDate Then
                    PriorPurchase = -1
                Else
                    PriorPurchase = 0
                End If
            End If

            Try
                For LineNbr = 0 To (SB.Lines.Count - 1)

                    ' Lines with a zero total, or whose type name does not begin with T, are
                    ' ignored.
                    If SB.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then GoTo NextLine
                    If Mid(SB.Lines.ElementAtOrDefault(LineNbr).Type.ToString, 1, 1) <> "T" Then GoTo NextLine

                    'GET JOB CODE
                    Try
                        sCrtJobCode = UCase(SB.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                    Catch
                        sCrtJobCode = ""
                    End Try

                    ' JBTRN and JBWMGN need a job on the line; other reports accept lines without
                    ' one.
                    If sCrtJobCode = "" And (RptNo = "JBTRN" Or RptNo = "JBWMGN") Then GoTo NextLine

                    JobSub = 0

                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(DataTransfer.JobCode, sCrtJobCode, TotJobSub)
                    Else
                        Call GetJobDetails()
                    End If

                    'GET a/c details
                    Try
                        ' A line without an account is skipped before any amounts are worked out.
                        sCrtAcCode = SB.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                        AcSub = BinarySearch(DataTransfer.AcCode, sCrtAcCode, TotAcSub)
                    Catch excpt As Exception
                        GoTo NextLine
                    End Try

                    'Line Memo 
                    sXDescr = SB.Lines.ElementAtOrDefault(LineNbr).Description
                    ' A non-empty description replaces the memo and stays in sXMemo for later
                    ' lines of the same bill that have none.
                    If sXDescr <> "" Then sXMemo = sXDescr

                    'GET Item Details
                    Try
                        sCrtTaxCode = SB.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                        ' A missing tax code leaves the rate at 0, so the inclusive and exclusive
                        ' amounts come out equal.
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try

                    TrnTotal = SB.Lines.ElementAtOrDefault(LineNbr).Total
                    If SB.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        ' Example: an inclusive total of 110 at a rate of 10 gives 110 / 110 * 100
                        ' = 100 exclusive; an exclusive total of 100 gives 100 * 110 / 100 = 110
                        ' inclusive.
                        TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                    Else
                        TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Call Roundup(TrnInclAmt, 2)
                    Call Roundup(TrnExclAmt, 2)

                    ' A negative exclusive amount marks the line as a credit.
                    If TrnExclAmt < 0 Then
                        IsCreditValue = True
                    Else
                        IsCreditValue = False
                    End If

                    'FOREIGN CURRENCY conversion
                    ForeignCOS = 0

                    Try
                        sCrtTaxCode = SB.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                        Call GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    ForeignLineTotal = ForeignLineTotal 'Retained for use when using exchange rates

                    If SB.IsTaxInclusive Then
                        ForeignInclAmt = ForeignLineTotal
                        ForeignExclAmt = (ForeignLineTotal / (100 + XTaxRate)) * 100
                        'Convert amounts to before Tax
                        ForeignUnitPrice = (ForeignUnitPrice / (100 + XTaxRate)) * 100
                    Else
                        ForeignInclAmt = (ForeignLineTotal * (100 + XTaxRate)) / 100
                        ForeignExclAmt = ForeignLineTotal
                    End If
                    Call Roundup(ForeignInclAmt, 2)
                    Call Roundup(ForeignExclAmt, 2)
                    ' Taken from the two rounded amounts, so the inclusive amount always equals
                    ' the exclusive amount plus ForeignGST.
                    ForeignGST = ForeignInclAmt - ForeignExclAmt

                    If RptNo = "JBWMGN" Then

                        sXSrce = "PJ"
                        sXThisDate = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Microsoft.VisualBasic.Left(sXDate, 2)

                        'Get line a/c number
                        ExpenseFlag = False
                        COSFlag = False

                        ' The first character of the account code sets the flags by text
                        ' comparison: 5 and anything sorting below 4 count as cost of sales, 6 and
                        ' 9 as expense, and 4, 7 and 8 as neither.
                        sCrtLD = Mid(sCrtAcCode, 1, 1)

                        If sCrtLD < "4" Then COSFlag = True
                        If sCrtLD = "5" Then COSFlag = True
                        If sCrtLD = "6" Or sCrtLD = "9" Then ExpenseFlag = True
                        Call UpdateSaleStuff()

                    ElseIf RptNo = "JBTRN" Then
                        ' JBTRN lines whose job was not found are dropped.
                        If JobSub = 0 Then GoTo NextLine
                        Call LoadJobTransItems()
                    Else
                        Call DT_UpdateSimpleArrays()
                    End If

NextLine:
                Next LineNbr
            Catch ex As Exception
            End Try 'For each line

NextBill:
            '  convert as many as possible
            RecCount += 1
            ' Every bill reaches here, including skipped ones, so the bar ends at its maximum;
            ' DoEvents lets EscapeKeyPressed be set between bills.
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then GoTo Finis
        Next SB

Finis:
        ' The progress window is closed only if the bill loop opened it, which does not happen
        ' when no bills were read.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

End Module
