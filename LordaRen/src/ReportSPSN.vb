' Holds the module-wide state for ReportSPSN: Short counters, Decimal and Double accumulators,
' String holders and a set of unsized arrays. Because these are fields of a Module, each is shared
' and keeps its value across calls until some code reassigns it. Nearly all are Private, so only
' the other parts of this partial module can touch them.
Partial Module ReportSPSN
    ''' <summary>
    ''' A Private constant, so it is fixed at compile time and visible only inside this module.
    ''' </summary>
    Private Const V As String = "Amount"
    ''' <summary>
    ''' One As clause gives all three names the Short type, so each holds -32768 to 32767. These are
    ''' the only Public fields here, and code outside the module can read and change them.
    ''' </summary>
    Public SPSN_ItemsRead, AppliedOnly, CreditsOnly As Short
    Private CommRate As Double
    Private CommV As Decimal
    Private CreditLineRecsRead As Short
    Private FoundClosed As Boolean
    Private InvoiceNetV As Decimal
    Private InvSub As Short
    ''' <summary>
    ''' The single As clause makes all four of these Decimal.
    ''' </summary>
    Private ItemLineTot, ItemTotal1, ItemTotal2, ItemComm As Decimal
    Private MaxSPNItemSub As Integer
    Private NbrNoCode, NbrRates, NbrSPItems As Short
    Private NbrSPrinted, PmtRecsRead, PmtLinesRecsRead, RecordsRead As Short
    Private SalesRecsRead, SortThembyDate As Short
    Private Portion As Double
    Private TotSPNItemSub As Integer
    Private SPPaidAmt As Decimal
    Private SPApplied As Decimal
    Private SPRate1 As Decimal
    Private SPRate2 As Decimal
    Private SPTax As Decimal
    Private SPFreight As Decimal
    Private SPNetAmt As Decimal
    Private SPComm As Decimal
    Private FCRate1, FCRate2, FCInvAmt, FCPaidAmt, FCApplied, FCTax As Decimal
    Private FCFreight, FCNetAmt, FCComm, FCGST, GrRate1, GrRate2, GrInvAmt As Decimal
    Private GrPaidAmt, GrApplied, GrTax, GRFreight, GRNetAmt, GRComm, GRGST As Decimal
    Private sCrtInvAmt, sCrtNetAmt, sCrtPmtAmt, sCrtPmtDate, sCrtPONbr As String
    Private sCrtRate1, sCrtRate2, sCrtType As String
    Private sNoRateTxt, sXCustomer As String
    ''' <summary>
    ''' In VB the number is the upper bound, so this array has 51 slots, 0 through 50, and each
    ''' starts as Nothing.
    ''' </summary>
    Private ItemsNoRate(50) As String
    Private XPmtAmt As Decimal
    Private XCreditID, XCreditNoteID As Integer
    ''' <summary>
    ''' This array has no bounds, so it is Nothing until it is ReDim'd or assigned. Indexing it
    ''' before that throws NullReferenceException. The same holds for every unsized array below.
    ''' </summary>
    Private ArySaleUID() As String
    Private ArySPSub() As Integer
    Private AryCustSub() As Short
    Private AryPmtDate() As String
    Private AryPmtAmt() As Decimal
    Private AryApplied() As Decimal
    Private AryInvDate() As String
    Private AryInvNo() As String
    Private AryPONbr() As String
    ''' <summary>
    ''' All six names here are Decimal arrays, and each is still unsized.
    ''' </summary>
    Private AryTax, AryFreight, AryNet, AryItemTotal1, AryItemTotal2, AryItemComm As Decimal()
    Private AryInvType() As String
    Private AryInvForeignCode() As String
    Private AryInvForeignAmt() As Decimal
    Private AryInvForeignPmtAmt() As Decimal
    Private AryInvForeignNet() As Decimal
    Private AryInvForeignTax() As Decimal
    Private AryInvForeignFreight() As Decimal
    Private AryInvForeignAmtApplied() As Decimal
    Private ArySPersonName As String()
    Private ArySPersonRate As Decimal()
    Private ArySPersonGSTRate As Decimal()
    Private SpcItemUID, SpcItemCode, SpcItemName As String()
    Private SpcItemList1ID, SpcItemList2ID, SpcItemList3ID As Integer()
    ''' <summary>
    ''' These rates use Double arrays, while the amount arrays above use Decimal.
    ''' </summary>
    Private SpcItemCommRate As Double()
    Private ItemRate As Double()
    Private sPmtDateCol As String
    Private sAppCol As String
    Private sTaxCol As String
    Private sFgtCol As String
    Private sNetCol As String
    Private sComCol As String
    Private sRate1Col, sRate2Col As String
    Private CrtPaidAmt As Decimal
    Private CrtApplied As Decimal
    Private CrtRate1 As Decimal
    Private CrtRate2 As Decimal
    Private CrtTax, CrtFreight, CrtNetAmt, CrtComm As Decimal
    Private sCrtComm As String
    Private sCrtFreight As String
    Private sCrtIncl As String
    Private sCrtTaxAmt, sLastPmtDate, sNotesText As String
    Private XDays As Short
    Private XFreightTot, XPaid As Decimal
    Private XPaymentID As Integer
    Private XPaymentUID, sXTotal As String
    Private XItemListNbr As Short
    Private XSaleTot As Decimal
    Private XSPersonID As Integer
    Private XSPersonUID As String
    Private XTax, XTaxTot, XTotal As Decimal
End Module
