Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>The product cost classification an inventory item is given.</summary>
    Public Class InventoryItemProductCostClassification

        Public Property InventoryItem As Object
        Public Property ProductCostClassification As ProductCostClassification

    End Class

End Namespace
