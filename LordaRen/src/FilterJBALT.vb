' A filter form for a job budget report: it copies shared report settings into its option buttons
' on load and writes the user's choices back to those shared variables when the exit button is
' pressed. Exit_Renamed_Click checks the percent, the finish date and the Excel budget file, then
' opens the PrintOptions dialog. The shared ExitOkay flag tells the caller whether the form closed
' normally or was cancelled. Choosing a budget file goes through the FilePath form, using the
' shared TargetPath, TargetFile and TargetType variables both to send values in and to read them
' back.
Imports VB = Microsoft.VisualBasic

Public Class FilterJBALT
    Public ExpensesOnly As Boolean
    Public IncludeFinishedJobs As Boolean
    Public PercentOver As Short
    Public NbrBgtYears As Short
    Private Sub FilterJBALT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each radio group first gets a default, then a flag may check a later button, which
        ' unchecks the default. For example, if ReportByAccount and ReportByCategory are both
        ' False, OptJob stays selected.
        OptJob.Checked = True
        If ReportByAccount Then OptAccount.Checked = True
        If ReportByCategory Then OptGroup.Checked = True
        OptNumber.Checked = True
        If SortbyJobName Then OptName.Checked = True
        If SortByPercent Then OptPercent.Checked = True
        OptAll.Checked = True
        ' SelectJobs True means "report all", so OptOver is selected only when it is False.
        If SelectJobs = False Then OptOver.Checked = True
        OptAllDates.Checked = True
        If ReportByDate Then OptRange.Checked = True
        If ExpensesOnly Then ChkExpenses.Checked = True Else ChkExpenses.Checked = False
        TxtOver.Text = CInt(PercentOver)
        If JobFinishDate <> "" Then TxtFinDate.Text = JobFinishDate
        ' On load an Excel budget file is kept only if ExcelInputFile is set and the name ends in
        ' .XLS or .XLSX, in any case. For example, "Budget.xlsx" passes the five-character test.
        ' In every other case the path and file are cleared.
        If JobBudgetFileRqd Then
            OptBgtExcel.Checked = True
            CmdFile2.Enabled = True
            FileOkay = 0
            If ExcelInputFile Then
                CmdFile2.Text = "Excel File"
                If Len(JOBBGTFile) > 4 Then
                    If UCase(VB.Right(JOBBGTFile, 4)) = ".XLS" Or UCase(VB.Right(JOBBGTFile, 5)) = ".XLSX" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = True
                    Else
                        LblFile2.Text = ""
                    End If
                End If
            End If
            If Not FileOkay Then
                JOBBGTPath = ""
                JOBBGTFile = ""
            End If
        Else
            OptBgtMYOB.Checked = True
            CmdFile2.Enabled = False
            LblFile2.Text = ""
        End If
    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' Each group of flags is reset before the checked button sets one of them, so exactly one
        ' flag per group ends up True.
        ReportByAccount = False
        ReportByJob = False
        ReportByCategory = False
        If OptJob.Checked Then ReportByJob = True
        If OptAccount.Checked Then ReportByAccount = True
        If OptGroup.Checked Then ReportByCategory = True
        SortbyJob = False
        SortbyJobName = False
        SortByPercent = False
        If OptNumber.Checked Then SortbyJob = True
        If OptName.Checked Then SortbyJobName = True
        If OptPercent.Checked Then SortByPercent = True
        SelectJobs = False
        If OptAll.Checked Then SelectJobs = True
        ReportByDate = False
        If OptRange.Checked Then ReportByDate = True
        If ChkExpenses.Checked Then ExpensesOnly = True Else ExpensesOnly = False
        If ChkFinished.Checked Then IncludeFinishedJobs = True Else IncludeFinishedJobs = False
        ' Val reads only the leading number, so "15abc" gives 15 and a blank box gives 0. A value
        ' outside 0 to 1000 shows a message and leaves the form open with ExitOkay False.
        If LTrim(TxtOver.Text) <> "" Then N = CInt(Val(TxtOver.Text)) Else N = 0
        If N < 0 Or N > 1000 Then
            N = MsgBox("The percent over Budget can be between 0 and 1000")
            ExitOkay = False : Exit Sub
        End If
        PercentOver = CShort(N)
        ' The number of budget years is always set to 2 here, whatever the form shows.
        NbrBgtYears = 2

        'Checks the Job Finish Date
        sX = RTrim(TxtFinDate.Text)
        ' CheckFinishDate can rewrite TxtFinDate with a normalised date, which is then saved. An
        ' invalid date returns early and the form stays open.
        If sX <> "" Then
            CheckFinishDate(sX, BadDate)
            If Not BadDate Then
                JobFinishDate = TxtFinDate.Text
            Else : Exit Sub
            End If
        Else
            JobFinishDate = ""
        End If
        ' The Excel option needs both a path and a file name ending in .XLS or .XLSX. Otherwise a
        ' message appears and the form stays open.
        If OptBgtExcel.Checked Then
            FileOkay = False
            If JOBBGTPath <> "" And JOBBGTFile <> "" Then
                JobBudgetFileRqd = True
                If Len(JOBBGTFile) > 4 Then
                    If UCase(VB.Right(JOBBGTFile, 4)) = ".XLS" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = True
                    End If
                    If UCase(VB.Right(JOBBGTFile, 5)) = ".XLSX" Then
                        LblFile2.Text = JOBBGTFile
                        FileOkay = True
                    End If
                End If
                If FileOkay Then ExcelInputFile = True Else N = MsgBox("Please provide an Excel Budget file") : ExitOkay = False : Exit Sub
            Else
                N = MsgBox("Please provide a Budget file name")
                ExitOkay = False
                Exit Sub
            End If
        Else
            JobBudgetFileRqd = False
        End If
        ' PrintOptions is shown as a modal dialog. If it leaves ExitOkay False, this form stays
        ' open. Otherwise the form closes with ExitOkay True.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancelling sets ExitOkay False so the caller can tell no valid selection was made.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Selecting Excel enables file choice and colours the label with an OLE colour value. The
    ''' later block means the label finally shows JOBBGTFile whenever it is non-empty. Deselecting
    ''' Excel disables the file button.
    ''' </summary>
    Private Sub OptBgtExcel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBgtExcel.CheckedChanged
        If OptBgtExcel.Checked Then
            ExcelInputFile = True
            If Len(JOBBGTFile) > 4 Then
                If UCase(VB.Right(JOBBGTFile, 4)) = ".XLS" Or UCase(VB.Right(JOBBGTFile, 5)) = ".XLSX" Then
                    LblFile2.Text = JOBBGTFile
                Else
                    LblFile2.Text = ""
                End If
            Else
                LblFile2.Text = ""
            End If
            CmdFile2.Enabled = True
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
            If JOBBGTFile <> "" Then
                LblFile2.Text = JOBBGTFile
            Else
                LblFile2.Text = ""
            End If
        Else
            CmdFile2.Enabled = False
            LblFile2.ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        End If
    End Sub

    Private Sub CmdFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFile2.Click
        ' The current path and file are passed to FilePath through the shared Target variables,
        ' with the type set to XLS. ChgFile_Click is then called directly, and the chosen values
        ' are read back into JOBBGTPath and JOBBGTFile.
        TargetPath = JOBBGTPath
        TargetFile = JOBBGTFile
        TargetType = "XLS"
        LblFile2.Text = JOBBGTFile
        FilePath.Text = "Job Budget Alert"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile2.Text = TargetFile
        JOBBGTPath = TargetPath
        JOBBGTFile = TargetFile

    End Sub

    ''' <summary>
    ''' The labels of the two selection buttons are changed to match the reporting level: accounts,
    ''' groups or jobs.
    ''' </summary>
    Private Sub OptAccount_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAccount.CheckedChanged
        OptAll.Text = "Report all Accounts"
        OptOver.Text = "Report Accounts over Budget by"
    End Sub

    Private Sub OptGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptGroup.CheckedChanged
        OptAll.Text = "Report all Groups"
        OptOver.Text = "Report Groups over Budget by"
    End Sub

    Private Sub OptJob_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptJob.CheckedChanged
        OptAll.Text = "Report all Jobs"
        OptOver.Text = "Report Jobs over Budget by"
    End Sub

    Private Sub OptAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAll.CheckedChanged

    End Sub

    ''' <summary>
    ''' Choosing over-budget selection turns on expenses-only and keeps that checkbox enabled.
    ''' </summary>
    Private Sub OptOver_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptOver.CheckedChanged
        ChkExpenses.Checked = True
        ChkExpenses.Enabled = True
    End Sub
    ''' <summary>
    ''' If Windows uses day-month-year dates, the text first goes through FixdateNZ and then
    ''' CheckDate. The result goes into the shared BadDate. A valid date is written back to
    ''' TxtFinDate, and an invalid one shows a message.
    ''' </summary>
    Private Sub CheckFinishDate(ByRef sX As String, ByRef BdDate As Short)
        'Checks the validity of the date passed on parameter
        BadDate = False
        If WinDateFormat = "DMY" Then FixdateNZ(sX, BadDate)
        If Not BadDate Then
            If Not CheckDate(sX) Then BadDate = True
        End If
        If BadDate Then sTxt = MsgBox("Please enter a valid date", vbOKCancel, "Date error") Else TxtFinDate.Text = sX
    End Sub

    ''' <summary>
    ''' Tab or Enter checks a non-blank finish date as soon as the user leaves or confirms the
    ''' field.
    ''' </summary>
    Private Sub TxtFinDate_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TxtFinDate.PreviewKeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Tab Then
            sX = TxtFinDate.Text
            If RTrim(sX) <> "" Then Call CheckFinishDate(sX, BadDate)
        End If
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            sX = TxtFinDate.Text
            If RTrim(sX) <> "" Then Call CheckFinishDate(sX, BadDate)
        End If
    End Sub

    Private Sub FilterJBALT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels the same way as Command1, and F1 opens the help topic for this form's
        ' HelpContextID.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
