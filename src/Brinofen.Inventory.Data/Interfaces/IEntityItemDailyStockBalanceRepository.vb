Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface IEntityItemDailyStockBalanceRepository
        Function ListForDailyCorrection(ByVal entityID As Long) As EntityItemDailyStockBalanceList
        ''' <summary>
        ''' Reset alone takes SqlTransaction, tying implementers and callers to SqlClient.
        ''' </summary>
        Sub Reset(ByVal entityId As Long, ByVal reprocessFromDay As Date, Optional ByVal transaction As SqlTransaction = Nothing)
        ''' <summary>
        ''' Object parameters leave checking entity, item and day types to the database.
        ''' </summary>
        Sub UpdateLastSentCorrectionBusinessDay(ByVal entityID As Object, ByVal itemID As Object, ByVal calendarDay As Object)
    End Interface

End Namespace
