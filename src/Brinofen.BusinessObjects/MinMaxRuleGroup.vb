Namespace Global.Brinofen.BusinessObjects

    Public Class MinMaxRuleGroup

        Public Property TotalOrders As Integer
        Public Property TotalStandardDeviations As Double
        Public Property UseZeroValues As Boolean

    End Class

End Namespace
