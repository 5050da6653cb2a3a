''' <summary>
''' Collects filter and sort choices for a customer sales report and stores them in shared settings
''' that outlive the form. Load first calls FillLists to fill the three custom list combos. It then
''' restores every control from those same settings. The customer, account and group option handlers
''' enable or disable the list and grouping controls. Exit_Renamed_Click writes the controls back
''' into the settings, opens PrintOptions modally and closes the form only when ExitOkay comes back
''' true. Flags are stored as either -1 or True, which VB treats as the same value.
''' </summary>
Friend Class FilterITSCS
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Percent columns are offered only with sales-only output, so unticking sales-only also clears
  ''' ChkPCent and a stale tick is never saved.
  ''' </summary>
  Private Sub ChkSalesOnly_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkSalesOnly.CheckStateChanged
    If ChkSalesOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
      ChkPCent.Enabled = True
    Else
      ChkPCent.Enabled = False
      ChkPCent.CheckState = System.Windows.Forms.CheckState.Unchecked
    End If
  End Sub

  Private Sub ChkShipAddr_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkShipAddr.CheckStateChanged
    ' Runs on any change of the shipping address box, ticked or not, and moves a customer ID sort
    ' over to a name sort.
    If SrtCustID.Checked = True Then SrtName.Checked = True
  End Sub

  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
    Me.Close()
  End Sub

  Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
    ' Defaults are reset on each click before the controls are read, so a setting whose control is
    ' not ticked falls back to customer mode with customer sorting.
    GroupTotalsOnly = 0
    SalesByCustomer = "C"
    SortbyCustomer = True
    SortByGroup = 0
    If OptAccount.Checked = True Then SalesByCustomer = "A"
    ' Group mode clears SalesByCustomer, and totals-only is taken from its box only in this mode.
    If OptGroup.Checked = True Then
      SalesByCustomer = ""
      SortByGroup = True
      SortbyCustomer = False
      If ChkTotalsOnly.Checked = True Then GroupTotalsOnly = -1
    End If

    If OptFreight.CheckState = System.Windows.Forms.CheckState.Checked Then
      IncludeFreight = -1
    Else
      IncludeFreight = 0
    End If
    If OptItemOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
      IncludeItemOnly = True
    Else
      IncludeItemOnly = False
    End If
    If ChkSalesOnly.Checked = True Then
      IncludeSalesOnly = True
      If ChkPCent.CheckState = System.Windows.Forms.CheckState.Checked Then
        IncludePercentCols = True
      Else
        IncludePercentCols = False
      End If
    Else
      IncludeSalesOnly = 0
      IncludePercentCols = False
    End If
    ' Closed invoices are included whatever the controls show.
    IncludeClosedInvoices = -1

    ClosedSalesOnlyITS = ChkClosed.Checked

    ' CheckState is used as a condition here, so Unchecked (0) is false and both Checked and
    ' Indeterminate count as true.
    If ChkShipAddr.CheckState Then
      UseShippingAddress = -1
    Else
      UseShippingAddress = 0
    End If

    ' In group mode the sort buttons are not read, so SortbyName, SortbyCustID and SortbySales
    ' keep their earlier values.
    If Not SortByGroup Then
      If SrtName.Checked Then
        SortbyName = True
        SortbyCustID = False
        SortbySales = 0
      End If
      If SrtCustID.Checked Then
        SortbyCustID = True
        SortbyName = False
        SortbySales = False
      End If
      If SrtSales.Checked Then
        SortbyName = False
        SortbyCustID = False
        SortbySales = True
      End If
    End If

    CustomerSales = 0
    CustomerNoSales = 0
    CustomersAll = 0
    If OptSales.Checked = True Then CustomerSales = -1
    If OptZero.Checked = True Then CustomerNoSales = -1
    If OptAll.Checked = True Then CustomersAll = -1

    ' Val reads the leading number, so "25" gives 25, while "abc" gives 0 and "150" gives 150,
    ' both of which fall outside 1 to 100 and become 100.
    If TxtPC.Text <> "" Then
      TopPercent = Val(TxtPC.Text)
      If TopPercent < 1 Or TopPercent > 100 Then TopPercent = 100
    Else
      TopPercent = 100
    End If
    If OptCustNbr.Checked = True Then
      CustPCOption = 1
    Else

      CustPCOption = 2
    End If
    ' In group mode, one of the three lists must be picked. Returning here leaves the form open
    ' without showing PrintOptions, but the settings written above are already changed.
    If SortByGroup Then
      If Opt1.Checked = 0 And Opt2.Checked = 0 And Opt3.Checked = 0 Then
        N = MsgBox("Please select a Group", MsgBoxStyle.Critical, "")
        Exit Sub
      Else
        If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
          NewPageFlag = -1
        Else
          NewPageFlag = 0
        End If
      End If
    End If
    If ChkRetain.Checked = True Then
      ConvertToLocal = 0
    Else
      ConvertToLocal = -1
    End If
    ' Group mode always converts to local currency, whatever ChkRetain shows.
    If SortByGroup Then
      ConvertToLocal = -1
    End If

    ' Lists are read only when custom list entries exist. N is a block-local index, and -1 means
    ' the combo has no selection.
    If TotListSub > 0 Then
      Dim N As Short
      If Opt1.Checked = True Then
        SelectedList = 1
        N = CmbList1.SelectedIndex
        ' With no entry picked, SelectedIndex is -1, the text falls back to "All Customers" and
        ' SelectedListID is cleared.
        If N < 0 Then
          N = 0 : SelectedListID = 0
          SelectedListText = "All Customers"
        Else
          ' Index 0 is the " All entries" item that FillLists adds with ID 0. Picking it gives ID
          ' 0 like no selection, but the text becomes "All entries".
          sItem = CmbList1.Items(CmbList1.SelectedIndex)
          SelectedListID = sItem.ItemID
          SelectedListText = LTrim(sItem.Text)
        End If
        SelectedListName = CustomerCustomList1Name
      End If
      If Opt2.Checked = True Then
        N = CmbList2.SelectedIndex
        SelectedList = 2
        If N < 0 Then
          N = 0 : SelectedListID = 0
          SelectedListText = "All Customers"
        Else
          sItem = CmbList2.Items(CmbList2.SelectedIndex)
          SelectedListID = sItem.ItemID
          SelectedListText = LTrim(sItem.Text)
        End If
        SelectedListName = CustomerCustomList2Name
      End If
      If Opt3.Checked = True Then
        N = CmbList3.SelectedIndex
        SelectedList = 3
        If N < 0 Then
          N = 0 : SelectedListID = 0
          SelectedListText = "All Customers"
        Else
          sItem = CmbList3.Items(CmbList3.SelectedIndex)
          SelectedListID = sItem.ItemID
          SelectedListText = LTrim(sItem.Text)
        End If
        SelectedListName = CustomerCustomList3Name
      End If
    End If
    ' The None option overrides any list chosen above, but it leaves SelectedListText and
    ' SelectedListName unchanged.
    If OptNone.Checked = True Then
      SelectedList = 0
      SelectedListID = 0

    End If
    ' PrintOptions is shown modally and decides through ExitOkay whether this form closes; if it
    ' does not, the filter stays open for editing.
    PrintOptions.ShowDialog()
    If ExitOkay = False Then
      Exit Sub
    Else
      ExitOkay = True
      Me.Close()
    End If
  End Sub

  Private Sub FilterITSCS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Me.StartPosition = FormStartPosition.CenterScreen
    ' Defaults are set first and stored settings then override them. OptGroup is never restored,
    ' so the form always opens in customer or account mode.
    OptCust.Checked = True
    SrtName.Checked = True
    If SalesByCustomer = "A" Then OptAccount.Checked = True
    ' FillLists must run before SelectedList is restored, because it disables Opt1 to Opt3 for
    ' lists that have no entries.
    FillLists()
    OptNone.Checked = True
    If SelectedList = 1 Then Opt1.Checked = True
    If SelectedList = 2 Then Opt2.Checked = True
    If SelectedList = 3 Then Opt3.Checked = True
    If IncludeFreight = 0 Then
      OptFreight.CheckState = System.Windows.Forms.CheckState.Unchecked
    Else
      OptFreight.CheckState = System.Windows.Forms.CheckState.Checked
    End If
    If IncludeItemOnly = False Then
      OptItemOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
    Else
      OptItemOnly.CheckState = System.Windows.Forms.CheckState.Checked
    End If
    ' Setting CheckState here also fires ChkSalesOnly_CheckStateChanged when the value changes.
    ' The explicit Enabled lines keep ChkPCent in step either way.
    If IncludeSalesOnly = 0 Then
      ChkSalesOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
      ChkPCent.Enabled = False
    Else
      ChkSalesOnly.CheckState = System.Windows.Forms.CheckState.Checked
      ChkPCent.Enabled = True
    End If
    ChkClosed.Checked = ClosedSalesOnlyITS

    ' Restored after sales-only so that the enabled state of ChkPCent is already settled.
    If IncludePercentCols = 0 Then
      ChkPCent.CheckState = System.Windows.Forms.CheckState.Unchecked
    Else
      ChkPCent.CheckState = System.Windows.Forms.CheckState.Checked
    End If
    ChkShipAddr.Enabled = False
    ChkShipAddr.Enabled = True
    ' This only ever ticks the box, so a false setting leaves the box as the designer set it.
    If UseShippingAddress Then ChkShipAddr.CheckState = System.Windows.Forms.CheckState.Checked

    ' Name sort is the default, and the stored flags are applied in order, so if several are true
    ' the sales sort wins.
    SrtName.Checked = True
    If SortbyName = True Then SrtName.Checked = True
    If SortbyCustID Then SrtCustID.Checked = True
    If SortbySales Then SrtSales.Checked = True
    ' OptSales is the default. CustomerSales is not read; only the zero-sales and all-customers
    ' flags override it.
    OptSales.Checked = True
    If CustomerNoSales Then OptZero.Checked = True
    If CustomersAll Then OptAll.Checked = True
    ' A stored 25 shows as "25". Both 0 and 100 show as "100", the value that Exit_Renamed_Click
    ' treats as no limit.
    If TopPercent > 0 And TopPercent < 100 Then
      TxtPC.Text = TopPercent
    Else
      TxtPC.Text = "100"
    End If

    If CustPCOption = 1 Then
      OptCustNbr.Checked = True
    Else
      OptCustPC.Checked = True
    End If
    ' The box is ticked when either the RetainCurrency flag is set or conversion was turned off
    ' last time.
    If RetainCurrency Or ConvertToLocal = 0 Then
      ChkRetain.Checked = True
    Else
      ChkRetain.Checked = False
    End If
    If NewPageFlag = 0 Then
      ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
    Else
      ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
    End If
    ' ExitOkay is cleared so that only PrintOptions can allow the form to close through
    ' Exit_Renamed_Click.
    ExitOkay = 0
    HelpIDAllocate.AssignHelpID(1700)
    HelpContextID = HelpContextID

  End Sub

  ''' <summary>
  ''' Account mode locks the list, grouping and new page controls, restores name sort, and clears
  ''' and disables totals-only.
  ''' </summary>
  Private Sub OptAccount_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAccount.CheckedChanged
    If eventSender.Checked Then
      FrmGroups.Enabled = False
      Frame7.Enabled = False
      LblList1.Enabled = False
      LblList2.Enabled = False
      LblList3.Enabled = False
      CmbList1.Enabled = False
      CmbList2.Enabled = False
      CmbList3.Enabled = False
      ChkNewPage.Enabled = False

      SrtName.Checked = True
      TxtPC.Enabled = True
      ChkPCent.Enabled = True
      ChkTotalsOnly.Checked = False

      ChkTotalsOnly.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' Same effect as the account handler, for customer mode.
  ''' </summary>
  Private Sub OptCust_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptCust.CheckedChanged
    If eventSender.Checked Then
      FrmGroups.Enabled = False
      Frame7.Enabled = False
      LblList1.Enabled = False
      LblList2.Enabled = False
      LblList3.Enabled = False
      CmbList1.Enabled = False
      CmbList2.Enabled = False
      CmbList3.Enabled = False
      ChkNewPage.Enabled = False
      SrtName.Checked = True
      TxtPC.Enabled = True
      ChkPCent.Enabled = True
      ChkTotalsOnly.Checked = False
      ChkTotalsOnly.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' Group mode opens the list and grouping controls and disables and clears percent options, since
  ''' these are not read for groups. Leaving it only disables the group frame, totals-only and new
  ''' page; the newly checked mode's handler disables the rest.
  ''' </summary>
  Private Sub OptGroup_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptGroup.CheckedChanged
    If eventSender.Checked Then
      FrmGroups.Enabled = True '3/4/2011 changed from false
      Frame7.Enabled = True '3/4/2011 changed from false
      LblList1.Enabled = True
      LblList2.Enabled = True
      LblList3.Enabled = True
      CmbList1.Enabled = True '3/4/2011 changed from false
      CmbList2.Enabled = True '3/4/2011 changed from false
      CmbList3.Enabled = True '3/4/2011 changed from false
      ChkNewPage.Enabled = True
      ChkPCent.Enabled = False '3/4/2011 changed from true
      ChkPCent.CheckState = System.Windows.Forms.CheckState.Unchecked '3/4/2011
      TxtPC.Enabled = False '3/4/2011 Changed from true
      ChkTotalsOnly.Enabled = True '3/4/2011 changed from false
      FrmGroups.Enabled = True '3/4/2011 change added
      ChkTotalsOnly.Enabled = True '3/4/2011 change added
      ChkNewPage.Enabled = True '3/4/2011 change added
    Else
      FrmGroups.Enabled = False
      ChkTotalsOnly.Enabled = False
      ChkNewPage.Enabled = False
    End If
  End Sub
  ''' <summary>
  ''' Walks custom list entries 1 to TotListSub and routes each type "C" entry to combo 1, 2 or 3 by
  ''' its CustomListNbr. The first entry of a list sets that list's label name and inserts " All
  ''' entries" with ID 0 ahead of it. For example, two entries for list 1 give three items and a
  ''' count of 2.
  ''' </summary>
  Sub FillLists()
    Dim List1SRC As Short
    Dim List2SRC As Short
    Dim List3SRC As Short
    Dim listwork As String = ""
    Dim list2work As String = ""
    Dim list3work As String = ""
    List1SRC = 0
    List2SRC = 0
    List3SRC = 0
    CmbList1.Items.Clear()
    CmbList2.Items.Clear()
    CmbList3.Items.Clear()

    For I = 1 To TotListSub
      If CustomListNbr(I) = 1 And (CustomListType(I) = "C") Then
        If List1SRC = 0 Then
          listwork = CustomListName(I)
          CmbList1.Items.Add(New CLstItem(" All entries", 0))
        End If
        CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
        List1SRC = List1SRC + 1
      ElseIf CustomListNbr(I) = 2 And (CustomListType(I) = "C") Then
        If List2SRC = 0 Then
          list2work = CustomListName(I)
          CmbList2.Items.Add(New CLstItem(" All entries", 0))
        End If
        CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
        List2SRC = List2SRC + 1
      ElseIf CustomListNbr(I) = 3 And (CustomListType(I) = "C") Then
        If List3SRC = 0 Then
          list3work = CustomListName(I)
          CmbList3.Items.Add(New CLstItem(" All entries", 0))
        End If
        CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
        List3SRC = List3SRC + 1
      End If
    Next I
    ' Shows the first item's text in each filled combo. Any exception from this display step is
    ' ignored.
    Try
      If List1SRC <> 0 Then CmbList1.Text = CmbList1.Items(0).ToString()
      If List2SRC <> 0 Then CmbList2.Text = CmbList2.Items(0).ToString()
      If List3SRC <> 0 Then CmbList3.Text = CmbList3.Items(0).ToString()
    Catch
    End Try

    ' Lists without entries keep a generic label.
    If listwork = "" Then listwork = "Custom List 1"
    If list2work = "" Then list2work = "Custom List 2"
    If list3work = "" Then list3work = "Custom List 3"
    LblList1.Text = listwork
    LblList2.Text = list2work
    LblList3.Text = list3work
    ' Empty lists are disabled together with their option. The group handler re-enables the combos
    ' but not Opt1 to Opt3, so an empty list still cannot be chosen.
    If List1SRC = 0 Then
      CmbList1.Enabled = False
      Opt1.Enabled = False
    End If
    If List2SRC = 0 Then
      CmbList2.Enabled = False
      Opt2.Enabled = False
    End If
    If List3SRC = 0 Then
      CmbList3.Enabled = False
      Opt3.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Escape closes the form without writing any settings. F1 assigns the stored help context and
  ''' opens that topic in HtmlHelp.
  ''' </summary>
  Private Sub FilterITSCS_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = Keys.Escape Then Me.Close()
    If e.KeyCode = Keys.F1 Then
      HelpIDAllocate.AssignHelpID(HelpContextID)
      HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End If
  End Sub
End Class
