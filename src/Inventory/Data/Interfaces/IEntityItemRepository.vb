Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Inventory.Data.Interfaces

    Public Interface IEntityItemRepository
        ''' <summary>
        ''' Both Subs take only an entityId and return nothing, so a failure can reach the caller
        ''' only as an exception.
        ''' </summary>
        Sub SyncAutoOrderTypeForSuggestedOrderEntityItems(ByVal entityId As Long)
        Sub SyncAutoOrderTypeForUsageOrderEntityItems(ByVal entityId As Long)
    End Interface

End Namespace
