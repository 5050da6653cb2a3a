Imports System.Environment
Imports LordaRen.MonthEndCommonStuff
Imports LordaRen.ReportCommonStuff
Imports Microsoft.Office.Interop
Imports System.Data.Odbc
Imports System.Net.Http
Imports System.Web
Imports System.Web.Http
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports Newtonsoft.Json
Imports Microsoft.Win32
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services

Partial Module AllCommonStuff
    '========================================
    '=====Declarations of Global Variables
    '========================================
    Public AccountTypeNbr As Short = 0
    Public AllAccounts As Short = 0
    Public AllEntries As Short = 0
    Public Address(6) As String
    Public ColumnType As String = ""
    Public CrtAmtV As Decimal = 0
    Public CrtQtyV As Decimal = 0
    Public CrtAvCostV As Decimal = 0
    Public CrtPriceV As Decimal = 0
    Public DebugMode As String = ""             'must be ON or OFF (null is OFF)
    Public FmtStr As String = ""
    Public FoundEntry As Int16 = 0
    Public IDFDescr(26) As String           'user-identified  'IDFDescr = Identifier field description
    Public JobFinishDate As String = ""
    Public MaxAcSub As Int16 = 0
    Public MaxActivitySub As Int16 = 0
    Public MaxArySub As Int32 = 0
    Public MaxCardSub As Int32 = 0
    Public MaxCashSub As Int16 = 0
    Public MaxCatgySub As Int16 = 0
    Public MaxConsSub As Int16 = 0
    Public MaxCustSub As Int32 = 0
    Public MaxEmplSub As Int16 = 0
    Public MaxEmplPaySub As Int16 = 0
    Public MaxExchSub As Int16 = 0
    Public MaxGroupSub As Int16 = 0
    Public MaxInvceSub As Int32 = 0
    Public MaxItemSub As Int32 = 0
    Public MaxJobSub As Int32 = 0
    Public MaxListSub As Int16 = 0
    Public MaxRptSub As Int16 = 0
    Public MaxCustListSub1 As Int16 = 0
    Public MaxCustListSub2 As Int16 = 0
    Public MaxCustListSub3 As Int16 = 0
    Public MaxSupplListSub1 As Int16 = 0
    Public MaxSupplListSub2 As Int16 = 0
    Public MaxSupplListSub3 As Int16 = 0
    Public MaxItemListSub1 As Int16 = 0
    Public MaxItemListSub2 As Int16 = 0
    Public MaxItemListSub3 As Int16 = 0
    Public Mths(12) As String
    Public Months(12) As String
    Public MthDays(12) As Int16
    Public MonthYear(12) As String
    Public NewOutPath As String = ""
    Public NewOutName As String = ""
    Public Printer As New VB6.Printer
    Public RememberName As String = ""
    Public ReportCompany As String = ""
    Public ReportDate As String = ""
    Public ReportMonth As String = ""
    Public ReportFile As String = ""
    Public ReportOrientation As String = ""
    Public ReportPath As String = ""
    Public RptNo As String = ""
    Public RptName As String = ""
    Public SalesPersonJob As String = ""
    Public SelectedCustListName As String = ""
    Public SelectedCustListText As String = ""
    Public SelectedListName As String = ""
    Public SelectedListText As String = ""
    Public SKVersionType As String = ""
    Public TotActivitySub As Int16 = 0
    Public TotCardSub As Int32 = 0
    Public TotCashSub As Int16 = 0
    Public TotCatgySub As Int16 = 0
    Public TotConsSub As Int16 = 0
    Public TotCustSub As Int32 = 0
    Public TotEmplSub As Int16 = 0
    Public TotEmplPaySub As Int16 = 0
    Public TotExchSub As Int16 = 0
    Public TotGroupSub As Int16 = 0
    Public TotInvceSub As Int32 = 0
    Public TotInvItems As Int32 = 0
    Public TotInvSub As Int32 = 0
    Public TotItems As Int64 = 0
    Public TotItemSub As Int64 = 0
    Public TotJobs As Int32 = 0
    Public TotJobSub As Int32 = 0
    Public TotLocnSub As Int16 = 0
    Public TotMainAcSub As Int16 = 0
    Public TotMainActSub As Int16 = 0
    Public TotMainCrdSub As Int16 = 0
    Public TotMainItemSub As Int32 = 0
    Public TotMainJobSub As Int32 = 0
    Public TotOrderSub As Int32 = 0
    Public TotPriceSub As Int16 = 0
    Public TotPurchSub As Int32 = 0
    Public TotCost As Decimal = 0

    '==============================================================================================================
    '=====API-related Global Variables
    '================================================================================================================
    Public APITokens As MYOBCloudTokens = Nothing
    Public APICredentials As New CompanyFileCredentials("", "")
    Public APICompanyFileService As New CompanyFileService(APIConfig, Nothing, APITokens)

    Public sCrtIndent As String = ""
    Public sCrtItemUID As String = ""
    Public sCrtJobCode As String = ""
    Public sCrtTaxCode As String = ""
    Public sCrtForeignCode As String = ""
    Public CurrencyCodeFound(30) As String
    Public sCurrName As String = ""
    Public sCurrSymbol As String = ""
    Public IdentifierFound(26) As Int16              ' This array corresponds to the IDFDescr array, and identifies user-selected fields
    Public sFileName As String = ""
    Public IdentifierSelected(26) As Int16
    Public iRslt As Int16 = 0
    Public sXA1 As String = ""
    Public sXA2 As String = ""
    Public sXA3 As String = ""
    Public sCollUID As String = ""
    Public sPaidUID As String = ""
    Public sBuyTaxCode As String = ""
    Public sTaxCode As String = ""
    Public sTaxDescr As String = ""
    Public sCollectedCode As String = ""
    Public sPaidCode As String = ""
    Public sArrayType As String = ""
    Public sJobCatFlag As String = ""
    Public sX As String = ""
    Public sX1 As String = ""
    Public sX2 As String = ""
    Public sX3 As String = ""
    Public sX4 As String = ""
    Public sXAcCode As String = ""
    Public sXCardName As String = ""
    Public sXCatgyCode As String = ""
    Public sXComment As String = ""
    Public sXCust As String = ""
    Public sXCustName As String = ""
    Public sXCustFirstName As String = ""
    Public sXCustSurName As String = ""
    Public sXCustList As String = ""
    Public sXDate As String = ""
    Public sXDay As String = ""
    Public sRegKey As String = ""

    Public LP_BarCodeFontName As String = "Arial"       'font name for barview-bc01

    ''' <summary>
    ''' Startup order matters. The settings folder is chosen and old files are moved there before
    ''' ReadINIFile runs. LoadSystemDetails comes last because its defaults only apply to values
    ''' that are still empty or out of range after that.
    ''' </summary>
    Public Sub AMod1_Startup()
        'This Module created December 29, 2010 to save having to duplicate Module 4 files
        'However Acounts' MonthEnd InitialiseVariables is carried out in MonthEnd Startup

        WindowsVersion = WinVer() 'Call the windows version function
        ' Any version text containing XP or Vista collapses to that bare name. The folder test
        ' below compares against those exact strings.
        If InStr(WindowsVersion, "XP") > 0 Then WindowsVersion = "XP" 'Change to XP if it's an older version
        If InStr(WindowsVersion, "Vista") > 0 Then WindowsVersion = "Vista" 'Change to Vista if it's an older version
        If Left(WindowsVersion, 9) = "Microsoft" Then WindowsVersion = Mid(WindowsVersion, 10) 'Leave these version names

        sX = ""
        ' If SKNotes.txt sits beside the program, settings stay in the application folder on any
        ' Windows version.
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\SKNotes.txt") = True Then sX = "Use AppFolder" 'Force use of App Folder for SKNotes

        'XP, Vista or a forced App Folder keep the settings in the application folder
        If WindowsVersion = "XP" Or WindowsVersion = "Vista" Or sX = "Use AppFolder" Then
            ProgramDataFolder = My.Application.Info.DirectoryPath
            UsingProgramDataFolder = False
        Else
            ' This path is fixed. Only this branch sets UsingProgramDataFolder, which gates the
            ' file move below.
            ProgramDataFolder = "C:\ProgramData\Sidekick2"
            UsingProgramDataFolder = True
        End If
        If UsingProgramDataFolder Then
            'Create ProgramDataFolder if it doesn't exist
            Try
                If Not DirExists(ProgramDataFolder) Then MkDir(ProgramDataFolder)
            Catch ex As Exception
                sX = "Unable to create a folder Sidekick2 in the C Drive"
                ' Choosing OK carries on with ProgramDataFolder still set to the uncreated path.
                ' Cancel leaves the sub, so the ini file, report titles and system details are not
                ' loaded.
                iMsgR = MsgBox(sX, MsgBoxStyle.OkCancel, "Program Data folder")
                If iMsgR <> MsgBoxResult.Ok Then Exit Sub
            End Try
            'Move SK2Setting.Ini to ProgramDataFolder\SK2Settings.ini
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & "SK2Settings.Ini") Then
                ' The file is copied before the original is deleted, so if the copy throws, the
                ' original is still in place. Once it has moved, later startups find nothing to
                ' move.
                FileCopy(My.Application.Info.DirectoryPath & "\" & "SK2Settings.Ini", _
                         ProgramDataFolder & "\" & "SK2Settings.Ini")
                Kill(FixPath(My.Application.Info.DirectoryPath) & "SK2Settings.Ini")
            End If
            'Move UserAccess.txt to ProgramDataFolder\UserAccess.txt
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & "SKUserAccess.txt") Then
                FileCopy(My.Application.Info.DirectoryPath & "\" & "SKUserAccess.txt", _
                         ProgramDataFolder & "\" & "SKUserAccess.txt")
                Kill(FixPath(My.Application.Info.DirectoryPath) & "SKUserAccess.txt")
            End If
        End If
        ' By now a settings file left in the application folder has already been moved to
        ' ProgramDataFolder.
        Call ReadINIFile() 'Initialize program variables with values from the ini file

        Call LoadReportTitles()      'Load Report Command list 
        Call LoadSystemDetails()
    End Sub

    ''' <summary>
    ''' Fills the fixed tables and fills in defaults for settings left empty. It also resets the
    ''' data-loaded flags, so each data set is read again on first use, and checks the installed
    ''' Excel version.
    ''' </summary>
    Public Sub LoadSystemDetails()
        SKRunMode = "Demo"

        'Initialise Month names 
        Mths(1) = "Jan"
        ' Index 0 of Mths, Months and MthDays is not used; 1 to 12 are January to December.
        Mths(2) = "Feb"
        Mths(3) = "Mar"
        Mths(4) = "Apr"
        Mths(5) = "May"
        Mths(6) = "Jun"
        Mths(7) = "Jul"
        Mths(8) = "Aug"
        Mths(9) = "Sep"
        Mths(10) = "Oct"
        Mths(11) = "Nov"
        Mths(12) = "Dec"
        Months(1) = "January"
        Months(2) = "February"
        Months(3) = "March"
        Months(4) = "April"
        Months(5) = "May"
        Months(6) = "June"
        Months(7) = "July"
        Months(8) = "August"
        Months(9) = "September"
        Months(10) = "October"
        Months(11) = "November"
        Months(12) = "December"
        'Initialise End-of-Month Days

        MthDays(1) = 31
        MthDays(2) = 28
        MthDays(3) = 31
        MthDays(4) = 30
        MthDays(5) = 31
        MthDays(6) = 30
        MthDays(7) = 31
        MthDays(8) = 31
        MthDays(9) = 30
        MthDays(10) = 31
        MthDays(11) = 30
        MthDays(12) = 31
        YY = DateTime.Now.Year
        ' February follows the year the program runs in, not the year being reported on. In a leap
        ' year MthDays(2) is 29 for every report.
        If DateTime.IsLeapYear(YY) = True Then
            MthDays(2) = 29
        End If

        DebugMode = ""
        If DebugMode = "ON" Then MsgBox("In Startup - Initialising API", MsgBoxStyle.Information)

        AllowAPI = True 'can be overridden in Preferences Screen depending on the user

        If MYOBInterface = "" Then MYOBInterface = "API" 'to avoid problems with existing programs having no settings for this 
        'New approach for API June 1, 2016
        APIConfigText = "http://" & APIServerName & PortNumber & "/accountright"
        If APILocation = "" Then APILocation = "L" 'L=Local, R=Remote
        ' A location of N with no server name falls back to local.
        If APILocation = "N" And APIServerName = "" Then APILocation = "L"

        If DebugMode = "ON" Then MsgBox("In Startup - APIConfigText = " & APIConfigText, MsgBoxStyle.Information)
        If APIUserID = "" Then APIUserID = "Administrator"
        APIUserID = APIUserID
        APIPassword = APIPassword
        ' The credentials are rebuilt here, after the user ID default, so an empty user ID goes
        ' out as Administrator.
        APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)

        APIKey = "YOUR_API_KEY"
        APISecret = "YOUR_API_SECRET"


        'Read (Decrypt) UserID and Report Name from the user access file
        'structured UserId,Report Name(45 char max)
        UserAccessActive = False
        ' Entries fill from index 1 and index 0 stays unused; the arrays start with room for 20
        ' users and grow as needed. TotUserSub counts the filled entries.
        ReDim UserIDName(20)
        ReDim UserIDReport(20)
        TotUserSub = 0
        MaxUserSub = 20
        If My.Computer.FileSystem.FileExists(ProgramDataFolder & "\" & "SKUserAccess.txt") Then
            ' This uses file number 1, so no other file may be open on number 1 while this loop
            ' runs.
            FileOpen(1, ProgramDataFolder & "\" & "SKUserAccess.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            Try
            'Strip out the commas and have UserIDName(TotUserSub), UserIDReport(TotUserSub) entries
            Do While Not EOF(1)
                sX = LineInput(1)
                sTxt = Decrypt(sX) 'decrypt the file data line
                ' Only the first comma splits the line, so the report name may contain commas. For
                ' example "jsmith,Sales, East" gives the ID "jsmith" and the report "Sales, East".
                N = InStr(sTxt, ",") 'N is now the loc of the first comma
                If N = 0 Then N = Len(sTxt) + 1
                sX1 = Left(sTxt, N - 1) 'sX1 is everything before the first comma
                sX2 = Mid(sTxt, N + 1) 'sX2 is everything after the first comma
                ' A line with an empty ID or an empty report name is skipped and not counted.
                If sX1 <> "" And sX2 <> "" Then
                    TotUserSub = TotUserSub + 1
                    If TotUserSub > UBound(UserIDName) Then
                        ReDim Preserve UserIDName(TotUserSub)
                        ReDim Preserve UserIDReport(TotUserSub)
                        MaxUserSub = TotUserSub
                    End If
                    UserIDName(TotUserSub) = sX1
                    UserIDReport(TotUserSub) = sX2
                End If
            Loop
            Finally
            FileClose(1)
            End Try
            '   UseAccessControl = 1 if UserAccessActive is ON in Preferences screen for all Sidekick accounting modules
            If UseAccessControl And (TotUserSub > 0) Then
                UserAccessActive = True
                Preferences.ShowLogin = -1
            End If
        End If

        '   Set up remaining program values here, or leave to LoadReportCompanyDetails
        sX = ReportCompany
        sX1 = UserKey
        sX = MYOBInterface
        N = IniFileLinesAssigned
        N = ShowFiles
        ' An opening month outside 1 to 12 falls back to 4, which is April.
        If FirstMonthFromMYOB < 1 Or FirstMonthFromMYOB > 12 Then FirstMonthFromMYOB = 4
        ' Any nonzero UseCalendarYear makes reports start at January, whatever the financial
        ' year's first month is.
        If UseCalendarYear Then
            FirstMonthForReporting = 1
        Else
            FirstMonthForReporting = FirstMonthFromMYOB
        End If
        If JobDefinition = "" Then JobDefinition = "Jobs" 'sometimes is empty even though already read from the ini file
        ' The check is not case sensitive, so "Jobs" and "jobs" both give a singular by dropping
        ' the last letter. For example "Jobs" becomes "Job". A name that does not end in S leaves
        ' SingleJobDefinition unchanged.
        sX = UCase(Right(JobDefinition, 1))
        If sX = "S" Then
            SingleJobDefinition = Left(JobDefinition, Len(JobDefinition) - 1)
        End If

        If Underline < 1 Then Underline = 2  'Default Underline weight is 2    'Added March 5, 2011
        If Preferences.LabelOrientation = "" Then Preferences.LabelOrientation = "P"
        If LblEject = "" Then LblEject = "ON" 'Added March 8, 2011 
        'We have two possible variations
        'Level SubTots = 1:          Lev Subtotals only
        'Acct SubTots = 1:          Acct SubTotals only, no Grand Totals
        SubTotalsOnly = 0

        'Variables for Taxcodes and Accounts switchover (mid-2012)
        TaxCodesRead = False

        SupplierTerm = "Supplier " 'to begin with; later changed for USA to Vendor
        ' Countries not listed keep whatever GSTName already held.
        If UserCountry = "NZ" Or UserCountry = "AUS" Or UserCountry = "MY" Or UserCountry = "SG" Then
            GSTName = "GST"
        End If
        If UserCountry = "UK" Then GSTName = "VAT"
        ' On a one-line If, every statement after Then is conditional, so the Vendor term is set
        ' only for USA.
        If UserCountry = "USA" Then GSTName = "TAX" : SupplierTerm = "Vendor "

        sCeasePrinting = "Printing ceased for unregistered version"
        If JobDefinition = "" Then JobDefinition = "Jobs"
        If CategoryDefinition = "" Then CategoryDefinition = "Categories"

        'Initialise new global colour variables (May 14, 2011)
        'Specify RGB colour codes here.  These numbers give gray colours.  Modify if required (October 21, 2011)
        RGBC1 = 215 : RGBC2 = 238 : RGBC3 = 238
        ' Each group of three is red, green and blue, from 0 to 255.
        RGBVLG1 = 240 : RGBVLG2 = 240 : RGBVLG3 = 240
        RGBLG1 = 230 : RGBLG2 = 230 : RGBLG3 = 230
        RGBMG1 = 225 : RGBMG2 = 225 : RGBMG3 = 225
        RGBGR1 = 120 : RGBGR2 = 230 : RGBGR3 = 0

        'Initialise new global variables May 26, 2012 for Exits and Queries
        'If Exits haven't been read yet, set the flag to false

        CurrenciesLoaded = False
        CustomListsCustomerLoaded = False
        CustomListsSupplierLoaded = False
        CustomListsItemLoaded = False
        MainAccountsRead = False
        MainCardsHaveBeenRead = False
        MainItemsHaveBeenRead = False
        MainJobsHaveBeenRead = False
        CustomersHaveBeenReadByID = False
        SuppliersHaveBeenReadByID = False

        TotListSub = 0
        MaxListSub = 0

        MaxCustListSub1 = 0
        MaxCustListSub2 = 0
        MaxCustListSub3 = 0
        MaxSupplListSub1 = 0
        MaxSupplListSub2 = 0
        MaxSupplListSub3 = 0
        MaxItemListSub1 = 0
        MaxItemListSub2 = 0
        MaxItemListSub3 = 0

        'New Code June 21, 2013 (from AgedRec code)
        LastEnteredFromDate = ""
        LastEnteredToDate = ""
        'Added May 11, 2013
        BSAcsLoaded = False
        'Set the number of detailed item histories if autocreating reports
        EventItems = 10

        'New Code July 28, 2012 Item Histories
        'Added to a global variable section (February 15, 2013)
        FullItemsHaveBeenRead = False

        'item price matrix and vat code array set up
        ItemsPriceMatrixHasBeenRead = False

        HaveReadInventoryItems = False

        'June 23, 2015
        isEnterprise = False

        'New Variables May 18, 2012
        sAlphabet = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        'New Dotnet framework code
        AutoColor = System.Drawing.Color.LightBlue
        RegNbr.LockTest = 0

        'N.B. All of the Registration reading and decrypting has been moved to
        'function RegistrationRead 

        sX = SKVersionType
        'See if Excel 2003 is being used (needed for graphing due to integration format changes)
        Try
            N = 12345
            ' This is cleared before Excel starts, so if Excel cannot be started or queried it
            ' stays False.
            Excel2003 = False
            XLAPP = New Excel.Application
            sX = XLAPP.Version
            ' The major version is taken from the first two characters. "16.0" gives 16, so the
            ' flag is False. "11.0" gives 11 and "9.0" gives 9, so the flag is True. Versions
            ' below 12 count as Excel 2003 or older.
            If Val(Left(sX, 2)) < 12 Then Excel2003 = True
            ' Excel is quit and its COM object released, so the instance started for this check
            ' does not stay running in the background.
            XLAPP.Quit()
            If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
            XLAPP = Nothing
        Catch er As Exception
            N = MsgBox("We may have a problem here: Microsoft Excel is not responding.")
        End Try

        'Initialise new module-level variables in Print Barcodes Function
        FullCustNameLen = 52
        FullItemCodeLen = 30
        FullItemNameLen = 30

    End Sub



End Module
