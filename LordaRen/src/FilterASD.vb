' Collects report options (sort order, new page per group, unallocated entries, activity ID and
' hours rate), pre-filled on load from AllCommonStuff and the form's public fields. Confirming
' writes the choices back to them, then shows PrintOptions modally. The form closes only if that
' dialog leaves ExitOkay True, so callers read ExitOkay to learn whether the user confirmed.
Option Strict Off
Option Explicit On
Friend Class FilterASD
	Inherits System.Windows.Forms.Form
	
	Public IncludeUnallocated As Boolean
	''' <summary>
	''' With Option Strict Off these Short fields take Boolean values: True is stored as -1 and
	''' False as 0.
	''' </summary>
	Public UseActID, UseHoursRate As Short
	Dim CustNPText, JobNPText As String
	
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Cancel leaves ExitOkay False so the caller treats the run as abandoned.
        AllCommonStuff.ExitOkay = False
		Me.Close()
		
	End Sub
	
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		AllCommonStuff.SelectedJobSub = 0
		AllCommonStuff.SelectedCustSub = 0
		
		
		If OptJobNbr.Checked = True Then
			AllCommonStuff.SortbyJob = True 'If user selects Sort by job nbr, then NOT SortbyName
			AllCommonStuff.SortbyName = False
		Else
			AllCommonStuff.SortbyName = True
			AllCommonStuff.SortbyJob = False
		End If
		
		' Any non-zero state, including Indeterminate, counts as including unallocated entries.
		If ChkUnallocated.CheckState <> 0 Then
			IncludeUnallocated = True
		Else
			IncludeUnallocated = False
		End If
		
		'set page flag for next report
		AllCommonStuff.IncludePurchases = False
		If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
            AllCommonStuff.NewPageFlag = True
		Else
            AllCommonStuff.NewPageFlag = False
		End If
		
		If OptActID.Checked = True Then
			UseActID = True
		Else
			UseActID = False
        End If
        If OptRate.Checked = True Then
            UseHoursRate = True
        Else
            UseHoursRate = False
        End If
		' PrintOptions signals its own outcome through ExitOkay; if it is cancelled, this form
		' stays open for further changes.
		PrintOptions.ShowDialog()
		If AllCommonStuff.ExitOkay = False Then Exit Sub
        AllCommonStuff.ExitOkay = True
        Me.Close()
		
	End Sub
	
	Private Sub FilterASD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'These valuse need to be set every time, even though vbnotpropgestring is set in allcommonstuff -
		'the word has probably been changed in a previous report run
        CustNPText = "New page for each Customer"
        JobNPText = "New page for each Job"
        ' Activity ID and rate are reset to their defaults on every load, while sort order,
        ' unallocated and new-page choices are restored from earlier runs.
        OptActID.Checked = True
        OptRate.Checked = True
		If AllCommonStuff.SortbyJob = True Then
			OptJobNbr.Checked = True
		Else
            OptJobName.Checked = True
		End If
        If IncludeUnallocated = True Then
            ChkUnallocated.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkUnallocated.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If AllCommonStuff.NewPageFlag <> False Then
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Starting False means closing by Escape or the window button also counts as not
        ' confirmed.
        AllCommonStuff.ExitOkay = False
        HelpIDAllocate.AssignHelpID(1220)
        AllCommonStuff.HelpContextID = AllCommonStuff.HelpContextID
    End Sub

    Private Sub FilterASD_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' F1 passes the current HelpContextID to HtmlHelp.
            HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            'f1
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If
    End Sub
End Class
