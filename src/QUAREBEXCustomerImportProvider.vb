' Imports QUAREBEX customer records by passing each one to a repository resolved from the IoC
' container, which performs the import. The audit header, audit log, process log, log level and
' task controller are only stored in fields and exposed through the properties. Import reads none
' of them.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports Brinofen.Common
Imports RENVATEC.Utilities

Public Class QUAREBEXCustomerImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    ''' <summary>
    ''' This starts as an empty list so ProcessLog returns a list before it is assigned, while the
    ''' audit fields stay Nothing until set.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.BASIC
    Private _taskController As ITaskController

    ''' <summary>
    ''' The log level passed in replaces the BASIC default. The task controller is stored but is not
    ''' read in this class.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        MyBase.New()

        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim impCus As QUAREBEXCustomerImport = importRecord
        ' A repository instance is resolved for every record. No transaction or Try block wraps
        ' the call, so any exception from ImportCustomer passes straight to the caller.
        Dim quarebexCustImportRepository As ICFACustomerImportRepository = IoC.Resolve(Of ICFACustomerImportRepository)
        quarebexCustImportRepository.ImportCustomer(impCus)
    End Sub

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

#Region "Properties"

    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

End Class
