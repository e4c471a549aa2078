CREATE PROCEDURE qryRENVATECEntityRoyaltyGroup_InsertFull(IN entityID BIGINT, IN royaltyGroupID BIGINT, IN fixedAdfundAmount DECIMAL(19,4), IN fixedServiceFeeAmount DECIMAL(19,4), IN variableAdfundAmount DECIMAL(19,4), IN variableServiceFeeAmount DECIMAL(19,4), IN entityRoyaltyGroupID BIGINT)
-- An id of 0 (a new row) takes the next id.
INSERT INTO EntityRoyaltyGroup (EntityRoyaltyGroupID, EntityID, RoyaltyGroupID, FixedAdfundAmount, FixedServiceFeeAmount, VariableAdfundAmount, VariableServiceFeeAmount)
VALUES (NULLIF(entityRoyaltyGroupID, 0), entityID, royaltyGroupID, fixedAdfundAmount, fixedServiceFeeAmount, variableAdfundAmount, variableServiceFeeAmount);
