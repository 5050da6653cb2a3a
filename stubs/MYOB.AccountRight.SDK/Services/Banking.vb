' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Banking services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Banking

    Public Class ReceiveMoneyTxnService : Inherits ApiRangeService(Of V2.Banking.ReceiveMoneyTxn)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Banking/ReceiveMoneyTxn", cfg, keys)
        End Sub
    End Class

    Public Class SpendMoneyTxnService : Inherits ApiRangeService(Of V2.Banking.SpendMoneyTxn)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Banking/SpendMoneyTxn", cfg, keys)
        End Sub
    End Class

    Public Class TransferMoneyTxnService : Inherits ApiRangeService(Of V2.Banking.TransferMoneyTxn)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Banking/TransferMoneyTxn", cfg, keys)
        End Sub
    End Class

End Namespace
