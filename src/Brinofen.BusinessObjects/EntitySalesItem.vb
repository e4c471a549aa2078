Namespace Global.Brinofen.BusinessObjects

    Public Class EntitySalesItem

        Public Property SalesUnitCost As Decimal

    End Class

End Namespace
