' Dialog that sets shared report sort and supplier-display settings from its controls, guided by
' the report code in RptNo. Load restores the controls from those shared values. Exit_Renamed
' writes them back, then opens PrintOptions and closes only if ExitOkay is still True afterwards.
' Command1 cancels with ExitOkay False.
Option Strict Off
Option Explicit On
Public Class FilterINVBM2

    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click

        ' All three sort flags are cleared first, so any flag left True comes only from the checks
        ' below.
        SortbyItem = False : SortByBuiltItem = False : SortBySupplier = False

        If OptSortBuilt.Checked Then SortByBuiltItem = True
        'I think CSO report is excl from Supplier sort
        If RptNo = "INVCSO" Then SortByBuiltItem = True
        If RptNo = "INVCBT" Then
            If OptSortSuppl.Checked Then SortBySupplier = True
        End If

        If ChkShowSuppl.Checked Then
            ShowSupplier = -1
        Else
            ShowSupplier = 0
        End If

        PrintOptions.ShowDialog()
        ' If PrintOptions leaves ExitOkay False, this form stays open for another try.
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub FilterINVBM2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        OptSortBuilt.Checked = True
        If RptNo = "INVCSO" Then
            OptSortSuppl.Enabled = False
        Else
            If SortBySupplier Then OptSortSuppl.Checked = True
        End If
        If RptNo = "INVCBT" Then
            If Not ChkShowSuppl.Enabled Then OptSortSuppl.Checked = False
        End If

        If ShowSupplier <> 0 Then
            ChkShowSuppl.Checked = True
        Else
            ChkShowSuppl.Checked = False
        End If
    End Sub
End Class
