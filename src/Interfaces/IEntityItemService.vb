Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IEntityItemService
        ''' <summary>
        ''' The polling lookups return InventoryMovement types, while GetByEntityIDItemID(s) return
        ''' the unqualified EntityItem types.
        ''' </summary>
        Function GetPollingInfo(entityID As Long, itemID As Long) As Brinofen.BusinessObjects.InventoryMovement.EntityItem
        Function ListCountTypeByMultiItemIds(entityID As Long, itemIdList As List(Of Long)) As EntityItemList
        ''' <summary>
        ''' Refreshes a store's item units from one vendor, optionally inside a SqlTransaction.
        ''' </summary>
        Sub UpdateEntityItemUnitsFromVendor(entityID As Long, vendorId As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing)
        Function GetByEntityIDItemID(entityID As Long, itemID As Long) As EntityItem
        Function GetByEntityIDItemIDs(entityID As Long, itemIDList As List(Of Long)) As EntityItemList
        Function GetPollingInfoByItemIdList(entityID As Long, itemIDList As List(Of Long), Optional transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.InventoryMovement.EntityItemList
        ''' <summary>
        ''' Takes the unit cost as a Double, per store and item, and returns an Integer.
        ''' </summary>
        Function UpdateInventoryUnitCost(entityID As Long, itemID As Long, inventoryUnitCost As Double) As Integer
    End Interface
End Namespace
