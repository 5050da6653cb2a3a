Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Runtime.InteropServices.Marshal

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports LordaRen.DataModule

Imports System
Imports System.Reflection
Imports Microsoft.VisualBasic
Partial Module ReportCBS
    Private Sub ReadCompanyFile(ByRef NbrFiles As Short, ByRef CompanyPercent() As Double, ByRef CompanyAbbrev() As String, ByRef TotAcSub As Short, ByRef MaxAcSub As Short, ByRef PercentsFound As Short)
        Dim AcPage As PagedCollection(Of Account)
        Dim AcSvc As AccountService
        Dim AcCol As Collection
        Dim Row As Account

        Dim APFPage As PagedCollection(Of AccountingProperties)
        Dim APFSvc As AccountingPropertiesService
        Dim APFcls As AccountingProperties

        ' ReDim without Preserve empties the P&L arrays, so they hold only this company file's
        ' profit and loss accounts.
        ReDim PLAcID(MaxAcSub)
        ReDim PLAcCode(MaxAcSub)
        ReDim PLAcType(MaxAcSub)
        ReDim PLAcBal(MaxAcSub)
        ReDim PLPrevBal(MaxAcSub)
        TotPLAcSub = 0

        TotPreviousV = 0.0#

        ValidFile = 0

        '***************************************************************************************************************************************
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            Dim LAPage As PagedCollection(Of LinkedAccount)
            Dim LASvc As LinkedAccountService = New LinkedAccountService(APIConfig, Nothing, APITokens)
            Dim CLACol As New Collection
            Dim mCLA As LinkedAccount

            Try
                LAPage = LASvc.GetRange(APIDataFile, "", APICredentials)
                For Each f As LinkedAccount In LAPage.Items
                    CLACol.Add(f)
                Next

                While Not LAPage.NextPageLink Is Nothing
                    LAPage = LASvc.GetRange(APIDataFile, LAPage.NextPageLink.Query, APICredentials)
                    For Each f As LinkedAccount In LAPage.Items
                        CLACol.Add(f)
                    Next
                End While

            Catch ex As Exception
                sX = "Unable to read MYOB file: " & APIDataFile.Name & vbCrLf & vbCrLf
                ' An inner message containing "501" is reported as a file version the local MYOB
                ' cannot open; anything else is reported as a login problem.
                If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("501") Then
                    sX = sX & "   This file is version " & AryAPIFileVersion(FileCount) & vbCrLf
                    sX = sX & "   It is not compatible with your computer's version of MYOB." & vbCrLf
                Else
                    sX = sX & "   Please check the login credentials and try again."
                End If
                iMsgR = MsgBox(sX)
                ' The caller learns that this file could not be read from these flags, not from a
                ' return value.
                AryAPIFileNotValid(FileNbr) = True
                EscapeKeyPressed = True
                Okay = False
                Exit Sub
            End Try

            If Not LinkedAccountsRead Then
                ReadLinkedAccounts()
            End If

            ' Descriptions are matched by substring, so a description containing both "Retained"
            ' and "Current" sets both codes.
            For Each mCLA In CLACol
                sX = mCLA.Description                       'E.g. 'Current Year Earnings', or other linked accounts
                Try
                    ' Reading Account.UID first makes an entry with no account throw into the
                    ' empty Catch. That entry is skipped before any code is stored.
                    sX1 = mCLA.Account.UID.ToString
                    If InStr(sX, "Retained") > 0 Then
                        CompanyInfo.LinkedRetainedEarningsAcCode = mCLA.Account.DisplayID
                        CompanyRetainedAcCode(FileNbr) = mCLA.Account.DisplayID
                    End If

                    If InStr(sX, "Current") > 0 Then
                        CompanyInfo.LinkedCurrentEarningsAcCode = mCLA.Account.DisplayID
                    End If

                Catch ex As Exception

                End Try
            Next
        End If

        '***************************************************************************************************************************************
        'Load all Accounts (DEFAULT sort sequence is Account ID number which is alphabetic order) 
        'Account code sequence is required for reporting.
        RecCount = 0

        AcSvc = New AccountService(APIConfig, Nothing, APITokens)
        AcCol = New Collection
        Row = New Account

        Try        ' code execution attempt - (if the first record gets an error, the file cannot be accessed)
            ' With DisplayID order, balance sheet codes (leading 1 to 3) arrive before profit and
            ' loss codes, so LastBSFileAcSub ends as the boundary between them.
            AllCommonStuff.sX = "?$orderby=DisplayID"
            AcPage = AcSvc.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, APICredentials)
            For Each Row In AcPage.Items
                AcCol.Add(Row)
            Next

            While Not AcPage.NextPageLink Is Nothing
                AcPage = AcSvc.GetRange(APIDataFile, AcPage.NextPageLink.Query, APICredentials)
                For Each Row In AcPage.Items
                    AcCol.Add(Row)
                Next
            End While

        Catch ex As Exception
            sX = "Unable to read MYOB file: " & AryAPIFileName(FileCount) & vbCrLf & vbCrLf
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("501") Then
                sX = sX & "   This file is version " & AryAPIFileVersion(FileCount) & vbCrLf
                sX = sX & "   It is not compatible with your computer's version of MYOB." & vbCrLf
            Else
                sX = sX & "   Please check the login credentials and try again."
            End If
            iMsgR = MsgBox(sX)
            AryAPIFileNotValid(FileNbr) = True
            EscapeKeyPressed = True
            Okay = False
            Exit Sub
        End Try

        For Each Row In AcCol
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AcCol.Count
                Progress.Text = "Reading Accounts ..."
                Progress.Show()
                ProgressShowing = True
            End If

            DataTransfer.Ac.UID = Row.UID.ToString
            DataTransfer.Ac.Code = Row.DisplayID
            DataTransfer.Ac.Name = Row.Name
            DataTransfer.Ac.Type = "H"              ' Assume a header account. This is re-checked below
            If Not Row.IsHeader Then
                DataTransfer.Ac.Type = "D"
            End If
            DataTransfer.Ac.Level = Row.Level
            ' Levels deeper than 4 are clamped to 4.
            If DataTransfer.Ac.Level > 4 Then
                DataTransfer.Ac.Level = 4
            End If

            ' Get the parent... This is not strightfoward, it  has to be done via the UID. 
            '   Alternatively, the ParentAccountUID can be cross checked.
            Try
                ' Top-level accounts have no ParentAccount; the resulting exception leaves
                ' ParentCode empty.
                DataTransfer.Ac.ParentCode = Row.ParentAccount.DisplayID
            Catch ex As Exception
                DataTransfer.Ac.ParentCode = ""
            End Try
            OpeningBal = Row.OpeningBalance
            'Find the retained earnings account for this company file
            If DataTransfer.Ac.Code = CompanyRetainedAcCode(FileNbr) Then
                'Currently setup to spool off the CBS Company file UID, because user has claimed the 
                '   Linked Account for Retained Earnings is not reliable. (Under investigation, eg by MYOB.)
                CompanyRetainedBal(FileNbr) = Row.OpeningBalance
            End If

            AcExchID = 0          ' Generally not used, set it to zero here.

            sAcDescr = Row.Description
            sAcClass = Row.Type.ToString
            sAcSubClass = ""

            ' Only the first character of the code is kept. Later tests compare it as a string
            ' against "3" and "4", which works for single-digit leading characters.
            sCrtLD = Left$(DataTransfer.Ac.Code, 1)

            'Check if company is in a group, and if so, also check if it is required for this report run
            'Okay = Boolean, used to bypass the next steps (recording the account code)
            Okay = True
            FindInterCompany(sAcDescr, ICAccount)
            If Okay Then
                LoadAccounts()
            End If

            'Now check if looping can stop
            If DataTransfer.Ac.Code = "1-0000" Then
                sX = sCompanyAbbr
                If CompanyPC = 0.0# Then
                    ' A zero consolidation percent at the "1-0000" account ends the read of this
                    ' file, and the rest of its accounts are not loaded.
                    Exit For
                End If
            End If

            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the progress bar repaint and lets window events, such as closing the
            ' report, run during the loop.
            Application.DoEvents()
        Next

        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' Now get the Retained Earnings account sub, for both CBS and TB
        For I = 1 To TotalAcs(FileNbr)
            If FileAcCode(FileNbr, I) = CompanyInfo.LinkedRetainedEarningsAcCode Then
                CompanyRetainedAcSub = I
                Exit For
            End If
        Next

        ' Current Earnings is normally found as DisplayID code "9-1000" (if MYOB linked account OK), in SDK v1.0.
        '   With SDK API the error is no longer seen (MYOB has corrected this), so call the field NOT the code.
        '   In this class module the variable is DataTransfer.Ac.Code, but is also known as FileAcCode(FileTotal, AcSub) 
        For I = 1 To TotalAcs(FileNbr)
            If FileAcCode(FileNbr, I) = CompanyInfo.LinkedCurrentEarningsAcCode Then
                CompanyEarningsAcSub = I
                Exit For
            End If
        Next

        '***************************************************************************************************************
        '   Use Properties File to determine current year value & current starting month of year
        APFSvc = New AccountingPropertiesService(APIConfig, Nothing, APITokens)        ' Access the Properties pages container
        APFcls = Nothing

        Try
            APFPage = APFSvc.GetRange(AllCommonStuff.APIDataFile, "", APICredentials)       ' Read the 1st file in the APFPage container (should only be one ...)
            N = CInt(APFPage.Count.Value)        ' How many records in the APFPage container?
        Catch ex As Exception
            sX = "Company file not found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        ' Only the first properties record is used (see Exit For below). With no records,
        ' CompanyYear and LastMonth keep earlier values and SetUpFinancialDates is not called.
        For Each APFcls In APFPage.Items        ' should only be one anyway ...
            sCompanyName = ""
            CompanyYear(FileNbr) = CShort(APFcls.CurrentFinancialYear)
            LastMonth = CShort(APFcls.LastMonthFinancialYear)
            FirstMonthFromMYOB = N + 1                 ' This raw value flags first month with ZERO Opening Balances
            If FirstMonthFromMYOB = 13 Then FirstMonthFromMYOB = 1
            ' The financial year starts the month after LastMonth, wrapping 13 to 1: LastMonth 6
            ' gives 7, and LastMonth 12 gives 1. This overwrites the value set from N above.
            FirstMonthFromMYOB = LastMonth + 1                              ' .. overwrites the 1st month with balances
            If FirstMonthFromMYOB > 12 Then FirstMonthFromMYOB = 1

            If UseCalendarYear Then
                FirstMonthForReporting = 1
            Else
                FirstMonthForReporting = FirstMonthFromMYOB       ' This flags the 1st month with balances of any type
            End If

            'The Application has two financial year choices
            '   a)  Calendar Year - the first month of the report period is always month(1)
            '           = Actually should test if by some freakish chance someone has a Dec balance in
            '             the Calendar Year, and then zero balances in Jan. At present they would be treated
            '             as an empty financial year, so reports would show PRIOR YEAR balances for month[1].
            '             ... it means starting monthno = 1, not the raw MYOB value + 1
            '   b)  Standard Year -  set to the month after the last month with a balance
            '
            If RptNo = "CONBS" Or RptNo = "CONTB" Then
                SetUpFinancialDates()
            End If

            Exit For
        Next

        sX = CStr(CompanyYear(FileNbr))
        ' sEndFinYearYMD is eight digits with no separators. E.g. CompanyYear 2024 and
        ' FirstMonthForReporting 7 give M = 6, so "202406" followed by MthDays(6). A calendar year
        ' gives M = 12.
        M = FirstMonthForReporting - 1      ' (here FirstMonthForReporting is LastMonth + 1) 
        If M = 0 Then M = 12                  'if M=0 this gives M=12
        sMM = CStr(M)
        If Len(sMM) = 1 Then sMM = "0" & sMM
        sEndFinYearYMD = sX & sMM & CStr(MthDays(M))

        ' ValidFile was zeroed at the start of this routine. Unless a call made since has set it,
        ' nothing is loaded for this file.
        If ValidFile = 0 Then
            ' exit has been forced
            Exit Sub
        End If

        '******** READ IN A COMPANY FILE THEN LOAD IT UP INTO YOUR OWN ARRAYS FOR DOING CALCULATIONS *************
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            CompanyRetainedAcCode(FileNbr) = CompanyInfo.LinkedRetainedEarningsAcCode
            CompanyEarningsAcCode(FileNbr) = CompanyInfo.LinkedCurrentEarningsAcCode
            sXDate = sPLFirstMth
            ' Retained and current earnings rows are located by code. The current earnings balance
            ' is replaced with CompanyEarningsBal(FileNbr) before the balance sheet is read.
            For FileAcSub = 1 To TotalAcs(FileNbr)
                If FileAcCode(FileNbr, FileAcSub) = CompanyRetainedAcCode(FileNbr) Then
                    ThisRetainedAcSub = FileAcSub
                    AmtV = FileAcBalance(FileNbr, FileAcSub)     ' extract current company file (e.g from ACCOUNTTB)
                ElseIf FileAcCode(FileNbr, FileAcSub) = CompanyEarningsAcCode(FileNbr) Then
                    ' Because "Current Year Earnings" account in a Company File will be corrupted after the first full 
                    '   finanical year has been closed (since the P/L accounts have been shadow coded), need to restore
                    '   the correct current year value for THIS report
                    FileAcBalance(FileNbr, FileAcSub) = CompanyEarningsBal(FileNbr)
                    ThisEarningsAcSub = FileAcSub
                End If
            Next

            ' TotPreviousV is added to retained earnings below after Read_CBS_BalanceSheet, so it
            ' must start from zero for each file.
            TotPreviousV = 0#                                    'reset each month
            Read_CBS_BalanceSheet()
            If EscapeKeyPressed Then     ' User has clicked the cross to terminate the report run 
                Exit Sub
            End If

            TotV = FileAcBalance(FileNbr, ThisRetainedAcSub)
            TotV = FileAcBalance(FileNbr, ThisEarningsAcSub)
            ' This is a plain string comparison and holds only while sToYMD uses the same YYYYMMDD
            ' form. A report ending after the financial year end folds TotPreviousV into retained
            ' earnings.
            If sToYMD > sEndFinYearYMD Then
                FileAcBalance(FileNbr, ThisRetainedAcSub) += TotPreviousV
            End If
        End If

        If RptNo = "CONPL" Then
            Read_CBS_ProfitAndLoss()
            If EscapeKeyPressed Then     ' User has clicked the cross to terminate the report run 
                Exit Sub
            End If
        End If

    End Sub
    ''' <summary>
    ''' Works out the first day of the financial year into sPLFirstMth from LastMonth, CompanyYear
    ''' and FirstMonthForReporting. Also resets sFromYMD to sStartYMD.
    ''' </summary>
    Private Sub SetUpFinancialDates()
        iDays = MthDays(LastMonth)
        sCrtDay = CStr(iDays)
        sMth = CStr(LastMonth)
        If Len(sMth) = 1 Then sMth = "0" & sMth
        XYear = CompanyYear(FileNbr)
        ' A year ending in December starts in January of CompanyYear. Otherwise it starts in the
        ' previous year, e.g. LastMonth 6 and CompanyYear 2024 give month 7 of 2023.
        If LastMonth = 12 Then
            XYear = CompanyYear(FileNbr)
            N = 1
        Else
            N = LastMonth + 1
            XYear -= 1        'Year before current year since month + 1 = year - 1
        End If
        sMth = CStr(N)
        If Len(sMth) = 1 Then sMth = "0" & sMth

        sX = sStartYMD
        sX = sFromYMD
        sX = sToYMD
        sX = sEndYMD
        sStartCrtYMD = sStartYMD                        ' will be amended by a callby reference for BS dates process

        sFromYMD = sStartCrtYMD

        GetPriorBal = -1
        ' XYear is reset from FirstMonthForReporting. When that is 1, the year worked out above
        ' stands.
        If FirstMonthForReporting <> 1 Then
            XYear = CompanyYear(FileNbr) - 1        'Year before current year 
        End If

        sMth = CStr(FirstMonthForReporting)          ' Full date required in sPLFirstMth, as used in line loop
        If Len(sMth) = 1 Then sMth = "0" & sMth
        ' This uses the dashed "YYYY-MM-01" form, unlike sEndFinYearYMD. E.g. CompanyYear 2024 and
        ' FirstMonthForReporting 7 give "2023-07-01".
        sPLFirstMth = CStr(XYear) & "-" & sMth & "-01"        ' first day of the year applying for balances (inc Dirty Records)
    End Sub
    ''' <summary>
    ''' Files the current DataTransfer.Ac account into the TempAc arrays (shared across files) and
    ''' the per-file FileAc arrays, or, for CONBS profit and loss codes, into the PLAc arrays. Also
    ''' registers the company at its "1-0000" account.
    ''' </summary>
    Private Sub LoadAccounts()

        '************************************************************************************************************************
        'If we are at the last account (i.e. the Top Group Account) then give the user the opportunity to stop the Consolidate run.
        '- Users may not have a bfr.group file, or may not want to consolidate, 
        '- may have a SK2 "Customised" bfr.dat file, and
        '- users may reduce the number of columns being printed, providing consolidated reports of what they want.
        If DataTransfer.Ac.Code = "1-0000" Then
            GetGroupName(sAcDescr, sGroupName)
            'ConsolidateGroupName comes from the Dialog Box in the Lookup Option
            If ConsolidateGroupName <> "" Then
                'User has requested a subset Consolidated Report output (~typically 2 or 3 companies)
                If sGroupName = ConsolidateGroupName Then
                    GroupsFound += 1
                Else
                    ' A different group name returns before GetConPercent, so CompanyPC keeps
                    ' whatever value it already held when the caller tests it.
                    Exit Sub
                End If
            End If

            'GOT the bfr.grp name. Now Process the rest of the bfr.dat file
            GetConPercent(sAcDescr, CompanyPC, sCompanyAbbr)

            If DebugMode = "ON" Then
                N = MsgBox("Company: " & sCompanyName & "  Group = " & sGroupName & "  CompanyPC = " & CompanyPC)
            End If

            ' Only a percentage above 0 and up to 100 registers this file. Exit Sub here skips
            ' storing only the "1-0000" account itself; the caller keeps reading the file's
            ' accounts unless CompanyPC is zero.
            If CompanyPC > 0.0# And CompanyPC <= 100.0# Then
                UpdateNbrFiles(FileNbr, NbrFiles, sCompanyAbbr)
                If NbrFiles > MaxFiles Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' And binds tighter than Or, so CONBS takes every account, while CONPL and CONTB take only
        ' accounts whose code starts with a character above "3".
        If RptNo = "CONBS" Or (RptNo = "CONPL" Or RptNo = "CONTB") And sCrtLD > "3" Then
            'UH & UT come from (bfr.hdg) files
            If DataTransfer.Ac.Type = "H" Then
                DataTransfer.Ac.Type = "UH"          'Only lets "common heading" Type = UH to re-appear thru the CommonHdgs Procedure
            Else
            End If

            ' FileAcSub advances for every account passing the test above. That includes CONBS
            ' profit and loss codes, which are never written to the FileAc arrays, so those slots
            ' keep their old contents and TotalAcs moves only with stored accounts.
            FileAcSub += 1
            ' Arrays are grown before the new index is written. The same check guards TotAcSub and
            ' TotPLAcSub below.
            If FileAcSub > MaxAcSub Then
                IncreaseArrays()
            End If
            'Need to allow for every new account in each subsequent file
            If sCrtLD < "4" Then
                'Keep track last balance sheet "FileAcSub"
                LastBSFileAcSub = FileAcSub                     'CBS report.
            End If

            'Find matching Account Code+Class+Type
            AcSub = 0
            ' TotAcSub counts accounts over all files read so far. An account already met in an
            ' earlier file reuses its slot, and only TempAcCommon grows.
            For I = 1 To TotAcSub             'Outside this process, can only use totacsub (file accounts WILL be different)
                'v 3.1.1.12 - added Class into the matching formulae, otherwise you get MISMATCHING headings ...
                If TempAcCode(I) = DataTransfer.Ac.Code And TempAcClass(I) = sAcClass And _
                        TempAcType(I) = DataTransfer.Ac.Type Then
                    AcSub = CShort(I)
                    TempAcCommon(I) += 1           ' common headings are encountered more than once (but only shown once)
                    Exit For
                End If
            Next

            If RptNo = "CONBS" Then
                If IncludeCommonHdgs = False Then
                    ' With common headings off, class "01CB" is forced to level 4 and other
                    ' classes deeper than 3 are flattened to 3.
                    If DataTransfer.Ac.Level > 3 And sAcClass <> "01CB" Then
                        'Current Years Earnings acccount has to go in the "Owners Equity" HDG cat, so DONT Reduce Level
                        DataTransfer.Ac.Level = 3
                    End If
                    If sAcClass = "01CB" Then
                        DataTransfer.Ac.Level = 4
                    End If
                End If
            End If
            If RptNo = "CONPL" Then
                If IncludeCommonHdgs = False Then
                    If DataTransfer.Ac.Level > 2 Then
                        'Allow for Operating & Other income & expense sub categories,ie levels 1 to 2
                        DataTransfer.Ac.Level = 2   'reduce heading indentation = no sub headings (except in CBS Reports)
                    End If
                End If
            End If

            ' And binds tighter than Or here too. For CONBS only balance sheet codes (leading
            ' character below "4") are stored. For CONPL every account that reached this point is
            ' stored.
            If RptNo = "CONBS" And sCrtLD < "4" Or RptNo = "CONPL" Then
                ' Now check that this is the first time the Account code and Type have been found
                If AcSub = 0 Then
                    TotAcSub += 1
                    If TotAcSub > MaxAcSub Then
                        IncreaseArrays()
                    End If
                    'Set up a TempAc array to keep track of all SK2 Financial Report account codes
                    '   - for higher Detail Ledgers, they collect account information etc
                    'Then this Temp array is used to load-up the account values from the FileAcCode()
                    '   arrays, (as in the A4 sections of the code).
                    'It is equivalent to a "Common" arrays because of the possibility of the
                    '   bfr.dat setup having the same Account code appearing with a Title Caption several
                    '   times in one report (and of course in other reports!)
                    TempAcCode(TotAcSub) = DataTransfer.Ac.Code
                    TempAcName(TotAcSub) = DataTransfer.Ac.Name
                    TempAcType(TotAcSub) = DataTransfer.Ac.Type
                    TempAcLevel(TotAcSub) = DataTransfer.Ac.Level
                    TempAcClass(TotAcSub) = sAcClass
                    TempAcInterCo(TotAcSub) = ICAccount
                    TempAcParentCode(TotAcSub) = DataTransfer.Ac.ParentCode
                    TempAcBalance(TotAcSub) = 0.0#                              ' Never actually used in CBS
                    TempAcCommon(TotAcSub) = 1                                  ' Keeps track of number of repeats for this code
                Else
                    N = 0
                End If

                ' Sort of like the A4 line loop section
                FileAcCode(FileNbr, FileAcSub) = DataTransfer.Ac.Code
                FileAcName(FileNbr, FileAcSub) = DataTransfer.Ac.Name
                FileAcType(FileNbr, FileAcSub) = DataTransfer.Ac.Type
                FileAcLevel(FileNbr, FileAcSub) = DataTransfer.Ac.Level
                FileAcClass(FileNbr, FileAcSub) = sAcClass
                FileAcInterCo(FileNbr, FileAcSub) = ICAccount
                FileAcParentCode(FileNbr, FileAcSub) = DataTransfer.Ac.ParentCode

                If RptNo = "CONBS" Then
                    'Only include "Opening Bal" for CBS reports
                    FileAcBalance(FileNbr, FileAcSub) = OpeningBal
                Else
                    FileAcBalance(FileNbr, FileAcSub) = 0.0#   'Set value to zero except for Retained Earning value
                End If

                ' TotalAcs holds the highest stored index, which is the bound the earnings
                ' searches in ReadCompanyFile loop up to.
                TotalAcs(FileNbr) = FileAcSub
            End If

            'Special Section just for the CBS Report sort 
            If RptNo = "CONBS" And sCrtLD >= "4" Then
                'SO DONT load the Temp arrays, so the rest of the array sizes remain unchanged.
                TotPLAcSub += 1                                              'P&L account counter
                If TotPLAcSub > MaxAcSub Then
                    IncreaseArrays()
                End If
                PLAcCode(TotPLAcSub) = DataTransfer.Ac.Code
                PLAcType(TotPLAcSub) = DataTransfer.Ac.Type
                PLAcBal(TotPLAcSub) = 0.0#
                PLPrevBal(TotPLAcSub) = 0.0#
            End If
        End If
    End Sub

End Module
