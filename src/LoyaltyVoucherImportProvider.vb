' Imports one loyalty voucher record at a time by inserting it through a voucher repository and
' recording the outcome in both the process log and the audit list. Import casts the incoming
' record and hands it to ImportVoucher, which calls InsertVoucher and then passes a message and an
' audit entry to ImportService.LogEvent. The log level, task controller, process log and audit
' list set on the provider are shared by every LogEvent call. MasterAudit must be assigned before
' Import is called, because each record's audit entry reads its AuditID.
Imports Brinofen.Data.Loyalty.Interfaces

Public Class LoyaltyVoucherImportProvider
#Region "Import Provider Region"
	Inherits ImportProviderBase

#End Region

#Region " Properties "

	''' <summary>
	''' Parent audit item for the run; each per-record audit entry is created with this item's
	''' AuditID.
	''' </summary>
	Private _masterAudit As BusinessObjects.AuditItem
	Private _auditLog As BusinessObjects.AuditDataImportList
	''' <summary>
	''' Starts as an empty list, so messages can be appended even if the caller never assigns
	''' ProcessLog.
	''' </summary>
	Private _processLog As List(Of String) = New List(Of String)
	''' <summary>
	''' Basic applies only until the constructor replaces it with the caller's level.
	''' </summary>
	Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
	Private _taskController As RENVATEC.Utilities.ITaskController

	Private _VoucherRepository As IVoucherRepository
	''' <summary>
	''' Resolved from the IoC container on first use and then cached, so the lookup happens at most
	''' once per provider instance.
	''' </summary>
	Private ReadOnly Property VoucherRepository() As IVoucherRepository
		Get
			If _VoucherRepository Is Nothing Then
				_VoucherRepository = Common.IoC.Resolve(Of IVoucherRepository)()
			End If
			Return _VoucherRepository
		End Get
	End Property

#End Region

#Region "Public Methods"

	''' <summary>
	''' Both values are forwarded to every LogEvent call made while importing.
	''' </summary>
	Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
		_logLevel = logLevel
		_taskController = taskController
	End Sub

#End Region

#Region "Import Provider - Properties"

	Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
		Get
			Return _logLevel
		End Get
		Set(ByVal value As ImportService.ImportLoggingLevel)
			_logLevel = value
		End Set
	End Property

	'Process Log
	Public Overrides Property ProcessLog() As List(Of String)
		Get
			Return _processLog
		End Get
		Set(ByVal value As List(Of String))
			_processLog = value
		End Set
	End Property

	''' <summary>
	''' Unlike ProcessLog, this starts as Nothing; whatever list is assigned here is the one handed
	''' to LogEvent for each record.
	''' </summary>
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

#Region "Import Provider - Functions"

	Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)
		' DirectCast throws InvalidCastException for any other IImportable type instead of
		' skipping it.
		Dim loyaltyVoucher As BusinessObjects.LoyaltyVoucherImport = DirectCast(importRecord, BusinessObjects.LoyaltyVoucherImport)
		ImportVoucher(loyaltyVoucher)
	End Sub

	Private Overloads Sub ImportVoucher(ByVal importRecord As BusinessObjects.LoyaltyVoucherImport)
		With importRecord
			' .Value requires both nullable IDs to be set, which LoyaltyVoucherImportValidator
			' checks. The Decimal value is converted to Double (12.50 becomes 12.5), the remaining
			' arguments are fixed, and only a return above zero counts as inserted.
			If VoucherRepository.InsertVoucher(.CustomerInformationID.Value, .LoyaltySchemeID.Value, 0, Convert.ToDouble(.VoucherValue), .DateIssued, "", .DateExpires, Nothing) > 0 Then
				' The same message is formatted twice: once as process-log text and once as the
				' audit entry text, which has ID 0, the master AuditID as its parent, and the
				' record number.
				ImportService.LogEvent(
					String.Format("Import Record #{0}: Loyalty Voucher Inserted. " +
								  "(CustomerID : {1}, Scheme : {2}, Voucher Value : {3}, " +
								  "Date Issued : {4}, Date Expires : {5}.)",
						.RecordNumber, .CustomerInformationID, .LoyaltyScheme,
						.VoucherValue, .DateIssued, .DateExpires),
					String.Format("Loyalty Voucher Data Import on {0}", DateTime.UtcNow.ToString),
					ImportService.ImportEvent.Information,
					_processLog,
					_logLevel,
					_taskController,
					New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, .RecordNumber,
									   BusinessObjects.AuditItemTypes.DataImportOther,
									   BusinessObjects.MxOperationalType.Import,
									   BusinessObjects.AuditStatusTypes.Success,
						String.Format("Import Record #{0}: Loyalty Voucher Inserted. " +
							  "(CustomerID : {1}, Scheme : {2}, Voucher Value : {3}, " +
							  "Date Issued : {4}, Date Expires : {5}.)",
							  .RecordNumber, .CustomerInformationID, .LoyaltyScheme,
							  .VoucherValue, .DateIssued, .DateExpires)),
					_auditLog,
					ImportService.ImportLoggingLevel.Basic,
					"")
			Else
				' A result of zero or less from InsertVoucher ends up here. The record is logged
				' as not inserted and then fails, so the import counts it as an error.
				ImportService.LogEvent(
				String.Format("Import Record #{0}: Loyalty Voucher NOT Inserted.  " +
								  "(CustomerID : {1}, Scheme : {2}, Voucher Value : {3}, " +
								  "Date Issued : {4}, Date Expires : {5}.)",
						.RecordNumber, .CustomerInformationID, .LoyaltyScheme,
						.VoucherValue, .DateIssued, .DateExpires),
				String.Format("Loyalty Voucher Data Import on {0}", DateTime.UtcNow.ToString),
				ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController,
				New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, BusinessObjects.AuditItemTypes.DataImportOther,
						BusinessObjects.MxOperationalType.Import, BusinessObjects.AuditStatusTypes.Success,
						String.Format("Import Record #{0}: Loyalty Voucher NOT Inserted. " +
									  "(CustomerID : {1}, Scheme : {2}, Voucher Value : {3}, " +
									  "Date Issued : {4}, Date Expires : {5}.)",
									  .RecordNumber, .CustomerInformationID, .LoyaltyScheme,
									  .VoucherValue, .DateIssued, .DateExpires)), _auditLog,
				ImportService.ImportLoggingLevel.Basic, "")
				' Throwing after LogEvent means the process-log and audit entries for the failed
				' record are written before the caller sees the failure.
				Throw New ApplicationException(String.Format("Import Record #{0}: loyalty voucher could not be inserted.", .RecordNumber))

			End If
		End With
	End Sub

#End Region

End Class
