''' <summary>
''' Exports a mailing list of customer cards to a comma file, a tab file or an Excel sheet.
''' MailModule runs a fixed order of steps: read the cards, show FilterMail, then use the shared
''' FilterTickBoxes form twice, first to pick customers and then to pick fields. A cancel at any of
''' these steps ends the run. The ticks come back through the two public arrays. Those arrays are
''' walked by card subscript and by field number to write one header and one row for each ticked
''' customer. Values for the current card pass through AllCommonStuff and the module fields, and
''' CsvValue quotes text values only in comma output.
''' </summary>
Module ReportMAIL
    ''' <summary>
    ''' Holds one slot for each card subscript and is resized to TotMainCrdSub on every run. A
    ''' nonzero value means the customer was ticked, and the export loop skips every slot that is
    ''' zero.
    ''' </summary>
    Public AryTBCustSelected() As Short
    ''' <summary>
    ''' Holds one slot for each field number from 1 to 20. A nonzero value marks a ticked field and
    ''' is turned into "Y" in TxtFieldChosen right after the field dialog.
    ''' </summary>
    Public AryTBFieldSelected() As Short
    Private TxtFieldName() As String
    ''' <summary>
    ''' Holds "Y" at the number of each field to output. The ReDim on each run clears earlier
    ''' choices, so every other slot is Nothing and fails the "Y" test.
    ''' </summary>
    Private TxtFieldChosen() As String
    ''' <summary>
    ''' Header labels for the text file, for fields 1 to 20 in output order, with slot 0 unused. The
    ''' Excel header writes its own, slightly different labels, so renaming one here does not change
    ''' the sheet.
    ''' </summary>
    Private FldName() As String
    ''' <summary>
    ''' Together with sCrtEmail, holds a value of the card being written. These two live in this
    ''' module, while the other current-card values are kept in AllCommonStuff.
    ''' </summary>
    Private sCrtSalutation As String = ""
    Private sCrtEmail As String = ""
    Private sCrtBalance As String = ""
    Private sCrtJnlNo As String = ""
    ''' <summary>
    ''' Column letters for Excel: Mid(sColumns, ColNbr, 1) turns the running column number into a
    ''' letter, so column 3 becomes "C". With at most 20 fields, the highest letter used is "T".
    ''' </summary>
    Private sColumns As String
    ''' <summary>
    ''' Number of selectable fields; it sizes both field arrays and bounds every field loop below.
    ''' </summary>
    Private TotFldNbr As Short
    ''' <summary>
    ''' Runs the whole export in one pass: read cards, filter them, pick customers, pick fields,
    ''' pick the output file, write a header and one row per ticked customer, then wrap up. A cancel
    ''' leaves through an Exit Sub, and several of those exits call MainWrapup first.
    ''' </summary>
    Public Sub MailModule(ByRef RptNo As String)


        ' Both flags start False so that a choice from an earlier run cannot carry over. The
        ' output-type branch below sets at most one of them, and EXCEL sets neither.
        AllCommonStuff.CSVFile = False
        AllCommonStuff.TABFile = False
        ' Keeps the user's output type while OutputFileType is set to a file extension for the
        ' GetOutputFileName call.
        Dim sOutputFileType As String = ""

        ' The ReDim gives slot 0 plus slots 1 to 20, so a field number indexes the arrays
        ' directly.
        TotFldNbr = 20
        ReDim FldName(TotFldNbr)
        ReDim TxtFieldChosen(TotFldNbr)

        ' The position of each label is its field number. The tick list, the Excel columns and the
        ' text columns all follow this order, so adding a field means adding matching If blocks
        ' for each output below.
        FldName(1) = "Card ID"
        FldName(2) = "Salutation"
        FldName(3) = "First Name"
        FldName(4) = "Last Name"
        FldName(5) = "Address 1"
        FldName(6) = "Address 2"
        FldName(7) = "Address 3"
        FldName(8) = "Address 4"
        FldName(9) = "City"
        FldName(10) = "State"
        FldName(11) = "PostCode"
        FldName(12) = "Phone 1"
        FldName(13) = "Email Address"
        FldName(14) = "Contact"
        FldName(15) = "Custom List 1"
        FldName(16) = "Custom List 2"
        FldName(17) = "Custom List 3"
        FldName(18) = "Custom Field 1"
        FldName(19) = "Custom Field 2"
        FldName(20) = "Custom Field 3"


        'read card records
        If Not AllCommonStuff.MainCardsHaveBeenRead Then
            ' Cards are read only when MainCardsHaveBeenRead is False. TotMainCrdSub, passed in
            ' here, is the upper bound for every card loop below. Escape or a failed read ends the
            ' run before any dialog opens.
            ODBCRoutines.ReadMainCards(AllCommonStuff.TotMainCrdSub)
            If AllCommonStuff.EscapeKeyPressed Or Not AllCommonStuff.ExitOkay Then Exit Sub

        End If
        ' ExitOkay, checked after this modal dialog, decides whether the run goes on.
        FilterMail.ShowDialog()

        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
        'FilterTB for Customer to select from
        FilterTickBoxes.LstGroup.Items.Clear()

        'there is a filter string to be applied to list
        'the category has to agree with the selection of Header 1, Header 2, Header 3

        AllCommonStuff.N = 0L
        ' SelectedList 1, 2 or 3 picks which custom list text must equal SelectedListText; any
        ' other value keeps every card. For example, SelectedList 2 with the text "Retail" lists
        ' only the cards whose list 2 text is exactly "Retail".
        For AllCommonStuff.CustSub = 1S To AllCommonStuff.TotMainCrdSub
            AllCommonStuff.Okay = True

            If AllCommonStuff.SelectedList > 0 Then
                If AllCommonStuff.SelectedList = 1 Then
                    If Not DataTransfer.MainCrdList1Text(AllCommonStuff.CustSub) = AllCommonStuff.SelectedListText Then AllCommonStuff.Okay = False
                ElseIf AllCommonStuff.SelectedList = 2 Then
                    If Not DataTransfer.MainCrdList2Text(AllCommonStuff.CustSub) = AllCommonStuff.SelectedListText Then AllCommonStuff.Okay = False
                ElseIf AllCommonStuff.SelectedList = 3 Then
                    If Not DataTransfer.MainCrdList3Text(AllCommonStuff.CustSub) = AllCommonStuff.SelectedListText Then AllCommonStuff.Okay = False
                End If
            End If

            If AllCommonStuff.Okay Then
                ' Each item carries the card name for display and the card subscript as its value.
                ' That subscript is the same index used by AryTBCustSelected and by the
                ' DataTransfer arrays.
                FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(DataTransfer.MainCrdName(AllCommonStuff.CustSub), AllCommonStuff.CustSub))
                AllCommonStuff.N += 1
            End If

        Next

        ' With no matching cards the run stops before the customer dialog. N is then reused to
        ' hold the message box result.
        If AllCommonStuff.N = 0 Then
            AllCommonStuff.N = MsgBox("There were no Customers found matching your selection", MsgBoxStyle.OkOnly, "No Customers found")
            Exit Sub
        End If

        ' Sized to the card count and cleared, so subscripts 1 to TotMainCrdSub are valid and no
        ' customer starts ticked.
        ReDim AryTBCustSelected(AllCommonStuff.TotMainCrdSub)
        ' CurrentArray, the caption, the heading and a disabled ChkNewPage set up the shared form
        ' for picking customers. The same form is reset below for picking fields.
        FilterTickBoxes.CurrentArray = "MAILCUST"
        FilterTickBoxes.Text = "Customers"
        FilterTickBoxes.ChkNewPage.Enabled = False
        FilterTickBoxes.LblHeading.Text = "Select your Customers"
        FilterTickBoxes.ShowDialog()
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If

        'Field to tickboxes for customer to select from
        FilterTickBoxes.LstGroup.Items.Clear()
        ' Unsorted so the fields appear in field-number order. The form is set back to sorted
        ' after the dialog for its next use.
        FilterTickBoxes.LstGroup.Sorted = False


        For AllCommonStuff.N = 1 To TotFldNbr
            ' The item value is the field number, which is the index that AryTBFieldSelected and
            ' TxtFieldChosen use.
            FilterTickBoxes.LstGroup.Items.Add(New DataTransfer.CLstItem(FldName(AllCommonStuff.N), AllCommonStuff.N))
        Next

        ReDim AryTBFieldSelected(TotFldNbr)
        FilterTickBoxes.CurrentArray = "MAILFIELD"
        FilterTickBoxes.Text = "Fields"
        FilterTickBoxes.ChkNewPage.Enabled = False
        FilterTickBoxes.LblHeading.Text = "Select the Fields you need"
        FilterTickBoxes.ShowDialog()
        FilterTickBoxes.LstGroup.Sorted = True
        If Not AllCommonStuff.ExitOkay Then
            AllCommonStuff.MainWrapup()
            Exit Sub
        End If
        ' Turns the ticks into "Y" flags, so the output code below tests only TxtFieldChosen.
        For AllCommonStuff.I = 1 To TotFldNbr
            If Not AryTBFieldSelected(AllCommonStuff.I) = 0 Then TxtFieldChosen(AllCommonStuff.I) = "Y"
        Next
        ' EXCEL needs only the column letters. TAB uses a tab delimiter. Any other type, COMMA
        ' included, is set up as comma text with CSVFile set, which also turns on quoting in
        ' CsvValue.
        If AllCommonStuff.OutputFileType = "EXCEL" Then
            sColumns = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        ElseIf AllCommonStuff.OutputFileType = "TAB" Then
            AllCommonStuff.TABFile = True
            AllCommonStuff.sDelimiter = Chr(9)
        Else
            AllCommonStuff.CSVFile = True
            AllCommonStuff.sDelimiter = ","
        End If


        ' OutputFileType is set to the extension CSV or TXT for the file dialog and then restored.
        ' The restore is needed because the loop below tests for "TAB" and "COMMA", and would
        ' write nothing if the extension were left in place.
        If AllCommonStuff.OutputFileType = "TAB" Or AllCommonStuff.OutputFileType = "COMMA" Then
            sOutputFileType = AllCommonStuff.OutputFileType
            If AllCommonStuff.CSVFile Then AllCommonStuff.OutputFileType = "CSV"
            If AllCommonStuff.TABFile Then AllCommonStuff.OutputFileType = "TXT"
            AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
            If AllCommonStuff.ExitOkay Then
                AllCommonStuff.PrintToFile = True
                AllCommonStuff.PrintToPrinter = 0
            Else
                ' A cancelled file dialog ends the run before any file is opened.
                AllCommonStuff.sTxt = "No output file created "
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, vbOKOnly + vbDefaultButton1, "No data for report")
                AllCommonStuff.MainWrapup()
                Exit Sub
            End If
            AllCommonStuff.OutputFileType = sOutputFileType
            ' File number 9 stays open through the customer loop, which writes every text line to
            ' it, and is closed after that loop.
            FileOpen(9, AllCommonStuff.OutputFilePath & AllCommonStuff.OutputFileName, OpenMode.Output)

        End If


        If AllCommonStuff.OutputFileType = "EXCEL" Then

            ' A cancel here leaves before the workbook is opened.
            AllCommonStuff.GetOutputFileName(AllCommonStuff.ExitOkay, AllCommonStuff.OutputFileType)
            If AllCommonStuff.ExitOkay Then
                AllCommonStuff.PrintToFile = True
                AllCommonStuff.PrintToPrinter = 0
                AllCommonStuff.ExcelFile = True
                AllCommonStuff.ExcelOutputFile = True
            Else
                Exit Sub
            End If

            ExcelStuff.OpenExcelFile(AllCommonStuff.XLAPP, AllCommonStuff.XLWB, AllCommonStuff.XLWS, "L")
            ' Row 1 is kept for the header. The loop writes the header while XLRow is still 1 and
            ' then moves down.
            AllCommonStuff.XLRow = 1
            AllCommonStuff.ExcelFile = True
            AllCommonStuff.ShowPrtDialog = 0
        End If

        AllCommonStuff.NbrSelected = 0
        ' Cards are visited in subscript order, not in list order. The Short in AryTBCustSelected
        ' is read as a Boolean, so any nonzero value counts as ticked.
        For AllCommonStuff.CrtSub = 1 To AllCommonStuff.TotMainCrdSub
            If Not AryTBCustSelected(AllCommonStuff.CrtSub) Then Continue For
            ' NbrSelected counts only ticked cards, so a value of 1 marks the first customer that
            ' is actually written.
            AllCommonStuff.NbrSelected += 1
            AllCommonStuff.sCrtCardID = DataTransfer.MainCrdCardIdent(AllCommonStuff.CrtSub)
            sCrtSalutation = DataTransfer.MainCrdSalutation(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtFirstName = DataTransfer.MainCrdFirstName(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtLastName = DataTransfer.MainCrdLastName(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtAddress = DataTransfer.MainCrdStreet(AllCommonStuff.CrtSub)
            ' Fields 5 to 8 read sCrtAddr1 to sCrtAddr4 later, not sCrtAddress, so this call must
            ' stay before them.
            ReportCSTLST.CSTLST_GetAddressLines(AllCommonStuff.sCrtAddress)
            AllCommonStuff.sCrtCity = DataTransfer.MainCrdCity(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtState = DataTransfer.MainCrdState(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtPostCode = DataTransfer.MainCrdPostCode(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtPhone1 = DataTransfer.MainCrdPhone1(AllCommonStuff.CrtSub)
            sCrtEmail = DataTransfer.MainCrdEmail(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtContact = DataTransfer.MainCrdContact(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtList1 = DataTransfer.MainCrdList1Text(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtList2 = DataTransfer.MainCrdList2Text(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtList3 = DataTransfer.MainCrdList3Text(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtField1 = DataTransfer.MainCrdField1(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtField2 = DataTransfer.MainCrdField2(AllCommonStuff.CrtSub)
            AllCommonStuff.sCrtField3 = DataTransfer.MainCrdField3(AllCommonStuff.CrtSub)

            ' The text header is written only with the first ticked customer, so an export with no
            ' customer ticked has no header either. SomethingPrinted records that a column is
            ' already in sTxt. With fields 1 and 3 ticked in comma output, the line is "Card
            ' ID,First Name". Labels skip CsvValue.
            If AllCommonStuff.NbrSelected = 1 And (AllCommonStuff.OutputFileType = "TAB" Or AllCommonStuff.OutputFileType = "COMMA") Then
                AllCommonStuff.SomethingPrinted = False
                AllCommonStuff.sTxt = ""
                For AllCommonStuff.I = 1 To TotFldNbr
                    If TxtFieldChosen(AllCommonStuff.I) = "Y" Then
                        If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                        AllCommonStuff.sTxt += FldName(AllCommonStuff.I)
                        AllCommonStuff.SomethingPrinted = True
                    End If
                Next
                PrintLine(9, AllCommonStuff.sTxt)
            End If

            ' Reset for each row so that the first ticked field of each row gets no delimiter in
            ' front of it.
            AllCommonStuff.SomethingPrinted = False
            AllCommonStuff.sTxt = ""

            If AllCommonStuff.OutputFileType = "EXCEL" Then

                ' The header row is written once, on the first customer. XLRow then moves to 2 so
                ' the data starts beneath it.
                If AllCommonStuff.XLRow = 1 Then
                    ' ColNbr counts only the cells written, so ticked fields pack to the left with
                    ' no gaps. For example, fields 1, 3 and 13 land in columns A, B and C.
                    AllCommonStuff.ColNbr = 1
                    If TxtFieldChosen(1) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "CardID"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(2) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Salutation"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(3) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "First Name"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(4) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Last Name"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(5) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Address1"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(6) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Address2"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(7) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Address3"
                        AllCommonStuff.ColNbr += 1
                    End If

                    If TxtFieldChosen(8) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Address4"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(9) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "City"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(10) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "State"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(11) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Post Code"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(12) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Phone1"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(13) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Email"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(14) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Contact"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(15) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom List 1"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(16) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom List 2"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(17) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom List 3"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(18) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom Field 1"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(19) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom Field 2"
                        AllCommonStuff.ColNbr += 1
                    End If
                    If TxtFieldChosen(20) = "Y" Then
                        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = "Custom Field 3"
                        AllCommonStuff.ColNbr += 1
                    End If
                    AllCommonStuff.XLRow += 1
                End If
                ' ColNbr restarts at 1 for each data row. The tick order matches the header, so
                ' each value sits under its own heading.
                AllCommonStuff.ColNbr = 1
                If TxtFieldChosen(1) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtCardID
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(2) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = sCrtSalutation
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(3) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtFirstName
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(4) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtLastName
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(5) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtAddr1
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(6) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtAddr2
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(7) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtAddr3
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(8) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtAddr4
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(9) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtCity
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(10) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtState
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(11) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtPostCode
                    AllCommonStuff.ColNbr += 1
                End If

                If TxtFieldChosen(12) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtPhone1
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(13) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = sCrtEmail
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(14) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtContact
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(15) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtList1
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(16) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtList2
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(17) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtList3
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(18) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtField1
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(19) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtField2
                    AllCommonStuff.ColNbr += 1
                End If
                If TxtFieldChosen(20) = "Y" Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, Mid(sColumns, AllCommonStuff.ColNbr, 1)).Value = AllCommonStuff.sCrtField3
                    AllCommonStuff.ColNbr += 1
                End If
                ' Moves to the next sheet row, so each ticked customer takes exactly one row below
                ' the header.
                AllCommonStuff.SomethingPrinted = True
                AllCommonStuff.XLRow += 1
            End If
            ' Text rows are built in sTxt using the same field order and tick tests as the header
            ' line, so each value sits in the column of its label.
            If AllCommonStuff.OutputFileType = "TAB" Or AllCommonStuff.OutputFileType = "COMMA" Then
                ' Card ID needs no delimiter test because it is always first when ticked. In comma
                ' output a value holding a comma, quote or line break is wrapped in quotes. An empty value still sets
                ' SomethingPrinted, so the columns stay aligned: card "C1", blank salutation and
                ' first name "Ann" give "C1,,Ann".
                If TxtFieldChosen(1) = "Y" Then
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtCardID)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(2) = "Y" Then
                    ' From here on, each field adds a delimiter first only when an earlier field
                    ' is already in the row.
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(sCrtSalutation)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(3) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtFirstName)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(4) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtLastName)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(5) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtAddr1)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(6) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter

                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtAddr2)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(7) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtAddr3)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(8) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtAddr4)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(9) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtCity)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(10) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtState)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(11) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtPostCode)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(12) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtPhone1)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(13) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(sCrtEmail)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(14) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtContact)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(15) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtList1)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(16) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtList2)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(17) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtList3)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(18) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtField1)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(19) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtField2)
                    AllCommonStuff.SomethingPrinted = True
                End If
                If TxtFieldChosen(20) = "Y" Then
                    If Not AllCommonStuff.SomethingPrinted = False Then AllCommonStuff.sTxt += AllCommonStuff.sDelimiter
                    AllCommonStuff.sTxt += CsvValue(AllCommonStuff.sCrtField3)
                    AllCommonStuff.SomethingPrinted = True
                End If
                ' PrintLine ends the row with a line break. A value quoted by CsvValue may still
                ' hold line breaks inside its quotes.
                PrintLine(9, AllCommonStuff.sTxt) 'Mail

            End If
            ' This runs for each ticked customer, so the check after the loop sees True whenever
            ' at least one customer was written. With no ticked customer, the flag keeps whatever
            ' value it had before the loop.
            AllCommonStuff.SomethingPrinted = True
            ' TotLines counts customer rows only; the header lines are not included.
            AllCommonStuff.TotLines += 1
        Next
        If AllCommonStuff.OutputFileType = "TAB" Or AllCommonStuff.OutputFileType = "COMMA" Then
            ' FileClose with no argument closes every file opened with FileOpen, including file 9.
            FileClose()
        End If

        ' The message appears only when printing was not cancelled and SomethingPrinted is False.
        If Not AllCommonStuff.PrtCancelled Then
            If AllCommonStuff.SomethingPrinted Then
            Else
                AllCommonStuff.sTxt = "No output file created "
                AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sTxt, vbOKOnly + vbDefaultButton1, "No data for report")
            End If
        End If


        ' The normal path also ends here, after the same wrapup call that the cancel exits use.
        AllCommonStuff.MainWrapup()

    End Sub

    ''' <summary>
    ''' Returns the value wrapped in quotes for comma output when it holds a comma, a double quote,
    ''' a CR or an LF, and doubles each quote inside it. For example, Smith, "Jo" becomes "Smith,
    ''' ""Jo""". Tab output and values without these characters come back unchanged.
    ''' </summary>
    Private Function CsvValue(ByVal sValue As String) As String
        If AllCommonStuff.CSVFile AndAlso (InStr(sValue, ",") > 0 OrElse InStr(sValue, """") > 0 OrElse InStr(sValue, vbCr) > 0 OrElse InStr(sValue, vbLf) > 0) Then
            ' Quotes are doubled before the wrapping, so the two outer quotes are not doubled.
            Return """" & Replace(sValue, """", """""") & """"
        End If
        Return sValue
    End Function

End Module
