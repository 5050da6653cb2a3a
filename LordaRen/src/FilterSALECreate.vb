' Runs a two-step customer sales import dialog, with the shared StepFlag deciding which controls
' are live. In step 1 the user picks the input file and whether it is CSV or Excel. In step 2 the
' user chooses preview, update MYOB with a report, or update only. Load copies the shared
' AllCommonStuff settings into the controls, and the confirm handler copies the choices back.
' ExitOkay tells the caller whether the user confirmed.
#Region " Imports "
Option Strict Off
Option Explicit On
Imports LordaRen.AllCommonStuff

#End Region

Public Class FilterSALECreate

    Private Sub FilterSALECreate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '******************************************************************
        ' Called when the form is loaded
        '******************************************************************

        OptExcel.Checked = True
        ' Any TextFileFormat other than "CSV" falls back to the Excel option.
        If TextFileFormat = "CSV" Then
            OptCSV.Checked = True
        Else
            OptExcel.Checked = True
        End If

        ' A StepFlag of 0 or 1 shows the step 1 layout, and 2 or more shows step 2. The customer
        ' group is disabled here after the option buttons are set, so it starts disabled in step
        ' 1.
        If StepFlag < 2 Then

            TxtStage.Text = "Step 1. Read the Input file"
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            GroupBox4.Enabled = False
            GroupBoxCust.Enabled = False
            LblCustomer.Text = ""
            TxtDate.Text = ""
            LblFound.Text = ""
            LblFound.Visible = False

        Else

            TxtStage.Text = "Step 2. Process the Invoices"
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
            GroupBox4.Enabled = True

            ' Preview is the default and is replaced only when UpdateMYOB is already set, with
            ' ReportRequired picking between the two update options.
            OptPreview.Checked = True
            If UpdateMYOB Then
                If ReportRequired Then
                    OptUpdateReport.Checked = True
                Else
                    OptUpdateOnly.Checked = True
                End If
            End If

            ' Customer and delivery date apply only to Excel input, so with CSV the customer group
            ' stays as the designer left it.
            If TextFileFormat = "EXCEL" Then
                GroupBoxCust.Enabled = True
                LblCustomer.Text = sCrtCustomer
                TxtDate.Text = sDeliveryDate
            End If
            ' TotArySub is shown as a count, so 12 gives "12 Items Found".
            LblFound.Text = CStr(TotArySub) & " Items Found"
            LblFound.Visible = True

        End If

        LblFile1.Text = CustSalesFile

    End Sub
    Private Sub Command1_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        '******************************************************************
        ' Cancel and exit
        '******************************************************************

        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        '******************************************************************
        ' Retain the settings and exit
        '******************************************************************

        If StepFlag = 1 Then
            ' The format is saved only at step 1, so a StepFlag of 0 writes nothing back.
            If OptCSV.Checked Then TextFileFormat = "CSV"
            If OptExcel.Checked Then TextFileFormat = "EXCEL"
        End If

        If StepFlag = 2 Then
            ' Both flags are cleared first, so update only ends with UpdateMYOB True and
            ' ReportRequired False.
            UpdateMYOB = False
            ReportRequired = False

            ' If the run mode is not "Reg", the sub returns without closing the form or setting
            ' ExitOkay, and both flags stay False.
            If (OptUpdateReport.Checked Or OptUpdateOnly.Checked) And SKRunMode <> "Reg" Then
                sTxt = "Your Sidekick software is not registered." & vbNewLine
                sTxt = sTxt & "    Sidekick must be registered in order to update MYOB."
                N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Sidekick is Unregistered")
                Exit Sub
            End If

            If OptPreview.Checked Then
                UpdateMYOB = False
                ReportRequired = True
            End If

            If OptUpdateReport.Checked Then
                UpdateMYOB = True
                ReportRequired = True
            End If

            If OptUpdateOnly.Checked Then
                UpdateMYOB = True
            End If

            ' Customer and date are written back only for Excel, matching what Load displayed.
            If TextFileFormat = "EXCEL" Then
                sCrtCustomer = LblCustomer.Text
                sDeliveryDate = TxtDate.Text
            End If
        End If

        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub CmdCodes_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CmdCodes.Click
        '******************************************************************
        ' Set the current Customer Sales file
        '******************************************************************

        TargetPath = CustSalesPath
        ' The Target globals carry the current file into FilePath.ChgFile_Click and the chosen
        ' file back out, so they must be set before the call and read after it.
        TargetFile = CustSalesFile
        TargetType = "XLS"

        Me.LblFile1.Text = AllCommonStuff.CustSalesFile
        FilePath.Text = "Customer Sales File"
        FilePath.ChgFile_Click(Nothing, New EventArgs)
        Me.LblFile1.Text = AllCommonStuff.TargetFile

        CustSalesPath = TargetPath
        CustSalesFile = TargetFile

    End Sub

    Private Sub OptCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptCSV.CheckedChanged
        '******************************************************************
        ' CSV files don't need a customer
        '******************************************************************

        If OptCSV.Checked Then
            ' Selecting CSV disables the customer group, and selecting Excel enables it.
            GroupBoxCust.Enabled = False
        Else
            GroupBoxCust.Enabled = True
        End If

    End Sub
    Private Sub FilterSALECreate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '******************************************************************
        ' Key Strokes
        '******************************************************************

        If e.KeyCode = Keys.Escape Then
            ' Escape behaves like Command1 and leaves ExitOkay False.
            ExitOkay = False
            Me.Close()
        End If

        If e.KeyCode = Keys.F1 Then
            ' F1 assigns HelpContextID before it is passed to HtmlHelp.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
