' Builds a GST report in an Excel worksheet. GSTReportModule gets a period, basis, format and
' grouping from dialogs and reads transaction lines into the shared DataTransfer arrays. It merges
' those lines into one row per document and tax code, sorts the rows and writes them out. Rows are
' grouped by tax code or by category; PrintValues writes one line of four amounts, PrintTotals
' closes a group and zeroes its running totals, and PrintGrandTotals adds the overall figures and
' the net amount due. DoNewPage writes the heading and column titles. Every routine shares the
' worksheet row XLRow, the column letters and the totals through module fields and AllCommonStuff.
Imports Microsoft.Office.Interop

Module ReportGST

    Dim CollCol As String
    ''' <summary>
    ''' Per-entry selection flags from the tick-box dialog, read after it closes. In grouping G the
    ''' index is a tax code's position in Dt_TaxCodeCode; in grouping C it is a category's position,
    ''' with index 0 meaning documents without a category. This module only sizes and reads it.
    ''' </summary>
    Public AryTBCodeSelected() As Short
    ''' <summary>
    ''' Makes sure the foreign-currency warning appears at most once per run.
    ''' </summary>
    Dim FXMessageDone As Boolean
    Dim Gap As Short
    ''' <summary>
    ''' Amounts for the line being written; the total routines reuse them as scratch before calling
    ''' PrintValues.
    ''' </summary>
    Dim GSTCollV As Decimal
    Dim GSTPaidV As Decimal
    Dim GSTRptBasis As String
    ''' <summary>
    ''' D prints a heading and one line per merged document under each tax code; S prints only the
    ''' total lines.
    ''' </summary>
    Dim GSTRptFormat As String
    ''' <summary>
    ''' G groups by tax code; C groups by category, then by tax code. Any other value is forced to G
    ''' after FilterGST closes.
    ''' </summary>
    Dim GSTRptSortOption As String
    ''' <summary>
    ''' Counts the tax code groups that were started; PrintGrandTotals writes figures only when this
    ''' is above zero.
    ''' </summary>
    Dim NbrTaxCodes As Short
    Dim NewPageLines As Short
    ''' <summary>
    ''' Column letters for the input amount, GST collected and GST paid; they are fixed once per run
    ''' by GSTReportModule.
    ''' </summary>
    Dim PaidCol As String
    Dim PurchCol As String
    Dim PurchV As Decimal
    Dim TaxCodeSub As Short
    ''' <summary>
    ''' Running totals for the open tax code group; the sales part lives in AllCommonStuff.TotSales.
    ''' PrintTotals zeroes them when the group closes.
    ''' </summary>
    Dim TotGSTCollV As Decimal
    Dim TotGSTPaidV As Decimal
    Dim TotPurchV As Decimal
    ''' <summary>
    ''' Running totals for the open category in grouping C; they are reset when a new category
    ''' starts.
    ''' </summary>
    Dim TotGroupGSTCollV As Decimal
    Dim TotGroupGSTPaidV As Decimal
    Dim TotGroupPurchV As Decimal
    Dim TotGroupSalesV As Decimal
    ''' <summary>
    ''' True only while a total routine is writing. Total lines get a dollar cell format and detail
    ''' lines do not.
    ''' </summary>
    Dim WantDollars As Boolean

    Dim Finished As Short
    Dim LongestTaxCode As Short
    ''' <summary>
    ''' Maximum memo length written on a detail line; it matches the Memo column width set in
    ''' DoNewPage.
    ''' </summary>
    Dim MemoLen As Short
    Dim sCrtAcHandle As String
    Dim sCrtOpBal As String
    Dim sInDent As String
    Dim sReportMthd As String
    Dim sSrcRef As String
    Dim sTotalCol As String
    ''' <summary>
    ''' Grand totals over every printed line; nothing inside the print loop resets them.
    ''' </summary>
    Dim GTTotSalesV As Decimal
    Dim GTTotGSTCollV As Decimal
    Dim GTTotPurchV As Decimal
    Dim GTTotGSTPaidV As Decimal
    ''' <summary>
    ''' Formatted text of the four amounts on the current line, filled in by PrintValues.
    ''' </summary>
    Dim sCrtInput As String
    Dim sCrtOutput As String
    Dim sCrtGSTColl As String
    Dim sCrtGSTDescr As String
    Dim sCrtGSTPaid As String
    Dim sCrtGroupName As String
    Dim sLastAcNbr As String
    Dim sLastAcType As String
    ''' <summary>
    ''' Category of the open group in grouping C; an empty value means no category has been printed
    ''' yet, so no category total is written first.
    ''' </summary>
    Dim sLastCatgy As String
    Dim sLastCurrency As String
    Dim sLastGroupName As String
    ''' <summary>
    ''' Tax code of the open group; an empty value suppresses a totals line before the first group.
    ''' </summary>
    Dim sLastGSTCode As String
    Dim sLastGSTDescr As String


    ''' <summary>
    ''' Runs the whole report, from the dialogs to the written output. The phases must keep this
    ''' order, because each one fills shared arrays or fields that the next one reads. Most
    ''' cancelled dialogs and empty results finish through MainWrapup followed by Exit Sub.
    ''' </summary>
    Public Sub GSTReportModule(ByRef RptNo As String)

        ' Shrinks the shared account arrays to one element, so values left by an earlier report
        ' are dropped before the account reader refills them.
        AllCommonStuff.MaxAcSub = 0
        ReDim DataTransfer.AcCode(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcName(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcType(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcLevel(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcClassType(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcParentCode(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptAct12Mths(13, AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptActPd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptActYtd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptBgtTot(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastMth(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastYtd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastAnn(AllCommonStuff.MaxAcSub)

        AllCommonStuff.MaxExchSub = 0
        ReDim DataTransfer.AryExchAcCode(AllCommonStuff.MaxExchSub)

        ' The transaction arrays also start at one element. After ReadAPITableTrans runs, the loop
        ' below reads entries 1 to TotArySub from them.
        AllCommonStuff.MaxArySub = 0
        ReDim DataTransfer.AryAcSub(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryAcSrcID(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryRef(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.ArySrc(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryDate(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryInvAmt(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryAmtAlloc(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryGSTAmt(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryGSTCode(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryGSTInput(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryGSTOutput(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryIsCredit(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryAmtPaid(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryDatePaid(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryPrePeriod(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryMemo(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryLineMemo(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryCatgyUID(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryCatgyCode(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryJobUID(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryJobCode(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryTaxCode(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryTaxReportingMthd(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryGJSignChanged(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryForeignCode(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryForeignInvAmt(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryForeignAmtAlloc(AllCommonStuff.MaxArySub)
        ReDim DataTransfer.AryForeignGSTAmt(AllCommonStuff.MaxArySub)

        ' Working arrays with one slot per merged document row (SortSub). The Sort*V arrays add up
        ' the amounts of every transaction line merged into that row.
        Dim MaxSortSub As Short
        Dim SortDate() As String
        Dim SortRef() As String
        Dim SortSrc() As String
        Dim SortMemo() As String
        Dim SortTaxCode() As String
        Dim SortReportMthd() As String
        Dim SortCurrencyCode() As String
        Dim SortCatgyCode() As String

        Dim SortSalesV() As Decimal
        Dim SortGSTCollV() As Decimal
        Dim SortNonRecovPurchV() As Decimal
        Dim SortGSTPaidV() As Decimal

        ' This is only a provisional size. Everything is resized to TotArySub once the line count
        ' is known, because no run can produce more merged rows than lines.
        MaxSortSub = 100

        ReDim SortDate(MaxSortSub)
        ReDim SortSrc(AllCommonStuff.MaxArySub)
        ReDim SortRef(MaxSortSub)
        ReDim SortMemo(MaxSortSub)
        ReDim SortTaxCode(MaxSortSub)
        ReDim SortReportMthd(MaxSortSub)
        ReDim SortCurrencyCode(MaxSortSub)
        ReDim SortCatgyCode(MaxSortSub)
        ReDim SortSalesV(MaxSortSub)
        ReDim SortGSTCollV(MaxSortSub)
        ReDim SortNonRecovPurchV(MaxSortSub)
        ReDim SortGSTPaidV(MaxSortSub)

        ReDim AllCommonStuff.SortArray(MaxSortSub)

        ' DatefromKeys decides which date dialog collects the period. Either way, the range and
        ' financial year are copied out before the form is disposed.
        If Not AllCommonStuff.DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not AllCommonStuff.ExitOkay Then
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If
            AllCommonStuff.sFromDate = DateRangeMth.FromDateX
            AllCommonStuff.sToDate = DateRangeMth.ToDateX
            AllCommonStuff.sStartFY = DateRangeMth.StartFinancialYear
            AllCommonStuff.sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If Not AllCommonStuff.ExitOkay Then
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If
            AllCommonStuff.sFromDate = DateRange.FromDateX
            AllCommonStuff.sToDate = DateRange.ToDateX
            AllCommonStuff.sStartFY = DateRange.StartFinancialYear
            AllCommonStuff.sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If
        If AllCommonStuff.EscapeKeyPressed Then Exit Sub
        AllCommonStuff.SetDatesForODBC(AllCommonStuff.sFromDate, AllCommonStuff.sToDate, AllCommonStuff.sODBCStartDate, AllCommonStuff.sODBCFromDate, AllCommonStuff.sODBCToDate, AllCommonStuff.sFromYMD, AllCommonStuff.sToYMD, AllCommonStuff.sStartFY, AllCommonStuff.sEndFY, AllCommonStuff.sStartYMD, AllCommonStuff.sEndYMD, AllCommonStuff.ReportDate)


        ' Resets the per-run flags and every total level, since these module and shared fields
        ' keep their values from a previous run.
        AllCommonStuff.CurrencyPrinted = False
        AllCommonStuff.FmtBrktFound = False
        Finished = False
        AllCommonStuff.FoundForeignCode = False
        FXMessageDone = False
        AllCommonStuff.NeedHdg = True
        AllCommonStuff.NewPage = False
        NbrTaxCodes = 0
        AllCommonStuff.NbrWdth = 12
        AllCommonStuff.PageNbr = 0
        AllCommonStuff.PrtCancelled = False
        AllCommonStuff.ShowPrtDialog = True
        AllCommonStuff.SomethingPrinted = False
        AllCommonStuff.TotLines = 0
        AllCommonStuff.TotArySub = 0
        AllCommonStuff.TotSortSub = 0
        sLastGSTCode = ""
        AllCommonStuff.sTotalType = ""
        AllCommonStuff.TotSales = 0
        TotGSTCollV = 0
        TotPurchV = 0
        TotGSTPaidV = 0
        TotGroupSalesV = 0
        TotGroupGSTCollV = 0
        TotGroupPurchV = 0
        TotGroupGSTPaidV = 0
        GTTotSalesV = 0
        GTTotGSTCollV = 0
        GTTotPurchV = 0
        GTTotGSTPaidV = 0

        ' Clears the found flag of each linked tax code. The G tick list below offers only codes
        ' whose flag is non-zero by then.
        For AllCommonStuff.I = 1 To AllCommonStuff.TotLinkedTaxSub
            AllCommonStuff.LinkedGSTFound(AllCommonStuff.I) = 0
        Next
        AllCommonStuff.TotTaxSub = 0
        ' Tax codes are loaded before FilterGST opens. Their position in Dt_TaxCodeCode is the
        ' index used for AryTBCodeSelected in grouping G.
        ODBCRoutines.GetTaxCodes(AllCommonStuff.TotTaxSub, AllCommonStuff.MaxTaxSub)
        FilterGST.ShowDialog()
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        Else
            GSTRptBasis = AllCommonStuff.GSTBasis
            GSTRptFormat = AllCommonStuff.GSTFormat
            GSTRptSortOption = AllCommonStuff.GSTSortOption
            FilterGST.Dispose()
            If GSTRptSortOption <> "G" And GSTRptSortOption <> "C" Then
                GSTRptSortOption = "G"
            End If
            ' Categories are read only for grouping C, where they fill the tick list and supply
            ' group names.
            If GSTRptSortOption = "C" Then
                AllCommonStuff.TotCatgySub = 0
                AllCommonStuff.MaxCatgySub = 0
                ODBCRoutines.ReadCategoriesByID(AllCommonStuff.TotCatgySub, AllCommonStuff.MaxCatgySub)
            End If
        End If
        AllCommonStuff.sFirstDigit = "1"
        AllCommonStuff.sLastDigit = ""
        ODBCRoutines.ReadAccountsByID(DataTransfer.AcCode, DataTransfer.AcName, DataTransfer.AcType, DataTransfer.AcSubType, DataTransfer.AcLevel, AllCommonStuff.TotAcSub, AllCommonStuff.MaxAcSub)
        If AllCommonStuff.EscapeKeyPressed = True Then Exit Sub
        ReDim DataTransfer.RptAcSub(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptAct12Mths(13, AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptBgtTot(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastMth(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastYtd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptLastAnn(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptActPd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.RptActYtd(AllCommonStuff.MaxAcSub)
        ReDim DataTransfer.AcOpBal(AllCommonStuff.TotAcSub)
        Dim AcSubDone(AllCommonStuff.TotAcSub) As Short
        AllCommonStuff.GetActualsforLastYear = False
        AllCommonStuff.IncludeJournals = True
        ' Documents with no category are read too (a category search leaves "C", which skips them).
        AllCommonStuff.sJobCatFlag = ""
        AllCommonStuff.GSTReport = True
        AllCommonStuff.sArrayType = "T"
        If GSTRptBasis = "I" Then
            AllCommonStuff.CashBasis = False
        Else
            AllCommonStuff.CashBasis = True
        End If
        ' Readers that take no currency from their records post in this one, so it starts local.
        AllCommonStuff.sCrtCurrencyCode = ""
        ' Reads the transaction lines into the Ary* arrays and returns their count in TotArySub. A
        ' count of zero ends the report just below.
        NewTableTrans.ReadAPITableTrans(AllCommonStuff.TotArySub)
        If AllCommonStuff.EscapeKeyPressed = True Then Exit Sub
        If AllCommonStuff.TotArySub = 0 Then
            AllCommonStuff.sTxt = "No entries found for the Report "
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No data for report")
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
        ' Lists each tax code that matches a linked entry with its found flag set, all ticked by
        ' default. Each item carries the code's position, TaxCodeSub.
        If GSTRptSortOption = "G" Then
            ReDim AryTBCodeSelected(AllCommonStuff.TotTaxSub)
            ReDim AllCommonStuff.TickBoxUID(AllCommonStuff.TotTaxSub)
            LongestTaxCode = 0
            For AllCommonStuff.I = 1 To AllCommonStuff.TotTaxSub
                If Len(DataTransfer.Dt_TaxCodeCode(AllCommonStuff.I)) > LongestTaxCode Then
                    LongestTaxCode = Len(DataTransfer.Dt_TaxCodeCode(AllCommonStuff.I))
                End If
            Next
            FilterTickBoxes.LstGroup.Items.Clear()
            For TaxCodeSub = 1 To AllCommonStuff.TotTaxSub
                AllCommonStuff.sCrtGSTCode = DataTransfer.Dt_TaxCodeCode(TaxCodeSub)

                For AllCommonStuff.I = 1 To AllCommonStuff.TotLinkedTaxSub
                    If AllCommonStuff.LinkedGSTCode(AllCommonStuff.I) = AllCommonStuff.sCrtGSTCode And AllCommonStuff.LinkedGSTFound(AllCommonStuff.I) Then
                        AllCommonStuff.sX = DataTransfer.Dt_TaxCodeCode(TaxCodeSub) & "   " & DataTransfer.Dt_TaxCodeDescr(TaxCodeSub)
                        FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, TaxCodeSub))
                        AllCommonStuff.TickBoxUID(TaxCodeSub) = ""
                    End If
                Next
            Next
            For AllCommonStuff.I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(AllCommonStuff.I, True)
            Next
            FilterTickBoxes.CurrentArray = "GST"
            FilterTickBoxes.Text = "GST Codes"
            FilterTickBoxes.LblHeading.Text = "Select your GST Codes "
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.TotTBSub = AllCommonStuff.TotTaxSub
        End If
        ' The first item, with value 0, stands for documents without a category. Categories follow
        ' with values 1 to TotCatgySub, which is why the flag array needs index 0 as well.
        If GSTRptSortOption = "C" Then
            ReDim AryTBCodeSelected(AllCommonStuff.TotCatgySub + 1)
            ReDim AllCommonStuff.TickBoxUID(AllCommonStuff.TotCatgySub + 1)
            FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem("   No Category allocated", 0))
            For AllCommonStuff.I = 1 To AllCommonStuff.TotCatgySub
                AllCommonStuff.sX = DataTransfer.CatgyCode(AllCommonStuff.I) & "  " & DataTransfer.CatgyName(AllCommonStuff.I)
                FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
                AllCommonStuff.TickBoxUID(AllCommonStuff.I) = ""
            Next
            For AllCommonStuff.I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                FilterTickBoxes.LstGroup.SetItemChecked(AllCommonStuff.I, True)
            Next
            FilterTickBoxes.CurrentArray = "GST"
            FilterTickBoxes.Text = "Categories"
            FilterTickBoxes.LblHeading.Text = "Select your Category "
            FilterTickBoxes.CanPreSelect = 0
            FilterTickBoxes.TotTBSub = AllCommonStuff.TotJobSub + 1
        End If
        FilterTickBoxes.CanPreSelect = False
        FilterTickBoxes.ShowDialog()
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
        ' Now that the transaction count is known, the working arrays are sized to hold one row
        ' per line in the worst case.
        MaxSortSub = AllCommonStuff.TotArySub
        ReDim SortDate(MaxSortSub)
        ReDim SortSrc(AllCommonStuff.MaxArySub)
        ReDim SortRef(MaxSortSub)
        ReDim SortMemo(MaxSortSub)
        ReDim SortTaxCode(MaxSortSub)
        ReDim SortReportMthd(MaxSortSub)
        ReDim SortCurrencyCode(MaxSortSub)
        ReDim SortCatgyCode(MaxSortSub)
        ReDim SortSalesV(MaxSortSub)
        ReDim SortGSTCollV(MaxSortSub)
        ReDim SortNonRecovPurchV(MaxSortSub)
        ReDim SortGSTPaidV(MaxSortSub)
        ReDim AllCommonStuff.SortArray(MaxSortSub)
        AllCommonStuff.TotSortSub = 0
        ' Merges transaction lines into document rows. Lines that share tax code, date, source,
        ' reference and reporting method, plus category in grouping C, are added into one row. A
        ' document spread over several lines therefore prints once per tax code.
        For AllCommonStuff.ArySub = 1 To AllCommonStuff.TotArySub
            AllCommonStuff.sCrtDate = DataTransfer.AryDate(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtSrc = DataTransfer.ArySrc(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtRef = DataTransfer.AryRef(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtMemo = DataTransfer.AryMemo(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtCatgy = DataTransfer.AryCatgyCode(AllCommonStuff.ArySub)
            sReportMthd = DataTransfer.AryTaxReportingMthd(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtTaxCode = DataTransfer.AryTaxCode(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtCurrencyCode = DataTransfer.AryForeignCode(AllCommonStuff.ArySub)
            AllCommonStuff.XAmt = DataTransfer.AryAmtAlloc(AllCommonStuff.ArySub)

            ' On payments basis P, entries from sources CR and SP take the paid date instead of
            ' the document date. This affects both the date printed and which lines merge.
            If GSTRptBasis = "P" Then
                If AllCommonStuff.sCrtSrc = "CR" Or AllCommonStuff.sCrtSrc = "SP" Then
                    AllCommonStuff.sCrtDate = DataTransfer.AryDatePaid(AllCommonStuff.ArySub)
                End If
            End If

            ' Any foreign code turns on the currency choice later on. Each new code goes into the
            ' first free slot of CurrencyCodeFound; once all 30 slots hold other codes, nothing
            ' more is recorded.
            If AllCommonStuff.sCrtCurrencyCode <> "" Then
                AllCommonStuff.FoundForeignCode = True
                If Not FXMessageDone Then
                    AllCommonStuff.sTxt = "Unfortunately GST for a foreign currency will not be correct  " & vbNewLine & vbNewLine
                    AllCommonStuff.sTxt = AllCommonStuff.sTxt & "   - banking entries are shown in LOCAL currency."
                    AllCommonStuff.sTxt = AllCommonStuff.sTxt & "   - this is because the MYOB API is not incomplete."
                    AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No Foreign GST issues")
                    FXMessageDone = True
                End If
                For AllCommonStuff.I = 1 To 30
                    If AllCommonStuff.CurrencyCodeFound(AllCommonStuff.I) = AllCommonStuff.sCrtCurrencyCode Then
                        Exit For
                    Else
                        If AllCommonStuff.CurrencyCodeFound(AllCommonStuff.I) = "" Then
                            AllCommonStuff.CurrencyCodeFound(AllCommonStuff.I) = AllCommonStuff.sCrtCurrencyCode
                            Exit For
                        End If
                    End If
                Next
            End If

            ' In grouping G a line whose tax code was unticked is dropped here. A code missing
            ' from the tax table is not filtered at this point, but its row gets no sort key
            ' later.
            For AllCommonStuff.I = 1 To AllCommonStuff.TotTaxSub
                If DataTransfer.Dt_TaxCodeCode(AllCommonStuff.I) = AllCommonStuff.sCrtTaxCode Then
                    If GSTRptSortOption = "G" Then
                        If AryTBCodeSelected(AllCommonStuff.I) = False Then GoTo GSTNxtRec
                    End If
                    Exit For
                End If
            Next
            AllCommonStuff.XAmt = DataTransfer.AryAmtAlloc(AllCommonStuff.ArySub)
            AllCommonStuff.SortSub = 0
            ' Lines without a tax code never reach a row. The search keeps the last match, but
            ' since rows are created only when nothing matches, at most one row can match.
            If AllCommonStuff.sCrtTaxCode <> "" Then
                For AllCommonStuff.J = 1 To AllCommonStuff.TotSortSub
                    If AllCommonStuff.sCrtTaxCode <> SortTaxCode(AllCommonStuff.J) Then GoTo GSTTstNxt
                    If AllCommonStuff.sCrtDate <> SortDate(AllCommonStuff.J) Then GoTo GSTTstNxt
                    If AllCommonStuff.sCrtSrc <> SortSrc(AllCommonStuff.J) Then GoTo GSTTstNxt
                    If AllCommonStuff.sCrtRef <> SortRef(AllCommonStuff.J) Then GoTo GSTTstNxt
                    If sReportMthd <> SortReportMthd(AllCommonStuff.J) Then GoTo GSTTstNxt
                    If GSTRptSortOption = "C" Then
                        If AllCommonStuff.sCrtCatgy <> SortCatgyCode(AllCommonStuff.J) Then GoTo GSTTstNxt
                    End If
                    AllCommonStuff.SortSub = AllCommonStuff.J
GSTTstNxt:
                Next
                If AllCommonStuff.sCrtSrc = "GJ" And sReportMthd = "S" Then
                End If
                If AllCommonStuff.SortSub = 0 Then
                    AllCommonStuff.TotSortSub = AllCommonStuff.TotSortSub + 1
                    AllCommonStuff.SortSub = AllCommonStuff.TotSortSub
                    SortDate(AllCommonStuff.SortSub) = AllCommonStuff.sCrtDate
                    SortSrc(AllCommonStuff.SortSub) = AllCommonStuff.sCrtSrc
                    SortRef(AllCommonStuff.SortSub) = AllCommonStuff.sCrtRef
                    SortMemo(AllCommonStuff.SortSub) = AllCommonStuff.sCrtMemo
                    SortTaxCode(AllCommonStuff.SortSub) = AllCommonStuff.sCrtTaxCode
                    SortReportMthd(AllCommonStuff.SortSub) = sReportMthd
                    SortCurrencyCode(AllCommonStuff.SortSub) = AllCommonStuff.sCrtCurrencyCode
                    SortCatgyCode(AllCommonStuff.SortSub) = AllCommonStuff.sCrtCatgy
                End If
                ' The ReDim leaves the Sort*V arrays at zero, so the first line sets a row's
                ' amounts and later lines add to them. The third and fourth arrays collect the
                ' foreign allocated and foreign GST amounts, which are used when a foreign
                ' currency is reported without conversion.
                SortSalesV(AllCommonStuff.SortSub) = SortSalesV(AllCommonStuff.SortSub) + DataTransfer.AryAmtAlloc(AllCommonStuff.ArySub)
                SortGSTCollV(AllCommonStuff.SortSub) = SortGSTCollV(AllCommonStuff.SortSub) + DataTransfer.AryGSTAmt(AllCommonStuff.ArySub)
                SortNonRecovPurchV(AllCommonStuff.SortSub) = SortNonRecovPurchV(AllCommonStuff.SortSub) + DataTransfer.AryForeignAmtAlloc(AllCommonStuff.ArySub)
                SortGSTPaidV(AllCommonStuff.SortSub) = SortGSTPaidV(AllCommonStuff.SortSub) + DataTransfer.AryForeignGSTAmt(AllCommonStuff.ArySub)
            End If
GSTNxtRec:
        Next
        ' This count can be zero even when lines were read, for example when every line was
        ' unticked or had no tax code.
        If AllCommonStuff.TotSortSub = 0 Then
            AllCommonStuff.sTxt = "No entries found For the Report "
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No data For report")
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
        AllCommonStuff.SelectedCurrCode = ""
        ' When a foreign line exists, the user picks one currency, and the report stops if no
        ' merged row carries it; N works as a true/false flag here. Without foreign lines,
        ' SelectedCurrCode stays empty, which matches every row, and the local amounts are used.
        If AllCommonStuff.FoundForeignCode Then
            AllCommonStuff.SingleCurrency = True
            FilterCurrency.ShowDialog()
            If Not AllCommonStuff.ExitOkay Then Exit Sub
            AllCommonStuff.N = 0
            For AllCommonStuff.CrtSub = 1 To AllCommonStuff.TotSortSub
                If SortCurrencyCode(AllCommonStuff.CrtSub) = AllCommonStuff.SelectedCurrCode Then AllCommonStuff.N = True
            Next
            If AllCommonStuff.N = False Then
                AllCommonStuff.sX = AllCommonStuff.SelectedCurrCode
                If AllCommonStuff.sX = "" Then AllCommonStuff.sX = "LOCAL"
                AllCommonStuff.sTxt = "No transactions found For Selected Currency = " & AllCommonStuff.sX
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No data For report")
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If
        Else
            AllCommonStuff.ConvertToLocal = True
        End If
        ' When no page length has been set and the body font is 9 (the default supplied just
        ' above), line counts of 70 and 53 are used.
        If AllCommonStuff.BodyFont = 0 Then AllCommonStuff.BodyFont = 9
        If AllCommonStuff.PTLines = 0 Then
            If AllCommonStuff.BodyFont = 9 Then
                AllCommonStuff.PTLines = 70
                AllCommonStuff.LSLines = 53
            End If
        End If
        ' Assigns letters from A in turn. Format D puts Date, Source, Ref and Memo in A to D and
        ' the amounts in E to H; the summary format puts Date in A and the amounts in B to E.
        ' PaidCol becomes the rightmost column, which DoNewPage uses for the page break.
        MemoLen = 25
        AllCommonStuff.sX = "ABCDEFGHIJK"
        AllCommonStuff.NextCol = 1
        AllCommonStuff.DateCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
        AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
        If GSTRptFormat = "D" Then
            AllCommonStuff.SrcCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
            AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
            AllCommonStuff.RefCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
            AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
            AllCommonStuff.MemoCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
            AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
        End If
        AllCommonStuff.SalesCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
        AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
        PurchCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
        AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
        CollCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
        AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1
        PaidCol = Mid(AllCommonStuff.sX, AllCommonStuff.NextCol, 1)
        AllCommonStuff.NextCol = AllCommonStuff.NextCol + 1


        AllCommonStuff.sRightCol = PaidCol
        ' Each sort key has 35 characters. In grouping G it holds the tax code (1-6), date (7-12),
        ' 17 blank category characters (13-29) and the row index (30-35). In grouping C it holds
        ' the category (1-17), tax code (18-23), date (24-29) and index (30-35). The Mid statement
        ' cuts any value longer than its field.
        AllCommonStuff.SortLen = 6 + 6 + 17 + 6
        AllCommonStuff.SortSub = 0
        AllCommonStuff.J = 0
        For AllCommonStuff.ArySub = 1 To AllCommonStuff.TotSortSub
            AllCommonStuff.sCrtTaxCode = SortTaxCode(AllCommonStuff.ArySub)
            AllCommonStuff.J = 0
            For AllCommonStuff.I = 1 To AllCommonStuff.TotTaxSub
                If DataTransfer.Dt_TaxCodeCode(AllCommonStuff.I) = AllCommonStuff.sCrtTaxCode Then
                    AllCommonStuff.J = AllCommonStuff.I
                    Exit For
                End If
            Next
            ' A row gets no key, and so is left out of the report, if its tax code is not in the
            ' table, its code or category was unticked, or its currency differs from the selected
            ' one.
            If AllCommonStuff.J > 0 Then
                AllCommonStuff.sX = ""
                AllCommonStuff.sCrtCatgy = Space(17)
                If GSTRptSortOption = "G" Then
                    If AryTBCodeSelected(AllCommonStuff.J) = True Then
                    Else
                        GoTo GstNxt
                    End If
                End If
                If SortCurrencyCode(AllCommonStuff.ArySub) = AllCommonStuff.SelectedCurrCode Then
                Else
                    GoTo GstNxt
                End If
                If GSTRptSortOption = "C" Then
                    AllCommonStuff.sCrtCatgy = SortCatgyCode(AllCommonStuff.ArySub)
                    ' Documents without a category are kept only when tick box 0 is ticked. The
                    ' lookup leaves J at 0 for an empty or unknown category, so both cases follow
                    ' that box.
                    If AllCommonStuff.sCrtCatgy = "" And Not AryTBCodeSelected(0) Then GoTo GstNxt
                    AllCommonStuff.J = 0
                    For AllCommonStuff.I = 1 To AllCommonStuff.TotCatgySub
                        If DataTransfer.CatgyCode(AllCommonStuff.I) = AllCommonStuff.sCrtCatgy Then
                            AllCommonStuff.J = AllCommonStuff.I
                            Exit For
                        End If
                    Next
                    If Not AryTBCodeSelected(AllCommonStuff.J) Then
                        GoTo GstNxt
                    End If
                    ' An empty category is keyed as zzzz, so those documents sort together. The
                    ' printing loop reads the real empty code again and shows it as None.
                    If AllCommonStuff.sCrtCatgy = "" Then
                        AllCommonStuff.sCrtCatgy = "zzzz"
                    End If
                End If
                AllCommonStuff.sCrtDate = SortDate(AllCommonStuff.ArySub)
                If AllCommonStuff.WinDateFormat = "DMY" Then AllCommonStuff.FlipDateNZ(AllCommonStuff.sCrtDate)
                ' For example, row 12 becomes the text 12, written at positions 30-31 with spaces
                ' after it. Right(key, 6) later returns "12    ", which Val reads back as 12.
                AllCommonStuff.sXSub = CStr(AllCommonStuff.ArySub)
                AllCommonStuff.SortSub = AllCommonStuff.SortSub + 1
                AllCommonStuff.SortArray(AllCommonStuff.SortSub) = Space(AllCommonStuff.SortLen)
                If GSTRptSortOption = "G" Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 6) = AllCommonStuff.sCrtTaxCode
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 7, 6) = AllCommonStuff.sCrtDate
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 13, 17) = AllCommonStuff.sCrtCatgy
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 30, 6) = AllCommonStuff.sXSub
                End If
                If GSTRptSortOption = "C" Then
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 1, 17) = AllCommonStuff.sCrtCatgy
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 18, 6) = AllCommonStuff.sCrtTaxCode
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 24, 6) = AllCommonStuff.sCrtDate
                    Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 30, 6) = AllCommonStuff.sXSub
                End If
            End If
GstNxt:
        Next
        ' The count of kept keys replaces TotSortSub, and QSort then sorts entries 1 to that count
        ' using the shared sort order.
        AllCommonStuff.TotSortSub = AllCommonStuff.SortSub
        AllCommonStuff.QSort(AllCommonStuff.SortArray, 1, AllCommonStuff.TotSortSub, AllCommonStuff.sSortOrder)
        ' Printing to file opens an Excel workbook for the output. Cancelling the file name dialog
        ' ends the report without calling MainWrapup.
        If AllCommonStuff.PrintToFile Then
            AllCommonStuff.OutputFileType = "EXCEL"
            AllCommonStuff.TabComma = ""
            AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
            If AllCommonStuff.ExitOkay Then
                AllCommonStuff.PrintToPrinter = False
                AllCommonStuff.PrintToFile = True
                AllCommonStuff.ExcelFile = True
            Else
                Exit Sub
            End If
            ExcelStuff.OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, "P")
            AllCommonStuff.XLRow = 1
            AllCommonStuff.ExcelFile = True
            AllCommonStuff.ShowPrtDialog = False
            If AllCommonStuff.PrintAcNbrs Then
                sTotalCol = "O"
            Else
                sTotalCol = "N"
            End If
        End If
        ' Walks the sorted keys and recovers each row index from the last six characters.
        ' Headings, group totals and lines are written as the code or category changes.
        For AllCommonStuff.SortSub = 1 To AllCommonStuff.TotSortSub
            ' The bar's maximum is the transaction count, and no kept-row number can exceed it, so
            ' setting Value to SortSub stays within range.
            If AllCommonStuff.SortSub = 1 And AllCommonStuff.PrintToFile And AllCommonStuff.ExcelFile Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = AllCommonStuff.TotArySub
                Progress.Text = "Writing To Excel ..."
                Progress.Show()
                AllCommonStuff.ProgressShowing = True
            End If
            AllCommonStuff.ArySub = Val(Right(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 6))
            If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then
                DoNewPage()
            End If
            If AllCommonStuff.PrtCancelled Then GoTo GSTPrtNxt
            ' In Demo run mode, output stops after 30 lines or rows unless a further shared flag
            ' is set. The cease-printing text is written, and PrtCancelled sends every later row
            ' straight to the progress update.
            If AllCommonStuff.SKRunMode = "Demo" And (AllCommonStuff.TotLines > 30 Or AllCommonStuff.XLRow > 30) And Not AllCommonStuff.Clearwater Then
                If AllCommonStuff.ExcelFile Then
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sCeasePrinting
                End If
                AllCommonStuff.PrtCancelled = True
                Finished = True
                GoTo GSTPrtNxt
            End If
            AllCommonStuff.sCrtForeignCode = SortCurrencyCode(AllCommonStuff.ArySub)
            ' The currency banner is written once, above the first line. All printed rows share
            ' the selected currency, so one banner covers the whole report.
            If AllCommonStuff.FoundForeignCode And Not AllCommonStuff.CurrencyPrinted Then
                If AllCommonStuff.sCrtForeignCode = "" Then
                    AllCommonStuff.sCurrencyText = "Local Currency"
                Else
                    For AllCommonStuff.J = 1 To AllCommonStuff.TotCurrencySub
                        If AllCommonStuff.CurrencyCode(AllCommonStuff.J) = AllCommonStuff.sCrtForeignCode Then
                            AllCommonStuff.sCurrencyText = AllCommonStuff.CurrencyCode(AllCommonStuff.J) & " - " & AllCommonStuff.CurrencyName(AllCommonStuff.J)
                            Exit For
                        End If
                    Next
                End If
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.bold = True
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.Color = System.Drawing.ColorTranslator.ToOle(Color.DarkBlue)
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCurrencyText
                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Font.bold = False
                AllCommonStuff.CurrencyPrinted = True
            End If
            ' When the category changes, the open tax code group is closed first and then the
            ' previous category's totals. This keeps code totals inside their category, and the
            ' category totals restart from zero.
            If GSTRptSortOption = "C" Then
                AllCommonStuff.sX = SortCatgyCode(AllCommonStuff.ArySub)
                If AllCommonStuff.sX <> "" Then
                    AllCommonStuff.CatgySub = 0
                    For AllCommonStuff.I = 1 To AllCommonStuff.TotCatgySub
                        If DataTransfer.CatgyCode(AllCommonStuff.I) = AllCommonStuff.sX Then
                            AllCommonStuff.sCrtCatgy = DataTransfer.CatgyCode(AllCommonStuff.I)
                            AllCommonStuff.CatgySub = AllCommonStuff.I
                            Exit For
                        End If
                    Next
                    sCrtGroupName = DataTransfer.CatgyName(AllCommonStuff.CatgySub)
                Else
                    AllCommonStuff.sCrtCatgy = "None"
                    sCrtGroupName = "No Category allocated"
                End If
                If AllCommonStuff.sCrtCatgy <> sLastCatgy Then
                    If sLastGSTCode <> "" Then
                        AllCommonStuff.sX = sLastGSTCode
                        AllCommonStuff.sTxt = sLastGSTDescr
                        PrintTotals("G", AllCommonStuff.sX, AllCommonStuff.sTxt, AllCommonStuff.TotSales, TotGSTCollV, TotPurchV, TotGSTPaidV)
                        sLastGSTCode = ""
                    End If
                    If sLastCatgy <> "" Then
                        AllCommonStuff.sX = ""
                        AllCommonStuff.sTxt = ""
                        PrintTotals("C", AllCommonStuff.sX, AllCommonStuff.sTxt, TotGroupSalesV, TotGroupGSTCollV, TotGroupPurchV, TotGroupGSTPaidV)
                        If AllCommonStuff.NewPageFlag Then
                            AllCommonStuff.NewPage = True
                            AllCommonStuff.NeedHdg = True
                            AllCommonStuff.PageNbr = 0
                            DoNewPage()
                        End If
                    End If
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).font.bold = True
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sCrtCatgy & "   " & sCrtGroupName
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).font.bold = False
                    sLastCatgy = AllCommonStuff.sCrtCatgy
                    sLastGroupName = ""
                    If AllCommonStuff.JobSub > 0 Then sLastGroupName = DataTransfer.JobName(AllCommonStuff.JobSub)
                    TotGroupSalesV = 0
                    TotGroupPurchV = 0
                    TotGroupGSTCollV = 0
                    TotGroupGSTPaidV = 0
                End If
            End If
            ' The code is read back from the sort key, cut to 6 characters and trimmed, then
            ' compared with the last code to detect a new group.
            If GSTRptSortOption = "G" Then
                AllCommonStuff.sCrtGSTCode = RTrim(Left(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 6))
            Else
                AllCommonStuff.sCrtGSTCode = RTrim(Mid(AllCommonStuff.SortArray(AllCommonStuff.SortSub), 18, 6))
            End If
            For AllCommonStuff.I = 1 To AllCommonStuff.TotLinkedTaxSub
            Next
            ' Closing a code group prints its totals and, in grouping G with NewPageFlag set,
            ' starts a new page. The full code and its description are then looked up for the
            ' group heading, which only the detail format prints.
            If AllCommonStuff.sCrtGSTCode <> sLastGSTCode Then
                If sLastGSTCode <> "" Then
                    AllCommonStuff.sX = sLastGSTCode
                    AllCommonStuff.sTxt = sLastGSTDescr
                    PrintTotals("G", AllCommonStuff.sX, AllCommonStuff.sTxt, AllCommonStuff.TotSales, TotGSTCollV, TotPurchV, TotGSTPaidV)
                    If GSTRptSortOption = "G" Then
                        If AllCommonStuff.NewPageFlag Then
                            AllCommonStuff.NewPage = True
                            AllCommonStuff.NeedHdg = True
                            AllCommonStuff.PageNbr = 0
                            DoNewPage()
                        End If
                    End If
                End If
                AllCommonStuff.sCrtGSTCode = SortTaxCode(AllCommonStuff.ArySub)
                If AllCommonStuff.sCrtGSTCode <> "" Then
                    sCrtGSTDescr = ""
                    For AllCommonStuff.I = 1 To AllCommonStuff.TotTaxSub
                        If RTrim(DataTransfer.Dt_TaxCodeCode(AllCommonStuff.I)) = AllCommonStuff.sCrtGSTCode Then
                            sCrtGSTDescr = DataTransfer.Dt_TaxCodeDescr(AllCommonStuff.I)
                            Exit For
                        End If
                    Next
                End If
                If GSTRptFormat = "D" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).font.bold = True
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sCrtGSTCode & "   " & sCrtGSTDescr
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).font.bold = False
                End If
                sLastGSTCode = AllCommonStuff.sCrtGSTCode
                sLastGSTDescr = sCrtGSTDescr
                ' Counts started groups; PrintGrandTotals writes no figures when this stays at
                ' zero.
                NbrTaxCodes = NbrTaxCodes + 1
            End If
            AllCommonStuff.sCrtDate = SortDate(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtRef = SortRef(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtSrc = SortSrc(AllCommonStuff.ArySub)
            AllCommonStuff.sCrtMemo = SortMemo(AllCommonStuff.ArySub)
            sReportMthd = SortReportMthd(AllCommonStuff.ArySub)
            AllCommonStuff.SalesV = 0
            PurchV = 0
            GSTCollV = 0
            GSTPaidV = 0
            sCrtOutput = ""
            sCrtInput = ""
            sCrtGSTColl = ""
            sCrtGSTPaid = ""
            ' Local rows, and every row when converting to local, use the local amounts. Reporting
            ' method S puts the row on the output side; any other method puts it on the input
            ' side. Both sides add GST to the allocated amount: 100 plus 15 GST gives a value of
            ' 115 with 15 GST.
            If AllCommonStuff.sCrtForeignCode = "" Or AllCommonStuff.ConvertToLocal Then
                If sReportMthd = "S" Then
                    AllCommonStuff.SalesV = SortSalesV(AllCommonStuff.ArySub) + SortGSTCollV(AllCommonStuff.ArySub)
                    ' Negative output-side values from sources CR and SJX are shown as positive. A
                    ' CR row totalling -100 with -15 GST prints 115 and 15, while the same figures
                    ' from other sources stay negative.
                    If AllCommonStuff.SalesV < 0 Then
                        If AllCommonStuff.sCrtSrc = "CR" Or AllCommonStuff.sCrtSrc = "SJX" Then
                            AllCommonStuff.SalesV = -AllCommonStuff.SalesV
                        End If
                    End If
                    GSTCollV = SortGSTCollV(AllCommonStuff.ArySub)
                    If GSTCollV < 0 Then
                        If AllCommonStuff.sCrtSrc = "CR" Or AllCommonStuff.sCrtSrc = "SJX" Then
                            GSTCollV = -GSTCollV
                        End If
                    End If
                Else
                    PurchV = SortSalesV(AllCommonStuff.ArySub) + SortGSTCollV(AllCommonStuff.ArySub)
                    GSTPaidV = SortGSTCollV(AllCommonStuff.ArySub)
                End If
            End If
            ' A foreign row that is not converted uses the foreign allocated and GST amounts,
            ' added in the same way as the local ones.
            If AllCommonStuff.sCrtForeignCode <> "" And AllCommonStuff.ConvertToLocal = False Then
                If sReportMthd = "S" Then
                    AllCommonStuff.SalesV = SortNonRecovPurchV(AllCommonStuff.ArySub) + SortGSTPaidV(AllCommonStuff.ArySub)
                    GSTCollV = SortGSTPaidV(AllCommonStuff.ArySub)
                Else
                    PurchV = SortNonRecovPurchV(AllCommonStuff.ArySub) + SortGSTPaidV(AllCommonStuff.ArySub)
                    GSTPaidV = SortGSTPaidV(AllCommonStuff.ArySub)
                End If
            End If
            If GSTRptFormat = "D" Then
                ' The leading apostrophe makes Excel keep the date as text instead of turning it
                ' into a date value. The memo is cut to MemoLen characters to fit its column.
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "'" & AllCommonStuff.sCrtDate
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SrcCol).Value = AllCommonStuff.sCrtSrc
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol).Value = AllCommonStuff.sCrtRef
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.MemoCol).Value = Left(AllCommonStuff.sCrtMemo, MemoLen)
                PrintValues(AllCommonStuff.SalesV, GSTCollV, PurchV, GSTPaidV)
            End If
            ' Each line adds into three levels at once: the open tax code, the open category, and
            ' the grand totals.
            AllCommonStuff.TotSales = AllCommonStuff.TotSales + AllCommonStuff.SalesV
            TotPurchV = TotPurchV + PurchV
            TotGSTCollV = TotGSTCollV + GSTCollV
            TotGSTPaidV = TotGSTPaidV + GSTPaidV
            TotGroupSalesV = TotGroupSalesV + AllCommonStuff.SalesV
            TotGroupPurchV = TotGroupPurchV + PurchV
            TotGroupGSTCollV = TotGroupGSTCollV + GSTCollV
            TotGroupGSTPaidV = TotGroupGSTPaidV + GSTPaidV
            GTTotSalesV = GTTotSalesV + AllCommonStuff.SalesV
            GTTotPurchV = GTTotPurchV + PurchV
            GTTotGSTCollV = GTTotGSTCollV + GSTCollV
            GTTotGSTPaidV = GTTotGSTPaidV + GSTPaidV
            AllCommonStuff.SomethingPrinted = True
GSTPrtNxt:
            ' The progress bar is updated even for skipped rows, and DoEvents lets the form
            ' repaint during the Excel writes.
            If AllCommonStuff.PrintToFile And AllCommonStuff.ExcelFile Then
                Progress.PBar.Value = AllCommonStuff.SortSub
                Application.DoEvents()
            End If
        Next
        ' After the last row, the open tax code group is closed, and in grouping C the open
        ' category too, before the grand totals are written. A cancelled run prints none of these.
        If Not AllCommonStuff.PrtCancelled Then
            If AllCommonStuff.SomethingPrinted Then
                AllCommonStuff.sX = sLastGSTCode
                AllCommonStuff.sTxt = sLastGSTDescr
                PrintTotals("G", AllCommonStuff.sX, AllCommonStuff.sTxt, AllCommonStuff.TotSales, TotGSTCollV, TotPurchV, TotGSTPaidV)
                If GSTRptSortOption = "C" Then
                    AllCommonStuff.sX = ""
                    AllCommonStuff.sTxt = ""
                    PrintTotals("C", AllCommonStuff.sX, AllCommonStuff.sTxt, TotGroupSalesV, TotGroupGSTCollV, TotGroupPurchV, TotGroupGSTPaidV)
                End If
                AllCommonStuff.sTotalType = "GT"
                PrintGrandTotals(GTTotSalesV, GTTotGSTCollV, GTTotPurchV, GTTotGSTPaidV)
            Else
                AllCommonStuff.sTxt = "No output to print for Report "
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , "No data for report")
            End If
        End If
        AllCommonStuff.MainWrapup()
        Exit Sub
UsrHndlr:
        Select Case Err.Number
            Case Else
                AllCommonStuff.sHdg = "Error Message"
                AllCommonStuff.sTxt = "An error has occurred - " & Err.Description
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, , AllCommonStuff.sHdg)
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Writes one line of four amounts at XLRow and moves down a row. Each value passes through Str
    ''' and then PrepareFigs, whose result is read back from FmtStr. When SpacesforZeroValues is
    ''' set, a zero becomes an empty cell. Callers that set WantDollars get a dollar cell format,
    ''' and FmtDlsn is also set for the formatting call.
    ''' </summary>
    Private Sub PrintValues(ByRef SalesV, ByRef GSTCollV, ByRef PurchV, ByRef GSTPaidV)

        AllCommonStuff.FmtStr = Str(SalesV)
        If WantDollars Then AllCommonStuff.FmtDlsn = True
        AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        sCrtOutput = AllCommonStuff.FmtStr
        If SalesV = 0 And AllCommonStuff.SpacesforZeroValues Then sCrtOutput = ""
        AllCommonStuff.FmtStr = Str(GSTCollV)
        If WantDollars Then AllCommonStuff.FmtDlsn = True
        AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        sCrtGSTColl = AllCommonStuff.FmtStr
        If GSTCollV = 0 And AllCommonStuff.SpacesforZeroValues Then sCrtGSTColl = ""
        AllCommonStuff.FmtStr = Str(PurchV)
        If WantDollars Then AllCommonStuff.FmtDlsn = True
        AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        sCrtInput = AllCommonStuff.FmtStr
        If PurchV = 0 And AllCommonStuff.SpacesforZeroValues Then sCrtInput = ""
        AllCommonStuff.FmtStr = Str(GSTPaidV)
        If WantDollars Then AllCommonStuff.FmtDlsn = True
        AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
        sCrtGSTPaid = AllCommonStuff.FmtStr
        If GSTPaidV = 0 And AllCommonStuff.SpacesforZeroValues Then sCrtGSTPaid = ""
        If WantDollars Then
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).NumberFormat = "$##,##0.00"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PurchCol).NumberFormat = "$##,##0.00"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, CollCol).NumberFormat = "$##,##0.00"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol).NumberFormat = "$##,##0.00"
        End If
        ' Cells are written in the order output, input, collected, paid, matching DoNewPage's
        ' titles. The parameter order differs, with collected passed second.
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = sCrtOutput
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PurchCol).Value = sCrtInput
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, CollCol).Value = sCrtGSTColl
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol).Value = sCrtGSTPaid
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
    End Sub


    ''' <summary>
    ''' Writes the totals line for a closed group, then zeroes the four totals passed by reference,
    ''' which is how the caller's running totals restart. sType G closes a tax code group and C
    ''' closes a category; C and Y also underline the row above.
    ''' </summary>
    Private Sub PrintTotals(ByRef sType As String, ByRef sX As String, ByRef sTxt As String, ByRef TotSales As Decimal, ByRef TotGSTCollV As Decimal, ByRef TotPurchV As Decimal, ByRef TotGSTPaidV As Decimal)
        If sType = "C" Or sType = "Y" Then
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
        ' Only the summary format writes a label here, with the code and description for G and
        ' blank text for C. The detail format has already printed a heading for the group.
        If GSTRptFormat = "S" Then
            AllCommonStuff.N = 6
            If GSTRptSortOption = "G" Then

            ElseIf GSTRptSortOption = "C" Then
                If sType = "C" Then AllCommonStuff.N = 2
            End If
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = sX & "   " & sTxt
        End If
        AllCommonStuff.SalesV = TotSales
        GSTCollV = TotGSTCollV
        PurchV = TotPurchV
        GSTPaidV = TotGSTPaidV
        ' In detail format, the row above is underlined to separate the group's lines from its
        ' total.
        If GSTRptFormat = "D" Then
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If

        WantDollars = True
        PrintValues(AllCommonStuff.SalesV, GSTCollV, PurchV, GSTPaidV)
        ' This extra increment leaves a blank row after every totals line.
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
        TotSales = 0
        TotGSTCollV = 0
        TotPurchV = 0
        TotGSTPaidV = 0
        WantDollars = False
    End Sub

    ''' <summary>
    ''' Writes the grand totals line and, below it, the net GST figure. Figures appear only if at
    ''' least one tax code group was started, though the label and the underline are always written.
    ''' </summary>
    Private Sub PrintGrandTotals(ByRef GTTotSalesV, ByRef GTTotGSTCollV, ByRef GTTotPurchV, ByRef GTTotGSTPaidV)

        AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "Grand Totals:"
        If NbrTaxCodes > 0 Then
            AllCommonStuff.SalesV = GTTotSalesV
            GSTCollV = GTTotGSTCollV
            PurchV = GTTotPurchV
            GSTPaidV = GTTotGSTPaidV
            WantDollars = True
            PrintValues(AllCommonStuff.SalesV, GSTCollV, PurchV, GSTPaidV)
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
            ' The net is collected minus paid, shown as a positive figure with its direction given
            ' by the label. For example, 1500 collected and 900 paid gives GST Payable 600; 200
            ' and 500 gives GST Refund 300; a net of zero is labelled Refund.
            AllCommonStuff.TotV = GSTCollV - GSTPaidV
            AllCommonStuff.FmtStr = Str(Math.Abs(AllCommonStuff.TotV))
            If WantDollars Then AllCommonStuff.FmtDlsn = True
            AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, 2, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, AllCommonStuff.FmtDlsn, "", AllCommonStuff.FmtBrktFound)
            sCrtGSTColl = AllCommonStuff.FmtStr
            If AllCommonStuff.TotV > 0 Then
                AllCommonStuff.sX = "GST Payable: "
            Else
                AllCommonStuff.sX = "GST Refund: "
            End If
            AllCommonStuff.TotV = Math.Abs(AllCommonStuff.TotV)
            AllCommonStuff.sX = AllCommonStuff.sX & sCrtGSTColl
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sX
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
        End If
        ' A selected foreign currency means the figures above are in that currency, so a note says
        ' so.
        If AllCommonStuff.SelectedCurrCode <> "" Then
            AllCommonStuff.sX = "Foreign currencies remain as foreign values"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = AllCommonStuff.sX
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
        End If
        ' Clears the tax-code-level totals and the dollar flag, so the next run does not start
        ' with leftover values.
        AllCommonStuff.TotSales = 0
        TotGSTCollV = 0
        TotPurchV = 0
        TotGSTPaidV = 0
        WantDollars = False
    End Sub

    ''' <summary>
    ''' Starts a page or writes the first heading. It builds the title from the basis and format,
    ''' sets page breaks and fit-to-width, calls ReportHeading, writes the column titles and freezes
    ''' panes below them. Once something has printed and NeedHdg is false, it returns after the page
    ''' setup without writing a heading.
    ''' </summary>
    Private Sub DoNewPage()
        AllCommonStuff.TotLines = 0
        AllCommonStuff.HdgText = "GST Report "
        ' The payments basis is called Cash for country AUS and Payments otherwise. For example,
        ' invoice basis in summary format gives "GST Report (Invoice Basis - Summary)".
        If AllCommonStuff.UserCountry = "AUS" Then
            AllCommonStuff.sTxt = "Cash"
        Else
            AllCommonStuff.sTxt = "Payments"
        End If
        If GSTRptBasis = "I" Then
            AllCommonStuff.sX = "(Invoice Basis"
        Else
            AllCommonStuff.sX = "(" & AllCommonStuff.sTxt & " Basis"
        End If
        If GSTRptFormat = "S" Then
            AllCommonStuff.sX = AllCommonStuff.sX & " - Summary)"
        Else
            AllCommonStuff.sX = AllCommonStuff.sX & " - Details)"
        End If
        AllCommonStuff.HdgText = AllCommonStuff.HdgText & AllCommonStuff.sX
        AllCommonStuff.MergeCols = "CE"
        AllCommonStuff.XLWS.ResetAllPageBreaks()
        ' A vertical break after the rightmost amount column keeps the report one page wide.
        ' PaidCol H gives 72 - 64 + 1 = 9 (column I) in detail format; E gives 6 (column F) in
        ' summary format.
        AllCommonStuff.N = Asc(AllCommonStuff.sRightCol) - 64 + 1
        AllCommonStuff.XLWS.VPageBreaks.Add(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.N))
        ' Zoom has to be False for Excel to apply FitToPagesWide; setting FitToPagesTall to False
        ' leaves the number of pages down the sheet free.
        AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
        AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
        AllCommonStuff.XLWS.PageSetup.Zoom = False
        If AllCommonStuff.SomethingPrinted Then
            If AllCommonStuff.NeedHdg = False Then
                AllCommonStuff.NewPage = False
                Exit Sub
            End If
            ' With NewPageFlag set, a horizontal page break goes at the current row and the
            ' heading is forced.
            If AllCommonStuff.NewPageFlag Then
                AllCommonStuff.XLWS.HPageBreaks.Add(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "I"))
                AllCommonStuff.XLWS.PageSetup.Zoom = False
                AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
                AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
                AllCommonStuff.NeedHdg = True
                AllCommonStuff.PageNbr = 0
            End If
        End If
        AllCommonStuff.ReportHeading(AllCommonStuff.ShowPrtDialog, AllCommonStuff.NeedHdg, AllCommonStuff.NewPage, AllCommonStuff.HdgText, AllCommonStuff.HdgTabs, AllCommonStuff.MergeCols, AllCommonStuff.NoDateStamp, AllCommonStuff.TotLines, AllCommonStuff.XLRow, AllCommonStuff.PrnCopies, AllCommonStuff.PrtCancelled)
        ' Column titles and widths are written only when printing to file and the heading was not
        ' cancelled.
        If AllCommonStuff.PrtCancelled Then
        ElseIf AllCommonStuff.PrintToFile Then
            AllCommonStuff.XLWS.Columns(AllCommonStuff.DateCol & ":" & AllCommonStuff.DateCol).ColumnWidth = 18
            If GSTRptFormat = "D" Then
                AllCommonStuff.XLWS.Columns(AllCommonStuff.SrcCol & ":" & AllCommonStuff.RefCol).ColumnWidth = 10
                AllCommonStuff.XLWS.Columns(AllCommonStuff.MemoCol & ":" & AllCommonStuff.MemoCol).ColumnWidth = 25
            End If
            AllCommonStuff.XLWS.Columns(AllCommonStuff.SalesCol & ":" & PaidCol).ColumnWidth = 12
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol)).Font.Bold = True
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol)).HorizontalAlignment = Excel.Constants.xlRight
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol).Value = "Date"
            If GSTRptFormat = "D" Then
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SrcCol).Value = "Source"
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.RefCol).Value = "Ref"
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.MemoCol).Value = "Memo"
            End If
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol).Value = "Output Value"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PurchCol).Value = "Input Value"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, CollCol).Value = AllCommonStuff.GSTName & " Collected"
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol).Value = AllCommonStuff.GSTName & " Paid"
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.DateCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol)).Font.Bold = False
            If GSTRptFormat = "D" Then
                ' Source to Memo use the text format, so references keep any leading zeros instead
                ' of being read as numbers.
                AllCommonStuff.XLWS.Columns(AllCommonStuff.SrcCol & ":" & AllCommonStuff.MemoCol).EntireColumn.NumberFormat = "@"
            End If
            AllCommonStuff.XLWS.Columns(AllCommonStuff.SalesCol & ":" & PaidCol).NumberFormat = "##,0.00"
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.SalesCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, PaidCol)).HorizontalAlignment = Excel.Constants.xlRight
            AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.DateCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, PaidCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If
        NewPageLines = AllCommonStuff.TotLines
        ' Selecting column A of the first data row before setting FreezePanes freezes every row
        ' above it, so the titles stay visible while scrolling.
        AllCommonStuff.sX = "A" & CStr(AllCommonStuff.XLRow)
        AllCommonStuff.XLWS.Range(AllCommonStuff.sX, AllCommonStuff.sX).Select()
        AllCommonStuff.XLAPP.ActiveWindow.FreezePanes = True
    End Sub
End Module
