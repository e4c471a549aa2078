' Exposes the shared methods of ForecastingAdjustmentService through the instance interface
' IForecastingAdjustmentService, so code that depends on the interface can call them.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.Projections

Namespace Projections

    Public Class ForecastingAdjustmentServiceWrapper
        Implements IForecastingAdjustmentService

        ''' <summary>
        ''' Each method forwards its arguments unchanged and returns the shared service's result as
        ''' is, adding no caching, validation or error handling of its own.
        ''' </summary>
        Public Function GetAdjustmentsByDateRange(type As Brinofen.BusinessObjects.Projections.AdjustmentCategoryType, startDate As Date, endDate As Date) As Brinofen.BusinessObjects.Projections.ForecastingAdjustmentIdList Implements Brinofen.Services.Interfaces.IForecastingAdjustmentService.GetAdjustmentsByDateRange
            Return ForecastingAdjustmentService.GetAdjustmentsByDateRange(type, startDate, endDate)
        End Function

        Public Function GetIntroduceItemsByEntityIDDate(entityId As Long, selectedDate As Date) As ForecastingIntroduceItemList Implements IForecastingAdjustmentService.GetIntroduceItemsByEntityIDDate
            Return ForecastingAdjustmentService.GetIntroduceItemsByEntityIDDate(entityId, selectedDate)
        End Function

        Public Function GetScalesByEntityIDDate(entityId As Long, selectedDate As Date) As ForecastingAdjustmentScaleList Implements IForecastingAdjustmentService.GetScalesByEntityIDDate
            Return ForecastingAdjustmentService.GetScalesByEntityIDDate(entityId, selectedDate)
        End Function
    End Class

End Namespace
