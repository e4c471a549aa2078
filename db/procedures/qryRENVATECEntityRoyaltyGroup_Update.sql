CREATE PROCEDURE qryRENVATECEntityRoyaltyGroup_Update(IN entityRoyaltyGroupID BIGINT, IN entityID BIGINT, IN royaltyGroupID BIGINT, IN fixedAdfundAmount DECIMAL(19,4), IN fixedServiceFeeAmount DECIMAL(19,4), IN variableAdfundAmount DECIMAL(19,4), IN variableServiceFeeAmount DECIMAL(19,4))
UPDATE EntityRoyaltyGroup r SET r.EntityID = entityID, r.RoyaltyGroupID = royaltyGroupID, r.FixedAdfundAmount = fixedAdfundAmount, r.FixedServiceFeeAmount = fixedServiceFeeAmount,
  r.VariableAdfundAmount = variableAdfundAmount, r.VariableServiceFeeAmount = variableServiceFeeAmount
WHERE r.EntityRoyaltyGroupID = entityRoyaltyGroupID;
