' Reads general ledger register activity and account budgets from an AccountRight company file
' through the MYOB SDK. It appends them as rows to module-level parallel transaction arrays
' (AryAcSub, ArySrc, AryDate, AryAmtAlloc and the rest), and TotArySub counts the rows. Accounts
' are matched against AcCode by BinarySearch, so AcCode and TotAcSub must be loaded before either
' reader runs. Before any row goes past MaxArySub, ExpandTransArrays grows every parallel array
' together. CheckFirstMonth checks the start date against the accounting year, and GetCompanyName
' maps a company name to a short code.
Imports System.Data.Odbc
Imports System.Net.Http
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Extension

Partial Module ToolRawData

    ''' <summary>
    ''' Indexed like AcCode, from 1 to TotAcSub; GetOpeningBalances only adds into it and never
    ''' clears it.
    ''' </summary>
    Dim AcOpeningBal() As Decimal
    Dim CrtYear, PriorYear As Boolean

    ' Get Opening balances from API extracted values from MY file

    Private Sub GetOpeningBalances()

        Dim MM As Short = 0
        ' sODBCFromDate is read as yyyy-mm-dd, so "2023-07-01" becomes "01/07/2023".
        sXDate = Right(sODBCFromDate, 2) & "/" & Mid(sODBCFromDate, 6, 2) & "/" & Left(sODBCFromDate, 4)

        MM = 0

        Dim XData As Contracts.Version2.PagedCollection(Of Contracts.Version2.GeneralLedger.AccountRegister)
        Dim Trns As New Services.GeneralLedger.AccountRegisterService(APIConfig, Nothing, APITokens)
        Dim ARec As Contracts.Version2.GeneralLedger.AccountRegister

        Try
            ' Register rows come back ordered by account display ID; if the first fetch fails, a
            ' message is shown, Okay is set False and no rows are added.
            sX = "?$Orderby=Account/DisplayID "
            XData = Trns.GetRange(APIDataFile, sX, APICredentials)
        Catch ex As Exception
            sX = "No Account entries found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try


        sXDate = "01/" & Mid(sODBCFromDate, 6, 2) & "/" & Left(sODBCFromDate, 4)

        ' Processes the current page, then follows NextPageLink until no page remains.
        Do
        For Each ARec In XData.Items

            sCrtAcCode = ARec.Account.DisplayID
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            ' Only accounts with a positive subscript from BinarySearch are used; their code must
            ' start below "4" and their type must not be "H". The code test compares first
            ' characters as strings.
            If AcSub > 0 And Left(sCrtAcCode, 1) < "4" And AcType(AcSub) <> "H" Then

                TotV = ARec.Activity
                XMth = ARec.Month
                XYear = ARec.Year
                sMM = XMth
                If Len(sMM) = 1 Then sMM = "0" & sMM
                ' Builds yyyymm keys so that string order matches month order. With a from date of
                ' 2023-07-01, June 2023 gives "202306", which is below "202307", so June activity
                ' counts toward the opening balance and July activity does not.
                sX = XYear & sMM
                sX1 = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2)
                If TotV <> 0 And sX < sX1 Then AcOpeningBal(AcSub) = AcOpeningBal(AcSub) + TotV

            End If
        Next
            If XData.NextPageLink Is Nothing Then Exit Do
            XData = Trns.GetRange(APIDataFile, XData.NextPageLink.Query, APICredentials)
        Loop

        ' Each account with a nonzero total becomes one "Balance" row dated the first of the start
        ' month; zero totals add no row.
        For AcSub = 1 To TotAcSub
            If AcOpeningBal(AcSub) <> 0 Then
                TotArySub += 1
                ' Growing the arrays before assigning keeps the new subscript within the bounds of
                ' every parallel array.
                If TotArySub > MaxArySub Then ExpandTransArrays()
                AryAcSub(TotArySub) = AcSub
                ArySrc(TotArySub) = "Balance"
                AryDate(TotArySub) = "01/" & Mid(sODBCFromDate, 6, 2) & "/" & Left(sODBCFromDate, 4)
                AryAmtAlloc(TotArySub) = AcOpeningBal(AcSub)
            End If
        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If


    End Sub

    Private Sub GetBudgets()

        Progress.PBar.Minimum = 0
        Progress.Text = "Reading Budget figures ..."
        RecCount = 0
        Dim iCount As Integer = 0
        Dim AEntry As Decimal = 0

        ' Both keys are yyyymmdd; the from key always uses day 01. For example, 2023-07-15 to
        ' 2024-06-30 gives "20230701" and "20240630".
        sXFromDate = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2) & "01"
        sXToDate = Left(sODBCToDate, 4) & Mid(sODBCToDate, 6, 2) & Mid(sODBCToDate, 9, 2)

        Dim XData As Contracts.Version2.PagedCollection(Of Contracts.Version2.GeneralLedger.AccountBudget)
        Dim Trns As New Services.GeneralLedger.AccountBudgetService(APIConfig, Nothing, APITokens)
        Dim cols As New Collection
        Dim ABudget As New Contracts.Version2.GeneralLedger.AccountBudget


        Try
            XData = Trns.GetRange(APIDataFile, "", APICredentials)
        Catch ex As Exception
            sX = "No Account Budgets found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try


        For Each ABudget In XData.Items
            ' Only budgets for the financial year equal to CurrentYear are read.
            If ABudget.FinancialYear = CurrentYear Then
                For RecNbr = 0 To UBound(ABudget.Budgets)
                    sCrtAcCode = ABudget.Budgets(RecNbr).Account.DisplayID
                    AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                    ' BPFlag "B" takes codes whose first character is below "4", and "P" takes
                    ' codes above "3"; any other flag value takes nothing.
                    If (BPFlag = "B" And Left(sCrtAcCode, 1) < "4") Or (BPFlag = "P" And Left(sCrtAcCode, 1) > "3") Then
                        iMth = 0
                        ' Tries up to twelve monthly entries by index; an error on any entry is
                        ' swallowed by the empty Catch, and the loop moves on to the next month.
                        Do While iMth <= 11
                            Try
                                MM = ABudget.Budgets(RecNbr).MonthlyBudgets(iMth).Month
                                sMM = MM
                                If Len(sMM) = 1 Then sMM = "0" & sMM
                                XYear = ABudget.Budgets(RecNbr).MonthlyBudgets(iMth).Year
                                XAmt = ABudget.Budgets(RecNbr).MonthlyBudgets(iMth).Amount
                                If XAmt <> 0 Then
                                    ' Amounts on accounts starting 2, 3, 4 or 8 are negated, so a
                                    ' budget of 500 on 4-1000 is stored as -500.
                                    If Left(sCrtAcCode, 1) = "2" Or Left(sCrtAcCode, 1) = "3" Or Left(sCrtAcCode, 1) = "4" Or Left(sCrtAcCode, 1) = "8" Then XAmt = 0 - XAmt
                                    sXDate = "01/" & sMM & "/" & XYear

                                    ' With the range above, June 2024 gives "20240601", which
                                    ' falls inside it; July 2024 gives "20240701", which is past
                                    ' "20240630" and is dropped.
                                    sX = XYear & sMM & "01"
                                    If XAmt <> 0 And (sX >= sXFromDate And sX <= sXToDate) Then
                                        ' In-range budget lines whose account is not found in
                                        ' AcCode are skipped.
                                        If AcSub > 0 Then
                                            TotArySub += 1
                                            If TotArySub > MaxArySub Then ExpandTransArrays()
                                            AryAcSub(TotArySub) = AcSub
                                            ArySrc(TotArySub) = "Budget"
                                            AryDate(TotArySub) = sXDate
                                            AryAmtAlloc(TotArySub) = XAmt
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                            iCount = -1
                            iMth += 1

                        Loop

                    End If
                Next

            End If
        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

    ''' <summary>
    ''' Grows all parallel transaction arrays by 300 slots and keeps their contents. Any new
    ''' parallel array needs a line here, or rows past the old size would fall outside its bounds.
    ''' </summary>
    Sub ExpandTransArrays()

        MaxArySub += 300

        ReDim Preserve AryCardUID(MaxArySub)
        ReDim Preserve AryAcSub(MaxArySub)
        ReDim Preserve AryAcSrcID(MaxArySub)
        ReDim Preserve AryRef(MaxArySub)
        ReDim Preserve ArySrc(MaxArySub)
        ReDim Preserve AryDate(MaxArySub)
        ReDim Preserve AryInvAmt(MaxArySub)
        ReDim Preserve AryAmtAlloc(MaxArySub)
        ReDim Preserve AryGSTAmt(MaxArySub)
        ReDim Preserve AryGSTCode(MaxArySub)
        ReDim Preserve AryIsCredit(MaxArySub)
        ReDim Preserve AryAmtPaid(MaxArySub)
        ReDim Preserve AryDatePaid(MaxArySub)
        ReDim Preserve AryPrePeriod(MaxArySub)
        ReDim Preserve AryMemo(MaxArySub)
        ReDim Preserve AryLineMemo(MaxArySub)
        ReDim Preserve AryItemUID(MaxArySub)
        ReDim Preserve AryCatgyUID(MaxArySub)
        ReDim Preserve AryCatgyCode(MaxArySub)
        ReDim Preserve AryJobUID(MaxArySub)
        ReDim Preserve AryJobCode(MaxArySub)
        ReDim Preserve AryJobName(MaxArySub)
        ReDim Preserve AryTaxCode(MaxArySub)
        ReDim Preserve AryTaxReportingMthd(MaxArySub)
        ReDim Preserve AryForeignCode(MaxArySub)
        ReDim Preserve AryGJSignChanged(MaxArySub)

    End Sub

    ''' <summary>
    ''' Results come back through the ByRef arguments. MM is 0 when the start month is wrong. YY is
    ''' 0 when the start matches neither this year nor last year. Otherwise CrtYear or PriorYear
    ''' shows which year it is.
    ''' </summary>
    Private Sub CheckFirstMonth(ByRef CrtYear As Boolean, ByRef PriorYear As Boolean, ByRef MM As Short, ByRef YY As Short)

        MM = CShort(Val(Mid(sODBCFromDate, 6, 2)))

        ' On this path only MM is reset; CrtYear, PriorYear and YY are left as the caller passed
        ' them.
        If MM <> FirstMonthForReporting Then
            sX1 = Months(FirstMonthForReporting)
            sTxt = "Balances can be provided only for the first month in the accounting year " & vbCrLf & vbCrLf
            sTxt = sTxt & "Please use " & sX1 & " as the first month"
            iMsgR = MsgBox(sTxt, Title:="Starting Date")
            MM = 0
            Exit Sub
        End If
        CrtYear = False
        PriorYear = False
        YY = CurrentYear
        MM = FirstMonthForReporting
        ' A year that does not begin in January started in the previous calendar year. With
        ' CurrentYear 2024 and first month 7, sX1 is "202307" and sX2 is "202207".
        If MM <> 1 Then
            YY -= 1
        End If
        sMM = MM
        If Len(sMM) = 1 Then sMM = "0" & sMM
        sX1 = YY & sMM
        YY -= 1
        sX2 = YY & sMM
        sX = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2)

        If sX1 = sX Then CrtYear = True
        If sX2 = sX Then PriorYear = True
        ' A start date that matches neither key leaves both flags False and YY set to 0.
        If CrtYear = False And PriorYear = False Then
            sTxt = "Balances can be provided only for the start of THIS accounting year," & vbCrLf
            sTxt = sTxt & Space(4) & "or the start of LAST accounting year." & vbCrLf
            iMsgR = MsgBox(sTxt, Title:="Starting Date")
            YY = 0
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Matches substrings of the upper-cased name in order, so when several match, the last one
    ''' wins; with no match, sX stays empty.
    ''' </summary>
    Private Sub GetCompanyName(ByRef ReportCompany As String, ByRef sX As String)

        sX = ""
        If InStr(UCase(ReportCompany), "FUNDING LIM") > 0 Then sX = "1AFL"
        If InStr(UCase(ReportCompany), "SERVICES") > 0 Then sX = "2AFSL"
        If InStr(UCase(ReportCompany), "DRATATRO LIM") > 0 Then sX = "3AL"
        If InStr(UCase(ReportCompany), "JALTEVIO") > 0 Then sX = "4SFL"
        If InStr(UCase(ReportCompany), "FUNDING 2") > 0 Then sX = "5AF2LP"
        If InStr(UCase(ReportCompany), "L & F") > 0 Then sX = "6LFP"

    End Sub

End Module
