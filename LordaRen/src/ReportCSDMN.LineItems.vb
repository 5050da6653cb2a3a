' Accumulates one sales transaction into a set of parallel row arrays. A row is keyed by item plus
' either customer or ship-to address, and for the SSPMTH report also by salesperson. The shared
' arrays are searched for a matching row, and a new row is appended if none exists. The
' transaction's month is taken from sXDate, and units and sales are added to that month or to
' order totals. When sorting by group, the row's group label is also set. Callers must set the
' module-level item, customer, date and sale-type values before each call.
Imports VB = Microsoft.VisualBasic

Imports System.Data.SqlClient
Imports System.Math

Partial Module ReportCSDMN
    '
    '
    Private Sub UpdateLineItemArray(ByRef UnitsV As Decimal,
                                        ByRef SalesV As Decimal,
                                        ByRef UsingItemGroup As Short,
                                        ByRef TotItemSub As Integer,
                                        ByRef MaxItemSub As Integer,
                                        ByRef CustFirstSub() As Short,
                                        ByRef CustLastSub() As Short,
                                        ByRef ThisID As Integer)
        '
        Try
            ' Zero means "no matching row yet"; resetting it stops a previous call's row from
            ' being reused.
            ArySub = 0

            Dim lngF As Integer = CustFirstSub(CustSub)
            If lngF = 0 Then lngF = 1
            Dim lngL As Integer = CustLastSub(CustSub)
            If lngL = 0 Then lngL = TotArySub
            '
            Dim iMn As Short
            ' ----------------------------------------------------------------------------------------------------
            For I = 1 To TotArySub
                If Not UseShippingAddress Then
                    ' With customers excluded on SSPMTH, a match needs only item and salesperson,
                    ' so every customer's sales of that item by one salesperson merge into a
                    ' single row.
                    If (ExcludeCustomers) And RptNo = "SSPMTH" Then
                        ' if a Stock Sales report by product, you MUST find the entries that match on item and SP Sub
                        If AryItemSPSub(I) = SPSub And AryItemSub(I) = ItemSub Then
                            ArySub = I
                            Exit For
                        End If
                    End If
                    '
                    If AryItemCustSub(I) = CustSub And AryItemSub(I) = ItemSub Then
                        If RptNo = "SSPMTH" Then
                            If AryItemSPSub(I) = SPSub Then
                                ArySub = I
                                Exit For
                            End If
                        Else
                            ArySub = I
                            Exit For
                        End If
                    End If
                Else
                    ' These are the same matching rules, keyed on the ship-to address index
                    ' instead of the customer.
                    If (ExcludeCustomers) And RptNo = "SSPMTH" Then
                        If AryItemSPSub(I) = SPSub And AryItemSub(I) = ItemSub Then
                            ArySub = I
                            Exit For
                        End If
                    End If
                    '
                    If AryItemShipSub(I) = ShipSub And AryItemSub(I) = ItemSub Then
                        If RptNo = "SSPMTH" Then
                            If AryItemSPSub(I) = SPSub Then
                                ArySub = I
                                Exit For
                            End If
                        Else
                            ArySub = I
                            Exit For
                        End If
                    End If
                End If
            Next

            ' ----------------------------------------------------------------------------------------------------

            If ArySub = 0 Then
                ' Every parallel array grows together in steps of 200 so each index names the same
                ' row in all of them. The monthly arrays keep the row as their last dimension
                ' because ReDim Preserve can only resize that one.
                TotArySub = TotArySub + 1
                If TotArySub > MaxArySub Then
                    MaxArySub = MaxArySub + 200
                    ReDim Preserve AryItemSub(MaxArySub)
                    ReDim Preserve AryItemCustSub(MaxArySub)
                    ReDim Preserve AryItemShipSub(MaxArySub)
                    ReDim Preserve AryItemCode(MaxArySub)
                    ReDim Preserve AryItemName(MaxArySub)
                    ReDim Preserve AryItemDescr(MaxArySub)
                    ReDim Preserve AryItemSPSub(MaxArySub)
                    ReDim Preserve AryItemUnits(12, MaxArySub)
                    ReDim Preserve AryItemSales(12, MaxArySub)
                    ReDim Preserve AryItemGroup(MaxArySub)
                    ReDim Preserve AryItemTBox(MaxArySub)
                    ReDim Preserve AryItemAvailable(MaxArySub)
                    ReDim Preserve AryItemSaleType(MaxArySub)
                    ReDim Preserve AryItemOrderUnits(MaxArySub)
                    ReDim Preserve AryItemOrderSales(MaxArySub)
                    ReDim Preserve AryItemTotalSales(MaxArySub)
                End If
                AryItemSub(TotArySub) = ItemSub
                AryItemCustSub(TotArySub) = CustSub
                AryItemShipSub(TotArySub) = ShipSub
                AryItemCode(TotArySub) = sXItemCode
                AryItemName(TotArySub) = sXItemName
                AryItemDescr(TotArySub) = sXInvDescr
                AryItemSPSub(TotArySub) = SPSub
                AryItemTBox(TotArySub) = TBItemSub
                AryItemSaleType(TotArySub) = sCrtSaleType
                ArySub = TotArySub
            End If

            ' A customer's first row is recorded only while still zero.
            If CustFirstSub(CustSub) = 0 Then CustFirstSub(CustSub) = ArySub
            If ItemSub > CustLastSub(CustSub) Then CustLastSub(CustSub) = ArySub

            ' A single-digit leading field is zero-padded (3 becomes 03) so the month sits at
            ' fixed positions 4–5 for DMY or 1–2 otherwise. Val stops at the slash if the month
            ' itself is one digit.
            N = InStr(sXDate, "/")
            If N = 2 Then sXDate = "0" & sXDate
            If WinDateFormat = "DMY" Then
                iMn = Val(Mid(sXDate, 4, 2))
            Else
                iMn = Val(Mid(sXDate, 1, 2))
            End If

            ' added to allow for different types of transactions - orders
            If sCrtSaleType = "INV" Then
                AryItemUnits(iMn, ArySub) = AryItemUnits(iMn, ArySub) + UnitsV
                AryItemSales(iMn, ArySub) = AryItemSales(iMn, ArySub) + SalesV
                AryItemTotalSales(ArySub) = AryItemTotalSales(ArySub) + SalesV
            Else
                AryItemOrderUnits(ArySub) = AryItemOrderUnits(ArySub) + UnitsV
                AryItemOrderSales(ArySub) = AryItemOrderSales(ArySub) + SalesV
            End If

            If SortByGroup = True Then
                ' A customer group wins over an item group; the item list is used only when
                ' UsingCustGroup is zero.
                If UsingCustGroup <> 0 Then AryItemGroup(ArySub) = sXCustList Else If UsingItemGroup <> 0 Then AryItemGroup(ArySub) = sXItemList
                If AryItemGroup(ArySub) = "" Then
                    ' For any other SortOption, sX keeps whatever value it already held.
                    If SortOption = 3 Or SortOption = 5 Then sX = GroupDefinitionCustomer
                    If SortOption = 2 Or SortOption = 6 Then sX = GroupDefinitionItem
                    AryItemGroup(ArySub) = " Blank " & sX
                End If
            End If
        Catch ex As Exception
            ' The error is not rethrown; ExitOkay set to False is how the caller learns the update
            ' failed.
            N = MsgBox("Found a problem in the Update loop - Item Code = " & sXItemCode)
            ExitOkay = False
        End Try
    End Sub
End Module
