Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Partial Module NewTableTrans

    Private Sub ReadSaleServiceInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Sale.ServiceInvoiceService(APIConfig, Nothing, APITokens), "SJS", "A", True, XSourceUID)
    End Sub

    Private Sub ReadSaleItemInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens), "SJI", "I", True, XSourceUID)
    End Sub

    Private Sub ReadSaleTimeBillingInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Sale.TimeBillingInvoiceService(APIConfig, Nothing, APITokens), "SJT", "T", True, XSourceUID)
    End Sub

    Private Sub ReadPurchServiceInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Purchase.ServiceBillService(APIConfig, Nothing, APITokens), "PJS", "A", False, XSourceUID)
    End Sub

    Private Sub ReadPurchItemInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Purchase.ItemBillService(APIConfig, Nothing, APITokens), "PJI", "I", False, XSourceUID)
    End Sub

    Private Sub ReadPurchProfessionalInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Purchase.ProfessionalBillService(APIConfig, Nothing, APITokens), "PJP", "A", False, XSourceUID)
    End Sub

    Private Sub ReadPurchMiscellaneousInvoices(ByRef XSourceUID As String)
        NT_ReadInvoices(New Services.Purchase.MiscellaneousBillService(APIConfig, Nothing, APITokens), "PJM", "A", False, XSourceUID)
    End Sub

    ''' <summary>
    ''' Posts sale invoices or purchase bills as ReadSaleProfessionalInvoices does: every non-zero
    ''' transaction line and the freight to its account, then, once per document, the receivables (sales) or
    ''' payables (purchases) account with the total and the tax collected or paid per linked tax
    ''' code. LineKind picks the line's account: "A" the line's own account, "I" the item's income
    ''' account (sales) or inventory/expense account (purchases), "T" the activity's income account
    ''' or else the item's. Item sales also move the cost of goods sold from inventory to cost of
    ''' sales. The documents of the different types share these members, so they are read
    ''' late-bound. On cash basis only the document with UID XSourceUID is read.
    ''' </summary>
    Private Sub NT_ReadInvoices(ByVal DocService As Object, ByVal sSrce As String, ByVal LineKind As String, ByVal IsSale As Boolean, ByRef XSourceUID As String)
        Dim Docs As New Collection
        Dim DocPage As Object
        Dim TaxAmt() As Decimal
        Try
            If Not CashBasis Then
                sX = "?$filter=Date gt datetime'" & sAPIFromDateLessOne & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            Else
                sX = "?$filter=UID eq guid'" & XSourceUID & "'"
            End If
            DocPage = DocService.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each Doc As Object In DocPage.Items
                    Docs.Add(Doc)
                Next
                If DocPage.NextPageLink Is Nothing Then Exit Do
                DocPage = DocService.GetRange(APIDataFile, DocPage.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            Okay = False
            Return
        End Try
        If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)
        If LineKind = "T" And Not ActivitiesRead Then ReadActiviesByID()

        For Each Doc As Object In Docs
            If (IsSale And Not FromCustPayment) Or (Not IsSale And Not FromSupplPayment) Then
                sXSrce = sSrce
                sXRef = Doc.Number
                sXDate = Left(Doc.Date, 10)
            End If
            If IsSale Then sCardUID = Doc.Customer.UID.ToString Else sCardUID = Doc.Supplier.UID.ToString
            If IsSale Then XTaxRMthd = "S" Else XTaxRMthd = "P"
            Try
                sXStatus = Doc.Status.ToString
            Catch ex As Exception
                sXStatus = ""
            End Try
            GSTAccount = 0
            LastSourceUID = ""
            sXCatgyCode = ""
            Try
                sXCatgyCode = Doc.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
            End Try
            If sJobCatFlag = "C" And sXCatgyCode = "" Then Continue For
            If CashBasis Then
                sXDate = sCashDate : sXDatePaid = sCashDate
            Else
                Try
                    XSourceUID = Doc.UID.ToString
                Catch ex As Exception
                    XSourceUID = sSrce & Doc.Number
                End Try
            End If
            sCrtItemUID = ""
            TotalAmount = Doc.TotalAmount
            XGSTTotal = 0 : XGSTTotalForeign = 0
            ReDim TaxAmt(TotLinkedTaxSub)
            ReDim TranTaxAmtForeign(TotLinkedTaxSub)
            If Doc.Lines Is Nothing Then Continue For
            For LineNbr = 0 To Doc.Lines.Count - 1
                Dim DocLine As Object = Doc.Lines(LineNbr)
                If DocLine.Total = 0 Then Continue For
                Try
                    If Left(DocLine.Type.ToString, 1) <> "T" Then Continue For
                Catch ex As Exception
                End Try
                Try
                    XLineID = DocLine.RowID
                Catch ex As Exception
                    XLineID = LineNbr + 1
                End Try
                sCrtAcCode = "" : sCrtAcUID = "" : sCrtItemUID = ""
                If LineKind = "A" Then
                    Try
                        sCrtAcUID = DocLine.Account.UID.ToString
                        sCrtAcCode = DocLine.Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try
                Else
                    Try
                        sCrtItemUID = DocLine.Item.UID.ToString
                        NT_Get_ItemAccounts(sCrtItemUID, InvItemUID, XInventoryAcCode, XIncomeAcCode, XCostofSalesAcCode, XExpenseAcCode, ItemRecsRead)
                    Catch ex As Exception
                        sCrtItemUID = ""
                        XInventoryAcCode = "" : XIncomeAcCode = "" : XCostofSalesAcCode = "" : XExpenseAcCode = ""
                    End Try
                    If LineKind = "T" Then
                        Try
                            sX = DocLine.Activity.UID.ToString
                            For I = 1 To TotActivitySub
                                If DT_ActivityUID(I) = sX Then sCrtAcCode = DT_ActivityAccountCode(I) : Exit For
                            Next
                        Catch ex As Exception
                        End Try
                        If sCrtAcCode = "" Then sCrtAcCode = XIncomeAcCode
                    ElseIf IsSale Then
                        sCrtAcCode = XIncomeAcCode
                    ElseIf XInventoryAcCode <> "" Then
                        sCrtAcCode = XInventoryAcCode
                    Else
                        sCrtAcCode = XExpenseAcCode
                    End If
                    If sCrtAcCode = "" Then Continue For
                End If
                CheckGSTAccount()

                sXDescr = DocLine.Description
                sXMemo = sXDescr
                Try
                    sCrtJobCode = UCase(DocLine.Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                ReadLineTaxCode(DocLine)
                TrnTotal = DocLine.Total
                sCrtLD = Left(sCrtAcCode, 1)
                SplitTrnTotal(Doc.IsTaxInclusive)
                XTrnAmt = TrnExclAmt : XAmt = XTrnAmt
                XGSTAmt = TrnInclAmt - TrnExclAmt
                XGSTCopy = XGSTAmt
                XGSTTotal = XGSTTotal + XGSTAmt
                sCreditDebit = ""
                UpdateInvoiceLine()

                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        TaxAmt(I) = TaxAmt(I) + XGSTAmt
                        TranTaxAmtForeign(I) = TranTaxAmtForeign(I) + XGSTAmtForeign
                        LinkedGSTFound(I) = True
                        Exit For
                    End If
                Next I

                ' An item sold takes its cost out of inventory and into cost of sales.
                If LineKind = "I" And IsSale And XInventoryAcCode <> "" And XCostofSalesAcCode <> "" Then
                    XCOSAmt = DocLine.CostOfGoodsSold
                    If XCOSAmt <> 0 Then
                        XGSTAmt = 0 : XTrnAmtForeign = 0 : XGSTAmtForeign = 0 : sCreditDebit = ""
                        sCrtAcCode = XCostofSalesAcCode : XTrnAmt = XCOSAmt : UpdateInvoiceLine()
                        sCrtAcCode = XInventoryAcCode : XTrnAmt = -XCOSAmt : UpdateInvoiceLine()
                    End If
                End If
            Next LineNbr

            ' Freight posts to the linked freight income (sales) or freight paid (purchases) account
            ' with the tax of its own code; documents without freight have none or no such member.
            Try : TrnTotal = If(Doc.Freight, 0D) : sCrtTaxCode = Doc.FreightTaxCode.Code : Catch ex As Exception : TrnTotal = 0 : End Try
            If TrnTotal <> 0 Then
                If Not LinkedAccountsRead Then ReadLinkedAccounts()
                If IsSale Then sCrtAcCode = CompanyInfo.LinkedReceivablesFreightAcCode Else sCrtAcCode = CompanyInfo.LinkedPayablesFreightAcCode
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                SplitTrnTotal(Doc.IsTaxInclusive)
                XTrnAmt = TrnExclAmt : XGSTAmt = TrnInclAmt - TrnExclAmt : XGSTTotal = XGSTTotal + XGSTAmt
                XLineID = 0 : sXDescr = "Freight" : sXMemo = sXDescr : sCrtJobCode = "" : sCrtItemUID = "" : GSTAccount = 0 : sCreditDebit = ""
                UpdateInvoiceLine()
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then TaxAmt(I) = TaxAmt(I) + XGSTAmt : LinkedGSTFound(I) = True : Exit For
                Next I
            End If

            If LastSourceUID <> XSourceUID And Not GSTReport Then
                If Not LinkedAccountsRead Then ReadLinkedAccounts()
                If IsSale Then sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode Else sCrtAcCode = CompanyInfo.LinkedPayablesAcCode
                XTrnAmt = TotalAmount
                XGSTAmt = 0
                sCrtJobCode = ""
                If IsSale Then sCreditDebit = "D" Else sCreditDebit = ""
                UpdateInvoiceLine()
                LastSourceUID = XSourceUID
                NT_PostTax(If(IsSale, "C", "P"), TaxAmt)
            End If
        Next Doc
    End Sub

    ''' <summary>
    ''' Posts every general journal line dated in the range to its account. Amounts keep the
    ''' account's natural sign, as in ReadAPIJournalTransactions: a credit to an account starting
    ''' 1, 5, 6 or 9, or a debit to one starting 2, 3, 4 or 8, posts negative. Tax on a line goes
    ''' to the linked tax account, collected for a sale-reported journal and paid otherwise.
    ''' </summary>
    Private Sub ReadGeneralJournal()
        Dim JnlService As New Services.GeneralLedger.GeneralJournalService(APIConfig, Nothing, APITokens)
        Dim JnlPage As PagedCollection(Of GeneralJournal)
        Dim Journals As New Collection
        Dim TaxAmt() As Decimal
        Try
            sX = "?$filter=DateOccurred gt datetime'" & sAPIFromDateLessOne & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            JnlPage = JnlService.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each Jnl As GeneralJournal In JnlPage.Items
                    Journals.Add(Jnl)
                Next
                If JnlPage.NextPageLink Is Nothing Then Exit Do
                JnlPage = JnlService.GetRange(APIDataFile, JnlPage.NextPageLink.Query, APICredentials)
            Loop
            Progress.Text = "Reading General Journal"
        Catch ex As Exception
            Okay = False
            Exit Sub
        End Try
        If Not TaxCodesRead Then ReadTaxCodes(TotLinkedTaxSub)

        For Each Jnl As GeneralJournal In Journals
            sXSrce = "GJ" : sXTypeID = "GJ"
            sXRef = Jnl.DisplayID
            sXDate = Left(Jnl.DateOccurred, 10)
            sCashDate = sXDate : sXDatePaid = sXDate
            sCardUID = ""
            XSourceUID = "GJ" & Jnl.DisplayID
            Try
                XTaxRMthd = Left(Jnl.GSTReportingMethod.ToString, 1)
            Catch ex As Exception
                XTaxRMthd = "S"
            End Try
            sXCatgyCode = ""
            Try
                sXCatgyCode = Jnl.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
            End Try
            If sJobCatFlag = "C" And sXCatgyCode = "" Then Continue For
            sCrtItemUID = ""
            ReDim TaxAmt(TotLinkedTaxSub)
            ReDim TranTaxAmtForeign(TotLinkedTaxSub)
            If Jnl.Lines Is Nothing Then Continue For
            For LineNbr = 0 To Jnl.Lines.Count - 1
                CreditEntry = Jnl.Lines(LineNbr).IsCredit
                DebitEntry = Not CreditEntry
                sXDescr = Jnl.Lines(LineNbr).Memo
                sXMemo = Jnl.Memo
                NT_PostLine(Jnl.Lines(LineNbr), LineNbr, Jnl.IsTaxInclusive, CreditEntry, TaxAmt)
            Next LineNbr
            NT_PostTax(If(XTaxRMthd = "S", "C", "P"), TaxAmt)
        Next Jnl
        CreditEntry = 0 : DebitEntry = 0
    End Sub

    ''' <summary>
    ''' Adds XAmt, already signed, to the report row of account sCrtAcCode (the row whose RptAcSub
    ''' is the account's subscript) by sXDate, read in WinDateFormat order: the period column when
    ''' the date is in the period (sPeriodFromYMD to sPeriodToYMD, or the month of sToYMD when no
    ''' period is set), the year-to-date column from sStartYMD to sToYMD, and the calendar month
    ''' column of RptAct12Mths up to sEndYMD. While GetActualsforLastYear is set the same windows,
    ''' one year back, fill RptLastMth, RptLastYtd and RptLastAnn instead.
    ''' </summary>
    Public Sub UpdateAccountActuals(ByRef sCrtAcCode As String, ByRef XAmt As Decimal, ByRef sXDate As String,
                                    ByRef sStartYMD As String, ByRef sPeriodFromYMD As String, ByRef sPeriodToYMD As String,
                                    ByRef sToYMD As String, ByRef sEndYMD As String,
                                    ByRef RptLastMth() As Decimal, ByRef RptLastYtd() As Decimal, ByRef RptLastAnn() As Decimal,
                                    ByRef RptActPd() As Decimal, ByRef RptActYtd() As Decimal, ByRef RptAct12Mths(,) As Decimal)
        Dim sYMD As String
        Dim sPdFrom As String = sPeriodFromYMD
        Dim sPdTo As String = sPeriodToYMD
        Dim AcNbr, RowSub, Mth As Integer

        ' The date is read in the Windows order, as UpdateTransActuals does.
        If WinDateFormat = "DMY" Then
            sYMD = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & Left(sXDate, 2)
        Else
            sYMD = Mid(sXDate, 7, 4) & Left(sXDate, 2) & Mid(sXDate, 4, 2)
        End If
        Mth = Val(Mid(sYMD, 5, 2))
        If Mth < 1 Or Mth > 12 Then Exit Sub

        If sPdFrom = "" Then
            sPdFrom = Left(sToYMD, 6) & "01" : sPdTo = sToYMD
        ElseIf GetActualsforLastYear Then
            sPdFrom = (Val(Left(sPdFrom, 4)) - 1) & Mid(sPdFrom, 5)
            sPdTo = (Val(Left(sPdTo, 4)) - 1) & Mid(sPdTo, 5)
        End If
        AcNbr = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
        If AcNbr < 1 Then Exit Sub
        For K As Integer = 1 To TotRptSub
            If RptAcSub(K) = AcNbr Then RowSub = K : Exit For
        Next
        If RowSub = 0 Then Exit Sub
        If GetActualsforLastYear Then
            If sYMD >= sPdFrom And sYMD <= sPdTo Then RptLastMth(RowSub) += XAmt
            If sYMD >= sStartYMD And sYMD <= sToYMD Then RptLastYtd(RowSub) += XAmt
            If sYMD >= sStartYMD And sYMD <= sEndYMD Then RptLastAnn(RowSub) += XAmt
        Else
            If sYMD >= sPdFrom And sYMD <= sPdTo Then RptActPd(RowSub) += XAmt
            If sYMD >= sStartYMD And sYMD <= sToYMD Then RptActYtd(RowSub) += XAmt
            If sYMD >= sStartYMD And sYMD <= sEndYMD Then RptAct12Mths(Mth, RowSub) += XAmt
        End If
    End Sub

End Module
