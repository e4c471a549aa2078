' Imports one store calendar row by writing it into several calendar levels in a fixed order:
' calendar, fiscal year, month, period, days, then the fiscal year again. The calendar ID returned
' by the first call keys every later call, so that call must stay first. Each detail step is
' followed by a success event and an Insert audit entry. The service calls throw on failure, so an
' exception stops the sequence at the failing step and no later step or log event runs.
' MasterAudit must be assigned before Import, because every audit entry reads its AuditID.
Imports Brinofen.BusinessObjects
Public Class StoreCalendarImportProvider
    Inherits ImportProviderBase

#Region " Declarations "

    ''' <summary>
    ''' Parent audit item whose AuditID is copied into each of the four audit entries written per
    ''' record.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts empty so events can be logged even if ProcessLog is never set.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    ''' <summary>
    ''' Passed to every LogEvent call alongside the log list and level.
    ''' </summary>
    Private _taskController As RENVATEC.Utilities.ITaskController


#End Region

#Region " Constructors "

    ''' <summary>
    ''' The log level given here overrides the Basic default in the field, and the task controller
    ''' is kept for logging.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        MyBase.New()
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Methods "

    ' Store Calendar Import
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' Throws InvalidCastException for any record that is not a StoreCalendarImport.
        Dim storeCalImport As StoreCalendarImport = CType(importRecord, StoreCalendarImport)

        ImportInsertStoreCalendar(storeCalImport)
    End Sub

    Private Sub ImportInsertStoreCalendar(ByVal importRecord As BusinessObjects.StoreCalendarImport)
        Dim importstoreCalendar As StoreCalendarImport = importRecord

        'calendar ID
        Dim calendarId As Integer = CalendarService.Calendar_Insert(importstoreCalendar.Calendar)

        'fiscal year
        CalendarService.CalendarYear_InsertUpdate(calendarId, importstoreCalendar.FiscalYear)

        ' #2947: if an error occured during update it will throw an exception - no need to check a return code
        ImportService.LogEvent(String.Format("Import Record #{0}: Store Calendar Year Inserted/Updated. (Fiscal Year : {1}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear), _
                                       String.Format("Store Calendar Import on {0}", Date.UtcNow.ToString), _
                                       ImportService.ImportEvent.Success, _
                                       _processLog, _logLevel, _taskController, _
                                       New AuditDataImport(0, _masterAudit.AuditID, importstoreCalendar.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Store Calendar Year Inserted/Updated. (Fiscal Year : {1}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear)), _auditLog)

        ' Month rows are keyed by calendar ID and fiscal year and take the month number and name
        ' from the record.
        CalendarService.CalendarMonth_Insert(calendarId, importstoreCalendar.FiscalYear, importstoreCalendar.MonthPeriodNo, importstoreCalendar.MonthPeriodName)

        ' #2947: if an error occured during update it will throw an exception - no need to check a return code
        ImportService.LogEvent(String.Format("Import Record #{0}: Store Calendar Month Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo), _
                                       String.Format("Store Calendar Import on {0}", Date.UtcNow.ToString), _
                                       ImportService.ImportEvent.Success, _
                                       _processLog, _logLevel, _taskController, _
                                       New AuditDataImport(0, _masterAudit.AuditID, importstoreCalendar.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Store Calendar Month Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo)), _auditLog)

        ' The period row receives the whole week definition: number, start and end dates, name,
        ' quarter, month and sequence. These are the values StoreCalendarImportProviderValidator
        ' compares with the stored maximums.
        CalendarService.CalendarPeriod_Insert(calendarId, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo, importstoreCalendar.WeekStartDate, importstoreCalendar.WeekEndDate, importstoreCalendar.WeekPeriodName, importstoreCalendar.QuarterNo, importstoreCalendar.MonthPeriodName, importstoreCalendar.MonthPeriodNo, importstoreCalendar.Sequence)

        ' #2947: if an error occured during update it will throw an exception - no need to check a return code
        ImportService.LogEvent(String.Format("Import Record #{0}: Store Calendar Period Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo), _
                                       String.Format("Store Calendar Import on {0}", Date.UtcNow.ToString), _
                                       ImportService.ImportEvent.Success, _
                                       _processLog, _logLevel, _taskController, _
                                       New AuditDataImport(0, _masterAudit.AuditID, importstoreCalendar.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Store Calendar Period Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo)), _auditLog)

        ' Only the week's start date and number are passed for days; the end date is not part of
        ' this call.
        CalendarService.CalendarDay_Insert(calendarId, importstoreCalendar.FiscalYear, importstoreCalendar.WeekStartDate, importstoreCalendar.WeekPeriodNo)

        ' #2947: if an error occured during update it will throw an exception - no need to check a return code
        ImportService.LogEvent(String.Format("Import Record #{0}: Store Calendar Days Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo), _
                                       String.Format("Store Calendar Import on {0}", Date.UtcNow.ToString), _
                                       ImportService.ImportEvent.Success, _
                                       _processLog, _logLevel, _taskController, _
                                       New AuditDataImport(0, _masterAudit.AuditID, importstoreCalendar.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Store Calendar Days Inserted. (Fiscal Year : {1}, WeekPeriodNo : {2}.)", importstoreCalendar.RecordNumber, importstoreCalendar.FiscalYear, importstoreCalendar.WeekPeriodNo)), _auditLog)

        ' The fiscal year insert/update runs a second time after all detail rows, with the same
        ' arguments as the first call, and has no log event of its own.
        CalendarService.CalendarYear_InsertUpdate(calendarId, importstoreCalendar.FiscalYear)

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Changing LogLevel after construction affects every later LogEvent call from this provider.
    ''' </summary>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list redirects later events; entries already written stay in the old list.
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal Value As System.Collections.Generic.List(Of String))
            _processLog = Value
        End Set
    End Property

    ''' <summary>
    ''' AuditLog stays Nothing unless assigned, and each LogEvent call receives whatever list it
    ''' holds at that moment.
    ''' </summary>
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

End Class
