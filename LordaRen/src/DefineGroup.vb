' Edits a group definition string chosen by AllCommonStuff.GroupType, where "C" means customers
' and "I" means items. Load fills TxtGroup from the stored value, Exit_Renamed saves the text
' back, and Command1 discards it.
Partial Friend Class DefineGroup
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Closes without copying TxtGroup back, so any edits are lost.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' If GroupType is neither "C" nor "I", nothing is stored.
        If AllCommonStuff.GroupType = "C" Then
            AllCommonStuff.GroupDefinitionCustomer = TxtGroup.Text
        End If
        If AllCommonStuff.GroupType = "I" Then
            AllCommonStuff.GroupDefinitionItem = TxtGroup.Text
        End If
        Me.Close()
    End Sub
    Private Sub DefineGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' For any other GroupType, the label and text box keep their designer values.
        If AllCommonStuff.GroupType = "C" Then
            LblCLType.Text = "Customers"
            TxtGroup.Text = AllCommonStuff.GroupDefinitionCustomer
        ElseIf AllCommonStuff.GroupType = "I" Then
            LblCLType.Text = "Items"
            TxtGroup.Text = AllCommonStuff.GroupDefinitionItem
        End If
    End Sub
End Class
