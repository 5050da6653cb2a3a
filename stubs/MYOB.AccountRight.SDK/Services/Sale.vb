' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Sale services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Sale

    Public Class CustomerPaymentService : Inherits ApiRangeService(Of V2.Sale.CustomerPayment)
        ''' <summary>
        ''' The factory argument is ignored in this stub; the SDK's services make their HTTP
        ''' requests through the web request factory passed here.
        ''' </summary>
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/CustomerPayment", cfg, keys)
        End Sub
    End Class

    Public Class InvoiceService : Inherits ApiRangeService(Of V2.Sale.Invoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice", cfg, keys)
        End Sub
    End Class

    Public Class ItemInvoiceService : Inherits ApiRangeService(Of V2.Sale.ItemInvoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice/Item", cfg, keys)
        End Sub
    End Class

    Public Class ItemOrderService : Inherits ApiRangeService(Of V2.Sale.ItemOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order/Item", cfg, keys)
        End Sub
    End Class

    Public Class ItemQuoteService : Inherits ApiRangeService(Of V2.Sale.ItemQuote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote/Item", cfg, keys)
        End Sub
    End Class

    Public Class MiscellaneousInvoiceService : Inherits ApiRangeService(Of V2.Sale.MiscellaneousInvoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice/Miscellaneous", cfg, keys)
        End Sub
    End Class

    Public Class MiscellaneousOrderService : Inherits ApiRangeService(Of V2.Sale.MiscellaneousOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order/Miscellaneous", cfg, keys)
        End Sub
    End Class

    Public Class MiscellaneousQuoteService : Inherits ApiRangeService(Of V2.Sale.MiscellaneousQuote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote/Miscellaneous", cfg, keys)
        End Sub
    End Class

    Public Class OrderService : Inherits ApiRangeService(Of V2.Sale.Order)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order", cfg, keys)
        End Sub
    End Class

    Public Class ProfessionalInvoiceService : Inherits ApiRangeService(Of V2.Sale.ProfessionalInvoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice/Professional", cfg, keys)
        End Sub
    End Class

    Public Class ProfessionalOrderService : Inherits ApiRangeService(Of V2.Sale.ProfessionalOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order/Professional", cfg, keys)
        End Sub
    End Class

    Public Class ProfessionalQuoteService : Inherits ApiRangeService(Of V2.Sale.ProfessionalQuote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote/Professional", cfg, keys)
        End Sub
    End Class

    Public Class QuoteService : Inherits ApiRangeService(Of V2.Sale.Quote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote", cfg, keys)
        End Sub
    End Class

    Public Class ServiceInvoiceService : Inherits ApiRangeService(Of V2.Sale.ServiceInvoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice/Service", cfg, keys)
        End Sub
    End Class

    Public Class ServiceOrderService : Inherits ApiRangeService(Of V2.Sale.ServiceOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order/Service", cfg, keys)
        End Sub
    End Class

    Public Class ServiceQuoteService : Inherits ApiRangeService(Of V2.Sale.ServiceQuote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote/Service", cfg, keys)
        End Sub
    End Class

    Public Class TimeBillingInvoiceService : Inherits ApiRangeService(Of V2.Sale.TimeBillingInvoice)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Invoice/TimeBilling", cfg, keys)
        End Sub
    End Class

    Public Class TimeBillingOrderService : Inherits ApiRangeService(Of V2.Sale.TimeBillingOrder)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Order/TimeBilling", cfg, keys)
        End Sub
    End Class

    Public Class TimeBillingQuoteService : Inherits ApiRangeService(Of V2.Sale.TimeBillingQuote)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Sale/Quote/TimeBilling", cfg, keys)
        End Sub
    End Class

End Namespace
