' Loads shared report-filter settings into the form's option buttons and check boxes, then on
' confirmation writes them back and shows the print options dialog. The form closes only if
' ExitOkay is True after that dialog. Cancel and Escape set ExitOkay to False and close without
' writing the settings back.
Option Strict Off
Option Explicit On

Public Class FilterCSTRN
    Inherits System.Windows.Forms.Form

    Private Sub FilterCSTRN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Monthly is checked first as the default, and UseWeekly then switches the choice to
        ' weekly.
        OptMonthly.Checked = True
        If UseWeekly Then OptWeekly.Checked = True

        If CumulativeValues Then
            ChkCumulate.Checked = True
        Else
            ChkCumulate.Checked = False
        End If

        ' Invoices is the default unless IncludeOrders selects both.
        OptInvoices.Checked = True
        If IncludeOrders Then OptBoth.Checked = True

        If IncludeChart = True Then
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


    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' The period flags are written as a pair, so weekly and monthly are always set opposite
        ' each other.
        If OptWeekly.Checked = True Then
            UseWeekly = True
            UseMonthly = 0
        Else
            UseMonthly = True
            UseWeekly = 0
        End If

        If ChkCumulate.Checked Then
            CumulativeValues = True
        Else
            CumulativeValues = False
        End If

        If OptBoth.Checked Then
            IncludeOrders = True
        Else
            IncludeOrders = False
        End If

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
        ' Settings are stored before the print dialog opens; if ExitOkay is False afterwards, this
        ' form stays open so the options can be changed.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Closes with ExitOkay False and leaves the shared settings unchanged.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub FilterCSTRN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Escape behaves like Command1.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If

        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help context ID is assigned before it is passed to HtmlHelp.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
