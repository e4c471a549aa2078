Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.Ordering.BusinessObjects

Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface ITransactionReceiveLogService
        ''' <summary>
        ''' Looks up receive log entries for one supply order detail line, given by its ID.
        ''' </summary>
        Function ListReturnForReverse(transactionSupplyOrderDetailId As Long) As IEnumerable(Of TransactionReceiveLog)
    End Interface
End Namespace
