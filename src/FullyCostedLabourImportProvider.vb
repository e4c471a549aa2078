' Applies one fully costed labour record to the system. It does this by passing the record's
' resolved entity, employee and job IDs, its trading date and its actual cost to
' LabourPayService.UpdateLabourPay. The outcome is then recorded in three places: a process-log
' event, an AuditDataImport entry under the master audit's ID, and a standard audit item through
' AuditService. The constructor fixes the log level and task controller, while the import
' framework supplies the process log, audit log and master audit through the overridden
' properties. MasterAudit must be set before Import is called, because its AuditID is read for
' every record.
Imports Brinofen.BusinessObjects
Imports Brinofen.Core
Imports Brinofen.Common
Imports RENVATEC.Utilities
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Brinofen.Services.Labour

Public Class FullyCostedLabourImportProvider
    Inherits ImportProviderBase

#Region "const"
    ''' <summary>
    ''' Both start as Nothing and are only set through the MasterAudit and AuditLog properties.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list, so LogEvent always has a list to write to even if ProcessLog is
    ''' never assigned.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)

    ''' <summary>
    ''' The Basic default is always overwritten by the constructor.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController

#End Region

    Public Sub New(logLevel As ImportService.ImportLoggingLevel,
                   taskController As ITaskController)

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
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit As AuditItem
        Get
            Return _masterAudit
        End Get
        Set(value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the record is not a FullyCostedLabourImport.
    ''' </summary>
    Public Overrides Sub Import(importRecord As IImportable)
        Dim record As FullyCostedLabourImport

        record = DirectCast(importRecord, FullyCostedLabourImport)

        ImportInsertUpdateFullyCostedLabour(record)
    End Sub

#Region "private"

    Private Sub ImportInsertUpdateFullyCostedLabour(importRecord As FullyCostedLabourImport)

        With importRecord

            ' The update runs before any logging, so if it throws, nothing is logged or audited
            ' for this record. TradingDay.Value throws when the nullable date is empty, and .Date
            ' drops the time, so 14:30 on a day is stored as midnight of that day.
            LabourPayService.UpdateLabourPay(.EntityID, _
                                 .TradingDay.Value.Date, _
                                 .EmployeeID, _
                                 .JobID, _
                                 .ActualCost)

            ' The same message text is built twice here: once as the log line and once as the
            ' audit entry description. It is built a third time below, so all three copies must be
            ' kept in step if the format changes. The audit entry is raised as an Inf event,
            ' marked ImportSuccessful and Processed, and is passed the Detailed logging level.
            ImportService.LogEvent(String.Format("Import Record #{0}: Update Store Number: {1} Trading Day: {2} Employee Number: {3} Job: {4} Actual Cost: {5}",
                                                 importRecord.RecordNumber, _
                                                 .StoreNumber, _
                                                 .TradingDay, _
                                                 .EmployeeNumber, _
                                                 .Job, _
                                                 .ActualCost), "", _
                                        ImportService.ImportEvent.Inf, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _
                                                            _masterAudit.AuditID, _
                                                            importRecord.RecordNumber, _
                                                            BusinessObjects.AuditItem.AuditCategory.Import, _
                                                            BusinessObjects.AuditItem.AuditEvent.ImportSuccessful, _
                                                            BusinessObjects.AuditItem.AuditItemState.Processed, _
                                                            String.Format("Import Record #{0}: Update Store Number: {1} Trading Day: {2} Employee Number: {3} Job: {4} Actual Cost: {5}",
                                                                            importRecord.RecordNumber, _
                                                                            .StoreNumber, _
                                                                            .TradingDay, _
                                                                            .EmployeeNumber, _
                                                                            .Job, _
                                                                            .ActualCost)), _auditLog, ImportService.ImportLoggingLevel.Detailed, _
                                          "")


            ' Writes a separate standard audit item with the FullyCostedLabourImportSuccessful
            ' event. No transaction is passed, so the audit write is not tied to the pay update.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Import,
                                             AuditItem.AuditEvent.FullyCostedLabourImportSuccessful,
                                             "Fully coasted Labour Import Success",
                                                   String.Format("Import Record #{0}: Update Store Number: {1} Trading Day: {2} Employee Number: {3} Job: {4} Actual Cost: {5}",
                                                    importRecord.RecordNumber, _
                                                    .StoreNumber, _
                                                    .TradingDay, _
                                                    .EmployeeNumber, _
                                                    .Job, _
                                                    .ActualCost), transaction:=Nothing), Nothing), False, Nothing)

        End With
    End Sub

#End Region

End Class
