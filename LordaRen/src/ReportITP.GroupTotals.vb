' Prints one set of running subtotals (group, foreign-currency, item, identifier or customer) by
' copying it into the shared Tot* fields and calling PrintSummary. After printing, it zeroes the
' set it printed. The caller must set sTotalType and the currency flags first. sTotalType is
' cleared at the end of every call, so it has to be set again before each subtotal.
Imports System.Drawing.Printing
Imports LordaRen.SharedReportFunctions
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Sale
Imports LordaRen.AllCommonStuff
Partial Module ReportITP

#Region "Printing sub-routines"
    ''' <summary>
    ''' Prints group totals only when all amounts share one currency or are converted to local. The
    ''' group totals themselves are not zeroed here. The last group, name and item code are cleared
    ''' either way, so the next row starts a new group.
    ''' </summary>
    Private Sub PrintGroupSummary()
        If ConvertToLocal Or Not MixedGroupCurrencies Then
            TotSales = GroupTotSales
            TotCost = GroupTotCost
            TotProfit = GroupTotProfit
            TotUnits = GroupTotUnits
            TotGST = GroupTotGST
            ' Tells PrintSummary that these are group totals.
            sSummaryType = "GRPT"
            PrintSummary()
        End If
        sLastGroup = "" : sLastName = "" : sLastItemCode = ""
    End Sub
    Private Sub PrintSubTotals()
        Okay = False
        ' ITSCIT always prints, labelled with the last customer's currency. ITSITM prints with no
        ' currency label, and only when amounts are converted or unmixed. Any other RptNo skips
        ' printing.
        If RptNo = "ITSCIT" Then sCrtCurr = sLastCustCurr : Okay = True
        If RptNo = "ITSITM" Then If ConvertToLocal Or Not MixedItemCurrencies Then sCrtCurr = "" : Okay = True
        If Okay Then
            If sTotalType = "FC" Then  ' Foreign
                TotSales = ForeignTotSales
                TotCost = ForeignTotCost
                TotProfit = ForeignTotProfit
                TotUnits = ForeignTotUnits
                TotGST = ForeignTotGST
            ElseIf sTotalType = "G" Then
                TotSales = GroupTotSales
                TotCost = GroupTotCost
                TotProfit = GroupTotProfit
                TotUnits = GroupTotUnits
                TotGST = GroupTotGST
            ElseIf sTotalType = "I" Then
                TotSales = ItemTotSales
                TotCost = ItemTotCost
                TotProfit = ItemTotProfit
                TotUnits = ItemTotUnits
                TotGST = ItemTotGST
            ElseIf sTotalType = "IDF" Then
                TotSales = IdentifierTotSales
                TotCost = IdentifierTotCost
                TotProfit = IdentifierTotProfit
                TotUnits = IdentifierTotUnits
                TotGST = IdentifierTotGST
            Else
                TotSales = CustTotSales
                TotCost = CustTotCost
                TotProfit = CustTotProfit
                TotUnits = CustTotUnits
                TotGST = CustTotGST
            End If

            ' Clears the currency label so it does not carry over to the next summary.
            PrintSummary() : sCrtCurr = ""

            If sTotalType = "FC" Then  ' Foreign
                ForeignTotSales = 0 : ForeignTotCost = 0 : ForeignTotProfit = 0 : ForeignTotUnits = 0 : ForeignTotGST = 0
            ElseIf sTotalType = "G" Then
                GroupTotSales = 0 : GroupTotCost = 0 : GroupTotProfit = 0 : GroupTotUnits = 0 : GroupTotGST = 0
            ElseIf sTotalType = "I" Then
                ItemTotUnits = 0 : ItemTotSales = 0 : ItemTotCost = 0 : ItemTotProfit = 0 : ItemTotGST = 0
            ElseIf sTotalType = "IDF" Then
                IdentifierTotUnits = 0 : IdentifierTotSales = 0 : IdentifierTotCost = 0 : IdentifierTotProfit = 0 : IdentifierTotGST = 0
            Else
                CustTotSales = 0 : CustTotCost = 0 : CustTotProfit = 0 : CustTotUnits = 0 : CustTotGST = 0

            End If
            TotUnits = 0
        Else
            ' When nothing is printed, the column fields are still reset and the line count still
            ' advances by two.
            sColA = SalesCol : sColB = sRightCol : TotLines += 2
        End If
        sTotalType = ""
    End Sub

#End Region

End Module
