' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.ProfitAndLossSummary, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.ProfitAndLossSummary

    Public Class ProfitAndLossSummary
        Inherits ContractBase
        Public Property AccountsBreakdown As IList(Of AccountsBreakdown)
    End Class
End Namespace
