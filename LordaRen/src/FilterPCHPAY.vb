''' <summary>
''' Lets the user pick a detail or summary layout, an overdue-only filter and a sort order,
''' preloading those choices from shared flags on open and writing them back on confirm. Confirming
''' sets the layout, due-date, overdue and sort flags, then shows PrintOptions, and closes only if
''' ExitOkay is true afterwards. Cancel and Escape clear ExitOkay and close, and F1 opens the help
''' topic.
''' </summary>
Public Class FilterPCHPAY
    Private Sub FilterPCHPAY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Radio buttons mirror the shared flags, so the previous choices reappear.
        If DetailReport Then
            OptDetail.Checked = True
        Else
            OptSummary.Checked = True
        End If
        OptInvALL.Checked = True
        If ShowOverdueOnly Then
            OptOverdue.Checked = True
        End If
        ' SrtName is checked first as the default; any later sort flag that is true also gets its
        ' button checked.
        SrtName.Checked = True
        If SortbyName Then
            SrtName.Checked = True
        End If
        If SortbyDueDate Then
            SrtDueDate.Checked = True
        Else
            SrtDueDate.Checked = False
        End If
        If SortbyDate Then
            SrtInvDate.Checked = True
        Else
            SrtInvDate.Checked = False
        End If
        If SortByInvoice Then
            SrtInvNo.Checked = True
        Else
            SrtInvNo.Checked = False
        End If
    End Sub
    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        If OptSummary.Checked Then
            SummaryReport = True
            DetailReport = False
        End If
        If OptDetail.Checked Then
            DetailReport = True
            SummaryReport = False
        End If
        ' The due date is included only in the detail layout.
        If DetailReport Then
            IncludeDueDate = True
        Else
            IncludeDueDate = False
        End If
        ShowOverdueOnly = False
        If OptOverdue.Checked Then
            ShowOverdueOnly = True
        End If
        ' Every sort flag is cleared first, so only the ones chosen below remain set.
        SortbyName = False
        SortbyDate = False
        SortbyDueDate = False
        SortByInvoice = False
        SortByBalance = False
        SortbyDueDate = False
        SortByCurrency = False
        ' The summary layout always sorts by name, whatever sort buttons are checked.
        If SummaryReport Then
            SortbyName = True
        Else
            If SrtName.Checked Then
                SortbyName = True
            End If
            If SrtDueDate.Checked Then
                SortbyDueDate = True
            End If
            If SrtInvDate.Checked Then
                SortbyDate = True
            End If
            If SrtInvNo.Checked Then
                SortByInvoice = True
            End If
        End If
        If SummaryReport = True Then
            SortbyName = True
        End If
        PrintOptions.ShowDialog()
        ' If ExitOkay is false after PrintOptions, the form stays open so the filters can be
        ' changed.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' Clearing ExitOkay marks the form as cancelled.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub FilterPCHPAY_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' The help ID is assigned before HtmlHelp opens that context topic.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub


End Class
