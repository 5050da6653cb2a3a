''' <summary>
''' Filter dialog for job report options, kept in the shared AllCommonStuff module. Load copies
''' those shared settings into the controls. The OK handler reads the controls back into the same
''' fields and sets ExitOkay to True. Cancel and Escape close the form with ExitOkay False and leave
''' the settings untouched, so ExitOkay records which way the form was closed.
''' </summary>
Public Class FilterJBPROF

    Private Sub FilterJBPROF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' Job selection is checked first as the fallback, so any method other than "M" or "C"
		' shows as selection by job.
		OptSelJob.Checked = True
		If AllCommonStuff.JobSelectionMethod = "M" Then OptSelManager.Checked = True
		If AllCommonStuff.JobSelectionMethod = "C" Then OptSelContact.Checked = True
		If AllCommonStuff.SortbyJobName = True Then OptName.Checked = True Else OptNumber.Checked = True
		If AllCommonStuff.UseHighLightPercent <> 0 Then
			ChkHighlight.Checked = True
		Else
			ChkHighlight.Checked = False
		End If
		' The percent is shown even when highlighting is off, so it reappears if the box is ticked
		' again.
		TxtPCent.Text = CStr(AllCommonStuff.HighlightPercent)
		ChkActivity.Checked = False
		If AllCommonStuff.ShowWithActivityOnly <> 0 Then ChkActivity.Checked = True
		CmbYears.Items.Clear()
		AllCommonStuff.I = 1
		AllCommonStuff.sX = " 1 Year"
		CmbYears.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
		AllCommonStuff.I = 2
		AllCommonStuff.sX = " 2 Years"
		CmbYears.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
		AllCommonStuff.I = 3
		AllCommonStuff.sX = " 3 Years"
		CmbYears.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
		AllCommonStuff.I = 4
		AllCommonStuff.sX = " 4 Years"
		CmbYears.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
		AllCommonStuff.I = 5
		AllCommonStuff.sX = " 5 Years"
		CmbYears.Items.Add(New DataTransfer.CLstItem(AllCommonStuff.sX, AllCommonStuff.I))
		' For example, LookBackYears 3 shows item 2, " 3 Years". Zero or an out-of-range value
		' shows the first item, and ChkLookBack alone carries whether look-back is on.
		If AllCommonStuff.LookBackYears >= 1 And AllCommonStuff.LookBackYears <= 5 Then
			CmbYears.Text = CmbYears.Items(AllCommonStuff.LookBackYears - 1).ToString
		Else
			CmbYears.Text = CmbYears.Items(0).ToString
		End If
		If AllCommonStuff.LookBackYears = 0 Then
			ChkLookBack.Checked = False
		Else
			ChkLookBack.Checked = True
		End If
		' This only ever ticks the box and never clears it.
		If AllCommonStuff.NewPageFlag <> 0 Then ChkNewPage.Checked = True
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		AllCommonStuff.ExitOkay = False
		Call Close()
	End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

		AllCommonStuff.JobSelectionMethod = "J"
		If OptSelManager.Checked Then AllCommonStuff.JobSelectionMethod = "M"
		If OptSelContact.Checked Then AllCommonStuff.JobSelectionMethod = "C"
		AllCommonStuff.SortbyJobName = True
		If OptNumber.Checked Then AllCommonStuff.SortbyJobName = False
		If ChkHighlight.Checked = True Then
			AllCommonStuff.UseHighLightPercent = True
			' Val reads leading digits, so "abc" gives 0 and "150" gives 150, which the range
			' check below resets to 0.
			AllCommonStuff.HighlightPercent = CShort(Val(TxtPCent.Text))
		Else
			AllCommonStuff.UseHighLightPercent = False
			AllCommonStuff.HighlightPercent = 0
		End If
		If (AllCommonStuff.HighlightPercent > 100 Or AllCommonStuff.HighlightPercent < 0) Then AllCommonStuff.HighlightPercent = 0
		If ChkActivity.Checked Then
			AllCommonStuff.ShowWithActivityOnly = True
		Else
			AllCommonStuff.ShowWithActivityOnly = 0
		End If
		If ChkLookBack.Checked = True Then
			' A SelectedIndex of -1 makes N 0, no branch matches, and LookBackYears keeps its
			' earlier value.
			AllCommonStuff.N = CmbYears.SelectedIndex + 1
			If AllCommonStuff.N = 1 Then AllCommonStuff.LookBackYears = 1
			If AllCommonStuff.N = 2 Then AllCommonStuff.LookBackYears = 2
			If AllCommonStuff.N = 3 Then AllCommonStuff.LookBackYears = 3
			If AllCommonStuff.N = 4 Then AllCommonStuff.LookBackYears = 4
			If AllCommonStuff.N = 5 Then AllCommonStuff.LookBackYears = 5
		Else
			AllCommonStuff.LookBackYears = 0
		End If
		AllCommonStuff.NewPageFlag = 0
		' Load treats any non-zero NewPageFlag as on.
		If ChkNewPage.Checked = True Then AllCommonStuff.NewPageFlag = True
		AllCommonStuff.ExitOkay = True
		Call Close()
	End Sub

	Private Sub FilterJBPROF_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Escape behaves like Command1, closing without saving.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			AllCommonStuff.ExitOkay = False
			Call Close()
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			' The help context ID is assigned first because the HtmlHelp call that follows reads
			' it.
			HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
			AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
		End If
	End Sub
End Class
