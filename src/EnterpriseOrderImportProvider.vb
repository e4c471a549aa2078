' Writes one enterprise-order record to the database inside a single SQL transaction. Import first
' picks an unused order reference, then inserts the order header with the vendor and the
' comma-joined item and entity ID lists. It sets delivery and cutoff details and writes each
' detail row's quantity from the record's EntityItemQuantity lookup. It commits and logs on
' success; on any exception it rolls back. The process log, audit log and master audit are shared
' with ImportService.LogEvent for both outcomes.
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects.Core
Imports System.Text
Imports System.Data.SqlClient

Public Class EnterpriseOrderImportProvider
	Inherits ImportProviderBase

	Private _processLog As New List(Of String)
	Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
	Private _taskController As ITaskController
	''' <summary>
	''' This must be assigned before Import runs, because both the success and failure logging read
	''' its AuditID.
	''' </summary>
	Private _masterAudit As AuditItem
	Private _auditLog As AuditDataImportList

	Public Sub New(logLevel As ImportService.ImportLoggingLevel, taskController As ITaskController)
		_logLevel = logLevel
		_taskController = taskController
	End Sub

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
		Set(value As List(Of String))
			_processLog = value
		End Set
	End Property

	Public Overrides Property AuditLog As AuditDataImportList
		Get
			Return _auditLog
		End Get
		Set(value As AuditDataImportList)
			_auditLog = value
		End Set
	End Property

	Public Overrides Property MasterAudit As AuditItem
		Get
			Return _masterAudit
		End Get
		Set(value As AuditItem)
			_masterAudit = value
		End Set
	End Property

	Public Overrides Sub Import(ByVal importRecord As IImportable)
		Dim EOImport As EnterpriseOrderImport = DirectCast(importRecord, EnterpriseOrderImport)
		' The reference search runs before the transaction begins and outside it.
		Dim uniqueOrderRef As String = FindUniqueOrderRef(EOImport.OrderDate)
		Dim orderIDOut As Integer = 0
		' Keys and Values of the same dictionary enumerate in matching order, so the ID list and
		' the code text list line up item by item.
		Dim itemsToInsert = ListToDelimitedString(New List(Of Long)(EOImport.ItemID.Values))
		Dim itemsAsText As String = ListStringToDelimitedString(New List(Of String)(EOImport.ItemID.Keys))
		Dim entitiesToInsert = ListToDelimitedString(New List(Of Long)(EOImport.EntityID.Values))

		' The one transaction is passed to every write, so a failure at the header, detail or
		' quantity stage leaves no partial order after rollback.
		Dim tran As SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

		Try
			InsertOrder(EOImport, itemsToInsert, entitiesToInsert, uniqueOrderRef, orderIDOut, tran)
			UpdateOrderQuantites(EOImport, orderIDOut, tran)

			DataUtility.CommitTransaction(tran)

			ImportService.LogEvent(String.Format("Imported enterprise order: <br/> -- {0}<br/> ---- with the following items: {1}", uniqueOrderRef, itemsAsText), "EnterpriseOrderImport", ImportService.ImportEvent.Import, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, EOImport.RecordNumber, CInt(Define.AuditActionType.Add), CInt(Define.DataImportErrorSeverity.Information), (Define.AuditActionStatus.Successful), String.Format("Imported enterprise order: <br/> -- {0}<br/> ---- with the following items: {1}", uniqueOrderRef, itemsAsText)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
		Catch ex As Exception
			Brinofen.Data.DataUtility.RollbackTransaction(tran)
			' The exception is not rethrown; it is logged only when the configured "Service
			' Policy" handler returns True.
			If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				ImportService.LogEvent(String.Format("Record #{0} : Failed to add record with error:{1}", EOImport.RecordNumber, ex.Message), String.Format("Enterprise Order Import on {0}", Date.UtcNow.ToString), ImportService.ImportEvent.ImportError, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, EOImport.RecordNumber, CInt(Define.AuditActionType.Add), CInt(Define.DataImportErrorSeverity.ConstraintError), (Define.AuditActionStatus.Successful), String.Format("Record #{0} : Failed to add record with error:{1}", EOImport.RecordNumber, ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
			End If
		End Try

	End Sub

	''' <summary>
	''' A returned order ID of 0 is treated as failure, and the exception sends Import to its
	''' rollback path.
	''' </summary>
	Private Sub InsertOrder(eoImport As EnterpriseOrderImport, itemsToInsert As String, entitiesToInsert As String, thisOrderRefString As String, ByRef orderIDOut As Integer, ByRef tran As SqlTransaction)
		EnterpriseOrderService.InsertOrUpdateOrder(0, eoImport.VendorID, itemsToInsert, entitiesToInsert, thisOrderRefString, False, False, orderIDOut, tran)
		If orderIDOut = 0 Then
			Throw New MxException("Could not create order at master level")
		End If

		EnterpriseOrderService.UpdateEnterpriseOrder(orderIDOut, True, False, eoImport.DeliveryDate, eoImport.CutoffTime, Nothing, tran)
	End Sub

	''' <summary>
	''' Detail rows are listed after the header insert, so they exist for each entity and item
	''' combination passed in.
	''' </summary>
	Private Sub UpdateOrderQuantites(eoImport As EnterpriseOrderImport, orderIDOut As Integer, ByRef tran As SqlTransaction)
		Dim eodList As EnterpriseOrderDetailList = EnterpriseOrderService.ListEnterpriseOrderDetail(orderIDOut, tran)

		If eodList Is Nothing Then
			Throw New MxException("Could not create order at detail level")
		End If

		For Each eod In eodList
			' The key order (entity ID, item ID) matches how the map provider builds
			' EntityItemQuantity. A detail row with no matching key makes the indexer throw
			' KeyNotFoundException, which rolls back the whole order.
			eod.Quantity = eoImport.EntityItemQuantity(New KeyValuePair(Of Long, Long)(eod.EntityID, eod.ItemID))

			EnterpriseOrderService.UpdateEnterpriseOrderDetails(eod, tran)
		Next
	End Sub

	''' <summary>
	''' Appends a counter to a prefix built from the order date and probes 0, 1, 2 and so on until
	''' no existing order uses that reference. If references ending in _0 and _1 exist, the result
	''' ends in _2. "hh" is the 12-hour hour, so times twelve hours apart produce the same prefix
	''' and rely on the counter to differ. "D0" writes the counter with no padding.
	''' </summary>
	Private Function FindUniqueOrderRef(orderDate As DateTime) As String
		Dim newName As String = "EO_Imported_" & orderDate.ToString("yyyyMMddhhmmss") & "_"
		Dim thisOrderRefInt As Int32 = 0

		While EnterpriseOrderService.ListEnterpriseOrderByReference(newName & thisOrderRefInt.ToString("D0"), 0).Tables(0).Rows.Count > 0
			thisOrderRefInt = thisOrderRefInt + 1
		End While
		Return newName & thisOrderRefInt.ToString("D0")
	End Function

	''' <summary>
	''' Joins values with commas and no spaces, so [5, 12] gives "5,12" and an empty list gives an
	''' empty string.
	''' </summary>
	Private Function ListToDelimitedString(items As List(Of Long)) As String
		Dim itemsSB As StringBuilder = New StringBuilder()
		For Each thisItem In items
			If itemsSB.Length > 0 Then
				itemsSB.Append(",")
			End If
			itemsSB.Append(thisItem.ToString())
		Next
		Return itemsSB.ToString()
	End Function

	''' <summary>
	''' Uses the same joining as ListToDelimitedString; here the output is only used in log and
	''' audit text.
	''' </summary>
	Private Function ListStringToDelimitedString(items As List(Of String)) As String
		Dim itemsSB As StringBuilder = New StringBuilder()
		For Each thisItem In items
			If itemsSB.Length > 0 Then
				itemsSB.Append(",")
			End If
			itemsSB.Append(thisItem.ToString())
		Next
		Return itemsSB.ToString()
	End Function

End Class
