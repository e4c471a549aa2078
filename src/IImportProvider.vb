Imports System.Collections.Generic
Imports Brinofen.BusinessObjects

''' <summary>
''' Destination side of an import. Import may defer non-mandatory work until
''' FlushPendingOperations, so records are not guaranteed written until that call. MasterAudit,
''' AuditLog and ProcessLog are periodically cleared by the controller, so their contents only
''' cover the current batch.
''' </summary>
Public Interface IImportProvider
    ReadOnly Property TrackSuccessfulImportRecords As Boolean

    ''' <summary>
    ''' Return the method a specific existing source provider should call when logging a notification
    ''' </summary>
    Function NotificationSystemSubject(importClassSet As DataImportClassSet,
                                       importSource As IImportSourceProvider,
                                       numberOfImportRecords As Integer,
                                       noticeType As AutoNotification.AutoNotificationType,
                                       importRecordDictionary As Dictionary(Of Long?, List(Of IImportable))) As String

    ''' <summary>
    ''' Referenced in the destination provider and called after each record is successfully imported.
    ''' The DataImportServiceController's execution periodically clears this object
    ''' </summary>
    Property MasterAudit As AuditItem

    ''' <summary>
    ''' Referenced in the destination provider and called after each record is successfully imported.
    ''' The DataImportServiceController's execution periodically clears this object
    ''' </summary>
    Property AuditLog As AuditDataImportList

    ''' <summary>
    ''' Contains process information for the import (found in the importSource)
    ''' The DataImportServiceController's execution periodically clears this object
    ''' </summary>
    Property ProcessLog As List(Of String)

    ''' <summary>
    ''' Determines the frequency of logging statements in process log
    ''' </summary>
    ''' <remarks>If changing definition contact ThirdPartyServiceHandlers which listens for a select few logging messages</remarks>
    Property LogLevel As ImportService.ImportLoggingLevel

    ''' <summary>
    ''' Method for importing records
    ''' </summary>
    ''' <param name="importRecord"></param>
    Sub Import(importRecord As BusinessObjects.IImportable)

    ''' <summary>
    ''' Allows for performance improvement, when multiple imports are being performed during a loop, by grouping non-manditory
    ''' imports together at the end of the loop or set of imports to be executed, depending on the implementation.
    ''' </summary>
    ''' <remarks>The default behaviour for this call is to do nothing.</remarks>
    Sub FlushPendingOperations()

    ''' <summary>
    ''' Runs once the records have been processed. esl carries the execution status and
    ''' newSourceFilePaths gives where the source files now are.
    ''' </summary>
    Sub RunPostImport(auditID As Long, esl As ExecutionStatusList, importClassSet As DataImportClassSet, dataImportTask As DataImportTask, executingUser As BusinessUser, newSourceFilePaths As List(Of String))


End Interface
