Imports System.Data.SqlClient
Imports Brinofen.Data.Core.Interfaces.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    Partial Public Class ArtsTransactionPaymentRepository
        Implements IArtsTransactionPaymentRepository

        ''' <summary>
        ''' Reads payment rows into a TransactionPaymentList, either for one transaction summary or
        ''' as a tender summary for an entity and a business day. Each key has two variants. The
        ''' control-info variants take only the key, while the other variants add exportEntityId and
        ''' accSystemId as extra inputs. Every method opens a reader, maps it with ReadList, and
        ''' lets the Using block dispose the reader on return.
        ''' </summary>
        Public Function GetArtsTransactionPaymentByTransactionControlInfo(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionPaymentList Implements IArtsTransactionPaymentRepository.GetArtsTransactionPaymentByTransactionControlInfo
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionPayment_GetArtsTransactionPaymentByTransactionControlInfo", RepositoryMapper.Parameters("transactionSummaryId", transactionSummaryId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionPaymentList)(reader)
            End Using
        End Function

        Public Function GetArtsTransactionPaymentByTransactionSummaryId(
            ByVal transactionSummaryId As Long,
            ByVal exportEntityId As Long,
            ByVal accSystemId As Long) As BusinessObjects.Sales.TransactionPaymentList Implements IArtsTransactionPaymentRepository.GetArtsTransactionPaymentByTransactionSummaryId
            ' The comma-separated names are paired with the values that follow in the same order,
            ' so a new parameter must be added to both lists in the same position.
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionPayment_GetArtsTransactionPaymentByTransactionSummaryId", RepositoryMapper.Parameters(
                "transactionSummaryId,exportEntityId,accSystemId",
                transactionSummaryId, exportEntityId, accSystemId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionPaymentList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Unlike the two methods above, this method and the next are keyed by entity and business
        ''' day rather than by a transaction summary id.
        ''' </summary>
        Public Function GetTenderSummaryFromTransactionControlInfo(ByVal entityId As Long, ByVal businessDay As Date) As BusinessObjects.Sales.TransactionPaymentList Implements IArtsTransactionPaymentRepository.GetTenderSummaryFromTransactionControlInfo
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionPayment_GetTenderSummaryFromTransactionControlInfo", RepositoryMapper.Parameters("entityId,businessDay", entityId, businessDay))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionPaymentList)(reader)
            End Using
        End Function

        Public Function GetTenderSummaryFromTransactionPayment(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            ByVal exportEntityId As Long,
            ByVal accSystemId As Long) As BusinessObjects.Sales.TransactionPaymentList Implements IArtsTransactionPaymentRepository.GetTenderSummaryFromTransactionPayment
            ' There are four names and four values, and the same ordering rule applies, with
            ' exportEntityId and accSystemId added after the day key.
            Using reader As IDataReader = DataUtility.ExecuteReader("ArtsTransactionPayment_GetTenderSummaryFromTransactionPayment", RepositoryMapper.Parameters(
                "entityId,businessDay,exportEntityId,accSystemId",
                entityId, businessDay, exportEntityId, accSystemId))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Sales.TransactionPaymentList)(reader)
            End Using
        End Function
    End Class

End Namespace
