Namespace Loyalty.Interfaces
    Public Interface ILoyaltyCardService
    End Interface
End Namespace
