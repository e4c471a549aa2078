Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup returning a stock-adjust export list for a stock-adjust transaction ID.
    ''' </summary>
    Public Interface ITransactionStockAdjustService
        Function GetTransactionStockAdjustById(transactionStockAdjustId As Long) As TransactionStockAdjustExportList
    End Interface
End Namespace
