' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.Payroll, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Report.Payroll

    Public Class EmployeePayrollAdvice
        Inherits ContractBase
        Public Property Employee As EmployeeLink
        Public Property PaymentDate As DateTime
        Public Property ChequeNumber As String
        Public Property Lines As IList(Of EmployeePayrollAdviceLine)
    End Class

    Public Class EmployeePayrollAdviceLine
        Inherits ContractBase
        Public Property PayrollCategory As PayrollCategoryLink
        Public Property Amount As Decimal?
    End Class
End Namespace
