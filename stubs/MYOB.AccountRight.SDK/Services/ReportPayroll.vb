' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Report.Payroll services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Report.Payroll

    Public Class EmployeePayrollAdviceService : Inherits ApiRangeService(Of V2.Report.Payroll.EmployeePayrollAdvice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Report/Payroll/EmployeePayrollAdvice", cfg, keys)
        End Sub
    End Class

End Namespace
