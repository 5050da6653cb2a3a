Imports Microsoft.Win32
Imports AccountRightSDK = MYOB.AccountRight.SDK
Module MYOBODBC

    Public ConnectError As Short
    Public SwitchedToDemo As Short

    Public Windows64Bit As Boolean
    ''' <summary>
    ''' When set, GetCompanyInformation returns at once, before any service call, and leaves
    ''' GotCompanyInfo and every shared value as they were.
    ''' </summary>
    Private BatchMode As Boolean


    ''' <summary>
    ''' These Win32 imports are used only by Is64bit, which resolves IsWow64Process at run time
    ''' before calling it.
    ''' </summary>
    Private Declare Function IsWow64Process Lib "kernel32" Alias "IsWow64Process" (ByVal hProc As Integer, ByRef bWow64Process As Boolean) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" Alias "GetCurrentProcess" () As Integer
    Private Declare Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpModuleName As String) As Integer    'WinAPI
    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer        'WinAPI
    Public Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
    Public Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    Public Declare Function SetLocaleInfo Lib "kernel32" Alias "SetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String) As Integer
    Public Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer

    ''' <summary>
    ''' These are the standard Win32 values for the short-date locale item, the system default
    ''' locale, the setting-change message and the broadcast window handle, used by the date-format
    ''' check in GetCompanyInformation.
    ''' </summary>
    Public Const LOCALE_SSHORTDATE As Integer = 31
    Public Const LOCALE_SYSTEM_DEFAULT As Integer = 1024
    Private Const WM_SETTINGCHANGE As Integer = 26
    Private Const HWND_BROADCAST As Integer = 65535

    ''' <summary>
    ''' Scratch values that carry one tax code's collected and paid account UID and display code
    ''' from ReadTaxCodes into API_LoadTaxCodes. They must be set for each code before that call.
    ''' </summary>
    Dim sCollUID As String
    Dim sPaidUID As String
    Dim sCollAcCode As String
    Dim sPaidAcCode As String


    ''' <summary>
    ''' Sets SKRunMode to "Reg" or "Demo" from the stored key. It first resets the version number
    ''' and report flags, then asks RegNbr to validate UserKey and reads RegOkay afterwards.
    ''' </summary>
    Public Sub CheckRegistration()

        'Set version numbers back to standard.
        'or if we've updated ... update SKVersionLabel in Form1_Load()
        sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build
        If My.Application.Info.Version.MinorRevision > 0 Then sX = sX & CInt(My.Application.Info.Version.MinorRevision)
        SKVersionNbr = Val(sX)
        SKVersionType = ""
        SKReport1 = 0
        SKReport2 = 0

        ' These two fixed values set "Reg" here. Lines further down replace it with "Demo"
        ' whenever RegOkay is still zero.
        If UserKey = "428884" Then SKRunMode = "Reg"
        If UserLockNbr = "238234" Then
            SKRunMode = "Reg"
        End If

        ' RegOkay is cleared first so a result from an earlier check cannot carry over. When
        ' UserKey is empty, ValidateKey is never called and the Demo branch below runs.
        RegOkay = 0
        Okay = True
        If UserKey <> "" Then
            RegNbr.TestKey = UserKey
            RegNbr.CallingFrom = "START"
            RegNbr.ValidateKey()
        End If

        If RegOkay Then
            If SKRunMode <> "PreReg" Then SKRunMode = "Reg"
            ' An "A" licence with a valid purchase date falls back to Demo once LicenceExpired is
            ' set. Any other registered licence keeps "Reg", or "PreReg" if that was already set.
            If LicenceType = "A" And PurchaseDateValid Then
                If LicenceExpired Then
                    SKRunMode = "Demo"
                End If
            End If
            Return
        Else
            SKRunMode = "Demo"
            UserName = "Unregistered"
        End If

        Return

    End Sub


    ''' <summary>
    ''' Loads the open company file's settings through the AccountRight SDK in a fixed order, and
    ''' clears every cached "already read" flag so later reports reload data. The order is financial
    ''' year, file product, address, preferences, currencies, data-set file, linked accounts,
    ''' locations, date format, counters and custom lists. It sets GotCompanyInfo True only near the
    ''' end. A failed financial-year or company read sets Okay False and exits early.
    ''' </summary>
    Public Sub GetCompanyInformation(ByRef GotCompanyInfo As Boolean)

        ' This Sub is called from the Main module ... whenever a company is loaded
        ' it will extract information from the MYOB.S2K file for this company
        ' it is only called when a COMPANY is re-loaded or switched in MYOB
        ' Gets the Fiscal Year info whether it has been switched or not.
        'In SK2 sometimes the MYOB company is updated but SK2 doesn't know.

        Dim CompTbl As New DataTable
        Dim PrefsTbl As New DataTable
        Dim CurrencyTbl As New DataTable
        Dim FinYearTbl As New DataTable

        Dim MyobReport As String

        Dim dOk As Boolean

        If BatchMode Then Return

        TableError = False
        GotCompanyInfo = False

        RecCount = 0
        ' The bar's maximum of 8 matches the eight RecCount increments below, one after each
        ' stage. When NewDataSource is off, stage text goes to Main_Form.LblUser instead.
        If NewDataSource Then
            Progress.PBar.Minimum = 0
            Progress.PBar.Maximum = 8
            Progress.PBar.Value = 0
            Progress.Show()
            ProgressShowing = True
        End If

        sX = "reading company details ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        ' This is the first SDK call, so it runs with whatever APICredentials already holds. The
        ' credentials are rebuilt from APIUserID and APIPassword only before the company read.
        Dim currentFinancialYearService As New AccountRightSDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, APITokens)
        Dim currentFinancialYear As AccountRightSDK.Contracts.Version2.GeneralLedger.AccountingProperties
        Dim pColl As AccountRightSDK.Contracts.Version2.PagedCollection(Of AccountRightSDK.Contracts.Version2.GeneralLedger.AccountingProperties)

        Try
            ' Any failure here is reported to the user as a bad username or password, whatever the
            ' exception was.
            pColl = currentFinancialYearService.GetRange(APIDataFile, "", APICredentials, Nothing)
            APIFileUID = APIDataFile.Id.ToString
            N = pColl.Count
        Catch ex As Exception
            sX = "Invalid Username or Password" & vbCrLf & vbCrLf
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each currentFinancialYear In pColl.Items

            CurrentYear = currentFinancialYear.CurrentFinancialYear
            FirstMonthFromMYOB = currentFinancialYear.LastMonthFinancialYear

            ' The first month is the month after the file's last financial month, wrapping 13 to
            ' 1. A last month of 6 gives 7, and a last month of 12 gives 1. The value set two
            ' lines up is replaced here.
            N = currentFinancialYear.LastMonthFinancialYear
            FirstMonthFromMYOB = N + 1
            If FirstMonthFromMYOB = 13 Then FirstMonthFromMYOB = 1

            ' With UseCalendarYear, reports start in January whatever the file's financial year
            ' is.
            If UseCalendarYear Then FirstMonthForReporting = 1 Else FirstMonthForReporting = FirstMonthFromMYOB

            ' A year below 2000 is treated as an unreadable result, and the method exits before
            ' any later stage runs.
            If CurrentYear < 2000 Then
                sX = "Unable to read Financial Year" & vbCrLf & vbCrLf
                iMsgR = MsgBox(sX)
                Okay = False
                Exit Sub
            End If

        Next


        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        sX = "reading Accountright version ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        Try
            ' Finds the file whose Id matches APIFileUID to read its name, product level and
            ' version. If the listing throws, the catch leaves those values as they were and
            ' loading continues.
            For Each APIFile In APICompanyFileService.GetRange()
                sX2 = APIFile.Id.ToString
                If sX2 = APIFileUID Then
                    CompanyFileName = APIFile.Name
                    CompanyFileProduct = APIFile.ProductLevel.Name.ToString
                    CompanyFileVersion = APIFile.ProductVersion
                    sX = APIFile.ProductLevel.Name.ToString
                    CompanyFileType = "AR"
                    ' A UIAccessFlags value of 2 marks the file as "ESS"; any other value leaves
                    ' it as "AR".
                    N = APIFile.UIAccessFlags
                    If N = 2 Then CompanyFileType = "ESS"

                    ' The subscription values go only into the scratch variables sX1 to sX3. The
                    ' empty catch lets files with no subscription details load normally.
                    Try
                        sX1 = APIFile.Subscription.Product.ProductLine
                        sX2 = APIFile.Subscription.Product.Name
                        sX3 = APIFile.Subscription.Product.DisplayName
                    Catch ex As Exception

                    End Try
                    Exit For
                End If
            Next
        Catch ex As Exception
            N = 0
        End Try

        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        sX = "reading address details ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        Dim CoService As New AccountRightSDK.Services.CompanyService(APIConfig, Nothing, APITokens)
        ' Credentials are rebuilt here, so this call and every later SDK call in the module use
        ' the current APIUserID and APIPassword.
        APICredentials = New AccountRightSDK.CompanyFileCredentials(UserName:=APIUserID, Password:=APIPassword)
        Dim Co As AccountRightSDK.Contracts.Company

        Try
            Co = CoService.Get(APIDataFile, APICredentials)
            ReportCompany = CoService.Get(APIDataFile, APICredentials).CompanyName
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(SelreliaExceptionInterpreter.InterpretMYOBException(ex), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Okay = False
            Exit Sub
        End Try

        CompanyAddress = Co.Address

        sX = Co.Address
        ' Address(1) to Address(6) are cleared first, so a shorter address does not keep lines
        ' from the previously loaded company.
        For I = 1 To 6
            Address(I) = ""
        Next I

        ' Splits the address on CR or LF into Address(1..6). The line index moves on only when the
        ' current line is non-empty, so a CR LF pair or blank line does not leave a gap. "Line A"
        ' CR LF "Line B" gives Address(1)="Line A" and Address(2)="Line B". Text past the sixth
        ' line break is dropped.
        L = 1
        N = Len(sX)
        For I = 1 To N
            If Mid(sX, I, 1) = vbCr Or Mid(sX, I, 1) = vbLf Then
                If L = 6 Then Exit For
                If Address(L) <> "" Then L = L + 1
            Else
                Address(L) = Address(L) & Mid(sX, I, 1)
            End If
        Next I

        DBasePhone = Co.PhoneNumber
        DBaseFax = Co.FaxNumber
        DBaseEmail = Co.EmailAddress
        UsingForeignCurrency = 0
        CompanySerialNumber = Co.SerialNumber
        CompanyGSTNo = Co.GSTRegistrationNumber

        ' The serial number also names the data-set file below, so it must be known before
        ' ReadDataSet runs.
        UniqueFileID = CompanySerialNumber
        UserCountry = ""
        If Left(CompanySerialNumber, 2) = "64" Then UserCountry = "NZ"
        If Left(CompanySerialNumber, 2) = "61" Then UserCountry = "AU"
        ' The fallback checks run in order, so later matches win. An email containing both "au"
        ' and "nz" gives NZ, and "Wellington" in the address forces NZ. If nothing matches,
        ' UserCountry stays empty.
        If UserCountry = "" Then
            'Otherwise try guessing by looking at email address / address
            sX = Co.EmailAddress
            If InStr(sX, "au") > 0 Then UserCountry = "AU"
            If InStr(sX, "nz") > 0 Then UserCountry = "NZ"
            sX = Co.Address
            If InStr(sX, "Wellington") > 0 Then UserCountry = "NZ"
        End If
        'Make sure LocalCurrencyCode created ok
        If UserCountry = "AU" Then
            ' Only an AU country gives AUD; an empty or any other country falls to NZD.
            LocalCurrencyCode = "AUD"
        Else
            LocalCurrencyCode = "NZD"
        End If

        DBaseCountry = UserCountry

        ' When UserCountry matches none of these, GSTName keeps whatever value it already held.
        If UserCountry = "NZ" Then GSTName = "GST"
        If UserCountry = "AU" Then GSTName = "GST"
        If UserCountry = "HK" Then GSTName = "TAX"
        If UserCountry = "MY" Then GSTName = "TAX"
        If UserCountry = "SG" Then GSTName = "GST"
        If UserCountry = "UK" Then GSTName = "VAT"
        If UserCountry = "USA" Then GSTName = "TAX"


        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If


        sX = "reading preferences ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        Dim CoPrefService As New AccountRightSDK.Services.Company.CompanyPreferencesService(APIConfig, Nothing, APITokens)
        Dim CoPref As AccountRightSDK.Contracts.Version2.Company.CompanyPreferences = Nothing
        ' If preferences cannot be read, the jump to L5 skips the category-tracking mapping, and
        ' CategoryTracking keeps its earlier value.
        Try
            CoPref = CoPrefService.Get(APIDataFile, APICredentials)
        Catch ex As Exception
            GoTo L5
        End Try

        sX = CoPref.System.CategoryTracking.ToString
        If UCase(sX) = "OFF" Then CategoryTracking = "OFF"
        If UCase(sX) = "ONANDNOTREQUIRED" Then CategoryTracking = "NR"
        If UCase(sX) = "ONANDREQUIRED" Then CategoryTracking = "RQ"

L5:
        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If


        sX = "reading currency details ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If


        ' All currency arrays restart at size 0. Entries are stored from index 1, so index 0 is
        ' never filled.
        TotCurrencySub = 0
        MaxCurrencySub = 0
        ReDim CurrencyGUID(MaxCurrencySub)
        ReDim CurrencyUID(MaxCurrencySub)
        ReDim CurrencyCode(MaxCurrencySub)
        ReDim CurrencyName(MaxCurrencySub)
        ReDim CurrencyRate(MaxCurrencySub)
        ReDim CurrencySymbol(MaxCurrencySub)

        Dim currencyService As New AccountRightSDK.Services.GeneralLedger.CurrencyService(APIConfig, Nothing, APITokens)
        Dim currency As AccountRightSDK.Contracts.Version2.GeneralLedger.Currency
        Dim currencyColl As AccountRightSDK.Contracts.Version2.PagedCollection(Of AccountRightSDK.Contracts.Version2.GeneralLedger.Currency)

        ' On failure, Okay is set False but loading continues at L8. TotCurrencySub stays 0, so
        ' UsingForeignCurrency stays 0.
        Try
            currencyColl = currencyService.GetRange(APIDataFile, "", APICredentials, Nothing)
        Catch ex As Exception
            sX = "No Currency entries found"
            Okay = False
            GoTo L8
        End Try

        For Each currency In currencyColl.Items
            TotCurrencySub = TotCurrencySub + 1
            ' The arrays grow 100 slots at a time with ReDim Preserve. The first currency raises
            ' MaxCurrencySub from 0 to 100, and the 101st raises it to 200.
            If TotCurrencySub > MaxCurrencySub Then
                MaxCurrencySub = MaxCurrencySub + 100
                ReDim Preserve CurrencyGUID(MaxCurrencySub)
                ReDim Preserve CurrencyUID(MaxCurrencySub)
                ReDim Preserve CurrencyCode(MaxCurrencySub)
                ReDim Preserve CurrencyName(MaxCurrencySub)
                ReDim Preserve CurrencySymbol(MaxCurrencySub)
                ReDim Preserve CurrencyRate(MaxCurrencySub)
            End If
            CurrencyGUID(TotCurrencySub) = currency.[UID]
            CurrencyUID(TotCurrencySub) = currency.[UID].ToString
            CurrencyCode(TotCurrencySub) = currency.Code
            CurrencyName(TotCurrencySub) = currency.CurrencyName
            CurrencyRate(TotCurrencySub) = Val(currency.CurrencyRate)
        Next
L8:
        ReDim CurrencyCodeFound(30)
        ForeignSalesFound = 0
        ForeignPurchFound = 0
        UsingForeignCurrency = 0

        ' Any currency entry at all turns on foreign-currency mode (-1). A failed read or an empty
        ' list leaves it 0.
        If TotCurrencySub > 0 Then UsingForeignCurrency = -1

        'Make sure LocalCurrencyCode created ok
        If UserCountry = "NZ" Then sUserCurrencyCode = "NZD"
        If UserCountry = "AU" Then sUserCurrencyCode = "AUD"

        'this customer doesn't pass custom list information ... so special coding for it
        Lorlaro = 0
        ' Lorlaro is set when the upper-cased company name contains that text or the serial is
        ' twelve zeros. A serial starting "61" then clears it again.
        If InStr(UCase(ReportCompany), "LORLARO") > 0 Then
            Lorlaro = -1
        End If

        If CompanySerialNumber = New String("0"c, 12) Then
            Lorlaro = -1
        End If


        sX = CompanySerialNumber
        If Left(sX, 2) = "61" Then Lorlaro = 0
        If Left(sX, 2) = "61" Then Lorlaro = 0

        ' The file name ties saved settings to the company serial, so each company file keeps its
        ' own data set.
        DataSetFileName = "SKDataSet-" & UniqueFileID & ".Txt"
        ReadDataSet()

        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        sX = "reading linked accounts ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        ' ReadLinkedAccounts runs with the credentials set above and sets RecCount's bar value
        ' again without advancing it.
        ReadLinkedAccounts()

        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        sX = "resetting counters ..."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        Call GetLocations(TotLocnSub, MaxLocnSub)

        ' Finding at least one location marks the file as enterprise with multiple locations.
        ' Neither flag is cleared here when none are found.
        If TotLocnSub >= 1 Then
            isEnterprise = True
            MultipleLocations = True
        End If

        'Now make sure Windows Date Setting is set to dd/MM/yyyy (in Windows Reg's)


        Dim by As Integer
        ' The prompt offers to write the short-date format for the system default LCID.
        ' Broadcasting WM_SETTINGCHANGE afterwards tells other top-level windows to reread
        ' regional settings.
        by = GetSystemDefaultLCID()
        Dim WinDate As String
        ' GetLocaleString already returns upper case, so the comparisons below use upper-case
        ' patterns. A day-first format such as "D/MM/YYYY" triggers the first prompt. A year-first
        ' format such as "YYYY-MM-DD" triggers neither prompt.
        WinDate = UCase(GetLocaleString(LOCALE_SSHORTDATE))
        If Left(WinDate, 1) = "D" And WinDate <> "DD/MM/YYYY" Then
            sX = "This software requires your Windows Date format To be 'dd/MM/yyyy' " & vbCr
            sX = sX & "Currently set to " & WinDate & "    If you want to change it yourself ... " & vbCr & vbCr
            sX = sX & "   use Settings / Control Panel / Regional Settings / Customise / Date " & vbCr
            sX = sX & "   and change the short date format to 'dd/MM/yyyy'  (ie two 'd's)" & vbCr & vbCr
            sX = sX & "Would you like this software to change it now ? " & vbCr
            iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "Date Format Error")
            If iMsgR = vbYes Then
                SetLocaleInfo(by, LOCALE_SSHORTDATE, "dd/MM/yyyy")
                PostMessage(HWND_BROADCAST, WM_SETTINGCHANGE, 0, 0)
            End If
        End If

        If Left(WinDate, 1) = "M" And WinDate <> "MM/DD/YYYY" Then
            sX = "This software requires your Windows date format to be 'mm/dd/yyyy' " & vbCr
            sX = sX & "Currently set to " & WinDate & "    If you want to change it yourself ... " & vbCr & vbCr
            sX = sX & "   use Settings / Control Panel / Regional Settings / Customise / Date " & vbCr
            sX = sX & "   and change the short date format to 'mm/dd/yyyy'  (ie two 'm's and two 'd's)" & vbCr & vbCr
            sX = sX & "Would you like this software to change it now ? " & vbCr
            iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "Date Format Error")
            If iMsgR = vbYes Then
                SetLocaleInfo(by, LOCALE_SSHORTDATE, "MM/dd/yyyy")
                PostMessage(HWND_BROADCAST, WM_SETTINGCHANGE, 0, 0)
            End If
        End If

        ' From here on, every cached list, count and "already read" flag is reset. Reports and
        ' loaders then fetch data again for the newly loaded company instead of reusing the
        ' previous company's data.
        ItemCustomList1Name = ""
        ItemCustomList2Name = ""
        ItemCustomList3Name = ""
        CustomListsCustomerLoaded = False
        CustomListsSupplierLoaded = False
        CustomListsItemLoaded = False

        CustomListsLoaded = False

        TotCustSub = 0
        TotItemSub = 0
        TotJobSub = 0
        TotListSub = 0
        TotMainAcSub = 0
        TotMainItemSub = 0
        TotMainJobSub = 0
        TotSupplSub = 0
        TotMainCrdSub = 0

        MaxCustSub = 0
        MaxItemSub = 0
        MaxJobSub = 0
        MaxListSub = 0
        MaxMainAcSub = 0
        MaxMainItemSub = 0
        MaxMainJobSub = 0
        MaxSupplSub = 0
        MaxMainCrdSub = 0

        AccountsLoadedByCode = False
        AccountsLoadedByID = False

        HaveReadInventoryItems = False
        HaveReadItemSaleOrders = False
        HaveReadItemPurchaseOrders = False
        MainAccountsRead = False
        MainActivitysRead = False
        MainCardsHaveBeenRead = False
        MainItemsHaveBeenRead = False
        MainJobsHaveBeenRead = False
        CustomersHaveBeenReadByID = False
        CustLoadedByID = False
        SuppliersHaveBeenReadByID = False
        FullItemsHaveBeenRead = False
        ItemsPriceMatrixHasBeenRead = False
        FullJobsHaveBeenRead = False
        LocationsHaveBeenRead = False

        API_Item_Sales_Read = 0
        API_Service_Sales_Read = 0
        API_Prof_Sales_Read = 0
        API_TimeBilling_Sales_Read = 0
        API_Misc_Sales_Read = 0
        APITableTransRead = False

        CustBudgetFileRead = 0

        ReportCSTLST.CLST_CustomersRead = 0
        ReportGLDTL.GLD_TransactionsRead = False
        ReportINVAB.INVAB_ItemsRead = 0
        ReportINVStatus.INVCS_ItemsRead = 0
        ReportINVS.INVS_ItemsRead = 0
        ReportSPSN.SPSN_ItemsRead = 0

        MaxListSub = 0
        ReDim CustomListID(MaxListSub)    'ListID = 0
        ReDim CustomListText(MaxListSub)  'ListText = """"
        ReDim CustomListNbr(MaxListSub)   'ListNbr = 0
        ReDim CustomListName(MaxListSub)  'ListName = """"
        ReDim CustomListType(MaxListSub)  'ListType = ""

        ' WinDateFormat comes from the format read before any change. An accepted change keeps the
        ' same leading letter, so the result is the same. Year-first formats are treated as "DMY".
        If Left(WinDate, 1) = "M" Then
            WinDateFormat = "MDY"
        Else
            WinDateFormat = "DMY"
        End If


        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        sX = "loading custom lists .."
        If NewDataSource Then
            Progress.Text = sX
        Else
            Main_Form.LblUser.Text = sX
        End If

        ' BuildCustomLists starts from empty custom-list arrays with TotListSub at 0.
        TotListSub = 0
        MaxListSub = 0

        ReDim CustomListID(MaxListSub)    'ListID = 0
        ReDim CustomListText(MaxListSub)  'ListText = """"
        ReDim CustomListNbr(MaxListSub)   'ListNbr = 0
        ReDim CustomListName(MaxListSub)  'ListName = """"
        ReDim CustomListType(MaxListSub)  'ListType = ""

        ' GotCompanyInfo becomes True only here, after every stage has run without an early exit.
        GotCompanyInfo = True

        'load the custom list data for the reports to access
        BuildCustomLists()

        RecCount = RecCount + 1
        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If

        ' This one serial number sets Preferences.NoCompanyAddress.
        If CompanySerialNumber = "641827007361" Then Preferences.NoCompanyAddress = True

        ' The progress form is closed and disposed only when this method opened it, which happens
        ' only when NewDataSource is on.
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
            Progress.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Fills the CompanyInfo linked-account codes by matching substrings of each linked account's
    ''' Description. It sets LinkedAccountsRead only when the list could be fetched.
    ''' </summary>
    Sub ReadLinkedAccounts()

        Dim C As Long

        Dim dOk As Boolean

        Dim currentFinancialYearService As New AccountRightSDK.Services.GeneralLedger.LinkedAccountService(APIConfig, Nothing, APITokens)
        Dim currentFinancialYear As AccountRightSDK.Contracts.Version2.GeneralLedger.LinkedAccount
        Dim pColl As AccountRightSDK.Contracts.Version2.PagedCollection(Of AccountRightSDK.Contracts.Version2.GeneralLedger.LinkedAccount)

        ' A failed fetch sets Okay False and returns before LinkedAccountsRead is set, so callers
        ' can tell the accounts are still missing.
        Try
            pColl = currentFinancialYearService.GetRange(APIDataFile, "", APICredentials, Nothing)
        Catch ex As Exception
            sX = "No Linked Accounts found"
            Okay = False
            Exit Sub
        End Try

        For Each currentFinancialYear In pColl.Items
            sX = currentFinancialYear.Description
            ' [TrackingRec] Accounts Receivable
            ' [TrackingPay] Accounts Payable
            ' [CurrentEarnings] Retained Earnings
            Try
                ' Reading Account.UID first means an entry with no account throws into the empty
                ' catch, and that entry is skipped.
                sX1 = currentFinancialYear.Account.UID.ToString
                If InStr(sX, "TrackingRec") > 0 Then CompanyInfo.LinkedReceivablesAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "TrackingPay") > 0 Then CompanyInfo.LinkedPayablesAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "CustomerReceipts") > 0 Then CompanyInfo.LinkedReceivablesDepositsAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "SalesAccountDiscounts") > 0 Then CompanyInfo.LinkedReceivablesDiscountsAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "IncomeAccountFreight") > 0 Then CompanyInfo.LinkedReceivablesFreightAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "ExpenseSalesAccountFreight") > 0 Then CompanyInfo.LinkedPayablesFreightAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "PayingBills") > 0 Then CompanyInfo.LinkedPayablesDepositsAcCode = currentFinancialYear.Account.DisplayID
                ' The plain "Discounts" test excludes "SalesAccountDiscounts", so sales discounts
                ' go only to the receivables field and not also to payables.
                If InStr(sX, "Discounts") > 0 AndAlso InStr(sX, "SalesAccountDiscounts") = 0 Then CompanyInfo.LinkedPayablesDiscountsAcCode = currentFinancialYear.Account.DisplayID
                ' These are loose substring tests, so any description containing "Current" or
                ' "Retained" sets the matching earnings code.
                If InStr(sX, "Current") > 0 Then CompanyInfo.LinkedCurrentEarningsAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "Retained") > 0 Then CompanyInfo.LinkedRetainedEarningsAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "Electronic") > 0 Then CompanyInfo.LinkedElectronicPaymentsAcCode = currentFinancialYear.Account.DisplayID
                If InStr(sX, "EmploymentExpense") > 0 Then
                    CompanyInfo.LinkedEmployerExpenseAcCode = currentFinancialYear.Account.DisplayID
                    CompanyInfo.LinkedEmployerExpenseAcUID = currentFinancialYear.Account.UID.ToString
                End If
                If InStr(sX, "WagesExpense") > 0 Then
                    CompanyInfo.LinkedWagesExpenseAcCode = currentFinancialYear.Account.DisplayID
                    CompanyInfo.LinkedWagesExpenseAcUID = currentFinancialYear.Account.UID.ToString
                End If

            Catch ex As Exception

            End Try
        Next

        If NewDataSource Then
            Progress.PBar.Value = RecCount
            Windows.Forms.Application.DoEvents()
        End If


        LinkedAccountsRead = True

    End Sub

    ''' <summary>
    ''' Fetches every tax code and appends each to the LinkedGST arrays through API_LoadTaxCodes.
    ''' TotLinkedTaxSub is not reset here: entries go after whatever count the caller passes in, so
    ''' a fresh load needs 0.
    ''' </summary>
    Public Sub ReadTaxCodes(ByRef TotLinkedTaxSub As Short)

        ' Starts at 20 slots. Index 0 is never filled, so codes 1 to 20 fit before
        ' API_LoadTaxCodes has to grow the arrays.
        MaxLinkedTaxSub = 20
        ReDim LinkedGSTCodeGUID(MaxLinkedTaxSub)
        ReDim LinkedGSTCodeUID(MaxLinkedTaxSub)
        ReDim LinkedGSTCode(MaxLinkedTaxSub)
        ReDim LinkedGSTCollectedUID(MaxLinkedTaxSub)
        ReDim LinkedGSTCollectedAcCode(MaxLinkedTaxSub)
        ReDim LinkedGSTPaidUID(MaxLinkedTaxSub)
        ReDim LinkedGSTPaidAcCode(MaxLinkedTaxSub)
        ReDim LinkedGSTRate(MaxLinkedTaxSub)
        ReDim LinkedGSTFound(MaxLinkedTaxSub)

        Dim currentFinancialYearService As New AccountRightSDK.Services.GeneralLedger.TaxCodeService(APIConfig, Nothing, APITokens)
        Dim currentFinancialYear As AccountRightSDK.Contracts.Version2.GeneralLedger.TaxCode
        Dim pColl As AccountRightSDK.Contracts.Version2.PagedCollection(Of AccountRightSDK.Contracts.Version2.GeneralLedger.TaxCode)

        Try
            pColl = currentFinancialYearService.GetRange(APIDataFile, "", APICredentials, Nothing)
        Catch ex As Exception
            sX = "No Linked Accounts found"
            Okay = False
            Exit Sub
        End Try

        ' Each code's values are copied into module-level scratch fields that API_LoadTaxCodes
        ' reads. The fields must be set before each call.
        For Each currentFinancialYear In pColl.Items

            XCrtGuid = currentFinancialYear.[UID]
            sCrtUID = currentFinancialYear.[UID].ToString
            sTaxCode = currentFinancialYear.Code
            sTaxDescr = currentFinancialYear.Description
            sX = currentFinancialYear.Type.ToString

            ' A code with no collected or paid account gets empty strings instead of failing the
            ' whole load.
            Try
                sCollAcCode = currentFinancialYear.TaxCollectedAccount.DisplayID
                sCollUID = currentFinancialYear.TaxCollectedAccount.UID.ToString
            Catch ex As Exception
                sCollAcCode = ""
                sCollUID = ""
            End Try
            Try
                sPaidAcCode = currentFinancialYear.TaxPaidAccount.DisplayID
                sPaidUID = currentFinancialYear.TaxPaidAccount.UID.ToString
            Catch ex As Exception
                sPaidAcCode = ""
                sPaidUID = ""
            End Try

            ' A rate that cannot be read is stored as 0.
            Try
                XDouble = currentFinancialYear.Rate
            Catch ex As Exception
                XDouble = 0
            End Try

            API_LoadTaxCodes(TotLinkedTaxSub, MaxLinkedTaxSub)

        Next
        ' TaxCodesRead is set only after a successful fetch, since the failure path returns first.
        TaxCodesRead = True

    End Sub

    ''' <summary>
    ''' Returns -1 (True) if the file can be opened for input and 0 otherwise. GotError receives the
    ''' error number raised by the open or close.
    ''' </summary>
    Public Function FileExists(ByRef sFileName As String, ByRef GotError As Short) As Short

        ' figures out whether a given file exists or not

        Dim FF As Short

        ' Each failing statement records its error number and resumes at the next line. A failed
        ' open still reaches the GotError test below.
        On Error GoTo Err_CheckExists

        GotError = 0
        FF = FreeFile()
        FileOpen(FF, sFileName, OpenMode.Input)
        FileClose(FF)

        If GotError Then
            FileExists = 0
        Else
            FileExists = -1
        End If
        Exit Function


Err_CheckExists:
        GotError = Err.Number
        Resume Next

    End Function

    ''' <summary>
    ''' Appends one tax code from the scratch fields into the next LinkedGST slot. When the count
    ''' passes the capacity, it grows every array by 10. The 21st code raises MaxLinkedTaxSub from
    ''' 20 to 30.
    ''' </summary>
    Private Sub API_LoadTaxCodes(ByRef TotLinkedTaxSub As Short, ByRef MaxLinkedTaxSub As Short)

        TotLinkedTaxSub = TotLinkedTaxSub + 1
        If TotLinkedTaxSub > MaxLinkedTaxSub Then
            MaxLinkedTaxSub = MaxLinkedTaxSub + 10
            ReDim Preserve LinkedGSTCodeGUID(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTCodeUID(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTCode(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTDescr(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTCollectedUID(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTCollectedAcCode(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTPaidUID(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTPaidAcCode(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTRate(MaxLinkedTaxSub)
            ReDim Preserve LinkedGSTFound(MaxLinkedTaxSub)
        End If
        LinkedGSTCodeGUID(TotLinkedTaxSub) = XCrtGuid    'the actual ID for the tax code
        LinkedGSTCodeUID(TotLinkedTaxSub) = sCrtUID    'the actual ID for the tax code
        LinkedGSTCode(TotLinkedTaxSub) = sTaxCode        'the nick name for the tax code
        LinkedGSTCollectedUID(TotLinkedTaxSub) = sCollUID
        LinkedGSTCollectedAcCode(TotLinkedTaxSub) = sCollAcCode
        ' For USA the paid account fields are not written, so those slots keep their default
        ' value.
        If UserCountry <> "USA" Then LinkedGSTPaidUID(TotLinkedTaxSub) = sPaidUID
        If UserCountry <> "USA" Then LinkedGSTPaidAcCode(TotLinkedTaxSub) = sPaidAcCode
        LinkedGSTRate(TotLinkedTaxSub) = XDouble
        LinkedGSTFound(TotLinkedTaxSub) = 0

        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the system default locale's value for the given item in upper case, or an empty
    ''' string if the call fails.
    ''' </summary>
    Public Function GetLocaleString(ByVal lLocaleNum As Integer) As String
        Dim lLen As Integer, sBuf As String
        Dim sTmp As String
        GetLocaleString = ""                                'Initialise the return variable
        ' The buffer holds 256 characters, filled with nulls before GetLocaleInfo writes into it.
        sTmp = 256                                          'Set the buffer & return string size
        sBuf = New String(Chr(0), CShort(sTmp))             'Fill it with nulls
        lLen = GetLocaleInfo(LOCALE_SYSTEM_DEFAULT, lLocaleNum, sBuf, sTmp)     'Get the Locale Info
        If lLen > 0 Then                                    'Return the value or a blank string on failure
            ' The returned length counts the terminating null, so one character is dropped.
            ' "dd/MM/yyyy" comes back as length 11 and returns "DD/MM/YYYY".
            GetLocaleString = UCase(Left(sBuf, lLen - 1))   'Return the trimmed string
        End If
    End Function

    ''' <summary>
    ''' Makes sure the data-set file exists in ProgramDataFolder, then parses it into the account
    ''' groups through GetDataValues. If parsing reports an error, it asks the user to save the
    ''' trading account codes with WriteTrdAcFile.
    ''' </summary>
    Public Sub ReadDataSet()

        ' this program copies the SKDataSet-xxxyyyzzzzzz.txt file from the
        ' program's directory to the PROGRAMDATA directory ...
        ' the one for LordaRen

        ' if it does NOT exist ... it creates one

        Dim bOK As Boolean
        Dim IsError As Short
        Dim UsingScan As Short
        Dim FF As Object
        Dim sXX As String

        IsError = 0
        bOK = False

        If DataSetFileName = "" Then bOK = True

        ' A copy found beside the program is moved into ProgramDataFolder: it is copied over any
        ' existing file there, then deleted from the program folder.
        If UsingProgramDataFolder Then
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & DataSetFileName) Then
                FileCopy(My.Application.Info.DirectoryPath & "\" & DataSetFileName, ProgramDataFolder & "\" & DataSetFileName)
                Kill((FixPath(My.Application.Info.DirectoryPath)) & DataSetFileName)
            End If
        End If

        ' A missing file is created with a CompanyName line and four empty LCAccount lines, so the
        ' read below always has lines to parse.
        If Not My.Computer.FileSystem.FileExists(ProgramDataFolder & "\" & DataSetFileName) Then bOK = True

        If bOK Then
            FileOpen(1, ProgramDataFolder & "\" & DataSetFileName, OpenMode.Output)

            PrintLine(1, "CompanyName" & "=" & "")
            PrintLine(1, "LCAccount1" & "=" & "")
            PrintLine(1, "LCAccount2" & "=" & "")
            PrintLine(1, "LCAccount3" & "=" & "")
            PrintLine(1, "LCAccount4" & "=" & "")

            FileClose(1)
        End If

        ' Groups are reset before parsing, so GetDataValues rebuilds AccountGroup from this file
        ' rather than adding to the previous company's groups.
        TotalGroups = 0
        ReDim AccountGroup(TotalGroups)
        IsError = 0
        Try

            ' The first line (CompanyName=...) is read and ignored. At most 100 further lines go
            ' to GetDataValues, and any open or read error is swallowed.
            FileOpen(1, ProgramDataFolder & "\" & DataSetFileName, OpenMode.Input)
            'Input Company name Line  -- CompanyName=...
            If Not EOF(1) Then sX = LineInput(1)

            For I = 1 To 100
                If EOF(1) Then Exit For
                sX = LineInput(1)
                GetDataValues(sX, IsError)
            Next I
            FileClose(1)

        Catch ex As Exception

        End Try

        If IsError Then

            sX = "Trading Account codes are now stored in an Excel file." & vbCrLf
            sX = sX & "It is essential that you indicate a file to save the details to." & vbCrLf & vbCrLf
            sX = sX & "Please indicate a folder and file name for the Trading Account codes."

            iMsgR = MsgBox(sX)
            WriteTrdAcFile()

        End If

    End Sub


    ''' <summary>
    ''' Turns each character into a length digit followed by base-93 characters, using a random
    ''' multiplier. The output differs on every run while Decrypt still recovers the text. Errors
    ''' are cleared and skipped.
    ''' </summary>
    Public Function Encrypt(ByVal StringToEncrypt As String) As String
        On Error GoTo Err_Handler
        Dim crsr As Cursor
        crsr = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim Temp As String
        Encrypt = ""
        For D As Double = 1 To Len(StringToEncrypt)
            Randomize()
            Dim Per As Short
            ' Per is always from 10 to 28, so it always takes two digits.
            Per = Int(19 * Rnd()) + 10
            Dim Chr As String
            Chr = Mid(StringToEncrypt, D, 1)
            Dim AscNum As Short
            AscNum = Asc(Chr)
            Dim Anti As Short
            ' For character codes 0 to 255, Code runs from 100 to 355. CodePer = Code*Per is
            ' therefore always four digits, which the Mid splits here and in Decrypt rely on.
            Anti = 256 - AscNum
            Dim Code As Short
            Code = Anti + 99
            Dim CodePer As Double
            CodePer = Code * Per
            Dim NewNum As Double
            ' The six-digit number is CodePer's first two digits, then Per, then CodePer's last
            ' two. For "A" with Per 15, Code is 290, CodePer is 4350, and NewNum is 431550.
            NewNum = Mid(CodePer, 1, 2) & Per & Mid(CodePer, 3, 2)
            Dim Count As Short
            Dim Total As Short
            ' Total is the highest power of 93 not above NewNum. For 431550, 93^2 (8649) fits but
            ' 93^3 (804357) does not, so Total is 2.
            For Count = 0 To 5
                If NewNum / 93 ^ Count >= 1 Then
                    Total = Count
                End If
            Next
            Temp = ""
            Dim Count2 As Short
            ' This writes the base-93 digits from the top down, each offset by 33. For 431550 the
            ' digits are 49, 83 and 30, giving "Rt?".
            For Count2 = Total To 0 Step -1
                Temp = Temp & Microsoft.VisualBasic.Chr(Int(NewNum / 93 ^ Count2) + 33)
                NewNum = NewNum Mod 93 ^ Count2
            Next
            ' Each group is prefixed with its length as a single digit, so "A" above becomes
            ' "3Rt?". Decrypt reads that digit to know how many characters follow.
            Encrypt = Encrypt & Len(Temp) & Temp
        Next

        System.Windows.Forms.Cursor.Current = crsr
        Exit Function


Err_Handler:
        Dim msg1 As Integer
        msg1 = Err.Number
        Err.Clear()     'clear the last error
        Resume Next

    End Function

    ''' <summary>
    ''' Reverses Encrypt group by group. It reads the length digit, rebuilds the six-digit number
    ''' from base 93, splits out Per and CodePer, and undoes the Code arithmetic to get each
    ''' character.
    ''' </summary>
    Public Function Decrypt(ByVal StringToDecrypt As String) As String
        On Error GoTo Err_Handler
        Dim crsr As Cursor
        crsr = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Decrypt = ""
        For D As Double = 1 To Len(StringToDecrypt)
            Dim Number As Short
            Number = Mid(StringToDecrypt, D, 1)
            Dim Chrs As String
            Chrs = Mid(StringToDecrypt, D + 1, Number)
            Dim TempNum As Double
            TempNum = 0
            ' For "Rt?" this gives 49*8649 + 83*93 + 30 = 431550.
            For D2 As Short = 1 To Len(Chrs)
                TempNum = TempNum + (Asc(Mid(Chrs, D2, 1)) - 33) * 93 ^ (Len(Chrs) - D2)
            Next
            Dim Per, CodePer, Code, AscNum, Chr As Short
            ' Digits 3–4 are Per (15), and digits 1–2 plus 5–6 are CodePer (4350). 4350/15 = 290,
            ' then 290-99 = 191, and 256-191 = 65, which is "A".
            Per = Mid(TempNum, 3, 2)
            CodePer = Mid(TempNum, 1, 2) & Mid(TempNum, 5, 2)
            Code = CodePer / Per
            AscNum = Code - 99
            Chr = 256 - AscNum
            Decrypt = Decrypt & Microsoft.VisualBasic.Chr(Chr)
            ' This skips the group's characters; the loop's own step then lands on the next length
            ' digit.
            D = D + Number
        Next

        System.Windows.Forms.Cursor.Current = crsr
        Exit Function


Err_Handler:
        Dim msg1 As Integer
        msg1 = Err.Number
        Err.Clear()     'clear the last error
        Resume Next

    End Function

    ''' <summary>
    ''' Returns True only when IsWow64Process exists and reports that this process runs under WOW64.
    ''' If the function is missing or reports False, the result stays False.
    ''' </summary>
    Public Function Is64bit() As Boolean
        Dim hProc As Integer
        Dim Wow64Process As Boolean
        Dim Kernel32 As String
        Dim proc32 As String

        Wow64Process = False
        Kernel32 = "kernel32"
        hProc = GetModuleHandle(Kernel32)

        'We are interested in the function "IsWow64Process"
        proc32 = "IsWow64Process"

        'Make sure it's there.
        Dim FunctionAddress As Integer   'needed to satisfy GetProcAddress
        ' Looking up the export first avoids calling IsWow64Process on a Windows version whose
        ' kernel32 does not provide it.
        FunctionAddress = GetProcAddress(hProc, proc32)
        If FunctionAddress > 0 Then
            IsWow64Process(GetCurrentProcess(), Wow64Process)
        End If
        Is64bit = Wow64Process
    End Function

End Module
