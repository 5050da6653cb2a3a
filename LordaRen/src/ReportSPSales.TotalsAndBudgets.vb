' Builds the invoice subtotal rows, the footnotes and the sales-plan budget figures for the
' ReportSPSales Excel report, working through module-level state that the rest of the module
' shares. PrintInvoiceTotals formats the totals gathered for one invoice and writes SUBTOTAL
' formulas over the rows from sFirstRow to sLastRow. It then zeroes those totals so the next
' invoice starts from nothing. ExtractMonthPercents pages through every general ledger account
' with the AccountRight SDK and hands the description of account 1-0000 to GetMonthPercents, which
' parses up to twelve comma-separated monthly percentages. GetBudgetFigures then uses those
' percentages to split an annual budget into a current-month figure and a year-to-date figure.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger


Partial Module ReportSPSales

    Private Sub PrintInvoiceTotals()


        ' An empty sLastInvNo means no invoice has been closed yet, so nothing is printed and the
        ' reset only records sXInvNo.
        If sLastInvNo = "" Then GoTo ResetTot1

        ' An invoice with fewer than two item lines gets no subtotal row: the report only moves
        ' down one row and counts one line.
        If InvItemLines < 2 Then
            XLRow += 1
            TotLines += 1
            GoTo ResetTot1
        End If

        ' The code reads FmtStr back after each PrepareFigs call as the formatted text, and a zero
        ' FmtLen falls back to NbrWdth.
        FmtStr = TotInvSales
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCurrentSales = FmtStr
        FmtStr = TotInvCost
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        If Math.Abs(TotCustCost) < 1000 Then sX = sX & "  "
        sCurrentCost = FmtStr
        FmtStr = TotInvProfit
        If FmtLen = 0 Then FmtLen = NbrWdth
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        sCurrentProfit = FmtStr

        ' When CalculatePCSales is nonzero the percentage is margin on sales, otherwise markup on
        ' cost. For example, a profit of 25 on sales of 100 gives 25, and the same profit on a
        ' cost of 75 gives about 33.33. The zero checks leave Xrs at 0 instead of dividing by
        ' zero.
        Xrs = 0
        If CalculatePCSales <> 0 Then
            If TotInvProfit <> 0 And TotInvSales <> 0 Then Xrs = CDbl(TotInvProfit / TotInvSales)
        Else
            If TotInvProfit <> 0 And TotInvCost <> 0 Then Xrs = CDbl(TotInvProfit / TotInvCost)
        End If

        TotPercent = CDec(Xrs * 100)
        FmtStr = LTrim(Str(TotPercent))
        FmtDecimals = -1
        ' FmtLen keeps the value 6 set below after this routine ends, so on the next invoice the
        ' FmtLen = 0 fallback above only applies if something else resets it.
        FmtLen = 4
        PreparePercent(FmtStr)
        sCurrentPercent = FmtStr
        FmtStr = LTrim(Str(TotInvUnits))
        ' Quantities use DecimalsForQty places, and a zero setting passes -1 instead.
        If DecimalsForQty = 0 Then FmtDecimals = -1 Else FmtDecimals = DecimalsForQty
        FmtLen = 6
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
        sCurrentUnits = FmtStr

        Underline = 0
        DrawExcelLine()

        If Not UnitsOnly Then
            ' SUBTOTAL with function 9 sums the range but skips other SUBTOTAL cells inside it, so
            ' a later total over the same column does not count these invoice rows twice. For
            ' example, column D with rows 10 to 14 gives =SUBTOTAL(9,D10:D14).
            FmtStr = "=SUBTOTAL(9," & SalesCol & sFirstRow & ":" & SalesCol & sLastRow & ")"
            XLWS.Cells(XLRow, SalesCol) = FmtStr
        End If

        If Not NoCostCols Then
            FmtStr = "=SUBTOTAL(9," & CostCol & sFirstRow & ":" & CostCol & sLastRow & ")"
            XLWS.Cells(XLRow, CostCol) = FmtStr
            FmtStr = "=SUBTOTAL(9," & ProfitCol & sFirstRow & ":" & ProfitCol & sLastRow & ")"
            XLWS.Cells(XLRow, ProfitCol) = FmtStr
            ' The percentage goes in as formatted text, not as a formula, so it does not update if
            ' the summed cells change.
            XLWS.Cells(XLRow, PCentCol) = sCurrentPercent
        End If

        ' Only reports ITSSPD and ITSSPU get a units subtotal.
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then
            FmtStr = "=SUBTOTAL(9," & UnitsSoldCol & sFirstRow & ":" & UnitsSoldCol & sLastRow & ")"
            XLWS.Cells(XLRow, UnitsSoldCol) = FmtStr
        End If

        XLRow += 2
        TotLines += 3

' Every path ends here, so the invoice totals are zeroed and sLastInvNo moves on to the invoice
' whose lines come next.
ResetTot1:
        sLastInvNo = sXInvNo
        TotInvSales = 0
        TotInvCost = 0
        TotInvProfit = 0
        TotInvUnits = 0
        InvItemLines = 0
        ItemLines = 0

    End Sub


    Private Sub PrintNotes()

        ' Notes are written only when NewPageFlag is not set.
        If Not NewPageFlag Then

            sX = "Note: Details are from "
            ' If sInvoiceStatus is none of I, OR or B, sTxt keeps whatever value it held before.
            If sInvoiceStatus = "I" Then sTxt = "Invoices only"
            If sInvoiceStatus = "OR" Then sTxt = "Orders only"
            If sInvoiceStatus = "B" Then sTxt = "Invoices and Orders"
            sX &= sTxt
            XLWS.Cells(XLRow, "A") = sX
            XLRow += 1

            If RptNo = "ITSSPC" Then
                sX = "Invoice types included: "
                If IncludeAllInvoices Then
                    sTxt = "All Invoice types"
                Else
                    sTxt = "Item Invoices only"
                End If
                sX &= sTxt
                XLWS.Cells(XLRow, "A").Value = "Note: " & sX
                XLRow += 1
                If ClosedSalesOnlyITS Then
                    sX = "Note: Includes Closed Invoices only"
                    XLWS.Cells(XLRow, "A") = sX
                    XLRow += 1
                End If
            End If

            'Hardcoded reconciliation of Sundry, Non-Stock and Excluded sales in AnalyseSales under Sales - Report Item Sales
            If CompanySerialNumber = "616033120093" Then
                ' The reconciliation line shows Sales plus Excluded Sales equal to Total Sales,
                ' for example $1,000.00 plus $50.00 = $1,050.00.
                FmtStr = LTrim(Str(GrTotSales))
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sX1 = "$" & LTrim(FmtStr)

                FmtStr = LTrim(Str(NorritoExcludedSales))
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                ' A zero excluded amount is forced to 0.00 whatever PrepareFigs produced.
                If NorritoExcludedSales = 0 Then FmtStr = "0.00"
                sX2 = "$" & LTrim(FmtStr)

                FmtStr = LTrim(Str(GrTotSales + NorritoExcludedSales))
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sX3 = "$" & LTrim(FmtStr)

                If IncludeAllInvoices Then
                    sCrtName = "Sales - [Customer Summary]"
                Else
                    sCrtName = "Sales - Analyse Sales [Item]"
                End If
                sX = "Note: To reconcile with MYOB report " & sCrtName & " : "
                sTxt = " Sales " & sX1 & " plus Excluded Sales " & sX2 & " = Total Sales " & sX3
                sX &= sTxt
                XLWS.Cells(XLRow, "A") = sX
                XLRow += 1

            End If

            sX = "Note: Total lines read: " & TotItemlines
            XLWS.Cells(XLRow, "A") = sX
            XLRow += 1

        End If

    End Sub

    Private Sub GetItemSalesforSP()

        ' Job lines are combined only when no job column is shown.
        If IncludeJobCol Then CanCombineJobs = False Else CanCombineJobs = True
        SalesByDate = True
        ReadAPI_Item_Sales_Entries()

        ' LongestItemCode is only ever raised here and never reset, so it keeps the longest code
        ' length seen so far.
        For I = 1 To TotInvceSub
            L = Len(InvceItemCode(I))
            If L > LongestItemCode Then LongestItemCode = L
        Next I

    End Sub

    Private Sub ExtractMonthPercents(ByRef MonthPercents() As Double, ByRef TotalPercent As Double)

        '---------------------------------------------------------------------------------------
        ' Procedure : ExtractMonthPercents
        ' Purpose   : Finds card Sales, stores MonthPercents
        '---------------------------------------------------------------------------------------

        ReDim MonthPercents(12)

        Dim PagedAccts As PagedCollection(Of Account)
        Dim Accounts As Account()

        ' The account list comes ordered by DisplayID, and the loop below keeps following
        ' NextPageLink until it is Nothing, so every page is gathered into Alist.
        Dim Acs As AccountService = New AccountService(APIConfig, Nothing, APITokens)
        Dim Alist As New Collection

        Try
            sX = "?$orderby=DisplayID"
            PagedAccts = Acs.GetRange(APIDataFile, sX, APICredentials)
            Accounts = PagedAccts.Items

            For Each sAcc As Account In Accounts
                Alist.Add(sAcc)
            Next sAcc

            Do While Not PagedAccts.NextPageLink Is Nothing
                PagedAccts = Acs.GetRange(APIDataFile, PagedAccts.NextPageLink.Query, APICredentials)
                Accounts = PagedAccts.Items
                For Each sAcc As Account In Accounts
                    Alist.Add(sAcc)
                Next sAcc
            Loop

        Catch ex As Exception
            sX = "No accounts found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub

        End Try

        ' Only the first account coded 1-0000 is parsed. Ac is overwritten for each account
        ' checked before it.
        For Each sAcc As Account In Alist
            Ac.UID = sAcc.UID.ToString
            Ac.Code = sAcc.DisplayID
            If Ac.Code = "1-0000" Then
                sX = sAcc.Description
                GetMonthPercents(sX)
                Exit For
            End If
        Next sAcc

        ' Months 1 to 12 are summed, and element 0 of the array is never used.
        TotalPercent = 0
        For I = 1 To 12
            TotalPercent += MonthPercents(I)
        Next I
        Roundup(TotalPercent, 2)

    End Sub

    Private Sub GetMonthPercents(ByRef sX As String)

        '----------------------------------------------------------------------------------------
        '  populates MonthPercents() array with the 12 month %s for sales for use with Sales Plan
        '----------------------------------------------------------------------------------------

        N = InStr(sX, "Monthly %")
        ' Without the marker, every month percentage is left unchanged.
        If N <= 0 Then Exit Sub 'Monthly % is not found for this GL account, exit Sub
        ' The offset skips the nine characters of "Monthly %" and one character after them, so
        ' "Monthly % 8,8,9" leaves "8,8,9". Because sX is ByRef, the caller's string is shortened
        ' too.
        sX = Mid(sX, N + 10)

        sX1 = ""
        J = 0 'month no

        ' Each comma closes one value. Values after the twelfth are dropped, and an empty or
        ' non-numeric piece gives 0 through Val.
        For I = 1 To Len(sX)

            sChr = Mid(sX, I, 1)
            If sChr = "," Then
                J += 1
                If J <= 12 Then
                    MonthPercents(J) = Val(sX1)
                    sX1 = ""
                End If
            Else
                sX1 = sX1 & sChr
            End If
        Next I

        ' The last value has no comma after it, so it is stored here.
        If Not sX1 = "" Then
            J += 1
            If J <= 12 Then
                MonthPercents(J) = Val(sX1)
                sX1 = ""
            End If
        End If

    End Sub

    Private Sub GetBudgetFigures(ByRef BudgetAnnual As Decimal, ByRef BudgetMth As Decimal, ByRef BudgetYtd As Decimal)

        'MonthPercents(M) contains MonthPercents for month M.
        '1st calendar month = 1 and last calendar month = 12 unless a Non-standard financial year causded FstMthPd to change.
        'BugdetMth contains current month net profit budget,
        'BudgetYtd contains YTD budget figure.

        N = FstMthPd - 1
        ' The period number is shifted to the financial year. For example, FstMthPd 7 and LstMthPd
        ' 3 give N = 6 and M = -3, which wraps to 9.
        M = LstMthPd - N
        If M < 1 Then M += 12

        K = NbrMthsYtd
        ' For example, an annual budget of 120000 with 8 percent for month M gives 9600.
        BudgetMth = CDbl(BudgetAnnual * MonthPercents(M) / 100) 'current period budget

        BudgetYtd = 0
        ' The year-to-date figure sums the first NbrMthsYtd entries of MonthPercents, counted from
        ' the start of the financial year.
        For I = 1 To K
            BudgetYtd += CDbl(BudgetAnnual * MonthPercents(I) / 100) 'YTD budget to current period
        Next I
        XDouble = 0
        Roundup(BudgetMth, 0)
        Roundup(BudgetYtd, 0)

    End Sub

End Module
