Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2

''' <summary>
''' Sales by Customer (Monthly Margins) CSMGN and Salesperson Sales (Monthly Margins) SPMGN, also
''' run from the Charts menu with MakeChart set. One block per customer (or salesperson) holds the
''' report rows chosen in FilterCSMGN (sales, cost of sales, margin, margin percent, budget and
''' budget variance), one column per month of the date range and a total column.
''' </summary>
Module ReportCSMGN

    ' Indexed (entry, month of the range 1 to 12). An entry is a customer subscript (CSMGN) or an
    ' employee subscript (SPMGN, with 0 for sales without a salesperson).
    Private MgnName() As String, MgnSales(,) As Decimal, MgnCOS(,) As Decimal, MgnBgt(,) As Decimal
    Private MgnLabels As New List(Of String)
    Private MgnMths, MgnFirstCol, MgnTotalCol As Integer

    Public Sub CustMarginReport(ByRef RptNo As String)
        Dim NbrEntries, E, M, FirstMth As Integer
        Dim TotSale As Decimal

        NeedHdg = True : NewPage = 0 : PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = True
        SomethingPrinted = 0 : TotLines = 0 : ChartNbr = 0

        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
        Else
            DateRange.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
        End If
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)
        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)
        ' Month 1 of the report is the month of the From date; NbrMthsPd counts the months to the To date.
        MgnMths = Math.Min(12, CInt(NbrMthsPd))
        FirstMth = CInt(Val(Mid(sFromYMD, 5, 2)))

        If Not CustomersHaveBeenReadByID Then
            Do
                ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            Loop Until Not TimeOutError
        End If

        NbrEntries = TotCustSub
        If RptNo = "SPMGN" Then
            ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)
            If TotEmplSub = 0 Then
                iMsgR = MsgBox("No Employees found for Salespersons ", vbOKOnly, "No data for report")
                MainWrapup() : Exit Sub
            End If
            NbrEntries = TotEmplSub
            ' Entry 0 of the selection stands for sales with no salesperson, as in SSPMTH.
            ReDim AryTBSalesPersonSelected(TotEmplSub) : ReDim TickBoxUID(TotEmplSub)
            With FilterTickBoxes
                .LstGroup.Items.Clear()
                .LstGroup.Items.Add(New CLstItem(" No Salesperson allocated", 0))
                TickBoxUID(0) = ""
                For E = 1 To TotEmplSub
                    .LstGroup.Items.Add(New CLstItem(EmplName(E), E))
                    TickBoxUID(E) = EmplCardUID(E)
                Next
                .CurrentArray = "SPMGN" : .CanPreSelect = 0 : .Text = "Salespeople"
                For E = 0 To .LstGroup.Items.Count - 1
                    .LstGroup.SetItemChecked(E, True)
                Next
                .LblHeading.Text = "Select your Salespeople"
                .Showing = True
                .FilterTickBoxes_Load(Nothing, New EventArgs())
                .ShowDialog()
            End With
            If Not ExitOkay Then MainWrapup() : Exit Sub
        End If

        ' FilterCSMGN offers the customer custom lists.
        AllEntries = False : sListType = "C"
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        FilterCSMGN.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        If MakeChart Then
            ChartType = "BAR"
            ChartTypes.ShowDialog()
            If Not ExitOkay Then MainWrapup() : Exit Sub
        End If

        MgnLabels.Clear()
        If IncludeSales Then MgnLabels.Add("Sales")
        If IncludeCostofSales Then MgnLabels.Add("Cost of Sales")
        If IncludeMarginValue Then MgnLabels.Add("Margin")
        If IncludeMarginPercent Then MgnLabels.Add("Margin %")
        If IncludeBgtValue Then MgnLabels.Add("Budget")
        If IncludeBgtVariance Then MgnLabels.Add("Variance")

        ' Entry NbrEntries + 1 collects the grand totals.
        Dim GT = NbrEntries + 1
        ReDim MgnName(GT), MgnSales(GT, 12), MgnCOS(GT, 12), MgnBgt(GT, 12)
        For E = 1 To NbrEntries
            If RptNo = "SPMGN" Then MgnName(E) = EmplName(E) Else MgnName(E) = DT_CustName(E)
        Next
        MgnName(0) = "No Salesperson allocated"
        MgnName(GT) = "Grand Total"

        If Not ReadMarginSales(RptNo) Then MainWrapup() : Exit Sub

        If IncludeBudgets Then
            If UseExcelBgtFile Then
                ReadBudgetFile(NbrEntries)
            ElseIf RptNo <> "SPMGN" Then
                ' The customer's credit limit stands as its budget for each month.
                For E = 1 To NbrEntries
                    For M = 1 To MgnMths
                        MgnBgt(E, M) = DT_CustCreditLimit(E)
                    Next
                Next
            End If
        End If

        ' Sort the entries with sales or costs by name, or by total sales, largest first.
        ReDim SortArray(NbrEntries + 1)
        TotSortSub = 0
        For E = 0 To NbrEntries
            TotSale = 0 : AmtV = 0
            For M = 1 To MgnMths
                TotSale += MgnSales(E, M) : AmtV += MgnCOS(E, M)
            Next
            If TotSale = 0 And AmtV = 0 Then Continue For
            TotSortSub += 1
            If SortbySales Then
                SortArray(TotSortSub) = Format(900000000000D - TotSale, "000000000000000.00") & Format(E, "00000")
            Else
                SortArray(TotSortSub) = Left(UCase(MgnName(E)) & Space(60), 60) & Format(E, "00000")
            End If
        Next
        If TotSortSub = 0 Then
            N = MsgBox("No Sales found for the given date range")
            MainWrapup() : Exit Sub
        End If
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If Not ExitOkay Then MainWrapup() : Exit Sub
        PrintToPrinter = False : PrintToFile = True : ExcelFile = True : ExcelOutputFile = True
        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        XLRow = 1
        ShowPrtDialog = 0

        ' Columns: A name, B row label, then the months and the total (left or right of the months).
        If ShowTotalOnLeft Then
            MgnTotalCol = 3 : MgnFirstCol = 4
        Else
            MgnFirstCol = 3 : MgnTotalCol = 3 + MgnMths
        End If

        If RptNo = "SPMGN" Then HdgText = "Salesperson Sales (Monthly Margins)" Else HdgText = "Sales by Customer (Monthly Margins)"
        HdgText2 = "" : MergeCols = "AH"
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        XLRow += 1
        XLWS.Columns("A:A").ColumnWidth = 28
        XLWS.Columns("B:B").ColumnWidth = 14
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow + 400, MgnFirstCol + MgnMths)).NumberFormat = "#,##0.00"
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, MgnFirstCol + MgnMths)).Font.Bold = True
        If RptNo = "SPMGN" Then XLWS.Cells(XLRow, 1).Value = "Salesperson" Else XLWS.Cells(XLRow, 1).Value = "Customer"
        For M = 1 To MgnMths
            XLWS.Cells(XLRow, MgnFirstCol + M - 1).Value = Mths((FirstMth + M - 2) Mod 12 + 1)
        Next
        XLWS.Cells(XLRow, MgnTotalCol).Value = "Total"
        XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow, MgnFirstCol + MgnMths)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1

        For SortSub = 1 To TotSortSub
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If
            E = CInt(Val(Right(SortArray(SortSub), 5)))
            For M = 1 To MgnMths
                MgnSales(GT, M) += MgnSales(E, M) : MgnCOS(GT, M) += MgnCOS(E, M) : MgnBgt(GT, M) += MgnBgt(E, M)
            Next
            WriteMarginBlock(E)
            TotLines += MgnLabels.Count
        Next
        If Not PrtCancelled Then
            XLWS.Range(XLWS.Cells(XLRow - 1, MgnFirstCol - 1), XLWS.Cells(XLRow - 1, MgnFirstCol + MgnMths)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            XLWS.Range(XLWS.Cells(XLRow, 1), XLWS.Cells(XLRow + MgnLabels.Count - 1, MgnFirstCol + MgnMths)).Font.Bold = True
            WriteMarginBlock(GT)
            If MakeChart Then AddMarginChart(GT, FirstMth)
        End If
        SomethingPrinted = True
        MainWrapup()
    End Sub

    ''' <summary>
    ''' Reads the sales of the range through the API: every invoice (or, with IncludeItemOnly, the
    ''' item invoices) for the sales, less tax and freight, and the item invoice lines for the cost
    ''' of sales. Returns False when the reading failed.
    ''' </summary>
    Private Function ReadMarginSales(RptNo As String) As Boolean
        Dim E, M As Integer
        sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
        Try
            Dim SaleService As New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
            Dim SalePage = SaleService.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each Inv As Sale.Invoice In SalePage.Items
                    If IncludeItemOnly And Inv.InvoiceType <> "Item" Then Continue For
                    E = MarginEntry(RptNo, Inv.Customer.UID.ToString, Inv.Salesperson, Inv.Date, M)
                    If E < 0 Then Continue For
                    Try
                        GetTaxRate(Inv.FreightTaxCode.Code, XTaxRate, TrnTaxCode)
                    Catch ex As Exception
                        XTaxRate = 0
                    End Try
                    ' Sales are without tax and freight, as in the turnover report.
                    If Inv.IsTaxInclusive Then
                        AmtV = Inv.TotalAmount - Inv.TotalTax - Inv.Freight / (100 + XTaxRate) * 100
                    Else
                        AmtV = Inv.Subtotal
                    End If
                    MgnSales(E, M) += AmtV
                Next
                If SalePage.NextPageLink Is Nothing Then Exit Do
                SalePage = SaleService.GetRange(APIDataFile, SalePage.NextPageLink.Query, APICredentials)
            Loop
            Dim ItemService As New Services.Sale.ItemInvoiceService(APIConfig, Nothing, APITokens)
            Dim ItemPage = ItemService.GetRange(APIDataFile, sX, APICredentials)
            Do
                For Each Inv As Sale.ItemInvoice In ItemPage.Items
                    E = MarginEntry(RptNo, Inv.Customer.UID.ToString, Inv.Salesperson, Inv.Date, M)
                    If E < 0 Or Inv.Lines Is Nothing Then Continue For
                    For Each Line In Inv.Lines
                        MgnCOS(E, M) += Line.CostOfGoodsSold
                    Next
                Next
                If ItemPage.NextPageLink Is Nothing Then Exit Do
                ItemPage = ItemService.GetRange(APIDataFile, ItemPage.NextPageLink.Query, APICredentials)
            Loop
        Catch ex As Exception
            iMsgR = MsgBox("Error while reading Sales: " & vbNewLine & InterpretMYOBException(ex))
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The entry a sale counts for, and its month M, or -1 when the sale is left out: outside the
    ''' months, customer not loaded or not in the chosen custom list entry, salesperson not ticked.
    ''' </summary>
    Private Function MarginEntry(RptNo As String, CustUID As String, SalesPerson As Object, SaleDate As Date, ByRef M As Integer) As Integer
        Dim E As Integer
        M = (SaleDate.Year * 12 + SaleDate.Month) - CInt(Val(Left(sFromYMD, 4)) * 12 + Val(Mid(sFromYMD, 5, 2))) + 1
        If M < 1 Or M > MgnMths Then Return -1
        CustSub = BinarySearch(DT_CardUID, CustUID, TotCustSub)
        If CustSub < 1 Then Return -1
        If SelectedListID <> 0 Then
            If SelectedList = 1 And DT_CustList1ID(CustSub) <> SelectedListID Then Return -1
            If SelectedList = 2 And DT_CustList2ID(CustSub) <> SelectedListID Then Return -1
            If SelectedList = 3 And DT_CustList3ID(CustSub) <> SelectedListID Then Return -1
        End If
        If RptNo <> "SPMGN" Then Return CustSub
        E = 0
        If SalesPerson IsNot Nothing Then E = Math.Max(0, CInt(BinarySearch(EmplCardUID, SalesPerson.UID.ToString, TotEmplSub)))
        If Not AryTBSalesPersonSelected(E) Then Return -1
        Return E
    End Function

    ''' <summary>
    ''' Budgets from the Excel file chosen in FilterCSMGN: on its first sheet, column A holds the
    ''' customer (or salesperson) name as the report shows it, and the next columns the budget of
    ''' each month of the report, the first month in column B.
    ''' </summary>
    Private Sub ReadBudgetFile(NbrEntries As Integer)
        Dim R, E, M As Integer
        Dim BgtApp As New Excel.Application
        Dim BgtBook = BgtApp.Workbooks.Open(CustSalesPath & CustSalesFile)
        Dim BgtSheet As Excel.Worksheet = BgtBook.Worksheets(1)
        For R = 1 To 5000
            sX = Trim(CStr(BgtSheet.Cells(R, 1).Value & ""))
            If sX = "" Then Continue For
            For E = 0 To NbrEntries
                If UCase(MgnName(E)) <> UCase(sX) Then Continue For
                For M = 1 To MgnMths
                    MgnBgt(E, M) = Val(CStr(BgtSheet.Cells(R, M + 1).Value & "").Replace(",", ""))
                Next
            Next
        Next
        BgtBook.Close()
        BgtApp.Quit()
    End Sub

    ''' <summary>
    ''' Writes one block: the chosen rows of entry E with its monthly figures and their total.
    ''' </summary>
    Private Sub WriteMarginBlock(E As Integer)
        Dim M As Integer, TotS, TotC, TotB As Decimal
        XLWS.Cells(XLRow, 1).Value = MgnName(E)
        For Each Label In MgnLabels
            XLWS.Cells(XLRow, 2).Value = Label
            TotS = 0 : TotC = 0 : TotB = 0
            For M = 1 To MgnMths
                TotS += MgnSales(E, M) : TotC += MgnCOS(E, M) : TotB += MgnBgt(E, M)
                XLWS.Cells(XLRow, MgnFirstCol + M - 1).Value = MarginValue(Label, MgnSales(E, M), MgnCOS(E, M), MgnBgt(E, M))
            Next
            XLWS.Cells(XLRow, MgnTotalCol).Value = MarginValue(Label, TotS, TotC, TotB)
            XLRow += 1
        Next
    End Sub

    Private Function MarginValue(Label As String, S As Decimal, C As Decimal, B As Decimal) As Decimal
        Select Case Label
            Case "Sales" : Return S
            Case "Cost of Sales" : Return C
            Case "Margin" : Return S - C
            Case "Margin %" : If S = 0 Then Return 0 Else Return Math.Round((S - C) / S * 100, 2)
            Case "Budget" : Return B
            Case Else : Return S - B
        End Select
    End Function

    ''' <summary>
    ''' The chart of the grand totals by month, one series per report row, from a block written
    ''' below the report with a column per row (as the turnover chart of CSTRN).
    ''' </summary>
    Private Sub AddMarginChart(GT As Integer, FirstMth As Integer)
        Dim M, K As Integer, FirstRow As Integer = XLRow + 3
        For K = 1 To MgnLabels.Count
            XLWS.Cells(FirstRow, 2 + K).Value = MgnLabels(K - 1)
            For M = 1 To MgnMths
                XLWS.Cells(FirstRow + M, 2).Value = Mths((FirstMth + M - 2) Mod 12 + 1)
                XLWS.Cells(FirstRow + M, 2 + K).Value = MarginValue(MgnLabels(K - 1), MgnSales(GT, M), MgnCOS(GT, M), MgnBgt(GT, M))
            Next
        Next
        XLRow = FirstRow + MgnMths + 1
        Try
            ChartNbr += 1
            BarChart = CType(XLWB.Charts.Add, Excel.Chart)
            With BarChart
                .SetSourceData(Source:=XLWS.Range(XLWS.Cells(FirstRow, 2), XLWS.Cells(XLRow - 1, 2 + MgnLabels.Count)))
                .PlotBy = Excel.XlRowCol.xlColumns
                .ChartType = Excel.XlChartType.xlBarClustered
                If ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLineMarkers
                If ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie
                .HasTitle = True
                .ChartTitle.Text = HdgText
                .HasLegend = True
                .Location(Where:=Excel.XlChartLocation.xlLocationAsObject, Name:=XLWS.Name)
            End With
            With XLWS.ChartObjects("Chart " & ChartNbr)
                .Width = 700 : .Height = 300 : .Left = 35 : .Top = XLRow * 12 + 20
            End With
            XLRow += 25
        Catch ex As Exception
            N = MsgBox("We have a problem finalising the chart", MsgBoxStyle.OkCancel)
        End Try
    End Sub

End Module
