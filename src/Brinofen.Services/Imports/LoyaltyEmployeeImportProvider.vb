Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Loyalty.Interfaces
Imports RENVATEC.Utilities

''' <summary>Sets the employee's loyalty card to the status their employment gives it.</summary>
Public Class LoyaltyEmployeeImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for each card update.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' Looks up the card by number, sets its comment, then sets its status.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As LoyaltyEmployeeImport = DirectCast(importRecord, LoyaltyEmployeeImport)
        ' Depends on LoyaltyEmployeeImportValidator having confirmed that this card number finds a
        ' card. Without that check, a missing card would be Nothing and fail on the next line.
        Dim card As RewardsCustomerCards = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(record.CardNumber)
        ' The comment is set on the card object before the card is handed to SetCardStatus, and
        ' this provider makes no other save call.
        card.Comment = record.CardComment
        ' Status and reason come from the record's ActualCardStatus values. The log message below
        ' shows EmploymentStatus instead.
        LoyaltyCardService.SetCardStatus(card, record.ActualCardStatus, record.ActualCardStatusReason)
        Dim message As String = String.Format("Import Record #{0}: Card {1} of employee {2} set {3}", record.RecordNumber, record.CardNumber, record.EmployeeNumber, record.EmploymentStatus)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub

    Private _loyaltyCardService As ILoyaltyCardService
    ''' <summary>
    ''' Resolved from the IoC container on first use and kept for the life of this provider
    ''' instance.
    ''' </summary>
    Private ReadOnly Property LoyaltyCardService As ILoyaltyCardService
        Get
            If _loyaltyCardService Is Nothing Then _loyaltyCardService = Common.IoC.Resolve(Of ILoyaltyCardService)()
            Return _loyaltyCardService
        End Get
    End Property
End Class
