Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Writes one imported item movement as a received transfer between the store and the other store, then posts the stock out of the sender and into the receiver.</summary>
Public Class ItemTransferImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for each transfer.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' The header and detail rows are written in one transaction. The stock postings run only after
    ''' that commits.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As ItemTransferImport = DirectCast(importRecord, ItemTransferImport)
        ' An Action of "In", in any case, means stock came into the record's store, so the other
        ' store sends. Any other value makes the record's store the sender. Example: EntityID 10,
        ' TransferEntityID 20 and Action "in" give a transfer from 20 to 10.
        Dim fromEntityID As Long = If(String.Equals(record.Action, "In", StringComparison.OrdinalIgnoreCase), record.TransferEntityID, record.EntityID)
        ' The receiver is whichever of the two IDs is not the sender. If both IDs are equal,
        ' sender and receiver are the same store.
        Dim toEntityID As Long = If(fromEntityID = record.EntityID, record.TransferEntityID, record.EntityID)
        ' CDate parses BusinessDay with the current culture and throws on text it cannot read. The
        ' same date serves as both the sent date and the received date.
        Dim transferDate As Date = CDate(record.BusinessDay)
        ' Each side's own local time is stamped on its half of the transfer.
        Dim fromTime As Date = EntityService.GetLocalEntityTime(fromEntityID)
        Dim toTime As Date = EntityService.GetLocalEntityTime(toEntityID)
        ' Unit cost is total cost over quantity, for example 25.00 / 4 = 6.25. A zero quantity
        ' gives 0 instead of dividing by zero.
        Dim unitCost As Decimal = If(record.Quantity = 0, 0D, CDec(record.TotalCost) / CDec(record.Quantity))
        Dim transaction As System.Data.SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)
        Dim transferID As Long
        Try
            ' The header is written as already Received, with the record's user on both sides. The
            ' empty argument keeps its default.
            transferID = TransactionTransferService.Insert(fromEntityID, toEntityID, TransactionTransferService.TransferStatus.Received, transferDate, transferDate, record.User, record.User, fromTime, toTime, , record.Reason, transaction)
            ' The detail uses the record's quantity both as the sent quantity and as the received
            ' quantity, with the unit cost computed above.
            TransactionTransferService.InsertDetail(transferID, record.ItemID, record.Quantity, record.TotalCost, record.Unit, Nothing, Nothing, 0, 0, record.Quantity, unitCost, transaction)
            Data.DataUtility.CommitTransaction(transaction)
        Catch
            ' Rolls back so no header is left without its detail, then rethrows the original
            ' exception, so the stock postings below never run.
            Data.DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
        ' Stock leaves the sender first and then enters the receiver. Both postings run outside
        ' the committed transaction and use the ID it returned.
        InventoryProcessing.TransferOut(transferID, fromEntityID, transferDate, record.User, fromTime, record.Reason)
        InventoryProcessing.TransferIn(transferID, toEntityID, transferDate, record.User, toTime)
        Dim message As String = String.Format("Import Record #{0}: Item {1} x {2} transferred {3} store {4}", record.RecordNumber, record.ItemCode, record.Quantity, record.Action, record.TransferStore)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
