''' <summary>
''' Dialog that collects export settings for a mailing output: the file format with its delimiter
''' and an optional customer custom-list filter. On load, FillLists fills three combo boxes from the
''' shared custom-list arrays, one per list number, and disables any list with no customer entries.
''' The OK handler writes the chosen format, list number, entry ID and text into shared variables,
''' then sets ExitOkay True and closes. Cancel and Escape close with ExitOkay False, so ExitOkay
''' tells the code that shows the form whether a selection was confirmed.
''' </summary>
Friend Class FilterMail
	Inherits System.Windows.Forms.Form
	
    Public MailFileFormat As String = ""
	Private lstItem As New CLstItem
	
	''' <summary>
	''' Cancel writes no shared selection value; it only marks the dialog as not confirmed.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Each checked format option overwrites OutputFileType and sDelimiter; with none checked they
	''' keep their earlier values. The Excel option stores "E" in sDelimiter.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		If OptExcel.Checked Then
			OutputFileType = "EXCEL"
			sDelimiter = "E"
		End If
		If OptComma.Checked Then
			OutputFileType = "COMMA"
			sDelimiter = ","
		End If
		If OptTab.Checked Then
			OutputFileType = "TAB"
			sDelimiter = Chr(9)
		End If
        ' Reset first, so a list is recorded only when custom lists exist and one of the list
        ' options is checked.
        SelectedList = 0
        SelectedListID = 0
		If TotListSub > 0 Then
			Dim J As Short
			If Opt1.Checked Then
                SelectedList = 1
				For I = 1 To TotListSub
					If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
				Next 
				J = CmbList1.SelectedIndex
				' A negative index means nothing is selected, so the ID stays 0 and the
				' all-customers prompt below follows.
				If J < 0 Then
					J = 0
                    SelectedListText = "All Customers"
				Else
					' Items are CLstItem objects, so the selected item supplies its stored ID and
					' text; LTrim drops leading spaces, such as the one in " All entries".
					sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If 
                SelectedListName = CustomerCustomList1Name
			End If 
			If Opt2.Checked Then
                SelectedList = 2
				For I = 1 To TotListSub
					If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
				Next 
				J = CmbList2.SelectedIndex
				If J < 0 Then
					J = 0
                    SelectedListText = "All Customers"
				Else
					sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If 
                SelectedListName = CustomerCustomList2Name
			End If 
			If Opt3.Checked Then
                SelectedList = 3
				For I = 1 To TotListSub
					If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
				Next 
				J = CmbList3.SelectedIndex
				If J < 0 Then
					J = 0
                    SelectedListText = "All Customers"
				Else
					sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
				End If 
                SelectedListName = CustomerCustomList3Name
			End If 
		End If 
		' Checked after the list branches, so OptNone clears any list chosen above.
		If OptNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
		End If 
        ' An ID of 0 results from no list option, no selection, the " All entries" item (ID 0) or
        ' OptNone. Answering No keeps the dialog open with ExitOkay unchanged.
        If SelectedListID = 0 Then
            sX = "As no Custom List setting has been selected, ALL Customers will be included." & vbNewLine & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = MsgBoxResult.No Then Exit Sub
        End If
		ExitOkay = True
		Me.Close()
	End Sub
	
	Private Sub FilterTextFile_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		FillLists()
	End Sub
	
	Private Sub FillLists()
		Dim NbrList1 As Short
		Dim NbrList2 As Short
		Dim NbrList3 As Short
		Dim Lst1Name As String
		Dim LST2NAME As String
		Dim LST3NAME As String
		
		NbrList1 = 0 : NbrList2 = 0 : NbrList3 = 0
		Lst1Name = "" : LST2NAME = "" : LST3NAME = ""
		
		NbrList1 = 0 : NbrList2 = 0 : NbrList3 = 0
		CmbList1.Items.Clear()
		CmbList2.Items.Clear()
		CmbList3.Items.Clear()
		' Only type "C" entries are used. The first entry seen for list 1, 2 or 3 adds an " All
		' entries" item with ID 0 and gives that list its label name; every matching entry is then
		' added in array order.
		For I = 1 To TotListSub
			If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
				If NbrList1 = 0 Then
					Lst1Name = CustomListName(I)
					CmbList1.Items.Add(New CLstItem(" All entries", 0))
				End If 
				CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
				NbrList1 = NbrList1 + 1
			ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then 
				If NbrList2 = 0 Then
					LST2NAME = CustomListName(I)
					CmbList2.Items.Add(New CLstItem(" All entries", 0))
				End If 
				CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
				NbrList2 = NbrList2 + 1
			ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then 
				If NbrList3 = 0 Then
					LST3NAME = CustomListName(I)
					CmbList3.Items.Add(New CLstItem(" All entries", 0))
				End If 
				CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
				NbrList3 = NbrList3 + 1
			End If 
		Next 
		Try 
			' Shows the first item, " All entries", as the default; any error here is ignored.
			If NbrList1 <> 0 Then CmbList1.Text = CmbList1.Items(0).ToString
			If NbrList2 <> 0 Then CmbList2.Text = CmbList2.Items(0).ToString
			If NbrList3 <> 0 Then CmbList3.Text = CmbList3.Items(0).ToString
		Catch
			'ignore
		End Try 
		
		' Fallback labels for lists that have no customer entries.
		If Lst1Name = "" Then Lst1Name = "Custom List 1"
		If LST2NAME = "" Then LST2NAME = "Custom List 2"
		If LST3NAME = "" Then LST3NAME = "Custom List 3"
		LblList1.Text = Lst1Name
		LblList2.Text = LST2NAME
		LblList3.Text = LST3NAME
		
		' A list with no entries has both its combo box and its option disabled, so it cannot be
		' chosen.
		If NbrList1 = 0 Then
			CmbList1.Enabled = False
			Opt1.Enabled = False
		End If 
		If NbrList2 = 0 Then
			CmbList2.Enabled = False
			Opt2.Enabled = False
		End If 
		If NbrList3 = 0 Then
			CmbList3.Enabled = False
			Opt3.Enabled = False
		End If 
	End Sub
	
	Private Sub FilterMail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		' Escape behaves like Cancel; F1 calls AssignHelpID with HelpContextID, then passes
		' HelpContextID to HtmlHelp.
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If 
		If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If 
	End Sub
End Class
