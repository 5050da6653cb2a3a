' Writes the labour summary section of the salesperson sales report into the Excel worksheet in
' XLWS, starting on a new page through DoNewPage. It reads labour totals from module-level arrays:
' the grand arrays GrLABTotal, GrLAB0Total and GrLABPSTotal, and the per-salesperson arrays
' LAB0Total and LABPSTotal, which are indexed by salesperson and then by slot 1 to 6. For each row
' it loads the Tot* module fields, sets sCurrentItemCode, sCurrentItemName and ImageTextType, and
' then calls PrintSPDetails, so those fields must be set before each call. The output has three
' blocks: a company block, one block for each salesperson with labour sales, and a closing totals
' block.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Extensions
Imports MYOB.AccountRight.SDK.Extensions.JobExtension
Imports MYOB.AccountRight.SDK.Queries
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Extensions.InvoiceServiceExtension
Imports System.Data.SqlClient
Imports MYOB.AccountRight.SDK.Validation
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel

Partial Module ReportSPSales

    ''' <summary>
    ''' Slots 1 to 3 of each total array feed the month figures (sales, cost and quantity), and
    ''' slots 4 to 6 feed TotSales, TotCost and TotQtySold. A row prints only when its slot 4 value
    ''' is above zero, so rows with zero or negative sales there are skipped without any output.
    ''' </summary>
    Private Sub PrintImageTextGTTotals()
        ' The page flags and PageNbr are set before DoNewPage is called, so the summary counts
        ' pages from 0 rather than continuing the previous count.
        NewPage = True : NeedHdg = True : PageNbr = 0
        DoNewPage()
        ' Bold is set on column A of the heading row only. After XLRow advances, the cell on the
        ' next row is explicitly set back to normal.
        XLWS.Cells(XLRow, "A").font.bold = True
        XLWS.Cells(XLRow, "A") = "Company Labour Summary"
        XLRow += 1
        XLWS.Cells(XLRow, "A").font.bold = False
        ' These accumulators are not declared in this method, so they are zeroed here before the
        ' company block adds into them.
        For I = 1 To 6
            GrTempTotal(I) = 0
            TempTotal(I) = 0
        Next
        ' ImageSub selects the category for each pass: 1 uses the code held in V, 2 is LAB-0 and 3
        ' is LAB-PS.
        ImageSub = 1
        Do While ImageSub <= 3
            Okay = False
            If ImageSub = 1 Then
                sCurrentItemCode = V
                sCurrentItemName = LABName
                TotMthSales = GrLABTotal(1) : TotSales = GrLABTotal(4)
                TotMthCost = GrLABTotal(2) : TotCost = GrLABTotal(5)
                TotMthProfit = (TotMthSales - TotMthCost)
                TotProfit = TotSales - TotCost
                TotMthQtySold = CSng(GrLABTotal(3))
                TotQtySold = CDbl(GrLABTotal(6))
                ' TempTotal is overwritten here rather than added to, so the company running total
                ' starts with the first category.
                For I = 1 To 6
                    TempTotal(I) = GrLABTotal(I)
                Next
                If TotSales > 0 Then Okay = True
            ElseIf ImageSub = 2 Then
                sCurrentItemCode = "LAB-0"
                sCurrentItemName = LAB0Name
                TotMthSales = GrLAB0Total(1) : TotSales = GrLAB0Total(4)
                TotMthCost = GrLAB0Total(2) : TotCost = GrLAB0Total(5)
                TotMthProfit = (TotMthSales - TotMthCost)
                TotProfit = TotSales - TotCost
                TotMthQtySold = CSng(GrLAB0Total(3))
                TotQtySold = CDbl(GrLAB0Total(6))
                For I = 1 To 6
                    ' TempTotal builds the full company total across all three categories. For
                    ' example, slot 4 values of 1000, 400 and 250 give a Total row of 1650.
                    GrTempTotal(I) = GrTempTotal(I) + GrLAB0Total(I)
                    TempTotal(I) = TempTotal(I) + GrLAB0Total(I)
                Next
                If TotSales > 0 Then Okay = True
            ElseIf ImageSub = 3 Then
                sCurrentItemCode = "LAB-PS"
                sCurrentItemName = LABPSName
                TotMthSales = GrLABPSTotal(1) : TotSales = GrLABPSTotal(4)
                TotMthCost = GrLABPSTotal(2) : TotCost = GrLABPSTotal(5)
                TotMthProfit = (TotMthSales - TotMthCost)
                TotProfit = TotSales - TotCost
                TotMthQtySold = CSng(GrLABPSTotal(3))
                TotQtySold = CDbl(GrLABPSTotal(6))
                For I = 1 To 6
                    GrTempTotal(I) = GrTempTotal(I) + GrLAB0Total(I)
                    TempTotal(I) = TempTotal(I) + GrLABPSTotal(I)
                Next
                If TotSales > 0 Then Okay = True
            End If
            ' Each row in this loop is tagged GT-LINE before the print call, and the summed row
            ' below is tagged GT-TOT.
            ImageTextType = "GT-LINE"
            If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen,
                    sCrtItemName, RptItemNameLen, sXInvNo, sXInvDate,
                    BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit,
                    TotQtySold, TotAmtPd, sLastCustName, sLastItemCode,
                    sCrtJob, IncludeInvNo, NewSPerson, SomethingPrinted, TotLines,
                    NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
            ImageSub += 1
        Loop
        ' The company Total row is built from TempTotal, which holds all three categories.
        Okay = False
        TotMthSales = TempTotal(1) : TotSales = TempTotal(4)
        TotMthCost = TempTotal(2) : TotCost = TempTotal(5)
        ' Unlike the other blocks, this one forces month profit to 0 when month cost is not
        ' positive, and profit to 0 when cost is zero. For example, month sales of 500 with a
        ' month cost of 0 give a month profit of 0, not 500.
        If TotMthCost > 0 Then
            TotMthProfit = (TotMthSales - TotMthCost)
        Else
            TotMthProfit = 0
        End If
        If TotCost <> 0 Then
            TotProfit = TotSales - TotCost
        Else
            TotProfit = 0
        End If
        TotMthQtySold = CSng(TempTotal(3))
        TotQtySold = CDbl(TempTotal(6))

        If TotSales > 0 Then Okay = True
        sCurrentItemCode = "Total"
        sCurrentItemName = ""
        ImageTextType = "GT-TOT"
        If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen,
                sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit,
                TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo,
                NewSPerson, SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus,
                PrtCancelled)

        XLRow += 1
        XLWS.Cells(XLRow, "A").font.bold = True
        XLWS.Cells(XLRow, "A") = "Salesperson Labour Summary"
        XLRow += 1 : XLWS.Cells(XLRow, "A").font.bold = False
        ' Salespeople are walked by index from 1 to TotSPersons. The same index is the first
        ' dimension of LAB0Total and LABPSTotal and the position in ArySalesPerson.
        For ImageSPSub = 1 To TotSPersons
            ' A salesperson gets a name row when either the LAB-0 or the LAB-PS slot 4 value is
            ' positive. For example, LAB-0 at 0 and LAB-PS at 250 prints the name and only the
            ' LAB-PS line, because the LAB-0 line fails its own TotSales test. Anyone else is
            ' skipped and no rows are written for them.
            If LAB0Total(ImageSPSub, 4) > 0 Or LABPSTotal(ImageSPSub, 4) > 0 Then
                sTotalName = ArySalesPerson(ImageSPSub)
                XLWS.Cells(XLRow, ItemCodeCol).Value = sTotalName
                XLRow += 1
            Else
                Continue For
            End If
            ' TempTotal is cleared for each salesperson so that their TOTAL row covers only that
            ' person.
            For I = 1 To 6
                TempTotal(I) = 0
            Next
            ImageSub = 1
            Do While ImageSub <= 3
                Okay = False
                ' In this loop and in the closing loop, the first pass only clears sTotalName and
                ' leaves Okay False, so no row prints for it.
                If ImageSub = 1 Then
                    sTotalName = ""
                ElseIf ImageSub = 2 Then
                    sCurrentItemCode = "LAB-0"
                    sCurrentItemName = LAB0Name
                    TotMthSales = LAB0Total(ImageSPSub, 1) : TotSales = LAB0Total(ImageSPSub, 4)
                    TotMthCost = LAB0Total(ImageSPSub, 2) : TotCost = LAB0Total(ImageSPSub, 5)
                    TotMthProfit = (TotMthSales - TotMthCost)
                    TotProfit = TotSales - TotCost
                    TotMthQtySold = CSng(LAB0Total(ImageSPSub, 3))
                    TotQtySold = CDbl(LAB0Total(ImageSPSub, 6))
                    For I = 1 To 6
                        TempTotal(I) = TempTotal(I) + LAB0Total(ImageSPSub, I)
                        TotV = TotV + LABPSTotal(TotSPersons, I)
                    Next
                    If TotSales > 0 Then Okay = True
                ElseIf ImageSub = 3 Then
                    sCurrentItemCode = "LAB-PS"
                    sCurrentItemName = LABPSName
                    TotMthSales = LABPSTotal(ImageSPSub, 1) : TotSales = LABPSTotal(ImageSPSub, 4)
                    TotMthCost = LABPSTotal(ImageSPSub, 2) : TotCost = LABPSTotal(ImageSPSub, 5)
                    TotMthProfit = (TotMthSales - TotMthCost)
                    TotProfit = TotSales - TotCost
                    TotMthQtySold = CSng(LABPSTotal(ImageSPSub, 3))
                    TotQtySold = CDbl(LABPSTotal(ImageSPSub, 6))
                    For I = 1 To 6
                        TempTotal(I) = TempTotal(I) + LABPSTotal(ImageSPSub, I)
                        TotV = TotV + LABPSTotal(ImageSPSub, I)
                    Next
                    If TotSales > 0 Then Okay = True
                End If
                ImageTextType = "GTSP-LINE"
                If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName,
                            RptItemNameLen, sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales,
                            TotCost, TotProfit, TotQtySold, TotAmtPd, sLastCustName,
                            sLastItemCode, sCrtJob, IncludeInvNo, NewSPerson, SomethingPrinted,
                            TotLines, NoCostCols, UnitsOnly, sCrtStatus, PrtCancelled)
                ImageSub = ImageSub + 1
            Loop
            ' The person's TOTAL row sums LAB-0 and LAB-PS from TempTotal. It prints only if their
            ' combined slot 4 value is positive.
            ImageTextType = "GTSP-TOT"
            Okay = False
            TotMthSales = TempTotal(1) : TotSales = TempTotal(4)
            TotMthCost = TempTotal(2) : TotCost = TempTotal(5)
            TotMthProfit = (TotMthSales - TotMthCost)
            TotProfit = TotSales - TotCost
            TotMthQtySold = CSng(TempTotal(3))
            TotQtySold = CDbl(TempTotal(6))
            If TotSales > 0 Then Okay = True
            sCurrentItemCode = "TOTAL"
            sCurrentItemName = ""
            If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen,
                    sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit,
                    TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo,
                    NewSPerson, SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus,
                    PrtCancelled)
            ' TempTotal is cleared again after printing, so the next salesperson starts from zero.
            For I = 1 To 6
                TempTotal(I) = 0
            Next
            ' XLRow is advanced one more row after each salesperson's block.
            XLRow += 1
        Next
        ' The closing block repeats the LAB-0 and LAB-PS lines from the grand arrays, so it leaves
        ' out the first category that the company block included.
        sTotalName = "Totals"
        XLWS.Cells(XLRow, ItemCodeCol).Value = sTotalName
        XLRow += 1
        ' GrTempTotal is rebuilt from scratch here, and the final Total row reads it.
        For I = 1 To 6
            GrTempTotal(I) = 0
            TempTotal(I) = 0
        Next
        ImageSub = 1
        Do While ImageSub <= 3
            Okay = False
            If ImageSub = 1 Then
                sTotalName = ""
            ElseIf ImageSub = 2 Then
                sCurrentItemCode = "LAB-0"
                sCurrentItemName = LAB0Name
                TotMthSales = GrLAB0Total(1) : TotSales = GrLAB0Total(4)
                TotMthCost = GrLAB0Total(2) : TotCost = GrLAB0Total(5)
                TotMthProfit = (TotMthSales - TotMthCost)
                TotProfit = TotSales - TotCost
                TotMthQtySold = CSng(GrLAB0Total(3))
                TotQtySold = CDbl(GrLAB0Total(6))
                If TotSales > 0 Then Okay = True
                For I = 1 To 6
                    GrTempTotal(I) = GrTempTotal(I) + GrLAB0Total(I)
                    TempTotal(I) = TempTotal(I) + GrLAB0Total(I)
                Next
            ElseIf ImageSub = 3 Then
                sCurrentItemCode = "LAB-PS"
                sCurrentItemName = LABPSName
                TotMthSales = GrLABPSTotal(1) : TotSales = GrLABPSTotal(4)
                TotMthCost = GrLABPSTotal(2) : TotCost = GrLABPSTotal(5)
                TotMthProfit = (TotMthSales - TotMthCost)
                TotProfit = TotSales - TotCost
                TotMthQtySold = CSng(GrLABPSTotal(3))
                TotQtySold = CDbl(GrLABPSTotal(6))
                If TotSales > 0 Then Okay = True
                For I = 1 To 6
                    GrTempTotal(I) = GrTempTotal(I) + GrLABPSTotal(I)
                    TempTotal(I) = TempTotal(I) + GrLABPSTotal(I)
                Next
            End If
            ImageTextType = "GTSP-LINE"
            If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen,
                    sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit,
                    TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob,
                    IncludeInvNo, NewSPerson, SomethingPrinted, TotLines, NoCostCols,
                    UnitsOnly, sCrtStatus, PrtCancelled)
            ImageSub += 1
        Loop
        ' For example, a grand LAB-0 slot 4 of 400 and a LAB-PS slot 4 of 250 give a Total of 650,
        ' with profit equal to 650 minus their combined slot 5 cost.
        Okay = False
        TotMthSales = GrTempTotal(1) : TotSales = GrTempTotal(4)
        TotMthCost = GrTempTotal(2) : TotCost = GrTempTotal(5)
        TotMthProfit = (TotMthSales - TotMthCost)
        TotProfit = TotSales - TotCost
        TotMthQtySold = CSng(GrTempTotal(3))
        TotQtySold = CDbl(GrTempTotal(6))
        If TotSales > 0 Then Okay = True
        sCurrentItemCode = "Total"
        sCurrentItemName = ""
        ImageTextType = "GT-TOT"
        If Okay Then PrintSPDetails(sCrtCustName, RptCustNameLen, sCrtItemCode, RptItemCodeLen, sCrtItemName, RptItemNameLen,
                sXInvNo, sXInvDate, BudgetMth, BudgetYtd, TotSales, TotCost, TotProfit,
                TotQtySold, TotAmtPd, sLastCustName, sLastItemCode, sCrtJob, IncludeInvNo,
                NewSPerson, SomethingPrinted, TotLines, NoCostCols, UnitsOnly, sCrtStatus,
                PrtCancelled)
        ' Only TempTotal is cleared on exit, so GrTempTotal still holds the closing totals after
        ' the method returns.
        For I = 1 To 6
            TempTotal(I) = 0
        Next
        XLRow += 1
    End Sub
End Module
