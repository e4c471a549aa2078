Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class TransactionStockCountLocationRepository
        Implements ITransactionStockCountLocationRepository

        ''' <summary>
        ''' Runs TransactionStockCountLocation_GetByApplyDate for one entity with the untyped
        ''' dayOpen and dayClose, and lets ReadList build a List of StockCountLocation from the
        ''' rows; Using disposes the reader after the list is built, even when mapping throws.
        ''' </summary>
        Public Function GetByApplyDate(ByVal entityId As Long, ByVal dayOpen As Object, ByVal dayClose As Object) As List(Of StockCountLocation) Implements ITransactionStockCountLocationRepository.GetByApplyDate
            Using reader As IDataReader = DataUtility.ExecuteReader("TransactionStockCountLocation_GetByApplyDate", RepositoryMapper.Parameters("entityId,dayOpen,dayClose", entityId, dayOpen, dayClose))
                Return RepositoryMapper.ReadList(Of List(Of StockCountLocation))(reader)
            End Using
        End Function
    End Class

End Namespace
