' Imports QUAREBEX on-account sales one record at a time through a repository resolved from the
' IoC container. For each record it clears the import tables, imports that single sale, and then
' asks the repository to insert the sale with customer balance events. All three calls go to the
' same repository instance, in that order. The audit and log fields are only stored and exposed
' through properties.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports Brinofen.Common
Imports RENVATEC.Utilities

Public Class QUAREBEXOnAccountSalesImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    ''' <summary>
    ''' This starts as an empty list, so ProcessLog returns a list before it is assigned.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.BASIC
    Private _taskController As ITaskController

    ''' <summary>
    ''' The log level replaces the BASIC default. The task controller is kept, but Import does not
    ''' use it.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        MyBase.New()

        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim impSales As QUAREBEXOnAccountSalesImport = importRecord
        ' A repository instance is resolved for every record. No transaction or Try block wraps
        ' the three calls below, so any exception from them passes straight to the caller.
        Dim quarebexOnAccountSalesImportRepository As ICFAOnAccountSalesImportRepository = IoC.Resolve(Of ICFAOnAccountSalesImportRepository)
        ' The tables are cleared for every record here, in addition to the clear done by the map
        ' provider's InitialiseImportProcess.
        quarebexOnAccountSalesImportRepository.ClearImportTables()
        quarebexOnAccountSalesImportRepository.ImportOnAccountSale(impSales)
        ' This runs only after ImportOnAccountSale has handled this record on the same repository
        ' instance.
        quarebexOnAccountSalesImportRepository.InsertOnAccountSaleWithCustomerBalanceEvents()

    End Sub

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Sub RunPostImport(ByVal auditID As Long, ByVal esl As BusinessObjects.ExecutionStatusList, ByVal importClassSet As DataImportClassSet, ByVal dataImportTask As BusinessObjects.DataImportTask, ByVal executingUser As BusinessObjects.BusinessUser, ByVal newSourceFilePaths As List(Of String))

    End Sub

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
