' Edits program-wide preferences in a dialog. The Load handler copies the shared settings into
' check boxes, text boxes and option buttons, and the save button copies them back, checking
' numeric entries against fixed ranges. Most flags are stored as Short values of -1 for on and 0
' for off. Cancel and Escape close the form without writing anything and set ExitOkay to False,
' while a save sets it to True. The Jobs and Categories buttons open the JobDefine dialog in a
' chosen mode and then show the label name it leaves in the shared setting.
Option Strict Off
Option Explicit On
Friend Class Preferences
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The Short flags on this form use -1 for on and 0 for off, which is the numeric value of
    ''' True.
    ''' </summary>
    Public MyDot As Short
	''' <summary>
	''' Holds E when the Always option was picked and O when Once was picked. It is written only
	''' while ChkMyDot is ticked.
	''' </summary>
	Public MyDotChoice As String
	Public IncludeSamples As Short
	Public LabelOrientation As String
	Public NoAccountIndents As Short
	Public RetainPW As Short
	Public ShowLogin As Short
	Public NoCompanyAddress As Short
	Public TrdAcNoCheck As Boolean
	Private Sub CmdCats_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		JobDefine.DisplayMode = "C"
		JobDefine.ShowDialog()
		CmdCats.Text = CategoryDefinition
	End Sub

	Private Sub CmdJobs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		JobDefine.DisplayMode = "J"
		JobDefine.ShowDialog()
		CmdJobs.Text = JobDefinition
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Form is being cancelled - leave values
		ExitOkay = False
		Me.Close()
	End Sub

	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
		' save the changed values into common
		If ChkDate.Checked Then DatefromKeys = -1 Else DatefromKeys = 0
		' This setting is inverted: ticking ChkPConCOS stores 0 in CalculatePCSales, and Load
		' reverses it the same way.
		If ChkPConCOS.Checked Then CalculatePCSales = 0 Else CalculatePCSales = -1
		If ChkSpaceZero.Checked Then SpacesforZeroValues = -1 Else SpacesforZeroValues = 0
		If ChkConnection.Checked Then ShowFiles = -1 Else ShowFiles = 0
		If ChkLogin.Checked Then ShowLogin = -1 Else ShowLogin = 0
		If ChkRetainCurrency.Checked Then RetainCurrency = -1 Else RetainCurrency = 0
		' Each numeric entry is kept only when Val gives a value inside its range; otherwise the
		' old setting stays. For example, 60 sets PTLines to 60, while 35 or text such as abc (Val
		' gives 0) leaves PTLines unchanged.
		L = Val(TxtPT.Text)
		If L > 35 And L < 120 Then PTLines = L
		L = Val(TxtLS.Text)
		If L > 25 And L < 80 Then LSLines = L
		L = Val(TxtTM.Text)
		If L >= 0 And L < 10 Then TMLines = L
		' A zero BodyFont is defaulted to 9 whenever preferences are saved.
		If BodyFont = 0 Then BodyFont = 9
		L = Val(TxtQD.Text)
		' Quantity decimals accept 0 to 4, so an entry of 5 keeps the old value. Percent decimals
		' below fall back to 0 for anything outside 1 to 4, so an entry of 5 there gives 0.
		If L > 0 And L <= 4 Then DecimalsForQty = L
		If L = 0 Then DecimalsForQty = 0
		L = Val(TxtDecPC.Text)
		If L > 0 And L <= 4 Then DecimalsForPercent = L Else DecimalsForPercent = 0
		L = Val(TxtUT.Text)
		If L > 0 And L < 10 Then Underline = L
		' CheckState 1 means Checked, so these lines store -1 when a box is ticked. The Excel and
		' trade-account settings are Boolean instead.
		If ChkAddress.CheckState = 1 Then NoCompanyAddress = -1 Else NoCompanyAddress = 0
        If ChkPageNbr.CheckState = 1 Then NoPageNbr = -1 Else NoPageNbr = 0
        If ChkMonthName.CheckState = 1 Then PrintMonthName = -1 Else PrintMonthName = 0
        If ChkRepeatHdgs.CheckState = 1 Then RepeatHeadings = -1 Else RepeatHeadings = 0
        If ChkExcelClosed.CheckState = 1 Then LeaveExcelClosed = True Else LeaveExcelClosed = False
        If ChkTrdAc.CheckState = 1 Then TrdAcNoCheck = True Else TrdAcNoCheck = False
        If ChkIndents.CheckState = 1 Then NoAccountIndents = -1 Else NoAccountIndents = 0
		If ChkRetainPW.CheckState = 1 Then RetainPW = -1 Else RetainPW = 0
        If ChkInclCust.CheckState = 1 Then IncludeInactiveCustomers = -1 Else IncludeInactiveCustomers = 0
        If ChkInclItems.CheckState = 1 Then IncludeInactiveItems = -1 Else IncludeInactiveItems = 0
        If ChkWarnList.Checked Then WarnNoListSelected = -1 Else WarnNoListSelected = 0
        ' When ticked, MyDot becomes -1 and MyDotChoice becomes E if OptAlways is selected, or O
        ' otherwise. When unticked, only MyDot is reset to 0 and the last choice is kept.
        If ChkMyDot.Checked Then MyDot = -1 : If OptAlways.Checked Then MyDotChoice = "E" Else MyDotChoice = "O" Else MyDot = 0
        If ChkSamples.Checked Then IncludeSamples = -1 Else IncludeSamples = 0
		' A leading colon typed by the user is stripped before one is added back, so 9000 and
		' :9000 both give :9000. An empty box gives :8080.
		If TxtPortNo.Text <> "" Then
            If Mid(TxtPortNo.Text, 1, 1) = ":" Then TxtPortNo.Text = Mid(TxtPortNo.Text, 2)
            PortNumber = ":" & TxtPortNo.Text
        Else
            PortNumber = ":8080"
        End If

        ' An empty server box clears APIServerName rather than keeping the old name.
        If TxtServer.Text <> "" Then
            APIServerName = TxtServer.Text
        Else
            APIServerName = ""
        End If
        ExitOkay = True
        Me.Close()
	End Sub

    Private Sub Preferences_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen

        ' LoadingForm stays True while the controls are filled. This makes the ChkLogin and
        ' ChkRetainPW change handlers return at once instead of reacting to changes made by Load.
        LoadingForm = True
        ' Some flags count any nonzero value as on, while others count only exactly -1. A stored 1
        ' would show ticked on the <> 0 tests but unticked on the = -1 tests.
        If DatefromKeys <> 0 Then ChkDate.CheckState = 1 Else ChkDate.CheckState = 0
        If CalculatePCSales <> 0 Then ChkPConCOS.CheckState = 0 Else ChkPConCOS.CheckState = 1
        If RetainCurrency <> 0 Then ChkRetainCurrency.CheckState = 1 Else ChkRetainCurrency.CheckState = 0
        If SpacesforZeroValues = -1 Then ChkSpaceZero.CheckState = 1 Else ChkSpaceZero.CheckState = 0
        If ShowFiles = -1 Then ChkConnection.CheckState = 1 Else ChkConnection.CheckState = 0
        If ShowLogin = -1 Then ChkLogin.CheckState = 1 Else ChkLogin.CheckState = 0
        ' Unless the user ID is Administrator in any letter case, active user access disables the
        ' currency, login and password check boxes. Their loaded states are still written back on
        ' save.
        If UCase(APIUserID) <> "ADMINISTRATOR" Then
            If UserAccessActive Then
                ChkRetainCurrency.Enabled = False
                ChkLogin.Enabled = False
                ChkRetainPW.Enabled = False
            End If
        End If
        TxtPT.Text = PTLines
        TxtLS.Text = LSLines
        TxtTM.Text = TMLines
        TxtQD.Text = DecimalsForQty
        TxtDecPC.Text = DecimalsForPercent
        ' An Underline value outside 1 to 9 leaves the box as designed, which matches the range
        ' the save step accepts.
        If Underline > 0 And Underline < 10 Then TxtUT.Text = Underline
        If NoCompanyAddress <> 0 Then ChkAddress.CheckState = 1 Else ChkAddress.CheckState = 0
        If NoPageNbr <> 0 Then ChkPageNbr.CheckState = 1 Else ChkPageNbr.CheckState = 0
        If PrintMonthName = -1 Then ChkMonthName.CheckState = 1 Else ChkMonthName.CheckState = 0
        If RepeatHeadings = -1 Then ChkRepeatHdgs.CheckState = 1 Else ChkRepeatHdgs.CheckState = 0
        If LeaveExcelClosed Then ChkExcelClosed.CheckState = 1 Else ChkExcelClosed.CheckState = 0
        If TrdAcNoCheck Then ChkTrdAc.CheckState = 1 Else ChkTrdAc.CheckState = 0
        If NoAccountIndents Then ChkIndents.CheckState = 1 Else ChkIndents.CheckState = 0
        If RetainPW = -1 Then ChkRetainPW.CheckState = 1 Else ChkRetainPW.CheckState = 0
        If IncludeInactiveCustomers Then ChkInclCust.Checked = True Else ChkInclCust.Checked = False
        If IncludeInactiveItems Then ChkInclItems.Checked = True Else ChkInclItems.Checked = False
        If WarnNoListSelected Then ChkWarnList.Checked = True Else ChkWarnList.Checked = False
        ' Empty label names are defaulted to Jobs and Categories and written back to the shared
        ' values, so both buttons get a caption.
        If JobDefinition = "" Then JobDefinition = "Jobs" : CmdJobs.Text = "Jobs" Else CmdJobs.Text = JobDefinition
        If CategoryDefinition = "" Then CategoryDefinition = "Categories" : CmdCats.Text = "Categories" Else CmdCats.Text = CategoryDefinition
        ChkMyDot.Checked = False
        ' OptAlways is selected first as the default and replaced by OptOnce only when the stored
        ' choice is O; an empty choice becomes E. With MyDot off, both options start disabled
        ' until ChkMyDot is ticked.
        If MyDot Then
            ChkMyDot.Checked = True
            OptAlways.Checked = True
            If MyDotChoice = "" Then MyDotChoice = "E"
            If MyDotChoice = "O" Then OptOnce.Checked = True
        Else
            OptAlways.Enabled = False
            OptOnce.Enabled = False
        End If
        If IncludeSamples Then ChkSamples.Checked = True Else ChkSamples.Checked = False
        ' PortNumber already carries its leading colon, which the save step strips and then
        ' restores.
        If PortNumber <> "" Then TxtPortNo.Text = PortNumber Else TxtPortNo.Text = ":8080"
        ' This diagnostic message appears only when DebugMode is SN.
        If DebugMode = "SN" Then MsgBox("Loading Preferences, ServerName = " & APIServerName, MsgBoxStyle.Information)
        If APIServerName <> "" Then TxtServer.Text = APIServerName Else TxtServer.Text = ""
        LoadingForm = False

    End Sub

    Private Sub FrameGenRptMode_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef X As Single, ByRef Y As Single)


    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim myIndex As Short = TabControl1.SelectedIndex + 1
        Dim X, Y, Z, U, V As Boolean
    End Sub

    Private Sub CmdLabel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        LabelPrefs.ShowDialog()
    End Sub

    ''' <summary>
    ''' Mode C makes JobDefine edit categories. After the modal dialog closes, the caption is
    ''' refreshed from CategoryDefinition.
    ''' </summary>
    Private Sub CmdCats_Click_1(sender As Object, e As EventArgs) Handles CmdCats.Click
        JobDefine.DisplayMode = "C"
        JobDefine.ShowDialog()
        CmdCats.Text = CategoryDefinition
    End Sub

    Private Sub CmdJobs_Click_1(sender As Object, e As EventArgs) Handles CmdJobs.Click

        ' Mode J makes JobDefine edit jobs. The caption is read back from JobDefinition once the
        ' modal dialog closes.
        JobDefine.DisplayMode = "J"
        JobDefine.ShowDialog()
        CmdJobs.Text = JobDefinition

    End Sub

    Private Sub ChkMyDot_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMyDot.CheckedChanged
        ' The Always and Once choices can be used only while ChkMyDot is ticked.
        If ChkMyDot.Checked Then
            OptAlways.Enabled = True
            OptOnce.Enabled = True
        Else
            OptAlways.Enabled = False
            OptOnce.Enabled = False
        End If
    End Sub

    Private Sub ChkLogin_CheckedChanged(sender As Object, e As EventArgs) Handles ChkLogin.CheckedChanged
        ' Changes are ignored while Load is filling the form and when user access control is off.
        If LoadingForm Or Not UserAccessActive Then Exit Sub

    End Sub

    Private Sub ChkRetainPW_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRetainPW.CheckedChanged
        If LoadingForm Or Not UserAccessActive Then Exit Sub

    End Sub

    Private Sub Preferences_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' if ESC, exit form
        If e.KeyCode = Keys.Escape Then
            ' Escape behaves like Cancel, so nothing is saved.
            ExitOkay = False
            Me.Close()
        End If
        ' Help key
        If e.KeyCode = Keys.F1 Then
            ' F1 passes HelpContextID to HelpIDAllocate.AssignHelpID, then opens HelpFileName at
            ' that context ID.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
