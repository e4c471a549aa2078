Imports Brinofen.BusinessObjects.BaseSystem.Rules

Namespace Global.Brinofen.BusinessObjects

    Public Class SafetyStockRuleGroup
        Inherits RuleGroupBase

        ''' <summary>
        ''' Created empty with each instance, so Add works without assigning a list first.
        ''' </summary>
        Public Property SafetyStockRules As New SafetyStockRuleList

    End Class

End Namespace
