Namespace Interfaces
    ''' <summary>
    ''' Declares refund insertion, which requires a SqlTransaction and accepts a nullable authoriser
    ''' and parent transaction. Despite its List prefix, the lookup returns a single
    ''' TransactionRefund.
    ''' </summary>
    Public Interface ITransactionRefundService
        Function Insert(transactionSummaryID As Long, RefundTypeID As Short, authoriserID As Integer?, authoriserName As String, parentPOSTransactionID As Long?, transaction As SqlClient.SqlTransaction) As Boolean
        Function ListByTransactionSummaryId(transactionSummaryId As Long) As BusinessObjects.Sales.TransactionRefund
    End Interface
End Namespace
