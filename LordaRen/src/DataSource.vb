' Lets the user pick the company file this program will use, either through the AccountRight API
' (local, network or online) or through a MYOB ODBC driver. The option buttons set the shared
' APILocation and MYOBInterface values and rebuild APIConfig, and ShowAPIFiles then fills LstFiles
' while keeping per-file details in parallel arrays indexed by each list item's ItemID. CmdTest
' and the exit button both turn the selected item back into APIDataFile and APIFileUID and probe
' it with an AccountingProperties request. Only when that probe succeeds does the exit button load
' company information, write the system file and close the form. The ODBC path instead lists
' installed MYOB drivers and lets the user browse for data and program files.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Services
Imports System.IO
Imports System

''' <summary>
''' A Windows form whose public and shared fields carry the chosen connection settings for the rest
''' of the program to read after it closes.
''' </summary>
Friend Class DataSource
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values match the Win32 predefined registry root handles named by each member, and are
    ''' passed as the Hkey argument of RegCreateKey in WriteStringToRegistry.
    ''' </summary>
    Public Enum REG_TOPLEVEL_KEYS
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_CURRENT_USER = &H80000001
        HKEY_DYN_DATA = &H80000006
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_USERS = &H80000003
    End Enum
    ''' <summary>
    ''' Counts filled in by GetDSNsAndDrivers: NbrDrivers counts MYOB drivers added to cboDrivers,
    ''' and NbrDSN counts MYOB data sources whose driver name contains 2011.
    ''' </summary>
    Public NbrDrivers As Short
    Public NbrDSN As Short
	''' <summary>
	''' These ODBC settings are Shared, so every instance of the form reads and writes the same
	''' values.
	''' </summary>
	Public Shared ODBCAccessMode As String
    Public Shared ODBCDSName As String
    Public Shared ODBCUserID As String
    Public Shared ODBCPassword As String
    Public Shared ODBCDataFile As String
    Public Shared ODBCProduct As String
    Public Shared ODBCProductName As String
    Public Shared ODBCDriver As String
    Public Shared ODBCCorrectDriver As String
    Public Shared ODBCMode As String
    Public Shared ODBCMultiCurrency As String

    ''' <summary>
    ''' Set to 0 at the start of ShowAPIFiles and to -1 when reading the company file list throws.
    ''' </summary>
    Public APIError As Short
    Public ProductPath As String
	Public ProductFile As String
	Public DataPath As String
	Public DataFile As String
	Public TryAgain As Short
	Public sFile As String
	Public sPath As String
	''' <summary>
	''' Cleared whenever the source or the selected file changes, so an earlier successful test does
	''' not carry over to a new selection.
	''' </summary>
	Public SuccessfulTest As Boolean
	Private Const REG_SZ As Short = 1
	''' <summary>
	''' Parallel arrays filled by ShowAPIFiles: the same index FileNbr (starting at 1, slot 0
	''' unused) holds one company file's id, SDK object, display name, version text and type.
	''' </summary>
	Private FileID() As String
    Private FileAPI() As MYOB.AccountRight.SDK.Contracts.CompanyFile

    Private FileName() As String
	Private FileVersion() As String
	Private FileType() As String
	''' <summary>
	''' The number of files listed so far while filling, and afterwards the ItemID of the selected
	''' list entry.
	''' </summary>
	Private FileNbr As Short
    ''' <summary>
    ''' Stays False during Load so that setting an option button there does not trigger a second
    ''' file list refresh from its CheckedChanged handler.
    ''' </summary>
    Private FormIsLoaded As Boolean
    ''' <summary>
    ''' The current upper bound of the five parallel arrays; it starts at 10 and grows in steps of
    ''' 10.
    ''' </summary>
    Private MaxIDSub As Short

    ''' <summary>
    ''' ODBC enumeration calls: each call with SQL_FETCH_NEXT returns the next driver or data
    ''' source, and any return other than SQL_SUCCESS ends the enumeration loop in
    ''' GetDSNsAndDrivers.
    ''' </summary>
    Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal henv As Integer, ByVal fDirection As Short, ByVal szDSN As String, ByVal cbDSNMax As Short, ByRef pcbDSN As Short, ByVal szDescription As String, ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
    Private Declare Function SQLDrivers Lib "ODBC32.DLL" (ByVal henv As Integer, ByVal fDirection As Short, ByVal szDRV As String, ByVal cbDRVMax As Short, ByRef pcbDRV As Short, ByVal szDescription As String, ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
    ''' <summary>
    ''' The environment handle is allocated through the ByRef argument and must be released with
    ''' SQLFreeEnv after each enumeration.
    ''' </summary>
    Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As Integer) As Short
    Private Declare Function SQLFreeEnv Lib "ODBC32.DLL" (ByVal env As Integer) As Short
    Private Const SQL_SUCCESS As Integer = 0
    Private Const SQL_FETCH_NEXT As Integer = 1

	Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer ' Used to implement the help file

    ''' <summary>
    ''' Registry calls used only by WriteStringToRegistry, in the order create or open, set value,
    ''' then close.
    ''' </summary>
    Private Declare Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal Hkey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal Hkey As Integer) As Integer
    Private Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal Hkey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer


    ''' <summary>
    ''' Load restores the saved user, password and location, sets the matching option button, and
    ''' then lists files once for that location.
    ''' </summary>
    Private Sub DataSource_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        'Newer - copy of DataTransfer form, only different bits
        Dim STmp As String


        'ver2.0.7
        FormIsLoaded = False

        ' The user id defaults to Administrator when none has been saved, and the password box is
        ' filled from the shared APIPassword.
        If DebugMode = "ON" Then MsgBox("In DataSource - Start of Load", MsgBoxStyle.Information)

        OptLocal.Visible = True
        OptNetwork.Visible = True
        OptCloud.Visible = True

        'New version
        'Retrieve config information etc here in main block

        If APIUserID = "" Then APIUserID = "Administrator"
        APIUser_ID.Text = APIUserID       'Set default userid
        APIUserPW.Text = APIPassword        'Default password



        If APILocation = "" Then APILocation = "L"
        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
            OptLocal.Checked = True
        ElseIf APILocation = "N" Then
            If APIServerName <> "" Then
                APIConfigText = "http://" & APIServerName & PortNumber & "/accountright"
                APIConfig = New ApiConfiguration(APIConfigText)
                If APIDataFile IsNot Nothing Then
                    Try
                        APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                        If PortNumber <> ":8080" Then APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
                    Catch ex As Exception

                    End Try
                End If
                OptNetwork.Checked = True
            Else
                'Get Server name here
                APILocation = "L"
                ' Without a server name the form falls back to the local location.
                OptLocal.Checked = True
            End If
        ElseIf APILocation = "C" Then
            DS_SetupCloudAPIConfig() 'New

            OptCloud.Checked = True     'Change this to Online or Cloud via option group
        End If
        ' Called directly because the CheckedChanged handlers skip their own refresh while
        ' FormIsLoaded is False.
        ShowAPIFiles()
        'End new version
        SuccessfulTest = False

        ' Any nonzero RetainPW counts as retain; the exit button writes back -1 or 0.
        If Preferences.RetainPW <> 0 Then
           ChkRetain.Checked = True
        Else
            ChkRetain.Checked = False
        End If
        ' From here on, changing an option button refreshes the file list.
        FormIsLoaded = True
    End Sub

    ''' <summary>
    ''' Rebuilds APIConfig for the online API and refreshes APITokens through MYOBCloudTokens; the
    ''' callers treat APITokens being Nothing as a failed cloud connection.
    ''' </summary>
    Public Sub DS_SetupCloudAPIConfig()
        If DebugMode = "ON" Then MsgBox("Inside DS_SetupCloudAPIConfig")
        APIConfig = New ApiConfiguration("YOUR_MYOB_API_KEY", "YOUR_MYOB_API_SECRET", "http://desktop", "https://api.myob.com/accountright", True)

        ' A nonzero MyDot preference forces CheckAndGetToken to make a new login instead of
        ' reusing a token.
        MakeNewLogin = False
        If Preferences.MyDot <> 0 Then MakeNewLogin = True
        APITokens = MYOBCloudTokens.CheckAndGetToken(MakeNewLogin)
        MakeNewLogin = False        'Set to false after made use of reset
        ' When MyDot is set and MyDotChoice is "O", both preferences are cleared, so the forced
        ' new login happens once only.
        If (Preferences.MyDot And (Preferences.MyDotChoice = "O")) Then
            Preferences.MyDot = 0
            Preferences.MyDotChoice = ""

        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the list of company files for the current location and repopulates the parallel
    ''' arrays from the first slot; on a read error it shows a message and sets APIError to -1.
    ''' </summary>
    Public Sub ShowAPIFiles()
        'Newer
        Dim Cpy As New MYOB.AccountRight.SDK.Contracts.CompanyFile()
        APIError = 0
        N = 0
        ' The arrays are reallocated with bounds 0 to 10, so files from an earlier listing are
        ' dropped.
        MaxIDSub = 10
        ReDim FileID(MaxIDSub)
        ReDim FileAPI(MaxIDSub)
        ReDim FileName(MaxIDSub)
        ReDim FileVersion(MaxIDSub)
        ReDim FileType(MaxIDSub)
        If DebugMode = "ON" Then MsgBox("Start reading company files")
        ' Local access builds a fresh localhost configuration each time, so a port change takes
        ' effect on the next listing.
        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
            APICompanyFileService = New MYOB.AccountRight.SDK.Services.CompanyFileService(APIConfig, Nothing, APITokens)
        End If
        ' Unlike Load, this branch does not check APIServerName and reuses APIConfigText from the
        ' last network setup; when APIDataFile is Nothing the URI rewrite throws and the Try
        ' discards the error.
        If APILocation = "N" Then
            APIConfig = New ApiConfiguration(APIConfigText)
            Try
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                If PortNumber <> ":8080" Then APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
            Catch ex As Exception

            End Try
            APICompanyFileService = New MYOB.AccountRight.SDK.Services.CompanyFileService(APIConfig, Nothing, APITokens)

        End If

        ' The cloud path refreshes the token first and stops with a message when no token is
        ' returned, leaving the list as it was.
        If APILocation = "C" Then
            DS_SetupCloudAPIConfig()
            If APITokens Is Nothing Then
                MsgBox("Unable to connect to cloud file", MsgBoxStyle.Critical, "MYOB Connection")
                Exit Sub
            End If
            APICompanyFileService = New MYOB.AccountRight.SDK.Services.CompanyFileService(APIConfig, Nothing, APITokens)
        End If
        ' FileNbr restarts at 0 so that the first kept file takes index 1.
        FileNbr = 0 : LstFiles.Items.Clear()

        Try
            ' GetRange returns every company file the service can see; any exception from here to
            ' the end of the loop goes to the status-code handling below.
            Dim CompanyFiles1 As MYOB.AccountRight.SDK.Contracts.CompanyFile() = APICompanyFileService.GetRange()
            For Each Cpy In CompanyFiles1
                ' A file whose library path contains "Samples" is skipped unless the
                ' IncludeSamples preference is set.
                If ((Not Cpy.LibraryPath.Contains("Samples")) Or Preferences.IncludeSamples) Then       'Don't process sample files
                    sX = Cpy.Id.ToString
                    sX1 = Cpy.Name
                    sX2 = Cpy.ProductVersion
                    sTxt = Cpy.LibraryPath.ToString
                    ' A file with a blank name or a blank path is skipped without taking an index.
                    If RTrim(sX1) = "" Or RTrim(sTxt) = "" Then GoTo L150
                    N = 0
                    ' The loop finds the last backslash, e.g. "C:\Data\Co.myox" gives N = 8 and
                    ' then N = 9, so sX3 is "Co.myox"; a path with no backslash leaves N at 0,
                    ' giving 1 and the whole path.
                    For I = Len(sTxt) To 1 Step -1
                        If Mid(sTxt, I, 1) = "\" Then
                            N = I
                            Exit For
                        End If
                    Next I
                    N = N + 1
                    sX3 = Mid(sTxt, N)
                    ' If the subscription details can be read they replace the defaults: the
                    ' product name takes the place of the version text and the display name the
                    ' place of the file name, so FileVersion may hold a product name.
                    Try
                        sX1 = Cpy.Subscription.Product.ProductLine
                        sX2 = Cpy.Subscription.Product.Name
                        sX3 = Cpy.Subscription.Product.DisplayName
                    Catch ex As Exception
                        'Newer, in case the .subscription.product call no longer works
                    End Try
                    sFileType = "AR"
                    ' A UIAccessFlags value of 2 marks the file type as ESS; every other value
                    ' leaves it as AR.
                    If Cpy.UIAccessFlags = 2 Then sFileType = "ESS"
                    FileNbr = FileNbr + 1
                    ' The list item's id is FileNbr, which CmdTest and the exit button later use
                    ' to index the parallel arrays.
                    LstFiles.Items.Add(New DataTransfer.CLstItem(sX3, CInt(FileNbr)))
                    ' The arrays grow before the index is written, e.g. the 11th kept file makes
                    ' FileNbr 11, which exceeds 10, so the bound becomes 20 with the contents
                    ' preserved.
                    If FileNbr > MaxIDSub Then
                        MaxIDSub = MaxIDSub + 10
                        ReDim Preserve FileID(MaxIDSub)
                        ReDim Preserve FileAPI(MaxIDSub)
                        ReDim Preserve FileName(MaxIDSub)
                        ReDim Preserve FileVersion(MaxIDSub)
                        ReDim Preserve FileType(MaxIDSub)
                    End If
                    FileID(CInt(FileNbr)) = sX
                    FileAPI(CInt(FileNbr)) = Cpy
                    FileName(CInt(FileNbr)) = sX3
                    FileVersion(CInt(FileNbr)) = sX2
                    FileType(CInt(FileNbr)) = sFileType
                End If
L150:
            Next Cpy
            LstFiles.DisplayMember = "Name" : LstFiles.Text = LstFiles.DisplayMember.First
        

        Catch ex As Exception
            ' The SDK's error detail is in the inner exception, whose message is searched for HTTP
            ' status codes; several codes can match, and each match shows its own message.
            If (ex.InnerException IsNot Nothing) Then
                sX = "File access error: "
                N = 0
                If (ex.InnerException.Message.Contains("400")) Then
                    MsgBox(sX & "A mismatch indicates that a Nuget update is required.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("401")) Then
                    MsgBox(sX & "Username or password appears to be incorrect.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("403")) Then
                    MsgBox(sX & "The API key is not able to process this feature.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("404")) Then
                    MsgBox(sX & "The API Connector version does not match your MYOB version.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("409")) Then
                    MsgBox(sX & "There appears to be a conflict within MYOB.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("410")) Then
                    MsgBox(sX & "An error indicates that a previous item no longer exists.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("500")) Then
                    MsgBox(sX & "Sorry there is a problem with your MYOB API installation.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                If (ex.InnerException.Message.Contains("501")) Then
                    MsgBox(sX & "The data file may be a previous MYOB version.", MsgBoxStyle.Critical, "Error")
                    N = -1
                End If
                ' N stays 0 only when no known code matched, and then the raw message is shown
                ' with a connection hint.
                If N = 0 Then
                    sTxt = sX & ex.InnerException.Message & vbCrLf
                    sTxt += "Please check your internet connection and try again later"
                    MsgBox(sTxt, MsgBoxStyle.Critical, "Error")
                End If

            Else
                ' Without an inner exception only a generic message naming the location type is
                ' shown.
                If (APILocation = "L") Then sX1 = "Local"
                If (APILocation = "N") Then sX1 = "Network"
                If (APILocation = "C") Then sX1 = "Online"

                MsgBox("Unable to read any " & sX1 & " data files.", MsgBoxStyle.Critical, "Error")


            End If
            APIError = -1
        End Try
    End Sub

    ''' <summary>
    ''' Checks the user name and password against the selected file by requesting its accounting
    ''' properties, without leaving the form; the name and path labels are set only when the request
    ''' succeeds.
    ''' </summary>
    Public Sub CmdTest_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdTest.Click
        'Newer version
        Dim ItemCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.AccountingProperties)

        LblName.Text = ""
		LblFile.Text = ""
        TryAgain = 0

        ' SelectedIndex is -1 when no file is chosen.
        If LstFiles.SelectedIndex = -1 Then
            MsgBox("Please select a company file", MsgBoxStyle.Exclamation, "MYOB Connection")
            Exit Sub
        End If

        ' The chosen item's ItemID selects the matching slot in the parallel arrays, so the shared
        ' APIDataFile and APIFileUID now point at this file.
        DataTransfer.sItem = CType(LstFiles.Items(LstFiles.SelectedIndex), DataTransfer.CLstItem)
        FileNbr = CShort(DataTransfer.sItem.ItemID)
        sTxt = FileName(FileNbr)
        APIDataFile = FileAPI(FileNbr)
        APIFileUID = FileID(FileNbr)
        sX = FileVersion(FileNbr)
        APIUserID = APIUser_ID.Text
        APIPassword = APIUserPW.Text
        ' The credentials are built from the text boxes, so an edit takes effect without leaving
        ' the form.
        APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)

        Dim AcctProps As Contracts.Version2.GeneralLedger.AccountingProperties = Nothing
        Dim PropsService As MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService

        ' Local and network requests send no token, while the cloud request uses the freshly
        ' refreshed APITokens.
        PropsService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, APITokens)
        Try

            If APILocation = "L" Then
                PropsService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, Nothing)
            End If

            ' The network URI rewrite is done again here because the stored file object may still
            ' point at localhost.
            If APILocation = "N" Then
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                If PortNumber <> ":8080" Then APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
                PropsService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, Nothing)
            End If  'New

            If APILocation = "C" Then
                DS_SetupCloudAPIConfig()
                If APITokens Is Nothing Then
                    MsgBox("Unable to connect to cloud file", MsgBoxStyle.OkOnly, "MYOB Connection")
                    Exit Sub
                End If
                PropsService = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, APITokens)
            End If

            Try
                ' Any successful GetRange counts as a valid login; the result is not inspected,
                ' and focus moves to the exit button afterwards.
                ItemCollection = PropsService.GetRange(APIDataFile, "", APICredentials)
            
                sX = "Successful connection to: " & vbCrLf
                sX = sX & "   " & sTxt
                iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "MYOB Connection")
                Exit_Renamed.Focus()
            Catch ex As Exception
                SelreliaErrorMessage(ex)
                Exit Sub
            End Try

        Catch ex As Exception
            SelreliaErrorMessage(ex)
            Exit Sub
        End Try

        LblName.Text = APIDataFile.Name     'New
        LblFile.Text = APIDataFile.LibraryPath
    End Sub

    ''' <summary>
    ''' Turns an SDK exception into a readable message through SelreliaExceptionInterpreter and
    ''' shows it.
    ''' </summary>
    Private Sub SelreliaErrorMessage(ex As Object)
        Dim errorMsg As String = SelreliaExceptionInterpreter.InterpretMYOBException(ex)
        MessageBox.Show(errorMsg, "An Error has occured ")
    End Sub

    ''' <summary>
    ''' Treats a 501 in the inner message as a version mismatch and names the file's version from
    ''' FileVersion; every other error is reported as bad credentials.
    ''' </summary>
    Private Sub OldErrorMessage(ex As Object)

        If ex.InnerException.Message.Contains("501") Then
            'v2.0.0
            sX = "This file is version " & FileVersion(CInt(FileNbr)) & vbCrLf
            sX += "It is not compatible with your computer's version of MYOB." & vbCrLf     'ver2.0.4
        Else
            sX = "Invalid Username or Password. Please try again."
        End If
        iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "MYOB Connection")

    End Sub

    ''' <summary>
    ''' Saves the selection and closes the form, but only after the same accounting-properties probe
    ''' that CmdTest makes succeeds.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click  'newer

        APIDriver = True
        ' APIDriver is always set True here, and APIRemote records whether the online option is
        ' chosen.
        If OptCloud.Checked Then APIRemote = "True" Else APIRemote = "False"   'newer

        'temp 1.10.7
        APIUserID = APIUser_ID.Text
        APIPassword = APIUserPW.Text
        'newer
        sX = ""     'Mod 4.0
        ' A missing selection or an empty user id leads to a question about leaving instead of a
        ' connection attempt.
        If LstFiles.SelectedIndex = -1 Then sX = "You have not selected a company file." & vbCrLf & vbCrLf

        ' The shared file and user values are cleared whether or not the user answers Yes, so no
        ' incomplete selection is kept.
        If sX <> "" Or APIUserID = "" Then
            sX = sX + "Do you want to exit this screen?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "MYOB Connection")
            If N = vbYes Then Me.Close()
            APIDataFile = Nothing
            APIFileUID = Nothing
            APIUserID = ""
        Else
            ' The Retain preference is stored as -1 or 0.
            If ChkRetain.Checked Then
                Preferences.RetainPW = -1
            Else
                Preferences.RetainPW = 0
            End If
            APICredentials = New CompanyFileCredentials(APIUserID, APIPassword)

            'Newer - Don't check credentials within datasource form
            DataTransfer.sItem = CType(LstFiles.Items(LstFiles.SelectedIndex), DataTransfer.CLstItem)
            FileNbr = CShort(DataTransfer.sItem.ItemID)
            APIDataFile = FileAPI(FileNbr)
            APIFileUID = FileID(FileNbr)
            sX = FileName(FileNbr)
            ' APIDataFile can be Nothing here, and the form then stays open.
            If APIDataFile Is Nothing Then
                MsgBox("Please select a Company file", MsgBoxStyle.OkOnly, "MYOB Connection")
                Exit Sub
            End If
            If APIUserID = "" Then
                MsgBox("Please enter a UserID", MsgBoxStyle.OkOnly, "MYOB Connection")
                Exit Sub
            End If


            Dim ap As MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService
            ap = Nothing
            ' The service is chosen by location as in CmdTest; a location other than L, N or C
            ' leaves ap as Nothing.
            If APILocation = "L" Then
                ap = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, Nothing)
            End If

            If APILocation = "N" Then
                APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
                If PortNumber <> ":8080" Then APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))

                ap = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, Nothing)
            End If

            If APILocation = "C" Then
                DS_SetupCloudAPIConfig()
                If APITokens Is Nothing Then
                    MsgBox("Unable to connect to cloud file", MsgBoxStyle.OkOnly, "MYOB Connection")
                    Exit Sub
                End If
                ap = New MYOB.AccountRight.SDK.Services.GeneralLedger.AccountingPropertiesService(APIConfig, Nothing, APITokens)
            End If


            'Newer
            Dim ItemCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.AccountingProperties)
            Dim AcctProps As Contracts.Version2.GeneralLedger.AccountingProperties = Nothing
            Try
                ' N receives the count of the returned collection.
                ItemCollection = ap.GetRange(APIDataFile, "", APICredentials)
                N = ItemCollection.Count()

            Catch ex As Exception

                SelreliaErrorMessage(ex)
                APIFileUID = Nothing 'v2.0 RC 1.08, to stop the file details from being saved
                If N = 6 Then Close()
                Okay = False
                Exit Sub
            End Try

            'end newer

            NewDataSource = True        'Mod 2.0.4
            ' NewDataSource is True only while MakeAPIConnection runs and is reset before the
            ' system file is written.
            GotCompanyInfo = False      'Mod 2.4.2
            Call MakeAPIConnection(GotCompanyInfo)
            If APILocation = "C" Then Oncloud = True 'Newer

            NewDataSource = False
            ' The settings are written only after a successful probe and connection setup.
            Call WriteSysFile()         'ver2.0.3
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Loads the company details into the ByRef flag through GetCompanyInformation and then runs
    ''' CheckRegistration.
    ''' </summary>
    Sub MakeAPIConnection(ByRef GotCompanyInfo As Boolean)
        'ver1.30.1
        'ver1.39.2

        Call GetCompanyInformation(GotCompanyInfo)


        Call CheckRegistration()
        sX = SKVersionType
    End Sub

    ''' <summary>
    ''' Opens a file dialog for a MYOB data file and stores the choice as both CompanyFileName and
    ''' ODBCDataFile.
    ''' </summary>
    Private Sub CmdBrsData_Click(eventSender As Object, eventArgs As EventArgs) Handles CmdBrsData.Click
        ' Any runtime error sets iRslt to 0 and continues with the next statement.
        On Error GoTo L0      'Mod 4.3.44

        iRslt = -1
        ExtractPathAndFile(ODBCDataFile, sPath, sFile)
        ' For the local option the dialog starts in the public MYOB AccountRight folder, whose
        ' path depends on WindowsVersion.
        If OptLocal.Checked Then
            If WindowsVersion = "XP" Then
                sPath = "C:\Documents and Settings\All Users\Documents\MYOB\My AccountRight Files\"
            Else
                sPath = "C:\Users\Public\Documents\MYOB\My AccountRight Files\"
            End If

        End If            'Temp 1.9.6 v4.2 MYOB dbase files ending with MYO, MYOX,TLG,TLGX

        Dim sTmp As String

        ' The dialog starts in the folder only if that folder exists.
        If My.Computer.FileSystem.DirectoryExists(sPath) Then sTmp = sPath : CdlOpen.InitialDirectory = sPath Else sTmp = ""

        If sFile <> "" And FileExists(sFile, GotError) Then
            sTmp = sTmp & sFile
            CdlOpen.FileName = sFile
        Else
            CdlOpen.FileName = ""
        End If
        CdlOpen.FilterIndex = 1
        ' The pattern *.MYO* matches both MYO and MYOX files.
        CdlOpen.Filter = "MYOB Data files(*.MYO)|*.MYO*|All Files (*.*)|*.*"
        If CdlOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' The selected path is split again so that DataPath and DataFile describe the new choice.
        CompanyFileName = CdlOpen.FileName
        ODBCDataFile = CdlOpen.FileName
        ExtractPathAndFile(CompanyFileName, sPath, sFile)
        DataPath = sPath
        DataFile = sFile
        ' The text box shows the full path under ODBC and the file name alone otherwise.
        If MYOBInterface = "ODBC" Then txtDatabase.Text = ODBCDataFile Else txtDatabase.Text = DataFile
        LblName.Text = ReportCompany
        LblFile.Text = sFile

        ' A new data file needs a new connection test.
        SuccessfulTest = False
        Exit Sub
L0:   'Mod 4.3.44
        iRslt = 0   'Mod 4.3.44
        Resume Next 'Mod 4.3.44
    End Sub
	''' <summary>
	''' For a file name ending in MYOX it picks an AccountRight 2011, 2012 or 2013 ODBC driver from
	''' cboDrivers; for any other name it re-enables the product and driver controls.
	''' </summary>
	Private Sub CheckBrivodexFile()
        'Temp 1.9.8

        Dim N2011, N2012, N2013 As Short
        If Microsoft.VisualBasic.Right(UCase(sFile), 4) = "MYOX" Then 'Temp 1.9.8
            N2011 = -1 : N2012 = -1 : N2013 = -1
            J = 0

            ' J counts matched driver names, and the selection block runs on each pass while
            ' exactly one has matched.
            For I = 1 To cboDrivers.Items.Count
                If cboDrivers.Items.Item(I - 1) = "MYOB_AccountRight_2011" Then
                    N2011 = I - 1
                    J = J + 1
                End If
                If cboDrivers.Items.Item(I - 1) = "MYOB_AccountRight_2012" Then
                    N2012 = I - 1
                    J = J + 1
                End If
                If cboDrivers.Items.Item(I - 1) = "MYOB_AccountRight_2013" Then
                    N2013 = I - 1
                    J = J + 1
                End If
                If J = 1 Then
                    If N2011 >= 0 Then cboDrivers.Text = CStr(cboDrivers.Items.Item(N2011))
                    If N2012 >= 0 Then cboDrivers.Text = CStr(cboDrivers.Items.Item(N2012))
                    If N2013 >= 0 Then cboDrivers.Text = CStr(cboDrivers.Items.Item(N2013))
                End If
            Next I
            ' Under the API interface the product and driver controls are disabled for MYOX files.
            If MYOBInterface = "API" Then txtProduct.Enabled = False : CmdBrsProduct.Enabled = False : cboDrivers.Enabled = False
        Else
            txtProduct.Enabled = True : CmdBrsProduct.Enabled = True : cboDrivers.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens a file dialog for the MYOB program executable, starting from the stored ODBCProduct
    ''' location.
    ''' </summary>
    Private Sub CmdBrsProduct_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdBrsProduct.Click
        On Error GoTo L0      'Mod 4.3.44

        iRslt = -1
        ExtractPathAndFile(ODBCProduct, sPath, sFile)
        Dim sTmp As String

        If My.Computer.FileSystem.DirectoryExists(sPath) Then sTmp = sPath : CdlOpen.InitialDirectory = sPath Else sTmp = ""
        If sFile <> "" And FileExists(sFile, GotError) Then
            sTmp = sTmp & sFile
            CdlOpen.FileName = sFile
        Else
            CdlOpen.FileName = ""
        End If
        CdlOpen.FilterIndex = 1
        CdlOpen.Filter = "MYOB programs(*.EXE)|*.EXE"
        If CdlOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' iRslt stays -1 unless an error was trapped, so the text box is filled only when no error
        ' occurred.
        If iRslt <> 0 Then txtProduct.Text = CdlOpen.FileName
        ProductPath = sPath
        Exit Sub
L0:   'Mod 4.3.44
        iRslt = 0   'Mod 4.3.44
        Resume Next 'Mod 4.3.44
    End Sub


    ''' <summary>
    ''' Opens help topic 6010 through HtmlHelp with no owner window.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		HelpContextID = 6010
		HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
	End Sub
	''' <summary>
	''' Fills the ODBC fields from the stored settings after listing the installed MYOB drivers.
	''' </summary>
	Sub GetFileInfo()
        'Temp 2.0.3
        Dim DairyMYOXFile As String 'Mod 4.2 Set up to handle Dairy MYOX files


        Call GetDSNsAndDrivers()
		' With no MYOB driver installed the stored data file is cleared and testing is disabled.
		If NbrDrivers = 0 Then
			sX = "No ODBC drivers found" & vbCrLf
			sX = sX & "Please install the MYOB ODBC driver" & vbCrLf
			I = MsgBox(sX, MsgBoxStyle.Critical, "ODBC Driver")
			ODBCDataFile = ""
			CmdTest.Enabled = False     'ver2.1.8
		Else
			If NbrDSN = 0 Then

			Else
			End If
			' Both stored paths are split, so ProductPath/ProductFile and DataPath/DataFile match
			' the saved settings.
			ExtractPathAndFile(ODBCProduct, sPath, sFile)
			ProductPath = sPath
			ProductFile = sFile
			ExtractPathAndFile(ODBCDataFile, sPath, sFile)
			DataPath = sPath
			DataFile = sFile
            If MYOBInterface = "ODBC" Then txtDatabase.Text = ODBCDataFile Else txtDatabase.Text = DataFile
            If APIUserID <> "" Then txtUID.Text = APIUserID Else txtUID.Text = "Administrator"

            txtPWD.Text = ODBCPassword
            iFound = 0
			' The stored driver is selected if it is in the list; otherwise the first item is
			' used, which exists because NbrDrivers is nonzero here.
			For I = 0 To CShort(cboDrivers.Items.Count - 1)
				If cboDrivers.Items.Item(I) = ODBCDriver Then
					cboDrivers.Text = ODBCDriver
					iFound = -1
				End If
			Next I
			If iFound = 0 Then cboDrivers.Text = CStr(cboDrivers.Items.Item(0))
			txtProduct.Text = ODBCProduct

            LblName.Text = ReportCompany
            LblFile.Text = DataFile

            ' The chosen values are copied to the shared company file fields for later use.
            CompanyFileName = ODBCDataFile
            CompanyFileProduct = ProductFile
            'ver2.2.9
            CompanyFileVersion = DBaseVersion

            CompanyInfo.ODBCDriver = ODBCDriver     'ver2.2.8

        End If
    End Sub

    Private Sub DataSource_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Me.Close()
    End Sub


    ''' <summary>
    ''' Pressing Enter (KeyAscii 13) runs the same logic as the exit button.
    ''' </summary>
    Private Sub Text1_KeyPress(ByRef KeyAscii As Short)
        If KeyAscii = 13 Then Exit_Renamed_Click(Exit_Renamed, New System.EventArgs())
    End Sub


    ''' <summary>
    ''' Enumerates ODBC drivers and data sources, keeping those whose driver name starts with MYO in
    ''' any case; errors are skipped because of On Error Resume Next.
    ''' </summary>
    Sub GetDSNsAndDrivers()
        ' The 1024-space buffers match the maximum lengths passed to the ODBC calls, and the
        ' returned lengths trim the results.
        Dim sDSN As String = Space(1024)
        Dim sBuffer As String = Space(1024)
        Dim sDesc As String = Space(1024)
        Dim sZ As String = ""
        Dim sDriver As String = ""
        Dim sY As String = ""
        'Newer
        On Error Resume Next

        I = SQL_SUCCESS
        NbrDrivers = 0
        Dim DSNLen, Answer, DescLen As Short
        Dim henv As Integer
        ' A return of -1 from SQLAllocEnv means allocation failed, and the enumeration is then
        ' skipped.
        If Not SQLAllocEnv(henv) = -1 Then
            ' The loop ends on the first return other than SQL_SUCCESS, which includes reaching
            ' the end of the list.
            While I = SQL_SUCCESS
                sBuffer = Space(1024)
                I = SQLDrivers(henv, SQL_FETCH_NEXT, sBuffer, 1024, Answer, sDesc, 1024, DescLen)
                sDriver = Microsoft.VisualBasic.Left(sBuffer, Answer)
                ' A blank result, all spaces for its reported length, is not added.
                If UCase(Microsoft.VisualBasic.Left(sDriver, 3)) = "MYO" And sDriver <> Space(Answer) Then
                    cboDrivers.Items.Add(sDriver)
                    NbrDrivers = NbrDrivers + 1
                End If
            End While
            ' The environment is freed after each pass so the second enumeration starts with a
            ' fresh one.
            SQLFreeEnv(henv)
        End If

        I = SQL_SUCCESS
        NbrDSN = 0
        If Not SQLAllocEnv(henv) = -1 Then
            While I = SQL_SUCCESS
                sDSN = Space(1024)
                sBuffer = Space(1024)
                I = SQLDataSources(henv, SQL_FETCH_NEXT, sDSN, 1024, DSNLen, sBuffer, 1024, Answer)
                sZ = Microsoft.VisualBasic.Left(sDSN, DSNLen)
                sDriver = Microsoft.VisualBasic.Left(sBuffer, Answer)
                If UCase(Microsoft.VisualBasic.Left(sDriver, 3)) = "MYO" And sDriver <> Space(Answer) Then
                    ' Only data sources whose driver name contains 2011 are counted in NbrDSN.
                    If InStr(sDriver, "2011") > 0 Then
                        sX = sY
                        NbrDSN = NbrDSN + 1
                    End If
                End If
            End While
            SQLFreeEnv(henv)
        End If
    End Sub
	''' <summary>
	''' Creates or opens the key and writes strdata as a REG_SZ value, returning True when the last
	''' registry call returns 0.
	''' </summary>
	Private Function WriteStringToRegistry(ByRef Hkey As REG_TOPLEVEL_KEYS, ByRef strPath As String, ByRef strValue As String, ByRef strdata As String) As Boolean
		Dim ResultLong As Integer
		Dim KeyHandle As Integer
		'** RegCreateKey
		'the 'lpsecurityattributes structure member
		'may be null (i.e. vbnullstring)
        On Error GoTo L0
        ' RegCreateKey opens the key if it already exists and creates it otherwise.
        ResultLong = RegCreateKey(Hkey, strPath, KeyHandle)

        If ResultLong = 0 Then
			'lphkresult contains the handle of the new/opened registry key
            ResultLong = RegSetValueEx(KeyHandle, strValue, 0, REG_SZ, strdata, Len(strdata))
            'close the registry key handle
            ResultLong = RegCloseKey(KeyHandle)
		End If
		
		' ResultLong holds the RegCloseKey status when the key was opened and the RegCreateKey
		' status otherwise.
		WriteStringToRegistry = (ResultLong = 0)
		Exit Function
' Any runtime error in the calls makes the function return False.
L0: 
		WriteStringToRegistry = False
	End Function

    ''' <summary>
    ''' Switches to the ODBC interface, sets APILocation to "ODBC", shows the driver and product
    ''' controls and reloads the ODBC fields.
    ''' </summary>
    Private Sub OptClassic_CheckedChanged(eventSender As Object, eventArgs As EventArgs)
        If eventSender.Checked Then
            MYOBInterface = "ODBC"
            APILocation = "ODBC"

            ' The frames swap Left positions, with the active frame at 53 and the other at 5300.
            FrameODBC.Left = 53
            FrameAPI.Left = 5300

            txtDatabase.Text = ODBCDataFile
            LblDAProduct.Visible = True
            LblDriver.Visible = True
            txtProduct.Visible = True
            cboDrivers.Visible = True
            CmdBrsProduct.Visible = True
            txtProduct.Enabled = True : CmdBrsProduct.Enabled = True : cboDrivers.Enabled = True

            GetFileInfo()
        End If
    End Sub

    ''' <summary>
    ''' Switches to the online API; the cloud configuration is built here and again inside
    ''' ShowAPIFiles.
    ''' </summary>
    Private Sub OptCloud_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OptCloud.CheckedChanged
        If eventSender.Checked Then
            MYOBInterface = "API"
            APILocation = "C"   'Online or Cloud connection
            DS_SetupCloudAPIConfig()

            FrameODBC.Left = 5300
            FrameAPI.Left = 53

            txtDatabase.Text = DataFile
            LblDAProduct.Visible = False
            LblDriver.Visible = False
            txtProduct.Visible = False
            cboDrivers.Visible = False
            CmdBrsProduct.Visible = False

            'Newer
            SuccessfulTest = False
            ' During Load the list is filled by Load itself, so the refresh happens only after
            ' loading.
            If FormIsLoaded Then ShowAPIFiles()
        End If
    End Sub

    ''' <summary>
    ''' Switches to the local API and rebuilds the localhost configuration with the current port.
    ''' </summary>
    Private Sub OptLocal_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OptLocal.CheckedChanged
        If eventSender.Checked Then
            MYOBInterface = "API"
            APILocation = "L"

            APIConfig = New ApiConfiguration("http://LocalHost" & PortNumber & "/accountright")

            FrameAPI.Left = 53
            FrameODBC.Left = 5300

            txtDatabase.Text = DataFile
            LblDAProduct.Visible = False
            LblDriver.Visible = False
            txtProduct.Visible = False
            cboDrivers.Visible = False
            CmdBrsProduct.Visible = False

            SuccessfulTest = False
            If FormIsLoaded Then ShowAPIFiles()
        End If
    End Sub

    ''' <summary>
    ''' Switches to the network API only when a server name is set; otherwise it warns and checks
    ''' the local option, whose handler then takes over.
    ''' </summary>
    Private Sub OptNetwork_CheckedChanged(sender As Object, e As EventArgs) Handles OptNetwork.CheckedChanged
        'New
        If sender.Checked Then

            MYOBInterface = "API"
            APILocation = "N"

            If APIServerName <> "" Then
                APIConfigText = "http://" & APIServerName & PortNumber & "/accountright"
                APIConfig = New ApiConfiguration(APIConfigText)

            Else
                'Get Server name here
                sTxt = "Please enter the Server Name in Setup / Preferences"
                N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Missing Server name")
                ' APILocation is reset before OptLocal is checked, so nothing reads "N" without a
                ' server name.
                APILocation = "L"
                OptLocal.Checked = True
                Exit Sub
            End If

            FrameAPI.Left = 53
            FrameODBC.Left = 5300

            txtDatabase.Text = DataFile
            LblDAProduct.Visible = False
            LblDriver.Visible = False
            txtProduct.Visible = False
            cboDrivers.Visible = False
            CmdBrsProduct.Visible = False

            SuccessfulTest = False
            ' Any previously chosen file is cleared so its URI is not carried over to the server.
            APIDataFile = Nothing

            If FormIsLoaded Then ShowAPIFiles()
        End If
    End Sub


    ''' <summary>
    ''' Pressing Enter in the password box moves focus to the test button.
    ''' </summary>
    Private Sub APIUserPW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles APIUserPW.KeyPress
        If e.KeyChar = Chr(13) Then CmdTest.Focus()
    End Sub

    ''' <summary>
    ''' Escape closes the form with ExitOkay set to False.
    ''' </summary>
    Private Sub DataSource_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then 'ver1.43.2
            ExitOkay = False : Me.Close()
        End If
        ' F1 opens help topic 6015.
        If e.KeyCode = Keys.F1 Then
            HelpContextID = 6015
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID) ' Used to implement the help file   'ver1.45.2
        End If
    End Sub

End Class
