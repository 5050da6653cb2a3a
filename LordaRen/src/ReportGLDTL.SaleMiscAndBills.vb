' Reads miscellaneous sales and purchase bills dated within the report range through the
' AccountRight SDK and turns them into general ledger detail lines. Miscellaneous sales are first
' read completely into memory. Each invoice then posts credit lines per account, one debit to the
' linked receivables account and GST credits. Purchase bills are collected in pages of 100 and
' handed, by bill type, to separate per-type routines. Both paths work through shared module state
' (the sTrn* header fields, Okay, RptNo and the per-line value arrays) that CommonLineUpdate
' reads, so the header fields must be set before any line is posted.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Banking

Partial Module ReportGLDTL

    ' Local variables to ReportGLDTL only

    Private Sub API_SaleMiscellaneous()   '   A d d   S a l e   M i s c   T o   G L D   R e c
        '   ==========================
        ' Similar to Service and Items from Sales Invoice

        Dim Page As PagedCollection(Of Contracts.Version2.Sale.MiscellaneousInvoice)
        Dim SviService = New Services.Sale.MiscellaneousInvoiceService(APIConfig, Nothing, APITokens)
        Dim SviRecords As New Collection
        Dim SviPageItem As New Contracts.Version2.Sale.MiscellaneousInvoice

        Try
            ' The filter takes dates on or after the from date and before the day after the to
            ' date, so the whole of the last day is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"

            Page = SviService.GetRange(APIDataFile, sX, APICredentials)

            For Each SviPageItem In Page.Items
                SviRecords.Add(SviPageItem)
            Next

            Do While Page.NextPageLink IsNot Nothing
                ' The next page link's query already carries the filter, so later pages reuse it;
                ' reading stops when the server returns no next link.
                Page = SviService.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
                For Each SviPageItem In Page.Items
                    SviRecords.Add(SviPageItem)
                Next
            Loop

            Progress.Text = "Reading Miscellaneous Sales"
        Catch ex As Exception
            ' Any failure while reading, even after some pages, posts no invoices, leaves Okay
            ' False and shows the cause.
            GLD_ShowReadError("Miscellaneous Sales", ex)
            Okay = False
            Exit Sub
        End Try

        For Each SviPageItem In SviRecords

            ' Okay is reset for each invoice, so a rejection of the previous invoice does not
            ' carry over.
            Okay = True

            sTrnSrce = "SJ"
            ' Only the first ten characters of the date's string form are kept.
            sTrnDate = Left(SviPageItem.Date, 10)
            sTrnRef = SviPageItem.Number
            sTrnMemo = SviPageItem.JournalMemo
            sTrnCardName = SviPageItem.Customer.Name

            sCategoryCode = ""   ' Default assumes no categories used !
            ' The empty Catch keeps sCategoryCode as "" when the invoice has no header category.
            If sJobCatFlag = "C" Or GSTReport Then
                Try
                    ' Categories can be used at Header or Line Level, the Header level over-rides a Line value !
                    sCategoryCode = SviPageItem.Category.DisplayID
                Catch
                End Try
            End If

            ' For GLCAT only uncategorised invoices are listed. An invoice with a category (or,
            ' without APIDriver, a non-zero XCostCentreID) skips all of its postings, including
            ' receivables and GST.
            If RptNo = "GLCAT" Then
                If (APIDriver And sCategoryCode = "") Or (Not APIDriver And XCostCentreID = 0) Then
                    BlankCategory = True
                Else
                    GoTo NextSalesMisc
                End If
            End If

            If RptNo = "GLDSC" Then
                ' FoundInMemo records a header memo match, so that lines whose own description
                ' does not match still post.
                FoundInMemo = 0
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True
                    FoundInMemo = True
                Else
                    ' A header miss is not final; a line whose description matches sets Okay back
                    ' to True.
                    Okay = False
                End If
            End If

            ' There is one GST total per linked tax code, indexed 1 to TotLinkedTaxSub. It is
            ' declared inside the loop, so each invoice starts from zero.
            Dim GSTValue(TotLinkedTaxSub) As Decimal
            ' The arrays get at least 201 slots. For example, 3 lines gives 0..200 and 250 lines
            ' gives 0..249.
            ReDim TrnInclValue(Math.Max(200, SviPageItem.Lines.Count - 1)), TrnExclValue(Math.Max(200, SviPageItem.Lines.Count - 1)), TrnGSTValue(Math.Max(200, SviPageItem.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, SviPageItem.Lines.Count - 1))

            LineNbr = 0
            ' This first pass fills TrnInclValue and TrnExclValue for every line before anything
            ' is posted; the second pass reads them back by the same index.
            Do While LineNbr <= (SviPageItem.Lines.Count - 1)   'Miscellaneous

                TrnTotal4Digs = SviPageItem.Lines(LineNbr).Total

                If SviPageItem.IsTaxInclusive Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = SviPageItem.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    ' A line without a tax code gets "", which matches no linked GST code.
                    sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxcode, TotalIsInclusive)

                LineNbr = LineNbr + 1

            Loop

            LineNbr = 0
            Do While LineNbr <= (SviPageItem.Lines.Count - 1)

                ' Zero-total lines are neither posted nor counted in the GST totals.
                If SviPageItem.Lines(LineNbr).Total = 0 Then GoTo NextSalesMiscLine
                XLineNbr = LineNbr
                XThisAcID = 0
                XThisAcUID = SviPageItem.Lines(LineNbr).Account.UID.ToString()

                Try
                    sCrtAcCode = SviPageItem.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    ' A line without an account is skipped entirely, including its GST.
                    GoTo NextSalesMiscLine
                End Try

                TrnTotal = SviPageItem.Lines(LineNbr).Total
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(SviPageItem.Lines(LineNbr))
                ' For example, inclusive 110 and exclusive 100 give 10 of GST.
                XGSTAmt = TrnInclAmt - TrnExclAmt

                ' -1 is True in VB, so each sale line is a credit.
                CreditEntry = -1
                DebitEntry = 0

                Try
                    sCrtJobCode = UCase(SviPageItem.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    ' For GLJOB a line posts only when GLD_CheckJobCode leaves BlankJob set.
                    If Not BlankJob Then Okay = False Else Okay = True
                End If

                sTrnLineMemo = SviPageItem.Lines(LineNbr).Description

                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = True
                        Okay = True
                    Else
                        If Not FoundInMemo Then Okay = False
                    End If
                End If

                If Okay Then
                    GotTrn = True
                    CommonLineUpdate()
                End If
                sLastAcCode = sCrtAcCode

                ' GST is added whether or not the line passed the report filters, and only to the
                ' first matching linked code.
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        GSTValue(I) = GSTValue(I) + XGSTAmt
                        Exit For
                    End If
                Next
NextSalesMiscLine:
                LineNbr = LineNbr + 1
            Loop

            ' Do the GST/Sales Tax:-

            If LinkedAccountsRead = False Then
                ' LinkedAccountsRead guards the read, so it runs at most once.
                ReadLinkedAccounts()
            End If    '   logic to read once only

            sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode
            ' AcSub > 0 means the receivables code was found in AcCode. If it is missing, the
            ' debit is skipped but GST is still posted.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
            If AcSub > 0 And (RptNo <> "GLDSC" Or FoundInMemo) Then
                TrnTaxCode = AcGSTCode(AcSub)
                ' Receivables gets the whole invoice total as one debit, with inclusive and
                ' exclusive equal, so no GST is split off it.
                TrnInclAmt = SviPageItem.TotalAmount
                TrnExclAmt = SviPageItem.TotalAmount
                sCrtJobCode = ""
                DebitEntry = True
                CreditEntry = 0
                GotTrn = True
                CommonLineUpdate()
            End If

            CreditEntry = True
            DebitEntry = 0
            ' The GST credits come from the per-code totals built above. They are not gated by the
            ' GLDSC memo check.
            API_PostGST_Account("C", GSTValue)
NextSalesMisc:
        Next

    End Sub

    ''' <summary>
    ''' Loads the Last* fields from entry TrnSub of the parallel Ary* buffers.
    ''' </summary>
    Private Sub SaveTransaction(TrnSub As Short)
        LastSetID = ArySetID(TrnSub)
        LastAcCode = AryAccCode(TrnSub)
        LastJobCode = AryJobCode(TrnSub)
        LastCardUID = AryCardUID(TrnSub)
        sLastJobCode = AryJobCode(TrnSub)
        sLastDate = AryDate(TrnSub)
        sLastSrce = ArySrce(TrnSub)
        ' The reference keeps only its last 8 characters, while the memos and card name are cut to
        ' MaxMemoLen from the left.
        sLastRef = Right(AryRef(TrnSub), 8)
        sLastSplit = ""
        ' The split flag becomes "S" when set, otherwise it stays empty.
        If ArySplit(TrnSub) Then sLastSplit = "S"

        sLastMemo = Left(AryMemo(TrnSub), MaxMemoLen)
        sLastLineMemo = Left(AryLineMemo(TrnSub), MaxMemoLen)
        sLastCardName = Left(AryCardName(TrnSub), MaxMemoLen)
        sLastGSTCode = AryGSTCode(TrnSub)
        LastCurrUID = AryCurrUID(TrnSub)
        LastTrnAmount = AryAmt(TrnSub)
        LastGSTAmount = AryGSTAmt(TrnSub)
        LastGrossed = AryGrossed(TrnSub)
    End Sub

    Private Sub API_PurchaseInvoice()   '   A d d   P u r c h a s e   T o   G L D   R e c
        '   ========================

        Dim Page As PagedCollection(Of Contracts.Version2.Purchase.Bill)
        Dim PiService = New Services.Purchase.BillService(APIConfig, Nothing, APITokens)
        Dim PiRecords As New Collection
        Dim PiPageItem As New Contracts.Version2.Purchase.Bill

        PageTopV = 100
        ' The skip starts at -100 so the first request uses skip 0, and each pass adds 100. For
        ' example, 230 bills come back as 100, 100 and 30 at skips 0, 100 and 200; skip 300
        ' returns nothing and ends the loop.
        PageSkipV = -100
        Do
            Try
                PageSkipV = PageSkipV + 100
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'&$top=" & CStr(PageTopV) & "&$skip=" & CStr(PageSkipV)
                Page = PiService.GetRange(APIDataFile, sX, APICredentials)
                ' An empty page is the only normal way out of the read loop.
                If Page.Items.Count = 0 Then
                    '    no more items so get out
                    Exit Do
                End If

                For Each PiPageItem In Page.Items
                    PiRecords.Add(PiPageItem)
                Next

            Catch ex As Exception
                Okay = False
                sX = "Error when reading Purchase Bills: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                ' Only timeout errors offer to continue; any other error always stops.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ' Stopping closes ReadingDBase and returns before any bill is processed.
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If

                '  try starting from scratch with a new loop
                PageTopV = 100
                ' After the user chooses to continue, the whole read restarts from skip 0. The
                ' collected bills are cleared so none are added twice.
                PageSkipV = -100
                TimeOutError = 0
                PiRecords.Clear()
            End Try
        Loop

        For Each PiPageItem In PiRecords
            sTrnSrce = "PJ"
            sTrnDate = Left(PiPageItem.Date, 10)
            sTrnRef = PiPageItem.Number
            sTrnMemo = PiPageItem.JournalMemo
            sTrnCardName = PiPageItem.Supplier.Name

            sX = PiPageItem.BillType.ToString()
            ' The first letter of the BillType name picks the handler. A type with any other
            ' initial only gets its header fields set and posts no lines.
            sXTypeID = Left(sX, 1)

            If sXTypeID = "S" Then API_PurchaseService()
            If sXTypeID = "I" Then API_PurchaseItem()
            If sXTypeID = "P" Then API_PurchaseProfessional()
            If sXTypeID = "M" Then API_PurchaseMiscellaneous()

        Next

    End Sub


End Module
