' Shows a dialog where the user picks a financial year and a start and/or end month, then turns
' those choices into date strings for a caller to read. SetUpMonths fills the month lists so they
' begin at the reporting year's first month and fills the year list. CmdOkay_Click maps the chosen
' list positions back to calendar months and years. It then builds FromDateX, ToDateX,
' StartFinancialYear and EndFinancialYear and checks the range. Its results and the remembered
' selections are kept in AllCommonStuff fields, which the next opening reads back. ExitOkay tells
' the caller whether the user confirmed a valid range.
Option Strict Off
Option Explicit On
Friend Class DateRangeMth
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Nonzero means true. They must be set before the form loads, because SetUpMonths reads them
    ''' to decide which month lists to fill and enable.
    ''' </summary>
    Public OnlyFromNeeded As Short
    Public OnlyToNeeded As Short
    ''' <summary>
    ''' Output, written only when CheckTheDate returns a non-empty date, so a failed conversion
    ''' keeps the earlier value.
    ''' </summary>
    Public FromDateX As String
    Public FirstMthIndex As Short
    Public LastMthIndex As Short
	
	''' <summary>
	''' Calendar number of the financial year's last month: 6 when the year starts in July, 12 for a
	''' calendar year.
	''' </summary>
	Public LastMth As Short
    Public ToDateX As String
    ''' <summary>
    ''' Built with a two-digit day and month in the WinDateFormat order, for example "01/07/2023"
    ''' for DMY.
    ''' </summary>
    Public StartFinancialYear As String
    Public EndFinancialYear As String

	''' <summary>
	''' Turns the selections into a start month mm with year FirstYrToProcess and an end month m
	''' with year ToYr, then builds the date strings. Each rule that fails clears ExitOkay, and the
	''' form closes only if no rule failed.
	''' </summary>
	Private Sub CmdOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOkay.Click
        Dim D, D2 As String
		
		Dim d0, d3 As String
		Dim d9 As String
		
		Dim YY, mm As Short
		Dim m, ToYr As Short
		Dim FirstYrToProcess As Short
		
		D = ""
		D2 = ""
		d3 = ""
		d0 = ""
		d9 = ""
        AllCommonStuff.ExitOkay = True
		
		FirstYrToProcess = 0
        If AllCommonStuff.UseCalendarYear Then
            AllCommonStuff.FirstMonthForReporting = 1
        Else
            AllCommonStuff.FirstMonthForReporting = AllCommonStuff.FirstMonthFromMYOB
        End If

        ' Index order matches the year list built in SetUpMonths, from CurrentYear + 3 down to
        ' CurrentYear - 2. Any other index leaves YY at zero.
        If CmbFinYear.SelectedIndex = 0 Then
            YY = AllCommonStuff.CurrentYear + 3
        ElseIf CmbFinYear.SelectedIndex = 1 Then 
            YY = AllCommonStuff.CurrentYear + 2
        ElseIf CmbFinYear.SelectedIndex = 2 Then
            YY = AllCommonStuff.CurrentYear + 1
        ElseIf CmbFinYear.SelectedIndex = 3 Then
            YY = AllCommonStuff.CurrentYear
        ElseIf CmbFinYear.SelectedIndex = 4 Then
            YY = AllCommonStuff.CurrentYear - 1
        ElseIf CmbFinYear.SelectedIndex = 5 Then
            YY = AllCommonStuff.CurrentYear - 2
        End If
		
        AllCommonStuff.SelectedYear = YY

        If OnlyToNeeded Then
            mm = AllCommonStuff.FirstMonthForReporting
            ' With only an end month wanted, the range starts at the first month of the financial
            ' year. If that month is after January, it falls in the previous calendar year: first
            ' month 7 with YY 2024 gives July 2023.
            If AllCommonStuff.FirstMonthForReporting > 1 Then FirstYrToProcess = YY - 1 Else FirstYrToProcess = YY
		End If

        '      Checking only the "From Date"
        If Not OnlyToNeeded Then
            FirstMthIndex = FromMth.SelectedIndex
            ' List position plus first month, wrapped. With first month 7, index 6 gives 13, which
            ' wraps to 1 (January).
            AllCommonStuff.iMth = FromMth.SelectedIndex + AllCommonStuff.FirstMonthForReporting
            If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth -= 12
            mm = AllCommonStuff.iMth
            ' Months 1..LastMth belong to the calendar year the financial year ends in. Later
            ' months belong to the year before: with LastMth 6, September of the year ending 2024
            ' is 2023.
            If AllCommonStuff.iMth >= 1 And AllCommonStuff.iMth <= LastMth Then FirstYrToProcess = YY Else FirstYrToProcess = YY - 1
		
		End If
		
        If Not OnlyFromNeeded Then
            LastMthIndex = ToMth.SelectedIndex
            ' Adjust month for check for first month
            If AllCommonStuff.AnyTwelveMonths Then
                ' Move along 12 months from the start month
                AllCommonStuff.iMth = ToMth.SelectedIndex + mm
                If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth -= 12
                m = AllCommonStuff.iMth
                ToYr = YY
                ' See if month selected is earlier or later in the year than the
                ' current month
                If m >= 1 And m <= LastMth Then            ' m could be current month
                    ToYr = YY
                    ' In a calendar year, an end month earlier than the start month means the
                    ' range began in the previous year.
                    If AllCommonStuff.FirstMonthForReporting = 1 And mm > m Then FirstYrToProcess -= 1
                ElseIf m >= LastMth Then 
                    ' An end month after LastMth falls in the earlier calendar year of the
                    ' financial year.
                    ToYr = YY - 1
                    If mm > m Or FirstYrToProcess > ToYr Then FirstYrToProcess -= 1
                End If
            Else
                ' Move along X months from the start (one year)
                If OnlyToNeeded Then mm = AllCommonStuff.FirstMonthForReporting
                ' Here ToMth still starts at FirstMonthForReporting, as SetUpMonths built it.
                AllCommonStuff.iMth = ToMth.SelectedIndex + AllCommonStuff.FirstMonthForReporting
                If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth -= 12
                m = AllCommonStuff.iMth
                ToYr = YY
                ' See if month selected is earlier or later in the year than the
                ' current month
                If m >= 1 And m <= LastMth Then            ' m could be current month
                    ToYr = YY
                Else
                    If m >= mm Then
                        ToYr = YY - 1
                        If FirstMthIndex > LastMthIndex Then FirstYrToProcess -= 1
                    End If
                End If

                ' Unless any range is allowed, the end must not come before the start within one
                ' financial year.
                If Not AllCommonStuff.AnyDateRange Then
                    If m < mm And m > LastMth Then AllCommonStuff.ExitOkay = False

                    If AllCommonStuff.FirstMonthForReporting = 1 Then
                        If m < mm Then AllCommonStuff.ExitOkay = False    ' Not selected a one year date range
                    Else
                        ' A start month in the later calendar part of the year (1..LastMth) needs
                        ' an end month in that same part and not before it. With first month 7,
                        ' Feb to Sep is rejected.
                        If mm >= 1 And mm <= LastMth Then    'i.e. start date > 01/01
                            If m < mm Then
                                AllCommonStuff.ExitOkay = False
                            End If
                        End If
                        If mm >= 1 And mm <= LastMth Then    'i.e. start date > 01/01
                            If m >= AllCommonStuff.FirstMonthForReporting And m <= 12 Then
                                AllCommonStuff.ExitOkay = False
                            End If
                        End If
                    End If
                End If
            End If
        End If

		
        If AllCommonStuff.ExitOkay Then
            ' Sets February in the shared MthDays table for the end year. Both the end date and
            ' the financial-year strings below read their last days from this table.
            If ToYr Mod 4 = 0 Then
                AllCommonStuff.MthDays(2) = 29
            Else
                AllCommonStuff.MthDays(2) = 28
            End If
            ' Day and month order follows the Windows setting. CheckTheDate is given D and returns
            ' its result in D2. For DMY, start month 7 and year 2023 give "01/7/2023".
            If AllCommonStuff.WinDateFormat = "DMY" Then
                D = "01/" & mm & "/" & FirstYrToProcess
            Else
                D = mm & "/01/" & FirstYrToProcess
            End If
            AllCommonStuff.CheckTheDate(D, D2)
            If D2 <> "" Then FromDateX = D2 ' Set returned date
		
            If AllCommonStuff.WinDateFormat = "DMY" Then
                ' The end date uses the last day of month m, and SelectedMonth is recorded only
                ' when the conversion succeeds.
                D = AllCommonStuff.MthDays(m) & "/" & m & "/" & ToYr
            Else
                D = m & "/" & AllCommonStuff.MthDays(m) & "/" & ToYr
            End If
            AllCommonStuff.CheckTheDate(D, D2)
            If D2 <> "" Then
                ToDateX = D2
                AllCommonStuff.SelectedMonth = m
            End If
        End If

        ' This covers the twelve months ending at m. With m 6 and ToYr 2024, M is 7 and the year
        ' drops to 2023, giving 01/07/2023 to 30/06/2024. With m 12, M wraps to 1 and the year
        ' stays, giving 01/01 to 31/12 of ToYr.
        If AllCommonStuff.AnyTwelveMonths Then
            AllCommonStuff.N = ToYr
            AllCommonStuff.M = m + 1
            If AllCommonStuff.M > 12 Then AllCommonStuff.M -= 12
            If AllCommonStuff.M > m Then AllCommonStuff.N -= 1
            d9 = AllCommonStuff.N
            d0 = AllCommonStuff.M
            If Len(d0) = 1 Then d0 = "0" & d0
            d3 = "01"
            If AllCommonStuff.WinDateFormat = "DMY" Then
                StartFinancialYear = d3 & "/" & d0 & "/" & d9
            Else
                StartFinancialYear = d0 & "/" & d3 & "/" & d9
            End If
		
            d9 = ToYr
            AllCommonStuff.N = m
            d0 = AllCommonStuff.N
            If Len(d0) = 1 Then d0 = "0" & d0
            d3 = AllCommonStuff.MthDays(AllCommonStuff.N)
            If AllCommonStuff.WinDateFormat = "DMY" Then
                EndFinancialYear = d3 & "/" & d0 & "/" & d9
            Else
                EndFinancialYear = d0 & "/" & d3 & "/" & d9
            End If
        Else
            ' Otherwise this is the whole financial year ending in YY. First month 7 with YY 2024
            ' gives 01/07/2023 to 30/06/2024.
            AllCommonStuff.N = YY
            If AllCommonStuff.FirstMonthForReporting > 1 Then AllCommonStuff.N -= 1
            d9 = AllCommonStuff.N
            d0 = AllCommonStuff.FirstMonthForReporting
            If Len(d0) = 1 Then d0 = "0" & d0
            d3 = "01"
            If AllCommonStuff.WinDateFormat = "DMY" Then
                StartFinancialYear = d3 & "/" & d0 & "/" & d9
            Else
                StartFinancialYear = d0 & "/" & d3 & "/" & d9
            End If
		
            d9 = YY
            ' First month plus 11, wrapped, is the financial year's last month (LastMth).
            AllCommonStuff.N = AllCommonStuff.FirstMonthForReporting + 11
            If AllCommonStuff.N > 12 Then AllCommonStuff.N -= 12
            d0 = AllCommonStuff.N
            If Len(d0) = 1 Then d0 = "0" & d0
            d3 = AllCommonStuff.MthDays(AllCommonStuff.N)
            If AllCommonStuff.WinDateFormat = "DMY" Then
                EndFinancialYear = d3 & "/" & d0 & "/" & d9
            Else
                EndFinancialYear = d0 & "/" & d3 & "/" & d9
            End If
        End If
		
        If AllCommonStuff.ExitOkay Then
            ' A start and end in different calendar years is rejected when the end month lies in
            ' the earlier part of the financial year and any range is not allowed.
            If Not OnlyToNeeded And ToYr <> FirstYrToProcess Then
                If AllCommonStuff.AnyDateRange = 0 And m > LastMth Then AllCommonStuff.ExitOkay = False ' Not selected a one year date range
            End If
        End If
		
        ' These are stored so SetUpMonths can restore the selections the next time the form opens.
        AllCommonStuff.RememberFirstMonthIndex = FirstMthIndex
        AllCommonStuff.RememberLastMonthIndex = LastMthIndex
        AllCommonStuff.N = AllCommonStuff.SelectedMonth
        AllCommonStuff.DateTypedIn = 0

        ' On failure the form stays open with ExitOkay False. This handler shows no message.
        If AllCommonStuff.ExitOkay Then
            Me.Close()
        End If
		
	End Sub
	
	''' <summary>
	''' Closes with ExitOkay False, so the caller treats the dialog as cancelled.
	''' </summary>
	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        AllCommonStuff.ExitOkay = False
		Me.Close()
	End Sub
	
	''' <summary>
	''' Setting Checked can raise ChkCalendarDate_CheckedChanged, which also calls SetUpMonths
	''' before the call at the end of this handler.
	''' </summary>
	Private Sub DateRangeMth_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.StartPosition = FormStartPosition.CenterScreen
        If AllCommonStuff.UseCalendarYear Then
            AllCommonStuff.FirstMonthForReporting = 1
            ChkCalendarDate.Checked = True
        Else
            AllCommonStuff.FirstMonthForReporting = AllCommonStuff.FirstMonthFromMYOB
            ChkCalendarDate.Checked = False
        End If
        If AllCommonStuff.DateRangeLabelText <> "" Then Label2.Text = AllCommonStuff.DateRangeLabelText
        ' The custom label text is used for one opening only. Clearing it lets later openings keep
        ' the default.
        AllCommonStuff.DateRangeLabelText = ""

        SetUpMonths()
	End Sub
	
	''' <summary>
	''' Rebuilds the month and year lists for the current FirstMonthForReporting and restores
	''' earlier selections. The load handler and the calendar check box both call it.
	''' </summary>
	Private Sub SetUpMonths()
        If AllCommonStuff.FirstMonthForReporting > 1 Then LastMth = AllCommonStuff.FirstMonthForReporting - 1 Else LastMth = AllCommonStuff.FirstMonthForReporting + 11
        AllCommonStuff.L = LastMth
		FromMth.Items.Clear()
        ToMth.Items.Clear()
        CmbFinYear.Items.Clear()
		
        ' L starts at LastMth and is moved on before each use, so the first item is the first
        ' reporting month. With LastMth 6 the list runs July to June, and with 12 it wraps to
        ' January first.
        For AllCommonStuff.I = 1 To 12
            AllCommonStuff.L += 1
            If AllCommonStuff.L = 13 Then AllCommonStuff.L = 1
            FromMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
            If Not OnlyFromNeeded Then ToMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
        Next 
        AllCommonStuff.sX = FromMth.Items(1)

        FirstMthIndex = AllCommonStuff.RememberFirstMonthIndex
        If FirstMthIndex > 0 Then
            FromMth.Text = FromMth.Items(FirstMthIndex)
        Else
            FromMth.Text = FromMth.Items(0)
        End If
		
        If AllCommonStuff.SelectedMonth > 0 Then
            ' Turns a month number into a list position: SelectedMonth 3 with first month 7 gives
            ' -4 + 12 = 8, which is March.
            AllCommonStuff.iNbr = AllCommonStuff.SelectedMonth - AllCommonStuff.FirstMonthForReporting
            If AllCommonStuff.iNbr < 0 Then AllCommonStuff.iNbr += 12
            If Not OnlyFromNeeded Then ToMth.Text = ToMth.Items(AllCommonStuff.iNbr)
        Else
            If Not OnlyFromNeeded Then ToMth.Text = ToMth.Items(AllCommonStuff.RememberLastMonthIndex)
        End If
		
        ' Six year labels named after LastMth, in the same order that CmdOkay_Click uses to map
        ' index to YY.
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear + 3
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear + 2
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear + 1
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear - 1
        CmbFinYear.Items.Add(AllCommonStuff.sX)
        AllCommonStuff.sX = "Year ending " & AllCommonStuff.Months(LastMth) & " " & AllCommonStuff.CurrentYear - 2
        CmbFinYear.Items.Add(AllCommonStuff.sX)

        ' A remembered year outside these six selects the last item.
        If AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear + 3 Then
            CmbFinYear.Text = CmbFinYear.Items(0)
        ElseIf AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear + 2 Then
            CmbFinYear.Text = CmbFinYear.Items(1)
        ElseIf AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear + 1 Then
            CmbFinYear.Text = CmbFinYear.Items(2)
        ElseIf AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear Then
            CmbFinYear.Text = CmbFinYear.Items(3)
        ElseIf AllCommonStuff.SelectedYear = AllCommonStuff.CurrentYear - 1 Then
            CmbFinYear.Text = CmbFinYear.Items(4)
        Else
            CmbFinYear.Text = CmbFinYear.Items(5)
        End If

        ' ExitOkay stays False until CmdOkay_Click succeeds, so any other way of closing reads as
        ' cancelled.
        AllCommonStuff.ExitOkay = False
		
        ' The list that is not needed is disabled and shaded grey.
        If OnlyFromNeeded Then
            FromMth.Enabled = True
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            ToMth.Enabled = False
        ElseIf OnlyToNeeded Then 
            ToMth.Enabled = True
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            FromMth.Enabled = False
        Else
            FromMth.Enabled = True
            FromMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
		
            ToMth.Enabled = True
            ToMth.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            Label2.Text = "Select the dates you require"
		End If
	End Sub
	
    ''' <summary>
    ''' In twelve-month mode, ToMth is rebuilt to start at the chosen start month, so its index is
    ''' an offset that CmdOkay_Click adds to mm. Starting in March, index 11 is February.
    ''' </summary>
    Private Sub FromMth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FromMth.SelectedIndexChanged
        If AllCommonStuff.AnyTwelveMonths Then
		' Get last month of the year by going back one month from current
            AllCommonStuff.iMth = FromMth.SelectedIndex + AllCommonStuff.FirstMonthForReporting
            If AllCommonStuff.iMth > 12 Then AllCommonStuff.iMth -= 12
            AllCommonStuff.L = AllCommonStuff.iMth - 1
            ToMth.Items.Clear()

            For AllCommonStuff.I = 1 To 12
                AllCommonStuff.L += 1
                If AllCommonStuff.L = 13 Then AllCommonStuff.L = 1
                ToMth.Items.Add(AllCommonStuff.Months(AllCommonStuff.L))
            Next 
            ToMth.Text = ToMth.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' -1 is the Visual Basic value of True. Both month lists are rebuilt from the remembered
    ''' positions, not from the current selections.
    ''' </summary>
    Private Sub ChkCalendarDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCalendarDate.CheckedChanged

        If ChkCalendarDate.Checked Then
            AllCommonStuff.UseCalendarYear = -1
            AllCommonStuff.FirstMonthForReporting = 1
        Else
            AllCommonStuff.UseCalendarYear = 0
            AllCommonStuff.FirstMonthForReporting = AllCommonStuff.FirstMonthFromMYOB
        End If
        SetUpMonths()
    End Sub

    ''' <summary>
    ''' Escape cancels just like the Cancel button. F1 assigns the help context and opens that topic
    ''' in the help file.
    ''' </summary>
    Private Sub DateRangeMth_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = System.Windows.Forms.Keys.Escape) Then
            AllCommonStuff.ExitOkay = False
            Me.Close()
        End If
        If (e.KeyCode = System.Windows.Forms.Keys.F1) Then
            My.Forms.HelpIDAllocate.AssignHelpID(AllCommonStuff.HelpContextID)
            AllCommonStuff.HtmlHelp(0, AllCommonStuff.HelpFileName, AllCommonStuff.HH_HELP_CONTEXT, AllCommonStuff.HelpContextID)
        End If
    End Sub

End Class
