Namespace Interfaces
    Public Interface IEntityTimeService
        ''' <summary>
        ''' Keyed by DayOfWeek, so there is at most one EntityTime per day.
        ''' </summary>
        Function GetEntityTimeDictionary_ByDayOfWeek(entityID As Long) As Dictionary(Of DayOfWeek, Brinofen.BusinessObjects.EntityTime)
        ''' <summary>
        ''' Has the same signature as IEntityService.GetLocalEntityTime.
        ''' </summary>
        Function GetLocalEntityTime(entityID As Long) As Date
    End Interface
End Namespace
