CREATE PROCEDURE qryRENVATECEntityRoyaltyGroup_GetByEntityIDRoyaltyGroupID(IN entityID BIGINT, IN royaltyGroupID BIGINT)
SELECT r.* FROM EntityRoyaltyGroup r WHERE r.EntityID = entityID AND r.RoyaltyGroupID = royaltyGroupID ORDER BY r.EntityRoyaltyGroupID;
