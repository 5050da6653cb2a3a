Option Strict Off
Option Explicit On
''' <summary>
''' Shows the loan summary and schedule that MortDetails builds into Text1. Print sets
''' MortDetails.DisplayMode to "P", which makes MortDetails print it and show it again.
''' </summary>
Friend Class MortDisplay
    Private Sub CmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPrint.Click
        MortDetails.DisplayMode = "P"
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Private Sub MortDisplay_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then Text1.SelectionLength = 0
    End Sub
End Class
