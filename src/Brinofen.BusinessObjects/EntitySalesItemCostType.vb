Namespace Global.Brinofen.BusinessObjects

    ''' <summary>What a sales item cost is for.</summary>
    Public Enum EntitySalesItemCostType
        Unknown = 0
        Food = 1
        Packaging = 2
    End Enum

End Namespace
