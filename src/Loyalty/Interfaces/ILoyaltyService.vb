Namespace Loyalty.Interfaces
    Public Interface ILoyaltyService
    End Interface
End Namespace
