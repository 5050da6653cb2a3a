' Builds the detail lines of a general ledger report and fetches sale invoices for it, with every
' routine passing data through shared module-level fields instead of parameters.
' RetrieveTransaction copies the buffered Last* values into the Trn* fields, and
' ProcessTransaction reads those fields. ProcessTransaction decides debit or credit from the sign
' of the amount and moves the running account and budget balances according to the ledger class in
' sCrtLD. It then formats the figures, adds them to account and grand totals, and, when printing
' to file, writes one worksheet row. API_SaleInvoice gathers every sale invoice in the date range,
' page by page, then hands each one to a routine chosen by its invoice type.
Partial Module ReportGLDTL

#Region "Process Transaction"
    ''' <summary>
    ''' Acts only on the Trn* fields already loaded, and updates AcBalAmt, AcBgtBal, the Ac* and Gr*
    ''' totals, TotLines and XLRow as side effects.
    ''' </summary>
    Private Sub ProcessTransaction()
        sX = sCrtAcName
        ' In customer format "C" the customer name is looked up by card UID, and a positive
        ' subscript means it was found. The name stays empty when there is no UID or no match, and
        ' it is cut to CustNameLen.
        If GLReportFormat = "C" Then
            sTrnCstPchName = ""
            If XTrnCardUID <> "" Then
                CustSub = BinarySearch(DataTransfer.DT_CardUID, XTrnCardUID, TotCustSub)
                If CustSub > 0 Then
                    sTrnCstPchName = Left(DT_CustName(CustSub), CustNameLen)
                End If
            End If
        End If
        ' A zero or negative amount counts as a credit, and -1 is the True value used for the
        ' flags. For example, TrnAmt -50 takes the credit path with TrnV 50.
        If TrnAmt > 0 Then
            DebitEntry = -1
            CreditEntry = 0
        Else
            CreditEntry = -1
            DebitEntry = 0
        End If

        XExchRate = 1

        ' Both are cleared so that only the side being posted adds anything to the Dr and Cr
        ' totals further down.
        TrnDrv = 0
        TrnCrv = 0

        If DebitEntry <> 0 Then
            TrnV = TrnAmt
            TrnDrv = TrnV
            TrnGSTV = TrnGSTAmt
            ' A grossed amount already contains GST, so the total is the amount itself. Otherwise
            ' GST is added: amount 100 with GST 10 gives a total of 110.
            If TrnGrossed Then
                TrnTotV = TrnV
            Else
                TrnTotV = TrnV + TrnGSTV
            End If
            TrnGSTDrV = TrnGSTV
            TrnGSTCrV = 0
            ' For a debit, classes 1, 5, 6 and 9 raise the balance and lower the budget balance,
            ' and every other class lowers the balance.
            If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                AcBalAmt = AcBalAmt + TrnV
                AcBgtBal = AcBgtBal - TrnV
            Else
                AcBalAmt = AcBalAmt - TrnV
                If CompanySerialNumber = "610075026084" Then    'special case for one company file (should be ++)
                    AcBgtBal = AcBgtBal - TrnV
                Else
                    AcBgtBal = AcBgtBal + TrnV
                End If
            End If
        ElseIf CreditEntry Then
            ' Credits are negated so TrnV is positive: TrnAmt -200 gives TrnV and TrnCrv of 200,
            ' and GST is negated the same way.
            TrnV = -TrnAmt
            TrnCrv = TrnV
            TrnGSTV = -TrnGSTAmt
            If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
            Else
            End If
            If TrnGrossed Then
                TrnTotV = TrnV
            Else
                TrnTotV = TrnV + TrnGSTV
            End If
            TrnGSTCrV = TrnGSTV
            TrnGSTDrV = 0
            ' For a credit, classes 2, 3, 4 and 8 raise the balance, and any other class, 1, 5, 6
            ' and 9 included, lowers it.
            If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                AcBalAmt = AcBalAmt + TrnV
                If CompanySerialNumber = "610075026084" Then    'special case for one company file (should be --)
                    AcBgtBal = AcBgtBal + TrnV
                Else
                    AcBgtBal = AcBgtBal - TrnV
                End If
            Else
                AcBalAmt = AcBalAmt - TrnV
                AcBgtBal = AcBgtBal + TrnV
            End If
        End If

        ' Takes the balances after this posting, so each row shows the running figures up to and
        ' including itself.
        TrnBgtBalV = AcBgtBal
        TrnBalV = AcBalAmt


        ' A zero-value transaction is neither printed nor counted in any total, and TotLines does
        ' not move.
        If Val(CStr(TrnV)) = 0 Then
        Else
            ' Once TotLines reaches RptLines a page break is forced, and either flag being set
            ' calls DoNewPage before the row is formatted.
            If TotLines < RptLines Then

            Else
                NewPage = -1
                NeedHdg = 0
            End If
            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            ' When printing is cancelled, nothing is formatted and no totals are accumulated.
            If PrtCancelled Then
                ' Do nothing
            Else
                If DebitEntry Then
                    If TrnV <> 0 Then
                        ' The numeric value is turned into text and passed to PrepareFigs, and the
                        ' formatted result is read back from FmtStr after the call.
                        FmtStr = RTrim(TrnV)
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                        sTrnDrAmt = FmtStr
                    Else
                        sTrnDrAmt = ""
                    End If
                    sTrnCrAmt = ""
                Else
                    sTrnDrAmt = ""
                    If TrnV <> 0 Then
                        FmtStr = RTrim(TrnV)
                        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                        sTrnCrAmt = FmtStr
                    Else
                        sTrnCrAmt = ""
                    End If
                End If
                If TrnGSTV <> 0 Then
                    FmtStr = RTrim(TrnGSTV)
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                    sTrnGst = FmtStr
                Else
                    sTrnGst = ""
                End If
                If TrnTotV <> 0 Then
                    FmtStr = RTrim(TrnTotV)
                    PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                    sTrnTotAmt = FmtStr
                Else
                    sTrnTotAmt = ""
                End If
                ' Unlike the debit, credit, GST and total figures, which become empty when zero,
                ' both balances are always formatted, even when zero.
                FmtStr = RTrim(TrnBalV)
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                sTrnBalAmt = FmtStr
                FmtStr = RTrim(TrnBgtBalV)
                PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, sCurrSymbol, FmtBrktFound)
                sTrnBgtBal = FmtStr

                Dim showamount As Boolean = False
                ' GrGSTAmt keeps a net figure, credit GST less debit GST, so a debit with GST 10
                ' lowers it by 10. GrTotAmt is subtracted for classes 1, 5, 6 and 9.
                AcDrAmt = AcDrAmt + TrnDrv
                AcCrAmt = AcCrAmt + TrnCrv
                AcGSTAmt = AcGSTAmt + TrnGSTV
                AcTotAmt = AcTotAmt + TrnTotV
                GrDrAmt = GrDrAmt + TrnDrv
                GrCrAmt = GrCrAmt + TrnCrv
                GrGSTAmt = GrGSTAmt + TrnGSTCrV - TrnGSTDrV
                If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                    GrTotAmt = GrTotAmt - TrnTotV
                Else
                    GrTotAmt = GrTotAmt + TrnTotV
                End If
            End If

            If Not PrtCancelled Then
                ' With "P" requested, an empty card name falls back to the memo before any
                ' description column is filled.
                If InStr(ShowDescr, "P") > 0 Then
                    If sTrnCardName = "" Then sTrnCardName = sTrnMemo
                End If
                If PrintToFile Then
                    ' The "@" text format and the leading apostrophe keep the date and reference
                    ' stored as typed text rather than converted values.
                    XLWS.Cells(XLRow, DateCol).NumberFormat = "@"
                    XLWS.Cells(XLRow, DateCol).Value = "'" + sTrnDate
                    XLWS.Cells(XLRow, SrcCol).Value = sTrnSrce
                    XLWS.Cells(XLRow, RefnCol).NumberFormat = "@"
                    XLWS.Cells(XLRow, RefnCol).Value = sTrnRef
                    If GLReportFormat = "C" Then
                        XLWS.Cells(XLRow, CustNameCol).Value = sTrnCstPchName
                    End If


                    ' The main description column is chosen in the order M, then P, then L, and sX
                    ' records which one was used.
                    sX = ""
                    If InStr(ShowDescr, "M") > 0 Then
                        XLWS.Cells(XLRow, MemoCol).Value = sTrnMemo
                        sX = "M"
                    Else
                        If InStr(ShowDescr, "P") > 0 Then
                            XLWS.Cells(XLRow, MemoCol).Value = sTrnCardName
                            sX = "P"
                        Else
                            If InStr(ShowDescr, "L") > 0 Then
                                XLWS.Cells(XLRow, MemoCol).Value = sTrnLineMemo
                                sX = "L"
                            Else
                            End If
                        End If
                    End If

                    ' Every other requested description goes to the single LineMemoCol cell, so
                    ' later writes overwrite earlier ones. With "MPL", the memo goes to MemoCol,
                    ' and the card name is replaced by the line memo in LineMemoCol.
                    If Len(ShowDescr) > 1 Then
                        sX1 = LineMemoCol
                        If InStr(ShowDescr, "M") > 0 And sX <> "M" Then
                            XLWS.Cells(XLRow, sX1).Value = sTrnMemo
                        End If
                        If InStr(ShowDescr, "P") > 0 And sX <> "P" Then
                            XLWS.Cells(XLRow, sX1).Value = sTrnCardName
                        End If
                        If InStr(ShowDescr, "L") > 0 And sX <> "L" Then
                            XLWS.Cells(XLRow, sX1).Value = sTrnLineMemo
                        End If
                    End If

                    ' Format "P" leaves out the job and total columns. Otherwise the job column
                    ' appears only when ShowJobs is set.
                    If GLReportFormat = "P" Then
                    Else
                        If ShowJobs Then
                            XLWS.Cells(XLRow, JobCol).NumberFormat = "@"
                            XLWS.Cells(XLRow, JobCol).Value = sTrnJob
                        End If
                        XLWS.Cells(XLRow, TotAmtCol).Value = sTrnTotAmt
                    End If
                    XLWS.Cells(XLRow, AmtDrCol).Value = sTrnDrAmt
                    XLWS.Cells(XLRow, AmtCrCol).Value = sTrnCrAmt
                    ' The running balance column is written only for report GLDTL.
                    If RptNo = "GLDTL" Then XLWS.Cells(XLRow, BalanceCol).Value = sTrnBalAmt
                    If GLReportFormat = "P" Then
                    Else
                        ' The budget column takes priority. GST amount and code appear only in
                        ' format "G" outside the USA, and only when no budget column is shown.
                        If ShowBgtCol Then
                            XLWS.Cells(XLRow, BudgetCol).Value = sTrnBgtBal
                        Else
                            If GLReportFormat = "G" And UserCountry <> "USA" Then

                                XLWS.Cells(XLRow, GSTAmtCol).Value = sTrnGst
                                XLWS.Cells(XLRow, CodeCol).Value = sTrnGSTCode
                            End If
                        End If
                    End If
                    ' XLRow advances only when a row was actually written to the worksheet.
                    XLRow += 1
                End If
            End If

            ' These flags and the line count are updated even when printing was cancelled.
            If sTrnSplit = "S" Then SplitFound = -1
            SomethingPrinted = -1

            TotLines += 1
        End If
        TrnV = 0
    End Sub

    ''' <summary>
    ''' Copies the buffered Last* values into the fields ProcessTransaction reads. The job code
    ''' feeds both XTrnJobCode and sCrtJobCode, sTrnJob comes from sLastJobCode, and sCurrSymbol is
    ''' cleared before any formatting.
    ''' </summary>
    Private Sub RetrieveTransaction(ByRef TrnSub As Short)

        XTrnSetID = LastSetID
        XTrnAcCode = LastAcCode
        XTrnJobCode = LastJobCode

        XTrnCardUID = LastCardUID

        sTrnDate = sLastDate
        sTrnSrce = sLastSrce
        sTrnRef = sLastRef
        sTrnSplit = sLastSplit
        sTrnMemo = sLastMemo
        sTrnLineMemo = sLastLineMemo
        sTrnCardName = sLastCardName
        sCrtJobCode = LastJobCode
        sTrnJob = sLastJobCode

        CurrUID = LastCurrUID
        sCurrSymbol = ""
        TrnGrossed = LastGrossed
        TrnAmt = LastTrnAmount
        TrnGSTAmt = LastGSTAmount
        sTrnGSTCode = sLastGSTCode

    End Sub

    ''' <summary>
    ''' Every invoice is collected first, so a failure on any page stops the routine before a single
    ''' invoice is processed.
    ''' </summary>
    Private Sub API_SaleInvoice()

        Dim testconn As New MYOB.AccountRight.SDK.Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)

        Dim j1 As New Collection   ' journal
        Dim Results As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice)

        Dim Result As New MYOB.AccountRight.SDK.Contracts.Version2.Sale.Invoice

        Try

            ' The date filter has an inclusive lower bound and an exclusive upper bound of
            ' sAPIToDatePlusOne.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" + sAPIToDatePlusOne & "'"
            Results = testconn.GetRange(APIDataFile, sX, APICredentials)
            For Each Result In Results.Items     ' In 1 page of data
                j1.Add(Result)
            Next
            ' Follows NextPageLink until it is Nothing, adding each page's items to j1.
            While Results.NextPageLink IsNot Nothing
                Results = testconn.GetRange(APIDataFile, Results.NextPageLink.Query, APICredentials)

                For Each Result In Results.Items     ' In next page of data
                    j1.Add(Result)
                Next
            End While

        Catch ex As Exception
            ' Any exception while fetching shows this message, sets Okay to False and returns
            ' without processing.
            sX = "No tranasctions found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        ' Each invoice fills the shared fields, with the date taken as the first ten characters of
        ' its string form. It is then sent on by the first letter of its type name, and types not
        ' starting with S, I, P, T or M are skipped.
        For Each Result In j1

            '   billing and service invoices are both here in same array.
            '   need to split them
            sTrnSrce = "SJ"
            sTrnDate = Left(Result.Date, 10)
            sTrnRef = Result.Number
            sTrnMemo = Result.JournalMemo
            sTrnCardName = Result.Customer.Name
            sX = Result.InvoiceType.ToString
            sXTypeID = Left(sX, 1)

            If sXTypeID = "S" Then API_SaleService()
            If sXTypeID = "I" Then API_SaleItem()
            If sXTypeID = "P" Then API_SaleProfessional()
            If sXTypeID = "T" Then API_SaleTimeBilling()
            If sXTypeID = "M" Then API_SaleMiscellaneous()

        Next

    End Sub
#End Region

End Module
