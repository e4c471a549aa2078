CREATE TABLE IF NOT EXISTS EntityRoyaltyGroup (
  EntityRoyaltyGroupID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  RoyaltyGroupID BIGINT NOT NULL,
  FixedAdfundAmount DECIMAL(19,4),
  FixedServiceFeeAmount DECIMAL(19,4),
  VariableAdfundAmount DECIMAL(19,4),
  VariableServiceFeeAmount DECIMAL(19,4)
);
