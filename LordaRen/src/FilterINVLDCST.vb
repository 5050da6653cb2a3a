''' <summary>
''' Collects run options into the shared UpdateMYOB and AdjustmentCredit flags, then opens
''' PrintOptions, whose ExitOkay result decides whether this form closes.
''' </summary>
Public Class FilterINVLDCST
    Private Sub FilterINVLDCST_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Demo mode never preselects the update option and disables it.
        If SKRunMode <> "Demo" And UpdateMYOB Then
            OptUpdate.Checked = True
        Else
            OptTrial.Checked = True
            If SKRunMode = "Demo" Then OptUpdate.Checked = False : OptUpdate.Enabled = False

        End If
        If RptNo = "INVFRA" Then
            Me.Text = "Freight Adjustment Options"
            ChkCredit.Checked = False
            ChkCredit.Visible = False
        End If
    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        If OptUpdate.Checked = True Then
            ' -1 is True in VB, so the flag tests as set wherever it is read as a Boolean.
            UpdateMYOB = -1
        Else
            UpdateMYOB = 0
        End If
        If ChkCredit.Checked Then
            AdjustmentCredit = -1
        Else
            AdjustmentCredit = 0
        End If

        PrintOptions.ShowDialog()
        ' If PrintOptions leaves ExitOkay false, this form stays open so the options can be
        ' changed.
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub


    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' Clearing ExitOkay lets the caller tell that the run was cancelled.
        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub FilterINVLDCST_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape closes without touching ExitOkay, so it keeps whatever value it already had.
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then HelpIDAllocate.AssignHelpID(HelpContextID) : HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

    End Sub


End Class
