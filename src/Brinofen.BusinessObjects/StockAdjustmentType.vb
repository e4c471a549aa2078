Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Every member has an explicit value from 0 to 7, so stored integers keep their meaning even
    ''' if the members are reordered.
    ''' </summary>
    Public Enum StockAdjustmentType
        SalesItemWaste = 0
        SalesItemSampling = 1
        IV_SPOILAGE = 2
        IV_INTERNAL_USE = 3
        IV_PURCHASE = 4
        IV_PURCHASE_RETURN = 5
        SCH_SAMPLING = 6
        SCH_SPOILAGE = 7
    End Enum

End Namespace
