Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.Projections

Namespace Projections
''' <summary>
''' This class wraps the Forecasting Rule Service's methods.
''' </summary>
Public Class ForecastingRuleServiceWrapper
    Implements IForecastingRuleService

    ''' <summary>
    ''' This methods retrieves a Forecasting rule based on entity id.
    ''' </summary>
    ''' <returns>A forecasting rule</returns>
    Public Function GetRuleByEntityId(entityId As Long) As Brinofen.BusinessObjects.Projections.ForecastingRule Implements Brinofen.Services.Interfaces.IForecastingRuleService.GetRuleByEntityId

        ' Returns Nothing when no rule is assigned to the entity.
        Return ForecastingRuleService.GetRuleByEntityId(entityId)

    End Function
    
End Class
End Namespace
