CREATE PROCEDURE qryRENVATECLoyaltyBenefitAllocation_Apply(IN benefitAllocationId INT)
  UPDATE LoyaltyBenefitAllocation a SET a.AppliedDate = NOW() WHERE a.BenefitAllocationID = benefitAllocationId;
