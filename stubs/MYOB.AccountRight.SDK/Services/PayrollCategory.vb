' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the PayrollCategory services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.PayrollCategory

    Public Class PayrollCategoryExpenseService : Inherits ApiRangeService(Of V2.PayrollCategory.PayrollCategoryExpense)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Payroll/PayrollCategory/Expense", cfg, keys)
        End Sub
    End Class

    Public Class PayrollCategorySuperannuationService : Inherits ApiRangeService(Of V2.PayrollCategory.PayrollCategorySuperannuation)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Payroll/PayrollCategory/Superannuation", cfg, keys)
        End Sub
    End Class

    Public Class PayrollCategoryWageService : Inherits ApiRangeService(Of V2.PayrollCategory.PayrollCategoryWage)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Payroll/PayrollCategory/Wage", cfg, keys)
        End Sub
    End Class

End Namespace
