' A modal options dialog for a report: it collects a column type (actual, budget, or both) and
' several yes/no flags, some kept in public fields and some in shared globals. On load it copies
' the current values into the controls. On confirm it writes the controls back, forces printer
' output and opens PrintOptions. It closes only if that dialog leaves ExitOkay true; otherwise it
' stays open for further changes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class FilterBFTRD
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds "A", "B" or "AB". The load handler treats an empty value the same as "AB".
    ''' </summary>
    Public ColType As String
    ''' <summary>
    ''' Like TwelveCols and NewPageFlag, this uses the VB convention of -1 for true and 0 for false,
    ''' so it can be tested directly in an If.
    ''' </summary>
    Public TradingOnly As Short
    Public TwelveCols As Short

    Private Sub CmdAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAccounts.Click
        TradingAcs.ShowDialog()
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        ' A false ExitOkay tells the caller that the options were abandoned.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        PrintToPrinter = -1 'Force to printer
        PrintToFile = 0 'never to file
        ' Only one option button can be checked, so exactly one of these three assignments takes
        ' effect.
        If OptAct.Checked = True Then ColType = "A"
        If OptBgt.Checked = True Then ColType = "B"
        If OptActBgt.Checked = True Then ColType = "AB"
        If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
            NewPageFlag = -1
        Else
            NewPageFlag = 0
        End If
        If ChkOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
            TradingOnly = -1
        Else
            TradingOnly = 0
        End If
        ' When "AB" is chosen, Chk12Cols has been forced checked and disabled, so TwelveCols
        ' always ends up -1 for "AB".
        If Chk12Cols.CheckState = System.Windows.Forms.CheckState.Checked Then
            TwelveCols = -1
        Else
            TwelveCols = 0
        End If
        If ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Checked Then
            FilterTRDAC.IncludeOccupancy = True
        Else
            FilterTRDAC.IncludeOccupancy = False
        End If
        If ChkSeparate.CheckState = System.Windows.Forms.CheckState.Checked Then
            ShowSeparateGP = True
        Else
            ShowSeparateGP = False
        End If
        ' PrintOptions sets ExitOkay itself. If it comes back false, this form stays open with the
        ' chosen values already stored.
        PrintOptions.ShowDialog()
        If ExitOkay = False Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterBFTRD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen

        'Sets Colum type option button up

        If ColType = "" Or ColType = "AB" Then
            OptActBgt.Checked = True
        ElseIf ColType = "A" Then
            OptAct.Checked = True
            If TwelveCols Then
                Chk12Cols.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Chk12Cols.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        ElseIf ColType = "B" Then
            OptBgt.Checked = True
            If TwelveCols Then
                Chk12Cols.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                Chk12Cols.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

        ' IncludeOccupancy belongs to the FilterTRDAC form, so this option is shared with it
        ' rather than kept on this form.
        If FilterTRDAC.IncludeOccupancy Then
            ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If NewPageFlag Then
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If TradingOnly Then
            ChkOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If ShowSeparateGP Then
            ChkSeparate.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkSeparate.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Registers this form's help context so that the F1 handler below opens the right topic.
        HelpIDAllocate.AssignHelpID(1630)
        HelpContextID = HelpContextID
    End Sub

    Private Sub OptAct_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptAct.CheckedChanged
        ' Checked is read through late binding on an Object, which compiles only because Option
        ' Strict is Off.
        Dim Value As Boolean
        Value = eventSender.Checked 'Doesn't want to recognise real eventsender type, so use old-stylee
        ' CheckedChanged fires on both the button losing and gaining its check, so only the newly
        ' selected button goes on.
        If Value = False Then Exit Sub

        ' This re-enables the box that "AB" disabled, but leaves it checked, so the user must
        ' clear it by hand.
        Chk12Cols.Enabled = True
    End Sub
    Private Sub OptActBgt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptActBgt.CheckedChanged
        Dim Value As Boolean
        Value = eventSender.Checked 'Doesn't want to recognise real eventsender type, so use old-stylee
        If Value = False Then Exit Sub
        If OptActBgt.Checked Then
            Chk12Cols.CheckState = System.Windows.Forms.CheckState.Checked
            Chk12Cols.Enabled = False
        Else
            Chk12Cols.CheckState = System.Windows.Forms.CheckState.Unchecked
            Chk12Cols.Enabled = True
        End If

    End Sub

    Private Sub OptBgt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBgt.CheckedChanged
        Dim Value As Boolean
        Value = eventSender.Checked 'Doesn't want to recognise real eventsender type, so use old-stylee
        If Value = False Then Exit Sub

        Chk12Cols.Enabled = True
    End Sub
    Private Sub FilterBFTRD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form without touching ExitOkay, so the caller sees whatever value it
        ' already held.
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F1 Then ' display Help for this form

            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
