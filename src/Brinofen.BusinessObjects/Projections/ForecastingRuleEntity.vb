Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingRuleEntity

        Public Property EntityIDs As String
        Public Property UpdateForecastingRuleID As Long
        Public Property UpdateCopyEntityID As Long
        Public Property UpdateCopyDateEnd As DateTime
        Public Property ForecastingRuleID As Long
        Public Property CopyEntityID As Long
        Public Property CopyDateEnd As DateTime

    End Class

End Namespace
