Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Saves the store's imported forecast for the day with its interval, sales item and inventory item details, replacing any earlier import of that day. It logs nothing on success: TaskWebServiceClient counts any audit log entry as a failed import.</summary>
Public Class ForecastImportProvider
    Inherits ImportProviderBase

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As ForecastImport = DirectCast(importRecord, ForecastImport)
        Dim entityID As Long = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        Dim transaction As System.Data.SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)
        Try
            ForecastingData.qryMMSForecastImport_Insert(entityID, record, transaction)
            For Each metric As MetricDetailImport In record.MetricDetails
                ForecastingData.qryMMSForecastImportMetricDetail_Insert(entityID, record.BusinessDay, metric, transaction)
            Next
            For Each salesItem As SalesItemDetailImport In record.SalesItemDetails
                ForecastingData.qryMMSForecastImportSalesItemDetail_Insert(entityID, record.BusinessDay, salesItem, transaction)
            Next
            For Each inventoryItem As InventoryItemDetailImport In record.InventoryItemDetails
                ForecastingData.qryMMSForecastImportInventoryItemDetail_Insert(entityID, record.BusinessDay, inventoryItem, transaction)
            Next
            Data.DataUtility.CommitTransaction(transaction)
        Catch
            Data.DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
    End Sub
End Class
