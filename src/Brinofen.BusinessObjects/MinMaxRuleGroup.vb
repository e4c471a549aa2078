Namespace Global.Brinofen.BusinessObjects

    Public Class MinMaxRuleGroup

        Public Property TotalOrders As String
        Public Property TotalStandardDeviations As String
        Public Property UseZeroValues As Boolean

    End Class

End Namespace
