' Lets the user pick a summary or detail report and whether purchases and sales are included,
' exchanging these choices with the caller through shared variables. Load presets the controls
' from them, the OK handler writes them back and sets ExitOkay True, and the cancel button sets
' ExitOkay False.
Option Strict Off
Option Explicit On
Public Class FilterJBOrd
    Inherits System.Windows.Forms.Form
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' The two report flags are always written as opposites, so exactly one is True afterwards.
        If OptSummary.Checked Then
            SummaryReport = True
            DetailReport = False
        Else
            DetailReport = True
            SummaryReport = False
        End If
        If ChkPurchases.Checked Then
            IncludePurchases = True
        Else
            IncludePurchases = False
        End If
        If ChkSales.Checked Then
            IncludeSales = True
        Else
            IncludeSales = False
        End If
        ExitOkay = True
        Me.Close()
    End Sub
    Private Sub JBOrd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Detail is checked first as the default, and summary replaces it only when SummaryReport
        ' is already set.
        OptDetail.Checked = True
        If SummaryReport Then OptSummary.Checked = True
        If IncludePurchases Then ChkPurchases.Checked = True
        If IncludeSales Then ChkSales.Checked = True

        HelpContextID = 1260
    End Sub

    Private Sub FilterJBOrd_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without assigning ExitOkay, so it keeps whatever value it had
        ' before.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpContextID = 1260
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
