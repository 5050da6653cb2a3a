' Builds parts of an item-sales Excel report from item invoices read through the MYOB AccountRight
' SDK. OrderFormPageHdgs writes the column heading row at XLRow and moves XLRow down one, so it
' must run before detail rows are written. INVS_ReadItemSales pages through the item invoices in a
' date range and collects them. It then walks each invoice line and adds sales, cost and quantity
' into per-item arrays, finding each item by a binary search on its UID. Both routines rely on
' module-level state set beforehand: the worksheet, column letters, item arrays and date strings.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports Microsoft.Office.Interop.Excel.Constants
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Newtonsoft.Json

Partial Module ReportINVS


    Private Sub OrderFormPageHdgs()
        'Supplier Item used to be *Items*, but is now *Supplier Item*.
        If ShowSupplierItem Then
            XLWS.Columns(SupplItemCol & ":" & SupplItemCol).ColumnWidth = 20          'SUPPL ITEM
            XLWS.Cells(XLRow, SupplItemCol).Value = "Supplier Item"
        End If
        XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 20          'ITEM CODE
        XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 25          'ITEM NAME
        XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 12                    'QUANTITY
        XLWS.Columns(QtyCol & ":" & QtyCol).Numberformat = "#,###,###"
        XLWS.Cells(XLRow, ItemCodeCol).Value = "Our Item Code"
        XLWS.Cells(XLRow, ItemNameCol).Value = "Our Item Name"
        XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
        XLWS.Cells(XLRow, QtyCol).HorizontalAlignment = xlCenter
        ' Bold and the bottom border run from column A to sRightCol, so sRightCol must be the last
        ' column of the report.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(xlEdgeBottom).LineStyle = xlContinuous
        XLRow += 1
        ' The row after the heading is set back to regular weight before detail rows are written
        ' into it.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
    End Sub

    Private Sub INVS_ReadItemSales()
        Dim SIDate As String
        Dim LineItem As ItemInvoice                                    'TransactionLine

        ' SalesBySource is set False here, so every pass of the paging loop below takes the
        ' date-filtered branch.
        RecCount = 0
        SalesByDate = True
        SalesBySource = False
        sInvoiceStatus = "I"
        TargetTable = "INV"

        ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
        ReadingDBase.Show()

        Dim ItemSaleServive As New ItemInvoiceService(APIConfig, Nothing, APITokens)
        Dim CrtPages As PagedCollection(Of ItemInvoice)
        Dim APICollec As New Collection
        Dim DBRec As New ItemInvoice                                    'TransactionLine

        PageTopV = 100
        ' Skip starts at -100 so the first pass adds 100 and requests skip 0; each later pass asks
        ' for the next 100 invoices.
        PageSkipV = -100
        Do While True
            Try
                If SalesBySource Then
                    sX = "?$filter=UID eq guid'" & sSaleUID & "'"
                Else
                    PageSkipV = PageSkipV + 100
                    ' The lower date bound is inclusive and the upper bound is exclusive against
                    ' the day after the end date, so the whole end day is included.
                    sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
                    sX = sX & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                End If
                CrtPages = ItemSaleServive.GetRange(APIDataFile, sX, APICredentials)
                ' Only an empty page ends the loop, so a short final page is still followed by one
                ' more request that returns nothing.
                If CrtPages.Items.Count = 0 Then Exit Do
                For Each DBRec In CrtPages.Items
                    APICollec.Add(Item:=DBRec)
                Next
            Catch ex As Exception
                sX = "Error while reading Item Sales: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                ' A timeout lets the user choose to continue; any other error, or a No answer,
                ' closes the reading form, sets Okay False and leaves.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' Continuing restarts paging from the first page and discards what was
                    ' collected, so no invoice is added twice.
                    PageTopV = 100
                    PageSkipV = -100
                    TimeOutError = False
                    APICollec.Clear()
                End If
            End Try
        Loop

        RecCount = 0
        For Each DBRec In APICollec
            ' The progress bar is set up on the first invoice, with its maximum equal to the
            ' number of invoices collected.
            If RecCount = 0 And SalesByDate Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = APICollec.Count
                Progress.Text = "Reading Item Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If

            For LineNbr = 0 To DBRec.Lines.Count - 1

                'Below: This loop should give us the Items Information for Selected Item Code onw by one
                Try
                    ' A line whose Item is Nothing raises here and is skipped, so only lines
                    ' carrying an item are totalled.
                    XItemUID = DBRec.Lines(LineNbr).Item.UID.ToString   'TransactionLine.Item_UID
                Catch ex As Exception
                    Continue For
                End Try

                QtyV = DBRec.Lines(LineNbr).ShipQuantity
                If QtyV = 0 And DBRec.Lines(LineNbr).Total = 0 Then Continue For 'This can happen: Quantities is ZERO and Total Amount is ZERO

                ' A positive result is the item's index in the arrays; binary search needs
                ' AryItemUID in sorted order, and items not found are ignored.
                ItemSub = BinarySearch(AryItemUID, XItemUID, INVSTotItemSub)
                If ItemSub > 0 Then
                    sX = AryItemName(ItemSub)

                    sXDate = DBRec.Date
                    ' Takes characters 7-10, 4-5 and 1-2 of a dd/mm/yyyy string to form yyyymmdd,
                    ' so a string comparison with sFromYMD orders correctly by date.
                    sXFromDate = Mid(sXDate, 7, 4) & Mid(sXDate, 4, 2) & Mid(sXDate, 1, 2)
                    Try
                        sCrtTaxCode = DBRec.Lines(LineNbr).TaxCode.Code
                        GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)

                    Catch ex As Exception
                        sCrtTaxCode = ""
                        XTaxRate = 0
                    End Try
                    TotV = DBRec.Lines(LineNbr).UnitPrice
                    TrnTotal = DBRec.Lines(LineNbr).Total
                    If DBRec.IsTaxInclusive Then
                        TrnInclAmt = TrnTotal
                        ' Example: a total of 110 at a 10% rate gives 110 / 110 * 100 = 100
                        ' excluding tax.
                        TrnExclAmt = TrnTotal / (100 + XTaxRate) * 100
                        TotV = TotV / (100 + XTaxRate) * 1000
                    Else
                        ' Example: a total of 100 at a 10% rate gives 100 * 110 / 100 = 110
                        ' including tax.
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                    End If
                    Roundup(TrnInclAmt, 2)
                    Roundup(TrnExclAmt, 2)

                    TotSales = TrnExclAmt
                    TotCost = DBRec.Lines(LineNbr).CostOfGoodsSold 'TransactionLine.LineCost

                    TotProfit = TotSales - TotCost
                    ' Only lines dated on or after sFromYMD add to sales, cost and quantity sold;
                    ' earlier lines still reduce stock on hand below.
                    If sXFromDate >= sFromYMD Then
                        ArySales(ItemSub) += TotSales
                        AryCosCost(ItemSub) += TotCost
                        ' Negative sales with a positive quantity are counted as a return, so the
                        ' quantity sold goes down.
                        If TotSales < 0 And QtyV > 0 Then QtyV = -QtyV
                        AryQtySold(ItemSub) += QtyV
                    End If
                    ' Stock on hand is reduced for every matched line, whatever its date, when
                    ' ShowCurrentStock is off.
                    If Not ShowCurrentStock Then AryQtyOnHand(ItemSub) = AryQtyOnHand(ItemSub) - QtyV 'Sold and now delivered - No longer in stock
                End If
            Next

            RecCount += 1

            Progress.PBar.Value = RecCount
            ' DoEvents lets the progress form repaint while the loop runs.
            Application.DoEvents()
        Next
        ReadingDBase.Close()
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        Exit Sub

    End Sub

End Module
