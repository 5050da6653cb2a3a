' Holds the shared state for the trading-account report. Every value is a module-level field, and
' a module's members are implicitly Shared. That means one copy exists for the whole application,
' and values survive between calls until they are reassigned. The state falls into a few kinds:
' Decimal amounts, held both per account in one-, two- and three-dimensional arrays and as scalar
' running totals; Short flags and counters; and String buffers. Arrays declared without bounds are
' Nothing, so they must be dimensioned with ReDim before they are indexed. Option Strict Off
' allows implicit narrowing between these Short, Integer, Decimal, Double and String fields.
Option Strict Off
Option Explicit On

Partial Module ReportTRDAC


    ''' <summary>
    ''' A constant declared without an As clause takes its type from its initializer, so this is a
    ''' String.
    ''' </summary>
    Private Const V1 = "This Year"

    ''' <summary>
    ''' Starts as Nothing. Reading its Length or UBound, or indexing it, before a ReDim raises an
    ''' exception.
    ''' </summary>
    Private TrdAcName() As String

    ''' <summary>
    ''' Monetary figures use Decimal so that repeated additions stay exact in base ten. Dividing a
    ''' Decimal by zero raises DivideByZeroException rather than producing Infinity.
    ''' </summary>
    Private TrdAcMthLY(,) As Decimal
    Private TrdAcYtdLY(,) As Decimal
    Private TrdAcMthAct(,) As Decimal
    Private TrdAcBgtPd(,) As Decimal

    Private TrdAcYtdAct(,) As Decimal
    Private TrdAcBgtYtd(,) As Decimal
    Private TrdAcBgtTot(,) As Decimal

    ''' <summary>
    ''' These are three-dimensional arrays. ReDim Preserve can resize only the last dimension of a
    ''' multidimensional array, so growing any other dimension needs a plain ReDim, which discards
    ''' the existing contents.
    ''' </summary>
    Private TrdAcMonthAct(,,) As Decimal
    Private TrdAcMonthBgt(,,) As Decimal

    Private TrdAcMonthTotalAct(,) As Decimal
    Private TrdAcMonthTotalBgt(,) As Decimal

    ''' <summary>
    ''' These single-dimension Decimal arrays are Nothing until dimensioned. After a ReDim without
    ''' Preserve, every element starts at zero.
    ''' </summary>
    Private TrdAcMthActTot() As Decimal
    Private TrdAcMthBgtTot() As Decimal
    Private TrdAcYtdActTot() As Decimal
    Private TrdAcYtdBgtTot() As Decimal
    Private TrdAcTotBgtTot() As Decimal
    Private TrdAcMthLYTot() As Decimal
    Private TrdAcYtdLYTot() As Decimal

    Private SalesMonthAct() As Decimal
    Private SalesMonthBgt() As Decimal

    Private TotMonthAct() As Decimal
    Private TotMonthBgt() As Decimal


    ''' <summary>
    ''' Like the arrays above, these are unsized and are reset to zeros whenever a plain ReDim
    ''' dimensions them again.
    ''' </summary>
    Private L23TotMthLY() As Decimal
    Private L23TotYtdLY() As Decimal
    Private L23TotMthAct() As Decimal
    Private L23TotMthBgt() As Decimal
    Private L23TotYtdAct() As Decimal
    Private L23TotYtdBgt() As Decimal
    Private L23TotTotBgt() As Decimal


    Private L3TotMonthAct() As Decimal
    Private L3TotMonthBgt() As Decimal

    ''' <summary>
    ''' Short elements hold values from -32768 to 32767. Arithmetic that goes past that range raises
    ''' OverflowException, because integer overflow checking is on by default in VB.
    ''' </summary>
    Private GapLevel() As Short
    Private sHeadingName() As String
    Private sHeadingType() As String
    Private sHeadingTrdAc() As String

    ''' <summary>
    ''' These arrays use the Short type rather than Boolean. Under Option Strict Off, assigning True
    ''' stores -1 and assigning False stores 0.
    ''' </summary>
    Private HdgPrinted() As Short
    Private HdgLineItems() As Short

    Private NonTrdCOSMonthAct() As Decimal
    Private NonTrdCOSMonthBgt() As Decimal

    Private NonTrdExpMonthAct() As Decimal
    Private NonTrdExpMonthBgt() As Decimal

    Private NonTrdOtherIncMonthAct() As Decimal
    Private NonTrdOtherIncMonthBgt() As Decimal

    Private NonTrdOtherExpMonthAct() As Decimal
    Private NonTrdOtherExpMonthBgt() As Decimal

    Private GrTotMonthAct() As Decimal
    Private GrTotMonthBgt() As Decimal

    Private SumMonthAct() As Decimal
    Private SumMonthBgt() As Decimal

    ''' <summary>
    ''' The string arrays start as Nothing. Once dimensioned, each element is Nothing until it is
    ''' assigned.
    ''' </summary>
    Private OccupancySalesAc() As String
    Private OccupancyIncAcs(,) As String
    ''' <summary>
    ''' Room counts are held as Short, so each element is capped at 32767. Summing several elements
    ''' into a Short can overflow even when each element fits.
    ''' </summary>
    Private OccupancyRmsAvail(,) As Short
    Private OccupancyBgtRmsSold(,) As Short
    Private OccupancyActRmsSold(,) As Short
    Private OccupancyLYRmsAvail(,) As Short
    Private OccupancyLYBgtRmsSold(,) As Short
    Private OccupancyLYActRmsSold(,) As Short
    ''' <summary>
    ''' The occupancy monthly amounts are Decimal, unlike the Short room-count arrays above. Mixing
    ''' the two in one expression widens the Short values to Decimal.
    ''' </summary>
    Private OccupancyActMth() As Decimal
    Private OccupancyBgtMth() As Decimal

    ''' <summary>
    ''' Holds Short values, not Boolean. Under Option Strict Off, a test such as If x Then treats
    ''' any nonzero element as true.
    ''' </summary>
    Private AccountIsTrading() As Short

    Private JallaraAcName() As String

    Private JallaraAcMthLY(,) As Decimal
    Private JallaraAcYtdLY(,) As Decimal
    Private JallaraAcMthAct(,) As Decimal
    Private JallaraAcBgtMth(,) As Decimal

    Private JallaraAcYtdAct(,) As Decimal
    Private JallaraAcBgtYtd(,) As Decimal
    Private JallaraAcBgtTot(,) As Decimal

    Private JallaraAcMonthAct() As Decimal
    Private JallaraAcMonthBgt() As Decimal

    ''' <summary>
    ''' These are three-dimensional, like the TrdAcMonth arrays, so the same ReDim Preserve limit on
    ''' the last dimension applies.
    ''' </summary>
    Private JallaraAct12Mths(,,) As Decimal
    Private JallaraBgt12Mths(,,) As Decimal

    ''' <summary>
    ''' These four are Integer, which is 32-bit, whereas most counters here are Short. Assigning
    ''' them to Short fields under Option Strict Off narrows the value implicitly and overflows
    ''' above 32767.
    ''' </summary>
    Private NbrTorvetraCombinedAcs As Integer
    Private TorvetraFlag As Integer
    Private JallaraGroup As Integer
    Private JallaraSub As Integer

    ''' <summary>
    ''' The String is Nothing until assigned. The Decimal totals start at zero and, being shared,
    ''' keep whatever was added to them until they are cleared.
    ''' </summary>
    Private Jallara_CrtAcName As String
    Private Jallara_TotalGrossLYInc As Decimal
    Private Jallara_TotalGrossMthInc As Decimal
    Private Jallara_TotalGrossYTDInc As Decimal

    ''' <summary>
    ''' These scalar accumulators default to zero only once, when the module is first used. A second
    ''' run keeps the previous totals unless they are zeroed explicitly.
    ''' </summary>
    Private AryActMthV As Decimal
    Private AryActYtdV As Decimal
    Private AryBgtMthV As Decimal
    Private AryBgtYtdV As Decimal
    Private AryBgtTotV As Decimal
    Private AryLastYtdV As Decimal
    ''' <summary>
    ''' The summary arrays are unsized and behave like the other single-dimension Decimal arrays.
    ''' </summary>
    Private SumryMthLY() As Decimal
    Private SumryYtdLY() As Decimal
    Private SumryMthAct() As Decimal
    Private SumryMthBgt() As Decimal
    Private SumryYtdAct() As Decimal
    Private SumryYtdBgt() As Decimal
    Private SumryTotBgt() As Decimal

    ''' <summary>
    ''' There are twelve separate Short fields, each starting at zero.
    ''' </summary>
    Private JanFld As Short
    Private FebFld As Short
    Private MarFld As Short
    Private AprFld As Short
    Private MayFld As Short
    Private JunFld As Short
    Private JulFld As Short
    Private AugFld As Short
    Private SepFld As Short
    Private OctFld As Short
    Private NovFld As Short
    Private DecFld As Short

    ''' <summary>
    ''' Flags here are Short rather than Boolean. Code that compares them with 1 differs from code
    ''' that tests for nonzero, because True converts to -1.
    ''' </summary>
    Private ShowPCGross As Short
    Private BackForBold As Short
    Private BgtActText As String
    Private BgtFigsRequired As Short
    Private BgtTotisLYAct As Short
    Private BoldRqd As Short
    Private BudgetAnnual As Short
    Private CurrentGroupNbr As Short
    Private DebugHdgPrinted As Short
    Private Gap As Short
    Private Got9Type4 As Short
    Private Got9Type5 As Short
    Private Got9Type6 As Short
    Private Got9Type8 As Short
    Private Got9Type9 As Short
    Private GotOther As Short
    Private GotTradingValues As Short
    Private GrossNetProfitPrinted As Short
    ''' <summary>
    ''' The grand-total scalars are Decimal and default to zero. They persist across runs like the
    ''' other shared accumulators.
    ''' </summary>
    Private GrTotMthLY As Decimal
    Private GrTotYtdLY As Decimal
    Private GrTotMthAct As Decimal
    Private GrTotMthBgt As Decimal
    Private GrTotYtdAct As Decimal
    Private GrTotYtdBgt As Decimal
    Private GrTotTotBgt As Decimal
    Private HeadingLine As Short
    Private HighestInGroup As String
    Private IncGroup As Short
    Private CosGroup As Short
    Private ExpGroup As Short
    Private OIncGroup As Short
    Private OExpGroup As Short
    ''' <summary>
    ''' This is Boolean, unlike the Short flags around it. Under Option Strict Off, converting it to
    ''' a number yields -1 for True.
    ''' </summary>
    Private IncludeOccupancy As Boolean
    Private LastAcLevel As Short
    Private LastAcSub As Short
    Private LastHdgLevel As Short
    Private LastMthCol As String
    Private LastLevel As Short
    Private MaxTrdArray As Short
    Private NbrActuals As Short
    Private NbrBudgets As Short
    Private NeedLandscape As Short
    Private NeedtoExit As Short
    Private NegativePC As Short
    Private NetProfitPrinted As Short
    Private NextSub As Short
    Private NotFound As Short
    Private Print12Cols As Short
    Private PrintLYQuarter As Short
    Private RightHandCol As String
    Private SalesMthLY As Decimal
    Private SalesYtdLY As Decimal
    Private SalesMthAct As Decimal
    Private SalesMthBgt As Decimal
    Private SalesYtdAct As Decimal
    Private SalesYtdBgt As Decimal
    Private SalesTotBgt As Decimal
    ''' <summary>
    ''' Summary and running totals hold the same shared, persist-until-cleared state as the other
    ''' Decimal scalars.
    ''' </summary>
    Private SubTotLevel As Short
    Private SummaryofTrdAcs As Boolean
    Private SumMthLY As Decimal
    Private SumYtdLY As Decimal
    Private SumMthAct As Decimal
    Private SumMthBgt As Decimal
    Private SumYtdAct As Decimal
    Private SumYtdBgt As Decimal
    Private SumTotBgt As Decimal
    Private TotMthLY As Decimal
    Private TotYtdLY As Decimal
    Private TotMthAct As Decimal
    Private TotMthBgt As Decimal
    Private TotYtdAct As Decimal
    Private TotYtdBgt As Decimal
    Private TotTotBgt As Decimal
    Private TotalGrossLYInc As Decimal
    Private TotalGrossMthInc As Decimal
    Private TotalGrossYTDInc As Decimal
    Private TotalGrossTotInc As Decimal
    Private TotalsWaiting As Short
    Private TotallingLevel As Short
    Private TotExpensesPrinted As Short
    Private TotOtherExpPrinted As Short
    Private TotOtherIncPrinted As Short
    Private TradingAcsOnly As Short
    Private TrdAc As Short
    Private TrdAcNbr As Short
    Private TrdAcSub As Short
    Private TrdAcTot As Decimal
    Private TrdAcV As Decimal
    Private Type98Printed As Short
    Private Type99Printed As Short
    Private TradingProfitPrinted As Short
    Private TradingSummaryPrinted As Short
    Private TRDGroups As Short
    Private XLen As Short
    ''' <summary>
    ''' XPC is a Double, so dividing a value by zero here yields Infinity or NaN instead of raising
    ''' an exception. Formatting such a value prints that result as text.
    ''' </summary>
    Private XPC As Double
    Private XAcLevel As Short
    Private YtdAdjust As Short

    Private AbortFlag As Short
    Private Adj As Short
    Private AnnBgtV As Decimal
    Private ColLetters As String
    Private CrtTrdAcPrinted As Short
    Private CrtYPos As Short
    Private FirstBgtMth As Short
    Private FoundFigures As Short
    Private FoundTrd4 As Short
    Private FoundTrd5 As Short
    Private FoundTrd6 As Short
    Private FoundTrd8 As Short
    Private FoundTrd9 As Short
    Private FoundNine As Short
    Private FoundOtherInc As Boolean
    Private FoundOtherExp As Boolean
    Private FoundTradingAccount As Short
    Private FullYear As Short
    Private HdgisPrinted As Short
    Private LYLHS As Short
    Private LYRHS As Short
    Private MaxSortSub As Short
    Private MiniseGaps As Boolean
    Private MthVarV As Decimal
    Private OccupancySub As Short
    Private OccupancyActPd As Decimal
    Private OccupancyBgtPd As Decimal
    Private OccupancyActYtd As Decimal
    Private OccupancyBgtYtd As Decimal
    Private OccupancyRightCol As Decimal
    ''' <summary>
    ''' PcntBgtV is a Double, so it follows the same division rules as XPC. Assigning it into
    ''' Decimal fields under Option Strict Off converts it implicitly, and converting Infinity or
    ''' NaN to Decimal raises OverflowException.
    ''' </summary>
    Private PcntBgtV As Double
    Private PrintSub As Short
    Private QLHS As Short
    Private QRHS As Short
    Private ReadJnl As Short
    Private RHCol As Short
    Private SalesTot As Decimal
    Private StartSub As Short
    Private StatsPrinted As Short
    Private ThisLevel As Short
    Private TotRoomSub As Short
    Private UseBold As Short
    Private YtdVarV As Decimal
    Private X As Short
    Private XFinYear As Short
    Private XGap As Short
    Private XOver As Decimal
    Private XSetID As Integer
    Private XUnder As Decimal
    Private V As Decimal
    Private Y As Short
    Private ZeroValue As Short
    Private TempTotalAct As Decimal
    Private TempTotalBgt As Decimal
    ''' <summary>
    ''' These Decimal totals start at zero and hold their values between runs until they are
    ''' reassigned.
    ''' </summary>
    Private NonTrdCOSMthLY As Decimal
    Private NonTrdCOSYtdLY As Decimal
    Private NonTrdCOSMthAct As Decimal
    Private NonTrdCOSMthBgt As Decimal
    Private NonTrdCOSYtdAct As Decimal
    Private NonTrdCOSYtdBgt As Decimal
    Private NonTrdCOSTotBgt As Decimal
    Private NonTrdExpMthLY As Decimal
    Private NonTrdExpYtdLY As Decimal
    Private NonTrdExpMthAct As Decimal
    Private NonTrdExpMthBgt As Decimal
    Private NonTrdExpYtdAct As Decimal
    Private NonTrdExpYtdBgt As Decimal
    Private NonTrdExpTotBgt As Decimal
    Private NonTrdOtherIncMthLY As Decimal
    Private NonTrdOtherIncYtdLY As Decimal
    Private NonTrdOtherIncMthAct As Decimal
    Private NonTrdOtherIncMthBgt As Decimal
    Private NonTrdOtherIncYtdAct As Decimal
    Private NonTrdOtherIncYtdBgt As Decimal
    Private NonTrdOtherIncTotBgt As Decimal
    Private NonTrdOtherExpMthLY As Decimal
    Private NonTrdOtherExpYtdLY As Decimal
    Private NonTrdOtherExpMthAct As Decimal
    Private NonTrdOtherExpMthBgt As Decimal
    Private NonTrdOtherExpYtdAct As Decimal
    Private NonTrdOtherExpYtdBgt As Decimal
    Private NonTrdOtherExpTotBgt As Decimal
    ''' <summary>
    ''' String fields without an initializer start as Nothing. VB's = operator treats Nothing as
    ''' equal to an empty string, but calling a member such as Length on Nothing raises
    ''' NullReferenceException.
    ''' </summary>
    Private sCosNameX As String
    Private sCrtLYMth As String
    Private sCrtLYYtd As String
    Private sCrtLYPCGross As String
    Private sCrtMthPCGross As String
    Private sCrtYtdPCGross As String
    Private sCrtTotPCGross As String
    Private sCrtHDTFlag As String
    Private sCrtMthAct As String
    Private sCrtMthActPc As String
    Private sCrtMthBgt As String
    Private sCrtMthBgtPc As String
    Private sCrtMthLYPc As String
    Private sCrtMthPc As String
    Private sCrtMthVar As String
    Private sCrtTradingAcCode As String
    Private sCrtTradingAcName As String
    Private sCrtTotBgtPc As String
    Private sCrtTRDX As String
    Private sCrtYtdAct As String
    Private sCrtYtdActPc As String
    Private sCrtYtdBgt As String
    Private sCrtYtdBgtPc As String
    Private sCrtYtdLYPc As String
    Private sCrtYtdPC As String
    Private sCrtYtdVar As String
    Private sCrtTotPC As String
    Private sExpNameX As String
    Private sIncNameX As String
    Private sLastTradingType As String
    Private sPcntBgt As String
    Private ActYtdV As Decimal
    Private BgtYtdV As Decimal
    Private BgtTotV As Decimal
    Private LastYtdV As Decimal
    Private sBgtColHdg1 As String
    Private sBgtColHdg2 As String
    Private sCrtAcLD As String
    Private sCrtTrdAc As String
    Private sColType As String
    Private sFirstLast As String
    Private sGroup As String
    Private sGenericTerm As String
    Private sLastAcLD As String
    Private sLastAcType As String
    Private sLastHighestInGroup As String
    Private sLastTypePrinted As String
    Private sLastTrdAccount As String
    Private sOtherExpNameX As String
    Private sOtherIncNameX As String
    Private sLineType As String
    Private sLYPdText As String
    Private sSelPdText As String
    Private sTemp As String
    Private UpperCaseFlag As Short
    Private sThisCol As String
    Private sThisMth As String

    Private sTrdgText As String
    Private sYtdText As String
    Private sXCode As String
    ''' <summary>
    ''' Unlike the other String fields, this one has an explicit initializer, so it is not Nothing
    ''' before the first assignment.
    ''' </summary>
    Private sSumName As String = ""
    Private sIncFirst As String
    Private sIncLast As String
    Private sCosFirst As String
    Private sCosLast As String
    Private sExpFirst As String
    Private sExpLast As String
    Private sOIncFirst As String
    Private sOIncLast As String
    Private sOExpFirst As String
    Private sOExpLast As String
    Private sTrdFlag As String
    Private sTotBgt As String
    Private sTrdX As String
    Private sXTendedCode As String
    ''' <summary>
    ''' These column strings are Nothing until assigned.
    ''' </summary>
    Private MthLYCol As String
    Private YtdLyCol As String
    Private AcNameCol As String
    Private MthActCol As String
    Private MthBgtCol As String
    Private MthVarCol As String
    Private MthPCCol As String
    Private MthPCGrossCol As String
    Private MthGapCol As String
    Private QtrLYCol As String
    Private QtrLYPCCol As String
    Private YtdActCol As String
    Private YtdBgtCol As String
    Private YtdVarCol As String
    Private YtdPcCol As String
    Private YtdPCGrossCol As String
    Private YtdGapCol As String
    Private TotBgtCol As String
    Private TotalCol As String
    Private TotVarCol As String
    Private TotPCCol As String
    Private TotPCGrossCol As String

    ''' <summary>
    ''' An upper bound of 13 gives 14 elements, indexed 0 to 13. The array is allocated when the
    ''' module is initialized, so it needs no ReDim before use.
    ''' </summary>
    Private ColTab(13) As Short
    ''' <summary>
    ''' This array has the same 0 to 13 bounds as ColTab. Its String elements start as Nothing.
    ''' </summary>
    Private MthCol(13) As String

End Module
