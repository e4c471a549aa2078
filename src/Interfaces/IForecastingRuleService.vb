Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup that returns the forecasting rule for an entity ID.
    ''' </summary>
    Public Interface IForecastingRuleService
        Function GetRuleByEntityId(entityId As Long) As Brinofen.BusinessObjects.Projections.ForecastingRule
    End Interface
End Namespace
