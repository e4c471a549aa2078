Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Exports

    Public Interface IArtsTransactionSalesItemRepository
        ''' <summary>
        ''' Note the order: transactionSummaryId comes before entityId, then transaction date,
        ''' exportEntityID and accSystemID, all positional, so swapped Long arguments compile
        ''' without error.
        ''' </summary>
        Function GetPosSalesItemByEntityIDTransactionSummaryID(ByVal transactionSummaryId As Long, ByVal entityId As Long, ByVal transactionDate As Date, ByVal exportEntityID As Long, ByVal accSystemID As Long) As ArtsPosSalesItemList
    End Interface

End Namespace
