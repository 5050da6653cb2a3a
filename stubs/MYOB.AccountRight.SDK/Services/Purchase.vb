' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Purchase services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Purchase

    Public Class BillService : Inherits ApiRangeService(Of V2.Purchase.Bill)
        ''' <summary>
        ''' The factory argument is ignored in this stub, unlike the SDK, which creates requests
        ''' through the web request factory it is given; here each one comes from WebRequest.Create.
        ''' </summary>
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Bill", cfg, keys)
        End Sub
    End Class

    Public Class ItemBillService : Inherits ApiRangeService(Of V2.Purchase.ItemBill)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Bill/Item", cfg, keys)
        End Sub
    End Class

    Public Class ItemPurchaseOrderService : Inherits ApiRangeService(Of V2.Purchase.ItemPurchaseOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Order/Item", cfg, keys)
        End Sub
    End Class

    Public Class MiscellaneousBillService : Inherits ApiRangeService(Of V2.Purchase.MiscellaneousBill)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Bill/Miscellaneous", cfg, keys)
        End Sub
    End Class

    Public Class ProfessionalBillService : Inherits ApiRangeService(Of V2.Purchase.ProfessionalBill)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Bill/Professional", cfg, keys)
        End Sub
    End Class

    Public Class ProfessionalPurchaseOrderService : Inherits ApiRangeService(Of V2.Purchase.ProfessionalPurchaseOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Order/Professional", cfg, keys)
        End Sub
    End Class

    Public Class ServiceBillService : Inherits ApiRangeService(Of V2.Purchase.ServiceBill)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Bill/Service", cfg, keys)
        End Sub
    End Class

    Public Class ServicePurchaseOrderService : Inherits ApiRangeService(Of V2.Purchase.ServicePurchaseOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/Order/Service", cfg, keys)
        End Sub
    End Class

    Public Class SupplierPaymentService : Inherits ApiRangeService(Of V2.Purchase.SupplierPayment)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Purchase/SupplierPayment", cfg, keys)
        End Sub
    End Class

End Namespace
