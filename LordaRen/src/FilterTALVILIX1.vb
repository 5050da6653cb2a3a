Option Strict Off
Option Explicit On
''' <summary>
''' First question of the customer list report (CRDLST): group the cards by identifiers or by
''' custom lists. OK sets GroupByIdentifier and GroupByList (-1 or 0) and ExitOkay.
''' </summary>
Friend Class FilterTALVILIX1
    Private Sub FilterTALVILIX1_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        If GroupByList <> 0 And GroupByIdentifier = 0 Then OptList.Checked = True Else OptIdent.Checked = True
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If OptIdent.Checked Then GroupByIdentifier = -1 Else GroupByIdentifier = 0
        GroupByList = Not GroupByIdentifier
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
