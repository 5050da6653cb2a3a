Option Strict Off
Option Explicit On
Friend Class UserReports
	Inherits System.Windows.Forms.Form
	Dim ReportNbr As Short
	
	Private Sub CmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAdd.Click
		
		' Add a user to the list. The Administrator cannot be deleted
		
		sX = InputBox("Enter a valid USERID ")
		
		' Make a new user by increasing sub
		TotUserSub = TotUserSub + 1
		
		' increase the user id maximum if necessary
		If TotUserSub > MaxUserSub Then
			' Grow the arrays ten slots at a time; Preserve keeps the users already entered.
			MaxUserSub = MaxUserSub + 10
			ReDim Preserve UserIDName(MaxUserSub)
			ReDim Preserve UserIDReport(MaxUserSub)
		End If
		
		' write the user ID entered to the User array
		UserIDName(TotUserSub) = sX
		
		' Empty the drop down list
		UserList.Items.Clear()
		
		' Display the user drop down list of the users already present.
		If TotUserSub > 0 Then
			UserList.Items.Clear()
			For I = 1 To TotUserSub
				UserList.Items.Add(New DataTransfer.CLstItem(UserIDName(I), I))
			Next I
			Try
				UserList.Text = UserList.Items(0).ToString
			Catch ex As Exception
				UserList.Text = ""
			End Try
			UserSub = 1
		End If
		
	End Sub
	
	Private Sub CmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAll.Click
		
		' Set all the check boxes in the list box to true and display that all reports are allowed
		
		For I = 0 To LstReports.Items.Count - 1
			LstReports.SetItemChecked(I, True)
		Next I
		LblSel.Text = "  ALL reports selected"
		
	End Sub
	
	Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDelete.Click
		
		' Get the current user sub
		DataTransfer.sItem = CType(UserList.Items(UserList.SelectedIndex), DataTransfer.CLstItem)
		' The item ID is the user's array index, not its position in the sorted drop-down.
		UserSub = CShort(DataTransfer.sItem.ItemID)
		sX = UserIDName(UserSub)
		' Do not allow deletion of the Administrator
		If UserSub = 1 Then
			N = MsgBox("You can not delete the Administrator ", MsgBoxStyle.OkOnly, "Deleting a User")
			Exit Sub
		End If
		
		' Ask if OK to delete
		N = MsgBox("Do you want to DELETE the User " & UCase(sX), MsgBoxStyle.YesNo, "Deleting a User")
		' 6 is the Yes result of a Yes/No message box; any other answer cancels.
		If N <> 6 Then Exit Sub
		
		' Delete the user and the associated report ID
		For I = UserSub To TotUserSub - 1
			UserIDName(I) = UserIDName(I + 1)
			UserIDReport(I) = UserIDReport(I + 1)
		Next I
		UserIDName(TotUserSub) = ""
		UserIDReport(TotUserSub) = ""
		TotUserSub = TotUserSub - 1
		
		' set the userSub to 1
		UserSub = 1
		
		' Display the reports for the user sub.
		DisplayReports(UserSub)
		
		' Empty the drop down list
		' Display the user drop down list of the users already present.
		If TotUserSub > 0 Then
			' Rebuild the list because the indices stored in the items shifted during the delete.
			UserList.Items.Clear()
			For I = 1 To TotUserSub
				UserList.Items.Add(New DataTransfer.CLstItem(UserIDName(I), I))
			Next I
			UserList.Text = UserList.Items(0).ToString
			UserSub = 1
		End If
		
		
	End Sub
	
	Private Sub CmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNone.Click
		
		' Uncheck all reports as no reports are permitted for the user ID selected
		
		For I = 0 To LstReports.Items.Count - 1
			LstReports.SetItemChecked(I, False)
		Next I
		' display no reports selected
		LblSel.Text = "No reports selected"
		
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		
		'Must have one report to be able to proceed
		N = 0
		For iSub = 0 To LstReports.Items.Count - 1
			If LstReports.GetItemChecked(iSub) = True Then N = N + 1
		Next iSub
		
		' Saving with no checked report is refused.
		If N = 0 Then
			N = MsgBox("Please select at least one report")
			Exit Sub
		End If
		
		' Create a string for the checked items
		sTxt = ""
		For I = 0 To TotalReports - 1
			' Loop through all items in the checked listbox and find the ID
			If LstReports.GetItemChecked(I) = True Then
				DataTransfer.sItem = CType(LstReports.Items(I), DataTransfer.CLstItem)
				sX = CStr(DataTransfer.sItem.ItemID)
				' Padding runs twice so every ID becomes three digits, e.g. 7 becomes "07" and
				' then "007", and 42 becomes "042". A user with reports 7 and 42 is stored as
				' "007042".
				If Len(sX) = 1 Then sX = "0" & sX
				If Len(sX) = 2 Then sX = "0" & sX
				sTxt = sTxt & sX
			End If
		Next I
		
		' Find the selected user to attach the report list to the UserID
		DataTransfer.sItem = CType(UserList.Items(UserList.SelectedIndex), DataTransfer.CLstItem)
		UserSub = CShort(DataTransfer.sItem.ItemID)
		UserIDReport(UserSub) = sTxt
		
		
		If ChkUse.Checked Then
			' -1 is the numeric value of True.
			UseAccessControl = -1
			UserAccessActive = True
		Else
			UseAccessControl = 0
			UserAccessActive = False
		End If
		
		'Now write the whole access file for all users but starts with the report for INI file to be used when starting new months data
		WriteAccessFile()
		
		ExitOkay = True
		Me.Close()
		
	End Sub
	
	Private Sub UserReports_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.StartPosition = FormStartPosition.CenterScreen
		
		' Create the list of Reports
		For I = 0 To TotalReports - 1
			' The display name starts at RptNamePos and the numeric ID at RptNbrPos within each
			' entry.
			LstReports.Items.Add(New DataTransfer.CLstItem(Mid(RptNames(I), RptNamePos), CInt(Val(Mid(RptNames(I), RptNbrPos)))))
		Next I
		
		' On first use, create the Administrator with every report checked.
		If TotUserSub = 0 Then
			UserIDName(1) = "Administrator"
			TotUserSub = 1
			UserSub = 1
		End If
		
		If TotUserSub > 0 Then
			For I = 1 To TotUserSub
				UserList.Items.Add(New DataTransfer.CLstItem(UserIDName(I), I))
			Next I
			Try
				UserList.Text = UserList.Items(0).ToString
			Catch ex As Exception
				UserList.Text = ""
			End Try
			UserSub = 1
		End If
		' Selecting the user above shows its stored reports: the Administrator created on first use has
		' none yet, so every report is checked after it.
		If UserIDReport(1) = "" Then
			For I = 0 To LstReports.Items.Count - 1
				LstReports.SetItemChecked(I, True)
			Next I
			LstReports.Refresh()
		End If
		
		If UserSub > 1 Then DisplayReports(UserSub)
		
		If UseAccessControl <> 0 Then
			ChkUse.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			ChkUse.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
	End Sub
	
	Private Sub LstReports_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstReports.SelectedIndexChanged
		
		'Amends the count of selected reports and displays it
		Dim iSub As Short
		
		N = 0
		For iSub = 0 To LstReports.Items.Count - 1
			If LstReports.GetItemChecked(iSub) = True Then N = N + 1
		Next iSub
		If N = 0 Then
			LblSel.Text = "No reports selected"
			Exit Sub
		End If
		' TotalReports matches the number of items loaded into the list.
		If N = TotalReports Then
			LblSel.Text = "  ALL reports selected"
			Exit Sub
		End If
		LblSel.Text = CStr(N) & " reports selected"
		
	End Sub
	
	''' <summary>
	''' Clears all check marks first, so an empty report string leaves nothing checked.
	''' </summary>
	Private Sub DisplayReports(ByRef UserSub As Short)
		
		sTxt = UserIDReport(UserSub)
		
		' Clear the listbox of check marks
		For I = 0 To LstReports.Items.Count - 1
			LstReports.SetItemChecked(I, False)
		Next I
		
		' read the List item id as string until empty
		While sTxt <> ""
			' Each report ID is read as a fixed three-character slice, so "007042" checks report 7
			' and then report 42. IDs must stay within three digits to keep this width.
			ReportNbr = CShort(Val(Strings.Left(sTxt, 3)))
			For I = 0 To TotalReports - 1
				DataTransfer.sItem = CType(LstReports.Items(I), DataTransfer.CLstItem)
				If DataTransfer.sItem.ItemID = ReportNbr Then
					LstReports.SetItemChecked(I, True)
					Exit For
				End If
			Next I
			If Len(sTxt) > 3 Then
				sTxt = Mid(sTxt, 4)
			Else
				sTxt = ""
			End If
		End While
		
	End Sub
	
	Private Sub UserList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UserList.SelectedIndexChanged
		
		' Get the sub of the userID selected
		DataTransfer.sItem = CType(UserList.Items(UserList.SelectedIndex), DataTransfer.CLstItem)
		UserSub = CShort(DataTransfer.sItem.ItemID)
		
		' Display the user's reports
		DisplayReports(UserSub)
		
	End Sub
	
	Private Sub ChkUse_Click(sender As Object, e As EventArgs) Handles ChkUse.Click
		
	End Sub
End Class
