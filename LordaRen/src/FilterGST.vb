''' <summary>
''' A dialog that gathers GST report choices (payments or invoice basis, summary or detail, sorting
''' by GST code or category, new page per group) into shared variables and reports through ExitOkay
''' whether the user confirmed. On load it restores the radio buttons from those same variables, so
''' earlier choices carry over. Confirming opens PrintOptions, and this form closes only if ExitOkay
''' is True once that dialog returns.
''' </summary>
Friend Class FilterGST
	Inherits System.Windows.Forms.Form
	
	Private Sub CmbList1_Change()
		
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

		' Cancelling leaves ExitOkay False so the caller knows no report was chosen.
		ExitOkay = False
		Me.Close()
		
	End Sub
	
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Each option defaults first and is then overridden, so with Invoice checked GSTBasis
        ' becomes "I", otherwise "P".
        GSTBasis = "P"
        If OptInvoice.Checked = True Then GSTBasis = "I"
		GSTFormat = "S"
		If OptDetail.Checked = True Then GSTFormat = "D"

		GSTSortOption = "G"
        If OptCatgy.Checked = True Then GSTSortOption = "C"

		If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
			NewPageFlag = True
		Else
			NewPageFlag = False
		End If
		
		' File output is preset before PrintOptions opens.
		PrintToFile = True
		PrintToPrinter = False
		
		PrintOptions.ShowDialog()
		
		' If PrintOptions leaves ExitOkay False, this form stays open so the user can change
		' options.
		If ExitOkay = False Then
			Exit Sub
		End If
		
		ExitOkay = True
		Me.Close()
		
		
	End Sub
	
    Private Sub FilterGST_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen

        ' Only the caption changes; the stored basis is still "P".
        If UserCountry = "AUS" Then OptPayments.Text = "Cash Basis"

        ' Any saved GSTBasis other than "I" shows the payments option.
        OptPayments.Checked = True
		If GSTBasis = "I" Then OptInvoice.Checked = True
		
        OptSummary.Checked = True
        If GSTFormat = "D" Then OptDetail.Checked = True
		
        OptGST.Checked = True
		If GSTSortOption = "C" Then
			OptCatgy.Checked = True
			' Updates the new-page caption to the category wording.
			OptCatgy_CheckedChanged(OptCatgy, New System.EventArgs())
		End If

        ' Always starts unchecked, whatever NewPageFlag held before.
        ChkNewPage.CheckState = CheckState.Unchecked

        HelpIDAllocate.AssignHelpID(HelpContextID)

    End Sub

    Private Sub OptCatgy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptCatgy.CheckedChanged
		Dim Value As Boolean = eventSender.Checked
		If Value = True Then
            ChkNewPage.Text = "New page for each Category"
        End If
	End Sub
	
    Private Sub OptCurrency_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Value As Boolean = eventSender.Checked
		If Value = True Then
            ChkNewPage.Text = "New page for each Currency"
        End If
	End Sub
	
    Private Sub OptGST_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptGST.CheckedChanged
        Dim Value As Boolean = eventSender.Checked
        If Value = True Then
            ChkNewPage.Text = "New page for each GST Code"
        End If
	End Sub

    Private Sub ChkExcelFile_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub FilterGST_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels just like Command1.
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
