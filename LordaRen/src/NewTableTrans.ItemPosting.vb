' Posts item-driven amounts into the report actuals: inventory, income and cost-of-sales rows,
' plus GST collected or paid per linked tax code. The routines share module-wide state rather than
' returning values. Each row is copied into current-value fields, its account is found with
' BinarySearch over AcCode, and UpdateTransActuals posts it with the shared report arrays.
' NT_Get_ItemAccounts maps an item UID to its account codes. GST lines pass through
' UpdateInvoiceLine, which scales by the paid fraction, absorbs rounding pennies and applies
' cash-basis rules.
Partial Module NewTableTrans

    ''' <summary>
    ''' Item UID for each income row, read at the same index as the other TranInc_ arrays.
    ''' </summary>
    Private TranInc_ItemUID() As String

    Public Sub NT_Get_ItemAccounts(ByRef sCrtItemUID As String, ByRef InvItemUID() As String,
                                   ByRef XInventoryAcCode As String, ByRef XIncomeAcCode As String,
                                   ByRef XCostofSalesAcCode As String, ByRef XExpenseAcCode As String, ByRef ItemRecsRead As Short)

        InventoryOnly = False
        If FullItemsHaveBeenRead = False Then
            NoProgressBar = True
            ' Retries while the read reports a timeout; escape or ExitOkay False returns at once,
            ' leaving the four account outputs as they were on entry.
            Do
                ODBCRoutines.ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or ExitOkay = False Then Return
                If Not TimeOutError Then Exit Do
            Loop
        End If

        ' A non-positive index means the UID was not found, so all four codes are cleared instead
        ' of keeping earlier values.
        ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
        If ItemSub > 0 Then
            sX = InvItemCode(ItemSub)
            XInventoryAcCode = InvItemInvAcCode(ItemSub)
            XIncomeAcCode = InvItemIncAcCode(ItemSub)
            XCostofSalesAcCode = InvItemCOSAcCode(ItemSub)
            XExpenseAcCode = InvItemExpAcCode(ItemSub)
        Else
            XInventoryAcCode = ""
            XIncomeAcCode = ""
            XCostofSalesAcCode = ""
            XExpenseAcCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Posts inventory, income, then cost-of-sales rows, each set only when its Got flag is set.
    ''' The shared fields assigned before each call are what API_PostItemAccount and
    ''' UpdateTransActuals actually post.
    ''' </summary>
    Private Sub API_Post_ItemAccounts(ByRef sXTypeID As String)

        If GotInvValue = True Then
            For TrnSub = 1 To TotInvTrnSub
                sCrtAcCode = TranInv_Code(TrnSub)
                sCrtItemUID = TranInv_ItemUID(TrnSub)
                XTrnAmt = TranInv_Amt(TrnSub)
                ' XTrnAmtForeign is shared and read by API_PostItemAccount, so zeroing it stops an
                ' earlier row's foreign value being posted here.
                XTrnAmtForeign = 0
                XGSTAmt = TranInv_GSTAmt(TrnSub)
                XGSTAmtForeign = 0
                sCrtTaxCode = TranInv_TaxCode(TrnSub)

                DontAddJob = True
                ' In a GST report, rows with no GST are skipped; otherwise every row posts.
                If GSTReport = False Or (GSTReport = True And XGSTAmt <> 0) Then
                    API_PostItemAccount(sXTypeID, sCrtAcCode, XTrnAmt)
                End If
            Next TrnSub

        End If

        If GotIncValue = True Then
            For TrnSub = 1 To TotIncTrnSub
                sCrtAcCode = TranInc_Code(TrnSub)
                sCrtItemUID = TranInc_ItemUID(TrnSub)
                XTrnAmt = TranInc_Amt(TrnSub)
                XTrnAmtForeign = TranInc_AmtForeign(TrnSub)
                XGSTAmt = TranInc_GSTAmt(TrnSub)
                XGSTAmtForeign = TranInc_GSTAmtForeign(TrnSub)
                sCrtTaxCode = TranInc_TaxCode(TrnSub)

                DontAddJob = False
                ' Income rows post even in a GST report, whatever their GST.
                API_PostItemAccount(sXTypeID, sCrtAcCode, XTrnAmt)
            Next TrnSub
        End If

        If GotCOSValue = True Then
            For TrnSub = 1 To TotCOSTrnSub
                sCrtAcCode = TranCOS_Code(TrnSub)
                sCrtItemUID = TranCOS_ItemUID(TrnSub)
                XTrnAmt = TranCOS_Amt(TrnSub)
                XTrnAmtForeign = 0
                XGSTAmt = TranCOS_GSTAmt(TrnSub)
                XGSTAmtForeign = 0
                sCrtTaxCode = TranCOS_TaxCode(TrnSub)

                DontAddJob = False
                If GSTReport = False Or (GSTReport = True And XGSTAmt <> 0) Then
                    API_PostItemAccount(sXTypeID, sCrtAcCode, XTrnAmt)
                End If
            Next TrnSub
        End If

    End Sub

    ''' <summary>
    ''' Posts only a non-zero amount whose account exists; XAmtForeign comes from the shared
    ''' XTrnAmtForeign, and XLineID counts posted lines only.
    ''' </summary>
    Private Sub API_PostItemAccount(ByRef sXTypeID As String, ByRef sCrtAcCode As String, ByRef XTrnAmt As Decimal)

        XAmt = XTrnAmt
        XAmtForeign = XTrnAmtForeign

        If XAmt <> 0 Then
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 Then
                XLineID = XLineID + 1
                UpdateTransActuals(sArrayType, sEntryType, CashBasis, IncludeOpBal, IncludeJournals, sJobCatFlag, AcOpBal, AryAcSub, AryAcSrcID, AryRef, ArySrc,
                       AryDate, AryInvAmt, AryAmtAlloc, AryGSTAmt, AryAmtPaid, AryDatePaid, AryPrePeriod, AryMemo, AryJobUID, AryTaxCode,
                        RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths, RptBgtTot, AryTaxReportingMthd, TotExchSub, sPeriodFromYMD)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Skipped in a GST report. TranTaxAmt runs from 1 to TotLinkedTaxSub in step with
    ''' LinkedGSTCode.
    ''' </summary>
    Private Sub API_PostGST_Account(ByRef sGSTAcType As String, ByRef TranTaxAmt() As Decimal)

        If GSTReport = True Then Exit Sub
        If TaxCodesRead = False Then ReadTaxCodes(TotLinkedTaxSub)

        ' Cleared so the tax itself posts as XTrnAmt with no GST on it.
        XGSTAmt = 0
        For LinkedTaxSub = 1 To TotLinkedTaxSub
            XTrnAmt = TranTaxAmt(LinkedTaxSub)
            If XTrnAmt <> 0 Then
                sCrtJobUID = ""
                sCrtTaxCode = LinkedGSTCode(LinkedTaxSub)
                FindGSTAccountCode(sCrtTaxCode, sCollectedCode, sPaidCode)
                ' Any other sGSTAcType keeps the previous sCrtAcCode and sCreditDebit.
                If sGSTAcType = "C" Then
                    sCrtAcCode = sCollectedCode
                    sCreditDebit = ""
                ElseIf sGSTAcType = "P" Then
                    sCrtAcCode = sPaidCode
                    sCreditDebit = ""
                End If
                AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
                If AcSub > 0 Then
                    ' A failed read counts as no GST code, and such accounts are not posted.
                    Try
                        TrnTaxCode = AcGSTCode(AcSub)
                    Catch ex As Exception
                        TrnTaxCode = ""
                    End Try
                    If TrnTaxCode <> "" Then UpdateInvoiceLine()
                End If
                sLastAcCode = ""
            End If


        Next LinkedTaxSub

    End Sub

    ''' <summary>
    ''' Takes no arguments: callers set XTrnAmt, XGSTAmt, the foreign amounts, sCreditDebit,
    ''' TotalToApply and TotalApplied first. A PerCentPaid of 0 counts as fully paid and is
    ''' overwritten with 1.
    ''' </summary>
    Private Sub UpdateInvoiceLine()

        'If the invoice has different Item, Freight, etc Tax codes then CloudRead will set the %Paid for each type of tax
        'So if the Revenue tax is X% paid we need to use it for all transactions, even if the specific tax code is Paid or 100%

        If PerCentPaid = 0 Then PerCentPaid = 1
        ' Example: XTrnAmt 200.00 at PerCentPaid 0.5 gives XAmt 100.00.
        XAmt = XTrnAmt * PerCentPaid
        XGSTAmt = XGSTAmt * PerCentPaid
        XAmtForeign = XTrnAmtForeign * PerCentPaid
        XGSTAmtForeign = XGSTAmtForeign * PerCentPaid
        Roundup(XAmt, 2)
        Roundup(XAmtForeign, 2)
        Roundup(XGSTAmt, 2)
        Roundup(XGSTAmtForeign, 2)

        'Just make sure that the total amounts applied for each line don't differ by 1 penny
        TempV = TotalToApply - (TotalApplied + XAmt)
        Roundup(TempV, 2)
        ' Only an exact one-cent gap is absorbed. Example: TotalToApply 100.00, TotalApplied
        ' 66.66, XAmt 33.33 gives TempV 0.01, so XAmt becomes 33.34 and TotalApplied reaches
        ' 100.00.
        If TempV = 0.01 Then XAmt = XAmt + 0.01
        If TempV = -0.01 Then XAmt = XAmt - 0.01
        TotalApplied = TotalApplied + XAmt

        ' Negation comes after TotalApplied is updated, so the running total is unsigned.
        If sCreditDebit = "C" Then
            XTrnAmt = -XTrnAmt
            XAmt = -XAmt
            XGSTAmt = -XGSTAmt
            XTrnAmtForeign = -XTrnAmtForeign
            XAmtForeign = -XAmtForeign
            XGSTAmtForeign = -XGSTAmtForeign
        End If

        ' sXTypeID is the shared field. On cash basis, CP and SP always post; others post only
        ' when fully applied: method S when AmountApplied equals minus XAmtExcl, P when equal.
        If CashBasis <> 0 Then
            If sXTypeID = "CP" Or sXTypeID = "SP" Then
                UpdateTransActuals(sArrayType, sEntryType, CashBasis, IncludeOpBal, IncludeJournals, sJobCatFlag, AcOpBal, AryAcSub, AryAcSrcID, AryRef, ArySrc,
                        AryDate, AryInvAmt, AryAmtAlloc, AryGSTAmt, AryAmtPaid, AryDatePaid, AryPrePeriod, AryMemo, AryJobUID, AryTaxCode,
                         RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths, RptBgtTot, AryTaxReportingMthd, TotExchSub, sPeriodFromYMD)
            Else
                'Need to ensure that it's not in the next period and part paid
                If (XTaxRMthd = "S" And -AmountApplied = XAmtExcl) Or
                    (XTaxRMthd = "P" And AmountApplied = XAmtExcl) Then
                    UpdateTransActuals(sArrayType, sEntryType, CashBasis, IncludeOpBal, IncludeJournals, sJobCatFlag, AcOpBal, AryAcSub, AryAcSrcID, AryRef, ArySrc,
                            AryDate, AryInvAmt, AryAmtAlloc, AryGSTAmt, AryAmtPaid, AryDatePaid, AryPrePeriod, AryMemo, AryJobUID, AryTaxCode,
                             RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths, RptBgtTot, AryTaxReportingMthd, TotExchSub, sPeriodFromYMD)
                End If
            End If

        Else
            ' With CashBasis 0 every line posts.
            UpdateTransActuals(sArrayType, sEntryType, CashBasis, IncludeOpBal, IncludeJournals, sJobCatFlag, AcOpBal, AryAcSub, AryAcSrcID, AryRef, ArySrc,
                   AryDate, AryInvAmt, AryAmtAlloc, AryGSTAmt, AryAmtPaid, AryDatePaid, AryPrePeriod, AryMemo, AryJobUID, AryTaxCode,
                    RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths, RptBgtTot, AryTaxReportingMthd, TotExchSub, sPeriodFromYMD)
        End If

    End Sub
End Module
