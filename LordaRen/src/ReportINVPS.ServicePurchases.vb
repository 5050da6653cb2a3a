' Fetches service purchase bills or service purchase orders from the AccountRight API and loads
' each line into the module's shared globals. It then calls whichever purchase updater the current
' report needs. TargetTable picks the source ("INV" for bills, "ORD" for orders). SalesBySource
' narrows the request to one UID; otherwise a date range is used. Every page is gathered into a
' Collection before any record is processed, so a failed fetch processes nothing. For each record
' the header globals are set first, then per line the account, job, tax and amounts, and only then
' is UpdatePurchArray or INVS_UpdatePurchases called with no arguments.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase

Partial Module ReportINVPS

#Region "PURCHASES - PURCHASES SUMMARY"

    ''' <summary>
    ''' Results go out only through module-level variables and the report updaters, so callers must
    ''' set TargetTable, RptNo, SalesBySource, SalesByDate, XSourceUID and the date strings before
    ''' calling. Okay is set to False when the API request fails.
    ''' </summary>
    Sub INDP_API_PurchaseService()

        'Read Service Purchases Data
        If TargetTable = "INV" Then
            ' Reset here for the bill branch in both modes, so the first record opens the progress
            ' window.
            RecCount = 0
            If SalesByDate Then
                ' In date mode a "requesting" message stays up while pages download; the progress
                ' bar replaces it once record processing starts.
                ReadingDBase.Msg.Text = "Requesting Service Purchase details ..." : ReadingDBase.Show()
            End If
            Dim Service As New ServiceBillService(APIConfig, Nothing, APITokens)
            Dim Recs As Collection = New Collection()
            Dim Rec As ServiceBill = New ServiceBill
            Dim Pages As PagedCollection(Of ServiceBill)
            Try
                Select Case SalesBySource
                    Case True
                        ' One record by GUID; in date mode the range is from sODBCFromDate
                        ' inclusive up to the day after the end date exclusive, so the whole last
                        ' day is included.
                        sX = "?$filter=UID eq guid'" & XSourceUID & "'"
                    Case False
                        sX = "?$filter=" & "Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                        RecCount = 0
                End Select
                Pages = Service.GetRange(APIDataFile, sX, APICredentials)
                For Each Rec In Pages.Items
                    Recs.Add(Rec)
                Next
                ' Follows NextPageLink until the API returns no further page, so every bill in the
                ' filter is collected, not just the first page.
                Do While Not Pages.NextPageLink Is Nothing
                    Pages = Service.GetRange(APIDataFile, Pages.NextPageLink.Query, APICredentials)
                    For Each Rec In Pages.Items
                        Recs.Add(Rec)
                    Next
                Loop
            Catch ex As Exception
                ' Any failure while paging abandons the whole run; records already fetched into
                ' Recs are discarded unprocessed.
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try
            For Each Rec In Recs
                ' Runs once, on the first record, because RecCount only grows afterwards; the
                ' progress maximum is the full number of fetched bills.
                If RecCount = 0 And SalesByDate Then
                    ReadingDBase.Close()
                    Progress.PBar.Maximum = Recs.Count
                    Progress.Text = "Reading Service Purchase Bills ..." : Progress.Show() : ProgressShowing = True
                End If
                XSourceUID = Rec.UID.ToString  'this UID is not updated then.
                TrnPurchaseUID = Rec.UID.ToString
                sTrnSrce = "PJ"
                ' CStr uses the current culture; taking 10 characters keeps the date part (for
                ' example "05/03/2024 00:00:00" becomes "05/03/2024") when the culture is
                ' dd/MM/yyyy.
                sTrnDate = Left(CStr(Rec.Date), 10)  'dd/MM/yyyy  
                sPchDate = Left(CStr(Rec.Date), 10)  'dd/MM/yyyy  
                sXTrnRef = Rec.Number
                sTrnMemo = Rec.JournalMemo
                sXCardName = Rec.Supplier.Name
                sCrtInvSuppInv = Rec.SupplierInvoiceNumber
                sInvComment = Rec.Comment
                TrnBalance = Rec.BalanceDueAmount  'only invoiced amount 
                ' Only the first letter of the status name is kept, and a status beginning with D
                ' becomes "DR" so it is not a bare "D".
                sTrnStatus = Left(Rec.Status.ToString, 1)
                If sTrnStatus = "D" Then sTrnStatus = "DR"
                XExchRate = 1
                ' Service purchases carry no quantity, so XQty is 0 and the record is marked type
                ' "S".
                sInvType = "S"
                XQty = 0
                sCrtSupplUID = Rec.Supplier.UID.ToString
                TrnPurchaseID = 0
                Try
                    ' A bill with no terms or no due date throws here and gets an empty string
                    ' instead of failing the record; the two blocks below do the same for promised
                    ' and last-paid dates.
                    sBalDueDate = Left(CStr(Rec.Terms.DueDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sBalDueDate = ""
                End Try
                Try
                    sPrmDate = Left(CStr(Rec.PromisedDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sPrmDate = ""
                End Try
                Try
                    sLastDatePaid = Left(CStr(Rec.LastPaymentDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try
                TotV = Rec.Freight.Value
                TotalGSTTot = Rec.TotalTax
                TotalAmount = Rec.TotalAmount
                ' Ex-tax, ex-freight total, for example 230 total minus 20 tax minus 10 freight
                ' gives 200.
                TotalExclTot = TotalAmount - TotalGSTTot - TotV
                ' A bill without a foreign currency throws on the first line of this block, and
                ' every foreign total is zeroed so values from the previous bill do not carry
                ' over.
                Try
                    ForeignCode = Rec.ForeignCurrency.Code
                    ForeignBalanceDue = Rec.BalanceDueAmountForeign.Value
                    ForeignTotal = Rec.TotalAmountForeign.Value
                    ForeignFreight = Rec.FreightForeign.Value
                    ForeignTax = Rec.TotalTaxForeign.Value
                    TotalForeignAmount = Rec.TotalAmountForeign.Value
                    TotalForeignGSTTot = ForeignTax
                    TotalForeignExclTot = TotalForeignAmount - ForeignTax - ForeignFreight
                Catch ex As Exception
                    ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
                    TotalForeignGSTTot = 0 : TotalForeignAmount = 0 : TotalForeignExclTot = 0
                End Try
                'Purchase Items
                Try
                    ' Reading the count is a probe: when Lines is missing the bill is skipped, but
                    ' NextRec still advances the progress bar.
                    N = Rec.Lines.Count
                Catch ex As Exception
                    GoTo NextRec  'just move on to the next record - no data for this one 
                End Try
                For LineNbr = 0 To Rec.Lines.Count - 1
                    XLIneID = Rec.Lines(LineNbr).RowID
                    Try
                        ' A line with no account (a header or note line) throws here and is
                        ' skipped before anything is recorded.
                        sCrtItemAc = Rec.Lines(LineNbr).Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try
                    sCrtDescr = LTrim(Rec.Lines(LineNbr).Description)
                    sCrtDescr = Replace(sCrtDescr, vbCrLf, "")
                    ' Service lines have no exchange account, so the first slot is cleared for
                    ' each line.
                    AryExchAcCode(0) = ""
                    Try
                        ' When the line has no job only the code is cleared; sCrtJobName and
                        ' sCrtJobUID keep whatever they held before.
                        sCrtJobCode = UCase(Rec.Lines(LineNbr).Job.Number)
                        sCrtJobName = Rec.Lines(LineNbr).Job.Name
                        sCrtJobUID = Rec.Lines(LineNbr).Job.UID.ToString
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    UpdateJobArray(sCrtJobCode, sCrtJobName)
                    Try
                        sCrtTaxCode = Rec.Lines(LineNbr).TaxCode.Code
                        ' The rate used below comes from GetTaxRate, or is 0 when the line has no
                        ' tax code or the lookup throws.
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    TrnTotal = Rec.Lines(LineNbr).Total
                    ' Splits the line total into inclusive and exclusive parts. With a rate of 10,
                    ' an inclusive total of 110 gives 110/110*100 = 100 exclusive and 10 GST. An
                    ' exclusive total of 100 gives 110 inclusive.
                    If Rec.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)
                    ' GST is taken after both amounts pass through Roundup at 2 places, so the
                    ' three figures always add up exactly.
                    TrnGst = TrnInclAmt - TrnExclAmt
                    XExchRate = 1
                    ' Foreign line values are zeroed first; if the line has no foreign total,
                    ' .Value throws and they stay zero.
                    ForeignCOS = 0 : ForeignUnitPrice = 0 : ForeignDiscount = 0 : ForeignLineTotal = 0
                    ForeignInclAmt = 0 : ForeignExclAmt = 0 : ForeignFreight = 0 : ForeignGST = 0
                    Try
                        ForeignLineTotal = Rec.Lines(LineNbr).TotalForeign.Value
                        If Rec.IsTaxInclusive Then
                            ForeignInclAmt = ForeignLineTotal
                            ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                            ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                        Else
                            ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                            ForeignExclAmt = ForeignLineTotal
                        End If
                        Roundup(ForeignInclAmt, 2)
                        Roundup(ForeignExclAmt, 2)
                        ForeignGST = ForeignInclAmt - ForeignExclAmt
                        ForeignFreight = ForeignFreight
                    Catch ex As Exception
                    End Try
                    'now update Minimal Purch Arrays
                    If sCrtItemAc = "" Then Continue For
                    ' RptNo chooses the consumer: the purchase detail and summary reports use
                    ' UpdatePurchArray, while the availability and stock reports use
                    ' INVS_UpdatePurchases.
                    If RptNo = "INVPD" Or RptNo = "INVPS" Then UpdatePurchArray()
                    If RptNo = "INVAVL" Or RptNo = "INVST" Then
                        ' The inventory updater receives the ex-tax amount with zero quantity and
                        ' zero received, since service lines move no stock.
                        sCrtStatus = sTrnStatus : AmtV = TrnExclAmt : QtyV = 0 : AmtRcvdV = 0    'get them set for update
                        INVS_UpdatePurchases()
                    End If
                Next LineNbr
' Reached normally after the lines loop, or by the jump above when a bill has no lines.
NextRec:
                If Not SalesBySource Then
                    RecCount += 1                      'not when only one record is wanted
                    Progress.PBar.Value = RecCount : Application.DoEvents()
                End If
            Next Rec
        End If
        'READ THE PURCHASE ORDERS  
        If TargetTable = "ORD" Then
            ' Same fetch, paging and per-line flow as the bill branch, applied to service purchase
            ' orders.
            Dim Service As New ServicePurchaseOrderService(APIConfig, Nothing, APITokens)
            Dim Recs As Collection = New Collection()
            Dim Rec As ServicePurchaseOrder = New ServicePurchaseOrder
            Dim Pages As PagedCollection(Of ServicePurchaseOrder)
            ' As with bills, any paging failure sets Okay to False and abandons the whole run.
            Try
                Select Case SalesBySource
                    Case True
                        sX = "?$filter=UID eq guid'" & XSourceUID & "'"
                    Case False
                        sX = "?$filter=" & "Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                        RecCount = 0
                End Select
                Pages = Service.GetRange(APIDataFile, sX, APICredentials)
                For Each Rec In Pages.Items
                    Recs.Add(Rec)
                Next
                Do While Not Pages.NextPageLink Is Nothing
                    Pages = Service.GetRange(APIDataFile, Pages.NextPageLink.Query, APICredentials)
                    For Each Rec In Pages.Items
                        Recs.Add(Rec)
                    Next
                Loop
            Catch ex As Exception
                Okay = False
                ReadingDBase.Close()
                Exit Sub
            End Try
            'so write a loop to process Recs collection
            For Each Rec In Recs
                ' Unlike the bill branch, ReadingDBase is not closed here, and the progress
                ' maximum counts orders that are skipped below.
                If RecCount = 0 And SalesByDate Then
                    Progress.PBar.Maximum = Recs.Count : Progress.Text = "Reading Service Purchase Orders ..."
                    Progress.Show() : ProgressShowing = True
                End If
                ' Orders already converted to bills are left out, since the bill branch covers
                ' them; they do not advance RecCount.
                If Rec.Status.ToString = "ConvertedToBill" Then Continue For
                XSourceUID = Rec.UID.ToString
                TrnPurchaseUID = Rec.UID.ToString
                sTrnSrce = "PJ"
                sTrnDate = Left(CStr(Rec.Date), 10)  'dd/MM/yyyy  
                sPchDate = Left(CStr(Rec.Date), 10)  'dd/MM/yyyy  
                sXTrnRef = Rec.Number
                sTrnMemo = Rec.JournalMemo
                sXCardName = Rec.Supplier.Name
                sCrtInvSuppInv = Rec.SupplierInvoiceNumber
                sInvComment = Rec.Comment
                TrnBalance = Rec.BalanceDueAmount
                ' Every order gets the fixed status "OR", whatever its status in the API.
                sTrnStatus = "OR"
                If sTrnStatus = "D" Then sTrnStatus = "DR"
                XExchRate = 1
                sInvType = "S"
                XQty = 0
                sCrtSupplUID = Rec.Supplier.UID.ToString
                TrnPurchaseID = 0
                Try
                    sBalDueDate = Left(CStr(Rec.Terms.DueDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sBalDueDate = ""
                End Try
                Try
                    sPrmDate = Left(CStr(Rec.PromisedDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sPrmDate = ""
                End Try
                Try
                    sLastDatePaid = Left(CStr(Rec.LastPaymentDate.Value), 10)  'dd/MM/yyyy  
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try
                TotV = Rec.Freight.Value
                TotalGSTTot = Rec.TotalTax
                TotalAmount = Rec.TotalAmount
                TotalExclTot = TotalAmount - TotalGSTTot - TotV
                Try
                    ForeignCode = Rec.ForeignCurrency.Code
                    ForeignBalanceDue = Rec.BalanceDueAmountForeign.Value
                    ForeignTotal = Rec.TotalAmountForeign.Value
                    ForeignFreight = Rec.FreightForeign.Value
                    ForeignTax = Rec.TotalTaxForeign.Value
                    TotalForeignAmount = Rec.TotalAmountForeign.Value
                    TotalForeignGSTTot = ForeignTax
                    TotalForeignExclTot = TotalForeignAmount - ForeignTax - ForeignFreight
                Catch ex As Exception
                    ForeignCode = "" : ForeignBalanceDue = 0 : ForeignTotal = 0 : ForeignFreight = 0 : ForeignTax = 0
                    TotalForeignGSTTot = 0 : TotalForeignAmount = 0 : TotalForeignExclTot = 0
                End Try
                'Purchase Items
                For LineNbr = 0 To Rec.Lines.Count - 1
                    ' Zero-total order lines are dropped before any globals are set for them.
                    If Rec.Lines(LineNbr).Total = 0 Then Continue For
                    XLIneID = Rec.Lines(LineNbr).RowID
                    Try
                        sCrtItemAc = Rec.Lines(LineNbr).Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try
                    sCrtDescr = LTrim(Rec.Lines(LineNbr).Description)
                    sCrtDescr = Replace(sCrtDescr, vbCrLf, "")
                    AryExchAcCode(0) = ""
                    Try
                        ' Unlike the bill branch, the job UID is not read here; sCrtJobUID keeps
                        ' its previous value.
                        sCrtJobCode = UCase(Rec.Lines(LineNbr).Job.Number)
                        sCrtJobName = Rec.Lines(LineNbr).Job.Name
                    Catch ex As Exception
                        sCrtJobCode = ""
                    End Try
                    UpdateJobArray(sCrtJobCode, sCrtJobName)
                    Try
                        sCrtTaxCode = Rec.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    TrnTotal = Rec.Lines(LineNbr).Total
                    If Rec.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)
                    TrnGst = TrnInclAmt - TrnExclAmt
                    ForeignCOS = 0 : ForeignUnitPrice = 0 : ForeignDiscount = 0 : ForeignLineTotal = 0
                    ForeignInclAmt = 0 : ForeignExclAmt = 0 : ForeignFreight = 0 : ForeignGST = 0
                    ' Foreign amounts use the same inclusive or exclusive split and rounding as
                    ' the local amounts above.
                    Try
                        ForeignLineTotal = Rec.Lines(LineNbr).TotalForeign.Value
                        If Rec.IsTaxInclusive Then
                            ForeignInclAmt = ForeignLineTotal
                            ForeignExclAmt = ForeignLineTotal / (100 + XTaxRate) * 100
                            ForeignUnitPrice = ForeignUnitPrice / (100 + XTaxRate) * 100
                        Else
                            ForeignInclAmt = ForeignLineTotal * (100 + XTaxRate) / 100
                            ForeignExclAmt = ForeignLineTotal
                        End If
                        Roundup(ForeignInclAmt, 2)
                        Roundup(ForeignExclAmt, 2)
                        ForeignGST = ForeignInclAmt - ForeignExclAmt
                        ForeignFreight = ForeignFreight
                    Catch ex As Exception
                    End Try
                    'now update Minimal Purch Arrays
                    If RptNo = "INVPD" Or RptNo = "INVPS" Then UpdatePurchArray()
                    If RptNo = "INVAVL" Or RptNo = "INVST" Then
                        sCrtStatus = sTrnStatus : AmtV = TrnExclAmt : QtyV = 0 : AmtRcvdV = 0    'get them set for update
                        INVS_UpdatePurchases()
                    End If
                Next LineNbr
                ' In a single-line If every colon-separated statement is conditional, so the
                ' count, the bar update and DoEvents all run only in date mode.
                If SalesByDate Then RecCount += 1 : Progress.PBar.Value = RecCount : Application.DoEvents()       'not when only one record is wanted
            Next Rec
        End If
        ' Shared by both branches: the progress window is closed only if one of them opened it.
        If SalesByDate And ProgressShowing = True Then
            Progress.Hide() : Progress.Close() : ProgressShowing = False
        End If

    End Sub

#End Region

End Module
