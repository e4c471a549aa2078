Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxEnums
Imports Brinofen.Services.Interfaces

''' <summary>The inventory components that a sale of a sales item uses, through the ISalesItem that SalesItemFactory makes for it.</summary>
Public Class InventoryProcessingService
    Implements IInventoryProcessingService

    ''' <summary>In the period of the transaction date.</summary>
    Public Function GetInventoryComponentsForASalesItem(ByVal entityId As Long, ByVal salesItemId As Long, ByVal serviceType As PosServiceType, ByVal transactionDate As Date,
                                                        ByVal quantity As Double, ByVal includeSalesBOMs As Boolean) As ItemComponentList Implements IInventoryProcessingService.GetInventoryComponentsForASalesItem
        Return GetInventoryComponentsForASalesItem(entityId, salesItemId, serviceType, transactionDate, PeriodDetailService.GetPeriodForDate_MXPeriod(transactionDate, Nothing), quantity, includeSalesBOMs)
    End Function

    ''' <summary>Nothing when the sales item does not exist or has no inventory link.</summary>
    Public Function GetInventoryComponentsForASalesItem(ByVal entityId As Long, ByVal salesItemId As Long, ByVal serviceType As PosServiceType, ByVal transactionDate As Date, ByVal period As MxPeriod,
                                                        ByVal quantity As Double, ByVal includeSalesBOMs As Boolean) As ItemComponentList Implements IInventoryProcessingService.GetInventoryComponentsForASalesItem
        Dim salesItem = SalesItemFactory.CreateSalesItem(entityId, salesItemId, transactionDate, period, CDec(quantity), 0D, 0, CLng(serviceType),
                                                         MXDayService.GetCalendarDayForTradingTime(entityId, transactionDate), Nothing)
        Return If(salesItem Is Nothing, Nothing, salesItem.InventoryComponents(includeSalesBOMs))
    End Function

End Class
