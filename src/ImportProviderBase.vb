Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
''' <summary>
''' Base for importers. It holds audit and log state and gives no-op defaults for every hook, so a
''' descendant overrides only the steps it needs.
''' </summary>
Public MustInherit Class ImportProviderBase
    Implements IImportProvider

    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' ProcessLog starts as an empty list. MasterAudit and AuditLog stay Nothing until the
    ''' processing service assigns them.
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' Logging is Basic unless a caller sets LogLevel.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic


    ' Summary:
    '     BaseImporter only tracks successful imports by default.
    '     Set this field in descendant classes if you want this functionality to be overridden.
    Public Overridable ReadOnly Property TrackSuccessfulImportRecords As Boolean Implements IImportProvider.TrackSuccessfulImportRecords
        Get
            ' An override that returns False turns off tracking of successful records.
            Return True
        End Get
    End Property
    ' Summary:
    '     The master AuditItem, typically populated before import by the processing service.
    Public Overridable Property MasterAudit As AuditItem Implements IImportProvider.MasterAudit
        Get
            Return _masterAudit
        End Get
        Set(value As AuditItem)
            _masterAudit = value
        End Set
    End Property
    ' Summary:
    '     DataImportAuditList object used to track success/failure of import.
    Public Overridable Property AuditLog As AuditDataImportList Implements IImportProvider.AuditLog
        Get
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property
    ' Summary:
    '     Possibly limited-length string list to store the logged messages for email.
    Public Overridable Property ProcessLog As List(Of String) Implements IImportProvider.ProcessLog
        Get
            Return _processLog
        End Get
        Set(value As List(Of String))
            ' The setter accepts Nothing, after which ProcessLog reads as Nothing.
            _processLog = value
        End Set
    End Property
    ' Summary:
    '     Set the level of logging output to the ProcessLog.
    Public Overridable Property LogLevel As ImportService.ImportLoggingLevel Implements IImportProvider.LogLevel
        Get
            Return _logLevel
        End Get
        Set(value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ' Returns the mechanism to allow for the ability to handle batch Subject title set up.
    Public Overridable Function NotificationSystemSubject(
    importClassSet As DataImportClassSet,
    importSource As IImportSourceProvider,
    numberOfImportRecords As Integer,
    noticeType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType,
    importRecordDictionary As Dictionary(Of Long?, List(Of IImportable))) _
        As String Implements IImportProvider.NotificationSystemSubject

        ' Example: "{notice} | {import type} | {source summary} | 5 records". A count of 0 or 1
        ' uses "record". importClassSet and importSource must not be Nothing.
        Return String.Format("{0} | {1} | {2} | {3} {4}", EnumUtils(Of Brinofen.BusinessObjects.AutoNotification.AutoNotificationType).GetDescription(noticeType), EnumUtils(Of ImportService.ImportType).GetDescription(importClassSet.ImportType), importSource.SourceSummary, numberOfImportRecords, If(numberOfImportRecords > 1, "records", "record"))
    End Function

    ' Summary:
    '     Exposes an event queue that can be processed after the getall services are called (to prevent nested getall) 
    ' Remarks:
    '     (see DefaultOrganizationChangedNickname in OrganizationImporter)
    Public Overridable Sub Import(importRecord As IImportable) Implements IImportProvider.Import
    End Sub

    ' Summary:
    '     Flush pending bulk data to database
    ' Remarks:
    '     Necessary shortcut to normal update process. (see ProductImporter).
    Public Overridable Sub FlushPendingOperations() Implements IImportProvider.FlushPendingOperations
    End Sub

    ' Summary:
    '     Perform post import tasks.
    Public Overridable Sub RunPostImport(auditID As Long,
                                         esl As ExecutionStatusList,
                                         importClassSet As DataImportClassSet,
                                         dataImportTask As BusinessObjects.DataImportTask,
                                         executingUser As BusinessObjects.BusinessUser,
                                         newSourceFilePaths As List(Of String)) Implements IImportProvider.RunPostImport
    End Sub

End Class
