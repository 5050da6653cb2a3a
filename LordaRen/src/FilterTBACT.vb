''' <summary>
''' A dialog for report options that copies shared report settings into its option buttons when it
''' opens, and writes them back when Exit_Renamed is clicked and a primary sort is chosen. The Use
''' flags hold -1 for on and 0 for off. The sort order is stored as a two-letter code (primary
''' letter, then secondary) plus a third-level code of "T" or "D". ExitOkay is set True by
''' Exit_Renamed and False by Command1. The CheckedChanged handlers disable the secondary sort
''' button that matches the primary, and block date sorting for summary reports.
''' </summary>
Public Class FilterTBACT

    Private Sub FilterTBACT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If SummaryReport Then OptSummary.Checked = True Else OptDetail.Checked = True
        ' If neither weekly nor monthly is set, daily is forced on, so at least one period button
        ' ends up selected.
        If UseWeekly = 0 And UseMonthly = 0 Then UseDaily = -1
        If UseDaily Then OptDaily.Checked = True
        If UseWeekly Then OptWeekly.Checked = True
        If UseMonthly Then OptMonthly.Checked = True
        If ShowValue Then
            ' Only "B" selects billed value; any other flag, empty included, selects total.
            If TotalBilledFlag = "B" Then OptValBilled.Checked = True Else OptValTotal.Checked = True
        Else
            OptHours.Checked = True
        End If
        If UseActivityNames Then UseActNames.Checked = True Else UseActNames.Checked = False
        If SortTBOption <> "" Then
            ' The first letter is the primary sort. For example, "DC" checks the date primary only
            ' in detail mode and then checks the customer secondary.
            sX = Mid(SortTBOption, 1, 1)
            If sX = "A" Then SrtAct.Checked = True
            If sX = "C" Then SrtCust.Checked = True
            If sX = "E" Then SrtEmpl.Checked = True
            If DetailReport Then
                If sX = "D" Then SrtDate.Checked = True
            End If
            sX = Mid(SortTBOption, 2, 1)
            If sX = "A" Then SSAct.Checked = True
            If sX = "C" Then SSCust.Checked = True
            If sX = "E" Then SSEmpl.Checked = True
        Else
            ' With no stored code, the form defaults to activity primary and customer secondary,
            ' the layout that "AC" gives.
            SrtAct.Checked = True
            SSCust.Checked = True
        End If
        ' The third level defaults to the T option and moves to date only when the stored code is
        ' "D".
        OptSortThird.Checked = True
        If SortTBThird = "D" Then OptSortDate.Checked = True

        Call HelpIDAllocate.AssignHelpID(N)
        HelpContextID = HelpContextID
    End Sub
    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        If OptSummary.Checked Then
            SummaryReport = True
            DetailReport = False
        Else
            DetailReport = True
            SummaryReport = False
        End If
        If OptDaily.Checked Then
            UseDaily = -1
            UseWeekly = 0
            UseMonthly = 0
        ElseIf OptWeekly.Checked Then
            UseWeekly = -1
            UseDaily = 0
            UseMonthly = 0
        ElseIf OptMonthly.Checked Then
            UseMonthly = -1
            UseDaily = 0
            UseWeekly = 0
        End If
        If OptHours.Checked Then
            ShowValue = 0
            ShowHours = -1
        Else
            ShowValue = -1
            ShowHours = 0
            If OptValTotal.Checked Then TotalBilledFlag = "T" Else TotalBilledFlag = "B"
        End If
        If UseActNames.Checked Then UseActivityNames = -1 Else UseActivityNames = 0

        ' With no primary chosen, a message is shown and the form stays open. The report, period,
        ' value and name settings above are already stored by then.
        If Not SrtAct.Checked And Not SrtCust.Checked And Not SrtEmpl.Checked And Not SrtDate.Checked Then
            N = MsgBox("Please select some Sort options", MsgBoxStyle.OkCancel)
        Else
            ' These Ifs run in sequence, so the last match wins. For example, customer primary
            ' with employee secondary gives "CE". If no pair matches, SortTBOption keeps its old
            ' value.
            If SrtAct.Checked Then
                If SSCust.Checked Then SortTBOption = "AC"
                If SSEmpl.Checked Then SortTBOption = "AE"
            End If
            If SrtCust.Checked Then
                If SSAct.Checked Then SortTBOption = "CA"
                If SSEmpl.Checked Then SortTBOption = "CE"
            End If
            If SrtEmpl.Checked Then
                If SSAct.Checked Then SortTBOption = "EA"
                If SSCust.Checked Then SortTBOption = "EC"
            End If
            If DetailReport Then
                If SrtDate.Checked Then
                    ' Date-primary codes are written only for detail reports.
                    If SSAct.Checked Then SortTBOption = "DA"
                    If SSCust.Checked Then SortTBOption = "DC"
                    If SSEmpl.Checked Then SortTBOption = "DE"
                End If
            End If
            If OptSortThird.Checked Then SortTBThird = "T" Else SortTBThird = "D"
            ExitOkay = True
            Me.Close()
        End If
    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' The caller reads ExitOkay False as cancel.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub OptSummary_CheckedChanged(sender As Object, e As EventArgs) Handles OptSummary.CheckedChanged
        If OptSummary.Checked Then
            ' Summary reports cannot sort by date, so the date buttons are cleared and disabled
            ' together with GroupBox3.
            SrtDate.Checked = False
            SrtDate.Enabled = False
            SSDate.Checked = False
            SSDate.Enabled = False
            GroupBox3.Enabled = False
        Else
            ' Switching to detail makes date the primary sort.
            SrtDate.Checked = True
            SrtDate.Enabled = True
            ' No sort code takes Date as the secondary, so the secondary sort is left as it was.
            SSDate.Checked = False
            SSDate.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    Private Sub OptDetail_CheckedChanged(sender As Object, e As EventArgs) Handles OptDetail.CheckedChanged
        If OptDetail.Checked Then
            ' Frame4 and Frame5 can be used only while summary is selected.
            Frame4.Enabled = False
            Frame5.Enabled = False
        Else
            Frame4.Enabled = True
            Frame5.Enabled = True
        End If
    End Sub

    Private Sub SrtAct_CheckedChanged(sender As Object, e As EventArgs) Handles SrtAct.CheckedChanged
        ' This stops the same field from being picked at both levels. The matching secondary
        ' button is disabled but not unchecked.
        If SrtAct.Checked Then
            SSAct.Enabled = False
        Else
            SSAct.Enabled = True
        End If
    End Sub

    Private Sub SrtCust_CheckedChanged(sender As Object, e As EventArgs) Handles SrtCust.CheckedChanged
        If SrtCust.Checked Then
            SSCust.Enabled = False
        Else
            SSCust.Enabled = True
        End If
    End Sub

    Private Sub SrtEmpl_CheckedChanged(sender As Object, e As EventArgs) Handles SrtEmpl.CheckedChanged
        If SrtEmpl.Checked Then
            SSEmpl.Enabled = False
        Else
            SSEmpl.Enabled = True
        End If
    End Sub

    Private Sub SrtDate_CheckedChanged(sender As Object, e As EventArgs) Handles SrtDate.CheckedChanged
        If SrtDate.Checked Then
            SSDate.Enabled = False
        Else
            SSDate.Enabled = True
        End If
    End Sub

    Private Sub FilterTBACT_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without setting ExitOkay, so that flag keeps whatever value it
        ' held before.
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F1 Then
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
