' A two-step options dialog, first for choosing the supplier order Excel file and then for setting
' how the orders it holds are processed. The load handler reads the shared StepFlag to decide
' which controls are live, and fills the supplier, location, category and barcode-field lists from
' shared arrays, each entry carrying an index as its ItemID. The Exit_Renamed click handler checks
' the entries and writes the choices back to shared variables such as UpdateMYOB, ReportRequired,
' SelectedCardSub, LocnSub, CatgySub, UseFormPrice and BarCodeFieldNbr. It sets ExitOkay True only
' when it closes the form itself; Command1, Escape and any failed check leave ExitOkay False.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class FilterPurchOrders
	Inherits System.Windows.Forms.Form
	
	Private Sub FilterPurchOrders_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim x As Short
		
		LblNote.Text = ""
		' Any StepFlag below 2 counts as the first screen, where only the file choice, the barcode
		' field and GroupBox4 are usable.
		If StepFlag < 2 Then
			'First screen: Read the Order file
			TxtStage.Text = "Step 1. Read the Order file"
			GroupBox1.Enabled = True
			CmbSuppl.Enabled = False
			CmbLocn.Enabled = False
			CmbCategory.Enabled = False
			GroupBox3.Enabled = False
			LblNote.Text = ""
            LblNote.Text = ""
            TxtDate.Enabled = False
            TxtOrderNo.Enabled = False
            TxtSupplNo.Enabled = False
            GroupBox6.Enabled = False
            GroupBox4.Enabled = True
            CmbField.Enabled = True
		Else
			'Second screen: We've read the Order file, now process if complete
			TxtStage.Text = "Step 2. Process the Orders"
			GroupBox1.Enabled = False
			CmbSuppl.Enabled = True
			CmbLocn.Enabled = True
			CmbCategory.Enabled = True
            CmbField.Enabled = True
			GroupBox3.Enabled = True
            GroupBox4.Enabled = True
            GroupBox6.Enabled = True
            ' Preview is checked first, so it is the only choice left when items are missing and
            ' the update options are disabled below.
            OptPreview.Checked = True
            TxtDate.Enabled = True
            TxtOrderNo.Enabled = True
            TxtSupplNo.Enabled = True
            If ItemsNotFound = 0 Then
                'All order items found - no errors
                OptUpdateReport.Checked = True
                OptUpdateReport.Enabled = True
                OptUpdateOnly.Checked = True
                OptUpdateOnly.Enabled = True
                LblNote.Text = "All Items have been found!"
            Else
                'We have one or more items not found
                OptUpdateReport.Checked = False
                OptUpdateReport.Enabled = False
                OptUpdateOnly.Checked = False
                OptUpdateOnly.Enabled = False
                LblNote.Text = "Some Items not found"
            End If
		End If

		' The supplier list is rebuilt only when StepFlag is exactly 2, not for any higher value.
		If StepFlag = 2 Then
            ' When ComingFromTALVILIX is set, the supplier is already chosen, so the list is left as it
            ' is.
            If ComingFromTALVILIX Then
                CmbSuppl.Text = SelectedSupplier
            Else
                'Else, rebuild the supplier List and set selected option
                CmbSuppl.Items.Clear()

                x = TotSupplSub
                SupplSub = 1
                ' A placeholder with ItemID 0 goes in ahead of supplier 1, so each supplier n sits
                ' at combo index n with ItemID n; for example, TotSupplSub = 3 gives four entries.
                While SupplSub <= x
                    'Build Supplier Combo_Box List
                    If SupplSub = 1 Then
                        CmbSuppl.Items.Add(New CLstItem(" - Select a Supplier -", 0))
                    End If
                    CmbSuppl.Items.Add(New CLstItem(ArySupplName(SupplSub), SupplSub))
                    SupplSub = SupplSub + 1
                End While

                ' Setting Text to the first entry's text selects the placeholder, so no supplier
                ' is chosen until the user picks one.
                CmbSuppl.Text = CmbSuppl.Items.Item(0).ToString
            End If
		End If

		' The default is the first ten characters of today's date in the current culture's format;
		' a date already held in sOrderDate replaces it.
		TxtDate.Text = Mid(CStr(Today), 1, 10)
		If sOrderDate <> "" Then
			TxtDate.Text = sOrderDate
		End If

		TxtOrderNo.Text = ""
		If sOrderPONbr <> "" Then
			TxtOrderNo.Text = sOrderPONbr
		End If
		
		' Rebuild the Location Combo_Box Listbox and set selected option
		If TotLocnSub = 0 Then
			CmbLocn.Enabled = False
		Else
			CmbLocn.Items.Clear()
			Dim LX As Short = TotLocnSub
			LocnSub = 1
			While LocnSub <= LX
				' Locations have no placeholder, so entry 0 is location 1 and is selected by
				' default.
				CmbLocn.Items.Add(New CLstItem(Locn_Name(LocnSub), LocnSub))
				LocnSub = LocnSub + 1
			End While
			CmbLocn.Text = CmbLocn.Items.Item(0).ToString
		End If
		
		' Rebuild the Category Combo_Box Listbox and set selected option
        If TotCatgySub = 0 Or CategoryTracking = "OFF" Then
            CmbCategory.Enabled = False
        Else
            CmbCategory.Items.Clear()
            Dim NbrCatgys As Integer = TotCatgySub
            CatgySub = 1
            While CatgySub <= NbrCatgys
                ' Only "NR" tracking adds a "Not required" entry with ItemID 0; under "RQ" every
                ' entry is a real category.
                If CatgySub = 1 And CategoryTracking = "NR" Then
                    CmbCategory.Items.Add(New CLstItem(" Category Not required", 0))
                End If
                CmbCategory.Items.Add(New CLstItem((CatgyCode(CatgySub) + " " + CatgyName(CatgySub)), CatgySub))
                CatgySub = CatgySub + 1
            End While

            CmbCategory.Text = CmbCategory.Items.Item(0).ToString
        End If

        'set up the price flags
        OptLastPrice.Checked = True
        ' Last price is the default, and the form price is used only when it was asked for before
        ' and a price column was found.
        If UseFormPrice And Pricefound Then
            OptFormPrice.Checked = True
        End If
        'Allow user to Define the Bar Code Position
        CmbField.Items.Clear()
        CmbField.Items.Add(New CLstItem("Barcode not used", 0))
        CmbField.Items.Add(New CLstItem("Custom Field #1", 1))
        CmbField.Items.Add(New CLstItem("Custom Field #2", 2))
        CmbField.Items.Add(New CLstItem("Custom Field #3", 3))
        CmbField.Text = CmbField.Items.Item(0).ToString
        ' Each entry's ItemID equals its index, so BarCodeFieldNbr 2 selects "Custom Field #2".
        If BarCodeFieldNbr > 0 Then
            CmbField.Text = CmbField.Items(BarCodeFieldNbr).ToString
        End If
        LblFile1.Text = SupplOrderFile
	End Sub
	
	''' <summary>
	''' Closes without accepting anything; ExitOkay False tells the caller to ignore the form.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		ExitOkay = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Each Exit Sub below leaves the form open with ExitOkay still False, so the user can correct
	''' the entry and press again.
	''' </summary>
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Dim sDate As String = ""
        ExitOkay = False

        If StepFlag = 1 Then
            'We only wanted to check the Order file just loaded
            UpdateMYOB = 0
        End If

        If StepFlag = 2 Then
            UpdateMYOB = 0
            ReportRequired = True
            ' Either update option is blocked unless the run mode is "Reg"; pressing OK or Cancel
            ' on the message both keep the form open.
            If (OptUpdateReport.Checked Or OptUpdateOnly.Checked) And SKRunMode <> "Reg" Then
                sTxt = "Your Sidekick software is not registered." & vbCrLf
                sTxt = sTxt & "    Sidekick must be registered in order to update MYOB."
                N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Sidekick is Unregistered")
                Exit Sub
            End If
            ' UpdateMYOB ends as 0 for preview and True for either update choice; ReportRequired
            ' stays True unless update-only is chosen.
            If OptPreview.Checked Then
                UpdateMYOB = 0
            End If
            If OptUpdateReport.Checked Then
                UpdateMYOB = True
            End If

            If OptUpdateOnly.Checked Then
                UpdateMYOB = True
                ReportRequired = 0
            End If


            ' When ComingFromTALVILIX is set the supplier index already chosen is used; otherwise
            ' it is the selected entry's ItemID, which is 0 for the placeholder.
            SelectedCardSub = 0
            If ComingFromTALVILIX Then
                SelectedCardSub = SelectedSupplSub
            Else
                sItem = CmbSuppl.Items(CmbSuppl.SelectedIndex)
                SelectedCardSub = sItem.ItemID
                sX = LTrim(sItem.Text)
            End If
            ' A missing supplier is rejected only when updating, so a preview can run without one.
            If SelectedCardSub = 0 And UpdateMYOB Then
                N = MsgBox("Please select a Supplier", MsgBoxStyle.OkCancel, "Supplier selection")
                Exit Sub
            End If

            sOrderDate = TxtDate.Text
            If sOrderDate <> "" Then
                ' CheckTheDate puts its converted form of the typed date in sDate, and that
                ' replaces sOrderDate.
                CheckTheDate(sOrderDate, sDate)
                sOrderDate = sDate
            Else
                N = MsgBox("Please enter a valid date for the Purchase Order", MsgBoxStyle.OkCancel, "Order Date")
                Exit Sub
            End If

            sOrderPONbr = TxtOrderNo.Text
            ' Only Yes carries on with a blank order number; No and Cancel both return to the
            ' form.
            If sOrderPONbr = "" And UpdateMYOB Then
                sTxt = "You have not entered an Order Number" & vbCrLf
                sTxt = sTxt & "Do you wish to continue with no Order Number?"
                N = MsgBox(sTxt, MsgBoxStyle.YesNoCancel, "Purchase Order Number")
                If N <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            sSupplOrdNbr = TxtSupplNo.Text
            sOrderComment = ""

            sCrtLocation = ""
            LocnSub = 0
            If TotLocnSub > 0 Then
                ' Find out if the location we want has been found on MYOB
                iListIndex = CmbLocn.SelectedIndex
                ' With no location selected, location 1 is used.
                If iListIndex < 0 Then
                    'No location selected - if only one, use it, else select one
                    iListIndex = 0
                    LocnSub = 1
                Else
                    sItem = CmbLocn.Items(CmbLocn.SelectedIndex)
                    LocnSub = sItem.ItemID
                End If
            End If

            CatgySub = 0
            If CategoryTracking <> "OFF" And TotCatgySub > 0 Then
                ' Find out if the category we want has been found on MYOB
                iListIndex = CmbCategory.SelectedIndex
                ' No selection (-1) is taken as CatgySub 1.
                If iListIndex < 0 Then
                    'No category selected - if only one, use it, else select one
                    CatgySub = 1
                Else
                    sItem = CmbCategory.Items(CmbCategory.SelectedIndex)
                    CatgySub = sItem.ItemID
                End If
            End If
            ' Under "RQ" a CatgySub of 0 is refused; this happens when no categories are loaded,
            ' as CatgySub then stays 0.
            If CategoryTracking = "RQ" And CatgySub < 1 Then
                sTxt = "Categories are Required" & vbCrLf
                sTxt = sTxt & "  - Please select a Category"
                N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "Categories are Required")
                Exit Sub
            End If

            ' UseFormPrice is cleared first and becomes True only when the form-price option is
            ' checked and a price column exists.
            UseFormPrice = 0
            If OptFormPrice.Checked Then
                If Pricefound Then
                    UseFormPrice = True
                End If
            End If
        End If


        ' This runs on both screens, so the barcode field choice is saved even on step 1.
        sItem = CmbField.Items(CmbField.SelectedIndex)
        BarCodeFieldNbr = sItem.ItemID
        

        ' ExitOkay was set False at the top, so after the PrintOptions dialog returns it is True
        ' only if that dialog changed it.
        If StepFlag = 2 And ReportRequired Then
            With PrintOptions
                .ShowDialog()
            End With
            ' Test to see if the user pressed Print or Quit
            If ExitOkay = False Then
                Exit Sub
            End If
        End If
        ExitOkay = True
        Me.Close()
	End Sub
	
	''' <summary>
	''' The current path and file go to the file chooser through the shared Target variables, and
	''' its result is read back from them and stored as the new order file.
	''' </summary>
	Private Sub CmdCodes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCodes.Click
		'Choose the MS Excel file to load
		TargetPath = SupplOrderPath
		TargetFile = SupplOrderFile
		TargetType = "XLS"
        LblFile1.Text = SupplOrderFile
        FilePath.Text = "Supplier Order Excel File"
        FilePath.ChgFile_Click(Nothing, New EventArgs)
        LblFile1.Text = TargetFile
        SupplOrderPath = TargetPath
		SupplOrderFile = TargetFile
	End Sub
	
	Private Sub OptFormPrice_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFormPrice.CheckedChanged
		'User wants to use Price from Excel File - check if there is one
		If OptFormPrice.Checked And StepFlag = 2 And Not Pricefound Then
			sTxt = "A Price column was not found on your Order Form"
			N = MsgBox(sTxt, MsgBoxStyle.OkCancel, "No Price column found")
			OptLastPrice.Checked = True
		End If
	End Sub
	
	Private Sub TxtDate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtDate.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter runs the same date check that happens when the box loses focus.
		If KeyAscii = 13 Then
			TxtDate_Validating(TxtDate, New System.ComponentModel.CancelEventArgs(False))
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If

	End Sub
	
	''' <summary>
	''' An empty box skips every check. Cancel is read in and written back unchanged, so this check
	''' never keeps the focus in the box.
	''' </summary>
	Private Sub TxtDate_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtDate.Validating
		'
		' Validity test "TxtDate" textbox contents
		'
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim sDateIn As String
		Dim DateSeparatorCount As Short = 0
		
		Dim X As Integer
        sDateIn = TxtDate.Text
        If sDateIn = "" Then GoTo Exit_TxtDate_Validating

        X = Len(sDateIn)
        For I = 1 To X
            If Mid(sDateIn, I, 1) = "." Or Mid(sDateIn, I, 1) = "/" Or Mid(sDateIn, I, 1) = "-" Then
                DateSeparatorCount = DateSeparatorCount + 1
            End If
        Next

        sX = sDateIn
        BadDate = 0
        ' FixdateNZ runs only under a DMY Windows date format; CheckDate then runs in every case
        ' that is not already marked bad.
        If WinDateFormat = "DMY" Then
            ' Could be DMY or MDY -though most likely DMY
            FixdateNZ(sX, BadDate)
        End If
        If Not BadDate Then
            If Not CheckDate(sX) Then
                BadDate = -1
            End If
        End If
        ' On a bad date the box gets whatever is typed into the InputBox, and that reply is not
        ' checked again here.
        If BadDate Then
            sDateIn = InputBox("Please enter the correct date", "Date error")
        Else
            sDateIn = sX
            FromDateX = sX
        End If
        TxtDate.Text = sDateIn

Exit_TxtDate_Validating:
        eventArgs.Cancel = Cancel

    End Sub

    Private Sub FilterPurchOrders_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form the same way as Command1.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' F1 gets the help context ID for this screen and then opens that topic in the help file.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
