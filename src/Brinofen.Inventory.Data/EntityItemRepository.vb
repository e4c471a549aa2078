Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class EntityItemRepository
        Implements Brinofen.Inventory.Data.Interfaces.IEntityItemRepository

        Public Sub SyncAutoOrderTypeForSuggestedOrderEntityItems(ByVal entityId As Long) Implements Brinofen.Inventory.Data.Interfaces.IEntityItemRepository.SyncAutoOrderTypeForSuggestedOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForSuggestedOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub

        Public Sub SyncAutoOrderTypeForUsageOrderEntityItems(ByVal entityId As Long) Implements Brinofen.Inventory.Data.Interfaces.IEntityItemRepository.SyncAutoOrderTypeForUsageOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForUsageOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub
    End Class

End Namespace
