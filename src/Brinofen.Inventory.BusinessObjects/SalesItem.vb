Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>A sales item as the inventory services load and save it, with its cost classification.</summary>
    Public Class SalesItem

        Public Property SalesItemID As Long
        Public Property SalesItemProductCostClassification As SalesItemProductCostClassification

    End Class

End Namespace
