' A two-stage dialog sets options for importing customer sales orders from an Excel file, driven
' by the shared StepFlag value. In step 1 only the file choice, the price source and the barcode
' field are open. In step 2 the customer, location, salesperson and category lists, the order date
' and number, and the run mode are also open. On load, the controls are filled from module-level
' totals, arrays and the values saved by the last run. On OK, the choices are checked and written
' back to those module-level variables, with ExitOkay telling the caller whether to proceed.
Option Strict Off
Option Explicit On
Imports System.ComponentModel

Public Class FilterSaleOrders
	Inherits System.Windows.Forms.Form

    Private Sub FilterSaleOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim v As Integer
        Me.LblNote.Text = ""
        ' StepFlag below 2 means the order file has not been read yet, so everything that depends
        ' on the read orders stays disabled.
        If StepFlag < 2 Then ' Read the Order file
            Me.TxtStage.Text = "Step 1. Read the Order file"
            Me.GroupBox1.Enabled = True
            Me.CmbCust.Enabled = False
            Me.CmbLocn.Enabled = False
            Me.CmbSP.Enabled = False
            Me.CmbCategory.Enabled = False
            Me.GroupBox3.Enabled = False
            Me.LblNote.Text = ""
            Me.LblNote.Text = ""
            Me.TxtDate.Enabled = False
            Me.TxtOrderNo.Enabled = False
            GroupBox4.Enabled = True
            CmbField.Enabled = True
        Else
            Me.TxtStage.Text = "Step 2. Process the Orders"
            Me.GroupBox1.Enabled = False
            Me.CmbCust.Enabled = True
            Me.CmbLocn.Enabled = True
            Me.CmbSP.Enabled = True
            Me.CmbCategory.Enabled = True
            Me.CmbField.Enabled = True
            Me.GroupBox3.Enabled = True
            Me.GroupBox4.Enabled = True
            Me.OptPreview.Checked = True
            Me.TxtDate.Enabled = True
            Me.TxtOrderNo.Enabled = True
            ' Update modes are offered only when every order item was matched; otherwise only
            ' Preview (checked above) can be chosen.
            If ItemsNotFound = 0 Then
                Me.OptUpdateReport.Checked = True
                Me.OptUpdateReport.Enabled = True
                Me.OptUpdateOnly.Checked = True
                Me.OptUpdateOnly.Enabled = True
                Me.LblNote.Text = "All Items have been found!"
            Else
                Me.OptUpdateReport.Checked = False
                Me.OptUpdateReport.Enabled = False
                Me.OptUpdateOnly.Checked = False
                Me.OptUpdateOnly.Enabled = False
                Me.LblNote.Text = "Some Items not found"
            End If
        End If

        If StepFlag = 2 Then
            Me.CmbCust.Items.Clear()
            v = TotCardSub
            CustSub = 1
            While CustSub <= v
                ' The placeholder with ID 0 is added on the first pass of the loop, so it sits at
                ' index 0 only when at least one customer exists.
                If CustSub = 1 Then Me.CmbCust.Items.Add(New DataTransfer.CLstItem(" - Select a Customer -", 0))
                Me.CmbCust.Items.Add(New DataTransfer.CLstItem(DT_CustName(CustSub), CustSub))
                CustSub = CustSub + 1
            End While
            Me.CmbCust.Text = Me.CmbCust.Items(0).ToString
        End If


        ' Today is turned into a string and its first ten characters are taken, then replaced by
        ' the date saved from the previous run if there is one.
        Me.TxtDate.Text = Mid(Today, 1, 10)
        If sOrderDate <> "" Then Me.TxtDate.Text = sOrderDate
        Me.TxtOrderNo.Text = ""
        If sOrderPONbr <> "" Then Me.TxtOrderNo.Text = sOrderPONbr

        If TotLocnSub = 0 Then
            CmbLocn.Enabled = False
        Else
            CmbLocn.Items.Clear()

            ' The location list has no placeholder, so index 0 is the first location and its ID is
            ' 1; the shared LocnSub is left at TotLocnSub + 1 after the loop.
            For LocnSub = 1 To TotLocnSub
                CmbLocn.Items.Add(New DataTransfer.CLstItem(Locn_Name(LocnSub), LocnSub))
            Next LocnSub
            CmbLocn.Text = CmbLocn.Items(0).ToString
        End If

        If TotEmplSub = 0 Then
            CmbSP.Enabled = False
        Else
            CmbSP.Items.Clear()
            For EmplSub = 1 To TotEmplSub
                If EmplSub = 1 Then
                    ' Index 0 with ID 0 means no salesperson; the Exit handler treats any index
                    ' below 1 as that choice.
                    sX = " Salesperson Not required"
                    CmbSP.Items.Add(New DataTransfer.CLstItem(sX, 0))
                End If
                CmbSP.Items.Add(New DataTransfer.CLstItem(EmplName(EmplSub), EmplSub))
            Next EmplSub
            CmbSP.Text = CmbSP.Items(0).ToString
        End If

        If (TotCatgySub = 0) Or (CategoryTracking = "OFF") Then
            CmbCategory.Enabled = False
        Else
            CmbCategory.Items.Clear()
            v = TotCatgySub
            CatgySub = 1
            While CatgySub <= v
                ' Only the "NR" setting gets a "not required" entry, so with any other setting
                ' index 0 is a real category.
                If (CatgySub = 1) And (CategoryTracking = "NR") Then _
                CmbCategory.Items.Add(New DataTransfer.CLstItem(" Category Not required", 0))
                CmbCategory.Items.Add(New DataTransfer.CLstItem(CatgyCode(CatgySub) & " " & CatgyName(CatgySub), CatgySub))
                CatgySub = CatgySub + 1
            End While
            CmbCategory.Text = CmbCategory.Items(0).ToString
        End If

        OptLastPrice.Checked = True
        If StepFlag < 2 Then
            If UseFormPrice <> 0 Then OptFormPrice.Checked = True
        Else
            ' The bitwise And pre-selects the form price only when both flags share set bits, for
            ' example -1 And -1 = -1 selects it, while -1 And 0 = 0 leaves Last Price checked.
            If (UseFormPrice And Pricefound) <> 0 Then OptFormPrice.Checked = True
        End If


        CmbField.Items.Clear()
        ' Each item's position equals its field number, so Items(BarCodeFieldNbr) below picks the
        ' matching entry, for example 2 gives "Custom Field #2".
        CmbField.Items.Add(New DataTransfer.CLstItem("Barcode not used", 0)) ' Item 0
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #1", 1)) ' Item 1
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #2", 2)) ' Item 2
        CmbField.Items.Add(New DataTransfer.CLstItem("Custom Field #3", 3)) ' Item 3
        CmbField.Text = CmbField.Items(0).ToString
        If BarCodeFieldNbr > 0 Then CmbField.Text = CmbField.Items(BarCodeFieldNbr).ToString

        LblFile1.Text = CUSTORDERFile

    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        Dim sCheckedDate As String = ""
        ' ExitOkay stays False until every check passes, so an early Exit Sub leaves the form open
        ' and reports nothing chosen.
        ExitOkay = False
        If StepFlag = 1 Then ' Read the Order file
            UpdateMYOB = 0
        End If
        If StepFlag = 2 Then ' Process the Orders
            ' The run mode maps to two flags: Preview gives no update with a report, Update and
            ' Report gives both, and Update Only gives an update with no report.
            UpdateMYOB = 0
            ReportRequired = -1
            If Me.OptPreview.Checked Then UpdateMYOB = 0
            If Me.OptUpdateReport.Checked Then UpdateMYOB = -1
            If Me.OptUpdateOnly.Checked Then
                UpdateMYOB = -1
                ReportRequired = 0
            End If

            SelectedCardSub = 0

            sItem = CmbCust.Items(CmbCust.SelectedIndex)
            SelectedCardSub = sItem.ItemID
            sX = LTrim(sItem.Text)
            ' A customer is demanded only when updating; a preview may run with the placeholder
            ' selected, whose ID is 0.
            If (SelectedCardSub = 0) And (UpdateMYOB) Then
                N = MsgBox("Please select a Customer", MsgBoxStyle.OkCancel, "Customer selection")
                Exit Sub
            End If

            sOrderDate = Me.TxtDate.Text
            If sOrderDate <> "" Then
                ' The typed date is normalised through CheckTheDate and the result replaces the
                ' saved order date.
                CheckTheDate(sOrderDate, sCheckedDate)
                sOrderDate = sCheckedDate
            Else
                N = MsgBox("Please enter a valid date for the Sales Order", MsgBoxStyle.OkCancel, "Order Date")
                Exit Sub
            End If

            sOrderPONbr = Me.TxtOrderNo.Text
            If (sOrderPONbr = "") And (UpdateMYOB) Then
                sTxt = "You have not entered an Order Number" & vbCrLf
                sTxt = sTxt & "Do you wish to continue with no Order Number?"
                N = MsgBox(sTxt, MsgBoxStyle.YesNoCancel, "Purchase Order Number")
                ' Only an explicit Yes carries on without an order number; No and Cancel both
                ' return to the form.
                If N <> vbYes Then Exit Sub
            End If

            ' The comment, location name and salesperson name are cleared here; this handler fills
            ' only the numeric LocnSub, SPSub and CatgySub from the lists.
            sOrderComment = ""

            sCrtLocation = ""
            LocnSub = 0
            If TotLocnSub > 0 Then
                iListIndex = CmbLocn.SelectedIndex
                ' No selection (-1) gives location 1.
                If iListIndex < 0 Then
                    iListIndex = 0
                    LocnSub = 1
                Else
                    sItem = CmbLocn.Items(CmbLocn.SelectedIndex)
                    LocnSub = sItem.ItemID
                End If
            End If

            sCrtSPersonName = ""
            SPSub = 0
            If TotEmplSub > 0 Then
                iListIndex = CmbSP.SelectedIndex
                ' An index below 1 covers both no selection and the " Salesperson Not required"
                ' entry, and both give SPSub 0.
                If iListIndex < 1 Then
                    SPSub = 0
                Else
                    sItem = CmbSP.Items(CmbSP.SelectedIndex)
                    SPSub = sItem.ItemID
                End If
            End If

            CatgySub = 0
            If (CategoryTracking <> "OFF") And (TotCatgySub > 0) Then
                iListIndex = CmbCategory.SelectedIndex
                ' Index 0 is the "Category Not required" entry (ID 0) only with "NR"; with "RQ" it
                ' is the first category.
                If iListIndex < 0 Then
                    CatgySub = 0
                Else
                    sItem = CmbCategory.Items(CmbCategory.SelectedIndex)
                    CatgySub = sItem.ItemID
                End If
            End If
            ' With "RQ", choosing no category at all is rejected.
            If (CategoryTracking = "RQ") And (CatgySub = 0) Then
                sTxt = "Categories are Required" & vbCrLf
                sTxt = sTxt & "  - Please select a Category"
                N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Categories are Required")
                Exit Sub
            End If


            ' Form prices are used only when that option is checked and prices were actually found
            ' in the file; otherwise last prices apply.
            UseFormPrice = 0
            If Me.OptFormPrice.Checked = True Then
                If Pricefound <> 0 Then UseFormPrice = -1
            End If
        End If

        ' The barcode field choice is saved in both steps, because step 1 needs it for reading the
        ' file.
        sItem = CmbField.Items(CmbField.SelectedIndex)
        BarCodeFieldNbr = sItem.ItemID


        If (StepFlag = 2) And (ReportRequired) Then
            ' The form closes only if ExitOkay is True once the print options dialog returns.
            PrintOptions.ShowDialog()
            If ExitOkay = False Then Exit Sub
        End If

        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Cancelling leaves ExitOkay False and saves none of the choices.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub CmdCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCodes.Click
        ' The shared Target* variables pass the current path and file to the FilePath form and are
        ' read back after ChgFile_Click, so they must be set before that call and copied after it.
        TargetPath = CUSTORDERPath
        TargetFile = CUSTORDERFile
        TargetType = "XLS"
        LblFile1.Text = CUSTORDERFile
        FilePath.Text = "Customer Order Excel File"
        FilePath.ChgFile_Click(Nothing, New System.EventArgs())
        LblFile1.Text = TargetFile
        CUSTORDERPath = TargetPath
        CUSTORDERFile = TargetFile
    End Sub

    Private Sub TxtDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDate.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Pressing Enter runs the date check at once, without waiting for focus to leave the box.
        If KeyAscii = 13 Then
            TxtDate_Validating(TxtDate, New System.ComponentModel.CancelEventArgs())
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtDate.Validating
        Dim Canceling As Boolean = e.Cancel
        Dim S1 As String
        Dim Count As Short
        S1 = TxtDate.Text
        ' An empty date is left as it is; the Exit handler rejects it later.
        If S1 = "" Then GoTo ExitThisRoutine
        Count = 0
        For I = 1 To Len(S1)
            If (Mid(S1, I, 1) = ".") Or (Mid(S1, I, 1) = "/") Or (Mid(S1, I, 1) = "-") Then Count = Count + 1
        Next I
        sX = S1
        BadDate = 0
        ' For day-month-year settings, FixdateNZ reshapes the text first and may flag it as bad
        ' before CheckDate is tried.
        If WinDateFormat = "DMY" Then
            FixdateNZ(sX, BadDate)
        End If
        If Not BadDate Then
            If Not CheckDate(sX) Then BadDate = -1
        End If
        If BadDate Then
            ' After a bad date, the reply from the input box goes into the box as typed, and
            ' FromDateX is left unchanged.
            S1 = InputBox("Please enter the correct date", "Date error", "")
        Else
            S1 = sX
            FromDateX = sX
        End If
        TxtDate.Text = S1
ExitThisRoutine:
        ' The incoming Cancel value is put back, so this check never holds focus in the box.
        e.Cancel = Canceling
    End Sub

    Private Sub FilterSaleOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = e.KeyCode
        ' KeyPreview lets the form see it before the focused control does.
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' F1 sets the help context and then opens the HTML help topic for it.
        If KeyCode = System.Windows.Forms.Keys.F1 Then HelpIDAllocate.AssignHelpID(HelpContextID) : HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End Sub
End Class
