' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling

    Public Class Activity
        Inherits ContractBase
        Public Property UID As Guid
        Public Property DisplayID As String
        Public Property Name As String
        Public Property [Type] As String
        Public Property IsActive As Boolean
        Public Property ChargeableDetails As ActivityChargeableDetails
    End Class

    Public Class ActivityChargeableDetails
        Inherits ContractBase
        Public Property IncomeAccount As AccountLink
    End Class

    Public Class ActivitySlip
        Inherits ContractBase
        Public Property DisplayID As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property Provider As EmployeeLink
        Public Property Activity As ActivityLink
        Public Property Job As JobLink
        Public Property UnitCount As Decimal
        Public Property Rate As Decimal
        Public Property AlreadyBilledCount As Decimal
        Public Property AlreadyBilledAmount As Decimal
    End Class

    Public Class ActivityLink
        Inherits BaseLink
        Public Property Name As String
    End Class
End Namespace
