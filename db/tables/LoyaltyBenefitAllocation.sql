CREATE TABLE IF NOT EXISTS LoyaltyBenefitAllocation (
  BenefitAllocationID INT PRIMARY KEY,
  BatchID INT,
  GrantedDate DATETIME,
  AppliedDate DATETIME
);
