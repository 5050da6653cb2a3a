''' <summary>
''' Dialog for choosing sales report options; it loads them from the shared AllCommonStuff settings
''' when it opens and writes them back when the user confirms. The Load handler maps each stored
''' flag onto a check box or option button. It then enables or disables the grouping controls
''' depending on whether customer or item custom lists, identifiers, a shipping address or new-page
''' grouping are in force. Change handlers keep incompatible choices apart while the user edits, and
''' they cascade, because changing one box fires that box's own handlers. The confirm handler
''' validates, copies every control back, may open the list dialogs, shows PrintOptions, and closes
''' only when ExitOkay comes back true.
''' </summary>
Friend Class FilterITSC
    Inherits Form

    ''' <summary>
    ''' Holds 0 or -1, since assigning True to a Short stores -1; Load reads it from DefineDeduction
    ''' and the confirm handler writes it to both places.
    ''' </summary>
    Public DeductionFormat As Short
    ''' <summary>
    ''' Kept on the form between openings: the confirm handler stores -1 or 0 here and Load reads it
    ''' back into ChkInvoiceOnly.
    ''' </summary>
    Public InvoiceTotalsOnly As Short
    ''' <summary>
    ''' Either "M" (monthly) or "W" (weekly) unit sales; any other value makes Load select the
    ''' weekly option.
    ''' </summary>
    Public UnitSalePeriod As String

    ''' <summary>
    ''' The deduction layout turns off the invoice number and quantity choices; unchecking gives
    ''' them back.
    ''' </summary>
    Private Sub ChkDeduction_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkDeduction.CheckStateChanged
        If ChkDeduction.CheckState = CheckState.Checked Then
            ChkInvNo.Enabled = False
            ChkQty.Enabled = False
        Else
            ChkInvNo.Enabled = True
            ChkQty.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Re-enabling the group boxes on uncheck happens only when customer custom lists exist.
    ''' ChkFilterGrp_CheckedChanged also fires for the same change and re-enables them regardless.
    ''' </summary>
    Private Sub ChkFilterGrp_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkFilterGrp.CheckStateChanged
        If ChkFilterGrp.CheckState = CheckState.Checked Then
            ChkCustGroup.Enabled = False
            ChkItemGroup.Enabled = False
        ElseIf AllCommonStuff.CustomListsCustomer > 0 Then
            ChkCustGroup.Enabled = True
            ChkItemGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checking customer grouping moves a customer-ID sort to sort by name. Unchecking re-enables
    ''' the other group options only when customer custom lists exist.
    ''' </summary>
    Private Sub ChkCustGroup_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkCustGroup.CheckStateChanged
        If ChkCustGroup.CheckState = CheckState.Checked Then
            ChkFilterGrp.Enabled = False
            If SrtCustID.Checked = True Then SrtName.Checked = True
        ElseIf AllCommonStuff.CustomListsCustomer > 0 Then
            ChkFilterGrp.Enabled = True
            ChkItemGroup.Enabled = True
        End If
    End Sub

    Private Sub ChkInvoiceOnly_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkInvoiceOnly.CheckStateChanged
        ' Invoice totals are reported per invoice, so turning this on also ticks the invoice
        ' number column. Turning it off leaves that column as it is.
        If ChkInvoiceOnly.CheckState = CheckState.Checked Then ChkInvNo.CheckState = CheckState.Checked
    End Sub
    ''' <summary>
    ''' Last cost and standard cost exclude each other: ticking either clears the other, and the
    ''' partner handler then does nothing because its box is unchecked.
    ''' </summary>
    Private Sub ChkLastCost_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkLastCost.CheckStateChanged
        If ChkLastCost.CheckState = CheckState.Checked Then ChkStdCost.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' A page break per group rules out item grouping, so the item group box is cleared and locked.
    ''' The confirm handler also ignores item grouping while NewPageFlag is set.
    ''' </summary>
    Private Sub ChkNewPageGroup_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkNewPageGroup.CheckStateChanged
        If ChkNewPageGroup.CheckState = CheckState.Checked Then
            ChkItemGroup.CheckState = CheckState.Unchecked
            ChkItemGroup.Enabled = False
        Else
            ChkItemGroup.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Checking the no-cost option enables the quantity, price and sales column boxes; unchecking
    ''' disables them. Load repeats the enabling when NoCostCols is set.
    ''' </summary>
    Private Sub ChkNoCost_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkNoCost.CheckStateChanged
        If ChkNoCost.CheckState = CheckState.Checked Then
            ChkQty.Enabled = True
            ChkPrice.Enabled = True
            ChkSales.Enabled = True
        Else
            ChkQty.Enabled = False
            ChkPrice.Enabled = False
            ChkSales.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The debtor option only applies with shipping addresses, so it is enabled only while this box
    ''' is ticked. The customer group boxes come back only when customer lists or identifiers exist.
    ''' </summary>
    Private Sub ChkShipAddr_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkShipAddr.CheckStateChanged
        If ChkShipAddr.CheckState = CheckState.Checked Then
            'If grouping by Custom list disallow sort by shipping address.
            ChkFilterGrp.Enabled = False
            ChkCustGroup.Enabled = False
            ChkDebtor.Enabled = True
        Else
            If AllCommonStuff.CustomListsCustomer <> 0 Or ReportITP.IDentsExist <> 0 Then
                ChkFilterGrp.Enabled = True
                ChkCustGroup.Enabled = True
            End If
            ChkDebtor.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unchecking item grouping re-enables both customer group options, even when they had been
    ''' locked by other settings.
    ''' </summary>
    Private Sub ChkItemGroup_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkItemGroup.CheckStateChanged
        If ChkItemGroup.CheckState = CheckState.Checked Then
            ChkFilterGrp.Enabled = False
        Else
            ChkFilterGrp.Enabled = True
            ChkCustGroup.Enabled = True
        End If

    End Sub

    Private Sub ChkStdCost_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkStdCost.CheckStateChanged
        If ChkStdCost.CheckState = CheckState.Checked Then ChkLastCost.CheckState = CheckState.Unchecked
    End Sub
    ''' <summary>
    ''' Opens the deduction setup dialog modally; its DeductionFormat value is read back by Load and
    ''' set by the confirm handler.
    ''' </summary>
    Private Sub CmdDeduction_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdDeduction.Click
        DefineDeduction.ShowDialog()
    End Sub
    ''' <summary>
    ''' GroupType must be set before the shared list dialog opens so that it lists customer lists.
    ''' Afterwards the button caption shows the customer list chosen.
    ''' </summary>
    Private Sub CmdCustGroup_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdCustGroup.Click
        AllCommonStuff.GroupType = "C"
        DefineGroupIdent.ShowDialog()
        CmdCustGroup.Text = AllCommonStuff.GroupDefinitionCustomer
    End Sub
    ''' <summary>
    ''' Users with country "USA" or "SG" pick the customer list through DefineGroupODBC; all others
    ''' use DefineGroupIdent. In both cases GroupType is "C" and the result ends up in
    ''' GroupDefinitionCustomer.
    ''' </summary>
    Private Sub CmdFilterGrp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdFilterGrp.Click
        If AllCommonStuff.UserCountry = "USA" Or AllCommonStuff.UserCountry = "SG" Then
            AllCommonStuff.GroupType = "C"
            DefineGroupODBC.ShowDialog()
        Else
            AllCommonStuff.GroupType = "C"
            DefineGroupIdent.ShowDialog()
        End If
        CmdFilterGrp.Text = AllCommonStuff.GroupDefinitionCustomer
    End Sub
    ''' <summary>
    ''' Item lists always go through DefineGroupODBC with GroupType "I", and the choice is read back
    ''' from GroupDefinitionItem.
    ''' </summary>
    Private Sub CmdItemGroup_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdItemGroup.Click
        AllCommonStuff.GroupType = "I"
        DefineGroupODBC.ShowDialog()
        CmdItemGroup.Text = AllCommonStuff.GroupDefinitionItem
    End Sub
    ''' <summary>
    ''' Cancel path: closing with ExitOkay false tells the caller not to run the report.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Confirm handler. At least one of invoices or orders must be included before any setting is
    ''' saved. A failed check leaves the form open with nothing written.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Exit_Renamed.Click
        If ChkInvoices.Checked = False And ChkOrders.Checked = False Then
            N = MsgBox("Please select Include Invoices or Include Orders", MsgBoxStyle.OkOnly, "Invoices")
        Else

            ' Both include flags are reset before being set, so an unticked box always ends up as
            ' 0 rather than keeping a value from an earlier run.
            AllCommonStuff.IncludeInvoices = 0
            AllCommonStuff.IncludeOrders = 0
            If ChkInvoices.Checked = True Then AllCommonStuff.IncludeInvoices = True
            If ChkOrders.Checked = True Then AllCommonStuff.IncludeOrders = True
            If ChkNoCost.Checked = True Then
                AllCommonStuff.NoCostCols = True
            Else
                AllCommonStuff.NoCostCols = 0
            End If
            If ChkSetCOS.Checked = True Then
                AllCommonStuff.SetOrderCOS = True
            Else
                AllCommonStuff.SetOrderCOS = False
            End If
            ' If both cost boxes were somehow ticked, standard cost wins because its block runs
            ' second and clears UseLastCost.
            If ChkLastCost.Checked = True Then
                AllCommonStuff.UseLastCost = True
                AllCommonStuff.UseStandardCost = 0
            Else
                AllCommonStuff.UseLastCost = 0
            End If
            If ChkStdCost.Checked = True Then
                AllCommonStuff.UseStandardCost = True
                AllCommonStuff.UseLastCost = 0
            Else
                AllCommonStuff.UseStandardCost = False
            End If
            If ChkInvNo.Checked = True Then
                AllCommonStuff.IncludeInvNo = True
            Else
                AllCommonStuff.IncludeInvNo = False
            End If
            If ChkQty.Checked = True Then
                AllCommonStuff.IncludeQty = True
            Else
                AllCommonStuff.IncludeQty = False
            End If
            If ChkPrice.Checked = True Then
                AllCommonStuff.IncludePrice = True
            Else
                AllCommonStuff.IncludePrice = False
            End If
            If ChkSales.Checked = True Then
                AllCommonStuff.IncludeSales = True
            Else
                AllCommonStuff.IncludeSales = False
            End If
            If ChkInvoiceOnly.Checked = True Then
                InvoiceTotalsOnly = True
            Else
                InvoiceTotalsOnly = False
            End If
            If ChkMergeCust.Checked = True Then
                AllCommonStuff.MergeCustomers = True
            Else
                AllCommonStuff.MergeCustomers = False
            End If
            ' ConvertToLocal 0 keeps foreign amounts and sorts by currency; -1 converts to local.
            ' When no foreign sales were found, conversion is always on and the retain box is
            ' ignored.
            If AllCommonStuff.ForeignSalesFound <> 0 Then
                If ChkRetain.Checked = True Then
                    AllCommonStuff.ConvertToLocal = 0
                    AllCommonStuff.SortByCurrency = True
                Else
                    AllCommonStuff.ConvertToLocal = -1
                    AllCommonStuff.SortByCurrency = False
                End If
            Else
                AllCommonStuff.SortByCurrency = False
                AllCommonStuff.ConvertToLocal = -1
            End If
            If ChkPeriod.CheckState = CheckState.Checked Then
                AllCommonStuff.IncludeUnitSales = True
            Else
                AllCommonStuff.IncludeUnitSales = 0
            End If
            ' The week option is the fallback: any state other than the month option saves "W".
            If OptMonth.Checked Then UnitSalePeriod = "M" Else UnitSalePeriod = "W"
            If ChkNewPageGroup.CheckState = CheckState.Checked Then
                AllCommonStuff.NewPageFlag = True
            Else
                AllCommonStuff.NewPageFlag = 0
            End If
            AllCommonStuff.UseShippingAddress = 0
            If ChkShipAddr.Checked = True Then
                AllCommonStuff.UseShippingAddress = True
                If ChkDebtor.Checked = True Then
                    AllCommonStuff.IncludeDebtor = True
                Else
                    AllCommonStuff.IncludeDebtor = 0
                End If
            Else
                AllCommonStuff.UseShippingAddress = 0
                AllCommonStuff.IncludeDebtor = 0
            End If
            ' Any state other than Unchecked, including Indeterminate, counts as wanting card
            ' details. The address choice is saved only in that case, so UseAddress keeps its old
            ' value otherwise.
            If ChkCardDetails.CheckState <> CheckState.Unchecked Then
                AllCommonStuff.IncludeCardDetails = True
                If OptAddr2.Checked Then
                    AllCommonStuff.UseAddress = 2
                Else
                    AllCommonStuff.UseAddress = 1
                End If
            Else
                AllCommonStuff.IncludeCardDetails = 0
            End If
            ' All four sort flags are cleared first so that only the flag of the ticked sort
            ' option stays true.
            AllCommonStuff.SortbyName = False : AllCommonStuff.SortbyCustID = False
            AllCommonStuff.SortbySales = False : AllCommonStuff.SortbyCustItem = False
            If SrtName.Checked = True Then AllCommonStuff.SortbyName = True
            If SrtCustID.Checked = True Then AllCommonStuff.SortbyCustID = True
            If SrtSales.Checked = True Then AllCommonStuff.SortbySales = True
            If SrtCustItem.Checked = True Then AllCommonStuff.SortbyCustItem = True
            ' The deduction flag is written both to the DefineDeduction form and to this form's
            ' own field, because Load reads it from DefineDeduction.
            If ChkDeduction.CheckState <> CheckState.Unchecked Then
                DefineDeduction.DeductionFormat = True
                DeductionFormat = True
            Else
                DefineDeduction.DeductionFormat = False
                DeductionFormat = False
            End If

            If ChkOther.Checked = True Then
                AllCommonStuff.IncludeItemOnly = False
            Else
                AllCommonStuff.IncludeItemOnly = True
            End If
            ' Any customer or item grouping forces IncludeInvNo back to 0, overriding what the
            ' invoice number box saved earlier. If no list has been chosen yet, the list dialog
            ' opens automatically.
            If ChkFilterGrp.CheckState <> CheckState.Unchecked Then
                AllCommonStuff.FilterByCustGroup = True
                If AllCommonStuff.GroupDefinitionCustomer = "" Then Call CmdFilterGrp_Click(CmdFilterGrp, New System.EventArgs())
                AllCommonStuff.IncludeInvNo = 0
            Else
                AllCommonStuff.FilterByCustGroup = 0
            End If
            ' Both report-by-group flags are reset here so that only the current boxes decide
            ' them.
            AllCommonStuff.ReportByItemGroup = 0
            AllCommonStuff.ReportByCustGroup = 0
            If ChkCustGroup.CheckState <> CheckState.Unchecked Then
                AllCommonStuff.ReportByCustGroup = True
                If AllCommonStuff.GroupDefinitionCustomer = "" Then Call CmdCustGroup_Click(CmdCustGroup, New System.EventArgs())
                AllCommonStuff.IncludeInvNo = 0
            End If
            ' NewPageFlag was set earlier in this handler, so this order matters. With page breaks
            ' on, item grouping is stored as 0 even when the box is ticked, and the item list
            ' dialog is not opened.
            If ChkItemGroup.Checked = True Then
                If AllCommonStuff.NewPageFlag = 0 Then
                    AllCommonStuff.ReportByItemGroup = True
                    If AllCommonStuff.GroupDefinitionItem = "" Then Call CmdItemGroup_Click(CmdItemGroup, New System.EventArgs())
                Else
                    AllCommonStuff.ReportByItemGroup = 0
                End If
                AllCommonStuff.IncludeInvNo = 0
            End If
            If ChkIdentifier.Checked = True Then AllCommonStuff.GroupByIdentifier = True Else AllCommonStuff.GroupByIdentifier = 0
            ' Or on the two flags combines them bitwise, so any nonzero flag with no customer list
            ' still chosen, even after the automatic dialog, stops here and leaves the form open.
            If (AllCommonStuff.FilterByCustGroup Or AllCommonStuff.ReportByCustGroup) <> 0 And AllCommonStuff.GroupDefinitionCustomer = "" Then
                N = MsgBox("Please select a Customer Custom list", MsgBoxStyle.OkOnly, "Custom List")
            Else
                If AllCommonStuff.ReportByItemGroup <> 0 And AllCommonStuff.GroupDefinitionItem = "" Then
                    N = MsgBox("Please select an Item Custom list", MsgBoxStyle.OkOnly, "Custom List")
                Else
                    ' The form closes only if ExitOkay is true after PrintOptions returns.
                    ' Otherwise it stays open with the settings already saved, so the user can
                    ' change them and confirm again.
                    If ChkGroupTotals.Checked = True Then AllCommonStuff.GroupTotalsOnly = True Else AllCommonStuff.GroupTotalsOnly = 0
                    PrintOptions.ShowDialog()
                    If AllCommonStuff.ExitOkay = False Then Exit Sub
                    AllCommonStuff.ExitOkay = True
                    Me.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Load rebuilds the controls from the shared settings. Setting each box fires its change
    ''' handlers, so the explicit Enabled settings near the end are what finally apply.
    ''' </summary>
    Private Sub FilterITSC_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.CenterScreen
        If AllCommonStuff.IncludeInvoices <> 0 Then ChkInvoices.Checked = True
        If AllCommonStuff.IncludeOrders <> 0 Then ChkOrders.Checked = True
        ' When neither source was saved before, invoices are ticked by default, so the confirm
        ' check can pass without user action.
        If ChkInvoices.Checked = False And ChkOrders.Checked = False Then ChkInvoices.Checked = True

        If AllCommonStuff.NoCostCols <> 0 Then
            AllCommonStuff.NoCostCols = True
            ChkNoCost.CheckState = CheckState.Checked
            ChkInvNo.Enabled = True
            ChkQty.Enabled = True
            ChkPrice.Enabled = True
            ChkSales.Enabled = True
        Else
            AllCommonStuff.NoCostCols = 0
            ChkNoCost.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.SetOrderCOS <> 0 Then
            ChkSetCOS.Checked = True
        Else
            ChkSetCOS.Checked = False
        End If
        If AllCommonStuff.UseLastCost <> 0 Then
            ChkLastCost.CheckState = CheckState.Checked
        Else
            ChkLastCost.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.UseStandardCost <> 0 Then
            ChkStdCost.CheckState = CheckState.Checked
        Else
            ChkStdCost.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.IncludeInvNo <> 0 Then
            ChkInvNo.CheckState = CheckState.Checked
        Else
            ChkInvNo.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.IncludeQty <> 0 Then
            ChkQty.CheckState = CheckState.Checked
        Else
            ChkQty.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.IncludePrice <> 0 Then
            ChkPrice.CheckState = CheckState.Checked
        Else
            ChkPrice.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.IncludeSales <> 0 Then
            ChkSales.CheckState = CheckState.Checked
        Else
            ChkSales.CheckState = CheckState.Unchecked
        End If
        If InvoiceTotalsOnly <> 0 Then
            ChkInvoiceOnly.CheckState = CheckState.Checked
        Else
            ChkInvoiceOnly.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.MergeCustomers <> 0 Then
            ChkMergeCust.Checked = True
        Else
            ChkMergeCust.Checked = 0
        End If
        ' Retain currency is ticked when RetainCurrency is set or the last confirm stored
        ' ConvertToLocal 0, matching the values the confirm handler writes.
        If AllCommonStuff.RetainCurrency Or AllCommonStuff.ConvertToLocal = 0 Then
            ChkRetain.Checked = 1
        Else
            ChkRetain.Checked = 0
        End If
        ' Address 1 is the default and is replaced only when card details are on and UseAddress is
        ' 2.
        OptAddr1.Checked = True
        If AllCommonStuff.IncludeCardDetails <> 0 Then
            ChkCardDetails.CheckState = CheckState.Checked
            If AllCommonStuff.UseAddress = 2 Then
                OptAddr2.Checked = True
            Else
                OptAddr1.Checked = True
            End If
        Else
            ChkCardDetails.CheckState = CheckState.Unchecked
        End If
        If AllCommonStuff.IncludeUnitSales <> 0 Then
            ChkPeriod.CheckState = CheckState.Checked
        Else
            ChkPeriod.CheckState = CheckState.Unchecked
        End If
        If UnitSalePeriod = "M" Then OptMonth.Checked = True Else OptWeek.Checked = True
        If AllCommonStuff.NewPageFlag <> 0 Then
            ChkNewPageGroup.CheckState = CheckState.Checked
            ChkItemGroup.Enabled = False
        Else
            ChkNewPageGroup.CheckState = CheckState.Unchecked
            ChkItemGroup.Enabled = True
        End If
        ChkShipAddr.Enabled = True
        If AllCommonStuff.UseShippingAddress <> 0 Then
            ChkShipAddr.CheckState = CheckState.Checked
            ChkDebtor.Enabled = True
            If AllCommonStuff.IncludeDebtor <> 0 Then
                ChkDebtor.CheckState = CheckState.Checked
            Else
                ChkDebtor.CheckState = CheckState.Unchecked
            End If
        Else
            ChkDebtor.Enabled = 0
        End If
        ' Sort by name is the default; any saved sort flag then selects its own option, and the
        ' last true flag checked here wins.
        SrtName.Checked = True
        If AllCommonStuff.SortbyName Then SrtName.Checked = True
        If AllCommonStuff.SortbyCustID Then SrtCustID.Checked = True
        If AllCommonStuff.SortbySales Then SrtSales.Checked = True
        If AllCommonStuff.SortbyCustItem Then SrtCustItem.Checked = True
        If DefineDeduction.DeductionFormat <> 0 Then
            ChkDeduction.CheckState = CheckState.Checked
            DeductionFormat = True
        Else
            ChkDeduction.CheckState = CheckState.Unchecked
            DeductionFormat = 0
        End If
        If AllCommonStuff.GroupTotalsOnly <> 0 Then ChkGroupTotals.Checked = True Else ChkGroupTotals.Checked = False
        ' Filtering and reporting by customer group cannot both stand; with both saved, filtering
        ' is kept and reporting is dropped.
        If AllCommonStuff.FilterByCustGroup And AllCommonStuff.ReportByCustGroup Then
            AllCommonStuff.ReportByCustGroup = 0
        End If
        ' Without customer custom lists or identifiers, every customer group control is locked.
        ' Otherwise the boxes are set from the flags, and each checked one disables its rival.
        If AllCommonStuff.CustomListsCustomer = 0 And ReportITP.IDentsExist = 0 Then
            ChkFilterGrp.Enabled = False
            CmdFilterGrp.Enabled = False
            ChkCustGroup.Enabled = False
            CmdCustGroup.Enabled = False
        Else
            If AllCommonStuff.FilterByCustGroup Then
                ChkFilterGrp.CheckState = CheckState.Checked
                ChkCustGroup.Enabled = False
                AllCommonStuff.ReportByCustGroup = 0
                ChkItemGroup.Enabled = False
                AllCommonStuff.ReportByItemGroup = 0
            Else
                ChkFilterGrp.CheckState = CheckState.Unchecked
                ChkCustGroup.Enabled = True
                ChkItemGroup.Enabled = True
            End If
            If AllCommonStuff.ReportByCustGroup Then
                ChkCustGroup.Enabled = True
                ChkCustGroup.CheckState = CheckState.Checked
                ChkFilterGrp.Enabled = False
            Else
                ChkCustGroup.CheckState = CheckState.Unchecked
                ChkFilterGrp.Enabled = True
            End If
        End If
        If AllCommonStuff.GroupDefinitionCustomer <> "" Then
            CmdFilterGrp.Text = AllCommonStuff.GroupDefinitionCustomer
            CmdCustGroup.Text = AllCommonStuff.GroupDefinitionCustomer
        End If
        If AllCommonStuff.GroupDefinitionItem <> "" Then CmdItemGroup.Text = AllCommonStuff.GroupDefinitionItem
        If AllCommonStuff.GroupByIdentifier <> 0 Then ChkIdentifier.Checked = True Else ChkIdentifier.Checked = False
        If AllCommonStuff.IncludeItemOnly Then ChkOther.Checked = False Else ChkOther.Checked = True
        ' Item grouping is possible only when item custom lists exist, and never together with
        ' new-page grouping. In that case the box is cleared even if ReportByItemGroup was saved.
        If AllCommonStuff.CustomListsItem = 0 Then
            ChkItemGroup.Enabled = False
            CmdItemGroup.Enabled = False
        Else
            If AllCommonStuff.NewPageFlag <> 0 Then
                ChkItemGroup.Enabled = False
                ChkItemGroup.CheckState = CheckState.Unchecked
            Else
                If AllCommonStuff.ReportByItemGroup <> 0 Then
                    ChkItemGroup.CheckState = CheckState.Checked
                Else
                    ChkItemGroup.CheckState = CheckState.Unchecked
                End If
            End If
        End If
        ' A saved shipping address rules out customer groups, mirroring
        ' ChkShipAddr_CheckStateChanged; this runs last so it overrides the enabling done above.
        If AllCommonStuff.UseShippingAddress <> 0 Then
            ChkFilterGrp.Checked = False
            ChkFilterGrp.Enabled = False
            ChkCustGroup.Checked = False
            ChkCustGroup.Enabled = False
        ElseIf AllCommonStuff.CustomListsCustomer <> 0 Or ReportITP.IDentsExist <> 0 Then
            ChkFilterGrp.Enabled = True
            ChkCustGroup.Enabled = True
        End If
        ' ExitOkay starts false, so closing by Escape or cancel without confirming reports no run
        ' to the caller.
        AllCommonStuff.ExitOkay = False
        ' Registers this form's help context and copies the resulting id into HelpContextID for
        ' the F1 handler.
        HelpIDAllocate.AssignHelpID(1535)
        HelpContextID = AllCommonStuff.HelpContextID
    End Sub

    ''' <summary>
    ''' Filtering by customer group excludes customer grouping, item grouping and group totals.
    ''' Clearing those boxes fires their own handlers, which lock or unlock further boxes in turn.
    ''' </summary>
    Private Sub ChkFilterGrp_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFilterGrp.CheckedChanged

        If ChkFilterGrp.Checked = True Then
            ChkCustGroup.Checked = False
            ChkCustGroup.Enabled = False
            ChkItemGroup.Checked = False

            ChkItemGroup.Enabled = False
            ChkGroupTotals.Checked = False
            ChkGroupTotals.Enabled = False
        Else
            ChkCustGroup.Enabled = True
            ChkItemGroup.Enabled = True
            ChkGroupTotals.Enabled = True


        End If
    End Sub

    ''' <summary>
    ''' Customer grouping excludes filtering and merging customers; unchecking re-enables both.
    ''' </summary>
    Private Sub ChkCustGroup_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCustGroup.CheckedChanged
        If ChkCustGroup.Checked = True Then
            ChkFilterGrp.Checked = False
            ChkFilterGrp.Enabled = False
            ChkMergeCust.Checked = False
            ChkMergeCust.Enabled = False
        Else
            ChkFilterGrp.Enabled = True
            ChkMergeCust.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Item grouping always produces group totals, so that box is forced on and locked. Unchecking
    ''' clears group totals again and unlocks filtering, merging and group totals.
    ''' </summary>
    Private Sub ChkItemGroup_CheckedChanged(sender As Object, e As EventArgs) Handles ChkItemGroup.CheckedChanged
        If ChkItemGroup.Checked = True Then
            ChkFilterGrp.Checked = False
            ChkFilterGrp.Enabled = False

            ChkMergeCust.Checked = False
            ChkMergeCust.Enabled = False
            ChkGroupTotals.Checked = True
            ChkGroupTotals.Enabled = False
        Else
            ChkFilterGrp.Enabled = True
            ChkItemGroup.Enabled = True

            ChkMergeCust.Enabled = True
            ChkGroupTotals.Enabled = True
            ChkGroupTotals.Checked = False

        End If
    End Sub

    ''' <summary>
    ''' Any change to this box clears all three group boxes, and each of those fires its own handler
    ''' in turn.
    ''' </summary>
    Private Sub ChkIdentifier_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIdentifier.CheckedChanged
        If ChkIdentifier.Checked = True Then
            ChkFilterGrp.Checked = False
            ChkCustGroup.Checked = False
            ChkItemGroup.Checked = False

        Else
            ChkFilterGrp.Checked = False
            ChkCustGroup.Checked = False
            ChkItemGroup.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Escape closes like the cancel button and leaves ExitOkay false. F1 opens the HTML help topic
    ''' for this form's context id.
    ''' </summary>
    Private Sub FilterITSC_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
            Exit Sub
        End If
    End Sub
End Class
