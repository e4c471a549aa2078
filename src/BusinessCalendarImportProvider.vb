' Imports one business calendar row through three service writes in a fixed order, logging a
' success entry and an audit row after each. The caller hands in the log level and task controller
' at construction, and assigns the process log, audit log and master audit through the overridden
' properties. Import reads all of these shared fields on every log step, so they must be in place
' before the first record. Import narrows the generic record and passes it to the private routine
' that does the writes.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
''' <summary>
''' Each instance keeps its own logging state, and the properties let the caller swap any part of it
''' between records.
''' </summary>
Public Class BusinessCalendarImportProvider
    Inherits ImportProviderBase

#Region "Member variables"
    ''' <summary>
    ''' the master audit
    ''' </summary>
    Dim _masterAudit As AuditItem
    ''' <summary>
    ''' The audit log
    ''' </summary>
    Dim _auditLog As AuditDataImportList
    ''' <summary>
    ''' The process log
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' The log level
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    ''' <summary>
    ''' The task controller for running in the task engine mode
    ''' </summary>
    Private _taskController As RENVATEC.Utilities.ITaskController
#End Region

#Region "Constructor "
    ''' <summary>
    ''' Constructor
    ''' Instnatiate a new provider object with the given logging level
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        ' The stored level goes to every LogEvent call alongside the fixed Basic level that each
        ' event carries.
        _logLevel = logLevel
        ' The controller is only handed on to LogEvent; this class makes no other use of it.
        _taskController = taskController
    End Sub
#End Region

#Region "Public properties"

    ''' <summary>
    ''' The log level
    ''' </summary>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            ' Each log call reads the field afresh, so a change applies only to records imported
            ' after it.
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' The process log
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            ' The setter swaps the list itself, so later entries go to the new list and earlier
            ' ones stay in the old one.
            _processLog = value
        End Set
    End Property

    ''' <summary>
    ''' The data import audit log
    ''' </summary>
    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            ' The field starts with no list and holds Nothing until this setter runs; LogEvent
            ' receives whatever it holds.
            _auditLog = value
        End Set
    End Property


    ''' <summary>
    ''' gets or sets the master audit
    ''' </summary>
    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            ' Must be set before Import, because each log step reads _masterAudit.AuditID and
            ' throws NullReferenceException while this is Nothing.
            _masterAudit = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Import the given import record
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        ' CType throws InvalidCastException for any other IImportable, so only
        ' BusinessCalendarImport records get past this line.
        Dim tmpImportRecord As BusinessCalendarImport = CType(importRecord, BusinessCalendarImport)
        ImportInsertBusinessCalendar(tmpImportRecord)
    End Sub


    ''' <summary>
    '''  Import the business calendar
    ''' </summary>
    Private Sub ImportInsertBusinessCalendar(ByVal importRecord As BusinessCalendarImport)
        ' The writes go week, then day, then year insert-or-update, and all three receive the same
        ' nine fields. There is no Try block, so an exception from any service call leaves the sub
        ' at once. Earlier writes stay in place, and the later writes and their log entries are
        ' skipped.
        With importRecord

            'Insert the business calendar week record
            BusinessCalendarService.BusinessCalendarWeek_Insert(.FiscalYear, .WeekPeriodNo, .WeekStartDate, .WeekEndDate, .WeekPeriodName, .QuarterNo, .MonthPeriodName, .MonthPeriodNo, .Sequence)

            'Log
            ImportService.LogEvent(String.Format("Import Record #{0}: Business Calendar Week Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", .RecordNumber, .FiscalYear, .WeekPeriodNo), _
          String.Format("Business Calendar Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
           New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Insert, _
               String.Format("Import Record #{0}: Business Calendar Week Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", .RecordNumber, .FiscalYear, .WeekPeriodNo)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")


            'Insert the business calendar day record
            BusinessCalendarService.BusinessCalendarDay_Insert(.FiscalYear, .WeekPeriodNo, .WeekStartDate, .WeekEndDate, .WeekPeriodName, .QuarterNo, .MonthPeriodName, .MonthPeriodNo, .Sequence)

            'Log
            ImportService.LogEvent(String.Format("Import Record #{0}: Business Calendar Days Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", .RecordNumber, .FiscalYear, .WeekPeriodNo), _
          String.Format("Business Calendar Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
           New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Insert, _
               String.Format("Import Record #{0}: Business Calendar Days Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", .RecordNumber, .FiscalYear, .WeekPeriodNo)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")


            'Insert or update the business calendar year record
            BusinessCalendarService.BusinessCalendarYear_InsertUpdate(.FiscalYear, .WeekPeriodNo, .WeekStartDate, .WeekEndDate, .WeekPeriodName, .QuarterNo, .MonthPeriodName, .MonthPeriodNo, .Sequence)

            'Log
            ImportService.LogEvent(String.Format("Import Record #{0}: Business Calendar Year Inserted/Updated. (Fiscal Year : {1}.)", .RecordNumber, .FiscalYear), _
          String.Format("Business Calendar Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
           New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Insert, _
               String.Format("Import Record #{0}: Business Calendar Year Inserted/Updated. (Fiscal Year : {1}.)", .RecordNumber, .FiscalYear)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")


        End With
    End Sub


End Class
