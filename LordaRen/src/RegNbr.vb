Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class RegNbr
    Public Shared MakeBrivodexKey As Boolean
    Public Shared LockTest As Short
    Public Shared PreVersion264 As Short
    Public Shared TestKey As String

    Public CallingFrom As String

    Private AmountPayable As Decimal

    Private AnnualExpiryDate As String
    Private GettingKeyFor As String

    Private LicenceStatus As Short

    Private KeyError As Short
    Private KeyVal As Integer

    Private LastGroupPosn As Short
    Private NbrHyphens As Short
    Private Posn As Short
    Private YearMonth As String

    Private RptPosn As Short

    Private sCrc As String
    Private sCheckLock As String
    Private sExpiryMonth As String
    Private sGreeting As String
    Private sKeyNoDate As String
    Private sKeyWithDate As String
    Private sNewKey As String
    Private sHexKey As String
    Private sHexDate As String
    Private sSeries As String

    Private Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer

    Private Sub Notes()

        'Provides variable SKVersionNbr - System Version Number (the download series, eg 1 for 1.x", 2 for "2.x""
        'Don't need security keys now that registration key is used

        '**When a new Report is added
        'Update RptPosn, TotalReports - *** (Total Reports should exclude Advanced and Admin Realm Reports)
        'Edit Browser Help, users manual section "Registration & Date"

    End Sub

    Private Sub RegNbr_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDetails() 'gets the registration details for the current user(if correct), and makes as necessary
    End Sub
    Private Sub CmdCheckReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValidate.Click
        TestKey = RTrim(UCase(TxtKeyBox.Text))
        CallingFrom = "REG"

        'register has the text loaded and checks the value
        ValidateKey()
        If RegOkay Then
            'if valid:
            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green
            TxtOwner.Enabled = True 'changes its to normal white
            TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If UserName = "" Or UserName = "Unregistered" Then
                UserName = ReportCompany 'populates username if empty 
            End If

            TxtOwner.Text = UserName ' populates with the previous details of user
            LblValid.Text = "The key is valid for" 'changes the valid notice


            If LicenceType = "A" Then
                GetValidReports()
            End If

            If LicenceType = "M" Or LicenceType = "P" Then
                LblRegistered.Text = ""
                LblExpires.Text = ""
            End If
        Else
            KeyNotValid()
        End If
    End Sub
    Private Sub GetValidReports()
        'Gets the reports licensed to that user, to show on the dialogue.
        Dim N As Short
        LblRpt1.Text = ""
        LblRpt2.Text = ""
        LblRpt3.Text = ""
        LblRpt4.Text = ""
        If SKVersionType = "SK" Or SKVersionType = "PK" Then
            LblRpt1.Text = "All Reports"
            Exit Sub
        ElseIf SKVersionType = "ST" Then
            LblRpt1.Text = "All Tools"
            Exit Sub
        Else
            If SKReport1 > 0 Then
                'Reports are listed in arrays RptNames() and ToolNames() - for regular and tool reports respectively
                'The report number is 3 characters at RptNbrPos, the name starts at RptNamePos

                If SKReport1 < 200 Then
                    'it's a regular report
                    For I = 0 To TotalReports - 1
                        'Go through whole array
                        N = Val(Mid(RptNames(I), RptNbrPos, 3))
                        If N = SKReport1 Then
                            sX = Mid(RptNames(I), RptNamePos)
                            LblRpt1.Text = sX
                            Exit For
                        End If
                    Next
                ElseIf SKReport1 > 220 Then
                    For I = 0 To TotalTools - 1
                        N = Val(Mid(ToolNames(I), ToolRptNbrPos, 3))
                        If N = SKReport1 Then
                            sX = Mid(ToolNames(I), ToolRptNamePos)
                            LblRpt1.Text = "Tools: " & sX
                            Exit For
                        End If
                    Next
                End If
            End If

            If SKReport2 > 0 Then
                If SKReport2 < 199 Then
                    For I = 0 To TotalReports - 1
                        'Go through whole array
                        N = Val(Mid(RptNames(I), RptNbrPos, 3))
                        If N = SKReport2 Then
                            sX = Mid(RptNames(I), RptNamePos)
                            LblRpt2.Text = sX
                            Exit For
                        End If
                    Next
                ElseIf SKReport2 > 220 Then
                    For I = 0 To TotalTools - 1
                        N = Val(Mid(ToolNames(I), ToolRptNbrPos, 3))
                        If N = SKReport2 Then
                            sX = Mid(ToolNames(I), ToolRptNamePos)
                            LblRpt2.Text = "Tools: " & sX
                            Exit For
                        End If
                    Next
                End If
            End If

            'Now Report3
            If SKReport3 > 0 And SKReport3 < 199 Then
                For I = 0 To TotalReports - 1
                    'Go through whole array
                    N = Val(Mid(RptNames(I), RptNbrPos, 3))
                    If N = SKReport3 Then
                        sX = Mid(RptNames(I), RptNamePos)
                        LblRpt3.Text = sX


                        Exit For
                    End If
                Next
            End If

            If SKReport4 > 0 And SKReport4 < 199 Then
                For I = 0 To TotalReports - 1
                    'Go through whole array
                    N = Val(Mid(RptNames(I), RptNbrPos, 3))
                    If N = SKReport4 Then
                        sX = Mid(RptNames(I), RptNamePos)
                        LblRpt4.Text = sX
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
        UserName = TxtOwner.Text
        RegisteredToName = UserName
        cmdValidate.PerformClick()
        If RegOkay Then
            sX = UserKey
            ExtractPurchaseDate(sX, PurchaseDate)
        Else
            PurchaseDate = ""
        End If
        Close()
    End Sub
    Private Sub ExtractPurchaseDate(ByRef sX As String, ByRef PurchaseDate As String)
        'Takes the registration key and deconstructs it to get the purchase date

        FindLastGroupPosn(sX)
        sX1 = Mid(sX, LastGroupPosn) 'Start of the date characters

        'Gets the first two characters followed by the fifth-seventh characters
        sX = Mid(sX1, 1, 2) & Mid(sX1, 5, 3)

        'converts to a number
        L = Val("&H" & sX)

        PurchaseDate = CStr(L)

        sX1 = Mid(PurchaseDate, 1, 2)
        sX2 = Mid(PurchaseDate, 5)

        If Not (Val(sX1) = 20) Or (Val(sX2) < 1 Or Val(sX2) > 12) Then
            'It is not a valid purchase date - OK as long as it's not an annual sub.
            PurchaseDate = ""
            PurchaseDateValid = False
        Else
            PurchaseDateValid = True
        End If
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Close()
    End Sub
    Private Sub KeyNotValid()
        SKRunMode = "Demo"
        LblValid.Text = "The key is not valid"
        TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&H8080FF)

        LblReg.Text = "UNREGISTERED !"
        TxtOwner.Text = "Unregistered"
        UserName = TxtOwner.Text
        RegOkay = False
        PurchaseDate = ""
        DisplayExpiryDate()
    End Sub
    Public Sub LoadDetails() 'calles the registration number from the user or makes one from details
        'Load up the form with the correct details
        LblRpt1.Text = ""
        LblRpt2.Text = ""

        If Not (LockTest) Then
            CreateLock(UserLockNbr) 'Creates a lock based on the volume details of the computer
        End If
        'Show the program version
        sX = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build
        sX = sX & My.Application.Info.Version.Revision
        VersionNbr.Text = sX
        'gets the version date from the modified date of the program file
        Dim sTemp As String
        sTemp = FixPath(My.Application.Info.DirectoryPath) & "LordaRen.exe"
        sX = FileDateTime(sTemp)
        VersionDate.Text = Strings.Left(sX, 10)
        Label2.Text = UserLockNbr 'Populates with the lock number.

        'Extract version type and version number
        SKVersionType = ""
        PreVersion264 = False
        LblValid.Text = "No Key"


        'Test the key for validity, and display if so
        TxtOwner.Text = UserName ' If the key matches then it is replaced with UserName

        If Len(UserKey) = 6 Then
            SKVersionType = ""
            PreVersion264 = True
        Else
            SKVersionType = Strings.Left(UserKey, 2)
        End If

        If UserKey <> "" Then
            TestKey = UserKey 'sets userkey to TestKey
            Register(TestKey, RegOkay) 'checks the userkey

            TxtKeyBox.Text = UserKey 'displays the userkey in the userkey text box
            If RegOkay Then
                If SKRunMode = "PreReg" Then
                    'Not yet registered. Just want to set the name for the client.
                    CmdOkay.Enabled = True
                    cmdValidate.Enabled = False
                    Label3.Enabled = False
                    TxtKeyBox.Enabled = False
                    TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
                    LblReg.Text = "Pre-Registered to"
                    TxtOwner.Enabled = True ' resets to normal white
                    TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    TxtOwner.Text = UserName
                Else
                    'Normal situation
                    UserKey = TestKey 'Set the key to the valid form
                    TxtKeyBox.Text = UserKey 'show the key on the form
                    TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green
                    TxtOwner.Enabled = True
                    TxtOwner.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
                    If LicenceType = "M" Then
                        LblValid.Text = "You have a valid Monthly subscription for"
                    Else
                        LblValid.Text = "The key is valid for "
                    End If

                    LblReg.Text = "Registered to"
                    If Mid(UserName, 1, 10) = "Enter your" Then
                        UserName = ""
                    End If
                    If UserName = "" Then
                        UserName = ReportCompany
                    End If

                    TxtOwner.Text = UserName 'This shows the company
                    LblRegistered.Text = "" 'These lines blank the expiry date until we work it out
                    LblExpires.Text = ""

                    If LicenceType = "A" Then
                        DisplayExpiryDate()
                    End If
                End If
            Else
                KeyNotValid()
            End If
        End If
        GetValidReports()
    End Sub
    Private Sub KeyBox_KeyPress(ByRef KeyAscii As Short)
        Dim NewAscii As Short = 0
        Dim IsUpper As Boolean
        Dim IsLower As Boolean
        Dim IsNumber As Boolean

    End Sub

    Public Sub MakeSKKey(ByRef UserLockNbr As String, ByRef sRegKey As String, ByRef includedateinLicence As Short)
        'Make a Sidekick key out of a lock input
        'making a new key to return

        sSeries = "2" 'Bump the series up from 1 for 9/2015 Series 2 "Productivity Tools" commences

        sRegKey = ""

        'keys made on basis of lock

        Dim DVal As Double
        Dim Posn As Short
        Dim sRpt1, sRpt2, sRpt3, sRpt4 As String
        Dim A1, B1 As Short
        A1 = Mid(UserLockNbr, 4, 1)
        B1 = Mid(UserLockNbr, 3, 1)
        DVal = (Val(A1) * Val(B1) * 9)
        AddChar(DVal, sRegKey)
        A1 = Mid(UserLockNbr, 5, 1)
        B1 = Mid(UserLockNbr, 2, 1)
        DVal = Val(A1) + Val(B1) * 3
        AddChar(DVal, sRegKey)
        A1 = Mid(UserLockNbr, 2, 1)
        B1 = Mid(UserLockNbr, 6, 1)
        DVal = Val(A1) * Val(B1) * 4
        AddChar(DVal, sRegKey)
        A1 = Mid(UserLockNbr, 1, 1)
        B1 = Mid(UserLockNbr, 5, 1)
        DVal = Val(A1) * Val(B1) * 7
        AddChar(DVal, sRegKey)
        A1 = Mid(UserLockNbr, 3, 1)
        B1 = Mid(UserLockNbr, 4, 1)
        DVal = Val(A1) * Val(B1) * 6
        AddChar(DVal, sRegKey)
        A1 = Mid(UserLockNbr, 6, 1)
        B1 = Mid(UserLockNbr, 1, 1)
        DVal = Val(A1) + Val(B1) * 5
        AddChar(DVal, sRegKey)


        If includedateinLicence Then
            'Add a year and month for the current year
            sSeries = "2" 'Bump the series up from 1 for 9/2015 Series 2 "Productivity Tools" commences

            MakeBrivodexKey = True
            GettingKeyFor = "SK"
            Call AddExpiryDate() 'Add their key expiry year and month
        End If
        If Not (includedateinLicence) Then
            'If no expiry date included - we make up a hex string of numbers
            KeyVal = Val(sRegKey)
            MakeBrivodexKey = True

            sSeries = "2" 'Bump the series up from 1 for 9/2015 Series 2 "Productivity Tools" commences

            If MakeBrivodexKey Then
                'Makes Series2 longer keys
                If SKVersionType = "" Then
                    N = 156
                Else
                    If SKVersionType = "SK" Then N = 25
                    If SKVersionType = "SR" Then N = 35
                    If SKVersionType = "PK" Then N = 45
                    If SKVersionType = "PR" Then N = 55
                    If SKVersionType = "ST" Then N = 65
                End If
                RptPosn = 12
            Else
                'Leave Series 1 unchanged - makes nice short keys
                'Used for legacy Licence2 series - In use 2012-2014
                If SKVersionType = "" Then
                    N = 146
                Else
                    If SKVersionType = "SK" Then N = 20
                    If SKVersionType = "SR" Then N = 30
                    If SKVersionType = "PK" Then N = 40
                    If SKVersionType = "PR" Then N = 50
                    If SKVersionType = "ST" Then N = 60
                End If
                RptPosn = 10
            End If

            sTxt = LTrim(Str(KeyVal * N))
            If Len(sTxt) < 9 Then
                sTxt = sTxt & "872394"
            End If

            sRegKey = ""
            Posn = 0
            Do
                Posn = Posn + 1
                sX = Mid(sTxt, Posn, 1)
                N = Val(sX)
                If N > 0 Then
                    sRegKey = sRegKey & Mid(sTxt, N, 1)
                End If
                If Len(sRegKey) >= 6 Then
                    Exit Do
                End If
            Loop

            'convert the entire key to hex
            sX1 = Hex(sRegKey)
            AnnualExpiryDate = sX1
        End If

        SKReport1 = 0
        SKReport2 = 0
        RptPosn = 12
        'Only some Series 2 keys carry the report numbers
        If (SKVersionType = "SR" Or SKVersionType = "PR") And Len(TestKey) > (RptPosn + 1) Then
            sX = Mid(TestKey, RptPosn, 1)
            If sX = "A" Then
                sRegKey = sRegKey & "-A" & Mid(TestKey, RptPosn + 1, 2)
            ElseIf sX = "B" Then
                sRegKey = sRegKey & "-B" & Mid(TestKey, RptPosn + 1, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 3, 2)
            ElseIf sX = "C" Then
                sRegKey = sRegKey & "-C" & Mid(TestKey, RptPosn + 1, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 3, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 5, 2)
            ElseIf sX = "D" Then
                sRegKey = sRegKey & "-D" & Mid(TestKey, RptPosn + 1, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 3, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 5, 2)
                sRegKey = sRegKey & Mid(TestKey, RptPosn + 7, 2)
            End If
        End If

        sRegKey = SKVersionType & sRegKey

        'Add the year month of expiry of Annual licence or current month and year for monthly licence.
        sCrc = ""
        If Not (PreVersion264) Then
            sCrc = AnnualExpiryDate
        End If
        If includedateinLicence Then

            sX = "A"
            sCrc = AnnualExpiryDate

        Else
            If LicenceType = "M" Then
                sX = "M"
                sX1 = Strings.Left(Today, 10)


                YY = Val(Mid(sX1, 7, 4))
                N = 2200 - YY

                MM = Val(Mid(sX1, 4, 2))
                MM = MM + 24
                sCrc = N & MM
            Else
                sX = "P" '1 digit for the licence type
                sCrc = AnnualExpiryDate
            End If
        End If

        sRegKey = Strings.Left(sRegKey, 2) & sSeries & "-" & Mid(sRegKey, 3) & "-" & sX & sCrc

        'Decode the report numbers held in the key
        If (SKVersionType = "SR" Or SKVersionType = "PR") And Len(TestKey) > 12 Then
            sX = Mid(TestKey, RptPosn, 1)
            If sX = "A" Or sX = "B" Or sX = "C" Or sX = "D" Then
                sRpt1 = Mid(TestKey, RptPosn + 1, 2)
                SKReport1 = 256 - Convert.ToInt16(sRpt1, 16)
            End If
            If sX = "B" Or sX = "C" Or sX = "D" Then
                sRpt2 = Mid(TestKey, RptPosn + 3, 2)
                SKReport2 = 256 - Convert.ToInt16(sRpt2, 16)
            End If
            If sX = "C" Or sX = "D" Then
                sRpt3 = Mid(TestKey, RptPosn + 5, 2)
                SKReport3 = 256 - Convert.ToInt16(sRpt3, 16)
            End If
            If sX = "D" Then
                sRpt4 = Mid(TestKey, RptPosn + 7, 2)
                SKReport4 = 256 - Convert.ToInt16(sRpt4, 16)
            End If
        End If

    End Sub
    Private Sub AddExpiryDate()
        If GettingKeyFor = "SK" Then
            'Create the upper key to send to the client
            KeyVal = Val(sRegKey) + Val(PurchaseDate)
            sTxt = KeyVal
            If Len(sTxt) < 9 Then
                sTxt = sTxt & "872394"
            End If

            sRegKey = ""
            Posn = 0
            Do
                Posn = Posn + 1
                N = Val(Mid(sTxt, Posn, 1))
                If N > 0 Then
                    sRegKey = sRegKey & Mid(sTxt, N, 1)
                End If
                If Len(sRegKey) >= 6 Then
                    Exit Do
                End If
            Loop
        End If


        'sHexKey is made from only the first 3 numbers
        sHexKey = Hex(CInt(Strings.Left(sRegKey, 3)))
        N = 0
        Do While Len(sHexKey) < 4
            N = N + 1
            sHexKey = sHexKey & Mid(sRegKey, N, 1)
        Loop
        sXDate = PurchaseDate
        If sXDate = "" Then
            N = MsgBox("Please enter a date", , "")
            KeyError = True
            Exit Sub
        End If
        sHexDate = Hex(CInt(sXDate))
        N = 0
        Do While Len(sHexDate) < 5
            N = N + 1
            sHexDate = sHexDate & Mid(sRegKey, N, 1)
        Loop
        sX1 = Mid(sHexDate, 1, 2) & Mid(sHexKey, 1, 2) & Mid(sHexDate, 3) & Mid(sHexKey, 3)
        AnnualExpiryDate = sX1
        sX = Strings.Left(sX1, 2) & Mid(sX1, 5, 3)
        L = Val("&H" & sX)
    End Sub
    Private Sub AddChar(ByRef DVal As Double, ByRef sRegKey As String)
        sX = LTrim(Str(DVal))
        If Len(sX) > 1 Then
            sX = Strings.Right(sX, 1)
        End If
        sRegKey = sRegKey & sX
    End Sub

    Private Sub Register(ByRef TestKey As String, ByRef RegOkay As Short)
        RegOkay = False

        sX = UCase(Now.ToShortTimeString)
        If sX.Contains("AM") Then
            sGreeting = "Good Morning"
        Else
            N = InStr(sX, ":")
            sX1 = Strings.Left(sX, N - 1)
            If Len(sX1) = 1 Then
                sX1 = "0" & sX1
            End If
            sX2 = Mid(sX, N + 1)
            sX3 = sX1 & sX2
            N = Val(sX3)
            If N >= 700 And N <= 12 Then
                sGreeting = "Good evening"
            Else
                sGreeting = "Good afternoon"
            End If
        End If

        RptPosn = 12 'Added 20150604 with Tools
        Dim CheckKey As String

        If SKRunMode = "PreReg" Then
            'Pre registration so don't check the key.
            RegOkay = True

        Else
            'Preserve the user key. We call this with many keys.
            CheckKey = TestKey
            RegOkay = False
            If Not (LockTest) Then
                CreateLock(UserLockNbr)
            End If

            PurchaseDateValid = False

            FindLastGroupPosn(TestKey)
            Okay = True

            If LastGroupPosn = 0 Then
                Okay = False
            End If

            If Not (NbrHyphens = 2) And Not (NbrHyphens = 3) Then
                Okay = False
            End If

            If Okay Then
                'Extract the purchase date from the key
                If LicenceType = "A" Then
                    sX = TestKey
                    ExtractPurchaseDate(sX, PurchaseDate)
                End If

                If LicenceType = "A" And Not (PurchaseDateValid) Then
                    Okay = False
                End If

                'Only Annual licence keys have a valid Purchase date
                'Types are P, M and A: Perpetual, Monthly and Annual
                If LicenceType = "P" Then
                    Okay = True
                End If


                If LicenceType = "M" Then

                    sTxt = Mid(TestKey, LastGroupPosn)
                    MM = Val(Strings.Right(sTxt, 2)) - 24
                    If MM >= 1 And MM <= 12 Then
                        Okay = True

                    Else
                        Okay = False
                    End If
                End If
            End If

            If Not (Okay) Then
                N = MsgBox("Invalid key entered, please try again")
            Else

                If PurchaseDateValid Then
                    IncludeDateInLicence = True
                    MakeSKKey(UserLockNbr, sRegKey, IncludeDateInLicence) ' makes a new key from the lock to check the reg key
                    sNewKey = sRegKey
                Else
                    IncludeDateInLicence = False
                    MakeSKKey(UserLockNbr, sRegKey, IncludeDateInLicence) ' makes a new key from the lock to check the reg key
                    sNewKey = sRegKey
                End If
                'testkey is the key from the user

                sX1 = Mid(TestKey, 1, 10)
                sX2 = Mid(sNewKey, 1, 10)
                If sX1 = sX2 Then

                    If LicenceType = "A" Then
                        If LicenceStatus = 0 Then
                            RegOkay = 0
                            sTxt = sGreeting & vbCrLf & vbCrLf
                            sTxt = sTxt & "It appears that an amount of $" & AmountPayable & " has not been paid." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please contact 'support@reports-vendor.example' once payment has been made." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please quote your Sidekick Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                            sTxt = sTxt & "Until payment is made report content will be limited."
                            N = MsgBox(sTxt, 1, "Monthly Subscription")
                            SKRunMode = "Demo"
                            Exit Sub

                        ElseIf LicenceStatus = 1 Or LicenceStatus = 9 Then

                            TestExpiry()
                            If Not (LicenceExpired) Then
                                UserKey = TestKey
                                RegOkay = True
                                If DataSource.TryAgain = 0 Then SKRunMode = "Reg"
                                If CallingFrom <> "START" Then
                                    DisplayExpiryDate()
                                    TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green
                                End If
                            Else
                                UserKey = TestKey
                                If CallingFrom <> "START" Then
                                    LblRegistered.Text = "Your licence has expired"
                                End If
                            End If
                            Exit Sub
                        End If
                    End If

                    If LicenceType = "M" Then
                        If LicenceStatus = 0 Then
                            'Monthly subscribers have not paid their monthly subscription.
                            RegOkay = 0
                            sTxt = sGreeting & vbCrLf & vbCrLf
                            sTxt = sTxt & "It appears that your Monthly Subscription of $" & AmountPayable & " has not been paid." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please contact 'support@reports-vendor.example' once payment has been made." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please quote your Sidekick Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                            sTxt = sTxt & "Until payment is made report content will be limited."
                            N = MsgBox(sTxt, 1, "Monthly Subscription")
                            RegOkay = 0
                            SKRunMode = "Demo"
                        ElseIf LicenceStatus = 9 Then
                            'Monthly subscribers have not yet started a monthly subscription.
                            RegOkay = 0
                            sTxt = sGreeting & vbCrLf & vbCrLf
                            sTxt = sTxt & "We are waiting for your Monthly Subscription to be set up and paid." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please contact 'support@reports-vendor.example' once payment has been made." & vbCrLf & vbCrLf
                            sTxt = sTxt & "  - Please quote your Sidekick Lock Number " & UserLockNbr & vbCrLf & vbCrLf
                            sTxt = sTxt & "Until payment is made report content will be limited."
                            N = MsgBox(sTxt, 1, "Monthly Subscription")
                            LblValid.Text = "You have a valid Monthly Key."
                            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green

                            RegOkay = -1
                            SKRunMode = "Demo"
                        ElseIf LicenceStatus = 1 Then
                            'Monthly subscribers with good account status.
                            UserKey = TestKey
                            RegOkay = True
                            If DataSource.TryAgain = 0 Then SKRunMode = "Reg"
                            If CallingFrom <> "START" Then
                                LblValid.Text = "You have a valid Monthly subscription."
                                TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green
                            End If

                        End If
                    ElseIf LicenceType = "P" Then
                        UserKey = TestKey
                        RegOkay = True
                        If DataSource.TryAgain = 0 Then SKRunMode = "Reg"
                        If CallingFrom <> "START" Then
                            TxtKeyBox.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00) 'green
                        End If
                    Else
                        'Not a valid Licence type for this version
                        N = MsgBox("This Registration Key is not valid for the Lock number", 0, "Invalid Key")
                        SKRunMode = "Demo"

                    End If

                Else
                    'Incorrect lock for the Registration Key
                    N = MsgBox("This Registration Key is not valid for the Lock number", 0, "Invalid Key")
                    SKRunMode = "Demo"
                End If
            End If 'Key is good
        End If
    End Sub
    Public Sub CreateLock(ByRef UserLockNbr As String)
        'Looks at the volume serial number of the computer and makes the user lock number
        Dim N As Short
        Dim A1 As Integer
        Dim A As Integer
        Dim VolumeSerialNumber As Integer
        Dim VolumeName As String = New String(vbNullChar, 255)
        Dim FileSystemNameBuffer As String = New String(vbNullChar, 255)
        Dim Cond As String
        Cond = "C:" & "\\"
        Dim Vol As Integer

        Dim MaxFilenameLenght As Integer
        Dim FileSystemFlags As Integer

        Vol = 255
        MaxFilenameLenght = 0
        FileSystemFlags = 0

        GetVolumeInformation(Cond, VolumeName, Vol, VolumeSerialNumber, MaxFilenameLenght, FileSystemFlags, FileSystemNameBuffer, 255)

        VolumeName = Strings.Left(VolumeName, InStr(1, VolumeName, vbNullChar) - 1)
        FileSystemNameBuffer = Strings.Left(FileSystemNameBuffer, InStr(1, FileSystemNameBuffer, vbNullChar) - 1)

        If VolumeSerialNumber < 0 Then
            VolumeSerialNumber = 0 - VolumeSerialNumber
        End If

        sTxt = VolumeSerialNumber

        Do While Len(sTxt) < 9
            sTxt = sTxt & sTxt
        Loop

        If Len(sTxt) > 9 Then
            sTxt = Strings.Left(sTxt, 9)
        End If

        A = Val(sTxt)
        A1 = A * 2
        sTxt = LTrim(A1)

        If Len(sTxt) > 9 Then
            sTxt = Strings.Left(sTxt, 9)
        End If

        Select Case Val(sTxt)

            Case Is > 100000000

                N = 1

            Case Else
                N = 0
        End Select

        sX = ""
        sX = sX & Mid(sTxt, 7 + N, 1)
        sX = sX & Mid(sTxt, 3 + N, 1)
        sX = sX & Mid(sTxt, 8 + N, 1)
        sX = sX & Mid(sTxt, 6 + N, 1)
        sX = sX & Mid(sTxt, 5 + N, 1)
        sX = sX & Mid(sTxt, 2 + N, 1)
        UserLockNbr = sX

    End Sub
    Private Function CRC16(ByVal crc As Integer, ByVal d As Byte) As Integer
        ' /******************************************************************************
        '   * Name:    CRC-16 (16-bit CRC, CCITT polynomial)                             *
        '   * Width:   16 bits                                                           *
        '   * Poly:    0x8408 (x^16 + x^12 + x^5 + 1, bit-reversed)                      *
        '   *****************************************************************************
        Dim bit As Integer
        Dim j As Byte
        For j = 0 To 7
            bit = (crc And &H1) Xor IIf(d And (2 ^ j), 1, 0)
            crc = ((crc And &HFFFF&) \ 2)

            If bit Then
                crc = crc Xor &H8408   ' 16bit
            End If
        Next
        CRC16 = crc

    End Function

    Public Function CalcCrc16(ByVal buf As String) As String 'Calculate the CRC 16
        'Note that this routine only supports strings. If we want to enhance it for Currency, Single, Double or Byte data, then
        'You must create a Variant data type, set the Type code, and assign the value rather than pass it as a string. 
        Dim crc As Integer
        Dim i As Integer
        Dim Size As Integer
        crc = &H8408
        Size = Len(buf)
        For i = 1 To Size
            crc = CRC16(crc, Asc(Mid(buf, i, 1)))
        Next
        'Convert the first 4 digits to a string with ascii values 64 to 73, @ to I
        CalcCrc16 = Chr(64 + Val(Mid(crc, 1, 1))) & Chr(64 + Val(Mid(crc, 2, 1))) & Chr(64 + Val(Mid(crc, 3, 1))) & Chr(64 + Val(Mid(crc, 4, 1)))

    End Function


    Private Sub TxtKeyBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtKeyBox.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            'Enter key pressed

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Public Function HiByte(ByVal w As Integer) As Byte
        Dim hi As Byte
        Dim ff As Integer
        If (w And &H8000) <> 0 Then
            ff = &H4000
        End If
        hi = ((w And &H7FFES) \ 256)
        hi = hi Or (ff \ &H80S)
        HiByte = hi
    End Function

    Public Function LoByte(ByVal w As Integer) As Byte
        LoByte = CByte((w And &HFFS))
    End Function
    Private Sub TxtOwner_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOwner.GotFocus
        If TxtOwner.Text = "Enter your Company name here" Then
            TxtOwner.Text = ReportCompany
        End If
    End Sub
    Private Sub TxtOwner_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtOwner.LostFocus
    End Sub
    Private Sub FindLastGroupPosn(ByRef sX As String)

        LastGroupPosn = 0
        For I = Len(sX) To 1 Step -1
            If Mid(sX, I, 1) = "-" Then
                LastGroupPosn = I + 1
                Exit For
            End If
        Next

        'Only Annual licence keys have a valid Purchase date
        If LastGroupPosn > 0 Then
            LicenceType = ""

            If Mid(sX, LastGroupPosn, 1) = "A" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "A"
            End If

            If Mid(sX, LastGroupPosn, 1) = "M" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "M"
            End If


            If Mid(sX, LastGroupPosn, 1) = "P" Then
                LastGroupPosn = LastGroupPosn + 1
                LicenceType = "P"
            End If

            If LicenceType = "" Then
                LicenceType = "X"
            End If
        Else
            'No hyphen. Could be a Perpetual licence with the 1st 3 sets

        End If

        'Count the hyphens in the key

        NbrHyphens = 0
        For I = 1 To Len(sX)
            If Mid(sX, I, 1) = "-" Then
                NbrHyphens = NbrHyphens + 1
            End If
        Next

    End Sub
    Public Sub TestExpiry()
        'Gets called on program start or registration
        'Just tests whether the given expiry date is not before the end of this month

        YY = Val(Mid(PurchaseDate, 1, 4))
        MM = Val(Mid(PurchaseDate, 5, 2))
        YY = YY + 1
        sMM = CStr(MM)
        If Len(sMM) = 1 Then sMM = "0" & sMM
        Dim Expiry As String
        Dim ExpiryYrMth As String
        Dim XY, XM As Short

        Expiry = YY & sMM 'YYYYMM one year after purchase

        YY = Val(Mid(DateTime.Now, 7, 4)) 'current year
        MM = Val(Mid(DateTime.Now, 4, 2)) 'current month
        sMM = CStr(MM)
        If Len(sMM) = 1 Then
            sMM = "0" & sMM
        End If
        ExpiryYrMth = YY & sMM 'YYYYMM
        N = 0
        sX = ""
        'here is where we need to test the expiry month is later than this month
        If ExpiryYrMth > Expiry Then
            sX = "EXPIRED"
            MM = Val(Mid(Expiry, 5, 2))
            sExpiryMonth = Months(MM) & " " & Strings.Left(Expiry, 4)
        End If
        If ExpiryYrMth = Expiry Then
            sX = "EQUAL"
        End If

        If sX = "" Then
            'loop around each month until we get to this month.
            XY = Val(Mid(PurchaseDate, 1, 4))
            XM = Val(Mid(PurchaseDate, 5, 2))
            sMM = CStr(XM)
            If Len(sMM) = 1 Then
                sMM = "0" & sMM
            End If
            sX = XY & sMM
            Do
                If sX = ExpiryYrMth Then
                    Exit Do
                End If
                XM = XM + 1
                If XM > 12 Then
                    XM = 1
                    XY = XY + 1
                End If

                sMM = CStr(XM)
                If Len(sMM) = 1 Then sMM = "0" & sMM
                sX = XY & sMM

                If sX > Expiry Then
                    Exit Do
                End If
                N = N + 1
                If N = 11 Or N = 12 Or N >= 13 Then
                    Exit Do
                End If
            Loop
        End If
        LicenceExpired = False

        sTxt = sGreeting & vbCrLf
        If sX = "EXPIRED" Then
            sTxt = sTxt & "    Unfortunately your Sidekick Licence expired in " & sExpiryMonth & vbCrLf
        End If
        If sX = "EQUAL" Then
            sTxt = sTxt & "    Your Licence will expire at the end of this month." & vbCrLf & vbCrLf
        End If
        If sX = "EXPIRED" Or sX = "EQUAL" Then
            sTxt = sTxt & "    Please contact 'support@reports-vendor.example' " & vbCrLf & vbCrLf

            sTxt = sTxt & "  - Please quote Sidekick Lock Number " & UserLockNbr & vbCrLf

            sTxt = sTxt & "                (" & ReportCompany & ")" & vbCrLf & vbCrLf
            sTxt = sTxt & "  - The Annual Maintenance fee is $150 plus GST (if applicable) " & vbCrLf
            sTxt = sTxt & "  - The fee covers new reports and features since your last purchase." & vbCrLf & vbCrLf
            sTxt = sTxt & "  - A new Licence key will be provided once payment is made." & vbCrLf & vbCrLf
            sTxt = sTxt & "While Sidekick is not registered report content will be limited."
            N = MsgBox(sTxt, 1, "Licence Renewal")
        End If
        If sX = "EXPIRED" Then
            SKRunMode = "Demo"
            UserName = "Unregistered"
            LicenceExpired = True
        End If
    End Sub
    Private Sub DisplayExpiryDate()
        If PurchaseDate <> "" Then
            MM = Val(Mid(PurchaseDate, 5, 2))
            YY = Val(Mid(PurchaseDate, 1, 4))
            'Registered date eg Registered: Mar 2018
            Dim sRegistered As String = "Registered: " & Mths(MM) & " " & YY & "  "
            DD = MthDays(MM)
            YY = YY + 1
            sX = DD & " " & Months(MM) & " " & YY
            LblRegistered.Text = sRegistered
            LblExpires.Text = "Valid to: " & sX
        Else
            LblRegistered.Text = ""
            LblExpires.Text = ""
            LblRpt1.Text = ""
            LblRpt2.Text = ""
            LblRpt3.Text = ""
            LblRpt4.Text = ""

        End If
    End Sub
    Private Sub GotResultsOfLicenseCheck(ByVal summary As LicenseSummary)
        LicenceStatus = summary.State
        'LicenceStatus values
        '0=Payment has not been done
        '1=Licence is paid up
        AmountPayable = summary.Owning
    End Sub

    Private Sub RegNbr_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, 15, HelpContextID) 'Goes to the available topics
        End If
        If e.KeyCode >= 48 And e.KeyCode <= 57 Then
            'Numeric code is OK
        End If
        If e.KeyCode >= 96 And e.KeyCode <= 105 Then
            'Keypad Numbers 0 to 9
        End If

        If e.KeyCode = Keys.D And (e.Control And Not e.Alt And Not e.Shift) Then
UserDate:
            'User can enter the date for testing
            sX = InputBox("Please enter the year and month; eg 201806", "Enter a Date")

            Okay = True
            If Not (Len(sX) = 6) Then
                Okay = False
            End If
            If Not (AllNumbers(sX)) Then
                Okay = False
            End If
            If Not (Okay) Then
                GoTo UserDate
            End If
            PurchaseDate = sX

        End If
    End Sub

    Public Async Sub ValidateKey()
        Okay = True

        FindLastGroupPosn(TestKey)

        If Not (LicenceType = "M") Then
            LicenceStatus = 9
        End If
        'Only give the lock number to the server if it's a Monthly licence
        If LicenceType = "M" Then
            'Licence key being tested is a Monthly key - so check with the server

            'If the user lock has not been created yet (at start then create it)
            If UserLockNbr = "" Then CreateLock(UserLockNbr)

            LicenceStatus = -1
            sCheckLock = "SK-" & UserLockNbr

            Try

                Await CheckLicense.GetStatusAsync(sCheckLock).ContinueWith(Sub(t) GotResultsOfLicenseCheck(t.Result))

                N = LicenceStatus

            Catch ex As Exception
              LicenceStatus = 9
            End Try

        End If

        If SKVersionNbr >= 1 Then
            SKVersionType = Strings.Left(TestKey, 2)
            If SKVersionType <> "SK" And SKVersionType <> "SR" And SKVersionType <> "PK" And SKVersionType <> "PR" And SKVersionType <> "ST" Then
                sX = "This version requires a 2 letter registration type code"
                N = MsgBox(sX)
                Okay = False
                RegOkay = False
            End If
        End If
        If Okay Then
            Register(TestKey, RegOkay) 'Preserve the registered Licence

            UserKey = TestKey
        End If
    End Sub

End Class
