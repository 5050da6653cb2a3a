' Fetches Spend Money and Receive Money banking transactions for a date range from the
' AccountRight API, collects every page first, then walks each transaction's lines to work out
' tax-inclusive and tax-exclusive amounts. The two readers work the same way and share
' module-level state: per-transaction and per-line fields such as sXSrce, sXRef, sCrtAcCode,
' JobSub, TrnInclAmt and TrnExclAmt are set just before UpdateSaleStuff (when RptNo is "JBWMGN")
' or DT_UpdateSimpleArrays is called, and those routines read them from there. ExitOkay is cleared
' on entry and set only at the end of a completed pass, so an abandoned read leaves it False along
' with Okay. InitialiseSimpleArrays resets the DataTransfer simple arrays and their counters.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Banking


Partial Module ODBCRoutines


    ''' <summary>
    ''' Reads Spend Money entries and passes each usable line on with source "CD"; sign handling
    ''' differs from the Receive Money reader only in the job-by-week branch.
    ''' </summary>
    Public Sub ReadSimpleSpendMoney()
        ExitOkay = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Spend Money entries ..."
        ReadingDBase.Show()

        Dim CourierMoneyPg2 As PagedCollection(Of SpendMoneyTxn)
        Dim CourierMoneyService As SpendMoneyTxnService = New SpendMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim SpendMoneyTxnCol As New Collection
        Dim SpendMoneyTxnLoop As Contracts.Version2.Banking.SpendMoneyTxn = New Contracts.Version2.Banking.SpendMoneyTxn

        PageTopV = 400
        ' The skip starts one page below zero because the loop adds 400 before each request, so
        ' the first request uses skip 0, then 400, 800 and so on.
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                ' The range includes sODBCFromDate and stops before sAPIToDatePlusOne, so the
                ' whole last day is covered.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                CourierMoneyPg2 = CourierMoneyService.GetRange(APIDataFile, sX, APICredentials)
                ' A short page does not end the loop; paging stops only when a request comes back
                ' with no items.
                If CourierMoneyPg2.Items.Count = 0 Then Exit Do
                For Each SpendMoneyTxnLoop In CourierMoneyPg2.Items
                    SpendMoneyTxnCol.Add(SpendMoneyTxnLoop)
                Next
            Catch ex As Exception
                sX = "Error while reading Spend Money: " & vbNewLine
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                ' A timeout lets the user choose to go on; any other error always ends the read.
                If TimeOutError Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = MsgBoxResult.No Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                'If Still here -- Carry on with empty Page
                PageTopV = 400
                ' Continuing restarts paging at skip 0 and clears what was gathered, so the full
                ' range is fetched again without duplicating earlier transactions.
                PageSkipV = -400
                TimeOutError = False
                SpendMoneyTxnCol.Clear()
            End Try
        Loop

        RecCount = 0
        ReadingDBase.Close()
        For Each SpendMoneyTxnLoop In SpendMoneyTxnCol
            ' The progress bar is set up on the first transaction only, so with no transactions it
            ' is never shown.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = SpendMoneyTxnCol.Count
                Progress.Text = "Reading Spend Money entries  ..."
                Progress.Show()
                ProgressShowing = True
                ReadingDBase.Hide()
            End If

            sXSrce = "CD"
            sXRef = SpendMoneyTxnLoop.PaymentNumber 'REFNO
            ' Date is turned into text here under Option Strict Off; the first ten characters are
            ' kept and later reordered assuming a day/month/year layout.
            sXDate = Mid(SpendMoneyTxnLoop.Date, 1, 10)
            sXMemo = SpendMoneyTxnLoop.Memo
            Try
                ' A transaction with no category throws here, leaving a blank category code.
                sXCatgyCode = SpendMoneyTxnLoop.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
            End Try
            ItemSub = 0
            CardSub = 0

            ' Skipping here also skips the RecCount increment below, so the bar can stop short of
            ' its maximum.
            If SpendMoneyTxnLoop.Lines Is Nothing Then Continue For  'Skip Blank CD

            For LineNbr = 0 To SpendMoneyTxnLoop.Lines.Count - 1
                Try
                    ' A line with no job throws on this access, and the Catch leaves a blank job
                    ' code and JobSub 0.
                    sCrtUID = SpendMoneyTxnLoop.Lines(LineNbr).Job.UID.ToString
                    sCrtJobCode = UCase(SpendMoneyTxnLoop.Lines(LineNbr).Job.Number)
                    ' A job number of a single apostrophe is handled as no job.
                    If sCrtJobCode = "'" Then sCrtJobCode = ""
                    'If blank Job Code -- Move to Next Line
                    If sCrtJobCode = "" And RptNo = "JBWMGN" Then Continue For
                    JobSub = 0
                    ' With the job table already loaded the code is looked up there; otherwise
                    ' GetJobDetails is called and JobSub stays 0.
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else : GetJobDetails()
                    End If
                    sCrtJobName = SpendMoneyTxnLoop.Lines(LineNbr).Job.Name
                Catch ex As Exception
                    sCrtJobCode = "" : JobSub = 0
                End Try
                ' For the job-by-week report a JobSub below 1 counts as no matching job, and the
                ' line is dropped.
                If RptNo = "JBWMGN" And JobSub < 1 Then Continue For
                Try
                    ' Lines without an account are dropped entirely, before any amount is worked
                    ' out.
                    sCrtAcCode = SpendMoneyTxnLoop.Lines(LineNbr).Account.DisplayID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                Try
                    sCrtTaxCode = SpendMoneyTxnLoop.Lines(LineNbr).TaxCode.Code
                    ' GetTaxRate fills XTaxRate and TrnTaxCode; any failure falls back to a rate
                    ' of 0, so both amounts come out equal.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try

                TrnTotal = SpendMoneyTxnLoop.Lines(LineNbr).Amount
                ' XTaxRate is a percentage. Inclusive 110 at rate 10 gives exclusive 110 / 110 *
                ' 100 = 100; exclusive 100 at rate 10 gives inclusive 100 * 110 / 100 = 110.
                If SpendMoneyTxnLoop.IsTaxInclusive = True Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = ((TrnInclAmt / (100 + XTaxRate)) * 100)
                Else : TrnInclAmt = (TrnTotal * (100 + XTaxRate) / 100)
                    TrnExclAmt = TrnTotal
                End If
                ' Both amounts go through Roundup with 2 places before either output routine sees
                ' them.
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                If RptNo = "JBWMGN" Then
                    'This is Job by Week Report specific code to produce output
                    sXSrce = "CD"
                    ' Characters 7-10, 4-5 and 1-2 are rearranged, so a dd/mm/yyyy value becomes
                    ' yyyy-mm-dd.
                    sXThisDate = Mid(sXDate, 7, 4) + "-" + Mid(sXDate, 4, 2) + "-" + Left(sXDate, 2)
                    ExpenseFlag = False
                    COSFlag = False
                    ' Account type is judged from the first character of the account code. The
                    ' check is a string comparison, so an empty code also counts as below "4" and
                    ' is flagged as cost of goods.
                    sCrtLD = Mid(sCrtAcCode, 1, 1)
                    If sCrtLD < "4" Then COSFlag = True 'Cost of Goods
                    If sCrtLD = "5" Then COSFlag = True 'Cost of Sales Accounts
                    If sCrtLD = "6" Or sCrtLD = "9" Then ExpenseFlag = True 'Expense Stuff
                    ' UpdateSaleStuff takes its inputs from the shared fields and flags set above.
                    UpdateSaleStuff()
                Else
                    ' Outside the job-by-week report every line goes to the simple arrays, whether
                    ' or not a job was found.
                    DT_UpdateSimpleArrays()
                End If
            Next
            RecCount = RecCount + 1
            ' DoEvents keeps the forms repainting during a long pass.
            Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
        Next

        ReadingDBase.Hide()
        ' The progress form is closed only when it was opened, which depends on there having been
        ' at least one transaction.
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ExitOkay = True
    End Sub

    ' ReSharper disable once InconsistentNaming
    Public Sub ReadSimpleReceiveMoney()
        ' Receive Money counterpart of ReadSimpleSpendMoney. It uses source "CR", ReceiptNumber as
        ' the reference, and adds a sign flip for cost and expense accounts in the job-by-week
        ' branch.
        ExitOkay = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Receive Money entries ..."
        ReadingDBase.Show()

        Dim CourierMoneyPg3 As PagedCollection(Of ReceiveMoneyTxn)
        Dim CourierMoneyService As ReceiveMoneyTxnService = New ReceiveMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim ReceiveMoneyCol As New Collection
        Dim ReceiveMoneyLoop As Contracts.Version2.Banking.ReceiveMoneyTxn = New Contracts.Version2.Banking.ReceiveMoneyTxn

        PageTopV = 400
        ' Starts below zero so the first request, after 400 is added, uses skip 0.
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & "&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                CourierMoneyPg3 = CourierMoneyService.GetRange(APIDataFile, sX, APICredentials)
                ' Paging ends only on an empty page, not on a short one.
                If CourierMoneyPg3.Items.Count = 0 Then Exit Do
                For Each ReceiveMoneyLoop In CourierMoneyPg3.Items
                    ReceiveMoneyCol.Add(ReceiveMoneyLoop)
                Next
            Catch ex As Exception
                sX = "Error while reading Receive Money: " & vbNewLine
                sX += SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = MsgBoxResult.No Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                'If Still here -- Carry on with empty Page
                PageTopV = 400
                ' Continuing after a timeout fetches the whole range again from the first page,
                ' with the collected receipts cleared.
                PageSkipV = -400
                TimeOutError = False
                ReceiveMoneyCol.Clear()
            End Try
        Loop

        RecCount = 0
        ReadingDBase.Close()
        For Each ReceiveMoneyLoop In ReceiveMoneyCol
            ' Progress is set up on the first receipt only.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ReceiveMoneyCol.Count
                Progress.Text = "Reading Receive Money entries  ..."
                Progress.Show()
                ProgressShowing = True
                ReadingDBase.Hide()
            End If

            sXSrce = "CR"
            sXRef = ReceiveMoneyLoop.ReceiptNumber 'REFNO
            sXDate = Mid(ReceiveMoneyLoop.Date, 1, 10)
            sXMemo = ReceiveMoneyLoop.Memo
            Try
                sXCatgyCode = ReceiveMoneyLoop.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
            End Try
            ItemSub = 0
            CardSub = 0

            ' A receipt without lines is skipped before RecCount is raised.
            If ReceiveMoneyLoop.Lines Is Nothing Then Continue For  'Skip Blank CR

            For LineNbr = 0 To ReceiveMoneyLoop.Lines.Count - 1
                Try
                    sCrtUID = ReceiveMoneyLoop.Lines(LineNbr).Job.UID.ToString
                    sCrtJobCode = UCase(ReceiveMoneyLoop.Lines(LineNbr).Job.Number)
                    ' A lone apostrophe as job number means no job.
                    If sCrtJobCode = "'" Then sCrtJobCode = ""
                    'If blank Job Code -- Move to Next Line
                    If sCrtJobCode = "" And RptNo = "JBWMGN" Then Continue For
                    JobSub = 0
                    ' When the job table is empty GetJobDetails is called and JobSub remains 0.
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else : GetJobDetails()
                    End If
                    sCrtJobName = ReceiveMoneyLoop.Lines(LineNbr).Job.Name
                Catch ex As Exception
                    sCrtJobCode = "" : JobSub = 0
                End Try
                ' Job-by-week output needs a matched job.
                If RptNo = "JBWMGN" And JobSub < 1 Then Continue For
                Try
                    ' Lines without an account are dropped.
                    sCrtAcCode = ReceiveMoneyLoop.Lines(LineNbr).Account.DisplayID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                Try
                    sCrtTaxCode = ReceiveMoneyLoop.Lines(LineNbr).TaxCode.Code
                    ' Tax code failures leave a 0 rate, so the inclusive and exclusive amounts
                    ' match.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try

                TrnTotal = ReceiveMoneyLoop.Lines(LineNbr).Amount
                ' Same derivation as Spend Money: inclusive 110 at 10 gives exclusive 100.
                If ReceiveMoneyLoop.IsTaxInclusive = True Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = ((TrnInclAmt / (100 + XTaxRate)) * 100)
                Else : TrnInclAmt = (TrnTotal * (100 + XTaxRate) / 100)
                    TrnExclAmt = TrnTotal
                End If
                ' Rounding to 2 places happens before any sign change below.
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                If RptNo = "JBWMGN" Then
                    'This is Job by Week Report specific code to produce output
                    sXSrce = "CR"
                    ' Reorders a dd/mm/yyyy date into yyyy-mm-dd.
                    sXThisDate = Mid(sXDate, 7, 4) + "-" + Mid(sXDate, 4, 2) + "-" + Left(sXDate, 2)
                    ExpenseFlag = False
                    COSFlag = False
                    sCrtLD = Mid(sCrtAcCode, 1, 1)
                    ' First character of the account code decides the flags; an empty code
                    ' compares below "4".
                    If sCrtLD < "4" Then COSFlag = True 'Cost of Goods
                    If sCrtLD = "5" Then COSFlag = True 'Cost of Sales Accounts
                    If sCrtLD = "6" Or sCrtLD = "9" Then ExpenseFlag = True 'Expense Stuff
                    ' Only the exclusive amount is negated, so 100 on a cost or expense account
                    ' becomes -100 while TrnInclAmt stays 110.
                    If ExpenseFlag Or COSFlag Then TrnExclAmt = 0D - TrnExclAmt 'make negative
                    UpdateSaleStuff()
                Else
                    ' Simple-array output keeps the amounts as derived, with no sign change.
                    DT_UpdateSimpleArrays()
                End If
            Next
            RecCount = RecCount + 1
            ' Progress advances once per receipt that has lines.
            Progress.PBar.Value = RecCount : System.Windows.Forms.Application.DoEvents()
        Next

        ReadingDBase.Hide()
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
        ExitOkay = True
    End Sub

    ''' <summary>
    ''' ReDim with an upper bound of 0 leaves each DataTransfer array with a single element and
    ''' drops its earlier contents, as no Preserve is used.
    ''' </summary>
    Public Sub InitialiseSimpleArrays()
        TotSimpleSub = 0 : MaxSimpleSub = 0
        ReDim DataTransfer.SmplItemSub(MaxSimpleSub), DataTransfer.SmplLocnSub(MaxSimpleSub), DataTransfer.SmplJobSub(MaxSimpleSub), DataTransfer.SmplAcSub(MaxSimpleSub), DataTransfer.SmplSrc(MaxSimpleSub), DataTransfer.SmplDate(MaxSimpleSub), DataTransfer.SmplRef(MaxSimpleSub), DataTransfer.SmplQty(MaxSimpleSub), DataTransfer.SmplMemo(MaxSimpleSub), DataTransfer.SmplAmount(MaxSimpleSub)
    End Sub

End Module
