''' <summary>
''' Collects an amount, a term in years, an annual rate and a payment frequency. With Tools.MortType
''' "COMP" it compounds an investment and opens the Interest dialog; with "LOAN" it builds a loan
''' summary and a year-by-year repayment schedule. SetupDetails validates the inputs into the Base
''' fields, CalculateFigs derives the payment or the principal into the Crt working fields, and
''' ProcessDetails walks the schedule, either appending to sText for MortDisplay or writing to the
''' Printer. ProcessDetails consumes CrtLoan and InterestPart by reference, so CalculateFigs must
''' run again before another pass. Printed pages track fill through MaxLines and TotLines.
''' </summary>
Friend Class MortDetails
    Inherits System.Windows.Forms.Form
    Public BaseLoan As Decimal
    Public BasePayment As Decimal
    Public BaseRate As Decimal
    Public BaseTerm As Short
    ''' <summary>
    ''' Periods per year, mapped from Combo1's index in SetupDetails to 26, 13, 12, 6, 4, 3, 2 or 1.
    ''' </summary>
    Public BaseCalcs As Short
    ''' <summary>
    ''' Set equal to BaseCalcs in SetupDetails; CalculateFigs and ProcessDetails divide by it, so it
    ''' must not be zero.
    ''' </summary>
    Public BasePmts As Short
    Public LoanType As String
    ''' <summary>
    ''' Total repaid or grown, and the interest within it; ProcessDetails reuses InterestPart as a
    ''' per-row figure and resets it, so after a schedule pass it no longer holds the total.
    ''' </summary>
    Public TotalAmount As Decimal
    Public InterestPart As Decimal
    '
    Dim CalcAmount As Decimal
    ''' <summary>
    ''' Crt fields are working copies refilled from the Base fields by CalculateFigs; a schedule
    ''' pass drives CrtLoan down to the last balance.
    ''' </summary>
    Dim CrtLoan As Decimal
    Dim CrtPayAmt As Decimal
    Dim CrtRate As Double
    Dim CrtTerm As Decimal
    Dim PayFreq As Short
    Dim InstlmtAmt As Decimal
    Dim NbrPays As Short
    Dim NbrPeriods As Short
    Dim NoGood As Short
    Dim RatePerPeriod As Double
    Dim sText As String
    ''' <summary>
    ''' "S" builds on-screen text and "P" sends output to the printer; it is set to "S" before each
    ''' MortDisplay showing and tested for "P" after it closes.
    ''' </summary>
    Public DisplayMode As String
    '
    'Loan schedule related variables
    Public LoanTab As Short
    Public IntTab As Short
    Public PrincTab As Short
    Public BalTab As Short
    Public YearTab As Short
    ''' <summary>
    ''' Lines per printed page, copied from PTLines in SetupDetails and compared with TotLines to
    ''' decide page breaks.
    ''' </summary>
    Public MaxLines As Short

    ''' <summary>
    ''' Runs one of two paths chosen by Tools.MortType; either path stops quietly when SetupDetails
    ''' leaves Okay False.
    ''' </summary>
    Private Sub CmdCalculate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCalculate.Click
        Dim T1, T2, T3 As Double
        If Tools.MortType = "COMP" Then
            '
            SetupDetails()
            If Not Okay Then Exit Sub
            '
            RatePerPeriod = (BaseRate / 100) / BaseCalcs
            NbrPeriods = BaseCalcs * BaseTerm
            CalcAmount = BaseLoan
            TotalAmount = CalcAmount * ((1 + RatePerPeriod) ^ NbrPeriods)
            InterestPart = TotalAmount - BaseLoan
            Interest.ShowDialog()
        End If
        '
        If Tools.MortType = "LOAN" Then
            '
            SetupDetails()
            If Not Okay Then Exit Sub
            'Store original details
            Call CalculateFigs(T1, T2, T3)
            '
            sText = sText & vbCrLf
            sText = sText & Space(55) & "LOAN SUMMARY" & vbCrLf
            sText = sText & vbCrLf
            sX = Str(CrtTerm)
            sX = RJustSpace(sX, 25)
            sText = sText & Space(30) & "Term          " & sX & " Years" & vbCrLf
            sX = Str(CrtRate)
            sX = RJustSpace(sX, 24)
            sText = sText & Space(30) & "Interest rate " & sX & " %" & vbCrLf
            sText = sText & vbCrLf
            '
            sX = ""
            ' Describes the period from BaseCalcs; below 12 it divides the year, so 4 gives Str(3)
            ' = " 3" and then " 3 Months", because Str adds a leading space to positive numbers.
            If BaseCalcs = 26 Then sX = " 2 Weeks"
            If BaseCalcs = 13 Then sX = " 4 Weeks"
            If BaseCalcs = 12 Then sX = " Month"
            If BaseCalcs < 12 Then
                sX = Str(12 / BaseCalcs)
                sX = sX & " Months"
            End If
            sX = RJustSpace(sX, 22)
            sText = sText & Space(30) & "Payment every " & sX & vbCrLf
            sX = Format(CrtPayAmt, "$#,###,##0.00")
            sX = RJustSpace(sX, 21)
            sText = sText & Space(30) & "Payment amount" & sX & vbCrLf
            ' NbrPays is the number of payments per year, so this is one year of payments.
            sX = Format(CrtPayAmt * NbrPays, "$#,###,##0.00")
            sX = RJustSpace(sX, 21)
            sText = sText & Space(30) & "Annual instalment" & sX & vbCrLf
            sText = sText & vbCrLf
            sX = Format(CrtLoan, "$#,###,##0.00")
            sX = RJustSpace(sX, 24)
            sText = sText & Space(30) & "Loan principal" & sX & vbCrLf
            sX = Format(InterestPart, "$#,###,##0.00")
            sX = RJustSpace(sX, 25)
            sText = sText & Space(30) & "Total interest" & sX & vbCrLf
            sX = Format(TotalAmount, "$#,###,##0.00")
            sX = RJustSpace(sX, 24)
            sText = sText & Space(30) & "Total to repay" & sX & vbCrLf
            sText = sText & vbCrLf
            '
            If TotLines > MaxLines Then TotLines = 0

            ' Column headings for each row: balance before the payment, interest, principal repaid
            ' and balance after.
            sText = sText & Space(6) & "Balance of"
            sText = sText & Space(34) & "Instalment"
            sText = sText & Space(31) & "Balance of"
            sText = sText & vbCrLf
            sText = sText & Space(7) & "Principal"
            sText = sText & Space(23) & "Interest"
            sText = sText & Space(19) & "Principal"
            sText = sText & Space(19) & "Principal"
            sText = sText & vbCrLf
            ' Appends one block per year to sText; through its ByRef arguments this pass also
            ' leaves CrtLoan at the last balance and InterestPart at zero.
            ProcessDetails(sText, CrtLoan, CrtRate, CrtTerm, BasePmts, InstlmtAmt, DisplayMode, CrtPayAmt, NbrPays, PayFreq, TotalAmount, InterestPart, MaxLines, TotLines)

            ' Shows the schedule again after every print so the user can print again; the loop
            ' ends only when MortDisplay closes with DisplayMode other than "P".
            Do While True
                'Loan MortDisplay
                MortDisplay.Text1.Text = sText
                DisplayMode = "S"
                MortDisplay.ShowDialog()
                'Loop while MortDisplay print button selected
                If DisplayMode = "P" Then
                    WhichPrinter()
                    Printer.FontName = "Arial"

                    ' Must run again before printing, because the screen pass left CrtLoan and
                    ' InterestPart changed, and PrintSummary and the printed schedule need the
                    ' starting figures.
                    Call CalculateFigs(T1, T2, T3)

                    PrintSummary(CrtTerm, CrtRate, PayFreq, CrtPayAmt, NbrPays, InterestPart, TotalAmount, CrtLoan, MaxLines, TotLines)

                    ProcessDetails(sText, CrtLoan, CrtRate, CrtTerm, BasePmts, InstlmtAmt, DisplayMode, CrtPayAmt, NbrPays, PayFreq, TotalAmount, InterestPart, MaxLines, TotLines)

                Else
                    Exit Do
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Validates the four inputs. Only when they pass does it copy them into the Base fields and
    ''' reset the page and text state; on a failed check it returns with Okay False and keeps the
    ''' Base fields from the previous run.
    ''' </summary>
    Private Sub SetupDetails()
        '
        Okay = True
        '
        If Tools.MortType = "COMP" Or OptLoan.Checked Then LoanType = "L"
        If Tools.MortType = "LOAN" And OptRepay.Checked Then LoanType = "R"
        '
        If Box1.Text = "" Then Okay = False
        If Not IsNumeric(Box1.Text) Then Okay = False
        If Box2.Text = "" Then Okay = False
        ' The term must be at least one year; BaseTerm is a Short, so a fractional term is rounded
        ' when assigned.
        If Val(Box2.Text) < 1 Then Okay = False
        If Box3.Text = "" Then Okay = False
        If Not IsNumeric(Box3.Text) Then Okay = False
        If Combo1.SelectedIndex < 0 Then Okay = False
        '
        If Not Okay Then Exit Sub
        '
        If LoanType = "L" Then
            BaseLoan = Box1.Text
        End If
        '
        If LoanType = "R" Then
            BasePayment = Box1.Text
        End If
        '
        BaseTerm = Box2.Text
        BaseRate = Box3.Text
        ' These indexes follow the order in which MortDetails_Load adds Combo1's items; changing
        ' one list without the other mislabels the frequency.
        If Combo1.SelectedIndex = 0 Then BaseCalcs = 26
        If Combo1.SelectedIndex = 1 Then BaseCalcs = 13
        If Combo1.SelectedIndex = 2 Then BaseCalcs = 12
        If Combo1.SelectedIndex = 3 Then BaseCalcs = 6
        If Combo1.SelectedIndex = 4 Then BaseCalcs = 4
        If Combo1.SelectedIndex = 5 Then BaseCalcs = 3
        If Combo1.SelectedIndex = 6 Then BaseCalcs = 2
        If Combo1.SelectedIndex = 7 Then BaseCalcs = 1
        PayFreq = BaseCalcs
        '
        Call CheckFrequency()
        If NoGood Then Exit Sub
        '
        BasePmts = BaseCalcs
        '
        LoanTab = 20
        IntTab = 20
        PrincTab = 20
        BalTab = 20
        YearTab = 75
        '
        MaxLines = PTLines
        TotLines = 0
        '
        sText = ""
        DisplayMode = "S"
    End Sub

    ''' <summary>
    ''' Walks the schedule year by year and payment by payment, writing one row per payment to sText
    ''' in mode "S" or to the Printer in mode "P". CrtTerm and NbrPays must be at least 1, since
    ''' both loops test for equality only after a first pass.
    ''' </summary>
    Public Sub ProcessDetails(ByRef sText As Object, ByRef CrtLoan As Object, ByRef CrtRate As Object, ByRef CrtTerm As Object, ByRef BasePmts As Object, ByRef InstlmtAmt As Object, ByRef DisplayMode As Object, ByRef CrtPayAmt As Object, ByRef NbrPays As Object, ByRef PayFreq As Object, ByRef TotalAmount As Object, ByRef InterestPart As Object, ByRef MaxLines As Object, ByRef TotLines As Object)
        Dim LoanInt As Decimal
        Dim InstlmtInt As Decimal
        Dim CYear, CMonth As Short
        '
        CYear = 0
        Do
            Dim PayCount As Short
            CYear = CYear + 1
            PayCount = 0
            If DisplayMode = "S" Then
                sText = sText + vbCrLf
                sText = sText + Space(60) + "Year" + Str(CYear) + vbCrLf
            End If

            If DisplayMode = "P" Then
                'Print year header
                If MaxLines - TotLines < NbrPays + 1 Then
                    Printer.NewPage()
                    Printer.Print()
                    Printer.Print()
                    TotLines = 0
                    PrintHeading(MaxLines, TotLines)
                End If
                Printer.Print()
                Printer.Print(TAB(YearTab + 2), "Year" & CYear)
                Printer.Print()
                TotLines = TotLines + 2
            End If

            ' Balance at the start of the year in cents; the branch that spreads several
            ' calculation periods over one payment reduces it as it goes.
            LoanInt = Int((CrtLoan * 100) + 0.5) / 100
            NbrMths = 0
            CMonth = 0
            InterestPart = 0
            Dim Flag As Short
            ' Set at the top of each year; when NbrPays equals BasePmts it is not set again within
            ' the year, so each row's interest comes from the year's opening balance, e.g. 100000
            ' at 6% monthly gives 500.00 on every row of year 1.
            Flag = True
            Do
                ' Same page check for each payment, against the payments still left in the year.
                If MaxLines - TotLines < NbrPays - PayCount - 1 Then
                    Printer.NewPage()
                    Printer.Print()
                    Printer.Print()
                    TotLines = 0
                    PrintHeading(MaxLines, TotLines)
                End If
                Do
                    If Flag Then
                        InstlmtInt = (CrtLoan * (CrtRate / 100)) / BasePmts
                        ' Rounds the magnitude to cents, half away from zero, and keeps the sign.
                        InstlmtInt = Math.Sign(InstlmtInt) * Int(Math.Abs(InstlmtInt * 100) + 0.5) / 100
                        Flag = False
                    End If
                    ' Adds one calculation period of interest to this payment. When NbrPays is
                    ' below BasePmts the loop repeats until NbrMths reaches BasePmts/NbrPays, so
                    ' BasePmts 12 with NbrPays 4 collects three periods; with CalculateFigs's
                    ' values, one pass ends the loop.
                    If (BaseCalcs * CMonth) < BasePmts Then
                        CMonth = CMonth + 1
                        InterestPart = Int(((InterestPart + InstlmtInt) * 100) + 0.5) / 100
                        NbrMths = NbrMths + 1
                    End If
                    Okay = False
                    If ((NbrPays * NbrMths) < BasePmts) Then
                        If ((BaseCalcs * CMonth) = BasePmts) Then
                            CMonth = 0
                            '
                            If BaseCalcs <= NbrPays Then
                                Flag = -1
                            Else
                                ' Takes this period's share of the instalment, less its interest,
                                ' off the running balance and recomputes the period interest from
                                ' it.
                                LoanInt = LoanInt - (InstlmtAmt - (InstlmtInt * (BasePmts / BaseCalcs)))
                                InstlmtInt = LoanInt * (CrtRate / 100) / BasePmts
                                InstlmtInt = Math.Sign(InstlmtInt) * Int(Math.Abs(InstlmtInt * 100) + 0.5) / 100
                            End If
                        End If
                    Else
                        Okay = True
                    End If
                Loop Until Okay

                Dim PrincPart As Decimal
                PrincPart = Int(((CrtPayAmt - InterestPart) * 100) + 0.5) / 100
                ' On the last payment of the final year, the whole remaining balance is taken as
                ' principal, so the closing balance shows zero.
                If CYear >= CrtTerm And PayCount = NbrPays - 1 Then
                    PrincPart = CrtLoan
                End If
                sX = Format(CrtLoan, "#,###,##0.00")
                sX1 = RJustSpace(sX, 12)
                sX = Format(InterestPart, "#,###,##0.00")
                sX2 = RJustSpace(sX, 12)
                sX = Format(PrincPart, "#,###,##0.00")
                Dim T1 As String
                T1 = RJustSpace(sX, 12)
                sX = Format(CrtLoan - PrincPart, "#,###,##0.00")
                If CrtLoan - InterestPart - PrincPart = 0 Then sX = "0.00"
                Dim T2 As String
                T2 = RJustSpace(sX, 12)

                ' Screen rows are plain text: four figures from RJustSpace with width 12, each
                ' followed by 10 spaces.
                If DisplayMode = "S" Then
                    sText = sText + sX1 + Space(10)
                    sText = sText + sX2 + Space(10)
                    sText = sText + T1 + Space(10)
                    sText = sText + T2 + Space(10) + vbCrLf
                End If

                If DisplayMode = "P" Then
                    If TotLines > MaxLines Then PrintHeading(MaxLines, TotLines)
                    Printer.Write(TAB(LoanTab), sX1)
                    Printer.Write(TAB(IntTab), sX2)
                    Printer.Write(TAB(PrincTab), T1)
                    Printer.Write(TAB(BalTab), T2)
                    Printer.Print()
                    TotLines = TotLines + 1
                End If

                ' Carries the balance into the next row; InterestPart and NbrMths restart for the
                ' next payment.
                CrtLoan = CrtLoan - PrincPart
                PayCount = PayCount + 1
                NbrMths = 0
                InterestPart = 0
            Loop Until PayCount = NbrPays
        Loop Until CYear = CrtTerm

        ' Sends the finished print job; screen mode needs no closing step.
        If DisplayMode = "P" Then Printer.EndDoc()
    End Sub

    ''' <summary>
    ''' Sets NoGood to -1 for a PayFreq of 5, 7 to 11, or above 12 other than 13 and 26, and
    ''' otherwise to 0. The accepted counts 1, 2, 3, 4, 6 and 12 divide a year into whole months,
    ''' which matches the label built from 12 / BaseCalcs.
    ''' </summary>
    Private Sub CheckFrequency()

        NoGood = 0
        '
        If PayFreq = 5 Or PayFreq = 7 Or PayFreq = 8 Or PayFreq = 9 Then NoGood = -1
        If PayFreq = 10 Or PayFreq = 11 Then NoGood = -1
        If PayFreq > 12 And PayFreq <> 13 And PayFreq <> 26 Then NoGood = -1
        '
    End Sub

    ''' <summary>
    ''' Refills the Crt fields from the Base fields and solves the annuity in one direction: from a
    ''' loan amount ("L") it finds the payment, and from a payment ("R") it finds the loan. T1 is
    ''' the rate per period and T2 the growth factor over the whole term. It also sets TotalAmount
    ''' and InterestPart for the summary.
    ''' </summary>
    Private Sub CalculateFigs(ByRef T1 As Object, ByRef T2 As Object, ByRef T3 As Object)
        'Store original details
        CrtLoan = BaseLoan
        CrtTerm = BaseTerm
        CrtRate = BaseRate
        CrtPayAmt = BasePayment
        NbrPays = BasePmts
        '
        T1 = CrtRate / (BaseCalcs * 100)
        T2 = (T1 + 1) ^ (CrtTerm * BaseCalcs)
        '
        If LoanType = "L" Then
            If T1 = 0 Then
                ' With no interest, the loan is split evenly across all payments.
                T3 = CrtLoan / (CrtTerm * BaseCalcs)
            Else
                ' Annuity payment: 100000 at 6% monthly for 25 years gives T1 0.005, T2 =
                ' 1.005^300 ≈ 4.4650 and T3 ≈ 644.30, so TotalAmount is 644.30 × 12 × 25 =
                ' 193290.00 and InterestPart 93290.00.
                T3 = CrtLoan * ((T1 * T2) / (T2 - 1))
            End If
            InstlmtAmt = Int((T3 * 100) + 0.5) / 100
            '
            CrtPayAmt = Int((((InstlmtAmt * BaseCalcs) / NbrPays) * 100) + 0.5) / 100
            InstlmtAmt = Int((((CrtPayAmt * NbrPays) / BaseCalcs) * 100) + 0.5) / 100
        End If
        '
        If LoanType = "R" Then
            CrtPayAmt = Int((CrtPayAmt * 100) + 0.5) / 100
            InstlmtAmt = Int((CrtPayAmt / (BaseCalcs / NbrPays) * 100) + 0.5) / 100
            If T1 = 0 Then
                CrtLoan = InstlmtAmt * CrtTerm * BaseCalcs
            Else
                ' Present value of the payments, the inverse of the formula used for "L".
                CrtLoan = InstlmtAmt * ((T2 - 1) / (T1 * T2))
            End If
            CrtLoan = Int(CrtLoan * 100 + 0.5) / 100
        End If
        '
        TotalAmount = (CrtPayAmt * NbrPays) * CrtTerm
        InterestPart = TotalAmount - CrtLoan
        ' With NbrPays copied from BasePmts above, this is 1.
        PayFreq = BasePmts / NbrPays
    End Sub

    ''' <summary>
    ''' Prints the summary block, formatting each money figure through PrepareFigs at width NbrWdth.
    ''' It then sets TotLines to 15 for the lines the block used and prints the schedule heading
    ''' below it.
    ''' </summary>
    Public Sub PrintSummary(ByRef CrtTerm As Object, ByRef CrtRate As Object, ByRef PayFreq As Object, ByRef CrtPayAmt As Object, ByRef NbrPays As Object, ByRef InterestPart As Object, ByRef TotalAmount As Object, ByRef CrtLoan As Object, ByRef MaxLines As Object, ByRef TotLines As Object)
        Dim FPayAmt, FAnnInst, FLoanPrin, FTotInt, FTotPay As String
        '
        NbrWdth = 14
        Printer.FontSize = 12
        Printer.Print()
        Printer.Print(TAB(40), "LOAN SUMMARY")
        Printer.Print()
        Printer.FontSize = 9
        '
        Printer.Print(TAB(45), "Term", TAB(75), CrtTerm & " Years")
        Printer.Print(TAB(45), "Interest rate", TAB(75), CrtRate & " %")
        Printer.Print()
        FmtStr = CrtPayAmt : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : FPayAmt = FmtStr
        Printer.Write(TAB(45), "Payment ", TAB(65), FPayAmt)
        '
        If BaseCalcs = 26 Then sX = " 2 Weeks"
        If BaseCalcs = 13 Then sX = " 4 Weeks"
        If BaseCalcs = 12 Then sX = " Month"
        If BaseCalcs < 12 Then
            sX = Str(12 / BaseCalcs)
            sX = sX & " Months"
        End If
        Printer.Print(" every" & sX)
        '
        FmtStr = CrtPayAmt * NbrPays : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : FAnnInst = FmtStr
        FmtStr = InterestPart : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : FTotInt = FmtStr
        FmtStr = CrtLoan : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : FLoanPrin = FmtStr
        FmtStr = TotalAmount : Call PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, -1, "", FmtBrktFound) : FTotPay = FmtStr
        '-------------------------------------------
        Printer.Print(TAB(45), "Annual instalment", TAB(65), FAnnInst)
        Printer.Print()
        Printer.Print(TAB(45), "Loan principal", TAB(65), FLoanPrin)
        Printer.Print(TAB(45), "Total interest", TAB(65), FTotInt)
        Printer.Print(TAB(45), "Total to repay", TAB(65), FTotPay)
        Printer.Print()
        Printer.Print()
        TotLines = 15
        Call PrintHeading(MaxLines, TotLines)
    End Sub

    ''' <summary>
    ''' Prints the two-line schedule heading at offsets from the tab fields and adds 2 to TotLines,
    ''' first resetting a count that has run past MaxLines.
    ''' </summary>
    Public Sub PrintHeading(ByRef MaxLines As Object, ByRef TotLines As Object)
        If TotLines > MaxLines Then TotLines = 0
        Printer.Write(TAB(LoanTab + 4), "Balance of")
        Printer.Write(TAB(IntTab + 12), "Instalment")
        Printer.Print(TAB(BalTab + 37), "Balance of")
        '
        Printer.Write(TAB(LoanTab + 5), "Principal")
        Printer.Write(TAB(IntTab + 15), "Interest")
        Printer.Write(TAB(PrincTab + 6), "Principal")
        Printer.Print(TAB(BalTab + 8), "Principal")
        TotLines = TotLines + 2
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the option buttons from LoanType, fills Combo1 in the order SetupDetails maps to period
    ''' counts and selects "Month" by default; compound mode relabels the inputs as an investment.
    ''' </summary>
    Private Sub MortDetails_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        If LoanType = "R" Then
            OptRepay.Checked = True
        Else
            OptLoan.Checked = True
        End If
        '
        Combo1.Items.Add("2 Weeks")
        Combo1.Items.Add("4 Weeks")
        Combo1.Items.Add("Month")
        Combo1.Items.Add("2 Months")
        Combo1.Items.Add("3 Months")
        Combo1.Items.Add("4 Months")
        Combo1.Items.Add("6 Months")
        Combo1.Items.Add("12 Months")

        Combo1.SelectedIndex = 2
        '
        If Tools.MortType = "COMP" Then
            Text = "Compound Interest"
            Label1.Text = "Amount of Investment"
            Label3.Text = "Term of Investment (Years)"
        End If
        HelpContextID = 3300
    End Sub

    ''' <summary>
    ''' Relabels Box1 to match how SetupDetails will read it when this option is checked.
    ''' </summary>
    Private Sub OptLoan_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLoan.CheckedChanged
        If CBool(eventSender.Checked) Then
            Label1.Text = "Loan amount"
        End If
    End Sub

    Private Sub OptRepay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptRepay.CheckedChanged
        If CBool(eventSender.Checked) Then
            Label1.Text = "Repayment amount"
        End If
    End Sub
End Class
