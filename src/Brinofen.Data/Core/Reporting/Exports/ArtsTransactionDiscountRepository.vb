Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsTransactionDiscountRepository
        Implements Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository

        Public Function GetArtsTransactionDiscountByTransactionControlInfo(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList Implements Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionControlInfo
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionControlInfo", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionDiscountList)(reader)
            End Using
        End Function

        Public Function GetArtsTransactionDiscountByTransactionSummaryId(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList Implements Brinofen.Data.Core.Interfaces.Reporting.Exports.IArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionSummaryId
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionSummaryId", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionDiscountList)(reader)
            End Using
        End Function
    End Class

End Namespace
