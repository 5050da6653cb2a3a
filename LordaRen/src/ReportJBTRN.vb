Option Strict Off
Option Explicit On
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

''' <summary>
''' Job Transactions (JBTRN): the transaction lines of the selected jobs in the date range, of the
''' types chosen in FilterJBTRN. Posted lines come from the journal; purchases from the bill readers
''' (with their suppliers, through LoadJobTransItems), other bills from the journal; open sale
''' orders, sale quotes and purchase orders from the simple readers. Sorted and totalled by job,
''' job and account, account or supplier, with debits and credits.
''' </summary>
Module ReportJBTRN

    ''' <summary>
    ''' One job transaction line, kept until the sheet is written; Card holds the customer or
    ''' supplier name, and Amount is negative for a credit.
    ''' </summary>
    Private Structure TrnLine
        Dim JobSub As Integer, TrnDate As Date, AcCode, Src, Ref, Memo, Card As String, Amount As Decimal
    End Structure
    ''' <summary>
    ''' Filled by LoadJobTransItems from every reader and cleared at the start of each run. The bill
    ''' readers fill it before the journal is read, and ReadJobJournals relies on that.
    ''' </summary>
    Private TrnLines As New List(Of TrnLine)
    ''' <summary>
    ''' The sheet's column count, set once the titles are known, so that TrnTotal puts debits and
    ''' credits in the last two columns: 10 columns with the account columns, 8 without.
    ''' </summary>
    Private TrnCols As Integer

    Public Sub JBTRNReportModule(ByRef RptNo As String)
        If Not JobDates() Then Exit Sub
        FilterJBTRN.ShowDialog()
        If Not ExitOkay OrElse Not JobsRead() Then MainWrapup() : Exit Sub
        Dim Items As New List(Of CLstItem)
        For JobSub = 1 To TotJobSub
            ' Header jobs are not offered for ticking, so they get no lines of their own.
            If JobHeader(JobSub) <> "Y" Then Items.Add(New CLstItem(JobCode(JobSub) & "  " & JobName(JobSub), JobSub))
        Next
        If Not JobTicks("JBTRN", Items, AryTBItemSelected) Then Exit Sub
        ReadAccountsByID(AcCode, AcName, AcType, AcSubType, AcLevel, TotAcSub, MaxAcSub)

        TrnLines.Clear()
        ' Suppliers must be loaded before the bills and purchase orders, since both look up
        ' ArySupplName by supplier subscript.
        If IncludePurchases Or IncludePurchaseOrders Then ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
        ' Bills are read before the journal so that ReadJobJournals can skip the purchase journals
        ' of the bills already taken.
        If IncludePurchases Then ReadSimplePurchaseServiceBills() : ReadSimplePurchaseItemBills()
        Try
            ReadJobJournals()
        Catch ex As Exception
            MsgBox("Error when reading Job transactions: " & vbCrLf & InterpretMYOBException(ex))
            MainWrapup() : Exit Sub
        End Try
        InitialiseSimpleArrays()
        If IncludeSaleOrders Or IncludeSaleQuotes Then ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
        If IncludeSaleOrders Then
            ReadSimpleSaleServiceOrders() : ReadSimpleSaleItemOrders() : ReadSimpleSaleProfessionalOrders()
            ReadSimpleSaleTimeBillingOrders() : ReadSimpleSaleMiscellaneousOrders()
        End If
        If IncludeSaleQuotes Then ReadSimpleSaleServiceQuotes() : ReadsimpleSaleItemQuotes()
        If IncludePurchaseOrders Then ReadSimplePurchaseServiceOrders() : ReadSimplePurchaseItemOrders()
        If EscapeKeyPressed Then MainWrapup() : Exit Sub
        ' Orders and quotes: sales as credits, purchase orders as debits.
        For I = 1 To TotSimpleSub
            JobSub = SmplJobSub(I)
            ' Lines without a known job or account are skipped.
            If JobSub < 1 Or SmplAcSub(I) < 1 Then Continue For
            sCrtAcCode = AcCode(SmplAcSub(I)) : sXSrce = SmplSrc(I) : sXDate = SmplDate(I) : sXRef = SmplRef(I) : sXMemo = SmplMemo(I)
            If Left(sXSrce, 1) = "P" Then
                sCrtName = ArySupplName(SmplCardSub(I)) : TrnExclAmt = SmplAmount(I)
            Else
                sCrtName = DT_CustName(SmplCardSub(I)) : TrnExclAmt = -SmplAmount(I)
            End If
            LoadJobTransItems()
        Next

        ' Consolidate joins the lines of one transaction on one account; the zero option drops a
        ' job's accounts whose lines add up to nothing.
        Dim Lines As New List(Of TrnLine), Sums As New Dictionary(Of String, Decimal), Found As New Dictionary(Of String, Integer)
        ' Sums totals each selected job and account over all its lines, with or without
        ' Consolidate. Found remembers the first kept line of each job, account, source and
        ' reference. Example: bill lines of 40 and 60 on one account for one job become one line
        ' of 100, with the first line's date and memo.
        For Each T As TrnLine In TrnLines
            If AryTBItemSelected(T.JobSub) = 0 Then Continue For
            sX = T.JobSub & vbTab & T.AcCode
            If Sums.ContainsKey(sX) Then Sums(sX) += T.Amount Else Sums(sX) = T.Amount
            sX1 = sX & vbTab & T.Src & vbTab & T.Ref
            If Consolidate And Found.ContainsKey(sX1) Then
                Dim C As TrnLine = Lines(Found(sX1))
                C.Amount += T.Amount
                Lines(Found(sX1)) = C
            Else
                Found(sX1) = Lines.Count
                Lines.Add(T)
            End If
        Next
        Dim Keys As New List(Of String)
        For I = 0 To Lines.Count - 1
            Dim L = Lines(I)
            ' Example: a debit of 50 and a credit of 50 on the same job and account sum to zero,
            ' so with this option all of those lines are dropped.
            If ExcludeZeroBalanceAcs And Sums(L.JobSub & vbTab & L.AcCode) = 0 Then Continue For
            ' Fixed-width fields let an ordinal sort compare group, job, account and date in turn.
            ' The line's index follows the last space and is read back when writing.
            sX = Left(JobCode(L.JobSub) & Space(30), 30)
            If SortbyAccount Then sX = Left(L.AcCode & Space(10), 10) & sX
            If SortBySupplier Then sX = Left(L.Card & Space(40), 40) & sX
            If SortbyJobAccount Then sX &= Left(L.AcCode & Space(10), 10)
            Keys.Add(sX & L.TrnDate.ToString("yyyyMMdd") & Space(10) & I)
        Next
        Keys.Sort(StringComparer.Ordinal)

        Dim Titles As New List(Of String)({JobDefinition, "Date", "Source", "Reference", "Memo", "Card"})
        If IncludeAccountCol Then Titles.AddRange({"Account", "Account Name"})
        Titles.AddRange({"Debit", "Credit"})
        TrnCols = Titles.Count
        If Not JobWorkbook("Job Transactions", Titles.ToArray) Then Exit Sub
        ' Index 0 totals debits and index 1 totals credits, both as positive amounts.
        Dim GrpTot(1), GrTot(1) As Decimal, sLastGroup As String = Nothing
        For Each sKey As String In Keys
            Dim L = Lines(Val(Mid(sKey, InStrRev(sKey, " ") + 1)))
            AcSub = BinarySearch(AcCode, L.AcCode, TotAcSub)
            ' An account code missing from the chart gets a blank name.
            If AcSub > 0 Then sCrtAcName = AcName(AcSub) Else sCrtAcName = ""
            ' The group label matches the leading field of the sort key. Sorting by job and
            ' account still groups by job, with the account ordering lines within it.
            sX1 = JobCode(L.JobSub) & "  " & JobName(L.JobSub)
            If SortbyAccount Then sX1 = L.AcCode & "  " & sCrtAcName
            If SortBySupplier Then sX1 = L.Card & ""
            If sX1 <> sLastGroup Then
                ' The first group has no total before it. A False result, such as on a cancelled
                ' print, stops the listing.
                If sLastGroup IsNot Nothing AndAlso Not TrnTotal(sLastGroup & " Total", GrpTot) Then Exit For
                If NewPageFlag And sLastGroup IsNot Nothing Then XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 1))
                sLastGroup = sX1
                If Not JobRow(True, sX1) Then Exit For
            End If
            Dim Row As New List(Of Object)({JobCode(L.JobSub), L.TrnDate, L.Src, L.Ref, L.Memo, L.Card})
            If IncludeAccountCol Then Row.AddRange({L.AcCode, sCrtAcName})
            ' Zero and positive amounts go to Debit, negatives to Credit with the sign removed:
            ' -250 shows as a credit of 250.
            If L.Amount >= 0 Then Row.AddRange({L.Amount, Nothing}) Else Row.AddRange({Nothing, -L.Amount})
            GrpTot(If(L.Amount >= 0, 0, 1)) += Math.Abs(L.Amount)
            GrTot(If(L.Amount >= 0, 0, 1)) += Math.Abs(L.Amount)
            If Not JobRow(False, Row.ToArray) Then Exit For
        Next
        ' The last group has no later change of group, so its total is written here.
        If sLastGroup IsNot Nothing Then TrnTotal(sLastGroup & " Total", GrpTot)
        TrnTotal("Grand Total", GrTot)
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Adds the current line (job, account, source, date, reference, memo and amount, debit
    ''' positive) when its job is known and its account is of the type and not excluded. Bills
    ''' (PJS, PJI) carry their supplier.
    ''' </summary>
    Public Sub LoadJobTransItems()
        ' A job that was not found leaves JobSub below 1, and its line is dropped.
        If JobSub < 1 Then Exit Sub
        sCrtLD = Left(sCrtAcCode, 1)
        ' The first character of the account code decides the type. Under PL, codes starting below
        ' "4" (balance sheet) are dropped; under BS, those from "4" up are dropped.
        If (ShowAccountType = "PL" And sCrtLD < "4") Or (ShowAccountType = "BS" And sCrtLD >= "4") Then Exit Sub
        ' Wrapping the list and the code in commas matches whole codes only, so excluding "1-100"
        ' does not drop "1-1000".
        If ExcludeAccounts <> 0 And InStr("," & ExcludeAcString & ",", "," & sCrtAcCode & ",") > 0 Then Exit Sub
        Dim L As New TrnLine With {.JobSub = JobSub, .AcCode = sCrtAcCode, .Src = sXSrce, .Ref = sXRef, .Memo = sXMemo, .Card = sCrtName, .Amount = TrnExclAmt}
        If (sXSrce = "PJS" Or sXSrce = "PJI") And SupplSub > 0 Then L.Card = ArySupplName(SupplSub)
        ' A date that does not parse leaves the line at Date.MinValue.
        Date.TryParse(sXDate, L.TrnDate)
        TrnLines.Add(L)
    End Sub

    ''' <summary>Writes a debit and credit total row and clears it.</summary>
    Private Function TrnTotal(sLabel As String, Tot() As Decimal) As Boolean
        ' Returning False makes the caller stop writing rows.
        If PrtCancelled Then Return False
        Dim Row(TrnCols - 1) As Object
        ' The label goes in the first column and the two totals in the last two columns, whatever
        ' columns lie between.
        Row(0) = sLabel : Row(TrnCols - 2) = Tot(0) : Row(TrnCols - 1) = Tot(1)
        TrnTotal = JobRow(True, Row)
        ' Cleared so that the same array starts the next group at zero.
        Array.Clear(Tot, 0, 2)
    End Function

    ''' <summary>
    ''' Reads the journal lines of the range that carry a job, for the posted types chosen. Bills
    ''' already read with their suppliers are not taken again.
    ''' </summary>
    Private Sub ReadJobJournals()
        Dim Bills As New HashSet(Of String)
        ' Holds the reference of every line read so far, which at this point means only bills.
        For Each T As TrnLine In TrnLines : Bills.Add(T.Ref) : Next
        Dim Svc As New JournalTransactionService(APIConfig, Nothing, APITokens)
        ' The upper date is exclusive and one day past the range, so the whole last day is
        ' included. The loop below follows NextPageLink until no page remains.
        Dim Pg As PagedCollection(Of JournalTransaction) = Svc.GetRange(APIDataFile, "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'", APICredentials)
        Do
            For Each JT As JournalTransaction In Pg.Items
                Dim sType As String = JT.JournalType
                ' Purchase journals whose DisplayID matches a bill already read are skipped, so
                ' those bills are not listed twice.
                If Not ((sType = "General" And IncludeJournals <> 0) Or (sType = "Sale" And IncludeSales <> 0) Or (sType = "Purchase" And IncludePurchases And Not Bills.Contains(JT.DisplayID)) Or
                        (sType = "CashPayment" And IncludeDisbursements <> 0) Or (sType = "CashReceipt" And IncludeReceipts <> 0) Or (sType = "Inventory" And IncludeInventory <> 0)) Then Continue For
                If JT.Lines Is Nothing Then Continue For
                sX = "" : If JT.SourceTransaction IsNot Nothing Then sX = JT.SourceTransaction.TransactionType
                ' Works out the source code from the journal type and, where present, the source
                ' transaction type.
                ConvertAPIJournalTypeID(sType, sX, sXSrce)
                sXRef = JT.DisplayID : sXDate = CStr(JT.DateOccurred) : sCrtName = ""
                For Each Ln As JournalTransactionLine In JT.Lines
                    If Ln.Job Is Nothing Then Continue For
                    ' The search is on the upper-cased job number, matching how the job codes are
                    ' held.
                    JobSub = BinarySearch(JobCode, UCase(Ln.Job.Number), TotJobSub)
                    sCrtAcCode = Ln.Account.DisplayID
                    ' An empty line description falls back to the journal's description.
                    sXMemo = If(Ln.LineDescription <> "", Ln.LineDescription, JT.Description)
                    ' Credits are stored as negative amounts, debits as positive.
                    TrnExclAmt = If(Ln.IsCredit, -Ln.Amount, Ln.Amount)
                    LoadJobTransItems()
                Next
            Next
            If Pg.NextPageLink Is Nothing Then Exit Do
            Pg = Svc.GetRange(APIDataFile, Pg.NextPageLink.Query, APICredentials)
        Loop
    End Sub

End Module
