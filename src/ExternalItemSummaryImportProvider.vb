' Writes one external item summary import record to storage and then logs the outcome. Import
' chooses update or insert from the record's ExternalItemSummaryID and passes a matching message
' to ImportService.LogEvent, together with an AuditDataImport entry linked to the master audit.
' The log level, process log, task controller and audit log held by the provider are handed to
' every LogEvent call. Import reads MasterAudit.AuditID, so MasterAudit has to be assigned before
' the first Import.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects.AuditBase

Public Class ExternalItemSummaryImportProvider
	Inherits ImportProviderBase

	''' <summary>
	''' Parent audit whose AuditID is stamped on every per-record audit entry this provider creates.
	''' </summary>
	Private _masterAudit As AuditItem
	''' <summary>
	''' Audit list handed to LogEvent with each audit entry.
	''' </summary>
	Private _auditLog As AuditDataImportList
	''' <summary>
	''' Message list handed to LogEvent on each call; it starts empty and can be swapped through
	''' ProcessLog.
	''' </summary>
	Private _processLog As New List(Of String)
	''' <summary>
	''' Defaults to Basic, but the constructor always overwrites it with the caller's level.
	''' </summary>
	Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
	''' <summary>
	''' Task controller handed to every LogEvent call.
	''' </summary>
	Private _taskController As ITaskController

	Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
		Get
			Return _logLevel
		End Get
		Set(ByVal value As ImportService.ImportLoggingLevel)
			_logLevel = value
		End Set
	End Property

	Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
		Get
			Return _processLog
		End Get
		Set(ByVal value As System.Collections.Generic.List(Of String))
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

	Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
		_logLevel = logLevel
		_taskController = taskController
	End Sub

	Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
		' The cast throws InvalidCastException if the record is any other IImportable type.
		Dim params As ExternalItemSummaryImport = CType(importRecord, ExternalItemSummaryImport)

		' A positive ID marks an existing row, so ID 42 goes to UpdateImport with action Update,
		' while 0 or a negative ID goes to InsertImport with action Insert.
		If params.ExternalItemSummaryID > 0 Then
			ExternalItemSummaryService.UpdateImport(CType(importRecord, ExternalItemSummaryImport))
			' The message is formatted twice, once for the process log and once as the audit
			' description, so both copies must be edited together to stay identical.
			ImportService.LogEvent(String.Format("Import Record #{0}: External Item Summary Updated: (ExternalItemSummaryID:{1} ExternalLinkID:{2} EntityID:{3} BusinessDay:{4}) ", _
													params.RecordNumber, _
													params.ExternalItemSummaryID, _
													params.ExternalLinkID, _
													params.EntityID, _
													params.BusinessDay),
													"ExternalItemSummaryImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, _
													New AuditDataImport(0, _
																		_masterAudit.AuditID, _
																		params.RecordNumber, _
																		AuditItemTypes.DataChange, _
																		ImportDataTypes.ExternalItemSummary, _
																		AuditImportActionTypes.Update, _
																		String.Format("Import Record #{0}: External Item Summary Updated: (ExternalItemSummaryID:{1} ExternalLinkID:{2} EntityID:{3} BusinessDay:{4}) ", _
																					  params.RecordNumber, _
																					  params.ExternalItemSummaryID, _
																					  params.ExternalLinkID, _
																					  params.EntityID, _
																					  params.BusinessDay)), _
																		  _auditLog, _
																		  ImportService.ImportLoggingLevel.Extended, _
																		  "")
		Else
			ExternalItemSummaryService.InsertImport(CType(importRecord, ExternalItemSummaryImport))
			' The insert message leaves out ExternalItemSummaryID because on this branch it is not
			' positive and identifies no row.
			ImportService.LogEvent(String.Format("Import Record #{0}: External Item Summary Inserted: (ExternalLinkID:{1} EntityID:{2} BusinessDay:{3}) ", _
													params.RecordNumber, _
													params.ExternalLinkID, _
													params.EntityID, _
													params.BusinessDay),
													"ExternalItemSummaryImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, _
													New AuditDataImport(0, _
																		_masterAudit.AuditID, _
																		params.RecordNumber, _
																		AuditItemTypes.DataChange, _
																		ImportDataTypes.ExternalItemSummary, _
																		AuditImportActionTypes.Insert, _
																		String.Format("Import Record #{0}: External Item Summary Inserted: (ExternalLinkID:{1} EntityID:{2} BusinessDay:{3}) ", _
																					  params.RecordNumber, _
																					  params.ExternalLinkID, _
																					  params.EntityID, _
																					  params.BusinessDay)), _
																		  _auditLog, _
																		  ImportService.ImportLoggingLevel.Extended, _
																		  "")
		End If
		params = Nothing
	End Sub
End Class
