' Collects the options for a Sales by Supplier report and exchanges them with the rest of the
' program through the shared AllCommonStuff fields. On load, the controls are filled from those
' fields, so the user sees the previous choices again. The second button writes the controls back
' to AllCommonStuff and then opens the PrintOptions dialog. This form closes only if that dialog
' leaves ExitOkay set. Command1 and Escape close with ExitOkay False to signal a cancel.
Option Strict Off
Option Explicit On
Partial Public Class FilterSALSPL
    Inherits System.Windows.Forms.Form
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' A False ExitOkay tells the caller the options were abandoned, but values already written
        ' to AllCommonStuff are not rolled back.
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' All four sort flags are cleared first so an earlier choice cannot linger. SortbyItem is
        ' raised for both the item code and the item name sorts but not for the customer sort.
        AllCommonStuff.SortbyItemCode = False
        AllCommonStuff.SortbyItemName = False
        AllCommonStuff.SortbyCustomer = False
        AllCommonStuff.SortbyItem = False

        ' Sort selections
        If OptSortItemCode.Checked Then
            AllCommonStuff.SortbyItemCode = True
            AllCommonStuff.SortbyItem = True
        End If
        If OptSortItemName.Checked Then
            AllCommonStuff.SortbyItemName = True
            AllCommonStuff.SortbyItem = True
        End If
        If OptSortCust.Checked Then
            AllCommonStuff.SortbyCustomer = True
        End If

        ' Address is kept only with a customer sort, so an item sort with ChkAddress ticked still
        ' stores False.
        If AllCommonStuff.SortbyCustomer And ChkAddress.Checked Then
            AllCommonStuff.IncludeAddress = True
        Else
            AllCommonStuff.IncludeAddress = False
        End If

        If ChkSubTots.Checked Then
            AllCommonStuff.IncludeSubTotals = True
        Else
            AllCommonStuff.IncludeSubTotals = False
        End If

        ' Category range to sort to on supplier sheet
        sItem = CmbCatList.Items(Math.Max(CmbCatList.SelectedIndex, 0))
        ' If nothing is selected, SelectedIndex is -1 and Math.Max falls back to entry 0, whose ID
        ' is 0 ("not required"). The barcode field below works the same way.
        AllCommonStuff.CategoryListNbr = CShort(sItem.ItemID)
        ' Bar Code Field to use
        sItem = CmbField.Items(Math.Max(CmbField.SelectedIndex, 0))
        AllCommonStuff.BarCodeFieldNbr = CShort(sItem.ItemID)


        AllCommonStuff.DetailReport = True

        ' PrintOptions is modal and decides ExitOkay. If it comes back False, this form stays open
        ' with the new settings already stored, so the user can adjust them and try again.
        PrintOptions.ShowDialog()
        If Not AllCommonStuff.ExitOkay Then Exit Sub

        AllCommonStuff.ExitOkay = True

        Me.Close()

    End Sub
    ''' <summary>
    ''' Controls are loaded from AllCommonStuff. ChkSubTots is cleared before being set from
    ''' IncludeSubTotals.
    ''' </summary>
    Private Sub FilterSALSPL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Main form for Sales by Supplier options

        If AllCommonStuff.SortbyItemCode Then OptSortItemCode.Checked = True
        If AllCommonStuff.SortbyItemName Then OptSortItemName.Checked = True
        If AllCommonStuff.SortbyCustomer Then
            OptSortCust.Checked = True
            If AllCommonStuff.IncludeAddress Then ChkAddress.Checked = True
        End If
        ChkSubTots.Checked = False
        If AllCommonStuff.IncludeSubTotals Then ChkSubTots.Checked = True

        ' Category dropdown
        CmbCatList.Items.Clear()

        CmbCatList.Items.Add(New CLstItem("Category not required", 0))
        CmbCatList.Items.Add(New CLstItem("Custom List #1", 1))
        CmbCatList.Items.Add(New CLstItem("Custom List #2", 2))
        CmbCatList.Items.Add(New CLstItem("Custom List #3", 3))

        ' Entry 0 is the default. Because each entry's position matches its ID, a stored
        ' CategoryListNbr of 2 shows "Custom List #2", and values outside 1 to 3 keep the default.
        CmbCatList.Text = CmbCatList.Items.Item(0).ToString

        If AllCommonStuff.CategoryListNbr > 0 And AllCommonStuff.CategoryListNbr <= 3 Then
            CmbCatList.Text = CmbCatList.Items.Item(AllCommonStuff.CategoryListNbr).ToString
        End If

        ' Add dropdown list for barcode selection from custom fields
        CmbField.Items.Clear()

        CmbField.Items.Add(New CLstItem("Barcode not required", 0))
        CmbField.Items.Add(New CLstItem("Custom Field #1", 1))
        CmbField.Items.Add(New CLstItem("Custom Field #2", 2))
        CmbField.Items.Add(New CLstItem("Custom Field #3", 3))

        CmbField.Text = CmbField.Items.Item(0).ToString

        If AllCommonStuff.BarCodeFieldNbr > 0 And AllCommonStuff.BarCodeFieldNbr <= 3 Then
            CmbField.Text = CmbField.Items.Item(AllCommonStuff.BarCodeFieldNbr).ToString
        End If


    End Sub
    ''' <summary>
    ''' Item sorts have no address output, so ChkAddress is unticked and locked while either item
    ''' option is checked.
    ''' </summary>
    Private Sub OptSortItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItemCode.CheckedChanged
        If OptSortItemCode.Checked Then
            ChkAddress.Checked = False
            ChkAddress.Enabled = False
        Else
            ChkAddress.Enabled = True
        End If
    End Sub
    Private Sub OptSortItemName_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSortItemName.CheckedChanged
        If OptSortItemName.Checked Then
            ChkAddress.Checked = False
            ChkAddress.Enabled = False
        Else
            ChkAddress.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Escape cancels in the same way as Command1, and F1 opens context-sensitive help using the ID
    ''' assigned by HelpIDAllocate.
    ''' </summary>
    Private Sub FilterSALSPL_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            AllCommonStuff.ExitOkay = False
            Me.Close()
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If

    End Sub
End Class
