' Converts an API journal type and transaction type into a short type code, which it returns
' through sXTypeID.
Partial Module NewTableTrans
    Public Sub ConvertAPIJournalTypeID(ByRef sJournalType As String, ByRef sTransType As String, ByRef sXTypeID As String)
        ' Reset first so that an unmatched pair gives an empty code and not whatever value the
        ' caller passed in.
        sXTypeID = ""
        ' Every test runs because there is no ElseIf, so the last match wins; InStr finds the
        ' keyword anywhere in the text, so "CashPayment" with "SpendMoney" gives "MS".
        If sJournalType = "CashPayment" And InStr(sTransType, "SpendMoney") > 0 Then sXTypeID = "MS"
        If sJournalType = "CashPayment" And InStr(sTransType, "SupplierPayment") > 0 Then sXTypeID = "SP"
        If sJournalType = "CashReceipt" And InStr(sTransType, "ReceiveMoney") > 0 Then sXTypeID = "MR"
        If sJournalType = "CashReceipt" And InStr(sTransType, "CustomerPayment") > 0 Then sXTypeID = "CP"
        ' This test needs an exact match, unlike the substring tests.
        If sJournalType = "General" And sTransType = "GeneralJournal" Then sXTypeID = "GJ"
        If sJournalType = "Sale" And InStr(sTransType, "Invoice") > 0 Then sXTypeID = "SI"
        If sJournalType = "Purchase" And InStr(sTransType, "Bill") > 0 Then sXTypeID = "PO"
        If sJournalType = "Inventory" And InStr(sTransType, "InventoryAdjustment") > 0 Then sXTypeID = "IA"
        ' Refunds and settlements with no journal type get the empty code.
        If sJournalType = "" And InStr(sTransType, "CreditRefund") > 0 Then sXTypeID = ""
        If sJournalType = "" And InStr(sTransType, "CreditSettlement") > 0 Then sXTypeID = ""
        If sJournalType = "" And InStr(sTransType, "DebitRefund") > 0 Then sXTypeID = ""
        If sJournalType = "" And InStr(sTransType, "DebitSettlement") > 0 Then sXTypeID = ""
        ' Because this runs last, a transaction type containing another CashPayment keyword as
        ' well still ends as "TM".
        If sJournalType = "CashPayment" And InStr(sTransType, "TransferMoney") > 0 Then sXTypeID = "TM"
    End Sub


End Module
