Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>How far an item's daily stock balance at an entity has been worked out and its corrections sent.</summary>
    Public Class EntityItemDailyStockBalance

        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property LastBusinessDay As DateTime
        Public Property LastSentCorrectionBusinessDay As DateTime
        Public Property EntityLastSentBusinessDay As DateTime

    End Class

End Namespace
