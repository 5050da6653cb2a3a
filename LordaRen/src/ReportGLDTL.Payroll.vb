' Reads payroll data from an AccountRight company file through the MYOB SDK and turns employee pay
' advice lines into report lines. The two pay-category readers fill one shared set of parallel
' DataTransfer arrays counted by TotPayCatgySub, and the employee reader fills a second set
' counted by TotEmplPaySub; both sets are 1-based and leave slot 0 unused. API_PayCheque matches
' each pay line's category UID against the first set, then falls back to the employee's wage
' account in the second, so it only finds what the readers have already stored. Every reader
' collects all pages by following NextPageLink, and any fetch failure sets sX to a message and
' Okay to False, then returns without storing anything.
Partial Module ReportGLDTL

#Region "API - Get File Data"
    ''' <summary>
    ''' Loads superannuation categories, taking the account from ExpenseAccount. The counter is not
    ''' reset here, so entries are appended after whatever the wage reader or an earlier call
    ''' already stored.
    ''' </summary>
    Private Sub GLD_ReadPayCategorySuperAnnuation()
        Dim PayCatgySuperService As MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategorySuperannuationService
        PayCatgySuperService = New MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategorySuperannuationService(APIConfig, Nothing, APITokens)
        Dim PagedItems As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategorySuperannuation)
        Dim Items As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim PayCatgySuper As New MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategorySuperannuation

        Try
            ' An empty query asks for every record, with no filter.
            sX = ""
            PagedItems = PayCatgySuperService.GetRange(APIDataFile, sX, APICredentials)
            For Each PayCatgySuper In PagedItems.Items
                Items.Add(PayCatgySuper)
            Next
            ' Each NextPageLink query carries on from the previous page; the loop ends when the
            ' service returns no further link.
            While PagedItems.NextPageLink IsNot Nothing
                PagedItems = PayCatgySuperService.GetRange(APIDataFile, PagedItems.NextPageLink.Query, APICredentials)
                For Each PayCatgySuper In PagedItems.Items
                    Items.Add(PayCatgySuper)
                Next
            End While
        Catch ex As Exception
            ' Pages already gathered in Items are discarded here, because the exit comes before
            ' the copy loop.
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try
        For Each PayCatgySuper In Items

            ' Arrays grow ten slots at a time with their contents preserved. For example, with
            ' MaxPayCatgySub at 10, the eleventh entry raises it to 20 and resizes every array to
            ' 0..20. The counters are Short, so CShort throws once a total passes 32767.
            TotPayCatgySub = CShort(TotPayCatgySub + 1S)
            If TotPayCatgySub > MaxPayCatgySub Then
                MaxPayCatgySub = CShort(MaxPayCatgySub + 10S)
                ReDim Preserve DataTransfer.PayCatgyUID(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyName(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcCode(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcName(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcUID(0 To MaxPayCatgySub)
            End If

            DataTransfer.PayCatgyUID(TotPayCatgySub) = PayCatgySuper.UID.ToString
            DataTransfer.PayCatgyName(TotPayCatgySub) = PayCatgySuper.Name

            ' A category with no expense account throws on the member access, which leaves the
            ' code blank. The UID slot keeps its earlier value, which is Nothing for a newly grown
            ' slot.
            Try
                DataTransfer.PayCatgyAcCode(TotPayCatgySub) = PayCatgySuper.ExpenseAccount.DisplayID
                DataTransfer.PayCatgyAcUID(TotPayCatgySub) = PayCatgySuper.ExpenseAccount.UID.ToString
            Catch ex As Exception
                DataTransfer.PayCatgyAcCode(TotPayCatgySub) = ""
            End Try

            Try
                DataTransfer.PayCatgyAcName(TotPayCatgySub) = PayCatgySuper.ExpenseAccount.Name
            Catch ex As Exception
                DataTransfer.PayCatgyAcName(TotPayCatgySub) = ""
            End Try

        Next
    End Sub

    ''' <summary>
    ''' Loads wage categories into the same arrays as the superannuation reader, taking the account
    ''' from OverriddenWagesExpenseAccount.
    ''' </summary>
    Private Sub GLD_ReadPayCategoryWage()
        Dim PayCatgyWageService As MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategoryWageService
        PayCatgyWageService = New MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategoryWageService(APIConfig, Nothing, APITokens)
        Dim PagedItems As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategoryWage)
        Dim Items As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim PayCatgyWage As New MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategoryWage

        Try
            sX = ""
            PagedItems = PayCatgyWageService.GetRange(APIDataFile, sX, APICredentials)
            For Each PayCatgyWage In PagedItems.Items
                Items.Add(PayCatgyWage)
            Next
            While PagedItems.NextPageLink IsNot Nothing
                PagedItems = PayCatgyWageService.GetRange(APIDataFile, PagedItems.NextPageLink.Query, APICredentials)
                For Each PayCatgyWage In PagedItems.Items
                    Items.Add(PayCatgyWage)
                Next
            End While
        Catch ex As Exception
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try
        For Each PayCatgyWage In Items

            TotPayCatgySub = CShort(TotPayCatgySub + 1S)
            If TotPayCatgySub > MaxPayCatgySub Then
                MaxPayCatgySub = CShort(MaxPayCatgySub + 10S)
                ReDim Preserve DataTransfer.PayCatgyUID(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyName(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcCode(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcName(0 To MaxPayCatgySub)
                ReDim Preserve DataTransfer.PayCatgyAcUID(0 To MaxPayCatgySub)
            End If

            DataTransfer.PayCatgyUID(TotPayCatgySub) = PayCatgyWage.UID.ToString
            DataTransfer.PayCatgyName(TotPayCatgySub) = PayCatgyWage.Name

            Try
                DataTransfer.PayCatgyAcCode(TotPayCatgySub) = PayCatgyWage.OverriddenWagesExpenseAccount.DisplayID
                DataTransfer.PayCatgyAcUID(TotPayCatgySub) = PayCatgyWage.OverriddenWagesExpenseAccount.UID.ToString
            Catch ex As Exception
                DataTransfer.PayCatgyAcCode(TotPayCatgySub) = ""
            End Try

            Try
                DataTransfer.PayCatgyAcName(TotPayCatgySub) = PayCatgyWage.OverriddenWagesExpenseAccount.Name
            Catch ex As Exception
                DataTransfer.PayCatgyAcName(TotPayCatgySub) = ""
            End Try

            ' A wage category without an overriding account falls back to the company's linked
            ' wages expense account. The category's own name then stands in as the account name.
            If DataTransfer.PayCatgyAcCode(TotPayCatgySub) = "" Then
                DataTransfer.PayCatgyAcCode(TotPayCatgySub) = CompanyInfo.LinkedWagesExpenseAcCode
                DataTransfer.PayCatgyAcName(TotPayCatgySub) = PayCatgyWage.Name
                DataTransfer.PayCatgyAcUID(TotPayCatgySub) = CompanyInfo.LinkedWagesExpenseAcUID
            End If

        Next
    End Sub

    ''' <summary>
    ''' Builds one report line for each qualifying line of each employee pay advice whose payment
    ''' date falls in the report period.
    ''' </summary>
    Private Sub API_PayCheque()
        Dim PayType As String
        Dim EmplPayeAdviceService As MYOB.AccountRight.SDK.Services.Report.Payroll.EmployeePayrollAdviceService
        EmplPayeAdviceService = New MYOB.AccountRight.SDK.Services.Report.Payroll.EmployeePayrollAdviceService(APIConfig, Nothing, APITokens)
        Dim PagedItems As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Report.Payroll.EmployeePayrollAdvice)
        Dim Items As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim EmplPayeAdvice As New MYOB.AccountRight.SDK.Contracts.Version2.Report.Payroll.EmployeePayrollAdvice

        Try
            ' The upper bound is exclusive and uses the day after the to-date, so payments on the
            ' last day are kept. For a to-date of the 31st, the filter is "lt" the 1st of the next
            ' month.
            sX = "?$filter=PaymentDate ge datetime'" & sODBCFromDate & "' and PaymentDate lt datetime'" & sAPIToDatePlusOne & "'"
            PagedItems = EmplPayeAdviceService.GetRange(APIDataFile, sX, APICredentials)
            For Each EmplPayeAdvice In PagedItems.Items
                Items.Add(EmplPayeAdvice)
            Next
            While PagedItems.NextPageLink IsNot Nothing
                PagedItems = EmplPayeAdviceService.GetRange(APIDataFile, PagedItems.NextPageLink.Query, APICredentials)
                For Each EmplPayeAdvice In PagedItems.Items
                    Items.Add(EmplPayeAdvice)
                Next
            End While
            ' The progress text appears only after every page has been read.
            Progress.Text = "Reading Cheque Payments"
        Catch ex As Exception
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try

        For Each EmplPayeAdvice In Items
            sTrnSrce = "PAY"
            ' Takes the first ten characters of the date's string form, so the result depends on
            ' the current culture's date format.
            sTrnDate = Left(CStr(EmplPayeAdvice.PaymentDate), 10)
            sTrnRef = EmplPayeAdvice.ChequeNumber
            sTrnCardName = EmplPayeAdvice.Employee.Name
            sCrtJobCode = ""

            ' Source, date, reference and card name set above are shared by every line of this
            ' advice. Each line then sets its own account, memo and amount.
            For LineNbr = 0 To EmplPayeAdvice.Lines.Count - 1

                ' Pay Catgy
                sCrtUID = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.UID.ToString
                sX1 = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Name
                sX2 = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Type.ToString

                ' J and K hold the 1-based index of the match; 0 means no match. They are reset
                ' for each line, so a match from the previous line is never reused.
                PayType = ""
                J = 0
                K = 0

                ' Linear search; if a UID appears twice, the first match wins.
                For I = 1 To TotPayCatgySub
                    If DataTransfer.PayCatgyUID(I) = sCrtUID Then
                        J = I
                        Exit For
                    End If
                Next

                If J > 0 Then
                    sCrtAcCode = DataTransfer.PayCatgyAcCode(J)
                    sTrnMemo = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Type.ToString
                    sTrnLineMemo = DataTransfer.PayCatgyName(J)
                    PayType = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Type.ToString
                Else
                    ' Empl Wage Acc
                    sCrtUID = EmplPayeAdvice.Employee.UID.ToString
                    ' The fallback searches by the employee's UID, not the category's, so every
                    ' unmatched category on one advice lands in the same wage account.
                    For I = 1 To TotEmplPaySub
                        If DataTransfer.DT_EmplPayUID(I) = sCrtUID Then
                            K = I
                            Exit For
                        End If
                    Next

                    ' When neither search matches, sCrtAcCode keeps the value from the previous
                    ' line, but PayType stays empty, so the check below skips the line.
                    If K > 0 Then
                        sCrtAcCode = DataTransfer.DT_EmplPayAcCode(K)
                        sTrnMemo = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Type.ToString
                        sTrnLineMemo = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Name
                        PayType = EmplPayeAdvice.Lines(LineNbr).PayrollCategory.Type.ToString
                    End If
                End If

                Try
                    ' A missing amount makes .Value throw, and the line is then treated as zero.
                    TrnExclAmt = EmplPayeAdvice.Lines(LineNbr).Amount.Value
                Catch ex As Exception
                    TrnExclAmt = 0
                End Try

                Call Roundup(TrnExclAmt, 2)
                TrnInclAmt = TrnExclAmt
                TrnGSTAmt = 0
                CreditEntry = 0
                DebitEntry = -1

                ' Offset account code handled by Finalise Report
                If Left(sCrtAcCode, 1) < "4" Then TrnExclAmt = 0
                ' Employer Liability accounts added in Cheque Payables 29 Nov 08 for Super & Tax
                If PayType = "Tax" Then PayType = ""
                ' Only lines with a non-zero amount and a category type other than Tax are posted.
                ' The account test compares the first character as a string: "2-1400" gives "2" <
                ' "4", so its amount is zeroed and the line is skipped, while "6-1100" is kept.
                If Not TrnExclAmt = 0 And Not PayType = "" Then
                    Call CommonLineUpdate()
                End If

            Next LineNbr
        Next
    End Sub

    ''' <summary>
    ''' Records each employee's UID with the display ID of their wage expense account, for the
    ''' fallback in API_PayCheque. The arrays grow twenty slots at a time.
    ''' </summary>
    Private Sub GLD_ReadEmployeePayDetails()
        Dim EmplPayeService As MYOB.AccountRight.SDK.Services.Contact.EmployeePayrollDetailsService
        EmplPayeService = New MYOB.AccountRight.SDK.Services.Contact.EmployeePayrollDetailsService(APIConfig, Nothing, APITokens)
        Dim PagedItems As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.EmployeePayrollDetails)
        Dim Items As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim EmplPaye As New MYOB.AccountRight.SDK.Contracts.Version2.Contact.EmployeePayrollDetails
        Try
            sX = ""
            PagedItems = EmplPayeService.GetRange(APIDataFile, sX, APICredentials)
            For Each EmplPaye In PagedItems.Items
                Items.Add(EmplPaye)
            Next
            While PagedItems.NextPageLink IsNot Nothing
                PagedItems = EmplPayeService.GetRange(APIDataFile, PagedItems.NextPageLink.Query, APICredentials)
                For Each EmplPaye In PagedItems.Items
                    Items.Add(EmplPaye)
                Next
            End While
        Catch ex As Exception
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try
        For Each EmplPaye In Items

            TotEmplPaySub = CShort(TotEmplPaySub + 1S)
            If TotEmplPaySub > MaxEmplPaySub Then
                MaxEmplPaySub = CShort(MaxEmplPaySub + 20S)
                ReDim Preserve DataTransfer.DT_EmplPayUID(0 To MaxEmplPaySub)
                ReDim Preserve DataTransfer.DT_EmplPayAcCode(0 To MaxEmplPaySub)
            End If

            DataTransfer.DT_EmplPayUID(TotEmplPaySub) = EmplPaye.Employee.UID.ToString
            ' A missing Wage section or expense account makes the access throw, which leaves a
            ' blank code. The UID is still stored, so a later lookup can match this employee with
            ' a blank account.
            Try
                DataTransfer.DT_EmplPayAcCode(TotEmplPaySub) = EmplPaye.Wage.WagesExpenseAccount.DisplayID
            Catch ex As Exception
                DataTransfer.DT_EmplPayAcCode(TotEmplPaySub) = ""
            End Try

        Next
    End Sub

#End Region

End Module
