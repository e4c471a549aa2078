Imports System.Data.SqlClient
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsTransactionDiscountRepository
        Implements IArtsTransactionDiscountRepository

        ''' <summary>
        ''' Both methods load the discounts of one transaction summary into a
        ''' TransactionDiscountList, and they differ only in the command they run. Each takes the
        ''' same transactionSummaryId and follows the same steps: open a reader, map it with
        ''' ReadList, and let the Using block close the reader on return.
        ''' </summary>
        Public Function GetArtsTransactionDiscountByTransactionControlInfo(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList Implements IArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionControlInfo
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionControlInfo", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionDiscountList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Only the command name differs from the method above, so a change to the list type or the
        ''' key has to be made in both methods.
        ''' </summary>
        Public Function GetArtsTransactionDiscountByTransactionSummaryId(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList Implements IArtsTransactionDiscountRepository.GetArtsTransactionDiscountByTransactionSummaryId
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionSummaryId", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionDiscountList)(reader)
            End Using
        End Function
    End Class

End Namespace
