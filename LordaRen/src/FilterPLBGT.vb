' A filter dialog for a budget report. It copies shared module-level settings into its controls on
' Load, and its option handlers enable, disable or clear dependent controls as the user picks. The
' Exit_Renamed click writes the controls back into the same shared variables and checks the budget
' file when the Excel source is chosen. It then shows PrintOptions. Flags follow the VB convention
' of -1 for on and 0 for off, and Load tests them only for zero or nonzero. Command1 sets ExitOkay
' False and closes, which marks the dialog as cancelled.
Partial Friend Class FilterPLBGT
    Inherits System.Windows.Forms.Form


    Private Sub ChkExclMth_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkExclMth.CheckStateChanged

        ' Unchecking this also unchecks ChkLastYear, whose own handler then disables and clears
        ' OptLeft and OptRight.
        If ChkExclMth.CheckState = System.Windows.Forms.CheckState.Unchecked Then ChkLastYear.CheckState = System.Windows.Forms.CheckState.Unchecked

    End Sub

    Private Sub ChkLastYear_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkLastYear.CheckStateChanged

        ' OptLeft and OptRight are usable only while ChkLastYear is checked. Unchecking also
        ' clears both, so Exit_Renamed cannot save a side for a column that is off.
        If ChkLastYear.CheckState = System.Windows.Forms.CheckState.Checked Then
            OptLeft.Enabled = True
            OptRight.Enabled = True
        Else
            OptLeft.Enabled = False
            OptRight.Enabled = False
            OptLeft.Checked = False
            OptRight.Checked = False
        End If

    End Sub


    Private Sub OptLstYearCol_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLstYearCol.CheckedChanged

        ' eventSender is typed Object, so .Checked is a late-bound call. This and the next two
        ' handlers act only on the button that became checked. They disable ChkLastYear and the
        ' side options but do not uncheck them; OptSelectedPd and OptStandard enable them again.
        If eventSender.Checked Then
            OptLeft.Enabled = False
            OptRight.Enabled = False
            ChkLastYear.Enabled = False
        End If

    End Sub


    Private Sub OptLstYearMth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLstYearMth.CheckedChanged

        If eventSender.Checked Then
            OptLeft.Enabled = False
            OptRight.Enabled = False
            ChkLastYear.Enabled = False
        End If

    End Sub


    Private Sub OptLstYearVar_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLstYearVar.CheckedChanged

        If eventSender.Checked Then
            OptLeft.Enabled = False
            OptRight.Enabled = False
            ChkLastYear.Enabled = False
        End If

    End Sub

    Private Sub CmdBreaks_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        PageBreaks.ShowDialog()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' cancel option
        TabComma = ""
        ' ExitOkay is left False, so nothing treats this close as an accepted filter.
        ExitOkay = False
        Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' -1 is True as an integer, so each flag can be tested directly with If elsewhere.
        If OptAll.Checked Then AllAccounts = -1 Else AllAccounts = 0

        If OptCash.Checked Then CashBasis = -1 Else CashBasis = 0

        If ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Then IncludeJournals = -1 Else IncludeJournals = 0

        ' If none of the four variance options is checked, VarianceCol stays blank and
        ' ShowVarLastYear stays 0. Choosing the last-year variance option leaves VarianceCol
        ' blank.
        ShowVarLastYear = 0
        VarianceCol = ""
        If OptVal.Checked Then
            VarianceCol = "V"
        ElseIf OptBoth.Checked Then
            VarianceCol = "B"
        ElseIf OptPCent.Checked Then
            VarianceCol = "PC"
        ElseIf OptShowVarLastYr.Checked Then
            ShowVarLastYear = -1
        End If

        ' Later lines win, and OptNoAnnual comes last and forces 0. The codes used are 1, 2, 3 and
        ' 5; for example, OptFCast stores 5.
        BudgetColDiff = 0
        If OptAnnualBgt.Checked Then BudgetColDiff = 1
        If OptRemainingBgt.Checked Then BudgetColDiff = 2
        If OptRemainingAct.Checked Then BudgetColDiff = 3
        If OptFCast.Checked Then BudgetColDiff = 5
        If OptNoAnnual.Checked Then BudgetColDiff = 0
        If ChkNoPC.CheckState = System.Windows.Forms.CheckState.Checked Then NoTotalPercent = -1 Else NoTotalPercent = 0
        ' CheckState is tested as an integer here. Checked (1) and Indeterminate (2) are both
        ' nonzero, so either one sets PrintAcNbrs.
        If ChkAcNbrs.CheckState Then PrintAcNbrs = -1 Else PrintAcNbrs = 0

        ' Every last-year flag is zeroed first and then set from its own control, so no value from
        ' an earlier run survives.
        ShowSelectedYTD = 0
        ShowLastYearBoth = 0
        ShowLastYearRight = 0
        ShowLastYearVar = 0
        ShowLastYearCol = 0
        ShowLastYearMth = 0
        ShowLastYearYTD = 0
        ExcludeMonths = 0
        If OptLstYearVar.Checked Then
            ShowLastYearVar = -1
        Else : ShowLastYearVar = 0
        End If
        If OptLstYearBoth.Checked Then
            ShowLastYearBoth = -1
        Else : ShowLastYearBoth = 0
        End If
        If OptLstYearCol.Checked Then
            ShowLastYearCol = -1
        Else : ShowLastYearCol = 0
        End If
        If OptLstYearMth.Checked Then
            ShowLastYearMth = -1
        Else : ShowLastYearMth = 0
        End If
        If OptSelectedPd.Checked Then
            ShowSelectedYTD = -1
        Else : ShowSelectedYTD = 0
        End If

        ' Picking a side forces ChkLastYear on, which also runs its handler. For example, OptRight
        ' alone gives ShowLastYearYTD -1 and ShowLastYearRight -1, while OptLeft alone gives -1
        ' and 0.
        If OptRight.Checked Or OptLeft.Checked Then
            ChkLastYear.Checked = True
        End If
        If ChkLastYear.Checked Then
            ShowLastYearYTD = -1
        Else : ShowLastYearYTD = 0
        End If
        If OptRight.Checked Then
            ShowLastYearRight = -1
        Else : ShowLastYearRight = 0
        End If
        If ChkExclMth.Checked Then
            ExcludeMonths = -1
        Else : ExcludeMonths = 0
        End If

        ' Grand totals are kept only when RptNo is "PLBGT"; for any other report they are stored
        ' as 0, whatever the checkbox shows.
        If RptNo = "PLBGT" And ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeGrandTots = -1
        Else : IncludeGrandTots = 0
        End If

        PageBreakFlag = 0
        If ChkConsolidate.Checked Then ConsolidateFiles = True Else ConsolidateFiles = False
        ' SelectedIndex is -1 when nothing is selected, which gives 0 and is clamped to 4. "Level
        ' 1" to "Level 4" map to 1 to 4.
        PrintLevel = CmbLevel.SelectedIndex + 1
        If PrintLevel < 1 Or PrintLevel > 4 Then PrintLevel = 4
        UseJobLevel = PrintLevel

        ' The Excel source needs a nonblank path and file name and an .xls or .xlsx extension.
        ' ExcelInputFile is set True only when those pass.
        If OptBgtExcel.Checked Then
            FileOkay = 0
            If GLBGTPath <> "" And GLBGTFile <> "" Then
                ' The extension is taken from the last dot onward. So "a.xls" (length 5) passes,
                ' ".xls" (length 4) is rejected, and "a.b.xls" gives ".XLS", which matches the
                ' first test.
                If Len(GLBGTFile) > 4 Then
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
                    If FileOkay Then
                        GLBudgetFileRqd = -1
                    End If
                End If
                If FileOkay Then
                    ExcelInputFile = True
                Else
                    ExitOkay = False
                    GLBudgetFileRqd = 0
                    ' N only receives the MsgBox result. Exiting here leaves the form open, and
                    ' the settings already written above stay in the shared variables.
                    N = MsgBox("The Budget file must be an .xls or .xlsx spreadsheet")
                    Exit Sub
                End If
            Else
                ' A blank path or file name returns without touching GLBudgetFileRqd or ExitOkay.
                N = MsgBox("Please provide a Budget file name")
                Exit Sub
            End If
        Else
            GLBudgetFileRqd = 0
        End If

        ' All shared settings are written before PrintOptions opens, so they remain changed even
        ' if the form then stays open.
        PrintOptions.ShowDialog()

        ' The form closes only if ExitOkay is True once print options returns. A rejected budget
        ' file keeps the dialog open before print options is shown.
        If Not ExitOkay Then Exit Sub

        ExitOkay = True
        Close()

    End Sub

    Private Sub FilterPLBGT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.CenterScreen


        ' Load mirrors the mapping in Exit_Renamed, reading nonzero as on.
        If AllAccounts = 0 Then
            OptPL.Checked = True
        Else
            OptAll.Checked = True
        End If
        If CashBasis Then
            OptCash.Checked = True
        Else
            OptAccrual.Checked = True
        End If

        ' Accrual basis forces General Journals on even when IncludeJournals is 0. Checking
        ' OptAccrual just above has already run its handler, which locks ChkGJ.
        If IncludeJournals Or OptAccrual.Checked Then
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGJ.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Any VarianceCol other than "PC" or "B", including "V" and blank, falls through to
        ' OptVal.
        If ShowVarLastYear Then
            OptShowVarLastYr.Checked = True
        Else
            If VarianceCol = "PC" Then
                OptPCent.Checked = True
            Else
                If VarianceCol = "B" Then
                    OptBoth.Checked = True
                Else
                    OptVal.Checked = True
                End If
            End If
        End If

        ' OptStandard is always checked first, and its handler enables the last-year controls. The
        ' last-year options set below can then disable them again through their own handlers.
        OptStandard.Checked = True

        If ShowLastYearVar Then OptLstYearVar.Checked = True Else OptLstYearVar.Checked = False
        If ShowLastYearBoth Then OptLstYearBoth.Checked = True Else OptLstYearBoth.Checked = False
        If ShowLastYearCol Then OptLstYearCol.Checked = True Else OptLstYearCol.Checked = False
        If ShowLastYearMth Then OptLstYearMth.Checked = True Else OptLstYearMth.Checked = False
        If ShowSelectedYTD Then OptSelectedPd.Checked = True Else OptSelectedPd.Checked = False
        ' OptLeft is the default side. OptRight is checked on top of it when ShowLastYearRight was
        ' saved.
        If ShowLastYearYTD Then
            ChkLastYear.CheckState = System.Windows.Forms.CheckState.Checked
            OptLeft.Checked = True
            If ShowLastYearRight Then
                OptRight.Checked = True
            End If
        Else
            ChkLastYear.Checked = False
            OptLeft.Checked = False
            OptRight.Checked = False
            ' ShowLastYearRight is also reset, so the shared flag cannot claim a right-hand column
            ' while the last-year column is off.
            ShowLastYearRight = 0
        End If

        ' This only ever checks the box; when ExcludeMonths is 0 the box keeps whatever state it
        ' already has.
        If ExcludeMonths Then
            ChkExclMth.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Unchecked
        If RptNo = "PLBGT" Then
            If IncludeGrandTots Then ChkGrandTots.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGrandTots.Enabled = False
        End If

        ' OptNoAnnual is the default, and a stored code of 1, 2, 3 or 5 replaces it. A code of 0
        ' or any other value leaves No Annual selected.
        OptNoAnnual.Checked = True
        If BudgetColDiff = 1 Then OptAnnualBgt.Checked = True
        If BudgetColDiff = 2 Then OptRemainingBgt.Checked = True
        If BudgetColDiff = 3 Then OptRemainingAct.Checked = True
        If BudgetColDiff = 5 Then OptFCast.Checked = True
        If NoTotalPercent Then
            ChkNoPC.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNoPC.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If PrintAcNbrs Then
            ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkAcNbrs.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If ConsolidateFiles Then ChkConsolidate.Checked = True Else ChkConsolidate.Checked = False

        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")
        ' UseJobLevel 1 to 4 gives index 0 to 3, and any other value shows Level 4. For example, 0
        ' gives N = -1, which becomes 3.
        N = UseJobLevel - 1
        If (N < 0 Or N > 3) Then N = 3
        CmbLevel.Text = CmbLevel.Items.Item(N)
        CmbLevel.Enabled = True

        ' The file button and label are enabled only for the Excel budget source, matching the
        ' OptBgtMYOB and OptBgtExcel handlers.
        If GLBudgetFileRqd Then
            OptBgtExcel.Checked = True
            CmdFile2.Enabled = True
            LblFile2.Enabled = True
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
        End If
        If GLBGTPath <> "" Then
            LblFile2.Text = GLBGTFile
        End If

        HelpIDAllocate.AssignHelpID(HelpContextID)
        HelpContextID = HelpContextID

    End Sub

    ''' <summary>
    ''' Accrual forces General Journals on and locks the box. Cash only unlocks it and leaves its
    ''' state as it was.
    ''' </summary>
    Private Sub OptAccrual_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAccrual.CheckedChanged

        If eventSender.Checked Then
            If OptAccrual.Checked Then
                ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked
                ChkGJ.Enabled = False
            End If
        End If

    End Sub


    Private Sub OptCash_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptCash.CheckedChanged

        If eventSender.Checked Then
            If OptCash.Checked Then
                ChkGJ.Enabled = True
            End If
        End If

    End Sub


    Private Sub OptSelectedPd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSelectedPd.CheckedChanged

        If eventSender.Checked Then
            ChkLastYear.Enabled = True
            OptLeft.Enabled = True
            OptRight.Enabled = True
        End If

    End Sub


    Private Sub OptStandard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptStandard.CheckedChanged

        If eventSender.Checked Then
            OptLeft.Enabled = True
            OptRight.Enabled = True
            ChkLastYear.Enabled = True
        End If

    End Sub


    Private Sub CmdFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFile2.Click

        ' The current budget file is passed to FilePath through the shared Target variables. After
        ' ChgFile_Click returns, whatever TargetPath and TargetFile hold is copied back and shown.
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

    Private Sub OptBgtMYOB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBgtMYOB.CheckedChanged

        ' This handler disables the file controls only when MYOB becomes checked. The Excel
        ' handler enables them on any change of OptBgtExcel.
        If OptBgtMYOB.Checked = True Then
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
        End If

    End Sub

    Private Sub OptBgtExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBgtExcel.CheckedChanged

        CmdFile2.Enabled = True
        LblFile2.Enabled = True

    End Sub

    Private Sub FilterPLBGT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes without changing ExitOkay, so the flag keeps its earlier value. F1 opens
        ' help for this form's context ID.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
