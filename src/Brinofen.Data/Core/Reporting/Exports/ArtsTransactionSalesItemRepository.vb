Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting.Exports
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsTransactionSalesItemRepository
        Implements IArtsTransactionSalesItemRepository

        ''' <summary>
        ''' Loads the POS sales items of one transaction summary into an ArtsPosSalesItemList. It
        ''' also sends entityId, transactionDate, exportEntityID and accSystemID, and the reader is
        ''' disposed once ReadList returns.
        ''' </summary>
        Public Function GetPosSalesItemByEntityIDTransactionSummaryID(
            ByVal transactionSummaryId As Long,
            ByVal entityId As Long,
            ByVal transactionDate As Date,
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long) As ArtsPosSalesItemList Implements IArtsTransactionSalesItemRepository.GetPosSalesItemByEntityIDTransactionSummaryID
            ' The five names in the string match the five values by position, so reorder both
            ' lists together.
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionSalesItem_GetPosSalesItemByEntityIDTransactionSummaryID", RepositoryMapper.Parameters(
                "transactionSummaryId,entityId,transactionDate,exportEntityID,accSystemID",
                transactionSummaryId, entityId, transactionDate, exportEntityID, accSystemID))
                Return RepositoryMapper.ReadList(Of ArtsPosSalesItemList)(reader)
            End Using
        End Function
    End Class

End Namespace
