Namespace Global.Brinofen.BusinessObjects

    Public Class RegisterFloatMovementSummary

        Public Property SyncId As Long
        Public Property EntityID As Long
        Public Property FloatNumber As Integer
        Public Property TradingDay As Integer
        Public Property LastClosingCount As Integer
        Public Property LastUsed As String
        Public Property OpeningCount As Integer
        Public Property Topup As String
        Public Property Skim As String
        Public Property ClosingCount As Integer
        Public Property RegisterFloatMovementSummaryID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
