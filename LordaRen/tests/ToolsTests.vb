Imports System.IO
Imports System.Windows.Forms
Imports LordaRen

' The Tools menu's jobs. A trial refuses tools, so each test checks the refusal and then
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
    Public Sub LoanScheduleRepaysTheWholeBalanceInTheLastPayment()
        Dim shown As String = Nothing
        Harness.RunDialogJob(Sub()
                                 Harness.Forms.Tools.MortType = "LOAN"
                                 Harness.Forms.MortDetails.ShowDialog()
                             End Sub, Mort("LOAN", "10000", Sub(f)
                                                                shown = CType(f, MortDisplay).Text1.Text
                                                                CType(f, MortDisplay).Command1.PerformClick()
                                                            End Sub))
        ' The twelfth payment starts from 879.67 with 8.80 interest, so its principal is the whole
        ' 879.67, not 879.67 less the interest.
        Assert.Matches("879\.67 +8\.80 +879\.67 +0\.00", shown)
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
        Assert.Equal(5, wb.Sheets("Sheet1").Count) ' a heading and the four customers
    End Sub

    <Fact>
    Public Sub MailMergeCommaFileQuotesANameWithAComma()
        ' Comma output, with the card name "Harbour Cafe, Wharf Branch": the name is one quoted
        ' value, and the row has as many values as the heading.
        Dim lines As String() = Nothing
        OnACopy(Sub()
                    Harness.RunDialogJob(Sub() MailModule("MERGE"), New Dictionary(Of String, Action(Of Form)) From {
                                             {"FilterMail", Sub(f)
                                                                CType(f, FilterMail).OptComma.Checked = True : CType(f, FilterMail).OptNone.Checked = True
                                                                Harness.Click(f, "Exit_Renamed")
                                                            End Sub}})
                    lines = File.ReadAllLines(OutputFilePath & OutputFileName)
                End Sub,
                Replacing("Contact/Customer.json", "Harbour Cafe Ltd", "Harbour Cafe, Wharf Branch"))
        Using row As New FileIO.TextFieldParser(New StringReader(lines.First(Function(l) l.StartsWith("CUS001")))) With {.Delimiters = {","}, .HasFieldsEnclosedInQuotes = True}
            Dim values = row.ReadFields()
            Assert.Equal("Harbour Cafe, Wharf Branch", values(3))
            Assert.Equal(lines(0).Split(","c).Length, values.Length)
        End Using
    End Sub

    ' Create Raw Data in the general ledger format (or another, with invoice totals only), for
    ' months of 2025-26 (the whole year by default).
    Friend Shared Function RawDataWorkbook(Optional first As Integer = 0, Optional last As Integer = 11, Optional format As Integer = 0, Optional totalsOnly As Boolean = False) As Workbook
        Return Harness.RunJob(Sub()
                                  Refused("RAWDATA")
                                  RawData("RAWDATA")
                              End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                  {"FilterRAW", Sub(f)
                                                    CType(f, FilterRAW).CmbFormat.SelectedIndex = format
                                                    CType(f, FilterRAW).ChkTotalOnly.Checked = totalsOnly
                                                    Harness.Click(f, "Exit_Renamed")
                                                End Sub},
                                  {"DateRangeMth", Sub(f)
                                                       Dim d = CType(f, DateRangeMth)
                                                       d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) CStr(i).EndsWith("2026"))
                                                       d.FromMth.SelectedIndex = first : d.ToMth.SelectedIndex = last
                                                       d.CmdOkay.PerformClick()
                                                   End Sub}})
    End Function

    <Fact>
    Public Sub RawDataWritesTheLedgerTransactions()
        Dim wb = RawDataWorkbook()
        ' Spend money SM000001 took 1,200 from the cheque account; customer payment CR000001 paid in
        ' 701.50. A trial stops the rows after a few and says so.
        Dim cheque = wb.Sheets.First().Value.First(Function(r) r.Contains("SM000001") AndAlso r(5) = "1-1100")
        Assert.Equal({"30/04/2025", "-1200"}, cheque.Where(Function(c, i) i = 11 OrElse i = 13))
        Assert.Equal("701.5", wb.RowOf("CR000001")(13))
        Assert.Contains("Printing ceased for unregistered version", wb.Text)
    End Sub

    <Fact>
    Public Sub RawDataDoesNotCarryACardNameToTheNextRow()
        ' On Trade Debtors, customer payment CR000004 (Sydney Imports) comes right after Jane
        ' Smith's invoice 00000011: the payment's row names no card, not hers.
        Dim wb = RawDataWorkbook()
        Assert.Equal("", wb.Sheets.First().Value.First(Function(r) r.Contains("CR000004") AndAlso r(5) = "1-1300")(18))
    End Sub

    <Fact>
    Public Sub RawDataNamesTheCardOfSpendAndReceiveMoney()
        ' Spend money SM000003 paid supplier Office Direct Ltd; receive money RM000001 is from
        ' customer Smith, Jane (the bank-entry reader gave sources SM and RM, which the lookups skip).
        Dim rows = RawDataWorkbook().Sheets.First().Value
        Assert.Equal("Office Direct Ltd", rows.First(Function(r) r.Contains("SM000003") AndAlso r(5) = "1-1100")(18))
        Assert.Equal("Smith, Jane", rows.First(Function(r) r.Contains("RM000001") AndAlso r(5) = "1-1100")(18))
    End Sub

    <Fact>
    Public Sub RawDataGivesAnInventoryAdjustmentItsOwnMemo()
        ' January: adjustment IJ000002 is read after customer payment CR000004 ("Part payment;
        ' Sydney Imports Pty Ltd"); its rows give its own memo as Description and Memo.
        Dim rows = RawDataWorkbook(9, 9).Sheets.First().Value.Where(Function(r) r.Contains("IJ000002"))
        Assert.Equal({"Move stock to shop", "Move stock to shop"}, rows.Select(Function(r) r(6)))
        Assert.Equal({"Move stock to shop", "Move stock to shop"}, rows.Select(Function(r) r(12)))
    End Sub

    <Fact>
    Public Sub RawDataGivesTheMonthOfTheFinancialYear()
        ' Item Sales by Wine Producers: the sample file's year starts in April, so invoice 00000001
        ' of 12 May 2025 is in month 2 of the year 2026, not month 8.
        Dim rows = RawDataWorkbook(format:=2).Sheets.First().Value
        Dim month = Array.IndexOf(rows.First(Function(r) r.Contains("Financial Year")), "Month")
        Assert.Equal({"2"}, rows.Where(Function(r) r.Contains("00000001")).Select(Function(r) r(month)).Distinct())
    End Sub

    <Fact>
    Public Sub RawDataGivesTheRateOfEachLinesTaxCode()
        ' Item Sales by Standard Business: the lines and freight of invoices 00000001 and 00000002
        ' carry tax code GST (15%), invoice 00000003's line Z (0%); the GST Rate column gives the
        ' rates, not the codes.
        Dim rows = RawDataWorkbook(format:=1).Sheets.First().Value
        Dim rate = Array.IndexOf(rows(0), "GST Rate")
        Assert.Equal({"15", "15", "15", "15", "15", "0"}, rows.Skip(1).Select(Function(r) r(rate)))
    End Sub

    <Fact>
    Public Sub RawDataKeepsEveryLedgerRowAfterInvoiceTotals()
        ' Invoice totals only, April to August: the last line read, of invoice 00000002, is left
        ' out. The ledger run after it still writes each row on its own line.
        RawDataWorkbook(0, 4, 1, True)
        Assert.Equal("701.5", RawDataWorkbook().RowOf("CR000001")(13))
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

    ' Email Customers sent to everyone without asking; choose picks the source. Returns the mails.
    Private Shared Function EmailCustomers(outbox As String, choose As Action(Of FilterEmail)) As List(Of String)
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", Path.Combine(Harness.OutputFolder, outbox))
        Harness.RunDialogJob(Sub()
                                 Refused("EMAIL")
                                 SendEmails("EMAIL")
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"FilterEmail", Sub(f)
                                                     Dim m = CType(f, FilterEmail)
                                                     m.OptAll.Checked = True : m.TxtSubject.Text = "Price list" : m.TxtBody.Text = "New prices"
                                                     choose(m)
                                                     Harness.Click(f, "Exit_Renamed")
                                                 End Sub}})
        Environment.SetEnvironmentVariable("STANDIN_OUTBOX", Nothing)
        Return Directory.GetFiles(Path.Combine(Harness.OutputFolder, outbox)).Select(Function(x) File.ReadAllText(x)).ToList()
    End Function

    <Fact>
    Public Sub EmailCustomersFromCustomerCardsSendsToTheChosenList()
        ' Customer cards of customer list 1 (Region) "South": only Jane Smith's card, whose address
        ' in the sample file is jane.smith@example.co.nz.
        Dim mails = EmailCustomers("outbox-cards", Sub(m)
                                                       m.OptCust.Checked = True : m.OptCust1.Checked = True
                                                       Pick(m.CmbCustList1, "South")
                                                   End Sub)
        Assert.StartsWith("To: jane.smith@example.co.nz", mails.Single())
    End Sub

    <Fact>
    Public Sub EmailCustomersLeavesTheCustomListsForValidateImportFile()
        ' After mails to a two-address list file, Validate Import File still reads the customers
        ' (their custom lists) and reports the unknown customer.
        Directory.CreateDirectory(Harness.OutputFolder)
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "emails2.csv"), "[Sheet1]" & vbLf & "Email Name,Email Address" & vbLf &
                          "Harbour Cafe Ltd,accounts@harbourcafe.co.nz" & vbLf & "Sydney Imports Pty Ltd,orders@sydneyimports.com.au" & vbLf)
        Dim mails = EmailCustomers("outbox-list", Sub(m)
                                                      m.OptExcel.Checked = True : m.OptCustNone.Checked = True
                                                      EmailListPath = Harness.OutputFolder & "/" : EmailListFile = "emails2.csv"
                                                  End Sub)
        Assert.Equal(2, mails.Count)
        Dim wb = Harness.RunJob(Sub() VerifyFile("VAL"), Verify("Nobody,13/05/2025,4-1000" & vbCrLf))
        Assert.Equal({"Record 2", "", "Customer not in MYOB", "NOBODY", ""}, wb.RowOf("NOBODY"))
    End Sub

    <Fact>
    Public Sub EmailCustomersStopsAtTheLastRowMarker()
        ' A list file whose addresses end at a "LAST ROW" row: the marker is no recipient.
        Directory.CreateDirectory(Harness.OutputFolder)
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "emails3.csv"), "[Sheet1]" & vbLf & "Email Name,Email Address" & vbLf &
                          "Harbour Cafe Ltd,accounts@harbourcafe.co.nz" & vbLf & "LAST ROW," & vbLf)
        Dim mails = EmailCustomers("outbox-lastrow", Sub(m)
                                                         m.OptExcel.Checked = True : m.OptCustNone.Checked = True
                                                         EmailListPath = Harness.OutputFolder & "/" : EmailListFile = "emails3.csv"
                                                     End Sub)
        Assert.StartsWith("To: accounts@harbourcafe.co.nz", mails.Single())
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
    Public Sub ValidateImportFileSavesNoWorkbookForAGoodFile()
        ' A good file after a bad one: the last message says no problems were found, and no
        ' workbook is saved (the bad file's report, left open, was saved again; on a first run the
        ' save failed with "Object variable ... not set").
        Harness.RunJob(Sub() VerifyFile("VAL"), Verify("Nobody,13/05/2025,4-1000" & vbCrLf))
        File.Delete(Path.Combine(Harness.OutputFolder, OutputFileName))
        Dim files = Directory.GetFiles(Harness.OutputFolder)
        Dim messages = Harness.RunDialogJob(Sub() VerifyFile("VAL"), Verify("Smith,12/05/2025,4-1000" & vbCrLf))
        Assert.Equal("No problems were found in the Import file", messages.Last().Trim())
        Assert.Equal(files, Directory.GetFiles(Harness.OutputFolder))
    End Sub

    ' Converts 100 with the currency tool, to and from each currency; returns each amount and rate.
    Private Shared Function Converted(ParamArray currencies As String()) As List(Of Decimal)
        Dim shown As New List(Of Decimal)
        Harness.RunDialogJob(Sub()
                                 Refused("CYRATE")
                                 Harness.Forms.ToolCurrencyRate.ShowDialog()
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"ToolCurrencyRate", Sub(f)
                                                          Dim t = CType(f, ToolCurrencyRate)
                                                          t.TxtAmount.Text = "100"
                                                          For Each c In currencies
                                                              t.CmbCodes.SelectedIndex = t.CmbCodes.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().StartsWith(c))
                                                              For Each direction In {t.OptLocalToOther, t.OptOtherToLocal}
                                                                  direction.Checked = True
                                                                  t.CmdConvert.PerformClick()
                                                                  shown.AddRange({CDec(t.LblAmount.Text.Replace("$", "")), CDec(t.LblRate.Text)})
                                                              Next
                                                          Next
                                                          t.Exit_Renamed.PerformClick()
                                                      End Sub}})
        Return shown
    End Function

    <Fact>
    Public Sub ConvertForeignValuesUsesTodaysRate()
        ' Today 1 NZD = 0.625 USD and 1 USD = 1.60 NZD; the home currency converts at 1.
        Assert.Equal({62.5D, 0.625D, 160D, 1.6D, 100D, 1D, 100D, 1D}, Converted("USD", "NZD"))
    End Sub

    <Fact>
    Public Sub ConvertForeignValuesUsesTodaysRateInAnAustralianFile()
        ' The sample file with an Australian serial number (61...): its home currency is AUD.
        Dim shown As List(Of Decimal) = Nothing
        OnACopy(Sub() shown = Converted("USD", "AUD"),
                Replacing("Company.json", """SerialNumber"":""64", """SerialNumber"":""61"))
        ' Today 1 AUD = 0.694 USD (to three places) and 1 USD = 1.44 AUD; the home currency
        ' converts at 1.
        Assert.Equal({69.4D, 0.694D, 144D, 1.44D, 100D, 1D, 100D, 1D}, shown)
    End Sub

    <Fact>
    Public Sub AccUploadFileListsTheTimeBillingLines()
        Harness.RunDialogJob(Sub()
                                 Refused("ACCUPL")
                                 CreateFileForACC("ACCUPL")
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"FilterUPLACC", Sub(f)
                                                      ACCUploadPath = Harness.OutputFolder & "/" : ACCUploadFile = "acc.csv" : ACTCodeFile = ""
                                                      Harness.Click(f, "Exit_Renamed")
                                                  End Sub}})
        ' Time billing invoices 00000008 (5 hours' installation, 400 + GST) and 00000009 (2 hours'
        ' consulting, 240 + GST, and one unit of the item SVC-INSTALL, 80 + GST).
        Assert.Equal({"ProviderID,ClaimNumber,FirstName,FamilyName,ServiceDate,ClaimAmount,HoursClaimed,MinutesClaimed,DistanceClaimed,UnitsClaimed,LineComment,ServiceCode1,InvoiceID",
                      "J100,,,Harbour Cafe Ltd,28/09/2025,460.00,5,0,0,,CUS001,INSTALL,00000008",
                      "J200,,Jane,Smith,03/03/2026,276.00,2,0,0,,CUS002,CONSULT,00000009",
                      "J200,,Jane,Smith,03/03/2026,92.00,1,0,0,,CUS002,SVC-INSTALL,00000009"},
                     File.ReadAllLines(Path.Combine(Harness.OutputFolder, "acc.csv")))
    End Sub

    <Fact>
    Public Sub FoodstuffsUploadFileListsTheOpenInvoices()
        Harness.RunDialogJob(Sub()
                                 Refused("FSTUPL")
                                 FoodStuffs_CSV("FSTUPL")
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"DateRangeMth", Sub(f)
                                                      Dim d = CType(f, DateRangeMth)
                                                      d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().EndsWith("2027"))
                                                      d.FromMth.SelectedIndex = 0 : d.ToMth.SelectedIndex = 0
                                                      d.CmdOkay.PerformClick()
                                                  End Sub},
                                 {"FilterUPLFST", Sub(f)
                                                      FSTUploadPath = Harness.OutputFolder & "/" : FSTUploadFile = "fst.csv"
                                                      CType(f, FilterUPLFST).TxtID.Text = "FS1234"
                                                      Harness.Click(f, "Exit_Renamed")
                                                  End Sub}})
        ' Foodstuffs North Island's open service invoices of April 2026, by date: 00000013 (115)
        ' and 00000012 (230).
        Assert.Equal({"CUSTOMER_COMPANY,SUPPLIER_COMPANY,GST_NUMBER,CURRENCY,STMT_DATE,OPENING_BALANCE,CLOSING_BALANCE,STMT_REFERENCE",
                      "123,FS1234,123-456-789,NZD,30/04/2026,0,345,Apr-2026",
                      "TRANSACTION_TYPE,TRANSACTION_REFERENCE,TRANSACTION_DATE,SUB_STMT,SUPPLIER_STORE_CODE,PO_NO,REFERENCE2,TRANSACTION_NET_AMOUNT,TRANSACTION_GST,TRANSACTION_TOTAL,TRANSACTION_OUTSTANDING_BALANCE,LINETEXT",
                      ",00000013,08/04/2026,,,,00000013,,,115.00,115.00, ",
                      ",00000012,20/04/2026,,,,00000012,,,230.00,230.00, "},
                     File.ReadAllLines(Path.Combine(Harness.OutputFolder, "fst.csv")))
    End Sub

    <Fact>
    Public Sub ItemLabelsArePrintedForTheChosenItems()
        ' The stand-in label printer is the CUPS queue PDF (cups-pdf, see the README): each label
        ' printed becomes a PDF in the user's PDF folder. The labels' font, Arial, is not on Linux.
        Dim pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(Directory.Exists(pdfs), Directory.GetFiles(pdfs), {})
        LP_BarCodeFontName = "DejaVu Sans"
        Harness.RunDialogJob(Sub()
                                 Refused("INVLBL")
                                 PrintItemLabels("INVLBL")
                             End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                 {"LabelSelectItem", Sub(f)
                                                         Dim l = CType(f, LabelSelectItem)
                                                         Harness.Click(f, "Button1")
                                                         For i = 0 To l.LstGroup.Items.Count - 1
                                                             l.LstGroup.SetItemChecked(i, l.LstGroup.Items(i).ToString().StartsWith("WIDGET-"))
                                                         Next
                                                         l.TxtPerItem.Text = "2"
                                                         Harness.Click(f, "Exit_Renamed")
                                                     End Sub},
                                 {"LabelPrefs", Sub(f)
                                                    ' Format 3 on the label printer: item number, name and price.
                                                    Dim p = CType(f, LabelPrefs)
                                                    p.CmbFormat.SelectedIndex = 2 : p.OptLabel.Checked = True
                                                    p.TxtPerRow.Text = "1" : p.TxtPerColumn.Text = "1" : p.TxtLblHeight.Text = "30" : p.TxtLblWidth.Text = "60"
                                                    p.TxtPSWidth.Text = "105" : p.TxtPSHeight.Text = "148" : p.TxtPrinterName.Text = "PDF" : p.TxtPaperSize.Text = "A6"
                                                    p.TxtItemNbr.Text = "1" : p.TxtItemName.Text = "2" : p.TxtItemPrice.Text = "3"
                                                    p.TxtGap.Text = "20" : p.TxtIndent.Text = "10" : p.ChkPriceIncl.Checked = True
                                                    Harness.Click(f, "Exit_Renamed")
                                                End Sub}})
        ' Two labels each for WIDGET-A (40 + GST) and WIDGET-B (95 + GST); CUPS prints them in a while.
        Dim printed As String() = {}
        For wait = 1 To 60
            If Directory.Exists(pdfs) Then printed = Directory.GetFiles(pdfs).Except(before).ToArray()
            If printed.Length >= 4 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Dim texts = printed.Select(Function(x) Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & x & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()).ToList()
        Assert.Equal(4, texts.Count)
        Assert.Equal(2, texts.Where(Function(t) t.Contains("WIDGET-A") AndAlso t.Contains("Widget Standard") AndAlso t.Contains("$46")).Count())
        Assert.Equal(2, texts.Where(Function(t) t.Contains("WIDGET-B") AndAlso t.Contains("Widget Deluxe") AndAlso t.Contains("$109.25")).Count())
    End Sub

    ' The input files of the tools that post records, as the Excel stand-in or the program reads them.
    Private Shared ReadOnly DataFolder As String = Path.Combine(Harness.RepoRoot(), "LordaRen", "tests", "data") & "/"

    Private Const MainWarehouse As String = "d2384698-26a1-535d-a396-4803757a7832"

    Private Shared Sub Pick(c As ComboBox, text As String)
        c.SelectedIndex = c.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString() = text)
    End Sub

    ' The Create Purchase Orders dialog: the order form (the sample one unless another in the
    ' output folder is named) at its first step, then the given answer at its second.
    Private Shared Function PurchaseOrderDialog(secondStep As Action(Of FilterPurchOrders), Optional orderForm As String = Nothing) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"FilterPurchOrders", Sub(f)
                                      Dim m = CType(f, FilterPurchOrders)
                                      If StepFlag = 1 Then
                                          If orderForm Is Nothing Then
                                              SupplOrderPath = DataFolder : SupplOrderFile = "purchase-order.csv"
                                          Else
                                              SupplOrderPath = Harness.OutputFolder & "/" : SupplOrderFile = orderForm
                                          End If
                                          m.Exit_Renamed.PerformClick()
                                      Else
                                          secondStep(m)
                                      End If
                                  End Sub}}
    End Function

    ' Create Purchase Orders from the order form (the sample one unless named) for Acme, previewed;
    ' the price from the form or the last purchase price; with upload, "Upload - With Report",
    ' which a trial refuses.
    Private Shared Function CreatePurchaseOrder(orderNo As String, supplNo As String, lastPrice As Boolean, Optional upload As Boolean = False, Optional orderForm As String = Nothing) As Workbook
        Return Harness.RunJob(Sub()
                                  Refused("PORDEXL")
                                  CreatePurchaseOrders("PORDEXL")
                              End Sub, PurchaseOrderDialog(Sub(m)
                                                               Pick(m.CmbSuppl, "Acme Wholesale Ltd")
                                                               m.TxtDate.Text = "30/06/2027" : m.TxtOrderNo.Text = orderNo : m.TxtSupplNo.Text = supplNo
                                                               If lastPrice Then m.OptLastPrice.Checked = True Else m.OptFormPrice.Checked = True
                                                               m.OptPreview.Checked = True
                                                               m.Exit_Renamed.PerformClick()
                                                               If upload Then UpdateMYOB = True
                                                           End Sub, orderForm))
    End Function

    <Fact>
    Public Sub CreatePurchaseOrdersPostsTheOrder()
        Dim wb = CreatePurchaseOrder("00000091", "ACME-77", False, True)
        Assert.Equal({"WIDGET-A", "Widget Standard", "10", "19.5", "195"}, wb.RowOf("WIDGET-A").Skip(1).Take(5))
        Assert.Contains("The Report Result is: Your MYOB file has been UPDATED", wb.Text)
        ' The records posted are dated after the sample year, so no other job's figures change.
        Dim po = New MYOB.AccountRight.SDK.Services.Purchase.ItemPurchaseOrderService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "?$filter=Number eq '00000091'", APICredentials).Items.Single()
        Assert.Equal({"SUP001", "ACME-77", "2027-06-30"}, {po.Supplier.DisplayID, po.SupplierInvoiceNumber, po.Date.ToString("yyyy-MM-dd")})
        Assert.StartsWith("Created by Sidekick", po.Comment)
        Assert.Null(po.Category) ' the dialog showed "Category Not required"
        Dim line = po.Lines.Single()
        Assert.Equal({"WIDGET-A", "10", "19.5", "195"}, {line.Item.Number, line.BillQuantity.ToString("0.##"), line.UnitPrice.ToString("0.##"), line.Total.ToString("0.##")})
        Assert.Equal(MainWarehouse, line.Location.UID.ToString()) ' the location the dialog showed
    End Sub

    <Fact>
    Public Sub CreatePurchaseOrdersUsesTheLastPurchasePrice()
        ' "Use Last Price": WIDGET-A's last purchase price in the sample file is 20 (it sells at 40),
        ' so the 10 on the order form cost 200.
        Dim wb = CreatePurchaseOrder("00000092", "ACME-78", True)
        Assert.Equal({"WIDGET-A", "Widget Standard", "10", "20", "200"}, wb.RowOf("WIDGET-A").Skip(1).Take(5))
    End Sub

    <Fact>
    Public Sub CreatePurchaseOrdersReportsTheRowOfALongItemCode()
        ' WIDGET-B renamed WIDGET-DELUXE-0042: its code reaches the row number's place in the sort
        ' key, and its last digits stayed after the row's 2, so row 20042 was read back.
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "long-code-order.csv"), "[Sheet1]" & vbLf & "Item Code,Description,Qty,Price" & vbLf &
                          "WIDGET-A,Widget Standard,10,19.50" & vbLf & "WIDGET-DELUXE-0042,Widget Deluxe,5,50.00" & vbLf)
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = CreatePurchaseOrder("00000093", "ACME-79", False, orderForm:="long-code-order.csv"),
                Replacing("Inventory/Item.json", """Number"":""WIDGET-B""", """Number"":""WIDGET-DELUXE-0042"""))
        Assert.Equal({"WIDGET-A", "Widget Standard", "10", "19.5", "195"}, wb.RowOf("WIDGET-A").Skip(1).Take(5))
        Assert.Equal({"WIDGET-DELUXE-0042", "Widget Deluxe", "5", "50", "250"}, wb.RowOf("WIDGET-DELUXE-0042").Skip(1).Take(5))
    End Sub

    <Fact>
    Public Sub CreatePurchaseOrdersTakesAGoodDateAfterABadOne()
        ' With month-day-year Windows dates, a bad order date (month 13) is asked for again; a good
        ' date typed after it was asked for again too, and never taken.
        Dim prompts = 0
        Dim answers = PurchaseOrderDialog(Sub(m)
                                              m.TxtDate.Text = "13/30/2027" : m.ValidateChildren()
                                              prompts = 0
                                              m.TxtDate.Text = "07/01/2027" : m.ValidateChildren()
                                              m.Command1.PerformClick()
                                          End Sub)
        answers.Add("Form", Sub(f) ' the "Date error" input box
                                prompts += 1
                                f.Controls.OfType(Of TextBox).Single().Text = "06/30/2027"
                                f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                            End Sub)
        Dim format = WinDateFormat
        Try
            WinDateFormat = "MDY"
            Harness.RunDialogJob(Sub() CreatePurchaseOrders("PORDEXL"), answers)
        Finally
            WinDateFormat = format
        End Try
        Assert.Equal(0, prompts)
        Assert.Equal("07/01/2027", FromDateX)
    End Sub

    ' Uploads the sale order form for Jane Smith as the given order number, after the setup;
    ' returns the report and the order posted.
    Private Shared Function CreateSaleOrder(orderNo As String, setup As Action) As Tuple(Of Workbook, MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemOrder)
        Dim wb = Harness.RunJob(Sub()
                                    Refused("SORDEXL")
                                    setup()
                                    CreateSaleOrders("SORDEXL")
                                End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                    {"FilterSaleOrders", Sub(f)
                                                             Dim m = CType(f, FilterSaleOrders)
                                                             If StepFlag = 1 Then
                                                                 CUSTORDERPath = DataFolder : CUSTORDERFile = "sale-order.csv"
                                                             Else
                                                                 Pick(m.CmbCust, "Smith, Jane")
                                                                 m.TxtDate.Text = "30/06/2027" : m.TxtOrderNo.Text = orderNo
                                                                 m.OptUpdateReport.Checked = True
                                                             End If
                                                             m.Exit_Renamed.PerformClick()
                                                             If m.Visible Then m.Close()
                                                         End Sub}})
        Return Tuple.Create(wb, New MYOB.AccountRight.SDK.Services.Sale.ItemOrderService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "?$filter=CustomerPurchaseOrderNumber eq '" & orderNo & "'", APICredentials).Items.Single())
    End Function

    <Fact>
    Public Sub CreateSaleOrdersPostsTheOrder()
        ' As a customer report run before would, the customers are read first.
        Dim posted = CreateSaleOrder("SO-TEST-1", Sub() ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID))
        Dim wb = posted.Item1, so = posted.Item2
        ' Jane Smith buys at price level B: 12 is over the second break (10), so 37 each.
        Assert.Equal({"WIDGET-A", "Widget Standard", "12", "37", "444"}, wb.RowOf("WIDGET-A").Skip(1).Take(5))
        Assert.Equal({"CUS002", "2027-06-30"}, {so.Customer.DisplayID, so.Date.ToString("yyyy-MM-dd")})
        Dim line = so.Lines.Single()
        Assert.Equal({"WIDGET-A", "12", "37", "444"}, {line.Item.Number, line.ShipQuantity.ToString("0.##"), line.UnitPrice.ToString("0.##"), line.Total.ToString("0.##")})
        Assert.Equal(MainWarehouse, line.Location.UID.ToString())
    End Sub

    <Fact>
    Public Sub CreateSaleOrdersTakesTheFirstCategoryWhenCategoriesAreRequired()
        ' With categories required the list has no "Category Not required" entry: the first
        ' category shown, NTH North Region, is posted with the order.
        Try
            Dim so = CreateSaleOrder("SO-TEST-2", Sub() CategoryTracking = "RQ").Item2
            Assert.Equal("de47fa32-b7f2-548c-9701-024f08b15b38", so.Category.UID.ToString())
        Finally
            CategoryTracking = "NR" ' the sample file's setting
        End Try
    End Sub

    <Fact>
    Public Sub CreateSaleInvoicesPostsTheInvoice()
        CatgySub = 1 ' a category chosen in an earlier job
        Dim wb = RunSaleInvoiceLines("sale-invoices.txt", True, File.ReadAllLines(DataFolder & "sale-invoices.txt").Skip(1).ToArray())
        Assert.Equal({"Deluxe widgets", "J200", "3", "95", "285", "327.75"}, wb.RowOf("00000091").Skip(4).Take(6))
        Dim inv = New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "?$filter=Number eq '00000091'", APICredentials).Items.Single()
        Assert.Equal({"CUS002", "PO-77", "2027-06-30"}, {inv.Customer.DisplayID, inv.CustomerPurchaseOrderNumber, inv.Date.ToString("yyyy-MM-dd")})
        Assert.Null(inv.Category)
        Dim line = inv.Lines.Single()
        Assert.Equal({"3", "95", "285"}, {line.ShipQuantity.ToString("0.##"), line.UnitPrice.ToString("0.##"), line.Total.ToString("0.##")})
        Assert.Equal("d8fc10a6-48ca-5eef-8d48-6af1dfc1513e", line.Item.UID.ToString()) ' WIDGET-B
    End Sub

    ' Runs Create Sale Invoices on a CSV file of the given lines under the file's headings,
    ' previewed; with upload, "Upload - With Report", which a trial refuses.
    Private Shared Function RunSaleInvoiceLines(fileName As String, upload As Boolean, ParamArray lines As String()) As Workbook
        File.WriteAllText(Path.Combine(Harness.OutputFolder, fileName), "Invoice No.,Date,Customer PO,Card ID,Item Number,Job,Rep,Category,Quantity,Price,GST Amount,Total" & vbCrLf &
                          String.Join(vbCrLf, lines) & vbCrLf)
        Return RunSaleInvoices(fileName, False, upload)
    End Function

    ' Runs Create Sale Invoices on the file in the output folder, an order form workbook or a CSV
    ' file, as RunSaleInvoiceLines says.
    Private Shared Function RunSaleInvoices(fileName As String, orderForm As Boolean, upload As Boolean) As Workbook
        Return Harness.RunJob(Sub()
                                  Refused("SALETXT")
                                  CreateSaleInvoices("SALETXT")
                              End Sub, New Dictionary(Of String, Action(Of Form)) From {
                                  {"FilterSALECreate", Sub(f)
                                                           Dim m = CType(f, FilterSALECreate)
                                                           If StepFlag = 1 Then
                                                               If orderForm Then m.OptExcel.Checked = True Else m.OptCSV.Checked = True
                                                               CustSalesPath = Harness.OutputFolder & "/" : CustSalesFile = fileName
                                                           Else
                                                               m.OptPreview.Checked = True
                                                           End If
                                                           m.Exit_Renamed.PerformClick()
                                                           If StepFlag = 2 And upload Then UpdateMYOB = True
                                                       End Sub}})
    End Function

    <Fact>
    Public Sub CreateSaleInvoicesGivesEachCustomerItsOwnGst()
        ' Two customers in one file, previewed: Harbour Cafe's line has 12.00 GST, Jane Smith's
        ' 42.75; each customer's "Plus GST" is its own, the grand total's 54.75.
        Dim wb = RunSaleInvoiceLines("two-invoices.txt", False,
                                     "00000093,30/06/2027,PO-78,CUS001,WIDGET-A,J100,EMP001,Widgets,2,40.00,12.00,92.00",
                                     "00000094,30/06/2027,PO-79,CUS002,WIDGET-B,J200,EMP001,Deluxe widgets,3,95.00,42.75,327.75")
        Dim gst = wb.Sheets.First().Value.Where(Function(r) r(0) = "Plus GST").Select(Function(r) wb.NumbersIn(r).Single())
        Assert.Equal({12D, 42.75D, 54.75D}, gst)
    End Sub

    ' Runs Create Sale Invoices, previewed, on an order form for Harbour Cafe of 2 WIDGET-A (80
    ' + 12.00 GST), then 3 WIDGET-B (285 + 42.75 GST).
    Private Shared Function RunOrderForm() As Workbook
        File.WriteAllText(Path.Combine(Harness.OutputFolder, "order-form.csv"), "[Sheet1]" & vbLf & "Store Name: Harbour Cafe Ltd,,,,30/06/2027" & vbLf &
                          "Product Code,Description,Quantity" & vbLf & "WIDGET-A,Widget Standard,2" & vbLf & "WIDGET-B,Widget Deluxe,3" & vbLf)
        Return RunSaleInvoices("order-form.csv", True, False)
    End Function

    <Fact>
    Public Sub CreateSaleInvoicesNamesTheCustomerOfAnOrderForm()
        ' The customer's name was never taken from its card: the preview showed the last
        ' customer of an earlier job, Smith, Jane (or no name at all).
        Dim wb = RunOrderForm()
        Assert.Equal({"30/06/2027", "CUS001", "Harbour Cafe Ltd", "Widget Standard"}, wb.RowOf("CUS001").Take(4))
        Assert.Contains("Harbour Cafe Ltd - Sale Invoice Preview", wb.Text)
    End Sub

    <Fact>
    Public Sub CreateSaleInvoicesGivesNoGstToAnItemWithoutASellingTaxCode()
        ' WIDGET-B's selling tax code removed: it took WIDGET-A's 15% GST, 42.75.
        Dim wb As Workbook = Nothing
        OnACopy(Sub() wb = RunOrderForm(),
                Replacing("Inventory/Item.json", """BaseSellingPrice"":95,""SellingUnitOfMeasure"":""ea"",""ItemsPerSellingUnit"":1,""TaxCode"":{""UID"":""71bd391e-50f9-5432-91c7-4cdc7a3f26e2"",""Code"":""GST""},",
                          """BaseSellingPrice"":95,""SellingUnitOfMeasure"":""ea"",""ItemsPerSellingUnit"":1,"))
        Assert.Equal(12D, wb.NumbersIn(wb.RowOf("Plus GST")).Single())
    End Sub

    <Fact>
    Public Sub CreateSaleInvoicesKeepsTheItemsOfEachInvoiceTogether()
        ' Jane Smith's two invoices, each of two items: invoice 00000095's lines come first, then
        ' 00000096's, and each invoice is started (its number written) once.
        Dim wb = RunSaleInvoiceLines("one-customer.txt", False,
                                     "00000095,30/06/2027,PO-80,CUS002,WIDGET-A,J200,EMP001,Widgets,1,40.00,6.00,46.00",
                                     "00000095,30/06/2027,PO-80,CUS002,WIDGET-B,J200,EMP001,Deluxe widgets,1,95.00,14.25,109.25",
                                     "00000096,30/06/2027,PO-81,CUS002,WIDGET-A,J200,EMP001,Widgets,2,40.00,12.00,92.00",
                                     "00000096,30/06/2027,PO-81,CUS002,WIDGET-B,J200,EMP001,Deluxe widgets,2,95.00,28.50,218.50")
        Dim lines = wb.Sheets.First().Value.Where(Function(r) r.Contains("J200"))
        Assert.Equal({"00000095|Widgets", "|Deluxe widgets", "00000096|Widgets", "|Deluxe widgets"}, lines.Select(Function(r) r(1) & "|" & r(4)))
    End Sub

    <Fact>
    Public Sub CreateSaleInvoicesFindsARepWhoseEmployeeCardIsACompany()
        ' Mary Jones' card EMP002 made a company card: it took the card ID of the individual
        ' read before it (EMP001), so Rep EMP002 "can not be found in MYOB" and nothing was posted.
        Dim inv As MYOB.AccountRight.SDK.Contracts.Version2.Sale.ItemInvoice = Nothing
        OnACopy(Sub()
                    EmployeeCardsRead = False ' the copy's cards are read afresh
                    Try
                        RunSaleInvoiceLines("sale-invoices.txt", True, "00000095,30/06/2027,PO-80,CUS002,WIDGET-B,J200,EMP002,Deluxe widgets,3,95.00,42.75,327.75")
                        inv = New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "?$filter=Number eq '00000095'", APICredentials).Items.Single()
                    Finally
                        EmployeeCardsRead = False
                    End Try
                End Sub,
                Replacing("Contact/Employee.json", """FirstName"":""Mary"",""LastName"":""Jones"",""IsIndividual"":true", """CompanyName"":""Jones Agency Ltd"",""IsIndividual"":false"))
        Assert.Equal("e873270d-c258-5bc6-aa7a-e83cdcc5e6ce", inv.Salesperson.UID.ToString()) ' EMP002
    End Sub
End Class
