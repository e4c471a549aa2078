Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class EntityItemDailyStockBalanceRepository
        Implements IEntityItemDailyStockBalanceRepository

        ''' <summary>
        ''' Reads every row EntityItemDailyStockBalance_ListForDailyCorrection returns for one
        ''' entity into a list; Using disposes the reader after ReadList has consumed it, even if
        ''' mapping throws.
        ''' </summary>
        Public Function ListForDailyCorrection(ByVal entityID As Long) As EntityItemDailyStockBalanceList Implements IEntityItemDailyStockBalanceRepository.ListForDailyCorrection
            Using reader As IDataReader = DataUtility.ExecuteReader("EntityItemDailyStockBalance_ListForDailyCorrection", RepositoryMapper.Parameters("entityID", entityID))
                Return RepositoryMapper.ReadList(Of EntityItemDailyStockBalanceList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Takes an SqlTransaction directly, so no cast is needed; passing the caller's transaction
        ''' lets the reset commit or roll back with that work. reprocessFromDay is sent as given,
        ''' time part included.
        ''' </summary>
        Public Sub Reset(
            ByVal entityId As Long,
            ByVal reprocessFromDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IEntityItemDailyStockBalanceRepository.Reset
            DataUtility.ExecuteNonQuery("EntityItemDailyStockBalance_Reset", RepositoryMapper.Parameters("entityId,reprocessFromDay", entityId, reprocessFromDay), Nothing, transaction)
        End Sub

        ''' <summary>
        ''' Untyped Object arguments reach the procedure unchecked, and the affected-row count is
        ''' discarded, so the caller gets nothing back.
        ''' </summary>
        Public Sub UpdateLastSentCorrectionBusinessDay(ByVal entityID As Object, ByVal itemID As Object, ByVal calendarDay As Object) Implements IEntityItemDailyStockBalanceRepository.UpdateLastSentCorrectionBusinessDay
            DataUtility.ExecuteNonQuery("EntityItemDailyStockBalance_UpdateLastSentCorrectionBusinessDay", RepositoryMapper.Parameters("entityID,itemID,calendarDay", entityID, itemID, calendarDay))
        End Sub
    End Class

End Namespace
