Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class EntityDailyStockBalanceRepository
        Implements IEntityDailyStockBalanceRepository

        ''' <summary>
        ''' Runs EntityDailyStockBalance_Select for one entity and maps the reader through
        ''' RepositoryMapper.ReadObject; the optional IDbTransaction is converted with CType to
        ''' SqlTransaction, so Nothing passes through but a transaction of another provider throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function [Select](ByVal entityId As Long, Optional ByVal transaction As IDbTransaction = Nothing) As EntityDailyStockBalance Implements IEntityDailyStockBalanceRepository.Select
            ' Using disposes the reader once ReadObject returns or throws, so the object must be
            ' fully read from the reader before this block ends.
            Using reader As IDataReader = DataUtility.ExecuteReader("EntityDailyStockBalance_Select", RepositoryMapper.Parameters("entityId", entityId), Nothing, CType(transaction, SqlTransaction))
                Return RepositoryMapper.ReadObject(Of EntityDailyStockBalance)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Sends an empty parameter array and accepts no transaction, so it always runs outside any
        ''' transaction the caller holds; ReadList builds the list from the returned rows.
        ''' </summary>
        Public Function SelectAllStores() As EntityDailyStockBalanceList Implements IEntityDailyStockBalanceRepository.SelectAllStores
            Using reader As IDataReader = DataUtility.ExecuteReader("EntityDailyStockBalance_SelectAllStores", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of EntityDailyStockBalanceList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' The whole balance object goes in under one parameter name, leaving
        ''' RepositoryMapper.Parameters to turn it into SQL parameters; the result is True only when
        ''' ExecuteNonQuery returns more than zero, so a call that changes no rows gives False.
        ''' </summary>
        Public Function Update(
            ByVal entityStockBalance As EntityDailyStockBalance,
            Optional ByVal transaction As IDbTransaction = Nothing) As Boolean Implements IEntityDailyStockBalanceRepository.Update
            Return DataUtility.ExecuteNonQuery("EntityDailyStockBalance_Update", RepositoryMapper.Parameters("entityStockBalance", entityStockBalance), Nothing, CType(transaction, SqlTransaction)) > 0
        End Function

        ''' <summary>
        ''' The comma-separated names pair up in order with the values after them, here entityId
        ''' then lastBusinessDay; unlike Update, no transaction can be passed.
        ''' </summary>
        Public Function UpdateLastBusinessDay(ByVal entityId As Long, ByVal lastBusinessDay As Date) As Boolean Implements IEntityDailyStockBalanceRepository.UpdateLastBusinessDay
            Return DataUtility.ExecuteNonQuery("EntityDailyStockBalance_UpdateLastBusinessDay", RepositoryMapper.Parameters("entityId,lastBusinessDay", entityId, lastBusinessDay)) > 0
        End Function

        ''' <summary>
        ''' Same pattern as UpdateLastBusinessDay, with its own procedure and a False result when no
        ''' row is affected.
        ''' </summary>
        Public Function UpdateLastSentBusinessDay(ByVal entityId As Long, ByVal lastSentBusinessDay As Date) As Boolean Implements IEntityDailyStockBalanceRepository.UpdateLastSentBusinessDay
            Return DataUtility.ExecuteNonQuery("EntityDailyStockBalance_UpdateLastSentBusinessDay", RepositoryMapper.Parameters("entityId,lastSentBusinessDay", entityId, lastSentBusinessDay)) > 0
        End Function
    End Class

End Namespace
