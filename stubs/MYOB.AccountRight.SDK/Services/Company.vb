' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Company services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Company

    Public Class CompanyPreferencesService : Inherits ApiSingleService(Of V2.Company.CompanyPreferences)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Company/Preferences", cfg, keys)
        End Sub
    End Class

    Public Class CustomListService : Inherits ApiRangeService(Of V2.Company.CustomList)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Company/CustomList", cfg, keys)
        End Sub
    End Class

End Namespace
