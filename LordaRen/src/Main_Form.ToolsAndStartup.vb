' Menu, button, keyboard and timer handlers for the main window. Most menu handlers set the shared
' report code RptNo, and sometimes ToolAction or Tools.MortType, then call InitialiseReport. They
' start the report or tool routine only if ReportIsValid comes back True, so InitialiseReport
' decides for each code whether anything runs. Load runs the shared start-up, fixes the help file
' path, fills the status bar and shows the company name. A timer keeps the clock panel current.
Option Explicit On

Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Business

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private Delegate Sub ShowCompanyDelegate(ByVal Name As String)
    Private Delegate Sub ThreadFinishedDelegate()
    Private Delegate Sub ThreadMessageDelegate(ByVal Message As String)

    ''' <summary>
    ''' The "SPMGN" code sends the customer margin routine down its report path; the chart menu item
    ''' further down reaches the same routine with "CSMGN" and MakeChart set.
    ''' </summary>
    Private Sub MnuRptSPMargins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptSPMargins.Click

        RptNo = "SPMGN"
        ' ReportIsValid is read straight after this call, so InitialiseReport decides for the code
        ' in RptNo whether the report routine that follows runs at all.
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then CustMarginReport(RptNo)
        Exit Sub

    End Sub

    Private Sub SalespersonSalesMonthlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalespersonSalesMonthlyToolStripMenuItem.Click

        RptNo = "SSPMTH"
        Call InitialiseReport(RptNo, ReportIsValid)

        If ReportIsValid Then CSDMNReport(RptNo)
        Exit Sub

    End Sub

    Private Sub MnuRptOtherTBActSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptOtherTBActSum.Click

        RptNo = "TBACT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then TBReportModule(RptNo)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Handles the inventory summary item despite its name; it shares TBReportModule with the
    ''' account summary above, and only the "TBINV" versus "TBACT" code in RptNo tells the two
    ''' apart.
    ''' </summary>
    Private Sub MnuRptOtherTBSummary_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptOtherTBInvSum.Click

        RptNo = "TBINV"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then TBReportModule(RptNo)
        Exit Sub

    End Sub

    Private Sub MnuRptSalesOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptSalesOrders.Click

        RptNo = "SALEOD"
        Call InitialiseReport(RptNo, ReportIsValid)

        If ReportIsValid Then SaleReportModule(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuRptSalesRecv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptSalesRecv.Click

        RptNo = "SALESR"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then SALESRCVReport(RptNo)
        Exit Sub

    End Sub

    Private Sub MnuRptSaleSuppl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRptSaleSuppl.Click

        RptNo = "SALSPL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then SaleBySupplierModule(RptNo)

        Exit Sub

    End Sub

    Public Sub MnuToolLoanCalc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolLoanCalc.Click

        RptNo = "LOAN"
        ' MortType is set on the Tools form before the check, so the modal MortDetails dialog
        ' opened below can read it.
        Tools.MortType = "LOAN"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then MortDetails.ShowDialog()

        Exit Sub

    End Sub

    Private Sub MnuToolsACC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsACC.Click

        RptNo = "ACCUPL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then CreateFileForACC(RptNo)

        Exit Sub

    End Sub

    Public Sub MnuToolsMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsMail.Click

        RptNo = "MERGE"
        ' ToolAction carries the same code as RptNo and is set before InitialiseReport, so both
        ' shared values agree for whatever runs next.
        ToolAction = "MERGE"
        Call InitialiseReport(RptNo, ReportIsValid)

        If ReportIsValid Then MailModule(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolsEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsEmail.Click

        RptNo = "EMAIL"
        ToolAction = "EMAIL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then SendEmails(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolItemLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolItemLabels.Click

        RptNo = "INVLBL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then PrintItemLabels(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolsFoodstuffs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsFoodstuffs.Click

        RptNo = "FSTUPL"

        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then FoodStuffs_CSV(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolsPurchaseOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsPurchaseOrders.Click

        RptNo = "PORDEXL"
        ToolAction = "PORDEXL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then CreatePurchaseOrders(RptNo)

        Exit Sub

    End Sub

    Public Sub MnuToolRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        RptNo = "REN"
        ToolAction = "REN"
        Call InitialiseReport(RptNo, ReportIsValid)

        Exit Sub


    End Sub

    Public Sub MnuToolsRawData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuToolsRawData.Click

        RptNo = "RAWDATA"
        ToolAction = "RAWDATA"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then RawData(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolsSaleInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsSaleInvoices.Click

        RptNo = "SALETXT"
        ToolAction = "SALETXT"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then CreateSaleInvoices(RptNo)

        Exit Sub

    End Sub

    Private Sub MnuToolsSaleOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsSaleOrders.Click

        RptNo = "SORDEXL"
        ToolAction = "SORDEXL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then CreateSaleOrders(RptNo)

        Exit Sub

    End Sub

    Public Sub MnuToolsValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuToolsValidate.Click

        RptNo = "VAL"
        ToolAction = "VAL"
        Call InitialiseReport(RptNo, ReportIsValid)
        If ReportIsValid Then VerifyFile(RptNo)

        Exit Sub

    End Sub

    Public Sub MnuUser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuUser.Click

        ' UCase makes the check case-insensitive, so "administrator" and "Administrator" both
        ' pass; any other user gets the message and leaves, and the OK-only reply in N is not
        ' used.
        If UCase(APIUserID) <> "ADMINISTRATOR" Then
            sTxt = "Access to Reports may be set only by the Administrator" & vbCrLf
            N = MsgBox(sTxt, vbOKOnly, "Report Access")

            Exit Sub
        End If

        ' The prompt appears only when no user-access records are loaded and access control is
        ' off; answering No stops here, and any other case opens UserReports without waiting, as a
        ' modeless window.
        If TotUserSub = 0 And UserAccessActive = False Then
            sTxt = "Do you want to create User Access records?"
            N = MsgBox(sTxt, vbYesNo, "Create User Access Records")
            If N = vbNo Then Exit Sub
        End If

        UserReports.Show()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Panel 3 holds the clock, refreshed on every tick as a short time such as "9:05 AM";
        ' panel 2 gets the date once, at load.
        StatusBar1.Panels(3).Text = Now.ToShortTimeString

    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' As a form-level KeyDown, this sees keys pressed while a child control has focus only when
    ''' the form's KeyPreview is on.
    ''' </summary>
    Private Sub Main_Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Select e.KeyCode
            Case Keys.Escape
                ' ExitOkay is cleared before Close, so the close started by Escape is marked
                ' differently from one where the flag is left set.
                ExitOkay = False
                Me.Close()
            Case Keys.F1
                ' Context 1100 is also what Help > Contents opens, so F1 and the menu land on the
                ' same topic.
                HelpContextId = 1100
                HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextId)

        End Select
    End Sub

    Private Sub Main_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The start-up: settings folder, ini file, report titles and system details (the licence
        ' mode starts as Demo until Setup > MYOB Connection runs CheckRegistration).
        AMod1_Startup()
        ' Tells forms opened from here that the main window called them.
        sCallingForm = "MAIN"
        ' The help file the Notes buttons open, so Help > Contents and F1 have one from the start.
        HelpFileName = FixPath(My.Application.Info.DirectoryPath) & "SK2Help.CHM"
        ' Resets status bar panel zero for the start-up state.
        ReSetPanelZero()
        StatusBar1.Panels(2).Text = Today
        ' Labels treat a single & as an access-key marker, so each one is doubled: "Smith & Co"
        ' becomes "Smith && Co" and displays as "Smith & Co".
        LblUser.Text = Replace(ReportCompany, "&", "&&")
    End Sub

    ' The Reports, Searches and Tools windows hide this form on load and show it again on close.
    Private Sub CmdReports_Click(sender As Object, e As EventArgs) Handles CmdReports.Click
        ' Show is modeless, so this handler returns at once and the Reports window controls when
        ' this form reappears.
        Reports.Show()
    End Sub

    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        Searches.Show()
    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Tools.Show()
    End Sub

    Private Sub MnuChartCustMargins_Click(sender As Object, e As EventArgs) Handles MnuChartCustMargins.Click
        RptNo = "CSMGN"
        ' MakeChart is set after InitialiseReport and before CustMarginReport, so the chart flag
        ' is in place when the margin routine runs under "CSMGN".
        InitialiseReport(RptNo, ReportIsValid)
        MakeChart = True
        If ReportIsValid = True Then CustMarginReport(RptNo)
    End Sub

    Private Sub MnuExit_Click(sender As Object, e As EventArgs) Handles MnuExit.Click, CmdExit.Click
        ' Closedown runs before Close, so both the Exit menu item and the Exit button go through
        ' the same shutdown steps.
        Closedown()
        Me.Close()
    End Sub

    Private Sub MnuPrintSetup_Click(sender As Object, e As EventArgs) Handles MnuPrintSetup.Click
        CdlPrint.ShowDialog()
    End Sub

    Private Sub MnuCompInfo_Click(sender As Object, e As EventArgs) Handles MnuCompInfo.Click
        CompanyInfo.ShowDialog()
    End Sub

    ' File > Open and Setup > MYOB Connection both open the company file connection.
    Private Sub MnuMyobFile_Click(sender As Object, e As EventArgs) Handles MnuMyobFile.Click, MnuFileOpen.Click
        ' DataSource is modal, so the label below is refreshed only after it closes, and a company
        ' chosen there shows at once.
        DataSource.ShowDialog()
        ' The & doubling matches the load handler, so company names keep their ampersands after a
        ' change of file.
        LblUser.Text = Replace(ReportCompany, "&", "&&")
    End Sub

    Private Sub MnuPrefs_Click(sender As Object, e As EventArgs) Handles MnuPrefs.Click
        Preferences.ShowDialog()
    End Sub

    Private Sub MnuReg_Click(sender As Object, e As EventArgs) Handles MnuReg.Click
        RegOpts.ShowDialog()
    End Sub

    Private Sub MnuHelp_Click(sender As Object, e As EventArgs) Handles MnuHelp.Click
        ' Opens the help file at the same fixed context 1100 that F1 uses, without changing
        ' HelpContextId.
        HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, 1100)
    End Sub

    Private Sub MnuDiag_Click(sender As Object, e As EventArgs) Handles MnuDiag.Click
        ' Builds one message from the running version and the shared connection and licence
        ' values, so the current settings can be read in a single box.
        sTxt = "Version " & My.Application.Info.Version.ToString & vbCrLf & "Settings folder " & ProgramDataFolder & vbCrLf
        sTxt = sTxt & "Company file " & ReportCompany & " " & APIFileUID & vbCrLf
        ' PortNumber is joined directly after APIServerName with nothing added between them, so
        ' the two appear exactly as stored.
        sTxt = sTxt & "API location " & APILocation & " " & APIServerName & PortNumber & ", user " & APIUserID & vbCrLf
        sTxt = sTxt & "Licence " & SKRunMode & " " & SKVersionType & vbCrLf & "Debug mode " & DebugMode
        MsgBox(sTxt, vbOKOnly, "Diagnostics")
    End Sub

    Private Sub MnuAbout_Click(sender As Object, e As EventArgs) Handles MnuAbout.Click
        ' AboutForm is modal, so the main window is blocked until it is closed.
        AboutForm.ShowDialog()
    End Sub

End Class
