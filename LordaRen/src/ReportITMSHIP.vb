' Builds an Excel sheet of item sales in a chosen date range, one row per sale with date, invoice
' number, item, quantity, value, customer and ship-via, and an optional shipping address column.
' ITMSHIPReport gets dates and filters through dialogs and reads customers, items and the period's
' item sales into shared arrays. It then orders the sales by packing each one into a fixed-width
' text key and sorting those keys. It writes the rows, calling DoNewPage for headings and sheet
' setup and, when grouping by customer, Printtotals to close each customer's group. The column
' letters, running totals and CustLines are shared by all three routines, so the columns must be
' assigned before DoNewPage or Printtotals runs.
Imports System.Math
Imports System.Reflection
Imports Microsoft.Office.Interop

Module ReportITMSHIP

    ''' <summary>
    ''' Rows written for the current customer group. A group with more than one row gets a totals
    ''' row; a single-row group gets only a blank separator row.
    ''' </summary>
    Dim CustLines As Short = 0
    ''' <summary>
    ''' Indexed by customer subscript; nonzero marks a customer with at least one sale in the range.
    ''' Assigning True stores -1 in this Short array.
    ''' </summary>
    Dim CustActive() As Short

    ''' <summary>
    ''' Running quantity and value for the current customer group, cleared when the customer
    ''' changes.
    ''' </summary>
    Dim TotQuantity, TotValue As Decimal

    ''' <summary>
    ''' Excel column letters chosen at report time; their positions depend on whether the report is
    ''' grouped by customer.
    ''' </summary>
    Dim InvNoCol, ValCol, ShipViaCol, ShipAddrCol As String

    ''' <summary>
    ''' All report state is reset first, because module and shared flags keep their values from the
    ''' previous run. A cancelled dialog, Escape or a failed read leaves the sub early.
    ''' </summary>
    Public Sub ITMSHIPReport(ByRef RptNo As String)
        CustLines = 0
        NbrWdth = 11
        NewPage = False
        NeedHdg = True
        NoMore = 0 ' No more data.
        PageNbr = 0 ' Page number.
        PrtCancelled = 0
        PageNbr = 0
        ShowPrtDialog = True
        SomethingPrinted = 0 ' Something has been printed for this report.
        TotLines = 0
        TotTBItems = 0
        TotQuantity = 0
        TotValue = 0
        sLastItemCode = ""
        sLastCardName = ""
        ' DatefromKeys chooses which date dialog runs. Both supply the same four values and are
        ' disposed once read.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRangeMth.FromDateX
                sToDate = DateRangeMth.ToDateX
                sStartFY = DateRangeMth.StartFinancialYear
                sEndFY = DateRangeMth.EndFinancialYear
                DateRangeMth.Dispose()
            End If
        Else
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else
                sFromDate = DateRange.FromDateX
                sToDate = DateRange.ToDateX
                sStartFY = DateRange.StartFinancialYear
                sEndFY = DateRange.EndFinancialYear
                DateRange.Dispose()
            End If
        End If
        If EscapeKeyPressed = True Then
            Exit Sub
        End If

        Call SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY,
                             sStartYMD, sEndYMD, ReportDate)                   ' Get Business Start Date/Time to use with ODBC.
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        FilterITMSHIP.ShowDialog()
        If ExitOkay = False Then
            Exit Sub
        End If

        If CustomersHaveBeenReadByID = False Then
            ' The read repeats while it reports a timeout. Escape or a cleared ExitOkay abandons
            ' the report instead of retrying.
            Do
                Call ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until Not TimeOutError
        End If
        ' Sized after the customer read so every customer subscript from 1 to TotCustSub is valid.
        ' The ReDim also clears marks left from a previous run.
        ReDim CustActive(TotCustSub)

        LongestItemCode = 0
        LongestItemName = 0
        InventoryOnly = False
        If FullItemsHaveBeenRead = False Then
            Do
                Call ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then
                    Exit Sub
                End If
            Loop Until Not TimeOutError
        End If
        ' Without items the report stops here, before any sales are read.
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            Call MainWrapup()
            Exit Sub
        End If

        sInvoiceType = "I"
        TargetTable = "INV"
        DontNeedSP = True
        IncludeNoSP = True
        SalesByDate = True
        SalesBySource = False : TotInvceSub = 0
        Call ReadAPI_Item_Sales_Entries()

        ' When no sales are found only the message shows, and the rest of the report is skipped,
        ' including the MainWrapup call at the end.
        If TotInvceSub = 0 Then
            N = MsgBox("No Item sales found in the date range specified", MsgBoxStyle.OkOnly, "No Sales")
        Else
            ' Only customers marked here are offered in the tick-box list below.
            For InvceSub = 1 To TotInvceSub
                CustSub = InvceCustSub(InvceSub)
                CustActive(CustSub) = True
            Next

            If SortbyCustomer Then
                FilterTickBoxes.CurrentArray = "ITMSHIP"
                FilterTickBoxes.Text = "Customers"
                FilterTickBoxes.LblHeading.Text = "Select your Customers "
                FilterTickBoxes.LstGroup.Items.Clear()
                ' Both arrays are indexed by customer subscript, not by list position, since each
                ' list item carries its CustSub.
                ReDim AryTBItemSelected(TotCustSub)
                ReDim TickBoxUID(TotCustSub)
                For CustSub = 1 To TotCustSub
                    If CustActive(CustSub) <> 0 Then
                        FilterTickBoxes.LstGroup.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
                    End If
                Next
                FilterTickBoxes.TotTBSub = TotCustSub
                FilterTickBoxes.CanPreSelect = True
                FilterTickBoxes.Showing = True
                ' Every listed customer starts ticked, so accepting the dialog unchanged keeps all
                ' of them.
                For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
                    FilterTickBoxes.LstGroup.SetItemChecked(I, True)
                Next
                FilterTickBoxes.LblSel.Text = FilterTickBoxes.LstGroup.Items.Count & " entries selected"
                FilterTickBoxes.ShowDialog()
                If ExitOkay = False Then
                    MainWrapup()
                    Exit Sub
                End If
            End If

            ' Each key is 71 characters: three sort fields in positions 1 to 66 and the sale's
            ' subscript in 67 to 71. Mid assignment cuts longer text to the slot and leaves unused
            ' positions as spaces, so every key has the same layout and sorts field by field.
            SortLen = 71
            ReDim SortArray(TotInvceSub)
            SortSub = 0
            For InvceSub = 1 To TotInvceSub
                CustSub = InvceCustSub(InvceSub)
                Okay = True

                If SortbyCustomer Then
                    ' Sales of customers left unticked get no key and so never reach the sheet.
                    If Not AryTBItemSelected(CustSub) Then
                        Okay = False
                    End If
                End If

                If Okay Then
                    sCrtCustName = DT_CustName(CustSub)
                    sXDate = InvceDate(InvceSub)
                    FlipDateNZ(sXDate)
                    sXItemName = InvceItemName(InvceSub)
                    sShipAddress = InvceShipAddress(InvceSub)
                    sShipVia = InvceShipVia(InvceSub)
                    sXSub = CStr(InvceSub)
                    SortSub += 1
                    SortArray(SortSub) = Space(SortLen)
                    ' Grouped by customer, the 30-character name comes first, then six date
                    ' characters and the item name, so sales sort by customer, then date, then
                    ' item.
                    If SortbyCustomer Then
                        Mid(SortArray(SortSub), 1, 30) = sCrtCustName
                        Mid(SortArray(SortSub), 31, 6) = sXDate
                        Mid(SortArray(SortSub), 37, 30) = sXItemName
                    End If
                    ' By date the layout differs: date in 1 to 6, item name in 7 to 36, customer
                    ' in 37 to 66. If more than one sort flag is set, each later block overwrites
                    ' the key fields of the earlier ones.
                    If SortbyDate Then
                        Mid(SortArray(SortSub), 1, 6) = sXDate
                        Mid(SortArray(SortSub), 7, 30) = sXItemName
                        Mid(SortArray(SortSub), 37, 30) = sCrtCustName
                    End If
                    If SortbyItem Then
                        Mid(SortArray(SortSub), 1, 30) = sXItemName
                        Mid(SortArray(SortSub), 31, 6) = sXDate
                        Mid(SortArray(SortSub), 37, 30) = sCrtCustName
                    End If
                    If SortByShipVia Then
                        Mid(SortArray(SortSub), 1, 30) = sShipVia
                        Mid(SortArray(SortSub), 31, 6) = sXDate
                        Mid(SortArray(SortSub), 37, 30) = sXItemName
                    End If
                    If SortByShipAddress Then
                        Mid(SortArray(SortSub), 1, 30) = sShipAddress
                        Mid(SortArray(SortSub), 31, 6) = sXDate
                        Mid(SortArray(SortSub), 37, 30) = sXItemName
                    End If
                    ' At most five characters are written, so the subscript must fit in five
                    ' digits. For subscript 42 the key ends in 42 followed by three spaces, which
                    ' Val later reads back as 42.
                    Mid(SortArray(SortSub), 67, 5) = sXSub
                End If
            Next

            TotSortSub = SortSub
            ' TotSortSub counts only the kept sales, so the sort stops at the last filled key
            ' rather than at TotInvceSub.
            Call QSort(SortArray, 1, TotSortSub, sSortOrder)

            ' Column letters are taken from this string in order. Grouped by customer the sheet
            ' runs A Customer, B Date, C Invoice No, D Item No, E Item Name, F Quantity, G Value,
            ' H Ship Via. Otherwise Date starts in A and Customer moves to G. Shipping address,
            ' when included, takes I.
            sX = "ABCDEFGHIJKL"
            NextCol = 1
            If SortbyCustomer Then
                CustNameCol = Mid(sX, NextCol, 1)
                NextCol += 1
                DateCol = Mid(sX, NextCol, 1)
                NextCol += 1
                InvNoCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ItemCodeCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ItemNameCol = Mid(sX, NextCol, 1)
                NextCol += 1
                QtyCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ValCol = Mid(sX, NextCol, 1)
                NextCol += 1
            Else
                DateCol = Mid(sX, NextCol, 1)
                NextCol += 1
                InvNoCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ItemCodeCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ItemNameCol = Mid(sX, NextCol, 1)
                NextCol += 1
                QtyCol = Mid(sX, NextCol, 1)
                NextCol += 1
                ValCol = Mid(sX, NextCol, 1)
                NextCol += 1
                CustNameCol = Mid(sX, NextCol, 1)
                NextCol += 1
            End If
            ShipViaCol = Mid(sX, NextCol, 1)
            NextCol += 1
            ' sRightCol is the last used column and bounds the heading and totals borders.
            sRightCol = ShipViaCol
            If IncludeShipAddress Then
                ShipAddrCol = Mid(sX, NextCol, 1)
                NextCol += 1
                sRightCol = ShipAddrCol
            End If

            BodyFont = 9
            ' Configured page lengths are used when set; otherwise the 9-point defaults of 66
            ' portrait and 48 landscape lines apply. RptLines takes the portrait figure.
            If PTLines > 0 Then
                PtrtLines = PTLines
                LscpLines = LSLines
            Else
                If BodyFont = 9 Then
                    PtrtLines = 66
                    LscpLines = 48
                End If
            End If
            RptLines = PtrtLines
            PrintToFile = True
            OutputFileType = "EXCEL"
            ' Cancelling the file name dialog leaves before anything is written.
            Call GetOutputFileName(ExitOkay, OutputFileType)
            If ExitOkay Then
                ExcelFile = True
                ExcelOutputFile = True
            Else
                Exit Sub
            End If

            ' The wider layout with the address column passes L to OpenExcelFile; the narrower one
            ' passes P.
            If IncludeShipAddress Then
                sX = "L"
            Else
                sX = "P"
            End If
            Call OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            XLRow = 1

            ExcelFile = True
            ShowPrtDialog = False

            For SortSub = 1 To TotSortSub
                ' The progress form is set up once, on the first sorted row, with one step per
                ' row.
                If SortSub = 1 And PrintToFile Then
                    With Progress.PBar
                        .Minimum = 0
                        .Maximum = TotSortSub
                    End With
                    Progress.Text = "Writing to Excel ..."
                    Progress.Show()
                    ProgressShowing = True
                End If

                ' A full page sets NewPage but clears NeedHdg. Once something has been printed,
                ' DoNewPage then only resets the line count and returns without repeating the
                ' headings.
                If TotLines >= RptLines Then
                    NewPage = True
                    NeedHdg = False
                End If
                If NeedHdg Or NewPage Then
                    Call DoNewPage()
                End If
                If PrtCancelled Then
                Else
                    ' In demo mode, once TotLines passes 30 the sheet gets the cease-printing
                    ' text. PrtCancelled then skips every remaining row and the closing totals.
                    If SKRunMode = "Demo" And TotLines > 30 And Not Clearwater Then
                        XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                        PrtCancelled = True
                    Else

                        ' The subscript is read back from the last five key characters, so every
                        ' value below comes from the full sales arrays, not from the cut-down key
                        ' text.
                        InvceSub = Val(Right(SortArray(SortSub), 5))
                        sCrtDate = InvceDate(InvceSub)
                        sCrtInvNo = InvceInvNo(InvceSub)
                        CustSub = InvceCustSub(InvceSub)
                        sCrtCustName = DT_CustName(CustSub)
                        If IncludeShipAddress Then
                            sShipAddress = InvceShipAddress(InvceSub)
                        End If

                        If SortbyCustomer Then
                            ' When the customer changes, the previous group is closed first: more
                            ' than one row gets totals, a single row just a blank row. The new
                            ' name then gets a row of its own above its sales. Example: three
                            ' sales for one customer give a name row, three sale rows, a bordered
                            ' totals row and a blank row.
                            If sCrtCustName <> sLastCardName Then
                                If sLastCardName <> "" Then
                                    If CustLines > 1 Then
                                        TotQuantity = TotQuantity
                                        TotValue = TotValue
                                        Call Printtotals()
                                    Else
                                        XLRow += 1
                                    End If
                                End If
                                XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                                XLRow += 1
                                CustLines = 0
                                TotQuantity = 0
                                TotValue = 0
                            End If
                            sLastCardName = sCrtCustName
                        End If

                        If SortbyCustomer Then
                            ' The leading apostrophe makes Excel keep the date and invoice number
                            ' as text, exactly as read, instead of converting them.
                            XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                            XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                            XLWS.Cells(XLRow, ItemCodeCol).Value = InvceItemCode(InvceSub)
                            XLWS.Cells(XLRow, ItemNameCol).Value = InvceItemName(InvceSub)
                            XLWS.Cells(XLRow, QtyCol).Value = InvceQty(InvceSub)
                            XLWS.Cells(XLRow, ValCol).Value = InvceExclSales(InvceSub)
                        Else
                            XLWS.Cells(XLRow, DateCol).Value = "'" & sCrtDate
                            XLWS.Cells(XLRow, InvNoCol).Value = "'" & sCrtInvNo
                            XLWS.Cells(XLRow, ItemCodeCol).Value = InvceItemCode(InvceSub)
                            XLWS.Cells(XLRow, ItemNameCol).Value = InvceItemName(InvceSub)
                            XLWS.Cells(XLRow, QtyCol).Value = InvceQty(InvceSub)
                            XLWS.Cells(XLRow, ValCol).Value = InvceExclSales(InvceSub)
                            XLWS.Cells(XLRow, CustNameCol).Value = sCrtCustName
                        End If
                        XLWS.Cells(XLRow, ShipViaCol).Value = InvceShipVia(InvceSub)
                        If IncludeShipAddress Then
                            XLWS.Cells(XLRow, ShipAddrCol).Value = sShipAddress
                        End If
                        XLRow += 1
                        CustLines += 1
                        ' Totals add InvceQty and InvceExclSales, the same values written to the
                        ' row.
                        TotQuantity += InvceQty(InvceSub)
                        TotValue += InvceExclSales(InvceSub)
                        SomethingPrinted = True
                    End If
                End If
            Next

            ' No change of name follows the last customer group, so it is closed here in the same
            ' way.
            If Not PrtCancelled Then
                If SomethingPrinted Then
                    If SortbyCustomer Then
                        If sLastCardName <> "" Then
                            If CustLines > 1 Then
                                TotQuantity = TotQuantity
                                TotValue = TotValue
                                Call Printtotals()
                            Else
                                XLRow += 1
                            End If
                            TotQuantity = 0
                            TotValue = 0
                        End If
                    End If

                Else
                    sTxt = "No output to print for Report "
                    iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                End If
            End If
            Call MainWrapup()
        End If
    End Sub

    ''' <summary>
    ''' Underlines the group's last sale row, from the date column when grouped by customer or from
    ''' column A otherwise, across to sRightCol. It then writes the group totals on the next row and
    ''' moves XLRow two rows on, leaving a blank row before the next customer name.
    ''' </summary>
    Private Sub Printtotals()
        If SortbyCustomer Then
            sX = DateCol
        Else
            sX = "A"
        End If
        With XLWS.Range(XLWS.Cells(XLRow - 1, sX), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
        End With
        XLWS.Cells(XLRow, QtyCol).Value = TotQuantity
        XLWS.Cells(XLRow, ValCol).Value = TotValue
        XLRow += 2
    End Sub

    ''' <summary>
    ''' TotLines is set to 0 first, so the caller's page-full test counts from the new page. Before
    ''' anything is printed, a call writes the report heading through ReportHeading, sets up the
    ''' sheet, writes the column headings and freezes the rows above the data.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0
        HdgText = "Sales by Item (Shipping Summary)"
        If PrintToFile Then
            If IncludeShipAddress Then
                MergeCols = "DG"
            Else
                MergeCols = "CF"
            End If
            If SomethingPrinted Then
                If NeedHdg = False Then
                    NewPage = False
                    Exit Sub
                End If
                ' With NewPageFlag set, a manual page break goes before the current row and the
                ' page number restarts.
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(Before:=XLWS.Cells(XLRow, 14))
                    NeedHdg = True
                    PageNbr = 0
                End If
            End If
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies,
                      PrtCancelled)
        If PrtCancelled Then
            Exit Sub
        End If

        Printer.FontSize = BodyFont
        Printer.FontBold = True
        ' Page setup runs only before the first sale row is written. Existing breaks are cleared,
        ' a vertical break goes before column N, and the sheet is scaled to one page wide with no
        ' fixed height.
        If PrintToFile And Not SomethingPrinted Then
            If ExcelFile Then
                XLCol = 1
                XLWS.ResetAllPageBreaks()
                XLWS.VPageBreaks.Add(Before:=XLWS.Cells(52, 14))       ' Set manual page break
                XLWS.PageSetup.FitToPagesTall = False
                XLWS.PageSetup.FitToPagesWide = 1
                XLWS.PageSetup.Zoom = False
            End If
        End If

        If PrintToFile Then
            XLWS.Columns(DateCol & ":" & DateCol).ColumnWidth = 10
            XLWS.Columns(InvNoCol & ":" & InvNoCol).ColumnWidth = 9
            XLWS.Columns(ItemCodeCol & ":" & ItemCodeCol).ColumnWidth = 15
            XLWS.Columns(ItemNameCol & ":" & ItemNameCol).ColumnWidth = 18
            XLWS.Columns(QtyCol & ":" & QtyCol).ColumnWidth = 11
            XLWS.Columns(ValCol & ":" & ValCol).ColumnWidth = 11
            XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 15
            XLWS.Columns(ShipViaCol & ":" & ShipViaCol).ColumnWidth = 15
            If IncludeShipAddress Then
                ' Setting ColumnWidth on one cell sizes its whole column.
                XLWS.Cells(XLRow, ShipAddrCol).ColumnWidth = 30
            End If
            ' Quantity shows whole numbers with thousands separators; Value shows two decimals.
            XLWS.Columns(QtyCol & ":" & QtyCol).NumberFormat = "##,###,##0"
            XLWS.Columns(ValCol & ":" & ValCol).NumberFormat = "##,###,##0.00"

            With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol))
                .Font.Bold = True
            End With
            If SortbyCustomer Then
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            End If
            XLWS.Cells(XLRow, DateCol).Value = "Date"
            XLWS.Cells(XLRow, InvNoCol).Value = "Invoice No"
            XLWS.Cells(XLRow, ItemCodeCol).Value = "Item No"
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"
            XLWS.Cells(XLRow, ValCol).Value = "Value"
            If SortbyCustomer Then
            Else
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            End If
            XLWS.Cells(XLRow, ShipViaCol).Value = "Ship Via"
            If IncludeShipAddress Then
                XLWS.Cells(XLRow, ShipAddrCol).Value = "Shipping Address"
            End If

            With XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, ValCol))
                .HorizontalAlignment = Excel.Constants.xlRight
            End With

            With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
            End With
            ' Moving two rows on leaves a blank row between the headings and the first data row,
            ' which is then set back to normal weight.
            XLRow += 2
            With XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol))
                .Font.Bold = False
            End With
        End If
        ' Selecting column A of the first data row before FreezePanes freezes every row above it,
        ' so the headings stay in view while scrolling.
        sX = "A" & XLRow
        With XLWS.Range(sX, sX)
            .Select()
        End With
        XLAPP.ActiveWindow.FreezePanes = True
    End Sub
End Module
