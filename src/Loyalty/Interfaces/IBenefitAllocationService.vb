Namespace Loyalty.Interfaces
    Public Interface IBenefitAllocationService
        ''' <summary>
        ''' GrantBenefits also takes a batchId, while ApplyBenefitAllocation takes the allocation id
        ''' alone.
        ''' </summary>
        Sub GrantBenefits(benefitAllocationId As Integer, batchId As Integer)
        Sub ApplyBenefitAllocation(benefitAllocationId As Integer)
    End Interface
End Namespace
