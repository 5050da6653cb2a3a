''' <summary>
''' Lets the user choose the opening and closing stock account codes, checking each typed code
''' against the MainAcCode list and showing the matching MainAcName beside it. On load, the stored
''' codes are shown only when sX1 and sX2, read after ValidateStockAcs runs, are non-empty;
''' otherwise the codes are blanked. Each text box is cleared on entry and checked on leaving. The
''' confirm button checks both codes again, and only then writes OpeningStockAc and ClosingStockAc,
''' sets ExitOkay to True and closes the form.
''' </summary>
Friend Class FilterSTACS
	Inherits System.Windows.Forms.Form
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Cancel path: ExitOkay stays False, and the stored account codes are left unchanged.
		ExitOkay = False
		Me.Close()
	End Sub
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' ExitOkay is reset first, so any early exit below leaves the form open and unconfirmed.
		ExitOkay = False
		sX = TxtOpenStock.Text
		' An empty box exits without a message, and the form stays open.
		If sX = "" Then Exit Sub
		AcSub = 0
		' Linear search over entries 1 to TotMainAcSub where the first exact match wins; AcSub
		' stays 0 when nothing matches, so "5-1100" passes only if that exact string is in
		' MainAcCode.
		For I = 1 To TotMainAcSub
			If MainAcCode(I) = sX Then
				AcSub = I
				Exit For
			End If
		Next I
		If AcSub = 0 Then
			N = MsgBox("Please enter a valid account code, example: 5-1100", MsgBoxStyle.OkOnly, "Opening Stock")
			Exit Sub
		End If
		LblOpenStock.Text = MainAcName(AcSub)
		' Held in a local variable so that OpeningStockAc changes only if the closing code also
		' passes.
		Dim OpenCode As String = MainAcCode(AcSub)
		sX = TxtCloseStock.Text
		If sX = "" Then Exit Sub
		AcSub = 0
		For I = 1 To TotMainAcSub
			If MainAcCode(I) = sX Then
				AcSub = I
				Exit For
			End If
		Next I
		If AcSub = 0 Then
			N = MsgBox("Please enter a valid account code, example: 5-9900", MsgBoxStyle.OkOnly, "Closing Stock")
			Exit Sub
		End If
		LblCloseStock.Text = MainAcName(AcSub)
		ClosingStockAc = MainAcCode(AcSub)
		OpeningStockAc = OpenCode
		ExitOkay = True
		Me.Close()
	End Sub

	Private Sub FilterSTACS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		StartPosition = FormStartPosition.CenterScreen

		ValidateStockAcs()
		'** set current records
		'Opening Stock Account
		TxtOpenStock.Text = ""
		' Both the code and its name must be non-empty; otherwise the stored code is cleared.
		If OpeningStockAc <> "" And sX1 <> "" Then
			TxtOpenStock.Text = OpeningStockAc
			LblOpenStock.Text = sX1
		Else
			OpeningStockAc = ""
			TxtOpenStock.Text = ""
		End If
		'Closing Stock Account
		TxtCloseStock.Text = ""
		If ClosingStockAc <> "" And sX2 <> "" Then
			TxtCloseStock.Text = ClosingStockAc
			LblCloseStock.Text = sX2
		Else
			ClosingStockAc = ""
			TxtCloseStock.Text = ""
		End If
	End Sub

	Private Sub TxtCloseStock_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCloseStock.Enter
		TxtCloseStock.Text = ""
	End Sub

	Private Sub TxtCloseStock_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtCloseStock.Leave
		sX = TxtCloseStock.Text
		AcSub = 0
		For I = 1 To TotMainAcSub
			If MainAcCode(I) = sX Then
				AcSub = I
				Exit For
			End If
		Next I
		If AcSub = 0 Then
			N = MsgBox("Please enter a valid account code, example: 5-1100", MsgBoxStyle.OkOnly, "Closing Stock")
			' Calls the Enter handler directly to blank the rejected text.
			TxtCloseStock_Enter(TxtCloseStock, New System.EventArgs())
			Exit Sub
		End If
		LblCloseStock.Text = MainAcName(AcSub)
	End Sub

	Private Sub TxtOpenStock_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtOpenStock.Enter
		TxtOpenStock.Text = ""
	End Sub

	Private Sub TxtOpenStock_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtOpenStock.Leave
		sX = TxtOpenStock.Text
		AcSub = 0
		For I = 1 To TotMainAcSub
			If MainAcCode(I) = sX Then
				AcSub = I
				Exit For
			End If
		Next I
		If AcSub = 0 Then
			N = MsgBox("Please enter a valid account code, example: 5-1100", MsgBoxStyle.OkOnly, "Opening Stock")
			TxtOpenStock_Enter(TxtOpenStock, New System.EventArgs())
			Exit Sub
		End If
		LblOpenStock.Text = MainAcName(AcSub)
	End Sub

	Private Sub FilterSTACS_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		' Escape closes the form without changing ExitOkay.
		If e.KeyCode = Keys.Escape Then Close()
		If e.KeyCode = Keys.F1 Then HelpIDAllocate.AssignHelpID(HelpContextID) : HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
	End Sub
End Class
