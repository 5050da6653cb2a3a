Partial Module ReportJBGTF


    Dim HdgWaiting() As Short
    Dim ActualsFound As Short
    Dim BgtAcNameFld As Short
    Dim PrintAccount As Short
    Dim V As Decimal
    Dim sCrtGPName As String
    Dim JanFld As Short
    Dim FebFld As Short
    Dim MarFld As Short
    Dim AprFld As Short
    Dim MayFld As Short
    Dim JunFld As Short
    Dim JulFld As Short
    Dim AugFld As Short
    Dim SepFld As Short
    Dim OctFld As Short
    Dim NovFld As Short
    Dim DecFld As Short
    Private Sub GetFieldNbr()
        NbrBgtItems = NbrBgtItems + 1
        ' Each call counts one more column, so it must run once per budget-file heading, in file
        ' order. A heading that contains several of these words sets each matching field to the
        ' same column.
        If InStr(UCase(sX), "NUMBER") > 0 Then BgtAcNbrFld = NbrBgtItems
        If InStr(UCase(sX), "NAME") > 0 Then BgtAcNameFld = NbrBgtItems

        If InStr(UCase(sX), "APR") > 0 Then AprFld = NbrBgtItems
        If InStr(UCase(sX), "MAY") > 0 Then MayFld = NbrBgtItems
        If InStr(UCase(sX), "JUN") > 0 Then JunFld = NbrBgtItems
        If InStr(UCase(sX), "JUL") > 0 Then JulFld = NbrBgtItems
        If InStr(UCase(sX), "AUG") > 0 Then AugFld = NbrBgtItems
        If InStr(UCase(sX), "SEP") > 0 Then SepFld = NbrBgtItems
        If InStr(UCase(sX), "OCT") > 0 Then OctFld = NbrBgtItems
        If InStr(UCase(sX), "NOV") > 0 Then NovFld = NbrBgtItems
        If InStr(UCase(sX), "DEC") > 0 Then DecFld = NbrBgtItems

        If InStr(UCase(sX), "JAN") > 0 Then JanFld = NbrBgtItems
        If InStr(UCase(sX), "FEB") > 0 Then FebFld = NbrBgtItems
        If InStr(UCase(sX), "MAR") > 0 Then MarFld = NbrBgtItems
        ' sX is cleared so the next call only sees the next heading's text.
        sX = ""
    End Sub
    Private Sub JBGTF_UpdateGroups(ByRef sCrtAcCode As String, ByRef sXAcName As String, ByRef XAmount As Decimal, ByRef sCrtJobCode As String, ByRef sXJob As String)
        Call FindAccountFromCode(sCrtAcCode, sXAcName)
        ' A posting whose account gives no subscript above zero is not counted.
        If AcSub < 1 Then Exit Sub

        Call GetJobSub_FromCode(sCrtJobCode, ValidJob)
        sCrtJobCode = sXJobCode
        ' Postings for a job that GetJobSub_FromCode marks as not valid are dropped.
        If ValidJob = False Then Exit Sub

        HeadingLine = 0
        TotalLine = 0
        '       Find the account and initialise totals if appropriate;
        '       The GroupName.. array is used for all reports
        '       The Heading() array is only used for financial reports

        If sCrtAcCode = "" Then

        ElseIf sCrtAcCode = "4-0000" Then
            ' -1 is the VB True value. Each of the five top codes ending 0000 sets the type number
            ' 1 to 5 and the current group name.
            HeadingLine = -1
            '           account type number is normally set in LoadAccounts ..
            ' but we can not afford the time to sort the account table for
            ' a standard report. So we set these values in the code for the
            ' first 5 account types.
            AccountTypeNbr = 1
            GroupName(1) = sXAcName
            sCrtGPName = GroupName(1)

        ElseIf sCrtAcCode = "5-0000" Then
            HeadingLine = -1
            AccountTypeNbr = 2
            GroupName(2) = sXAcName
            sCrtGPName = GroupName(2)

        ElseIf sCrtAcCode = "6-0000" Then
            HeadingLine = -1
            AccountTypeNbr = 3
            GroupName(3) = sXAcName
            sCrtGPName = GroupName(3)

        ElseIf sCrtAcCode = "8-0000" Then
            HeadingLine = -1
            AccountTypeNbr = 4
            GroupName(4) = sXAcName
            sCrtGPName = GroupName(4)

        ElseIf sCrtAcCode = "9-0000" Then
            HeadingLine = -1
            AccountTypeNbr = 5
            GroupName(5) = sXAcName
            sCrtGPName = GroupName(5)

        End If
        '******************************************************************************
        GetAccountType(sCrtAcCode, AccountTypeNbr)
        JBGTF_FindArraySub(RptSub, TotRptSub, sCrtAcCode, sConsFlag, AcSub, sXJobCode, RptAcCode, RptAcSub, RptJobCode, RptAct12Mths, _
                             RptBgt12Mths)
        '        Check if account & job is in table:
        '        Find array subscript; If account & job is not in list then extend the list with the
        '        new account, job and account type.

        If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then XAmount = -XAmount '  If an Income or Cost of sales account reverse sign of posting value.
        ' Types 1 and 4 have already been sign-reversed. From here on, a negative amount is a
        ' credit and a positive one is a debit.
        If XAmount < 0 Then
            CreditV = -XAmount
            DebitV = 0
        Else
            ' If the value is positive this accumulates the income value to the appropriate day account
            DebitV = XAmount
            CreditV = 0
        End If

        If WinDateFormat = "DMY" Then
            ' The month is read by position from a two-digit field: characters 4-5 for DMY,
            ' otherwise 1-2. M must be 1 to 12 because it indexes RptAct12Mths.
            M = Val(Mid(sXDate, 4, 2))
        Else
            M = Val(Mid(sXDate, 1, 2))
        End If

        ' Types 1 and 4 add credits and subtract debits. Types 2, 3 and 5 add debits and subtract
        ' credits. For example, a type 2 posting of -20 takes 20 off that month.
        If AccountTypeNbr = 1 Or AccountTypeNbr = 4 Then _
        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) + CreditV _
        Else RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) - CreditV
        If AccountTypeNbr = 2 Or AccountTypeNbr = 3 Or AccountTypeNbr = 5 Then _
        RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) + DebitV _
        Else RptAct12Mths(M, RptSub) = RptAct12Mths(M, RptSub) - DebitV
        ' Records that at least one posting was added.
        ActualsFound = -1
    End Sub
    Private Sub JBGTFLoadAccounts(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)
        'Get the account list from MYOB. Get the level and Name for
        ' the highest level account in each group; for example obtain level and name for
        ' a level 1 account then for a level 2 within that group. Use that information to compile a
        '   heading for the report.

        If sCrtLD >= "4" And CrtAcLevel > 0 Then
            ' Only accounts whose leading digit sCrtLD compares as "4" or above, and whose level
            ' is above zero, are kept.
            TotAcSub = TotAcSub + 1
            If TotAcSub > MaxAcSub Then
                ' The arrays grow in blocks of 200, and Preserve keeps earlier entries. All of
                ' them share AcSub, so they must grow together.
                MaxAcSub = MaxAcSub + 200
                ReDim Preserve AcUID(MaxAcSub)
                ReDim Preserve AcCode(MaxAcSub)
                ReDim Preserve AcName(MaxAcSub)
                ReDim Preserve AcType(MaxAcSub)
                ReDim Preserve AcSubType(MaxAcSub)
                ReDim Preserve AcLevel(MaxAcSub)
                ReDim Preserve AcClassType(MaxAcSub)
                ReDim Preserve AcParentCode(MaxAcSub)
            End If

            '            The name of the account is copied into the title array. 
            '            This may be overwritten but at the end of 1 group only (eg.) level = 4 
            '            below we print the last write level 1.
            '            This must be done for every group at every level 1 level.
            AcSub = TotAcSub
            AcUID(AcSub) = Ac.UID
            AcCode(AcSub) = Ac.Code
            AcName(AcSub) = Ac.Name
            AcType(AcSub) = Ac.Type
            AcSubType(AcSub) = Ac.SubType
            AcLevel(AcSub) = Ac.Level
            AcParentCode(AcSub) = Ac.ParentCode

            ' A code ending 0000 is the top of its group. Leading digits 4, 5, 6, 8 and 9 map to
            ' headings 1 to 5.
            If Right(AcCode(AcSub), 4) = "0000" Then
                If sCrtLD = "4" Then
                    Heading(1) = AcName(AcSub)
                    GroupName(1) = AcName(AcSub)
                End If
                If sCrtLD = "5" Then
                    Heading(2) = AcName(AcSub)
                    GroupName(2) = AcName(AcSub)
                End If
                If sCrtLD = "6" Then
                    Heading(3) = AcName(AcSub)
                    GroupName(3) = AcName(AcSub)
                End If
                If sCrtLD = "8" Then
                    Heading(4) = AcName(AcSub)
                    GroupName(4) = AcName(AcSub)
                End If
                If sCrtLD = "9" Then
                    Heading(5) = AcName(AcSub)
                    GroupName(5) = AcName(AcSub)
                End If
            End If
        End If

    End Sub
    Private Sub ProcessAccount()
        VTotal = 0
        GetMonthValues(RptSub, AcSub, sCrtAcCode)
        ' If VTotal is still zero after GetMonthValues, the account prints no line and adds
        ' nothing to any total.
        If VTotal = 0 Then
        Else
            PrintAccount = -1
            ' The 12 periods start at StartMonth and wrap after 12. For example, StartMonth 7
            ' gives months 7 to 12, then 1 to 6.
            MthNbr = StartMonth - 1
            TotV = 0
            For iNbr = 1 To 12 'get the value for each period

                '            add to monthly group total (only if in the correct month group)
                MthNbr = MthNbr + 1
                If MthNbr = 13 Then MthNbr = 1
                If TotalLine = 0 And SubTotLine = 0 Then
                    V = MthVal(MthNbr)
                    ' Every level above the account's own gets the amount, so a level 3 account
                    ' adds into subtotals 1 and 2.
                    For Level = 1 To CrtAcLevel - 1
                        SubTot(Level, MthNbr) = SubTot(Level, MthNbr) + V
                    Next
                    GroupTot(MthNbr) = GroupTot(MthNbr) + V
                End If
                TotV = TotV + V
            Next

            '**********************************************************************
            'Add to the totals
            If TotalLine = 0 And SubTotLine = 0 Then
                For Level = 1 To CrtAcLevel - 1
                    ' Column 13 holds the year total beside the 12 month columns.
                    SubTot(Level, 13) = SubTot(Level, 13) + TotV
                Next
                GroupTot(13) = GroupTot(13) + TotV
            End If
            '**********************************************************************
            '    Add one to the count of how many items there are in each heading (level).
            '    This is needed to determine where to print the heading
            For Level = CrtAcLevel - 1 To 1 Step -1
                HdgLineItems(Level) = HdgLineItems(Level) + 1
            Next
            '**********************************************************************
            For Level = CrtAcLevel + 1 To 3
                ' Levels below the current account restart their item counts for the next branch.
                HdgLineItems(Level) = 0
            Next
            '**********************************************************************
            If CrtAcLevel > 1 Then
                ' The loop end is fixed when the loop starts, so changing CrtAcLevel inside does
                ' not shorten it. CrtAcLevel is restored from AcLevel after the headings are
                ' printed.
                For Level = 1 To CrtAcLevel - 1
                    If HdgWaiting(Level) <> 0 Then
                        CrtAcLevel = Level
                        sCrtAcName = HdgName(Level)
                        sCrtAcType = "H"
                        HeadingLine = -1
                        ' A waiting heading is cleared even when its level is not below PrintLevel
                        ' and it does not print.
                        If CrtAcLevel < PrintLevel Then Call PrintReport()
                        HdgWaiting(Level) = 0
                    End If
                Next

            End If
            sCrtAcNbr = AcCode(AcSub)
            sCrtAcName = AcName(AcSub)
            CrtAcLevel = AcLevel(AcSub)

            sCrtAcType = AcType(AcSub)
        End If

    End Sub
End Module
