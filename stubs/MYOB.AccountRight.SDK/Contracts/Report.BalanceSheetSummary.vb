' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary

    Public Class BalanceSheetSummary
        Inherits ContractBase
        Public Property AsOfDate As DateTime
        Public Property AccountsBreakdown As IList(Of AccountsBreakdown)
    End Class

    Public Class AccountsBreakdown
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property AccountTotal As Decimal
    End Class
End Namespace
