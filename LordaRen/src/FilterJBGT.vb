' Shows a budget report options dialog for jobs or categories, loading its controls from shared
' module-level settings on Load and writing them back when the Exit_Renamed button is pressed.
' Flags use -1 for on and 0 for off, and every test of them relies on VB treating any non-zero
' value as True. The budget source is either the radio option OptBgtMYOB or an Excel file picked
' through the FilePath form, with the path and file name passed back and forth in the shared
' TargetPath, TargetFile and TargetType variables. ExitOkay starts False on Load and is set True
' only after PrintOptions returns with it already set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic


Friend Class FilterJBGT
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When Excel is chosen, the stored file name is shown only if its extension is .XLS or .XLSX
    ''' in any case. For example "budget.xlsx" is shown, while "budget.csv" or the four-character
    ''' ".xls" (which fails the length test) leaves the label blank. OLE colour values are BGR, so
    ''' &amp;HFF0000 draws the name in blue.
    ''' </summary>
    Private Sub OptBgtExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBgtExcel.CheckedChanged
        If OptBgtExcel.Checked Then
            ExcelInputFile = True

            If Len(JOBBGTFile) > 4 Then
                If UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 4)) = ".XLS" Or UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 5)) = ".XLSX" Then
                    LblFile2.Text = JOBBGTFile
                Else
                    LblFile2.Text = ""
                End If
            Else
                LblFile2.Text = ""
            End If
            CmdFile2.Enabled = True
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
            ' The label stays filled only when a file name exists and the extension test above
            ' kept it.
            If Not JOBBGTFile = "" And Not LblFile2.Text = "" Then
                LblFile2.Text = JOBBGTFile
            Else
                LblFile2.Text = ""
            End If
        Else
            CmdFile2.Enabled = False
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        End If
    End Sub

    ''' <summary>
    ''' ChkCombine and ChkHdrs exclude each other. Clearing the other box raises its handler, but
    ''' that handler acts only on a checked state, so the two never loop.
    ''' </summary>
    Private Sub ChkCombine_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCombine.CheckStateChanged
        If ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkHdrs.CheckState = 0
        End If
    End Sub

    Private Sub ChkHdrs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkHdrs.CheckStateChanged
        If ChkHdrs.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkCombine.CheckState = 0
        End If
    End Sub

    ''' <summary>
    ''' The current budget path and file are handed to FilePath through the shared Target variables,
    ''' and its results are read back from the same variables. For that reason they must be set
    ''' before ChgFile_Click and copied out after it.
    ''' </summary>
    Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click

        TargetPath = JOBBGTPath
        TargetFile = JOBBGTFile
        TargetType = "XLS"
        LblFile2.Text = JOBBGTFile
        FilePath.Text = "Budget Comparison (Jobs)"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile2.Text = TargetFile

        JOBBGTPath = TargetPath
        JOBBGTFile = TargetFile

    End Sub

    ''' <summary>
    ''' Disposing the default instance after the modal dialog closes means the next click builds a
    ''' fresh FilterSTACS.
    ''' </summary>
    Private Sub CmdStkAcs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdStkAcs.Click
        FilterSTACS.ShowDialog()
        FilterSTACS.Dispose()
    End Sub
    ''' <summary>
    ''' Closes without saving any option. ExitOkay is left as it is.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        TabComma = ""
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies each control into its shared setting, then checks the Excel budget file and the stock
    ''' accounts. Any failed check returns early, which leaves the dialog open, but the settings
    ''' copied before the failure stay written.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If OptCash.Checked Then
            CashBasis = -1
        Else
            CashBasis = 0
        End If

        If ChkGJ.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeJournals = -1
        Else
            IncludeJournals = 0
        End If
        If ChkAcNbrs.Checked Then
            PrintAcNbrs = -1
        Else
            PrintAcNbrs = 0
        End If
        If Not ChkNewJobPage.CheckState = 0 Then
            NewPageFlag = -1
        Else
            NewPageFlag = 0
        End If
        If ChkInactive.Checked Then
            IncludeInActiveAcs = -1
        Else
            IncludeInActiveAcs = 0
        End If

        If ChkInclGPP.Checked Then
            IncludeGPPercent = -1
        Else
            IncludeGPPercent = 0
        End If
        If ChkInclNPP.Checked Then
            IncludeNPPercent = -1
        Else
            IncludeNPPercent = 0
        End If
        If ChkExclMth.Checked Then
            ExcludeMonths = -1
        Else
            ExcludeMonths = 0
        End If
        If ChkSelectedPd.Checked Then
            ShowSelectedYTD = -1
        Else
            ShowSelectedYTD = 0
        End If
        If ChkPercent.Checked Then
            IncludeVarPercent = -1
        Else
            IncludeVarPercent = 0
        End If

        If ChkConsolidated.Checked Then
            Consolidate = -1
        Else
            Consolidate = 0
        End If

        ' The three comparison options form one group. OptBgt leaves both last-year flags at 0,
        ' and only the selected alternative sets its own flag.
        IncludeLastYear = 0
        IncludeLastMTHYTD = 0
        If OptBgt.Checked = True Then
        ElseIf OptLastYTD.Checked = True Then
            IncludeLastYear = -1
        ElseIf OptLastMTHYTD.Checked = True Then
            IncludeLastMTHYTD = -1
        End If

        SortbyName = False
        If ChkName.Checked = True Then SortbyName = True

        ' The orientation is "P" for portrait unless ChkOrient asks for "L" for landscape.
        ReportOrientation = "P"
        If ChkOrient.Checked = True Then
            ReportOrientation = "L"
        End If

        ' An Excel budget needs both a path and a file name with an .XLS or .XLSX extension. A
        ' blank path or name gets a different message and also stops here.
        If OptBgtExcel.Checked Then
            FileOkay = 0
            If Not JOBBGTPath = "" And JOBBGTFile <> "" Then
                JobBudgetFileRqd = -1
                If Len(JOBBGTFile) > 4 Then
                    If UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 4)) = ".XLS" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = -1
                    End If
                    If UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 5)) = ".XLSX" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = -1
                    End If
                End If

                ' With a wrong extension the dialog stays open and the print options are skipped.
                If Not FileOkay = 0 Then
                    ExcelInputFile = True
                Else
                    ExitOkay = False
                    N = MsgBox("Please provide an Excel Budget file")
                    Exit Sub
                End If
            Else
                N = MsgBox("Please provide a Budget file name")
                Exit Sub
            End If
        Else
            JobBudgetFileRqd = 0
        End If
        If ChkHdrs.CheckState = System.Windows.Forms.CheckState.Checked Then
            UseJobHeader = -1
        Else
            UseJobHeader = 0
        End If
        If ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked Then
            CombineSubCodes = -1
        Else
            CombineSubCodes = 0
        End If
        If ChkOneLine.CheckState = System.Windows.Forms.CheckState.Checked Then
            PrintOneLine = -1
        Else
            PrintOneLine = 0
        End If
        ' ValidateStockAcs reports its result through the shared Okay. When Okay is not True, the
        ' method returns before the print options dialog.
        If ChkStockAcs.CheckState = System.Windows.Forms.CheckState.Checked Then
            ValidateStockAcs()
            If Okay = True Then
                UseStockAccounts = -1
            Else
                Exit Sub
            End If
        Else
            UseStockAccounts = 0
        End If
        ' SelectedIndex is -1 when nothing is selected, giving 0, which the range check turns into
        ' level 4. Index 1 gives level 2.
        PrintLevel = CShort(Me.CmbLevel.SelectedIndex + 1)
        If PrintLevel < 1 Or PrintLevel > 4 Then PrintLevel = 4
        UseJobLevel = PrintLevel

        ' After this modal dialog returns, the form closes only if ExitOkay is already true.
        ' Otherwise the options stay open for another try.
        PrintOptions.ShowDialog()

        If Not ExitOkay Then
            Exit Sub
        End If
        ExitOkay = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors Exit_Renamed by setting each control from its shared setting, so the dialog reopens
    ''' with the previous choices.
    ''' </summary>
    Private Sub FilterJBGT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        If CashBasis Then
            OptCash.Checked = True
        Else
            OptAccrual.Checked = True
        End If
        If IncludeJournals Then
            ChkGJ.CheckState = 1
        Else
            ChkGJ.CheckState = 0
        End If

        ' The singular label comes from the category or job definition with a trailing "s"
        ' removed, so "Jobs" becomes "Job". "Categories" is special-cased because stripping the
        ' "s" would give "Categorie".
        If RptNo = "CBGT" Or RptNo = "CCBS" Then
            sX = CategoryDefinition
            If sX = "Categories" Then sX = "Category"
            If Microsoft.VisualBasic.Right(sX, 1) = "s" Then sX = Microsoft.VisualBasic.Left(sX, Len(sX) - 1)
        Else
            sX = JobDefinition
            If Microsoft.VisualBasic.Right(sX, 1) = "s" Then sX = Microsoft.VisualBasic.Left(sX, Len(sX) - 1)
        End If
        Me.Text = sX & " Budget Options"
        ChkHdrs.Text = "Include Header " & sX & "s only"
        ChkNewJobPage.Text = "New Page for each " & sX
        ChkOneLine.Text = "Print One Line for each " & sX
        If PrintAcNbrs Then ChkAcNbrs.CheckState = 1
        If IncludeInActiveAcs Then
            ChkInactive.CheckState = 1
        Else
            ChkInactive.CheckState = 0
        End If
        If NewPageFlag Then ChkNewJobPage.CheckState = 1

        ' For JCBS and CCBS the first percentage box is relabelled, and the second is disabled and
        ' cleared.
        If RptNo = "JCBS" Or RptNo = "CCBS" Then
            ChkInclGPP.Text = "Include Net Assets Percentage"
        End If
        If IncludeGPPercent Then
            ChkInclGPP.CheckState = 1
        Else
            ChkInclGPP.CheckState = 0
        End If

        If RptNo = "JCBS" Or RptNo = "CCBS" Then
            ChkInclNPP.Enabled = False
            ChkInclNPP.CheckState = 0
        Else
            ChkInclNPP.Enabled = True
            If IncludeNPPercent Then
                ChkInclNPP.CheckState = 1
            Else
                ChkInclNPP.CheckState = 0
            End If
        End If

        If IncludeVarPercent Then
            ChkPercent.CheckState = 1
        Else
            ChkPercent.CheckState = 0
        End If
        ChkPercent.Enabled = True
        ' OptBgt is the default. If both last-year flags are set, the later assignment wins and
        ' OptLastMTHYTD ends up selected.
        OptBgt.Checked = True
        If IncludeLastYear Then OptLastYTD.Checked = True
        If IncludeLastMTHYTD Then OptLastMTHYTD.Checked = True

        If ExcludeMonths Then ChkExclMth.CheckState = 1
        ChkSelectedPd.CheckState = 0
        If ShowSelectedYTD Then
            ChkSelectedPd.Checked = True
        Else
            ChkSelectedPd.Checked = False
        End If

        ' Any value other than exactly -1 is reset to 0, so Consolidate holds only 0 or -1 from
        ' here on.
        If Consolidate = -1 Then
            ChkConsolidated.CheckState = 1
        Else
            ChkConsolidated.CheckState = 0
            Consolidate = 0
        End If
        If SortbyName Then
            ChkName.Checked = True
        Else
            ChkName.Checked = False
        End If

        If ReportOrientation = "" Then ReportOrientation = "P"
        ChkOrient.Checked = False
        If ReportOrientation = "L" Then ChkOrient.Checked = True

        ' Setting OptBgtExcel.Checked raises its CheckedChanged handler when the state actually
        ' changes, and that handler also sets ExcelInputFile. Only a file with an .XLS or .XLSX
        ' extension sets FileOkay.
        If JobBudgetFileRqd And Not JOBBGTFile = "" Then
            OptBgtExcel.Checked = True
            CmdFile2.Enabled = True
            FileOkay = 0
            If ExcelInputFile Then
                CmdFile2.Text = "Excel File"
                If Len(JOBBGTFile) > 4 Then
                    If UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 4)) = ".XLS" Or UCase(Microsoft.VisualBasic.Right(JOBBGTFile, 5)) = ".XLSX" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = -1
                    Else
                        LblFile2.Text = ""
                    End If
                End If
            End If
            ' Not works bitwise here: Not 0 is -1, which is True. So a file that failed the checks
            ' is forgotten by clearing both the path and the name.
            If Not FileOkay Then
                JOBBGTPath = ""
                JOBBGTFile = ""
            End If
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Text = ""
        End If

        If UseJobHeader Then
            ChkHdrs.CheckState = 1
        Else
            ChkHdrs.CheckState = 0
        End If

        ' The list is rebuilt on each load, and the saved level is clamped to the four entries.
        ' For example, a UseJobLevel of 0 gives index -1, which becomes 3 and shows "Level 4".
        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")
        N = UseJobLevel - 1
        If N < 0 Or N > 3 Then N = 3
        CmbLevel.Text = CStr(CmbLevel.Items(N))
        CmbLevel.Enabled = True

        If PrintOneLine Then
            ChkOneLine.CheckState = 1
        Else
            ChkOneLine.CheckState = 0
        End If

        If CombineSubCodes Then
            ChkCombine.CheckState = 1
        Else
            ChkCombine.CheckState = 0
        End If

        If UseStockAccounts Then
            ChkStockAcs.CheckState = 1
        Else
            ChkStockAcs.CheckState = 0
        End If

        ' Starting from False means any close other than a completed Exit_Renamed path reads as
        ' not confirmed.
        ExitOkay = False

        HelpIDAllocate.AssignHelpID(HelpContextID)
        HelpContextID = HelpContextID

    End Sub

    ''' <summary>
    ''' eventSender.Checked is resolved at run time, which depends on Option Strict Off.
    ''' </summary>
    Private Sub OptBgt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBgt.CheckedChanged
        If eventSender.Checked Then
            ChkPercent.Enabled = True
        End If
    End Sub


    Private Sub OptLastMTHYTD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLastMTHYTD.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub


    Private Sub OptLastYTD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLastYTD.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub
    ''' <summary>
    ''' Escape closes the dialog as a cancel. F1 opens the help file at the context ID assigned for
    ''' this form.
    ''' </summary>
    Private Sub FilterJBGT_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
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
