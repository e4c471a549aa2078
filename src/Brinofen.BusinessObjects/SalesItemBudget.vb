Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemBudget

        Public Property SalesItemBudgetID As Long
        Public Property SalesItemID As Long
        Public Property EntityID As Long
        Public Property [Date] As DateTime
        Public Property SalesItemGroupID As Long
        Public Property BudgetAmount As Decimal
        Public Property BudgetQuantity As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
