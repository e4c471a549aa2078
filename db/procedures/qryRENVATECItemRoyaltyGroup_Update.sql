CREATE PROCEDURE qryRENVATECItemRoyaltyGroup_Update(IN itemRoyaltyGroupID BIGINT, IN itemRoyaltyGroup VARCHAR(100))
UPDATE ItemRoyaltyGroup r SET r.ItemRoyaltyGroup = itemRoyaltyGroup WHERE r.ItemRoyaltyGroupID = itemRoyaltyGroupID;
