' Reads every miscellaneous purchase bill in the report date range from the MYOB AccountRight API,
' then turns each bill into general-ledger detail rows. Each kept line with a non-zero total is a
' debit to its account, and its GST goes into per-tax-code totals that API_PostGST_Account posts.
' The bill total is then credited to the linked payables account. The report modes GLCAT, GLDSC
' and GLJOB decide through the shared Okay flag whether a row is kept. LoadTransaction adds each
' row to the module-level parallel Ary arrays or merges it into a matching row.
Imports System.Linq
Imports System.Net.Http.Headers
Imports System.Security.Cryptography
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Reporting
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Misc
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Sale
Imports Newtonsoft.Json

Partial Module ReportGLDTL

    ''' <summary>
    ''' All pages are collected before any bill is processed, so a read failure shows the error,
    ''' sets Okay to False and leaves before any rows are produced.
    ''' </summary>
    Private Sub API_PurchaseMiscellaneous()
        Dim API_PageOfData As PagedCollection(Of Purchase.MiscellaneousBill)
        Dim API_MiscPurchaseService As MiscellaneousBillService
        Dim API_OneMiscPurchaseRec As Purchase.MiscellaneousBill
        Dim API_AllMiscPurchases As New Collection
        API_MiscPurchaseService = New MiscellaneousBillService(APIConfig, Nothing, APITokens)
        Try
            ' The filter uses ge on the from date and lt on the to date plus one day, so bills
            ' dated anywhere on the last day are included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            API_PageOfData = API_MiscPurchaseService.GetRange(APIDataFile, sX, APICredentials)
            For Each API_OneMiscPurchaseRec In API_PageOfData.Items
                API_AllMiscPurchases.Add(API_OneMiscPurchaseRec)
            Next
            ' Paging follows NextPageLink until it is Nothing, passing each link's query string
            ' back to GetRange.
            While API_PageOfData.NextPageLink IsNot Nothing
                API_PageOfData = API_MiscPurchaseService.GetRange(APIDataFile, API_PageOfData.NextPageLink.Query, APICredentials)
                For Each API_OneMiscPurchaseRec In API_PageOfData.Items
                    API_AllMiscPurchases.Add(API_OneMiscPurchaseRec)
                Next
            End While
            Progress.Text = "Reading Miscellaneous Purchases"
        Catch ex As Exception
            GLD_ShowReadError("Miscellaneous Purchases", ex)
            Okay = False
            Exit Sub
        End Try

        For Each API_OneMiscPurchaseRec In API_AllMiscPurchases
            ' Okay starts each bill as True; the GLDSC and GLJOB checks below may clear it.
            Okay = True
            sTrnSrce = "PJ"
            ' Keeps only the first ten characters of the date's string form.
            sTrnDate = Left(API_OneMiscPurchaseRec.Date, 10)
            sTrnRef = API_OneMiscPurchaseRec.Number
            sTrnMemo = API_OneMiscPurchaseRec.JournalMemo
            sTrnCardName = API_OneMiscPurchaseRec.Supplier.Name
            If API_OneMiscPurchaseRec.Lines.Count < 1 Then Exit For
            sCategoryCode = ""
            ' The category is read only for the "C" flag or a GST report; a missing category
            ' throws, and the exception is swallowed, so the code stays empty.
            If sJobCatFlag = "C" Or GSTReport = True Then
                Try
                    sCategoryCode = API_OneMiscPurchaseRec.Category.DisplayID
                Catch
                End Try
            End If
            ' GLCAT keeps only bills with no category: an empty category code under the API
            ' driver, otherwise XCostCentreID 0. Any other bill is skipped.
            If RptNo = "GLCAT" Then
                If (APIDriver = True And sCategoryCode = "") Or (APIDriver = False And XCostCentreID = 0) Then
                    BlankCategory = True
                Else
                    Continue For
                End If
            End If
            ' GLDSC upper-cases the journal memo and looks for sUserSrchDscr in it. FoundInMemo
            ' records a hit so every line of that bill can be kept later.
            If RptNo = "GLDSC" Then
                FoundInMemo = False
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                Else
                    Okay = False
                End If
            End If
            ' These values are rebuilt for each bill and indexed by line number from 0 to 200, or
            ' to the last line index if the bill has more lines.
            Dim AryTotalPurchGST(TotLinkedTaxSub) As Decimal
            ReDim TrnInclValue(Math.Max(200, API_OneMiscPurchaseRec.Lines.Count - 1)), TrnExclValue(Math.Max(200, API_OneMiscPurchaseRec.Lines.Count - 1)), TrnGSTValue(Math.Max(200, API_OneMiscPurchaseRec.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, API_OneMiscPurchaseRec.Lines.Count - 1))
            ' The first pass fills TrnInclValue and TrnExclValue for every line through
            ' GLD_GetValuesForThisLine, before any line is posted; a line without a tax code
            ' passes "".
            For LineNbr = 0 To API_OneMiscPurchaseRec.Lines.Count - 1
                TrnTotal4Digs = Convert.ToDouble(API_OneMiscPurchaseRec.Lines(LineNbr).Total)
                If API_OneMiscPurchaseRec.IsTaxInclusive = True Then TotalIsInclusive = True Else TotalIsInclusive = False
                Try
                    sCrtTaxCode = API_OneMiscPurchaseRec.Lines(LineNbr).TaxCode.Code
                Catch Ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next
            ' The second pass skips lines whose total is zero and lines whose account cannot be
            ' read.
            For LineNbr = 0 To API_OneMiscPurchaseRec.Lines.Count - 1
                If API_OneMiscPurchaseRec.Lines(LineNbr).Total = 0 Then Continue For
                XLineNbr = LineNbr
                Try
                    XThisAcUID = API_OneMiscPurchaseRec.Lines(LineNbr).Account.UID.ToString
                    sCrtAcCode = API_OneMiscPurchaseRec.Lines(LineNbr).Account.DisplayID
                    sCrtAccountUID = API_OneMiscPurchaseRec.Lines(LineNbr).Account.UID.ToString
                Catch Ex As Exception
                    Continue For
                End Try
                TrnTotal = API_OneMiscPurchaseRec.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(API_OneMiscPurchaseRec.Lines(LineNbr))
                ' A line's GST is its inclusive minus its exclusive value; for example, 110
                ' inclusive and 100 exclusive gives 10.
                XGSTAmt = TrnInclAmt - TrnExclAmt
                DebitEntry = True
                CreditEntry = False
                Try
                    sCrtJobCode = UCase(API_OneMiscPurchaseRec.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    ' GLJOB keeps the line only when GLD_CheckJobCode leaves BlankJob set.
                    If Not BlankJob Then Okay = False Else Okay = True
                End If
                sTrnLineMemo = API_OneMiscPurchaseRec.Lines(LineNbr).Description
                ' A hit in the line description keeps the line; without one, the line survives
                ' only if the bill memo matched.
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = True
                        Okay = True
                    Else
                        If Not FoundInMemo Then Okay = False
                    End If
                End If
                If Okay = True Then
                    GotTrn = True
                    CommonLineUpdate()
                End If
                sLastAcCode = sCrtAcCode
                ' The line's GST is added to the slot of the first linked GST code equal to
                ' sCrtTaxCode; a code that is not linked adds nothing.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        AryTotalPurchGST(I) += XGSTAmt
                        Exit For
                    End If
                Next
            Next
            DebitEntry = True
            CreditEntry = False
            ' The GST totals gathered from all lines of the bill are posted once, as debits.
            API_PostGST_Account("P", AryTotalPurchGST)

            ' The payables credit uses TotalAmount as both the inclusive and exclusive amount. It
            ' is posted only when the account is found by BinarySearch and, in GLDSC, only when
            ' the memo matched.
            sCrtAcCode = CompanyInfo.LinkedPayablesAcCode
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                TrnInclAmt = API_OneMiscPurchaseRec.TotalAmount
                TrnExclAmt = API_OneMiscPurchaseRec.TotalAmount
                sCrtJobCode = ""
                CreditEntry = True
                DebitEntry = False
                GotTrn = True
                CommonLineUpdate()
            End If

        Next
    End Sub
    ''' <summary>
    ''' LoadTransaction stores the current row in the Ary arrays, either by adding to a matching row
    ''' or by appending a new one, then clears TrnAmt and TrnGSTAmt.
    ''' </summary>
    Private Sub LoadTransaction()
        Found = False
        ' In GLDSC, a row that already exists with the same date, reference and account sets
        ' Found. Nothing is then added or merged; the amounts are only cleared.
        If RptNo = "GLDSC" Then
            For I = 1 To TotGldTrnSub
                If AryDate(I) = sTrnDate And AryRef(I) = sTrnRef And AryAccCode(I) = sCrtAcCode Then
                    Found = True
                    Exit For
                End If
            Next
        End If
        PrevFoundSub = 0
        ' A matching row has the same account, job, date and reference. Format "C" also requires a
        ' non-empty card UID equal to the row's. Finding a match sets the line memo to "Combined
        ' ...".
        For TrSub = 1 To TotGldTrnSub
            If sCrtAcCode = AryAccCode(TrSub) And AryJobCode(TrSub) = sCrtJobCode And AryDate(TrSub) = sTrnDate And AryRef(TrSub) = sTrnRef Then
                If GLReportFormat = "C" Then
                    If XTrnCustUID <> "" And AryCardUID(TrSub) = XTrnCustUID Then
                        PrevFoundSub = TrSub
                        sTrnLineMemo = "Combined ..."
                        Exit For
                    End If
                Else
                    PrevFoundSub = TrSub
                    sTrnLineMemo = "Combined ..."
                    Exit For
                End If
            End If
        Next
        sThisAc = sCrtAcCode
        ' A matched row takes the amounts; otherwise a new row is appended, but only when GotTrn
        ' is set.
        If Not Found Then
            If PrevFoundSub > 0 Then
                AryAmt(PrevFoundSub) += TrnAmt
                AryGSTAmt(PrevFoundSub) += TrnGSTAmt
            Else
                If GotTrn Then
                    TotGldTrnSub += 1
                    ' The arrays grow 300 slots at a time and keep their contents, but
                    ' TrnSortArray is re-dimensioned without Preserve, so it is cleared.
                    If TotGldTrnSub > MaxGldTrnSub Then
                        MaxGldTrnSub += 300
                        ReDim Preserve ArySetID(MaxGldTrnSub), AryAccCode(MaxGldTrnSub), AryJobCode(MaxGldTrnSub),
                            AryCardUID(MaxGldTrnSub), AryDate(MaxGldTrnSub), ArySrce(MaxGldTrnSub), AryRef(MaxGldTrnSub), ArySplit(MaxGldTrnSub)
                        ReDim Preserve AryMemo(MaxGldTrnSub), AryLineMemo(MaxGldTrnSub)
                        ReDim Preserve AryCardName(MaxGldTrnSub)
                        ReDim Preserve AryAmt(MaxGldTrnSub), AryGSTAmt(MaxGldTrnSub), AryGSTCode(MaxGldTrnSub),
                            AryGrossed(MaxGldTrnSub), AryCurrUID(MaxGldTrnSub)
                        ReDim TrnSortArray(MaxGldTrnSub)
                    End If
                    ArySetID(TotGldTrnSub) = XTrnSetID
                    AryAccCode(TotGldTrnSub) = sCrtAcCode
                    AryJobCode(TotGldTrnSub) = sCrtJobCode
                    AryCardUID(TotGldTrnSub) = sCardUID
                    AryDate(TotGldTrnSub) = sTrnDate
                    ArySrce(TotGldTrnSub) = sTrnSrce
                    AryRef(TotGldTrnSub) = sTrnRef
                    ArySplit(TotGldTrnSub) = TrnSplit
                    AryMemo(TotGldTrnSub) = sTrnMemo
                    AryLineMemo(TotGldTrnSub) = sTrnLineMemo
                    AryCardName(TotGldTrnSub) = sTrnCardName
                    AryAmt(TotGldTrnSub) = TrnAmt
                    AryGSTAmt(TotGldTrnSub) = TrnGSTAmt
                    AryGSTCode(TotGldTrnSub) = TrnTaxCode
                    If GrossedUp Then AryGrossed(TotGldTrnSub) = True
                    AryCurrUID(TotGldTrnSub) = sCrtUID
                End If
            End If
        End If
        ' Clearing the amounts stops them from being counted again by the next call.
        TrnAmt = 0
        TrnGSTAmt = 0
    End Sub

End Module
