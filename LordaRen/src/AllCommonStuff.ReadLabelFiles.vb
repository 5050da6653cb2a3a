' Loads one of three label layout settings files from the program data folder into module-level
' label variables, first writing a file of default lines when it is missing. Each ReadLabelFileN
' takes the same steps in order. It creates the file if needed through PrintNewLabelSettingLines,
' resets every setting through InitialiseLabelSettings, passes each line to AssignLabelSettings
' through ReadLabelSettingLines, and then records N in LabelFileOpen and LabelFormat. All reading
' and writing goes through VB file number 1, so that number must not already be open when these
' run. Settings not assigned from the file keep the values InitialiseLabelSettings gave them.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports AustralianStateAbbreviations
Imports LordaRen.AddressFormat
Partial Module AllCommonStuff

    Public Sub ReadLabelFile1()
        ' A default file is written only when none exists, so an existing file is never
        ' overwritten here.
        If Not My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings1.Txt") Then
            Try
                ' OpenMode.Output creates the file on number 1. PrintNewLabelSettingLines writes
                ' to that number without opening it itself, so this open must come first.
                FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings1.Txt", OpenMode.Output)
                'Write to file
                LabelFormat = 1
                ' LabelFormat is set before the call because one of the written lines is built
                ' from it, giving LabelFormat=1 here.
                PrintNewLabelSettingLines()
                FileClose(1)  ' Close file.
            Catch ex As Exception
                ' sX is a module-level string that ReadLabelSettingLines also reuses for each line
                ' it reads.
                sX = "Unable to create a file SK2LabelSettings in folder C:\ProgramData" + vbCrLf
                sX = sX + "   Please check that the folder is write enabled - Permissions = Full Control "
                iMsgR = MsgBox(sX, vbOKCancel, "Program Data folder")
                ' Cancel leaves the previous settings and LabelFileOpen untouched. OK goes on with
                ' the defaults below even though the file was not created.
                If iMsgR <> vbOK Then FileClose(1) : Exit Sub
            End Try
        End If
        ' The reset runs before the read so that values from a previously loaded settings file do
        ' not carry over. It also sets LabelFormat to 0, which is why LabelFormat is assigned
        ' again at the end.
        InitialiseLabelSettings()
        ' The file is checked again rather than assumed, because the create above can fail and
        ' still fall through to here.
        If My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings1.Txt") Then
            FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings1.Txt", OpenMode.Input)
            ReadLabelSettingLines()
            FileClose(1)   ' Close file.
        End If
        ' These are set after the read, so the routine's own number replaces whatever the file's
        ' LabelFormat line held. LabelFileOpen records which of the three files the current
        ' settings came from.
        LabelFileOpen = 1
        LabelFormat = 1
    End Sub
    ''' <summary>
    ''' Same steps as ReadLabelFile1, using the second settings file and format 2.
    ''' </summary>
    Public Sub ReadLabelFile2()
        If Not My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings2.Txt") Then
            Try
                FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings2.Txt", OpenMode.Output)
                'Write to file
                LabelFormat = 2
                PrintNewLabelSettingLines()
                FileClose(1)  ' Close file.
            Catch ex As Exception
                sX = "Unable to create a file SK2LabelSettings in folder C:\ProgramData" + vbCrLf
                sX = sX + "   Please check that the folder is write enabled - Permissions = Full Control "
                iMsgR = MsgBox(sX, vbOKCancel, "Program Data folder")
                ' As in ReadLabelFile1, Cancel leaves the earlier settings in place, while OK
                ' continues with the reset values and LabelFileOpen = 2.
                If iMsgR <> vbOK Then FileClose(1) : Exit Sub
            End Try
        End If
        InitialiseLabelSettings()
        If My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings2.Txt") Then
            FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings2.Txt", OpenMode.Input)
            ReadLabelSettingLines()
            FileClose(1)   ' Close file.
        End If
        LabelFileOpen = 2
        LabelFormat = 2
    End Sub
    ''' <summary>
    ''' Same steps as ReadLabelFile1, using the third settings file and format 3.
    ''' </summary>
    Public Sub ReadLabelFile3()
        If Not My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings3.Txt") Then
            Try
                FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings3.Txt", OpenMode.Output)
                'Write to file
                LabelFormat = 3
                PrintNewLabelSettingLines()
                FileClose(1)  ' Close file.
            Catch ex As Exception
                sX = "Unable to create a file SK2LabelSettings in folder C:\ProgramData" + vbCrLf
                sX = sX + "   Please check that the folder is write enabled - Permissions = Full Control "
                iMsgR = MsgBox(sX, vbOKCancel, "Program Data folder")
                If iMsgR <> vbOK Then FileClose(1) : Exit Sub
            End Try
        End If
        InitialiseLabelSettings()
        If My.Computer.FileSystem.FileExists(ProgramDataFolder + "\SK2LabelSettings3.Txt") Then
            FileOpen(1, FixPath(ProgramDataFolder) + "SK2LabelSettings3.Txt", OpenMode.Input)
            ReadLabelSettingLines()
            FileClose(1)   ' Close file.
        End If
        LabelFileOpen = 3
        LabelFormat = 3
    End Sub

    ''' <summary>
    ''' Writes the contents of a new settings file as 41 Key=Value lines. Keys left empty after the
    ''' equals sign are for AssignLabelSettings to handle. ReadLabelSettingLines reads at most 41
    ''' lines back, so adding a key here also needs another read step there.
    ''' </summary>
    Private Sub PrintNewLabelSettingLines()
        PrintLine(1, "LabelsperRow=2")
        PrintLine(1, "LabelsperColumn=8")
        PrintLine(1, "LblFontSize=12")
        PrintLine(1, "LblFontBold=")
        PrintLine(1, "LblNameTab=")
        PrintLine(1, "LblCodeGap=")
        PrintLine(1, "LblNameGap=")
        PrintLine(1, "LblTopMargin=")
        PrintLine(1, "LblLeftMargin=")
        PrintLine(1, "LblHeight=")
        PrintLine(1, "LblWidth=")
        PrintLine(1, "LblAlignment=")
        PrintLine(1, "LblHeadingWidth=")
        PrintLine(1, "LblConvertPrice=")
        PrintLine(1, "LinesPerLabel=")     ' NOT NEEDED NOW
        PrintLine(1, "LblLineHeight=")
        PrintLine(1, "LabelLineDetail1=")
        PrintLine(1, "LabelLineDetail2=")
        PrintLine(1, "LabelLineDetail3=")
        PrintLine(1, "LabelLineDetail4=")
        PrintLine(1, "LabelLineDetail5=")
        PrintLine(1, "LabelLineDetail6=")
        PrintLine(1, "LabelBarCodeSource=")
        PrintLine(1, "LabelBCHeight=40")
        PrintLine(1, "LabelBCWidth=150")
        PrintLine(1, "LabelText1=")
        PrintLine(1, "LabelText2=")
        ' The only line whose value depends on the caller. For ReadLabelFile2, LabelFormat is 2,
        ' so this writes LabelFormat=2.
        PrintLine(1, "LabelFormat=" & CStr(LabelFormat))
        PrintLine(1, "LabelFormatName=")
        PrintLine(1, "LabelGap=20")
        PrintLine(1, "LabelIndent=10")
        ' A height of 297 and a width of 210 are A4 portrait in millimetres, the same values
        ' InitialiseLabelSettings uses.
        PrintLine(1, "LabelPaperSizeHeight=297")
        PrintLine(1, "LabelPaperSizeWidth=210")
        PrintLine(1, "LabelPaperSize=")    ' SELECT A4 or Other
        PrintLine(1, "LabelPriceInclusive=-1")
        PrintLine(1, "LabelPrinterName=")
        PrintLine(1, "LabelPrinterType=S")
        PrintLine(1, "LabelXLColumnWidth=40")
        PrintLine(1, "LabelXLRowHeight=15")
        PrintLine(1, "LabelXLRowIncrement=1")
        PrintLine(1, "LabelXLLineIncrement=10")
    End Sub
    ''' <summary>
    ''' Reads the file already open on number 1 one line at a time, up to 41 lines, and hands each
    ''' raw line to AssignLabelSettings, which decides which setting it sets. Each step checks EOF
    ''' first, so a shorter file simply stops early without error, and any line after the 41st is
    ''' never read. This routine does not depend on which key sits on which line.
    ''' </summary>
    Private Sub ReadLabelSettingLines()
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
        ' This is the 41st and last read, matching the 41 lines PrintNewLabelSettingLines writes.
        If EOF(1) = False Then
            sX = LineInput(1)
            AssignLabelSettings(sX)
        End If
    End Sub
    ''' <summary>
    ''' Resets every label setting to a fixed value before a file is read. Some of these match what
    ''' a new file contains: barcode 40 by 150, gap 20, indent 10, paper 297 by 210, price inclusive
    ''' -1 and printer type S. Others do not. Labels per row, labels per column, font size and the
    ''' four XL values start at 0 here, although a new file writes 2, 8, 12, 40, 15, 1 and 10 for
    ''' them.
    ''' </summary>
    Public Sub InitialiseLabelSettings()
        LblsPerRow = 0
        LblsPerCol = 0
        LblFontSize = 0
        LblFontBold = 0
        LblNameTab = 0
        LblCodeGap = 0
        LblNameGap = 0
        LblTopMargin = 0
        LblLeftMargin = 0
        LblHeight = 0
        LblWidth = 0
        LblAlignment = ""
        LblHeadingWidth = 0
        LblConvertPrice = 0
        LblLineHeight = 0
        LabelLineDetail1 = ""
        LabelLineDetail2 = ""
        LabelLineDetail3 = ""
        LabelLineDetail4 = ""
        LabelLineDetail5 = ""
        LabelLineDetail6 = ""
        LabelBarCodeSource = ""
        LabelBCHeight = 40
        LabelBCWidth = 150
        LabelText1 = ""
        LabelText2 = ""
        ' This stays 0 until the calling ReadLabelFileN assigns its own number after the read.
        LabelFormat = 0
        LabelFormatName = ""
        LabelGap = 20
        LabelIndent = 10
        LabelLinesPerLabel = 0
        LabelPaperSizeHeight = 297
        LabelPaperSizeWidth = 210
        LabelPaperSize = ""
        LabelPriceInclusive = -1
        LabelPrinterName = ""
        LabelPrinterType = "S"
        ' These four start at 0, unlike the 40, 15, 1 and 10 written to a new file, so they take
        ' those values only when the file provides them.
        LabelXLColumnWidth = 0
        LabelXLRowHeight = 0
        LabelXLRowIncrement = 0
        LabelXLLineIncrement = 0
    End Sub

End Module
