Namespace Global.Brinofen.BusinessObjects.Projections

    Public Enum ForecastCannibalisationImport
        PromotionName = 0
        CannibalisedSalesItem = 1
        AdjustmentPercentage = 2
        MirrorStartDate = 3
        MirrorEndDate = 4
        Empty = 5
    End Enum

End Namespace
