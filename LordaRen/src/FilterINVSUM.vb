Option Strict Off
Option Explicit On

Friend Class FilterINVSUM
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' All sort and show flags are cleared first, so only the options checked below end up
        ' true.
        SortbyDate = False
        SortbyName = False
        SortbyPrmDate = False
        SortbyItem = False
        SortbyJob = False
        SortBySupplier = False
        ShowStatus = False
        ShowPromisedDate = False
        If ChkMemo.CheckState = System.Windows.Forms.CheckState.Checked Then
            ShowMemo = True
        Else
            ShowMemo = False
        End If
        If OptItem.Checked Then sInvoiceType = "I"
        If OptService.Checked Then sInvoiceType = "S"
        If OptProf.Checked Then sInvoiceType = "P"
        If OptTB.Checked Then sInvoiceType = "T"
        If OptAll.Checked Then sInvoiceType = "A"
        If OptInv.Checked Then sInvoiceStatus = "I"
        If OptOrd.Checked Then sInvoiceStatus = "OR"
        If OptBoth.Checked Then sInvoiceStatus = "B"
        If OptQuote.Checked Then sInvoiceStatus = "Q"
        If SrtDate.Checked Then SortbyDate = True
        If SrtName.Checked Then SortbyName = True
        ' The promised-date sort option and the promised-date check box each turn on both
        ' promised-date sorting and promised-date display.
        If SrtPrmDate.Checked Or ChkPDate.Checked Then
            SortbyPrmDate = True
            ShowPromisedDate = True
        End If
        If ChkStatus.Checked And sInvoiceStatus <> "Q" Then ShowStatus = True
        ' Quotes never show status or promised date, overriding the check boxes above.
        If sInvoiceStatus = "Q" Then
            ShowStatus = False
            ShowPromisedDate = False
        End If
        If ChkClosed.Checked Then
            IncludeClosedInvoices = True
        Else
            IncludeClosedInvoices = False
        End If
        ' With foreign sales and ChkRetain checked, ConvertToLocal becomes 0 and SortByCurrency
        ' becomes True. In every other case ConvertToLocal is -1 and currency sorting is off.
        If ForeignSalesFound Then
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
        ' PrintOptions is shown modally. If ExitOkay is still false afterwards, this form stays
        ' open, but the settings stored above are kept.
        PrintOptions.ShowDialog()
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub FilterINVS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Defaults are checked first and then overridden by the saved flags, because radio buttons
        ' in one group uncheck each other. For example, SortbyName True leaves SrtName checked. If
        ' SortbyPrmDate is also True, SrtPrmDate is checked last and wins.
        SrtDate.Checked = True
        If SortbyName Then SrtName.Checked = True
        If SortbyPrmDate Then
            SrtPrmDate.Checked = True
            ChkPDate.Checked = True
        End If
        If ShowStatus Then ChkStatus.Checked = True
        If ShowMemo Then ChkMemo.CheckState = System.Windows.Forms.CheckState.Checked Else ChkMemo.CheckState = System.Windows.Forms.CheckState.Unchecked
        ' An empty type becomes I. Any value not matched below leaves OptItem checked.
        If sInvoiceType = "" Then sInvoiceType = "I"
        OptItem.Checked = True
        If sInvoiceType = "S" Then OptService.Checked = True
        If sInvoiceType = "P" Then OptProf.Checked = True
        If sInvoiceType = "T" Then OptTB.Checked = True
        If sInvoiceType = "A" Then OptAll.Checked = True
        ' OptInv is the default status and is replaced only by a recognised code (OR, B or Q).
        OptInv.Checked = True
        If sInvoiceStatus = "OR" Then OptOrd.Checked = True
        If sInvoiceStatus = "B" Then OptBoth.Checked = True
        If sInvoiceStatus = "Q" Then OptQuote.Checked = True
        If IncludeClosedInvoices Then
            ChkClosed.Checked = True
        Else
            ChkClosed.Checked = False
        End If
        ' ChkRetain is checked if RetainCurrency is set or the last run kept currencies
        ' (ConvertToLocal 0).
        If RetainCurrency Or ConvertToLocal = 0 Then
            ChkRetain.Checked = True
        Else
            ChkRetain.Checked = False
        End If
        HelpIDAllocate.AssignHelpID(1470)
        HelpContextID = HelpContextID
    End Sub

    Private Sub OptAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAll.CheckedChanged
        ' Checking an option button also fires this handler while the load code sets defaults.
        If eventSender.Checked Then Call EnableOptions(1)
    End Sub

    Private Sub OptItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptItem.CheckedChanged
        If eventSender.Checked Then Call EnableOptions(1)
    End Sub

    Private Sub OptProf_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptProf.CheckedChanged
        If eventSender.Checked Then Call EnableOptions(1)
    End Sub

    Private Sub OptService_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptService.CheckedChanged
        If eventSender.Checked Then Call EnableOptions(1)
    End Sub

    Private Sub OptTB_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptTB.CheckedChanged
        If eventSender.Checked Then Call EnableOptions(0)
    End Sub

    Private Sub EnableOptions(ByRef N As Object)
        If N = 0 Then
            OptInv.Checked = True
            OptOrd.Enabled = False
            OptBoth.Enabled = False
            OptQuote.Enabled = False
        Else
            OptOrd.Enabled = True
            OptBoth.Enabled = True
            OptQuote.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Escape closes the form like Command1 does. F1 opens help at the form's context ID.
    ''' </summary>
    Private Sub FilterINVS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
