' Dialog that collects the options for a general ledger report run: which account group to include
' (PL, BS or both), the layout letter, whether to show jobs, printer or Excel output, and which
' description columns to print. The load handler seeds the controls from the public fields and
' from shared values such as RptNo, ShowDescription and ExcelOutputFile. It also enables or locks
' options according to the report type. The OK handler writes the choices back to those fields and
' globals and sets ExitOkay True. Cancel and Escape close the form with ExitOkay False.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FilterBSPL
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' BSSelected, PLSelected, ChooseAccounts, ShowBudget and ShowJobs are Short but are assigned
	''' True and False, so with Option Strict Off they hold -1 or 0.
	''' </summary>
	Public BSSelected As Short
	Public PLSelected As Short
	Public ChooseAccounts As Short
	''' <summary>
	''' Layout letter: P portrait, G GST, B budget, C customer; an empty value is read as P on load.
	''' </summary>
	Public GLReportFormat As String
	Public ShowBudget As Short
	''' <summary>
	''' Letters M, L and P, always built in that order on OK and searched with InStr on load.
	''' </summary>
	Public ShowDescription As String
	Public ShowJobs As Short
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		' Cancel path: callers see ExitOkay False and should ignore the other fields.
		ExitOkay = False
		Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        PrintToPrinter = True
        PrintToFile = False

        ' Both flags are cleared first so that the radio buttons alone decide them; BothAcs sets
        ' both.
        PLSelected = False
        BSSelected = False
        If PlAcs.Checked = True Then PLSelected = True
        If BsAcs.Checked = True Then BSSelected = True
        If BothAcs.Checked = True Then
            PLSelected = True
            BSSelected = True
        End If

        ' This only sets ChooseAccounts; the load handler is what clears it.
        If Choose_Renamed.Checked = True Then ChooseAccounts = True
        ' ShowBudget is True only when the budget layout is chosen.
        ShowBudget = False
        If OptPortrait.Checked Then
            GLReportFormat = "P"
        ElseIf OptGST.Checked Then
            GLReportFormat = "G"
        ElseIf OptBudget.Checked Then
            GLReportFormat = "B"
            ShowBudget = True
        ElseIf OptCustomer.Checked Then
            GLReportFormat = "C"
        End If

        ShowJobs = False
        ' In portrait layout jobs stay off even if the jobs box was left ticked.
        If GLReportFormat <> "P" Then
            If ChkJobs.CheckState = System.Windows.Forms.CheckState.Checked Then ShowJobs = True
        End If

        ' A ticked Excel box switches output from printer to a file; otherwise the Excel flags are
        ' cleared.
        If ChkExcelFile.CheckState = System.Windows.Forms.CheckState.Checked Then
            PrintToFile = True
            PrintToPrinter = False
            If ChkExcelFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                OutputFileType = "EXCEL"
            End If
        Else
            PrintToPrinter = True
            PrintToFile = False
            ExcelOutputFile = False
            ExcelFile = False
        End If

        ShowDescription = ""
        ' N counts the ticked description boxes. The printer allows at most one and a file allows
        ' two. For example, with file output, Memo plus Payee gives N = 2 and ShowDescription
        ' "MP", while ticking all three gives N = 3 and a warning.
        N = 0
        sX = ""
        If ChkMemo.Checked Then N = N + 1
        If ChkDescr.Checked Then N = N + 1
        If ChkPayee.Checked Then N = N + 1

        If PrintToPrinter Then
            If N > 1 Then sX = "Please show one Memo Or Payee"
        Else
            If N > 2 Then sX = "Please show one Memo And/Or Payee"
        End If
        If sX <> "" Then
            ' On a warning the form stays open and ExitOkay is unchanged; N is reused to hold the
            ' message box result.
            N = MsgBox(sX, MsgBoxStyle.OkOnly, "Show Memo, Payee or Line Memo")
        Else
            If ChkMemo.Checked Then ShowDescription = "M"
            If ChkDescr.Checked Then ShowDescription = ShowDescription & "L"
            If ChkPayee.Checked Then ShowDescription = ShowDescription & "P"
            ExitOkay = True
            Me.Close()
        End If
       
    End Sub

    Private Sub FilterBSPL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Job and category reports cannot use portrait or budget: a saved P or B becomes G, and
        ' jobs are forced on and locked.
        If RptNo = "GLJOB" Or RptNo = "GLCAT" Then
            OptPortrait.Enabled = False
            OptBudget.Enabled = False
            If GLReportFormat = "P" Or GLReportFormat = "B" Then GLReportFormat = "G"
            ChkJobs.CheckState = System.Windows.Forms.CheckState.Checked
            ChkJobs.Enabled = False
        End If

        ' Only GLDTL reports start in portrait and hide the customer layout; every other report
        ' loses the budget option.
        If RptNo = "GLDTL" Then
            OptPortrait.Checked = True
            OptCustomer.Enabled = False
            OptCustomer.Checked = False
            OptCustomer.Visible = False
        Else
            OptBudget.Enabled = False
            OptBudget.Checked = False
        End If

        ' GST reports are fixed to the G layout with all layout choices locked.
        If RptNo = "GLGST" Then
            GLReportFormat = "G"
            OptPortrait.Enabled = False
            OptBudget.Enabled = False
            OptCustomer.Enabled = False
            OptCustomer.Visible = False
            OptGST.Checked = True
            OptGST.Enabled = False
        End If

        ' With neither group saved, PL is the default.
        If PLSelected = False And BSSelected = False Then PLSelected = True

        ' Both flags are -1 when set, so the bitwise And is nonzero only when both are set.
        If (PLSelected And BSSelected) Then
            BothAcs.Checked = True
        ElseIf PLSelected Then
            PlAcs.Checked = True
        Else
            BsAcs.Checked = True
        End If

        'initialise Budget selection
        ShowBudget = False
        If RptNo = "GLDTL" Then
            OptBudget.Enabled = True
        Else
            OptBudget.Enabled = False
        End If

        ' Checking a radio button here also runs its CheckedChanged handler, which adjusts
        ' ChkJobs.Enabled.
        If GLReportFormat = "" Then GLReportFormat = "P"
        If GLReportFormat = "P" Then
            OptPortrait.Checked = True
            ChkJobs.Enabled = False
        ElseIf GLReportFormat = "G" Then
            OptGST.Checked = True
        ElseIf GLReportFormat = "B" Then
            OptBudget.Checked = True
            ShowBudget = True
        ElseIf GLReportFormat = "C" Then
            OptCustomer.Checked = True
            ChkJobs.Enabled = (RptNo <> "GLJOB" And RptNo <> "GLCAT")
        End If

        'initialise Account selection
        ChooseAccounts = False
        Choose_Renamed.CheckState = System.Windows.Forms.CheckState.Unchecked

        ' N records whether any saved letter was found; with none, Memo is ticked by default.
        N = 0
        If InStr(ShowDescription, "M") > 0 Then
            ChkMemo.Checked = True : N = 1
        End If

        If InStr(ShowDescription, "L") > 0 Then
            ChkDescr.Checked = True : N = 1
        End If

        If InStr(ShowDescription, "P") > 0 Then
            ChkPayee.Checked = True : N = 1
        End If

        If N = 0 Then ChkMemo.Checked = True

        ' Jobs are only restored for non-portrait layouts, matching the rule applied on OK.
        If GLReportFormat <> "P" Then
            If ShowJobs Then ChkJobs.Checked = True
        End If

        'Rev 3.1.2 05-11-2009 Print Excel file
        If ExcelOutputFile = True Then
            ChkExcelFile.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkExcelFile.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        
        HelpIDAllocate.AssignHelpID(1360)
        HelpContextID = HelpContextID

    End Sub

    ''' <summary>
    ''' The jobs box is enabled for every layout except portrait, and stays locked on job and category reports.
    ''' </summary>
    Private Sub OptBudget_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBudget.CheckedChanged
        ' The load handler enables budget only for GLDTL, and choosing it enables the jobs box
        ' regardless of RptNo.
        If eventSender.Checked Then
            ChkJobs.Enabled = True
        End If
    End Sub

    Private Sub OptCustomer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptCustomer.CheckedChanged
        If eventSender.Checked Then
            ' Jobs stay locked for GLJOB and GLCAT reports, where the load handler has already
            ' forced them on.
            ChkJobs.Enabled = (RptNo <> "GLJOB" And RptNo <> "GLCAT")
        End If
    End Sub

    Private Sub OptGST_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptGST.CheckedChanged
        If eventSender.Checked Then
            ChkJobs.Enabled = (RptNo <> "GLJOB" And RptNo <> "GLCAT")
        End If
    End Sub

    Private Sub OptPortrait_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptPortrait.CheckedChanged
        If eventSender.Checked Then
            ' Portrait never shows jobs, so the box is disabled.
            ChkJobs.Enabled = False
        End If
    End Sub
    
    Private Sub FilterBSPL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape behaves like Cancel; F1 opens the help file at this form's help context.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then ExitOkay = False : Me.Close()
        If (e.KeyCode = System.Windows.Forms.Keys.F1) Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
