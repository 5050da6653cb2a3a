' Reads professional purchase bills for the report's date range from the AccountRight API and
' turns each one into general-ledger detail entries. All pages are first gathered into one
' collection, and bills are processed only if the whole read succeeds. For each bill, a first pass
' over its lines fills the DataTransfer inclusive and exclusive value arrays through
' GLD_GetValuesForThisLine. A second pass posts each qualifying line as a debit through
' CommonLineUpdate and sums GST for each linked tax code. The summed GST is then posted by
' API_PostGST_Account, and the bill total is credited to the linked payables account, with state
' shared through AllCommonStuff, DataTransfer and module-level flags.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.IO
Imports System.Xml.XPath
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Purchase

Partial Module ReportGLDTL

    ' ************************************************************************** ' 
    '   R E P O R T   G L    D E T A I L   I N   D A T A F L O W   O R D E R   ' 
    ' ************************************************************************** ' 

#Region "  Small local modules to do local vs API data file stuff  "

    ' ********************************************* ' 
    '   Professional purchases (bills) from the API ' 
    ' ********************************************* ' 
    Private Sub API_PurchaseProfessional()
        Dim pagedBills As PagedCollection(Of ProfessionalBill)
        Dim billService As New ProfessionalBillService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim billList As New Collection
        Dim thisBill As New ProfessionalBill

        Try
            ' The range runs from the start date up to, but not including, the day after the end
            ' date, so bills dated on the last day are kept whatever their time of day.
            AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" & AllCommonStuff.sAPIToDatePlusOne & "'"
            pagedBills = billService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials, Nothing)
            For Each thisBill In pagedBills.Items
                billList.Add(thisBill)
            Next
            ' Each later page is fetched with the query from NextPageLink in place of the date
            ' filter, until the service returns no next link.
            While pagedBills.NextPageLink IsNot Nothing
                pagedBills = billService.GetRange(AllCommonStuff.APIDataFile, pagedBills.NextPageLink.Query, AllCommonStuff.APICredentials, Nothing)
                For Each thisBill In pagedBills.Items
                    billList.Add(thisBill)
                Next
            End While
            My.Forms.Progress.Text = "Reading Professional Purchases"
        Catch ex As Exception
            ' Any failure while paging drops the whole read, including bills already collected,
            ' and shows the cause.
            GLD_ShowReadError("Professional Purchases", ex)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try

        For Each thisBill In billList
            AllCommonStuff.Okay = True
            AllCommonStuff.sTrnSrce = "PJ"
            AllCommonStuff.sTrnDate = Left(CStr(thisBill.Date), 10)
            AllCommonStuff.sTrnRef = thisBill.Number
            AllCommonStuff.sTrnMemo = thisBill.JournalMemo
            AllCommonStuff.sTrnCardName = thisBill.Supplier.Name
            AllCommonStuff.sCategoryCode = ""
            ' Category is read only for category or GST reporting; a bill whose category can't be
            ' read keeps an empty code because the error is swallowed.
            If AllCommonStuff.sJobCatFlag = "C" Or AllCommonStuff.GSTReport Then
                Try
                    AllCommonStuff.sCategoryCode = thisBill.Category.DisplayID
                Catch
                End Try
            End If
            If AllCommonStuff.RptNo = "GLCAT" Then
                ' And binds tighter than Or, so this reads (API and blank code) Or (not API and
                ' XCostCentreID = 0); in GLCAT only uncategorised bills go on, and all others are
                ' skipped whole.
                If AllCommonStuff.APIDriver And AllCommonStuff.sCategoryCode = "" Or Not AllCommonStuff.APIDriver And XCostCentreID = 0 Then
                    BlankCategory = -1
                Else
                    Continue For
                End If
            End If
            If AllCommonStuff.RptNo = "GLDSC" Then
                FoundInMemo = 0
                ' A memo match marks the whole bill, so every line qualifies; otherwise a line can
                ' still qualify later on its own description.
                If InStr(UCase(AllCommonStuff.sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = -1
                    FoundInMemo = -1
                Else
                    AllCommonStuff.Okay = False
                End If
            End If

            ' Indexed from 1 to TotLinkedTaxSub to match LinkedGSTCode, and it starts at zero for
            ' each bill.
            Dim GSTByTaxCode(AllCommonStuff.TotLinkedTaxSub) As Decimal
            ' Arrays hold at least 201 entries: 3 lines give indexes 0 to 200, while 250 lines
            ' give 0 to 249.
            ReDim DataTransfer.TrnInclValue(Math.Max(200, thisBill.Lines.Count - 1))
            ReDim DataTransfer.TrnExclValue(Math.Max(200, thisBill.Lines.Count - 1))
            ReDim DataTransfer.TrnGSTValue(Math.Max(200, thisBill.Lines.Count - 1))
            ReDim DataTransfer.TrnLineVal(10, Math.Max(200, thisBill.Lines.Count - 1))

            ' Every line is valued here, zero totals included, so the array indexes match the line
            ' numbers used in the posting pass.
            For AllCommonStuff.LineNbr = 0 To thisBill.Lines.Count() - 1
                DataTransfer.TrnTotal4Digs = Convert.ToDouble(thisBill.Lines(AllCommonStuff.LineNbr).Total)
                If thisBill.IsTaxInclusive Then
                    DataTransfer.TotalIsInclusive = True
                Else
                    DataTransfer.TotalIsInclusive = False
                End If
                Try
                    ' A line with no readable tax code is treated as having an empty code.
                    AllCommonStuff.sCrtTaxCode = thisBill.Lines(AllCommonStuff.LineNbr).TaxCode.Code
                Catch ex As Exception
                    AllCommonStuff.sCrtTaxCode = ""
                End Try
                GLD_GetValuesForThisLine(AllCommonStuff.LineNbr, DataTransfer.TrnTotal4Digs, AllCommonStuff.sCrtTaxCode, DataTransfer.TotalIsInclusive)
            Next

            For AllCommonStuff.LineNbr = 0 To thisBill.Lines.Count() - 1
                ' Zero-value lines post nothing and add no GST.
                If thisBill.Lines(AllCommonStuff.LineNbr).Total = 0 Then
                    Continue For
                End If
                XLineNbr = CShort(AllCommonStuff.LineNbr)
                AllCommonStuff.Okay = True
                XThisAcID = 0
                XThisAcUID = thisBill.Lines(AllCommonStuff.LineNbr).Account.UID.ToString()
                ' A line whose account code can't be read is skipped completely, GST included.
                Try
                    AllCommonStuff.sCrtAcCode = thisBill.Lines(AllCommonStuff.LineNbr).Account.DisplayID
                Catch ex As Exception
                    Continue For
                End Try
                AllCommonStuff.TrnTotal = thisBill.Lines(AllCommonStuff.LineNbr).Total
                AllCommonStuff.TrnInclAmt = DataTransfer.TrnInclValue(AllCommonStuff.LineNbr)
                AllCommonStuff.TrnExclAmt = DataTransfer.TrnExclValue(AllCommonStuff.LineNbr)
                ReadLineTaxCode(thisBill.Lines(AllCommonStuff.LineNbr))
                ' GST is the inclusive value less the exclusive value, for example 110 less 100
                ' gives 10.
                AllCommonStuff.XGSTAmt = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt
                ' Bill lines post as debits; the offsetting credit is the payables entry after the
                ' loop.
                DebitEntry = -1
                CreditEntry = 0
                Try
                    AllCommonStuff.sCrtJobCode = UCase(thisBill.Lines(AllCommonStuff.LineNbr).Job.Number)
                Catch
                    AllCommonStuff.sCrtJobCode = ""
                End Try
                If AllCommonStuff.RptNo = "GLJOB" Then
                    ' In GLJOB a line is kept only when GLD_CheckJobCode leaves BlankJob set.
                    GLD_CheckJobCode(XTrnJobUID, AllCommonStuff.sCrtJobCode)
                    If Not BlankJob Then AllCommonStuff.Okay = False
                End If
                AllCommonStuff.sTrnLineMemo = thisBill.Lines(AllCommonStuff.LineNbr).Description
                If AllCommonStuff.RptNo = "GLDSC" Then
                    If InStr(UCase(AllCommonStuff.sTrnLineMemo), sUserSrchDscr) > 0 Then
                        SearchTargetFound = -1
                        AllCommonStuff.Okay = True
                    Else
                        ' FoundInMemo carries the bill-level memo match, so a matched memo keeps
                        ' lines whose descriptions don't match.
                        If Not FoundInMemo Then AllCommonStuff.Okay = False
                    End If
                End If
                If AllCommonStuff.sCrtAcCode = "" Then AllCommonStuff.Okay = False
                If AllCommonStuff.Okay Then
                    GotTrn = -1
                    CommonLineUpdate()
                End If
                AllCommonStuff.sLastAcCode = AllCommonStuff.sCrtAcCode

                ' The line's GST goes to the first linked code equal to the current tax code; a
                ' code with no link adds nothing. This runs even for lines not posted.
                For AllCommonStuff.I = 1 To AllCommonStuff.TotLinkedTaxSub
                    If AllCommonStuff.LinkedGSTCode(AllCommonStuff.I) = AllCommonStuff.sCrtTaxCode Then
                        GSTByTaxCode(AllCommonStuff.I) = GSTByTaxCode(AllCommonStuff.I) + AllCommonStuff.XGSTAmt
                        Exit For
                    End If
                Next
            Next

            DebitEntry = -1
            CreditEntry = 0
            ' GST totals for the whole bill are posted once, as debits, after all lines.
            API_PostGST_Account("P", GSTByTaxCode)

            AllCommonStuff.sCrtAcCode = My.Forms.CompanyInfo.LinkedPayablesAcCode
            AllCommonStuff.AcSub = AllCommonStuff.BinarySearch(DataTransfer.AcCode, AllCommonStuff.sCrtAcCode, AllCommonStuff.TotAcSub)
            ' Payables is credited only when the code lookup returns a positive index, and in
            ' GLDSC only when the bill memo matched.
            If AllCommonStuff.AcSub > 0 And (AllCommonStuff.RptNo <> "GLDSC" Or FoundInMemo) Then
                AllCommonStuff.TrnTaxCode = DataTransfer.AcGSTCode(AllCommonStuff.AcSub)
                ' Inclusive and exclusive are both the full bill total, so the payables entry
                ' carries no GST split.
                AllCommonStuff.TrnInclAmt = thisBill.TotalAmount
                AllCommonStuff.TrnExclAmt = thisBill.TotalAmount
                AllCommonStuff.sCrtJobCode = ""
                CreditEntry = -1
                DebitEntry = 0
                GotTrn = -1
                CommonLineUpdate()
            End If
        Next
    End Sub

#End Region

End Module
