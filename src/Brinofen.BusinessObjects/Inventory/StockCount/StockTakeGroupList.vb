Namespace Global.Brinofen.BusinessObjects.Inventory.StockCount

    Public Class StockTakeGroupList
        Inherits List(Of StockTakeGroup)

        Public Sub New()
        End Sub

    End Class

End Namespace
