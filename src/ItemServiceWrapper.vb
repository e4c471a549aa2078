' Exposes item lookups through the IItemService interface by forwarding each call unchanged to the
' shared methods of ItemService, so code written against the interface can be given an instance.
' PluggableAttribute registers the class with StructureMap under the name IItemService. The
' wrapper holds no state of its own.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports StructureMap

<PluggableAttribute("IItemService")>
Public Class ItemServiceWrapper
    Implements IItemService

    Public Function GetByItemID(ByVal itemID As Long) As Item Implements IItemService.GetByItemID
        ' Nothing goes to the reader method's second parameter, and the Item it builds is returned
        ' as is.
        Return ItemService.GetByItemID_Reader(itemID, Nothing)
    End Function

    Public Function GetItemIDByItemCode(ByVal itemCode As String) As Long Implements IItemService.GetItemIDByItemCode
        Return ItemService.GetItemIDByItemCode(itemCode)
    End Function

    Public Function CheckIfItemCodeExists(ByVal itemCode As String) As Boolean Implements IItemService.CheckIfItemCodeExists
        Return ItemService.CheckIfItemCodeExists(itemCode)
    End Function

    Public Function GetItemTaxRate(ByVal itemId As Long, ByVal entityId As Long) As Double Implements IItemService.GetItemTaxRate
        Return ItemService.GetItemTaxRate(itemId, entityId)
    End Function

    Public Function GetPurchaseUnitToInventoryUnitConversionRate(ByVal itemId As Long) As Double Implements IItemService.GetPurchaseUnitToInventoryUnitConversionRate
        Return ItemService.GetPurchaseUnitToInventoryUnitConversionRate(itemId)
    End Function

End Class
