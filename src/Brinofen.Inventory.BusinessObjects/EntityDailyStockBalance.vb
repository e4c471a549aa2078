Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class EntityDailyStockBalance

        Public Property LastSentBusinessDay As DateTime
        ''' <summary>
        ''' Nullable, so Nothing means no blocking business day is set for the entity.
        ''' </summary>
        Public Property BlockedUntilBusinessDay As DateTime?
        Public Property EntityID As Long
        Public Property LastBusinessDay As DateTime

    End Class

End Namespace
