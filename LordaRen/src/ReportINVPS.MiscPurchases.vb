Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Purchase

Partial Module ReportINVPS

    ''' <summary>
    ''' Reads miscellaneous purchase bills (one by XSourceUID, or the date range) and passes each
    ''' account line on, as INDP_API_PurchaseProfessional does for professional bills. There are
    ''' no miscellaneous purchase orders, so only TargetTable "INV" reads anything.
    ''' </summary>
    Public Sub INDP_API_PurchaseMiscellaneous()
        ' Only bills are read here; for any other TargetTable the sub returns at once and leaves
        ' Okay, the progress form and the reading form untouched.
        If AllCommonStuff.TargetTable <> "INV" Then Exit Sub

        Dim CrtService As New MiscellaneousBillService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim ListOfCrts As New Collection
        ' Every page is gathered into ListOfCrts before any line is processed, so the progress bar
        ' maximum can be set from the full count.
        Try
            If AllCommonStuff.SalesBySource Then
                AllCommonStuff.sX = "?$filter=UID eq guid'" & AllCommonStuff.XSourceUID & "'"
            Else
                ' The upper bound is "lt" the day after the end date, so bills at any time on the
                ' end date are still included.
                AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
                ' RecCount is reset only in date mode.
                AllCommonStuff.RecCount = 0
            End If
            Dim CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)
            ' Pages are followed through NextPageLink until none is returned; a UID filter gives a
            ' single page.
            Do
                For Each CrtAPI As MiscellaneousBill In CrtPage.Items
                    ListOfCrts.Add(CrtAPI)
                Next
                If CrtPage.NextPageLink Is Nothing Then Exit Do
                CrtPage = CrtService.GetRange(AllCommonStuff.APIDataFile, CrtPage.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
            Loop
        Catch ex As Exception
            AllCommonStuff.Okay = False
            ReadingDBase.Close()
            Return
        End Try

        For Each CrtAPI As MiscellaneousBill In ListOfCrts
            If AllCommonStuff.RecCount = 0 Then
                Progress.PBar.Maximum = ListOfCrts.Count
                Progress.Text = "Reading Miscellaneous Purchase Bills ..."
                Progress.Show() : AllCommonStuff.ProgressShowing = True
            End If
            ' UID, supplier invoice number, balance, status and tax are read late-bound and left
            ' blank or zero when the bill does not carry them.
            Dim MiscBill As Object = CrtAPI
            ' Option Strict Off lets these members be read late-bound through an Object, so a
            ' missing member raises an error at run time, which the Try catches.
            Try : AllCommonStuff.XSourceUID = MiscBill.UID.ToString : Catch ex As Exception : AllCommonStuff.XSourceUID = "" : End Try
            TrnPurchaseUID = AllCommonStuff.XSourceUID
            AllCommonStuff.sTrnSrce = "PJ"
            AllCommonStuff.sTrnDate = Left(CrtAPI.Date, 10)
            sPchDate = Left(CrtAPI.Date, 10)
            sXTrnRef = CrtAPI.Number
            AllCommonStuff.sTrnMemo = CrtAPI.JournalMemo
            AllCommonStuff.sXCardName = CrtAPI.Supplier.Name
            Try : sCrtInvSuppInv = MiscBill.SupplierInvoiceNumber : Catch ex As Exception : sCrtInvSuppInv = "" : End Try
            sInvComment = ""
            Try : TrnBalance = MiscBill.BalanceDueAmount : Catch ex As Exception : TrnBalance = 0 : End Try
            ' Keeps only the first letter of the status, or "O" when none can be read. "D" is
            ' widened to "DR".
            Try : sTrnStatus = Left(MiscBill.Status.ToString, 1) : Catch ex As Exception : sTrnStatus = "O" : End Try
            If sTrnStatus = "D" Then sTrnStatus = "DR"
            AllCommonStuff.XExchRate = 1
            sInvType = "M"
            AllCommonStuff.XQty = 0
            AllCommonStuff.sCrtSupplUID = CrtAPI.Supplier.UID.ToString
            TrnPurchaseID = 0
            sBalDueDate = "" : sPrmDate = "" : sLastDatePaid = ""
            ' Freight is taken as zero, so TotalExclTot removes only tax; for example, a total of
            ' 110 with tax of 10 gives 100.
            AllCommonStuff.TotV = 0
            Try : TotalGSTTot = MiscBill.TotalTax : Catch ex As Exception : TotalGSTTot = 0 : End Try
            TotalAmount = CrtAPI.TotalAmount : TotalExclTot = TotalAmount - TotalGSTTot
            AllCommonStuff.ForeignCode = "" : AllCommonStuff.ForeignBalanceDue = 0 : AllCommonStuff.ForeignTotal = 0 : AllCommonStuff.ForeignFreight = 0 : AllCommonStuff.ForeignTax = 0

            ' LineNbr is a shared module variable, so the current line index stays visible to the
            ' routines called inside the loop.
            For AllCommonStuff.LineNbr = 0 To CrtAPI.Lines.Count - 1
                ' A line is skipped on a zero total alone, whatever its quantity.
                If CrtAPI.Lines(AllCommonStuff.LineNbr).Total = 0 Then Continue For
                ' The line ID is the position plus one, so the line at index 2 gets ID 3.
                XLIneID = AllCommonStuff.LineNbr + 1
                Try
                    ' Lines whose account cannot be read are skipped.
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
                ' Called even when the line has no job, with an empty code.
                UpdateJobArray(AllCommonStuff.sCrtJobCode, AllCommonStuff.sCrtJobName)
                Try
                    AllCommonStuff.sCrtTaxCode = CrtAPI.Lines(AllCommonStuff.LineNbr).TaxCode.Code
                    AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
                Catch ex As Exception
                    AllCommonStuff.sCrtTaxCode = "" : AllCommonStuff.XTaxRate = 0
                End Try
                AllCommonStuff.TrnTotal = CrtAPI.Lines(AllCommonStuff.LineNbr).Total
                ' XTaxRate is a percentage. For example, 110 inclusive at 10 gives 100 exclusive,
                ' and 100 exclusive at 10 gives 110 inclusive.
                If CrtAPI.IsTaxInclusive Then
                    AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal
                    AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnInclAmt / (100 + AllCommonStuff.XTaxRate) * 100
                Else
                    AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal * (100 + AllCommonStuff.XTaxRate) / 100
                    AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnTotal
                End If
                AllCommonStuff.Roundup(AllCommonStuff.TrnInclAmt, 2)
                AllCommonStuff.Roundup(AllCommonStuff.TrnExclAmt, 2)
                ' Tax is taken from the two rounded amounts, so exclusive plus tax always equals
                ' inclusive.
                TrnGst = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt
                AllCommonStuff.ForeignCOS = 0 : AllCommonStuff.ForeignUnitPrice = 0 : AllCommonStuff.ForeignDiscount = 0 : AllCommonStuff.ForeignLineTotal = 0
                AllCommonStuff.ForeignInclAmt = 0 : AllCommonStuff.ForeignExclAmt = 0 : AllCommonStuff.ForeignFreight = 0
                ' A line with an empty account display ID is dropped only after its amounts are
                ' worked out, so it reaches neither report routine.
                If sCrtItemAc = "" Then Continue For
                If AllCommonStuff.RptNo = "INVPD" Or AllCommonStuff.RptNo = "INVPS" Then UpdatePurchArray()
                If AllCommonStuff.RptNo = "INVAVL" Or AllCommonStuff.RptNo = "INVST" Then
                    AllCommonStuff.sCrtStatus = sTrnStatus
                    AllCommonStuff.AmtV = AllCommonStuff.TrnExclAmt
                    ' Quantity is passed as zero for these account lines; INVS_UpdatePurchases
                    ' reads its input from these shared variables.
                    AllCommonStuff.QtyV = 0
                    ReportINVS.AmtRcvdV = 0
                    ReportINVS.INVS_UpdatePurchases()
                End If
            Next
            ' The progress bar advances once per bill, and only in date mode; DoEvents lets it
            ' repaint.
            If AllCommonStuff.SalesByDate Then
                AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
                Progress.PBar.Value = AllCommonStuff.RecCount
                Application.DoEvents()
            End If
        Next

        ' The progress form is closed only in date mode and only if it was shown.
        If AllCommonStuff.SalesByDate And AllCommonStuff.ProgressShowing Then
            Progress.Hide() : Progress.Close() : AllCommonStuff.ProgressShowing = False
        End If
    End Sub

End Module
