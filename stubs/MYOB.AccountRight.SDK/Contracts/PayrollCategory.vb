' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory

    Public Class PayrollCategoryExpense
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Name As String
        Public Property ExpenseAccount As AccountLink
    End Class

    Public Class PayrollCategorySuperannuation
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Name As String
        Public Property ExpenseAccount As AccountLink
    End Class

    Public Class PayrollCategoryWage
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Name As String
        Public Property OverriddenWagesExpenseAccount As AccountLink
    End Class

    Public Class PayrollCategoryLink
        Inherits BaseLink
        Public Property Name As String
        Public Property [Type] As String
    End Class
End Namespace
