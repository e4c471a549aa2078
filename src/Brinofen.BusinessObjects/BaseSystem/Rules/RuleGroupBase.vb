Namespace Global.Brinofen.BusinessObjects.BaseSystem.Rules

    ''' <summary>A named group of rules of one rule module.</summary>
    Public MustInherit Class RuleGroupBase

        Public Property Name As String

    End Class

End Namespace
