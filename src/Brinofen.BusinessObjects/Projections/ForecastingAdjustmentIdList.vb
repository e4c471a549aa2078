Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingAdjustmentIdList
        Inherits DataTable

    End Class

End Namespace
