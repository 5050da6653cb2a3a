' A dialog that loads report choices (format, spacing, sort order, invoice status and which
' columns to include) from shared variables into its controls on Load, and writes them back when
' Exit_Renamed is clicked. After writing them back it shows PrintOptions and closes only if
' ExitOkay is True afterwards. Closing any other way leaves the shared values as they were.
Option Strict Off
Option Explicit On
Friend Class FilterPRDSCH
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The checkboxes ask whether to include a column, so these two fields hold the inverse of the
	''' checkbox state.
	''' </summary>
	Public ExcludeItemCode As Boolean
    Public ExcludeJobCode As Boolean
    Public PromisedDateName As String
    ''' <summary>
    ''' Load treats 0 (never set) the same as 1; the click handler only ever writes 1 or 2.
    ''' </summary>
    Public PSFormat As Short
	Public PSSpacing As Short
	
    ''' <summary>
    ''' Closes without copying any control state back, so the earlier choices stay in effect.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		If OptFmt1.Checked = True Then
			PSFormat = 1
		Else
			PSFormat = 2
		End If
		
		If OptSingle.Checked = True Then
			PSSpacing = 1
		Else
			PSSpacing = 2
		End If
		
		' A CheckState of 1 means Checked.
		If ChkInclInvNbr.CheckState = 1 Then
			IncludeInvNo = 1
		Else
			IncludeInvNo = 0
		End If
		
		If ChkInclJobCode.CheckState = 1 Then
			ExcludeJobCode = False
		Else
			ExcludeJobCode = True
		End If
		
		If ChkIncltemCode.CheckState = 1 Then
			ExcludeItemCode = False
		Else
			ExcludeItemCode = True
		End If
		
		' All sort flags are cleared first so that only the checked option ends up True. Otherwise
		' a stale flag would survive, and Load, which tests name before item, invoice, job and
		' promised date, could restore the wrong option.
		SortbyDate = False
		SortbyItem = False
		SortbyName = False
		SortbyJob = False
        SortbyPrmDate = False
		SortByInvoice = False
		
		If SrtDate.Checked = True Then
			SortbyDate = True
		End If
		If SrtName.Checked = True Then
			SortbyName = True
			' NewPageFlag is only rewritten when sorting by name; -1 is the VB True value. For any
			' other sort it keeps its previous value.
			If ChkNewPage.CheckState = 1 Then
				NewPageFlag = - 1
			Else
				NewPageFlag = 0
			End If
			
		End If
        If SrtItem.Checked = True Then
            SortbyItem = True
        End If

        If SrtOrder.Checked = True Then
            SortByInvoice = True
        End If

        If SrtPrmDate.Checked = True Then
            SortbyPrmDate = True
        End If
        If SrtJob.Checked = True Then
			SortbyJob = True
		End If
		
		' If no status option is checked, sInvoiceStatus keeps its previous value.
		If OptInv.Checked = True Then
			sInvoiceStatus = "I"
		End If
		If OptOrd.Checked = True Then
			sInvoiceStatus = "OR"
		End If
		If OptBoth.Checked = True Then
			sInvoiceStatus = "B"
		End If
		If OptQuote.Checked = True Then
			sInvoiceStatus = "Q"
		End If
		
		PrintOptions.ShowDialog()
		' Load set ExitOkay to False, so this form stays open unless it is True once PrintOptions
		' returns, letting the user change choices and try again.
		Select Case ExitOkay
			Case True
				ExitOkay = True
				Me.Close()
			Case False
				
		End Select
		
	End Sub

    Private Sub FilterPRDSCH_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen

        If PSFormat = 0 Or PSFormat = 1 Then
            OptFmt1.Checked = True
        Else
            OptFmt2.Checked = True
        End If
        ' As with format, 0 falls back to single spacing.
        If PSSpacing = 0 Or PSSpacing = 1 Then
            OptSingle.Checked = True
        Else
            OptDouble.Checked = True
        End If
        ' Customer, item, invoice, job and promised-date sorts are restored; otherwise the form
        ' reopens as date sort.
        If SortbyName = True Then
            SrtName.Checked = True
        Else
            If SortbyItem = True Then
                SrtItem.Checked = True
            Else
                If SortByInvoice = True Then
                    SrtOrder.Checked = True
                ElseIf SortbyJob = True Then
                    SrtJob.Checked = True
                ElseIf SortbyPrmDate = True Then
                    SrtPrmDate.Checked = True
                Else
                    SrtDate.Checked = True
                End If
            End If
        End If
        ' Any nonzero IncludeInvNo checks the box.
        If IncludeInvNo Then
            ChkInclInvNbr.Checked = True
        Else
            ChkInclInvNbr.Checked = False
        End If
        If ExcludeJobCode Then
            ChkInclJobCode.Checked = False
        Else
            ChkInclJobCode.Checked = True
        End If
        If ExcludeItemCode Then
            ChkIncltemCode.Checked = False
        Else
            ChkIncltemCode.Checked = True
        End If
        ' The default "I" is written to the shared variable itself, so it remains even if the
        ' dialog is cancelled.
        If sInvoiceStatus = "" Then
            sInvoiceStatus = "I"
        End If
        If sInvoiceStatus = "I" Then
            OptInv.Checked = True
        End If
        If sInvoiceStatus = "OR" Then
            OptOrd.Checked = True
        End If
        If sInvoiceStatus = "B" Then
            OptBoth.Checked = True
        End If
        If sInvoiceStatus = "Q" Then
            OptQuote.Checked = True
        End If
        ' Any nonzero flag, such as -1, shows the box as checked.
        If NewPageFlag Then
            ChkNewPage.CheckState = CheckState.Checked
        Else
            ChkNewPage.CheckState = CheckState.Unchecked
        End If
        ExitOkay = False
        HelpIDAllocate.AssignHelpID(HelpContextID)
    End Sub

    Private Sub OptQuote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptQuote.CheckedChanged

    End Sub

    Private Sub FilterPRDSCH_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without saving choices, like Command1.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
