Imports System.IO
Imports System.Threading
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration

''' <summary>
''' Runs an XSLT export task: each export of the task for each of its entities, written to the
''' task's server directory, or to the cached report folder when not exported to the server.
''' </summary>
Public Class XSLTExportServiceClass

    Private ReadOnly _exportTask As XSLTExportTask
    Private ReadOnly _exportManagerList As List(Of Long)
    Private ReadOnly _exportEntities As List(Of Long)
    Private ReadOnly _exportToServer As Boolean
    ''' <summary>
    ''' When set, these managers are used as given and _exportManagerList is ignored.
    ''' </summary>
    Private ReadOnly _exportManagerOverrideList As XSLTManagerList
    Private ReadOnly _exportList As IList
    ''' <summary>
    ''' Defaults to construction time. A queued export's TimeToExport, or the list constructor's
    ''' fileDate, replaces it. It feeds file names and date parameters for exports that do not check
    ''' their status.
    ''' </summary>
    Private ReadOnly _fileDate As Date = Now

    Public Sub New(ByVal exportTask As XSLTExportTask, ByVal exportManagerList As List(Of Long), ByVal exportEntities As List(Of Long), ByVal executingUser As BusinessUser, ByVal taskController As ITaskController, ByVal exportToServer As Boolean, ByVal queueExport As XSLTQueueExport, ByVal exportManagerOverrideList As XSLTManagerList)
        _exportTask = exportTask
        _exportManagerList = exportManagerList
        _exportEntities = exportEntities
        _exportToServer = exportToServer
        _exportManagerOverrideList = exportManagerOverrideList
        ' A queued export runs for its own entity at its own time.
        If queueExport IsNot Nothing Then
            ' A queued export replaces the caller's entity list entirely with its own single
            ' entity.
            _exportEntities = New List(Of Long) From {queueExport.EntityID}
            If queueExport.TimeToExport.HasValue Then _fileDate = queueExport.TimeToExport.Value
        End If
    End Sub

    ''' <summary>The list form: exportList is transformed in place of the export's own data when useExportList is set.</summary>
    Public Sub New(ByVal exportTask As XSLTExportTask, ByVal exportManagerList As List(Of Long), ByVal exportEntities As List(Of Long), ByVal executingUser As BusinessUser, ByVal taskController As ITaskController, ByVal exportToServer As Boolean, ByVal exportList As IList, ByVal fileDate As DateTime, ByVal useExportList As Boolean, ByVal queueExport As XSLTQueueExport)
        ' Nothing is passed as the override list, so this form always loads its managers by ID.
        Me.New(exportTask, exportManagerList, exportEntities, executingUser, taskController, exportToServer, queueExport, Nothing)
        If useExportList Then _exportList = exportList
        ' This is set after the chained constructor, so fileDate overrides any TimeToExport taken
        ' from queueExport.
        _fileDate = fileDate
    End Sub

    Public Sub ExecuteAsync()
        ' The work runs on a pool thread. Its exception is swallowed there, because an unhandled
        ' exception on a pool thread would end the process. The caller gets no completion or
        ' failure signal.
        ThreadPool.QueueUserWorkItem(Sub(state)
                                         Try
                                             Execute()
                                         Catch
                                             ' Already audited by the failing export.
                                         End Try
                                     End Sub)
    End Sub

    Public Sub Execute()
        Dim managers As IEnumerable(Of XSLTManager) = _exportManagerOverrideList
        ' IDs with no matching manager are dropped without notice.
        If managers Is Nothing Then managers = _exportManagerList.Select(Function(id) XSLTService.SelectByXSLTManagerID(id)).Where(Function(m) m IsNot Nothing).ToList()
        ' Managers form the outer loop and entities the inner one. The first exception leaves
        ' Execute and skips every remaining manager and entity.
        For Each manager As XSLTManager In managers
            For Each entityID As Long In _exportEntities
                If manager.CheckExportStatus Then
                    ExportPendingDays(manager, entityID)
                Else
                    Export(manager, entityID, _fileDate)
                End If
            Next
        Next
    End Sub

    ''' <summary>An export that checks its status runs once for each business day not yet exported, and records each day's outcome.</summary>
    Private Sub ExportPendingDays(ByVal manager As XSLTManager, ByVal entityID As Long)
        For Each day As XSLTPendingExport In XSLTService.ListPendingDaysByEntityXSLTManager(entityID, manager.XSLTManagerID, True, True, False, False)
            Try
                Export(manager, entityID, day.CalendarDay)
            Catch
                ' The failure is recorded before rethrowing, so the failed day is marked and the
                ' later pending days of this manager are not attempted.
                XSLTTradingDayExportStatusService.AddExportStatus(entityID, day.CalendarDay, manager.XSLTManagerID, XSLTService.ExportStatus.ExportFailed)
                Throw
            End Try
            ' Success is recorded only after Export has returned normally.
            XSLTTradingDayExportStatusService.AddExportStatus(entityID, day.CalendarDay, manager.XSLTManagerID, XSLTService.ExportStatus.ExportSuccessful)
        Next
    End Sub

    Private Sub Export(ByVal manager As XSLTManager, ByVal entityID As Long, ByVal fileDate As Date)
        Try
            Dim storeNumber As String = EntityService.GetStoreNumberByEntityID(entityID)
            Dim folder As String = If(_exportToServer, _exportTask.ServerDirectory, MxAppSettings.ReportCachedDirectory)
            ' CreateDirectory also creates missing parent folders and does nothing when the folder
            ' already exists.
            Directory.CreateDirectory(folder)

            Dim parameters As New Dictionary(Of ParameterType, Object)
            parameters.Add(ParameterType.entityId, entityID)
            ' exportDate is the current clock time. The range comes from fileDate: the start is
            ' its midnight and the end is fileDate itself, time of day included.
            parameters.Add(ParameterType.exportDate, Now)
            parameters.Add(ParameterType.exportStartDate, fileDate.Date)
            parameters.Add(ParameterType.exportEndDate, fileDate)
            parameters.Add(ParameterType.StoreNumber, storeNumber)
            ' The provider reads every detail's type from these, ExportDefinition too, whose value is the detail's own.
            parameters.Add(ParameterType.ExportDefinition, Nothing)

            If _exportList IsNot Nothing Then
                ' The file name comes from the manager's name pattern, resolved with the store
                ' number, entity, date and parameters.
                Dim fileName As String = XSLTService.ResolveFileName(manager.FileName, storeNumber, entityID, fileDate, parameters)
                XSLTService.WriteStreamToFile(Path.Combine(folder, fileName), XSLTService.GenerateXSLT(CInt(manager.XSLTManagerID), _exportList))
            Else
                Dim provider As New XSLTReportProvider(storeNumber, entityID, fileDate, manager, parameters)
                ' The provider supplies its own DownloadFileName, so the manager's pattern is not
                ' resolved here.
                provider.ProduceReport(Path.Combine(folder, provider.DownloadFileName), Nothing)
            End If
        Catch ex As Exception
            ' Only the message is audited before rethrowing. The rethrow lets ExportPendingDays
            ' record the day as failed.
            AuditService.Audit(AuditItem.AuditCategory.XSLT, AuditItem.AuditEvent.ExportFailed, String.Format("Export Failed Task Name: {0} error details: {1}", _exportTask.TaskName, ex.Message))
            Throw
        End Try
    End Sub

End Class
