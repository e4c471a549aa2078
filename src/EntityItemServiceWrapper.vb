' Exposes inventory entity-item operations through the IEntityItemService interface by forwarding
' each call to shared EntityItemService methods or, for the vendor unit update, to
' EntityItemRepository. The class keeps no state of its own, so each member is a direct
' pass-through of its arguments and result. Only UpdateEntityItemUnitsFromVendor routes failures
' through the "Service Policy" exception policy. Exceptions from every other member reach the
' caller unchanged.
Imports StructureMap
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.Core.Inventory
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects

''' <summary>
''' StructureMap's PluggableAttribute registers this class as a plugin under the name
''' "IEntityItemService", so the container can resolve it by that key.
''' </summary>
<PluggableAttribute("IEntityItemService")>
Public Class EntityItemServiceWrapper
    Implements IEntityItemService
    Public Function GetPollingInfo(entityID As Long, itemID As Long) As Brinofen.BusinessObjects.InventoryMovement.EntityItem Implements IEntityItemService.GetPollingInfo
        Return EntityItemService.GetPollingInfo(entityID, itemID)
    End Function

    Public Function ListCountTypeByMultiItemIds(entityID As Long, itemIdList As List(Of Long)) As EntityItemList Implements IEntityItemService.ListCountTypeByMultiItemIds
        Return Brinofen.Services.EntityItemService.ListCountTypeByMultiItemIds(entityID, itemIdList)
    End Function

    ''' <summary>
    ''' The optional transaction is forwarded as is. A caller that passes one has the update run
    ''' inside its own SqlTransaction, and Nothing leaves that choice to the repository.
    ''' </summary>
    Public Sub UpdateEntityItemUnitsFromVendor(entityID As Long, vendorId As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) Implements IEntityItemService.UpdateEntityItemUnitsFromVendor
        Try
            EntityItemRepository.UpdateEntityItemUnitsFromVendor(entityID, vendorId, transaction)
        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow. Throw then keeps
            ' the original stack trace. Otherwise the error is swallowed and the Sub returns as if
            ' it had succeeded.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    Public Function GetByEntityIDItemID(ByVal entityID As Long, ByVal itemID As Long) As EntityItem Implements IEntityItemService.GetByEntityIDItemID
        ' This forwards to the reader-based lookup (GetByEntityIDItemID_Reader), not to a method
        ' with the same name as this one.
        Return EntityItemService.GetByEntityIDItemID_Reader(entityID, itemID)
    End Function

    Public Function GetByEntityIDItemIDs(ByVal entityID As Long, ByVal itemIDList As List(Of Long)) As EntityItemList Implements IEntityItemService.GetByEntityIDItemIDs
        Return EntityItemService.GetByEntityIDItemIDs(entityID, itemIDList)
    End Function

    Public Function GetPollingInfoByItemIdList(ByVal entityID As Long, ByVal itemIDList As List(Of Long), Optional transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.InventoryMovement.EntityItemList Implements IEntityItemService.GetPollingInfoByItemIdList
        Return EntityItemService.GetPollingInfoByItemIdList(entityID, itemIDList, transaction)
    End Function

    Public Function UpdateInventoryUnitCost(ByVal entityID As Long, ByVal itemID As Long, ByVal inventoryUnitCost As Double) As Integer Implements Interfaces.IEntityItemService.UpdateInventoryUnitCost
        ' The interface takes no fourth argument, so String.Empty is always supplied for the
        ' service's extra string parameter.
        Return EntityItemService.UpdateInventoryUnitCost(entityID, itemID, inventoryUnitCost, String.Empty)
    End Function

End Class
