Option Strict Off
Option Explicit On
''' <summary>
''' Customer choice for the Production Schedule (ReportPRDSC). The caller fills CmbCust with
''' CLstItem entries (" All Customers" has ID 0) and reads Customer and CustItemData after OK:
''' the chosen customer's name and ID, or "" and 0 for all customers.
''' </summary>
Friend Class FilterCSP
    Public Customer As String
    Public CustItemData As Integer

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Dim Idx As Integer = CmbCust.SelectedIndex
        If Idx < 0 Then Idx = CmbCust.FindStringExact(CmbCust.Text)
        Customer = ""
        CustItemData = 0
        If Idx >= 0 Then
            Dim Item As CLstItem = CmbCust.Items(Idx)
            CustItemData = Item.ItemID
            If CustItemData <> 0 Then Customer = LTrim(Item.Text)
        End If
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
