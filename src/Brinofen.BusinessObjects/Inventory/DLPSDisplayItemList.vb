Namespace Global.Brinofen.BusinessObjects.Inventory

    Public Class DLPSDisplayItemList
        Inherits List(Of DLPSDisplayItem)

    End Class

End Namespace
