Namespace Interfaces.Reporting.Exports
    Public Interface IArtsTransactionDiscountService
        Function GetArtsTransactionDiscountByTransactionSummaryId(transactionSummaryId As Int64) As BusinessObjects.Sales.TransactionDiscountList
        ''' <summary>
        ''' Despite its name, takes only a transactionSummaryId, the same argument as the other
        ''' lookup, and returns the same list type.
        ''' </summary>
        Function GetArtsTransactionDiscountByTransactionControlInfo(transactionSummaryId As Int64) As BusinessObjects.Sales.TransactionDiscountList
    End Interface
End Namespace
