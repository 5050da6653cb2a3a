' Turns one report row's figures into shared working values and adds them into job-type,
' level-subtotal, grand-total and monitor arrays, and resets those arrays between groups.
' LoadValues clears the display strings, calls GetActTotals, and then adds the row into the
' job-type slot chosen by HeadingType. GetActTotals decides whether the row has any figures,
' prints any headings still waiting above it, and rolls the row into the subtotals of every higher
' level. Last-year columns are used only when IncludeLastYTDANN, or failing that
' IncludeLastMTHYTD, is nonzero. All state is held in module-level variables that these routines
' share.
Imports LordaRen.DefaultData
Imports LordaRen.FpSpread
Imports LordaRen.SpreadDeclarations


Partial Module ReportJBGT


    ''' <summary>
    ''' Adds the current working values into slot TotalLine of the grand totals. LyPdV is added only
    ''' in month-and-YTD mode, so in YTD-and-annual mode GrLyPd does not change.
    ''' </summary>
    Private Sub AddToGrandTots(ByRef TotalLine As Object)

        GrActPd(TotalLine) = GrActPd(TotalLine) + ActPdV
        GrBgtPd(TotalLine) = GrBgtPd(TotalLine) + BgtPdV
        GrActYtd(TotalLine) = GrActYtd(TotalLine) + ActYtdV
        GrBgtYtd(TotalLine) = GrBgtYtd(TotalLine) + BgtYtdV
        GrTotBgt(TotalLine) = GrTotBgt(TotalLine) + TotBgtV

        If IncludeLastYTDANN <> 0 Then
            GrLyYtd(TotalLine) = GrLyYtd(TotalLine) + LyYtdV
            GrLyAnn(TotalLine) = GrLyAnn(TotalLine) + LyAnnV
        ElseIf IncludeLastMTHYTD <> 0 Then
            GrLyPd(TotalLine) = GrLyPd(TotalLine) + LyPdV
            GrLyYtd(TotalLine) = GrLyYtd(TotalLine) + LyYtdV
            GrLyAnn(TotalLine) = GrLyAnn(TotalLine) + LyAnnV
        End If
    End Sub

    ''' <summary>
    ''' Zeroes job-type slots 1 through NbrTypes, so an NbrTypes of zero or less clears nothing. The
    ''' loop counter is the module-level N, so any value N held before the call is lost.
    ''' </summary>
    Private Sub ClearJobTots(ByRef NbrTypes As Short)
        Dim Stop_Renamed As Integer
        Stop_Renamed = CInt(NbrTypes)
        N = 1
        Do While N <= Stop_Renamed
            JobActPd(N) = 0
            JobBgtPd(N) = 0
            JobDiffPd(N) = 0
            JobPcntPd(N) = 0
            JobActYtd(N) = 0
            JobBgtYtd(N) = 0
            JobDiffYtd(N) = 0
            JobPcntYtd(N) = 0
            JobTotBgt(N) = 0
            If IncludeLastYTDANN <> 0 Then
                JobLyYtd(N) = 0
                JobLyAnn(N) = 0
            ElseIf IncludeLastMTHYTD <> 0 Then
                JobLyPd(N) = 0
                JobLyYtd(N) = 0
                JobLyAnn(N) = 0
            End If
            N = N + 1
        Loop
    End Sub

    ''' <summary>
    ''' Clears the heading counts and subtotals for the current account level and every deeper level
    ''' up to 3. An account at level 2 resets levels 2 and 3 while level 1 keeps running; a level
    ''' above 3 resets nothing.
    ''' </summary>
    Private Sub ClearForward()
        Level = CrtAcLevel
        Do While Level <= 3
            HdgLineItems(Level) = 0
            SubTotActPd(Level) = 0
            SubTotBgtPd(Level) = 0
            SubTotDiffPD(Level) = 0
            SubTotActYtd(Level) = 0
            SubTotBgtYtd(Level) = 0
            SubTotDiffYtd(Level) = 0
            SubTotBgtTot(Level) = 0
            SubTotLyPd(Level) = 0
            SubTotLyYtd(Level) = 0
            SubTotLyAnn(Level) = 0
            SubTotEntries(Level) = 0
            Level = Level + 1
        Loop
    End Sub

    ''' <summary>
    ''' An account code ending in "0000" is a heading. Its name is stored by ledger division:
    ''' divisions 4, 5, 6, 8 and 9 go to slots 1 to 5, and divisions 1 to 3 go to slots 11 to 13.
    ''' </summary>
    Private Sub SetAccountHeadings(ByRef AcSub As Short, ByRef sCrtLD As String, ByRef Heading() As String, ByRef ChangeCode As Short)

        If Right(AcCode(AcSub), 4) = "0000" Then
            If sCrtLD = "4" Then Heading(1) = AcName(AcSub)
            If sCrtLD = "5" Then Heading(2) = AcName(AcSub)
            If sCrtLD = "6" Then Heading(3) = AcName(AcSub)
            If sCrtLD = "8" Then Heading(4) = AcName(AcSub)
            If sCrtLD = "9" Then Heading(5) = AcName(AcSub)
            If sCrtLD = "1" Then Heading(11) = AcName(AcSub)
            If sCrtLD = "2" Then Heading(12) = AcName(AcSub)
            If sCrtLD = "3" Then Heading(13) = AcName(AcSub)
        End If
        ' For one user-name prefix, compared without regard to case on its first 11 characters,
        ' non-heading accounts in divisions 4 and 5 are moved to another division. The move is
        ' skipped if the account name contains one of the listed stock, sales or purchase phrases.
        If UCase(Left(UserName, 11)) = "HARTWELL CO" Then
            ChangeCode = 0
            If sCrtLD = "4" Or sCrtLD = "5" Then
                ChangeCode = -1
                If Right(AcCode(AcSub), 4) = "0000" Then ChangeCode = 0
                If InStr(AcName(AcSub), "Opening Stock") > 0 Then ChangeCode = 0
                If InStr(AcName(AcSub), "Closing Stock") > 0 Then ChangeCode = 0
                If InStr(AcName(AcSub), "Bar Sales") > 0 Then ChangeCode = 0
                If InStr(AcName(AcSub), "Bar Purchases") > 0 Then ChangeCode = 0
                If InStr(AcName(AcSub), "Food Sales") > 0 Then ChangeCode = 0
                If InStr(AcName(AcSub), "Food Purchases") > 0 Then ChangeCode = 0
                ' The division is changed through ByRef arguments, so the caller sees both the new
                ' sCrtLD and the new AcCode. For example, code "41020" becomes "91020". A division
                ' changed from 4 to 9 is not tested again by the next line.
                If ChangeCode <> 0 Then
                    If sCrtLD = "4" Then sCrtLD = "9"
                    If sCrtLD = "5" Then sCrtLD = "6"
                    AcCode(AcSub) = sCrtLD & Mid(AcCode(AcSub), 2)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets JobSub to the matching job's index, or to 0 when no job matches. ValidJob is set and
    ''' sXJob updated only on a match. A "Code" lookup scans the job codes and takes the first
    ''' match; any other sType uses BinarySearch over JobUID.
    ''' </summary>
    Private Sub JBGT_GetJobSub_FromID(ByRef sType As String, ByRef sCrtUID As String, ByRef sCrtJobCode As String)

        ValidJob = False
        JobSub = 0
        If sType = "Code" Then
            Dim Start As Integer = 1
            Dim Stop_Renamed As Integer = TotJobSub
            For I = Start To Stop_Renamed
                If JobCode(I) = sCrtJobCode Then
                    JobSub = I
                    Exit For
                End If
            Next I
        Else
            JobSub = BinarySearch(JobUID, sCrtUID, TotJobSub)
        End If
        If JobSub > 0 Then
            sXJob = JobCode(JobSub)
            ValidJob = True
        End If
    End Sub

    Private Sub LoadValues(ByRef RptSub As Short)

        ' Blank strings and zero values here mean a row with RptSub of zero or less produces empty
        ' output. BgtPdV and the other working values not reset here keep whatever the previous
        ' call left in them.
        HeadingLine = 0
        TotalLine = 0
        HoldAc = 0
        sActPdAmt = ""
        sBgtPdAmt = ""
        sVarPdAmt = ""
        sPcnPdAmt = ""
        sActYtdAmt = ""
        sBgtYtdAmt = ""
        sVarYtdAmt = ""
        sPcnYtdAmt = ""
        sLyYtdAmt = ""
        sLyAnnAmt = ""
        sBgtAnnAmt = ""
        sPcnAnn = ""
        sPcnLYTD = ""

        ActPdV = 0
        ActYtdV = 0
        LyAnnV = 0
        If RptSub > 0 Then
            GetActTotals(RptSub)
            LastTotalsGotSub = RptSub
            ' Only a HeadingType from 1 to 13 selects a job-type slot; any other value skips this
            ' accumulation. DiffPdV and DiffYtdV are added as they stand, since GetActTotals does
            ' not assign them.
            If HeadingType >= 1 And HeadingType <= 13 Then
                NSub = HeadingType
                JobActPd(NSub) = JobActPd(NSub) + ActPdV
                JobBgtPd(NSub) = JobBgtPd(NSub) + BgtPdV
                JobDiffPd(NSub) = JobDiffPd(NSub) + DiffPdV
                JobActYtd(NSub) = JobActYtd(NSub) + ActYtdV
                JobBgtYtd(NSub) = JobBgtYtd(NSub) + BgtYtdV
                JobDiffYtd(NSub) = JobDiffYtd(NSub) + DiffYtdV
                JobTotBgt(NSub) = JobTotBgt(NSub) + TotBgtV
                JobLyPd(NSub) = JobLyPd(NSub) + LyPdV
                JobLyYtd(NSub) = JobLyYtd(NSub) + LyYtdV
                JobLyAnn(NSub) = JobLyAnn(NSub) + LyAnnV
            End If
        End If
    End Sub

    Private Sub GetActTotals(ByRef RptSub As Short)
        ActPdV = RptActPd(RptSub)
        BgtPdV = RptBgtPd(RptSub)
        ActYtdV = RptActYtd(RptSub)
        ' TotV takes the opening-stock YTD actual before any sign change is applied further down.
        If UseStockAccounts <> 0 Then
            If sCrtAcCode = OpeningStockAc Then
                TotV = ActYtdV
            End If
        End If
        BgtYtdV = RptBgtYtd(RptSub)
        TotBgtV = RptBgtTot(RptSub)
        If IncludeLastYTDANN <> 0 Then
            LyYtdV = RptLyYtd(RptSub)
            LyAnnV = RptLyAnn(RptSub)
        ElseIf IncludeLastMTHYTD <> 0 Then
            LyPdV = RptLyPd(RptSub)
            LyYtdV = RptLyYtd(RptSub)
            LyAnnV = RptLyAnn(RptSub)
        End If
        ' For these two reports, divisions 2 and 3 have their actual and last-year figures
        ' negated, matching balance-sheet sign. Budget figures keep their sign.
        If RptNo = "JCBS" Or RptNo = "CCBS" Then
            If sCrtLD = "2" Or sCrtLD = "3" Then  'like true balance sheet report
                ActPdV = -ActPdV
                ActYtdV = -ActYtdV
                LyYtdV = -LyYtdV
                LyAnnV = -LyAnnV
                LyPdV = -LyPdV
            End If
        End If
        ' The sum of all enabled columns decides whether the row counts as empty. Opposite values
        ' cancel: an actual of 100 with a budget of -100 sums to 0, so the row is skipped unless
        ' IncludeNoActivityAcs is set.
        TempTot = ActPdV
        TempTot = TempTot + BgtPdV
        TempTot = TempTot + ActYtdV
        TempTot = TempTot + BgtYtdV
        TempTot = TempTot + TotBgtV
        If IncludeLastYTDANN <> 0 Then
            TempTot = TempTot + LyYtdV
            TempTot = TempTot + LyAnnV
        ElseIf IncludeLastMTHYTD <> 0 Then
            TempTot = TempTot + LyPdV
            TempTot = TempTot + LyYtdV
            TempTot = TempTot + LyAnnV
        End If
        NoFigs = -1
        If TempTot <> 0 Or IncludeNoActivityAcs Then
            NoFigs = 0
            FormatTotals()
            ' When OneLinePerJob is -1 the row is only formatted, with no headings, monitor copies
            ' or subtotals.
            If OneLinePerJob <> -1 Then
                For Level = CrtAcLevel - 1 To 1 Step -1
                    HdgLineItems(Level) = HdgLineItems(Level) + 1
                Next Level
                For Level = CrtAcLevel + 1 To 3
                    HdgLineItems(Level) = 0
                Next Level
                ' Waiting headings are emitted from the top level down by making each one the
                ' current account for a moment. PrintReport runs only for levels above PrintLevel,
                ' but the waiting flag is cleared either way.
                If CrtAcLevel > 1 Then
                    For Level = 1 To CrtAcLevel - 1
                        If HdgWaiting(Level) Then
                            CrtAcLevel = Level
                            sCrtAcCode = HdgAcCode(Level)
                            sCrtAcName = HdgAcName(Level)
                            sCrtAcType = "H"
                            HeadingLine = -1
                            If CrtAcLevel < PrintLevel Then
                                PrintReport()
                            End If
                            HdgWaiting(Level) = 0
                        End If
                    Next Level
                End If
                ' Restores the current account from the module-level AcSub, not from RptSub,
                ' because the heading loop above overwrote it.
                HeadingLine = 0
                sCrtAcCode = AcCode(AcSub)
                sCrtAcName = AcName(AcSub)
                sCrtAcType = AcType(AcSub)
                CrtAcLevel = AcLevel(AcSub)
                Dim Stop_Renamed As Short = TotMonitorSub
                MonSub = 1
                ' Only the first monitor entry whose code matches receives the row's values,
                ' because Exit Do ends the scan there.
                Do While MonSub <= Stop_Renamed
                    If sCrtAcCode = MonitorAcCode(MonSub) Then
                        MonitorActPd(MonSub) = ActPdV
                        MonitorBgtPd(MonSub) = BgtPdV
                        MonitorDiffPd(MonSub) = DiffPdV
                        MonitorActYtd(MonSub) = ActYtdV
                        MonitorBgtYtd(MonSub) = BgtYtdV
                        MonitorDiffYtd(MonSub) = DiffYtdV
                        MonitorBgtTot(MonSub) = TotBgtV
                        MonitorLyPd(MonSub) = LyPdV
                        MonitorLyYtd(MonSub) = LyYtdV
                        MonitorLyAnn(MonSub) = LyAnnV
                        Exit Do
                    End If
                    MonSub = MonSub + 1
                Loop
                ' The row is added to every level above its own. A level-1 account therefore adds
                ' to no subtotal.
                For NSub = 1 To CrtAcLevel - 1
                    SubTotActPd(NSub) = SubTotActPd(NSub) + ActPdV
                    SubTotBgtPd(NSub) = SubTotBgtPd(NSub) + BgtPdV
                    SubTotDiffPD(NSub) = SubTotDiffPD(NSub) + DiffPdV
                    SubTotActYtd(NSub) = SubTotActYtd(NSub) + ActYtdV
                    SubTotBgtYtd(NSub) = SubTotBgtYtd(NSub) + BgtYtdV
                    SubTotDiffYtd(NSub) = SubTotDiffYtd(NSub) + DiffYtdV
                    SubTotBgtTot(NSub) = SubTotBgtTot(NSub) + TotBgtV
                    SubTotLyPd(NSub) = SubTotLyPd(NSub) + LyPdV
                    SubTotLyYtd(NSub) = SubTotLyYtd(NSub) + LyYtdV
                    SubTotLyAnn(NSub) = SubTotLyAnn(NSub) + LyAnnV
                    SubTotEntries(NSub) = SubTotEntries(NSub) + 1
                Next NSub
            End If
        End If
    End Sub

End Module
