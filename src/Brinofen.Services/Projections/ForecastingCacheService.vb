Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Data

Namespace Projections
    ''' <summary>
    ''' The forecasting caches: the database's adjusted forecast cache, and this server's cached
    ''' projections, whose keys begin with the store id and "|".
    ''' </summary>
    Public Class ForecastingCacheService

        ''' <summary>Applies the introduced items and their impacts to the stores' cached forecasts.</summary>
        Public Shared Sub InsertIntroduceItemsAndImpactsToCacheForEntities(ByVal introduceItemIds As List(Of Long), ByVal entityIds As List(Of Long), ByVal taskController As RENVATEC.Utilities.ITaskController)
            ForecastingAdjustmentData.qryMMSForecastingCache_InsertIntroduceItemsAndImpacts(String.Join(",", introduceItemIds), String.Join(",", entityIds))
            For Each entityId In entityIds
                ServiceCache.RemoveForecastingCacheSpecific(entityId)
            Next
        End Sub

        ''' <summary>Applies the scale to the cached forecasts of its stores over its dates.</summary>
        Public Shared Sub InsertScaleToCacheForEntities(ByVal scale As ForecastingAdjustmentScale, ByVal taskController As RENVATEC.Utilities.ITaskController)
            Dim entityIds As New List(Of Long) From {scale.EntityID}
            entityIds.AddRange(scale.EntityIds)
            ForecastingAdjustmentData.qryMMSForecastingCache_InsertScale(scale.Name, String.Join(",", entityIds.Distinct()), scale.StartDateTime, scale.EndDateTime)
            For Each entityId In entityIds.Distinct()
                ServiceCache.RemoveForecastingCacheSpecific(entityId)
            Next
        End Sub

        ''' <summary>Drops this server's cached projections and adjustment info of the store.</summary>
        Public Shared Sub RemoveCaches(ByVal entityId As Long)
            Dim prefix = entityId.ToString() & "|"
            RemoveKeys(ServiceCache.GetSalesProjectionsPer15Min(), prefix)
            RemoveKeys(ServiceCache.GetSalesProjectionsPerDay(), prefix)
            RemoveKeys(ServiceCache.GetSalesProjectionsPerDateRange(), prefix)
            RemoveKeys(ServiceCache.GetForecastingAdjustmentInfo(), prefix)
        End Sub

        Private Shared Sub RemoveKeys(Of T)(ByVal cached As IDictionary(Of String, T), ByVal prefix As String)
            If cached Is Nothing Then Return
            SyncLock cached
                For Each key In cached.Keys.Where(Function(k) k.StartsWith(prefix)).ToList()
                    cached.Remove(key)
                Next
            End SyncLock
        End Sub

    End Class
End Namespace
