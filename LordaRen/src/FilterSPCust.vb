' A Windows Forms dialog for choosing which entries in a checked list are included, whether a
' custom list and sales figures are added, the sort order and a new-page option. On load, shared
' settings are copied into the controls. On OK, they are written back, with each entry's selection
' stored in AryTBItemSelected when CurrentArray is "SPCUST", and then PrintOptions is shown.
' ExitOkay, which PrintOptions may change, decides whether this form closes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FilterSPCust
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The OK handler writes selections to the shared array only when this is "SPCUST".
	''' </summary>
	Public CurrentArray As String
	Public Showing As Short
    ''' <summary>
    ''' Read only on load, to seed the selection count label.
    ''' </summary>
    Public TotTBSub As Integer
	
    Private Sub CmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAll.Click
		' Each SetItemChecked raises ItemCheck, and the label is then overwritten with the full
		' count.
		For I = 0 To LstGroup.Items.Count - 1
			LstGroup.SetItemChecked(I, True)
		Next I
		LblSel.Text = LstGroup.Items.Count & " entries selected"
	End Sub

    Private Sub CmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNone.Click
		For I = 0 To LstGroup.Items.Count - 1
			LstGroup.SetItemChecked(I, False)
		Next I
		LblSel.Text = "No entries selected"
	End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Cancel clears ExitOkay so the caller can tell the dialog was not accepted.
		ExitOkay = False
        Close()
	End Sub
	
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' Checked items get -1 and unchecked items get 0; for example, five items with two checked
		' leave NbrSelected at 2.
		NbrSelected = 0
		For I = 0 To LstGroup.Items.Count - 1
			sItem = LstGroup.Items(I)
			TBItemSub = sItem.ItemID
			If LstGroup.GetItemChecked(I) Then
				N = - 1
				NbrSelected = NbrSelected + 1
			Else
				N = 0
			End If
			' The array is indexed by the item's ItemID, not its position in the list.
			If CurrentArray = "SPCUST" Then AryTBItemSelected(TBItemSub) = N
		Next I
		' Selections are already written before this check, so the array is updated even when the
		' user is sent back.
		If NbrSelected = 0 Then
			iMsgR = MsgBox("Please select an entry or Cancel", MsgBoxStyle.Information, Nothing)
			Exit Sub
		End If
		If ChkCustList.Checked Then
			' Combo index 0 to 2 maps to custom list 1 to 3; with no selection (-1),
			' IncludeCustomListNbr keeps its previous value.
			N = CmbList.SelectedIndex
			If N < 0 Then
			Else
				IncludeCustomListNbr = N + 1
			End If
		Else
			IncludeCustomListNbr = 0
		End If
		' Without sales, sorting falls back to name whatever the radio buttons show.
		If ChkSales.Checked Then
			IncludeSales = - 1
			If SrtSales.Checked Then
				SortbyName = False
				SortbySales = True
			Else
				SortbyName = True
				SortbySales = False
			End If
		Else
			IncludeSales = 0
			SortbyName = True
			SortbySales = False
		End If
		' NewPageFlag changes only while the checkbox is visible.
		If ChkNewPage.Visible Then
			If ChkNewPage.CheckState = CheckState.Checked Then
				NewPageFlag = - 1
			Else
				NewPageFlag = 0
			End If
        End If
        ' PrintOptions is modal; if ExitOkay is False afterwards, this form stays open so settings
        ' can be adjusted.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        End If
        ExitOkay = True
        Me.Close()
    End Sub
	
    Private Sub FilterSPCust_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any nonzero NewPageFlag counts as true here.
		If NewPageFlag Then
			ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If TotTBSub = 0 Then
			LblSel.Text = "No entries selected"
		Else
			LblSel.Text = TotTBSub & " entries selected"
		End If
		If SortbySales Then
			SrtSales.Checked = True
		Else
			SrtName.Checked = True
		End If
		CmbList.Items.Clear()
		CmbList.Items.Add("Custom List 1")
		CmbList.Items.Add("Custom List 2")
		CmbList.Items.Add("Custom List 3")
		' List 1 is the default; values 2 and 3 override it, and any other value leaves list 1
		' shown.
		CmbList.Text = CmbList.Items.Item(0)
		If IncludeCustomListNbr = 2 Then CmbList.Text = CmbList.Items.Item(1).ToString
		If IncludeCustomListNbr = 3 Then CmbList.Text = CmbList.Items.Item(2).ToString
		If IncludeCustomListNbr > 0 Then
			ChkCustList.Checked = True
		Else
			ChkCustList.Checked = False
		End If
		' With IncludeSales at -1, Not gives 0 and the box stays checked; with 0, Not gives -1 and
		' it is unchecked, which also updates SrtSales through CheckedChanged.
		ChkSales.Checked = True
		If Not IncludeSales Then ChkSales.Checked = False
		HelpIDAllocate.AssignHelpID(1812)
		HelpContextID = HelpContextID
    End Sub
	
    Private Sub LstGroup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstGroup.SelectedIndexChanged
		Dim K As Short
		' N is shared rather than local, so this recount overwrites it.
		N = 0
		For K = 0 To LstGroup.Items.Count - 1
			If LstGroup.GetItemChecked(K) Then
				N = N + 1
			End If
		Next K
		If N = 0 Then
			LblSel.Text = "No entries selected"
		Else
			LblSel.Text = N & " entries selected"
		End If
	End Sub
	
    Private Sub LstGroup_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LstGroup.ItemCheck
		Dim K As Short
		Dim Cnt As Short
		' ItemCheck fires before the item changes, so the changing item is counted from its new value.
		For K = 0 To LstGroup.Items.Count - 1
			' For example, with three items, one already checked, checking a second counts its
			' NewValue here and gives Cnt 2.
			If K = e.Index Then
				If e.NewValue <> System.Windows.Forms.CheckState.Unchecked Then Cnt = Cnt + 1
			ElseIf LstGroup.GetItemChecked(K) Then
				Cnt = Cnt + 1
			End If
		Next K
		If Cnt = 0 Then
			LblSel.Text = "No entries selected"
		Else
			LblSel.Text = Cnt & " entries selected"
		End If
	End Sub
	
    Private Sub ChkSales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSales.CheckedChanged
		' Sorting by sales is offered only when sales are included.
		If ChkSales.Checked Then
			SrtSales.Enabled = True
		Else
			SrtSales.Enabled = False
		End If
	End Sub
	
    Private Sub FilterSPCust_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see these keys first; Escape closes as Cancel does.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then ExitOkay = False : Me.Close()
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
