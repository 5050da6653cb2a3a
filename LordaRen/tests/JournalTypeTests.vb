Imports LordaRen

' The journal-type rule the journal readers rest on: the API's journal type and source
' transaction type become the program's two-letter source code.
Public Class JournalTypeTests

    <Fact>
    Public Sub MapsEachJournalTypeAndLeavesUnknownOnesEmpty()
        Dim code As String = "X"
        NewTableTrans.ConvertAPIJournalTypeID("CashPayment", "SupplierPayment", code)
        Assert.Equal("SP", code)
        NewTableTrans.ConvertAPIJournalTypeID("CashPayment", "TransferMoney", code)
        Assert.Equal("TM", code)
        NewTableTrans.ConvertAPIJournalTypeID("General", "GeneralJournalX", code)
        Assert.Equal("", code)
        NewTableTrans.ConvertAPIJournalTypeID("Sale", "ServiceInvoice", code)
        Assert.Equal("SI", code)
    End Sub

End Class
