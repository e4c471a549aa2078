Namespace Global.Brinofen.BusinessObjects

    Public Class SafetyStockRuleGroup

        Public Property SafetyStockRules As String

        Public Sub New()
        End Sub

    End Class

End Namespace
