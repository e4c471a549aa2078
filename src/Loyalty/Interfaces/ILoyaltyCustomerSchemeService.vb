Namespace Loyalty.Interfaces
    Public Interface ILoyaltyCustomerSchemeService
    End Interface
End Namespace
