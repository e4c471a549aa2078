' Exposes the shared RuleService operations through the IRuleService interface, so callers can
' depend on an instance instead of the static class. Each member forwards its arguments unchanged
' and returns the result directly, adding no caching, validation or state of its own.
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.BaseSystem.Rules
Imports Brinofen.BusinessObjects.BaseSystem.Rules

Namespace BaseSystem.Rules
Public Class RuleServiceWrapper
    Implements IRuleService

    ''' <summary>
    ''' Passes True as the third argument; the override flag is the second argument here.
    ''' </summary>
    Public Function LoadByRulesetId(rulesetId As Integer, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase Implements Brinofen.Services.Interfaces.IRuleService.LoadByRulesetId
        Return RuleService.LoadByRulesetId(rulesetId, useNewArchitectureOverride, True)
    End Function

    ''' <summary>
    ''' Passes True as the third argument too, but in this overload it comes before the override
    ''' flag, so the argument order differs from LoadByRulesetId.
    ''' </summary>
    Function LoadByEntityId(ruleModule As Brinofen.BusinessObjects.BaseSystem.Rules.RuleModule, entityId As Long, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase Implements Brinofen.Services.Interfaces.IRuleService.LoadByEntityId
        Return RuleService.LoadByEntityId(ruleModule, entityId, True, useNewArchitectureOverride)
    End Function

    Function LoadRuleGroupByEntityId(Of T As RuleGroupBase)(ruleModule As RuleModule, entityId As Long, Optional useNewArchitectureOverride As Boolean? = Nothing) As T Implements Services.Interfaces.IRuleService.LoadRuleGroupByEntityId
        Return RuleService.LoadRuleGroupByEntityId(Of T)(ruleModule, entityId, useNewArchitectureOverride)
    End Function

    ''' <summary>
    ''' The ruleset is passed ByRef through to RuleService, so if the shared method replaces the
    ''' reference, the caller's variable sees the new object.
    ''' </summary>
    Sub OverrideRuleGroup(ByRef ruleset As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase, ruleGroup As RuleGroupBase) Implements Brinofen.Services.Interfaces.IRuleService.OverrideRuleGroup
        RuleService.OverrideRuleGroup(ruleset, ruleGroup)
    End Sub

    ''' <summary>
    ''' ByRef here too, so any reference the save assigns reaches the caller.
    ''' </summary>
    Public Sub Save(ByRef ruleSet As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase, Optional useNewArchitectureOverride As Boolean? = Nothing) Implements Brinofen.Services.Interfaces.IRuleService.Save
        RuleService.Save(ruleSet, useNewArchitectureOverride)
    End Sub

    Public Sub InvalidateCache() Implements Brinofen.Services.Interfaces.IRuleService.InvalidateCache
        RuleService.InvalidateCache()
    End Sub

    Public Function LoadGlobal(ruleModule As Brinofen.BusinessObjects.BaseSystem.Rules.RuleModule, Optional cacheResult As Boolean = True, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase Implements Brinofen.Services.Interfaces.IRuleService.LoadGlobal
        Return RuleService.LoadGlobal(ruleModule, cacheResult, useNewArchitectureOverride)
    End Function

End Class
End Namespace
