' Dialog for choosing an optional second-level custom group and a spaces setting. Level1GroupNbr
' and UserSpaces must be set before showing it, because the load handler reads them. Loading fills
' CmbList2 from the shared custom-list arrays, putting a " None Required" entry first. On exit the
' chosen group's ItemID goes into Level2GroupNbr and the checkbox into UserSpaces, and ExitOkay
' tells the caller whether to use them. Command1 and Escape close with ExitOkay False.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Friend Class FilterTALVILIXList
	Inherits System.Windows.Forms.Form
    Public Level1GroupNbr As Short

    Public Level2GroupNbr As Short

    Public UserExclude As String

    Public UserIdents As String

    Public UserNeed2nd As String

    Public UserSecondLevel As String

    Public UserSpaces As String

    Private Sub CmdOpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOpt.Click

        FilterTALVILIX2.ShowDialog()

    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        N = CmbList2.SelectedIndex

        ' Index 0 is the " None Required" entry and -1 means no selection, so both give 0;
        ' selecting index 2 gives that item's ItemID.
        If N < 1 Then
            Level2GroupNbr = 0
        Else
            sItem = CType(CmbList2.Items(CmbList2.SelectedIndex), CLstItem)
            Level2GroupNbr = CShort(sItem.ItemID)
        End If

        If ChkSpaces.Checked Then
            UserSpaces = "Y"
        Else
            UserSpaces = ""
        End If
        ExitOkay = True
        Me.Close()

    End Sub

    Private Sub FilterTALVILIXList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.CenterScreen
        Dim Level2Count As Short
        Dim AlreadyDone As Short

        Level2Count = 0

        For I = 1 To TotListSub
            sXName = CustomListName(I)

            ' Only group-type lists are offered, and the group already used as level 1 is left
            ' out.
            If CustomListType(I) = GroupType And CustomListNbr(I) <> Level1GroupNbr Then  'Only want groups
                AlreadyDone = 0
                'Dont add if already added
                For K = 1 To CmbList2.Items.Count - 1
                    If CmbList2.Items.Item(K).ToString = sXName Then
                        AlreadyDone = -1
                        Exit For
                    End If
                Next K

                If AlreadyDone <> -1 Then
                    ' The placeholder is added once, just before the first group, so it always
                    ' sits at index 0.
                    If Level2Count = 0 Then
                        CmbList2.Items.Add(" None Required")
                    End If

                    CmbList2.Items.Add(New CLstItem(CustomListName(I), CInt(CustomListNbr(I))))
                    Level2Count = Level2Count + 1
                End If
            End If
        Next I

        If Level2Count > 0 Then
            CmbList2.Text = CType(CmbList2.Items.Item(0), String)
        Else
            ' With no groups the combo stays empty, so Exit gets index -1 and sets Level2GroupNbr
            ' to 0.
            iMsgR = CShort(MsgBox("No Custom Lists available for second level", MsgBoxStyle.OKOnly))
            Label2.Enabled = False
            CmbList2.Enabled = False
        End If

        ' Only "Y" checks the box; any other value, including empty, unchecks it.
        If UserSpaces = "Y" Then
            ChkSpaces.CheckState = CheckState.Checked
        Else
            ChkSpaces.CheckState = CheckState.Unchecked
        End If

    End Sub
    Private Sub FilterTALVILIXList_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then ExitOkay = False : Me.Close()
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub
End Class
