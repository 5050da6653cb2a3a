Option Strict Off
Option Explicit On
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Sale

''' <summary>
''' Job Results (With Expenses) (JBRSLT): the sales of each selected job in the date range, with its
''' purchases and bank entries as cost of sales or expenses, and the margin left. The same listing,
''' with its own options, is Job Sales (With Categories) (ReportJBWMGN), which runs JobSalesReport
''' below. UpdateSaleStuff takes each job line from the readers here and, for Job Sales, from the
''' bill and bank readers of ODBCRoutines.
''' </summary>
Module ReportJBRSLT

    ''' <summary>One job line: Kind 0 sale, 1 cost of sales, 2 expense.</summary>
    Private Structure SaleLine
        Dim JobSub As Integer, TrnDate As Date, Src, Ref, Memo, Card, Catgy As String
        Dim Kind As Integer, Amount As Decimal
    End Structure
    Private SaleLines As New List(Of SaleLine)

    Public Sub JBRSLTReportModule(ByRef RptNo As String)
        If Not JobDates() Then Exit Sub
        FilterJBRSLT.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        JobSalesReport("Job Results (With Expenses)", 0, 0)
    End Sub

    ''' <summary>
    ''' Adds the current job line: a sale unless the reader flagged its account as cost of sales
    ''' (COSFlag) or expense (ExpenseFlag). Lines without a known job are left out.
    ''' </summary>
    Public Sub UpdateSaleStuff()
        If JobSub < 1 And sCrtJobCode <> "" Then JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
        If JobSub < 1 Then Exit Sub
        Dim L As New SaleLine With {.JobSub = JobSub, .Src = sXSrce, .Ref = sXRef, .Memo = sXMemo, .Catgy = sXCatgyCode & "", .Amount = TrnExclAmt}
        Date.TryParse(sXDate, L.TrnDate)
        If Left(sXSrce, 1) = "S" Then L.Card = sCrtName
        If COSFlag Then L.Kind = 1 Else If ExpenseFlag Then L.Kind = 2
        ' A purchase dated before the sales period (see ReportJBWMGN.SaleStartDate) is shown as Prior.
        If sXSrce = "PJ" And ReportJBWMGN.PriorPurchase <> 0 Then L.Src = "Prior"
        SaleLines.Add(L)
    End Sub

    ''' <summary>
    ''' Reads and writes the report once the dates and options are set: sales of the range, purchases
    ''' (IncludePurchases) and bank entries (IncludeBankEntries) from BackMonths before the range to
    ''' ForwardMonths after it, by category (ReportByCategory), customer, date or job.
    ''' </summary>
    Friend Sub JobSalesReport(sHeading As String, BackMonths As Integer, ForwardMonths As Integer)
        If Not JobsRead() Then MainWrapup() : Exit Sub
        Dim Items As New List(Of CLstItem)
        For JobSub = 1 To TotJobSub
            If JobHeader(JobSub) <> "Y" Then Items.Add(New CLstItem(JobCode(JobSub) & "  " & JobName(JobSub), JobSub))
        Next
        If Not JobTicks("JBSWM", Items, AryTBItemSelected) Then Exit Sub
        If ReportByCategory Then
            ReadCategoriesByID(TotCatgySub, MaxCatgySub)
            Items.Clear()
            For I = 1 To TotCatgySub : Items.Add(New CLstItem(CatgyCode(I) & "  " & CatgyName(I), I)) : Next
            If Not JobTicks("JBSWM-CATGY", Items, AryTBCatgySelected, "Categories") Then Exit Sub
        End If
        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)

        SaleLines.Clear()
        Try
            ReadJobSales()
            If AllCommonStuff.RptNo <> "JBWMGN" Then ReadJobCosts()
        Catch ex As Exception
            MsgBox("Error when reading Job sales and transactions: " & vbCrLf & InterpretMYOBException(ex))
            MainWrapup() : Exit Sub
        End Try
        ' Job Sales reads its purchases and bank entries through its readers in ODBCRoutines, which
        ' hand each job line to UpdateSaleStuff.
        If AllCommonStuff.RptNo = "JBWMGN" Then
            Dim sFrom As String = sODBCFromDate, sTo As String = sAPIToDatePlusOne, Inv = Globalization.CultureInfo.InvariantCulture
            sODBCFromDate = Date.ParseExact(sFrom, "yyyy-MM-dd", Inv).AddMonths(-BackMonths).ToString("yyyy-MM-dd")
            sAPIToDatePlusOne = Date.ParseExact(sTo, "yyyy-MM-dd", Inv).AddMonths(ForwardMonths).ToString("yyyy-MM-dd")
            If IncludePurchases Then ReadSimplePurchaseServiceBills() : ReadSimplePurchaseItemBills()
            If IncludeBankEntries Then ReadSimpleSpendMoney() : ReadSimpleReceiveMoney()
            sODBCFromDate = sFrom : sAPIToDatePlusOne = sTo
        End If
        If EscapeKeyPressed Then MainWrapup() : Exit Sub

        ' Key: group (category, customer or job; none by date), then the order within it. Costs go
        ' under the customer of their job's sales (or the job's contact).
        Dim Keys As New List(Of String), JobCust(TotJobSub) As String
        For Each L As SaleLine In SaleLines
            If JobCust(L.JobSub) = "" Then JobCust(L.JobSub) = L.Card
        Next
        For I = 0 To SaleLines.Count - 1
            Dim L = SaleLines(I)
            If AryTBItemSelected(L.JobSub) = 0 Then Continue For
            If ReportByCategory Then
                N = BinarySearch(CatgyCode, L.Catgy, TotCatgySub)
                If N < 1 OrElse AryTBCatgySelected(N) = 0 Then Continue For
            End If
            sCrtName = L.Card & ""
            If sCrtName = "" Then sCrtName = JobCust(L.JobSub) & ""
            If sCrtName = "" Then sCrtName = JobContact(L.JobSub) & ""
            sX = L.TrnDate.ToString("yyyyMMdd") & Left(JobCode(L.JobSub) & Space(30), 30)
            If ReportByJob Then sX = Left(JobCode(L.JobSub) & Space(30), 30) & L.Kind & L.TrnDate.ToString("yyyyMMdd")
            If ReportbyCustomer Then sX = Left(sCrtName & Space(40), 40) & Left(JobCode(L.JobSub) & Space(30), 30) & L.TrnDate.ToString("yyyyMMdd")
            sX1 = ""
            If ReportByJob Or SortbyDateInJob Then sX1 = JobCode(L.JobSub) & "  " & JobName(L.JobSub)
            If ReportbyCustomer Then sX1 = sCrtName
            If ReportByCategory Then sX1 = L.Catgy
            Keys.Add(Left(sX1 & Space(40), 40) & Left(sX & Space(80), 80) & I)
        Next
        Keys.Sort(StringComparer.Ordinal)

        If Not JobWorkbook(sHeading, JobDefinition, "Date", "Source", "Reference", "Customer", "Memo", "Sales", "Cost of Sales", "Expenses", "Margin") Then Exit Sub
        Dim GrpTot(2), GrTot(2) As Decimal, sLastGroup As String = Nothing
        For Each sKey As String In Keys
            Dim L = SaleLines(Val(Mid(sKey, 121)))
            sX1 = RTrim(Left(sKey, 40))
            If sX1 <> sLastGroup Then
                If sLastGroup <> "" AndAlso Not TotalRow(sLastGroup & " Total", GrpTot) Then Exit For
                If NewPageFlag And sLastGroup IsNot Nothing Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 1))
                sLastGroup = sX1
                If sX1 <> "" AndAlso Not JobRow(True, sX1) Then Exit For
            End If
            Dim Amts(2) As Object
            Amts(L.Kind) = L.Amount
            GrpTot(L.Kind) += L.Amount : GrTot(L.Kind) += L.Amount
            If Not JobRow(False, JobCode(L.JobSub), L.TrnDate, L.Src, L.Ref, L.Card, L.Memo, Amts(0), Amts(1), Amts(2)) Then Exit For
        Next
        If sLastGroup <> "" Then TotalRow(sLastGroup & " Total", GrpTot)
        TotalRow("Grand Total", GrTot)
        MainWrapup()
    End Sub

    ''' <summary>Writes a total row (sales, cost of sales, expenses and margin) and clears them.</summary>
    Private Function TotalRow(sLabel As String, Tot() As Decimal) As Boolean
        If PrtCancelled Then Return False
        TotalRow = JobRow(True, sLabel, Nothing, Nothing, Nothing, Nothing, Nothing, Tot(0), Tot(1), Tot(2), Tot(0) - Tot(1) - Tot(2))
        Array.Clear(Tot, 0, 3)
    End Function

    ''' <summary>
    ''' Job Results' costs: the journal lines of the range that carry a job, purchases only with
    ''' IncludePurchases and bank entries only with IncludeBankEntries; 5- cost of sales, 6- and 9-
    ''' expenses, others sales, credited. Balance sheet lines (stock bought for a job is not yet its
    ''' cost) and a sale's income lines (read with the invoices) are left out.
    ''' </summary>
    Private Sub ReadJobCosts()
        Dim Svc As New JournalTransactionService(APIConfig, Nothing, APITokens)
        Dim Pg As PagedCollection(Of JournalTransaction) = Svc.GetRange(APIDataFile, "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'", APICredentials)
        Do
            For Each JT As JournalTransaction In Pg.Items
                If JT.Lines Is Nothing OrElse (JT.JournalType = "Purchase" And Not IncludePurchases) OrElse ((JT.JournalType = "CashPayment" Or JT.JournalType = "CashReceipt") And IncludeBankEntries = 0) Then Continue For
                sX = "" : If JT.SourceTransaction IsNot Nothing Then sX = JT.SourceTransaction.TransactionType
                ConvertAPIJournalTypeID(JT.JournalType, sX, sXSrce)
                sXRef = JT.DisplayID : sXDate = CStr(JT.DateOccurred) : sXCatgyCode = "" : sCrtName = ""
                For Each Ln As JournalTransactionLine In JT.Lines
                    If Ln.Job Is Nothing Then Continue For
                    sCrtJobCode = UCase(Ln.Job.Number) : JobSub = 0
                    sXMemo = If(Ln.LineDescription <> "", Ln.LineDescription, JT.Description)
                    sCrtLD = Left(Ln.Account.DisplayID, 1)
                    COSFlag = sCrtLD = "5"
                    ExpenseFlag = sCrtLD = "6" Or sCrtLD = "9"
                    If sCrtLD < "4" Or (JT.JournalType = "Sale" And Not COSFlag And Not ExpenseFlag) Then Continue For
                    TrnExclAmt = If(Ln.IsCredit, -Ln.Amount, Ln.Amount)
                    If Not COSFlag And Not ExpenseFlag Then TrnExclAmt = -TrnExclAmt
                    UpdateSaleStuff()
                Next
            Next
            If Pg.NextPageLink Is Nothing Then Exit Do
            Pg = Svc.GetRange(APIDataFile, Pg.NextPageLink.Query, APICredentials)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the sale invoices of the range, of all five kinds (their members read late-bound), and
    ''' hands each job line to UpdateSaleStuff as a sale, without tax.
    ''' </summary>
    Private Sub ReadJobSales()
        Dim Svcs() As Object = {New ServiceInvoiceService(APIConfig, Nothing, APITokens), New ItemInvoiceService(APIConfig, Nothing, APITokens),
            New ProfessionalInvoiceService(APIConfig, Nothing, APITokens), New TimeBillingInvoiceService(APIConfig, Nothing, APITokens),
            New MiscellaneousInvoiceService(APIConfig, Nothing, APITokens)}
        For Each Svc As Object In Svcs
            Dim Pg = Svc.GetRange(APIDataFile, "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'", APICredentials)
            Do
                For Each Sale As Object In Pg.Items
                    If Sale.Lines Is Nothing Then Continue For
                    sXSrce = "SJ" : sXRef = Sale.Number : sXDate = CStr(Sale.Date)
                    sCrtName = Sale.Customer.Name
                    Try
                        sXCatgyCode = Sale.Category.DisplayID
                    Catch
                        sXCatgyCode = ""
                    End Try
                    For Each Ln As Object In Sale.Lines
                        If Ln.Job Is Nothing OrElse Ln.Total = 0 OrElse Left(Ln.Type, 1) <> "T" Then Continue For
                        sCrtJobCode = UCase(Ln.Job.Number) : JobSub = 0
                        sXMemo = Ln.Description : If sXMemo = "" Then sXMemo = Sale.JournalMemo
                        XTaxRate = 0
                        If Ln.TaxCode IsNot Nothing Then GetTaxRate(Ln.TaxCode.Code, XTaxRate, TrnTaxCode)
                        TrnExclAmt = Ln.Total
                        If Sale.IsTaxInclusive Then TrnExclAmt = Math.Round(TrnExclAmt / (100 + XTaxRate) * 100, 2)
                        COSFlag = False : ExpenseFlag = False
                        UpdateSaleStuff()
                    Next
                Next
                If Pg.NextPageLink Is Nothing Then Exit Do
                Pg = Svc.GetRange(APIDataFile, Pg.NextPageLink.Query, APICredentials)
            Loop
        Next
    End Sub

End Module
