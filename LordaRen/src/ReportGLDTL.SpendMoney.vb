Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking

Partial Module ReportGLDTL

    Private Sub API_SpendMoney()
        Dim SpendData As PagedCollection(Of SpendMoneyTxn)
        Dim SpendService As New SpendMoneyTxnService(APIConfig, Nothing, APITokens)
        Dim SpendList As New Collection
        Dim SpendRec As New SpendMoneyTxn
        Dim TranTaxAmt() As Decimal

        '== Read Spend Money records and process them. ===============================================================
        Try
            '== Calculate the date limits and select the required Spend Money records. ===============================
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ' Fetch every page of the date-filtered query first; nothing is posted until the whole
            ' range has been read.
            SpendData = SpendService.GetRange(APIDataFile, sX, APICredentials)
            For Each SpendRec In SpendData.Items
                SpendList.Add(SpendRec)
            Next
            ' NextPageLink is Nothing on the last page, and each later request reuses its query
            ' string.
            Do Until SpendData.NextPageLink Is Nothing
                SpendData = SpendService.GetRange(APIDataFile, SpendData.NextPageLink.Query, APICredentials)
                For Each SpendRec In SpendData.Items
                    SpendList.Add(SpendRec)
                Next
            Loop
            Progress.Text = "Reading Spend Money"
        Catch ex As Exception
            ' Any failure while reading, on any page, abandons the whole range with Okay False, so
            ' a partial set is never posted.
            GLD_ShowReadError("Spend Money", ex)
            Okay = False
            Exit Sub
        End Try
        '== Spend Money records are ready to process. =============================================================
        For Each SpendRec In SpendList
            sTrnSrce = "CD"
            sTrnDate = Left(SpendRec.Date, 10)
            sTrnRef = SpendRec.PaymentNumber
            sTrnMemo = SpendRec.Memo
            Try
                sTrnCardName = SpendRec.Contact.Name
            Catch ex As Exception
                sTrnCardName = ""
            End Try
            sX = XSourceUID
            sCrtUID = SpendRec.UID.ToString
            IssuingAcID = 0
            IssuingAcCode = SpendRec.Account.DisplayID
            Try
                sCardUID = SpendRec.Contact.UID.ToString
            Catch ex As Exception
                sCardUID = ""
            End Try
            XExchRate = 1
            XSpentID = 0
            Okay = True
            sCategoryCode = ""
            ' Otherwise the category stays blank, and under APIDriver every record then counts as
            ' uncategorised in GLCAT.
            If sJobCatFlag = "C" Or GSTReport = True Then
                Try
                    sCategoryCode = SpendRec.Category.DisplayID
                Catch ex As Exception
                End Try
            End If

            If RptNo = "GLCAT" Then
                ' And binds tighter than Or, so this reads (APIDriver And blank code) Or (Not
                ' APIDriver And XCostCentreID = 0). GLCAT keeps only uncategorised records.
                If APIDriver And sCategoryCode = "" Or Not APIDriver And XCostCentreID = 0 Then
                    BlankCategory = -1
                Else
                    Continue For
                End If
            End If
            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                ' Only the memo is upper-cased, so sUserSrchDscr must already be upper case to
                ' match. A header hit lets every line of this transaction through.
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = -1
                    FoundInMemo = -1
                End If
            End If

            ' The tax totals restart for each transaction. Index 0 is unused because the totals
            ' run from 1 to TotLinkedTaxSub.
            ReDim TranTaxAmt(TotLinkedTaxSub)
            ' The per-line arrays hold indices 0 to 200, or to the last line index if the
            ' transaction has more lines, and are cleared for each transaction.
            ReDim DataTransfer.TrnInclValue(Math.Max(200, SpendRec.Lines.Count - 1)), DataTransfer.TrnExclValue(Math.Max(200, SpendRec.Lines.Count - 1)), DataTransfer.TrnGSTValue(Math.Max(200, SpendRec.Lines.Count - 1)), DataTransfer.TrnLineVal(10, Math.Max(200, SpendRec.Lines.Count - 1))

            ' This first pass fills TrnInclValue and TrnExclValue for every line, and the second
            ' loop reads them by the same index, so it must run first.
            For LineNbr = 0 To SpendRec.Lines.Count - 1
                DataTransfer.TrnTotal4Digs = SpendRec.Lines(LineNbr).Amount
                If SpendRec.IsTaxInclusive Then
                    DataTransfer.TotalIsInclusive = True
                Else
                    DataTransfer.TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = SpendRec.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, DataTransfer.TrnTotal4Digs, sCrtTaxCode, DataTransfer.TotalIsInclusive)
            Next

            For LineNbr = 0 To SpendRec.Lines.Count - 1
                ' Zero lines and lines without an account are skipped entirely and add nothing to
                ' the tax totals.
                If SpendRec.Lines(LineNbr).Amount = 0 Then Continue For
                XLineNbr = LineNbr
                '== The new data recording is by accounts and not categories. =======================
                Try
                    sCrtAcCode = SpendRec.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    Continue For
                End Try
                sCrtLD = Left(sCrtAcCode, 1)
                TrnTotal = SpendRec.Lines(LineNbr).Amount
                DebitEntry = -1
                CreditEntry = 0
                TrnInclAmt = DataTransfer.TrnInclValue(LineNbr)
                TrnExclAmt = DataTransfer.TrnExclValue(LineNbr)
                ReadLineTaxCode(SpendRec.Lines(LineNbr))
                ' For example, inclusive 110 and exclusive 100 give a tax of 10.
                XGSTAmt = TrnInclAmt - TrnExclAmt
                '== If processing requires exclusions by job, call the subroutine ====================
                '== that determines if this line is processed. =======================================
                Try
                    sCrtJobCode = UCase(SpendRec.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    If Not BlankJob Then Okay = False Else Okay = True
                End If
                Try
                    sTrnLineMemo = SpendRec.Lines(LineNbr).Memo
                Catch ex As Exception
                    sTrnLineMemo = ""
                End Try
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = -1
                        Okay = True
                    Else
                        If Not FoundInMemo Then Okay = False
                    End If
                End If

                If Okay Then
                    GotTrn = -1
                    CommonLineUpdate()
                End If

                ' This runs whether or not the line was posted, so filtered-out lines still feed
                ' the tax totals. The first matching linked code wins.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        TranTaxAmt(I) = TranTaxAmt(I) + XGSTAmt
                        Exit For
                    End If
                Next
            Next

            '== Process the paying account.======================================================================
            sCrtAcCode = SpendRec.Account.DisplayID
            sCrtAccountUID = SpendRec.Account.UID.ToString
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)

            ' An index of 0 or less means the code was not found, and the paying account is then
            ' not posted; a description search posts it only when the memo matched.
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                ' The bank side is a credit of the full amount paid with no tax split, e.g. 110
                ' paid gives -110 for both amounts.
                TrnInclAmt = -SpendRec.AmountPaid
                TrnExclAmt = -SpendRec.AmountPaid
                sCrtJobCode = ""
                GotTrn = -1
                CommonLineUpdate()
            End If

            ' "P" posts the totals to the tax-paid accounts.
            API_PostGST_Account("P", TranTaxAmt)

        Next SpendRec
    End Sub
    Private Sub API_PostGST_Account(ByRef sX As String, ByRef TranTaxAmt() As Decimal)

        '== Check if the transaction includes GST or other taxes (other than GST Free). ======================
        '== GST must not be prorated for any discount on the sale order. ====================================
        '== To avoid rounding errors in multiple tax accounts, do this processing separately for each tax account. =========
        For TaxSub = 1 To TotLinkedTaxSub
            TrnExclAmt = TranTaxAmt(TaxSub)
            TrnInclAmt = TranTaxAmt(TaxSub)
            ' The posting equals the accumulated tax alone, so both amounts carry it and zero
            ' totals post nothing.
            If TrnExclAmt = 0 Then Continue For
            sCrtTaxCode = LinkedGSTCode(TaxSub)
            '== Get the GL account no. from the Tax Collected code =====================================
            FindGSTAccountCode(sCrtTaxCode, sCollectedCode, sPaidCode)
            If sX = "C" Then
                sCrtAcCode = sCollectedCode
            Else
                sCrtAcCode = sPaidCode
            End If

            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then  '== does GSt Account exists
                TrnTaxCode = AcGSTCode(AcSub)
                GotTrn = -1
                CommonLineUpdate()
            End If
            sLastAcCode = ""
        Next TaxSub
    End Sub
End Module
