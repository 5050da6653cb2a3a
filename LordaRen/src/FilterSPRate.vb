' Edits two shared report flags, IncludeChart and GSTInclusive, through checkboxes: Load copies
' them in, and Exit_Renamed copies them back and opens PrintOptions. The form then closes only if
' ExitOkay is true afterwards. Command1 and Escape clear ExitOkay and close.
Option Strict Off
Option Explicit On
Public Class FilterSPRate

    Private Sub FilterSPRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If IncludeChart Then
            ChkChart.Checked = True
        Else
            ChkChart.Checked = False
        End If

        If GSTInclusive Then
            ChkInclusive.Checked = True
        Else
            ChkInclusive.Checked = False
        End If

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' Flags are saved before PrintOptions opens, so that dialog sees these choices.
        If ChkChart.Checked Then
            IncludeChart = True
        Else
            IncludeChart = False
        End If

        If ChkInclusive.Checked Then
            GSTInclusive = True
        Else
            GSTInclusive = False
        End If
        PrintOptions.ShowDialog()
        ' Otherwise the form stays open for another attempt.
        If ExitOkay Then
            ExitOkay = True
            Me.Close()
        End If
    End Sub
    Private Sub FilterSPRate_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            ' As with Command1, ExitOkay is false when the form closes this way.
            ExitOkay = False
            Me.Close()
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' HtmlHelp opens the topic for HelpContextID after AssignHelpID runs on it.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
