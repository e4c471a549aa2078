Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>The link between a sales item and its product cost classification.</summary>
    Public Class SalesItemProductCostClassification

        Public Property SalesItem As SalesItem
        Public Property ProductCostClassification As ProductCostClassification

    End Class

End Namespace
