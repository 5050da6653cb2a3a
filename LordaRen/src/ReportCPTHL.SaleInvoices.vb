Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportCPTHL

    ''' <summary>
    ''' Reads the sale a payment was applied to and leaves its details in sCrtStatus (O, C or CR),
    ''' sXInvNo, sXDate, XBalance, SPSub, the foreign currency fields and, with IncludeJobs, the job
    ''' of its first journal line that carries one in sXJobCode. A sale that cannot be read leaves
    ''' sCrtStatus empty and the other fields blank.
    ''' </summary>
    Private Sub ReadSaleInvoice(ByRef XSaleUID As String)
        Dim SaleService As New InvoiceService(APIConfig, Nothing, APITokens)
        Dim SalePage As PagedCollection(Of Invoice)

        sCrtStatus = "" : sXInvNo = "" : sXDate = "" : sXJobCode = "" : XBalance = 0 : SPSub = 0
        ForeignCode = "" : ForeignBalanceDue = 0
        Try
            SalePage = SaleService.GetRange(APIDataFile, "?$filter=UID eq guid'" & XSaleUID & "'", APICredentials)
        Catch ex As Exception
            Exit Sub
        End Try
        For Each SaleRec As Invoice In SalePage.Items
            If SaleRec.Status.ToString = "Open" Then sCrtStatus = "O"
            If SaleRec.Status.ToString = "Closed" Then sCrtStatus = "C"
            If SaleRec.Status.ToString = "Credit" Then sCrtStatus = "CR"
            sXInvNo = SaleRec.Number
            sXDate = Left(SaleRec.Date, 10)
            XBalance = SaleRec.BalanceDueAmount
            Try
                SPSub = BinarySearch(EmplCardUID, SaleRec.Salesperson.UID.ToString, TotEmplSub)
                If SPSub < 1 Then SPSub = 0
            Catch ex As Exception
                SPSub = 0
            End Try
            Try
                ForeignCode = SaleRec.ForeignCurrency.Code
                ForeignBalanceDue = SaleRec.BalanceDueAmountForeign.Value
                ForeignSalesFound = True
            Catch ex As Exception
                ForeignCode = "" : ForeignBalanceDue = 0
            End Try
        Next
        If IncludeJobs = 0 Then Exit Sub
        For Each JT As JournalTransaction In New JournalTransactionService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "?$filter=SourceTransaction/UID eq guid'" & XSaleUID & "'", APICredentials).Items
            For Each Ln As JournalTransactionLine In JT.Lines
                If sXJobCode = "" And Ln.Job IsNot Nothing Then sXJobCode = Ln.Job.Number
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stores the current payment and the sale it was applied to in row CPSub. The row starts
    ''' unchecked and not yet reported; the threshold pass marks it later.
    ''' </summary>
    Private Sub AddToCPArrays(ByRef CPSub As Short)
        AryCPPmtUID(CPSub) = XPmtUID
        AryCPPmtAmt(CPSub) = AmtPdV
        AryCPPmtDate(CPSub) = sXDatePaid
        AryCPCustUID(CPSub) = XCustUID
        AryCPCustSub(CPSub) = 0
        AryCPChecked(CPSub) = False
        AryCPReported(CPSub) = ""
        AryCPSaleUID(CPSub) = XSaleUID
        AryCPInvNbr(CPSub) = sXInvNo
        AryCPInvDate(CPSub) = sXDate
        AryCPInvAmtApplied(CPSub) = XAmtApplied
        AryCPInvBalance(CPSub) = XBalance
        AryCPInvJobCode(CPSub) = sXJobCode
        AryCPInvSPSub(CPSub) = SPSub
        AryCPInvForeignCode(CPSub) = ForeignCode
        AryCPInvForeignPmtAmt(CPSub) = ForeignAmt
        AryCPInvForeignAmtApplied(CPSub) = ForeignAmtApplied
        AryCPInvForeignBalance(CPSub) = ForeignBalanceDue
    End Sub

    ''' <summary>
    ''' Grows every payment row array by 100, keeping the rows already stored.
    ''' </summary>
    Private Sub IncreaseArrays(ByRef MaxArySub As Integer)
        MaxArySub += 100
        ReDim Preserve AryCPPmtUID(MaxArySub), AryCPPmtAmt(MaxArySub), AryCPPmtDate(MaxArySub), AryCPCustUID(MaxArySub), AryCPCustSub(MaxArySub), AryCPChecked(MaxArySub), AryCPReported(MaxArySub)
        ReDim Preserve AryCPSaleUID(MaxArySub), AryCPInvNbr(MaxArySub), AryCPInvDate(MaxArySub)
        ReDim Preserve AryCPInvAmtApplied(MaxArySub), AryCPInvBalance(MaxArySub), AryCPInvJobCode(MaxArySub), AryCPInvSPSub(MaxArySub), AryCPInvForeignCode(MaxArySub)
        ReDim Preserve AryCPInvForeignPmtAmt(MaxArySub), AryCPInvForeignAmtApplied(MaxArySub), AryCPInvForeignBalance(MaxArySub)
    End Sub

End Module
