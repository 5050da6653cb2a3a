' Dialog that lets the user pick report print options and hands them back as Short flags, where -1
' means on and 0 means off. Load copies the stored flags (plus the outside UseColumns and sort
' flags) into the check boxes and option buttons. Exit_Renamed copies the controls back into the
' flags and then shows PrintOptions. The shared ExitOkay value tells the caller whether to go on:
' Command1 and Escape set it to False.
Option Strict Off
Option Explicit On

Friend Class FilterTALVILIX2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers should set these flags before the form loads, because Load reads them to set up the
    ''' controls.
    ''' </summary>
    Public PrintContact1 As Short
    Public PrintEmail As Short
    Public PrintLists As Short
    Public PrintPhone1 As Short
    Public PrintPhone2 As Short
    Public PrintPhone3 As Short
    Public PrintIdents As Short
    Public PrintNewPage As Short
    Public UseAddress2 As Short
    Public UseContact2 As Short
    Public SuppressHdgs As Short
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Only ExitOkay changes here, so on cancel the flags keep the values they had when the
        ' form opened.
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        ' Checked state maps to -1 and unchecked to 0, which is the same encoding Load tests with
        ' <> 0.
        If Me.ChkContact.CheckState = System.Windows.Forms.CheckState.Checked Then PrintContact1 = -1 Else PrintContact1 = 0
        If Me.ChkEmail.CheckState = System.Windows.Forms.CheckState.Checked Then PrintEmail = -1 Else PrintEmail = 0
        If Me.ChkIDents.CheckState = System.Windows.Forms.CheckState.Checked Then PrintIdents = -1 Else PrintIdents = 0
        If Me.ChkPrintLists.CheckState = System.Windows.Forms.CheckState.Checked Then PrintLists = -1 Else PrintLists = 0
        If Me.ChkPhone1.CheckState = System.Windows.Forms.CheckState.Checked Then PrintPhone1 = -1 Else PrintPhone1 = 0
        If Me.ChkPhone2.CheckState = System.Windows.Forms.CheckState.Checked Then PrintPhone2 = -1 Else PrintPhone2 = 0
        If Me.ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then PrintNewPage = -1 Else PrintNewPage = 0
        If Me.ChkColumns.CheckState = System.Windows.Forms.CheckState.Checked Then UseColumns = -1 Else UseColumns = 0
        If Me.ChkHdgs.CheckState = System.Windows.Forms.CheckState.Checked Then SuppressHdgs = -1 Else SuppressHdgs = 0
        If Me.OptContact2.Checked = True Then UseContact2 = -1 Else UseContact2 = 0
        If Me.OptAddress2.Checked = True Then UseAddress2 = -1 Else UseAddress2 = 0
        ' If neither sort button is checked, both sort flags keep their earlier values. A checked
        ' button makes the other flag False.
        If SrtCustomer.Checked = True Then SortbyCustomer = True : SortByState = False
        If SrtState.Checked = True Then SortByState = True : SortbyCustomer = False
        ' The flags are already saved before this dialog runs, so PrintOptions can read them.
        ' PrintOptions is expected to set ExitOkay.
        PrintOptions.ShowDialog()
        ' If PrintOptions left ExitOkay False, this form stays open so the user can change options
        ' and try again.
        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterTALVILIX2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        If PrintContact1 <> 0 Then Me.ChkContact.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkContact.Checked = False
        If PrintEmail <> 0 Then Me.ChkEmail.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkEmail.Checked = False
        If PrintIdents <> 0 Then Me.ChkIDents.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkIDents.Checked = False
        If PrintLists <> 0 Then Me.ChkPrintLists.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkPrintLists.Checked = False
        If PrintPhone1 <> 0 Then Me.ChkPhone1.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkPhone1.Checked = False
        If PrintPhone2 <> 0 Then Me.ChkPhone2.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkPhone2.Checked = False
        If PrintNewPage <> 0 Then Me.ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        If UseColumns <> 0 Then Me.ChkColumns.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkColumns.Checked = False
        If SuppressHdgs <> 0 Then Me.ChkHdgs.CheckState = System.Windows.Forms.CheckState.Checked Else Me.ChkHdgs.CheckState = System.Windows.Forms.CheckState.Unchecked
        ' Option buttons always end with one of each pair selected: a 0 flag selects the first
        ' button.
        If UseContact2 <> 0 Then Me.OptContact2.Checked = True Else Me.OptContact1.Checked = True
        If UseAddress2 <> 0 Then Me.OptAddress2.Checked = True Else Me.OptAddress1.Checked = True
        If SortbyCustomer = True Then SrtCustomer.Checked = True
        If SortByState = True Then SrtState.Checked = True

        ' For CRDTLS, new-page and headings are forced off and locked. Their fields still hold the
        ' old values until OK writes 0 back.
        If RptNo = "CRDTLS" Then
            ChkNewPage.Checked = False
            ChkNewPage.Enabled = False
            ChkHdgs.Checked = False
            ChkHdgs.Enabled = False
        Else
            ChkNewPage.Enabled = True
            ChkHdgs.Enabled = True
        End If
    End Sub
    Private Sub FilterTALVILIX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then ExitOkay = False : Me.Close()
        ' The help context ID is assigned first so HtmlHelp opens the topic for the current
        ' context.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then HelpIDAllocate.AssignHelpID(HelpContextID) : HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End Sub
End Class
