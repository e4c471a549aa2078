Imports Brinofen.Common.Utils

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IUsageCostService
        ''' <summary>
        ''' Both return one Decimal total for an entity over a DateTimeRange, taking string arrays
        ''' of group or sub-group ids.
        ''' </summary>
        Function GetTotalTheoreticalCostByGroup(entityId As Long, range As DateTimeRange, itemGroupIds As String()) As Decimal
        Function GetTotalTheoreticalCostBySubGroup(entityId As Long, range As DateTimeRange, itemSubGroupIds As String()) As Decimal
    End Interface
End Namespace
