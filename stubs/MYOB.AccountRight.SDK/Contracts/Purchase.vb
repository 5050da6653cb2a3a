' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Purchase, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Purchase

    ''' <summary>
    ''' Of the purchase contracts in this stub, only ServiceBill declares RowVersion, and none
    ''' declares URI, although the SDK's own purchase types carry both.
    ''' </summary>
    Public Class Bill
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property ShipToAddress As String
        Public Property Terms As BillTerms
        Public Property BillType As String
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Freight As Decimal?
        Public Property FreightForeign As Decimal?
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property CurrencyExchangeRate As Decimal?
    End Class

    Public Class ItemBill
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property Terms As BillTerms
        Public Property IsTaxInclusive As Boolean
        Public Property BillType As String
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ItemBillLine)
        Public Property Subtotal As Decimal
        Public Property Freight As Decimal?
        Public Property FreightForeign As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ItemBillLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property [Type] As String
        Public Property Description As String
        Public Property Item As ItemLink
        Public Property Location As LocationLink
        Public Property BillQuantity As Decimal
        Public Property UnitCount As Decimal?
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class ItemPurchaseOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property ShipToAddress As String
        Public Property Terms As BillTerms
        Public Property IsTaxInclusive As Boolean
        Public Property Status As PurchaseOrderStatus
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ItemPurchaseOrderLine)
        Public Property Freight As Decimal?
        Public Property FreightForeign As Decimal?
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ItemPurchaseOrderLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property Description As String
        Public Property Item As ItemLink
        Public Property Location As LocationLink
        Public Property BillQuantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property UnitPriceForeign As Decimal
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class MiscellaneousBill
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property IsTaxInclusive As Boolean
        Public Property Status As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of MiscellaneousBillLine)
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
    End Class

    Public Class MiscellaneousBillLine
        Inherits ContractBase
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class ProfessionalBill
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property Terms As BillTerms
        Public Property IsTaxInclusive As Boolean
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ProfessionalBillLine)
        Public Property Freight As Decimal?
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ProfessionalBillLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class ProfessionalPurchaseOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property Terms As BillTerms
        Public Property IsTaxInclusive As Boolean
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ProfessionalPurchaseOrderLine)
        Public Property Freight As Decimal?
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ProfessionalPurchaseOrderLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class ServiceBill
        Inherits ContractBase
        Public Property UID As Guid
        Public Property RowVersion As String
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property Terms As BillTerms
        Public Property IsTaxInclusive As Boolean
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ServiceBillLine)
        Public Property Subtotal As Decimal
        Public Property Freight As Decimal?
        Public Property FreightForeign As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ServiceBillLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property UnitCount As Decimal?
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
    End Class

    Public Class ServicePurchaseOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property SupplierInvoiceNumber As String
        Public Property Supplier As SupplierLink
        Public Property IsTaxInclusive As Boolean
        Public Property Terms As BillTerms
        Public Property Status As String
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ServicePurchaseOrderLine)
        Public Property Freight As Decimal?
        Public Property FreightForeign As Decimal?
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class ServicePurchaseOrderLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
    End Class

    Public Class SupplierPayment
        Inherits ContractBase
        Public Property UID As Guid
        Public Property PaymentNumber As String
        Public Property [Date] As DateTime
        Public Property Supplier As SupplierLink
        Public Property Account As AccountLink
        Public Property Memo As String
        Public Property AmountPaid As Decimal
        Public Property AmountPaidForeign As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property Lines As IList(Of SupplierPaymentLine)
    End Class

    Public Class SupplierPaymentLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property Purchase As PurchaseLink
        Public Property AmountApplied As Decimal
        Public Property AmountAppliedForeign As Decimal
    End Class

    Public Class BillTerms
        Inherits ContractBase
        Public Property PaymentIsDue As String
        Public Property DueDate As DateTime?
    End Class

    Public Class PurchaseLink
        Inherits BaseLink
        Public Property Number As String
    End Class

    Public Enum PurchaseOrderStatus
        Open
        ConvertedToBill
    End Enum
End Namespace
