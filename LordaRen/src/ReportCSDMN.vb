' Holds the shared working state for a report: parallel arrays indexed by item, customer and
' ship-to subscripts, group totals bounded by MaxGroupSub, running totals, Short-typed switches
' and counters, and string buffers for current and last values. Module-level fields live as long
' as the application, so values left by one run stay in place until the code that uses them resets
' them.
Partial Module ReportCSDMN

    ''' <summary>
    ''' These arrays are declared without bounds, so they stay Nothing until a ReDim sizes them, and
    ''' indexing them before that throws a NullReferenceException.
    ''' </summary>
    Private AryItemSub() As Integer
    Private AryItemCustSub() As Short
    Private AryItemShipSub() As Short

    ''' <summary>
    ''' These arrays are fixed at MaxGroupSub + 1 elements, indexes 0 to MaxGroupSub, so a group
    ''' subscript above MaxGroupSub throws IndexOutOfRangeException.
    ''' </summary>
    Private GroupName(MaxGroupSub) As String
    Private GroupTotalUnits(MaxGroupSub) As Decimal
    Private GroupTotalSales(MaxGroupSub) As Decimal
    Private GroupTotalOrders(MaxGroupSub) As Decimal
    Private AryItemCode() As String
    Private AryItemName() As String
    Private AryItemDescr() As String
    Private AryItemSPSub() As Integer
    ''' <summary>
    ''' These are two-dimensional, so ReDim must give both bounds, and ReDim Preserve can change
    ''' only the last dimension.
    ''' </summary>
    Private AryItemUnits(,) As Single
    Private AryItemSales(,) As Decimal
    Private AryItemGroup() As String
    Private AryItemTBox() As Short
    Private AryItemAvailable() As Integer
    Private AryItemSaleType() As String
    ''' <summary>
    ''' Order units are Single while the matching sales values are Decimal. Single holds about seven
    ''' significant digits, so large unit sums can round where the Decimal sums do not.
    ''' </summary>
    Private AryItemOrderUnits() As Single
    Private AryItemOrderSales() As Decimal
    Private AryItemTotalSales() As Decimal
    Private ItemTotTotal() As Decimal
    Private ItemTotSaleNbr() As Short
    Private AryShipCardUID() As String
    Private AryShipCardName() As String
    Private AryShipCustSub() As Short
    Private AryCustShipSub() As Short

    Private ItemFoundInvoice() As Short

    Private GroupTotValue() As Decimal
    Private SalesPersonTotValue() As Decimal

    Private MonthActive() As Short

    Private GrTotUnits() As Decimal
    Private GrTotValue() As Decimal
    Private XtotUnits() As Decimal
    Private XtotValue() As Decimal

    Private MthCol() As String
    Private ColumnUnits() As String
    Private ColumnValue() As String
    Private ColV() As Decimal
    Private ColTotUnits() As Decimal
    Private ColTotValue() As Decimal
    Private CustTotUnits() As Decimal
    Private CustTotValue() As Decimal
    Private ItemTotUnits() As Decimal
    Private ItemTotValue() As Decimal
    Private ItemTotOrderUnits() As Decimal
    Private ItemTotOrderValue() As Decimal
    ''' <summary>
    ''' These scalar Decimal totals start at 0. Without a reset they carry their old sum into the
    ''' next accumulation.
    ''' </summary>
    Private ItemTotalOrderUnits As Decimal
    Private ItemTotalOrderValue As Decimal
    Private GroupTotUnits() As Decimal
    Private SalesPersonTotUnits() As Decimal

    Private CustFirstSub() As Short
    Private CustLastSub() As Short
    Private CustFoundInvoice() As Short

    ''' <summary>
    ''' These Short fields hold values from -32768 to 32767. With VB's default overflow checking, a
    ''' counter or subscript that passes 32767 raises OverflowException instead of wrapping.
    ''' </summary>
    Private CLSub As Short
    Private ActiveMonths As Short
    Private ContactRecsRead As Short
    Private CustListItems As Short
    Private ChooseCustomers As Short
    Private DtrSub As Short
    Private UseMediumGrey As Short
    Private GroupLen As Short
    Private GroupLines As Short
    Private GroupsPrinted As Short
    Private GroupSOH As Integer
    Private GrTotalOrderUnits As Decimal
    Private GrTotalOrderValue As Decimal
    Private IncludeContactDetails As Short
    Private InDent As Short
    Private ItemLen As Short
    Private ItemNameLen As Short
    Private ItemListItems As Short
    Private ItemTotV As Decimal
    ''' <summary>
    ''' LastArySub and LastItemSub are Integer while LastShipSub and LastSub are Short, so ship
    ''' subscripts hit the Short limit long before item subscripts do.
    ''' </summary>
    Private LastArySub As Integer
    Private LastItemSub As Integer
    Private LastShipSub As Short
    Private LastCatgyForGroup As Short
    Private LastMth As Short
    Private LastSub As Short
    Private LinesPrinted As Short
    Private LongV As Decimal
    Private NbrSales As Short
    Private NeedBlank As Short
    Private NeedUnderLine As Short
    Private PrintTotalText As Short
    Private PrintNoText As Short
    Private PrintingAccumTotals As Short
    Private PrintingCatgyTotals As Short
    Private PrintingCustTotals As Short
    Private PrintingItemTotals As Short
    Private PrintingSalespersonTotals As Short
    Private ShipCardUID As String
    Private SPNameLen As Short
    Private SalesPersonSub As Short
    Private TotalDone As Short
    Private TotUnitsV As Decimal
    Private TotValueV As Decimal
    Private TotItemTotSub As Short
    Private TotShipSub As Short
    Private UnitLen As Short
    Private iAdjust As Short

    ''' <summary>
    ''' String fields with no initializer start as Nothing. VB's = treats Nothing as equal to "",
    ''' but calling a String method on one throws.
    ''' </summary>
    Private sContactDetails As String
    Private sContactName As String
    Private sContactPhone As String
    Private sCrtCust As String
    Private sCrtGroup As String
    Private sCrtTotalOrderUnits As String
    Private sCrtTotalOrderValue As String
    Private sCrtTotalUnits As String
    Private sCrtTotalValue As String
    Private sCrtItemHandle As String
    Private sCrtActive As String
    Private sCrtAverageUnits As String
    Private sCrtAverageValue As String
    Private sCrtSaleAverage As String
    Private sCrtAvailable As String
    Private sCrtCover As String
    Private sCrtOrders As String
    Private sCrtItem As String
    Private sLastCust As String
    Private sLastGroup As String
    Private sLastSalesperson As String
    Private sShipName As String
    Private sTotalText As String
    Private sTotalFlag As String
    Private sXItem As String
    Private sXFromCust As String
    Private sXToCust As String
    Private sXFromItem As String
    Private sXToItem As String
    Private sXUnits As String

    Private ItemCodeCol As String
    Private ActiveCol As String
    Private GroupCol As String
    Private sCrtSalesPerson As String
    Private NameCol As String
    Private TotalCol As String
    Private AverageCol As String
    Private SaleAvCol As String
    Private AvailableCol As String
    Private StockCol As String
    Private sCrtSaleType As String
    Private CoverCol As String
    Private sCustName As String
    Private sGroupName As String

    ''' <summary>
    ''' These strings start as "" rather than Nothing, so String methods can be called on them
    ''' before any value is assigned.
    ''' </summary>
    Private sXCustList As String = ""
    Private sXInvDescr As String = ""
    Private sXItemList As String = ""
    Private sXUseDescr As String = ""
    Private sThisUser As String
    Private SalesRecRead As Short
    Private XSPSub As Short

    Private sXLastShipName As String = ""
    Private sXShipName As String = ""
    Private sXUpperCust As String = ""
    Private LastCustUID As String = ""


End Module
