' Writes module-wide settings and results out to files and reports on them. Label layout settings
' go to one of three numbered text files, user access entries go encrypted to a text file, and
' account groups go to an Excel sheet. MainWrapup ends a report by closing whatever output was
' opened, telling the user where the file went and optionally opening it. The routines share file
' number 1 and the module's Excel application, workbook and sheet variables, so each open must be
' closed before another routine reuses them.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Drawing.Printing
Imports System.Printing
Imports System.Management
Imports System.Math
Imports System.Net.Mail
Imports System.Data.SqlClient

Partial Module AllCommonStuff

    ''' <summary>
    ''' The three WriteLabelFile routines differ only in the file name and the number stored in
    ''' LastLabelFormatUsed. OpenMode.Output replaces any existing file, and LabelFileOpen is
    ''' cleared once the file is closed.
    ''' </summary>
    Public Sub WriteLabelFile1()
        FileOpen(1, ProgramDataFolder & "\SK2LabelSettings1.Txt", OpenMode.Output)
        PrintLabelSettingLines()
        FileClose(1)
        LabelFileOpen = 0
        LastLabelFormatUsed = 1
    End Sub
    Public Sub WriteLabelFile2()
        FileOpen(1, ProgramDataFolder & "\SK2LabelSettings2.Txt", OpenMode.Output)
        PrintLabelSettingLines()
        FileClose(1)
        LabelFileOpen = 0
        LastLabelFormatUsed = 2
    End Sub
    Public Sub WriteLabelFile3()
        FileOpen(1, ProgramDataFolder & "\SK2LabelSettings3.Txt", OpenMode.Output)
        PrintLabelSettingLines()
        FileClose(1)
        LabelFileOpen = 0
        LastLabelFormatUsed = 3
    End Sub
    ''' <summary>
    ''' Writes to file number 1, so the caller must already have it open for output. Each line is
    ''' "Key=value". Str gives non-negative numbers a leading space, which LTrim removes, so a
    ''' LblsPerRow of 3 is written as "LabelsperRow=3". The other values are appended as they stand.
    ''' </summary>
    Private Sub PrintLabelSettingLines()
        PrintLine(1, "LabelsperRow=" & LTrim(Str(LblsPerRow)))
        PrintLine(1, "LabelsperColumn=" & LTrim(Str(LblsPerCol)))
        PrintLine(1, "LblFontSize=" & LTrim(Str(LblFontSize)))
        PrintLine(1, "LblFontBold=" & LTrim(Str(LblFontBold)))
        PrintLine(1, "LblNameTab=" & LTrim(Str(LblNameTab)))
        PrintLine(1, "LblCodeGap=" & LTrim(Str(LblCodeGap)))
        PrintLine(1, "LblNameGap=" & LTrim(Str(LblNameGap)))
        PrintLine(1, "LblTopMargin=" & LTrim(Str(LblTopMargin)))
        PrintLine(1, "LblLeftMargin=" & LTrim(Str(LblLeftMargin)))
        PrintLine(1, "LblHeight=" & LTrim(Str(LblHeight)))
        PrintLine(1, "LblWidth=" & LTrim(Str(LblWidth)))
        PrintLine(1, "LblAlignment=" & LblAlignment)
        PrintLine(1, "LblHeadingWidth=" & LTrim(Str(LblHeadingWidth)))
        PrintLine(1, "LblConvertPrice=" & LblConvertPrice)
        PrintLine(1, "LblLineHeight=" & LblLineHeight)
        PrintLine(1, "LabelLineDetail1=" & LabelLineDetail1)
        PrintLine(1, "LabelLineDetail2=" & LabelLineDetail2)
        PrintLine(1, "LabelLineDetail3=" & LabelLineDetail3)
        PrintLine(1, "LabelLineDetail4=" & LabelLineDetail4)
        PrintLine(1, "LabelLineDetail5=" & LabelLineDetail5)
        PrintLine(1, "LabelLineDetail6=" & LabelLineDetail6)
        PrintLine(1, "LabelBarCodeSource=" & LabelBarCodeSource)
        PrintLine(1, "LabelBCHeight=" & LabelBCHeight)
        PrintLine(1, "LabelBCWidth=" & LabelBCWidth)
        PrintLine(1, "LabelText1=" & LabelText1)
        PrintLine(1, "LabelText2=" & LabelText2)
        PrintLine(1, "LabelFormat=" & LabelFormat)
        PrintLine(1, "LabelFormatName=" & LabelFormatName)
        PrintLine(1, "LabelGap=" & LabelGap)
        PrintLine(1, "LabelIndent=" & LabelIndent)
        PrintLine(1, "LabelLinesPerLabel=" & LabelLinesPerLabel)
        PrintLine(1, "LabelPaperSizeHeight=" & LabelPaperSizeHeight)
        PrintLine(1, "LabelPaperSizeWidth=" & LabelPaperSizeWidth)
        PrintLine(1, "LabelPaperSize=" & LabelPaperSize)
        PrintLine(1, "LabelPriceInclusive=" & LabelPriceInclusive)
        PrintLine(1, "LabelPrinterName=" & LabelPrinterName)
        PrintLine(1, "LabelPrinterType=" & LabelPrinterType)
        PrintLine(1, "LabelXLColumnWidth=" & LabelXLColumnWidth)
        PrintLine(1, "LabelXLRowHeight=" & LabelXLRowHeight)
        PrintLine(1, "LabelXLRowIncrement=" & LabelXLRowIncrement)
        PrintLine(1, "LabelXLLineIncrement=" & LabelXLLineIncrement)

    End Sub
    Public Sub WriteAccessFile()
        FileOpen(1, ProgramDataFolder & "\SKUserAccess.txt", OpenMode.Output)
        ' One encrypted line is written per user, holding the name and report joined by a comma.
        ' If TotUserSub is 0, the file is left empty.
        For I = 1 To TotUserSub
            sX = UserIDName(I) & "," & UserIDReport(I)
            sX1 = MYOBODBC.Encrypt(sX)
            PrintLine(1, sX1)
        Next I
        FileClose(1)

    End Sub
    Public Sub WriteTrdAcFile()
        Dim sGroup As String
        PrintToFile = -1
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then
            ' Maps a part's position to a column letter, so part 1 goes to "A" and part 12 to "L".
            sTxt = "ABCDEFGHIJKL"
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = -1 ' this tells the system Excel is open
            XLWS.Cells(XLRow, "B").Value = "Trading Account Codes for Sidekick Reports"
            ' The heading is in row 1, row 2 is left blank, and groups start at row 3, one row
            ' each.
            XLRow = 3
            For I = 1 To TotalGroups
                sGroup = AccountGroup(I)
                J = 0
' Splits the group at each comma, writing one part per column. For example, "Sales,4-1000,Income"
' puts "Sales" in A, "4-1000" in B and "Income" in C. When N is 0, the last part has been written
' and the loop ends.
Part1:
                N = InStr(sGroup, ",") 'Is it the last division ?
                If N > 0 Then 'It is not the last division
                    sX = Left(sGroup, N - 1)
                    sGroup = Mid(sGroup, N + 1)
                Else 'It is the last division
                    sX = sGroup
                End If
                J = J + 1 'Next column in the row
                sCol = Mid(sTxt, J, 1)
                XLWS.Cells(XLRow, sCol).Value = sX
                If N <> 0 Then
                    GoTo Part1
                End If
                XLRow = XLRow + 1
            Next I
        Else
            'Nothing entered by user - just quit immediately
        End If
        'close the xl file
        CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)
        ' No message is shown for printer or preview output.
        If OutputFileAction = "PRINTER" Or OutputFileAction = "PREVIEW" Then
            'do nothing here
        Else
            If OutputFileAction = "EXCEL" Then sX = "An Excel"
            If OutputFileAction = "PDF" Then sX = "A PDF"
            ' The message appears only when the close result is true and at least one row was
            ' reached.
            If iRslt And XLRow > 0 Then
                ' A ".CSV" extension is blanked so that it is not appended in the file name line.
                If OutputFileExtension = ".CSV" Then
                    OutputFileExtension = ""
                End If
                sX = sX & " file has been created as follows:" & vbCrLf & vbCrLf
                sX = sX & "File Name   " & OutputFileName & OutputFileExtension & vbCrLf & vbCrLf  'the extension is shown as part of the file name
                sX = sX & "Folder         " & OutputFilePath & vbCrLf & vbCrLf
                iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Data File Created")
            End If
        End If

    End Sub
    Public Sub MainWrapup()
        ' Resets the body font size for the next report.
        BodyFont = 9
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' Without a path or name, clearing the type stops the Excel and TAB save steps below. A
        ' CSV can still pass through CSVFile.
        If OutputFilePath = "" Or OutputFileName = "" Then
            OutputFileType = ""
        End If
        If PrintToFile And (OutputFileType = "EXCEL" Or CSVFile = True Or OutputFileType = "TAB") Then
            If OutputFileType = "EXCEL" Then
                ' Moves past the total line so that it is counted before the workbook is closed.
                XLRow = XLRow + 1 'add one to the row to include the last line - the total line
                CloseOutputFile(XLAPP, XLWB, XLWS, OutputFilePath, OutputFileName, iRslt)
            Else 'CSV
                ' With no arguments, FileClose closes every file opened by FileOpen. iRslt is then
                ' set to -1 so that success is reported.
                FileClose()
                iRslt = -1
            End If

            If OutputFileAction = "PRINTER" Or OutputFileAction = "PREVIEW" Then
            Else
                If OutputFileAction = "EXCEL" Then sX1 = "An Excel"
                If OutputFileAction = "PDF" Then sX1 = "A PDF"
                If CSVFile Then
                    sX1 = "A CSV"
                    ' A CSV with no extension is given ".CSV" as a default.
                    If OutputFileExtension = "" Then OutputFileExtension = ".CSV"
                End If
                If iRslt And SomethingPrinted Then
                    sX = sX1 & " file has been created as follows:" & vbCrLf & vbCrLf
                    sX = sX & "File Name   " & OutputFileName & vbCrLf & vbCrLf
                    sX = sX & "Folder         " & OutputFilePath & vbCrLf & vbCrLf
                    iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly, "Data File Created")
                End If
                If OutputFileAction = "EXCEL" And SomethingPrinted Then
                    ' Reopens the saved workbook in a new, visible Excel instance. The path and
                    ' name are joined with no separator added.
                    If Not LeaveExcelClosed Then
                        XLAPP = New Excel.Application
                        XLWB = XLAPP.Workbooks.Open(OutputFilePath + OutputFileName)
                        XLWS = XLWB.Worksheets(1)
                        XLAPP.Visible = True
                    End If
                End If
                If OutputFileAction = "PDF" And SomethingPrinted Then
                    If Not LeaveExcelClosed Then
                        ' Opens the PDF with whatever program the system associates with it.
                        Process.Start(OutputFilePath + OutputFileName)
                    End If
                End If
            End If
        End If
        ' CSVFile is cleared so the next report does not inherit CSV mode.
        CSVFile = False
        Main_Form.ResetPanelOne()
    End Sub

    ''' <summary>
    ''' Numbers the currencies by their standard three-letter codes, from 0 to 13.
    ''' </summary>
    Public Enum ECurrency As Integer
        AUD = 0
        GBP = 1
        CAD = 2
        CNY = 3
        EUR = 4
        FJD = 5
        HKD = 6
        JPY = 7
        NZD = 8
        WST = 9
        SGD = 10
        CHF = 11
        USD = 12
        VND = 13
    End Enum

End Module
