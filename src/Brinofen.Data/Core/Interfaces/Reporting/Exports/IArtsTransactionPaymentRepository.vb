Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Exports

    Public Interface IArtsTransactionPaymentRepository
        ''' <summary>
        ''' The control-info lookups take only an id, or an entity and a day, while the transaction
        ''' payment ones also need exportEntityId and accSystemId.
        ''' </summary>
        Function GetArtsTransactionPaymentByTransactionControlInfo(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionPaymentList
        Function GetArtsTransactionPaymentByTransactionSummaryId(ByVal transactionSummaryId As Long, ByVal exportEntityId As Long, ByVal accSystemId As Long) As BusinessObjects.Sales.TransactionPaymentList
        ''' <summary>
        ''' Tender summaries cover one entity and business day rather than one transaction, and come
        ''' back in the same TransactionPaymentList type.
        ''' </summary>
        Function GetTenderSummaryFromTransactionControlInfo(ByVal entityId As Long, ByVal businessDay As Date) As BusinessObjects.Sales.TransactionPaymentList
        Function GetTenderSummaryFromTransactionPayment(ByVal entityId As Long, ByVal businessDay As Date, ByVal exportEntityId As Long, ByVal accSystemId As Long) As BusinessObjects.Sales.TransactionPaymentList
    End Interface

End Namespace
