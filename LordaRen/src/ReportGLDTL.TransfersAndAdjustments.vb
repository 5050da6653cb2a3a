' Reads transfer-money and inventory-adjustment transactions in the report date range from the API
' and turns them into ledger lines. Each line is posted by setting shared module fields (source,
' date, reference, memo, amounts, account code, debit/credit flags) and then calling
' CommonLineUpdate. CommonLineUpdate reads those fields to update the running totals, calls
' LoadTransaction and records the line's ids in growable arrays. The report mode in RptNo decides
' what is posted: GLCAT keeps entries lacking a category, GLDSC keeps memo matches, and GLJOB
' depends on the job check. FindGSTAccountCode and GLD_FindArrayPosition are linear lookups over
' parallel arrays.
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK

Partial Module ReportGLDTL

    '----------------------------------------------------------------------------------------------

    Private Sub API_TransferMoney()

        Dim TransferMoneyTxnES As MYOB.AccountRight.SDK.Services.Banking.TransferMoneyTxnService =
            New MYOB.AccountRight.SDK.Services.Banking.TransferMoneyTxnService(APIConfig, Nothing, APITokens)

        Dim TransferMoneyTxns As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Banking.TransferMoneyTxn)
        Dim TransferMoneyTxn As MYOB.AccountRight.SDK.Contracts.Version2.Banking.TransferMoneyTxn
        Dim TransferMoneyTxns1 As New Collection
        TransferMoneyTxn = New MYOB.AccountRight.SDK.Contracts.Version2.Banking.TransferMoneyTxn

        Try
            ' The range is half-open: on or after the from date and strictly before the
            ' to-date-plus-one string, so the last reported day is included only if that string is
            ' the following day.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            TransferMoneyTxns = TransferMoneyTxnES.GetRange(APIDataFile, sX, APICredentials)
            For Each TransferMoneyTxn In TransferMoneyTxns.Items
                TransferMoneyTxns1.Add(Item:=TransferMoneyTxn)
            Next
            ' All pages are gathered before any posting, so a failure on a later page posts
            ' nothing for this source.
            While Not TransferMoneyTxns.NextPageLink Is Nothing
                TransferMoneyTxns = TransferMoneyTxnES.GetRange(APIDataFile, TransferMoneyTxns.NextPageLink.Query, APICredentials)
                For Each TransferMoneyTxn In TransferMoneyTxns.Items
                    TransferMoneyTxns1.Add(Item:=TransferMoneyTxn)
                Next
            End While
            Progress.Text = "Reading Transfer Money"

        Catch ex As Exception
            GLD_ShowReadError("Transfer Money", ex)
            Okay = False
            Exit Sub
        End Try

        For Each TransferMoneyTxn In TransferMoneyTxns1

            sTrnSrce = "TR"
            ' Takes the first 10 characters of the date's string form.
            sTrnDate = Left(TransferMoneyTxn.Date, 10)
            sTrnRef = TransferMoneyTxn.TransferNumber
            sTrnMemo = TransferMoneyTxn.Memo
            sTrnLineMemo = ""
            sX = XSourceUID
            sCrtUID = TransferMoneyTxn.UID.ToString()
            XExchRate = 1.0
            XSpentID = 0                                            'No SpendMoneyRecID for Transfer Money
            ' Okay is reset for each transaction because the report filters below clear it to
            ' suppress posting.
            Okay = True                                             'Another convenient role of OK

            sCategoryCode = ""                                      'Read Category Code if very fast, otherwise call API
            ' The category is read only for the "C" job/category flag or a GST report. A missing
            ' Category throws inside the Try and leaves the code blank.
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    sCategoryCode = TransferMoneyTxn.Category.DisplayID
                Catch
                End Try
            End If

            ' And binds tighter than Or here, so a posting happens only when the category is blank
            ' under the API driver or the cost-centre ID is 0 otherwise. Entries that have a
            ' category are skipped.
            If RptNo = "GLCAT" Then                                 'Make sure Category is present for Non-Group Companies
                If APIDriver And sCategoryCode = "" Or
                       Not APIDriver And XCostCentreID = 0 Then
                    BlankCategory = TRUE
                Else
                    Continue For                                    'It's OK to report this entry
                End If
            End If

            If RptNo = "GLDSC" Then
                FoundInMemo = FALSE
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then   'Search Description on Header Memo Field
                    SearchTargetFound = TRUE
                    FoundInMemo = TRUE
                End If
                If Not FoundInMemo Then Continue For                'A transfer has no lines: no memo match, no posting
            End If

            ' Each transfer posts two lines of the same amount. For a transfer of 500, the credit
            ' subtracts 500 from TrnAmt and the debit adds it back, netting to zero. The GST
            ' change is 500 minus 500, which is 0 on both sides.
            TrnExclAmt = TransferMoneyTxn.Amount          'Credit From Account
            TrnInclAmt = TrnExclAmt                                 'No GST on a transfer; both sides post it
            sCrtAcCode = TransferMoneyTxn.FromAccount.DisplayID
            sCrtJobCode = ""
            GotTrn = TRUE
            CreditEntry = TRUE
            DebitEntry = FALSE
            CommonLineUpdate()

            ' TrnInclAmt is not reset, so the debit line reuses the value set for the credit line.
            TrnExclAmt = TransferMoneyTxn.Amount          'Debit To Account
            sCrtAcCode = TransferMoneyTxn.ToAccount.DisplayID
            sCrtJobCode = ""
            GotTrn = TRUE
            DebitEntry = TRUE
            CreditEntry = FALSE
            CommonLineUpdate()

        Next

    End Sub ' TransferMoney

    '---------------------------------------------------------------------------------------------------

    Private Sub API_InventoryAdjustment()

        ' Same pattern as the transfer read: a service built from the shared configuration, with
        ' every page collected before posting.
        Dim InventoryAdjustmentES As MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService =
            New MYOB.AccountRight.SDK.Services.Inventory.InventoryAdjustmentService(APIConfig, Nothing, APITokens)

        Dim InventoryAdjustments As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Inventory.InventoryAdjustment)
        Dim InventoryAdjustment As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.InventoryAdjustment
        Dim InventoryAdjustments1 As New Collection
        InventoryAdjustment = New MYOB.AccountRight.SDK.Contracts.Version2.Inventory.InventoryAdjustment

        Try
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            InventoryAdjustments = InventoryAdjustmentES.GetRange(APIDataFile, sX, APICredentials)
            For Each InventoryAdjustment In InventoryAdjustments.Items
                InventoryAdjustments1.Add(Item:=InventoryAdjustment)
            Next
            While Not InventoryAdjustments.NextPageLink Is Nothing
                InventoryAdjustments = InventoryAdjustmentES.GetRange(APIDataFile, InventoryAdjustments.NextPageLink.Query, APICredentials)
                For Each InventoryAdjustment In InventoryAdjustments.Items
                    InventoryAdjustments1.Add(Item:=InventoryAdjustment)
                Next
            End While
            Progress.Text = "Reading Inventory Adjustments"

        Catch ex As Exception
            GLD_ShowReadError("Inventory Adjustments", ex)
            Okay = False
            Exit Sub
        End Try

        For Each InventoryAdjustment In InventoryAdjustments1

            sTrnSrce = "IJ"
            sTrnDate = Left(InventoryAdjustment.Date, 10)
            sTrnRef = InventoryAdjustment.InventoryJournalNumber
            sTrnMemo = InventoryAdjustment.Memo
            sX = XSourceUID
            sCrtUID = InventoryAdjustment.UID.ToString()
            XExchRate = 1.0
            XSpentID = 0                                            'No SpendMoneyRecID for Inventory Adjustment
            Okay = True                                             'Another convenient role of OK

            sCategoryCode = ""                                      'Read Category Code if very fast, otherwise call API
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    sCategoryCode = InventoryAdjustment.Category.DisplayID
                Catch
                End Try
            End If

            If RptNo = "GLCAT" Then                                 'Make sure Category is present for Non-Group Companies
                If APIDriver And sCategoryCode = "" Or
                       Not APIDriver And XCostCentreID = 0 Then
                    BlankCategory = TRUE
                Else
                    Continue For                                    'It's OK to report this entry
                End If
            End If

            ' Unlike transfers, a header miss does not skip the entry here, because a line memo
            ' can still match further down.
            If RptNo = "GLDSC" Then
                FoundInMemo = FALSE
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then   'Search Description on Header Memo Field
                    SearchTargetFound = TRUE
                    FoundInMemo = TRUE
                End If
            End If

            ' The job code and line memo are read from the first line only, and that single result
            ' decides posting for every line of the adjustment. A missing line, job or memo falls
            ' back to blank.
            LineNbr = 0
            Try
                sCrtJobCode = UCase(InventoryAdjustment.Lines(LineNbr).Job.Number)
            Catch
                sCrtJobCode = ""
            End Try

            If RptNo = "GLJOB" Then
                GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)               'Update RepJobSort() table
                ' Under GLJOB, the entry posts only if GLD_CheckJobCode leaves BlankJob at TRUE.
                If BlankJob <> TRUE Then Okay = FALSE                   'OK Flag means Job was Selected
            End If

            Try
                sTrnLineMemo = InventoryAdjustment.Lines(LineNbr).Memo
            Catch ex As Exception
                sTrnLineMemo = ""
            End Try

            ' Only a match on the header memo or on the first line's memo keeps Okay True.
            If RptNo = "GLDSC" Then
                If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then   'Search Description on Line Memo Field
                    SearchTargetFound = TRUE
                    Okay = TRUE                                     'Match on One Line will Find the Transaction
                ElseIf FoundInMemo <> TRUE Then                     'But NO match on Memo and NO match on EVERY Line
                    Okay = FALSE
                End If
            End If

            'Inventory Adjustment offsetting fanciness: Account at Line Level, not Header
            'Don't report on Lines with ZERO Net Amounts
            'Break out Debit/Credit Amounts on each Line and report on non-Zero Debit or Credit lines

            For LineNbr = 0 To InventoryAdjustment.Lines.Count - 1
                ' Lines with a zero amount, and lines whose Account cannot be read, are skipped
                ' without posting.
                If InventoryAdjustment.Lines(LineNbr).Amount = 0 Then   'Don't report on zero amount line
                    Continue For
                End If
                TrnExclAmt = InventoryAdjustment.Lines(LineNbr).Amount
                Try
                    sCrtAcCode = InventoryAdjustment.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    Continue For
                End Try
                GotTrn = TRUE

                ' The sign is flipped before posting; a line of 120 becomes -120. DebitEntry,
                ' CreditEntry and TrnInclAmt are not set here, so CommonLineUpdate uses whatever
                ' values earlier code left.
                TrnExclAmt = -TrnExclAmt
                If Okay Then CommonLineUpdate()

            Next

        Next
    End Sub ' InventoryAdjustment

    '--------------------------------------------------------------------------------------------------

    Private Sub FindGSTAccountCode(ByRef sCrtTaxCode As String, ByRef sCollectedCode As String, ByRef sPaidCode As String)

        ' The loop does not stop at the first hit, so the last matching tax code wins. With no
        ' match, both output codes keep their incoming values.
        For I = 1 To TotLinkedTaxSub
            If LinkedGSTCode(I) = sCrtTaxCode Then
                sCollectedCode = LinkedGSTCollectedAcCode(I)
                sPaidCode = LinkedGSTPaidAcCode(I)
            End If
        Next

    End Sub ' FindGSTAccountCode

    '-------------------------------------------------------------------------------------------------------

    Private Sub CommonLineUpdate()                                  'Movement Split Trxn info to Common Table

        ' A change of account from the previously posted line sets sTrnSplit to -1. The first line
        ' after sLastAcCode is blank never triggers it.
        If sLastAcCode <> "" And sCrtAcCode <> sLastAcCode Then
            sTrnSplit = -1
        End If

        CheckAccountGSTCode(TrnTaxCode)
        ' In a GLGST report, non-exception lines leave before the totals, the recorded ids and
        ' sLastAcCode are updated.
        If RptNo = "GLGST" And Not GSTException Then Exit Sub

        ' Debits add to the running totals and credits subtract. With inclusive 110 and exclusive
        ' 100, a debit adds 10 to TrnGSTAmt. A credit of -110 and -100 subtracts 10, because
        ' absolute values are used.
        If DebitEntry Then
            TrnAmt = TrnAmt + TrnExclAmt                            'Total for sub-total, not entry amount
            TrnGSTAmt = TrnGSTAmt + (TrnInclAmt - TrnExclAmt)       'negative GST amount
        Else
            TrnAmt = TrnAmt - TrnExclAmt                            'Total for sub-total, not entry amount
            TrnGSTAmt = TrnGSTAmt - (Math.Abs(TrnInclAmt) - Math.Abs(TrnExclAmt))   'negative GST amount 
        End If

        LoadTransaction()

        TrnLineSub = TrnLineSub + 1

        ' The three id arrays are 1-based and grow together in steps of 20.
        If TrnLineSub > MaxTrnLineSub Then
            MaxTrnLineSub = MaxTrnLineSub + 20
            ReDim Preserve TrnRecID(MaxTrnLineSub)
            ReDim Preserve TrnRecUID(MaxTrnLineSub)
            ReDim Preserve TrnLine(MaxTrnLineSub)
        End If

        TrnRecID(TrnLineSub) = XSpentID
        TrnRecUID(TrnLineSub) = XSourceUID
        TrnLine(TrnLineSub) = XLineNbr
        GotTrn = TRUE

        sLastAcCode = sCrtAcCode

    End Sub ' CommonLineUpdate

    '---------------------------------------------------------------------------------------------

    Public Sub GLD_FindArrayPosition(ByRef AcSub As Short, ByRef AryAcSub() As Short, ByRef ArySub As Short, ByRef TotArySub As Integer)

        ' Searches slots 1 to TotArySub for AcSub and returns its index, treating an unreadable
        ' slot as no match.
        ArySub = 0
        For I = 1 To TotArySub
            Try
                If AryAcSub(I) = AcSub Then
                    ArySub = I
                    Exit For
                End If
            Catch ex As Exception
                ArySub = 0
            End Try
        Next

        ' If AcSub is not found, it is appended. For example, with TotArySub at 3, a new value
        ' gets slot 4. The array is passed ByRef, so the resize reaches the caller's array, and
        ' the growth step of 500 uses the shared MaxArySub.
        If ArySub = 0 Then
            TotArySub = TotArySub + 1
            If TotArySub > MaxArySub Then
                MaxArySub = MaxArySub + 500
                ReDim Preserve AryAcSub(MaxArySub)
            End If
            ArySub = TotArySub
            AryAcSub(ArySub) = AcSub
        End If

    End Sub ' GLD_FindArrayPosition

    '--------------------------------------------------------------------------------------------------

End Module
