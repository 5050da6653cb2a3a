''' <summary>
''' Collects the settings for an email run into shared globals and hands them back to the caller
''' when the form closes. On load, the fields are filled from those globals or from default text,
''' and the three custom-list combos are built from the custom-list arrays. Exit_Renamed_Click
''' validates the form, writes the values back, records the chosen list filter and sets ExitOkay to
''' True before closing. Command1 and Escape close with ExitOkay False. The two file buttons pass
''' their current path and file to FilePath through the Target* globals and read the result back.
''' </summary>
Public Class FilterEmail
    Private Sub FilterEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TxtMyAddress.Text = DBaseEmail
        ' The address box stays disabled until OptTest is checked, through OptTest_CheckedChanged.
        TxtMyAddress.Enabled = False

        ' Each text box shows its saved global, or default text if the global is empty.
        ' Exit_Renamed_Click only rejects empty text, so these defaults are accepted if left as
        ' they are.
        If Not EmailSubjectText = "" Then
            TxtSubject.Text = EmailSubjectText
        Else
            TxtSubject.Text = " enter the Subject here ..."
        End If

        If Not EmailToMessage = "" Then
            TxtTo.Text = EmailToMessage
        Else
            TxtTo.Text = "The Manager,"
        End If

        If Not EmailMessage = "" Then
            TxtBody.Text = EmailMessage
        Else
            TxtBody.Text = " enter the message here ..."
        End If

        If Not EmailFromMessage = "" Then
            TxtFrom.Text = EmailFromMessage
        Else
            TxtFrom.Text = "With regards,"
        End If

        OptCust.Checked = True
        OptAll.Checked = True

        ' A saved non-zero EmailConfirm reselects the confirm option over the OptAll default set
        ' just above.
        If Not EmailConfirm = 0 Then
            OptConfirm.Checked = True

        End If

        If Not EmailListFile = "" Then
            OptExcel.Checked = True
            LblFile1.Text = EmailListFile
        End If
        If Not AttachmentFile = "" Then
            ChkAttachment.Checked = True
            LblAttach.Text = AttachmentFile
        End If

        ' Loads the customer ("C") custom-list entries into the Custom* arrays and TotListSub.
        ' FillCustLists reads those arrays, so this call must come first.
        sListType = "C" : AllEntries = 0
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        FillCustLists()


    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Exit_Renamed.Click

        ' EmailSource is "C" for customers or "E" for an email list file. Test mode below
        ' overrides it with "T".
        If OptCust.Checked Then
            EmailSource = "C"
        Else
            EmailSource = "E"
        End If

        ' All three flags are cleared first, so values from an earlier run do not carry over.
        EmailAll = 0
        EmailConfirm = 0
        EmailTest = 0
        ' With OptAll checked, the confirm and test options are not read at all.
        If OptAll.Checked Then
            EmailAll = True
        Else
            If OptConfirm.Checked Then
                EmailConfirm = True
            ElseIf OptTest.Checked Then
                EmailTest = True
                EmailSource = "T"
                EmailUserAddress = TxtMyAddress.Text
                If EmailUserAddress = "" Then
                    N = MsgBox("Please enter an Email Address", MsgBoxStyle.OkOnly, "Email file")
                    Exit Sub
                End If
            End If
        End If

        EmailSubjectText = TxtSubject.Text
        If EmailSubjectText = "" Then
            N = MsgBox("Please enter an Email Subject", MsgBoxStyle.OkOnly, "Email file")
            Exit Sub
        Else
            EmailToMessage = TxtTo.Text
            If EmailToMessage = "" Then
                N = MsgBox("Please enter an Email 'To' text, eg The Manager", MsgBoxStyle.OkOnly, "Email file")
                Exit Sub
            Else
                EmailFromMessage = TxtFrom.Text
                If EmailFromMessage = "" Then
                    N = MsgBox("Please enter an Email 'From' text, eg With regards,", MsgBoxStyle.OkOnly, "Email file")
                    Exit Sub
                Else
                    EmailMessage = TxtBody.Text
                    If EmailMessage = "" Then
                        N = MsgBox("Please enter an Email Message", MsgBoxStyle.OkOnly, "Email file")
                        Exit Sub
                    Else
                        ' An "E" source needs both a list path and a list file, except in test
                        ' mode.
                        If (Not EmailTest) AndAlso ((EmailSource = "E") And (EmailListPath = "" Or EmailListFile = "")) Then
                            N = MsgBox("Please select an Email List file", MsgBoxStyle.OkOnly, "Email file")
                            Exit Sub
                        End If
                    End If
                End If

            End If

        End If
        If ChkAttachment.Checked Then
            If AttachmentPath = "" Or AttachmentFile = "" Then
                N = MsgBox("Please select an Attachment file", MsgBoxStyle.OkOnly, "Attachment file")
                Exit Sub
            End If

            ' Path and file are joined with no separator, so the path must already end with one.
            ' For example, "Docs\" & "a.pdf" gives "Docs\a.pdf".
            EmailAttachment = AttachmentPath & AttachmentFile
            IncludeAttachment = True
        Else
            ' If a path or file is still remembered while the box is unchecked, the handler shows
            ' the message and leaves the form open.
            If AttachmentPath <> "" Or AttachmentFile <> "" Then
                N = MsgBox("Do you want an Attachment file?", MsgBoxStyle.OkOnly, "Attachment file")
                Exit Sub
            End If
            EmailAttachment = AttachmentPath & AttachmentFile
            IncludeAttachment = True
            IncludeAttachment = False
            EmailAttachment = ""
        End If


        ' The list selection is reset each time. It is only read when FillCustLists found entries
        ' (TotListSub > 0), and OptCustNone clears it again below.
        SelectedCustList = 0
        SelectedCustListID = 0
        If TotListSub > 0 Then
            If OptCust1.Checked Then
                SelectedCustList = 1
                iListIndex = CmbCustList1.SelectedIndex

                ' With nothing selected, the ID stays 0 and the text becomes "All Items".
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    ' Index 0 is always the " All entries" item that FillCustLists adds with ID 0,
                    ' so choosing it also leaves SelectedCustListID at 0.
                    sItem = CmbCustList1.Items(CmbCustList1.SelectedIndex)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList1Name
            End If
            If OptCust2.Checked Then
                SelectedCustList = 2
                iListIndex = CmbCustList2.SelectedIndex

                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    sItem = CmbCustList2.Items(CmbCustList2.SelectedIndex)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList2Name
            End If
            If OptCust3.Checked Then
                SelectedCustList = 3
                iListIndex = CmbCustList3.SelectedIndex

                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedCustListText = "All Items"
                Else
                    sItem = CmbCustList3.Items(CmbCustList3.SelectedIndex)
                    SelectedCustListID = sItem.ItemID
                    SelectedCustListText = LTrim(sItem.Text)
                End If
                SelectedCustListName = CustomerCustomList3Name
            End If
        End If
        If OptCustNone.Checked Then
            SelectedCustList = 0
            SelectedCustListID = 0
        End If

        ' An ID of 0 means no filter. This covers no list chosen, OptCustNone, no selection, or "
        ' All entries". A customer run that is not a test must then confirm that every customer
        ' group is included.
        If SelectedCustListID = 0 Then
            If (EmailSource = "C" And (Not EmailTest)) Then
                sX = "As no Customer List setting has been selected, ALL Customer Groups will be included." & vbCrLf
                sX = sX & "     Do you wish to continue?"
                N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
                ' On No the dialog stays open.
                If N = vbNo Then
                    Exit Sub
                End If
            End If
        End If

        ' ExitOkay True tells the caller the settings were accepted. Every earlier Exit Sub leaves
        ' the form open and ExitOkay unchanged.
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        ' Cancel: the globals already written are left as they are, but ExitOkay False marks the
        ' run as not accepted.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub CmdFile2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFile2.Click
        ' FilePath exchanges values through TargetPath, TargetFile and TargetType. Whatever they
        ' hold after ChgFile_Click returns is copied back, so if the call leaves them unchanged,
        ' the previous list file is kept.
        TargetPath = EmailListPath
        TargetFile = EmailListFile
        TargetType = "XLS"

        LblFile1.Text = EmailListFile

        FilePath.Text = "Email List File    "
        FilePath.ChgFile_Click(Nothing, New System.EventArgs)

        LblFile1.Text = TargetFile
        EmailListPath = TargetPath
        EmailListFile = TargetFile

    End Sub

    Private Sub OptTest_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptTest.CheckedChanged
        If OptTest.Checked Then
            TxtMyAddress.Enabled = True
        Else
            TxtMyAddress.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Splits the "C" entries 1..TotListSub by CustomListNbr into the three combos. The first entry
    ''' of each list adds an " All entries" item with ID 0 and takes the label from that entry's
    ''' CustomListName. For example, numbers 1,1,2 give combo 1 three items, combo 2 two items, and
    ''' combo 3 none.
    ''' </summary>
    Public Sub FillCustLists()
        Dim iCust2Nbr1 As Int16 = 0
        Dim iCust2Nbr2 As Int16 = 0
        Dim iCust2Nbr3 As Int16 = 0

        Dim sList1 As String = ""
        Dim sList2 As String = ""
        Dim sList3 As String = ""

        iCust2Nbr1 = 0
        iCust2Nbr2 = 0
        iCust2Nbr3 = 0

        CmbCustList1.Items.Clear()
        CmbCustList2.Items.Clear()
        CmbCustList3.Items.Clear()


        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If iCust2Nbr1 = 0 Then
                    sList1 = CustomListName(I)
                    CmbCustList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                ' The counters count real entries only, not the " All entries" item, and a zero
                ' count disables that list below.
                iCust2Nbr1 = iCust2Nbr1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If iCust2Nbr2 = 0 Then
                    sList2 = CustomListName(I)
                    CmbCustList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                iCust2Nbr2 = iCust2Nbr2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If iCust2Nbr3 = 0 Then
                    sList3 = CustomListName(I)
                    CmbCustList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbCustList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                iCust2Nbr3 = iCust2Nbr3 + 1
            End If

        Next I
        ' The text is only set when a list has entries, so Items(0) is the " All entries" item;
        ' any exception here is ignored.
        Try
            If iCust2Nbr1 <> 0 Then
                CmbCustList1.Text = CmbCustList1.Items(0).ToString
            End If

            If iCust2Nbr2 <> 0 Then
                CmbCustList2.Text = CmbCustList2.Items(0).ToString
            End If

            If iCust2Nbr3 <> 0 Then
                CmbCustList3.Text = CmbCustList3.Items(0).ToString
            End If
        Catch
        End Try

        ' Lists with no entries get a numbered default label.
        If sList1 = "" Then sList1 = "Custom List 1"
        If sList2 = "" Then sList2 = "Custom List 2"
        If sList3 = "" Then sList3 = "Custom List 3"

        LblCustList1.Text = sList1
        LblCustList2.Text = sList2
        LblCustList3.Text = sList3


        ' Controls are only ever disabled here, never re-enabled, so each call relies on the
        ' form's starting state for lists that have entries.
        If iCust2Nbr1 = 0 Then
            CmbCustList1.Enabled = False
            OptCust1.Enabled = False
        End If
        If iCust2Nbr2 = 0 Then
            CmbCustList2.Enabled = False
            OptCust2.Enabled = False
        End If
        If iCust2Nbr3 = 0 Then
            CmbCustList3.Enabled = False
            OptCust3.Enabled = False
        End If
    End Sub
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' Same FilePath exchange as CmdFile2_Click, but TargetType is empty. Its result becomes
        ' AttachmentPath and AttachmentFile, which Exit_Renamed_Click checks when the attachment
        ' box is ticked.
        TargetPath = AttachmentPath
        TargetFile = AttachmentFile
        TargetType = ""
        LblAttach.Text = AttachmentFile

        FilePath.Text = "AttachmentFile    "
        FilePath.ChgFile_Click(Nothing, New System.EventArgs)

        LblAttach.Text = TargetFile
        AttachmentPath = TargetPath
        AttachmentFile = TargetFile

    End Sub

    Private Sub FilterEmail_KeyDown(sender As Object, _
            e As KeyEventArgs) Handles Me.KeyDown

        ' Escape behaves like Command1, closing with ExitOkay False.
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()

        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 assigns the help ID through HelpIDAllocate and then opens HelpFileName at that
            ' context ID.
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub

End Class
