' Reads ledger data from an AccountRight company file through the MYOB SDK services into
' module-level arrays for later use. ReadProfitAndLoss asks for one accrual-basis profit and loss
' summary for the sODBCFromDate to sODBCToDate range, and keeps only totals whose codes are found
' in AcCode. ReadActiviesByID and ReadMainAccounts follow NextPageLink until it is absent,
' gathering all records before copying them into arrays and then setting their read flags. When a
' service call fails, they show a message box, set Okay to False and return without setting those
' flags. ReadMainActivities calls no service; it resets its arrays and passes zeroes and an empty
' name to DataTransfer.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.TimeBilling
Imports MYOB.AccountRight.SDK.Services.Tax
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.PayrollDetails
Imports MYOB.AccountRight.SDK.Contracts.Version2.Tax
Imports MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.CompanyFile
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report.ProfitAndLossSummary


Partial Module ODBCRoutines


    ''' <summary>
    ''' BinarySearch is given AcCode and TotAcSub, so the account list must already be loaded before
    ''' this runs.
    ''' </summary>
    Public Sub ReadProfitAndLoss()
        ' These arrays are sized like the account list, so a position found in AcCode indexes them
        ' directly; ProfitLossCurrency is cleared here but not filled.
        ReDim ProfitLossAcCode(MaxAcSub)
        ReDim ProfitLossTotal(MaxAcSub)
        ReDim ProfitLossCurrency(MaxAcSub)
        Dim End_Of_File As Boolean = False
        Dim Proft_Loss_Collection As PagedCollection(Of ProfitAndLossSummary) = Nothing
        Dim P_And_L_Service = New ProfitAndLossSummaryService(APIConfig, Nothing, APITokens)
        Dim My_Proft_Loss As New ProfitAndLossSummary
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Profit & Loss ..."
        ReadingDBase.Show()
        Try
            ' The date strings go into the query exactly as held, with accrual basis and year-end
            ' adjustments requested.
            sX = "?StartDate=" & sODBCFromDate & "&EndDate=" & sODBCToDate & "&ReportingBasis=Accrual&YearEndAdjust=true"
            My_Proft_Loss = P_And_L_Service.Get(APIDataFile, sX, APICredentials)
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error while reading Profit & Loss: " & vbCrLf
            sX = sX & InterpretMYOBException(ex) & vbCrLf
            N = MsgBox(sX, vbOKOnly, "Error reading Profit & Loss")
            Okay = False
            Exit Sub
        End Try
        For Each Acc In My_Proft_Loss.AccountsBreakdown
            ' The progress form is set up on the first row, so the request window stays up until
            ' data has arrived.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = My_Proft_Loss.AccountsBreakdown.Count
                Progress.Text = "Reading Profit & Loss ..."
                Progress.Show()
                ProgressShowing = True
            End If

            If Acc.Account.DisplayID IsNot Nothing Then
                sCrtAcCode = Acc.Account.DisplayID
                ' Only the first character of the code is compared, as a string: "4-1000" gives
                ' "4", which is greater than "3", so it is kept, while "2-1100" gives "2" and is
                ' skipped.
                sCrtLD = sCrtAcCode.Substring(0, 1)
                If sCrtLD > "3" Then
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    ' Index 0 is not used for a match, and codes missing from AcCode are dropped.
                    If AcSub > 0 Then
                        ProfitLossAcCode(AcSub) = sCrtAcCode
                        ProfitLossTotal(AcSub) = Acc.AccountTotal
                    End If
                End If
            End If

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            ' Stopping early leaves the remaining totals at the defaults set by ReDim.
            If EscapeKeyPressed Then Exit For
        Next
        ' With no breakdown rows the loop never closed the request window, so it is closed here.
        If RecCount = 0 Then ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub
    End Sub


#Region "Activities"

    Public Sub ReadActiviesByID()
        TotActivitySub = 0
        MaxActivitySub = 0
        ' The arrays start with one slot; records are stored from index 1 and slot 0 is unused.
        ReDim DT_ActivityUID(MaxActivitySub)
        ReDim DT_ActivityNumber(MaxActivitySub)
        ReDim DT_ActivityName(MaxActivitySub)
        ReDim DT_ActivityAccountCode(MaxActivitySub)
        ReDim DT_ActivityIsHourly(MaxActivitySub)

        Dim Activities As PagedCollection(Of Activity) 'will hold the Activity records
        Dim Activity_ID_Service = New ActivityService(APIConfig, Nothing, APITokens)
        Dim Activity_Collection = New Collection 'temporary collection of the records
        Dim My_Activity As Activity
        'Try reading from first record

        Try
            ' An empty query fetches the first page; each later page comes from the previous
            ' page's NextPageLink query.
            Activities = Activity_ID_Service.GetRange(APIDataFile, "", APICredentials)
            For Each My_Activity In Activities.Items
                Activity_Collection.Add(My_Activity)
            Next
            Do While Activities.NextPageLink IsNot Nothing
                Activities = Activity_ID_Service.GetRange(APIDataFile, Activities.NextPageLink.Query, APICredentials)
                For Each My_Activity In Activities.Items
                    Activity_Collection.Add(My_Activity)
                Next
            Loop

        Catch ex As Exception
            ' A failure on any page discards every record gathered so far, leaving the arrays at
            ' one slot and ActivitiesRead unset.
            sX = "Error reading Activities: " & ex.Message
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            Exit Sub
        End Try

        For Each My_Activity In Activity_Collection
            'Add it to the array
            If Not My_Activity.IsActive Then Continue For
            TotActivitySub = TotActivitySub + 1
            ' Arrays grow 20 slots at a time: the first active record makes TotActivitySub 1,
            ' above 0, so MaxActivitySub becomes 20; the 21st makes it 40.
            If TotActivitySub > MaxActivitySub Then
                MaxActivitySub = MaxActivitySub + 20
                ReDim Preserve DT_ActivityUID(MaxActivitySub)
                ReDim Preserve DT_ActivityNumber(MaxActivitySub)
                ReDim Preserve DT_ActivityName(MaxActivitySub)
                ReDim Preserve DT_ActivityAccountCode(MaxActivitySub)
                ReDim Preserve DT_ActivityIsHourly(MaxActivitySub)
            End If
            DT_ActivityUID(TotActivitySub) = My_Activity.UID.ToString
            DT_ActivityNumber(TotActivitySub) = My_Activity.DisplayID
            DT_ActivityName(TotActivitySub) = My_Activity.Name
            ' An activity without chargeable details or an income account throws on this chain,
            ' and an empty code is stored instead.
            Try
                DT_ActivityAccountCode(TotActivitySub) = My_Activity.ChargeableDetails.IncomeAccount.DisplayID
            Catch ex As Exception
                DT_ActivityAccountCode(TotActivitySub) = ""
            End Try
            Try
                ' Only a type named "Hourly" gives "Y"; any other type, or an error reading it,
                ' gives "N".
                If My_Activity.Type.ToString = "Hourly" Then
                    DT_ActivityIsHourly(TotActivitySub) = "Y"
                Else
                    DT_ActivityIsHourly(TotActivitySub) = "N"
                End If
            Catch ex As Exception
                DT_ActivityIsHourly(TotActivitySub) = "N"
            End Try

        Next
        ActivitiesRead = True

    End Sub

    Public Sub ReadMainAccounts()
        Dim Uid As String
        Dim Code As String
        Dim Nam As String
        Dim i As Short
        i = 0
        MaxMainAcSub = 0
        TotMainAcSub = 0
        ReDim MainAcUID(MaxMainAcSub)
        ReDim MainAcCode(MaxMainAcSub)
        ReDim MainAcName(MaxMainAcSub)
        Dim Accounts As PagedCollection(Of Account) 'will hold the Account records
        Dim Account_Service = New AccountService(APIConfig, Nothing, APITokens)
        Dim Account_Collection = New Collection 'temporary collection of the account records
        Dim My_Account As New Account
        'Try reading from first record

        Try
            ' Accounts are requested ordered by DisplayID, so Dt_UpdateMainAccounts receives them
            ' in code order.
            sX = "?$Orderby=DisplayID"
            Accounts = Account_Service.GetRange(APIDataFile, sX, APICredentials)
            For Each My_Account In Accounts.Items
                Account_Collection.Add(My_Account)
            Next
            Do While Accounts.NextPageLink IsNot Nothing
                Accounts = Account_Service.GetRange(APIDataFile, Accounts.NextPageLink.Query, APICredentials)
                For Each My_Account In Accounts.Items
                    Account_Collection.Add(My_Account)
                Next
            Loop

        Catch ex As Exception
            sX = "Error reading Accounts: " & ex.Message
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            Exit Sub
        End Try

        For Each My_Account In Account_Collection
            Uid = My_Account.UID.ToString
            Code = My_Account.DisplayID
            Nam = My_Account.Name


            ' Each account goes to DataTransfer along with the running counters; this sub does not
            ' change them after resetting them.
            DataTransfer.Dt_UpdateMainAccounts(Uid, Code, Nam, TotMainAcSub, MaxMainAcSub)
        Next
        ' Both flags are set even when no accounts were returned.
        MainAccountsRead = True
        BSAcsLoaded = True

    End Sub


    Public Sub ReadMainActivities()
        Dim MainActvID As Integer = 0
        Dim MainActAcID As Integer = 0
        Dim MainActAcName As String = ""


        Dim i As Short
        Dim Acct As Short
        i = 0
        MaxMainActSub = 0
        TotMainActSub = 0
        ReDim MainActID(MaxMainActSub)
        ReDim MainActAccID(MaxMainActSub)
        ReDim MainActAccName(MaxMainActSub)

        ' The update is called once with zero IDs and an empty name, just after the arrays are
        ' reset to one slot.
        DataTransfer.Dt_UPdateMainActitities(MainActvID, MainActAcID, MainActAcName, TotMainActSub, MaxMainActSub)
        ' The flag is set every time, as no call here can fail and return early.
        MainActivitysRead = True

    End Sub

#End Region

End Module
