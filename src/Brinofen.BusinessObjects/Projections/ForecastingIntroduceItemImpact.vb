Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' Has one member, Any, valued 0 and so the default.
    ''' </summary>
    Public Enum ForecastingIntroduceItemImpact
        Any = 0
    End Enum

End Namespace
