Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common
Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares reads of forecast sales projections for an entity over dates at several
    ''' granularities: a given interval, 15 minutes, a day, a single summary for the range, or per
    ''' item. It also declares limit checks on adjusted forecasts and checks on whether forecasts
    ''' are missing or queued. Many members come in pairs, one with a ForecastFilterFunction and one
    ''' without. Optional ForecastMeasures arrays default to Nothing.
    ''' </summary>
    Public Interface IForecastingService
        ''' <summary>
        ''' Takes an explicit measures array. The next overload omits it, and the brand variant adds
        ''' a brand ID instead.
        ''' </summary>
        Function GetSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId As Long, startDate As Date, endDate As Date, interval As Integer, measures As ForecastMeasures()) As SalesProjectionList
        Function GetSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId As Long, startDate As Date, endDate As Date, interval As Integer) As SalesProjectionList
        Function GetBrandSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId As Long, startDate As Date, endDate As Date, interval As Integer, brandId As Long) As SalesProjectionList
        ''' <summary>
        ''' This overload and the next differ first at the fifth parameter. A ForecastMeasures array
        ''' there binds to this one, and a ForecastFilterFunction or its Nullable binds to the next.
        ''' Any new parameter must keep that position distinct. The trailing parameters are all
        ''' Optional, so passing them by name avoids binding to the wrong overload.
        ''' </summary>
        Function GetProjectionsPer15MinForOneDay(entityId As Long, tradingDate As Date, salesItemId As Long, itemId As Long, Optional measures() As ForecastMeasures = Nothing, Optional getCurrentDayActualSales As Boolean = False, Optional salesItemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional itemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional forecastOnly As Boolean = False, Optional returnNullIfFail As Boolean = False) As SalesProjectionList
        Function GetProjectionsPer15MinForOneDay(entityId As Long, tradingDate As Date, salesItemId As Long, itemId As Long, filterFunction As System.Nullable(Of Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction), Optional measures() As ForecastMeasures = Nothing, Optional getCurrentDayActualSales As Boolean = False, Optional salesItemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional itemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional forecastOnly As Boolean = False, Optional returnNullIfFail As Boolean = False) As SalesProjectionList
        ''' <summary>
        ''' One overload per adjustment kind: special event type, scale, introduced item and fixed
        ''' override. VB picks the overload from the argument's compile-time type.
        ''' </summary>
        Function IsAdjustedForecastOverLimit(specialEvent As ForecastingAdjustmentType) As Boolean
        Function IsAdjustedForecastOverLimit(scaleAdjustement As ForecastingAdjustmentScale) As Boolean
        Function IsAdjustedForecastOverLimit(introItem As ForecastingIntroduceItem) As Boolean
        Function IsAdjustedForecastOverLimit(fixedOverride As ForecastingAdjustmentFixedOverride) As Boolean
        Function GetProjectionsPerDayForDateRange(entityId As Long, startDate As Date, endDate As Date, salesItemId As Long, itemId As Long, Optional measures() As ForecastMeasures = Nothing, Optional setPlanned As Boolean = False) As SalesProjectionList
        ''' <summary>
        ''' Returns one SalesProjection for the whole range, not a list. With ParamArray, callers
        ''' can list measures inline, and passing none gives an empty array rather than Nothing.
        ''' </summary>
        Function GetSalesSummaryProjectionPerDateRange(entityID As Long, startDate As Date, endDate As Date, filterFunction As Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction, ParamArray measures() As ForecastMeasures) As SalesProjection
        ''' <summary>
        ''' This overload takes a plain measures array and no filter. The next one takes a filter
        ''' followed by ParamArray measures.
        ''' </summary>
        Function GetItemProjectionsPerDateRange(entityID As Long, startDate As Date, endDate As Date, simpleItems As SimpleOrderItemList, measures() As ForecastMeasures) As SalesProjectionList
        Function GetItemProjectionsPerDateRange(entityID As Long, startDate As Date, endDate As Date, simpleItems As SimpleOrderItemList, filterFunction As Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction, ParamArray measures() As ForecastMeasures) As SalesProjectionList
        ''' <summary>
        ''' A Sub, so callers get no value back from the export. The user is passed along with the
        ''' entity and date range.
        ''' </summary>
        Sub ExportForecastDetails(entityID As Long, startDate As Date, endDate As Date, user As BusinessUser)
        ''' <summary>
        ''' Mirrors the one-day pair: the fifth parameter's type separates this overload from the
        ''' one taking a Nullable filter. The brandId argument defaults to -1 when omitted.
        ''' </summary>
        Function GetSalesSummaryProjectionsPer15MinForDateRange(entityID As Long, startDate As Date, endDate As Date, Optional measures() As ForecastMeasures = Nothing, Optional getCurrentDayActualSales As Boolean = False, Optional brandId As Long = -1) As SalesProjectionList
        Function GetSalesSummaryProjectionsPer15MinForDateRange(entityID As Long, startDate As Date, endDate As Date, filterFunction As System.Nullable(Of Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction), Optional measures() As ForecastMeasures = Nothing, Optional getCurrentDayActualSales As Boolean = False, Optional brandId As Long = -1) As SalesProjectionList
        ''' <summary>
        ''' Two of these range checks return Booleans. GetMissingForecastDatesForDateRange returns
        ''' the dates themselves as an IEnumerable(Of Date).
        ''' </summary>
        Function AreForecastsMissingForDateRange(entityId As Long, startDate As Date, endDate As Date) As Boolean
        Function AreForecastsQueuedForDateRange(entityId As Long, startDate As Date, endDate As Date) As Boolean
        Function GetMissingForecastDatesForDateRange(entityId As Long, startDate As Date, endDate As Date) As IEnumerable(Of Date)
        Function EntityRequiresPreGeneratedForecasts(entityId As Long) As Boolean
    End Interface
End Namespace
