Imports Brinofen.Data
Imports Brinofen.Inventory.Services.Interfaces.Rules
Imports Brinofen.Services

Namespace Global.Brinofen.Inventory.Services.Rules

    ''' <summary>
    ''' Calculates a store's production levels (DLPS) for a business day, for one interval or the
    ''' whole day, and clears what a run leaves behind. The cached production items are dropped when
    ''' the caller invalidates them.
    ''' </summary>
    Public Class DLPSService
        Implements IDLPSService

        Public Sub PerformProcessCleanup(ByVal entityId As Long, ByVal businessDate As Date) Implements IDLPSService.PerformProcessCleanup
            InventoryData.qryMMSDLPS_ProcessCleanup(entityId, businessDate.Date)
        End Sub

        Public Sub Calculate(ByVal entityId As Long, ByVal businessDate As Date, ByVal interval As Double, ByVal invalidateCache As Boolean, ByVal raiseEvents As Boolean) Implements IDLPSService.Calculate
            If invalidateCache Then ServiceCache.RemoveDLPSProductionItems()
            InventoryData.qryMMSDLPS_Calculate(entityId, businessDate.Date, interval, raiseEvents)
        End Sub

        Public Sub CalculateForDate(ByVal entityId As Long, ByVal businessDate As Date, ByVal invalidateCache As Boolean, ByVal raiseEvents As Boolean) Implements IDLPSService.CalculateForDate
            If invalidateCache Then ServiceCache.RemoveDLPSProductionItems()
            InventoryData.qryMMSDLPS_CalculateForDate(entityId, businessDate.Date, raiseEvents)
        End Sub

    End Class

End Namespace
