''' <summary>
''' StructureMap registers this class under the "IEntityTimeService" name, giving the shared
''' EntityTimeService and EntityService methods an injectable instance.
''' </summary>
<StructureMap.PluggableAttribute("IEntityTimeService")>
Public Class EntityTimeServiceWrapper
    Implements Brinofen.Services.Interfaces.IEntityTimeService

    ''' <summary>
    ''' Returns EntityTimes for a given EntityID keyed by day of week
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <returns>Dictionary of EntityTimes keyed by <see cref="DayOfWeek">DayOfWeek</see>.</returns>
    Function GetEntityTimeDictionary_ByDayOfWeek(ByVal entityID As Long) As Dictionary(Of DayOfWeek, Brinofen.BusinessObjects.EntityTime) Implements Brinofen.Services.Interfaces.IEntityTimeService.GetEntityTimeDictionary_ByDayOfWeek
        Return EntityTimeService.GetEntityTimeDictionary_ByDayOfWeek(entityID)
    End Function

    ''' <summary>
    ''' Local time comes from EntityService, not EntityTimeService.
    ''' </summary>
    Function GetLocalEntityTime(ByVal entityID As Long) As Date Implements Brinofen.Services.Interfaces.IEntityTimeService.GetLocalEntityTime
        Return EntityService.GetLocalEntityTime(entityID)
    End Function
End Class
