' Keeps a database-backed cache of generated reports: it reuses a matching stored entry where it
' can, or else inserts a new Pending or Queued entry, then hands production to ReportCreator in
' sync, async or queued mode. CreateReport, CreateReports, CreateReportsAsync and
' CreateReportsQueued all lead into CreateReportsBase. That method writes every cache entry inside
' one SQL transaction before any report is produced, and attaches each entry to its provider.
' CreateAndCacheReport then renders and archives the file and moves the entry from Processing to
' Ready, NotFound or Error. Entries are matched on report file, a hash of the serialised
' parameters, report type, user id and a per-call process id.
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxPerfCounter
Imports RENVATEC.Utilities.MxPerfCounterReporting
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.CachedReportData
Imports Brinofen.Data.DataUtility
Imports System.IO
Imports Brinofen.Configuration
Imports System.Threading
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Core.Services
Imports Brinofen.Services.Interfaces
Imports Brinofen.Contracts.Reporting

Public Class CachedReportService

	''' <summary>
	''' Selects which ReportCreator entry point CreateReportsBase calls; Queued also makes new
	''' entries start in Queued status instead of Pending.
	''' </summary>
	Private Enum CreateReportMethod As Short
		Sync = 1
		[Async] = 2
		Queued = 3
	End Enum

	''' <summary>
	''' Signature of the reader queries that GetCachedReportByProcessIdAndParameter invokes, so the
	''' same read-first-row logic can run against different lookups.
	''' </summary>
	Private Delegate Function GetByProviderAndProcessIdDelegate(ByVal processId As Guid,
		ByVal reportFile As String,
		ByVal parameterHash As Integer,
		ByVal reportType As Short,
		ByVal userId As Long,
		ByVal transaction As SqlTransaction) As IDataReader

#Region " Public interface "


    ''' <summary>
    ''' Single-provider wrapper that always runs synchronously and, unlike CreateReports, defaults
    ''' hide to True. The returned path is the OutputFile of whatever entry CreateReportEntry
    ''' attached to the provider, so a reused entry yields its stored file rather than a freshly
    ''' produced one.
    ''' </summary>
    Public Shared Function CreateReport(
    ByVal reportProvider As IReportProvider,
    ByVal user As BusinessUser,
    ByVal forceRefresh As Boolean,
    Optional ByVal hide As Boolean = True,
    Optional ByVal taskController As ITaskController = Nothing,
    Optional ByVal queueExportId As Long? = Nothing) As String

        CreateReports(
            reportProviderList:=New List(Of IReportProvider) From {reportProvider},
            user:=user,
            forceRefresh:=forceRefresh,
            queueExportId:=queueExportId,
            hide:=hide,
            taskController:=taskController)

        ' CreateReportEntry assigns CachedReport on every provider it processes, so this is set
        ' whenever CreateReports returned without throwing.
        Return reportProvider.CachedReport.OutputFile

    End Function


	Public Shared Function CreateReports(
	ByVal reportProviderList As List(Of IReportProvider),
	ByVal user As BusinessUser,
    ByVal forceRefresh As Boolean,
		Optional ByVal queueExportId As Long? = Nothing,
		Optional ByVal hide As Boolean = False,
		Optional taskController As ITaskController = Nothing) As CachedReportList

		Return CreateReportsBase(reportProviderList, user, forceRefresh, CreateReportMethod.Sync, queueExportId, hide, taskController)
	End Function


	Public Shared Function CreateReportsAsync(
	ByVal reportProviderList As List(Of IReportProvider),
	ByVal user As BusinessUser,
    ByVal forceRefresh As Boolean,
	Optional ByVal hide As Boolean = False
	) As CachedReportList

		Return CreateReportsBase(reportProviderList, user, forceRefresh, CreateReportMethod.Async, Nothing, hide, Nothing)
	End Function

	Public Shared Function CreateReportsQueued(
	ByVal reportProviderList As List(Of IReportProvider),
	ByVal user As BusinessUser,
    ByVal forceRefresh As Boolean,
	Optional ByVal hide As Boolean = False
	) As CachedReportList

		Return CreateReportsBase(reportProviderList, user, forceRefresh, CreateReportMethod.Queued, Nothing, hide, Nothing)
	End Function

	''' <summary>
	''' Yields Nothing when no row has this id, or when the policy handler swallows a read error.
	''' </summary>
	Public Shared Function GetCachedReportByID(ByVal cachedReportID As Integer) As CachedReport

		Dim cachedReport As CachedReport = Nothing

		Try
			Using dr As IDataReader = qryRENVATECCachedReport_Get_Reader(cachedReportID, Nothing)
				If dr.Read Then
					cachedReport = New CachedReport(dr)
				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return cachedReport
	End Function

	''' <summary>
	''' Looks up by the entry's stored file, hash and type, so it finds the given user's rows for
	''' the same report and parameters.
	''' </summary>
	Public Shared Function GetCachedReportsByUser(ByVal cachedReport As CachedReport,
		ByVal user As BusinessUser, ByVal transaction As SqlTransaction) As CachedReportList
		Return GetCachedReportsByUser(cachedReport.ReportFile, cachedReport.ParameterHash, cachedReport.ReportType, user, transaction)
	End Function

	Public Shared Function GetCachedReportsByUser(ByVal reportProvider As IReportProvider, _
	ByVal user As BusinessUser, ByVal transaction As SqlTransaction) As CachedReportList
		' Same hash derivation as CreateReportEntry uses when storing ParameterHash, so rows match
		' only when the serialised parameter strings hash equally.
		Dim parameterHash As Int32 = reportProvider.SerialiseParameters.GetHashCode

		Return GetCachedReportsByUser(reportProvider.ReportFile, parameterHash, reportProvider.ReportType, user, transaction)
	End Function

	Public Shared Function GetByDateUserIdEntityIdStatus(ByVal fromDate As Date, ByVal toDate As Date, ByVal userId As Long, ByVal entityId As Long, ByVal reportStatus As CachedReport.CachedReportStatus) As CachedReportList
		Dim cachedReportList As CachedReportList = Nothing

		Try
			' The status enum is passed to the query as a Short; if the read fails and the policy
			' swallows it, Nothing is returned instead of an empty list.
			Using dr As IDataReader = qryRENVATECCachedReport_GetByDateUserIdEntityIdStatus_Reader(fromDate, toDate, userId, entityId, CShort(reportStatus), Nothing)
				cachedReportList = New CachedReportList(dr)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return cachedReportList
	End Function

	Public Shared Function DeleteCachedReport(ByVal cachedReport As CachedReport, ByVal transaction As SqlTransaction) As Integer
		' Stays -1 when the delete throws and the policy handler does not rethrow, so callers can
		' tell a swallowed failure from a query result.
		Dim returnValue As Integer = -1
		Dim updateDate As String = Nothing
		Try
			returnValue = qryRENVATECCachedReport_Delete(cachedReport.CachedReportID, updateDate, transaction, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function
	''' <summary>
	''' UpdateUsage only changes the in-memory object, so the single UpdateCachedReport call here
	''' persists both the usage counters and the Deleted status together.
	''' </summary>
	Public Shared Sub UpdateDownloadStatus(ByVal user As BusinessUser, ByVal cachedReport As CachedReport)

		UpdateUsage(user, cachedReport)

		cachedReport.ReportStatus = CachedReport.CachedReportStatus.Deleted
		UpdateCachedReport(cachedReport)
	End Sub

#End Region

#Region " Create methods "

	''' <summary>
	''' Runs after CreateReportsBase has committed its transaction; each UpdateCachedReport call
	''' writes on its own. The Processing status is saved before the render so that readers can see
	''' the entry is in progress while the file is produced.
	''' </summary>
	Friend Shared Sub CreateAndCacheReport(ByVal report As CachedReport, _
	ByVal reportProvider As IReportProvider, ByVal hide As Boolean)

		report.ReportStatus = CachedReport.CombineStatus(CachedReport.CachedReportStatus.Processing, hide)
		UpdateCachedReport(report)

		Try
			Dim parameterHash As Int32 = report.Parameters.GetHashCode
            ' The file name joins the provider file's name, the UTC time to milliseconds, the
            ' parameter hash in hex and the extension, e.g. hash 6699 gives "...$1A2B.pdf" and a
            ' negative hash such as -1 prints as FFFFFFFF. The timestamp keeps repeated runs with
            ' identical parameters from overwriting each other.
            Dim reportFile As String = String.Format("{0}_{1:yyyyMMdd-HH_mm_ss_fff}${2:X}.{3}", Path.GetFileName(reportProvider.ReportFile), DateTime.UtcNow, parameterHash, reportProvider.SavedFileExtension)
			Dim outputFile As String = Path.Combine(MxAppSettings.ReportCachedDirectory, reportFile)
			reportProvider.ProduceReport(outputFile, report.Parameters)

            ' The path returned by ArchiveFile, not the path just rendered to, is what gets stored
            ' and later checked with File.Exists.
            outputFile = RENVATECUtils.ManageFiles.ArchiveFile(outputFile, reportFile, RENVATECUtils.ManageFiles.ArchiveFolderStyle.MMonthYyyy, MxAppSettings.ReportCachedDirectory)

            ' With a zip name set, the stored path gets the name appended as a further segment,
            ' e.g. "D:\cache\a.xml" and "b.zip" give "D:\cache\a.xml\b.zip".
            report.OutputFile = If(Not String.IsNullOrEmpty(reportProvider.DownloadZipFileName), String.Format("{0}\{1}", outputFile, reportProvider.DownloadZipFileName), outputFile)


            report.GeneratedOn = DateTime.UtcNow

			' An empty export is stored as NotFound without the hide flag folded in, unlike the
			' Ready status.
			If reportProvider.IsNotEmptyExport Then
				report.ReportStatus = CachedReport.CombineStatus(CachedReport.CachedReportStatus.Ready, hide)
			Else
				report.ReportStatus = CachedReport.CachedReportStatus.NotFound
			End If

			UpdateCachedReport(report)
			' Must follow the row's own update so that other Ready rows for the same file, hash
			' and type are pointed at this newly generated output.
			UpdateAllMatchingReports(report)
			If report.ReportType = CachedReport.CachedReportType.Export Then
				Dim msg As String = String.Format("{0} Export processed Successfully", report.ReportFile)
				AuditLog(report, reportProvider, msg)
			End If
		Catch ex As Exception
			' The failure is not rethrown: the entry is marked Error and keeps the exception in
			' ReportErrorMessage, so callers learn of it only through the entry's status.
			MxLogger.LogError(MxLogger.LogCategory.Other, MxLogger.EventId.Reporting, 1, "Reporting", Nothing, "Report Creation Failed - {0} {1}", reportProvider.ExtraInfo, ex)
			report.ReportStatus = CachedReport.CachedReportStatus.Error
			report.ReportErrorMessage = ex
			UpdateCachedReport(report)
			If report.ReportType = CachedReport.CachedReportType.Export Then
				Dim msg As String = String.Format("{0} Export failed : {1}, {2}", report.ReportFile, ex.Message, ex.InnerException)
				AuditLog(report, reportProvider, msg)
			End If
		Finally
			' Releases provider resources after both a successful and a failed render.
			reportProvider.DisposeReport()
		End Try

	End Sub
	''' <summary>
	''' Does nothing for providers that are not XSLTReportProvider. For XSLT providers EntityID must
	''' have a value, and a non-null parameter dictionary must contain StartingDate and EndingDate,
	''' or the lookups below throw.
	''' </summary>
	Public Shared Sub AuditLog(ByVal report As CachedReport, ByVal reportProvider As IReportProvider, ByVal msg As String)

		Dim xsltProvider As XSLTReportProvider = TryCast(reportProvider, XSLTReportProvider)

		If xsltProvider IsNot Nothing Then
			Dim parameters As System.Collections.Generic.Dictionary(Of ParameterType, Object) = xsltProvider.XsltParameters

			' The event follows the status already set by the caller: Error gives
			' XSLTProcessError, and any other status gives XSLTProcessed.
			Dim ev As AuditItem.AuditEvent = CShort(IIf(report.ReportStatus = CachedReport.CachedReportStatus.Error, AuditItem.AuditEvent.XSLTProcessError, AuditItem.AuditEvent.XSLTProcessed))

			Dim ai As AuditItem = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Export, ev, EnumUtils(Of AuditItem.AuditEvent).GetDescription(ev), msg, reportProvider.EntityID.Value, Nothing)
			If parameters IsNot Nothing Then
				' CDate parses the text form of each parameter value, so the text must read as a
				' date under the current culture.
				Dim fromDate As System.DateTime = CDate(xsltProvider.XsltParameters.Item(ParameterType.StartingDate).ToString)
				Dim toDate As System.DateTime = CDate(xsltProvider.XsltParameters.Item(ParameterType.EndingDate).ToString)
				' Success is recorded as any status other than Error, and the export date is
				' today's local date.
				Dim ae As New AuditExport(ai.AuditID, fromDate, toDate, DateTime.Today, xsltProvider.XSLTManager.XSLTManagerID, report.ReportStatus <> CachedReport.CachedReportStatus.Error)
				Dim exports As New AuditExportList()
				exports.Add(ae)
				AuditService.Audit(New AuditableItemExport(ai, exports), False)
			End If
		End If
	End Sub
	''' <summary>
	''' Writes every persisted field back by CachedReportID with no transaction. Returns -1 when the
	''' update throws and the policy handler swallows it.
	''' </summary>
	Friend Shared Function UpdateCachedReport(ByVal cachedReport As CachedReport) As Integer
		Dim returnValue As Integer = -1
		Try
			With cachedReport
                ' Log the download file name being updated...
                MxLogger.LogInformationToTrace(MxLogger.LogPriority.Informational, "Updating report with DownloadFileName """ & cachedReport.DownloadFileName & """")

				returnValue = qryRENVATECCachedReport_Update(
				cachedReportID:=.CachedReportID,
				reportFile:=.ReportFile,
				parameters:=.Parameters,
				parameterHash:=.ParameterHash,
				outputFile:=.OutputFile,
				generatedOn:=.GeneratedOn,
				countUsed:=.CountUsed,
				title:=.Title,
				reportType:=.ReportType,
				userID:=.UserID,
				reportStatus:=.ReportStatus,
				lastDownloadUserID:=.LastDownloadUserID,
				lastDownloadDate:=.LastDownloadDate,
				processID:=.ProcessID,
                stableDate:=.StableDate,
                downloadFileName:=.DownloadFileName)
			End With

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

	''' <summary>
	''' Increments the disk-report performance counters and the in-memory usage fields only; the
	''' caller must save them. A null user leaves the previous download user unchanged but still
	''' stamps the UTC download date.
	''' </summary>
	Friend Shared Sub UpdateUsage(ByVal user As BusinessUser, ByVal cachedReport As CachedReport)

		UpdatePerformanceCounter(PerformanceAction.Increment, SystemService.GetDatabaseName, MxPerfCounters.XsltReportsDisk, MxPerfCounters.XsltReportsDiskPerSec)

		With cachedReport
			.CountUsed += 1

			If user IsNot Nothing Then
				.LastDownloadUserID = user.UserID
				.LastDownloadUserName = user.FullName
			End If

			.LastDownloadDate = DateTime.UtcNow
		End With
	End Sub

	''' <summary>
	''' ByRef so that the caller's variable ends up holding the inserted clone. Every row the
	''' requesting user already has for the same file, hash and type is deleted first, all within
	''' the caller's transaction.
	''' </summary>
	Private Shared Sub DeleteAndCloneReportForUser(ByRef cachedReport As CachedReport, ByVal processId As Guid, _
												   ByVal user As BusinessUser, ByVal transaction As SqlTransaction)
		'for downloads all other users receive readonly access
		'therefore delete and clone cached report
		'(update number of downloads for all user)

		Dim crList As CachedReportList = GetCachedReportsByUser(cachedReport, user, transaction)

		For Each existingCachedReport As CachedReport In crList
			DeleteCachedReport(existingCachedReport, transaction)
		Next

		' The copy keeps the source's file, parameters and output path but is reset to belong to
		' this user and this process, with no usage history.
		Dim clonedCachedReport As New CachedReport(cachedReport)
		clonedCachedReport.UserID = GetUserID(user)
		clonedCachedReport.ReportStatus = CachedReport.CachedReportStatus.Ready
		clonedCachedReport.CountUsed = 0
		clonedCachedReport.LastDownloadDate = MxConstants.DATETIME_NULL
		clonedCachedReport.LastDownloadUserID = Long.MinValue
		clonedCachedReport.LastDownloadUserName = Nothing
        clonedCachedReport.ProcessID = processId


		InsertCachedReport(clonedCachedReport, transaction)

		cachedReport = clonedCachedReport

	End Sub

	''' <summary>
	''' Finds a row for this process id or a Ready row for the same report. When a visible request
	''' finds another user's Ready row, the requester gets a private clone. A hidden request reuses
	''' the other user's row as it is.
	''' </summary>
	Private Shared Function GetCachedReportByProcessIdOrReady(ByVal processId As Guid,
			ByVal queueExportid As Long?,
			ByVal reportProvider As IReportProvider,
			ByVal user As BusinessUser,
			ByVal hide As Boolean,
			ByVal transaction As SqlTransaction) As CachedReport

		Dim cachedReport As CachedReport = GetCachedReportByProcessIdAndParameter(processId, reportProvider, user, AddressOf qryRENVATECCachedReport_GetByProcessIdOrReady_Reader, transaction)

		If cachedReport IsNot Nothing Then
			' For example, when user 7 asks for a report that user 3 already has Ready and hide is
			' False, user 7 receives a new Ready row pointing at the same output file.
			If Not hide AndAlso cachedReport.UserID <> GetUserID(user) AndAlso cachedReport.IsReady Then
				DeleteAndCloneReportForUser(cachedReport, processId, user, transaction)
			End If
		End If

		Return cachedReport

	End Function

    Private Shared Function GetCachedReportByProcessIdAndParameter(ByVal processId As Guid,
        ByVal reportProvider As IReportProvider,
        ByVal user As BusinessUser,
        ByVal method As GetByProviderAndProcessIdDelegate,
        ByVal transaction As SqlTransaction) As CachedReport

        Dim report As CachedReport = Nothing
        ' The hash is recomputed from SerialiseParameters so that it agrees with the ParameterHash
        ' stored by CreateReportEntry.
        Dim parameterHash As Int32 = reportProvider.SerialiseParameters.GetHashCode

        Try
            Using dr As IDataReader = method.Invoke(processId:=processId, reportFile:=reportProvider.ReportFile, parameterHash:=parameterHash,
                reportType:=reportProvider.ReportType, userId:=GetUserID(user), transaction:=transaction)
                If dr.Read Then
                    report = New CachedReport(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return report

    End Function

	Private Shared Function InsertCachedReport(ByVal cachedReport As CachedReport, ByVal transaction As SqlTransaction) As Integer

		Dim returnValue As Integer = -1

		Try
			With cachedReport
                ' Log the download file name being inserted...
                MxLogger.LogInformationToTrace(MxLogger.LogPriority.Informational, "Inserting report with DownloadFileName """ & cachedReport.DownloadFileName & """")
                ' The id held in tempCachedReportId after the insert call is written back to the
                ' entry below, giving the in-memory object the row's id.
                Dim tempCachedReportId As Int32? = .CachedReportID
                returnValue = qryRENVATECCachedReport_Insert(
                    reportFile:=.ReportFile,
                    parameters:=.Parameters,
                    parameterHash:=.ParameterHash,
                    outputFile:=.OutputFile,
                    generatedOn:=.GeneratedOn,
                    title:=.Title,
                    reportType:=.ReportType,
                    userID:=.UserID,
                    reportStatus:=.ReportStatus,
                    lastDownloadUserID:=.LastDownloadUserID,
                    lastDownloadDate:=.LastDownloadDate,
                    processID:=.ProcessID,
                    stableDate:=.StableDate,
                    downloadFileName:=.DownloadFileName,
                    queueExportId:=.XsltQueueExportId,
                    xsltManagerId:=.XsltManagerId,
                    providerType:=.ProviderType,
                    cachedReportID:=tempCachedReportId,
                    transaction:=transaction)
                .CachedReportID = tempCachedReportId.Value
			End With

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue
	End Function

    ''' <summary>
    ''' Copies the newly produced output onto other matching Ready rows. The returned DataSet lists
    ''' files in a DeleteFile column, which are removed from disk where they exist.
    ''' </summary>
    Private Shared Sub UpdateAllMatchingReports(ByVal cachedReport As CachedReport)
        Dim dsDeletedReports As DataSet = Nothing
        Try
            With cachedReport
                dsDeletedReports = qryRENVATECCachedReport_UpdateAllMatchingReady(cachedReportID:=.CachedReportID,
                                                                         reportFile:=.ReportFile,
                                                                         parameterHash:=.ParameterHash,
                                                                         outputFile:=.OutputFile,
                                                                         generatedOn:=.GeneratedOn,
                                                                         countUsed:=.CountUsed,
                                                                         reportType:=.ReportType,
                                                                         lastDownloadUserID:=.LastDownloadUserID,
                                                                         lastDownloadDate:=.LastDownloadDate
                                                                         )
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


        If ServicesUtility.DataSetValid(dsDeletedReports) Then
            Dim sFileName As String
            Try
                For Each drRow As DataRow In dsDeletedReports.Tables(0).Rows
                    ' A missing or null DeleteFile value becomes an empty string, for which
                    ' File.Exists returns False, so that row is skipped.
                    sFileName = MxDataUtility.TryGetValueFromRow(Of String)(drRow, "DeleteFile", String.Empty)
                    If File.Exists(sFileName) Then
                        File.Delete(sFileName)
                    End If
                Next
            Catch ex As Exception
                ' ignore if we cannot delete the file... this is only a clean up.
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only entry creation runs inside the transaction; it is committed before rendering starts, so
    ''' ReportCreator works on rows that are already saved. The result lists each top-level
    ''' provider's entry in input order, and in async or queued mode those entries may still be
    ''' Pending or Queued.
    ''' </summary>
    Private Shared Function CreateReportsBase(ByVal reportProviderList As List(Of IReportProvider), _
                                              ByVal user As BusinessUser, _
                                              ByVal forceRefresh As Boolean, _
                                              ByVal processMethod As CreateReportMethod, _
                                              ByVal queueExportId As Long?, _
								Optional ByVal hide As Boolean = False, _
								Optional ByVal taskController As ITaskController = Nothing) As CachedReportList

		Dim processId As Guid = Guid.NewGuid ' processId remains same for parent management of created reports

		Dim cachedReportList As New CachedReportList

		' wrap create reports in transaction first for write to database.
		Dim transaction As SqlTransaction = Nothing
		Try
			transaction = BeginTransaction

			'Create Cached Report Entries
			CreateReportEntries(reportProviderList, user, forceRefresh, hide, processId, processMethod = CreateReportMethod.Queued, transaction, queueExportId)

			CommitTransaction(transaction)
		Catch ex As Exception
			' A failure while writing any entry rolls back all of them and rethrows, so no report
			' is produced for the call.
			RollbackTransaction(transaction)
			Throw
		End Try
		'create reports dbs are centres
		Dim reportCreator As New ReportCreator(processId, user, taskController)

		'leave connection object out of asynchronous thread
        Select Case processMethod

            Case CreateReportMethod.Sync
                reportCreator.CreateAllReports(reportProviderList, hide:=hide)
            Case CreateReportMethod.Queued

                reportCreator.CreateReportsQueued(reportProviderList, processId, user, hide)
            ' Covers Async, the only remaining CreateReportMethod value.
            Case Else
                reportCreator.CreateReportAsync(reportProviderList, hide)
        End Select

		' Sub-providers of a combiner get their own entries but are not added here; only the
		' providers passed in are returned.
		For Each reportProvider As IReportProvider In reportProviderList
			cachedReportList.Add(reportProvider.CachedReport)
		Next

		Return cachedReportList
	End Function
	''' <summary>
	''' For a combiner, entries for its sub-providers are created first, always hidden, and then the
	''' combiner's own entry with the caller's hide flag. Nested combiners recurse the same way.
	''' </summary>
	Private Shared Sub CreateReportEntries(ByVal reportProviderList As List(Of IReportProvider), _
	ByVal user As BusinessUser, _
    ByVal forceRefresh As Boolean, _
											ByVal hide As Boolean, _
											ByVal processID As Guid, _
										   ByVal queued As Boolean, _
										   ByVal transaction As SqlTransaction, _
											ByVal queueExportId As Long?)
		For Each reportProvider As IReportProvider In reportProviderList
			'If combined sub reports then create for each sub report
			If TypeOf reportProvider Is IReportCombiner Then
				CreateReportEntries(DirectCast(reportProvider, IReportCombiner).ReportProviders,
					user, forceRefresh, True,
													processID, queued, transaction, queueExportId)
			End If
			CreateReportEntry(processID, reportProvider, user, forceRefresh, hide, queued, transaction, queueExportId)
		Next
	End Sub

	''' <summary>
	''' Decides per provider whether an existing entry can be reused or a new one must be inserted,
	''' then attaches the chosen entry to the provider.
	''' </summary>
	Private Shared Sub CreateReportEntry(ByVal processId As Guid, _
	ByVal reportProvider As IReportProvider,
    ByVal user As BusinessUser,
    ByVal forceRefresh As Boolean,
											  ByVal hide As Boolean,
											  ByVal queued As Boolean,
										   ByVal transaction As SqlTransaction,
											   ByVal queueExportId As Long?)

		Dim cachedReport As CachedReport = GetCachedReportByProcessIdOrReady(processId, queueExportId, reportProvider, user, hide, transaction)

		If cachedReport IsNot Nothing Then
			' A found entry is stale when a refresh is forced, its output file is gone, or it is
			' older than the provider's expiry. Only the requester's own stale row is deleted;
			' another user's stale row is left in place but is not reused.
			If forceRefresh OrElse Not File.Exists(cachedReport.OutputFile) OrElse cachedReport.HasExpired(reportProvider.ExpiresAfterMinutes) Then

				If cachedReport.UserID = GetUserID(user) Then
					DeleteCachedReport(cachedReport, transaction)
				End If

				cachedReport = Nothing
			End If
		End If

		' As a fallback for queued exports, looks up an entry by queue export id, XSLT manager and
		' provider type, with no expiry test. A stale entry found this way is deleted whoever owns
		' it.
		If cachedReport Is Nothing And queueExportId.HasValue Then
			cachedReport = GetCachedReportByQueueExportIdAndProvider(queueExportId.Value, reportProvider)
			If cachedReport IsNot Nothing Then
				If forceRefresh OrElse Not File.Exists(cachedReport.OutputFile) Then
					DeleteCachedReport(cachedReport, transaction)
					cachedReport = Nothing
				End If
			End If
		End If


		If cachedReport IsNot Nothing Then
			' A reused entry only gets its usage bumped in memory and keeps its existing status
			' and output.
			UpdateUsage(user, cachedReport)
		Else
			Dim parameters As String = reportProvider.SerialiseParameters
			Dim parameterHash As Int32 = parameters.GetHashCode
			' Without a user the entry is stored with the Long.MinValue sentinel and an empty
			' name, matching GetUserID.
			Dim userID As Long = Long.MinValue
			Dim userName As String = String.Empty

			If user IsNot Nothing Then
				userID = user.UserID
				userName = user.FullName
			End If

			' Queued callers start at Queued and all others at Pending, either one combined with
			' the hide flag.
			Dim status As CachedReport.CachedReportStatus = CachedReport.CombineStatus(If(queued, CachedReport.CachedReportStatus.Queued, CachedReport.CachedReportStatus.Pending), hide)
			Dim reportTitle As String = reportProvider.Title
			' The store number is appended only when the setting is on and EntityID is above zero,
			' e.g. "Sales" becomes "Sales - 0042".
			If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.IncludeEntityNumberInReportTitle, 0L) Then
				If reportProvider.EntityID.HasValue Then
					If reportProvider.EntityID.HasValue Then
						If reportProvider.EntityID > 0 Then
							Dim storeNumber As String = EntityService.GetStoreNumberByEntityID(reportProvider.EntityID.Value)
							reportTitle = String.Format("{0} - {1}", reportTitle, storeNumber)
						End If
					End If
				End If
			End If

			' The id 0 is replaced by the inserted row's id, the output path stays empty until
			' CreateAndCacheReport fills it, and countUsed starts at 1 for this request.
			cachedReport = New CachedReport(cachedReportId:=0,
					   reportFile:=reportProvider.ReportFile,
					   parameters:=parameters,
					   parameterHash:=parameterHash,
					   outputFile:=String.Empty,
					   generatedOn:=DateTime.UtcNow,
					   countUsed:=1,
					   title:=reportTitle,
					   reportType:=reportProvider.ReportType,
					   userID:=userID,
					   userName:=userName,
					   reportStatus:=status,
					   lastDownloadUserID:=Long.MinValue,
					   lastDownloadUserName:=Nothing,
					   lastDownloadDate:=MxConstants.DATETIME_NULL,
					   processID:=processId,
					   stableDate:=reportProvider.StableDateUtc,
                       downloadFileName:=reportProvider.DownloadFileName,
                       xsltQueueExportid:=queueExportId,
                       importType:=reportProvider.XsltManagerId,
                       providerType:=reportProvider.ProviderType
                       )

			InsertCachedReport(cachedReport, transaction)
		End If

		' The provider carries its entry to ReportCreator and back to CreateReportsBase, which
		' builds its result list from it.
		reportProvider.CachedReport = cachedReport
	End Sub

	Private Shared Function GetCachedReportByQueueExportIdAndProvider(ByVal queueExportId As Long,
	  ByVal reportProvider As IReportProvider) As CachedReport

		Dim report As CachedReport = Nothing

		Try
			' Runs with no transaction, outside the one CreateReportsBase has open.
			Using dr As IDataReader = qryRENVATECCachedReport_GetByQueueExportIdAndXsltManagerId_Reader(queueExportId:=queueExportId,
							xsltManagerId:=reportProvider.XsltManagerId,
							providerType:=CShort(reportProvider.ProviderType),
						   transaction:=Nothing)
				If dr.Read Then
					report = New CachedReport(dr)
				End If
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return report

	End Function

#Region "Search Methods"
	''' <summary>
	''' Returns all of the given user's rows for the report file, parameter hash and type. It yields
	''' Nothing rather than an empty list if the read fails and is swallowed.
	''' </summary>
	Private Shared Function GetCachedReportsByUser(ByVal reportFile As String,
	ByVal parameterHash As Int32, ByVal reportType As CachedReport.CachedReportType,
	ByVal user As BusinessUser, ByVal transaction As SqlTransaction) As CachedReportList

		Dim crlReports As CachedReportList = Nothing

		Try
			Using dr As IDataReader = qryRENVATECCachedReport_GetByUser_Reader(reportFile:=reportFile, parameterHash:=parameterHash,
			reportType:=reportType, userId:=GetUserID(user), transaction:=transaction)

				crlReports = New CachedReportList(dr)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return crlReports
	End Function
#End Region
    ''' <summary>
    ''' Long.MinValue stands for "no user" both when entries are stored and when they are matched.
    ''' </summary>
    Private Shared Function GetUserID(ByVal user As BusinessUser) As Long
        If user Is Nothing Then
            Return Long.MinValue
        Else
            Return user.UserID
        End If
    End Function

    'Should only be used when called from the queue handler
    Public Function ProcessQueuedReport(ByVal reportProvider As IReportProvider,
    ByVal user As BusinessUser,
    ByVal processId As Guid,
    ByVal hide As Boolean,
    ByVal taskController As ITaskController
    ) As Boolean

        ' Unlike the other members this is an instance method. It renders one provider
        ' synchronously under the process id taken from the queue, so the work attaches to the
        ' entries created under that id. It returns True whenever CreateAllReports returns without
        ' throwing.
        Dim reportCreator As New ReportCreator(processId, user, taskController)

        Dim lstReporProvider = New List(Of IReportProvider)
        lstReporProvider.Add(reportProvider)

        'Delegates assume that ProcessId is the only ProcessId connected to this list of Reports
        'Need to ensure that the CachedReports being created are linked to the ProcessId from the Service Call 
        reportCreator.CreateAllReports(lstReporProvider, hide:=hide)

        Return True
    End Function


#End Region

End Class
