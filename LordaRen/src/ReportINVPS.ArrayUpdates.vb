' Builds the in-memory rows for the supplier purchase reports from the transaction currently held
' in module-level variables, and keeps a lookup list of jobs. UpdatePurchArray adds the
' transaction's amounts to an existing row with the same purchase, date and reference (INVPS
' only), or appends a new row across a set of parallel Ary arrays indexed by TotArySub.
' UpdateJobArray resolves a job code against the Indp_ job lists and sets sXJob, which the merge
' test in UpdatePurchArray compares with AryJob. Both routines grow their arrays in fixed steps
' once the count passes the current maximum.
Partial Module ReportINVPS
    'This ReportINVPS.vb contains routines used by ReportINVP.vb, ReportINVPD.vb and ReportINVPS.vb

    'REPORT ARRAY ASSIGNMENTS
    ' 1 = Supplier Subscript
    ' 2 = TransactionUID
    ' 3 = Transaction IDNo
    ' 4 = Date
    ' 5 = Qty
    ' 6 = Item Code
    ' 7 = Item Description
    ' 8 = Amount
    ' 9 = GST Amount
    '10 = GST Code
    '11 = Suppliers Invoice No
    '12 = Comment
    '13 = Job
    '14 = Current Balance
    '15 = Date Last Paid
    '16 = Total ExclTot
    '17 = Total GSTTot
    '18 = Total Amount
    'FCS
    '19 = Total Foreign ExclTot
    '20 = Total Foreign GSTTot
    '21 = Total Foreign Amount
    '22 = Foreign Code
    '23 = Foreign Price
    '24 = Foreign InclAmt
    '25 = Foreign ExclAmt
    '26 = Foreign COS
    '27 = Foreign Balance

    '28 = Foreign Freight
    '29 = Foreign GST

    Private Sub UpdatePurchArray()
        'Updates AryPurchUID & AryIDNo, ,AryDate
        Dim XTotal As Integer

        ' Updated holds 0 or -1 so that Not Updated below works as a Boolean test.
        Updated = 0
        If RptNo = "INVPS" Then
            XTotal = TotArySub
            I = 1
            ' Linear search of the existing rows. The first row that matches purchase UID, date,
            ' reference and, when jobs are shown, selected or sorted, job receives the amounts,
            ' and the search stops.
            While I <= XTotal
                If AryPurchUID(I) = TrnPurchaseUID Then
                    If (IncludeJobNbr Or SelectJobs = True Or SortbyJob = True) Then
                        ' When jobs are in play, a nonzero DontCombineJobs blocks all merging, so
                        ' each line gets its own row.
                        If DontCombineJobs <> 0 Then GoTo SkipLine
                        If AryJob(I) <> sXJob Then GoTo SkipLine
                    End If
                    If AryDate(I) <> sPchDate Then GoTo SkipLine
                    'Found so add to it   
                    If AryIDNo(I) <> sXTrnRef Then GoTo SkipLine
                    AryAmt(I) += TrnExclAmt
                    AryGSTAmount(I) += TrnGst
                    'If Code is different and Tax Codes have been set on record level
                    If AryGSTCode(I) <> "" And AryGSTCode(I) <> sCrtTaxCode Then AryGSTCode(I) = "X"
                    Updated = -1
                End If
SkipLine:
                ' Checked at the label, so both the matching path and every GoTo skip pass through
                ' it.
                If Updated = -1 Then Exit While
                I += 1
            End While
        End If
        ' The supplier subscript is looked up even after a merge, so SupplierActive is still set
        ' for merged lines. If the supplier UID is not in ArySupplUID, the sub returns before the
        ' currency-code update.
        CrtSupplSub = 0
        For I = 1 To TotSupplSub
            If ArySupplUID(I) = sCrtSupplUID Then
                CrtSupplSub = CShort(I)
                Exit For
            End If

        Next I
        'Can't find Supplier in the Array
        If CrtSupplSub = 0 Then Exit Sub

        'Supplier active so set flag
        If RptNo = "INVPS" Or RptNo = "INVPD" Then SupplierActive(CrtSupplSub) = True

        ' ZeroValue marks a transaction with no excl amount and no GST. Such a line adds a row
        ' only when IncludeZeroValues is set.
        ZeroValue = 0
        If TrnExclAmt = 0 And TrnGst = 0 Then ZeroValue = True

        If Not Updated And (ZeroValue = False Or IncludeZeroValues = True) Then
            If RptNo = "INVPS" Or RptNo = "INVPD" Then
                ' Paid filter for INVPS/INVPD: "P" keeps only status "C" lines and "U" drops them.
                ' A filtered line adds no row but still reaches the currency update at NotPaid.
                If PaidPurchasesFlag = "P" And sTrnStatus <> "C" Then GoTo NotPaid
                If PaidPurchasesFlag = "U" And sTrnStatus = "C" Then GoTo NotPaid
            End If
            ' Rows start at subscript 1. When the count passes MaxArySub, every parallel array
            ' grows by 200 with Preserve; for example, row 201 with MaxArySub 200 resizes all of
            ' them to 400. A new Ary array left out of this list would be out of range when
            ' written at TotArySub.
            TotArySub += 1
            If TotArySub > MaxArySub Then
                MaxArySub = MaxArySub + 200
                ReDim Preserve ArySupplSub(MaxArySub)
                ReDim Preserve AryPurchUID(MaxArySub)
                ReDim Preserve AryIDNo(MaxArySub)
                ReDim Preserve AryStatus(MaxArySub)
                ReDim Preserve AryDate(MaxArySub)
                ReDim Preserve AryQty(MaxArySub)
                ReDim Preserve AryItemCode(MaxArySub)
                ReDim Preserve AryItemDescr(MaxArySub)
                ReDim Preserve AryAmt(MaxArySub)
                ReDim Preserve AryGSTAmount(MaxArySub)
                ReDim Preserve AryGSTCode(MaxArySub)
                ReDim Preserve ArySupplInv(MaxArySub)
                ReDim Preserve AryComment(MaxArySub)
                ReDim Preserve AryJob(MaxArySub)
                ReDim Preserve AryCrtBal(MaxArySub)
                ReDim Preserve AryDatePaid(MaxArySub)
                ReDim Preserve AryDueDate(MaxArySub)
                ReDim Preserve AryPrmDate(MaxArySub)
                ReDim Preserve AryTotalExcltot(MaxArySub)
                ReDim Preserve AryTotalGSTTot(MaxArySub)
                ReDim Preserve AryTotalAmount(MaxArySub)
                'FCS
                ReDim Preserve AryTotalForeignExcltot(MaxArySub)
                ReDim Preserve AryTotalForeignGSTTot(MaxArySub)
                ReDim Preserve AryTotalForeignAmount(MaxArySub)
                ReDim Preserve AryForeignCode(MaxArySub)
                ReDim Preserve AryForeignPrice(MaxArySub)
                ReDim Preserve AryForeignInclAmt(MaxArySub)
                ReDim Preserve AryForeignExclAmt(MaxArySub)
                ReDim Preserve AryForeignCOS(MaxArySub)
                ReDim Preserve AryForeignBalance(MaxArySub)
                ReDim Preserve AryForeignFreight(MaxArySub)
                ReDim Preserve AryForeignGST(MaxArySub)
            End If
            ' ArySupplSub links the row to its supplier through the subscript found in
            ' ArySupplUID.
            ArySupplSub(TotArySub) = CrtSupplSub
            AryPurchUID(TotArySub) = TrnPurchaseUID
            AryIDNo(TotArySub) = sXTrnRef
            AryStatus(TotArySub) = sTrnStatus
            AryItemCode(TotArySub) = sCrtItemAc
            AryItemDescr(TotArySub) = sCrtDescr
            ' MaxDescr keeps the longest description length over all added rows.
            If Len(sCrtDescr) > MaxDescr Then
                MaxDescr = CShort(Len(sCrtDescr))
            End If
            AryDate(TotArySub) = sPchDate
            AryDueDate(TotArySub) = sBalDueDate
            AryPrmDate(TotArySub) = sPrmDate
            AryDatePaid(TotArySub) = sLastDatePaid
            AryJob(TotArySub) = sCrtJobCode
            ' Excel output keeps the full comment; any other output truncates it to MaxCommentLen
            ' characters.
            If ExcelFile Then
                AryComment(TotArySub) = sInvComment
            Else
                AryComment(TotArySub) = Left(sInvComment, MaxCommentLen)
            End If
            AryAmt(TotArySub) = TrnExclAmt
            AryGSTAmount(TotArySub) = TrnGst
            ' An empty slot takes the current tax code. A slot already holding a different code is
            ' marked "X", as in the merge above.
            If AryGSTCode(TotArySub) = "" Then
                AryGSTCode(TotArySub) = sCrtTaxCode
            Else
                If AryGSTCode(TotArySub) <> sCrtTaxCode Then AryGSTCode(TotArySub) = "X"
            End If
            ' Quantity is kept only for type "I" transactions; every other type stores 0.
            If sInvType = "I" Then AryQty(TotArySub) = XQty Else AryQty(TotArySub) = 0
            ArySupplInv(TotArySub) = sCrtInvSuppInv
            AryCrtBal(TotArySub) = CStr(TrnBalance)
            AryTotalExcltot(TotArySub) = TotalExclTot
            AryTotalGSTTot(TotArySub) = TotalGSTTot
            AryTotalAmount(TotArySub) = TotalAmount
            'FCS
            AryTotalForeignExcltot(TotArySub) = TotalForeignExclTot
            AryTotalForeignGSTTot(TotArySub) = TotalForeignGSTTot
            AryTotalForeignAmount(TotArySub) = TotalForeignAmount
            AryForeignCode(TotArySub) = ForeignCode
            AryForeignPrice(TotArySub) = ForeignUnitPrice
            AryForeignInclAmt(TotArySub) = ForeignInclAmt
            AryForeignExclAmt(TotArySub) = ForeignExclAmt
            AryForeignCOS(TotArySub) = ForeignCOS
            AryForeignBalance(TotArySub) = ForeignBalanceDue
            AryForeignFreight(TotArySub) = ForeignFreight
            AryForeignGST(TotArySub) = ForeignGST
        End If
NotPaid:
        ' Runs for merged, added and paid-filtered lines alike, but not when the supplier was not
        ' found.
        If ForeignCode <> "" Then UpdatePurchaseCurrencyCodeArray()

        Exit Sub

    End Sub


    ''' <summary>
    ''' Looks up sCrtJobCode in Indp_JobCode. On a hit it sets sXJob and overwrites sCrtJobName
    ''' through ByRef with the stored name. On a miss it appends the job using sCrtJobUID and the
    ''' given name, and sXJob stays empty for this call. An empty code only clears sXJob.
    ''' </summary>
    Private Sub UpdateJobArray(ByRef sCrtJobCode As String, ByRef sCrtJobName As String)

        sXJob = ""

        If sCrtJobCode <> "" Then
            For JobSub = 1 To TotINDPJobSub
                If Indp_JobCode(JobSub) = sCrtJobCode Then
                    sXJob = Indp_JobCode(JobSub)
                    sCrtJobName = Indp_JobName(JobSub)
                    Exit Sub
                End If
            Next JobSub
            'Not found
            TotINDPJobSub += 1
            ' The three job lists grow together by 100; for example, adding the 101st job with
            ' MaxINDPJobSub 100 resizes all three to 200.
            If TotINDPJobSub > MaxINDPJobSub Then
                MaxINDPJobSub += 100
                ReDim Preserve Indp_JobUID(MaxINDPJobSub)
                ReDim Preserve Indp_JobCode(MaxINDPJobSub)
                ReDim Preserve Indp_JobName(MaxINDPJobSub)
            End If
            Indp_JobUID(TotINDPJobSub) = sCrtJobUID
            Indp_JobCode(TotINDPJobSub) = sCrtJobCode
            Indp_JobName(TotINDPJobSub) = sCrtJobName
        End If


        Exit Sub

    End Sub
End Module
