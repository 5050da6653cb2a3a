' Dialog for consolidated-report options. Load copies saved settings from the shared
' AllCommonStuff state into the checkboxes, text boxes and level combo, and confirming copies them
' back. Confirming requires a holding company name and a report title, then opens PrintOptions.
' This form closes only if ExitOkay is still True when that dialog returns. Escape closes with
' ExitOkay False, and F1 opens help. Shared flags are stored as -1 or 0, but the inter-company
' flag is a Boolean field on this form.
Option Strict Off
Option Explicit On
Friend Class FilterCons
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Kept on the form instance rather than in AllCommonStuff, and Load restores ChkExcludeIC from
    ''' it.
    ''' </summary>
    Public ExcludeInterCompany As Boolean
    Public ShowHeaders As Short
    Private Sub CmdFile1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AllCommonStuff.TargetPath = AllCommonStuff.ConsPATH : AllCommonStuff.TargetFile = AllCommonStuff.ReportFile : AllCommonStuff.TargetType = "MYOB"
        FilePath.Text = "" : FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        AllCommonStuff.ConsPATH = AllCommonStuff.TargetPath : AllCommonStuff.ConsFile = AllCommonStuff.TargetFile : AllCommonStuff.ReportFile = AllCommonStuff.TargetFile
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' -1 is the VB True value. Load tests these flags with <> 0, so any nonzero value shows as
        ' checked.
        If ChkWhole.Checked Then AllCommonStuff.RoundWhole = -1 Else AllCommonStuff.RoundWhole = 0
        If ChkAcNbr.Checked Then AllCommonStuff.PrintAcNbrs = -1 Else AllCommonStuff.PrintAcNbrs = 0
        If ChkExcludeIC.Checked Then ExcludeInterCompany = True Else ExcludeInterCompany = False
        If ChkExcludeST.Checked Then AllCommonStuff.ExcludeSubTotals = -1 Else AllCommonStuff.ExcludeSubTotals = 0
        If ChkColumns.Checked Then AllCommonStuff.ShowSeparateColumns = -1 Else AllCommonStuff.ShowSeparateColumns = 0
        If ChkTwoCols.Checked Then AllCommonStuff.ShowTwoColumns = -1 Else AllCommonStuff.ShowTwoColumns = 0
        AllCommonStuff.ConsolidateHoldingCompany = TxtName.Text
        ' Checked after the flags above are already saved. An empty name leaves them written but
        ' keeps the dialog open.
        If AllCommonStuff.ConsolidateHoldingCompany = "" Then AllCommonStuff.N = MsgBox("Please enter a Holding Company Name - for the report") : Exit Sub
        AllCommonStuff.ConsolidateReportHeading = TxtTitle.Text
        If AllCommonStuff.ConsolidateReportHeading = "" Then AllCommonStuff.N = MsgBox("Please enter a Report Title") : Exit Sub
        AllCommonStuff.ConsolidateGroupName = UCase(TxtGroup.Text)
        If Me.ChkGroupRight.CheckState = System.Windows.Forms.CheckState.Checked Then AllCommonStuff.GroupColPosn = "R" Else AllCommonStuff.GroupColPosn = "L"
        ' The combo index is zero-based. For example, "Level 2" at index 1 gives 2. With nothing
        ' selected, the index is -1, which gives 0 and is then forced to 4.
        AllCommonStuff.PrintLevel = CmbLevel.SelectedIndex + 1
        If (AllCommonStuff.PrintLevel < 1 Or AllCommonStuff.PrintLevel > 4) Then AllCommonStuff.PrintLevel = 4
        ' Load reads UseJobLevel to preselect the level next time.
        AllCommonStuff.UseJobLevel = AllCommonStuff.PrintLevel
        ' ExitOkay is set True before PrintOptions opens. If it is False once that dialog returns,
        ' this form stays open for changes.
        AllCommonStuff.ExitOkay = True : PrintOptions.ShowDialog() : If AllCommonStuff.ExitOkay = False Then Exit Sub Else Me.Close()
    End Sub
    Private Sub FilterCons_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        AllCommonStuff.TargetType = "MYOB"
        ' For report numbers CONBS and CONPL, the two-column box is disabled. Its checked state is
        ' still loaded and saved.
        If AllCommonStuff.RptNo = "CONBS" Or AllCommonStuff.RptNo = "CONPL" Then ChkTwoCols.Enabled = False Else ChkTwoCols.Enabled = True
        If AllCommonStuff.RoundWhole <> 0 Then ChkWhole.Checked = True Else ChkWhole.Checked = False
        If AllCommonStuff.ShowSeparateColumns <> 0 Then ChkColumns.Checked = True Else ChkColumns.Checked = False
        If AllCommonStuff.ShowTwoColumns <> 0 Then ChkTwoCols.Checked = True Else ChkTwoCols.Checked = False
        If ExcludeInterCompany Then ChkExcludeIC.Checked = True Else ChkExcludeIC.Checked = False
        If AllCommonStuff.ExcludeSubTotals <> 0 Then ChkExcludeST.Checked = True Else ChkExcludeST.Checked = False
        If AllCommonStuff.PrintAcNbrs <> 0 Then ChkAcNbr.Checked = True Else ChkAcNbr.Checked = False
        TxtName.Text = AllCommonStuff.ConsolidateHoldingCompany : TxtTitle.Text = AllCommonStuff.ConsolidateReportHeading : TxtGroup.Text = AllCommonStuff.ConsolidateGroupName
        ' Cleared so that closing without a successful confirm leaves ExitOkay False.
        AllCommonStuff.ExitOkay = False : If AllCommonStuff.GroupColPosn = "R" Then ChkGroupRight.Checked = True Else ChkGroupRight.Checked = False
        Me.CmbLevel.Items.Clear() : Me.CmbLevel.Items.Add("Level 1") : Me.CmbLevel.Items.Add("Level 2") : Me.CmbLevel.Items.Add("Level 3") : Me.CmbLevel.Items.Add("Level 4")
        ' UseJobLevel 1–4 maps to combo index 0–3. Any other value, such as 0 or 7, selects Level
        ' 4.
        AllCommonStuff.N = AllCommonStuff.UseJobLevel - 1 : If (AllCommonStuff.N < 0 Or AllCommonStuff.N > 3) Then AllCommonStuff.N = 3
        ' Setting Text to an item string picks that item, so SelectedIndex is set when the user
        ' confirms without changing it.
        CmbLevel.Text = CStr(CmbLevel.Items.Item(AllCommonStuff.N))
        CmbLevel.Enabled = True
        Call HelpIDAllocate.AssignHelpID(1300) : AllCommonStuff.HelpContextID = AllCommonStuff.HelpContextID
    End Sub
    Private Sub OptExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If eventSender.Checked Then AllCommonStuff.TargetType = "XLS"
    End Sub
    Private Sub OptMYOB_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If eventSender.Checked Then AllCommonStuff.TargetType = "MYOB"
    End Sub
    Private Sub FilterCons_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Escape
                ' Escape counts as a cancel, so callers see ExitOkay False.
                AllCommonStuff.ExitOkay = False : Me.Close()
            Case System.Windows.Forms.Keys.F1
                ' Opens HTML Help at the current help context number.
                HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID) : AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End Select
    End Sub
End Class
