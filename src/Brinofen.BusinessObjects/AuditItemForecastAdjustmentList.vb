Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of forecast adjustment audit entries.
    ''' </summary>
    <Serializable()>
    Public Class AuditItemForecastAdjustmentList
        Inherits List(Of AuditItemForecastAdjustment)
    End Class

End Namespace
