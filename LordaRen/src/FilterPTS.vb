' Collects report filter, sort and layout choices into shared variables, then hands off to the
' PrintOptions dialog. Load fills the controls from those shared values, and the Exit_Renamed
' button writes them back before PrintOptions is shown. ExitOkay is cleared on load, and this form
' closes after printing only if ExitOkay is True once PrintOptions returns.
Partial Friend Class FilterPTS
    Inherits System.Windows.Forms.Form
    Public UseActID As Short 'Boolean
    Public UseHoursRate As Short 'Boolean
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' The list text is compared with a leading space, so a selection must match " All
        ' Customers" exactly to count as all customers.
        If ReportASD.CustFilterNbr > 0 And CustList.Text <> " All Customers" Then
            'NOTE: Cust Card ID will be 0 for entry "All Customers" in the list.
            DataTransfer.sItem = CustList.Items(CustList.SelectedIndex)
            SelectedCustSub = DataTransfer.sItem.ItemID
        Else 'No customer tag with '*' is selected
            ' Zero stands for no single customer, so every customer is reported.
            SelectedCustSub = 0 'Try all customers
        End If

        If OptJobNbr.Checked = True Then
            SortbyJob = True
            SortbyName = False
        Else
            SortbyName = True
            SortbyJob = False
        End If

        If OptDetail.Checked = True Then
            DetailReport = True
        Else
            DetailReport = False
        End If

        If Me.ChkUnallocated.CheckState = CheckState.Checked Then
            FilterASD.IncludeUnallocated = True
        Else
            FilterASD.IncludeUnallocated = False
        End If

        If Me.ChkNewPage.CheckState = CheckState.Checked Then
            NewPageFlag = True
        Else
            NewPageFlag = False
        End If


        ' If ExitOkay is still False when the dialog returns, this form stays open so the options
        ' can be changed.
        PrintOptions.ShowDialog()
        If ExitOkay = True Then
            ExitOkay = True
            Me.Close()
        End If

    End Sub

    Private Sub FilterPTS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
        ' F1 sets the help context ID and then opens that help topic.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub

    Private Sub FilterPTS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        If ReportASD.CustFilterNbr = 0 Then 'No Customer Tag allocated to user
            CustList.Items.Add("No Customers allocated")
            CustList.Enabled = False
        End If
        ' With no customer tag, the placeholder just added is item 0, so the list is never empty
        ' here.
        CustList.Text = CustList.Items(0).ToString

        ' The defaults are set first, so one option in each pair is always checked.
        OptJobNbr.Checked = True
        If SortbyName = True Then OptJobName.Checked = True
        OptDetail.Checked = True
        If DetailReport = False Then OptSummary.Checked = True
        If FilterASD.IncludeUnallocated = True Then Me.ChkUnallocated.CheckState = CheckState.Checked Else Me.ChkUnallocated.CheckState = CheckState.Unchecked
        If NewPageFlag <> 0 Then Me.ChkNewPage.CheckState = CheckState.Checked Else Me.ChkNewPage.CheckState = CheckState.Unchecked

        ' Cleared so that closing without finishing PrintOptions is not taken as success.
        ExitOkay = False

        HelpIDAllocate.AssignHelpID(1450)
        HelpContextID = HelpContextID

    End Sub

End Class
