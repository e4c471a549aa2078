Namespace Global.Brinofen.BusinessObjects

    Public Class ItemToppingList
        Inherits List(Of ItemTopping)

    End Class

End Namespace
