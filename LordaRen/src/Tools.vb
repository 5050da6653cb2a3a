''' <summary>
''' Lists the tools whose record in ToolNames has "A" at ToolRptARPos, and lets the user run one,
''' mark one for auto-run, or open its help topic. Tools_Load takes the main form's size and place,
''' hides the main form, and fills the grid through LoadToolGrid. Every close path shows the main
''' form again. RptNameSub maps each one-based grid row to a zero-based ToolNames index.
''' CmdSelect_Click uses that index, or AllCommonStuff.AutoRunIndex when Tools auto-run is set, to
''' read the record's code and hand off to the matching dialog or routine. Shared variables carry
''' state between handlers and forms, chiefly N, RptNo, AutoRunKey, AutoRunType, AutoRunRow and
''' HelpFileName.
''' </summary>
Friend Class Tools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to the tool code just before MortDetails opens; nothing in this form reads it.
    ''' </summary>
    Public MortType As String

    ''' <summary>
    ''' Zero-based index into ToolNames of the tool being run or looked up.
    ''' </summary>
    Dim RNbr As Short

    ''' <summary>
    ''' ANSI entry of the HTML Help control; with HH_HELP_CONTEXT it opens the compiled help file at
    ''' a numeric context id.
    ''' </summary>
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" _
    (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        Main_Form.Show()
        Me.Close()
    End Sub
    Private Sub Tools_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim TotalTools As Object
        ' Taking the main form's size and position makes the swap appear to happen in place.
        Me.Height = Main_Form.Height
        Me.Width = Main_Form.Width
        Me.Location = Main_Form.Location
        Main_Form.Hide()

        ' Sized TotalTools + 1 because entries are used from 1 to N, and N never exceeds
        ' TotalTools.
        ReDim RptNameSub(AllCommonStuff.TotalTools + 1)
        ' Passed through an Object local because LoadToolGrid takes its count ByRef As Object; the
        ' value is written back unchanged.
        TotalTools = AllCommonStuff.TotalTools
        Call LoadToolGrid(TotalTools)
        AllCommonStuff.TotalTools = TotalTools
        AllCommonStuff.sX = AllCommonStuff.ReportCompany
        ' A label treats a single & as a mnemonic marker, so doubling it makes "A&B" display
        ' literally.
        AllCommonStuff.sX = Replace(AllCommonStuff.sX, "&", "&&")
        LblUser.Text = AllCommonStuff.sX
        ' Panel 2 holds the date; Timer1_Tick keeps panel 3 at the current time.
        StatusBar1.Panels(2).Text = Today
    End Sub

    Private Sub LoadToolGrid(ByRef TotalTools As Object)
        Dim Idx As Short
        ReDim RptNameSub(TotalTools + 1)
        DGTools.AllowUserToResizeRows = False

        N = 0
        N = 0
        DGTools.Rows.Clear()
        For Idx = 0 To TotalTools - 1
            Okay = True
            ' Only records with "A" at ToolRptARPos get a grid row; all others are skipped.
            If (Mid(ToolNames(Idx), ToolRptARPos, 1) <> "A") Then Okay = False
            If (Okay) Then
                N = N + 1 'new row to be set up
                If (N <= TotalTools) Then
                    DGTools.Rows.Add(Mid(ToolNames(Idx), ToolRptNamePos, 30))
                    ' Example: if records 0 and 2 pass and record 1 does not, grid rows 0 and 1
                    ' show them, with RptNameSub(1) = 0 and RptNameSub(2) = 2. Grid row r
                    ' therefore maps to RptNameSub(r + 1).
                    RptNameSub(N) = Idx
                End If
            End If
        Next
        ' AutoRunKey is the three-character number saved by CmdAutoRun_Click. Contains searches
        ' the whole record, so the first row whose record holds it anywhere is the one
        ' highlighted.
        If AutoRunKey <> "" And AutoRunType = "Tools" Then
            For I = 1 To N
                If ToolNames(RptNameSub(I)).Contains(AutoRunKey) Then
                    AutoRunRow = I - 1
                    DGTools.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                    CmdAutoRun.BackColor = AutoColor
                    Exit For
                End If
            Next
        Else
            ' With no Tools auto-run, row 0 is the default.
            AutoRunRow = 0
        End If
    End Sub

    Private Sub Tools_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main_Form.Show() ' Esc and the close box too bring back the main form Tools_Load hid
    End Sub
    Public Sub CmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSelect.Click
        ' In auto-run mode the tool comes from AllCommonStuff.AutoRunIndex instead of the grid
        ' row.
        If AllCommonStuff.AutoRunIndex = 0 Or AutoRunType <> "Tools" Then
            N = DGTools.CurrentRow.Index + 1
            RNbr = RptNameSub(N)
        Else
            N = AllCommonStuff.AutoRunIndex
            ' Here the index maps straight to ToolNames, not through RptNameSub: AutoRunIndex 3
            ' gives RNbr 2.
            RNbr = N - 1 'zero start

        End If
        If (N < 1) Then Exit Sub

        ' The first seven characters, right-trimmed, form the code matched against the literals
        ' below.
        RptNo = RTrim(Strings.Left(ToolNames(RNbr), 7))               'the code itself
        ' Val returns 0 if these three characters are not numeric.
        RptNbr = Val(Mid(ToolNames(RNbr), ToolRptNbrPos, 3))    'the report number (#)
        RptName = RTrim(Mid(ToolNames(RNbr), (ToolRptNamePos)))  'rest of report name

        ' Auto-run asks for confirmation first and continues only if ExitOkay is True after the
        ' dialog closes.
        If (AllCommonStuff.AutoRunIndex > 0 And AutoRunType = "Tools") Then
            AutoRunMessage.AutoRunName.Text = RptName
            AutoRunMessage.ShowDialog()
            If (Not ExitOkay) Then
                Exit Sub
            End If
        End If

        ' Nothing runs unless ReportIsValid is True after InitialiseReport.
        InitialiseReport(RptNo, ReportIsValid)

        If (ReportIsValid) Then 'continue
            HelpIDAllocate.AssignHelpID(HelpContextID)

            Okay = True
            If (Okay) Then
                ' Each test compares against a different literal, so at most one branch runs. A
                ' code with no match does nothing.
                If (RptNo = "ACCUPL") Then
                    ToolAction = "ACCUPL"
                    Call ToolACCUpload.CreateFileForACC((RptNo))
                End If
                If RptNo = "COMP" Then
                    MortType = "COMP"
                    ' ShowDialog is modal here, while LOAN below uses Show, so this handler
                    ' returns at once for LOAN.
                    MortDetails.ShowDialog()
                End If
                If (RptNo = "CONV") Then
                    ToolAction = "CONV"
                    Call Conversions.ShowDialog()
                End If
                If (RptNo = "CYRATE") Then
                    ToolAction = "CYRATE"
                    Call ToolCurrencyRate.ShowDialog()
                End If
                If (RptNo = "EMAIL") Then
                    ToolAction = "EMAIL"
                    Call ToolEmail.SendEmails(RptNo)
                End If
                If (RptNo = "INVLBL") Then
                    ToolAction = "INVLBL"
                    Call ToolItemLabel.PrintItemLabels((RptNo))
                End If
                If (RptNo = "FSTUPL") Then
                    ToolAction = "FSTUPL"
                    Call ToolFoodStuffs.FoodStuffs_CSV(RptNo)
                End If
                If RptNo = "LOAN" Then
                    MortType = "LOAN"
                    MortDetails.Show()
                End If
                If (RptNo = "MERGE") Then
                    ToolAction = "MERGE"
                    Call ReportMail.MailModule(RptNo)
                End If
                If (RptNo = "PORDEXL") Then
                    ToolAction = "PORDEXL"
                    Call ToolPurchOrders.CreatePurchaseOrders(RptNo)
                End If
                If (RptNo = "SALETXT") Then
                    ToolAction = "SALETXT"
                    Call ToolSaleInvoices.CreateSaleInvoices(RptNo)
                End If
                If (RptNo = "SORDEXL") Then
                    ToolAction = "SORDEXL"
                    Call ToolSaleOrders.CreateSaleOrders(RptNo)
                End If
                If (RptNo = "RAWDATA") Then
                    ToolAction = "RAWDATA"
                    Call ToolRawData.RawData(RptNo)
                End If
                If (RptNo = "VAL") Then
                    ToolAction = "VAL"
                    Call ToolVerify.VerifyFile(RptNo)
                End If
            End If
        End If
    End Sub
    Public Sub Notes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Notes.Click
        Dim F As String
        F = ""
        ' Like CmdSelect_Click, this maps the grid row through RptNameSub to find the record's
        ' code, then gets that code's help id.
        N = DGTools.CurrentRow.Index + 1

        If (N < 1) Then Exit Sub
        RNbr = RptNameSub(N) 'zero start
        RptNo = RTrim(Strings.Left(ToolNames(RNbr), 7))               'the code itself

        'show help 
        HelpIDAllocate.AssignHelpID(HelpContextID)

        HelpContextID = HelpContextID

        ' A context id of 0 means no topic exists, so the help file is not opened.
        If HelpContextID = 0 Then
            iMsgR = MsgBox("Help is not available for this report")
            Exit Sub
        End If

        ' Stored in the shared HelpFileName, which MnuContents_Click needs to be non-empty.
        HelpFileName = FixPath(My.Application.Info.DirectoryPath) & "SK2Help.CHM"
        HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)

    End Sub
    Public Sub MnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuExit.Click
        Closedown()
    End Sub
    Public Sub MnuCompInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCompInfo.Click
        CompanyInfo.ShowDialog()
    End Sub
    Public Sub MnuMyobFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuMyobFile.Click
        ' FilePath works on the shared TargetPath and TargetFile, so the stored values are copied
        ' in before the dialog and copied back after it.
        TargetPath = AllCommonStuff.MYOBPath
        TargetFile = AllCommonStuff.MYOBFile
        Call FilePath.ShowDialog()

        AllCommonStuff.MYOBPath = TargetPath
        AllCommonStuff.MYOBFile = TargetFile

    End Sub
    Public Sub MnuPrefs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuPrefs.Click
        Preferences.ShowDialog()
    End Sub
    Public Sub MnuReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuReg.Click
        RegOpts.ShowDialog()
    End Sub

    Public Sub MnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuContents.Click
        If (Len(HelpFileName) = 0) Then
            MsgBox("Unable to display Help Contents. There is no Help associated with this project.", MsgBoxStyle.Information, Me.Text)
        Else
            Dim x As Integer
            ' Any failure of the help call is shown as a message instead of being raised.
            On Error Resume Next
            x = HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, 3000)
            If (Err.Number <> 0) Then MsgBox(Err.Description)
        End If
    End Sub
    Public Sub MnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuAbout.Click
        AboutForm.ShowDialog()
    End Sub

    Private Sub DGTools_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGTools.CellMouseEnter
        If e.RowIndex > -1 Then
        End If
    End Sub

    Private Sub DGTools_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DGTools.CellMouseLeave
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        StatusBar1.Panels.Item(3).Text = Now.ToShortTimeString
    End Sub

    Private Sub CmdAutoRun_Click(sender As Object, e As EventArgs) Handles CmdAutoRun.Click
        ' Only one auto-run target can exist, in either Reports or Tools.
        If AutoRunType = "Reports" Then
            sTxt = "You already have AutoRun set up in Reports." + vbCrLf + vbCrLf
            sTxt += " If you wish to set up AutoRun in Tools then please remove the Report Autorun setting."
            N = MsgBox(sTxt, MsgBoxStyle.OkOnly, "AutoRun Settings")
            Exit Sub
        End If
        ' The button toggles: an empty key sets auto-run on the current row, and otherwise
        ' auto-run is cleared.
        If AutoRunKey = "" Then
            AutoRunRow = DGTools.CurrentRow.Index
            ' Saves the record's three-character number, which LoadToolGrid later searches for to
            ' find the row again.
            AutoRunKey = Mid(ToolNames(RptNameSub(AutoRunRow + 1)), ToolRptNbrPos, 3)
            AutoRunType = "Tools"
            ' The selection moves off the marked row to the next row, or to the previous one if it
            ' is last, so the auto-run colour shows. A single-row grid keeps its selection.
            If AutoRunRow < DGTools.Rows.Count - 1 Then
                DGTools.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                DGTools.CurrentCell = DGTools.Rows(AutoRunRow + 1).Cells(0)
                DGTools.Rows(AutoRunRow + 1).Selected = True
            Else
                DGTools.Rows(AutoRunRow).DefaultCellStyle.BackColor = AutoColor
                If AutoRunRow > 0 Then
                    DGTools.CurrentCell = DGTools.Rows(AutoRunRow - 1).Cells(0)
                    DGTools.Rows(AutoRunRow - 1).Selected = True
                End If
            End If
            CmdAutoRun.BackColor = AutoColor
        Else
            AutoRunKey = ""
            AutoRunType = ""
            ' AutoRunRow still holds the marked row, so its colour can be reset here.
            DGTools.Rows(AutoRunRow).DefaultCellStyle.BackColor = Color.White
            CmdAutoRun.BackColor = Color.Empty
        End If
    End Sub

    Private Sub Tools_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            ' The flags are set before closing, so CmdSelect_Click sees ExitOkay False and stops.
            EscapeKeyPressed = True
            ExitOkay = False
            Me.Close()
        End If
    End Sub
End Class
