Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Data
Imports Brinofen.Forecasting.BusinessObjects

''' <summary>
''' Reads the store's forecasts (adjusted projections) from the forecasting tables, summed by the
''' procedure into intervals of the given minutes: 15, a rule's or caller's interval, 1440 for
''' days, or 0 for one total over the range.
''' </summary>
Public Class ForecastingService

    ''' <summary>
    ''' Interval lengths in minutes as the procedure takes them. These three are the only intervals
    ''' GetCache keeps a cache for; any other interval is read from the database on every call.
    ''' </summary>
    Private Const QuarterHour As Integer = 15
    Private Const WholeDay As Integer = 1440
    Private Const WholeRange As Integer = 0

    ''' <summary>
    ''' Every public reader below ends here. Load turns the arguments into the procedure's text and
    ''' number parameters, builds a cache key from them, and returns a cached list when one exists.
    ''' Otherwise it reads and maps the rows and stores the list for next time.
    ''' </summary>
    Private Shared Function Load(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer, ByVal measures As ForecastMeasures(),
                                 Optional ByVal salesItemIds As IEnumerable(Of Long) = Nothing, Optional ByVal itemIds As IEnumerable(Of Long) = Nothing,
                                 Optional ByVal filterFunction As ForecastFilterFunction? = Nothing, Optional ByVal byServiceType As Boolean = False,
                                 Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal forecastOnly As Boolean = False, Optional ByVal brandId As Long = -1) As SalesProjectionList
        ' Measures are sent as their enum numbers joined with commas. For example, two measures
        ' whose values are 1 and 3 give "1,3", and Nothing gives an empty string.
        Dim measureList = If(measures Is Nothing, String.Empty, String.Join(",", measures.Select(Function(m) CInt(m))))
        ' A missing filter function is sent as -1.
        Dim filter = If(filterFunction.HasValue, CInt(filterFunction.Value), -1)
        ' Cached per store (keys begin "entityId|", see ForecastingCacheService.RemoveCaches), except when today's actual sales are mixed in.
        Dim cache = If(getCurrentDayActualSales, Nothing, GetCache(interval))
        ' The key holds every argument that changes the result except getCurrentDayActualSales,
        ' which bypasses the cache. The "s" format keeps the time of day in the key. For store 42
        ' at 15 minutes with no measures, ids or filter, the key is
        ' "42|start|end|15||||-1|False|False|-1".
        Dim key = String.Join("|", entityId, startDate.ToString("s"), endDate.ToString("s"), interval, measureList, Ids(salesItemIds), Ids(itemIds), filter, byServiceType, forecastOnly, brandId)
        Dim projections As SalesProjectionList = Nothing
        ' A hit returns straight away without touching the database.
        If cache IsNot Nothing AndAlso cache.TryGetValue(key, projections) Then Return projections
        ' A miss starts from a new list, so nothing from an earlier call is mixed in.
        projections = New SalesProjectionList
        ' The procedure does the summing into intervals. The id lists go through Ids again here,
        ' so negative ids are left out of the query as they are out of the key.
        Using reader As IDataReader = ForecastingData.qryMMSForecast_ListProjections_Reader(entityId, startDate, endDate, interval, measureList, Ids(salesItemIds), Ids(itemIds),
                                                                                            filter, byServiceType, getCurrentDayActualSales, forecastOnly, brandId)
            ' The mapper turns each row into a SalesProjection, and the rows are appended to the
            ' new list.
            projections.AddRange(Data.RepositoryMapper.ReadList(Of List(Of SalesProjection))(reader))
        End Using
        ' Nothing is stored for uncached intervals or for requests that mix in today's actual
        ' sales.
        If cache IsNot Nothing Then
            ' The lock on the shared dictionary keeps two writers from changing it at once.
            ' Assigning through the indexer overwrites a key another thread stored in the
            ' meantime, where Add would throw.
            SyncLock cache
                cache(key) = projections
            End SyncLock
        End If
        Return projections
    End Function

    ''' <summary>
    ''' Returns the shared dictionary for 15, 1440 or 0 minutes, first inserting an empty one into
    ''' ServiceCache when none is there yet. Any other interval gives Nothing, which Load takes to
    ''' mean no caching.
    ''' </summary>
    Private Shared Function GetCache(ByVal interval As Integer) As IDictionary(Of String, SalesProjectionList)
        Select Case interval
            Case QuarterHour
                If ServiceCache.GetSalesProjectionsPer15Min() Is Nothing Then ServiceCache.InsertSalesProjectionsPer15Min(New Dictionary(Of String, SalesProjectionList))
                Return ServiceCache.GetSalesProjectionsPer15Min()
            Case WholeDay
                If ServiceCache.GetSalesProjectionsPerDay() Is Nothing Then ServiceCache.InsertSalesProjectionsPerDay(New Dictionary(Of String, SalesProjectionList))
                Return ServiceCache.GetSalesProjectionsPerDay()
            Case WholeRange
                If ServiceCache.GetSalesProjectionsPerDateRange() Is Nothing Then ServiceCache.InsertSalesProjectionsPerDateRange(New Dictionary(Of String, SalesProjectionList))
                Return ServiceCache.GetSalesProjectionsPerDateRange()
        End Select
        Return Nothing
    End Function

    ''' <summary>The ids as a comma list; -1 (all) and Nothing give an empty list.</summary>
    Private Shared Function Ids(ByVal values As IEnumerable(Of Long)) As String
        ' Negative ids are dropped and zero is kept. So {5, -1, 7} gives "5,7", {-1} gives "", and
        ' {0} gives "0".
        Return If(values Is Nothing, String.Empty, String.Join(",", values.Where(Function(v) v >= 0)))
    End Function

    ''' <summary>
    ''' Wraps a single id for Load. A -1 passed this way becomes an empty list in Ids, which is how
    ''' the store totals are asked for.
    ''' </summary>
    Private Shared Function One(ByVal id As Long) As List(Of Long)
        Return New List(Of Long) From {id}
    End Function

    ''' <summary>
    ''' Cached only when the caller's interval is 15, 1440 or 0.
    ''' </summary>
    Public Shared Function GetSalesSummaryProjectionsPerGivenIntervalForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer, ByVal measures As ForecastMeasures(), ByVal getCurrentDayActualSales As Boolean, ByVal brandId As Long) As SalesProjectionList
        Return Load(entityId, startDate, endDate, interval, measures, getCurrentDayActualSales:=getCurrentDayActualSales, brandId:=brandId)
    End Function

    Public Shared Function GetSalesSummaryProjectionsPer15MinForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal measures As ForecastMeasures() = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False, Optional ByVal brandId As Long = -1) As SalesProjectionList
        ' Same as the general form with the interval fixed at a quarter hour. The optional
        ' measures and brand default to none (empty list) and -1.
        Return Load(entityId, startDate, endDate, QuarterHour, measures, getCurrentDayActualSales:=getCurrentDayActualSales, brandId:=brandId)
    End Function

    Public Shared Function GetSalesSummaryProjectionsPer15MinForDateRangeByServiceType(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal measures As ForecastMeasures()) As SalesProjectionList
        ' byServiceType is part of the key, so the per-service-type figures are cached apart from
        ' the plain ones.
        Return Load(entityId, startDate, endDate, QuarterHour, measures, byServiceType:=True)
    End Function

    Public Shared Function GetSalesSummaryProjectionsPerDayForDateRangeByServiceType(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal measures As ForecastMeasures()) As SalesProjectionList
        Return Load(entityId, startDate, endDate, WholeDay, measures, byServiceType:=True)
    End Function

    ''' <summary>Every forecast item's quarter-hour projections.</summary>
    Public Shared Function GetAllForecastItemProjectionsPer15MinForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As SalesProjectionList
        ' Zero survives the filter in Ids (it is not negative), so the procedure receives "0",
        ' unlike -1, which is sent as an empty list.
        Return Load(entityId, startDate, endDate, QuarterHour, Nothing, itemIds:=One(0))
    End Function

    ''' <summary>Per day; salesItemId and itemId of -1 give the store's totals. setPlanned reads the planned (budget) figures instead.</summary>
    Public Shared Function GetProjectionsPerDayForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures As ForecastMeasures() = Nothing, Optional ByVal setPlanned As Boolean = False) As SalesProjectionList
        ' setPlanned goes to the procedure as forecastOnly and is part of the cache key, so
        ' planned and ordinary figures never share a cache entry.
        Return Load(entityId, startDate, endDate, WholeDay, measures, One(salesItemId), One(itemId), forecastOnly:=setPlanned)
    End Function

    Public Shared Function GetProjectionsPer15MinForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures As ForecastMeasures() = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False,
                                                           Optional ByVal salesItemIds As List(Of Long) = Nothing, Optional ByVal itemIds As List(Of Long) = Nothing, Optional ByVal forecastOnly As Boolean = False) As SalesProjectionList
        ' Same path as the general interval method, with 15 minutes.
        Return GetProjectionsPerGivenInterval(entityId, tradingDate, salesItemId, itemId, QuarterHour, measures, getCurrentDayActualSales, salesItemIds, itemIds, forecastOnly)
    End Function

    ''' <summary>One day in intervals of the given minutes, for the item ids given singly or as lists.</summary>
    Public Shared Function GetProjectionsPerGivenInterval(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, ByVal interval As Integer, Optional ByVal measures As ForecastMeasures() = Nothing, Optional ByVal getCurrentDayActualSales As Boolean = False,
                                                          Optional ByVal salesItemIds As List(Of Long) = Nothing, Optional ByVal itemIds As List(Of Long) = Nothing, Optional ByVal forecastOnly As Boolean = False) As SalesProjectionList
        ' tradingDate.Date drops the time, so the range is exactly that day and any time on the
        ' same day gives the same cache key. A list argument, when given, replaces the single id.
        Return Load(entityId, tradingDate.Date, tradingDate.Date, interval, measures, If(salesItemIds, One(salesItemId)), If(itemIds, One(itemId)),
                    getCurrentDayActualSales:=getCurrentDayActualSales, forecastOnly:=forecastOnly)
    End Function

    ''' <summary>One day in the intervals of the store's forecasting rule (15 minutes when it has none).</summary>
    Public Shared Function GetProjectionsPerRuleInterval(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, ByVal measures As ForecastMeasures()) As SalesProjectionList
        ' The rule is looked up on every call; the lookup is not part of Load's cache.
        Dim rule = Projections.ForecastingRuleService.GetRuleByEntityId(entityId)
        ' The rule holds its interval as text. A missing rule or an empty interval gives 15, "30"
        ' gives 30, and non-numeric text makes CInt throw InvalidCastException.
        Dim interval = If(rule Is Nothing OrElse String.IsNullOrEmpty(rule.Interval), QuarterHour, CInt(rule.Interval))
        Return GetProjectionsPerGivenInterval(entityId, tradingDate, salesItemId, itemId, interval, measures)
    End Function

    Public Shared Function GetProjectionForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemId As Long, ByVal itemId As Long, Optional ByVal measures As ForecastMeasures() = Nothing) As SalesProjection
        ' Nothing when the store has no row for that day.
        Return GetProjectionsPerDayForDateRange(entityId, tradingDate.Date, tradingDate.Date, salesItemId, itemId, measures).FirstOrDefault()
    End Function

    Public Shared Function GetProjectionForOneDay(ByVal entityId As Long, ByVal tradingDate As Date, ByVal salesItemIds As List(Of Long), ByVal itemIds As List(Of Long), Optional ByVal measures As ForecastMeasures() = Nothing) As SalesProjectionList
        ' Returns the whole list rather than one entry, since several items can be asked for at
        ' once.
        Return Load(entityId, tradingDate.Date, tradingDate.Date, WholeDay, measures, salesItemIds, itemIds)
    End Function

    ''' <summary>The store's total over the range (or the daily figure the filter function takes, e.g. the average day).</summary>
    Public Shared Function GetSalesSummaryProjectionPerDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal filterFunction As ForecastFilterFunction, ByVal ParamArray measures As ForecastMeasures()) As SalesProjection
        ' WholeRange makes the procedure return one summary row. FirstOrDefault gives Nothing when
        ' no row comes back, and the filter function is part of the cache key.
        Return Load(entityId, startDate, endDate, WholeRange, measures, filterFunction:=filterFunction).FirstOrDefault()
    End Function

    Public Shared Function GetSalesSummaryProjectionPerDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal measures As ForecastMeasures() = Nothing) As SalesProjection
        ' Without a filter function, -1 is sent and keyed.
        Return Load(entityId, startDate, endDate, WholeRange, measures).FirstOrDefault()
    End Function

    ''' <summary>One total per item over the range for the order's items.</summary>
    Public Shared Function GetItemProjectionsPerDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal simpleItems As SimpleOrderItemList, ByVal filterFunction As ForecastFilterFunction, ByVal ParamArray measures As ForecastMeasures()) As SalesProjectionList
        ' The order items' ItemID values are widened to Long. Negative ones are dropped by Ids,
        ' and an empty order sends the same empty list as Nothing.
        Return Load(entityId, startDate, endDate, WholeRange, measures, itemIds:=simpleItems.Select(Function(i) CLng(i.ItemID)), filterFunction:=filterFunction)
    End Function

    Public Shared Function GetItemProjectionsPerDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal simpleItems As SimpleOrderItemList, ByVal measures As ForecastMeasures()) As SalesProjectionList
        ' As above but with no filter function, so -1 is sent.
        Return Load(entityId, startDate, endDate, WholeRange, measures, itemIds:=simpleItems.Select(Function(i) CLng(i.ItemID)))
    End Function

    ''' <summary>Queues the store's forecast details of the range for export, on behalf of the user.</summary>
    Public Shared Sub ExportForecastDetails(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal user As BusinessUser)
        ' Only the user's id is passed on, so a Nothing user throws NullReferenceException before
        ' the call.
        ForecastingData.qryMMSForecast_ExportDetails(entityId, startDate, endDate, user.UserID)
    End Sub

    ''' <summary>Whether applying the adjustment takes a forecast it covers past the store's forecast limit.</summary>
    Public Shared Function IsAdjustedForecastOverLimit(ByVal specialEvent As ForecastingAdjustmentType) As Boolean
        ' The event's own scale and time range go to the limit check unchanged.
        Return CheckOverLimit(specialEvent.EntityID, specialEvent.StartDateTime, specialEvent.EndDateTime, specialEvent.Scale)
    End Function

    Public Shared Function IsAdjustedForecastOverLimit(ByVal scaleAdjustement As ForecastingAdjustmentScale) As Boolean
        ' Same check for a scale adjustment.
        Return CheckOverLimit(scaleAdjustement.EntityID, scaleAdjustement.StartDateTime, scaleAdjustement.EndDateTime, scaleAdjustement.Scale)
    End Function

    Public Shared Function IsAdjustedForecastOverLimit(ByVal introItem As ForecastingIntroduceItem) As Boolean
        ' An introduced item is checked over its introduction period at its scale.
        Return CheckOverLimit(introItem.EntityID, introItem.IntroduceDateStart, introItem.IntroduceDateEnd, introItem.Scale)
    End Function

    Public Shared Function IsAdjustedForecastOverLimit(ByVal fixedOverride As ForecastingAdjustmentFixedOverride) As Boolean
        ' Reads the day's total through the cached whole-range path to find the forecast the fixed
        ' amount replaces.
        Dim projection = GetSalesSummaryProjectionPerDateRange(fixedOverride.EntityID, fixedOverride.Date, fixedOverride.Date)
        ' No projection counts as a forecast of zero.
        Dim forecast = If(projection Is Nothing, 0D, projection.AdjustedForecastAmount)
        ' The fixed amount is turned into a percentage scale: an override of 150 against a
        ' forecast of 120 gives 125. With a forecast of zero or less, AndAlso returns False before
        ' dividing, so the procedure is not called.
        Return forecast > 0 AndAlso CheckOverLimit(fixedOverride.EntityID, fixedOverride.Date, fixedOverride.Date, CDbl(CDec(fixedOverride.AmountOverride) / forecast * 100))
    End Function

    Private Shared Function CheckOverLimit(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal scale As Double) As Boolean
        ' The procedure decides the limit; its scalar result is converted with CBool, which throws
        ' on DBNull.
        Return CBool(ForecastingData.qryMMSForecastingAdjustment_IsOverLimit_Scalar(entityId, startDate, endDate, scale))
    End Function

End Class
