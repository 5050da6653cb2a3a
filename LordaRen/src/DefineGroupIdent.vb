Option Strict Off
Option Explicit On


Friend Class DefineGroupIdent
	Inherits System.Windows.Forms.Form
	
	Dim lstItem As New DataTransfer.CLstItem
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' SelectIdentifiers is set to 0 here, so Not SelectIdentifiers is True and the list branch
		' below always runs.
		SelectIdentifiers = 0
		If Not SelectIdentifiers Then
			If TotListSub = 0 Then 'If there are no lists just quit
				ExitOkay = False
				Me.Close()
				Exit Sub
			End If
			
			SelectedGroup = CmbList.Text
			
			If GroupType = "C" Then GroupDefinitionCustomer = CmbList.Text
			If GroupType = "S" Then GroupDefinitionSupplier = CmbList.Text
			If GroupType = "I" Then GroupDefinitionItem = CmbList.Text
			' Maps the chosen name to its list number; the first matching name wins, and if none
			' matches SelectedList keeps its earlier value.
			For I = 1 To TotListSub
				If CustomListName(I) = CmbList.Text Then
					SelectedList = CustomListNbr(I)
					Exit For
				End If
			Next 
			
		End If
		ExitOkay = True
		Me.Close()
		
	End Sub
	
	Private Sub DefineGroupIdent_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'load the Dialog for defining the ID  for the used report
        Me.StartPosition = FormStartPosition.CenterScreen

        If GroupType = "C" Then sListType = "C" : LblCLType.Text = "Customers"
		If GroupType = "S" Then sListType = "S" : LblCLType.Text = "Suppliers"
		If GroupType = "I" Then sListType = "I" : LblCLType.Text = "Items"
		AllEntries = 0
		Call GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
		'
		If TotListSub = 0 Then
			Exit Sub
		End If
		
		' found uses VB's -1 for True so that Not found flips it cleanly: Not 0 is -1 and Not -1
		' is 0.
		Dim found As Short
		Dim k2 As Short
		For I = 1 To TotListSub
			'only show the appropriate value
			sX = CustomListName(I)
			found = 0
			For K = 0 To CmbList.Items.Count - 1
				lstItem = CmbList.Items.Item(K)
				If lstItem.Text = sX Then
					found = -1
					Exit For
				End If
			Next
			' Only lists whose type matches GroupType are added, each tagged with its index I.
			If Not found And CustomListType(I) = GroupType Then
				CmbList.Items.Add(New DataTransfer.CLstItem(CustomListName(I), I))
			End If
		Next 
		'set the selected one to the saved one
		k2 = 0
		' k2 ends as the last item whose text equals the saved definition; a match at index 0
		' leaves k2 at 0, which the fallback below also selects.
		For I = 0 To CmbList.Items.Count - 1
			If (GroupType = "C") And GroupDefinitionCustomer <> "" Then
                lstItem = CmbList.Items.Item(I)
                If lstItem.Text = GroupDefinitionCustomer Then
                    k2 = I
                End If
            End If
			If GroupType = "S" And GroupDefinitionSupplier <> "" Then
				lstItem = CmbList.Items.Item(I)
				If lstItem.Text = GroupDefinitionSupplier Then
					k2 = I
				End If
			End If
			If GroupType = "I" And GroupDefinitionItem <> "" Then
                lstItem = CmbList.Items.Item(I)
                If lstItem.Text = GroupDefinitionItem Then
                    k2 = I
                End If
            End If
		Next
		'set the combo box selected item
		Try
			' If no list matched the group type the combo box is empty, so Items.Item(0) throws
			' and the empty Catch leaves the text unset.
			If k2 > 0 Then
				CmbList.Text = CmbList.Items.Item(k2).ToString
			Else
				CmbList.Text = CmbList.Items.Item(0).ToString
			End If
		Catch ex As Exception
		End Try
	End Sub
	
	Private Sub OptIdent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' eventSender is late-bound under Option Strict Off; only the option that became checked
		' changes the controls.
		If eventSender.Checked Then
			'disable the custom list stuff
			Label1.Enabled = False
			Label2.Enabled = False
			Label4.Enabled = False
			LblCLType.Enabled = False
			CmbList.Enabled = False
		End If
	End Sub
	
	Private Sub OptList_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		If eventSender.Checked Then
			'enable the custom list stuff
			Label1.Enabled = True
			Label2.Enabled = True
			Label4.Enabled = True
			LblCLType.Enabled = True
			CmbList.Enabled = True
		End If
	End Sub
End Class
