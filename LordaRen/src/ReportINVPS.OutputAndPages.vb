Partial Module ReportINVPS


#Region " Purchase Summary and Detail Report INVPS / INVPD "

    Private Sub SetupOutPutFileName()
        OutputFilePath = PCHSUMPath & "\"
        ' No extension is added here; EmailFile adds one to match the file type being emailed. The
        ' action is still unset before the first file is closed, which saves it as Excel.
        If OutputFileAction <> "PDF" Then OutputFileName = ArySupplName(SupplSub) & "-" & Left(sToYMD, 6)
        If OutputFileAction = "PDF" Then OutputFileName = ArySupplName(SupplSub) & "-" & Left(sToYMD, 6)

    End Sub

    Private Sub EmailFile()
        Dim sEmlFile As String = ""
        Dim rspRetVal As Int16
        sX = ""
TryEmail:
        ' Loop-backs to TryEmail come through here again, so any extension added on the last pass
        ' is stripped first. Everything from the first dot onwards is dropped.
        N = InStr(OutputFileName, ".", CompareMethod.Binary) ' in case name already has an extension
        If N > 0 Then OutputFileName = Left(OutputFileName, N - 1)
        If EmailFileType = "EXCEL" Then
            If Excel2003 Then OutputFileExtension = ".XLS" Else OutputFileExtension = ".XLSX"
            OutputFileName = OutputFileName & OutputFileExtension
            sEmlFile = OutputFilePath & "" & OutputFileName
        Else
            OutputFileExtension = ".PDF"
            OutputFileName = OutputFileName & OutputFileExtension
            sEmlFile = OutputFilePath & "" & OutputFileName
        End If
        ' check if email file exists
        rspRetVal = FileExists(sEmlFile, GotError)
        If rspRetVal = 0 Then
            N = MsgBox("Your file " & sEmlFile & " does not exist", MsgBoxStyle.OkOnly, "Email file")
            Exit Sub
        End If
        ' The recipient comes from the LastSupplSub entry, while the file name was built from
        ' SupplSub.
        EmailAddress = ArySupplEmail(LastSupplSub)
        If EmailAddress = "" Then
            N = MsgBox("There is no Email Address for Supplier " & ArySupplName(LastSupplSub), MsgBoxStyle.OkOnly, "No Email Address")
            Exit Sub
        End If
        ' Sending to all suppliers skips both confirmation prompts.
        If EmailAll Then sX = "SEND" : GoTo EmailIt

        sTxt = "Please confirm that the Purchase Summary file " & vbCrLf & vbCrLf
        sTxt = sTxt & "   " & sEmlFile & vbCrLf & vbCrLf
        sTxt = sTxt & "should be emailed to:" & vbCrLf & vbCrLf
        sTxt = sTxt & Space(10) & UCase(sLastName) & " at " & vbCrLf & vbCrLf
        sTxt = sTxt & Space(10) & EmailAddress & vbCrLf & vbCrLf
        sTxt = sTxt & Space(10) & "Shall we send the file?"
        N = MsgBox(sTxt, MsgBoxStyle.YesNoCancel, "Email Summary file")
        ' Both Cancel and a confirmed "No" end without sending, and FilesSent is not incremented.
        If N = MsgBoxResult.Cancel Then sX = "CANCEL" : GoTo EmailIt
        If N = MsgBoxResult.No Then
            sTxt = "The file will NOT be sent - is this correct?" & vbCrLf & vbCrLf
            sTxt = sTxt & "   (if you answer YES then the file will NOT be sent)" & vbCrLf
            N = MsgBox(sTxt, MsgBoxStyle.YesNo, "Just making sure")
            If N = MsgBoxResult.Yes Then sX = "NO SEND" : GoTo EmailIt
            ' Answering No to "not sent?" asks the first question again.
            GoTo TryEmail
        End If
        sX = "SEND"     ' so it must be Send

EmailIt:
        If sX = "SEND" Then
            EmailSubjectText = "Purchase Summary"
            sTxt = "The Manager," & vbCrLf
            sTxt = sTxt & sLastName & vbCrLf & vbCrLf
            sTxt = sTxt & EmailMessage & vbCrLf & vbCrLf ' the message
            sTxt = sTxt & "With regards," & vbCrLf
            sTxt = sTxt & ReportCompany
            EmailBodyText = sTxt

            Dim xlApp As New Microsoft.Office.Interop.Outlook.Application()
            Dim xlItem As Microsoft.Office.Interop.Outlook.MailItem
            xlItem = xlApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            xlItem.Subject = EmailSubjectText
            xlItem.Body = EmailBodyText
            xlItem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            xlItem.To = EmailAddress
            ' olByValue attaches a copy of the file to the message.
            xlItem.Attachments.Add(sEmlFile, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue, 1, System.Reflection.Missing.Value) 'Add Attachment

            xlItem.Send()
            xlItem = Nothing
            xlApp = Nothing
            FilesSent += 1
        End If

    End Sub

    Private Sub DoNewPage()

        TotLines = 0
        ' A single combined file gets no page breaks after the first output.
        If PrintToFile And SomethingPrinted And Not SeparateOutputFiles Then
            ' allow for underline of totals over 2 cells....so no Page Breaks 
            Exit Sub
        End If

        If RptNo = "INVPS" Then
            HdgText = "Purchases Summary"
            If SeparateOutputFiles Then HdgText2 = sCrtInvSupplName
        Else
            If RptNo = "INVPD" Then HdgText = "Purchases Detail"
        End If
        HdgTabs = 3
        If PrintToFile Then
            If RptNo = "INVPS" Then MergeCols = "CE"
            If RptNo = "INVPD" Then MergeCols = "DF"

            If SomethingPrinted And Not SeparateOutputFiles Then
                If NeedHdg = 0 Then
                    NewPage = 0
                    Exit Sub
                Else
                    If NewPageFlag Then
                        ' The break goes above the current row, so the next headings start a new
                        ' page.
                        XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14)) ' Page Break 
                        NeedHdg = -1  ' flags need new page and headings in non-Transposed spreadsheet
                        ' so PrintExcelTotalLine must skip the underlining of totals
                        PageNbr = 0
                    End If
                End If
            Else    ' nothing printed yet, so set up...
                ' first time initialisations
                XLWS.PageSetup.FitToPagesTall = False
                ' Excel ignores the FitToPages settings unless Zoom is False. Together these fit
                ' one page wide with any number of pages tall.
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If

        '' do headings etc

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs,
                       MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)  ' prints column headings

        ' A cancelled print dialog stops here, before the text headings are written.
        If PrtCancelled Then Exit Sub

        If PrintToFile Then
            TextHeadings()
        End If

    End Sub

    Private Sub PrintExcelTotalLines()
        If (RptNo = "INVPD") Or Not IncludeGSTCol Then
            ' XLRow already points past the totals, so the underline goes on the row above. It
            ' spans only the amount cell unless a GST column is shown.
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, AmountCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous ' thin solid line underneath
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, AmountCol), XLWS.Cells(XLRow - 1, TotalCol)).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous ' thin solid line underneath
        End If
    End Sub

    Public Sub Get_ODBC_PaymentDate(ByRef XTermsID As Integer, ByRef sXDate As String, ByRef sBalDueDate As String)
        Dim sXTermsDiscDays As String = ""
        Dim sXTermsBalDueDays As String = ""
        Dim sXTermsType As String = ""
        Dim iXTermsDiscDays As Integer
        Dim iXTermsBalDueDays As Integer

        iXTermsDiscDays = CInt(Val(sXTermsDiscDays))
        iXTermsBalDueDays = CInt(Val(sXTermsBalDueDays))

        ' Fixed positions: the day or month must fill two characters at 1-2 and 4-5, and the year
        ' four characters at 7-10. Val yields 0 for any non-numeric part.
        If WinDateFormat = "DMY" Then
            DD = CShort(Val(Left(sXDate, 2)))
            MM = CShort(Val(Mid(sXDate, 4, 2)))
            YY = CShort(Val(Mid(sXDate, 7, 4)))
        Else
            DD = CShort(Val(Mid(sXDate, 4, 2)))
            MM = CShort(Val(Mid(sXDate, 1, 2))) ' actually month is here
            YY = CShort(Val(Mid(sXDate, 7, 4)))
        End If

        Select Case sXTermsType
            Case "COD"
                sBalDueDate = sXDate ' payment is due immediately
            Case "PPD"
                ' DateSerial rolls an overflowing day into the next month, so day 28 plus 10 days
                ' in a 30-day month gives day 8 of the following month.
                sBalDueDate = CStr(DateSerial(YY, MM, DD + iXTermsDiscDays)) ' add no of days to transaction date
            Case "GND"          ' payment on Goods or Service Date (if 0, use Transaction Date)
                sBalDueDate = CStr(DateSerial(YY, MM, DD + iXTermsDiscDays)) ' add no of days to transaction date
            Case "DOM"          ' Day of following Month
                ' A due day of 15 with a transaction on the 20th falls due on the 15th of next
                ' month; with a transaction on the 10th it falls due on the 15th of this month.
                If iXTermsBalDueDays < DD Then
                    ' if the termsBalDueDay is less than the number of days after the 
                    ' transaction date, use the following month and day after
                    sBalDueDate = CStr(DateSerial(YY, MM + 1, iXTermsBalDueDays))
                Else
                    sBalDueDate = CStr(DateSerial(YY, MM, iXTermsBalDueDays))
                End If

            Case "NDAE"         ' no of days after end of month
                ' DateSerial turns month 13 into January of the next year, so December
                ' transactions still get a valid due date.
                sBalDueDate = CStr(DateSerial(YY, MM + 1, iXTermsDiscDays))

            Case "DMAE"         ' day of month after end of month (normally next month)
                sBalDueDate = CStr(DateSerial(YY, MM + 1, iXTermsBalDueDays))

        End Select
    End Sub

    Private Sub PrinterHeadings()
    End Sub

#End Region

End Module
