' Prepares and checks a report, search or tool run before it executes. InitialiseReport resets the
' shared report-option variables to defaults, finds the requested code in the report, search and
' tool name tables, then applies connection, licence, company-file-type and per-user access
' checks. Each failed check clears ReportIsValid and shows a message box, and CheckReportValid
' narrows restricted licences to one or two permitted numbers. The other routines parse
' "KEY=value" lines, validate dates, report errors, test folders and check output file names. They
' share module-level variables such as RptNbr, RNbr, sX, N and I, so one call can change values
' another relies on.
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts


Imports System.Net.Http
Imports Microsoft.Web.WebView2.WinForms

Partial Module AllCommonStuff

    ''' <summary>
    ''' Treated as a flag in the registration checks: any nonzero value lets searches and tools run
    ''' even when SKRunMode is "Demo".
    ''' </summary>
    Public Clearwater As Short
    'Search
    'Tools

    'Program and function calls

    Public Sub InitializeMYOB(ByRef Okay As Boolean)
        ' Okay is set to True before the early exit, so every caller sees success.
        Okay = True
        Exit Sub

        'Code removed and copied to SK.Common, which is the only place it is ever used now
    End Sub

    ''' <summary>
    ''' Splits sX at its first "=" and compares the keyword without regard to case. For example,
    ''' "AccountGroup=Sales" adds 1 to TotalGroups and stores "Sales" in that new slot, and a
    ''' repeated keyword appends again. Setting the Short flag to True stores -1.
    ''' </summary>
    Public Sub GetDataValues(ByRef sX As String, ByRef FoundDataSetTrdsAcs As Short)
        'This sub decodes the KeyWord in sX and saves the value in the variable KeyValue
        N = InStr(sX, "=")
        Dim KeyWord As String = Left(sX, N - 1)
        ' The value is everything after the first "=", so later "=" signs stay part of it.
        Dim KeyValue As String = Mid(sX, N + 1)
        If UCase(KeyWord) = "COMPANYNAME" Then ReportCompany = KeyValue
        If UCase(KeyWord) = "ACCOUNTGROUP" Then
            TotalGroups += 1
            ' The array grows by one on each group. The counter is raised before storing, so a
            ' count that starts at 0 puts the first group at index 1.
            ReDim Preserve AccountGroup(TotalGroups)
            AccountGroup(TotalGroups) = KeyValue
            FoundDataSetTrdsAcs = True
        End If
    End Sub

    ''' <summary>
    ''' ReportIsValid starts True and is only ever cleared, so several failed checks can each show
    ''' their own message. One path leaves early through Exit Sub, which also skips the user-access
    ''' and status-bar steps.
    ''' </summary>
    Public Sub InitialiseReport(ByRef RptNo As String, ByRef ReportIsValid As Boolean)

		AccumulateInvoice = 0
		BodyFont = 9
        ComingFromTALVILIX = False
		ClosedSalesOnlyITS = False
        DateRange.OnlyToNeeded = 0
		DateRange.OnlyFromNeeded = 0
		DateRangeMth.OnlyToNeeded = 0
		DateRangeMth.OnlyFromNeeded = 0
        DateRange.AnyDateRange = 0
		AnyDateRange = 0
		AnyTwelveMonths = 0
		EscapeKeyPressed = False
		GSTReport = False
		HdgText2 = ""
		' -1 is the numeric form of True, as with PrintToFile below.
		IncludeClosedInvoices = -1
		IncludeZeroLines = False
		InventoryOnly = False
		MakeChart = 0
		NeedInclusiveSales = False
		NoDateStamp = 0
		NoProgressBar = False
		NoReportDate = 0
		Okay = True
		OutputFilePath = ""
		OutputFileName = ""
		OutputFileAction = ""
		PrintToPrinter = 0
		PrintToFile = -1
		PrtCancelled = 0
		ReportIsValid = True
		TotArySub = 0
		RawDataMode = False
		SeparateLocations = False
		TimeOutError = 0
		UseOnlyToDate = 0
		UseOnlyFromDate = 0
		UseSelectionArray = False
		'USED IN SOME FUNCTION
		sTotalType = ""
		'=======================================================================================================
		'This module attempts to set [default] values to be used by functions that follow
		'=======================================================================================================
		'FROM ADDFORMULA
		PercentFormat = "##0%"
        ' For example, DecimalsForPercent = 1 shows 0.125 as "12.5%"; any value other than 1 or 2
        ' keeps the whole-percent format.
        If DecimalsForPercent = 1 Then PercentFormat = "#,##0.0%"
        If DecimalsForPercent = 2 Then PercentFormat = "#,##0.00%"
        ExcelOutputFile = True '   We can change this when we first ask for a file name
        '==========================================================
        '   SOME EDITS
        '==========================================================
        If APIFileUID = "" And MYOBInterface = "API" Then
            sX = "Please use Setup / MYOB Connection and select a data file" & vbCrLf
            iMsgR = MsgBox(sX, vbInformation, "API requirements")
            ReportIsValid = False
        End If
        ' Both are cleared so the table lookups start fresh; this makes the following "RptNbr = 0"
        ' test true.
        RptNbr = 0
        RNbr = 0

        If RptNbr = 0 Then
            For I = 0 To TotalReports - 1
                ' Tables are searched in the order reports, searches, tools, and the first
                ' matching code wins. The report code is compared on 9 characters here, searches
                ' on 6 and tools on 7, while the later eligibility loops use 6. A row whose number
                ' field is not numeric gives Val 0, so the next table is tried.
                If RTrim(Left(RptNames(I), 9)) = RptNo Then
                    RptNbr = Val(Mid(RptNames(I), RptNbrPos, 3))
                    SelectedFunctionName = Mid(RptNames(I), RptNamePos)
                    SelectedFunctionType = "Report"
                    RNbr = I
                    Exit For
                End If
            Next I
        End If

        If RptNbr = 0 Then
            For I = 0 To TotalSearchs - 1
                If RTrim(Left(SearchNames(I), 6)) = RptNo Then
                    RptNbr = Val(Mid(SearchNames(I), SearchRptNbrPos, 3))
                    SelectedFunctionName = Mid(SearchNames(I), SearchRptNamePos)
                    SelectedFunctionType = "Search"
                    RNbr = I
                    Exit For
                End If
            Next I
        End If

        If RptNbr = 0 Then
            For I = 0 To TotalTools - 1
                If RTrim(Left(ToolNames(I), 7)) = RptNo Then
                    RptNbr = Val(Mid(ToolNames(I), ToolRptNbrPos, 3))
                    SelectedFunctionName = Mid(ToolNames(I), ToolRptNamePos)
                    SelectedFunctionType = "Tool"
                    RNbr = I
                    Exit For
                End If
            Next I
        End If

        ' No table matched, so RNbr is reset and every later check is skipped.
        If RptNbr = 0 Then
            iMsgR = MsgBox("Please select a report", vbInformation, "Report Selection")
            ReportIsValid = False
            RNbr = 0
        Else
            ' Direct ODBC mode needs a data file name and nonzero RptODBC and ODBCConnected.
            If MYOBInterface = "ODBC" And DataSource.ODBCMode = "Direct" And (DataSource.ODBCDataFile = "" Or RptODBC = 0 Or ODBCConnected = 0) Then
                sX = "Please use Setup / MYOB Connection to connect your data file" & vbCrLf
                iMsgR = MsgBox(sX, vbInformation, "Data File")
                ReportIsValid = False
            End If

            ' An empty version type means a trial licence, which refuses numbers above 200; number
            ' 200 itself passes this test.
            If SKVersionType = "" Then
                If RptNbr > 200 Then    'Search options
                    sTxt = "A trial version of Sidekick includes the Reports only" & vbCrLf
                    N = MsgBox(sTxt, vbInformation, "Licence options")
                    ReportIsValid = False
                End If
            End If

			' Number ranges decide the table: below 200 reports, 200 to 219 searches, 220 to 299
			' tools. The row is found again by its 6-character code, and a flag character must be
			' "A" for "AR" company files or "E" for "ESS" files. On success RNbr becomes the row
			' index in that table.
			If SKVersionType = "SK" Or SKVersionType = "PK" Then    '   Sidekick/Practice Kit
				'   Check on eligibility to access
				If RptNbr < 200 Then    'Report options
					For I = 0 To TotalReports - 1
						If RTrim(Left(RptNames(I), 6)) = RptNo Then
							If CompanyFileType = "AR" And Mid(RptNames(I), RptARPos, 1) <> "A" Then
								sX = "This report is not ready for use with AccountRight Live" & vbCrLf
								iMsgR = MsgBox(sX, vbInformation, "API requirements")
								ReportIsValid = False
							ElseIf CompanyFileType = "ESS" And Mid(RptNames(I), RptEssPos, 1) <> "E" Then
								sX = "This report is not ready for use with MYOB Essentials" & vbCrLf
								iMsgR = MsgBox(sX, vbInformation, "API requirements")
								ReportIsValid = False
							Else
								RNbr = I
							End If
							Exit For
						End If
					Next I
				End If

				If RptNbr >= 200 And RptNbr < 220 Then    'Search options
						' Only a registered copy or a nonzero Clearwater continues. Otherwise the
						' sub exits at once with ReportIsValid cleared.
						If SKRunMode <> "Demo" Or Clearwater Then    'Continue
						Else
							sX = "This feature is available for registered copies only"
							iMsgR = MsgBox(sX, vbOKOnly, "Unregistered copy")
							ReportIsValid = False
							Exit Sub
						End If

						For I = 0 To TotalSearchs - 1
							If RTrim(Left(SearchNames(I), 6)) = RptNo Then
								If CompanyFileType = "AR" And Mid(SearchNames(I), SearchRptARPos, 1) <> "A" Then
									sX = "This Search option is not ready for use with AccountRight Live" & vbCrLf
									iMsgR = MsgBox(sX, vbInformation, "API requirements")
									ReportIsValid = False
								ElseIf CompanyFileType = "ESS" And Mid(SearchNames(I), SearchRptEssPos, 1) <> "E" Then
									sX = "This report is not ready for use with MYOB Essentials" & vbCrLf
									iMsgR = MsgBox(sX, vbInformation, "API requirements")
									ReportIsValid = False
								Else
									RNbr = I
								End If
								Exit For
							End If
						Next I
				End If

				If RptNbr >= 220 And RptNbr <= 299 Then    'Tool options
						If SKRunMode <> "Demo" Or Clearwater Then    'Continue
						Else
							sX = "This feature is available for registered copies only"
							iMsgR = MsgBox(sX, vbOKOnly, "Unregistered copy")
							ReportIsValid = False
							Exit Sub
						End If

						For I = 0 To TotalTools - 1
							If RTrim(Left(ToolNames(I), 6)) = RptNo Then
								sX = Mid(ToolNames(I), ToolRptARPos, 1)
								If CompanyFileType = "AR" And Mid(ToolNames(I), ToolRptARPos, 1) <> "A" Then
									sX = "This Tool option is not ready for use with AccountRight Live" & vbCrLf
									iMsgR = MsgBox(sX, vbInformation, "API requirements")
									ReportIsValid = False
								ElseIf CompanyFileType = "ESS" And Mid(ToolNames(I), ToolRptEssPos, 1) <> "E" Then
									sX = "This report is not ready for use with MYOB Essentials" & vbCrLf
									iMsgR = MsgBox(sX, vbInformation, "API requirements")
									ReportIsValid = False
								Else
									RNbr = I
								End If
								Exit For
							End If
						Next I
				End If
			End If

			' The tools-only licence refuses every number below 220.
			If SKVersionType = "ST" Then    '   Sidekick Tools
                If RptNbr < 220 Then    'Tool options
                    sTxt = "Your Sidekick licence includes the Tools options only" & vbCrLf
                    N = MsgBox(sTxt, vbInformation, "Licence options")
                    ReportIsValid = False
                End If
                ' Numbers above 299 are checked against the tool rows: with APIDriver set the AR
                ' flag must be "H", and for "ESS" files the Ess flag must be "E".
                If RptNbr > 299 Then    'Tool options - not available
                    For I = 0 To TotalTools - 1
                        If RTrim(Left(ToolNames(I), 6)) = RptNo Then
                            If APIDriver And Mid(ToolNames(I), ToolRptARPos, 1) <> "H" Then
                                sX = "This feature is not ready for use with AccountRight software" & vbCrLf
                                iMsgR = MsgBox(sX, vbInformation, "API requirements")
                            ElseIf CompanyFileType = "ESS" And Mid(ToolNames(I), ToolRptEssPos, 1) <> "E" Then
                                sX = "This feature is not ready for use with MYOB Essentials" & vbCrLf
                                iMsgR = MsgBox(sX, vbInformation, "API requirements")
                                ReportIsValid = False
                            Else
                                RNbr = I
                            End If
                            Exit For
                        End If
                    Next I
                End If

            End If

            'Check on User Access
            If UserAccessActive Then
                ' Every user except ADMINISTRATOR must have the report number in their list,
                ' matched on the upper-cased user ID.
                sX = UCase(APIUserID)
                If sX <> "ADMINISTRATOR" Then
                    Okay = False
                    For UserSub = 1 To TotUserSub
                        If UCase(UserIDName(UserSub)) = sX Then
							sX1 = UserIDReport(UserSub)
                            Do While Len(sX1) > 0
                                ' UserIDReport holds 3-digit numbers joined together. For example,
                                ' "010205" allows reports 10 and 205, because Val("010") is 10.
                                N = Val(Left(sX1, 3))
                                If N = RptNbr Then
                                    Okay = True
                                    Exit Do
                                End If
                                ' Drops the chunk just read; a last chunk of three characters or
                                ' fewer empties the string and ends the loop.
                                If Len(sX1) > 3 Then
                                    sX1 = Mid(sX1, 4)
                                Else
                                    sX1 = ""
                                End If
                            Loop

                            If Not Okay Then
                                sTxt = "This report is not included in the report list for User: " & sX & vbCrLf & vbCrLf
                                sTxt = sTxt & "Report access is set up in Sidekick by the MYOB Administrator" & vbCrLf
                                iMsgR = MsgBox(sTxt, vbInformation, "User Access Control")
                                ReportIsValid = False
                            End If
                            Exit For
                        End If
                    Next UserSub
                End If
            End If

            ' Restricted licences also go through CheckReportValid, which rewrites RptNbr and RNbr
            ' as it scans.
            If SKVersionType = "SR" Or SKVersionType = "PR" Then    'Restricted170825
                'Also checked on Report button
                If Not CheckReportValid(RptNo) Then ReportIsValid = False
            End If

            ' Cloud configuration is set up whether or not the earlier checks passed.
            If APILocation = "C" Then
                'Cloud based; set-up the .ini entries here to connect and retrieve data

                Call DataSource.DS_SetupCloudAPIConfig()
            End If

            ' Calls from MAIN always update the main status bar. Otherwise reports show on the
            ' Reports form and searches and tools on the main form.
            If ReportIsValid And RptNbr > 0 Then
                If sCallingForm = "MAIN" Then
                    Main_Form.StatusBar1.Panels(1).Text = SelectedFunctionName
                Else    'Coming from REPORTS
                    If SelectedFunctionType = "Report" Then
                        Reports.StatusBar2.Panels(1).Text = SelectedFunctionName
                    ElseIf SelectedFunctionType = "Search" Then
                        Main_Form.StatusBar1.Panels(1).Text = SelectedFunctionName
                    ElseIf SelectedFunctionType = "Tool" Then
                        Main_Form.StatusBar1.Panels(1).Text = SelectedFunctionName
                    End If
                End If
            Else
            End If
        End If
    End Sub

    ''' <summary>
    ''' A permitted number below 200 selects the report table, otherwise the tool table. Success
    ''' jumps to CodeOK and skips the False assignment; it needs RptNo's row to carry SKReport1, or
    ''' SKReport2 when that is nonzero. Otherwise the permitted names are listed and False returned.
    ''' For example, SKReport1 = 15 with RptNo on a row numbered 22 lists row 15's name and fails.
    ''' </summary>
    Public Function CheckReportValid(ByRef RptNo As String) As Boolean
        '---------------------------------------------------------------------------------------
        'This function is called by InitialiseReport and by ReportList
        'It checks if the ReportID selected is available under this licence version
        '---------------------------------------------------------------------------------------
        CheckReportValid = True
        sTxt = "Your Sidekick licence includes the follow reports only:" & vbCrLf

        If SKReport1 < 200 Then
            For I = 0 To TotalReports - 1
                sX = RTrim(Left(RptNames(I), 6))
                ' These shared variables are overwritten on each row, so afterwards they describe
                ' the accepted row or, on failure, the last row scanned.
                RptNbr = Val(Mid(RptNames(I), RptNbrPos, 3))
                RNbr = I
                If sX = RptNo Then
                    If RptNbr = SKReport1 Then GoTo CodeOK
                    If SKReport2 > 0 And RptNbr = SKReport2 Then GoTo CodeOK
                End If
                If RptNbr = SKReport1 Then sTxt = sTxt & vbCrLf & Space(15) & Mid(RptNames(I), RptNamePos)
                If RptNbr = SKReport2 Then sTxt = sTxt & vbCrLf & Space(15) & Mid(RptNames(I), RptNamePos)
            Next I
        Else
            For I = 0 To TotalTools - 1
                sX = RTrim(Left(ToolNames(I), 6))
                ' In the tool branch RNbr holds the tool's number, not its row index as in the
                ' report branch.
                RNbr = Val(Mid(ToolNames(I), ToolRptNbrPos, 3))
                If sX = RptNo Then
                    If RNbr = SKReport1 Then GoTo CodeOK
                    If SKReport2 > 0 And RNbr = SKReport2 Then GoTo CodeOK
                End If
                If RNbr = SKReport1 Then sTxt = sTxt & vbCrLf & Space(15) & "Tools: " & Mid(ToolNames(I), ToolRptNamePos)
                If RNbr = SKReport2 Then sTxt = sTxt & vbCrLf & Space(15) & "Tools: " & Mid(ToolNames(I), ToolRptNamePos)
            Next I
        End If

		I = MsgBox(sTxt, vbOKOnly + 0, "Report selection")

        CheckReportValid = False
CodeOK:
        Exit Function
    End Function

    '  CHECK DATE FORMAT  =====================================================================================================================
    Public Function CheckDate(ByRef sXDate As String) As Boolean
        'Validate the date entered
        Dim iDay As Short
        ' Day and month come from fixed two-character positions, so dates need leading zeros.
        Dim iMonth As Short
        Dim iYear As Short
        Dim Yr As Short
        ' DMY reads the day from characters 1-2 and the month from 4-5, and other formats swap
        ' them. A 10-character date takes the year from characters 9-10, the last two digits of a
        ' 4-digit year, and shorter ones from 7-8.
        If WinDateFormat = "DMY" Then
            iDay = Val(Microsoft.VisualBasic.Left(sXDate, 2))
            iMonth = Val(Mid(sXDate, 4, 2))
            If Len(sXDate) = 10 Then
                iYear = Val(Mid(sXDate, 9, 2))
            Else
                iYear = Val(Mid(sXDate, 7, 2))
            End If
        Else
            iDay = Val(Mid(sXDate, 4, 2))
            iMonth = Val(Mid(sXDate, 1, 2))
            If Len(sXDate) = 10 Then
                iYear = Val(Mid(sXDate, 9, 2))
            Else
                iYear = Val(Mid(sXDate, 7, 2))
            End If
        End If
        CheckDate = True
        ' A month outside 1-12 matches no Case below, so only this test fails it.
        If iMonth < 1 Or iMonth > 12 Then CheckDate = False
        Select Case iMonth
            Case 1, 3, 5, 7, 8, 10, 12
                If iDay < 1 Or iDay > 31 Then CheckDate = False
            Case 2
                If iDay < 1 Or iDay > 29 Then CheckDate = False
                If iDay = 29 Then
                    ' Two-digit years above 80 are taken as 1900s, the rest as 2000s. For example,
                    ' "29/02/00" gives 2000, a leap year, so it is valid, while "29/02/23" gives
                    ' 2023 and fails.
                    If iYear > 80 Then
                        Yr = 1900 + iYear
                    Else
                        Yr = 2000 + iYear
                    End If
                    If Yr Mod 4 = 0 Then
                        If Yr Mod 100 = 0 And Yr Mod 400 <> 0 Then CheckDate = False
                    Else
                        CheckDate = False
                    End If
                End If
            Case 4, 6, 9, 11
                If iDay < 1 Or iDay > 30 Then CheckDate = False
        End Select

        Exit Function
    End Function

    '  ERROR HANDLING ==============================================================================================================================
    Public Function GError(ByRef iErrNbr As Short) As String
        ' Errors 70-72 get a disk message and return "R". Any other number is unrecoverable: after
        ' the message, files are closed and End stops the program. Err.Number and Err.Description
        ' are read here, so it must be called while Err still holds the error.
        GError = ""
        Dim End_Renamed As Short
        Dim sX1 As String = vbCrLf
        Dim sMsg As String = ""
        sX = ""
        ' -1 or 0 are used as True or False, so Not and If test it as a flag.
        End_Renamed = 0   ' default
        Select Case iErrNbr
            Case 70, 71, 72
                sMsg = "There is a problem accessing your disk." & sX1
                sMsg = sMsg & "Please check the disk and try again." & sX1
                GError = "R" ' no special recovery requested yet
            Case Else
                End_Renamed = -1
        End Select
		If Not End_Renamed Then
            sX = sMsg
        Else
			sX = "An unrecoverable error has ocurred." & sX1
        End If
        sX = sX & " " & sX1
        sX = sX & "Error      " & Str(Err.Number) & sX1
        sX = sX & "Problem  " & Err.Description & sX1
        sX = sX & " " & sX1
        sX = sX & "For assistance please contact:" & sX1
        sX = sX & "    Sam Taylor, Example Software Co" & sX1
        sX = sX & "    Phone 555 0100" & sX1
		sX = sX & sX1
		iMsgR = MsgBox(sX)
        If End_Renamed Then
            FileClose()
            End
        End If
    End Function

    ''' <summary>
    ''' The argument goes straight to FileSystemObject.FolderExists, so it must be a folder path.
    ''' The Boolean result comes back as -1 or 0.
    ''' </summary>
    Public Function DirExists(ByRef OrigFile As String) As Short
        'Returns True if the directory for this file exists
        Dim FSO As Object
        FSO = CreateObject("Scripting.FileSystemObject")
        'Necessary because in VB2015 "Documents\" returns false already
        DirExists = FSO.folderexists(OrigFile)
    End Function

    ''' <summary>
    ''' A valid name has at most one dot, and only letters, digits, spaces, dots, hyphens and
    ''' parentheses. Its extension has at most 3 characters, or 4 for ".xlsx" when Excel2003 is off.
    ''' </summary>
    Public Sub CheckFName(ByRef sFileName As String, ByRef Okay As Boolean)
        Okay = True
        FmtStr = sFileName
        CountChar(FmtStr, ".", iNbr)
        ' iNbr is filled by CountChar with the number of dots.
        If iNbr > 1 Then Okay = False
        For K = 1 To Len(sFileName)
            N = 0
            sX = Microsoft.VisualBasic.Mid(sFileName, K, 1)
            If sX = " " Then N = -1
            If UCase(sX) >= "A" And UCase(sX) <= "Z" Then N = -1
            If sX >= "0" And sX <= "9" Then N = -1
            If sX = "." Or sX = "-" Then N = -1
            If sX = "(" Or sX = ")" Then N = -1
            ' N stays 0 for any other character, so one bad character is enough to fail.
            If Not N Then Okay = False
        Next K
        N = 3
        If UCase(Microsoft.VisualBasic.Right(sFileName, 5)) = ".XLSX" And Not Excel2003 Then N = 4
        K = InStr(sFileName, ".")
        ' For example, "Sales(2).xlsx" has its dot at 9 and length 13, leaving 4 characters, which
        ' is accepted only when N is 4.
        If K Then If Len(sFileName) - K > N Then Okay = False
        If OutputFileType = "EXCEL" Then
        End If
        ' One general message is shown whichever rule failed.
        If Not Okay Then iMsgR = MsgBox("Sorry - File name is not valid", vbOKOnly, "File name")
    End Sub
    End Module
