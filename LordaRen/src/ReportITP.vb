' Declares the shared state of the ReportITP module. A module keeps a single copy of each field,
' so every value here lasts for the whole run and is seen by all procedures in the module's
' partial declarations. Public fields can also be reached from elsewhere in the project, while
' Private ones stay inside the module. Array fields are declared without bounds, so each is
' Nothing until it is sized with ReDim, and scalar fields start at their type's default.
Partial Module ReportITP
    ''' <summary>
    ''' These arrays are Int16, like many counters and subscripts below, so each element holds only
    ''' -32768 to 32767. With Visual Basic's default integer overflow checking, a larger value
    ''' raises an OverflowException.
    ''' </summary>
    Public IDFFound() As Int16, IDFSelected() As Int16
    Public ItmCustSub() As Integer, ItmItemSub() As Integer, ItmShipSub() As Int16, ItmShipCustSub() As Int16, ItmInvNo() As String
    Public ItmInvDate() As String, ItmJob() As String, ItmSales() As Decimal, ItmCost() As Decimal, ItmProfit() As Decimal
    ''' <summary>
    ''' ItmQtySold is Single rather than Decimal, so quantities keep only about seven significant
    ''' digits and binary rounding, unlike the Decimal money arrays declared beside it.
    ''' </summary>
    Public ItmGST() As Decimal, ItmQtySold() As Single, ItmTotalInvTax() As Decimal
    Public ItmCustomListCustID() As Int16, ItmCustomListItemID() As Int16, ItmCustGroupSub() As Int16, ItmItemGroupSub() As Int16
    Public ItmCustIdent() As String, ItmForeignCode() As String, ItmForeignInclSales() As Decimal, ItmForeignExclSales() As Decimal
    Public ItmLocationUID() As String, ItmMerged() As Int16, ItmStatus() As String, ItmCustomerVolume() As Decimal
    Public ItmInvoiceType() As String
    Public ShipLine1() As String, ShipLine2() As String
    Public ShipLine3() As String, ShipLine4() As String, ShipLine5() As String
    Public ShipPhone() As String, ShipContact() As String, ShipAddrTotal() As Decimal
    Public ShipShipCustSub() As Int16, ShipSaleCustSub() As Int16, ShipLineAdded() As Int16
    Public AryCustAddress() As String, AryCustContact() As String, AryCustPhone() As String, AryCustTaxNbr() As String
    Public AryCustState() As String, AryCustGroupSales() As Decimal, AryCustTickBox() As Int16
    ''' <summary>
    ''' Private arrays like these can be reached only from code inside ReportITP, across all of its
    ''' partial declarations.
    ''' </summary>
    Private AryCustGroupID() As Int16, AryCustGroupName() As String
    Private AryItemGroupID() As Int16, AryItemGroupName() As String, FirstShipAddr() As String
    Public Found As Boolean, IDentsExist As Int16, ItemGroupID As Integer, MaxCustGroupSub As Int16, TotCustGroupSub As Int16, MaxItemGroupSub As Int16, TotItemGroupSub As Int16, XLocationUID As String
    Private AdjIT As Int16, AdjQ As Int16, AdjR As Int16, AdjS As Int16, AdjSales As Int16, CustGroupID As Integer
    Private CustGroupSub As Int16, CustIDLen As Int16, CustIDPos As Int16, CustLinesPrinted As Int16, DeductionAmount As Decimal
    Private DeductionFormat As Int16, DelayGroupHeading As Int16, DoubleLine As Int16, FirstGroupCurrCode As String, FirstGTCurrCode As String
    Private FirstItemCurrCode As String, GotAllSales As Boolean, GroupPos As Int16, GroupTotUnits As Decimal, InclDate As Int16
    Private InclInvNo As Int16, InclDebtor As Int16, InclQty As Int16, InclPrice As Int16, InclSales As Int16, IdentifierPos As Int16
    Private InvoiceTotalsOnly As Int16, ItemGroupSub As Int16, LastCustSub As Int16, LineisTaxInclusive As Int16, LinesPrinted As Int32
    ''' <summary>
    ''' LineSub is Long (64-bit), while the other subscripts and counters here are Int16 or Int32,
    ''' so it is the only one whose range goes past about two billion.
    ''' </summary>
    Private LineSub As Long, MaxInvNbrSub As Int16, MixedGroupCurrencies As Int16, MixedGTCurrencies As Int16, MixedItemCurrencies As Int16
    Private NoDeduction As Int16, NoUnderline As Boolean, QtyPrinted As Int16, RatePrinted As Int16, SecondGroupCol As String
    Private SelectedCardID As Int32, ShipCustNotFound As Int16, ShipCustSub As Int16
    Private ShipAddr1 As String, ShipAddr2 As String, ShipAddr3 As String, ShipAddr4 As String, ShipAddr5 As String
    Private ShipPhone2 As String, ShipContact2 As String, SummariseByLocn As Boolean, TicksSelected As Int16, TicksTotal As Int16
    Private TotalAmount As Decimal, TotalInvoices As Int16, TotAvCost As Decimal, TotCustomers As Int16, TotInvNbrSub As Int32
    Private TotListBoxSub As Int16, TotShipSub As Int16, UnitSalePeriod As String,  XCustListNbr As Int16, XItemListNbr As Int16, XDays As Int16
    Private AvCost As Decimal, CustTotSales As Decimal, CustTotCost As Decimal, CustTotProfit As Decimal, CustTotQtySold As Single, CustTotUnits As Decimal, CustTotGST As Decimal
    Private GroupTotSales As Decimal, GroupTotCost As Decimal, GroupTotProfit As Decimal, GroupTotGST As Decimal
    ''' <summary>
    ''' GrandTotUnits is Single, while the item, group, customer and identifier unit totals are
    ''' Decimal. Moving values between them converts type and can lose digits beyond Single's
    ''' precision.
    ''' </summary>
    Private GrandTotSales As Decimal, GrandTotCost As Decimal, GrandTotProfit As Decimal, GrandTotGST As Decimal, GrandTotUnits As Single
    Private ItemTotUnits As Decimal, ItemTotSales As Decimal, ItemTotCost As Decimal, ItemTotProfit As Decimal, ItemTotGST As Decimal
    Private IdentifierTotSales As Decimal, IdentifierTotCost As Decimal, IdentifierTotProfit As Decimal, IdentifierTotQtySold As Single, IdentifierTotUnits As Decimal, IdentifierTotGST As Decimal
    ''' <summary>
    ''' Each of these String fields is Nothing until assigned. Visual Basic's = operator treats
    ''' Nothing as equal to an empty string, so equality tests on them behave the same before and
    ''' after an empty assignment.
    ''' </summary>
    Private sAddress As String, sColA As String, sColB As String, sCrtAvCost As String, sCrtCurr As String, sCrtCurrCode As String, sCrtCustIdent As String, sCrtGroup As String, sCrtCustGroup As String, sCrtItemGroup As String, sCrtLocnGroup As String, sCrtGroupSales As String, sCrtPercent As String, sCrtProfit As String, sCrtRate As String, sCrtGST As String, sCrtShortItem As String, sCrtUnits As String, sCrtUnitsPeriod As String, sDeductionName As String, sGroupName As String, sHdgType As String, sLastCustCurr As String, sLastGroup As String, sLastCustGroup As String, sLastCurrCode As String, sGroupType As String, sLastItemGroup As String, sLastLocnGroup As String, sLastGroupCurr As String, sLastLocnCode As String, sLastLocnName As String, sShipCustName As String, sSummaryType As String, sXCustHdg As String, sXFromItem As String, sXCN As String, sXCN2 As String, sXIdentName As String, sXIdent As String, sXIdents As String, sXIdentsFound As String, sXToItem As String
    Private GroupCol As String, HdgCol As String, UnitSalesCol As String, StatusCol As String
    ''' <summary>
    ''' Unlike the other String fields, these three start as empty strings rather than Nothing, so
    ''' string members such as Length can be called on them before any assignment.
    ''' </summary>
    Private sShipLine2 As String = "", sShipLine3 As String = "", sShipLine4 As String = ""
End Module
