Option Strict Off
Option Explicit On
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

''' <summary>
''' Job Budget Comparison (with Orders) (JBORD): for each selected job and account, the job budget,
''' the actual activity of the date range (job register), the open orders of the range (sale orders
''' when IncludeSales, purchase orders when IncludePurchases), actual plus orders, and the variance
''' from the budget. The detail format (DetailReport) lists the orders under their account.
''' </summary>
Module ReportJBORD

    ''' <summary>Per job code and account code: budget, actual, on order; and the order lines.</summary>
    Private OrdFigs As SortedDictionary(Of String, Decimal())
    ''' <summary>
    ''' Each entry is keyed like OrdFigs and holds the order rows of one job and account, in the
    ''' order the simple arrays list them.
    ''' </summary>
    Private OrdLines As Dictionary(Of String, List(Of Object()))

    ''' <summary>
    ''' OrdFigs is filled in three passes: budget lines into column 0, register activity into column
    ''' 1 and open orders into column 2. One output row is then written per key, in key order.
    ''' </summary>
    Public Sub JBORDReportModule(ByRef RptNo As String)
        If Not JobDates() Then Exit Sub
        FilterJBOrd.ShowDialog()
        If Not ExitOkay OrElse Not JobsRead() Then MainWrapup() : Exit Sub
        Dim Items As New List(Of CLstItem)
        For JobSub = 1 To TotJobSub
            If JobHeader(JobSub) <> "Y" Then Items.Add(New CLstItem(JobCode(JobSub) & "  " & JobName(JobSub), JobSub))
        Next
        ' Header jobs are never offered. The ticks land in AryTBJobSelected, which is checked only
        ' at output, so unticked jobs are still gathered but never printed.
        If Not JobTicks("JBCORD", Items, AryTBJobSelected) Then Exit Sub
        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)

        ' With ordinal order, tab (code 9) sorts below letters and digits, so "A1\t4-1000" comes
        ' before "A10\t4-1000". All keys of one job stay together, and the sLastJob heading check
        ' depends on that.
        OrdFigs = New SortedDictionary(Of String, Decimal())(StringComparer.Ordinal)
        OrdLines = New Dictionary(Of String, List(Of Object()))
        ' The first six characters of a yyyymmdd date give a year-month number. For example,
        ' "20240315" gives 202403, to match Year * 100 + Month of a register row.
        Dim FromYM As Integer = Val(Left(sFromYMD, 6)), ToYM As Integer = Val(Left(sToYMD, 6))
        Try
            Dim BSvc As New JobBudgetService(APIConfig, Nothing, APITokens)
            ' An empty query starts at the first page, and NextPageLink is followed until it is
            ' Nothing. Budget lines take no date filter.
            Dim BPg As PagedCollection(Of JobBudget) = BSvc.GetRange(APIDataFile, "", APICredentials)
            Do
                For Each JB As JobBudget In BPg.Items
                    For Each BL As JobBudgetLine In JB.Budgets
                        AddFigure(JB.Job.Number, BL.Account.DisplayID, 0, BL.Amount)
                    Next
                Next
                If BPg.NextPageLink Is Nothing Then Exit Do
                BPg = BSvc.GetRange(APIDataFile, BPg.NextPageLink.Query, APICredentials)
            Loop
            Dim RSvc As New JobRegisterService(APIConfig, Nothing, APITokens)
            Dim RPg As PagedCollection(Of JobRegister) = RSvc.GetRange(APIDataFile, "", APICredentials)
            Do
                For Each JR As JobRegister In RPg.Items
                    ' Both range ends are inclusive. For example, year 2024 month 3 gives 202403,
                    ' which passes when FromYM is 202401 and ToYM is 202406.
                    If JR.Year * 100 + JR.Month >= FromYM And JR.Year * 100 + JR.Month <= ToYM Then AddFigure(JR.Job.Number, JR.Account.DisplayID, 1, JR.Activity)
                Next
                If RPg.NextPageLink Is Nothing Then Exit Do
                RPg = RSvc.GetRange(APIDataFile, RPg.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            ' A failure in either read ends the report with no workbook.
            MsgBox("Error when reading Job budgets and transactions: " & vbCrLf & InterpretMYOBException(ex))
            MainWrapup() : Exit Sub
        End Try

        ' Open orders of the range come through the simple arrays.
        InitialiseSimpleArrays()
        If IncludeSales Then
            ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            ReadSimpleSaleServiceOrders() : ReadSimpleSaleItemOrders() : ReadSimpleSaleProfessionalOrders()
            ReadSimpleSaleTimeBillingOrders() : ReadSimpleSaleMiscellaneousOrders()
        End If
        If IncludePurchases Then
            ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
            ReadSimplePurchaseServiceOrders() : ReadSimplePurchaseItemOrders()
        End If
        If EscapeKeyPressed Then MainWrapup() : Exit Sub
        For I = 1 To TotSimpleSub
            ' Orders whose job or account found no match have a subscript below 1 and are left
            ' out.
            If SmplJobSub(I) < 1 Or SmplAcSub(I) < 1 Then Continue For
            sX = AddFigure(JobCode(SmplJobSub(I)), AcCode(SmplAcSub(I)), 2, SmplAmount(I))
            ' A source starting with "P" marks a purchase order, whose card name comes from the
            ' supplier list. Every other source is looked up among the customers.
            If Left(SmplSrc(I), 1) = "P" Then sCrtName = ArySupplName(SmplCardSub(I)) Else sCrtName = DT_CustName(SmplCardSub(I))
            If Not OrdLines.ContainsKey(sX) Then OrdLines(sX) = New List(Of Object())
            ' The five slots follow the workbook columns, so the date, reference and name fall
            ' under Account Name and the amount under On Order.
            OrdLines(sX).Add({Nothing, SmplDate(I) & "  " & SmplRef(I) & "  " & sCrtName, Nothing, Nothing, SmplAmount(I)})
        Next

        If Not JobWorkbook("Job Budget Comparison (with Orders)", "Account", "Account Name", "Budget", "Actual", "On Order", "Total", "Variance") Then Exit Sub
        Dim sLastJob As String = ""
        For Each Pair As KeyValuePair(Of String, Decimal()) In OrdFigs
            Dim Parts = Pair.Key.Split(vbTab)
            JobSub = BinarySearch(JobCode, Parts(0), TotJobSub)
            ' BinarySearch needs JobCode in sorted order.
            If JobSub < 1 OrElse AryTBJobSelected(JobSub) = 0 Then Continue For
            If Parts(0) <> sLastJob Then
                ' A False return from JobRow stops all further output.
                If Not JobRow(True, JobCode(JobSub), JobName(JobSub)) Then Exit For
                sLastJob = Parts(0)
            End If
            AcSub = BinarySearch(AcCode, Parts(1), TotAcSub)
            If AcSub > 0 Then sCrtAcName = AcName(AcSub) Else sCrtAcName = ""
            Dim F = Pair.Value
            ' Take a budget of 1000, an actual of 600 and 150 on order. Total is 750 and Variance
            ' is 250, so a positive variance is budget still unused.
            If Not JobRow(False, Parts(1), sCrtAcName, F(0), F(1), F(2), F(1) + F(2), F(0) - F(1) - F(2)) Then Exit For
            If DetailReport And OrdLines.ContainsKey(Pair.Key) Then
                For Each Ln As Object() In OrdLines(Pair.Key)
                    If Not JobRow(False, Ln) Then Exit For
                Next
            End If
        Next
        MainWrapup()
    End Sub

    ''' <summary>Adds an amount to one figure of a job's account and returns the job-account key.</summary>
    Private Function AddFigure(sJob As String, sAccount As String, Col As Integer, Amount As Decimal) As String
        ' The job code is upper-cased so that budget, register and order codes of any case meet
        ' under one key. The account code is kept as given.
        Dim sKey As String = UCase(sJob) & vbTab & sAccount
        ' New Decimal(2) gives three slots, 0 to 2, all starting at zero.
        If Not OrdFigs.ContainsKey(sKey) Then OrdFigs(sKey) = New Decimal(2) {}
        OrdFigs(sKey)(Col) += Amount
        Return sKey
    End Function

End Module
