Imports System
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Module AllCommonStuff

    'Excel Interop Variables used by HelloWorldExcel.vb and CalculateDifferences.vb
    Public XLAPP As Microsoft.Office.Interop.Excel.Application
    ''' <summary>
    ''' Workbook, sheet and charts are COM objects reached through interop. Module fields live as
    ''' long as the process, so while one of these, or XLAPP, still references an object, that
    ''' object is not released. Excel can then keep running after the workbook is closed. Release
    ''' charts and sheet before the workbook, and the workbook before the application, then set the
    ''' fields to Nothing.
    ''' </summary>
    Public XLWB As Microsoft.Office.Interop.Excel.Workbook
    ''' <summary>
    ''' A worksheet reference stays tied to the workbook it was taken from, so pointing XLWB at
    ''' another workbook leaves XLWS on the old sheet until XLWS is reassigned. Worksheet Cells
    ''' indexing starts at 1, so Cells(1, 1) is A1. Range.Value2 on a block of several cells returns
    ''' a two-dimensional Object array whose bounds also start at 1, not 0.
    ''' </summary>
    Public XLWS As Microsoft.Office.Interop.Excel.Worksheet
    ''' <summary>
    ''' ThisChart and BarChart are separate references. Setting one does not touch the other, and
    ''' each one that was assigned keeps its own chart object alive until it is set to Nothing.
    ''' </summary>
    Public ThisChart As Microsoft.Office.Interop.Excel.Chart
    Public BarChart As Microsoft.Office.Interop.Excel.Chart
    'Excel Interop Variables used by HelloWorldExcel.vb end

    Public AcExchID As Integer
    ''' <summary>
    ''' In VB, arithmetic on two Short values stays Short. A sum or product that passes 32,767
    ''' throws OverflowException even when the result is stored straight into an Integer: 32,000 +
    ''' 1,000 fails before the assignment is reached. Widening one operand first, as in CInt(a) + b,
    ''' does the sum in Integer.
    ''' </summary>
    Public AcNameLen As Short
    Public AcNbr As Short
    Public AcSub As Short
    Public ACCClaimField As String
    ''' <summary>
    ''' Boolean fields start False, so a flag of this kind reads as "not yet done" on first use.
    ''' Because these are module fields, a flag once set True stays True for the rest of the
    ''' process. Any work it guards is then skipped on later runs unless some code sets it back to
    ''' False.
    ''' </summary>
    Public ActivitiesRead As Boolean
    Public AdjustmentCredit As Short
    Public AmtV As Decimal
    Public AccountsLoadedByCode As Boolean
    Public AccountsLoadedByID As Boolean
    Public AccumulateInvoice As Short
    ''' <summary>
    ''' A flag typed Short instead of Boolean stores True as -1. Assigning True, or the Checked
    ''' state of a check box, therefore puts -1 in the field, not 1. A test written as = 1 is then
    ''' False for a value that came from True, while &lt;&gt; 0 holds for both -1 and 1.
    ''' </summary>
    Public AnErrorOccurred As Short
    Public AnyYearOkay As Boolean
    Public AnnOkay As Short
    Public AnnualFileRqd As Short
    Public AnyDateRange As Short
    Public AnyTwelveMonths As Short
    ''' <summary>
    ''' Where a drive is kept as text, note that Path.GetPathRoot returns it with its separator,
    ''' "C:\". A bare "C:" at the start of a path means the current folder on that drive, so "C:"
    ''' &amp; "Data" names a folder relative to that current folder, not C:\Data.
    ''' </summary>
    Public AppDrive As String
    Public ArySub As Integer
    ''' <summary>
    ''' Arrays declared with () and no bound are Nothing until ReDim, and indexing one before that
    ''' throws NullReferenceException. ReDim without Preserve clears every element, and ReDim
    ''' Preserve can only change the last dimension.
    ''' </summary>
    Public AryTBoxName() As String
    Public AutoLogin As Boolean
    ''' <summary>
    ''' Color is a structure, so until assigned this is Color.Empty. IsEmpty tells an unset colour
    ''' apart from one that was chosen.
    ''' </summary>
    Public AutoColor As Color
    Public AutoRunIndex As Short
    Public AutoRunKey As String
    Public AutoRunNbr As Short
    Public AutoRunRow As Short
    Public AutoRunType As String
    Public BadDate As Short
    Public BalanceV As Decimal
    Public BalanceDue As Decimal
    Public BarCodeFieldNbr As Short
    Public BaseCurrency As String
    Public BasePrice As Decimal
    Public BuyPrice As Decimal
    Public BgtV As Decimal
    Public BPFlag As String
    Public BSAcsLoaded As Boolean
    Public BudgetColDiff As Short
    Public BudgetFigsNR As Short
    Public BuiltItemMYOBQty As Short
    Public BuiltItemUserQty As Short
    Public JobBudgetFileRqd As Short
    Public BudgetsFound As Short
    Public BodyFont As Short
    Public CalculatePCSales As Short
    Public CashBasis As Short
    Public CategoryDefinition As String
    Public CategoryListNbr As Short
    Public CategoryTracking As String
    Public CardSub As Integer
    Public CatgySub As Integer
    Public ChartNoPie As Short
    Public ChartNbr As Short
    Public ChartType As String
    Public CheckSaleDates As Short
    Public Lorlaro As Short
    Public ClosedSalesOnlyCP As Boolean
    Public ClosedSalesOnlyITS As Boolean
    Public ClosedSalesOnlyITP As Boolean
    Public ClosingStockAc As String
    Public ColNbr As Short
    Public ColumnsWeekly As Short
    ''' <summary>
    ''' ReDim fills a String array with Nothing elements, not empty strings. After ReDim
    ''' ColumnDate(3), a call such as ColumnDate(0).Trim throws NullReferenceException until that
    ''' element is set. The Short arrays ColumnIsMonth and ColumnMonth start with zeros instead.
    ''' </summary>
    Public ColumnDate() As String
    Public ColumnIsMonth() As Short
    Public ColumnMthName() As String
    Public ColumnMonth() As Short
    Public CombineSubCodes As Short
    Public ComingFromTALVILIX As Boolean
    Public CommissionBasis As String
    Public CommissionSource As String
    Public CompanyAddress As String
    Public CompanyFileName As String
    Public CompanyFileNumber As String
    Public CompanyFileVersion As String
    Public CompanyFileProduct As String
    Public CompanyFileType As String
    Public CompanySerialNumber As String
    Public CompanyGSTNo As String
    Public ConsolidateGroupName As String
    Public ConsolidateHoldingCompany As String
    Public ConsolidateReportHeading As String
    Public Consolidate As Short
    Public ConsolidateFiles As Boolean
    Public ConsSub As Short
    Public ConversionField As Short
    Public ConvertToLocal As Short
    Public ConvertToMills As Short
    Public CostBasis As String
    Public CostV As Decimal
    Public CPReportType As String
    Public CreateOrderForm As Short
    Public CreatePurchaseOrder As Short
    Public CreditV As Decimal
    Public CrtAmt As Decimal
    Public CrtSub As Integer
    Public CrtAcLevel As Short
    Public CrtDefaultReOrderV As Integer
    Public CrtLevel As Short
    Public CrtMinLevelV As Integer
    Public CrtQtyCommittedV As Integer
    Public CrtQtyOnOrderV As Integer
    Public CrtQtyAvailableV As Integer
    Public CrtSupplSub As Short
    Public CurrencySub As Short
    Public Currsn As String
    Public CustBudgetFileRead As Short
    Public CustomListsFound As Short
    Public CustomListCustomerFound As Short
    Public CustomListItemFound As Short
    Public CustomListSupplierFound As Short
    Public CustPCOption As Short
    Public CustSub As Integer
    Public COSFlag As Boolean
    Public COSInclOpBal As Short
    Public COSGroup1Ac As String
    Public COSGroup2Ac As String
    Public COSGroup3Ac As String
    Public COSGroup1Name As String
    Public COSGroup2Name As String
    Public COSGroup3Name As String
    Public COSGroup3Max As String
    Public CSVFile As Boolean
    Public CrtSPSub As Short
    Public CumulativeValues As Short
    Public CurrencyIsLocal As Boolean
    Public CurrencyPrinted As Short
    Public CurrencyToForeign As Short
    Public CurrencytoLocal As Short
    Public CurrenciesLoaded As Boolean
    Public CurrentRate As Decimal
    Public CurrentYear As Short
    Public CustomerSales As Short
    ''' <summary>
    ''' ReDim Preserve builds a new array and copies the old elements into it. Growing an array like
    ''' this by one element on each pass of a loop therefore copies the whole array every time, and
    ''' the cost rises with the square of the final size.
    ''' </summary>
    Public CustomerSalesFound() As Short
    Public CustomerNoSales As Short
    Public CustomersAll As Short
    Public CustLoadedByID As Boolean
    Public CustomerCustomList1Name As String
    Public CustomerCustomList2Name As String
    Public CustomerCustomList3Name As String
    Public CustomerGroup As String
    Public CustomListsCustomer As Short
    Public CustomListsSupplier As Short
    Public CustomListsItem As Short
    Public CustomersHaveBeenReadByID As Boolean
    Public CustomListsLoaded As Boolean
    Public CustomListsCustomerLoaded As Boolean
    Public CustomListsItemLoaded As Boolean
    Public CustomListsSupplierLoaded As Boolean
    ''' <summary>
    ''' The bound given to ReDim is the highest index, not the element count: ReDim DataItems(5)
    ''' makes six elements, 0 to 5, and UBound returns 5. UBound on an array that is still Nothing
    ''' throws ArgumentNullException, so the array has to exist before any loop bounded by UBound
    ''' runs.
    ''' </summary>
    Public DataItems() As String
    Public DataSetFileName As String 'Not used in KwikTag in DD version
    Public DatefromKeys As Short
    Public DateRangeLabelText As String
    Public DateTypedIn As Short
    Public DBaseCountry As String
    Public DBaseVersion As String
    Public DBaseFax As String
    Public DBasePhone As String
    Public DBaseContact As String
    Public DBaseEmail As String
    Public DebugMsgNbr As Short
    Public DecimalsForQty As Short
    Public DecimalsForPercent As Short
    Public DecimalsForComponents As Short
    Public DeductionFormat As Short
    Public DefaultPrinter As String
    Public DefaultSourceAc As String
    Public DebitV As Decimal
    Public DetailReport As Boolean
    Public DiffV As Decimal
    Public DisplayPurchases As Short
    Public DontCombineJobs As Short
    Public DontNeedSP As Short
    Public DoubleSpacing As Short
    Public DoubleUnderline As Boolean
    Public EmailAll As Short
    Public EmailAddress As String
    Public EmailConfirm As Short
    Public EmailBodyText As String
    Public EmailAttachment As String
    Public EmailFileType As String
    Public EmailMessage As String
    Public EmailSource As String
    Public EmailSubjectText As String
    Public EmailUserAddress As String
    Public EmailTest As Short
    Public EmailToMessage As String
    Public EmailFromMessage As String
    Public EmailTheFile As Short
    Public EmplSub As Short
    Public EmployeeCardsRead As Boolean
    ''' <summary>
    ''' Path.GetExtension returns the extension with its leading dot, as ".xlsx", and an empty
    ''' string when the name has none. Text that already carries the dot, joined as name &amp; "."
    ''' &amp; ext, gives a doubled dot such as "report..xlsx".
    ''' </summary>
    Public ExcelExtension As String
    Public Excel2003 As Boolean 'If true then Excel 2003 prior to 2004xml
    Public ExcelField() As String
    Public ExcelFile As Short
    ''' <summary>
    ''' Nothing in these declarations ties this flag to XLWB. The flag can read True after the
    ''' workbook has been closed, or False while XLWB still holds one, whenever one of the two is
    ''' changed without the other.
    ''' </summary>
    Public ExcelFileOpen As Boolean
    Public ExcelInputFile As Boolean
    Public ExcelOutputFile As Boolean
    Public ExchAdjAc As Boolean
    Public ExchangeRateType As String
    Public EscapeKeyPressed As Boolean
    ''' <summary>
    ''' With Integer operands, Mod and \ throw DivideByZeroException when the right-hand side is
    ''' zero. Where this field serves as a divisor, for example in a test that fires every N items,
    ''' a value left at its default of 0 stops with that exception.
    ''' </summary>
    Public EventInterval As Integer
    Public EventItems As Integer
    Public ExcludeAccounts As Short
    Public ExcludeAcString As String
    Public ExcludeCustomers As Short
    Public ExcludeItems As Short
    Public ExcludeMonths As Short
    Public ExcludeOther As Short
    Public ExcludeSPersons As Short
    Public ExcludeSubTotals As Short
    Public ExcludeSupplierCustomList As Short
    Public ExcludeZeroBalanceAcs As Short
    Public ExitOkay As Boolean
    Public ExpenseFlag As Boolean
    Public ExpenseV As Decimal
    ''' <summary>
    ''' Each location here is kept as a folder and a file name in separate fields.
    ''' Path.Combine("C:\Data", "a.xlsx") gives "C:\Data\a.xlsx" and adds the separator only when
    ''' the folder lacks one. Plain concatenation of the same two strings gives "C:\Dataa.xlsx".
    ''' </summary>
    Public File1Path As String
    Public File1File As String
    Public File2Path As String
    Public File2File As String
    Public File3Path As String
    Public File3File As String
    Public FileType As String
    Public FileOkay As Short
    Public FilterByCustGroup As Short
    Public FilterByItemGroup As Short
    Public FirstMonthForReporting As Short
    Public FirstMonthFromMYOB As Short
    Public FirstRow As Short
    Public FirstTime As Short
    Public FixedPath As String 'To store folder where final file built and saved - XL will automatically open with correct folder
    Public FmtBrktFound As Short
    Public FmtDecimals As Short
    Public FmtDlsn As Short
    Public FmtLen As Short
    Public FoodstuffsID As String
    Public FoundIncl As Boolean
    Public ForeignV As Decimal
    Public ForeignAmt As Decimal
    Public ForeignPmtAmt As Decimal
    Public ForeignNet As Decimal
    Public ForeignAmtApplied As Decimal
    Public ForeignBalanceDue As Decimal
    Public ForeignSalesFound As Short
    Public ForeignPurchFound As Short
    Public ForeignCOS As Decimal
    Public ForeignDiscount As Decimal
    Public ForeignExclAmt As Decimal
    Public ForeignFreight As Decimal
    Public ForeignGST As Decimal
    Public ForeignGSTTotal As Decimal
    Public ForeignInclAmt As Decimal
    Public ForeignLineTotal As Decimal
    Public ForeignSubTotal As Decimal
    Public ForeignTax As Decimal
    Public ForeignTotal As Decimal
    Public ForeignTotalAmount As Decimal
    Public ForeignUnitPrice As Decimal
    Public ForeignCode As String
    Public ForeignTotSales As Decimal
    Public ForeignTotCost As Decimal
    Public ForeignTotProfit As Decimal
    Public ForeignTotFreight As Decimal
    Public ForeignTotUnits As Decimal
    Public ForeignTotGST As Decimal
    Public FoundForeignCode As Short
    Public FoundNonZero As Short
    Public Found4 As Short
    Public Found5 As Short
    Public Found6 As Short
    Public Found8 As Short
    Public Found9 As Short
    Public FoundType4 As Short
    Public FoundType5 As Short
    Public FoundType6 As Short
    Public FoundType8 As Short
    Public FoundType9 As Short
    Public FreightExclAmt As Decimal
    Public FreightInclAmt As Decimal
    Public FreightV As Decimal
    Public FromDateX As String
    Public FullItemsHaveBeenRead As Boolean
    Public FullJobsHaveBeenRead As Boolean
    Public FstMthNbr As Short
    Public FstMthPd As Short
    Public LstMthPd As Short
    Public FstMthYtd As Short
    Public LstMthYtd As Short
    Public FstYear As Short
    Public LstYear As Short
    Public FirstCheck As Short
    Public FreightLogoPath As String
    Public FreightLogoNot As Short
    Public FullCustCodeLen As Short
    Public FullCustNameLen As Short
    Public FullItemCodeLen As Short
    Public FullItemNameLen As Short
    Public GetActualsforLastYear As Integer
    Public GLBudgetFileRqd As Short
    ''' <summary>
    ''' Arrays are reference objects. After GroupName = sGroupName both fields name one array, so a
    ''' change made through either shows through the other. A later ReDim of one of them gives that
    ''' field a new array, while the other keeps the old one.
    ''' </summary>
    Public GroupName() As String
    Public GroupSub As Short
    Public GroupTotalsOnly As Short
    Public GotCompanyInfo As Boolean
    Public GotLocations As Boolean
    Public GroupByIdentifier As Short
    Public GroupByList As Short
    Public GroupColPosn As String
    Public GroupDefinitionCustomer As String
    Public GroupDefinitionItem As String
    Public GroupDefinitionSupplier As String
    Public GroupInvoices As Short
    Public GroupNameLen As Short
    Public GroupType As String
    Public GSTName As String
    Public GSTReport As Boolean
    Public GSTInclusive As Short
    ''' <summary>
    ''' Math.Round on a Decimal rounds a half to the even digit by default: Math.Round(2.345D, 2)
    ''' gives 2.34 and Math.Round(2.355D, 2) gives 2.36. Passing MidpointRounding.AwayFromZero gives
    ''' 2.35 for the first. Tax or currency figures rounded without that argument can therefore
    ''' differ by one cent from away-from-zero rounding.
    ''' </summary>
    Public GSTV As Decimal
    Public GSTBasis As String
    Public GSTFormat As String
    Public GSTRate As Decimal
    Public GSTSortOption As String
    ''' <summary>
    ''' Module fields keep their values for the life of the process, not per report. A total here
    ''' still holds the previous run's figure unless it is zeroed before the next run adds to it.
    ''' </summary>
    Public GTAmount As Decimal
    ''' <summary>
    ''' Decimal sums of decimal fractions are exact. Adding 0.1D ten times gives exactly 1.0D, so
    ''' these totals can be compared with = where Double totals cannot. A Decimal that passes about
    ''' 7.9 × 10^28 throws OverflowException instead of losing precision.
    ''' </summary>
    Public GTBalance As Decimal
    Public GTCOS As Decimal
    Public GTMargin As Decimal
    Public GTQty As Decimal
    Public GTTotal As Decimal
    Public GTGSTAmt As Decimal
    Public GotError As Short
    Public HaveReadInventoryItems As Boolean
    Public HaveReadItemSaleOrders As Boolean
    Public HaveReadItemPurchaseOrders As Boolean
    Public HdgTabs As Short
    Public HdgText As String
    Public HdgText2 As String
    Public HelpFileName As String
    ''' <summary>
    ''' In VB, a Double combined with a Decimal is evaluated as Double. A Decimal amount multiplied
    ''' by this rate therefore becomes a binary fraction before it is stored back, and
    ''' CDec(HourlyRate) * amount keeps the work in Decimal instead.
    ''' </summary>
    Public HourlyRate As Double
    ''' <summary>
    ''' Short, so it can hold context IDs only up to 32,767. It widens unchanged to the Integer
    ''' dwData parameter of HtmlHelp.
    ''' </summary>
    Public HelpContextID As Short
    Public HighlightPercent As Short
    Public HopOutOfNewPage As Short
    Public IsCreditValue As Boolean
    Public iListIndex As Short
    Public isEnterprise As Boolean
    Public iSub As Integer
    Public InvTypeNbr As Short
    Public IssuingAcID As Integer
    Public IssuingAcCode As String
    ''' <summary>
    ''' Long is 64-bit in VB.NET. An array index must fit in Integer, so a value above 2,147,483,647
    ''' here, or in ITSub, cannot address an element.
    ''' </summary>
    Public ItemSub As Long
    Public ItemSalesFound() As Short
    Public ITPLItemLine As String
    Public ITPLItem() As String
    Public ITPLRate As Decimal
    Public ITSub As Long
    ''' <summary>
    ''' Flags in this block are a mix of Short and Boolean. A Short flag used directly in an If is
    ''' True for any non-zero value, so -1 and 1 both pass. Not applied to a Short is bitwise: Not 1
    ''' is -2, which is still non-zero and still True, whereas Not -1 is 0.
    ''' </summary>
    Public IncludeAccountCol As Short
    Public IncludeAddress As Short
    Public IncludeAllTransactionTypes As Short
    Public IncludeAllInvoices As Short
    Public IncludeAllTypes As Boolean
    Public IncludeGPPercent As Short
    Public IncludeNPPercent As Short
    Public IncludeInActiveAcs As Short
    Public IncludeLastMTHYTD As Short
    Public IncludeAttachment As Short
    Public IncludeAverages As Short
    Public IncludeBalanceCol As Short
    Public IncludeBalances As Short
    Public IncludeBankEntries As Short
    Public IncludeBarCodeCol As Short
    Public IncludeBudgets As Short
    Public IncludeBgtCols As Short
    Public IncludeBills As Short
    Public IncludeBuiltItems As Boolean
    Public IncludeCardDetails As Short
    Public IncludeCardID As Short
    Public IncludeCardName As Short
    Public IncludeCents As Boolean
    Public IncludeChart As Boolean
    Public IncludeCostofSales As Short
    Public IncludeClosedInvoices As Short
    Public IncludeCustomListNbr As Short
    Public IncludeCustProgressCols As Short
    Public IncludeCustPurchaseOrder As Short
    Public IncludeDateInLicence As Short
    Public IncludeDebtor As Short
    Public IncludeDescription As Short
    Public IncludeDisbursements As Short
    Public IncludeDueDate As Boolean
    Public IncludeEmail As Short
    Public IncludeExpenseOnly As Short
    Public IncludeFreight As Short
    Public IncludeGJRef As Short
    Public IncludeGrandTots As Short
    Public IncludeGSTCode As Short
    Public IncludeGSTCol As Short
    Public IncludeInactiveCustomers As Short
    Public IncludeInactiveItems As Short
    Public IncludeInvNo As Short
    Public IncludeInvoices As Short
    Public IncludeInvTotal As Short
    Public IncludeInventory As Short
    Public IncludeJobNbr As Short
    Public IncludeJobs As Short
    Public IncludeJournals As Integer
    Public IncludeLocalCurrency As Short
    Public IncludeMargins As Short
    Public IncludeMarginPercent As Short
    Public IncludeMarginValue As Short
    Public IncludeMemo As Short
    Public IncludeMthCols As Short
    Public IncludeNoSP As Short
    Public IncludeODBC As Boolean
    Public IncludeItemOnly As Boolean
    Public IncludeItemReady As Boolean
    Public IncludeItemsZeroStock As Short
    Public IncludeLastYear As Short
    Public IncludeListSetting As Short
    Public IncludeLastYTDANN As Short
    Public IncludeNoSales As Short
    Public IncludeOpBal As Short
    Public IncludeOrders As Short
    Public IncludePercentCols As Boolean
    Public IncludeProgressCols As Short
    Public IncludePriceCol As Short
    Public IncludePurchases As Boolean
    Public IncludePurchaseOrders As Short
    Public IncludeQty As Short
    Public IncludePrice As Short
    Public IncludeReceipts As Short
    Public IncludeSelectedPeriod As Short
    Public IncludeSource As Short
    Public IncludeSales As Short
    Public IncludeSaleOrders As Short
    Public IncludeSaleQuotes As Short
    Public IncludeSalesOnly As Short
    Public IncludeShipAddress As Short
    Public IncludeStockTurn As Short
    Public IncludeSubTotals As Short
    Public IncludeSupplInv As Short
    Public IncludeThisYear As Short
    Public IncludeUnitSales As Short
    Public IncludeBgtValue As Short
    Public IncludeBgtVariance As Short
    Public IncludeVarPercent As Short
    Public IncludeVolume As Short
    Public IncludeZeroLines As Boolean
    Public IncludeZeroQty As Short
    Public IncomeFlag As Boolean
    Public IniFileLinesAssigned As Short
    Public InvalidSheet As Boolean
    Public InvceSub As Integer
    Public InventoryBasis As String
    Public InventoryOnly As Boolean
    Public InvItemSub As Integer
    Public InvoiceTotalsOnly As Short
    Public ItemCustomList1Name As String
    Public ItemCustomList2Name As String
    Public ItemCustomList3Name As String
    Public ItemList1 As String
    Public ItemList2 As String
    Public ItemList3 As String
    Public ItemOkay As Short
    Public ItemList1ID As Integer
    Public ItemList2ID As Integer
    Public ItemList3ID As Integer
    Public ItemSubInAry As Integer
    Public ItemSubTot As Short
    Public ItemsNotFound As Short
    Public ItemsPriceMatrixHasBeenRead As Boolean
    Public ItemTotalsOnly As Short
    Public JobSub As Integer
    Public JnlRecNbr As Short
    Public JobBudget1Year As Short
    Public JobBudget2Year As Short
    Public JobBudget1Col As Short
    Public JobBudget2Col As Short
    Public JobNameLen As Short
    Public JobCodeLen As Short
    Public JobLyrFileExists As Short
    Public JobDefinition As String
    Public JobsFound As Short
    Public JobRecsRead As Short
    Public JobSelectionMethod As String
    Public KeepExcelFile As Short
    Public FirstBGTCol As Short
    Public LastBGTCol As Short
    Public LastCheck As Short
    Public LastEnteredFromDate As String
    Public LastEnteredToDate As String
    Public LastLabelFormatUsed As Short
    Public LastMonth As Short
    Public LastRow As Integer
    Public LastArySub As Integer
    Public LastCurrency As String
    Public LastLocnSub As Short
    Public LastSourceID As Integer
    Public LastSourceUID As String
    ''' <summary>
    ''' Short, so row numbers above 32,767 cannot be stored here, while XLRow, LastRow and StartRow
    ''' are Integer.
    ''' </summary>
    Public LastXLRow As Short
    Public LeaveExcelClosed As Boolean
    Public LeftXLCol As Short
    Public Level As Short
    Public LevelsOverBase As Short
    Public LicenceExpired As Short
    Public LicenceType As String
    Public LinesBuilt As Short
    Public LinkedAccountsRead As Boolean
    Public LineNbr As Integer
    Public LinkedTaxSub As Integer
    Public LHS As Short
    Public LHS1 As Short
    Public LHS2 As Short
    Public LinesPrinted As Integer
    Public LinkPurchases As Short
    Public List1ID As Integer
    Public List2ID As Integer
    Public List3ID As Integer
    Public ListElement As Short
    Public ListNbr As Short
    Public ListSub As Short
    Public LoadingForm As Boolean
    Public LoadingLists As Short
    Public LocalCurrencyCode As String
    Public LocnSub As Short
    Public LocationsHaveBeenRead As Boolean
    Public LongestCustName As Short
    Public LongestJobCode As Short
    Public LongestItemCode As Short
    Public LongestItemName As Short
    ''' <summary>
    ''' Where a month count like this feeds DateTime.AddMonths or DateAdd, the day is clamped to the
    ''' end of the target month. One month after the 31st of January lands on the last day of
    ''' February, and stepping back one month from the 31st of March lands on that same day of
    ''' February.
    ''' </summary>
    Public LookBackMonths As Short
    Public LookBackYears As Short
    Public LookForwardMonths As Short
    Public LowestAcLD As String
    Public LscpLines As Short
    Public LSLines As Short
    Public MainAccountsRead As Boolean
    Public MainActivitysRead As Boolean
    Public MainCardsHaveBeenRead As Boolean
    Public MainItemsHaveBeenRead As Boolean
    Public MainJobsHaveBeenRead As Boolean
    Public MakeChart As Short
    Public MaxItemSubInAry As Integer
    Public MaxInvSub As Integer
    ''' <summary>
    ''' Short fields hold at most 32,767. A count or highest index kept in one of them cannot go
    ''' past that; with VB's default overflow checking, one more throws OverflowException instead of
    ''' wrapping.
    ''' </summary>
    Public MaxLocnSub As Short
    Public MaxLocnItemSub As Short
    Public MaxMainAcSub As Short
    Public MaxMainActSub As Short
    ''' <summary>
    ''' Integer here, while neighbours such as MaxMainAcSub are Short. Where a highest-index value
    ''' is the upper bound of a For loop, For n = 0 To -1 runs no passes and For n = 0 To 0 runs
    ''' one. A value of -1 and a value of 0 therefore mean different things as bounds.
    ''' </summary>
    Public MaxMainCrdSub As Integer
    Public MaxMainItemSub As Integer
    Public MaxMainJobSub As Integer
    Public MaxOrderSub As Short
    Public MaxPayCatgySub As Short
    Public MaxPriceSub As Short
    Public MaxPurchSub As Integer
    Public MaxQuoteSub As Short
    Public MaxRMSub As Short
    Public MaxSCItemSub As Integer
    Public MaxShipSub As Integer
    Public MaxShipCustSub As Integer
    Public MaxSimpleSub As Short
    Public MaxSMSub As Short
    Public MaxSortSub As Integer
    Public MaxSPSub As Short
    Public MaxSupplSub As Short
    Public MaxTaxSub As Short
    ''' <summary>
    ''' Short, while TotTBItems and TotTBSub are Integer. Copying either of those into this field
    ''' throws OverflowException once the value exceeds 32,767.
    ''' </summary>
    Public MaxTBItems As Short
    Public MaxTBSub As Integer
    Public MaxTrnSub As Short
    Public MaxUserSub As Integer
    Public MergeCols As String
    Public MergeCustomers As Short
    Public MinimumSalesValue As Decimal
    Public MthAmt As Decimal
    Public MthNbr As Short
    Public MakeNewLogin As Boolean
    Public MonthValue As Decimal
    Public MthSalesV As Decimal
    Public MthCostV As Decimal
    Public MthProfitV As Decimal
    Public MthQtySoldV As Decimal
    Public MthFreightV As Decimal
    Public MultiPeriodReport As Short
    Public MultipleCurrencies As Boolean
    Public MultipleLocations As Boolean
    Public MYOBInterface As String
    Public MYOBPath As String
    Public MYOBFile As String
    Public MYOBReport1 As String
    Public MYOBReport2 As String
    Public MYOBReport3 As String
    Public N1 As Short
    Public N2 As Short
    Public N3 As Short
    Public NbrBlanks As Short
    Public NbrCustomers As Short
    Public NbrCustLines As Short
    Public NbrCurrencies As Short
    Public NbrDelimiters As Short
    Public NbrGroups As Short
    Public NbrItems As Short
    Public NbrLines As Integer
    Public NbrMthsPd As Short
    Public NbrMthsYtd As Short
    Public NbrInvoices As Short
    Public NbrCopies As Short
    Public NbrJobs As Short
    Public NbrSelected As Short
    ''' <summary>
    ''' The / operator always yields Double in VB, even for two Short operands: 7 / 2 is 3.5. With /
    ''' a zero divisor gives Infinity or NaN, with no error raised. The \ operator keeps whole
    ''' numbers, so 7 \ 2 is 3, and it throws DivideByZeroException on a zero divisor.
    ''' </summary>
    Public NbrMths As Short
    Public NbrWdth As Short
    Public NeedRGB As Boolean
    Public NewPage As Short
    Public NHeight As Short
    Public NLeft As Short
    Public NewDataSource As Boolean
    Public NeedHdg As Short
    Public NeedInclusiveSales As Boolean
    Public NeedTotal As Short
    Public NeedNewAPIToken As Boolean
    Public NextTab As Short
    Public NewPageFlag As Short
    Public NLong As Long
    Public NTop As Short
    Public NWidth As Short
    Public NoCompanyHeading As Boolean 'If true then do not write client name to Excel
    Public NoCostCols As Short
    Public NoDateStamp As Short 'Setting =yes so that date not printed on reports
    Public NoReportDate As Short
    Public NoMore As Short
    Public NoSecondColumn As Short
    Public NShort As Short
    Public NoDisplayLoading As Short
    Public NoLevelHeadings As Short
    Public NoIniFile As Short
    Public NoPageNbr As Short
    Public NoProgressBar As Boolean
    Public NoTotals As Short
    Public NoTotalPercent As Short
    Public ODBCConnected As Short
    Public ODBCDSName As String
    ''' <summary>
    ''' This is a single flag for the whole process. A called routine that sets Okay to False leaves
    ''' it False for its caller and for every later routine that reads it, until some code sets it
    ''' True again.
    ''' </summary>
    Public Okay As Boolean
    Public Oncloud As Boolean
    Public OneLinePerCustomer As Short
    Public OpeningStockAc As String
    Public Ordersub As Short
    Public OriginalFileName As String
    Public OutputFilePath As String
    Public OutputFileName As String
    Public OutputFileType As String
    Public OutputFileAction As String
    ''' <summary>
    ''' Path.ChangeExtension accepts the new extension with or without its dot.
    ''' ChangeExtension("report.csv", "xlsx") and ChangeExtension("report.csv", ".xlsx") both give
    ''' "report.xlsx". Passing Nothing removes both the extension and its dot.
    ''' </summary>
    Public OutputFileExtension As String
    Public PageBreakAcs As String
    Public PageBreakFlag As Short
    Public PageNbr As Short
    Public PageSkipV As Integer
    Public PageTopV As Integer
    Public PartialSelection As Boolean
    Public PdOkay As Short
    Public PercentAbove100 As Short
    Public PercentFormat As String
    ''' <summary>
    ''' Decimal division by zero throws DivideByZeroException, unlike Double. 5D / 0D throws, while
    ''' 5.0 / 0.0 gives Infinity and 0.0 / 0.0 gives NaN. A percentage worked out in Decimal on a
    ''' zero total stops with that exception rather than printing an odd value.
    ''' </summary>
    Public PercentV As Decimal
    Public PortNumber As String
    Public Pricefound As Short
    Public PriceLevel As Short
    Public PriceSub As Short
    Public PriceV As Decimal
    Public PrintCustAddress As Short
    Public PrintShipAddress As Short
    Public PrintAcNbrs As Short
    Public PrintBalance As Short
    Public PrintBoth As Short
    Public PrintMessage As String
    Public PrintMonthName As Short
    Public PrintLevel As Short
    Public PrintOneLine As Short
    Public PrintToExcel As Short
    Public PrintToFile As Short
    Public PrintToPreview As Short
    Public PrintToPrinter As Short
    Public PrintTotalLeft As Short
    Public ProfitV As Decimal
    Public PrintYTD As Boolean 'Needs to be on 1 line only (EM version)
    Public PrintLastYear As Short
    Public PrintPLSLastYear As Short
    Public PrintOneLastYear As Short
    Public PrintTwelveLastYear As Short
    Public PrtCancelled As Short
    Public PtrtLines As Short
    Public Purchsub As Integer
    Public ProcessCancelled As Short
    Public ProgramDataFolder As String 'Folder where application files such as MYOB Settings.txt stored
    Public PrnCancelled As Short
    Public PrnCopies As Short
    Public PrnOrient As Short
    Public PrnSpacing As Short
    Public ProdCatName As String
    Public ProgressShowing As Boolean
    Public PurchaseDate As String
    Public PurchaseDateValid As Boolean
    Public PTLines As Short
    Public QtyFormat As Short
    Public QtyNeeded As Single
    Public QtyV As Decimal
    Public QtySoldV As Decimal
    Public QuoteSub As Short
    Public RankByTurnover As Short
    Public RawDataMode As Boolean
    Public RecCount As Integer
    Public RegisteredToName As String
    Public ReportExceptions As String
    Public ReportFormat As String
    Public ReportAccounts As String
    Public RptNames() As String
    Public RptNameSub() As Short
    Public RecNbr As Integer
    Public RecipientAcID As Integer
    Public RecipientAcCode As String
    Public RegOkay As Short
    Public RememberFirstMonthIndex As Short
    Public RememberLastMonthIndex As Short
    Public RepeatHeadings As Short
    Public ReportByAccount As Short
    Public ReportByCustGroup As Short
    Public ReportByCategory As Short
    Public ReportByDate As Short
    Public ReportByItem As Short
    Public ReportByItemGroup As Short
    Public ReportByJob As Short
    Public ReportbyCustomer As Short
    Public ReportbySupplier As Short
    Public ReportIsValid As Boolean
    Public ReportRequired As Short
    Public RequestedCurrency As String
    Public ResetToken As Short
    Public RetainAPIToken As Boolean
    Public RetainCurrency As Short
    Public ReqdPriceLevel As Short
    Public RightXLCol As Short
    Public RNbr As Short
    Public RowNbr As Integer
    Public RowFields As Short
    Public RptCustNameLen As Short
    Public RptItemCodeLen As Short
    Public RptItemNameLen As Short
    ''' <summary>
    ''' Converting a fractional value to a Short, with CShort or by implicit assignment where the
    ''' compiler allows it, rounds a half to even. 2.5 stores 2, 3.5 stores 4 and 1.6 stores 2.
    ''' Applying Fix first truncates instead, so Fix(2.7) is 2.
    ''' </summary>
    Public RptLines As Short
    Public RptSub As Integer
    ''' <summary>
    ''' Each group of three Short parts makes one colour. VB's RGB(r, g, b) packs them as r + g ×
    ''' 256 + b × 65,536, so RGB(255, 0, 0) is 255 and RGB(0, 0, 255) is 16,711,680. Excel's
    ''' Interior.Color reads that same layout. Color.FromArgb(r, g, b) takes the same three parts
    ''' but builds a System.Drawing.Color instead.
    ''' </summary>
    Public RGBC1 As Short
    Public RGBC2 As Short
    Public RGBC3 As Short
    Public RGBLG1 As Short
    Public RGBLG2 As Short
    Public RGBLG3 As Short
    Public RGBVLG1 As Short
    Public RGBVLG2 As Short
    Public RGBVLG3 As Short
    Public RGBMG1 As Short
    Public RGBMG2 As Short
    Public RGBMG3 As Short
    Public RGBGR1 As Short
    Public RGBGR2 As Short
    Public RGBGR3 As Short
    Public RHS As Short
    Public RHS1 As Short
    Public RHS2 As Short
    Public RoundWhole As Short
    Public RptNbr As Short
    Public RptODBC As Short
    Public RptNbrPos As Short
    Public RptFavPos As Short
    Public RptARPos As Short
    Public RptEssPos As Short
    Public RptNamePos As Short
    Public RunListNbr As Short
    Public RunNbr As Short
    Public RunReportJBCol As Boolean
    Public Salesub As Integer
    Public SalesByCustomer As String
    Public SalesByDate As Boolean
    Public SalesBySource As Boolean
    Public SalesFound As Short
    Public SalesV As Decimal
    Public SalesPerson As String
    Public SalesPersonTotalsOnly As Short
    Public SampleContextID As Short
    Public SearchNames() As String
    Public SearchRptNbrPos As Short
    Public SearchRptARPos As Short
    Public SearchRptEssPos As Short
    Public SearchRptNamePos As Short
    Public SelectDebtor As Integer
    Public SelectIdentifiers As Short
    Public SelectJobs As Boolean
    Public SelectedBarCodeField As Short
    Public SelectedGroupNbr As Short
    Public SelectedCardID As Integer
    Public SelectedCardUID As String
    Public SelectedCardSub As Integer
    Public SelectedCustSub As Integer
    Public SelectedCurrCode As String
    Public SelectedCustList As Short
    Public SelectedCustListID As Integer
    Public SelectedFunctionName As String
    Public SelectedFunctionType As String
    Public SelectedGroup As String
    Public SelectedItemList As Short
    Public SelectedJob As String
    Public SelectedJobSub As Integer
    Public SelectedJobType As String
    Public SelectedList As Short
    Public SelectedListID As Integer
    Public SelectedList1Text As String
    Public SelectedList2Text As String
    Public SelectedList3Text As String
    Public SelectedLocationCode As String
    Public SelectedMonth As Short
    Public SelectedPriceLevel As Short
    Public SelectedSPName As String
    Public SelectedSPSub As Short
    Public SelectedSupplSub As Short
    Public SelectedSupplier As String
    Public SelectedYear As Short
    Public SellPriceTiers As String
    Public SeparateItems As Integer
    Public SeparateOrderCols As Short
    Public SeparateOutputFiles As Short
    Public SettingUpLabelValues As Short
    Public SetOrderCOS As Short
    Public ShipSub As Short
    Public SingleCurrency As Short
    Public SortListText As String
    Public Started As Short
    Public SheetName As String
    Public SheetStarted As Short
    Public ShowAccPercent As Short
    Public ShowAccountType As String
    Public ShowAlertsOnly As Short
    Public ShowAvailable As Short
    Public ShowBelowReOrder As Boolean
    Public ShowCurrentStock As Short
    Public ShowForeignCurrency As Short
    Public ShowItemCode As Short
    Public ShowItemName As Short
    Public ShowItemBoth As Short
    Public ShowJobsColumn As Short
    Public ShowList As Short
    Public ShowListID As Integer
    Public ShowFiles As Short
    Public ShowLastCost As Short
    Public ShowLastPurchDate As Short
    Public ShowLastYearRight As Short
    Public ShowLastYearAsBGT As Short
    Public ShowLastYearCol As Short
    Public ShowLastYearVar As Short
    Public ShowLastYearBoth As Short
    Public ShowLastYearMth As Short
    Public ShowLastYearYTD As Short
    Public ShowListText As String 'EM Version
    Public ShowMargins As Short
    Public ShowMemo As Short
    Public ShowMonthTotals As Boolean
    Public ShowNegativeOnly As Boolean
    Public ShowOverdueOnly As Boolean
    Public ShowPercent As Short
    Public ShowDollars As Short
    Public ShowProgress As Short
    Public ShowPromisedDate As Short 'Has sSplitAddr(4), sSplitAddr(5), sSplitAddr(6)
    Public ShowSeparateGP As Boolean 'So does not skip by 2 per customer
    Public ShowSelectedYTD As Short
    Public ShowSeparateColumns As Short
    Public ShowSalesPrice As Short
    Public ShowSupplier As Short
    Public ShowSupplierItem As Short
    Public ShowSupplInvNo As Short
    Public ShowPrtDialog As Short
    Public ShowStatus As Short
    Public ShowThreeYears As Short
    Public ShowTotalOnLeft As Short
    Public ShowTwoColumns As Short
    Public ShowVariance As Short
    Public ShowWithActivityOnly As Short
    Public ShowVarLastYear As Short
    Public SingleJobDefinition As String
    Public SingleV As Single
    Public SomethingPrinted As Short
    Public ShowHours As Short
    Public ShowValue As Short
    Public ShowQty As Short
    Public SPSub As Integer
    Public SPMaxSub As Integer
    Public SeparateLocations As Boolean
    Public SimpleSub As Short
    Public SKReport1 As Short
    Public SKReport2 As Short
    Public SKReport3 As Short
    Public SKReport4 As Short
    Public SKRunMode As String
    ''' <summary>
    ''' Single, so 1.1F widened to Double is 1.100000023841858, and an equality test against the
    ''' Double literal 1.1 is False.
    ''' </summary>
    Public SKVersionNbr As Single
    Public SortLen As Short
    Public SortListNbr As Short
    Public SortSub As Integer
    Public SortList As Short
    Public SortListID As Integer
    Public SortListName As String
    ''' <summary>
    ''' Array.Sort on a String array compares with the current culture. VB's &lt; and = on strings
    ''' compare by character code under the default Option Compare Binary. The two can order the
    ''' same data differently: "a" comes before "B" by culture, but "B" (66) comes before "a" (97)
    ''' by code. Numbers held as text sort character by character, so "10" comes before "9".
    ''' </summary>
    Public SortArray() As String
    ''' <summary>
    ''' These sort options are independent Booleans. Nothing in their declarations keeps only one of
    ''' them True, so several can be set together, and any that are set stay set into the next run.
    ''' </summary>
    Public SortbyAccount As Boolean
    Public SortbyAvailable As Boolean 'Customer Sort
    Public SortbyAverage As Boolean 'ITP/E4
    Public SortByBalance As Boolean
    Public SortByBuiltItem As Boolean
    Public SortByCurrency As Boolean 'In SaleOrder
    Public SortbyCustomer As Boolean 'Customer Sort
    Public SortbyCustomerName As Boolean 'Customer Sort
    Public SortbyCustID As Boolean 'Customer Sort
    Public SortbyCustItem As Boolean 'Sort between different columns
    Public SortbyDate As Boolean 'Customer Sort
    Public SortbyDateInJob As Boolean 'In Job Transactions
    Public SortbyDecrease As Boolean 'Customer Sort
    Public SortbyDueDate As Boolean 'Ordered to be delivered
    Public SortbyPrmDate As Boolean 'Promised delivery/ship date
    Public SortByPercent As Boolean
    Public SortByProfit As Boolean
    Public SortByGroup As Boolean 'In Employee Cards
    Public SortbyIncrease As Boolean 'Customer Sort
    Public SortByInvoice As Boolean 'Invoicenumber
    Public SortbyItem As Boolean 'Customer Sort
    Public SortbyItemCode As Boolean 'Report in Sales Order by Item
    Public SortbyItemName As Boolean 'Report in Sales Order by Item
    Public SortbyJob As Boolean
    Public SortbyJobAccount As Boolean 'Job transactions
    Public SortbyJobName As Boolean 'No JobCode on reports
    Public SortByLocation As Boolean
    Public SortByLocnItem As Boolean
    Public SortByMargin As Boolean
    Public SortbyName As Boolean 'Customer Sort
    Public SortbyReference As Boolean 'Customer Sort
    Public SortbySales As Boolean 'Customer Sort
    Public SortBySalesPerson As Boolean
    Public SortByShipAddress As Boolean 'Customer Sort
    Public SortByShipVia As Boolean 'Customer Sort
    Public SortByState As Boolean 'SalesOrders page
    Public SortBySupplier As Boolean
    Public SortBySupplItem As Boolean
    Public SortByTurnover As Boolean
    Public SortByUnitsWithin As Boolean 'by period
    Public SortByUnitsOverAll As Boolean 'totals
    Public SortbyVolume As Boolean
    Public SortOption As Short 'Customer sort (or General sort)
    Public SortSMOption As Short 'SupplierMovement Sort
    Public SortTBOption As String 'TrialBalance sort
    Public SortTBThird As String
    Public SPSummaryFormat As String
    Public SpacesforZeroValues As Short
    Public SplitComponents As Short
    Public StartCol As Short
    Public StartRow As Integer
    Public StartingUp As Boolean
    Public StepFlag As Short
    Public StockAlertFormat As String
    Public StockAlertReport As String
    Public StockSaleMonths As Short
    Public SubPos As Integer
    Public SubSortOption As String
    Public SubTotalsOnly As Short
    Public SummaryReport As Boolean
    Public SummariseByLocation As Boolean
    Public SummariseGroups As Short
    Public SupplierCustomList1Name As String
    Public SupplierCustomList2Name As String
    Public SupplierCustomList3Name As String
    Public SuppliersHaveBeenReadByID As Boolean
    Public SupplierTerm As String
    Public SupplierTotalsOnly As Short
    Public SupplSub As Short
    Public TabComma As String
    Public TABFile As Boolean
    Public TableError As Boolean
    Public TargetPath As String
    Public TargetFile As String
    Public TargetType As String
    Public TargetTable As String
    Public TaxCodeIsConsolidated As Boolean
    Public TaxCodesRead As Boolean
    Public TickBoxUID() As String
    Public Tabs As Short
    Public TBItemSub As Integer
    Public TempSub As Short
    Public TempTot As Decimal
    Public TempV As Decimal
    Public TextFileFormat As String
    Public ThisLine As Short
    Public ThisMM As Short
    Public TickBoxEntries As Short
    Public TickBoxItemsSelected As Short
    Public TimeOutError As Short
    Public TimesRound As Short
    Public TotalBilledFlag As String
    Public TodayFlipped As String
    Public TotAvailableV As Double
    Public TopPercent As Single
    Public TotAcSub As Short
    Public TotalType As String
    Public TotArySub As Integer
    Public TotItemSubInAry As Integer
    Public TotCustAmount As Decimal
    Public TotCustSales As Decimal
    Public TotCustCost As Decimal
    Public TotCustProfit As Decimal
    ''' <summary>
    ''' Single keeps about 7 significant digits. Whole numbers are exact only up to 16,777,216, and
    ''' adding 1 to that value leaves it unchanged. Values moved between this and the Decimal totals
    ''' nearby are converted, not carried exactly.
    ''' </summary>
    Public TotCustUnits As Single
    Public TotCustFreight As Decimal
    Public TotItemSales As Decimal
    Public TotItemCost As Decimal
    Public TotItemProfit As Decimal
    Public TotItemlines As Integer
    Public TotJobsAllowed As Short
    Public TotLocnItemSub As Short
    Public TotAvCost As Decimal
    Public TotBalance As Decimal
    Public TotOnHandQty As Decimal
    Public TotOnHandVal As Decimal
    Public TotQuoteSub As Short
    Public TotQty As Decimal
    Public TotRptSub As Integer
    Public TotSelectedJobs As Short
    Public TotSimpleSub As Short
    Public TotFreight As Decimal
    Public TotPercent As Decimal
    Public TotProfit As Decimal
    ''' <summary>
    ''' Double is binary, so decimal fractions are not exact: 0.1 + 0.2 gives 0.30000000000000004,
    ''' where Decimal gives 0.3. The same holds for UnitsV, XQty and TotAvailableV.
    ''' </summary>
    Public TotQtySold As Double
    Public TotGST As Decimal
    Public TotITPLSub As Short
    Public TotPayCatgySub As Short
    Public TotRMSub As Short
    Public TotSales As Decimal
    Public TotSalesPersons As Short
    Public TotalSalesV As Decimal
    Public TotSMSub As Short
    Public TotSPSub As Short
    Public TotSupplSub As Short
    Public TotTaxSub As Short
    Public TotTBItems As Integer
    Public TotTBSub As Integer
    Public TotTrnSub As Short
    Public TotUnits As Decimal
    Public TotUserSub As Integer
    Public TotV As Decimal
    Public TotV1 As Decimal
    Public TotV2 As Decimal
    Public TotYTD As Decimal
    Public TotForeignV As Decimal 'Currency
    Public TrdLyrFileRqd As Short
    Public TrnCOS As Decimal
    Public TrnTaxCode As String
    Public TrnExclAmt As Decimal
    Public TrnInclAmt As Decimal
    Public TrnTotal As Decimal
    Public TrnExclAmtForeign As Decimal
    Public TrnInclAmtForeign As Decimal
    Public TrnTotalForeign As Decimal
    Public TrnMargin As Decimal
    Public ToolAction As String
    Public ToolRptNbrPos As Short
    Public ToolRptARPos As Short
    Public ToolRptEssPos As Short
    Public ToolRptNamePos As Short
    Public ToolNames() As String
    Public TotalByAccount As Short
    Public TotalByJob As Short
    Public TotalGroups As Short
    Public TotalLineV As Decimal
    Public TotalReports As Short
    Public TotalSearchs As Short
    Public TotalTools As Short
    Public TotJnlSub As Integer
    Public TotLines As Integer
    Public TotListSub As Short
    Public TotSortSub As Integer
    Public TotalV As Decimal
    Public TotalTax As Decimal 'Currency
    Public TotTotal As Decimal 'Currency
    Public TMLines As Short
    Public TradingNotRqd As Short
    Public Underline As Short
    Public UniqueFileID As String
    Public UnitsOnly As Short
    Public UnitsV As Double
    Public UpdateFlag As Short
    Public UpdateFromExcel As Short
    Public UpdateMYOB As Short
    Public UseActivityNames As Short
    Public UseAddress As Short
    Public UseAccessControl As Short
    Public UseAverageCost As Short
    Public UseCalendarYear As Short
    Public UseCardSPerson As Short
    Public UseColumns As Short
    Public UseCreditLimit As Short
    Public UseDaily As Short
    Public UseWeekly As Short
    Public UseMonthly As Short
    Public UseYearly As Short
    Public UseExcelBgtFile As Short
    Public UseExcelColour As Boolean
    Public UseFormPrice As Short
    Public UseHighLightPercent As Short
    Public UseItemPrice As Short
    Public UseJobBalance As Short
    Public UseJobDetail As Short
    Public UseJobHeader As Short
    Public UseJobLevel As Short
    Public UseLastCost As Short
    Public UseLoadFactor As Boolean
    Public UseInvoices As Short
    Public UseOrders As Short
    Public UsePriorDate As Short
    Public UseQuotes As Short
    Public UseSales As Short
    Public UseSalePrice As Short
    Public UseSalesFile As Short
    Public UseShippingAddress As Short
    Public UseStandardCost As Short
    Public UseStockAccounts As Short
    Public UseTaxNumber As Short
    Public UsingCustGroup As Short
    Public UsingItemGroup As Short
    Public UseOnlyFromDate As Short
    Public UseOnlyToDate As Short
    Public UsePromisedDate As Short
    Public UserAccessActive As Boolean
    Public UserCountry As String
    Public UserIsPrineLia As Boolean
    Public UserLockNbr As String
    Public UserKey As String
    Public UserName As String
    Public UseQuoteFile As Short
    Public UserSub As Short
    Public UsingForeignCurrency As Short
    Public UsingProgramDataFolder As Boolean 'Flag to indicate whether Settings Path in Program Data or Program Files
    ''' <summary>
    ''' VB evaluates a Decimal combined with a Single in Single. Value1 plus a Decimal total is
    ''' therefore computed to about seven significant digits before the result is stored back in any
    ''' Decimal field.
    ''' </summary>
    Public Value1 As Single
    Public Value2 As Single
    Public Value3 As Single
    Public ValueOnly As Short
    Public VarianceCol As String
    Public VolumeFieldNbr As Short
    Public VolumeMultiplier As Double
    Public WarnNoListSelected As Short
    ''' <summary>
    ''' .NET custom date format strings are case-sensitive: "MM" is the month and "mm" is minutes.
    ''' Format(d, "dd/mm/yyyy") therefore puts the minutes in the middle. Where this text feeds
    ''' Format or ToString, its letter case decides which part is printed.
    ''' </summary>
    Public WinDateFormat As String
    Public WindowsVersion As String
    Public XApplied As Decimal
    Public XAmtApplied As Decimal
    Public XAmtAppliedForeign As Decimal
    Public XAmountPaid As Decimal
    Public XAmountPaidForeign As Decimal
    Public XAmt As Decimal
    Public XAvCost As Decimal
    Public XAmtForeign As Decimal
    Public XLLastCol As Short
    Public XQty As Double
    Public XPrice As Decimal
    Public XPriceForeign As Decimal
    Public XDiscount As Decimal
    Public XFinYr As Short
    Public XPeriod As Short
    Public XAmount As Decimal
    Public XCardSub As Integer
    Public XItemSub As Integer
    Public XAcLevel As Short
    Public XBalance As Decimal
    Public XBalanceForeign As Decimal
    Public XLCol As Short
    ''' <summary>
    ''' An .xlsx worksheet has 1,048,576 rows and 16,384 columns, and the older .xls format has
    ''' 65,536 rows and 256 columns. XLRow, as an Integer, covers either row limit. XLCol, as a
    ''' Short, covers either column limit.
    ''' </summary>
    Public XLRow As Integer
    Public XCrtSellPerUnit As Decimal
    Public XExpenseAcCode As String
    Public XCostofSalesAcCode As String
    Public XIncomeAcCode As String
    Public XInventoryAcCode As String
    Public XAccountUID As String
    Public XCardUID As String
    Public XCatgyUID As String
    Public XCOS As Decimal
    Public XGST As Decimal
    Public XSales As Decimal
    ''' <summary>
    ''' Converting a Single to Decimal keeps at most seven significant digits. A quantity moved from
    ''' here into a Decimal total such as TotOnHandQty is rounded to that precision, and XQty, a
    ''' Double, converts to Decimal with a different precision again.
    ''' </summary>
    Public XQtyOH As Single
    Public XValOH As Decimal
    Public XCreditLimit As Decimal 'In Customer Card
    Public sCrtUID As String
    Public sCrtCurrencyUID As String
    ''' <summary>
    ''' Guid is a value type, so these fields start as Guid.Empty and can never be Nothing. A "not
    ''' set" check has to compare against Guid.Empty.
    ''' </summary>
    Public XCrtAcGuid As Guid
    Public XCatgyGUID As Guid
    Public XCrtCustGuid As Guid
    Public XCrtGuid As Guid
    ''' <summary>
    ''' Typed Guid, although it carries the sCrt prefix of the surrounding String fields; sCrtUID
    ''' and sCrtCurrencyUID above are Strings.
    ''' </summary>
    Public sCrtLocnGuid As Guid
    Public XCrtSPersonGuid As Guid
    Public XCurrencyGuid As Guid
    Public XSaleGUID As Guid
    Public XPurchaseGuid As Guid
    Public XCurrencyCode As String
    Public XCustUID As String
    Public XDouble As Double
    Public XExchRate As Decimal
    Public XFreight As Decimal
    Public XFreightForeign As Decimal
    Public XGroupID As Integer
    Public XGroupUID As String
    Public XGSTAmt As Decimal
    Public XGSTAmtForeign As Decimal
    Public XExclAmt As Decimal
    Public XInclAmt As Decimal
    Public XInclTot As Decimal
    Public XItemGuid As Guid
    Public XItemUID As String
    Public XJobUID As String
    Public XJobGuid As Guid
    Public XJobLevel As Short
    Public XJobParentID As Integer
    Public XLDescr As String
    Public XLFile As String
    Public XLPath As String
    Public XListID As Integer
    Public XList1ID As Integer
    Public XList2ID As Integer
    Public XList3ID As Integer
    Public XLocnGuid As Guid
    ''' <summary>
    ''' A 32-bit Integer, not Long; NLong is the 64-bit one.
    ''' </summary>
    Public XLong As Integer
    Public XMth As Short
    Public XPmtUID As String
    Public XSaleID As Integer
    ''' <summary>
    ''' Guid.ToString gives lower-case hyphenated text, so comparing it with = against an upper-case
    ''' UID string is False even for the same identifier. Guid.Parse throws FormatException on
    ''' malformed text, while Guid.TryParse returns False, leaves Guid.Empty and accepts either
    ''' case.
    ''' </summary>
    Public XSaleUID As String
    Public XSalespersonUID As String
    Public XSourceID As Integer
    Public XSourceUID As String
    Public XSupplierUID As String
    Public XTaxCodeGUID As Guid
    Public XTaxCodeUID As String
    Public XTaxRate As Decimal
    Public XTotalAmount As Decimal
    Public XTotalLines As Decimal
    Public XTotalTax As Decimal
    Public XTotalTaxForeign As Decimal
    Public XUnitPrice As Double
    Public XYear As Short
    ''' <summary>
    ''' XExchRate is Decimal and XCurrRate is Double. An amount multiplied by XCurrRate becomes a
    ''' Double even when the amount is Decimal, so the same conversion can produce slightly
    ''' different figures depending on which rate field carries it.
    ''' </summary>
    Public XCurrRate As Double
    Public YearValue As Decimal
    Public YTDFormat As String
    Public YtdOkay As Short
    Public YtdV As Decimal
    ''' <summary>
    ''' Public module fields are visible to every procedure in the project. A procedure that
    ''' declares a local of the same name hides the field. One that does not shares it, so a called
    ''' routine that changes one of these also changes it for its caller.
    ''' </summary>
    Public I As Integer
    ''' <summary>
    ''' A For loop that uses one of these fields as its counter leaves it one step past the bound.
    ''' After For J = 1 To 10 ends normally, J is 11, and that value stays in the field for any
    ''' later code that reads it.
    ''' </summary>
    Public J As Integer
    ''' <summary>
    ''' There is one copy of each of these for the whole process, across all threads. Two pieces of
    ''' code running at the same time on different threads would read and overwrite the same
    ''' counter.
    ''' </summary>
    Public K As Integer
    Public L As Integer
    Public M As Integer
    ''' <summary>
    ''' Where these day, month and year parts build a date, DateSerial rolls out-of-range parts
    ''' over. DateSerial(y, 13, 1) is the first of January of the following year, and day 30 of
    ''' February moves into March. New DateTime(y, 2, 30) throws ArgumentOutOfRangeException
    ''' instead.
    ''' </summary>
    Public DD As Short
    Public MM As Short
    Public YY As Short
    Public DD1 As Short
    Public MM1 As Short
    Public YY1 As Short
    ''' <summary>
    ''' Where these fields hold Excel column letters, the letters carry like digits in base 26 with
    ''' no zero. Column 26 is "Z", 27 is "AA", 52 is "AZ" and 53 is "BA", so a column number turned
    ''' into letters needs that carry and not a single character offset.
    ''' </summary>
    Public AcCodeCol As String
    Public AcNameCol As String
    Public AddressCol As String
    Public AvailableCol As String
    Public AmountCol As String
    Public AmtPaidCol As String
    Public AvCostCol As String
    Public BalanceCol As String 'String for column or 'blank'
    Public BarCodeCol As String
    Public BlankCol As String
    Public CatgyCol As String
    Public CardNameCol As String
    Public CommittedCol As String 'String for column or 'blank'
    Public CityCol As String
    Public CostCol As String
    Public CreditCol As String
    Public CurrencyCol As String
    Public CustCodeCol As String
    Public CustNameCol As String
    Public CustListCol As String
    Public DateCol As String
    Public DebitCol As String
    Public DescrCol As String
    Public DiffCol As String
    Public DiscCol As String
    Public DueDateCol As String 'String for column or 'blank'
    Public EmailCol As String
    Public ExpenseCol As String
    Public GSTCol As String
    Public InvNoCol As String
    Public ItemCodeCol As String
    Public ItemNameCol As String
    Public ItemDescrCol As String
    Public JobCol As String
    Public JobCodeCol As String 'String for column or 'blank'
    Public JobNameCol As String
    Public LastMTHCol As String
    Public LastYTDCol As String
    Public LocnCol As String
    Public MarginCol As String
    Public MemoCol As String 'String for column or 'blank'
    Public NotesCol As String
    Public OnHandCol As String
    Public OrderCol As String 'String for column or 'blank'
    Public PCentCol As String
    Public PriceCol As String
    Public ProfitCol As String
    Public PercentCol As String
    Public PhoneCol As String
    Public PrmDateCol As String
    Public PurchasesCol As String
    Public QtyCol As String
    Public RateCol As String
    Public RefCol As String
    Public SalesCol As String
    Public SrcCol As String
    Public SupplCol As String
    Public SupplInvCol As String
    Public SupplItemCol As String
    Public SupplNameCol As String
    Public ThisMTHCol As String
    Public ThisYTDCol As String
    Public TotalCol As String
    Public UnitsCol As String
    Public ValueCol As String
    Public YTDPercentCol As String
    ''' <summary>
    ''' These are numeric column positions, unlike the letter fields above. Worksheet.Cells(row,
    ''' col) takes the number directly, so column 27 here is the same column as "AA" in A1-style
    ''' Range text.
    ''' </summary>
    Public DescriptionCol As Short
    Public LastCol As Short
    Public NextCol As Short
    Public ProductCol As Short
    Public QuantityCol As Short
    Public UnitPriceCol As Short
    ''' <summary>
    ''' The same sizing rule applies here. A shared index must be within the bounds of every array
    ''' it is used on.
    ''' </summary>
    Public BalSheetAcCode() As String
    Public BalSheetBalance() As Decimal
    Public BalSheetCurrency() As String
    Public BalSheetIsFunds() As Boolean
    Public ProfitLossAcCode() As String
    Public ProfitLossTotal() As Decimal
    Public ProfitLossCurrency() As String
    Public CustomListID() As Integer
    Public CustomListText() As String
    Public CustomListNbr() As Short
    Public CustomListName() As String
    Public CustomListType() As String 'Whether List Type Cust: Supplier Or Item
    Public JobBgt() As Decimal 'Used as array and to receive value from query
    Public TotLinkedTaxSub As Short
    Public MaxLinkedTaxSub As Short
    ''' <summary>
    ''' Where one index addresses several of these arrays, every one of them must have been ReDim'd
    ''' at least that far, or the shorter one throws IndexOutOfRangeException. Elements of the Guid
    ''' array start as Guid.Empty after ReDim.
    ''' </summary>
    Public LinkedGSTCodeGUID() As Guid
    Public LinkedGSTCodeUID() As String
    Public LinkedGSTCode() As String
    Public LinkedGSTDescr() As String
    Public LinkedGSTCollectedUID() As String
    Public LinkedGSTCollectedAcCode() As String
    Public LinkedGSTPaidUID() As String
    Public LinkedGSTPaidAcCode() As String
    Public LinkedGSTRate() As Decimal
    Public LinkedGSTFound() As Short
    Public TotCurrencySub As Short
    Public MaxCurrencySub As Short
    Public CurrencyGUID() As Guid
    Public CurrencyUID() As String
    ''' <summary>
    ''' VB's = on strings is case-sensitive under the default Option Compare Binary, so "usd" =
    ''' "USD" is False. A code lookup in this array finds an entry only when the case matches
    ''' exactly, unless the compared values are brought to one case first or String.Equals is used
    ''' with an ignore-case option.
    ''' </summary>
    Public CurrencyCode() As String
    Public CurrencyName() As String
    ''' <summary>
    ''' These rates are Double, while CurrentRate and XExchRate are Decimal. Copying one into the
    ''' other is a conversion, and a Double converted to Decimal keeps at most 15 significant
    ''' digits.
    ''' </summary>
    Public CurrencyRate() As Double
    Public CurrencySymbol() As String
    Public iFound As Short
    Public iMsgR As Short
    Public iMth As Short
    Public iNbr As Short
    Public DDV As Short
    Public MMV As Short
    Public YYV As Short
    ''' <summary>
    ''' Long, while IssuingAcID, RecipientAcID, AcExchID and XLong are Integer. Storing one of these
    ''' IDs in an Integer field converts with overflow checking and throws OverflowException above
    ''' 2,147,483,647.
    ''' </summary>
    Public GSTCollectedID As Long
    Public GSTPaidID As Long
    ''' <summary>
    ''' String fields start as Nothing. VB's = "" comparison and Len treat Nothing as empty, but
    ''' calling a String method such as .Length or .Trim on it throws NullReferenceException.
    ''' </summary>
    Public sMM As String
    Public sDD As String
    Public sYY As String
    Public sMM1 As String
    Public sDD1 As String
    Public sYY1 As String
    Public sAcInDent As String
    Public sAlphabet As String
    Public sBalanceDate As String
    Public sCallingForm As String
    Public sCardUID As String
    Public sCardName As String
    Public sCeasePrinting As String
    Public sChr As String
    Public sCol As String
    Public sColumns As String
    Public sCrtABN As String
    Public sCrtAcUID As String
    Public sCrtAcCode As String
    Public sCrtAcNbr As String
    Public sCrtAcName As String
    Public sCrtAcType As String
    ''' <summary>
    ''' Short, not String like the other sCrt fields.
    ''' </summary>
    Public sCrtAcLevel As Short
    Public sCrtActivityCode As String
    Public sCrtActivityName As String
    Public sCrtAddress As String
    Public sCrtAddr1 As String
    Public sCrtAddr2 As String
    Public sCrtAddr3 As String
    Public sCrtAddr4 As String
    Public sCrtAddr5 As String
    ''' <summary>
    ''' Numeric text converts differently depending on the function. Val("1,234.50") returns 1,
    ''' because Val stops at the comma and ignores culture. CDec("1,234.50") returns 1234.5 under a
    ''' culture that uses a comma for grouping. Val("") returns 0, while CDec("") throws
    ''' InvalidCastException.
    ''' </summary>
    Public sCrtAmount As String
    Public sCrtAvCost As String
    Public sCrtBalDueDate As String
    Public sCrtCatgy As String
    Public sCrtCatgyCode As String
    Public sCrtCatgyName As String
    Public sCrtCOS As String
    Public sCrtCurrencyCode As String
    Public sCrtCustomer As String
    Public sCrtCustListText As String
    Public sCrtCity As String
    Public sCrtFax1 As String
    Public sCrtList1 As String
    Public sCrtList2 As String
    Public sCrtList3 As String
    Public sCrtState As String
    ''' <summary>
    ''' Kept as text, a value such as "0800" keeps its leading zero. Converting it to a number gives
    ''' 800, and writing that number back to an Excel cell shows 800 unless the cell is formatted as
    ''' text.
    ''' </summary>
    Public sCrtPostCode As String
    Public sCrtPhone1 As String
    Public sCrtPhone2 As String
    Public sCrtPhone3 As String
    Public sProfit As String 'For cardID in ConsolidateFile in ITP
    Public sPcnt As String 'For cardID in ConsolidateFile in ITP
    Public sCrtEmail As String
    Public sCrtContact As String
    Public sCrtBarCode As String
    Public sCrtBuySellInv As String
    Public sCrtCardID As String
    Public sCrtOnHold As String
    Public sCrtPriceLevel As String
    Public sCrtCardName As String
    Public sCategoryCode As String
    Public sCategoryName As String
    Public sCrtComment As String
    Public sCrtCost As String
    Public sCrtCustName As String
    ''' <summary>
    ''' CDate and Date.Parse read text with the current culture. With a year added, 03/04 is 3 April
    ''' under a day-first culture and 4 March under a month-first one, so the same text can give
    ''' different dates on machines with different regional settings. DateTime.ParseExact with a
    ''' fixed format reads it the same way everywhere.
    ''' </summary>
    Public sCrtDate As String
    Public sCrtDescr As String
    Public sCrtDisplayID As String
    Public sCrtField1 As String
    Public sCrtField2 As String
    Public sCrtField3 As String
    Public sCrtGroup As String
    Public sCrtGST As String
    Public sCrtHours As String
    Public sCrtIdentifier As String
    Public sCrtIdentifiers As String
    Public sCrtInvDate As String
    Public sCrtInvNo As String
    Public sCrtInvoiceType As String
    Public sCrtItemCode As String
    Public sCrtItemName As String
    Public sCrtItemDescr As String
    Public sCrtItemListText As String
    Public sCrtJobName As String
    Public sCrtJobDescr As String
    Public sCrtJobUID As String
    Public sCrtLD As String
    Public sCrtLastName As String
    Public sCrtFirstName As String
    Public sCrtLineMemo As String
    Public sCrtList1Text As String
    Public sCrtList2Text As String
    Public sCrtList3Text As String
    Public sCrtItemNbr As String
    Public sCrtLocnCode As String
    Public sCrtLocnName As String
    Public sCrtLocation As String
    Public sCrtMargin As String
    Public sCrtMemo As String
    Public sCrtMonth As String
    Public sCrtName As String
    Public sCrtCountry As String
    Public sCrtOrderNo As String
    Public sCrtPC As String
    Public sCrtPaymentDue As String
    Public sCrtPrice As String
    Public sCrtPrmDate As String
    Public sCrtPurchNo As String
    Public sCrtSalutation As String
    Public sCrtSellUnitMeasure As String
    Public sCrtSource As String
    Public sCrtStreet As String
    Public sCrtSupplName As String
    Public sCrtSPersonUID As String
    Public sCrtSPersonName As String
    Public sCrtSPName As String
    Public sCrtCode As String
    Public sCrtGSTCode As String
    Public sCrtRef As String
    Public sCrtQty As String
    Public sCrtQtyOH As String
    Public sCrtRate As String
    Public sCrtSales As String
    Public sCrtSalesPersonUID As String
    Public sCrtSrc As String
    Public sCrtStatus As String
    Public sCrtSupplInvNo As String
    Public sCrtTaxCodeUID As String
    Public sCrtTaxNumber As String
    Public sCrtTBName As String
    Public sCrtLocnUID As String
    Public sCrtSupplUID As String
    Public sCrtSupplItem As String
    Public sCrtUOM As String
    Public sCurrencyUID As String
    Public sCurrencyText As String
    Public sCrtBaseCode As String
    ''' <summary>
    ''' VB's Split treats the whole delimiter string as one separator: Split("a, b", ", ") gives "a"
    ''' and "b". String.Split with a character array splits on each character instead, so "a,
    ''' b".Split(", ".ToCharArray()) gives "a", an empty string and "b". A tab delimiter is
    ''' ControlChars.Tab.
    ''' </summary>
    Public sDelimiter As String
    Public sDeliveryDate As String
    Public sEndFY As String
    Public sEndFinYearYMD As String
    Public sEndMYOBYearYMD As String
    ''' <summary>
    ''' DateTime.ParseExact(text, "yyyyMMdd", CultureInfo.InvariantCulture) reads this eight-digit
    ''' form the same way on any machine. It throws FormatException for text that is not exactly
    ''' eight digits making a valid date. In that pattern, lower-case mm would mean minutes.
    ''' </summary>
    Public sEndYMD As String
    Public sEntryType As String
    Public sExchAcCode As String
    Public sFirstDigit As String
    Public sFileType As String
    Public sFreightTaxCode As String
    ''' <summary>
    ''' Day-first or month-first date text does not compare in date order as a string. Day-first
    ''' text compares by day first, so day 02 of a later month sorts before day 15 of an earlier
    ''' one. Range tests on such text need it parsed or reordered first.
    ''' </summary>
    Public sFromDate As String
    Public sFromYMD As String
    Public sFromYMDShort As String
    Public sFromYMDLY As String
    Public sFromPrevDate As String
    Public sFromPrevYMD As String
    Public sFlippedFromDate As String
    Public sFlippedToDate As String
    Public sFlippedStartFinYear As String
    Public sFlippedEndFinYear As String
    Public sFlippedPrevFromDate As String
    Public sFlippedPrevToDate As String
    Public sFirstRowChart As String
    Public sFirstRowCustomer As String
    Public sFirstRowItem As String
    Public sFirstRowReport As String
    Public sFirstRowSalesPerson As String
    Public sGroupName() As String
    Public sHdg As String
    Public sIncomeAcCode As String
    Public sExpenseAcCode As String
    Public sInclusive As String
    Public sInventoryAcCode As String
    Public sInvoiceStatus As String
    Public sInvoiceType As String
    Public sIsIndividual As String
    Public sJournalMemo As String
    Public sJournalType As String
    Public sLastAcCode As String
    Public sLastAcName As String
    Public sLastAcType As String
    Public sLastCurrencyCode As String
    Public sLastCurrencyText As String
    Public sLastDate As String
    Public sLastPrmDate As String
    Public sLastDigit As String
    Public sLeftCol As String
    Public sLastCatgyCode As String
    Public sLastCustomer As String
    Public sLastCustName As String
    Public sLastForeignCode As String
    Public sLastGSTCode As String
    Public sLastInvDate As String
    Public sLastInvNo As String
    Public sLastItem As String
    Public sLastItemCode As String
    Public sLastItemName As String
    Public sLastJobCode As String
    Public sLastJobName As String
    Public sLastJob As String
    Public sLastLD As String
    Public sLastLineMemo As String
    Public sLastList1Text As String
    Public sLastList2Text As String
    Public sLastList3Text As String
    Public sLastLocation As String
    Public sLastLocnCode As String
    Public sLastLocnName As String
    Public sLastMemo As String
    Public sLastMonth As String
    Public sLastName As String
    Public sLastNote As String
    Public sLastCardName As String
    Public sLastIdentifier As String
    Public sLastRef As String
    Public sLastRowChart As String
    Public sLastSplit As String
    Public sLastSPName As String
    Public sLastSrce As String
    Public sLastSupplName As String
    Public sLastGroup As String
    Public sLastItemNbr As String
    Public sLastYear As String
    Public sLastYearFrom As String
    Public sLastYearTo As String
    Public sList1Text As String
    Public sList2Text As String
    Public sList3Text As String
    Public sListText As String
    Public sListType As String
    Public sMergeLeftCol As String
    Public sMergeRightCol As String
    Public sNewFile As String
    Public sNote As String
    Public sOldFile As String
    Public sOrderDate As String
    Public sOrderPONbr As String
    Public sOrderComment As String
    Public sPriceLevelID As String
    Public sPriorDate As String
    Public sPurchaseUID As String
    Public sSupplOrdNbr As String
    Public sODBCBeginDate As String
    Public sODBCStartDate As String
    Public sODBCFromDate As String 'ODBC dates changed to text as not changed when MYOB file changed
    Public sODBCToDate As String
    Public sODBCPrevYearFromDate As String 'in dd/mm/yyyy format or yyyymmdd depending on var sBadState
    Public sODBCPrevYearToDate As String
    ''' <summary>
    ''' DateTime.AddDays(-1) crosses month and year ends, so the day before the first of a month
    ''' comes out as the last day of the month before. Subtracting 1 from the eight-digit YYYYMMDD
    ''' number of a first of the month instead leaves day 00, which is not a date.
    ''' </summary>
    Public sAPIFromDateLessOne As String
    Public sAPIPrevFromDateLessOne As String
    Public sAPIToDatePlusOne As String
    Public sAPIPrevToDatePlusOne As String
    Public sPercent As String
    Public sPeriodYMD As String
    Public sPeriodFromYMD As String
    Public sPeriodToYMD As String
    Public sPeriodLYFromYMD As String
    Public sPeriodLYToYMD As String
    Public sRightCol As String
    Public sSaleUID As String
    Public sSelectedCurrencyCode As String
    Public sSelectedCurrencyName As String
    Public sSelectedItems As String
    ''' <summary>
    ''' Typed Object rather than String, so it accepts any value. String operations on it are bound
    ''' at run time and fail then, not at compile time, when the value held is not a string.
    ''' </summary>
    Public sSelectedListName As Object
    Public sSelectedListText As Object
    Public sShipAddress As String
    Public sShipCust As String
    Public sSortListName As String
    ''' <summary>
    ''' Split returns exactly as many elements as there are pieces. Split("a,b,c", ",") has upper
    ''' bound 2, so reading sSplitAddr(4) after such a split throws IndexOutOfRangeException. Split
    ''' on an empty string returns one empty element, not an empty array.
    ''' </summary>
    Public sSplitAddr() As String
    Public sShipVia As String
    Public sSQL As String
    Public sSortOrder As String
    Public sSupplierUID As String
    Public sStartFY As String
    Public sThisYearFrom As String
    Public sToDate As String
    Public sTodaysDate As String
    Public sTotalType As String
    Public sToYMD As String
    Public sToYMDShort As String
    Public sToYMDLY As String
    Public sTrnCardName As String
    Public sTrnDate As String
    Public sTrnJob As String
    Public sTrnMemo As String
    Public sTrnLineMemo As String
    Public sTrnRef As String
    Public sTrnSrce As String
    Public sTxt As String
    Public sTxt1 As String
    Public sTxt2 As String
    Public sTxt3 As String
    Public sTransType As String
    ''' <summary>
    ''' While held as fixed eight-digit YYYYMMDD text, these compare in date order as plain strings,
    ''' so &lt; and &gt; work on them without parsing.
    ''' </summary>
    Public sStartMYOBYearYMD As String 'Start of MYOB year in YYYYMMDD format - not flipped
    Public sStartYMD As String 'Start date of date range in YYYYMMDD format - not flipped
    Public sSummaryType As String 'Customer sort
    Public sUnitofMeasure As String
    Public sUserCurrencyCode As String
    Public sVolumeMultiplierBase As String
    Public sXCurrCode As String
    Public sXCurrName As String
    Public sXCurrSymbol As String
    Public sXCustDisplayID As String
    Public sDateFlipped As String
    Public sXDatePaid As String
    Public sXDateYMD As String 'For Pmt Heading in EM
    Public sXDescr As String
    Public sXGroup As String
    Public sXGSTCode As String
    Public sXInvDate As String
    Public sXInvNo As String
    Public sXInvTypeID As String 'in SaleOrders
    Public sXItemDescr As String
    Public sXItemNbr As String
    Public sXItemCode As String
    Public sXItemName As String
    Public sXItemGroup As String
    Public sXJob As String
    Public sXJobNbr As String
    Public sXLineMemo As String
    Public sXLocnIdent As String
    Public sXLocnName As String
    Public sXMemo As String
    Public sXMonth As String
    Public sXName As String
    Public sXPONbr As String
    Public sXDueDate As String
    Public sXPrmDate As String
    Public sXRef As String
    Public sXSrce As String
    Public sXTypeID As String 'for Saves in Simple Transactions
    Public sXSalesPerson As String
    Public sXStatus As String
    Public sXSub As String
    Public sXSupplInv As String
    Public sXThisDate As String
    Public sXFromDate As String
    Public sXToDate As String
    Public sXYear As String
    Public sLastUID As String 'With When.vb to see if last is same
    Public sXBought As String
    Public sXInventory As String
    Public sXSold As String
    Public AccountGroup() As String
    Public UserIDName() As String
    Public UserIDReport() As String
    Public AllowAPI As Boolean
    Public APIDriver As Boolean 'If true then opens path to API .csv Files
    Public APISub As Integer
    Public APIKey As String
    Public APISecret As String
    Public APIUsername As String
    Public APIUserID As String
    Public APIPassword As String
    Public APIRemote As String
    Public APIConfigText As String
    Public APILocation As String
    Public APIAccessToken As String
    Public APICloud As Boolean
    Public APIClientID As String
    Public APICLientSecret As String
    Public APIRefreshToken As String
    Public APIScope As String
    Public APIServerName As String
    Public APITokenURL As String
    Public APIUserURL As String
    Public APIWebAddress As String
    ''' <summary>
    ''' The SDK configuration and company file objects start as Nothing. Any use that dereferences
    ''' them before they are assigned throws NullReferenceException.
    ''' </summary>
    Public APIConfig As MYOB.AccountRight.SDK.ApiConfiguration
    Public APIDataFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Public APIFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Public APIFileUID As String
    Public APIBuild As String
    Public APIFromVersion As String
    Public APIToVersion As String
    Public API_Item_Sales_Read As Short 'Needs to reset to 0 after all items read
    Public API_Service_Sales_Read As Short 'Needs to reset to 0 after all items read
    Public API_Prof_Sales_Read As Short 'Needs to reset to 0 after all items read
    Public API_TimeBilling_Sales_Read As Short 'Needs to reset to 0 after all items read
    Public API_Misc_Sales_Read As Short 'Needs to reset to 0 after all items read
    Public APITableTransRead As Boolean
    ''' <summary>
    ''' The row parts here are Strings, while XLRow and StartRow are Integer. Joining with &amp;
    ''' converts numbers without padding, so "B" &amp; 2 &amp; ":" &amp; "D" &amp; 9 gives "B2:D9",
    ''' the A1-style text that Worksheet.Range accepts.
    ''' </summary>
    Public sFirstCol As String 'KwikTag Labels
    Public sLastCol As String
    Public sFirstRow As String
    Public sLastRow As String
    Public sRange As String
    Public BoxWidth As Double
    Public BoxDepth As Double 'Kwik Tag Labels
    Public CrtXPos As Short
    Public CrtYPos As Short
    Public LHTXPos As Short 'Left Hand Top X Co-ord
    Public LHTYPos As Short
    Public RHTXPos As Short
    Public RHTYPos As Short
    Public LHBXPos As Short 'Left Hand Bottom X Co-ord
    Public LHBYPos As Short
    Public RHBXPos As Short
    Public RHBYPos As Short
    ''' <summary>
    ''' Path.Combine returns its second part unchanged when that part is rooted:
    ''' Path.Combine("C:\Data", "D:\in.csv") is "D:\in.csv". A file field holding a full path
    ''' therefore overrides its folder field. Either part left as Nothing makes Path.Combine throw
    ''' ArgumentNullException, while &amp; treats Nothing as an empty string.
    ''' </summary>
    Public ACCUploadPath As String
    Public ACCUploadFile As String
    Public ACTCodePath As String
    Public ACTCodeFile As String
    Public AttachmentPath As String
    Public AttachmentFile As String
    Public ConsPATH As String
    Public ConsFile As String
    Public CUSTORDERPath As String
    Public CUSTORDERFile As String
    Public CustSalesPath As String
    Public CustSalesFile As String
    Public EmailListPath As String
    Public EmailListFile As String
    Public FSTUploadPath As String
    Public FSTUploadFile As String
    Public ItemSalesFile As String
    Public ItemSalesPath As String
    Public GLBGTPath As String
    Public GLBGTFile As String
    Public JOBBGTPath As String
    Public JOBBGTFile As String
    Public PCHSUMPath As String
    Public PCHSUMFile As String
    Public PROGRESSPath As String
    Public PROGRESSFile As String
    Public QUOTESPath As String
    Public QUOTESFile As String
    Public SupplOrderPath As String
    Public SupplOrderFile As String
    Public TRDACPath As String
    Public TRDACFile As String
    Public InvcShowValues As Short 'InvcAmount, InvcPrice, InvcTotal (Kwiktag)
    Public LblEject As String
    Public LblLineSpaces As Short
    Public LabelsToSkip As Short 'Number to be skipped (Excel entries)
    Public LabelsPerItem As Short 'Number of labels to be printed (Excel entries)
    Public LabelFileOpen As Short
    Public LabelLineIsBarcode As Short
    Public LabelSetupValuesChecked As String 'Identifies when user presses escape or OK on LabelSetup and prints labels
    Public LP_CodetoPrint As String 'To retreive Code from calling program
    Public LP_PaperSize As String 'Variable send from VS and returned as selection from LabelPrint
    ''' <summary>
    ''' Integer, while NbrCopies and PrnCopies are Short. A count copied from here into either of
    ''' those throws OverflowException above 32,767.
    ''' </summary>
    Public LP_Copies As Integer
    Public LP_BarCodeFontSize As Short
    Public LP_PrinterName As String
    ''' <summary>
    ''' &amp;HF is 15. With this command dwData carries a numeric context ID, and the help file must
    ''' map that ID to a topic; an ID with no mapping opens no topic.
    ''' </summary>
    Public Const HH_HELP_CONTEXT As Integer = &HF ' CHM file use CONTEXT.
    ''' <summary>
    ''' Declared Ansi with the "HtmlHelpA" entry point, so pszFile is converted to the system ANSI
    ''' code page before the call. Characters in the help file path that the code page cannot
    ''' represent are replaced, and such a path cannot be opened. The return value is the help
    ''' window handle, or zero when the viewer could not open the file or topic.
    ''' </summary>
    Declare Ansi Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
End Module
