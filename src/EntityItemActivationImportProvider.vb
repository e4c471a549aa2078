' Applies one activation record to stored data. It can update the entity item's minimum level and
' average cost, and it can turn an on-hand quantity into a single-line stock count that goes
' through the stock count import classes. Each value is acted on only when it is present, so a row
' can change any subset of the three. The properties keep the log level, logs and master audit
' used by the import framework.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Constants.XsltExportConstants
Imports Brinofen.BusinessObjects.Constants
Imports Brinofen.BusinessObjects.Constants.ProcessManagerConstants
Public Class EntityItemActivationImportProvider
    Inherits ImportProviderBase

#Region " Construction "

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Properties "

    Private _masterAudit As AuditItem

    Private _auditLog As AuditDataImportList

    Private _processLog As New List(Of String)

    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

    Private _taskController As RENVATEC.Utilities.ITaskController

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

#Region "Processing"

    ''' <summary>
    ''' Dereferences record.Item and record.EntityItem without checks, so it depends on the map
    ''' provider having resolved both.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)

        Dim record As EntityItemActivationImport = DirectCast(importRecord, EntityItemActivationImport)
        Dim stockCount As StockCountImport = Nothing

        If (record.OnHandQuantity.HasValue) Then

            Dim itemList As New StockCountItemImportList()
            ' The stock count holds exactly one line, with the item's ID, the imported quantity
            ' and the item's inventory unit.
            itemList.Add(New StockCountItemImport(record.Item.ItemID, record.OnHandQuantity.Value, record.Item.InventoryUnit))
            stockCount = New StockCountImport(record.StoreNumber, record.ActivationDate, "Weekly", itemList)

        End If

        If (record.MinLevel.HasValue) Then
            ' The cached EntityItem is updated together with the stored value, so the record stays
            ' consistent with what was written.
            record.EntityItem.MinLevel_qty = record.MinLevel.Value
            ItemService.UpdateMinQtyLevel(record.EntityID, record.Item.ItemID, record.MinLevel)
        End If

        If (record.AverageCost.HasValue) Then
            record.EntityItem.AverageCost = record.AverageCost.Value
            EntityItemService.UpdateAverageCost(record.EntityID, record.Item.ItemID, record.AverageCost)
        End If

        ' The minimum level and the cost are written before the stock count is imported. The
        ' activation map has no clerk column, so a zero clerk ID and a blank name are set before
        ' the stock count mapper resolves its own lookups. A fresh stock count importer is used
        ' with Verbose logging and no task controller, whatever this provider's own log level is.
        If stockCount IsNot Nothing Then

            stockCount.ClerkID = 0
            stockCount.ClerkName = ""

            Dim sMapper As New StockCountImportMapProvider
            sMapper.PopulateRecordInternals(stockCount)
            Dim sValidator As New StockCountImportValidator
            stockCount.ExternalValidator = sValidator
            Dim sImporter As New StockCountImportProvider(ImportService.ImportLoggingLevel.Verbose, Nothing)
            sImporter.Import(stockCount)

        End If

        record = Nothing

    End Sub

#End Region

End Class
