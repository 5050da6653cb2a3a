''' <summary>
''' Dialog that edits the shared report settings for an item or customer sales-volume report: sort
''' order, averages, margins, one line per customer, tax code, GST handling, item group and the
''' conversion field and unit of measure. Loading copies the shared flags into the controls, and the
''' accept handler writes them back, with -1 for on and 0 for off in the numeric flags. The accept
''' handler rejects a group sort that has no group defined, and rejects a missing conversion field.
''' It then opens PrintOptions and closes only if ExitOkay is still true afterwards. The cancel
''' button and Escape set ExitOkay to False before closing.
''' </summary>
Public Class FilterITSVOL
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        ' Customer order is the default; item or group order overrides it, and both clear
        ' SortbyCustomer.
        SortbyCustomer = True
        SortbyItem = False
        SortByGroup = False

        If OptSortItem.Checked = True Then
            SortbyItem = True
            SortbyCustomer = False
        End If
        If OptSortGroup.Checked = True Then
            SortByGroup = True
            SortbyCustomer = False
        End If

        ReportByItemGroup = 0
        FilterByItemGroup = 0
        IncludeUnitSales = -1

        If OptAverages.Checked = True Then
            IncludeAverages = -1
        Else
            IncludeAverages = 0
        End If

        If OptMargins.Checked = True Then
            IncludeMargins = -1
        Else
            IncludeMargins = 0
        End If

        ' One line per customer only applies when the primary sort is by customer.
        If ((ChkOneLine.Checked = True) And SortbyCustomer = True) Then
            OneLinePerCustomer = -1
        Else
            OneLinePerCustomer = 0
        End If

        If ChkTaxCode.Checked = True Then
            UseTaxNumber = -1
        Else
            UseTaxNumber = 0
        End If

        SortbyItemName = False
        SortbySales = False
        SortByState = False
        SortbyVolume = False
        SortbyCustomerName = False

        ' The single name option means customer name under customer order, and item name under
        ' item or group order.
        If SrtName.Checked = True Then
            If SortbyCustomer = True Then
                SortbyCustomerName = True
            Else
                SortbyItemName = True
            End If
        End If
        If SrtSales.Checked = True Then
            SortbySales = True
        End If
        If SrtState.Checked = True Then
            SortByState = True
        End If
        If SrtVolume.Checked = True Then
            SortbyVolume = True
        End If

        If OptExclude.Checked = True Then
            GSTInclusive = 0
        Else
            GSTInclusive = -1
        End If

        ' FilterByItemGroup was set to 0 above, so this check only stops a group sort that has no
        ' group definition or no selected list.
        If (FilterByItemGroup Or SortByGroup) And (GroupDefinitionItem = "" Or SelectedList = 0) Then
            N = MsgBox("Please select an Item Group")
            Exit Sub
        End If
        ' Combo positions 0 to 5 map to fields 1 to 6, so position 3 gives field 4, "Custom Field
        ' 1". With nothing selected, SelectedIndex is -1, which gives 0 and fails the range check.
        VolumeFieldNbr = CmbField.SelectedIndex + 1
        If (VolumeFieldNbr < 1 Or VolumeFieldNbr > 6) Then
            N = MsgBox("Please select a valid Conversion field")
            Exit Sub
        End If

        sUnitofMeasure = Me.TxtUOM.Text
        PrintOptions.ShowDialog()

        ' The form stays open unless ExitOkay is still true after the print options dialog
        ' returns.
        If ExitOkay = False Then Exit Sub
        ExitOkay = True

        Me.Close()

    End Sub

    Private Sub FilterITSVOL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CmdFilter.Enabled = False
        ' Customer order is checked first as a fallback, then replaced if a saved item or group
        ' sort is set.
        OptSortCustomer.Checked = True

        If SortbyItem = True Then
            OptSortItem.Checked = True
        End If
        If SortByGroup = True Then
            OptSortGroup.Checked = True
        End If
        ' Averages are always checked on opening, whatever IncludeAverages holds.
        OptAverages.Checked = True
        If IncludeMargins Then
            OptMargins.Checked = True
        End If
        If OneLinePerCustomer Then
            ChkOneLine.Checked = True
        Else
            ChkOneLine.Checked = False
        End If
        If UseTaxNumber Then
            ChkTaxCode.Checked = True
        Else
            ChkTaxCode.Checked = False
        End If

        SrtName.Checked = True
        If SortbySales = True Then
            SrtSales.Checked = True
        End If

        If SortbyVolume = True Then
            SrtVolume.Checked = True
        End If
        If SortByState = True Then SrtState.Checked = True

        OptExclude.Checked = True
        If (GSTInclusive) Then OptInclude.Checked = True
        CmbField.Items.Clear()
        ' Builds the six conversion choices, each carrying its field number I: 1 to 3 are custom
        ' lists and 4 to 6 are custom fields.
        I = 1
        Do
            If I < 4 Then
                sX = "Custom List " & I
            Else
                If I = 4 Then sX = "Custom Field 1"
                If I = 5 Then sX = "Custom Field 2"
                If I = 6 Then sX = "Custom Field 3"
            End If
            CmbField.Items.Add(New DataTransfer.CLstItem(sX, I))
            I = I + 1
        Loop Until I > 6
        ' A saved field number outside 1 to 6 falls back to the first entry.
        If ((VolumeFieldNbr > 0) And (VolumeFieldNbr <= 6)) Then
            CmbField.Text = CmbField.Items.Item(VolumeFieldNbr - 1).ToString
        Else
            CmbField.Text = CmbField.Items.Item(0).ToString
        End If

        TxtUOM.Text = sUnitofMeasure

    End Sub

    Private Sub CmdFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFilter.Click

        ' "I" makes the group definition dialog work on items. The button caption then shows the
        ' chosen definition.
        GroupType = "I"
        DefineGroupODBC.ShowDialog()
        CmdFilter.Text = GroupDefinitionItem

    End Sub

    Private Sub CmdSummarise_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        GroupType = "I"
        DefineGroupODBC.ShowDialog()

    End Sub

    ''' <summary>
    ''' This runs on both checking and unchecking. It disables the options that only apply to
    ''' customers and resets the sort to name.
    ''' </summary>
    Private Sub OptSortItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSortItem.CheckedChanged

        SrtName.Text = "Sort by Item Name"
        ChkOneLine.Enabled = False
        SrtState.Enabled = False
        SrtName.Checked = True

    End Sub

    Private Sub OptSortCustomer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSortCustomer.CheckedChanged

        SrtName.Text = "Sort by Customer Name"
        ChkOneLine.Enabled = True
        SrtState.Enabled = True

    End Sub

    Private Sub OptSortGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSortGroup.CheckedChanged

        If OptSortGroup.Checked = True Then
            SrtName.Text = "Sort by Item Name"
            CmdFilter.Enabled = True
            ' Item custom lists are fetched only while CustomListsItemLoaded is False, so they
            ' load on the first group selection.
            If CustomListsItemLoaded = False Then
                sListType = "I"
                GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
            End If
        Else
            CmdFilter.Enabled = False
        End If

    End Sub

    Private Sub FilterITSVOL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' F1 assigns this form's help context ID and then opens that topic in the help file.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub

End Class
