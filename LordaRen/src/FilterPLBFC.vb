''' <summary>
''' Dialog that edits shared report settings: on load it copies the last-year, consolidate and
''' account-number flags into check boxes and offers four print levels. The accept handler writes
''' the choices back and then opens PrintOptions modally. It closes this form only when ExitOkay is
''' True after that dialog returns, and the cancel button clears ExitOkay before closing.
''' </summary>
Public Class FilterPLBFC

	Private Sub FilterPLBFC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If IncludeLastYear Then
			ChkLastYear.Checked = True
		Else
			ChkLastYear.Checked = False
		End If
		If ConsolidateFiles Then
			ChkConsolidate.Checked = True
		Else
			ChkConsolidate.Checked = False
		End If
		If PrintAcNbrs Then
			ChkAcNbrs.Checked = True
		Else
			ChkAcNbrs.Checked = False
		End If
		CmbLevel.Items.Clear()
		CmbLevel.Items.Add("Level 1")
		CmbLevel.Items.Add("Level 2")
		CmbLevel.Items.Add("Level 3")
		CmbLevel.Items.Add("Level 4")
		' Index 3 is "Level 4", so the combo opens on the deepest level.
		N = 3
		CmbLevel.Text = CmbLevel.Items(N)
		CmbLevel.Enabled = True

	End Sub

	Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
		If ChkLastYear.Checked = True Then
			IncludeLastYear = True
		Else
			IncludeLastYear = False
		End If
		If ChkAcNbrs.Checked = True Then
			PrintAcNbrs = True
		Else
			PrintAcNbrs = False
		End If

		If ChkConsolidate.Checked = True Then
			ConsolidateFiles = True
		Else
			ConsolidateFiles = False
		End If

		' The index is zero-based, so "Level 2" at index 1 gives PrintLevel 2; with nothing
		' selected, -1 gives 0, which the check below resets to 4.
		PrintLevel = CmbLevel.SelectedIndex + 1
		If PrintLevel < 1 Or PrintLevel > 4 Then
			PrintLevel = 4
		End If
		PrintOptions.ShowDialog()
		' PrintOptions reports its outcome through ExitOkay; when it is False, this form stays
		' open so the user can change the filters.
		If ExitOkay = False Then
			Exit Sub
		End If
		ExitOkay = True

		Me.Close()
	End Sub

	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		' ExitOkay is cleared before closing, so it reads False after this button.
		ExitOkay = False
		Me.Close()
	End Sub

	Private Sub FilterPLBFC_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Escape closes without touching ExitOkay, so it keeps whatever value it already held.
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			Me.Close()
		End If

		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			' AssignHelpID runs before HtmlHelp, which opens the topic for HelpContextID.
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
End Class
