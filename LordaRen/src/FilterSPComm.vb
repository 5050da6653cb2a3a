''' <summary>
''' A modal filter dialog for a salesperson commission report. It trades settings with shared
''' variables: on load it fills its controls from CommissionBasis, CommissionSource, NewPageFlag,
''' IncludeNoSP and ConvertToLocal, and on confirm it writes the controls back to them. Confirming
''' then opens PrintOptions. ExitOkay carries the outcome to the caller: Cancel clears it, and it is
''' checked again after PrintOptions returns.
''' </summary>
Friend Class FilterSPComm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancel clears ExitOkay before closing, so the caller can tell the filter was abandoned.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' If none of the three basis options is checked, CommissionBasis keeps its earlier value.
        If OptInvoice.Checked = True Then
            CommissionBasis = "I"
        ElseIf OptClosed.Checked = True Then 
            CommissionBasis = "C"
        ElseIf OptPayment.Checked = True Then
            CommissionBasis = "P"
        End If

        If OptItem.Checked = True Then
            CommissionSource = "I"
        Else
            CommissionSource = "S"
        End If

        If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Flags are stored as -1 for on and 0 for off, matching VB's numeric True. Load treats
            ' any nonzero value as on.
            NewPageFlag = -1
        Else
            NewPageFlag = 0
        End If

        If ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeNoSP = -1
        Else
            IncludeNoSP = 0
        End If

        If ChkLocal.Checked = True Then
            ConvertToLocal = -1
        Else
            ConvertToLocal = 0
        End If




        PrintOptions.ShowDialog()

        ' Closing depends on ExitOkay as PrintOptions leaves it. When it is False, this form stays
        ' open so the user can adjust the filter and confirm again.
        If ExitOkay = False Then Exit Sub

        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterSPComm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.CenterScreen
        ' Invoice and Salesperson are selected first as defaults, so an empty or unknown stored
        ' code still leaves one option chosen.
        OptInvoice.Checked = True

        If CommissionBasis = "I" Then
            OptInvoice.Checked = True
        ElseIf CommissionBasis = "C" Then
            OptClosed.Checked = True
        ElseIf CommissionBasis = "P" Then
            OptPayment.Checked = True
        End If

        OptSalesperson.Checked = True

        If CommissionSource = "I" Then
            OptItem.Checked = True
        End If

        If NewPageFlag <> 0 Then
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
        End If


        If IncludeNoSP <> 0 Then
            ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkIncludeNoSP.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If ConvertToLocal <> 0 Then
            ChkLocal.Checked = True
        Else
            ChkLocal.Checked = False
        End If

        HelpIDAllocate.AssignHelpID(1850)
        HelpContextID = HelpContextID
    End Sub

    Private Sub OptInvoice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptInvoice.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so only the option that becomes checked
        ' re-enables OptItem.
        If eventSender.Checked Then
            OptItem.Enabled = True
        End If
    End Sub


    Private Sub OptClosed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptClosed.CheckedChanged
        If eventSender.Checked Then
            OptItem.Enabled = True
        End If
    End Sub

    Private Sub OptPayment_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptPayment.CheckedChanged
        If eventSender.Checked Then
        End If
    End Sub

    Private Sub FilterSPComm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

        ' F1 opens context help using this form's HelpContextID.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
