' Collects the filter and sort choices for an invoice report and passes them to the rest of the
' program through shared variables rather than return values. On load, the form presets its
' controls from those variables and fills three custom-list combos from the arrays that
' GetCustomLists provides. Exit_Renamed writes every choice back into those variables, then shows
' PrintOptions modally, and closes only when ExitOkay is True afterwards. Command1 and Escape
' close the form with ExitOkay False. The quantity-format frame is active only for report INVOD
' under a grouping sort (name, item, job or supplier), and the type and quantity choices also
' control whether the price group can be used.
Partial Friend Class FilterINV
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Scratch holder that the load routine uses when scanning combo entries for duplicate text.
	''' </summary>
	Dim cLstItem As New DataTransfer.CLstItem
    Public WithCustomerTotals As Short
    ''' <summary>
    ''' Set to "I" when a grouping sort uses quantity format 1 or 2, and left empty otherwise.
    ''' </summary>
    Public SecondSort As String

    Private Sub ChkAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAll.CheckStateChanged
		' These three CheckStateChanged handlers make the quantity boxes act as a one-of-three
		' choice, although all three can still end up unchecked. Setting the others to Unchecked
		' fires their handlers, but those act only on Checked, so no loop occurs.
		If ChkAll.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkQty.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkQty2.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub

	Private Sub ChkQty_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkQty.CheckStateChanged
		If ChkQty.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkAll.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkQty2.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub

	Private Sub ChkQty2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkQty2.CheckStateChanged
		If ChkQty2.CheckState = System.Windows.Forms.CheckState.Checked Then
			ChkAll.CheckState = System.Windows.Forms.CheckState.Unchecked
			ChkQty.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Cancel path: ExitOkay is cleared so the choice is not treated as confirmed, and no
		' shared setting is written.
		ExitOkay = False
		Close()
	End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' All sort flags are cleared first so that only the flag of the checked sort button ends
        ' up True.
        SortbyDate = False
		SortbyName = False
		SortbyItem = False
		SortbyJob = False
		SortbyPrmDate = False
        SortBySupplier = False
        ShowPromisedDate = 0
        If SrtDate.Checked Then SortbyDate = True
		If SrtItem.Checked Then SortbyItem = True
		If SrtName.Checked Then SortbyName = True
		If SrtJob.Checked Then SortbyJob = True
		If SrtPrmDate.Checked Then SortbyPrmDate = True
        If SrtSupplier.Checked Then SortBySupplier = True

        '********Invoice Types*******
        If OptItem.Checked Then sInvoiceType = "I"
		' Codes are I, S, P, T and A. If no type option is checked, sInvoiceType keeps its
		' previous value.
		If OptService.Checked Then sInvoiceType = "S"
		If OptProf.Checked Then sInvoiceType = "P"
		If OptTB.Checked Then sInvoiceType = "T"
		If OptAll.Checked Then sInvoiceType = "A"

		'*******Invoice statuses
		If OptInv.Checked Then sInvoiceStatus = "I"
		' Status codes are I, OR, B and Q. Orders use two letters.
		If OptOrd.Checked Then sInvoiceStatus = "OR"
		If OptBoth.Checked Then sInvoiceStatus = "B"
        If OptQuote.Checked Then sInvoiceStatus = "Q"
        SecondSort = ""

        ' QtyFormat can be nonzero only under a grouping sort. For example, sorting by name with
        ' ChkQty2 checked gives QtyFormat 2 and SecondSort "I". Date sorts always give 0.
        QtyFormat = 0
		If SortbyJob Or SortbyName Or SortBySupplier Or SortbyItem Then
			SecondSort = ""

            If ChkAll.Checked Then QtyFormat = 0
			If ChkQty.Checked Then
                QtyFormat = 1
                SecondSort = "I"
            End If
			If ChkQty2.Checked Then
                QtyFormat = 2
                SecondSort = "I"
            End If
		End If

        ShowPromisedDate = -1
        If QtyFormat = 0 Then
			If sInvoiceType = "I" Or sInvoiceStatus = "Q" Then
				ShowStatus = 0
			Else
				ShowStatus = -1
			End If
		End If

		If ChkClosed.CheckState = System.Windows.Forms.CheckState.Checked Then
			' Flags here use -1 for true and 0 for false, and the load routine tests them as
			' booleans.
			IncludeClosedInvoices = -1
		Else
			IncludeClosedInvoices = 0
		End If

		' A page break is kept only for quantity format 1, which matches ChkNewPage being enabled
		' only while ChkQty is checked.
		If ChkNewPage.Checked = True And QtyFormat = 1 Then
			NewPageFlag = -1
		Else
			NewPageFlag = 0
		End If

        If ChkPrice.Checked = True Then
            IncludePriceCol = -1
        Else
            IncludePriceCol = 0
        End If

        ' The four price-source flags are reset on every confirm and are set only when the price
        ' column is included, so clearing ChkPrice leaves all of them 0.
        UseItemPrice = 0
        UseSalePrice = 0
        UseLastCost = 0
        UseStandardCost = 0
        If IncludePriceCol Then
            If OptSalePrice.Checked = True Then UseSalePrice = -1
            If OptItemPrice.Checked = True Then UseItemPrice = -1
            If OptStdCost.Checked = True Then UseStandardCost = -1
            If OptLastCost.Checked = True Then UseLastCost = -1
        End If

        CustomerGroup = ""
        ' When the serial matches the fixed value, the first letter of the group text picks a
        ' two-letter code. For example, text starting with "B" gives "BI". Text starting with any
        ' other letter leaves CustomerGroup empty.
        If CompanySerialNumber = "649366505900" Then
            If Mid(CmbGroup.Text, 1, 1) = "C" Then CustomerGroup = "CC"
            If Mid(CmbGroup.Text, 1, 1) = "B" Then CustomerGroup = "BI"
            If Mid(CmbGroup.Text, 1, 1) = "J" Then CustomerGroup = "JO"
            If Mid(CmbGroup.Text, 1, 1) = "L" Then CustomerGroup = "LS"
            If Mid(CmbGroup.Text, 1, 1) = "P" Then CustomerGroup = "PR"
            If Mid(CmbGroup.Text, 1, 1) = "S" Then CustomerGroup = "SF"
            If Mid(CmbGroup.Text, 1, 1) = "U" Then CustomerGroup = "UC"

        End If

        ' The list chosen is 1 to 3, or 0 for none. The ID and text come from the CLstItem
        ' selected in the matching combo.
        SelectedList = 0
        SelectedListID = 0
        SelectedListText = ""
        If TotListSub > 0 Then
            If Opt1.Checked = True Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex
                ' With nothing selected, the ID stays 0 and the text becomes "All Items". Picking
                ' the leading " All entries" item instead gives ID 0 and, after LTrim, the text
                ' "All entries".
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList1Name
            End If
            If Opt2.Checked = True Then
                SelectedList = 2
                iListIndex = CmbList2.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                iListIndex = CmbList3.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    DataTransfer.sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = DataTransfer.sItem.ItemID
                    SelectedListText = LTrim(DataTransfer.sItem.Text)
                End If
                SelectedListName = ItemCustomList3Name
            End If
        End If
        ' OptNone overrides any list option, and it still applies when TotListSub is 0.
        If OptNone.Checked = True Then
            SelectedList = 0
            SelectedListID = 0
            SelectedListName = "Selection"
            SelectedListText = "All Items"
        End If
        ' Only for the matching serial is confirming with no list questioned.
        If SelectedList = 0 And CompanySerialNumber = "649366505900" Then
            sTxt = "You have not selected a Custom List" + Chr(13) + Chr(10)
            sTxt = sTxt + "   Do you want to continue with no List selected"
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Custom List selection")
            ' On No, the shared settings above are already written, but the form
            ' stays open and nothing is printed.
            If N = vbNo Then Exit Sub
        End If
        ' PrintOptions runs modally. The form closes only if ExitOkay is True when it returns;
        ' otherwise it stays open so the user can change the choices.
        PrintOptions.ShowDialog()
        If ExitOkay Then
            ExitOkay = True
            Close()
        End If

    End Sub

	Private Sub FilterINV_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        ' The date sort is the default, and a saved flag overrides it. Checking a grouping sort
        ' runs QtyFormatTrue for INVOD, so the QtyFormatFalse call below resets the quantity frame
        ' before it is enabled again only for INVOD.
        ChkPrice.Checked = False
        GroupBox2.Enabled = True

        ' Date is the default sort, and a saved flag overrides it. Checking a grouping sort runs
        ' QtyFormatTrue for INVOD, so the QtyFormatFalse call below resets the quantity
        ' frame before it is enabled again only for INVOD.
        SrtDate.Checked = True
        If SortbyName = True Then SrtName.Checked = True
		If SortbyItem = True Then SrtItem.Checked = True
		If SortbyJob = True Then SrtJob.Checked = True
		If SortbyPrmDate = True Then SrtPrmDate.Checked = True
        If SortBySupplier = True Then SrtSupplier.Checked = True
        QtyFormatFalse()

        ' The saved QtyFormat is shown again by checking its box. For formats 1 and 2, the price
        ' group is also locked.
        If RptNo = "INVOD" And (SortbyJob Or SortbyName Or SortBySupplier Or SortbyItem) Then
            QtyFormatTrue()
            If QtyFormat = 0 Then
                ChkAll.CheckState = System.Windows.Forms.CheckState.Checked
                ChkPrice.Checked = False
                GroupBox2.Enabled = True
            End If
            If QtyFormat = 1 Then
                ChkQty.CheckState = System.Windows.Forms.CheckState.Checked
                ChkPrice.Checked = False
                GroupBox2.Enabled = False
            End If
            If QtyFormat = 2 Then
                ChkQty2.CheckState = System.Windows.Forms.CheckState.Checked
                ChkPrice.Checked = False
                GroupBox2.Enabled = False
            End If
        End If

        If sInvoiceType = "" Then sInvoiceType = "I"
		' OptItem is checked first so that an unrecognised code still leaves a type selected. Each
		' type handler clears ChkPrice, which is why ChkPrice is restored after this block.
		OptItem.Checked = True
		If sInvoiceType = "S" Then OptService.Checked = True
		If sInvoiceType = "P" Then OptProf.Checked = True
		If sInvoiceType = "T" Then OptTB.Checked = True
		If sInvoiceType = "A" Then OptAll.Checked = True

		If sInvoiceStatus = "" Then sInvoiceStatus = "I"
		' Likewise, OptInv is the fallback when the saved status matches none of OR, B or Q.
		OptInv.Checked = True
		If sInvoiceStatus = "OR" Then OptOrd.Checked = True
		If sInvoiceStatus = "B" Then OptBoth.Checked = True
        If sInvoiceStatus = "Q" Then OptQuote.Checked = True
        If IncludeClosedInvoices Then
			ChkClosed.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkClosed.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

		If NewPageFlag Then ChkNewPage.Checked = True

        If IncludePriceCol Then
            ChkPrice.Checked = True
        Else
            ChkPrice.Checked = False
        End If

        ' Sale price is the default source. A later matching flag overrides it, so the last flag
        ' set among item price, last cost and standard cost wins.
        OptSalePrice.Checked = True
        If UseItemPrice Then OptItemPrice.Checked = True
        If UseLastCost Then OptLastCost.Checked = True
        If UseStandardCost Then OptStdCost.Checked = True

        CmbGroup.Text = ""
        ' For the matching serial, the group combo is filled with a fixed list and starts on its
        ' first entry, and the price column is unavailable.
        If CompanySerialNumber = "649366505900" Then
            CmbGroup.Items.Clear()
            CmbGroup.Items.Add("Cornerstone Cafes")
            CmbGroup.Items.Add("Bayline Wholesale")
            CmbGroup.Items.Add("Juniper Kitchen")
            CmbGroup.Items.Add("Lakeview Catering")
            CmbGroup.Items.Add("Pinecrest Provisions")
            CmbGroup.Items.Add("Southgate Supplies")
            CmbGroup.Items.Add("Upland College")
            CmbGroup.Text = CmbGroup.Items(0)
            ChkPrice.Checked = False
            GroupBox2.Enabled = False
        End If


        Dim FoundFlag, HasOne1Flag, HasOne2Flag, HasOne3Flag As Short
        Dim LstCnt1, LstCnt2, LstCnt3 As Short
        Dim ListType As Short
        Dim CntList1, CntList2, CntList3 As Short
        HasOne1Flag = 0
        HasOne2Flag = 0
        HasOne3Flag = 0
        LstCnt1 = 0
        LstCnt2 = 0
        LstCnt3 = 0
        sListType = "I"
        GroupType = "I"

        ListType = 0
        sListType = "I"
        ' After this call, list entries 1 to TotListSub are read from CustomListNbr,
        ' CustomListName, CustomListText, CustomListType and CustomListID.
        GetCustomLists(ListType, sListType, TotListSub, MaxListSub)
        HasOne1Flag = 0
        HasOne2Flag = 0
        HasOne3Flag = 0
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        ' The first entry for each list number names its label and ItemList variable. Later
        ' entries are added only if their type matches GroupType and their text is not already in
        ' the combo. Example: list 1 entries with texts A, B and A give the combo " All entries",
        ' A and B.
        For iNbr = 1 To TotListSub
            ListType = CustomListNbr(iNbr)
            If ListType = 1 And LstCnt1 = 0 Then
                LblList1.Text = CustomListName(iNbr)
                LstCnt1 = -1
                ItemList1 = CustomListName(iNbr)
            ElseIf ListType = 2 And LstCnt2 = 0 Then
                LblList2.Text = CustomListName(iNbr)
                LstCnt2 = -1
                ItemList2 = CustomListName(iNbr)
            ElseIf ListType = 3 And LstCnt3 = 0 Then
                LblList3.Text = CustomListName(iNbr)
                LstCnt3 = -1
                ItemList3 = CustomListName(iNbr)
            End If
            If ListType = 1 Then
                FoundFlag = 0
                For K = 0 To CmbList1.Items.Count - 1
                    cLstItem = CmbList1.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        FoundFlag = -1
                        Exit For
                    End If
                Next
                If Not FoundFlag And CustomListType(iNbr) = GroupType Then
                    ' The " All entries" item with ID 0 is inserted just before the first real
                    ' entry, so the combo stays empty when no entry qualifies.
                    If CntList1 = 0 Then CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    CntList1 += 1
                    CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    HasOne1Flag = -1
                End If
            End If
            If ListType = 2 Then
                FoundFlag = 0
                For K = 0 To CmbList2.Items.Count - 1
                    cLstItem = CmbList2.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        FoundFlag = -1
                        Exit For
                    End If
                Next
                If Not FoundFlag And CustomListType(iNbr) = GroupType Then
                    If CntList2 = 0 Then CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    CntList2 += 1
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    HasOne2Flag = -1
                End If
            End If
            If ListType = 3 Then
                FoundFlag = 0
                For K = 0 To CmbList3.Items.Count - 1
                    cLstItem = CmbList3.Items(K)
                    If cLstItem.Text = CustomListText(iNbr) Then
                        FoundFlag = -1
                        Exit For
                    End If
                Next
                If Not FoundFlag And CustomListType(iNbr) = GroupType Then
                    If CntList3 = 0 Then CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    CntList3 += 1
                    CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(iNbr), CustomListID(iNbr)))
                    HasOne3Flag = -1
                End If
            End If
        Next iNbr
        ' A list with no qualifying entries has its option button disabled, so it cannot be chosen
        ' on confirm.
        If HasOne1Flag Then CmbList1.Text = CmbList1.Items(0).ToString Else Opt1.Enabled = False
        If HasOne2Flag Then CmbList2.Text = CmbList2.Items(0).ToString Else Opt2.Enabled = False
        If HasOne3Flag Then CmbList3.Text = CmbList3.Items(0).ToString Else Opt3.Enabled = False
        ' The form always opens with no list selected. No earlier list choice is restored.
        OptNone.Checked = True
        HelpIDAllocate.AssignHelpID(1480)
        HelpContextID = HelpContextID
    End Sub
    ''' <summary>
    ''' Passing 0 disables the order, both and quote status options, and any other value enables
    ''' them. Only the TB type passes 0.
    ''' </summary>
    Private Sub EnableOptions(ByRef N As Object)
        If N = 0 Then
            OptOrd.Enabled = False
            OptBoth.Enabled = False
            OptQuote.Enabled = False
        Else
            OptOrd.Enabled = True
            OptBoth.Enabled = True
            OptQuote.Enabled = True
        End If
    End Sub
    Private Sub OptAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAll.CheckedChanged
        If eventSender.Checked Then
            ' Each type option clears the price column. The price group stays usable only for the
            ' All and Item types.
            Call EnableOptions(1) : ChkPrice.Checked = False : GroupBox2.Enabled = True
        End If
    End Sub
    Private Sub OptItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptItem.CheckedChanged
        If eventSender.Checked Then
            Call EnableOptions(1) : ChkPrice.Checked = False : GroupBox2.Enabled = True
        End If
    End Sub
    Private Sub OptProf_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptProf.CheckedChanged
        If eventSender.Checked Then
            Call EnableOptions(1) : ChkPrice.Checked = False : GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub OptService_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptService.CheckedChanged
        If eventSender.Checked Then
            Call EnableOptions(1) : ChkPrice.Checked = False : GroupBox2.Enabled = False
        End If
    End Sub
    Private Sub OptTB_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptTB.CheckedChanged
        If eventSender.Checked Then
            Call EnableOptions(0) : ChkPrice.Checked = False : GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub SrtDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtDate.CheckedChanged
        ' Date and promised-date sorts turn off and clear the quantity frame, which forces
        ' QtyFormat 0 on confirm.
        If eventSender.Checked Then QtyFormatFalse()
    End Sub
	Private Sub SrtItem_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtItem.CheckedChanged
		If eventSender.Checked Then
			' Grouping sorts enable the quantity frame only for INVOD. For other reports, the
			' frame stays disabled.
			If RptNo = "INVOD" Then QtyFormatTrue()
		End If
	End Sub
	Private Sub SrtJob_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtJob.CheckedChanged
		If eventSender.Checked AndAlso RptNo = "INVOD" Then QtyFormatTrue()
	End Sub
	Private Sub SrtName_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtName.CheckedChanged
		If eventSender.Checked Then
			If RptNo = "INVOD" Then QtyFormatTrue()
		End If
	End Sub
	Private Sub SrtPrmDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtPrmDate.CheckedChanged
		If eventSender.Checked Then QtyFormatFalse()
	End Sub
    Private Sub SrtSupplier_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SrtSupplier.CheckedChanged
        If eventSender.Checked Then
            If RptNo = "INVOD" Then QtyFormatTrue()
        End If

    End Sub
    ''' <summary>
    ''' Re-checks the box that matches the current shared QtyFormat, whose handlers then set
    ''' ChkNewPage and the price group.
    ''' </summary>
    Private Sub QtyFormatTrue()
        Frame5.Enabled = True
        ChkAll.Enabled = True
        ChkQty.Enabled = True
        ChkQty2.Enabled = True
        If QtyFormat = 0 Then
            ChkAll.CheckState = System.Windows.Forms.CheckState.Checked
            ChkPrice.Checked = False
            GroupBox2.Enabled = True
        End If
        If QtyFormat = 1 Then
            ChkQty.CheckState = System.Windows.Forms.CheckState.Checked
            ChkPrice.Checked = False
            GroupBox2.Enabled = False
        End If
        If QtyFormat = 2 Then
            ChkQty2.CheckState = System.Windows.Forms.CheckState.Checked
            ChkPrice.Checked = False
            GroupBox2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Besides disabling the frame, all three boxes are unchecked, so none of their Checked
    ''' branches run on confirm.
    ''' </summary>
    Private Sub QtyFormatFalse()

        Frame5.Enabled = False
        ChkAll.Enabled = False
        ChkQty.Enabled = False
        ChkQty2.Enabled = False
        ChkAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        ChkQty.CheckState = System.Windows.Forms.CheckState.Unchecked
        ChkQty2.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' These CheckedChanged handlers fire alongside the CheckStateChanged ones for the same boxes.
    ''' Only ChkQty enables ChkNewPage, and formats 1 and 2 both lock the price group.
    ''' </summary>
    Private Sub ChkAll_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAll.CheckedChanged
        If ChkAll.Checked Then
            ChkNewPage.Enabled = False
            GroupBox2.Enabled = True
        End If
    End Sub

    Private Sub ChkQty2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkQty2.CheckedChanged
        If ChkQty2.Checked Then
            ChkNewPage.Enabled = False
            ChkPrice.Checked = False
            GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub ChkQty_CheckedChanged(sender As Object, e As EventArgs) Handles ChkQty.CheckedChanged
        If ChkQty.Checked Then
            ChkNewPage.Enabled = True
            ChkPrice.Checked = False
            GroupBox2.Enabled = False
        End If
    End Sub

    Private Sub FilterINV_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels in the same way as Command1, with ExitOkay False and the shared settings
        ' untouched.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' F1 opens the help file at this form's context ID, which was assigned during load.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
