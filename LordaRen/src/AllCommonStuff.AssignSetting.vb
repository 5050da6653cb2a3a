' Splits one NAME=VALUE settings line and stores VALUE in the program-wide variable or object
' member that NAME selects. AssignValue splits the line at the first equals sign into sParameter
' and sValue, then runs the name through a long series of independent If tests. Numeric settings
' go through Val, text settings are stored as written, and a few values pass through
' MYOBODBC.Decrypt first. Most names are matched without regard to case through UCase, but the
' path and file names at the end must match exactly. Each call that reaches the end adds one to
' IniFileLinesAssigned, and because sX is ByRef some settings change the caller's string.
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Filter
Imports System.Net.Http
Imports MYOB.AccountRight.SDK.Communication

Partial Module AllCommonStuff
    ''' <summary>
    ''' Results go only into state outside this method, so when a name appears twice in the settings
    ''' source, the later line fed in wins. The caller's sX can come back changed: emptied for
    ''' APIDATAFILE, or replaced by decrypted text for RETAINPW, SHOWLOGIN and USEACCESSCONTROL.
    ''' None of the tests below use ElseIf, so every line is compared against every name, even after
    ''' a match.
    ''' </summary>
    Public Sub AssignValue(ByRef sX As String) 'splits line from Ini file and assigns its value to its variable

        ' N, sParameter and sValue are not declared in this method, so they keep their values
        ' after it returns. InStr is 1-based. For "BODYFONT=10", N is 9, Left gives the 8
        ' characters "BODYFONT", and Mid from position 10 gives "10". A line with no equals sign
        ' must not reach here: N would be 0, Left would be asked for -1 characters, and that
        ' raises ArgumentException.
        N = InStr(sX, "=")
        ' The name is not trimmed. "BODYFONT =10" yields "BODYFONT " with a trailing space, which
        ' matches no test below, so the line is counted but nothing is assigned. A line starting
        ' with "=" gives an empty name that also matches nothing.
        sParameter = Left(sX, N - 1)
        ' Only the first equals sign splits the line, so a value may itself contain "=":
        ' "REPORTPATH=a=b" stores "a=b". For "NAME=" Mid starts past the end and returns an empty
        ' string, which Val turns into 0 for numeric settings.
        sValue = Mid(sX, N + 1)


        ' MYOBPATH is the one setting here reshaped before use, so later code can append a file
        ' name straight onto MYOBPath.
        If UCase(sParameter) = "MYOBPATH" Then
            MYOBPath = sValue
            ' "C:\Data" becomes "C:\Data\", while "C:\Data\" is left as is. An empty value also
            ' gets the separator, because Right of an empty string is empty, so MYOBPath becomes
            ' "\".
            If Right(MYOBPath, 1) <> "\" Then MYOBPath = MYOBPath & "\"
        End If
        ' Val reads leading digits and stops at the first character it cannot use. "1" gives 1,
        ' "12abc" gives 12, and a blank or non-numeric value gives 0 instead of raising an error.
        ' The same holds for every Val below, so a mistyped flag silently reads as 0.
        If UCase(sParameter) = "ALLACCOUNTS" Then AllAccounts = Val(sValue)
        ' APIDATAFILE stores nothing and only empties the caller's line through the ByRef
        ' parameter. sParameter was already taken from sX, so the remaining tests still see the
        ' name and none of them match it.
        If UCase(sParameter) = "APIDATAFILE" Then
            sX = ""
        End If
        ' The API settings from here to APISERVERNAME are kept as raw text, including any trailing
        ' spaces that follow the equals sign in sX.
        If UCase(sParameter) = "APIFILEUID" Then APIFileUID = sValue
        If UCase(sParameter) = "APILOCATION" Then APILocation = sValue
        If UCase(sParameter) = "APIUSERNAME" Then APIUsername = sValue
        If UCase(sParameter) = "APIUSERID" Then APIUserID = sValue
        ' APIPassword receives the output of MYOBODBC.Decrypt, not the text from the line. Code
        ' that saves the setting back must therefore pass it through the matching routine, or it
        ' will not read back the same way.
        If UCase(sParameter) = "APIPASSWORD" Then APIPassword = MYOBODBC.Decrypt(sValue)
        If UCase(sParameter) = "APIREMOTE" Then APIRemote = sValue
        If UCase(sParameter) = "APISERVERNAME" Then APIServerName = sValue
        If UCase(sParameter) = "MYOBFILE" Then MYOBFile = sValue
        If UCase(sParameter) = "ACCCLAIMFIELD" Then ACCClaimField = sValue 'not used any longer
        If UCase(sParameter) = "AUTORUNKEY" Then AutoRunKey = sValue
        If UCase(sParameter) = "AUTORUNTYPE" Then AutoRunType = sValue
        ' The Double returned by Val is converted to the declared type of each target variable, so
        ' the same text can end up stored differently depending on which variable receives it.
        If UCase(sParameter) = "BODYFONT" Then BodyFont = Val(sValue)
        ' Some names write into members of shared objects such as FilterBSPL rather than into
        ' plain module variables. The object named in the test line is the only place that shows
        ' where a given setting lands.
        If UCase(sParameter) = "BSSELECTED" Then FilterBSPL.BSSelected = Val(sValue)
        If UCase(sParameter) = "DATEFROMKEYS" Then DatefromKeys = Val(sValue)
        If UCase(sParameter) = "DETAILREPORT" Then DetailReport = sValue
        If UCase(sParameter) = "DISPLAYPURCHASES" Then DisplayPurchases = Val(sValue)
        If UCase(sParameter) = "DOUBLESPACING" Then DoubleSpacing = Val(sValue)
        If UCase(sParameter) = "LSLINES" Then LSLines = Val(sValue)
        If UCase(sParameter) = "PTLINES" Then PTLines = Val(sValue)
        If UCase(sParameter) = "TMLINES" Then TMLines = Val(sValue)
        If UCase(sParameter) = "UNDERLINE" Then Underline = Val(sValue)
        ' Settings assigned without Val, such as DEBUGMODE, keep the exact text. "1" and "YES"
        ' therefore stay different values, and later code has to compare them as strings.
        If UCase(sParameter) = "DEBUGMODE" Then DebugMode = sValue
        If UCase(sParameter) = "ANNUALFILERQD" Then AnnualFileRqd = Val(sValue) 'not used any longer
        If UCase(sParameter) = "BUDGETCOLDIFF" Then BudgetColDiff = Val(sValue)
        If UCase(sParameter) = "BUDGETFIGSNR" Then BudgetFigsNR = Val(sValue)
        If UCase(sParameter) = "BUILTITEMMYOBQTY" Then BuiltItemMYOBQty = Val(sValue) 'not used any longer
        If UCase(sParameter) = "CALCULATEPCSALES" Then CalculatePCSales = Val(sValue)
        If UCase(sParameter) = "CASHBASIS" Then CashBasis = Val(sValue)
        If UCase(sParameter) = "CATEGORYDEFINITION" Then CategoryDefinition = sValue
        If UCase(sParameter) = "CATEGORYLISTNBR" Then CategoryListNbr = Val(sValue)
        If UCase(sParameter) = "CHECKSALEDATES" Then CheckSaleDates = Val(sValue)
        If UCase(sParameter) = "CLOSEDSALESONLYITS" Then ClosedSalesOnlyITS = sValue
        If UCase(sParameter) = "CLOSEDSALESONLYITP" Then ClosedSalesOnlyITP = sValue
        ' Within the same object group, some members take text and others take Val. ColumnsWeekly
        ' here is text, while BSSelected above is numeric. Check the individual line before
        ' changing how a value is written to the file.
        If UCase(sParameter) = "COLUMNSWEEKLY" Then FilterJBPLM.ColumnsWeekly = sValue
        If UCase(sParameter) = "COLUMNTYPE" Then ColumnType = sValue
        If UCase(sParameter) = "COMBINESUBCODES" Then CombineSubCodes = Val(sValue)
        If UCase(sParameter) = "COMMISSIONBASIS" Then CommissionBasis = sValue
        If UCase(sParameter) = "COMMISSIONSOURCE" Then CommissionSource = sValue
        ' CompanyInfo.CompanyLogo takes the text as given, with no separator handling like that
        ' applied to MYOBPath.
        If UCase(sParameter) = "COMPANYLOGO" Then CompanyInfo.CompanyLogo = sValue
        If UCase(sParameter) = "CONSOLIDATE" Then Consolidate = Val(sValue)
        If UCase(sParameter) = "CONSOLIDATEGROUPNAME" Then ConsolidateGroupName = sValue
        If UCase(sParameter) = "CONSOLIDATEHOLDINGCOMPANY" Then ConsolidateHoldingCompany = sValue
        If UCase(sParameter) = "CONSOLIDATEREPORTHEADING" Then ConsolidateReportHeading = sValue
        If UCase(sParameter) = "CONVERSIONFIELD" Then ConversionField = Val(sValue)
        If UCase(sParameter) = "CONVERTTOLOCAL" Then ConvertToLocal = Val(sValue)
        If UCase(sParameter) = "CONVERTTOMILLS" Then ConvertToMills = Val(sValue)
        If UCase(sParameter) = "COSINCLOPBAL" Then COSInclOpBal = sValue
        ' The three cost groups each take an account text and a name text. Only the third group
        ' also reads a numeric maximum, from COSGROUP3MAX.
        If UCase(sParameter) = "COSGROUP1AC" Then COSGroup1Ac = sValue
        If UCase(sParameter) = "COSGROUP2AC" Then COSGroup2Ac = sValue
        If UCase(sParameter) = "COSGROUP3AC" Then COSGroup3Ac = sValue
        If UCase(sParameter) = "COSGROUP1NAME" Then COSGroup1Name = sValue
        If UCase(sParameter) = "COSGROUP2NAME" Then COSGroup2Name = sValue
        If UCase(sParameter) = "COSGROUP3NAME" Then COSGroup3Name = sValue
        If UCase(sParameter) = "COSGROUP3MAX" Then COSGroup3Max = Val(sValue)
        If UCase(sParameter) = "CPREPORTTYPE" Then CPReportType = sValue
        If UCase(sParameter) = "CREATEORDERFORM" Then CreateOrderForm = Val(sValue)
        If UCase(sParameter) = "CUMULATIVEVALUES" Then CumulativeValues = Val(sValue)
        ' The decimal-place settings go through Val. "DECIMALSFORQTY=2" stores 2, while a word
        ' such as "two" stores 0.
        If UCase(sParameter) = "DECIMALSFORQTY" Then DecimalsForQty = Val(sValue)
        If UCase(sParameter) = "DECIMALSFORPERCENT" Then DecimalsForPercent = Val(sValue)
        If UCase(sParameter) = "DECIMALSFORCOMPONENTS" Then DecimalsForComponents = Val(sValue)
        ' DefineDeduction takes its amount and format through Val and its name as raw text.
        If UCase(sParameter) = "DEDUCTIONAMOUNT" Then DefineDeduction.DeductionAmount = Val(sValue)
        If UCase(sParameter) = "DEDUCTIONFORMAT" Then DefineDeduction.DeductionFormat = Val(sValue)
        If UCase(sParameter) = "DEDUCTIONNAME" Then DefineDeduction.DeductionName = sValue
        If UCase(sParameter) = "DEFAULTSOURCEAC" Then DefaultSourceAc = sValue
        If UCase(sParameter) = "DONTCOMBINEJOBS" Then DontCombineJobs = Val(sValue)
        If UCase(sParameter) = "EMAILALL" Then EmailAll = Val(sValue)
        If UCase(sParameter) = "EMAILFILETYPE" Then EmailFileType = sValue
        If UCase(sParameter) = "EMAILTHEFILE" Then EmailTheFile = Val(sValue)
        If UCase(sParameter) = "EXCELFILE" Then ExcelFile = Val(sValue) 'not used any longer
        If UCase(sParameter) = "EXCELINPUTFILE" Then ExcelInputFile = sValue
        If UCase(sParameter) = "EXCELOUTPUTFILE" Then ExcelOutputFile = sValue
        ' EXCLUDEACCOUNTS is read as a number, while EXCLUDEACSTRING is kept whole as text. Any
        ' list separators inside it are left for later code to split.
        If UCase(sParameter) = "EXCLUDEACCOUNTS" Then ExcludeAccounts = Val(sValue)
        If UCase(sParameter) = "EXCLUDEACSTRING" Then ExcludeAcString = sValue
        If UCase(sParameter) = "EXCLUDECUSTOMERS" Then ExcludeCustomers = Val(sValue)
        ' These names fill members of FilterCons and FilterPRDSCH as text, so any value written
        ' after the equals sign is accepted unchanged.
        If UCase(sParameter) = "EXCLUDEINTERCOMPANY" Then FilterCons.ExcludeInterCompany = sValue
        If UCase(sParameter) = "EXCLUDEITEMCODE" Then FilterPRDSCH.ExcludeItemCode = sValue
        If UCase(sParameter) = "EXCLUDEITEMS" Then FilterCSDMC.ExcludeItems = Val(sValue) 'not used any longer
        If UCase(sParameter) = "EXCLUDEJOBCODE" Then FilterPRDSCH.ExcludeJobCode = sValue
        If UCase(sParameter) = "EXCLUDESUBTOTALS" Then ExcludeSubTotals = Val(sValue)
        If UCase(sParameter) = "EXCLUDEMONTHS" Then ExcludeMonths = Val(sValue)
        If UCase(sParameter) = "EXCLUDEZEROBALANCEACS" Then ExcludeZeroBalanceAcs = Val(sValue)
        If UCase(sParameter) = "EXPENSESONLY" Then FilterJBALT.ExpensesOnly = sValue
        If UCase(sParameter) = "FILTERBYCUSTGROUP" Then FilterByCustGroup = Val(sValue) 'not used any longer
        If UCase(sParameter) = "FILTERBYITEMGROUP" Then FilterByItemGroup = Val(sValue) 'not used any longer
        If UCase(sParameter) = "FIRSTMONTHFROMMYOB" Then FirstMonthFromMYOB = Val(sValue)
        If UCase(sParameter) = "FOODSTUFFSID" Then FoodstuffsID = sValue
        If UCase(sParameter) = "FOREIGNSALESFOUND" Then ForeignSalesFound = Val(sValue)
        If UCase(sParameter) = "FOREIGNPURCHFOUND" Then ForeignPurchFound = Val(sValue)
        If UCase(sParameter) = "FREIGHTLOGOPATH" Then FreightLogoPath = sValue
        If UCase(sParameter) = "FREIGHTLOGONOT" Then FreightLogoNot = Val(sValue)
        If UCase(sParameter) = "GETALLCUSTOMERS" Then FilterRAW.GetAllCustomers = Val(sValue) 'not used any longer
        If UCase(sParameter) = "GETALLENTRIES" Then FilterRAW.GetAllEntries = Val(sValue) 'not used any longer
        ' GLBUDGETFILERQD is numeric, while GLREPORTFORMAT goes into FilterBSPL as text.
        If UCase(sParameter) = "GLBUDGETFILERQD" Then GLBudgetFileRqd = Val(sValue)
        If UCase(sParameter) = "GLREPORTFORMAT" Then FilterBSPL.GLReportFormat = sValue
        If UCase(sParameter) = "GROUPBYIDENTIFIER" Then GroupByIdentifier = Val(sValue)
        If UCase(sParameter) = "GROUPBYLIST" Then GroupByList = Val(sValue)
        If UCase(sParameter) = "GROUPCOLPOSN" Then GroupColPosn = sValue
        If UCase(sParameter) = "GROUPDEFINITIONCUSTOMER" Then GroupDefinitionCustomer = sValue
        If UCase(sParameter) = "GROUPDEFINITIONITEM" Then GroupDefinitionItem = sValue
        If UCase(sParameter) = "GROUPINVOICES" Then GroupInvoices = Val(sValue)
        ' The GST settings mix kinds: GSTINCLUSIVE goes through Val, and the other three are
        ' stored as raw text.
        If UCase(sParameter) = "GSTBASIS" Then GSTBasis = sValue
        If UCase(sParameter) = "GSTFORMAT" Then GSTFormat = sValue
        If UCase(sParameter) = "GSTINCLUSIVE" Then GSTInclusive = Val(sValue)
        If UCase(sParameter) = "GSTSORTOPTION" Then GSTSortOption = sValue
        If UCase(sParameter) = "HIGHLIGHTPERCENT" Then HighlightPercent = Val(sValue)
        ' Val uses only the period as the decimal separator and stops at a comma.
        ' "HOURLYRATE=1,250.50" therefore stores 1, and "12.5" stores 12.5 whatever the machine's
        ' regional settings.
        If UCase(sParameter) = "HOURLYRATE" Then HourlyRate = Val(sValue)
        ' Here the name in the file differs from the variable: INCLUDEACCOL fills
        ' IncludeAccountCol. Search by the quoted name, not the variable, when tracing a file
        ' entry.
        If UCase(sParameter) = "INCLUDEACCOL" Then IncludeAccountCol = Val(sValue)
        If UCase(sParameter) = "INCLUDEADDRESS" Then IncludeAddress = Val(sValue)
        If UCase(sParameter) = "INCLUDEALLTRANSACTIONTYPES" Then IncludeAllTransactionTypes = Val(sValue)
        If UCase(sParameter) = "INCLUDEALLINVOICES" Then IncludeAllInvoices = Val(sValue) 'not used any longer
        If UCase(sParameter) = "INCLUDEALLTYPES" Then IncludeAllTypes = sValue
        If UCase(sParameter) = "INCLUDEAVERAGES" Then IncludeAverages = Val(sValue)
        If UCase(sParameter) = "INCLUDEBALCOL" Then IncludeBalanceCol = Val(sValue)
        If UCase(sParameter) = "INCLUDEBANKENTRIES" Then IncludeBankEntries = Val(sValue)
        If UCase(sParameter) = "INCLUDEBARCODECOL" Then IncludeBarCodeCol = Val(sValue)
        If UCase(sParameter) = "INCLUDEBGTCOLS" Then IncludeBgtCols = Val(sValue)
        If UCase(sParameter) = "INCLUDEBILLS" Then IncludeBills = Val(sValue)
        If UCase(sParameter) = "INCLUDEBALANCES" Then IncludeBalances = Val(sValue)
        If UCase(sParameter) = "INCLUDEBUDGETS" Then IncludeBudgets = Val(sValue)
        If UCase(sParameter) = "INCLUDEBUILTITEMS" Then IncludeBuiltItems = Val(sValue) 'not used any longer
        If UCase(sParameter) = "INCLUDECARDDETAILS" Then IncludeCardDetails = Val(sValue)
        If UCase(sParameter) = "INCLUDECARDID" Then IncludeCardID = Val(sValue)
        If UCase(sParameter) = "INCLUDECARDNAME" Then IncludeCardName = Val(sValue)
        ' INCLUDECENTS and INCLUDECHART are stored as text, unlike the numeric Include flags
        ' around them, so "1" stays the string "1".
        If UCase(sParameter) = "INCLUDECENTS" Then IncludeCents = sValue
        If UCase(sParameter) = "INCLUDECHART" Then IncludeChart = sValue
        If UCase(sParameter) = "INCLUDECLOSEDINVOICES" Then IncludeClosedInvoices = Val(sValue)
        If UCase(sParameter) = "INCLUDECUSTOMLISTNBR" Then IncludeCustomListNbr = Val(sValue)
        If UCase(sParameter) = "INCLUDECUSTPROGRESSCOLS" Then IncludeCustProgressCols = Val(sValue)
        ' FilterINVP.IncludeDateCol is set from the raw text.
        If UCase(sParameter) = "INCLUDEDATECOL" Then FilterINVP.IncludeDateCol = sValue
        If UCase(sParameter) = "INCLUDEDESCRIPTION" Then IncludeDescription = Val(sValue) 'not used any longer
        If UCase(sParameter) = "INCLUDEDEBTOR" Then IncludeDebtor = Val(sValue)
        If UCase(sParameter) = "INCLUDEDISBURSEMENTS" Then IncludeDisbursements = Val(sValue)
        If UCase(sParameter) = "INCLUDEEMAIL" Then IncludeEmail = Val(sValue)
        If UCase(sParameter) = "INCLUDEEXPENSEONLY" Then IncludeExpenseOnly = Val(sValue)
        If UCase(sParameter) = "INCLUDEFREIGHT" Then IncludeFreight = Val(sValue)
        If UCase(sParameter) = "INCLUDEGJREF" Then IncludeGJRef = Val(sValue)
        If UCase(sParameter) = "INCLUDEGRANDTOTS" Then IncludeGrandTots = Val(sValue)
        If UCase(sParameter) = "INCLUDEGPPERCENT" Then IncludeGPPercent = Val(sValue)
        If UCase(sParameter) = "INCLUDENPPERCENT" Then IncludeNPPercent = Val(sValue)
        If UCase(sParameter) = "INCLUDEGSTCODE" Then IncludeGSTCode = Val(sValue)
        If UCase(sParameter) = "INCLUDEGSTCOL" Then IncludeGSTCol = Val(sValue)
        If UCase(sParameter) = "INCLUDEINACTIVEACS" Then IncludeInActiveAcs = Val(sValue)
        ' The name INCLUDEINACTIVECUST fills IncludeInactiveCustomers, a variable with a longer
        ' name than the key.
        If UCase(sParameter) = "INCLUDEINACTIVECUST" Then IncludeInactiveCustomers = Val(sValue)
        If UCase(sParameter) = "INCLUDEINACTIVEITEMS" Then IncludeInactiveItems = Val(sValue)
        If UCase(sParameter) = "INCLUDEINVOICES" Then IncludeInvoices = Val(sValue)
        If UCase(sParameter) = "INCLUDEINVNO" Then IncludeInvNo = Val(sValue)
        If UCase(sParameter) = "INCLUDEINVTOTAL" Then IncludeInvTotal = Val(sValue)
        If UCase(sParameter) = "INCLUDEINVENTORY" Then IncludeInventory = Val(sValue)
        If UCase(sParameter) = "INCLUDEITEMONLY" Then IncludeItemOnly = sValue
        If UCase(sParameter) = "INCLUDEITEMREADY" Then IncludeItemReady = sValue
        If UCase(sParameter) = "INCLUDEITEMSZEROSTOCK" Then IncludeItemsZeroStock = Val(sValue)
        If UCase(sParameter) = "INCLUDEJOBNBR" Then IncludeJobNbr = Val(sValue)
        If UCase(sParameter) = "INCLUDEJOBS" Then IncludeJobs = Val(sValue)
        If UCase(sParameter) = "INCLUDEJOURNALS" Then IncludeJournals = Val(sValue)
        If UCase(sParameter) = "INCLUDELASTYEAR" Then IncludeLastYear = Val(sValue)
        If UCase(sParameter) = "INCLUDELISTSETTING" Then IncludeListSetting = Val(sValue)
        ' The name INCLUDELYTD fills IncludeLastMTHYTD, so a search for the file name alone will
        ' not reach the variable.
        If UCase(sParameter) = "INCLUDELYTD" Then IncludeLastMTHYTD = Val(sValue)
        If UCase(sParameter) = "INCLUDEMARGINS" Then IncludeMargins = Val(sValue)
        If UCase(sParameter) = "INCLUDEMEMO" Then IncludeMemo = Val(sValue)
        If UCase(sParameter) = "INCLUDEMTHCOLS" Then IncludeMthCols = Val(sValue)
        If UCase(sParameter) = "INCLUDENOSALES" Then IncludeNoSales = Val(sValue)
        If UCase(sParameter) = "INCLUDENOSP" Then IncludeNoSP = Val(sValue)
        ' FilterTRDAC receives IncludeOccupancy as text but IncludePCGrossInc (a few lines down)
        ' through Val.
        If UCase(sParameter) = "INCLUDEOCCUPANCY" Then FilterTRDAC.IncludeOccupancy = sValue
        If UCase(sParameter) = "INCLUDEODBC" Then IncludeODBC = sValue
        If UCase(sParameter) = "INCLUDEORDERS" Then IncludeOrders = Val(sValue)
        If UCase(sParameter) = "INCLUDEPCGROSSINC" Then FilterTRDAC.IncludePCGrossInc = Val(sValue)
        If UCase(sParameter) = "INCLUDEPERCENTCOLS" Then IncludePercentCols = sValue
        If UCase(sParameter) = "INCLUDEPRICECOL" Then IncludePriceCol = Val(sValue)
        If UCase(sParameter) = "INCLUDEPROGRESSCOLS" Then IncludeProgressCols = Val(sValue)
        If UCase(sParameter) = "INCLUDEPURCHASES" Then IncludePurchases = sValue
        If UCase(sParameter) = "INCLUDEQTY" Then IncludeQty = Val(sValue)
        If UCase(sParameter) = "INCLUDEPRICE" Then IncludePrice = Val(sValue)
        If UCase(sParameter) = "INCLUDERECEIPTS" Then IncludeReceipts = Val(sValue)
        If UCase(sParameter) = "INCLUDESALES" Then IncludeSales = Val(sValue)
        If UCase(sParameter) = "INCLUDESALEORDERS" Then IncludeSaleOrders = Val(sValue)
        If UCase(sParameter) = "INCLUDESALEQUOTES" Then IncludeSaleQuotes = Val(sValue)
        If UCase(sParameter) = "INCLUDESALESONLY" Then IncludeSalesOnly = Val(sValue)
        ' Preferences members are spread through this list, not grouped together, so each
        ' Preferences setting has to be found by its own name.
        If UCase(sParameter) = "INCLUDESAMPLES" Then Preferences.IncludeSamples = Val(sValue)
        If UCase(sParameter) = "INCLUDESHIPADDRESS" Then IncludeShipAddress = Val(sValue)
        If UCase(sParameter) = "INCLUDESELECTEDPERIOD" Then IncludeSelectedPeriod = Val(sValue)
        If UCase(sParameter) = "INCLUDESOURCE" Then IncludeSource = Val(sValue)
        If UCase(sParameter) = "INCLUDESUBTOTALS" Then IncludeSubTotals = Val(sValue)
        If UCase(sParameter) = "INCLUDESUPPLINV" Then IncludeSupplInv = Val(sValue)
        If UCase(sParameter) = "INCLUDETHISYEAR" Then IncludeThisYear = Val(sValue)
        If UCase(sParameter) = "INCLUDEUNITSALES" Then IncludeUnitSales = Val(sValue)
        If UCase(sParameter) = "INCLUDEVARPERCENT" Then IncludeVarPercent = Val(sValue)
        If UCase(sParameter) = "INCLUDEVOLUME" Then IncludeVolume = Val(sValue)
        If UCase(sParameter) = "INCLUDEZEROVALUES" Then FilterINVP.IncludeZeroValues = sValue
        ' The two INVENTORYAGE names fill FilterITSAB.AgeBand and AgeBandCols, both through Val.
        If UCase(sParameter) = "INVENTORYAGEBAND" Then FilterITSAB.AgeBand = Val(sValue)
        If UCase(sParameter) = "INVENTORYAGECOLS" Then FilterITSAB.AgeBandCols = Val(sValue)
        If UCase(sParameter) = "INVENTORYBASIS" Then InventoryBasis = sValue 'not used any longer
        If UCase(sParameter) = "INVOICETOTALSONLY" Then FilterITSC.InvoiceTotalsOnly = Val(sValue)
        ' The names INVOICETYPE and INVOICESTATUS fill the text variables sInvoiceType and
        ' sInvoiceStatus.
        If UCase(sParameter) = "INVOICETYPE" Then sInvoiceType = sValue
        If UCase(sParameter) = "INVOICESTATUS" Then sInvoiceStatus = sValue
        If UCase(sParameter) = "ITEMLIST1" Then ItemList1 = sValue
        If UCase(sParameter) = "ITEMLIST2" Then ItemList2 = sValue
        If UCase(sParameter) = "ITEMLIST3" Then ItemList3 = sValue
        If UCase(sParameter) = "ITEMSUBTOT" Then ItemSubTot = Val(sValue)
        If UCase(sParameter) = "ITEMTOTALSONLY" Then ItemTotalsOnly = Val(sValue)
        If UCase(sParameter) = "ITEMTYPE" Then FilterINVCS.ItemType = sValue
        ' The name ITPLITEMS fills ITPLItemLine as text, while ITPLRATE on the next line is
        ' numeric.
        If UCase(sParameter) = "ITPLITEMS" Then ITPLItemLine = sValue
        If UCase(sParameter) = "ITPLRATE" Then ITPLRate = Val(sValue)
        If UCase(sParameter) = "JOBBUDGETFILERQD" Then JobBudgetFileRqd = Val(sValue) 'not used any longer
        If UCase(sParameter) = "JOBFINISHDATE" Then JobFinishDate = sValue 'not used
        If UCase(sParameter) = "JOBLYRFILE" Then JobLyrFileExists = Val(sValue) 'not used any longer
        If UCase(sParameter) = "JOBDEFINITION" Then JobDefinition = sValue
        If UCase(sParameter) = "JOBSELECTIONMETHOD" Then JobSelectionMethod = sValue
        If UCase(sParameter) = "LASTLABELFORMATUSED" Then LastLabelFormatUsed = Val(sValue)
        If UCase(sParameter) = "LEAVEEXCELCLOSED" Then LeaveExcelClosed = sValue
        If UCase(sParameter) = "LINKPURCHASES" Then LinkPurchases = sValue
        If UCase(sParameter) = "LOOKBACKYEARS" Then LookBackYears = Val(sValue)
        If UCase(sParameter) = "MERGECUSTOMERS" Then MergeCustomers = sValue 'not used any longer
        ' Preferences.MyDot is numeric, while MyDotChoice on the next line is kept as text.
        If UCase(sParameter) = "MYDOT" Then Preferences.MyDot = Val(sValue)
        If UCase(sParameter) = "MYDOTCHOICE" Then Preferences.MyDotChoice = sValue
        If UCase(sParameter) = "MYOBINTERFACE" Then MYOBInterface = sValue
        If UCase(sParameter) = "NBRBUDGETYEARS" Then FilterJBALT.NbrBgtYears = Val(sValue)
        If UCase(sParameter) = "NEWPAGEFLAG" Then NewPageFlag = Val(sValue)
        If UCase(sParameter) = "NOACCOUNTINDENTS" Then Preferences.NoAccountIndents = Val(sValue)
        If UCase(sParameter) = "NOCOMPANYADDRESS" Then Preferences.NoCompanyAddress = Val(sValue)
        If UCase(sParameter) = "NODISPLAYLOADING" Then NoDisplayLoading = Val(sValue)
        If UCase(sParameter) = "NOLEVELHEADINGS" Then NoLevelHeadings = Val(sValue)
        If UCase(sParameter) = "NOPAGENBR" Then NoPageNbr = Val(sValue)
        If UCase(sParameter) = "NOCOSTCOLS" Then NoCostCols = Val(sValue)
        If UCase(sParameter) = "NOSECONDCOLUMN" Then NoSecondColumn = Val(sValue)
        If UCase(sParameter) = "NOTOTALS" Then NoTotals = Val(sValue)
        If UCase(sParameter) = "NOTOTALPERCENT" Then NoTotalPercent = Val(sValue)
        ' All ODBC connection settings go into DataSource as text, except the password, which is
        ' decrypted first.
        If UCase(sParameter) = "ODBCMODE" Then DataSource.ODBCMode = sValue
        If UCase(sParameter) = "ODBCUSERID" Then DataSource.ODBCUserID = sValue
        ' As with APIPASSWORD, DataSource.ODBCPassword holds the output of MYOBODBC.Decrypt, not
        ' the text from the file.
        If UCase(sParameter) = "ODBCPASSWORD" Then DataSource.ODBCPassword = MYOBODBC.Decrypt(sValue)
        If UCase(sParameter) = "ODBCDATAFILE" Then DataSource.ODBCDataFile = sValue
        If UCase(sParameter) = "ODBCPRODUCT" Then DataSource.ODBCProduct = sValue
        If UCase(sParameter) = "ODBCDRIVER" Then DataSource.ODBCDriver = sValue
        If UCase(sParameter) = "ODBCDSNAME" Then DataSource.ODBCDSName = sValue
        If UCase(sParameter) = "ONELINEPERCUSTOMER" Then OneLinePerCustomer = Val(sValue)
        ' The name OPENINGBALANCE fills FilterBGTFC.OpeningBal through Val, so a blank value
        ' stores 0.
        If UCase(sParameter) = "OPENINGBALANCE" Then FilterBGTFC.OpeningBal = Val(sValue)
        If UCase(sParameter) = "OUTPUTFILETYPE" Then OutputFileType = sValue
        If UCase(sParameter) = "PAIDPURCHASES" Then FilterINVP.PaidPurchases = sValue
        If UCase(sParameter) = "PAGEBREAKACS" Then PageBreakAcs = sValue
        If UCase(sParameter) = "PAGEBREAKFLAG" Then PageBreakFlag = Val(sValue)
        If UCase(sParameter) = "PERCENTOVER" Then FilterJBALT.PercentOver = Val(sValue)
        If UCase(sParameter) = "PLSELECTED" Then FilterBSPL.PLSelected = Val(sValue)
        If UCase(sParameter) = "PORTNUMBER" Then PortNumber = sValue 'not used any longer
        If UCase(sParameter) = "PRINTACNBRS" Then PrintAcNbrs = Val(sValue)
        If UCase(sParameter) = "PRINTBALANCE" Then FilterBGTFC.PrintBalance = Val(sValue)
        If UCase(sParameter) = "PRINTBOTH" Then PrintBoth = Val(sValue) 'not used any longer
        If UCase(sParameter) = "PRINTCONTACT" Then FilterCSDMC.PrintContact = Val(sValue)
        ' Names are compared whole, so PRINTCONTACT1 never sets FilterCSDMC.PrintContact. It fills
        ' FilterTALVILIX2.PrintContact1 on a different object.
        If UCase(sParameter) = "PRINTCONTACT1" Then FilterTALVILIX2.PrintContact1 = Val(sValue)
        If UCase(sParameter) = "PRINTCUSTADDRESS" Then PrintCustAddress = Val(sValue)
        ' Several Print settings go into FilterTALVILIX2 through Val, mixed in with plain module
        ' variables of similar names.
        If UCase(sParameter) = "PRINTEMAIL" Then FilterTALVILIX2.PrintEmail = Val(sValue)
        If UCase(sParameter) = "PRINTIDENTS" Then FilterTALVILIX2.PrintIdents = Val(sValue)
        If UCase(sParameter) = "PRINTLASTYEAR" Then PrintLastYear = Val(sValue)
        If UCase(sParameter) = "PRINTONELASTYEAR" Then PrintOneLastYear = Val(sValue)
        If UCase(sParameter) = "PRINTTWELVELASTYEAR" Then PrintTwelveLastYear = Val(sValue)
        If UCase(sParameter) = "PRINTPLSLASTYEAR" Then PrintPLSLastYear = Val(sValue)
        If UCase(sParameter) = "PRINTLISTS" Then FilterTALVILIX2.PrintLists = Val(sValue)
        If UCase(sParameter) = "PRINTMONTHNAME" Then PrintMonthName = Val(sValue)
        If UCase(sParameter) = "PRINTONELINE" Then PrintOneLine = Val(sValue)
        If UCase(sParameter) = "PRINTPHONE1" Then FilterTALVILIX2.PrintPhone1 = Val(sValue)
        If UCase(sParameter) = "PRINTPHONE2" Then FilterTALVILIX2.PrintPhone2 = Val(sValue)
        If UCase(sParameter) = "PRINTSHIPADDRESS" Then PrintShipAddress = Val(sValue) 'not used any longer
        If UCase(sParameter) = "PRINTTOFILE" Then PrintToFile = Val(sValue)
        If UCase(sParameter) = "PRINTTOTALLEFT" Then PrintTotalLeft = Val(sValue)
        If UCase(sParameter) = "PRINTYTD" Then PrintYTD = sValue
        If UCase(sParameter) = "PRODNSCHDFORMAT" Then FilterPRDSCH.PSFormat = Val(sValue)
        If UCase(sParameter) = "PRODNSCHDSPACING" Then FilterPRDSCH.PSSpacing = Val(sValue)
        If UCase(sParameter) = "PROMISEDDATENAME" Then FilterPRDSCH.PromisedDateName = sValue
        ' PURCHASEDATE is also passed through MYOBODBC.Decrypt before it is stored.
        If UCase(sParameter) = "PURCHASEDATE" Then PurchaseDate = MYOBODBC.Decrypt(sValue) 'not needed any longer
        If UCase(sParameter) = "QTYFORMAT" Then QtyFormat = Val(sValue)
        ' The two remembered month indexes are stored through Val, so a missing value reads as 0.
        If UCase(sParameter) = "REMEMBERFIRSTMONTHINDEX" Then RememberFirstMonthIndex = Val(sValue)
        If UCase(sParameter) = "REMEMBERLASTMONTHINDEX" Then RememberLastMonthIndex = Val(sValue)
        If UCase(sParameter) = "RANKBYTURNOVER" Then RankByTurnover = Val(sValue)
        If UCase(sParameter) = "REPEATHEADINGS" Then RepeatHeadings = Val(sValue)
        If UCase(sParameter) = "REPORTBYACCOUNT" Then ReportByAccount = Val(sValue)
        If UCase(sParameter) = "REPORTBYCATEGORY" Then ReportByCategory = Val(sValue)
        If UCase(sParameter) = "REPORTBYCUSTOMER" Then ReportbyCustomer = Val(sValue)
        If UCase(sParameter) = "REPORTBYCUSTGROUP" Then ReportByCustGroup = Val(sValue)
        If UCase(sParameter) = "REPORTBYDATE" Then ReportByDate = Val(sValue) 'not used any longer
        If UCase(sParameter) = "REPORTBYITEM" Then ReportByItem = Val(sValue)
        If UCase(sParameter) = "REPORTBYITEMGROUP" Then ReportByItemGroup = Val(sValue)
        If UCase(sParameter) = "REPORTBYJOB" Then ReportByJob = Val(sValue)
        If UCase(sParameter) = "REPORTCOMPANY" Then ReportCompany = sValue
        If UCase(sParameter) = "REPORTFILE" Then ReportFile = sValue
        ' The five REPORTFAV names fill Reports.RptA25 to RptE25 as raw text.
        If UCase(sParameter) = "REPORTFAVA25" Then Reports.RptA25 = sValue
        If UCase(sParameter) = "REPORTFAVB25" Then Reports.RptB25 = sValue
        If UCase(sParameter) = "REPORTFAVC25" Then Reports.RptC25 = sValue
        If UCase(sParameter) = "REPORTFAVD25" Then Reports.RptD25 = sValue
        If UCase(sParameter) = "REPORTFAVE25" Then Reports.RptE25 = sValue
        If UCase(sParameter) = "REPORTFORMAT" Then ReportFormat = sValue
        If UCase(sParameter) = "REPORTORIENTATION" Then ReportOrientation = sValue
        If UCase(sParameter) = "REPORTPATH" Then ReportPath = sValue
        If UCase(sParameter) = "REPORTREQUIRED" Then ReportRequired = Val(sValue)
        If UCase(sParameter) = "REQDPRICELEVEL" Then ReqdPriceLevel = Val(sValue)
        ' RESETTOKEN is numeric; a blank or non-numeric value stores 0.
        If UCase(sParameter) = "RESETTOKEN" Then ResetToken = Val(sValue)
        If UCase(sParameter) = "RETAINCURRENCY" Then RetainCurrency = Val(sValue)
        ' The decrypted result is placed in sX, overwriting the caller's line through ByRef. The
        ' remaining tests still work because they compare sParameter, not sX.
        If UCase(sParameter) = "RETAINPW" Then
            sX = MYOBODBC.Decrypt(sValue)
            ' The comparison is exact and case-sensitive, so only the decrypted text "YES" gives
            ' True. "Yes", an empty result or any other text sets False.
            If sX = "YES" Then
                Preferences.RetainPW = True
            Else
                Preferences.RetainPW = False
            End If
        End If
        If UCase(sParameter) = "ROUNDWHOLE" Then RoundWhole = Val(sValue)
        If UCase(sParameter) = "RUNLISTNBR" Then RunListNbr = Val(sValue)
        If UCase(sParameter) = "SALESBYCUSTOMER" Then SalesByCustomer = sValue
        If UCase(sParameter) = "SECONDSORT" Then FilterINV.SecondSort = sValue
        If UCase(sParameter) = "SELECTIDENTIFIERS" Then SelectIdentifiers = Val(sValue)
        If UCase(sParameter) = "SELECTJOBS" Then SelectJobs = sValue
        If UCase(sParameter) = "SELECTEDLIST" Then SelectedList = Val(sValue)
        If UCase(sParameter) = "SELECTEDCUSTLIST" Then SelectedCustList = Val(sValue)
        If UCase(sParameter) = "SELECTEDITEMLIST" Then SelectedItemList = Val(sValue)
        ' SELECTEDYEAR and SELECTEDMONTH go through Val, so a value such as "2024a" keeps only its
        ' leading digits.
        If UCase(sParameter) = "SELECTEDYEAR" Then SelectedYear = Val(sValue)
        If UCase(sParameter) = "SELECTEDMONTH" Then SelectedMonth = Val(sValue)
        If UCase(sParameter) = "SELLPRICETIERS" Then SellPriceTiers = sValue
        If UCase(sParameter) = "SEPARATEORDERCOLS" Then SeparateOrderCols = Val(sValue)
        If UCase(sParameter) = "SEPARATEOUTPUTFILES" Then SeparateOutputFiles = Val(sValue)
        If UCase(sParameter) = "SETORDERCOS" Then SetOrderCOS = Val(sValue)
        If UCase(sParameter) = "SHOWACCOUNTPERCENT" Then ShowAccPercent = Val(sValue)
        If UCase(sParameter) = "SHOWACCOUNTTYPE" Then ShowAccountType = sValue
        If UCase(sParameter) = "SHOWALERTSONLY" Then ShowAlertsOnly = Val(sValue)
        If UCase(sParameter) = "SHOWBELOWREORDER" Then ShowBelowReOrder = sValue
        If UCase(sParameter) = "SHOWCURRENTSTOCK" Then ShowCurrentStock = Val(sValue)
        If UCase(sParameter) = "SHOWDESCRIPTION" Then FilterBSPL.ShowDescription = sValue
        If UCase(sParameter) = "SHOWFAVOURITES" Then Reports.ShowFavourites = Val(sValue)
        If UCase(sParameter) = "SHOWFILES" Then ShowFiles = Val(sValue)
        If UCase(sParameter) = "SHOWHEADERS" Then FilterCons.ShowHeaders = Val(sValue)
        If UCase(sParameter) = "SHOWITEMCODE" Then ShowItemCode = Val(sValue)
        If UCase(sParameter) = "SHOWITEMNAME" Then ShowItemName = Val(sValue)
        If UCase(sParameter) = "SHOWITEMBOTH" Then ShowItemBoth = Val(sValue)
        If UCase(sParameter) = "SHOWJOBSCOLUMN" Then ShowJobsColumn = Val(sValue)
        If UCase(sParameter) = "SHOWLASTCOST" Then ShowLastCost = Val(sValue)
        If UCase(sParameter) = "SHOWLASTPURCHDATE" Then ShowLastPurchDate = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARRIGHT" Then ShowLastYearRight = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARVAR" Then ShowLastYearVar = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARBOTH" Then ShowLastYearBoth = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARCOL" Then ShowLastYearCol = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARMTH" Then ShowLastYearMth = Val(sValue)
        If UCase(sParameter) = "SHOWLASTYEARYTD" Then ShowLastYearYTD = Val(sValue)
        ' SHOWLOGIN follows the same pattern as RETAINPW: decrypt into sX, then True only for an
        ' exact "YES", otherwise False.
        If UCase(sParameter) = "SHOWLOGIN" Then
            sX = MYOBODBC.Decrypt(sValue)
            If sX = "YES" Then
                Preferences.ShowLogin = True
            Else
                Preferences.ShowLogin = False
            End If
        End If
        If UCase(sParameter) = "SHOWMEMO" Then ShowMemo = Val(sValue)
        ' These Show settings are kept as text, while most Show names around them use Val.
        If UCase(sParameter) = "SHOWMONTHTOTALS" Then ShowMonthTotals = sValue
        If UCase(sParameter) = "SHOWMOVEMENTS" Then FilterITSAB.ShowMovements = sValue
        If UCase(sParameter) = "SHOWNEGATIVEONLY" Then ShowNegativeOnly = sValue
        If UCase(sParameter) = "SHOWOVERDUEONLY" Then ShowOverdueOnly = sValue
        If UCase(sParameter) = "SHOWPERCENT" Then ShowPercent = Val(sValue)
        If UCase(sParameter) = "SHOWQTY" Then ShowQty = Val(sValue)
        If UCase(sParameter) = "SHOWSALESPRICE" Then ShowSalesPrice = Val(sValue)
        If UCase(sParameter) = "SHOWSELECTEDYTD" Then ShowSelectedYTD = Val(sValue)
        If UCase(sParameter) = "SHOWSEPARATECOLUMNS" Then ShowSeparateColumns = Val(sValue)
        If UCase(sParameter) = "SHOWSEPARATEGP" Then ShowSeparateGP = sValue
        If UCase(sParameter) = "SHOWSTATUS" Then ShowStatus = Val(sValue)
        If UCase(sParameter) = "SHOWSUPPLIERITEM" Then ShowSupplierItem = Val(sValue)
        If UCase(sParameter) = "SHOWSUPPLINVNO" Then ShowSupplInvNo = Val(sValue)
        If UCase(sParameter) = "SHOWTHREEYEARS" Then ShowThreeYears = Val(sValue)
        If UCase(sParameter) = "SHOWTOTALONLEFT" Then ShowTotalOnLeft = Val(sValue)
        If UCase(sParameter) = "SHOWTWOCOLUMNS" Then ShowTwoColumns = Val(sValue)
        If UCase(sParameter) = "SHOWVALUE" Then ShowValue = Val(sValue)
        If UCase(sParameter) = "SHOWVARLASTYEAR" Then ShowVarLastYear = Val(sValue)
        If UCase(sParameter) = "SHOWWITHACTIVITYONLY" Then ShowWithActivityOnly = Val(sValue)
        ' The SORTBY names store their values as text.
        If UCase(sParameter) = "SORTBYACCOUNT" Then SortbyAccount = sValue
        If UCase(sParameter) = "SORTBYAVAILABLE" Then SortbyAvailable = sValue
        If UCase(sParameter) = "SORTBYBALANCE" Then SortByBalance = sValue
        If UCase(sParameter) = "SORTBYBUILTITEM" Then SortByBuiltItem = sValue
        If UCase(sParameter) = "SORTBYCURRENCY" Then SortByCurrency = sValue
        If UCase(sParameter) = "SORTBYCUSTOMER" Then SortbyCustomer = sValue
        If UCase(sParameter) = "SORTBYCUSTID" Then SortbyCustID = sValue
        If UCase(sParameter) = "SORTBYCUSTITEM" Then SortbyCustItem = sValue
        If UCase(sParameter) = "SORTBYDATE" Then SortbyDate = sValue 'not used any longer
        ' SORTBYDECREASE is the one SORTBY name read through Val, so its value is numeric even
        ' though its neighbours are text.
        If UCase(sParameter) = "SORTBYDECREASE" Then SortbyDecrease = Val(sValue)
        If UCase(sParameter) = "SORTBYDUEDATE" Then SortbyDueDate = sValue
        If UCase(sParameter) = "SORTBYPRMDATE" Then SortbyPrmDate = sValue
        If UCase(sParameter) = "SORTBYGROUP" Then SortByGroup = sValue
        If UCase(sParameter) = "SORTBYINCREASE" Then SortbyIncrease = sValue
        If UCase(sParameter) = "SORTBYINVOICE" Then SortByInvoice = sValue
        If UCase(sParameter) = "SORTBYITEM" Then SortbyItem = sValue
        If UCase(sParameter) = "SORTBYITEMCODE" Then SortbyItemCode = sValue
        If UCase(sParameter) = "SORTBYITEMNAME" Then SortbyItemName = sValue
        If UCase(sParameter) = "SORTBYJOB" Then SortbyJob = sValue
        If UCase(sParameter) = "SORTBYJOBACCOUNT" Then SortbyJobAccount = sValue
        If UCase(sParameter) = "SORTBYJOBNAME" Then SortbyJobName = sValue
        If UCase(sParameter) = "SORTBYLOCATION" Then SortByLocation = sValue
        If UCase(sParameter) = "SORTBYLOCNITEM" Then SortByLocnItem = sValue
        If UCase(sParameter) = "SORTBYMARGIN" Then SortByMargin = sValue
        If UCase(sParameter) = "SORTBYNAME" Then SortbyName = sValue 'not used any longer
        If UCase(sParameter) = "SORTBYPERCENT" Then SortByPercent = sValue
        If UCase(sParameter) = "SORTBYPROFIT" Then SortByProfit = sValue
        If UCase(sParameter) = "SORTBYREFERENCE" Then SortbyReference = sValue
        If UCase(sParameter) = "SORTBYSALES" Then SortbySales = sValue
        If UCase(sParameter) = "SORTBYSALESPERSON" Then SortBySalesPerson = sValue
        If UCase(sParameter) = "SORTBYSHIPADDRESS" Then SortByShipAddress = sValue
        If UCase(sParameter) = "SORTBYSHIPVIA" Then SortByShipVia = sValue
        If UCase(sParameter) = "SORTBYSTATE" Then SortByState = sValue
        If UCase(sParameter) = "SORTBYSUPPLIER" Then SortBySupplier = sValue
        If UCase(sParameter) = "SORTBYSUPPITEM" Then SortBySupplItem = sValue
        If UCase(sParameter) = "SORTBYUNITSOVERALL" Then SortByUnitsOverAll = sValue
        If UCase(sParameter) = "SORTBYUNITSWITHIN" Then SortByUnitsWithin = sValue
        If UCase(sParameter) = "SORTBYTURNOVER" Then SortByTurnover = sValue
        ' SORTOPTION and SORTSMOPTION are numeric, unlike the text SORTBY settings above.
        If UCase(sParameter) = "SORTOPTION" Then SortOption = Val(sValue)
        If UCase(sParameter) = "SORTSMOPTION" Then SortSMOption = Val(sValue)
        If UCase(sParameter) = "SORTTBOPTION" Then SortTBOption = sValue 'not used any longer
        If UCase(sParameter) = "SORTTBTHIRD" Then SortTBThird = sValue 'not used any longer
        If UCase(sParameter) = "SPACESFORZEROVALUES" Then SpacesforZeroValues = Val(sValue)
        If UCase(sParameter) = "SPSUMMARYFORMAT" Then SPSummaryFormat = sValue
        If UCase(sParameter) = "STOCKALERTFORMAT" Then StockAlertFormat = sValue
        If UCase(sParameter) = "STOCKALERTREPORT" Then StockAlertReport = sValue
        ' The names STOCKOPENAC and STOCKCLOSEAC fill OpeningStockAc and ClosingStockAc, whose
        ' word order differs from the keys.
        If UCase(sParameter) = "STOCKOPENAC" Then OpeningStockAc = sValue
        If UCase(sParameter) = "STOCKCLOSEAC" Then ClosingStockAc = sValue
        If UCase(sParameter) = "STOCKSALEMONTHS" Then StockSaleMonths = Val(sValue)
        If UCase(sParameter) = "SUBSORTOPTION" Then SubSortOption = sValue 'not used any longer
        If UCase(sParameter) = "SUMMARISEBYLOCATION" Then SummariseByLocation = sValue
        If UCase(sParameter) = "SUMMARISEGROUPS" Then SummariseGroups = Val(sValue)
        If UCase(sParameter) = "SUMMARYREPORT" Then SummaryReport = sValue
        ' The name SUPPRESSHEADINGS fills FilterTALVILIX2.SuppressHdgs through Val.
        If UCase(sParameter) = "SUPPRESSHEADINGS" Then FilterTALVILIX2.SuppressHdgs = Val(sValue)
        If UCase(sParameter) = "SUPPLIERTOTALSONLY" Then SupplierTotalsOnly = Val(sValue)
        If UCase(sParameter) = "TEXTFILEFORMAT" Then TextFileFormat = sValue 'not used any longer
        If UCase(sParameter) = "TOPPERCENT" Then TopPercent = Val(sValue)
        If UCase(sParameter) = "TOTALBYACCOUNT" Then TotalByAccount = Val(sValue) 'not used any longer
        If UCase(sParameter) = "TOTALBYJOB" Then TotalByJob = Val(sValue)
        ' The name TRADINGACNAME fills TradingAcs.TradingAcName as text.
        If UCase(sParameter) = "TRADINGACNAME" Then TradingAcs.TradingAcName = sValue
        If UCase(sParameter) = "TRADINGNOTRQD" Then TradingNotRqd = Val(sValue)
        If UCase(sParameter) = "TRADINGONLY" Then FilterTRDAC.TradingOnly = Val(sValue)
        If UCase(sParameter) = "TRDLYRFILERQD" Then TrdLyrFileRqd = Val(sValue) 'not used any longer
        If UCase(sParameter) = "TRDACNOCHECK" Then Preferences.TrdAcNoCheck = sValue
        If UCase(sParameter) = "TWELVECOLS" Then FilterBFTRD.TwelveCols = Val(sValue)
        ' The name UNITOFMEASURE fills sUnitofMeasure as text.
        If UCase(sParameter) = "UNITOFMEASURE" Then sUnitofMeasure = sValue
        If UCase(sParameter) = "UNITSALEPERIOD" Then FilterITSC.UnitSalePeriod = sValue
        If UCase(sParameter) = "UNITSONLY" Then UnitsOnly = Val(sValue)
        If UCase(sParameter) = "UPDATEFROMEXCEL" Then UpdateFromExcel = Val(sValue)
        If UCase(sParameter) = "UPDATEMYOB" Then UpdateMYOB = Val(sValue)
        ' USEACCESSCONTROL uses the same decrypt-and-compare steps as RETAINPW and SHOWLOGIN, but
        ' it sets a module variable rather than a Preferences member.
        If UCase(sParameter) = "USEACCESSCONTROL" Then
            sX = MYOBODBC.Decrypt(sValue)
            ' Only an exact, case-sensitive decrypted "YES" turns access control on. Any other
            ' result leaves UseAccessControl False.
            If sX = "YES" Then
                UseAccessControl = True
            Else
                UseAccessControl = False
            End If
        End If
        If UCase(sParameter) = "USEACTIVITYNAMES" Then UseActivityNames = Val(sValue)
        If UCase(sParameter) = "USEADDRESS" Then UseAddress = Val(sValue) 'not used any longer
        If UCase(sParameter) = "USEADDRESS2" Then FilterTALVILIX2.UseAddress2 = Val(sValue)
        If UCase(sParameter) = "USEAVERAGECOST" Then UseAverageCost = Val(sValue)
        If UCase(sParameter) = "USECONTACT2" Then FilterTALVILIX2.UseContact2 = Val(sValue)
        If UCase(sParameter) = "USECALENDARYEAR" Then UseCalendarYear = Val(sValue)
        ' The name USECARDSP fills UseCardSPerson.
        If UCase(sParameter) = "USECARDSP" Then UseCardSPerson = Val(sValue)
        If UCase(sParameter) = "USECOLUMNS" Then UseColumns = Val(sValue)
        If UCase(sParameter) = "USEDAILY" Then UseDaily = Val(sValue)
        If UCase(sParameter) = "USEEXCELBGTFILE" Then UseExcelBgtFile = Val(sValue)
        If UCase(sParameter) = "USEFORMPRICE" Then UseFormPrice = Val(sValue)
        If UCase(sParameter) = "USEHIGHLIGHTPERCENT" Then UseHighLightPercent = Val(sValue)
        If UCase(sParameter) = "USEITEMPRICE" Then UseItemPrice = Val(sValue)
        If UCase(sParameter) = "USEJOBBALANCE" Then UseJobBalance = Val(sValue)
        If UCase(sParameter) = "USEJOBDETAIL" Then UseJobDetail = Val(sValue) 'not used any longer
        If UCase(sParameter) = "USEJOBHEADER" Then UseJobHeader = Val(sValue)
        If UCase(sParameter) = "USEJOBLEVEL" Then UseJobLevel = Val(sValue)
        If UCase(sParameter) = "USELASTCOST" Then UseLastCost = Val(sValue)
        ' FilterJBPLM.UseLastYearFile is stored as text, unlike the Val-based Use flags around it.
        If UCase(sParameter) = "USELASTYEARFILE" Then FilterJBPLM.UseLastYearFile = sValue
        If UCase(sParameter) = "USELOADFACTOR" Then UseLoadFactor = sValue
        If UCase(sParameter) = "USEORDERS" Then UseOrders = Val(sValue)
        If UCase(sParameter) = "USEPRIORDATE" Then UsePriorDate = Val(sValue)
        If UCase(sParameter) = "USEPROMISEDDATE" Then UsePromisedDate = Val(sValue)
        If UCase(sParameter) = "USEQUOTES" Then UseQuotes = Val(sValue)
        If UCase(sParameter) = "USEQUOTEFILE" Then UseQuoteFile = Val(sValue)
        If UCase(sParameter) = "USESALES" Then UseSales = Val(sValue)
        If UCase(sParameter) = "USESALEPRICE" Then UseSalePrice = Val(sValue)
        If UCase(sParameter) = "USESHIPPINGADDRESS" Then UseShippingAddress = Val(sValue)
        If UCase(sParameter) = "USESTANDARDCOST" Then UseStandardCost = Val(sValue)
        If UCase(sParameter) = "USESTOCKACCOUNTS" Then UseStockAccounts = Val(sValue)
        ' USEPRIORDATE is also tested above. Both lines assign UsePriorDate from the same sValue,
        ' so the result is the same either way.
        If UCase(sParameter) = "USEPRIORDATE" Then UsePriorDate = Val(sValue)
        If UCase(sParameter) = "USETAXNUMBER" Then UseTaxNumber = Val(sValue)
        If UCase(sParameter) = "USEWEEKLY" Then UseWeekly = Val(sValue)
        If UCase(sParameter) = "USEMONTHLY" Then UseMonthly = Val(sValue)
        If UCase(sParameter) = "USEYEARLY" Then UseYearly = Val(sValue)
        ' USERCOUNTRY is stored as raw text.
        If UCase(sParameter) = "USERCOUNTRY" Then UserCountry = sValue
        If UCase(sParameter) = "USERKEY" Then UserKey = sValue 'not used any longer
        If UCase(sParameter) = "USERNAME" Then UserName = sValue 'not used any longer
        ' The USER names from here to USERIDENTS fill FilterTALVILIXIdent as text.
        If UCase(sParameter) = "USERNEED2ND" Then FilterTALVILIXIdent.UserNeed2nd = sValue
        If UCase(sParameter) = "USERSECONDLEVEL" Then FilterTALVILIXIdent.UserSecondLevel = sValue
        If UCase(sParameter) = "USEREXCLUDE" Then FilterTALVILIXIdent.UserExclude = sValue
        If UCase(sParameter) = "USERIDENTS" Then FilterTALVILIXIdent.UserIdents = sValue
        ' USERIDENTSPACES and USERLISTSPACES both end in a member called UserSpaces, but on
        ' different objects, FilterTALVILIXIdent and FilterTALVILIXList, so they do not overwrite each
        ' other.
        If UCase(sParameter) = "USERIDENTSPACES" Then FilterTALVILIXIdent.UserSpaces = sValue
        If UCase(sParameter) = "USERLISTSPACES" Then FilterTALVILIXList.UserSpaces = sValue
        ' VOLUMEFIELDNBR is numeric, so a non-numeric value stores 0.
        If UCase(sParameter) = "VOLUMEFIELDNBR" Then VolumeFieldNbr = Val(sValue)
        If UCase(sParameter) = "VARIANCECOL" Then VarianceCol = Val(sValue)
        If UCase(sParameter) = "WARNNOLISTSELECTED" Then WarnNoListSelected = Val(sValue)
        If UCase(sParameter) = "YTDFORMAT" Then YTDFormat = sValue
        ' From here to the end, names are compared without UCase, so the case must match exactly.
        ' "ACCUploadPath" is recognised, but "ACCUPLOADPATH" or "accuploadpath" is counted and
        ' silently ignored.
        If sParameter = "ACCUploadPath" Then ACCUploadPath = sValue
        If sParameter = "ACCUploadFile" Then ACCUploadFile = sValue
        If sParameter = "ACTCodePath" Then ACTCodePath = sValue
        If sParameter = "ACTCodeFile" Then ACTCodeFile = sValue
        If sParameter = "AttachmentPath" Then AttachmentPath = sValue
        If sParameter = "AttachmentFile" Then AttachmentFile = sValue
        If sParameter = "ConsPath" Then ConsPATH = sValue
        If sParameter = "ConsFile" Then ConsFile = sValue
        If sParameter = "CustOrderPath" Then CUSTORDERPath = sValue
        If sParameter = "CustOrderFile" Then CUSTORDERFile = sValue
        If sParameter = "CustSalesPath" Then CustSalesPath = sValue
        If sParameter = "CustSalesFile" Then CustSalesFile = sValue
        If sParameter = "EmailListPath" Then EmailListPath = sValue
        If sParameter = "EmailListFile" Then EmailListFile = sValue
        If sParameter = "FSTUploadPath" Then FSTUploadPath = sValue
        If sParameter = "FSTUploadFile" Then FSTUploadFile = sValue
        If sParameter = "GLBGTPath" Then GLBGTPath = sValue
        If sParameter = "GLBGTFile" Then GLBGTFile = sValue
        If sParameter = "ItemSalesPath" Then ItemSalesPath = sValue
        If sParameter = "ItemSalesFile" Then ItemSalesFile = sValue
        If sParameter = "JOBBGTPath" Then JOBBGTPath = sValue
        If sParameter = "JOBBGTFile" Then JOBBGTFile = sValue
        If sParameter = "PCHSUMPath" Then PCHSUMPath = sValue
        If sParameter = "PCHSUMFile" Then PCHSUMFile = sValue
        If sParameter = "PROGRESSPath" Then PROGRESSPath = sValue
        If sParameter = "PROGRESSFile" Then PROGRESSFile = sValue
        If sParameter = "QUOTESPath" Then QUOTESPath = sValue
        If sParameter = "QUOTESFile" Then QUOTESFile = sValue
        ' RSPath and RSFile go into FilterTRDAC, while the other Path and File pairs in this block
        ' go into module variables.
        If sParameter = "RSPath" Then FilterTRDAC.RSPath = sValue
        If sParameter = "RSFile" Then FilterTRDAC.RSFile = sValue
        If sParameter = "SupplOrderPath" Then SupplOrderPath = sValue
        If sParameter = "SupplOrderFile" Then SupplOrderFile = sValue
        If sParameter = "TRDACPath" Then TRDACPath = sValue
        If sParameter = "TRDACFile" Then TRDACFile = sValue
        ' The counter goes up whether or not any test matched, so it counts the lines processed
        ' rather than the settings recognised.
        IniFileLinesAssigned += 1
    End Sub

End Module
