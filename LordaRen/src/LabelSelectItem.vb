' Lets the user tick inventory items to print labels for, pick one of three label formats, and set
' how many labels to skip and how many to print per item. Results go into shared module-level
' values (AryTBItemSelected, LabelsToSkip, LabelsPerItem, LabelFormat), and ExitOkay tells the
' caller whether to go ahead. Load fills the checked list and loads the last-used format's
' settings. OK first checks the format's settings with CheckExistingValues, then the user's
' choices, and for printer type "S" the PrintOptions dialog must also leave ExitOkay True.
Option Strict Off
Option Explicit On
Public Class LabelSelectItem
    Inherits System.Windows.Forms.Form
    Dim iListNbr As Short
    Dim iList1Named As Short
    Dim iList2Named As Short
    Dim iList3Named As Short

    Private Sub FilterLBLSkip_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Cleared on every load, so the OK handler always runs CheckExistingValues.
        LabelSetupValuesChecked = 0
        MaxTBItems = TotItemSub
        ' Items use indexes 1 to TotItemSub, and index 0 stays unused.
        ReDim AryTBItemSelected(MaxTBItems)
        LstGroup.Items.Clear()

        For ArySub = 1 To CInt(TotItemSub)
            sX = InvItemCode(ArySub) & Space(3) & InvItemName(ArySub)
            ' The CLstItem keeps the item's array index, so the OK handler can map a checked row
            ' back to AryTBItemSelected; code "A12" and name "Widget" show as "A12   Widget".
            LstGroup.Items.Add(New CLstItem(sX, ArySub))
            AryTBItemSelected(ArySub) = 0
        Next ArySub

        ' Needs TotItemSub of at least 1, since row 0 is read.
        LstGroup.Text = LstGroup.Items.Item(0).ToString

        ' Reloads the last-used format so that LabelFormatName and the layout values match that
        ' format.
        If LastLabelFormatUsed > 0 Then
            If LastLabelFormatUsed = 1 Then ReadLabelFile1()
            If LastLabelFormatUsed = 2 Then ReadLabelFile2()
            If LastLabelFormatUsed = 3 Then ReadLabelFile3()
            LblName.Text = LabelFormatName
        End If

        CmbFormat.Items.Clear()
        CmbFormat.Items.Add("Format 1")
        CmbFormat.Items.Add("Format 2")
        CmbFormat.Items.Add("Format 3")

        ' A LabelFormat of 0 means no format has been chosen yet, so it falls back to the
        ' last-used format, or else Format 1.
        If LabelFormat = 0 Then
            If LastLabelFormatUsed > 0 Then
                LabelFormat = LastLabelFormatUsed
            Else
                LabelFormat = 1
            End If
        End If

        ' Maps the format number to its combo row, for example LabelFormat 2 gives N = 1, which
        ' shows "Format 2".
        N = LabelFormat - 1
        If N < 0 Or N > 3 Then N = 0
        CmbFormat.Text = CStr(CmbFormat.Items.Item(N))
        TxtPerItem.Text = " 1"

        ' For printer type "L" the skip box is hidden, and its value is only range-checked for
        ' type "S".
        If LabelPrinterType = "L" Then
            Label1.Hide()
            TxtSkipNo.Hide()
        End If

    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click

        ExitOkay = False

        ' CheckExistingValues sets ExitOkay, and if it is False the form stays open so the
        ' settings can be fixed.
        If Not LabelSetupValuesChecked Then
            CheckExistingValues()
            If Not ExitOkay Then Exit Sub
        End If

        NbrSelected = 0
        For I = 0 To LstGroup.Items.Count - 1
            If LstGroup.GetItemChecked(I) = True Then
                sItem = LstGroup.Items.Item(I)
                ItemSub = sItem.ItemID
                AryTBItemSelected(ItemSub) = True
                NbrSelected = NbrSelected + 1
            End If
        Next I

        If NbrSelected = 0 Then
            iMsgR = MsgBox("Please select one or more Items or Cancel", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Val returns 0 for blank or non-numeric text, so an empty box means no labels are
        ' skipped.
        LabelsToSkip = Val(TxtSkipNo.Text)
        If LabelPrinterType = "S" Then

            If LabelsToSkip < 0 Or LabelsToSkip > 20 Then
                iMsgR = MsgBox("The number of Labels to skip is not valid", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' Val ignores the leading space of the default " 1", and the accepted range is 1 to 20.
        LabelsPerItem = Val(TxtPerItem.Text)

        If LabelsPerItem < 1 Or LabelsPerItem > 20 Then
            iMsgR = MsgBox("The number of Labels per Item should be lass than 21", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Combo rows 0 to 2 map to formats 1 to 3.
        LabelFormat = CmbFormat.SelectedIndex + 1

        If LabelPrinterType = "S" Then
            ' The form closes only if ExitOkay is still True after this dialog returns.
            PrintOptions.ShowDialog()
            If Not ExitOkay Then Exit Sub
        End If

        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click

        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        ' Stores the current format so that, after LabelPrefs closes, the same format's file is
        ' read again.
        LastLabelFormatUsed = LabelFormat

        LabelPrefs.ShowDialog()

        If LastLabelFormatUsed = 1 Then ReadLabelFile1()
        If LastLabelFormatUsed = 2 Then ReadLabelFile2()
        If LastLabelFormatUsed = 3 Then ReadLabelFile3()

        LblName.Text = LabelFormatName

        If LabelFormat = 1 Then CmbFormat.Text = "Format 1"
        If LabelFormat = 2 Then CmbFormat.Text = "Format 2"
        If LabelFormat = 3 Then CmbFormat.Text = "Format 3"

    End Sub

    ''' <summary>
    ''' Any failing check sets K to -1 and overwrites sX, so only the last failure is reported; if
    ''' width and height are both 0, the message says "Label Height = 0".
    ''' </summary>
    Private Sub CheckExistingValues()

        K = 0
        sX = ""
        ExitOkay = False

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

        ' Paper width and height must each be between 10 and 300 inclusive.
        If LabelPaperSizeWidth < 10 Or LabelPaperSizeWidth > 300 Then
            K = -1
            sX = "Invalid Paper Size"
        End If

        If LabelPaperSizeHeight < 10 Or LabelPaperSizeHeight > 300 Then
            K = -1
            sX = "Invalid Paper Size"
        End If

        If LabelPrinterType = "L" Then
            If LabelPaperSize = "" Then
                K = -1
                sX = "Paper Size is required"
            End If
            If LabelPrinterName = "" Then
                K = -1
                sX = "Paper Size is required"
            End If

            ' The barcode-size warning appears only for printer type "L", and answering No stops
            ' without a second message.
            If LabelBCWidth < 10 Or LabelBCHeight < 10 Then
                sX = "Normally the Barcode should have Height and Width (unless the label doesbn't have a Barcode)" & vbCrLf
                sTxt = sX & vbCrLf & "    Do you want to continue?"
                N = MsgBox(sTxt, MsgBoxStyle.YesNo, "")
                ' Yes falls through to the failure check
                ' below.
                If N = MsgBoxResult.No Then
                    ExitOkay = False
                    Exit Sub
                End If
            End If
        End If

        If K = -1 Then
            sTxt = "Further setup required." & vbCrLf
            sTxt = sTxt & sX & vbCrLf & vbCrLf
            sTxt &= vbCrLf & "  Please adjust your settings."
            N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "Settings not complete")
            ExitOkay = False
            Return
        End If

        ExitOkay = True

    End Sub

    Private Sub CmbFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbFormat.SelectedIndexChanged

        ' Picking a format reloads that format's file and shows its name.
        LabelFormat = CmbFormat.SelectedIndex + 1
        If LabelFormat = 1 Then ReadLabelFile1()
        If LabelFormat = 2 Then ReadLabelFile2()
        If LabelFormat = 3 Then ReadLabelFile3()

        LblName.Text = LabelFormatName

    End Sub

    Private Sub FilterLBLSkip_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Escape cancels in the same way as the Cancel button.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If

        If e.KeyCode = Keys.F1 Then
            ' F1 gets a help context ID and opens that topic in the help file.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub

End Class
