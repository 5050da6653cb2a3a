Friend Class LabelPrefs
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Closes without copying the controls back or writing any file, leaving ExitOkay False.
  ''' </summary>
  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
    ExitOkay = False
    Close()
  End Sub

  Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
    ' The size and printer fields are copied to the shared variables first because
    ' CheckLabelSetupValues tests these variables, not the text boxes. Val gives 0 for blank or
    ' non-numeric text, which the zero checks then catch.
    LblsPerRow = CShort(Val(TxtPerRow.Text))
    LblsPerCol = CShort(Val(TxtPerColumn.Text))
    LblHeight = CSng(Val(TxtLblHeight.Text))
    LblWidth = CSng(Val(TxtLblWidth.Text))
    LabelPaperSizeWidth = CShort(Val(TxtPSWidth.Text))
    LabelPaperSizeHeight = CShort(Val(TxtPSHeight.Text))
    LabelPrinterName = TxtPrinterName.Text
    LabelPaperSize = TxtPaperSize.Text

    ' Any state other than the standard option being checked counts as the label printer type.
    If OptStandard.Checked Then LabelPrinterType = "S" Else LabelPrinterType = "L"

    ' Validation may show a message and clear ExitOkay; on failure the form stays open and nothing
    ' is saved.
    CheckLabelSetupValues()
    If ExitOkay = False Then Exit Sub

    ' CopyDetails re-reads every control into the shared variables, including those validated
    ' above, before the file is written.
    CopyDetails()

    ' Only the file for the currently open format is written; if LabelFileOpen is not 1 to 3,
    ' nothing is written, yet the form still closes with ExitOkay True.
    If LabelFileOpen = 1 Then WriteLabelFile1()
    If LabelFileOpen = 2 Then WriteLabelFile2()
    If LabelFileOpen = 3 Then WriteLabelFile3()

    ExitOkay = True
    Close()
  End Sub

  Sub CheckLabelSetupValues()
    ' Cnt counts how many detail boxes claim each line number, and Cnt(12) holds the barcode line.
    ' Nbr records the line chosen by each of the eleven detail boxes, indexed by box position 1 to
    ' 11.
    Dim Cnt(12) As Object
    Dim Nbr(11) As Object

    ' ExitOkay starts True. K = -1 marks a failure, and sX keeps the message of the last failing
    ' check in a group, so only one reason is shown even when several apply.
    ExitOkay = True
    K = 0
    sX = ""

    If LblsPerRow = 0 Then
      K = -1
      sX = "Labels per Row = 0"
    End If

    If LblsPerCol = 0 Then
      K = -1
      sX = "Labels per Column = 0"
    End If
    If LblWidth = 0 Then
      K = -1
      sX = "Label Width = 0"
    End If

    If LblHeight = 0 Then
      K = -1
      sX = "Label Height = 0"
    End If


    ' Paper width and height must be 10 to 300 inclusive; for example 210 passes, while 5 or 310
    ' fails.
    If LabelPaperSizeWidth < 10 Or LabelPaperSizeWidth > 300 Then
      K = -1
      sX = "Invalid Paper Size"
    End If

    If LabelPaperSizeHeight < 10 Or LabelPaperSizeHeight > 300 Then
      K = -1
      sX = "Invalid Paper Size"
    End If


    If LabelPaperSize = "" Then
      K = -1
      sX = "Paper Size is required"
    End If


    If K = -1 Then
      sTxt = "Further setup required." & vbNewLine & sX & vbNewLine & vbNewLine
      sTxt = sTxt & vbNewLine & "  Please adjust your settings."
      N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Settings not complete")
      ExitOkay = False
      Exit Sub
    End If


    ' A box holding a number above 6 is rejected before counting, since there are only six label
    ' lines and Cnt is indexed by line number. Blank or negative values pass here and are ignored
    ' below, because only N > 0 is counted.
    For Each DetailBox As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {TxtItemNbr, TxtItemName, TxtItemPrice, TxtCL1, TxtCL2, TxtCL3, TxtFld1, TxtFld2, TxtFld3, TxtTxt1, TxtTxt2}
      If CInt(Val(DetailBox.Text)) > 6 Then
        sTxt = "A detail line number is more than 6." & vbNewLine & "  Please adjust your settings."
        N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Invalid line number")
        ExitOkay = False
        Exit Sub
      End If
    Next DetailBox

    ' iNbr counts the used detail boxes, including the barcode. For example, item name on 1, price
    ' on 2 and barcode on 4 gives iNbr = 3.
    iNbr = 0
    K = 0

    N = CInt(Val(TxtItemNbr.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(1) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtItemName.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(2) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtItemPrice.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(3) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtCL1.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(4) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtCL2.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(5) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtCL3.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(6) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtFld1.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(7) = N
      Cnt(N) = Cnt(N) + 1
    End If


    N = CInt(Val(TxtFld2.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(8) = N
      Cnt(N) = Cnt(N) + 1
    End If
    N = CInt(Val(TxtFld3.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(9) = N
      Cnt(N) = Cnt(N) + 1
    End If

    N = CInt(Val(TxtTxt1.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(10) = N
      Cnt(N) = Cnt(N) + 1
    End If


    N = CInt(Val(TxtTxt2.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Nbr(11) = N
      Cnt(N) = Cnt(N) + 1
    End If

    ' The barcode counts toward iNbr, but its line goes into Cnt(12), outside the duplicate scan
    ' of 1 to 11, so the barcode never raises the duplicate-line message.
    N = CInt(Val(TxtBarcode.Text))
    If N > 0 Then
      iNbr = iNbr + 1
      Cnt(12) = N
    End If

    K = 0
    ' If two boxes use one line, for example item name and price both on 2, then Cnt(2) = 2 and
    ' the check fails.
    For I = 1 To 11
      If Cnt(I) > 1 Then K = -1
    Next I


    If K = -1 Then
      sX = "You have more than one detail for the same line."
      sTxt = sX & vbNewLine & "  Please adjust your settings."
      N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Multiple details on a line")
      ExitOkay = False
      Exit Sub
    End If


    If LabelFileOpen = 1 And iNbr > 5 Then
      sX = "Format 1 has a maximum of 5 lines."
      K = -1
    End If

    If LabelFileOpen = 2 And iNbr > 3 Then
      sX = "Format 2 has a maximum of 3 lines."
      K = -1
    End If

    If LabelFileOpen = 3 And iNbr > 3 Then
      sX = "Format 3 has a maximum of 3 lines."
      K = -1
    End If

    If K = -1 Then
      sTxt = sX & vbNewLine & "  Please adjust your settings."
      N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Too many Lines")
      ExitOkay = False
      Exit Sub
    End If


    K = 0
    For I = 1 To 11
      If LabelFormat = 1 And Nbr(I) = 4 Then
        K = -1
        sX = "4"
      End If
      If LabelFormat = 2 And Nbr(I) = 2 Then
        K = -1
        sX = "2"
      End If
    Next I

    If K = -1 Then
      sX = "The Barcode is on line " & sX & " for this format."
      sTxt = sX & vbNewLine & "  Please adjust your settings."
      N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Multiple details on a line")
      ExitOkay = False
      Exit Sub
    End If


    ' With format 3 open, any text in the barcode box is rejected.
    If LabelFileOpen = 3 And TxtBarcode.Text <> "" Then
      sTxt = sX & vbNewLine & "  Format 3 does not have a Barcode."
      N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Please adjust")
      ExitOkay = False
      Exit Sub
    End If

    ' The checks below run only for the label printer type; the standard type goes straight to
    ' marking the values as checked.
    If LabelPrinterType = "L" Then

      ' A missing printer name or paper size is a hard error, kept in K and sX and reported at the
      ' end of this block together with indent and gap errors.
      If TxtPrinterName.Text = "" Then
        K = -1
        sX = "Please enter the Printer Name"
      End If

      If TxtPaperSize.Text = "" Then
        K = -1
        sX = "Please enter the Paper Size (From Printer Preferences)"
      End If

      sX1 = TxtPrinterName.Text
      sX2 = TxtPaperSize.Text

      ' For printer names containing the tested text, the paper size must be exactly 'User
      ' defined' (a case-sensitive comparison); anything else is a hard error.
      If UCase(sX1).Contains("ZDESIGNER") And sX2 <> "User defined" Then
        K = -1
        sX = "The Papersize should be 'User defined' - (see your Printer Preferences)" & vbNewLine
      End If

      ' The next three checks are only warnings: Yes carries on, while No ends validation at once
      ' with ExitOkay False. Printer names are upper-cased before comparing, but the paper size
      ' tests are case-sensitive.
      If UCase(sX1) = "TD-4420TN" And sX2.Contains("USER") = False Then
        sX = "The Papersize is normally 'USER' - (see your Printer Preferences)" & vbNewLine
        sTxt = sX & vbNewLine & "    Do you want to continue?"
        N = MsgBox(sTxt, MsgBoxStyle.YesNo, "")
        If N = MsgBoxResult.No Then
          ExitOkay = False
          Exit Sub
        End If
      End If

      If (UCase(sX1) = "TD-4" Or UCase(sX1) = "TD-4410TN") And sX2.Contains("RD") = False Then
        sX = "The Papersize is normally something like 'RD 76mm' - (see your Printer Preferences)" & vbNewLine
        sTxt = sX & vbNewLine & "    Do you want to continue?"
        N = MsgBox(sTxt, MsgBoxStyle.YesNo, "")
        If N = MsgBoxResult.No Then
          ExitOkay = False
          Exit Sub
        End If
      End If

      If sX2.Contains("A4") Then
        sX = "Normally the Papersize should be something like 'RD 76mm' or 'User defined' - (see your Printer Preferences)" & vbNewLine
        sTxt = sX & vbNewLine & "    Do you want to continue?"
        N = MsgBox(sTxt, MsgBoxStyle.YesNo, "")
        If N = MsgBoxResult.No Then
          ExitOkay = False
          Exit Sub
        End If
      End If

      ' Indent must be 0 to 100 and gap 10 to 100, so a gap of 5 fails. A failing gap message
      ' replaces a failing indent message, since both write sX.
      LabelIndent = CShort(Val(TxtIndent.Text))
      If LabelIndent < 0 Or LabelIndent > 100 Then
        K = -1
        sX = "The Label Indent should be less that 100" & vbNewLine
      End If

      LabelGap = CShort(Val(TxtGap.Text))
      If LabelGap < 10 Or LabelGap > 100 Then
        K = -1
        sX = "The Label Gap should be greater than zero and less that 100" & vbNewLine
      End If

      LabelBCWidth = CShort(Val(TxtBCWidth.Text))
      LabelBCHeight = CShort(Val(TxtBCHeight.Text))

      ' A barcode height or width under 10 only warns, because a label may have no barcode.
      If LabelBCWidth < 10 Or LabelBCHeight < 10 Then
        sX = "Normally the Barcode should have Height and Width (unless the label doesbn't have a Barcode)" & vbNewLine
        sTxt = sX & vbNewLine & "    Do you want to continue?"
        N = MsgBox(sTxt, MsgBoxStyle.YesNo, "")
        If N = MsgBoxResult.No Then
          ExitOkay = False
          Exit Sub
        End If
      End If

      ' Hard errors are reported after the warnings, so a user who answers Yes to every warning
      ' can still be stopped here.
      If K = -1 Then
        sTxt = sX & vbNewLine & "  Please adjust your settings."
        N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "")
        ExitOkay = False
        Exit Sub
      End If
    End If
    ' Set only when every check above has passed.
    LabelSetupValuesChecked = -1

  End Sub

  ''' <summary>
  ''' Copies every control into the shared label variables. Line assignments are rebuilt from
  ''' scratch: all six slots are cleared, then each box with a positive number writes its detail
  ''' name into that slot through SetLineDetails, with N and sTxt passed as shared values.
  ''' </summary>
  Private Sub CopyDetails()

    ' If neither alignment option is checked, LblAlignment keeps its previous value.
    If OptLeft.Checked Then LblAlignment = "L"
    If OptCentre.Checked Then LblAlignment = "C"

    LblsPerRow = CShort(Val(TxtPerRow.Text))
    LblsPerCol = CShort(Val(TxtPerColumn.Text))
    LblHeight = CSng(Val(TxtLblHeight.Text))
    LblWidth = CSng(Val(TxtLblWidth.Text))
    LabelPaperSizeWidth = CShort(Val(TxtPSWidth.Text))
    LabelPaperSizeHeight = CShort(Val(TxtPSHeight.Text))
    LblFontSize = CShort(Val(TxtFontSize.Text))
    If ChkFontBold.Checked Then LblFontBold = True Else LblFontBold = False

    LabelLineDetail1 = ""
    LabelLineDetail2 = ""
    LabelLineDetail3 = ""
    LabelLineDetail4 = ""
    LabelLineDetail5 = ""
    LabelLineDetail6 = ""

    N = CInt(Val(TxtItemNbr.Text))
    If N > 0 Then
      sTxt = "ItemNbr"
      SetLineDetails()
    End If

    N = CInt(Val(TxtItemName.Text))
    If N > 0 Then
      sTxt = "ItemName"
      SetLineDetails()
    End If

    N = CInt(Val(TxtItemPrice.Text))
    If N > 0 Then
      sTxt = "ItemPrice"
      SetLineDetails()
    End If

    N = CInt(Val(TxtCL1.Text))
    If N > 0 Then
      sTxt = "CL1"
      SetLineDetails()
    End If

    N = CInt(Val(TxtCL2.Text))
    If N > 0 Then
      sTxt = "CL2"
      SetLineDetails()
    End If

    N = CInt(Val(TxtCL3.Text))
    If N > 0 Then
      sTxt = "CL3"
      SetLineDetails()
    End If

    N = CInt(Val(TxtFld1.Text))
    If N > 0 Then
      sTxt = "FLD1"
      SetLineDetails()
    End If


    N = CInt(Val(TxtFld2.Text))
    If N > 0 Then
      sTxt = "FLD2"
      SetLineDetails()
    End If

    N = CInt(Val(TxtFld3.Text))
    If N > 0 Then
      sTxt = "FLD3"
      SetLineDetails()
    End If

    N = CInt(Val(TxtTxt1.Text))
    If N > 0 Then
      sTxt = "Text1"
      SetLineDetails()
      LabelText1 = TxtText1.Text
    End If

    N = CInt(Val(TxtTxt2.Text))
    If N > 0 Then
      sTxt = "Text2"
      SetLineDetails()
      LabelText2 = TxtText2.Text
    End If

    If LabelFormat = 1 Then LabelLineDetail4 = "Barcode"
    If LabelFormat = 2 Then LabelLineDetail2 = "Barcode"


    ' An empty source means no barcode. Matching uses the combo's displayed text, so these strings
    ' must equal the items added in the Load handler.
    LabelBarCodeSource = ""
    N = CmbBarcode.SelectedIndex

    If LabelBarCodeSource = "" Then LabelBarCodeSource = ""
    If CmbBarcode.Text = "Item Number" Then LabelBarCodeSource = "ItemNbr"
    If CmbBarcode.Text = "Custom Field 1" Then LabelBarCodeSource = "FLD1"
    If CmbBarcode.Text = "Custom Field 2" Then LabelBarCodeSource = "FLD2"
    If CmbBarcode.Text = "Custom Field 3" Then LabelBarCodeSource = "FLD3"

    ' Remembering this format lets the next load read its file.
    LastLabelFormatUsed = LabelFormat
    LabelFormatName = TxtName.Text

    LabelXLColumnWidth = CSng(Val(TxtXLWidth.Text))
    LabelXLRowHeight = CSng(Val(TxtXLHeight.Text))
    LabelXLRowIncrement = CShort(Val(TxtXLRowIncr.Text))
    LabelXLLineIncrement = CShort(Val(TxtXLLineIncr.Text))
    LabelPrinterName = TxtPrinterName.Text
    LabelPaperSize = TxtPaperSize.Text

    If OptStandard.Checked Then LabelPrinterType = "S" Else LabelPrinterType = "L"
    LabelGap = CShort(Val(TxtGap.Text))
    LabelIndent = CShort(Val(TxtIndent.Text))
    LabelBCHeight = CShort(Val(TxtBCHeight.Text))
    LabelBCWidth = CShort(Val(TxtBCWidth.Text))
    If ChkPriceIncl.Checked Then LabelPriceInclusive = True Else LabelPriceInclusive = False

  End Sub

  ''' <summary>
  ''' Stores sTxt in the line slot numbered N; any N outside 1 to 6 is ignored. Callers set N and
  ''' sTxt before calling.
  ''' </summary>
  Private Sub SetLineDetails()
    If N = 1 Then LabelLineDetail1 = sTxt
    If N = 2 Then LabelLineDetail2 = sTxt
    If N = 3 Then LabelLineDetail3 = sTxt
    If N = 4 Then LabelLineDetail4 = sTxt
    If N = 5 Then LabelLineDetail5 = sTxt
    If N = 6 Then LabelLineDetail6 = sTxt
  End Sub

  ''' <summary>
  ''' Reverse of SetLineDetails: puts line number N into the box for the detail named sTxt. The
  ''' format's reserved barcode line is skipped, so 'Barcode' never reaches a detail box, and an
  ''' unknown name changes no box.
  ''' </summary>
  Private Sub ShowLineDetails()
    If LabelFormat = 1 And N = 4 Then Exit Sub
    If LabelFormat = 2 And N = 2 Then Exit Sub

    If sTxt = "ItemNbr" Then TxtItemNbr.Text = CStr(N)
    If sTxt = "ItemName" Then TxtItemName.Text = CStr(N)
    If sTxt = "ItemPrice" Then TxtItemPrice.Text = CStr(N)
    If sTxt = "CL1" Then TxtCL1.Text = CStr(N)
    If sTxt = "CL2" Then TxtCL2.Text = CStr(N)
    If sTxt = "CL3" Then TxtCL3.Text = CStr(N)

    If sTxt = "FLD1" Then TxtFld1.Text = CStr(N)
    If sTxt = "FLD2" Then TxtFld2.Text = CStr(N)
    If sTxt = "FLD3" Then TxtFld3.Text = CStr(N)

    If sTxt = "Text1" Then
      TxtTxt1.Text = CStr(N)
      TxtText1.Text = LabelText1
    End If
    If sTxt = "Text2" Then
      TxtTxt2.Text = CStr(N)
      TxtText2.Text = LabelText2
    End If

  End Sub

  Private Sub PrefLabels_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    ' Loads the last format's file so the shared variables hold its settings before SetUpValues
    ' copies them to the controls.
    If LastLabelFormatUsed > 0 Then
      If LastLabelFormatUsed = 1 Then ReadLabelFile1()
      If LastLabelFormatUsed = 2 Then ReadLabelFile2()
      If LastLabelFormatUsed = 3 Then ReadLabelFile3()
    End If

    ' Item order matters: SetUpValues picks the custom fields by index 2 to 4, and CopyDetails
    ' matches these exact texts.
    CmbBarcode.Items.Clear()
    CmbBarcode.Items.Add("No Barcode")
    CmbBarcode.Items.Add("Item Number")
    CmbBarcode.Items.Add("Custom Field 1")
    CmbBarcode.Items.Add("Custom Field 2")
    CmbBarcode.Items.Add("Custom Field 3")

    ' SetUpValues sets SettingUpLabelValues, so the change event raised when the combo text is set
    ' below is swallowed instead of saving and reloading.
    SetUpValues()

    CmbFormat.Items.Clear()
    CmbFormat.Items.Add("Format 1")
    CmbFormat.Items.Add("Format 2")
    CmbFormat.Items.Add("Format 3")

    ' A format of 0 means none is chosen: use the last format used, or else format 1.
    If LabelFormat = 0 Then
      If LastLabelFormatUsed > 0 Then
        LabelFormat = LastLabelFormatUsed
      Else
        LabelFormat = 1
      End If
    End If
    ' Converts the 1-based format to a combo index; values out of range fall back to index 0, so
    ' format 5 shows 'Format 1'.
    N = LabelFormat - 1
    If N < 0 Or N > 3 Then N = 0

    CmbFormat.Text = CStr(CmbFormat.Items(N))
    CmbFormat.Enabled = True

    If LabelFormat = 1 Then TxtBarcode.Text = "4"
    If LabelFormat = 2 Then TxtBarcode.Text = "2"
    If LabelFormat = 3 Then TxtBarcode.Text = ""
    PrintBarcodeLineNbr()  '(adjust fields that apply)
  End Sub

  Private Sub CmdNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNotes.Click
    LabelNotes.ShowDialog()
  End Sub

  Private Sub Label35_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label35.Click

  End Sub

  ''' <summary>
  ''' Copies the shared variables to the controls and fills in defaults for unset values: left
  ''' alignment, font size 12, paper A4, spreadsheet width 40 and height 15, and increments of 10.
  ''' Detail boxes are blanked first and then refilled from the six line slots, so a detail not on
  ''' any line shows empty.
  ''' </summary>
  Public Sub SetUpValues()

    SettingUpLabelValues = True
    TxtName.Text = LabelFormatName

    ' Any alignment other than L, C or R becomes L; R is kept but checks no option here.
    If LblAlignment <> "L" And LblAlignment <> "C" And LblAlignment <> "R" Then LblAlignment = "L"
    If LblAlignment = "L" Then OptLeft.Checked = True
    If LblAlignment = "C" Then OptCentre.Checked = True
    If LblFontSize = 0 Then LblFontSize = 12
    TxtFontSize.Text = Str(LblFontSize)
    If LblFontBold Then ChkFontBold.Checked = True Else ChkFontBold.Checked = False
    TxtPerRow.Text = CStr(LblsPerRow)
    TxtPerColumn.Text = CStr(LblsPerCol)
    TxtLblHeight.Text = Str(LblHeight)
    TxtLblWidth.Text = Str(LblWidth)
    TxtPSWidth.Text = CStr(LabelPaperSizeWidth)
    TxtPSHeight.Text = CStr(LabelPaperSizeHeight)
    If LabelPaperSize = "" Then LabelPaperSize = "A4"
    TxtPaperSize.Text = LabelPaperSize
    If LabelXLColumnWidth > 0 Then
      TxtXLWidth.Text = CStr(LabelXLColumnWidth)
    Else
      TxtXLWidth.Text = "40"
    End If
    If LabelXLRowHeight > 0 Then
      TxtXLHeight.Text = CStr(LabelXLRowHeight)
    Else
      TxtXLHeight.Text = "15"
    End If
    If LabelXLRowIncrement > 0 Then TxtXLRowIncr.Text = CStr(LabelXLRowIncrement) Else TxtXLRowIncr.Text = "10"
    If LabelXLLineIncrement > 0 Then TxtXLLineIncr.Text = CStr(LabelXLLineIncrement) Else TxtXLLineIncr.Text = "10"

    TxtItemNbr.Text = ""
    TxtItemName.Text = ""
    TxtItemPrice.Text = ""
    TxtCL1.Text = ""
    TxtCL2.Text = ""
    TxtCL3.Text = ""
    TxtFld1.Text = ""
    TxtFld2.Text = ""
    TxtFld3.Text = ""
    TxtTxt1.Text = ""
    TxtText1.Text = ""
    TxtTxt2.Text = ""
    TxtText2.Text = ""

    sTxt = LabelLineDetail1 : N = 1
    If sTxt <> "" Then ShowLineDetails()

    sTxt = LabelLineDetail2 : N = 2
    If sTxt <> "" Then ShowLineDetails()

    sTxt = LabelLineDetail3 : N = 3
    If sTxt <> "" Then ShowLineDetails()

    sTxt = LabelLineDetail4 : N = 4
    If sTxt <> "" Then ShowLineDetails()

    sTxt = LabelLineDetail5 : N = 5
    If sTxt <> "" Then ShowLineDetails()

    sTxt = LabelLineDetail6 : N = 6
    If sTxt <> "" Then ShowLineDetails()

    If LabelPriceInclusive Then ChkPriceIncl.Checked = True Else ChkPriceIncl.Checked = False

    ' Defaults to no barcode. Item Number is chosen by its text and the custom fields by list
    ' index 2 to 4.
    CmbBarcode.Text = "No Barcode"
    If LabelBarCodeSource = "ItemNbr" Then CmbBarcode.Text = "Item Number"
    If LabelBarCodeSource = "FLD1" Then CmbBarcode.Text = CStr(CmbBarcode.Items(2))
    If LabelBarCodeSource = "FLD2" Then CmbBarcode.Text = CStr(CmbBarcode.Items(3))
    If LabelBarCodeSource = "FLD3" Then CmbBarcode.Text = CStr(CmbBarcode.Items(4))

    If LabelFormat = 1 Then TxtBarcode.Text = "4"
    If LabelFormat = 2 Then TxtBarcode.Text = "2"
    If LabelFormat = 3 Then TxtBarcode.Text = ""

    ' Standard is the default; the label option is checked only for type L.
    OptStandard.Checked = True
    If LabelPrinterType = "L" Then OptLabel.Checked = True

    TxtPrinterName.Text = LabelPrinterName
    TxtPaperSize.Text = LabelPaperSize
    TxtGap.Text = CStr(LabelGap)
    TxtIndent.Text = CStr(LabelIndent)
    TxtBCWidth.Text = CStr(LabelBCWidth)
    TxtBCHeight.Text = CStr(LabelBCHeight)

  End Sub

  ''' <summary>
  ''' Saves the current settings to the open format's file, switches LabelFormat to the chosen item,
  ''' then loads that format's file into the shared variables and the controls. No validation runs
  ''' on this path. The call raised during load only clears SettingUpLabelValues and returns.
  ''' </summary>
  Public Sub CmbFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFormat.SelectedIndexChanged
    If SettingUpLabelValues Then SettingUpLabelValues = False : Exit Sub
    CopyDetails()
    If LabelFileOpen = 1 Then WriteLabelFile1()
    If LabelFileOpen = 2 Then WriteLabelFile2()
    If LabelFileOpen = 3 Then WriteLabelFile3()

    If CmbFormat.Text = "Format 1" Then LabelFormat = 1
    If CmbFormat.Text = "Format 2" Then LabelFormat = 2
    If CmbFormat.Text = "Format 3" Then LabelFormat = 3

    If LabelFormat = 1 Then ReadLabelFile1()
    If LabelFormat = 2 Then ReadLabelFile2()
    If LabelFormat = 3 Then ReadLabelFile3()
    SetUpValues()
    SettingUpLabelValues = 0
    PrintBarcodeLineNbr()
  End Sub

  ''' <summary>
  ''' Shows the format's fixed barcode line: 4 for format 1, 2 for format 2, and blank for format 3,
  ''' which has no barcode.
  ''' </summary>
  Private Sub PrintBarcodeLineNbr()
    If LabelFormat = 1 Then TxtBarcode.Text = "4"
    If LabelFormat = 2 Then TxtBarcode.Text = "2"
    If LabelFormat = 3 Then TxtBarcode.Text = ""

  End Sub
  ''' <summary>
  ''' Standard printing enables paper dimensions and the spreadsheet group. The label type instead
  ''' enables indent, gap and barcode size, which validation checks only for that type.
  ''' </summary>
  Private Sub OptStandard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptStandard.CheckedChanged
    If OptStandard.Checked Then
      ExcelGroupBox.Enabled = True
      TxtPSWidth.Enabled = True
      TxtPSHeight.Enabled = True
      Label43.Enabled = False
      Label44.Enabled = False
      TxtIndent.Enabled = False
      TxtGap.Enabled = False
      TxtBCWidth.Enabled = False
      TxtBCHeight.Enabled = False
      If TxtPaperSize.Text = "" Then TxtPaperSize.Text = "A4"
    Else
      ExcelGroupBox.Enabled = False
      TxtPSWidth.Enabled = False
      TxtPSHeight.Enabled = False
      Label43.Enabled = True
      Label44.Enabled = True
      TxtIndent.Enabled = True
      TxtGap.Enabled = True
      TxtBCWidth.Enabled = True
      TxtBCHeight.Enabled = True

    End If
  End Sub

  ''' <summary>
  ''' Escape closes without saving; F1 opens the help file at this form's context id.
  ''' </summary>
  Private Sub PrefLabels_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
    If e.KeyCode = System.Windows.Forms.Keys.F1 Then
      HelpIDAllocate.AssignHelpID(HelpContextID)
      HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
    End If
  End Sub
End Class
