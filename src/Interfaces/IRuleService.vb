Imports Brinofen.Services.BaseSystem.Rules
Imports Brinofen.BusinessObjects.BaseSystem.Rules

Namespace Interfaces
    ''' <summary>
    ''' Declares loading and saving of labour rulesets: by ruleset ID, by module and entity, or as
    ''' the global set. It also covers typed retrieval of one rule group and overriding a group
    ''' within a loaded ruleset. Five of the seven members take a nullable
    ''' useNewArchitectureOverride that defaults to Nothing. LoadGlobal can cache its result, and
    ''' InvalidateCache clears the cache.
    ''' </summary>
    Public Interface IRuleService
        Function LoadByRulesetId(rulesetId As Integer, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase
        Function LoadByEntityId(ruleModule As Brinofen.BusinessObjects.BaseSystem.Rules.RuleModule, entityId As Long, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase
        Function LoadRuleGroupByEntityId(Of T As RuleGroupBase)(ruleModule As RuleModule, entityId As Long, Optional useNewArchitectureOverride As Boolean? = Nothing) As T
        ''' <summary>
        ''' The ruleset is passed ByRef, so the implementation can replace the caller's reference as
        ''' well as change the object.
        ''' </summary>
        Sub OverrideRuleGroup(ByRef ruleset As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase, ruleGroup As RuleGroupBase)
        Sub Save(ByRef ruleSet As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase, Optional useNewArchitectureOverride As Boolean? = Nothing)
        Sub InvalidateCache()
        Function LoadGlobal(ruleModule As Brinofen.BusinessObjects.BaseSystem.Rules.RuleModule, Optional cacheResult As Boolean = True, Optional useNewArchitectureOverride As Boolean? = Nothing) As Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase
    End Interface
End Namespace
