''' <summary>
''' Lets the user choose where a report goes, seeding the radio buttons from the shared
''' OutputFileAction and writing the choice back on OK, with ExitOkay telling the caller whether to
''' continue.
''' </summary>
Public Class PrintOptions

    Private Sub PrintOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A pending PrintMessage is shown in the caption once, then cleared so it doesn't reappear
        ' on the next load.
        If PrintMessage <> "" Then
            sX = "Output Options " & PrintMessage
            PrintMessage = ""
        Else
            sX = "Output Options for the Report"
        End If
        FrmRptLevel.Text = sX

        ' Excel is the default whenever OutputFileAction matches none of the four known values.
        OptExcel.Checked = True
        If OutputFileAction = "PRINTER" Then OptPrinter.Checked = True
        If OutputFileAction = "PREVIEW" Then OptPreview.Checked = True
        If OutputFileAction = "EXCEL" Then OptExcel.Checked = True
        If OutputFileAction = "PDF" Then OptPDF.Checked = True

        ' This serial number overrides any saved choice and selects the printer.
        If CompanySerialNumber = "644628069105" Then OptPrinter.Checked = True

    End Sub


    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Cancel leaves OutputFileAction unchanged.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        PrintToPrinter = 0
        PrintToFile = -1
        If OptPrinter.Checked = True Then OutputFileAction = "PRINTER"
        If OptExcel.Checked = True Then OutputFileAction = "EXCEL"
        If OptPDF.Checked = True Then OutputFileAction = "PDF"
        If OptPreview.Checked = True Then OutputFileAction = "PREVIEW"
        ' OutputFileType is EXCEL whatever destination was picked.
        OutputFileType = "EXCEL"
        ExitOkay = True
        Me.Close()
    End Sub
    Private Sub PrintOptions_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes without setting ExitOkay, so it keeps its previous value.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
