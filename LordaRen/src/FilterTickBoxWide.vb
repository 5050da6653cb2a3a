Option Strict Off
Option Explicit On
''' <summary>
''' Wide twin of FilterTickBoxes for long entries (purchase invoices in INVFRADJ and INVLNDCST).
''' The caller fills LstGroup with CLstItem entries whose ItemID indexes its arrays. OK sets
''' NbrSelected, PartialSelection and ExitOkay, writes -1/0 per ItemID into the array named by
''' CurrentArray, and with one tick makes that row LstGroup.SelectedIndex, which the callers read.
''' Cancel clears ExitOkay.
''' </summary>
Friend Class FilterTickBoxWide
    Public CurrentArray As String
    Public TotTBSub As Integer

    Private Sub CmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAll.Click
        For I As Integer = 0 To LstGroup.Items.Count - 1
            LstGroup.SetItemChecked(I, True)
        Next
        ShowCount()
    End Sub

    Private Sub CmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNone.Click
        For I As Integer = 0 To LstGroup.Items.Count - 1
            LstGroup.SetItemChecked(I, False)
        Next
        ShowCount()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Dim Item As CLstItem
        Dim Flag As Short
        Dim OneRow As Integer = -1
        NbrSelected = 0
        For I As Integer = 0 To LstGroup.Items.Count - 1
            Item = LstGroup.Items(I)
            If LstGroup.GetItemChecked(I) Then
                Flag = -1
                NbrSelected = NbrSelected + 1
                OneRow = I
            Else
                Flag = 0
            End If
            ' As in FilterTickBoxes, each report key sends the flags to its own array. INVFRA
            ' (INVFRADJ) reads only the count and SelectedIndex.
            If CurrentArray = "INVLDC" Then AryTBItemSelected(Item.ItemID) = Flag
        Next
        If NbrSelected = 0 Then
            MsgBox("Please select an entry or Cancel", MsgBoxStyle.Information)
            Exit Sub
        End If
        PartialSelection = NbrSelected <> LstGroup.Items.Count
        If NbrSelected = 1 Then LstGroup.SelectedIndex = OneRow
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterTickBoxWide_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then ShowCount()
    End Sub

    Private Sub LstGroup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstGroup.SelectedIndexChanged
        ShowCount()
    End Sub

    Private Sub ShowCount()
        Dim N As Integer = LstGroup.CheckedIndices.Count
        If N = 0 Then
            LblSel.Text = "No entries selected"
        ElseIf N = 1 Then
            LblSel.Text = "1 entry selected: " & LstGroup.CheckedItems(0).ToString
        Else
            LblSel.Text = N & " entries selected"
        End If
    End Sub
End Class
