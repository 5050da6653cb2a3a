' Loads groups of trading account codes from the first worksheet of an Excel workbook and shows
' them in a ten-column grid, with two columns each for codes starting 4, 5, 6, 8 and 9. ReadTrdAcs
' encodes each qualifying sheet row as a fixed 70-character record in the shared AccountGroup
' array. CopytoCopy splits those records into the AcGroupCopy matrix, and FillGridCells turns each
' matrix column into one grid row, so the three must run in that order. Choosing another file
' through the FilePath form reruns the same chain. Exit stores the edited heading before calling
' WriteSysFile.
Imports System.Runtime.InteropServices

Friend Class TradingAcs
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The first index is the code's position within its group (index 0 is never filled); the
    ''' second is the group number, 1 to TotalGroups.
    ''' </summary>
    Private AcGroupCopy(,) As String
    ''' <summary>
    ''' Holds the ten cells of the grid row being built, at indices 1 to 10; index 0 is unused.
    ''' </summary>
    Private ColText() As String
    Public TradingAcName As String
    Private UsingMouse As Boolean
    Private Highest As String
    Private sFstDigit As String
    ''' <summary>
    ''' These are per-row counts of codes by leading digit; only the first two codes of each digit
    ''' reach the grid.
    ''' </summary>
    Private NbrFours As Short
    Private NbrFives As Short
    Private NbrSixes As Short
    Private NbrEights As Short
    Private NbrNines As Short
    Private sGroup As String
    Private TotalCopyGroups As Short
    ''' <summary>
    ''' Set to -1 once ReadTrdAcs finds a starting row, otherwise 0.
    ''' </summary>
    Private TRDACFileOkay As Short


    Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        TargetPath = TRDACPath
        TargetFile = TRDACFile
        TargetType = "XLS"
        LblFile2.Text = TRDACFile
        FilePath.Text = "Trading Account Groups"
        ' The picker exchanges values through the shared TargetPath and TargetFile, so they are
        ' set before this call and read back after it.
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile2.Text = TargetFile
        TRDACPath = TargetPath
        TRDACFile = TargetFile
        ReadTrdAcs()
        CopytoCopy()
    End Sub

    Private Sub TradingAcs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        If TradingAcName = "" Then
            TradingAcName = "Trading Accounts"
        End If
        TradingTerm.Text = TradingAcName
        MaxGroupSub = 50
        LblFile2.Text = TRDACFile
        ' With no stored file name, nothing is read and the grid stays empty.
        If TRDACFile <> "" Then
            ReadTrdAcs()
            CopytoCopy()
            FillGridCells()
        End If
    End Sub


    ' Purpose: Copies account numbers from the AccountGroup array
    '          of strings into the AcGroupCopy array or groups.
    '    Input AccountGroup( 1 -  x )
    ' Output AcGroupCopy(10, 1: x )
    Private Sub CopytoCopy()
        ' Four fixed commas plus one inner comma per slot give at most nine separators, so a
        ' record yields at most ten pieces, well inside the 12 rows.
        ReDim AcGroupCopy(12, TotalGroups)       ' 13 accounts per group
        For I = 1 To TotalGroups       ' for all groups
            ' Position 70 holds the digit stored by ReadTrdAcs, so it is cut off before splitting.
            sGroup = Microsoft.VisualBasic.Left(AccountGroup(I), 69)       ' one group, without the sort digit at 70
            J = 0
            Do
                ' For "4-1000,4-1200,5-1100,5-1300," followed by three empty slots, the pieces are
                ' the four codes, then 13 spaces for each empty slot except the last, then an
                ' empty string once RTrim has stripped the final slot.
                N = InStr(sGroup, ",")
                If N > 0 Then                 ' multiple accounts in group
                    sX = Strings.Left(sGroup, N - 1)     ' from start up to comma
                    sGroup = RTrim(Mid(sGroup, N + 1))  ' from after comma till end
                Else
                    sX = sGroup
                End If
                J = J + 1
                AcGroupCopy(J, I) = sX
                If N = 0 Then Exit Do
            Loop
        Next I
        TotalCopyGroups = TotalGroups
    End Sub


    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' The edited heading is captured before WriteSysFile runs; Cancel closes without either
        ' step.
        TradingAcName = TradingTerm.Text
        WriteSysFile()
        Me.Close()
    End Sub

    ' Purpose: To fill the 10 columns in the DataGrid with
    '          the Account numbers of each of 10 different
    '          groups that may or may not exist in the TradingAcFile
    '          Input = AcGroupCopy
    Private Sub FillGridCells()
        ' A fresh array per fill; FillGridCells clears it again for each group.
        ReDim ColText(10)
        DG.Rows.Clear()
        N = 0
        ' This depends on CopytoCopy having sized AcGroupCopy for the current TotalGroups.
        For K As Short = 1 To TotalGroups
            J = 0
            NbrFours = 0
            NbrFives = 0
            NbrSixes = 0
            NbrEights = 0
            NbrNines = 0
            For I = 1 To 10
                ColText(I) = ""
            Next I
RePeat:
            J = J + 1
            ' J reaches 11 only after ten codes have been read, which is the most a record can
            ' hold.
            If J = 11 Then GoTo AddRows        ' if already 10 accounts, or
            sX = AcGroupCopy(J, K)             ' await next account in group
            ' An empty piece ends the group, while space-only pieces fall through because their
            ' first character matches no digit.
            If sX = "" Then GoTo AddRows       ' Exit once empty elements
            sFstDigit = Strings.Left(sX, 1)            ' 1st digit of account

            ' Put number of first type of account to be listed in col 1
            ' 4-1000 Income
            If sFstDigit = "4" Then
                NbrFours = NbrFours + 1
                If NbrFours < 3 Then ColText(NbrFours) = sX
            End If

            ' 5-1000 Cost of sales
            If sFstDigit = "5" Then
                NbrFives = NbrFives + 1
                If NbrFives < 3 Then ColText(NbrFives + 2) = sX
            End If

            ' 6-1000 operating Expense
            If sFstDigit = "6" Then
                NbrSixes = NbrSixes + 1
                If NbrSixes < 3 Then ColText(NbrSixes + 4) = sX
            End If
            ' 7-1000 Other revenue  NO OTHER REVENUE reserved for future use
            If sFstDigit = "8" Then
                NbrEights = NbrEights + 1
                If NbrEights < 3 Then ColText(NbrEights + 6) = sX
            End If

            ' 9-1000 Other Expense account
            If sFstDigit = "9" Then
                NbrNines = NbrNines + 1
                If NbrNines < 3 Then ColText(NbrNines + 8) = sX
            End If
            GoTo RePeat
AddRows:
            ' One row is added per group, even when no cell was filled.
            DG.Rows.Add(ColText(1), ColText(2), ColText(3), ColText(4),
                        ColText(5), ColText(6), ColText(7), ColText(8), ColText(9), ColText(10))
        Next K


    End Sub

    ' Purpose To open the Trading Account file and load accounts into the 
    '             AccountGroup array.
    ' Input  = None
    ' Output = AccountGroup( 1 -  x )
    Sub ReadTrdAcs()
        ' This local array shadows the form field and holds the raw cells of the current sheet
        ' row.
        Dim ColText() As String
        Dim sRec As String
        Dim Sheets As Short
        Dim Sht As Short
        ReDim ColText(10)
        ' Resetting TotalGroups and AccountGroup makes a reread replace the earlier groups rather
        ' than add to them.
        TotalGroups = 0                    ' start from top
        ReDim AccountGroup(TotalGroups)
        TRDACFileOkay = 0
        ExitOkay = False
        ' On a missing file, TotalGroups stays 0, so CopytoCopy and FillGridCells produce an empty
        ' grid.
        If Not FileExists((TRDACPath & TRDACFile), GotError) Then
            sTxt = "The Trading account file " & TRDACFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, , "File not found")
        Else
            XLAPP = New Microsoft.Office.Interop.Excel.Application
            XLWS = Nothing
            Try
            XLWB = XLAPP.Workbooks.Open(TRDACPath & TRDACFile)
            Sheets = XLWB.Worksheets.Count
            ' The worksheet count is overwritten, so only the first sheet is read and the loop
            ' runs once.
            Sheets = 1
            Sht = 0
            RecCount = 0
            Do
                Sht = Sht + 1
                XLWS = XLWB.Worksheets(Sht)
                LastRow = XLWS.Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Row
                LastCol = XLWS.Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Column
                Started = 0
                ' A fixed window of rows 1-50 and columns 1-10 is scanned, whatever the sheet's
                ' used range.
                For RowNbr = 1 To 50
                    For ColNbr = 1 To 10
                        ' Empty cells give Nothing, which VB string comparison treats as equal to
                        ' "", so the later <> "" test skips them.
                        ColText(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                    Next ColNbr
                    ' Rows above the first one whose column 1 starts with "4-" or "5-" are
                    ' ignored. Every later row is encoded, and text rows simply yield no codes.
                    If Not Started Then
                        sTxt = ColText(1)
                        sX = Strings.Left(sTxt, 2)
                        If sX = "4-" Or sX = "5-" Then Started = -1
                    End If
                    If Started Then
                        ' Recode the group ready to enter into AccountGroup array
                        sRec = Space(70)    ' Eg "4-1000,4-1200,5-1100," max 10 numbers in each group
                        Highest = ""        ' With 6-3300 at end to replace "," if exists
                        ' (  Numbers one to ten) max 10 numbers
                        Mid$(sRec, 14, 1) = ","
                        Mid$(sRec, 28, 1) = ","
                        Mid$(sRec, 42, 1) = ","
                        Mid$(sRec, 56, 1) = ","
                        sTxt = ""
                        For ColNbr = 1 To 10                ' Cols1 to 10
                            If ColText(ColNbr) <> "" Then
                                sX = LTrim(ColText(ColNbr))
                                If sX <> "" Then
                                    ' A code is accepted only if it has six characters with a
                                    ' hyphen second and passes CheckNoAlpha; rejected cells do not
                                    ' disturb the pairing.
                                    If Len(sX) = 6 And Mid(sX, 2, 1) = "-" Then
                                        If CheckNoAlpha(sX) Then
                                            ' Codes are paired in column order. The first waits in
                                            ' sTxt, and the pair is written only when a second
                                            ' code joins it, into the slot chosen by the first
                                            ' code's digit. For example, "6-3300" then "6-3400"
                                            ' puts "6-3300,6-3400" at 29-41 and sets Highest to
                                            ' "6".
                                            If sTxt = "" Then
                                                sTxt = sX
                                            Else
                                                sTxt = sTxt & "," & sX
                                                sChr = Mid(sTxt, 1, 1)
                                                If sChr = "4" Then
                                                    Mid$(sRec, 1, 13) = sTxt
                                                    Highest = "4"
                                                End If
                                                If sChr = "5" Then
                                                    Mid$(sRec, 15, 13) = sTxt
                                                    Highest = "5"
                                                End If
                                                If sChr = "6" Then
                                                    Mid$(sRec, 29, 13) = sTxt
                                                    Highest = "6"
                                                End If
                                                If sChr = "8" Then
                                                    Mid$(sRec, 43, 13) = sTxt
                                                    Highest = "8"
                                                End If
                                                If sChr = "9" Then
                                                    Mid$(sRec, 57, 13) = sTxt
                                                    Highest = "9"
                                                End If
                                                sTxt = ""
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next ColNbr
                        ' Highest holds the digit of the last pair placed in this row.
                        Mid$(sRec, 70, 1) = Highest   ' store the highest account - 4,5,6,8,9 for sort purposes
                        ' A blank record contains no hyphen, so rows where no pair was placed are
                        ' not stored.
                        N = InStr(sRec, "-")
                        If N > 0 Then
                            TotalGroups = TotalGroups + 1 ' load into AccountGroup array
                            ReDim Preserve AccountGroup(TotalGroups)
                            AccountGroup(TotalGroups) = sRec    ' stored
                            sRec = Space(70)                ' for next record
                            ' (  Numbers one to ten) max 10 numbers
                            Mid$(sRec, 14, 1) = ","
                            Mid$(sRec, 28, 1) = ","
                            Mid$(sRec, 42, 1) = ","
                            Mid$(sRec, 56, 1) = ","
                        End If
                    End If

                Next RowNbr
            Loop While Sht < Sheets
            ' The file counts as valid once a starting row was found, even if no group was stored.
            If Started Then
                TRDACFileOkay = -1
                ExitOkay = True                  ' no errors
            Else
                sTxt = "Invalid format for Trading Account file." & vbCrLf
                sTxt = sTxt & vbCrLf & "Account codes required eg 4-1000 "
                sTxt = sTxt & " " & vbCrLf
                sX = "External file for Trading Accounts"
                iMsgR = MsgBox(sTxt, , sX)
                ExitOkay = False
            End If
            Finally
                '******* close the spreadsheet *********************************
                If XLWS IsNot Nothing AndAlso Marshal.IsComObject(XLWS) Then Marshal.ReleaseComObject(XLWS)
                XLWS = Nothing
                If XLWB IsNot Nothing Then XLWB.Close()
                XLWB = Nothing
                XLAPP.Quit()
                XLAPP = Nothing
            End Try
        End If
    End Sub

    Private Sub XXTradingAcs_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' This is the click handler wired by Handles. It lets the user choose a file, then rereads it,
    ''' resplits the groups and refills the grid.
    ''' </summary>
    Private Sub CmdFile2_Click_1(sender As Object, e As EventArgs) Handles CmdFile2.Click
        TargetPath = TRDACPath
        TargetFile = TRDACFile
        TargetType = "XLS"
        LblFile2.Text = TRDACFile
        FilePath.Text = "Trading Account Groups"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile2.Text = TargetFile
        TRDACPath = TargetPath
        TRDACFile = TargetFile
        ReadTrdAcs()
        CopytoCopy()
        FillGridCells()
    End Sub
End Class
