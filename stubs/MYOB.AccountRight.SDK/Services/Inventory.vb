' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Inventory services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Inventory

    Public Class InventoryAdjustmentService : Inherits ApiRangeService(Of V2.Inventory.InventoryAdjustment)
        ''' <summary>
        ''' The factory argument is ignored here, unlike the SDK, which creates its requests through
        ''' the given web request factory.
        ''' </summary>
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Inventory/Adjustment", cfg, keys)
        End Sub
    End Class

    Public Class ItemPriceMatrixService : Inherits ApiRangeService(Of V2.Inventory.ItemPriceMatrix)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Inventory/ItemPriceMatrix", cfg, keys)
        End Sub
    End Class

    Public Class ItemService : Inherits ApiRangeService(Of V2.Inventory.Item)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Inventory/Item", cfg, keys)
        End Sub
    End Class

    Public Class LocationService : Inherits ApiRangeService(Of V2.Inventory.Location)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Inventory/Location", cfg, keys)
        End Sub
    End Class

End Namespace
