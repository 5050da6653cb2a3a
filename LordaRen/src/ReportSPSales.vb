' Declares the state shared by the module's report-building methods: one- and two-dimensional
' arrays with no bounds yet, running totals of type Decimal, Single and Double, Short counters,
' Boolean switches and String fields. Every method of the module reads and writes these fields
' directly, so a total or array keeps its contents between calls until some code resets it. The
' Public fields can also be reached from anywhere in the project. Option Strict Off allows the
' implicit conversions between the mixed numeric types below.
Option Strict Off
Option Explicit On
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Partial Module ReportSPSales

    ''' <summary>
    ''' Being Const, this value is fixed at compile time and copied into each place that uses it, so
    ''' it cannot be changed at run time.
    ''' </summary>
    Private Const V As String = "LAB"
    ''' <summary>
    ''' Because it starts as an empty string rather than Nothing, string methods can be called on it
    ''' even before any code assigns it.
    ''' </summary>
    Public sCrtTBName As String = ""
    ''' <summary>
    ''' These Public totals can be changed from any module, so a caller that accumulates into them
    ''' must clear them itself before each run.
    ''' </summary>
    Public TotMthCustSales As Decimal
    Public TotMthCustCost As Decimal
    Public TotMthCustProfit As Decimal
    ''' <summary>
    ''' Units are held as Single, which keeps only about seven significant digits, so a large
    ''' running count stops growing by one: 16777216 + 1 is still 16777216 in Single.
    ''' </summary>
    Public TotMthCustUnits As Single
    Public TotMthCustFreight As Decimal
    Public CustItemLines As Integer
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until ReDim sizes them, and indexing one earlier
    ''' throws NullReferenceException. A ReDim without Preserve also clears every element.
    ''' </summary>
    Public ArySalesPerson() As String
    Public ArySalesPersonUID() As String
    Public ArySPTotSales() As Decimal
    Public ArySPCustBudget() As Decimal
    ''' <summary>
    ''' Nothing here ties the lengths of these arrays together, so code that walks several of them
    ''' with one subscript must size each one to cover that subscript.
    ''' </summary>
    Private SPSortArray() As String
    Private ArySaleUID() As String
    Private CustSPersonUID() As String
    Private CustCreditLimit() As Decimal
    Private MonthPercents() As Double
    Private ArySPerson() As String
    Private AryCustomerName() As String
    Private AryCustomerUID() As String
    ''' <summary>
    ''' These Integer arrays start with 0 in each element once sized, not Nothing, so an unset
    ''' element cannot be told apart from a real zero.
    ''' </summary>
    Private AryItemUID() As Integer
    Private AryItemCode() As String
    Private AryItemName() As String
    Private AryItemSupplierID() As Integer
    Private AryItemSupplierUID() As Integer
    Private AryInvNo() As String
    Private AryMthSales() As Decimal
    Private AryMthCost() As Decimal
    Private AryMthProfit() As Decimal
    Private AryMthQtySold() As Single
    Private AryMthFreight() As Decimal
    Private ArySales() As Decimal
    Private AryCost() As Decimal
    Private AryProfit() As Decimal
    Private AryQtySold() As Single
    Private AryCustPONbr() As String
    ''' <summary>
    ''' This freight array is Single while the monthly freight array is Decimal. With Option Strict
    ''' Off, copying between them converts silently, e.g. Decimal 0.1 becomes the nearest Single,
    ''' 0.100000001…, so sums can drift in the last cents.
    ''' </summary>
    Private AryFreight() As Single
    Private AryInvType() As String
    Private AryInvStatus() As String
    ''' <summary>
    ''' Short elements hold only -32768 to 32767.
    ''' </summary>
    Private AryTBItemSub() As Short
    Private AryJob() As String
    Private AryCreditLimit() As Decimal
    Private AryForeignCode() As String
    Private SPBTotalBudget() As Decimal
    Private SPCSPerson() As String
    Private SPCCustSub() As Integer
    Private SPCSaleUID() As String
    Private SPCAccount() As String
    Private SPCMthOpen() As Decimal
    Private SPCMthClosed() As Decimal
    Private SPCMthOrders() As Decimal
    Private SPCTotal() As Decimal
    Private SPCOpen() As Decimal
    Private SPCClosed() As Decimal
    Private SPCOrders() As Decimal
    Private SPCBalance() As Decimal
    Private SPSSaleUID() As String
    Private ShipAddInvNo() As String
    Private ShipAddDate() As String
    Private ShipCustName() As String
    Private ShipSaleID() As Integer
    Private ShipSaleUID() As String
    Private SumSPerson() As String
    ''' <summary>
    ''' Two-dimensional arrays must be ReDim'd with both bounds before use, and ReDim Preserve can
    ''' change only the last dimension, so the first dimension has to be right when the array is
    ''' first sized.
    ''' </summary>
    Private SumMthSales(,) As Decimal
    Private SumMthCost(,) As Decimal
    Private SumMthProfit(,) As Decimal
    Private SumMthQtySold(,) As Single
    Private SumMthFreight(,) As Decimal
    Private SumMthOrders(,) As Decimal
    Private SumSales(,) As Decimal
    Private SumCost(,) As Decimal
    Private SumProfit(,) As Decimal
    Private SumQtySold(,) As Single
    ''' <summary>
    ''' Unlike its Decimal neighbours, this array holds Single, so amounts copied in lose precision
    ''' beyond about seven significant digits.
    ''' </summary>
    Private SumFreight(,) As Single
    Private SumOrders(,) As Decimal
    Private LABTotal(,) As Decimal
    Private LAB0Total(,) As Decimal
    Private LABPSTotal(,) As Decimal
    Private GrLABTotal() As Decimal
    Private GrLAB0Total() As Decimal
    Private GrLABPSTotal() As Decimal
    Private TempTotal() As Decimal
    Private GrTempTotal() As Decimal
    Private TotMthAvCost As Decimal
    Private TotMthSales As Decimal
    Private TotMthCost As Decimal
    Private TotMthPercent As Decimal
    Private TotMthProfit As Decimal
    Private TotMthFreight As Decimal
    Private TotMthBalance As Decimal
    Private TotMthQtySold As Single
    Private BigGRSales As Decimal
    Private BigGRMthSales As Decimal
    Private NorritoExcludedSales As Decimal
    Private BudgetAnnual As Decimal
    Private BudgetMth As Decimal
    Private BudgetYtd As Decimal
    Private CrBal As Decimal
    Private OpeningBal As Decimal
    ''' <summary>
    ''' Short counters and subscripts overflow past 32767. With integer overflow checks on, which is
    ''' the default, this throws OverflowException rather than wrapping.
    ''' </summary>
    Private CrtSaleSub As Short
    ''' <summary>
    ''' When True is assigned to a Short field under Option Strict Off, it stores -1, so a test
    ''' against True works but a test against 1 does not.
    ''' </summary>
    Private DontNeedSP As Short
    Private ForeignTotMthSales As Decimal
    Private ForeignTotMthCost As Decimal
    Private ForeignTotMthProfit As Decimal
    Private ForeignTotMthUnits As Decimal
    Private ForeignTotMthFreight As Decimal
    Private GotBalance As Short
    Private ImageSub As Short
    Private ImageLAB As Short
    Private ImageLAB0 As Short
    Private ImageLABPS As Short
    Private ImageTextType As String
    Private ImageSPSub As Short
    Private IncludeJobCol As Short
    Private InvItemLines As Short
    Private InvSub As Short
    Private ItemLines As Short
    Private ItemTotals As Short
    Private ItemSales As Decimal
    Private ItemCost As Decimal
    Private ItemProfit As Decimal
    ''' <summary>
    ''' The item quantity is Double while the item money totals are Decimal, and mixing them in one
    ''' expression converts implicitly with Option Strict Off.
    ''' </summary>
    Private ItemQtySold As Double
    Private LastSPSub As Short
    Private LABName As String
    Private LAB0Name As String
    Private LABPSName As String
    Private LHSCol As String
    Private MaxSPCSub As Short
    Private MaxSalesPersonSub As Short
    ''' <summary>
    ''' Boolean fields start as False until some code sets them.
    ''' </summary>
    Private MergeSalesPersons As Boolean
    Private MthBudgetV As Decimal
    Private YtdBudgetV As Decimal
    Private NbrBlanksExcluded As Short
    Private NbrInvoices As Short
    Private NbrSPersons As Short
    Private NbrTypes As Short
    Private NewSPerson As Short
    Private PrintFreight As Short
    Private PrintGrTots As Short
    Private ProcessNbr As Short
    Private RHSCol As String
    Private SaleUIDSub As Short
    Private SalesPersonSub As Short
    Private SelectedFound As Boolean
    Private SummaryFormat As String
    Private TotalPercent As Double
    Private TotalType As String
    Private TotSaleUIDSub As Short
    Private TotSPCSub As Short
    Private TotSPersons As Short
    Private TotSalesPersonSub As Short
    Private SPDLoading As Short
    Private SPOkay As Short
    Private SPRecordUID As String
    Private SPSortSub As Short
    Private ThisType As Short
    Private TotAmtPd As Decimal
    Private TotalsOnly As Short
    Private TotalTypes As Short
    Private TotElements As Short
    Private TotShipSub As Short
    Private TotSPSortSub As Short
    Private UnitsRpt As Short
    Private UseShipAddr As Short
    Private WantItemSubTot As Short
    Private XCustSub As Short
    ''' <summary>
    ''' Xrs is a Double and starts at 0. Dividing a Decimal by it converts through Double, and
    ''' dividing by 0 gives infinity rather than an exception.
    ''' </summary>
    Private Xrs As Double
    Private ProcessingNoSP As Short
    Private SPCSub As Short
    Private GrMthSales As Decimal
    Private GrMthOpen As Decimal
    Private GrMthClosed As Decimal
    Private GrMthOrders As Decimal
    Private GrSales As Decimal
    Private GrOpen As Decimal
    Private GrClosed As Decimal
    Private GrOrders As Decimal
    Private GrBalance As Decimal
    Private GrMthBudget As Decimal
    Private GrMthTotSales As Decimal
    Private GrMthTotCost As Decimal
    Private GrMthTotProfit As Decimal
    Private GrMthTotFreight As Decimal
    Private GrMthTotUnits As Decimal
    ''' <summary>
    ''' Two grand totals here are Double among Decimal ones, so adding a Double to a Decimal under
    ''' Option Strict Off converts implicitly and can round.
    ''' </summary>
    Private GrMthTotOnHand As Double
    Private GrMthTotSOHValue As Double
    Private GrYtdBudget As Decimal
    Private GrTotSales As Decimal
    Private GrTotCost As Decimal
    Private GrTotProfit As Decimal
    Private GrTotFreight As Decimal
    Private GrTotUnits As Decimal
    Private GrTotOnHand As Double
    Private GrTotSOHValue As Double
    Private GrTotBalance As Decimal
    Private TotMthSPSales As Decimal
    Private TotMthSPOpen As Decimal
    Private TotMthSPClosed As Decimal
    Private TotMthSPOrders As Decimal
    Private TotSPSales As Decimal
    Private TotSPOpen As Decimal
    Private TotSPClosed As Decimal
    Private TotSPOrders As Decimal
    Private TotSPBalance As Decimal
    Private TempSales As Decimal
    Private TempCost As Decimal
    Private TempProfit As Decimal
    Private TempQtySold As Double
    Private TotInvSales As Decimal
    Private TotInvCost As Decimal
    Private TotInvProfit As Decimal
    Private TotInvUnits As Double
    Private SPMthBudget As Decimal
    Private SPMthSales As Decimal
    Private SPMthCost As Decimal
    Private SPMthProfit As Decimal
    Private SPMthQtySold As Double
    Private SPMthFreight As Decimal
    Private SPYtdBudget As Decimal
    Private SPSales As Decimal
    Private SPCost As Decimal
    Private SPProfit As Decimal
    Private SPQtySold As Double
    Private SPFreight As Decimal
    ''' <summary>
    ''' String fields with no initializer start as Nothing. VB's &amp; and = "" treat Nothing as an
    ''' empty string, but calling a method such as Trim on one throws NullReferenceException.
    ''' </summary>
    Private sCrtJob As String
    Private sCurrentCustName As String
    Private sCurrentItemCode As String
    Private sCurrentItemName As String
    Private sCrtFirstRow As String
    Private sCrtMthBudget As String
    Private sCrtMthSales As String
    Private sCrtMthCost As String
    Private sCrtMthProfit As String
    Private sCrtMthFreight As String
    Private sCrtMthPercent As String
    Private sCrtMthAvCost As String
    Private sCrtMthOpen As String
    Private sCrtMthClosed As String
    Private sCrtMthOrders As String
    Private sCrtMthUnits As String
    Private sCrtYtdBudget As String
    Private sCurrentSales As String
    Private sCurrentCost As String
    Private sCurrentProfit As String
    Private sCurrentFreight As String
    Private sCurrentPercent As String
    Private sCurrentAvCost As String
    Private sCurrentOpen As String
    Private sCurrentClosed As String
    Private sCurrentOrders As String
    Private sCurrentUnits As String
    Private sCurrentBalance As String
    Private sCurrentPONbr As String
    Private sCurrentSPerson As String
    Private sCrtSPerson As String
    Private sFirstRowCurrency As String
    Private sSelectListName As String
    Private sTotalName As String

    ''' <summary>
    ''' These column fields are also Nothing until assigned, so each must be set before it is used
    ''' to build a range or cell reference.
    ''' </summary>
    Private GapCol As String
    Private SPNameCol As String
    Private ItemCodeCol As String
    Private ItemNameCol As String
    Private InvDateCol As String
    Private MthBgtCol As String
    Private MthSalesCol As String
    Private MthCostCol As String
    Private MthProfitCol As String
    Private MthFreightCol As String
    Private MthPCentCol As String
    Private MthUnitsSoldCol As String
    Private MthAvCostCol As String
    Private YtdBgtCol As String
    Private PurchOrderCol As String
    Private FreightCol As String
    Private PCentCol As String
    Private UnitsSoldCol As String
    Private AvCostCol As String
    Private StatusCol As String
    Private OpenCol As String
    Private ClosedCol As String
    Private OrdersCol As String
    Private MthOpenCol As String
    Private MthClosedCol As String
    Private MthOrdersCol As String

    ''' <summary>
    ''' These grand-total strings are initialized to "", unlike the fields above, so they can be
    ''' concatenated or measured safely before the first assignment.
    ''' </summary>
    Private sGrMthBudget As String = ""
    Private sGrYtdBudget As String = ""
    Private sGrSales As String = ""
    Private sGrCost As String = ""
    Private sGrPercent As String = ""
    Private sGrProfit As String = ""
    Private sGrUnits As String = ""
    Private sGrMthSales As String = ""
    Private sGrMthCost As String = ""
    Private sGrMthPercent As String = ""
    Private sGrMthProfit As String = ""
    Private sGrMthUnits As String = ""
    ''' <summary>
    ''' Like the other initialized strings, this keeps "" only until code assigns it. As a module
    ''' field, it then keeps its last value across report runs.
    ''' </summary>
    Private sSortListName As String = ""

End Module
