' Decides whether the current journal line is passed to LoadTransaction, depending on the report
' in RptNo. It first clears the per-transaction state, then lets the description-search report
' stop early. Tax, exchange and linked discount accounts take CrtAmount with no tax amount before
' the report-specific dispatch at the end.
Option Strict Off
Option Explicit On

Partial Module ReportGLDTL

    Private Sub ReadJournalType(ByRef sJnlType As String)

        ' Clearing these stops values from the previous journal line carrying into this one; flags
        ' use -1 for true and 0 for false.
        BlankJob = 0 : BlankCategory = 0 : GSTException = 0
        TrnAmt = 0 : TrnGSTAmt = 0 : TrnGSTV = 0 : sTrnGSTCode = "" : GotTrn = 0 : TrnSplit = 0
        LastAcUID = "" : GrossedUp = 0

        If RptNo = "GLDSC" Then
            TestNow = 0
            If sJnlType = "BD" Then TestNow = -1
            If sJnlType = "CDC" Then TestNow = -1
            If sJnlType = "CP" Then TestNow = -1
            If sJnlType = "CRC" Then TestNow = -1
            If sJnlType = "DRD" Then TestNow = -1
            If sJnlType = "IA" Then TestNow = -1
            If sJnlType = "IT" Then TestNow = -1
            If sJnlType = "PS" Then TestNow = -1
            If sJnlType = "SC" Then TestNow = -1
            If sJnlType = "SD" Then TestNow = -1
            If sJnlType = "SP" Then TestNow = -1
            If sJnlType = "TM" Then TestNow = -1
            ' The memo is upper-cased before the search text is looked for, and a match also gates
            ' the tax-account step and the final load.
            If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then SearchTargetFound = -1
            ' Because = binds tighter than And, this reads TestNow And (SearchTargetFound = 0), so
            ' the listed types stop here unless the memo matched.
            If (TestNow And SearchTargetFound = 0) Then Exit Sub
        End If

        For TaxSub = 1 To TotTaxSub
            If sCrtAcCode = LinkedGSTCollectedAcCode(TaxSub) Or sCrtAcCode = LinkedGSTPaidAcCode(TaxSub) Then
                If RptNo <> "GLDSC" Or (RptNo = "GLDSC" And SearchTargetFound) Then
                    ' Exit For keeps the first tax slot whose collected or paid account matches.
                    XTrnAcCode = sCrtAcCode : TrnAmt = CrtAmount : TrnGSTAmt = 0 : GotTrn = -1 : Exit For
                End If
            End If
        Next TaxSub

        For ExchSub = 1 To TotExchSub
            If AryExchAcCode(ExchSub) = sCrtAcCode Then
                XTrnAcCode = "" : TrnAmt = CrtAmount : TrnGSTAmt = 0 : GotTrn = -1 : Exit For
            End If
        Next ExchSub

        ' Linked accounts are loaded before the discount account codes below are compared.
        If Not LinkedAccountsRead Then ReadLinkedAccounts()
        If Not LinkedAccountsRead Then ReadLinkedAccounts()
        If sCrtAcCode = CompanyInfo.LinkedReceivablesDiscountsAcCode Then
            TrnAmt = CrtAmount : TrnGSTAmt = 0 : GotTrn = -1
        End If

        If sCrtAcCode = CompanyInfo.LinkedPayablesDiscountsAcCode Then
            TrnAmt = CrtAmount : TrnGSTAmt = 0 : GotTrn = -1
        End If

        If RptNo = "GLDTL" Then LoadTransaction()
        If RptNo = "GLGST" And GSTException Then LoadTransaction()
        If RptNo = "GLDSC" And SearchTargetFound Then LoadTransaction()
        If RptNo = "GLJOB" And BlankJob Then LoadTransaction()
        If RptNo = "GLCAT" And BlankCategory Then LoadTransaction()
    End Sub

End Module
