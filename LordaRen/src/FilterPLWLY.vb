' A dialog that gathers filter settings for a profit-and-loss report with a budget comparison
' column. On Load it fills its controls from shared variables, and the Exit_Renamed button writes
' the settings back. If an Excel budget source is chosen, that button first checks the budget file
' name, then shows PrintOptions modally. ExitOkay tells the caller whether to go on: Command1 sets
' it False, and this form sets it True only after PrintOptions returns with it set. The budget
' file is picked by handing the current path and name to FilePath through the shared Target*
' variables.
Option Strict Off
Option Explicit On

Friend Class FilterPLWLY
	Inherits System.Windows.Forms.Form
    Public ExcludeBgtCols As Short
    ''' <summary>
    ''' Cancel path: TabComma is cleared and ExitOkay is set False, so the caller treats the dialog
    ''' as abandoned.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        TabComma = ""
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Flags are stored as -1 for on and 0 for off, so the Load handler can test them directly
        ' with If.
        If OptAll.Checked Then AllAccounts = -1 Else AllAccounts = 0
        If OptCash.Checked Then CashBasis = -1 Else CashBasis = 0
        If ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Then IncludeJournals = CShort(-1) Else IncludeJournals = 0
        If ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked Then IncludeGrandTots = CShort(-1) Else IncludeGrandTots = 0

        ExcludeBgtCols = 0
        ' If none of the four options is checked, BudgetColDiff keeps its earlier value.
        If OptAnnualBgt.Checked Then BudgetColDiff = CShort(1)
        If OptRemainingBgt.Checked Then BudgetColDiff = CShort(2)
        If OptRemainingAct.Checked Then BudgetColDiff = CShort(3)
        If OptLastYr.Checked Then BudgetColDiff = CShort(4)

        If ChkAcNbrs.CheckState Then PrintAcNbrs = -1 Else PrintAcNbrs = 0
        ' SelectedIndex is -1 when nothing is selected, which gives 0, and the next line turns
        ' that into 4. SelectedIndex 1 gives level 2.
        PrintLevel = CShort(CmbLevel.SelectedIndex + 1)
        If PrintLevel < 1 Or PrintLevel > 4 Then PrintLevel = 4
        UseJobLevel = PrintLevel

        If OptBgtExcel.Checked Then
            FileOkay = 0
            If GLBGTPath <> "" And GLBGTFile <> "" Then
                ' A name of four characters or fewer leaves FileOkay at 0, so it falls through to
                ' the invalid-name message.
                If Len(GLBGTFile) > 4 Then
                    ' The extension is taken from the last dot, so a name such as a.b.xls is
                    ' accepted.
                    N = InStrRev(GLBGTFile, ".")
                    If N > 0 Then
                        If UCase(Mid(GLBGTFile, N)) = ".XLS" Then
                            LblFile2.Text = GLBGTFile
                            FileOkay = -1
                        End If
                        If UCase(Mid(GLBGTFile, N)) = ".XLSX" Then
                            LblFile2.Text = GLBGTFile
                            FileOkay = -1
                        End If
                    End If
                    If FileOkay Then GLBudgetFileRqd = -1
                End If
                If FileOkay Then
                    ExcelInputFile = True
                Else
                    ExitOkay = False
                    GLBudgetFileRqd = 0
                    ' Every early Exit Sub leaves the form open so the user can correct the file
                    ' name.
                    N = MsgBox("Please provide a valid Budget file name (.xls or .xlsx)")
                    Exit Sub
                End If
            Else
                N = MsgBox("Please provide a Budget file name")
                Exit Sub
            End If
        Else
            GLBudgetFileRqd = 0
        End If

        ' If PrintOptions leaves ExitOkay False, this form stays open with the filters unchanged.
        PrintOptions.ShowDialog()
        If Not ExitOkay Then Exit Sub

        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterPLWLY_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Reverses the mapping made on accept, so reopening the dialog shows the settings last
        ' saved.
        If AllAccounts = 0 Then OptPL.Checked = True Else OptAll.Checked = True
        If CashBasis Then OptCash.Checked = True Else OptAccrual.Checked = True
        If IncludeJournals Then ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Else ChkGJ.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeGrandTots Then ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked Else ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Unchecked

        ' A BudgetColDiff of 0, meaning never set, shows as annual budget, the same as 1.
        If BudgetColDiff = 0 Then OptAnnualBgt.Checked = True
        If BudgetColDiff = 1 Then OptAnnualBgt.Checked = True
        If BudgetColDiff = 2 Then OptRemainingBgt.Checked = True
        If BudgetColDiff = 3 Then OptRemainingAct.Checked = True
        If BudgetColDiff = 4 Then OptLastYr.Checked = True

        If PrintAcNbrs Then ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Checked
        If GLBudgetFileRqd Then
            OptBgtExcel.Checked = True
            CmdFile2.Enabled = True
            LblFile2.Enabled = True
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
        End If
        ' The saved file name is shown only when a budget path is also saved.
        If GLBGTPath <> "" Then LblFile2.Text = GLBGTFile

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")

        ' UseJobLevel 1 to 4 maps to list index 0 to 3. An out-of-range level such as 0 or 7
        ' selects Level 4.
        N = UseJobLevel - 1
        If N < 0 Or N > 3 Then N = 3
        CmbLevel.Text = CStr(CmbLevel.Items(N))
        CmbLevel.Enabled = True ' don't need booklevel for this one
        HelpIDAllocate.AssignHelpID(N)
        HelpContextID = HelpContextID

    End Sub
    Private Sub OptAccrual_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAccrual.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so only the option becoming checked
        ' acts. Choosing accrual forces journals to be included.
        If eventSender.Checked Then
            If OptAccrual.Checked Then ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub
    Private Sub OptCash_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptCash.CheckedChanged
        ' Choosing cash basis only re-enables the journals box and leaves its state as it is.
        If eventSender.Checked Then
            If OptCash.Checked Then ChkGJ.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' FilePath is driven through the shared Target* variables. Its ChgFile_Click is called
    ''' directly, and whatever TargetPath and TargetFile hold afterwards becomes the saved budget
    ''' path and name.
    ''' </summary>
    Private Sub CmdFile2_Click(sender As Object, e As EventArgs) Handles CmdFile2.Click
        TargetPath = GLBGTPath
        TargetFile = GLBGTFile
        TargetType = "XLS"
        LblFile2.Text = GLBGTFile
        FilePath.Text = "Budget Comparison"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile2.Text = TargetFile
        GLBGTPath = TargetPath
        GLBGTFile = TargetFile
    End Sub

    ''' <summary>
    ''' These handlers ignore the Checked value and only enable or disable the file picker and its
    ''' label.
    ''' </summary>
    Private Sub OptBgtMYOB_CheckedChanged(sender As Object, e As EventArgs) Handles OptBgtMYOB.CheckedChanged
        CmdFile2.Enabled = False
        LblFile2.Enabled = False
    End Sub

    Private Sub OptBgtExcel_CheckedChanged(sender As Object, e As EventArgs) Handles OptBgtExcel.CheckedChanged
        CmdFile2.Enabled = True
        LblFile2.Enabled = True
    End Sub

    Private Sub FilterPLWLY_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        End If

        ' F1 opens the help topic for the current HelpContextID.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
