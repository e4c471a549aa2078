Namespace Global.Brinofen.BusinessObjects

    Public Class RegisterFloatMovementSummary

        Public Property SyncId As Long
        Public Property EntityID As Long
        Public Property FloatNumber As Integer
        Public Property TradingDay As DateTime
        Public Property LastClosingCount As Decimal
        Public Property LastUsed As DateTime
        Public Property OpeningCount As Decimal
        Public Property Topup As Decimal
        Public Property Skim As Decimal
        Public Property ClosingCount As Decimal
        Public Property RegisterFloatMovementSummaryID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
