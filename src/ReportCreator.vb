Imports Brinofen.BusinessObjects

''' <summary>
''' Creates reports for one user and process. It can run synchronously, run on a delegate thread, or
''' queue one message per report.
''' </summary>
Friend Class ReportCreator
	Private _user As BusinessObjects.BusinessUser
	Private _processID As System.Guid
	Private _taskController As RENVATEC.Utilities.ITaskController

	Public Sub New(ByVal processID As System.Guid, ByVal user As BusinessObjects.BusinessUser, ByVal taskController As RENVATEC.Utilities.ITaskController)
		_user = user
		_processID = processID
		_taskController = taskController
	End Sub

	Public Delegate Sub AsyncReportDelegate(ByVal reportProviderList As List(Of IReportProvider), ByVal hide As Boolean, ByVal culture As System.Globalization.CultureInfo)
	''' <summary>
	''' A failing report does not stop the others, and only the first collected error is rethrown
	''' after the loop. Cancellation is checked only after a report succeeds.
	''' </summary>
	Public Sub CreateAllReports(ByVal reportProviderList As List(Of IReportProvider), Optional ByVal hide As Boolean = False, Optional ByVal culture As System.Globalization.CultureInfo = Nothing)
		Dim reportExceptionList As New List(Of Exception)

		If (culture IsNot Nothing) Then
			' Setting the culture here lets a worker thread format output like the calling thread.
			System.Threading.Thread.CurrentThread.CurrentCulture = culture
		End If

		For Each reportProvider As IReportProvider In reportProviderList
			Try
				If TypeOf reportProvider Is IReportCombiner Then
					CreateCombinedReports(CType(reportProvider, IReportCombiner))
				End If

				Me.RetrieveOrCreateReport(reportProvider, hide)

				If (_taskController IsNot Nothing AndAlso _taskController.IsCancelled()) Then Exit For
			Catch ex As Exception
				reportExceptionList.Add(ex)
			End Try
		Next

		If reportExceptionList.Any Then
			Throw reportExceptionList(0)
		End If
	End Sub

	Public Function CreateReportAsync(ByVal reportProviderList As List(Of IReportProvider), Optional ByVal hide As Boolean = False) As IAsyncResult
		Dim delg As New AsyncReportDelegate(AddressOf Me.CreateAllReports)
		Dim asyncCallback As New AsyncCallback(AddressOf AsyncReportEnd)
		' The caller's culture is passed along because the delegate runs on a pool thread with its
		' own culture.
		CreateReportAsync = delg.BeginInvoke(reportProviderList, hide, System.Threading.Thread.CurrentThread.CurrentCulture, asyncCallback, Nothing)
	End Function

	Public Sub CreateReportsQueued(ByVal reportProviderList As List(Of IReportProvider), ByVal processId As Guid, ByVal user As BusinessUser, ByVal hide As Boolean)
		' Messages are numbered from 1 in list order. A failed send throws at once, and messages
		' already sent stay queued.
		For i As Integer = 0 To reportProviderList.Count - 1
			Dim mMsg As New Brinofen.Services.BaseSystem.Queues.ReportMessage(reportProviderList(i), processId, user, hide, i + 1)
			Dim err As String = Nothing
			If (Not mMsg.Send(System.Messaging.MessagePriority.Normal, err)) Then
				Throw New RENVATEC.Utilities.MxException("Unable to add report to queue")
			End If
		Next
	End Sub

	''' <summary> Retrieves or creates a report and updates the databases. Also raises events if applicable. </summary>
	''' <param name="reportProvider">Reprot to be retrieved or created.</param>
	''' <param name="hide">Whether to hide the report.</param>
	''' <returns>CachedReport bus object, with most most possibly updated information.</returns>
	Private Function RetrieveOrCreateReport(ByVal reportProvider As IReportProvider, ByVal hide As Boolean) As BusinessObjects.CachedReport
		' The provider's CachedReport must already be set.
		Dim cachedReport As BusinessObjects.CachedReport = reportProvider.CachedReport

		' Pending reports are produced. All others reuse the cache and only record usage.
		If (cachedReport.IsPending) Then
			CachedReportService.CreateAndCacheReport(cachedReport, reportProvider, hide) 'this can modify cachedReport (refresh) if we don't force a new creation.
		Else
			CachedReportService.UpdateUsage(_user, cachedReport) 'will need to be permission-ed when a non-user context is called properly.
			' The status is reset to Completed, combined with the hide flag, only for reports that
			' are hidden or downloaded.
			If (cachedReport.IsHidden OrElse cachedReport.IsDownloaded) Then 'does not un-hide reports that did not need to be hidden.
				cachedReport.ReportStatus = BusinessObjects.CachedReport.CombineStatus(BusinessObjects.CachedReport.CachedReportStatus.Completed, hide)
			End If
			CachedReportService.UpdateCachedReport(cachedReport)
		End If

		' An error raises only the error event. Otherwise the ready event is raised only for
		' non-empty exports.
		If (cachedReport.ReportStatus = BusinessObjects.CachedReport.CachedReportStatus.Error) Then
			reportProvider.RaiseReportErrorEvent(cachedReport)
		ElseIf (reportProvider.IsNotEmptyExport) Then
			reportProvider.RaiseReportReadyEvent(cachedReport)
		End If

		Return cachedReport
	End Function

	Private Sub CreateCombinedReports(ByVal reportCombiner As IReportCombiner)
		' OutputFiles is rebuilt on each call. Here each key is a produced file path and each
		' value is its download name.
		reportCombiner.OutputFiles = New SerializableDictionary(Of String, String)()

		For Each reportProvider As IReportProvider In reportCombiner.ReportProviders
			If TypeOf reportProvider Is IReportCombiner Then
				' Nested combiners are built depth-first, before their own cached report is
				' retrieved.
				CreateCombinedReports(reportProvider)
			End If

			'Because of the way the code works, we know that all reports that need to be combined have already been created. 
			Dim cachedReport As CachedReport = RetrieveOrCreateReport(reportProvider, True)
			If (reportProvider.IncludeInCombiner AndAlso Not String.IsNullOrEmpty(cachedReport.OutputFile)) Then
				' A directory output contributes every file in it, each renamed from the
				' provider's download name via the suffix marker.
				If (System.IO.Directory.Exists(cachedReport.OutputFile)) Then
					Dim files() As String = System.IO.Directory.GetFiles(cachedReport.OutputFile)
					For Each file As String In files
						reportCombiner.OutputFiles.Add(file, RENVATEC.Utilities.RENVATECUtils.ManageFiles.ConvertFileNameWithSuffix(file, reportProvider.DownloadFileName, "-fileSuffix-"))
					Next
				Else
					reportCombiner.OutputFiles.Add(cachedReport.OutputFile, reportProvider.DownloadFileName)
				End If
			End If

			' After cancellation the remaining parts are skipped. CreateAllReports still creates
			' the combiner from the parts gathered so far.
			If (_taskController IsNot Nothing AndAlso _taskController.IsCancelled()) Then Exit For
		Next

	End Sub
	''' <summary> Handles the end of reportProviderList asynchronous creation. </summary>
	Private Sub AsyncReportEnd(ByVal asyncResult As IAsyncResult)
		' EndInvoke completes the BeginInvoke call and rethrows any exception from
		' CreateAllReports, which is traced here.
		Dim ar As System.Runtime.Remoting.Messaging.AsyncResult = asyncResult
		Dim del As AsyncReportDelegate = ar.AsyncDelegate
		Try
			del.EndInvoke(asyncResult)
		Catch ex As Exception
			System.Diagnostics.Trace.TraceError(ex.ToString())
		End Try
	End Sub

	Public Delegate Sub AsyncCombinedReportDelegate(ByVal reportCombinerList As List(Of IReportCombiner), ByVal hide As Boolean)
	Private Sub AsyncCombinedReportEnd(ByVal asyncResult As IAsyncResult)
		Dim ar As System.Runtime.Remoting.Messaging.AsyncResult = asyncResult
		Dim del As AsyncCombinedReportDelegate = ar.AsyncDelegate
		del.EndInvoke(asyncResult)
	End Sub

End Class
