''' <summary>
''' Holds the shared state for a general-ledger detail report: a public selection array and flag,
''' then private dynamic arrays, decimal running amounts, Short and Integer values and strings.
''' Because every field sits in a Module, it is Shared and keeps its value between calls for the
''' life of the process. Any routine that reuses these fields must reset them itself. No field has
''' an initializer, so numbers start at zero, Booleans at False, and strings and arrays at Nothing.
''' </summary>
Module ReportGLDTL
    ''' <summary>
    ''' Public module members can be used by bare name anywhere in the project. The array has no
    ''' bounds here, so it stays Nothing until a ReDim sizes it, and indexing it before that throws
    ''' NullReferenceException.
    ''' </summary>
    Public AcSelected() As Short
    ''' <summary>
    ''' Starts False. Any code in the project can set or clear it, so it holds whatever the last
    ''' writer left.
    ''' </summary>
    Public GLD_TransactionsRead As Boolean

    ''' <summary>
    ''' These private arrays are Nothing until a ReDim sizes them. A plain ReDim discards earlier
    ''' contents and resets Decimal elements to 0 and String elements to Nothing. ReDim Preserve
    ''' keeps the contents, but on a multi-dimensional array it can change only the last dimension.
    ''' </summary>
    Private AcActPrior() As Decimal
    Private AcActMYOBYr() As Decimal
    Private AcSortArray() As String
    Private TrnRecID() As Integer
    Private TrnRecUID() As String
    Private TrnLine() As Short
    Private ArySetID() As Integer
    Private AryAccCode() As String
    Private AryJobCode() As String
    Private AryCardUID() As String
    Private AryDate() As String
    Private ArySrce() As String
    Private AryRef() As String
    Private ArySplit() As Short
    Private AryLineMemo() As String
    Private AryCardName() As String
    Private AryAmt() As Decimal
    Private AryGSTCode() As String
    Private AryGrossed() As Short
    Private AryCurrUID() As String
    Private TrnSortArray() As String

    ''' <summary>
    ''' Decimal uses exact base-10 arithmetic, so sums of money amounts avoid binary floating-point
    ''' rounding. Each of these starts at 0D.
    ''' </summary>
    Private AcBalAmt As Decimal
    Private AcBgtBal As Decimal
    ''' <summary>
    ''' Short holds -32768 to 32767. With VB's default overflow checking, adding 1 to any of these
    ''' Short fields at 32767 raises OverflowException instead of wrapping to -32768.
    ''' </summary>
    Private Accumulate As Short
    Private AcMax As Short
    Private AcNamePrinted As Short
    Private AcSortSub As Short
    Private AcTotAmt As Decimal
    Private ActRecsRead As Short
    Private AmountApplied As Decimal
    Private BSSelected As Short
    Private BgtSub As Short
    Private CrtAcSub As Short
    Private CustNameLen As Short
    Private ExchSub As Short
    Private FoundInMemo As Short
    ''' <summary>
    ''' Integer fields hold about plus or minus 2.1 billion, far wider than the Short fields beside
    ''' them.
    ''' </summary>
    Private FromAcID As Integer
    Private Found As Short
    Private GLRecCount As Short
    Private GLReportFormat As String
    Private GotType As Short
    Private GrDrAmt As Decimal
    Private GrCrAmt As Decimal
    Private GrGSTAmt As Decimal
    Private GrTotAmt As Decimal
    Private GrBalAmt As Decimal
    Private GrBgtBalV As Decimal
    Private Grabit As Short
    Private GrossedUp As Short
    Private GSTException As Short
    Private ItemRecsRead As Short
    Private JnlRecsRead As Short
    Private JSRecsRead As Short
    Private LastAcUID As String
    Private LastCurrUID As String
    Private LastGrossed As Short
    Private LastGSTAmount As Decimal
    Private LastAcCode As String
    Private LastCardUID As String
    Private LastJobCode As String
    Private LastSetID As Integer
    Private LastTrnAmount As Decimal
    Private MaxJobLen As Short
    Private MaxMemoLen As Short
    Private NbrAcsPrinted As Short
    Private NoAccountMatch As Short
    Private OpBalV As Decimal
    Private OpBgtBalV As Decimal
    Private OriginalSPV As Short
    Private PLSelected As Short
    Private PrevFoundSub As Short
    Private SearchTargetFound As Short
    Private ShowBgtCol As Short
    Private ShowDescr As String
    Private ShowJobs As Short
    Private SplitFound As Short
    Private TaxSub As Short
    Private TestNow As Short
    Private ThisJobID As Integer
    Private ThisJobCode As String
    Private ToAcId As Integer
    ''' <summary>
    ''' String fields are Nothing until assigned. Calling an instance member such as Length or
    ''' Substring on one before then throws NullReferenceException.
    ''' </summary>
    Private sCollectedCode As String
    Private sCrtAccountUID As String
    Private sCrtAcGSTCode As String
    Private sCrtBgtBal As String
    Private sCrtOpBal As String
    Private sDayBeforeFromYMD As String
    Private sGstCode As String
    Private sJnlType As String
    Private sLastFromDate As String
    Private sLastToDate As String
    Private sPaidCode As String
    Private sPostingType As String
    Private sRptSrchDscr As String
    Private sRptType As String
    Private sThisAc As String
    Private sUserSrchDscr As String
    Private BudgetCol As String
    Private RefnCol As String
    Private SplitCol As String
    Private LineMemoCol As String
    Private TotAmtCol As String
    Private AmtDrCol As String
    Private AmtCrCol As String
    Private GSTAmtCol As String
    Private CodeCol As String

    ''' <summary>
    ''' Like the block above, these private fields keep their values from one call to the next.
    ''' Amounts summed into them keep growing unless something sets them back to zero.
    ''' </summary>
    Private AcCrAmt As Decimal
    Private AcDrAmt As Decimal
    Private AcGSTAmt As Decimal
    Private BlankCategory As Short
    Private BlankJob As Short
    Private CreditEntry As Short
    Private CrtAcUID As String
    Private CrtAmount As Decimal
    Private CrtCustID As Integer
    Private CrtCustUID As String
    Private CrtJobUID As String
    Private CrtPchUID As String
    Private CrtRecID As Integer
    Private CrtSetID As Integer
    Private CrtJobCode As String
    Private CrtYear As Short
    Private CurrUID As String
    Private CurrSub As Short
    Private DebitEntry As Short
    Private GotTrn As Short
    Private ItemisCOS As Short
    ''' <summary>
    ''' These are Integer, not Short, so they can count past 32767. Using such a value to index an
    ''' array still requires the array to be sized that large, or IndexOutOfRangeException follows.
    ''' </summary>
    Private MaxTrnLineSub As Integer
    Private MaxBgtSub As Integer
    Private MaxGldTrnSub As Integer
    Private TotGldTrnSub As Integer
    Private TrnAmt As Decimal
    Private TrnBalV As Decimal
    Private TrnBgtBalV As Decimal
    Private TrnCOSAmt As Decimal
    Private TrnCrv As Decimal
    Private TrnDrv As Decimal
    Private TrnFC As Decimal
    Private TrnGrossed As Short
    Private TrnGSTAmt As Decimal
    Private TrnGSTV As Decimal
    Private TrnGSTCrV As Decimal
    Private TrnGSTDrV As Decimal
    Private TrnLineSub As Integer
    Private TrnRecsRead As Short
    Private Trn1RecsRead As Short
    Private Trn2RecsRead As Short
    Private TrnTotV As Decimal
    Private TrnSplit As Short
    Private TrnSub As Integer
    Private TrnTot As Decimal
    Private TrnV As Decimal
    Private TrSub As Short

    ''' <summary>
    ''' As with the other strings, these start as Nothing and keep their last assigned text between
    ''' calls.
    ''' </summary>
    Private sTrnActivity As String
    Private sTrnBalAmt As String
    Private sTrnBgtBal As String
    Private sTrnCode As String
    Private sTrnCstPchName As String
    Private sTrnCrAmt As String
    Private sTrnDrAmt As String
    Private sTrnGst As String
    Private sTrnGSTCode As String
    Private sTrnSplit As String
    Private sTrnTotAmt As String
    ''' <summary>
    ''' These Integer and Decimal fields start at 0 and retain any earlier value until overwritten.
    ''' </summary>
    Private XActivityID As Integer
    Private XAdjustmentID As Integer
    Private XAmtCOS As Decimal
    Private XAmtExcl As Decimal
    Private XAmtIncl As Decimal
    Private XCOSAmt As Decimal
    Private XCostCentreID As Integer
    Private XCostCentreUID As String
    Private XExpenseAcID As Integer
    Private XGLJnlID As Integer
    Private XGSTCopy As Decimal
    Private XIncomeAcID As Integer
    Private XInventoryAcID As Integer
    Private XLineID As Integer
    Private XLineNbr As Short
    Private XPurchaseID As Integer
    Private XRcvdID As Integer
    Private XSpentID As Integer
    Private XTaxAmt As Decimal
    Private XThisAcID As Integer
    Private XThisAcUID As String
    Private XTrnAcCode As String
    Private XTrnJobUID As String
    Private XTrnJobCode As String
    Private XTrnCardUID As String
    Private XTrnCustUID As String
    Private XTrnSetID As Integer
    Private XTrnSourceID As Integer
End Module
