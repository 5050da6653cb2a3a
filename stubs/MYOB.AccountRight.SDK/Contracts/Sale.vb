' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Sale, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.TimeBilling

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Sale

    ''' <summary>
    ''' Plain data classes that carry sale documents (invoices, orders and quotes of the item,
    ''' service, professional, time-billing and miscellaneous kinds, plus customer payments) with
    ''' auto-implemented properties, no methods and no validation. Nested collections are held as
    ''' IList lines, and the five order-line classes take Description from the shared OrderLine base
    ''' while quote and invoice lines declare their own. Only ItemInvoice and ItemOrder type Status
    ''' with the SaleStatus and OrderStatus enums; the other documents keep it as a String, and
    ''' foreign-currency amounts are mostly Decimal?, so they can be Nothing while local amounts
    ''' default to zero.
    ''' </summary>
    Public Class CustomerPayment
        Inherits ContractBase
        Public Property UID As Guid
        Public Property ReceiptNumber As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property Account As AccountLink
        Public Property Memo As String
        Public Property AmountReceived As Decimal
        Public Property AmountReceivedForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property Invoices As IList(Of CustomerPaymentLine)
    End Class

    Public Class CustomerPaymentLine
        Inherits ContractBase
        Public Property UID As Guid
        Public Property RowID As Integer
        Public Property AmountApplied As Decimal
        Public Property AmountAppliedForeign As Decimal?
    End Class

    Public Class Invoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property InvoiceType As String
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property Terms As InvoiceTerms
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Subtotal As Decimal
        Public Property Freight As Decimal
        Public Property FreightForeign As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalTaxForeign As Decimal?
        Public Property TotalAmount As Decimal
        Public Property TotalAmountForeign As Decimal?
        Public Property BalanceDueAmount As Decimal
        Public Property BalanceDueAmountForeign As Decimal?
        Public Property ForeignCurrency As CurrencyLink
        Public Property CurrencyExchangeRate As Decimal?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class InvoiceTerms
        Inherits ContractBase
        Public Property PaymentIsDue As String
        Public Property DueDate As DateTime?
    End Class

    Public Class ItemInvoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As SaleStatus
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Order As OrderLink
        Public Property Lines As IList(Of ItemInvoiceLine)
        Public Property Subtotal As Decimal
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime
    End Class

    Public Class ItemInvoiceLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Item As ItemLink
        Public Property Location As LocationLink
        Public Property ShipQuantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property UnitPriceForeign As Decimal?
        Public Property DiscountPercent As Decimal
        Public Property CostOfGoodsSold As Decimal
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class ItemOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As OrderStatus
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ItemOrderLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
        Public Property LastPaymentDate As DateTime?
    End Class

    Public Class OrderLine
        Inherits ContractBase
        Public Property Description As String
    End Class

    Public Class ItemOrderLine
        Inherits OrderLine
        Public Property [Type] As String
        Public Property Item As ItemLink
        Public Property Location As LocationLink
        Public Property ShipQuantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property UnitPriceForeign As Decimal?
        Public Property DiscountPercent As Decimal
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class ItemQuote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ItemQuoteLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
    End Class

    Public Class ItemQuoteLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Item As ItemLink
        Public Property ShipQuantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property DiscountPercent As Decimal
        Public Property Total As Decimal
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class MiscellaneousInvoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of MiscellaneousInvoiceLine)
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime?
    End Class

    Public Class MiscellaneousInvoiceLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class MiscellaneousOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of MiscellaneousOrderLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
    End Class

    Public Class MiscellaneousOrderLine
        Inherits OrderLine
        Public Property [Type] As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class MiscellaneousQuote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of MiscellaneousQuoteLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
    End Class

    Public Class MiscellaneousQuoteLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class Order
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Subtotal As Decimal
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
    End Class

    Public Class ProfessionalInvoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ProfessionalInvoiceLine)
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime?
    End Class

    Public Class ProfessionalInvoiceLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class ProfessionalOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ProfessionalOrderLine)
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime
    End Class

    Public Class ProfessionalOrderLine
        Inherits OrderLine
        Public Property [Type] As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class ProfessionalQuote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ProfessionalQuoteLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property PromisedDate As DateTime?
    End Class

    Public Class ProfessionalQuoteLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class Quote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Subtotal As Decimal
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
    End Class

    Public Class ServiceInvoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of ServiceInvoiceLine)
        Public Property Freight As Decimal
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
    End Class

    Public Class ServiceInvoiceLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal?
    End Class

    Public Class ServiceOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ServiceOrderLine)
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime
    End Class

    Public Class ServiceOrderLine
        Inherits OrderLine
        Public Property [Type] As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
        Public Property TotalForeign As Decimal
    End Class

    Public Class ServiceQuote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property ShipToAddress As String
        Public Property ShippingMethod As String
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of ServiceQuoteLine)
        Public Property Freight As Decimal
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime
    End Class

    Public Class ServiceQuoteLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class TimeBillingInvoice
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of TimeBillingInvoiceLine)
        Public Property Freight As Decimal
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
    End Class

    Public Class TimeBillingInvoiceLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property [Date] As DateTime
        Public Property Item As ItemLink
        Public Property Activity As ActivityLink
        Public Property Description As String
        Public Property Hours As Decimal
        Public Property Units As Decimal
        Public Property Rate As Decimal
        Public Property Total As Decimal
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class TimeBillingOrder
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Status As String
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of TimeBillingOrderLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime
    End Class

    Public Class TimeBillingOrderLine
        Inherits OrderLine
        Public Property [Type] As String
        Public Property Item As ItemLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class TimeBillingQuote
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property [Date] As DateTime
        Public Property Customer As CustomerLink
        Public Property CustomerPurchaseOrderNumber As String
        Public Property Salesperson As EmployeeLink
        Public Property IsTaxInclusive As Boolean
        Public Property Comment As String
        Public Property JournalMemo As String
        Public Property Lines As IList(Of TimeBillingQuoteLine)
        Public Property Freight As Decimal?
        Public Property FreightTaxCode As TaxCodeLink
        Public Property TotalTax As Decimal
        Public Property TotalAmount As Decimal
        Public Property BalanceDueAmount As Decimal
        Public Property ForeignCurrency As CurrencyLink
        Public Property PromisedDate As DateTime?
    End Class

    Public Class TimeBillingQuoteLine
        Inherits ContractBase
        Public Property [Type] As String
        Public Property Description As String
        Public Property Item As ItemLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Total As Decimal
    End Class

    Public Class OrderLink
        Inherits BaseLink
        Public Property Number As String
    End Class

    Public Enum SaleStatus
        Open
        Closed
        Credit
    End Enum

    Public Enum OrderStatus
        Open
        ConvertedToInvoice
    End Enum
End Namespace
