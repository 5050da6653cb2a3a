' Reads delimited text records from an open file number into a caller-supplied array, and chooses
' and names output files and renamed data files. GetCSVData and GetTABData each read one line,
' hand it to ParseCommas or ParseTabs, pass every field through the clean-up calls, and set iRslt
' to -1 for a usable record or 0 at end of file or when the record is rejected. RenameFile builds
' the new name through AddFileDateTime from the old file's timestamp. GetOutputFileName wraps the
' save dialog in GetOutFileName. The routines share working variables that are not declared
' locally, such as sX, N, J and I, so each call overwrites what another left in them.
Partial Module AllCommonStuff
    '----------------------------------------------------------------------------------------'
    Public Sub GetCSVData(ByRef iFileNbr As Short, ByRef sFileAbbr As String, ByRef DataItems() As String,
                          ByRef iNbrItems As Short, ByRef GotGap As Short, ByRef iRslt As Object,
                          ByRef FmtBrktFound As Object, ByRef iRecordLen As Object)
        ' iRslt is set to -1 only after every check passes, so each early Exit Sub returns 0. On
        ' entry iNbrItems must hold the capacity of the 1-based DataItems, and ParseCommas can
        ' lower it to the number of fields found.
        Dim sFullRec As String
        iRslt = 0
        ' At end of file DataItems, iNbrItems and iRecordLen keep their values from the previous
        ' call.
        If EOF(iFileNbr) Then Exit Sub
        sFullRec = LineInput(iFileNbr)
        iRecordLen = Len(sFullRec)
        ParseCommas(sFullRec, DataItems, iNbrItems)
        sX = DataItems(1)
        ' For the file named by GSTName, the first field must have "-" or "/" at both positions 3
        ' and 6, as in "01/07/24". Lines without that shape are rejected with iRslt 0.
        If sFileAbbr = GSTName Then
            If Mid(sX, 3, 1) <> "-" And Mid(sX, 3, 1) <> "/" Then Exit Sub
            If Mid(sX, 6, 1) <> "-" And Mid(sX, 6, 1) <> "/" Then Exit Sub
        End If
        For iNbr = 1 To iNbrItems
            FmtStr = DataItems(iNbr)
            ZapDollar(FmtStr)
            ZapComma(FmtStr)
            ' The brackets check is skipped for reports JBGT, PLBGT and PLWLY. For any other
            ' report it runs on every field, text included, and FmtBrktFound carries its result
            ' back.
            If RptNo <> "JBGT" And RptNo <> "PLBGT" And RptNo <> "PLWLY" Then CheckBrackets(FmtStr, FmtBrktFound)
            DataItems(iNbr) = FmtStr
        Next iNbr
        '** Check for end-of-file **'
        If DataItems(1) = "" Then
            ' A blank first field in a GL or ITS file, or a blank second field in an INV file,
            ' ends the data unless GotGap is non-zero, in which case the record is still returned
            ' as usable.
            If (sFileAbbr = "GL" Or sFileAbbr = "ITS") And GotGap = 0 Then Exit Sub
        End If
        If DataItems(2) = "" Then
            If sFileAbbr = "INV" And GotGap = 0 Then Exit Sub
        End If
        iRslt = -1
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub GetTABData(ByRef iFileNbr As Short, ByRef sFileAbbr As String, ByRef DataItems() As String,
                          ByRef iNbrItems As Short, ByRef GotGap As Short, ByRef iRslt As Short,
                          ByRef FmtBrktFound As Object, ByRef iRecordLen As Short)
        ' Works like GetCSVData but splits on tabs through ParseTabs, and types iRslt and
        ' iRecordLen as Short.
        Dim sFullRec As String
        iRslt = 0
        If EOF(iFileNbr) Then Exit Sub
        sFullRec = LineInput(iFileNbr)
        iRecordLen = Len(sFullRec)
        ParseTabs(sFullRec, DataItems, iNbrItems)
        sX = DataItems(1)
        If sFileAbbr = GSTName Then
            If Mid(sX, 3, 1) <> "-" And Mid(sX, 3, 1) <> "/" Then Exit Sub
            If Mid(sX, 6, 1) <> "-" And Mid(sX, 6, 1) <> "/" Then Exit Sub
        End If
        For iNbr = 1 To iNbrItems
            FmtStr = DataItems(iNbr)
            ZapDollar(FmtStr)
            ZapComma(FmtStr)
            ' Unlike the comma version, brackets are checked only on fields that IsNumeric_Renamed
            ' accepts.
            If RptNo <> "JBGT" And RptNo <> "PLBGT" And RptNo <> "PLWLY" Then If IsNumeric_Renamed(FmtStr) Then CheckBrackets(FmtStr, FmtBrktFound)
            DataItems(iNbr) = FmtStr
        Next iNbr
        '** Check for end-of-file **'
        If DataItems(1) = "" Then
            If (sFileAbbr = "GL" Or sFileAbbr = "ITS") And GotGap = 0 Then Exit Sub
        End If
        If DataItems(2) = "" Then
            If sFileAbbr = "INV" And GotGap = 0 Then Exit Sub
        End If
        iRslt = -1
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub ParseCommas(ByRef sDataRec As String, ByRef DataItems() As String, ByRef iNbrItems As Short)
        Dim bDolFnd, bInPcent, bInQuote, bFirst As Short
        Dim sAftQt As String
        ' Fields are stored from DataItems(1). Example: A,"Smith, J",$1,234.50,X with capacity 10
        ' gives "A", "Smith J", "$1234.50" and "X", with iNbrItems 4.
        N = 0
        bDolFnd = 0
        bInPcent = 0
        bInQuote = 0
        sX = ""
        For J = 1 To Len(sDataRec)
            sChr = Mid(sDataRec, J, 1)
            '** Test for comma **'
            If sChr = "," And bDolFnd = 0 And bInPcent = 0 Then
                '** If end of field, save it in array element **'
                If N < iNbrItems Then
                    ' A comma ends a field only outside quoted mode (bInPcent) and outside a
                    ' dollar amount before its decimal point (bDolFnd). Once capacity is reached,
                    ' commas stop ending fields and nothing more is stored.
                    N += 1
                    DataItems(N) = sX
                    bInQuote += 1
                    sX = ""
                End If
            Else
                ' A quote that opens an empty field, and is not the last character, starts quoted
                ' mode unless the next character is "$" or "-". So "$1,200.00" relies on the
                ' dollar rule, and "-1,200" is split at its comma. A quote after text ends quoted
                ' mode, and quote characters are never kept.
                If sChr = """" Then
                    If sX = "" Then
                        If J < Len(sDataRec) Then
                            sAftQt = Mid(sDataRec, J + 1, 1)
                            If sAftQt <> "$" And sAftQt <> "-" And sAftQt <> " " Then bInPcent = -1
                            If sAftQt = " " Then bInPcent = -1
                        End If
                    Else
                        If sX <> "" And bInPcent Then bInPcent = 0
                    End If
                End If
                '** Test for $ **'
                If sChr = "$" Then bDolFnd = -1
                '** Test for . after $ has been found **'
                If sChr = "." And bDolFnd Then bDolFnd = 0
                '** Test for blank **'
                If sChr = " " Then
                    ' A space inside a dollar amount is dropped and ends the amount, so later
                    ' commas split again. Leading spaces of any field are dropped as well.
                    If bDolFnd Then
                        bDolFnd = 0
                        sChr = ""
                    End If
                    If sX = "" Then sChr = ""
                End If
                If sChr = "," And bInPcent Then If bFirst Then sX = sX & ";"
                ' Commas that do not end a field are dropped rather than kept, so $1,234.50 is
                ' stored as "$1234.50".
                If sChr <> """" And sChr <> "," Then sX = sX & sChr
            End If
        Next J
        ' The last field has no trailing comma, so it is stored here. An empty record stores one
        ' empty field and sets iNbrItems to 1.
        If N < iNbrItems Then
            N += 1
            DataItems(N) = sX
            iNbrItems = N
        End If
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub ParseTabs(ByRef sDataRec As String, ByRef DataItems() As String, ByRef iNbrItems As Short)
        Dim bDolFnd, bInPcent, bInQuote, bFirst As Short
        Dim sAftQt As String
        ' Same as ParseCommas, except that a tab (code 9) always ends a field, even inside quotes
        ' or a dollar amount. Commas inside a field are still dropped, so "$1,234<tab>X" gives
        ' "$1234" and "X".
        N = 0
        bDolFnd = 0
        bInPcent = 0
        bInQuote = 0
        sX = ""
        For J = 1 To Len(sDataRec)
            sChr = Mid(sDataRec, J, 1)
            '** Test for tab **'
            If Asc(sChr) = 9 Then
                '** If end of field, save it in array element **'
                If N < iNbrItems Then
                    N += 1
                    DataItems(N) = sX
                    bInQuote += 1
                    ' Clearing the dollar state here stops a "$" with no decimal point from
                    ' swallowing spaces in the next field.
                    bDolFnd = 0
                    sX = ""
                End If
            Else
                If sChr = """" Then
                    If sX = "" Then
                        If J < Len(sDataRec) Then
                            sAftQt = Mid(sDataRec, J + 1, 1)
                            If sAftQt <> "$" And sAftQt <> "-" And sAftQt <> " " Then bInPcent = -1
                            If sAftQt = " " Then bInPcent = -1
                        End If
                    Else
                        If sX <> "" And bInPcent Then bInPcent = 0
                    End If
                End If
                '** Test for $ **'
                If sChr = "$" Then bDolFnd = -1
                '** Test for . after $ has been found **'
                If sChr = "." And bDolFnd Then bDolFnd = 0
                '** Test for blank **'
                If sChr = " " Then
                    If bDolFnd Then
                        bDolFnd = 0
                        sChr = ""
                    End If
                    If sX = "" Then sChr = ""
                End If
                If sChr = "," And bInPcent Then If bFirst Then sX = sX & ";"
                If sChr <> """" And sChr <> "," Then sX = sX & sChr
            End If
        Next J
        If N < iNbrItems Then
            N += 1
            DataItems(N) = sX
            iNbrItems = N
        End If
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub RenameFile(ByRef sOldFile As String, ByRef sNewFile As String, ByRef sExtn As String)
        Dim sFileDate As String
        sNewFile = ""
        ' The data name is the part of MYOBFile before its first period, for example "SALES" from
        ' "SALES.TXT". Without a period the user is warned, sNewFile stays empty and no rename
        ' happens.
        N = InStr(MYOBFile, ".")
        If N > 0 Then
            sFileDate = Left(MYOBFile, N - 1)
        Else
            iRslt = MsgBox("INVALID DATA FILE NAME", vbOKOnly)
            Exit Sub
        End If
        ' AddFileDateTime returns a full path with no extension, and sExtn is appended as given,
        ' so it must carry its own period.
        AddFileDateTime(sOldFile, sNewFile, sFileDate)
        sNewFile = sNewFile & sExtn
        If UCase(DebugMode) = "ON" Then sX = MsgBox("Naming " & sOldFile & " As " & sNewFile, vbOKOnly)
        Rename(sOldFile, sNewFile)
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub AddFileDateTime(ByRef sOldFile As String, ByRef sNewFile As String, ByRef sDataName As String)
        Dim sMth, sForm, sHrsMins, sSpPos, sColPos As String
        Dim sFileDate As String
        ' The timestamp is turned into text by the current culture and then read at fixed
        ' positions. This assumes a two-digit day and month in the order given by WinDateFormat.
        sFileDate = FileDateTime(sOldFile)
        If WinDateFormat = "DMY" Then
            M = CShort(Mid(sFileDate, 4, 2))
        Else
            M = CShort(Mid(sFileDate, 1, 2))
        End If
        ' Example: "05/03/2024 14:07:09" under DMY gives M = 3 and sMth = Mths(3) & "05".
        sMth = Mths(M) & If(WinDateFormat = "DMY", Mid(sFileDate, 1, 2), Mid(sFileDate, 4, 2))
        sSpPos = InStr(sFileDate, " ")
        sColPos = InStr(sFileDate, ":")
        ' A gap of 3 between the first space and the first colon means a two-digit hour. In
        ' "05/03/2024 14:07:09" the space is at 11 and the colon at 14, giving "14" & "07" =
        ' "1407". With "9:07" the gap is 2, giving "907".
        If sColPos - sSpPos = 3 Then
            sForm = 2
        Else
            sForm = 1
        End If
        ' With no colon, the two characters after the space are used instead.
        If sColPos = 0 Or sForm = 0 Then
            sHrsMins = Mid(sFileDate, sSpPos + 1, 2)
        Else
            sHrsMins = Mid(sFileDate, sColPos - sForm, sForm) & Mid(sFileDate, sColPos + 1, 2)
        End If
        sNewFile = MYOBPath & sDataName & "-" & sMth & "-" & sHrsMins
        ' Each colon from position 3 onward becomes "X". The loop stops when the first colon left
        ' is at position 1 or 2, such as the drive colon in "C:", or when none remain.
        Do
            N = InStr(sNewFile, ":")
            If N > 2 Then Mid(sNewFile, N, 1) = "X"
        Loop Until N < 3
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub GetOutputFileName(ByRef ExitOkay As Boolean, ByRef OutputFileType As String)
        ' Printer and preview output goes to "Temporary" in ProgramDataFolder with no dialog, and
        ' ExitOkay is left unchanged.
        If OutputFileAction = "PRINTER" Or OutputFileAction = "PREVIEW" Then
            OutputFilePath = ProgramDataFolder & "\"
            OutputFileName = "Temporary"
        Else
            ' The current path and name, when set, seed the dialog; otherwise NewOutPath and
            ' NewOutName keep their earlier values.
            If OutputFilePath <> "" Then NewOutPath = OutputFilePath
            If OutputFileName <> "" Then NewOutName = OutputFileName
            Call GetOutFileName(NewOutPath, NewOutName, OutputFileType, iRslt)
            ' The globals are updated, and output switched to a file, only when the dialog
            ' returned a name that CheckFName accepts.
            If iRslt <> 0 Then
                sFileName = NewOutName
                Call CheckFName(sFileName, Okay)
                If Okay Then
                    N = 0
                    For I = 1 To Len(NewOutName)
                        If Mid(NewOutName, I, 1) = "." Then N = I
                    Next I
                    OutputFilePath = NewOutPath
                    OutputFileName = NewOutName
                    PrintToFile = -1
                    PrintToPrinter = 0
                    ExitOkay = True
                Else
                    ExitOkay = False
                End If
            Else
                ExitOkay = False
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------'
    Public Sub GetOutFileName(ByRef NewOutPath As String, ByRef NewOutName As String, ByRef OutputFileType As String,
                              ByRef iRslt As Short)
        Dim DispPath As String = ""
        Dim ChkPath As Short
        Dim CurrDrive As String = ""
        Dim CurrDir As String = ""
        ' Any run-time error jumps to ErrDelA, which returns iRslt 0 just as a cancel does.
        On Error GoTo ErrDelA
        iRslt = 0
        sX = ""
        ' A pending PrintMessage is shown once, ahead of the prompt, and then cleared.
        If PrintMessage <> "" Then
            sX = PrintMessage & vbCrLf & vbCrLf
            PrintMessage = ""
        End If
        sX = sX & "Please ensure that the file you select is not open at present" & vbCrLf
        sX &= vbCrLf & Space(40) & "Click OK to continue"
        iMsgR = MsgBox(sX, vbOKCancel, "Output File")
        If iMsgR <> vbOK Then
            iRslt = 0
            Exit Sub
        End If
        If NewOutPath <> "" Then
            CurrDrive = NewOutPath
            ' The dialog starts in NewOutPath only if that folder exists. A given name is
            ' prefilled only then, and cleared otherwise.
            If My.Computer.FileSystem.DirectoryExists(CurrDrive) Then
                DispPath = NewOutPath
                HelpIDAllocate.CDLSave.InitialDirectory = NewOutPath
            Else
                DispPath = ""
            End If
        End If
        If NewOutName <> "" Then
            CurrDir = NewOutPath & NewOutName
            If DispPath <> "" Then
                DispPath = DispPath & NewOutName
                HelpIDAllocate.CDLSave.FileName = NewOutName
            Else
                HelpIDAllocate.CDLSave.FileName = ""
            End If
        End If
        sX = ""
        ' ExcelFile and TabComma are set before the dialog opens, so they stay changed even if the
        ' user cancels.
        If OutputFileType = "EXCEL" Then
            ExcelFile = -1
            TabComma = ""
        End If
        sX = sX & "All files (*.*)|*.*"
        HelpIDAllocate.CDLSave.Filter = sX
        HelpIDAllocate.CDLSave.FilterIndex = 1
        If InStr(UCase(NewOutName), "CSV") Then
            HelpIDAllocate.CDLSave.FilterIndex = 2
        End If
        If HelpIDAllocate.CDLSave.ShowDialog = DialogResult.OK Then
            ' Pressing OK with an empty name also returns 0 and sets ExitOkay False.
            If HelpIDAllocate.CDLSave.FileName = "" Then
                iRslt = 0
                ExitOkay = False
                Exit Sub
            End If
            sNewFile = HelpIDAllocate.CDLSave.FileName
            Dim lenSNewFile As Short
            lenSNewFile = Len(sNewFile)
            ' Searching backward for the last "\" or "/" leaves ChkPath at 0 when there is none, and
            ' then the whole name is used.
            For ChkPath = lenSNewFile To 1 Step -1
                sX = Mid(sNewFile, ChkPath, 1)
                If sX = "\" Or sX = "/" Then Exit For
            Next ChkPath
            ' When the returned name has no folder part, NewOutPath keeps its earlier value.
            If ChkPath Then
                NewOutPath = Left(sNewFile, ChkPath)
                NewOutName = Mid(sNewFile, ChkPath + 1)
            Else
                NewOutName = sNewFile
            End If
            '** Embedded period fix **'
            N = 0
            ' Everything from the last period on is removed, so "report.v2.csv" becomes
            ' "report.v2" and the extension is rebuilt below from OutputFileType.
            For I = 1 To Len(NewOutName)
                If Mid(NewOutName, I, 1) = "." Then N = I
            Next I
            If N > 0 Then NewOutName = Left(NewOutName, N - 1)
            If OutputFileType = "EXCEL" Then
                ' Excel names get ".XLS" when Excel2003 is set and ".XLSX" otherwise. A name cut
                ' to "book.xls" above already ends in ".XLS" and is left as it is under Excel2003.
                If Excel2003 And UCase(Right(NewOutName, 4)) <> ".XLS" Then
                    NewOutName &= ".XLS"
                End If
                If (Not Excel2003) And UCase(Right(NewOutName, 5)) <> ".XLSX" Then
                    NewOutName &= ".XLSX"
                End If
            Else
                N = InStr(NewOutName, ".")
                ' TXT and CSV always get their extension appended, so "report.v2" becomes
                ' "report.v2.TXT". Other types get no extension.
                If N = 0 Or OutputFileType = "TXT" Or OutputFileType = "CSV" Then
                    If OutputFileType = "TXT" And UCase(Right(NewOutName, 4)) <> ".TXT" Then
                        NewOutName &= ".TXT"
                    End If
                    If OutputFileType = "CSV" And UCase(Right(NewOutName, 4)) <> ".CSV" Then
                        NewOutName &= ".CSV"
                    End If
                End If
            End If
            ' -1 tells the caller that NewOutName, and NewOutPath when a folder was returned, hold
            ' the chosen file.
            iRslt = -1
        Else
            iRslt = 0
            Exit Sub
        End If
        Exit Sub
ErrDelA:
        iRslt = 0
        If Err.Number = 2 Then
            Exit Sub
        End If
    End Sub
    '----------------------------------------------------------------------------------------'
End Module
