' Pulls professional purchase bills or professional purchase orders from the MYOB AccountRight API
' and feeds each priced account line into the purchase report that RptNo selects.
' AllCommonStuff.TargetTable picks the record type, and SalesBySource picks between one record by
' UID and a date range. All pages are gathered into a Collection first, so the record count is
' known before any record is processed. Each record's header values, then each line's amounts, are
' written into shared module and AllCommonStuff fields. UpdatePurchArray or
' ReportINVS.INVS_UpdatePurchases then reads those fields, so they must all be set before either
' is called.
Imports System.Data.SqlClient
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2

Partial Module ReportINVPS

    ''' <summary>
    ''' Both branches share one pattern: build an OData filter, fetch every page, then walk the
    ''' records and their lines. A TargetTable other than "INV" or "ORD" does nothing except the
    ''' final step that closes the progress form.
    ''' </summary>
    Public Sub INDP_API_PurchaseProfessional()

        If AllCommonStuff.TargetTable = "INV" Then

            Dim CrtService As New Global.MYOB.AccountRight.SDK.Services.Purchase.ProfessionalBillService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
            ' Holds the records from every page, so Progress.PBar.Maximum can be set to the full
            ' count when the first record is handled.
            Dim ListOfCrts As New Collection
            Dim CrtAPI As New Global.MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ProfessionalBill
            Try
                If AllCommonStuff.SalesBySource Then
                    ' The by-source filter matches a single UID, and RecCount is left as it is, so
                    ' the progress form opens only if RecCount is already 0.
                    AllCommonStuff.sX = "?$filter=UID eq guid'" & AllCommonStuff.XSourceUID & "'"
                Else
                    ' The lower date bound is inclusive and the upper bound is the day after the
                    ' to-date, exclusive, so records at any time on the to-date are included. For
                    ' a to-date of the 10th, the filter stops before the 11th. RecCount is reset
                    ' so the progress form opens on the first record.
                    AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
                    AllCommonStuff.RecCount = 0
                End If

                'Pass the DataFile UID, the Filter Criteria, and the APICredentials
                Dim CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)

                For Each CrtAPI In CrtPage.Items
                    ListOfCrts.Add(CrtAPI)
                Next

                ' Each page's NextPageLink query is passed back to GetRange until no next page is
                ' returned, so records on every page are collected.
                While CrtPage.NextPageLink IsNot Nothing
                    CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, CrtPage.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                    For Each CrtAPI In CrtPage.Items
                        ListOfCrts.Add(CrtAPI)
                    Next
                End While
            Catch ex As Exception
                ' Any failure while fetching ends the whole call. Nothing fetched so far is
                ' processed, the ORD branch is not reached, and the caller sees Okay = False.
                AllCommonStuff.Okay = False
                ReadingDBase.Close()
                Return
            End Try

            For Each CrtAPI In ListOfCrts

                ' RecCount is still 0 only on the first record of a date-range run, so the
                ' progress form is set up once.
                If AllCommonStuff.RecCount = 0 Then
                    Progress.PBar.Maximum = ListOfCrts.Count
                    Progress.Text = "Reading Professional Purchase Bills ..."
                    Progress.Show() : AllCommonStuff.ProgressShowing = True
                End If

                '  bring into common variables for header details
                ' get the common stuff out
                AllCommonStuff.XSourceUID = CrtAPI.UID.ToString
                TrnPurchaseUID = CrtAPI.UID.ToString  ' Used to store Source UID
                ' The source code "PJ" is set on every record because exchange-account code reads
                ' it.
                AllCommonStuff.sTrnSrce = "PJ" ' needs to be here cos used in ExchAc code
                ' Keeps the first ten characters of the date's string conversion and drops
                ' anything after them.
                AllCommonStuff.sTrnDate = Left(CrtAPI.Date, 10)
                sPchDate = Left(CrtAPI.Date, 10)
                sXTrnRef = CrtAPI.Number
                AllCommonStuff.sTrnMemo = CrtAPI.JournalMemo

                AllCommonStuff.sXCardName = CrtAPI.Supplier.Name
                sCrtInvSuppInv = CrtAPI.SupplierInvoiceNumber ' Supplier Invoice Number
                sInvComment = CrtAPI.Comment
                TrnBalance = CrtAPI.BalanceDueAmount

                ' Keeps only the first letter of the status enum's name. A status whose name
                ' starts with "D" becomes "DR", and every other status stays a single letter.
                sTrnStatus = Left(CrtAPI.Status.ToString, 1) ' Text of status (C,O,M,N,P,.........)
                If sTrnStatus = "D" Then
                    sTrnStatus = "DR"
                End If
                ' Only local-currency values are produced. The rate is fixed at 1, and the foreign
                ' fields are zeroed below for the header and for each line.
                AllCommonStuff.XExchRate = 1
                sInvType = "P"
                AllCommonStuff.XQty = 0 ' API doesn't have this
                AllCommonStuff.sCrtSupplUID = CrtAPI.Supplier.UID.ToString

                TrnPurchaseID = 0 ' Setting TrnId so that it clearly can be detected.
                Try
                    ' A missing Terms object or an empty nullable date throws here, and the catch
                    ' turns that into a blank string. The same approach is used for the promised
                    ' and last-paid dates.
                    sBalDueDate = Left(CrtAPI.Terms.DueDate.Value, 10) ' It would appear that this is null if paid.
                Catch ex As Exception
                    sBalDueDate = ""
                End Try
                Try
                    sPrmDate = Left(CrtAPI.PromisedDate.Value, 10) ' Cos this could be empty
                Catch ex As Exception
                    sPrmDate = ""
                End Try
                Try
                    sLastDatePaid = Left(CrtAPI.LastPaymentDate.Value, 10) ' Cos this could be empty
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try
                AllCommonStuff.TotV = CrtAPI.Freight.Value
                ' The ex-tax total is the total with both tax and freight removed. For example, a
                ' total of 115 with tax of 15 and freight of 10 gives 90.
                TotalGSTTot = CrtAPI.TotalTax : TotalAmount = CrtAPI.TotalAmount : TotalExclTot = TotalAmount - TotalGSTTot - AllCommonStuff.TotV

                ' All blanks for foreign stuff
                AllCommonStuff.ForeignCode = "" : AllCommonStuff.ForeignBalanceDue = 0 : AllCommonStuff.ForeignTotal = 0 : AllCommonStuff.ForeignFreight = 0 : AllCommonStuff.ForeignTax = 0

                ' The loop counter is the shared AllCommonStuff.LineNbr, so it holds the current
                ' line index while the update routines run.
                For AllCommonStuff.LineNbr = 0 To CrtAPI.Lines.Count - 1
                    ' Lines with a zero total are skipped before any line field is set, so they
                    ' never reach the report.
                    If CrtAPI.Lines(AllCommonStuff.LineNbr).Total = 0 Then Continue For

                    XLIneID = CrtAPI.Lines(AllCommonStuff.LineNbr).RowID 'Critical: the RowId is needed to reorder lines and is not returned in WebService
                    Try
                        ' A line without an account throws when DisplayID is read and is skipped.
                        ' By then only XLIneID has changed for that line.
                        sCrtItemAc = CrtAPI.Lines(AllCommonStuff.LineNbr).Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try

                    AllCommonStuff.sCrtDescr = CrtAPI.Lines(AllCommonStuff.LineNbr).Description
                    ' Clears the first exchange-account slot for each line so a value left from
                    ' the previous line is not carried forward.
                    DataTransfer.AryExchAcCode(0) = ""
                    Try
                        ' If the line has no job, the job code becomes blank. UpdateJobArray is
                        ' still called with that blank code.
                        AllCommonStuff.sCrtJobCode = UCase(CrtAPI.Lines(AllCommonStuff.LineNbr).Job.Number) : AllCommonStuff.sCrtJobName = CrtAPI.Lines(AllCommonStuff.LineNbr).Job.Name
                    Catch ex As Exception
                        AllCommonStuff.sCrtJobCode = ""
                    End Try
                    UpdateJobArray(AllCommonStuff.sCrtJobCode, AllCommonStuff.sCrtJobName)
                    Try
                        AllCommonStuff.sCrtTaxCode = CrtAPI.Lines(AllCommonStuff.LineNbr).TaxCode.Code
                        ' The rate found here is used below as a percentage. If the tax code or
                        ' lookup fails, the rate becomes 0, which makes the inclusive and
                        ' exclusive amounts equal.
                        AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
                    Catch ex As Exception
                        AllCommonStuff.sCrtTaxCode = "" : AllCommonStuff.XTaxRate = 0
                    End Try
                    AllCommonStuff.TrnTotal = CrtAPI.Lines(AllCommonStuff.LineNbr).Total

                    ' For a tax-inclusive bill, a total of 110 at rate 10 gives 110 / 110 * 100 =
                    ' 100 exclusive. For a tax-exclusive bill, a total of 100 at rate 10 gives 100
                    ' * 110 / 100 = 110 inclusive.
                    If CrtAPI.IsTaxInclusive Then
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnInclAmt / (100 + AllCommonStuff.XTaxRate) * 100
                    Else
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal * (100 + AllCommonStuff.XTaxRate) / 100
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnTotal
                    End If
                    ' Both amounts are rounded to two places before they are subtracted, so GST is
                    ' the exact difference of the rounded figures. In the example above that is
                    ' 10.
                    AllCommonStuff.Roundup(AllCommonStuff.TrnInclAmt, 2)
                    AllCommonStuff.Roundup(AllCommonStuff.TrnExclAmt, 2)
                    TrnGst = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt

                    AllCommonStuff.ForeignCOS = 0 : AllCommonStuff.ForeignUnitPrice = 0 : AllCommonStuff.ForeignDiscount = 0 : AllCommonStuff.ForeignLineTotal = 0
                    AllCommonStuff.ForeignInclAmt = 0 : AllCommonStuff.ForeignExclAmt = 0 : AllCommonStuff.ForeignFreight = 0
                    ' This check comes after the amounts are calculated, so a line with a blank
                    ' account ID reaches neither report routine.
                    If sCrtItemAc = "" Then Continue For  ' The line consists of just Freight, Goods/Services Tax, or Total, so ignore it
                    ' "INVPD" and "INVPS" build the purchase array from the shared fields.
                    ' "INVAVL" and "INVST" pass the ex-tax amount, with quantity and amount
                    ' received set to zero.
                    If AllCommonStuff.RptNo = "INVPD" Or AllCommonStuff.RptNo = "INVPS" Then
                        UpdatePurchArray()
                    End If
                    If AllCommonStuff.RptNo = "INVAVL" Or AllCommonStuff.RptNo = "INVST" Then
                        AllCommonStuff.sCrtStatus = sTrnStatus
                        AllCommonStuff.AmtV = AllCommonStuff.TrnExclAmt
                        AllCommonStuff.QtyV = 0
                        ReportINVS.AmtRcvdV = 0
                        ReportINVS.INVS_UpdatePurchases()
                    End If

                Next
                'increment record count and Display the record counter 
                If AllCommonStuff.SalesByDate Then
                    ' The counter and progress bar move only in date-range runs. Single-record
                    ' lookups do not touch them.
                    AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
                    Progress.PBar.Value = AllCommonStuff.RecCount
                    Application.DoEvents()
                End If
            Next
        End If

        ' Same flow as the bill branch, with three differences: orders already converted to bills
        ' are skipped, the status is always "OR", and lines with a blank account ID are not
        ' filtered out.
        If AllCommonStuff.TargetTable = "ORD" Then

            Dim CrtService As New Global.MYOB.AccountRight.SDK.Services.Purchase.ProfessionalPurchaseOrderService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
            Dim ListOfCrts As New Collection
            Dim CrtAPI As New Global.MYOB.AccountRight.SDK.Contracts.Version2.Purchase.ProfessionalPurchaseOrder
            Try
                If AllCommonStuff.SalesBySource Then
                    AllCommonStuff.sX = "?$filter=UID eq guid'" & AllCommonStuff.XSourceUID & "'"
                Else
                    AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
                    AllCommonStuff.RecCount = 0
                End If

                'Pass the DataFile UID, the Filter Criteria, and the APICredentials
                Dim CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)

                For Each CrtAPI In CrtPage.Items
                    ListOfCrts.Add(CrtAPI)
                Next

                While CrtPage.NextPageLink IsNot Nothing
                    CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, CrtPage.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                    For Each CrtAPI In CrtPage.Items
                        ListOfCrts.Add(CrtAPI)
                    Next
                End While
            Catch ex As Exception
                AllCommonStuff.Okay = False
                ReadingDBase.Close()
                Return
            End Try

            For Each CrtAPI In ListOfCrts

                If AllCommonStuff.RecCount = 0 Then
                    Progress.PBar.Maximum = ListOfCrts.Count
                    Progress.Text = "Reading Professional Purchase Orders ..."
                    Progress.Show() : AllCommonStuff.ProgressShowing = True
                End If

                ' Converted orders are skipped after the progress check and before the counter
                ' increment. The bar can therefore stop short of its maximum when such orders are
                ' present.
                If CrtAPI.Status.ToString = "ConvertedToBill" Then Continue For 'Purchase Order Conversions are not included in any Report output.
                '  bring into common variables for header details
                ' get the common stuff out
                AllCommonStuff.XSourceUID = CrtAPI.UID.ToString
                TrnPurchaseUID = CrtAPI.UID.ToString  ' Used to store Source UID
                AllCommonStuff.sTrnSrce = "PJ" ' needs to be here cos used in ExchAc code
                AllCommonStuff.sTrnDate = Left(CrtAPI.Date, 10)
                sPchDate = Left(CrtAPI.Date, 10)
                sXTrnRef = CrtAPI.Number
                AllCommonStuff.sTrnMemo = CrtAPI.JournalMemo

                AllCommonStuff.sXCardName = CrtAPI.Supplier.Name
                sCrtInvSuppInv = CrtAPI.SupplierInvoiceNumber ' Supplier Invoice Number
                sInvComment = CrtAPI.Comment
                TrnBalance = CrtAPI.BalanceDueAmount

                ' Orders carry the fixed status "OR" instead of one taken from the API status.
                sTrnStatus = "OR"
                If sTrnStatus = "D" Then
                    sTrnStatus = "DR"
                End If
                AllCommonStuff.XExchRate = 1
                sInvType = "P"
                AllCommonStuff.XQty = 0 ' API doesn't have this
                AllCommonStuff.sCrtSupplUID = CrtAPI.Supplier.UID.ToString

                TrnPurchaseID = 0 ' Setting TrnId so that it clearly can be detected.
                Try
                    sBalDueDate = Left(CrtAPI.Terms.DueDate.Value, 10) ' It would appear that this is null if paid.
                Catch ex As Exception
                    sBalDueDate = ""
                End Try
                Try
                    sPrmDate = Left(CrtAPI.PromisedDate.Value, 10) ' Cos this could be empty
                Catch ex As Exception
                    sPrmDate = ""
                End Try
                Try
                    sLastDatePaid = Left(CrtAPI.LastPaymentDate.Value, 10) ' Cos this could be empty
                Catch ex As Exception
                    sLastDatePaid = ""
                End Try
                AllCommonStuff.TotV = CrtAPI.Freight.Value
                TotalGSTTot = CrtAPI.TotalTax : TotalAmount = CrtAPI.TotalAmount : TotalExclTot = TotalAmount - TotalGSTTot - AllCommonStuff.TotV

                ' All blanks for foreign stuff
                AllCommonStuff.ForeignCode = "" : AllCommonStuff.ForeignBalanceDue = 0 : AllCommonStuff.ForeignTotal = 0 : AllCommonStuff.ForeignFreight = 0 : AllCommonStuff.ForeignTax = 0

                For AllCommonStuff.LineNbr = 0 To CrtAPI.Lines.Count - 1
                    If CrtAPI.Lines(AllCommonStuff.LineNbr).Total = 0 Then Continue For

                    XLIneID = CrtAPI.Lines(AllCommonStuff.LineNbr).RowID 'Critical: the RowId is needed to reorder lines and is not returned in WebService
                    Try
                        sCrtItemAc = CrtAPI.Lines(AllCommonStuff.LineNbr).Account.DisplayID
                    Catch ex As Exception
                        Continue For
                    End Try

                    AllCommonStuff.sCrtDescr = CrtAPI.Lines(AllCommonStuff.LineNbr).Description
                    DataTransfer.AryExchAcCode(0) = ""
                    Try
                        AllCommonStuff.sCrtJobCode = UCase(CrtAPI.Lines(AllCommonStuff.LineNbr).Job.Number) : AllCommonStuff.sCrtJobName = CrtAPI.Lines(AllCommonStuff.LineNbr).Job.Name
                    Catch ex As Exception
                        AllCommonStuff.sCrtJobCode = ""
                    End Try
                    UpdateJobArray(AllCommonStuff.sCrtJobCode, AllCommonStuff.sCrtJobName)
                    Try
                        AllCommonStuff.sCrtTaxCode = CrtAPI.Lines(AllCommonStuff.LineNbr).TaxCode.Code
                        AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
                    Catch ex As Exception
                        AllCommonStuff.sCrtTaxCode = "" : AllCommonStuff.XTaxRate = 0
                    End Try
                    AllCommonStuff.TrnTotal = CrtAPI.Lines(AllCommonStuff.LineNbr).Total

                    If CrtAPI.IsTaxInclusive Then
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnInclAmt / (100 + AllCommonStuff.XTaxRate) * 100
                    Else
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal * (100 + AllCommonStuff.XTaxRate) / 100
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnTotal
                    End If
                    AllCommonStuff.Roundup(AllCommonStuff.TrnInclAmt, 2)
                    AllCommonStuff.Roundup(AllCommonStuff.TrnExclAmt, 2)
                    TrnGst = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt

                    AllCommonStuff.ForeignCOS = 0 : AllCommonStuff.ForeignUnitPrice = 0 : AllCommonStuff.ForeignDiscount = 0 : AllCommonStuff.ForeignLineTotal = 0
                    AllCommonStuff.ForeignInclAmt = 0 : AllCommonStuff.ForeignExclAmt = 0 : AllCommonStuff.ForeignFreight = 0
                    ' No blank-account check comes before this dispatch, so any order line that
                    ' reads an account ID reaches the report routines.
                    If AllCommonStuff.RptNo = "INVPD" Or AllCommonStuff.RptNo = "INVPS" Then
                        UpdatePurchArray()
                    End If
                    If AllCommonStuff.RptNo = "INVAVL" Or AllCommonStuff.RptNo = "INVST" Then
                        AllCommonStuff.sCrtStatus = sTrnStatus
                        AllCommonStuff.AmtV = AllCommonStuff.TrnExclAmt
                        AllCommonStuff.QtyV = 0
                        ReportINVS.AmtRcvdV = 0
                        ReportINVS.INVS_UpdatePurchases()
                    End If

                Next
                'increment record count and Display the record counter 
                If AllCommonStuff.SalesByDate Then
                    AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
                    Progress.PBar.Value = AllCommonStuff.RecCount
                    Application.DoEvents()
                End If
            Next
        End If

        ' The progress form is closed only in date-range runs where it was opened. The early
        ' return after a fetch failure skips this step.
        If AllCommonStuff.SalesByDate And AllCommonStuff.ProgressShowing Then
            Progress.Hide() : Progress.Close() : AllCommonStuff.ProgressShowing = False
        End If

    End Sub

End Module
