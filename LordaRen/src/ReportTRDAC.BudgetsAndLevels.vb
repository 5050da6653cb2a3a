#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42353 ' Function '...' declared as returning Object, but has no Return statement in corresponding XML comments
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42505 ' XML comment block is not placed before the language element that can be commented on

Partial Module ReportTRDAC


#Region "Private Members"

#End Region

    Public Sub UpdateTRDAC_Budgets(ByRef XMth As Short, ByRef XYear As Short, ByRef XAmount As Decimal, ByRef AryAcSub() As Short, ByRef AryBgt12Mths(,) As Decimal)

        ' AcSub is the Account that is currently being processed for the current budget figure: sXAcNbr(X)

        Call FindAccountFromCode(AllCommonStuff.sCrtAcCode, AllCommonStuff.sCrtAcName)       ' Only used to provide a valid index number

        ' Okay is reset on every call, so a budget figure is added only when one of the checks
        ' below passes.
        Okay = False

        If AcSub > 0 Then
            If DataTransfer.AcType(AcSub) = "D" Then       '   Do NOT want Header accounts, only Detail ones and we only load the 12 Budget figures to the Detail accounts 
                '                                   and ALLOCATE them down to the Sub-totals, Totals and Headings and we do NOT allocate ANYthing
                '                                   for Control:     25Aug16:     ANY relevance??????????   Equity???????!!!!!!!
                If GLBudgetFileRqd Then
                    Okay = True
                Else
                    If RptNo = "BGTFC" Then
                        ' This compares the first character of the account code. Codes below "4"
                        ' are taken only when BPFlag contains "B", and codes above "3" only when
                        ' it contains "P".
                        If (InStr(BPFlag, "B") > 0 And Left(sCrtAcCode, 1) < "4") Or (InStr(BPFlag, "P") > 0 And Left(sCrtAcCode, 1) > "3") Then  ' 25Aug16  -  extra check for BS/PL
                            Okay = True                         ' So long as we have Budget (no Actuals) figures (from "Budget File" field being blank)
                            '   NOTE: The BPFlag is checked when the Budget figures are first extracted and loaded
                            '      In the BUD100's, Repair and Upgrade Report Management Reports
                            '      And when the Input was 'N' , 'C', 'B+N' or 'B+C', in the subsequent ReportResults, depending on the Report Name
                        End If
                    End If
                    If RptNo = "BFTRD" Or RptNo = "PLTRD" Then
                        If DataTransfer.AcType(AcSub) = "D" And Left(sCrtAcCode, 1) > "3" Then  '  25Aug16 - extra check to only Expense Accounts - when NOT loading via BS or PL Reports group
                            '                                                                       NB the account allocation percentages are NOT needed when producing the TRD-AC !
                            Okay = True
                        End If
                    End If

                End If
            End If
        End If

        ' A zero amount never reaches the report, so it never adds a row for an account.
        If XAmount = 0 Then Okay = False

        If Okay = True Then
            sXMonth = CStr(XMth)
            ' The month is padded to two digits so the built date sorts as text. For example,
            ' month 3 of 2016 gives "20160301", which compares correctly against other yyyymmdd
            ' strings.
            If Len(sXMonth) = 1 Then sXMonth = "0" & sXMonth
            sXThisDate = CStr(XYear) & sXMonth & "01"

            ' For BGTFC the upper bound is the report end date; for other reports it is the
            ' to-date.
            If RptNo = "BGTFC" Then sX = sEndYMD Else sX = AllCommonStuff.sXToDate ' BFTRD gives all prior pds when doing Income Reports (26Jun16)

            ' This is a plain string comparison, so all three values must be yyyymmdd strings.
            ' Only the first of each budget month is tested against the period.
            If sXThisDate >= sStartYMD And sXThisDate <= sX Then     ' Within date
                Call GetAccountType(sCrtAcCode, AccountTypeNbr)
                If AccountTypeNbr > 0 Then
                    Call TRDAC_FindArrayPosition(AcSub, DataTransfer.RptAcSub, RptSub, TotRptSub)
                    ' The array is indexed by month number and report row, and amounts for the
                    ' same month and row accumulate.
                    AryBgt12Mths(XMth, RptSub) = AryBgt12Mths(XMth, RptSub) + XAmount
                End If
            End If
        End If
    End Sub

    Public Sub TRDAC_FindArrayPosition(ByRef AcSub As Short, ByRef RptAcSub() As Short, ByRef RptSub As Short, ByRef TotRptSub As Short)

        ' RptAcSub represents the array number of a row in the report.
        ' RptSub represents the report row being used to total each month, which takes a row if that row is a Detail, Subtotal, Total or Heading.
        ' AcSub represents the account this change to a row's total affects

        ' Determines if we are adding to an existing row which the totals that are being compiled, OR
        ' starting a new row to the arrays that are being used to total this report

        RptSub = 0           ' Assume we cant find this account in the report array: RptAcsub() . If so, this is a new account and we must add a new report row.

        ' This is a linear search over the filled rows only, 1 to TotRptSub.
        For I = 1 To TotRptSub

            ' An error on one index counts as not found there, and the search goes on to the next
            ' index.
            Try
                If RptAcSub(I) = AcSub Then
                    RptSub = CShort(I)
                    Exit For
                End If
            Catch ex As Exception
                RptSub = 0
            End Try
        Next I

        ' If the account was not found, a new row is appended after the last one and tagged with
        ' this account.
        If RptSub = 0 Then
            TotRptSub = CShort(TotRptSub + 1)   '  The array that hold all the Totals for the subsequent report
            If TotRptSub > MaxRptSub Then
                MaxArySub += 500
                DataTransfer.AryAcSub = New Short(MaxArySub) {}
            End If
            RptSub = TotRptSub
            RptAcSub(RptSub) = AcSub
        End If

    End Sub

    Private Sub SetUpHeadingLevels(ByRef LastAcSub As Short, ByRef StartSub As Short, ByRef AcCode() As String, ByRef AcName() As String, ByRef AcType() As String, ByRef AcLevel() As Short, ByRef ThisLevel As Short, ByRef sHeadingName() As String, ByRef sHeadingType() As String)
        '***************************************************************************************
        '   Creates HeadingsName and HeadingType from the Account Code's Parent Code for each
        '   GLRep header level (up to 7):
        '       Eg: Ast Pty,1-1000, will give Parent Code of 2-2000 Assets.
        '           03Dec08: Parent Code array now set up in Read_GL_Accounts
        '
        '       In model we have, "LastCode = arysub(LastSub) as we are working our way up)
        '           if xaclevel(lastlevel) = Reportlevel, then that heading names (name of level) 
        '               = xaname(level) and the type = xatype(left(code,1))     <<<<<<<<<   NO, we leave the top level names blank
        '           else the HeadingName(ReportLevel) = "" and also the mechanism type = "" 

        '   This routine could be called when NO headings are setup - which is NO Headings are setup at all.
        '***************************************************************************************

        sX = DataTransfer.AcParentCode(LastAcSub)
        Dim j As Short = CShort(BinarySearch(AcCode, sX, TotAcSub))

        ' An index of 0 or below is handled as parent not found.
        If j > 0 Then                                                         ' We want to find this Parent to set it's Parent to that
            ' A heading is taken only when the parent is a Header at exactly this level. Otherwise
            ' the level stays blank.
            If (AcType(j) = "H") And (AcLevel(j) = ThisLevel) Then
                sHeadingName(ThisLevel) = AcName(j)
                ' The heading type is the first character of the parent's code.
                sHeadingType(ThisLevel) = Left(AcCode(j), 1)
            Else
                sHeadingName(ThisLevel) = ""                                      ' And if NOT then set to blank anyway
                sHeadingType(ThisLevel) = ""                                      ' these dont HAVE to be set up IN SEQUENCE refer to master table
            End If
        Else
            sHeadingName(ThisLevel) = ""                                          ' And if NOT then set to blank anyway
            sHeadingType(ThisLevel) = ""
        End If
    End Sub

End Module
