Partial Module ReportINVPS
    'For this report :
    '-  An array is loaded with ALL (COMPLETED) Invoice Line Items (to be referred to as CIs), sorted by Item Identifier ('Cannot be changed in HDR), then by 'Sub-sort by user from HDR
    'With this data selected and sorted, the 'Sort by Supplier Option is operated by an ANOMALY only. (MYOB have extracted with A Join DIRECTLY from ABSENTITIES to PURCHASES, and hence automatically offered Sort by these table FIRST rather than to extract ONLY from the database sorted IN the join rather than ABOVE it)
    Public TBIdentifier As Short()
    Public TBJobSelect As Short()
    '=================
    '=COMMON TO SUPPLIER AND TRANSACTION OPTIONS ARRAYS =
    '=================
    Private ArySupplSub As Short()
    ''' <summary>
    ''' These arrays start as Nothing; each must be ReDim'd to size before its first element is read
    ''' or written, or a NullReferenceException is raised.
    ''' </summary>
    Private AryPurchUID, AryIDNo, AryStatus, AryDate, AryItemCode, AryItemDescr, AryGSTCode As String()
	Private AryQty, AryAmt, AryGSTAmount As Decimal()
    Private ArySupplInv As String()
    '=====================================
    '=ARRAY LOADED WITH Item Acs/Code  ===
    '=====================================
	Private AryComment, AryJob, AryCrtBal As String()
	Private AryDatePaid, AryDueDate, AryPrmDate As String()
	Private AryTotalExcltot, AryTotalGSTTot, AryTotalAmount, AryTotalForeignExcltot, AryTotalForeignGSTTot, AryTotalForeignAmount As Decimal()
    '============================================
    '= ARRAY USED TO ACCUMULATE FOREIGN TOTALS  =
    '============================================
    Private AryForeignCode As String()
	''' <summary>
	''' AryForeignPrice is Double while the other money arrays are Decimal, so prices held here can
	''' carry binary rounding (0.1 is not exact) that the Decimal amounts do not.
	''' </summary>
	Private AryForeignPrice() As Double
    	Private AryForeignInclAmt, AryForeignExclAmt, AryForeignCOS, AryForeignBalance, AryForeignFreight, AryForeignGST As Decimal()
    '============================================
    '= ARRAY LOADED WITH Supplier NAME/Turnover =
    '============================================
    Private SupplierName As String()
    Private SupplierTurnover As Decimal()
    Private SupplierActive As Short()
    Private Indp_ItemUID As String()
    Private Indp_ItemCode As String()
    Private Indp_ItemName As String()
    Private IdentifierUsed As Short()
    '==============================
	'= REPORT CONTROL INFO OPTIONS ==
	'==============================
	Private IncludeAllTypes As Boolean
	Private IncludeDateCol As String
	Private IncludeZeroValues, IncludeDescr As Boolean
	Private ActiveIdentifiers, ClosedFileFlag As Short
	''' <summary>
	''' Running totals declared in a Module keep their values for the life of the process, so they
	''' carry over between report runs unless zeroed before each one.
	''' </summary>
	Private CrtGSTTotal, CrtTotal As Decimal
	Private CrtLines, FilesSent, FirstItem As Short
	Private GTGSTTot As Decimal
	''' <summary>
	''' Short counters and subscripts stop at 32767; going past that raises an OverflowException
	''' under VB's default integer checks.
	''' </summary>
	Private TotINDPItemSub, MaxINDPItemSub, InvLines As Short
	Private InvTotal As Decimal
	Private InvStatusFlag As String
    Private LHS3, RHS3 As Short
	Private JobRecSetUsed As Boolean
	Private LastSupplSub, MaxAcLen, MaxCommentLen, MaxDescr, MaxJobLen, MaxName As Short
	Private MaxSupplInv As Short
	''' <summary>
	''' The job counters are Integer, unlike the Short item counters, so job subscripts can go past
	''' 32767.
	''' </summary>
	Private MaxINDPJobSub As Integer
	Private NbrSuppliers, PchRecSetUsed, PmtRecSetUsed As Short
	Private SubTotal, SubGSTTotal As Decimal
	Private SubLines As Short
	Private TextPrinted As Boolean
	Private TotalExclTot, TotalGSTTot, TotalAmount, TotalForeignExclTot, TotalForeignGSTTot, TotalForeignAmount As Decimal
	Private TotINDPJobSub, TrnAcID As Integer
	Private TrnBalance, TrnGst As Decimal
	Private TrnPurchaseID As Integer
	Private TrnPurchaseUID As String
	Private TrnRecSetUsed, Trn2RecSetUsed As Short
	Private TypeTotal, TypeGSTTotal As Decimal
	Private Updated As Short
	Private XSupplPmtID As Integer
	Private XJobCatID, XLIneID As Integer
	Private XSupplPmtUID As String
	Private XTaxAmt As Decimal
	Private XTermsID As Integer
	'==============================
	'= REPORT SPECIFIC INFO OPTIONS ==
	'==============================
	Private PaidPurchasesFlag As String
    Private PrintCurrency, PrintSupplierFlag, iStartYPos As Short
    Private IncludeTotalsFlag, iYes, ZeroValue As Short
    Private sBalDueDate, sColLetter, sFilterInvType, sInvCustName, sInvCustPO, sInvComment, sInvCrtBal As String
	Private sInvDateCol, sInvType, sCrtItemAc, sCrtInvItem, sCrtInvJob, sCrtInvAmt, sCrtInvStatus, sCrtInvSupplName, sCrtInvSuppInv, sCrtSortedItem, sExclTot, sGSTTot, sLastDatePaid, sLastItemNbr, sLastName, sPaidDate As String
	Private sPchDate, sPrmDate, sTotAmt, sTotBal, sTotalTot As String
	Private sTrnStatus, sXP, sXTrnRef, IDNoCol, SupplNameCol, StatusCol, ItemAcCol, GSTCol, TotalCol, SupplInvCol, DatePaidCol As String
End Module
