' Stores imported allocation records in the database and logs the outcome of each one. Import
' casts the generic record to AllocationImport and hands it to ImportAllocation, which calls
' AllocationService.InsertAllocation and then writes a process-log line and an audit entry through
' ImportService.LogEvent. The logging state (level, process log, audit list, master audit and task
' controller) lives in fields that the constructor and properties set, and every record imported
' through this instance shares it. MasterAudit must be set before the first Import call.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects

''' <summary>
''' This class provides the functionality required to process Allocation Import records I.E. store them 
''' in the database
''' </summary>
Public Class AllocationImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Parent audit item. Its AuditID links each per-record AuditDataImport entry, so if it is
    ''' Nothing, Import throws while building that entry.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list, so process-log lines can be collected even if the caller never
    ''' assigns ProcessLog.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController

    Public Sub New(logLevel As ImportService.ImportLoggingLevel, taskController As ITaskController)
        MyBase.New()
        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Set(value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
        Get
            Return _logLevel
        End Get
    End Property

    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Set(value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
        Get
            Return _processLog
        End Get
    End Property

    Public Overrides Property AuditLog As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit As AuditItem
        Set(value As AuditItem)
            _masterAudit = value
        End Set
        Get
            Return _masterAudit
        End Get
    End Property

    ''' <summary>
    ''' Import a record
    ''' </summary>
    ''' <param name="importRecord">The import object to save the record.</param>
    Public Overrides Sub Import(importRecord As IImportable)
        ' Throws InvalidCastException if the record is not an AllocationImport.
        Dim allocation As AllocationImport = CType(importRecord, AllocationImport)
        ImportAllocation(allocation)
    End Sub

    Private Sub ImportAllocation(importRecord As AllocationImport)
        With importRecord

            ' A return value above zero counts as a successful insert, and zero or a negative
            ' value leads to the NOT Inserted branch. EntityId comes from PopulateRecordInternals,
            ' which looks it up only when StoreNumber is not empty.
            If AllocationService.InsertAllocation(.StoreNumber, .EntityId, .VendorItemCode, .AllocationQuantity, .AllocationFrequency, .AllocationStart, .AllocationEnd) > 0 Then
                ' Writes the message to the process log and also to the audit list, through a new
                ' AuditDataImport tied to the master audit and the record number. That entry has
                ' the Insert type with Information status and level.
                ImportService.LogEvent( _
                        String.Format("Import Record #{0}: Allocation Inserted. (StartDate : {1}, VendorItemCode : {2}, StoreNumber : {3}.)", .RecordNumber, .AllocationStart, .VendorItemCode, .StoreNumber), _
                        (String.Format("Allocation Data Import on {0}", System.DateTime.UtcNow.ToString())), _
                        ImportService.ImportEvent.Information, _
                        _processLog, _
                        _logLevel, _taskController, _
                        New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, _
                        CType(AuditItem.AuditType.Insert, Int16), CType(AuditItem.AuditStatus.Information, Int16), CType(AuditItem.AuditLevel.Information, Int16), _
                        String.Format("Import Record #{0}: Allocation Inserted. (AllocationId : {1}, VendorItemCode : {2}, StoreNumber : {3}.)", .RecordNumber, .AllocationStart, .VendorItemCode, .StoreNumber)), _
                        _auditLog, _
                        CType(AuditItem.AuditLevel.Information, ImportService.ImportLoggingLevel), _
                        "")
            Else
                ' A failed insert is still logged as an Information event, with the same audit
                ' type and level as a success, so only the message text tells the two apart.
                ImportService.LogEvent( _
                        String.Format("Import Record #{0}: Allocation NOT Inserted.  (StartDate : {1}, VendorItemCode : {2}, StoreNumber : {3}.)", .RecordNumber, .AllocationStart, .VendorItemCode, .StoreNumber), _
                        String.Format("Allocation Data Import on {0}", System.DateTime.UtcNow.ToString()), _
                        ImportService.ImportEvent.Information, _
                     _processLog, _
                        _logLevel, _taskController, _
                        New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, _
                        CType(AuditItem.AuditType.Insert, Int16), CType(AuditItem.AuditStatus.Information, Int16), CType(AuditItem.AuditLevel.Information, Int16), _
                       String.Format("Import Record #{0}: Allocation NOT Inserted.  (AllocationId : {1}, VendorItemCode : {2}, StoreNumber : {3}.)", .RecordNumber, .AllocationStart, .VendorItemCode, .StoreNumber)), _
                       _auditLog, _
                        CType(AuditItem.AuditLevel.Information, ImportService.ImportLoggingLevel), _
                        "")

            End If
        End With
    End Sub

End Class
