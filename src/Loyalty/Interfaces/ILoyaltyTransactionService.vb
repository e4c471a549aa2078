Namespace Loyalty.Interfaces
    Public Interface ILoyaltyTransactionService
    End Interface
End Namespace
