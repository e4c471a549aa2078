' A contract to update an entity's prices, either for listed sales items or for all of them.
Namespace ProductManager.PriceUpdate
Public Interface IPriceUpdater
    Function UpdatePrices(ByVal entityId As Long, ByVal salesItemIDs As List(Of Long), updateStatus As Boolean) As Boolean
    Function UpdateAllPrices(ByVal entityId As Long, updateStatus As Boolean) As Boolean
End Interface
End Namespace
