Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares item reads: by ID, the ID for a code, a code-existence check, an item's tax rate at
    ''' an entity, and its purchase-to-inventory unit conversion rate.
    ''' </summary>
    Public Interface IItemService
        Function GetByItemID(itemID As Long) As Item
        Function GetItemIDByItemCode(itemCode As String) As Long
        Function CheckIfItemCodeExists(itemCode As String) As Boolean
        Function GetItemTaxRate(itemId As Long, entityId As Long) As Double
        Function GetPurchaseUnitToInventoryUnitConversionRate(itemId As Long) As Double
    End Interface
End Namespace
