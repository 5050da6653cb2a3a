' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the company file list, company and
' report services, written from LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services

    ' Lists the company files the API serves: GET <ApiBaseUrl>/ answers a JSON array.
    Public Class CompanyFileService : Inherits ApiServiceBase
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("", cfg, keys)
        End Sub

        Public Function GetRange() As Global.MYOB.AccountRight.SDK.Contracts.CompanyFile()
            Return Read(Of Global.MYOB.AccountRight.SDK.Contracts.CompanyFile())(Configuration.ApiBaseUrl.TrimEnd("/"c) & "/", Nothing)
        End Function
    End Class

    Public Class BalanceSheetSummaryService : Inherits ApiReportService(Of V2.Report.BalanceSheetSummary.BalanceSheetSummary)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Report/BalanceSheetSummary", cfg, keys)
        End Sub
    End Class

    Public Class ProfitAndLossSummaryService : Inherits ApiReportService(Of V2.Report.ProfitAndLossSummary.ProfitAndLossSummary)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Report/ProfitAndLossSummary", cfg, keys)
        End Sub
    End Class

    Public Class CompanyService : Inherits ApiSingleService(Of Global.MYOB.AccountRight.SDK.Contracts.Company)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Company", cfg, keys)
        End Sub
    End Class

End Namespace
