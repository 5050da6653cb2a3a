' Dialog that collects an import file and its record type and layout for verification, and hands
' the choices back through public fields and shared variables. Load presets the option buttons
' from ImportFileType and ImportFileFormat, so callers set those before showing the form. Exit
' encodes the buttons back into those fields, requires a header record and a chosen file, asks for
' an Excel output name, and sets ExitOkay True before closing; Cancel closes with ExitOkay False.
Option Strict Off
Option Explicit On
Friend Class FilterVerify
    Inherits System.Windows.Forms.Form

	Public ImportPath As String
	Public ImportFile As String
	Public ImportFileType, ImportFileFormat As String

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click

        ExitOkay = False
        Me.Close()

	End Sub

	Private Sub CmdFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdFile2.Click

        ' The file chooser works through the shared Target variables, so the current choice is
        ' copied in before the call and the result is copied back after it.
        TargetPath = ImportPath
        TargetFile = ImportFile
        TargetType = "TXT"
        LblFile2.Text = ImportFile

        FilePath.Text = "Import File"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())

        LblFile2.Text = TargetFile
        ImportPath = TargetPath
        ImportFile = TargetFile

	End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

		' Item purchase "IP" is the default when none of the other three type buttons is checked.
		ImportFileType = "IP"
		If OptServPurch.Checked Then
			ImportFileType = "SP"
		End If
		If OptItemSale.Checked Then
			ImportFileType = "IS"
		End If
		If OptServSale.Checked Then
			ImportFileType = "SS"
		End If
		' The format code is "C" or "T" for the delimiter, plus "H" for a header, so a
		' tab-delimited file with a header gives "TH".
		ImportFileFormat = "C"
		If OptTAB.Checked Then
			ImportFileFormat = "T"
		End If
		If OptHdr.Checked Then
			ImportFileFormat = ImportFileFormat & "H"
		Else
			N = MsgBox("Files can be checked only if they have a Header record", MsgBoxStyle.OkOnly, "Header record required")
			Exit Sub
		End If

        If ImportPath = "" Or ImportFile = "" Then
            N = MsgBox("Please select an Import File", MsgBoxStyle.OkOnly, "Import File required")
        Else

            OutputFileType = "EXCEL"
            GetOutputFileName(ExitOkay, OutputFileType)

            If ExitOkay Then
                PrintToPrinter = 0
                PrintToFile = -1
                ' Any output type other than Excel, or a cancelled name prompt, restores printer
                ' output and leaves the form open.
                If OutputFileType = "EXCEL" Then
                    ExcelFile = -1
                    ExcelOutputFile = True
                Else
                    OutputFileType = ""
                    PrintToPrinter = -1
                    PrintToFile = 0
                    Exit Sub
                End If
            Else
                OutputFileType = ""
                PrintToPrinter = -1
                PrintToFile = 0
                Exit Sub
            End If


            ExitOkay = True
            Me.Close()

        End If

    End Sub


	Private Sub FilterVerify_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		StartPosition = FormStartPosition.CenterScreen

		OptItemPurch.Checked = True
		If ImportFileType = "SP" Then
			OptServPurch.Checked = True
		End If
		If ImportFileType = "IS" Then
			OptItemSale.Checked = True
		End If
		If ImportFileType = "SS" Then
			OptServSale.Checked = True
		End If
		OptCSV.Checked = True
		If InStr(ImportFileFormat, "T") > 0 Then
			OptTAB.Checked = True
		End If
		OptHdr.Checked = True
		If InStr(ImportFileFormat, "D") > 0 Then
			OptData.Checked = True
		End If

		LblFile2.Text = ImportFile

	End Sub

	Private Sub FilterVerify_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

		If e.KeyCode = Keys.Escape Then
			Me.Close()
		End If


		If e.KeyCode = Keys.F1 Then

			HelpIDAllocate.AssignHelpID(HelpContextID)

			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

		End If


	End Sub

End Class
