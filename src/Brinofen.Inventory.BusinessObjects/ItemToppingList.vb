Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class ItemToppingList
        Inherits List(Of ItemTopping)

    End Class

End Namespace
