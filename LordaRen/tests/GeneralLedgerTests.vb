Imports System.Windows.Forms
Imports LordaRen
Imports Newtonsoft.Json.Linq

' Jobs GLDTL, GLDSC, GLGST, GLJOB and GLCAT against the sample company file, April 2025
' to March 2026, profit and loss accounts. The trial refuses the four searches, so their tests run
' GLReportModule as the search handlers do after InitialiseReport.
Public Class GeneralLedgerTests
    Inherits JobTest

    ' The GL options (Excel output) and, for GLDSC, the description to find ("salary" unless given); the financial year is
    ' the harness's default answer.
    Private Shared Function Answers(fill As Action(Of FilterBSPL), Optional text As String = "salary") As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {
            {"FilterBSPL", Sub(f)
                               Dim b = CType(f, FilterBSPL)
                               b.PlAcs.Checked = True
                               b.ChkExcelFile.Checked = True
                               If fill IsNot Nothing Then fill(b)
                               Harness.Click(f, "Exit_Renamed")
                           End Sub},
            {"Form", Sub(f)
                         f.Controls.OfType(Of TextBox)().First().Text = text
                         CType(f.AcceptButton, Button).PerformClick()
                     End Sub}}
    End Function

    ' The options that fill sets, with Choose ticked and only the given accounts ticked in its list.
    Private Shared Function ChosenAccounts(fill As Action(Of FilterBSPL), ParamArray accounts As String()) As Dictionary(Of String, Action(Of Form))
        Dim a = Answers(Sub(b)
                            fill(b)
                            b.Choose_Renamed.Checked = True
                        End Sub)
        a("FilterTickBoxes") = Sub(f)
                                   Dim l = CType(f, FilterTickBoxes).LstGroup
                                   For i = 0 To l.Items.Count - 1
                                       l.SetItemChecked(i, accounts.Contains(Left(l.Items(i).ToString(), 6)))
                                   Next
                                   Harness.Click(f, "Exit_Renamed")
                               End Sub
        Return a
    End Function

    Private Shared Function Search(code As String, Optional fill As Action(Of FilterBSPL) = Nothing, Optional given As Dictionary(Of String, Action(Of Form)) = Nothing) As Workbook
        Return Harness.RunJob(Sub()
                                  RptNo = code
                                  InitialiseReport(RptNo, ReportIsValid)
                                  ReportGLDTL.GLReportModule(RptNo)
                              End Sub, If(given, Answers(fill)))
    End Function

    <Fact>
    Public Sub GeneralLedgerDetailListsEachAccountsLinesAndBalance()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptGLDetail.PerformClick(), Answers(Sub(b) b.OptPortrait.Checked = True))
        ' Sales - Goods: item invoice 00000001 credits 400 + 190; invoice 00000003 takes it to 4,750.
        ' (A reference such as 00000001 is itself the first number of its row.)
        Assert.Equal({1D, 590D, 590D}, wb.NumbersIn(wb.RowOf("00000001")))
        Assert.Equal({3D, 3800D, 4750D}, wb.NumbersIn(wb.RowOf("00000003")))
    End Sub

    <Fact>
    Public Sub GeneralLedgerDetailCreditsAServiceInvoicesFreight()
        ' Service invoice 00000004 given 20 freight: Freight Income is credited 20 after item
        ' invoice 00000001's 20, 40 in all (it was debited, back to 0).
        OnACopy(Sub()
                    Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptGLDetail.PerformClick(), Answers(Sub(b) b.OptPortrait.Checked = True))
                    Dim row = wb.Sheets.Values.First().SkipWhile(Function(r) Not r.Any(Function(c) c.Contains("Freight Income"))).First(Function(r) r.Any(Function(c) c.Trim() = "00000004"))
                    Assert.Equal({4D, 20D, 40D}, wb.NumbersIn(row))
                End Sub, Sub(folder) EditInvoice(folder, Sub(i) i("Freight") = 20))
    End Sub

    ' Edits service invoice 00000004 of the copy.
    Private Shared Sub EditInvoice(folder As String, change As Action(Of JObject))
        EditRecord(IO.Path.Combine(folder, "Sale", "Invoice", "Service.json"), "Number", "00000004", change)
    End Sub

    ' Edits the record of the file whose field key holds the number.
    Private Shared Sub EditRecord(file As String, key As String, number As String, change As Action(Of JObject))
        Dim records = JArray.Parse(IO.File.ReadAllText(file))
        change(CType(records.Single(Function(i) CStr(i(key)) = number), JObject))
        IO.File.WriteAllText(file, records.ToString())
    End Sub

    <Fact>
    Public Sub FindADescriptionListsTheMatchingLines()
        Dim wb = Search("GLDSC", Sub(b) b.OptPortrait.Checked = True)
        ' Spend money SM000001 and SM000002: line memo "Salary April" on Wages & Salaries.
        Assert.Contains("Description Search for 'salary'", wb.Text)
        Assert.Equal({1200D}, wb.NumbersIn(wb.RowOf("SM000001")))
        Assert.Equal({1000D}, wb.NumbersIn(wb.RowOf("SM000002")))
        Assert.DoesNotContain("Sales - Services", wb.Text)
    End Sub

    <Fact>
    Public Sub FindADescriptionLeavesOutBankSidesAndTransfersWithoutAMatch()
        Dim wb = Search("GLDSC", given:=ChosenAccounts(Sub(b) b.BothAcs.Checked = True, "1-1100", "1-1200", "6-1000"))
        ' Only the pay lines' memo "Salary April" matches: the pays' bank side, the transfers, the
        ' receipts and the payments on the two bank accounts hold no "salary".
        Assert.Equal({1200D, 1200D}, wb.NumbersIn(wb.RowOf("SM000001")))
        Assert.DoesNotContain("Cheque Account", wb.Text)
        Assert.DoesNotContain("Savings Account", wb.Text)
    End Sub

    <Fact>
    Public Sub FindADescriptionOverEveryAccountListsOnlyTheMatchingTransactions()
        Dim wb = Search("GLDSC", Sub(b)
                                     b.BothAcs.Checked = True
                                     b.OptPortrait.Checked = True
                                 End Sub)
        ' Only the pay lines hold "salary" (1,200 + 1,000). The sales' receivables and freight, the
        ' bills' payables and freight, the GST of every sale, bill and receipt and inventory
        ' adjustment IJ000002 hold none, and filled the trial's 30 lines before the pays.
        Assert.Equal({"Grand Total", "Net Activity", "$2,200.00 Dr", "$2,200.00"}, wb.RowOf("Grand Total").Select(Function(c) c.Trim()).Where(Function(c) c <> ""))
    End Sub

    <Fact>
    Public Sub FindADescriptionShowsATransfersOwnLineMemo()
        Dim a = Answers(Sub(b)
                            b.BsAcs.Checked = True
                            b.ChkMemo.Checked = True
                            b.ChkDescr.Checked = True
                        End Sub, "savings")
        Dim wb = Search("GLDSC", given:=a)
        ' Transfer TR000001 has no lines, so no line memo; it showed receive money RM000002's
        ' "Interest Jul-Dec", read before it.
        Assert.Contains("Transfer to savings", wb.RowOf("TR000001"))
        Assert.DoesNotContain("Interest Jul-Dec", wb.Text)
    End Sub

    <Fact>
    Public Sub GeneralLedgerDetailShowsATransferWithoutGST()
        Dim wb = Harness.RunJob(Sub() Harness.Forms.Main_Form.MnuRptGLDetail.PerformClick(), Answers(Sub(b)
                                                                                                        b.BsAcs.Checked = True
                                                                                                        b.OptGST.Checked = True
                                                                                                    End Sub))
        ' Cheque Account: TR000001 moves 5,000 to savings: total and credit 5,000, balance
        ' 16,201.50 - 5,000 = 11,201.50, no GST.
        Assert.Equal({5000D, 5000D, 11201.5D}, wb.NumbersIn(wb.RowOf("TR000001")))
    End Sub

    <Fact>
    Public Sub FindGSTExceptionsChecksEachLinesOwnTaxCode()
        Dim a = Answers(Sub(b) b.OptGST.Checked = True)
        a("DateRangeMth") = Sub(f)
                                Dim d = CType(f, DateRangeMth)
                                d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) CStr(i).EndsWith("2027"))
                                d.FromMth.SelectedIndex = 0 : d.ToMth.SelectedIndex = 11
                                d.CmdOkay.PerformClick()
                            End Sub
        Dim wb = Search("GLGST", given:=a)
        ' 2026/27: service invoice 00000014 has "Zebra mural painting" 425 (GST) and 175 (E) on the
        ' GST account Sales - Services; only the E line is an exception.
        Assert.Equal({14D, 175D, 175D}, wb.NumbersIn(wb.RowOf("00000014")))
        Assert.Contains("E", wb.RowOf("00000014"))
    End Sub

    <Fact>
    Public Sub FindGSTExceptionsListsLinesCodedUnlikeTheirAccount()
        Dim wb = Search("GLGST")
        ' Wages & Salaries is a GST account; the pay lines are N-T. Service sales are all GST.
        Assert.Contains("N-T", wb.RowOf("SM000001"))
        Assert.Equal({1200D, 1200D}, wb.NumbersIn(wb.RowOf("SM000001")))
        Assert.DoesNotContain("Sales - Services", wb.Text)
    End Sub

    <Fact>
    Public Sub FindJobExceptionsListsLinesWithoutAJob()
        Dim wb = Search("GLJOB", Sub(b) b.OptGST.Checked = True)
        ' Sundry Sales: invoice 00000010's line has no job (100 + GST 15); every service sale has one.
        Assert.Equal({10D, 115D, 100D, 15D}, wb.NumbersIn(wb.RowOf("00000010")))
        Assert.DoesNotContain("Sales - Services", wb.Text)
    End Sub

    <Fact>
    Public Sub FindJobExceptionsListsALaterLineWithoutAJob()
        ' Service invoice 00000004's second line (150 + GST 22.50) left without a job, after a
        ' first line with J100: it was left out as well.
        OnACopy(Sub()
                    Dim wb = Search("GLJOB", Sub(b) b.OptGST.Checked = True)
                    Assert.Equal({4D, 172.5D, 150D, 22.5D}, wb.NumbersIn(wb.RowOf("00000004")))
                End Sub, Sub(folder) EditInvoice(folder, Sub(i) CType(i("Lines")(1), JObject).Remove("Job")))
    End Sub

    <Fact>
    Public Sub FindJobExceptionsListsASpendMoneyLineWithoutAJob()
        ' Spend money SM000003's Bank Fees line (15, no job) comes after a line with J100: it was
        ' left out.
        Dim wb = Search("GLJOB", given:=ChosenAccounts(Sub(b) b.OptGST.Checked = True, "6-5000"))
        Assert.Equal({15D, 15D}, wb.NumbersIn(wb.RowOf("SM000003")))
    End Sub

    <Fact>
    Public Sub FindJobExceptionsListsAReceiveMoneyLineWithoutAJob()
        ' Receive money RM000001 given a second Sundry Sales line of 50 without a job, after its
        ' line with J200: it was left out.
        OnACopy(Sub()
                    Dim wb = Search("GLJOB", Sub(b) b.OptGST.Checked = True)
                    Assert.Equal({57.5D, 50D, 7.5D}, wb.NumbersIn(wb.RowOf("RM000001")))
                End Sub, Sub(folder) EditRecord(IO.Path.Combine(folder, "Banking", "ReceiveMoneyTxn.json"), "ReceiptNumber", "RM000001",
                                                 Sub(t)
                                                     Dim line = CType(t("Lines")(0).DeepClone(), JObject)
                                                     line.Remove("Job")
                                                     line("Amount") = 50
                                                     CType(t("Lines"), JArray).Add(line)
                                                 End Sub))
    End Sub

    <Fact>
    Public Sub FindCategoryExceptionsListsTransactionsWithoutACategory()
        Dim wb = Search("GLCAT", Sub(b) b.OptGST.Checked = True)
        ' Item invoice 00000003 has no category; service invoice and bill 00000004 have one.
        Assert.Contains("Z", wb.RowOf("00000003"))
        Assert.Equal({3D, 3800D, 3800D}, wb.NumbersIn(wb.RowOf("00000003")))
        Assert.DoesNotContain("00000004", wb.Text)
    End Sub

End Class
