Imports System.Windows.Forms
Imports LordaRen

' The main window's own jobs: its buttons and its File, Setup and Help menus, run from
' the program's start against the sample company file.
Public Class MainWindowTests

    ''' <summary>
    ''' Builds the answers for a job that shows just one form: the dictionary is keyed by the form's
    ''' name, and the harness runs the action on that form when it opens.
    ''' </summary>
    Private Shared Function Answer(name As String, act As Action(Of Form)) As Dictionary(Of String, Action(Of Form))
        Return New Dictionary(Of String, Action(Of Form)) From {{name, act}}
    End Function

    ''' <summary>
    ''' Read on each use, so a test always acts on whatever main form instance Harness.Forms holds
    ''' at that moment.
    ''' </summary>
    Private Shared ReadOnly Property Main As Main_Form
        Get
            Return Harness.Forms.Main_Form
        End Get
    End Property

    <Fact>
    Public Sub ReportsWindowRunsTheChosenReport()
        Dim wb = Harness.RunJob(Sub()
                                    Main.CmdReports.PerformClick()
                                    Dim grid = Harness.Forms.Reports.DGReports
                                    ' Appending an empty string turns an empty cell's Nothing into
                                    ' text before Trim; First throws if no row has this title, so
                                    ' a renamed report fails here.
                                    Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value & "").Trim() = "Time Billing (Job Detail)")
                                    ' Making a cell of the row current is how the report is
                                    ' chosen, as a user's click on that row would choose it.
                                    grid.CurrentCell = row.Cells(0)
                                    Harness.Forms.Reports.CmdSelect.PerformClick()
                                    Harness.Forms.Reports.Close()
                                End Sub, Answer("FilterASD", Sub(f)
                                                                 ' The job-number option is set before the filter's
                                                                 ' OK button, which is named Exit_Renamed.
                                                                 CType(f, FilterASD).OptJobNbr.Checked = True
                                                                 Harness.Click(f, "Exit_Renamed")
                                                             End Sub))
        ' Activity slip AS000001: 5 hours at 80.
        Assert.Equal({5D, 80D, 400D, 400D}, wb.NumbersIn(wb.RowOf("AS000001")))
    End Sub

    <Fact>
    Public Sub SearchesAndToolsWindowsAreRefusedToATrial()
        ' Both buttons go through the same steps, and each must give a refusal of its own.
        For Each open In {Sub() Main.Command2.PerformClick(), Sub() Main.Command1.PerformClick()}
            Dim messages = Harness.RunDialogJob(Sub()
                                                    open()
                                                    ' Whichever of the two windows is visible after the
                                                    ' click is the one this pass drives.
                                                    Dim win As Form = If(Harness.Forms.Searches.Visible, CType(Harness.Forms.Searches, Form), Harness.Forms.Tools)
                                                    ' The grid name depends on the window; Find searches
                                                    ' nested controls too, and taking element 0 throws
                                                    ' if the grid is absent.
                                                    Dim grid = CType(win.Controls.Find(If(win Is Harness.Forms.Tools, "DGTools", "DGSearches"), True)(0), DataGridView)
                                                    grid.CurrentCell = grid.Rows(0).Cells(0)
                                                    CType(win.Controls.Find("CmdSelect", True)(0), Button).PerformClick()
                                                    win.Close()
                                                End Sub)
            ' Either wording passes, so the check does not depend on which window gives which
            ' refusal.
            Assert.Contains(messages, Function(m) m.Contains("Reports only") OrElse m.Contains("registered copies"))
        Next
        ' The run mode must still be Demo after both refusals.
        Assert.Equal("Demo", SKRunMode)
    End Sub

    <Fact>
    Public Sub MyobConnectionRefusesAWrongPasswordAndConnectsWithTheRightOne()
        Dim messages = Harness.RunDialogJob(Sub() Main.MnuMyobFile.PerformClick(),
                                            Answer("DataSource", Sub(f)
                                                                     Dim ds = CType(f, DataSource)
                                                                     ds.LstFiles.SelectedIndex = 0
                                                                     ds.APIUser_ID.Text = "Administrator"
                                                                     ds.APIUserPW.Text = "wrong"
                                                                     ' After the refused attempt, setting DialogResult
                                                                     ' closes the modal form, so the job does not wait
                                                                     ' for another try.
                                                                     ds.Exit_Renamed.PerformClick()
                                                                     ds.DialogResult = DialogResult.Cancel
                                                                 End Sub))
        ' The message is lowercased, so "Password" and "password" both count.
        Assert.Contains(messages, Function(m) m.ToLower().Contains("password"))
        ' File > Open is the same connection; with the right password the file opens again.
        Harness.RunDialogJob(Sub() Main.MnuFileOpen.PerformClick(),
                             Answer("DataSource", Sub(f)
                                                      Dim ds = CType(f, DataSource)
                                                      ds.LstFiles.SelectedIndex = 0
                                                      ' The sample file opens with an empty password, the
                                                      ' one this test treats as right.
                                                      ds.APIUserPW.Text = ""
                                                      ds.Exit_Renamed.PerformClick()
                                                  End Sub))
        ' The connected file's name shows the sample file is open again for the tests that follow.
        Assert.Equal("Sample Trading Ltd", APIDataFile.Name)
    End Sub

    ' Exit and Esc close the main window, which ends the program; here the close is seen and held
    ' back so the other tests keep their window.
    Private Shared Function Closes(job As Action, Optional answers As Dictionary(Of String, Action(Of Form)) = Nothing) As Boolean
        ' Set by the handler below, and read as the result once the job has finished.
        Dim closing = False
        ' Records the close request and cancels it, so the main window stays open for later tests.
        Dim hold As FormClosingEventHandler = Sub(s, e)
                                                  closing = True
                                                  e.Cancel = True
                                              End Sub
        ' Main is shown and the handler is attached on the UI thread, which owns the form.
        Harness.OnUi(Sub()
                         Main.Show()
                         AddHandler Main.FormClosing, hold
                     End Sub)
        ' The handler is removed in Finally, even if the job throws; otherwise later real closes
        ' would be cancelled.
        Try
            Harness.RunDialogJob(job, answers)
        Finally
            Harness.OnUi(Sub() RemoveHandler Main.FormClosing, hold)
        End Try
        ' True only if something asked the main window to close during the job.
        Return closing
    End Function

    <Fact>
    Public Sub PreferencesPortIsSavedOnExitAndReadBackAtTheNextStart()
        ' The port before the test, to compare with what the restart gives back at the end.
        Dim port = PortNumber
        Assert.True(Closes(Sub()
                               Main.MnuPrefs.PerformClick()
                               ' Exit is what saves the preferences; Closes keeps the window
                               ' itself from closing.
                               Main.CmdExit.PerformClick()
                               ' Startup is run again, as at the next start, so the saved port is
                               ' read back.
                               AMod1_Startup()
                           End Sub, Answer("Preferences", Sub(f)
                                                              CType(f.Controls.Find("TxtPortNo", True)(0), TextBox).Text = "9123"
                                                              Harness.Click(f, "Exit_Renamed")
                                                          End Sub)))
        ' The stored value carries a leading colon: typing 9123 reads back as ":9123".
        Assert.Equal(":9123", PortNumber)
        ' Restarting through the harness must bring back the port held before the test, so later
        ' tests do not run on 9123.
        Harness.OnUi(AddressOf Harness.StartProgram)
        Assert.Equal(port, PortNumber)
    End Sub

    <Fact>
    Public Sub EscapeAndFileExitCloseTheMainWindow()
        ' The key handler is not public, so it is fetched by reflection and called with an Escape
        ' key, as a key press would call it.
        Dim keyDown = GetType(Main_Form).GetMethod("Main_Form_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.True(Closes(Sub() keyDown.Invoke(Main, {Main, New KeyEventArgs(Keys.Escape)})))
        Assert.True(Closes(Sub() Main.MnuExit.PerformClick()))
    End Sub

    <Fact>
    Public Sub CompanyInformationAndAboutShowTheFileAndTheProgram()
        ' Filled by the answers below and checked once the job has ended.
        Dim details As String = "", title As String = ""
        Harness.RunDialogJob(Sub()
                                 ' Both menus run in one job; each form is answered by its own
                                 ' name.
                                 Main.MnuCompInfo.PerformClick()
                                 Main.MnuAbout.PerformClick()
                             End Sub,
                             New Dictionary(Of String, Action(Of Form)) From {
                                 {"CompanyInfo", Sub(f)
                                                     details = CType(f, CompanyInfo).TxtDetails.Text
                                                     ' Closing each form lets the job go on to the next
                                                     ' menu item.
                                                     f.Close()
                                                 End Sub},
                                 {"AboutForm", Sub(f)
                                                   title = CType(f, AboutForm).LblVersion.Text
                                                   f.Close()
                                               End Sub}})
        Assert.Contains("Sample Trading Ltd", details)
        ' The About label must be "Version " followed by the assembly's full version string.
        Assert.Equal("Version " & GetType(Main_Form).Assembly.GetName().Version.ToString(), title)
    End Sub

    ' File > Open of the second company file (Subsidiary Services Ltd): its routes with no records
    ' (locations, custom lists) read as empty lists, and Company Information shows its own company
    ' record (stand-in data/sample2/Company.json). The sample file is opened again afterwards.
    <Fact>
    Public Sub OpeningTheSecondFileShowsNoErrorAndItsCompanyDetails()
        Dim details As String = ""
        Try
            Dim messages = Harness.RunDialogJob(Sub()
                                                    Main.MnuFileOpen.PerformClick()
                                                    Main.MnuCompInfo.PerformClick()
                                                End Sub,
                                                New Dictionary(Of String, Action(Of Form)) From {
                                                    {"DataSource", Sub(f)
                                                                       Dim ds = CType(f, DataSource)
                                                                       ' Index 1 is the second file in the list; index 0 is
                                                                       ' the sample file the other tests use.
                                                                       ds.LstFiles.SelectedIndex = 1
                                                                       ds.APIUserPW.Text = ""
                                                                       ds.Exit_Renamed.PerformClick()
                                                                   End Sub},
                                                    {"CompanyInfo", Sub(f)
                                                                        details = CType(f, CompanyInfo).TxtDetails.Text
                                                                        f.Close()
                                                                    End Sub}})
            ' No message may mention an error, in any case; empty routes must read as empty lists.
            Assert.DoesNotContain(messages, Function(m) m.ToLower().Contains("error"))
            ' The company name and address lines are joined with CR LF in the details text.
            Assert.Contains("Subsidiary Services Ltd" & vbCrLf & "25 Victoria Street" & vbCrLf & "Wellington 6011", details)
        Finally
            ' The sample file is reopened in Finally, even if an assert fails, because the other
            ' tests rely on it.
            Harness.OpenCompanyFile()
        End Try
    End Sub

    <Fact>
    Public Sub HelpAndDiagnosticsEndWithoutError()
        Dim messages = Harness.RunDialogJob(Sub()
                                                Main.MnuHelp.PerformClick()
                                                Main.MnuDiag.PerformClick()
                                            End Sub)
        Assert.Contains(messages, Function(m) m.Contains("Sample Trading Ltd") AndAlso m.Contains("Licence Demo"))
    End Sub

    <Fact>
    Public Sub UserAccessControlListsTheReportsForAUser()
        Dim count = 0
        Harness.RunDialogJob(Sub()
                                 Main.MnuUser.PerformClick()
                                 ' The count is read while the form is open, before it is closed.
                                 count = Harness.Forms.UserReports.LstReports.Items.Count
                                 Harness.Forms.UserReports.Close()
                             End Sub)
        ' A lower bound, so adding reports does not break the test; the count appears in the
        ' failure message.
        Assert.True(count >= 104, "reports listed: " & count)
    End Sub

    <Fact>
    Public Sub UserAccessControlOkSavesTheShownUsersReports()
        ' OK on the form as it opens: the access file beside the program gets the user
        ' the form shows, Administrator, with the reports ticked for that user.
        Dim access = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SKUserAccess.txt")
        Dim shown As String = Nothing
        Harness.RunDialogJob(Sub()
                                 Main.MnuUser.PerformClick()
                                 ' The user name is read before OK, because OK saves the access
                                 ' for that user.
                                 shown = Harness.Forms.UserReports.UserList.Text
                                 Harness.Forms.UserReports.Exit_Renamed.PerformClick()
                             End Sub)
        ' If the file is missing, the failure message lists the harness messages to show why.
        Assert.True(IO.File.Exists(access), String.Join(" | ", Harness.Messages))
        ' Only the first line is decrypted; it holds the saved user and that user's reports.
        Dim saved = MYOBODBC.Decrypt(IO.File.ReadAllLines(access)(0))
        ' The file is deleted before the asserts, so a failing test leaves no access file behind
        ' for later runs.
        IO.File.Delete(access)
        Assert.Equal("Administrator", shown)
        ' The name, a comma, then one or more three-digit groups, e.g. "Administrator,001002"; a
        ' user with nothing ticked would not match.
        Assert.Matches("^Administrator,(\d{3})+$", saved)
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAWrongKeyAndStaysATrial()
        Dim verdict As String = ""
        Dim messages = Harness.RunDialogJob(Sub() Main.MnuReg.PerformClick(),
                             New Dictionary(Of String, Action(Of Form)) From {
                                 {"RegOpts", Sub(f)
                                                 Harness.Click(f, "CmdRegister")
                                                 Harness.Click(f, "Command1")
                                             End Sub},
                                 {"RegNbr", Sub(f)
                                                Dim r = CType(f, RegNbr)
                                                r.TxtKeyBox.Text = "SK-1234-5678-ABCD"
                                                ' The verdict label is read after Validate and
                                                ' before the form is left.
                                                r.cmdValidate.PerformClick()
                                                verdict = r.LblValid.Text
                                                r.Command1.PerformClick()
                                            End Sub}})
        ' The failure message shows the verdict and every message shown during the job.
        Assert.True(verdict = "The key is not valid", "verdict: " & verdict & " / " & String.Join(" | ", messages))
        ' A refused key must leave the run mode at Demo.
        Assert.Equal("Demo", SKRunMode)
    End Sub

    <Fact>
    Public Sub PrintSetupOpensThePrintDialog()
        Dim shown = False
        ' The print setup dialog is answered under the name DialogForm; its caption is checked,
        ' then it is closed so the job can end.
        Harness.RunDialogJob(Sub() Main.MnuPrintSetup.PerformClick(), Answer("DialogForm", Sub(f)
                                                                                                shown = (f.Text = "Print")
                                                                                                f.Close()
                                                                                            End Sub))
        Assert.True(shown)
    End Sub

End Class
