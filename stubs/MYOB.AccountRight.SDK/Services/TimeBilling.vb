' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the TimeBilling services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.TimeBilling

    Public Class ActivityService : Inherits ApiRangeService(Of V2.TimeBilling.Activity)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("TimeBilling/Activity", cfg, keys)
        End Sub
    End Class

    Public Class ActivitySlipService : Inherits ApiRangeService(Of V2.TimeBilling.ActivitySlip)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("TimeBilling/ActivitySlip", cfg, keys)
        End Sub
    End Class

End Namespace
