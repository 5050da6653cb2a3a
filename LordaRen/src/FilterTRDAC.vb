''' <summary>
''' Dialog for choosing report layout and print settings: which period columns, which variance
''' columns, which budget comparison column, and a set of on/off flags. The load handler copies
''' shared settings (YTDFormat, VarianceCol, BudgetColDiff, BudgetFigsNR and the Boolean flags) into
''' the controls, and the Exit_Renamed click handler writes the controls back with the reverse
''' mapping, so the two must stay in step. After saving, that handler opens PrintOptions and closes
''' this form only if ExitOkay is true afterwards; Cancel and Escape clear ExitOkay and close.
''' Smaller handlers keep ChkGrossInc and OptBoth from being chosen together, and rewrite the period
''' captions when ChkBgtNR changes.
''' </summary>
Friend Class FilterTRDAC
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public settings that the load handler reads into check boxes and the OK handler writes back;
    ''' IncludePCGrossInc and TradingOnly are Short, so assigning True stores -1.
    ''' </summary>
    Public IncludeOccupancy As Boolean
    Public IncludePCGrossInc As Short
    Public MinimiseGaps As Boolean
    Public RSPath As String
    Public RSFile As String
    Public TradingOnly As Short
    Public YearToDateOnly As Boolean

    ''' <summary>
    ''' Base captions for the three period options; a suffix naming the comparison source is
    ''' appended to each whenever ChkBgtNR is set or changes.
    ''' </summary>
    Dim SelPdText1 As String
    Dim SelPdText2 As String
    Dim SelPdText3 As String

    Private Sub ChkBgtNR_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkBgtNR.CheckStateChanged

        ' Sets BudgetFigsNR at once as well as on OK, so the shared flag follows the box even if
        ' the form is then cancelled.
        If ChkBgtNR.Checked Then
            sX = "(with Last Year)"
            OptSelPeriod.Text = SelPdText1 & sX
            OptSelPdYTD.Text = SelPdText2 & sX
            OptYTDOnly.Text = SelPdText3 & sX
            BudgetFigsNR = True
        Else
            sX = "(with Budgets)"
            OptSelPeriod.Text = SelPdText1 & sX
            OptSelPdYTD.Text = SelPdText2 & sX
            OptYTDOnly.Text = SelPdText3 & sX
            BudgetFigsNR = False
        End If
    End Sub

    Private Sub ChkGrossInc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkGrossInc.CheckStateChanged

        ' ChkGrossInc and OptBoth exclude each other: checking one disables the other, and the
        ' load and OK handlers also drop the gross-income flag when OptBoth is selected.
        If ChkGrossInc.CheckState = System.Windows.Forms.CheckState.Checked Then
            OptBoth.Enabled = False
        Else
            OptBoth.Enabled = True
        End If
    End Sub

    Private Sub CmdAccounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAccounts.Click
        TradingAcs.ShowDialog()
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        ' Signals abandonment through the shared ExitOkay flag; none of the OK handler's other
        ' settings are written on this path.
        ExitOkay = False
        Close()
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' An empty YTDFormat stands for the plain selected-period layout, which the load handler
        ' restores by leaving OptSelPeriod checked.
        YTDFormat = ""
        If OptSelPdYTD.Checked Then YTDFormat = "SPYTD"
        If OptYTDOnly.Checked Then YTDFormat = "YTDONLY"

        If ChkBgtNR.CheckState = System.Windows.Forms.CheckState.Checked Then
            BudgetFigsNR = True
        Else
            BudgetFigsNR = False
        End If

        ' If none of the four variance options is checked, VarianceCol keeps its earlier value.
        If OptVal.Checked Then
            VarianceCol = "V"
        ElseIf OptBoth.Checked Then 
            VarianceCol = "B"
        ElseIf OptPCent.Checked Then
            VarianceCol = "PC"
        ElseIf OptNoVar.Checked Then
            VarianceCol = "NR"
        End If

        ' Stored only when OptBoth is off, matching the check in the load handler, so a saved -1
        ' never coexists with VarianceCol "B".
        If Not (OptBoth.Checked) And ChkGrossInc.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludePCGrossInc = True
        Else
            IncludePCGrossInc = False
        End If

        If ChkLastYear.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeLastYear = True
        Else
            IncludeLastYear = False
        End If

        If ChkAbove100.CheckState = System.Windows.Forms.CheckState.Checked Then
            PercentAbove100 = True
        Else
            PercentAbove100 = False
        End If

        If ChkMinGaps.CheckState = System.Windows.Forms.CheckState.Checked Then
            MinimiseGaps = True
        Else
            MinimiseGaps = False
        End If

        If ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked Then
            NewPageFlag = True
        Else
            NewPageFlag = False
        End If

        If ChkPercents.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeVarPercent = True
        Else
            IncludeVarPercent = False
        End If

        If ChkOnly.CheckState = System.Windows.Forms.CheckState.Checked Then
            TradingOnly = True
        Else
            TradingOnly = False
        End If

        If ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Checked Then
            IncludeOccupancy = True
        Else
            IncludeOccupancy = False
        End If

        If ChkSeparate.Checked Then
            ShowSeparateGP = True
        Else
            ShowSeparateGP = False
        End If

        If ChkConsolidate.Checked Then
            Consolidate = True
        Else
            Consolidate = False
        End If

        ' Codes 0 to 4 for the budget comparison column; the load handler maps the same numbers
        ' back to the same option buttons.
        If OptAnnualBgt.Checked Then BudgetColDiff = 1
        If OptRemainingBgt.Checked Then BudgetColDiff = 2
        If OptRemainingAct.Checked Then BudgetColDiff = 3
        If OptLastYr.Checked Then BudgetColDiff = 4
        If OptNoAnnual.Checked Then BudgetColDiff = 0

        TradingNotRqd = 0
        If ChkNotRqd.CheckState = System.Windows.Forms.CheckState.Checked Then TradingNotRqd = True

        ' PrintAcNbrs is cleared before PrintOptions opens, so each print run starts with it at
        ' zero.
        PrintAcNbrs = 0
        PrintOptions.ShowDialog()
        ' Closes only if ExitOkay is true once PrintOptions returns; otherwise this form stays
        ' open with the settings already saved, so the user can adjust them and press OK again.
        If ExitOkay Then
            ExitOkay = True
            Close()
        End If
    End Sub

	Private Sub FilterTRDAC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

        ' Each base caption ends in a space so the appended suffix reads cleanly, e.g. "Year to
        ' Date only (with Budgets)".
        SelPdText1 = "Last month and Selected period "
        SelPdText2 = "Selected Period and Year to Date "
        SelPdText3 = "Year to Date only "

        ' OptSelPeriod is the default; a YTDFormat other than "SPYTD" or "YTDONLY", including
        ' empty, leaves it selected.
        OptSelPeriod.Checked = True
        If YTDFormat = "SPYTD" Then OptSelPdYTD.Checked = True
        If YTDFormat = "YTDONLY" Then OptYTDOnly.Checked = True

        ' OptVal is checked first so that a VarianceCol matching none of the four codes still
        ' leaves one variance option selected.
        OptVal.Checked = True
        If VarianceCol = "PC" Then
            OptPCent.Checked = True
        ElseIf VarianceCol = "B" Then
            OptBoth.Checked = True
        ElseIf VarianceCol = "V" Then
            OptVal.Checked = True
        ElseIf VarianceCol = "NR" Then
            OptNoVar.Checked = True
        End If

        ' Captions are set here directly because the CheckStateChanged handler runs only when the
        ' box's state actually changes.
        If BudgetFigsNR = True Then
            ChkBgtNR.Checked = True
            sX = "(with Last Year)"
            OptSelPeriod.Text = SelPdText1 & sX
            OptSelPdYTD.Text = SelPdText2 & sX
            OptYTDOnly.Text = SelPdText3 & sX
        Else
            ChkBgtNR.Checked = False
            sX = "(with Budgets)"
            OptSelPeriod.Text = SelPdText1 & sX
            OptSelPdYTD.Text = SelPdText2 & sX
            OptYTDOnly.Text = SelPdText3 & sX
        End If

        ' Boolean and Short mix bitwise here: with OptBoth off, Not False is -1, and -1 And -1
        ' gives -1, which is nonzero, so the box is checked; with OptBoth on, Not True is 0, so
        ' the box is cleared whatever IncludePCGrossInc holds.
        If 0 <> (Not (OptBoth.Checked) And IncludePCGrossInc) Then
            ChkGrossInc.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkGrossInc.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludeLastYear Then
            ChkLastYear.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkLastYear.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If PercentAbove100 Then
            ChkAbove100.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkAbove100.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If MinimiseGaps Then
            ChkMinGaps.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkMinGaps.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If NewPageFlag Then
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNewPage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludeVarPercent Then
            ChkPercents.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkPercents.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If TradingOnly Then
            ChkOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If IncludeOccupancy Then
            ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkOccupancy.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If ShowSeparateGP Then
            ChkSeparate.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkSeparate.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If Consolidate = True Then
            ChkConsolidate.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkConsolidate.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' A BudgetColDiff outside 0 to 4 checks none of these buttons, leaving whichever one the
        ' designer set.
        If BudgetColDiff = 0 Then OptNoAnnual.Checked = True
        If BudgetColDiff = 1 Then OptAnnualBgt.Checked = True
        If BudgetColDiff = 2 Then OptRemainingBgt.Checked = True
        If BudgetColDiff = 3 Then OptRemainingAct.Checked = True
        If BudgetColDiff = 4 Then OptLastYr.Checked = True

        If TradingNotRqd Then
            ChkNotRqd.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            ChkNotRqd.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

		HelpIDAllocate.AssignHelpID(HelpContextID)
		HelpContextID = HelpContextID
    End Sub

    Private Sub OptBoth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptBoth.CheckedChanged

        ' CheckedChanged fires for both checking and unchecking, so only the option becoming
        ' checked acts. Moving the selection to OptNoVar, OptPCent or OptVal re-enables
        ' ChkGrossInc through their own handlers.
        If eventSender.Checked Then
            If OptBoth.Checked Then
                ChkGrossInc.Enabled = False
            Else
                ChkGrossInc.Enabled = True
            End If
        End If
    End Sub

    Private Sub OptNoVar_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptNoVar.CheckedChanged

        If eventSender.Checked Then ChkGrossInc.Enabled = True
    End Sub

    Private Sub OptPCent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptPCent.CheckedChanged

        If eventSender.Checked Then ChkGrossInc.Enabled = True
    End Sub

    Private Sub OptVal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptVal.CheckedChanged

        If eventSender.Checked Then ChkGrossInc.Enabled = True
    End Sub


    Private Sub FilterTRDAC_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Escape behaves like Cancel, clearing ExitOkay so nothing downstream treats the form as
        ' confirmed.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Close()
        End If
        ' F1 refreshes the help context and opens the help file at that topic.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
