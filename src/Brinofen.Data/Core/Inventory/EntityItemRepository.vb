Imports System.Data.SqlClient
Imports Brinofen.Services.Inventory.Data.Interfaces

Namespace Global.Brinofen.Data.Core.Inventory

    ''' <summary>
    ''' Instance methods implement IEntityItemRepository, while the Shared helpers sit outside it
    ''' and are the only ones that take a transaction.
    ''' </summary>
    Public Class EntityItemRepository
        Implements IEntityItemRepository

        ''' <summary>
        ''' Builds its parameter through RepositoryMapper.Parameters, passes no transaction and
        ''' discards the affected row count.
        ''' </summary>
        Public Sub SyncAutoOrderTypeForSuggestedOrderEntityItems(ByVal entityId As Long) Implements IEntityItemRepository.SyncAutoOrderTypeForSuggestedOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForSuggestedOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub

        ''' <summary>
        ''' Same shape as the suggested-order sync, but runs the usage-order command.
        ''' </summary>
        Public Sub SyncAutoOrderTypeForUsageOrderEntityItems(ByVal entityId As Long) Implements IEntityItemRepository.SyncAutoOrderTypeForUsageOrderEntityItems
            DataUtility.ExecuteNonQuery("EntityItem_SyncAutoOrderTypeForUsageOrderEntityItems", RepositoryMapper.Parameters("entityId", entityId))
        End Sub

        ''' <summary>
        ''' The empty parameter array means the command receives no entity or vendor scope; the
        ''' result is the affected row count.
        ''' </summary>
        Public Shared Function UpdateAllEntityItemsUOMFromVendor(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateAllEntityItemsUOMFromVendor", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function UpdateEntityItemUnitsFromVendor(
            ByVal entityID As Long,
            ByVal vendorId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Scopes the unit update to one entityID and vendorId pair.
            Return DataUtility.ExecuteNonQuery("UpdateEntityItemUnitsFromVendor", {New SqlParameter("@entityID", entityID), New SqlParameter("@vendorId", vendorId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
