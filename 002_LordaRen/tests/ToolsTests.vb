Imports System.IO
Imports System.Windows.Forms
Imports LordaRen

' The Tools menu's jobs (issue 20). A trial refuses tools, so each test checks the refusal and then
' runs what the menu handler opens after InitialiseReport.
Public Class ToolsTests
    Inherits JobTest

    Private Shared Sub Refused(code As String)
        Dim ok As Boolean = True
        InitialiseReport(code, ok)
        Assert.False(ok)
    End Sub

    Private Shared Function Mort(type As String, amount As String, after As Action(Of Form)) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"MortDetails", Sub(f)
                                Dim m = CType(f, MortDetails)
                                m.Box1.Text = amount : m.Box2.Text = "1" : m.Box3.Text = "12" : m.Combo1.SelectedIndex = 2
                                m.CmdCalculate.PerformClick()
                                m.Close()
                            End Sub},
            {"SelectPrinter", Sub(f) Harness.Click(f, "cmdOK")},
            {If(type = "COMP", "Interest", "MortDisplay"), after}}
    End Function

    <Fact>
    Public Sub LoanCalculatorShowsAndPrintsTheSchedule()
        Dim outbox = Path.Combine(Harness.OutputFolder, "outbox-loan")
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", outbox)
        Dim shown As String = Nothing
        Harness.RunDialogJob(Sub()
                                 Refused("LOAN")
                                 Harness.Forms.Tools.MortType = "LOAN"
                                 Harness.Forms.MortDetails.ShowDialog()
                             End Sub, Mort("LOAN", "10000", Sub(f)
                                                                Dim d = CType(f, MortDisplay)
                                                                If shown Is Nothing Then shown = d.Text1.Text : d.CmdPrint.PerformClick() Else d.Command1.PerformClick()
                                                            End Sub))
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", Nothing)
        ' 10,000 at 12% a year paid monthly over 1 year: 888.49 a month; the first month's interest
        ' is 100.00, its principal 788.49, leaving 9,211.51.
        Assert.Contains("$888.49", shown)
        Assert.Matches("10,000\.00 +100\.00 +788\.49 +9,211\.51", shown)
        Dim printed = File.ReadAllText(Directory.GetFiles(outbox).Single())
        Assert.Contains("LOAN SUMMARY", printed)
        Assert.Contains("9,211.51", printed)
    End Sub

    <Fact>
    Public Sub CompoundInterestComputesTheTotal()
        Dim result As String = Nothing
        Harness.RunDialogJob(Sub()
                                 Refused("COMP")
                                 Harness.Forms.Tools.MortType = "COMP"
                                 Harness.Forms.MortDetails.ShowDialog()
                             End Sub, Mort("COMP", "1000", Sub(f)
                                                               result = CType(f, Interest).LblResult.Text
                                                               f.Close()
                                                           End Sub))
        ' 1,000 at 12% compounded monthly for a year: 1,000 x 1.01^12 = 1,126.83.
        Assert.Contains("$126.83", result)
        Assert.Contains("$1,126.83", result)
    End Sub

    <Fact>
    Public Sub ConversionsConvertsATemperature()
        Dim result As String = Nothing
        Harness.RunDialogJob(Sub()
                                 Refused("CONV")
                                 Harness.Forms.Conversions.ShowDialog()
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"Conversions", Sub(f)
                                                     Dim c = CType(f, Conversions)
                                                     c.Combo2.SelectedIndex = 7
                                                     c.TxtDecimals.Text = "1"
                                                     c.Text1.Text = "212"
                                                     c.Text1_KeyPress(c.Text1, New KeyPressEventArgs(ChrW(13)))
                                                     result = c.Text2.Text
                                                     c.Close()
                                                 End Sub}})
        Assert.Contains("=  100.0", result)
    End Sub

    <Fact>
    Public Sub MailMergeFileListsTheCustomers()
        Dim wb = Harness.RunJob(Sub()
                                    Refused("MERGE")
                                    MailModule("MERGE")
                                End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                    {"FilterMail", Sub(f)
                                                       Dim m = CType(f, FilterMail)
                                                       m.OptExcel.Checked = True : m.OptNone.Checked = True
                                                       Harness.Click(f, "Exit_Renamed")
                                                   End Sub}})
        Assert.Equal({"CUS001", "Tom", "", "Harbour Cafe Ltd", "12 Queens Wharf"}, wb.RowOf("CUS001").Take(5))
        Assert.Equal("jane.smith@example.co.nz", wb.RowOf("CUS002")(12))
        Assert.Equal(4, wb.Sheets("Sheet1").Count)
    End Sub

    <Fact>
    Public Sub RawDataWritesTheLedgerTransactions()
        Dim wb = Harness.RunJob(Sub()
                                    Refused("RAWDATA")
                                    RawData("RAWDATA")
                                End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                    {"FilterRAW", Sub(f)
                                                      CType(f, FilterRAW).CmbFormat.SelectedIndex = 0
                                                      Harness.Click(f, "Exit_Renamed")
                                                  End Sub}})
        ' Spend money SM000001 took 1,200 from the cheque account; customer payment CR000001 paid in
        ' 701.50. A trial stops the rows after a few and says so.
        Dim cheque = wb.Sheets.First().Value.First(Function(r) r.Contains("SM000001") AndAlso r(5) = "1-1100")
        Assert.Equal({"30/04/2025", "-1200"}, cheque.Where(Function(c, i) i = 11 OrElse i = 13))
        Assert.Equal("701.5", wb.RowOf("CR000001")(13))
        Assert.Contains("Printing ceased for unregistered version", wb.Text)
    End Sub

    <Fact>
    Public Sub EmailCustomersSendsAMailToEach()
        Dim outbox = Path.Combine(Harness.OutputFolder, "outbox-email")
        Directory.CreateDirectory(Harness.OutputFolder)
        ' The customers' addresses in an email list workbook (the Excel stand-in's CSV form).
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "emails.csv"), "[Sheet1]" & vbLf & "Email Name,Email Address" & vbLf &
                          "Harbour Cafe Ltd,accounts@harbourcafe.co.nz" & vbLf & "Sydney Imports Pty Ltd,orders@sydneyimports.com.au" & vbLf)
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", outbox)
        Harness.RunDialogJob(Sub()
                                 Refused("EMAIL")
                                 SendEmails("EMAIL")
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"FilterEmail", Sub(f)
                                                     Dim m = CType(f, FilterEmail)
                                                     m.OptExcel.Checked = True : m.OptAll.Checked = True : m.OptCustNone.Checked = True
                                                     EmailListPath = Harness.OutputFolder & "/" : EmailListFile = "emails.csv"
                                                     m.TxtSubject.Text = "Price list" : m.TxtTo.Text = "The Manager" : m.TxtFrom.Text = "Regards" : m.TxtBody.Text = "New prices"
                                                     Harness.Click(f, "Exit_Renamed")
                                                 End Sub}})
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", Nothing)
        Dim mails = Directory.GetFiles(outbox).Select(Function(x) File.ReadAllText(x)).ToList()
        Assert.Equal(2, mails.Count)
        Assert.Contains(mails, Function(m) m.Contains("accounts@harbourcafe.co.nz") AndAlso m.Contains("Price list") AndAlso m.Contains("New prices"))
        Assert.Contains("Number of Emails sent in this batch = 2", Harness.Messages)
    End Sub

    Private Shared Function Verify(lines As String) As Dictionary(Of String, Action(Of Form))
        Directory.CreateDirectory(Harness.OutputFolder)
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "import.txt"), "Last Name,Date,Account No." & vbCrLf & lines)
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"FilterVerify", Sub(f)
                                 Dim v = CType(f, FilterVerify)
                                 v.OptServSale.Checked = True : v.OptCSV.Checked = True : v.OptHdr.Checked = True
                                 v.ImportPath = Harness.OutputFolder & "/" : v.ImportFile = "import.txt"
                                 Harness.Click(f, "Exit_Renamed")
                             End Sub}}
    End Function

    <Fact>
    Public Sub ValidateImportFilePassesAGoodFileAndReportsABadLine()
        Dim messages = Harness.RunDialogJob(Sub()
                                                Refused("VAL")
                                                VerifyFile("VAL")
                                            End Sub, Verify("Smith,12/05/2025,4-1000" & vbCrLf))
        Assert.Contains(messages, Function(m) m.StartsWith("No problems were found"))
        Dim wb = Harness.RunJob(Sub() VerifyFile("VAL"), Verify("Smith,12/05/2025,4-1000" & vbCrLf & "Nobody,13/05/2025,4-9999" & vbCrLf))
        Assert.Equal({"Record 3", "", "Customer not in MYOB", "NOBODY", ""}, wb.RowOf("NOBODY"))
        Assert.Equal({"Record 3", "", "Account Code not in MYOB", "4-9999", ""}, wb.RowOf("4-9999"))
    End Sub
    <Fact>
    Public Sub ConvertForeignValuesUsesTodaysRate()
        Dim shown As New List(Of Decimal) ' each converted 100 and its rate
        Harness.RunDialogJob(Sub()
                                 Refused("CYRATE")
                                 Harness.Forms.ToolCurrencyRate.ShowDialog()
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"ToolCurrencyRate", Sub(f)
                                                          Dim t = CType(f, ToolCurrencyRate)
                                                          t.TxtAmount.Text = "100"
                                                          For Each c In {"USD", "NZD"}
                                                              t.CmbCodes.SelectedIndex = t.CmbCodes.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().StartsWith(c))
                                                              For Each direction In {t.OptLocalToOther, t.OptOtherToLocal}
                                                                  direction.Checked = True
                                                                  t.CmdConvert.PerformClick()
                                                                  shown.AddRange({CDec(t.LblAmount.Text.Replace("$", "")), CDec(t.LblRate.Text)})
                                                              Next
                                                          Next
                                                          t.Exit_Renamed.PerformClick()
                                                      End Sub}})
        ' Today 1 NZD = 0.625 USD and 1 USD = 1.60 NZD; the home currency converts at 1.
        Assert.Equal({62.5D, 0.625D, 160D, 1.6D, 100D, 1D, 100D, 1D}, shown)
    End Sub
End Class
