''' <summary>
''' Lists the available search reports in a grid and runs the one the user picks, standing in for
''' the main form while it is open. On load it takes the main form's size and position, hides the
''' main form and fills the grid through LoadGrid. LoadGrid records in RptNameSub which SearchNames
''' entry lies behind each 1-based grid row. Select and Notes both map the current row back through
''' that table, while Select can also take an automatic-run index. Closing through the exit button
''' or the close box shows the main form again.
''' </summary>
Friend Class Searches
    Inherits System.Windows.Forms.Form
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, _
        ByVal pszFile As String, ByVal uCommand As Integer, _
        ByVal dwData As Integer) _
        As Integer

    ''' <summary>
    ''' Index into SearchNames of the report last chosen by Select or Notes.
    ''' </summary>
    Private RNbr As Short


    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        Close()
        Main_Form.Show()
    End Sub

    Private Sub Searches_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Height = Main_Form.Height
        Me.Width = Main_Form.Width
        Me.Location = Main_Form.Location
        Main_Form.Hide()
        ReDim RptNameSub(TotalSearchs + 1)
        LoadGrid(TotalSearchs)
        ' Headers never sort the grid on their own, so row positions keep matching the RptNameSub
        ' mapping that Select and Notes rely on.
        For I = 0 To DGSearches.Columns.Count - 1
            DGSearches.Columns(I).SortMode = DataGridViewColumnSortMode.Programmatic
        Next I
        sX = ReportCompany
        ' A label treats a single ampersand as a mnemonic marker, so doubling it makes a name such
        ' as "Smith & Co" display as written.
        sX = Replace(sX, "&", "&&")
        LblUser.Text = sX
        StatusBar1.Panels(2).Text = Today
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the first TotalSearchs entries of SearchNames. When APIDriver is set,
    ''' only entries with "A" at ToolRptARPos are shown. N counts the shown rows, so if only entries
    ''' 0 and 2 qualify, rows 1 and 2 map to entries 0 and 2.
    ''' </summary>
    Private Sub LoadGrid(ByRef TotalSearchs As Short)
        Dim J1 As Short
        ReDim RptNameSub(TotalSearchs + 1)
        N = 0
        DGSearches.Rows.Clear()
        For J1 = 0 To CShort(TotalSearchs - 1)
            Okay = True
            If APIDriver Then
                If Mid(SearchNames(J1), ToolRptARPos, 1) <> "A" Then Okay = False
            End If
            If Okay Then
                N = N + 1
                If N <= TotalSearchs Then
                    ' The row text is the record from SearchRptNamePos to its end.
                    DGSearches.Rows.Add(Mid(SearchNames(J1), SearchRptNamePos))
                    RptNameSub(N) = J1
                End If
            End If
        Next J1
    End Sub


    Public Sub CmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSelect.Click
        ' The grid row is used unless a Searches auto-run is pending. The auto-run index is
        ' 1-based and points straight into SearchNames, bypassing the grid's APIDriver filter.
        If AutoRunIndex = 0 Or AutoRunType <> "Searches" Then
            If DGSearches.CurrentRow Is Nothing Then Exit Sub
            N = DGSearches.CurrentRow.Index + 1
            RNbr = RptNameSub(N)
        Else
            N = AutoRunIndex
            RNbr = N - 1
        End If
        If N < 1 Then Exit Sub
        ' Each record holds the report code in its first 6 characters and a 3-character number at
        ' SearchRptNbrPos. Val turns a non-numeric number into 0.
        RptNo = RTrim(Microsoft.VisualBasic.Left(SearchNames(RNbr), 6))
        RptNbr = CShort(Val(Mid(SearchNames(RNbr), SearchRptNbrPos, 3)))
        RptName = RTrim(Mid(SearchNames(RNbr), SearchRptNamePos))
        If AutoRunIndex > 0 And AutoRunType = "Searches" Then
            AutoRunMessage.AutoRunName.Text = RptName
            AutoRunMessage.ShowDialog()
            ' ExitOkay, set while the auto-run message was shown, decides whether the report goes
            ' ahead.
            If Not ExitOkay Then
                Exit Sub
            End If
        End If

        InitialiseReport(RptNo, ReportIsValid)

        ' ReportIsValid is read only after InitialiseReport has run for this code.
        If Not ReportIsValid Then Exit Sub
        HelpIDAllocate.AssignHelpID(HelpContextID)

        'SIDEKICK REPORTING MODULE
        Okay = True
        If Okay Then
            ' Only these four codes are dispatched, and any other valid code does nothing more
            ' here.
            If RptNo = "GLCAT" Then ReportGLDTL.GLReportModule(RptNo)
            If RptNo = "GLDSC" Then ReportGLDTL.GLReportModule(RptNo)
            If RptNo = "GLJOB" Then ReportGLDTL.GLReportModule(RptNo)
            If RptNo = "GLGST" Then ReportGLDTL.GLReportModule(RptNo)
        End If
    End Sub

    Public Sub Notes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Notes.Click
        Dim RptFileName As String = ""

        If DGSearches.CurrentRow Is Nothing Then Exit Sub
        ' Notes always uses the grid row, even while an auto-run is pending.
        N = DGSearches.CurrentRow.Index + 1
        If N < 1 Then Exit Sub
        RNbr = RptNameSub(N)
        RptNo = RTrim(Microsoft.VisualBasic.Left(SearchNames(RNbr), 6))

        HelpIDAllocate.AssignHelpID(HelpContextID)  'search help.
        HelpContextID = HelpContextID

        ' A context ID of 0 means no help topic was assigned for this report.
        If HelpContextID = 0 Then
            iMsgR = MsgBox("Help is not available for this report")
        Else
            RptFileName = FixPath(My.Application.Info.DirectoryPath) & "SK2Help.CHM"
            ' HH_HELP_CONTEXT opens the topic whose context ID is passed in dwData.
            HtmlHelp(0, RptFileName, HH_HELP_CONTEXT, HelpContextID)
        End If
    End Sub

    Private Sub Searches_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main_Form.Show() ' the close box too brings back the main form Searches_Load hid

    End Sub

#Region "Ribbon Controls"


    Public Sub MnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuExit.Click
        Closedown()
    End Sub

    Public Sub MnuCompInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCompInfo.Click
        CompanyInfo.ShowDialog()
    End Sub

    Public Sub MnuMyobFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuMyobFile.Click
        ' The shared TargetPath and TargetFile carry the current values into the dialog, and
        ' whatever it leaves there is copied back.
        TargetPath = MYOBPath
        TargetFile = MYOBFile
        FilePath.ShowDialog()
        MYOBPath = TargetPath
        MYOBFile = TargetFile
    End Sub

    Public Sub MnuPrefs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrefs.Click
        Preferences.ShowDialog()
    End Sub

    Public Sub MnuPrnSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrnSetup.Click
        CdlPrint.ShowDialog()
    End Sub

    Public Sub MnuReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReg.Click
        RegOpts.ShowDialog()
    End Sub

    Public Sub MnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuContents.Click
        If Len(HelpFileName) = 0 Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If

        ' With errors resumed, a failed help call shows its description instead of raising an
        ' exception.
        On Error Resume Next

        HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, 2000)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
        End If
    End Sub

    Public Sub MnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAbout.Click
        AboutForm.ShowDialog()
    End Sub

#End Region

    Private Sub FLG_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Keeps the clock in panel 3 current. The date in panel 2 is set only once, at load.
        StatusBar1.Panels(3).Text = Now.ToShortTimeString
    End Sub

End Class
