' Imports time punch records by handing each one to the time punch service, which persists it. The
' instance holds import state exposed through overridable properties: the logging level, a process
' log list, an audit list and a master audit item. The logging level and a task controller come
' from the constructor. The time punch service is resolved from IoC on first use and cached.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces.Labour
Imports Brinofen.Common

Public Class TimePunchImportProvider
    Inherits ImportProviderBase

#Region "private fields"
    ''' <summary>
    ''' Nothing until assigned through MasterAudit.
    ''' </summary>
    Private _masterAudit As AuditItem
    ''' <summary>
    ''' Nothing until assigned through AuditLog.
    ''' </summary>
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list, so ProcessLog can be appended to without assigning it first; the
    ''' setter can swap in another list.
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' Basic is only the field's initial value; the constructor always overwrites it.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

    Private _taskController As ITaskController


#End Region

#Region "Constructor"

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region "Private Properties"

    Private Property _timePunchService As ITimePunchService

    Private ReadOnly Property TimePunchService() As ITimePunchService
        Get
            ' Resolved once on first use and reused for every record this provider imports.
            If _timePunchService Is Nothing Then _timePunchService = IoC.Resolve(Of ITimePunchService)()

            Return _timePunchService
        End Get
    End Property

#End Region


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

    Public Overrides Sub Import(ByVal importRecord As IImportable)

        ' DirectCast throws InvalidCastException if the record is not a TimePunchImport.
        Dim timePunch As TimePunchImport = DirectCast(importRecord, TimePunchImport)

        ' No checks happen here; whatever rules apply to saving are left to SaveFromImport.
        TimePunchService.SaveFromImport(timePunch)

    End Sub


End Class
