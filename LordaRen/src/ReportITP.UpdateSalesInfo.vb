Partial Module ReportITP

    ''' <summary>
    ''' Walks the invoice lines held in the Invce arrays and folds each one into a row of the
    ''' parallel Itm arrays. For each line it finds the stock item, works out the customer and item
    ''' group, searches for an existing row with the same key for the current report and options, or
    ''' appends one, then adds the line's amounts to it. Customer, shipping address, invoice number,
    ''' date, location and currency are read from module state that this method mostly does not set.
    ''' </summary>
    Private Sub ITP_UpdateSalesInfo()

        ' Okay is shared module state that PrintGroupHeading also sets, so nothing is added unless
        ' it is nonzero on entry.
        If Okay = 0 Then Exit Sub

        ' The invoice arrays are used from index 1, so a TotInvceSub of zero adds nothing.
        For LineSub = 1 To TotInvceSub 'Loop for each invoice line.

            sXItemCode = InvceItemCode(LineSub)
            ' The longest code is measured before the item lookup, so codes of items that are not
            ' found or are excluded still widen it.
            L = Len(sXItemCode)
            If L > LongestItemCode Then LongestItemCode = L
            ' The name is cut to RptItemNameLen characters.
            sXItemName = Left$(InvceItemName(LineSub), RptItemNameLen)
            ' Reset on every line so that an XItemListNbr other than 1, 2 or 3 leaves the line
            ' with group 0.
            ItemGroupID = 0

            'Locate each stock item.
            XItemUID = InvceItemUID(LineSub)
            ' A result below 1 means no match, and the line is skipped at FF with nothing added.
            ItemSub = BinarySearch(InvItemUID, XItemUID, [TotItemSub])
            If ItemSub < 1 Then GoTo FF     'did not find stock item.
            ' UCase makes the test case-insensitive and InStr matches anywhere, so a Field3 of
            ' "Exclude - old stock" also skips the item.
            If InStr(UCase$(InvItemField3(ItemSub)), "EXCLUDE") > 0 Then
                GoTo FF                                             'exclude this item
            End If

            ' Items that are found and not excluded are marked with -1, the numeric form of True.
            InvItemFound(ItemSub) = -1
            L = Len(sXItemCode)
            If L > LongestItemCode Then LongestItemCode = L


            ' XItemListNbr chooses which of the three item lists supplies the item group.
            If XItemListNbr = 1 Then ItemGroupID = InvItemList1ID(ItemSub)
            If XItemListNbr = 2 Then ItemGroupID = InvItemList2ID(ItemSub)
            If XItemListNbr = 3 Then ItemGroupID = InvItemList3ID(ItemSub)


            'Find the customer group. -----------------------------------------------------------------

            If FilterByCustGroup = 0 And ReportByCustGroup = 0 Then XGroupID = 0
            If RptNo = "ITSCIT" Then GoTo CG1
CG1:
            If RptNo = "ITSITM" Then GoTo CG2
CG2:
            ' ITSCIT uses the customer group when filtering or reporting by it, but ITSITM only
            ' when reporting by it. XGroupID is taken from CustGroupID, which is set before this
            ' method runs.
            If (RptNo = "ITSCIT" And (FilterByCustGroup Or ReportByCustGroup)) _
            Or (RptNo = "ITSITM" And ReportByCustGroup) Then '-------------------------------------------------------- foll is for customer group.
                XGroupID = CustGroupID
                ' sListType is set to "C" before GetListText is called, and sGroupName is then
                ' used as this group's name.
                sListType = "C"
                GetListText(XGroupID, sGroupName, TotListSub, GroupNameLen)
                sCrtCustGroup = sGroupName
                CustGroupSub = 0
                ' A linear search over the known customer groups, where the first match wins and 0
                ' means the group is new.
                For I = 1 To TotCustGroupSub
                    If AryCustGroupID(I) = XGroupID Then CustGroupSub = I : Exit For
                Next I
                ' A new group is appended. Capacity grows 30 at a time, so the 31st group in a
                ' capacity of 30 raises it to 60, and ReDim Preserve keeps the entries already
                ' stored.
                If CustGroupSub = 0 Then
                    TotCustGroupSub = TotCustGroupSub + 1
                    If TotCustGroupSub > MaxCustGroupSub Then
                        MaxCustGroupSub = MaxCustGroupSub + 30
                        ReDim Preserve AryCustGroupID(0 To MaxCustGroupSub)
                        ReDim Preserve AryCustGroupName(0 To MaxCustGroupSub)
                    End If
                    AryCustGroupID(TotCustGroupSub) = XGroupID
                    AryCustGroupName(TotCustGroupSub) = sGroupName
                    CustGroupSub = TotCustGroupSub
                End If
            End If



            '---------------------------------------Find the item group. -----------------------------------------------------------------

            If (RptNo = "ITSITM" And (FilterByItemGroup Or ReportByItemGroup)) _
            Or (RptNo = "ITSVOL" And (FilterByItemGroup Or ReportByItemGroup Or SortByGroup)) _
            Or (RptNo = "ITSCIT" And ReportByItemGroup) Then
                XGroupID = ItemGroupID
                sListType = "I"
                GetListText(XGroupID, sGroupName, TotListSub, GroupNameLen)
                sCrtItemGroup = sGroupName

                ' The same first-match search as for customer groups, except that capacity grows
                ' 20 at a time.
                ItemGroupSub = 0
                For I = 1 To TotItemGroupSub
                    If AryItemGroupID(I) = XGroupID Then ItemGroupSub = I : Exit For
                Next I
                If ItemGroupSub = 0 Then
                    TotItemGroupSub = TotItemGroupSub + 1
                    If TotItemGroupSub > MaxItemGroupSub Then
                        MaxItemGroupSub = MaxItemGroupSub + 20
                        ReDim Preserve AryItemGroupID(0 To MaxItemGroupSub)
                        ReDim Preserve AryItemGroupName(0 To MaxItemGroupSub)
                    End If
                    AryItemGroupID(TotItemGroupSub) = XGroupID
                    AryItemGroupName(TotItemGroupSub) = sGroupName
                    ItemGroupSub = TotItemGroupSub
                    sCrtItemGroup = sGroupName
                End If
            End If


            ' While lists are loading for ITSITM, named items pass their group name to
            ' ITP_AddGroupName when location or item group options are on. AlreadyAdded is cleared
            ' before each call.
            If RptNo = "ITSITM" Then
                If LoadingLists Then
                    If sXItemName <> "" Then
                        AlreadyAdded = 0
                        If SummariseByLocn Or FilterByItemGroup Or ReportByItemGroup Then
                            sListType = "I"
                            ITP_AddGroupName()
                        End If
                    End If
                End If
            End If


            ' Lines with an empty item code add no amounts, even though their item was already
            ' marked as found above.
            If sXItemCode <> "" Then

                ' Profit is sales excluding tax less cost of sales, so sales of 100 and a cost of
                ' 60 give 40.
                TotSales = InvceExclSales(LineSub)
                TotCost = InvceCOS(LineSub)
                TotProfit = TotSales - TotCost
                XGSTAmt = InvceGST(LineSub)
                TotGST = InvceGST(LineSub)

                ' For a foreign line that is not converted, profit uses the foreign amount
                ' excluding tax while TotSales stays local. GST is the foreign amount including
                ' tax less the amount excluding it: 110 less 100 gives 10.
                If sCrtForeignCode <> "" And Not ConvertToLocal Then

                    ForeignInclAmt = InvceForeignInclAmt(LineSub)
                    ForeignExclAmt = InvceForeignExclAmt(LineSub)
                    TotProfit = ForeignExclAmt - TotCost
                    XGSTAmt = ForeignInclAmt - ForeignExclAmt
                    TotGST = XGSTAmt

                End If

                XQty = InvceQty(LineSub)
                ' A positive quantity on negative sales is negated so that credits reduce units:
                ' sales of -50 with a quantity of 2 give -2. A negative quantity on positive sales
                ' is left as it is.
                If TotSales < 0 And XQty > 0 Then XQty = -XQty
                TotQtySold = XQty
                If RptNo = "ITSITM" Then
                    ' With CustSub and ShipSub at 0, lines for the same item from different
                    ' customers share one row. The customer totals at the end then go into entry
                    ' 0.
                    If ItemTotalsOnly Or SummariseByLocn Then
                        CustSub = 0 : ShipSub = 0
                    End If
                End If

                ITSub = 0
                ' Merging customers drops the customer from the key in every report.
                If MergeCustomers Then CustSub = 0


                ' Searches the existing rows for one whose key matches this line. The first match
                ' sets ITSub, and 0 means a new row is appended below.
                If (RptNo = "ITSCIT") Or (RptNo = "ITSVOL") Or (RptNo = "SCSHIP") Then
                    '-------------------------------------------------------------------------------------------------------------------------
                    ITSub = 0
                    For ArySub = 1 To TotArySub
                        ' When no filter row matches, the loop still goes on to the checks below
                        ' for the same row.
                        If FilterByCustGroup Then
                            If ItmCustomListCustID(ArySub) = CustGroupID And ItmItemSub(ArySub) = ItemSub Then
                                If ItmCustSub(ArySub) = CustSub Then
                                    ITSub = ArySub : Exit For
                                End If
                            End If
                        End If

                        If ReportByCustGroup Then

                            If SelectIdentifiers Then

                                ' Each letter in the customer's identifier string maps to an index
                                ' by Asc minus 64, so "A" gives 1 and "C" gives 3.
                                sXIdents = DT_CustIdents(CustSub)
                                If sXIdents <> "" Then
                                    For I = 1 To Len(sXIdents)
                                        sX = Mid$(sXIdents, I, 1)
                                        N = Asc(sX) - 64 'Account for first character being A
                                        ' Every selected identifier overwrites sXIdentName and
                                        ' CustGroupID, so when no row matches, the last selected
                                        ' letter is the one kept on a new row.
                                        If IDFSelected(N) Then sXIdentName = IDFDescr(N) : CustGroupID = N
                                        If IDFSelected(N) AndAlso ItmCustIdent(ArySub) = sXIdentName And ItmItemSub(ArySub) = ItemSub Then
                                            ' This Exit For leaves only the letter loop; the test
                                            ' after the loop then leaves the row loop.
                                            ITSub = ArySub : Exit For
                                        End If
                                    Next I
                                    If ITSub > 0 Then Exit For
                                End If

                                ' Identifier entry 0 is matched by item group when reporting by
                                ' item group, and otherwise by item.
                                If IDFSelected(0) Then
                                    If ReportByItemGroup Then
                                        If ItmCustIdent(ArySub) = IDFDescr(0) And ItmCustomListItemID(ArySub) = ItemGroupID Then
                                            ITSub = ArySub : Exit For
                                        End If
                                    Else
                                        If ItmCustIdent(ArySub) = IDFDescr(0) And ItmItemSub(ArySub) = ItemSub Then
                                            ITSub = ArySub : Exit For
                                        End If
                                    End If
                                End If
                                ' With identifiers selected, the group-based matches below are
                                ' never tried.
                                Continue For
                            End If

                            If ReportByItemGroup Then
                                ' With group totals only, the item is left out of the key, so
                                ' every item in the same customer and item group pair shares one
                                ' row.
                                If GroupTotalsOnly Then
                                    If ItmCustomListCustID(ArySub) = CustGroupID And ItmCustomListItemID(ArySub) = ItemGroupID Then
                                        ITSub = ArySub : Exit For
                                    End If
                                Else

                                    If ItmCustomListCustID(ArySub) = CustGroupID And ItmCustomListItemID(ArySub) = ItemGroupID _
                                    And ItmItemSub(ArySub) = ItemSub Then
                                        ITSub = ArySub : Exit For
                                    End If
                                End If

                            Else
                                If ItmCustomListCustID(ArySub) = CustGroupID And ItmItemSub(ArySub) = ItemSub Then
                                    ITSub = ArySub : Exit For
                                End If
                            End If

                        Else

                            ' Without customer grouping, ITSVOL keys on item group and item, while
                            ' ITSCIT and SCSHIP key on item group and customer.
                            If ReportByItemGroup Or (SortByGroup And RptNo = "ITSVOL") Then
                                If RptNo = "ITSVOL" Then
                                    If ItmCustomListItemID(ArySub) = ItemGroupID And ItmItemSub(ArySub) = ItemSub Then
                                        ITSub = ArySub : Exit For
                                    End If
                                Else
                                    If ItmCustomListItemID(ArySub) = ItemGroupID And ItmCustSub(ArySub) = CustSub Then
                                        ITSub = ArySub : Exit For
                                    End If
                                End If

                            Else

                                ' With shipping addresses, rows are kept per address and either
                                ' per invoice, by number and date, or per item.
                                If UseShippingAddress Then
                                    If ItmShipSub(ArySub) = ShipSub Then
                                        If InvoiceTotalsOnly Then
                                            If ItmInvNo(ArySub) = sXInvNo And ItmInvDate(ArySub) = sXDate Then
                                                ITSub = ArySub : Exit For
                                            End If
                                        Else
                                            If ItmItemSub(ArySub) = ItemSub Then
                                                ITSub = ArySub : Exit For
                                            End If
                                        End If
                                    End If
                                Else

                                    ' CustSub is already 0 here, so only the item decides the row.
                                    If MergeCustomers Then
                                        If ItmItemSub(ArySub) = ItemSub Then
                                            ITSub = ArySub : Exit For
                                        End If
                                    Else

                                        If ItmCustSub(ArySub) = CustSub Then
                                            ' With invoice totals only, all items on one invoice
                                            ' for the customer share a row.
                                            If InvoiceTotalsOnly Then
                                                If ItmInvNo(ArySub) = sXInvNo And ItmInvDate(ArySub) = sXDate Then
                                                    ITSub = ArySub : Exit For
                                                End If
                                            Else
                                                ' When a date or invoice number column is shown,
                                                ' each invoice keeps its own row per item.
                                                If InclDate Or InclInvNo Then
                                                    If ItmInvNo(ArySub) = sXInvNo And ItmInvDate(ArySub) = sXDate Then
                                                        If ItmItemSub(ArySub) = ItemSub Then
                                                            ITSub = ArySub : Exit For
                                                        End If
                                                    End If
                                                Else
                                                    If RptNo = "ITSVOL" Then
                                                        ' With one line per customer, the customer's first
                                                        ' row matches whatever the item, so all of that
                                                        ' customer's items add into it.
                                                        If OneLinePerCustomer Then
                                                            ITSub = ArySub : Exit For
                                                        Else
                                                            If ItmItemSub(ArySub) = ItemSub Then
                                                                ITSub = ArySub : Exit For
                                                            End If
                                                        End If
                                                    Else
                                                        If ItmItemSub(ArySub) = ItemSub Then
                                                            ITSub = ArySub : Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Next ArySub
                End If


                '-----------------------------------------------------------------------------------------------------------------------
                If RptNo = "ITSITM" Then
                    ' ITSITM searches its own way. FilterByItemGroup is tested first and, when it
                    ' finds no match, the option checks below run for the same row.
                    ITSub = 0
                    For ArySub = 1 To TotArySub

                        If FilterByItemGroup Then
                            If ItmCustomListItemID(ArySub) = ItemGroupID And ItmItemSub(ArySub) = ItemSub Then
                                ITSub = ArySub : Exit For
                            End If
                        End If


                        If ReportByItemGroup Then

                            ' With both groupings and group totals only, the item is left out of
                            ' the key.
                            If ReportByCustGroup Then
                                If GroupTotalsOnly Then
                                    If ItmCustomListItemID(ArySub) = ItemGroupID And ItmCustomListCustID(ArySub) = CustGroupID Then
                                        ITSub = ArySub : Exit For
                                    End If
                                Else
                                    If ItmCustomListItemID(ArySub) = ItemGroupID And ItmCustomListCustID(ArySub) = CustGroupID _
                                    And ItmItemSub(ArySub) = ItemSub Then
                                        ITSub = ArySub : Exit For
                                    End If
                                End If
                            Else
                                ' Item grouping alone keys on item group and customer, so each
                                ' customer keeps a separate row within a group.
                                If ItmCustomListItemID(ArySub) = ItemGroupID And ItmCustSub(ArySub) = CustSub Then
                                    ITSub = ArySub : Exit For
                                End If
                            End If

                        Else

                            If ReportByCustGroup Then
                                If ItmItemSub(ArySub) = ItemSub And ItmCustomListCustID(ArySub) = CustGroupID Then
                                    ITSub = ArySub : Exit For
                                End If
                            Else

                                ' Location modes key on location and item, and the customer is not
                                ' part of the key.
                                If SortByLocation Or SummariseByLocn Then
                                    If ItmLocationUID(ArySub) = XLocationUID And ItmItemSub(ArySub) = ItemSub Then
                                        ITSub = ArySub : Exit For
                                    End If
                                Else

                                    If UseShippingAddress Then
                                        If ItmShipSub(ArySub) = ShipSub Then
                                            If InvoiceTotalsOnly Then
                                                If ItmItemSub(ArySub) = ItemSub And ItmInvNo(ArySub) = sXInvNo And ItmInvDate(ArySub) = sXDate Then
                                                    ITSub = ArySub : Exit For
                                                End If
                                            Else
                                                If ItmItemSub(ArySub) = ItemSub Then
                                                    ITSub = ArySub : Exit For
                                                End If
                                            End If
                                        End If

                                    Else

                                        If ItmCustSub(ArySub) = CustSub Then
                                            If (InclDate Or InclInvNo) Then
                                                If ItmInvNo(ArySub) = sXInvNo And ItmInvDate(ArySub) = sXDate Then
                                                    If ItmItemSub(ArySub) = ItemSub Then
                                                        ITSub = ArySub : Exit For
                                                    End If
                                                End If
                                            Else

                                                If ItmItemSub(ArySub) = ItemSub Then
                                                    ITSub = ArySub : Exit For
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Next ArySub

                End If

                If RptNo = "ITSITM" Then
                    ' With the invoice number shown in ITSITM, any match found is dropped, so
                    ' every invoice line gets a new row.
                    If InclInvNo Then ITSub = 0
                End If


line13000:

                '-----------------------------------------------------------------------------------------------------------------------
                If ITSub = 0 Then
                    ' Appends a row. Capacity grows 200 at a time, and every Itm array must be
                    ' resized together so that they stay parallel, so a new Itm array needs its
                    ' own ReDim here.
                    TotArySub = TotArySub + 1
                    If TotArySub > MaxArySub Then

                        MaxArySub = MaxArySub + 200
                        ReDim Preserve ItmCustSub(0 To MaxArySub)
                        ReDim Preserve ItmItemSub(0 To MaxArySub)
                        ReDim Preserve ItmShipSub(0 To MaxArySub)
                        ReDim Preserve ItmShipCustSub(0 To MaxArySub)
                        ReDim Preserve ItmInvNo(0 To MaxArySub)
                        ReDim Preserve ItmInvDate(0 To MaxArySub)
                        ReDim Preserve ItmJob(0 To MaxArySub)
                        ReDim Preserve ItmSales(0 To MaxArySub)
                        ReDim Preserve ItmCost(0 To MaxArySub)
                        ReDim Preserve ItmProfit(0 To MaxArySub)
                        ReDim Preserve ItmGST(0 To MaxArySub)
                        ReDim Preserve ItmQtySold(0 To MaxArySub)

                        ReDim Preserve ItmTotalInvTax(0 To MaxArySub)

                        ReDim Preserve ItmCustomListCustID(0 To MaxArySub)
                        ReDim Preserve ItmCustomListItemID(0 To MaxArySub)
                        ReDim Preserve ItmCustGroupSub(0 To MaxArySub)
                        ReDim Preserve ItmItemGroupSub(0 To MaxArySub)
                        ReDim Preserve ItmCustIdent(0 To MaxArySub)
                        ReDim Preserve ItmForeignCode(0 To MaxArySub)
                        ReDim Preserve ItmForeignInclSales(0 To MaxArySub)
                        ReDim Preserve ItmForeignExclSales(0 To MaxArySub)
                        ReDim Preserve ItmLocationUID(0 To MaxArySub)
                        ReDim Preserve ItmMerged(0 To MaxArySub)
                        ReDim Preserve ItmStatus(0 To MaxArySub)
                        ReDim Preserve ItmCustomerVolume(0 To MaxArySub)
                        ReDim Preserve ItmInvoiceType(0 To MaxArySub)
                    End If
                    ITSub = TotArySub
                End If

                ' Key and descriptive fields are overwritten, so on a row that merges several
                ' lines they hold the values of the last line added.
                ItmCustSub(ITSub) = CustSub
                ItmItemSub(ITSub) = ItemSub
                ItmShipSub(ITSub) = ShipSub
                ItmShipCustSub(ITSub) = ShipCustSub
                ItmInvNo(ITSub) = sXInvNo

                ItmInvDate(ITSub) = sXDate
                ItmJob(ITSub) = ""
                ' Amounts accumulate, so a row matched by two lines with sales of 100 and 50 holds
                ' 150.
                ItmSales(ITSub) += TotSales
                ItmCost(ITSub) += TotCost
                ItmProfit(ITSub) += TotProfit
                ItmGST(ITSub) += TotGST
                ItmQtySold(ITSub) += TotQtySold
                ItmForeignCode(ITSub) = sCrtForeignCode
                ItmForeignInclSales(ITSub) += ForeignInclAmt
                ItmForeignExclSales(ITSub) += ForeignExclAmt
                ItmLocationUID(ITSub) = XLocationUID
                ItmMerged(ITSub) = 0
                ItmStatus(ITSub) = sXStatus

                ' Invoice tax is overwritten, not added.
                ItmTotalInvTax(ITSub) = TotalTax

                ' A blank invoice type becomes "I", and sCrtInvoiceType keeps that value for the
                ' lines that follow.
                If sCrtInvoiceType = "" Then sCrtInvoiceType = "I"
                ItmInvoiceType(ITSub) = sCrtInvoiceType

                ItmCustomListCustID(ITSub) = CustGroupID
                ItmCustGroupSub(ITSub) = CustGroupSub
                XGroupID = CustGroupID
                ' The identifier name is stored only when identifiers are selected, so otherwise
                ' the row's earlier value stays.
                If SelectIdentifiers Then ItmCustIdent(ITSub) = sXIdentName
                ItmCustomListItemID(ITSub) = ItemGroupID
                ItmItemGroupSub(ITSub) = ItemGroupSub
                XGroupID = ItemGroupID

                If RptNo = "ITSVOL" Then
                    ' N is set to the volume field number before GetVolumeMultiplier is called.
                    ' Volume is quantity times the multiplier: 4 units at 2.5 give 10.
                    N = VolumeFieldNbr
                    GetVolumeMultiplier()
                    TotV = TotQtySold * VolumeMultiplier
                    ItmCustomerVolume(ITSub) += TotV
                End If


                sX = DT_CustName(CustSub)
                sX1 = sCrtCustGroup
                sX2 = sCrtItemGroup

                ' While lists are loading, the group comes from the customer list for ITSCIT and
                ' from the item list for ITSITM and ITSVOL. Any other report passes the item group
                ' set above, with whatever sListType was set last.
                If LoadingLists Then

                    If RptNo = "ITSCIT" Then
                        If XCustListNbr = 1 Then XGroupID = DT_CustList1ID(CustSub)
                        If XCustListNbr = 2 Then XGroupID = DT_CustList2ID(CustSub)
                        If XCustListNbr = 3 Then XGroupID = DT_CustList3ID(CustSub)
                        sListType = "C"
                    End If
                    If RptNo = "ITSITM" Or RptNo = "ITSVOL" Then
                        If XItemListNbr = 1 Then XGroupID = InvItemList1ID(ItemSub)
                        If XItemListNbr = 2 Then XGroupID = InvItemList2ID(ItemSub)
                        If XItemListNbr = 3 Then XGroupID = InvItemList3ID(ItemSub)
                        sListType = "I"
                    End If
                    ITP_AddGroupName()
                End If


                ' Marks the customer and item as having sales, using -1 for True; an index of 0 is
                ' not marked.
                If CustSub > 0 Then CustomerSalesFound(CustSub) = -1
                If ItemSub > 0 Then ItemSalesFound(ItemSub) = -1

                If SortbySales Then
                    ' The sales total is indexed by GroupSub, which this method does not set.
                    AryGroupSales(GroupSub) += TotSales
                End If

                DT_CustTotSales(CustSub) += TotSales
                ' CDbl turns the stored units into a number before the quantity is added.
                DT_CustTotUnits(CustSub) = CDbl(DT_CustTotUnits(CustSub)) + TotQtySold

                If UseShippingAddress Then
                    ShipAddrTotal(ShipSub) += TotSales
                End If

            End If


' Lines that are skipped jump here, so they add nothing and the loop moves on to the next line.
FF:     Next LineSub


Finished:
        Exit Sub
        Resume Next

    End Sub
End Module
