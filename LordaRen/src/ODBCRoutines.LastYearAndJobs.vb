' Reads prior-year account activity and the full job list from the AccountRight company file
' through the SDK, and loads them into the program's shared module state. Both reads first fetch
' every page from the service into a Collection while the ReadingDBase form is shown. They then
' walk that collection with the Progress form, pumping Windows messages so that EscapeKeyPressed
' can end the loop early. The module-level Okay flag reports failure to callers, and ReadJobsByID
' sets ExitOkay and FullJobsHaveBeenRead only when it finishes without Escape. GetCustomLists
' calls BuildCustomLists only while CustomListsLoaded is false.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Filter
Imports System.Net.Http

Partial Module ODBCRoutines


    ''' <summary>
    ''' Moves the reporting dates back a year, then passes each nonzero monthly account activity
    ''' from the account register to UpdateAccountActuals with the RptLast and RptAct selectors. Of
    ''' the date parameters, only sStartYMD, sFromYMD, sToYMD and sEndYMD are changed here, and
    ''' because they are ByRef the caller sees the shifted values.
    ''' </summary>
    Public Sub GetLastYearFromMYOB(ByRef AcCode() As String, ByRef TotAcSub As Short, _
                                   ByRef AryLastMth() As Decimal, ByRef AryLastYtd() As Decimal, ByRef AryLastAnn() As Decimal, _
                                   ByRef AryBgtTot() As Decimal, ByRef AryAcSub() As Short, _
                                   ByRef TotArySub As Integer, ByRef MaxAcSub As Short, ByRef BgtTotisLYAct As Short, _
                                   ByRef FullYear As Short, _
                                   ByRef sODBCFromDate As String, ByRef sODBCToDate As String, _
                                   ByRef sFromYMD As String, ByRef sToYMD As String, ByRef sStartYMD As String, ByRef sEndYMD As String, _
                                   ByRef sPeriodLYFromYMD As String, ByRef sPeriodLYToYMD As String)

        ' Each date is treated as year-first text. The first four characters are read as the year,
        ' decremented, and joined back to the rest, so "20240701" becomes "20230701".
        XYear = Val(Left$(sStartYMD, 4))
        XYear = XYear - 1
        sX = XYear
        sStartYMD = sX & Mid$(sStartYMD, 5)
        XYear = Val(Left$(sFromYMD, 4))
        XYear = XYear - 1
        sX = XYear
        sFromYMD = sX & Mid$(sFromYMD, 5)
        XYear = Val(Left$(sToYMD, 4))
        XYear = XYear - 1
        sX = XYear
        sToYMD = sX & Mid$(sToYMD, 5)
        XYear = Val(Left$(sEndYMD, 4))
        XYear = XYear - 1
        sX = XYear
        sEndYMD = sX & Mid$(sEndYMD, 5)

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Last Year Values ..."
        ReadingDBase.Show()

        Dim GLAcs As PagedCollection(Of AccountRegister)
        Dim rangeService = New AccountRegisterService(APIConfig, Nothing, APITokens)

        Dim GLAcsCollection = New Collection

        Try
            ' The first call passes an empty query. Later calls reuse the query from NextPageLink
            ' until the service stops returning one, so every page is in GLAcsCollection before
            ' any row is processed.
            GLAcs = rangeService.GetRange(APIDataFile, "", APICredentials)
            For Each TAc As AccountRegister In GLAcs.Items
                GLAcsCollection.Add(TAc)
            Next
            Do While Not GLAcs.NextPageLink Is Nothing
                GLAcs = rangeService.GetRange(APIDataFile, GLAcs.NextPageLink.Query, APICredentials)
                For Each TAc As AccountRegister In GLAcs.Items
                    GLAcsCollection.Add(TAc)
                Next
            Loop
        Catch exc As Exception
            ' Any failure while paging abandons the whole read, so nothing reaches
            ' UpdateAccountActuals and the caller finds Okay False.
            sX = "Error reading Last Year values: " & exc.Message
            iMsgR = MsgBox(sX)
            ReadingDBase.Close()
            Okay = False
            Exit Sub
        End Try

        ReadingDBase.Close()

        For Each TAc As AccountRegister In GLAcsCollection
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                ' Maximum is one more than the number of register rows, so Value peaks at Count
                ' and the bar stops just short of full.
                Progress.PBar.Maximum = GLAcsCollection.Count + 1
                Progress.Show()
                Progress.Text = "Reading Last Year Values ..."
                ProgressShowing = True
            End If

            sCrtAcCode = TAc.Account.DisplayID
            sCrtLD = sCrtAcCode.Substring(0, 1)
            Okay = True
            ' The first character of the display ID is compared as text. With BPFlag "B", accounts
            ' starting above "3" are skipped; with "P", accounts starting below "4" are skipped.
            ' For example, "4-1000" is kept only under "P", and any other BPFlag keeps every
            ' account.
            If BPFlag = "B" And sCrtLD > "3" Then
                Okay = False
            End If
            If BPFlag = "P" And sCrtLD < "4" Then
                Okay = False
            End If

            ' get last year values
            If Okay Then
                MM = TAc.Month
                sMM = MM
                If Len(sMM) = 1 Then
                    sMM = "0" & sMM
                End If
                YY = TAc.Year
                sYY = YY
                ' Builds a first-of-month date in dd/mm/yyyy order, so month 7 of 2023 gives
                ' "01/07/2023".
                sXDate = "01" & "/" & sMM & "/" & sYY
                ' Period relative to the first reporting month, so month 9 with
                ' FirstMonthForReporting 7 gives 3.
                XPeriod = MM - FirstMonthForReporting + 1


                XAmt = TAc.Activity

                ' Months with zero activity are skipped rather than posted.
                If XAmt <> 0 Then
                    UpdateAccountActuals(sCrtAcCode, XAmt, sXDate, sStartYMD, sPeriodFromYMD, sPeriodToYMD, sToYMD, sEndYMD, RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
                End If

            End If

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the UI process input during the loop, so an Escape press can set
            ' EscapeKeyPressed and stop it.
            System.Windows.Forms.Application.DoEvents()
            If EscapeKeyPressed Then
                Exit For
            End If
        Next TAc

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' An early exit on Escape leaves the accounts processed so far already applied through
        ' UpdateAccountActuals.
        If EscapeKeyPressed Then
            Exit Sub
        End If

        ReadingDBase.Close()


    End Sub

    ''' <summary>
    ''' Loads every job ordered by number, copies each into Jb, and calls Dt_UpdateJobs once per
    ''' job. It returns the length of the longest upper-cased job code through LongestJobCode.
    ''' </summary>
    Public Sub ReadJobsByID(ByRef LongestJobCode As Short)

        Dim sCrtNewUID As String = ""
        Dim sNewUID As String = ""
        Dim sNewBDate As String = ""
        Dim sNewCDate As String = ""
        Dim sNewMDate As String = ""

        ExitOkay = False

        LongestJobCode = 0

        TotJobSub = 0
        MaxJobSub = 0
        ' Each job array is reset to a single element at index 0 before the read, discarding
        ' earlier contents.
        ReDim JobGUID(MaxJobSub)
        ReDim JobUID(MaxJobSub)
        ReDim JobCode(MaxJobSub)
        ReDim JobName(MaxJobSub)
        ReDim JobDescr(MaxJobSub)
        ReDim JobHeader(MaxJobSub)
        ReDim JobLevel(MaxJobSub)
        ReDim JobStart(MaxJobSub)
        ReDim JobFinish(MaxJobSub)
        ReDim JobContact(MaxJobSub)
        ReDim JobManager(MaxJobSub)
        ReDim JobParentUID(MaxJobSub)
        ReDim JobParentCode(MaxJobSub)
        ReDim JobOpBal(MaxJobSub)
        ReDim JobIsInactive(MaxJobSub)
        ReDim JobFlag(MaxJobSub)

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Job details ..."
        ReadingDBase.Show()

        Dim Jbs As PagedCollection(Of Job)
        Dim rangeService = New JobService(APIConfig, Nothing, APITokens)
        Dim JbsCollection = New Collection

        PageTopV = 400
        ' PageSkipV starts at -400 so the first pass raises it to 0. Each further pass asks for
        ' the next 400 jobs (skip 0, 400, 800 and so on) until a page comes back empty.
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                sX = "?$orderby=Number" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                Jbs = rangeService.GetRange(APIDataFile, sX, APICredentials)
                If Jbs.Items.Count() = 0 Then
                    Exit Do
                End If

                For Each tjb As Job In Jbs.Items
                    JbsCollection.Add(tjb)
                Next
            Catch exc As Exception
                sX = "Error when reading Jobs - " & vbNewLine
                sX = sX & InterpretMYOBException(exc)
                ' A timeout asks whether to continue. No aborts. Any other
                ' error always aborts.
                If TimeOutError <> 0 Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = vbNo Then
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' Continuing after a timeout restarts paging from the first page and clears
                    ' JbsCollection, so jobs fetched before the error are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = 0
                    JbsCollection.Clear()
                End If
            End Try
        Loop

        ReadingDBase.Close()

        For Each tjb As Job In JbsCollection
            If RecCount = 0 And Not NoProgressBar Then
                ' The bar runs from 1 to the job count, which matches RecCount being 1 after the
                ' first job.
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = JbsCollection.Count
                Progress.Text = "Reading Job details"
                Progress.Show()
                ProgressShowing = True
            End If
            XJobGuid = (tjb.UID)

            Jb.UID = tjb.UID
            Jb.Code = UCase(tjb.Number)
            Jb.Name = tjb.Name
            Jb.Descr = tjb.Description
            Jb.Level = 0

            If tjb.IsHeader = True Then
                Jb.isHeader = "Y"
            Else
                Jb.isHeader = "N"
            End If
            Try
                ' A job with no parent makes this access throw, and the catch records an empty
                ' parent UID and code.
                Jb.ParentUID = tjb.ParentJob.UID.ToString
                Jb.ParentCode = tjb.ParentJob.Number
            Catch
                Jb.ParentUID = ""
                Jb.ParentCode = ""
            End Try
            Try
                ' StartDate is read through .Value, which throws when no date is set, so that case
                ' is stored as an empty string.
                Jb.StartDate = tjb.StartDate.Value
            Catch ex As Exception
                Jb.StartDate = ""
            End Try
            Try
                Jb.FinishDate = tjb.FinishDate.Value
            Catch ex As Exception
                Jb.FinishDate = ""
            End Try

            Jb.Manager = tjb.Manager
            Jb.Contact = tjb.Contact

            ' Inactive jobs get "Y" and active jobs get an empty string, unlike isHeader, which
            ' uses "Y" and "N".
            If tjb.IsActive = True Then
                Jb.isInactive = ""
            Else
                Jb.isInactive = "Y"
            End If

            Dt_UpdateJobs(sCrtJobCode, sCrtJobName, sCrtJobDescr, sNewUID, XJobLevel, sNewBDate, sNewCDate, sNewMDate, sCrtNewUID)
            ' The length is measured on the upper-cased code, after the job has already been
            ' passed on.
            If Len(Jb.Code) > LongestJobCode Then
                LongestJobCode = Len(Jb.Code)
            End If
            ' With NoProgressBar set, RecCount stays 0 and messages are not pumped inside this
            ' loop.
            If Not NoProgressBar Then
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                System.Windows.Forms.Application.DoEvents()
            End If
            If EscapeKeyPressed Then
                Exit For
            End If
        Next

        If ProgressShowing Then
            Progress.Close()
            ProgressShowing = False
        End If
        ReadingDBase.Close()
        ' On Escape, ExitOkay stays False and FullJobsHaveBeenRead is not set, though jobs already
        ' passed to Dt_UpdateJobs remain.
        If EscapeKeyPressed Then
            Exit Sub
        End If

        ExitOkay = True
        FullJobsHaveBeenRead = True
        Okay = True

    End Sub

    ''' <summary>
    ''' Makes sure the custom lists are built before use. For ESS company files it returns at once
    ''' and leaves ExcludeSupplierCustomList unchanged.
    ''' </summary>
    Public Sub GetCustomLists(ByRef AllEntries As Short, ByRef sListType As String, _
                              ByRef TotListSub As Short, ByRef MaxListSub As Short)
        Dim RcdTerms As String = ""
        Dim RcdCategory As String = ""

        If CompanyFileType = "ESS" Then
            Exit Sub
        End If

        ' no point in double-reading this - presuppose no changes in-session
        If Not CustomListsLoaded Then
            BuildCustomLists()
        End If

        ' set this so that it is always false for the present (2.5.420) - Supplier uses "Personal" (for starters)
        ExcludeSupplierCustomList = 0
    End Sub

End Module
