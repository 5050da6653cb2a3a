' Writes a labour summary block for one salesperson into the sales report's Excel worksheet. For
' up to three labour kinds, totals for the given salesperson index are read from the LABTotal,
' LAB0Total and LABPSTotal arrays into the shared Tot* variables. Each kind is passed to
' PrintSPDetails as its own row, and the kinds are then summed into a Total row. The Image* flags,
' XLRow and TempTotal are shared module state. The flags must be set before the call, and they are
' cleared at the end.
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Math
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.Header
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports System.Reflection
Imports LordaRen.ExtendedMethods
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Deployment.Application

Partial Module ReportSPSales


#Region " PRINT IMAGE TEXT GROUP "

    'Labour summary for the current salesperson
    Private Sub PrintImageTextSPTotals(ByRef TotSPersons As Object)
        'Print totals if there was something to print
        If ImageLAB Or ImageLAB0 Or ImageLABPS Then
            ' The heading is written only when at least one labour kind is flagged. Bold is
            ' switched off again on the next row so the detail rows print plain.
            XLWS.Cells(XLRow, "A").Font.Bold = True
            XLWS.Cells(XLRow, "A") = sCurrentSPerson & " - Labour Summary"
            XLRow += 1
            XLWS.Cells(XLRow, "A").Font.Bold = False
        End If
        ' TempTotal collects six columns across the kinds. Columns 1 to 3 hold month sales, cost
        ' and quantity, and columns 4 to 6 hold the TotSales, TotCost and TotQtySold figures.
        For i = 1 To 6
            TempTotal(i) = 0
        Next
        For ImageSub = 1 To 3 'For Labour
            ' Okay is reset on each pass, so a kind whose flag is off prints nothing. A flagged
            ' kind prints only when its sales figure is above zero.
            Okay = False
            If ImageSub = 1 And ImageLAB Then
                sCurrentItemCode = V
                sCurrentItemName = LABName
                TotSales = LABTotal(TotSPersons, 4)
                TotCost = LABTotal(TotSPersons, 5)
                TotProfit = TotSales - TotCost
                TotQtySold = LABTotal(TotSPersons, 6)
                TotMthSales = LABTotal(TotSPersons, 1)
                TotMthCost = LABTotal(TotSPersons, 2)
                TotMthProfit = TotMthSales - TotMthCost
                TotMthQtySold = LABTotal(TotSPersons, 3)
                TotMthFreight = 0
                BudgetMth = 0
                BudgetYtd = 0
                If TotSales > 0 Then Okay = True
                ' Assigning rather than adding gives the same result here because TempTotal was
                ' zeroed just above.
                For I = 1 To 6
                    TempTotal(I) = LABTotal(TotSPersons, I)
                Next
            ElseIf ImageSub = 2 And ImageLAB0 Then
                sCurrentItemCode = "LAB-0"
                sCurrentItemName = LAB0Name
                TotSales = LAB0Total(TotSPersons, 4)
                TotCost = LAB0Total(TotSPersons, 5)
                TotProfit = TotSales - TotCost
                TotQtySold = LAB0Total(TotSPersons, 6)
                TotMthSales = LAB0Total(TotSPersons, 1)
                TotMthCost = LAB0Total(TotSPersons, 2)
                TotMthProfit = TotMthSales - TotMthCost
                TotMthQtySold = LAB0Total(TotSPersons, 3)
                TotMthFreight = 0
                BudgetMth = 0
                BudgetYtd = 0
                If TotSales > 0 Then Okay = True
                For I = 1 To 6
                    ' Amounts are added even when this kind is not printed. A kind with zero sales
                    ' but some cost therefore still lowers the Total row's profit.
                    TempTotal(I) = TempTotal(I) + LAB0Total(TotSPersons, I)
                Next
            ElseIf ImageSub = 3 And ImageLABPS Then
                sCurrentItemCode = "LAB-PS"
                sCurrentItemName = LABPSName
                TotSales = LABPSTotal(TotSPersons, 4)
                TotCost = LABPSTotal(TotSPersons, 5)
                TotProfit = TotSales - TotCost
                TotQtySold = LABPSTotal(TotSPersons, 6)
                TotMthSales = LABPSTotal(TotSPersons, 1)
                TotMthCost = LABPSTotal(TotSPersons, 2)
                TotMthProfit = TotMthSales - TotMthCost
                TotMthQtySold = LABPSTotal(TotSPersons, 3)
                TotMthFreight = 0
                BudgetMth = 0
                BudgetYtd = 0
                If TotSales > 0 Then Okay = True
                For I = 1 To 6
                    TempTotal(I) = TempTotal(I) + LABPSTotal(TotSPersons, I)
                Next
            End If

            ' ImageTextType is SP-LINE for the detail rows and SP-TOT for the Total row, and it is
            ' cleared on exit.
            ImageTextType = "SP-LINE"
            If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen, sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit, TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo, NewSPerson, SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
        Next

        If ImageLAB Or ImageLAB0 Or ImageLABPS Then
            Okay = False
            sCurrentItemCode = "Total"
            sCurrentItemName = ""
            ' For example, take LAB sales of 100 and LAB-PS sales of 50 with LAB-0 unflagged. Two
            ' detail rows print, and TempTotal(4) gives a Total row showing sales of 150. A Total
            ' row whose summed sales are zero is skipped.
            TotMthSales = TempTotal(1)
            TotSales = TempTotal(4)
            TotMthCost = TempTotal(2)
            TotCost = TempTotal(5)
            TotMthProfit = TotMthSales - TotMthCost
            TotProfit = TotSales - TotCost
            TotMthQtySold = TempTotal(3)
            TotQtySold = TempTotal(6)
            If TotSales > 0 Then Okay = True
            ImageTextType = "SP-TOT"
            If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen, sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit, TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo, NewSPerson, SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
            ' TempTotal is zeroed again here so no amounts carry over.
            For I = 1 To 6
                TempTotal(I) = 0
            Next
            ' This leaves a blank row after the block.
            XLRow += 1
        End If
        ' Clearing the flags stops the next salesperson's summary from repeating these labour
        ' kinds.
        ImageLAB = 0 : ImageLAB0 = 0 : ImageLABPS = 0 : ImageTextType = ""
    End Sub


#End Region

End Module
