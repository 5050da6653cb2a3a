' Lets the user choose a report kind (purchases, sales, or cash flow as summary or detail) and
' whether to sort by date or by currency. On load, the shared values CPReportType and SortbyDate
' preset the option buttons. On confirm, the choices are written back as the codes "P", "S", "CS"
' or "CD" plus the two sort flags, and then the print options dialog is shown. Cancel and Escape
' clear ExitOkay to signal that nothing was chosen.
Option Strict Off
Option Explicit On

Public Class FilterCURPMT
    Inherits System.Windows.Forms.Form
    Private Sub FilterCURPMT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Purchases and summary are the defaults, so any code other than "S", "CS" or "CD" leaves
		' them checked.
		OptPurch.Checked = True
		OptSummary.Checked = True
		If CPReportType = "S" Then
			OptSales.Checked = True
		End If
		If CPReportType = "CS" Then
			OptCashFlow.Checked = True
			OptSummary.Checked = True
		End If
		
		If CPReportType = "CD" Then
			OptCashFlow.Checked = True
			OptDetail.Checked = True
		End If
		
		If SortbyDate = True Then
			OptDate.Checked = True
		Else
			OptCurrency.Checked = True
		End If
	End Sub
	
	
	Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
		If OptPurch.Checked = True Then
			CPReportType = "P"
		End If
		If OptSales.Checked = True Then
			CPReportType = "S"
		End If
		' For cash flow, the summary/detail choice picks the code; for example, cash flow with
		' detail checked gives "CD".
		If OptCashFlow.Checked = True Then
			If OptSummary.Checked = True Then
				CPReportType = "CS"
            Else
                CPReportType = "CD"
            End If
        End If
        If OptDate.Checked = True Then
            SortbyDate = True
            SortByCurrency = False
        Else
            SortByCurrency = True
            SortbyDate = False
        End If
        ' ExitOkay is set before the print options dialog opens, so that dialog can clear it; if
        ' it does, this form stays open.
        ExitOkay = True
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        Me.Close()
	End Sub
	
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		' Clearing ExitOkay tells callers that the user cancelled.
		ExitOkay = False
		Me.Close()
	End Sub
	
	Private Sub OptCashFlow_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptCashFlow.CheckedChanged
        ' The summary/detail group applies only to cash flow, so it and Frame5 are enabled in
        ' turn.
        If OptCashFlow.Checked Then
            GroupBox1.Enabled = True
            Me.Frame5.Enabled = False
        Else
            GroupBox1.Enabled = False
            Me.Frame5.Enabled = True
        End If
    End Sub
	
	Private Sub OptPurch_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptPurch.CheckedChanged
        If OptPurch.Checked = True Then
            Me.GroupBox1.Enabled = False
            Me.Frame5.Enabled = True
        End If
    End Sub
	
	Private Sub OptSales_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OptSales.CheckedChanged
        If OptSales.Checked = True Then
            Me.GroupBox1.Enabled = False
            Me.Frame5.Enabled = True
        End If
    End Sub
	
	Private Sub FilterCURPMT_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
			ExitOkay = False
			Me.Close()
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			' The help context id is assigned first, so HtmlHelp opens the topic that matches it.
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
		End If
	End Sub
End Class
