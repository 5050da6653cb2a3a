' Collects report transactions into parallel row arrays, one row per key built from account code,
' source and line. UpdateTransActuals reads the current transaction from module-level variables
' such as amounts, dates, codes and memo. It filters the transaction by report type and by whether
' its date falls in the reporting range or the earlier opening-balance window. It then either
' appends a row or adds the amounts to an existing row found by a linear search of AryAcSrcID.
' Rows run from 1 to TotArySub, and NT_IncreaseArays grows the module-level row arrays together
' when TotArySub passes MaxArySub.
Option Strict Off
Option Explicit On

Partial Friend Module NewTableTrans

    ''' <summary>
    ''' Takes the current transaction from module state and either appends it as a new row or adds
    ''' it to a matching row. OpBalOkay and YtdOkay hold -1 for true, so Or and If on these Short
    ''' flags act as Boolean tests. Every early exit jumps to LabelName3 with nothing further
    ''' recorded.
    ''' </summary>
    Private Sub UpdateTransActuals(ByRef sArrayType As String,
                           ByRef sEntryType As String, ByRef CashBasis As Short, ByRef IncludeOpBal As Short, ByRef IncludeJournals As Short,
                           ByRef sJobCatFlag As String, ByRef AryAcOpBal() As Decimal, ByRef AryAcSub() As Short,
                           ByRef AryAcSrcID() As String, ByRef AryRef() As String, ByRef ArySrc() As String, ByRef AryDate() As String,
                           ByRef AryInvAmt() As Decimal, ByRef AryAmtAlloc() As Decimal, ByRef AryGSTAmt() As Decimal, ByRef AryAmtPaid() As Decimal,
                           ByRef AryDatePaid() As String, ByRef AryPrePeriod() As Decimal, ByRef AryMemo() As String, ByRef AryJobUID() As String,
                           ByRef AryTaxCode() As String, ByRef RptLastMth() As Decimal, ByRef RptLastYtd() As Decimal, ByRef RptLastAnn() As Decimal,
                           ByRef RptActPd() As Decimal, ByRef RptActYtd() As Decimal, ByRef RptAct12Mths(,) As Decimal, ByRef AryBgtTot() As Decimal, ByRef AryTaxReportingMthd() As String,
                           ByRef TotExchSub As Short, ByRef sPeriodFromYMD As String)
        Const LD_Len As Short = 1

        sX = sCrtAcCode

        ' AryAcSrcID is grown separately from the other row arrays, with 100 spare slots beyond
        ' TotSrcSub.
        If TotSrcSub > MaxSrcSub Then
            MaxSrcSub = CShort(TotSrcSub + 100)
            ReDim Preserve AryAcSrcID(MaxSrcSub)
        End If

        ' On a cash-basis balance sheet, the entry is redirected to the balance-sheet account and
        ' amount, and the paid amount is set equal to it.
        If (RptNo = "BSCASH") And CashBasis Then
            ' Account codes are compared as strings, so a leading character from "4" to "9"
            ' compares greater than "3".
            If sXTypeID = "GJ" And sCrtLD > "3" Then 'Only include P&L account if from Simple Balance sheet using Cash Basis
                Exit Sub
            End If

            'Must be a P&L Account in the General Journal, So update with Balance Sheet account details

            XAccountUID = BSAccountUID
            XTrnAmt = BSAmt
            XAmtPaid = BSAmt
            'Ignore Accounts Receivable & Accounts Payable : Else rpt includes In Service Invoices twice
            Do
                If APIDriver Then
                    If sCrtAcCode = IssuingAcCode Then : XGSTAmt = 0@ : Exit Do : End If
                    If sCrtAcCode = RecipientAcCode Then : XGSTAmt = 0@ : Exit Do : End If
                    If sXTypeID = "CP" Or sXTypeID = "SP" Then : XGSTAmt = 0@ : Exit Do : End If 'Ignore Service Invoices: Rpt only includes Simple Invoices

                    ' Linked accounts and tax codes are loaded on first use only, then reused by
                    ' later calls.
                    If LinkedAccountsRead = False Then ReadLinkedAccounts()
                    If sCrtAcCode = CompanyInfo.LinkedReceivablesAcCode Then : XGSTAmt = 0@ : Exit Do : End If
                    If sCrtAcCode = CompanyInfo.LinkedPayablesAcCode Then : XGSTAmt = 0@ : Exit Do : End If

                    If TaxCodesRead = False Then ReadTaxCodes(TotLinkedTaxSub)

                    For I = 1 To TotLinkedTaxSub
                        If sCrtAcCode = LinkedGSTCollectedAcCode(I) Then : XGSTAmt = 0@ : Exit Do : End If
                        If sCrtAcCode = LinkedGSTPaidAcCode(I) Then : XGSTAmt = 0@ : Exit Do : End If
                    Next
                    Exit Do
                End If
                Exit Do
            Loop

        Else ' as is

        End If

        ' Amounts are passed through Roundup with 2 before the zero tests and accumulations below.
        Roundup(XTrnAmt, 2)
        Roundup(XAmtPaid, 2)
        Roundup(XGSTAmt, 2)

        StripLeftZeros(sXRef, sCrtRef) 'ver 4.2.2 Now done in MYOBODBC_Greater so source ref now matches what user sees.

        sXInvDate = sXDate

        ' Convert date format for date equality checks
        sX = sXDate
        ' Rebuilds the date as yyyymmdd from its fixed-position day, month and year parts, so that
        ' plain string comparison orders dates correctly against sFromYMD and sToYMD.
        If WinDateFormat = "DMY" Then
            sXThisDate = Mid(sX, 7, 4) & Mid(sX, 4, 2) & Left(sX, 2)
        Else
            sXThisDate = Mid(sX, 7, 4) & Mid(sX, 1, 2) & Mid(sX, 4, 2)
        End If

        OpBalOkay = 0
        YtdOkay = 0

        If sXThisDate >= sFromYMD And sXThisDate <= sToYMD Then
            YtdOkay = -1
        End If

        ' The opening-balance window starts at the literal "20000101" and ends just before the
        ' reporting period, so it never overlaps the YTD window.
        If sXThisDate >= "20000101" And sXThisDate < sFromYMD Then
            OpBalOkay = -1
        End If

        ' A transaction continues only if at least one amount is nonzero and its date falls in one
        ' of the two windows.
        If (XTrnAmt <> 0.0@ Or XAmtPaid <> 0.0@) And (OpBalOkay Or YtdOkay) Then

            FindAccountFromCode(sCrtAcCode, sCrtAcName)

            ' AcSub indexes AcOpBal and is stored on each row, so values below 1 are dropped here.
            If AcSub < 1 Or sCrtAcCode = "" Then : GoTo LabelName3 : End If
            sCrtLD = Left(sCrtAcCode, 1)

            If (RptNo = "BSCASH") And sCrtLD > "3" Then : GoTo LabelName3 : End If
            If (RptNo = "PLCASH") And sCrtLD < "4" Then : GoTo LabelName3 : End If

            If sCrtLD < "4" Then  ' Balance Sheet Account
                If sCrtAcCode = "" Then : GoTo LabelName3 : End If
            Else
                ' For a P&L account dated before the period, XAmt is added to the account's
                ' opening balance. Without a job or category flag, processing stops there; with a
                ' flag, it continues so the row can record AryPrePeriod.
                If OpBalOkay Then
                    AcOpBal(AcSub) = AcOpBal(AcSub) + XAmt
                    If sJobCatFlag = "" Then : GoTo LabelName3 : End If
                End If ' else Include All Current Year YTD Items
            End If

            ' An entry with only a paid amount can still update the opening balance above, but it
            ' never creates or updates a row.
            If XTrnAmt = 0.0@ Then : GoTo LabelName3 : End If

            Update = 0

            If APIDriver Then
                ' Builds the fixed-width row key. It drops the second character of the account
                ' code, so "4-1100" gives "41100". The API form uses 50 characters (5 for account,
                ' 38 for source UID, 7 for line ID). The other form uses 20 characters (5 for
                ' account, 8 for source ID, 7 for line ID). Mid assignment truncates overlong
                ' parts, and space padding makes keys equal only when all parts match.
                sSrcRef = Space(50) : Mid(sSrcRef, 1, 5) = Left(sCrtAcCode, 1) & Mid(sCrtAcCode, 3) : Mid(sSrcRef, 6, 38) = Left(XSourceUID, 38) : Mid(sSrcRef, 44, 7) = CStr(XLineID)
            Else
                sSrcRef = Space(20) : Mid(sSrcRef, 1, 5) = Left(sCrtAcCode, 1) & Mid(sCrtAcCode, 3) : Mid(sSrcRef, 6, 8) = CStr(XSourceID) : Mid(sSrcRef, 14, 7) = CStr(XLineID)
            End If

            SrcSub = 0
            ' This is a linear search over all existing rows, so its cost grows with the number of
            ' rows.
            For I = 1 To TotArySub
                If AryAcSrcID(I) = sSrcRef Then
                    SrcSub = I : Exit For
                End If
            Next

            ' GST GJ Transaction Entries don't go to Summary Supplier Listing Which Shows Underlying Invoices.

            If (RptNo = "GST") And CashBasis Then : Update = 0
            ElseIf SrcSub > 0 Then
                ' IS/BS Exchange Variance Reversing entries & Base Defn for UnReal Exchange variance accounts moved
                ' to BS from IS so that total IS net profit wont change 
                If RptNo = "BSCASH" Then
                ElseIf ExchAdjAc Then
                    If sCrtLD >= sFirstDigit Then : Update = -1
                    End If : If Update = 0 Then GoTo LabelName1
                Else
                End If
            End If
LabelName1:

            ' A new row takes the next index, and the arrays are grown in steps of 300 before it
            ' is written.
            If Update = 0 Then
                TotArySub += 1
                If TotArySub > MaxArySub Then NT_IncreaseArays()

                AryCardUID(TotArySub) = sCardUID

                AryAcSub(TotArySub) = AcSub
                AryAcSrcID(TotArySub) = sSrcRef
                AryRef(TotArySub) = sXRef
                ArySrc(TotArySub) = sXSrce
                AryDate(TotArySub) = sXInvDate

                AryDatePaid(TotArySub) = sXDatePaid

                ' Only GJ credit entries are flagged "Y"; every other row gets an empty flag.
                If sXSrce = "GJ" And CreditEntry Then
                    AryIsCredit(TotArySub) = "Y"
                Else
                    AryIsCredit(TotArySub) = ""
                End If

                Try : AryTaxCode(TotArySub) = sCrtTaxCode : Catch : End Try
                AryTaxReportingMthd(TotArySub) = XTaxRMthd

                ' Each search drops the text up to and including the match and one following
                ' character. For "Charge: Fee", the match is at 3 and Mid from 9 gives "Fee".
                N = InStr(sXMemo, "arge:") 'strips Charge:
                If N > 0 Then sXMemo = Mid(sXMemo, N + 6)
                N = InStr(sXMemo, "ment;") 'strips Payment Method: without CAPS as in OLE Payment Method
                If N > 0 Then sXMemo = Mid(sXMemo, N + 6)

                ' GST reports always use the memo; other reports prefer the description when one
                ' is present.
                If sXDescr <> "" And GSTReport = False Then
                    AryMemo(TotArySub) = sXDescr
                Else : AryMemo(TotArySub) = sXMemo
                End If

                ' An error in any of these assignments is swallowed, leaving that field as it was.
                Try : AryLineMemo(TotArySub) = sXLineMemo : Catch ex As Exception : End Try
                Try : AryItemUID(TotArySub) = sCrtItemUID : Catch ex As Exception : AryItemUID(TotArySub) = "" : End Try 'ver4.2.1 Fix for compressed FB data file.
                Try : AryCatgyUID(TotArySub) = XCatgyUID : Catch ex As Exception : End Try 'ver4.2.1 Fix for compressed FB data file.
                Try : AryCatgyCode(TotArySub) = sXCatgyCode : Catch ex As Exception : End Try 'ver4.2.1 Fix for compressed FB data file.

                AryJobUID(TotArySub) = sCrtJobUID
                Try
                    If DontAddJob = False Then : AryJobCode(TotArySub) = sCrtJobCode : End If
                Catch ex As Exception : End Try 'ver4.2.1 Fix for compressed FB data file.

                ' In job or category mode, prior-period entries add amount plus GST to
                ' AryPrePeriod of the new row and stop there.
                If sJobCatFlag <> "" Then
                    If OpBalOkay Then
                        AryPrePeriod(TotArySub) = AryPrePeriod(TotArySub) + XTrnAmt + XGSTAmt
                        GoTo LabelName3
                    End If
                End If 'Card Related

                AryForeignCode(TotArySub) = sCrtCurrencyCode
                AryAmtPaid(TotArySub) = XAmtPaid

                ' The tax code is appended to the row's existing text with string +, not assigned.
                AryGSTCode(TotArySub) = AryGSTCode(TotArySub) + sCrtTaxCode

                AryGSTCheque(TotArySub) = sChqFlag

                ' YTD amounts go into both the invoice and allocated totals. After this jump, the
                ' field clearing at the end is skipped.
                If YtdOkay Then

                    AryInvAmt(TotArySub) = AryInvAmt(TotArySub) + XTrnAmt
                    AryAmtAlloc(TotArySub) = AryAmtAlloc(TotArySub) + XTrnAmt
                    AryGSTAmt(TotArySub) = AryGSTAmt(TotArySub) + XGSTAmt
                    AryForeignInvAmt(TotArySub) = AryForeignInvAmt(TotArySub) + XTrnAmtForeign
                    AryForeignAmtAlloc(TotArySub) = AryForeignAmtAlloc(TotArySub) + XAmtForeign
                    AryForeignGSTAmt(TotArySub) = AryForeignGSTAmt(TotArySub) + XGSTAmtForeign

                    GoTo LabelName3
                End If
            End If

            ' Execution reaches this point either for a merge into an existing row (SrcSub above
            ' 0) or for a new non-YTD row, in which case YtdOkay is false and nothing is added.
            If YtdOkay Then

                AryInvAmt(SrcSub) = AryInvAmt(SrcSub) + XTrnAmt
                AryAmtAlloc(SrcSub) = AryAmtAlloc(SrcSub) + XTrnAmt
                AryGSTAmt(SrcSub) = AryGSTAmt(SrcSub) + XGSTAmt
                AryForeignInvAmt(SrcSub) = AryForeignInvAmt(SrcSub) + XTrnAmtForeign
                AryForeignAmtAlloc(SrcSub) = AryForeignAmtAlloc(SrcSub) + XAmtForeign
                AryForeignGSTAmt(SrcSub) = AryForeignGSTAmt(SrcSub) + XGSTAmtForeign

            End If

            ' This clearing runs only on paths that fall through to it; paths that jump to
            ' LabelName3 leave these values set.
            sCardUID = "" : sXCatgyCode = "" : sXDescr = "" : sXMemo = "" : sXLineMemo = "" : sCrtItemUID = "" : sChqFlag = ""

LabelName3:
        End If
    End Sub

    ''' <summary>
    ''' Adds 300 slots to each listed module-level row array, keeping their contents. Every array
    ''' indexed by TotArySub must be resized here, or the next new row past its old bound would
    ''' fail.
    ''' </summary>
    Public Sub NT_IncreaseArays()
        MaxArySub = MaxArySub + 300

        ReDim Preserve AryCardUID(MaxArySub)

        ReDim Preserve AryAcSub(MaxArySub)
        ReDim Preserve AryAcSrcID(MaxArySub)
        ReDim Preserve AryRef(MaxArySub)
        ReDim Preserve ArySrc(MaxArySub)
        ReDim Preserve AryDate(MaxArySub)

        ReDim Preserve AryInvAmt(MaxArySub)
        ReDim Preserve AryAmtAlloc(MaxArySub)
        ReDim Preserve AryGSTAmt(MaxArySub)
        ReDim Preserve AryGSTCode(MaxArySub)
        ReDim Preserve AryGSTCheque(MaxArySub)
        ReDim Preserve AryGSTInput(MaxArySub)
        ReDim Preserve AryGSTOutput(MaxArySub)
        ReDim Preserve AryIsCredit(MaxArySub)

        ReDim Preserve AryAmtPaid(MaxArySub)
        ReDim Preserve AryDatePaid(MaxArySub)
        ReDim Preserve AryPrePeriod(MaxArySub)

        ReDim Preserve AryMemo(MaxArySub)
        ReDim Preserve AryLineMemo(MaxArySub) 'ver 4.1.7
        ReDim Preserve AryItemUID(MaxArySub) 'ver 4.1.7
        ReDim Preserve AryCatgyUID(MaxArySub) 'ver 4.1.7
        ReDim Preserve AryCatgyCode(MaxArySub) 'ver 4.2.1
        ReDim Preserve AryJobUID(MaxArySub)
        ReDim Preserve AryJobCode(MaxArySub)

        ReDim Preserve AryTaxCode(MaxArySub)
        ReDim Preserve AryTaxReportingMthd(MaxArySub)
        ReDim Preserve AryGJSignChanged(MaxArySub)

        ReDim Preserve AryForeignCode(MaxArySub)
        ReDim Preserve AryForeignInvAmt(MaxArySub)
        ReDim Preserve AryForeignAmtAlloc(MaxArySub)
        ReDim Preserve AryForeignGSTAmt(MaxArySub)

    End Sub
End Module
