' Supports consolidation reporting by parsing account descriptions for a group name, a
' consolidation percentage, a short company name and intercompany markers. It registers each
' company data file with its percentage, grows and fills the per-file (FileAc*) and temporary
' (TempAc*) account arrays, and loads balance-sheet totals from the AccountRight API. All routines
' share module-level state such as FileNbr, NbrFiles, CompanyPC, TotalAcs, sCrtAc* and Okay rather
' than returning values. Read_CBS_BalanceSheet expects the current file's accounts to be loaded
' already with AddFileHeaders. It also expects CompanyPC to hold that file's percentage.
Partial Module ReportCBS
    ''' <summary>
    ''' Registers one more company data file for consolidation. When a CONPL report follows a CONTB
    ''' run (RptNo/RptWas), the count is not advanced, so the slot at NbrFiles is written again.
    ''' CompanyPC is read from module state, not passed in. Past MaxFiles nothing is stored,
    ''' ValidFile is left as it was, and the user is told the limit.
    ''' </summary>
    Private Sub UpdateNbrFiles(ByRef FileNbr As Short, ByRef NbrFiles As Short, ByRef sCompanyAbbr As String)
        If RptNo = "CONPL" And RptWas = "CONTB" Then
        Else
            NbrFiles = NbrFiles + 1
        End If
        If NbrFiles <= MaxFiles Then
            ValidFile = True
            PercentsFound = PercentsFound + 1
            CompanyPercent(NbrFiles) = CompanyPC
            ' The abbreviation is cut to at most 10 characters, e.g. "NORTHWESTERN" becomes
            ' "NORTHWESTE".
            CompanyAbbrev(NbrFiles) = Left(sCompanyAbbr, 10)
        Else
            sTxt = "Maximum data files for consolidation is " & MaxFiles
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Maximum data files")
        End If
    End Sub
    ''' <summary>
    ''' Grows every account array by 100 slots while keeping current contents. ReDim Preserve may
    ''' only change the last bound of the two-dimensional FileAc arrays, so their file dimension
    ''' stays at MaxFiles, and MaxFiles must not differ from the bound they were created with.
    ''' </summary>
    Private Sub IncreaseArrays()
        MaxAcSub = MaxAcSub + 100
        ReDim Preserve FileAcCode(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcName(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcType(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcLevel(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcClass(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcInterCo(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcBalance(MaxFiles, MaxAcSub)
        ReDim Preserve FileAcParentCode(MaxFiles, MaxAcSub)
        ReDim Preserve TempAcCode(MaxAcSub)
        ReDim Preserve TempAcName(MaxAcSub)
        ReDim Preserve TempAcType(MaxAcSub)
        ReDim Preserve TempAcLevel(MaxAcSub)
        ReDim Preserve TempAcClass(MaxAcSub)
        ReDim Preserve TempAcInterCo(MaxAcSub)
        ReDim Preserve TempAcBalance(MaxAcSub)
        ReDim Preserve TempAcCommon(MaxAcSub)
        ReDim Preserve TempAcParentCode(MaxAcSub)
        ReDim Preserve PLAcID(MaxAcSub)
        ReDim Preserve PLAcCode(MaxAcSub)
        ReDim Preserve PLAcType(MaxAcSub)
        ReDim Preserve PLAcBal(MaxAcSub)
        ReDim Preserve PLPrevBal(MaxAcSub)
    End Sub
    ''' <summary>
    ''' Appends the current header account (sCrtAc*, CrtLevel, sAcClass) to the temporary list.
    ''' TotAcSub is advanced before writing, so entries start at index 1 and TotAcSub ends on the
    ''' last filled slot. Balance, common count and parent code start at zero, and the entry is not
    ''' intercompany.
    ''' </summary>
    Private Sub AddTempHeaders()
        TotAcSub = TotAcSub + 1
        TempAcCode(TotAcSub) = sCrtAcCode
        TempAcName(TotAcSub) = sCrtAcName
        TempAcType(TotAcSub) = sCrtAcType
        TempAcLevel(TotAcSub) = CrtLevel
        TempAcClass(TotAcSub) = sAcClass
        TempAcInterCo(TotAcSub) = False
        TempAcBalance(TotAcSub) = 0
        TempAcCommon(TotAcSub) = 0
        TempAcParentCode(TotAcSub) = 0
        For FileNbr = 1 To NbrFiles
        Next
    End Sub
    ''' <summary>
    ''' Same append as AddTempHeaders, but into the row of data file FileNbr, with TotalAcs(FileNbr)
    ''' counting that file's accounts from 1. FileNbr must already point at the file being loaded.
    ''' </summary>
    Private Sub AddFileHeaders()
        TotalAcs(FileNbr) = TotalAcs(FileNbr) + 1
        FileAcSub = TotalAcs(FileNbr)
        FileAcParentCode(FileNbr, FileAcSub) = 0
        FileAcCode(FileNbr, FileAcSub) = sCrtAcCode
        FileAcName(FileNbr, FileAcSub) = sCrtAcName
        FileAcType(FileNbr, FileAcSub) = sCrtAcType
        FileAcLevel(FileNbr, FileAcSub) = CrtLevel
        FileAcClass(FileNbr, FileAcSub) = sAcClass
        FileAcInterCo(FileNbr, FileAcSub) = False
        FileAcBalance(FileNbr, FileAcSub) = 0
        TotalAcs(FileNbr) = FileAcSub
    End Sub
    ''' <summary>
    ''' Reads account 1-0000 from the open AccountRight data file and derives sGroupName from its
    ''' description. Results arrive in pages, and NextPageLink is followed until it is absent so
    ''' every match is collected before parsing. Any API error sets Okay to False and leaves
    ''' sGroupName empty.
    ''' </summary>
    Private Sub FindGroupNameinFile()
        sGroupName = ""
        Dim FilteredPagedCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account)
        Dim AccountService As New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountService(APIConfig, Nothing, APITokens)
        Dim ColAccounts As New Collection
        Dim ColAccount As New MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account
        Try
            sX = "?$filter=DisplayID eq '1-0000'"
            ' Get link information for Account Services
            FilteredPagedCollection = AccountService.GetRange(APIDataFile, sX, APICredentials, Nothing)

            For Each Acc As Global.MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account In FilteredPagedCollection.Items ' Add page 1
                ColAccounts.Add(Acc)
            Next
            Do While Not FilteredPagedCollection.NextPageLink Is Nothing
                FilteredPagedCollection = AccountService.GetRange(APIDataFile, FilteredPagedCollection.NextPageLink.Query, APICredentials, Nothing)
                For Each Acc As Global.MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account In FilteredPagedCollection.Items ' Add pages 2+
                    ColAccounts.Add(Acc)
                Next
            Loop
        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try
        ' GetGroupName clears sGroupName on each call, so with several matches the last account's
        ' description decides the result.
        For Each ColAccount In ColAccounts
            sX = ColAccount.DisplayID
            sAcDescr = ColAccount.Description
            GetGroupName(sAcDescr, sGroupName)
        Next
    End Sub
    ''' <summary>
    ''' Extracts a group name from text such as "Group Name (North)". The text is uppercased before
    ''' searching, so matching ignores case. It must contain GROUP, an opening bracket and a closing
    ''' bracket (anywhere), and either GROUPNAME or GROUP NAME; otherwise sGroupName stays empty.
    ''' </summary>
    Private Sub GetGroupName(ByRef sAcDescr As String, ByRef sGroupName As String)
        sGroupName = ""
        Dim iBrack As Short = 0
        Dim iSpace As Short
        Dim iStart As Short = InStr(UCase(sAcDescr), "GROUP", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), "(", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), ")", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), "GROUPNAME", vbBinaryCompare)
        If iStart > 0 Then
            ' Adding 8 (or 9 for the spaced form) lands on the keyword's last letter, so the
            ' loop's first increment moves to the character after it.
            iStart = iStart + 8
        Else
            iStart = InStr(UCase(sAcDescr), "GROUP NAME", vbBinaryCompare)
            If iStart > 0 Then iStart = iStart + 9
        End If
        If iStart = 0 Then Exit Sub
        sGroupName = ""
        Do
            ' Scanning starts at the character directly after the keyword. For example,
            ' "Group Name ( North West )" gives "NORTH": spaces before the first letter are
            ' ignored, and the first space after it ends the name.
            iStart += 1
            If iStart > Len(sAcDescr) Then Exit Do
            sChr = Mid(sAcDescr, iStart, 1)
            N = 0
            ' N marks the bracket itself so it is not copied. Only characters after the first "("
            ' are collected, so "Group Name: (ABC)" gives "ABC".
            If sChr = "(" Then
                iBrack = 1
                N = 1
            End If
            If sChr = ")" Then
                iBrack += 1
                Exit Do
            End If
            If sChr = Chr(13) Or sChr = Chr(10) Then Exit Do
            If (N = 0) And (iBrack > 0) Then
                If sChr <> " " Then
                    sGroupName = sGroupName & sChr
                    ' iSpace (True, stored as -1 in a Short) records that a name character has
                    ' been seen, so later spaces end the name but leading spaces do not.
                    iSpace = True
                Else
                    If (sChr = " ") And iSpace Then Exit Do
                End If
            End If
        Loop
        sGroupName = UCase(sGroupName)
    End Sub
    ''' <summary>
    ''' Parses a consolidation share and a short company name from an account description. The
    ''' description is uppercased in place, which changes the caller's string because it is passed
    ''' ByRef. CompanyPC is 0 unless the text has CONSOLIDATE, brackets and a percentage from 1 to
    ''' 100. sCompanyAbbr is left untouched when CompanyPC is 0.
    ''' </summary>
    Private Sub GetConPercent(ByRef sAcDescr As String, ByRef CompanyPC As Decimal, ByRef sCompanyAbbr As String)
        Dim iPercent As Short
        sAcDescr = UCase(sAcDescr)
        CompanyPC = 0
        Dim iStart As Short = InStr(UCase(sAcDescr), "CONSOLIDATE", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), "(", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), ")", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        sPercent = ""
        iStart = InStr(UCase(sAcDescr), "CONSOLIDATE", vbBinaryCompare)
        If iStart = 0 Then
            Exit Sub
        End If
        ' The number is read backwards from the first % sign. For "CONSOLIDATE (75 %)" the scan
        ' skips the space, collects 5 then 7 to give "75", and stops at "(". A % with no digits
        ' before it leaves CompanyPC at 0.
        iStart = InStr(sAcDescr, "%", vbBinaryCompare)
        If iStart = 0 Then GoTo FindAbbrev
        Do
            iStart += -1
            If iStart = 0 Then Exit Do
            sChr = Mid(sAcDescr, iStart, 1)
            If InStr("0123456789.", sChr, vbBinaryCompare) <> 0 Then
                sPercent = sChr & sPercent
                iPercent = True
            Else
                If (sChr = " " Or sChr = ")") And iPercent Then Exit Do
                If sChr <> " " Then Exit Do
            End If
        Loop
        If sPercent <> "" Then CompanyPC = Val(sPercent)
        ' Shares outside 1 to 100 are rejected, e.g. "0.5%" or "150%" become 0, which also skips
        ' the short-name search below.
        If CompanyPC < 1 Or CompanyPC > 100 Then CompanyPC = 0
FindAbbrev:
        If CompanyPC = 0 Then Exit Sub
        iStart = InStr(sAcDescr, "SHORT", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), "(", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        iStart = InStr(UCase(sAcDescr), ")", vbBinaryCompare)
        If iStart = 0 Then Exit Sub
        sX = ""
        ' The offset points one past the keyword, and the loop increments before reading, so the
        ' first character after the keyword is passed over. For "SHORTNAME(ABC)" that character is
        ' the "(", and "ABC" is collected up to the ")". If neither keyword form is present, the
        ' abbreviation becomes empty.
        iStart = InStr(sAcDescr, "SHORTNAME", vbBinaryCompare)
        If iStart > 0 Then
            iStart += 9
        Else
            iStart = InStr(sAcDescr, "SHORT NAME", vbBinaryCompare)
            If iStart > 0 Then iStart += 10
        End If
        If iStart <> 0 Then
            Do
                iStart += 1
                If iStart > Len(sAcDescr) Then Exit Do
                sChr = Mid(sAcDescr, iStart, 1)
                If sChr = " " Or sChr = ")" Or sChr = vbTab Or sChr = Chr(13) Or sChr = Chr(10) Then Exit Do
                If sChr <> "(" Then sX = sX & sChr
            Loop
        End If
        sCompanyAbbr = UCase(sX)
    End Sub
    ''' <summary>
    ''' Flags an account as intercompany when its description contains INTERCOMPANY, INTER COMPANY
    ''' or INTER-COMPANY in any letter case.
    ''' </summary>
    Private Sub FindInterCompany(ByRef sAcDescr As String, ByRef ICAccount As Boolean)
        ICAccount = False
        If InStr(UCase(sAcDescr), "INTERCOMPANY", vbBinaryCompare) <> 0 Then ICAccount = True
        If InStr(UCase(sAcDescr), "INTER COMPANY", vbBinaryCompare) <> 0 Then ICAccount = True
        If InStr(UCase(sAcDescr), "INTER-COMPANY", vbBinaryCompare) <> 0 Then ICAccount = True
    End Sub
    ''' <summary>
    ''' Loads the balance sheet as of sODBCToDate and writes each matching account's total, scaled
    ''' by CompanyPC, into row FileNbr of FileAcBalance. On an API error it closes the wait form,
    ''' sets Okay to False and leaves the message text in sX.
    ''' </summary>
    Public Sub Read_CBS_BalanceSheet()
        Dim PagedCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary.BalanceSheetSummary)
        PagedCollection = Nothing
        Dim service As New MYOB.AccountRight.SDK.Services.BalanceSheetSummaryService(APIConfig, Nothing, APITokens)
        Dim APIBalanceSheet As New MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary.BalanceSheetSummary
        sBalanceDate = sODBCToDate ' This is the report 'AsOfDate' (date of the balance sheet)
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Balance Sheet details ..."
        ReadingDBase.Show()
        Try
            sX = "?" & "AsOfDate=" & sBalanceDate
            sX = sX & "&YearEndAdjust=" & "true" ' don't have options checkbox on control panel, as YES is the usual choice
            ' Read the details
            APIBalanceSheet = service.Get(APIDataFile, sX, APICredentials, Nothing)
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error while reading Balance Sheet: " & vbCrLf
            sX = sX & InterpretMYOBException(ex) & vbCrLf
            Okay = False
            Exit Sub
        End Try
        sXDate = Left(APIBalanceSheet.AsOfDate, 10)
        For Each AccountBreakdown In APIBalanceSheet.AccountsBreakdown
            ' On the first account, the wait form gives way to a progress bar sized to the number
            ' of breakdown rows.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = APIBalanceSheet.AccountsBreakdown.Count
                Progress.Text = "Reading Balance Sheet ..."
                Progress.Show()
                ProgressShowing = True
            End If
            If Not AccountBreakdown.Account.DisplayID Is Nothing Then
                sCrtAcCode = AccountBreakdown.Account.DisplayID
                sCrtLD = Left(sCrtAcCode, 1)
                ' Linear search of this file's account list. Accounts returned by the API that
                ' were not loaded earlier get no balance, and the first matching code wins.
                For FileAcSub = 1 To TotalAcs(FileNbr)
                    If FileAcCode(FileNbr, FileAcSub) = sCrtAcCode Then
                        ' Stores this company's share of the total, e.g. 2000 at a CompanyPC of 60
                        ' gives 2000 * 0.6 = 1200.
                        FileAcBalance(FileNbr, FileAcSub) = AccountBreakdown.AccountTotal * (CompanyPC / 100)
                        Exit For
                    End If
                Next
            End If
            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the form process key presses so Escape can end the loop early, leaving
            ' the remaining balances unchanged.
            Application.DoEvents() : If EscapeKeyPressed = True Then Exit For
        Next
        ' With no breakdown rows, the first-row branch never ran, so the wait form is still open
        ' here.
        If RecCount = 0 Then
            ReadingDBase.Close()
        End If
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
    End Sub

End Module
