Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' A store's settings for an inventory item (tbEntityItem): units, costs, counting, UPT.
''' </summary>
Public Class EntityItemService

    Public Shared Function GetByEntityIDItemID(ByVal entityId As Long, ByVal itemId As Long) As DataRow
        Dim table = EntityItemData.qryMMSEntityItem_GetByEntityIDItemID(entityId, itemId).Tables(0)
        Return If(table.Rows.Count = 0, Nothing, table.Rows(0))
    End Function

    ''' <summary>The store's item, or Nothing when the store does not carry it.</summary>
    Public Shared Function GetByEntityIDItemID_Reader(ByVal entityId As Long, ByVal itemId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As EntityItem
        Using reader As IDataReader = EntityItemData.qryMMSEntityItem_GetByEntityIDItemID_Reader(entityId, itemId, transaction)
            Return If(reader.Read(), New EntityItem(reader), Nothing)
        End Using
    End Function

    Public Shared Function GetByEntityIDItemIDs(ByVal entityId As Long, ByVal itemIdList As List(Of Long)) As EntityItemList
        Return New EntityItemList(EntityItemData.qryMMSEntityItem_GetByEntityIDItemIDs(entityId, String.Join(",", itemIdList)).Tables(0))
    End Function

    Public Shared Function ListCountTypeByMultiItemIds(ByVal entityId As Long, ByVal itemIdList As List(Of Long)) As EntityItemList
        Return New EntityItemList(EntityItemData.qryMMSEntityItem_ListCountTypeByMultiItemIds(entityId, String.Join(",", itemIdList)).Tables(0))
    End Function

    ''' <summary>The item's units and conversions as the POS polling needs them.</summary>
    Public Shared Function GetPollingInfo(ByVal entityId As Long, ByVal itemId As Long) As InventoryMovement.EntityItem
        Return GetPollingInfoByItemIdList(entityId, New List(Of Long) From {itemId}).FirstOrDefault()
    End Function

    Public Shared Function GetPollingInfoByItemIdList(ByVal entityId As Long, ByVal itemIdList As List(Of Long), Optional ByVal transaction As SqlTransaction = Nothing) As InventoryMovement.EntityItemList
        Return New InventoryMovement.EntityItemList(EntityItemData.qryMMSEntityItem_GetPollingInfo(entityId, String.Join(",", itemIdList), "table0", Nothing, transaction).Tables(0))
    End Function

    Public Shared Function GetEntityItemTax(ByVal entityId As Long, ByVal itemId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As EntityItemTax
        Using reader As IDataReader = EntityItemData.qryMMSEntityItem_GetTax_Reader(entityId, itemId, transaction)
            Return If(reader.Read(), New EntityItemTax(reader), Nothing)
        End Using
    End Function

    ''' <summary>Per store, the last cost change of the in-use items with this item code.</summary>
    Public Shared Function GetLastCostUpdateForInUseItems(ByVal itemCode As String) As LastCostUpdateForInUseItemsDetailsList
        Dim list As New LastCostUpdateForInUseItemsDetailsList()
        Using reader As IDataReader = EntityItemData.qryMMSEntityItem_GetLastCostUpdateForInUseItems_Reader(itemCode)
            While reader.Read()
                list.Add(New LastCostUpdateForInUseItemsDetails(reader))
            End While
        End Using
        Return list
    End Function

    Public Shared Function ListByEntityID(ByVal entityId As Long) As DataSet
        Return EntityItemData.qryMMSEntityItem_ListByEntityID(entityId)
    End Function

    Public Shared Function ListEntityItemsByItemID(ByVal itemId As Long) As List(Of EntityItem)
        Dim list As New List(Of EntityItem)
        Using reader As IDataReader = EntityItemData.qryMMSEntityItem_ListByItemID_Reader(itemId)
            While reader.Read()
                list.Add(New EntityItem(reader))
            End While
        End Using
        Return list
    End Function

    ''' <summary>Adds the new item to every store, counted (or not) with the given status.</summary>
    Public Shared Sub ImportEntityItemForAllEntity(ByVal itemId As Long, ByVal status As Byte, Optional ByVal transaction As SqlTransaction = Nothing)
        EntityItemData.qryMMSEntityItem_InsertForAllEntity(itemId, status, transaction)
    End Sub

    Public Shared Function InsertEntityItem(ByVal entityItem As EntityItem) As Integer
        Return EntityItemData.qryMMSEntityItem_Insert(entityItem)
    End Function

    Public Shared Function Update(ByVal entityItem As EntityItem, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return EntityItemData.qryMMSEntityItem_Update(entityItem, transaction)
    End Function

    ''' <summary>Saves every column of the store's item, as the entity item import sets them.</summary>
    Public Shared Function UpdateAll(ByVal entityItem As EntityItem) As Integer
        Return EntityItemData.qryMMSEntityItem_UpdateAll(entityItem)
    End Function

    Public Shared Function UpdateAverageCost(ByVal entityId As Long, ByVal itemId As Long, ByVal averageCost As Decimal?) As Integer
        Return EntityItemData.qryMMSEntityItem_UpdateAverageCost(entityId, itemId, averageCost)
    End Function

    Public Shared Function UpdateInventoryUnitCost(ByVal entityId As Long, ByVal itemId As Long, ByVal inventoryUnitCost As Double, ByVal userName As String) As Integer
        Return EntityItemData.qryMMSEntityItem_UpdateInventoryUnitCost(entityId, itemId, inventoryUnitCost, userName)
    End Function

    ''' <summary>
    ''' Copies the imported vendor entity item's settings onto the store's item, each only where its
    ''' flag asks: the stock count flag, the purchase unit, the stock take inner unit, and (for the
    ''' store's first vendor item) the reporting unit. Returns the rows updated.
    ''' </summary>
    Public Shared Function UpdateEntityItemForVendorEntityItemImport(ByVal entityId As Long, ByVal itemId As Long, ByVal performStockCount As Boolean, ByVal updatePerformStockCount As Boolean,
                                                                     ByVal purchaseUnitId As Short?, ByVal updatePurchaseUnit As Boolean, ByVal stockCountUnit2Id As Short?, ByVal updateStockTakeInner As Boolean,
                                                                     ByVal reportingUnitId As Short, ByVal updateReportingUnit As Boolean, ByVal transaction As SqlTransaction) As Integer
        Return EntityItemData.qryMMSEntityItem_UpdateForVendorEntityItemImport(entityId, itemId, performStockCount, updatePerformStockCount, purchaseUnitId, updatePurchaseUnit,
                                                                               stockCountUnit2Id, updateStockTakeInner, reportingUnitId, updateReportingUnit, transaction)
    End Function

    ''' <summary>The same copy for every store that buys the item under this vendor code.</summary>
    Public Shared Function UpdateFromVendorItem(ByVal vendorId As Long, ByVal itemId As Long, ByVal vendorCode As String, ByVal updatePerformStockCount As Boolean, ByVal updatePurchaseUnit As Boolean,
                                                ByVal updateStockTakeInner As Boolean, ByVal transaction As SqlTransaction) As Integer
        Return EntityItemData.qryMMSEntityItem_UpdateFromVendorItem(vendorId, itemId, vendorCode, updatePerformStockCount, updatePurchaseUnit, updateStockTakeInner, transaction)
    End Function

    ''' <summary>Recalculates each item's units per thousand from the store's daily stock balance.</summary>
    Public Shared Function CalculateAndUpdateUPTQuantityFromDailyStockBalance(ByVal entityId As Long) As Integer
        Return EntityItemData.qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalance(entityId)
    End Function

    ''' <summary>As above, for the items of the stock count just applied.</summary>
    Public Shared Function CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied(ByVal entityId As Long, ByVal transactionStockCountId As Long) As Integer
        Return EntityItemData.qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied(entityId, transactionStockCountId)
    End Function

End Class
