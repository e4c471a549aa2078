Namespace Global.Brinofen.Forecasting.BusinessObjects

    Public Class Forecast

        Public Property EntityId As Long
        Public Property Id As Long
        Public Property ExternalGenerationDate As DateTime

    End Class

End Namespace
