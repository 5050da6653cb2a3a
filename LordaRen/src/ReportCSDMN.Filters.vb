' Builds the tick-box filter list for the report and detects when the current group, customer,
' item or salesperson changes while sorted rows are processed, writing heading rows to the Excel
' sheet at XLRow. The two filter routines append to parallel arrays (AryTBItemUID, AryTBArySub,
' AryTBoxName) counted by TotTBItems, grow them in steps of 100, and leave the entry's index in
' TBItemSub. Each Check routine compares a current key with the last one seen. On a change it
' prints the previous key's totals, may start a new page, writes a heading, then zeroes that
' level's total arrays. Breaks at an outer level clear the last-seen key of an inner level, so the
' inner check also sees a change on its next call.
Imports System.Reflection
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Report
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportCSDMN
    ''' <summary>
    ''' Picks the tick-box label from SortOption: 0, 1 and 2 use the customer name, 3 and 6 use
    ''' sXCustList, and any other value leaves an empty label. It reuses an existing entry with the
    ''' same label only when LogicalFlag is set; otherwise every call appends a new entry, even for
    ''' a repeated label.
    ''' </summary>
    Sub CSD_LoadCustomerList(ByRef sXCustName As String, ByRef XCardSub As Integer, ByRef sXCustList As String, ByRef XItemUID As String)
        Dim LogicalFlag As Short
        Dim sCrtCName As String = ""
        If SortOption = 0 Then
            sCrtCName = sXCustName
        ElseIf SortOption = 1 Or SortOption = 2 Then
            sCrtCName = sXCustName
        ElseIf SortOption = 3 Or SortOption = 6 Then
            sCrtCName = sXCustList
        End If
        TBItemSub = 0
        LogicalFlag = 0
        If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
            If SortOption <> 1 Or UseShippingAddress Then
                ' A Short of -1 is True, so the If below runs the name search. Under CSDMC or
                ' SSPMTH, SortOption 1 without shipping addresses skips the search.
                LogicalFlag = -1
            End If
        End If
        If RptNo = "CSDMI" Then
            LogicalFlag = -1
        End If
        If LogicalFlag Then
            For I = 1 To TotTBItems
                If AryTBoxName(I) = sCrtCName Then
                    TBItemSub = I
                    Exit For
                End If
            Next
        End If
        ' Entries start at index 1, so slot 0 is never filled. For example, with MaxTBItems 100
        ' and 100 entries, the 101st call raises capacity to 200 and keeps the existing values.
        If TBItemSub = 0 Then
            TotTBItems += 1
            If TotTBItems > MaxTBItems Then
                MaxTBItems += 100
                ReDim Preserve AryTBItemUID(MaxTBItems), AryTBArySub(MaxTBItems), AryTBoxName(MaxTBItems)
            End If
            AryTBItemUID(TotTBItems) = XItemUID
            AryTBArySub(TotTBItems) = XCardSub
            AryTBoxName(TotTBItems) = sCrtCName
            ' For CSDMC or SSPMTH sorted by option 1 or 2, the list item carries the card index
            ' (ShipSub when shipping addresses are used). In every other case it carries the
            ' entry's position in the arrays.
            If (RptNo = "CSDMC" Or RptNo = "SSPMTH") And (SortOption = 1 Or SortOption = 2) Then
                If UseShippingAddress Then
                    iSub = ShipSub
                Else
                    iSub = XCardSub
                End If
            Else
                iSub = TotTBItems
            End If
            N = FilterTickBoxes.LstGroup.Items.Count
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sCrtCName, iSub))
            TBItemSub = TotTBItems
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as CSD_LoadCustomerList, but the caller passes in the arrays and
    ''' counters. Only SortOption 1 maps the list item to a card index here, and there is no
    ''' shipping-address case.
    ''' </summary>
    Private Sub CSD_AddToTBoxFilter(ByRef sCrtTBName As String, ByRef CrtSub As Short, ByRef AryTBItemUID() As String,
        ByRef AryTBArySub() As Short, ByRef AryTBoxName() As String, ByRef TotTBItems As Short, ByRef MaxTBItems As Short,
        ByRef TBItemSub As Integer)
        TBItemSub = 0
        Dim LogicalFlag As Short = 0
        If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
            If SortOption <> 1 Or UseShippingAddress Then
                LogicalFlag = -1
            End If
        End If
        If RptNo = "CSDMI" Then
            LogicalFlag = -1
        End If
        If LogicalFlag Then
            For I = 1 To TotTBItems
                If AryTBoxName(I) = sCrtTBName Then
                    TBItemSub = I
                    Exit For
                End If
            Next
        End If
        If TBItemSub = 0 Then
            TotTBItems += 1
            If TotTBItems > MaxTBItems Then
                MaxTBItems += 100
                ReDim Preserve AryTBItemUID(MaxTBItems), AryTBArySub(MaxTBItems), AryTBoxName(MaxTBItems)
            End If
            ' XItemUID and XCardSub are not parameters of this routine, so the values stored are
            ' whatever those names hold when it is called.
            AryTBItemUID(TotTBItems) = XItemUID
            AryTBArySub(TotTBItems) = XCardSub
            AryTBoxName(TotTBItems) = sCrtTBName
            If (RptNo = "CSDMC" Or RptNo = "SSPMTH") And SortOption = 1 Then
                iSub = XCardSub
            Else
                iSub = TotTBItems
            End If
            N = FilterTickBoxes.LstGroup.Items.Count
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sCrtTBName, iSub))
            TBItemSub = TotTBItems
        End If
    End Sub
    ''' <summary>
    ''' If neither sort flag is set, sCrtGroup keeps its previous value, so no group break can be
    ''' detected.
    ''' </summary>
    Private Sub CheckMatchingCatgy()
        If SortbyCustomer Then
            sCrtGroup = sGroupName
        ElseIf SortbyItem Then
            sCrtGroup = sGroupName
        End If

        If sCrtGroup <> sLastGroup Then
            ' An empty sLastGroup means this is the first group, so there are no totals to flush.
            ' Otherwise the inner totals (customer for option 3, item for option 6) print before
            ' the group totals.
            If sLastGroup <> "" Then
                sTotalFlag = "ST"
                If SortOption = 3 Then PrintCustTotalFigs()
                If SortOption = 6 Then PrintItemTotals()
                PrintGroupTotals()
            End If
            ' When fewer than 10 lines remain on the page, a new page is forced without a heading.
            If TotLines >= RptLines - 10 Then
                NewPage = -1
                NeedHdg = 0
            End If
            ' With SortOption 3 or 6 and NewPageFlag set, each group starts a new page with page
            ' numbering restarted. SomethingPrinted stops the first group from getting an empty
            ' page, and SSPMTH is excluded.
            If RptNo <> "SSPMTH" And (SortOption = 3 Or SortOption = 6) And NewPageFlag Then
                If SomethingPrinted Then
                    PageNbr = 0
                    NeedHdg = -1
                    NewPage = -1
                End If
            End If
            If NeedHdg Or NewPage Then
                DoNewPage()
            End If
            ' When groups are summarised under options 2, 3, 5 or 6, no heading row is written,
            ' but the resets at L0 still run.
            If (SortOption = 2 Or SortOption = 3) And SummariseGroups Then
                GoTo L0
            End If
            If (SortOption = 5 Or SortOption = 6) And SummariseGroups Then
                GoTo L0
            End If
            If PrintToFile Then
                If Not SummariseGroups Then
                    ' Options 2 and 5 indent the group name by three spaces, while options 3 and 6
                    ' show it in bold. Both branches below advance one row.
                    If SortOption = 2 Or SortOption = 5 Then
                        InDent = 3
                    Else
                        InDent = 0
                    End If
                    If SortOption = 3 Or SortOption = 6 Then XLWS.Cells(XLRow, "A").Font.Bold = True
                    XLWS.Cells(XLRow, "A").Value = Space(InDent) & AryItemGroup(CrtSub)
                    If SortOption = 3 Or SortOption = 6 Then
                        XLRow += 1
                    Else
                        XLRow += 1
                    End If
                    XLWS.Cells(XLRow, "A").Font.Bold = False
                Else
                    ' Reached only with SummariseGroups set under sort options other than 2, 3, 5
                    ' and 6. It writes the group name without advancing XLRow.
                    XLWS.Cells(XLRow, "A").Value = AryItemGroup(CrtSub)
                End If
            End If
L0:
            sLastGroup = sCrtGroup
            For I = 1 To 12
                ColTotUnits(I) = 0
                ColTotValue(I) = 0
                GroupTotUnits(I) = 0
                GroupTotValue(I) = 0
            Next
            GroupsPrinted += 1
            GroupLines = 0
            GroupSOH = 0
            ' ReDim without Preserve clears every MonthActive slot (indices 0 to 12) back to its
            ' default.
            ReDim MonthActive(12)
            ' Clearing the last customer or item makes the next customer or item check see a
            ' change, even when the same one opens the new group.
            If SortOption = 3 Then sLastCust = ""
            If SortOption = 6 Then sLastItem = ""

            SomethingPrinted = -1
        End If
    End Sub
    Private Sub CheckMatchingCust()
        sCrtCust = sCustName
        If sCrtCust <> sLastCust Then
            If sLastCust <> "" Then
                ' Under SortOption 2 the group totals print before the customer totals, with
                ' LastCatgyForGroup set to -1 only for that call.
                If SortByGroup Then
                    If SortOption = 2 Then
                        LastCatgyForGroup = -1
                        PrintGroupTotals()
                        LastCatgyForGroup = 0
                    End If
                End If
                PrintCustTotalFigs()
            End If

            ' If printing was cancelled, sLastCust is not updated, so every later call treats the
            ' customer as changed. sLastItem and UseMediumGrey are still reset below.
            If Not PrtCancelled Then
                If (SortOption = 3 And SummariseGroups) Then
                    GoTo L0
                Else
                    If RptNo = "CSDMC" Or RptNo = "SSPMTH" Then
                        ' For CSDMC and SSPMTH with ExcludeItems, only sort option 2 gets a
                        ' customer heading.
                        If SortOption <> 2 And ExcludeItems Then GoTo L0
                    End If
                    If RptNo = "CSDMC" Then
                        If NewPageFlag Then
                            If SortOption < 3 Then
                                If SomethingPrinted Then DoNewPage()
                            End If
                        End If
                    End If
                    If IncludeContactDetails Then
                        sContactPhone = ""
                        sContactName = ""
                        sContactDetails = ""
                        ' Contact details are looked up only for a positive CustSub. With shipping
                        ' addresses, CustSub indexes AryShipCustSub to reach the main card index.
                        ' Example: phone "555" and contact "Ann" give "Phone:  555     Contact:
                        ' Ann".
                        If CustSub > 0 Then
                            If UseShippingAddress Then
                                DtrSub = AryShipCustSub(CustSub)
                                sCrtCustName = MainCrdName(DtrSub)
                                XCardUID = MainCrdRecordUID(DtrSub)
                                sContactPhone = MainCrdPhone1(DtrSub)
                                sContactName = MainCrdContact(DtrSub)
                            Else
                                XCardUID = MainCrdRecordUID(CustSub)
                                sContactPhone = MainCrdPhone1(CustSub)
                                sContactName = MainCrdContact(CustSub)
                            End If
                            If sContactPhone <> "" Then sContactDetails = "Phone:  " & sContactPhone & Space(5)
                            If sContactName <> "" Then sContactDetails = sContactDetails & "Contact:  " & sContactName
                        End If
                    End If
                    ' When sThisUser is "Quillmere" no heading is written, but the totals are
                    ' still reset at L0.
                    If sThisUser <> "Quillmere" Then
                        If SortOption < 3 Then XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = sCrtCust
                        XLRow += 1
                        If IncludeContactDetails And sContactDetails <> "" Then
                            XLWS.Cells(XLRow, "A").Value = sContactDetails
                            XLRow += 1
                        End If
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                    End If
                End If
L0:
                sLastCust = sCrtCust
                For I = 1 To 12
                    ColTotUnits(I) = 0
                    ColTotValue(I) = 0
                    CustTotUnits(I) = 0
                    CustTotValue(I) = 0
                Next
                LinesPrinted = 0
                ' Under SortOption 2 the group count restarts for each customer.
                If SortByGroup And (SortOption = 2) Then GroupsPrinted = 0
            End If
            ' Clearing sLastItem forces an item break on the next item check.
            sLastItem = ""
            UseMediumGrey = -1
        End If
    End Sub
    Private Sub CheckMatchingItem()
        sCrtItem = sCrtItemHandle

        If sCrtItem <> sLastItem Then
            If sLastItem <> "" Then
                If SortByGroup Then
                    If SortOption = 5 Then
                        LastCatgyForGroup = -1
                        PrintGroupTotals()
                        LastCatgyForGroup = 0
                    End If
                End If
                PrintItemTotals()
            End If
            If Not PrtCancelled Then
                ' With sort option 6 and summarised groups, no item heading or page handling takes
                ' place.
                If SortOption = 6 And SummariseGroups Then

                Else
                    If TotLines >= RptLines - 10 Then
                        NewPage = -1
                        NeedHdg = 0
                    End If
                    ' For options 4 and 5, each item after the first starts a new page with page
                    ' numbering restarted.
                    If NewPageFlag Then
                        If SortOption = 4 Or SortOption = 5 Then
                            If SomethingPrinted Then
                                PageNbr = 0
                                NewPage = -1
                                NeedHdg = -1
                            End If
                        End If
                    End If
                    If NeedHdg Or NewPage Then
                        DoNewPage()
                    End If
                    If sThisUser <> "Quillmere" Then
                        ' The leading apostrophe makes Excel store the item code as text, so a
                        ' code such as 007 keeps its zeros.
                        If SortOption = 4 And ExcludeCustomers Then
                            XLWS.Cells(XLRow, "A").Value = "'" & sCrtItemCode
                            XLWS.Cells(XLRow, "B").Value = sCrtItemName
                        Else
                            If SortOption = 6 Then
                                ' Option 6 indents the item code by three spaces without bold. The
                                ' row is advanced only when customers are included, so with
                                ' ExcludeCustomers the next write lands on the same row.
                                XLWS.Cells(XLRow, "A").Value = Space(3) & sCrtItemCode
                                XLWS.Cells(XLRow, "B").Value = sCrtItemName
                                If ExcludeCustomers Then
                                Else
                                    XLRow += 1
                                End If
                            Else
                                XLWS.Cells(XLRow, "A").Font.Bold = True
                                XLWS.Cells(XLRow, "B").Font.Bold = True
                                XLWS.Cells(XLRow, "A").Value = "'" & sCrtItemCode
                                XLWS.Cells(XLRow, "B").Value = sCrtItemName
                                XLRow += 1
                            End If
                        End If
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                        XLWS.Cells(XLRow, "B").Font.Bold = False
                    End If
                End If
                sLastItem = sCrtItem
                For I = 1 To 12
                    ColTotUnits(I) = 0
                    ColTotValue(I) = 0
                    ItemTotUnits(I) = 0
                    ItemTotValue(I) = 0
                Next
                LinesPrinted = 0
                If SortByGroup And (SortOption = 2) Then GroupsPrinted = 0
            End If
            ' Clearing sLastCust forces a customer break on the next customer check.
            sLastCust = ""
            UseMediumGrey = -1
        End If
    End Sub
    Private Sub CheckMatchingSaleperson()
        sCrtSalesPerson = sXSalesPerson
        If sCrtSalesPerson <> sLastSalesperson Then
            If sLastSalesperson <> "" Then
                If SortByGroup Then
                    If SortOption = 2 Then
                        LastCatgyForGroup = -1
                        PrintGroupTotals()
                        LastCatgyForGroup = 0
                    End If
                End If
                ' Customer totals are printed before the salesperson totals because customers sit
                ' inside each salesperson.
                PrintCustTotalFigs()
                PrintSalespersonTotalFigs()
            End If
            If Not PrtCancelled Then
                If SortOption = 3 And SummariseGroups Then
                Else
                    If NewPageFlag And (SortOption < 3) Then
                        If SomethingPrinted Then DoNewPage()
                    End If
                    If sThisUser <> "Quillmere" Then

                        XLWS.Cells(XLRow, "A").Font.Bold = True
                        XLWS.Cells(XLRow, "A").Value = UCase(sCrtSalesPerson)
                        XLRow += 1
                        XLWS.Cells(XLRow, "A").Font.Bold = False
                    End If
                End If
                ' Customer totals are zeroed along with the salesperson totals, so the first
                ' customer under the new salesperson starts from zero.
                sLastSalesperson = sCrtSalesPerson
                For I = 1 To 12
                    ColTotUnits(I) = 0
                    ColTotValue(I) = 0
                    CustTotUnits(I) = 0
                    CustTotValue(I) = 0
                    SalesPersonTotUnits(I) = 0
                    SalesPersonTotValue(I) = 0
                Next
                LinesPrinted = 0
                If SortByGroup And (SortOption = 2) Then GroupsPrinted = 0
            End If
            ' Both inner keys are cleared, so the next customer and item checks each report a
            ' change.
            sLastCust = ""
            sLastItem = ""
            UseMediumGrey = -1
        End If
    End Sub
    ''' <summary>
    ''' The underline starts at column C only for CSDMI without summarised groups, and at column B
    ''' in every other case. It runs along the bottom edge of the row above XLRow, out to sRightCol.
    ''' </summary>
    Private Sub DrawExcelLine()
        If RptNo = "CSDMI" Then
            If SummariseGroups Then
                sX = "B"
            Else
                sX = "C"
            End If
        Else
            sX = "B"
        End If
        With XLWS
            .Range(.Cells(XLRow - 1, sX), .Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End With
        ' The shading is applied to the current row once, and then NeedRGB is cleared so it is not
        ' applied to the next row.
        If NeedRGB Then
            XLWS.Range(XLWS.Cells(XLRow, sX), XLWS.Cells(XLRow, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            NeedRGB = False
        End If
    End Sub
    ''' <summary>
    ''' The TotLines argument is ignored; the routine only moves XLRow down, which leaves one empty
    ''' row.
    ''' </summary>
    Private Sub PrintaBlankLine(ByRef TotLines As Object)
        XLRow += 1
    End Sub
End Module
