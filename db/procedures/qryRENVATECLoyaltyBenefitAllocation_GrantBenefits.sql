CREATE PROCEDURE qryRENVATECLoyaltyBenefitAllocation_GrantBenefits(IN benefitAllocationId INT, IN batchId INT)
  UPDATE LoyaltyBenefitAllocation a SET a.BatchID = batchId, a.GrantedDate = NOW() WHERE a.BenefitAllocationID = benefitAllocationId;
