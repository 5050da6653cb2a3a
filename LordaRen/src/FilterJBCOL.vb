' A settings dialog that copies shared report options (sort order, percent columns, print level)
' into its controls on load and writes them back when the exit button is pressed. It then shows
' PrintOptions modally, and closes only if ExitOkay is True once that dialog returns. Command1
' closes it with ExitOkay False.
Option Strict Off
Option Explicit On
Friend Class FilterJBCOL
	Inherits System.Windows.Forms.Form
	
	Private Sub Check1_Click()
		
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Reset so code reading ExitOkay after the close sees a cancel.
		ExitOkay = False
		Me.Close()
		Exit Sub
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' If neither sort option is checked, both sort flags keep their earlier values.
		If SrtJBName.Checked = True Then
			SortbyName = True
			SortbyJob = False
		End If
		If SrtJBNbr.Checked = True Then
			SortbyJob = True
			SortbyName = False
		End If
		If ChkPercent.Checked = True Then
			IncludePercentCols = True
		Else
			IncludePercentCols = False
		End If
		IncludeDescription = False
		' With nothing selected, SelectedIndex is -1, giving 0, which falls back to 4.
		PrintLevel = CmbLevel.SelectedIndex + 1
		If PrintLevel < 1 Or PrintLevel > 4 Then
			PrintLevel = 4
		End If
		UseJobLevel = PrintLevel
		PrintOptions.ShowDialog()
		' When ExitOkay is False, this dialog stays open.
		If ExitOkay = False Then
			Exit Sub
		Else
			ExitOkay = True
		End If
		Me.Close()
	End Sub
	
	Private Sub FilterJBCOL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		If IncludePercentCols = True Then
			ChkPercent.Checked = True
		Else
			ChkPercent.Checked = False
		End If
		' When SortbyName is False, the job-number option is checked, even if SortbyJob is also
		' False.
		If SortbyName = True Then
			SrtJBName.Checked = True
		Else
			SrtJBNbr.Checked = True
		End If
		CmbLevel.Items.Clear()
		CmbLevel.Items.Add("Level 1")
		CmbLevel.Items.Add("Level 2")
		CmbLevel.Items.Add("Level 3")
		CmbLevel.Items.Add("Level 4")
		' For example, UseJobLevel 2 gives N = 1, showing "Level 2". Any out-of-range value shows
		' "Level 4".
		N = UseJobLevel - 1
		If N < 0 Or N > 3 Then
			N = 3
		End If
		CmbLevel.Text = CmbLevel.Items.Item(N)
        HelpIDAllocate.AssignHelpID(1482)
        HelpContextID = HelpContextID
    End Sub

    Private Sub FilterJBCOL_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
