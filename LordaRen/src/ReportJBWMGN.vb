Option Strict Off
Option Explicit On

''' <summary>
''' Job Sales (With Categories) (JBWMGN): the Job Results listing (ReportJBRSLT.JobSalesReport) with
''' this report's options: grouping by category, bank entries and purchases at choice, and purchases
''' read from LookBackMonths before the date range to LookForwardMonths after it.
''' </summary>
Module ReportJBWMGN

    ''' <summary>-1 while the bill being read is dated before SaleStartDate (yyyy-mm-dd), else 0.</summary>
    Public PriorPurchase As Short
    Public SaleStartDate As String = ""

    Public Sub JBWithMarginModule(ByRef RptNo As String)
        If Not JobDates() Then Exit Sub
        FilterJBWMGN.ShowDialog()
        If Not ExitOkay Then MainWrapup() : Exit Sub
        SaleStartDate = sODBCFromDate
        PriorPurchase = 0
        JobSalesReport("Job Sales (With Categories)", LookBackMonths, LookForwardMonths)
    End Sub

End Module
