Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    Public Enum RuleModule
        ItemSafetyStock = 0
    End Enum

End Namespace
