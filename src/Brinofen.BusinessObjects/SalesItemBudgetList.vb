Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemBudgetList
        Inherits List(Of SalesItemBudget)

        Public Sub New()
        End Sub

    End Class

End Namespace
