' Imports one stock count record at a time. Import turns the record into a stock count transaction
' with its detail lines, inserts it, then applies the counted items to inventory, logging once
' before and once after applying. Every audit entry for the run points at one master audit item,
' which is created and saved on first use and then shared by all records. AuditLog and ProcessLog
' collect entries and messages across records. The log level and task controller given to the
' constructor are passed to every log call, along with the Detailed level each message is tagged
' with.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

Public Class StockCountImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Created lazily by the MasterAudit property; every AuditDataImport entry takes its AuditID.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _processLog As New List(Of String)()
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController

    Public Sub New(logLevel As ImportService.ImportLoggingLevel, taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Property LogLevel As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog As List(Of String)
        Get
            Return _processLog
        End Get
        Set(value As List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog As AuditDataImportList
        Get
            ' Created on first read, so callers can add to it without setting it first.
            If _auditLog Is Nothing Then
                _auditLog = New AuditDataImportList()
            End If
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit As AuditItem
        Get
            If _masterAudit Is Nothing Then
                ' The audit item is saved as soon as it is made, so it has an AuditID before any
                ' record's entry refers to it; setting the property replaces it without saving.
                _masterAudit = ImportService.GetAuditItem(ImportService.ImportEvent.LogEvent, "Stock count import", String.Format("Stock count import on {0:g}", DateTime.UtcNow))
                AuditService.Audit(_masterAudit, Nothing, False, Nothing)
            End If

            Return _masterAudit
        End Get
        Set(value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    Public Overrides Sub Import(importRecord As IImportable)
        Dim i As StockCountImport = CType(importRecord, StockCountImport)
        Dim countComplete As Integer = 0
        Dim countSkipped As Integer = 0

        ' Reading MasterAudit here creates and saves the master audit on the first record. This
        ' one entry is logged twice: once after the insert and once after processing.
        Dim adi As New AuditDataImport(0, MasterAudit.AuditID, i.RecordNumber, AuditDataImport.DataAction.Insert, AuditDataImport.DataTag.StockCount, AuditDataImport.DataTagAction.Add, "Stock Count added: " & String.Format("{0}", i.StockCountType & " Count - " + i.StockCountApplyDateTime.ToString()))

        ' Throws if the insert fails, so nothing after it runs and no apply is attempted for this
        ' record.
        Dim sc = InsertStockCountFromImport(i)

        ImportService.LogEvent("Stock Count added: " & String.Format("{0}", i.StockCountType & " Count - " + i.StockCountApplyDateTime.ToString()),
                               String.Format("Stock Count Import on {0}", DateTime.UtcNow.ToString),
                               ImportService.ImportEvent.LogEvent,
                               _processLog,
                               _logLevel,
                               _taskController,
                               adi,
                               AuditLog,
                               ImportService.ImportLoggingLevel.Detailed,
                               "")

        ' Process stock count record
        InventoryProcessing.ProcessApplyItems(sc, countSkipped, countComplete)

        ' The counters start at zero and are reported as they stand after ProcessApplyItems. The
        ' shared entry's details text is replaced so the second log carries the item counts.
        adi.AuditDetails = "Stock Count processed: " & String.Format("{0}. {1} items counted, {2} items skipped", i.StockCountType & " Count - " + i.StockCountApplyDateTime.ToString(), countComplete, countSkipped)

        ImportService.LogEvent("Stock Count processed: " & String.Format("{0}. {1} items counted, {2} items skipped", i.StockCountType & " Count - " + i.StockCountApplyDateTime.ToString(), countComplete, countSkipped),
                                   String.Format("Stock Count Import on {0}", DateTime.UtcNow.ToString),
                                   ImportService.ImportEvent.LogEvent,
                                   _processLog,
                                   _logLevel,
                                   _taskController,
                                   adi,
                                   AuditLog,
                                   ImportService.ImportLoggingLevel.Detailed,
                                   "")
    End Sub

    Private Function InsertStockCountFromImport(scImport As StockCountImport) As TransactionStockCountLocation
        Dim startdt As DateTime
        Dim applydt As DateTime
        Dim stockcountstatus As String

        ' The import has a single time, used both as the count's start time and its apply time.
        startdt = scImport.StockCountApplyDateTime
        applydt = scImport.StockCountApplyDateTime

        ' Concatenating the DateTime turns it into text in the current culture, so the status
        ' reads as the count type, " Count - ", then the localised time.
        stockcountstatus = scImport.StockCountType & " Count - " & applydt

        ' The header is inserted already marked as applied, both by its "Applied" status text and
        ' by ApplyStatus.Applied.
        Dim insertTSCL As New TransactionStockCountLocation(0,
                                 scImport.EntityID,
                                 applydt,
                                 Nothing,
                                 scImport.ClerkID,
                                 scImport.ClerkName,
                                 startdt,
                                 scImport.StockCountType,
                                 stockcountstatus,
                                 "Applied",
                                 scImport.StockCountTypeID,
                                 Nothing,
                                 Nothing,
                                 Nothing,
                                 Nothing,
                                 Nothing,
                                 Nothing,
                                 Nothing,
                                 ApplyStatus.Applied,
                                 Nothing)

        Dim insertTSCLD As New TransactionStockCountLocationDetailList()
        For Each tscli As StockCountItemImport In scImport.StockCountItems
            Dim itemQty As Double = 0

            ' Each detail line starts with a total quantity of 0 and Pending completion. It
            ' carries the per-unit quantities and units from the import, plus the entity, clerk,
            ' time and location resolved by the map provider.
            insertTSCLD.Add(New TransactionStockCountLocationDetail(tscli.ItemID, itemQty, tscli.BoxQty, tscli.InnerQty, tscli.InventoryUnitQty, tscli.Unit4Qty, tscli.BoxUnit, tscli.InnerUnit, tscli.InventoryUnit, tscli.Unit4Unit, scImport.EntityID, applydt, scImport.ClerkID, scImport.ClerkName, tscli.EntityLocationID, TransactionStockCountLocationDetail.OutcomeStatus.Normal, TransactionStockCountLocationDetail.CompleteStatus.Pending, Integer.MinValue,
         startdt, 0, Long.MinValue, MxConstants.DATETIME_NULL, Nothing))
        Next

        Dim forceRecordStockAdjustment As Boolean = True

        Dim messages As New List(Of String)()
        ' Messages from the insert are collected here and logged below, each under its own audit
        ' entry with record number 0.
        Dim countTSCL As TransactionStockCountLocation = TransactionStockCountLocationService.InsertStockCount(insertTSCL, insertTSCLD, messages, forceRecordStockAdjustment, True, True, False)

        ' Log any process messages
        For Each message As String In messages
            ' Messages are logged before the result is checked, so the reasons for a failed insert
            ' are recorded before the exception below is thrown.
            ImportService.LogEvent(message,
                                   String.Format("Stock Count Import on {0}", DateTime.UtcNow.ToString),
                                   ImportService.ImportEvent.LogEvent,
                                   _processLog,
                                   _logLevel,
                                   _taskController,
                                   New AuditDataImport(0, MasterAudit.AuditID, 0, AuditDataImport.DataAction.Insert, AuditDataImport.DataTag.ProcessMessage, AuditDataImport.DataTagAction.Add, message),
                                   AuditLog,
                                   ImportService.ImportLoggingLevel.Detailed,
                                   "")
        Next

        ' A Nothing result means the insert failed; throwing stops Import from processing or
        ' logging this record.
        If countTSCL Is Nothing Then
            Throw New MxException("Adding stock count failed")
        End If

        Return countTSCL

    End Function
End Class
