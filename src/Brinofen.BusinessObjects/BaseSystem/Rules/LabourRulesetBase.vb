Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    Public Class LabourRulesetBase

    End Class

End Namespace
