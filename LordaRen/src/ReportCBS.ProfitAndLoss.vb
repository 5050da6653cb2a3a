' Loads profit and loss totals from the AccountRight API into the current file's account balance
' arrays. It also rolls detail balances up into header accounts, appends account records to a
' growing list, and checks account code format. Read_CBS_ProfitAndLoss fills FileAcBalance for the
' file indexed by FileNbr, and UpdateFileHeaderTotals then adds those balances into parent
' entries. Every routine here writes shared module-level scratch variables such as sX, sX1, K and
' J, so calling one overwrites values another may still be using.
Option Explicit On
Imports System.Data.OleDb
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report.ProfitAndLossSummary
Imports MYOB.AccountRight.Sdk.Contracts.Version2
Imports MYOB.AccountRight.Sdk.Services
Imports LordaRen.AccountType

Partial Module ReportCBS
    Public Sub Read_CBS_ProfitAndLoss()

        Dim PageOfPandL As PagedCollection(Of ProfitAndLossSummary) = Nothing
        Dim cPandL = New ProfitAndLossSummaryService(APIConfig, Nothing, APITokens)
        Dim collapsedPandL = New ProfitAndLossSummary
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Profit & Loss details ..."
        ReadingDBase.Show()

        Try
            ' Both dates are sent as the request's query string, with accrual basis and year-end
            ' adjustments included.
            sX = "?StartDate=" & sODBCFromDate & "&EndDate=" & sODBCToDate & "&ReportingBasis=Accrual&YearEndAdjust=true"
            collapsedPandL = cPandL.Get(APIDataFile, sX, APICredentials)
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error while reading Profit & Loss: " & vbNewLine
            sX = sX & InterpretMYOBException(ex) & vbNewLine
            N = MsgBox(sX, vbOKOnly, "Error reading Profit & Loss")
            Okay = False
            Exit Sub
        End Try

        For Each AcTotals In collapsedPandL.AccountsBreakdown
            ' The wait form gives way to the progress bar only once the first breakdown row
            ' arrives.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = collapsedPandL.AccountsBreakdown.Count
                Progress.Text = "Reading Profit & Loss ..."
                Progress.Show()
                ProgressShowing = True
            End If

            If AcTotals.Account.DisplayID IsNot Nothing Then
                sCrtAcCode = AcTotals.Account.DisplayID
                sCrtLD = Left$(sCrtAcCode, 1)
                ' Only codes whose first character sorts after "3" are loaded, so "4-1000" is kept
                ' and "2-1000" is skipped.
                If sCrtLD > "3" Then
                    For FileAcSub = 1 To TotalAcs(FileNbr)
                        If FileAcCode(FileNbr, FileAcSub) = sCrtAcCode Then
                            ' The first matching code takes the total scaled by the company
                            ' percentage, so 1000 at CompanyPC 50 gives 500.
                            FileAcBalance(FileNbr, FileAcSub) = AcTotals.AccountTotal * (CompanyPC / 100)
                            Exit For
                        End If
                    Next
                End If
            End If

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then
                Exit For
            End If
        Next

        ' With no breakdown rows, the loop never closed the wait form, so it is closed here.
        If RecCount = 0 Then
            ReadingDBase.Close()
        End If
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then
        End If

    End Sub
    Private Sub UpdateFileHeaderTotals(ByRef FileNbr As Int16)

        ' Every non-detail balance is zeroed first, so rollups start from detail figures alone.
        For FileAcSub = 1 To TotalAcs(FileNbr)
            If FileAcType(FileNbr, FileAcSub) <> "D" Then
                FileAcBalance(FileNbr, FileAcSub) = 0
            End If
        Next

        ' Each detail balance is added to the first entry whose code matches its parent code. An
        ' intercompany account is skipped only when ExcludeInterCompany is set.
        For FileAcSub = TotalAcs(FileNbr) To 1 Step -1
            sCrtAcType = FileAcType(FileNbr, FileAcSub)
            sX = FileAcName(FileNbr, FileAcSub)
            sX1 = FileAcCode(FileNbr, FileAcSub)
            If sCrtAcType = "D" Then
                If Not ExcludeInterCompany Or Not FileAcInterCo(FileNbr, FileAcSub) Then
                    sCrtAcCode = FileAcParentCode(FileNbr, FileAcSub)
                    K = 0
                    For J = 1 To TotalAcs(FileNbr)
                        If FileAcCode(FileNbr, J) = sCrtAcCode Then
                            K = J
                            Exit For
                        End If
                    Next
                    If K > 0 Then
                        FileAcBalance(FileNbr, K) = FileAcBalance(FileNbr, K) + FileAcBalance(FileNbr, FileAcSub)
                    End If
                End If
            End If
        Next

        ' Walking from the end pushes each "UH" header's total into its parent before that parent,
        ' if it appears earlier, is itself added upward.
        For FileAcSub = TotalAcs(FileNbr) To 1 Step -1
            sCrtAcType = FileAcType(FileNbr, FileAcSub)
            sX = FileAcName(FileNbr, FileAcSub)
            If sCrtAcType = "UH" Then
                If Not ExcludeInterCompany Or Not FileAcInterCo(FileNbr, FileAcSub) Then
                    sCrtAcCode = FileAcParentCode(FileNbr, FileAcSub)
                    K = 0
                    For J = 1 To TotalAcs(FileNbr)
                        If FileAcCode(FileNbr, J) = sCrtAcCode Then
                            K = J
                            Exit For
                        End If
                    Next
                    If K > 0 Then
                        FileAcBalance(FileNbr, K) = FileAcBalance(FileNbr, K) + FileAcBalance(FileNbr, FileAcSub)
                    End If
                End If
            End If
        Next

    End Sub
    Private Sub UpdateAccountList()

        TotAcListSub = TotAcListSub + 1

        ' Capacity grows in steps of 100, and Preserve keeps existing entries. For example, a
        ' 101st entry with MaxAcListSub at 100 raises it to 200.
        If TotAcListSub > MaxAcListSub Then
            MaxAcListSub = MaxAcListSub + 100
            ReDim Preserve AcUID(MaxAcListSub)
            ReDim Preserve AcCode(MaxAcListSub)
            ReDim Preserve AcName(MaxAcListSub)
            ReDim Preserve AcType(MaxAcListSub)
            ReDim Preserve AcSubType(MaxAcListSub)
            ReDim Preserve AcLevel(MaxAcListSub)
            ReDim Preserve AcClassType(MaxAcListSub)
            ReDim Preserve AcParentCode(MaxAcListSub)
        End If

        ' The fields of Ac are copied into the same index across all parallel arrays, which keeps
        ' them aligned.
        AcUID(TotAcListSub) = Ac.UID
        AcCode(TotAcListSub) = Ac.Code
        AcName(TotAcListSub) = Ac.Name
        AcType(TotAcListSub) = Ac.Type
        AcSubType(TotAcListSub) = Ac.SubType
        AcLevel(TotAcListSub) = Ac.Level
        AcClassType(TotAcListSub) = Ac.ClassType
        AcParentCode(TotAcListSub) = Ac.ParentCode

    End Sub
    Private Sub IsCodeValid(ByRef sX As String, ByRef Okay As Boolean)
        Okay = False
        ' A valid code is six characters with a dash second and a leading digit from 1 to 9, so
        ' "4-1100" passes and "0-1100" fails.
        If Len(sX) = 6 And Mid$(sX, 2, 1) = "-" Then
            sX1 = Left$(sX, 1)
            If Val(sX1) >= 1 And Val(sX1) <= 9 Then
                Okay = True
            End If
        End If
    End Sub

End Module
