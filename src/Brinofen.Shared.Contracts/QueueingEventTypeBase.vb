Imports Brinofen.BusinessObjects.Enums

Namespace Global.Brinofen.[Shared].Contracts

    ''' <summary>The queue event IDs raised by the day-finalizing workflow.</summary>
    Public Class QueueingEventTypeBase
        Public Const BankingClosed As Short = EventDrivenType.BankingClosed
        Public Const ResetDailyStockRecalculation As Short = EventDrivenType.ResetDailyStockRecalculation
    End Class

End Namespace
