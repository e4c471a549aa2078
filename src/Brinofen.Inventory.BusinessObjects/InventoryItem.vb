Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>An inventory item with the link to its product cost classification, as the item master import updates it.</summary>
    Public Class InventoryItem

        Public Property ItemID As Long
        Public Property InventoryItemProductCostClassification As InventoryItemProductCostClassification

    End Class

End Namespace
