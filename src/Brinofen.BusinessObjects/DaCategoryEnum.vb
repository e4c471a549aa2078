Namespace Global.Brinofen.BusinessObjects

    Public Enum DaCategoryEnum
        GapTargetDa = 0
        GapActualDa = 1
        PartialOrderReceiveDa = 2
        Ordering = 3
        Transaction = 4
        PackagingCostPercent = 5
        Crucial = 6
        StockCountVarianceDa = 7
        FoodCostDa = 8
    End Enum

End Namespace
