Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    Public Class RuleGroupBase


        Public Sub New()
        End Sub

    End Class

End Namespace
