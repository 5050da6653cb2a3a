' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): the Contact services, written from
' LordaRen's calls. Each one names its route and contract; the work is in ApiServiceBase.vb.
Imports V2 = MYOB.AccountRight.SDK.Contracts.Version2

Namespace MYOB.AccountRight.SDK.Services.Contact

    Public Class ContactService : Inherits ApiRangeService(Of V2.Contact.Contact)
        ''' <summary>
        ''' The factory argument is ignored in this stub, unlike the SDK, which creates its requests
        ''' through the web request factory it is given; here every request comes from
        ''' WebRequest.Create.
        ''' </summary>
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact", cfg, keys)
        End Sub
    End Class

    Public Class CustomerService : Inherits ApiRangeService(Of V2.Contact.Customer)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact/Customer", cfg, keys)
        End Sub
    End Class

    Public Class EmployeePayrollDetailsService : Inherits ApiRangeService(Of V2.Contact.EmployeePayrollDetails)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact/EmployeePayrollDetails", cfg, keys)
        End Sub
    End Class

    Public Class EmployeeService : Inherits ApiRangeService(Of V2.Contact.Employee)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact/Employee", cfg, keys)
        End Sub
    End Class

    Public Class PersonalService : Inherits ApiRangeService(Of V2.Contact.Personal)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact/Personal", cfg, keys)
        End Sub
    End Class

    Public Class SupplierService : Inherits ApiRangeService(Of V2.Contact.Supplier)
        Public Sub New(cfg As IApiConfiguration, Optional factory As Object = Nothing, Optional keys As IOAuthKeyService = Nothing)
            MyBase.New("Contact/Supplier", cfg, keys)
        End Sub
    End Class

End Namespace
