' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Contact, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Contact

    Public Class Contact
        Inherits ContractBase
        Public Property UID As Guid
        Public Property DisplayID As String
        Public Property CompanyName As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property IsIndividual As Boolean
        Public Property IsActive As Boolean
        Public Property Notes As String
        Public Property Addresses As IList(Of Address)
    End Class

    Public Class Customer
        Inherits Contact
        Public Property CurrentBalance As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property Identifiers As IList(Of Identifier)
        Public Property SellingDetails As CustomerSellingDetails
        Public Property CustomList1 As CustomListSelection
        Public Property CustomList2 As CustomListSelection
        Public Property CustomList3 As CustomListSelection
        Public Property CustomField1 As CustomFieldValue
        Public Property CustomField2 As CustomFieldValue
        Public Property CustomField3 As CustomFieldValue
    End Class

    Public Class Supplier
        Inherits Contact
        Public Property CurrentBalance As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property Identifiers As IList(Of Identifier)
    End Class

    ''' <summary>
    ''' This stub's body is empty, while the SDK's Employee adds payment, payroll and standard-pay
    ''' detail links; those JSON fields are kept only in ExtensionData.
    ''' </summary>
    Public Class Employee
        Inherits Contact
    End Class

    Public Class Personal
        Inherits Contact
    End Class

    Public Class Address
        Inherits ContractBase
        Public Property Street As String
        Public Property City As String
        Public Property State As String
        Public Property PostCode As String
        Public Property Country As String
        Public Property Phone1 As String
        Public Property Phone2 As String
        Public Property Fax As String
        Public Property Email As String
        Public Property Salutation As String
        Public Property ContactName As String
    End Class

    Public Class Identifier
        Inherits ContractBase
        Public Property Label As String
        Public Property Value As String
    End Class

    Public Class CustomerSellingDetails
        Inherits ContractBase
        Public Property SalesPerson As EmployeeLink
        Public Property ItemPriceLevel As String
        Public Property ABN As String
        Public Property TaxIdNumber As String
        Public Property Credit As CustomerCreditDetails
        Public Property Terms As CustomerTerms
    End Class

    Public Class CustomerCreditDetails
        Inherits ContractBase
        Public Property Limit As Decimal
        Public Property OnHold As Boolean
    End Class

    Public Class CustomerTerms
        Inherits ContractBase
        Public Property PaymentIsDue As String
        Public Property BalanceDueDate As DateTime
    End Class

    Public Class EmployeePayrollDetails
        Inherits ContractBase
        Public Property Employee As EmployeeLink
        Public Property Wage As EmployeeWageDetails
    End Class

    Public Class EmployeeWageDetails
        Inherits ContractBase
        Public Property WagesExpenseAccount As AccountLink
    End Class

    Public Class CustomerLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class

    Public Class SupplierLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class

    Public Class EmployeeLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class

    Public Class CardLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class
End Namespace
