Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services

Partial Module DataTransfer

    ''' <summary>
    ''' Location and linked control accounts of one company file. Company holds the one currently in
    ''' use.
    ''' </summary>
    Public Structure cCompanyFile

        Public CompanyAbbrev As String
        Public CompanyDatapath As String
        Public DataServerName As String
        Public CompanyInfoExists As Boolean
        Public LinkedReceivablesAcCode As String
        Public LinkedReceivablesAccount As Integer
        Public LinkedPayablesAcCode As String
        Public LinkedPayablesAccount As Integer
        Public MinDate As String
        Public APIFileInValid As Boolean
    End Structure
    Public Company As cCompanyFile


    Public UserUID As String
    Public UserLogin As String
    Public UserType As String
    Public UserDateFormat As String
    Public UserDatePresentation As String
    Public UserNumberFormat As String
    Public UserCompanyID As String
    Public UserCompanyAbbrev As String
    Public UserCompanyDataPath As String
    Public UserCompanyDataServer As String
    Public UserCustomReportsList As String
    Public UserCustomFiltersList As String

    Public PrintAcBalances As Boolean
    Public Printer_LeftMargin As Long
    Public Printer_RightMargin As Long
    Public Printer_TopMargin As Long

    'New code to save Lkup_Accounts for Multi Company Version


    'string so always > ""
    Public AcNameUC() As String
    Public AcGroupCode() As String
    'GST
    Public AcDeleted() As String
    Public AcCreditTermDays() As Short

    Public AcLinkGroup As Short
    Public AcCanBeDeleted As Boolean
    Public AcExchIDUC() As Integer

    'Programmed to detect :
    ''Budgets ( with the Job Cost)
    ''otherwise with multi currency, gets distorted figures
    ''Bal Sht with hiearchy selected, wrong totals (bigger)

    'Budget may not always have the options set

    Public Structure cCurrencyFile
        Public UID As String
        Public Code As String
        Public Name As String
        Public Symbol As String
    End Structure
    Public Cy As cCurrencyFile
    Public GSTCodes As Short

    'Bank Reports
    Public BCode() As String
    Public BRef() As String
    Public BPaymnt() As String
    Public BDesc() As String


    Public AcCodeAdded() As Boolean

    'Percent column now added to financial statements
    'Arrays used to hold the base information

    'cash basis actuals now stored in array
    Public AryTranType() As String
    Public AryInventoryItemUID() As String

    'Selected entries of the tick box lists


    'Order modules created and processed in
    Public TotModSub As Short
    Public ModNbr() As Short
    Public TotSortRecs As Short
    Public SortRecLen As Short

    Public TotFCSub As Short
    Public ConsolidatedReportTitle As String

    Public TotOpenJobsSub As Short

    'ReportMargin data type
    Public SortOrder As String
    Public SKCancelledXero As String

    Public TotalAmt As Decimal
    Public BorrowingCount As Short

    Public DetailedIncomeReport As Short
    Public SummaryProfitLoss As Short

    'The following arrays hold the history data that is calculated by the
    'multi period options

    Public TotColArySub As Short
    Public MaxColArySub As Short
    Public ColLastYear() As String
    Public ColAcSub() As Short
    Public ColBudget() As Decimal
    Public ColActualMthFigures(,) As Decimal
    Public ColClosingBal() As Decimal


    Public TotColRptSub As Short
    Public MaxColRptSub As Short
    Public TRowAcSub() As Short
    Public TRowActuals(,) As Decimal
    Public TRowBudget(,) As Decimal
    Public TRowClosingBal(,) As Decimal
    Public TRowForecast(,) As Decimal

    Public TotPrimCol As Short
    Public BDRptAcLevel() As Short

    '====================================
    'Revenue Coding - Member of Clients
    Public CommPackageAsset As String
    Public CommPackageAsset2 As String
    Public CommPackageFileAsset As String
    Public CommPackageCommLicence As String
    Public CommPackageOther As String

    Public Structure Invoice_Doc
        Public CustomerID As String
        Public CustomerCode As String
        Public CustomerName As String
        Public InvoiceUID As String
        Public InvoiceNumber As String
        Public InvoiceType As String
        Public InvoiceDate As String

        Public ItemUID As String
        Public ItemNumber As String
        Public ItemName As String
        Public ItemUnitPrice As Decimal
        Public ItemQtyShipped As Decimal

        Public ItemTotalTaxAmount As Decimal
        Public ItemTotalAmount As Decimal
        Public CreatedDateTime As String
        Public LastModifiedDateTime As String
        Public IsProcessed As Boolean
        Public IsExportedToCSV As Boolean
    End Structure
    Public ARDT As Invoice_Doc

    'Used when generating a report from a report set
    Public ReportSetName As String

    'Used when selecting multiple colours for a report
    Public NoColoursSet As Short

    'Total number of columns selected for report
    Public iTotColsSet As Short

    Public HorizontalOffset As Integer

    'Holding file name for Excel output
    Public TempFilename As String

    'Values for selecting days
    Public DayNo As Integer
    Public DayName As String
    Public DayEvening As String
    Public DaySelected As Boolean

    'Report Line Cell For Excel Export - setup from Reports => Profit & Loss
    '
    Public TabTotalPD, TabTotalYTD As Integer
    Public TabHeaderLTD, TabHeaderYTD, TabHeaderBGT As Integer
    Public TabTotalLTD, TabTotalBGT As Integer
    Public TabNumberLTD, TabNumberYTD, TabNumberBGT As Integer

    Public TabAcBGT, TabItemCode, TabItemName, TabItemPrice, TabItemVarCost As Integer
    Public TabItemWithPrice, TabItemWithCost, TabItemWithNoPriceNoCost As Integer

    Public TabAcNbr, TabAcName, TabAcColHdg, TabTotalCol, TabNumberCol As Integer
    Public TabHeaderName As Integer
    Public TabTotalName As Integer
    Public TabNumberName(,,,) As Integer
    Public TotalName As String    'Total level X 'Accounts Payable' '9000 Accounts Payable

    'CFlow Matrix 
    Public AcCFlowCode As String
    Public CFFinType As String 'O-peration,I-nvestment,F-inancing...Origin no is +ve, destination uses -1
    Public CFOrigin As String
    Public CFDestn As String
    'Mapping Ac (Release 1.08)
    Public Structure ArrayXLMapAc0
        Public Sub0 As Integer
        Public Account As Integer 'BalanceSheet
        Public sBSAcCode As String
        Public sPLAcCode As String
    End Structure
    Public XLMapAc0() As ArrayXLMapAc0
    Public MaxMapAcs As Integer
    Public TotMapAcs As Integer
    Public FirstColumn As Integer


End Module
