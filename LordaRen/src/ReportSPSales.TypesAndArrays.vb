' Gathers the non-item invoice kinds and manages the growable parallel arrays that hold the rows
' of the salesperson sales report. GetOtherInvoiceTypes runs four reads in turn, one each for
' invoice type codes S, P, T and M. Before each read it sets the shared sInvoiceType code and the
' two selection flags, and it passes the same set of module-level fields to every reader.
' IncreaseArrays grows every row array to a new upper bound while keeping its contents, and
' ResetArrays sets the bound back to zero and reallocates the same row arrays empty. The arrays
' are parallel, so one index names one report row across all of them, and every resize gives them
' the same bound.
Partial Module ReportSPSales
    '********************************************************************************************
    '   HEADER: CLASS  : ReportSPSales.Vb                                                       *
    '********************************************************************************************

    '   MODULE : ReportSPSales MODULE                                                           *
    '   PURPOSE: This class creates the Sales and Gross Profit Sorted Item/Invoice              *
    '            By Salesperson report by Doing the Following:-                                 *
    '            1. Get the required report variables                                           *
    '            2. Read the baSales table, necaGLAC, Inventory table and necaGLAC table        *
    '               in a particular order                                                       *
    '            3. Add the system transactions                                                 *
    '            4. Present the data                                                            *
    '===============================================================================================

    Private Sub GetOtherInvoiceTypes()
        'Get any Service Sales
        sInvoiceType = "S"
        ' Both flags are set again before each of the four reads below, so every reader receives
        ' True for SalesByDate and False for SalesBySource whatever values the previous call left
        ' in these shared fields.
        SalesByDate = True
        SalesBySource = False
        'Read Accumulation File
        ODBCRoutines.ReadAPI_Service_Sales_Entries(SalesBySource, SalesByDate, sSaleUID,
                                                   sInvoiceType, sInvoiceStatus, XSaleID,
                                                   XExchRate, CustSub, sXDate,
                                                   sXInvNo, sXPONbr, sXPrmDate,
                                                   sXComment, sXMemo, sXSalesPerson,
                                                   XBalance)
        'Get any Professional Sales
        sInvoiceType = "P"
        ' Only the code written into sInvoiceType differs from read to read: S, then P here, then
        ' T and M. The remaining arguments are the same shared fields in every call.
        SalesByDate = True
        SalesBySource = False
        'Read Accumulation File
        ODBCRoutines.ReadAPI_Professional_Sales_Entries(SalesBySource, SalesByDate, sSaleUID,
                                                        sInvoiceType, sInvoiceStatus, XSaleID,
                                                        XExchRate, CustSub, sXDate,
                                                        sXInvNo, sXPONbr, sXPrmDate,
                                                        sXComment, sXMemo, sXSalesPerson,
                                                        XBalance)
        'Get any TimeBilling-Invoices
        sInvoiceType = "T"
        SalesByDate = True
        SalesBySource = False
        'Read Accumulation File
        ODBCRoutines.ReadAPI_Timebilling_Sales_Entries(SalesBySource, SalesByDate, sSaleUID,
                                                       sInvoiceType, sInvoiceStatus, XSaleID,
                                                       XExchRate, CustSub, sXDate,
                                                       sXInvNo, sXPONbr, sXPrmDate,
                                                       sXComment, sXMemo, sXSalesPerson,
                                                       XBalance)
        'Get any Miscellaneous-Invoices
        sInvoiceType = "M"
        SalesByDate = True
        SalesBySource = False
        'Read Accumulation File
        ODBCRoutines.ReadAPI_Miscellaneous_Sales_Entries(SalesBySource, SalesByDate, sSaleUID,
                                                         sInvoiceType, sInvoiceStatus, XSaleID,
                                                         XExchRate, CustSub, sXDate,
                                                         sXInvNo, sXPONbr, sXPrmDate,
                                                         sXComment, sXMemo, sXSalesPerson,
                                                         XBalance)
    End Sub
    '*********************************************************************************************************
    '-------------------------------------------------------------------------------------------
    ' This Function increases all the arrays or temp table when max array sub has reached
    ' capacity
    '-------------------------------------------------------------------------------------------
    Private Sub IncreaseArrays(ByRef MaxArySub As Integer)
        'Increase all the arrays or temp table datasets by 1
        ReDim Preserve ArySPerson(MaxArySub)
        ' Each array is resized to upper bound MaxArySub, so it holds MaxArySub + 1 elements.
        ' Preserve keeps entries 0 to the old bound, and new slots get the element type's default
        ' value. For example, raising a bound of 5 to 6 keeps rows 0 to 5 and adds an empty row 6.
        ' MaxArySub is only read here, so the caller's value is not changed by this method.
        ReDim Preserve AryCustomerName(MaxArySub)
        ReDim Preserve AryCustomerUID(MaxArySub)
        ReDim Preserve AryItemUID(MaxArySub)
        ReDim Preserve AryItemCode(MaxArySub)
        ReDim Preserve AryItemName(MaxArySub)
        ReDim Preserve AryItemSupplierID(MaxArySub)
        ReDim Preserve AryInvNo(MaxArySub)
        ReDim Preserve AryDate(MaxArySub)
        ReDim Preserve AryMthSales(MaxArySub)
        ReDim Preserve AryMthCost(MaxArySub)
        ReDim Preserve AryMthProfit(MaxArySub)
        ReDim Preserve AryMthQtySold(MaxArySub)
        ReDim Preserve AryMthFreight(MaxArySub)
        ReDim Preserve ArySales(MaxArySub)
        ReDim Preserve AryCost(MaxArySub)
        ReDim Preserve AryProfit(MaxArySub)
        ReDim Preserve AryQtySold(MaxArySub)
        ReDim Preserve AryCustPONbr(MaxArySub)
        ReDim Preserve AryFreight(MaxArySub)
        ReDim Preserve AryInvType(MaxArySub)
        ReDim Preserve AryInvStatus(MaxArySub)
        ReDim Preserve AryTBItemSub(MaxArySub)
        ReDim Preserve AryJob(MaxArySub)
        ReDim Preserve AryCreditLimit(MaxArySub)
        ReDim Preserve AryForeignCode(MaxArySub)

        ' The summary arrays are grown only for report code ITSSPS. For the two-dimensional ones,
        ' ReDim Preserve may change only the last dimension, so the first stays at upper bound 2
        ' (slots 0 to 2) and only the second follows MaxArySub.
        If RptNo = "ITSSPS" Then
            ReDim Preserve SumSPerson(MaxArySub)
            ReDim Preserve SumMthSales(2, MaxArySub)
            ReDim Preserve SumMthCost(2, MaxArySub)
            ReDim Preserve SumMthProfit(2, MaxArySub)
            ReDim Preserve SumMthQtySold(2, MaxArySub)
            ReDim Preserve SumMthFreight(2, MaxArySub)
            ReDim Preserve SumMthOrders(2, MaxArySub)
            ReDim Preserve SumSales(2, MaxArySub)
            ReDim Preserve SumCost(2, MaxArySub)
            ReDim Preserve SumProfit(2, MaxArySub)
            ReDim Preserve SumQtySold(2, MaxArySub)
            ReDim Preserve SumFreight(2, MaxArySub)
            ReDim Preserve SumOrders(2, MaxArySub)
        End If
        If RptNo = "ITSSPD" Or RptNo = "ITSSPU" Then ReDim Preserve AryJob(MaxArySub)
    End Sub
    '------------------------------------------------------------------------------------------
    ' This Function dimensions all the arrays and temp dataset
    '------------------------------------------------------------------------------------------
    Public Sub ResetArrays(ByRef MaxArySub As Integer)
        ' MaxArySub is passed ByRef, so this zero is written back to the caller's counter as well
        ' as used as the new bound below.
        MaxArySub = 0
        ' ReDim without Preserve discards all earlier contents, so each array is left with one
        ' element at index 0 holding the default value, ready for IncreaseArrays to grow it again.
        ReDim ArySPerson(MaxArySub)
        ReDim AryCustomerName(MaxArySub)
        ReDim AryCustomerUID(MaxArySub)
        ReDim AryItemUID(MaxArySub)
        ReDim AryItemCode(MaxArySub)
        ReDim AryItemName(MaxArySub)
        ReDim AryItemSupplierID(MaxArySub)
        ReDim AryInvNo(MaxArySub)
        ReDim AryDate(MaxArySub)
        ReDim AryMthSales(MaxArySub)
        ReDim AryMthCost(MaxArySub)
        ReDim AryMthProfit(MaxArySub)
        ReDim AryMthQtySold(MaxArySub)
        ReDim AryMthFreight(MaxArySub)
        ReDim ArySales(MaxArySub)
        ReDim AryCost(MaxArySub)
        ReDim AryProfit(MaxArySub)
        ReDim AryQtySold(MaxArySub)
        ReDim AryCustPONbr(MaxArySub)
        ReDim AryFreight(MaxArySub)
        ReDim AryInvType(MaxArySub)
        ReDim AryInvStatus(MaxArySub)
        ReDim AryTBItemSub(MaxArySub)
        ' AryJob is reset here for every report code, matching the unconditional resize it gets in
        ' IncreaseArrays.
        ReDim AryJob(MaxArySub)
        ReDim AryCreditLimit(MaxArySub)
        ReDim AryForeignCode(MaxArySub)
    End Sub

End Module
