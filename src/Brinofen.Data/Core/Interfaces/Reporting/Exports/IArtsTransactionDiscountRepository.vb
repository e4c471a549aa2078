Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Exports

    Public Interface IArtsTransactionDiscountRepository
        ''' <summary>
        ''' Both lookups take only a transactionSummaryId and return a TransactionDiscountList; the
        ''' first reads through transaction control info, the second by summary id.
        ''' </summary>
        Function GetArtsTransactionDiscountByTransactionControlInfo(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList
        Function GetArtsTransactionDiscountByTransactionSummaryId(ByVal transactionSummaryId As Long) As BusinessObjects.Sales.TransactionDiscountList
    End Interface

End Namespace
