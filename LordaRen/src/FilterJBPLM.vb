' Modal settings dialog for a report: on load it copies shared report flags into its check boxes
' and level combo, and on OK it writes them back and opens the PrintOptions dialog. Cancel and
' Escape clear ExitOkay and close without saving anything. The shared flags, UseJobLevel and
' ExitOkay must be set before the form loads, and ExitOkay is read after it closes; PrintOptions
' decides whether the OK path closes this form.
Option Strict Off
Option Explicit On

Friend Class FilterJBPLM
	Inherits System.Windows.Forms.Form
    Public ColumnsWeekly As Boolean
	
	Public UseLastYearFile As Boolean
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		'To cancel
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub FilterJBPLM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'Load the current settings...
		
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		' Consolidate holds -1 for on and 0 for off, matching VB's integer value of True.
		If Consolidate = -1 Then
			ChkCons.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkCons.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If CombineSubCodes Then
			ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkCombine.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If IncludeCents Then
			ChkCents.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkCents.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If PrintOneLastYear Then
            ChkLastYear.Checked = True
        Else
            ChkLastYear.Checked = False
        End If
		If PrintTwelveLastYear Then
            ChkTwelveCols.Checked = True
        Else
            ChkTwelveCols.Checked = False
        End If
		If IncludePercentCols Then
            ChkPercent.Checked = True
        Else
            ChkPercent.Checked = False
        End If
		' ChkSubTot is inverted: checked means subtotals are printed, so it shows the opposite of
		' ExcludeSubTotals.
		If ExcludeSubTotals Then
            ChkSubTot.Checked = False
        Else
            ChkSubTot.Checked = True
        End If
		If ExcludeOther Then
            ChkNoOther.Checked = True
        Else
            ChkNoOther.Checked = False
        End If

        If NewPageFlag Then
            ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

		'add the items
		CmbLevel.Items.Clear()
		CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")

		'set the items
		N = UseJobLevel - 1
		' An out-of-range level falls back to the last item; for example, UseJobLevel 0 gives N =
		' -1, which becomes 3 and shows "Level 4".
		If N < 0 Or N > 3 Then N = 3
        CmbLevel.Text = CStr(CmbLevel.Items(N))
        CmbLevel.Enabled = True

        HelpIDAllocate.AssignHelpID(1488)
        HelpContextID = HelpContextID
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If ChkCons.Enabled Then
            N = 1
        End If

        ' ColumnsWeekly is always cleared on OK, so callers reading it after this dialog see
        ' False.
        ColumnsWeekly = False

        If ChkCons.Checked Then
            Consolidate = -1
        Else
            Consolidate = 0
        End If
        If ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked Then
            CombineSubCodes = True
        Else
            CombineSubCodes = False
        End If

        If ChkCents.Checked Then
            IncludeCents = True
        Else
            IncludeCents = False
        End If
        ' Both last-year flags are reset first, so an unchecked box can never leave a stale True
        ' behind; the paired CheckedChanged handlers keep at most one of the boxes checked.
        PrintOneLastYear = False
        PrintTwelveLastYear = False
        If ChkLastYear.Checked = True Then
            PrintOneLastYear = True
        End If
        If ChkTwelveCols.Checked = True Then
            PrintTwelveLastYear = True
        End If
        If ChkPercent.Checked Then
            IncludePercentCols = True
        Else
            IncludePercentCols = False
        End If
        If ChkSubTot.Checked Then
            ExcludeSubTotals = False
        Else
            ExcludeSubTotals = True
        End If
        If ChkNoOther.Checked Then
            ExcludeOther = True
        Else
            ExcludeOther = False
        End If

        If ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Checked Then
            NewPageFlag = True
        Else
            NewPageFlag = False
        End If

        ' With no item selected, SelectedIndex is -1, giving 0, which the next line turns into 4;
        ' the result is also written back so the next load shows the same level.
        PrintLevel = CmbLevel.SelectedIndex + 1
        If PrintLevel < 1 Or PrintLevel > 4 Then PrintLevel = 4
        UseJobLevel = PrintLevel

        ' The settings are saved before PrintOptions opens, so they persist even if printing is
        ' then cancelled.
        PrintOptions.ShowDialog()

        ' If PrintOptions leaves ExitOkay False, this form stays open so the user can change
        ' settings and try again.
        If Not ExitOkay Then Return
        ExitOkay = True

        Me.Close()

    End Sub
    ''' <summary>
    ''' On check, GetOldFileName fills sX and Okay; the loop scans backwards and keeps only the text
    ''' after the last backslash, so "a\b\c" becomes "c", and a name with no backslash is left
    ''' unchanged.
    ''' </summary>
    Private Sub OptLastFile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)


		If eventSender.Checked Then

			GetOldFileName(sX, Okay)
			If Okay Then
				I = Len(sX)
				For I = I To 1 Step -1
					If Mid(sX, I, 1) = "\" Then
						sX = Mid(sX, I + 1)
						Exit For
					End If
				Next I
			End If

		End If

	End Sub

	Private Sub OptThisFile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		If eventSender.Checked Then
		End If
	End Sub


	Private Sub ChkLastYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub FilterJBPLM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		'To escape
		If e.KeyCode = Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If

		' F1 opens the help file at this form's context ID.
		If e.KeyCode = Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If

	End Sub

	''' <summary>
	''' Checking the one-column last-year option clears the twelve-column option, and the handler
	''' below does the reverse, so the two never end up checked together.
	''' </summary>
	Private Sub ChkLastYear_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLastYear.CheckedChanged
		If ChkLastYear.Checked Then
			ChkTwelveCols.Checked = False
		End If
	End Sub

	Private Sub ChkTwelveCols_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTwelveCols.CheckedChanged
		If ChkTwelveCols.Checked Then
			ChkLastYear.Checked = False
		End If
	End Sub
End Class
