Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInvTransactionStockCountService
        ''' <summary>
        ''' Takes an entity, a DateTimeRange, a tolerance count and a StockCountTypeEnum, and
        ''' returns an IEnumerable of InvTransactionStockCountView.
        ''' </summary>
        Function CheckVarianceExceedTolerance(entityId As Long, range As DateTimeRange, toleranceCount As Integer, stockCountType As StockCountTypeEnum) As IEnumerable(Of InvTransactionStockCountView)
    End Interface
End Namespace
