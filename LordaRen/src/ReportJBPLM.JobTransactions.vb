' Reads job-tagged journal transactions from the MYOB AccountRight API and adds their amounts into
' per-job, per-account report arrays. Read_PLM_JournalTransactions fetches pages of 100 into a
' collection. For each transaction line it then finds the job and account, sets the amount's sign
' from the account's leading digit and the credit flag, and calls UpdateJobValues. UpdateJobValues
' reads that shared module state (sCrtJobCode, JobSub, sCrtAcCode, sXDate, AmtV) and posts into
' monthly or weekly, current-period and last-year arrays. GetOldFileName moves the year in a
' data-file name back by one, and AddNewCombinedJob grows the parallel job arrays.
Partial Module ReportJBPLM
    Private WeekEnd() As String
    Private JnlRecsRead As Int16
    Private IsLastYear As Boolean
    Private TranMonth As Int16
    Private UpdateArray As Boolean
    Private sCurrentFile As String
    ''' <summary>
    ''' Start of the current year as yyyymmdd; earlier dates are kept only if they fall inside the
    ''' last-year range.
    ''' </summary>
    Private sThisYearFrom As String

    Public Sub GetOldFileName(ByRef sX As String, ByRef Okay As Boolean)
        'get older file name instead
        N = InStr(sX, ".MYO")
        If N > 0 Then
            sTxt = Mid(sX, N - 4, 4)
            TotV = Val(sTxt) 'TotV used for temporary year value here
            If TotV >= 2000 And TotV <= 2050 Then
                TotV -= 1
                sTxt = CStr(TotV)
                sX = Left(sX, N - 5) & sTxt & Mid(sX, N)
                Okay = True
            Else
                sX = ""
                Okay = False
            End If
        Else
            Okay = False
        End If
    End Sub
    '
    Private Sub AddNewCombinedJob(ByRef sCrtJobCode As String, ByRef sCrtJobName As String)
        ' All the parallel job arrays grow together in blocks of 100, so index TotJobSub is valid
        ' in each of them.
        TotJobSub += 1
        If TotJobSub > MaxJobSub Then
            MaxJobSub += 100
            ReDim Preserve JobUID(MaxJobSub)
            ReDim Preserve JobCode(MaxJobSub)
            ReDim Preserve JobName(MaxJobSub)
            ReDim Preserve JobDescr(MaxJobSub)
            ReDim Preserve JobHeader(MaxJobSub)
            ReDim Preserve JobLevel(MaxJobSub)
            ReDim Preserve JobStart(MaxJobSub)
            ReDim Preserve JobFinish(MaxJobSub)
            ReDim Preserve JobManager(MaxJobSub)
            ReDim Preserve JobParentUID(MaxJobSub)
            ReDim Preserve JobParentCode(MaxJobSub)
            ReDim Preserve JobOpBal(MaxJobSub)
            ReDim Preserve JobIsInactive(MaxJobSub)
            ReDim Preserve JobFlag(MaxJobSub)
            ReDim Preserve JobIsActive(MaxJobSub)
        End If
        JobCode(TotJobSub) = sCrtJobCode
        JobName(TotJobSub) = sCrtJobName
        JobDescr(TotJobSub) = ""
        JobHeader(TotJobSub) = ""
        JobLevel(TotJobSub) = 0
        JobParentUID(TotJobSub) = ""
        JobParentCode(TotJobSub) = ""
        JobIsActive(TotJobSub) = -1
    End Sub
    '
    Private Sub UpdateJobValues()
        ' The account is looked up again here, and a code not in AcCode drops the line.
        If sCrtJobCode = "" Or JobSub < 1 Then Exit Sub
        If JobSub > 0 Then
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 Then
                sCrtAcCode = AcCode(AcSub)
            Else
                Exit Sub
            End If
            '
            HeadingLine = 0 : TotalLine = 0
            sX = Left$(sCrtAcCode, 1)
            AccountTypeNbr = 0
            ' The first digit of the account code picks type 1 to 5; any other leading digit
            ' leaves 0 and the line is ignored.
            Select Case sX
                Case "4" : AccountTypeNbr = 1
                Case "5" : AccountTypeNbr = 2
                Case "6" : AccountTypeNbr = 3
                Case "8" : AccountTypeNbr = 4
                Case "9" : AccountTypeNbr = 5
            End Select
            If AccountTypeNbr <= 0 Then Exit Sub
            '
            If Consolidate Then JobSub = 1
            JBPLM_FindArraySub(ArySub)
            If ArySub <= 0 Then Exit Sub
            '
            'Now update account details
            If WinDateFormat = "DMY" Then
                ' Month is taken from the month position of the date string, which depends on the
                ' Windows date order.
                TranMonth = Val(Mid$(sXDate, 4, 2))
            Else
                TranMonth = Val(Mid$(sXDate, 1, 2))
            End If
            'we cater for Actual columns by week ending: Current Period, LastYear To Date
            If RptNo = "JBPLM" Or RptNo = "CTPLM" Then
                If ColumnsWeekly Then
                    TranMonth = 0
                    ' The date is read as day/month/year here, so dd/mm/yyyy becomes yyyymmdd for
                    ' comparison with WeekEnd.
                    sX = Right$(sXDate, 4) & Mid$(sXDate, 4, 2) & Left$(sXDate, 2)
                    For I = 1 To 12
                        ' TranMonth becomes the week number from 1 to 12; a date outside every
                        ' week leaves 0, and the check below then rejects current-year lines.
                        If sX >= WeekEnd(I - 1) And sX <= WeekEnd(I) Then
                            TranMonth = I : Exit For
                        End If
                    Next I
                End If
                If PrintTwelveLastYear Then
                    N = FstMthNbr : L = FstMthPd
                End If
            End If
            '
            If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                ' The caller has already signed AmtV, so the net effect is always +AmtV. For type
                ' 1, CreditV is added and 0 is subtracted; for type 2, 0 is subtracted and DebitV
                ' is added.
                CreditV = AmtV : DebitV = 0
            Else
                DebitV = AmtV : CreditV = 0
            End If
            Okay = True : IsLastYear = False
            If WinDateFormat = "DMY" Then
                sX = Mid$(sXDate, 7) & Mid$(sXDate, 4, 2) & Left$(sXDate, 2)
            Else
                sX = Mid$(sXDate, 7) & Left$(sXDate, 2) & Mid$(sXDate, 4, 2)
            End If
            ' Dates on or after sThisYearFrom pass with no upper check here; the API query bounds
            ' them.
            If sX < sThisYearFrom Then
                If sX >= sLastYearFrom And sX <= sLastYearTo Then
                    IsLastYear = True
                Else
                    Okay = False
                End If
            End If
            If (RptNo = "JBPLM" Or RptNo = "CTPLM") And ColumnsWeekly And Not IsLastYear And TranMonth = 0 Then Okay = False
            If Okay Then
                If IsLastYear Then
                    If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                        ' Last-year amounts use the same month or week column as current-year
                        ' ones.
                        AryLastYear(TranMonth, ArySub) += CreditV
                    Else
                        AryLastYear(TranMonth, ArySub) -= CreditV
                    End If
                    If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then
                        AryLastYear(TranMonth, ArySub) += DebitV
                    Else
                        AryLastYear(TranMonth, ArySub) -= DebitV
                    End If
                End If
                UpdateArray = False : If WinDateFormat = "DMY" Then sX = Mid$(sXDate, 7) & Mid$(sXDate, 4, 2) & Left$(sXDate, 2) Else sX = Mid$(sXDate, 7) & Left$(sXDate, 2) & Mid$(sXDate, 4, 2)
                ' JBPLM and CTPLM post every accepted current-year line to the monthly array.
                If RptNo = "JBPLM" Or RptNo = "CTPLM" Then UpdateArray = True
                ' JBPLS and CTPLS add to the current-period total only between sFromYMD and
                ' sToYMD, but still post to the monthly array. Other report numbers reach only the
                ' last-year array.
                If RptNo = "JBPLS" Or RptNo = "CTPLS" Then
                    If sX >= sFromYMD And sX <= sToYMD Then
                        If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                            AryCrtPd(ArySub) += CreditV
                        Else
                            AryCrtPd(ArySub) -= CreditV
                        End If
                        If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then
                            AryCrtPd(ArySub) += DebitV
                        Else
                            AryCrtPd(ArySub) -= DebitV
                        End If
                    End If
                    UpdateArray = True
                End If
                ' Last-year lines never enter AryAct12Mths.
                If UpdateArray And Not IsLastYear Then
                    If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then
                        AryAct12Mths(TranMonth, ArySub) += CreditV
                    Else
                        AryAct12Mths(TranMonth, ArySub) -= CreditV
                    End If
                    If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then
                        AryAct12Mths(TranMonth, ArySub) += DebitV
                    Else
                        AryAct12Mths(TranMonth, ArySub) -= DebitV
                    End If
                End If
                ' The job is marked active for any accepted line, last-year lines included.
                JobIsActive(JobSub) = True
            End If
        End If
    End Sub
    '
    Public Sub Read_PLM_JournalTransactions()

        JnlRecsRead = 0 : RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Job transactions ..."
        ReadingDBase.Show()

        sCurrentFile = DataSource.ODBCDataFile

        Dim result As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction)
        Dim jtService As New MYOB.AccountRight.SDK.Services.GeneralLedger.JournalTransactionService(APIConfig, Nothing, APITokens)
        Dim jtCollection As New Collection
        Dim JTRec As New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.JournalTransaction
        ' Skip starts at -100 so the first pass adds 100 and requests from record 0.
        PageTopV = 100 : PageSkipV = -100
        Do While True
            Try
                PageSkipV += 100
                ' OData filter: from sODBCStartDate inclusive to sAPIToDatePlusOne exclusive, 100
                ' records per page; the loop ends on the first empty page.
                sX = "?$filter=DateOccurred ge datetime'" & sODBCStartDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
                sX += "&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                result = jtService.GetRange(APIDataFile, sX, APICredentials)
                If result.Items.Count = 0 Then Exit Do
                For Each JTRec In result.Items
                    jtCollection.Add(JTRec)
                Next
            Catch ex As Exception
                sX = "Error while reading Job Transactions: " & vbCrLf & InterpretMYOBException(ex)
                ' A timeout lets the user retry; any other error, or declining, closes the loading
                ' form and leaves with Okay False.
                If TimeOutError Then
                    sX &= "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' A retry restarts from the first page and empties the collection, so pages
                    ' already read are not added twice.
                    PageTopV = 100 : PageSkipV = -100 : TimeOutError = 0 : jtCollection.Clear()
                End If
            End Try
        Loop

        For Each JTRec In jtCollection
            ' The loading form is swapped for the progress bar at the first record.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = jtCollection.Count
                Progress.Text = "Reading transaction details ..." : Progress.Show()
                ProgressShowing = True
            End If
            ' Only the first 10 characters are kept; later code slices them by fixed positions as
            ' dd/mm/yyyy or mm/dd/yyyy.
            sXDate = Left$(CStr(JTRec.DateOccurred.Value), 10)
            sJournalType = JTRec.JournalType.ToString
            sTransType = JTRec.SourceTransaction.TransactionType
            For LineNbr = 0 To JTRec.Lines.Count - 1
                Try
                    ' Any exception while reading the job, such as a line without one, leaves
                    ' JobSub at 0 and skips the line.
                    sCrtJobCode = UCase(JTRec.Lines(LineNbr).Job.Number)
                    XCrtGuid = JTRec.Lines(LineNbr).Job.UID
                    If sCrtJobCode = "'" Then sCrtJobCode = ""
                    If sCrtJobCode = "" Then Continue For
                    JobSub = 0
                    ' With no jobs loaded, GetJobDetails runs instead of the search; the line goes
                    ' on only if JobSub ends at 1 or more.
                    If TotJobSub > 0 Then
                        JobSub = BinarySearch(JobCode, sCrtJobCode, TotJobSub)
                    Else
                        GetJobDetails()
                    End If
                    If JobSub < 1 Then Continue For
                Catch er As Exception
                    JobSub = 0
                End Try
                If JobSub < 1 Or JTRec.Lines(LineNbr).Amount = 0 Then Continue For
                Try
                    ' A line whose account cannot be read is skipped.
                    sCrtAcCode = JTRec.Lines(LineNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                Catch et As Exception
                    Continue For
                End Try
                ' When ExcludeOther is set, accounts starting with 8 or 9 are dropped.
                sCrtLD = Left$(sCrtAcCode, 1) : If sCrtLD > "6" And ExcludeOther Then Continue For
                AmtV = JTRec.Lines(LineNbr).Amount
                IsCreditValue = False : If JTRec.Lines(LineNbr).IsCredit Then IsCreditValue = True
                '
                If IsCreditValue Then
                    ' Sign rule: credits on accounts starting with 1, 5, 6 or 9 and debits on 2,
                    ' 3, 4 or 8 are negated. For example, a 100 debit to a 4-account becomes -100,
                    ' while a 100 credit to it stays +100.
                    If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then AmtV = -AmtV
                Else
                    If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then AmtV = -AmtV
                End If
                If AmtV = 0 Then Continue For
                sXThisDate = Mid$(sXDate, 7, 4) & "-" & Mid$(sXDate, 4, 2) & "-" & Left$(sXDate, 2)
                UpdateJobValues()
            Next LineNbr
            ' RecCount counts journal records, not lines, which matches the progress maximum.
            RecCount += 1
            Progress.PBar.Value = RecCount : Application.DoEvents()
        Next
        ' With no records, the loading form was never closed in the loop, so it closes here.
        If RecCount = 0 Then ReadingDBase.Close()
        If ProgressShowing Then Progress.Hide() : Progress.Close() : ProgressShowing = False
    End Sub

End Module
