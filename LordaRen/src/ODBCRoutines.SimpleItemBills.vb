' Reads the purchase item bills dated within the shared from/to range from the accounting API in
' pages of 400 and collects them. It then walks each bill's lines and passes each qualifying line
' to the report or transfer routine chosen by RptNo. All bills are fetched first under the
' ReadingDBase window, and only then processed under the Progress bar. Each line's values travel
' through shared module fields such as sXDate, sCrtAcCode, TrnExclAmt and JobSub, which must be
' set before the downstream routine is called. EscapeKeyPressed and Okay tell the caller that the
' read was cancelled or failed.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Math
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger


Partial Module ODBCRoutines

    Public Sub ReadSimplePurchaseItemBills()
        Dim XItemBillReply As PagedCollection(Of ItemBill)
        Dim XItemBillService As New ItemBillService(APIConfig, Nothing, APITokens)
        Dim APIItemBill As New Collection
        Dim CountI As Integer
        Dim MyItemBill As New ItemBill
        ReadingDBase.Msg.Text = "Requesting Purchase Item Bills ..."
        ReadingDBase.Show()
        CountI = 0
        PageTopV = 400
        ' Starting at -400 makes the first pass request skip 0, then 400, 800 and so on, until a
        ' page returns no items.
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                ' The upper bound uses "lt" against the day after the end date, so bills dated on
                ' the final day are still included.
                sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'" & _
                    "&$top=" & PageTopV & "&$skip=" & PageSkipV
                XItemBillReply = XItemBillService.GetRange(APIDataFile, sX, APICredentials, Nothing)
                If XItemBillReply.Items.Count = 0 Then Exit Do
                For Each MyItemBill In XItemBillReply.Items
                    APIItemBill.Add(MyItemBill)
                Next
            Catch Ex As Exception
                sX = "Error when reading Purchase Item Bills: " & vbCrLf
                sX = sX & SelreliaExceptionInterpreter.InterpretMYOBException(Ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    ' No stops the read.
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' The user chose to continue after a timeout, so paging restarts from the first
                ' page and the partial collection is emptied to avoid duplicate bills.
                PageTopV = 400
                PageSkipV = -400
                TimeOutError = False
                APIItemBill.Clear()
            End Try
        Loop
        RecCount = 0
        ReadingDBase.Close()
        For Each MyItemBill In APIItemBill
            If CountI = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APIItemBill.Count
                Progress.Text = "Reading Purchase Item Bills ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Except for JBWMGN, a bill is skipped when its supplier UID is not in the sorted
            ' ArySupplUID array; a search result below 1 is treated as not found.
            If RptNo <> "JBWMGN" Then
                XCardUID = MyItemBill.Supplier.UID.ToString
                CardSub = BinarySearch(ArySupplUID, XCardUID, TotSupplSub)
                If CardSub >= 1 Then
                    SupplSub = CardSub
                Else
                    GoTo 999
                End If
            End If
            sXSrce = "PJI"
            sXRef = MyItemBill.Number
            sCrtUID = MyItemBill.UID.ToString
            sXDate = Left(MyItemBill.Date, 10)
            sXRef = MyItemBill.Number
            sXMemo = MyItemBill.JournalMemo
            sXStatus = MyItemBill.Status.ToString
            sXSupplInv = MyItemBill.SupplierInvoiceNumber
            Try
                sXCatgyCode = MyItemBill.Category.DisplayID
            Catch ex As Exception
                sXCatgyCode = ""
                ' For JBWMGN, a bill without a category is skipped entirely.
                If RptNo = "JBWMGN" Then GoTo 999
            End Try
            If CompanySerialNumber = "618609929902" And RptNo = "JBWMGN" Then
                ' Rearranges a dd/mm/yyyy style date into yyyy-mm-dd so it can be compared as a
                ' string with SaleStartDate.
                sX = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Left(sXDate, 2)
                If sX < ReportJBWMGN.SaleStartDate Then
                    ReportJBWMGN.PriorPurchase = -1
                Else
                    ReportJBWMGN.PriorPurchase = 0
                End If
            End If

            If MyItemBill.Lines Is Nothing Then GoTo 999
            For LineNbr = 0 To MyItemBill.Lines.Count - 1
                ' Only lines whose Type name starts with "T" are processed; all other line types
                ' are skipped.
                If Left(MyItemBill.Lines(LineNbr).Type.ToString, 1) <> "T" Then Continue For
                Try
                    sCrtJobCode = UCase(MyItemBill.Lines(LineNbr).Job.Number)
                Catch ex As Exception
                    sCrtJobCode = ""
                End Try
                If sCrtJobCode = "" And (RptNo = "JBTRN" Or RptNo = "JBWMGN") Then Continue For
                JobSub = 0
                ' When no job codes are loaded, JobSub stays 0 and job details are fetched instead
                ' of searched.
                If TotJobSub > 0 Then
                    JobSub = BinarySearch(DataTransfer.JobCode, sCrtJobCode, TotJobSub)
                Else
                    ReportJBPLM.GetJobDetails()
                End If
                Try
                    sCrtItemUID = MyItemBill.Lines(LineNbr).Item.UID.ToString
                Catch ex As Exception
                    sCrtItemUID = ""
                End Try

                ReportGLDTL.GLD_GetItemAccount(sCrtItemUID, sIncomeAcCode, sExpenseAcCode, sInventoryAcCode)
                ' sXInventory selects the inventory account instead of the expense account; a line
                ' whose account is not found in DataTransfer.AcCode is dropped.
                If sXInventory = "Y" Then
                    sCrtAcCode = sInventoryAcCode
                    AcSub = BinarySearch(DataTransfer.AcCode, sCrtAcCode, TotAcSub)
                Else
                    sCrtAcCode = sExpenseAcCode
                    AcSub = BinarySearch(DataTransfer.AcCode, sCrtAcCode, TotAcSub)
                End If
                If AcSub < 1 Then Continue For

                sXDescr = MyItemBill.Lines(LineNbr).Description
                ' A non-empty line description replaces the bill memo for this line and for the
                ' later lines of the same bill.
                If sXDescr <> "" Then sXMemo = sXDescr
                Try
                    sCrtTaxCode = MyItemBill.Lines(LineNbr).TaxCode.Code
                    ' When the line has no tax code, the rate falls back to 0, so the inclusive
                    ' and exclusive amounts come out equal.
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try
                TrnTotal = MyItemBill.Lines(LineNbr).Total
                If MyItemBill.IsTaxInclusive Then
                    ' Example at a rate of 10: an inclusive total of 110 gives 110 / 110 * 100 =
                    ' 100 exclusive, and an exclusive total of 100 gives 100 * 110 / 100 = 110
                    ' inclusive.
                    TrnInclAmt = TrnTotal : TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    XPrice = XPrice / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100 : TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                Roundup(XPrice, 2)

                ' A negative exclusive amount marks the line as a credit for the downstream
                ' routines.
                If TrnExclAmt < 0 Then
                    IsCreditValue = True
                Else
                    IsCreditValue = False
                End If

                TotV = TrnExclAmt
                If RptNo = "JBWMGN" Then
                    sXSrce = "PJ"
                    sXThisDate = Mid(sXDate, 7, 4) & "-" & Mid(sXDate, 4, 2) & "-" & Left(sXDate, 2)
                    ExpenseFlag = False
                    COSFlag = False
                    ' The first character of the account code classifies the line: below "4" or
                    ' equal to "5" means cost of sales, and "6" or "9" means expense. For example,
                    ' "5-1200" sets COSFlag.
                    sCrtLD = sCrtAcCode.Substring(0, 1)
                    If sCrtLD < "4" Then COSFlag = True
                    If sCrtLD = "5" Then COSFlag = True
                    If sCrtLD = "6" Or sCrtLD = "9" Then ExpenseFlag = True
                    ReportJBRSLT.UpdateSaleStuff()
                ElseIf RptNo = "JBTRN" Then
                    If JobSub = 0 Then Continue For
                    ReportJBTRN.LoadJobTransItems()
                Else
                    DataTransfer.DT_UpdateSimpleArrays()
                End If
            Next LineNbr
999:
            ' Skipped bills also reach label 999, so the progress count advances once for every
            ' bill.
            CountI = CountI + 1
            Progress.PBar.Value = CountI
            Progress.PBar.Update()
            ' DoEvents keeps the window responsive, and the loop stops as soon as EscapeKeyPressed
            ' is set.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next
        ' The progress window is only shown once at least one bill is processed, so with no bills
        ' there is nothing to close.
        If Not ProgressShowing Then Exit Sub
        Progress.Hide()
        Progress.Close()
        ProgressShowing = False
    End Sub

End Module
