Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class EntityDailyStockBalance

        Public Property LastSentBusinessDay As String
        Public Property BlockedUntilBusinessDay As String
        Public Property EntityID As Long
        Public Property LastBusinessDay As String

    End Class

End Namespace
