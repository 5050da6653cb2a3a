''' <summary>
''' Lets the user pick a bar, column, line or pie chart and hands the choice back through the shared
''' ChartType, ChartNoPie and ExitOkay values. ChartNoPie must be set before the form loads, since
''' loading uses it to disable the pie option and pre-checks whichever type ChartType already holds.
''' The Exit_Renamed button writes the checked option back and sets ExitOkay True. Command1 and
''' Escape close with ExitOkay False.
''' </summary>
Public Class ChartTypes

    Private Sub ChartTypes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '=== Checking for Pie chart depending on function calling this form
        If ChartNoPie <> 0 Then
            OptPie.Enabled = False
        Else
            OptPie.Enabled = True
        End If

        '=== Marking chart type if any was chosen before
        If ChartType = "BAR" Then
            OptBar.Checked = True
        End If
        If ChartType = "COLUMN" Then
            OptColumn.Checked = True
        End If
        If ChartType = "LINE" Then
            OptLine.Checked = True
        End If
        If ChartType = "PIE" And ChartNoPie = 0 Then
            OptPie.Checked = True
        End If
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        If OptBar.Checked = True Then
            ChartType = "BAR"
        End If
        If OptColumn.Checked = True Then
            ChartType = "COLUMN"
        End If
        If OptLine.Checked = True Then
            ChartType = "LINE"
        End If
        If OptPie.Checked = True And ChartNoPie = 0 Then
            ChartType = "PIE"
        End If
        ' An earlier "PIE" stays in ChartType when no other option is checked, so the form stays
        ' open until a non-pie type is picked.
        If ChartType = "PIE" And ChartNoPie <> 0 Then
            Exit Sub
        End If
        ' Reset so the next opening allows pie again unless ChartNoPie is set anew.
        ChartNoPie = 0
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub ChartTypes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Add Escape Key Close for all Form that do not ask for Exit
        If e.KeyCode = Keys.Escape Then
            ' Closing by Escape reports a cancel, like Command1.
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpContextID = 6015
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
