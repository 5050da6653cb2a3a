' Declares the shared, module-level state for a customer payment report that reads AccountRight
' data: payment, customer and invoice arrays, foreign-amount arrays, per-card totals, running
' totals and column text. A Module has one copy of these values for the application's lifetime, so
' they carry over between report runs unless other code resets them. Private members here can be
' reached from every part of the partial module ReportCPTHL but not from outside it.
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.Banking
Imports LordaRen.HelperFunctions
Imports LordaRen.GlobalData
Imports MYOB.AccountRight.SDK.Services.Company

Partial Module ReportCPTHL
    'CP Payment file REPORT
    'Date when customer payment is recorded (PaidDateTime property)
    Private AryCPPmtUID() As String
    ''' <summary>
    ''' Like every array here, this is declared without bounds, so it is Nothing until sized with
    ''' ReDim, and indexing it before then throws a NullReferenceException.
    ''' </summary>
    Private AryCPPmtAmt() As Decimal
    Private AryCPPmtDate() As String

    Private AryCPCustUID() As String
    Private AryCPCustSub() As Integer
    Private AryCPChecked() As Boolean
    Private AryCPReported() As String
    'ARYCPPmtUID is defined with the customer payment record
    Private AryCPSaleUID() As String
    Private AryCPInvNbr() As String
    Private AryCPInvDate() As String
    Private AryCPInvAmtApplied() As Decimal
    Private AryCPInvBalance() As Decimal
    Private AryCPInvJobCode() As String
    Private AryCPInvSPSub() As Short


    'arrays for Foreign items
    Private AryCPInvForeignCode() As String
    ''' <summary>
    ''' Money amounts use Decimal rather than Double, so sums of cents stay exact in base ten.
    ''' </summary>
    Private AryCPInvForeignPmtAmt() As Decimal
    Private AryCPInvForeignAmtApplied() As Decimal
    Private AryCPInvForeignBalance() As Decimal

    'Array to cumulate payment for each card
    Private AryCardTotal() As Decimal
    ''' <summary>
    ''' Scalar fields start at their type defaults: Decimal at 0, Boolean at False and String at
    ''' Nothing.
    ''' </summary>
    Private AppliedV As Decimal
    Private AmtPdV As Decimal
    Private IncludeABN As Boolean
    Private InvLineNbr As Short
    Private Level1GroupNbr As Short
    Private Level2GroupNbr As Short


    ''' <summary>
    ''' These Short counters hold at most 32767, and with VB's default overflow checking, going past
    ''' that throws an OverflowException rather than wrapping.
    ''' </summary>
    Private LoadingCards As Short
    Private iBlankCPmtPO As Short
    Private iBlankInvPO As Short
    Private NbrSalesPersons As Short
    Private NewPayments As Boolean
    Private NewpaymentsFound As Short
    Private LoadingPmtFile As Boolean
    Private OldPmts As Short
    Private PaidV As Decimal
    Private ReportPmts As Short
    Private SaleOkay As Short
    Private ThresholdV As Decimal

    Private sABNumber As String
    Private sCardType As String
    Private sCrtSalutation As String
    Private sGroupType As String
    Private sIDGList As String
    Private sPmtFileName As String
    Private sTotalName As String
    Private sXJobCode As String
    Private sUserExclude As String
    Private sUserIdents As String
    Private sXCardIdents As String
    Private sXDatePaid As String
    Private XAmtReceived As Decimal
    Private XPmtUID As String
    Private XLastPmtUID As String

    ''' <summary>
    ''' These running totals are module fields rather than locals, so each total stays at its last
    ''' value between calls until it is set back to zero.
    ''' </summary>
    Private BudgetMth As Decimal
    Private BudgetYtd As Decimal
    Private CPSub As Short
    Private CustomerName As String
    Private CustAppliedTot As Decimal
    Private CustPaidTot As Decimal
    Private CustTotSales As Decimal
    Private CustTotCost As Decimal
    Private CustTotProfit As Decimal
    Private CustTotUnits As Decimal
    Private ForeignAppliedTot As Decimal
    Private ForeignPaidTot As Decimal
    Private GrAppliedTot As Decimal
    Private GrPaidTot As Decimal
    Private GrQtyTot As Decimal
    Private GrTotSales As Decimal
    Private GrTotCost As Decimal
    Private GrTotProfit As Decimal
    Private GrTotUnits As Decimal
    Private LastCustomerName As String
    Private LastInvNbr As String
    Private NbrCustEntries As Short
    Private NbrSP As Short
    Private QtyTot As Decimal
    Private PLRecsRead As Short
    Private PrintGrTots As Short
    Private SalesRecsRead As Short
    Private SPCost As Decimal
    Private SPAppliedTot As Decimal
    Private SPPaidTot As Decimal
    Private SPProfit As Decimal
    Private SPQtySold As Decimal
    Private SPSales As Decimal
    Private WantItemSubTot As Short

    ''' <summary>
    ''' Column text fields are Nothing until assigned, so code that calls string methods on them
    ''' needs them set first.
    ''' </summary>
    Private sCrtPaid As String
    Private sCrtApplied As String
    Private sXCN As String
    Private NameCol As String
    Private AddressCol As String
    Private ABNCol As String
    Private PmtDateCol As String
    Private PmtAmtCol As String
    Private InvDateCol As String
    Private AppliedCol As String
    Private InvNoCol As String
    Private JobCol As String


End Module
