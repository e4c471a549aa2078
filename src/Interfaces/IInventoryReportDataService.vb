Imports Brinofen.BusinessObjects.DALSAVEX

Namespace Interfaces
    ''' <summary>
    ''' Declares inventory report reads for one entity. The three invoice-transaction lists cover a
    ''' start-to-end date range and are split into transfer-out, transfer-in and receipt. The export
    ''' list is for a single business day.
    ''' </summary>
    Public Interface IInventoryReportDataService
        Function ListInventoryInvoiveTransaction_TransferOut(entityID As Long, startDate As Date, endDate As Date) As InventoryInvoiceTransactionList
        Function ListInventoryInvoiveTransaction_TransferIn(entityID As Long, startDate As Date, endDate As Date) As InventoryInvoiceTransactionList
        Function ListInventoryInvoiveTransaction_Receipt(entityID As Long, startDate As Date, endDate As Date) As InventoryInvoiceTransactionList
        Function GetArtsInventoryExportList(entityID As Long, businessDay As Date) As ArtsInventoryExportList
    End Interface
End Namespace
