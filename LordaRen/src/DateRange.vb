' A dialog that collects a reporting date range, checks it, and works out the financial year that
' the range falls in. The caller sets OnlyFromNeeded or OnlyToNeeded before showing it, and Load
' then disables the box that is not needed and restores the last typed dates. Each box's
' Validating handler fills in a missing year or day and normalises the text, and pressing Enter
' runs that handler directly. CmdOkay_Click rechecks both dates, fills the public date fields and
' several shared globals, and sets ExitOkay. Load starts ExitOkay as False, so closing by Cancel
' or Escape reads as a cancel.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class DateRange
	Inherits System.Windows.Forms.Form
	Public AnyDateRange As Short
	''' <summary>
	''' When nonzero, the From box is skipped. The To box is used for both ends, and FromDateX ends
	''' up as the financial year start.
	''' </summary>
	Public OnlyFromNeeded As Short 'Only need starting date
	Public OnlyToNeeded As Short 'Only need date to which results are run
	Public FromDateX As String
	Public ToDateX As String
	''' <summary>
	''' StartFinancialYear and EndFinancialYear are outputs built by CmdOkay_Click in the Windows
	''' date order, e.g. 01/07/2023 for a July start in DMY.
	''' </summary>
	Public StartFinancialYear As String
	Public EndFinancialYear As String
    ''' <summary>
    ''' Set by Load to "/" plus the characters of Today from position 9. With a date like 15/03/2023
    ''' this gives "/23", which is appended to entries typed as day and month only.
    ''' </summary>
    Dim ThisYearAddon As String

	Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
		Dim SelYear, FiscalMonth, FiscalYear As Short
		Dim YearText, StartFiscalMonth, YearMonth As String
		Dim FromDate, Frommonth, ToDate, Tomonth As String
		Dim XFromDate, XToDate As String
		Dim FromYearMonth As String
		Dim CheckedDate As String
		Dim SS As String
		' ExitOkay starts True and any failed check clears it. The form only closes if it is still
		' True at the end.
		ExitOkay = True
        If UseCalendarYear Then FirstMonthForReporting = 1 Else FirstMonthForReporting = FirstMonthFromMYOB
		XFromDate = ""
		XToDate = ""
		SS = ""
		If OnlyToNeeded = 0 Then
			XFromDate = TxtFromDate.Text
			CheckTheDate(XFromDate, CheckedDate)
			If CheckedDate <> "" Then
				FromDateX = CheckedDate
			Else
				ExitOkay = False
			End If
		Else
			' With only a To date wanted, both ends start from the To box, so the range checks
			' below compare the date with itself.
			FromDateX = TxtToDate.Text
		End If
		sX = FromDateX
		sFromDate = FromDateX
		If WinDateFormat = "DMY" Then
			FlipDateNZ(sX)
		Else
			FlipDateUS(sX)
		End If
		' The code below treats the flipped string as year-first: its first four characters are
		' compared with two-digit year plus month, and characters 3 to 4 are read as the month.
		FromDate = sX
		If OnlyFromNeeded = 0 Then
			XToDate = TxtToDate.Text
			CheckTheDate(XToDate, CheckedDate)
			If CheckedDate <> "" Then
				ToDateX = CheckedDate
			Else
				ExitOkay = False
			End If
		Else
			ToDateX = TxtFromDate.Text
		End If
		sX = ToDateX
		sToDate = ToDateX
		If WinDateFormat = "DMY" Then
			FlipDateNZ(sX)
		Else
			FlipDateUS(sX)
		End If
		ToDate = sX
        If RTrim(ToDate) = "" Or RTrim(FromDate) = "" Then ExitOkay = False
        ' Val compares the flipped strings numerically, so a To date earlier than the From date
        ' fails.
        If Val(ToDate) < Val(FromDate) Then ExitOkay = False
        If Not ExitOkay Then Exit Sub
        If AnyTwelveMonths And OnlyToNeeded = 0 And OnlyFromNeeded = 0 Then
            ' The month count is inclusive: 1 Jan to 31 Dec gives 11 + 1 = 12 and passes, while 1
            ' Jan to 1 Jan of the next year gives 13 and fails. The steps below still run, but the
            ' form stays open.
            N = DateDiff(DateInterval.Month, CDate(sFromDate), CDate(sToDate)) + 1
            If N > 12 Then
                iMsgR = MsgBox("You have more than 12 months in the date range", vbCritical, "Error in dates")
                ExitOkay = False
            End If
        End If
		FiscalYear = CurrentYear
		' This is the month before the fiscal start, wrapping 0 to 12. A January start therefore
		' compares against December.
		FiscalMonth = FirstMonthForReporting - 1 : If FiscalMonth = 0 Then FiscalMonth = 12
		StartFiscalMonth = CStr(FiscalMonth)
		If Len(StartFiscalMonth) = 1 Then StartFiscalMonth = "0" & StartFiscalMonth
        N = 0
        ' This steps forward from CurrentYear until the From year-month is at or before the month
        ' that ends that year's fiscal year, then takes the start month of that fiscal year.
        ' Example with a July start, CurrentYear 2023 and From 2311: "2311" > "2306", so it moves
        ' to 2024, where "2311" <= "2406", giving SS = "2307". CurrentYear is the earliest year
        ' tried.
        Do
            YearText = VB.Right(CStr(FiscalYear), 2)
            YearMonth = YearText & StartFiscalMonth
            FromYearMonth = Mid(FromDate, 1, 4)
            If FromYearMonth <= YearMonth Then
                FiscalYear -= 1
                FiscalMonth += 1 : If FiscalMonth = 13 Then
                    FiscalMonth = 1
                    FiscalYear += 1
                End If
                YearText = VB.Right(CStr(FiscalYear), 2)
                StartFiscalMonth = CStr(FiscalMonth)
                If Len(StartFiscalMonth) = 1 Then StartFiscalMonth = "0" & StartFiscalMonth
                SS = YearText & StartFiscalMonth
                Exit Do
            End If
            FiscalYear += 1
            N += 1
            ' After 11 years without a match it gives up. SS stays empty, so YY and SelYear below
            ' come out as 0 and 2000, and the form does not close.
            If N > 10 Then
                ExitOkay = False
                Exit Do
            End If
        Loop
        FiscalMonth = FirstMonthForReporting - 1 : If FiscalMonth = 0 Then FiscalMonth = 12
        StartFiscalMonth = CStr(FiscalMonth)
        If Len(StartFiscalMonth) = 1 Then StartFiscalMonth = "0" & StartFiscalMonth
        YY = Val(VB.Left(SS, 2))
        MM = Val(Mid(SS, 3))
        MM -= 1
        ' Twelve increments from MM - 1 land on the fiscal year's last month, so YY becomes the
        ' year it ends in. For "2307", MM runs 7 to 12 and then wraps to 6 with YY = 24. For
        ' "2301", MM ends at 12 with YY unchanged.
        For I = 1 To 12
            MM += 1 : If MM > 12 Then
                YY += 1
                MM = 1
            End If
        Next
        YearText = CStr(YY)
        YearMonth = YearText & StartFiscalMonth
        ' SelectedMonth is the month of the To date, taken from characters 3 to 4 of its flipped
        ' form.
        SelYear = 2000 + YY : SelectedYear = SelYear : SelectedMonth = Mid(ToDate, 3, 2)

        'Next get start date and end date for columnar reports
        FiscalYear = SelYear
        ' A fiscal year that does not start in January begins in the calendar year before SelYear.
        If FirstMonthForReporting > 1 Then FiscalYear -= 1
        YearText = CStr(FiscalYear)
        StartFiscalMonth = CStr(FirstMonthForReporting)
        If Len(StartFiscalMonth) = 1 Then StartFiscalMonth = "0" & StartFiscalMonth
		SS = "01"
		If WinDateFormat = "DMY" Then
			StartFinancialYear = SS & "/" & StartFiscalMonth & "/" & YearText
		Else
			StartFinancialYear = StartFiscalMonth & "/" & SS & "/" & YearText
		End If
		If OnlyToNeeded <> 0 Then
			FromDateX = StartFinancialYear
		End If
		YearText = CStr(SelYear)
		' This gives the last fiscal month: 7 + 11 = 18 wraps to 6, and a January start gives 12.
		' Its day count comes from MthDays.
		N = FirstMonthForReporting + 11
		If N > 12 Then N = N - 12
		StartFiscalMonth = CStr(N)
        If Len(StartFiscalMonth) = 1 Then StartFiscalMonth = "0" & StartFiscalMonth
        SS = CStr(MthDays(N))
		If WinDateFormat = "DMY" Then
			EndFinancialYear = SS & "/" & StartFiscalMonth & "/" & YearText
		Else
			EndFinancialYear = StartFiscalMonth & "/" & SS & "/" & YearText
		End If
		' The raw typed texts are kept so that the next Load can refill the boxes.
		LastEnteredFromDate = TxtFromDate.Text
		LastEnteredToDate = TxtToDate.Text
		' OnlyFromNeeded is reset on every OK, so a caller that needs it must set it again before
		' each showing.
		OnlyFromNeeded = 0
		DateTypedIn = -1
		If ExitOkay Then
			Me.Close()
		End If
	End Sub

	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub DateRange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Cleared here so that closing without a successful OK reports a cancel.
        ExitOkay = False
        If LastEnteredFromDate <> "" Then TxtFromDate.Text = LastEnteredFromDate
        If LastEnteredToDate <> "" Then TxtToDate.Text = LastEnteredToDate
		Label2.Text = DateRangeLabelText
		LblEnter.Visible = False
		If OnlyToNeeded <> 0 Then
			TxtFromDate.Enabled = False
			' Disabled boxes are greyed with &HE0E0E0, and enabled ones are set back to white.
			TxtFromDate.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
			LblEnter.Visible = True
		Else
			TxtFromDate.Enabled = True
            TxtFromDate.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            If DateRangeLabelText = "" Then Label2.Text = "Enter the dates you require"
		End If
		If OnlyFromNeeded <> 0 Then
			TxtToDate.Enabled = False
			TxtToDate.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
		Else
            TxtToDate.Enabled = True
            TxtToDate.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            If DateRangeLabelText = "" Then Label2.Text = "Enter the dates you require"
        End If
        If UseCalendarYear <> 0 Then ChkCalendarDate.Checked = True Else ChkCalendarDate.Checked = False
        ThisYearAddon = "/" & VB.Mid(Today, 9)
        ' A custom prompt in DateRangeLabelText applies to one showing only.
        DateRangeLabelText = ""
    End Sub
    Private Sub DateRange_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Close()
    End Sub

    Private Sub TxtFromDate_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtFromDate.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim LValue As String
        Dim NN As Short = 0
        LValue = TxtFromDate.Text
        If LValue <> "" Then
            For I = 1 To Len(LValue)
                ' Exactly one separator (dot, slash or dash) means day and month only, so the
                ' current year suffix is added. "15/3" becomes "15/3/23".
                If Mid(LValue, I, 1) = "." Or Mid(LValue, I, 1) = "/" Or Mid(LValue, I, 1) = "-" Then NN += 1
            Next
            If NN = 1 Then LValue &= ThisYearAddon
            sX = LValue
            BadDate = False
            If WinDateFormat = "DMY" Then FixdateNZ(sX, BadDate)
            If Not BadDate Then
                ' FixdateNZ only runs for DMY, but CheckDate runs for every format. Either one
                ' failing sets BadDate.
                If Not CheckDate(sX) Then BadDate = True
            End If
            If BadDate Then
                ' The reply to the prompt goes into the box as typed. It is not checked here, but
                ' CmdOkay_Click checks it again through CheckTheDate.
                LValue = InputBox("Please enter the correct date", "Date error")
            Else
                LValue = sX : FromDateX = sX
            End If

            TxtFromDate.Text = LValue
        End If
        ' Cancel is written back unchanged, so focus can always leave the box.
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub TxtToDatex_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtToDate.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Cancel As Short
        If KeyAscii = 13 Then
            ' Enter validates the To box and then runs OK at once, so it submits the dialog.
            TxtToDate_Validating((TxtToDate), New System.ComponentModel.CancelEventArgs(Cancel <> 0))
            CmdOkay_Click(CmdOkay, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Public Sub TxtToDate_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TxtToDate.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim LValue As String
        Dim NN As Short = 0
        LValue = TxtToDate.Text
        If LValue = "" Then
            If OnlyToNeeded <> 0 Then
                'Make To Date today
                If WinDateFormat = "DMY" Then
                    ' DateString is month-day-year with dashes, so the DMY branch takes the day
                    ' from position 4 and the month from the start.
                    LValue = VB.Mid(DateString, 4, 2) & "/" & VB.Left(DateString, 2) & "/" & VB.Mid(DateString, 7, 4)
                Else
                    LValue = VB.Mid(DateString, 1, 2) & "/" & VB.Mid(DateString, 4, 2) & "/" & VB.Mid(DateString, 7, 4)
                End If
            Else
                ' An empty To box takes the From text, giving a one-day range.
                LValue = TxtFromDate.Text
            End If
        End If
        For I = 1 To Len(LValue)
            If Mid(LValue, I, 1) = "." Or Mid(LValue, I, 1) = "/" Or Mid(LValue, I, 1) = "-" Then NN += 1
        Next
        If NN = 1 Then LValue &= ThisYearAddon
        sX = LValue
        ' One or two characters are read as a day in the From date's month. With FromDateX
        ' "01/03/2023", typing "5" gives "05/03/2023" and typing "15" gives "15/03/2023". This
        ' assumes FromDateX starts with a two-digit day.
        If Len(sX) = 1 Then sX = "0" & sX & VB.Mid(FromDateX, 3) 'same month
        If Len(sX) = 2 Then sX &= VB.Mid(FromDateX, 3) 'same month
        BadDate = False
        If WinDateFormat = "DMY" Then FixdateNZ(sX, BadDate)
        If Not BadDate Then
            If Not CheckDate(sX) Then BadDate = True
        End If
        If BadDate Then
            TxtToDate.Text = InputBox("Please enter the correct date", "Date error")
        Else
            TxtToDate.Text = sX : ToDateX = sX
        End If

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub ChkCalendarDate_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCalendarDate.CheckedChanged
        If ChkCalendarDate.Checked = True Then
            ' UseCalendarYear uses -1 for on and 0 for off. CmdOkay_Click derives
            ' FirstMonthForReporting from it again, so the checkbox state wins.
            UseCalendarYear = -1
            FirstMonthForReporting = 1
        Else
            UseCalendarYear = 0
            FirstMonthForReporting = FirstMonthFromMYOB
        End If
    End Sub
    Private Sub TxtFromDatex_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtFromDate.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Cancel As Short
        If KeyAscii = 13 Then
            TxtFromDate_Validating((TxtFromDate), New System.ComponentModel.CancelEventArgs(Cancel <> 0))
            ' Enter in the From box moves on to the To box, unless the To box is not wanted.
            If OnlyFromNeeded = 0 Then TxtToDate.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub DateRange_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape clears ExitOkay before closing, so the caller sees a cancel.
            ExitOkay = False
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
			HelpIDAllocate.AssignHelpID(HelpContextID)
			HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

End Class
