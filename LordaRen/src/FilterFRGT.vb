' Collects the settings for a freight report before printing: grouping by identifier or by one of
' three custom lists, a list entry, a packing date and a conversion field. The form reads shared
' module state when it loads and writes the choices back to that state when the user confirms.
' FillLists fills the three list combos from the shared custom-list arrays. The confirm handler
' validates the choices, stores them and opens the print options dialog. The form closes only if
' ExitOkay is true once that dialog returns.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FilterFRGT
	Inherits System.Windows.Forms.Form
    Public CardType As String
    ''' <summary>
    ''' Filled from the packing-date text box when the user confirms, so callers can read it after
    ''' the form closes.
    ''' </summary>
    Public PackingDate As String

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Clearing ExitOkay before closing lets the caller tell a cancel apart from a confirmed
        ' run.
        ExitOkay = False
        Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' -1 is the VB value of True, so exactly one of the two grouping flags ends up set.
        If OptIdent.Checked = True Then
            GroupByIdentifier = -1
            GroupByList = False
        Else
            GroupByList = -1
            GroupByIdentifier = False
        End If

        If GroupByList Then
            ' Grouping by list needs one of the three list option buttons chosen, otherwise the
            ' handler stops and the form stays open.
            If Opt1.Checked = False And Opt2.Checked = False And Opt3.Checked = False Then
                sTxt = "Please select a Custom List "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No Custom List selected")
                Exit Sub
            End If

        End If

        PackingDate = TxtPackDate.Text

        ConversionField = False

        ' The combo items are added in field order (0 to 3), so a selected index equals the field
        ' number. Typed text is matched instead, e.g. "Custom Field 2" contains "d 2" and gives 2.
        If CmbFld.SelectedIndex >= 0 Then
            ConversionField = CmbFld.SelectedIndex
        Else
            If InStr(CmbFld.Text, "d 1") > 0 Then
                ConversionField = 1
            End If
            If InStr(CmbFld.Text, "d 2") > 0 Then
                ConversionField = 2
            End If
            If InStr(CmbFld.Text, "d 3") > 0 Then
                ConversionField = 3
            End If
        End If


        If (GroupByList And TotListSub > 0) Then
            SelectedList = 0
            SelectedListID = 0

            If Opt1.Checked = True Then
                SelectedList = 1
                iListIndex = CmbList1.SelectedIndex

                ' With no combo selection the ID stays 0, which the no-list warning below treats
                ' as all items.
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList1.Items.Item(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    ' LTrim strips the leading space of the " All entries" item added by
                    ' FillLists. That item carries ItemID 0.
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList1Name
            End If

            If Opt2.Checked = True Then
                SelectedList = 2
                iListIndex = CmbList2.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList2.Items.Item(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList2Name
            End If
            If Opt3.Checked = True Then
                SelectedList = 3
                iListIndex = CmbList3.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Items"
                Else
                    sItem = CmbList3.Items.Item(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList3Name
            End If
            ' Kept so the next load of this form can preselect the same list option.
            RunListNbr = SelectedList
        End If
        ' OptNone is checked whenever identifier grouping is chosen, so this resets the list
        ' choice to none.
        If OptNone.Checked = True Then
            SelectedList = 0
            SelectedListID = 0
        End If

        ' An ID of 0 means no single entry was chosen, whether by no selection, "All entries" or
        ' no list. If WarnNoListSelected is set, the user must confirm that every item is
        ' included.
        If (SelectedListID = 0 And WarnNoListSelected) Then
            sX = "As no Custom List setting has been selected, ALL Items will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' When no logo path is set, Truck.jpg in the application folder is used, but only if that
        ' file exists.
        If FreightLogoPath = "" Then
            If FileExists(FixPath(My.Application.Info.DirectoryPath) & "Truck.jpg", GotError) Then
                FreightLogoPath = FixPath(My.Application.Info.DirectoryPath) & "Truck.jpg"
            End If
        End If

        ' Output defaults to a file with the printer flag cleared before the print options dialog
        ' opens.
        PrintToFile = True
        PrintToPrinter = 0

        PrintOptions.ShowDialog()
        ' Closes this form only when ExitOkay is true after the print options dialog returns.
        If ExitOkay Then
            ExitOkay = True
            Me.Close()
        End If

    End Sub

	Private Sub FilterFRGT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' The identifier and list options are disabled when the report has no identifiers or no
		' custom lists.
		If (Not ReportFrtMan.IDentsExist) Then
			OptIdent.Checked = False
			OptIdent.Enabled = False
		End If

		If ReportFrtMan.NbrCustLists = 0 Then
			OptList.Checked = False
			OptList.Enabled = False
		End If
		
		' Identifier grouping is checked by default. A saved GroupByList choice can replace it
		' below when lists exist.
		OptIdent.Checked = True
		If (ReportFrtMan.IDentsExist And GroupByIdentifier) Then
			OptIdent.Checked = True
		End If

		If (ReportFrtMan.NbrCustLists > 0 And GroupByList) Then
			OptList.Checked = True
		End If

        ' DateString is in month-day-year form with dashes, so characters 4-5 are the day, 1-2 the
        ' month and 7-10 the year. The DMY branch swaps day and month and uses slashes.
        If WinDateFormat = "DMY" Then
            sX = Mid(DateString, 4, 2) & "/" & VB.Left(DateString, 2) & "/" & Mid(DateString, 7, 4)
        Else
            sX = Mid(DateString, 1, 2) & "/" & Mid(DateString, 4, 2) & "/" & Mid(DateString, 7, 4)
        End If

        TxtPackDate.Text = sX
        CmbFld.Items.Clear()

        CmbFld.Items.Add(New DataTransfer.CLstItem("Not Applicable", 0))
        CmbFld.Items.Add(New DataTransfer.CLstItem("Custom Field 1", 1))
        CmbFld.Items.Add(New DataTransfer.CLstItem("Custom Field 2", 2))
        CmbFld.Items.Add(New DataTransfer.CLstItem("Custom Field 3", 3))
        ' Restores an earlier conversion field from 1 to 3. Any other value shows "Not
        ' Applicable".
        If (ConversionField > 0) And (ConversionField <= 3) Then
            CmbFld.Text = CmbFld.Items.Item(ConversionField).ToString
        Else
            CmbFld.Text = CmbFld.Items.Item(0).ToString
        End If
        If ReportFrtMan.NbrCustLists > 0 Then
            FillLists()
            ' OptNone is checked first, so the form shows no list unless an earlier run chose one.
            ' Later checks here win, so list 3 beats list 1 if both numbers match.
            OptNone.Checked = True
            If (RunListNbr = 1 Or SelectedList = 1) Then Opt1.Checked = True
            If (RunListNbr = 2 Or SelectedList = 2) Then Opt2.Checked = True
            If (RunListNbr = 3 Or SelectedList = 3) Then Opt3.Checked = True

        End If

    End Sub

    Private Sub OptIdent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptIdent.CheckedChanged
        ' Turning on identifier grouping disables every list control and checks OptNone, which
        ' clears the list choice at confirm time.
        If eventSender.Checked Then
            FrmGroups.Enabled = False
            Frame7.Enabled = False
            OptNone.Checked = True
            LblList1.Enabled = False
            LblList2.Enabled = False
            LblList3.Enabled = False
            CmbList1.Enabled = False
            CmbList2.Enabled = False
            CmbList3.Enabled = False
        End If
    End Sub

    Private Sub OptList_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptList.CheckedChanged
        If eventSender.Checked Then
            FrmGroups.Enabled = True
            Frame7.Enabled = True
            LblList1.Enabled = True
            LblList2.Enabled = True
            LblList3.Enabled = True
            CmbList1.Enabled = True
            CmbList2.Enabled = True
            CmbList3.Enabled = True


        End If
    End Sub
    ''' <summary>
    ''' Sorts every custom-list entry into combo 1, 2 or 3 by its list number. Each combo gets a
    ''' leading " All entries" item with ID 0 before its first real entry. The list's label takes
    ''' the name from that first entry.
    ''' </summary>
    Private Sub FillLists()
        Dim List1Cntr As Short
        Dim List2Cntr As Short
        Dim List3Cntr As Short
        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()
        List1Cntr = 0
        List2Cntr = 0
        List3Cntr = 0

        ' The shared arrays are indexed from 1 to TotListSub. Entries whose list number is not 1,
        ' 2 or 3 are skipped.
        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 Then
                If List1Cntr = 0 Then
                    LblList1.Text = CustomListName(I)
                    CmbList1.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                End If

                CmbList1.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                List1Cntr = List1Cntr + 1
            Else
                If CustomListNbr(I) = 2 Then
                    If List2Cntr = 0 Then
                        LblList2.Text = CustomListName(I)
                        CmbList2.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                    End If
                    CmbList2.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                    List2Cntr = List2Cntr + 1
                Else
                    If CustomListNbr(I) = 3 Then
                        If List3Cntr = 0 Then
                            LblList3.Text = CustomListName(I)
                            CmbList3.Items.Add(New DataTransfer.CLstItem(" All entries", 0))
                        End If
                        CmbList3.Items.Add(New DataTransfer.CLstItem(CustomListText(I), CustomListID(I)))
                        List3Cntr = List3Cntr + 1
                    End If
                End If
            End If

        Next I
        ' Each combo that received entries starts on its "All entries" item. Any error in doing so
        ' is ignored.
        Try
            If List1Cntr <> 0 Then
                CmbList1.Text = CmbList1.Items(0).ToString
            End If

            If List2Cntr <> 0 Then
                CmbList2.Text = CmbList2.Items(0).ToString
            End If

            If List3Cntr <> 0 Then
                CmbList3.Text = CmbList3.Items(0).ToString
            End If

        Catch
        End Try

        ' A list with no entries keeps a generic label.
        If LblList1.Text = "" Then LblList1.Text = "Custom List 1"
        If LblList2.Text = "" Then LblList2.Text = "Custom List 2"
        If LblList3.Text = "" Then LblList3.Text = "Custom List 3"

        ' A combo left with empty text has its combo and option button disabled, so that list
        ' cannot be chosen.
        If CmbList1.Text = "" Then
            CmbList1.Enabled = False
            Opt1.Enabled = False
        End If
        If CmbList2.Text = "" Then
            CmbList2.Enabled = False
            Opt2.Enabled = False
        End If
        If CmbList3.Text = "" Then
            CmbList3.Enabled = False
            Opt3.Enabled = False
        End If

    End Sub

End Class
