' Declares the shared state for the ReportINVS module: report column positions, scalar working
' values with an X prefix, group and filter strings, and a set of arrays declared without bounds.
' With Option Strict Off, assignments between these fields of different numeric types convert
' implicitly, without a cast.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Module ReportINVS
    Public AmtRcvdV As Decimal 
	Public INVS_ItemsRead As Short 
    ''' <summary>
    ''' Column positions are Short, so each can hold values from -32768 to 32767, and each reads as
    ''' 0 until it is assigned.
    ''' </summary>
    Private ItmCodeCol As Short
    Private ItmNameCol As Short
    Private ShowListCol As Short
    Private AverageCol As Short
    Private SOHCol As Short
    Private TurnCol As Short
    Private SupplyCol As Short
    Private NetOrderCol As Short
    Private SalesOrderCol As Short
    Private PurchOrderCol As Short
    Private AvailableCol As Short
    Private ReOrderCol As Short
    Private DefaultOrderCol As Short
    Private RequiredCol As Short
    Private LastCostCol As Short
    Private SupplierItemCol As Short
    Private LastPurchCol As Short
    Private Sales_Col As Short
    Private Units_Col As Short
    Private OnHand_Col As Short
    Private CustItemLines As Integer
    Private ForecastSales As Decimal
    Private FoundBalance As Boolean
    Private IncludeJobCol As Short
    ''' <summary>
    ''' These Public counters are visible across the whole project, unlike the Private fields around
    ''' them.
    ''' </summary>
    Public INVSMaxItemSub As Integer
    Public INVSTotItemSub As Integer
    Private ItemOkay As Short
    Private ShowCustomList As Short
    Private ShowItem As String
    Private STVal As Single
    Private SupplNameLen As Short
    Private UnitsLeft As Decimal
    Private sItemIncAcUID As String 
	Private sItemCOSAcUID As String
    Private sRequired As String
    Private sSupplItemNo As String
    Private sShowGroup As String
    ''' <summary>
    ''' sSortGroup starts as "", but sShowGroup starts as Nothing. VB's = operator treats Nothing
    ''' and "" as equal, but calling .Length on Nothing throws.
    ''' </summary>
    Private sSortGroup As String = "" 
	
    Private XLastCost As Decimal
    Private XBuyQty As Double
    Private XPurchID As Integer
    Private XPurchaseOrders As Decimal
    ''' <summary>
    ''' These are Single, while AryQtyOnHand and AryValOnHand are Double. A Double assigned here is
    ''' narrowed to about 7 significant digits, so 1234567.89 becomes 1234568.
    ''' </summary>
    Private XQtyOH As Single
    Private XValOH As Single
    Private XMinimumLevel As Decimal
    Private XDefaultOrder As Decimal
    Private XRequired As Decimal
    Private XSalesOrders As Decimal
    Private XSellQty As Double
    Private XSupplID As Integer
    Private XSupplUID As String

    Private sXSelectGrp As String = "" 
	Private sXShowGrp As String = ""
    Private sXSortGrp As String = ""
	Private sStockSales As String = ""
	Private sXSupply As String = ""
	Private sXTRNOver As String = ""
	Private sXStartDate As String = ""

    ''' <summary>
    ''' Each array here is Nothing until ReDim sizes it, so indexing one before that throws a
    ''' NullReferenceException.
    ''' </summary>
    Private AryItemUID() As String
    Private AryItemCode() As String
    Private AryItemName() As String
    Private AryBuySellInv() As String
    Private AryItemSupplierUID() As String
    Private ArySales() As Decimal
    Private AryCosCost() As Decimal
    Private AryProfit() As Decimal
    Private AryQtySold() As Decimal
    Private AryInvType() As String
    Private AryTBItemSub() As Short
    Private AryQtyOnHand() As Double
    Private AryValOnHand() As Double
    Private AryAvCost() As Decimal
    Private AryAvStockValue() As Decimal
    Private AryLastUnitCost() As Decimal
    Private AryMonthlyQty() As Decimal
    Private ArySupply() As Double
    Private AryMinimumLevel() As Decimal
    Private AryDefaultOrder() As Decimal
    ''' <summary>
    ''' AryRequired holds Integer, while XRequired is Decimal. An implicit Decimal-to-Integer
    ''' conversion rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private AryRequired() As Integer
    Private AryList1ID() As Short
    Private AryList2ID() As Short
    Private AryList3ID() As Short
    Private ArySelectGroup() As String
    Private ArySortGroup() As String
    Private AryShowGroup() As String
    Private AryPurchaseOrders() As Double
    Private AryBuyUnitQty() As Double
    Private ArySalesOrders() As Double
    Private ArySellUnitQty() As Double
    Private ArySupplSub() As Short
    Private ArySupplItemNo() As String
    Private AryLastPurchDate() As String

End Module
