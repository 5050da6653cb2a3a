''' <summary>
''' A dialog that shows and edits shared report settings: summary or detail, daily, weekly or
''' monthly period, value or hours, activity names, and a two-letter sort code. The load handler
''' copies the shared values into the controls, and the OK handler copies the controls back before
''' closing. ExitOkay is set True only when OK completes; Command1 and Escape close with it False.
''' The checked-changed handlers grey out choices that clash, such as a secondary sort on the same
''' field as the primary, or date sorting in summary mode.
''' </summary>
Friend Class FilterTBINV
	Inherits System.Windows.Forms.Form
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Closing here leaves every shared setting as it was on entry.
		ExitOkay = False
		Me.Close()
	End Sub
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		ExitOkay = True
		If OptSummary.Checked = True Then
			SummaryReport = True
			DetailReport = False
		Else
			DetailReport = True
			SummaryReport = False
		End If
		' The flags use -1 for on and 0 for off, so later code can test them with <> 0.
		If OptDaily.Checked = True Then
			UseDaily = -1
			UseWeekly = 0
			UseMonthly = 0
		ElseIf OptWeekly.Checked = True Then 
			UseWeekly = -1
			UseDaily = 0
			UseMonthly = 0
		ElseIf OptMonthly.Checked = True Then 
			UseMonthly = -1
			UseDaily = 0
			UseWeekly = 0
		End If
		If OptValue.Checked = True Then
			ShowValue = -1
			ShowHours = 0
		Else
			ShowValue = 0
			ShowHours = -1
		End If
		If UseActNames.Checked = True Then
			UseActivityNames = -1
		Else
			UseActivityNames = 0
		End If
		If SrtAct.Checked = False And SrtCust.Checked = False And SrtJob.Checked = False And SrtDate.Checked = False Then
			' The form stays open after the message, and the button returned into N is not
			' examined.
			N = MsgBox("Please select some Sort options", MsgBoxStyle.OkCancel)
			ExitOkay = False
		Else
			' Later blocks overwrite earlier ones, so the last matching pair wins: with SrtAct and
			' SrtJob both checked and SSCust checked, "AC" is set and then replaced by "JC". If no
			' secondary matches the checked primary, SortTBOption keeps its previous value.
			If SrtAct.Checked = True Then
				If SSCust.Checked = True Then
					SortTBOption = "AC"
				End If
				If SSJob.Checked = True Then
					SortTBOption = "AJ"
				End If
			End If
			If SrtCust.Checked = True Then
				If SSAct.Checked = True Then
					SortTBOption = "CA"
				End If
				If SSJob.Checked = True Then
					SortTBOption = "CJ"
				End If
			End If
			If SrtJob.Checked = True Then
				If SSAct.Checked = True Then
					SortTBOption = "JA"
				End If
				If SSCust.Checked = True Then
					SortTBOption = "JC"
				End If
			End If
			' Date as the primary sort is honoured only for detail reports, in line with the
			' summary handler disabling SrtDate.
			If DetailReport = True Then
				If SrtDate.Checked = True Then
					If SSAct.Checked = True Then
						SortTBOption = "DA"
					End If
					If SSCust.Checked = True Then
						SortTBOption = "DC"
					End If
					If SSJob.Checked = True Then
						SortTBOption = "DJ"
					End If
				End If
			End If
			Me.Close()
		End If
	End Sub
	Private Sub FilterTBTS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If SummaryReport = True Then
			OptSummary.Checked = True
		Else
			OptDetail.Checked = True
		End If
		' With neither weekly nor monthly set, daily becomes the default period.
		If UseWeekly = 0 And UseMonthly = 0 Then UseDaily = -1
		If UseDaily <> 0 Then OptDaily.Checked = True
		If UseWeekly <> 0 Then OptWeekly.Checked = True
		If UseMonthly <> 0 Then OptMonthly.Checked = True
		If ShowValue <> 0 Then
			OptValue.Checked = True
		Else
			OptHours.Checked = True
		End If
		If UseActivityNames <> 0 Then
            UseActNames.Checked = True
        Else
            UseActNames.Checked = False
		End If
        ' The first character selects the primary box and the second the secondary, so "CJ" checks
        ' SrtCust and SSJob.
        If SortTBOption <> "" Then
            sX = Mid(SortTBOption, 1, 1)
            If sX = "A" Then SrtAct.Checked = True
            If sX = "C" Then SrtCust.Checked = True
            If sX = "J" Then SrtJob.Checked = True
            If DetailReport = True Then
                If sX = "D" Then SrtDate.Checked = True
            End If
            sX = Mid(SortTBOption, 2, 1)
            If sX = "A" Then SSAct.Checked = True
            If sX = "C" Then SSCust.Checked = True
            If sX = "J" Then SSJob.Checked = True
        Else
            ' With no stored code, the form starts as Activity then Customer, matching "AC".
            SrtAct.Checked = True
            SSCust.Checked = True
        End If
        HelpIDAllocate.AssignHelpID(N)
        HelpContextID = HelpContextID
    End Sub
    Private Sub OptSummary_CheckedChanged(sender As Object, e As EventArgs) Handles OptSummary.CheckedChanged
        ' Summary mode clears and disables both date boxes, so a summary report can never be
        ' sorted by date.
        If OptSummary.Checked = True Then
            SrtDate.Checked = False
            SrtDate.Enabled = False
            SSDate.Checked = False
            SSDate.Enabled = False
        Else
            SrtDate.Enabled = True
            ' No sort code takes Date as the secondary, so the secondary sort is left as it was.
            SSDate.Checked = False
            SSDate.Enabled = True
        End If
    End Sub
    Private Sub OptDetail_CheckedChanged(sender As Object, e As EventArgs) Handles OptDetail.CheckedChanged
        If OptDetail.Checked = True Then
            Frame4.Enabled = False
            Frame5.Enabled = False
        Else
            Frame4.Enabled = True
            Frame5.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Each Srt handler disables the same-field SS box while its primary is checked, but the
    ''' secondary's checked state is left unchanged.
    ''' </summary>
    Private Sub SrtDate_CheckedChanged(sender As Object, e As EventArgs) Handles SrtDate.CheckedChanged
        If SrtDate.Checked = True Then
            SSDate.Enabled = False
        Else
            SSDate.Enabled = True
        End If
    End Sub
    Private Sub SrtJob_CheckedChanged(sender As Object, e As EventArgs) Handles SrtJob.CheckedChanged
        If SrtJob.Checked = True Then
            SSJob.Enabled = False
        Else
            SSJob.Enabled = True
        End If
    End Sub
    Private Sub SrtCust_CheckedChanged(sender As Object, e As EventArgs) Handles SrtCust.CheckedChanged
        If SrtCust.Checked = True Then
            SSCust.Enabled = False
        Else
            SSCust.Enabled = True
        End If
    End Sub
    Private Sub SrtAct_CheckedChanged(sender As Object, e As EventArgs) Handles SrtAct.CheckedChanged
        If SrtAct.Checked = True Then
            SSAct.Enabled = False
        Else
            SSAct.Enabled = True
        End If
    End Sub
    Private Sub FilterTBTS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape behaves like Command1, closing with ExitOkay False.
        If e.KeyCode = Keys.Escape Then ExitOkay = False : Me.Close()
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            ' F1 opens the help file at the topic given by HelpContextID, using the HtmlHelp
            ' HH_HELP_CONTEXT command.
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
