Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class TransactionItemRepository
        Implements ITransactionItemRepository

        ''' <summary>
        ''' Sends entityId, the group id array and the DateTimeRange as three named values, then
        ''' converts the scalar with CDec, so a Nothing result becomes 0 and DBNull throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function GetCostByGroupByEntityForRange(
            ByVal entityId As Long,
            ByVal itemGroupIds As String(),
            ByVal openCloseTime As DateTimeRange) As Decimal Implements ITransactionItemRepository.GetCostByGroupByEntityForRange
            ' How a String array and a DateTimeRange become SQL parameters is left entirely to
            ' RepositoryMapper.Parameters.
            Return CDec(DataUtility.ExecuteScalar("TransactionItem_GetCostByGroupByEntityForRange", RepositoryMapper.Parameters("entityId,itemGroupIds,openCloseTime", entityId, itemGroupIds, openCloseTime)))
        End Function

        ''' <summary>
        ''' Reads the procedure's rows into a Dictionary(Of Long, Decimal) through ReadList;
        ''' entityIdList and the untyped range pass through unchanged, and Using closes the reader
        ''' once ReadList returns, so the dictionary must be filled before then.
        ''' </summary>
        Public Function GetCostByGroupForMultipleEntitiesForRange(ByVal entityIdList As List(Of Long), ByVal itemGroupIds As String(), ByVal range As Object) As Dictionary(Of Long, Decimal) Implements ITransactionItemRepository.GetCostByGroupForMultipleEntitiesForRange
            Using reader As IDataReader = DataUtility.ExecuteReader("TransactionItem_GetCostByGroupForMultipleEntitiesForRange", RepositoryMapper.Parameters("entityIdList,itemGroupIds,range", entityIdList, itemGroupIds, range))
                Return RepositoryMapper.ReadList(Of Dictionary(Of Long, Decimal))(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same flow and CDec rules as GetCostByGroupByEntityForRange; only the procedure called
        ''' differs.
        ''' </summary>
        Public Function GetCostBySubGroupByEntityForRange(
            ByVal entityId As Long,
            ByVal itemGroupIds As String(),
            ByVal openCloseTime As DateTimeRange) As Decimal Implements ITransactionItemRepository.GetCostBySubGroupByEntityForRange
            Return CDec(DataUtility.ExecuteScalar("TransactionItem_GetCostBySubGroupByEntityForRange", RepositoryMapper.Parameters("entityId,itemGroupIds,openCloseTime", entityId, itemGroupIds, openCloseTime)))
        End Function

        ''' <summary>
        ''' Mirrors GetCostByGroupForMultipleEntitiesForRange with the SubGroup procedure; the ids
        ''' still go under the name itemGroupIds.
        ''' </summary>
        Public Function GetCostBySubGroupForMultipleEntitiesForRange(ByVal entityIdList As List(Of Long), ByVal itemGroupIds As String(), ByVal range As Object) As Dictionary(Of Long, Decimal) Implements ITransactionItemRepository.GetCostBySubGroupForMultipleEntitiesForRange
            Using reader As IDataReader = DataUtility.ExecuteReader("TransactionItem_GetCostBySubGroupForMultipleEntitiesForRange", RepositoryMapper.Parameters("entityIdList,itemGroupIds,range", entityIdList, itemGroupIds, range))
                Return RepositoryMapper.ReadList(Of Dictionary(Of Long, Decimal))(reader)
            End Using
        End Function
    End Class

End Namespace
