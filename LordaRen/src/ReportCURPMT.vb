' Holds the report module's working state as Private module-level fields, shared by every
' procedure in the module: arrays grouped by record kind (purchases, sales, spend-money entries,
' monthly rows, currencies, customer receipts), Short counters beside them, and Decimal
' accumulators for the total lines. The arrays are declared without bounds, so each stays Nothing
' until it is sized with ReDim, and indexing one before that throws. Option Strict Off lets
' strings and numbers mix through implicit conversion wherever these fields are used.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module ReportCURPMT
	
	'----- Purchases-----
	Private TotPchSub As Short
	''' <summary>
	''' Counters and subscripts are Short, so none can go past 32767; assigning a larger value
	''' raises an overflow.
	''' </summary>
	Private MaxPchSub As Short
	Private PchType() As String
	''' <summary>
	''' Dates are kept as strings, so text comparison or sorting follows date order only when every
	''' value uses one fixed-width layout.
	''' </summary>
	Private PchDate() As String
	Private PchInvOrdNbr() As String
	Private PchSupplInvNo() As String
	''' <summary>
	''' Money columns are Decimal, which avoids binary floating-point rounding when many amounts are
	''' added into the totals.
	''' </summary>
	Private PchLocalAmt() As Decimal
	Private PchBalanceDue() As Decimal
	Private PchPredicted() As Short
	Private PchPredictedAmt() As Decimal
	Private PchDepositAmt() As Decimal
	Private PchDepositPaid() As String
	Private PchDueDate() As String
	Private PchCurrencyCode() As String
	Private PchSupplSub() As Short
	Private PchCustSub() As Short
	Private PchSalesInvNo() As String
	
	'----- Sales ------
	Private TotSaleSub As Short
	Private MaxSaleSub As Short
	Private SaleType() As String
	Private SaleDate() As String
	Private SaleInvNbr() As String
	Private SaleOrderNo() As String
	Private SaleLocalAmt() As Decimal
	Private SaleBalanceDue() As Decimal
	''' <summary>
	''' Unlike the other sales amounts this is text; under Option Strict Off it converts implicitly
	''' in arithmetic, and a non-numeric value throws at that point.
	''' </summary>
	Private SaleGSTAmt() As String
	Private SaleDueDate() As String
	Private SaleCurrencyCode() As String
	Private SaleShipVia() As String
	Private SaleCustSub() As Short
	
	'----- Receipts ---
	
	'----- Spend money and cheques -----
	Private SMDate() As String
	Private SMRef() As String
	Private SMMemo() As String
	Private SMAmount() As Decimal
	Private SMInwards() As Short
	Private SMCurrencyCode() As String
	
	'----- Monthly projections -----
	Private MthDate() As String
	Private MthTransfers() As Decimal
	Private MthActIn() As Decimal
	Private MthActOut() As Decimal
	Private MthDueIn() As Decimal
	Private MthDueOut() As Decimal
	Private MthPredicted() As Decimal
	Private MthNet() As Decimal
	Private MthBalance() As Decimal
	
	'----- Currency -----
	Private CrySub As Short
	Private TotCrySub As Short
	Private MaxCrySub As Short
	Private CryCode() As String
	Private CryName() As String
	
	'----- Supplier payments -----
	
	'----- Customer receipts -----
	Private TotCustPmtSub As Short
	Private MaxCustPmtSub As Short
	Private CustPmtDate() As String
	Private CustPmtRef() As String
	Private CustPmtCustSub() As Short
	Private CustPmtToInv() As String
	Private CustPmtAmount() As Decimal
	Private CustPmtCurrencyCode() As String
	
	'----- Totals -----
	Private TotAmount As Decimal
	Private TotDeposit As Decimal
	Private TotBalance As Decimal
	Private TotGST As Decimal
	Private TotForeign As Decimal
	Private TotActIn As Decimal
	Private TotActOut As Decimal
	Private TotDueIn As Decimal
	Private TotDueOut As Decimal
	Private TotPredicted As Decimal
	Private TotNet As Decimal
	Private SubTotAmount As Decimal
	Private SubTotDeposit As Decimal
	Private SubTotBalance As Decimal
	Private SubTotGST As Decimal
	Private SubTotForeign As Decimal
	Private SubTotActIn As Decimal
	Private SubTotActOut As Decimal
	Private SubTotDueIn As Decimal
	Private SubTotDueOut As Decimal
	Private SubTotPredicted As Decimal
	Private SubTotNet As Decimal
	Private GrTotAmount As Decimal
	Private GrTotDeposit As Decimal
	Private GrTotBalance As Decimal
	Private GrTotGST As Decimal
	Private GrTotForeign As Decimal
	Private GrTotActIn As Decimal
	Private GrTotActOut As Decimal
	Private GrTotDueIn As Decimal
	Private GrTotDueOut As Decimal
	Private GrTotPredicted As Decimal
	Private GrTotNet As Decimal
	
	'----- Bits and bobs -----
	Private sEarlyDueYYMM As String
	
	Private FundsAcName As String
	Private FundsAcSub As Short
	Private NbrMthsFwd As Short
	Private PmtSub As Short
	Private Predicted As Short
	Private PredictedAmt As Decimal
	Private XPreviousBalance As Decimal
	
	'----- Column strings -----
	Private TypeCol As String
	Private DepositCol As String
	Private DepositPaidCol As String
	Private GSTAmtCol As String
	Private ForeignAmtCol As String
	Private MonthCol As String
	Private ActInCol As String
	Private ActOutCol As String
	Private DueInCol As String
	Private DueOutCol As String
	Private PredictedCol As String
	Private NetCol As String
End Module
