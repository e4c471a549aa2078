Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class ItemTopping

        Public Property ToppingQty As Decimal
        Public Property ToppingUnit As String

    End Class

End Namespace
