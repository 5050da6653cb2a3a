' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Banking, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Banking

    ''' <summary>
    ''' Unlike the SDK's ReceiveMoneyTxn, this stub has no DepositTo member, so a DepositTo field in
    ''' the JSON is kept only in ExtensionData.
    ''' </summary>
    Public Class ReceiveMoneyTxn
        Inherits ContractBase
        Public Property UID As Guid
        Public Property ReceiptNumber As String
        Public Property [Date] As DateTime
        Public Property Contact As CardLink
        Public Property Account As AccountLink
        Public Property Category As CategoryLink
        Public Property ForeignCurrency As CurrencyLink
        Public Property IsTaxInclusive As Boolean
        Public Property AmountReceived As Decimal
        Public Property Memo As String
        Public Property Lines As IList(Of ReceiveMoneyTxnLine)
    End Class

    Public Class ReceiveMoneyTxnLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Amount As Decimal
        Public Property Memo As String
    End Class

    ''' <summary>
    ''' Likewise, the SDK's PayFrom member is missing here, and that field also ends up only in
    ''' ExtensionData.
    ''' </summary>
    Public Class SpendMoneyTxn
        Inherits ContractBase
        Public Property UID As Guid
        Public Property PaymentNumber As String
        Public Property [Date] As DateTime
        Public Property Contact As CardLink
        Public Property Account As AccountLink
        Public Property Category As CategoryLink
        Public Property ForeignCurrency As CurrencyLink
        Public Property IsTaxInclusive As Boolean
        Public Property AmountPaid As Decimal
        Public Property Memo As String
        Public Property Lines As IList(Of SpendMoneyTxnLine)
    End Class

    Public Class SpendMoneyTxnLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Amount As Decimal
        Public Property Memo As String
    End Class

    Public Class TransferMoneyTxn
        Inherits ContractBase
        Public Property UID As Guid
        Public Property TransferNumber As String
        Public Property [Date] As DateTime
        Public Property FromAccount As AccountLink
        Public Property ToAccount As AccountLink
        Public Property Category As CategoryLink
        Public Property Amount As Decimal
        Public Property Memo As String
    End Class
End Namespace
