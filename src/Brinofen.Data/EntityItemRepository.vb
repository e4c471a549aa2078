Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Inventory.Data.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class EntityItemRepository
        Implements IEntityItemRepository

        Public Sub SyncAutoOrderTypeForSuggestedOrderEntityItems(ByVal entityId As Long) Implements IEntityItemRepository.SyncAutoOrderTypeForSuggestedOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForSuggestedOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub

        Public Sub SyncAutoOrderTypeForUsageOrderEntityItems(ByVal entityId As Long) Implements IEntityItemRepository.SyncAutoOrderTypeForUsageOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForUsageOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub
    End Class

End Namespace
