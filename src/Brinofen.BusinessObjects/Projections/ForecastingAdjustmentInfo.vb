Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' An empty class with no members beyond those of Object.
    ''' </summary>
    Public Class ForecastingAdjustmentInfo

    End Class

End Namespace
