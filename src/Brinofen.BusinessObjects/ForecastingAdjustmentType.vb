Namespace Global.Brinofen.BusinessObjects

    Public Enum ForecastingAdjustmentType
    End Enum

End Namespace
