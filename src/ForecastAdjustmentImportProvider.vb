' Turns one validated forecast adjustment import record into a saved forecast adjustment for the
' record's base entity and every entity in its zone. Import logs the record, looks up the zone's
' entity IDs, then branches on AdjustmentType: "2" builds a scale adjustment and "1" an
' introduce-item promotion, each saved through ForecastingAdjustmentService. MasterAudit, AuditLog
' and ProcessLog are shared state that callers can set and read. MasterAudit must be set before
' Import, because its AuditID goes into the audit entry for every record.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Services.Projections
Imports RENVATEC.Utilities

Public Class ForecastAdjustmentImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As AuditItem

    Private _auditLog As AuditDataImportList

    ''' <summary>
    ''' Starts as an empty list, so Import can log into it even if ProcessLog is never assigned; the
    ''' setter can swap in a caller's list instead.
    ''' </summary>
    Private _processLog As New List(Of String)

''' <summary>
''' Defaults to Basic until the constructor replaces it, and is passed to every LogEvent call beside
''' the event's own level.
''' </summary>
Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

Private _taskController As RENVATEC.Utilities.ITaskController

''' <summary>
''' Create an instance of the forecast adjustment import provider.
''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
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
        Set(ByVal value As List(Of String))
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

    Public Overrides Sub Import(ByVal importRecord As IImportable)

        With CType(importRecord, ForecastAdjustmentImport)

            ' The same message text goes to the process log and to the audit log. The audit entry
            ' is keyed by the master audit's AuditID and the record number, and the trailing
            ' Detailed argument gives this event its own logging level.
            ImportService.LogEvent(String.Format("Import Record #{0}: Name: {1} Type: {2} Zone {3}", importRecord.RecordNumber, .AdjustmentName, .AdjustmentType, .Zone), "", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(Nothing, _masterAudit.AuditID, .RecordNumber, 3, 1, 1, String.Format("Import Record #{0}: Name: {1} Type: {2} Zone {3}", importRecord.RecordNumber, .AdjustmentName, .AdjustmentType, .Zone)), _auditLog, ImportService.ImportLoggingLevel.Detailed, "")
            ' ZoneID.Value throws when ZoneID is empty, and ForecastAdjustmentImportValidator
            ' rejects such records, so Import expects validated input. The list is fetched before
            ' the type check, so the lookup runs even for a type that saves nothing.
            Dim entityList As List(Of Long) = EntityZoneService.GetEntityListByZoneID(.ZoneID.Value)
        ' The type is compared as text: "2" takes the percentage path, "1" the promotion path, and
        ' any other value, for example "3", saves nothing after the log line.
        Select Case .AdjustmentType
            Case "2"
                ImportPercentageAdjustment(CType(importRecord, ForecastAdjustmentImport), entityList)
            Case "1"
                ImportPromotionAdjustment(CType(importRecord, ForecastAdjustmentImport), entityList)

        End Select
        End With
    End Sub

''' <summary>
''' Process the percentage adjustment to create a valid scale promotion object and save.
''' </summary>
''' <param name="import">The ForecastAdjustmentImport object from the imported csv</param>
Private Sub ImportPercentageAdjustment(ByVal import As ForecastAdjustmentImport, ByVal entityIDs As List(Of Long))
    With import
        ' Start and end are cut to their date part, so a start at 14:30 is stored as midnight of
        ' that day. Value throws if a date is missing, which the validator checks for. The base
        ' entity is both creator and owner, and EntityIds carries the zone's list.
        ForecastingAdjustmentService.InsertUpdateScaleMultiStores(New ForecastingAdjustmentScale() With {.Reason = import.AdjustmentReason, .Scale = CDbl(import.ActualAdjustmentPercentage), .Name = import.AdjustmentName, .CreatedByEntityID = import.BaseEntityID, .AboveStore = import.AboveStore, .StartDateTime = import.ActualAdjustmentStartDate.Value.Date, .EndDateTime = import.ActualAdjustmentEndDate.Value.Date, .EntityID = import.BaseEntityID, .EntityIds = entityIDs})
    End With

End Sub

''' <summary>
''' Process the promotion adjustment to create a valid "Item Introduce" object and save
''' </summary>
''' <param name="import">The ForecastAdjustmentImport object from the imported csv</param>
Private Sub ImportPromotionAdjustment(ByVal import As ForecastAdjustmentImport, ByVal entityIDs As List(Of Long))
    With import

        'populate the introduce promotion object and save
        Dim forecastIntroducePromotion As New ForecastingIntroduceItem
        forecastIntroducePromotion.Name = .AdjustmentName
        forecastIntroducePromotion.SalesItemID = .PromotionSalesItemID
        ' Unlike the percentage path, these dates are assigned without being cut to their date
        ' part.
        forecastIntroducePromotion.IntroduceDateStart = .ActualAdjustmentStartDate
        forecastIntroducePromotion.IntroduceDateEnd = .ActualAdjustmentEndDate
        forecastIntroducePromotion.Scale = CDbl(.ActualAdjustmentPercentage)
        forecastIntroducePromotion.CreatedByEntityID = .BaseEntityID
        forecastIntroducePromotion.ReverseOut = .ReverseOut
        forecastIntroducePromotion.LimitedTimeOffer = .LimitedTimeOffer
        forecastIntroducePromotion.CreatedByEntityID = .BaseEntityID
        forecastIntroducePromotion.AboveStore = .AboveStore

        ' With a mirror item, the copy fields take its ID and the mirror dates, which the
        ' validator requires for type "1". Without one, they get Long.MinValue and
        ' MxConstants.DATE_NULL rather than staying unset.
        If .PromotionMirrorItemID.HasValue Then
            forecastIntroducePromotion.CopySalesItemID = .PromotionMirrorItemID
            forecastIntroducePromotion.CopyDateStart = .ActualMirrorStartDate
            forecastIntroducePromotion.CopyDateEnd = .ActualMirrorEndDate
        Else
            forecastIntroducePromotion.CopySalesItemID = Long.MinValue
            forecastIntroducePromotion.CopyDateStart = MxConstants.DATE_NULL
            forecastIntroducePromotion.CopyDateEnd = MxConstants.DATE_NULL
        End If

        forecastIntroducePromotion.EntityID = .BaseEntityID
        forecastIntroducePromotion.EntityIDs = entityIDs
        'introduce the new promotion to the base store and any stores it needs to be applied to
        ForecastingAdjustmentService.InsertIntroduceItemMultiStores(forecastIntroducePromotion)

    End With
End Sub

End Class
