' Produces a comma-separated upload file of time-billing sale lines, read from the MYOB
' AccountRight API, for a chosen date range and a user-selected set of customers. CreateFileForACC
' drives the run: it gathers dates and filters and loads activities and customers. It can then
' call ReadCodeTranslationFile to load an Excel activity-code mapping, and it calls
' ReadTimeBillingInvoice, which flattens qualifying lines into the module-level TBX parallel
' arrays and flags their customers in CustomerFound. Only flagged customers are offered for
' selection, and the export loop writes one row for each line of a selected customer, after
' translating its activity code and checking its claim number. CustomerFound must be sized from
' the customer count before the read, and the translation table must be loaded before the export
' loop.
Imports Microsoft.Office.Interop

Module ToolACCUpload

    ''' <summary>
    ''' Parallel arrays with one slot per exported time-billing line, filled by
    ''' ReadTimeBillingInvoice from index 1 up to TotTBSub; index 0 is never written. TBXCardSub
    ''' holds the customer subscript into the DT_ arrays, which ties each line to its tickbox
    ''' selection.
    ''' </summary>
    Dim TBXCardSub() As Short
    Dim TBXCardID() As String
    Dim TBXCardFirstName() As String
    Dim TBXCardSurname() As String
    Dim TBXCardClaimNbr() As String
    Dim TBXCardField1() As String
    Dim TBXCardField2() As String
    Dim TBXInvDate() As String
    Dim TBXInvNo() As String
    Dim TBXLineDate() As String
    Dim TBXHours() As Decimal
    Dim TBXAmount() As Decimal
    Dim TBXActivityID() As String
    Dim TBXDescription() As String
    Dim TBXJob() As String
    ''' <summary>
    ''' Translation table read from the spreadsheet: TransCol1 holds the activity code to match and
    ''' TransCol2 the code written to the file, with entries running from 1 to TotTranSub.
    ''' </summary>
    Dim TransCol1() As String
    Dim TransCol2() As String
    Dim TransCol3() As String
    ''' <summary>
    ''' Flag per customer subscript, set nonzero when at least one read line belongs to that
    ''' customer.
    ''' </summary>
    Dim CustomerFound() As Short
    ''' <summary>
    ''' Nonzero only when the translation sheet supplied at least one mapping row; it also decides
    ''' whether the export loop translates activity codes.
    ''' </summary>
    Dim CodeFileOKay As Short
    Dim FoundCust As Short
    Dim LastCardSub As Short
    Dim MaxTranSub As Short
    Dim TBSub As Short
    Dim TranSub As Short
    Dim TotDistance As Short
    Dim TotTranSub As Short
    Dim sClaimNo As String
    Dim sDisplayID As String
    Dim sFirstName As String
    Dim sLineDate As String
    Dim sSurname As String
    ''' <summary>
    ''' Runs the whole export: dialogs, lookups, the optional code translation, the API read,
    ''' customer selection, then one CSV row per selected line. Cancelling the date, filter or
    ''' customer dialog ends through MainWrapup without writing a file.
    ''' </summary>
    Public Sub CreateFileForACC(ByVal RptNo As Object)

        SomethingPrinted = 0
        TotTBSub = 0
        MaxTBSub = 0

        ' The claim number is taken from the customer field named here; with no setting it
        ' defaults to the fax number, which ReadTimeBillingInvoice matches in upper case.
        If ACCClaimField = "" Then ACCClaimField = "FAXNumber"
        ' DatefromKeys chooses which date dialog gathers the range; both hand back the same four
        ' values.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX
            sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear
            sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRange.FromDateX
            sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear
            sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()
        End If

        If EscapeKeyPressed = True Then Exit Sub

        ' Derives the ODBC-style and flipped date strings from the chosen range; sODBCFromDate
        ' later forms the lower bound of the API date filter.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        FilterUPLACC.ShowDialog()

        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If
        If ActivitiesRead = False Then ReadActiviesByID()

        ' Customers are loaded only once; a timeout retries the load by jumping back, while Escape
        ' or a cancelled dialog leaves without a file.
        If CustomersHaveBeenReadByID = False Then
DoAgain1:
            ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            If TimeOutError = True Then GoTo DoAgain1
        End If

        ' Sized by customer count so that ReadTimeBillingInvoice can flag customers by subscript;
        ' the ReDim also clears flags left by an earlier run.
        ReDim CustomerFound(TotCustSub)

        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)

        ' Translation runs only when a code file is configured; a missing file or a sheet with no
        ' mapping rows leaves CodeFileOKay at 0 and stops the export here.
        If ACTCodeFile <> "" Then
            ReadCodeTranslationFile()
            If Not CodeFileOKay Then
                sX = "Unable to read the Code Translation file"
                iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        ReadTimeBillingInvoice()
        If ExitOkay = False Then Exit Sub

        ReDim TickBoxUID(TotCustSub)
        ReDim AryTBItemSelected(TotCustSub)
        FilterTickBoxes.LstGroup.Items.Clear()
        FoundCust = 0
        ' Only customers with at least one read line appear in the tickbox list, and each item
        ' carries its customer subscript.
        For CustSub = 1 To TotCustSub
            If CustomerFound(CustSub) <> 0 Then
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
                FoundCust = FoundCust + 1
            End If
        Next CustSub
        If FoundCust = 0 Then
            N = MsgBox("No Customers found with specified settings", , "No Customers")
            Exit Sub
        End If

        FilterTickBoxes.TotTBSub = TotCustSub
        FilterTickBoxes.CurrentArray = "ACCUPL"
        FilterTickBoxes.LblHeading.Text = "Select your Customers"
        ' Every listed customer starts ticked, so accepting the dialog unchanged exports all
        ' customers that have lines.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next I
        FilterTickBoxes.Showing = True
        FilterTickBoxes.FilterTickBoxes_Load(Nothing, New System.EventArgs())
        FilterTickBoxes.ShowDialog()
        ' Cancelling, or unticking every customer, ends the run without writing a file.
        If ExitOkay = False Or NbrSelected = 0 Then
            MainWrapup()
            Exit Sub
        End If

        ' An existing upload file is deleted first, but only when both the path and the name are
        ' set.
        If ACCUploadPath <> "" And ACCUploadFile <> "" Then
            If My.Computer.FileSystem.FileExists(ACCUploadPath & ACCUploadFile) Then Kill(ACCUploadPath & ACCUploadFile)
        End If
        FileOpen(1, ACCUploadPath & ACCUploadFile, OpenMode.Output)

        SetupHeadings()
        ProcessCancelled = 0

        RecCount = 0
        ' Walks every read line in read order; lines of unselected customers jump to SkipCustomer,
        ' which still counts them in RecCount.
        For TBSub = 1 To TotTBSub
            CardSub = TBXCardSub(TBSub)
            If AryTBItemSelected(CardSub) = 0 Then GoTo SkipCustomer
            ' With a translation table the activity code is replaced by the column-2 value of a
            ' matching row, and because there is no Exit For the last match wins. Without a table
            ' the code passes through unchanged.
            If CodeFileOKay <> 0 Then
                sX = TBXActivityID(TBSub)
                sDisplayID = ""
                For I = 1 To TotTranSub
                    If TransCol1(I) = sX Then sDisplayID = TransCol2(I)
                Next I
                ' An untranslated code prompts the user: OK writes the row with an empty service
                ' code, while Cancel marks the run cancelled and leaves the loop.
                If sDisplayID = "" Then
                    sX = "Invalid Activity Code " & sX & vbCrLf
                    sX = sX & "  Invoice Date " & TBXInvDate(TBSub) & " Invoice No. " & TBXInvNo(TBSub)
                    N = MsgBox(sX, MsgBoxStyle.OkCancel, "Invalid Activity Code")
                    If N = MsgBoxResult.Cancel Then
                        ProcessCancelled = True
                        Exit For
                    End If
                End If
            Else
                sDisplayID = TBXActivityID(TBSub)
            End If

            ' The claim is cut to 12 characters before its spaces are removed, so "AB 1234 5678 9"
            ' becomes "AB 1234 5678" and then "AB12345678".
            sClaimNo = Left(TBXCardClaimNbr(TBSub), 12)
            sClaimNo = Replace(sClaimNo, " ", "")
            ' The first two characters may be letters, but any non-digit from position 3 on raises
            ' its own prompt. Cancel jumps straight to Bypass, so no row is written for this line.
            ' For example "AB123" passes, while "A1B23" prompts at position 3.
            For I = 1 To Len(sClaimNo)
                sX = Mid(sClaimNo, I, 1)
                If IsNumeric(sX) = False Then
                    If I = 1 Or I = 2 Then
                    Else
                        sX = "Invalid Claim Number " & sClaimNo & vbCrLf
                        sX = sX & "  Invoice Date " & TBXInvDate(TBSub) & " Invoice No. " & TBXInvNo(TBSub)
                        N = MsgBox(sX, MsgBoxStyle.OkCancel, "Invalid Claim No")
                        If N = MsgBoxResult.Cancel Then
                            ProcessCancelled = True
                            GoTo Bypass
                        End If
                    End If
                End If
            Next I

            ' ClaimAmount is the tax-inclusive line amount stored by ReadTimeBillingInvoice,
            ' passed through AddZeros with 2 decimal places.
            sCrtAmount = CStr(TBXAmount(TBSub))
            AddZeros(sCrtAmount, 2)
            TotV1 = 0
            ' Hours are split into whole hours and leftover minutes by repeated subtraction: 1.75
            ' hours gives 105 minutes, so TotV1 = 1 and TotV2 = 45. Roundup then takes both to 0
            ' decimals.
            TotV2 = TBXHours(TBSub) * 60
            Do Until TotV2 < 60
                TotV1 = TotV1 + 1
                TotV2 = TotV2 - 60
            Loop
            Roundup(TotV1, 0)
            Roundup(TotV2, 0)

            TotDistance = 0
            ' For service code TITD10 the hours value carries a distance instead: CShort rounds it
            ' to a whole number (12.4 becomes 12), and hours and minutes are written as 0.
            If sDisplayID = "TITD10" Then
                TotDistance = CShort(TBXHours(TBSub))
                Roundup(TotDistance, 0)
                TotV1 = 0 : TotV2 = 0
            End If

            ' The invoice number is limited to 9 characters, and the array entry itself is
            ' overwritten.
            TBXInvNo(TBSub) = Left(TBXInvNo(TBSub), 9)
            sXJob = TBXJob(TBSub)
            ' Columns follow SetupHeadings: job number as ProviderID, claim number, names, line
            ' date, amount, hours, minutes, distance, an empty UnitsClaimed, the customer display
            ' ID as LineComment, the service code and the invoice number.
            sTxt = sXJob & "," 'ProviderID
            sTxt = sTxt & sClaimNo & ","
            sTxt = sTxt & TBXCardFirstName(TBSub) & ","
            sTxt = sTxt & TBXCardSurname(TBSub) & ","
            sTxt = sTxt & TBXLineDate(TBSub) & ","
            sTxt = sTxt & sCrtAmount & ","
            sTxt = sTxt & TotV1 & ","
            sTxt = sTxt & TotV2 & ","
            sTxt = sTxt & TotDistance & ","
            sTxt = sTxt & "" & ","
            sTxt = sTxt & TBXCardID(TBSub) & ","
            sTxt = sTxt & sDisplayID & ","
            sTxt = sTxt & TBXInvNo(TBSub)
            PrintLine(1, sTxt)
SkipCustomer:
            RecCount = RecCount + 1
            ' Demo mode without Lorlaro stops after 5 counted lines, skipped ones included, and
            ' marks the run cancelled so that the file is not passed to MainWrapup.
            If RecCount >= 5 And SKRunMode = "Demo" And Not Lorlaro Then
                sX = sCeasePrinting & vbCrLf
                N = MsgBox(sX, MsgBoxStyle.OkCancel, "Processing cancelled")
                ProcessCancelled = True
                Exit For
            End If
        Next TBSub
' Both cancellation paths and the normal end of the loop arrive here, so the file is closed in
' every case.
Bypass:
        FileClose(1)

        ' Only an uncancelled run registers the CSV as output for MainWrapup; a cancelled run
        ' leaves the partly written file on disk.
        If Not ProcessCancelled Then
            CSVFile = True
            SomethingPrinted = True
            OutputFilePath = ACCUploadPath
            OutputFileName = ACCUploadFile
            MainWrapup()
        Else
            sX = "Processing has been cancelled " & sX & vbCrLf
            N = MsgBox(sX, MsgBoxStyle.OkCancel, "Processing cancelled")
        End If

    End Sub

    ''' <summary>
    ''' Writes the 13-column header row. Its order must match the row built in CreateFileForACC, and
    ''' file number 1 must already be open.
    ''' </summary>
    Private Sub SetupHeadings()

        sX = "ProviderID,ClaimNumber,FirstName,FamilyName,ServiceDate,ClaimAmount,HoursClaimed,MinutesClaimed,DistanceClaimed,UnitsClaimed,LineComment,ServiceCode1,InvoiceID"
        PrintLine(1, sX)

    End Sub

    ''' <summary>
    ''' Reads the time-billing sales in the date range from the API, then flattens each qualifying
    ''' line into the TBX arrays and flags its customer in CustomerFound. Customers, activities and
    ''' the sized CustomerFound array must be ready beforehand.
    ''' </summary>
    Sub ReadTimeBillingInvoice()

        RecCount = 0
        TotTBSub = 0
        MaxTBSub = 0
        ' The arrays restart at size 1 (index 0 only) and grow in steps of 500 as lines are added.
        ReDim TBXCardSub(MaxTBSub)
        ReDim TBXCardID(MaxTBSub)
        ReDim TBXCardFirstName(MaxTBSub)
        ReDim TBXCardSurname(MaxTBSub)
        ReDim TBXCardClaimNbr(MaxTBSub)
        ReDim TBXCardField1(MaxTBSub)
        ReDim TBXCardField2(MaxTBSub)
        ReDim TBXInvDate(MaxTBSub)
        ReDim TBXInvNo(MaxTBSub)
        ReDim TBXLineDate(MaxTBSub)
        ReDim TBXHours(MaxTBSub)
        ReDim TBXAmount(MaxTBSub)
        ReDim TBXActivityID(MaxTBSub)
        ReDim TBXDescription(MaxTBSub)
        ReDim TBXJob(MaxTBSub)

        'Read Files

        Dim CstService As New MYOB.AccountRight.SDK.Services.Sale.TimeBillingInvoiceService(APIConfig, Nothing, APITokens)
        Dim CstCollection As New Collection
        Dim CstRecord As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice
        Dim CstPagedCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice)

        ReadingDBase.Msg.Text = "Requesting Time Billing details ..."
        ReadingDBase.Show()

        Try
            ' The OData filter includes the from date and stops before the day after the end date,
            ' so the whole of the last day is included.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            CstPagedCollection = CstService.GetRange(APIDataFile, sX, APICredentials)
            For Each CstRecord In CstPagedCollection.Items
                CstCollection.Add(CstRecord)
            Next CstRecord
            ' Every page is followed through NextPageLink and gathered before any processing. An
            ' API failure ends the read with Okay False and the arrays still empty.
            Do While Not CstPagedCollection.NextPageLink Is Nothing
                CstPagedCollection = CstService.GetRange(APIDataFile, CstPagedCollection.NextPageLink.Query, APICredentials)
                For Each CstRecord In CstPagedCollection.Items
                    CstCollection.Add(CstRecord)
                Next CstRecord
            Loop
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error reading Time Billing Orders: " & ex.Message
            iMsgR = MsgBox(sX, MsgBoxStyle.OkOnly)
            Okay = False
            Exit Sub
        End Try

        RecCount = 0
        ReadingDBase.Close()
        For Each CstRecord In CstCollection

            ' The progress bar is set up on the first record, with its maximum equal to the record
            ' count.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CstCollection.Count
                Progress.Text = "Reading Time Billing Sales..."
                Progress.Show()
                ProgressShowing = True
            End If

            Okay = True

            ' Sales already converted to invoices are skipped.
            If CstRecord.Status.ToString = "ConvertedToInvoice" Then GoTo NextCustRecord

            sCardUID = CstRecord.Customer.UID.ToString
            CardSub = 0
            ' The customer is found by UID with a binary search, so DT_CardUID must be sorted. If
            ' customers were not loaded by ID, or the UID is absent, the sale is skipped.
            If CustLoadedByID Then CardSub = BinarySearch(DT_CardUID, sCardUID, TotCustSub)
            If CardSub < 1 Then GoTo NextCustRecord 'Name not found

            ' The remembered line date resets when the customer changes, so a dateless line only
            ' inherits a date from the same customer's earlier line.
            If CardSub <> LastCardSub Then sLastDate = ""
            LastCardSub = CardSub
            ' Individuals export a first name and a surname; other customers put the company name
            ' in the surname column and leave the first name empty.
            If DT_CustIndividual(CardSub) = "Y" Then
                sFirstName = DT_CustFirstName(CardSub)
                sSurname = DT_CustSurName(CardSub)
            Else
                sFirstName = ""
                sSurname = DT_CustName(CardSub)
            End If

            sXDate = Left(CStr(CstRecord.Date), 10)
            sXPONbr = CstRecord.CustomerPurchaseOrderNumber
            sXRef = CstRecord.Number
            sXComment = CstRecord.Comment
            sXMemo = CstRecord.JournalMemo
            sXSrce = "SJTO"
            sXStatus = CstRecord.Status.ToString
            XExchRate = 1
            If XExchRate = 0 Then XExchRate = 1

            TotV = CstRecord.TotalAmount
            XTotalLines = CstRecord.TotalAmount - CstRecord.TotalTax
            XTotalTax = CstRecord.TotalTax

            For LineNbr = 0 To CstRecord.Lines.Count - 1

                ' Only nonzero lines whose type name starts with T are kept.
                If CstRecord.Lines(LineNbr).Total = 0 Then GoTo NextCustLine
                If Left(CstRecord.Lines(LineNbr).Type.ToString, 1) <> "T" Then GoTo NextCustLine

                ' A line without a job raises here and gets an empty job code.
                Try
                    sCrtJobCode = UCase(CstRecord.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try

                sCrtAcCode = ""
                AcSub = 0

                sXDescr = CstRecord.Lines(LineNbr).Description
                If sXDescr <> "" Then sXMemo = sXDescr

                ' A missing tax code gives rate 0, which makes the inclusive and exclusive amounts
                ' equal.
                Try
                    sCrtTaxCode = CstRecord.Lines(LineNbr).TaxCode.Code
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                End Try

                TrnTotal = CstRecord.Lines(LineNbr).Total
                ' Worked example at 15%: a 115.00 inclusive line gives 115 / 115 * 100 = 100.00
                ' exclusive, and a 100.00 exclusive line gives 100 * 115 / 100 = 115.00 inclusive.
                If CstRecord.IsTaxInclusive Then
                    TrnInclAmt = TrnTotal
                    TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                Else
                    TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                    TrnExclAmt = TrnTotal
                End If
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)

                ' ACCClaimField picks which customer field holds the claim number, compared in
                ' upper case.
                If UCase(ACCClaimField) = "FAXNUMBER" Then sClaimNo = DT_CustFax1(CardSub)
                If UCase(ACCClaimField) = "FIELD1" Then sClaimNo = DT_CustField1(CardSub)
                If UCase(ACCClaimField) = "FIELD2" Then sClaimNo = DT_CustField2(CardSub)
                If UCase(ACCClaimField) = "FIELD3" Then sClaimNo = DT_CustField3(CardSub)

                ' The first 10 characters of the line date are kept; a line with no date falls
                ' back to the last date seen for this customer.
                Try
                    sLineDate = Left(CstRecord.Lines(LineNbr).Date, 10)
                Catch ex As Exception
                    sLineDate = ""
                End Try
                If sLineDate <> "" Then
                    sLastDate = sLineDate
                Else
                    sLineDate = sLastDate
                End If

                ' The activity UID is matched by a linear scan of the activity list to get its
                ' number; a line without an activity raises and leaves the code blank.
                Try
                    sCrtUID = CstRecord.Lines(LineNbr).Activity.UID.ToString
                    For I = 1 To TotActivitySub
                        If DT_ActivityUID(I) = sCrtUID Then
                            sDisplayID = DT_ActivityNumber(I)
                            Exit For
                        End If
                    Next I
                Catch ex As Exception
                    sCrtUID = ""
                    sDisplayID = ""
                End Try

                Try
                    sX = CstRecord.Lines(LineNbr).Item.Number
                    TotV1 = CstRecord.Lines(LineNbr).Units
                Catch ex As Exception
                    sX = ""
                    TotV1 = 0
                End Try

                Try
                    TotV = CstRecord.Lines(LineNbr).Hours
                Catch ex As Exception
                    TotV = 0
                End Try

                ' With no activity code but an item, the item number becomes the service code and
                ' its units replace the hours.
                If sDisplayID = "" And sX <> "" Then
                    sDisplayID = sX
                    TotV = TotV1
                End If

                sCrtFax1 = DT_CustFax1(CardSub)
                sCrtField1 = DT_CustField1(CardSub)
                sCrtField2 = DT_CustField2(CardSub)

                ' All 15 arrays grow together by 500, so they always stay the same length.
                TotTBSub = TotTBSub + 1
                If TotTBSub > MaxTBSub Then
                    MaxTBSub = MaxTBSub + 500
                    ReDim Preserve TBXCardSub(MaxTBSub)
                    ReDim Preserve TBXCardID(MaxTBSub)
                    ReDim Preserve TBXCardFirstName(MaxTBSub)
                    ReDim Preserve TBXCardSurname(MaxTBSub)
                    ReDim Preserve TBXCardClaimNbr(MaxTBSub)
                    ReDim Preserve TBXCardField1(MaxTBSub)
                    ReDim Preserve TBXCardField2(MaxTBSub)
                    ReDim Preserve TBXInvDate(MaxTBSub)
                    ReDim Preserve TBXInvNo(MaxTBSub)
                    ReDim Preserve TBXLineDate(MaxTBSub)
                    ReDim Preserve TBXHours(MaxTBSub)
                    ReDim Preserve TBXAmount(MaxTBSub)
                    ReDim Preserve TBXActivityID(MaxTBSub)
                    ReDim Preserve TBXDescription(MaxTBSub)
                    ReDim Preserve TBXJob(MaxTBSub)
                End If

                TBXCardSub(TotTBSub) = CardSub
                TBXCardID(TotTBSub) = DT_CustDisplayID(CardSub)
                TBXCardFirstName(TotTBSub) = sFirstName
                TBXCardSurname(TotTBSub) = sSurname
                TBXCardClaimNbr(TotTBSub) = sClaimNo
                TBXCardField1(TotTBSub) = DT_CustField1(CardSub)
                TBXCardField2(TotTBSub) = DT_CustField2(CardSub)
                TBXInvDate(TotTBSub) = sXDate
                TBXInvNo(TotTBSub) = sXRef
                TBXLineDate(TotTBSub) = sLineDate
                TBXHours(TotTBSub) = TotV
                ' The stored amount is tax-inclusive.
                TBXAmount(TotTBSub) = TrnInclAmt
                TBXActivityID(TotTBSub) = sDisplayID
                TBXDescription(TotTBSub) = sXDescr
                TBXJob(TotTBSub) = sCrtJobCode
                CustomerFound(CardSub) = True

NextCustLine:
            Next LineNbr

' Skipped sales still advance the counter and the progress bar; Escape stops the read but keeps
' the lines already collected.
NextCustRecord:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For

        Next CstRecord

        ' ExitOkay goes False only if ProcessCancelled is already set.
        ExitOkay = True
        If ProcessCancelled Then ExitOkay = False
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

    End Sub

    ''' <summary>
    ''' Loads the mapping rows from the first worksheet of the translation workbook into TransCol1
    ''' to TransCol3, scanning at most 500 rows and ignoring every row before the header.
    ''' </summary>
    Private Sub ReadCodeTranslationFile()

        MaxTranSub = 500
        ReDim TransCol1(MaxTranSub)
        ReDim TransCol2(MaxTranSub)
        ReDim TransCol3(MaxTranSub)

        ReDim ExcelField(3)
        CodeFileOKay = 0
        TranSub = 0
        ' A missing file shows a message and returns with CodeFileOKay still 0, which the caller
        ' treats as a failure.
        If My.Computer.FileSystem.FileExists(ACTCodePath & "\" & ACTCodeFile) = True Then
            N = 0
        Else
            sTxt = "The Activity Code Translation file " & ACTCodeFile & " does not exist." & vbCrLf
            sTxt = sTxt & " " & vbCrLf
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "File not found")
            Exit Sub
        End If

        XLAPP = New Excel.Application
        XLWB = XLAPP.Workbooks.Open(ACTCodePath & ACTCodeFile)
        XLWS = XLWB.Worksheets(1)

        ' Started stays False until a row whose first two cells both contain "ACTIVITY" in any
        ' case; that row is the header, and the rows after it are data.
        Started = False
        LastRow = MaxTranSub
        For RowNbr = 1 To LastRow
            RowFields = 0
            For ColNbr = 1 To 3
                ExcelField(ColNbr) = XLWS.Cells(RowNbr, ColNbr).Value
                ExcelField(ColNbr) = RTrim(ExcelField(ColNbr))
            Next ColNbr
            If Started <> 0 Then

                ' A data row needs both the source code and its replacement, so rows with either
                ' one blank are skipped. At most 500 rows are scanned, header included, so TranSub
                ' stays within the array size.
                If ExcelField(1) <> "" And ExcelField(2) <> "" Then
                    TranSub = TranSub + 1
                    If TranSub <= MaxTranSub Then
                        TransCol1(TranSub) = ExcelField(1)
                        TransCol2(TranSub) = ExcelField(2)
                        TransCol3(TranSub) = ExcelField(3)
                    End If
                    CodeFileOKay = True
                End If
            Else
                N1 = InStr(UCase(ExcelField(1)), "ACTIVITY")
                N2 = InStr(UCase(ExcelField(2)), "ACTIVITY")
                If N1 > 0 And N2 > 0 Then Started = -1
            End If
        Next RowNbr


        ' COM references are released child first: the worksheet, then the workbook after it is
        ' closed, then the application after Quit.
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWS)
        XLWB.Close()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLWB) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLWB)
        XLWB = Nothing
        XLAPP.Quit()
        If System.Runtime.InteropServices.Marshal.IsComObject(XLAPP) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(XLAPP)
        XLAPP = Nothing

        ' TotTranSub bounds the lookup loop in CreateFileForACC.
        TotTranSub = TranSub
    End Sub

End Module
