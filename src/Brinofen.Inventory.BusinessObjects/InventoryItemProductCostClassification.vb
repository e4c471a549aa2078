Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class InventoryItemProductCostClassification

        Public Property InventoryItem As String
        Public Property ProductCostClassification As String

    End Class

End Namespace
