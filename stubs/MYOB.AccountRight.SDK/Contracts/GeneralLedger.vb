' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic

Namespace MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

    Public Class Account
        Inherits ContractBase
        Public Property UID As Guid
        Public Property DisplayID As String
        Public Property Name As String
        Public Property Description As String
        ''' <summary>
        ''' Account type is a free string in this stub, so any text deserializes into it; in the
        ''' MYOB AccountRight SDK this property is of the AccountType enum instead.
        ''' </summary>
        Public Property [Type] As String
        Public Property Level As Integer
        Public Property IsHeader As Boolean
        Public Property ParentAccount As AccountLink
        Public Property TaxCode As TaxCodeLink
        Public Property OpeningBalance As Decimal
        Public Property CurrentBalance As Decimal
    End Class

    Public Class AccountBudget
        Inherits ContractBase
        Public Property FinancialYear As Integer
        Public Property Budgets As AccountBudgetLine()
    End Class

    Public Class AccountBudgetLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property MonthlyBudgets As IList(Of MonthlyBudget)
    End Class

    Public Class MonthlyBudget
        Inherits ContractBase
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Amount As Decimal
    End Class

    Public Class AccountRegister
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Activity As Decimal
        Public Property YearEndActivity As Decimal
    End Class

    Public Class AccountingProperties
        Inherits ContractBase
        Public Property CurrentFinancialYear As Integer
        Public Property LastMonthFinancialYear As Integer
    End Class

    Public Class Category
        Inherits ContractBase
        Public Property UID As Guid
        Public Property DisplayID As String
        Public Property Name As String
        Public Property Description As String
        Public Property IsActive As Boolean
    End Class

    Public Class CategoryRegister
        Inherits ContractBase
        Public Property Category As CategoryLink
        Public Property Account As AccountLink
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Activity As Decimal
    End Class

    Public Class Currency
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Code As String
        Public Property CurrencyName As String
        Public Property CurrencyRate As Decimal
    End Class

    Public Class GeneralJournal
        Inherits ContractBase
        Public Property DisplayID As String
        Public Property DateOccurred As DateTime
        Public Property IsTaxInclusive As Boolean
        Public Property GSTReportingMethod As String
        Public Property Category As CategoryLink
        Public Property Memo As String
        Public Property Lines As IList(Of GeneralJournalLine)
    End Class

    Public Class GeneralJournalLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property TaxCode As TaxCodeLink
        Public Property Amount As Decimal
        Public Property IsCredit As Boolean
        Public Property Memo As String
    End Class

    Public Class Job
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property Name As String
        Public Property Description As String
        Public Property IsHeader As Boolean
        Public Property ParentJob As JobLink
        Public Property IsActive As Boolean
        Public Property Contact As String
        Public Property Manager As String
        Public Property StartDate As DateTime?
        Public Property FinishDate As DateTime?
    End Class

    Public Class JobBudget
        Inherits ContractBase
        Public Property Job As JobLink
        Public Property Budgets As IList(Of JobBudgetLine)
    End Class

    Public Class JobBudgetLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Amount As Decimal
    End Class

    Public Class JobRegister
        Inherits ContractBase
        Public Property Job As JobLink
        Public Property Account As AccountLink
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Activity As Decimal
    End Class

    Public Class JournalTransaction
        Inherits ContractBase
        Public Property UID As Guid
        Public Property DisplayID As String
        Public Property JournalType As String
        Public Property SourceTransaction As SourceTransaction
        Public Property DateOccurred As DateTime?
        Public Property Description As String
        Public Property Lines As IList(Of JournalTransactionLine)
    End Class

    Public Class JournalTransactionLine
        Inherits ContractBase
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property Amount As Decimal
        Public Property IsCredit As Boolean
        Public Property LineDescription As String
    End Class

    Public Class SourceTransaction
        Inherits ContractBase
        Public Property UID As Guid
        Public Property TransactionType As String
    End Class

    Public Class LinkedAccount
        Inherits ContractBase
        Public Property Description As String
        Public Property Account As AccountLink
    End Class

    Public Class TaxCode
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Code As String
        Public Property Description As String
        Public Property [Type] As String
        Public Property Rate As Decimal
        Public Property TaxCollectedAccount As AccountLink
        Public Property TaxPaidAccount As AccountLink
    End Class

    Public Class AccountLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class

    Public Class CategoryLink
        Inherits BaseLink
        Public Property Name As String
        Public Property DisplayID As String
    End Class

    Public Class CurrencyLink
        Inherits BaseLink
        Public Property Code As String
    End Class

    Public Class JobLink
        Inherits BaseLink
        Public Property Number As String
        Public Property Name As String
    End Class

    Public Class TaxCodeLink
        Inherits BaseLink
        Public Property Code As String
    End Class
End Namespace
