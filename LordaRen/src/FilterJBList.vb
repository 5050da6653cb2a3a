''' <summary>
''' Options dialog for a job-list report that shares its settings with the rest of the program
''' through module-level variables such as SortbyJob, ShowMonthTotals, the Incl flags,
''' RunReportJBCol and ExitOkay. On load it copies those variables into its check boxes and option
''' buttons. On confirm it checks the choices, writes them back, then opens PrintOptions. ExitOkay
''' tells the caller whether the dialog was confirmed or cancelled. The CheckedChanged handlers keep
''' dependent controls consistent, for example month totals clearing the account categories.
''' </summary>
Public Class FilterJBList

    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Exit_Renamed.Click
        ' All three sort flags are cleared first so only the checked option turns one on; if none
        ' is checked, all stay False.
        SortbyJob = False
        SortbyName = False
        SortByProfit = False
        If SrtJBName.Checked = True Then
            SortbyName = True
        End If
        If SrtJBNbr.Checked = True Then
            SortbyJob = True
        End If
        If OptResult.Checked = True Then
            SortByProfit = True
        End If
        If OptMonths.Checked = True Then
            ShowMonthTotals = True
            If ChkTY.Checked = True Then
                ' The year flags use -1 and 0 rather than Boolean values, and the load code treats
                ' any non-zero value as checked.
                IncludeThisYear = -1
            Else
                IncludeThisYear = 0
            End If
            If ChkLY.Checked = True Then
                IncludeLastYear = -1
            Else
                IncludeLastYear = 0
            End If
            ' Month totals need at least one year; the dialog stays open so the user can correct
            ' it.
            If IncludeThisYear = 0 And IncludeLastYear = 0 Then
                N = MsgBox("Please select either This Year or Last Year or both")
                Exit Sub
            End If
        Else
            ShowMonthTotals = False
        End If
        If OptCol.Checked = True Then
            ShowJobsColumn = -1
        Else
            ShowJobsColumn = 0
        End If
        If ChkCode.Checked = True Then
            InclJobCode = True
        Else
            InclJobCode = False
        End If
        If ChkName.Checked = True Then
            InclJobName = True
        Else
            InclJobName = False
        End If
        If InclJobCode = False And InclJobName = False Then
            N = MsgBox("Please select either the Job Number or Job Name")
            Exit Sub
        Else
            ' N is reused: after the message-box check it is reset to 0 and counts the checked
            ' account categories, so Inc plus GP gives N = 2.
            N = 0
        End If
        If ChkInc.Checked = True Then
            InclInc = True
            N = N + 1
        Else
            InclInc = False
        End If
        If ChkCos.Checked = True Then
            InclCos = True
            N = N + 1
        Else
            InclCos = False
        End If
        If ChkGP.Checked = True Then
            InclGP = True
            N = N + 1
        Else
            InclGP = False
        End If
        If ChkExp.Checked = True Then
            InclExp = True
            N = N + 1
        Else
            InclExp = False
        End If
        If ChkNP.Checked = True Then
            InclNP = True
            N = N + 1
        Else
            InclNP = False
        End If
        If ChkOInc.Checked = True Then
            InclOInc = True
            N = N + 1
        Else
            InclOInc = False
        End If
        If ChkOExp.Checked = True Then
            InclOexp = True
            N = N + 1
        Else
            InclOexp = False
        End If
        If ChkSurplus.Checked = True Then
            InclSurplus = True
            N = N + 1
        Else
            InclSurplus = False
        End If
        If N = 0 Then
            N = MsgBox("Please select one or more account categories")
            Exit Sub
        End If
        ' A month-by-month report can show only one category, so N = 2 is rejected here when month
        ' totals are chosen.
        If ShowMonthTotals = True And N > 1 Then
            N = MsgBox("Please select just one account category")
            Exit Sub
        End If
        ' After a confirmed run, later loads restore the saved Incl flags instead of checking
        ' every category.
        RunReportJBCol = True

        ' Sorting by profit is not kept with month totals; the sort falls back to job number.
        If SortByProfit = True And ShowMonthTotals = True Then
            SortByProfit = False
            SortbyJob = True
        End If

        PrintOptions.ShowDialog()


        ' ExitOkay is read after PrintOptions closes; if it is False this form stays open.
        If ExitOkay = False Then Exit Sub

        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Cancel clears ExitOkay so the caller can tell the report was not confirmed.
        ExitOkay = False
        Me.Close()


    End Sub

    Private Sub FilterJBList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If InclJobCode = False And InclJobName = True Then
            ChkCode.Checked = False
            ChkName.Checked = True
        End If
        ' Checking OptRow and OptTotals runs their CheckedChanged handlers, which set defaults
        ' before the saved settings below are applied.
        OptRow.Checked = True
        If ShowJobsColumn <> 0 Then
            OptCol.Checked = True
        End If
        OptTotals.Checked = True
        If ShowMonthTotals = True Then
            ' This fires OptMonths_CheckedChanged, which clears every category box; the saved Incl
            ' flags below check them again.
            OptMonths.Checked = True
            If IncludeThisYear <> 0 Then
                ChkTY.Checked = True
            Else
                ChkTY.Checked = False
            End If
            If IncludeLastYear <> 0 Then
                ChkLY.Checked = True
            Else
                ChkLY.Checked = False
            End If

        Else
            ChkTY.Checked = False
            ChkLY.Checked = False
        End If
        ' On a first run, with RunReportJBCol False, every job field and category box is checked.
        If InclJobCode = True Or RunReportJBCol = False Then ChkCode.Checked = True
        If InclJobName = True Or RunReportJBCol = False Then ChkName.Checked = True
        If InclInc = True Or RunReportJBCol = False Then
            ChkInc.Checked = True
        End If
        If InclCos = True Or RunReportJBCol = False Then
            ChkCos.Checked = True
        End If
        If InclGP = True Or RunReportJBCol = False Then
            ChkGP.Checked = True
        End If
        If InclExp = True Or RunReportJBCol = False Then

            ChkExp.Checked = True
        End If
        If InclNP = True Or RunReportJBCol = False Then

            ChkNP.Checked = True
        End If
        If InclOInc = True Or RunReportJBCol = False Then
            ChkOInc.Checked = True
        End If
        If InclOexp = True Or RunReportJBCol = False Then
            ChkOExp.Checked = True
        End If

        If InclSurplus = True Or RunReportJBCol = False Then
            ChkSurplus.Checked = True
        End If
        ' The help context for this form is 1482; the F1 handler passes the current HelpContextID
        ' to HtmlHelp.
        HelpIDAllocate.AssignHelpID(1482)
        HelpContextID = HelpContextID
    End Sub

    Private Sub FilterJBList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If
    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' The handler does not test Checked, so it runs both when month totals are selected and when
    ''' they are deselected.
    ''' </summary>
    Private Sub OptMonths_CheckedChanged(sender As Object, e As EventArgs) Handles OptMonths.CheckedChanged
        ' Month totals force the jobs-as-columns layout and clear all categories, so the user
        ' picks a single one.
        OptCol.Checked = True
        ChkTY.Enabled = True
        ChkLY.Enabled = True
        ChkInc.Checked = False
        ChkCos.Checked = False
        ChkGP.Checked = False
        ChkExp.Checked = False
        ChkNP.Checked = False
        ChkOInc.Checked = False
        ChkOExp.Checked = False
        ChkSurplus.Checked = False
    End Sub

    ''' <summary>
    ''' Totals mode re-enables Frame3 and disables the year choices, which apply only to month
    ''' totals.
    ''' </summary>
    Private Sub OptTotals_CheckedChanged(sender As Object, e As EventArgs) Handles OptTotals.CheckedChanged
        Frame3.Enabled = True
        ChkTY.Enabled = False
        ChkLY.Enabled = False
    End Sub

    Private Sub OptRow_CheckedChanged(sender As Object, e As EventArgs) Handles OptRow.CheckedChanged
        ' Choosing rows switches back to totals. Profit sorting is offered only when Surplus is
        ' included.
        If OptRow.Checked = True Then
            OptTotals.Checked = True
            If ChkSurplus.Checked = True Then
                OptResult.Enabled = True
            Else
                OptResult.Enabled = False
            End If
        End If
    End Sub

    Private Sub OptCol_CheckedChanged(sender As Object, e As EventArgs) Handles OptCol.CheckedChanged
        If OptCol.Checked = True Then

        Else

        End If
    End Sub

    Private Sub ChkSurplus_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSurplus.CheckedChanged
        ' OptResult follows ChkSurplus, so sorting by result can be chosen only while Surplus is
        ' checked.
        If ChkSurplus.Checked = True Then
            OptResult.Enabled = True
        Else
            OptResult.Enabled = False
        End If
    End Sub
End Class
