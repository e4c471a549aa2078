Imports Brinofen.BusinessObjects.Projections

Namespace Interfaces
    ''' <summary>
    ''' Declares forecasting-adjustment lookups. One returns adjustment IDs for a category between a
    ''' start and end date. Two take an entity ID and one selected date and return introduce-item
    ''' and scale lists.
    ''' </summary>
    Public Interface IForecastingAdjustmentService
        Function GetAdjustmentsByDateRange(type As Brinofen.BusinessObjects.Projections.AdjustmentCategoryType, startDate As Date, endDate As Date) As Brinofen.BusinessObjects.Projections.ForecastingAdjustmentIdList
        Function GetIntroduceItemsByEntityIDDate(entityId As Long, selectedDate As Date) As ForecastingIntroduceItemList
        Function GetScalesByEntityIDDate(entityId As Long, selectedDate As Date) As ForecastingAdjustmentScaleList
    End Interface
End Namespace
