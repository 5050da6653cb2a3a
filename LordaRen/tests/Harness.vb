Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports LordaRen

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The job-test harness. It starts the AccountRight API stand-in in-process with a copy of the
''' sample company file, starts the program's main window and connects it as Setup > MYOB
''' Connection does, then runs jobs on one UI thread while a timer answers the modal dialogs as a
''' user would: message boxes get their first button, file dialogs a path in the output folder,
''' and the other forms whatever the test asked for. The workbook the Excel stand-in saved is read
''' back as its CSV text.
''' </summary>
Public Module Harness

    Public ReadOnly OutputFolder As String = Path.Combine(Path.GetTempPath(), "lordaren-tests-" & Process.GetCurrentProcess().Id)
    Public Messages As New List(Of String)
    Private Answers As New Dictionary(Of String, Action(Of Form))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Handled As New HashSet(Of Form)
    Private ReadOnly Unanswered As New List(Of String)
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private Server As AccountRightApi.ApiServer
    Private OutputName As String

    ''' <summary>The program's default form instances (My.Forms) of the UI thread.</summary>
    Friend ReadOnly Property Forms As LordaRen.My.MyProject.MyForms
        Get
            Return LordaRen.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Runs a job on the UI thread with the given answers and returns the saved workbook.</summary>
    Public Function RunJob(job As Action, Optional answers As Dictionary(Of String, Action(Of Form)) = Nothing) As Workbook
        EnsureStarted()
        OutputName = "job" & Guid.NewGuid().ToString("N").Substring(0, 8)
        OnUi(Sub()
                 Messages.Clear() : Unanswered.Clear() : Handled.Clear()
                 Harness.Answers = If(answers, New Dictionary(Of String, Action(Of Form)))
                 job()
             End Sub)
        Assert.True(Unanswered.Count = 0, "Unanswered dialogs: " & String.Join(", ", Unanswered) & " / messages: " & String.Join(" | ", Messages))
        Dim saved = Directory.GetFiles(OutputFolder, OutputName & ".*")
        Assert.True(saved.Length = 1, "No workbook saved; messages: " & String.Join(" | ", Messages))
        Return New Workbook(saved(0))
    End Function

    ''' <summary>Runs a job that saves nothing; returns the texts of the message boxes it showed.</summary>
    Public Function RunDialogJob(job As Action, Optional answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        EnsureStarted()
        OnUi(Sub()
                 Messages.Clear() : Unanswered.Clear() : Handled.Clear()
                 Harness.Answers = If(answers, New Dictionary(Of String, Action(Of Form)))
                 job()
             End Sub)
        Assert.True(Unanswered.Count = 0, "Unanswered dialogs: " & String.Join(", ", Unanswered))
        Return New List(Of String)(Messages)
    End Function

    ''' <summary>Clicks the named button of a form (OK buttons are often named CmdOK, Command1 ...).</summary>
    Public Sub Click(f As Form, buttonName As String)
        CType(f.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub

    Public Sub OnUi(action As Action)
        EnsureStarted()
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(60)) Then
            ' A job that never ends takes its UI thread with it; the next job starts a new one.
            Dim open = String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & "(" & f.Text & ")"))
            UiThread.Abort()
            UiThread = Nothing
            Throw New TimeoutException("Job did not end; open forms: " & open & " / messages: " & String.Join(" | ", Messages) & " / " & String.Join(" | ", Unanswered))
        End If
        If failure IsNot Nothing Then Throw New Exception("Job failed: " & failure.ToString())
    End Sub

    Private Sub EnsureStarted()
        SyncLock Work
            If UiThread IsNot Nothing Then Return
            If Server Is Nothing Then
                Directory.CreateDirectory(OutputFolder)
                ' The program keeps its settings beside itself: each test run starts as a fresh install.
                For Each pattern In {"SK2Settings.Ini", "SKDataSet-*", "*TBSettings*", "SKUserAccess.txt", "SK2LabelSettings*"}
                    For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, pattern)
                        File.Delete(f)
                    Next
                Next
                Dim data = Path.Combine(OutputFolder, "data")
                CopyFolder(Path.Combine(RepoRoot(), "stubs", "AccountRightApi", "data"), data)
                Server = AccountRightApi.ApiServer.Start(data, 0)
                ' Today's and past exchange rates come from the rates stand-in, not the web service.
                ExchangeRateApi.Forwarder.Target = ExchangeRateApi.RateServer.Start(Path.Combine(RepoRoot(), "stubs", "ExchangeRateApi", "data", "rates.csv"), 0).BaseUri
                Net.WebRequest.RegisterPrefix("https://v6.exchangerate-api.com/", New ExchangeRateApi.Forwarder)
            End If
            UiThread = New Thread(AddressOf UiLoop, 256 * 1024 * 1024) With {.IsBackground = True} ' dialogs nest deeply: a large stack
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End SyncLock
        OnUi(AddressOf StartProgram)
    End Sub

    Private Sub UiLoop()
        ' The program expects a New Zealand or Australian user's dd/MM/yyyy dates.
        Dim nz = New Globalization.CultureInfo("en-NZ")
        nz.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = nz
        ' An error inside an answer or a job's event handler fails the job instead of opening a dialog.
        AddHandler Application.ThreadException, Sub(sender, e) Unanswered.Add("error: " & e.Exception.ToString())
        Dim ticker As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler ticker.Tick, AddressOf AnswerDialogs
        ticker.Start()
        For Each a In Work.GetConsumingEnumerable()
            a()
        Next
    End Sub

    ''' <summary>The program's start and Setup > MYOB Connection with the sample file's user.</summary>
    Public Sub StartProgram()
        Forms.Main_Form.Show()
        Application.DoEvents()
        Connect()
    End Sub

    ''' <summary>Opens the sample company file again, as a user does before a job: its data is read afresh.</summary>
    Public Sub OpenCompanyFile()
        If UiThread Is Nothing Then EnsureStarted() Else RunDialogJob(Sub() Forms.Main_Form.MnuFileOpen.PerformClick(), SignIn)
    End Sub

    Private ReadOnly SignIn As New Dictionary(Of String, Action(Of Form)) From {
        {"DataSource", Sub(f)
                           Dim ds = CType(f, DataSource)
                           ds.LstFiles.SelectedIndex = 0
                           ds.APIUser_ID.Text = "Administrator"
                           ds.APIUserPW.Text = ""
                           ds.Exit_Renamed.PerformClick()
                       End Sub}}

    Private Sub Connect()
        PortNumber = ":" & Server.Port
        APILocation = "L"
        Answers = SignIn
        Forms.DataSource.ShowDialog()
        If APIDataFile Is Nothing Then Throw New Exception("Not connected: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>
    ''' The answers a user gives the dialogs many jobs share: the sample file's financial year (1 April
    ''' 2025 to 31 March 2026), output to Excel, and every box ticked.
    ''' </summary>
    Public ReadOnly DefaultAnswers As New Dictionary(Of String, Action(Of Form)) From {
        {"DateRange", Sub(f)
                          Dim d = CType(f, DateRange)
                          d.TxtFromDate.Text = "01/04/2025"
                          d.TxtToDate.Text = "31/03/2026"
                          d.CmdOkay.PerformClick()
                      End Sub},
        {"DateRangeMth", Sub(f)
                             Dim d = CType(f, DateRangeMth)
                             d.CmbFinYear.SelectedIndex = d.CmbFinYear.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().EndsWith("2026"))
                             d.FromMth.SelectedIndex = 0
                             d.ToMth.SelectedIndex = 11
                             d.CmdOkay.PerformClick()
                         End Sub},
        {"PrintOptions", Sub(f)
                             CType(f.Controls.Find("OptExcel", True)(0), RadioButton).Checked = True
                             Click(f, "Exit_Renamed")
                         End Sub},
        {"FilterTickBoxes", Sub(f)
                                Click(f, "CmdAll")
                                Click(f, "Exit_Renamed")
                            End Sub}}

    ' Each answer runs after the timer's tick has returned (BeginInvoke): under Mono the timer
    ' doesn't tick again while its handler runs, and an answer often opens the job's next dialog.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        Handled.RemoveWhere(Function(x) Not x.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse Handled.Contains(f) OrElse f Is Forms.Main_Form Then Continue For
            Dim name = f.GetType().Name
            Dim answer As Action(Of Form) = Nothing
            If name = "MessageBoxForm" AndAlso Not Answers.ContainsKey(name) Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                answer = Sub(m) CType(m.Controls(0), Button).PerformClick()
            ElseIf name = "DialogForm" AndAlso Not Answers.ContainsKey(name) Then
                answer = AddressOf AnswerFileDialog
            ElseIf Answers.ContainsKey(name) AndAlso f.Modal Then
                answer = Answers(name)
            ElseIf DefaultAnswers.ContainsKey(name) AndAlso f.Modal Then
                answer = DefaultAnswers(name)
            ElseIf f.Modal Then
                Unanswered.Add(name)
                answer = Sub(m) m.Close()
            Else
                Continue For
            End If
            ' An answered window is answered again only once it has been hidden: the same default
            ' instance may be shown again, but while its OK runs (a message box over it) it waits.
            Handled.Add(f)
            RemoveHandler f.VisibleChanged, AddressOf Hidden
            AddHandler f.VisibleChanged, AddressOf Hidden
            f.BeginInvoke(New Action(Sub()
                                         Try
                                             answer(f)
                                         Catch ex As Exception
                                             Unanswered.Add("error in " & name & ": " & ex.ToString())
                                         End Try
                                     End Sub))
        Next
    End Sub

    Private Sub Hidden(sender As Object, e As EventArgs)
        If Not CType(sender, Form).Visible Then Handled.Remove(CType(sender, Form))
    End Sub

    Private Sub AnswerFileDialog(f As Form)
        If Not f.Controls.Cast(Of Control).Any(Function(c) c.Text = "File name:") Then
            f.Close() ' the print dialog: cancelled
            Return
        End If
        Dim file = OutputFolder & "/" & OutputName & ".xlsx"
        Dim label = f.Controls.Cast(Of Control).First(Function(c) c.Text = "File name:")
        f.Controls.Cast(Of Control).First(Function(c) TypeOf c Is ComboBox AndAlso Math.Abs(c.Top - label.Top) < 10).Text = file
        CType(f.Controls.Cast(Of Control).First(Function(c) TypeOf c Is Button AndAlso (c.Text = "Save" OrElse c.Text = "Open")), Button).PerformClick()
    End Sub

    Public Function RepoRoot() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "LordaRen.sln"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    Public Sub CopyFolder(source As String, target As String)
        For Each f In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim t = Path.Combine(target, f.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(t))
            File.Copy(f, t, True)
        Next
    End Sub

    ' Edits a copy of the company file: in its file (a path under the company's folder) the text
    ' is replaced.
    Public Function Replacing(file As String, text As String, replacement As String) As Action(Of String)
        Return Sub(folder)
                   Dim f = Path.Combine(folder, file)
                   IO.File.WriteAllText(f, IO.File.ReadAllText(f).Replace(text, replacement))
               End Sub
    End Function

    ' Runs the jobs against a copy of the sample company file on its own port, so that what they
    ' write reaches no other test; change, if given, edits the copy's folder first.
    Public Sub OnACopy(jobs As Action, Optional change As Action(Of String) = Nothing)
        Dim source = Path.Combine(RepoRoot(), "stubs", "AccountRightApi", "data")
        Dim copy = Path.Combine(OutputFolder, "copy")
        CopyFolder(source, copy)
        If change IsNot Nothing Then change(Path.Combine(copy, "sample"))
        Dim port = PortNumber
        Using server = AccountRightApi.ApiServer.Start(copy, 0)
            Try
                PortNumber = ":" & server.Port
                OpenCompanyFile()
                Assert.Equal(server.Port, APIDataFile.Uri.Port)
                jobs()
            Finally
                PortNumber = port
            End Try
        End Using
    End Sub

End Module

''' <summary>A job test: each test starts with the sample company file just opened.</summary>
Public MustInherit Class JobTest
    Protected Sub New()
        OpenCompanyFile()
    End Sub
End Class

''' <summary>A workbook the Excel stand-in saved: "[Sheet]" lines, each followed by its CSV rows.</summary>
Public Class Workbook
    Public ReadOnly Sheets As New Dictionary(Of String, List(Of String()))
    Public ReadOnly Text As String

    Public Sub New(file As String)
        Text = IO.File.ReadAllText(file)
        Dim rows As List(Of String()) = Nothing
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            Do Until parser.EndOfData
                Dim fields = parser.ReadFields()
                If fields.Length = 1 AndAlso fields(0).StartsWith("[") AndAlso fields(0).EndsWith("]") Then
                    rows = New List(Of String())
                    Sheets(fields(0).Trim("["c, "]"c)) = rows
                Else
                    rows.Add(fields)
                End If
            Loop
        End Using
    End Sub

    ''' <summary>The first row of the first sheet holding a cell equal to the text.</summary>
    Public Function RowOf(cellText As String) As String()
        For Each r In Sheets.Values.First()
            If r.Any(Function(c) c.Trim() = cellText) Then Return r
        Next
        Throw New Exception("No row with " & cellText & " in" & vbLf & Text)
    End Function

    ''' <summary>The numbers in a row, as written.</summary>
    Public Function NumbersIn(row As String()) As List(Of Decimal)
        Dim result As New List(Of Decimal)
        Dim d As Decimal
        For Each c In row
            If Decimal.TryParse(c, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d) Then result.Add(d)
        Next
        Return result
    End Function
End Class
