' Pulls every time billing sale dated within the report range from the AccountRight API, page by
' page, into one collection, then walks each sale's lines to add them to the module's summary
' arrays, detail arrays, or both. ReadTBInvoices takes its inputs from shared module state, such
' as the ODBC-style date bounds, XTaxRate, SortText, RptCol and ColNbr. It grows shared arrays and
' counters such as TotArySub and TotDtlSub, which later report steps can read. Okay becomes False
' only when the API fetch fails, and pressing Escape stops reading between sales.
Partial Module ReportTBTS
    '    -------------------------------
    Private Sub ReadTBInvoices()

        ' RecCount both marks the first sale, when the waiting form is swapped for the progress
        ' bar, and supplies the progress bar value.
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale details ..."
        ReadingDBase.Show()
        ' The service is built from the shared APIConfig and APITokens, and each GetRange call
        ' also needs APIDataFile and APICredentials.
        Dim TBInvSVC As New MYOB.AccountRight.SDK.Services.Sale.TimeBillingInvoiceService(APIConfig, Nothing, APITokens)
        Dim TBInvQRY As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice)
        ' All pages are gathered before any processing, so the full count is known when the
        ' progress bar maximum is set.
        Dim TBInvAll As New Collection
        Dim TBInvPage As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice
        Try
            ' The OData filter keeps sales whose Date lies between the two dates, with both ends
            ' inclusive through ge and le.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date le datetime'" & sODBCToDate & "'"

            TBInvQRY = TBInvSVC.GetRange(APIDataFile, sX, APICredentials)
            For Each TBInvPage In TBInvQRY.Items
                TBInvAll.Add(TBInvPage)
            Next
            ' Follow each page's NextPageLink query until a page comes back with no link. A
            ' failure on any page drops into the Catch, and nothing gathered so far is used.
            Do While TBInvQRY.NextPageLink IsNot Nothing
                TBInvQRY = TBInvSVC.GetRange(APIDataFile, TBInvQRY.NextPageLink.Query, APICredentials)
                For Each TBInvPage In TBInvQRY.Items
                    TBInvAll.Add(TBInvPage)
                Next
            Loop

        Catch ex As Exception
            ' On a failed fetch, show the message, set Okay to False and close the waiting form,
            ' then leave without touching the report arrays.
            sX = ex.Message
            iMsgR = MsgBox(sX, vbOKOnly)
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each TBInv As MYOB.AccountRight.SDK.Contracts.Version2.Sale.TimeBillingInvoice In TBInvAll
            If RecCount = 0 Then
                ReadingDBase.Close()
                ' A minimum of 1 matches RecCount reaching 1 after the first sale is counted. With
                ' no sales the loop never runs, and the bar is never shown.
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = TBInvAll.Count
                Progress.Text = "Reading Time Billing Sales"
                Progress.Show()
                ProgressShowing = True
            End If
            '    ================
            Okay = True
            sTrnSrce = "SJ"
            ' Keep the first ten characters of the date text. The column matching below reads day,
            ' month and year from fixed positions in it.
            sTrnDate = Left(TBInv.Date, 10)
            sTrnRef = TBInv.Number
            sTrnMemo = TBInv.JournalMemo
            sTrnCardName = TBInv.Customer.Name
            sCrtUID = TBInv.Customer.UID.ToString
            ' CustSub is looked up here but is not used again in this routine.
            CustSub = BinarySearch(DT_CardUID, sCrtUID, TotCustSub)
            sActCustomer = sTrnCardName
            sCrtEmployee = ""

            '    Read the transaction lines

            '    Cope with multiple lines with the same job/account

            For LineNbr = 0 To TBInv.Lines.Count - 1
                ' Lines with a zero total are skipped entirely and reach neither the summary nor
                ' the detail arrays.
                If TBInv.Lines(LineNbr).Total = 0 Then Continue For
                ' Only lines whose Type text starts with "T" are processed, and all other lines
                ' are ignored.
                If Left(TBInv.Lines(LineNbr).Type.ToString, 1) = "T" Then                                   '    Lines, Assuming we are identifying Item lines, not Time lines
                    sActEmployee = ""
                    sCrtActivityCode = ""
                    ' TryItem becomes -1 when reading Activity throws, which sends the line to the
                    ' Item lookup below. It stays 0 when the line has an activity.
                    TryItem = 0
                    Try
                        sCrtActivityName = TBInv.Lines(LineNbr).Activity.Name
                    Catch ex As Exception
                        sCrtActivityName = ""
                        TryItem = -1
                    End Try
                    If TryItem <> -1 Then
                        Try
                            sX = TBInv.Lines(LineNbr).Activity.UID.ToString
                            ' A linear scan over DT_ActivityUID from 1 to TotActivitySub. With no
                            ' match the code stays blank, and sActIsHourly keeps the value left by
                            ' the last line that did match.
                            For I = 1 To TotActivitySub
                                If DT_ActivityUID(I) = sX Then
                                    sCrtActivityCode = DT_ActivityNumber(I)
                                    If DT_ActivityIsHourly(I) = "Y" Then
                                        sActIsHourly = "Y"
                                    Else
                                        sActIsHourly = ""
                                    End If
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                            sCrtActivityCode = ""
                        End Try
                    End If

                    ' Lines without an activity take both their code and their name from the
                    ' line's Item.
                    If TryItem <> 0 Then
                        Try
                            sCrtActivityCode = TBInv.Lines(LineNbr).Item.Number
                            sCrtActivityName = TBInv.Lines(LineNbr).Item.Name

                        Catch ex As Exception
                            sCrtActivityCode = ""
                            sCrtActivityCode = ""
                        End Try
                    End If

                    Try
                        ' The job number is upper-cased, so grouping on AryJobCode compares
                        ' upper-case codes. A line with no job lands in the Catch as "UnAllocated
                        ' Job" with JobSub 0.
                        sCrtJobCode = UCase(TBInv.Lines(LineNbr).Job.Number)
                        sCrtJobName = TBInv.Lines(LineNbr).Job.Name

                        sCrtUID = TBInv.Lines(LineNbr).Job.UID.ToString
                        JobSub = BinarySearch(MainJobUID, sCrtUID, TotMainJobSub)

                    Catch ex As Exception
                        sCrtJobCode = ""
                        sCrtJobName = "UnAllocated Job"
                        JobSub = 0
                    End Try

                    sCrtEmployee = ""

                    Try
                        ' A line with no tax code keeps a blank code.
                        sCrtTaxCode = TBInv.Lines(LineNbr).TaxCode.Code
                    Catch ex As Exception
                        sCrtTaxCode = ""
                    End Try

                    ' For example, with XTaxRate 10, a tax-inclusive total of 110 gives an
                    ' exclusive amount of 110 / 110 * 100 = 100, and an exclusive 100 gives an
                    ' inclusive 110. GST is taken from the two rounded figures, so it always
                    ' equals their difference exactly.
                    TrnTotal = TBInv.Lines(LineNbr).Total
                    If TBInv.IsTaxInclusive = True Then
                        TrnInclAmt = TrnTotal
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                    Else
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)
                    XGSTAmt = TrnInclAmt - TrnExclAmt

                    ' The billed amount is always the tax-exclusive figure.
                    ActBilledAmount = TrnExclAmt
                    Try
                        ' A missing Hours or Units value counts as 0.
                        ActHours = TBInv.Lines(LineNbr).Hours
                    Catch ex As Exception
                        ActHours = 0
                    End Try
                    Try
                        ActUnits = TBInv.Lines(LineNbr).Units
                    Catch ex As Exception
                        ActUnits = 0
                    End Try

                    ' For item lines, the hours figure carries the unit count.
                    If TryItem <> 0 Then
                        ActHours = ActUnits
                    End If

                    ActRate = TBInv.Lines(LineNbr).Rate

                    If SummaryReport = True Then
                        Try
                            ' A line without its own date falls back to the previous line's date,
                            ' and sLastDate carries that across sales. The column choice below
                            ' uses the sale date, sTrnDate.
                            sLineDate = Left(TBInv.Lines(LineNbr).Date, 10)
                        Catch ex As Exception
                            If sLastDate <> "" Then
                                sLineDate = sLastDate
                            Else
                                sLineDate = sTrnDate
                            End If
                        End Try
                        sLastDate = sLineDate

                        ThisCol = 0
                        ' Rebuild the sale date as year, month, day so that a plain string
                        ' comparison against the RptCol bounds orders correctly. In DMY form the
                        ' day is at 1-2, the month at 4-5 and the year at 7-10.
                        If WinDateFormat = "DMY" Then
                            sActYMD = Mid(sTrnDate, 7, 4) & Mid(sTrnDate, 4, 2) & Left(sTrnDate, 2)
                        Else
                            sActYMD = Mid(sTrnDate, 7, 4) & Mid(sTrnDate, 1, 2) & Mid(sTrnDate, 4, 2)
                        End If
                        ' Pick the first column whose inclusive range holds the date. If none
                        ' does, Continue For drops the whole line, including its detail entry.
                        For I = 1 To ColNbr
                            If sActYMD >= RptCol(I, 1) And sActYMD <= RptCol(I, 2) Then
                                ThisCol = I
                                Exit For
                            End If
                        Next
                        If ThisCol = 0 Then Continue For                                                        '                I worry about this !!!!!!!!!!

                        ' Find an existing row whose fields match this line. Which fields must
                        ' match depends on SortText; for example, "AJ" compares only activity and
                        ' job code.
                        ArySub = 0
                        For I = 1 To TotArySub
                            If SortText = "AC" Or SortText = "CA" Or SortText = "EC" Or SortText = "CE" Then
                                If AryCustName(I) <> sActCustomer Then Continue For
                            End If
                            If SortText = "AE" Or SortText = "CE" Or SortText = "EA" Or SortText = "EC" Then
                                If AryEmployee(I) <> sActEmployee Then Continue For
                            End If
                            If SortText = "AC" Or SortText = "AE" Or SortText = "AJ" Or SortText = "CA" Or SortText = "EA" Or SortText = "JA" Then
                                If AryActivity(I) <> If(UseActivityNames <> 0, sCrtActivityName, sCrtActivityCode) Then Continue For
                            End If
                            If SortText = "AJ" Or SortText = "JA" Then
                                If AryJobCode(I) <> sCrtJobCode Then Continue For
                            End If

                            ArySub = I
                            Exit For
                        Next
                        ' Add a new row, growing the arrays by 500 when they are full. ReDim
                        ' Preserve can only change the last dimension, so the column dimension
                        ' stays at 7 and ColNbr must not exceed it.
                        If ArySub = 0 Then
                            TotArySub = TotArySub + 1
                            If TotArySub > MaxArySub Then
                                MaxArySub = MaxArySub + 500
                                ReDim Preserve AryCustName(MaxArySub)
                                ReDim Preserve AryEmployee(MaxArySub)
                                ReDim Preserve AryActivity(MaxArySub)
                                ReDim Preserve AryJobCode(MaxArySub)
                                ReDim Preserve AryHours(7, MaxArySub)
                                ReDim Preserve AryRate(7, MaxArySub)
                                ReDim Preserve AryBilledAmount(7, MaxArySub)
                                ReDim Preserve AryBilledUnits(7, MaxArySub)
                            End If
                            ArySub = TotArySub
                            AryCustName(ArySub) = sActCustomer
                            AryEmployee(ArySub) = sActEmployee

                            If UseActivityNames <> 0 Then
                                AryActivity(ArySub) = sCrtActivityName
                            Else
                                AryActivity(ArySub) = sCrtActivityCode
                            End If

                            AryJobCode(ArySub) = sCrtJobCode
                        End If

                        ' For non-hourly activities, units are reported as hours.
                        If sActIsHourly = "Y" Then
                            ActHours = ActHours
                        Else
                            ActHours = ActUnits
                        End If
                        ' The rate is overwritten by the latest line. Hours and billed amounts are
                        ' only added when they are positive, so negative lines never reduce a
                        ' total.
                        AryRate(ThisCol, ArySub) = ActRate
                        If ActHours > 0 Then AryHours(ThisCol, ArySub) = AryHours(ThisCol, ArySub) + ActHours
                        If ActBilledAmount > 0 Then AryBilledAmount(ThisCol, ArySub) = AryBilledAmount(ThisCol, ArySub) + ActBilledAmount
                    End If

                    If DetailReport = True Then
                        ' Detail rows are matched on customer, employee, activity and sale date.
                        ' Job code, reference and rate are overwritten by each later line that
                        ' matches.
                        DtlSub = 0
                        For I = 1 To TotDtlSub
                            If Dtl_CustName(I) <> sActCustomer Then Continue For
                            If Dtl_Employee(I) <> sActEmployee Then Continue For

                            If Dtl_Activity(I) <> If(UseActivityNames <> 0, sCrtActivityName, sCrtActivityCode) Then Continue For

                            If Dtl_Date(I) <> sTrnDate Then Continue For

                            DtlSub = I
                            Exit For
                        Next
                        If DtlSub = 0 Then
                            TotDtlSub = TotDtlSub + 1
                            ' Grow all the detail arrays together by 500, so they always share one
                            ' length.
                            If TotDtlSub > MaxDtlSub Then
                                MaxDtlSub = MaxDtlSub + 500
                                ReDim Preserve Dtl_CustName(MaxDtlSub)
                                ReDim Preserve Dtl_Employee(MaxDtlSub)
                                ReDim Preserve Dtl_Activity(MaxDtlSub)
                                ReDim Preserve Dtl_JobCode(MaxDtlSub)

                                ReDim Preserve Dtl_Date(MaxDtlSub)
                                ReDim Preserve Dtl_Ref(MaxDtlSub)
                                ReDim Preserve Dtl_Hours(MaxDtlSub)
                                ReDim Preserve Dtl_Rate(MaxDtlSub)
                                ReDim Preserve Dtl_BilledAmount(MaxDtlSub)
                                ReDim Preserve Dtl_BilledUnits(MaxDtlSub)
                            End If
                            DtlSub = TotDtlSub

                        End If
                        Dtl_CustName(DtlSub) = sActCustomer
                        Dtl_Employee(DtlSub) = sActEmployee

                        If UseActivityNames <> 0 Then
                            Dtl_Activity(DtlSub) = sCrtActivityName
                        Else
                            Dtl_Activity(DtlSub) = sCrtActivityCode
                        End If

                        Dtl_JobCode(DtlSub) = sCrtJobCode

                        Dtl_Date(DtlSub) = sTrnDate
                        Dtl_Ref(DtlSub) = sTrnRef

                        Dtl_Rate(DtlSub) = ActRate
                        Dtl_Hours(DtlSub) = Dtl_Hours(DtlSub) + ActHours
                        Dtl_BilledAmount(DtlSub) = Dtl_BilledAmount(DtlSub) + ActBilledAmount
                        Dtl_BilledUnits(DtlSub) = Dtl_BilledUnits(DtlSub) + ActBilledUnits

                    End If
                End If
            Next

            ' The count and progress advance once per sale, not once per line.
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount

            ' DoEvents lets the form repaint and lets an Escape press register. Escape stops the
            ' loop only after the current sale's lines have been recorded.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next
        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If
        ' This close also covers the case of no sales, where the loop never closed the waiting
        ' form.
        ReadingDBase.Close()
        If EscapeKeyPressed = True Then Exit Sub

    End Sub

End Module
