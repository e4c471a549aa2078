Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    ''' <summary>The rule groups of one rule module for an entity (EntityID 0 for the global ruleset).</summary>
    Public Class LabourRulesetBase

        Public Property RulesetID As Integer
        Public Property RuleModule As RuleModule
        Public Property EntityID As Long
        Public Property RuleGroups As RuleGroupCollection

    End Class

End Namespace
