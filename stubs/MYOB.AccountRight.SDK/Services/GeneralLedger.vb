' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the GeneralLedger services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.GeneralLedger

    Public Class AccountBudgetService : Inherits ApiRangeService(Of V2.GeneralLedger.AccountBudget)
        ''' <summary>
        ''' The factory argument is ignored in this stub, unlike the SDK, which sends its requests
        ''' through the given web request factory; here every request is made by WebRequest.Create
        ''' in ApiServiceBase.
        ''' </summary>
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/AccountBudget", cfg, keys)
        End Sub
    End Class

    Public Class AccountRegisterService : Inherits ApiRangeService(Of V2.GeneralLedger.AccountRegister)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/AccountRegister", cfg, keys)
        End Sub
    End Class

    Public Class AccountService : Inherits ApiRangeService(Of V2.GeneralLedger.Account)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/Account", cfg, keys)
        End Sub
    End Class

    Public Class AccountingPropertiesService : Inherits ApiRangeService(Of V2.GeneralLedger.AccountingProperties)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/AccountingProperties", cfg, keys)
        End Sub
    End Class

    Public Class CategoryRegisterService : Inherits ApiRangeService(Of V2.GeneralLedger.CategoryRegister)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/CategoryRegister", cfg, keys)
        End Sub
    End Class

    Public Class CategoryService : Inherits ApiRangeService(Of V2.GeneralLedger.Category)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/Category", cfg, keys)
        End Sub
    End Class

    Public Class CurrencyService : Inherits ApiRangeService(Of V2.GeneralLedger.Currency)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/Currency", cfg, keys)
        End Sub
    End Class

    Public Class GeneralJournalService : Inherits ApiRangeService(Of V2.GeneralLedger.GeneralJournal)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/GeneralJournal", cfg, keys)
        End Sub
    End Class

    Public Class JobBudgetService : Inherits ApiRangeService(Of V2.GeneralLedger.JobBudget)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/JobBudget", cfg, keys)
        End Sub
    End Class

    Public Class JobRegisterService : Inherits ApiRangeService(Of V2.GeneralLedger.JobRegister)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/JobRegister", cfg, keys)
        End Sub
    End Class

    Public Class JobService : Inherits ApiRangeService(Of V2.GeneralLedger.Job)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/Job", cfg, keys)
        End Sub
    End Class

    Public Class JournalTransactionService : Inherits ApiRangeService(Of V2.GeneralLedger.JournalTransaction)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/JournalTransaction", cfg, keys)
        End Sub
    End Class

    Public Class LinkedAccountService : Inherits ApiRangeService(Of V2.GeneralLedger.LinkedAccount)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/LinkedAccount", cfg, keys)
        End Sub
    End Class

    Public Class TaxCodeService : Inherits ApiRangeService(Of V2.GeneralLedger.TaxCode)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("GeneralLedger/TaxCode", cfg, keys)
        End Sub
    End Class

End Namespace
