' A dialog for choosing salesperson summary report options, kept in shared settings from
' AllCommonStuff. On load it copies those settings into its radio buttons and check boxes; when
' MakeChart is set it forces invoice format with totals only and locks the controls that conflict.
' Confirming writes the controls back as -1 for true and 0 for false, then opens PrintOptions
' modally, and the form closes only if ExitOkay is true once that dialog returns. Cancel and
' Escape clear ExitOkay before closing.
Option Strict Off
Option Explicit On

Imports LordaRen.AllCommonStuff

Friend Class FilterSPS
	Inherits System.Windows.Forms.Form
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Clearing the shared ExitOkay flag marks this dialog as cancelled.
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' The invoice option gives format code "I" and anything else gives "M"; the new-page flag
		' can only be set in "I" format.
		If OptInvoice.Checked = True Then
			SPSummaryFormat = "I"
			If ChkNewPage.Checked Then
				NewPageFlag = - 1
			Else
				NewPageFlag = 0
			End If
		Else
			SPSummaryFormat = "M"
			NewPageFlag = 0
		End If
		
		If OptAll.Checked Then
			IncludeAllInvoices = - 1
		Else
			IncludeAllInvoices = 0
		End If
		
		UseCardSPerson = 0
		If OptSPCard.Checked = True Then
			UseCardSPerson = - 1
		End If
		If ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Checked Then
			IncludeNoSP = - 1
		Else
			IncludeNoSP = 0
		End If
		
		' Budget columns are kept only in "M" format, so a checked box is dropped when the invoice
		' format is chosen.
		If ChkBgtCol.CheckState = System.Windows.Forms.CheckState.Checked And SPSummaryFormat = "M" Then
			IncludeBgtCols = - 1
		Else
			IncludeBgtCols = 0
		End If
		
		If ChkMthCols.CheckState = System.Windows.Forms.CheckState.Checked Then
			IncludeMthCols = - 1
		Else
			IncludeMthCols = 0
		End If
		
		' Repeats the rule above, so NewPageFlag is 0 whenever the format is not "I".
		If SPSummaryFormat <> "I" Then NewPageFlag = 0
		' If neither sort button is checked, both sort flags keep their earlier values.
		If SrtName.Checked = True Then
			SortBySalesPerson = True
			SortbySales = False
		End If
		
		If SrtSales.Checked = True Then
			SortBySalesPerson = False
			SortbySales = True
		End If
		
		If ChkTotalsOnly.Checked = True Then
			SalesPersonTotalsOnly = - 1
		Else
			SalesPersonTotalsOnly = 0
		End If
		
		' The form stays open unless ExitOkay is true after the print dialog closes.
		PrintOptions.ShowDialog()
		
		If ExitOkay Then
            ExitOkay = True
            Me.Close()
		End If
		
	End Sub
	
	Private Sub FilterSPS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' Load mirrors the confirm handler, turning each saved setting back into a control state.
        If SPSummaryFormat = "I" Then
            OptInvoice.Checked = True
            ChkNewPage.Enabled = True
        Else
            OptMargin.Checked = True
            ChkNewPage.Enabled = False
        End If

        If IncludeAllInvoices Then
            OptAll.Checked = True
        Else
            OptItem.Checked = True
        End If

        ' OptSPInv is checked first as the default; OptSPCard replaces it when UseCardSPerson is
        ' nonzero.
        OptSPInv.Checked = True
        If UseCardSPerson Then
            OptSPCard.Checked = True
        End If
        If IncludeNoSP Then
            ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If IncludeMthCols Then
            ChkMthCols.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkMthCols.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludeBgtCols Then
            ChkBgtCol.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkBgtCol.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If SortbySales Then
            SrtSales.Checked = True
        Else
            SrtName.Checked = True
        End If

        If SalesPersonTotalsOnly Then
            ChkTotalsOnly.Checked = True
        Else
            ChkTotalsOnly.Checked = False
        End If
        ' Chart mode overrides the saved settings: invoice format with totals only, with margin,
        ' monthly and budget options cleared and disabled.
        If MakeChart Then
            OptInvoice.Checked = True
            OptMargin.Checked = False
            OptMargin.Enabled = False
            ChkMthCols.Checked = False
            ChkMthCols.Enabled = False
            ChkBgtCol.Checked = False
            ChkBgtCol.Enabled = False
            ChkTotalsOnly.Checked = True
            ChkTotalsOnly.Enabled = False
        Else
            OptMargin.Enabled = True
            ChkMthCols.Enabled = True
            ChkBgtCol.Enabled = True
            ChkTotalsOnly.Enabled = True
        End If

        HelpIDAllocate.AssignHelpID(0)
        HelpContextID = HelpContextID

    End Sub

    Private Sub OptInvoice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptInvoice.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so only the newly checked button acts;
        ' the late-bound Checked call compiles because Option Strict is off.
        If eventSender.Checked Then
            ChkBgtCol.Enabled = False
            ChkNewPage.Enabled = True
            ChkTotalsOnly.Enabled = True

        End If
    End Sub
    ''' <summary>
    ''' Margin format clears and disables new page and totals only, so those choices are not saved
    ''' with it.
    ''' </summary>
    Private Sub OptMargin_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptMargin.CheckedChanged
        If eventSender.Checked Then
            ChkBgtCol.Enabled = True
            ChkNewPage.Checked = False
            ChkNewPage.Enabled = False
            ChkTotalsOnly.Checked = False
            ChkTotalsOnly.Enabled = False

        End If
    End Sub

    Private Sub FilterSPS_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels in the same way as Command1.
        If e.KeyCode = Keys.Escape Then ExitOkay = False : Me.Close()
        If e.KeyCode = Keys.F1 Then
            ' F1 sets the help context and opens that topic in the HTML Help file.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If
        Exit Sub
    End Sub
End Class
