''' <summary>
''' A dialog for choosing a sort order, exchanged through shared flags. Loading first checks the
''' customer option, then checks the option for any flag already set, so an earlier choice
''' reappears. The exit button rewrites every flag from the checked options and sets ExitOkay True.
''' Command1 and Escape close with ExitOkay False and leave the flags as they were.
''' </summary>
Public Class FilterSALEBacKOrder
    Private Sub FilterSALEBacKOrder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        OptSortCust.Checked = True

        If SortbyDate = True Then
            OptSortDate.Checked = True

        End If

        If SortbyPrmDate = True Then
            OptSortPrmDate.Checked = True

        End If

        If SortbyItemCode = True Then
            OptSortItem.Checked = True

        End If

        If SortBySupplier = True Then
            OptSortSuppl.Checked = True
        End If

    End Sub

    Private Sub Exit_Renamed_Click(sender As System.Object, e As System.EventArgs) Handles Exit_Renamed.Click

        ' Clearing every flag first stops a choice from an earlier opening surviving alongside the
        ' new one.
        SortbyCustomer = False
        SortbyDate = False
        SortbyPrmDate = False
        SortbyItemCode = False
        SortBySupplier = False

        If OptSortCust.Checked = True Then SortbyCustomer = True
        If OptSortDate.Checked = True Then SortbyDate = True
        If OptSortPrmDate.Checked = True Then SortbyPrmDate = True
        If OptSortItem.Checked = True Then SortbyItemCode = True
        If OptSortSuppl.Checked = True Then SortBySupplier = True

        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub Command1_Click(sender As System.Object, e As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub FilterSALEBacKOrder_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()

        End If

        If e.KeyCode = Keys.F1 Then
            ' HelpContextID is passed to AssignHelpID before the help file is opened at that
            ' context.
            My.Forms.HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
