' Report-option dialog that loads shared report flags into its check boxes and option buttons,
' keeps the percent-column box enabled or disabled to match the loading boxes, and writes the
' choices back when accepted. The shared flags mix Booleans with integers that use -1 for on and 0
' for off. Accepting writes every flag first, then opens PrintOptions modally, and closes only if
' ExitOkay is true afterwards. Cancel and Escape set ExitOkay to False and close.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Friend Class FilterJBPLS
    Inherits System.Windows.Forms.Form

    Private Sub ChkLoading_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkLoading.CheckStateChanged
        If ChkLoading.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' With loading off, percent columns are re-enabled only for these two report numbers;
            ' for any other report the box keeps its current enabled state.
            If AllCommonStuff.RptNo = "JBPLS" Or AllCommonStuff.RptNo = "CTPLS" Then
                ChkPercent.Enabled = True
            End If
        Else
            If ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                ChkPercent.Enabled = False
            End If
        End If
    End Sub

    Private Sub ChkNoDisplay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkNoDisplay.CheckStateChanged
        ' Percent columns are allowed when loading is off, or when loading is on but hidden. For
        ' example, loading checked and no-display unchecked disables the box.
        If ChkLoading.CheckState = System.Windows.Forms.CheckState.Checked Then
            If ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Checked Then
                ChkPercent.Enabled = True
            Else
                ChkPercent.Enabled = False
            End If
        Else
            ChkPercent.Enabled = True
        End If
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Callers read ExitOkay False as a cancelled dialog.
        AllCommonStuff.ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        If ChkCents.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeCents = True
        Else
            IncludeCents = False
        End If

        If ChkLoading.CheckState = System.Windows.Forms.CheckState.Checked Then
            UseLoadFactor = True
        Else
            UseLoadFactor = False
        End If

        If ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Checked Then
            NoDisplayLoading = -1
        Else
            NoDisplayLoading = 0
        End If

        If ChkPercent.Checked Then
            ' This repeats the enable rule, so a box left checked while disabled has no effect.
            ' For example, loading checked, no-display unchecked and percent checked gives
            ' IncludePercentCols = False.
            If ChkLoading.CheckState = System.Windows.Forms.CheckState.Unchecked Or ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Checked Then
                IncludePercentCols = True
            Else
                IncludePercentCols = False
            End If
        Else
            IncludePercentCols = False
        End If

        ' The sense is inverted: a checked box means subtotals are kept, so ExcludeSubTotals
        ' becomes 0.
        If ChkSubTot.Checked Then
            ExcludeSubTotals = 0
        Else
            ExcludeSubTotals = -1
        End If

        ' With Option Strict Off, CheckState converts to an integer, so any state other than
        ' Unchecked counts as true.
        If ChkNewJobPage.CheckState Then
            NewPageFlag = -1
        Else
            NewPageFlag = 0
        End If

        If ChkCons.CheckState = System.Windows.Forms.CheckState.Checked Then
            Consolidate = -1
        Else
            Consolidate = 0
        End If

        If ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked Then
            CombineSubCodes = -1
        Else
            CombineSubCodes = 0
        End If

        If OptYTD.Checked = True Then
            PrintYTD = True
        Else
            PrintYTD = False
        End If

        If OptLastYear.Checked = True Then
            PrintPLSLastYear = -1
        Else
            PrintPLSLastYear = 0
        End If

        If OptNoCol.Checked = True Then
            NoSecondColumn = -1
        Else
            NoSecondColumn = 0
        End If

        ' PrintLevel is set before the modal PrintOptions dialog opens. That dialog's result in
        ' ExitOkay decides whether this form closes or stays open for more edits.
        PrintLevel = 4
        PrintOptions.ShowDialog()

        If Not ExitOkay Then
            Exit Sub
        End If

        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub FilterJBPLS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

        ' Only exactly -1 checks the box; any other value, including other nonzero values, leaves
        ' it unchecked.
        If Consolidate = -1 Then
            ChkCons.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkCons.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Here and below, a flag counts as true when it is nonzero.
        If CombineSubCodes Then
            ChkCombine.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkCombine.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludeCents Then
            ChkCents.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkCents.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If UseLoadFactor Then
            ChkLoading.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkLoading.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If NoDisplayLoading Then
            ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNoDisplay.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludePercentCols Then
            ChkPercent.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkPercent.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If ExcludeSubTotals = 0 Then
            ChkSubTot.Checked = True
        Else
            ChkSubTot.Checked = False
        End If

        ' When the flag is zero there is no else branch, so the box keeps the state it had before
        ' loading.
        If NewPageFlag Then
            ChkNewJobPage.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If (Not PrintYTD) And (Not PrintPLSLastYear) Then
            NoSecondColumn = -1
        End If

        If PrintYTD Then
            OptYTD.Checked = True
        Else
            OptYTD.Checked = False
        End If

        If PrintPLSLastYear Then
            OptLastYear.Checked = True
        Else
            OptLastYear.Checked = False
        End If

        If NoSecondColumn Then
            OptNoCol.Checked = True
        Else
            OptNoCol.Checked = False
        End If

        HelpIDAllocate.AssignHelpID((1487))
        HelpContextID = HelpContextID

    End Sub

    Private Sub FilterJBPLS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like Command1 and cancels the dialog.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            AllCommonStuff.ExitOkay = False
            Me.Close()
        End If

        ' Handle PF1 - Help
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The F1 key registers the current shared context and opens that topic from the shared
            ' help file with HH_HELP_CONTEXT.
            HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If
    End Sub

End Class
