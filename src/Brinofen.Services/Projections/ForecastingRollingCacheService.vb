Imports Brinofen.Data

Namespace Projections
    ''' <summary>Regenerates the store's rolling forecast cache (the adjusted forecast per day) in the database.</summary>
    Public Class ForecastingRollingCacheService

        Public Shared Sub UpdateForecastingCacheForDay(ByVal entityId As Long, ByVal businessDay As Date, ByVal taskController As RENVATEC.Utilities.ITaskController)
            ' A single day is handled as a range whose start and end are the same date.
            UpdateForecastingCacheForDateRange(entityId, businessDay, businessDay, taskController)
        End Sub

        Public Shared Sub UpdateForecastingCacheForDateRange(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal taskController As RENVATEC.Utilities.ITaskController)
            ' The dates are truncated before the database regenerates the range. The store's
            ' server-side forecasting cache is then dropped so the next read fetches fresh
            ' figures.
            ForecastingAdjustmentData.qryMMSForecastingRollingCache_Update(entityId, startDate.Date, endDate.Date)
            ServiceCache.RemoveForecastingCacheSpecific(entityId)
        End Sub

    End Class
End Namespace
