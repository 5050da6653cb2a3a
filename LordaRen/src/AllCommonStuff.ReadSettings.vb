Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports MYOB.AccountRight.SDK
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Xml.XPath
Partial Module AllCommonStuff
    ''' <summary>
    ''' This loads all settings from SK2Settings.Ini in the program-data folder. When the file is
    ''' missing, it first writes a file of defaults. It then reads up to 510 lines, passing each one
    ''' to AssignValue, and stops at end of file. It fills in a default PortNumber and splits
    ''' ITPLItemLine into ITPLItem. It uses VB file number 1 for both the write and the read.
    ''' </summary>
    Private Sub ReadINIFile()
        ' d is a local switch for the Stop lines scattered through the read below. It is set to 0
        ' here, and no line in this sub changes it. So none of those Stop lines fire unless this
        ' value is edited to 2 or 3. Stop halts execution as a breakpoint would, so a run with d
        ' set to 2 or 3 pauses after certain groups of lines have been read. It only pauses at
        ' checkpoints whose test matches d.
        Dim d As Short = 0
        ' NoIniFile is cleared on every call. It is set again only when the file is missing, so a
        ' value left over from an earlier call cannot carry into this one.
        NoIniFile = 0
        ' IniFileLinesAssigned is reset before any line is read, so it starts from 0 on each call
        ' to this sub.
        IniFileLinesAssigned = 0
        ' This existence test and the one before the read build the path as ProgramDataFolder plus
        ' "\SK2Settings.Ini". Both FileOpen calls below build it as FixPath(ProgramDataFolder) plus
        ' "SK2Settings.Ini". All four have to name the same file. If one path is changed, change the
        ' others to match. Otherwise a test could find no file while the open reads or writes one
        ' somewhere else.
        If My.Computer.FileSystem.FileExists(ProgramDataFolder & "\SK2Settings.Ini") = False Then
            ' The Try covers only the writing of the default file, from the open through to the
            ' close. An exception from FileOpen or from any PrintLine jumps straight to the Catch,
            ' so on that call none of the lines after the failing statement are written.
            Try
                ' NoIniFile is set before the write is tried, so it stays set even if creating the
                ' file fails. On this call it tells later code that the settings came from
                ' defaults, not from an existing file. The value is assigned as True here after 0
                ' at the top, so whatever reads it should test for a nonzero or true value.
                NoIniFile = True
                ' OpenMode.Output creates the file, or empties it if it exists. This branch runs
                ' only when the file was not found, so existing settings are never overwritten
                ' here. Every value below is therefore a first-run default, and it takes effect
                ' only on a machine that has no settings file yet.
                FileOpen(1, FixPath(ProgramDataFolder) & "SK2Settings.Ini", OpenMode.Output)
                ' Each PrintLine writes one "key=value" text line and ends it with a line break.
                ' This block has 510 PrintLine calls, which matches the most the read section
                ' takes, so a default file is read through to its last line. A default line added
                ' after the last one would be the 511th, and it would not be read unless the count
                ' of the final loop is raised.
                PrintLine(1, "AllAccounts=")
                ' APIDataFile and every key after it, down to APIServerName, are written with
                ' nothing after "=", so a new file holds no connection details. What each field
                ' holds on a first run then depends on what AssignValue does with an empty value.
                PrintLine(1, "APIDataFile=")
                PrintLine(1, "APIFileUID=")
                PrintLine(1, "APILocation=")
                PrintLine(1, "APIUserName=")
                PrintLine(1, "APIUserID=")
                ' APIPassword is written empty, so a newly created file contains no password text.
                PrintLine(1, "APIPassword=")
                PrintLine(1, "APIRemote=")
                ' APIServerName is written empty here. The message near the end of this sub shows
                ' the field APIServerName only after every line has been read, and only when
                ' DebugMode is "SN".
                PrintLine(1, "APIServerName=")
                ' MYOBPath and MYOBFile start empty, as do the 17 Path and File pairs at the end
                ' of this block.
                PrintLine(1, "MYOBPath=")
                PrintLine(1, "MYOBFile=")
                PrintLine(1, "ACCClaimField=")
                PrintLine(1, "AutoRunKey=")
                PrintLine(1, "AutoRunType=")
                ' BodyFont is the first key here given a number, 9. LSLines=54, PTLines=72,
                ' TMLines=0 and UnderLine=2 are the other numbers in this first group; every other
                ' key from AllAccounts to BuiltItemMYOBQty is left empty.
                PrintLine(1, "BodyFont=9")
                PrintLine(1, "BSSelected=")
                ' SetDatesForODBC tests a field named DatefromKeys with <> 0 when it sets the
                ' February day in sToYMD. This key is written empty, so the value that field has
                ' on a first run depends on what AssignValue stores for an empty value.
                PrintLine(1, "DatefromKeys=")
                PrintLine(1, "DoubleSpacing=")
                PrintLine(1, "LSLines=54")
                PrintLine(1, "PTLines=72")
                PrintLine(1, "TMLines=0")
                PrintLine(1, "UnderLine=2")
                ' DebugMode is written empty. The message after the read appears only for the
                ' exact text "SN", and an empty value does not match it.
                PrintLine(1, "DebugMode=")
                PrintLine(1, "AnnualFileRqd=")
                PrintLine(1, "BudgetColDiff=")
                PrintLine(1, "BudgetFigsNR=")
                PrintLine(1, "BuiltItemMYOBQty=")
                ' Flags in this default file are written in three forms: "False", "0" and "-1". In
                ' VB, -1 is the numeric value of True. Whatever reads these values has to accept
                ' all three forms. A new flag default should use a form that is already accepted.
                PrintLine(1, "CalculatePCSales=-1")
                PrintLine(1, "CashBasis=")
                PrintLine(1, "CategoryDefinition=")
                PrintLine(1, "CategoryListNbr=")
                PrintLine(1, "CheckSaleDates=")
                ' ClosedSalesOnlyITS and ClosedSalesOnlyITP are both written with the word False.
                ' The two keys differ only in their last letter, so an edit to one key's spelling
                ' can easily land on the other.
                PrintLine(1, "ClosedSalesOnlyITS=False")
                PrintLine(1, "ClosedSalesOnlyITP=False")
                PrintLine(1, "ColumnsWeekly=False")
                PrintLine(1, "ColumnType=")
                PrintLine(1, "CombineSubCodes=")
                PrintLine(1, "CommissionBasis=")
                PrintLine(1, "CommissionSource=")
                PrintLine(1, "CompanyLogo=")
                PrintLine(1, "Consolidate=")
                PrintLine(1, "ConsolidateGroupName=")
                PrintLine(1, "ConsolidateHoldingCompany=")
                PrintLine(1, "ConsolidateReportHeading=")
                PrintLine(1, "ConversionField=")
                ' ConvertToLocal is one of exactly three keys that a new file starts at -1. The
                ' other two are CalculatePCSales above and SpacesforZeroValues further down.
                PrintLine(1, "ConvertToLocal=-1")
                PrintLine(1, "ConvertToMills=")
                ' COSInclOpBal starts at 1 rather than -1, as do LookBackYears, NbrBudgetYears and
                ' SortOption. The text "1" is what AssignValue receives for it.
                PrintLine(1, "COSInclOpBal=1")
                ' The COSGroup keys come as three Ac lines, then three Name lines, then a single
                ' COSGroup3Max. All seven start empty.
                PrintLine(1, "COSGroup1Ac=")
                PrintLine(1, "COSGroup2Ac=")
                PrintLine(1, "COSGroup3Ac=")
                PrintLine(1, "COSGroup1Name=")
                PrintLine(1, "COSGroup2Name=")
                PrintLine(1, "COSGroup3Name=")
                PrintLine(1, "COSGroup3Max=")
                ' CPReportType starts as the letter P. Like ShowAccountType=PL, TextFileFormat=TAB
                ' and MYOBInterface=API, it is a text default, not a number or one of the flag
                ' forms.
                PrintLine(1, "CPReportType=P")
                PrintLine(1, "CreateOrderForm=")
                ' CumulativeValues and the three Decimals keys after it all start at 0.
                PrintLine(1, "CumulativeValues=0")
                PrintLine(1, "DecimalsForQty=0")
                PrintLine(1, "DecimalsForPercent=0")
                PrintLine(1, "DecimalsForComponents=0")
                PrintLine(1, "DeductionAmount=")
                PrintLine(1, "DeductionFormat=")
                PrintLine(1, "DeductionName=")
                PrintLine(1, "DefaultSourceAc=")
                PrintLine(1, "DetailReport=False")
                PrintLine(1, "DisplayPurchases=0")
                PrintLine(1, "DontCombineJobs=")
                PrintLine(1, "DontShowVariance=")
                PrintLine(1, "EmailAll=")
                PrintLine(1, "EmailFileType=")
                PrintLine(1, "EmailTheFile=0")
                PrintLine(1, "ExcelFile=")
                PrintLine(1, "ExcelInputFile=False")
                PrintLine(1, "ExcelOutputFile=False")
                PrintLine(1, "ExcludeAccounts=")
                PrintLine(1, "ExcludeAcString=")
                PrintLine(1, "ExcludeCustomers=")
                PrintLine(1, "ExcludeInterCompany=False")
                PrintLine(1, "ExcludeItemCode=False")
                PrintLine(1, "ExcludeItems=0")
                PrintLine(1, "ExcludeJobCode=False")
                PrintLine(1, "ExcludeSubTotals=")
                PrintLine(1, "ExcludeMonths=")
                PrintLine(1, "ExcludeZeroBalance=")
                PrintLine(1, "EpensesOnly=")
                PrintLine(1, "FilterByCustGroup=")
                PrintLine(1, "FilterByItemGroup=")
                ' FirstMonthFromMYOB starts at 4. It is the 89th line of a default file, and the
                ' last line read before the third d = 2 checkpoint.
                PrintLine(1, "FirstMonthFromMYOB=4")
                PrintLine(1, "FoodstuffsID=")
                PrintLine(1, "ForeignSalesFound=0")
                PrintLine(1, "ForeignPurchFound=0")
                PrintLine(1, "FreightLogoPath=")
                PrintLine(1, "FreightLogoNot=")
                PrintLine(1, "GetAllCustomers=")
                PrintLine(1, "GetAllEntries=")
                PrintLine(1, "GLBudgetFileRqd=0")
                PrintLine(1, "GLReportFormat=")
                PrintLine(1, "GroupByIdentifier=")
                PrintLine(1, "GroupByList=")
                PrintLine(1, "GroupColPosn=")
                PrintLine(1, "GroupDefinitionCustomer=")
                PrintLine(1, "GroupDefinitionItem=")
                PrintLine(1, "GroupInvoices=")
                PrintLine(1, "GSTBasis=")
                PrintLine(1, "GSTFormat=")
                PrintLine(1, "GSTInclusive=")
                PrintLine(1, "GSTSortOption=")
                PrintLine(1, "HighlightPercent=0")
                PrintLine(1, "HourlyRate=")
                PrintLine(1, "IncludeAcCol=")
                PrintLine(1, "IncludeAddress=")
                PrintLine(1, "IncludeAllTransactionTypes=")
                PrintLine(1, "IncludeAllInvoices=")
                PrintLine(1, "IncludeAllTypes=False")
                PrintLine(1, "IncludeAverages=")
                PrintLine(1, "IncludeBalCol=")
                PrintLine(1, "IncludeBankEntries=")
                PrintLine(1, "IncludeBarCodeCol=")
                PrintLine(1, "IncludeBgtCols=")
                PrintLine(1, "IncludeBills=")
                PrintLine(1, "IncludeBalances=")
                PrintLine(1, "IncludeBudgets=")
                PrintLine(1, "IncludeBuiltItems=")
                PrintLine(1, "IncludeCardDetails=")
                PrintLine(1, "IncludeCardID=")
                PrintLine(1, "IncludeCardName=")
                PrintLine(1, "IncludeCents=False")
                PrintLine(1, "IncludeChart=False")
                PrintLine(1, "IncludeClosedInvoices=")
                PrintLine(1, "IncludeCustomListNbr=")
                PrintLine(1, "IncludeCustProgressCols=")
                PrintLine(1, "IncludeDateCol=")
                PrintLine(1, "IncludeDescription=")
                PrintLine(1, "IncludeDebtor=")
                PrintLine(1, "IncludeDisbursements=")
                PrintLine(1, "IncludeEmail=")
                PrintLine(1, "IncludeExpenseOnly=")
                PrintLine(1, "IncludeFreight=")
                PrintLine(1, "IncludeGJRef=")
                PrintLine(1, "IncludeGrandTots=")
                PrintLine(1, "IncludeGPPercent=")
                PrintLine(1, "IncludeNPPercent=")
                PrintLine(1, "IncludeGSTCode=")
                PrintLine(1, "IncludeGSTCol=")
                PrintLine(1, "IncludeInActiveAcs=")
                PrintLine(1, "IncludeInActiveCust=")
                PrintLine(1, "IncludeInActiveItems=")
                PrintLine(1, "IncludeInvoices=")
                PrintLine(1, "IncludeInvNo=")
                PrintLine(1, "IncludeInvTotal=")
                PrintLine(1, "IncludeInventory=")
                PrintLine(1, "IncludeItemOnly=False")
                PrintLine(1, "IncludeItemReady=False")
                PrintLine(1, "IncludeItemsZeroStock=")
                PrintLine(1, "IncludeJobNbr=")
                PrintLine(1, "IncludeJobNbs=")
                PrintLine(1, "IncludeJournals=")
                PrintLine(1, "IncludeLastYear=")
                PrintLine(1, "IncludeListSetting=")
                PrintLine(1, "IncludeLYTD=")
                PrintLine(1, "IncludeMargins=")
                PrintLine(1, "IncludeMemo=")
                PrintLine(1, "IncludeMthCols=")
                PrintLine(1, "IncludeNoSales=")
                PrintLine(1, "IncludeNoSP=")
                PrintLine(1, "IncludeOccupancy=False")
                PrintLine(1, "IncludeODBC=False")
                PrintLine(1, "IncludeOrders=")
                PrintLine(1, "IncludePCGrossInc=")
                PrintLine(1, "IncludePercentCols=False")
                PrintLine(1, "IncludePriceCol=0")
                PrintLine(1, "IncludeProgressCols=0")
                PrintLine(1, "IncludePurchases=False")
                PrintLine(1, "IncludeQty=")
                PrintLine(1, "IncludePrice=")
                PrintLine(1, "IncludeReceipts=")
                PrintLine(1, "IncludeSales=")
                PrintLine(1, "IncludeSaleOrders=")
                PrintLine(1, "IncludeSaleQuotes=")
                PrintLine(1, "IncludeSalesOnly=")
                PrintLine(1, "IncludeSamples=")
                PrintLine(1, "IncludeShipAddress=")
                PrintLine(1, "IncludeSelectedPeriod=")
                PrintLine(1, "IncludeSource=")
                PrintLine(1, "IncludeSubtotals=0")
                PrintLine(1, "IncludeSupplInv=False")
                PrintLine(1, "IncludeThisYear=")
                PrintLine(1, "IncludeUnitSales=")
                PrintLine(1, "IncludeVaiance=")
                PrintLine(1, "IncludeVarPercent=")
                PrintLine(1, "IncludeVolume=")
                PrintLine(1, "IncludeZeroValues=False")
                PrintLine(1, "InventoryAgeBand=")
                PrintLine(1, "InventoryAgeCols=")
                PrintLine(1, "InventoryBasis=")
                PrintLine(1, "InvoiceTotalsOnly=")
                PrintLine(1, "InvoiceType=")
                PrintLine(1, "InvoiceStatus=")
                PrintLine(1, "ItemList1=")
                PrintLine(1, "ItemList2=")
                PrintLine(1, "ItemList3=")
                PrintLine(1, "ItemSubTot=0")
                PrintLine(1, "ItemTotalsOnly=")
                PrintLine(1, "ItemType=")
                ' ItplItems and ItplRate on the next line both start empty. At its end this sub
                ' splits the field ITPLItemLine on commas into ITPLItem and copies the field
                ' ITPLRate into TotV. Whatever those two fields hold after the read decides the
                ' items and the rate.
                PrintLine(1, "ItplItems=")
                PrintLine(1, "ItplRate=")
                PrintLine(1, "JobBudgetFileRqd=0")
                PrintLine(1, "JobFinishDate=")
                PrintLine(1, "JobLyrFile=0")
                PrintLine(1, "JobDefinition=")
                PrintLine(1, "JobSelectionMethod=")
                PrintLine(1, "LastLabelFormatUsed=")
                PrintLine(1, "LeaveExcelClosed=False")
                PrintLine(1, "LinkPurchases=0")
                ' LookBackYears and NbrBudgetYears both start at 1.
                PrintLine(1, "LookBackYears=1")
                PrintLine(1, "MergeCustomers=0")
                PrintLine(1, "MYDot=0")
                PrintLine(1, "MYDotChoice=")
                ' MYOBInterface starts as the text API. All seven ODBC keys below are written
                ' empty, ODBCPassword included.
                PrintLine(1, "MYOBInterface=API")
                PrintLine(1, "NbrBudgetYears=1")
                PrintLine(1, "NewPageFlag=0")
                PrintLine(1, "NoAccountIndents=0")
                PrintLine(1, "NoCompanyAddress=0")
                PrintLine(1, "NoDisplayLoading=0")
                PrintLine(1, "NoLevelHeading=0")
                PrintLine(1, "NoPageNbr=0")
                PrintLine(1, "NoCostCols=0")
                PrintLine(1, "NoSecondColumn=0")
                PrintLine(1, "NoTotals=0")
                PrintLine(1, "NoTotalPercent=0")
                ' ODBCMode opens the group of seven ODBC keys. The last of them, ODBCDSName, is
                ' the 238th line of a default file, and that is exactly where a d = 2 checkpoint
                ' falls.
                PrintLine(1, "ODBCMode=")
                PrintLine(1, "ODBCUserID=")
                PrintLine(1, "ODBCPassword=")
                PrintLine(1, "ODBCDataFile=")
                PrintLine(1, "ODBCProduct=")
                PrintLine(1, "ODBCDriver=")
                PrintLine(1, "ODBCDSName=")
                PrintLine(1, "OneLinePerCustomer=0")
                PrintLine(1, "OpeningBalance=0")
                PrintLine(1, "OutputFileType=")
                PrintLine(1, "PaidPurchases=")
                PrintLine(1, "PageBreakAcs=")
                PrintLine(1, "PageBreakFlag=0")
                PrintLine(1, "PercentOver=0")
                PrintLine(1, "PLSelected=0")
                ' This is the same default that is applied after reading when PortNumber is empty.
                ' If one is changed, change the other to match, or a new file and an emptied line
                ' will behave differently.
                PrintLine(1, "PortNumber=:8080")
                ' From PrintAcNbrs to PrintTotalLeft, every key starts at 0 except PrintMonthName
                ' and PrintOneLine, which are left empty.
                PrintLine(1, "PrintAcNbrs=0")
                PrintLine(1, "PrintBalance=0")
                PrintLine(1, "PrintBoth=0")
                PrintLine(1, "PrintContact=0")
                PrintLine(1, "PrintContact1=0")
                PrintLine(1, "PrintCustAddress=0")
                PrintLine(1, "PrintEmail=0")
                PrintLine(1, "PrintIdents=0")
                PrintLine(1, "PrintLastYear=0")
                PrintLine(1, "PrintOneLastYear=0")
                PrintLine(1, "PrintTwelveLastYear=0")
                PrintLine(1, "PrintPLSLastYear=0")
                PrintLine(1, "PrintLists=0")
                ' SetDatesForODBC combines a field named PrintMonthName with MultiPeriodReport
                ' through a bitwise And. A 0 in either one makes the And give 0, so the report
                ' date falls back to the from-date, " to ", to-date text.
                PrintLine(1, "PrintMonthName=")
                PrintLine(1, "PrintOneLine=")
                PrintLine(1, "PrintPhone1=0")
                PrintLine(1, "PrintPhone2=0")
                PrintLine(1, "PrintShipAddress=0")
                PrintLine(1, "PrintToFile=0")
                PrintLine(1, "PrintTotalLeft=0")
                PrintLine(1, "ProductYTD=0")
                PrintLine(1, "ProdnSchdFormat=")
                PrintLine(1, "ProdnSchdSpacing=")
                PrintLine(1, "PromisedDateName=")
                PrintLine(1, "PurchaseDate=")
                PrintLine(1, "QtyFormat=0")
                PrintLine(1, "RememberFirstMonthIndex=0")
                PrintLine(1, "RememberLastMonthIndex=0")
                PrintLine(1, "RankByTurnOver=0")
                PrintLine(1, "RepeatHeadings=0")
                PrintLine(1, "ReportByAccount=")
                PrintLine(1, "ReportByCategory=")
                PrintLine(1, "ReportByCustomer=")
                PrintLine(1, "ReportByCustGroup=")
                PrintLine(1, "ReportByDate=")
                PrintLine(1, "ReportByItem=")
                PrintLine(1, "ReportByItemGroup=")
                PrintLine(1, "ReportByJob=")
                ' For report number "PLTRD", SetDatesForODBC tests a field named ReportCompany
                ' against one fixed code and searches its upper-case text for a fixed phrase. An
                ' empty value matches neither, which leaves only the serial-number test able to
                ' pick the shortened date range.
                PrintLine(1, "ReportCompany=")
                PrintLine(1, "ReportFile=")
                ' The five ReportFav keys, lettered A to E with the same suffix, all start empty.
                PrintLine(1, "ReportFavA25=")
                PrintLine(1, "ReportFavB25=")
                PrintLine(1, "ReportFavC25=")
                PrintLine(1, "ReportFavD25=")
                PrintLine(1, "ReportFavE25=")
                PrintLine(1, "ReportFormat=")
                PrintLine(1, "ReportOrientation=")
                PrintLine(1, "ReportPath=")
                PrintLine(1, "ReportRequired=")
                PrintLine(1, "ReqdPriceLevel=")
                PrintLine(1, "ResetAccess=")
                PrintLine(1, "RetainCurrency=")
                PrintLine(1, "RetainPW=")
                PrintLine(1, "RetainWhole=0")
                PrintLine(1, "RunListNbr=0")
                PrintLine(1, "SalesByCustomer=")
                PrintLine(1, "SecondSort=")
                PrintLine(1, "SelectIdentifiers=")
                PrintLine(1, "SelectJobs=False")
                PrintLine(1, "SelectedList=0")
                PrintLine(1, "SelectedCustList=0")
                PrintLine(1, "SelectedItemList=0")
                ' Each time SetDatesForODBC runs, it sets a field named SelectedYear to the first
                ' four characters of sEndYMD. This key and SelectedMonth start empty.
                PrintLine(1, "SelectedYear=")
                PrintLine(1, "SelectedMonth=")
                PrintLine(1, "SellPriceTiers=")
                PrintLine(1, "SeparateOrderCols=")
                PrintLine(1, "SeparateOutputFiles=")
                PrintLine(1, "SetOrderCOS=")
                PrintLine(1, "ShowAccountPercent=")
                ' ShowAccountType starts as the text PL.
                PrintLine(1, "ShowAccountType=PL")
                PrintLine(1, "ShowAlertsOnly=")
                PrintLine(1, "ShowBelowReOrder=False")
                PrintLine(1, "ShowBudget=")
                PrintLine(1, "ShowCurrentStock=")
                PrintLine(1, "ShowDescription=")
                PrintLine(1, "ShowFavourites=")
                PrintLine(1, "ShowFiles=0")
                PrintLine(1, "ShowHeaders=0")
                PrintLine(1, "ShowItemCode=")
                PrintLine(1, "ShowItemName=")
                PrintLine(1, "ShowItemBoth=")
                PrintLine(1, "ShowJobsColumn=")
                PrintLine(1, "ShowLastCost=")
                PrintLine(1, "ShowLastPurchDate=")
                PrintLine(1, "ShowLastYearRight=")
                PrintLine(1, "ShowLastYearVar=")
                PrintLine(1, "ShowLastYearBoth=")
                PrintLine(1, "ShowLastYearCol=")
                PrintLine(1, "ShowLastYearMth=")
                PrintLine(1, "ShowLastYearYtd=")
                PrintLine(1, "ShowLogin=")
                PrintLine(1, "ShowMemo=")
                PrintLine(1, "ShowMonthTotals=False")
                PrintLine(1, "ShowMovements=")
                PrintLine(1, "ShowNegativeOnly=False")
                PrintLine(1, "ShowOverdueOnly=False")
                PrintLine(1, "ShowPercent=")
                PrintLine(1, "ShowQty=")
                PrintLine(1, "ShowSalesPrice=")
                PrintLine(1, "ShowSelectedYTD=")
                PrintLine(1, "ShowSeparateColumns=")
                PrintLine(1, "ShowSeparateGP=False")
                PrintLine(1, "ShowStatus=")
                PrintLine(1, "ShowSupplierItem=")
                PrintLine(1, "ShowSupplInvNo=")
                PrintLine(1, "ShowThreeYears=")
                PrintLine(1, "ShowTotalOnLeft=")
                PrintLine(1, "ShowTwoColumns=")
                PrintLine(1, "ShowValue=")
                PrintLine(1, "ShowVarLastYear=")
                PrintLine(1, "ShowWithActivityOnly=")
                ' Every SortBy key from here to SortByUnitsWithin is written as False, except
                ' SortByDecrease and SortByIncrease, which are written as 0.
                PrintLine(1, "SortByAccount=False")
                PrintLine(1, "SortByAvailable=False")
                PrintLine(1, "SortByBalance=False")
                PrintLine(1, "SortByBuiltItem=False")
                PrintLine(1, "SortByCurrency=False")
                PrintLine(1, "SortbyCustomer=False")
                PrintLine(1, "SortByCustID=False")
                PrintLine(1, "SortByCustItem=False")
                PrintLine(1, "SortByDate=False")
                PrintLine(1, "SortByDecrease=0")
                PrintLine(1, "SortByDueDate=False")
                PrintLine(1, "SortByPrmDate=False")
                PrintLine(1, "SortByGroup=False")
                PrintLine(1, "SortByIncrease=0")
                PrintLine(1, "SortByInvoice=False")
                PrintLine(1, "SortByItem=False")
                PrintLine(1, "SortByItemCode=False")
                PrintLine(1, "SortByItemName=False")
                PrintLine(1, "SortByJob=False")
                PrintLine(1, "SortByJobAccount=False")
                PrintLine(1, "SortByJobName=False")
                PrintLine(1, "SortByLocation=False")
                PrintLine(1, "SortByLocnItem=False")
                PrintLine(1, "SortByMargin=False")
                PrintLine(1, "SortByName=False")
                PrintLine(1, "SortByPercent=False")
                PrintLine(1, "SortByProfit=False")
                PrintLine(1, "SortByReference=False")
                PrintLine(1, "SortBySales=False")
                PrintLine(1, "SortBySalesPerson=False")
                PrintLine(1, "SortByShipAddress=False")
                PrintLine(1, "SortByShipVia=False")
                PrintLine(1, "SortByState=False")
                PrintLine(1, "SortBySupplier=False")
                PrintLine(1, "SortBySupplItem=False")
                PrintLine(1, "SortByTurnover=False")
                PrintLine(1, "SortByUnitsOverAll=False")
                PrintLine(1, "SortByUnitsWithin=False")
                ' SortOption starts at 1. SortSMOption, SortTBOption and SortTBThird start empty.
                PrintLine(1, "SortOption=1")
                PrintLine(1, "SortSMOption=")
                PrintLine(1, "SortTBOption=")
                PrintLine(1, "SortTBThird=")
                ' SpacesforZeroValues is the third and last key that a new file starts at -1.
                PrintLine(1, "SpacesforZeroValues=-1")
                PrintLine(1, "SPSummaryFormat=")
                PrintLine(1, "StockAlertFormat=")
                PrintLine(1, "StockAlertReport=")
                PrintLine(1, "StockOpenAc=")
                PrintLine(1, "StockCloseAc=")
                PrintLine(1, "StockSaleMonths=0")
                PrintLine(1, "SubSortoption=")
                PrintLine(1, "SummariseByLocation=False")
                PrintLine(1, "SummariseGroups=")
                PrintLine(1, "SummararyReport=")
                PrintLine(1, "SuppressHeadings=")
                PrintLine(1, "Suppliertotalsonly=")
                ' TextFileFormat starts as the text TAB.
                PrintLine(1, "TextFileFormat=TAB")
                PrintLine(1, "TopPercent=")
                PrintLine(1, "TotalByAccount=")
                PrintLine(1, "TotalByJob=")
                PrintLine(1, "TradingAcName=")
                PrintLine(1, "TradingNotRqd=")
                PrintLine(1, "TradingOnly=")
                PrintLine(1, "TrdLyrFileRqd=0")
                PrintLine(1, "TrdAcNoCheck=False")
                PrintLine(1, "TwelveCols=")
                PrintLine(1, "UnitOfMeasure=")
                PrintLine(1, "UnitSalePeriod=")
                PrintLine(1, "UnitsOnly=0")
                PrintLine(1, "UpdateFromExcel=0")
                PrintLine(1, "UpdateMYOB=0")
                ' Of the Use keys from UseAccessControl to UseYearly, most start at 0.
                ' UseAccessControl, UseActivityNames and UseShippingAddress are left empty, and
                ' UseLastYearFile and UseLoadFactor are written as False.
                PrintLine(1, "UseAccessControl=")
                PrintLine(1, "UseActivityNames=")
                PrintLine(1, "UseAddress=0")
                PrintLine(1, "UseAddress2=0")
                PrintLine(1, "UseAverageCost=0")
                PrintLine(1, "UseContact2=0")
                PrintLine(1, "UseCalendarYear=0")
                PrintLine(1, "UseCardSP=0")
                PrintLine(1, "UseColumns=0")
                PrintLine(1, "UseDaily=0")
                PrintLine(1, "UseExcelBgtFile=0")
                PrintLine(1, "UseFormPrice=0")
                PrintLine(1, "UseHighlightPercent=0")
                PrintLine(1, "UseItemPrice=0")
                PrintLine(1, "UseJobBalance=0")
                PrintLine(1, "UseJobDetail=0")
                PrintLine(1, "UseJobHeader=0")
                PrintLine(1, "UseJobLevel=0")
                PrintLine(1, "UseLastCost=0")
                PrintLine(1, "UseLastYearFile=False")
                PrintLine(1, "UseLoadFactor=False")
                PrintLine(1, "UseOrders=0")
                PrintLine(1, "UsePriorDate=0")
                PrintLine(1, "UsePromisedDate=0")
                PrintLine(1, "UseQuotes=0")
                PrintLine(1, "UseQuoteFile=0")
                PrintLine(1, "UseSales=0")
                PrintLine(1, "UseSalePrice=0")
                PrintLine(1, "UseShippingAddress=")
                PrintLine(1, "UseStandardCost=0")
                PrintLine(1, "UseStockAccounts=0")
                PrintLine(1, "UseTaxNumber=0")
                PrintLine(1, "UseWeekly=0")
                PrintLine(1, "UseMonthly=0")
                PrintLine(1, "UseYearly=0")
                PrintLine(1, "UserCountry=")
                ' Userkey and Username are written empty, so a new file holds no user details.
                PrintLine(1, "Userkey=")
                PrintLine(1, "Username=")
                PrintLine(1, "VolumeFieldNbr=")
                PrintLine(1, "UserNeed2nd=")
                PrintLine(1, "UserSecondLevel=")
                PrintLine(1, "UserExclude=")
                PrintLine(1, "UserIDents=")
                PrintLine(1, "UserIDentSpaces=")
                PrintLine(1, "UserListSpaces=")
                PrintLine(1, "VarianceCol=")
                ' WarnNoListSelected is the 475th line of a default file, the last one taken by
                ' the separate guarded blocks. YTDFormat on the next line is the first line read
                ' by the final loop.
                PrintLine(1, "WarnNoListSelected=")
                PrintLine(1, "YTDFormat=")
                ' From here to the end of the block, the keys come in Path and File pairs: 17
                ' pairs, 34 lines, all written empty.
                PrintLine(1, "ACCUploadPath=")
                PrintLine(1, "ACCUploadFile=")
                PrintLine(1, "ACTCodePath=")
                PrintLine(1, "ACTCodeFile=")
                PrintLine(1, "AttachmentPath=")
                PrintLine(1, "AttachmentFile=")
                PrintLine(1, "ConsPath=")
                PrintLine(1, "ConsFile=")
                PrintLine(1, "CustOrderPath=")
                PrintLine(1, "CustOrderFile=")
                PrintLine(1, "CustSalesPath=")
                PrintLine(1, "CustSalesFile=")
                PrintLine(1, "EmailListPath=")
                PrintLine(1, "EmailListFile=")
                PrintLine(1, "FSTUploadPath=")
                PrintLine(1, "FSTUploadFile=")
                PrintLine(1, "GLBGTPath=")
                PrintLine(1, "GLBGTFile=")
                PrintLine(1, "ItemSalesPath=")
                PrintLine(1, "ItemSalesFile=")
                PrintLine(1, "JOBBGTPath=")
                PrintLine(1, "JOBBGTFile=")
                PrintLine(1, "PCHSUMPath=")
                PrintLine(1, "PCHSUMFile=")
                PrintLine(1, "PROGRESSPath=")
                PrintLine(1, "PROGRESSFile=")
                PrintLine(1, "QUOTESPath=")
                PrintLine(1, "QUOTESFile=")
                PrintLine(1, "RSPath=")
                PrintLine(1, "RSFile=")
                PrintLine(1, "SupplOrderPath=")
                PrintLine(1, "SupplOrderFile=")
                PrintLine(1, "TRDACPath=")
                PrintLine(1, "TRDACFile=")
                ' Closing here writes out the defaults and frees file number 1. The read below
                ' reopens the same number, and FileOpen raises an error if the number is still
                ' open.
                FileClose(1)
            Catch ex As Exception
                ' sX is shared scratch text. It is rebuilt here for the message, then overwritten
                ' by each line read below, and finally used to split ITPLItemLine. Its value after
                ' this sub is whatever the last step left in it.
                sX = "Unable to create a file SK2Settings in folder C:\ProgramData" & vbCrLf
                ' The folder named in this message is fixed text and is not built from
                ' ProgramDataFolder.
                sX = sX & "   Please check that the folder is write enabled - Permissions = Full Control "
                ' The dialog waits for an answer before this sub goes on. The reply is kept in
                ' iMsgR and compared with vbOK just below.
                iMsgR = MsgBox(sX, vbOKCancel, "Program Data folder")
                'Just stop and report that this function is not working
                If iMsgR = vbOK Then
                Else
                    ' Only OK goes on to the read below; Cancel, or closing the dialog, lands
                    ' here. On that path the file is not opened for reading, so no line is passed
                    ' to AssignValue. Every setting then keeps whatever value it held before this
                    ' call. The PortNumber default and the item split at the end are also skipped.
                    FileClose(1)
                    ' On this path TotV is not assigned. IniFileLinesAssigned keeps the 0 set at
                    ' the top, since no line reaches AssignValue and nothing else in this sub
                    ' changes it.
                    Exit Sub
                End If
            End Try
        End If
        ' The read side has no Try block. An error while opening or reading here goes up to the
        ' caller; it does not show the dialog above. Any answer other than OK to that dialog has
        ' already left the sub. After OK, the file is read only if the default file was written;
        ' otherwise every setting keeps its value. File number 1 must not be in use at this
        ' point, or FileOpen raises an error.
        If My.Computer.FileSystem.FileExists(ProgramDataFolder & "\SK2Settings.Ini") Then
        ' Input mode reads the file from its first line and leaves its contents as they are. Each
        ' LineInput moves one line forward, so until EOF the kth guarded read takes the kth line
        ' of the file.
        FileOpen(1, FixPath(ProgramDataFolder) & "SK2Settings.Ini", OpenMode.Input)
        ' From here the file is read one line at a time: 475 identical guarded blocks follow,
        ' each reading one line and passing it to AssignValue, and a final loop reads up to 35
        ' more the same way. At most 510 lines are ever read. Anything after the 510th line is
        ' never passed to AssignValue and has no effect, however it is spelled. A blank line, or
        ' any line with no key, still uses up one of the 510 reads, so it pushes later settings
        ' toward that limit. This sub does not look at the key in a line. It only counts lines and
        ' hands each one over whole, so the key names and their order matter only to AssignValue.
        ' To read more lines, raise the count of the final loop.
        ' Keep the EOF test in front of each LineInput: reading past the end of the file raises an
        ' error, and the test makes a short file simply stop being read.
        If Not EOF(1) Then
            ' LineInput returns the line without its line ending, so AssignValue gets only the
            ' text of the line. An empty line comes back as an empty string and is still passed
            ' on.
            sX = LineInput(1)
            ' This is the first read. In a file written by the default block above, this line is
            ' "AllAccounts=".
            AssignValue(sX)
        End If
        ' Once EOF(1) is True, each remaining block and each pass of the final loop costs one EOF
        ' test and reads nothing. A file of 10 lines is read by the first 10 blocks, and the other
        ' 500 guarded reads pass over it.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the ninth guarded read. In a file written by the default block, the ninth line
        ' is "APIServerName=".
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 15th read, which is "BodyFont=9" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 17th read, "DatefromKeys=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 23rd read, "DebugMode=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 28th read, "CalculatePCSales=-1" in a default file, the first of the three
        ' -1 defaults.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This checkpoint, like the others that test only d = 2, fires only when d is edited to 2.
        ' Each one marks the boundary between two runs of read blocks, so a stop here means all
        ' the lines above have been read and assigned.
        If d = 2 Then Stop
        ' The checkpoint just above comes after 29 reads; in a default file the 29th line is
        ' "CashBasis=". No checkpoint tests EOF, so with a shorter file it still pauses, once
        ' every line the file has was read. This block reads the 30th line, and 40 reads run until
        ' the next checkpoint.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 46th read, "ConvertToLocal=-1" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 48th read, "COSInclOpBal=1" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 69 reads; in a default file the 69th line is "DontShowVariance=".
        ' Twenty reads follow before the next checkpoint.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 89th read, "FirstMonthFromMYOB=4" in a default file, and the last one before
        ' the checkpoint below.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the third d = 2 checkpoint, after 89 reads. It is followed by 31 reads.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 120 reads; in a default file the 120th line is "IncludeBgtCols=".
        ' Sixteen reads follow before the next checkpoint.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 136 reads; the 136th default line is "IncludeDisbursements=".
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 140 reads, ending with "IncludeGJRef=" in a default file. Only four
        ' reads lie between this checkpoint and the one above, the shortest gap between any two d
        ' = 2 checkpoints.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 159 reads; the 159th default line is "IncludeLastYear=". Twelve
        ' reads follow before the next checkpoint.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 171 reads; the 171st default line is "IncludePercentCols=".
        ' Twenty-eight reads follow before the next checkpoint.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the first checkpoint that also answers to d = 3. The checkpoints that follow
        ' test d = 2, d = 3, or both on separate lines, so the two values pause at different sets
        ' of boundaries.
        If d = 2 Or d = 3 Then Stop
        ' The checkpoint above follows 199 reads, ending with "InvoiceStatus=" in a default file.
        ' Over the whole read, d = 2 pauses at 18 checkpoints and d = 3 at 5. That checkpoint is
        ' the first of the five.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 206th read, "ItplItems=" in a default file. The next block reads
        ' "ItplRate=".
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 210 reads, ending with "JobLyrFile=0" in a default file.
        ' Twenty-eight reads follow before the next checkpoint.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 216th read, "LookBackYears=1" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 220th read, "MYOBInterface=API" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 238 reads. In a default file, all seven ODBC lines, ending with
        ' "ODBCDSName=", have been read by this pause.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 247th read, which in a default file is "PortNumber=:8080".
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 255 reads, ending with "PrintIdents=0" in a default file. Forty-two
        ' reads follow, the longest run without a d = 2 checkpoint, tied with the run after 326.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 261st read, "PrintMonthName=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 286th read, "ReportCompany=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 297 reads, ending with "ReqdPriceLevel=" in a default file. This d =
        ' 2 stop and the d = 3 stop below it sit at the same point, on separate lines, so either
        ' value pauses here.
        If d = 2 Then Stop
        ' This and the checkpoints below that test d = 3 only are skipped when d is 2. Setting d
        ' to 3 pauses only in this later part of the file.
        If d = 3 Then Stop
        ' This block reads the 298th line, "ResetAccess=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 306 reads, ending with "SelectJobs=False" in a default file. With d
        ' set to 3, this is the third pause.
        If d = 3 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 310th read, "SelectedYear=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 317th read, "ShowAccountType=PL" in a default file, the last before the
        ' checkpoint below.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 317 reads. With d set to 3, this is the fourth pause.
        If d = 3 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 326 reads, ending with "ShowItemCode=" in a default file. This line
        ' and the next both stop at this point, one for d = 2 and one for d = 3. The d = 3 stop is
        ' the fifth and last one that value reaches.
        If d = 2 Then Stop
        If d = 3 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 368 reads, ending with "SortByDecrease=0" in a default file.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 390 reads, ending with "SortByShipVia=False" in a default file.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 401st read, "SpacesforZeroValues=-1" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' A stop here follows 409 reads, ending with "SummariseByLocation=False" in a default
        ' file.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 414th read, "TextFileFormat=TAB" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the last checkpoint, after 438 reads, ending with "UseDaily=0" in a default
        ' file. No stop fires during the 37 guarded reads after it or during the final loop, so
        ' once past here the sub runs on to its end.
        If d = 2 Then Stop
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 464th read, "UserCountry=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 466th read, "Username=" in a default file.
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' This is the 475th and last separate block; in a default file it reads
        ' "WarnNoListSelected=".
        If Not EOF(1) Then
            sX = LineInput(1)
            AssignValue(sX)
        End If
        ' iExtraLine only counts passes and is not used inside the loop. Each pass repeats the
        ' guarded read above, so a file of 480 lines has its last five lines read in the first
        ' five passes, and the other 30 passes only test EOF.
        For iExtraLine As Integer = 1 To 35
            ' A pass after the last line reads nothing and raises no error, for the same reason as
            ' in the blocks above.
            If Not EOF(1) Then
                sX = LineInput(1)
                AssignValue(sX)
            End If
        Next
        ' This closes the file only on the normal path. Any error raised while reading skips this
        ' line. It runs before the debug message and the item split, so neither of those touches
        ' the file.
        FileClose(1)
        End If
        ' This message appears only when DebugMode holds exactly "SN". It runs after the whole
        ' file has been read, so it shows APIServerName as it stands once every line has gone
        ' through AssignValue.
        If DebugMode = "SN" Then
            ' MsgBox with vbInformation waits until the message is dismissed. The server name is
            ' joined as text, so an empty APIServerName shows a message that ends in "= ".
            MsgBox("Just read the INI file, ServerName = " & APIServerName, vbInformation)
        End If

        ' A missing, short or blank PortNumber line ends up as ":8080" here. This is the same text
        ' the default file writes. The leading colon is part of the stored value, so a value typed
        ' into the file is used as written, with or without a colon.
        If PortNumber = "" Then PortNumber = ":8080"

        ' Put the components into the substrate items
        sX = ITPLItemLine
        ' This splits the comma-separated ITPLItemLine into ITPLItem, one entry per piece, in the
        ' order they appear. Example: "A,B,C" with TotITPLSub at 0 gives ITPLItem(1) = "A",
        ' ITPLItem(2) = "B", ITPLItem(3) = "C" and TotITPLSub = 3. Element 0 is never filled by
        ' this loop. An empty string, or Nothing (Len returns 0 for it), skips the loop and adds
        ' nothing. A trailing comma adds no empty item: "A,B," gives two items. A leading or
        ' doubled comma does add an empty item: ",A" gives "" and "A". Spaces are kept, so "A, B"
        ' stores " B" with its leading space.
        While Len(sX) > 0
            ' InStr returns the 1-based position of the first comma, or 0 when there is none. For
            ' "A,B,C" it returns 2. After the cut, sX is "B,C" and it returns 2 again. For "C" it
            ' returns 0, and the Else branch runs.
            N = InStr(sX, ",")
            ' Every piece except the last goes through this branch, so a list of three items takes
            ' it twice.
            If N > 0 Then
                ' When the comma is the first character, N - 1 is 0, and Left returns an empty
                ' string, which is stored as an item.
                sX1 = Left(sX, N - 1)
                ' TotITPLSub is not reset in this sub, so each call adds its items after the ones
                ' already held. A second call with the same ITPLItemLine stores every item a
                ' second time, and TotITPLSub grows by the item count again. Code that expects a
                ' count of only the current list has to zero TotITPLSub, or clear ITPLItem, before
                ' this runs.
                TotITPLSub = TotITPLSub + 1
                ' ReDim Preserve keeps the items already stored and makes room for one more, with
                ' its upper bound equal to TotITPLSub. The array is resized once per item.
                ReDim Preserve ITPLItem(TotITPLSub)
                ' Items go in at index TotITPLSub, after any items already held. If TotITPLSub was
                ' 2 before this sub and ITPLItemLine is "X,Y", then X goes to ITPLItem(3), Y goes
                ' to ITPLItem(4), and TotITPLSub ends at 4.
                ITPLItem(TotITPLSub) = sX1
                ' Mid from N + 1 drops the piece just stored and its comma. After a trailing comma
                ' it returns an empty string, and that ends the loop.
                sX = Mid(sX, N + 1)
            Else
                ' This stores the last piece, which has no comma after it. It also stores a whole
                ' list that contains no comma at all. Example: "A" gives ITPLItem(1) = "A" and
                ' raises TotITPLSub by 1.
                TotITPLSub = TotITPLSub + 1
                ' After this ReDim, the array has TotITPLSub + 1 elements, counting element 0,
                ' which this loop never sets.
                ReDim Preserve ITPLItem(TotITPLSub)
                ' The last piece is stored as it stands, with no trimming, the same as the pieces
                ' before it.
                ITPLItem(TotITPLSub) = sX
                ' This jump is the only way out of the loop once the last item is stored. The Else
                ' branch does not shorten sX, so without the jump Len(sX) would stay above 0. The
                ' loop would then append the same last item again and again without end. Exit
                ' While would end the loop the same way, and execution goes on at label 174 either
                ' way.
                GoTo 174
            End If
        End While
174:
        ' TotV is set only after the file has been read and the items split. If the file was never
        ' read, TotV gets whatever ITPLRate held before this call.
        TotV = ITPLRate
    End Sub
End Module
