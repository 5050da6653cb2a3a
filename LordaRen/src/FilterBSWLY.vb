''' <summary>
''' Edits print options held in shared variables. On load it copies the flags and UseJobLevel into
''' checkboxes and a level list. OK writes them back as -1 or 0, sets PrintLevel to 1 to 4 and sets
''' ExitOkay True, while cancel or Escape closes with ExitOkay False. The two percentage boxes
''' exclude each other.
''' </summary>
Public Class FilterBSWLY

    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Exit_Renamed.Click
        If ChkNoHdg.Checked Then
            ' -1 is the Visual Basic True value, so the flag works in the And test below.
            NoLevelHeadings = -1
            NoTotals = -1
        Else
            NoLevelHeadings = 0
            NoTotals = 0
        End If
        If ChkRound.CheckState = Windows.Forms.CheckState.Checked Then
            RoundWhole = -1
        Else
            RoundWhole = 0
        End If
        If ChkAccountPC.Checked Then ShowAccPercent = -1 Else ShowAccPercent = 0
        If ChkYTDPC.Checked Then ShowPercent = -1 Else ShowPercent = 0
        PrintLevel = CmbLevel.SelectedIndex + 1
        ' With nothing selected the index is -1, giving PrintLevel 0, which falls back to 4.
        If PrintLevel < 1 Or PrintLevel > 4 Then PrintLevel = 4
        ' Hiding headers is only allowed at level 4. Otherwise the form stays open after the
        ' message, whichever button is pressed.
        If NoLevelHeadings And PrintLevel < 4 Then
            sTxt = "If you wish to have no Account Headers please use Level 4" & vbCrLf
            sTxt = sTxt & "   If you want a Print Level less than 4 you will need to include Account Headers"
            N = MsgBox(sTxt, vbOKCancel, "Account Headers")
        Else
            ExitOkay = True
            Me.Close()
        End If
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub FilterBSWLY_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If NoLevelHeadings Then ChkNoHdg.Checked = True Else ChkNoHdg.Checked = False
        If RoundWhole Then ChkRound.Checked = True Else ChkRound.Checked = False
        If ShowAccPercent Then ChkAccountPC.Checked = True Else ChkAccountPC.Checked = False
        If ShowPercent Then ChkYTDPC.Checked = True Else ChkYTDPC.Checked = False
        CmbLevel.Items.Clear()
        CmbLevel.Items.Add("Level 1")
        CmbLevel.Items.Add("Level 2")
        CmbLevel.Items.Add("Level 3")
        CmbLevel.Items.Add("Level 4")
        ' UseJobLevel 2 selects index 1, "Level 2". Values outside 1 to 4 select Level 4.
        N = UseJobLevel - 1
        If N < 0 Or N > 3 Then N = 3
        CmbLevel.Text = CmbLevel.Items(N)
    End Sub

    Private Sub ChkAccountPC_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkAccountPC.CheckedChanged
        ' Only one percentage option may be on. Unchecking the other box fires its handler, which
        ' then does nothing.
        If ChkAccountPC.Checked Then ChkYTDPC.Checked = False
    End Sub

    Private Sub ChkYTDPC_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkYTDPC.CheckedChanged
        If ChkYTDPC.Checked Then ChkAccountPC.Checked = False
    End Sub

    Private Sub FilterBSWLY_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = Keys.F1 Then
            ' The help ID is assigned before the help file is opened at that context.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
