' Sends a batch of e-mails through Outlook to names and addresses taken either from an Excel sheet
' or from the customer cards. SendEmails drives the batch: it makes sure customers are loaded,
' shows the filter dialog and fills the shared LstName/LstAddress arrays. It then calls SendEmail
' once per entry through the shared index ListSub. SendEmail asks for confirmation unless sending
' to all, and the answer it leaves in sAction lets the loop stop on Cancel. ReadEmailList parses
' the sheet, checks its headings and addresses, and sets FileOkay for the caller.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Module ToolEmail

    ''' <summary>
    ''' Both arrays are 1-based: entries 1 to TotEmailSub are used and slot 0 stays empty, whichever
    ''' source filled them.
    ''' </summary>
    Dim LstName() As String
    Dim LstAddress() As String
    Dim TotEmailSub As Short, MaxEmailSub As Short ' the e-mail list's own counters
    Dim EmailsSent As Short
    ''' <summary>
    ''' Holds the last choice made in SendEmail ("SEND", "NO SEND" or "CANCEL"), which SendEmails
    ''' reads to end the batch early.
    ''' </summary>
    Dim sAction As String

    Sub SendEmails(ByRef RptNo As String)
        EmailsSent = 0
        PrintToFile = 0
        If CustomersHaveBeenReadByID = 0 Then
TryAgain:
            ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            ' A timeout sends control back to reread the customers, with no limit on the number of
            ' retries.
            If TimeOutError = -1 Then GoTo TryAgain
        End If
        FilterEmail.ShowDialog()
        If ExitOkay = 0 Then Exit Sub
        If EmailSource = "E" Then
            ReadEmailList()
            If Not FileOkay Then Exit Sub
        ElseIf EmailSource = "C" Then
            ' The customers' cards, of the customer list chosen, make the e-mail list.
            ReadMainCards(TotMainCrdSub)
            ' The arrays are sized for every card, so the filter below can only leave spare slots
            ' and never overflows them.
            TotEmailSub = 0 : ReDim LstName(TotMainCrdSub) : ReDim LstAddress(TotMainCrdSub)
            For CustSub = 1 To TotMainCrdSub
                ' Choose picks the text of list 1, 2 or 3 by SelectedCustList, and with
                ' SelectedCustListID 0 every card is kept. For example, with list 2 selected as
                ' "Retail", only cards whose list-2 text is "Retail" go in.
                If SelectedCustListID > 0 AndAlso Choose(SelectedCustList, MainCrdList1Text(CustSub), MainCrdList2Text(CustSub), MainCrdList3Text(CustSub)) <> SelectedCustListText Then Continue For
                TotEmailSub += 1 : LstName(TotEmailSub) = MainCrdName(CustSub) : LstAddress(TotEmailSub) = MainCrdEmail(CustSub)
            Next
        End If
        ' A test sends one mail only, to the user's own address.
        If EmailTest <> 0 Then SendEmail()
        If Not EmailTest Then
            ' ListSub is shared, so SendEmail reads the current entry through it rather than
            ' through a parameter.
            For ListSub = 1 To TotEmailSub
                SendEmail()
                If sAction = "CANCEL" Then Exit For
            Next
        End If
        If EmailsSent > 0 Then N = MsgBox("Number of Emails sent in this batch = " & EmailsSent, MsgBoxStyle.OkOnly, "Emails sent")
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Builds and sends one Outlook mail for entry ListSub, or for the user in test mode, and
    ''' EmailsSent counts only mails actually sent.
    ''' </summary>
    Private Sub SendEmail()
        Dim ObjectOL As Microsoft.Office.Interop.Outlook.Application
        Dim MailOL As Outlook.MailItem

        sX = ""
        If EmailTest <> 0 Then
            EmailAddress = EmailUserAddress
            sX2 = "YOURSELF (As a Test)"
        Else
            EmailAddress = LstAddress(ListSub)
            sX2 = UCase(LstName(ListSub))
        End If

        ' An entry without an address is skipped after a notice and leaves sAction as it was.
        If EmailAddress = "" Then
            N = MsgBox("There is no Email Address " & LstAddress(ListSub), MsgBoxStyle.OkOnly, "No Email Address")
            Exit Sub
        End If

        ' When EmailAll is set no dialog is shown, so every entry with an address is sent.
        If Not EmailAll = 0 Then
            sAction = "SEND"
        Else

            sTxt = "Please confirm that the email " & vbCrLf & vbCrLf
            If IncludeAttachment <> 0 Then sTxt = sTxt & "   with attachment " & EmailAttachment & vbCrLf & vbCrLf
            sTxt = sTxt & "should be emailed to:" & vbCrLf & vbCrLf
            sTxt = sTxt & Space(10) & sX2 & " at " & vbCrLf & vbCrLf
            sTxt = sTxt & Space(10) & EmailAddress & vbCrLf & vbCrLf
            sTxt = sTxt & Space(10) & "Shall we send the Email?"
            N = MsgBox(sTxt, MsgBoxStyle.YesNoCancel, "Email file")
            If N = MsgBoxResult.Cancel Then sAction = "CANCEL" : Exit Sub
            If N = MsgBoxResult.No Then sAction = "NO SEND" : Exit Sub
            sAction = "SEND"

        End If

        If sAction = "SEND" Then
            EmailSubjectText = EmailSubjectText
            sTxt = EmailToMessage & vbCrLf
            ' The recipient's name follows the greeting line only for real sends, not for the
            ' test.
            If Not EmailTest Then sTxt = sTxt & LstName(ListSub) & vbCrLf & vbCrLf
            sTxt = sTxt & EmailMessage & vbCrLf & vbCrLf
            sTxt = sTxt & EmailFromMessage & vbCrLf
            EmailBodyText = sTxt
            ' A new Outlook application object is created and dropped for each mail.
            ObjectOL = New Outlook.Application
            MailOL = ObjectOL.CreateItem(Outlook.OlItemType.olMailItem)
            MailOL.Subject = EmailSubjectText
            MailOL.Body = EmailBodyText
            MailOL.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            MailOL.To = EmailAddress
            If IncludeAttachment <> 0 Then MailOL.Attachments.Add(EmailAttachment, Outlook.OlAttachmentType.olByValue, 1)
            MailOL.Send()
            MailOL = Nothing
            ObjectOL = Nothing
            EmailsSent = EmailsSent + 1
        End If

    End Sub

    ''' <summary>
    ''' Loads the first two columns of the first worksheet into LstName/LstAddress. FileOkay ends as
    ''' -1 only if the headings were found and no address failed its check.
    ''' </summary>
    Private Sub ReadEmailList()
        Dim TotColumns As Short
        Dim TabSheet As Short
        Dim RowData As Short
        Dim sData As String

        sData = ""
        TotColumns = 2
        ReDim ExcelField(TotColumns)

        TotEmailSub = 0
        MaxEmailSub = 0
        ReDim LstName(0)
        ReDim LstAddress(0)

        FileOkay = 0

        ReadingDBase.Msg.Text = "Reading the Email List File"
        ReadingDBase.Show()

        If My.Computer.FileSystem.FileExists(EmailListPath & EmailListFile) Then
            N = 0
        Else
            sTxt = "The Email List File " & EmailListFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")
            Exit Sub
        End If

        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(EmailListPath & EmailListFile)
        RecCount = 0
        RowFields = 0
        TabSheet = 0
        RowData = 0
        TabSheet += 1
        XLWS = XLWB.Worksheets.Item(TabSheet)
        LastRow = XLWS.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        Started = 0
        RowData = 0
        SheetName = XLWB.Worksheets.Item(TabSheet).Name

        For RowNbr = 1 To LastRow
            For ColNbr = 1 To TotColumns
                ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
            Next ColNbr
            ' A "LAST ROW" marker in column 1 ends reading before the sheet's last used cell.
            If UCase(LTrim(ExcelField(1))) = "LAST ROW" Then Exit For

            ' Until the headings are seen, rows are only searched for them. RowFields adds up
            ' across rows, so both headings must be seen before any row counts as data.
            If Not RowData = 0 Then
                If ExcelField(1) = "" And ExcelField(2) = "" Then Continue For
                N = 0
                For I = 1 To Len(ExcelField(2))
                    If Mid(ExcelField(2), I, 1) = "@" Then N = N + 1
                Next
                ' The check only counts "@" characters, so "a@b" passes while "a@@b" and "ab"
                ' fail. A failing row is still stored, but FileOkay is cleared.
                If N <> 1 Then
                    sTxt = "Invalid Email address for " & ExcelField(1) & " => " & ExcelField(2)
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)
                    FileOkay = 0
                End If
                TotEmailSub += 1

                ' The arrays grow 300 slots at a time, so the 301st entry raises MaxEmailSub from
                ' 300 to 600.
                If TotEmailSub > MaxEmailSub Then
                    MaxEmailSub = MaxEmailSub + 300
                    ReDim Preserve LstName(MaxEmailSub)
                    ReDim Preserve LstAddress(MaxEmailSub)
                End If

                LstName(TotEmailSub) = ExcelField(1)
                LstAddress(TotEmailSub) = ExcelField(2)

            Else
                If UCase(ExcelField(1)) = "EMAIL NAME" Then RowFields = RowFields + 1
                If UCase(ExcelField(2)) = "EMAIL ADDRESS" Then RowFields = RowFields + 1
                If RowFields >= 2 Then
                    FileOkay = -1
                    RowData = -1
                End If
            End If

        Next RowNbr

        sTxt = ""

        If Not FileOkay = 0 Then
        Else
            ' RowData tells apart a file with headings but bad addresses from one with no headings
            ' at all.
            If Not RowData = 0 Then
                sTxt = "Please fix the errors shown "
            Else
                sTxt = "Invalid format for Email List file." & vbCrLf
                sTxt = sTxt & vbCrLf & "Column headings required: "
                sTxt = sTxt & vbCrLf & "'Email Name'   'Email Address' "
                sTxt = sTxt & " " & vbCrLf
                sX = "Excel file for Email List"
            End If
        End If

        If Not sTxt = "" Then iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sX)

        ' The worksheet, workbook and Excel application are closed and their COM references
        ' released in that order, each child before the object that owns it.
        ReadingDBase.Close()
        If Runtime.InteropServices.Marshal.IsComObject(XLWS) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If Runtime.InteropServices.Marshal.IsComObject(XLWB) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

    End Sub

End Module
