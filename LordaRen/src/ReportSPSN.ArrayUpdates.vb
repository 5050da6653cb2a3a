' Appends rows to parallel module-level arrays for a salesperson commission report: one invoice or
' payment row, one item row or one salesperson row per call. Each routine raises its running
' count, grows its arrays in blocks once the count passes capacity, and then writes the current
' module-level values at the new index. Invoice rows record the salesperson index held in SPSub,
' which UpdateSalesPersonArray sets. Salesperson commission and GST rates are parsed from free
' notes text.
Option Strict Off
Option Explicit On

Partial Module ReportSPSN



    ' Foreign Currency changes

    ' Arrays and variables for Sales Person + GST


    Private Sub UpdateArray(ByRef XSaleTot As Decimal, ByRef XTax As Decimal, ByRef XFreight As Decimal, ByRef XApplied As Decimal, ByRef ItemTotal1 As Decimal, ByRef ItemTotal2 As Decimal, ByRef ItemComm As Decimal)
        ' The count rises before it is used as the index. When it passes MaxInvSub, every invoice
        ' array grows by 500 together, so the arrays stay the same length.
        TotInvSub = TotInvSub + 1
        If TotInvSub > MaxInvSub Then
            MaxInvSub = MaxInvSub + 500
            ReDim Preserve ArySaleUID(MaxInvSub), ArySPSub(MaxInvSub), AryCustSub(MaxInvSub), AryPmtDate(MaxInvSub), AryPmtAmt(MaxInvSub), AryApplied(MaxInvSub), AryInvDate(MaxInvSub), AryInvNo(MaxInvSub), AryInvAmt(MaxInvSub), AryPONbr(MaxInvSub), AryTax(MaxInvSub), AryFreight(MaxInvSub), AryNet(MaxInvSub), AryItemTotal1(MaxInvSub), AryItemTotal2(MaxInvSub), AryItemComm(MaxInvSub), AryInvType(MaxInvSub), AryInvForeignAmt(MaxInvSub), AryInvForeignPmtAmt(MaxInvSub), AryInvForeignNet(MaxInvSub), AryInvForeignTax(MaxInvSub), AryInvForeignFreight(MaxInvSub), AryInvForeignCode(MaxInvSub), AryInvForeignAmtApplied(MaxInvSub)
        End If

        ' CrtSub is not local, so it still points at the new row after return.
        CrtSub = TotInvSub
        ArySaleUID(CrtSub) = XSaleUID
        ArySPSub(CrtSub) = SPSub
        AryCustSub(CrtSub) = CustSub
        AryPmtDate(CrtSub) = sCrtPmtDate
        AryPmtAmt(CrtSub) = XPmtAmt
        AryApplied(CrtSub) = XApplied
        AryInvDate(CrtSub) = sXInvDate
        AryInvNo(CrtSub) = sCrtInvNo

        AryInvAmt(CrtSub) = XSaleTot
        AryPONbr(CrtSub) = sCrtPONbr
        AryTax(CrtSub) = XTax
        AryFreight(CrtSub) = XFreight
        AryInvForeignAmt(CrtSub) = ForeignTotal
        AryInvForeignPmtAmt(CrtSub) = ForeignPmtAmt
        AryInvForeignTax(CrtSub) = ForeignTax
        AryInvForeignFreight(CrtSub) = ForeignFreight
        AryInvForeignCode(CrtSub) = ForeignCode
        AryInvForeignAmtApplied(CrtSub) = ForeignAmtApplied
        AryInvType(CrtSub) = sCrtType

        ' Basis "P" takes commission on the amount applied, and any other basis takes it on the
        ' invoice total. Tax and freight are removed either way. Example: applied 115, tax 10 and
        ' freight 5 give a net of 100.
        If CommissionBasis = "P" Then
            AryNet(CrtSub) = XApplied - XTax - XFreight
            AryInvForeignNet(CrtSub) = ForeignAmtApplied - ForeignTax - ForeignFreight
        Else
            AryNet(CrtSub) = XSaleTot - XTax - XFreight
            AryInvForeignNet(CrtSub) = ForeignTotal - ForeignTax - ForeignFreight
        End If

        If CommissionSource = "I" Then
            ' Adds rather than assigns, so whatever the slot already holds stays in the sum.
            AryItemTotal1(CrtSub) = AryItemTotal1(CrtSub) + ItemTotal1
            AryItemTotal2(CrtSub) = AryItemTotal2(CrtSub) + ItemTotal2
            AryItemComm(CrtSub) = AryItemComm(CrtSub) + ItemComm
        End If

        ' Only rows with a currency code reach the currency code totals.
        If ForeignCode <> "" Then UpdateSalesCurrencyCodeArray()
    End Sub

    Private Sub UpdateItemArray()
        TotSPNItemSub = TotSPNItemSub + 1
        If TotSPNItemSub > MaxSPNItemSub Then
            MaxSPNItemSub = MaxSPNItemSub + 500
            ReDim Preserve SpcItemUID(MaxSPNItemSub), SpcItemCode(MaxSPNItemSub), SpcItemName(MaxSPNItemSub), SpcItemList1ID(MaxSPNItemSub), SpcItemList2ID(MaxSPNItemSub), SpcItemList3ID(MaxSPNItemSub), SpcItemCommRate(MaxSPNItemSub)
        End If

        SpcItemUID(TotSPNItemSub) = XItemUID
        SpcItemCode(TotSPNItemSub) = sCrtItemCode
        SpcItemName(TotSPNItemSub) = sCrtItemName
        SpcItemList1ID(TotSPNItemSub) = XList1ID
        SpcItemList2ID(TotSPNItemSub) = XList2ID
        SpcItemList3ID(TotSPNItemSub) = XList3ID
        If CommRate > 0 Then
            SpcItemCommRate(TotSPNItemSub) = CommRate
            ' ItemRate keeps distinct rates, and its first zero slot marks the end. A matching
            ' rate stops the loop without adding anything. A new rate fills the first zero slot
            ' and raises NbrRates. If all 20 slots hold other rates, the rate is not recorded.
            For J = 1 To 20 'Just in case, so it doesn't hang up.
                If ItemRate(J) = CommRate Then Exit For
                If ItemRate(J) = 0 Then
                    ItemRate(J) = CommRate
                    NbrRates = NbrRates + 1
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub UpdateSalesPersonArray()
        TotSPSub = TotSPSub + 1
        If TotSPSub > MaxSPSub Then
            MaxSPSub = MaxSPSub + 50
            ReDim Preserve ArySPersonUID(MaxSPSub), ArySPersonName(MaxSPSub), ArySPersonRate(MaxSPSub), ArySPersonGSTRate(MaxSPSub)
        End If

        ' SPSub now holds this salesperson's index, and UpdateArray later stores it with each
        ' invoice row.
        SPSub = TotSPSub
        ArySPersonUID(SPSub) = XItemUID
        ArySPersonName(SPSub) = sCrtSPName

        ' Resetting the rate means a note without the label gives 0, not the previous person's
        ' rate.
        CommRate = 0
        sX = ""
        ' The uppercase search makes the match case-insensitive. The text "SION RATE" also matches
        ' the end of "COMMISSION RATE".
        N = InStr(UCase(sNotesText), "SION RATE")
        If N > 0 Then
            ' Moves to the last of the 9 matched characters. The loop adds one before each read,
            ' so reading starts right after the label.
            N = N + 8
            Do
                N = N + 1
                If N > Len(sNotesText) Then Exit Do
                sChr = Mid(sNotesText, N, 1)
                If sChr = "%" Then Exit Do
                ' Only digits and points are kept, up to a "%". "Rate: 7.5%" gives "7.5". Without
                ' a "%", digits from the rest of the note are joined together.
                If InStr("0123456789.", sChr) <> 0 Then sX = sX & sChr
            Loop
            ' If no digits were found, Val returns 0 for the empty string.
            CommRate = Val(sX)
        End If

        GSTRate = 0
        sX = ""
        N = InStr(UCase(sNotesText), "GST RATE")
        If N > 0 Then
            ' This is the same scan as above, from the last of the 8 characters of "GST RATE".
            N = N + 7
            Do
                N = N + 1
                If N > Len(sNotesText) Then Exit Do
                sChr = Mid(sNotesText, N, 1)
                If sChr = "%" Then Exit Do
                If InStr("0123456789.", sChr) <> 0 Then sX = sX & sChr
            Loop
            ' GST uses the same scan as the commission rate.
            GSTRate = CDec(Val(sX))
        End If

        ArySPersonRate(SPSub) = CDec(CommRate)
        ArySPersonGSTRate(SPSub) = GSTRate
    End Sub

End Module
