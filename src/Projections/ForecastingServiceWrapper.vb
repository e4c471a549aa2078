' Exposes the shared ForecastingService methods through the IForecastingService interface, so
' callers can hold an instance instead of calling the shared methods directly. Nearly every member
' passes its arguments straight to a ForecastingService method and returns that result unchanged.
' A few overloads first fix some arguments themselves, such as default measure sets, the trailing
' True flag or -1 in id positions. The class has no fields, so instances share no state and the
' order of calls does not matter. Three date-range queries throw NotSupportedException, and
' EntityRequiresPreGeneratedForecasts always answers False.
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Namespace Projections
    Public Class ForecastingServiceWrapper
        Implements IForecastingService

        ''' <summary>
        ''' Passes the caller's measures as given, plus True for the trailing flag and -1L in the
        ''' brand position. -1 is also the brandId default of
        ''' GetSalesSummaryProjectionsPer15MinForDateRange, and the brand overload below puts its
        ''' real brandId in that same position.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPerGivenIntervalForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer, ByVal measures As ForecastMeasures()) As SalesProjectionList Implements IForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId, startDate, endDate, interval, measures, True, -1L)
        End Function

        ''' <summary>
        ''' Without a measures argument this overload asks for Sales and LaneAvgItems, so a call
        ''' with interval 30 gets the same result as the measures overload called with those two
        ''' values.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPerGivenIntervalForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer) As SalesProjectionList Implements IForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId, startDate, endDate, interval, New ForecastMeasures() {ForecastMeasures.Sales, ForecastMeasures.LaneAvgItems}, True, -1L)
        End Function

        ''' <summary>
        ''' Differs from the overload above in two ways: it sends ServiceCount instead of Sales, and
        ''' it sends the caller's brandId where the other summary overloads send -1L.
        ''' </summary>
        Public Function GetBrandSalesSummaryProjectionsPerGivenIntervalForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer, ByVal brandId As Long) As SalesProjectionList Implements IForecastingService.GetBrandSalesSummaryProjectionsPerGivenIntervalForDateRange
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange(entityId, startDate, endDate, interval, New ForecastMeasures() {ForecastMeasures.ServiceCount, ForecastMeasures.LaneAvgItems}, True, brandId)
        End Function

        ''' <summary>
        ''' Not part of IForecastingService, because it has no Implements clause, so callers can
        ''' reach it only through a ForecastingServiceWrapper reference. When measures is omitted,
        ''' Nothing is forwarded and the service chooses what to compute.
        ''' </summary>
        Public Function GetProjectionForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures() As ForecastMeasures = Nothing) As SalesProjection
            Return Brinofen.Services.ForecastingService.GetProjectionForOneDay(entityId, tradingDate, salesItemId, itemId, measures)
        End Function

        ''' <summary>
        ''' Takes no measures argument, so the service alone decides which measures the 15-minute
        ''' item projections carry.
        ''' </summary>
        Public Function GetAllForecastItemProjectionsPer15MinForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetAllForecastItemProjectionsPer15MinForDateRange(entityId, startDate, endDate)
        End Function

        ''' <summary>
        ''' Same argument shape as the per-day version below; only the bucket size differs, 15
        ''' minutes here against one day there.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPer15MinForDateRangeByServiceType(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal measures() As ForecastMeasures) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionsPer15MinForDateRangeByServiceType(entityId, startDate, endDate, measures)
        End Function

        ''' <summary>
        ''' Reachable only through the concrete class, since no interface member is implemented
        ''' here.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPerDayForDateRangeByServiceType(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal measures() As ForecastMeasures) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionsPerDayForDateRangeByServiceType(entityId, startDate, endDate, measures)
        End Function

        ''' <summary>
        ''' Delegates to GetProjectionsPerDayForDateRange with -1 for both salesItemId and itemId
        ''' and setPlanned False. For example, a call with (5, d1, d2, m) gives the same result as
        ''' calling GetProjectionsPerDayForDateRange(5, d1, d2, -1, -1, m, False).
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPerDayForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal measures() As ForecastMeasures) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetProjectionsPerDayForDateRange(entityId, startDate, endDate, -1, -1, measures, False)
        End Function

        ''' <summary>
        ''' The single salesItemId and itemId and the optional salesItemIds and itemIds lists are
        ''' all passed on together; the lists default to Nothing and the flags to False.
        ''' </summary>
        Public Function GetProjectionsPer15MinForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal salesItemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional ByVal itemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional ByVal forecastOnly As Boolean = False, Optional ByVal returnNullIfFail As Boolean = False) As SalesProjectionList Implements Interfaces.IForecastingService.GetProjectionsPer15MinForOneDay
            Return ForecastingService.GetProjectionsPer15MinForOneDay(entityId, tradingDate, salesItemId, itemId, measures, getCurrentDayActualSales, salesItemIds, itemIds, forecastOnly)
        End Function

        ''' <summary>
        ''' filterFunction is Nullable, so callers of this overload may pass Nothing for it, and it
        ''' must come before measures when the arguments are given by position.
        ''' </summary>
        Public Function GetProjectionsPer15MinForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, ByVal filterFunction As System.Nullable(Of Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction), Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal salesItemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional ByVal itemIds As System.Collections.Generic.List(Of Long) = Nothing, Optional ByVal forecastOnly As Boolean = False, Optional ByVal returnNullIfFail As Boolean = False) As SalesProjectionList Implements Interfaces.IForecastingService.GetProjectionsPer15MinForOneDay
            Return ForecastingService.GetProjectionsPer15MinForOneDay(entityId, tradingDate, salesItemId, itemId, measures, getCurrentDayActualSales, salesItemIds, itemIds, forecastOnly)
        End Function

        ''' <summary>
        ''' Takes lists of ids instead of single ids and returns a SalesProjectionList, while the
        ''' single-id overload above returns one SalesProjection.
        ''' </summary>
        Public Function GetProjectionForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemIds As List(Of Long), ByVal itemIds As List(Of Long), Optional ByVal measures() As ForecastMeasures = Nothing) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetProjectionForOneDay(entityId, tradingDate, salesItemIds, itemIds, measures)
        End Function

        ''' <summary>
        ''' setPlanned defaults to False, which is the value
        ''' GetSalesSummaryProjectionsPerDayForDateRange always sends for it.
        ''' </summary>
        Public Function GetProjectionsPerDayForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal setPlanned As Boolean = False) As SalesProjectionList Implements IForecastingService.GetProjectionsPerDayForDateRange
            Return Brinofen.Services.ForecastingService.GetProjectionsPerDayForDateRange(entityId, startDate, endDate, salesItemId, itemId, measures, setPlanned)
        End Function

        ''' <summary>
        ''' Sends Nothing as the fifth argument, so callers cannot choose measures through this
        ''' method.
        ''' </summary>
        Public Function GetProjectionsPerRuleInterval(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetProjectionsPerRuleInterval(entityId, tradingDate, salesItemId, itemId, Nothing)
        End Function

        ''' <summary>
        ''' The interval is forwarded as given, and the wrapper does not check it. The method is not
        ''' on the interface, unlike the summary overloads that take an interval.
        ''' </summary>
        Public Function GetProjectionsPerGivenInterval(ByVal entityID As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, ByVal interval As Integer, Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal salesItemIds As List(Of Long) = Nothing, Optional ByVal itemIds As List(Of Long) = Nothing, Optional ByVal forecastOnly As Boolean = False) As SalesProjectionList
            Return Brinofen.Services.ForecastingService.GetProjectionsPerGivenInterval(entityID, tradingDate, salesItemId, itemId, interval, measures, getCurrentDayActualSales, salesItemIds, itemIds, forecastOnly)
        End Function

        ''' <summary>
        ''' Four IsAdjustedForecastOverLimit overloads follow, one for each adjustment type. The
        ''' compiler picks the overload from the static type of the argument, and each one calls the
        ''' matching ForecastingService overload.
        ''' </summary>
        Public Function IsAdjustedForecastOverLimit(ByVal specialEvent As ForecastingAdjustmentType) As Boolean Implements Brinofen.Services.Interfaces.IForecastingService.IsAdjustedForecastOverLimit
            Return Brinofen.Services.ForecastingService.IsAdjustedForecastOverLimit(specialEvent)
        End Function

        Public Function IsAdjustedForecastOverLimit(ByVal scaleAdjustement As ForecastingAdjustmentScale) As Boolean Implements Brinofen.Services.Interfaces.IForecastingService.IsAdjustedForecastOverLimit
            Return Brinofen.Services.ForecastingService.IsAdjustedForecastOverLimit(scaleAdjustement)
        End Function
        Public Function IsAdjustedForecastOverLimit(ByVal introItem As ForecastingIntroduceItem) As Boolean Implements Brinofen.Services.Interfaces.IForecastingService.IsAdjustedForecastOverLimit
            Return Brinofen.Services.ForecastingService.IsAdjustedForecastOverLimit(introItem)
        End Function

        Public Function IsAdjustedForecastOverLimit(ByVal fixedOverride As ForecastingAdjustmentFixedOverride) As Boolean Implements Brinofen.Services.Interfaces.IForecastingService.IsAdjustedForecastOverLimit
            Return Brinofen.Services.ForecastingService.IsAdjustedForecastOverLimit(fixedOverride)
        End Function

        ''' <summary>
        ''' Returns a single SalesProjection for the whole date range, not a list per interval. This
        ''' overload is not on the interface.
        ''' </summary>
        Public Function GetSalesSummaryProjectionPerDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal measures() As ForecastMeasures = Nothing) As SalesProjection
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionPerDateRange(entityID, startDate, endDate, measures)
        End Function

        ''' <summary>
        ''' Because measures is a ParamArray, a call such as (id, d1, d2, f, ForecastMeasures.Sales,
        ''' ForecastMeasures.LaneAvgItems) forwards a two-element array. A call with no measures
        ''' forwards an empty array, not Nothing.
        ''' </summary>
        Public Function GetSalesSummaryProjectionPerDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal filterFunction As Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction, ByVal ParamArray measures() As ForecastMeasures) As SalesProjection Implements Brinofen.Services.Interfaces.IForecastingService.GetSalesSummaryProjectionPerDateRange
            Return Brinofen.Services.ForecastingService.GetSalesSummaryProjectionPerDateRange(entityID, startDate, endDate, measures)
        End Function

        ''' <summary>
        ''' The simpleItems list is passed on as given, so which items get projections depends on
        ''' its contents.
        ''' </summary>
        Public Function GetItemProjectionsPerDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal simpleItems As SimpleOrderItemList, ByVal measures() As ForecastMeasures) As SalesProjectionList Implements Brinofen.Services.Interfaces.IForecastingService.GetItemProjectionsPerDateRange
            Return Brinofen.Services.ForecastingService.GetItemProjectionsPerDateRange(entityID, startDate, endDate, simpleItems, measures)
        End Function

        ''' <summary>
        ''' The ParamArray form lets callers list measures after filterFunction without building an
        ''' array. The array is then forwarded with simpleItems, as in the overload above.
        ''' </summary>
        Public Function GetItemProjectionsPerDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal simpleItems As SimpleOrderItemList, ByVal filterFunction As Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction, ByVal ParamArray measures() As ForecastMeasures) As SalesProjectionList Implements Brinofen.Services.Interfaces.IForecastingService.GetItemProjectionsPerDateRange
            Return Brinofen.Services.ForecastingService.GetItemProjectionsPerDateRange(entityID, startDate, endDate, simpleItems, measures)
        End Function

        ''' <summary>
        ''' Returns nothing; whatever the export produces comes from the service call alone.
        ''' </summary>
        Public Sub ExportForecastDetails(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal user As BusinessUser) Implements Brinofen.Services.Interfaces.IForecastingService.ExportForecastDetails
            Brinofen.Services.ForecastingService.ExportForecastDetails(entityID, startDate, endDate, user)
        End Sub

        ''' <summary>
        ''' brandId defaults to -1, and getCurrentDayActualSales defaults to False; both are
        ''' forwarded unchanged.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPer15MinForDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal brandId As Long = -1) As SalesProjectionList Implements IForecastingService.GetSalesSummaryProjectionsPer15MinForDateRange
            Return ForecastingService.GetSalesSummaryProjectionsPer15MinForDateRange(entityID, startDate, endDate, measures, getCurrentDayActualSales, brandId)
        End Function

        ''' <summary>
        ''' filterFunction is Nullable, so Nothing is allowed. The remaining optional arguments keep
        ''' the same defaults as the overload above.
        ''' </summary>
        Public Function GetSalesSummaryProjectionsPer15MinForDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal filterFunction As System.Nullable(Of Brinofen.Forecasting.BusinessObjects.ForecastFilterFunction), Optional ByVal measures() As ForecastMeasures = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal brandId As Long = -1) As SalesProjectionList Implements IForecastingService.GetSalesSummaryProjectionsPer15MinForDateRange
            Return ForecastingService.GetSalesSummaryProjectionsPer15MinForDateRange(entityID, startDate, endDate, measures, getCurrentDayActualSales, brandId)
        End Function

        ''' <summary>
        ''' Callers that reach this member through IForecastingService get NotSupportedException
        ''' instead of a Boolean, so they must be ready to handle the exception.
        ''' </summary>
        Public Function AreForecastsMissingForDateRange(entityId As Long, startDate As Date, endDate As Date) As Boolean Implements IForecastingService.AreForecastsMissingForDateRange
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Like the member above, throws NotSupportedException, so callers get no answer about
        ''' queued forecasts from this class.
        ''' </summary>
        Public Function AreForecastsQueuedForDateRange(entityId As Long, startDate As Date, endDate As Date) As Boolean Implements IForecastingService.AreForecastsQueuedForDateRange
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Throws NotSupportedException instead of returning a sequence, so even an empty result is
        ''' never returned.
        ''' </summary>
        Public Function GetMissingForecastDatesForDateRange(entityId As Long, startDate As Date, endDate As Date) As IEnumerable(Of Date) Implements IForecastingService.GetMissingForecastDatesForDateRange
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Returns False for every entityId without calling the service.
        ''' </summary>
        Public Function EntityRequiresPreGeneratedForecasts(entityId As Long) As Boolean Implements IForecastingService.EntityRequiresPreGeneratedForecasts
            Return False
        End Function
    End Class
End Namespace
