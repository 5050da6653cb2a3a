' Reads every service purchase bill in the report date range from the AccountRight API and turns
' each one into report lines through the shared transaction globals and CommonLineUpdate. All
' pages are fetched into one collection first, so a read error posts nothing. For each bill, one
' pass works out per-line amounts through GLD_GetValuesForThisLine. A second pass debits each
' line's account and adds up GST by linked tax code, which API_PostGST_Account then posts. Freight
' is debited to the linked freight account and the bill total is credited to the linked payables
' account, with the GLCAT, GLDSC and GLJOB reports filtering lines through Okay.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Data.SqlClient
Imports LordaRen.PDFCopy
Imports MYOB.AccountRight.SDK.Contracts.Version2.General
Imports Newtonsoft.Json
Imports System.Net.Http
Imports LordaRen.JobsBettaPop
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase

Partial Module ReportGLDTL   'API Version

    Private Sub API_PurchaseService()
        Dim service As ServiceBillService = New ServiceBillService(APIConfig, Nothing, APITokens)
        Dim myBill As PagedCollection(Of ServiceBill)
        Dim AllBill As New Collection
        Dim PrevBill As ServiceBill = New ServiceBill
        Try
            ' The filter uses ge on the start value and lt on the end value, so a bill dated
            ' exactly at the end value is left out.
            sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
            myBill = service.GetRange(APIDataFile, sX, APICredentials)
            For Each bill As ServiceBill In myBill.Items
                AllBill.Add(bill)
            Next bill
            'Each subsequent page takes the previous response and requests the next set of results for the same query
            While myBill.NextPageLink IsNot Nothing
                myBill = service.GetRange(APIDataFile, myBill.NextPageLink.Query, APICredentials)
                For Each bill As ServiceBill In myBill.Items
                    AllBill.Add(bill)
                Next bill
            End While
            ' The progress text is set only after every page has been read.
            Progress.Text = "Reading Service Purchases"
        Catch ee As Exception
            ' Any failure while reading pages drops every bill already collected and shows the
            ' cause.
            GLD_ShowReadError("Service Purchases", ee)
            Okay = False
            Exit Sub
        End Try
        For Each item As ServiceBill In AllBill
            ' Okay starts True for each bill, and the report filters below may clear it.
            Okay = True
            sTrnSrce = "PJ"
            sTrnDate = Left(CStr(item.Date), 10)
            sTrnRef = item.Number
            sTrnMemo = item.JournalMemo
            sTrnCardName = item.Supplier.Name
            sCategoryCode = ""
            ' The category is read only when it is needed, and a bill without one leaves the code
            ' empty instead of failing.
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    sCategoryCode = item.Category.DisplayID
                Catch
                End Try
            End If
            ' The GLCAT report keeps only bills without a category and skips categorised bills
            ' entirely.
            If RptNo = "GLCAT" Then
                If (APIDriver And sCategoryCode = "") Or (Not APIDriver And XCostCentreID = 0) Then
                    BlankCategory = True
                Else
                    Continue For
                End If
            End If
            ' For GLDSC, a match in the bill memo lets every line of the bill through; otherwise
            ' each line must match its own description further down.
            If RptNo = "GLDSC" Then
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                Else
                    Okay = False
                End If
            End If
            Dim XLinked(TotLinkedTaxSub) As Decimal
            ' The arrays always reach at least index 200, so a 3-line bill gets an upper bound of
            ' 200 and a 250-line bill gets 249.
            ReDim TrnInclValue(Math.Max(200, item.Lines.Count - 1)), TrnExclValue(Math.Max(200, item.Lines.Count - 1)), TrnGSTValue(Math.Max(200, item.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, item.Lines.Count - 1))
            ' The second pass reads TrnInclValue and TrnExclValue by the same line index, so these
            ' values must be filled first.
            For LineNbr = 0 To item.Lines.Count - 1
                TrnTotal4Digs = item.Lines.ElementAtOrDefault(LineNbr).Total
                If item.IsTaxInclusive Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    ' A line with no tax code gets an empty code instead of stopping the run.
                    sCrtTaxCode = item.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next LineNbr
            For LineNbr = 0 To item.Lines.Count - 1
                ' Lines with a zero total or no account are dropped, and their GST is never added
                ' to XLinked.
                If item.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then Continue For
                XLineNbr = LineNbr
                Try
                    XThisAcUID = item.Lines.ElementAtOrDefault(LineNbr).Account.UID.ToString
                    sCrtAcCode = item.Lines.ElementAtOrDefault(LineNbr).Account.DisplayID
                    sCrtAccountUID = item.Lines.ElementAtOrDefault(LineNbr).Account.UID.ToString
                Catch ex As Exception
                    Continue For
                End Try
                DebitEntry = True : CreditEntry = False
                ' The GST is the difference between the two amounts; for example, inclusive 110
                ' and exclusive 100 give 10.
                TrnInclAmt = TrnInclValue(LineNbr) : TrnExclAmt = TrnExclValue(LineNbr) : XGSTAmt = TrnInclAmt - TrnExclAmt
                ReadLineTaxCode(item.Lines.ElementAtOrDefault(LineNbr))
                TotV = item.Subtotal
                Try
                    sCrtJobCode = UCase(item.Lines.ElementAtOrDefault(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    ' For GLJOB, Okay follows BlankJob as set by GLD_CheckJobCode, which overrides
                    ' the memo search result.
                    If Not BlankJob Then Okay = False Else Okay = True
                End If
                sTrnLineMemo = item.Lines.ElementAtOrDefault(LineNbr).Description        'Line Description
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

                If CreditEntry Then XGSTAmt = 0 - XGSTAmt
                ' GST goes to the first linked tax slot whose code matches the line's tax code,
                ' and a code that matches no slot is not added anywhere.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        XLinked(I) += XGSTAmt
                        Exit For
                    End If
                Next I
            Next LineNbr
            DebitEntry = True : CreditEntry = False
            ' The bill's accumulated GST is posted once, after all its lines are done.
            API_PostGST_Account("P", XLinked)
            TrnTotal = item.Freight.Value
            If TrnTotal = 0 Then
            Else
                Try
                    sCrtTaxCode = item.FreightTaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch myEx As Exception
                    ' A missing freight tax code gives a zero rate, which makes the inclusive and
                    ' exclusive freight amounts equal.
                    sCrtTaxCode = "" : XTaxRate = 0
                End Try
                ' At a 10% rate, inclusive freight of 110 gives 110 / 110 * 100 = 100 exclusive,
                ' and exclusive freight of 100 gives 110 inclusive. The GST is the rounded
                ' difference.
                If item.IsTaxInclusive = True Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = (TrnInclAmt / (100 + XTaxRate)) * 100
                Else
                    TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2) : Roundup(TrnExclAmt, 2)
                sCrtAcCode = CompanyInfo.LinkedPayablesFreightAcCode
                XGSTAmt = TrnInclAmt - TrnExclAmt
                Roundup(XGSTAmt, 2)
                sCrtJobCode = ""
                sCrtItemUID = ""
                DebitEntry = True : CreditEntry = False
                GotTrn = True
                ' Under GLDSC, freight is reported only when the bill memo matched.
                If RptNo <> "GLDSC" Or FoundInMemo Then CommonLineUpdate()
            End If

            ' The credit uses the bill total for both the inclusive and exclusive amounts. It is
            ' skipped when BinarySearch does not find the payables code in AcCode, leaving AcSub
            ' at 0 or less.
            sCrtAcCode = CompanyInfo.LinkedPayablesAcCode : AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub) : TrnInclAmt = item.TotalAmount : TrnExclAmt = item.TotalAmount : sCrtJobCode = ""
                CreditEntry = True : DebitEntry = False : GotTrn = True
                CommonLineUpdate()
            End If
        Next item
    End Sub

End Module
