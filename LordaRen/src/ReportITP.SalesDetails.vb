' Folds one sale, given by CustSub and the s-prefixed sale fields, into this module's shared
' report state. It records the customer's sale UID and first shipping address. It may swap the
' customer name for the sale's shipping name and file that address once in the parallel Ship
' arrays. It then looks up the customer's list group through GetCustListText, collects identifier
' letters or group names while lists load, and finally sets Okay and SalesFound by RptNo.
' CustGroupID is set before the list-loading step reads it.
Partial Module ReportITP

    Private Sub PrepareSalesDetails()

        ' Okay is tested before it is reset at the end, so here it holds whatever value it was
        ' last given.
        If ClosedSalesOnlyITP And Okay = False Then Return

        ' Item-totals runs of ITSITM skip all per-customer work and go straight to list loading
        ' and the flags.
        If RptNo = "ITSITM" And ItemTotalsOnly Then
        Else
            If DT_CustFirstSaleUID(CustSub) = "" Then
                DT_CustFirstSaleUID(CustSub) = sSaleUID
                If RptNo <> "ITSVOL" Then
                    FirstShipAddr(2) = sShipLine2
                    FirstShipAddr(3) = sShipLine3
                    FirstShipAddr(4) = sShipLine4
                End If
            End If
            ' This is assigned again regardless, so after every call the slot holds the current
            ' sale's UID; the empty test above only decides when FirstShipAddr is captured.
            DT_CustFirstSaleUID(CustSub) = sSaleUID

            sXCustName = DT_CustName(CustSub)

            If (RptNo = "ITSCIT" Or RptNo = "ITSITM" Or RptNo = "SCSHIP") And UseShippingAddress Then
                If MergeCustomers Then
                    ' can not merge customers with different shipping addresses
                Else
                    sXCustName = sShipCustName
                    ShipSub = 0
                    ShipCustSub = 0
                    ' Each card name is compared as stored and, when it has a comma, turned round:
                    ' "Smith, John" gives Mid " John", trimmed to "John", plus Left "Smith", so
                    ' "John Smith".
                    For I = 1 To TotCardSub
                        sX = ""
                        N = InStr(DT_CustName(I), ",")
                        If N > 0 Then sX = LTrim(Mid(DT_CustName(I), N + 1)) & " " & Left(DT_CustName(I), N - 1)
                        If DT_CustName(I) = sXCustName Then ShipCustSub = I
                        If sX = sXCustName Then ShipCustSub = I
                        ' The entries made so far are searched at the matching card, or at the last card
                        ' when no card matches the name.
                        If ShipCustSub > 0 Or I = TotCardSub Then
                            For N = 1 To TotShipSub
                                If InclDebtor Then
                                    If ShipLine1(N) = sXCustName And ShipSaleCustSub(N) = CustSub Then
                                        ShipSub = N
                                        Exit For
                                    End If
                                Else
                                    If ShipLine1(N) = sXCustName Then
                                        ShipSub = N
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        ' With no card match the loop runs to TotCardSub and ShipCustSub stays 0;
                        ' with no cards at all nothing is searched and a new entry is always
                        ' added.
                        If ShipCustSub > 0 Then Exit For
                    Next
                    If ShipSub = 0 Then
                        TotShipSub += 1
                        ' The arrays grow 200 slots at a time, and Preserve keeps the entries
                        ' already filed; all of them grow together so any ShipSub index is valid
                        ' in each.
                        If TotShipSub > MaxShipSub Then
                            MaxShipSub += 200
                            ReDim Preserve ShipLine1(MaxShipSub)
                            ReDim Preserve ShipLine2(MaxShipSub)
                            ReDim Preserve ShipLine3(MaxShipSub)
                            ReDim Preserve ShipLine4(MaxShipSub)
                            ReDim Preserve ShipLine5(MaxShipSub)
                            ReDim Preserve ShipPhone(MaxShipSub)
                            ReDim Preserve ShipContact(MaxShipSub)
                            ReDim Preserve ShipAddrTotal(MaxShipSub)
                            ReDim Preserve ShipShipCustSub(MaxShipSub)
                            ReDim Preserve ShipSaleCustSub(MaxShipSub)
                            ReDim Preserve ShipLineAdded(MaxShipSub)
                        End If
                        ShipSub = TotShipSub
                        ShipLine1(TotShipSub) = sShipCustName
                        ShipLine2(TotShipSub) = sShipLine2
                        ShipLine3(TotShipSub) = sShipLine3
                        ShipLine4(TotShipSub) = sShipLine4
                        ShipShipCustSub(TotShipSub) = ShipCustSub
                        ShipSaleCustSub(TotShipSub) = CustSub
                        ' Contact and phone are filled only when a card matched the shipping name;
                        ' otherwise they are not set here.
                        If ShipCustSub > 0 Then
                            ShipContact(TotShipSub) = AryCustContact(ShipCustSub)
                            ShipPhone(TotShipSub) = AryCustPhone(ShipCustSub)
                        End If
                        ShipLineAdded(TotShipSub) = 0
                    End If
                End If
            End If

            sX = sXCustName

            If SelectIdentifiers Then
                '** no ident totals for lists
            Else
                CustGroupID = 0
                If Not SelectIdentifiers Then
                    ' Only list numbers 1 to 3 pick a group; any other XCustListNbr leaves
                    ' CustGroupID at 0.
                    If XCustListNbr = 1 Then CustGroupID = DT_CustList1ID(CustSub)
                    If XCustListNbr = 2 Then CustGroupID = DT_CustList2ID(CustSub)
                    If XCustListNbr = 3 Then CustGroupID = DT_CustList3ID(CustSub)
                End If
                sListType = "C"
                GetCustListText()
            End If
        End If

        If LoadingLists Then
            If (FilterByCustGroup Or ReportByCustGroup) Then
                If SelectIdentifiers Then
                    sXIdents = DT_CustIdents(CustSub)
                    For I = 1 To Len(sXIdents)
                        sX = Mid(sXIdents, I, 1)
                        Found = False
                        For K = 1 To Len(sXIdentsFound)
                            If Mid(sXIdentsFound, K, 1) = sX Then
                                Found = True : Exit For
                            End If
                        Next
                        If Found = False Then sXIdentsFound &= sX
                        ' Identifier letters map to IDFFound by character code: "A" gives 65 - 64
                        ' = 1, "C" gives 3.
                        N = Asc(sX) - 64
                        IDFFound(N) = True
                    Next
                Else
                    ' CustGroupID is the value found above, or its earlier value when the
                    ' item-totals branch skipped that step.
                    XGroupID = CustGroupID
                    sListType = "C"
                    ITP_AddGroupName()
                End If
            End If
        End If

        Okay = False
        ' Okay ends true only for the report and customer cases below; it is the same flag the
        ' closed-sales test at the top reads.
        If (RptNo = "ITSCIT" Or RptNo = "ITSVOL" Or RptNo = "SCSHIP") And (CustSub > 0) Then
            Okay = True
            If LoadingLists Then SalesFound = True : AryCustFound(CustSub) = True
        End If

        ' ItemTotalsOnly accepts the sale for any report, even when CustSub is 0.
        If (RptNo = "ITSITM" And (CustSub > 0)) Or ItemTotalsOnly Then
            SalesFound = True
            Okay = True
        End If

    End Sub

End Module
