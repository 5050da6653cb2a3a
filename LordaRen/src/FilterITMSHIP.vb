' Lets the user choose whether ship addresses are included and which field to sort by, keeping the
' choices in flags declared outside this form. Loading copies those flags into the controls.
' Exit_Renamed writes the controls back into the flags, then opens PrintOptions modally, and
' closes this form only if ExitOkay is true afterwards.
Partial Public Class FilterITMSHIP
	Inherits System.Windows.Forms.Form

	Private Sub FilterITMSHIP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


		If IncludeShipAddress Then
			ChkInclAddr.Checked = True
		Else
			ChkInclAddr.Checked = False
		End If


		' Customer is checked first as the default, and any true flag below then checks its own
		' option.
		OptSortCust.Checked = True
		If SortbyDate Then OptSortDate.Checked = True
        If SortbyItem Then OptSortItemName.Checked = True
        If SortByShipAddress Then OptSortShipAddr.Checked = True
        If SortByShipVia Then OptSortShipVia.Checked = True

    End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If ChkInclAddr.Checked Then
            IncludeShipAddress = True
        Else
            IncludeShipAddress = False
        End If

        ' All sort flags are cleared first, so a choice left over from an earlier run cannot stay
        ' set.
        SortbyCustomer = False
        SortbyDate = False
        SortbyItem = False
        SortByShipAddress = False
        SortByShipVia = False

        If OptSortCust.Checked = True Then SortbyCustomer = True
        If OptSortDate.Checked = True Then SortbyDate = True
        If OptSortItemName.Checked = True Then SortbyItem = True
        If OptSortShipAddr.Checked = True Then SortByShipAddress = True
        If OptSortShipVia.Checked = True Then SortByShipVia = True
        PrintOptions.ShowDialog()

        ' ExitOkay, as it stands once the print dialog returns, decides whether this form closes
        ' or stays open.
        If ExitOkay = False Then

        Else
            ExitOkay = True
            Close()
        End If


	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Clearing ExitOkay marks this close as a cancel.
        ExitOkay = False
		Close()
	End Sub

	Private Sub FilterITMSHIP_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Escape closes the form without writing the flags or ExitOkay.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
        If eventArgs.KeyCode = Keys.F1 Then
            ' The help context is assigned before the help file is opened with it.
            Call HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
