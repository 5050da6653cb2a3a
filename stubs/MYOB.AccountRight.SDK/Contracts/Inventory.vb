' Stand-in for the MYOB AccountRight SDK (MYOB.AccountRight.SDK): its contract (data) types of
' namespace MYOB.AccountRight.SDK.Contracts.Version2.Inventory, written from LordaRen's uses of them.
' JSON field names are the property names; unknown fields are kept (ContractBase.ExtensionData).

Imports System.Collections.Generic
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Namespace MYOB.AccountRight.SDK.Contracts.Version2.Inventory

    ''' <summary>
    ''' None of the entity types in this stub declares the URI or RowVersion properties that the
    ''' SDK's own inventory contracts carry, so neither value is a typed property here.
    ''' </summary>
    Public Class InventoryAdjustment
        Inherits ContractBase
        Public Property UID As Guid
        Public Property InventoryJournalNumber As String
        Public Property [Date] As DateTime
        Public Property Memo As String
        Public Property Category As CategoryLink
        Public Property Lines As IList(Of InventoryAdjustmentLine)
    End Class

    Public Class InventoryAdjustmentLine
        Inherits ContractBase
        Public Property RowID As Integer
        Public Property Quantity As Decimal
        Public Property UnitCost As Decimal
        Public Property Amount As Decimal?
        Public Property Item As ItemLink
        Public Property Location As LocationLink
        Public Property Account As AccountLink
        Public Property Job As JobLink
        Public Property Memo As String
    End Class

    Public Class Item
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Number As String
        Public Property Name As String
        Public Property Description As String
        Public Property IsActive As Boolean
        Public Property IsBought As Boolean
        Public Property IsSold As Boolean
        Public Property IsInventoried As Boolean
        Public Property QuantityOnHand As Decimal
        Public Property QuantityCommitted As Decimal
        Public Property QuantityOnOrder As Decimal
        Public Property QuantityAvailable As Decimal
        Public Property AverageCost As Decimal?
        Public Property CurrentValue As Decimal
        Public Property BaseSellingPrice As Decimal
        Public Property CostOfSalesAccount As AccountLink
        Public Property IncomeAccount As AccountLink
        Public Property ExpenseAccount As AccountLink
        Public Property AssetAccount As AccountLink
        Public Property BuyingDetails As ItemBuyingDetails
        Public Property SellingDetails As ItemSellingDetails
        Public Property BillOfMaterials As BillOfMaterials
        Public Property CustomList1 As CustomListSelection
        Public Property CustomList2 As CustomListSelection
        Public Property CustomList3 As CustomListSelection
        Public Property CustomField1 As CustomFieldValue
        Public Property CustomField2 As CustomFieldValue
        Public Property CustomField3 As CustomFieldValue
    End Class

    Public Class ItemBuyingDetails
        Inherits ContractBase
        Public Property LastPurchasePrice As Decimal
        Public Property StandardCost As Decimal
        Public Property ItemsPerBuyingUnit As Decimal
        Public Property TaxCode As TaxCodeLink
        Public Property RestockingInformation As RestockingInformation
    End Class

    Public Class RestockingInformation
        Inherits ContractBase
        Public Property Supplier As SupplierLink
        Public Property SupplierItemNumber As String
        Public Property MinimumLevelForRestockingAlert As Decimal?
        Public Property DefaultOrderQuantity As Decimal
    End Class

    Public Class ItemSellingDetails
        Inherits ContractBase
        Public Property SellingUnitOfMeasure As String
        Public Property ItemsPerSellingUnit As Decimal?
        Public Property IsTaxInclusive As Boolean
        Public Property TaxCode As TaxCodeLink
    End Class

    Public Class BillOfMaterials
        Inherits ContractBase
        Public Property Quantity As Decimal
        Public Property Items As IList(Of BillOfMaterialsItem)
    End Class

    Public Class BillOfMaterialsItem
        Inherits ContractBase
        Public Property Item As ItemLink
        Public Property Quantity As Decimal
    End Class

    Public Class ItemPriceMatrix
        Inherits ContractBase
        Public Property Item As ItemLink
        Public Property SellingPrices As IList(Of ItemSellingPrice)
    End Class

    Public Class ItemSellingPrice
        Inherits ContractBase
        Public Property QuantityOver As Decimal
        Public Property Levels As PriceLevels
    End Class

    Public Class PriceLevels
        Inherits ContractBase
        Public Property LevelA As Decimal
        Public Property LevelB As Decimal
        Public Property LevelC As Decimal
        Public Property LevelD As Decimal
        Public Property LevelE As Decimal
        Public Property LevelF As Decimal
    End Class

    Public Class Location
        Inherits ContractBase
        Public Property UID As Guid
        Public Property Identifier As String
        Public Property Name As String
        Public Property Notes As String
    End Class

    Public Class ItemLink
        Inherits BaseLink
        Public Property Number As String
        Public Property Name As String
    End Class

    Public Class LocationLink
        Inherits BaseLink
        Public Property Identifier As String
        Public Property Name As String
    End Class
End Namespace
