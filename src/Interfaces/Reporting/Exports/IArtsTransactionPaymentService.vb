Namespace Interfaces.Reporting.Exports
    Public Interface IArtsTransactionPaymentService
        ''' <summary>
        ''' Takes exportEntityId and accSystemId besides the summary id, while the ControlInfo
        ''' variant takes the summary id alone.
        ''' </summary>
        Function GetArtsTransactionPaymentByTransactionSummaryId(transactionSummaryId As Int64, exportEntityId As Int64, accSystemId As Int64) As BusinessObjects.Sales.TransactionPaymentList
        Function GetArtsTransactionPaymentByTransactionControlInfo(transactionSummaryId As Int64) As BusinessObjects.Sales.TransactionPaymentList
        ''' <summary>
        ''' Asks for a tender summary by entity and businessDay plus exportEntityId and accSystemId;
        ''' GetTenderSummaryFromTransactionControlInfo takes the first two only.
        ''' </summary>
        Function GetTenderSummaryFromTransactionPayment(entityId As Int64, businessDay As Date, exportEntityId As Int64, accSystemId As Int64) As BusinessObjects.Sales.TransactionPaymentList
        Function GetTenderSummaryFromTransactionControlInfo(entityId As Int64, businessDay As Date) As BusinessObjects.Sales.TransactionPaymentList
    End Interface
End Namespace
