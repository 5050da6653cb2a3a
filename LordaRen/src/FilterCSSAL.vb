''' <summary>
''' Collects the options for a customer listing (a minimum sales value, which of sales, postal
''' address and email to include, the sort order and an optional custom-list filter) and stores them
''' in shared variables rather than returning them. On load, the controls are seeded from those same
''' variables, and FillLists builds three custom-list combos from the shared custom-list arrays. The
''' continue button validates the input, writes the settings and then opens PrintOptions modally.
''' ExitOkay, read after that dialog returns, decides whether this form closes, and the cancel paths
''' clear it so callers can tell nothing was accepted.
''' </summary>
Public Class FilterCSSAL

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Cancel path: it leaves ExitOkay False so the result reads as cancelled, and it closes
    ''' without storing any other setting.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click

        ExitOkay = False
        Me.Close()

    End Sub
    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click

        Try
            ' CDec throws on empty or non-numeric text. The catch then leaves MinimumSalesValue
            ' unchanged, reports the problem and returns with focus on the box.
            MinimumSalesValue = CDec(TxtValue.Text)
        Catch
            sX = "Please enter a valid Minimum Sales Value." & vbCrLf
            N = MsgBox(sX, MsgBoxStyle.OkOnly, "Minimum Sales Value required")
            TxtValue.Focus()
            Exit Sub
        End Try
        PrintToFile = True

        ' N counts the ticked fields so that at least one of the three is required. It is reused
        ' afterwards to hold MsgBox results.
        N = 0
        If ChkSales.Checked Then
            IncludeSales = True
            N = N + 1
        Else
            IncludeSales = False
        End If
        If ChkPostal.Checked Then
            IncludeAddress = True
            N = N + 1
        Else
            IncludeAddress = False
        End If
        If ChkEmail.Checked Then
            IncludeEmail = True
            N = N + 1
        Else
            IncludeEmail = False
        End If

        If N = 0 Then
            sX = "Please include either: Customer Sales, Postal Address or Email Address." & vbCrLf
            N = MsgBox(sX, MsgBoxStyle.OkOnly, "Fields not selected required")
            Exit Sub
        End If

        ' Both flags are cleared first so that at most the checked option sets one. If neither is
        ' checked, both stay False.
        SortbyCustomer = False
        SortbySales = False
        If OptCust.Checked Then SortbyCustomer = True
        If OptSales.Checked Then SortbySales = True

        ' These are reset so that a list chosen on an earlier press does not carry over into this
        ' one.
        SelectedList = 0
        SelectedListID = 0


        ' The list options are considered only when custom-list entries exist. With none,
        ' SelectedListID stays 0.
        If TotListSub > 0 Then

            If Opt1.Checked Then
                SelectedList = 1
                For I = 1 To TotListSub
                    If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
                Next I
                ' SelectedIndex is -1 when nothing is chosen, which is treated as all customers.
                ' Picking item 0 (the " All entries" item added by FillLists) also gives ItemID 0,
                ' and LTrim turns its text into "All entries".
                iListIndex = CmbList1.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CmbList1.Items.Item(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList1Name
            End If

            ' This works the same way as list 1, using the second combo and its name.
            If Opt2.Checked Then
                SelectedList = 2
                For I = 1 To TotListSub
                    If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
                Next I
                iListIndex = CmbList2.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CmbList2.Items.Item(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList2Name
            End If

            ' This works the same way as list 1, using the third combo and its name.
            If Opt3.Checked Then
                SelectedList = 3
                For I = 1 To TotListSub
                    If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
                Next I
                iListIndex = CmbList3.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CmbList3.Items.Item(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList3Name
            End If
        End If

        ' The None option overrides any list choice made above.
        If OptNone.Checked Then
            SelectedList = 0
            SelectedListID = 0
        End If

        ' An ID of 0 covers the None option, an empty combo or the " All entries" choice. The
        ' warning appears only when WarnNoListSelected is set, and answering No leaves the form
        ' open.
        If (SelectedListID = 0 And WarnNoListSelected) Then
            sX = "As no Custom List setting has been selected, ALL Customers will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If (N = vbNo) Then Exit Sub
        End If

        ' Nothing in this form sets ExitOkay True, so the value read after this modal dialog
        ' closes comes from outside. If it is False, this form stays open for changes.
        PrintOptions.ShowDialog()

        If ExitOkay = False Then
            Exit Sub
        End If
        Me.Close()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Sales and email are always ticked on open. Postal follows IncludeAddress, and the customer
    ''' sort is the default unless SortbySales was set.
    ''' </summary>
    Private Sub FilterCSSAL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        TxtValue.Text = CStr(MinimumSalesValue)
        ChkSales.Checked = True
        ChkEmail.Checked = True
        If IncludeAddress Then
            ChkPostal.Checked = True
        Else
            ChkPostal.Checked = False
        End If
        OptCust.Checked = True
        If SortbySales Then OptSales.Checked = True
        FillLists()
    End Sub
    ''' <summary>
    ''' Only entries of type "C" are used, grouped by list number 1 to 3. The first entry of each
    ''' list adds an " All entries" item with ID 0 and supplies that list's label name. For example,
    ''' two list-1 entries give the items " All entries", text1 and text2, with TotList1 = 2.
    ''' </summary>
    Private Sub FillLists()

        Dim TotList1 As Short = 0
        Dim TotList2 As Short = 0
        Dim TotList3 As Short = 0

        Dim C1 As String = ""
        Dim C2 As String = ""
        Dim C3 As String = ""

        TotList1 = 0
        TotList2 = 0
        TotList3 = 0

        CmbList1.Items.Clear()
        CmbList2.Items.Clear()
        CmbList3.Items.Clear()

        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If TotList1 = 0 Then
                    C1 = CustomListName(I)
                    CmbList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                TotList1 = TotList1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If TotList2 = 0 Then
                    C2 = CustomListName(I)
                    CmbList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                TotList2 = TotList2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If TotList3 = 0 Then
                    C3 = CustomListName(I)
                    CmbList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                TotList3 = TotList3 + 1
            End If
        Next I
        ' This shows the first item, " All entries", as each filled combo's text. Any error in
        ' doing so is ignored.
        Try
            If (TotList1 <> 0) Then
                CmbList1.Text = CmbList1.Items.Item(0).ToString
            End If
            If (TotList2 <> 0) Then
                CmbList2.Text = CmbList2.Items.Item(0).ToString
            End If
            If (TotList3 <> 0) Then
                CmbList3.Text = CmbList3.Items.Item(0).ToString
            End If
        Catch
        End Try

        ' These fallback labels are used for lists that have no entries.
        If C1 = "" Then C1 = "Custom List 1"
        If C2 = "" Then C2 = "Custom List 2"
        If C3 = "" Then C3 = "Custom List 3"

        LblList1.Text = C1
        LblList2.Text = C2
        LblList3.Text = C3

        ' An empty list has its combo and option disabled so it cannot be selected.
        If TotList1 = 0 Then
            CmbList1.Enabled = False
            Opt1.Enabled = False
        End If
        If TotList2 = 0 Then
            CmbList2.Enabled = False
            Opt2.Enabled = False
        End If
        If TotList3 = 0 Then
            CmbList3.Enabled = False
            Opt3.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Escape cancels in the same way as Command1. F1 assigns a help context ID and opens the help
    ''' file at that context.
    ''' </summary>
    Private Sub FilterCSSAL_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            Call HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
