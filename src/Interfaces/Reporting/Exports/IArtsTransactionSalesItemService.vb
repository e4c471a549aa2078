Imports Brinofen.Common
Imports Brinofen.BusinessObjects.Reporting.Exports

Namespace Interfaces.Reporting.Exports
    Public Interface IArtsTransactionSalesItemService
        ''' <summary>
        ''' Takes the summary id together with entityId, transactionDate, exportEntityID and
        ''' accSystemID, all required, and returns an ArtsPosSalesItemList.
        ''' </summary>
        Function GetPosSalesItemByEntityIDTransactionSummaryID(transactionSummaryId As Long, entityId As Long, transactionDate As Date, exportEntityID As Long, accSystemID As Long) As ArtsPosSalesItemList
    End Interface
End Namespace
