Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Extensions
Imports Microsoft.VisualBasic.Strings
Imports MYOB.AccountRight.SDK.Services.Banking

Partial Module ReportCBS

#Region " Global Declarations "

	''' <summary>
	''' The A suffix names the ANSI entry point, and a Declare with no Ansi, Unicode or Auto
	''' modifier marshals String arguments as ANSI, so the two match. Changing the alias to the W
	''' entry point without also adding the Unicode modifier would pass mismatched strings.
	''' </summary>
	Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer,
																		ByVal pszFile As String,
																		ByVal uCommand As Integer,
																		ByVal dwData As Integer) _
																		As Integer
	'**********************************************************************************************
	'declares for Consolidated Reports...
	'**********************************************************************************************
	Public MaxFiles As Short
	Public GotGap As Short
	''' <summary>
	''' Plain Dim at module level is Private, so this and everything below is visible only within
	''' the ReportCBS module parts. Only MaxFiles and GotGap are reachable from elsewhere in the
	''' project.
	''' </summary>
	Dim ANOkay As Short
	Dim BSOkay As Short
	'file details...
	Dim AryAPIFileID() As String
	Dim AryAPIFile() As CompanyFile
	Dim AryAPIFileName() As String
	Dim AryAPIFileVersion() As String
	Dim AryAPIFileNotValid() As Boolean         '...set to true if DB read fails
	Dim AryAPIFileInclude() As Boolean          '...set to true if Dtl read OK
	'now add for each report type all the declares that were used in single company
	'that are needed for consolidated (make as arrays)...
	'base file arrays (as for single file and multi tab but set size to number of accounts)...
	Dim BaseAcCode() As String
	Dim BaseAcName() As String
	Dim BaseAcType() As String
	Dim BaseAcLevel() As Short
	Dim BaseAcClass() As String
	Dim BaseAcInterCo() As Boolean
	Dim BaseAcBalance() As Decimal
	''' <summary>
	''' Level, common and active flags are Short, as are the subscript and count variables below.
	''' Any value beyond 32767 raises OverflowException, since integer overflow is checked by
	''' default.
	''' </summary>
	Dim BaseAcCommon() As Short
	Dim BaseAcParentCode() As String
	Dim BaseAcActive() As Short
	''' <summary>
	''' These tables are two-dimensional. ReDim Preserve can only resize the last dimension, so
	''' growing the first one means declaring new arrays and copying values across.
	''' </summary>
	Dim FileAcCode(,) As String
	Dim FileAcName(,) As String
	Dim FileAcType(,) As String
	Dim FileAcLevel(,) As Short
	Dim FileAcClass(,) As String
	Dim FileAcInterCo(,) As Boolean
	Dim FileAcBalance(,) As Decimal
	Dim FileAcParentCode(,) As String
	'Consolidated temporary base file arrays (as for single file)
	Dim TempAcCode() As String
	Dim TempAcName() As String
	Dim TempAcType() As String
	Dim TempAcLevel() As Short
	Dim TempAcClass() As String
	Dim TempAcInterCo() As Boolean
	Dim TempAcBalance() As Decimal
	Dim TempAcCommon() As Short
	Dim TempAcParentCode() As String
	'Also add arrays to hold retained earnings details...
	Dim CompanyPercent() As Double              '...for each company
	Dim CompanyAbbrev() As String
	Dim CompanyEarningsID() As Integer          '...sub of ID for Current Earnings for each company
	Dim CompanyEarningsAcCode() As String       ' AcCode
	Dim CompanyRetainedID() As Integer          '...sub of ID for Prior Retained Earnings acct for each Co
	Dim CompanyRetainedAcCode() As String       ' AcCode
	Dim CompanyEarningsBal() As Decimal         '...(ID not used - value is found on master acct read)
	Dim CompanyRetainedBal() As Decimal         '...(ID not used - value is found on master acct read)
	Dim CompanyYear() As Short                  '...Financial year of company
	Dim CompanyMYOBFileName() As String         ''' API fillename for selected consolidation
	'Also store at base company level the amount owed intercompany...
	Dim ICAsset() As Decimal
	Dim ICLiability() As Decimal
	Dim ICEquity() As Decimal

	'Base company totals for each report type...
	Dim BaseAssetTot As Decimal
	''' <summary>
	''' Module fields hold one shared copy for the life of the program. These totals keep the
	''' previous report's figures until code reassigns them, so each run has to reset them before
	''' accumulating.
	''' </summary>
	Dim BaseAssetCurrentTot As Decimal
	Dim BaseAssetOtherCurrentTot As Decimal
	Dim BaseAssetFixedTot As Decimal
	Dim BaseAssetOtherTot As Decimal
	Dim BaseLiabTot As Decimal
	Dim BaseLiabCrtTot As Decimal
	Dim BaseLiabTermTot As Decimal
	Dim BaseEquityTot As Decimal
	Dim BaseIncTot As Decimal
	Dim BaseCOSTot As Decimal
	Dim BaseExpTot As Decimal
	Dim BaseOIncTot As Decimal
	Dim BaseOExpTot As Decimal

	'Assets and liabilities and income and expenses arrays needed at file level...
	Dim FileAssetTot() As Decimal
	Dim FileAssetCurrentTot() As Decimal
	Dim FileAssetOtherCurrentTot() As Decimal
	Dim FileAssetFixedTot() As Decimal
	Dim FileAssetOtherTot() As Decimal
	Dim FileLiabTot() As Decimal
	Dim FileLiabCrtTot() As Decimal
	Dim FileLiabTermTot() As Decimal
	Dim FileEquityTot() As Decimal
	Dim FileIncTot() As Decimal
	Dim FileCOSTot() As Decimal
	Dim FileExpTot() As Decimal
	Dim FileOIncTot() As Decimal
	Dim FileOExpTot() As Decimal
	Dim FileSeqPercent() As Double
	Dim FileSeqNbr() As Short                   '...temp variable to sort filenames
	Dim FileSeqName() As String                 '...temp variable to sort filenames

	'Retaine Earnings  & current earnings at base level...
	Dim RetainedEarnings() As Decimal
	Dim CurrentEarnings() As Decimal

	'arrays for Trial Balance (all set at file level)...
	Dim TBTotalDebit() As Decimal
	Dim TBTotalCredit() As Decimal
	Dim TBColumnTotal() As Decimal

	'arrays for Gap & Difference (all set at file level)...
	Dim ColTab() As Short
	Dim ColValue() As Decimal
	Dim LevelHdg() As String
	Dim FileVale() As Decimal
	Dim TotalAcs() As Short

	' declare arrays used for profit & loss headers and trial balance headers...
	Dim HeaderName() As String
	Dim HeaderUserName() As String
	''' <summary>
	''' HeaderTot is two-dimensional, unlike the other header arrays, which have one dimension. It
	''' therefore needs a second bound when it is sized.
	''' </summary>
	Dim HeaderTot(,) As Decimal
	Dim HeaderType() As String
	' declare arrays and variables needed for profit and loss .....
	Dim LastHdrAcNbr() As String
	Dim LastHdrAcType() As String
	Dim LastHdrClass() As String
	Dim LastHdrBalance() As Decimal
	' declare array used for column totalling...
	Dim sColTotal() As String
	'declare arrays used for group balance sheet (g & m sheet)...
	Dim AssetSub() As Short
	Dim LiabSub() As Short
	Dim EquitySub() As Short
	Dim IncomeSub() As Short
	Dim COSSub() As Short
	Dim ExpenseSub() As Short
	Dim OtherIncSub() As Short
	Dim OtherExpSub() As Short
	Dim HdrAssetPrinted() As Boolean
	Dim HdrLiabPrinted() As Boolean
	Dim HdrEquityPrinted() As Boolean
	Dim HdrIncPrinted() As Boolean
	Dim HdrCOSPrinted() As Boolean
	Dim HdrExpPrinted() As Boolean
	Dim HdrOIncPrinted() As Boolean
	Dim HdrOExpPrinted() As Boolean
	'declare arrays needed for consolidated P & L...
	Dim PLAcID() As Integer
	Dim PLAcCode() As String
	Dim PLAcType() As String
	Dim PLAcBal() As Decimal
	Dim PLPrevBal() As Decimal
	Dim sSavedODBC() As String
	Dim GetPriorBal As Short
	Dim ICAccount As Boolean
	Dim iDays As Short
	Dim OpeningBal As Decimal
	Dim AcTypeSub As Short
	Dim BaseRetainedEarnings As Decimal
	Dim BaseCurrentEarnings As Decimal
	Dim CBSDlmtr As String
	Dim CBSRecs As Short
	Dim CompNbr As Short
	Dim CompanyPC As Double
	Dim CompanyRetainedAcSub As Short
	Dim CompanyEarningsAcSub As Short
	Dim ConSub As Short
	Dim CrtShare As Short
	Dim BaseCode As String
	Dim BaseAcSub As Short
	Dim DoingTrialBalance As Boolean
	Dim EarningsRetainedID As Integer
	Dim EarningsCurrentID As Integer
	Dim ExcludeInterCompany As Boolean
	Dim FiguresPrinted As Short
	Dim FileAcSub As Short
	Dim FileCount As Short
	Dim FileNbr As Short
	Dim FilesFound As Short
	Dim FoundICAccounts As Boolean
	Dim Gap As Short
	Dim GettingPLBals As Boolean
	Dim GotClass As String
	Dim GroupColNbr As Short
	Dim IncludeCommonHdgs As Boolean
	Dim LastAcSub As Short
	Dim LastAcCode As String
	Dim LastBSType As String
	Dim LastPLType As String
	Dim LastCompCol As Short
	Dim LastAcLevel As Short
	Dim LastBSFileAcSub As Short
	Dim LastHdrLevel As Short
	Dim LastPrintedHdrLevel As Short
	Dim LastPrintedLevel As Short
	Dim LineNotFinished As Short
	Dim LivePreviousHeader As Short
	Dim MaxAcListSub As Short
	Dim MaxClassSub As Short
	Dim MaxNbrFiles As Short
	Dim NameColNbr As Short
	Dim NamePrinted As Short
	Dim NbrFiles As Short
	Dim NeedSectionTot As Short
	Dim NeedSubTot As Short
	Dim NewBSType As String
	Dim NewHdrLevel As Short
	Dim NewPLType As String
	Dim Percent As Double
	Dim GroupsFound As Short
	Dim Original_APIDataFile As CompanyFile
	Dim OriginalAmt As Decimal
	Dim PercentsFound As Short
	Dim PLAccount As Boolean
	Dim PLSub As Short
	Dim PrintAcLevel As Short
	Dim PrintAcNbr As String
	Dim PrintAcType As String
	Dim PrintedNetAssets As Short
	Dim PrintedEquityHdg As Short
	Dim RefreshFigs As Short
	Dim RptCompanyNbr As Short
	Dim RptWas As String
	Dim SeparateCols As Short
	Dim SpecialHeading As Boolean
	Dim StartLevel As Short
	Dim ThisRetainedAcSub As Short
	Dim ThisEarningsAcSub As Short
	Dim TotAcListSub As Short
	Dim TotGroupFiles As Short
	Dim TotNbrFiles As Short
	Dim TotPreviousV As Decimal
	Dim TotalPercent As Double
	Dim TotalPrinted As Short
	Dim TotBaseSub As Short
	Dim TotSeqSub As Short
	Dim TotPLAcSub As Short
	Dim ULTab As Short
	Dim ValidFile As Short
	Dim ValueDebitCredit As String
	Dim YLine As Short
	Dim XFinYr As Short
	Dim XLevel As Short
	Dim XPeriod As Short
	Dim AcNbrCol As Short
	Dim AcNameCol As Short
	Dim sAcClass As String
	Dim sAcSubClass As String
	Dim sAcDescr As String
	Dim sCrtDay As String
	Dim sCompanyAbbr As String
	Dim sCompanyName As String
	Dim sDataRec As String
	Dim sFileAbbr As String
	Dim sFstColLtr As String
	Dim sGroup As String
	Dim sGroupBalance As String
	Dim sGroupColPosn As String
	Dim sGroupName As String
	Dim sLastAc As String
	Dim sLastAcNbr As String
	Dim sLastAcType As String
	Dim sLastCompanyCol As String
	Dim sLastNbr As String
	Dim sMsg As String
	Dim sNameColLtr As String
	Dim sNewFromDate As String
	Dim sNewStartDate As String
	Dim sPrevStartDate As String
	Dim sPLFirstMth As String
	Dim sRptBalance As String
	Dim sMth As String

	Dim sStartCrtYMD As String
	Dim sThisYear As String
	Dim sThisMth As String
	Dim sType As String
	Dim sXAcNbr As String
	Dim sFirstCA As String
	Dim sFirstCAB As String
	Dim sFirstFA As String
	Dim sFirstOA As String
	Dim sFirstCL As String
	Dim sFirstOL As String

#End Region

End Module
