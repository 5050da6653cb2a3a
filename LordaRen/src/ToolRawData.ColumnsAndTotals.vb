' Declares the ToolRawData module's private shared state, which every procedure in the module can
' read and change: column positions, money totals, flags and the chosen card.
Option Explicit On
Partial Module ToolRawData

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until something assigns it or ReDims it.
    ''' </summary>
    Private AcHdg() As String
    Private sAppellation As String
    Private TanundaFile As Boolean

    ''' <summary>
    ''' With one As clause covering several names, each name gets Decimal, so these totals stay
    ''' exact in base ten.
    ''' </summary>
    Private BRNet, BRTax, BRGross As Decimal
    Private FTNetTot, FTGSTTot, FTTotTot As Decimal
    Private BCTotRow As Short
    Private BudgetFound, BalanceFound As Integer
    Private ChosenCardUID As String
    Private ChosenCardSub As Short
    Private DontPrintLine As Short
    Private GetAllEntries As Short
    Private InclAmtV As Decimal
    Private Tax1, Tax2 As Decimal
    Private XExclV As Decimal
    ''' <summary>
    ''' Single is binary floating point, so unlike the Decimal fields these may not hold decimal
    ''' fractions exactly.
    ''' </summary>
    Private XSingle1, XSingle2 As Single
    Private sGSTRate, sIDGList As String

    ''' <summary>
    ''' Each of these Short fields starts at 0 until some code assigns it.
    ''' </summary>
    Private AppelCol, SalesPersCol, AUDValCol, BannerCol, BrandCatgyCol, BrandCol, BrandSubCol, CardIDCol As Short
    Private CustCityCol As Short
    Private CustList1Col As Short
    Private CountryCol As Short
    Private CurrencyCol As Short
    Private FinYearCol As Short
    Private FinMonthCol As Short
    Private IdentsCol As Short
    Private InvNbrCol As Short
    Private LicenceCol As Short
    Private RDMarginCol As Short
    Private NumOrderCol As Short
    Private OrigValCol As Short
    Private PLSalesCol As Short
    Private PostCodeCol As Short
    Private ProfitCol As Short
    Private OrderedCol As Short
    Private RDCostCol As Short
    Private RDRateCol As Short
    Private RegionCol As Short
    Private StateCol, TierCol, RDUnitCol, VarietalCol, VintageCol, WetCol, YearCol As Short

    Private XSalesVal As Decimal

End Module
