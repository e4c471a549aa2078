Namespace Loyalty.Interfaces
    Public Interface IBenefitAllocationService
    End Interface
End Namespace
