' Collects the options for the purchases summary ("INVPS") and purchases detail ("INVPD") reports,
' using settings shared with the rest of the program plus a few public fields on this form. The
' load handler copies the current settings into the controls. The CheckedChanged handlers then
' keep the date-column and supplier-only controls consistent with the chosen sort. The
' Exit_Renamed click writes the controls back into the settings, may open the PrintOptions dialog,
' and leaves ExitOkay True only when the options are accepted. Command1 and Escape close the form
' with ExitOkay False.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Friend Class FilterINVP
    Inherits System.Windows.Forms.Form
	''' <summary>
	''' Code for the extra date column: "" for none, "ID" invoice date, "DD" due date, "PD" a date
	''' named by the Prm prefix, "DP" date paid.
	''' </summary>
	Public IncludeDateCol As String
	Public IncludeJob As Boolean
	''' <summary>
	''' "" for all purchases, "P" for paid only, "U" for unpaid only.
	''' </summary>
	Public PaidPurchases As String
	''' <summary>
	''' Holds -1 when subtotals are on and 0 when off, so it can be tested directly as a truth
	''' value.
	''' </summary>
	Public IncludeSubTotals As Short
	Public IncludeZeroValues As Boolean
	
	
	
    ''' <summary>
    ''' Cancels the dialog. ExitOkay False tells code that reads it after the form closes that no
    ''' options were accepted.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub
	
    ''' <summary>
    ''' Accepts the dialog by copying every control into the settings. The sort flags are cleared
    ''' first so that only the checked sort options end up True.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        SortbyDate = False
        SortbyDueDate = False
        SortbyPrmDate = False
        SortBySupplier = False
        SortbyJob = False
        SortbyItem = False
        If SrtDate.Checked = True Then
            SortbyDate = True
        End If
        If SrtDueDate.Checked = True Then
            SortbyDueDate = True
        End If
        If SrtPrmDate.Checked = True Then
            SortbyPrmDate = True
        End If

        ' SubSortOption is only rewritten when sorting by supplier. For other sorts it keeps its
        ' earlier value, which the load handler uses to restore ThenDate or ThenSupplInv.
        If SrtSupplier.Checked = True Then
            SortBySupplier = True
            If ThenDate.Checked = True Then
                SubSortOption = "D"
            Else
                SubSortOption = "I"
            End If
        End If

        If SrtJob.Checked = True Then
            SortbyJob = True
        End If
        If SrtItem.Checked = True Then
            SortbyItem = True
        End If
        ' sInvoiceStatus is only changed by the four specific type options. With OptAllTypes it
        ' keeps its previous code and only IncludeAllTypes becomes True.
        IncludeAllTypes = False
        If OptInv.Checked = True Then
            sInvoiceStatus = "I"
        End If

        If OptOrd.Checked = True Then
            sInvoiceStatus = "OR"
        End If

        If OptBoth.Checked = True Then
            sInvoiceStatus = "B"
        End If
        If OptQuote.Checked = True Then
            sInvoiceStatus = "Q"
        End If

        If OptAllTypes.Checked = True Then
            IncludeAllTypes = True
        End If


        If ChkItemOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeItemOnly = True
        Else
            IncludeItemOnly = False
        End If

        PaidPurchases = ""
        If OptPaid.Checked = True Then
            PaidPurchases = "P"
        End If
        If OptUnpaid.Checked = True Then
            PaidPurchases = "U"
        End If
        If ChkGST.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeGSTCol = -1
        Else
            IncludeGSTCol = 0
        End If
        If ChkIncSupplInv.Checked Then
            IncludeSupplInv = -1
        Else
            IncludeSupplInv = 0
        End If
        IncludeJobNbr = 0
        If ChkIncJob.Checked Then
            IncludeJobNbr = -1
        End If

        ' The description setting is only read for the summary report. For "INVPD"
        ' IncludeDescription keeps whatever value it had.
        If RptNo = "INVPS" Then
            If ChkInclDescr.CheckState = System.Windows.Forms.CheckState.Checked Then
                IncludeDescription = -1
            Else
                IncludeDescription = 0
            End If
        End If

        If OptInclNone.Checked Then
            IncludeDateCol = ""
        End If
        If OptInclInvDate.Checked Then
            IncludeDateCol = "ID"
        End If
        If OptInclDueDate.Checked Then
            IncludeDateCol = "DD"
        End If
        If OptInclPrmDate.Checked Then
            IncludeDateCol = "PD"
        End If
        If OptInclDatePaid.Checked Then
            IncludeDateCol = "DP"
        End If


        If ChkSelectIdents.Checked = True Then
            SelectIdentifiers = -1
        Else
            SelectIdentifiers = 0
        End If
        If ChkSelectJob.Checked = True Then
            SelectJobs = True
        Else
            SelectJobs = False
        End If

        If ChkDontCombineJobs.Checked = True Then
            DontCombineJobs = -1
        Else
            DontCombineJobs = 0
        End If
        IncludeSubTotals = 0
        If ChkWithTotals.Checked Then
            IncludeSubTotals = -1
        End If
        ' Grouped sorts always get subtotals, whatever ChkWithTotals says. For example, sorting by
        ' job with the box unchecked still leaves -1.
        If SortbyItem Or SortBySupplier Or SortbyJob Then
            IncludeSubTotals = -1
        End If
        IncludeZeroValues = False
        If ChkZeroValues.Checked Then
            IncludeZeroValues = True
        End If

        ' Totals-only output and its name or value ordering apply only when sorting by supplier.
        ' In every other case SupplierTotalsOnly is reset to 0 and SortbyName and SortByTurnover
        ' are left as they were.
        If SortBySupplier And ChkTotalsOnly.Checked Then
            SupplierTotalsOnly = -1
            If OptSortName.Checked = True Then
                SortbyName = True
            Else
                SortbyName = False
            End If
            If OptSortValue.Checked = True Then
                SortByTurnover = True
            Else
                SortByTurnover = False
            End If
        Else
            SupplierTotalsOnly = 0
        End If

        ' Exit Sub keeps the form open after the message. Every setting above has already been
        ' written, so a later cancel does not undo them.
        If RptNo = "INVPS" And ChkSeparate.Checked Then
            If SortBySupplier Then
                SeparateOutputFiles = -1

            Else
                SeparateOutputFiles = 0 : MsgBox("Separate files are only available when sorting by Supplier")
                Exit Sub
            End If
        Else
            SeparateOutputFiles = 0
        End If

        ' With foreign purchases, ChkRetain chooses between keeping original currencies, which are
        ' then sorted by currency, and converting to local currency.
        If ForeignPurchFound Then
            If ChkRetain.Checked Then
                ConvertToLocal = 0
                SortByCurrency = True
            Else
                ConvertToLocal = -1
                SortByCurrency = False
            End If

        Else
            SortByCurrency = False
            ConvertToLocal = -1
        End If
        ' Retaining currency is only honoured for supplier sorts. Any other sort forces conversion
        ' even when ChkRetain was checked.
        If Not SortBySupplier Then ConvertToLocal = -1

        ' When separate output files are chosen, the print options dialog is skipped. Otherwise
        ' ExitOkay, as it stands after that dialog closes, decides whether this form closes as
        ' accepted or stays open.
        If Not SeparateOutputFiles Then PrintOptions.ShowDialog() Else GoTo SkipPrintOptions
        If ExitOkay Then
            GoTo SkipPrintOptions
        Else
            Exit Sub
        End If
SkipPrintOptions:
        ExitOkay = True

        Me.Close()

    End Sub
	
    ''' <summary>
    ''' Restores the controls from the saved settings. Supplier-only controls start disabled so that
    ''' the SrtSupplier handler re-enables them only if supplier sort is restored.
    ''' </summary>
    Private Sub FilterINVP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen
        sX = "Report Options"
        ChkTotalsOnly.Enabled = False
        OptSortName.Enabled = False
        OptSortValue.Enabled = False

        If RptNo = "INVPS" Then Me.Text = "Purchases Summary " & sX
        If RptNo = "INVPD" Then Me.Text = "Purchases Detail " & sX
        GroupBox1.Enabled = False
        ' SubSortOption "D" selects ThenDate. Any other value, including empty, selects
        ' ThenSupplInv.
        If SubSortOption = "D" Then
            ThenDate.Checked = True
        Else
            ThenSupplInv.Checked = True
        End If

        ' SrtDate is checked first as the default. A saved sort flag then moves the selection, and
        ' each change fires its CheckedChanged handler, which enables or disables the date
        ' columns.
        SrtDate.Checked = True
        If SortbyDueDate Then
            SrtDueDate.Checked = True
            ' The due-date column is disabled while sorting by due date, so a saved "DD" is
            ' cleared rather than restored into a disabled option. The same applies to "PD" below.
            If IncludeDateCol = "DD" Then IncludeDateCol = ""
        End If
        If SortbyPrmDate Then
            SrtPrmDate.Checked = True
            If IncludeDateCol = "PD" Then IncludeDateCol = ""
        End If
        If SortBySupplier Then SrtSupplier.Checked = True
        If SortbyJob Then SrtJob.Checked = True
        If SortbyItem Then SrtItem.Checked = True
        ' An empty status defaults to invoices. OptAllTypes is applied after the specific options,
        ' so a saved all-types choice wins.
        If sInvoiceStatus = "" Then sInvoiceStatus = "I"
        If sInvoiceStatus = "I" Then OptInv.Checked = True
        If sInvoiceStatus = "OR" Then OptOrd.Checked = True
        If sInvoiceStatus = "B" Then OptBoth.Checked = True
        If sInvoiceStatus = "Q" Then OptQuote.Checked = True

        If IncludeAllTypes Then OptAllTypes.Checked = True
        If IncludeItemOnly Then
            ChkItemOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkItemOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' OptAll is the default and is overridden only by the codes "P" or "U".
        OptAll.Checked = True
        If PaidPurchases = "P" Then OptPaid.Checked = True
        If PaidPurchases = "U" Then OptUnpaid.Checked = True
        ChkGST.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeGSTCol Then ChkGST.CheckState = System.Windows.Forms.CheckState.Checked
        ChkIncSupplInv.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeSupplInv Then ChkIncSupplInv.CheckState = System.Windows.Forms.CheckState.Checked
        ChkIncJob.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeJobNbr Then ChkIncJob.CheckState = System.Windows.Forms.CheckState.Checked
        If RptNo = "INVPS" Then
            ChkInclDescr.Enabled = True
            If IncludeDescription Then
                ChkInclDescr.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ChkInclDescr.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If
        ' OptInclNone is checked first so that an empty or unknown IncludeDateCol code still
        ' leaves one date option selected.
        OptInclNone.Checked = True
        If IncludeDateCol = "ID" Then OptInclInvDate.Checked = True
        If IncludeDateCol = "DD" Then OptInclDueDate.Checked = True
        If IncludeDateCol = "PD" Then OptInclPrmDate.Checked = True
        If IncludeDateCol = "DP" Then OptInclDatePaid.Checked = True

        If SelectIdentifiers Then ChkSelectIdents.Checked = True Else ChkSelectIdents.Checked = False
        If SelectJobs Then
            ChkSelectJob.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkSelectJob.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If DontCombineJobs Then ChkDontCombineJobs.Checked = True Else ChkDontCombineJobs.Checked = False
        ChkWithTotals.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeSubTotals Then
            ChkWithTotals.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        ChkZeroValues.CheckState = System.Windows.Forms.CheckState.Unchecked
        If IncludeZeroValues Then
            ChkZeroValues.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ' The detail report has no GST, supplier-invoice or separate-file options. Those are
        ' cleared and locked, and each report gets its own help ID.
        If RptNo = "INVPD" Then
            ChkGST.Checked = False : ChkGST.Enabled = False
            ChkIncSupplInv.Checked = False : ChkIncSupplInv.Enabled = False
            ChkSeparate.Checked = False : ChkSeparate.Enabled = False
            HelpIDAllocate.AssignHelpID(1670)
        Else
            ChkSeparate.Enabled = True
            If SeparateOutputFiles Then ChkSeparate.Checked = True Else ChkSeparate.Checked = False
            HelpIDAllocate.AssignHelpID(1660)
        End If
        ' This runs after the sort options are restored, so the SrtSupplier handler has already
        ' enabled or disabled these controls.
        If SupplierTotalsOnly Then
            ChkTotalsOnly.Checked = True
            If SortbyName Then OptSortName.Checked = True
            If SortByTurnover Then OptSortValue.Checked = True
        Else
            ChkTotalsOnly.Checked = False
        End If

        ' ChkRetain is set last because checking SrtSupplier earlier in this handler unchecks it.
        ' It becomes checked when RetainCurrency is set or the last accepted choice kept
        ' currencies (ConvertToLocal = 0).
        ChkRetain.Checked = False
        If SortBySupplier Then
            ChkRetain.Enabled = True
            If RetainCurrency Or ConvertToLocal = 0 Then
                ChkRetain.Checked = True
            Else
                ChkRetain.Checked = False
            End If
        Else
            ChkRetain.Checked = False
            ChkRetain.Enabled = False
        End If

        HelpContextID = HelpContextID
    End Sub
	
    ''' <summary>
    ''' Choosing all purchases makes the date-paid column available again.
    ''' </summary>
    Private Sub OptAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAll.CheckedChanged
        If eventSender.Checked Then
            OptInclDatePaid.Enabled = True
        End If
    End Sub
	
    Private Sub OptPaid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptPaid.CheckedChanged
        If eventSender.Checked Then
            OptInclDatePaid.Enabled = True
        End If
    End Sub
	
    ''' <summary>
    ''' Choosing unpaid purchases disables the date-paid column. A date-paid choice already checked
    ''' stays checked.
    ''' </summary>
    Private Sub OptUnpaid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptUnpaid.CheckedChanged
        If eventSender.Checked Then
            OptInclDatePaid.Enabled = False
        End If
    End Sub
	
    ''' <summary>
    ''' Sorting by invoice date removes the invoice-date column. If that leaves no date column
    ''' checked, None is selected. For example, with "ID" chosen, picking this sort moves the
    ''' selection to None.
    ''' </summary>
    Private Sub SrtDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtDate.CheckedChanged
        If eventSender.Checked Then
            OptInclInvDate.Checked = False
            OptInclInvDate.Enabled = False
            OptInclPrmDate.Enabled = True
            OptInclDueDate.Enabled = True
            If OptInclInvDate.Checked = False And OptInclDueDate.Checked = False And OptInclPrmDate.Checked = False And OptInclDatePaid.Checked = False Then
                OptInclNone.Checked = True
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Same pattern as the invoice-date sort, applied to the due-date column.
    ''' </summary>
    Private Sub SrtDueDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtDueDate.CheckedChanged
        If eventSender.Checked Then
            OptInclDueDate.Checked = False
            OptInclDueDate.Enabled = False
            OptInclInvDate.Enabled = True
            OptInclPrmDate.Enabled = True
            If OptInclInvDate.Checked = False And OptInclDueDate.Checked = False And OptInclPrmDate.Checked = False And OptInclDatePaid.Checked = False Then
                OptInclNone.Checked = True
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Item sort has no date of its own, so all three date columns are offered.
    ''' </summary>
    Private Sub SrtItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtItem.CheckedChanged
        If eventSender.Checked Then
            OptInclInvDate.Enabled = True
            OptInclPrmDate.Enabled = True
            OptInclDueDate.Enabled = True
        End If
    End Sub
	
    Private Sub SrtJob_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtJob.CheckedChanged

        If SrtJob.Checked Then
            OptInclInvDate.Enabled = True
            OptInclPrmDate.Enabled = True
            OptInclDueDate.Enabled = True
        End If

    End Sub
	
    ''' <summary>
    ''' Handles SrtSupplier. It enables the supplier-only options, defaults the totals ordering to
    ''' name unless value is already chosen, and resets ChkRetain on every change in either
    ''' direction.
    ''' </summary>
    Private Sub SrtName_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtSupplier.CheckedChanged

        If SrtSupplier.Checked Then
            OptInclInvDate.Enabled = True
            OptInclPrmDate.Enabled = True
            OptInclDueDate.Enabled = True
            ChkTotalsOnly.Enabled = True
            OptSortName.Enabled = True
            OptSortValue.Enabled = True
            If OptSortValue.Checked = False Then OptSortName.Checked = True
            GroupBox1.Enabled = True
            ChkRetain.Enabled = True
            ChkRetain.Checked = False
        Else
            ChkTotalsOnly.Enabled = False
            OptSortName.Enabled = False
            OptSortValue.Enabled = False
            GroupBox1.Enabled = False
            ChkRetain.Checked = False
            ChkRetain.Enabled = False

        End If

    End Sub
	
    ''' <summary>
    ''' Same pattern as the invoice-date sort, applied to the Prm date column.
    ''' </summary>
    Private Sub SrtPrmDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtPrmDate.CheckedChanged
        If eventSender.Checked Then
            OptInclPrmDate.Checked = False
            OptInclPrmDate.Enabled = False
            OptInclInvDate.Enabled = True
            OptInclDueDate.Enabled = True
            If OptInclInvDate.Checked = False And OptInclDueDate.Checked = False And OptInclPrmDate.Checked = False And OptInclDatePaid.Checked = False Then
                OptInclNone.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels the same way as Command1. F1 opens the HTML help page for this form's current
    ''' HelpContextID.
    ''' </summary>
    Private Sub FilterINVP_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
