' Collects the options for a salesperson sales report and stores them in shared settings such as
' SalesPerson, sInvoiceStatus, ReportFormat and the Include flags. Load copies those settings into
' the controls, and the OK click copies the controls back, mostly as -1 for on and 0 for off.
' After saving, OK shows PrintOptions modally, and this form closes only if ExitOkay is true when
' that dialog returns. The check-box handlers keep the month-columns, totals-only and
' invoice-number options from being chosen in conflicting combinations.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Friend Class FilterITSSPC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turning month columns on clears and disables the invoice-number box. Turning them off only
    ''' re-enables it and does not restore its earlier check.
    ''' </summary>
    Private Sub ChkMthCols_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkMthCols.CheckStateChanged
        If ChkMthCols.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChkInvNo.Enabled = False
            ChkInvNo.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkInvNo.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Like the other flags, this holds -1 for on and 0 for off. Load reads it back, so the choice
    ''' carries over when the same form instance is shown again.
    ''' </summary>
    Public MergeSalesPersons As Short
    Public IncludeTotalsOnly As Short

    ''' <summary>
    ''' Cancel path: clearing ExitOkay before closing tells the caller that no report should run.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' A salesperson must be selected before the lookup below.
        If CmbSP.SelectedIndex < 0 Then
            MessageBox.Show("Please select a salesperson.")
            Exit Sub
        End If
        SalesPerson = LTrim(CmbSP.Text)
        ' The name comes from the trimmed combo text, while the number comes from the ItemID of
        ' the selected item object.
        sItem = CmbSP.Items(CmbSP.SelectedIndex)
        SalesPersonNbr = sItem.ItemID
        If OptAll.Checked = True Then
            IncludeAllInvoices = -1
        Else
            IncludeAllInvoices = False
        End If
        ' The status defaults to invoices ("I"). The order and both options override it, and since
        ' they are radio buttons at most one applies.
        sInvoiceStatus = "I"
        If OptOrder.Checked = True Then sInvoiceStatus = "OR"
        If OptBoth.Checked = True Then sInvoiceStatus = "B"
        If OptSummary.Checked = True Then ReportFormat = "S" Else ReportFormat = "D"
        ' SortbyItem is always cleared here. The sort is margin when that option is chosen,
        ' otherwise customer.
        SortbyCustomer = False
        SortByMargin = False
        SortbyItem = False
        If OptSortMargin.Checked = True Then
            SortByMargin = True
            SortbyCustomer = False
        Else
            SortbyCustomer = True
            SortByMargin = False
        End If
        If OptSPCard.Checked = True Then UseCardSPerson = -1 Else UseCardSPerson = False
        NewPageFlag = False
        If ChkNewPage.Checked = True Then
            NewPageFlag = -1
        End If
        If ChkTotalsOnly.Checked = True Then
            IncludeTotalsOnly = -1
        Else
            IncludeTotalsOnly = 0
        End If
        If ChkIncludeNoSP.Checked = True Then
            IncludeNoSP = -1
        Else
            IncludeNoSP = 0
        End If
        If ChkMthCols.Checked = True Then
            IncludeMthCols = -1
        Else
            IncludeMthCols = 0
        End If
        If ChkInvNo.Checked = True Then
            IncludeInvNo = -1
        Else
            IncludeInvNo = 0
        End If
        ' Budget columns are kept only when invoice numbers are off. For example, with both boxes
        ' checked IncludeInvNo is -1, so IncludeBgtCols becomes 0.
        If ChkBgtCol.Checked = True Then
            If IncludeInvNo = 0 Then
                IncludeBgtCols = -1
            Else
                IncludeBgtCols = 0
            End If
        Else
            IncludeBgtCols = 0
        End If
        If ChkClosed.Checked = True Then
            ClosedSalesOnlyITS = True
        Else
            ClosedSalesOnlyITS = False
        End If
        If ChkNoCost.Checked = True Then
            NoCostCols = -1
        Else
            NoCostCols = 0
        End If

        UseShippingAddress = 0
        If ChkShipAddr.CheckState <> 0 Then
            UseShippingAddress = -1
        Else
            UseShippingAddress = 0
        End If

        ' The mapping is inverted: checking Retain sets ConvertToLocal to 0, and leaving it
        ' unchecked sets -1.
        If ChkRetain.Checked = True Then
            ConvertToLocal = 0
        Else
            ConvertToLocal = -1
        End If
        If ChkMerge.CheckState = System.Windows.Forms.CheckState.Checked Then MergeSalesPersons = -1 Else MergeSalesPersons = 0
        ' All settings are saved before the print dialog opens. If ExitOkay is false afterwards,
        ' this form stays open so the user can change options.
        PrintOptions.ShowDialog()
        If ExitOkay Then
            ExitOkay = True
            Me.Close()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' This is filled from the ItemID of the selected combo item when OK is clicked.
    ''' </summary>
    Public SalesPersonNbr As Short

    ''' <summary>
    ''' Each option group is first set to its default and then overridden from the saved settings.
    ''' Checking a later radio button in a group unchecks the default.
    ''' </summary>
    Private Sub FilterITSSPC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen

        If IncludeAllInvoices Then
            OptAll.Checked = True
        Else
            OptItem.Checked = True
        End If

        OptInvoice.Checked = True
        If sInvoiceStatus = "OR" Then OptOrder.Checked = True
        If sInvoiceStatus = "B" Then OptBoth.Checked = True

        OptSortCust.Checked = True
        If SortByMargin Then OptSortMargin.Checked = True
        OptSPInv.Checked = True
        If UseCardSPerson = -1 Then
            OptSPCard.Checked = True
        End If
        OptDetail.Checked = True
        If ReportFormat = "S" Then OptSummary.Checked = True

        If NewPageFlag Then ChkNewPage.Checked = True
        If IncludeTotalsOnly Then
            ChkTotalsOnly.Checked = True
        Else
            ChkTotalsOnly.Checked = False
        End If
        If IncludeNoSP Then
            ChkIncludeNoSP.Checked = True
        Else
            ChkIncludeNoSP.Checked = False
        End If
        If IncludeMthCols Then
            ChkMthCols.Checked = True
        Else
            ChkMthCols.Checked = False
        End If
        If IncludeBgtCols Then
            ChkBgtCol.Checked = True
        Else
            ChkBgtCol.Checked = False
        End If
        If ClosedSalesOnlyITS Then
            ChkClosed.Checked = True
        Else
            ChkClosed.Checked = False
        End If
        If NoCostCols Then
            ChkNoCost.Checked = True
        End If
        If IncludeInvNo Then
            ChkInvNo.Checked = True
        Else
            ChkInvNo.Checked = False
        End If
        ChkShipAddr.Enabled = False

        ChkShipAddr.Enabled = True
        If UseShippingAddress Then ChkShipAddr.Checked = True
        ChkRetain.Checked = False
        ' This mirrors the inverted mapping in the OK handler, so ConvertToLocal = 0 shows as
        ' Retain checked. RetainCurrency can also force it on.
        If RetainCurrency Or (ConvertToLocal = 0) Then ChkRetain.Checked = True
        If MergeSalesPersons Then
            ChkMerge.Checked = True
        Else
            ChkMerge.Checked = False
        End If
        HelpIDAllocate.AssignHelpID(0)
        HelpContextID = HelpContextID

    End Sub

    Private Sub OptSortCust_CheckedChanged _
    (ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
           Handles OptSortCust.CheckedChanged
        If eventSender.Checked Then
            If OptSortCust.Checked = True Then
            End If
        End If
    End Sub

    Private Sub OptSortMargin_CheckedChanged _
               (ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
                      Handles OptSortMargin.CheckedChanged
        If eventSender.Checked Then
            If OptSortMargin.Checked = True Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Totals-only and invoice-number exclude each other, and each handler clears the other box.
    ''' The cleared box's own handler then does nothing because its box is unchecked, so the
    ''' handlers do not loop.
    ''' </summary>
    Private Sub ChkTotalsOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles ChkTotalsOnly.CheckedChanged
        If ChkTotalsOnly.Checked = True Then
            ChkInvNo.Checked = False
        Else
        End If
    End Sub
    Private Sub ChkInvNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                  Handles ChkInvNo.CheckedChanged
        If ChkInvNo.Checked = True Then
            ChkTotalsOnly.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Escape closes the form without touching ExitOkay. F1 assigns a help context and then opens
    ''' that topic through HtmlHelp.
    ''' </summary>
    Private Sub FilterITSSPC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(CLng(0), HelpFileName, HH_HELP_CONTEXT, HelpContextID)

        End If
    End Sub

End Class
