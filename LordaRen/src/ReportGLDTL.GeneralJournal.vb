Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportGLDTL

#Region " GLD_GetItemAccount "

    ''' <summary>
    ''' Loads the full item list once, retrying while ReadItemsByID reports a timeout. An Escape key
    ''' press or ExitOkay = False leaves the ByRef outputs and the item globals unchanged.
    ''' </summary>
    Public Sub GLD_GetItemAccount(ByRef sCrtItemUID As String, ByRef sIncomeAcCode As String,
                                  ByRef sExpenseAcCode As String, ByRef sInventoryAcCode As String)

        If FullItemsHaveBeenRead = False Then
            NoProgressBar = True
            InventoryOnly = False
            Do

                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
                If Not TimeOutError Then
                    Exit Do
                End If
            Loop
        End If

        ' BinarySearch needs InvItemUID sorted by UID; a result of 0 or less means the item was
        ' not found, and every output is then blanked and the flags set to "N".
        ItemSub = BinarySearch(InvItemUID,
                               sCrtItemUID,
                               TotItemSub)
        If ItemSub > 0 Then
            sXItemNbr = InvItemCode(ItemSub)
            sXItemName = InvItemName(ItemSub)
            sInventoryAcCode = InvItemInvAcCode(ItemSub) ' Inventory Account code
            sIncomeAcCode = InvItemIncAcCode(ItemSub) ' Income Account code
            sExpenseAcCode = InvItemCOSAcCode(ItemSub) ' Cost of Sales account
            ' The cost of sales account is preferred and the expense account is used only when it
            ' is blank.
            If sExpenseAcCode = "" Then
                sExpenseAcCode = InvItemExpAcCode(ItemSub) ' Expense Account code
            End If
            If InvItemBuy(ItemSub) = "Y" Then
                sXBought = "Y"
            Else
                sXBought = "N"
            End If
            If InvItemSell(ItemSub) = "Y" Then
                sXSold = "Y"
            Else
                sXSold = "N"
            End If
            If InvItemInventory(ItemSub) = "Y" Then
                sXInventory = "Y"
            Else
                sXInventory = "N"
            End If
        Else
            sXItemNbr = ""
            sXItemName = ""
            sInventoryAcCode = ""
            sIncomeAcCode = ""
            sExpenseAcCode = ""
            sXBought = "N"
            sXSold = "N"
            sXInventory = "N"
        End If


    End Sub

#End Region

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' SUB: GLD_AddAccount
    ' Adds a new account to the account arrays
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GLD_AddAccount(ByRef TotAcSub As Short,
                                ByRef MaxAcSub As Short,
                                ByRef MaxBgtSub As Short,
                                ByRef TotExchSub As Short,
                                ByRef MaxExchSub As Short)

        ' All account arrays are parallel and must grow together; they grow in steps of 100 and
        ' start from index 1.
        TotAcSub += 1
        If TotAcSub > MaxAcSub Then
            MaxAcSub += 100
            ReDim Preserve AcUID(MaxAcSub)
            ReDim Preserve AcCode(MaxAcSub)
            ReDim Preserve AcName(MaxAcSub)
            ReDim Preserve AcType(MaxAcSub)
            ReDim Preserve AcLevel(MaxAcSub)
            ReDim Preserve AcClassType(MaxAcSub)
            ReDim Preserve AcParentCode(MaxAcSub)
            ReDim Preserve AcDescr(MaxAcSub)
            ReDim Preserve AcGSTCode(MaxAcSub)
            ReDim Preserve AcOpBal(MaxAcSub)
            ReDim Preserve AcActPrior(MaxAcSub)
            ReDim Preserve AcActMYOBYr(MaxAcSub)
            ReDim Preserve AcSelected(MaxAcSub)
            ReDim Preserve AcSortArray(MaxAcSub)
            ' This assigns the ByRef parameter, which hides the module-level MaxBgtSub of the same
            ' name.
            MaxBgtSub = MaxAcSub
            ReDim Preserve AryAcSub(MaxBgtSub)
            ReDim Preserve AryBgtPd(MaxBgtSub)
            ReDim Preserve AryBgtYtd(MaxBgtSub)
            ReDim Preserve AryBgtTot(MaxBgtSub)
        End If

        AcUID(TotAcSub) = Ac.UID
        AcCode(TotAcSub) = Ac.Code
        AcName(TotAcSub) = Ac.Name
        AcType(TotAcSub) = Ac.Type
        AcDescr(TotAcSub) = Ac.Descr
        AcParentCode(TotAcSub) = Ac.ParentCode
        AcOpBal(TotAcSub) = Ac.OpBal
        ' For USA files no tax code is stored, so AcGSTCode stays empty for that account.
        If UserCountry = "USA" Then
        Else
            sX = sCrtTaxCode
            AcGSTCode(TotAcSub) = sCrtTaxCode
        End If
        If Not sExchAcCode = "" Then
            TotExchSub += 1
            ' Exchange account codes grow separately, in steps of 20.
            If TotExchSub > MaxExchSub Then
                MaxExchSub += 20
                ReDim Preserve AryExchAcCode(MaxExchSub)
            End If
            AryExchAcCode(TotExchSub) = sExchAcCode
        End If

    End Sub

#Region " API_GeneralJournal "

    Private Sub API_GeneralJournal()

        ' Reads all the General Journal transactions in the date range

        Dim journalPage As PagedCollection(Of GeneralJournal)
        Dim journalService As GeneralJournalService = New GeneralJournalService(APIConfig, Nothing, APITokens)
        Dim journals As New Collection
        Dim Item As GeneralJournal = New GeneralJournal()

        Try
            ' Lower bound is inclusive and upper bound is the to-date plus one, exclusive, so
            ' every entry on the last day is read.
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "'" &
                 " and DateOccurred lt datetime'" & sApiToDatePlusOne & "'"
            journalPage = journalService.GetRange(APIDataFile, sX, APICredentials)

            ' Read all pages by following the next page link in the set header
            ' Then read the next page, and so on until there are no further pages
            For Each Item In journalPage.Items
                journals.Add(Item) ' In case we need to sort them
            Next
            ' Each page is added before its NextPageLink is checked, so a range that fits on one
            ' page never makes a second request.
            Do Until journalPage.NextPageLink Is Nothing
                journalPage = journalService.GetRange(APIDataFile, journalPage.NextPageLink.Query, APICredentials) ' Pass the query part of the link
                For Each Item In journalPage.Items
                    journals.Add(Item) ' In case we need to sort them
                Next
            Loop
            Progress.Text = "Reading General Journal"
        Catch ex As Exception
            GLD_ShowReadError("General Journal", ex)
            Okay = False
            Exit Sub
        End Try

        For Each Item In journals
            '  Set up Global variables
            sTrnSrce = "GJ"
            ' Date: just get the first 10 chars
            sTrnDate = Left(Item.DateOccurred, 10)
            sTrnRef = Item.DisplayID
            sTrnMemo = Item.Memo
            sTrnCardName = ""
            ' XGLJnlID and XCostCentreID are always zero for journals read here, so on the non-API
            ' path of the GLCAT test every journal counts as having a blank category.
            XGLJnlID = 0 '  Flags that this is a transaction from the General Journal
            XCostCentreID = 0    ' Flag for CategoryCode check
            XExchRate = 1     ' as will read the exchange module for numeric transactions...
            Okay = True    ' Used in case no data is to be printed for the transaction, i.e. no category

            'Get Job Category on Invoice
            sCategoryCode = ""
            If sJobCatFlag = "C" Or GSTReport = True Then
                Try
                    sCategoryCode = Item.Category.DisplayID
                Catch
                End Try
            End If

            ' Check for conditions to exclude the transaction entirely
            If RptNo = "GLCAT" Then
                ' And binds tighter than Or, so this reads as (APIDriver And blank category) Or
                ' (not APIDriver And XCostCentreID = 0). Only transactions with no category stay
                ' on the GLCAT report; any journal with a category is skipped entirely.
                If APIDriver = True And sCategoryCode = "" Or APIDriver = False And XCostCentreID = 0 Then
                    BlankCategory = True
                Else
                    Continue For
                End If
            End If

            If RptNo = "GLDSC" Then
                ' FoundInMemo is reset per journal; a header memo match later lets every line
                ' through even when a line memo does not match.
                FoundInMemo = 0
                ' The memo is upper-cased but sUserSrchDscr is not, so the search text must
                ' already be upper case for a match.
                If InStr(UCase(sTrnMemo), sUserSrchDscr) > 0 Then
                    SearchTargetFound = True   ' Global used for report subtitle
                    FoundInMemo = True
                End If
            End If

            ' LINE Tops
            Dim LinkedGSTAmt(TotLinkedTaxSub) As Decimal   '   2017-20
            ReDim TrnInclValue(Math.Max(200, Item.Lines.Count - 1))
            ReDim TrnExclValue(Math.Max(200, Item.Lines.Count - 1))
            ReDim TrnGSTValue(Math.Max(200, Item.Lines.Count - 1))
            ReDim TrnLineVal(10, Math.Max(200, Item.Lines.Count - 1))


            ' General Journals don't have Category or Job codes on the header. It's done at Line Item level

            'Step through each LINE to get and insert them into arrays by other than category.
            For LineNbr = 0 To Item.Lines.Count - 1
                ' Tax Amounts are calculated per LINE
                'Get Invoice Total
                TrnTotal4Digs = Item.Lines(LineNbr).Amount

                'Dec 2018 PAT 2017-43 -  Gross figures, if selected in GL, would always display inclusive
                If Item.IsTaxInclusive = True Then
                    TotalIsInclusive = True
                Else
                    TotalIsInclusive = False
                End If
                Try
                    sCrtTaxCode = Item.Lines(LineNbr).TaxCode.Code
                Catch ex As Exception
                    sCrtTaxCode = ""
                End Try

                GLD_GetValuesForThisLine(LineNbr, TrnTotal4Digs, sCrtTaxCode, TotalIsInclusive)
            Next

            'Dec 2017 Pat 2017-20
            'Step through each Item Line to get and insert them into arrays by Account.
            For LineNbr = 0 To Item.Lines.Count - 1 '--- needs to be here after we do the LIne==0 part since the value of display depends on wether 1 line or multiple lines occurred
                'Check for a zero AmtPaid - could be caused by a 100% discount
                'Ignore these lines 
                If Item.Lines(LineNbr).Amount = 0 Then Continue For

                XLineNbr = LineNbr
                'Dec 2017 Pat 2017-20
                XThisAcID = 0
                XThisAcUID = Item.Lines(LineNbr).Account.UID.ToString()

                Try
                    sCrtAcCode = Item.Lines(LineNbr).Account.DisplayID
                Catch ex As Exception
                    Continue For    ' Should never happen but avoid a message box 
                End Try

                TrnTotal = Item.Lines(LineNbr).Amount
                TrnInclAmt = TrnInclValue(LineNbr)
                TrnExclAmt = TrnExclValue(LineNbr)
                ReadLineTaxCode(Item.Lines(LineNbr))

                ' Each line may have a different GST Code
                XGSTAmt = TrnInclAmt - TrnExclAmt

                'Check if there's a Credit against this account  For GLCAT report

                If Item.Lines(LineNbr).IsCredit = True Then
                    CreditEntry = True
                    DebitEntry = False
                Else
                    DebitEntry = True
                    CreditEntry = False
                End If


                '  And the Job Code
                Try
                    sCrtJobCode = UCase(Item.Lines(LineNbr).Job.Number)
                Catch
                    sCrtJobCode = ""
                End Try
                If RptNo = "GLJOB" Then
                    GLD_CheckJobCode(XTrnJobUID, sCrtJobCode)
                    If Not BlankJob Then Okay = False Else Okay = True
                End If

                '  Extract the Transaction Line MEMO entry if it exists
                Try
                    sTrnLineMemo = Item.Lines(LineNbr).Memo
                Catch
                    sTrnLineMemo = ""
                End Try

                ' Check for conditions to exclude the transaction entirely
                If RptNo = "GLDSC" Then
                    If InStr(UCase(sTrnLineMemo), sUserSrchDscr) > 0 Then
                        ' Found a Line Item to be included
                        SearchTargetFound = True   ' Global used for report subtitle
                        ' Okay is shared by all lines of the journal, so a matching line memo
                        ' restores it after an earlier line was excluded.
                        Okay = True    ' in case it was skipped after a transaction MEMO was included, 
                        '              and a subsequent line item MEMO was *not* included
                    Else
                        If Not FoundInMemo Then Okay = False
                    End If

                End If

                '-- GSTXAmt calculated above from amounts calculated in GLD_GetValuesForThisLine
                ' First, Total amounts into matching accounts
                If Okay Then
                    GotTrn = True
                    CommonLineUpdate()
                End If


                ' Now add the Tax codes and amounts
                For I = 1 To TotLinkedTaxSub
                    If LinkedGSTCode(I) = sCrtTaxCode Then
                        ' these are the amounts extracted from the transaction for this account
                        ' so they should be "added".  The only time they offset is when the tax
                        ' code is applied to the other leg of the transaction
                        If CreditEntry Then
                            LinkedGSTAmt(I) -= XGSTAmt ' Locals in this proc'
                        Else
                            LinkedGSTAmt(I) += XGSTAmt
                        End If
                        ' Only the first linked tax entry with this code is updated.
                        Exit For
                    End If

                Next
                sLastAcCode = sCrtAcCode
            Next LineNbr

            ' Only the first letter of the reporting method is used: "S" posts as "C" and anything
            ' else as "D".
            sX = Left(Item.GSTReportingMethod.ToString, 1)
            If sX = "S" Then
                sX = "C"   ' Accrual
            Else
                sX = "D"
            End If
            API_PostGST_Account(sX, LinkedGSTAmt)
        Next

    End Sub

#End Region

#Region " CheckAccountGSTCode "

    ''' <summary>
    ''' When the account code is blank or not found, this returns with sGstCode blank and
    ''' GSTException False, and leaves sTrnGSTCode unchanged.
    ''' </summary>
    Private Sub CheckAccountGSTCode(ByRef TrnTaxCode As String)

        sGstCode = ""
        GSTException = False
        If sCrtAcCode <> "" Then
            ' BinarySearch needs AcCode sorted by code.
            CrtAcSub = BinarySearch(AcCode,
                           sCrtAcCode,
                           TotAcSub)
        Else
            Exit Sub
        End If

        If CrtAcSub > 0 Then
            sCrtAcGSTCode = AcGSTCode(CrtAcSub)

            ' Get GST Code
            For I = 1 To TotTaxSub
                If Dt_TaxCodeCode(I) = TrnTaxCode Then
                    sGstCode = Dt_TaxCodeCode(I)
                    Exit For
                End If
            Next I

            ' On the GLGST report a line whose tax code differs from the account's default code is
            ' flagged.
            If RptNo = "GLGST" And sGstCode <> sCrtAcGSTCode Then GSTException = True
            ' on basic summary with report initiated from a tax code the entry is blank
            If sTrnGSTCode = "" Then
                sTrnGSTCode = sGstCode
            Else
                If sGstCode <> sTrnGSTCode Then sTrnGSTCode = "*"
            End If

        End If

    End Sub

#End Region

End Module
