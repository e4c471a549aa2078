' Synchronises the auto-order type of entity items for every entity assigned to two zones of zone
' type Ordering Type, with Suggested Ordering processed first and Usage Ordering second.
' ProcessOrderingZone looks up each zone by name, lists its entities, and passes each entity ID to
' the repository sync method supplied for that zone. An optional task controller receives progress
' messages and can stop a zone's loop through cancellation.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Logging

Public Class SyncAutoOrderTypeService

    ''' <summary>
    ''' Zone names and the zone type passed to the zone lookup.
    ''' </summary>
    Friend Const SuggestedOrderingZoneDesc As String = "Suggested Ordering"
    Friend Const UsageOrderingZoneDesc As String = "Usage Ordering"
    Friend Const OrderingType As String = "Ordering Type"

    Private ReadOnly _zoneService As Interfaces.IZoneService
    Private ReadOnly _entityZoneService As Interfaces.IEntityZoneService
    Private ReadOnly _entityItemRepository As Inventory.Data.Interfaces.IEntityItemRepository
    Private ReadOnly _logger As ILogger

    Sub New(zoneService As Interfaces.IZoneService, entityZoneService As Interfaces.IEntityZoneService, entityItemRepository As Inventory.Data.Interfaces.IEntityItemRepository, logger As ILogger)
        _zoneService = zoneService
        _entityZoneService = entityZoneService
        _entityItemRepository = entityItemRepository
        _logger = logger
    End Sub

    Public Sub AutoSyncAutoOrderType(taskController As MMS.Utilities.ITaskController)
        If (taskController IsNot Nothing) Then
            taskController.SetStatusMsg("Start processing of UPT depletion.")
        End If

        'Setup Suggested Order Zone
        ProcessOrderingZone(SuggestedOrderingZoneDesc, Sub(entityId) _entityItemRepository.SyncAutoOrderTypeForSuggestedOrderEntityItems(entityId), taskController)

        'Setup Usage Order Zone
        ProcessOrderingZone(UsageOrderingZoneDesc, Sub(entityId) _entityItemRepository.SyncAutoOrderTypeForUsageOrderEntityItems(entityId), taskController)
    End Sub

    ''' <summary>
    ''' A missing zone is logged and skipped without affecting the other zone. Cancellation returns
    ''' from this zone only; AutoSyncAutoOrderType still calls the next zone, whose loop checks
    ''' again before its first entity.
    ''' </summary>
    Private Sub ProcessOrderingZone(zoneName As String, syncOrderType As Action(Of Long), taskController As MMS.Utilities.ITaskController)
        Dim autoOrderZone = _zoneService.GetZoneByNameAndZoneType(zoneName, OrderingType)

        If (autoOrderZone Is Nothing) Then
            Dim message = zoneName + "/Ordering Type not found"
            _logger.LogError(LogCategory.Application, CStr(2), 0, "SyncAutoOrderTypeService::SyncAutoOrderType", message)
            Return
        End If

        Dim entityIds As List(Of Long) = _entityZoneService.GetEntityListByZoneID(autoOrderZone.ZoneId)
        ' This one-based counter feeds the status text, so the third of ten entities shows as
        ' entity 3 of 10.
        Dim i = 0L
        For Each entityId As Long In entityIds
            i += 1
            If (taskController IsNot Nothing) Then
                If (taskController.IsCancelled()) Then
                    Return
                End If
                taskController.SetStatusMsg($"Processing zone {autoOrderZone.Zone}, entity {i.ToString} of {entityIds.Count.ToString}.")
            End If

            syncOrderType(entityId)
        Next
    End Sub

End Class
