' Dialog for a budget comparison report: Load copies shared global settings into the controls, and
' the Exit_Renamed click writes the controls back into those globals. ExitOkay tells the caller
' the outcome: it is set True when the user confirms and False when Command1 or Escape cancels.
' Choosing an Excel budget needs a file name ending in .xls or .xlsx, which CmdFile2 obtains by
' passing the Target globals to the FilePath form. After saving, the PrintOptions dialog runs, and
' the form closes only if ExitOkay is still True afterwards.
Option Strict Off
Option Explicit On
Friend Class FilterBGTFC
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Kept between openings of the form so Load can show the last balance entered.
	''' </summary>
	Public OpeningBal As Decimal = 0D
    ''' <summary>
    ''' Holds a Boolean as a number: True is stored as -1, and Load treats any nonzero value as
    ''' checked.
    ''' </summary>
    Public PrintBalance As Short
    Private Sub ChkBalance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkBalance.CheckStateChanged

        ' The opening balance can only be typed in while the balance is printed; Load sets
        ' ChkBalance, which raises this handler when the state changes.
        If ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked Then
            LblBal.Enabled = True
            TxtOpBal.Enabled = True
        Else
            LblBal.Enabled = False
            TxtOpBal.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Cancels without saving any setting.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' Set first so the checks below can veto it, for example when the budget file is invalid.
        ExitOkay = True

        If OptAll.Checked = True Then
            AllAccounts = True
        Else
            AllAccounts = False
        End If

        If OptCash.Checked = True Then
            CashBasis = True
        Else
            CashBasis = False
        End If

        If ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeJournals = True
        Else
            IncludeJournals = False
        End If

        ' If none of the three options is checked, ColumnType keeps its earlier value.
        If OptAct.Checked = True Then
            ColumnType = "A"
        End If
        If OptBgt.Checked = True Then
            ColumnType = "B"
        End If
        If OptActBgt.Checked = True Then
            ColumnType = "AB"
        End If

        ' Unchecked is 0, and Checked (1) and Indeterminate (2) are nonzero after And with True
        ' (-1), so any state except unchecked sets the flag.
        If ChkAcNbrs.CheckState And True Then
            PrintAcNbrs = True
        Else
            PrintAcNbrs = False
        End If

        If ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked Then
            PrintBalance = True
        Else
            PrintBalance = False
        End If
        ' The text is read as a number in the current culture, so "1,000" gives 1000; otherwise Val
        ' reads only the leading number: "12abc" gives 12 and an empty box gives 0.
        If Not Decimal.TryParse(TxtOpBal.Text, OpeningBal) Then OpeningBal = Val(TxtOpBal.Text)

        If ChkConsolidate.Checked = True Then
            ConsolidateFiles = True
        Else
            ConsolidateFiles = False
        End If

        ' With no selection, SelectedIndex is -1, giving 0, which the range test turns into level
        ' 4.
        PrintLevel = CmbLevel.SelectedIndex + 1
        If PrintLevel < 1 Or PrintLevel > 4 Then
            PrintLevel = 4
        End If
        UseJobLevel = PrintLevel

        If OptBgtExcel.Checked Then
            FileOkay = False
            ' A blank path or file name shows the prompt and returns before PrintOptions, leaving
            ' the form open.
            If GLBGTPath <> "" And GLBGTFile <> "" Then
                ' Names of four characters or fewer skip the extension test, so FileOkay stays
                ' False.
                If Len(GLBGTFile) > 4 Then
                    ' InStrRev finds the last dot, so the extension test covers everything after it;
                    ' "a.xls" and "a.b.xls" both pass.
                    N = InStrRev(GLBGTFile, ".", , CompareMethod.Binary)
                    If N > 0 Then
                        If UCase(Mid(GLBGTFile, N)) = ".XLS" Then
                            LblFile2.Text = GLBGTFile
                            FileOkay = True
                        End If
                        If UCase(Mid(GLBGTFile, N)) = ".XLSX" Then
                            LblFile2.Text = GLBGTFile
                            FileOkay = True
                        End If
                    End If

                    If FileOkay Then
                        GLBudgetFileRqd = True
                    End If
                End If

                ' A rejected name sets ExitOkay to False, so after PrintOptions returns the form
                ' stays open unless ExitOkay has been set True again.
                If FileOkay Then
                    ExcelInputFile = True
                Else
                    ExitOkay = False
                    GLBudgetFileRqd = False
                End If
            Else
                N = MsgBox("Please provide a Budget file name")
                Exit Sub
            End If
        Else
            GLBudgetFileRqd = False
        End If

        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub

        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub FilterBGTFC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen


        ' Load mirrors the saving order so that reopening the form shows the last choices.
        If AllAccounts = False Then
            OptPL.Checked = True
        Else
            OptAll.Checked = True
        End If

        If CashBasis Then
            OptCash.Checked = True
        Else
            OptAccrual.Checked = True
        End If

        ' Runs after the basis is set; the invoice basis keeps the check that OptAccrual
        ' forces.
        If IncludeJournals Or Not CashBasis Then
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' An empty ColumnType, as on first use, defaults to both actual and budget columns.
        If ColumnType = "" Or ColumnType = "AB" Then
            OptActBgt.Checked = True
        ElseIf ColumnType = "A" Then
            OptAct.Checked = True
        ElseIf ColumnType = "B" Then
            OptBgt.Checked = True
        End If

        If PrintAcNbrs Then
            ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If GLBudgetFileRqd Then
            OptBgtExcel.Checked = True
            CmdFile2.Enabled = True
            LblFile2.Enabled = True
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
        End If

        ' The label shows the file name only once a path is known.
        If GLBGTPath <> "" Then LblFile2.Text = GLBGTFile

        If PrintBalance Then
            ChkBalance.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkBalance.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' A zero balance shows as an empty box, which is read back as 0 when saving.
        TxtOpBal.Text = ""
        If OpeningBal <> 0 Then
            TxtOpBal.Text = OpeningBal
        End If

        If ConsolidateFiles = True Then
            Me.ChkConsolidate.Checked = True
        Else
            Me.ChkConsolidate.Checked = False
        End If

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")
        ' Maps level to list index, e.g. UseJobLevel 2 gives index 1, "Level 2"; an out-of-range
        ' level such as 0 gives -1, which becomes index 3.
        N = UseJobLevel - 1
        If N < 0 Or N > 3 Then N = 3
        CmbLevel.Text = CmbLevel.Items(N)
        CmbLevel.Enabled = True

        HelpIDAllocate.AssignHelpID(HelpContextID)
        HelpContextID = HelpContextID

    End Sub
    ''' <summary>
    ''' Accrual forces journals to be included and locks the box.
    ''' </summary>
    Private Sub OptAccrual_CheckedChanged(sender As Object, e As EventArgs) Handles OptAccrual.CheckedChanged
        If OptAccrual.Checked = True Then
            ChkGJ.CheckState = CheckState.Checked
            ChkGJ.Enabled = False
        End If
    End Sub

    Private Sub OptCash_CheckedChanged(sender As Object, e As EventArgs) Handles OptCash.CheckedChanged

        ' Cash only unlocks the box and leaves its check as it was, so the user decides.
        If OptCash.Checked = True Then ChkGJ.Enabled = True

    End Sub
    ''' <summary>
    ''' The file picker works through the Target globals: they are filled before the call and read
    ''' back after it, so if the picker leaves them unchanged, the old path and file remain.
    ''' </summary>
    Private Sub CmdFile2_Click(sender As Object, e As EventArgs) Handles CmdFile2.Click
        TargetPath = GLBGTPath
        TargetFile = GLBGTFile
        TargetType = "XLS"

        LblFile2.Text = GLBGTFile

        FilePath.Text = "Budget Comparison"
        ' Calls the picker's handler directly instead of opening it through a user click.
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())

        LblFile2.Text = TargetFile

        GLBGTPath = TargetPath
        GLBGTFile = TargetFile
    End Sub

    Private Sub OptBgtMYOB_CheckedChanged(sender As Object, e As EventArgs) Handles OptBgtMYOB.CheckedChanged
        If OptBgtMYOB.Checked Then
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
        End If
    End Sub

    Private Sub OptBgtExcel_CheckedChanged(sender As Object, e As EventArgs) Handles OptBgtExcel.CheckedChanged
        If OptBgtExcel.Checked Then
            CmdFile2.Enabled = True
            LblFile2.Enabled = True
        End If
    End Sub

    Private Sub FilterBGTFC_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels the same way Command1 does.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
