' Collects the options for a customer sales and margin report or chart and stores them in shared
' settings that live outside this form. On load, the form shows the saved settings in its controls
' and fills up to three custom-list combos from the shared custom-list arrays. The OK handler,
' Exit_Renamed_Click, checks the budget source and counts the report rows selected. It then stores
' the sort, total-position and list choices, and opens PrintOptions modally. The form closes from
' that path only when ExitOkay is true after PrintOptions returns, while Cancel and Escape clear
' ExitOkay before closing.
Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report
Imports MYOB.AccountRight.SDK.Contracts.Version2.Accounts
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Sale
Imports System
Imports System.Collections.Generic
Imports System.Data.OleDb
Partial Public Class FilterCSMGN
    Inherits Form

    ''' <summary>
    ''' Cancel path: clears the shared ExitOkay flag before closing, so the dialog counts as
    ''' abandoned.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each failed check shows a message and returns, leaving the form open. Settings written
    ''' before that check stay changed.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Exit_Renamed.Click
        ' A budget needs at least one budget row, Values or Variance. IncludeBudgets follows
        ' ChkUseBgt only after this check passes.
        If ChkUseBgt.Checked Then
            If ChkBgtValues.Checked = False And ChkBgtVariance.Checked = False Then
                N = MsgBox("Please include a Budget row", MsgBoxStyle.OkCancel)
                Exit Sub
            Else
                IncludeBudgets = True
            End If
        Else
            IncludeBudgets = False
        End If
        ' Path and file name are joined by plain concatenation, so CustSalesPath must already end
        ' with a separator for the existence check to find the file.
        If OptBgtExcel.Checked Then
            If IncludeBudgets And (CustSalesFile = "" Or CustSalesPath = "") Then
                sX = "If you want Budget related information, please select an Excel file for Customer Sales Budgets"
                N = MsgBox(sX, MsgBoxStyle.OkCancel)
                Exit Sub
            ElseIf IncludeBudgets Then
                If My.Computer.FileSystem.FileExists(CustSalesPath & CustSalesFile) = False Then
                    N = MsgBox("Can't find the Budget file " & CustSalesPath & CustSalesFile, MsgBoxStyle.OkCancel)
                    Exit Sub
                End If
            End If
            ' UseExcelBgtFile and UseCreditLimit are always set opposite to each other. The Excel
            ' option is recorded even when budgets are off.
            UseExcelBgtFile = True
            UseCreditLimit = False
        Else
            UseCreditLimit = True
            UseExcelBgtFile = False
        End If

        ' All row flags are reset and rebuilt from the checkboxes, with N counting the chosen
        ' rows. For example, Sales, COS and Margin Value give N = 3.
        IncludeSales = False
        IncludeMarginValue = False
        IncludeMarginPercent = False
        IncludeBgtValue = False
        IncludeBgtVariance = False
        IncludeCostofSales = False
        N = 0
        If ChkSales.Checked Then
            IncludeSales = True
            N = N + 1
        End If
        ' In chart mode, margin percent is never included or counted, even if its box is checked.
        If MakeChart Then
            'dont want margin percent
        Else
            If ChkMgnPercent.Checked Then
                IncludeMarginPercent = True
                N = N + 1
            End If
        End If
        If ChkCOS.Checked Then
            IncludeCostofSales = True
            N = N + 1
        End If
        If ChkMgnValue.Checked Then
            IncludeMarginValue = True
            N = N + 1
        End If
        ' Budget rows are counted only when budgets passed the checks above.
        If IncludeBudgets Then
            If ChkBgtValues.Checked Then
                IncludeBgtValue = True
                N = N + 1
            End If
            If ChkBgtVariance.Checked Then
                IncludeBgtVariance = True
                N = N + 1
            End If
        End If
        If N = 0 Then
            N = MsgBox("Please include at least one report row", MsgBoxStyle.OkCancel)
            Exit Sub
        End If
        ' A chart may not have more rows than NbrMthsYtd. For example, NbrMthsYtd = 2 with three
        ' rows is refused.
        If MakeChart And N > NbrMthsYtd Then
            N = MsgBox("Please select no more than " & NbrMthsYtd & " report rows", MsgBoxStyle.OkCancel)
            Exit Sub
        End If


        ' SortbyCustomer and SortbySales are always opposites.
        If OptCust.Checked Then
            SortbyCustomer = True
            SortbySales = False
        Else
            SortbySales = True
            SortbyCustomer = False
        End If
        ShowTotalOnLeft = False
        If OptLeft.Checked Then
            ShowTotalOnLeft = True
        End If
        If ChkItemOnly.Checked Then
            IncludeItemOnly = True
        Else
            IncludeItemOnly = False
        End If
        ' SelectedListID 0 means no filter, so all customers are included.
        SelectedList = 0 : SelectedListID = 0
        If TotListSub > 0 Then
            If Opt1.Checked Then
                SelectedList = 1
                For I = 1 To TotListSub
                    If CustomListNbr(I) = 1 Then SelectedListName = CustomListName(I)
                Next I
                ' A negative index means nothing is chosen, so it is treated as all customers and
                ' the ID stays 0. Otherwise the item's ItemID and its text, with leading spaces
                ' trimmed, are taken. The " All entries" item carries ID 0, so choosing it also
                ' leaves the ID at 0.
                iListIndex = CmbList1.SelectedIndex
                If iListIndex < 0 Then
                    iListIndex = 0
                    SelectedListText = "All Customers"
                Else
                    sItem = CmbList1.Items(CmbList1.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList1Name
            End If
            ' Same steps as list 1, reading CmbList2 and the second list name.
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
                    sItem = CmbList2.Items(CmbList2.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList2Name
            End If
            ' Same steps as list 1, reading CmbList3 and the third list name.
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
                    sItem = CmbList3.Items(CmbList3.SelectedIndex)
                    SelectedListID = sItem.ItemID
                    SelectedListText = LTrim(sItem.Text)
                End If
                SelectedListName = CustomerCustomList3Name
            End If
        End If
        ' OptNone overrides any list choice made above.
        If OptNone.Checked Then
            SelectedList = 0 : SelectedListID = 0
        End If

        ' A zero ID asks for confirmation only when WarnNoListSelected is set. Answering No
        ' returns without closing.
        If SelectedListID = 0 And WarnNoListSelected Then
            sX = "As no Custom List setting has been selected, ALL Customers will be included." & vbCrLf
            sX = sX & "     Do you wish to continue?"
            N = MsgBox(sX, MsgBoxStyle.YesNo, "Custom List required")
            If N = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' If ExitOkay is false once PrintOptions closes, this form stays open for further changes.
        PrintOptions.ShowDialog()

        If Not ExitOkay Then Exit Sub
        ExitOkay = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unchecks the row boxes, then rechecks them from the shared flags, so the dialog reopens with
    ''' the last saved choices.
    ''' </summary>
    Private Sub FilterCSMGN_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ChkSales.Checked = False
        ChkMgnPercent.Checked = False
        ChkMgnValue.Checked = False
        ChkBgtValues.Checked = False
        ChkBgtVariance.Checked = False

        ' In chart mode the margin percent box is disabled, matching the rule in the OK handler.
        If MakeChart Then
            ChkMgnPercent.Enabled = False
        Else
            If IncludeMarginPercent Then ChkMgnPercent.Checked = True
        End If

        If IncludeCostofSales Then ChkCOS.Checked = True

        If IncludeSales Then ChkSales.Checked = True
        If IncludeMarginValue Then ChkMgnValue.Checked = True
        If IncludeBgtValue Then ChkBgtValues.Checked = True
        If IncludeBgtVariance Then ChkBgtVariance.Checked = True

        ' Defaults are set first and then replaced by the saved flags.
        OptCust.Checked = True
        If SortbySales Then OptSales.Checked = True

        OptRight.Checked = True
        If ShowTotalOnLeft Then OptLeft.Checked = True

        If IncludeItemOnly Then
            ChkItemOnly.Checked = True
        Else
            ChkItemOnly.Checked = False
        End If
        If CustSalesFile <> "" And CustSalesPath <> "" Then
            LblFile2.Text = CustSalesFile
        End If

        ' When checking ChkUseBgt changes its value, its CheckedChanged handler runs and also
        ' checks ChkBgtValues.
        If IncludeBudgets Then
            ChkUseBgt.Checked = True
            If UseExcelBgtFile Then
                OptBgtExcel.Checked = True
                LblFile2.Text = CustSalesFile
            Else
                OptBgtMYOB.Checked = True
            End If
        Else
            ChkUseBgt.Checked = False
        End If
        ' Lists are rebuilt on every load from the shared arrays.
        FillLists()
    End Sub

    ''' <summary>
    ''' Scans entries 1 to TotListSub and adds each type "C" entry to the combo for its list number.
    ''' The first entry of each list also adds an " All entries" item with ID 0 and supplies the
    ''' label text. For example, two entries for list 2 give three items and iList2 = 2.
    ''' </summary>
    Private Sub FillLists()
        Dim iList1 As Int16 = 0
        Dim iList2 As Int16 = 0
        Dim iList3 As Int16 = 0
        Dim sList1 As String = ""
        Dim sList2 As String = ""
        Dim sList3 As String = ""

        iList1 = 0 : iList2 = 0 : iList3 = 0

        CmbList1.Items.Clear() : CmbList2.Items.Clear() : CmbList3.Items.Clear()
        For I = 1 To TotListSub
            If CustomListNbr(I) = 1 And CustomListType(I) = "C" Then
                If iList1 = 0 Then
                    sList1 = CustomListName(I)
                    CmbList1.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList1.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                iList1 = iList1 + 1
            ElseIf CustomListNbr(I) = 2 And CustomListType(I) = "C" Then
                If iList2 = 0 Then
                    sList2 = CustomListName(I)
                    CmbList2.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList2.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                iList2 = iList2 + 1
            ElseIf CustomListNbr(I) = 3 And CustomListType(I) = "C" Then
                If iList3 = 0 Then
                    sList3 = CustomListName(I)
                    CmbList3.Items.Add(New CLstItem(" All entries", 0))
                End If
                CmbList3.Items.Add(New CLstItem(CustomListText(I), CustomListID(I)))
                iList3 = iList3 + 1
            End If
        Next I
        ' Shows the first item's text in each filled combo. Any error here is swallowed.
        Try
            If iList1 <> 0 Then CmbList1.Text = CmbList1.Items(0).ToString
            If iList2 <> 0 Then CmbList2.Text = CmbList2.Items(0).ToString
            If iList3 <> 0 Then CmbList3.Text = CmbList3.Items(0).ToString
        Catch
        End Try
        ' Lists with no entries get generic labels.
        If sList1 = "" Then sList1 = "Custom List 1"
        If sList2 = "" Then sList2 = "Custom List 2"
        If sList3 = "" Then sList3 = "Custom List 3"

        LblList1.Text = sList1
        LblList2.Text = sList2
        LblList3.Text = sList3

        ' A list with no entries has its combo and option disabled, so it cannot be chosen in the
        ' OK handler.
        If iList1 = 0 Then
            CmbList1.Enabled = False
            Opt1.Enabled = False
        End If
        If iList2 = 0 Then
            CmbList2.Enabled = False
            Opt2.Enabled = False
        End If
        If iList3 = 0 Then
            CmbList3.Enabled = False
            Opt3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the current budget path and file to FilePath through the shared Target fields, with
    ''' the type set to "XLS". It then calls FilePath's ChgFile_Click directly and reads the
    ''' possibly changed Target values back.
    ''' </summary>
    Private Sub CmdFile2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFile2.Click
        TargetPath = CustSalesPath
        TargetFile = CustSalesFile
        TargetType = "XLS"
        LblFile2.Text = CustSalesFile
        FilePath.Text = "Customer Sales Budget File "
        FilePath.ChgFile_Click(Nothing, New EventArgs())
        LblFile2.Text = TargetFile
        CustSalesPath = TargetPath
        CustSalesFile = TargetFile
    End Sub


    ''' <summary>
    ''' The budget frame is enabled while Variance is checked. Unchecking Variance disables the
    ''' frame only if Values is also unchecked.
    ''' </summary>
    Private Sub ChkVar_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkBgtVariance.CheckedChanged
        If ChkBgtVariance.Checked Then
            BudgetFrame.Enabled = True
        Else
            If ChkBgtValues.Checked = False Then
                BudgetFrame.Enabled = False
            End If
        End If
    End Sub

 
    Private Sub OptLeft_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptLeft.CheckedChanged

    End Sub

    ''' <summary>
    ''' Enables or disables the budget-source controls as a group. Checking this box also checks
    ''' ChkBgtValues, which satisfies the budget-row check in the OK handler, and unchecking it
    ''' clears ChkBgtValues.
    ''' </summary>
    Private Sub ChkUseBgt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkUseBgt.CheckedChanged
        If ChkUseBgt.Checked Then
            CmdFile2.Enabled = True
            LblFile2.Enabled = True
            OptBgtMYOB.Enabled = True
            OptBgtExcel.Enabled = True
            ChkBgtValues.Checked = True
            LblFile2.Enabled = True
        Else
            CmdFile2.Enabled = False
            LblFile2.Enabled = False
            OptBgtMYOB.Enabled = False
            OptBgtExcel.Enabled = False
            ChkBgtValues.Checked = False
            LblFile2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The file label is enabled only when the MYOB budget source is not selected.
    ''' </summary>
    Private Sub OptBgtMYOB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptBgtMYOB.CheckedChanged
        If OptBgtMYOB.Checked Then
            LblFile2.Enabled = False
        Else
            LblFile2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels in the same way as Command1. F1 assigns a help ID and opens context help for
    ''' HelpContextID.
    ''' </summary>
    Private Sub FilterCSMGN_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If

        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub
End Class
