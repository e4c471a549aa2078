Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    ''' <summary>
    ''' A typed list of rule groups that adds no members to List.
    ''' </summary>
    Public Class RuleGroupCollection
        Inherits List(Of RuleGroupBase)

    End Class

End Namespace
