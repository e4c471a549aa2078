' Runs a configured data import: it chooses source files from a folder, builds a source provider
' for each file, and passes every record through validation and the import provider. Results are
' reported through a shared process log, audit rows and auto-notifications. The instance entry
' point ExecuteDataImport collects files with GetApplicableFiles, and ImportFromSource then builds
' one provider per file and calls the shared Import, which drives ImportRecord for each record.
' One ImportRecordArgs object per source carries counters, the log and per-entity record
' dictionaries from ImportRecord back to Import, which turns them into notifications and an
' ExecutionStatus. After all files are done, RunPostImport runs once with every status, and an
' overview notification summarises the whole run.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.Common.ExtensionMethods
Imports Brinofen.Configuration
Imports RENVATEC.Utilities

''' <summary>
''' Instances hold one task, its user and its controller for the file-driven entry points. The
''' shared members need no instance, so a caller can also validate a source or import a single
''' record directly.
''' </summary>
Public Class ImportService
    Public Const ImportRootElementName As String = "MxDataImport"

#Region "Initialisation"

    ''' <summary>
    ''' The task whose settings drive every instance method: source folder and file pattern, source
    ''' type, delimiter options, audit log level, mapping flags and task id for notifications.
    ''' </summary>
    Private _dataImportTask As DataImportTask
    Private _executingUser As BusinessUser
    Private _taskController As ITaskController
    ''' <summary>
    ''' Holds the new file paths that source providers report during one run. It is replaced at the
    ''' start of each ExecuteDataImport(importLog, files) call, handed to Import for each file, and
    ''' finally passed to RunPostImport.
    ''' </summary>
    Private _newSourceFilePaths As List(Of String)
    ''' <summary>
    ''' Initializes a new instance of the <see cref="ImportService" /> class.
    ''' </summary>
    ''' <param name="dataImportTask">The data import task.</param>
    ''' <param name="executingUser">The executing user.</param>
    ''' <param name="taskController">The task controller.</param>
    Public Sub New(dataImportTask As BusinessObjects.DataImportTask, executingUser As BusinessObjects.BusinessUser, taskController As ITaskController)
        ' Values are stored as given with no checks. ExecuteDataImport and ImportFromSource read
        ' the task's properties and call _taskController.IsCancelled directly, so both must be set
        ' before those methods run.
        _dataImportTask = dataImportTask
        _executingUser = executingUser
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' Data Importing related to user defined ImportDataTranslationMap requirements.
    ''' </summary>
    ''' <param name="importClassSet">Import Classes to retrieve data and import into the system.</param>
    ''' <param name="importSource">Source File data to be imported.</param>
    ''' <returns>ExecutionStatus.</returns>
    Public Overloads Shared Function Import(ByVal importClassSet As DataImportClassSet,
                                            ByVal importSource As IImportSourceProvider,
                                            ByVal logLevel As ImportLoggingLevel, ByVal taskController As ITaskController,
                                            Optional ByVal dataImportTask As DataImportTask = Nothing,
                                            Optional ByVal executingUser As BusinessUser = Nothing,
                                            Optional ByVal newSourceFilePaths As List(Of String) = Nothing,
                                            Optional ByVal importLog As List(Of String) = Nothing) As ExecutionStatus

        ' A single args object lives for one source. ImportRecord increments its counters and
        ' fills its success, failure and warning dictionaries, and this method reads them
        ' afterwards for notifications and the returned status.
        Dim args As New Brinofen.BusinessObjects.DataImports.ImportRecordArgs
        ' When the provider does not track successful records, ImportRecord skips the success
        ' dictionary and keeps in ImportRecordList only the records that are invalid or carry
        ' events.
        Dim trackSuccessfulImports = importClassSet.ImportProvider.TrackSuccessfulImportRecords
        ' A null or empty provider path becomes String.Empty. This value is passed to LogEvent as
        ' the audit file path, and an empty path means no file tag is appended to error details.
        Dim sourceFilePath As String = If(Not String.IsNullOrEmpty(importSource.Path), importSource.Path, String.Empty)

        args.TaskController = taskController
        args.LogLevel = logLevel
        args.Validator = importClassSet.Validator

        ' When the caller supplies a list, every entry for this source is written into it. This
        ' lets ExecuteDataImport collect one log across several files instead of one per source.
        If Not importLog Is Nothing Then args.ProcessLog = importLog

        ' The reference combines the import type's enum description with the current UTC time. It
        ' appears in every process log line of this source, so the entries of one run can be
        ' grouped.
        args.ImportReference = String.Format("{0} Data Import on {1}", EnumUtils(Of ImportType).GetDescription(importClassSet.ImportType), DateTime.UtcNow.ToString)

        Const startImportMessageText As String = "Starting Data Import"
        ' The start event is logged at Basic level, so it is written unless the configured level
        ' is Silent. For example, Basic (1) <= Silent (0) is false, and LogEvent skips the entry.
        ' The literal 3 fills the DataImportType slot (Import), and 1 fills the event type slot
        ' (InformationEvent).
        LogEvent(startImportMessageText, args.ImportReference, ImportEvent.LogEvent, args.ProcessLog, logLevel, taskController,
                 New AuditDataImport(0, importSource.MasterAudit.AuditID, 0, 3, 1, ImportOperation.Start, startImportMessageText),
                 importSource.AuditLog, ImportLoggingLevel.Basic)

        With importClassSet
            ' The source, the import provider and args all point at the same list object, so
            ' entries from the three of them interleave in call order in one log.
            importSource.ProcessLog = args.ProcessLog
            .ImportProvider.ProcessLog = args.ProcessLog
            ' Validation mode can only come from a task. When Import is called without a task,
            ' valid records are always imported.
            args.ValidationMode = (dataImportTask IsNot Nothing AndAlso dataImportTask.ValidationMode)

            ' An invalid source skips the record loop, the flush and all record notifications. The
            ' start and complete events are still logged, and a status is still returned, with no
            ' records counted by ImportRecord.
            If importSource.IsValid Then

                If Not args.ValidationMode Then
                    ' The map provider is prepared only for real imports, so a validation-mode run
                    ' leaves it untouched.
                    .ImportMapProvider.InitialiseImportProcess()
                End If

                Dim insertRecordNotificationExists As Boolean = False
                Dim updateRecordNotificationExists As Boolean = False

                If dataImportTask IsNot Nothing Then
                    ' Both lookups run once per source, keyed by the task's TaskNameId. The
                    ' per-record code below then only tests two booleans, and inserted or updated
                    ' records are collected only when such a notification is set up for this task.
                    insertRecordNotificationExists = AutoNotificationService.AutoNotificationExistsForType(AutoNotificationType.DataImportTaskInsertedRecord, dataImportTask.TaskNameId)
                    updateRecordNotificationExists = AutoNotificationService.ActiveAutoNotificationExistsForType(AutoNotificationType.DataImportTaskUpdatedRecord, dataImportTask.TaskNameId)
                End If

                ' ImportRecord catches its own per-record exceptions, so this handler sees
                ' failures from enumerating the source or from the dictionary steps. It ends the
                ' loop, but records already handled stay counted, and the flush and notifications
                ' below still run.
                Try
                    For Each sourceRecord As IImportable In importSource
                        ' Each call increments RecordCount and adds the record to the args
                        ' dictionaries and list. The result reports whether the record was
                        ' imported and whether a cancellation asks the loop to stop.
                        Dim importResult = ImportRecord(.ImportProvider, sourceRecord, args, sourceFilePath, trackSuccessfulImports)

                        ' Flag any error outcome: both actual failures and 
                        ' "valid data but needs human review" cases to be later physically 
                        ' moved to the locked source subfolder for reprocessing. Note 
                        ' there is a grey area where run-of-the-mill failures might not 
                        ' be considered exceptional enough to send an email, but they're 
                        ' still worth reprocessing
                        If importResult.ImportSuccessfull = False OrElse importResult.StopProcessing = True Then
                            ' Only the flag on the source is set here; this method moves no files.
                            importSource.MoveSourceFileForReprocess = True
                        End If

                        ' Only records that implement IDatabaseRecordAction are considered. The
                        ' action is read after ImportRecord has run, so it reflects the record's
                        ' state after the provider's Import call.
                        If TypeOf sourceRecord Is IDatabaseRecordAction And insertRecordNotificationExists AndAlso CType(sourceRecord, IDatabaseRecordAction).DatabaseRecordAction = DatabaseActionResultType.Insert Then
                            AddImportRecordToDictionary(sourceRecord, args.InsertedImportRecordDict)
                        End If

                        If TypeOf sourceRecord Is IDatabaseRecordAction And updateRecordNotificationExists AndAlso CType(sourceRecord, IDatabaseRecordAction).DatabaseRecordAction = DatabaseActionResultType.Update Then
                            AddImportRecordToDictionary(sourceRecord, args.UpdatedImportRecordDict)
                        End If

                        ' The record that triggered the stop has already been added to the
                        ' dictionaries, so it still appears in the notifications sent below.
                        If importResult.StopProcessing Then Exit For
                    Next

                Catch ex As Exception
                    ' A failure notification goes out at once, with the failed records gathered so
                    ' far and the exception text as the message. In the single-type overload that
                    ' message replaces the record listing only when the notice type does not use
                    ' XSLT transformation.
                    GenerateAutoNotifications(importClassSet, importSource, args.FailedImportRecordDict,
                                              AutoNotificationType.DataImportTaskFailed, dataImportTask, executingUser,
                                              String.Format("Task threw exception {0}", ex))
                    ' The exception is also written to the process log and to the audit as an
                    ' error row, at Basic level.
                    LogEvent(String.Format("Task threw exception {0}", ex), args.ImportReference, ImportEvent.ErrorEvent, args.ProcessLog, logLevel, taskController,
                    New AuditDataImport(0, importSource.MasterAudit.AuditID, 0, 3, DataImportEventType.ErrorEvent, ImportOperation.Add, String.Format("Task threw exception {0}", ex)),
                    importSource.AuditLog, ImportLoggingLevel.Basic)
                End Try

                ' The flush follows the Try block, so it runs whether the loop completed, stopped
                ' on cancellation or was ended by an exception. It also runs before notifications
                ' are built.
                .ImportProvider.FlushPendingOperations()

                ' A new path is kept only when the caller passed a list. ImportFromSource passes
                ' the instance list, so RunPostImport later sees every new path from the run.
                If Not String.IsNullOrEmpty(importSource.NewPath) AndAlso newSourceFilePaths IsNot Nothing Then
                    Dim newSourceFilePath As String = importSource.NewPath
                    newSourceFilePaths.Add(newSourceFilePath)
                End If

                If Not args.ValidationMode Then
                    ' One notification per non-empty dictionary, each with its own notice type.
                    ' Validation-mode runs send none of these.
                    GenerateAutoNotifications(importClassSet, importSource, args.SuccessImportRecordDict, args.FailedImportRecordDict, args.WarningImportRecordDict, args.InsertedImportRecordDict, args.UpdatedImportRecordDict, dataImportTask, executingUser)
                End If

            End If
        End With

        ' The complete event is logged for valid and invalid sources alike, after any flush and
        ' notifications, so it is the last entry for this source.
        LogEvent(String.Format("Data Import Complete"), args.ImportReference, ImportEvent.LogEvent, args.ProcessLog, logLevel, taskController,
                  New AuditDataImport(0, importSource.MasterAudit.AuditID, 0, 3, 1, ImportOperation.Finish, String.Format("Data Import Complete")),
                  importSource.AuditLog, ImportLoggingLevel.Basic)

        ' The status slots are read back by position: GenerateOverviewAutoNotification uses
        ' IntegerReference, IntegerReference2, ObjectReference2 and ObjectReference3. Changing the
        ' mapping in GetImportExecutionStatus therefore changes the overview text.
        Return GetImportExecutionStatus(args.RecordCount, args.SuccessCount, args.ProcessLog, importClassSet, importSource, args.ImportRecordList)
    End Function

#Region "Individual Procedures"

    ''' <summary>
    ''' Normally to be used for batch importing data from a source file.
    ''' In some circumstances this procedure might also be used to import
    ''' manually entered records such as creating store orders one at a time.
    ''' </summary>
    ''' <param name="record">The imported record to import/update.</param>
    ''' <param name="provider">The import provider.</param>
    ''' <param name="args">The args.</param>
    ''' <param name="auditLogFilePath">The audit log path.</param>
    ''' <param name="trackSuccessfulImports">Successful Imports to be tracked and notified by email</param>
    ''' <returns>ImportRecordResult.</returns>
    ''' <remarks>Normal internal process calls must pass in the ProcessLog</remarks>
    Public Overloads Shared Function ImportRecord(provider As IImportProvider, ByVal record As IImportable,
                                                  ByVal args As BusinessObjects.DataImports.ImportRecordArgs,
                                                  Optional ByVal auditLogFilePath As String = "",
                                                  Optional ByVal trackSuccessfulImports As Boolean = True) As ImportRecordResult


        ' StopProcessing stays at its default unless the task controller reports cancellation
        ' below.
        Dim importResult As New ImportRecordResult

        ' The count goes up before any work, so invalid records and records that throw are
        ' included in RecordCount. SuccessCount only grows after provider.Import returns.
        args.RecordCount += 1

        Try
            ' Assign external validator to record being imported so  
            ' that any behaviour already embedded within the record for processing data
            ' can be overridden with record specific details.  
            '
            ' Note that importRecord.IsValid method must be called before importing 
            ' to verify that that record has propery been checked for errors.
            record.ExternalValidator = args.Validator

            ' In validation mode even a valid record takes the Else branch. It is logged, placed
            ' in FailedImportRecordDict and marked not imported, so SuccessCount stays at zero for
            ' the whole run.
            If record.IsValid AndAlso args.ValidationMode = False Then
                '
                ' Import data into the system
                '
                provider.Import(record)
                ' If provider.Import throws, this line is skipped and the Catch block marks the
                ' record as failed, so SuccessCount counts only completed imports.
                args.SuccessCount += 1

                'Log a record
                For Each ev In record.ValidationErrors
                    ' A valid record can still carry notices and warnings. Each is logged through
                    ' the MxEvent overload, which maps its type to the log prefix and the audit
                    ' event type.
                    LogEvent(ev, args.ImportReference, args.ProcessLog, args.LogLevel, args.TaskController, provider.MasterAudit.AuditID, record.RecordNumber, DataImportType.Validation, ImportOperation.Add, provider.AuditLog, ImportLoggingLevel.Basic, auditLogFilePath)
                Next

                If trackSuccessfulImports = True Then
                    ' A success entry is added only when tracking is on. Failures are always added
                    ' in the other branches.
                    AddImportRecordToDictionary(record, args.SuccessImportRecordDict)
                End If

                ' A record with a warning goes into the warning dictionary as well as the success
                ' dictionary, so it can appear in two notifications.
                If record.ValidationErrors.Any(Function(x) x.Type = MxEvent.EventType.Warning) Then
                    AddImportRecordToDictionary(record, args.WarningImportRecordDict)
                End If

                record.RecordImported = True
            Else

                'Log a record
                For Each ev In record.ValidationErrors
                    LogEvent(ev, args.ImportReference, args.ProcessLog, args.LogLevel, args.TaskController, provider.MasterAudit.AuditID, record.RecordNumber, DataImportType.Validation, ImportOperation.Add, provider.AuditLog, ImportLoggingLevel.Basic, auditLogFilePath)
                Next

                AddImportRecordToDictionary(record, args.FailedImportRecordDict)
                record.RecordImported = False
            End If

            ' The result mirrors the record's own flag, so callers and the Import loop see the
            ' same outcome.
            importResult.ImportSuccessfull = record.RecordImported

            ' Cancellation is checked only after the current record has finished. The audit row
            ' uses 1 in the event type slot (InformationEvent) and 5 in the operation slot
            ' (Finish).
            If Not args.TaskController Is Nothing Then
                If args.TaskController.IsCancelled Then
                    LogEvent(String.Format("Import Cancelled"), args.ImportReference, ImportEvent.LogEvent, args.ProcessLog, args.LogLevel, args.TaskController,
                    New AuditDataImport(0, provider.MasterAudit.AuditID, record.RecordNumber, DataImportType.Import, 1, 5, String.Format("Import Cancelled")),
                    provider.AuditLog, ImportLoggingLevel.Basic)
                    importResult.StopProcessing = True
                End If
            End If

        Catch ex As Exception

            'We shouldn't have unexpected exceptions at this level, 
            'so explicitly mark the record as failed.
            '
            'In the unlikely case that an import depends upon an 
            'unexpected exception being reported as normal (is there
            'anything like that?) we could put a configurable option
            'into the task controller.
            Dim validationMessage As New MxEvent(MxEvent.EventType.Failure, String.Format("<E: Record Import Failed with error :E> {0}", ex.Message))

            ' The message text contains the E markers, so LogEvent appends the file path tag to
            ' the audit details whenever a path was passed in.
            LogEvent(validationMessage, args.ImportReference, args.ProcessLog, args.LogLevel, args.TaskController, provider.MasterAudit.AuditID, record.RecordNumber, DataImportType.Import, ImportOperation.Add, provider.AuditLog, ImportLoggingLevel.Basic, auditLogFilePath)

            ' Adding the failure event to the record makes it show in notification text. It also
            ' makes the list check below keep the record, even when successful records are not
            ' tracked.
            record.ValidationErrors.Add(validationMessage)
            record.RecordImported = False

            AddImportRecordToDictionary(record, args.FailedImportRecordDict)
        End Try

        ' The record is kept for the overview when tracking is on, when it is invalid, or when it
        ' has any event. For example, with tracking off a valid record without events is left out
        ' and does not appear in the overview text.
        If trackSuccessfulImports OrElse Not record.IsValid OrElse record.ValidationErrors.Any Then
            args.ImportRecordList.Add(record)
        End If

        Return importResult
    End Function

    ''' <summary>
    ''' Builds one text block per record: a heading with a padded record number, the identifier and
    ''' a success or failure word, then a dashed line and one line per event.
    ''' </summary>
    Public Shared Function GenerateImportRecordMessageText(importRecordList As List(Of IImportable), noticeType As AutoNotificationType) As String
        Dim messageText As New Text.StringBuilder
        Dim recordNumber As String

        ' A line of twelve dashes separates each record heading from its event lines.
        Dim seperator As String = New String("-"c, 12)

        For Each listedRecord As IImportable In importRecordList
            recordNumber = listedRecord.RecordNumber

            Dim recordCaption As String = "Record"
            Dim successPrefix As String = "SUCCESS"
            Dim failurePrefix As String = "FAILURE"
            Dim translatedHeading As String
            ' The record's own translations override the three captions. Missing keys, or an empty
            ' or absent dictionary, keep the English defaults.
            If listedRecord.Translations IsNot Nothing AndAlso listedRecord.Translations.Count > 0 Then
                If listedRecord.Translations.ContainsKey("Record") Then
                    recordCaption = listedRecord.Translations("Record")
                End If

                If listedRecord.Translations.ContainsKey("Success") Then
                    successPrefix = listedRecord.Translations("Success")
                End If

                If listedRecord.Translations.ContainsKey("Failure") Then
                    failurePrefix = listedRecord.Translations("Failure")
                End If
            End If

            ' Placeholders: {0} is the padded number, {1} a newline, {2} the dashed line, {3} the
            ' record identifier and {4} the outcome word. The identifier therefore comes after the
            ' outcome even though its index is lower.
            translatedHeading = String.Concat(recordCaption, " {0}: {4} | {3}{1}{2}{1}")

            ' The number is right-aligned to eight characters. For example, "42" gets 8 - 2 = 6
            ' leading spaces, giving "Record       42: SUCCESS | id". A number longer than eight
            ' characters gives a negative count, which makes the String constructor throw.
            messageText.Append(String.Format(translatedHeading,
                                             String.Format("{0}{1}", New String(" "c, 8 - recordNumber.Length), recordNumber),
                                             vbNewLine, seperator, listedRecord.RecordIdentifier,
                                             If(listedRecord.RecordImported, successPrefix, failurePrefix)))

            For Each validationEvent In listedRecord.ValidationErrors
                ' For the warnings notice only warning events are listed; for every other notice
                ' type all events of the record are listed.
                If noticeType <> AutoNotificationType.DataImportWarnings OrElse validationEvent.Type = MxEvent.EventType.Warning Then
                    messageText.Append(String.Format("{0}: {1}{2}", validationEvent.EventTypePrefix, validationEvent.Text, vbNewLine))
                End If
            Next

            ' A blank line separates each record's block from the next.
            messageText.Append(vbNewLine)
        Next

        Return messageText.ToString
    End Function

    Private Shared Function GetImportExecutionStatus(ByVal recordCount As Integer, ByVal successCount As Integer, ByVal auditLog As List(Of String), ByVal importClassSet As DataImportClassSet, ByVal importSource As IImportSourceProvider, ByVal importRecordList As List(Of IImportable)) As ExecutionStatus
        ' The slot mapping is read elsewhere: the integers hold the total and success counts, the
        ' list holds the process log, and the object slots hold the class set, the source and the
        ' kept records.
        Return New ExecutionStatus() With { _
          .IntegerReference = recordCount, _
          .IntegerReference2 = successCount, _
          .ListOfStringReference = auditLog, _
          .ObjectReference = importClassSet, _
          .ObjectReference2 = importSource, _
          .ObjectReference3 = importRecordList
         }
    End Function

#End Region

#End Region

#Region "Logging"

    ''' <summary>
    ''' Log Event
    ''' </summary>
    ''' <param name="mxEvent"></param>
    ''' <param name="importReference"></param>
    ''' <param name="processLog"></param>
    ''' <param name="loggingLevel"></param>
    ''' <param name="taskController"></param>
    ''' <param name="auditId"></param>
    ''' <param name="rowNumber"></param>
    ''' <param name="dataImportType"></param>
    ''' <param name="dataImportOperation"></param>
    ''' <param name="auditLog"></param>
    ''' <param name="msgLogLevel"></param>
    ''' <param name="auditLogFilePath"></param>
    Public Overloads Shared Sub LogEvent(ByVal mxEvent As BusinessObjects.MxEvent,
                                          ByVal importReference As String,
                                          ByVal processLog As List(Of String),
                                          ByVal loggingLevel As ImportLoggingLevel,
                                          ByVal taskController As ITaskController,
                                          ByVal auditId As Int64,
                                          ByVal rowNumber As Int64,
                                          ByVal dataImportType As DataImportType,
                                          ByVal dataImportOperation As ImportOperation,
                                          ByVal auditLog As AuditDataImportList,
                                          Optional msgLogLevel As ImportLoggingLevel = ImportLoggingLevel.Basic,
                                          Optional ByVal auditLogFilePath As String = "")
        ' Both enums start at zero. An MxEvent type other than the three handled below leaves them
        ' at zero, and the other overload then writes an empty prefix.
        Dim eventType As ImportEvent
        Dim importEventType As DataImportEventType
        Select Case mxEvent.Type
            Case MxEvent.EventType.Notice
                eventType = ImportEvent.LogEvent
                importEventType = DataImportEventType.InformationEvent
            Case MxEvent.EventType.Failure
                eventType = ImportEvent.ErrorEvent
                importEventType = DataImportEventType.ErrorEvent
            Case MxEvent.EventType.Warning
                eventType = ImportEvent.WarningEvent
                ' Warnings are logged with the warning prefix but stored in the audit as error
                ' events. This overload produces only InformationEvent and ErrorEvent for the
                ' audit.
                importEventType = DataImportEventType.ErrorEvent
        End Select

        ' The audit row is built with id 0, and auditId in the second slot. The string overload
        ' later reads that value back to mark the parent audit item as having children.
        LogEvent(mxEvent.Text, importReference, eventType, processLog, loggingLevel, taskController, New AuditDataImport(0, auditId, rowNumber, dataImportType, importEventType, dataImportOperation, mxEvent.Text), auditLog, msgLogLevel, auditLogFilePath)
    End Sub

    ''' <summary>
    ''' Log Event
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="eventType"></param>
    ''' <param name="ImportReference"></param>
    ''' <param name="processLog"></param>
    ''' <param name="loggingLevel"></param>
    ''' <param name="auditDataImport"></param>
    ''' <param name="auditLog"></param>
    Public Overloads Shared Sub LogEvent(message As String,
                                         ImportReference As String,
                                         eventType As ImportEvent,
                                         processLog As List(Of String),
                                         loggingLevel As ImportLoggingLevel,
                                         taskController As ITaskController,
                                         auditDataImport As AuditDataImport,
                                         auditLog As AuditDataImportList,
                                         Optional msgLogLevel As ImportLoggingLevel = ImportLoggingLevel.Basic,
                                         Optional auditLogFilePath As String = "")

        ' A message is written only when its own level is at or below the configured level. For
        ' example, a Verbose (3) message under a Basic (1) setting is skipped, while a Basic
        ' message under a Verbose setting is written.
        If msgLogLevel <= loggingLevel Then
            ' Generate the entry
            Dim eventText As String = ""

            ' The prefix depends on the event kind; any other value keeps the empty string.
            Select Case eventType

                Case ImportEvent.LogEvent
                    eventText = "   Event"

                Case ImportEvent.ErrorEvent
                    eventText = "** Error"

                Case ImportEvent.WarningEvent
                    eventText = "-- Warning"

            End Select

            ' The indices put the import reference before the message, giving "prefix : UTC time :
            ' reference : message".
            Dim processLogEntry As String = String.Format("{0} : {1} : {3} : {2}", eventText, DateTime.UtcNow, message, ImportReference)

            ' processLog is used without a check, so every caller must pass a list. Import and
            ' Validate both create or assign one before logging.
            processLog.Add(processLogEntry)

            If taskController IsNot Nothing Then
                ' The same line becomes the controller's status text, so a live view shows the
                ' latest entry.
                taskController.SetStatusMsg(processLogEntry)
            End If

            ' The Like pattern matches details that contain "<E:" followed later by ":E>". Only
            ' such error texts get the F-tagged file path appended, and only when a path was
            ' given.
            If auditLogFilePath <> String.Empty AndAlso auditDataImport.AuditDetails Like "*<E:*:E>*" Then
                auditDataImport.AuditDetails = auditDataImport.AuditDetails & String.Format(", <F: {0} :F>", auditLogFilePath)
            End If

            ' The audit row is stored first and then added to the in-memory list that the source
            ' or provider shares, so both views hold the same object.
            AuditDataImportService.InsertAuditDataItem(auditDataImport, Nothing)
            auditLog.Add(auditDataImport)

            Dim auditId As Int64 = auditDataImport.AuditID
            ' AuditID here is the value placed in the row's second constructor slot. Callers fill
            ' it from MasterAudit, so the parent audit item is flagged as having children the
            ' first time any row is written for it.
            Dim hasChildren = AuditService.GetAuditItem(auditId).HasChildren

            If Not hasChildren Then
                AuditService.UpdateHasChildren(auditId, True, Nothing)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps the three import event kinds to audit events in the data import category. Any other
    ''' value leaves itemEvent at its default.
    ''' </summary>
    Public Shared Function GetAuditItem(importEvent As ImportEvent, title As String, message As String) As AuditItem
        Dim itemEvent As AuditItem.AuditEvent

        Select Case importEvent
            Case ImportEvent.LogEvent
                itemEvent = AuditItem.AuditEvent.DataImportInformation
            Case ImportEvent.ErrorEvent
                itemEvent = AuditItem.AuditEvent.DataImportError
            Case ImportEvent.WarningEvent
                itemEvent = AuditItem.AuditEvent.DataImportWarning
        End Select

        ' No transaction is passed, so the item is built outside any caller's transaction.
        Return AuditService.GetStandardAuditItem(AuditItem.AuditCategory.DataImport, itemEvent, title, message, transaction:=Nothing)
    End Function

#End Region

#Region "Import Process"

    ''' <summary>
    ''' Initial process for initialising and retrieving data to be imported into system.
    ''' </summary>
    ''' <param name="sourceFiles">Path(s) to source file(s) to be coordinated for import into system.</param>
    ''' <returns>ExecutionStatus.</returns>
    Public Function ExecuteDataImport(ByRef importLog As List(Of String), ByVal ParamArray sourceFiles() As String) As ExecutionStatus

        Dim result As ExecutionStatus
        Dim executionStatusList As New ExecutionStatusList
        Dim esl As New ExecutionStatus
        Dim importTask = _dataImportTask

        ' One class set serves all files in the run, so the import provider, map provider,
        ' validator and master audit are shared. Each file then yields its own status.
        Dim importClassSet As New DataImportClassSet(importTask.ImportType,
                                                     _taskController,
                                                     importTask.AuditLogLevel,
                                                     CreateMappingDetails())

        ' The list is replaced at the start of each run, so paths from an earlier run are not
        ' passed to RunPostImport again.
        _newSourceFilePaths = New List(Of String)

        ' Files are imported one after another in the order given. GetApplicableFiles supplies
        ' them oldest first.
        For Each sourceFile In sourceFiles ' Should only be one

            result = ImportFromSource(sourceFile, importClassSet, importLog)
            'Update summary details and add
            executionStatusList.Add(result)

            ' Cancellation is checked between files. The current file's status is already in the
            ' list, later files are skipped, and post-import and the overview still run with the
            ' partial list.
            If _taskController.IsCancelled Then
                AuditService.InsertAuditItem(GetAuditItem(ImportEvent.LogEvent,
                                                          String.Format("Data Import on {0}", DateTime.UtcNow.ToString),
                                                          String.Format("Import Cancelled")), Nothing)
                Exit For
            End If
        Next

        ' Post-import runs once for the whole run with every status collected, even when the list
        ' is empty.
        importClassSet.ImportProvider.RunPostImport(importClassSet.ImportProvider.MasterAudit.AuditID, executionStatusList, importClassSet, _dataImportTask, _executingUser, _newSourceFilePaths)

        'Un/Successful and warnings are sent from each source provider RunPostImport call
        esl.ListOfStringReference = importLog
        ' The returned status holds the shared log and the per-file statuses. It carries no counts
        ' of its own.
        esl.ExecutionStatusListReference = executionStatusList

        ' Only send the overview if a source file was found for Import
        If sourceFiles.Length > 0 Then
            GenerateOverviewAutoNotification(executionStatusList, importClassSet)
        End If

        Return esl
    End Function

    Public Function ExecuteDataImport() As ExecutionStatus
        Dim importTask As DataImportTask = _dataImportTask
        ' Files are chosen from the task's folder and pattern each time this overload runs, and a
        ' fresh log is created for the run.
        Dim sourceFiles() As String = GetApplicableFiles(importTask.SourceFolder, importTask.SourceFileName)

        Dim importLog = New List(Of String)

        Return ExecuteDataImport(importLog, sourceFiles)

    End Function

    Public Function GetApplicableFiles(ByVal sourceFolder As String, ByVal sourceFileName As String) As String()

        ' With no folder and no pattern, a single empty name is returned so that one import still
        ' runs. The action-item source type suits this, since its provider is built without a file
        ' name.
        If String.IsNullOrEmpty(sourceFolder) AndAlso String.IsNullOrEmpty(sourceFileName) Then
            Return New String() {String.Empty}
        End If

        ' Sort files, get just the file names (important) and list oldest first.
        Dim fileNames() As String = New DirectoryInfo(sourceFolder).GetFiles(sourceFileName) _
            .OrderBy(Function(x) x.CreationTime) _
            .Select(Function(f) f.FullName) _
            .ToList _
            .Where(Function(fileName)
                       ' A file is kept only when every bracketed instruction in its name allows
                       ' it. This means a file with a future effective date stays in the folder
                       ' until a later run.
                       Return CheckFileInstructions(GetFileInstructions(fileName))
                   End Function) _
            .ToArray

        Return fileNames
    End Function

    ''' <summary>
    ''' Collects the text inside each [ ] pair in the file name, without the folder part. For
    ''' example, "a[B]c[D].txt" gives "B" from positions 1 to 3, leaves "c[D].txt", gives "D", then
    ''' leaves ".txt" and returns ["B", "D"].
    ''' </summary>
    Public Function GetFileInstructions(ByVal fileName As String) As List(Of String)
        Dim instructions As New List(Of String)

        Dim locA As Integer = -1
        Dim locB As Integer = -1

        Dim pathName As String = Path.GetFileName(fileName)

        While pathName.Length > 0
            locA = pathName.IndexOf("["c)
            locB = pathName.IndexOf("]"c)

            ' A name with no remaining "[" or no remaining "]" ends the scan.
            If locA < 0 OrElse locB < 0 Then
                Return instructions
            End If

            ' When a "]" comes before the next "[", nothing is added and the text is cut after
            ' that "]". For example, "x]y[z]" skips to "y[z]" and then yields "z".
            If locA < locB Then
                instructions.Add(pathName.Substring(locA + 1, locB - locA - 1))
            End If
            pathName = pathName.Substring(locB + 1)
        End While

        Return instructions

    End Function

    ''' <summary>
    ''' An empty list, or instructions that do not start with E or e, always pass. Only
    ''' effective-date instructions can exclude a file.
    ''' </summary>
    Public Function CheckFileInstructions(ByVal instructions As List(Of String)) As Boolean

        Dim effectiveDate As DateTime
        For Each instruction In instructions
            If instruction.Length = 0 Then Continue For
            Dim info As Char = Char.ToUpper(instruction.ElementAt(0))

            Select Case info
                Case "E"c
                    ' The text after E must be an exact eight-digit year, month and day, parsed
                    ' with the current culture. An unparsable date writes an error audit item and
                    ' excludes the file.
                    If Not DateTime.TryParseExact(instruction.Substring(1), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, effectiveDate) Then
                        AuditService.InsertAuditItem(GetAuditItem(ImportEvent.ErrorEvent,
                                                                  String.Format("Data Import on {0}", DateTime.UtcNow.ToString),
                                                                  String.Format("Invalid effective date '{0}'", instruction.Substring(1))), Nothing)
                        Return False
                    End If
                    ' The date is compared with the local date. A file whose date is today or
                    ' earlier is accepted, and a later date excludes it without any audit entry.
                    If effectiveDate > Date.Now.Date Then
                        Return False
                    End If
            End Select
        Next

        Return True
    End Function

    ''' <summary>
    ''' Runs validation only, without importing. It replaces the caller's log with a new list and
    ''' returns False when the source is invalid or any record is invalid. It checks every record
    ''' rather than stopping at the first failure.
    ''' </summary>
    Public Shared Function Validate(importClassSet As DataImportClassSet, importSource As IImportSourceProvider, ByRef processLog As List(Of String), Optional logWarnings As Boolean = False) As Boolean
        ' Assigning to the function name sets the return value; later assignments of False are
        ' final because nothing sets it back to True.
        Validate = True

        Dim ImportReference As String
        ImportReference = String.Format("{0} Data Import on {1}", EnumUtils(Of ImportType).GetDescription(importClassSet.ImportType), DateTime.UtcNow.ToString)
        processLog = New List(Of String)
        importSource.ProcessLog = processLog
        With importClassSet
            If importSource.IsValid Then
                ' record level errors.
                For Each sourceRecord As IImportable In importSource
                    ' The class set's validator is attached before IsValid, as ImportRecord does,
                    ' so both paths judge records the same way.
                    sourceRecord.ExternalValidator = .Validator

                    If Not sourceRecord.IsValid Then
                        For Each validationEvent In sourceRecord.ValidationErrors
                            ' Only failure events are logged here, with no task controller.
                            ' Warnings are logged only when logWarnings is True.
                            If validationEvent.Type = MxEvent.EventType.Failure Then
                                LogEvent(validationEvent, ImportReference, processLog, ImportLoggingLevel.Basic, Nothing, importSource.MasterAudit.AuditID, sourceRecord.RecordNumber, DataImportType.Validation, ImportOperation.Add, importSource.AuditLog)
                            End If
                        Next

                        Validate = False
                    End If

                    If logWarnings Then
                        For Each validationEvent In sourceRecord.ValidationErrors
                            If validationEvent.Type = MxEvent.EventType.Warning Then
                                LogEvent(validationEvent, ImportReference, processLog, ImportLoggingLevel.Basic, Nothing, importSource.MasterAudit.AuditID, sourceRecord.RecordNumber, DataImportType.Validation, ImportOperation.Add, importSource.AuditLog)
                            End If
                        Next
                    End If
                Next
            Else
                Validate = False
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns the normalised import operation
    ''' </summary>
    ''' <param name="operation"></param>
    ''' <returns></returns>
    Public Shared Function GetOperation(ByVal operation As String) As ImportOperation
        ' Empty, null and unknown codes all become Update. The match is case-sensitive, so "a"
        ' also yields Update.
        If String.IsNullOrEmpty(operation) Then
            'Changed designed behaviour to default to update to maintain hitherto behaviour
            Return ImportOperation.Update
        End If

        Select Case operation
            Case "A"
                Return ImportOperation.Add
            Case "U"
                Return ImportOperation.Update
            Case "D"
                Return ImportOperation.Delete
            Case Else
                'Changed designed behaviour to default to update to maintain hithero behaviour
                Return ImportOperation.Update
        End Select

    End Function

    ''' <summary>
    ''' Builds readers for the task's XSLT scripts and returns the stream produced by XSLTService
    ''' from the source document.
    ''' </summary>
    Public Shared Function TransformSourceFile(ByVal dataImportXSLTList As List(Of DataImportXSLT), ByVal sourceDocument As XmlDocument) As MemoryStream
        Dim targetStream As New MemoryStream

        Return XSLTService.TransformToStream(GetXSLTScripts(dataImportXSLTList), sourceDocument)
    End Function

    ''' <summary>
    ''' Stored as a Byte. Start and Finish mark the first and last audit rows that Import writes for
    ''' each source.
    ''' </summary>
    Public Enum ImportOperation As Byte
        <EnumDescription("Add")> Add = 1
        <EnumDescription("Update")> Update = 2
        <EnumDescription("Delete")> Delete = 3
        <EnumDescription("Start")> Start = 4
        <EnumDescription("Finish")> Finish = 5
    End Enum

    ''' <summary>
    ''' The aliases share the three base values. The Select Case blocks in LogEvent and GetAuditItem
    ''' therefore treat them exactly like LogEvent, ErrorEvent and WarningEvent, and ToString on
    ''' such a value may return any of the equal names.
    ''' </summary>
    Public Enum ImportEvent As Byte
        <EnumDescription("LogEvent")> LogEvent = 1
        <EnumDescription("Error")> ErrorEvent = 2
        <EnumDescription("Warning")> WarningEvent = 3
        ' The names the import providers pass, as the three kinds above.
        Information = LogEvent : Info = LogEvent : Inf = LogEvent : InfoSuccess = LogEvent : Success = LogEvent : Update = LogEvent : UserUpdate = LogEvent
        Import = LogEvent : ImportStart = LogEvent : StatusChanged = LogEvent : DataItemInserted = LogEvent : DataImportedToDB = LogEvent
        [Error] = ErrorEvent : ImportError = ErrorEvent : Exception = ErrorEvent
    End Enum

    ''' <summary>
    ''' Fills the DataImportType slot of audit rows: validation events use Validation, while the
    ''' start, finish, cancel and exception rows use Import.
    ''' </summary>
    Public Enum DataImportType As Byte
        <EnumDescription("Mapping")> Mapping = 1
        <EnumDescription("Validation")> Validation = 2
        <EnumDescription("Import")> Import = 3
    End Enum

    ''' <summary>
    ''' The audit event type of each row. Import and ImportRecord pass InformationEvent or
    ''' ErrorEvent, and the MxEvent overload of LogEvent maps warnings to ErrorEvent as well.
    ''' </summary>
    Public Enum DataImportEventType As Byte
        <EnumDescription("Information")> InformationEvent = 1
        <EnumDescription("Success")> SuccessEvent = 2
        <EnumDescription("Warning")> WarningEvent = 3
        <EnumDescription("Error")> ErrorEvent = 4
    End Enum

    ''' <summary>
    ''' Stored as a Byte. The description text appears in the import reference and notification
    ''' subjects, and TransactionBudget and TransactionBudget2 share the same description.
    ''' </summary>
    Public Enum ImportType As Byte
        <EnumDescription("Vendor Pricing")> VendorPricing = 1
        <EnumDescription("Invoice Recon")> InvoiceRecon = 2
        <EnumDescription("Purchase Order")> PurchaseOrder = 3
        <EnumDescription("Employees")> Employees = 4
        <EnumDescription("Scheduled Order")> ScheduledOrder = 5
        <EnumDescription("External Invoice")> ExternalInvoice = 6
        <EnumDescription("Labour Hours")> LabourHours = 7
        <EnumDescription("Customer:Sales Item")> Customer_SalesItem = 8
        <EnumDescription("Customer:Sales Item Group")> Customer_SalesItemGroup = 9
        <EnumDescription("Customer:Sales Item Department")> Customer_SalesItemDepartment = 10
        <EnumDescription("Customer:Sales Item Category")> Customer_SalesItemCategory = 11
        <EnumDescription("External Item Summary")> ExternalItemSummary = 12
        <EnumDescription("Item Transfer")> ItemTransfer = 13
        <EnumDescription("Customer:Inventory Items")> Customer_Item = 14
        <EnumDescription("Customer:Inventory Item Group")> Customer_ItemGroup = 15
        <EnumDescription("Customer:Inventory Item Sub Groups")> Customer_ItemSubGroup = 16
        <EnumDescription("Forecast Adjustment")> ForecastAdjustment = 17
        <EnumDescription("Forecast Cannibilisation")> ForecastCannibalisation = 18
        <EnumDescription("Order Confirmation")> OrderConfirmation = 19
        <EnumDescription("Shipping Confirmation")> ShippingConfirmation = 20
        <EnumDescription("Sales Budget")> TransactionBudget = 21
        <EnumDescription("Entity")> Entity = 22
        <EnumDescription("Fully Costed Labour")> FullyCostedLabour = 23
        <EnumDescription("Units of Measure")> UnitsofMeasure = 24
        <EnumDescription("Sales Item Master")> SalesItemMaster = 25
        <EnumDescription("Entity Sales Item")> EntitySalesItem = 26
        <EnumDescription("Inventory Item Master")> InventoryItemMaster = 27
        <EnumDescription("Vendor Item")> VendorItem = 28
        <EnumDescription("Entity Item")> EntityItem = 29
        <EnumDescription("Vendor Entity Item")> VendorEntityItem = 30
        <EnumDescription("Recipes")> Recipes = 31
        <EnumDescription("POS Item Mapping")> POSItemMapping = 32
        <EnumDescription("Enterprise Order")> EnterpriseOrder = 33
        <EnumDescription("Stock Count")> StockCount = 34
        <EnumDescription("Sales Item Characteristic")> SalesItemCharacteristic = 35
        <EnumDescription("Entity Characteristic")> EntityCharacteristic = 36
        <EnumDescription("Inventory Item Characteristic")> InventoryItemCharacteristic = 37
        <EnumDescription("Entity Item Activation")> EntityItemActivation = 38
        <EnumDescription("Traffic Data")> TrafficData = 39
        <EnumDescription("Sales Item Group")> SalesItemGroup = 40
        <EnumDescription("Sales Item Department")> SalesItemDepartment = 41
        <EnumDescription("Sales Item Category")> SalesItemCategory = 42
        <EnumDescription("Inventory Item Group")> InventoryItemGroup = 43
        <EnumDescription("Inventory Item Sub Group")> InventoryItemSubGroup = 44
        <EnumDescription("Business Calendar")> BusinessCalendar = 45
        <EnumDescription("Store Calendar")> StoreCalendar = 46
        <EnumDescription("Loyalty Employees")> LoyaltyEmployee = 47
        <EnumDescription("Sales Adjustment")> SalesAdjustment = 48
        <EnumDescription("Sales Budget")> TransactionBudget2 = 49
        <EnumDescription("Credit Note")> CreditNote = 50
        <EnumDescription("Loyalty Voucher")> LoyaltyVoucher = 51
        <EnumDescription("Entity Sales Item Cost")> EntitySalesItemCost = 52
        <EnumDescription("Order Confirmation Simple")> OrderConfirmationSimple = 53
        <EnumDescription("QUAREBEX Customer Import")> QUAREBEXCustomerImport = 54
        <EnumDescription("QUAREBEX On Account Sales Import")> QUAREBEXOnAccountSalesImport = 55
        <EnumDescription("Time Punch Import")> TimePunchImport = 56
        <EnumDescription("Gold Card Import")> GoldCard = 57
        <EnumDescription("Regular Card Import")> RegularCard = 58
        <EnumDescription("Vendor")> Vendor = 59
        <EnumDescription("Transfers Import")> Transfers = 60
        <EnumDescription("Inventory Adjustments")> InventoryAdjustments = 61
        <EnumDescription("Form Structure Data")> FormStructureData = 62
        <EnumDescription("QUAREBEX Go Live Import")> QUAREBEXGoLiveImport = 63
        <EnumDescription("Scheduled Purchase Order")> ScheduledPurchaseOrder = 64
        <EnumDescription("Forecast Import")> ForecastImport = 65
        <EnumDescription("Allocation Import")> AllocationImport = 66
        <EnumDescription("Vendor Item Rules Import")> VendorItemRulesImport = 67
        <EnumDescription("Receipt Advice Import")> ReceiptAdviceImport = 68
    End Enum

    ' Created mainly for spotting enum conflicts
    ' ImportType and ImportTypeOverflow added together add up to NewImportType
    Public Enum NewImportType
        <EnumDescription("Vendor Pricing")> VendorPricing = 1
        <EnumDescription("Invoice Recon")> InvoiceRecon = 2
        <EnumDescription("Purchase Order")> PurchaseOrder = 3
        <EnumDescription("Employees")> Employees = 4
        <EnumDescription("Scheduled Order")> ScheduledOrder = 5
        <EnumDescription("External Invoice")> ExternalInvoice = 6
        <EnumDescription("Labour Hours")> LabourHours = 7
        <EnumDescription("Customer:Sales Item")> Customer_SalesItem = 8
        <EnumDescription("Customer:Sales Item Group")> Customer_SalesItemGroup = 9
        <EnumDescription("Customer:Sales Item Department")> Customer_SalesItemDepartment = 10
        <EnumDescription("Customer:Sales Item Category")> Customer_SalesItemCategory = 11
        <EnumDescription("External Item Summary")> ExternalItemSummary = 12
        <EnumDescription("Item Transfer")> ItemTransfer = 13
        <EnumDescription("Customer:Inventory Items")> Customer_Item = 14
        <EnumDescription("Customer:Inventory Item Group")> Customer_ItemGroup = 15
        <EnumDescription("Customer:Inventory Item Sub Groups")> Customer_ItemSubGroup = 16
        <EnumDescription("Forecast Adjustment")> ForecastAdjustment = 17
        <EnumDescription("Forecast Cannibilisation")> ForecastCannibalisation = 18
        <EnumDescription("Order Confirmation")> OrderConfirmation = 19
        <EnumDescription("Shipping Confirmation")> ShippingConfirmation = 20
        <EnumDescription("Sales Budget")> TransactionBudget = 21
        <EnumDescription("Entity")> Entity = 22
        <EnumDescription("Fully Costed Labour")> FullyCostedLabour = 23
        <EnumDescription("Units of Measure")> UnitsofMeasure = 24
        <EnumDescription("Sales Item Master")> SalesItemMaster = 25
        <EnumDescription("Entity Sales Item")> EntitySalesItem = 26
        <EnumDescription("Inventory Item Master")> InventoryItemMaster = 27
        <EnumDescription("Vendor Item")> VendorItem = 28
        <EnumDescription("Entity Item")> EntityItem = 29
        <EnumDescription("Vendor Entity Item")> VendorEntityItem = 30
        <EnumDescription("Recipes")> Recipes = 31
        <EnumDescription("POS Item Mapping")> POSItemMapping = 32
        <EnumDescription("Enterprise Order")> EnterpriseOrder = 33
        <EnumDescription("Stock Count")> StockCount = 34
        <EnumDescription("Sales Item Characteristic")> SalesItemCharacteristic = 35
        <EnumDescription("Entity Characteristic")> EntityCharacteristic = 36
        <EnumDescription("Inventory Item Characteristic")> InventoryItemCharacteristic = 37
        <EnumDescription("Entity Item Activation")> EntityItemActivation = 38
        <EnumDescription("Traffic Data")> TrafficData = 39
        <EnumDescription("Sales Item Group")> SalesItemGroup = 40
        <EnumDescription("Sales Item Department")> SalesItemDepartment = 41
        <EnumDescription("Sales Item Category")> SalesItemCategory = 42
        <EnumDescription("Inventory Item Group")> InventoryItemGroup = 43
        <EnumDescription("Inventory Item Sub Group")> InventoryItemSubGroup = 44
        <EnumDescription("Business Calendar")> BusinessCalendar = 45
        <EnumDescription("Store Calendar")> StoreCalendar = 46
        <EnumDescription("Loyalty Employees")> LoyaltyEmployee = 47
        <EnumDescription("Sales Adjustment")> SalesAdjustment = 48
        <EnumDescription("Sales Budget")> TransactionBudget2 = 49
        <EnumDescription("Credit Note")> CreditNote = 50
        <EnumDescription("Loyalty Voucher")> LoyaltyVoucher = 51
        <EnumDescription("Entity Sales Item Cost")> EntitySalesItemCost = 52
        <EnumDescription("Order Confirmation Simple")> OrderConfirmationSimple = 53
        <EnumDescription("QUAREBEX Customer Import")> QUAREBEXCustomerImport = 54
        <EnumDescription("QUAREBEX On Account Sales Import")> QUAREBEXOnAccountSalesImport = 55
        <EnumDescription("Time Punch Import")> TimePunchImport = 56
        <EnumDescription("Gold Card Import")> GoldCard = 57
        <EnumDescription("Regular Card Import")> RegularCard = 58
        <EnumDescription("Vendor")> Vendor = 59
        <EnumDescription("Transfers Import")> Transfers = 60
        <EnumDescription("Inventory Adjustments")> InventoryAdjustments = 61
        <EnumDescription("Form Structure Data")> FormStructureData = 62
        <EnumDescription("QUAREBEX Go Live Import")> QUAREBEXGoLiveImport = 63
        <EnumDescription("Employee Security Group")> EmployeeSecurityGroup = 64
    End Enum

    ''' <summary>
    ''' Not Byte-typed, and holds only the value that NewImportType adds at 64.
    ''' </summary>
    Public Enum ImportTypeOverflow
        <EnumDescription("Employee Security Group")> EmployeeSecurityGroup = 64
    End Enum

    ''' <summary>
    ''' The numbers match the cases in ImportFromSource, which compares the task's source type
    ''' against literals 1 to 5.
    ''' </summary>
    Public Enum ImportSourceType As Byte
        <EnumDescription("Delimited")> Delimited = 1
        <EnumDescription("Import Action Item")> ImportActionItem = 2
        <EnumDescription("XML")> Xml = 3
        <EnumDescription("EDI")> Edi = 4
        <EnumDescription("Delimited Cross Tab")> DelimitedCrossTab = 5
    End Enum

    ''' <summary>
    ''' The levels are ordered so that LogEvent can filter with a single &lt;= comparison. The
    ''' aliases take the value of the level they stand for.
    ''' </summary>
    Public Enum ImportLoggingLevel As Byte
        <EnumDescription("Silent")> Silent = 0
        <EnumDescription("Basic")> Basic = 1
        <EnumDescription("Moderate")> Moderate = 2
        <EnumDescription("Verbose")> Verbose = 3
        ' The names the import providers pass, as the levels above.
        [Error] = Basic : Info = Basic : Info_Success = Basic : Normal = Basic
        Detailed = Moderate : DETAIL = Moderate : Extended = Verbose : Debug = Verbose : Debug2 = Verbose : Debug3 = Verbose
    End Enum

    Private Shared Sub AddImportRecordToDictionary(ByVal importRecord As IImportable, ByVal importRecordDict As Dictionary(Of Long?, List(Of IImportable)))
        ' Records are grouped by entity id, and a missing id is filed under 1. For example,
        ' records with ids 7, 7 and none give {7: [first, second], 1: [third]}.
        Dim entityID As Long? = importRecord.GetEntityID

        If Not entityID.HasValue Then
            entityID = 1
        End If

        ' The list for a key is created on first use. The same record passed twice is stored
        ' twice, since lists allow duplicates.
        If Not importRecordDict.ContainsKey(entityID) Then
            importRecordDict.Add(entityID.Value, New List(Of IImportable))
        End If

        importRecordDict(entityID.Value).Add(importRecord)
    End Sub

    Private Shared Sub GenerateAutoNotifications(importClassSet As DataImportClassSet, importSource As IImportSourceProvider,
                                                 successImportRecords As Dictionary(Of Long?, List(Of IImportable)),
                                                 failedImportRecords As Dictionary(Of Long?, List(Of IImportable)),
                                                 warningImportRecords As Dictionary(Of Long?, List(Of IImportable)),
                                                 insertedImportRecords As Dictionary(Of Long?, List(Of IImportable)),
                                                 updatedImportRecords As Dictionary(Of Long?, List(Of IImportable)),
                                                 dataImportTask As DataImportTask, executingUser As BusinessUser)
        ' Each non-empty dictionary triggers its own notice type, in the order success, failure,
        ' warnings, inserted, updated.
        If successImportRecords.Count > 0 Then
            GenerateAutoNotifications(importClassSet, importSource, successImportRecords,
                                      AutoNotificationType.DataImportTaskSuccessful, dataImportTask, executingUser)
        End If

        If failedImportRecords.Count > 0 Then
            GenerateAutoNotifications(importClassSet, importSource, failedImportRecords,
                                      AutoNotificationType.DataImportTaskFailed, dataImportTask, executingUser)
        End If

        If warningImportRecords.Count > 0 Then
            GenerateAutoNotifications(importClassSet, importSource, warningImportRecords,
                                      AutoNotificationType.DataImportWarnings, dataImportTask, executingUser)
        End If

        If insertedImportRecords.Count > 0 Then
            GenerateAutoNotifications(importClassSet, importSource, insertedImportRecords,
                                      AutoNotificationType.DataImportTaskInsertedRecord, dataImportTask, executingUser)
        End If

        If updatedImportRecords.Count > 0 Then
            GenerateAutoNotifications(importClassSet, importSource, updatedImportRecords,
                                      AutoNotificationType.DataImportTaskUpdatedRecord, dataImportTask, executingUser)
        End If
    End Sub


    Private Shared Sub GenerateAutoNotifications(importClassSet As DataImportClassSet, importSource As IImportSourceProvider,
                                                 importRecordDictionary As Dictionary(Of Long?, List(Of IImportable)),
                                                 noticeType As AutoNotificationType, dataImportTask As DataImportTask, executingUser As BusinessUser,
                                                 Optional message As String = "")

        ' If the task is not store related
        Dim userId As Long = If(executingUser IsNot Nothing, executingUser.UserID, 0)

        ' Without a task there is no task id to look up notifications, so nothing is sent.
        If dataImportTask IsNot Nothing Then
            Dim notifications As AutoNotificationList = AutoNotificationService.GetNonStoreRelatedNotificationByTypeTask(noticeType, dataImportTask.TaskNameId)
            Dim xsltTransformationFunc As Func(Of MemoryStream) = Nothing

            ' If notice is configured to support XSLT transformation and we've got something to transform
            If noticeType.HasCustomAttribute(Of SupportsXSLTTransformationAttribute) AndAlso importRecordDictionary.Count > 0 Then
                ' Serialize the successful records
                ' and pass this to the email template for inclusion as an XML attachment
                xsltTransformationFunc = Function() importClassSet.ImportMapProvider.SerializeDictionary(importRecordDictionary)
            End If

            Dim totalRecordCount As Integer = 0
            Dim recordsText As New StringBuilder
            Dim messageText As String

            ' Sums the record counts of all entities for the subject and concatenates each
            ' entity's text. Failure notices start with reprocess instructions for each entity
            ' group.
            For Each recordEntityId In importRecordDictionary.Keys
                totalRecordCount += importRecordDictionary(recordEntityId).Count
                messageText = GenerateSystemMessage(importRecordDictionary(recordEntityId), noticeType, dataImportTask)
                recordsText.Append(messageText)
            Next

            ' The subject comes from the import provider and receives the total count across all
            ' entities.
            Dim autoNotificationSubject As String = importClassSet.ImportProvider.NotificationSystemSubject(importClassSet, importSource, totalRecordCount, noticeType, importRecordDictionary)
            messageText = recordsText.ToString

            ' For XSLT-capable notice types the record text is sent with the transformation
            ' function, and the message argument is not used.
            If noticeType.HasCustomAttribute(Of SupportsXSLTTransformationAttribute) AndAlso importRecordDictionary.Count > 0 Then
                AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(notifications, noticeType,
                                                                                autoNotificationSubject,
                                                                                messageText,
                                                                                userId,
                                                                                1,
                                                                                xsltTransformationFunc, Nothing, Nothing)
            Else
                ' This happens when generic messages are being sent, for instance when an email is being sent per import task
                ' The above existing section does nothing for that other than pretty print the individual records rather than just sending
                ' the generic upsert notification icon, so we will simply leave what's there for grouped notifications.
                If Not String.IsNullOrEmpty(message) Then
                    ' A non-empty message, such as the exception text from Import, replaces the
                    ' whole record listing.
                    messageText = message
                End If

                ' Shipping confirmation failures also pass the file's path in the Processed
                ' subfolder, which is an empty string when that file does not exist.
                If importClassSet.ImportType = ImportType.ShippingConfirmation AndAlso noticeType = AutoNotificationType.DataImportTaskFailed Then
                    Dim successPath As String = GetProcessedFilePath(importSource)

                    AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(notifications, noticeType,
                                                                                autoNotificationSubject,
                                                                                messageText,
                                                                                userId,
                                                                                1,
                                                                                successPath, Nothing)
                Else
                    AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(notifications, noticeType, autoNotificationSubject, messageText, userId, 1, Nothing, Nothing)
                End If
            End If

            ' Store-related notifications are sent once per entity key. A positive id is used as
            ' is, zero or a negative id gives an empty list, and a null key is sent as entity 1.
            For Each entityId In importRecordDictionary.Keys
                Dim entities As New List(Of Long)

                If entityId.HasValue Then
                    If entityId.Value > 0 Then
                        entities.Add(entityId.Value)
                    End If
                Else
                    entities.Add(1)
                End If

                ' The lookup is limited to notifications set up for these entities on this task.
                Dim storeNotifications As AutoNotificationList = AutoNotificationService.GetStoreRelatedNotificationByTypeTask(noticeType, dataImportTask.TaskNameId, entities)

                If storeNotifications.Any Then
                    ' Here the subject count is this entity's record count, not the total used
                    ' above.
                    autoNotificationSubject = importClassSet.ImportProvider.NotificationSystemSubject(importClassSet, importSource, importRecordDictionary(entityId).Count, noticeType, importRecordDictionary)
                    messageText = GenerateSystemMessage(importRecordDictionary(entityId), noticeType, dataImportTask)

                    ' This happens when generic messages are being sent, for instance when an email is being sent per import task
                    ' The above existing section does nothing for that other than pretty print the individual records rather than just sending
                    ' the generic upsert notification icon, so we will simply leave what's there for grouped notifications.
                    If importClassSet.ImportType = ImportType.ShippingConfirmation AndAlso noticeType = AutoNotificationType.DataImportTaskFailed Then
                        Dim successPath As String = GetProcessedFilePath(importSource)

                        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(storeNotifications, noticeType, autoNotificationSubject, messageText, userId, 1, successPath, Nothing)
                    Else
                        ' xsltTransformationFunc is Nothing unless the notice type supports XSLT,
                        ' and the first entity id is passed in place of the 1 used for the
                        ' task-level send.
                        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(storeNotifications, noticeType,
                                                                                    autoNotificationSubject,
                                                                                    messageText, userId, entities.Item(0),
                                                                                    xsltTransformationFunc, Nothing, Nothing)
                    End If
                End If
            Next
        End If
    End Sub

    Private Shared Function GetProcessedFilePath(importSource As IImportSourceProvider) As String
        ' Splits at the last backslash. For example, "C:\in\a.csv" gives "a.csv" and the checked
        ' path "C:\in\Processed\a.csv". A path without a backslash gives index -1 + 1 = 0, which
        ' yields the relative path "Processed\a.csv".
        Dim fileName As String = importSource.Path.Substring(importSource.Path.LastIndexOf("\") + 1)
        Dim successPath As String = String.Concat(importSource.Path.Substring(0, importSource.Path.LastIndexOf("\") + 1) & "Processed", "\", fileName)
        ' The path is returned only when that file exists, so callers receive either an existing
        ' file or an empty string.
        If File.Exists(successPath) Then
            Return successPath
        End If
        Return ""
    End Function

    Private Shared Function GenerateSystemMessage(importRecordList As List(Of IImportable), noticeType As AutoNotificationType, dataImportTask As DataImportTask) As String
        Dim messageText As New Text.StringBuilder

        ' Only failure notices start with the reprocess instructions, followed by the record
        ' listing.
        If noticeType = AutoNotificationType.DataImportTaskFailed Then
            messageText.Append(GenerateReprocessMessageText(dataImportTask))
        End If

        messageText.Append(GenerateImportRecordMessageText(importRecordList, noticeType))

        Return messageText.ToString
    End Function

    Private Shared Function GenerateReprocessMessageText(dataImportTask As DataImportTask) As String
        Dim messageText As New Text.StringBuilder

        ' When the application URL setting exists, the text links to the data import task page
        ' with this task's id and the Queued status as its byte value. Otherwise it names the task
        ' and points to the page by its title.
        If MxAppSettings.Application_URL_KeyExists Then
            messageText.Append(String.Format(
                               "Review any errors below. If required, reprocess data task via link:{0}{1}{0}{0}", vbNewLine,
                               String.Format("{0}/RENVATEC_System_DataImportTasks.aspx?{1}={2}&{3}={4}", MxAppSettings.Application_URL, "TaskNameID", dataImportTask.TaskNameId, "Status", CByte(Brinofen.BusinessObjects.DataImportTaskStatus.Queued).ToString)))
        Else
            messageText.Append(String.Format(
                               "Review any errors below. If required, reprocess ""{0}"" task by going to ""Data Import Tasks"" page.{1}{1}",
                               dataImportTask.TaskName, vbNewLine))
        End If

        Return messageText.ToString
    End Function

    Private Function CreateMappingDetails() As DataImportMappedDetails
        Dim importTask As DataImportTask = _dataImportTask
        Dim mappedDetails As New DataImportMappedDetails

        ' Each true flag on the task appends its mapping type, in the order of the checks below.
        ' The source system and entity ids are copied straight from the task.
        With mappedDetails
            .ImportMapFields = New List(Of ImportMapSourceMappingTypes)
            .ImportMapSourceSystemID = importTask.ImportMapSourceSystemID
            .ImportEntityID = importTask.ImportEntityID

            .ImportMapFields = New List(Of ImportMapSourceMappingTypes)

            If importTask.ImportMapEmployee Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.Employee)
            End If

            If importTask.ImportMapJob Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.Job)
            End If

            If importTask.ImportMapEntity Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.Entity)
            End If

            If importTask.ImportMapItem Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.InventoryItem)
            End If

            If importTask.ImportMapItemGroup Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.ItemGroup)
            End If

            If importTask.ImportMapItemSubGroup Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.ItemSubGroup)
            End If

            If importTask.ImportMapSalesItem Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.SalesItem)
            End If

            If importTask.ImportMapSalesItemGroup Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.SalesItemGroup)
            End If

            If importTask.ImportMapSalesItemDepartment Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.SalesItemDepartment)
            End If

            If importTask.ImportMapSalesItemCategory Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.SalesItemCategory)
            End If

            If importTask.ImportMapItem Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.InventoryItem)
            End If

            If importTask.ImportMapItemGroup Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.ItemGroup)
            End If

            If importTask.ImportMapItemSubGroup Then
                .ImportMapFields.Add(ImportMapSourceMappingTypes.ItemSubGroup)
            End If

            If importTask.ImportMapEntity Then
                ' The entity flag also adds EntityGroup, so entity mapping brings in both kinds.
                .ImportMapFields.Add(ImportMapSourceMappingTypes.EntityGroup)
            End If
        End With

        Return mappedDetails
    End Function

    Private Sub GenerateOverviewAutoNotification(esl As ExecutionStatusList, importClassSet As DataImportClassSet)
        Dim messageText As New Text.StringBuilder
        ' The subject joins the completion notice description, the import type description and the
        ' number of statuses. For example, three processed files give "... | 3 file(s) processed",
        ' and a cancelled run counts only the files reached.
        Dim subject = String.Format("{0} | {1} | {2} file(s) processed",
                                    EnumUtils(Of AutoNotificationType).GetDescription(AutoNotificationType.DataImportTaskComplete),
                                    EnumUtils(Of ImportType).GetDescription(importClassSet.ImportType),
                                    esl.Count)

        ' The reprocess instructions always open the overview, whether or not any record failed.
        messageText.Append(GenerateReprocessMessageText(_dataImportTask))

        For Each execStat In esl
            ' Each file gets a line of the form "summary: success / total records imported", built
            ' from IntegerReference2 and IntegerReference as filled by GetImportExecutionStatus.
            messageText.Append(String.Format("{0}: {1} / {2} records imported{3}{3}",
                                             CType(execStat.ObjectReference2, IImportSourceProvider).SourceSummary, execStat.IntegerReference2,
                                             execStat.IntegerReference, vbCrLf))
            ' The completion notice type lists every event of each kept record, because the
            ' warning-only filter applies just to the warnings notice.
            messageText.Append(GenerateImportRecordMessageText(CType(execStat.ObjectReference3, List(Of IImportable)),
                                                               AutoNotificationType.DataImportTaskComplete))
        Next

        'sends an email with the details of Un/Successful and warnings when the task is complete which covers all of the files that applied to the task
        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.DataImportTaskComplete, _dataImportTask.TaskNameId, subject,
                                                                                                        messageText.ToString, If(_executingUser IsNot Nothing, _executingUser.UserID, 0), 1, Nothing, Nothing)
    End Sub

    Private Function ImportFromSource(sourceFile As String, importClassSet As DataImportClassSet, ByRef importLog As List(Of String)) As ExecutionStatus
        Dim importSource As IImportSourceProvider
        Dim logLevel As ImportLoggingLevel

        With _dataImportTask

            ' The task's audit log level is used for all logging in this source, so Basic messages
            ' are dropped only under Silent.
            logLevel = CType(.AuditLogLevel, ImportLoggingLevel)

            ' The source type is compared with literals 1 to 5. Any other value leaves
            ' importSource unset, so the property assignments below fail.
            Select Case .ImportSourceType
                ' The folder and file are combined. A full path from GetApplicableFiles is rooted,
                ' so Path.Combine returns it unchanged.
                Case 1 'DelimitedImportSourceProvider.ImportSourceTypeCode
                    'examined on DataImportType
                    importSource = New DelimitedImportSourceProvider(Path.Combine(.SourceFolder, sourceFile),
                                                                                    .DelimitedDelimiter,
                                                                                    .DelimitedIncludesHeader,
                                                                                    importClassSet.ImportMapProvider,
                                                                                    importClassSet.Validator,
                                                                                    _taskController,
                                                                                    _dataImportTask,
                                                                                    importClassSet.ImportProvider.MasterAudit,
                                                                                    importClassSet.ImportProvider.AuditLog,
                                                                                    logLevel,
                                                                                    True)
                Case 2 'ImportSourceType.ImportActionItem
                    ' The action-item provider ignores sourceFile and reads items dated by the
                    ' current time.
                    importSource = New ImportActionItemImportSourceProvider(Date.Now,
                                                                                                 BusinessObjects.ActionItem.ActionType.ImportMapping,
                                                                                                 importClassSet.ImportMapProvider,
                                                                                                 _taskController,
                                                                                                 logLevel)
                Case 3 'ImportSourceType.XML
                    ' XML and EDI providers take sourceFile as given, without combining it with
                    ' the task folder.
                    importSource = New XmlImportSourceProvider(XmlImportSourceProvider.XmlSourceType.File, sourceFile,
                                                                  XmlImportSourceProvider.XmlSchemaSourceType.None, String.Empty,
                                                                  importClassSet.ImportMapProvider, importClassSet.Validator, _taskController, _dataImportTask,
                                                                  importClassSet.ImportProvider.MasterAudit, importClassSet.ImportProvider.AuditLog, logLevel, True)
                Case 4 'EDISourceProvider.ImportSourceTypeCode
                    'unable to refactor this as is a payload incorrectly assigned to .ImportSourceType as workaround for maxlen of TaskConfig
                    importSource = New EdiImportSourceProvider(sourceFile, CType(.EdiMapping, EdiImportSourceProvider.EdiMapping),
                                                                           importClassSet.ImportMapProvider,
                                                                           _taskController, logLevel, True)
                Case 5 'ImportProviders.DelimitedCrossTabImportSourceProvider.ImportSourceTypeCode
                    importSource = New DelimitedCrossTabImportSourceProvider(Path.Combine(.SourceFolder, sourceFile),
                                                                                    .DelimitedDelimiter,
                                                                                    .DelimitedIncludesHeader,
                                                                                    importClassSet.ImportMapProvider,
                                                                                    importClassSet.Validator, _taskController,
                                                                                    importClassSet.ImportProvider.MasterAudit,
                                                                                    importClassSet.ImportProvider.AuditLog, logLevel, True)
            End Select

            ' Every source is pointed at the import provider's master audit and audit log. Audit
            ' rows from all files therefore hang under one master audit item, including for
            ' providers built without them.
            importSource.MasterAudit = importClassSet.ImportProvider.MasterAudit
            importSource.AuditLog = importClassSet.ImportProvider.AuditLog

            ' The instance's path list and the caller's log are passed through, so new paths and
            ' log lines from every file accumulate across the run.
            Dim importResult = ImportService.Import(importClassSet, importSource,
                            logLevel, _taskController, _dataImportTask, _executingUser,
                            _newSourceFilePaths, importLog)

            Return importResult

        End With
    End Function

    Private Shared Function GetXSLTScripts(ByVal dataImportXSLTList As List(Of DataImportXSLT)) As List(Of XsltScript)
        Dim xsltScriptList As New List(Of XsltScript)

        For Each xsltItem In dataImportXSLTList
            ' Each stored script is wrapped in a reader whose XmlResolver is Nothing, so external
            ' references inside the script are not resolved. The id comes from
            ' TaskDataImportXSLTID, and the list keeps the input order.
            xsltScriptList.Add(New ImportXsltScript With {.Id = xsltItem.TaskDataImportXSLTID, .XmlReader = New Xml.XmlTextReader(New StringReader(xsltItem.XSLTScript)) With {.XmlResolver = Nothing}})
        Next

        Return xsltScriptList

    End Function

#End Region

End Class
