' Builds the figures for a per-job profit and loss budget report from AccountRight data through
' the MYOB SDK. JBGTF_GetJobBudgets pages through job budgets and resolves each job and account.
' It finds or appends one report row per account-and-job pair and spreads each annual amount over
' twelve months. During output, GetMonthValues reads a row's months in financial-year order into
' MthVal and adds them into JobTot under the current HeadingType, and NewTotalLine, GetSubTotals
' and GetTotals turn JobTot into total lines, the profit line and grand totals. All of this state
' lives in module fields, so GotNewAcType must set HeadingType before detail rows are read.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportJBGTF

    Private sColType, sConsFlag, sThisCol, sXAcName, sXJobCode As String

    Private CrtAcLevel, HeadingType, JobRecsRead, LevelSub, NoFigs, StartMonth, TotalLine As Short

    Private HeadingLine As Short

    Private PrintingGP, PrintingSummary, ValidJob As Boolean

    Private XLFstRow(), XLLstRow(), HdgLineItems(), JobGotBalance(), SubTotEntries() As Short

    ''' <summary>
    ''' JobTot and GrandTot are indexed (total line, month): rows 1 to 5 follow the heading types
    ''' from GotNewAcType and row 6 holds the profit line.
    ''' </summary>
    Private ConsAct12Mths(,), ConsBgt12Mths(,), GrandTot(,), SubTot(,), JobTot(,) As Decimal
    ''' <summary>
    ''' MthVal holds months 1 to 12 plus the row total in element 13.
    ''' </summary>
    Private MthVal(), VTotal As Decimal

    Private SubTotAcType(), Heading() As String

    ''' <summary>
    ''' Resets every subtotal level from CrtAcLevel up to 4, so starting a new group at one level
    ''' also clears all deeper levels; if CrtAcLevel is above 4, nothing is cleared.
    ''' </summary>
    Private Sub ClearForward()
        For LevelSub = CrtAcLevel To 4
            HdgLineItems(LevelSub) = 0
            SubTotAcType(LevelSub) = ""
            SubTotEntries(LevelSub) = 0
            For I = 1 To 13
                MthVal(I) = 0
                SubTot(LevelSub, I) = 0
            Next I
            XLFstRow(LevelSub) = 0
            XLLstRow(LevelSub) = 0
        Next LevelSub
    End Sub

    ''' <summary>
    ''' Sets JobSub to the job's index and ValidJob to True on a match. An empty code leaves JobSub
    ''' untouched and ValidJob False; an unmatched code leaves JobSub at 0.
    ''' </summary>
    Private Sub GetJobSub_FromCode(ByRef sCrtJobCode As String, ByRef ValidJob As Boolean)
        ValidJob = False
        If sCrtJobCode <> "" Then
            JobSub = 0
            ' The comparison is exact, so case must already agree with the JobCode array.
            For I = 1 To TotJobSub
                If JobCode(I) = sCrtJobCode Then
                    JobSub = I
                    sXJobCode = JobCode(JobSub)
                    ValidJob = True
                    Exit For
                End If
            Next I
            JobRecsRead = 0

            If ValidJob Then
                ' JobGotBalance caches the fetch, so register activity is added to JobOpBal only
                ' on the first lookup of each job.
                If RptNo = "JBGTF" And JobGotBalance(JobSub) = 0 Then
                    'Get Job Balances from AC for Jobs in JBGTF Report
                    Dim itemsJobRegister As PagedCollection(Of JobRegister)
                    Dim JobRegisterService As New JobRegisterService(APIConfig,
                                                                     Nothing,
                                                                     APITokens)
                    Dim filter As String
                    Try
                        ' Doubling quotes keeps the OData literal intact, for example A'1 becomes
                        ' 'A''1'.
                        sX = "/JobRegister?$filter=Number eq '" & Replace(sCrtJobCode, "'", "''") & "' "
                        itemsJobRegister = JobRegisterService.GetRange(APIDataFile, sX, APICredentials, Nothing)
                    Catch ex As Exception
                        ' JobGotBalance stays 0 on failure, so a later lookup tries the fetch
                        ' again.
                        Okay = False : Exit Sub
                    End Try
                    For Each JobRegisterDetail In itemsJobRegister.Items
                        filter = ""
                        MM = CShort(JobRegisterDetail.Month)
                        YY = CShort(JobRegisterDetail.Year)
                        sX1 = CStr(MM)
                        If Len(sX1) = 1 Then sX1 = "0" & sX1
                        filter = "01/" & sX1 & "/" & CStr(YY)

                        If filter <> "" Then
                            AmtV = JobRegisterDetail.Activity
                            ' Net effect is JobOpBal minus Activity: activity 150 gives debit 150
                            ' and lowers the balance by 150, while activity -40 gives credit 40
                            ' and raises it by 40.
                            If AmtV > 0 Then DebitV = AmtV : CreditV = 0 Else DebitV = 0 : CreditV = -AmtV
                            JobOpBal(JobSub) = JobOpBal(JobSub) - DebitV + CreditV
                        End If
                    Next
                    JobGotBalance(JobSub) = -1
                End If
                If RptNo = "CBGTF" Then

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns in RptSub the report row for this account and job, appending one if none exists. The
    ''' account code match is exact and the job code match ignores case.
    ''' </summary>
    Sub JBGTF_FindArraySub(ByRef RptSub As Short, ByRef TotRptSub As Short, ByRef sCrtAcCode As String,
                      ByRef sConsFlag As String, ByRef AcSub As Short, ByRef sXJobCode As String,
                      ByRef RptAcCode() As String, ByRef RptAcSub() As Short, ByRef RptJobCode() As String,
                      ByRef RptAct12Mths(,) As Decimal, ByRef RptBgt12Mths(,) As Decimal)

        RptSub = 0
        For I = 1 To TotRptSub
            If RptAcCode(I) = sCrtAcCode And UCase(RptJobCode(I)) = UCase(sXJobCode) Then
                RptSub = CShort(I)
                Exit For
            End If
        Next I

        If RptSub = 0 Then
            TotRptSub += 1
            ' Capacity grows in steps of 200. Preserve works on the two-dimensional arrays because
            ' only their last dimension changes.
            If TotRptSub > MaxRptSub Then
                MaxRptSub += 200
                ReDim Preserve RptAcCode(MaxRptSub), RptAcSub(MaxRptSub), RptJobCode(MaxRptSub), RptJobCons(MaxRptSub),
                    RptJobSub(MaxRptSub), RptAct12Mths(12, MaxRptSub), RptBgt12Mths(12, MaxRptSub)
            End If
            RptSub = TotRptSub
            RptAcCode(RptSub) = sCrtAcCode
            RptAcSub(RptSub) = AcSub
            RptJobCode(RptSub) = sXJobCode
            RptJobCons(RptSub) = sConsFlag
            RptJobSub(RptSub) = JobSub
        End If
    End Sub

    ''' <summary>
    ''' Any failed page request shows a message, sets Okay False and stops, keeping rows already
    ''' loaded.
    ''' </summary>
    Public Sub JBGTF_GetJobBudgets()

        Dim JobBudgetService As New JobBudgetService(APIConfig, Nothing, APITokens)
        Dim itemsJobBudget As PagedCollection(Of JobBudget)
        Dim sPageQuery As String = ""
        Do
        Try
            itemsJobBudget = JobBudgetService.GetRange(APIDataFile, sPageQuery, APICredentials, Nothing)
        Catch ex As Exception
            sX = "No Job Budgets found"
            iMsgR = MsgBox(sX) : Okay = False : Exit Sub
        End Try
        For Each JobBudgetDet In itemsJobBudget.Items
            sCrtJobUID = JobBudgetDet.Job.UID.ToString
            sCrtJobCode = UCase(JobBudgetDet.Job.Number)

            For AcNbr = 0 To JobBudgetDet.Budgets.Count - 1
                sCrtAcCode = JobBudgetDet.Budgets(AcNbr).Account.DisplayID
                XAmount = JobBudgetDet.Budgets(AcNbr).Amount
                ' Zero budget lines are skipped entirely, and they do not set BudgetsFound.
                If XAmount <> 0 Then
                    GetJobSub_FromCode(sCrtJobCode, ValidJob)
                    If ValidJob Then
                        FindAccountFromCode(sCrtAcCode, sXAcName)
                        If AcSub > 0 Then
                            sConsFlag = ""
                            JBGTF_FindArraySub(RptSub, TotRptSub, sCrtAcCode, sConsFlag, AcSub, sXJobCode, RptAcCode, RptAcSub,
                                   RptJobCode, RptAct12Mths, RptBgt12Mths)

                            ' An annual 1000 gives 83.333... a month before Roundup is applied
                            ' with 2 places; once rounded to cents, the twelve months need not add
                            ' back to exactly 1000.
                            MthAmt = XAmount / 12
                            Roundup(MthAmt, 2)
                            For I = 1 To 12
                                ' Months are assigned, not added, so a later budget line for the
                                ' same account and job replaces earlier figures.
                                RptBgt12Mths(I, RptSub) = MthAmt
                            Next
                        End If
                    End If
                    ' Set for any nonzero amount, even when the job or account was not resolved.
                    BudgetsFound = -1

                End If
            Next

        Next
        ' Paging follows NextPageLink until the service returns none.
        If itemsJobBudget.NextPageLink Is Nothing Then Exit Do
        sPageQuery = itemsJobBudget.NextPageLink.Query
        Loop
    End Sub

    ''' <summary>
    ''' Fills MthVal for one row in financial-year order and adds each month into JobTot for the
    ''' current heading type. NoFigs stays -1 unless the row total is nonzero, so months that net to
    ''' zero count as no figures.
    ''' </summary>
    Private Sub GetMonthValues(ByRef RptSub As Short, ByRef AcSub As Short, ByRef sCrtAcCode As String)
        NoFigs = -1
        MthNbr = CShort(StartMonth - 1)
        VTotal = 0

        For iNbr = 1 To 12
            ' Unless the column type is AB, only the first NbrMthsYtd months are read.
            If sColType <> "AB" And iNbr > NbrMthsYtd Then Exit For
            MthNbr += 1
            ' With StartMonth 7, months run 7 to 12 and then wrap to 1 to 6.
            If MthNbr = 13 Then MthNbr = 1

            GetColType()

            ' Consolidated figures are indexed by account, not by report row.
            If Consolidate Then
                If sThisCol = "A" Then TotV = ConsAct12Mths(MthNbr, AcSub)
                If sThisCol = "B" Then TotV = ConsBgt12Mths(MthNbr, AcSub)
            Else
                If sThisCol = "A" Then TotV = RptAct12Mths(MthNbr, RptSub)
                If sThisCol = "B" Then TotV = RptBgt12Mths(MthNbr, RptSub)
            End If

            MthVal(MthNbr) = TotV
            VTotal += TotV
            If HeadingType >= 1 And HeadingType <= 5 Then JobTot(HeadingType, MthNbr) += TotV
        Next

        MthVal(13) = VTotal
        If VTotal <> 0 Then NoFigs = 0

    End Sub

    Private Sub GetSubTotals()
        NoFigs = -1
        If TotalLine >= 1 And TotalLine <= 5 Then GetTotals()
        If TotalLine = 6 Then
            MthNbr = CShort(StartMonth - 1)
            For I = 1 To 12
                MthNbr += 1
                If MthNbr = 13 Then MthNbr = 1
                ' Income 1000, cost of sales 400, expenses 300, other income 50 and other expenses
                ' 20 give 1000-400-300+50-20 = 330.
                JobTot(6, MthNbr) = JobTot(1, MthNbr) - JobTot(2, MthNbr) - JobTot(3, MthNbr) + JobTot(4, MthNbr) - JobTot(5, MthNbr)
            Next I
            GetTotals()
        End If
    End Sub

    ''' <summary>
    ''' Copies one JobTot row into MthVal with its total in element 13. Any runtime error resumes at
    ''' the next statement instead of stopping.
    ''' </summary>
    Private Sub GetTotals()

        On Error GoTo L0
        VTotal = 0
        MthNbr = CShort(StartMonth - 1)

        For I = 1 To 12
            MthNbr += 1
            If MthNbr = 13 Then
                MthNbr = 1
            End If

            MthVal(MthNbr) = JobTot(TotalLine, MthNbr)
            VTotal += JobTot(TotalLine, MthNbr)

            ' Grand totals take each month rounded with Roundup at 0 places, and skip the profit
            ' line and the GP and summary passes, so MthVal(13) can differ from the grand total
            ' figures.
            If TotalLine < 6 And Not PrintingGP And Not PrintingSummary Then
                TotV = JobTot(TotalLine, MthNbr) : Roundup(TotV, 0)
                GrandTot(TotalLine, MthNbr) += TotV
            End If
            If MthVal(MthNbr) <> 0 Then
                NoFigs = 0
            End If
        Next

        MthVal(13) = VTotal
        If VTotal <> 0 Then
            NoFigs = 0
        End If
        Exit Sub
L0:
        Resume Next

    End Sub

    ''' <summary>
    ''' Maps the ledger digits 4, 5, 6, 8 and 9 to heading types 1 to 5, matching the first-digit
    ''' mapping in GetAccountType.
    ''' </summary>
    Private Sub GotNewAcType()

        If sCrtLD <> "" Then
            If sCrtLD = "4" Then
                HeadingLine = -1
                HeadingType = 1
            ElseIf sCrtLD = "5" Then
                HeadingLine = -1
                HeadingType = 2
            ElseIf sCrtLD = "6" Then
                HeadingLine = -1
                HeadingType = 3
            ElseIf sCrtLD = "8" Then
                HeadingLine = -1
                HeadingType = 4
            ElseIf sCrtLD = "9" Then
                HeadingLine = -1
                HeadingType = 5
            End If
        End If
        ' Tested as a Boolean: any nonzero value, including one left from an earlier call,
        ' replaces the account name with the heading text.
        If HeadingLine Then
            sCrtAcName = Heading(HeadingType)
            NoFigs = 0
        End If
    End Sub

    ''' <summary>
    ''' TotalLine is not reset first, so an account type outside 4, 5, 6, 8, 9 and P keeps the
    ''' previous total line.
    ''' </summary>
    Private Sub NewTotalLine()
        sCrtAcCode = ""
        If sCrtAcType = "4" Then
            sCrtAcName = "Total " & Heading(1) : TotalLine = 1
        End If
        If sCrtAcType = "5" Then
            sCrtAcName = "Total " & Heading(2) : TotalLine = 2
        End If
        If sCrtAcType = "6" Then
            sCrtAcName = "Total " & Heading(3) : TotalLine = 3
        End If
        If sCrtAcType = "8" Then
            sCrtAcName = "Total " & Heading(4) : TotalLine = 4
        End If
        If sCrtAcType = "9" Then
            sCrtAcName = "Total " & Heading(5) : TotalLine = 5
        End If
        If sCrtAcType = "P" Then
            sCrtAcName = Heading(6) : TotalLine = 6
        End If
        If TotalLine Then GetSubTotals()
        ' Forces a page break when a printed page is within two lines of RptLines.
        If PrintToPrinter And TotLines >= RptLines - 2 Then NewPage = -1
    End Sub

    ''' <summary>
    ''' Adds twelve monthly job budget figures into one report row, but only for profit and loss
    ''' types 1 to 5. Balance sheet types 6 to 8 and unknown type 0 add nothing.
    ''' </summary>
    Public Sub LoadJBGTFBgtFigs(ByRef sCrtAcCode As String, ByRef JobBgt() As Decimal, ByRef RptBgt12Mths(,) As Decimal, ByRef RptSub As Short, ByRef AccountTypeNbr As Short)
        GetAccountType(sCrtAcCode, AccountTypeNbr)
        For M = 1 To 12
            XAmount = JobBgt(M)
            If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                RptBgt12Mths(M, RptSub) += XAmount
            End If
            If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then
                RptBgt12Mths(M, RptSub) += XAmount
            End If
        Next
    End Sub

    ''' <summary>
    ''' Classifies an account by the first character of its code, for example 4-1000 gives type 1.
    ''' Any other first character, or an empty code, gives 0.
    ''' </summary>
    Public Sub GetAccountType(ByRef sCrtAcCode As String, ByRef AccountTypeNbr As Short)
        sX = Left(sCrtAcCode, 1)
        AccountTypeNbr = 0
        Select Case sX
            Case "1"
                AccountTypeNbr = 6 'CB
            Case "2"
                AccountTypeNbr = 7 'CL
            Case "3"
                AccountTypeNbr = 8 'EQ
            Case "4"
                AccountTypeNbr = 1 'IC
            Case "5"
                AccountTypeNbr = 2 'CoS
            Case "6"
                AccountTypeNbr = 3 'Expenses
            Case "8"
                AccountTypeNbr = 4 'Other Inc
            Case "9"
                AccountTypeNbr = 5 'Other Exp
        End Select
    End Sub

End Module
