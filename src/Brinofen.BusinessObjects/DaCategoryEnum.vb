Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The category of a data assurance check.</summary>
    Public Enum DaCategoryEnum
        ''' <summary>
        ''' No explicit values are given: Crucial is 0 and each later member adds one, up to
        ''' StockCountVarianceDa at 9, so reordering changes each member's number.
        ''' </summary>
        Crucial
        Transaction
        Ordering
        FoodCostDa
        GapTargetDa
        GapActualDa
        ZeroToleranceFoodCostGap
        PackagingCostPercent
        PartialOrderReceiveDa
        StockCountVarianceDa
    End Enum

End Namespace
