' Builds the totals block of a salesperson commission report in an Excel worksheet, and works out
' item-level commission from invoice lines read through the MYOB AccountRight API. PrintSPSummary
' copies the salesperson accumulators into the shared Crt* totals and calls PrintTotals.
' PrintTotals formats those totals, writes the totals row, adds a GST-on-commission row where one
' applies, and ends with a note row. Get_API_ItemRates pages through the matching item invoice and
' passes each non-zero line to UpdateItemRates. UpdateItemRates adds the line's commission and
' sorts its amount into one of two rate totals.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports Microsoft.Office.Interop.Excel

Partial Module ReportSPSN

    ''' <summary>
    ''' Salesperson index whose GST rate PrintTotals uses for the GST-on-commission row.
    ''' </summary>
    Dim LastSPSub As Short

    ''' <summary>
    ''' Salesperson invoice total that PrintSPSummary copies into CrtInvAmt before printing.
    ''' </summary>
    Dim SPInvAmt As Decimal

    Dim ArySPersonUID() As String

    ''' <summary>
    ''' Column letter for the amount column, where the shaded totals band and the payment-basis
    ''' underline both start.
    ''' </summary>
    Dim sAmtCol As String

    Dim CrtInvAmt As Decimal

    ''' <summary>
    ''' Formatted applied amount; it is written to column G only when the commission basis is "P".
    ''' </summary>
    Dim sCrtAppliedAmt As String

    Private Sub PrintTotals()
        ' Print Totals for the Salesperson

        FmtStr = CStr(CrtInvAmt) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtInvAmt = FmtStr
        FmtStr = CStr(CrtPaidAmt) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtPmtAmt = FmtStr
        FmtStr = CStr(CrtApplied) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtAppliedAmt = FmtStr

        ' Rate totals are formatted only for item-sourced commission, the only case that prints
        ' them.
        If CommissionSource = "I" Then
            FmtStr = CStr(CrtRate1) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtRate1 = FmtStr
            FmtStr = CStr(CrtRate2) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtRate2 = FmtStr
        End If
        FmtStr = CStr(CrtTax) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtTaxAmt = FmtStr

        FmtStr = CStr(CrtFreight) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtFreight = FmtStr

        FmtStr = CStr(CrtNetAmt) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtNetAmt = FmtStr

        FmtStr = CStr(CrtComm) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
        sCrtComm = FmtStr
        XLWS.Cells(XLRow, "A").Font.Bold = True

        ' GT labels the grand total, SP names the last salesperson, and any other summary type
        ' falls back to the currency text.
        If sSummaryType = "GT" Then sX = "Totals for all Salespersons" Else If sSummaryType = "SP" Then sX = "Totals for " & sLastSPName Else sX = "Totals for " & sCurrencyText


        If sSummaryType = "FC" Or sSummaryType = "SP" Or sSummaryType = "GT" Then 'print currency totals

            ' XLRow is still the empty totals row here, so the line goes under the last detail row
            ' above it.
            DrawExcelLine()

            ' Shades the totals row from the amount column across to the commission column.
            XLWS.Range(XLWS.Cells(XLRow, sAmtCol), XLWS.Cells(XLRow, sComCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

            XLWS.Cells(XLRow, "A").Value = sX
            XLWS.Cells(XLRow, sAmtCol).Value = sCrtInvAmt
            If CommissionBasis = "P" Then XLWS.Cells(XLRow, "G").Value = sCrtAppliedAmt

            ' Rate columns are filled only for item-sourced commission that is not payment-based,
            ' and the second rate column only when NbrRates is 2.
            If CommissionSource = "I" And CommissionBasis <> "P" Then
                XLWS.Cells(XLRow, sRate1Col).Value = sCrtRate1
                If NbrRates = 2 Then XLWS.Cells(XLRow, sRate2Col).Value = sCrtRate2
            End If

            XLWS.Cells(XLRow, sTaxCol).Value = sCrtTaxAmt
            XLWS.Cells(XLRow, sFgtCol).Value = sCrtFreight
            XLWS.Cells(XLRow, sNetCol).Value = sCrtNetAmt
            XLWS.Cells(XLRow, sComCol).Value = sCrtComm

            XLRow += 1
            ' After the increment, XLRow - 1 is the totals row just written, so the grand total
            ' gets a double underline.
            If sSummaryType = "GT" Then
                DoubleUnderline = True
                DrawExcelLine()
            End If

            XLWS.Cells(XLRow, "A").Font.Bold = False
        End If

        Okay = False : TotV = 0
        If sSummaryType = "SP" Then
            If ArySPersonGSTRate(LastSPSub) > 0 Then
                ' Commission GST is the commission times the salesperson's GST rate, rounded to 2
                ' places: 150.00 at 10 gives 15.00. It also goes into the FC and GR commission
                ' totals.
                TotV = CrtComm * (ArySPersonGSTRate(LastSPSub) / 100) : Roundup(TotV, 2)
                FCComm += TotV : GRComm += TotV
                Okay = True
            End If
        End If

        If sSummaryType = "GT" And GRGST > 0 Then


        End If

        If Okay Then
            FmtStr = CStr(TotV) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            ' The GST amount is printed first, then CrtComm is raised by it, so 150.00 plus 15.00
            ' is reprinted as 165.00 under a single rule.
            sCrtComm = FmtStr : CrtComm += TotV
            FmtStr = CStr(CrtComm) : PrepareFigs(FmtStr, 2, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            sCrtIncl = FmtStr

            XLRow += 1

            XLWS.Cells(XLRow, sFgtCol).Value = "Plus GST"
            XLWS.Cells(XLRow, sComCol).Value = sCrtComm

            XLRow += 1
            XLWS.Range(XLWS.Cells(XLRow - 1, sComCol), XLWS.Cells(XLRow - 1, sComCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            XLWS.Cells(XLRow, sComCol).Value = sCrtIncl ' reprint including GST amount
            XLRow += 1

            If sSummaryType = "SP" Then GRGST += TotV

        End If

        ' And binds tighter than Or, so the note prints for GT, for FC, and for SP only when
        ' NewPageFlag is set. Otherwise just a blank row is left.
        If sSummaryType = "GT" Or sSummaryType = "SP" And NewPageFlag Or sSummaryType = "FC" Then

            XLRow += 1

            sTxt = "Note: Commission calculated "
            If CommissionBasis = "I" Then sTxt &= "on invoice date" Else If CommissionBasis = "C" Then sTxt &= "when invoice is paid" _
                Else If CommissionBasis = "P" Then sTxt &= "on any payment"

            If CommissionSource = "I" Then sTxt &= ", using rates from Items" Else sTxt &= ", using the Salesperson Rate"

            XLWS.Cells(XLRow, "A").Value = sTxt

            XLRow += 1

            ' Payment-basis currency totals get an extra note line about how GST and freight are
            ' proportioned.
            If sSummaryType = "FC" And CommissionBasis = "P" Then
                sTxt = "      GST and Freight are calculated on a percentage basis"
                XLWS.Cells(XLRow, "A").Value = sTxt
                XLRow += 1
            End If

        Else
            XLRow += 1
        End If

    End Sub

    Private Sub PrintSPSummary()

        ' Loads the salesperson accumulators into the shared Crt* fields that PrintTotals reads.
        CrtInvAmt = SPInvAmt : CrtPaidAmt = SPPaidAmt : CrtApplied = SPApplied : CrtRate1 = SPRate1 : CrtRate2 = SPRate2
        CrtTax = SPTax : CrtFreight = SPFreight : CrtNetAmt = SPNetAmt : CrtComm = SPComm
        PrintTotals()
    End Sub

    Private Sub DrawExcelLine()

        If CommissionBasis <> "P" Then
            ' The underline starts at the amount column, except for item-sourced commission that
            ' is not payment-based, where it starts at column E.
            If CommissionSource = "S" Then sCol = sAmtCol Else sCol = "E"
        Else : sCol = sAmtCol
        End If

        If DoubleUnderline Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sCol), XLWS.Cells(XLRow - 1, sComCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble ' double line
            ' The flag is cleared after use, so a double line has to be requested again each time.
            DoubleUnderline = False
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, sCol), XLWS.Cells(XLRow - 1, sComCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous ' single line
        End If

    End Sub

    Private Sub FindSPerson(ByRef XSPersonUID As String)


        SPSub = 0
        ' A negative BinarySearch result is forced to 0, so index 0 stands for "no salesperson".
        ' UpdateItemRates then uses no salesperson rate.
        SPSub = BinarySearch(ArySPersonUID, XSPersonUID, TotSPSub)
        If SPSub < 0 Then SPSub = 0

    End Sub

    Private Sub Get_API_ItemRates(ByRef XSaleUID As String, ByRef XSaleID As Integer, ByRef ItemTotal1 As Decimal, ByRef ItemTotal2 As Decimal, ByRef ItemComm As Decimal)

        Dim i As Short

        ItemComm = 0 : ItemTotal1 = 0 : ItemTotal2 = 0
        i = 0 : CommRate = 0


        Dim Services As New MYOB.AccountRight.SDK.Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim Rs As PagedCollection(Of Sale.ItemInvoice)

        Dim results As New Collection
        Dim i1 As Sale.ItemInvoice = New Sale.ItemInvoice

        Try
            ' OData filter that selects the single item invoice whose UID matches.
            sX = "?$filter=UID eq guid'" & XSaleUID & "'"

            Rs = Services.GetRange(APIDataFile, sX, APICredentials)
            For Each i1 In Rs.Items
                results.Add(i1)
            Next
            ' Keeps following NextPageLink until it is Nothing, so every page is gathered into
            ' results before any line is processed.
            While Rs.NextPageLink IsNot Nothing
                Rs = Services.GetRange(APIDataFile, Rs.NextPageLink.Query, APICredentials)
                For Each i1 In Rs.Items
                    results.Add(i1)
                Next
            End While

        Catch ex As Exception
            ' On failure the error is shown, Okay is cleared and ReadingDBase is closed before
            ' leaving, with no lines processed.
            sX = "Error while reading Item Sales: " & vbCrLf
            sX &= SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each i1 In results
            sXRef = i1.Number

            For LineNbr = 0 To i1.Lines.Count - 1
                Try
                    XItemUID = i1.Lines.ElementAtOrDefault(LineNbr).Item.UID.ToString
                Catch XEx As Exception
                    ' A line whose item UID cannot be read is skipped and the scan moves on to
                    ' the next line of that invoice.
                    Continue For
                End Try

                ' Zero-total lines are skipped. Others are converted with XExchRate before
                ' commission is worked out.
                If i1.Lines.ElementAtOrDefault(LineNbr).Total <> 0 Then

                    ItemLineTot = i1.Lines.ElementAtOrDefault(LineNbr).Total * XExchRate

                    UpdateItemRates(XItemUID, ItemLineTot)

                End If
            Next LineNbr
        Next


    End Sub
    Private Sub UpdateItemRates(ByRef XItemUID As String, ByRef ItemLineTot As Decimal)

        ItemSub = BinarySearch(SpcItemUID, XItemUID, TotSPNItemSub)

        ' Only a match above index 0 is processed, so an item not found, or found at slot 0, adds
        ' nothing.
        If ItemSub > 0 Then

            CommRate = SpcItemCommRate(ItemSub)
            ' An item rate outside 1 to 100 counts as none, and the salesperson's rate is used
            ' instead when SPSub is above 0.
            If CommRate < 1 Or CommRate > 100 Then CommRate = 0

            If CommRate = 0 Then
                sX = SpcItemCode(ItemSub)
                If SPSub > 0 Then CommRate = ArySPersonRate(SPSub) Else CommRate = 0
            End If

            ' On payment basis only the paid Portion of the line earns commission.
            If CommissionBasis = "P" Then ItemLineTot *= Portion

            ' A line of 200.00 at 5 gives 10.00 commission.
            If CommRate > 0 Then CommV = ItemLineTot * (CommRate / 100) Else CommV = 0

            ItemComm += CommV

            ' With two rates, the line goes to total 1 when CommRate equals ItemRate(1), or to
            ' total 2 for a later match. A rate matching none of the 20 slots adds to neither
            ' total.
            If NbrRates = 1 Or NbrRates > 2 Then
                ItemTotal1 += ItemLineTot
            Else
                For I = 1 To 20
                    If ItemRate(I) = CommRate Then
                        If I = 1 Then ItemTotal1 += ItemLineTot Else ItemTotal2 += ItemLineTot
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub
End Module
